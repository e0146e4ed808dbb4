' Holds shared settings for the program: base URL, API key, scale and a list of points.
Imports lorlefen
Namespace Global.MapState
    Module AppState
        Public BaseUrl As String
        Public Points As New List(Of Point3D)
        Public ApiKey As String
        Public Scale As Double
    End Module
End Namespace
