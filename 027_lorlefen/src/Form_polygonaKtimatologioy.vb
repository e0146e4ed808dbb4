' Opens a web map for the box spanned by two picked points, reads the polygons on that page and
' can send them to CAD as a DXF file. On Shown the two points are sorted into a lower-left and
' upper-right corner, converted to rounded lat/lng, and placed into the browser URL. Once the main
' frame loads, MapBrowserFrameLoadEnd saves the page text to a file once and sets LoadCompleted.
' TimerXml waits for that flag, parses the file into ktima_polygon entries, converts them with
' transform_ETRS89_to_EGSA87 and lists them in TB_polygon. BtnInsertPolygons then draws the stored
' list, loads it into CAD and zooms.
Imports CefSharp.WinForms
Imports CefSharp
Imports System


Public Class Form_polygonaKtimatologioy

    ''' <summary>
    ''' Passed as the first argument to every lorlefen_message5 call in this form.
    ''' </summary>
    Private whouseCad As String = Protector.ekyHrWWdEQ(117610)
    ''' <summary>
    ''' Prefix of the map URL; Shown appends lat1/lng1/lat2/lng2 and then the suffix held in the
    ''' next field.
    ''' </summary>
    Private str_TextEditbox003_WebBrowser_MapPageUrlBase01 As String = Protector.ekyHrWWdEQ(117666)
    Private str_TextEditbox002_WebBrowser_MapPageUrlBase02 As String = Protector.ekyHrWWdEQ(118106)
    Private MapPageText As String
    Private ExtendGeoPoint01 As New Class_DxfToCad.EgsaPoint
    Private ExtendGeoPoint02 As New Class_DxfToCad.EgsaPoint
    Private WGS84Point01 As New Class_DxfToCad.WGS84Point
    Private WGS84Point02 As New Class_DxfToCad.WGS84Point
    Private XmlEncoding As String
    Private SaveAsLorlefenXmlEncoding As String
    Public MapBrowser As CefSharp.WinForms.ChromiumWebBrowser
    Private Url As String
    ''' <summary>
    ''' Filled in pairs: a marker string, then the cleaned page line it belongs to. The parsing loop
    ''' in TimerXml_Tick depends on this even/odd layout.
    ''' </summary>
    Private liness As New List(Of String)
    ''' <summary>
    ''' Set only after the page text file has been written, and polled by TimerXml_Tick before it
    ''' reads that file.
    ''' </summary>
    Private LoadCompleted As Boolean
    Private TextSaveStarted As Boolean
    ''' <summary>
    ''' Built by TimerXml_Tick and handed whole to DrawPolygonaKtimatologioy by the insert button.
    ''' </summary>
    Private Array_GeT_BordersCoordinates As List(Of Class_DxfToCad.ktima_polygon) = New List(Of Class_DxfToCad.ktima_polygon)

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Form_polygonaKtimatologioy_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The culture is cloned because the current culture can be read-only. From here on, this
        ' thread formats and parses doubles with a comma decimal separator. That covers the
        ' lat/lng text put into Url, the string-to-Double assignments in the parser, and the
        ' numbers shown in TB_polygon.
        Dim cultureInfo As System.Globalization.CultureInfo = CType(System.Globalization.CultureInfo.CurrentCulture.Clone(), System.Globalization.CultureInfo)
        cultureInfo.NumberFormat.NumberGroupSeparator = "."
        cultureInfo.NumberFormat.NumberDecimalSeparator = ","
        System.Threading.Thread.CurrentThread.CurrentCulture = cultureInfo
        System.Threading.Thread.CurrentThread.CurrentUICulture = cultureInfo

        'check and take the point,(where the form will be placed)
        Dim point As Point
        ' If the position lookup throws, the error is ignored and the form keeps its default start
        ' position.
        Try
            Dim positionFound As Boolean = Class_Varius.calculateStartPosisionOfTheForm2(Me, point)
            If positionFound Then
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = point
            End If
        Catch ex As Exception

        End Try

        LoadCompleted = False

    End Sub

    Private Sub Form_polygonaKtimatologioy_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        ' Eastings and northings are sorted on their own. For example, FirstPoint (500, 200) and
        ' SecondPoint (300, 400) give ExtendGeoPoint01 = (300, 200) and ExtendGeoPoint02 = (500,
        ' 400), whatever order the points were picked in.
        Dim sort_points_E As New List(Of Double)
        Dim sort_points_N As New List(Of Double)

        sort_points_E.Add(FirstPoint(0))
        sort_points_E.Add(SecondPoint(0))
        sort_points_E.Sort()

        sort_points_N.Add(FirstPoint(1))
        sort_points_N.Add(SecondPoint(1))
        sort_points_N.Sort()

        ExtendGeoPoint01.x = sort_points_E(0)
        ExtendGeoPoint01.y = sort_points_N(0)
        ExtendGeoPoint02.x = sort_points_E(1)
        ExtendGeoPoint02.y = sort_points_N(1)

        Dim go_g As New gs2wg.Class1
        ' Each corner is rounded to 8 decimals before it goes into the URL.
        WGS84Point01.lat = Math.Round(go_g.latwgs(ExtendGeoPoint01.x, ExtendGeoPoint01.y), 8)
        WGS84Point01.lng = Math.Round(go_g.lonwgs(ExtendGeoPoint01.x, ExtendGeoPoint01.y), 8)
        WGS84Point02.lat = Math.Round(go_g.latwgs(ExtendGeoPoint02.x, ExtendGeoPoint02.y), 8)
        WGS84Point02.lng = Math.Round(go_g.lonwgs(ExtendGeoPoint02.x, ExtendGeoPoint02.y), 8)

        Url = str_TextEditbox003_WebBrowser_MapPageUrlBase01 & WGS84Point01.lat & "/" & WGS84Point01.lng & "/" & WGS84Point02.lat & "/" & WGS84Point02.lng & str_TextEditbox002_WebBrowser_MapPageUrlBase02
        ' The timer starts before the browser exists; its ticks return at once until LoadCompleted
        ' becomes true.
        Me.TimerXml.Start()

        'Initialize CefSharp once
        If Not Cef.IsInitialized Then
            ' Cef.Initialize may run only once per process, so later openings of this form reuse
            ' the running CEF instance.
            Dim settings As New CefSharp.WinForms.CefSettings
            CefSharp.Cef.Initialize(settings)
        End If

        MapBrowser = New CefSharp.WinForms.ChromiumWebBrowser(Url)
        Panel1.Controls.Add(MapBrowser)
        ' FrameLoadEnd is raised for subframes as well; only the main frame starts the one-time
        ' text save.
        AddHandler MapBrowser.FrameLoadEnd, Sub(s As Object, ev As FrameLoadEndEventArgs)
                                                If ev.Frame.IsMain Then MapBrowserFrameLoadEnd()
                                            End Sub


    End Sub

    Private Sub BtnInsertPolygons_Click(sender As Object, e As EventArgs) Handles BtnInsertPolygons.Click
        Try

            ' Target file for the DXF; the same path is later loaded into CAD.
            Dim fi_scpath As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()
            'Now draw
            Dim status_draw As Boolean = Class_DxfToCad.DrawPolygonaKtimatologioy(Array_GeT_BordersCoordinates, fi_scpath,
                                                          Me.cbPolygon.Checked,
                                                          Me.cbKaek.Checked,
                                                          Me.cbBlock.Checked,
                                                          Me.NUD_KaekHight.Value)
            ' If drawing fails, nothing is sent to CAD and the form stays open.
            If Not status_draw Then
                Class_Varius.lorlefen_message5(whouseCad, Protector.ekyHrWWdEQ(118908), "")
                Exit Sub
            End If

            ' Pause whose length comes from My.Settings, placed between writing the DXF and
            ' loading it into CAD.
            System.Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)
            '----------send to CAD--------------------------------------
            Try
                cadCommands.LoadDxfTodWG_File(fi_scpath)
            Catch ex As Exception
                Class_Varius.lorlefen_message5(whouseCad, Protector.ekyHrWWdEQ(119054), "")
                Exit Sub
            End Try

            System.Threading.Thread.Sleep(timeWaitOrderExecute)
            ' The form closes whether or not the zoom succeeds.
            Try
                cadCommands.ZoomExtents()
            Catch ex As Exception
                Me.Close()
            End Try
            '------------------------------------------------------------------
            Me.Close()

        Catch ex As Exception
            Class_Varius.lorlefen_message5(whouseCad, Protector.ekyHrWWdEQ(119188), "")
        End Try

    End Sub

    Private Sub TimerXml_Tick(sender As Object, e As EventArgs) Handles TimerXml.Tick

        If Not LoadCompleted Then Exit Sub
        TimerXml.Stop()
        '-------------------
        Me.TB_polygon.Enabled = True
        ' Reads the file written by getBrowserText. Its path was set in MapBrowserFrameLoadEnd
        ' before LoadCompleted was raised.
        Dim reader As System.IO.StreamReader = New IO.StreamReader(Me.SaveAsLorlefenXmlEncoding)
        Dim line As String
        While reader.EndOfStream = False
            line = reader.ReadLine()

            ' A line must contain both marker substrings to be kept. Two substrings are removed,
            ' and a fixed marker entry is stored ahead of the line.
            If line.Contains(Protector.ekyHrWWdEQ(119246)) And line.Contains(Protector.ekyHrWWdEQ(119270)) Then

                line = line.Replace(Protector.ekyHrWWdEQ(119296), "")
                line = line.Replace(Protector.ekyHrWWdEQ(119320), "")
                liness.Add(Protector.ekyHrWWdEQ(119346))
                liness.Add(line)

            ElseIf line.Contains(Protector.ekyHrWWdEQ(119358)) And line.Contains(Protector.ekyHrWWdEQ(119388)) Then

                ' The second kind of kept line gets a different marker. It also has two more
                ' substring replacements applied before it is stored.
                line = line.Replace(Protector.ekyHrWWdEQ(119420), "")
                line = line.Replace(Protector.ekyHrWWdEQ(119450), "")
                liness.Add(Protector.ekyHrWWdEQ(119482))
                line = line.Replace(Protector.ekyHrWWdEQ(119514), Protector.ekyHrWWdEQ(119520))
                line = line.Replace(Protector.ekyHrWWdEQ(119526), Protector.ekyHrWWdEQ(119532))
                liness.Add(line)


            End If
        End While

        reader.Close()
        reader.Dispose()

        Dim d As Integer = 0
        ' d points at a marker and d+1 at its data line. A polygon needs a coordinate pair
        ' followed by a pair whose data line (d+3) is numeric; that value becomes kaek. For
        ' example, [M1, "lat,lng,...", M2, "123"] matches at d = 0 and gives kaek "123". The exit
        ' at Count-2 stops the final pair from reading past the list.
        For d = 0 To liness.Count - 1 Step 2

            If d = liness.Count - 2 Then Exit For
            If liness(d) = Protector.ekyHrWWdEQ(119538) And liness(d + 2) = Protector.ekyHrWWdEQ(119570) Then
                If Not IsNumeric(liness(d + 3)) Then Continue For
                Dim DThe_ktima_polygon As New Class_DxfToCad.ktima_polygon
                DThe_ktima_polygon.kaek = liness(d + 3)

                Dim model00 As String = liness(d + 1)
                Dim attributes00 As String() = model00.Split(","c)
                Dim arr_wgs84 As New List(Of Class_DxfToCad.WGS84Point)
                Dim arr_egsa As New List(Of Class_DxfToCad.EgsaPoint)

                ' The data line alternates lat and lng, split on commas. Each piece becomes a
                ' Double using the comma-decimal thread culture.
                For i = 0 To UBound(attributes00) Step 2
                    Dim DThe_wgs84 As New Class_DxfToCad.WGS84Point

                    DThe_wgs84.lat = attributes00(i)
                    DThe_wgs84.lng = attributes00(i + 1)
                    arr_wgs84.Add(DThe_wgs84)

                Next

                Dim class_TG As New Class_coordinatesTransformation_GpsToolkit
                For Each DThe_wgs84 As Class_DxfToCad.WGS84Point In arr_wgs84
                    Dim DThe_egsa As New Class_DxfToCad.EgsaPoint
                    Dim ctg_egsa As Double() = New Double(1) {}
                    ' Longitude goes first. Element 0 of the result becomes x and element 1
                    ' becomes y, each rounded to 3 decimals.
                    ctg_egsa = class_TG.transform_ETRS89_to_EGSA87(DThe_wgs84.lng, DThe_wgs84.lat)
                    DThe_egsa.x = Math.Round(ctg_egsa(0), digits:=3)
                    DThe_egsa.y = Math.Round(ctg_egsa(1), digits:=3)
                    arr_egsa.Add(DThe_egsa)
                Next

                DThe_ktima_polygon.points_wgs84 = arr_wgs84
                DThe_ktima_polygon.points_egsa = arr_egsa
                Array_GeT_BordersCoordinates.Add(DThe_ktima_polygon)

            End If

        Next

        ' If nothing was parsed, an error is shown and the form is closed.
        If Array_GeT_BordersCoordinates.Count = 0 Then
            ShowMessage("error 2657", "")
            Me.Close()
        End If

        ' For each polygon, prints its kaek and then one "x,y" line per EGSA point.
        For d = 0 To Array_GeT_BordersCoordinates.Count - 1
            Me.TB_polygon.AppendText(Array_GeT_BordersCoordinates(d).kaek & Environment.NewLine)

            For Each Di_EGSA As Class_DxfToCad.EgsaPoint In Array_GeT_BordersCoordinates(d).points_egsa
                Me.TB_polygon.AppendText(Di_EGSA.x & "," & Di_EGSA.y & Environment.NewLine)
            Next

        Next

    End Sub
    ''' <summary>
    ''' This handler and cbKaek's apply the same rule. Insert and the block option are enabled while
    ''' polygon or kaek is checked. Clearing both also unchecks the block option.
    ''' </summary>
    Private Sub cbPolygon_CheckedChanged(sender As Object, e As EventArgs) Handles cbPolygon.CheckedChanged

        If cbKaek.Checked Or cbPolygon.Checked Then
            Me.cbBlock.Enabled = True
            BtnInsertPolygons.Enabled = True
        End If

        If Not cbKaek.Checked And Not cbPolygon.Checked Then
            Me.cbBlock.Checked = False
            Me.cbBlock.Enabled = False
            BtnInsertPolygons.Enabled = False
        End If

    End Sub

    Private Sub cbKaek_CheckedChanged(sender As Object, e As EventArgs) Handles cbKaek.CheckedChanged
        If cbKaek.Checked Or cbPolygon.Checked Then
            Me.cbBlock.Enabled = True
            BtnInsertPolygons.Enabled = True
        End If

        If Not cbKaek.Checked And Not cbPolygon.Checked Then
            Me.cbBlock.Checked = False
            Me.cbBlock.Enabled = False
            BtnInsertPolygons.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Runs for every main-frame load. The flag below limits the save to the first one.
    ''' </summary>
    Public Async Sub MapBrowserFrameLoadEnd()

        ' The page text is saved once only, from the first main-frame load.
        If Me.TextSaveStarted Then Exit Sub
        Me.TextSaveStarted = True

        ' The path must be set before the task starts, because getBrowserText writes to it and the
        ' timer reads it.
        Me.SaveAsLorlefenXmlEncoding = Class_Varius.Create_LorlefenXmlFileSavePath_InTo_MyDocuments_Lorlefen()

        Dim tasks As New List(Of Task)

        tasks.Add(Task.Run(AddressOf getBrowserText))

        Await Task.WhenAll(tasks)
        Me.LoadCompleted = True
    End Sub
    Public Async Function getBrowserText() As Task
        ' Takes the main frame's text and overwrites the file (append is False) in the system
        ' default encoding.
        Dim browserText As String = Await Me.MapBrowser.GetBrowser().MainFrame.GetTextAsync()

        Dim srFile As New System.IO.StreamWriter(Me.SaveAsLorlefenXmlEncoding, False, System.Text.Encoding.Default)
        srFile.Write(browserText)
        srFile.Close()
    End Function


End Class
