<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain_PWIOnly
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain_PWIOnly))
        Me.btnLoadCAD = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btn_stop = New System.Windows.Forms.Button()
        Me.btnFinish = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.lblPageTitle = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog()
        Me.lblSafeZ = New System.Windows.Forms.Label()
        Me.txtSafeZ = New System.Windows.Forms.TextBox()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.dpLimits = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt10 = New System.Windows.Forms.TextBox()
        Me.txt9 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt8 = New System.Windows.Forms.TextBox()
        Me.txt7 = New System.Windows.Forms.TextBox()
        Me.lblHighA = New System.Windows.Forms.Label()
        Me.lblLowA = New System.Windows.Forms.Label()
        Me.lblHigh = New System.Windows.Forms.Label()
        Me.lblLow = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txt5 = New System.Windows.Forms.TextBox()
        Me.txt6 = New System.Windows.Forms.TextBox()
        Me.txt12 = New System.Windows.Forms.TextBox()
        Me.txt11 = New System.Windows.Forms.TextBox()
        Me.txt4 = New System.Windows.Forms.TextBox()
        Me.txt2 = New System.Windows.Forms.TextBox()
        Me.txt3 = New System.Windows.Forms.TextBox()
        Me.txt1 = New System.Windows.Forms.TextBox()
        Me.grpTypeToMeasure = New System.Windows.Forms.GroupBox()
        Me.rbElType1 = New System.Windows.Forms.RadioButton()
        Me.grpOutputFolder = New System.Windows.Forms.GroupBox()
        Me.btnOutputFolder = New System.Windows.Forms.Button()
        Me.txtOutputFolderPath = New System.Windows.Forms.TextBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.picWorkFlow = New System.Windows.Forms.PictureBox()
        Me.picWizard = New System.Windows.Forms.PictureBox()
        Me.picTure = New System.Windows.Forms.PictureBox()
        Me.grpServerChecks = New System.Windows.Forms.GroupBox()
        Me.chkBF = New System.Windows.Forms.CheckBox()
        Me.chkAlignment = New System.Windows.Forms.CheckBox()
        Me.lblPWIFile = New System.Windows.Forms.Label()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.rbElType2 = New System.Windows.Forms.RadioButton()
        Me.dpLimits.SuspendLayout()
        Me.grpTypeToMeasure.SuspendLayout()
        Me.grpOutputFolder.SuspendLayout()
        CType(Me.picWorkFlow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picWizard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTure, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpServerChecks.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnLoadCAD
        '
        Me.btnLoadCAD.Location = New System.Drawing.Point(62, 42)
        Me.btnLoadCAD.Margin = New System.Windows.Forms.Padding(1, 230, 395, 0)
        Me.btnLoadCAD.Name = "btnLoadCAD"
        Me.btnLoadCAD.Size = New System.Drawing.Size(75, 22)
        Me.btnLoadCAD.TabIndex = 17
        Me.btnLoadCAD.Text = "Browse"
        Me.btnLoadCAD.UseCompatibleTextRendering = True
        Me.btnLoadCAD.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(278, 237)
        Me.btnHelp.Margin = New System.Windows.Forms.Padding(1, 230, 395, 0)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 22)
        Me.btnHelp.TabIndex = 13
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseCompatibleTextRendering = True
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btn_stop
        '
        Me.btn_stop.Location = New System.Drawing.Point(392, 237)
        Me.btn_stop.Margin = New System.Windows.Forms.Padding(1, 230, 395, 0)
        Me.btn_stop.Name = "btn_stop"
        Me.btn_stop.Size = New System.Drawing.Size(75, 22)
        Me.btn_stop.TabIndex = 12
        Me.btn_stop.Text = "Cancel"
        Me.btn_stop.UseCompatibleTextRendering = True
        Me.btn_stop.UseVisualStyleBackColor = True
        '
        'btnFinish
        '
        Me.btnFinish.Location = New System.Drawing.Point(183, 237)
        Me.btnFinish.Margin = New System.Windows.Forms.Padding(183, 230, 213, 0)
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Size = New System.Drawing.Size(75, 22)
        Me.btnFinish.TabIndex = 11
        Me.btnFinish.Text = "Finish"
        Me.btnFinish.UseCompatibleTextRendering = True
        Me.btnFinish.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(101, 237)
        Me.btnNext.Margin = New System.Windows.Forms.Padding(90, 230, 0, 0)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 22)
        Me.btnNext.TabIndex = 10
        Me.btnNext.Text = "  Next"
        Me.btnNext.UseCompatibleTextRendering = True
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Enabled = False
        Me.btnBack.Location = New System.Drawing.Point(19, 237)
        Me.btnBack.Margin = New System.Windows.Forms.Padding(1, 230, 395, 0)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBack.Size = New System.Drawing.Size(75, 22)
        Me.btnBack.TabIndex = 9
        Me.btnBack.Text = "< Back" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "           "
        Me.btnBack.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btnBack.UseCompatibleTextRendering = True
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'lblPageTitle
        '
        Me.lblPageTitle.AutoSize = True
        Me.lblPageTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPageTitle.Location = New System.Drawing.Point(120, 7)
        Me.lblPageTitle.Name = "lblPageTitle"
        Me.lblPageTitle.Size = New System.Drawing.Size(80, 16)
        Me.lblPageTitle.TabIndex = 18
        Me.lblPageTitle.Text = "Page Title"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.FileName = "OpenFileDialog2"
        '
        'lblSafeZ
        '
        Me.lblSafeZ.AutoSize = True
        Me.lblSafeZ.Location = New System.Drawing.Point(2, 48)
        Me.lblSafeZ.Name = "lblSafeZ"
        Me.lblSafeZ.Size = New System.Drawing.Size(39, 13)
        Me.lblSafeZ.TabIndex = 19
        Me.lblSafeZ.Text = "Safe Z"
        Me.lblSafeZ.Visible = False
        '
        'txtSafeZ
        '
        Me.txtSafeZ.Location = New System.Drawing.Point(79, 42)
        Me.txtSafeZ.Name = "txtSafeZ"
        Me.txtSafeZ.Size = New System.Drawing.Size(33, 20)
        Me.txtSafeZ.TabIndex = 20
        Me.txtSafeZ.Text = "12"
        Me.txtSafeZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BackgroundWorker1
        '
        '
        'dpLimits
        '
        Me.dpLimits.Controls.Add(Me.Label1)
        Me.dpLimits.Controls.Add(Me.txt10)
        Me.dpLimits.Controls.Add(Me.txt9)
        Me.dpLimits.Controls.Add(Me.Label3)
        Me.dpLimits.Controls.Add(Me.txt8)
        Me.dpLimits.Controls.Add(Me.txt7)
        Me.dpLimits.Controls.Add(Me.lblHighA)
        Me.dpLimits.Controls.Add(Me.lblLowA)
        Me.dpLimits.Controls.Add(Me.lblHigh)
        Me.dpLimits.Controls.Add(Me.lblLow)
        Me.dpLimits.Controls.Add(Me.Label9)
        Me.dpLimits.Controls.Add(Me.Label10)
        Me.dpLimits.Controls.Add(Me.Label11)
        Me.dpLimits.Controls.Add(Me.Label12)
        Me.dpLimits.Controls.Add(Me.txt5)
        Me.dpLimits.Controls.Add(Me.txt6)
        Me.dpLimits.Controls.Add(Me.txt12)
        Me.dpLimits.Controls.Add(Me.txt11)
        Me.dpLimits.Controls.Add(Me.txt4)
        Me.dpLimits.Controls.Add(Me.txt2)
        Me.dpLimits.Controls.Add(Me.txt3)
        Me.dpLimits.Controls.Add(Me.txt1)
        Me.dpLimits.Location = New System.Drawing.Point(510, 137)
        Me.dpLimits.Name = "dpLimits"
        Me.dpLimits.Size = New System.Drawing.Size(295, 107)
        Me.dpLimits.TabIndex = 30
        Me.dpLimits.TabStop = False
        Me.dpLimits.Text = "Limits"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(146, 62)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(20, 13)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "B :"
        '
        'txt10
        '
        Me.txt10.Location = New System.Drawing.Point(234, 59)
        Me.txt10.Name = "txt10"
        Me.txt10.Size = New System.Drawing.Size(56, 20)
        Me.txt10.TabIndex = 23
        Me.txt10.Text = "0.0"
        '
        'txt9
        '
        Me.txt9.Location = New System.Drawing.Point(172, 59)
        Me.txt9.Name = "txt9"
        Me.txt9.Size = New System.Drawing.Size(56, 20)
        Me.txt9.TabIndex = 22
        Me.txt9.Text = "0.0"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(146, 39)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "A:"
        '
        'txt8
        '
        Me.txt8.Location = New System.Drawing.Point(234, 36)
        Me.txt8.Name = "txt8"
        Me.txt8.Size = New System.Drawing.Size(56, 20)
        Me.txt8.TabIndex = 20
        Me.txt8.Text = "0.0"
        '
        'txt7
        '
        Me.txt7.Location = New System.Drawing.Point(172, 36)
        Me.txt7.Name = "txt7"
        Me.txt7.Size = New System.Drawing.Size(56, 20)
        Me.txt7.TabIndex = 19
        Me.txt7.Text = "0.0"
        '
        'lblHighA
        '
        Me.lblHighA.AutoSize = True
        Me.lblHighA.Location = New System.Drawing.Point(241, 17)
        Me.lblHighA.Name = "lblHighA"
        Me.lblHighA.Size = New System.Drawing.Size(27, 13)
        Me.lblHighA.TabIndex = 17
        Me.lblHighA.Text = "high"
        '
        'lblLowA
        '
        Me.lblLowA.AutoSize = True
        Me.lblLowA.Location = New System.Drawing.Point(180, 17)
        Me.lblLowA.Name = "lblLowA"
        Me.lblLowA.Size = New System.Drawing.Size(23, 13)
        Me.lblLowA.TabIndex = 16
        Me.lblLowA.Text = "low"
        '
        'lblHigh
        '
        Me.lblHigh.AutoSize = True
        Me.lblHigh.Location = New System.Drawing.Point(100, 16)
        Me.lblHigh.Name = "lblHigh"
        Me.lblHigh.Size = New System.Drawing.Size(27, 13)
        Me.lblHigh.TabIndex = 15
        Me.lblHigh.Text = "high"
        '
        'lblLow
        '
        Me.lblLow.AutoSize = True
        Me.lblLow.Location = New System.Drawing.Point(39, 16)
        Me.lblLow.Name = "lblLow"
        Me.lblLow.Size = New System.Drawing.Size(23, 13)
        Me.lblLow.TabIndex = 14
        Me.lblLow.Text = "low"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(146, 84)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(20, 13)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "C :"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 85)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(17, 13)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "Z:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 59)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(17, 13)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "Y:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(3, 33)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(17, 13)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "X:"
        '
        'txt5
        '
        Me.txt5.Location = New System.Drawing.Point(20, 82)
        Me.txt5.Name = "txt5"
        Me.txt5.Size = New System.Drawing.Size(56, 20)
        Me.txt5.TabIndex = 11
        Me.txt5.Text = "-0.2"
        '
        'txt6
        '
        Me.txt6.Location = New System.Drawing.Point(82, 80)
        Me.txt6.Name = "txt6"
        Me.txt6.Size = New System.Drawing.Size(56, 20)
        Me.txt6.TabIndex = 12
        Me.txt6.Text = "0.2"
        '
        'txt12
        '
        Me.txt12.Location = New System.Drawing.Point(234, 81)
        Me.txt12.Name = "txt12"
        Me.txt12.Size = New System.Drawing.Size(56, 20)
        Me.txt12.TabIndex = 14
        Me.txt12.Text = "0.5"
        '
        'txt11
        '
        Me.txt11.Location = New System.Drawing.Point(172, 81)
        Me.txt11.Name = "txt11"
        Me.txt11.Size = New System.Drawing.Size(56, 20)
        Me.txt11.TabIndex = 13
        Me.txt11.Text = "-0.5"
        '
        'txt4
        '
        Me.txt4.Location = New System.Drawing.Point(82, 56)
        Me.txt4.Name = "txt4"
        Me.txt4.Size = New System.Drawing.Size(56, 20)
        Me.txt4.TabIndex = 10
        Me.txt4.Text = "0.2"
        '
        'txt2
        '
        Me.txt2.Location = New System.Drawing.Point(82, 30)
        Me.txt2.Name = "txt2"
        Me.txt2.Size = New System.Drawing.Size(56, 20)
        Me.txt2.TabIndex = 8
        Me.txt2.Text = "0.2"
        '
        'txt3
        '
        Me.txt3.Location = New System.Drawing.Point(20, 56)
        Me.txt3.Name = "txt3"
        Me.txt3.Size = New System.Drawing.Size(56, 20)
        Me.txt3.TabIndex = 9
        Me.txt3.Text = "-0.2"
        '
        'txt1
        '
        Me.txt1.Location = New System.Drawing.Point(20, 30)
        Me.txt1.Name = "txt1"
        Me.txt1.Size = New System.Drawing.Size(56, 20)
        Me.txt1.TabIndex = 7
        Me.txt1.Text = "-0.2"
        '
        'grpTypeToMeasure
        '
        Me.grpTypeToMeasure.Controls.Add(Me.rbElType2)
        Me.grpTypeToMeasure.Controls.Add(Me.rbElType1)
        Me.grpTypeToMeasure.Location = New System.Drawing.Point(19, 195)
        Me.grpTypeToMeasure.Name = "grpTypeToMeasure"
        Me.grpTypeToMeasure.Size = New System.Drawing.Size(239, 40)
        Me.grpTypeToMeasure.TabIndex = 58
        Me.grpTypeToMeasure.TabStop = False
        Me.grpTypeToMeasure.Text = "Type of Electrode:"
        '
        'rbElType1
        '
        Me.rbElType1.AutoSize = True
        Me.rbElType1.Location = New System.Drawing.Point(10, 16)
        Me.rbElType1.Name = "rbElType1"
        Me.rbElType1.Size = New System.Drawing.Size(103, 17)
        Me.rbElType1.TabIndex = 59
        Me.rbElType1.TabStop = True
        Me.rbElType1.Text = "Electrode Type1"
        Me.rbElType1.UseVisualStyleBackColor = True
        '
        'grpOutputFolder
        '
        Me.grpOutputFolder.Controls.Add(Me.btnOutputFolder)
        Me.grpOutputFolder.Controls.Add(Me.txtOutputFolderPath)
        Me.grpOutputFolder.Location = New System.Drawing.Point(511, 12)
        Me.grpOutputFolder.Name = "grpOutputFolder"
        Me.grpOutputFolder.Size = New System.Drawing.Size(287, 65)
        Me.grpOutputFolder.TabIndex = 56
        Me.grpOutputFolder.TabStop = False
        Me.grpOutputFolder.Text = "Output Folder"
        '
        'btnOutputFolder
        '
        Me.btnOutputFolder.Location = New System.Drawing.Point(225, 39)
        Me.btnOutputFolder.Name = "btnOutputFolder"
        Me.btnOutputFolder.Size = New System.Drawing.Size(56, 18)
        Me.btnOutputFolder.TabIndex = 55
        Me.btnOutputFolder.Text = "Browse"
        Me.btnOutputFolder.UseCompatibleTextRendering = True
        Me.btnOutputFolder.UseVisualStyleBackColor = True
        '
        'txtOutputFolderPath
        '
        Me.txtOutputFolderPath.HideSelection = False
        Me.txtOutputFolderPath.Location = New System.Drawing.Point(15, 19)
        Me.txtOutputFolderPath.Name = "txtOutputFolderPath"
        Me.txtOutputFolderPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOutputFolderPath.Size = New System.Drawing.Size(266, 20)
        Me.txtOutputFolderPath.TabIndex = 54
        Me.txtOutputFolderPath.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'picWorkFlow
        '
        Me.picWorkFlow.Location = New System.Drawing.Point(19, 262)
        Me.picWorkFlow.Name = "picWorkFlow"
        Me.picWorkFlow.Size = New System.Drawing.Size(458, 37)
        Me.picWorkFlow.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picWorkFlow.TabIndex = 57
        Me.picWorkFlow.TabStop = False
        '
        'picWizard
        '
        Me.picWizard.Image = CType(resources.GetObject("picWizard.Image"), System.Drawing.Image)
        Me.picWizard.Location = New System.Drawing.Point(8, 7)
        Me.picWizard.Margin = New System.Windows.Forms.Padding(2, 2, 438, 220)
        Me.picWizard.Name = "picWizard"
        Me.picWizard.Size = New System.Drawing.Size(32, 32)
        Me.picWizard.TabIndex = 15
        Me.picWizard.TabStop = False
        '
        'picTure
        '
        Me.picTure.InitialImage = Nothing
        Me.picTure.Location = New System.Drawing.Point(317, 7)
        Me.picTure.Margin = New System.Windows.Forms.Padding(2)
        Me.picTure.Name = "picTure"
        Me.picTure.Size = New System.Drawing.Size(160, 187)
        Me.picTure.TabIndex = 29
        Me.picTure.TabStop = False
        '
        'grpServerChecks
        '
        Me.grpServerChecks.Controls.Add(Me.chkBF)
        Me.grpServerChecks.Controls.Add(Me.chkAlignment)
        Me.grpServerChecks.Location = New System.Drawing.Point(511, 87)
        Me.grpServerChecks.Name = "grpServerChecks"
        Me.grpServerChecks.Size = New System.Drawing.Size(294, 34)
        Me.grpServerChecks.TabIndex = 62
        Me.grpServerChecks.TabStop = False
        Me.grpServerChecks.Text = "DO NOT check relative to:  "
        '
        'chkBF
        '
        Me.chkBF.Location = New System.Drawing.Point(157, 16)
        Me.chkBF.Name = "chkBF"
        Me.chkBF.Size = New System.Drawing.Size(87, 17)
        Me.chkBF.TabIndex = 1
        Me.chkBF.Text = "Best Fit"
        Me.chkBF.UseVisualStyleBackColor = True
        '
        'chkAlignment
        '
        Me.chkAlignment.AutoSize = True
        Me.chkAlignment.Location = New System.Drawing.Point(26, 16)
        Me.chkAlignment.Name = "chkAlignment"
        Me.chkAlignment.Size = New System.Drawing.Size(72, 17)
        Me.chkAlignment.TabIndex = 0
        Me.chkAlignment.Text = "Alignment"
        Me.chkAlignment.UseVisualStyleBackColor = True
        '
        'lblPWIFile
        '
        Me.lblPWIFile.AutoSize = True
        Me.lblPWIFile.Location = New System.Drawing.Point(173, 177)
        Me.lblPWIFile.Name = "lblPWIFile"
        Me.lblPWIFile.Size = New System.Drawing.Size(0, 13)
        Me.lblPWIFile.TabIndex = 63
        Me.lblPWIFile.Visible = False
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Location = New System.Drawing.Point(168, 31)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(134, 139)
        Me.CheckedListBox1.TabIndex = 64
        '
        'rbElType2
        '
        Me.rbElType2.AutoSize = True
        Me.rbElType2.Location = New System.Drawing.Point(121, 16)
        Me.rbElType2.Name = "rbElType2"
        Me.rbElType2.Size = New System.Drawing.Size(103, 17)
        Me.rbElType2.TabIndex = 60
        Me.rbElType2.TabStop = True
        Me.rbElType2.Text = "Electrode Type2"
        Me.rbElType2.UseVisualStyleBackColor = True
        '
        'frmMain_PWIOnly
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(868, 305)
        Me.Controls.Add(Me.CheckedListBox1)
        Me.Controls.Add(Me.lblPWIFile)
        Me.Controls.Add(Me.grpServerChecks)
        Me.Controls.Add(Me.grpTypeToMeasure)
        Me.Controls.Add(Me.picWorkFlow)
        Me.Controls.Add(Me.grpOutputFolder)
        Me.Controls.Add(Me.dpLimits)
        Me.Controls.Add(Me.txtSafeZ)
        Me.Controls.Add(Me.lblSafeZ)
        Me.Controls.Add(Me.lblPageTitle)
        Me.Controls.Add(Me.btnLoadCAD)
        Me.Controls.Add(Me.picWizard)
        Me.Controls.Add(Me.picTure)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btn_stop)
        Me.Controls.Add(Me.btnFinish)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnBack)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(1050, 0)
        Me.MaximizeBox = False
        Me.Name = "frmMain_PWIOnly"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Electrode Wizard - Inspection"
        Me.TopMost = True
        Me.dpLimits.ResumeLayout(False)
        Me.dpLimits.PerformLayout()
        Me.grpTypeToMeasure.ResumeLayout(False)
        Me.grpTypeToMeasure.PerformLayout()
        Me.grpOutputFolder.ResumeLayout(False)
        Me.grpOutputFolder.PerformLayout()
        CType(Me.picWorkFlow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picWizard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTure, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpServerChecks.ResumeLayout(False)
        Me.grpServerChecks.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnLoadCAD As System.Windows.Forms.Button
    Friend WithEvents picWizard As System.Windows.Forms.PictureBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btn_stop As System.Windows.Forms.Button
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents lblPageTitle As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblSafeZ As System.Windows.Forms.Label
    Friend WithEvents txtSafeZ As System.Windows.Forms.TextBox
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents picTure As System.Windows.Forms.PictureBox
    Friend WithEvents dpLimits As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt10 As System.Windows.Forms.TextBox
    Friend WithEvents txt9 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt8 As System.Windows.Forms.TextBox
    Friend WithEvents txt7 As System.Windows.Forms.TextBox
    Friend WithEvents lblHighA As System.Windows.Forms.Label
    Friend WithEvents lblLowA As System.Windows.Forms.Label
    Friend WithEvents lblHigh As System.Windows.Forms.Label
    Friend WithEvents lblLow As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txt5 As System.Windows.Forms.TextBox
    Friend WithEvents txt6 As System.Windows.Forms.TextBox
    Friend WithEvents txt12 As System.Windows.Forms.TextBox
    Friend WithEvents txt11 As System.Windows.Forms.TextBox
    Friend WithEvents txt4 As System.Windows.Forms.TextBox
    Friend WithEvents txt2 As System.Windows.Forms.TextBox
    Friend WithEvents txt3 As System.Windows.Forms.TextBox
    Friend WithEvents txt1 As System.Windows.Forms.TextBox
    Friend WithEvents grpOutputFolder As System.Windows.Forms.GroupBox
    Friend WithEvents btnOutputFolder As System.Windows.Forms.Button
    Friend WithEvents txtOutputFolderPath As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents picWorkFlow As System.Windows.Forms.PictureBox
    Friend WithEvents grpTypeToMeasure As System.Windows.Forms.GroupBox
    Friend WithEvents rbElType1 As System.Windows.Forms.RadioButton
    Friend WithEvents grpServerChecks As System.Windows.Forms.GroupBox
    Friend WithEvents chkBF As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlignment As System.Windows.Forms.CheckBox
    Friend WithEvents lblPWIFile As System.Windows.Forms.Label
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents rbElType2 As System.Windows.Forms.RadioButton
End Class
