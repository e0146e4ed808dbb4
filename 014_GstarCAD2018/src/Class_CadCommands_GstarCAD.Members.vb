' Names the connector's pieces use and no other piece declares: IndexAllEntities' names for the
' selection and entity lists (the same lists the other pieces fill, see Sub New), the circle division of the
' KML export, and the 2D vertex ReverseLines keeps.
Partial Public Class GstarCAD_2018x64_180626
    Partial Public Class Class_CadCommands_GstarCAD

        Private LayerList, UsedLayerList As List(Of mylayer)
        Private LwPolylineList As List(Of mylwPoliline)
        Private PointList As List(Of myPoint)
        Private Polyline3dList As List(Of my3dPolyline)
        Private LineList As List(Of myLine)
        Private TextList As List(Of myText)
        Private MTextList As List(Of myMText)
        Private CircleList As List(Of myCircle)
        Private Face3dList As List(Of my3dFace)

        ' The pieces' selection: one set, thisSelection1, whichever piece selects.
        Private ReadOnly Property EntityCollection As GcadVbaLib.GcadSelectionSet
            Get
                Return thisSelection1
            End Get
        End Property

    End Class
End Class

Friend Module Eselt
    ''' <summary>Number of segments a circle becomes in the KML export.</summary>
    Public mypolylinepont As Integer = 36
End Module

Namespace CadUtilities
    Public Module GeometryModule
        ''' <summary>A vertex; a value type, so that each one added to a list keeps its own coordinates.</summary>
        Public Structure Point2D
            Public X As Double
            Public Y As Double
        End Structure
    End Module
End Namespace
