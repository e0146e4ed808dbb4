' Form1 menu handlers that open the image georeferencing, rubber-sheet, shapefile-import, test and
' map-viewer forms, two of them after reading data from CAD. The georeference handler checks
' readiness through late-bound CallByName calls on cadCommands. It then clears the shared raster
' and control-point state in GlobalState.GlobalModule, waits for a point count of at least two,
' and reads raster properties and point pairs into that shared state before opening
' Form_GeoreferenceImage as a modal dialog. The point handler reads one CAD point, bounds-checks
' it, converts it from EGSA87 to WGS84 and stores it in SelectedPointData before showing
' Form_GoogleMap_2 non-modally. Many CAD reads are preceded by a sleep of timeWaitOrderExecute.
Imports System.Threading
Imports System.Globalization


Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Passed as the first argument of the lorlefen_message5 call in the point handler.
    ''' </summary>
    Private DOSIMA As String

    Private Sub GeoreferenceImage(sender As Object, e As EventArgs)

        If e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.eWVHxdvdya(728) Then Return

        Dim isReady As Boolean = CBool(CallByName(GlobalState.GlobalModule.cadCommands, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(150316), CallType.Get))

        Dim resultText As String

        ' Without a ready CAD connection nothing is cleared or read, so shared state from an
        ' earlier run stays as it was.
        If isReady = False Then
            GlobalState.GlobalModule.ShowMessage(GlobalState.GlobalModule.NoCadConnectionMessage, "")
            Me.Show()
            Exit Sub
        End If

        ' Resets the shared control-point lists and raster fields so values from a previous
        ' georeference cannot mix with this run.
        GlobalState.GlobalModule.GeorefImagePoints.Clear()
        GlobalState.GlobalModule.GeorefTruePoints.Clear()
        GlobalState.GlobalModule.RasterHeight = Nothing
        GlobalState.GlobalModule.RasterWidth = Nothing

        GlobalState.GlobalModule.RasterPath = ""
        GlobalState.GlobalModule.RasterScale = 0

        Dim pointCount As Integer


        Try
            Thread.Sleep(GlobalState.GlobalModule.timeWaitOrderExecute)

            pointCount = CInt(CDbl(CallByName(GlobalState.GlobalModule.cadCommands, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(150342), CallType.Get, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(150360))))

            ' Keeps polling, with a sleep before each read, until the count is at least 2; only an
            ' exception leaves the loop early, and the Catch below handles it.
            If pointCount < 2 Then
                Do While pointCount <= 1
                    Thread.Sleep(GlobalState.GlobalModule.timeWaitOrderExecute)
                    pointCount = CInt(CDbl(CallByName(GlobalState.GlobalModule.cadCommands, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(150502), CallType.Get, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(150520))))
                Loop
            End If
        Catch ex As Exception
            ' Shows the error and exits; the lists stay cleared and no form opens.
            GlobalState.GlobalModule.ShowMessage(ex.Message, "")
            Exit Sub
        End Try

        ' The raster fields and resultText go in as an array and are read back from the same
        ' indices after the call. The handler therefore depends on the call updating selectArgs
        ' elements 0 to 7; the last element is only an input.
        Dim selectArgs As Object() = {GlobalState.GlobalModule.RasterMinPoint, GlobalState.GlobalModule.RasterMaxPoint, GlobalState.GlobalModule.RasterInsertionPoint, GlobalState.GlobalModule.RasterWidth, GlobalState.GlobalModule.RasterHeight, GlobalState.GlobalModule.RasterPath, GlobalState.GlobalModule.RasterScale, resultText, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(150776)}
        CallByName(GlobalState.GlobalModule.cadCommands, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(150736), CallType.Method, selectArgs)

        GlobalState.GlobalModule.RasterMinPoint = CType(selectArgs(0), Double())
        GlobalState.GlobalModule.RasterMaxPoint = CType(selectArgs(1), Double())
        GlobalState.GlobalModule.RasterInsertionPoint = CType(selectArgs(2), Double())
        GlobalState.GlobalModule.RasterWidth = CDbl(selectArgs(3))
        GlobalState.GlobalModule.RasterHeight = CDbl(selectArgs(4))
        GlobalState.GlobalModule.RasterPath = CStr(selectArgs(5))
        GlobalState.GlobalModule.RasterScale = CDbl(selectArgs(6))
        resultText = CStr(selectArgs(7))

        Try

            Dim i As Integer
            ' Each point adds its X and Y flat to each list, so for pointCount = 3 both lists hold
            ' six values, and point k sits at indices 2k and 2k+1. The query text embeds i + 1,
            ' giving 1-based numbers 1, 2, 3.
            For i = 0 To pointCount - 1
                Dim point1(2) As Double
                Dim point2(2) As Double
                Thread.Sleep(GlobalState.GlobalModule.timeWaitOrderExecute)
                point1 = CType(CallByName(GlobalState.GlobalModule.cadCommands, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(150844), CallType.Get, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(150864) & i + 1 & e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(150892)), Double())
                GlobalState.GlobalModule.GeorefImagePoints.Add(point1(0))
                GlobalState.GlobalModule.GeorefImagePoints.Add(point1(1))
                Thread.Sleep(GlobalState.GlobalModule.timeWaitOrderExecute)
                Dim pointArgs As Object() = {e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(150982) & i + 1 & e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(151010), point1}
                ' The second lookup gets the name text and point1 in pointArgs, and point1 is then
                ' read back from pointArgs(1).
                point2 = CType(CallByName(GlobalState.GlobalModule.cadCommands, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(150960), CallType.Get, pointArgs), Double())
                point1 = CType(pointArgs(1), Double())
                GlobalState.GlobalModule.GeorefTruePoints.Add(point2(0))
                GlobalState.GlobalModule.GeorefTruePoints.Add(point2(1))
            Next
        Catch ex As Exception
            ' Pairs already added before the failing point stay in the lists, but the dialog is
            ' not opened.
            GlobalState.GlobalModule.ShowMessage(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(151080), "")
            Exit Sub
        End Try
        ' ShowDialog blocks until the georeference form closes, so Focus and BringToFront run only
        ' after that.
        Dim Form As New Form_GeoreferenceImage
        Form.ShowDialog()
        Form.Focus()
        Form.BringToFront()
        Return


    End Sub
    Private Sub RubberSheetImage(sender As Object, e As EventArgs)

        Dim form As New Form_RubberSheetImage
        form.ShowDialog()
        Return

    End Sub
    Private Sub test(sender As Object, e As EventArgs)

        Dim form As New Form_test
        form.ShowDialog()
        Return

    End Sub

    Private Sub ΕπιλογήΠολυγώνουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΕπιλογήΠολυγώνουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem.Click


        GlobalState.GlobalModule.SelectedTool = GlobalState.GlobalModule.ToolKind.Polygon
        GlobalState.GlobalModule.MapSource = GlobalState.GlobalModule.MapKind.Theasi1
        Dim viewerForm As Form = New Form_xartisKtimatologiou_Theasi2
        viewerForm.Show()
        viewerForm.BringToFront()
        viewerForm.Focus()
        ' Setting TopMost on and then off lifts the viewer above other windows once without
        ' keeping it pinned there.
        viewerForm.TopMost = True
        viewerForm.TopMost = False

        Return

    End Sub

    Private Sub ΕισαγωγήShapeFileshpΔασικούΧάρτηToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ΕισαγωγήShapeFileshpΔασικούΧάρτηToolStripMenuItem1.Click

        Dim shpForm As New Form_ImportShpFileDasikouxarti
        shpForm.ShowDialog()
        Return

    End Sub
    'Εύρεση σημείου στο Google Map. Με το πάτημα του Google γίνεται επιλογή σημείου
    Private Sub ΕπιλογήΣημείουΣτοCadΚαιΘέασηΣτοΧάρτηToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ΕπιλογήΣημείουΣτοCadΚαιΘέασηΣτοΧάρτηToolStripMenuItem2.Click



        If Not e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.eWVHxdvdya(732) Then Return


        ' Changes the group and decimal separators on a clone of the current culture and assigns
        ' it to this thread. The change lasts beyond this handler and affects the ToString of the
        ' rounded coordinates below.
        Dim chgCI = CType(CultureInfo.CurrentCulture.Clone, CultureInfo)
        chgCI.NumberFormat.NumberGroupSeparator = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(151136)
        chgCI.NumberFormat.NumberDecimalSeparator = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(151142)
        Threading.Thread.CurrentThread.CurrentCulture = chgCI
        Threading.Thread.CurrentThread.CurrentUICulture = chgCI

        Try
            ' If is_cad_selected returns False, a message is shown; if it throws, the handler
            ' exits without one.
            If GlobalState.GlobalModule.is_cad_selected() = False Then
                Class_Varius.lorlefen_message3(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(151148), "")
                Exit Sub
            End If
        Catch ex As Exception

            Exit Sub
        End Try

        Try

            ' Zeroed before any CAD read, so an early exit leaves the point at 0,0 rather than an
            ' older value.
            GlobalState.GlobalModule.GoogleMapPoint.X = 0
            GlobalState.GlobalModule.GoogleMapPoint.Y = 0


            Dim success As Boolean

            success = CBool(CallByName(GlobalState.GlobalModule.cadCommands, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(151228), CallType.Get))


            If success = False Then
                Class_Varius.lorlefen_message3(GlobalState.GlobalModule.NoCadConnectionMessage, "")
                Me.Show()
                Return
            End If


            Try
                ' The Name comparison runs only when some Form_GoogleMap_2 is already open; errors
                ' while closing are swallowed.
                If Application.OpenForms().OfType(Of Form_GoogleMap_2).Any Then
                    For Each frm As Form In My.Application.OpenForms
                        If frm.Name = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(151254) Then
                            frm.Close()

                        End If
                    Next
                End If
            Catch ex As Exception

            End Try


            ' The go-to-CAD notice is skipped when the user setting DontShowGoToCad is True.
            If My.Settings.DontShowGoToCad = False Then
                Class_Varius.lorlefen_message5(DOSIMA, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(151290) & GlobalState.GlobalModule.cadVer, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(151334))
            End If


            Dim X1(2) As Double
            Thread.Sleep(GlobalState.GlobalModule.timeWaitOrderExecute)
            Try
                ' A failed point read shows its own message and exits before the bounds checks.
                X1 = CType(CallByName(GlobalState.GlobalModule.cadCommands, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(151380), CallType.Get, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(151400)), Double())
            Catch ex As Exception
                Class_Varius.lorlefen_message3(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(151438), "")
                Exit Sub
            End Try

            Thread.Sleep(GlobalState.GlobalModule.timeWaitOrderExecute)

            GlobalState.GlobalModule.GoogleMapPoint.X = X1(0)
            GlobalState.GlobalModule.GoogleMapPoint.Y = X1(1)


            ' X and Y are checked separately against fixed ranges. For example, X = 50000 fails
            ' the first test and exits, while X = 500000 with Y = 4000000 passes both and goes on
            ' to the conversion.
            If GlobalState.GlobalModule.GoogleMapPoint.X < 80000 Or GlobalState.GlobalModule.GoogleMapPoint.X > 1050000 Then
                Class_Varius.lorlefen_message3(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(151486), e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(151574))
                Exit Sub
            End If

            If GlobalState.GlobalModule.GoogleMapPoint.Y < 3760000 Or GlobalState.GlobalModule.GoogleMapPoint.Y > 4660000 Then
                Class_Varius.lorlefen_message3(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(151648), e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(151736))
                Exit Sub
            End If

            Dim transformer As New Class_coordinatesTransformation_GpsToolkit
            Dim cord(1) As Double
            ' The bounds-checked point is passed to transform_EGSA87_to_WGS84, which returns a
            ' two-element array.
            cord = transformer.transform_EGSA87_to_WGS84(GlobalState.GlobalModule.GoogleMapPoint.X, GlobalState.GlobalModule.GoogleMapPoint.Y)

            ' Element 0 is set to 1, and elements 1 and 2 take the two converted components
            ' rounded to 9 decimals, formatted with the thread culture set above. All three are
            ' filled before the map form is created and shown.
            GlobalState.GlobalModule.SelectedPointData(0) = 1
            GlobalState.GlobalModule.SelectedPointData(1) = Math.Round(cord(0), 9).ToString()
            GlobalState.GlobalModule.SelectedPointData(2) = Math.Round(cord(1), 9).ToString()

            ' Show is non-modal, so the handler returns while the map form stays open; an earlier
            ' instance was closed above.
            Dim mapForm As New Form_GoogleMap_2
            mapForm.Show()
            mapForm.Activate()
            Return


        Catch ex As Exception
            ' Any other failure in the sequence, including the conversion, ends in this single
            ' message.
            Class_Varius.lorlefen_message3(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(151810), "")
            Exit Sub
        End Try



    End Sub

End Class
