Imports System.IO
Imports System.Net
Imports System.Math
Imports System.Threading
Imports System.Collections
Imports System.Drawing
Public Class Form_KtimaWMS

    ''' <summary>
    ''' Width and height of the rectangle, taken from text box values; assigning the Double
    ''' difference to an Integer rounds it to a whole number.
    ''' </summary>
    Dim xsize As Integer
    Dim ysize As Integer
    ''' <summary>
    ''' Requested pixel width and height: the longer side gets 1000 and the other is scaled by the
    ''' ratio, e.g. xsize 2000 and ysize 500 give relcom1 1000 and relcom2 CInt(0.25*1000) = 250.
    ''' </summary>
    Dim relcom1 As Double
    Dim relcom2 As Double
    ''' <summary>
    ''' Transformed corners of the displayed picture, set by Load and ToolStripButton5 and read back
    ''' by ToolStripButton6.
    ''' </summary>
    Dim FirstCorner_ETRS89 As New FormsEx.FormsEx.GeoPoint
    Dim Thirdcorner_ETRS89 As New FormsEx.FormsEx.GeoPoint
    Dim wgtogrs As New gs2wg.Class1
    Dim gtwgs As New wg2gs.Classwg2gs


    ''' <summary>
    ''' Sends inputRegCode as the regcode query value and returns the whole response body, or the
    ''' literal "error" when anything throws, so callers must test for that string.
    ''' </summary>
    Public Function connect2server2(ByVal inputRegCode As String) As String
        Dim dataStream As Stream = Nothing
        Dim reader As StreamReader = Nothing
        Dim responseFromServer As String = ""
        Try
            Dim requestUrl As String = "https://server.example:8081/wms_2/dcadwms.php?regcode=" + inputRegCode
            Dim request As WebRequest = WebRequest.Create(requestUrl)
            Dim response As WebResponse = request.GetResponse()
            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()
            reader.Close()
            dataStream.Close()
            Return responseFromServer
        Catch ex As Exception
            responseFromServer = "error"
            Return responseFromServer
        End Try
    End Function


    Private Sub Form_KtimaWMS_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Width is tbx4 minus tbx1 and height is tby2 minus tby1; CDbl throws on non-numeric text,
        ' and nothing here catches it.
        xsize = CDbl(tbx4.Text) - CDbl(tbx1.Text)
        ysize = CDbl(tby2.Text) - CDbl(tby1.Text)
        ' Equal sizes take the Else branch, giving 1000 by 1000.
        If xsize > ysize Then
            relcom1 = 1000
            relcom2 = CInt(ysize / xsize * relcom1)
        Else
            relcom2 = 1000
            relcom1 = CInt(xsize / ysize * relcom2)
        End If
        Dim objtranformcoordinates As New Class_coordinatesTransformation_GpsToolkit
        Dim cor(1) As Double
        ' Element 0 of the result is stored as Y and element 1 as X; only the first and third
        ' corners reach the request.
        cor = objtranformcoordinates.transform_WGS84_to_EGSA87(tbx1.Text, tby1.Text)
        FirstCorner_ETRS89.Y = cor(0)
        FirstCorner_ETRS89.X = cor(1)

        cor = objtranformcoordinates.transform_WGS84_to_EGSA87(tbx3.Text, tby3.Text)
        Thirdcorner_ETRS89.Y = cor(0)
        Thirdcorner_ETRS89.X = cor(1)

        Dim s As String = "http://server.example/Handlers/thumbGetIn.ashx?minx=" & FirstCorner_ETRS89.X & "&miny=" & FirstCorner_ETRS89.Y & "&maxx=" & Thirdcorner_ETRS89.X & "&maxy=" & Thirdcorner_ETRS89.Y & "&xsize=" & relcom1 & "&ysize=" & relcom2

        ' The PictureBox fetches its image from this address.
        PictureBox1.ImageLocation = s
    End Sub

    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles ToolStripButton5.Click
        Try
            ' The form is hidden while the corners are picked, and the old image is cleared before
            ' new corners are read.
            Me.Hide()
            Threading.Thread.Sleep(500)
            PictureBox1.Image = Nothing

            Dim myFormIsOpen As Boolean = FormsEx.FormsEx.LicenseObject.IsFormOpen

            If myFormIsOpen = False Then
                FormsEx.FormsEx.ShowMessage(FormsEx.FormsEx.LicenseFormClosedMessage, "")
                Me.Show()
                Exit Sub
            End If


            Try

                Dim wgs As New gs2wg.Class1
                Try
                    ' The first corner is read, then the corner opposite it; any exception in
                    ' either call ends the handler without a message.
                    FormsEx.FormsEx.Coordinates_FC = FormsEx.FormsEx.LicenseObject.c2s2("get_1Coordinate_old")
                    FormsEx.FormsEx.Coordinates_TC = FormsEx.FormsEx.LicenseObject.GetOppositeCorner(FormsEx.FormsEx.Coordinates_FC, "get_3Coordinate_old")
                Catch ex As Exception
                    Exit Sub
                End Try

                Dim listX As New ArrayList
                Dim listY As New ArrayList
                Dim X1 As Double = FormsEx.FormsEx.Coordinates_FC(0)
                Dim Y1 As Double = FormsEx.FormsEx.Coordinates_FC(1)
                Dim X3 As Double = FormsEx.FormsEx.Coordinates_TC(0)
                Dim Y3 As Double = FormsEx.FormsEx.Coordinates_TC(1)

                ' Each of the four checks keeps X within 80000..1050000 and Y within
                ' 3760000..4660000; the first failure shows a message and ends the handler.
                If X1 < 80000 Or X1 > 1050000 Then
                    FormsEx.FormsEx.ShowMessage("Τουλάχιστον μια από τις τιμές Χ του πρώτου οδηγού είναι κάτω από το ορισμένο όριο " & _
                                                "(80000,3.76e+06 -- 1050000,4.66e+06), η διαδικασία ακυρώνεται.", "")
                    Exit Sub
                End If
                If X3 < 80000 Or X3 > 1050000 Then
                    FormsEx.FormsEx.ShowMessage("Τουλάχιστον μια από τις τιμές Χ του δεύτερου οδηγού είναι κάτω από το ορισμένο όριο " & _
                                                "(80000,3.76e+06 -- 1050000,4.66e+06), η διαδικασία ακυρώνεται.", "")
                    Exit Sub
                End If
                If Y1 < 3760000 Or Y1 > 4660000 Then
                    FormsEx.FormsEx.ShowMessage("Τουλάχιστον μια από τις τιμές Υ του πρώτου οδηγού είναι κάτω από το ορισμένο όριο " & _
                                                "(80000,3.76e+06 -- 1050000,4.66e+06), η διαδικασία ακυρώνεται.", "")
                    Exit Sub
                End If
                If Y3 < 3760000 Or Y3 > 4660000 Then
                    FormsEx.FormsEx.ShowMessage("Τουλάχιστον μια από τις τιμές Υ του δεύτερου οδηγού είναι κάτω από το ορισμένο όριο " & _
                                                "(80000,3.76e+06 -- 1050000,4.66e+06), η διαδικασία ακυρώνεται.", "")
                    Exit Sub
                End If

                listX.Add(X1)
                listX.Add(X3)
                listY.Add(Y1)
                listY.Add(Y3)

                ' Sorting each pair puts the minimum at index 0 and the maximum at index 1
                ' whatever the pick order, e.g. X1 500000 and X3 400000 give listX (400000,
                ' 500000).
                listX.Sort()
                listY.Sort()

                ' FC1 is (minX, minY), SC1 (minX, maxY), FC3 (maxX, maxY), SC3 (maxX, minY); only
                ' FC1, SC1 and SC3 go into the shared corners to read.
                Dim FC1 As New FormsEx.FormsEx.PlanePoint
                Dim SC1 As New FormsEx.FormsEx.PlanePoint
                Dim FC3 As New FormsEx.FormsEx.PlanePoint
                Dim SC3 As New FormsEx.FormsEx.PlanePoint

                FC1.X = listX(0)
                FC1.Y = listY(0)

                FormsEx.FormsEx.FirstCorner_To_Read = FC1
                SC1.X = listX(0)
                SC1.Y = listY(1)

                FormsEx.FormsEx.SecondCorner_To_Read = SC1

                FC3.X = listX(1)
                FC3.Y = listY(1)
                SC3.X = listX(1)
                SC3.Y = listY(0)

                FormsEx.FormsEx.ThirdCorner_To_Read = SC3
                Try
                    ' A False result shows a message, sends the "DeleteFromCADOut_Constructions"
                    ' command through c2s2 and stops.
                    If FormsEx.FormsEx.MakeAreReadableX() = False Then
                        FormsEx.FormsEx.ShowMessage("Προέκυψε πρόβλημα με τον προσανατολισμό του χάρτη", " Εαν το πρόβλημα επιμένει, η διαδικασία διακόπτεται. " & _
                                                          "Κλείστε και ανοίξετε εκ νέου το ΔΚΑΔ και προσπαθήστε ξανά ή " & _
                                                          "ενημερώστε τον διαχειριστή της εφαρμογής.")
                        FormsEx.FormsEx.LicenseObject.c2s2("DeleteFromCADOut_Constructions")
                        Exit Sub
                    End If
                Catch ex As Exception
                    Exit Sub
                End Try

                ' The text boxes are rewritten to three decimals in the layout Load expects: tbx4
                ' minus tbx1 gives maxX minus minX, and tby2 minus tby1 gives maxY minus minY.
                tbx1.Text = CStr(Math.Round(FC1.X, 3))
                tbx2.Text = CStr(Math.Round(SC1.X, 3))
                tbx3.Text = CStr(Math.Round(FC3.X, 3))
                tbx4.Text = CStr(Math.Round(SC3.X, 3))
                tby1.Text = CStr(Math.Round(FC1.Y, 3))
                tby2.Text = CStr(Math.Round(SC1.Y, 3))
                tby3.Text = CStr(Math.Round(FC3.Y, 3))
                tby4.Text = CStr(Math.Round(SC3.Y, 3))

                xsize = CDbl(tbx4.Text) - CDbl(tbx1.Text)
                ysize = CDbl(tby2.Text) - CDbl(tby1.Text)
                ' Same sizing as Load, except the Else branch scales by 800, e.g. xsize 300 and
                ' ysize 600 give relcom2 1000 and relcom1 CInt(0.5*800) = 400.
                If xsize > ysize Then
                    relcom1 = 1000
                    relcom2 = CInt(ysize / xsize * relcom1)
                Else
                    relcom2 = 1000
                    relcom1 = CInt(xsize / ysize * 800)
                End If
                ' Here the corners are converted with latwgs/lonwgs rather than the transformation
                ' object Load uses; latitude goes to Y and longitude to X.
                FirstCorner_ETRS89.Y = wgs.latwgs(tbx1.Text, tby1.Text)
                FirstCorner_ETRS89.X = wgs.lonwgs(tbx1.Text, tby1.Text)

                Thirdcorner_ETRS89.Y = wgs.latwgs(tbx3.Text, tby3.Text)
                Thirdcorner_ETRS89.X = wgs.lonwgs(tbx3.Text, tby3.Text)
                Dim s As String = "http://server.example/Handlers/thumbGetIn.ashx?minx=" & FirstCorner_ETRS89.X & "&miny=" & FirstCorner_ETRS89.Y & "&maxx=" & Thirdcorner_ETRS89.X & "&maxy=" & Thirdcorner_ETRS89.Y & "&xsize=" & relcom1 & "&ysize=" & relcom2

                PictureBox1.ImageLocation = s
                Me.Show()
            Catch ex As Exception

            End Try

        Catch ex As Exception
            ' Reached only by exceptions outside the inner Try, which swallows its own silently.
            FormsEx.FormsEx.ShowMessage("Δεν υπάρχει συμμόρφωση με το EGSA87, ο χάρτης δεν προσανατολίστηκε", "")
        End Try
    End Sub

    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        Dim myFormIsOpen As Boolean = FormsEx.FormsEx.LicenseObject.IsFormOpen

        If myFormIsOpen = False Then
            FormsEx.FormsEx.ShowMessage(FormsEx.FormsEx.LicenseFormClosedMessage, "")
            Me.Show()
            Exit Sub
        End If

        ' The JPEG goes into SaveFolder, with a name from getDateTimeString plus ".jpg".
        Dim driver As String = FormsEx.FormsEx.LicenseObject.SaveFolder

        Dim fileNameJPG As String = Nothing
        Dim filename As String = Nothing
        getDateTimeString(filename)
        filename += ".jpg"
        fileNameJPG = driver + "\" + filename
        ' Copying PictureBox1.Image into a new Bitmap throws if no picture is loaded.
        Dim bmp As Bitmap = New Bitmap(PictureBox1.Image)
        bmp.Save(fileNameJPG, System.Drawing.Imaging.ImageFormat.Jpeg)
        bmp.Dispose()

        ' Pairs the first corner's Y with the third corner's X, giving the corner that shares its
        ' Y with the first corner.
        Dim repost_coordinates As New FormsEx.FormsEx.GeoPoint
        repost_coordinates.Y = FirstCorner_ETRS89.Y
        repost_coordinates.X = Thirdcorner_ETRS89.X

        Dim objtranformcoordinates As New Class_coordinatesTransformation_GpsToolkit
        Dim a(1) As Double
        Dim fc, sc, tc As New FormsEx.FormsEx.PlanePoint
        a = objtranformcoordinates.transform_ETRS89_to_EGSA87(FirstCorner_ETRS89.X, FirstCorner_ETRS89.Y)
        fc.X = a(0)
        fc.Y = a(1)

        a = objtranformcoordinates.transform_ETRS89_to_EGSA87(repost_coordinates.X, repost_coordinates.Y)
        sc.X = a(0)
        sc.Y = a(1)

        a = objtranformcoordinates.transform_ETRS89_to_EGSA87(Thirdcorner_ETRS89.X, Thirdcorner_ETRS89.Y)
        tc.X = a(0)
        tc.Y = a(1)

        ' dx1 is the ground width along the fc-sc edge and dy3 the height along sc-tc; e.g. dx1
        ' 400 and dy3 200 give foravoult 2, so a 1000-pixel-wide picture becomes 500 high.
        Dim dx1 As Double = sc.X - fc.X
        Dim dy3 As Double = tc.Y - sc.Y

        Dim foravoult As Double = dx1 / dy3

        Dim i As Image = Image.FromFile(fileNameJPG)

        Dim width = i.Width
        Dim height = i.Height
        Dim foravimage As Double = width / height
        Dim neoheight As Integer = width / foravoult
        Dim newimageSize As New Size
        newimageSize.Height = neoheight
        newimageSize.Width = width

        Dim imageNew As Image = CadastralTools.CadastralHelpers.ResizeImage(i, newimageSize)
        ' Image.FromFile keeps the file locked until disposed, so the source must be disposed
        ' before the resized picture overwrites the same path.
        i.Dispose()

        imageNew.Save(fileNameJPG, System.Drawing.Imaging.ImageFormat.Jpeg)
        imageNew.Dispose()
        ' HC, the ground length of the fc-sc edge, is passed as the inserted picture's size.
        Dim HC As Double = GeometryMath.Distance(sc.X, sc.Y, fc.X, fc.Y)
        Dim pointFC(2) As Double
        pointFC(0) = fc.X
        pointFC(1) = fc.Y
        pointFC(2) = 0
        Dim angler As Double
        Dim dy As Double = sc.X - fc.X
        Dim opposite As Double = Math.Abs(sc.Y - fc.Y)
        Dim hypotenuse As Double = Math.Sqrt(Math.Pow(fc.X - sc.X, 2) + Math.Pow(fc.Y - sc.Y, 2))
        ' Rounding to 15 digits keeps float error from pushing the ratio past 1 before Asin; the
        ' sign of sc.Y minus fc.Y gives the rotation direction, in radians.
        Dim sinA As Double = Math.Round(opposite / hypotenuse, 15)
        If sc.Y - fc.Y > 0 Then
            angler = Math.Asin(sinA)
        ElseIf sc.Y - fc.Y < 0 Then
            angler = -Math.Asin(sinA)
        Else
            angler = 0
        End If

        ' The file is inserted with its base point at fc (Z 0), then the form closes.
        FormsEx.FormsEx.LicenseObject.InsertImageToActiveDrawing(fileNameJPG, pointFC, HC, angler)
        FormsEx.FormsEx.ShowMessage("Η διαδικασία ολοκληρώθηκε", "")
        Me.Close()
    End Sub
End Class
