' Labels each segment of a picked polyline in the CAD drawing with its length as text. The button
' handler hides the form, connects to CAD and asks the user to pick a polyline, whose coordinates
' come back as a flat array of X,Y pairs. The handler turns those pairs into a vertex list with
' consecutive repeats removed. For each segment it then works out a rounded length, a readable
' rotation and a position beside the midpoint, and adds the text. A failure shows a message and
' brings the form back, and success closes it.
Imports System.Math

Public Class Form_diastasiologisi_polyline

    ''' <summary>A polyline vertex with the handle and note of its entity.</summary>
    Private Structure PlineVertex
        Dim X As Double
        Dim Y As Double
        Dim handleEntity As String
        Dim sxolioEntity1 As String
    End Structure
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Hide()

        Dim acadOpen As Boolean = cadCommands.connect2Cad()
        If Not acadOpen Then
            ShowMessage(NoCadConnectionMessage, "")
            Me.Show()
            Exit Sub
        End If

        Dim start_pline() As Double = Nothing

        Dim kodikos As String = ""

        Dim koryfes_pline As New List(Of PlineVertex)

        Threading.Thread.Sleep(500)

        cadCommands.getCoordinatesFromLwPolyline(start_pline, kodikos, "Επίλεξε POLYLINE")
        ' Each failure code from the pick shows the form again, so the user can retry.
        If kodikos = "" Or kodikos = "Failed" Then
            ShowMessage("POLYLINE δεν επιλέχθηκε." & vbCrLf, "")
            Me.Show()
            Exit Sub
        End If

        If kodikos = "Not 3DPolyline" Then
            ShowMessage("PLINE δεν είναι 3DPolyline." & vbCrLf, "")
            Me.Show()
            Exit Sub
        End If

        If kodikos = "Not Polyline" Then
            ShowMessage("PLINE δεν είναι Polyline." & vbCrLf, "")
            Me.Show()
            Exit Sub
        End If

        ' The array holds X,Y pairs, so stepping by 2 reads one vertex per pass. A vertex equal to
        ' the one before it is dropped, so (5,5),(5,5),(8,5) keeps two vertices.
        For a As Integer = 0 To UBound(start_pline) Step 2
            Dim koryfi As New PlineVertex
            koryfi.X = start_pline(a)
            koryfi.Y = start_pline(a + 1)
            koryfi.handleEntity = ""
            koryfi.sxolioEntity1 = ""

            If koryfes_pline.Count > 0 Then
                If koryfi.X = koryfes_pline.Item(koryfes_pline.Count - 1).X And koryfi.Y = koryfes_pline.Item(koryfes_pline.Count - 1).Y Then Continue For
            End If

            koryfes_pline.Add(koryfi)
        Next

        Dim proti_koryfi As New PlineVertex
        Dim teleutaia_koryfi As New PlineVertex
        proti_koryfi = koryfes_pline.Item(0)
        teleutaia_koryfi = koryfes_pline.Item(koryfes_pline.Count - 1)


        Dim xarakter() As Double = New Double() {0, 0, 0}

        For a As Integer = 0 To koryfes_pline.Count - 2

            'Αποστάσεις κορυφών polyline
            Dim apostasi As Double = GeometryMath.Distance(koryfes_pline.Item(a).X, koryfes_pline.Item(a).Y, koryfes_pline.Item(a + 1).X, koryfes_pline.Item(a + 1).Y)
            ' Segments of zero length are skipped, so they get no label.
            If apostasi = 0 Then Continue For

            'Εύρεση θέσης μέσης κορυφήε
            xarakter(0) = (koryfes_pline.Item(a).X + koryfes_pline.Item(a + 1).X) / 2
            xarakter(1) = (koryfes_pline.Item(a).Y + koryfes_pline.Item(a + 1).Y) / 2
            xarakter(2) = 0

            'Εύρεση γωνίας της γεωμετρικής ευθείας
            Dim gonia_apole As Double = Class_Mikotomi.mathMikotomi.goniaDieuthinis(koryfes_pline.Item(a).X, koryfes_pline.Item(a).Y, koryfes_pline.Item(a + 1).X, koryfes_pline.Item(a + 1).Y)

            'Μορφοποίηση της απόστασης
            Dim tyxaia2 As String
            ' Any value other than 2 gives three decimals. For example, a length of 12.3456
            ' becomes "12.35" with 2 and "12.346" otherwise.
            If NUD_dekadikaPsifia.Value = 2 Then
                tyxaia2 = Math.Round(apostasi, 2).ToString("#0.00")
            Else
                tyxaia2 = Math.Round(apostasi, 3).ToString("#0.000")
            End If

            'Προσαρμογή κατεύθυνσης γωνίας για γραφή του κειμένου
            Dim gonia_xaraktira As Double = -gonia_apole + (Math.PI / 2)

            ' This wraps the angle only once toward the range 0 to 2π.
            If gonia_xaraktira > 2 * PI Then gonia_xaraktira -= 2 * PI
            If gonia_xaraktira < 0 Then gonia_xaraktira += 2 * PI

            ' Angles between 90° and 270° would draw the text upside down, so they are turned by
            ' π. For example, 3.0 rad becomes about 6.14.
            If PI / 2 < gonia_xaraktira AndAlso gonia_xaraktira < 3 * PI / 2 Then gonia_xaraktira += PI
            Dim gonia_xaraktira32 As Double = (PI / 2) - gonia_xaraktira
            If gonia_xaraktira32 < 0 Then gonia_xaraktira32 += 2 * PI

            'Μετακίνηση χαρακτήρα επί της ευθείας ώστε η βάση του να πέσει επί της γεωμετρικής ευθείας
            xarakter(0) = xarakter(0) + NUD_Htxt.Value / 2 * Math.Sin(gonia_xaraktira32 - PI / 2)
            xarakter(1) = xarakter(1) + NUD_Htxt.Value / 2 * Math.Cos(gonia_xaraktira32 - PI / 2)

            If timeWaitOrderExecute > 0 Then Threading.Thread.Sleep(timeWaitOrderExecute)
            ' AddText runs once per nonzero segment. It receives the formatted length, the shifted
            ' midpoint, the text height, "Diastaseis" and the rotation in radians.
            cadCommands.AddText(tyxaia2, xarakter, NUD_Htxt.Value, "Diastaseis", gonia_xaraktira)

        Next

        cadCommands.Prompt(vbCrLf & "Η διαστασιολόγηση της POLYLINE ολοκληρώθηκε." & vbCrLf)
        cadCommands.Prompt(vbCrLf)
        ' The form closes only after both completion messages have gone to the CAD prompt.
        Me.Close()

    End Sub

End Class
