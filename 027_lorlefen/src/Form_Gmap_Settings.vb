''' <summary>
''' Edits the map tile download settings. On load, the wait time, X/Y overlap and icon choice are
''' copied from the shared module and saved settings into the controls. OK writes them back to both
''' places, saves them, refreshes the tile count label on the map form, and warns when srid is not
''' "4326". Cancel closes without storing anything.
''' </summary>
Public Class Form_Gmap_Settings

    Private Sub Button_Cancel_Click(sender As Object, e As EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub

    Private Sub Form_Gmap_Settings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Setting Value throws if a stored number lies outside the control's Minimum–Maximum
        ' range.
        NumericUpDown_Map_Tiles_transaction_time_wait.Value = GlobalState.GlobalModule.TileWaitSeconds
        NumericUpDown_overlapX.Value = GlobalState.GlobalModule.TileOverlapX
        NumericUpDown_overlapY.Value = GlobalState.GlobalModule.TileOverlapY
        If My.Settings.GoogleMapShowIcons = True Then
            RB_mapWithIcons.Checked = True
        Else
            RB_mapWithoutIcons.Checked = True
        End If
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        ' Each value goes to the shared module first, then is copied into the matching saved
        ' setting.
        GlobalState.GlobalModule.TileWaitSeconds = Convert.ToInt32(NumericUpDown_Map_Tiles_transaction_time_wait.Value)
        My.Settings.gmap_TransWait = GlobalState.GlobalModule.TileWaitSeconds
        GlobalState.GlobalModule.TileOverlapX = Convert.ToInt32(NumericUpDown_overlapX.Value)
        My.Settings.gmap_OverlapX = GlobalState.GlobalModule.TileOverlapX
        GlobalState.GlobalModule.TileOverlapY = Convert.ToInt32(NumericUpDown_overlapY.Value)
        My.Settings.gmap_OverlapY = GlobalState.GlobalModule.TileOverlapY


        If RB_mapWithIcons.Checked = True Then
            My.Settings.GoogleMapShowIcons = True
        Else
            My.Settings.GoogleMapShowIcons = False
        End If
        ' Save runs after every setting above is assigned, so all four persist together.
        My.Settings.Save()


        Try
            ' Or evaluates every test, so a single zero coordinate on any corner, e.g.
            ' TopLeftPoint.East = 0, counts as no area selected.
            If BottomRightPoint.North = 0 Or BottomRightPoint.East = 0 Or TopRightPoint.North = 0 Or TopRightPoint.East = 0 Or _
           bottomLeftPoint.North = 0 Or bottomLeftPoint.East = 0 Or TopLeftPoint.North = 0 Or _
           TopLeftPoint.East = 0 Then
                Form_GoogleMap_2.LabelMapTilesCount.Text = "Select Area for totoal images count."
                ' Closing here does not end the sub; the srid warnings below still run.
                Me.Close()
            Else
                Form_GoogleMap_2.calculate_TotalImageCount()
                Form_GoogleMap_2.LabelMapTilesCount.Text = "Total Images : " & Form_GoogleMap_2.TotalImageCount
            End If
        Catch ex As Exception
            ' Any failure while computing the count leaves the prompt text instead of a number.
            Form_GoogleMap_2.LabelMapTilesCount.Text = "Select Area for totoal images count"
        End Try



        ' Both warnings depend on the icon choice just saved and appear only when srid differs
        ' from "4326".
        If My.Settings.GoogleMapShowIcons = True And srid <> "4326" Then
            ShowMessage("google Map", "Google Map has geodetecic data")
        End If
        If My.Settings.GoogleMapShowIcons = False And srid <> "4326" Then
            ShowMessage("google Map", "Google Map is WGS84 geodetecic only")
        End If


        Me.Close()
    End Sub

    Private Sub RB_mapWithoutIcons_CheckedChanged(sender As Object, e As EventArgs) Handles RB_mapWithoutIcons.CheckedChanged

    End Sub
End Class
