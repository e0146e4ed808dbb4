''' <summary>
''' Declares the message form class, whose body here is empty.
''' </summary>
Public Class Form_msg

End Class
