Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents UtilisationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label38 As System.Windows.Forms.Label
End Class
