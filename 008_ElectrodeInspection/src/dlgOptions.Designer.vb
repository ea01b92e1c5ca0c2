<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgOptions))
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lblPageTitle = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkConventionalOutput = New System.Windows.Forms.CheckBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Check3 = New System.Windows.Forms.CheckBox()
        Me.grp2Alignments = New System.Windows.Forms.GroupBox()
        Me.lblAlignment2 = New System.Windows.Forms.Label()
        Me.lblAlignment1 = New System.Windows.Forms.Label()
        Me.NumericUpDown1Days = New System.Windows.Forms.NumericUpDown()
        Me.chkRecalibrateAfterDays = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnAlignmentsFolder = New System.Windows.Forms.Button()
        Me.txtAlignmentsFolder = New System.Windows.Forms.TextBox()
        Me.lblW = New System.Windows.Forms.Label()
        Me.lblE = New System.Windows.Forms.Label()
        Me.btnAlignmentFile2 = New System.Windows.Forms.Button()
        Me.txtW_alignment = New System.Windows.Forms.TextBox()
        Me.btnAlignmentFile1 = New System.Windows.Forms.Button()
        Me.txtE_alignment = New System.Windows.Forms.TextBox()
        Me.txtJobDetailsInputFileName = New System.Windows.Forms.TextBox()
        Me.optBarCodeScanner = New System.Windows.Forms.RadioButton()
        Me.optInputFromFile = New System.Windows.Forms.RadioButton()
        Me.grp1FrameExport = New System.Windows.Forms.GroupBox()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.txtResultsFileName = New System.Windows.Forms.TextBox()
        Me.btnResultsFolder = New System.Windows.Forms.Button()
        Me.lblExportFileTemplate = New System.Windows.Forms.Label()
        Me.lblResultsFolder = New System.Windows.Forms.Label()
        Me.txtResultsFolder = New System.Windows.Forms.TextBox()
        Me.btnResultsTemplateFile = New System.Windows.Forms.Button()
        Me.txtResultsTemplateFile = New System.Windows.Forms.TextBox()
        Me.radExportToFolder = New System.Windows.Forms.RadioButton()
        Me.radExportToFile = New System.Windows.Forms.RadioButton()
        Me.btnInpuptFilePath = New System.Windows.Forms.Button()
        Me.grp0JobDetailsInput = New System.Windows.Forms.GroupBox()
        Me.optFromArguments = New System.Windows.Forms.RadioButton()
        Me.optManualInput = New System.Windows.Forms.RadioButton()
        Me.GroupBox_PartFiles = New System.Windows.Forms.GroupBox()
        Me.lblCADFilesFolder = New System.Windows.Forms.Label()
        Me.btnCADFilesFolder = New System.Windows.Forms.Button()
        Me.txtCADFilesFolder = New System.Windows.Forms.TextBox()
        Me.grpBestFit = New System.Windows.Forms.GroupBox()
        Me.lblItemsToAddToBF = New System.Windows.Forms.Label()
        Me.cmbSparkGap = New System.Windows.Forms.ComboBox()
        Me.rdCreateBFManually = New System.Windows.Forms.RadioButton()
        Me.rdCreateBFAuto = New System.Windows.Forms.RadioButton()
        Me.grp3OutputFolder = New System.Windows.Forms.GroupBox()
        Me.chkCopyTrodeFileToOutputFolder = New System.Windows.Forms.CheckBox()
        Me.chkCopyTranslationToUUDatum = New System.Windows.Forms.CheckBox()
        Me.btnOutputFolder = New System.Windows.Forms.Button()
        Me.txtOutputFolderPath = New System.Windows.Forms.TextBox()
        Me.grp3CADInspection = New System.Windows.Forms.GroupBox()
        Me.chkCreatePWIAndRun = New System.Windows.Forms.CheckBox()
        Me.grp6OMVImport = New System.Windows.Forms.GroupBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.lblControlMSRfiles = New System.Windows.Forms.Label()
        Me.txtControlMSRFilesFolder = New System.Windows.Forms.TextBox()
        Me.lblPrePScriptFile = New System.Windows.Forms.Label()
        Me.txtPrePScriptFile = New System.Windows.Forms.TextBox()
        Me.grp5OMVExport = New System.Windows.Forms.GroupBox()
        Me.btnControlNCProgramsFolder = New System.Windows.Forms.Button()
        Me.lblWPCS = New System.Windows.Forms.Label()
        Me.lblProbeToolName = New System.Windows.Forms.Label()
        Me.txtWPCS = New System.Windows.Forms.TextBox()
        Me.txtProbeToolName = New System.Windows.Forms.TextBox()
        Me.lblControlNCProgramsFolder = New System.Windows.Forms.Label()
        Me.txtControlNCProgramsFolder = New System.Windows.Forms.TextBox()
        Me.lblOMVOptionFile = New System.Windows.Forms.Label()
        Me.btnOMVOptionFile = New System.Windows.Forms.Button()
        Me.txtOMVOptionFile = New System.Windows.Forms.TextBox()
        Me.grp6ExportHTMLOverview = New System.Windows.Forms.GroupBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.PrintReportCheckBox = New System.Windows.Forms.CheckBox()
        Me.ReportDestinationCheckBox = New System.Windows.Forms.CheckBox()
        Me.lbl6HTMLOverviewReportFile = New System.Windows.Forms.Label()
        Me.txtHTMLOverviewReport = New System.Windows.Forms.TextBox()
        Me.grp7TNCImportGroupBox = New System.Windows.Forms.GroupBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.TNCRemotLocationLabel = New System.Windows.Forms.Label()
        Me.TNCRemotLocationTextBox = New System.Windows.Forms.TextBox()
        Me.txtTNCResultsFolder = New System.Windows.Forms.TextBox()
        Me.IPAddressRemoveButton = New System.Windows.Forms.Button()
        Me.IPAddressAddButton = New System.Windows.Forms.Button()
        Me.IPAddressComboBox = New System.Windows.Forms.ComboBox()
        Me.lblTNCIPAddress = New System.Windows.Forms.Label()
        Me.txtTNCReadInterval = New System.Windows.Forms.TextBox()
        Me.lblTNCReadInterval = New System.Windows.Forms.Label()
        Me.lblTNCResultsFolder = New System.Windows.Forms.Label()
        Me.ControlComboLabel = New System.Windows.Forms.Label()
        Me.ControlListComboBox = New System.Windows.Forms.ComboBox()
        Me.grp7Control = New System.Windows.Forms.GroupBox()
        Me.grp1ExportResultCheckboxes = New System.Windows.Forms.GroupBox()
        Me.chkAllowOffset = New System.Windows.Forms.CheckBox()
        Me.chkDateInExportFileName = New System.Windows.Forms.CheckBox()
        Me.chkJobDetailsInExportFileName = New System.Windows.Forms.CheckBox()
        Me.chkExploreResultsInFolder = New System.Windows.Forms.CheckBox()
        Me.chkOpenResultsInNotepad = New System.Windows.Forms.CheckBox()
        Me.grp0Prefixes = New System.Windows.Forms.GroupBox()
        Me.lbFlavour = New System.Windows.Forms.Label()
        Me.cbElectrodeFlavour = New System.Windows.Forms.ComboBox()
        Me.lblPrefixForWorkpiece = New System.Windows.Forms.Label()
        Me.lblPrefixForElectrode = New System.Windows.Forms.Label()
        Me.txtPrefixWorkpiece = New System.Windows.Forms.TextBox()
        Me.txtPrefixElectrode = New System.Windows.Forms.TextBox()
        Me.grp3PPAth = New System.Windows.Forms.GroupBox()
        Me.lblPPathSafeZ = New System.Windows.Forms.Label()
        Me.txtPPathSafeZ = New System.Windows.Forms.TextBox()
        Me.grp3RobotRotation = New System.Windows.Forms.GroupBox()
        Me.cmbAxis = New System.Windows.Forms.ComboBox()
        Me.lblAngle = New System.Windows.Forms.Label()
        Me.lblAxis = New System.Windows.Forms.Label()
        Me.txtAngle = New System.Windows.Forms.TextBox()
        Me.chkAddCADViewImage = New System.Windows.Forms.CheckBox()
        Me.grp2Alignments.SuspendLayout()
        CType(Me.NumericUpDown1Days, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp1FrameExport.SuspendLayout()
        Me.grp0JobDetailsInput.SuspendLayout()
        Me.GroupBox_PartFiles.SuspendLayout()
        Me.grpBestFit.SuspendLayout()
        Me.grp3OutputFolder.SuspendLayout()
        Me.grp3CADInspection.SuspendLayout()
        Me.grp6OMVImport.SuspendLayout()
        Me.grp5OMVExport.SuspendLayout()
        Me.grp6ExportHTMLOverview.SuspendLayout()
        Me.grp7TNCImportGroupBox.SuspendLayout()
        Me.grp7Control.SuspendLayout()
        Me.grp1ExportResultCheckboxes.SuspendLayout()
        Me.grp0Prefixes.SuspendLayout()
        Me.grp3PPAth.SuspendLayout()
        Me.grp3RobotRotation.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeView1
        '
        Me.TreeView1.Location = New System.Drawing.Point(2, 2)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(214, 581)
        Me.TreeView1.TabIndex = 0
        '
        'btnBack
        '
        Me.btnBack.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnBack.Location = New System.Drawing.Point(245, 568)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(75, 23)
        Me.btnBack.TabIndex = 21
        Me.btnBack.Text = "Back"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOK.Location = New System.Drawing.Point(543, 568)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 20
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lblPageTitle
        '
        Me.lblPageTitle.AutoSize = True
        Me.lblPageTitle.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.lblPageTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPageTitle.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblPageTitle.Location = New System.Drawing.Point(240, 35)
        Me.lblPageTitle.Name = "lblPageTitle"
        Me.lblPageTitle.Size = New System.Drawing.Size(112, 25)
        Me.lblPageTitle.TabIndex = 23
        Me.lblPageTitle.Text = "PageTitle"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 100
        '
        'chkConventionalOutput
        '
        Me.chkConventionalOutput.AutoSize = True
        Me.chkConventionalOutput.Location = New System.Drawing.Point(239, 57)
        Me.chkConventionalOutput.Name = "chkConventionalOutput"
        Me.chkConventionalOutput.Size = New System.Drawing.Size(121, 17)
        Me.chkConventionalOutput.TabIndex = 72
        Me.chkConventionalOutput.Text = "Conventional output"
        Me.ToolTip1.SetToolTip(Me.chkConventionalOutput, "Output coordinates using the same convention as old manual systems")
        Me.chkConventionalOutput.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Check3
        '
        Me.Check3.AutoSize = True
        Me.Check3.Checked = True
        Me.Check3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Check3.Location = New System.Drawing.Point(280, -15)
        Me.Check3.Name = "Check3"
        Me.Check3.Size = New System.Drawing.Size(100, 17)
        Me.Check3.TabIndex = 31
        Me.Check3.Text = "Save as default"
        Me.Check3.UseVisualStyleBackColor = True
        Me.Check3.Visible = False
        '
        'grp2Alignments
        '
        Me.grp2Alignments.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grp2Alignments.Controls.Add(Me.lblAlignment2)
        Me.grp2Alignments.Controls.Add(Me.lblAlignment1)
        Me.grp2Alignments.Controls.Add(Me.NumericUpDown1Days)
        Me.grp2Alignments.Controls.Add(Me.chkRecalibrateAfterDays)
        Me.grp2Alignments.Controls.Add(Me.Label6)
        Me.grp2Alignments.Controls.Add(Me.btnAlignmentsFolder)
        Me.grp2Alignments.Controls.Add(Me.txtAlignmentsFolder)
        Me.grp2Alignments.Controls.Add(Me.lblW)
        Me.grp2Alignments.Controls.Add(Me.lblE)
        Me.grp2Alignments.Controls.Add(Me.btnAlignmentFile2)
        Me.grp2Alignments.Controls.Add(Me.txtW_alignment)
        Me.grp2Alignments.Controls.Add(Me.btnAlignmentFile1)
        Me.grp2Alignments.Controls.Add(Me.txtE_alignment)
        Me.grp2Alignments.Location = New System.Drawing.Point(245, 245)
        Me.grp2Alignments.Name = "grp2Alignments"
        Me.grp2Alignments.Size = New System.Drawing.Size(373, 255)
        Me.grp2Alignments.TabIndex = 28
        Me.grp2Alignments.TabStop = False
        Me.grp2Alignments.Text = "Alignment files:"
        Me.grp2Alignments.Visible = False
        '
        'lblAlignment2
        '
        Me.lblAlignment2.AutoSize = True
        Me.lblAlignment2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblAlignment2.Location = New System.Drawing.Point(35, 155)
        Me.lblAlignment2.Name = "lblAlignment2"
        Me.lblAlignment2.Size = New System.Drawing.Size(81, 13)
        Me.lblAlignment2.TabIndex = 24
        Me.lblAlignment2.Text = "Alignment file 2:"
        '
        'lblAlignment1
        '
        Me.lblAlignment1.AutoSize = True
        Me.lblAlignment1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblAlignment1.Location = New System.Drawing.Point(35, 96)
        Me.lblAlignment1.Name = "lblAlignment1"
        Me.lblAlignment1.Size = New System.Drawing.Size(81, 13)
        Me.lblAlignment1.TabIndex = 23
        Me.lblAlignment1.Text = "Alignment file 1:"
        '
        'NumericUpDown1Days
        '
        Me.NumericUpDown1Days.Location = New System.Drawing.Point(234, 215)
        Me.NumericUpDown1Days.Name = "NumericUpDown1Days"
        Me.NumericUpDown1Days.Size = New System.Drawing.Size(54, 20)
        Me.NumericUpDown1Days.TabIndex = 22
        Me.NumericUpDown1Days.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'chkRecalibrateAfterDays
        '
        Me.chkRecalibrateAfterDays.AutoSize = True
        Me.chkRecalibrateAfterDays.Location = New System.Drawing.Point(34, 219)
        Me.chkRecalibrateAfterDays.Name = "chkRecalibrateAfterDays"
        Me.chkRecalibrateAfterDays.Size = New System.Drawing.Size(138, 17)
        Me.chkRecalibrateAfterDays.TabIndex = 21
        Me.chkRecalibrateAfterDays.Text = "Recalibrate after  days: "
        Me.chkRecalibrateAfterDays.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(33, 30)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(39, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Folder:"
        '
        'btnAlignmentsFolder
        '
        Me.btnAlignmentsFolder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnAlignmentsFolder.Location = New System.Drawing.Point(295, 46)
        Me.btnAlignmentsFolder.Name = "btnAlignmentsFolder"
        Me.btnAlignmentsFolder.Size = New System.Drawing.Size(57, 21)
        Me.btnAlignmentsFolder.TabIndex = 10
        Me.btnAlignmentsFolder.Text = "Browse"
        Me.btnAlignmentsFolder.UseVisualStyleBackColor = True
        '
        'txtAlignmentsFolder
        '
        Me.txtAlignmentsFolder.Location = New System.Drawing.Point(34, 46)
        Me.txtAlignmentsFolder.Name = "txtAlignmentsFolder"
        Me.txtAlignmentsFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAlignmentsFolder.Size = New System.Drawing.Size(255, 20)
        Me.txtAlignmentsFolder.TabIndex = 9
        '
        'lblW
        '
        Me.lblW.AutoSize = True
        Me.lblW.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblW.Location = New System.Drawing.Point(7, 183)
        Me.lblW.Name = "lblW"
        Me.lblW.Size = New System.Drawing.Size(21, 13)
        Me.lblW.TabIndex = 8
        Me.lblW.Text = "W:"
        '
        'lblE
        '
        Me.lblE.AutoSize = True
        Me.lblE.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblE.Location = New System.Drawing.Point(6, 131)
        Me.lblE.Name = "lblE"
        Me.lblE.Size = New System.Drawing.Size(17, 13)
        Me.lblE.TabIndex = 7
        Me.lblE.Text = "E:"
        '
        'btnAlignmentFile2
        '
        Me.btnAlignmentFile2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnAlignmentFile2.Location = New System.Drawing.Point(298, 175)
        Me.btnAlignmentFile2.Name = "btnAlignmentFile2"
        Me.btnAlignmentFile2.Size = New System.Drawing.Size(57, 21)
        Me.btnAlignmentFile2.TabIndex = 6
        Me.btnAlignmentFile2.Text = "Browse"
        Me.btnAlignmentFile2.UseVisualStyleBackColor = True
        '
        'txtW_alignment
        '
        Me.txtW_alignment.Location = New System.Drawing.Point(34, 176)
        Me.txtW_alignment.Name = "txtW_alignment"
        Me.txtW_alignment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtW_alignment.Size = New System.Drawing.Size(255, 20)
        Me.txtW_alignment.TabIndex = 5
        '
        'btnAlignmentFile1
        '
        Me.btnAlignmentFile1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnAlignmentFile1.Location = New System.Drawing.Point(295, 125)
        Me.btnAlignmentFile1.Name = "btnAlignmentFile1"
        Me.btnAlignmentFile1.Size = New System.Drawing.Size(57, 21)
        Me.btnAlignmentFile1.TabIndex = 4
        Me.btnAlignmentFile1.Text = "Browse"
        Me.btnAlignmentFile1.UseVisualStyleBackColor = True
        '
        'txtE_alignment
        '
        Me.txtE_alignment.Location = New System.Drawing.Point(34, 125)
        Me.txtE_alignment.Name = "txtE_alignment"
        Me.txtE_alignment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtE_alignment.Size = New System.Drawing.Size(255, 20)
        Me.txtE_alignment.TabIndex = 2
        '
        'txtJobDetailsInputFileName
        '
        Me.txtJobDetailsInputFileName.Location = New System.Drawing.Point(19, 45)
        Me.txtJobDetailsInputFileName.Name = "txtJobDetailsInputFileName"
        Me.txtJobDetailsInputFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtJobDetailsInputFileName.Size = New System.Drawing.Size(273, 20)
        Me.txtJobDetailsInputFileName.TabIndex = 2
        '
        'optBarCodeScanner
        '
        Me.optBarCodeScanner.AutoSize = True
        Me.optBarCodeScanner.Enabled = False
        Me.optBarCodeScanner.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optBarCodeScanner.Location = New System.Drawing.Point(18, 93)
        Me.optBarCodeScanner.Name = "optBarCodeScanner"
        Me.optBarCodeScanner.Size = New System.Drawing.Size(124, 17)
        Me.optBarCodeScanner.TabIndex = 1
        Me.optBarCodeScanner.Text = "Use barcodescanner"
        Me.optBarCodeScanner.UseVisualStyleBackColor = True
        '
        'optInputFromFile
        '
        Me.optInputFromFile.AutoSize = True
        Me.optInputFromFile.Checked = True
        Me.optInputFromFile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optInputFromFile.Location = New System.Drawing.Point(18, 15)
        Me.optInputFromFile.Name = "optInputFromFile"
        Me.optInputFromFile.Size = New System.Drawing.Size(67, 17)
        Me.optInputFromFile.TabIndex = 0
        Me.optInputFromFile.TabStop = True
        Me.optInputFromFile.Text = "From File"
        Me.optInputFromFile.UseVisualStyleBackColor = True
        '
        'grp1FrameExport
        '
        Me.grp1FrameExport.Controls.Add(Me.lblFileName)
        Me.grp1FrameExport.Controls.Add(Me.txtResultsFileName)
        Me.grp1FrameExport.Controls.Add(Me.btnResultsFolder)
        Me.grp1FrameExport.Controls.Add(Me.lblExportFileTemplate)
        Me.grp1FrameExport.Controls.Add(Me.lblResultsFolder)
        Me.grp1FrameExport.Controls.Add(Me.txtResultsFolder)
        Me.grp1FrameExport.Controls.Add(Me.btnResultsTemplateFile)
        Me.grp1FrameExport.Controls.Add(Me.txtResultsTemplateFile)
        Me.grp1FrameExport.Controls.Add(Me.radExportToFolder)
        Me.grp1FrameExport.Controls.Add(Me.radExportToFile)
        Me.grp1FrameExport.Location = New System.Drawing.Point(706, 291)
        Me.grp1FrameExport.Name = "grp1FrameExport"
        Me.grp1FrameExport.Size = New System.Drawing.Size(373, 172)
        Me.grp1FrameExport.TabIndex = 26
        Me.grp1FrameExport.TabStop = False
        Me.grp1FrameExport.Text = "Export results to:"
        Me.grp1FrameExport.Visible = False
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFileName.Location = New System.Drawing.Point(9, 141)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(55, 13)
        Me.lblFileName.TabIndex = 18
        Me.lblFileName.Text = "File name:"
        '
        'txtResultsFileName
        '
        Me.txtResultsFileName.Location = New System.Drawing.Point(118, 134)
        Me.txtResultsFileName.Name = "txtResultsFileName"
        Me.txtResultsFileName.Size = New System.Drawing.Size(167, 20)
        Me.txtResultsFileName.TabIndex = 17
        '
        'btnResultsFolder
        '
        Me.btnResultsFolder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnResultsFolder.Location = New System.Drawing.Point(291, 109)
        Me.btnResultsFolder.Name = "btnResultsFolder"
        Me.btnResultsFolder.Size = New System.Drawing.Size(57, 21)
        Me.btnResultsFolder.TabIndex = 16
        Me.btnResultsFolder.Text = "Browse"
        Me.btnResultsFolder.UseVisualStyleBackColor = True
        '
        'lblExportFileTemplate
        '
        Me.lblExportFileTemplate.AutoSize = True
        Me.lblExportFileTemplate.Location = New System.Drawing.Point(9, 21)
        Me.lblExportFileTemplate.Name = "lblExportFileTemplate"
        Me.lblExportFileTemplate.Size = New System.Drawing.Size(99, 13)
        Me.lblExportFileTemplate.TabIndex = 15
        Me.lblExportFileTemplate.Text = "Export file template:"
        '
        'lblResultsFolder
        '
        Me.lblResultsFolder.AutoSize = True
        Me.lblResultsFolder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblResultsFolder.Location = New System.Drawing.Point(9, 89)
        Me.lblResultsFolder.Name = "lblResultsFolder"
        Me.lblResultsFolder.Size = New System.Drawing.Size(74, 13)
        Me.lblResultsFolder.TabIndex = 9
        Me.lblResultsFolder.Text = "Results folder:"
        '
        'txtResultsFolder
        '
        Me.txtResultsFolder.Location = New System.Drawing.Point(12, 109)
        Me.txtResultsFolder.Name = "txtResultsFolder"
        Me.txtResultsFolder.Size = New System.Drawing.Size(273, 20)
        Me.txtResultsFolder.TabIndex = 8
        '
        'btnResultsTemplateFile
        '
        Me.btnResultsTemplateFile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnResultsTemplateFile.Location = New System.Drawing.Point(291, 42)
        Me.btnResultsTemplateFile.Name = "btnResultsTemplateFile"
        Me.btnResultsTemplateFile.Size = New System.Drawing.Size(57, 21)
        Me.btnResultsTemplateFile.TabIndex = 3
        Me.btnResultsTemplateFile.Text = "Browse"
        Me.btnResultsTemplateFile.UseVisualStyleBackColor = True
        '
        'txtResultsTemplateFile
        '
        Me.txtResultsTemplateFile.HideSelection = False
        Me.txtResultsTemplateFile.Location = New System.Drawing.Point(12, 42)
        Me.txtResultsTemplateFile.Name = "txtResultsTemplateFile"
        Me.txtResultsTemplateFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResultsTemplateFile.Size = New System.Drawing.Size(273, 20)
        Me.txtResultsTemplateFile.TabIndex = 2
        '
        'radExportToFolder
        '
        Me.radExportToFolder.AutoSize = True
        Me.radExportToFolder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.radExportToFolder.Location = New System.Drawing.Point(89, 79)
        Me.radExportToFolder.Name = "radExportToFolder"
        Me.radExportToFolder.Size = New System.Drawing.Size(122, 17)
        Me.radExportToFolder.TabIndex = 1
        Me.radExportToFolder.TabStop = True
        Me.radExportToFolder.Text = "To a selected folder "
        Me.radExportToFolder.UseVisualStyleBackColor = True
        Me.radExportToFolder.Visible = False
        '
        'radExportToFile
        '
        Me.radExportToFile.AutoSize = True
        Me.radExportToFile.Checked = True
        Me.radExportToFile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.radExportToFile.Location = New System.Drawing.Point(241, 79)
        Me.radExportToFile.Name = "radExportToFile"
        Me.radExportToFile.Size = New System.Drawing.Size(106, 17)
        Me.radExportToFile.TabIndex = 0
        Me.radExportToFile.TabStop = True
        Me.radExportToFile.Text = "To a selected file"
        Me.radExportToFile.UseVisualStyleBackColor = True
        Me.radExportToFile.Visible = False
        '
        'btnInpuptFilePath
        '
        Me.btnInpuptFilePath.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnInpuptFilePath.Location = New System.Drawing.Point(298, 44)
        Me.btnInpuptFilePath.Name = "btnInpuptFilePath"
        Me.btnInpuptFilePath.Size = New System.Drawing.Size(57, 21)
        Me.btnInpuptFilePath.TabIndex = 4
        Me.btnInpuptFilePath.Text = "Browse"
        Me.btnInpuptFilePath.UseVisualStyleBackColor = True
        '
        'grp0JobDetailsInput
        '
        Me.grp0JobDetailsInput.Controls.Add(Me.optFromArguments)
        Me.grp0JobDetailsInput.Controls.Add(Me.optManualInput)
        Me.grp0JobDetailsInput.Controls.Add(Me.btnInpuptFilePath)
        Me.grp0JobDetailsInput.Controls.Add(Me.txtJobDetailsInputFileName)
        Me.grp0JobDetailsInput.Controls.Add(Me.optBarCodeScanner)
        Me.grp0JobDetailsInput.Controls.Add(Me.optInputFromFile)
        Me.grp0JobDetailsInput.Location = New System.Drawing.Point(245, 97)
        Me.grp0JobDetailsInput.Name = "grp0JobDetailsInput"
        Me.grp0JobDetailsInput.Size = New System.Drawing.Size(373, 142)
        Me.grp0JobDetailsInput.TabIndex = 27
        Me.grp0JobDetailsInput.TabStop = False
        Me.grp0JobDetailsInput.Text = "Job details input"
        Me.grp0JobDetailsInput.Visible = False
        '
        'optFromArguments
        '
        Me.optFromArguments.AutoSize = True
        Me.optFromArguments.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optFromArguments.Location = New System.Drawing.Point(18, 118)
        Me.optFromArguments.Name = "optFromArguments"
        Me.optFromArguments.Size = New System.Drawing.Size(100, 17)
        Me.optFromArguments.TabIndex = 6
        Me.optFromArguments.Text = "From arguments"
        Me.optFromArguments.UseVisualStyleBackColor = True
        '
        'optManualInput
        '
        Me.optManualInput.AutoSize = True
        Me.optManualInput.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optManualInput.Location = New System.Drawing.Point(18, 70)
        Me.optManualInput.Name = "optManualInput"
        Me.optManualInput.Size = New System.Drawing.Size(86, 17)
        Me.optManualInput.TabIndex = 5
        Me.optManualInput.TabStop = True
        Me.optManualInput.Text = "Manual input"
        Me.optManualInput.UseVisualStyleBackColor = True
        '
        'GroupBox_PartFiles
        '
        Me.GroupBox_PartFiles.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.GroupBox_PartFiles.Controls.Add(Me.lblCADFilesFolder)
        Me.GroupBox_PartFiles.Controls.Add(Me.btnCADFilesFolder)
        Me.GroupBox_PartFiles.Controls.Add(Me.txtCADFilesFolder)
        Me.GroupBox_PartFiles.Location = New System.Drawing.Point(6, 23)
        Me.GroupBox_PartFiles.Name = "GroupBox_PartFiles"
        Me.GroupBox_PartFiles.Size = New System.Drawing.Size(354, 87)
        Me.GroupBox_PartFiles.TabIndex = 33
        Me.GroupBox_PartFiles.TabStop = False
        Me.GroupBox_PartFiles.Text = "Part files "
        '
        'lblCADFilesFolder
        '
        Me.lblCADFilesFolder.AutoSize = True
        Me.lblCADFilesFolder.Location = New System.Drawing.Point(15, 24)
        Me.lblCADFilesFolder.Name = "lblCADFilesFolder"
        Me.lblCADFilesFolder.Size = New System.Drawing.Size(116, 13)
        Me.lblCADFilesFolder.TabIndex = 14
        Me.lblCADFilesFolder.Text = "Default CAD files folder"
        '
        'btnCADFilesFolder
        '
        Me.btnCADFilesFolder.Location = New System.Drawing.Point(292, 40)
        Me.btnCADFilesFolder.Name = "btnCADFilesFolder"
        Me.btnCADFilesFolder.Size = New System.Drawing.Size(57, 21)
        Me.btnCADFilesFolder.TabIndex = 2
        Me.btnCADFilesFolder.Text = "Browse"
        Me.btnCADFilesFolder.UseCompatibleTextRendering = True
        Me.btnCADFilesFolder.UseVisualStyleBackColor = True
        '
        'txtCADFilesFolder
        '
        Me.txtCADFilesFolder.Location = New System.Drawing.Point(18, 40)
        Me.txtCADFilesFolder.Name = "txtCADFilesFolder"
        Me.txtCADFilesFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCADFilesFolder.Size = New System.Drawing.Size(266, 20)
        Me.txtCADFilesFolder.TabIndex = 1
        Me.txtCADFilesFolder.TabStop = False
        Me.txtCADFilesFolder.WordWrap = False
        '
        'grpBestFit
        '
        Me.grpBestFit.Controls.Add(Me.lblItemsToAddToBF)
        Me.grpBestFit.Controls.Add(Me.cmbSparkGap)
        Me.grpBestFit.Controls.Add(Me.rdCreateBFManually)
        Me.grpBestFit.Controls.Add(Me.rdCreateBFAuto)
        Me.grpBestFit.Location = New System.Drawing.Point(6, 121)
        Me.grpBestFit.Name = "grpBestFit"
        Me.grpBestFit.Size = New System.Drawing.Size(354, 68)
        Me.grpBestFit.TabIndex = 34
        Me.grpBestFit.TabStop = False
        Me.grpBestFit.Text = "BestFit"
        '
        'lblItemsToAddToBF
        '
        Me.lblItemsToAddToBF.AutoSize = True
        Me.lblItemsToAddToBF.Location = New System.Drawing.Point(144, 22)
        Me.lblItemsToAddToBF.Name = "lblItemsToAddToBF"
        Me.lblItemsToAddToBF.Size = New System.Drawing.Size(117, 13)
        Me.lblItemsToAddToBF.TabIndex = 29
        Me.lblItemsToAddToBF.Text = "and add items of offset:"
        '
        'cmbSparkGap
        '
        Me.cmbSparkGap.FormattingEnabled = True
        Me.cmbSparkGap.Location = New System.Drawing.Point(267, 17)
        Me.cmbSparkGap.Name = "cmbSparkGap"
        Me.cmbSparkGap.Size = New System.Drawing.Size(62, 21)
        Me.cmbSparkGap.TabIndex = 28
        '
        'rdCreateBFManually
        '
        Me.rdCreateBFManually.AutoSize = True
        Me.rdCreateBFManually.Location = New System.Drawing.Point(18, 43)
        Me.rdCreateBFManually.Name = "rdCreateBFManually"
        Me.rdCreateBFManually.Size = New System.Drawing.Size(67, 17)
        Me.rdCreateBFManually.TabIndex = 27
        Me.rdCreateBFManually.Text = "Manually"
        Me.rdCreateBFManually.UseVisualStyleBackColor = True
        '
        'rdCreateBFAuto
        '
        Me.rdCreateBFAuto.AutoSize = True
        Me.rdCreateBFAuto.Checked = True
        Me.rdCreateBFAuto.Location = New System.Drawing.Point(18, 20)
        Me.rdCreateBFAuto.Name = "rdCreateBFAuto"
        Me.rdCreateBFAuto.Size = New System.Drawing.Size(120, 17)
        Me.rdCreateBFAuto.TabIndex = 25
        Me.rdCreateBFAuto.TabStop = True
        Me.rdCreateBFAuto.Text = "Create automatically"
        Me.rdCreateBFAuto.UseVisualStyleBackColor = True
        '
        'grp3OutputFolder
        '
        Me.grp3OutputFolder.Controls.Add(Me.chkCopyTrodeFileToOutputFolder)
        Me.grp3OutputFolder.Controls.Add(Me.chkCopyTranslationToUUDatum)
        Me.grp3OutputFolder.Controls.Add(Me.btnOutputFolder)
        Me.grp3OutputFolder.Controls.Add(Me.txtOutputFolderPath)
        Me.grp3OutputFolder.Controls.Add(Me.Check3)
        Me.grp3OutputFolder.Location = New System.Drawing.Point(14, 591)
        Me.grp3OutputFolder.Name = "grp3OutputFolder"
        Me.grp3OutputFolder.Size = New System.Drawing.Size(373, 103)
        Me.grp3OutputFolder.TabIndex = 56
        Me.grp3OutputFolder.TabStop = False
        Me.grp3OutputFolder.Text = "Output Folder"
        '
        'chkCopyTrodeFileToOutputFolder
        '
        Me.chkCopyTrodeFileToOutputFolder.AutoSize = True
        Me.chkCopyTrodeFileToOutputFolder.Location = New System.Drawing.Point(15, 80)
        Me.chkCopyTrodeFileToOutputFolder.Name = "chkCopyTrodeFileToOutputFolder"
        Me.chkCopyTrodeFileToOutputFolder.Size = New System.Drawing.Size(172, 17)
        Me.chkCopyTrodeFileToOutputFolder.TabIndex = 57
        Me.chkCopyTrodeFileToOutputFolder.Text = "Copy .trode file to Output folder"
        Me.chkCopyTrodeFileToOutputFolder.UseVisualStyleBackColor = True
        '
        'chkCopyTranslationToUUDatum
        '
        Me.chkCopyTranslationToUUDatum.AutoSize = True
        Me.chkCopyTranslationToUUDatum.Location = New System.Drawing.Point(15, 51)
        Me.chkCopyTranslationToUUDatum.Name = "chkCopyTranslationToUUDatum"
        Me.chkCopyTranslationToUUDatum.Size = New System.Drawing.Size(223, 17)
        Me.chkCopyTranslationToUUDatum.TabIndex = 56
        Me.chkCopyTranslationToUUDatum.Text = "Add part location to calculated correction "
        Me.chkCopyTranslationToUUDatum.UseVisualStyleBackColor = True
        '
        'btnOutputFolder
        '
        Me.btnOutputFolder.Location = New System.Drawing.Point(299, 19)
        Me.btnOutputFolder.Name = "btnOutputFolder"
        Me.btnOutputFolder.Size = New System.Drawing.Size(57, 21)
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
        '
        'grp3CADInspection
        '
        Me.grp3CADInspection.Controls.Add(Me.chkAddCADViewImage)
        Me.grp3CADInspection.Controls.Add(Me.chkCreatePWIAndRun)
        Me.grp3CADInspection.Controls.Add(Me.GroupBox_PartFiles)
        Me.grp3CADInspection.Controls.Add(Me.grpBestFit)
        Me.grp3CADInspection.Location = New System.Drawing.Point(706, 16)
        Me.grp3CADInspection.Name = "grp3CADInspection"
        Me.grp3CADInspection.Size = New System.Drawing.Size(373, 239)
        Me.grp3CADInspection.TabIndex = 57
        Me.grp3CADInspection.TabStop = False
        Me.grp3CADInspection.Text = "CAD inspection"
        Me.grp3CADInspection.Visible = False
        '
        'chkCreatePWIAndRun
        '
        Me.chkCreatePWIAndRun.AutoSize = True
        Me.chkCreatePWIAndRun.Location = New System.Drawing.Point(205, 206)
        Me.chkCreatePWIAndRun.Name = "chkCreatePWIAndRun"
        Me.chkCreatePWIAndRun.Size = New System.Drawing.Size(120, 17)
        Me.chkCreatePWIAndRun.TabIndex = 59
        Me.chkCreatePWIAndRun.Text = "Create PWI and run"
        Me.chkCreatePWIAndRun.UseVisualStyleBackColor = True
        Me.chkCreatePWIAndRun.Visible = False
        '
        'grp6OMVImport
        '
        Me.grp6OMVImport.Controls.Add(Me.Button7)
        Me.grp6OMVImport.Controls.Add(Me.Button6)
        Me.grp6OMVImport.Controls.Add(Me.lblControlMSRfiles)
        Me.grp6OMVImport.Controls.Add(Me.txtControlMSRFilesFolder)
        Me.grp6OMVImport.Controls.Add(Me.lblPrePScriptFile)
        Me.grp6OMVImport.Controls.Add(Me.txtPrePScriptFile)
        Me.grp6OMVImport.Enabled = False
        Me.grp6OMVImport.Location = New System.Drawing.Point(1107, 198)
        Me.grp6OMVImport.Name = "grp6OMVImport"
        Me.grp6OMVImport.Size = New System.Drawing.Size(373, 129)
        Me.grp6OMVImport.TabIndex = 59
        Me.grp6OMVImport.TabStop = False
        Me.grp6OMVImport.Text = "OMV Import"
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(300, 39)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(56, 18)
        Me.Button7.TabIndex = 57
        Me.Button7.Text = "Browse"
        Me.Button7.UseCompatibleTextRendering = True
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(300, 88)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(56, 18)
        Me.Button6.TabIndex = 56
        Me.Button6.Text = "Browse"
        Me.Button6.UseCompatibleTextRendering = True
        Me.Button6.UseVisualStyleBackColor = True
        '
        'lblControlMSRfiles
        '
        Me.lblControlMSRfiles.AutoSize = True
        Me.lblControlMSRfiles.Enabled = False
        Me.lblControlMSRfiles.Location = New System.Drawing.Point(14, 21)
        Me.lblControlMSRfiles.Name = "lblControlMSRfiles"
        Me.lblControlMSRfiles.Size = New System.Drawing.Size(102, 13)
        Me.lblControlMSRfiles.TabIndex = 41
        Me.lblControlMSRfiles.Text = "Control results folder"
        '
        'txtControlMSRFilesFolder
        '
        Me.txtControlMSRFilesFolder.Enabled = False
        Me.txtControlMSRFilesFolder.Location = New System.Drawing.Point(13, 37)
        Me.txtControlMSRFilesFolder.Name = "txtControlMSRFilesFolder"
        Me.txtControlMSRFilesFolder.Size = New System.Drawing.Size(273, 20)
        Me.txtControlMSRFilesFolder.TabIndex = 39
        '
        'lblPrePScriptFile
        '
        Me.lblPrePScriptFile.AutoSize = True
        Me.lblPrePScriptFile.Enabled = False
        Me.lblPrePScriptFile.Location = New System.Drawing.Point(14, 72)
        Me.lblPrePScriptFile.Name = "lblPrePScriptFile"
        Me.lblPrePScriptFile.Size = New System.Drawing.Size(137, 13)
        Me.lblPrePScriptFile.TabIndex = 38
        Me.lblPrePScriptFile.Text = "Results pre-processor script"
        '
        'txtPrePScriptFile
        '
        Me.txtPrePScriptFile.Enabled = False
        Me.txtPrePScriptFile.Location = New System.Drawing.Point(14, 88)
        Me.txtPrePScriptFile.Name = "txtPrePScriptFile"
        Me.txtPrePScriptFile.Size = New System.Drawing.Size(273, 20)
        Me.txtPrePScriptFile.TabIndex = 36
        '
        'grp5OMVExport
        '
        Me.grp5OMVExport.Controls.Add(Me.btnControlNCProgramsFolder)
        Me.grp5OMVExport.Controls.Add(Me.lblWPCS)
        Me.grp5OMVExport.Controls.Add(Me.lblProbeToolName)
        Me.grp5OMVExport.Controls.Add(Me.txtWPCS)
        Me.grp5OMVExport.Controls.Add(Me.txtProbeToolName)
        Me.grp5OMVExport.Controls.Add(Me.lblControlNCProgramsFolder)
        Me.grp5OMVExport.Controls.Add(Me.txtControlNCProgramsFolder)
        Me.grp5OMVExport.Controls.Add(Me.lblOMVOptionFile)
        Me.grp5OMVExport.Controls.Add(Me.btnOMVOptionFile)
        Me.grp5OMVExport.Controls.Add(Me.txtOMVOptionFile)
        Me.grp5OMVExport.Enabled = False
        Me.grp5OMVExport.Location = New System.Drawing.Point(1107, 25)
        Me.grp5OMVExport.Name = "grp5OMVExport"
        Me.grp5OMVExport.Size = New System.Drawing.Size(373, 167)
        Me.grp5OMVExport.TabIndex = 58
        Me.grp5OMVExport.TabStop = False
        Me.grp5OMVExport.Text = "OMV Export"
        '
        'btnControlNCProgramsFolder
        '
        Me.btnControlNCProgramsFolder.Location = New System.Drawing.Point(297, 91)
        Me.btnControlNCProgramsFolder.Name = "btnControlNCProgramsFolder"
        Me.btnControlNCProgramsFolder.Size = New System.Drawing.Size(56, 18)
        Me.btnControlNCProgramsFolder.TabIndex = 56
        Me.btnControlNCProgramsFolder.Text = "Browse"
        Me.btnControlNCProgramsFolder.UseCompatibleTextRendering = True
        Me.btnControlNCProgramsFolder.UseVisualStyleBackColor = True
        '
        'lblWPCS
        '
        Me.lblWPCS.AutoSize = True
        Me.lblWPCS.Location = New System.Drawing.Point(122, 118)
        Me.lblWPCS.Name = "lblWPCS"
        Me.lblWPCS.Size = New System.Drawing.Size(147, 13)
        Me.lblWPCS.TabIndex = 34
        Me.lblWPCS.Text = "Workpiece coordinate system"
        '
        'lblProbeToolName
        '
        Me.lblProbeToolName.AutoSize = True
        Me.lblProbeToolName.Location = New System.Drawing.Point(10, 116)
        Me.lblProbeToolName.Name = "lblProbeToolName"
        Me.lblProbeToolName.Size = New System.Drawing.Size(55, 13)
        Me.lblProbeToolName.TabIndex = 33
        Me.lblProbeToolName.Text = "Probe tool"
        '
        'txtWPCS
        '
        Me.txtWPCS.Location = New System.Drawing.Point(125, 134)
        Me.txtWPCS.Name = "txtWPCS"
        Me.txtWPCS.Size = New System.Drawing.Size(155, 20)
        Me.txtWPCS.TabIndex = 31
        Me.txtWPCS.Text = "G54"
        '
        'txtProbeToolName
        '
        Me.txtProbeToolName.Location = New System.Drawing.Point(14, 134)
        Me.txtProbeToolName.Name = "txtProbeToolName"
        Me.txtProbeToolName.Size = New System.Drawing.Size(80, 20)
        Me.txtProbeToolName.TabIndex = 30
        '
        'lblControlNCProgramsFolder
        '
        Me.lblControlNCProgramsFolder.AutoSize = True
        Me.lblControlNCProgramsFolder.Location = New System.Drawing.Point(4, 72)
        Me.lblControlNCProgramsFolder.Name = "lblControlNCProgramsFolder"
        Me.lblControlNCProgramsFolder.Size = New System.Drawing.Size(131, 13)
        Me.lblControlNCProgramsFolder.TabIndex = 29
        Me.lblControlNCProgramsFolder.Text = "Control NCPrograms folder"
        '
        'txtControlNCProgramsFolder
        '
        Me.txtControlNCProgramsFolder.Location = New System.Drawing.Point(6, 88)
        Me.txtControlNCProgramsFolder.Name = "txtControlNCProgramsFolder"
        Me.txtControlNCProgramsFolder.Size = New System.Drawing.Size(273, 20)
        Me.txtControlNCProgramsFolder.TabIndex = 27
        '
        'lblOMVOptionFile
        '
        Me.lblOMVOptionFile.AutoSize = True
        Me.lblOMVOptionFile.Location = New System.Drawing.Point(8, 21)
        Me.lblOMVOptionFile.Name = "lblOMVOptionFile"
        Me.lblOMVOptionFile.Size = New System.Drawing.Size(78, 13)
        Me.lblOMVOptionFile.TabIndex = 18
        Me.lblOMVOptionFile.Text = "OMVOptionFile"
        '
        'btnOMVOptionFile
        '
        Me.btnOMVOptionFile.Location = New System.Drawing.Point(297, 37)
        Me.btnOMVOptionFile.Name = "btnOMVOptionFile"
        Me.btnOMVOptionFile.Size = New System.Drawing.Size(57, 21)
        Me.btnOMVOptionFile.TabIndex = 17
        Me.btnOMVOptionFile.Text = "Browse"
        Me.btnOMVOptionFile.UseVisualStyleBackColor = True
        '
        'txtOMVOptionFile
        '
        Me.txtOMVOptionFile.Location = New System.Drawing.Point(7, 37)
        Me.txtOMVOptionFile.Name = "txtOMVOptionFile"
        Me.txtOMVOptionFile.Size = New System.Drawing.Size(273, 20)
        Me.txtOMVOptionFile.TabIndex = 16
        '
        'grp6ExportHTMLOverview
        '
        Me.grp6ExportHTMLOverview.Controls.Add(Me.Button8)
        Me.grp6ExportHTMLOverview.Controls.Add(Me.PrintReportCheckBox)
        Me.grp6ExportHTMLOverview.Controls.Add(Me.ReportDestinationCheckBox)
        Me.grp6ExportHTMLOverview.Controls.Add(Me.lbl6HTMLOverviewReportFile)
        Me.grp6ExportHTMLOverview.Controls.Add(Me.txtHTMLOverviewReport)
        Me.grp6ExportHTMLOverview.Enabled = False
        Me.grp6ExportHTMLOverview.Location = New System.Drawing.Point(1107, 338)
        Me.grp6ExportHTMLOverview.Name = "grp6ExportHTMLOverview"
        Me.grp6ExportHTMLOverview.Size = New System.Drawing.Size(373, 98)
        Me.grp6ExportHTMLOverview.TabIndex = 60
        Me.grp6ExportHTMLOverview.TabStop = False
        Me.grp6ExportHTMLOverview.Text = "Reports"
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(295, 37)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(56, 18)
        Me.Button8.TabIndex = 56
        Me.Button8.Text = "Browse"
        Me.Button8.UseCompatibleTextRendering = True
        Me.Button8.UseVisualStyleBackColor = True
        '
        'PrintReportCheckBox
        '
        Me.PrintReportCheckBox.AutoSize = True
        Me.PrintReportCheckBox.Location = New System.Drawing.Point(269, 70)
        Me.PrintReportCheckBox.Name = "PrintReportCheckBox"
        Me.PrintReportCheckBox.Size = New System.Drawing.Size(87, 17)
        Me.PrintReportCheckBox.TabIndex = 36
        Me.PrintReportCheckBox.Text = "Print Reports"
        Me.PrintReportCheckBox.UseVisualStyleBackColor = True
        '
        'ReportDestinationCheckBox
        '
        Me.ReportDestinationCheckBox.AutoSize = True
        Me.ReportDestinationCheckBox.Location = New System.Drawing.Point(11, 70)
        Me.ReportDestinationCheckBox.Name = "ReportDestinationCheckBox"
        Me.ReportDestinationCheckBox.Size = New System.Drawing.Size(179, 17)
        Me.ReportDestinationCheckBox.TabIndex = 34
        Me.ReportDestinationCheckBox.Text = "Export report to Overview report "
        Me.ReportDestinationCheckBox.UseVisualStyleBackColor = True
        '
        'lbl6HTMLOverviewReportFile
        '
        Me.lbl6HTMLOverviewReportFile.AutoSize = True
        Me.lbl6HTMLOverviewReportFile.Location = New System.Drawing.Point(11, 19)
        Me.lbl6HTMLOverviewReportFile.Name = "lbl6HTMLOverviewReportFile"
        Me.lbl6HTMLOverviewReportFile.Size = New System.Drawing.Size(141, 13)
        Me.lbl6HTMLOverviewReportFile.TabIndex = 12
        Me.lbl6HTMLOverviewReportFile.Text = "HTMLOverview report folder"
        '
        'txtHTMLOverviewReport
        '
        Me.txtHTMLOverviewReport.Location = New System.Drawing.Point(11, 35)
        Me.txtHTMLOverviewReport.Name = "txtHTMLOverviewReport"
        Me.txtHTMLOverviewReport.Size = New System.Drawing.Size(266, 20)
        Me.txtHTMLOverviewReport.TabIndex = 2
        '
        'grp7TNCImportGroupBox
        '
        Me.grp7TNCImportGroupBox.Controls.Add(Me.Button3)
        Me.grp7TNCImportGroupBox.Controls.Add(Me.TNCRemotLocationLabel)
        Me.grp7TNCImportGroupBox.Controls.Add(Me.TNCRemotLocationTextBox)
        Me.grp7TNCImportGroupBox.Controls.Add(Me.txtTNCResultsFolder)
        Me.grp7TNCImportGroupBox.Controls.Add(Me.IPAddressRemoveButton)
        Me.grp7TNCImportGroupBox.Controls.Add(Me.IPAddressAddButton)
        Me.grp7TNCImportGroupBox.Controls.Add(Me.IPAddressComboBox)
        Me.grp7TNCImportGroupBox.Controls.Add(Me.lblTNCIPAddress)
        Me.grp7TNCImportGroupBox.Controls.Add(Me.txtTNCReadInterval)
        Me.grp7TNCImportGroupBox.Controls.Add(Me.lblTNCReadInterval)
        Me.grp7TNCImportGroupBox.Controls.Add(Me.lblTNCResultsFolder)
        Me.grp7TNCImportGroupBox.Enabled = False
        Me.grp7TNCImportGroupBox.Location = New System.Drawing.Point(1107, 460)
        Me.grp7TNCImportGroupBox.Name = "grp7TNCImportGroupBox"
        Me.grp7TNCImportGroupBox.Size = New System.Drawing.Size(373, 212)
        Me.grp7TNCImportGroupBox.TabIndex = 63
        Me.grp7TNCImportGroupBox.TabStop = False
        Me.grp7TNCImportGroupBox.Text = "TNC Import"
        Me.grp7TNCImportGroupBox.Visible = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(309, 43)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(57, 21)
        Me.Button3.TabIndex = 56
        Me.Button3.Text = "Browse"
        Me.Button3.UseCompatibleTextRendering = True
        Me.Button3.UseVisualStyleBackColor = True
        '
        'TNCRemotLocationLabel
        '
        Me.TNCRemotLocationLabel.AutoSize = True
        Me.TNCRemotLocationLabel.Location = New System.Drawing.Point(9, 27)
        Me.TNCRemotLocationLabel.Name = "TNCRemotLocationLabel"
        Me.TNCRemotLocationLabel.Size = New System.Drawing.Size(109, 13)
        Me.TNCRemotLocationLabel.TabIndex = 48
        Me.TNCRemotLocationLabel.Text = "TNCcmd.exe location"
        '
        'TNCRemotLocationTextBox
        '
        Me.TNCRemotLocationTextBox.Location = New System.Drawing.Point(12, 43)
        Me.TNCRemotLocationTextBox.Name = "TNCRemotLocationTextBox"
        Me.TNCRemotLocationTextBox.Size = New System.Drawing.Size(292, 20)
        Me.TNCRemotLocationTextBox.TabIndex = 47
        '
        'txtTNCResultsFolder
        '
        Me.txtTNCResultsFolder.Location = New System.Drawing.Point(12, 175)
        Me.txtTNCResultsFolder.Name = "txtTNCResultsFolder"
        Me.txtTNCResultsFolder.Size = New System.Drawing.Size(328, 20)
        Me.txtTNCResultsFolder.TabIndex = 36
        '
        'IPAddressRemoveButton
        '
        Me.IPAddressRemoveButton.Location = New System.Drawing.Point(267, 80)
        Me.IPAddressRemoveButton.Name = "IPAddressRemoveButton"
        Me.IPAddressRemoveButton.Size = New System.Drawing.Size(22, 22)
        Me.IPAddressRemoveButton.TabIndex = 46
        Me.IPAddressRemoveButton.Text = "-"
        Me.IPAddressRemoveButton.UseVisualStyleBackColor = True
        '
        'IPAddressAddButton
        '
        Me.IPAddressAddButton.Location = New System.Drawing.Point(239, 80)
        Me.IPAddressAddButton.Name = "IPAddressAddButton"
        Me.IPAddressAddButton.Size = New System.Drawing.Size(22, 22)
        Me.IPAddressAddButton.TabIndex = 45
        Me.IPAddressAddButton.Text = "+"
        Me.IPAddressAddButton.UseVisualStyleBackColor = True
        '
        'IPAddressComboBox
        '
        Me.IPAddressComboBox.FormattingEnabled = True
        Me.IPAddressComboBox.Location = New System.Drawing.Point(103, 80)
        Me.IPAddressComboBox.Name = "IPAddressComboBox"
        Me.IPAddressComboBox.Size = New System.Drawing.Size(130, 21)
        Me.IPAddressComboBox.TabIndex = 44
        '
        'lblTNCIPAddress
        '
        Me.lblTNCIPAddress.AutoSize = True
        Me.lblTNCIPAddress.Location = New System.Drawing.Point(11, 85)
        Me.lblTNCIPAddress.Name = "lblTNCIPAddress"
        Me.lblTNCIPAddress.Size = New System.Drawing.Size(83, 13)
        Me.lblTNCIPAddress.TabIndex = 43
        Me.lblTNCIPAddress.Text = "TNC IP Address"
        '
        'txtTNCReadInterval
        '
        Me.txtTNCReadInterval.Location = New System.Drawing.Point(110, 125)
        Me.txtTNCReadInterval.Name = "txtTNCReadInterval"
        Me.txtTNCReadInterval.Size = New System.Drawing.Size(24, 20)
        Me.txtTNCReadInterval.TabIndex = 36
        Me.txtTNCReadInterval.Text = "5"
        '
        'lblTNCReadInterval
        '
        Me.lblTNCReadInterval.AutoSize = True
        Me.lblTNCReadInterval.Location = New System.Drawing.Point(11, 128)
        Me.lblTNCReadInterval.Name = "lblTNCReadInterval"
        Me.lblTNCReadInterval.Size = New System.Drawing.Size(96, 13)
        Me.lblTNCReadInterval.TabIndex = 37
        Me.lblTNCReadInterval.Text = "TNC Read Interval"
        '
        'lblTNCResultsFolder
        '
        Me.lblTNCResultsFolder.AutoSize = True
        Me.lblTNCResultsFolder.Location = New System.Drawing.Point(11, 159)
        Me.lblTNCResultsFolder.Name = "lblTNCResultsFolder"
        Me.lblTNCResultsFolder.Size = New System.Drawing.Size(135, 13)
        Me.lblTNCResultsFolder.TabIndex = 38
        Me.lblTNCResultsFolder.Text = "TNC Control Results Folder"
        '
        'ControlComboLabel
        '
        Me.ControlComboLabel.AutoSize = True
        Me.ControlComboLabel.Location = New System.Drawing.Point(11, 27)
        Me.ControlComboLabel.Name = "ControlComboLabel"
        Me.ControlComboLabel.Size = New System.Drawing.Size(40, 13)
        Me.ControlComboLabel.TabIndex = 62
        Me.ControlComboLabel.Text = "Control"
        '
        'ControlListComboBox
        '
        Me.ControlListComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ControlListComboBox.FormattingEnabled = True
        Me.ControlListComboBox.Items.AddRange(New Object() {"Andronic", "Heidenhain"})
        Me.ControlListComboBox.Location = New System.Drawing.Point(57, 24)
        Me.ControlListComboBox.Name = "ControlListComboBox"
        Me.ControlListComboBox.Size = New System.Drawing.Size(159, 21)
        Me.ControlListComboBox.TabIndex = 61
        '
        'grp7Control
        '
        Me.grp7Control.Controls.Add(Me.ControlComboLabel)
        Me.grp7Control.Controls.Add(Me.ControlListComboBox)
        Me.grp7Control.Enabled = False
        Me.grp7Control.Location = New System.Drawing.Point(422, 607)
        Me.grp7Control.Name = "grp7Control"
        Me.grp7Control.Size = New System.Drawing.Size(229, 65)
        Me.grp7Control.TabIndex = 50
        Me.grp7Control.TabStop = False
        Me.grp7Control.Text = "Control"
        '
        'grp1ExportResultCheckboxes
        '
        Me.grp1ExportResultCheckboxes.Controls.Add(Me.chkAllowOffset)
        Me.grp1ExportResultCheckboxes.Controls.Add(Me.chkDateInExportFileName)
        Me.grp1ExportResultCheckboxes.Controls.Add(Me.chkJobDetailsInExportFileName)
        Me.grp1ExportResultCheckboxes.Controls.Add(Me.chkExploreResultsInFolder)
        Me.grp1ExportResultCheckboxes.Controls.Add(Me.chkOpenResultsInNotepad)
        Me.grp1ExportResultCheckboxes.Location = New System.Drawing.Point(681, 449)
        Me.grp1ExportResultCheckboxes.Name = "grp1ExportResultCheckboxes"
        Me.grp1ExportResultCheckboxes.Size = New System.Drawing.Size(373, 140)
        Me.grp1ExportResultCheckboxes.TabIndex = 64
        Me.grp1ExportResultCheckboxes.TabStop = False
        '
        'chkAllowOffset
        '
        Me.chkAllowOffset.AutoSize = True
        Me.chkAllowOffset.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkAllowOffset.Location = New System.Drawing.Point(21, 111)
        Me.chkAllowOffset.Name = "chkAllowOffset"
        Me.chkAllowOffset.Size = New System.Drawing.Size(80, 17)
        Me.chkAllowOffset.TabIndex = 36
        Me.chkAllowOffset.Text = "Allow offset"
        Me.chkAllowOffset.UseVisualStyleBackColor = True
        '
        'chkDateInExportFileName
        '
        Me.chkDateInExportFileName.AutoSize = True
        Me.chkDateInExportFileName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkDateInExportFileName.Location = New System.Drawing.Point(21, 43)
        Me.chkDateInExportFileName.Name = "chkDateInExportFileName"
        Me.chkDateInExportFileName.Size = New System.Drawing.Size(173, 17)
        Me.chkDateInExportFileName.TabIndex = 33
        Me.chkDateInExportFileName.Text = "Include date in export file name"
        Me.chkDateInExportFileName.UseVisualStyleBackColor = True
        '
        'chkJobDetailsInExportFileName
        '
        Me.chkJobDetailsInExportFileName.AutoSize = True
        Me.chkJobDetailsInExportFileName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkJobDetailsInExportFileName.Location = New System.Drawing.Point(21, 20)
        Me.chkJobDetailsInExportFileName.Name = "chkJobDetailsInExportFileName"
        Me.chkJobDetailsInExportFileName.Size = New System.Drawing.Size(199, 17)
        Me.chkJobDetailsInExportFileName.TabIndex = 32
        Me.chkJobDetailsInExportFileName.Text = "Include job details in export file name"
        Me.chkJobDetailsInExportFileName.UseVisualStyleBackColor = True
        '
        'chkExploreResultsInFolder
        '
        Me.chkExploreResultsInFolder.AutoSize = True
        Me.chkExploreResultsInFolder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkExploreResultsInFolder.Location = New System.Drawing.Point(21, 88)
        Me.chkExploreResultsInFolder.Name = "chkExploreResultsInFolder"
        Me.chkExploreResultsInFolder.Size = New System.Drawing.Size(139, 17)
        Me.chkExploreResultsInFolder.TabIndex = 35
        Me.chkExploreResultsInFolder.Text = "Explore results file folder"
        Me.chkExploreResultsInFolder.UseVisualStyleBackColor = True
        '
        'chkOpenResultsInNotepad
        '
        Me.chkOpenResultsInNotepad.AutoSize = True
        Me.chkOpenResultsInNotepad.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkOpenResultsInNotepad.Location = New System.Drawing.Point(21, 65)
        Me.chkOpenResultsInNotepad.Name = "chkOpenResultsInNotepad"
        Me.chkOpenResultsInNotepad.Size = New System.Drawing.Size(157, 17)
        Me.chkOpenResultsInNotepad.TabIndex = 34
        Me.chkOpenResultsInNotepad.Text = "Open results file in notepad "
        Me.chkOpenResultsInNotepad.UseVisualStyleBackColor = True
        '
        'grp0Prefixes
        '
        Me.grp0Prefixes.Controls.Add(Me.chkConventionalOutput)
        Me.grp0Prefixes.Controls.Add(Me.lbFlavour)
        Me.grp0Prefixes.Controls.Add(Me.cbElectrodeFlavour)
        Me.grp0Prefixes.Controls.Add(Me.lblPrefixForWorkpiece)
        Me.grp0Prefixes.Controls.Add(Me.lblPrefixForElectrode)
        Me.grp0Prefixes.Controls.Add(Me.txtPrefixWorkpiece)
        Me.grp0Prefixes.Controls.Add(Me.txtPrefixElectrode)
        Me.grp0Prefixes.Location = New System.Drawing.Point(693, 591)
        Me.grp0Prefixes.Name = "grp0Prefixes"
        Me.grp0Prefixes.Size = New System.Drawing.Size(373, 91)
        Me.grp0Prefixes.TabIndex = 65
        Me.grp0Prefixes.TabStop = False
        Me.grp0Prefixes.Text = "Job name prefixes "
        '
        'lbFlavour
        '
        Me.lbFlavour.AutoSize = True
        Me.lbFlavour.Location = New System.Drawing.Point(236, 13)
        Me.lbFlavour.Name = "lbFlavour"
        Me.lbFlavour.Size = New System.Drawing.Size(93, 13)
        Me.lbFlavour.TabIndex = 71
        Me.lbFlavour.Text = "Electrode Version:"
        '
        'cbElectrodeFlavour
        '
        Me.cbElectrodeFlavour.FormattingEnabled = True
        Me.cbElectrodeFlavour.Location = New System.Drawing.Point(239, 29)
        Me.cbElectrodeFlavour.Name = "cbElectrodeFlavour"
        Me.cbElectrodeFlavour.Size = New System.Drawing.Size(121, 21)
        Me.cbElectrodeFlavour.TabIndex = 70
        '
        'lblPrefixForWorkpiece
        '
        Me.lblPrefixForWorkpiece.AutoSize = True
        Me.lblPrefixForWorkpiece.Location = New System.Drawing.Point(10, 58)
        Me.lblPrefixForWorkpiece.Name = "lblPrefixForWorkpiece"
        Me.lblPrefixForWorkpiece.Size = New System.Drawing.Size(62, 13)
        Me.lblPrefixForWorkpiece.TabIndex = 69
        Me.lblPrefixForWorkpiece.Text = "Workpiece:"
        '
        'lblPrefixForElectrode
        '
        Me.lblPrefixForElectrode.AutoSize = True
        Me.lblPrefixForElectrode.Location = New System.Drawing.Point(10, 20)
        Me.lblPrefixForElectrode.Name = "lblPrefixForElectrode"
        Me.lblPrefixForElectrode.Size = New System.Drawing.Size(55, 13)
        Me.lblPrefixForElectrode.TabIndex = 68
        Me.lblPrefixForElectrode.Text = "Electrode:"
        '
        'txtPrefixWorkpiece
        '
        Me.txtPrefixWorkpiece.Location = New System.Drawing.Point(137, 54)
        Me.txtPrefixWorkpiece.Name = "txtPrefixWorkpiece"
        Me.txtPrefixWorkpiece.Size = New System.Drawing.Size(76, 20)
        Me.txtPrefixWorkpiece.TabIndex = 67
        '
        'txtPrefixElectrode
        '
        Me.txtPrefixElectrode.Location = New System.Drawing.Point(137, 16)
        Me.txtPrefixElectrode.Name = "txtPrefixElectrode"
        Me.txtPrefixElectrode.Size = New System.Drawing.Size(76, 20)
        Me.txtPrefixElectrode.TabIndex = 66
        '
        'grp3PPAth
        '
        Me.grp3PPAth.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.grp3PPAth.Controls.Add(Me.lblPPathSafeZ)
        Me.grp3PPAth.Controls.Add(Me.txtPPathSafeZ)
        Me.grp3PPAth.Location = New System.Drawing.Point(245, 503)
        Me.grp3PPAth.Name = "grp3PPAth"
        Me.grp3PPAth.Size = New System.Drawing.Size(164, 59)
        Me.grp3PPAth.TabIndex = 66
        Me.grp3PPAth.TabStop = False
        Me.grp3PPAth.Text = "ProbePath:"
        '
        'lblPPathSafeZ
        '
        Me.lblPPathSafeZ.AutoSize = True
        Me.lblPPathSafeZ.Location = New System.Drawing.Point(12, 23)
        Me.lblPPathSafeZ.Name = "lblPPathSafeZ"
        Me.lblPPathSafeZ.Size = New System.Drawing.Size(71, 13)
        Me.lblPPathSafeZ.TabIndex = 14
        Me.lblPPathSafeZ.Text = "SafeZ height:"
        '
        'txtPPathSafeZ
        '
        Me.txtPPathSafeZ.Location = New System.Drawing.Point(104, 19)
        Me.txtPPathSafeZ.Name = "txtPPathSafeZ"
        Me.txtPPathSafeZ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPPathSafeZ.Size = New System.Drawing.Size(45, 20)
        Me.txtPPathSafeZ.TabIndex = 5
        Me.txtPPathSafeZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPPathSafeZ.WordWrap = False
        '
        'grp3RobotRotation
        '
        Me.grp3RobotRotation.Controls.Add(Me.cmbAxis)
        Me.grp3RobotRotation.Controls.Add(Me.lblAngle)
        Me.grp3RobotRotation.Controls.Add(Me.lblAxis)
        Me.grp3RobotRotation.Controls.Add(Me.txtAngle)
        Me.grp3RobotRotation.Location = New System.Drawing.Point(421, 503)
        Me.grp3RobotRotation.Name = "grp3RobotRotation"
        Me.grp3RobotRotation.Size = New System.Drawing.Size(197, 59)
        Me.grp3RobotRotation.TabIndex = 68
        Me.grp3RobotRotation.TabStop = False
        Me.grp3RobotRotation.Text = "Robot rotation (Electrode)"
        '
        'cmbAxis
        '
        Me.cmbAxis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAxis.FormattingEnabled = True
        Me.cmbAxis.Location = New System.Drawing.Point(42, 23)
        Me.cmbAxis.Name = "cmbAxis"
        Me.cmbAxis.Size = New System.Drawing.Size(34, 21)
        Me.cmbAxis.TabIndex = 8
        '
        'lblAngle
        '
        Me.lblAngle.AutoSize = True
        Me.lblAngle.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblAngle.Location = New System.Drawing.Point(96, 25)
        Me.lblAngle.Name = "lblAngle"
        Me.lblAngle.Size = New System.Drawing.Size(34, 13)
        Me.lblAngle.TabIndex = 11
        Me.lblAngle.Text = "Angle"
        '
        'lblAxis
        '
        Me.lblAxis.AutoSize = True
        Me.lblAxis.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblAxis.Location = New System.Drawing.Point(7, 26)
        Me.lblAxis.Name = "lblAxis"
        Me.lblAxis.Size = New System.Drawing.Size(26, 13)
        Me.lblAxis.TabIndex = 9
        Me.lblAxis.Text = "Axis"
        '
        'txtAngle
        '
        Me.txtAngle.Location = New System.Drawing.Point(136, 23)
        Me.txtAngle.Name = "txtAngle"
        Me.txtAngle.Size = New System.Drawing.Size(36, 20)
        Me.txtAngle.TabIndex = 9
        Me.txtAngle.Text = "180"
        '
        'chkAddCADViewImage
        '
        Me.chkAddCADViewImage.AutoSize = True
        Me.chkAddCADViewImage.Checked = True
        Me.chkAddCADViewImage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAddCADViewImage.Location = New System.Drawing.Point(24, 206)
        Me.chkAddCADViewImage.Name = "chkAddCADViewImage"
        Me.chkAddCADViewImage.Size = New System.Drawing.Size(128, 17)
        Me.chkAddCADViewImage.TabIndex = 60
        Me.chkAddCADViewImage.Text = "Add CAD View Image"
        Me.chkAddCADViewImage.UseVisualStyleBackColor = True
        '
        'dlgOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1523, 706)
        Me.Controls.Add(Me.grp3RobotRotation)
        Me.Controls.Add(Me.grp3PPAth)
        Me.Controls.Add(Me.grp0Prefixes)
        Me.Controls.Add(Me.grp1ExportResultCheckboxes)
        Me.Controls.Add(Me.grp7Control)
        Me.Controls.Add(Me.grp7TNCImportGroupBox)
        Me.Controls.Add(Me.grp6OMVImport)
        Me.Controls.Add(Me.grp5OMVExport)
        Me.Controls.Add(Me.grp6ExportHTMLOverview)
        Me.Controls.Add(Me.grp3CADInspection)
        Me.Controls.Add(Me.grp3OutputFolder)
        Me.Controls.Add(Me.grp2Alignments)
        Me.Controls.Add(Me.grp1FrameExport)
        Me.Controls.Add(Me.grp0JobDetailsInput)
        Me.Controls.Add(Me.lblPageTitle)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TreeView1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "dlgOptions"
        Me.Text = "Options"
        Me.grp2Alignments.ResumeLayout(False)
        Me.grp2Alignments.PerformLayout()
        CType(Me.NumericUpDown1Days, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp1FrameExport.ResumeLayout(False)
        Me.grp1FrameExport.PerformLayout()
        Me.grp0JobDetailsInput.ResumeLayout(False)
        Me.grp0JobDetailsInput.PerformLayout()
        Me.GroupBox_PartFiles.ResumeLayout(False)
        Me.GroupBox_PartFiles.PerformLayout()
        Me.grpBestFit.ResumeLayout(False)
        Me.grpBestFit.PerformLayout()
        Me.grp3OutputFolder.ResumeLayout(False)
        Me.grp3OutputFolder.PerformLayout()
        Me.grp3CADInspection.ResumeLayout(False)
        Me.grp3CADInspection.PerformLayout()
        Me.grp6OMVImport.ResumeLayout(False)
        Me.grp6OMVImport.PerformLayout()
        Me.grp5OMVExport.ResumeLayout(False)
        Me.grp5OMVExport.PerformLayout()
        Me.grp6ExportHTMLOverview.ResumeLayout(False)
        Me.grp6ExportHTMLOverview.PerformLayout()
        Me.grp7TNCImportGroupBox.ResumeLayout(False)
        Me.grp7TNCImportGroupBox.PerformLayout()
        Me.grp7Control.ResumeLayout(False)
        Me.grp7Control.PerformLayout()
        Me.grp1ExportResultCheckboxes.ResumeLayout(False)
        Me.grp1ExportResultCheckboxes.PerformLayout()
        Me.grp0Prefixes.ResumeLayout(False)
        Me.grp0Prefixes.PerformLayout()
        Me.grp3PPAth.ResumeLayout(False)
        Me.grp3PPAth.PerformLayout()
        Me.grp3RobotRotation.ResumeLayout(False)
        Me.grp3RobotRotation.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblPageTitle As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Check3 As System.Windows.Forms.CheckBox
    Friend WithEvents grp2Alignments As System.Windows.Forms.GroupBox
    Friend WithEvents btnAlignmentsFolder As System.Windows.Forms.Button
    Friend WithEvents txtAlignmentsFolder As System.Windows.Forms.TextBox
    Friend WithEvents lblW As System.Windows.Forms.Label
    Friend WithEvents lblE As System.Windows.Forms.Label
    Friend WithEvents btnAlignmentFile2 As System.Windows.Forms.Button
    Friend WithEvents txtW_alignment As System.Windows.Forms.TextBox
    Friend WithEvents btnAlignmentFile1 As System.Windows.Forms.Button
    Friend WithEvents txtE_alignment As System.Windows.Forms.TextBox
    Friend WithEvents txtJobDetailsInputFileName As System.Windows.Forms.TextBox
    Friend WithEvents optBarCodeScanner As System.Windows.Forms.RadioButton
    Friend WithEvents optInputFromFile As System.Windows.Forms.RadioButton
    Friend WithEvents grp1FrameExport As System.Windows.Forms.GroupBox
    Friend WithEvents lblResultsFolder As System.Windows.Forms.Label
    Friend WithEvents txtResultsFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnResultsTemplateFile As System.Windows.Forms.Button
    Friend WithEvents txtResultsTemplateFile As System.Windows.Forms.TextBox
    Friend WithEvents radExportToFolder As System.Windows.Forms.RadioButton
    Friend WithEvents radExportToFile As System.Windows.Forms.RadioButton
    Friend WithEvents btnInpuptFilePath As System.Windows.Forms.Button
    Friend WithEvents grp0JobDetailsInput As System.Windows.Forms.GroupBox
    Friend WithEvents optFromArguments As System.Windows.Forms.RadioButton
    Friend WithEvents optManualInput As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox_PartFiles As System.Windows.Forms.GroupBox
    Friend WithEvents lblCADFilesFolder As System.Windows.Forms.Label
    Friend WithEvents btnCADFilesFolder As System.Windows.Forms.Button
    Friend WithEvents txtCADFilesFolder As System.Windows.Forms.TextBox
    Friend WithEvents grpBestFit As System.Windows.Forms.GroupBox
    Friend WithEvents lblItemsToAddToBF As System.Windows.Forms.Label
    Friend WithEvents cmbSparkGap As System.Windows.Forms.ComboBox
    Friend WithEvents rdCreateBFManually As System.Windows.Forms.RadioButton
    Friend WithEvents rdCreateBFAuto As System.Windows.Forms.RadioButton
    Friend WithEvents grp3OutputFolder As System.Windows.Forms.GroupBox
    Friend WithEvents chkCopyTranslationToUUDatum As System.Windows.Forms.CheckBox
    Friend WithEvents btnOutputFolder As System.Windows.Forms.Button
    Friend WithEvents txtOutputFolderPath As System.Windows.Forms.TextBox
    Friend WithEvents grp3CADInspection As System.Windows.Forms.GroupBox
    Friend WithEvents grp6OMVImport As System.Windows.Forms.GroupBox
    Friend WithEvents lblControlMSRfiles As System.Windows.Forms.Label
    Friend WithEvents txtControlMSRFilesFolder As System.Windows.Forms.TextBox
    Friend WithEvents lblPrePScriptFile As System.Windows.Forms.Label
    Friend WithEvents txtPrePScriptFile As System.Windows.Forms.TextBox
    Friend WithEvents grp5OMVExport As System.Windows.Forms.GroupBox
    Friend WithEvents lblWPCS As System.Windows.Forms.Label
    Friend WithEvents lblProbeToolName As System.Windows.Forms.Label
    Friend WithEvents txtWPCS As System.Windows.Forms.TextBox
    Friend WithEvents txtProbeToolName As System.Windows.Forms.TextBox
    Friend WithEvents lblControlNCProgramsFolder As System.Windows.Forms.Label
    Friend WithEvents txtControlNCProgramsFolder As System.Windows.Forms.TextBox
    Friend WithEvents lblOMVOptionFile As System.Windows.Forms.Label
    Friend WithEvents btnOMVOptionFile As System.Windows.Forms.Button
    Friend WithEvents txtOMVOptionFile As System.Windows.Forms.TextBox
    Friend WithEvents grp6ExportHTMLOverview As System.Windows.Forms.GroupBox
    Friend WithEvents PrintReportCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ReportDestinationCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents lbl6HTMLOverviewReportFile As System.Windows.Forms.Label
    Friend WithEvents txtHTMLOverviewReport As System.Windows.Forms.TextBox
    Friend WithEvents grp7TNCImportGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents TNCRemotLocationLabel As System.Windows.Forms.Label
    Friend WithEvents TNCRemotLocationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents txtTNCResultsFolder As System.Windows.Forms.TextBox
    Friend WithEvents IPAddressRemoveButton As System.Windows.Forms.Button
    Friend WithEvents IPAddressAddButton As System.Windows.Forms.Button
    Friend WithEvents IPAddressComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents lblTNCIPAddress As System.Windows.Forms.Label
    Friend WithEvents txtTNCReadInterval As System.Windows.Forms.TextBox
    Friend WithEvents lblTNCReadInterval As System.Windows.Forms.Label
    Friend WithEvents lblTNCResultsFolder As System.Windows.Forms.Label
    Friend WithEvents ControlComboLabel As System.Windows.Forms.Label
    Friend WithEvents ControlListComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents grp7Control As System.Windows.Forms.GroupBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents btnControlNCProgramsFolder As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents grp1ExportResultCheckboxes As System.Windows.Forms.GroupBox
    Friend WithEvents chkAllowOffset As System.Windows.Forms.CheckBox
    Friend WithEvents chkDateInExportFileName As System.Windows.Forms.CheckBox
    Friend WithEvents chkJobDetailsInExportFileName As System.Windows.Forms.CheckBox
    Friend WithEvents chkExploreResultsInFolder As System.Windows.Forms.CheckBox
    Friend WithEvents chkOpenResultsInNotepad As System.Windows.Forms.CheckBox
    Friend WithEvents grp0Prefixes As System.Windows.Forms.GroupBox
    Friend WithEvents lblPrefixForWorkpiece As System.Windows.Forms.Label
    Friend WithEvents lblPrefixForElectrode As System.Windows.Forms.Label
    Friend WithEvents txtPrefixWorkpiece As System.Windows.Forms.TextBox
    Friend WithEvents txtPrefixElectrode As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblAlignment2 As System.Windows.Forms.Label
    Friend WithEvents lblAlignment1 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1Days As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkRecalibrateAfterDays As System.Windows.Forms.CheckBox
    Friend WithEvents btnResultsFolder As System.Windows.Forms.Button
    Friend WithEvents lblExportFileTemplate As System.Windows.Forms.Label
    Friend WithEvents chkCreatePWIAndRun As System.Windows.Forms.CheckBox
    Friend WithEvents cbElectrodeFlavour As ComboBox
    Friend WithEvents lbFlavour As Label
    Friend WithEvents lblFileName As Label
    Friend WithEvents txtResultsFileName As TextBox
    Friend WithEvents grp3PPAth As GroupBox
    Friend WithEvents lblPPathSafeZ As Label
    Friend WithEvents txtPPathSafeZ As TextBox
    Friend WithEvents chkCopyTrodeFileToOutputFolder As CheckBox
    Friend WithEvents grp3RobotRotation As GroupBox
    Friend WithEvents cmbAxis As ComboBox
    Friend WithEvents lblAngle As Label
    Friend WithEvents lblAxis As Label
    Friend WithEvents txtAngle As TextBox
    Friend WithEvents chkConventionalOutput As CheckBox
    Friend WithEvents chkAddCADViewImage As CheckBox
End Class
