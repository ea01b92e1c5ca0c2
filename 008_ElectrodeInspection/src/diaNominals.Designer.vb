<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class diaNominals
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(diaNominals))
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.btnResults = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnCarryOn = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.txtSafeZ = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.grpApplyOffset = New System.Windows.Forms.GroupBox()
        Me.btnApplyNominalsOffset = New System.Windows.Forms.Button()
        Me.lbOffset = New System.Windows.Forms.Label()
        Me.txOffsetZ = New System.Windows.Forms.TextBox()
        Me.txOffsetY = New System.Windows.Forms.TextBox()
        Me.txOffsetX = New System.Windows.Forms.TextBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpApplyOffset.SuspendLayout()
        Me.SuspendLayout()
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'btnResults
        '
        resources.ApplyResources(Me.btnResults, "btnResults")
        Me.btnResults.Name = "btnResults"
        Me.btnResults.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 100
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 20
        Me.ToolTip1.ReshowDelay = 20
        Me.ToolTip1.UseAnimation = False
        Me.ToolTip1.UseFading = False
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'btnCarryOn
        '
        resources.ApplyResources(Me.btnCarryOn, "btnCarryOn")
        Me.btnCarryOn.Name = "btnCarryOn"
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        '
        'txtSafeZ
        '
        resources.ApplyResources(Me.txtSafeZ, "txtSafeZ")
        Me.txtSafeZ.Name = "txtSafeZ"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'grpApplyOffset
        '
        Me.grpApplyOffset.Controls.Add(Me.lbOffset)
        Me.grpApplyOffset.Controls.Add(Me.txOffsetZ)
        Me.grpApplyOffset.Controls.Add(Me.txOffsetY)
        Me.grpApplyOffset.Controls.Add(Me.txOffsetX)
        resources.ApplyResources(Me.grpApplyOffset, "grpApplyOffset")
        Me.grpApplyOffset.Name = "grpApplyOffset"
        Me.grpApplyOffset.TabStop = False
        '
        'btnApplyNominalsOffset
        '
        resources.ApplyResources(Me.btnApplyNominalsOffset, "btnApplyNominalsOffset")
        Me.btnApplyNominalsOffset.Name = "btnApplyNominalsOffset"
        Me.btnApplyNominalsOffset.UseVisualStyleBackColor = True
        '
        'lbOffset
        '
        resources.ApplyResources(Me.lbOffset, "lbOffset")
        Me.lbOffset.Name = "lbOffset"
        '
        'txOffsetZ
        '
        resources.ApplyResources(Me.txOffsetZ, "txOffsetZ")
        Me.txOffsetZ.Name = "txOffsetZ"
        '
        'txOffsetY
        '
        resources.ApplyResources(Me.txOffsetY, "txOffsetY")
        Me.txOffsetY.Name = "txOffsetY"
        '
        'txOffsetX
        '
        resources.ApplyResources(Me.txOffsetX, "txOffsetX")
        Me.txOffsetX.Name = "txOffsetX"
        '
        'diaNominals
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.btnApplyNominalsOffset)
        Me.Controls.Add(Me.grpApplyOffset)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtSafeZ)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.btnCarryOn)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnResults)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label5)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "diaNominals"
        Me.ShowInTaskbar = False
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpApplyOffset.ResumeLayout(False)
        Me.grpApplyOffset.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnResults As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnCarryOn As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txtSafeZ As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents grpApplyOffset As System.Windows.Forms.GroupBox
    Friend WithEvents btnApplyNominalsOffset As System.Windows.Forms.Button
    Friend WithEvents lbOffset As System.Windows.Forms.Label
    Friend WithEvents txOffsetZ As System.Windows.Forms.TextBox
    Friend WithEvents txOffsetY As System.Windows.Forms.TextBox
    Friend WithEvents txOffsetX As System.Windows.Forms.TextBox
End Class
