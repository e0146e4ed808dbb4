Option Explicit On
Partial Public Class Form_msg
End Class
