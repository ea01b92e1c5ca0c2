<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRound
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
        Me.cmdBuild = New System.Windows.Forms.Button()
        Me.cmdClearFrm = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtNoStraights = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtNoCirs = New System.Windows.Forms.TextBox()
        Me.txtNoSlts = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.optMM = New System.Windows.Forms.RadioButton()
        Me.optIN = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'cmdBuild
        '
        Me.cmdBuild.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdBuild.Location = New System.Drawing.Point(201, 317)
        Me.cmdBuild.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.cmdBuild.Name = "cmdBuild"
        Me.cmdBuild.Size = New System.Drawing.Size(189, 45)
        Me.cmdBuild.TabIndex = 0
        Me.cmdBuild.Text = "Build It"
        '
        'cmdClearFrm
        '
        Me.cmdClearFrm.Location = New System.Drawing.Point(11, 317)
        Me.cmdClearFrm.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.cmdClearFrm.Name = "cmdClearFrm"
        Me.cmdClearFrm.Size = New System.Drawing.Size(172, 45)
        Me.cmdClearFrm.TabIndex = 1
        Me.cmdClearFrm.Text = "Clear Form"
        Me.cmdClearFrm.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(402, 317)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(171, 45)
        Me.cmdExit.TabIndex = 2
        Me.cmdExit.Text = "Exit"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(209, 39)
        Me.Label1.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(204, 23)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Number of Straights"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(209, 132)
        Me.Label2.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(181, 23)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Number of Circles"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(209, 198)
        Me.Label3.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(165, 23)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Number of Slots"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(25, 92)
        Me.Label4.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(99, 23)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Brackets:"
        '
        'txtNoStraights
        '
        Me.txtNoStraights.Location = New System.Drawing.Point(146, 32)
        Me.txtNoStraights.Name = "txtNoStraights"
        Me.txtNoStraights.Size = New System.Drawing.Size(37, 30)
        Me.txtNoStraights.TabIndex = 7
        Me.txtNoStraights.Text = "0"
        Me.txtNoStraights.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(60, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 23)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Tube:"
        '
        'txtNoCirs
        '
        Me.txtNoCirs.Location = New System.Drawing.Point(146, 125)
        Me.txtNoCirs.Name = "txtNoCirs"
        Me.txtNoCirs.Size = New System.Drawing.Size(37, 30)
        Me.txtNoCirs.TabIndex = 9
        Me.txtNoCirs.Text = "0"
        Me.txtNoCirs.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtNoSlts
        '
        Me.txtNoSlts.Location = New System.Drawing.Point(146, 191)
        Me.txtNoSlts.Name = "txtNoSlts"
        Me.txtNoSlts.Size = New System.Drawing.Size(37, 30)
        Me.txtNoSlts.TabIndex = 10
        Me.txtNoSlts.Text = "0"
        Me.txtNoSlts.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(52, 244)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(67, 23)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Units:"
        '
        'optMM
        '
        Me.optMM.AutoSize = True
        Me.optMM.Location = New System.Drawing.Point(146, 272)
        Me.optMM.Name = "optMM"
        Me.optMM.Size = New System.Drawing.Size(129, 27)
        Me.optMM.TabIndex = 12
        Me.optMM.TabStop = True
        Me.optMM.Text = "Milimeters"
        Me.optMM.UseVisualStyleBackColor = True
        '
        'optIN
        '
        Me.optIN.AutoSize = True
        Me.optIN.Location = New System.Drawing.Point(353, 272)
        Me.optIN.Name = "optIN"
        Me.optIN.Size = New System.Drawing.Size(92, 27)
        Me.optIN.TabIndex = 13
        Me.optIN.TabStop = True
        Me.optIN.Text = "Inches"
        Me.optIN.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AcceptButton = Me.cmdBuild
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(579, 367)
        Me.Controls.Add(Me.optIN)
        Me.Controls.Add(Me.optMM)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtNoSlts)
        Me.Controls.Add(Me.txtNoCirs)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtNoStraights)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdBuild)
        Me.Controls.Add(Me.cmdClearFrm)
        Me.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Tube Tool"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdBuild As Button
    Friend WithEvents cmdClearFrm As Button
    Friend WithEvents cmdExit As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents txtNoStraights As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents txtNoCirs As TextBox
    Friend WithEvents txtNoSlts As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents optMM As RadioButton
    Friend WithEvents optIN As RadioButton
End Class
