<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlignments
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpCHUCK = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.radCreateNewSession = New System.Windows.Forms.RadioButton()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.chkCalibrateChuck = New System.Windows.Forms.CheckBox()
        Me.btnBrowseForAlignmentFolder = New System.Windows.Forms.Button()
        Me.txAlignment = New System.Windows.Forms.TextBox()
        Me.txRootFolder = New System.Windows.Forms.TextBox()
        Me.lbChuck = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.lbCMM = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.grpCHUCK.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCHUCK
        '
        Me.grpCHUCK.Controls.Add(Me.Label2)
        Me.grpCHUCK.Controls.Add(Me.Label1)
        Me.grpCHUCK.Controls.Add(Me.radCreateNewSession)
        Me.grpCHUCK.Controls.Add(Me.Button2)
        Me.grpCHUCK.Controls.Add(Me.chkCalibrateChuck)
        Me.grpCHUCK.Controls.Add(Me.btnBrowseForAlignmentFolder)
        Me.grpCHUCK.Controls.Add(Me.txAlignment)
        Me.grpCHUCK.Controls.Add(Me.txRootFolder)
        Me.grpCHUCK.Controls.Add(Me.lbChuck)
        Me.grpCHUCK.Controls.Add(Me.ComboBox1)
        Me.grpCHUCK.Controls.Add(Me.lbCMM)
        Me.grpCHUCK.Controls.Add(Me.ComboBox2)
        Me.grpCHUCK.Location = New System.Drawing.Point(12, 12)
        Me.grpCHUCK.Name = "grpCHUCK"
        Me.grpCHUCK.Size = New System.Drawing.Size(615, 250)
        Me.grpCHUCK.TabIndex = 9
        Me.grpCHUCK.TabStop = False
        Me.grpCHUCK.Text = "Chuck alignments"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 13)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Alignments Folder:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 95)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Alignment:"
        '
        'radCreateNewSession
        '
        Me.radCreateNewSession.AutoSize = True
        Me.radCreateNewSession.Location = New System.Drawing.Point(199, 19)
        Me.radCreateNewSession.Name = "radCreateNewSession"
        Me.radCreateNewSession.Size = New System.Drawing.Size(130, 17)
        Me.radCreateNewSession.TabIndex = 3
        Me.radCreateNewSession.Text = "Create new PI session"
        Me.radCreateNewSession.UseVisualStyleBackColor = True
        Me.radCreateNewSession.Visible = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(470, 200)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(135, 23)
        Me.Button2.TabIndex = 14
        Me.Button2.Text = "Calibrate Chuck"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'chkCalibrateChuck
        '
        Me.chkCalibrateChuck.AutoSize = True
        Me.chkCalibrateChuck.Location = New System.Drawing.Point(459, 158)
        Me.chkCalibrateChuck.Name = "chkCalibrateChuck"
        Me.chkCalibrateChuck.Size = New System.Drawing.Size(108, 17)
        Me.chkCalibrateChuck.TabIndex = 13
        Me.chkCalibrateChuck.Text = "Needs calibration"
        Me.chkCalibrateChuck.UseVisualStyleBackColor = True
        '
        'btnBrowseForAlignmentFolder
        '
        Me.btnBrowseForAlignmentFolder.Location = New System.Drawing.Point(549, 63)
        Me.btnBrowseForAlignmentFolder.Name = "btnBrowseForAlignmentFolder"
        Me.btnBrowseForAlignmentFolder.Size = New System.Drawing.Size(56, 20)
        Me.btnBrowseForAlignmentFolder.TabIndex = 9
        Me.btnBrowseForAlignmentFolder.Text = "Browse"
        Me.btnBrowseForAlignmentFolder.UseCompatibleTextRendering = True
        Me.btnBrowseForAlignmentFolder.UseVisualStyleBackColor = True
        '
        'txAlignment
        '
        Me.txAlignment.Location = New System.Drawing.Point(13, 111)
        Me.txAlignment.Name = "txAlignment"
        Me.txAlignment.ReadOnly = True
        Me.txAlignment.Size = New System.Drawing.Size(592, 20)
        Me.txAlignment.TabIndex = 11
        Me.txAlignment.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txRootFolder
        '
        Me.txRootFolder.Location = New System.Drawing.Point(13, 61)
        Me.txRootFolder.Name = "txRootFolder"
        Me.txRootFolder.Size = New System.Drawing.Size(508, 20)
        Me.txRootFolder.TabIndex = 8
        '
        'lbChuck
        '
        Me.lbChuck.AutoSize = True
        Me.lbChuck.Location = New System.Drawing.Point(233, 159)
        Me.lbChuck.Name = "lbChuck"
        Me.lbChuck.Size = New System.Drawing.Size(47, 13)
        Me.lbChuck.TabIndex = 7
        Me.lbChuck.Text = "CHUCK:"
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(86, 154)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(106, 21)
        Me.ComboBox1.TabIndex = 4
        '
        'lbCMM
        '
        Me.lbCMM.AutoSize = True
        Me.lbCMM.Location = New System.Drawing.Point(10, 157)
        Me.lbCMM.Name = "lbCMM"
        Me.lbCMM.Size = New System.Drawing.Size(35, 13)
        Me.lbCMM.TabIndex = 6
        Me.lbCMM.Text = "CMM:"
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(321, 154)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(105, 21)
        Me.ComboBox2.TabIndex = 5
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(492, 287)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(135, 23)
        Me.Button4.TabIndex = 21
        Me.Button4.Text = "Overwrite alignment"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Cancel_Button.Location = New System.Drawing.Point(12, 287)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(56, 20)
        Me.Cancel_Button.TabIndex = 22
        Me.Cancel_Button.Text = "Back"
        Me.Cancel_Button.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmAlignments
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(639, 319)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.grpCHUCK)
        Me.Controls.Add(Me.Button4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmAlignments"
        Me.Text = "Alignments"
        Me.grpCHUCK.ResumeLayout(False)
        Me.grpCHUCK.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpCHUCK As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Button4 As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents radCreateNewSession As RadioButton
    Friend WithEvents Button2 As Button
    Friend WithEvents chkCalibrateChuck As CheckBox
    Friend WithEvents btnBrowseForAlignmentFolder As Button
    Friend WithEvents txAlignment As TextBox
    Friend WithEvents txRootFolder As TextBox
    Friend WithEvents lbChuck As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents lbCMM As Label
    Friend WithEvents ComboBox2 As ComboBox
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
End Class
