Partial Class frmTubing
    Inherits System.Windows.Forms.Form

    Friend WithEvents ColAngle As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColXMeas As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColYMeas As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColZMeas As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColL As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColR As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabSylaDor As System.Windows.Forms.TabPage
    Friend WithEvents pnlSylaDor As System.Windows.Forms.Panel
    Friend WithEvents ImageListIco16 As System.Windows.Forms.ImageList
    Friend WithEvents ColDeltaX As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColDeltaY As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColDeltaZ As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColDeltaXYZ As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButExportData As System.Windows.Forms.Button
    Friend WithEvents LabProgress As System.Windows.Forms.Label
    Friend WithEvents TxtUnwrapLength As System.Windows.Forms.TextBox
    Friend WithEvents LabTotalLen As System.Windows.Forms.Label
    Friend WithEvents btnUsePWI As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents YBC2Excel As System.Windows.Forms.Button
    Protected WithEvents chkScan As System.Windows.Forms.CheckBox
    Friend WithEvents Twist As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColTwist As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColVMeas As System.Windows.Forms.ColumnHeader
    Friend WithEvents TxtPtoPLength_M As System.Windows.Forms.TextBox
    Friend WithEvents LabPtoPLen As System.Windows.Forms.Label
    Friend WithEvents TxtUnwrapLength_M As System.Windows.Forms.TextBox
    Friend WithEvents TxtPtoPLength As System.Windows.Forms.TextBox
    Friend WithEvents ColDeltaL As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColDeltaV As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColDeltaR As System.Windows.Forms.ColumnHeader
    Friend WithEvents ChkLTAOnly As System.Windows.Forms.CheckBox
    Friend WithEvents Tan1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Tan2 As System.Windows.Forms.ColumnHeader
End Class
