Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents tvMed As System.Windows.Forms.TreeView
 
End Class
