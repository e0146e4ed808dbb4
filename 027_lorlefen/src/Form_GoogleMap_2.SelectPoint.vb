' Part of a map form that links a CAD drawing with a map shown in an embedded Chromium browser.
' The point-selection handler hides the form and reads a point picked on the CAD command line. It
' checks that the point lies in the EGSA87 range, converts it to WGS84 and moves the map marker
' there. Menu items forward to toolbar buttons, and a timer polls a shared flag to jump to a
' point. An async routine fills e_form_location_EastNorth with tile centres laid over the selected
' area, using the map's visible bounds and the overlap percentages.
Imports CefSharp
Imports CefSharp.WinForms

Partial Public Class Form_GoogleMap_2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Version value passed as the first argument to each lorlefen_message5 call in this form.
    ''' </summary>
    Private cad_version As String
    Private WebControlCommands As Class_WebControlCommands_

    ''' <summary>
    ''' Each early exit, each catch block and the success path end by showing, maximizing and
    ''' activating the form again, because the form is hidden while the user picks in CAD; any new
    ''' exit path must do the same or the window stays hidden.
    ''' </summary>
    Private Sub TSBtn_SelectPoint_Click(a As Object, b As EventArgs) Handles TSBtn_SelectPoint.Click
        Try
            'αν δεν υπάρχει ανοικτό AutoCAD
            If Not cadCommands.connect2Cad() Then
                Call Class_Varius.lorlefen_message5(cad_version, StringTable.ekyHrWWdEQ(186083), StringTable.ekyHrWWdEQ(186137))
                Me.Show()
                Me.WindowState = FormWindowState.Maximized
                Me.Activate()
                Exit Sub
            End If
        Catch ex As Exception
            Me.Show()
            Me.WindowState = FormWindowState.Maximized
            Me.Activate()
            Exit Sub
        End Try
        Try
            'διαβάζω απο τον AutoCAD την γραμμή εντολών το πρώτο σημείο που επιλέχθηκε
            Dim connected As Boolean = cadCommands.connect2Cad()
            If connected = False Then
                Class_Varius.lorlefen_message5(cad_version, string_errorReadingOfAcadCommandLinePoint, "")
                Me.Show()
                Me.WindowState = FormWindowState.Maximized
                Me.Activate()
                Exit Sub
            End If
            ' The form is hidden so the CAD window can be reached for picking the point.
            Me.Hide()
            Class_Varius.lorlefen_message5(cad_version, "Please wait seconds until new window is loaded." & cadVer, "")

            Dim currPoint_egsa87X_Y As New Class_acadApplication_er_cogo
            Dim currPoint_eastNorth() As Double = New Double(2) {}

            ' Blocks the UI thread for timeWaitOrderExecute milliseconds before and after
            ' GetPoint, giving CAD time to process the request.
            Call System.Threading.Thread.Sleep(timeWaitOrderExecute)
            'ανανέωση συντεταγμένων

            Try
                'διάβασε τις συντεταγμένες px απο το Autocad Command Line
                currPoint_eastNorth = cadCommands.GetPoint("")
            Catch ex As Exception
                Call Class_Varius.lorlefen_message5(cad_version, string_errorReadingOfAcadCommandLinePoint, "")
                Me.Show()
                Me.WindowState = FormWindowState.Maximized
                Me.Activate()
                Exit Sub
            End Try
            Call System.Threading.Thread.Sleep(timeWaitOrderExecute)

            ' GetPoint's result is read by index, element 0 as East and element 1 as North; an
            ' array shorter than two throws and lands in the outer catch.
            currPoint_egsa87X_Y.East_X = currPoint_eastNorth(0)
            currPoint_egsa87X_Y.North_Y = currPoint_eastNorth(1)

            'ελέγχω τις τιμές
            If currPoint_egsa87X_Y.East_X < 80000 Or currPoint_egsa87X_Y.East_X > 1050000 Then
                Call Class_Varius.lorlefen_message5(cad_version, string_messageOutOfEGSA87RangeValues, string_messageOutOfEGSA87RangeValues_messageBoxDescription)
                Me.Show()
                Me.WindowState = FormWindowState.Maximized
                Me.Activate()
                Exit Sub
            End If

            If currPoint_egsa87X_Y.North_Y < 3760000 Or currPoint_egsa87X_Y.North_Y > 4660000 Then
                Call Class_Varius.lorlefen_message5(cad_version, string_messageOutOfEGSA87RangeValues, string_messageOutOfEGSA87RangeValues_messageBoxDescription)
                Me.Show()
                Me.WindowState = FormWindowState.Maximized
                Me.Activate()
                Exit Sub
            End If

            'μετατρέπεται απο EGSA 87 Αναφορά Ελλάδα, σε WGS84 Αναφορά Ελλάδα
            Dim trans_xy As New Class_coordinatesTransformation_GpsToolkit
            Dim WGS84Point_xy(1) As Double

            ' The result holds longitude at index 0 and latitude at index 1; both are rounded to 9
            ' decimals, so 23.7275381234 becomes 23.727538123.
            WGS84Point_xy = trans_xy.transform_EGSA87_to_WGS84(currPoint_egsa87X_Y.East_X, currPoint_egsa87X_Y.North_Y)
            'mylng
            e_form_googleMap_gotoPoint_ID_LON = Math.Round(WGS84Point_xy(0), 9)
            'mylat
            e_form_googleMap_gotoPoint_ID_LAT = Math.Round(WGS84Point_xy(1), 9)
            'εμφανίζεται το σημείο στο window googlemaps στην θέση που όρισε ο χρήστης με τον cad
            webCommands.gotoLaocationWithMarker(MapBrowser, e_form_googleMap_gotoPoint_ID_LON, e_form_googleMap_gotoPoint_ID_LAT)
            Me.Show()
            Me.WindowState = FormWindowState.Maximized
            Me.Activate()
        Catch ex As Exception
            ' Any other failure, including one in the transformation or the map call, is reported
            ' as a conversion error.
            Call Class_Varius.lorlefen_message5(cad_version, string_errorConversionSystemReferencing, "")
            Me.Show()
            Me.WindowState = FormWindowState.Maximized
            Me.Activate()
        End Try
    End Sub


    Private Sub Form_GoogleMap__FormClosed(sender As Object, e As EventArgs)
        Activate()
        Focus()
    End Sub


    ''' <summary>
    ''' The menu entries call PerformClick on the toolbar buttons, so the same handlers and checks
    ''' run.
    ''' </summary>
    Private Sub ΕπιλογήPolylineΣτοCadToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΕπιλογήPolylineΣτοCadToolStripMenuItem.Click
        TSBtn_SelectOrio.PerformClick()
    End Sub

    Private Sub ΕπιλογήΣημείουΣτοCadToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΕπιλογήΣημείουΣτοCadToolStripMenuItem.Click
        TSBtn_SelectPoint.PerformClick()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        webCommands.deleteSelectedPolylines(MapBrowser)
    End Sub


    ''' <summary>
    ''' Polls the shared SelectedPointData flag: a 1 in element 0 is reset to 0 before navigating,
    ''' so each setting of the flag triggers a single gotoPoint_ID_location call.
    ''' </summary>
    Private Sub Timer_GoToPoint_ID_Tick(sender As Object, e As EventArgs) Handles Timer_GoToPoint_ID.Tick
        If SelectedPointData(0) = 1 Then
            SelectedPointData(0) = 0
            Me.gotoPoint_ID_location()
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds e_form_location_EastNorth from scratch: with TotalImageCount 0 it stays empty, with
    ''' 1 it holds the selection's centre, otherwise it holds YimageCount rows of XimageCount
    ''' centres each, added row by row. Callers should await it before reading the list, since the
    ''' multi-tile branch waits on the browser.
    ''' </summary>
    Public Async Function calculate_Centers_of_Map_Tiles() As Task
        e_form_location_EastNorth.Clear()
        If TotalImageCount = 0 Then
        ElseIf TotalImageCount = 1 Then
            Dim cnt_EastNorth As New Class_acadApplication_er_cogo
            ' The centre lies halfway in East between e_Form_topOrio_X_Y and e_bRight_X_Y, and
            ' halfway in North between e_Form_topOrio_X_Y and e_form_lefttopOrio_X_Y; East values
            ' 1000 and 3000 give 2000.
            cnt_EastNorth.East_X = e_Form_topOrio_X_Y.East_X + (e_bRight_X_Y.East_X - e_Form_topOrio_X_Y.East_X) / 2
            cnt_EastNorth.North_Y = e_Form_topOrio_X_Y.North_Y + (e_form_lefttopOrio_X_Y.North_Y - e_Form_topOrio_X_Y.North_Y) / 2
            e_form_location_EastNorth.Add(cnt_EastNorth)
        Else
            ' The bounds string is split on '@' into latitude and longitude of one corner, then
            ' latitude and longitude of the other; fewer than four parts throws, and CDbl parses
            ' using the current culture.
            Dim s_bounds As String = Await webCommands.getMapBounds(MapBrowser)
            Dim results_bounds As String() = s_bounds.Split(New Char() {"@"c})
            Dim LbLb_pos As New Class_mapBounds_EastNorth With {.Lat = CDbl(results_bounds(0)), .Lng = CDbl(results_bounds(1))}
            Dim RtRt_pos As New Class_mapBounds_EastNorth With {.Lat = CDbl(results_bounds(2)), .Lng = CDbl(results_bounds(3))}
            ' The third corner combines the second corner's latitude with the first corner's
            ' longitude, and it serves as the reference for both width and height.
            Dim LtLt_pos As New Class_mapBounds_EastNorth With {.Lat = RtRt_pos.Lat, .Lng = LbLb_pos.Lng}

            ' Each corner is converted to EGSA87 East/North by passing longitude and then latitude
            ' to xegsa and yegsa.
            Dim LbLb_EastNorth As New Class_acadApplication_er_cogo With {.East_X = _wg2gs.xegsa(LbLb_pos.Lng, LbLb_pos.Lat), .North_Y = _wg2gs.yegsa(LbLb_pos.Lng, LbLb_pos.Lat)}
            Dim RtRt_EastNorth As New Class_acadApplication_er_cogo With {.East_X = _wg2gs.xegsa(RtRt_pos.Lng, RtRt_pos.Lat), .North_Y = _wg2gs.yegsa(RtRt_pos.Lng, RtRt_pos.Lat)}
            Dim LtLt_EastNorth As New Class_acadApplication_er_cogo With {.East_X = _wg2gs.xegsa(LtLt_pos.Lng, LtLt_pos.Lat), .North_Y = _wg2gs.yegsa(LtLt_pos.Lng, LtLt_pos.Lat)}

            Dim map_width As Double = LtLt_EastNorth.East_X - RtRt_EastNorth.East_X
            Dim map_height As Double = LbLb_EastNorth.North_Y - LtLt_EastNorth.North_Y

            Dim sel_Width As Double = e_bRight_X_Y.East_X - e_Form_topOrio_X_Y.East_X
            Dim sel_Height As Double = e_form_lefttopOrio_X_Y.North_Y - e_Form_topOrio_X_Y.North_Y

            ' Each extra tile adds one width reduced by the overlap: map_width 1000, XimageCount 3
            ' and TileOverlapX 20 give 1000*2*0.8+1000 = 2600. With sel_Width 2000, Range_X is 600
            ' and halfRange_X is 300, which splits the surplus evenly between both sides.
            Dim tiles_Width As Double = map_width * (Me.XimageCount - 1) * (1 - GlobalState.GlobalModule.TileOverlapX / 100) + map_width
            Dim Range_X As Double = Math.Abs(tiles_Width - sel_Width)
            Dim halfRange_X As Double = Range_X / 2

            Dim tiles_Height As Double = map_height * (Me.YimageCount - 1) * (1 - GlobalState.GlobalModule.TileOverlapY / 100) + map_height
            Dim Range_Y As Double = Math.Abs(tiles_Height - sel_Height)
            Dim halfRange_Y As Double = Range_Y / 2

            Dim top_left_X_Y As New Class_acadApplication_er_cogo

            ' The first centre sits half a tile in from the selection's top-left corner, moved
            ' back by half the surplus so the grid is centred; in the example this is lefttop East
            ' + 500 − 300.
            top_left_X_Y.East_X = e_form_lefttopOrio_X_Y.East_X + (LtLt_EastNorth.East_X - RtRt_EastNorth.East_X) / 2 - halfRange_X
            top_left_X_Y.North_Y = e_form_lefttopOrio_X_Y.North_Y - (LbLb_EastNorth.North_Y - LtLt_EastNorth.North_Y) / 2 + halfRange_Y

            For yy As Integer = 0 To Me.YimageCount - 1
                For xx As Integer = 0 To Me.XimageCount - 1
                    Dim tileCntr_EastNorth As New Class_acadApplication_er_cogo
                    ' Neighbouring centres are one overlap-reduced tile apart, with East growing
                    ' per column and North falling per row; the example gives offsets 0, 800 and
                    ' 1600.
                    tileCntr_EastNorth.East_X = top_left_X_Y.East_X + xx * map_width * (1 - GlobalState.GlobalModule.TileOverlapX / 100)
                    tileCntr_EastNorth.North_Y = top_left_X_Y.North_Y - yy * map_height * (1 - GlobalState.GlobalModule.TileOverlapY / 100)
                    e_form_location_EastNorth.Add(tileCntr_EastNorth)
                Next
            Next
        End If
    End Function
End Class
