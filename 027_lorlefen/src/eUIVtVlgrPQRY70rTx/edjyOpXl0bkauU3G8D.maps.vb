' Members of the global module that the map and image jobs use (gaps/lorlefen.md 1.2).
Namespace eUIVtVlgrPQRY70rTx
    Partial Module edjyOpXl0bkauU3G8D
        ''' <summary>Georeferencing (Form1.GeoreferenceImage): image points and true points, x,y per pair.</summary>
        Public em81HRs5XD As New List(Of Double)
        Public eJp14YnFlI As New List(Of Double)
        ''' <summary>The picked raster's bounding box (min, max), insertion point, size in pixels, file and scale.</summary>
        Public ehs1W3UFNX As Double()
        Public eE81pRh7dy As Double()
        Public e0i183tBU6 As Double()
        Public eEk1c6TGLa As Double
        Public eJ81Y4jJ29 As Double
        Public eu31UJEAHv As String = ""
        Public erh1ngBHNZ As Double
    End Module
End Namespace
