''' <summary>
''' Form class with no fields, methods or event handlers of its own.
''' </summary>
Public Class Form1

End Class
