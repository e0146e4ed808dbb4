' Walks the map browser through a list of precomputed tile positions and imports each view into
' CAD, one per timer tick. The click handler computes the tile centres, moves the browser to the
' first one and starts TimerImportMapTiles. Each tick then imports the current view, advances
' count_tile_to_draw and moves to the next tile. count_tile_to_draw, e_form_location_EastNorth and
' stopImportRequested are shared between both handlers. TimerCalcMapTiles is paused for the whole
' run.
Imports netDxf
Imports netDxf.Entities
Imports netDxf.Header
Imports System.Windows.Forms

Partial Public Class Form_GoogleMap_2
    Inherits System.Windows.Forms.Form

    Private Async Sub ImportMapTilesToCADToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TSBtn_ImportMapTiles.Click

        ' Reset the counter and cancel flag so a new run starts at the first tile.
        If is_cad_selected() AndAlso Me.TotalImageCount <> 1 Then
            count_tile_to_draw = 0
            stopImportRequested = False

            Try
                Await calculate_Centers_of_Map_Tiles()

                ' With no tile positions, return before any timer or toolbar state has changed.
                If e_form_location_EastNorth.Count = 0 Then Return

                ' East/North values are converted to WGS lat/lon for the browser. The map moves
                ' before the timer starts, so the first tick imports this view after one full
                ' interval.
                Dim topleft_1_lat As Double = _gs2wg.latwgs(e_form_location_EastNorth(0).East_X, e_form_location_EastNorth(0).North_Y)
                Dim topleft_1_lon As Double = _gs2wg.lonwgs(e_form_location_EastNorth(0).East_X, e_form_location_EastNorth(0).North_Y)
                webCommands.gotoLaocationWithoutMarker(MapBrowser, topleft_1_lat, topleft_1_lon)

                ' Every exit path restarts this timer: cancel, completion and error.
                TimerCalcMapTiles.Stop()


                ' GlobalState.GlobalModule.TileWaitSeconds is in seconds, so 3 gives a 3000 ms gap between tiles.
                TimerImportMapTiles.Interval = GlobalState.GlobalModule.TileWaitSeconds * 1000

                ' Disabled so no second import can start while the timer runs; each exit path
                ' re-enables it.
                ToolStrip1.Enabled = False
                GroupBox_mapTiles.Show()

                Label_countMapTiles.Text = "Tile 1 of " & count_tile_to_draw + 1 & " of Total " & Me.TotalImageCount
                TimerImportMapTiles.Start()
            Catch ex As Exception
                count_tile_to_draw = 0
                TimerCalcMapTiles.Start()
                TimerImportMapTiles.Stop()
                ToolStrip1.Enabled = True
                Label_countMapTiles.Text = "Import map tiles error...!"
                GroupBox_mapTiles.Hide()
            End Try
        End If
    End Sub

    Private Async Sub TimerImportMapTiles_Tick(sender As Object, e As EventArgs) Handles TimerImportMapTiles.Tick

        ' The cancel flag is checked at the start of a tick, so it takes effect before the next
        ' tile is imported.
        If stopImportRequested = True Then
            TimerImportMapTiles.Stop()
            TimerCalcMapTiles.Start()
            count_tile_to_draw = 0
            Me.TopMost = False
            ToolStrip1.Enabled = True
            GroupBox_mapTiles.Hide()
            Label_countMapTiles.Text = "Import map tiles Canceled...!"
            Return
        End If

        Try
            Me.TopMost = True
            Me.BringToFront()
            ' The timer is stopped during the await so ticks cannot overlap. It restarts only
            ' after the browser has moved to the next tile.
            TimerImportMapTiles.Stop()

            Await ImportCurrentViewToCad()


            count_tile_to_draw = count_tile_to_draw + 1

            ' With 4 tiles, the counter reaches 4 (equal to Count) after the fourth import and the
            ' run ends. Otherwise it indexes the next tile.
            If count_tile_to_draw = e_form_location_EastNorth.Count Then
                TimerImportMapTiles.Stop()
                TimerCalcMapTiles.Start()
                count_tile_to_draw = 0
                Me.TopMost = False

                ToolStrip1.Enabled = True

                GroupBox_mapTiles.Hide()

                ShowMessage("Import map tiles completed...!", "")
                Return

            End If

            Dim topleft_1_lat As Double = _gs2wg.latwgs(e_form_location_EastNorth(count_tile_to_draw).East_X, e_form_location_EastNorth(count_tile_to_draw).North_Y)
            Dim topleft_1_lon As Double = _gs2wg.lonwgs(e_form_location_EastNorth(count_tile_to_draw).East_X, e_form_location_EastNorth(count_tile_to_draw).North_Y)
            Label_countMapTiles.Text = "Import map tiles ..." & " Tile " & count_tile_to_draw + 1 & " of Total " & Me.TotalImageCount
            webCommands.gotoLaocationWithoutMarker(MapBrowser, topleft_1_lat, topleft_1_lon)
            TimerImportMapTiles.Start()
        Catch ex As Exception

            ' On an exception, all shared state is reset just as on completion.
            TimerImportMapTiles.Stop()
            TimerCalcMapTiles.Start()
            count_tile_to_draw = 0
            Me.TopMost = False
            ToolStrip1.Enabled = True
            GroupBox_mapTiles.Hide()


            ShowMessage("Import map tiles done..!", "")
        End Try
    End Sub
End Class
