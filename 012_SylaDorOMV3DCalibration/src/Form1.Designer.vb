<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.CalibrateButton = New System.Windows.Forms.Button()
        Me.ControllerComboBox = New System.Windows.Forms.ComboBox()
        Me.StageComboBox = New System.Windows.Forms.ComboBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProbeTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SingleTipToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OffsetStarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TemplateListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PreinstalledToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisableErrorMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnableErrorMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckButton = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.Stage1StatusDisplayGroupBox = New System.Windows.Forms.GroupBox()
        Me.Stage1StatusLabel = New System.Windows.Forms.Label()
        Me.Stage2StatusDisplayGroupBox = New System.Windows.Forms.GroupBox()
        Me.Stage2StatusLabel = New System.Windows.Forms.Label()
        Me.Stage3StatusDisplayGroupBox = New System.Windows.Forms.GroupBox()
        Me.Stage3StatusLabel = New System.Windows.Forms.Label()
        Me.Stage4StatusDisplayGroupBox = New System.Windows.Forms.GroupBox()
        Me.Stage4StatusLabel = New System.Windows.Forms.Label()
        Me.ErrorMapStatusText = New System.Windows.Forms.Label()
        Me.ErrorMapStatus = New System.Windows.Forms.Label()
        Me.GroupBoxErrorMapStatus = New System.Windows.Forms.GroupBox()
        Me.LblErrorMapStatus = New System.Windows.Forms.Label()
        Me.GroupBoxFunctions = New System.Windows.Forms.GroupBox()
        Me.WorkerTimer = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Stage1StatusDisplayGroupBox.SuspendLayout()
        Me.Stage2StatusDisplayGroupBox.SuspendLayout()
        Me.Stage3StatusDisplayGroupBox.SuspendLayout()
        Me.Stage4StatusDisplayGroupBox.SuspendLayout()
        Me.GroupBoxErrorMapStatus.SuspendLayout()
        Me.GroupBoxFunctions.SuspendLayout()
        Me.SuspendLayout()
        '
        'CalibrateButton
        '
        Me.CalibrateButton.FlatAppearance.BorderSize = 0
        Me.CalibrateButton.Location = New System.Drawing.Point(111, 112)
        Me.CalibrateButton.Name = "CalibrateButton"
        Me.CalibrateButton.Size = New System.Drawing.Size(82, 30)
        Me.CalibrateButton.TabIndex = 1
        Me.CalibrateButton.Text = "Calibrate"
        Me.CalibrateButton.UseVisualStyleBackColor = False
        '
        'ControllerComboBox
        '
        Me.ControllerComboBox.AutoCompleteCustomSource.AddRange(New String() {"Fanuc", "Heidenhain", "Siemens"})
        Me.ControllerComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ControllerComboBox.FormattingEnabled = True
        Me.ControllerComboBox.Items.AddRange(New Object() {"Fanuc", "Heidenhain", "Siemens"})
        Me.ControllerComboBox.Location = New System.Drawing.Point(10, 21)
        Me.ControllerComboBox.Name = "ControllerComboBox"
        Me.ControllerComboBox.Size = New System.Drawing.Size(185, 21)
        Me.ControllerComboBox.Sorted = True
        Me.ControllerComboBox.TabIndex = 2
        '
        'StageComboBox
        '
        Me.StageComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StageComboBox.FormattingEnabled = True
        Me.StageComboBox.Items.AddRange(New Object() {"1 Set Probe Nominals", "2 Eccentricity and Effective Radius", "3 Effective Length", "4 Fine Offset Adjustment"})
        Me.StageComboBox.Location = New System.Drawing.Point(10, 65)
        Me.StageComboBox.Name = "StageComboBox"
        Me.StageComboBox.Size = New System.Drawing.Size(185, 21)
        Me.StageComboBox.TabIndex = 3
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(364, 24)
        Me.MenuStrip1.TabIndex = 4
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CloseToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.CloseToolStripMenuItem.Text = "Close"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionsToolStripMenuItem, Me.DisableErrorMapToolStripMenuItem, Me.EnableErrorMapToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(47, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProbeTypeToolStripMenuItem, Me.TemplateListToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'ProbeTypeToolStripMenuItem
        '
        Me.ProbeTypeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SingleTipToolStripMenuItem, Me.OffsetStarToolStripMenuItem})
        Me.ProbeTypeToolStripMenuItem.Name = "ProbeTypeToolStripMenuItem"
        Me.ProbeTypeToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.ProbeTypeToolStripMenuItem.Text = "Stylus type"
        '
        'SingleTipToolStripMenuItem
        '
        Me.SingleTipToolStripMenuItem.Name = "SingleTipToolStripMenuItem"
        Me.SingleTipToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.SingleTipToolStripMenuItem.Text = "Single tip"
        '
        'OffsetStarToolStripMenuItem
        '
        Me.OffsetStarToolStripMenuItem.Name = "OffsetStarToolStripMenuItem"
        Me.OffsetStarToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.OffsetStarToolStripMenuItem.Text = "Offset/Star"
        '
        'TemplateListToolStripMenuItem
        '
        Me.TemplateListToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PreinstalledToolStripMenuItem, Me.UserToolStripMenuItem})
        Me.TemplateListToolStripMenuItem.Name = "TemplateListToolStripMenuItem"
        Me.TemplateListToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.TemplateListToolStripMenuItem.Text = "Template List"
        '
        'PreinstalledToolStripMenuItem
        '
        Me.PreinstalledToolStripMenuItem.Name = "PreinstalledToolStripMenuItem"
        Me.PreinstalledToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.PreinstalledToolStripMenuItem.Text = "Standard"
        '
        'UserToolStripMenuItem
        '
        Me.UserToolStripMenuItem.Name = "UserToolStripMenuItem"
        Me.UserToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.UserToolStripMenuItem.Text = "User"
        '
        'DisableErrorMapToolStripMenuItem
        '
        Me.DisableErrorMapToolStripMenuItem.Name = "DisableErrorMapToolStripMenuItem"
        Me.DisableErrorMapToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.DisableErrorMapToolStripMenuItem.Text = "Disable Error Map"
        '
        'EnableErrorMapToolStripMenuItem
        '
        Me.EnableErrorMapToolStripMenuItem.Name = "EnableErrorMapToolStripMenuItem"
        Me.EnableErrorMapToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.EnableErrorMapToolStripMenuItem.Text = "Enable Error Map"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'CheckButton
        '
        Me.CheckButton.Location = New System.Drawing.Point(10, 112)
        Me.CheckButton.Name = "CheckButton"
        Me.CheckButton.Size = New System.Drawing.Size(82, 30)
        Me.CheckButton.TabIndex = 0
        Me.CheckButton.Text = "Check"
        Me.CheckButton.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.SylaDorOMV_3D_Calibration.My.Resources.Resources.RedRadio
        Me.PictureBox1.Location = New System.Drawing.Point(6, 21)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Padding = New System.Windows.Forms.Padding(1)
        Me.PictureBox1.Size = New System.Drawing.Size(19, 19)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = Global.SylaDorOMV_3D_Calibration.My.Resources.Resources.RedRadio
        Me.PictureBox2.Location = New System.Drawing.Point(6, 21)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Padding = New System.Windows.Forms.Padding(1)
        Me.PictureBox2.Size = New System.Drawing.Size(19, 19)
        Me.PictureBox2.TabIndex = 2
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = Global.SylaDorOMV_3D_Calibration.My.Resources.Resources.RedRadio
        Me.PictureBox3.Location = New System.Drawing.Point(6, 21)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Padding = New System.Windows.Forms.Padding(1)
        Me.PictureBox3.Size = New System.Drawing.Size(19, 19)
        Me.PictureBox3.TabIndex = 3
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = Global.SylaDorOMV_3D_Calibration.My.Resources.Resources.RedRadio
        Me.PictureBox4.Location = New System.Drawing.Point(6, 21)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Padding = New System.Windows.Forms.Padding(1)
        Me.PictureBox4.Size = New System.Drawing.Size(19, 19)
        Me.PictureBox4.TabIndex = 4
        Me.PictureBox4.TabStop = False
        '
        'Stage1StatusDisplayGroupBox
        '
        Me.Stage1StatusDisplayGroupBox.Controls.Add(Me.Stage1StatusLabel)
        Me.Stage1StatusDisplayGroupBox.Controls.Add(Me.PictureBox1)
        Me.Stage1StatusDisplayGroupBox.Location = New System.Drawing.Point(257, 35)
        Me.Stage1StatusDisplayGroupBox.Name = "Stage1StatusDisplayGroupBox"
        Me.Stage1StatusDisplayGroupBox.Size = New System.Drawing.Size(90, 46)
        Me.Stage1StatusDisplayGroupBox.TabIndex = 9
        Me.Stage1StatusDisplayGroupBox.TabStop = False
        Me.Stage1StatusDisplayGroupBox.Text = "Stage 1"
        '
        'Stage1StatusLabel
        '
        Me.Stage1StatusLabel.AutoSize = True
        Me.Stage1StatusLabel.Location = New System.Drawing.Point(30, 27)
        Me.Stage1StatusLabel.Name = "Stage1StatusLabel"
        Me.Stage1StatusLabel.Size = New System.Drawing.Size(50, 13)
        Me.Stage1StatusLabel.TabIndex = 2
        Me.Stage1StatusLabel.Text = "Nominals"
        '
        'Stage2StatusDisplayGroupBox
        '
        Me.Stage2StatusDisplayGroupBox.Controls.Add(Me.Stage2StatusLabel)
        Me.Stage2StatusDisplayGroupBox.Controls.Add(Me.PictureBox2)
        Me.Stage2StatusDisplayGroupBox.Location = New System.Drawing.Point(257, 87)
        Me.Stage2StatusDisplayGroupBox.Name = "Stage2StatusDisplayGroupBox"
        Me.Stage2StatusDisplayGroupBox.Size = New System.Drawing.Size(90, 46)
        Me.Stage2StatusDisplayGroupBox.TabIndex = 10
        Me.Stage2StatusDisplayGroupBox.TabStop = False
        Me.Stage2StatusDisplayGroupBox.Text = "Stage 2"
        '
        'Stage2StatusLabel
        '
        Me.Stage2StatusLabel.AutoSize = True
        Me.Stage2StatusLabel.Location = New System.Drawing.Point(30, 27)
        Me.Stage2StatusLabel.Name = "Stage2StatusLabel"
        Me.Stage2StatusLabel.Size = New System.Drawing.Size(38, 13)
        Me.Stage2StatusLabel.TabIndex = 3
        Me.Stage2StatusLabel.Text = "XY Re"
        '
        'Stage3StatusDisplayGroupBox
        '
        Me.Stage3StatusDisplayGroupBox.Controls.Add(Me.Stage3StatusLabel)
        Me.Stage3StatusDisplayGroupBox.Controls.Add(Me.PictureBox3)
        Me.Stage3StatusDisplayGroupBox.Location = New System.Drawing.Point(257, 139)
        Me.Stage3StatusDisplayGroupBox.Name = "Stage3StatusDisplayGroupBox"
        Me.Stage3StatusDisplayGroupBox.Size = New System.Drawing.Size(90, 46)
        Me.Stage3StatusDisplayGroupBox.TabIndex = 11
        Me.Stage3StatusDisplayGroupBox.TabStop = False
        Me.Stage3StatusDisplayGroupBox.Text = "Stage 3"
        '
        'Stage3StatusLabel
        '
        Me.Stage3StatusLabel.AutoSize = True
        Me.Stage3StatusLabel.Location = New System.Drawing.Point(30, 27)
        Me.Stage3StatusLabel.Name = "Stage3StatusLabel"
        Me.Stage3StatusLabel.Size = New System.Drawing.Size(56, 13)
        Me.Stage3StatusLabel.TabIndex = 4
        Me.Stage3StatusLabel.Text = "Length (Z)"
        '
        'Stage4StatusDisplayGroupBox
        '
        Me.Stage4StatusDisplayGroupBox.Controls.Add(Me.Stage4StatusLabel)
        Me.Stage4StatusDisplayGroupBox.Controls.Add(Me.PictureBox4)
        Me.Stage4StatusDisplayGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Stage4StatusDisplayGroupBox.Location = New System.Drawing.Point(257, 191)
        Me.Stage4StatusDisplayGroupBox.Name = "Stage4StatusDisplayGroupBox"
        Me.Stage4StatusDisplayGroupBox.Size = New System.Drawing.Size(90, 46)
        Me.Stage4StatusDisplayGroupBox.TabIndex = 12
        Me.Stage4StatusDisplayGroupBox.TabStop = False
        Me.Stage4StatusDisplayGroupBox.Text = "Stage 4"
        '
        'Stage4StatusLabel
        '
        Me.Stage4StatusLabel.AutoSize = True
        Me.Stage4StatusLabel.Location = New System.Drawing.Point(30, 27)
        Me.Stage4StatusLabel.Name = "Stage4StatusLabel"
        Me.Stage4StatusLabel.Size = New System.Drawing.Size(51, 13)
        Me.Stage4StatusLabel.TabIndex = 5
        Me.Stage4StatusLabel.Text = "Fine (opt)"
        '
        'ErrorMapStatusText
        '
        Me.ErrorMapStatusText.AutoSize = True
        Me.ErrorMapStatusText.Location = New System.Drawing.Point(104, 111)
        Me.ErrorMapStatusText.Name = "ErrorMapStatusText"
        Me.ErrorMapStatusText.Size = New System.Drawing.Size(0, 13)
        Me.ErrorMapStatusText.TabIndex = 14
        '
        'ErrorMapStatus
        '
        Me.ErrorMapStatus.AutoSize = True
        Me.ErrorMapStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ErrorMapStatus.Location = New System.Drawing.Point(98, 18)
        Me.ErrorMapStatus.Name = "ErrorMapStatus"
        Me.ErrorMapStatus.Size = New System.Drawing.Size(53, 13)
        Me.ErrorMapStatus.TabIndex = 15
        Me.ErrorMapStatus.Text = "Unknown"
        '
        'GroupBoxErrorMapStatus
        '
        Me.GroupBoxErrorMapStatus.Controls.Add(Me.LblErrorMapStatus)
        Me.GroupBoxErrorMapStatus.Controls.Add(Me.ErrorMapStatus)
        Me.GroupBoxErrorMapStatus.Location = New System.Drawing.Point(16, 30)
        Me.GroupBoxErrorMapStatus.Name = "GroupBoxErrorMapStatus"
        Me.GroupBoxErrorMapStatus.Size = New System.Drawing.Size(206, 46)
        Me.GroupBoxErrorMapStatus.TabIndex = 16
        Me.GroupBoxErrorMapStatus.TabStop = False
        '
        'LblErrorMapStatus
        '
        Me.LblErrorMapStatus.AutoSize = True
        Me.LblErrorMapStatus.Location = New System.Drawing.Point(6, 18)
        Me.LblErrorMapStatus.Name = "LblErrorMapStatus"
        Me.LblErrorMapStatus.Size = New System.Drawing.Size(86, 13)
        Me.LblErrorMapStatus.TabIndex = 16
        Me.LblErrorMapStatus.Text = "Error Map Status"
        '
        'GroupBoxFunctions
        '
        Me.GroupBoxFunctions.Controls.Add(Me.ControllerComboBox)
        Me.GroupBoxFunctions.Controls.Add(Me.StageComboBox)
        Me.GroupBoxFunctions.Controls.Add(Me.CheckButton)
        Me.GroupBoxFunctions.Controls.Add(Me.CalibrateButton)
        Me.GroupBoxFunctions.Location = New System.Drawing.Point(16, 82)
        Me.GroupBoxFunctions.Name = "GroupBoxFunctions"
        Me.GroupBoxFunctions.Size = New System.Drawing.Size(206, 156)
        Me.GroupBoxFunctions.TabIndex = 17
        Me.GroupBoxFunctions.TabStop = False
        '
        'WorkerTimer
        '
        Me.WorkerTimer.Enabled = True
        Me.WorkerTimer.Interval = 1000
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(364, 249)
        Me.Controls.Add(Me.GroupBoxFunctions)
        Me.Controls.Add(Me.GroupBoxErrorMapStatus)
        Me.Controls.Add(Me.ErrorMapStatusText)
        Me.Controls.Add(Me.Stage4StatusDisplayGroupBox)
        Me.Controls.Add(Me.Stage3StatusDisplayGroupBox)
        Me.Controls.Add(Me.Stage2StatusDisplayGroupBox)
        Me.Controls.Add(Me.Stage1StatusDisplayGroupBox)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximumSize = New System.Drawing.Size(380, 288)
        Me.MinimumSize = New System.Drawing.Size(380, 288)
        Me.Name = "Form1"
        Me.Text = "SylaDor OMV Probe Calibrate "
        Me.TopMost = True
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Stage1StatusDisplayGroupBox.ResumeLayout(False)
        Me.Stage1StatusDisplayGroupBox.PerformLayout()
        Me.Stage2StatusDisplayGroupBox.ResumeLayout(False)
        Me.Stage2StatusDisplayGroupBox.PerformLayout()
        Me.Stage3StatusDisplayGroupBox.ResumeLayout(False)
        Me.Stage3StatusDisplayGroupBox.PerformLayout()
        Me.Stage4StatusDisplayGroupBox.ResumeLayout(False)
        Me.Stage4StatusDisplayGroupBox.PerformLayout()
        Me.GroupBoxErrorMapStatus.ResumeLayout(False)
        Me.GroupBoxErrorMapStatus.PerformLayout()
        Me.GroupBoxFunctions.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CalibrateButton As Button
    Friend WithEvents ControllerComboBox As ComboBox
    Friend WithEvents StageComboBox As ComboBox
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ProbeTypeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CheckButton As Button
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents Stage1StatusDisplayGroupBox As GroupBox
    Friend WithEvents Stage1StatusLabel As Label
    Friend WithEvents Stage2StatusDisplayGroupBox As GroupBox
    Friend WithEvents Stage3StatusDisplayGroupBox As GroupBox
    Friend WithEvents Stage4StatusDisplayGroupBox As GroupBox
    Friend WithEvents Stage2StatusLabel As Label
    Friend WithEvents Stage3StatusLabel As Label
    Friend WithEvents Stage4StatusLabel As Label
    Friend WithEvents SingleTipToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OffsetStarToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DisableErrorMapToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EnableErrorMapToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ErrorMapStatusText As Label
    Friend WithEvents ErrorMapStatus As Label
    Friend WithEvents GroupBoxErrorMapStatus As GroupBox
    Friend WithEvents LblErrorMapStatus As Label
    Friend WithEvents GroupBoxFunctions As GroupBox
    Friend WithEvents WorkerTimer As Timer
    Friend WithEvents TemplateListToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PreinstalledToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UserToolStripMenuItem As ToolStripMenuItem
End Class
