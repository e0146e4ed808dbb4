' Menu handlers on the main form for cadastre parcels, working through the shared static state in
' lorlefen_auto. The CAD-area handler checks that a CAD is selected and connected, takes two
' corner picks and stores them in ParcelAreaFirstCorner and ParcelAreaSecondCorner. It then
' range-checks every coordinate before opening the parcel form. The JSON handler parses a feature
' file into ktima_polygon objects, writes them to a DXF, loads that into CAD and zooms to their
' extent. The map handlers set MapSource and SelectedTool before creating the map form, so those
' two assignments must come first.
Imports System.IO
Imports Newtonsoft.Json.Linq
Imports System.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passed as the first argument to every lorlefen_message5 call in this file; nothing shown
    ''' here assigns it.
    ''' </summary>
    Private messageFormName As String

    ''' <summary>
    ''' Steps run in a fixed order: set the thread culture, check the CAD selection, close any open
    ''' parcel form, connect, take two picks and validate them, then open a fresh parcel form.
    ''' </summary>
    Private Sub ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem_Click(a As Object, b As EventArgs) Handles ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem.Click
        '-----------------------------------------------------------------------------
        Dim my1culture As System.Globalization.CultureInfo
        ' CurrentCulture can be read-only, so a clone is changed instead. With "." as decimal
        ' separator and no group separator, a value such as 412345.67 keeps that text form even
        ' under a locale that would write "412.345,67".
        my1culture = CType(System.Globalization.CultureInfo.CurrentCulture.Clone(), System.Globalization.CultureInfo)
        my1culture.NumberFormat.NumberGroupSeparator = “”
        my1culture.NumberFormat.NumberDecimalSeparator = “.”
        System.Threading.Thread.CurrentThread.CurrentCulture = my1culture
        System.Threading.Thread.CurrentThread.CurrentUICulture = my1culture

        '----------------------------------------------------------------------------------------------------
        Dim openfinfo As Form
        Dim g As Boolean
        Try
            ' An exception from the selection check exits silently, with no message, just as a
            ' False result exits after one.
            If (lorlefen_auto.is_cad_selected() = False) Then
                Class_Varius.lorlefen_message5(messageFormName, "Cad was not selected .Please reselect Cad", "")
                Exit Sub
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        Dim nameofform As String = "Form_polygonaKtimatologioy_2"
        ' Forms are matched by Name, so an existing parcel form is closed and the one opened below
        ' is the only instance.
        openfinfo = Application.OpenForms().OfType(Of Form).FirstOrDefault(Function(frm) frm.Name = nameofform)
        If openfinfo Is Nothing Then
        Else
            openfinfo.Close()
        End If
        g = lorlefen_auto.cadCommands.connect2Cad()
        If (g = False) Then
            Class_Varius.lorlefen_message5(messageFormName, lorlefen_auto.NoCadConnectionMessage, "")
            Me.Show()
            Exit Sub
        Else
            ' The hint to switch to the CAD window can be turned off through the DontShowGoToCad
            ' setting.
            If My.Settings.DontShowGoToCad = False Then
                Class_Varius.lorlefen_message5(messageFormName, "You can go to acad cad in order to select objects..." & lorlefen_auto.cadVer, "")
            End If
            Try
            Try
                ' Thread.Sleep takes milliseconds, so each CAD call is separated by
                ' timeWaitOrderExecute ms.
                Threading.Thread.Sleep(lorlefen_auto.timeWaitOrderExecute)
                lorlefen_auto.ParcelAreaFirstCorner = lorlefen_auto.cadCommands.GetPoint("Select first point")
                Threading.Thread.Sleep(lorlefen_auto.timeWaitOrderExecute)
                ' The opposite corner is picked relative to the first, so this call must follow GetPoint.
                ' The vbLf puts the prompt on a new line in the CAD command line.
                lorlefen_auto.ParcelAreaSecondCorner = lorlefen_auto.cadCommands.GetCorner(lorlefen_auto.ParcelAreaFirstCorner, vbLf & "Select opposite corner: ")
                Threading.Thread.Sleep(lorlefen_auto.timeWaitOrderExecute)
            Catch ex As Exception
                ' If the first pick succeeded and the second failed, ParcelAreaFirstCorner is
                ' already overwritten when this exits.
                Class_Varius.lorlefen_message5(messageFormName, "Something was wrong...", "")
                Exit Sub
            End Try

            Dim coll_lista_kaek As New ArrayList
            Dim lista_real_kaek As New ArrayList
            Dim x1, y1, x2, y2 As Double
            ' The two corners are just the first and second picks. Nothing orders them, so x1 may be
            ' larger than x2.
            x1 = lorlefen_auto.ParcelAreaFirstCorner(0)
            y1 = lorlefen_auto.ParcelAreaFirstCorner(1)
            x2 = lorlefen_auto.ParcelAreaSecondCorner(0)
            y2 = lorlefen_auto.ParcelAreaSecondCorner(1)
            ' Each coordinate is checked on its own against inclusive bounds, so order does not
            ' matter. For example, x1 = 50000 fails the first test, while x1 = 80000 passes. The
            ' same limits apply to x2, and y1 and y2 use their own pair.
            If (x1 < 80000.0 Or x1 > 1050000.0) Then
                Class_Varius.lorlefen_message5(messageFormName, "Your selected points are not belongs to Egsa87 system." & vbCrLf & " Please draw polygon again", "Cad point not Valid")
                Exit Sub
            End If
            If (x2 < 80000.0 Or x2 > 1050000.0) Then
                Class_Varius.lorlefen_message5(messageFormName, "Your selected  point are not belongs to Egsa87 system." & vbCrLf & " Please draw polygon again", "Cad point not Valid")
                Exit Sub
            End If
            If (y1 < 3760000.0 Or y1 > 4660000.0) Then
                Class_Varius.lorlefen_message5(messageFormName, "Your selected point are not belongs to Egsa87 system." & vbCrLf & " Please draw polygon again", "Cad point not Valid")
                Exit Sub
            End If
            If (y2 < 3760000.0 Or y2 > 4660000.0) Then
                Class_Varius.lorlefen_message5(messageFormName, "Your selected point  are not belongs to Egsa87 system." & vbCrLf & " Please draw polygon again", "Cad point not Valid")
                Exit Sub
            End If
            ' The form is created only after both stored corners have passed all four checks.
            Dim closed_form As New Form_polygonaKtimatologioy_2
            closed_form.Show()
            closed_form.BringToFront()
                ' Setting TopMost to True and then back to False raises the window above other
                ' applications once, without pinning it there.
                closed_form.TopMost = True
                closed_form.TopMost = False
                closed_form.Activate()
            closed_form.Focus()
            Catch ex As Exception
                Class_Varius.lorlefen_message5(messageFormName, "Something was wrong...", "")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loading a parcel file from disk takes four steps in order: parse the JSON, connect to CAD,
    ''' write and load a DXF, then zoom to the parcels.
    ''' </summary>
    Private Sub ΑπόΑρχείοJsonToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΑπόΑρχείοJsonToolStripMenuItem.Click
        Dim ofd As New OpenFileDialog()
        ofd.Filter = "KTIMATOLOGIO JSON FILE | *.kti; *.json"
        ofd.Title = "Επέλεξε αρχείο Ktimatologiou (JSON)"
        ofd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

        If ofd.ShowDialog() <> DialogResult.OK Then Exit Sub

        Dim klista As List(Of Class_DxfToCad.ktima_polygon)

        Try
            ' Read errors and JSON syntax errors from ParseKtimaJson both end in the same catch,
            ' before any CAD connection is attempted.
            Dim jsonText As String = IO.File.ReadAllText(ofd.FileName, Encoding.UTF8)
            klista = ParseKtimaJson(jsonText)
        Catch ex As Exception
            Class_Varius.lorlefen_message5(messageFormName, "Σφάλμα ανάγνωσης JSON αρχείου.", "")
            Exit Sub
        End Try


        ' The culture change comes after parsing, so it is in place for the DXF writing and the
        ' CAD calls that follow.
        Dim my1culture As System.Globalization.CultureInfo
        my1culture = CType(System.Globalization.CultureInfo.CurrentCulture.Clone(), System.Globalization.CultureInfo)
        my1culture.NumberFormat.NumberGroupSeparator = ""
        my1culture.NumberFormat.NumberDecimalSeparator = "."
        System.Threading.Thread.CurrentThread.CurrentCulture = my1culture
        System.Threading.Thread.CurrentThread.CurrentUICulture = my1culture

        Dim c As Boolean = lorlefen_auto.cadCommands.connect2Cad()
        If c = False Then
            Class_Varius.lorlefen_message5(messageFormName, lorlefen_auto.NoCadConnectionMessage, "")
            Me.Show()
            Exit Sub
        End If

        Try
            Dim dxfPath As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()
            ' DrawPolygonaKtimatologioyJson writes to dxfPath, and that same path is then loaded
            ' into CAD.
            Dim ok As Boolean = Class_DxfToCad.DrawPolygonaKtimatologioyJson(klista, dxfPath)

            If ok = False Then
                Class_Varius.lorlefen_message5(messageFormName, "Δεν ήταν δυνατή η δημιουργία σχεδίου.", "")
                Exit Sub
            End If

            ' This wait comes from the time_wait_order_execute_value_2 setting, not from
            ' timeWaitOrderExecute.
            Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)

            Try
                lorlefen_auto.cadCommands.LoadDxfTodWG_File(dxfPath)
            Catch ex As Exception
                Class_Varius.lorlefen_message5(messageFormName, "Δεν ήταν δυνατό να ανοίξει το DXF.", "")
                Exit Sub
            End Try


            System.Threading.Thread.Sleep(lorlefen_auto.timeWaitOrderExecute)
            Try
                ' If the CAD refresh throws, this form is closed, but the steps below still run.
                lorlefen_auto.cadCommands.myCadUpdate()
            Catch ex As Exception
                Me.Close()
            End Try
            Try
                ' Every vertex of every parcel is pooled, so after sorting, index 0 holds the
                ' minimum and the last index holds the maximum. For example, x values 400100 and
                ' 400250 give a zoom window from 400090 to 400260. If the file has no points,
                ' pointsX(0) throws, the empty catch skips the zoom, and the success message still
                ' appears.
                Dim pointsX As New List(Of Double)
                Dim pointsY As New List(Of Double)
                For Each kp In klista
                    For Each p In kp.points_egsa
                        pointsX.Add(p.x)
                        pointsY.Add(p.y)
                    Next
                Next
                pointsX.Sort()
                pointsY.Sort()
                ' Each corner is an (x, y, z) array with z fixed at 0, as ZoomWindow receives it.
                Dim left_point_X() As Double = New Double(2) {}
                Dim right_point_X() As Double = New Double(2) {}
                left_point_X(0) = pointsX(0) - 10
                left_point_X(1) = pointsY(0) - 10
                left_point_X(2) = 0
                right_point_X(0) = pointsX(pointsX.Count - 1) + 10
                right_point_X(1) = pointsY(pointsY.Count - 1) + 10
                right_point_X(2) = 0
                Threading.Thread.Sleep(lorlefen_auto.timeWaitOrderExecute)
                lorlefen_auto.cadCommands.ZoomWindow(left_point_X, right_point_X)
                ' This wait is five times the usual delay, giving CAD time to finish the zoom
                ' before the message box appears.
                Threading.Thread.Sleep(lorlefen_auto.timeWaitOrderExecute * 5)
            Catch ex As Exception

            End Try
            Class_Varius.lorlefen_message5(messageFormName, "Το Ktimatologio άνοιξε με επιτυχία!", "")

        Catch ex As Exception
            Class_Varius.lorlefen_message5(messageFormName, "Παρουσιάστηκε πρόβλημα στρατηγικής δημιουργίας.", "")
        End Try

    End Sub

    ''' <summary>
    ''' Expects a root object with a "features" array and returns one ktima_polygon per feature,
    ''' even when a feature has no geometry. Empty or whitespace input returns an empty list, and
    ''' text that is not a JSON object makes JObject.Parse throw back to the caller.
    ''' </summary>
    Public Function ParseKtimaJson(json As String) As List(Of Class_DxfToCad.ktima_polygon)
        Dim result As New List(Of Class_DxfToCad.ktima_polygon)

        If String.IsNullOrWhiteSpace(json) Then Return result

        Dim j = JObject.Parse(json)
        ' If "features" is missing, the indexer returns Nothing and the next test returns the
        ' empty list.
        Dim features = j("features")

        If features Is Nothing OrElse Not features.HasValues Then Return result

        For Each f In features

            Dim kaekValue As String = ""
            ' The kaek is read only when "properties" is an object that contains a "kaek" key.
            ' Otherwise the value stays "".
            If TypeOf f("properties") Is JObject AndAlso f("properties")("kaek") IsNot Nothing Then
                kaekValue = CStr(f("properties")("kaek"))
            End If


            Dim kp As New Class_DxfToCad.ktima_polygon
            ' The fallback covers a conversion that returns Nothing, such as a JSON null kaek.
            kp.kaek = If(kaekValue, String.Empty)
            kp.points_egsa = New List(Of Class_DxfToCad.EgsaPoint)
            kp.points_wgs84 = New List(Of Class_DxfToCad.WGS84Point)
            kp.help = ""

            ' The null-conditional leaves coords as Nothing when "geometry" is missing or is not
            ' an object, so that feature keeps an empty point list.
            Dim coords = TryCast(f("geometry"), JObject)?("coordinates")

            If (coords IsNot Nothing AndAlso coords.HasValues) Then
                Dim polInd As Integer = 0
                ' Each element of "coordinates" is treated as one ring of positions, numbered from
                ' 1. The vertices of all rings go into the single points_egsa list and are told
                ' apart by their aa label and description. For example, the third vertex of the
                ' second ring gets "2.3".
                For Each pol In coords
                    polInd += 1      ' Πολύγωνο
                    For i = 0 To pol.Count - 1
                        Dim c = pol(i)
                        Dim p As New Class_DxfToCad.EgsaPoint
                        p.aa = polInd.ToString & "." & (i + 1).ToString
                        ' A position with a missing x or y gets 0 for that value instead of
                        ' failing. A non-numeric value still makes CDbl throw.
                        p.x = If(c IsNot Nothing AndAlso c.Count > 0, CDbl(c(0)), 0)
                        p.y = If(c IsNot Nothing AndAlso c.Count > 1, CDbl(c(1)), 0)
                        p.z = 0
                        p.description = "polygono " & polInd.ToString
                        kp.points_egsa.Add(p)
                    Next
                Next
            End If

            result.Add(kp)
        Next

        Return result
    End Function

    Private Sub HelpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpToolStripMenuItem.Click
        ' The map menu entries differ only in the MapSource and SelectedTool pair they leave in lorlefen_auto
        ' before the map form is created.
        lorlefen_auto.MapSource = lorlefen_auto.MapKind.Theasi1
        lorlefen_auto.SelectedTool = lorlefen_auto.ToolKind.None
        ' A new map form is created on every click, after the shared MapSource and SelectedTool
        ' have been set.
        Dim cadas As New Form_xartisKtimatologiou_Theasi2
        cadas.Show()
        cadas.BringToFront()
        cadas.Focus()
        cadas.TopMost = True
        cadas.TopMost = False
    End Sub

    Private Sub ΑπόΚΑΕΚToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΑπόΚΑΕΚToolStripMenuItem.Click
        Dim nameofform As String = "Form_InsertKaek"
        ' Like the parcel form above, any open Form_InsertKaek is closed so that only the new
        ' instance stays open.
        Dim openfinfo = Application.OpenForms().OfType(Of Form).FirstOrDefault(Function(frm) frm.Name = nameofform)
        If openfinfo Is Nothing Then
        Else
            openfinfo.Close()
        End If

        Dim p As New Form_InsertKaek

        p.Show()
        p.BringToFront()
        p.Activate()
        p.Focus()

    End Sub

    Private Sub ΕπιλογήΣημείουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem1_Click(sender As Object, e As EventArgs)
        lorlefen_auto.MapSource = lorlefen_auto.MapKind.Theasi3
        Dim cadas As New Form_xartisKtimatologiou_Theasi2
        cadas.Show()
    End Sub

    Private Sub ΕπιλογήΠολυγώνουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem5_Click(sender As Object, e As EventArgs)
        lorlefen_auto.MapSource = lorlefen_auto.MapKind.Theasi2
        Dim cadas As New Form_xartisKtimatologiou_Theasi2
        cadas.Show()
    End Sub

    ''' <summary>
    ''' This handler is wired to the ΕπιλογήΠολυγώνουΣτοCadΚαιΠροβολήΣτοΧάρτη item and leaves
    ''' Theasi1 with the Area tool.
    ''' </summary>
    Private Sub ΕπιλογήΠεριοχήςΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ΕπιλογήΠολυγώνουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem.Click
        lorlefen_auto.MapSource = lorlefen_auto.MapKind.Theasi1
        lorlefen_auto.SelectedTool = lorlefen_auto.ToolKind.Area
        Dim cadas As New Form_xartisKtimatologiou_Theasi2
        cadas.Show()
        cadas.BringToFront()
        cadas.Focus()
        cadas.TopMost = True
        cadas.TopMost = False
    End Sub

    Private Sub ΑπόΑρχείοJsonToolStripMenuItem_Click_1(sender As Object, e As EventArgs)

    End Sub

    Private Sub ΑπόΑρχείοXmlToolStripMenuItem_Click_1(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Leaves Theasi3 with the Area tool.
    ''' </summary>
    Private Sub ΕπιλογήΠεριοχήςΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem8_Click(sender As Object, e As EventArgs) Handles ΕπιλογήΠεριοχήςΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem.Click
        lorlefen_auto.MapSource = lorlefen_auto.MapKind.Theasi3
        lorlefen_auto.SelectedTool = lorlefen_auto.ToolKind.Area
        Dim cadas As New Form_xartisKtimatologiou_Theasi2
        cadas.Show()
        cadas.BringToFront()
        cadas.Focus()
        cadas.TopMost = True
        cadas.TopMost = False
    End Sub

    ''' <summary>
    ''' Leaves Theasi2 with no tool, and only shows the form without raising or focusing it.
    ''' </summary>
    Private Sub ΠροβολήΧάρτηToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ΠροβολήΧάρτηToolStripMenuItem2.Click
        lorlefen_auto.MapSource = lorlefen_auto.MapKind.Theasi2
        lorlefen_auto.SelectedTool = lorlefen_auto.ToolKind.None
        Dim cadas As New Form_xartisKtimatologiou_Theasi2
        cadas.Show()

    End Sub

    ''' <summary>
    ''' Leaves Theasi2 with the Point tool.
    ''' </summary>
    Private Sub ΕπιλογήΣημείουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΕπιλογήΣημείουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem.Click
        lorlefen_auto.MapSource = lorlefen_auto.MapKind.Theasi2
        lorlefen_auto.SelectedTool = lorlefen_auto.ToolKind.Point
        Dim cadas As New Form_xartisKtimatologiou_Theasi2
        cadas.Show()
    End Sub

    ''' <summary>
    ''' Leaves Theasi2 with the Polygon tool.
    ''' </summary>
    Private Sub ΕπιλογήΠολυγώνουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ΕπιλογήΠολυγώνουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem1.Click
        lorlefen_auto.MapSource = lorlefen_auto.MapKind.Theasi2
        lorlefen_auto.SelectedTool = lorlefen_auto.ToolKind.Polygon
        Dim cadas As New Form_xartisKtimatologiou_Theasi2
        cadas.Show()
    End Sub

    ''' <summary>
    ''' Leaves Theasi2 with the Area tool and raises the new form the same way the Theasi1 and
    ''' Theasi3 area entries do.
    ''' </summary>
    Private Sub ΕπιλογήΠεριοχήςΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ΕπιλογήΠεριοχήςΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem1.Click
        lorlefen_auto.MapSource = lorlefen_auto.MapKind.Theasi2
        lorlefen_auto.SelectedTool = lorlefen_auto.ToolKind.Area
        Dim cadas As New Form_xartisKtimatologiou_Theasi2
        cadas.Show()
        cadas.BringToFront()
        cadas.Focus()
        cadas.TopMost = True
        cadas.TopMost = False
    End Sub

    Private Sub ΧάρτηςΑξόνωνKofaAxonesToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub ΧωματισμοίΔιατομώνCrossSectionsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΧωματισμοίΔιατομώνCrossSectionsToolStripMenuItem.Click
        Try
            ' The cross-section form opens modally, so this handler waits until it closes. Any
            ' exception from creating or running it is discarded.
            Dim x As New Form_xomatismoiNEW
            x.ShowDialog()
        Catch ex As Exception

        End Try

    End Sub

End Class
