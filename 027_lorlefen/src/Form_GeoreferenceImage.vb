''' <summary>
''' Georeferences a raster image from control-point pairs, using either of two fitting classes from
''' Class_metasximatismoi2, afinikos or omoiotitas. Point data live in shared lists outside this
''' form, such as ControlPoints_ImageToGcp, DATUM_Image and the corner lists. Each is a flat x,y,x,y
''' sequence where indexes 2k and 2k+1 form one point. Shown fills the grid,
''' Btn_calculate_parameters and the radio buttons show RMS and residuals, and
''' Btn_epilogi_tmimatos_eikonas turns a rectangle picked in the drawing into image coordinates.
''' Btn_georef_image starts a BackgroundWorker whose DoWork resamples image_transformed_DEFAULTcrop
''' into a TIFF and adds it to the drawing, and RunWorkerCompleted reports the outcome and closes
''' the form.
''' </summary>
Public Class Form_GeoreferenceImage
    Dim Instance_afinikos As New Class_metasximatismoi.afinikos
    ''' <summary>
    ''' Stays False until Shown has built the grid, so the radio-button handlers do nothing while
    ''' the form loads; once it is True, any Checked change recomputes the residual columns.
    ''' </summary>
    Dim check_if_RB_changes_Value As Boolean = False
    Dim dx_dy_list As New List(Of Double)
    Dim image_WIDTH_Transformed As Integer
    Dim image_HEIGHT_Transformed As Integer
    Structure georefpoint
        Dim Xstr As Double
        Dim Ystr As Double
        Dim Xend As Double
        Dim Yend As Double
        Dim dx As Double
        Dim dy As Double
    End Structure
    Structure ImagePoint
        Dim imgX As Double
        Dim imgY As Double
        Dim datumX As Double
        Dim datumY As Double
    End Structure

    ''' <summary>
    ''' Clears the shared crop lists so a rectangle picked in an earlier session does not carry into
    ''' this one.
    ''' </summary>
    Private Sub Form_GeoreferenceImage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CoordsOfImageToGeoref.Clear()
        TransformedCoordsOfImageToGeoref.Clear()
    End Sub

    Private Sub Btn_georef_image_Click(sender As Object, e As EventArgs) Handles Btn_georef_image.Click
#Disable Warning
        ' Resets the shared flag that FormClosing sets, so a value left from an earlier close does
        ' not stop the new run at its first pixel.
        canceled = False

        Bt_cancel.Enabled = True
        Btn_calculate_parameters.Enabled = False
        Btn_epilogi_tmimatos_eikonas.Enabled = False
        Btn_georef_image.Enabled = False

        ' The choice is copied into the shared flag before the worker starts; DoWork's resampling
        ' step branches on this flag, while its control-point step reads RB_afinikos directly.
        If RB_afinikos.Checked Then
            afinikos_or_omoiotitas = True
        Else
            afinikos_or_omoiotitas = False
        End If
        SaveFileDialog1.Title = "Ορισμός ονομασίας αρχείου.tif"
        ' Clearing the name first means an empty name after the dialog can only come from a
        ' dismissed dialog, not from a previous run.
        SaveFileDialog1.FileName = ""
        SaveFileDialog1.Filter = "Αρχείο γεωαναφοράς (.tif)|*.tif|All Files (*.*)|*.*"
        SaveFileDialog1.ShowDialog(Me)
        If SaveFileDialog1.FileName = "" Then
            ' No file chosen: the buttons are restored to their state before the click and nothing
            ' is started.
            Bt_cancel.Enabled = False
            Btn_calculate_parameters.Enabled = True
            Btn_epilogi_tmimatos_eikonas.Enabled = True
            Btn_georef_image.Enabled = True
            Exit Sub
        Else
            filename_Transformed_image = SaveFileDialog1.FileName
        End If
        ' Progress and cancellation must be enabled before RunWorkerAsync; Bt_cancel relies on
        ' cancellation support through CancelAsync.
        BackgroundWorker_GeorefImage.WorkerReportsProgress = True
        BackgroundWorker_GeorefImage.WorkerSupportsCancellation = True
        BackgroundWorker_GeorefImage.RunWorkerAsync()
#Enable Warning
    End Sub

    Private Sub GroupBox4_Enter(sender As Object, e As EventArgs) Handles GroupBox4.Enter
    End Sub
    ''' <summary>
    ''' Builds the seven-column grid, with one row per control-point pair, from the two shared
    ''' lists; the dx and dy columns stay empty until a parameter calculation fills them.
    ''' </summary>
    Private Sub Form_GeoreferenceImage_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
#Disable Warning
        check_if_RB_changes_Value = True
        DataGridView1.BackgroundColor = Control.DefaultBackColor 'Assigning the color of the form to the Grid.
        DataGridView1.RowHeadersVisible = False
        Dim index As Integer
        With DataGridView1
            .ColumnCount = 7 'Assigning the column count

            .Columns.Item(0).HeaderCell.Value = "Ζεύγος Σημείου"
            .Columns.Item(1).HeaderCell.Value = "Xstart"
            .Columns.Item(2).HeaderCell.Value = "Ystart"
            .Columns.Item(3).HeaderCell.Value = "Xend"
            .Columns.Item(4).HeaderCell.Value = "Yend"
            .Columns.Item(5).HeaderCell.Value = "dx"
            .Columns.Item(6).HeaderCell.Value = "dy"

        End With

        ' Xstart, Ystart, XEnd , Yend, DX, DY,
        ' Adding a row to our grid and setting its values
        DataGridView1.Rows.Add(ControlPoints_ImageToGcp.Count \ 2)
        ' index walks the even positions (0, 2, 4, …); index / 2 is exact for even numbers, so
        ' index 4 addresses row 2, and (index + 2) / 2 labels it pair 3.
        For index = 0 To ControlPoints_ImageToGcp.Count - 1 Step 2

            DataGridView1.Rows(index / 2).Cells(0).Value = (index + 2) / 2
            ' ControlPoints_ImageToGcp supplies the start x,y and DATUM_Image the end x,y; both
            ' use the same layout, so one index reaches both halves of a pair.
            DataGridView1.Rows(index / 2).Cells(1).Value = Math.Round(ControlPoints_ImageToGcp(index), 3).ToString(cultureEN)
            DataGridView1.Rows(index / 2).Cells(2).Value = Math.Round(ControlPoints_ImageToGcp(index + 1), 3).ToString(cultureEN)
            DataGridView1.Rows(index / 2).Cells(3).Value = Math.Round(DATUM_Image(index), 3).ToString(cultureEN)
            DataGridView1.Rows(index / 2).Cells(4).Value = Math.Round(DATUM_Image(index + 1), 3).ToString(cultureEN)
        Next
        ' Four values mean only two pairs. In that case omoiotitas is forced and afinikos is
        ' disabled. Because the flag is already True, checking the radio button runs
        ' RB_omoitotitas_CheckedChanged, which fills RMS and dx/dy at once.
        If ControlPoints_ImageToGcp.Count = 4 Then
            RB_omoitotitas.Checked = True
            RB_afinikos.Enabled = False
        End If
#Enable Warning
    End Sub

    ''' <summary>
    ''' Fits the selected class to the start points (ControlPoints_ImageToGcp) and end points
    ''' (DATUM_Image), then reads Xrms_, Yrms_ and dx_dy_ only after the parameter call. It shows
    ''' the RMS values in the labels and the residuals in grid columns 5 and 6.
    ''' </summary>
    Private Sub Btn_calculate_parameters_Click(sender As Object, e As EventArgs) Handles Btn_calculate_parameters.Click
