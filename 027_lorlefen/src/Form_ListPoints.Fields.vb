' The field separator of the .lorlefen point list: the comma, so that the
' file reads back through the point import's AA,X,Y,Z,code layout.
Friend Module PointListFormat

    Public Const FieldSeparator As String = ","

End Module
