' Fields of Form_Tools that its code uses: the tab it opens on, the point
' it acts on, and how the line reaches the CAD.
Partial Public Class Form_Tools

    ''' <summary>Which tab the palette shows; kept for the next time it opens.</summary>
    Friend Enum FastToolsActionType
        MapInfo
        DrawLine
        ScriptForm
        AutogeneratePoints
    End Enum
    Friend Shared fastToolsAction As FastToolsActionType

    ''' <summary>The point last picked in the drawing (EGSA87).</summary>
    Friend Shared coords As CadastralTools.CadastralHelpers.SurveyPoint

    ''' <summary>DxfImportCad: the line is written to a DXF and inserted; otherwise it is drawn directly.</summary>
    Friend Enum CadSoftwareType
        DxfImportCad
    End Enum
    Private cadSoftware As CadSoftwareType

End Class
