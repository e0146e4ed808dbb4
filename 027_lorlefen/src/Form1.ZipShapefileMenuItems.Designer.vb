Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents ΔημιουργείαZIPΑρχείουΓιαΚΗΔToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ΕισαγωγήShapefileshpΔασικούΧάρτηΣτοCadToolStripMenuItem As ToolStripMenuItem
End Class
