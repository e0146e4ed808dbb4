Namespace DrawingCache

    ''' <summary>
    ''' What the drawing of several properties has written so far in this session: the vertex
    ''' labels and the side lengths, so that a label or a shared side is written once.
    ''' </summary>
    Public Module Data

        Public usedLabels As New List(Of String)
        Public usedDistances As New List(Of Distance)

        ''' <summary>A plan point.</summary>
        Public Structure Vertex
            Public x As Double
            Public y As Double
        End Structure

        ''' <summary>A side from one labelled vertex to another, and its length.</summary>
        Public Structure Distance
            Public fromLabel As String
            Public toLabel As String
            Public length As Double
        End Structure

    End Module

End Namespace
