' Builds a static map image URL from a projected centre, a pixel size and a ground scale, and
' downloads the image. BuildStaticMapUrl converts the view's lower-left and upper-right corners to
' latitude and longitude, limits the pixel size with ScaleToMax against MaxSide, and joins the
' values with resource strings. DownloadImage then fetches the image from the resulting URL.
Imports lorlefen
#Region "Imports"
Imports System.IO
Imports System.Net
#End Region

Namespace Global.MapImages
    Module StaticMap
        Public Center As Point3D
        Public Origin As Point3D
        Public Radius As Double
        Public Target As Point3D
        Public MarkerOffset As Point
        Public LabelOffset As Point
        ''' <summary>
        ''' Length in pixels that ScaleToMax gives the longer side.
        ''' </summary>
        Public MaxSide As Integer = 800
        Public ImageUrl As String
        Public LastImage As Image

        Public ShowLabels As Boolean = False
        Public ShowScale As Boolean = True
        Public UseProxy As Boolean = False
        Public ShowCopyright As Boolean = True

        Function BuildStaticMapUrl(ByVal mapSize As Size, ByVal mapCenter As Point3D, ByVal unitsPerPixel As Double) As String
            Dim converter As New gs2wg.Class1
            Dim lowerLeft As Point3D
            Dim upperRight As Point3D
            ' Each corner lies half the pixel size times unitsPerPixel from the centre; e.g.
            ' 400x300 at (1000,2000) with 2 units per pixel spans (600,1700) to (1400,2300).
            lowerLeft.X = mapCenter.X - mapSize.Width / 2 * unitsPerPixel
            lowerLeft.Y = mapCenter.Y - mapSize.Height / 2 * unitsPerPixel
            upperRight.X = mapCenter.X + mapSize.Width / 2 * unitsPerPixel
            upperRight.Y = mapCenter.Y + mapSize.Height / 2 * unitsPerPixel
            Dim southWest As GMap.NET.PointLatLng
            southWest.Lat = converter.latwgs(lowerLeft.X, lowerLeft.Y)
            southWest.Lng = converter.lonwgs(lowerLeft.X, lowerLeft.Y)
            Dim northEast As GMap.NET.PointLatLng
            northEast.Lat = converter.latwgs(upperRight.X, upperRight.Y)
            northEast.Lng = converter.lonwgs(upperRight.X, upperRight.Y)
            Dim imageSize As Size = ScaleToMax(mapSize)
            Return HostResources.ResourceStrings.GetString(171562) & southWest.Lng & HostResources.ResourceStrings.GetString(171816) & southWest.Lat & HostResources.ResourceStrings.GetString(171822) & northEast.Lng & HostResources.ResourceStrings.GetString(171828) & northEast.Lat & HostResources.ResourceStrings.GetString(171834) & imageSize.Width & HostResources.ResourceStrings.GetString(171856) & imageSize.Height & HostResources.ResourceStrings.GetString(171876)
        End Function
        Function ScaleToMax(ByVal original As Size) As Size
            Dim result As Size
            ' The longer side becomes MaxSide and the other keeps the ratio: 1200x600 gives
            ' 800x400, and a square takes the Else branch; 0x0 gives NaN, which CInt rejects with
            ' an OverflowException.
            If original.Width > original.Height Then
                result.Width = MaxSide
                result.Height = CInt(MaxSide * original.Height / original.Width)
            Else
                result.Height = MaxSide
                result.Width = CInt(MaxSide * original.Width / original.Height)
            End If
            Return result
        End Function
        Function DownloadImage(ByRef url As String) As Image
            Dim request As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(url)
            Dim response As System.Net.HttpWebResponse = request.GetResponse()
            Dim stream As Stream = New MemoryStream()
            Dim picture As Image
            Try
                response.GetResponseStream().CopyTo(stream)
                ' The copy is rewound so Image.FromStream reads from the first byte; the
                ' MemoryStream stays open, which the returned Image needs.
                stream.Position = 0
                picture = Image.FromStream(stream)
            Finally
                ' Closing the response in Finally releases the connection even when the bytes are
                ' not a valid image.
                response.Close()
            End Try

            Return picture
        End Function
    End Module
End Namespace
