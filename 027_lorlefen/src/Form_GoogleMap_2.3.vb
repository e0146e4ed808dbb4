Imports Emgu.CV.Util
Imports System.Windows.Forms
Imports CefSharp
Imports CefSharp.WinForms

Imports System.Web.Script.Serialization

Imports gs2wg

Partial Public Class Form_GoogleMap_2
    Inherits System.Windows.Forms.Form

    Private messageFormName As String

    Dim webCommands As New Class_WebControlCommands_

#Region "EventsCode"
    ''' <summary>
    ''' This runs after a page load. When an area is selected, it zooms back to that area and
    ''' outlines it.
    ''' </summary>
    Public Sub gotoLocationWhenMapBrowserStarts()
        Timer_GoToPoint_ID.Start()
        Timer_GoToPolyline.Start()
        If eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.AreaIsSet = True Then
            webCommands.zoomToSelectedAreaWithRectangle(MapBrowser, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomLeftLatLng.Lat, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomLeftLatLng.Lng, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopLeftLatLng.Lat, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopLeftLatLng.Lng, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopRightLatLng.Lat, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopRightLatLng.Lng, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomRightLatLng.Lat, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomRightLatLng.Lng)
        End If
    End Sub
    ''' <summary>
    ''' Estimates how many overlapping map tiles cover the selected area along each axis and in
    ''' total. Any error leaves the counts as they were.
    ''' </summary>
    Public Sub calculate_TotalImageCount()
        If e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.eWVHxdvdya(972) = True Then Exit Sub
        Try
            calculate_gmap_Dx_Dy_MapViewArea(MapBrowser)
            ' Tiles along one axis are the extent divided by the step between tiles, rounded up,
            ' where the step is the tile size reduced by the overlap percentage. Extent 1000, tile
            ' 200 and overlap 20 give a step of 160 and Ceiling(6.25) = 7 tiles. An overlap of 100
            ' or a zero tile size gives an infinite quotient, so CInt throws, the catch swallows
            ' it and the counts keep their last values.
            Me.XimageCount = CInt(Math.Ceiling(eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.AreaWidth / (eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TileWidth * (1 - (eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TileOverlapX / 100)))))
            Me.YimageCount = CInt(Math.Ceiling(eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.AreaHeight / (eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TileHeight * (1 - (eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TileOverlapY / 100)))))
            Me.TotalImageCount = XimageCount * YimageCount
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Form_GoogleMap_2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.eWVHxdvdya(976) = True Then
            Dim culture As System.Globalization.CultureInfo
            ' The current culture can be read-only, so a clone is changed and then installed. Only
            ' this thread's culture changes, so number text formatted or parsed on it follows the
            ' new separators.
            culture = CType(System.Globalization.CultureInfo.CurrentCulture.Clone(), System.Globalization.CultureInfo)
            culture.NumberFormat.NumberGroupSeparator = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(180724)
            culture.NumberFormat.NumberDecimalSeparator = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(180730)
            System.Threading.Thread.CurrentThread.CurrentCulture = culture
            System.Threading.Thread.CurrentThread.CurrentUICulture = culture

            If My.Settings.GoogleMapShowIcons = True Then
                eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.MapPageUrl = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(180736)
            Else
                eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.MapPageUrl = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(180808)
            End If

            LabelFotomosaiko.Text = ""
            GroupBox_mapTiles.Hide()

            eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TileWaitSeconds = My.Settings.gmap_TransWait
            eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TileOverlapX = My.Settings.gmap_OverlapX
            eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TileOverlapY = My.Settings.gmap_OverlapY
            ' CEF can be initialized only once per process, so reopening the form must skip this
            ' step.
            If Cef.IsInitialized = False Then
                Dim settings As New CefSharp.WinForms.CefSettings()
                Cef.Initialize(settings)
            End If

            MapBrowser = New ChromiumWebBrowser(eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.MapPageUrl)
            SplitContainer_GoogleMapViewer.Panel2.Controls.Add(MapBrowser)

            ' FrameLoadEnd fires for every finished frame load, including reloads, and it runs on
            ' a CEF thread rather than the UI thread.
            AddHandler MapBrowser.FrameLoadEnd, AddressOf gotoLocationWhenMapBrowserStarts
            TimerSelectArea.Start()
        End If
    End Sub
    Private Sub ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem.Click
        TSBtn_SelectArea.PerformClick()
    End Sub

    Private Sub TSBtn_SelectArea_Click(sender As Object, e As EventArgs) Handles TSBtn_SelectArea.Click
        If e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.eWVHxdvdya(980) = True Then
            Try
                ' When this flag is False the user gets a message and no picking starts. If
                ' reading it throws, the form comes back without a message.
                If eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.is_cad_selected() = False Then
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
                cadReady = CBool(CallByName(eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.cadCommands, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(180962), CallType.Get))
                If cadReady = False Then
                    Class_Varius.lorlefen_message5(messageFormName, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.CadNotReadyMessage, "")
                    Show()
                    WindowState = FormWindowState.Maximized
                    Activate()
                    Exit Sub
                End If
                ' The form stays hidden while the user picks in the CAD window. Every exit path
                ' below shows, maximizes and activates it again, so any new return path needs the
                ' same three calls.
                Me.Hide()
                Class_Varius.lorlefen_message5(messageFormName, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(180988) & eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.AreaPickPromptSuffix, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181034))
                Dim woWgsCalculator As New gs2wg.Class1
                Try
                    ' The first point is read back from secondPointArgs(0) after the second call,
                    ' so whatever that call leaves in the array element is what gets stored.
                    eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.gmapFirstPoint = CType(CallByName(eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.cadCommands, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181080), CallType.Get, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181100)), Double())
                    Dim secondPointArgs() As Object = {eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.gmapFirstPoint, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181204)}
                    Dim secondPointResult As Object = CallByName(eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.cadCommands, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181182), CallType.Get, secondPointArgs)
                    eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.gmapFirstPoint = CType(secondPointArgs(0), Double())
                    eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.gmapSecondPoint = CType(secondPointResult, Double())
                Catch ex As Exception
                    Class_Varius.lorlefen_message5(messageFormName, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181290), "")
                    Show()
                    WindowState = FormWindowState.Maximized
                    Activate()
                    Exit Sub
                End Try
                Dim alist As New ArrayList
                Dim blist As New ArrayList
                Dim a1, b1, c1, d1 As Double
                a1 = eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.gmapFirstPoint(0)
                b1 = eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.gmapFirstPoint(1)
                c1 = eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.gmapSecondPoint(0)
                d1 = eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.gmapSecondPoint(1)
                ' Each coordinate is checked on its own against the accepted grid range before
                ' anything shared is written, so a rejected pick leaves the previous selection and
                ' its outline untouched.
                If a1 < 80000 Or a1 > 1050000 Then
                    eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.ShowMessage(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181338), e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181428))
                    Show()
                    WindowState = FormWindowState.Maximized
                    Activate()
                    Exit Sub
                End If
                If c1 < 80000 Or c1 > 1050000 Then
                    eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.ShowMessage(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181502), e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181592))
                    Show()
                    WindowState = FormWindowState.Maximized
                    Activate()
                    Exit Sub
                End If
                If b1 < 3760000 Or b1 > 4660000 Then
                    eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.ShowMessage(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181666), e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181756))
                    Show()
                    WindowState = FormWindowState.Maximized
                    Activate()
                    Exit Sub
                End If
                If d1 < 3760000 Or d1 > 4660000 Then
                    eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.ShowMessage(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181830), e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181920))
                    Show()
                    WindowState = FormWindowState.Maximized
                    Activate()
                    Exit Sub
                End If
                alist.Add(a1)
                alist.Add(c1)
                blist.Add(b1)
                blist.Add(d1)
                ' Sorting eastings and northings separately makes the corners independent of which
                ' two points the user picked, or in what order. Picking (500000, 4200000) then
                ' (450000, 4100000) gives eastings 450000, 500000 and northings 4100000, 4200000.
                alist.Sort()
                blist.Sort()
                ' The corners go round the area: mpoint1 is min east and min north, mpoint2 is min
                ' east and max north, mpoint3 is max east and max north, and mpoint4 is max east
                ' and min north. Only mpoint1, mpoint2 and mpoint4 are kept in shared fields;
                ' mpoint3 survives only as its converted latitude and longitude.
                Dim mpoint1, mpoint2, mpoint3, mpoint4 As eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.Point3D
                mpoint1 = New eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.Point3D
                mpoint2 = New eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.Point3D
                mpoint3 = New eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.Point3D
                mpoint4 = New eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.Point3D

                mpoint1.X = CDbl(alist(0))
                mpoint1.Y = CDbl(blist(0))
                eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomLeftEgsa = mpoint1

                mpoint2.X = CDbl(alist(0))
                mpoint2.Y = CDbl(blist(1))
                eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopLeftEgsa = mpoint2

                mpoint3.X = CDbl(alist(1))
                mpoint3.Y = CDbl(blist(1))

                mpoint4.X = CDbl(alist(1))
                mpoint4.Y = CDbl(blist(0))
                eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomRightEgsa = mpoint4

                ' Because of the sort, both extents are zero or positive. With the example above,
                ' the width is 50000 and the height 100000 grid units, and these feed the tile
                ' counts in calculate_TotalImageCount.
                eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.AreaWidth = mpoint4.X - mpoint1.X
                eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.AreaHeight = mpoint2.Y - mpoint1.Y

                ' Each corner is converted on its own and all four are passed on, so the outline
                ' follows the four grid corners rather than a box built from two converted points.
                eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomLeftLatLng.Lat = CDbl(woWgsCalculator.latwgs(mpoint1.X, mpoint1.Y))
                eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomLeftLatLng.Lng = CDbl(woWgsCalculator.lonwgs(mpoint1.X, mpoint1.Y))
                eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopLeftLatLng.Lat = CDbl(woWgsCalculator.latwgs(mpoint2.X, mpoint2.Y))
                eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopLeftLatLng.Lng = CDbl(woWgsCalculator.lonwgs(mpoint2.X, mpoint2.Y))
                eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopRightLatLng.Lat = CDbl(woWgsCalculator.latwgs(mpoint3.X, mpoint3.Y))
                eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopRightLatLng.Lng = CDbl(woWgsCalculator.lonwgs(mpoint3.X, mpoint3.Y))
                eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomRightLatLng.Lat = CDbl(woWgsCalculator.latwgs(mpoint4.X, mpoint4.Y))
                eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomRightLatLng.Lng = CDbl(woWgsCalculator.lonwgs(mpoint4.X, mpoint4.Y))
                ' This is set only after all four corners are converted.
                ' gotoLocationWhenMapBrowserStarts reads it to redraw the area after a page load.
                eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.AreaIsSet = True
                ' Starts the periodic tile count and enables map type switching from here on.
                TimerCalcMapTiles.Start()
                mapTypeChangeEnabled = True
                ' The checkbox only decides whether the outline is drawn; the zoom happens either
                ' way.
                If CheckBox_Hide_Rectangle.Checked Then
                    webCommands.zoomToSelectedAreaWithoutRectangle(MapBrowser, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomLeftLatLng.Lat, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomLeftLatLng.Lng, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopLeftLatLng.Lat, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopLeftLatLng.Lng, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopRightLatLng.Lat, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopRightLatLng.Lng, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomRightLatLng.Lat, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomRightLatLng.Lng)
                Else
                    webCommands.zoomToSelectedAreaWithRectangle(MapBrowser, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomLeftLatLng.Lat, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomLeftLatLng.Lng, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopLeftLatLng.Lat, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopLeftLatLng.Lng, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopRightLatLng.Lat, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopRightLatLng.Lng, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomRightLatLng.Lat, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomRightLatLng.Lng)
                End If
                Show()
                WindowState = FormWindowState.Maximized
                Activate()
            Catch ex As Exception
                ' It is cleared on failure so that a later page load does not redraw corners that
                ' may be only partly converted.
                eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.AreaIsSet = False
                eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.ShowMessage(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(181994), "")
                Show()
                WindowState = FormWindowState.Maximized
                Activate()
                Exit Sub
            End Try
        End If
    End Sub
    Private Sub TSBtn_ReloadMap_Click(sender As Object, e As EventArgs) Handles TSBtn_ReloadMap.Click
        If e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.eWVHxdvdya(984) = True Then Exit Sub
        Try
            ' Zeroing every corner is what CheckBox_Hide_Rectangle_CheckedChanged treats as no
            ' selection.
            eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomLeftLatLng.Lat = 0
            eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomLeftLatLng.Lng = 0
            eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopLeftLatLng.Lat = 0
            eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopLeftLatLng.Lng = 0
            eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopRightLatLng.Lat = 0
            eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopRightLatLng.Lng = 0
            eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomRightLatLng.Lat = 0
            eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomRightLatLng.Lng = 0

            eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomLeftEgsa.X = 0
            eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomLeftEgsa.Y = 0
            eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomRightEgsa.X = 0
            eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomRightEgsa.Y = 0
            eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopLeftEgsa.X = 0
            eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopLeftEgsa.Y = 0

            LabelMapTilesCount.Text = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(182050)
            ' With the flag cleared, the FrameLoadEnd handler does not zoom when the reloaded page
            ' finishes.
            eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.AreaIsSet = False

            If My.Settings.GoogleMapShowIcons = True Then
                eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.MapPageUrl = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(182112)
            Else
                eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.MapPageUrl = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(182184)
            End If
            MapBrowser.Load(eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.MapPageUrl)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Form_GoogleMap_2_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' The browser is disposed along with the form, and the next Load creates a new one.
        MapBrowser.Dispose()
        eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.efE1bBGVwW = 0
        eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.epJ1CbXKyY = 0
        eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomLeftLatLng.Lng = 0
        eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomLeftLatLng.Lat = 0
        eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopLeftLatLng.Lat = 0
        eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopLeftLatLng.Lng = 0
        eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopRightLatLng.Lat = 0
        eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopRightLatLng.Lng = 0
        eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomRightLatLng.Lat = 0
        eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomRightLatLng.Lng = 0
        eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.AreaIsSet = False
    End Sub

    Private Sub CheckBox_Hide_Rectangle_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Hide_Rectangle.CheckedChanged
        If e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.eWVHxdvdya(988) = True Then
            Try
                If CheckBox_Hide_Rectangle.Checked Then
                    webCommands.HideRectangleOfSelectedArea(MapBrowser)
                Else
                    ' All eight values at zero is the state left by reload and close and means no
                    ' area is selected, so there is nothing to outline.
                    If eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomLeftLatLng.Lat = 0 And eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomLeftLatLng.Lng = 0 And eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopLeftLatLng.Lat = 0 And eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopLeftLatLng.Lng = 0 And eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopRightLatLng.Lat = 0 And eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopRightLatLng.Lng = 0 And eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomRightLatLng.Lat = 0 And eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomRightLatLng.Lng = 0 Then
                        Exit Sub
                    End If
                    webCommands.zoomToSelectedAreaWithRectangle(MapBrowser, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomLeftLatLng.Lat, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomLeftLatLng.Lng, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopLeftLatLng.Lat, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopLeftLatLng.Lng, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopRightLatLng.Lat, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.TopRightLatLng.Lng, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomRightLatLng.Lat, eUIVtVlgrPQRY70rTx.edjyOpXl0bkauU3G8D.BottomRightLatLng.Lng)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

#End Region

End Class
