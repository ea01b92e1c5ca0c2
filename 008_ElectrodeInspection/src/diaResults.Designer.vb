<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class diaResults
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(diaResults))
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.frmResults = New System.Windows.Forms.GroupBox()
        Me.grpApplyOffset = New System.Windows.Forms.GroupBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.lbOffset = New System.Windows.Forms.Label()
        Me.txOffsetZ = New System.Windows.Forms.TextBox()
        Me.txOffsetY = New System.Windows.Forms.TextBox()
        Me.txOffsetX = New System.Windows.Forms.TextBox()
        Me.lblC = New System.Windows.Forms.Label()
        Me.lblZ = New System.Windows.Forms.Label()
        Me.lblY = New System.Windows.Forms.Label()
        Me.lblX = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txC = New System.Windows.Forms.TextBox()
        Me.txZ = New System.Windows.Forms.TextBox()
        Me.txY = New System.Windows.Forms.TextBox()
        Me.txX = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.txtNotifyResultsExported = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.frmResults.SuspendLayout()
        Me.grpApplyOffset.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'frmResults
        '
        Me.frmResults.Controls.Add(Me.grpApplyOffset)
        Me.frmResults.Controls.Add(Me.lblC)
        Me.frmResults.Controls.Add(Me.lblZ)
        Me.frmResults.Controls.Add(Me.lblY)
        Me.frmResults.Controls.Add(Me.Cancel_Button)
        Me.frmResults.Controls.Add(Me.OK_Button)
        Me.frmResults.Controls.Add(Me.lblX)
        Me.frmResults.Controls.Add(Me.Label8)
        Me.frmResults.Controls.Add(Me.TextBox1)
        Me.frmResults.Controls.Add(Me.Label2)
        Me.frmResults.Controls.Add(Me.Label1)
        Me.frmResults.Controls.Add(Me.txC)
        Me.frmResults.Controls.Add(Me.txZ)
        Me.frmResults.Controls.Add(Me.txY)
        Me.frmResults.Controls.Add(Me.txX)
        resources.ApplyResources(Me.frmResults, "frmResults")
        Me.frmResults.Name = "frmResults"
        Me.frmResults.TabStop = False
        '
        'grpApplyOffset
        '
        Me.grpApplyOffset.Controls.Add(Me.Button4)
        Me.grpApplyOffset.Controls.Add(Me.lbOffset)
        Me.grpApplyOffset.Controls.Add(Me.txOffsetZ)
        Me.grpApplyOffset.Controls.Add(Me.txOffsetY)
        Me.grpApplyOffset.Controls.Add(Me.txOffsetX)
        resources.ApplyResources(Me.grpApplyOffset, "grpApplyOffset")
        Me.grpApplyOffset.Name = "grpApplyOffset"
        Me.grpApplyOffset.TabStop = False
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Name = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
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
        'lblC
        '
        resources.ApplyResources(Me.lblC, "lblC")
        Me.lblC.Name = "lblC"
        '
        'lblZ
        '
        resources.ApplyResources(Me.lblZ, "lblZ")
        Me.lblZ.Name = "lblZ"
        '
        'lblY
        '
        resources.ApplyResources(Me.lblY, "lblY")
        Me.lblY.Name = "lblY"
        '
        'lblX
        '
        resources.ApplyResources(Me.lblX, "lblX")
        Me.lblX.Name = "lblX"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txC
        '
        resources.ApplyResources(Me.txC, "txC")
        Me.txC.Name = "txC"
        Me.txC.ReadOnly = True
        '
        'txZ
        '
        resources.ApplyResources(Me.txZ, "txZ")
        Me.txZ.Name = "txZ"
        Me.txZ.ReadOnly = True
        '
        'txY
        '
        resources.ApplyResources(Me.txY, "txY")
        Me.txY.Name = "txY"
        Me.txY.ReadOnly = True
        '
        'txX
        '
        resources.ApplyResources(Me.txX, "txX")
        Me.txX.Name = "txX"
        Me.txX.ReadOnly = True
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 100
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 100
        Me.ToolTip1.ReshowDelay = 20
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'txtNotifyResultsExported
        '
        Me.txtNotifyResultsExported.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.txtNotifyResultsExported.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.txtNotifyResultsExported, "txtNotifyResultsExported")
        Me.txtNotifyResultsExported.Name = "txtNotifyResultsExported"
        Me.txtNotifyResultsExported.ReadOnly = True
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'diaResults
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtNotifyResultsExported)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.frmResults)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "diaResults"
        Me.ShowInTaskbar = False
        Me.frmResults.ResumeLayout(False)
        Me.frmResults.PerformLayout()
        Me.grpApplyOffset.ResumeLayout(False)
        Me.grpApplyOffset.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents frmResults As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txC As System.Windows.Forms.TextBox
    Friend WithEvents txZ As System.Windows.Forms.TextBox
    Friend WithEvents txY As System.Windows.Forms.TextBox
    Friend WithEvents txX As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents lblC As System.Windows.Forms.Label
    Friend WithEvents lblZ As System.Windows.Forms.Label
    Friend WithEvents lblY As System.Windows.Forms.Label
    Friend WithEvents lblX As System.Windows.Forms.Label
    Friend WithEvents txtNotifyResultsExported As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents grpApplyOffset As System.Windows.Forms.GroupBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents lbOffset As System.Windows.Forms.Label
    Friend WithEvents txOffsetZ As System.Windows.Forms.TextBox
    Friend WithEvents txOffsetY As System.Windows.Forms.TextBox
    Friend WithEvents txOffsetX As System.Windows.Forms.TextBox
End Class
