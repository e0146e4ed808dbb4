' The field separator of the .lorlefen point list: the comma, so that the
' file reads back through the point import's AA,X,Y,Z,code layout.
Friend Module CommandeFromOpenE5

    Public Const Chr23 As String = ","

End Module
