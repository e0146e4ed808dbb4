' Holds module-wide state (points, a scale, screen points, an image size limit, a URL, an image
' and four flags) and builds map image requests. GetBoxQuery turns a centre, a view size and a
' scale into two corners. It passes each corner through gs2wg.Class1 and stores the results as
' latitude and longitude. It then appends a pixel size from GetImageSize, which reads the shared
' MaxImageSize. DownloadImage fetches a URL and decodes the response body as an image.
Imports lorlefen
Namespace Global.Common
Module Globals
    Public PointA As GlobalState.GlobalModule.Point3D
    Public PointB As GlobalState.GlobalModule.Point3D
    Public ScaleValue As Double
    Public PointC As GlobalState.GlobalModule.Point3D
    Public StartScreenPoint As Point
    Public EndScreenPoint As Point
    Public MaxImageSize As Integer = 800
    Public CurrentUrl As String
    Public MapImage As Image
    Public Flag1 As Boolean = False
    Public Flag2 As Boolean = True
    Public Flag3 As Boolean = False
    Public Flag4 As Boolean = True

    ''' <summary>
    ''' Each corner lies half the view's width and height, times scale, from the centre; a 400 by
    ''' 300 view at scale 2 puts the corners 400 and 300 units either side. The invariant culture
    ''' keeps the decimal separator a dot, and BOX lists longitude before latitude.
    ''' </summary>
    Public Function GetBoxQuery(ByVal viewSize As System.Drawing.Size, ByVal center As GlobalState.GlobalModule.Point3D, ByVal scale As System.Double) As String
        Dim converter As gs2wg.Class1 = New gs2wg.Class1()

        Dim minCorner As GlobalState.GlobalModule.Point3D
        Dim maxCorner As GlobalState.GlobalModule.Point3D
        Dim minCornerWgs As GMap.NET.PointLatLng
        minCorner.X = center.X - (viewSize.Width / 2) * scale
        minCorner.Y = center.Y - (viewSize.Height / 2) * scale
        maxCorner.X = center.X + (viewSize.Width / 2) * scale
        maxCorner.Y = center.Y + (viewSize.Height / 2) * scale
        minCornerWgs.Lat = converter.latwgs(minCorner.X, minCorner.Y)
        minCornerWgs.Lng = converter.lonwgs(minCorner.X, minCorner.Y)
        Dim maxCornerWgs As GMap.NET.PointLatLng
        maxCornerWgs.Lat = converter.latwgs(maxCorner.X, maxCorner.Y)
        maxCornerWgs.Lng = converter.lonwgs(maxCorner.X, maxCorner.Y)
        Dim imageSize As System.Drawing.Size = GetImageSize(viewSize)

        Return "&BOX=" + minCornerWgs.Lng.ToString(System.Globalization.CultureInfo.InvariantCulture) + "," + minCornerWgs.Lat.ToString(System.Globalization.CultureInfo.InvariantCulture) + "," + maxCornerWgs.Lng.ToString(System.Globalization.CultureInfo.InvariantCulture) + "," + maxCornerWgs.Lat.ToString(System.Globalization.CultureInfo.InvariantCulture) + "&W=" + imageSize.Width.ToString + "&H=" + imageSize.Height.ToString + "&DPI=304.8"
    End Function
    ''' <summary>
    ''' The longer side becomes MaxImageSize and the other keeps the aspect ratio, rounded when
    ''' stored as an integer: 1000 by 600 gives 800 by 480, and square views take the second branch,
    ''' giving 800 by 800.
    ''' </summary>
    Public Function GetImageSize(ByVal viewSize As System.Drawing.Size) As System.Drawing.Size
        Dim result As System.Drawing.Size
        If viewSize.Width > viewSize.Height Then
            result.Width = MaxImageSize
            result.Height = MaxImageSize * viewSize.Height / viewSize.Width
            Return result
        End If
        result.Height = MaxImageSize
        result.Width = MaxImageSize * viewSize.Width / viewSize.Height
        Return result
    End Function
    Public Function DownloadImage(ByRef url As System.String) As System.Drawing.Image
        Dim request As System.Net.HttpWebRequest = System.Net.WebRequest.Create(url)
        Dim response As System.Net.HttpWebResponse = request.GetResponse
        Dim image As System.Drawing.Image
        ' The Finally closes the response even when decoding the stream throws.
        Try
            image = System.Drawing.Image.FromStream(response.GetResponseStream)
        Finally
            response.Close()
        End Try
        Return image
    End Function
End Module
End Namespace
