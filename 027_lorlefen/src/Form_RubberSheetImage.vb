' The first commit opens this form from Form1.9's RubberSheetImage handler (which no menu item reaches) and holds
' none of its code: this is the plainest form that caller needs.
Public Class Form_RubberSheetImage
    Inherits System.Windows.Forms.Form
End Class
