Partial Class frmTubing
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTubing))
        Me.GrpCreation = New System.Windows.Forms.GroupBox()
        Me.btnUsePWI = New System.Windows.Forms.Button()
        Me.ButAbout = New System.Windows.Forms.Button()
        Me.ButTopMost = New System.Windows.Forms.Button()
        Me.TxtDiamTube = New System.Windows.Forms.TextBox()
        Me.ButNew = New System.Windows.Forms.Button()
        Me.TxtNbLongueursDroites = New System.Windows.Forms.TextBox()
        Me.TxtRayonConstant = New System.Windows.Forms.TextBox()
        Me.TxtNomTube = New System.Windows.Forms.TextBox()
        Me.ButCreerTable = New System.Windows.Forms.Button()
        Me.TxtCodeArticle = New System.Windows.Forms.TextBox()
        Me.TxtIndice = New System.Windows.Forms.TextBox()
        Me.LabIndex = New System.Windows.Forms.Label()
        Me.LabDiameter = New System.Windows.Forms.Label()
        Me.LabNbLen = New System.Windows.Forms.Label()
        Me.LabRef = New System.Windows.Forms.Label()
        Me.LabPartRef = New System.Windows.Forms.Label()
        Me.LabRadius = New System.Windows.Forms.Label()
        Me.ButSave = New System.Windows.Forms.Button()
        Me.ButOpen = New System.Windows.Forms.Button()
        Me.TxtRayon = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.Rayon = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Twist = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Angle = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.X = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Points = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ListISO = New System.Windows.Forms.ListView()
        Me.Y = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Z = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Length = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Tan1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Tan2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ButSuivant = New System.Windows.Forms.Button()
        Me.ButCopyBas = New System.Windows.Forms.Button()
        Me.TxtY = New System.Windows.Forms.TextBox()
        Me.TxtX = New System.Windows.Forms.TextBox()
        Me.TxtZ = New System.Windows.Forms.TextBox()
        Me.PgsBar = New System.Windows.Forms.ProgressBar()
        Me.LabLocalRadius = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TSMain = New System.Windows.Forms.ToolStrip()
        Me.TSNew = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSOpen = New System.Windows.Forms.ToolStripButton()
        Me.TSSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSAbout = New System.Windows.Forms.ToolStripButton()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.TabSylaDor = New System.Windows.Forms.TabPage()
        Me.pnlSylaDor = New System.Windows.Forms.Panel()
        Me.TabCreate = New System.Windows.Forms.TabPage()
        Me.PnlCreate = New System.Windows.Forms.Panel()
        Me.chkScan = New System.Windows.Forms.CheckBox()
        Me.LabProgress = New System.Windows.Forms.Label()
        Me.ButCreateSylaDorTree = New System.Windows.Forms.Button()
        Me.TabResult = New System.Windows.Forms.TabPage()
        Me.PnlResult = New System.Windows.Forms.Panel()
        Me.ChkLTAOnly = New System.Windows.Forms.CheckBox()
        Me.ButExportData = New System.Windows.Forms.Button()
        Me.ChkShowDelta = New System.Windows.Forms.CheckBox()
        Me.ChkShowTheoPoints = New System.Windows.Forms.CheckBox()
        Me.ButLoadCurrentSession = New System.Windows.Forms.Button()
        Me.ListResult = New System.Windows.Forms.ListView()
        Me.ColPts = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColX = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColY = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColZ = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColLng = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColTwist = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColAngle = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColXMeas = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColYMeas = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColZMeas = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColL = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColVMeas = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColR = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColDeltaX = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColDeltaY = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColDeltaZ = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColDeltaXYZ = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColDeltaL = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColDeltaV = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColDeltaR = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageListIco16 = New System.Windows.Forms.ImageList(Me.components)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TxtPtoPLength_M = New System.Windows.Forms.TextBox()
        Me.LabPtoPLen = New System.Windows.Forms.Label()
        Me.YBC2Excel = New System.Windows.Forms.Button()
        Me.TxtUnwrapLength = New System.Windows.Forms.TextBox()
        Me.LabTotalLen = New System.Windows.Forms.Label()
        Me.TxtUnwrapLength_M = New System.Windows.Forms.TextBox()
        Me.TxtPtoPLength = New System.Windows.Forms.TextBox()
        Me.GrpCreation.SuspendLayout()
        Me.TSMain.SuspendLayout()
        Me.TabControl.SuspendLayout()
        Me.TabSylaDor.SuspendLayout()
        Me.TabCreate.SuspendLayout()
        Me.PnlCreate.SuspendLayout()
        Me.TabResult.SuspendLayout()
        Me.PnlResult.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpCreation
        '
        Me.GrpCreation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrpCreation.Controls.Add(Me.btnUsePWI)
        Me.GrpCreation.Controls.Add(Me.ButAbout)
        Me.GrpCreation.Controls.Add(Me.ButTopMost)
        Me.GrpCreation.Controls.Add(Me.TxtDiamTube)
        Me.GrpCreation.Controls.Add(Me.ButNew)
        Me.GrpCreation.Controls.Add(Me.TxtNbLongueursDroites)
        Me.GrpCreation.Controls.Add(Me.TxtRayonConstant)
        Me.GrpCreation.Controls.Add(Me.TxtNomTube)
        Me.GrpCreation.Controls.Add(Me.ButCreerTable)
        Me.GrpCreation.Controls.Add(Me.TxtCodeArticle)
        Me.GrpCreation.Controls.Add(Me.TxtIndice)
        Me.GrpCreation.Controls.Add(Me.LabIndex)
        Me.GrpCreation.Controls.Add(Me.LabDiameter)
        Me.GrpCreation.Controls.Add(Me.LabNbLen)
        Me.GrpCreation.Controls.Add(Me.LabRef)
        Me.GrpCreation.Controls.Add(Me.LabPartRef)
        Me.GrpCreation.Controls.Add(Me.LabRadius)
        Me.GrpCreation.Controls.Add(Me.ButSave)
        Me.GrpCreation.Controls.Add(Me.ButOpen)
        Me.GrpCreation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GrpCreation.Location = New System.Drawing.Point(4, -2)
        Me.GrpCreation.Name = "GrpCreation"
        Me.GrpCreation.Size = New System.Drawing.Size(862, 131)
        Me.GrpCreation.TabIndex = 2
        Me.GrpCreation.TabStop = False
        '
        'btnUsePWI
        '
        Me.btnUsePWI.Location = New System.Drawing.Point(187, 90)
        Me.btnUsePWI.Name = "btnUsePWI"
        Me.btnUsePWI.Size = New System.Drawing.Size(67, 31)
        Me.btnUsePWI.TabIndex = 12
        Me.btnUsePWI.Text = "Use PWI"
        Me.btnUsePWI.UseVisualStyleBackColor = True
        '
        'ButAbout
        '
        Me.ButAbout.Image = My.Resources.Images.Help32
        Me.ButAbout.Location = New System.Drawing.Point(131, 14)
        Me.ButAbout.Name = "ButAbout"
        Me.ButAbout.Size = New System.Drawing.Size(38, 40)
        Me.ButAbout.TabIndex = 10
        '
        'ButTopMost
        '
        Me.ButTopMost.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButTopMost.Image = My.Resources.Images.TopMostOff
        Me.ButTopMost.Location = New System.Drawing.Point(751, 90)
        Me.ButTopMost.Name = "ButTopMost"
        Me.ButTopMost.Size = New System.Drawing.Size(32, 32)
        Me.ButTopMost.TabIndex = 2
        Me.ButTopMost.Tag = "OFF"
        Me.ButTopMost.UseVisualStyleBackColor = True
        '
        'TxtDiamTube
        '
        Me.TxtDiamTube.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDiamTube.Location = New System.Drawing.Point(282, 96)
        Me.TxtDiamTube.Name = "TxtDiamTube"
        Me.TxtDiamTube.Size = New System.Drawing.Size(72, 26)
        Me.TxtDiamTube.TabIndex = 6
        Me.TxtDiamTube.Text = "0"
        Me.TxtDiamTube.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ButNew
        '
        Me.ButNew.Image = My.Resources.Images.New32
        Me.ButNew.Location = New System.Drawing.Point(8, 14)
        Me.ButNew.Name = "ButNew"
        Me.ButNew.Size = New System.Drawing.Size(40, 40)
        Me.ButNew.TabIndex = 0
        '
        'TxtNbLongueursDroites
        '
        Me.TxtNbLongueursDroites.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNbLongueursDroites.Location = New System.Drawing.Point(461, 98)
        Me.TxtNbLongueursDroites.Name = "TxtNbLongueursDroites"
        Me.TxtNbLongueursDroites.Size = New System.Drawing.Size(72, 26)
        Me.TxtNbLongueursDroites.TabIndex = 7
        Me.TxtNbLongueursDroites.Text = "0"
        Me.TxtNbLongueursDroites.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtRayonConstant
        '
        Me.TxtRayonConstant.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtRayonConstant.Location = New System.Drawing.Point(641, 98)
        Me.TxtRayonConstant.Name = "TxtRayonConstant"
        Me.TxtRayonConstant.Size = New System.Drawing.Size(72, 26)
        Me.TxtRayonConstant.TabIndex = 8
        Me.TxtRayonConstant.Text = "0"
        Me.TxtRayonConstant.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtNomTube
        '
        Me.TxtNomTube.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNomTube.Location = New System.Drawing.Point(187, 40)
        Me.TxtNomTube.MaxLength = 18
        Me.TxtNomTube.Name = "TxtNomTube"
        Me.TxtNomTube.Size = New System.Drawing.Size(246, 29)
        Me.TxtNomTube.TabIndex = 3
        Me.TxtNomTube.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ButCreerTable
        '
        Me.ButCreerTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButCreerTable.Image = My.Resources.Images.Valid32
        Me.ButCreerTable.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButCreerTable.Location = New System.Drawing.Point(6, 75)
        Me.ButCreerTable.Name = "ButCreerTable"
        Me.ButCreerTable.Size = New System.Drawing.Size(163, 48)
        Me.ButCreerTable.TabIndex = 9
        Me.ButCreerTable.Text = "Créer la table"
        Me.ButCreerTable.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'TxtCodeArticle
        '
        Me.TxtCodeArticle.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCodeArticle.Location = New System.Drawing.Point(440, 40)
        Me.TxtCodeArticle.MaxLength = 18
        Me.TxtCodeArticle.Name = "TxtCodeArticle"
        Me.TxtCodeArticle.Size = New System.Drawing.Size(250, 29)
        Me.TxtCodeArticle.TabIndex = 4
        Me.TxtCodeArticle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtIndice
        '
        Me.TxtIndice.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtIndice.Location = New System.Drawing.Point(697, 40)
        Me.TxtIndice.MaxLength = 6
        Me.TxtIndice.Name = "TxtIndice"
        Me.TxtIndice.Size = New System.Drawing.Size(88, 29)
        Me.TxtIndice.TabIndex = 5
        Me.TxtIndice.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LabIndex
        '
        Me.LabIndex.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabIndex.ForeColor = System.Drawing.Color.MediumBlue
        Me.LabIndex.Location = New System.Drawing.Point(697, 11)
        Me.LabIndex.Name = "LabIndex"
        Me.LabIndex.Size = New System.Drawing.Size(88, 29)
        Me.LabIndex.TabIndex = 3
        Me.LabIndex.Text = "Indice"
        Me.LabIndex.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabDiameter
        '
        Me.LabDiameter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabDiameter.ForeColor = System.Drawing.Color.MediumBlue
        Me.LabDiameter.Location = New System.Drawing.Point(250, 71)
        Me.LabDiameter.Name = "LabDiameter"
        Me.LabDiameter.Size = New System.Drawing.Size(132, 30)
        Me.LabDiameter.TabIndex = 3
        Me.LabDiameter.Text = "Diamètre du tube"
        Me.LabDiameter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabNbLen
        '
        Me.LabNbLen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabNbLen.ForeColor = System.Drawing.Color.MediumBlue
        Me.LabNbLen.Location = New System.Drawing.Point(388, 72)
        Me.LabNbLen.Name = "LabNbLen"
        Me.LabNbLen.Size = New System.Drawing.Size(211, 29)
        Me.LabNbLen.TabIndex = 3
        Me.LabNbLen.Text = "Nombre de longueurs droites"
        Me.LabNbLen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabRef
        '
        Me.LabRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabRef.ForeColor = System.Drawing.Color.MediumBlue
        Me.LabRef.Location = New System.Drawing.Point(187, 11)
        Me.LabRef.Name = "LabRef"
        Me.LabRef.Size = New System.Drawing.Size(246, 29)
        Me.LabRef.TabIndex = 3
        Me.LabRef.Text = "Référence"
        Me.LabRef.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabPartRef
        '
        Me.LabPartRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabPartRef.ForeColor = System.Drawing.Color.MediumBlue
        Me.LabPartRef.Location = New System.Drawing.Point(440, 11)
        Me.LabPartRef.Name = "LabPartRef"
        Me.LabPartRef.Size = New System.Drawing.Size(250, 29)
        Me.LabPartRef.TabIndex = 3
        Me.LabPartRef.Text = "Code Article"
        Me.LabPartRef.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabRadius
        '
        Me.LabRadius.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabRadius.ForeColor = System.Drawing.Color.MediumBlue
        Me.LabRadius.Location = New System.Drawing.Point(605, 72)
        Me.LabRadius.Name = "LabRadius"
        Me.LabRadius.Size = New System.Drawing.Size(140, 29)
        Me.LabRadius.TabIndex = 3
        Me.LabRadius.Text = "Rayon de cintrage"
        Me.LabRadius.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButSave
        '
        Me.ButSave.Image = My.Resources.Images.Save32
        Me.ButSave.Location = New System.Drawing.Point(90, 14)
        Me.ButSave.Name = "ButSave"
        Me.ButSave.Size = New System.Drawing.Size(40, 40)
        Me.ButSave.TabIndex = 2
        '
        'ButOpen
        '
        Me.ButOpen.Image = My.Resources.Images.Open32
        Me.ButOpen.Location = New System.Drawing.Point(49, 14)
        Me.ButOpen.Name = "ButOpen"
        Me.ButOpen.Size = New System.Drawing.Size(40, 40)
        Me.ButOpen.TabIndex = 1
        '
        'TxtRayon
        '
        Me.TxtRayon.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtRayon.Location = New System.Drawing.Point(693, 5)
        Me.TxtRayon.Name = "TxtRayon"
        Me.TxtRayon.Size = New System.Drawing.Size(84, 26)
        Me.TxtRayon.TabIndex = 5
        Me.TxtRayon.Text = "0"
        Me.TxtRayon.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.Filter = "Veltelio Tubing (*.tubx)|*.tubx|Veltelio Tubing Version 2 (*.tub)|*.tub"
        '
        'SaveFileDialog
        '
        Me.SaveFileDialog.Filter = "Veltelio Tubing (*.tubx)|*.tubx"
        '
        'Rayon
        '
        Me.Rayon.Text = "Bending rad (mm)"
        Me.Rayon.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Rayon.Width = 90
        '
        'Twist
        '
        Me.Twist.Text = "Twist"
        Me.Twist.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Twist.Width = 90
        '
        'Angle
        '
        Me.Angle.Text = "Angle"
        Me.Angle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Angle.Width = 90
        '
        'X
        '
        Me.X.Text = "X"
        Me.X.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.X.Width = 90
        '
        'Points
        '
        Me.Points.Text = "Points"
        Me.Points.Width = 80
        '
        'ListISO
        '
        Me.ListISO.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListISO.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Points, Me.X, Me.Y, Me.Z, Me.Length, Me.Twist, Me.Angle, Me.Rayon, Me.Tan1, Me.Tan2})
        Me.ListISO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListISO.FullRowSelect = True
        Me.ListISO.GridLines = True
        Me.ListISO.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListISO.HideSelection = False
        Me.ListISO.Location = New System.Drawing.Point(2, 39)
        Me.ListISO.MultiSelect = False
        Me.ListISO.Name = "ListISO"
        Me.ListISO.Size = New System.Drawing.Size(846, 299)
        Me.ListISO.TabIndex = 6
        Me.ListISO.UseCompatibleStateImageBehavior = False
        Me.ListISO.View = System.Windows.Forms.View.Details
        '
        'Y
        '
        Me.Y.Text = "Y"
        Me.Y.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Y.Width = 90
        '
        'Z
        '
        Me.Z.Text = "Z"
        Me.Z.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Z.Width = 90
        '
        'Length
        '
        Me.Length.Text = "Length"
        Me.Length.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Length.Width = 90
        '
        'Tan1
        '
        Me.Tan1.Text = "T_Lead"
        Me.Tan1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Tan1.Width = 72
        '
        'Tan2
        '
        Me.Tan2.Text = "T_Trail"
        Me.Tan2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ButSuivant
        '
        Me.ButSuivant.Location = New System.Drawing.Point(437, 2)
        Me.ButSuivant.Name = "ButSuivant"
        Me.ButSuivant.Size = New System.Drawing.Size(91, 33)
        Me.ButSuivant.TabIndex = 4
        Me.ButSuivant.Text = "Suivant"
        '
        'ButCopyBas
        '
        Me.ButCopyBas.Location = New System.Drawing.Point(331, 2)
        Me.ButCopyBas.Name = "ButCopyBas"
        Me.ButCopyBas.Size = New System.Drawing.Size(104, 33)
        Me.ButCopyBas.TabIndex = 3
        Me.ButCopyBas.Text = "Copier -> suivant"
        '
        'TxtY
        '
        Me.TxtY.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtY.Location = New System.Drawing.Point(137, 5)
        Me.TxtY.Name = "TxtY"
        Me.TxtY.Size = New System.Drawing.Size(72, 26)
        Me.TxtY.TabIndex = 1
        Me.TxtY.Text = "0.00"
        Me.TxtY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtX
        '
        Me.TxtX.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtX.Location = New System.Drawing.Point(33, 5)
        Me.TxtX.Name = "TxtX"
        Me.TxtX.Size = New System.Drawing.Size(72, 26)
        Me.TxtX.TabIndex = 0
        Me.TxtX.Text = "0.00"
        Me.TxtX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtZ
        '
        Me.TxtZ.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtZ.Location = New System.Drawing.Point(241, 5)
        Me.TxtZ.Name = "TxtZ"
        Me.TxtZ.Size = New System.Drawing.Size(72, 26)
        Me.TxtZ.TabIndex = 2
        Me.TxtZ.Text = "0.00"
        Me.TxtZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PgsBar
        '
        Me.PgsBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PgsBar.Location = New System.Drawing.Point(310, 366)
        Me.PgsBar.Name = "PgsBar"
        Me.PgsBar.Size = New System.Drawing.Size(538, 19)
        Me.PgsBar.TabIndex = 5
        '
        'LabLocalRadius
        '
        Me.LabLocalRadius.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabLocalRadius.ForeColor = System.Drawing.Color.MediumBlue
        Me.LabLocalRadius.Location = New System.Drawing.Point(538, 3)
        Me.LabLocalRadius.Name = "LabLocalRadius"
        Me.LabLocalRadius.Size = New System.Drawing.Size(155, 30)
        Me.LabLocalRadius.TabIndex = 3
        Me.LabLocalRadius.Text = "Rayon de cintrage :"
        Me.LabLocalRadius.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label5.Location = New System.Drawing.Point(111, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 26)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Y"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label10.Location = New System.Drawing.Point(7, 5)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(24, 26)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "X"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label11.Location = New System.Drawing.Point(217, 5)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 26)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "Z"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TSMain
        '
        Me.TSMain.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.TSMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSNew, Me.ToolStripSeparator2, Me.TSOpen, Me.TSSave, Me.ToolStripSeparator1, Me.TSAbout})
        Me.TSMain.Location = New System.Drawing.Point(0, 0)
        Me.TSMain.Name = "TSMain"
        Me.TSMain.Size = New System.Drawing.Size(806, 31)
        Me.TSMain.TabIndex = 4
        Me.TSMain.Visible = False
        '
        'TSNew
        '
        Me.TSNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSNew.Image = My.Resources.Images.New32
        Me.TSNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSNew.Name = "TSNew"
        Me.TSNew.Size = New System.Drawing.Size(28, 28)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
        '
        'TSOpen
        '
        Me.TSOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSOpen.Image = My.Resources.Images.Open32
        Me.TSOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSOpen.Name = "TSOpen"
        Me.TSOpen.Size = New System.Drawing.Size(28, 28)
        '
        'TSSave
        '
        Me.TSSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSSave.Image = My.Resources.Images.Save32
        Me.TSSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSSave.Name = "TSSave"
        Me.TSSave.Size = New System.Drawing.Size(28, 28)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'TSAbout
        '
        Me.TSAbout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSAbout.Image = My.Resources.Images.Help32
        Me.TSAbout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSAbout.Name = "TSAbout"
        Me.TSAbout.Size = New System.Drawing.Size(28, 28)
        '
        'TabControl
        '
        Me.TabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl.Controls.Add(Me.TabSylaDor)
        Me.TabControl.Controls.Add(Me.TabCreate)
        Me.TabControl.Controls.Add(Me.TabResult)
        Me.TabControl.ImageList = Me.ImageListIco16
        Me.TabControl.Location = New System.Drawing.Point(3, 135)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(867, 425)
        Me.TabControl.TabIndex = 6
        '
        'TabSylaDor
        '
        Me.TabSylaDor.Controls.Add(Me.pnlSylaDor)
        Me.TabSylaDor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabSylaDor.ImageIndex = 0
        Me.TabSylaDor.Location = New System.Drawing.Point(4, 27)
        Me.TabSylaDor.Name = "TabSylaDor"
        Me.TabSylaDor.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSylaDor.Size = New System.Drawing.Size(859, 394)
        Me.TabSylaDor.TabIndex = 3
        Me.TabSylaDor.Text = "SylaDor"
        Me.TabSylaDor.UseVisualStyleBackColor = True
        '
        'pnlSylaDor
        '
        Me.pnlSylaDor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSylaDor.Location = New System.Drawing.Point(3, 3)
        Me.pnlSylaDor.Name = "pnlSylaDor"
        Me.pnlSylaDor.Size = New System.Drawing.Size(853, 388)
        Me.pnlSylaDor.TabIndex = 0
        '
        'TabCreate
        '
        Me.TabCreate.Controls.Add(Me.PnlCreate)
        Me.TabCreate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabCreate.ImageIndex = 2
        Me.TabCreate.Location = New System.Drawing.Point(4, 27)
        Me.TabCreate.Name = "TabCreate"
        Me.TabCreate.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCreate.Size = New System.Drawing.Size(859, 394)
        Me.TabCreate.TabIndex = 0
        Me.TabCreate.Text = "Création de gamme"
        Me.TabCreate.UseVisualStyleBackColor = True
        '
        'PnlCreate
        '
        Me.PnlCreate.Controls.Add(Me.chkScan)
        Me.PnlCreate.Controls.Add(Me.LabProgress)
        Me.PnlCreate.Controls.Add(Me.Label10)
        Me.PnlCreate.Controls.Add(Me.TxtRayon)
        Me.PnlCreate.Controls.Add(Me.PgsBar)
        Me.PnlCreate.Controls.Add(Me.ButCreateSylaDorTree)
        Me.PnlCreate.Controls.Add(Me.LabLocalRadius)
        Me.PnlCreate.Controls.Add(Me.TxtZ)
        Me.PnlCreate.Controls.Add(Me.ButSuivant)
        Me.PnlCreate.Controls.Add(Me.Label5)
        Me.PnlCreate.Controls.Add(Me.ListISO)
        Me.PnlCreate.Controls.Add(Me.TxtX)
        Me.PnlCreate.Controls.Add(Me.ButCopyBas)
        Me.PnlCreate.Controls.Add(Me.Label11)
        Me.PnlCreate.Controls.Add(Me.TxtY)
        Me.PnlCreate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlCreate.Location = New System.Drawing.Point(3, 3)
        Me.PnlCreate.Name = "PnlCreate"
        Me.PnlCreate.Size = New System.Drawing.Size(853, 388)
        Me.PnlCreate.TabIndex = 7
        '
        'chkScan
        '
        Me.chkScan.Image = My.Resources.Images.CylScan
        Me.chkScan.Location = New System.Drawing.Point(221, 345)
        Me.chkScan.Margin = New System.Windows.Forms.Padding(2)
        Me.chkScan.Name = "chkScan"
        Me.chkScan.Size = New System.Drawing.Size(49, 38)
        Me.chkScan.TabIndex = 17
        Me.chkScan.UseVisualStyleBackColor = True
        '
        'LabProgress
        '
        Me.LabProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabProgress.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabProgress.Location = New System.Drawing.Point(368, 344)
        Me.LabProgress.Name = "LabProgress"
        Me.LabProgress.Size = New System.Drawing.Size(300, 20)
        Me.LabProgress.TabIndex = 7
        Me.LabProgress.Text = "..."
        Me.LabProgress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButCreateSylaDorTree
        '
        Me.ButCreateSylaDorTree.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButCreateSylaDorTree.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButCreateSylaDorTree.Image = CType(resources.GetObject("ButCreateSylaDorTree.Image"), System.Drawing.Image)
        Me.ButCreateSylaDorTree.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButCreateSylaDorTree.Location = New System.Drawing.Point(2, 345)
        Me.ButCreateSylaDorTree.Name = "ButCreateSylaDorTree"
        Me.ButCreateSylaDorTree.Size = New System.Drawing.Size(206, 41)
        Me.ButCreateSylaDorTree.TabIndex = 5
        Me.ButCreateSylaDorTree.Text = "Créer la session SylaDor"
        Me.ButCreateSylaDorTree.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'TabResult
        '
        Me.TabResult.Controls.Add(Me.PnlResult)
        Me.TabResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabResult.ImageKey = "CylProbValid32.png"
        Me.TabResult.Location = New System.Drawing.Point(4, 27)
        Me.TabResult.Name = "TabResult"
        Me.TabResult.Padding = New System.Windows.Forms.Padding(3)
        Me.TabResult.Size = New System.Drawing.Size(859, 394)
        Me.TabResult.TabIndex = 1
        Me.TabResult.Text = "Résultat de palpage"
        Me.TabResult.UseVisualStyleBackColor = True
        '
        'PnlResult
        '
        Me.PnlResult.Controls.Add(Me.ChkLTAOnly)
        Me.PnlResult.Controls.Add(Me.ButExportData)
        Me.PnlResult.Controls.Add(Me.ChkShowDelta)
        Me.PnlResult.Controls.Add(Me.ChkShowTheoPoints)
        Me.PnlResult.Controls.Add(Me.ButLoadCurrentSession)
        Me.PnlResult.Controls.Add(Me.ListResult)
        Me.PnlResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlResult.Location = New System.Drawing.Point(3, 3)
        Me.PnlResult.Name = "PnlResult"
        Me.PnlResult.Size = New System.Drawing.Size(853, 388)
        Me.PnlResult.TabIndex = 8
        '
        'ChkLTAOnly
        '
        Me.ChkLTAOnly.AutoSize = True
        Me.ChkLTAOnly.Checked = True
        Me.ChkLTAOnly.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkLTAOnly.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkLTAOnly.Location = New System.Drawing.Point(445, 21)
        Me.ChkLTAOnly.Name = "ChkLTAOnly"
        Me.ChkLTAOnly.Size = New System.Drawing.Size(52, 20)
        Me.ChkLTAOnly.TabIndex = 10
        Me.ChkLTAOnly.Text = "XYZ"
        Me.ChkLTAOnly.UseVisualStyleBackColor = True
        '
        'ButExportData
        '
        Me.ButExportData.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButExportData.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButExportData.Image = My.Resources.Images.Save32
        Me.ButExportData.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButExportData.Location = New System.Drawing.Point(616, 0)
        Me.ButExportData.Name = "ButExportData"
        Me.ButExportData.Size = New System.Drawing.Size(233, 41)
        Me.ButExportData.TabIndex = 9
        Me.ButExportData.Text = "Enregistrer l'affichage courant"
        Me.ButExportData.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'ChkShowDelta
        '
        Me.ChkShowDelta.AutoSize = True
        Me.ChkShowDelta.Checked = True
        Me.ChkShowDelta.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkShowDelta.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkShowDelta.Location = New System.Drawing.Point(242, 21)
        Me.ChkShowDelta.Name = "ChkShowDelta"
        Me.ChkShowDelta.Size = New System.Drawing.Size(157, 20)
        Me.ChkShowDelta.TabIndex = 8
        Me.ChkShowDelta.Text = "Afficher les déviations"
        Me.ChkShowDelta.UseVisualStyleBackColor = True
        '
        'ChkShowTheoPoints
        '
        Me.ChkShowTheoPoints.AutoSize = True
        Me.ChkShowTheoPoints.Checked = True
        Me.ChkShowTheoPoints.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkShowTheoPoints.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkShowTheoPoints.Location = New System.Drawing.Point(242, 3)
        Me.ChkShowTheoPoints.Name = "ChkShowTheoPoints"
        Me.ChkShowTheoPoints.Size = New System.Drawing.Size(197, 20)
        Me.ChkShowTheoPoints.TabIndex = 7
        Me.ChkShowTheoPoints.Text = "Afficher les points théoriques"
        Me.ChkShowTheoPoints.UseVisualStyleBackColor = True
        '
        'ButLoadCurrentSession
        '
        Me.ButLoadCurrentSession.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButLoadCurrentSession.Image = My.Resources.Images.CylProbValid32
        Me.ButLoadCurrentSession.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButLoadCurrentSession.Location = New System.Drawing.Point(3, 0)
        Me.ButLoadCurrentSession.Name = "ButLoadCurrentSession"
        Me.ButLoadCurrentSession.Size = New System.Drawing.Size(233, 41)
        Me.ButLoadCurrentSession.TabIndex = 2
        Me.ButLoadCurrentSession.Text = "Lire la session courante"
        Me.ButLoadCurrentSession.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'ListResult
        '
        Me.ListResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListResult.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColPts, Me.ColX, Me.ColY, Me.ColZ, Me.ColLng, Me.ColTwist, Me.ColAngle, Me.ColXMeas, Me.ColYMeas, Me.ColZMeas, Me.ColL, Me.ColVMeas, Me.ColR, Me.ColDeltaX, Me.ColDeltaY, Me.ColDeltaZ, Me.ColDeltaXYZ, Me.ColDeltaL, Me.ColDeltaV, Me.ColDeltaR})
        Me.ListResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListResult.FullRowSelect = True
        Me.ListResult.GridLines = True
        Me.ListResult.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListResult.HideSelection = False
        Me.ListResult.Location = New System.Drawing.Point(2, 44)
        Me.ListResult.MultiSelect = False
        Me.ListResult.Name = "ListResult"
        Me.ListResult.Size = New System.Drawing.Size(847, 341)
        Me.ListResult.TabIndex = 6
        Me.ListResult.UseCompatibleStateImageBehavior = False
        Me.ListResult.View = System.Windows.Forms.View.Details
        '
        'ColPts
        '
        Me.ColPts.Text = "Points"
        '
        'ColX
        '
        Me.ColX.Text = "X"
        Me.ColX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ColY
        '
        Me.ColY.Text = "Y"
        Me.ColY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ColZ
        '
        Me.ColZ.Text = "Z"
        Me.ColZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ColLng
        '
        Me.ColLng.Text = "Length"
        Me.ColLng.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ColTwist
        '
        Me.ColTwist.Text = "Twist"
        Me.ColTwist.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ColAngle
        '
        Me.ColAngle.Text = "Angle"
        Me.ColAngle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ColXMeas
        '
        Me.ColXMeas.Text = "X Meas"
        Me.ColXMeas.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ColYMeas
        '
        Me.ColYMeas.Text = "Y Meas"
        Me.ColYMeas.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ColZMeas
        '
        Me.ColZMeas.Text = "Z Meas"
        Me.ColZMeas.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ColL
        '
        Me.ColL.Text = "Lm"
        Me.ColL.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ColVMeas
        '
        Me.ColVMeas.Text = "Tm"
        Me.ColVMeas.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ColR
        '
        Me.ColR.Text = "Am"
        Me.ColR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ColDeltaX
        '
        Me.ColDeltaX.Text = "Delta X"
        '
        'ColDeltaY
        '
        Me.ColDeltaY.Text = "Delta Y"
        '
        'ColDeltaZ
        '
        Me.ColDeltaZ.Text = "Delta Z"
        '
        'ColDeltaXYZ
        '
        Me.ColDeltaXYZ.Text = "Delta L (XYZ)"
        '
        'ColDeltaL
        '
        Me.ColDeltaL.Text = "Delta L"
        Me.ColDeltaL.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ColDeltaV
        '
        Me.ColDeltaV.Text = "Delta T"
        Me.ColDeltaV.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ColDeltaR
        '
        Me.ColDeltaR.Text = "Delta A"
        Me.ColDeltaR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ImageListIco16
        '
        Me.ImageListIco16.Images.AddRange({My.Resources.Images.CylProb32, My.Resources.Images.Save32, My.Resources.Images.New32, My.Resources.Images.CylProbValid32})
        Me.ImageListIco16.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListIco16.Images.SetKeyName(0, "CylProb32.ico")
        Me.ImageListIco16.Images.SetKeyName(1, "Save32.png")
        Me.ImageListIco16.Images.SetKeyName(2, "New32.png")
        Me.ImageListIco16.Images.SetKeyName(3, "CylProbValid32.png")
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(10, 592)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(46, 22)
        Me.Button1.TabIndex = 14
        Me.Button1.Text = "YBC"
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.Visible = False
        '
        'TxtPtoPLength_M
        '
        Me.TxtPtoPLength_M.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPtoPLength_M.BackColor = System.Drawing.Color.White
        Me.TxtPtoPLength_M.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtPtoPLength_M.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPtoPLength_M.Location = New System.Drawing.Point(766, 591)
        Me.TxtPtoPLength_M.Name = "TxtPtoPLength_M"
        Me.TxtPtoPLength_M.ReadOnly = True
        Me.TxtPtoPLength_M.Size = New System.Drawing.Size(92, 19)
        Me.TxtPtoPLength_M.TabIndex = 19
        Me.TxtPtoPLength_M.Text = "..."
        Me.TxtPtoPLength_M.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LabPtoPLen
        '
        Me.LabPtoPLen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabPtoPLen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabPtoPLen.ForeColor = System.Drawing.Color.MediumBlue
        Me.LabPtoPLen.Location = New System.Drawing.Point(506, 585)
        Me.LabPtoPLen.Name = "LabPtoPLen"
        Me.LabPtoPLen.Size = New System.Drawing.Size(142, 19)
        Me.LabPtoPLen.TabIndex = 18
        Me.LabPtoPLen.Text = "Longueur développée :"
        Me.LabPtoPLen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'YBC2Excel
        '
        Me.YBC2Excel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.YBC2Excel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YBC2Excel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.YBC2Excel.Location = New System.Drawing.Point(66, 583)
        Me.YBC2Excel.Name = "YBC2Excel"
        Me.YBC2Excel.Size = New System.Drawing.Size(68, 38)
        Me.YBC2Excel.TabIndex = 15
        Me.YBC2Excel.Text = "2Excel"
        Me.YBC2Excel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.YBC2Excel.Visible = False
        '
        'TxtUnwrapLength
        '
        Me.TxtUnwrapLength.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtUnwrapLength.BackColor = System.Drawing.Color.White
        Me.TxtUnwrapLength.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtUnwrapLength.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtUnwrapLength.Location = New System.Drawing.Point(664, 566)
        Me.TxtUnwrapLength.Name = "TxtUnwrapLength"
        Me.TxtUnwrapLength.ReadOnly = True
        Me.TxtUnwrapLength.Size = New System.Drawing.Size(92, 19)
        Me.TxtUnwrapLength.TabIndex = 9
        Me.TxtUnwrapLength.Text = "..."
        Me.TxtUnwrapLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LabTotalLen
        '
        Me.LabTotalLen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabTotalLen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabTotalLen.ForeColor = System.Drawing.Color.MediumBlue
        Me.LabTotalLen.Location = New System.Drawing.Point(506, 564)
        Me.LabTotalLen.Name = "LabTotalLen"
        Me.LabTotalLen.Size = New System.Drawing.Size(142, 19)
        Me.LabTotalLen.TabIndex = 8
        Me.LabTotalLen.Text = "Longueur développée :"
        Me.LabTotalLen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtUnwrapLength_M
        '
        Me.TxtUnwrapLength_M.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtUnwrapLength_M.BackColor = System.Drawing.Color.White
        Me.TxtUnwrapLength_M.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtUnwrapLength_M.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtUnwrapLength_M.Location = New System.Drawing.Point(766, 566)
        Me.TxtUnwrapLength_M.Name = "TxtUnwrapLength_M"
        Me.TxtUnwrapLength_M.ReadOnly = True
        Me.TxtUnwrapLength_M.Size = New System.Drawing.Size(92, 19)
        Me.TxtUnwrapLength_M.TabIndex = 20
        Me.TxtUnwrapLength_M.Text = "..."
        Me.TxtUnwrapLength_M.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtPtoPLength
        '
        Me.TxtPtoPLength.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPtoPLength.BackColor = System.Drawing.Color.White
        Me.TxtPtoPLength.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtPtoPLength.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPtoPLength.Location = New System.Drawing.Point(664, 591)
        Me.TxtPtoPLength.Name = "TxtPtoPLength"
        Me.TxtPtoPLength.ReadOnly = True
        Me.TxtPtoPLength.Size = New System.Drawing.Size(92, 19)
        Me.TxtPtoPLength.TabIndex = 21
        Me.TxtPtoPLength.Text = "..."
        Me.TxtPtoPLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'frmTubing
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(871, 626)
        Me.Controls.Add(Me.TxtPtoPLength)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.YBC2Excel)
        Me.Controls.Add(Me.GrpCreation)
        Me.Controls.Add(Me.TxtUnwrapLength_M)
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.TxtPtoPLength_M)
        Me.Controls.Add(Me.LabPtoPLen)
        Me.Controls.Add(Me.TSMain)
        Me.Controls.Add(Me.TxtUnwrapLength)
        Me.Controls.Add(Me.LabTotalLen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(812, 552)
        Me.Name = "frmTubing"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   "
        Me.GrpCreation.ResumeLayout(False)
        Me.GrpCreation.PerformLayout()
        Me.TSMain.ResumeLayout(False)
        Me.TSMain.PerformLayout()
        Me.TabControl.ResumeLayout(False)
        Me.TabSylaDor.ResumeLayout(False)
        Me.TabCreate.ResumeLayout(False)
        Me.PnlCreate.ResumeLayout(False)
        Me.PnlCreate.PerformLayout()
        Me.TabResult.ResumeLayout(False)
        Me.PnlResult.ResumeLayout(False)
        Me.PnlResult.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
