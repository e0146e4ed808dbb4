''' <summary>
''' Declares the Form_msg class with no members or behaviour of its own.
''' </summary>
Public Class Form_msg

End Class
