' Stand-in for the VB runtime's GetObject: under Mono GetObject(, "X") can't attach to a running program,
' so this global module (it shadows Microsoft.VisualBasic.Interaction.GetObject for VB callers) hands back the
' stand-in CAD for that ProgId from CadCore's ComRegistry.
Public Module ComShim

    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        If String.IsNullOrEmpty([Class]) Then Return Microsoft.VisualBasic.Interaction.GetObject(PathName, [Class])
        Return CadStandIn.ComRegistry.Create([Class])
    End Function

End Module
