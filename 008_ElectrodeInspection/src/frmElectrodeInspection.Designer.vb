<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmElectrodeInspection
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmElectrodeInspection))
        Me.grpBoxInspectionTask = New System.Windows.Forms.GroupBox()
        Me.txtNotifyChuckNeedsReCalibration1 = New System.Windows.Forms.TextBox()
        Me.txtNotifyChuckNeedsReCalibration = New System.Windows.Forms.TextBox()
        Me.radRecalibeateCHUCK = New System.Windows.Forms.RadioButton()
        Me.radReusePWI = New System.Windows.Forms.RadioButton()
        Me.picRecalibrateChuck = New System.Windows.Forms.PictureBox()
        Me.picLoadPWI = New System.Windows.Forms.PictureBox()
        Me.picCADInspection = New System.Windows.Forms.PictureBox()
        Me.picPresetting = New System.Windows.Forms.PictureBox()
        Me.radPresetting = New System.Windows.Forms.RadioButton()
        Me.radCADInspecttion = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.radCreateNewSession = New System.Windows.Forms.RadioButton()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txAlignment = New System.Windows.Forms.TextBox()
        Me.grpCHUCK = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.chkCalibrateChuck = New System.Windows.Forms.CheckBox()
        Me.btnBrowseForAlignmentFolder = New System.Windows.Forms.Button()
        Me.txRootFolder = New System.Windows.Forms.TextBox()
        Me.lbChuck = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.lbCMM = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.grpTransformation = New System.Windows.Forms.GroupBox()
        Me.txtC = New System.Windows.Forms.TextBox()
        Me.lblC = New System.Windows.Forms.Label()
        Me.txtB = New System.Windows.Forms.TextBox()
        Me.lblB = New System.Windows.Forms.Label()
        Me.txtA = New System.Windows.Forms.TextBox()
        Me.lblA = New System.Windows.Forms.Label()
        Me.txtZ = New System.Windows.Forms.TextBox()
        Me.lblZ = New System.Windows.Forms.Label()
        Me.txtY = New System.Windows.Forms.TextBox()
        Me.lblY = New System.Windows.Forms.Label()
        Me.txtX = New System.Windows.Forms.TextBox()
        Me.lblX = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.grpProjectDetails = New System.Windows.Forms.GroupBox()
        Me.txtPallet = New System.Windows.Forms.TextBox()
        Me.lblPallet = New System.Windows.Forms.Label()
        Me.txtChipID = New System.Windows.Forms.TextBox()
        Me.lblChipID = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lbName = New System.Windows.Forms.Label()
        Me.grpInspectionType = New System.Windows.Forms.GroupBox()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.radWorkpiece = New System.Windows.Forms.RadioButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.radElectrode = New System.Windows.Forms.RadioButton()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.grpBoxInspectionTask.SuspendLayout()
        CType(Me.picRecalibrateChuck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLoadPWI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCADInspection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPresetting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCHUCK.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTransformation.SuspendLayout()
        Me.grpProjectDetails.SuspendLayout()
        Me.grpInspectionType.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpBoxInspectionTask
        '
        Me.grpBoxInspectionTask.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpBoxInspectionTask.Controls.Add(Me.txtNotifyChuckNeedsReCalibration1)
        Me.grpBoxInspectionTask.Controls.Add(Me.txtNotifyChuckNeedsReCalibration)
        Me.grpBoxInspectionTask.Controls.Add(Me.radRecalibeateCHUCK)
        Me.grpBoxInspectionTask.Controls.Add(Me.radReusePWI)
        Me.grpBoxInspectionTask.Controls.Add(Me.picRecalibrateChuck)
        Me.grpBoxInspectionTask.Controls.Add(Me.picLoadPWI)
        Me.grpBoxInspectionTask.Controls.Add(Me.picCADInspection)
        Me.grpBoxInspectionTask.Controls.Add(Me.picPresetting)
        Me.grpBoxInspectionTask.Controls.Add(Me.radPresetting)
        Me.grpBoxInspectionTask.Controls.Add(Me.radCADInspecttion)
        Me.grpBoxInspectionTask.Location = New System.Drawing.Point(9, 239)
        Me.grpBoxInspectionTask.Name = "grpBoxInspectionTask"
        Me.grpBoxInspectionTask.Size = New System.Drawing.Size(482, 284)
        Me.grpBoxInspectionTask.TabIndex = 0
        Me.grpBoxInspectionTask.TabStop = False
        Me.grpBoxInspectionTask.Text = "Inspection task"
        '
        'txtNotifyChuckNeedsReCalibration1
        '
        Me.txtNotifyChuckNeedsReCalibration1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.txtNotifyChuckNeedsReCalibration1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtNotifyChuckNeedsReCalibration1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNotifyChuckNeedsReCalibration1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtNotifyChuckNeedsReCalibration1.Location = New System.Drawing.Point(18, 251)
        Me.txtNotifyChuckNeedsReCalibration1.Name = "txtNotifyChuckNeedsReCalibration1"
        Me.txtNotifyChuckNeedsReCalibration1.ReadOnly = True
        Me.txtNotifyChuckNeedsReCalibration1.Size = New System.Drawing.Size(457, 24)
        Me.txtNotifyChuckNeedsReCalibration1.TabIndex = 22
        Me.txtNotifyChuckNeedsReCalibration1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtNotifyChuckNeedsReCalibration
        '
        Me.txtNotifyChuckNeedsReCalibration.BackColor = System.Drawing.SystemColors.ControlDark
        Me.txtNotifyChuckNeedsReCalibration.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtNotifyChuckNeedsReCalibration.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNotifyChuckNeedsReCalibration.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtNotifyChuckNeedsReCalibration.Location = New System.Drawing.Point(18, 222)
        Me.txtNotifyChuckNeedsReCalibration.Name = "txtNotifyChuckNeedsReCalibration"
        Me.txtNotifyChuckNeedsReCalibration.ReadOnly = True
        Me.txtNotifyChuckNeedsReCalibration.Size = New System.Drawing.Size(457, 24)
        Me.txtNotifyChuckNeedsReCalibration.TabIndex = 21
        Me.txtNotifyChuckNeedsReCalibration.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'radRecalibeateCHUCK
        '
        Me.radRecalibeateCHUCK.AutoSize = True
        Me.radRecalibeateCHUCK.Location = New System.Drawing.Point(99, 180)
        Me.radRecalibeateCHUCK.Name = "radRecalibeateCHUCK"
        Me.radRecalibeateCHUCK.Size = New System.Drawing.Size(115, 17)
        Me.radRecalibeateCHUCK.TabIndex = 18
        Me.radRecalibeateCHUCK.Text = "Re-calibrate chuck"
        Me.radRecalibeateCHUCK.UseVisualStyleBackColor = True
        '
        'radReusePWI
        '
        Me.radReusePWI.AutoSize = True
        Me.radReusePWI.Location = New System.Drawing.Point(342, 65)
        Me.radReusePWI.Name = "radReusePWI"
        Me.radReusePWI.Size = New System.Drawing.Size(96, 17)
        Me.radReusePWI.TabIndex = 17
        Me.radReusePWI.Text = "Reuse PWI file"
        Me.radReusePWI.UseVisualStyleBackColor = True
        '
        'picRecalibrateChuck
        '
        Me.picRecalibrateChuck.Image = My.Resources.Resources.Chuck
        Me.picRecalibrateChuck.Location = New System.Drawing.Point(18, 156)
        Me.picRecalibrateChuck.Name = "picRecalibrateChuck"
        Me.picRecalibrateChuck.Size = New System.Drawing.Size(75, 57)
        Me.picRecalibrateChuck.TabIndex = 16
        Me.picRecalibrateChuck.TabStop = False
        '
        'picLoadPWI
        '
        Me.picLoadPWI.Image = My.Resources.Resources._2016_06_30_15h59_10
        Me.picLoadPWI.Location = New System.Drawing.Point(261, 43)
        Me.picLoadPWI.Name = "picLoadPWI"
        Me.picLoadPWI.Size = New System.Drawing.Size(75, 57)
        Me.picLoadPWI.TabIndex = 15
        Me.picLoadPWI.TabStop = False
        '
        'picCADInspection
        '
        Me.picCADInspection.Image = My.Resources.Resources.Workpiece_small
        Me.picCADInspection.Location = New System.Drawing.Point(261, 156)
        Me.picCADInspection.Name = "picCADInspection"
        Me.picCADInspection.Size = New System.Drawing.Size(75, 57)
        Me.picCADInspection.TabIndex = 14
        Me.picCADInspection.TabStop = False
        '
        'picPresetting
        '
        Me.picPresetting.Image = My.Resources.Resources.Electroden_155
        Me.picPresetting.Location = New System.Drawing.Point(18, 43)
        Me.picPresetting.Name = "picPresetting"
        Me.picPresetting.Size = New System.Drawing.Size(75, 57)
        Me.picPresetting.TabIndex = 13
        Me.picPresetting.TabStop = False
        '
        'radPresetting
        '
        Me.radPresetting.AutoSize = True
        Me.radPresetting.Checked = True
        Me.radPresetting.Location = New System.Drawing.Point(99, 65)
        Me.radPresetting.Name = "radPresetting"
        Me.radPresetting.Size = New System.Drawing.Size(118, 17)
        Me.radPresetting.TabIndex = 0
        Me.radPresetting.TabStop = True
        Me.radPresetting.Text = "Presetting (no CAD)"
        Me.radPresetting.UseVisualStyleBackColor = True
        '
        'radCADInspecttion
        '
        Me.radCADInspecttion.AutoSize = True
        Me.radCADInspecttion.Location = New System.Drawing.Point(342, 180)
        Me.radCADInspecttion.Name = "radCADInspecttion"
        Me.radCADInspecttion.Size = New System.Drawing.Size(99, 17)
        Me.radCADInspecttion.TabIndex = 1
        Me.radCADInspecttion.Text = "CAD Inspection"
        Me.radCADInspecttion.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(37, 121)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Alignment:"
        '
        'radCreateNewSession
        '
        Me.radCreateNewSession.AutoSize = True
        Me.radCreateNewSession.Location = New System.Drawing.Point(18, 28)
        Me.radCreateNewSession.Name = "radCreateNewSession"
        Me.radCreateNewSession.Size = New System.Drawing.Size(130, 17)
        Me.radCreateNewSession.TabIndex = 3
        Me.radCreateNewSession.Text = "Create new PI session"
        Me.radCreateNewSession.UseVisualStyleBackColor = True
        Me.radCreateNewSession.Visible = False
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.Resources.Config
        Me.Button1.Location = New System.Drawing.Point(9, 520)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(66, 67)
        Me.Button1.TabIndex = 3
        Me.Button1.UseVisualStyleBackColor = True
        '
        'txAlignment
        '
        Me.txAlignment.Location = New System.Drawing.Point(154, 118)
        Me.txAlignment.Name = "txAlignment"
        Me.txAlignment.ReadOnly = True
        Me.txAlignment.Size = New System.Drawing.Size(402, 20)
        Me.txAlignment.TabIndex = 11
        '
        'grpCHUCK
        '
        Me.grpCHUCK.Controls.Add(Me.Label2)
        Me.grpCHUCK.Controls.Add(Me.Button4)
        Me.grpCHUCK.Controls.Add(Me.NumericUpDown1)
        Me.grpCHUCK.Controls.Add(Me.Label1)
        Me.grpCHUCK.Controls.Add(Me.CheckBox1)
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
        Me.grpCHUCK.Location = New System.Drawing.Point(523, 15)
        Me.grpCHUCK.Name = "grpCHUCK"
        Me.grpCHUCK.Size = New System.Drawing.Size(636, 252)
        Me.grpCHUCK.TabIndex = 8
        Me.grpCHUCK.TabStop = False
        Me.grpCHUCK.Text = "Chuck alignments"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(33, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 13)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Alignments Folder:"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(535, 197)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 23)
        Me.Button4.TabIndex = 21
        Me.Button4.Text = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(214, 198)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(54, 20)
        Me.NumericUpDown1.TabIndex = 20
        Me.NumericUpDown1.Value = New Decimal(New Integer() {3, 0, 0, 0})
        Me.NumericUpDown1.Visible = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(30, 201)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(138, 17)
        Me.CheckBox1.TabIndex = 19
        Me.CheckBox1.Text = "Recalibrate after  days: "
        Me.CheckBox1.UseVisualStyleBackColor = True
        Me.CheckBox1.Visible = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(391, 159)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(135, 23)
        Me.Button2.TabIndex = 14
        Me.Button2.Text = "Calibrate Chuck"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'chkCalibrateChuck
        '
        Me.chkCalibrateChuck.AutoSize = True
        Me.chkCalibrateChuck.Location = New System.Drawing.Point(421, 203)
        Me.chkCalibrateChuck.Name = "chkCalibrateChuck"
        Me.chkCalibrateChuck.Size = New System.Drawing.Size(108, 17)
        Me.chkCalibrateChuck.TabIndex = 13
        Me.chkCalibrateChuck.Text = "Needs calibration"
        Me.chkCalibrateChuck.UseVisualStyleBackColor = True
        Me.chkCalibrateChuck.Visible = False
        '
        'btnBrowseForAlignmentFolder
        '
        Me.btnBrowseForAlignmentFolder.Location = New System.Drawing.Point(562, 70)
        Me.btnBrowseForAlignmentFolder.Name = "btnBrowseForAlignmentFolder"
        Me.btnBrowseForAlignmentFolder.Size = New System.Drawing.Size(56, 18)
        Me.btnBrowseForAlignmentFolder.TabIndex = 9
        Me.btnBrowseForAlignmentFolder.Text = "Browse"
        Me.btnBrowseForAlignmentFolder.UseCompatibleTextRendering = True
        Me.btnBrowseForAlignmentFolder.UseVisualStyleBackColor = True
        '
        'txRootFolder
        '
        Me.txRootFolder.Location = New System.Drawing.Point(154, 68)
        Me.txRootFolder.Name = "txRootFolder"
        Me.txRootFolder.Size = New System.Drawing.Size(402, 20)
        Me.txRootFolder.TabIndex = 8
        '
        'lbChuck
        '
        Me.lbChuck.AutoSize = True
        Me.lbChuck.Location = New System.Drawing.Point(190, 169)
        Me.lbChuck.Name = "lbChuck"
        Me.lbChuck.Size = New System.Drawing.Size(47, 13)
        Me.lbChuck.TabIndex = 7
        Me.lbChuck.Text = "CHUCK:"
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(74, 161)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(106, 21)
        Me.ComboBox1.TabIndex = 4
        '
        'lbCMM
        '
        Me.lbCMM.AutoSize = True
        Me.lbCMM.Location = New System.Drawing.Point(33, 164)
        Me.lbCMM.Name = "lbCMM"
        Me.lbCMM.Size = New System.Drawing.Size(35, 13)
        Me.lbCMM.TabIndex = 6
        Me.lbCMM.Text = "CMM:"
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(243, 161)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(105, 21)
        Me.ComboBox2.TabIndex = 5
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(310, 556)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 1
        Me.btnNext.Text = "Go"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'grpTransformation
        '
        Me.grpTransformation.Controls.Add(Me.txtC)
        Me.grpTransformation.Controls.Add(Me.lblC)
        Me.grpTransformation.Controls.Add(Me.txtB)
        Me.grpTransformation.Controls.Add(Me.lblB)
        Me.grpTransformation.Controls.Add(Me.txtA)
        Me.grpTransformation.Controls.Add(Me.lblA)
        Me.grpTransformation.Controls.Add(Me.txtZ)
        Me.grpTransformation.Controls.Add(Me.lblZ)
        Me.grpTransformation.Controls.Add(Me.txtY)
        Me.grpTransformation.Controls.Add(Me.lblY)
        Me.grpTransformation.Controls.Add(Me.txtX)
        Me.grpTransformation.Controls.Add(Me.lblX)
        Me.grpTransformation.Location = New System.Drawing.Point(523, 305)
        Me.grpTransformation.Name = "grpTransformation"
        Me.grpTransformation.Size = New System.Drawing.Size(556, 108)
        Me.grpTransformation.TabIndex = 2
        Me.grpTransformation.TabStop = False
        Me.grpTransformation.Text = "OFFSET from CHUCK"
        Me.grpTransformation.Visible = False
        '
        'txtC
        '
        Me.txtC.Location = New System.Drawing.Point(382, 75)
        Me.txtC.Name = "txtC"
        Me.txtC.Size = New System.Drawing.Size(144, 20)
        Me.txtC.TabIndex = 11
        '
        'lblC
        '
        Me.lblC.AutoSize = True
        Me.lblC.Location = New System.Drawing.Point(337, 79)
        Me.lblC.Name = "lblC"
        Me.lblC.Size = New System.Drawing.Size(14, 13)
        Me.lblC.TabIndex = 10
        Me.lblC.Text = "C"
        '
        'txtB
        '
        Me.txtB.Location = New System.Drawing.Point(382, 48)
        Me.txtB.Name = "txtB"
        Me.txtB.Size = New System.Drawing.Size(144, 20)
        Me.txtB.TabIndex = 9
        '
        'lblB
        '
        Me.lblB.AutoSize = True
        Me.lblB.Location = New System.Drawing.Point(337, 55)
        Me.lblB.Name = "lblB"
        Me.lblB.Size = New System.Drawing.Size(14, 13)
        Me.lblB.TabIndex = 8
        Me.lblB.Text = "B"
        '
        'txtA
        '
        Me.txtA.Location = New System.Drawing.Point(382, 18)
        Me.txtA.Name = "txtA"
        Me.txtA.Size = New System.Drawing.Size(144, 20)
        Me.txtA.TabIndex = 7
        '
        'lblA
        '
        Me.lblA.AutoSize = True
        Me.lblA.Location = New System.Drawing.Point(337, 25)
        Me.lblA.Name = "lblA"
        Me.lblA.Size = New System.Drawing.Size(14, 13)
        Me.lblA.TabIndex = 6
        Me.lblA.Text = "A"
        '
        'txtZ
        '
        Me.txtZ.Location = New System.Drawing.Point(70, 71)
        Me.txtZ.Name = "txtZ"
        Me.txtZ.Size = New System.Drawing.Size(144, 20)
        Me.txtZ.TabIndex = 5
        '
        'lblZ
        '
        Me.lblZ.AutoSize = True
        Me.lblZ.Location = New System.Drawing.Point(14, 77)
        Me.lblZ.Name = "lblZ"
        Me.lblZ.Size = New System.Drawing.Size(14, 13)
        Me.lblZ.TabIndex = 4
        Me.lblZ.Text = "Z"
        '
        'txtY
        '
        Me.txtY.Location = New System.Drawing.Point(70, 45)
        Me.txtY.Name = "txtY"
        Me.txtY.Size = New System.Drawing.Size(144, 20)
        Me.txtY.TabIndex = 3
        '
        'lblY
        '
        Me.lblY.AutoSize = True
        Me.lblY.Location = New System.Drawing.Point(14, 51)
        Me.lblY.Name = "lblY"
        Me.lblY.Size = New System.Drawing.Size(14, 13)
        Me.lblY.TabIndex = 2
        Me.lblY.Text = "Y"
        '
        'txtX
        '
        Me.txtX.Location = New System.Drawing.Point(70, 19)
        Me.txtX.Name = "txtX"
        Me.txtX.Size = New System.Drawing.Size(144, 20)
        Me.txtX.TabIndex = 1
        '
        'lblX
        '
        Me.lblX.AutoSize = True
        Me.lblX.Location = New System.Drawing.Point(14, 25)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(14, 13)
        Me.lblX.TabIndex = 0
        Me.lblX.Text = "X"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(419, 556)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 4
        Me.Button3.Text = "Exit"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'grpProjectDetails
        '
        Me.grpProjectDetails.Controls.Add(Me.txtPallet)
        Me.grpProjectDetails.Controls.Add(Me.lblPallet)
        Me.grpProjectDetails.Controls.Add(Me.txtChipID)
        Me.grpProjectDetails.Controls.Add(Me.lblChipID)
        Me.grpProjectDetails.Controls.Add(Me.txtName)
        Me.grpProjectDetails.Controls.Add(Me.lbName)
        Me.grpProjectDetails.Location = New System.Drawing.Point(12, 29)
        Me.grpProjectDetails.Name = "grpProjectDetails"
        Me.grpProjectDetails.Size = New System.Drawing.Size(245, 187)
        Me.grpProjectDetails.TabIndex = 9
        Me.grpProjectDetails.TabStop = False
        Me.grpProjectDetails.Text = "Project details:"
        '
        'txtPallet
        '
        Me.txtPallet.Location = New System.Drawing.Point(83, 145)
        Me.txtPallet.Name = "txtPallet"
        Me.txtPallet.ReadOnly = True
        Me.txtPallet.Size = New System.Drawing.Size(144, 20)
        Me.txtPallet.TabIndex = 11
        '
        'lblPallet
        '
        Me.lblPallet.AutoSize = True
        Me.lblPallet.Location = New System.Drawing.Point(6, 152)
        Me.lblPallet.Name = "lblPallet"
        Me.lblPallet.Size = New System.Drawing.Size(36, 13)
        Me.lblPallet.TabIndex = 10
        Me.lblPallet.Text = "Pallet:"
        '
        'txtChipID
        '
        Me.txtChipID.Location = New System.Drawing.Point(83, 89)
        Me.txtChipID.Name = "txtChipID"
        Me.txtChipID.ReadOnly = True
        Me.txtChipID.Size = New System.Drawing.Size(144, 20)
        Me.txtChipID.TabIndex = 9
        '
        'lblChipID
        '
        Me.lblChipID.AutoSize = True
        Me.lblChipID.Location = New System.Drawing.Point(6, 96)
        Me.lblChipID.Name = "lblChipID"
        Me.lblChipID.Size = New System.Drawing.Size(45, 13)
        Me.lblChipID.TabIndex = 8
        Me.lblChipID.Text = "Chip ID:"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(83, 39)
        Me.txtName.Name = "txtName"
        Me.txtName.ReadOnly = True
        Me.txtName.Size = New System.Drawing.Size(144, 20)
        Me.txtName.TabIndex = 2
        '
        'lbName
        '
        Me.lbName.AutoSize = True
        Me.lbName.Location = New System.Drawing.Point(6, 46)
        Me.lbName.Name = "lbName"
        Me.lbName.Size = New System.Drawing.Size(38, 13)
        Me.lbName.TabIndex = 6
        Me.lbName.Text = "Name:"
        '
        'grpInspectionType
        '
        Me.grpInspectionType.Controls.Add(Me.btnApply)
        Me.grpInspectionType.Controls.Add(Me.PictureBox2)
        Me.grpInspectionType.Controls.Add(Me.radWorkpiece)
        Me.grpInspectionType.Controls.Add(Me.PictureBox1)
        Me.grpInspectionType.Controls.Add(Me.radElectrode)
        Me.grpInspectionType.Location = New System.Drawing.Point(270, 29)
        Me.grpInspectionType.Name = "grpInspectionType"
        Me.grpInspectionType.Size = New System.Drawing.Size(217, 187)
        Me.grpInspectionType.TabIndex = 12
        Me.grpInspectionType.TabStop = False
        Me.grpInspectionType.Text = "Inspection type:"
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(124, 95)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 18
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        Me.btnApply.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.Workpiece_small
        Me.PictureBox2.Location = New System.Drawing.Point(6, 116)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(75, 57)
        Me.PictureBox2.TabIndex = 17
        Me.PictureBox2.TabStop = False
        '
        'radWorkpiece
        '
        Me.radWorkpiece.AutoSize = True
        Me.radWorkpiece.Location = New System.Drawing.Point(87, 139)
        Me.radWorkpiece.Name = "radWorkpiece"
        Me.radWorkpiece.Size = New System.Drawing.Size(77, 17)
        Me.radWorkpiece.TabIndex = 16
        Me.radWorkpiece.Text = "Workpiece"
        Me.radWorkpiece.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.Electroden_155
        Me.PictureBox1.Location = New System.Drawing.Point(6, 26)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(75, 57)
        Me.PictureBox1.TabIndex = 15
        Me.PictureBox1.TabStop = False
        '
        'radElectrode
        '
        Me.radElectrode.AutoSize = True
        Me.radElectrode.Checked = True
        Me.radElectrode.Location = New System.Drawing.Point(87, 48)
        Me.radElectrode.Name = "radElectrode"
        Me.radElectrode.Size = New System.Drawing.Size(70, 17)
        Me.radElectrode.TabIndex = 14
        Me.radElectrode.TabStop = True
        Me.radElectrode.Text = "Electrode"
        Me.radElectrode.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.Location = New System.Drawing.Point(459, 0)
        Me.Button5.Margin = New System.Windows.Forms.Padding(2)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(28, 28)
        Me.Button5.TabIndex = 1
        Me.Button5.Text = "?"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'frmElectrodeInspection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(504, 588)
        Me.Controls.Add(Me.grpInspectionType)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.grpProjectDetails)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.grpCHUCK)
        Me.Controls.Add(Me.grpTransformation)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.grpBoxInspectionTask)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmElectrodeInspection"
        Me.Text = "Electrode-Inspection"
        Me.grpBoxInspectionTask.ResumeLayout(False)
        Me.grpBoxInspectionTask.PerformLayout()
        CType(Me.picRecalibrateChuck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLoadPWI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCADInspection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPresetting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCHUCK.ResumeLayout(False)
        Me.grpCHUCK.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTransformation.ResumeLayout(False)
        Me.grpTransformation.PerformLayout()
        Me.grpProjectDetails.ResumeLayout(False)
        Me.grpProjectDetails.PerformLayout()
        Me.grpInspectionType.ResumeLayout(False)
        Me.grpInspectionType.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpBoxInspectionTask As GroupBox
    Friend WithEvents btnNext As Button
    Friend WithEvents grpTransformation As GroupBox
    Friend WithEvents txtC As TextBox
    Friend WithEvents lblC As Label
    Friend WithEvents txtB As TextBox
    Friend WithEvents lblB As Label
    Friend WithEvents txtA As TextBox
    Friend WithEvents lblA As Label
    Friend WithEvents txtZ As TextBox
    Friend WithEvents lblZ As Label
    Friend WithEvents txtY As TextBox
    Friend WithEvents lblY As Label
    Friend WithEvents txtX As TextBox
    Friend WithEvents lblX As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents ComboBox2 As ComboBox
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents lbChuck As Label
    Friend WithEvents lbCMM As Label
    Friend WithEvents grpCHUCK As GroupBox
    Friend WithEvents txRootFolder As TextBox
    Friend WithEvents btnBrowseForAlignmentFolder As Button
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents txAlignment As TextBox
    Friend WithEvents chkCalibrateChuck As CheckBox
    Friend WithEvents Button3 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents NumericUpDown1 As NumericUpDown
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents radCreateNewSession As RadioButton
    Friend WithEvents radCADInspecttion As RadioButton
    Friend WithEvents picRecalibrateChuck As PictureBox
    Friend WithEvents picLoadPWI As PictureBox
    Friend WithEvents picCADInspection As PictureBox
    Friend WithEvents radRecalibeateCHUCK As RadioButton
    Friend WithEvents radReusePWI As RadioButton
    Friend WithEvents Button4 As Button
    Friend WithEvents picPresetting As PictureBox
    Friend WithEvents radPresetting As RadioButton
    Friend WithEvents Label2 As Label
    Friend WithEvents grpProjectDetails As GroupBox
    Friend WithEvents grpInspectionType As GroupBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents radWorkpiece As RadioButton
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents radElectrode As RadioButton
    Friend WithEvents txtPallet As TextBox
    Friend WithEvents lblPallet As Label
    Friend WithEvents txtChipID As TextBox
    Friend WithEvents lblChipID As Label
    Friend WithEvents txtName As TextBox
    Friend WithEvents lbName As Label
    Friend WithEvents btnApply As Button
    Friend WithEvents txtNotifyChuckNeedsReCalibration As TextBox
    Friend WithEvents txtNotifyChuckNeedsReCalibration1 As TextBox
    Friend WithEvents Button5 As Button
End Class
