' Downloads a map image of a rectangular area from the map web service, previews it in a picture
' box, and inserts it into the open drawing as a positioned raster. The area's corners are held in
' the shared wmsMinX/wmsMinY/wmsMaxX/wmsMaxY values. The corner picks fill them (or they are read
' on first show), and the insert and mosaic buttons read them. Each request converts the grid
' corners with transform_EGSA87_to_WGS84, sizes the image so its longer side is 1200 pixels,
' downloads it to a file, then stretches it to the area's aspect ratio before insertion. The
' mosaic button splits the area into a square grid of tiles and downloads and inserts each one in
' turn, with the downloads run on a background task and a stop checked between tiles.
Imports System.IO
Public Class Form_KtimaWms2

    ''' <summary>
    ''' Stop flag for the mosaic loop. It is cleared when a mosaic run starts, set by the stop
    ''' button and tested before each tile, so a stop takes effect only after the tile in progress
    ''' has been downloaded and inserted.
    ''' </summary>
    Dim Cancel_process_fotomosaic As Boolean

    ''' <summary>
    ''' Builds the request URL for one area given in grid coordinates; the mosaic loop calls it once
    ''' per tile. The two corners become the four bbox numbers, and the pixel size follows the
    ''' area's shape.
    ''' </summary>
    Public Function urlForKtimaImage(Xmin As Double, Ymin As Double, Xmax As Double, Ymax As Double) As String
        Dim KtimaUrl As String
        Dim LowerX_WGS84, LowerY_WGS84, HigherX_WGS84, HigherY_WGS84 As Double
        Dim DeltaXmap As Double

        ' The coordinate conversion and the X extent are computed only when ApplicationDevelopment
        ' is False.
        If ApplicationDevelopment Then
        Else

            Dim loCoordinates = New Class_coordinatesTransformation_GpsToolkit()

            Dim temp_koord1() As Double = {0.0, 0.0}
            Dim temp_koord2() As Double = {0.0, 0.0}

            ' Each call returns a two-element array, and both elements of each corner are used in
            ' the bbox below.
            temp_koord1 = loCoordinates.transform_EGSA87_to_WGS84(Xmin, Ymin)
            temp_koord2 = loCoordinates.transform_EGSA87_to_WGS84(Xmax, Ymax)

            LowerX_WGS84 = temp_koord1(0)
            LowerY_WGS84 = temp_koord1(1)
            HigherX_WGS84 = temp_koord2(0)
            HigherY_WGS84 = temp_koord2(1)

            DeltaXmap = Xmax - Xmin ' Διαφορά Xmax- Xmin
        End If

        Dim DeltaYmap As Double = Ymax - Ymin ' Διαφορά Ymax- Ymin

        Dim width, height As Integer
        ' The longer side of the area gets 1200 pixels and the other side is scaled in proportion.
        ' For example, a 300 by 200 area gives width 1200 and height 200 / 300 * 1200 = 800, while
        ' a square area takes the Else branch and gets 1200 by 1200. Assigning the Double result
        ' to an Integer rounds it to a whole pixel count.
        If DeltaXmap > DeltaYmap Then
            width = 1200
            height = DeltaYmap / DeltaXmap * width
        Else
            height = 1200
            width = DeltaXmap / DeltaYmap * height
        End If

        ' The bbox lists element 1 of each transformed pair before element 0, written with a
        ' decimal point whatever the thread culture that the Load handler sets.
        KtimaUrl = "https://gis.ktimanet.gr/wms/ktbasemap/default.aspx?language=ell&bbox=" + LowerY_WGS84.ToString(Globalization.CultureInfo.InvariantCulture) + "," + LowerX_WGS84.ToString(Globalization.CultureInfo.InvariantCulture) + "," + HigherY_WGS84.ToString(Globalization.CultureInfo.InvariantCulture) + "," + HigherX_WGS84.ToString(Globalization.CultureInfo.InvariantCulture) + "&width=" + CStr(width) + "&height=" + CStr(height)

        Return KtimaUrl
    End Function

    ''' <summary>
    ''' Stretches a downloaded tile to the area's aspect ratio and inserts it as a raster with its
    ''' lower-left corner at (Xmin, Ymin). Returns False when no drawing connection is available or
    ''' when any step throws, such as on a missing or unreadable image file, and True once the
    ''' raster is added.
    ''' </summary>
    Public Function insertImageToCad(imgSavePath As String, Xmin As Double, Ymin As Double, Xmax As Double, Ymax As Double) As Boolean
        Try
            Dim AcadDocOpen As Boolean = cadCommands.connect2Cad()
            If AcadDocOpen = False Then
                ShowMessage(FormsEx.FormsEx.LicenseFormClosedMessage, "")
                Return False
            End If
            Dim DeltaXmap As Double = Xmax - Xmin ' Διαφορά Xmax- Xmin
            Dim DeltaYmap As Double = Ymax - Ymin ' Διαφορά Ymax- Ymin
            Dim AXDivBY As Double = DeltaXmap / DeltaYmap ' Πηλίκο Διαφορά Xmax- Xmin προς  Διαφορά Ymax- Ymin 
            ' Image.FromFile keeps the file open until the image is disposed, so bmp_An must be
            ' disposed before the resized copy is saved back over the same path.
            Dim bmp_An = System.Drawing.Image.FromFile(imgSavePath)
            Dim Width As Integer = bmp_An.Width
            Dim Height As Integer = bmp_An.Height
            Dim Xoro As Double = Width / Height
            ' The width is kept and the height is recomputed from the area ratio. A 1200 by 900
            ' image for a 300 by 200 area gives a ratio of 1.5 and a new height of 1200 / 1.5 =
            ' 800, so the pixels match the area's proportions.
            Dim newHeight As Integer = Width / AXDivBY
            Dim sizeImage As System.Drawing.Size
            sizeImage.Height = newHeight
            sizeImage.Width = Width
            Dim resizedImage = CadastralTools.CadastralHelpers.ResizeImage(bmp_An, sizeImage)
            bmp_An.Dispose()
            resizedImage.Save(imgSavePath, Imaging.ImageFormat.Jpeg)
            resizedImage.Dispose()
            Dim scalePNG As Double
            ' The scale passed to AddRaster comes from Distance between the two lower corners
            ' (Xmin, Ymin) and (Xmax, Ymin), so it depends only on the area's X side.
            scalePNG = Distance(Xmin, Ymin, Xmax, Ymin)
            ' The insertion point is the lower-left corner of the area, with Z set to 0.
            Dim insertionPoint As Double() = {Xmin, Ymin, 0.0}
            cadCommands.AddRaster(imgSavePath, insertionPoint, scalePNG, 0)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs on the Shown event, which comes after the Load handler has set the thread culture. Only
    ''' when ApplicationDevelopment is True does it fill the text boxes from the shared bounds,
    ''' download the image for those bounds and show the form maximized; otherwise it does nothing.
    ''' </summary>
    Private Sub Form_KtimaWms2_load(sender As Object, e As EventArgs) Handles Me.Shown

        If ApplicationDevelopment Then
            Try
                ' The text assignment converts the Doubles with the thread culture, so the boxes
                ' show a comma as the decimal separator.
                TB_Xmin.Text = wmsMinX
                TB_Xmax.Text = wmsMaxX
                TB_Ymin.Text = wmsMinY
                TB_Ymax.Text = wmsMaxY

                Dim LowerX_WGS84, LowerY_WGS84, HigherX_WGS84, HigherY_WGS84 As Double

                Dim loCOordinates = New Class_coordinatesTransformation_GpsToolkit()

                Dim temp_koord1() As Double = {0.0, 0.0}
                Dim temp_koord2() As Double = {0.0, 0.0}

                ' Repeats the conversion, sizing and URL steps of urlForKtimaImage inline, here
                ' for the stored bounds.
                temp_koord1 = loCOordinates.transform_EGSA87_to_WGS84(wmsMinX, wmsMinY)
                LowerX_WGS84 = temp_koord1(0)
                LowerY_WGS84 = temp_koord1(1)

                temp_koord2 = loCOordinates.transform_EGSA87_to_WGS84(wmsMaxX, wmsMaxY)
                HigherX_WGS84 = temp_koord2(0)
                HigherY_WGS84 = temp_koord2(1)

                Dim DeltaXmap As Double = wmsMaxX - wmsMinX ' Διαφορά Xmax- Xmin
                Dim DeltaYmap As Double = wmsMaxY - wmsMinY ' Διαφορά Ymax- Ymin

                Dim width, height As Integer
                If DeltaXmap > DeltaYmap Then
                    width = 1200
                    height = DeltaYmap / DeltaXmap * width
                Else
                    height = 1200
                    width = DeltaXmap / DeltaYmap * height
                End If

                Dim KtimaUrl As String = "https://gis.ktimanet.gr/wms/ktbasemap/default.aspx?language=ell&bbox=" + LowerY_WGS84.ToString(Globalization.CultureInfo.InvariantCulture) + "," + LowerX_WGS84.ToString(Globalization.CultureInfo.InvariantCulture) + "," + HigherY_WGS84.ToString(Globalization.CultureInfo.InvariantCulture) + "," + HigherX_WGS84.ToString(Globalization.CultureInfo.InvariantCulture) + "&width=" + CStr(width) + "&height=" + CStr(height)

                ' The image goes to a fixed file name in a subfolder of My Documents, which is
                ' created on first use, so each new download overwrites the previous preview.
                Dim userDocPath1 As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                userDocPath1 = Path.Combine(userDocPath1, "Ktimatologio_Map_Image")
                If Not Directory.Exists(userDocPath1) Then Directory.CreateDirectory(userDocPath1)
                Dim imgSavePath As String = userDocPath1 & "\originalKtimaWmsImage.jpeg"

                ' DownloadFile blocks the UI thread until the whole image has arrived.
                Dim loImageDownloader As Net.WebClient = New Net.WebClient()
                loImageDownloader.DownloadFile(KtimaUrl, imgSavePath)
                loImageDownloader.Dispose()

                PbKtimaImage.ImageLocation = imgSavePath

                ' Selects the first tile-count option so the mosaic button has a count to read.
                CB_Fotomosaic.SelectedIndex = 0

                Me.WindowState = FormWindowState.Maximized
                Me.Show()
                Me.Focus()

            Catch ex As Exception
                ' On any failure the shared bounds are reset to zero, shown as zero in the boxes
                ' and the preview is cleared, which leaves a zero-sized area for the insert and
                ' mosaic buttons.
                wmsMinX = 0.0
                wmsMaxX = 0.0
                wmsMinY = 0.0
                wmsMaxY = 0.0

                TB_Xmin.Text = wmsMinX
                TB_Xmax.Text = wmsMaxX
                TB_Ymin.Text = wmsMinY
                TB_Ymax.Text = wmsMaxY

                PbKtimaImage.Image = Nothing
            End Try
        Else

        End If
    End Sub

    ''' <summary>
    ''' Inserts the previewed image into the drawing for the stored area. It works only when
    ''' ApplicationDevelopment is False and closes the form on success.
    ''' </summary>
    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        If ApplicationDevelopment Then
        Else
            Try
                Dim AcadDocOpen As Boolean = cadCommands.connect2Cad()
                If AcadDocOpen = False Then
                    ShowMessage(FormsEx.FormsEx.LicenseFormClosedMessage, "")
                    Me.Show()
                    Exit Sub
                End If

                ' The JPEG is written to the drawing's folder under a name starting with Image_,
                ' which keeps it apart from the preview file in My Documents that the next
                ' download overwrites.
                Dim drawingPath As String = cadCommands.myCadPath()
                Dim overwriteImage As Boolean = True
                Dim imgSavePath As String = Nothing
                Dim fileName As String
                getDateTimeString(fileName)
                fileName = "Image_" & fileName & ".jpg"
                imgSavePath = drawingPath & "\" & fileName

                ' Copying into a new Bitmap gives an image object that this code owns and
                ' disposes, separate from the one the picture box holds. If the picture box has no
                ' image, this throws and the catch below reports it.
                Dim oBmp = New System.Drawing.Bitmap(PbKtimaImage.Image)
                oBmp.Save(imgSavePath, Imaging.ImageFormat.Jpeg)
                oBmp.Dispose()

                ' These are the same stretch-and-insert steps as insertImageToCad, using the
                ' shared bounds instead of parameters.
                Dim DeltaXmap As Double = wmsMaxX - wmsMinX ' Διαφορά Xmax- Xmin
                Dim DeltaYmap As Double = wmsMaxY - wmsMinY ' Διαφορά Ymax- Ymin
                Dim AXDivBY As Double = DeltaXmap / DeltaYmap
                Dim bmp_An = System.Drawing.Image.FromFile(imgSavePath)
                Dim Width As Integer = bmp_An.Width
                Dim Height As Integer = bmp_An.Height
                Dim Xoro As Double = Width / Height
                Dim newHeight As Integer = Width / AXDivBY
                Dim sizeImage As System.Drawing.Size
                sizeImage.Height = newHeight
                sizeImage.Width = Width
                Dim resized = CadastralTools.CadastralHelpers.ResizeImage(bmp_An, sizeImage)
                bmp_An.Dispose()
                resized.Save(imgSavePath, Imaging.ImageFormat.Jpeg)
                resized.Dispose()
                Dim scalePNG As Double = Distance(wmsMinX, wmsMinY, wmsMaxX, wmsMinY)
                Dim insertionPoint As Double() = {wmsMinX, wmsMinY, 0.0}
                cadCommands.AddRaster(imgSavePath, insertionPoint, scalePNG, 0)

                ShowMessage("Image inserted into the drawing!", "")
                Me.Close()

            Catch ex As Exception
                ' Every failure in this block, whatever its cause, shows this same message.
                ShowMessage("Please Select Current View in Autocad!", "")
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick an area in the drawing, checks that it lies within fixed coordinate
    ''' ranges, stores it sorted as the shared bounds and downloads its preview image. It works only
    ''' when ApplicationDevelopment is False.
    ''' </summary>
    Private Sub CalcAndDwl_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click

        If ApplicationDevelopment Then
        Else
            Try
                ' The form is hidden while the drawing takes the two picks; the range-check exits
                ' and the successful download show it again.
                Me.Hide()

                Dim AcadDocOpen As Boolean = cadCommands.connect2Cad()
                If AcadDocOpen = False Then
                    ShowMessage(FormsEx.FormsEx.LicenseFormClosedMessage, "")
                    Me.Show()
                    Exit Sub
                End If

                Try
                    ' GetCorner is given the first point as its base. If either pick throws, the
                    ' handler returns at once, leaving the bounds and text boxes as they were.
                    List_coordinates_EGSA87 = cadCommands.GetPoint("Select first corner of area:")
                    List_coordinates2_EGSA87 = cadCommands.GetCorner(List_coordinates_EGSA87, "Select opposite corner:")
                Catch ex As Exception
                    Exit Sub
                End Try

                '' Sort coordinates
                Dim SortedXS As New List(Of Double), SortedYS As New List(Of Double)

                Dim X1, Y1, X2, Y2 As Double

                ' Rounding to three decimals happens before the range checks and the sort, so the
                ' stored bounds carry at most three decimals.
                X1 = Math.Round(List_coordinates_EGSA87(0), 3)
                Y1 = Math.Round(List_coordinates_EGSA87(1), 3)
                X2 = Math.Round(List_coordinates2_EGSA87(0), 3)
                Y2 = Math.Round(List_coordinates2_EGSA87(1), 3)

                ' Each corner must have X from 80000 to 1050000 and Y from 3760000 to 4660000,
                ' bounds included. The first failing test resets the shared bounds to zero, clears
                ' the preview and shows the form again. A corner at X = 79999.9 fails even when
                ' the other corner is inside.
                If X1 < 80000.0 Or X1 > 1050000.0 Then
                    ShowMessage("Μακριά Από Την Περιοχή Της Ελλάδος!!!", "Περιοχή Εντελώς Εκτός Ελλάδος")

                    wmsMinX = 0.0
                    wmsMaxX = 0.0
                    wmsMinY = 0.0
                    wmsMaxY = 0.0

                    TB_Xmin.Text = wmsMinX
                    TB_Xmax.Text = wmsMaxX
                    TB_Ymin.Text = wmsMinY
                    TB_Ymax.Text = wmsMaxY

                    PbKtimaImage.Image = Nothing
                    Me.Show()

                    Exit Sub

                ElseIf X2 < 80000.0 Or X2 > 1050000.0 Then
                    ShowMessage("Μακριά Από Την Περιοχή Της Ελλάδος!!!", "Περιοχή Εντελώς Εκτός Ελλάδος")

                    wmsMinX = 0.0
                    wmsMaxX = 0.0
                    wmsMinY = 0.0
                    wmsMaxY = 0.0

                    TB_Xmin.Text = wmsMinX
                    TB_Xmax.Text = wmsMaxX
                    TB_Ymin.Text = wmsMinY
                    TB_Ymax.Text = wmsMaxY

                    PbKtimaImage.Image = Nothing
                    Me.Show()

                    Exit Sub
                End If

                If Y1 < 3760000.0 Or Y1 > 4660000.0 Then
                    ShowMessage("Μακριά Από Την Περιοχή Της Ελλάδος!!!", "Περιοχή Εντελώς Εκτός Ελλάδος")

                    wmsMinX = 0.0
                    wmsMaxX = 0.0
                    wmsMinY = 0.0
                    wmsMaxY = 0.0

                    TB_Xmin.Text = wmsMinX
                    TB_Xmax.Text = wmsMaxX
                    TB_Ymin.Text = wmsMinY
                    TB_Ymax.Text = wmsMaxY

                    PbKtimaImage.Image = Nothing
                    Me.Show()

                    Exit Sub
                ElseIf Y2 < 3760000.0 Or Y2 > 4660000.0 Then
                    ShowMessage("Μακριά Από Την Περιοχή Της Ελλάδος!!!", "Περιοχή Εντελώς Εκτός Ελλάδος")
                    wmsMinX = 0.0
                    wmsMaxX = 0.0
                    wmsMinY = 0.0
                    wmsMaxY = 0.0

                    TB_Xmin.Text = wmsMinX
                    TB_Xmax.Text = wmsMaxX
                    TB_Ymin.Text = wmsMinY
                    TB_Ymax.Text = wmsMaxY

                    PbKtimaImage.Image = Nothing
                    Me.Show()

                    Exit Sub
                End If

                ' Sorting each pair separately makes the result independent of which corners were
                ' picked. Picks (500200, 4200100) and (500000, 4200400) give min (500000, 4200100)
                ' and max (500200, 4200400).
                SortedXS.Add(X1)
                SortedXS.Add(X2)

                SortedYS.Add(Y1)
                SortedYS.Add(Y2)

                SortedXS.Sort()
                SortedYS.Sort()

                wmsMinX = SortedXS(0)
                wmsMinY = SortedYS(0)
                wmsMaxX = SortedXS(1)
                wmsMaxY = SortedYS(1)

                TB_Xmin.Text = wmsMinX
                TB_Xmax.Text = wmsMaxX
                TB_Ymin.Text = wmsMinY
                TB_Ymax.Text = wmsMaxY

                '' Calculating and Downloading Ktimatologio Image

                If True Then
                    ' From here the download repeats the Shown handler's steps for the new bounds.
                    Dim LowerX_WGS84, LowerY_WGS84, HigherX_WGS84, HigherY_WGS84 As Double

                    Dim loCOordinates = New Class_coordinatesTransformation_GpsToolkit()

                    Dim temp_koord1() As Double = {0.0, 0.0}
                    Dim temp_koord2() As Double = {0.0, 0.0}

                    temp_koord1 = loCOordinates.transform_EGSA87_to_WGS84(wmsMinX, wmsMinY)
                    LowerX_WGS84 = temp_koord1(0)
                    LowerY_WGS84 = temp_koord1(1)

                    temp_koord2 = loCOordinates.transform_EGSA87_to_WGS84(wmsMaxX, wmsMaxY)
                    HigherX_WGS84 = temp_koord2(0)
                    HigherY_WGS84 = temp_koord2(1)

                    Dim DeltaXmap As Double = wmsMaxX - wmsMinX ' Διαφορά Xmax- Xmin
                    Dim DeltaYmap As Double = wmsMaxY - wmsMinY ' Διαφορά Ymax- Ymin

                    Dim width, height As Integer
                    If DeltaXmap > DeltaYmap Then
                        width = 1200
                        height = DeltaYmap / DeltaXmap * width
                    Else
                        height = 1200
                        width = DeltaXmap / DeltaYmap * height
                    End If

                    Dim KtimaUrl As String = "https://gis.ktimanet.gr/wms/ktbasemap/default.aspx?language=ell&bbox=" + LowerY_WGS84.ToString(Globalization.CultureInfo.InvariantCulture) + "," + LowerX_WGS84.ToString(Globalization.CultureInfo.InvariantCulture) + "," + HigherY_WGS84.ToString(Globalization.CultureInfo.InvariantCulture) + "," + HigherX_WGS84.ToString(Globalization.CultureInfo.InvariantCulture) + "&width=" + CStr(width) + "&height=" + CStr(height)

                    Dim userDocPath1 As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                    userDocPath1 = Path.Combine(userDocPath1, "Ktimatologio_Map_Image")
                    If Not Directory.Exists(userDocPath1) Then Directory.CreateDirectory(userDocPath1)
                    Dim imgSavePath As String = userDocPath1 & "\originalKtimaWmsImage.jpeg"

                    Dim loImageDownloader As Net.WebClient = New Net.WebClient()
                    loImageDownloader.DownloadFile(KtimaUrl, imgSavePath)
                    loImageDownloader.Dispose()

                    ' This overwrites the preview file in My Documents; the insert button later
                    ' saves a copy from the picture box into the drawing's folder.
                    PbKtimaImage.ImageLocation = imgSavePath

                    Me.Show()
                End If
            Catch ex As Exception
                ' Any exception, including a failed download, zeroes the shared bounds and clears
                ' the preview.
                wmsMinX = 0.0
                wmsMaxX = 0.0
                wmsMinY = 0.0
                wmsMaxY = 0.0

                TB_Xmin.Text = wmsMinX
                TB_Xmax.Text = wmsMaxX
                TB_Ymin.Text = wmsMinY
                TB_Ymax.Text = wmsMaxY

                PbKtimaImage.Image = Nothing
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Runs on Load, before the Shown handler. It installs a copy of the current culture, with "."
    ''' for digit grouping and "," for decimals, as both the formatting and UI culture of this
    ''' thread. It also hides the mosaic progress controls until a run starts.
    ''' </summary>
    Private Sub Form_KtimaWms_Fotomosaico_load(sender As Object, e As EventArgs) Handles Me.Load
        Dim cInfo As System.Globalization.CultureInfo = CType(System.Globalization.CultureInfo.CurrentCulture.Clone(), System.Globalization.CultureInfo)
        cInfo.NumberFormat.NumberGroupSeparator = "."
        cInfo.NumberFormat.NumberDecimalSeparator = ","
        System.Threading.Thread.CurrentThread.CurrentCulture = cInfo
        System.Threading.Thread.CurrentThread.CurrentUICulture = cInfo
        LabelImportFotoMosaic.Hide()
        Btn_StopFotomosaic.Hide()
        PBImportFotoMosaic.Hide()
    End Sub

    ''' <summary>
    ''' Blocking download of one URL to one file; the mosaic loop runs it on a pool thread through
    ''' Task.Run.
    ''' </summary>
    Public Sub GetImageFromKtimatologio(url As String, save_path As String)
        Dim loImageDownloader As Net.WebClient = New Net.WebClient()
        loImageDownloader.DownloadFile(url, save_path)
        loImageDownloader.Dispose()
    End Sub

    ''' <summary>
    ''' Splits the stored area into an n by n grid, where n is the square root of the chosen count
    ''' rounded to a whole number. For each tile it builds a URL, downloads the image to the
    ''' drawing's folder, previews it and inserts it into the drawing.
    ''' </summary>
    Private Async Sub ToolStripButton_Fotomosaiko_Click(sender As Object, e As EventArgs) Handles ToolStripButton_Fotomosaiko.Click

        Try

            Cancel_process_fotomosaic = False

            LabelImportFotoMosaic.Show()
            Btn_StopFotomosaic.Show()
            PBImportFotoMosaic.Show()

            ' The combo text is converted implicitly to Integer; text that is not a number throws
            ' and lands in the outer catch.
            Dim aotomoz As Integer = CB_Fotomosaic.Text
            Dim PlatosKtima As Double = wmsMaxX - wmsMinX
            Dim YpsosKtima As Double = wmsMaxY - wmsMinY
            Dim minPlatosXYpsosKtima As Double = Math.Min(PlatosKtima, YpsosKtima)
            ' The smaller side of the area must be at least ten times the square root of the
            ' count. With a count of 9, both sides must be at least 30 coordinate units, otherwise
            ' the run stops with a message before any download.
            If minPlatosXYpsosKtima < (Math.Sqrt(aotomoz) * 10) Then
                ShowMessage("Δεν Βρέθηκαν Αεροφωτογραφίες!!", "Δεν Βρέθηκαν Αεροφωτογραφίες")
                LabelImportFotoMosaic.Hide()
                Btn_StopFotomosaic.Hide()
                PBImportFotoMosaic.Hide()
                Exit Sub
            End If

            ' Math.Round makes n whole, so a count of 9 gives n = 3 and 9 tiles, and a count of 10
            ' also gives n = 3 and 9 tiles. Tile size is the area's size divided by n; for
            ' example, a 600 by 300 area with n = 3 gives 200 by 100 tiles.
            Dim newNumber As Integer = Math.Round(Math.Sqrt(aotomoz))
            Dim PlatosimeroOryf As Double = PlatosKtima / newNumber
            Dim YpsosimeroOryf As Double = YpsosKtima / newNumber

            Dim counter As Integer = 1

            ' Rows j run upward from the bottom edge and columns i rightward from the left edge,
            ' so counter numbers the tiles row by row, starting at the lower-left.
            For j As Integer = 0 To newNumber - 1 Step 1
                For i As Integer = 0 To newNumber - 1 Step 1

                    If Cancel_process_fotomosaic Then
                        ShowMessage("Ο Χρήστης Ακύρωσε!!", "")
                        LabelImportFotoMosaic.Hide()
                        Btn_StopFotomosaic.Hide()
                        PBImportFotoMosaic.Hide()
                        Exit Sub
                    End If

                    ' Tile corners are offsets from the area's lower-left. With 200 by 100 tiles,
                    ' i = 1 and j = 2 cover Xmin + 200 to Xmin + 400 and Ymin + 200 to Ymin + 300.
                    Dim newXmin As Double = wmsMinX + i * PlatosimeroOryf
                    Dim newYmin As Double = wmsMinY + j * YpsosimeroOryf
                    Dim newXmax As Double = newXmin + PlatosimeroOryf
                    Dim newYmax As Double = newYmin + YpsosimeroOryf

                    Dim newKtimaUrl As String = urlForKtimaImage(newXmin, newYmin, newXmax, newYmax)
                    Dim savePathImage As String = Nothing

                    ' Each tile file goes into the drawing's folder with the counter in its name,
                    ' so tiles from one run have distinct names even if the time text repeats.
                    Dim temp_folder_path As String = CStr(cadCommands.myCadPath())
                    Dim fileName As String
                    getDateTimeString(fileName)
                    fileName = "Ktima_Fotomoz" & CStr(counter) & "_" & fileName & ".jpg"
                    savePathImage = temp_folder_path & "\" & fileName

                    LabelImportFotoMosaic.Text = "Kατέβασμα εικόνας... " + CStr(counter) + " από " + CStr(aotomoz)

                    counter = counter + 1

                    ' Awaiting the download on a pool thread keeps the form responsive, so the
                    ' stop button's click can run between tiles. The code after Await resumes on
                    ' the UI thread, where it updates controls and the drawing.
                    Await Task.Run(Sub() GetImageFromKtimatologio(newKtimaUrl, savePathImage))

                    ' A failure while setting the preview is ignored, and the tile is still
                    ' inserted.
                    Try
                        PbKtimaImage.ImageLocation = savePathImage
                    Catch exo As Exception
                    End Try

                    ' insertImageToCad reshapes the tile file in place and adds it at the tile's
                    ' lower-left corner. Its Boolean result is not checked, so a tile that fails
                    ' to insert does not stop the loop.
                    insertImageToCad(savePathImage, newXmin, newYmin, newXmax, newYmax)

                Next

            Next

            LabelImportFotoMosaic.Hide()
            Btn_StopFotomosaic.Hide()
            PBImportFotoMosaic.Hide()
            ShowMessage("PROCESS COMPELTED!!!", "")

        Catch ex As Exception
            ' Any exception in the run, such as a failed download or a non-numeric count, ends
            ' with this message and hides the progress controls. Tiles already inserted stay in
            ' the drawing.
            ShowMessage("Database Error!", "")
            LabelImportFotoMosaic.Hide()
            Btn_StopFotomosaic.Hide()
            PBImportFotoMosaic.Hide()

        End Try

    End Sub

    ''' <summary>
    ''' Only sets the flag; the running mosaic loop notices it before its next tile.
    ''' </summary>
    Private Sub Btn_StopFotomosaic_Click(sender As Object, e As EventArgs) Handles Btn_StopFotomosaic.Click
        Cancel_process_fotomosaic = True
    End Sub

    ''' <summary>
    ''' Brings the form to the front and gives it focus whenever the pointer enters it.
    ''' </summary>
    Private Sub Form_KtimaWms2_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter
        Me.Activate()
        Me.Focus()
    End Sub

End Class