#Disable Warning
        If RB_afinikos.Checked Then
            Dim Instance_afinikos As New Class_metasximatismoi2.afinikos
            ' The order of these calls follows the same pattern used everywhere in this form:
            ' start list, end list, then the parameter calculation.
            Instance_afinikos.StartCoordsCalculation(ControlPoints_ImageToGcp)
            Instance_afinikos.EndCoordsCalculation(DATUM_Image)
            Instance_afinikos.calculate_parameters()
            Dim dx_dy As New List(Of Double)
            Dim Xrms As Double = Instance_afinikos.Xrms_
            Dim Yrms As Double = Instance_afinikos.Yrms_
            dx_dy = Instance_afinikos.dx_dy_

            LB_XRMS.Text = "X-rms: " & Math.Round(Xrms, 3).ToString(cultureEN)
            LB_YRMS.Text = "Y-rms: " & Math.Round(Yrms, 3).ToString(cultureEN)
            Dim index2 As Integer
            ' dx_dy_ is read as dx,dy per pair, in the same order as the grid rows, so index2 / 2
            ' is the row: index2 = 6 fills row 3.
            For index2 = 0 To dx_dy.Count - 1 Step 2
                DataGridView1.Rows(index2 / 2).Cells(5).Value = Math.Round(dx_dy(index2), 3).ToString(cultureEN)
                DataGridView1.Rows(index2 / 2).Cells(6).Value = Math.Round(dx_dy(index2 + 1), 3).ToString(cultureEN)
            Next
        End If

        ' This is a separate If rather than Else; since only one radio button can be checked, only
        ' one block runs.
        If RB_omoitotitas.Checked Then
            ' This class's method is spelled calculate_parameteres, unlike afinikos'
            ' calculate_parameters.
            Dim Instance_omoiotitas As New Class_metasximatismoi2.omoiotitas
            Instance_omoiotitas.StartCoordsCalculation(ControlPoints_ImageToGcp)
            Instance_omoiotitas.EndCoordsCalculation(DATUM_Image)
            Instance_omoiotitas.calculate_parameteres()
            Dim dx_dy As New List(Of Double)
            Dim Xrms As Double = Instance_omoiotitas.Xrms_
            Dim Yrms As Double = Instance_omoiotitas.Yrms_
            dx_dy = Instance_omoiotitas.dx_dy_

            LB_XRMS.Text = "X-rms: " & Math.Round(Xrms, 3).ToString(cultureEN)
            LB_YRMS.Text = "Y-rms: " & Math.Round(Yrms, 3).ToString(cultureEN)
            Dim index2 As Integer
            For index2 = 0 To dx_dy.Count - 1 Step 2
                DataGridView1.Rows(index2 / 2).Cells(5).Value = Math.Round(dx_dy(index2), 3).ToString(cultureEN)
                DataGridView1.Rows(index2 / 2).Cells(6).Value = Math.Round(dx_dy(index2 + 1), 3).ToString(cultureEN)
            Next
        End If
        ' The crop and georeference buttons become available only after a calculation has run from
        ' this button.
        Btn_epilogi_tmimatos_eikonas.Enabled = True
        Btn_georef_image.Enabled = True
