''' <summary>
''' Form with two labels and an OK button, laid out in the designer.
''' </summary>
Public Class Form_msg

End Class
