' The form that Form1.ImagesAndMapView.vb's RubberSheetImage handler (which no menu item reaches) opens. It has no code of
' its own: this is the plainest form that caller needs.
Public Class Form_RubberSheetImage
    Inherits System.Windows.Forms.Form
End Class
