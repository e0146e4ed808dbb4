' Imports the map view currently shown in the browser into a CAD drawing as a positioned and
' rotated raster image. The map's corner bounds are read from the browser as text and turned into
' X/Y values by _wg2gs. The browser area is then captured to a JPEG, and the image height is
' rescaled to match the aspect of those values. A rotation angle is taken from the top edge before
' the image is handed to cadCommands.AddRaster. A second routine stores the same extent in
' GlobalModule, and the toolbar handler keeps the form on top while the import runs.
Imports System.Drawing.Imaging
Imports System.Globalization
Imports GeoPoint = lorlefen.FormsEx.FormsEx.GeoPoint
Imports XYZ = lorlefen.FormsEx.FormsEx.PlanePoint

Partial Public Class Form_GoogleMap_2
    Inherits System.Windows.Forms.Form

    Async Function ImportCurrentViewToCad() As Task
        Dim enUS As CultureInfo
        ' The current culture is cloned with "." as the decimal separator and no group separator,
        ' so the split coordinate text converts the same way on any system locale. The change
        ' stays on the thread after the method returns.
        enUS = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        enUS.NumberFormat.NumberGroupSeparator = ""
        enUS.NumberFormat.NumberDecimalSeparator = "."
        System.Threading.Thread.CurrentThread.CurrentCulture = enUS
        System.Threading.Thread.CurrentThread.CurrentUICulture = enUS
        Try
            Dim coordinate As String
            coordinate = Await webCommands.getMapBounds(Me.MapBrowser)
            ' Four "@"-separated fields are expected: bottom-left, then top-right, each with Y
            ' first. Fewer fields throw, and the error goes on to the caller.
            Dim listStr As String() = coordinate.Split("@")

            Dim bottomLeft As GeoPoint
            bottomLeft.Y = listStr(0)
            bottomLeft.X = listStr(1)

            Dim topRight As GeoPoint
            topRight.Y = listStr(2)
            topRight.X = listStr(3)

            Dim topLeft As GeoPoint
            ' The third corner is built from the top-right Y and the bottom-left X, so the bounds
            ' are treated as an axis-aligned box.
            topLeft.Y = topRight.Y
            topLeft.X = bottomLeft.X

            Dim dx1 As XYZ '左下角经纬度转屏幕坐标
            Dim dy1 As XYZ '右上角经纬度转屏幕坐标
            Dim dx2 As XYZ '左上角经纬度转屏幕坐标
            dx1.X = _wg2gs.xegsa(bottomLeft.X, bottomLeft.Y)
            dx1.Y = _wg2gs.yegsa(bottomLeft.X, bottomLeft.Y)
            dy1.X = _wg2gs.xegsa(topRight.X, topRight.Y)
            dy1.Y = _wg2gs.yegsa(topRight.X, topRight.Y)
            dx2.X = _wg2gs.xegsa(topLeft.X, topLeft.Y)
            dx2.Y = _wg2gs.yegsa(topLeft.X, topLeft.Y)

            Dim connected As Boolean
            connected = cadCommands.connect2Cad()

            ' Throwing after the message makes the click handler's catch report the import as
            ' failed, and no screenshot is taken.
            If connected = False Then
                ShowMessage(saveOffMessage, "")
                Me.Show()
                Throw New InvalidOperationException(saveOffMessage)
            End If

            Dim imgPath As String
            imgPath = newImage
            Dim isKeepTile As Boolean
            isKeepTile = True

            Dim dest_path As String = Nothing         '保存截图
            Dim MapBrowser_Image As String
            ' getDateTimeString fills the variable passed to it, and the result becomes the file
            ' name inside the newImage folder.
            getDateTimeString(MapBrowser_Image)
            MapBrowser_Image += ".jpg"
            dest_path = imgPath + "\" + MapBrowser_Image

            Dim buttomLeftSnap As Bitmap
            buttomLeftSnap = New Bitmap(MapBrowser.ClientRectangle.Width, MapBrowser.ClientRectangle.Height)
            Dim graphics As Graphics = Graphics.FromImage(buttomLeftSnap)
            ' CopyFromScreen reads whatever is drawn on screen over the browser, so the form must
            ' be visible and in front, which the click handler ensures with TopMost.
            graphics.CopyFromScreen(MapBrowser.PointToScreen(New Point(0, 0)), New Point(0, 0), New Size(MapBrowser.Width, MapBrowser.Height))
            buttomLeftSnap.Save(dest_path, ImageFormat.Jpeg)
            graphics.Dispose()
            buttomLeftSnap.Dispose()

            Dim wPixel_DIST_x As Double
            Dim wPixel_DIST_y As Double
            Dim dx_dy_rate As Double

            wPixel_DIST_x = dx2.X - dy1.X              '计算屏幕距离
            wPixel_DIST_y = dx1.Y - dx2.Y
            ' Example: an X span of 400 and a Y span of 300 give a rate of 1.333.
            dx_dy_rate = wPixel_DIST_x / wPixel_DIST_y    '计算像素比例

            Dim picImg As Image
            picImg = Image.FromFile(dest_path)        '根据比例调整截图
            Dim img_width, img_hight As Integer
            img_width = picImg.Width
            img_hight = picImg.Height
            Dim img_rate As Double = img_width / img_hight

            ' Width is kept and height is derived from the rate. For a 1000-pixel-wide capture at
            ' rate 1.333, height = Round(1000 / 1.333) = 750, so the raster's aspect matches the
            ' converted extent.
            Dim img_hight_temp As Integer = CInt(Math.Round(img_width / dx_dy_rate))

            Dim szImg As System.Drawing.Size
            szImg.Height = img_hight_temp
            szImg.Width = img_width

            Dim moImg As Image = GetThumbImage(picImg, szImg)
            ' Image.FromFile keeps the file locked until disposal, so the source must be released
            ' before the resized image overwrites the same path.
            picImg.Dispose()
            moImg.Save(dest_path, ImageFormat.Jpeg)
            moImg.Dispose()

            Dim curCenter_mid_dist, curAngle As Double
            ' The top edge length is passed as the image width, and the bottom-left corner is the
            ' insertion point with Z set to 0.
            curCenter_mid_dist = DistanceAngle.Dist(dx2.X, dx2.Y, dy1.X, dy1.Y)
            Dim newDxy As Double() = New Double(2) {}
            newDxy(0) = dx1.X
            newDxy(1) = dx1.Y
            newDxy(2) = 0

            Dim deltaX As Double = dx2.X - dy1.X
            Dim deltaY As Double = Math.Abs(dx2.Y - dy1.Y)
            Dim lineDist As Double = Math.Sqrt((dy1.X - dx2.X) ^ 2 + (dy1.Y - dx2.Y) ^ 2)
            ' Example: a top-left corner at (0,10) and a top-right corner at (100,0) give 10 /
            ' 100.5 ≈ 0.0995, and Asin returns about 0.0997 radians.
            Dim angleCos As Double = Math.Round(deltaY / lineDist, 15)
            ' The sign follows the top edge's direction: a top-left point above the top-right one
            ' turns the raster clockwise (negative), below it counterclockwise, and equal heights
            ' give no rotation.
            If dx2.Y - dy1.Y > 0 Then
                curAngle = -Math.Asin(angleCos)
            ElseIf dx2.Y - dy1.Y < 0 Then
                curAngle = Math.Asin(angleCos)
            Else
                curAngle = 0
            End If

            Dim execText As Object
            execText = cadCommands.AddRaster(dest_path, newDxy, curCenter_mid_dist, curAngle)
        Catch ex As Exception
            ' Rethrowing passes every failure to the caller unchanged.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Repeats the corner conversion and stores the X and Y spans as TileWidth and TileHeight.
    ''' Errors are swallowed, so on failure the globals keep their previous values. As an Async Sub
    ''' it cannot be awaited, and the values appear only after the bounds query completes.
    ''' </summary>
    Public Async Sub calculate_gmap_Dx_Dy_MapViewArea(webControl1 As CefSharp.WinForms.ChromiumWebBrowser)
        Try
            Dim coordinate As String
            coordinate = Await webCommands.getMapBounds(Me.MapBrowser)
            Dim listStr As String() = coordinate.Split("@")

            Dim bottomLeft As GeoPoint
            bottomLeft.Y = listStr(0)
            bottomLeft.X = listStr(1)

            Dim topRight As GeoPoint
            topRight.Y = listStr(2)
            topRight.X = listStr(3)

            Dim topLeft As GeoPoint
            topLeft.Y = topRight.Y
            topLeft.X = bottomLeft.X

            Dim dx1 As XYZ '左下角经纬度转屏幕坐标
            Dim dy1 As XYZ '右上角经纬度转屏幕坐标
            Dim dx2 As XYZ '左上角经纬度转屏幕坐标
            dx1.X = _wg2gs.xegsa(bottomLeft.X, bottomLeft.Y)
            dx1.Y = _wg2gs.yegsa(bottomLeft.X, bottomLeft.Y)
            dy1.X = _wg2gs.xegsa(topRight.X, topRight.Y)
            dy1.Y = _wg2gs.yegsa(topRight.X, topRight.Y)
            dx2.X = _wg2gs.xegsa(topLeft.X, topLeft.Y)
            dx2.Y = _wg2gs.yegsa(topLeft.X, topLeft.Y)

            GlobalState.GlobalModule.TileWidth = dx2.X - dy1.X
            GlobalState.GlobalModule.TileHeight = dx1.Y - dx2.Y
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sets the same numeric culture, then raises the form so the screen capture sees the map
    ''' rather than overlapping windows. TopMost is cleared on both the success and failure paths
    ''' before a message is shown.
    ''' </summary>
    Private Async Sub TSBtn_ImportCurrentView_Click(sender As Object, e As EventArgs) Handles TSBtn_ImportCurrentView.Click
        Dim enUS As CultureInfo
        enUS = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        enUS.NumberFormat.NumberGroupSeparator = ""
        enUS.NumberFormat.NumberDecimalSeparator = "."
        System.Threading.Thread.CurrentThread.CurrentCulture = enUS
        System.Threading.Thread.CurrentThread.CurrentUICulture = enUS

        Try
            Me.TopMost = True
            Me.BringToFront()
            Await ImportCurrentViewToCad()
            Me.TopMost = False
            ShowMessage("图片导入完成", "")
        Catch ex As Exception
            ShowMessage("图片导入出现异常", "")
            Me.TopMost = False
        End Try

    End Sub

End Class
