' Menu handlers on the main form that collect terrain-model input from a running CAD session into
' shared lists on Class_DtmLorlefen: a point set, break lines and a boundary polygon. The point
' handler connects to CAD, reads the drawing extents, exports the drawing to DXF and parses it
' into three lists. It then merges them without duplicate X/Y, drops points outside the extents
' and points spaced too closely, and opens Form_DtmSelectedPoints. The break-line and boundary
' handlers need at least three selected points, so the point handler must run first, and running
' it again clears every shared list. The remaining handlers open other forms.
Imports System.CodeDom.Compiler
Imports System.Data.SqlTypes
Imports System.Globalization
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passed as the first argument to each lorlefen_message5 call in this file.
    ''' </summary>
    Private version As String

    ''' <summary>
    ''' Virtual-key code for Enter. The break-line loop polls it together with VK_ESCAPE to end the
    ''' selection.
    ''' </summary>
    Private Const VK_ENTER As Integer = &HD    ' Enter key

    '###############################################################################################################################################################################
    '                                                                        ΑΝΟΙΓΜΑ ΦΟΡΜΑΣ ΕΠΙΛΟΓΗΣ ΣΗΜΕΙΩΝ ΓΙΑ ΤΟ DTM
    '###############################################################################################################################################################################
    Private Sub ΕπιλογήΣημείωνToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΕπιλογήΣημείωνToolStripMenuItem.Click

        ' A False result from licenseSelect ends the handler before the culture, the shared lists
        ' or CAD are touched.
        If Class_telikos_elegxos_leptwn.licenseSelect(82) = False Then Exit Sub

        ' The current culture is cloned rather than edited directly, and only its number
        ' separators are changed. After this, 1234.5 formats as "1,234.5" and "12.5" parses as
        ' twelve and a half. The setting stays on the UI thread after the handler returns.
        Dim customCulture As CultureInfo = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        customCulture.NumberFormat.NumberGroupSeparator = ","
        customCulture.NumberFormat.NumberDecimalSeparator = "."

        Thread.CurrentThread.CurrentCulture = customCulture
        Thread.CurrentThread.CurrentUICulture = customCulture

        ' Every shared DTM list is emptied here. Break lines, boundary vertices and triangles
        ' built from an earlier point set cannot survive into the new one.
        Class_DtmLorlefen.selectedPointsForDtm.Clear()
        Class_DtmLorlefen.TempPointsForDtm.Clear()
        Class_DtmLorlefen.selectedBreakLines.Clear()
        Class_DtmLorlefen.BoundLineForSelectedPointsForDtm.BoundLine.Clear()
        Class_DtmLorlefen.TrianglesFromselectedPointsForDtm.Clear()

        Dim Extents() As Double
        Dim ExtentsMin() As Double

        Try

            ' A False result means there is no CAD connection. The handler then shows the message,
            ' shows this form again and stops.
            Dim result As Boolean = cadCommands.connect2Cad()

            ' av to ergaleio den einai anikto
            If result = False Then
                ShowMessage(NoCadConnectionMessage, "")
                Me.Show()
                Exit Sub
            End If

            ' απο δω και πέρα ξέρουμε οτι ο cad είναι ανοικτός και υπάρχει κάποιο αρχείο

            Try
                ' Each CAD request is separated by a pause of timeWaitOrderExecute. The upper
                ' corner from EXTMAX is passed to GetCorner to get the lower corner from EXTMIN.
                ' Both are used later to trim the point list.
                System.Threading.Thread.Sleep(timeWaitOrderExecute)
                Extents = cadCommands.GetPoint("EXTMAX")
                System.Threading.Thread.Sleep(timeWaitOrderExecute)

                ExtentsMin = cadCommands.GetCorner(Extents, "EXTMIN")
                System.Threading.Thread.Sleep(timeWaitOrderExecute)

            Catch ex As Exception
                ' A failure while reading the extents ends the handler with the "CAD does not
                ' respond" message. The shared lists stay empty.
                Class_Varius.lorlefen_message5(version, "Ετοιμαστείτε ο autocad δεν απαντά.", "")
                Exit Sub
            End Try

            '-----------------------------------------------------------------------------------------------------
            ' τώρα πρέπει να πάρουμε το DXF
            '-----------------------------------------------------------------------------------------------------

            Dim PointPolylinesDxf As New List(Of Class_DxfToCad.dxfLorlefenPoint)
            Dim BreakLineDxf As New List(Of Class_DxfToCad.dxfLorlefenPoint)
            Dim BoundaryLinePointsDxf As New List(Of Class_DxfToCad.dxfLorlefenPoint)

            ' The DXF export is written to this path and read back from it by GetPointsFromDxf.
            Dim DxfFile_Path As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()

            ' ----------------------------------------------------------------------------------------------------
            '      ΜΕΤΑΤΡΟΠΉ ΣΕ DXF      ---------    ΜΕΤΑΤΡΟΠΉ ΣΕ DXF      ----------   ΜΕΤΑΤΡΟΠΉ ΣΕ DXF
            ' ----------------------------------------------------------------------------------------------------

            Try

                ' The whole current drawing is exported, so the parsed points come from the full
                ' drawing and not from a user selection.
                cadCommands.exportDwgToDxf(DxfFile_Path)

            Catch ex As System.Exception
                Class_Varius.lorlefen_message5(version, "Ετοιμαστείτε ο autocad δεν απαντά.", "")
                Exit Sub
            End Try

            ' The DXF written by exportDwgToDxf is read back next, so this wait comes before parsing it.
            System.Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)

            Try

                ' The three lists are filled in the argument order boundary points, point
                ' polylines, break-line points. A parse failure ends the handler with the same
                ' message as a CAD failure.
                Class_DxfToCad.GetPointsFromDxf(DxfFile_Path, BoundaryLinePointsDxf, PointPolylinesDxf, BreakLineDxf)

            Catch ex As System.Exception
                Class_Varius.lorlefen_message5(version, "Ετοιμαστείτε ο autocad δεν απαντά.", "")
                Exit Sub
            End Try

            ' The handler stops only when all three lists are empty. One non-empty list is enough
            ' to continue.
            If PointPolylinesDxf.Count = 0 And BreakLineDxf.Count = 0 And BoundaryLinePointsDxf.Count = 0 Then
                Class_Varius.lorlefen_message5(version, "Δεν εντοπίστηκαν σημεία για το DTM.", "")
                Exit Sub
            End If

            '------------------------------------------------------------------------------
            'προσθέτω τα σημεία στο σύνολο όλων των σημείων για το dtm
            '------------------------------------------------------------------------------

            For Each point As Class_DxfToCad.dxfLorlefenPoint In BreakLineDxf

                ' Break-line vertices are merged first, then polyline points, then boundary
                ' points. When two sources share an X/Y, the vertex met first is kept with its own
                ' Z.
                Dim onePoint As New Class_DtmLorlefen.DtmPoint
                onePoint.X = point.x
                onePoint.Y = point.y
                onePoint.Z = point.z

                ' Αρχικοποίηση
                Dim newPoint As New Class_DtmLorlefen.DtmPoint()
                ' Duplicates are judged on X and Y rounded to two decimals, and Z is ignored. For
                ' example, (10.004, 5.001) and (10.001, 4.998) both round to (10.00, 5.00), so the
                ' second is skipped. Each candidate is compared with every point already kept, so
                ' the work grows with the square of the point count.
                newPoint.X = Math.Round(onePoint.X, 2)
                newPoint.Y = Math.Round(onePoint.Y, 2)

                ' Προσθέτω μόνο αν δεν υπάρχει ήδη το ίδιο X, Y
                If Not Class_DtmLorlefen.TempPointsForDtm.Any(Function(p) Math.Round(p.X, 2) = newPoint.X AndAlso Math.Round(p.Y, 2) = newPoint.Y) Then
                    ' The unrounded point is stored. The rounded copy exists only for the
                    ' comparison.
                    Class_DtmLorlefen.TempPointsForDtm.Add(onePoint)
                End If

            Next

            '------------------------------------------------------------------------------
            'προσθέτω τα σημεία στο σύνολο όλων των σημείων για το dtm
            '------------------------------------------------------------------------------

            For Each point As Class_DxfToCad.dxfLorlefenPoint In PointPolylinesDxf

                ' Same merge as the break-line loop, against the list that already holds the
                ' break-line vertices.
                Dim onePoint As New Class_DtmLorlefen.DtmPoint
                onePoint.X = point.x
                onePoint.Y = point.y
                onePoint.Z = point.z

                ' Αρχικοποίηση
                Dim newPoint As New Class_DtmLorlefen.DtmPoint()
                newPoint.X = Math.Round(onePoint.X, 2)
                newPoint.Y = Math.Round(onePoint.Y, 2)

                ' Προσθέτω μόνο αν δεν υπάρχει ήδη το ίδιο X, Y
                If Not Class_DtmLorlefen.TempPointsForDtm.Any(Function(p) Math.Round(p.X, 2) = newPoint.X AndAlso Math.Round(p.Y, 2) = newPoint.Y) Then
                    Class_DtmLorlefen.TempPointsForDtm.Add(onePoint)
                End If

            Next


            '------------------------------------------------------------------------------
            'προσθέτω τα σημεία στο σύνολο όλων των σημείων για το dtm
            '------------------------------------------------------------------------------

            For Each point As Class_DxfToCad.dxfLorlefenPoint In BoundaryLinePointsDxf

                ' Same merge again for boundary points. They are checked against everything added
                ' by the two earlier loops.
                Dim onePoint As New Class_DtmLorlefen.DtmPoint
                onePoint.X = point.x
                onePoint.Y = point.y
                onePoint.Z = point.z

                ' Αρχικοποίηση
                Dim newPoint As New Class_DtmLorlefen.DtmPoint()
                newPoint.X = Math.Round(onePoint.X, 2)
                newPoint.Y = Math.Round(onePoint.Y, 2)

                ' Προσθέτω μόνο αν δεν υπάρχει ήδη το ίδιο X, Y
                If Not Class_DtmLorlefen.TempPointsForDtm.Any(Function(p) Math.Round(p.X, 2) = newPoint.X AndAlso Math.Round(p.Y, 2) = newPoint.Y) Then
                    Class_DtmLorlefen.TempPointsForDtm.Add(onePoint)
                End If

            Next


            '------------------------------------------------------------------------------
            'εδώ θα διώξω τα σημεία που μας δινει ο autocad και είναι
            ' εκτός τον ορίων της επιφάνειας με βαση τα extents
            '------------------------------------------------------------------------------

            Class_DtmLorlefen.DeletePointsFromTheListWhichAreOutsideOfTheArea(Class_DtmLorlefen.TempPointsForDtm, Extents, ExtentsMin, 0.000000001)

            '------------------------------------------------------------------------------
            'έχει το dtm τουλάχιστον 3 σημεία?
            '------------------------------------------------------------------------------

            If Class_DtmLorlefen.TempPointsForDtm.Count < 3 Then
                Class_Varius.lorlefen_message5(version, "Το DTM πρέπει να έχει τουλάχιστον 3 σημεία.", "")
                Exit Sub
            End If

            '--------------------------------------------------------------------------------------
            ' ΕΔΩ ΘΑ ΔΙΩΞΟΥΜΕ ΤΑ ΣΗΜΕΙΑ ΠΟΥ ΒΡΙΣΚΟΝΤΑΙ ΠΟΛΥ ΚΟΝΤΑ
            '--------------------------------------------------------------------------------------

            Class_DtmLorlefen.selectedPointsForDtm = Class_DtmLorlefen.RemoveNearPointsFromDtmPointList(Class_DtmLorlefen.TempPointsForDtm, 0.05)

            '--------------------------------------------------------------------------------------
            ' ΕΔΩ ΑΝΟΙΓΩ ΤΗ ΦΟΡΜΑ ΜΕ TA ΣΗΜΕΙΑ ΠΟΥ TA ΒΡΗΚΟΥΜΕ
            '--------------------------------------------------------------------------------------

            Dim formDtmPoints As New Form_DtmSelectedPoints()
            ' The form opens modally only after the shared lists are filled, so it reads the
            ' finished selection.
            formDtmPoints.ShowDialog()

        Catch ex As Exception

            ' Any other exception in the steps above ends here with a generic CAD message. The
            ' shared lists may then be only partly filled.
            Class_Varius.lorlefen_message5(version, "Ετοιμαστείτε ο autocad δεν απαντα (l क्यों δεν απαντάει).", "")

        End Try

    End Sub

    '################################################################################################################################################################################
    '                                                            ΑΝΟΙΓΜΑ ΦΟΡΜΑΣ ΕΠΙΛΟΓΗΣ BREAKLINE 
    '################################################################################################################################################################################
    Private Sub ΕπιλογήBreaklineToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΕπιλογήBreaklineToolStripMenuItem.Click

        ' Same licenseSelect gate as the point handler, with its own argument.
        If Class_telikos_elegxos_leptwn.licenseSelect(86) = False Then Exit Sub

        Dim customCulture As CultureInfo = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        customCulture.NumberFormat.NumberGroupSeparator = ","
        customCulture.NumberFormat.NumberDecimalSeparator = "."
        Thread.CurrentThread.CurrentCulture = customCulture
        Thread.CurrentThread.CurrentUICulture = customCulture

        ' The CAD connection is checked before selectedBreakLines is cleared. A failed connection
        ' therefore leaves earlier break lines in place.
        Dim result As Boolean = cadCommands.connect2Cad()

        ' av to ergaleio den einai anikto
        If result = False Then
            ShowMessage(NoCadConnectionMessage, "")
            Exit Sub
        End If

        '--------------------------------------------------------------------------------------------
        ' ΟΤΙ ΒΡΗΚΑΜΕ ΤΟ ΆΔΕΙΑΣΜΑ
        '--------------------------------------------------------------------------------------------

        Class_DtmLorlefen.selectedBreakLines.Clear()

        ' Break lines are matched against selectedPointsForDtm, so the point handler must have
        ' produced at least three points first.
        If Class_DtmLorlefen.selectedPointsForDtm.Count < 3 Then
            Class_Varius.lorlefen_message5(version, "Το DTM πρέπει να έχει τουλάχιστον 3 σημεία.", "")
            Exit Sub
        End If

        ' The loop ends through the key check below, the "[]" entry or an exception. An exception
        ' skips the total-count message and reports a user cancel.
        Try

            ' The loop ends through the key check below, the "[]" entry or an exception. An exception skips
            ' the total-count message and reports a user cancel.
            While True  'αυτό είναι ένα infinite loop

                '     prepei na diakopei otan pathsoume Esc h Enter 
                If (GetAsyncKeyState(VK_ESCAPE) <> 0 OrElse GetAsyncKeyState(VK_ENTER) <> 0) Then
                    ' The keys are polled once per pass, before the prompt. A press is seen only
                    ' when control returns here after a selection.
                    Exit While  ' Exit the loop if Esc or Enter is pressed
                End If

                ' Both outputs are reset on each pass so a rejected pick cannot carry its
                ' coordinates into the next one.
                Dim Kovw() As Double = Nothing
                Dim kwd_BreakLine As String = ""

                ' Kovw receives the vertices as flat X, Y pairs. kwd_BreakLine receives the
                ' keyword or text typed at the prompt.
                cadCommands.getCoordinatesFromLwPolyline(Kovw, kwd_BreakLine,
                "Επιλέξτε το αναγνωριστικό κόμψο BreakLine ή [] για έξοδο.")

                ' An empty keyword skips this pass even when coordinates came back, and the prompt
                ' repeats.
                If Not (Not String.IsNullOrEmpty(kwd_BreakLine) AndAlso kwd_BreakLine <> "") Then
                    Continue While
                End If
                ' An entry of "[]" ends the loop.
                If kwd_BreakLine = "[]" Then
                    Exit While
                End If

                ' Only an even, non-empty coordinate array is used. An odd or missing array is
                ' ignored without a message.
                If Kovw IsNot Nothing AndAlso Kovw.Length >= 2 AndAlso (Kovw.Length Mod 2 = 0) Then

                    Dim OneBreakLine As New Class_DtmLorlefen.DtmBreakLine()

                    ' Pairs are read two at a time, so {0,0, 10,0, 10,5} gives three vertices. Z
                    ' is not set here.
                    For i As Integer = 0 To Kovw.Length - 1 Step 2
                        Dim One_Point As New Class_DtmLorlefen.DtmPoint()
                        One_Point.X = Kovw(i)
                        One_Point.Y = Kovw(i + 1)
                        OneBreakLine.KorifesBreakLine.Add(One_Point)
                    Next

                    ' Every vertex must match a selected DTM point within 0.01. One unmatched
                    ' vertex rejects the whole line, and the prompt repeats.
                    Dim result_2 As Boolean = Class_DtmLorlefen.checkIfKorifesBreakLineExistsInselectedPointsForDtm(Class_DtmLorlefen.selectedPointsForDtm, OneBreakLine, 0.01)

                    If Not result_2 Then
                        Class_Varius.lorlefen_message5(version, "Ολες οι κορυφές του BreakLine πρέπει να υπάρχουν και στα σημεία.", "Επιλέξτε BreakLines")
                        Continue While
                    End If

                    ' The new line is tested only against lines already accepted. A crossing
                    ' rejects the new one and keeps the earlier ones.
                    If Class_DtmLorlefen.checkIfBrakeLinesAreCrossing(Class_DtmLorlefen.selectedBreakLines, OneBreakLine) Then
                        Class_Varius.lorlefen_message5(version, "Τα BreakLines δεν πρέπει να τέμνονται.", "Επιλέξτε BreakLines")
                        Continue While
                    End If

                    ' A False result rejects the line with the warning about vertex placement
                    ' where break lines meet. The 0.001 tolerance is passed along to
                    ' CkeckIfBrakeLinesTautizontai.
                    If Class_DtmLorlefen.CkeckIfBrakeLinesTautizontai(Class_DtmLorlefen.selectedBreakLines, OneBreakLine, 0.001) = False Then
                        Class_Varius.lorlefen_message5(version, "Προσοχή και την τοποθέτηση των κορυφών ανάμεσα σε Breaklines που τέμνονται." & vbNewLine &
                                           "Έχουμε Breaklines (Απρόσεκτης τοποθέτησης), ελέγξτε την διαδικασία.",
                                           "Επιλέξτε BreakLines")
                        Continue While
                    End If

                    ' A line is added only after all three checks pass.
                    Class_DtmLorlefen.selectedBreakLines.Add(OneBreakLine)

                End If

            End While

            ' The reported total counts accepted lines only, not every pick.
            Dim lastPart As String = CStr(Class_DtmLorlefen.selectedBreakLines.Count)
            Dim message As String = "Έχετε επιλέξει συνολικά " & lastPart
            Class_Varius.lorlefen_message5(version, message, "")

            Exit Sub

        Catch ex As Exception
            Class_Varius.lorlefen_message5(version, "Εντολή ματαιώθηκε από το χρήστη.", "")
            Exit Sub
        End Try


    End Sub

    '###########################################################################################################################################################################################
    '                                                                ΑΝΟΙΓΜΑ ΦΟΡΜΑΣ ΕΠΙΛΟΓΗΣ ΟΡΙΩΝ 

    Private Sub ΕπιλογήΟριογραμμήςToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΕπιλογήΟριογραμμήςToolStripMenuItem.Click

        ' Same licenseSelect gate, with its own argument. Here the point count is checked before
        ' CAD is contacted.
        If Class_telikos_elegxos_leptwn.licenseSelect(87) = False Then Exit Sub

        Dim customCulture As CultureInfo = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        customCulture.NumberFormat.NumberGroupSeparator = ","
        customCulture.NumberFormat.NumberDecimalSeparator = "."
        Thread.CurrentThread.CurrentCulture = customCulture
        Thread.CurrentThread.CurrentUICulture = customCulture

        ' αν δεν έχουμε επιλέξει σημεία για το DTM βγαίνουμε
        If Class_DtmLorlefen.selectedPointsForDtm.Count < 3 Then
            Class_Varius.lorlefen_message5(version, "Το DTM πρέπει να έχει τουλάχιστον 3 σημεία.", "")
            Exit Sub
        End If

        Dim result As Boolean = cadCommands.connect2Cad()

        ' αν το ergaleio den einai anikto
        If result = False Then
            ShowMessage(NoCadConnectionMessage, "")
            Exit Sub
        End If

        ' The old boundary is cleared only after both checks pass, so a failed check keeps the
        ' earlier boundary.
        Class_DtmLorlefen.BoundLineForSelectedPointsForDtm.BoundLine.Clear()

        Dim Kovw() As Double = Nothing
        Dim kwd_Boundline As String

        ' Kovw : Θα περιέχει τη λίστα των συντεταγμένων
        'kwd_Boundline  : Θα περιέχει το keyword που επέλεξες
        Try
            ' A failure here leaves the boundary empty, because it was already cleared above.
            cadCommands.getCoordinatesFromLwPolyline(Kovw, kwd_Boundline,
            "Επιλέξτε κόμψο αναγνωριστικό στο περίγραμμα ή [Πολύγωνο]")

        Catch ex As System.Exception
            Class_Varius.lorlefen_message5(version, "Ο Autocad δεν απαντά.", "")
            Exit Sub
        End Try

        'έλεγχος αν η πολυγωνική γραμμή που τραβήξαμε δεν είναι κλειστή
        If Not kwd_Boundline = "[Πολύγωνο]" Then
            Class_Varius.lorlefen_message5(version, "Η πολύγωνική γραμμή πρέπει να είναι κλειστή.", "Επιλέξτε Σημεία για το DTM")
            Exit Sub
        End If

        'έλεγχος αν βρέθηκαν τουλάχιστον 3 σημέια στον αυτοκαντ ώστε να έχει νόημα η πολυγωνική γραμμή
        If Kovw Is Nothing OrElse UBound(Kovw) < 5 Then
            Class_Varius.lorlefen_message5(version, "Λίγα σημεία στην πολυγωνική γραμμή για να έχει νόημα να υπάρχει.", "Επιλέξτε Σημεία για το DTM")
            Exit Sub
        End If

        ' Stepping to Length - 2 reads every full pair. With an odd length of 7, the loop stops at
        ' i = 4 and the lone last value is never read.
        For i As Integer = 0 To Kovw.Length - 2 Step 2

            Dim OnePoint As New Class_DtmLorlefen.DtmPoint()
            OnePoint.X = Kovw(i)
            OnePoint.Y = Kovw(i + 1)
            Class_DtmLorlefen.BoundLineForSelectedPointsForDtm.BoundLine.Add(OnePoint)

        Next

        '--------------------------------------------------------------------------------------------
        ' ΑΦΑΙΡΟΥΜΕ ΤΑ ΣΗΜΕΙΑ ΤΟΥ ΛΟΓΟΥ
        '--------------------------------------------------------------------------------------------

        'mia synartish na avrei ta shmeia poy veisxoun ston logo (ypsometrou kai apostasis ) 
        'kai ta prosthetei se mia list

        Class_DtmLorlefen.selectedPointsForDtm.Clear()

        ' The Zmin, Zmax and Radious values held on UserPromptBox are passed with
        ' TempPointsForDtm. The result is written into selectedPointsForDtm.
        Class_DtmLorlefen.RemovePointsLogoYpsometrouKaiLogoApostasis(Class_DtmLorlefen.TempPointsForDtm,
                                                                 UserPromptBox.Zmin_selectionRedactor,
                                                                 UserPromptBox.Zmax_selectionRedactor,
                                                                 UserPromptBox.Radious_selectionRedactor,
                                                                 Class_DtmLorlefen.selectedPointsForDtm)

        ' Both counts start at zero and receive their values from
        ' CalaculatePointsInsideAndOutsideBoundLine.
        Dim numberOfInside As Integer
        Dim numberOfouside As Integer
        ' posa shmeia euriskontai mesa kai ekso apo to BoundaryLine

        Class_DtmLorlefen.CalaculatePointsInsideAndOutsideBoundLine(Class_DtmLorlefen.selectedPointsForDtm, Class_DtmLorlefen.BoundLineForSelectedPointsForDtm.BoundLine, numberOfInside, numberOfouside, 0.001)
        ' The first text carries the inside count and the second the outside count, both behind
        ' the same label.
        Class_Varius.lorlefen_message5(version, "Σημεία εντός Bound-Line =" & numberOfInside, "Σημεία εντός Bound-Line =" & numberOfouside)

    End Sub

    '###########################################################################################################################################################################################
    Private Sub ToolStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked

    End Sub

    '###########################################################################################################################################################################################
    Private Sub ΧωματισμοίToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΧωματισμοίToolStripMenuItem.Click

    End Sub

    '###########################################################################################################################################################################################
    Private Sub ΠληροφορίεςToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΠληροφορίεςToolStripMenuItem.Click
        ' Any exception while opening the About form is caught and ignored, so the click then
        ' shows nothing.
        Try

            Dim Form_about As New Form_about
            Form_about.ShowDialog()

        Catch ex As System.Exception
        End Try
    End Sub

    '##########################################################################################################################################################################################
    Private Sub ΕωεργοποίησηToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΕωεργοποίησηToolStripMenuItem.Click
        ' Same pattern for the registration form: it is shown modally, and exceptions are ignored.
        Try
            Dim form As New Form_registration_2
            form.ShowDialog()
        Catch ex As Exception
        End Try
    End Sub

    '##########################################################################################################################################################################################
    Private Sub HelpKmlToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpKmlToolStripMenuItem.Click

        ' Opened modally without a try block, so an exception here propagates from the click
        ' handler.
        Dim Form_ToKml As New Form_ToKml
        Form_ToKml.ShowDialog()

    End Sub

    '##########################################################################################################################################################################################
    Private Sub TESTGOOGLEMAPSToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TESTGOOGLEMAPSToolStripMenuItem.Click

    End Sub

    '##########################################################################################################################################################################################
    Private Sub ΛίσταΣημείωνΣχεδίουToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΛίσταΣημείωνΣχεδίουToolStripMenuItem.Click
        ' Opened modally each time, so the main form waits until this list form closes.
        Dim form As New Form_ListPoints
        form.ShowDialog()
    End Sub

    Private Sub ΕπίλογήΣτρωμάτωνToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Try
            ' Έλεγχος αν η φόρμα υπάρχει ήδη
            If Not Application.OpenForms.OfType(Of Form_LayersPoint)().Any Then
                Dim newForm As New Form_LayersPoint()

                ' Εμφάνιση της φόρμας ως non-modal (ανεξάρτητη)
                newForm.Show()  ' << για non-modal χωρίς parent

            End If
        Catch ex As Exception
            ' The full exception text, stack trace included, is shown to the user.
            ShowMessage(ex.ToString, "")
        End Try
    End Sub


End Class
