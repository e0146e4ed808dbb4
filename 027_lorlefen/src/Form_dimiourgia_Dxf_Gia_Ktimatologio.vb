' Collects three polylines picked in a connected CAD session and writes them into one DXF file.
' The lines are a placement line and two boundary lines, each kept as a flat list of x,y pairs.
' Each pick hides the form and goes through selectktimaline, which labels a status box and fills
' the list. The click handler then turns result codes 2 and 3 into messages, rejects any
' coordinate outside a fixed easting/northing box and shows the form again. The save button needs
' the placement list and at least one boundary list, then passes all three lists to
' createDxfFileForKtimatologio.
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports System.Threading
Imports System.IO


Public Class Form_dimiourgia_Dxf_Gia_Ktimatologio
    Inherits Form
    ''' <summary>
    ''' Flat coordinate lists laid out as x0, y0, x1, y1 and so on. pointsK is filled by Button4,
    ''' pointsE by Button3 and pointsA by Button5, and each handler clears its own list before
    ''' refilling it.
    ''' </summary>
    Dim pointsK As List(Of Double) = New List(Of Double)
    Dim pointsE As List(Of Double) = New List(Of Double)
    Dim pointsA As List(Of Double) = New List(Of Double)

    ''' <summary>
    ''' Shoelace area: sums y_i*(x_next - x_prev) around the ring, wrapping at both ends, then takes
    ''' half the absolute value. Square (0,0),(1,0),(1,1),(0,1) gives 0 + 0 - 1 - 1 = -2, so the
    ''' area is 1. A repeated closing vertex leaves the result unchanged. A trailing odd value is
    ''' ignored, and fewer than two points throws on pointList(1).
    ''' </summary>
    Private Function CalculateArea(ByVal pinakas_Simion2 As List(Of Double)) As Double
        Dim pointList As New List(Of Class_DxfToCad.dxfLorlefenPoint)
        For i = 0 To pinakas_Simion2.Count - 2 Step 2
            Dim p As New Class_DxfToCad.dxfLorlefenPoint
            p.x = pinakas_Simion2(i)
            p.y = pinakas_Simion2(i + 1)
            pointList.Add(p)
        Next
        Dim pnow As New Class_DxfToCad.dxfLorlefenPoint
        Dim pleft As New Class_DxfToCad.dxfLorlefenPoint
        Dim pRight As New Class_DxfToCad.dxfLorlefenPoint
        Dim area As Double = 0
        ' Interior vertices only here; the first and last vertices need wrapped neighbours and are
        ' added after the loop.
        For i = 1 To pointList.Count - 2
            pnow = pointList(i)
            pleft = pointList(i + 1)
            pRight = pointList(i - 1)
            area = area + pnow.y * (pleft.x - pRight.x)
        Next
        pnow = pointList(0)
        pleft = pointList(1)
        pRight = pointList(pointList.Count - 1)
        area = area + pnow.y * (pleft.x - pRight.x)




        pnow = pointList(pointList.Count - 1)
        pleft = pointList(0)
        pRight = pointList(pointList.Count - 2)
        area = area + pnow.y * (pleft.x - pRight.x)

        Return Math.Abs(area / 2)
    End Function

    ''' <summary>
    ''' Returns False as soon as any pair falls outside x 80000..1050000 or y 3760000..4660000. An
    ''' empty list returns True. An odd count throws when reading i+1.
    ''' </summary>
    Public Function PointsAreEgsa(ByVal pointsToCheck As List(Of Double)) As Boolean
        For i = 0 To pointsToCheck.Count - 1 Step 2
            Dim x = pointsToCheck(i)
            Dim y = pointsToCheck(i + 1)
            If x < 80000 Or x > 1050000 Then PointsAreEgsa = False : Exit Function
            If y < 3760000 Or y > 4660000 Then PointsAreEgsa = False : Exit Function
        Next
        Return True
    End Function


    ''' <summary>
    ''' Returns 0 without touching TB when no CAD connection exists; otherwise it returns the code
    ''' from GetLineCoordinates3. Only code 1 turns the status box lime, and callers check codes 2
    ''' and 3 themselves.
    ''' </summary>
    Public Function selectktimaline(ByRef CoordsList As List(Of Double), TB As TextBox) As Integer

        Dim check As Boolean = cadCommands.connect2Cad()
        If Not check Then
            ShowMessage(NoCadConnectionMessage, "")
            Return 0
        End If


        TB.Text = "ΕΠΙΛΕΞΕ ΓΡΑΜΜΗ"
        TB.BackColor = Color.White
        ' The pauses around the CAD call use the shared timeWaitOrderExecute delay, before and
        ' after the request.
        Thread.Sleep(timeWaitOrderExecute)
        Dim res As Integer = cadCommands.GetLineCoordinates3(CoordsList)
        Thread.Sleep(timeWaitOrderExecute)
        If res = 1 Then
            TB.Text = "ΕΠΙΛΕΧΘΗΚΕ"
            TB.BackColor = Color.Lime
        End If
        Return res
    End Function
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        pointsK.Clear()
        Me.Hide()

        Dim check As Boolean = cadCommands.connect2Cad()
        If Not check Then
            ShowMessage(NoCadConnectionMessage, "")
        Else
            Thread.Sleep(timeWaitOrderExecute)
            Dim res As Integer = cadCommands.GetLineCoordinates3(pointsK)
            Thread.Sleep(timeWaitOrderExecute)
            If res = 2 Then
                ShowMessage("ΗΡΘΕ ΣΕ ΔΙΕΓΧΩΝΙΣΜΟ Η ΓΡΑΜΜΗ", "")
                Me.Show()
            ElseIf res = 3 Then
                ShowMessage("ΔΙΑΛΕΞΕ ΓΡΑΜΜΗ ΟΠΟΥ ΜΤ ΝΑ ΤΗΝ ΚΑΝΕΙ ΕΚΤΟΣ ΟΡΙΩΝ", "")
                Me.Show()
            Else
                ' Pairs are appended unrounded, and TB_Cordinates is not cleared first, so earlier
                ' text stays.
                For x = 0 To pointsK.Count - 2 Step 2
                    Dim s = pointsK(x) & Space(10) & pointsK(x + 1)
                    TB_Cordinates.AppendText(s & Environment.NewLine)
                Next

                Me.Show()
            End If
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        pointsK.Clear()
        TB_Cordinates.Clear()
        Me.Hide()

        ' The form is hidden before this call, so every branch below must call Me.Show to bring it
        ' back.
        Dim res As Integer = selectktimaline(pointsK, ΤΒ_TOPO_PROP)
        If res = 2 Then
            ShowMessage("ΗΡΘΕ ΣΕ ΔΙΕΓΧΩΝΙΣΜΟ Η ΓΡΑΜΜΗ", "")
            Me.Show()
        ElseIf res = 3 Then
            ShowMessage("ΔΙΑΛΕΞΕ ΓΡΑΜΜΗ ΟΠΟΥ ΜΤ ΝΑ ΤΗΝ ΚΑΝΕΙ ΕΚΤΟΣ ΟΡΙΩΝ", "")
            Me.Show()
        ElseIf Not PointsAreEgsa(pointsK) Then
            ShowMessage("ΟΙ ΣΥΝΤΕΤΑΓΜΕΝΕΣ ΔΕΝ ΕΙΝΑΙ ΣΕ ΕΓΣΑ", "")
            pointsK.Clear()
            TB_Cordinates.Clear()
            ΤΒ_TOPO_PROP.Text = "ΕΠΙΛΕΞΕ ΓΡΑΜΜΗ"
            ΤΒ_TOPO_PROP.BackColor = Color.White
            Me.Show()
        Else
            ' Swallowing the exception lets the coordinate listing below still appear when the
            ' area cannot be computed, for example with fewer than two points.
            Try
                Dim area As Double = CalculateArea(pointsK)
                TB_Cordinates.AppendText("ΕΜΒΑΔΟΝ = " & Math.Round(area, 3) & " τ.μ." & Environment.NewLine)
            Catch ex As Exception
            End Try
            For x = 0 To pointsK.Count - 2 Step 2
                ' Coordinates are shown rounded to 4 decimals, but pointsK keeps full precision
                ' for the DXF.
                Dim s = Math.Round(pointsK(x), 4) & Space(10) & Math.Round(pointsK(x + 1), 4)
                TB_Cordinates.AppendText(s & Environment.NewLine)
            Next
            Me.Show()
        End If
    End Sub


    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        pointsE.Clear()
        Me.Hide()

        ' Same flow as Button4_Click without any text output; only the status box shows the
        ' outcome.
        Dim res As Integer = selectktimaline(pointsE, TB_BOUND_IMPL)
        If res = 2 Then
            ShowMessage("ΗΡΘΕ ΣΕ ΔΙΕΓΧΩΝΙΣΜΟ Η ΓΡΑΜΜΗ", "")
            Me.Show()
        ElseIf res = 3 Then
            ShowMessage("ΔΙΑΛΕΞΕ ΓΡΑΜΜΗ ΟΠΟΥ ΜΤ ΝΑ ΤΗΝ ΚΑΝΕΙ ΕΚΤΟΣ ΟΡΙΩΝ", "")
            Me.Show()
        ElseIf Not PointsAreEgsa(pointsE) Then
            ShowMessage("ΟΙ ΣΥΝΤΕΤΑΓΜΕΝΕΣ ΔΕΝ ΕΙΝΑΙ ΣΕ ΕΓΣΑ", "")
            pointsE.Clear()
            TB_BOUND_IMPL.Text = "ΕΠΙΛΕΞΕ ΓΡΑΜΜΗ"
            TB_BOUND_IMPL.BackColor = Color.White
            Me.Show()
        Else
            Me.Show()
        End If
    End Sub

    Private Sub Button1_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        pointsA.Clear()
        Me.Hide()

        ' Same flow again for the third list, reported in TB_BOUND_UNIMPL.
        Dim res As Integer = selectktimaline(pointsA, TB_BOUND_UNIMPL)
        If res = 2 Then
            ShowMessage("ΗΡΘΕ ΣΕ ΔΙΕΓΧΩΝΙΣΜΟ Η ΓΡΑΜΜΗ", "")
            Me.Show()
        ElseIf res = 3 Then
            ShowMessage("ΔΙΑΛΕΞΕ ΓΡΑΜΜΗ ΟΠΟΥ ΜΤ ΝΑ ΤΗΝ ΚΑΝΕΙ ΕΚΤΟΣ ΟΡΙΩΝ", "")
            Me.Show()
        ElseIf Not PointsAreEgsa(pointsA) Then
            ShowMessage("ΟΙ ΣΥΝΤΕΤΑΓΜΕΝΕΣ ΔΕΝ ΕΙΝΑΙ ΣΕ ΕΓΣΑ", "")
            pointsA.Clear()
            TB_BOUND_UNIMPL.Text = "ΕΠΙΛΕΞΕ ΓΡΑΜΜΗ"
            TB_BOUND_UNIMPL.BackColor = Color.White
            Me.Show()
        Else
            Me.Show()
        End If
    End Sub

    Private Sub Button1_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If pointsK.Count = 0 Then
            ShowMessage("ΔΕΝ ΕΧΕΤΕ ΕΠΙΛΕΞΕΙ ΓΡΑΜΜΗ ΤΟΠΟΘΕΤΗΣΗΣ", "")
            Me.Show()

        Else
            ' Either boundary list is enough, and an empty one is passed to the DXF writer as is.
            If pointsE.Count = 0 And pointsA.Count = 0 Then
                ShowMessage("ΔΕΝ ΕΧΕΤΕ ΕΠΙΛΕΞΕΙ ΙΔΙΟΚΤΗΤΕΣ", "")
                Me.Show()
            Else
                SaveFileDialog1.Title = "ΕΠΙΛΕΞΑΤΕ ΑΠΟΘΗΚΕΥΣΗ ΑΡΧΕΙΟΥ"
                SaveFileDialog1.Filter = "DXF Αρχεία |*.dxf| Όλα τα αρχεία|*.*"
                ' Cancelling the dialog or leaving the name empty ends the save silently.
                If SaveFileDialog1.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                If Me.SaveFileDialog1.FileName = "" Then Exit Sub
                ' A CAD connection is required before writing, even though the lists are already
                ' filled.
                Dim check As Boolean = cadCommands.connect2Cad()
                If Not check Then
                    ShowMessage(NoCadConnectionMessage, "")
                    Me.Show()
                    Exit Sub
                End If


                Dim created As Boolean = Class_DxfToCad.createDxfFileForKtimatologio(pointsK, pointsE, pointsA, SaveFileDialog1.FileName)
                If Not created Then ShowMessage("ΚΑΤΙ ΠΗΓΕ ΣΤΡΑΒΑ ΚΑΤΑ ΤΗΝ ΔΗΜΙΟΥΡΓΙΑ ΤΟΥ DXF ΑΡΧΕΙΟΥ", "") : Exit Sub


                Dim FolderPath As String = System.IO.Path.GetDirectoryName(SaveFileDialog1.FileName)

                Try
                    ' Opens Explorer on the saved file's folder with that file highlighted.
                    Process.Start("explorer.exe", String.Format("/select,""{0}""", SaveFileDialog1.FileName))
                Catch ex As Exception
                    ' Ignore exceptions if explorer can't be launched
                End Try

            End If

        End If

    End Sub

    ''' <summary>
    ''' Shown fires only on the first display, so the later Hide/Show cycles during picking do not
    ''' repeat this message.
    ''' </summary>
    Private Sub Form_dimiourgia_Dxf_Gia_Ktimatologio_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown


        ShowMessage("ΕΦΑΡΜΟΣΕ ΓΙΑ ΚΑΘΕ ΠΑΡΟΥΣΑΣΤΡΙΑ ΟΠΟΥ ΕΙΔΕΣ ΣΥΝΟΔΕΥΤΙΚΗ ΕΝΤΟΛΗ", "")
    End Sub

    Private Sub Form_dimiourgia_Dxf_Gia_Ktimatologio_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class
