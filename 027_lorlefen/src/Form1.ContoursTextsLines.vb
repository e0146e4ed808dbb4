' Menu handlers on the main form either build a triangulated surface or load one, and also open
' the CAD tool windows for texts, layers, profiles, point export, line drawing and line-vertex
' export. A surface comes from one of two sources: triangulation of the points, break lines and
' boundary held in shared Class_DtmLorlefen state, or the 3dface entities of a DXF file. In both
' cases Class_DtmLorlefen then derives the point count and Z range, and these go with the
' triangles into Form_IsoipsisNew, which is shown modally. Most tool handlers need a non-null
' cadCommands and a successful connect2Cad first, and they open a modeless window only when no
' instance of it is already open.
Imports System.Runtime.InteropServices
Imports System.Globalization
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Clipper2Lib
Imports System.Management
Imports EGIS.ShapeFileLib
Imports EGIS.ShapeFileLib.ShapeFile
Imports System.Threading
Imports System.Text.Json
Imports System.Web
Imports System.Text.Json.Serialization
Imports System.Web.Script.Serialization
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports netDxf
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Menu
Imports System.Diagnostics.Eventing.Reader
Imports Newtonsoft.Json
Imports System.Text.Encodings.Web
Imports System.Globalization.CultureInfo
Imports Microsoft.Web.WebView2.Core
Imports WindowsInput
Imports WindowsInput.Native

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Caption passed to every lorlefen_message5 call here; nothing in this file assigns it, so it
    ''' holds whatever the rest of Form1 puts there, or Nothing.
    ''' </summary>
    Private messageCaption As String

    ''' <summary>
    ''' Builds a DTM from the points currently selected in Class_DtmLorlefen, with its break lines
    ''' and boundary, and hands the triangles to the contour form.
    ''' </summary>
    Private Sub ΣημείωνToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΣημείωνToolStripMenuItem.Click
        If cadCommands Is Nothing Then Exit Sub
        ' CurrentCulture is cloned because the culture object can be read-only; with these
        ' separators 1234.5 formats as "1.234,5", and the thread keeps this culture after the
        ' handler returns.
        Dim Culture As CultureInfo = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        Culture.NumberFormat.NumberGroupSeparator = "."
        Culture.NumberFormat.NumberDecimalSeparator = ","
        Threading.Thread.CurrentThread.CurrentCulture = Culture
        Threading.Thread.CurrentThread.CurrentUICulture = Culture

        Dim surface3d As New List(Of Class_DtmLorlefen.DtmTriangle)
        ' The empty case is tested before the under-three case so each gets its own message; three
        ' points are the least that form one triangle.
        If Class_DtmLorlefen.selectedPointsForDtm.Count = 0 Then
            Class_Varius.lorlefen_message5(messageCaption, "Δεν υπάρχει επιλεγμένα σημεία για την δημιουργία του DTM", "")
            Exit Sub
        End If
        If Class_DtmLorlefen.selectedPointsForDtm.Count < 3 Then
            Class_Varius.lorlefen_message5(messageCaption, "Πρέπει να επιλέξετε τουλάχιστον 3 σημεία για να υπολογισθεί το DTM!", "")
            Exit Sub
        End If
        ' surface3d is passed in empty and read afterwards as the triangle list; a False result
        ' ends the handler before any of it is used.
        Dim result As Boolean = Class_DtmLorlefen.CalculateTrinaglesNew(surface3d, Class_DtmLorlefen.selectedBreakLines, Class_DtmLorlefen.BoundLineForSelectedPointsForDtm.BoundLine, Class_DtmLorlefen.selectedPointsForDtm)
        If result = False Then
            Class_Varius.lorlefen_message5(messageCaption, "Παρουσιάστηκε σφάλμα κατα τον υπολογισμό του DTM!", "")
            Exit Sub
        End If
        Dim numberOfPointsInSurface As Integer
        Dim ZminSurface As Double
        Dim ZmaxSurface As Double
        ' The three variables start at 0 and are passed to the call; the form receives whatever
        ' values they hold after it returns.
        Class_DtmLorlefen.CalculateNumberOfPointsFromSurfaceAndZminAndZmax(surface3d, numberOfPointsInSurface, ZminSurface, ZmaxSurface)
        ' The list reference itself goes to the form, and ShowDialog blocks this handler until the
        ' form closes.
        Dim form As New Form_IsoipsisNew
        form.surface3d = surface3d
        form.numberOfPointsInSurface = numberOfPointsInSurface
        form.ZminSurface = ZminSurface
        form.ZmaxSurface = ZmaxSurface
        form.ShowDialog()
    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Unlike the other tool windows there is no check for an open instance, so each click opens
    ''' another one.
    ''' </summary>
    Private Sub ΑναγραφήΥψομέτρουΙσοϋψώνToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ΑναγραφήΥψομέτρουΙσοϋψώνToolStripMenuItem1.Click
        Dim form As New Form_anagrafi_ispometron_NEW
        form.Show()
    End Sub

    ''' <summary>
    ''' Loads the surface from the 3dface entities of a DXF file instead of triangulating points,
    ''' and also passes the file path to the contour form.
    ''' </summary>
    Private Sub ΕπιφάνειαςToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΕπιφάνειαςToolStripMenuItem.Click
        If cadCommands Is Nothing Then Exit Sub
        OpenFileDialog1.Title = "Άνοιγμα Ψηφιακούμοντέλου Εδάφους (DXF format)"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "*.dxf|*.dxf"
        ' The dialog result is ignored; cancel is detected by the empty FileName, which is why
        ' FileName is cleared first and a name from an earlier use cannot count.
        OpenFileDialog1.ShowDialog(Me)
        If OpenFileDialog1.FileName = "" Then
            Exit Sub
        End If
        Dim path As String = OpenFileDialog1.FileName
        Dim surface3d As New List(Of Class_DtmLorlefen.DtmTriangle)
        ' A False result is reported to the user as a DXF with no 3dface entities.
        Dim result As Boolean = Class_DxfToCad.DxfSurfaceFrom3dFacesTolistOfDtmTriangle(surface3d, path)
        If result = False Then
            Class_Varius.lorlefen_message5(messageCaption, "Το DXF αρχείο δεν περιέχει παραμετρικές επιφάνειες(3dface)", "")
            Exit Sub
        End If
        Dim numberOfPointsInSurface As Integer
        Dim ZminSurface As Double
        Dim ZmaxSurface As Double
        Class_DtmLorlefen.CalculateNumberOfPointsFromSurfaceAndZminAndZmax(surface3d, numberOfPointsInSurface, ZminSurface, ZmaxSurface)
        Dim form As New Form_IsoipsisNew
        form.surface3d = surface3d
        form.numberOfPointsInSurface = numberOfPointsInSurface
        form.ZminSurface = ZminSurface
        form.ZmaxSurface = ZmaxSurface
        form.SurfacePath = path
        form.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same body as the handler of ΛίσταTextΣχεδίουToolStripMenuItem1.
    ''' </summary>
    Private Sub ΛίσταTextΣχεδίουToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If cadCommands Is Nothing Then Exit Sub
        Try
            Dim connected As Boolean = cadCommands.connect2Cad()
            If connected = False Then
                ShowMessage(unsupportedVersionMessage, "")
                Exit Sub
            End If
            Dim isOpen As Boolean = False
            ' If an instance of the list form is already open, nothing happens and it is not
            ' brought to the front, so at most one such window is opened from here.
            For Each currentForm As Form In My.Application.OpenForms
                If TypeOf currentForm Is Form_ListTexts Then
                    isOpen = True
                    Exit For
                End If
            Next
            If isOpen = False Then
                Dim form As New Form_ListTexts
                form.Show()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ΜηκοτομήToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΜηκοτομήToolStripMenuItem.Click
        Dim form As New Form_mikotomi
        form.ShowDialog()
    End Sub

    ''' <summary>
    ''' Has the user pick a triangle and then a point in CAD, and shows whether the point is inside
    ''' the triangle along with the elevation computed for it.
    ''' </summary>
    Private Sub TestPointInTriangleToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If cadCommands Is Nothing Then Exit Sub
        Dim connected As Boolean = cadCommands.connect2Cad()
        Dim trianglePoints As Double()
        Dim message As String
        If connected = False Then
            ShowMessage(unsupportedVersionMessage, "")
            ' The form is shown again after a failed connection.
            Me.Show()
        Else
            trianglePoints = Nothing
            message = ""
            ' Pauses half a second before the CAD selection starts.
            System.Threading.Thread.Sleep(500)
            cadCommands.SelectTrianglePoints(trianglePoints, message, "")
            Dim pointCoordinates As Double() = cadCommands.GetPointCoordinates("")
            Dim testPoint As New Class_Mikotomi.mikPoint
            Dim triangle As New Class_Mikotomi.mikTriangle
            Dim vertex1 As New Class_Mikotomi.mikPoint
            Dim vertex2 As New Class_Mikotomi.mikPoint
            Dim vertex3 As New Class_Mikotomi.mikPoint
            ' trianglePoints is read as three x,y pairs at indexes 0-1, 2-3 and 4-5; no z comes
            ' from CAD, so the vertices get the fixed elevations 100, 200 and 300.
            vertex1.x = trianglePoints(0)
            vertex1.y = trianglePoints(1)
            vertex1.z = 100
            vertex2.x = trianglePoints(2)
            vertex2.y = trianglePoints(3)
            vertex2.z = 200
            vertex3.x = trianglePoints(4)
            vertex3.y = trianglePoints(5)
            vertex3.z = 300
            triangle.vertex1 = vertex1
            triangle.vertex2 = vertex2
            triangle.vertex3 = vertex3
            testPoint.x = pointCoordinates(0)
            testPoint.y = pointCoordinates(1)
            ' The test point's z is 0; only the computed elevation from the triangle is shown.
            testPoint.z = 0
            ShowMessage(CStr(Class_Mikotomi.mathMikotomi.isPointInsideTriangle(testPoint, triangle)), CStr(Class_Mikotomi.mathMikotomi.getElevationOfPointInsideTriangle(testPoint, triangle)))
        End If
    End Sub

    ''' <summary>
    ''' Any exception while creating or showing the export form is discarded.
    ''' </summary>
    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        Try
            Dim form As New Form_export_points
            form.ShowDialog()

        Catch ex As Exception

        End Try


    End Sub

    Private Sub ΕπιλογήPolylineToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΕπιλογήPolylineToolStripMenuItem.Click
        Try
            Dim form As New Form_CreatePointsFromPolyline
            form.ShowDialog()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Opens the layer window at most once, using the same open-form scan as the text list.
    ''' </summary>
    Private Sub LayerManagerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LayerManagerToolStripMenuItem.Click
        If cadCommands Is Nothing Then Exit Sub
        Try
            Dim connected As Boolean = cadCommands.connect2Cad()
            If connected = False Then
                ShowMessage(unsupportedVersionMessage, "")
                Exit Sub
            End If
            Dim isOpen As Boolean = False
            For Each currentForm As Form In My.Application.OpenForms
                If TypeOf currentForm Is Form_Layers Then
                    isOpen = True
                    Exit For
                End If
            Next
            If isOpen = False Then
                Dim form As New Form_Layers
                form.Show()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' There is no cadCommands Nothing check here; a null reference from connect2Cad falls into the
    ''' empty Catch, so the click does nothing.
    ''' </summary>
    Private Sub ΕισαγωγήTextToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΕισαγωγήTextToolStripMenuItem.Click
        Try
            Dim connected As Boolean = cadCommands.connect2Cad()
            If connected = False Then
                ShowMessage(unsupportedVersionMessage, "")
                Exit Sub
            End If
            ' Same single-instance rule as the loops above, written as a LINQ OfType/Any query.
            Dim myform = Application.OpenForms().OfType(Of Form_addText_2).Any
            If myform = False Then
                Dim ff As New Form_addText_2()
                ff.Show()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ΛίσταTextΣχεδίουToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ΛίσταTextΣχεδίουToolStripMenuItem1.Click
        If cadCommands Is Nothing Then Exit Sub
        Try
            Dim connected As Boolean = cadCommands.connect2Cad()
            If connected = False Then
                ShowMessage(unsupportedVersionMessage, "")
                Exit Sub
            End If
            Dim isOpen As Boolean = False
            For Each currentForm As Form In My.Application.OpenForms
                If TypeOf currentForm Is Form_ListTexts Then
                    isOpen = True
                    Exit For
                End If
            Next
            If isOpen = False Then
                Dim form As New Form_ListTexts
                form.Show()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens Form_Tools in line-drawing mode, or brings an existing one forward.
    ''' </summary>
    Private Sub ΣχεδίασηΓραμμήςΑπόΣημείαToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΣχεδίασηΓραμμήςΑπόΣημείαToolStripMenuItem.Click
        If cadCommands Is Nothing Then Exit Sub
        Try
            Dim connected As Boolean = cadCommands.connect2Cad()
            If connected = False Then
                ShowMessage(unsupportedVersionMessage, "")
                Exit Sub
            End If
            For Each currentForm As Form In Application.OpenForms
                ' The match is on the Name string, and an existing window keeps its current
                ' fastToolsAction because the handler exits before that field is set.
                If currentForm.Name = "Form_Tools" Then
                    currentForm.BringToFront()
                    currentForm.Activate()
                    Exit Sub
                End If
            Next
            ' The action is set on Form_Tools before construction so the new window starts in
            ' DrawLine mode.
            Form_Tools.fastToolsAction = Form_Tools.FastToolsActionType.DrawLine
            Dim form As New Form_Tools
            form.Show()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Lets the user select a line in CAD, writes its vertex coordinates to a chosen text file and
    ''' then opens that file.
    ''' </summary>
    Private Sub ΕξαγωγήΣυντεταγμένωνΚορυφώνΓραμμήςToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΕξαγωγήΣυντεταγμένωνΚορυφώνΓραμμήςToolStripMenuItem.Click
        If cadCommands Is Nothing Then Exit Sub
        Dim Culture As CultureInfo = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        Culture.NumberFormat.NumberGroupSeparator = "."
        Culture.NumberFormat.NumberDecimalSeparator = ","
        Threading.Thread.CurrentThread.CurrentCulture = Culture
        Threading.Thread.CurrentThread.CurrentUICulture = Culture

        Dim connected As Boolean = cadCommands.connect2Cad()
        If connected = False Then
            ShowMessage(unsupportedVersionMessage, "")
            Me.Show()
            Exit Sub
        End If
        Try
            Dim coordinateLines As New List(Of String)
            ' Each string returned by GetLineCoordinates2 is written as one line of the file,
            ' unchanged; the empty list created above is replaced by this result.
            coordinateLines = cadCommands.GetLineCoordinates2()

            If coordinateLines.Count > 0 Then
                SaveFileDialog1.Title = "Αποθήκευση Αρχείου Συντεταγμένων(.txt format)"
                SaveFileDialog1.Filter = "*.txt|*.txt"
                ' Cancelling the save dialog exits before any file is created.
                If SaveFileDialog1.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then Exit Sub
                ' Append is False, so an existing file with this name is overwritten.
                Dim w As New System.IO.StreamWriter(SaveFileDialog1.FileName, False)
                Try
                    If SaveFileDialog1.FileName <> "" Then
                        Dim lineIndex As Integer
                        For lineIndex = 0 To coordinateLines.Count - 1
                            w.WriteLine(coordinateLines(lineIndex))
                        Next
                    End If
                    ' Close is reached on both the success and the error path; this is what
                    ' flushes the written lines to disk.
                    w.Close()
                Catch
                    MsgBox("Πρόβλημα εξαγωγής αρχείου.")
                    w.Close()
                End Try
            End If
            ' This block runs after every selection, but the file is opened only when the selection returned coordinates.
            ' Process.Start then receives whatever FileName the dialog holds, and any exception it
            ' raises is ignored.
            Try
                ' Waits time_message milliseconds before the saved file is passed to
                ' Process.Start.
                System.Threading.Thread.Sleep(time_message)
                If coordinateLines.Count > 0 Then System.Diagnostics.Process.Start(SaveFileDialog1.FileName)
            Catch ex As Exception

            End Try
        Catch ex As Exception
            ' Any failure from polyline selection onward ends with a refresh of the drawing
            ' in the CAD application.
            cadCommands.myCadUpdate()
        End Try
    End Sub

End Class