#Enable Warning
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both for the button being unchecked and for the one being checked; the
    ''' inner Checked test makes only the newly selected method recompute the RMS and residuals.
    ''' </summary>
    Private Sub RB_afinikos_CheckedChanged(sender As Object, e As EventArgs) Handles RB_afinikos.CheckedChanged
#Disable Warning
        If check_if_RB_changes_Value = True Then
            If RB_afinikos.Checked Then
                Dim Instance_afinikos As New Class_metasximatismoi2.afinikos
                Instance_afinikos.StartCoordsCalculation(ControlPoints_ImageToGcp)
                Instance_afinikos.EndCoordsCalculation(DATUM_Image)
                Instance_afinikos.calculate_parameters()
                Dim dx_dy As New List(Of Double)
                Dim Xrms As Double = Instance_afinikos.Xrms_
                Dim Yrms As Double = Instance_afinikos.Yrms_
                dx_dy = Instance_afinikos.dx_dy_

                LB_XRMS.Text = "X-rms: " & Math.Round(Xrms, 3).ToString(cultureEN)
                LB_YRMS.Text = "Y-rms: " & Math.Round(Yrms, 3).ToString(cultureEN)
                Dim index2 As Integer
                For index2 = 0 To dx_dy.Count - 1 Step 2
                    DataGridView1.Rows(index2 / 2).Cells(5).Value = Math.Round(dx_dy(index2), 3).ToString(cultureEN)
                    DataGridView1.Rows(index2 / 2).Cells(6).Value = Math.Round(dx_dy(index2 + 1), 3).ToString(cultureEN)
                Next
            End If
        End If
#Enable Warning
    End Sub

    ''' <summary>
    ''' Same recomputation as above for omoiotitas; when Shown forces this button for two pairs,
    ''' this handler fills the grid's dx/dy columns.
    ''' </summary>
    Private Sub RB_omoitotitas_CheckedChanged(sender As Object, e As EventArgs) Handles RB_omoitotitas.CheckedChanged
#Disable Warning
        If check_if_RB_changes_Value = True Then
            If RB_omoitotitas.Checked Then
                Dim Instance_omoiotitas As New Class_metasximatismoi2.omoiotitas
                Instance_omoiotitas.StartCoordsCalculation(ControlPoints_ImageToGcp)
                Instance_omoiotitas.EndCoordsCalculation(DATUM_Image)
                Instance_omoiotitas.calculate_parameteres()
                Dim dx_dy As New List(Of Double)
                Dim Xrms As Double = Instance_omoiotitas.Xrms_
                Dim Yrms As Double = Instance_omoiotitas.Yrms_
                dx_dy = Instance_omoiotitas.dx_dy_

                LB_XRMS.Text = "X-rms: " & Math.Round(Xrms, 3).ToString(cultureEN)
                LB_YRMS.Text = "Y-rms: " & Math.Round(Yrms, 3).ToString(cultureEN)
                Dim index2 As Integer
                For index2 = 0 To dx_dy.Count - 1 Step 2
                    DataGridView1.Rows(index2 / 2).Cells(5).Value = Math.Round(dx_dy(index2), 3).ToString(cultureEN)
                    DataGridView1.Rows(index2 / 2).Cells(6).Value = Math.Round(dx_dy(index2 + 1), 3).ToString(cultureEN)
                Next
            End If
        End If
