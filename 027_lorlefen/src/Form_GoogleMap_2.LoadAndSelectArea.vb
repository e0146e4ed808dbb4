' Lets the user pick a rectangular area by two points in a CAD program, converts its corners to
' latitude and longitude, and shows that area on a Chromium map page inside the form. Load sets
' the thread culture, chooses the map page, initializes CefSharp once and hooks FrameLoadEnd so
' each finished page load redraws a stored area. The selection handler validates and sorts the two
' points, writes the corners, size and AreaIsSet into GlobalState.GlobalModule, and then starts
' TimerCalcMapTiles. calculate_TotalImageCount reads that stored size. The reload and close
' handlers zero the shared corners so later handlers see no area.
Imports Emgu.CV.Util
Imports System.Windows.Forms
Imports CefSharp
Imports CefSharp.WinForms

Imports System.Web.Script.Serialization

Imports gs2wg

Partial Public Class Form_GoogleMap_2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passed as the first argument to each lorlefen_message5 call in this form.
    ''' </summary>
    Private messageFormName As String

    ''' <summary>
    ''' One helper instance used for every map zoom, rectangle and hide call, so all of them go to
    ''' the same MapBrowser through the same object.
    ''' </summary>
    Dim webCommands As New Class_WebControlCommands_

#Region "EventsCode"
    ''' <summary>
    ''' Runs after each FrameLoadEnd, including the one caused by a reload, because Load registers
    ''' it as that handler. If AreaIsSet is still True, it redraws the stored area with its
    ''' rectangle so a fresh page shows it again. After a reload AreaIsSet is False, so only the two
    ''' timers start.
    ''' </summary>
    Public Sub gotoLocationWhenMapBrowserStarts()
        Timer_GoToPoint_ID.Start()
        Timer_GoToPolyline.Start()
        If GlobalState.GlobalModule.AreaIsSet = True Then
            webCommands.zoomToSelectedAreaWithRectangle(MapBrowser, GlobalState.GlobalModule.BottomLeftLatLng.Lat, GlobalState.GlobalModule.BottomLeftLatLng.Lng, GlobalState.GlobalModule.TopLeftLatLng.Lat, GlobalState.GlobalModule.TopLeftLatLng.Lng, GlobalState.GlobalModule.TopRightLatLng.Lat, GlobalState.GlobalModule.TopRightLatLng.Lng, GlobalState.GlobalModule.BottomRightLatLng.Lat, GlobalState.GlobalModule.BottomRightLatLng.Lng)
        End If
    End Sub
    ''' <summary>
    ''' Divides each side of the area by the tile step that is left after overlap, and rounds up so
    ''' a partial strip still gets an image. Example: AreaWidth 1000, TileWidth 300 and overlap 20
    ''' give a step of 240, and 1000/240 = 4.17 becomes 5. AreaHeight 600, TileHeight 200 and
    ''' overlap 10 give a step of 180 and 4 images. The total is 20.
    ''' </summary>
    Public Sub calculate_TotalImageCount()
        ' The routine is skipped entirely when this check returns True.
        If e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.eWVHxdvdya(972) = True Then Exit Sub
        Try
            ' Runs before the tile sizes are read, so the division below uses whatever this call
            ' leaves in GlobalState.
            calculate_gmap_Dx_Dy_MapViewArea(MapBrowser)
            Me.XimageCount = CInt(Math.Ceiling(GlobalState.GlobalModule.AreaWidth / (GlobalState.GlobalModule.TileWidth * (1 - (GlobalState.GlobalModule.TileOverlapX / 100)))))
            ' An overlap of 100 makes the divisor zero. Any such failure lands in the empty Catch,
            ' which leaves the previous counts in place.
            Me.YimageCount = CInt(Math.Ceiling(GlobalState.GlobalModule.AreaHeight / (GlobalState.GlobalModule.TileHeight * (1 - (GlobalState.GlobalModule.TileOverlapY / 100)))))
            Me.TotalImageCount = XimageCount * YimageCount
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The whole setup runs only when this check returns True. Otherwise no browser is created, and
    ''' later handlers that use MapBrowser will fail inside their own Try blocks.
    ''' </summary>
    Private Sub Form_GoogleMap_2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.eWVHxdvdya(976) = True Then
            Dim culture As System.Globalization.CultureInfo
            ' CurrentCulture can be read-only, so a writable clone is changed and then set as both
            ' the formatting culture and the UI culture of this thread.
            culture = CType(System.Globalization.CultureInfo.CurrentCulture.Clone(), System.Globalization.CultureInfo)
            culture.NumberFormat.NumberGroupSeparator = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(180724)
            culture.NumberFormat.NumberDecimalSeparator = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(180730)
            System.Threading.Thread.CurrentThread.CurrentCulture = culture
            System.Threading.Thread.CurrentThread.CurrentUICulture = culture

            ' The same setting also picks the URL in the reload handler, but there the URLs come
            ' from different string-table entries.
            If My.Settings.GoogleMapShowIcons = True Then
                GlobalState.GlobalModule.MapPageUrl = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(180736)
            Else
                GlobalState.GlobalModule.MapPageUrl = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(180808)
            End If

            LabelFotomosaiko.Text = ""
            GroupBox_mapTiles.Hide()

            GlobalState.GlobalModule.TileWaitSeconds = My.Settings.gmap_TransWait
            GlobalState.GlobalModule.TileOverlapX = My.Settings.gmap_OverlapX
            GlobalState.GlobalModule.TileOverlapY = My.Settings.gmap_OverlapY
            ' CefSharp allows Initialize only once per process, so a form opened a second time
            ' reuses the existing engine.
            If Cef.IsInitialized = False Then
                Dim settings As New CefSharp.WinForms.CefSettings()
                Cef.Initialize(settings)
            End If

            ' The browser is built in code and not in the designer, so it is added to Panel2 here
            ' before the handler is attached.
            MapBrowser = New ChromiumWebBrowser(GlobalState.GlobalModule.MapPageUrl)
            SplitContainer_GoogleMapViewer.Panel2.Controls.Add(MapBrowser)

            AddHandler MapBrowser.FrameLoadEnd, AddressOf gotoLocationWhenMapBrowserStarts
            TimerSelectArea.Start()
        End If
    End Sub
    Private Sub ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem.Click
        ' Forwards to the toolbar button so the menu item and the button share one selection path.
        TSBtn_SelectArea.PerformClick()
    End Sub

    ''' <summary>
    ''' Every exit path shows, maximizes and activates the form again. This matters because the
    ''' success path hides the form while the user picks points in CAD.
    ''' </summary>
    Private Sub TSBtn_SelectArea_Click(sender As Object, e As EventArgs) Handles TSBtn_SelectArea.Click
        If e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.eWVHxdvdya(980) = True Then
            Try
                If GlobalState.GlobalModule.is_cad_selected() = False Then
                    Class_Varius.lorlefen_message5(messageFormName, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(180880), e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(180934))
                    Show()
                    WindowState = FormWindowState.Maximized
                    Activate()
                    Exit Sub
                End If
            Catch ex As Exception
                Show()
                WindowState = FormWindowState.Maximized
                Activate()
                Exit Sub
            End Try
            Dim cadReady As Boolean
            Try
                ' Reads a property of cadCommands by name through late binding. A result that is
                ' not True stops the selection with the not-ready message.
                cadReady = CBool(CallByName(GlobalState.GlobalModule.cadCommands, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(180962), CallType.Get))
                If cadReady = False Then
                    Class_Varius.lorlefen_message5(messageFormName, GlobalState.GlobalModule.CadNotReadyMessage, "")
                    Show()
                    WindowState = FormWindowState.Maximized
                    Activate()
                    Exit Sub
                End If
                Me.Hide()
                Class_Varius.lorlefen_message5(messageFormName, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(180988) & GlobalState.GlobalModule.AreaPickPromptSuffix, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181034))
                Dim woWgsCalculator As New gs2wg.Class1
                Try
                    ' The first point is requested with one string argument, and the result is
                    ' cast to a Double array holding the easting at index 0 and the northing at
                    ' index 1.
                    GlobalState.GlobalModule.gmapFirstPoint = CType(CallByName(GlobalState.GlobalModule.cadCommands, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181080), CallType.Get, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181100)), Double())
                    ' The first point is passed inside an explicit argument array so that element
                    ' 0 can be read back after the late-bound call.
                    Dim secondPointArgs() As Object = {GlobalState.GlobalModule.gmapFirstPoint, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181204)}
                    Dim secondPointResult As Object = CallByName(GlobalState.GlobalModule.cadCommands, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181182), CallType.Get, secondPointArgs)
                    ' If the callee writes back into its first argument, that value replaces the
                    ' stored first point.
                    GlobalState.GlobalModule.gmapFirstPoint = CType(secondPointArgs(0), Double())
                    GlobalState.GlobalModule.gmapSecondPoint = CType(secondPointResult, Double())
                Catch ex As Exception
                    Class_Varius.lorlefen_message5(messageFormName, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181290), "")
                    Show()
                    WindowState = FormWindowState.Maximized
                    Activate()
                    Exit Sub
                End Try
                Dim eastings As New ArrayList
                Dim northings As New ArrayList
                Dim firstEast, firstNorth, secondEast, secondNorth As Double
                firstEast = GlobalState.GlobalModule.gmapFirstPoint(0)
                firstNorth = GlobalState.GlobalModule.gmapFirstPoint(1)
                secondEast = GlobalState.GlobalModule.gmapSecondPoint(0)
                secondNorth = GlobalState.GlobalModule.gmapSecondPoint(1)
                ' Each coordinate must lie within fixed bounds: eastings between 80000 and
                ' 1050000, northings between 3760000 and 4660000. The first check that fails shows
                ' its own message and stops, before any corner or area field is written.
                If firstEast < 80000 Or firstEast > 1050000 Then
                    GlobalState.GlobalModule.ShowMessage(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181338), e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181428))
                    Show()
                    WindowState = FormWindowState.Maximized
                    Activate()
                    Exit Sub
                End If
                If secondEast < 80000 Or secondEast > 1050000 Then
                    GlobalState.GlobalModule.ShowMessage(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181502), e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181592))
                    Show()
                    WindowState = FormWindowState.Maximized
                    Activate()
                    Exit Sub
                End If
                If firstNorth < 3760000 Or firstNorth > 4660000 Then
                    GlobalState.GlobalModule.ShowMessage(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181666), e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181756))
                    Show()
                    WindowState = FormWindowState.Maximized
                    Activate()
                    Exit Sub
                End If
                If secondNorth < 3760000 Or secondNorth > 4660000 Then
                    GlobalState.GlobalModule.ShowMessage(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181830), e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181920))
                    Show()
                    WindowState = FormWindowState.Maximized
                    Activate()
                    Exit Sub
                End If
                eastings.Add(firstEast)
                eastings.Add(secondEast)
                northings.Add(firstNorth)
                northings.Add(secondNorth)
                ' Sorting makes the order of the two picks irrelevant. For example, picks (500000,
                ' 4200000) then (300000, 4100000) give eastings [300000, 500000] and northings
                ' [4100000, 4200000]. Two equal points pass and give an area of zero width and
                ' height.
                eastings.Sort()
                northings.Sort()
                ' The corners go round the area: bottom-left is min east and min north, top-left is min
                ' east and max north, top-right is max east and max north, and bottom-right is max east
                ' and min north. Only bottom-left, top-left and bottom-right are kept in shared fields;
                ' top-right survives only as its converted latitude and longitude.
                Dim bottomLeftCorner, topLeftCorner, topRightCorner, bottomRightCorner As GlobalState.GlobalModule.Point3D
                bottomLeftCorner = New GlobalState.GlobalModule.Point3D
                topLeftCorner = New GlobalState.GlobalModule.Point3D
                topRightCorner = New GlobalState.GlobalModule.Point3D
                bottomRightCorner = New GlobalState.GlobalModule.Point3D

                bottomLeftCorner.X = CDbl(eastings(0))
                bottomLeftCorner.Y = CDbl(northings(0))
                GlobalState.GlobalModule.BottomLeftEgsa = bottomLeftCorner

                topLeftCorner.X = CDbl(eastings(0))
                topLeftCorner.Y = CDbl(northings(1))
                GlobalState.GlobalModule.TopLeftEgsa = topLeftCorner

                topRightCorner.X = CDbl(eastings(1))
                topRightCorner.Y = CDbl(northings(1))

                bottomRightCorner.X = CDbl(eastings(1))
                bottomRightCorner.Y = CDbl(northings(0))
                GlobalState.GlobalModule.BottomRightEgsa = bottomRightCorner

                ' With the example above, AreaWidth is 200000 and AreaHeight is 100000, both in
                ' the units of the picked coordinates.
                GlobalState.GlobalModule.AreaWidth = bottomRightCorner.X - bottomLeftCorner.X
                GlobalState.GlobalModule.AreaHeight = topLeftCorner.Y - bottomLeftCorner.Y

                ' Each corner is converted by latwgs and lonwgs from its own X and Y values. The
                ' four pairs feed the map calls and the all-zero test in the checkbox handler.
                GlobalState.GlobalModule.BottomLeftLatLng.Lat = woWgsCalculator.latwgs(bottomLeftCorner.X, bottomLeftCorner.Y)
                GlobalState.GlobalModule.BottomLeftLatLng.Lng = woWgsCalculator.lonwgs(bottomLeftCorner.X, bottomLeftCorner.Y)
                GlobalState.GlobalModule.TopLeftLatLng.Lat = woWgsCalculator.latwgs(topLeftCorner.X, topLeftCorner.Y)
                GlobalState.GlobalModule.TopLeftLatLng.Lng = woWgsCalculator.lonwgs(topLeftCorner.X, topLeftCorner.Y)
                GlobalState.GlobalModule.TopRightLatLng.Lat = woWgsCalculator.latwgs(topRightCorner.X, topRightCorner.Y)
                GlobalState.GlobalModule.TopRightLatLng.Lng = woWgsCalculator.lonwgs(topRightCorner.X, topRightCorner.Y)
                GlobalState.GlobalModule.BottomRightLatLng.Lat = woWgsCalculator.latwgs(bottomRightCorner.X, bottomRightCorner.Y)
                GlobalState.GlobalModule.BottomRightLatLng.Lng = woWgsCalculator.lonwgs(bottomRightCorner.X, bottomRightCorner.Y)
                ' AreaIsSet is set only after all eight values are written, so the FrameLoadEnd
                ' handler never draws half-updated corners.
                GlobalState.GlobalModule.AreaIsSet = True
                TimerCalcMapTiles.Start()
                mapTypeChangeEnabled = True
                ' The checkbox decides whether the zoom also draws the outline, matching its own
                ' handler below.
                If CheckBox_Hide_Rectangle.Checked Then
                    webCommands.zoomToSelectedAreaWithoutRectangle(MapBrowser, GlobalState.GlobalModule.BottomLeftLatLng.Lat, GlobalState.GlobalModule.BottomLeftLatLng.Lng, GlobalState.GlobalModule.TopLeftLatLng.Lat, GlobalState.GlobalModule.TopLeftLatLng.Lng, GlobalState.GlobalModule.TopRightLatLng.Lat, GlobalState.GlobalModule.TopRightLatLng.Lng, GlobalState.GlobalModule.BottomRightLatLng.Lat, GlobalState.GlobalModule.BottomRightLatLng.Lng)
                Else
                    webCommands.zoomToSelectedAreaWithRectangle(MapBrowser, GlobalState.GlobalModule.BottomLeftLatLng.Lat, GlobalState.GlobalModule.BottomLeftLatLng.Lng, GlobalState.GlobalModule.TopLeftLatLng.Lat, GlobalState.GlobalModule.TopLeftLatLng.Lng, GlobalState.GlobalModule.TopRightLatLng.Lat, GlobalState.GlobalModule.TopRightLatLng.Lng, GlobalState.GlobalModule.BottomRightLatLng.Lat, GlobalState.GlobalModule.BottomRightLatLng.Lng)
                End If
                Show()
                WindowState = FormWindowState.Maximized
                Activate()
            Catch ex As Exception
                ' Values written before the failure keep their new contents. Only the flag is
                ' cleared, so the FrameLoadEnd handler will not redraw them.
                GlobalState.GlobalModule.AreaIsSet = False
                GlobalState.GlobalModule.ShowMessage(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181994), "")
                Show()
                WindowState = FormWindowState.Maximized
                Activate()
                Exit Sub
            End Try
        End If
    End Sub
    Private Sub TSBtn_ReloadMap_Click(sender As Object, e As EventArgs) Handles TSBtn_ReloadMap.Click
        ' Unlike the other handlers here, this one exits when its check returns True.
        If e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.eWVHxdvdya(984) = True Then Exit Sub
        Try
            ' Zeroing all eight latitude and longitude values makes the checkbox handler treat the
            ' map as having no area.
            GlobalState.GlobalModule.BottomLeftLatLng.Lat = 0
            GlobalState.GlobalModule.BottomLeftLatLng.Lng = 0
            GlobalState.GlobalModule.TopLeftLatLng.Lat = 0
            GlobalState.GlobalModule.TopLeftLatLng.Lng = 0
            GlobalState.GlobalModule.TopRightLatLng.Lat = 0
            GlobalState.GlobalModule.TopRightLatLng.Lng = 0
            GlobalState.GlobalModule.BottomRightLatLng.Lat = 0
            GlobalState.GlobalModule.BottomRightLatLng.Lng = 0

            GlobalState.GlobalModule.BottomLeftEgsa.X = 0
            GlobalState.GlobalModule.BottomLeftEgsa.Y = 0
            GlobalState.GlobalModule.BottomRightEgsa.X = 0
            GlobalState.GlobalModule.BottomRightEgsa.Y = 0
            GlobalState.GlobalModule.TopLeftEgsa.X = 0
            GlobalState.GlobalModule.TopLeftEgsa.Y = 0

            LabelMapTilesCount.Text = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(182050)
            GlobalState.GlobalModule.AreaIsSet = False

            If My.Settings.GoogleMapShowIcons = True Then
                GlobalState.GlobalModule.MapPageUrl = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(182112)
            Else
                GlobalState.GlobalModule.MapPageUrl = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(182184)
            End If
            ' Loading the page fires FrameLoadEnd again. With AreaIsSet now False, that handler
            ' only restarts the timers and draws nothing.
            MapBrowser.Load(GlobalState.GlobalModule.MapPageUrl)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Disposes the browser and clears the shared area values so another window does not inherit a
    ''' stale selection. Unlike the reload handler, the projected corner fields are left as they
    ''' are.
    ''' </summary>
    Private Sub Form_GoogleMap_2_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        MapBrowser.Dispose()
        GlobalState.GlobalModule.efE1bBGVwW = 0
        GlobalState.GlobalModule.epJ1CbXKyY = 0
        GlobalState.GlobalModule.BottomLeftLatLng.Lng = 0
        GlobalState.GlobalModule.BottomLeftLatLng.Lat = 0
        GlobalState.GlobalModule.TopLeftLatLng.Lat = 0
        GlobalState.GlobalModule.TopLeftLatLng.Lng = 0
        GlobalState.GlobalModule.TopRightLatLng.Lat = 0
        GlobalState.GlobalModule.TopRightLatLng.Lng = 0
        GlobalState.GlobalModule.BottomRightLatLng.Lat = 0
        GlobalState.GlobalModule.BottomRightLatLng.Lng = 0
        GlobalState.GlobalModule.AreaIsSet = False
    End Sub

    ''' <summary>
    ''' When checked, it hides the outline. When unchecked, it redraws and zooms to the stored
    ''' rectangle unless all eight coordinates are zero, which is the state left by reload or close.
    ''' </summary>
    Private Sub CheckBox_Hide_Rectangle_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Hide_Rectangle.CheckedChanged
        If e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.eWVHxdvdya(988) = True Then
            Try
                If CheckBox_Hide_Rectangle.Checked Then
                    webCommands.HideRectangleOfSelectedArea(MapBrowser)
                Else
                    If GlobalState.GlobalModule.BottomLeftLatLng.Lat = 0 And GlobalState.GlobalModule.BottomLeftLatLng.Lng = 0 And GlobalState.GlobalModule.TopLeftLatLng.Lat = 0 And GlobalState.GlobalModule.TopLeftLatLng.Lng = 0 And GlobalState.GlobalModule.TopRightLatLng.Lat = 0 And GlobalState.GlobalModule.TopRightLatLng.Lng = 0 And GlobalState.GlobalModule.BottomRightLatLng.Lat = 0 And GlobalState.GlobalModule.BottomRightLatLng.Lng = 0 Then
                        Exit Sub
                    End If
                    webCommands.zoomToSelectedAreaWithRectangle(MapBrowser, GlobalState.GlobalModule.BottomLeftLatLng.Lat, GlobalState.GlobalModule.BottomLeftLatLng.Lng, GlobalState.GlobalModule.TopLeftLatLng.Lat, GlobalState.GlobalModule.TopLeftLatLng.Lng, GlobalState.GlobalModule.TopRightLatLng.Lat, GlobalState.GlobalModule.TopRightLatLng.Lng, GlobalState.GlobalModule.BottomRightLatLng.Lat, GlobalState.GlobalModule.BottomRightLatLng.Lng)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

#End Region

End Class
