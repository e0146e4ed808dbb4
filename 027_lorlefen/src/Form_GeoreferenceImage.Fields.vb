' Fields and helper of Form_GeoreferenceImage that its code uses and no other file declares,
' written from their uses. The picked pairs and the image's properties
' come from the global module, where Form1.GeoreferenceImage stores them before opening the form.
Imports System.Globalization

Partial Public Class Form_GeoreferenceImage
    ' Image points (start) and true points (end), x,y per pair, as the handler picked them.
    Private ControlPoints_ImageToGcp As List(Of Double) = GlobalState.GlobalModule.GeorefImagePoints
    Private DATUM_Image As List(Of Double) = GlobalState.GlobalModule.GeorefTruePoints
    ' The image's bounding box in the drawing (min and max corner), its size in pixels and its file.
    Private RealCoords_gcp_cornersOfImageToGeoref As Double() = GlobalState.GlobalModule.RasterMinPoint
    Private CornersOfImageToGeoref As Double() = GlobalState.GlobalModule.RasterMaxPoint
    Private WIDTH_Image As Double = GlobalState.GlobalModule.RasterWidth
    Private HEIGHT_Image As Double = GlobalState.GlobalModule.RasterHeight
    Private image_transformed_DEFAULTcrop As String = GlobalState.GlobalModule.RasterPath

    Private ControlPointsInNewImage As New List(Of Double)
    Private ControlPointsSeparatorsOfImageGeoref As New List(Of Double)
    Private CoordsOfImageToGeoref As New List(Of Double)
    Private CoordsOfTransformedControlPoints As New List(Of Double)
    Private CornersOfGeorefImageControlPoints As New List(Of Double)
    Private CornersOfTransformedImage As New List(Of Double)
    Private TransformedCoordsOfImageToGeoref As New List(Of Double)
    Private TransformedImageControlPoints As New List(Of Double)
    Private SMALLER_image_WIDTH_Transformed As Integer
    Private SMALLER_image_HEIGHT_Transformed As Integer
    Private imageToTransform As Bitmap
    Private transformedImage As Bitmap
    Private filename_Transformed_image As String
    Private afinikos_or_omoiotitas As Boolean
    Private canceled As Boolean
    Private cultureEN As New CultureInfo("en-US")

    Private Sub update_Progress_Bar(value As String, message As String)
        ToolStripStatusLabel1.Text = message
    End Sub
End Class
