<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSquare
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdBuildIt = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.lblNoStraights = New System.Windows.Forms.Label()
        Me.lblTubeSize = New System.Windows.Forms.Label()
        Me.lblUnits = New System.Windows.Forms.Label()
        Me.optMetric = New System.Windows.Forms.RadioButton()
        Me.optInch = New System.Windows.Forms.RadioButton()
        Me.txtNoStraights = New System.Windows.Forms.TextBox()
        Me.txtDim1 = New System.Windows.Forms.TextBox()
        Me.txtDim2 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.cmdBuildIt, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdExit, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(144, 222)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(268, 54)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'cmdBuildIt
        '
        Me.cmdBuildIt.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdBuildIt.Location = New System.Drawing.Point(21, 12)
        Me.cmdBuildIt.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.cmdBuildIt.Name = "cmdBuildIt"
        Me.cmdBuildIt.Size = New System.Drawing.Size(92, 30)
        Me.cmdBuildIt.TabIndex = 0
        Me.cmdBuildIt.Text = "Build It"
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.Location = New System.Drawing.Point(150, 10)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(101, 34)
        Me.cmdExit.TabIndex = 1
        Me.cmdExit.Text = "Exit"
        '
        'lblNoStraights
        '
        Me.lblNoStraights.AutoSize = True
        Me.lblNoStraights.Location = New System.Drawing.Point(24, 18)
        Me.lblNoStraights.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblNoStraights.Name = "lblNoStraights"
        Me.lblNoStraights.Size = New System.Drawing.Size(180, 24)
        Me.lblNoStraights.TabIndex = 1
        Me.lblNoStraights.Text = "Number of Straights;"
        '
        'lblTubeSize
        '
        Me.lblTubeSize.AutoSize = True
        Me.lblTubeSize.Location = New System.Drawing.Point(24, 73)
        Me.lblTubeSize.Name = "lblTubeSize"
        Me.lblTubeSize.Size = New System.Drawing.Size(167, 24)
        Me.lblTubeSize.TabIndex = 2
        Me.lblTubeSize.Text = "Square Tube Size;"
        '
        'lblUnits
        '
        Me.lblUnits.AutoSize = True
        Me.lblUnits.Location = New System.Drawing.Point(24, 151)
        Me.lblUnits.Name = "lblUnits"
        Me.lblUnits.Size = New System.Drawing.Size(56, 24)
        Me.lblUnits.TabIndex = 3
        Me.lblUnits.Text = "Units;"
        '
        'optMetric
        '
        Me.optMetric.AutoSize = True
        Me.optMetric.Location = New System.Drawing.Point(98, 129)
        Me.optMetric.Name = "optMetric"
        Me.optMetric.Size = New System.Drawing.Size(113, 28)
        Me.optMetric.TabIndex = 4
        Me.optMetric.Text = "Milimeters"
        Me.optMetric.UseVisualStyleBackColor = True
        '
        'optInch
        '
        Me.optInch.AutoSize = True
        Me.optInch.Checked = True
        Me.optInch.Location = New System.Drawing.Point(98, 185)
        Me.optInch.Name = "optInch"
        Me.optInch.Size = New System.Drawing.Size(84, 28)
        Me.optInch.TabIndex = 5
        Me.optInch.TabStop = True
        Me.optInch.Text = "Inches"
        Me.optInch.UseVisualStyleBackColor = True
        '
        'txtNoStraights
        '
        Me.txtNoStraights.Location = New System.Drawing.Point(212, 19)
        Me.txtNoStraights.Name = "txtNoStraights"
        Me.txtNoStraights.Size = New System.Drawing.Size(44, 29)
        Me.txtNoStraights.TabIndex = 6
        '
        'txtDim1
        '
        Me.txtDim1.Location = New System.Drawing.Point(212, 73)
        Me.txtDim1.Name = "txtDim1"
        Me.txtDim1.Size = New System.Drawing.Size(81, 29)
        Me.txtDim1.TabIndex = 7
        '
        'txtDim2
        '
        Me.txtDim2.Location = New System.Drawing.Point(331, 73)
        Me.txtDim2.Name = "txtDim2"
        Me.txtDim2.Size = New System.Drawing.Size(81, 29)
        Me.txtDim2.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(299, 78)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 24)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "X"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(209, 110)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Smallest Size"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(323, 110)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 16)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Largest Size"
        '
        'frmSquare
        '
        Me.AcceptButton = Me.cmdBuildIt
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdExit
        Me.ClientSize = New System.Drawing.Size(425, 289)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtDim2)
        Me.Controls.Add(Me.txtDim1)
        Me.Controls.Add(Me.txtNoStraights)
        Me.Controls.Add(Me.optInch)
        Me.Controls.Add(Me.optMetric)
        Me.Controls.Add(Me.lblUnits)
        Me.Controls.Add(Me.lblTubeSize)
        Me.Controls.Add(Me.lblNoStraights)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSquare"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SylaDor Square Tube Tool"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdBuildIt As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lblNoStraights As System.Windows.Forms.Label
    Friend WithEvents lblTubeSize As System.Windows.Forms.Label
    Friend WithEvents lblUnits As System.Windows.Forms.Label
    Friend WithEvents optMetric As System.Windows.Forms.RadioButton
    Friend WithEvents optInch As System.Windows.Forms.RadioButton
    Friend WithEvents txtNoStraights As System.Windows.Forms.TextBox
    Friend WithEvents txtDim1 As System.Windows.Forms.TextBox
    Friend WithEvents txtDim2 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
