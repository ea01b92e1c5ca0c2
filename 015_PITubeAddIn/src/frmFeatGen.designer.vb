<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFeatGen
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
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtNumberOf = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lstFeatures = New System.Windows.Forms.ListBox()
        Me.frmProjTo = New System.Windows.Forms.GroupBox()
        Me.optOwnPln = New System.Windows.Forms.RadioButton()
        Me.optSamePln = New System.Windows.Forms.RadioButton()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.optSameGrp = New System.Windows.Forms.RadioButton()
        Me.optNewGrp = New System.Windows.Forms.RadioButton()
        Me.cmdBuildIt = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.frmProjTo.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(41, 9)
        Me.Label3.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(137, 29)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Build Me..."
        '
        'txtNumberOf
        '
        Me.txtNumberOf.Location = New System.Drawing.Point(186, 9)
        Me.txtNumberOf.Name = "txtNumberOf"
        Me.txtNumberOf.Size = New System.Drawing.Size(62, 35)
        Me.txtNumberOf.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(41, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 29)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Of..."
        '
        'lstFeatures
        '
        Me.lstFeatures.FormattingEnabled = True
        Me.lstFeatures.ItemHeight = 29
        Me.lstFeatures.Location = New System.Drawing.Point(11, 102)
        Me.lstFeatures.Name = "lstFeatures"
        Me.lstFeatures.Size = New System.Drawing.Size(416, 120)
        Me.lstFeatures.TabIndex = 3
        '
        'frmProjTo
        '
        Me.frmProjTo.Controls.Add(Me.optOwnPln)
        Me.frmProjTo.Controls.Add(Me.optSamePln)
        Me.frmProjTo.Location = New System.Drawing.Point(19, 248)
        Me.frmProjTo.Name = "frmProjTo"
        Me.frmProjTo.Size = New System.Drawing.Size(407, 107)
        Me.frmProjTo.TabIndex = 4
        Me.frmProjTo.TabStop = False
        Me.frmProjTo.Text = "Projected to..."
        '
        'optOwnPln
        '
        Me.optOwnPln.AutoSize = True
        Me.optOwnPln.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOwnPln.Location = New System.Drawing.Point(44, 68)
        Me.optOwnPln.Name = "optOwnPln"
        Me.optOwnPln.Size = New System.Drawing.Size(185, 28)
        Me.optOwnPln.TabIndex = 1
        Me.optOwnPln.Text = "Their Own Plane"
        Me.optOwnPln.UseVisualStyleBackColor = True
        '
        'optSamePln
        '
        Me.optSamePln.AutoSize = True
        Me.optSamePln.Checked = True
        Me.optSamePln.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSamePln.Location = New System.Drawing.Point(44, 29)
        Me.optSamePln.Name = "optSamePln"
        Me.optSamePln.Size = New System.Drawing.Size(183, 28)
        Me.optSamePln.TabIndex = 0
        Me.optSamePln.TabStop = True
        Me.optSamePln.Text = "The Same Plane"
        Me.optSamePln.UseVisualStyleBackColor = True
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.optSameGrp)
        Me.Frame1.Controls.Add(Me.optNewGrp)
        Me.Frame1.Location = New System.Drawing.Point(22, 370)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(404, 116)
        Me.Frame1.TabIndex = 5
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "GroupBox2"
        '
        'optSameGrp
        '
        Me.optSameGrp.AutoSize = True
        Me.optSameGrp.Checked = True
        Me.optSameGrp.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSameGrp.Location = New System.Drawing.Point(41, 73)
        Me.optSameGrp.Name = "optSameGrp"
        Me.optSameGrp.Size = New System.Drawing.Size(188, 28)
        Me.optSameGrp.TabIndex = 2
        Me.optSameGrp.TabStop = True
        Me.optSameGrp.Text = "The Same Group"
        Me.optSameGrp.UseVisualStyleBackColor = True
        '
        'optNewGrp
        '
        Me.optNewGrp.AutoSize = True
        Me.optNewGrp.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNewGrp.Location = New System.Drawing.Point(41, 34)
        Me.optNewGrp.Name = "optNewGrp"
        Me.optNewGrp.Size = New System.Drawing.Size(154, 28)
        Me.optNewGrp.TabIndex = 1
        Me.optNewGrp.Text = "A New Group"
        Me.optNewGrp.UseVisualStyleBackColor = True
        '
        'cmdBuildIt
        '
        Me.cmdBuildIt.Location = New System.Drawing.Point(145, 498)
        Me.cmdBuildIt.Name = "cmdBuildIt"
        Me.cmdBuildIt.Size = New System.Drawing.Size(129, 38)
        Me.cmdBuildIt.TabIndex = 6
        Me.cmdBuildIt.Text = "Build It!"
        Me.cmdBuildIt.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(306, 498)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(120, 38)
        Me.cmdExit.TabIndex = 7
        Me.cmdExit.Text = "Exit"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'frmFeatGen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(15.0!, 29.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(439, 548)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdBuildIt)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.frmProjTo)
        Me.Controls.Add(Me.lstFeatures)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtNumberOf)
        Me.Controls.Add(Me.Label3)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFeatGen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Feature Generator"
        Me.frmProjTo.ResumeLayout(False)
        Me.frmProjTo.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtNumberOf As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lstFeatures As System.Windows.Forms.ListBox
    Friend WithEvents frmProjTo As System.Windows.Forms.GroupBox
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents optOwnPln As System.Windows.Forms.RadioButton
    Friend WithEvents optSamePln As System.Windows.Forms.RadioButton
    Friend WithEvents optSameGrp As System.Windows.Forms.RadioButton
    Friend WithEvents optNewGrp As System.Windows.Forms.RadioButton
    Friend WithEvents cmdBuildIt As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
End Class
