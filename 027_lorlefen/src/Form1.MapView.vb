' Menu handlers on the main form that take a region, point or polygon from the connected CAD
' session and open one of several map windows for it. The polyline handler reads vertex
' coordinates from CAD and converts each vertex with gs2wg.Class1. It stores the results in
' CadGlobals.SelectedPolylineVertices and the bounding values in the CadGlobals Polyline fields,
' then opens Form_GoogleMap_2. The WMS handler stores a picked rectangle in the CadGlobals Wms
' fields before opening Form_KtimaWms2. The remaining handlers set shared mode fields and then
' open a map form, so state reaches each opened form through static fields written before the form
' is created.
Imports System.Globalization
Imports System.Threading

Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Used only as the title argument of lorlefen_message5 in the polyline handler; nothing in
    ''' this file assigns it.
    ''' </summary>
    Private messageTitle As String

    Private Sub ΕπιλογήΠεριοχήςΣτοCadΚαιΘέασηΣτοΧάρτηToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΕπιλογήΠεριοχήςΣτοCadΚαιΘέασηΣτοΧάρτηToolStripMenuItem.Click
        ' The culture is cloned because CurrentCulture may be read-only; the edited copy uses a
        ' point as decimal separator and is installed as both CurrentCulture and CurrentUICulture
        ' of the UI thread, so the change outlasts this handler.
        Dim culture As CultureInfo = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        culture.NumberFormat.NumberGroupSeparator = ""
        culture.NumberFormat.NumberDecimalSeparator = "."
        Thread.CurrentThread.CurrentCulture = culture
        Thread.CurrentThread.CurrentUICulture = culture
        Dim cadReady As Boolean
        ' An exception from is_cad_selected ends the handler at once, with no message shown.
        Try
            If Not CadGlobals.is_cad_selected() Then
                CadGlobals.ShowMessage("", "")
                Return
            End If
        Catch ex As Exception
            Return
        End Try
        ' Clears what an earlier run left behind; GoToPolylineClick turns True again only once
        ' every check below passes, just before the map form opens.
        CadGlobals.SelectedPolylineVertices.Clear()
        CadGlobals.GoToPolylineClick = False
        cadReady = CBool(CadGlobals.cadCommands.connect2Cad())
        If Not cadReady Then
            CadGlobals.ShowMessage(CadGlobals.NoCadConnectionMessage, "")
            Me.Show()
        Else
            Try
                ' The loop walks a ToList copy, so closing forms does not change OpenForms while
                ' it is being enumerated; any failure here is ignored and the handler carries on.
                If Application.OpenForms.OfType(Of Form_GoogleMap_2)().Any() Then
                    For Each frm As Form In My.Application.OpenForms.Cast(Of Form)().ToList()
                        If frm.Name = "" Then frm.Close()
                    Next
                End If
            Catch ex As Exception
            End Try
            ' The notice is skipped when the DontShowGoToCad user setting is set.
            If Not My.Settings.DontShowGoToCad Then Class_Varius.lorlefen_message5(messageTitle, "" & CadGlobals.cadVer, "")
            Try
                Dim coords() As Double = Nothing
                Dim xList As New List(Of Double)
                Dim yList As New List(Of Double)
                Dim i As Integer
                Dim result As String = ""
                Thread.Sleep(500)
                Dim converter As gs2wg.Class1
                Dim mapForm As Form_GoogleMap_2
                Try
                    ' coords comes back as a flat array of alternating X and Y values, and result
                    ' as a status text checked below.
                    CadGlobals.cadCommands.getCoordinatesFromLwPolyline(coords, result, "")
                Catch ex As Exception
                    Class_Varius.lorlefen_message3("", "")
                    Return
                End Try
                Thread.Sleep(CadGlobals.timeWaitOrderExecute)
                ' Each of the three status checks ends the same way: message, show this form
                ' again, stop before any vertex is converted.
                If result = "" Then
                    Class_Varius.lorlefen_message3("", "")
                    Me.Show()
                    Return
                End If
                If result = "Failed" Then
                    Class_Varius.lorlefen_message3("", "")
                    Me.Show()
                    Return
                End If
                If result = "Command was cancelled" Then
                    Class_Varius.lorlefen_message3("", "")
                    Me.Show()
                    Return
                End If
                converter = New gs2wg.Class1()
                ' Walks coords in pairs: for {x0, y0, x1, y1}, UBound is 3 and i takes 0 and 2;
                ' each vertex appends two values to SelectedPolylineVertices, the latwgs result
                ' first. A Nothing coords makes UBound throw, which the outer Catch handles.
                For i = 0 To UBound(coords, 1) Step 2
                    Dim pt As New Class_DxfToCad.EgsaPoint
                    pt.X = coords(i)
                    pt.Y = coords(i + 1)
                    pt.aa = ""
                    pt.Description = ""
                    xList.Add(pt.X)
                    yList.Add(pt.Y)
                    Dim lat As Double = CDbl(converter.latwgs(pt.X, pt.Y))
                    Dim lon As Double = CDbl(converter.lonwgs(pt.X, pt.Y))
                    CadGlobals.SelectedPolylineVertices.Add(lat)
                    CadGlobals.SelectedPolylineVertices.Add(lon)
                Next
                ' X and Y are sorted separately, so element 0 and the last element give the
                ' corners (min X, min Y) and (max X, max Y) of the bounding box rather than actual
                ' vertices; both corners go through the converter like the vertices.
                xList.Sort()
                yList.Sort()
                CadGlobals.PolylineMinX = CDbl(converter.latwgs(xList(0), yList(0)))
                CadGlobals.PolylineMinY = CDbl(converter.lonwgs(xList(0), yList(0)))
                CadGlobals.PolylineMaxX = CDbl(converter.latwgs(xList(xList.Count - 1), yList(yList.Count - 1)))
                CadGlobals.PolylineMaxY = CDbl(converter.lonwgs(xList(xList.Count - 1), yList(yList.Count - 1)))
                ' With the lists sorted, checking the first and last values bounds every vertex;
                ' e.g. one vertex with X 75000 is below 80000 and rejects the whole polyline. The
                ' vertex list and Polyline bound fields have already been written by this point.
                If xList(0) < 80000.0 Or xList(xList.Count - 1) > 1050000.0 Then
                    Class_Varius.lorlefen_message3("", "")
                    Return
                End If
                If yList(0) < 3760000.0 Or yList(yList.Count - 1) > 4660000.0 Then
                    Class_Varius.lorlefen_message3("", "")
                    Return
                End If
                CadGlobals.GoToPolylineClick = True
                mapForm = New Form_GoogleMap_2()
                mapForm.Show()
                mapForm.Activate()
            Catch ex As Exception
                ' Any unexpected failure in the block resets CadGlobals.CommandRunning before the
                ' message.
                CadGlobals.CommandRunning = False
                Class_Varius.lorlefen_message3("", "")
            End Try
        End If
    End Sub

    Private Sub ShowCadastreMaps_Click(sender As Object, e As EventArgs)
        Dim culture As CultureInfo
        Dim mapsForm As Form_Xartes_Ktimatologiou
        culture = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        culture.NumberFormat.NumberGroupSeparator = ""
        culture.NumberFormat.NumberDecimalSeparator = "."
        Thread.CurrentThread.CurrentCulture = culture
        Thread.CurrentThread.CurrentUICulture = culture
        Try
            If Not CadGlobals.is_cad_selected() Then
                Class_Varius.lorlefen_message3("", "")
                Return
            End If
        Catch ex As Exception
            Return
        End Try
        ' Set before the reuse check, so it is updated whether an existing window is brought
        ' forward or a new one is created.
        CadastralTools.CadastralHelpers.ScriptSettings.mapType = Class_XartesKtimatologiouScriptSettings_.maptype_.theasiXarton
        Try
            ' A matching open window is maximized, brought forward and reused, and the Return
            ' skips creating a second one; an error during the scan falls through to creating a
            ' new window.
            If Application.OpenForms.OfType(Of Form_Xartes_Ktimatologiou)().Any() Then
                For Each frm As Form In My.Application.OpenForms
                    If frm.Name = "" Then
                        frm.WindowState = FormWindowState.Maximized
                        frm.Activate()
                        frm.BringToFront()
                        Return
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
        mapsForm = New Form_Xartes_Ktimatologiou()
        mapsForm.Show()
        mapsForm.Activate()
    End Sub

    Private Sub ΕπιλογήΣημείουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΕπιλογήΣημείουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem.Click
        ' The two shared settings are written before the view form is created; each click opens a
        ' new instance without looking for one already open.
        CadGlobals.MapSource = CadGlobals.MapKind.Theasi1
        CadGlobals.SelectedTool = CadGlobals.ToolKind.Point
        Dim viewForm As New Form_xartisKtimatologiou_Theasi2()
        viewForm.Show()
        viewForm.BringToFront()
        viewForm.Focus()
        ' Turning TopMost on and straight off lifts the window above other windows once without
        ' leaving it pinned on top.
        viewForm.TopMost = True
        viewForm.TopMost = False
    End Sub

    Private Sub ΔασικόςΧάρτηςToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΔασικόςΧάρτηςToolStripMenuItem.Click
    End Sub

    Private Sub ΘέασηΧάρτηToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΘέασηΧάρτηToolStripMenuItem.Click
        ' Same pattern as the handler above, with MapKind.Theasi3 and ToolKind.None.
        CadGlobals.MapSource = CadGlobals.MapKind.Theasi3
        CadGlobals.SelectedTool = CadGlobals.ToolKind.None
        Dim viewForm As New Form_xartisKtimatologiou_Theasi2()
        viewForm.Show()
        viewForm.BringToFront()
        viewForm.Focus()
        viewForm.TopMost = True
        viewForm.TopMost = False
    End Sub

    Private Sub ΕπιλογήΣημείουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ΕπιλογήΣημείουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem1.Click
        ' Same pattern, with MapKind.Theasi3 and the point tool.
        CadGlobals.MapSource = CadGlobals.MapKind.Theasi3
        CadGlobals.SelectedTool = CadGlobals.ToolKind.Point
        Dim viewForm As New Form_xartisKtimatologiou_Theasi2()
        viewForm.Show()
        viewForm.BringToFront()
        viewForm.Focus()
        viewForm.TopMost = True
        viewForm.TopMost = False
    End Sub

    Private Sub ΕπιλογήΠολυγώνουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ΕπιλογήΠολυγώνουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem1.Click
        ' Same pattern, with MapKind.Theasi3 and the polygon tool.
        CadGlobals.MapSource = CadGlobals.MapKind.Theasi3
        CadGlobals.SelectedTool = CadGlobals.ToolKind.Polygon
        Dim viewForm As New Form_xartisKtimatologiou_Theasi2()
        viewForm.Show()
        viewForm.BringToFront()
        viewForm.Focus()
        viewForm.TopMost = True
        viewForm.TopMost = False
    End Sub

    Private Sub KtimaWms_Click(sender As Object, e As EventArgs)
        Dim cadReady As Boolean
        Dim x1, y1, x2, y2 As Double
        Dim xs, ys As List(Of Double)
        Dim wmsForm As Form_KtimaWms2
        Try
            cadReady = CBool(CadGlobals.cadCommands.connect2Cad())
            If Not cadReady Then
                CadGlobals.ShowMessage(CadGlobals.NoCadConnectionMessage, "")
                Me.Show()
                Return
            End If
            ' Exit For stops the loop right after one window is closed, so OpenForms is not
            ' enumerated further once it has changed.
            If Application.OpenForms.OfType(Of Form_KtimaWms2)().Any() Then
                For Each frm As Form In My.Application.OpenForms
                    If frm.Name = "" Then
                        frm.Close()
                        Exit For
                    End If
                Next
            End If
            Try
                ' The first point and the opposite corner of the rectangle are stored in
                ' CadGlobals; any exception from either pick ends the handler silently.
                CadGlobals.wmsFirstPoint = CType(CadGlobals.cadCommands.GetPoint(""), Double())
                CadGlobals.wmsSecondPoint = CType(CadGlobals.cadCommands.GetCorner(CadGlobals.wmsFirstPoint, ""), Double())
            Catch ex As Exception
                Return
            End Try
            xs = New List(Of Double)
            ys = New List(Of Double)
            ' Coordinates are rounded to three decimals before the range checks, so a value such
            ' as 79999.9996 becomes 80000 and passes.
            x1 = Math.Round(CadGlobals.wmsFirstPoint(0), 3)
            y1 = Math.Round(CadGlobals.wmsFirstPoint(1), 3)
            x2 = Math.Round(CadGlobals.wmsSecondPoint(0), 3)
            y2 = Math.Round(CadGlobals.wmsSecondPoint(1), 3)
            ' Each of the four coordinates is checked on its own against the same bounds as the
            ' polyline handler; the first one out of range stops the handler before any Wms bound
            ' is written.
            If x1 < 80000.0 Or x1 > 1050000.0 Then
                CadGlobals.ShowMessage("", "")
                Return
            End If
            If x2 < 80000.0 Or x2 > 1050000.0 Then
                CadGlobals.ShowMessage("", "")
                Return
            End If
            If y1 < 3760000.0 Or y1 > 4660000.0 Then
                CadGlobals.ShowMessage("", "")
                Return
            End If
            If y2 < 3760000.0 Or y2 > 4660000.0 Then
                CadGlobals.ShowMessage("", "")
                Return
            End If
            xs.Add(x1)
            xs.Add(x2)
            ys.Add(y1)
            ys.Add(y2)
            ' Sorting each two-item list gives min and max whichever corner was picked first:
            ' picking (500000, 4200000) then (400000, 4100000) yields WmsMinX 400000 and WmsMaxX
            ' 500000.
            xs.Sort()
            ys.Sort()
            CadGlobals.WmsMinX = xs(0)
            CadGlobals.WmsMinY = ys(0)
            CadGlobals.WmsMaxX = xs(1)
            CadGlobals.WmsMaxY = ys(1)
            wmsForm = New Form_KtimaWms2()
            wmsForm.WindowState = FormWindowState.Maximized
            wmsForm.Show()
        Catch ex As Exception
            ' Any other exception in the handler, including one thrown by connect2Cad, shows its
            ' message text.
            CadGlobals.ShowMessage(ex.Message, "")
        End Try
    End Sub

End Class
