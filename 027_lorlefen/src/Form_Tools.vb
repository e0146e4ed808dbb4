' A tool window works with a connected CAD drawing through the shared cadCommands object. It picks
' a point and shows its EGSA87 coordinates, the converted WGS84 coordinates and a reverse-geocoded
' address, and it opens map forms or browser pages at that point. It also draws lightweight
' polylines through numbered points read from a dxf export of the current drawing. Picked
' coordinates live in the shared coords value, which the map buttons read, while latitudeText and
' longitudeText hold converted text for the browser buttons. Drawing needs DrawLine to run first,
' because it fills searchPoints and the layer combo that BtnDrawLine_Click reads. The thread
' culture is switched to comma decimals, so numbers that go into URLs or files have their commas
' replaced by dots.
Imports System.IO
Imports System.Net.Http
Imports System.Threading
Imports Newtonsoft.Json.Linq

Public Class Form_Tools

    ''' <summary>
    ''' Converted latitude, rounded to 9 decimals and formatted in the comma-decimal culture. It is
    ''' set only after a point passes the range check, and the three browser buttons read it after
    ''' swapping the comma for a dot.
    ''' </summary>
    Private latitudeText As String
    ''' <summary>
    ''' Longitude counterpart of latitudeText, produced by the same conversion and read by the same
    ''' buttons.
    ''' </summary>
    Private longitudeText As String
    ''' <summary>
    ''' Layer names of the connected drawing, refilled by InsertListOfLayersToComboBox through
    ''' GetListOfLayers2.
    ''' </summary>
    Dim layerNames As New List(Of String)

    ''' <summary>
    ''' Points looked up by id when drawing: dxfPointsA followed by dxfPointsB. Lookups stop at the
    ''' first match, so when both groups hold the same id the A point wins.
    ''' </summary>
    Dim searchPoints As New List(Of Class_DxfToCad.dxfLorlefenPoint)
    ''' <summary>
    ''' The two groups filled by Class_DxfToCad.GetPointsFromDxf; here they are only copied, in
    ''' order, into searchPoints.
    ''' </summary>
    Dim dxfPointsA As New List(Of Class_DxfToCad.dxfLorlefenPoint)
    Dim dxfPointsB As New List(Of Class_DxfToCad.dxfLorlefenPoint)

    ''' <summary>
    ''' Receives every point read from the dxf and is cleared with the other lists at each DrawLine
    ''' run.
    ''' </summary>
    Dim dxfAllPoints As New List(Of Class_DxfToCad.dxfLorlefenPoint)

    Private Sub Form_Tools_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Comma as decimal and dot as grouping for this UI thread. Doubles converted with ToString
        ' therefore contain commas, which is why URL and file writers below replace "," with ".".
        Dim cu As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture.Clone()
        cu.NumberFormat.NumberGroupSeparator = "."
        cu.NumberFormat.NumberDecimalSeparator = ","
        System.Threading.Thread.CurrentThread.CurrentCulture = cu
        System.Threading.Thread.CurrentThread.CurrentUICulture = cu

        ' Filled by the glue helper with the location to snap to, and used only when the helper
        ' returns True.
        Dim PrevForm As New Point

        ' Placement errors are swallowed, so the form still opens at its default position.
        Try
            Dim glued As Boolean = Class_Varius.calculateStartPosisionOfTheFormGlueToForm1(Me, PrevForm)

            If glued = True Then
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = PrevForm
            End If
        Catch ex As Exception

        End Try

        ' Hooked only after the initial placement, so setting Location during Load does not run
        ' the snapping handler.
        AddHandler Me.LocationChanged, AddressOf Form_Tools_LocationChanged

    End Sub

    ''' <summary>
    ''' Opens the tab that matches the shared fastToolsAction. For MapInfo and DrawLine it also
    ''' starts that work at once, reporting the stored coords or exporting the drawing.
    ''' </summary>
    Private Sub Form_Tools_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        If fastToolsAction = FastToolsActionType.MapInfo Then
            Me.TabControl1.SelectedTab = TabPagePointID
            ' Reports on the point already held in coords, without asking CAD for a new pick.
            PliroforiesSimiou()
        End If

        If fastToolsAction = FastToolsActionType.DrawLine Then
            Me.TabControl1.SelectedTab = TabPageDrawLine
            ' Exports the drawing and loads its points so the draw button is ready to use.
            DrawLine()
        End If

        If fastToolsAction = FastToolsActionType.ScriptForm Then
            Me.TabControl1.SelectedTab = TabPageLayers
        End If

        If fastToolsAction = FastToolsActionType.AutogeneratePoints Then
            Me.TabControl1.SelectedTab = TabPageAddText
        End If

    End Sub

    ''' <summary>
    ''' Snaps this window back to its glued position when it is dragged near the spot 144 pixels
    ''' below the top of the open Form_DefinePrinterLayout.
    ''' </summary>
    Private Sub Form_Tools_LocationChanged(sender As Object, e As EventArgs)

        Dim PrevForm As New Point

        For Each frm As Form In Application.OpenForms
            If frm.Name = "Form_DefinePrinterLayout" Then

                ' Example: the printer form is at (100, 200) and this form is dragged to (120,
                ' 330). Then x = 20 and yDiff1 = |344 - 330| = 14; both are under 50, so the form
                ' snaps.
                Dim x As Integer = Math.Abs(frm.Location.X - Me.Location.X)
                Dim yDiff1 As Integer = Math.Abs((frm.Location.Y + 144) - Me.Location.Y)

                If x < 50 AndAlso yDiff1 < 50 Then
                    Try
                        Dim glued As Boolean = Class_Varius.calculateStartPosisionOfTheFormGlueToForm1(Me, PrevForm)

                        If glued = True Then
                            Me.StartPosition = FormStartPosition.Manual
                            Me.Location = PrevForm
                        End If
                    Catch ex As Exception

                    End Try

                End If
                ' Only the first form with that name is checked, whether or not a snap happened.
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Needs a CAD connection. It then stores a go-to-point request with coords rounded to 3
    ''' decimals in the shared ScriptSettings and shows the map form, reusing an open one.
    ''' </summary>
    Private Sub BtnKtimatologio_Click(sender As Object, e As EventArgs) Handles BtnKtimatologio.Click

        Try
            Dim connected As Boolean = cadCommands.connect2Cad()
            If connected = False Then
                ShowMessage("lorlefen Message", "Σφάλμα! Δεν υπάρχει docked για κλήση σταθερής εικόνας!")
                Exit Sub
            End If
        Catch ex As Exception
            ' An exception while connecting also ends the click without a message.
            Exit Sub
        End Try

        CadastralTools.CadastralHelpers.ScriptSettings.actionType = Class_XartesKtimatologiouScriptSettings_.actionType_.goToPoint
        CadastralTools.CadastralHelpers.ScriptSettings.mapType = Class_XartesKtimatologiouScriptSettings_.maptype_.theasiXarton
        CadastralTools.CadastralHelpers.ScriptSettings.coordX = Math.Round(coords.X, 3)
        CadastralTools.CadastralHelpers.ScriptSettings.coordY = Math.Round(coords.Y, 3)

        '--
        Try
            ' An open map form is maximized and activated instead of creating a second one, and
            ' Exit Sub skips the creation below.
            If Application.OpenForms.OfType(Of Form_Xartes_Ktimatologiou).Any Then
                For Each Instance As Form In My.Application.OpenForms
                    If Instance.Name = "Form_Xartes_Ktimatologiou" Then
                        Instance.WindowState = FormWindowState.Maximized
                        Instance.BringToFront()
                        Instance.Activate()
                        Exit Sub
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
        '--
        Dim mapForm As New Form_Xartes_Ktimatologiou
        mapForm.Show()

    End Sub

    ''' <summary>
    ''' Works like the cadastral button but for the forest map type. It first writes a crosshair
    ''' file, whose path is handed over in ScriptSettings.CrossHairPath.
    ''' </summary>
    Private Sub BtnDasikoiXartes_Click(sender As Object, e As EventArgs) Handles BtnDasikoiXartes.Click

        Try
            Dim connected As Boolean = cadCommands.connect2Cad()
            If connected = False Then
                ShowMessage("lorlefen Message", "Σφάλμα! Δεν υπάρχει docked για κλήση σταθερής εικόνας!")
                Exit Sub
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        ' A Lorlefen_settings folder under My Documents is created on first use.
        Dim folderPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        folderPath = IO.Path.Combine(folderPath, "Lorlefen_settings")
        If Not IO.Directory.Exists(folderPath) Then
            IO.Directory.CreateDirectory(folderPath)
        End If

        Dim filePath As String = folderPath & "\" & "CrossHair.dat"

        Dim sw As StreamWriter = Nothing

        Try
            ' False overwrites any earlier crosshair file instead of appending to it.
            sw = New StreamWriter(filePath, False)
            ' Seven tab-separated x/y lines trace a cross with arms of length 3, returning to the
            ' centre between strokes: centre, left, right, centre, down, up, centre. Example for a
            ' point at (1000, 2000): 1000 2000, 997 2000, 1003 2000, 1000 2000, 1000 1997, 1000
            ' 2003, 1000 2000.
            Dim roundNumberX As Double = Math.Round(coords.X, 3)
            Dim roundNumberY As Double = Math.Round(coords.Y, 3)

            Dim appendX As Double = roundNumberX
            Dim appendY As Double = roundNumberY
            ' The comma culture writes the decimal mark as a comma, and the replace turns it into
            ' a dot. The default double format adds no group separators, so only the decimal mark
            ' changes.
            Dim Txt1 As String = appendX.ToString.Replace(",", ".") ' x
            Dim Txt2 As String = appendY.ToString.Replace(",", ".") 'y

            Dim Txt As String = Txt1 & vbTab & Txt2
            sw.WriteLine(Txt)

            appendX = roundNumberX - 3
            appendY = roundNumberY
            Txt1 = appendX.ToString.Replace(",", ".") ' x
            Txt2 = appendY.ToString.Replace(",", ".") 'y
            Txt = Txt1 & vbTab & Txt2
            sw.WriteLine(Txt)

            appendX = roundNumberX + 3
            appendY = roundNumberY
            Txt1 = appendX.ToString.Replace(",", ".") ' x
            Txt2 = appendY.ToString.Replace(",", ".") 'y
            Txt = Txt1 & vbTab & Txt2
            sw.WriteLine(Txt)

            appendX = roundNumberX
            appendY = roundNumberY
            Txt1 = appendX.ToString.Replace(",", ".") ' x
            Txt2 = appendY.ToString.Replace(",", ".") 'y
            Txt = Txt1 & vbTab & Txt2
            sw.WriteLine(Txt)

            appendX = roundNumberX
            appendY = roundNumberY - 3
            Txt1 = appendX.ToString.Replace(",", ".") ' x
            Txt2 = appendY.ToString.Replace(",", ".") 'y
            Txt = Txt1 & vbTab & Txt2
            sw.WriteLine(Txt)

            appendX = roundNumberX
            appendY = roundNumberY + 3
            Txt1 = appendX.ToString.Replace(",", ".") ' x
            Txt2 = appendY.ToString.Replace(",", ".") 'y
            Txt = Txt1 & vbTab & Txt2
            sw.WriteLine(Txt)

            appendX = roundNumberX
            appendY = roundNumberY
            Txt1 = appendX.ToString.Replace(",", ".") ' x
            Txt2 = appendY.ToString.Replace(",", ".") 'y
            Txt = Txt1 & vbTab & Txt2
            sw.WriteLine(Txt)

            sw.Close()
        Catch ex As Exception
            ' On a write failure the writer is closed and neither ScriptSettings nor the map form
            ' is touched.
            MsgBox("ERROOORR")
            If sw IsNot Nothing Then sw.Close()
            Exit Sub
        End Try

        ' Set only after the file was written without an exception, so CrossHairPath names a
        ' freshly written file.
        CadastralTools.CadastralHelpers.ScriptSettings.actionType = Class_XartesKtimatologiouScriptSettings_.actionType_.goToPoint
        CadastralTools.CadastralHelpers.ScriptSettings.mapType = Class_XartesKtimatologiouScriptSettings_.maptype_.dasikoiXartes
        CadastralTools.CadastralHelpers.ScriptSettings.coordX = Math.Round(coords.X, 3)
        CadastralTools.CadastralHelpers.ScriptSettings.coordY = Math.Round(coords.Y, 3)
        CadastralTools.CadastralHelpers.ScriptSettings.CrossHairPath = filePath

        '--
        Try
            If Application.OpenForms.OfType(Of Form_Xartes_Ktimatologiou).Any Then
                For Each Instance As Form In My.Application.OpenForms
                    If Instance.Name = "Form_Xartes_Ktimatologiou" Then
                        Instance.WindowState = FormWindowState.Maximized
                        Instance.BringToFront()
                        Instance.Activate()
                        Exit Sub
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
        '--
        Dim mapForm As New Form_Xartes_Ktimatologiou
        mapForm.Show()

    End Sub

    ''' <summary>
    ''' Passes WGS84 lat/lon to Form_GoogleMap_2 through lorlefen_InputMouseDataStrings. Element 0 is
    ''' set to 1, then lat and lon are stored as text, rounded to 9 decimals in the comma culture.
    ''' These are written before the connection check. An open map form is maximized and brought to
    ''' front instead of creating a new one.
    ''' </summary>
    Private Sub BtnGmap_Click(sender As Object, e As EventArgs) Handles BtnGmap.Click

        ' Reapplies the comma-decimal culture, so the rounded lat/lon strings below are formatted
        ' with commas.
        Dim cu As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture.Clone()
        cu.NumberFormat.NumberGroupSeparator = "."
        cu.NumberFormat.NumberDecimalSeparator = ","
        System.Threading.Thread.CurrentThread.CurrentCulture = cu
        System.Threading.Thread.CurrentThread.CurrentUICulture = cu

        Dim transform As New Class_coordinatesTransformation_GpsToolkit
        Dim LatLon As Double() = New Double(1) {}
        ' Index 0 is used as latitude and index 1 as longitude, matching PliroforiesSimiou.
        LatLon = transform.transform_EGSA87_to_WGS84(coords.X, coords.Y)

        SelectedPointData(0) = 1
        SelectedPointData(1) = Math.Round(LatLon(0), 9).ToString()
        SelectedPointData(2) = Math.Round(LatLon(1), 9).ToString

        Try
            Dim connected As Boolean = cadCommands.connect2Cad()
            If connected = False Then
                ShowMessage("lorlefen Message", "Σφάλμα! Δεν υπάρχει docked για κλήση google maps")
                Exit Sub
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        '--
        Try
            ' Unlike the two cadastral buttons, an existing form here is maximized and brought to
            ' front but not activated.
            If Application.OpenForms.OfType(Of Form_GoogleMap_2).Any Then
                For Each Instance As Form In My.Application.OpenForms
                    If Instance.Name = "Form_GoogleMap_2" Then
                        Instance.WindowState = FormWindowState.Maximized
                        Instance.BringToFront()
                        Exit Sub
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
        '--
        Dim mapForm As New Form_GoogleMap_2
        mapForm.Show()

    End Sub

    Private Sub BtnEpoleodomia_Click(sender As Object, e As EventArgs) Handles BtnEpoleodomia.Click
        ' Opens the cadastral search page in the default browser, with longitude as coord_x and
        ' latitude as coord_y at zoom 20. The culture's decimal commas become dots for the query.
        Process.Start("https://search.ktimanet.gr/?view=neo_ktimato&coord_x=" & longitudeText.Replace(",", ".") & "&coord_y=" & latitudeText.Replace(",", ".") & "&zoomf=20")
    End Sub

    Private Sub BtnGoogleMaps_Click(sender As Object, e As EventArgs) Handles BtnGoogleMaps.Click
        ' Google Maps place page for "lat,lon". The comma joins the two values, so each value's
        ' own decimal comma must first become a dot.
        Process.Start("https://www.google.com/maps/place/" & latitudeText.Replace(",", ".") & "," & longitudeText.Replace(",", "."))
    End Sub

    Private Sub BtnStreetView_Click(sender As Object, e As EventArgs) Handles BtnStreetView.Click
        ' Street View at lat,lon through the cbll parameter, using the same comma-to-dot step.
        Process.Start("https://www.google.com/maps?q=&layer=c&cbll=" & latitudeText.Replace(",", ".") & "," & longitudeText.Replace(",", ".") & "&cbp=11,0,0,0,0")
    End Sub

    ''' <summary>
    ''' Takes over minimize and maximize: &amp;H112 is WM_SYSCOMMAND, and for those two commands the
    ''' base handler is not called, so Windows does not minimize or maximize the form itself.
    ''' Instead the form asks for a 315-wide strip of height 1, or returns to 315 by 485, and then
    ''' re-glues its position.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)

        If m.Msg = &H112 Then
            If m.WParam = CType(&HF020, IntPtr) Then       'SC_MINIMIZE
                Me.Size = New Size(315, 1)

                Dim PrevForm As New Point

                Try
                    Dim glued As Boolean = Class_Varius.calculateStartPosisionOfTheFormGlueToForm1(Me, PrevForm)

                    If glued = True Then
                        Me.StartPosition = FormStartPosition.Manual
                        Me.Location = PrevForm
                    End If
                Catch ex As Exception

                End Try


            ElseIf m.WParam = CType(&HF030, IntPtr) Then    'SC_MAXIMIZE

                Me.Size = New Size(315, 485)

                Dim PrevForm As New Point

                Try
                    Dim glued As Boolean = Class_Varius.calculateStartPosisionOfTheFormGlueToForm1(Me, PrevForm)

                    If glued = True Then
                        Me.StartPosition = FormStartPosition.Manual
                        Me.Location = PrevForm
                    End If
                Catch ex As Exception

                End Try


            Else
                ' Every other system command, and every other message in the outer Else, gets the
                ' default handling.
                MyBase.WndProc(m)
                Return
            End If
        Else
            MyBase.WndProc(m)
        End If

    End Sub

    ''' <summary>
    ''' Keeps the shared fastToolsAction in step with the visible tab, so Shown and Activated reopen
    ''' the same tab. Index 1 is the only tab that does work when selected: it re-exports the
    ''' drawing through DrawLine.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged

        If TabControl1.SelectedIndex = 0 Then
            fastToolsAction = FastToolsActionType.MapInfo
        End If
        If TabControl1.SelectedIndex = 1 Then
            fastToolsAction = FastToolsActionType.DrawLine
            DrawLine()
        End If
        If TabControl1.SelectedIndex = 2 Then
            fastToolsAction = FastToolsActionType.ScriptForm
        End If
        If TabControl1.SelectedIndex = 3 Then
            fastToolsAction = FastToolsActionType.AutogeneratePoints
        End If
    End Sub

    ''' <summary>
    ''' Returns the active drawing name, or an empty string when CAD is not connected or the query
    ''' throws. The name comes back through a ByRef argument after a wait of timeWaitOrderExecute.
    ''' </summary>
    Public Function GetDrawingName() As String
        Dim drawingName As String = ""

        Dim connekted As Boolean = cadCommands.connect2Cad()
        If connekted = False Then
            ShowMessage(NoCadConnectionMessage, "")
            Me.Show()
            Return ""
        End If

        Try
            Thread.Sleep(timeWaitOrderExecute)
            cadCommands.GetActiveDrawingName(drawingName)
        Catch ex As Exception
            Return ""
        End Try

        Return drawingName

    End Function

    ''' <summary>
    ''' Only restores the tab for fastToolsAction; it does not call PliroforiesSimiou or DrawLine
    ''' itself.
    ''' </summary>
    Private Sub Form_Tools_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If fastToolsAction = FastToolsActionType.MapInfo Then
            Me.TabControl1.SelectedTab = TabPagePointID
        End If

        If fastToolsAction = FastToolsActionType.DrawLine Then
            Me.TabControl1.SelectedTab = TabPageDrawLine
        End If

        If fastToolsAction = FastToolsActionType.ScriptForm Then
            Me.TabControl1.SelectedTab = TabPageLayers
        End If

        If fastToolsAction = FastToolsActionType.AutogeneratePoints Then
            Me.TabControl1.SelectedTab = TabPageAddText
        End If
    End Sub

    ''' <summary>
    ''' Prepares the draw tab. It exports the active drawing to a temporary dxf, reads its points,
    ''' builds searchPoints and refills the layer combo. Drawing by id only finds points present at
    ''' the last run of this method.
    ''' </summary>
    Public Sub DrawLine()

        ' Every list is emptied first, so points from an earlier drawing cannot be matched.
        dxfAllPoints.Clear()
        dxfPointsA.Clear()
        dxfPointsB.Clear()
        layerNames.Clear()
        searchPoints.Clear()

        Dim cu As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture.Clone()
        cu.NumberFormat.NumberGroupSeparator = "."
        cu.NumberFormat.NumberDecimalSeparator = ","
        System.Threading.Thread.CurrentThread.CurrentCulture = cu
        System.Threading.Thread.CurrentThread.CurrentUICulture = cu

        Try
            ' Shows which drawing the points come from; if the name lookup fails the label keeps
            ' its old text.
            LabelLineTrexonSxedio.Text = GetDrawingName()
        Catch ex As Exception
        End Try

        Dim connekted As Boolean = cadCommands.connect2Cad()
        If connekted = False Then
            ShowMessage(NoCadConnectionMessage, "")
            Me.Show()
            Exit Sub
        End If

        ' Temporary dxf path from Class_Varius; the same helper supplies the ghost files in
        ' BtnDrawLine_Click.
        Dim cadFileName As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()

        Try '-Δημιουργεί ενα temp dxf file-
            cadCommands.exportDwgToDxf(cadFileName)
        Catch ex As Exception
            ShowMessage("Λάθος Άνοιγμα Dxf!", "")
            ' A failed export closes the tool window instead of leaving it with empty point lists.
            Me.Close()
            Exit Sub
        End Try

        ' Waits the configured time between the export command and reading the file.
        Thread.Sleep(My.Settings.time_wait_order_execute_value_2)

        ' The modal box blocks until the user confirms, so reading starts only after that.
        MsgBox("Ανοίγει το dxf αρχείο για την αναγνωση των σημείων... ", MsgBoxStyle.OkOnly)

        Try
            '-Παίρνει τα σημεία από το dxf-
            Class_DxfToCad.GetPointsFromDxf(cadFileName, dxfAllPoints, dxfPointsA, dxfPointsB)
        Catch ex As Exception
            ShowMessage("Error! unable to read dxf file!", "")
            Me.Close()
            Exit Sub
        End Try

        ' Order matters: A points come before B points, so a shared id resolves to the A point.
        For Each lorlefenPoint As Class_DxfToCad.dxfLorlefenPoint In dxfPointsA
            searchPoints.Add(lorlefenPoint)
        Next
        For Each lorlefenPoint As Class_DxfToCad.dxfLorlefenPoint In dxfPointsB
            searchPoints.Add(lorlefenPoint)
        Next
        '---

        Try
            ' The draw button is enabled only if the layer list loads without an exception.
            InsertListOfLayersToComboBox()
            BtnDrawLine.Enabled = True
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Draws a polyline through points chosen by id. With TextBoxStart empty it runs in list mode:
    ''' TextBoxPoints holds ids split by the chosen delimiter and drawn in typed order. Otherwise,
    ''' with TextBoxPoints empty, it runs in range mode over every integer id between the two boxes.
    ''' For DxfImportCad the line goes into a temporary dxf that is loaded into the drawing; other
    ''' software draws it directly.
    ''' </summary>
    Private Sub BtnDrawLine_Click(sender As Object, e As EventArgs) Handles BtnDrawLine.Click

        Dim connekted As Boolean

        ' In this mode each inner branch ends with Exit Sub, so once one of them runs the
        ' direct-drawing code further down is not reached.
        If cadSoftware = CadSoftwareType.DxfImportCad Then

            '-Άμα έχεις ανοίξει το παράθυρο τότε για να σχεδιάσει το polyline πρέπει να είναι ανοιχτό το Cad-
            connekted = cadCommands.connect2Cad()
            If connekted = False Then
                ShowMessage(NoCadConnectionMessage, "")
                Me.Show()
                Exit Sub
            End If

            '==ΣΗΜΕΙΟ=============
            If TextBoxStart.Text = "" Then
                '--

                Dim coordsList As New List(Of Double)


                ' Only ";" and "," are recognised in this branch; any other combo text leaves the
                ' delimiter empty.
                Dim delimt_1 As String = ""

                If CB_daxoristiko.Text = ";" Then
                    delimt_1 = ";"
                ElseIf CB_daxoristiko.Text = "," Then
                    delimt_1 = ","
                End If

                Dim pointsText As String = TextBoxPoints.Text

                ' Example with ";" and the text "12;15;20": ids 12, 15 and 20 are compared exactly
                ' with each point's aa, surrounding spaces included, and their x,y pairs are
                ' appended in that order.
                For Each pointId As String In pointsText.Split(delimt_1)

                    Dim found As Boolean = False

                    For Each pnt As Class_DxfToCad.dxfLorlefenPoint In searchPoints
                        If String.Equals(pointId, pnt.aa) Then
                            coordsList.Add(pnt.x)
                            coordsList.Add(pnt.y)
                            found = True
                            Exit For
                        End If
                    Next

                    ' One missing id aborts the whole draw and names that id.
                    If found = False Then
                        Dim notFoundMessage As String = "Το σημείο δεν βρέθηκε στο αρχείο: " & pointId
                        ShowMessage(notFoundMessage, "")
                        Exit Sub
                    End If

                Next

                ' Each found point adds two values, so fewer than 3 means fewer than two points.
                ' "12" alone gives 2 values and stops here; "12;15" gives 4 and continues.
                If coordsList.Count < 3 Then
                    ShowMessage("Προσδιορίστε σε ένα αρχείο dxf δύο διαφορετικά σημεία", "")
                    Exit Sub
                End If

                '----------------------

                Dim layerName As String = ""
                Dim trexonLayer_1 As String = ""

                System.Threading.Thread.Sleep(timeWaitOrderExecute)
                Dim layerBeforeDraw1 As String = cadCommands.GetActiveLayerName()

                ' The first combo item is the fixed entry added by InsertListOfLayersToComboBox.
                ' Picking it means the line is drawn on the layer that is active in CAD right now.
                trexonLayer_1 = CBLayers.SelectedItem
                If trexonLayer_1 = "Το Ίδιο με το Εντός ΤΕΕ" Then
                    layerName = layerBeforeDraw1
                Else
                    layerName = CBLayers.SelectedItem
                End If

                If coordsList.Count > 2 Then

                    Dim koord As Double() = coordsList.ToArray()

                    Dim GhostCadFileName13 As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()

                    ' DrawLwPoline writes the vertex array to the temporary dxf on the chosen
                    ' layer. False means the file could not be saved, and nothing is loaded.
                    Dim DoesNotSaveToFile As Boolean = Class_DxfToCad.DrawLwPoline(GhostCadFileName13, koord, layerName)
                    If DoesNotSaveToFile = False Then
                        ShowMessage("Το αρχείο. Προσωρινού Σχεδίου πιθανόν είναι κλειδωμένο από άλλο πρόγραμμα!", "")
                        Exit Sub
                    End If

                    ' Saving, loading and zooming are spaced by the configured delays. A zoom
                    ' failure is ignored, but a load failure closes the form.
                    Thread.Sleep(My.Settings.time_wait_order_execute_value_2)

                    Try
                        cadCommands.LoadDxfTodWG_File(GhostCadFileName13)

                        Thread.Sleep(My.Settings.time_wait_order_execute_value)

                        Try
                            cadCommands.ZoomExtents()
                        Catch ex As Exception
                        End Try

                    Catch ex As Exception
                        ShowMessage("Error! Ghost File unable to insert into Bricscad Application", "")
                        Me.Close()
                        Exit Sub
                    End Try

                    ' Clears the ids only after a successful load, so a failed attempt keeps the
                    ' typed list.
                    TextBoxPoints.Clear()

                End If

                Exit Sub
            End If
            '======================

            '==ΓΡΑΜΜΗ=============

            If TextBoxPoints.Text = "" Then

                ' Range mode: the two boxes give the first and last point numbers.
                Dim startText As String = TextBoxStart.Text
                Dim endText As String = TextBoxEnd.Text
                Dim rangeCoords As New List(Of Double)
                Dim min As Integer
                Dim max As Integer

                ' Both values must be numeric, and their order does not matter because min and max
                ' are taken. Example: Start 15 and End 12 give min 12 and max 15.
                If IsNumeric(startText) = True And IsNumeric(endText) = True Then
                    min = Math.Min(CInt(startText), CInt(endText))
                    max = Math.Max(CInt(startText), CInt(endText))
                    ' Equal ends would select a single id, which cannot form a line, so they are
                    ' rejected.
                    If min = max Then
                        ShowMessage("Error!Το πρώτο στοιχείο της γραμμής είναι ίδιο με το τελευταίο στοιχείο!", "")
                        Exit Sub
                    End If
                Else
                    ShowMessage("Error! Τα πεδία Από - Έως, πρέπει να είναι αριθμοί!", "")
                    Exit Sub
                End If

                '-ΔΗΜΙΟΥΡΓΕΙΑ ΓΡΑΜΜΗΣ-

                For pointNumber As Integer = min To max
                    ' Ids are tried as integers in ascending order, and a number with no matching
                    ' point is skipped without a message. Example: 12 to 15 with no point 13 draws
                    ' 12, 14, 15.
                    For Each pnt As Class_DxfToCad.dxfLorlefenPoint In searchPoints
                        If String.Equals(pointNumber.ToString(), pnt.aa) Then
                            rangeCoords.Add(pnt.x)
                            rangeCoords.Add(pnt.y)
                            Exit For
                        End If
                    Next
                Next

                ' If fewer than two points are found, the click ends without a message.
                If rangeCoords.Count < 3 Then Exit Sub
                Dim rangeArray As Double() = rangeCoords.ToArray()

                Dim layerBeforeDraw1 As String
                Dim trexonLay1 As String

                Thread.Sleep(timeWaitOrderExecute)
                layerBeforeDraw1 = cadCommands.GetActiveLayerName()

                trexonLay1 = CBLayers.SelectedItem

                Dim layeraf1 As String
                ' Same layer rule as list mode: the fixed first entry means the currently active
                ' layer.
                If trexonLay1 = "Το Ίδιο με το Εντός ΤΕΕ" Then
                    layeraf1 = layerBeforeDraw1
                Else
                    layeraf1 = CBLayers.SelectedItem
                End If

                Dim ghostFileName As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()
                ' Same ghost-file save, load and zoom sequence as in list mode, with the same
                ' failure handling.
                Dim savedGhostFile As Boolean = Class_DxfToCad.DrawLwPoline(ghostFileName, rangeArray, layeraf1)
                If savedGhostFile = False Then
                    ShowMessage("Το αρχείο. Προσωρινού Σχεδίου πιθανόν είναι κλειδωμένο από άλλο πρόγραμμα!", "")
                    Exit Sub
                End If

                Thread.Sleep(My.Settings.time_wait_order_execute_value_2)

                Try
                    cadCommands.LoadDxfTodWG_File(ghostFileName)
                    Thread.Sleep(My.Settings.time_wait_order_execute_value)
                    Try
                        cadCommands.ZoomExtents()
                    Catch ex As Exception
                    End Try
                Catch ex As Exception
                    ShowMessage("Error! Ghost File unable to insert into Bricscad Application", "")
                    Me.Close()
                    Exit Sub
                End Try

                ' Both range boxes are cleared only after the drawing was loaded.
                TextBoxStart.Clear()
                TextBoxEnd.Clear()

                '--------------------------------------------------

                Exit Sub
            End If
            '======================

        End If

        '-Άμα έχεις ανοίξει το παράθυρο τότε για να σχεδιάσει το polyline πρέπει να είναι ανοιχτό το Cad-
        connekted = cadCommands.connect2Cad()
        ' Direct-drawing path, reached for every software type other than DxfImportCad.
        If connekted = False Then
            ShowMessage(NoCadConnectionMessage, "")
            Me.Show()
        Else

            '==ΣΗΜΕΙΟ=============
            If TextBoxStart.Text = "" Then
                '--

                Dim coordsList As New List(Of Double)

                Dim delimt_1 As String = ""

                If CB_daxoristiko.Text = ";" Then
                    delimt_1 = ";"
                ElseIf CB_daxoristiko.Text = "," Then
                    delimt_1 = ","
                Else
                    ' Here any other combo text is used as the delimiter as typed.
                    delimt_1 = CB_daxoristiko.Text
                End If

                Dim pointsText As String = TextBoxPoints.Text

                For Each pointId As String In pointsText.Split(delimt_1)

                    Dim found As Boolean = False

                    For Each pnt As Class_DxfToCad.dxfLorlefenPoint In searchPoints
                        If String.Equals(pointId, pnt.aa) Then
                            coordsList.Add(pnt.x)
                            coordsList.Add(pnt.y)
                            found = True
                            Exit For
                        End If
                    Next

                    If found = False Then
                        Dim notFoundMessage As String = "Το σημείο δεν βρέθηκε στο αρχείο: " & pointId
                        ShowMessage(notFoundMessage, "")
                        Exit Sub
                    End If

                Next

                ' Same two-point minimum as above; this branch shows the message and skips drawing
                ' instead of exiting.
                If coordsList.Count < 3 Then
                    ShowMessage("Προσδιορίστε σε ένα αρχείο dxf δύο διαφορετικά σημεία", "")
                Else

                    ' The layer is switched only when a real layer is picked and it differs from
                    ' the active one; the old layer is restored after drawing. Example: active "0"
                    ' and picked "Walls" gives switch, draw, switch back. Picking the fixed first
                    ' entry, or "0" itself, causes no switching.
                    Dim changeLayer As Boolean = False

                    System.Threading.Thread.Sleep(timeWaitOrderExecute)

                    Dim layerBeforeDraw1 As String = cadCommands.GetActiveLayerName()
                    Dim trexonLayer_1 As String = CBLayers.SelectedItem

                    If trexonLayer_1 <> "Το Ίδιο με το Εντός ΤΕΕ" Then
                        changeLayer = True
                    End If

                    If changeLayer And trexonLayer_1 <> layerBeforeDraw1 Then
                        changeLayer = True
                    Else
                        changeLayer = False
                    End If

                    If changeLayer = True Then
                        Try
                            Thread.Sleep(timeWaitOrderExecute)
                            cadCommands.LayerActive(trexonLayer_1)
                        Catch ex As Exception
                        End Try
                    End If

                    ' Passed to AddLightWeightPolyline as its zoom flag; the two middle optional
                    ' arguments keep their defaults.
                    Dim zoomCad As Boolean
                    If CBX_zoomToLine.Checked = True Then
                        zoomCad = True
                    Else
                        zoomCad = False
                    End If

                    Thread.Sleep(timeWaitOrderExecute)
                    If coordsList.Count > 2 Then
                        Dim koord As Double() = coordsList.ToArray()

                        cadCommands.AddLightWeightPolyline(koord, , , zoomCad)

                        TextBoxPoints.Clear()
                    End If

                    ' Restores the layer that was active before drawing, ignoring any failure.
                    If changeLayer = True Then
                        Try
                            Thread.Sleep(timeWaitOrderExecute)
                            cadCommands.LayerActive(layerBeforeDraw1)
                        Catch ex As Exception
                        End Try
                    End If
                End If

            ElseIf TextBoxPoints.Text = "" Then
                '==ΓΡΑΜΜΗ=============

                Dim startText As String = TextBoxStart.Text
                ' Range mode uses the same numeric checks and id lookup as the DxfImportCad
                ' branch, but draws directly.
                Dim endText As String = TextBoxEnd.Text
                Dim rangeCoords As New List(Of Double)
                Dim min As Integer
                Dim max As Integer

                If IsNumeric(startText) = True And IsNumeric(endText) = True Then
                    min = Math.Min(CInt(startText), CInt(endText))
                    max = Math.Max(CInt(startText), CInt(endText))
                    If min = max Then
                        ShowMessage("Error!Το πρώτο στοιχείο της γραμμής είναι ίδιο με το τελευταίο στοιχείο!", "")
                        Exit Sub
                    End If
                Else
                    ShowMessage("Error! Τα πεδία Από - Έως, πρέπει να είναι αριθμοί!", "")
                    Exit Sub
                End If

                '-ΔΗΜΙΟΥΡΓΕΙΑ ΓΡΑΜΜΗΣ-

                For pointNumber As Integer = min To max
                    For Each pnt As Class_DxfToCad.dxfLorlefenPoint In searchPoints
                        If String.Equals(pointNumber.ToString(), pnt.aa) Then
                            rangeCoords.Add(pnt.x)
                            rangeCoords.Add(pnt.y)
                            Exit For
                        End If
                    Next
                Next

                ' Same silent exit when fewer than two points are found.
                If rangeCoords.Count < 3 Then Exit Sub
                Dim rangeArray As Double() = rangeCoords.ToArray()

                Dim zoomCad As Boolean
                If CBX_zoomToLine.Checked = True Then
                    zoomCad = True
                Else
                    zoomCad = False
                End If

                ' Same switch-and-restore layer rule as list mode.
                Dim changeLayer As Boolean = False
                Thread.Sleep(timeWaitOrderExecute)
                Dim layerBeforeDraw1 As String = cadCommands.GetActiveLayerName()
                Dim trexonLayer_1 As String = CBLayers.SelectedItem

                If trexonLayer_1 <> "Το Ίδιο με το Εντός ΤΕΕ" Then
                    changeLayer = True
                End If

                If changeLayer And trexonLayer_1 <> layerBeforeDraw1 Then
                    changeLayer = True
                Else
                    changeLayer = False
                End If

                If changeLayer = True Then
                    Try
                        Thread.Sleep(timeWaitOrderExecute)
                        cadCommands.LayerActive(trexonLayer_1)
                    Catch ex As Exception
                    End Try
                End If

                Thread.Sleep(timeWaitOrderExecute)
                cadCommands.AddLightWeightPolyline(rangeArray, , , zoomCad)

                If changeLayer = True Then
                    Try
                        Thread.Sleep(timeWaitOrderExecute)
                        cadCommands.LayerActive(layerBeforeDraw1)
                    Catch ex As Exception
                    End Try
                End If

                ' The range boxes are cleared after drawing, even though AddLightWeightPolyline is
                ' not inside a Try.
                TextBoxStart.Clear()
                TextBoxEnd.Clear()

                '--------------------------------------------------
            End If
            '======================
        End If

    End Sub

    ''' <summary>
    ''' Clicking one input mode clears the other, so BtnDrawLine_Click normally sees only list mode
    ''' or only range mode filled.
    ''' </summary>
    Private Sub TextBoxPoints_Click(sender As Object, e As EventArgs) Handles TextBoxPoints.Click
        Try
            TextBoxStart.Clear()
            TextBoxEnd.Clear()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TextBoxStart_Click(sender As Object, e As EventArgs) Handles TextBoxStart.Click
        Try
            TextBoxPoints.Clear()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Enter in the id list draws at once and then reactivates this form. Me.Text is the form
    ''' caption, so the check passes whenever the window has a title.
    ''' </summary>
    Private Sub TextBoxPoints_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxPoints.KeyPress
        If e.KeyChar = Chr(13) Then
            If Me.Text <> "" Then
                BtnDrawLine.PerformClick()
                Me.Activate()
            End If
        End If
    End Sub

    Private Sub TextBoxEnd_Click(sender As Object, e As EventArgs) Handles TextBoxEnd.Click
        Try
            TextBoxPoints.Clear()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills the layer combo with the fixed first entry, which means the current CAD layer,
    ''' followed by every layer of the drawing. It then selects the fixed entry, so drawing uses the
    ''' active layer unless the user changes it.
    ''' </summary>
    Public Sub InsertListOfLayersToComboBox()

        GetListOfLayers2(layerNames)

        Me.CBLayers.Items.Clear()
        Me.CBLayers.Items.Add("Το Ίδιο με το Εντός ΤΕΕ")
        For Each name1 As String In layerNames
            Me.CBLayers.Items.Add(name1)
        Next
        Me.CBLayers.SelectedItem = "Το Ίδιο με το Εντός ΤΕΕ"

    End Sub

    ''' <summary>
    ''' Returns the drawing's layer names through the ByRef argument. The list is cleared first, so
    ''' a missing connection leaves the caller with an empty list; on success the argument is
    ''' replaced by the list from cadCommands, not filled in place.
    ''' </summary>
    Public Sub GetListOfLayers2(ByRef listOflayers As List(Of String))

        listOflayers.Clear()

        Dim connekted As Boolean = cadCommands.connect2Cad()
        If connekted = False Then
            ShowMessage(NoCadConnectionMessage, "")
            Me.Show()
            Exit Sub
        End If

        Thread.Sleep(timeWaitOrderExecute)
        listOflayers = cadCommands.GetListOfAllLayersName()
        Thread.Sleep(timeWaitOrderExecute)

    End Sub

    ''' <summary>
    ''' Asks CAD for a new point and reports it. After the form is shrunk for picking, every exit
    ''' restores its size. The six link buttons stay disabled unless the point passes the range
    ''' check and the report completes.
    ''' </summary>
    Private Async Sub BtnSelectNewPoint_Click(sender As Object, e As EventArgs) Handles BtnSelectNewPoint.Click

        rtb_1.Clear()

        Dim cu As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture.Clone()
        cu.NumberFormat.NumberGroupSeparator = "."
        cu.NumberFormat.NumberDecimalSeparator = ","
        System.Threading.Thread.CurrentThread.CurrentCulture = cu
        System.Threading.Thread.CurrentThread.CurrentUICulture = cu

        Try
            ' coords is reset first, so after a failed pick the shared coords hold 0,0, which the
            ' range check rejects if PliroforiesSimiou runs later.
            coords.X = 0
            coords.Y = 0

            Dim connekted As Boolean = cadCommands.connect2Cad()
            If connekted = False Then
                Class_Varius.lorlefen_message5("lorlefen Message", NoCadConnectionMessage, "")
                Me.Show()
                Exit Sub
            End If

            ' Shown unless the DontShowGoToCad setting is set; the same setting name is passed to
            ' the message helper.
            If Not My.Settings.DontShowGoToCad Then
                Class_Varius.lorlefen_message5("lorlefen Message", "Επιλέξτε σημείο στο σχέδιο του " & cadVer, "DontShowGoToCad")
            End If

            Try
                ' Collapses the window to a 1-pixel-high strip while the user picks in CAD.
                Me.Size = New Size(315, 1)
            Catch ex As Exception

            End Try

            Dim pickedCoords As Double() = New Double(2) {}
            Thread.Sleep(timeWaitOrderExecute)

            Try
                ' GetPoint returns x at index 0 and y at index 1; only those two entries are used.
                pickedCoords = cadCommands.GetPoint("Επιλέξτε σημείο:")
            Catch ex As Exception
                Class_Varius.lorlefen_message5("lorlefen Message", "Σφάλμα! Δεν επιλέχθηκε σημείο!", "")
                BtnKtimatologio.Enabled = False
                BtnGmap.Enabled = False
                BtnEpoleodomia.Enabled = False
                BtnGoogleMaps.Enabled = False
                BtnStreetView.Enabled = False
                BtnDasikoiXartes.Enabled = False
                Me.Size = New Size(315, 485)
                Exit Sub
            End Try

            Thread.Sleep(timeWaitOrderExecute)

            coords.X = pickedCoords(0)
            coords.Y = pickedCoords(1)

            TabControl1.SelectedTab = TabPagePointID

            BtnKtimatologio.Enabled = False
            BtnGmap.Enabled = False
            BtnEpoleodomia.Enabled = False
            BtnGoogleMaps.Enabled = False
            BtnStreetView.Enabled = False
            BtnDasikoiXartes.Enabled = False

            Dim transform As New Class_coordinatesTransformation_GpsToolkit
            Dim LatLon As Double() = New Double(1) {}
            Dim validCoords As Boolean

            ' The accepted range is X from 80000 to 1050000 and Y from 3760000 to 4660000, bounds
            ' included. Example: (400000, 4200000) passes, while (0, 0) or (400000, 100) fails.
            If coords.X < 80000 Or coords.X > 1050000 Or coords.Y < 3760000 Or coords.Y > 4660000 Then
                validCoords = False
            Else
                validCoords = True
            End If

            ' Out-of-range points are listed as entered, and the conversion and address lookup are
            ' skipped.
            If validCoords = False Then
                rtb_1.AppendText("Λανθασμένες Συντεταγμένες!" & Environment.NewLine)
                Dim row_1 As String = "EGSA87: X: " & Math.Round(coords.X, 3)
                Dim row_2 As String = "EGSA87: Y: " & Math.Round(coords.Y, 3)
                Dim row_3 As String = "EGSA87: X: " & Math.Round(coords.X, 3) & " Y: " & Math.Round(coords.Y, 3)
                Dim row_4 As String = "WGS84: X: " & Math.Round(coords.X, 3) & " Y: " & Math.Round(coords.Y, 3)
                rtb_1.AppendText(row_1 & Environment.NewLine)
                rtb_1.AppendText(row_2 & Environment.NewLine)
                rtb_1.AppendText(row_3 & Environment.NewLine)
                rtb_1.AppendText(row_4 & Environment.NewLine)

                BtnKtimatologio.Enabled = False
                BtnGmap.Enabled = False
                BtnEpoleodomia.Enabled = False
                BtnGoogleMaps.Enabled = False
                BtnStreetView.Enabled = False
                BtnDasikoiXartes.Enabled = False
                Try
                    Me.Size = New Size(315, 485)
                Catch ex As Exception

                End Try

                Exit Sub
            End If

            LatLon = transform.transform_EGSA87_to_WGS84(coords.X, coords.Y)
            ' Stored in the comma culture, so a latitude of 37.9838 becomes "37,9838"; the browser
            ' buttons turn it back into a dot.
            latitudeText = Math.Round(LatLon(0), 9).ToString
            longitudeText = Math.Round(LatLon(1), 9).ToString

            ' Awaited on the UI thread: the form stays responsive during the web request, and the
            ' code below resumes on the UI thread.
            Dim address As String = Await GetAddressFromCoordinates(LatLon(0), LatLon(1))

            ' Shows the lookup result in a message box before it is written to the report.
            MsgBox(address)

            ' "remo" is the value GetAddressFromCoordinates returns when no full address exists.
            ' Error texts differ from it, so they are printed as the address.
            If address <> "remo" Then
                rtb_1.AppendText("Διεύθυνση: " & address & Environment.NewLine)
            End If

            rtb_1.AppendText("Πληροφορίες Σημείου" & Environment.NewLine)
            Dim info_1 As String = "EGSA87: X: " & Math.Round(coords.X, 3)
            Dim info_2 As String = "EGSA87: Y: " & Math.Round(coords.Y, 3)
            Dim info_3 As String = "EGSA87: X: " & Math.Round(coords.X, 3) & " Y: " & Math.Round(coords.Y, 3)
            ' The WGS84 line lists longitude as X and latitude as Y.
            Dim info_4 As String = "WGS84: X: " & longitudeText & " Y: " & latitudeText
            rtb_1.AppendText(info_1 & Environment.NewLine)
            rtb_1.AppendText(info_2 & Environment.NewLine)
            rtb_1.AppendText(info_3 & Environment.NewLine)
            rtb_1.AppendText(info_4 & Environment.NewLine)
            rtb_1.AppendText(String.Empty & Environment.NewLine)
            rtb_1.AppendText(String.Empty & Environment.NewLine)
            rtb_1.AppendText("Σύνδεσμοι:" & Environment.NewLine)
            rtb_1.AppendText("Lat: " & latitudeText & Environment.NewLine)
            rtb_1.AppendText("Lon: " & longitudeText & Environment.NewLine)
            rtb_1.AppendText("Google Street: https://www.google.com/maps?q=&layer=c&cbll=" & latitudeText & "," & longitudeText & Environment.NewLine)
            rtb_1.AppendText("Google Maps: https://www.google.com/maps/place/" & latitudeText & "," & longitudeText & Environment.NewLine)
            ' The link buttons are enabled only here, after latitudeText and longitudeText have
            ' been set.
            BtnKtimatologio.Enabled = True
            BtnGmap.Enabled = True
            BtnEpoleodomia.Enabled = True
            BtnGoogleMaps.Enabled = True
            BtnStreetView.Enabled = True
            BtnDasikoiXartes.Enabled = True

            Try
                Me.Size = New Size(315, 485)
            Catch ex As Exception

            End Try

        Catch ex As Exception
            Class_Varius.lorlefen_message5("lorlefen Message", "Σφάλμα! Αδυναμία λήψης πληροφοριών σημείου!", "")
            Me.Size = New Size(315, 485)
        End Try

    End Sub

    ''' <summary>
    ''' Produces the same report as the end of BtnSelectNewPoint_Click, but for the point already in
    ''' coords. It does not pick, resize or clear the text box first, and Shown calls it when the
    ''' tool opens in MapInfo mode.
    ''' </summary>
    Public Async Sub PliroforiesSimiou()
        BtnKtimatologio.Enabled = False
        BtnGmap.Enabled = False
        BtnEpoleodomia.Enabled = False
        BtnGoogleMaps.Enabled = False
        BtnStreetView.Enabled = False
        BtnDasikoiXartes.Enabled = False

        Dim transform As New Class_coordinatesTransformation_GpsToolkit
        Dim LatLon As Double() = New Double(1) {}
        Dim validCoords As Boolean

        ' Same inclusive range check as BtnSelectNewPoint_Click.
        If coords.X < 80000 Or coords.X > 1050000 Or coords.Y < 3760000 Or coords.Y > 4660000 Then
            validCoords = False
        Else
            validCoords = True
        End If


        ' Invalid coordinates leave all six link buttons disabled.
        If validCoords = False Then
            rtb_1.AppendText("Λανθασμένες Συντεταγμένες!" & Environment.NewLine)
            Dim row_1 As String = "EGSA87: X: " & Math.Round(coords.X, 3)
            Dim row_2 As String = "EGSA87: Y: " & Math.Round(coords.Y, 3)
            Dim row_3 As String = "EGSA87: X: " & Math.Round(coords.X, 3) & " Y: " & Math.Round(coords.Y, 3)
            Dim row_4 As String = "WGS84: X: " & Math.Round(coords.X, 3) & " Y: " & Math.Round(coords.Y, 3)
            rtb_1.AppendText(row_1 & Environment.NewLine)
            rtb_1.AppendText(row_2 & Environment.NewLine)
            rtb_1.AppendText(row_3 & Environment.NewLine)
            rtb_1.AppendText(row_4 & Environment.NewLine)

            Exit Sub
        End If

        LatLon = transform.transform_EGSA87_to_WGS84(coords.X, coords.Y)
        latitudeText = Math.Round(LatLon(0), 9).ToString
        longitudeText = Math.Round(LatLon(1), 9).ToString


        ' Awaited like in BtnSelectNewPoint_Click, but the result is not shown in a message box.
        Dim address As String = Await GetAddressFromCoordinates(LatLon(0), LatLon(1))

        If address <> "remo" Then
            rtb_1.AppendText("Διεύθυνση: " & address & Environment.NewLine)
        End If

        rtb_1.AppendText("Πληροφορίες Σημείου" & Environment.NewLine)
        Dim row_row39_1 As String = "EGSA87: X: " & Math.Round(coords.X, 3)
        Dim row_row39_2 As String = "EGSA87: Y: " & Math.Round(coords.Y, 3)
        Dim row_row39_3 As String = "EGSA87: X: " & Math.Round(coords.X, 3) & " Y: " & Math.Round(coords.Y, 3)
        Dim row_row39_4 As String = "WGS84: X: " & longitudeText & " Y: " & latitudeText
        rtb_1.AppendText(row_row39_1 & Environment.NewLine)
        rtb_1.AppendText(row_row39_2 & Environment.NewLine)
        rtb_1.AppendText(row_row39_3 & Environment.NewLine)
        rtb_1.AppendText(row_row39_4 & Environment.NewLine)
        rtb_1.AppendText(String.Empty & Environment.NewLine)
        rtb_1.AppendText(String.Empty & Environment.NewLine)
        rtb_1.AppendText("Σύνδεσμοι:" & Environment.NewLine)
        rtb_1.AppendText("Lat: " & latitudeText & Environment.NewLine)
        rtb_1.AppendText("Lon: " & longitudeText & Environment.NewLine)
        rtb_1.AppendText("Google Street: https://www.google.com/maps?q=&layer=c&cbll=" & latitudeText & "," & longitudeText & Environment.NewLine)
        rtb_1.AppendText("Google Maps: https://www.google.com/maps/place/" & latitudeText & "," & longitudeText & Environment.NewLine)
        BtnKtimatologio.Enabled = True
        BtnGmap.Enabled = True
        BtnEpoleodomia.Enabled = True
        BtnGoogleMaps.Enabled = True
        BtnStreetView.Enabled = True
        BtnDasikoiXartes.Enabled = True

    End Sub


    ''' <summary>
    ''' Reverse-geocodes a WGS84 point with the OpenStreetMap Nominatim service. It returns road,
    ''' house number and village-square only when all three fields exist and are non-empty.
    ''' Otherwise it returns "remo", or "Error: " plus the message on any network, status or parse
    ''' failure. Example: road "Main", house_number "5" and village-square "Center" give "Main, 5
    ''' Center".
    ''' </summary>
    Public Async Function GetAddressFromCoordinates(lat As Double, lon As Double) As Task(Of String)
        ' Create URL for Reverse Geocoding API
        Dim url As String = $"https://nominatim.openstreetmap.org/reverse?lat={lat.ToString(System.Globalization.CultureInfo.InvariantCulture)}&lon={lon.ToString(System.Globalization.CultureInfo.InvariantCulture)}&format=json&zoom=50&addressdetails=1"

        ' A new HttpClient is created for each call and disposed when the Using block ends.
        Using client As New HttpClient()
            Try
                ' Define a User-Agent manually
                client.DefaultRequestHeaders.Add("User-Agent", "HelloWorldHttpRequest/1.0 (YourEmailOrAppName)")

                ' Send GET request to Nominatim API
                Dim response As HttpResponseMessage = Await client.GetAsync(url)
                ' A non-success status lands in the catch below and comes back as an error string.
                response.EnsureSuccessStatusCode() ' Throws an exception for error response codes

                ' Read the response as a string
                Dim responseBody As String = Await response.Content.ReadAsStringAsync()

                ' Print the raw JSON response for inspection
                Console.WriteLine(responseBody)

                ' Parse the JSON response
                Dim result = JObject.Parse(responseBody)

                ' Extract the street name and street number
                If result("address") Is Nothing Then
                    ' The reply has no address object at all.
                    Return "remo"
                End If

                ' ?.ToString turns a missing field into Nothing, which the emptiness test below
                ' treats like an empty field.
                Dim road As String = result("address")("road")?.ToString()
                Dim elotTed As String = result("address")("village-square")?.ToString()
                Dim housenumber As String = result("address")("house_number")?.ToString()

                If Not String.IsNullOrEmpty(road) AndAlso Not String.IsNullOrEmpty(elotTed) AndAlso Not String.IsNullOrEmpty(housenumber) Then
                    ' The placeholder order puts the house number before the village-square value:
                    ' {0} is road, {2} is house number, {1} is village-square.
                    Return String.Format("{0}, {2} {1}", road, elotTed, housenumber)
                Else
                    Return "remo"
                End If
            Catch ex As Exception
                ' Failures come back as text rather than exceptions, so callers always receive a
                ' string to display.
                Return $"Error: {ex.Message}"
            End Try
        End Using

    End Function

End Class
