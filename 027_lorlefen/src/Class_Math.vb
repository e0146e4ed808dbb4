''' <summary>
''' Holds no members, so nothing in it can be called.
''' </summary>
Public Class Class_Math


End Class
