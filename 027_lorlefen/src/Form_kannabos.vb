''' <summary>
''' Draws a scale grid into a connected CAD drawing inside a rectangle picked by the user: plus
''' marks at each grid node, an outline of the rectangle, and labelled edge ticks, each chosen with
''' a checkbox. Load resets the shared KannabosParams values and fills the scale list, and the
''' "カスタム" entry opens a dialog modally. Button1_Click reads the grid spacing from the list or from
''' KannabosParams. It then connects, takes two points, snaps the bounds to the grid and draws each
''' checked part on its own layer and linetype. Form1 loses TopMost while this form is open and gets
''' it back on every exit path.
''' </summary>
Public Class Form_kannabos
    ''' <summary>
    ''' Button1 is enabled only while at least one of the three boxes is checked; CheckBox2 and
    ''' CheckBox3 repeat this same test, so a change to the rule must be made in all three handlers.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Or CheckBox2.Checked Or CheckBox3.Checked Then
            Button1.Enabled = True
        Else
            Button1.Enabled = False
        End If
    End Sub
    Private Sub ComboBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.Click

    End Sub
    ''' <summary>
    ''' The dialog is modal, so this handler waits until it closes; Button1_Click takes the custom
    ''' values only from KannabosParams.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        If (ComboBox1.Text = "カスタム") Then
            Dim customForm As New Form_kannabos_custom()
            customForm.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Disposed, FormClosed and FormClosing all restore Form1.TopMost, so Form1 comes back on top
    ''' however this form goes away.
    ''' </summary>
    Private Sub Form_kannabos_disposed(sender As System.Object, e As System.EventArgs) Handles Me.Disposed
        Form1.TopMost = True
    End Sub

    Private Sub Form_kannabos_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Form1.TopMost = True
    End Sub

    Private Sub Form_kannabos_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form1.TopMost = True
    End Sub

    Private Sub Form_kannabos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' These defaults feed the "カスタム" case: mergin 500 gives L = 50, and parent_r 1 gives r = 1
        ' and bibun = 1 / 1.578 ≈ 0.634. They are reset on every load.
        KannabosParams.parent_r = 1
        KannabosParams.mergin = 500

        ' Form1 stops being topmost so that this form can come to the front.
        Form1.TopMost = False
        Me.BringToFront()
        ' The item texts must match the strings compared in Button1_Click exactly, or no spacing
        ' is chosen.
        ComboBox1.Items.Add("10m")
        ComboBox1.Items.Add("20m")
        ComboBox1.Items.Add("50m")
        ComboBox1.Items.Add("100m")
        ComboBox1.Items.Add("カスタム")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' L is the grid spacing in drawing units, r is the label height passed to AddText, and
        ' half of bibun shifts each label off its tick.
        Dim L As Integer
        Dim r, bibun As Double

        Try

            Form1.TopMost = True
            ' The form is hidden while points are picked in CAD; it is shown again only when no
            ' CAD connection is made.
            Me.Hide()

            If ComboBox1.Text = "10m" Then
                L = 10
                r = 0.3
                bibun = 0.19
            ElseIf ComboBox1.Text = "20m" Then
                L = 20
                r = 0.6
                bibun = 0.38
            ElseIf ComboBox1.Text = "50m" Then
                L = 50
                r = 1.2
                bibun = 0.76
            ElseIf ComboBox1.Text = "100m" Then
                L = 100
                r = 2.4
                bibun = 1.52
            ElseIf ComboBox1.Text = "カスタム" Then
                ' The Double result is rounded when assigned to the Integer L, e.g. mergin 500
                ' gives 50.
                L = KannabosParams.mergin / 10
                r = KannabosParams.parent_r
                bibun = KannabosParams.parent_r / 1.578
            End If


            ' When no CAD answers, the form is shown again and nothing is drawn.
            Dim connected As Boolean = cadCommands.connect2Cad()

            If connected = False Then
                ShowMessage(NoCadConnectionMessage, "")
                MyBase.Show()
                Exit Sub
            End If

            Dim point1(2) As Double
            Dim point2(2) As Double

            point1 = cadCommands.GetPoint("最初の点を選択")
            point2 = cadCommands.GetPoint2("2番目の点を選択", point1)

            ' Points sharing an x or a y give a region with no width or height, so the method
            ' stops and the form remains hidden.
            If point1(0) = point2(0) Or point1(1) = point2(1) Then
                ShowMessage("2つの点をを選択してください", "")
                Exit Sub
            End If

            ' Bounds snap inward to multiples of L, and a start that lands closer than L/3 to the
            ' edge moves one more step in. The end only needs L/20 of room. Example with L = 20
            ' and x from 123.4 to 187.9: 123 rounds up to 140, and 16.6 ≥ 6.67, so 140 is kept;
            ' 188 rounds down to 180, and 7.9 ≥ 1, so 180 is kept. Grid x values are 140, 160 and
            ' 180.
            Dim xstart1 As Integer = Math.Min(point1(0), point2(0))
            xstart1 = Math.Ceiling(xstart1 / L) * L
            If xstart1 - Math.Min(point1(0), point2(0)) < L / 3 Then
                xstart1 += L
            End If
            Dim xend1 As Integer = Math.Max(point1(0), point2(0))
            xend1 = Math.Floor(xend1 / L) * L
            If Math.Max(point1(0), point2(0)) - xend1 < L / 20 Then
                xend1 -= L
            End If
            Dim ystart1 As Integer = Math.Min(point1(1), point2(1))
            ystart1 = Math.Ceiling(ystart1 / L) * L
            If ystart1 - Math.Min(point1(1), point2(1)) < L / 3 Then
                ystart1 += L
            End If
            Dim yend1 As Integer = Math.Max(point1(1), point2(1))
            yend1 = Math.Floor(yend1 / L) * L
            If Math.Max(point1(1), point2(1)) - yend1 < L / 20 Then
                yend1 -= L
            End If

            ' Layer and linetype commands are separated by timeWaitOrderExecute pauses; their
            ' failures are swallowed, so drawing goes on in whatever layer is current.
            If CheckBox1.Checked = True Then
                Threading.Thread.Sleep(timeWaitOrderExecute)
                Try
                    cadCommands.SendCommand("-Layer N " & """" & "H.ササ" & """" & vbCr)
                Catch

                End Try
                Threading.Thread.Sleep(timeWaitOrderExecute)

                Try
                    cadCommands.SendCommand("-Linetype L CONTINUOUS "">竹（ササ用）""" & vbCr)
                Catch

                End Try
                Threading.Thread.Sleep(timeWaitOrderExecute)

                Dim a0(2) As Double
                Dim b0(2) As Double
                ' This pass draws a horizontal stroke of length L/10 centred on each node, e.g. L
                ' = 10 gives (i - 0.5, j) to (i + 0.5, j); the next pass adds the vertical stroke,
                ' so each node gets a plus.
                For i As Integer = xstart1 To xend1 Step L

                    For j0 As Integer = ystart1 To yend1 Step L
                        a0(0) = i - (L / 10) / 2
                        a0(1) = j0
                        a0(2) = 0
                        b0(0) = a0(0) + (L / 10)
                        b0(1) = j0
                        b0(2) = 0

                        If timeWaitOrderExecute > 0 Then
                            Threading.Thread.Sleep(timeWaitOrderExecute)
                        End If

                        cadCommands.addline(a0, b0)

                    Next
                Next

                For j As Integer = ystart1 To yend1 Step L
                    For i0 As Integer = xstart1 To xend1 Step L
                        a0(0) = i0
                        a0(1) = j - (L / 10) / 2
                        a0(2) = 0
                        b0(0) = i0
                        b0(1) = a0(1) + (L / 10)
                        b0(2) = 0


                        If timeWaitOrderExecute > 0 Then
                            Threading.Thread.Sleep(timeWaitOrderExecute)
                        End If

                        cadCommands.addline(a0, b0)

                    Next
                Next

            End If

            If CheckBox2.Checked = True Then
                Threading.Thread.Sleep(timeWaitOrderExecute)
                Try
                    cadCommands.SendCommand("-Layer N " & """" & "H.ヤダケ他" & """" & vbCr)
                Catch

                End Try
                Threading.Thread.Sleep(timeWaitOrderExecute)

                Try
                    cadCommands.SendCommand("-Linetype L CONTINUOUS "">特殊な竹（ヤダケ用）""" & vbCr)
                Catch ex As System.Exception

                End Try
                Threading.Thread.Sleep(timeWaitOrderExecute)

                Dim list(7) As Double

                ' The eight values are the x,y pairs of the four corners in turn: point1,
                ' (point2.x, point1.y), point2 and (point1.x, point2.y).
                list(0) = point1(0)
                list(1) = point1(1)
                list(2) = point2(0)
                list(3) = point1(1)
                list(4) = point2(0)
                list(5) = point2(1)
                list(6) = point1(0)
                list(7) = point2(1)

                If timeWaitOrderExecute > 0 Then
                    Threading.Thread.Sleep(timeWaitOrderExecute)
                End If

                cadCommands.AddLightWeightPolyline(list, True)
            End If

            If CheckBox3.Checked = True Then
                Threading.Thread.Sleep(timeWaitOrderExecute)
                Try
                    cadCommands.SendCommand("-Layer N " & """" & "H.モウソウチクマダケ他" & """" & vbCr)
                Catch

                End Try
                Threading.Thread.Sleep(timeWaitOrderExecute)
                Try
                    cadCommands.SendCommand("-Linetype L CONTINUOUS "">竹（細竹）""" & vbCr)
                Catch

                End Try
                Threading.Thread.Sleep(timeWaitOrderExecute)

                Dim a0(2) As Double
                Dim b0(2) As Double

                ' Here x0 holds the lower y bound; a tick of length L/10 rises from the bottom
                ' edge at each grid x.
                Dim x0 As Double = Math.Min(point1(1), point2(1))
                For i As Integer = xstart1 To xend1 Step L
                    a0(0) = i
                    a0(1) = x0
                    a0(2) = 0
                    b0(0) = i
                    b0(1) = x0 + (L / 10)
                    b0(2) = 0
                    If timeWaitOrderExecute > 0 Then
                        Threading.Thread.Sleep(timeWaitOrderExecute)
                    End If


                    cadCommands.addline(a0, b0)
                Next

                For i As Integer = xstart1 To xend1 Step L
                    ' Each label shows its grid x value. It sits an eighth of the tick length
                    ' above the tick end, shifted by bibun/2, and π/2 is passed as the last
                    ' argument.
                    a0(0) = i + bibun / 2
                    a0(1) = x0 + (L / 10) + (L / 10 * 0.125)
                    a0(2) = 0
                    If timeWaitOrderExecute > 0 Then
                        Threading.Thread.Sleep(timeWaitOrderExecute)
                    End If


                    cadCommands.AddText(i, a0, r, , 1.5707963267948966)
                Next

                ' x0 now holds the left x bound; ticks at each grid y point right from it, and
                ' their labels sit past the tick end, shifted down by bibun/2.
                x0 = Math.Min(point1(0), point2(0))

                For j As Integer = ystart1 To yend1 Step L
                    a0(0) = x0
                    a0(1) = j
                    a0(2) = 0
                    b0(0) = x0 + (L / 10)
                    b0(1) = j
                    b0(2) = 0
                    If timeWaitOrderExecute > 0 Then
                        Threading.Thread.Sleep(timeWaitOrderExecute)
                    End If

                    cadCommands.addline(a0, b0)
                Next

                For j As Integer = ystart1 To yend1 Step L
                    a0(0) = x0 + (L / 10) + (L / 10 * 0.125)
                    a0(1) = j - bibun / 2
                    a0(2) = 0

                    If timeWaitOrderExecute > 0 Then
                        Threading.Thread.Sleep(timeWaitOrderExecute)
                    End If

                    cadCommands.AddText(j, a0, r)

                Next


            End If

            ' The selection is cleared on the success path even if nothing was drawn, and a
            ' failure here is ignored so that the form still closes.
            Try
                cadCommands.ClearSelection()
            Catch ex As System.Exception

            End Try
            Me.Close()

        Catch ex As System.Exception
            ' Any other failure, including a bound that cannot be converted when no list entry was
            ' chosen and L is 0, ends here with a message and closes the form.
            Form1.TopMost = True
            ShowMessage("作図できません", "")
            Me.Close()

        End Try
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox1.Checked Or CheckBox2.Checked Or CheckBox3.Checked Then
            Button1.Enabled = True
        Else
            Button1.Enabled = False
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox1.Checked Or CheckBox2.Checked Or CheckBox3.Checked Then
            Button1.Enabled = True
        Else
            Button1.Enabled = False
        End If
    End Sub

End Class
