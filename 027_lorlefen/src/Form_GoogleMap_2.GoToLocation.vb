' Centres the map browser on the current selection by passing either the polyline's vertices and
' bounds or a point's coordinates from GlobalVariables to webCommands.
Partial Public Class Form_GoogleMap_2
    Inherits System.Windows.Forms.Form

    Public Sub gotToPolyline_Location()
        webCommands.zoomToSelectedPolyline(MapBrowser, GlobalVariables.SelectedPolylineVertices, GlobalVariables.PolylineMinX, GlobalVariables.PolylineMinY, GlobalVariables.PolylineMaxX, GlobalVariables.PolylineMaxY)
    End Sub
    Public Sub gotoPoint_ID_location()

        ' Elements 1 and 2 of SelectedPointData are copied into the shared point fields, so they
        ' stay set after the marker call.
        GlobalVariables.SelectedPointLat = GlobalVariables.SelectedPointData(1)
        GlobalVariables.SelectedPointLng = GlobalVariables.SelectedPointData(2)

        webCommands.gotoLaocationWithMarker(MapBrowser, GlobalVariables.SelectedPointLat, GlobalVariables.SelectedPointLng)


    End Sub

End Class
