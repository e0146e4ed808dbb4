' Declares an empty nested class inside the same command container class.
Partial Public Class acad2025_x64
Partial Public Class Class_CadCommands
Public Class Class_SelectEntitesForKmlExport2

End Class

End Class
End Class
