' Lets the user pair a raster image with its world file and check that the pair can be imported.
' On load the image path from the shared import_georef_image state is opened with Magick.NET, a
' world file next to it is looked for by extension, and its six numbers are read and checked.
' Button1 lets the user pick a world file by hand and runs the same checks. The OK button is
' enabled only after a world file passes, and any failure shows a message and closes the dialog.
' The decoded image is held until the form closes, when it is disposed.
Imports ImageMagick
Imports System.IO


Public Class Form_import_georef_image


    ''' <summary>
    ''' Holds the decoded image from Load until FormClosed disposes it.
    ''' </summary>
    Dim loadedImage As MagickImage

    ' This values are the values from the jpw- (or tfw-) file!
    Dim jpw_A, jpw_B, jpw_C, jpw_D As Double
    ''' <summary>
    ''' Filled in file order: jpw_A is the first line, jpw_F the sixth. In world-file order, jpw_A
    ''' and jpw_D are the pixel sizes in X and Y, jpw_B and jpw_C the rotation terms, and jpw_E and
    ''' jpw_F the map coordinates of the upper-left pixel.
    ''' </summary>
    Dim jpw_E, jpw_F As Double


    Dim Import_image_width As Integer
    Dim Import_image_height As Integer

    Dim import_world_coordinates_X_left As Double
    Dim import_world_coordinates_Y_bottom As Double


    Public Sub New()
        InitializeComponent()
        ' Btn_Ok is wired here rather than with Handles, so its click runs Btn_Ok_Click.
        AddHandler Btn_Ok.Click, AddressOf Btn_Ok_Click
    End Sub


    ''' <summary>
    ''' Reads the image and the matching world file when the form opens, and leaves Btn_Ok enabled
    ''' only if every check passes.
    ''' </summary>
    Private Sub Form4_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim st_reader As StreamReader

        ' The thread culture is switched to a "." decimal separator because world-file lines are
        ' converted from String to Double under the current culture. For example, "0.5" gives 0.5
        ' here even on a system whose default decimal separator is a comma.
        Dim culture As System.Globalization.CultureInfo = DirectCast(System.Globalization.CultureInfo.CurrentCulture.Clone(), System.Globalization.CultureInfo)
        culture.NumberFormat.NumberGroupSeparator = ","
        culture.NumberFormat.NumberDecimalSeparator = "."
        System.Threading.Thread.CurrentThread.CurrentCulture = culture
        System.Threading.Thread.CurrentThread.CurrentUICulture = culture

        Try
            Dim formPosition As Point
            ' If a start position is reported, the form is placed there by hand. Any exception is
            ' swallowed, so the default start position is kept.
            Dim positionFound As Boolean = Class_Varius.calculateStartPosisionOfTheForm2(Me, formPosition)
            If positionFound Then
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = formPosition
            End If
        Catch ex As Exception
            Exit Try
        End Try

        ' Arrange global path-variables...
        import_georef_image.my_Global_Path = ""

        ' The image is opened before the world file is looked for. A file Magick.NET cannot read
        ' is reported here and the dialog closes.
        Try
            ' The image is opened before the world file is looked for. A file Magick.NET cannot
            ' read is reported here and the dialog closes.
            loadedImage = New MagickImage(import_georef_image.m_ImagePath)
        Catch ex As Exception
            Call import_georef_image.showMessage("Error while reading selected image!", "")
            Me.Close()
            Exit Sub
        End Try


        Dim attValue As String
        Dim attValuessplit_array() As String

        Dim pfad As String
        Dim lll_kurz As Integer


        Try
            ' Show image-path an determine georef-file
            TB_imageWithGeorefPath.Text = import_georef_image.m_ImagePath
            ' The extension is the text after the last dot, lower-cased, so "Map.JPG" gives "jpg".
            ' A path with no dot matches no case, and no world file is set.
            attValuessplit_array = (import_georef_image.m_ImagePath).Split("."c)
            attValue = attValuessplit_array(UBound(attValuessplit_array)).ToLowerInvariant()
            Select Case attValue
                Case "jpg"

                    lll_kurz = import_georef_image.m_ImagePath.Length
                    ' The world-file path keeps everything up to the dot and swaps the extension.
                    ' For example, "C:\maps\a.jpeg" (14 characters) is cut to its first 10
                    ' characters, "C:\maps\a.", and "jgw" is added.
                    pfad = import_georef_image.m_ImagePath.Substring(0, lll_kurz - 3)
                    pfad = pfad & "jpw"
                    If IO.File.Exists(pfad) Then
                        import_georef_image.my_Global_Path = pfad
                    End If

                Case "tif"

                    lll_kurz = import_georef_image.m_ImagePath.Length
                    pfad = import_georef_image.m_ImagePath.Substring(0, lll_kurz - 3)
                    pfad = pfad & "tfw"
                    If IO.File.Exists(pfad) Then
                        import_georef_image.my_Global_Path = pfad
                    End If

                Case "png"

                    lll_kurz = import_georef_image.m_ImagePath.Length
                    pfad = import_georef_image.m_ImagePath.Substring(0, lll_kurz - 3)
                    pfad = pfad & "pgw"
                    If IO.File.Exists(pfad) Then
                        import_georef_image.my_Global_Path = pfad
                    End If

                Case "jpeg"

                    lll_kurz = import_georef_image.m_ImagePath.Length
                    pfad = import_georef_image.m_ImagePath.Substring(0, lll_kurz - 4)
                    pfad = pfad & "jgw"
                    If IO.File.Exists(pfad) Then
                        import_georef_image.my_Global_Path = pfad
                    End If

                Case "tiff"

                    lll_kurz = import_georef_image.m_ImagePath.Length
                    pfad = import_georef_image.m_ImagePath.Substring(0, lll_kurz - 4)
                    pfad = pfad & "tfw"
                    If IO.File.Exists(pfad) Then
                        import_georef_image.my_Global_Path = pfad
                    End If

                Case "tif"

                    lll_kurz = import_georef_image.m_ImagePath.Length
                    pfad = import_georef_image.m_ImagePath.Substring(0, lll_kurz - 4)
                    pfad = pfad & "tfw"
                    If IO.File.Exists(pfad) Then
                        import_georef_image.my_Global_Path = pfad
                    End If

            End Select

            ' my_Global_Path was reset to "" above, so this stays False when no sibling world file
            ' exists, and Btn_Ok keeps whatever state it had.
            If import_georef_image.my_Global_Path <> "" Then

                Dim myList_double As New List(Of Double)

                Try
                    st_reader = New StreamReader(import_georef_image.my_Global_Path)

                    Dim zeile As String
                    Do
                        zeile = st_reader.ReadLine()

                        ' The final ReadLine returns Nothing, which VB treats as equal to "", so
                        ' neither blank lines nor the end-of-file marker are added. Each added
                        ' line is converted implicitly to Double, and a non-numeric line throws
                        ' into the catch below.
                        If Not zeile = "" Then
                            myList_double.Add(zeile)
                        End If

                    Loop While Not zeile Is Nothing

                    st_reader.Close()
                    st_reader.Dispose()

                    ' With fewer than six values these indexes throw, and the catch reports a read
                    ' error. More than six values pass here and are rejected by the count check
                    ' below.
                    jpw_A = myList_double(0)
                    jpw_B = myList_double(1)
                    jpw_C = myList_double(2)
                    jpw_D = myList_double(3)
                    jpw_E = myList_double(4)
                    jpw_F = myList_double(5)

                Catch ex As Exception
                    Call import_georef_image.showMessage("Error while reading data from jgw/jpw/tfw/pgw/tif-worldfile!", "")
                    If st_reader IsNot Nothing Then st_reader.Close()
                    If st_reader IsNot Nothing Then st_reader.Dispose()
                    Me.Close()
                    Exit Sub

                End Try

                ' Rejects world files with extra numeric lines.
                If Not myList_double.Count = 6 Then
                    Call import_georef_image.showMessage("Import-Data invalid - there are not only 6 values in world-file!", "")
                    st_reader.Close()
                    st_reader.Dispose()
                    Me.Close()
                    Exit Sub
                End If


                ' Now check if world file is orthorectified


                If Not jpw_B = jpw_C Then
                    Call import_georef_image.showMessage("Errors found in world-file: The world file was calculated with a perspective reference system - 'not possible to import' I can only process orthorectified image data!", "")
                    st_reader.Close()
                    st_reader.Dispose()
                    Me.Close()
                    Exit Sub
                End If


                ' Together with the equality check above, this requires both rotation terms to be
                ' zero, so the image is axis-aligned.
                If Not jpw_B = 0 Then
                    Call import_georef_image.showMessage("Error: Image (world-file) has wrong distortion data!", "")
                    st_reader.Close()
                    st_reader.Dispose()
                    Me.Close()
                    Exit Sub
                End If

                ' The pixel sizes must match in magnitude, because the Y size is normally
                ' negative. For example, A = 0.5 and D = -0.5 passes, while A = 0.5 and D = -0.25
                ' is rejected.
                If Not Math.Abs(jpw_A) = Math.Abs(jpw_D) Then
                    Call import_georef_image.showMessage("Error: Image (world-file) has wrong pixel-resolution!", "")
                    st_reader.Close()
                    st_reader.Dispose()
                    Me.Close()
                    Exit Sub
                End If

                ' Only after all checks pass is the found path shown and OK enabled.
                TB_georeffilepath.Text = pfad
                Btn_Ok.Enabled = True
                st_reader.Close()
                st_reader.Dispose()

            End If

        Catch ex As Exception
            ' dh error while reading image...!
            Call import_georef_image.showMessage("Error while reading selected image!", "")
            If st_reader IsNot Nothing Then st_reader.Close()
            If st_reader IsNot Nothing Then st_reader.Dispose()
            Me.Close()
        End Try

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Also runs after every Me.Close in the failure paths, so the decoded image is released
    ''' whichever way the dialog ends.
    ''' </summary>
    Private Sub Form_import_georef_image_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If loadedImage IsNot Nothing Then
            loadedImage.Dispose()
            loadedImage = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Lets the user choose a world file manually. It is parsed and checked the same way as in
    ''' Load, and the chosen path replaces my_Global_Path.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Importing jpw- / tfw-file

        Dim st_reader As StreamReader

        ' Just a List for easy use later.
        Dim myList_double As New List(Of Double)

        Try
            ' Set Openfiledialog - with jpw-filter
            OpenFileDialog1.Title = "File to import (*.jpw, *.jgw, *.tfw, *.tif, *.pgw, *.tiff, *.png)"
            ' FileName is cleared first so a cancelled dialog leaves it "", and the handler exits
            ' without changing anything.
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "JGW-/JPW-/TFW-/PGW-/TIF- or TIFF-/PNG-files (*.jgw; *.jpw; *.tfw; *.tif, *.tiff; *.pgw; *.png) | *.jgw;*.jpw;*.tfw;*.tif;*.tiff;*.pgw;*.png"
            OpenFileDialog1.ShowDialog(Me)
            If OpenFileDialog1.FileName = "" Then Exit Sub


            ' Set Path to File
            import_georef_image.my_Global_Path = OpenFileDialog1.FileName

            Try
                st_reader = New StreamReader(import_georef_image.my_Global_Path)


                Dim zeile As String
                Do
                    zeile = st_reader.ReadLine()

                    ' Blank lines are skipped and each remaining line is converted to Double, as
                    ' in Load. A non-numeric line ends in the read-error message.
                    If Not zeile = "" Then
                        myList_double.Add(zeile)
                    End If


                Loop While Not zeile Is Nothing

                st_reader.Close()
                st_reader.Dispose()

                jpw_A = myList_double(0)
                jpw_B = myList_double(1)
                jpw_C = myList_double(2)
                jpw_D = myList_double(3)
                jpw_E = myList_double(4)
                jpw_F = myList_double(5)


            Catch ex As Exception
                Call import_georef_image.showMessage("Error while reading data from jgw/jpw/tfw/pgw/tif-worldfile!", "")
                If st_reader IsNot Nothing Then st_reader.Close()
                If st_reader IsNot Nothing Then st_reader.Dispose()
                Me.Close()
                Exit Sub

            End Try

            If Not myList_double.Count = 6 Then
                Call import_georef_image.showMessage("Import-Data invalid - there are not 6 values in world-file!", "")
                st_reader.Close()
                st_reader.Dispose()
                Me.Close()
                Exit Sub
            End If


            ' Now check if world file is orthorectified


            If Not jpw_B = jpw_C Then
                Call import_georef_image.showMessage("Error: Image (world-file) has wrong distortion data!", "")
                st_reader.Close()
                st_reader.Dispose()
                Me.Close()
                Exit Sub
            End If


            If Not jpw_B = 0 Then
                Call import_georef_image.showMessage("Error: Image (world-file) has wrong distortion data!", "")
                st_reader.Close()
                st_reader.Dispose()
                Me.Close()
                Exit Sub
            End If

            ' Same square-pixel rule as in Load: the magnitudes of the X and Y pixel sizes must be
            ' equal.
            If Not Math.Abs(jpw_A) = Math.Abs(jpw_D) Then
                Call import_georef_image.showMessage("Error: Image (world-file) has wrong pixel-resolution!", "")
                st_reader.Close()
                st_reader.Dispose()
                Me.Close()
                Exit Sub
            End If


            ' The chosen path is shown and OK is enabled only once every check has passed.
            TB_georeffilepath.Text = OpenFileDialog1.FileName
            Btn_Ok.Enabled = True

        Catch ex As Exception
            ' Any other failure in this handler is reported with the image-read message and closes
            ' the dialog.
            Call import_georef_image.showMessage("Error while reading selected image!", "")
            If st_reader IsNot Nothing Then st_reader.Close()
            If st_reader IsNot Nothing Then st_reader.Dispose()
            Me.Close()
        End Try
    End Sub

End Class
