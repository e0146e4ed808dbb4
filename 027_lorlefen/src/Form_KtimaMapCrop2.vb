' Lets the user narrow a loaded image to a rectangle by dragging its four edges, then saves that
' part as a JPEG and passes it with world coordinates to cadCommands.AddRaster. The crop is held
' as four pixel margins measured inward from the image sides: NormalizeCropArea keeps them in
' range, and GetCropRectInImagePixels turns them into a rectangle. Pic_Paint fits the image into
' Pic and records where it drew it in _drawnImageRect. The mouse handlers use that rectangle to
' map screen movement back to image pixels, so hit tests and drags depend on a paint having run
' since the last load. Margins persist as size ratios in My.Settings.GCrop, written after each
' drag, on close and after a save, and BtnSave_Click reads corner coordinates from a JSON sidecar
' next to ImagePath to place the cropped raster.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Globalization

Public Class form_KtimaMapCrop2

    Private AxisX() As Double
    Private AxisY() As Double

    ''' <summary>
    ''' Smallest crop width and height, in image pixels, that NormalizeCropArea leaves; only an
    ''' image smaller than this on a side ends up with a smaller crop on that side.
    ''' </summary>
    Private Const CropMinSidePx As Integer = 16
    ''' <summary>
    ''' Side of the square hit area centred on each edge midpoint, so a press must land within 12
    ''' screen pixels of the midpoint to start a drag.
    ''' </summary>
    Private Const HandleSizePx As Integer = 24
    ''' <summary>
    ''' Marker triangle size in screen pixels: each reaches 26 px outward from its edge and is 24 px
    ''' wide along it, so the outer 14 px of a marker lie beyond the grabbable square.
    ''' </summary>
    Private Const ArrowLengthPx As Integer = 26
    Private Const ArrowHalfHeightPx As Integer = 12
    ''' <summary>
    ''' Default margin as a share of each side when no stored ratios can be used; a 1000 x 800 image
    ''' starts with 130 px cut left and right and 104 px top and bottom.
    ''' </summary>
    Private Const InitialEdgeMarginRatio As Double = 0.13
    ''' <summary>
    ''' Shared by the saving and loading code; a stored value split on a different character no
    ''' longer yields four parts, so defaults would be used instead.
    ''' </summary>
    Private Const CropSettingSeparator As Char = "|"c

    ''' <summary>
    ''' Alpha (0 to 255) of the black shade laid over the area outside the crop; 16 darkens it only
    ''' slightly.
    ''' </summary>
    Private _imageOverlayAlpha As Integer = 16
    ''' <summary>
    ''' Private copy of the loaded image; every crop, paint and coordinate calculation reads its
    ''' size, and Nothing means no image is loaded.
    ''' </summary>
    Private _cropBitmap As Bitmap
    ''' <summary>
    ''' Where the image was last painted inside Pic, in control coordinates. Pic_Paint sets it and
    ''' loading clears it, and the conversion helpers return empty or zero until the next paint
    ''' fills it in.
    ''' </summary>
    Private _drawnImageRect As Rectangle
    ''' <summary>
    ''' These are amounts cut from each side, not edge positions; crop width is image width minus
    ''' left and right margins.
    ''' </summary>
    Private _cropLeftPx As Integer
    Private _cropRightPx As Integer
    Private _cropTopPx As Integer
    Private _cropBottomPx As Integer

    Private Enum CropDragMode
        None = 0
        Left
        Right
        Top
        Bottom
    End Enum

    ''' <summary>
    ''' Which edge the current drag moves, chosen at mouse down from the handle under the pointer.
    ''' </summary>
    Private _activeCropDragMode As CropDragMode = CropDragMode.None
    Private _isDraggingCropEdge As Boolean = False
    ''' <summary>
    ''' Pointer position and margins captured at mouse down. Each move recomputes margins from these
    ''' snapshots plus the total offset, so rounding from screen to image pixels does not build up
    ''' over a long drag.
    ''' </summary>
    Private _dragStartPoint As Point
    Private _dragStartCropLeftPx As Integer
    Private _dragStartCropRightPx As Integer
    Private _dragStartCropTopPx As Integer
    Private _dragStartCropBottomPx As Integer

    ''' <summary>
    ''' Only stores the path; the Load handler reads the image.
    ''' </summary>
    Public Sub New(ByVal imageFilePath As String)
        InitializeComponent()
        Me.ImagePath = imageFilePath
    End Sub

    ''' <summary>
    ''' Loads the file at once and, when it loads, sets ImagePath to it. BtnSave_Click finds the
    ''' sidecar from ImagePath.
    ''' </summary>
    Public Sub OpenImageFromHost(ByVal filePath As String)
        ' ImagePath changes only on success, so the sidecar lookup in BtnSave_Click stays paired
        ' with the image on screen.
        If LoadImageToPictureBox(filePath) Then Me.ImagePath = filePath
    End Sub
    Public Property ImagePath As String

    Private Sub Form_KtimaMapCrop2_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' Pic_Paint draws everything itself, so Normal size mode keeps the PictureBox from scaling
        ' an image of its own; double buffering lessens flicker during edge drags.
        Me.DoubleBuffered = True
        If Pic IsNot Nothing Then Pic.SizeMode = PictureBoxSizeMode.Normal

        If Not String.IsNullOrWhiteSpace(ImagePath) Then LoadImageToPictureBox(ImagePath)

        UpdateFormTitle()

    End Sub

    Private Sub Form_KtimaMapCrop2_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs on every close, including the Me.Close call in BtnSave_Click, so the last margins
        ' are kept as ratios.
        SaveCropSettings()
    End Sub

    ''' <summary>
    ''' Replaces the held image with a copy of the file and restores stored margins for it. A
    ''' missing file returns before anything changes, but a failure while reading comes after the
    ''' old bitmap is disposed and leaves no image loaded.
    ''' </summary>
    Private Function LoadImageToPictureBox(ByVal filePath As String) As Boolean

        If String.IsNullOrWhiteSpace(filePath) Then
            Return False
        End If

        If Not IO.File.Exists(filePath) Then
            MessageBox.Show("Το αρχείο δεν βρέθηκε:" & Environment.NewLine & filePath, "Άνοιγμα εικόνας", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        Try

            If _cropBitmap IsNot Nothing Then
                _cropBitmap.Dispose()
                _cropBitmap = Nothing
            End If

            ' Copying into a new Bitmap and disposing the source releases the file at once,
            ' because an Image from Image.FromFile keeps its file open until disposed.
            Using sourceImage As Image = Image.FromFile(filePath)
                _cropBitmap = New Bitmap(sourceImage)
            End Using

            ' The old _drawnImageRect belongs to the previous image's proportions; clearing it
            ' makes conversions return empty until the repaint queued by Invalidate computes a
            ' fresh one.
            InitializeDefaultCropArea()
            _drawnImageRect = Rectangle.Empty

            If Pic IsNot Nothing Then Pic.Invalidate()

            UpdateFormTitle(IO.Path.GetFileName(filePath))
            Return True

        Catch ex As OutOfMemoryException
            ' Image.FromFile reports a file that is not a readable image format with
            ' OutOfMemoryException, so that case gets its own message.
            MessageBox.Show("Το αρχείο δεν μπορεί να ανοίξει ως εικόνα.", "Άνοιγμα εικόνας", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        Catch ex As Exception
            MessageBox.Show("Σφάλμα κατά το άνοιγμα της εικόνας:" & Environment.NewLine & ex.Message, "Άνοιγμα εικόνας", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Applies stored ratios to the current image size, or the 0.13 default when the setting is
    ''' unusable; either way NormalizeCropArea then clamps the result.
    ''' </summary>
    Private Sub InitializeDefaultCropArea()

        If _cropBitmap Is Nothing Then
            Return
        End If

        Dim cropLeftRatio As Double
        Dim cropRightRatio As Double
        Dim cropTopRatio As Double
        Dim cropBottomRatio As Double

        ' Defaults are written back at once, so the next load finds a valid setting instead of
        ' recomputing them.
        If Not TryLoadCropSettingsRatios(My.Settings.GCrop, cropLeftRatio, cropRightRatio, cropTopRatio, cropBottomRatio) Then
            _cropLeftPx = CInt(Math.Round(_cropBitmap.Width * InitialEdgeMarginRatio))
            _cropRightPx = CInt(Math.Round(_cropBitmap.Width * InitialEdgeMarginRatio))
            _cropTopPx = CInt(Math.Round(_cropBitmap.Height * InitialEdgeMarginRatio))
            _cropBottomPx = CInt(Math.Round(_cropBitmap.Height * InitialEdgeMarginRatio))
            NormalizeCropArea()
            SaveCropSettings()
            Return
        End If

        ' Ratios are relative, so one setting gives proportional margins on images of any size:
        ' 0.25 on a 2000 px wide image cuts 500 px.
        _cropLeftPx = CInt(Math.Round(cropLeftRatio * _cropBitmap.Width))
        _cropRightPx = CInt(Math.Round(cropRightRatio * _cropBitmap.Width))
        _cropTopPx = CInt(Math.Round(cropTopRatio * _cropBitmap.Height))
        _cropBottomPx = CInt(Math.Round(cropBottomRatio * _cropBitmap.Height))

        NormalizeCropArea()

    End Sub


    ''' <summary>
    ''' Stores each margin as a fraction of its side; a left margin of 130 on a 1000 px wide image
    ''' becomes "0.13". Does nothing while no image is loaded.
    ''' </summary>
    Private Sub SaveCropSettings()

        If _cropBitmap Is Nothing Then Return

        ' Invariant culture writes "." as the decimal point whatever the user's locale, matching
        ' the invariant parse in TryLoadCropSettingsRatios.
        Dim invariantCulture As CultureInfo = CultureInfo.InvariantCulture
        ' In Visual Basic "/" is floating division, so the fraction is kept rather than truncated
        ' to 0.
        Dim cropLeftRatio As String = (_cropLeftPx / _cropBitmap.Width).ToString(invariantCulture)
        Dim cropRightRatio As String = (_cropRightPx / _cropBitmap.Width).ToString(invariantCulture)
        Dim cropTopRatio As String = (_cropTopPx / _cropBitmap.Height).ToString(invariantCulture)
        Dim cropBottomRatio As String = (_cropBottomPx / _cropBitmap.Height).ToString(invariantCulture)

        My.Settings.GCrop = String.Join(CropSettingSeparator, {cropLeftRatio, cropRightRatio, cropTopRatio, cropBottomRatio})
        My.Settings.Save()

    End Sub

    ''' <summary>
    ''' Parses "left|right|top|bottom" ratios. Returns True only for exactly four numbers each
    ''' between 0 and 1 inclusive; on False the outputs may hold partly parsed values and the caller
    ''' ignores them.
    ''' </summary>
    Private Function TryLoadCropSettingsRatios(ByVal settingText As String, ByRef cropLeftRatio As Double, ByRef cropRightRatio As Double, ByRef cropTopRatio As Double,
                                               ByRef cropBottomRatio As Double) As Boolean

        cropLeftRatio = 0
        cropRightRatio = 0
        cropTopRatio = 0
        cropBottomRatio = 0

        If String.IsNullOrWhiteSpace(settingText) Then Return False

        ' Empty segments are kept by Split, so "0.1||0.2|0.3" still has four parts and then fails
        ' on the empty one.
        Dim parts() As String = settingText.Split(CropSettingSeparator)

        If Not parts.Length = 4 Then Return False

        Dim invariantCulture As CultureInfo = CultureInfo.InvariantCulture
        Dim parsedSuccessfully As Boolean = True

        ' AndAlso skips the remaining parses once one fails.
        parsedSuccessfully = parsedSuccessfully AndAlso Double.TryParse(parts(0), NumberStyles.Float, invariantCulture, cropLeftRatio)
        parsedSuccessfully = parsedSuccessfully AndAlso Double.TryParse(parts(1), NumberStyles.Float, invariantCulture, cropRightRatio)
        parsedSuccessfully = parsedSuccessfully AndAlso Double.TryParse(parts(2), NumberStyles.Float, invariantCulture, cropTopRatio)
        parsedSuccessfully = parsedSuccessfully AndAlso Double.TryParse(parts(3), NumberStyles.Float, invariantCulture, cropBottomRatio)

        If Not parsedSuccessfully Then Return False

        ' A ratio of exactly 1 passes both range checks; NormalizeCropArea later caps such a
        ' margin so at least 16 px remain.
        If cropLeftRatio < 0 OrElse cropRightRatio < 0 OrElse cropTopRatio < 0 OrElse cropBottomRatio < 0 Then Return False

        If cropLeftRatio > 1 OrElse cropRightRatio > 1 OrElse cropTopRatio > 1 OrElse cropBottomRatio > 1 Then Return False

        Return True

    End Function


    ''' <summary>
    ''' Fits the image inside the target keeping its proportions and centres it. Example: 2000 x
    ''' 1000 (ratio 2) into 800 x 600 (ratio 1.33) gives width 800, height 400, placed at x 0, y
    ''' 100. Any zero dimension yields an empty rectangle.
    ''' </summary>
    Private Function GetDrawnImageRect(ByVal sourceSize As Size, ByVal targetSize As Size) As Rectangle

        If sourceSize.Width = 0 OrElse sourceSize.Height = 0 OrElse targetSize.Width = 0 OrElse targetSize.Height = 0 Then Return Rectangle.Empty

        Dim sourceRatio As Double = CDbl(sourceSize.Width) / CDbl(sourceSize.Height)
        Dim targetRatio As Double = CDbl(targetSize.Width) / CDbl(targetSize.Height)
        Dim drawWidth As Integer
        Dim drawHeight As Integer

        ' A relatively wider source fills the full width and leaves bands above and below;
        ' otherwise it fills the height and leaves bands at the sides.
        If sourceRatio > targetRatio Then
            drawWidth = targetSize.Width
            drawHeight = CInt(Math.Round(drawWidth / sourceRatio))
        Else
            drawHeight = targetSize.Height
            drawWidth = CInt(Math.Round(drawHeight * sourceRatio))
        End If

        ' Integer division centres the image; an odd leftover pixel goes to the right or bottom
        ' band.
        Dim drawX As Integer = (targetSize.Width - drawWidth) \ 2
        Dim drawY As Integer = (targetSize.Height - drawHeight) \ 2

        Return New Rectangle(drawX, drawY, drawWidth, drawHeight)

    End Function

    ''' <summary>
    ''' Scales an image-pixel rectangle into Pic coordinates. Example: a 2000 x 1000 image drawn at
    ''' (0, 100, 800, 400) has scale 0.4, so crop (260, 130, 1480, 740) maps to (104, 152, 592,
    ''' 296).
    ''' </summary>
    Private Function ConvertImageRectToGraphicsRect(ByVal imageRect As Rectangle) As Rectangle

        If _cropBitmap Is Nothing OrElse _drawnImageRect.IsEmpty Then Return Rectangle.Empty

        Dim scaleFromImageToGraphicsX As Double = CDbl(_drawnImageRect.Width) / CDbl(_cropBitmap.Width)
        Dim scaleFromImageToGraphicsY As Double = CDbl(_drawnImageRect.Height) / CDbl(_cropBitmap.Height)
        Dim graphicsX As Integer = _drawnImageRect.Left + CInt(Math.Round(imageRect.Left * scaleFromImageToGraphicsX))
        Dim graphicsY As Integer = _drawnImageRect.Top + CInt(Math.Round(imageRect.Top * scaleFromImageToGraphicsY))
        Dim graphicsWidth As Integer = CInt(Math.Round(imageRect.Width * scaleFromImageToGraphicsX))
        Dim graphicsHeight As Integer = CInt(Math.Round(imageRect.Height * scaleFromImageToGraphicsY))

        Return New Rectangle(graphicsX, graphicsY, graphicsWidth, graphicsHeight)

    End Function

    ''' <summary>
    ''' Turns a horizontal screen distance into image pixels; with a 2000 px image drawn 800 px
    ''' wide, 10 screen px become 25 image px. Before the first paint it returns 0, so a drag then
    ''' changes nothing.
    ''' </summary>
    Private Function ConvertGraphicsDistanceToImageDistanceX(ByVal distanceOnGraphics As Integer) As Integer
        If _cropBitmap Is Nothing OrElse _drawnImageRect.Width = 0 Then Return 0
        Dim scaleFromGraphicsToImageX As Double = CDbl(_cropBitmap.Width) / CDbl(_drawnImageRect.Width)
        Return CInt(Math.Round(distanceOnGraphics * scaleFromGraphicsToImageX))
    End Function


    Private Function ConvertGraphicsDistanceToImageDistanceY(ByVal distanceOnGraphics As Integer) As Integer
        If _cropBitmap Is Nothing OrElse _drawnImageRect.Height = 0 Then Return 0
        Dim scaleFromGraphicsToImageY As Double = CDbl(_cropBitmap.Height) / CDbl(_drawnImageRect.Height)
        Return CInt(Math.Round(distanceOnGraphics * scaleFromGraphicsToImageY))
    End Function


    ''' <summary>
    ''' Builds the crop rectangle from the margins. It normalizes them first, so calling it may
    ''' change the stored margins.
    ''' </summary>
    Private Function GetCropRectInImagePixels() As Rectangle

        If _cropBitmap Is Nothing Then Return Rectangle.Empty
        NormalizeCropArea()

        Dim cropX As Integer = _cropLeftPx
        Dim cropY As Integer = _cropTopPx
        Dim cropWidth As Integer = _cropBitmap.Width - _cropLeftPx - _cropRightPx
        Dim cropHeight As Integer = _cropBitmap.Height - _cropTopPx - _cropBottomPx

        If cropWidth < CropMinSidePx Then
            Dim missingWidth As Integer = CropMinSidePx - cropWidth
            Dim removeFromLeft As Integer = Math.Max(0, _cropLeftPx - (missingWidth \ 2))
            _cropLeftPx = removeFromLeft
            _cropRightPx = Math.Max(0, _cropRightPx - (missingWidth - (missingWidth \ 2)))
            cropX = _cropLeftPx
            cropWidth = _cropBitmap.Width - _cropLeftPx - _cropRightPx
        End If

        If cropHeight < CropMinSidePx Then
            Dim missingHeight As Integer = CropMinSidePx - cropHeight
            Dim removeFromTop As Integer = Math.Max(0, _cropTopPx - missingHeight \ 2)
            _cropTopPx = removeFromTop
            _cropBottomPx = Math.Max(0, _cropBottomPx - (missingHeight - (missingHeight \ 2)))
            cropY = _cropTopPx
            cropHeight = _cropBitmap.Height - _cropTopPx - _cropBottomPx
        End If

        Return New Rectangle(cropX, cropY, cropWidth, cropHeight)

    End Function

    ''' <summary>
    ''' Keeps margins within range so the crop stays at least 16 px on each side when the image
    ''' allows it. Example: width 100, left 60, right 40 leaves 0 px, so 16 are missing; 8 come back
    ''' from each side, giving left 52, right 32 and a width of exactly 16.
    ''' </summary>
    Private Sub NormalizeCropArea()

        If _cropBitmap Is Nothing Then Return

        ' Each margin is first capped at side minus 16; for a side under 16 px that bound is
        ' negative and Max turns the margin into 0.
        _cropLeftPx = Math.Max(0, Math.Min(_cropLeftPx, _cropBitmap.Width - CropMinSidePx))
        _cropRightPx = Math.Max(0, Math.Min(_cropRightPx, _cropBitmap.Width - CropMinSidePx))
        _cropTopPx = Math.Max(0, Math.Min(_cropTopPx, _cropBitmap.Height - CropMinSidePx))
        _cropBottomPx = Math.Max(0, Math.Min(_cropBottomPx, _cropBitmap.Height - CropMinSidePx))

        Dim remainingWidth As Integer = _cropBitmap.Width - _cropLeftPx - _cropRightPx

        If remainingWidth < CropMinSidePx Then

            Dim missingWidth As Integer = CropMinSidePx - remainingWidth
            ' The left side gives back the larger half, limited to what it has, and the right
            ' gives the rest; 15 missing pixels split as 8 left and 7 right.
            Dim removeLeft As Integer = Math.Min(_cropLeftPx, (missingWidth + 1) \ 2)
            Dim removeRight As Integer = Math.Min(_cropRightPx, missingWidth - removeLeft)
            _cropLeftPx -= removeLeft
            _cropRightPx -= removeRight

        End If

        Dim remainingHeight As Integer = _cropBitmap.Height - _cropTopPx - _cropBottomPx

        If remainingHeight < CropMinSidePx Then

            Dim missingHeight As Integer = CropMinSidePx - remainingHeight
            ' Same split as the width: the top gives back the larger half, the bottom the
            ' remainder.
            Dim removeTop As Integer = Math.Min(_cropTopPx, (missingHeight + 1) \ 2)
            Dim removeBottom As Integer = Math.Min(_cropBottomPx, missingHeight - removeTop)
            _cropTopPx -= removeTop
            _cropBottomPx -= removeBottom

        End If


    End Sub

    ''' <summary>
    ''' Sets all four margins from one ratio as the default branch does, but without saving the
    ''' setting.
    ''' </summary>
    Private Sub SetCropMarginsFromRatio(ByVal marginRatio As Double)

        If _cropBitmap Is Nothing Then Return
        _cropLeftPx = CInt(Math.Round(_cropBitmap.Width * marginRatio))
        _cropRightPx = CInt(Math.Round(_cropBitmap.Width * marginRatio))
        _cropTopPx = CInt(Math.Round(_cropBitmap.Height * marginRatio))
        _cropBottomPx = CInt(Math.Round(_cropBitmap.Height * marginRatio))
        NormalizeCropArea()

    End Sub

    ''' <summary>
    ''' Shows image size and crop size in the title, adding the file name only when one is passed.
    ''' Calling GetCropRectInImagePixels here may normalize the margins as a side effect.
    ''' </summary>
    Private Sub UpdateFormTitle(Optional ByVal fileName As String = Nothing)
        If _cropBitmap Is Nothing Then
            Me.Text = "mod_KtimaMapCrop"
            Return
        End If

        Dim cropRect As Rectangle = GetCropRectInImagePixels()
        Dim fileNameSuffix As String = If(String.IsNullOrWhiteSpace(fileName), "", $" | {fileName}")
        Me.Text = $"mod_KtimaMapCrop | {_cropBitmap.Width} x {_cropBitmap.Height} → crop: {cropRect.Width} x {cropRect.Height}{fileNameSuffix}"
    End Sub

    ''' <summary>
    ''' Paint order: clear, image fitted into the control, shade outside the crop, white border,
    ''' then the red edge markers on top. With no image it only draws a centred prompt.
    ''' </summary>
    Private Sub Pic_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Pic.Paint
        Try
            Dim picBox As PictureBox = TryCast(sender, PictureBox)
            If picBox Is Nothing Then Return
            e.Graphics.SmoothingMode = SmoothingMode.HighQuality
            e.Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic
            e.Graphics.PixelOffsetMode = PixelOffsetMode.HighQuality
            e.Graphics.Clear(Color.Black)
            If _cropBitmap Is Nothing Then
                Using investigateFont As New Font("Arial", 12, FontStyle.Italic)
                    Dim investigateText As String = "Search File To Open"
                    Dim investigateSize As SizeF = e.Graphics.MeasureString(investigateText, investigateFont)
                    Dim investigateX As Integer = CInt(Math.Round((picBox.ClientSize.Width - investigateSize.Width) / 2))
                    Dim investigateY As Integer = CInt(Math.Round((picBox.ClientSize.Height - investigateSize.Height) / 2))
                    e.Graphics.DrawString(investigateText, investigateFont, Brushes.Gainsboro, investigateX, investigateY)
                End Using
                Return
            End If

            If picBox.ClientSize.Width <= 0 OrElse picBox.ClientSize.Height <= 0 Then Return

            ' Recomputed on every paint so resizing re-fits the image, and the mouse handlers
            ' always map through the latest layout.
            _drawnImageRect = GetDrawnImageRect(_cropBitmap.Size, picBox.ClientSize)
            If _drawnImageRect.Width <= 0 OrElse _drawnImageRect.Height <= 0 Then Return
            e.Graphics.DrawImage(_cropBitmap, _drawnImageRect)
            Dim imageCropRect As Rectangle = GetCropRectInImagePixels()
            If imageCropRect.Width <= 0 OrElse imageCropRect.Height <= 0 Then Return
            Dim graphicsCropRect As Rectangle = ConvertImageRectToGraphicsRect(imageCropRect)
            If graphicsCropRect.IsEmpty Then Return

            ' Top and bottom bands span the full image width, while the side bands cover only the
            ' crop height, so no area is shaded twice and the shade stays even.
            Using overlayBrush As New SolidBrush(Color.FromArgb(_imageOverlayAlpha, 0, 0, 0))

                If graphicsCropRect.Top > _drawnImageRect.Top Then
                    e.Graphics.FillRectangle(overlayBrush, New Rectangle(_drawnImageRect.Left, _drawnImageRect.Top, _drawnImageRect.Width, graphicsCropRect.Top - _drawnImageRect.Top))
                End If

                If graphicsCropRect.Bottom < _drawnImageRect.Bottom Then
                    e.Graphics.FillRectangle(overlayBrush, New Rectangle(_drawnImageRect.Left, graphicsCropRect.Bottom, _drawnImageRect.Width, _drawnImageRect.Bottom - graphicsCropRect.Bottom))
                End If

                If graphicsCropRect.Left > _drawnImageRect.Left Then
                    e.Graphics.FillRectangle(overlayBrush, New Rectangle(_drawnImageRect.Left, graphicsCropRect.Top, graphicsCropRect.Left - _drawnImageRect.Left, graphicsCropRect.Height))
                End If

                If graphicsCropRect.Right < _drawnImageRect.Right Then
                    e.Graphics.FillRectangle(overlayBrush, New Rectangle(graphicsCropRect.Right, graphicsCropRect.Top, _drawnImageRect.Right - graphicsCropRect.Right, graphicsCropRect.Height))
                End If

            End Using

            ' The 2 px pen is centred on the rectangle outline, so the border straddles the crop
            ' edge.
            Using whiteBorderPen As New Pen(Color.White, 2.0F)
                e.Graphics.DrawRectangle(whiteBorderPen, graphicsCropRect)
            End Using

            DrawArrowMarkers(e.Graphics, graphicsCropRect)

        Catch ex As Exception
            ' The inner Try discards any failure of the error drawing itself, so the paint handler
            ' does not throw.
            Try
                e.Graphics.Clear(Color.Black)
                Using errorFont As New Font("Consolas", 10, FontStyle.Bold)
                    e.Graphics.DrawString("Σφάλμα ζωγραφικής: " & ex.Message, errorFont, Brushes.Red, 10, 10)
                End Using
            Catch : End Try

        End Try

    End Sub

    ''' <summary>
    ''' Draws a red triangle with a black outline at each edge midpoint, pointing outward from the
    ''' crop, centred on the same points that the drag hit squares use.
    ''' </summary>
    Private Sub DrawArrowMarkers(ByVal targetGraphics As Graphics, ByVal cropRect As Rectangle)
        Dim centerXOfCropRect As Integer = (cropRect.Left + cropRect.Right) \ 2
        Dim centerYOfCropRect As Integer = (cropRect.Top + cropRect.Bottom) \ 2

        Using arrowFillBrush As New SolidBrush(Color.Red)
            Using arrowBorderPen As New Pen(Color.Black, 1.0F)
                Dim leftArrowPoints() As Point = {
                    New Point(cropRect.Left - ArrowLengthPx, centerYOfCropRect),
                    New Point(cropRect.Left, centerYOfCropRect - ArrowHalfHeightPx),
                    New Point(cropRect.Left, centerYOfCropRect + ArrowHalfHeightPx)}
                targetGraphics.FillPolygon(arrowFillBrush, leftArrowPoints)
                targetGraphics.DrawPolygon(arrowBorderPen, leftArrowPoints)

                Dim rightArrowPoints() As Point = {
                    New Point(cropRect.Right + ArrowLengthPx, centerYOfCropRect),
                    New Point(cropRect.Right, centerYOfCropRect - ArrowHalfHeightPx),
                    New Point(cropRect.Right, centerYOfCropRect + ArrowHalfHeightPx)}
                targetGraphics.FillPolygon(arrowFillBrush, rightArrowPoints)
                targetGraphics.DrawPolygon(arrowBorderPen, rightArrowPoints)

                Dim topArrowPoints() As Point = {
                    New Point(centerXOfCropRect, cropRect.Top - ArrowLengthPx),
                    New Point(centerXOfCropRect - ArrowHalfHeightPx, cropRect.Top),
                    New Point(centerXOfCropRect + ArrowHalfHeightPx, cropRect.Top)}
                targetGraphics.FillPolygon(arrowFillBrush, topArrowPoints)
                targetGraphics.DrawPolygon(arrowBorderPen, topArrowPoints)

                Dim bottomArrowPoints() As Point = {
                    New Point(centerXOfCropRect, cropRect.Bottom + ArrowLengthPx),
                    New Point(centerXOfCropRect - ArrowHalfHeightPx, cropRect.Bottom),
                    New Point(centerXOfCropRect + ArrowHalfHeightPx, cropRect.Bottom)}
                targetGraphics.FillPolygon(arrowFillBrush, bottomArrowPoints)
                targetGraphics.DrawPolygon(arrowBorderPen, bottomArrowPoints)
            End Using
        End Using

    End Sub


    ''' <summary>
    ''' Builds one hit square per edge, centred on the edge midpoint. With the screen crop (104,
    ''' 152, 592, 296), the left square spans x 92 to 115 around y 300.
    ''' </summary>
    Private Function GetCropDragHandleAreasInGraphics(ByVal graphicsCropRect As Rectangle) As Dictionary(Of CropDragMode, Rectangle)

        Dim handleAreas As New Dictionary(Of CropDragMode, Rectangle)()
        Dim handleSize As Integer = HandleSizePx
        Dim halfHandleSize As Integer = handleSize \ 2
        Dim centerXOfCropRect As Integer = (graphicsCropRect.Left + graphicsCropRect.Right) \ 2
        Dim centerYOfCropRect As Integer = (graphicsCropRect.Top + graphicsCropRect.Bottom) \ 2
        handleAreas(CropDragMode.Left) = New Rectangle(graphicsCropRect.Left - halfHandleSize, centerYOfCropRect - halfHandleSize, handleSize, handleSize)
        handleAreas(CropDragMode.Right) = New Rectangle(graphicsCropRect.Right - halfHandleSize, centerYOfCropRect - halfHandleSize, handleSize, handleSize)
        handleAreas(CropDragMode.Top) = New Rectangle(centerXOfCropRect - halfHandleSize, graphicsCropRect.Top - halfHandleSize, handleSize, handleSize)
        handleAreas(CropDragMode.Bottom) = New Rectangle(centerXOfCropRect - halfHandleSize, graphicsCropRect.Bottom - halfHandleSize, handleSize, handleSize)
        Return handleAreas

    End Function

    ''' <summary>
    ''' Recomputes the screen crop from the current margins and the last painted rectangle, then
    ''' tests the point against each square. On a very small crop the squares can overlap, and the
    ''' first pair the loop meets wins.
    ''' </summary>
    Private Function GetCropDragModeAtPoint(ByVal mousePoint As Point) As CropDragMode
        If _cropBitmap Is Nothing Then Return CropDragMode.None
        Dim graphicsCropRect As Rectangle = ConvertImageRectToGraphicsRect(GetCropRectInImagePixels())
        If graphicsCropRect.IsEmpty Then Return CropDragMode.None
        Dim handleAreas As Dictionary(Of CropDragMode, Rectangle) = GetCropDragHandleAreasInGraphics(graphicsCropRect)

        For Each handleArea As KeyValuePair(Of CropDragMode, Rectangle) In handleAreas

            If handleArea.Value.Contains(mousePoint) Then
                Return handleArea.Key
            End If

        Next

        Return CropDragMode.None

    End Function

    ''' <summary>
    ''' Gives cursor feedback for hovering over a handle; MouseMove uses it only while no drag is
    ''' active, and MouseUp uses it once the drag ends.
    ''' </summary>
    Private Sub UpdateCropCursor(ByVal mousePoint As Point)

        Select Case GetCropDragModeAtPoint(mousePoint)

            Case CropDragMode.Left, CropDragMode.Right
                Cursor.Current = Cursors.SizeWE

            Case CropDragMode.Top, CropDragMode.Bottom
                Cursor.Current = Cursors.SizeNS

            Case Else
                Cursor.Current = Cursors.Default

        End Select

    End Sub

    ''' <summary>
    ''' Starts a drag only with the left button on a handle, snapshotting the pointer and all four
    ''' margins for Pic_MouseMove.
    ''' </summary>
    Private Sub Pic_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Pic.MouseDown

        If _cropBitmap Is Nothing Then Return
        If Not e.Button = MouseButtons.Left Then Return

        _activeCropDragMode = GetCropDragModeAtPoint(e.Location)
        If _activeCropDragMode = CropDragMode.None Then Return

        _isDraggingCropEdge = True
        _dragStartPoint = e.Location
        _dragStartCropLeftPx = _cropLeftPx
        _dragStartCropRightPx = _cropRightPx
        _dragStartCropTopPx = _cropTopPx
        _dragStartCropBottomPx = _cropBottomPx

    End Sub

    Private Sub Pic_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Pic.MouseMove

        Dim picBox As PictureBox = TryCast(sender, PictureBox)
        If picBox Is Nothing Then Return
        If _cropBitmap Is Nothing Then

            Cursor.Current = Cursors.Default
            Return

        End If

        If _isDraggingCropEdge Then

            ' Offsets are taken from the mouse-down point, not the previous move, and converted
            ' through the current image-to-screen scale.
            Dim deltaXOnGraphics As Integer = e.X - _dragStartPoint.X
            Dim deltaYOnGraphics As Integer = e.Y - _dragStartPoint.Y
            Dim deltaXOnImage As Integer = ConvertGraphicsDistanceToImageDistanceX(deltaXOnGraphics)
            Dim deltaYOnImage As Integer = ConvertGraphicsDistanceToImageDistanceY(deltaYOnGraphics)
            Dim newCropLeftPx As Integer = _dragStartCropLeftPx
            Dim newCropRightPx As Integer = _dragStartCropRightPx
            Dim newCropTopPx As Integer = _dragStartCropTopPx
            Dim newCropBottomPx As Integer = _dragStartCropBottomPx

            Select Case _activeCropDragMode

                Case CropDragMode.Left
                    newCropLeftPx = _dragStartCropLeftPx + deltaXOnImage

                ' Right and bottom margins shrink as their edges move right or down, hence the
                ' subtraction. Example: dragging the right handle 10 screen px right at scale 0.4
                ' subtracts 25, so a margin of 260 becomes 235 and the crop widens.
                Case CropDragMode.Right
                    newCropRightPx = _dragStartCropRightPx - deltaXOnImage

                Case CropDragMode.Top
                    newCropTopPx = _dragStartCropTopPx + deltaYOnImage

                Case CropDragMode.Bottom
                    newCropBottomPx = _dragStartCropBottomPx - deltaYOnImage

            End Select

            _cropLeftPx = newCropLeftPx
            _cropRightPx = newCropRightPx
            _cropTopPx = newCropTopPx
            _cropBottomPx = newCropBottomPx

            ' Clamps the new margins so the crop keeps its minimum size, then repaints and
            ' refreshes the title size.
            NormalizeCropArea()
            picBox.Invalidate()
            UpdateFormTitle()

        Else

            UpdateCropCursor(e.Location)

        End If

    End Sub


    ''' <summary>
    ''' Ends any drag and saves the ratios; it runs on every left-button release over Pic, even when
    ''' no drag had started.
    ''' </summary>
    Private Sub Pic_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Pic.MouseUp

        If Not e.Button = MouseButtons.Left Then Return

        _isDraggingCropEdge = False
        _activeCropDragMode = CropDragMode.None
        UpdateCropCursor(e.Location)
        SaveCropSettings()

    End Sub

    Private Sub Pic_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Pic.Resize
        Dim picBox As PictureBox = TryCast(sender, PictureBox)
        ' Repaints so the image is re-fitted to the new size and _drawnImageRect follows it.
        If picBox IsNot Nothing Then picBox.Invalidate()
    End Sub


    ''' <summary>
    ''' Saves the crop: checks the connection, the output folder and the image, maps the crop's
    ''' bottom corners to world coordinates from the sidecar, writes the cropped JPEG, hands it to
    ''' cadCommands.AddRaster, then closes the form and stores the margins.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click

        ' An upper bound of 2 gives three elements, filled below as x, y and z.
        Dim bottomLeftPoint(2) As Double
        Dim bottomRightPoint(2) As Double
        Dim pixel As Double

        ' Nothing is read or written unless cadCommands.connect2Cad reports success.
        If Not CBool(cadCommands.connect2Cad()) Then
            ShowMessage(FormsEx.FormsEx.LicenseFormClosedMessage, "")
            MyBase.Show()
            Return
        End If

        ' Output folder for the cropped file; it is created later if it does not exist.
        Dim newImage As String = CStr(Module_global.newImage)
        If String.IsNullOrWhiteSpace(newImage) Then
            MessageBox.Show("Δεν ορίστηκε φάκελος εικόνας διορθωμένων (πεδίο «Διαδρομή αποθήκευσης» της φόρμας). Ανοίξτε ξανά την ενέργεια με επιλεγμένο φάκελο εξόδου.", "Αποθήκευση", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        If _cropBitmap Is Nothing Then

            MessageBox.Show("Δεν υπάρχει φορτωμένη εικόνα.", "Αποθήκευση", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return

        End If

        Try

            ' This call may normalize the margins before they are used for the world mapping.
            Dim cropRect As Rectangle = GetCropRectInImagePixels()

            If cropRect.Width <= 0 OrElse cropRect.Height <= 0 Then

                MessageBox.Show("Η περιοχή περικοπής δεν έχει έγκυρο μέγεθος.", "Αποθήκευση",
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return

            End If

            ' -------------------------------------------------------------------------
            ' Ανάγνωση των συντεταγμένων γωνιών από το αρχείο γεωαναφοράς (JSON)
            ' -------------------------------------------------------------------------
            Dim worldMinX As Double = Double.NaN
            ' These stay NaN until the sidecar has been read.
            Dim worldMinY As Double = Double.NaN
            Dim worldMaxX As Double = Double.NaN
            Dim worldMaxY As Double = Double.NaN

            Try
                If String.IsNullOrWhiteSpace(ImagePath) Then
                    Throw New ApplicationException("Δεν έχει οριστεί αρχείο εικόνας (ImagePath).")
                End If

                ' Αντικαθιστούμε την κατάληξη με ".jgw" (ίδιο βασικό όνομα, διαφορετικό extension)
                Dim worldFilePath As String = IO.Path.ChangeExtension(ImagePath, ".jgw")
                ' The sidecar shares the image's name with a .jgw extension, and its text is
                ' parsed as JSON holding point1 to point4, each with x and y.
                If Not IO.File.Exists(worldFilePath) Then
                    Throw New IO.FileNotFoundException("Το World file δεν βρέθηκε: " & worldFilePath)
                End If

                Dim jsonContent As String = IO.File.ReadAllText(worldFilePath)
                Dim jsonObj = Newtonsoft.Json.Linq.JObject.Parse(jsonContent)

                Dim cultureInv = CultureInfo.InvariantCulture

                ' Συντεταγμένες γωνιών
                Dim point1X_str As String = jsonObj.SelectToken("point1.x")?.ToString()
                Dim point1Y_str As String = jsonObj.SelectToken("point1.y")?.ToString()
                Dim point2X_str As String = jsonObj.SelectToken("point2.x")?.ToString()
                Dim point2Y_str As String = jsonObj.SelectToken("point2.y")?.ToString()
                Dim point3X_str As String = jsonObj.SelectToken("point3.x")?.ToString()
                Dim point3Y_str As String = jsonObj.SelectToken("point3.y")?.ToString()
                Dim point4X_str As String = jsonObj.SelectToken("point4.x")?.ToString()
                Dim point4Y_str As String = jsonObj.SelectToken("point4.y")?.ToString()

                If Not (Not String.IsNullOrWhiteSpace(point1X_str) AndAlso Not String.IsNullOrWhiteSpace(point1Y_str) AndAlso
                        Not String.IsNullOrWhiteSpace(point2X_str) AndAlso Not String.IsNullOrWhiteSpace(point2Y_str) AndAlso
                        Not String.IsNullOrWhiteSpace(point3X_str) AndAlso Not String.IsNullOrWhiteSpace(point3Y_str) AndAlso
                        Not String.IsNullOrWhiteSpace(point4X_str)) OrElse
                   String.IsNullOrWhiteSpace(point4Y_str) Then
                    Throw New ApplicationException("Λείπουν top-left ή bottom-right τιμές από το JSON.")
                End If

                ' Double.Parse throws on malformed text; the Catch below turns that into a warning
                ' and ends the save before any file is written.
                Dim point1X As Double = (Double.Parse(point1X_str, NumberStyles.Float, cultureInv))
                Dim point1Y As Double = (Double.Parse(point1Y_str, NumberStyles.Float, cultureInv))
                Dim point2X As Double = (Double.Parse(point2X_str, NumberStyles.Float, cultureInv))
                Dim point2Y As Double = (Double.Parse(point2Y_str, NumberStyles.Float, cultureInv))
                Dim point3X As Double = (Double.Parse(point3X_str, NumberStyles.Float, cultureInv))
                Dim point3Y As Double = (Double.Parse(point3Y_str, NumberStyles.Float, cultureInv))
                Dim point4X As Double = (Double.Parse(point4X_str, NumberStyles.Float, cultureInv))
                Dim point4Y As Double = (Double.Parse(point4Y_str, NumberStyles.Float, cultureInv))

                ' Point1 and point4 are taken as the left side, point2 and point3 as the right,
                ' point1 and point2 as the top (larger y) and point3 and point4 as the bottom; the
                ' mapping below uses only this bounding box.
                worldMinX = Math.Min(point1X, point4X)
                worldMaxX = Math.Max(point2X, point3X)
                worldMaxY = Math.Max(point1Y, point2Y)
                worldMinY = Math.Min(point4Y, point3Y)

                ' -------------------------------------------------------------------------
                ' Υπολογισμός world συντεταγμένων των κάτω γωνιών της περικοπής
                ' -------------------------------------------------------------------------
                Dim imgW As Double = _cropBitmap.Width
                ' Full image size, not the crop, because the world bounds cover the whole image.
                Dim imgH As Double = _cropBitmap.Height

                ' Αναλογία pixel σε world
                Dim scaleX As Double = (worldMaxX - worldMinX) / imgW
                ' World units per image pixel; bounds 1000 to 1200 across 2000 px give 0.1, and
                ' 500 to 600 down 1000 px also give 0.1.
                Dim scaleY As Double = (worldMaxY - worldMinY) / imgH

                ' Όρια περικοπής σε pixels
                Dim cropLeft_px As Double = cropRect.Left
                ' Rectangle.Bottom is Top plus Height, the row just past the crop, so it marks the
                ' crop's bottom edge.
                Dim cropBottomLeft_px As Double = cropRect.Bottom
                Dim cropRight_px As Double = cropRect.Right
                Dim cropBottomRight_px As Double = cropRect.Bottom

                ' Κάτω αριστερή γωνία
                Dim new_bl_x As Double = worldMinX + cropLeft_px * scaleX
                ' Image rows grow downward while world Y grows upward, so the pixel offset is
                ' subtracted from the top bound. Example: left 260 gives x 1000 + 26 = 1026, and
                ' bottom 870 gives y 600 - 87 = 513.
                Dim new_bl_y As Double = worldMaxY - cropBottomLeft_px * scaleY

                ' Κάτω δεξιά γωνία
                Dim new_br_x As Double = worldMinX + cropRight_px * scaleX
                Dim new_br_y As Double = worldMaxY - cropBottomRight_px * scaleY

                ' Both bottom corners use the same cropRect.Bottom, so their Y values are equal.
                bottomLeftPoint(0) = new_bl_x
                bottomLeftPoint(1) = new_bl_y
                bottomLeftPoint(2) = 0.0

                bottomRightPoint(0) = new_br_x
                bottomRightPoint(1) = new_br_y
                bottomRightPoint(2) = 0.0

                Dim deltaX As Double = new_br_x - new_bl_x
                Dim deltaY As Double = new_br_y - new_bl_y

                ' With equal Y values this distance is just the crop's world width; continuing the
                ' example, right 1740 gives x 1174, so pixel is 148, which is 1480 px times 0.1.
                pixel = Math.Sqrt(deltaX * deltaX + deltaY * deltaY)


            Catch ex As Exception
                MessageBox.Show("Σφάλμα κατά την ανάγνωση του world file:" &
                        Environment.NewLine & ex.Message, "Αποθήκευση",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End Try

            ' -------------------------------------------------------------------------
            ' Αποθήκευση εικόνας περικοπής και κλήση ReferencePoint2
            ' -------------------------------------------------------------------------
            Using cropBitmap As New Bitmap(cropRect.Width, cropRect.Height)

                ' Copies the crop region pixel for pixel into a bitmap of exactly the crop size.
                Using cropGraphics As Graphics = Graphics.FromImage(cropBitmap)
                    cropGraphics.InterpolationMode = InterpolationMode.HighQualityBicubic
                    cropGraphics.PixelOffsetMode = PixelOffsetMode.HighQuality
                    cropGraphics.SmoothingMode = SmoothingMode.HighQuality
                    cropGraphics.DrawImage(_cropBitmap, New Rectangle(0, 0, cropBitmap.Width, cropBitmap.Height), cropRect, GraphicsUnit.Pixel)
                End Using

                ' CreateDirectory does nothing when the folder already exists.
                Directory.CreateDirectory(newImage)

                ' The file name is the local time to the second.
                Dim timestamp As String = DateTime.Now.ToString("yyyyMMddHHmmss")

                Dim newFileName As String = Path.Combine(newImage, $"{timestamp}.jpg")

                Dim jpegCodec As System.Drawing.Imaging.ImageCodecInfo = Nothing

                ' Finds the JPEG encoder so the quality can be set to 92; if none is found, the
                ' plain ImageFormat.Jpeg save below uses the default quality.
                For Each encoder As System.Drawing.Imaging.ImageCodecInfo In System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()

                    If encoder.FormatID = System.Drawing.Imaging.ImageFormat.Jpeg.Guid Then
                        jpegCodec = encoder
                        Exit For
                    End If

                Next

                If jpegCodec IsNot Nothing Then

                    Using encoderParams As New System.Drawing.Imaging.EncoderParameters(1)
                        encoderParams.Param(0) = New System.Drawing.Imaging.EncoderParameter(
                        System.Drawing.Imaging.Encoder.Quality, 92L)

                        cropBitmap.Save(newFileName, jpegCodec, encoderParams)

                    End Using

                Else

                    cropBitmap.Save(newFileName, System.Drawing.Imaging.ImageFormat.Jpeg)

                End If

                ' Passes the saved file, the world bottom-left point and the crop's world width
                ' from the mapping above.
                Call cadCommands.AddRaster(newFileName, bottomLeftPoint, pixel, 0)
                Class_Varius.lorlefen_message5("Το αποκαλυφθέν Δίκτυο", "Το μέσα στα όρια της ενημέρωσης ορισθέν δίκτυο το αντιγράψατε.", "")

                ' Close raises FormClosing, which saves the ratios; execution then continues after
                ' the Using block once Close returns.
                Me.Close()
            End Using

            ' Writes the same "left|right|top|bottom" invariant-culture ratio format that
            ' TryLoadCropSettingsRatios reads.
            If _cropBitmap IsNot Nothing Then

                Dim ci As CultureInfo = CultureInfo.InvariantCulture

                Dim xL As String = (_cropLeftPx / _cropBitmap.Width).ToString(ci)
                Dim xR As String = (_cropRightPx / _cropBitmap.Width).ToString(ci)
                Dim yT As String = (_cropTopPx / _cropBitmap.Height).ToString(ci)
                Dim yB As String = (_cropBottomPx / _cropBitmap.Height).ToString(ci)

                My.Settings.GCrop = String.Join("|", New String() {xL, xR, yT, yB})
                My.Settings.Save()

            End If

        Catch ex As Exception

            ' Any failure while writing the image or calling the CAD commands ends here with a
            ' fixed message; the exception text is not shown.
            Class_Varius.lorlefen_message5("Σφάλμα Αποθήκευσης", "Αδυναμία αποθήκευσης των, αποκαλυφθέντων εντός των ορίων της ενημέρωσης, νέων δικτυακών σημείων.", "")

        End Try


    End Sub

End Class