#Enable Warning
    End Sub

    ''' <summary>
    ''' Resamples by inverse mapping. It fits afinikos from output-image points to source points,
    ''' then for each output pixel looks up one source pixel. StopSub is ByVal, so its value is
    ''' fixed at the call; when True, the first pixel shows a message and returns.
    ''' </summary>
    Public Sub createGeoredMapAfinikos(ByVal TransformedImageControlPointsSub As List(Of Double), ByVal GeorefImage_controlPointsImageSub As List(Of Double), ByVal imageToTransform As Bitmap, ByRef transformedImage As Bitmap, ByVal transformedIamgeheightSub As Integer, ByVal transformedIamgeWidthSub As Integer, ByVal StopSub As Boolean)
#Disable Warning
        Dim Instance_metasximatismoi_afinikos As New Class_metasximatismoi2.afinikos()
        Instance_metasximatismoi_afinikos.StartCoordsCalculation(TransformedImageControlPointsSub)
        Instance_metasximatismoi_afinikos.EndCoordsCalculation(GeorefImage_controlPointsImageSub)
        Instance_metasximatismoi_afinikos.calculate_parameters()
        Dim ypsos As Integer
        Dim mikos As Integer
        Dim ypsos2 As Integer
        ' The outer loop runs over output rows and the inner loop over columns, so mikos is x and
        ' ypsos is y in the fitted coordinate system.
        For ypsos = 0 To transformedIamgeheightSub - 1
            For mikos = 0 To transformedIamgeWidthSub - 1
                If StopSub = True Then
                    MsgBox("Ακυρώθηκε η εκτέλεση")
                    Exit Sub
                End If
                Dim CoordsToTransform As New List(Of Double)
                Dim TransformedCoords As New List(Of Double)
                CoordsToTransform.Add(mikos)
                CoordsToTransform.Add(ypsos)
                Instance_metasximatismoi_afinikos.CoordsToTransform(CoordsToTransform)
                Instance_metasximatismoi_afinikos.calculate_transformed_coords()
                Instance_metasximatismoi_afinikos.TransformedCoords(TransformedCoords)
                ' Assigning a Double to Integer rounds to the nearest whole number, with halves
                ' going to even: 3.6 gives 4 and 2.5 gives 2. This is nearest-neighbour sampling.
                Dim i As Integer = TransformedCoords(0)
                Dim j As Integer = TransformedCoords(1)
                ' The fitted y grows upward, but Bitmap rows count from the top, so y is flipped:
                ' with HEIGHT_Image = 100, j = 0 reads row 99.
                Dim j_inYxis_from_top_left_corner As Integer = HEIGHT_Image - 1 - j
                ' Source positions outside WIDTH_Image × HEIGHT_Image are skipped, so those output
                ' pixels keep whatever the bitmap already holds.
                If i < 0 Or i > WIDTH_Image - 1 Then
                    Continue For
                End If
                If j_inYxis_from_top_left_corner < 0 Or j_inYxis_from_top_left_corner > HEIGHT_Image - 1 Then
                    Continue For
                End If
                ' The output row is flipped the same way, so ypsos = 0 writes the bitmap's last
                ' row.
                ypsos2 = transformedIamgeheightSub - 1 - ypsos
                transformedImage.SetPixel(mikos, ypsos2, imageToTransform.GetPixel(i, j_inYxis_from_top_left_corner))
            Next
        Next
#Enable Warning
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It maps the control points into source-pixel coordinates and
    ''' finds the bounding box of the image's footprint in DATUM_Image space. It then sizes a new
    ''' bitmap to that box, fits a mapping from new pixels back to source pixels and resamples.
    ''' Finally it saves the TIFF and adds it to the drawing.
    ''' </summary>
    Private Sub BackgroundWorker_GeorefImage_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker_GeorefImage.DoWork
#Disable Warning
        CornersOfTransformedImage.Clear()
        CornersOfGeorefImageControlPoints.Clear()
        CoordsOfTransformedControlPoints.Clear()
        TransformedImageControlPoints.Clear()
        CornersOfTransformedImage.Clear()
        ControlPointsSeparatorsOfImageGeoref.Clear()
        ControlPointsInNewImage.Clear()

        ' Builds the real-coordinate corners in the order (x0,y0), (x0,y1), (x1,y1), (x1,y0),
        ' where 0 comes from RealCoords_gcp_cornersOfImageToGeoref and 1 from
        ' CornersOfImageToGeoref.
        CornersOfTransformedImage.Add(RealCoords_gcp_cornersOfImageToGeoref(0))
        CornersOfTransformedImage.Add(RealCoords_gcp_cornersOfImageToGeoref(1))
        CornersOfTransformedImage.Add(RealCoords_gcp_cornersOfImageToGeoref(0))
        CornersOfTransformedImage.Add(CornersOfImageToGeoref(1))
        CornersOfTransformedImage.Add(CornersOfImageToGeoref(0))
        CornersOfTransformedImage.Add(CornersOfImageToGeoref(1))
        CornersOfTransformedImage.Add(CornersOfImageToGeoref(0))
        CornersOfTransformedImage.Add(RealCoords_gcp_cornersOfImageToGeoref(1))

        'Οι γωνίες του αρχικού χάρτη στη νέα εικόνα
        CornersOfGeorefImageControlPoints.Add(0)
        CornersOfGeorefImageControlPoints.Add(0)
        CornersOfGeorefImageControlPoints.Add(0)
        CornersOfGeorefImageControlPoints.Add(HEIGHT_Image)
        CornersOfGeorefImageControlPoints.Add(WIDTH_Image)
        CornersOfGeorefImageControlPoints.Add(HEIGHT_Image)
        CornersOfGeorefImageControlPoints.Add(WIDTH_Image)
        CornersOfGeorefImageControlPoints.Add(0)

        If CornersOfTransformedImage.Count = 2 Then
            Dim TransformedResultOfCorners As New List(Of String)
            Dim Instance_omoiotitas_transformedImage As New Class_metasximatismoi2.omoiotitas
            Instance_omoiotitas_transformedImage.amesosMetasximatismos(CornersOfTransformedImage, CornersOfGeorefImageControlPoints, ControlPoints_ImageToGcp, CoordsOfTransformedControlPoints, TransformedResultOfCorners)
        End If
        ' After the eight Adds this list holds 8 values, so this branch is taken. It fits afinikos
        ' from real corners to pixel corners and maps ControlPoints_ImageToGcp into
        ' CoordsOfTransformedControlPoints.
        If CornersOfTransformedImage.Count > 3 Then
            Dim TransformedResultOfCorners2 As New List(Of String)
            Dim Instance_afinikos_transformedImage As New Class_metasximatismoi2.afinikos
            Instance_afinikos_transformedImage.amesosMetasximatismos(CornersOfTransformedImage, CornersOfGeorefImageControlPoints, ControlPoints_ImageToGcp, CoordsOfTransformedControlPoints, TransformedResultOfCorners2)
        End If

        Dim index As Integer
        For index = 0 To CoordsOfTransformedControlPoints.Count - 1
            ' Each mapped coordinate is rounded to a whole pixel but stays a Double in the list;
            ' CInt rounds halves to even, so 12.5 becomes 12 and 12.51 becomes 13.
            CoordsOfTransformedControlPoints(index) = CInt(CoordsOfTransformedControlPoints(index))
        Next

        'Υπολογισμός ύψους και πλάτους της προς τελική εικόνας
        Dim TransformedResultOfImageControlPoints As New List(Of String)
        If RB_afinikos.Checked Then
            Dim Instance_afinikos_transformedImageControlPoints As New Class_metasximatismoi2.afinikos
            Instance_afinikos_transformedImageControlPoints.amesosMetasximatismos(ControlPoints_ImageToGcp, DATUM_Image, CornersOfTransformedImage, TransformedImageControlPoints, TransformedResultOfImageControlPoints)
        Else
            Dim Instance_omoiotitas_transformedImageControlPoints As New Class_metasximatismoi2.omoiotitas

            Instance_omoiotitas_transformedImageControlPoints.amesosMetasximatismos(ControlPoints_ImageToGcp, DATUM_Image, CornersOfTransformedImage, TransformedImageControlPoints, TransformedResultOfImageControlPoints)

        End If

        Dim x_originalImage As New List(Of Double)
        Dim y_originalImage As New List(Of Double)
        Dim CoordsOfTransformedControlPointsORIGINAL As New List(Of Double)
        ' Sorting the four x values and the four y values separately gives the axis-aligned
        ' bounding box, with the minimum at index 0 and the maximum at index 3: xs 48, 10, 50, 12
        ' give the range 10..50.
        x_originalImage.Add(TransformedImageControlPoints(0))
        x_originalImage.Add(TransformedImageControlPoints(2))
        x_originalImage.Add(TransformedImageControlPoints(4))
        x_originalImage.Add(TransformedImageControlPoints(6))
        x_originalImage.Sort()

        y_originalImage.Add(TransformedImageControlPoints(1))
        y_originalImage.Add(TransformedImageControlPoints(3))
        y_originalImage.Add(TransformedImageControlPoints(5))
        y_originalImage.Add(TransformedImageControlPoints(7))
        y_originalImage.Sort()

        ' The array has bounds 0..2; only the minimum x and y are set, and the result is later
        ' passed to cadCommands.AddRaster.
        Dim CornersOfOriginalImage(2) As Double
        CornersOfOriginalImage(0) = x_originalImage(0)
        CornersOfOriginalImage(1) = y_originalImage(0)

        ' The bounding-box corners are listed in the same min/max order as the pixel corners,
        ' (min,min), (min,max), (max,max), (max,min), so the two lists pair up.
        CoordsOfTransformedControlPointsORIGINAL.Add(x_originalImage(0))
        CoordsOfTransformedControlPointsORIGINAL.Add(y_originalImage(0))
        CoordsOfTransformedControlPointsORIGINAL.Add(x_originalImage(0))
        CoordsOfTransformedControlPointsORIGINAL.Add(y_originalImage(3))
        CoordsOfTransformedControlPointsORIGINAL.Add(x_originalImage(3))
        CoordsOfTransformedControlPointsORIGINAL.Add(y_originalImage(3))
        CoordsOfTransformedControlPointsORIGINAL.Add(x_originalImage(3))
        CoordsOfTransformedControlPointsORIGINAL.Add(y_originalImage(0))

        ' The output width is fixed at WIDTH_Image, and the height keeps the box's aspect ratio.
        ' For example, width 800, length_x 400 and length_y 250 give a height of 500. If length_x
        ' is 0, the division gives Infinity and CInt throws, which ends the worker with an error.
        Dim length_x As Double = Math.Abs(x_originalImage(3) - x_originalImage(0))
        Dim length_y As Double = Math.Abs(y_originalImage(3) - y_originalImage(0))
        SMALLER_image_WIDTH_Transformed = CInt(WIDTH_Image)
        SMALLER_image_HEIGHT_Transformed = CInt(SMALLER_image_WIDTH_Transformed * length_y / length_x)

        ' These are the output bitmap's pixel corners, in the same order as the bounding-box
        ' corners above.
        Dim CornersOfNewImage As New List(Of Double)
        CornersOfNewImage.Add(0)
        CornersOfNewImage.Add(0)
        CornersOfNewImage.Add(0)
        CornersOfNewImage.Add(SMALLER_image_HEIGHT_Transformed)
        CornersOfNewImage.Add(SMALLER_image_WIDTH_Transformed)
        CornersOfNewImage.Add(SMALLER_image_HEIGHT_Transformed)
        CornersOfNewImage.Add(SMALLER_image_WIDTH_Transformed)
        CornersOfNewImage.Add(0)

        Dim Instance_afinikos_originalImage_to_transformedImage As New Class_metasximatismoi2.afinikos()
        Dim TransformedResultOforiginalImage = New List(Of String)
        ' Fits afinikos from the bounding box to the output pixel corners and applies it to
        ' DATUM_Image. ControlPointsInNewImage then holds each control point's position in the
        ' output bitmap.
        Instance_afinikos_originalImage_to_transformedImage.amesosMetasximatismos(CoordsOfTransformedControlPointsORIGINAL, CornersOfNewImage, DATUM_Image, ControlPointsInNewImage, TransformedResultOforiginalImage)

        'Δημιουργία νέα εικόνα με τα προηγούμενα στοιχεία
        transformedImage = New Bitmap(SMALLER_image_WIDTH_Transformed, SMALLER_image_HEIGHT_Transformed)
        ' The source pixels are read from a copy of image_transformed_DEFAULTcrop held in the
        ' shared imageToTransform.
        imageToTransform = New Bitmap(image_transformed_DEFAULTcrop)

        'Filling image with black
        Dim g As Graphics = Graphics.FromImage(transformedImage)
        Dim brush As New SolidBrush(System.Drawing.Color.Black)
        g.FillRectangle(brush, 0, 0, transformedImage.Width, transformedImage.Height)
        brush.Dispose()
        g.Dispose()


        ' Fits the chosen class from output-pixel positions to source-pixel positions
        ' (CoordsOfTransformedControlPoints). Each output pixel is looked up once, so the result
        ' has no gaps.
        If afinikos_or_omoiotitas = True Then
            Dim Instance_afinikos_transformedImage_to_originalImage As New Class_metasximatismoi2.afinikos
            Instance_afinikos_transformedImage_to_originalImage.StartCoordsCalculation(ControlPointsInNewImage)
            Instance_afinikos_transformedImage_to_originalImage.EndCoordsCalculation(CoordsOfTransformedControlPoints)
            Instance_afinikos_transformedImage_to_originalImage.calculate_parameters()
            Dim ypsos As Integer
            Dim mikos As Integer
            Dim ypsos2 As Integer
            For ypsos = 0 To SMALLER_image_HEIGHT_Transformed - 1
                For mikos = 0 To SMALLER_image_WIDTH_Transformed - 1

                    Dim CoordsToTransform As New List(Of Double)
                    Dim TransformedCoords As New List(Of Double)
                    CoordsToTransform.Add(mikos)
                    CoordsToTransform.Add(ypsos)
                    Instance_afinikos_transformedImage_to_originalImage.CoordsToTransform(CoordsToTransform)
                    Instance_afinikos_transformedImage_to_originalImage.calculate_transformed_coords()
                    Instance_afinikos_transformedImage_to_originalImage.TransformedCoords(TransformedCoords)
                    Dim i As Integer = TransformedCoords(0)
                    Dim j As Integer = TransformedCoords(1)
                    ' This uses the same rounding, upward-y flip and bounds test as
                    ' createGeoredMapAfinikos.
                    Dim j_inYxis_from_top_left_corner As Integer = HEIGHT_Image - 1 - j
                    If i < 0 Or i > WIDTH_Image - 1 Then
                        Continue For
                    End If
                    If j_inYxis_from_top_left_corner < 0 Or j_inYxis_from_top_left_corner > HEIGHT_Image - 1 Then
                        Continue For
                    End If
                    ypsos2 = SMALLER_image_HEIGHT_Transformed - 1 - ypsos
                    transformedImage.SetPixel(mikos, ypsos2, imageToTransform.GetPixel(i, j_inYxis_from_top_left_corner))
                    ' Cancellation is polled only after a pixel has been written; skipped
                    ' out-of-range pixels go to the next iteration before reaching this check.
                    ' Either CancelAsync or the canceled flag stops the loop, disposes both
                    ' bitmaps and marks the result as cancelled.
                    If BackgroundWorker_GeorefImage.CancellationPending() Then
                        transformedImage.Dispose()
                        imageToTransform.Dispose()
                        e.Cancel = True
                        Exit Sub
                    End If
                    If canceled = True Then
                        transformedImage.Dispose()
                        imageToTransform.Dispose()
                        e.Cancel = True
                        Exit Sub
                    End If
                Next
            Next
        Else
            ' This branch mirrors the one above, but with omoiotitas, whose coordinate method is
            ' named calculateTransformedCoords.
            Dim Instance_omoiotitas_originalImage_to_transformedImage As New Class_metasximatismoi2.omoiotitas
            Instance_omoiotitas_originalImage_to_transformedImage.StartCoordsCalculation(ControlPointsInNewImage)
            Instance_omoiotitas_originalImage_to_transformedImage.EndCoordsCalculation(CoordsOfTransformedControlPoints)
            Instance_omoiotitas_originalImage_to_transformedImage.calculate_parameteres()
            Dim ypsos As Integer
            Dim mikos As Integer
            Dim ypsos2 As Integer
            For ypsos = 0 To SMALLER_image_HEIGHT_Transformed - 1
                For mikos = 0 To SMALLER_image_WIDTH_Transformed - 1


                    Dim CoordsToTransform As New List(Of Double)
                    Dim TransformedCoords As New List(Of Double)
                    CoordsToTransform.Add(mikos)
                    CoordsToTransform.Add(ypsos)
                    Instance_omoiotitas_originalImage_to_transformedImage.CoordsToTransform(CoordsToTransform)
                    Instance_omoiotitas_originalImage_to_transformedImage.calculateTransformedCoords()
                    Instance_omoiotitas_originalImage_to_transformedImage.TransformedCoords(TransformedCoords)
                    Dim i As Integer = TransformedCoords(0)
                    Dim j As Integer = TransformedCoords(1)
                    Dim j_inYxis_from_top_left_corner As Integer = HEIGHT_Image - 1 - j
                    If i < 0 Or i > WIDTH_Image - 1 Then
                        Continue For
                    End If
                    If j_inYxis_from_top_left_corner < 0 Or j_inYxis_from_top_left_corner > HEIGHT_Image - 1 Then
                        Continue For
                    End If
                    ypsos2 = SMALLER_image_HEIGHT_Transformed - 1 - ypsos
                    transformedImage.SetPixel(mikos, ypsos2, imageToTransform.GetPixel(i, j_inYxis_from_top_left_corner))
                    If BackgroundWorker_GeorefImage.CancellationPending() Then
                        transformedImage.Dispose()
                        imageToTransform.Dispose()
                        e.Cancel = True
                        Exit Sub
                    End If
                    If canceled = True Then
                        transformedImage.Dispose()
                        imageToTransform.Dispose()
                        e.Cancel = True
                        Exit Sub
                    End If
                Next
            Next
        End If
        Dim name As String = filename_Transformed_image
        ' The file is written to the path chosen in the click handler, in TIFF format.
        transformedImage.Save(name, System.Drawing.Imaging.ImageFormat.Tiff)
        Dim length As Double = length_x
        ' The raster is added at the bounding box's minimum corner with length_x as its length, so
        ' it spans the same x range in the drawing.
        Call cadCommands.AddRaster(name, CornersOfOriginalImage, length, 0)
        transformedImage.Dispose()
        imageToTransform.Dispose()
#Enable Warning
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork finishes by error, cancellation or completion. Each
    ''' outcome reports through update_Progress_Bar and then closes the form.
    ''' </summary>
    Private Sub BackgroundWorker_GeorefImage_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker_GeorefImage.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            update_Progress_Bar("", "Error")
            Me.Close()
        ElseIf e.Cancelled Then
            update_Progress_Bar("", "Cancelled")
            Me.Close()
        Else
            update_Progress_Bar("", "Ολοκληρώθηκε η γεωαναφορά της εικόνας")
            Me.Close()
        End If
        transformedImage.Dispose()
        imageToTransform.Dispose()
        BackgroundWorker_GeorefImage.Dispose()
    End Sub

    Private Sub Bt_cancel_Click(sender As Object, e As EventArgs) Handles Bt_cancel.Click
#Disable Warning
        Try
            ' CancelAsync only raises CancellationPending, which DoWork checks between pixels; the
            ' loop stops at its next check, not immediately.
            BackgroundWorker_GeorefImage.CancelAsync()
        Catch ex As Exception

        End Try
#Enable Warning
    End Sub

    Private Sub Form_GeoreferenceImage_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' DoWork also polls this shared flag, so closing the form stops a running resample.
        ' Btn_georef_image_Click resets it before the next run.
        canceled = True

    End Sub

    Private Sub Form_GeoreferenceImage_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        BackgroundWorker_GeorefImage.Dispose()
    End Sub

    ''' <summary>
    ''' Hides the form while two points are picked through cadCommands, then shows it again. It
    ''' clips the picked rectangle to the image's real extent and stores its corners in
    ''' CoordsOfImageToGeoref. It then maps them into pixel coordinates with an omoiotitas fit from
    ''' real corners to pixel corners.
    ''' </summary>
    Private Sub Btn_epilogi_tmimatos_eikonas_Click(sender As Object, e As EventArgs) Handles Btn_epilogi_tmimatos_eikonas.Click
#Disable Warning
        Try
            Me.Hide()

            Dim CornersOfOriginalImage(2) As Double
            Dim MiddleOfOriginal(2) As Double
            CornersOfOriginalImage = cadCommands.GetPoint("AutoCAD.Application.23")
            MiddleOfOriginal = cadCommands.GetCorner(CornersOfOriginalImage, "")
            Me.Show()

            ' The lists are emptied before any check, so each early Exit Sub below leaves them
            ' empty rather than holding a previous selection.
            CoordsOfImageToGeoref.Clear()
            TransformedCoordsOfImageToGeoref.Clear()
            Dim x_originalImage As New List(Of Double)
            Dim y_originalImage As New List(Of Double)
            Dim x_selection As New List(Of Double)
            Dim y_selection As New List(Of Double)
            ' The image extent comes from the two real corners; sorting puts the minimum at index
            ' 0 and the maximum at index 1.
            x_originalImage.Add(RealCoords_gcp_cornersOfImageToGeoref(0))
            x_originalImage.Add(CornersOfImageToGeoref(0))
            x_originalImage.Sort()

            y_originalImage.Add(RealCoords_gcp_cornersOfImageToGeoref(1))
            y_originalImage.Add(CornersOfImageToGeoref(1))
            y_originalImage.Sort()

            ' Sorting makes the selection independent of the order in which the two points were
            ' picked.
            x_selection.Add(CornersOfOriginalImage(0))
            x_selection.Add(MiddleOfOriginal(0))
            x_selection.Sort()

            y_selection.Add(CornersOfOriginalImage(1))
            y_selection.Add(MiddleOfOriginal(1))
            y_selection.Sort()


            'Άμα οι συντεταγμένες είναι ίδιες τότε δε θα υλοποιήσει το κοπίσαρέ
            If x_selection(0) = x_selection(1) Then
                Exit Sub
            End If
            If y_selection(0) = y_selection(1) Then
                Exit Sub
            End If
            ' These four tests return when the selection lies wholly left of, right of, below or
            ' above the image, so there is no overlap.
            If x_selection(1) < x_originalImage(0) Then
                Exit Sub
            End If
            If x_selection(0) > x_originalImage(1) Then
                Exit Sub
            End If
            If y_selection(1) < y_originalImage(0) Then
                Exit Sub
            End If
            If y_selection(0) > y_originalImage(1) Then
                Exit Sub
            End If

            Dim Xmin As Double
            Dim Xmin_2 As Double
            Dim Xmax As Double
            Dim Xmax_2 As Double
            Dim Ymin As Double
            Dim Ymax As Double
            Dim Ymax_2 As Double
            Dim Ymin_2 As Double
            ' Clips the selection to the image: for a selection x range of 5..20 on an image
            ' spanning 0..10, Xmin = 5 and Xmax = 10.
            If x_selection(0) >= x_originalImage(0) Then
                Xmin = x_selection(0)
                Xmin_2 = Xmin
            Else
                Xmin = x_originalImage(0)
                Xmin_2 = Xmin
            End If
            If x_selection(1) <= x_originalImage(1) Then
                Xmax = x_selection(1)
                Xmax_2 = Xmax
            Else
                Xmax = x_originalImage(1)
                Xmax_2 = Xmax
            End If
            If y_selection(0) >= y_originalImage(0) Then
                Ymin = y_selection(0)
                Ymin_2 = Ymin
            Else
                Ymin = y_originalImage(0)
                Ymin_2 = Ymin
            End If
            If y_selection(1) <= y_originalImage(1) Then
                Ymax = y_selection(1)
                Ymax_2 = Ymax
            Else
                Ymax = y_originalImage(1)
                Ymax_2 = Ymax
            End If

            ' Stores the corners in the same order as the pixel corners, (min,min), (min,max),
            ' (max,max), (max,min).
            CoordsOfImageToGeoref.Add(Xmin)
            CoordsOfImageToGeoref.Add(Ymin)
            CoordsOfImageToGeoref.Add(Xmin_2)
            CoordsOfImageToGeoref.Add(Ymax)
            CoordsOfImageToGeoref.Add(Xmax)
            CoordsOfImageToGeoref.Add(Ymax_2)
            CoordsOfImageToGeoref.Add(Xmax_2)
            CoordsOfImageToGeoref.Add(Ymin_2)

            Dim CornersOfImagePixels As New List(Of Double)
            Dim CornersOfImageReal As New List(Of Double)
            ' The pixel corners (0,0), (0,H), (W,H), (W,0) pair with the real corners listed next,
            ' in the same order used by DoWork.
            CornersOfImagePixels.Add(0)
            CornersOfImagePixels.Add(0)
            CornersOfImagePixels.Add(0)
            CornersOfImagePixels.Add(HEIGHT_Image)
            CornersOfImagePixels.Add(WIDTH_Image)
            CornersOfImagePixels.Add(HEIGHT_Image)
            CornersOfImagePixels.Add(WIDTH_Image)
            CornersOfImagePixels.Add(0)

            CornersOfImageReal.Add(RealCoords_gcp_cornersOfImageToGeoref(0))
            CornersOfImageReal.Add(RealCoords_gcp_cornersOfImageToGeoref(1))
            CornersOfImageReal.Add(RealCoords_gcp_cornersOfImageToGeoref(0))
            CornersOfImageReal.Add(CornersOfImageToGeoref(1))
            CornersOfImageReal.Add(CornersOfImageToGeoref(0))
            CornersOfImageReal.Add(CornersOfImageToGeoref(1))
            CornersOfImageReal.Add(CornersOfImageToGeoref(0))
            CornersOfImageReal.Add(RealCoords_gcp_cornersOfImageToGeoref(1))

            Dim TransformedResultOfCorners As New List(Of String)
            Dim Instance_omoiotitas_transformedImage As New Class_metasximatismoi2.omoiotitas
            ' Maps the clipped rectangle into pixel coordinates and fills
            ' TransformedCoordsOfImageToGeoref.
            Instance_omoiotitas_transformedImage.amesosMetasximatismos(CornersOfImageReal, CornersOfImagePixels, CoordsOfImageToGeoref, TransformedCoordsOfImageToGeoref, TransformedResultOfCorners)
        Catch ex As Exception
            ' On any failure the partial selection is discarded. The form is shown again in case
            ' the error happened while it was hidden, and the message is displayed.
            CoordsOfImageToGeoref.Clear()
            TransformedCoordsOfImageToGeoref.Clear()
            Me.Show()
            MsgBox(ex.Message)
        End Try
#Enable Warning
    End Sub
End Class
