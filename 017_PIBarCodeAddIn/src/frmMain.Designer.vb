<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuSetPath As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSetup As System.Windows.Forms.MenuItem
    Friend WithEvents txtPartName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblPartPath As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SFD1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents FolderBrowser1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtJobNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtDeptNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtWorkCenter As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuSetup = New System.Windows.Forms.MenuItem
        Me.mnuSetPath = New System.Windows.Forms.MenuItem
        Me.txtPartName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblPartPath = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.SFD1 = New System.Windows.Forms.SaveFileDialog
        Me.FolderBrowser1 = New System.Windows.Forms.FolderBrowserDialog
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtJobNumber = New System.Windows.Forms.TextBox
        Me.txtDeptNumber = New System.Windows.Forms.TextBox
        Me.txtWorkCenter = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSetup})
        '
        'mnuSetup
        '
        Me.mnuSetup.Index = 0
        Me.mnuSetup.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSetPath})
        Me.mnuSetup.Text = "&Setup"
        '
        'mnuSetPath
        '
        Me.mnuSetPath.Index = 0
        Me.mnuSetPath.Text = "Set &Path to Parts Direcotry"
        '
        'txtPartName
        '
        Me.txtPartName.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPartName.Location = New System.Drawing.Point(144, 118)
        Me.txtPartName.Name = "txtPartName"
        Me.txtPartName.Size = New System.Drawing.Size(403, 34)
        Me.txtPartName.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(315, 29)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Current Parts Directory Path:"
        '
        'lblPartPath
        '
        Me.lblPartPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPartPath.Location = New System.Drawing.Point(10, 46)
        Me.lblPartPath.Name = "lblPartPath"
        Me.lblPartPath.Size = New System.Drawing.Size(528, 28)
        Me.lblPartPath.TabIndex = 2
        Me.lblPartPath.Text = "lblPartPath"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(0, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(133, 29)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Part Name:"
        '
        'Timer1
        '
        Me.Timer1.Interval = 2000
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(0, 175)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(146, 29)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Job Number"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(0, 231)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(231, 29)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Department Number"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(0, 286)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(147, 29)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Work Center"
        '
        'txtJobNumber
        '
        Me.txtJobNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJobNumber.Location = New System.Drawing.Point(163, 173)
        Me.txtJobNumber.Name = "txtJobNumber"
        Me.txtJobNumber.Size = New System.Drawing.Size(384, 34)
        Me.txtJobNumber.TabIndex = 7
        Me.txtJobNumber.Text = "txtJobNumber"
        '
        'txtDeptNumber
        '
        Me.txtDeptNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDeptNumber.Location = New System.Drawing.Point(240, 228)
        Me.txtDeptNumber.Name = "txtDeptNumber"
        Me.txtDeptNumber.Size = New System.Drawing.Size(307, 34)
        Me.txtDeptNumber.TabIndex = 8
        Me.txtDeptNumber.Text = "txtDeptNumber"
        '
        'txtWorkCenter
        '
        Me.txtWorkCenter.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWorkCenter.Location = New System.Drawing.Point(154, 284)
        Me.txtWorkCenter.Name = "txtWorkCenter"
        Me.txtWorkCenter.Size = New System.Drawing.Size(393, 34)
        Me.txtWorkCenter.TabIndex = 9
        Me.txtWorkCenter.Text = "txtWorkCenter"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(555, 347)
        Me.Controls.Add(Me.txtWorkCenter)
        Me.Controls.Add(Me.txtDeptNumber)
        Me.Controls.Add(Me.txtJobNumber)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtPartName)
        Me.Controls.Add(Me.lblPartPath)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Bar Code Add-In"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
