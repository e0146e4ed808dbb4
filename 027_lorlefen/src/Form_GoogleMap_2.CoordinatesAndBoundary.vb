' Drives a Google map hosted in CefSharp. It moves the map to typed coordinates, switches the map
' type, and zooms to a polyline read from a CAD drawing. Typed grid coordinates pass through the
' gs2wg converter's latwgs and lonwgs methods before they reach webCommands, while typed latitude
' and longitude go straight through. Both paths store the last point in lat_pointmarker and
' lng_pointmarker, which the hide-marker checkbox later reuses. Timers poll shared flags and
' corner values so that work requested elsewhere runs on a tick. Menu items forward to toolbar
' buttons through PerformClick, so each action's logic lives in one handler.
Imports CefSharp

Partial Public Class Form_GoogleMap_2
    Inherits System.Windows.Forms.Form

    Private mapTypeChangeEnabled As Boolean
    Private eaYZs5ADt6 As gs2wg.Class1
    ''' <summary>
    ''' Set to True by the stop button so that an import in progress can see the request.
    ''' </summary>
    Private stopImportRequested As Boolean

    Private Sub CBoxMapType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBoxMapType.SelectedIndexChanged
        ' Map type changes are ignored until mapTypeChangeEnabled is True, and in this file only
        ' TSBtn_SelectArea_Click sets it. Until then, picking a type in the combo box has no
        ' effect.
        If Not mapTypeChangeEnabled = True Then
            Exit Sub
        End If
        ' The visible combo text picks the map type, and any text not listed falls back to
        ' ROADMAP.
        Select Case CBoxMapType.Text
            Case "Κανονικός"
                MapBrowser.ExecuteScriptAsync("map.setMapTypeId(google.maps.MapTypeId.ROADMAP);")
            Case "Δορυφόρος"
                MapBrowser.ExecuteScriptAsync("map.setMapTypeId(google.maps.MapTypeId.SATELLITE);")
            Case "Υβριδικός"
                MapBrowser.ExecuteScriptAsync("map.setMapTypeId(google.maps.MapTypeId.HYBRID);")
            Case "Ανάγλυφος"
                MapBrowser.ExecuteScriptAsync("map.setMapTypeId(google.maps.MapTypeId.TERRAIN);")
            Case Else
                MapBrowser.ExecuteScriptAsync("map.setMapTypeId(google.maps.MapTypeId.ROADMAP);")
        End Select

    End Sub

    Private Sub Button_Cartesians_Coords_Go_Click(sender As Object, e As EventArgs) Handles Button_Cartesians_Coords_Go.Click
        Try

            ' The checks run in a fixed order (X numeric, Y numeric, X range, Y range), and the
            ' first failure shows its message and stops, so at most one message appears per click.
            If Not IsNumeric(TextBox_X_Coord.Text) Then
                Class_Varius.lorlefen_message5(messageFormName, My.Resources.G_message4, "")
                Exit Sub
            End If

            If Not IsNumeric(TextBox_Y_Coord.Text) Then
                Class_Varius.lorlefen_message5(messageFormName, My.Resources.G_message5, "")
                Exit Sub
            End If

            ' Or does not short-circuit, so CDbl runs on both sides; this is safe only because
            ' IsNumeric has already passed. For example, X = 50000 fails the lower bound of 80000,
            ' and X = 1050000 is still accepted because the test is strictly greater than.
            If CDbl(TextBox_X_Coord.Text) < 80000 Or CDbl(TextBox_X_Coord.Text) > 1050000 Then
                Class_Varius.lorlefen_message5(messageFormName, My.Resources.G_message2a, "")
                Exit Sub
            End If

            If CDbl(TextBox_Y_Coord.Text) < 3760000 Or CDbl(TextBox_Y_Coord.Text) > 4660000 Then
                Class_Varius.lorlefen_message5(messageFormName, My.Resources.G_message3a, "")
                Exit Sub
            End If


            Dim x As Double = CDbl(TextBox_X_Coord.Text)
            Dim y As Double = CDbl(TextBox_Y_Coord.Text)

            ' The converted values go into the shared marker fields rather than locals, so the
            ' hide-marker checkbox can later redraw the marker at this same point.
            lat_pointmarker = _gs2wg.latwgs(x, y)
            lng_pointmarker = _gs2wg.lonwgs(x, y)

            ' The map is moved either way; only the marker depends on the checkbox.
            If Not CheckBox_Hide_Point_Marker.Checked Then
                webCommands.gotoLaocationWithMarker(MapBrowser, lat_pointmarker, lng_pointmarker)
            Else
                webCommands.gotoLaocationWithoutMarker(MapBrowser, lat_pointmarker, lng_pointmarker)
            End If

        Catch ex As Exception
            Class_Varius.lorlefen_message5(messageFormName, My.Resources.General_Error11, "")
        End Try

    End Sub
    Private Sub CheckBox_Hide_Point_Marker_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Hide_Point_Marker.CheckedChanged
        Try
            ' Checking the box deletes the marker. Unchecking it redraws the marker at the last
            ' point entered by either Go button.
            If CheckBox_Hide_Point_Marker.Checked Then
                webCommands.deleteMarker(MapBrowser)
            Else
                ' Both fields at zero means no point has been entered yet, so no marker is drawn.
                ' Errors here are swallowed silently.
                If lat_pointmarker = 0 And lng_pointmarker = 0 Then
                    Exit Sub
                End If
                webCommands.gotoLaocationWithMarker(MapBrowser, lat_pointmarker, lng_pointmarker)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TextBox_Y_Coord_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox_Y_Coord.KeyDown
        ' Enter is handled only in the Y box, the last field of the pair, and it runs the same
        ' validation as the Go button.
        If e.KeyCode = Keys.Enter Then
            Button_Cartesians_Coords_Go_Click(sender, e)
        End If
    End Sub
    Private Sub Button_Geodetic_Coords_Go_Click(sender As Object, e As EventArgs) Handles Button_Geodetic_Coords_Go.Click
        Try
            If Not IsNumeric(TextBox_Lng.Text) Then
                Class_Varius.lorlefen_message5(messageFormName, My.Resources.G_message4, "")
                Exit Sub
            End If

            If Not IsNumeric(TextBox_Lat.Text) Then
                Class_Varius.lorlefen_message5(messageFormName, My.Resources.G_message5, "")
                Exit Sub
            End If

            ' Unlike the grid handler, longitude is checked before latitude and the values are
            ' used directly with no conversion. For example, lng 23.7 and lat 38.0 pass both
            ' ranges and are stored as they are.
            If CDbl(TextBox_Lng.Text) < 19.15 Or CDbl(TextBox_Lng.Text) > 29.3 Then
                Class_Varius.lorlefen_message5(messageFormName, My.Resources.G_message2, "")
                Exit Sub
            End If

            If CDbl(TextBox_Lat.Text) < 34.3 Or CDbl(TextBox_Lat.Text) > 42 Then
                Class_Varius.lorlefen_message5(messageFormName, My.Resources.G_message3, "")
                Exit Sub
            End If

            ' Latitude and longitude are written to the same shared fields as the grid path, so
            ' the checkbox behaves the same after either Go button.
            lat_pointmarker = CDbl(TextBox_Lat.Text)
            lng_pointmarker = CDbl(TextBox_Lng.Text)

            If Not CheckBox_Hide_Point_Marker.Checked Then
                webCommands.gotoLaocationWithMarker(MapBrowser, lat_pointmarker, lng_pointmarker)
            Else
                webCommands.gotoLaocationWithoutMarker(MapBrowser, lat_pointmarker, lng_pointmarker)
            End If

        Catch ex As Exception
            Class_Varius.lorlefen_message5(messageFormName, My.Resources.General_Error11, "")
        End Try

    End Sub
    Private Sub TextBox_Lat_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox_Lat.KeyDown
        ' Enter in the latitude box, the second field of the pair, triggers the geodetic Go.
        If e.KeyCode = Keys.Enter Then
            Button_Geodetic_Coords_Go_Click(sender, e)
        End If
    End Sub
    Private Sub ΕισαγωγήΦωτομωσαϊκούΣτοCadToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΕισαγωγήΦωτομωσαϊκούΣτοCadToolStripMenuItem.Click
        ' Each menu item only clicks the matching toolbar button, so any change belongs in that
        ' button's handler.
        TSBtn_ImportMapTiles.PerformClick()
    End Sub
    Private Sub ΕισαγωγήΤρέχουσαςΠροβολήςΧάρτηΣτοCadToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΕισαγωγήΤρέχουσαςΠροβολήςΧάρτηΣτοCadToolStripMenuItem.Click
        TSBtn_ImportCurrentView.PerformClick()
    End Sub
    Private Sub ΚαθαρισμόςΧάρτηToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΚαθαρισμόςΧάρτηToolStripMenuItem.Click
        TSBtn_ReloadMap.PerformClick()
    End Sub
    Private Sub ΥψόμετραToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΥψόμετραToolStripMenuItem.Click
        TSBtn_Settings.PerformClick()
    End Sub
    Private Sub TSBtn_Settings_Click(sender As Object, e As EventArgs) Handles TSBtn_Settings.Click
        Dim opt As New Form_Gmap_Settings
        ' ShowDialog blocks this form until the settings window closes.
        opt.ShowDialog()
    End Sub
    Private Sub TimerCalcMapTiles_Tick(sender As Object, e As EventArgs) Handles TimerCalcMapTiles.Tick
        Try
            ' Any of the eight corner values at exactly zero counts as no area selected, and the
            ' label is cleared. An empty label then turns black through the TextChanged handler.
            If GoogleSW.X = 0 Or GoogleSW.Y = 0 Or GoogleNE.X = 0 Or GoogleNE.Y = 0 Or CadSW.X = 0 Or CadSW.Y = 0 Or CadNE.X = 0 Or CadNE.Y = 0 Then
                LabelMapTilesCount.Text = ""
                Exit Sub
            End If
            ' TotalImageCount is read only after calculate_TotalImageCount runs. If that call
            ' throws, the label shows the fixed error text, which TextChanged also treats as a
            ' neutral state.
            calculate_TotalImageCount()

            LabelMapTilesCount.Text = "Υπολογίστηκαν " & TotalImageCount
        Catch ex As Exception
            LabelMapTilesCount.Text = "Σφάλμα κλήσης από αναλυτές εικόνας!"
        End Try
    End Sub
    Private Sub Btn_stopImportingMapTiles_Click(sender As Object, e As EventArgs) Handles Btn_stopImportingMapTiles.Click
        stopImportRequested = True
    End Sub
    Private Sub ShowImportState_Click(sender As Object, e As EventArgs)
        MsgBox(StopImportingImages)
    End Sub
    Private Sub ResetGmapTip_Click(sender As Object, e As EventArgs)
        My.Settings.gmap_dontShowTip = False
    End Sub
    Private Sub LabelMapTilesCount_Click(sender As Object, e As EventArgs) Handles LabelMapTilesCount.Click
    End Sub
    Private Sub LabelMapTilesCount_TextChanged(sender As Object, e As EventArgs) Handles LabelMapTilesCount.TextChanged
        ' These exact texts, including the empty string, keep the label black and clear the
        ' notice. Any other text, such as a computed count, turns the label red and shows the
        ' licence notice, so a change to the texts set elsewhere must also be made here.
        If LabelMapTilesCount.Text = "Σφάλμα κλήσης από αναλυτές εικόνας!" Or LabelMapTilesCount.Text = "Προς τα πάνω" Or LabelMapTilesCount.Text = "" Then
            LabelMapTilesCount.ForeColor = Color.Black
            LabelFotomosaiko.Text = ""
        Else
            LabelMapTilesCount.ForeColor = Color.Red
            LabelFotomosaiko.Text = "Global Fotomosaico απαιτεί Premium άδεια"
        End If

    End Sub

    Private Sub TimerSelectArea_Tick(sender As Object, e As EventArgs) Handles TimerSelectArea.Tick
        ' The flag is cleared before the click, so each time it is set the handler runs once, even
        ' though the timer keeps ticking.
        If SelectAreaButtonClick = True Then
            SelectAreaButtonClick = False
            TSBtn_SelectArea.PerformClick()
        End If
    End Sub

    Private Sub TSBtn_SelectOrio_Click(sender As Object, e As EventArgs) Handles TSBtn_SelectOrio.Click
        Try
            ' A False result and an exception both end the handler with the form shown again.
            Dim exist As Boolean = cadCommands.connect2Cad()
            If exist = False Then
                Class_Varius.lorlefen_message5(messageFormName, My.Resources.G_message78, My.Resources.G_message79)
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
            Dim connected As Boolean = cadCommands.connect2Cad()

            If connected = False Then
                Class_Varius.lorlefen_message5(messageFormName, msg_no_active_document, "")
                Me.Show()
                Me.WindowState = FormWindowState.Maximized
                Me.Activate()
                Exit Sub
            Else
                ' The form is hidden while the user works in the CAD window. Every exit path below
                ' shows it again, maximized and activated.
                Me.Hide()
                Class_Varius.lorlefen_message5(messageFormName, My.Resources.G_message_360 & cadVer, My.Resources.G_message_361)
            End If


            Dim points() As Double = Nothing
            Dim pointsErr As String = ""

            Dim PolylineCadPointsEWS As New List(Of Double)
            Dim eastings As New List(Of Double)
            Dim northings As New List(Of Double)

            Dim vertexIndex As Integer


            Dim converter As New gs2wg.Class1
            Dim lat_sw, lng_sw As Double
            Dim lat_ne, lng_ne As Double

            ' Both sleeps block the UI thread.
            System.Threading.Thread.Sleep(500)


            Try
                Dim lineCoords As New List(Of Double)
                pointsErr = cadCommands.GetLineCoordinates3(lineCoords) : points = lineCoords.ToArray()

            Catch ex As Exception
                Class_Varius.lorlefen_message5(messageFormName, My.Resources.G_message22, "")
                Me.Show()
                Me.WindowState = FormWindowState.Maximized
                Me.Activate()
                Exit Sub
            End Try

            System.Threading.Thread.Sleep(timeWaitOrderExecute)

            ' An empty result from GetLineCoordinates3 counts as failure. The two known resource
            ' texts map to their own messages, and any other text lets processing continue.
            If pointsErr = "" Then
                Class_Varius.lorlefen_message5(messageFormName, My.Resources.G_message22, "")
                Me.Show()
                Me.WindowState = FormWindowState.Maximized
                Me.Activate()
                Exit Sub
            ElseIf pointsErr = My.Resources.G_message23 Then

                Class_Varius.lorlefen_message5(messageFormName, My.Resources.G_message24, "")
                Me.Show()
                Me.WindowState = FormWindowState.Maximized
                Me.Activate()
                Exit Sub

            ElseIf pointsErr = My.Resources.G_message25 Then

                Class_Varius.lorlefen_message5(messageFormName, My.Resources.G_message26, "")
                Me.Show()
                Me.WindowState = FormWindowState.Maximized
                Me.Activate()
                Exit Sub

            End If

            ' points is a flat x,y sequence. An odd length throws at vertexIndex + 1 and ends in the outer
            ' Catch.
            For vertexIndex = 0 To UBound(points) Step 2
                ' The loop builds two outputs from the same vertices. PolylineCadPointsEWS holds
                ' interleaved lat, lng pairs in drawing order for the map, while the raw eastings
                ' and northings are kept apart to compute the bounds.
                Dim totalPoints1, totalPoints2 As Double
                totalPoints1 = points(vertexIndex)
                totalPoints2 = points(vertexIndex + 1)

                Dim newVertex As New VertexTable
                newVertex.x = totalPoints1
                newVertex.y = totalPoints2
                newVertex.Str = ""
                newVertex.Bulge = ""

                PolylineCadPointsEWS.Add(converter.latwgs(newVertex.x, newVertex.y))
                PolylineCadPointsEWS.Add(converter.lonwgs(newVertex.x, newVertex.y))

                eastings.Add(newVertex.x)
                northings.Add(newVertex.y)

            Next

            ' Sorting each list on its own gives the bounding box, not a real vertex. For example,
            ' vertices (100000, 4000000) and (200000, 3900000) give SW from (100000, 3900000) and
            ' NE from (200000, 4000000). If no vertices were read, Item(0) throws and the outer
            ' Catch runs.
            eastings.Sort()
            northings.Sort()

            lat_sw = converter.latwgs(eastings.Item(0), northings.Item(0))
            lng_sw = converter.lonwgs(eastings.Item(0), northings.Item(0))

            lat_ne = converter.latwgs(eastings.Item(eastings.Count - 1), northings.Item(northings.Count - 1))
            lng_ne = converter.lonwgs(eastings.Item(eastings.Count - 1), northings.Item(northings.Count - 1))


            ' This uses the same ranges as the grid Go button, applied to the box extremes, so one
            ' vertex out of range rejects the whole polyline.
            If eastings.Item(0) < 80000 Or eastings.Item(eastings.Count - 1) > 1050000 Then
                Class_Varius.lorlefen_message5(messageFormName, "", "")
                Me.Show()
                Me.WindowState = FormWindowState.Maximized
                Me.Activate()
                Exit Sub
            End If

            If northings.Item(0) < 3760000 Or northings.Item(northings.Count - 1) > 4660000 Then
                Class_Varius.lorlefen_message5(messageFormName, "", "")
                Me.Show()
                Me.WindowState = FormWindowState.Maximized
                Me.Activate()
                Exit Sub
            End If

            ' The map receives both the converted outline and the SW/NE corners, which were
            ' converted before the range checks.
            webCommands.zoomToSelectedPolyline(MapBrowser, PolylineCadPointsEWS, lat_sw, lng_sw, lat_ne, lng_ne)

            Me.Show()
            Me.WindowState = FormWindowState.Maximized
            Me.Activate()
        Catch ex As Exception

            ' Any unexpected failure also sets StopImportingImages to False before the form is
            ' restored.
            StopImportingImages = False
            Class_Varius.lorlefen_message5(messageFormName, My.Resources.G_message_367, "")
            Me.Show()
            Me.WindowState = FormWindowState.Maximized
            Me.Activate()
            Exit Sub
        End Try
    End Sub

    Private Sub Timer_GoToPolyline_Tick(sender As Object, e As EventArgs) Handles Timer_GoToPolyline.Tick
        ' This uses the same one-shot flag pattern as TimerSelectArea: the flag is cleared first,
        ' then gotToPolyline_Location runs once.
        If GoToPolylineClick = True Then
            GoToPolylineClick = False
            gotToPolyline_Location()
        End If
    End Sub

End Class
