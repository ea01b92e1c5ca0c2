<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.ToolStripMenu1 = New System.Windows.Forms.MenuStrip()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WarningToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtProximity = New System.Windows.Forms.TextBox()
        Me.txtLowTol = New System.Windows.Forms.TextBox()
        Me.txtHighTol = New System.Windows.Forms.TextBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.dro = New System.Windows.Forms.GroupBox()
        Me.droT = New System.Windows.Forms.Label()
        Me.lbDL = New System.Windows.Forms.Label()
        Me.xyz = New System.Windows.Forms.GroupBox()
        Me.txZ = New System.Windows.Forms.Label()
        Me.txY = New System.Windows.Forms.Label()
        Me.txX = New System.Windows.Forms.Label()
        Me.lbZ = New System.Windows.Forms.Label()
        Me.lbY = New System.Windows.Forms.Label()
        Me.lbX = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.rbAlignment = New System.Windows.Forms.RadioButton()
        Me.rb3Ditem = New System.Windows.Forms.RadioButton()
        Me.cmbWorkplane = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ToolStripMenu1.SuspendLayout()
        Me.dro.SuspendLayout()
        Me.xyz.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripMenu1
        '
        Me.ToolStripMenu1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStripMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem})
        Me.ToolStripMenu1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripMenu1.Name = "ToolStripMenu1"
        Me.ToolStripMenu1.Size = New System.Drawing.Size(582, 28)
        Me.ToolStripMenu1.TabIndex = 2
        Me.ToolStripMenu1.Text = "MenuStrip1"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WarningToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(53, 24)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'WarningToolStripMenuItem
        '
        Me.WarningToolStripMenuItem.Name = "WarningToolStripMenuItem"
        Me.WarningToolStripMenuItem.Size = New System.Drawing.Size(134, 24)
        Me.WarningToolStripMenuItem.Text = "Warning"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(134, 24)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'txtProximity
        '
        Me.txtProximity.Location = New System.Drawing.Point(103, 43)
        Me.txtProximity.Name = "txtProximity"
        Me.txtProximity.Size = New System.Drawing.Size(100, 22)
        Me.txtProximity.TabIndex = 3
        '
        'txtLowTol
        '
        Me.txtLowTol.Location = New System.Drawing.Point(299, 43)
        Me.txtLowTol.Name = "txtLowTol"
        Me.txtLowTol.Size = New System.Drawing.Size(100, 22)
        Me.txtLowTol.TabIndex = 4
        '
        'txtHighTol
        '
        Me.txtHighTol.Location = New System.Drawing.Point(470, 43)
        Me.txtHighTol.Name = "txtHighTol"
        Me.txtHighTol.Size = New System.Drawing.Size(100, 22)
        Me.txtHighTol.TabIndex = 5
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(454, 174)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(100, 21)
        Me.CheckBox2.TabIndex = 8
        Me.CheckBox2.Text = "CheckBox2"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'dro
        '
        Me.dro.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.dro.Controls.Add(Me.droT)
        Me.dro.Controls.Add(Me.lbDL)
        Me.dro.Location = New System.Drawing.Point(12, 73)
        Me.dro.Name = "dro"
        Me.dro.Size = New System.Drawing.Size(558, 97)
        Me.dro.TabIndex = 10
        Me.dro.TabStop = False
        '
        'droT
        '
        Me.droT.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.droT.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.droT.Font = New System.Drawing.Font("Microsoft Sans Serif", 25.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.droT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.droT.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.droT.Location = New System.Drawing.Point(234, 27)
        Me.droT.Name = "droT"
        Me.droT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.droT.Size = New System.Drawing.Size(303, 56)
        Me.droT.TabIndex = 1
        Me.droT.Text = "0"
        Me.droT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbDL
        '
        Me.lbDL.AutoSize = True
        Me.lbDL.Font = New System.Drawing.Font("Microsoft Sans Serif", 25.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDL.Location = New System.Drawing.Point(19, 27)
        Me.lbDL.Name = "lbDL"
        Me.lbDL.Size = New System.Drawing.Size(70, 51)
        Me.lbDL.TabIndex = 0
        Me.lbDL.Text = "dL"
        '
        'xyz
        '
        Me.xyz.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.xyz.Controls.Add(Me.txZ)
        Me.xyz.Controls.Add(Me.txY)
        Me.xyz.Controls.Add(Me.txX)
        Me.xyz.Controls.Add(Me.lbZ)
        Me.xyz.Controls.Add(Me.lbY)
        Me.xyz.Controls.Add(Me.lbX)
        Me.xyz.Location = New System.Drawing.Point(12, 203)
        Me.xyz.Name = "xyz"
        Me.xyz.Size = New System.Drawing.Size(558, 215)
        Me.xyz.TabIndex = 11
        Me.xyz.TabStop = False
        Me.xyz.Text = "Contact point:"
        '
        'txZ
        '
        Me.txZ.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txZ.Font = New System.Drawing.Font("Microsoft Sans Serif", 25.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txZ.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.txZ.Location = New System.Drawing.Point(234, 153)
        Me.txZ.Name = "txZ"
        Me.txZ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txZ.Size = New System.Drawing.Size(303, 56)
        Me.txZ.TabIndex = 7
        Me.txZ.Text = "0"
        Me.txZ.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txY
        '
        Me.txY.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txY.Font = New System.Drawing.Font("Microsoft Sans Serif", 25.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txY.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.txY.Location = New System.Drawing.Point(234, 88)
        Me.txY.Name = "txY"
        Me.txY.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txY.Size = New System.Drawing.Size(303, 56)
        Me.txY.TabIndex = 6
        Me.txY.Text = "0"
        Me.txY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txX
        '
        Me.txX.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txX.Font = New System.Drawing.Font("Microsoft Sans Serif", 25.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txX.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.txX.Location = New System.Drawing.Point(234, 18)
        Me.txX.Name = "txX"
        Me.txX.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txX.Size = New System.Drawing.Size(303, 56)
        Me.txX.TabIndex = 5
        Me.txX.Text = "0"
        Me.txX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbZ
        '
        Me.lbZ.AutoSize = True
        Me.lbZ.Font = New System.Drawing.Font("Microsoft Sans Serif", 25.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbZ.Location = New System.Drawing.Point(19, 153)
        Me.lbZ.Name = "lbZ"
        Me.lbZ.Size = New System.Drawing.Size(48, 51)
        Me.lbZ.TabIndex = 4
        Me.lbZ.Text = "Z"
        '
        'lbY
        '
        Me.lbY.AutoSize = True
        Me.lbY.Font = New System.Drawing.Font("Microsoft Sans Serif", 25.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbY.Location = New System.Drawing.Point(19, 88)
        Me.lbY.Name = "lbY"
        Me.lbY.Size = New System.Drawing.Size(51, 51)
        Me.lbY.TabIndex = 2
        Me.lbY.Text = "Y"
        '
        'lbX
        '
        Me.lbX.AutoSize = True
        Me.lbX.Font = New System.Drawing.Font("Microsoft Sans Serif", 25.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbX.Location = New System.Drawing.Point(19, 27)
        Me.lbX.Name = "lbX"
        Me.lbX.Size = New System.Drawing.Size(51, 51)
        Me.lbX.TabIndex = 0
        Me.lbX.Text = "X"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 17)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Proximity"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(240, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 17)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "LowTol"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(407, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 17)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "HighTol"
        '
        'rbAlignment
        '
        Me.rbAlignment.AutoSize = True
        Me.rbAlignment.Location = New System.Drawing.Point(264, 174)
        Me.rbAlignment.Name = "rbAlignment"
        Me.rbAlignment.Size = New System.Drawing.Size(85, 21)
        Me.rbAlignment.TabIndex = 16
        Me.rbAlignment.TabStop = True
        Me.rbAlignment.Text = "Surfaces"
        Me.rbAlignment.UseVisualStyleBackColor = True
        '
        'rb3Ditem
        '
        Me.rb3Ditem.AutoSize = True
        Me.rb3Ditem.Checked = True
        Me.rb3Ditem.Location = New System.Drawing.Point(371, 175)
        Me.rb3Ditem.Name = "rb3Ditem"
        Me.rb3Ditem.Size = New System.Drawing.Size(77, 21)
        Me.rb3Ditem.TabIndex = 17
        Me.rb3Ditem.TabStop = True
        Me.rb3Ditem.Text = "3D Item"
        Me.rb3Ditem.UseVisualStyleBackColor = True
        '
        'cmbWorkplane
        '
        Me.cmbWorkplane.FormattingEnabled = True
        Me.cmbWorkplane.Location = New System.Drawing.Point(12, 172)
        Me.cmbWorkplane.Name = "cmbWorkplane"
        Me.cmbWorkplane.Size = New System.Drawing.Size(121, 24)
        Me.cmbWorkplane.TabIndex = 18
        Me.cmbWorkplane.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(139, 176)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 17)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Workplane"
        Me.Label4.Visible = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(582, 427)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmbWorkplane)
        Me.Controls.Add(Me.rb3Ditem)
        Me.Controls.Add(Me.rbAlignment)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.xyz)
        Me.Controls.Add(Me.dro)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.txtHighTol)
        Me.Controls.Add(Me.txtLowTol)
        Me.Controls.Add(Me.txtProximity)
        Me.Controls.Add(Me.ToolStripMenu1)
        Me.MainMenuStrip = Me.ToolStripMenu1
        Me.Name = "Form1"
        Me.Text = "Tracking Points Deviation"
        Me.ToolStripMenu1.ResumeLayout(False)
        Me.ToolStripMenu1.PerformLayout()
        Me.dro.ResumeLayout(False)
        Me.dro.PerformLayout()
        Me.xyz.ResumeLayout(False)
        Me.xyz.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStripMenu1 As System.Windows.Forms.MenuStrip
    Friend WithEvents txtProximity As System.Windows.Forms.TextBox
    Friend WithEvents txtLowTol As System.Windows.Forms.TextBox
    Friend WithEvents txtHighTol As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents dro As System.Windows.Forms.GroupBox
    Friend WithEvents lbDL As System.Windows.Forms.Label
    Friend WithEvents xyz As System.Windows.Forms.GroupBox
    Friend WithEvents lbZ As System.Windows.Forms.Label
    Friend WithEvents lbY As System.Windows.Forms.Label
    Friend WithEvents lbX As System.Windows.Forms.Label
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents droT As System.Windows.Forms.Label
    Friend WithEvents txZ As System.Windows.Forms.Label
    Friend WithEvents txY As System.Windows.Forms.Label
    Friend WithEvents txX As System.Windows.Forms.Label
    Friend WithEvents rbAlignment As System.Windows.Forms.RadioButton
    Friend WithEvents rb3Ditem As System.Windows.Forms.RadioButton
    Friend WithEvents WarningToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbWorkplane As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
