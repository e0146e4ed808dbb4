''' <summary>
''' Dialog for choosing a drawing scale and which grid parts (frame, crosses, edge ticks and
''' coordinate labels on each side) to produce, with a live preview of those choices and then
''' drawing of the grid in AutoCAD. On Shown, the saved choices are restored from an "@"-joined
''' settings string and canDraw is raised, so later checkbox changes repaint the preview. Clicking
''' Button1 saves the choices and hides the form. It then asks the user for two corner points in
''' CAD, snaps the grid lines to multiples of the scale's spacing inside that rectangle, and has
''' Class_DxfToCad.DrawKannabos write a DXF from a positional ArrayList. Finally it loads that DXF
''' into the drawing and closes.
''' </summary>
Public Class Form_kannabos2
    ''' <summary>
    ''' False from Load until Shown has restored the saved settings; the CheckedChanged handlers
    ''' test it, so restoring the eighteen checkboxes does not request a repaint for each one, and
    ''' Shown then invalidates once.
    ''' </summary>
    Private canDraw As Boolean
    Private Sub ComboBox1_Click(sender As Object, e As EventArgs) Handles ComboBox1.Click

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Choosing the custom entry opens Form_kannabos_custom modally; Button1_Click's custom
        ' branch then takes its spacing from decimalDivision and maxLength instead of fixed
        ' values.
        If ComboBox1.Text = "Άλλο..." Then
            Dim fCustom = New Form_kannabos_custom()
            fCustom.ShowDialog()

        End If
    End Sub

    Private Sub Form_kannabos2_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Disposed, FormClosed and FormClosing all set Form1 back to TopMost, so it is restored
        ' whichever of these events runs.
        Form1.TopMost = True
    End Sub

    Private Sub Form_kannabos2_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Form1.TopMost = True
    End Sub

    Private Sub Form_kannabos2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Form1.TopMost = True
    End Sub

    Private Sub Form_kannabos2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Διόρθωση σημείου δεκαδικού σε ,
        Dim customCulture As System.Globalization.CultureInfo = CType(System.Globalization.CultureInfo.CurrentCulture.Clone(), System.Globalization.CultureInfo)
        ' Period grouping and decimal comma are set on the thread's CurrentCulture and
        ' CurrentUICulture, so they stay in effect for everything later run on this UI thread, not
        ' only for this form.
        customCulture.NumberFormat.NumberGroupSeparator = "."
        customCulture.NumberFormat.NumberDecimalSeparator = ","
        System.Threading.Thread.CurrentThread.CurrentCulture = customCulture
        System.Threading.Thread.CurrentThread.CurrentUICulture = customCulture

        'Βάλε οι φόρμες για κατασκευαστικά σχέδια να ανοίγουν έμπροστα κι αριστερά
        Dim objPoint As Drawing.Point
        Dim result As Boolean
        Try
            ' The helper fills objPoint and reports whether it applies; only then is manual
            ' placement used, and any exception leaves the designer's StartPosition in place.
            result = Class_Varius.calculateStartPosisionOfTheForm2(Me, objPoint)
            If result = True Then
                Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
                Me.Location = objPoint

            End If
        Catch ex As System.Exception

        End Try

        canDraw = False


        'Aρχικές τιμές στο combobox για την κλίμακα
        decimalDivision = 1.0
        maxLength = 500
        ' These texts must match exactly the ones compared in Button1_Click and
        ' SaveKannabosFormSettings.
        ComboBox1.Items.Add("1/10")
        ComboBox1.Items.Add("1/20")
        ComboBox1.Items.Add("1/50")
        ComboBox1.Items.Add("1/100")
        ComboBox1.Items.Add("Άλλο...")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Saved before any CAD step, so the choices persist even when connecting or picking fails
        ' below.
        SaveKannabosFormSettings()

        'Απόκρυψη της φόρμας
        Me.Hide()

        'Ρυθμίσεις πάχους κάνναβου ανάλογα με την κλίμακα
        Dim linewidth As Integer
        Dim gap As Double
        Dim lengthScale As Double
        ' Each preset sets the grid spacing in drawing units (linewidth), the gap passed to
        ' DrawKannabos, and lengthScale, the length charged per character of a coordinate label;
        ' for 1/50 these are 50, 1.0 and 0.92.
        If ComboBox1.Text = "1/10" Then
            linewidth = 10
            gap = 0.25
            lengthScale = gap * 0.88
        ElseIf ComboBox1.Text = "1/20" Then
            linewidth = 20
            gap = 0.5
            lengthScale = gap * 0.9
        ElseIf ComboBox1.Text = "1/50" Then
            linewidth = 50
            gap = 1.0
            lengthScale = gap * 0.92
        ElseIf ComboBox1.Text = "1/100" Then
            linewidth = 100
            gap = 2.0
            lengthScale = gap * 0.925

        ElseIf ComboBox1.Text = "Άλλο..." Then
            ' linewidth is an Integer, so maxLength / 10 is rounded when assigned.
            linewidth = maxLength / 10
            gap = decimalDivision
            lengthScale = decimalDivision / 1.578
        End If

        ' On a failed connection the form is shown again so the user can retry without reopening
        ' it.
        Dim statusConnection As Boolean = cadCommands.connect2Cad()
        If statusConnection = False Then
            ShowMessage("Η σύνδεση με το АutoCAD απέτυχε.Κλείστε και ανοίξτε το AutoCAD. Αποτυχημένη σύνδεση")
            Me.Show()
            Exit Sub
        End If

        'Λειτουργία CAD grid
        Dim point1(2) As Double
        Dim point2(2) As Double
        Try
            ' The configured wait, in milliseconds, is slept before each CAD request and after the
            ' last pick.
            System.Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)
            ' Each picked point is cast to a Double array read as X at index 0 and Y at index 1;
            ' any exception while picking or casting shows the form again and stops.
            point1 = CType(cadCommands.GetPoint("CAD grid τρέχει.Διαλέξτε πρώτο σημείο"), Double())
            System.Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)
            point2 = CType(cadCommands.GetCorner(point1, "Διαλέξτε δεύτερο σημείο"), Double())
            System.Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)
        Catch ex As Exception
            Me.Show()
            Exit Sub
        End Try
        ' Points sharing an X or a Y span a rectangle of zero width or height, leaving no area for
        ' grid lines.
        If point1(0) = point2(0) Or point1(1) = point2(1) Then
            ShowMessage("Ορίστε δύο διαφορετικά CAD συντεταγμένες και δοκιμάστε ξανά")
            Exit Sub
        End If

        'Υπολογισμός καννάβων
        Dim startX As Integer
        Dim endX As Integer
        Dim startY As Integer
        Dim endY As Integer
        'xStart  xEnd
        startX = CInt(Math.Min(point1(0), point2(0)))
        startX = CInt((Math.Ceiling(startX / linewidth)) * linewidth)
        endX = CInt(Math.Max(point1(0), point2(0)))
        endX = CInt((Math.Floor(endX / linewidth)) * linewidth)
        Dim max As Double
        ' max estimates the widest X label as the character count of the rounded coordinate (a
        ' minus sign counts) times lengthScale, e.g. "950" at 1/50 gives 3 × 0.92 = 2.76; if
        ' startX exceeds endX the loop does not run and max reflects startX alone.
        max = System.Math.Round(startX, 0).ToString().Length * lengthScale
        For i = startX To endX Step linewidth
            If System.Math.Round(i, 0).ToString().Length * lengthScale > max Then
                max = System.Math.Round(i, 0).ToString().Length * lengthScale
            End If
        Next
        ' A grid line closer to the picked edge than a tenth of the spacing plus the widest label
        ' is dropped by stepping one spacing inward: with a left edge of 145, startX snaps to 150,
        ' and 150 − 145 = 5 is below 5 + 2.76, so startX becomes 200.
        If startX - Math.Min(point1(0), point2(0)) < linewidth / 10 + max Then
            startX = startX + linewidth
        End If
        If Math.Max(point1(0), point2(0)) - endX < linewidth / 10 + max Then
            endX = endX - linewidth
        End If

        'yStart  yEnd
        startY = CInt(Math.Min(point1(1), point2(1)))
        startY = CInt((Math.Ceiling(startY / linewidth)) * linewidth)
        endY = CInt(Math.Max(point1(1), point2(1)))
        endY = CInt((Math.Floor(endY / linewidth)) * linewidth)
        max = System.Math.Round(startY, 0).ToString().Length * lengthScale
        For i = startY To endY Step linewidth
            If System.Math.Round(i, 0).ToString().Length * lengthScale > max Then
                max = System.Math.Round(i, 0).ToString().Length * lengthScale
            End If
        Next
        If startY - Math.Min(point1(1), point2(1)) < linewidth / 10 + max Then
            startY = startY + linewidth
        End If
        If Math.Max(point1(1), point2(1)) - endY < linewidth / 10 + max Then
            endY = endY - linewidth
        End If

        ' The picked rectangle's corners as four X,Y pairs in the order p1, (p2.X, p1.Y), p2,
        ' (p1.X, p2.Y), so consecutive pairs share a side.
        Dim pointsOfQuad(7) As Double
        pointsOfQuad(0) = point1(0)
        pointsOfQuad(1) = point1(1)
        pointsOfQuad(2) = point2(0)
        pointsOfQuad(3) = point1(1)
        pointsOfQuad(4) = point2(0)
        pointsOfQuad(5) = point2(1)
        pointsOfQuad(6) = point1(0)
        pointsOfQuad(7) = point2(1)

        Dim allIn_minCadPoint_X As Double
        Dim allIn_maxCadPoint_X As Double
        Dim allIn_minCadPoint_Y As Double
        Dim allIn_maxCadPoint_Y As Double
        ' Unsnapped bounds of the picked rectangle, passed alongside the snapped grid range.
        allIn_minCadPoint_X = Math.Min(point1(0), point2(0))
        allIn_maxCadPoint_X = Math.Max(point1(0), point2(0))
        allIn_minCadPoint_Y = Math.Min(point1(1), point2(1))
        allIn_maxCadPoint_Y = Math.Max(point1(1), point2(1))

        Dim filename As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()
        ' DrawKannabos reads this list by position, so entries must keep this exact order; the
        ' per-side flags here run line before label (line_ekso, synt_ekso, line_eso, synt_eso),
        ' unlike the settings string, which stores synt before line.
        Dim arraylist_input As New System.Collections.ArrayList
        arraylist_input.Add(filename)
        arraylist_input.Add("KANNABOS")
        arraylist_input.Add(CB_stauronima.Checked)
        arraylist_input.Add(linewidth)
        arraylist_input.Add(startX)
        arraylist_input.Add(endX)
        arraylist_input.Add(startY)
        arraylist_input.Add(endY)
        arraylist_input.Add(CB_plaisio.Checked)
        arraylist_input.Add(pointsOfQuad)
        arraylist_input.Add(cb_pano_line_ekso.Checked)
        arraylist_input.Add(cb_pano_synt_ekso.Checked)
        arraylist_input.Add(cb_pano_line_eso.Checked)
        arraylist_input.Add(cb_pano_synt_eso.Checked)

        arraylist_input.Add(cb_kato_line_ekso.Checked)
        arraylist_input.Add(cb_kato_synt_ekso.Checked)
        arraylist_input.Add(cb_kato_line_eso.Checked)
        arraylist_input.Add(cb_kato_synt_eso.Checked)

        arraylist_input.Add(cb_aristera_line_ekso.Checked)
        arraylist_input.Add(cb_aristera_synt_ekso.Checked)
        arraylist_input.Add(cb_aristera_line_eso.Checked)
        arraylist_input.Add(cb_aristera_synt_eso.Checked)

        arraylist_input.Add(cb_deksia_line_ekso.Checked)
        arraylist_input.Add(cb_deksia_synt_ekso.Checked)
        arraylist_input.Add(cb_deksia_line_eso.Checked)
        arraylist_input.Add(cb_deksia_synt_eso.Checked)

        arraylist_input.Add(allIn_minCadPoint_X)
        arraylist_input.Add(allIn_maxCadPoint_X)
        arraylist_input.Add(allIn_minCadPoint_Y)
        arraylist_input.Add(allIn_maxCadPoint_Y)
        arraylist_input.Add(gap)
        ' A False result stops here, before anything is loaded into CAD.
        Dim DllPathfound As Boolean = Class_DxfToCad.DrawKannabos(arraylist_input)
        If DllPathfound = False Then
            ShowMessage("Πρόβλημα στον σχεδίαση του κάνναβου. Απέτυχε η σχεδίαση του κάνναβου")
            Exit Sub
        End If

        System.Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)

        Try
            ' The DXF written by DrawKannabos is imported into the open drawing from the same
            ' path.
            cadCommands.LoadDxfTodWG_File(filename)
        Catch ex As Exception
            ShowMessage("Πρόβλημα στον εισαγωγή dxf σε AutoCAD. Δοκιμάστε ξανά")
            Exit Sub
        End Try

        'Update dimension αν χρειαστεί
        System.Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)
        Try
            ' Failures of the final update are ignored so the form still closes.
            cadCommands.myCadUpdate()
        Catch ex As Exception
        End Try

        ' Closing raises FormClosing and FormClosed, which set Form1 back to TopMost.
        Me.Close()
    End Sub
    Private Sub Button1_Click_1(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
    Public Sub GetKannabosFormSettings()
        Dim arr() As String
        Try
            ' The setting holds 19 fields joined by "@": for pano, kato, aristera and deksia in
            ' turn the synt_ekso, line_ekso, synt_eso and line_eso flags, then stauronima and
            ' plaisio, then the scale text; if reading or splitting throws, every flag defaults to
            ' True and the scale to 1/50.
            arr = My.Settings.KannabosFormSettings2.Split(New Char() {"@"})
        Catch ex As Exception
            arr = ("True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "1/50").Split(New Char() {"@"})
        End Try


        ' Each string becomes a Boolean through VB's implicit conversion, so the "True" and
        ' "False" text written by SaveKannabosFormSettings reads back as the same values.
        cb_pano_synt_ekso.Checked = arr(0)
        cb_pano_line_ekso.Checked = arr(1)
        cb_pano_synt_eso.Checked = arr(2)
        cb_pano_line_eso.Checked = arr(3)

        cb_kato_synt_ekso.Checked = arr(4)
        cb_kato_line_ekso.Checked = arr(5)
        cb_kato_synt_eso.Checked = arr(6)
        cb_kato_line_eso.Checked = arr(7)

        cb_aristera_synt_ekso.Checked = arr(8)
        cb_aristera_line_ekso.Checked = arr(9)
        cb_aristera_synt_eso.Checked = arr(10)
        cb_aristera_line_eso.Checked = arr(11)

        cb_deksia_synt_ekso.Checked = arr(12)
        cb_deksia_line_ekso.Checked = arr(13)
        cb_deksia_synt_eso.Checked = arr(14)
        cb_deksia_line_eso.Checked = arr(15)

        CB_stauronima.Checked = arr(16)
        CB_plaisio.Checked = arr(17)

        ' Only a preset or 1/50 is ever saved, so restoring the text never selects the custom
        ' entry and never opens the custom dialog from here.
        ComboBox1.Text = arr(18)
    End Sub
    Public Sub SaveKannabosFormSettings()
        Dim str_save As String
        Dim str_value As String
        Try
            ' Concatenating a Boolean with "@" writes "True" or "False"; the field order must
            ' match the indexes read in GetKannabosFormSettings.
            str_save = cb_pano_synt_ekso.Checked & "@" & cb_pano_line_ekso.Checked & "@" & cb_pano_synt_eso.Checked & "@" & cb_pano_line_eso.Checked & "@" & cb_kato_synt_ekso.Checked & "@" & cb_kato_line_ekso.Checked & "@" & cb_kato_synt_eso.Checked & "@" & cb_kato_line_eso.Checked & "@" & cb_aristera_synt_ekso.Checked & "@" & cb_aristera_line_ekso.Checked & "@" & cb_aristera_synt_eso.Checked & "@" & cb_aristera_line_eso.Checked & "@" & cb_deksia_synt_ekso.Checked & "@" & cb_deksia_line_ekso.Checked & "@" & cb_deksia_synt_eso.Checked & "@" & cb_deksia_line_eso.Checked & "@" & CB_stauronima.Checked & "@" & CB_plaisio.Checked
            ' Any text other than the four presets is stored as 1/50; the custom spacing values
            ' are not part of this string.
            If ComboBox1.Text = "1/10" Or ComboBox1.Text = "1/20" Or ComboBox1.Text = "1/50" Or ComboBox1.Text = "1/100" Then
                str_value = ComboBox1.Text
            Else
                str_value = "1/50"
            End If

            str_save = str_save + "@" + str_value
        Catch ex As Exception
            str_save = "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "True" & "@" & "1/50"
        End Try


        My.Settings.KannabosFormSettings2 = str_save
        ' Written to the user settings so the next Shown restores these choices.
        My.Settings.Save()
    End Sub
    Private Sub Form_kannabos2_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Restored in Shown, after Load has filled the scale list, so setting ComboBox1.Text can
        ' match a preset item.
        GetKannabosFormSettings()

        canDraw = True

        ' One repaint with the restored choices, since canDraw blocked repaint requests while they
        ' were being set.
        PB_Canvas.Invalidate()
    End Sub

    Private Sub PB_Canvas_Paint(sender As Object, e As PaintEventArgs) Handles PB_Canvas.Paint
        ' The preview uses fixed pixel coordinates: the frame spans X 50–450 and Y 50–350, top and
        ' bottom ticks sit at X 150 and 350, left and right ticks at Y 150 and 250, each 15 pixels
        ' long.
        Dim MyPen As Pen = New Pen(Color.Black, 1)
        Dim font As System.Drawing.Font = New System.Drawing.Font("Arial", 8.0)
        Dim elengxosPanoSynt As StringFormat = New StringFormat()
        Dim elengxosKatoSynt As StringFormat = New StringFormat()
        Dim elengxosAristera_DeksiaSynt As StringFormat = New StringFormat()
        Dim elengxosAristera_DeksiaSynt2 As StringFormat = New StringFormat()
        ' Far alignment makes text end at the given point and Near makes it start there; with
        ' DirectionVertical this applies along Y, so labels above the top edge end at Y 35 and
        ' those below the bottom edge start at Y 365.
        elengxosPanoSynt.Alignment = StringAlignment.Far
        elengxosKatoSynt.FormatFlags = StringFormatFlags.DirectionVertical
        elengxosKatoSynt.Alignment = StringAlignment.Near
        elengxosAristera_DeksiaSynt.FormatFlags = StringFormatFlags.DirectionVertical
        elengxosAristera_DeksiaSynt.Alignment = StringAlignment.Far
        elengxosAristera_DeksiaSynt2.Alignment = StringAlignment.Near


        If CB_plaisio.Checked = True Then
            e.Graphics.DrawLine(MyPen, 50, 50, 450, 50)
            e.Graphics.DrawLine(MyPen, 450, 50, 450, 350)
            e.Graphics.DrawLine(MyPen, 450, 350, 50, 350)
            e.Graphics.DrawLine(MyPen, 50, 350, 50, 50)
        End If

        'ΑRISTERA 
        If cb_aristera_line_ekso.Checked = True Then
            ' The _ekso ticks run from the frame edge outward (X 50 to 35) and the _eso ticks
            ' inward (X 50 to 65); the other three sides mirror this about their own edge.
            e.Graphics.DrawLine(MyPen, 50, 150, 35, 150)
            e.Graphics.DrawLine(MyPen, 50, 250, 35, 250)
        End If
        If cb_aristera_synt_ekso.Checked = True Then
            ' Drawn at Y 143, seven pixels above the tick at 150; the letter labels on the top and
            ' bottom edges use X 143 and 343 in the same way.
            e.Graphics.DrawString("1", font, Brushes.Black, 35, 143, elengxosPanoSynt)
            e.Graphics.DrawString("2", font, Brushes.Black, 35, 243, elengxosPanoSynt)
        End If
        If cb_aristera_line_eso.Checked = True Then
            e.Graphics.DrawLine(MyPen, 50, 150, 65, 150)
            e.Graphics.DrawLine(MyPen, 50, 250, 65, 250)
        End If
        If cb_aristera_synt_eso.Checked = True Then
            e.Graphics.DrawString("1", font, Brushes.Black, 65, 143, elengxosAristera_DeksiaSynt2)
            e.Graphics.DrawString("2", font, Brushes.Black, 65, 243, elengxosAristera_DeksiaSynt2)
        End If

        'ΚΑΤΩ 
        If cb_kato_line_ekso.Checked = True Then
            e.Graphics.DrawLine(MyPen, 150, 350, 150, 365)
            e.Graphics.DrawLine(MyPen, 350, 350, 350, 365)
        End If
        If cb_kato_synt_ekso.Checked = True Then
            e.Graphics.DrawString("Α", font, Brushes.Black, 143, 365, elengxosKatoSynt)
            e.Graphics.DrawString("Β", font, Brushes.Black, 343, 365, elengxosKatoSynt)
        End If
        If cb_kato_line_eso.Checked = True Then
            e.Graphics.DrawLine(MyPen, 150, 350, 150, 335)
            e.Graphics.DrawLine(MyPen, 350, 350, 350, 335)
        End If
        If cb_kato_synt_eso.Checked = True Then
            e.Graphics.DrawString("Α", font, Brushes.Black, 143, 335, elengxosAristera_DeksiaSynt)
            e.Graphics.DrawString("Β", font, Brushes.Black, 343, 335, elengxosAristera_DeksiaSynt)
        End If

        'ΠΑΝΩ 
        If cb_pano_line_ekso.Checked = True Then
            e.Graphics.DrawLine(MyPen, 150, 50, 150, 35)
            e.Graphics.DrawLine(MyPen, 350, 50, 350, 35)
        End If
        If cb_pano_synt_ekso.Checked = True Then
            e.Graphics.DrawString("Α", font, Brushes.Black, 143, 35, elengxosAristera_DeksiaSynt)
            e.Graphics.DrawString("Β", font, Brushes.Black, 343, 35, elengxosAristera_DeksiaSynt)
        End If
        If cb_pano_line_eso.Checked = True Then
            e.Graphics.DrawLine(MyPen, 150, 50, 150, 65)
            e.Graphics.DrawLine(MyPen, 350, 50, 350, 65)
        End If
        If cb_pano_synt_eso.Checked = True Then
            e.Graphics.DrawString("Α", font, Brushes.Black, 143, 65, elengxosKatoSynt)
            e.Graphics.DrawString("Β", font, Brushes.Black, 343, 65, elengxosKatoSynt)
        End If

        'ΔΕΞΙΑ
        If cb_deksia_line_ekso.Checked = True Then
            e.Graphics.DrawLine(MyPen, 450, 150, 465, 150)
            e.Graphics.DrawLine(MyPen, 450, 250, 465, 250)
        End If
        If cb_deksia_synt_ekso.Checked = True Then
            e.Graphics.DrawString("1", font, Brushes.Black, 465, 143, elengxosAristera_DeksiaSynt2)
            e.Graphics.DrawString("2", font, Brushes.Black, 465, 243, elengxosAristera_DeksiaSynt2)
        End If
        If cb_deksia_line_eso.Checked = True Then
            e.Graphics.DrawLine(MyPen, 450, 150, 435, 150)
            e.Graphics.DrawLine(MyPen, 450, 250, 435, 250)
        End If
        If cb_deksia_synt_eso.Checked = True Then
            e.Graphics.DrawString("1", font, Brushes.Black, 435, 143, elengxosPanoSynt)
            e.Graphics.DrawString("2", font, Brushes.Black, 435, 243, elengxosPanoSynt)
        End If

        'Σταυρονήμα
        If CB_stauronima.Checked = True Then
            ' Crosses mark the four interior tick intersections (150,150), (350,150), (150,250)
            ' and (350,250), each with 15-pixel arms, since 450 − 100 = 350 and 350 − 100 = 250.
            e.Graphics.DrawLine(MyPen, 150 - 15, 150, 150 + 15, 150)
            e.Graphics.DrawLine(MyPen, 450 - 115, 150, 450 - 85, 150)
            e.Graphics.DrawLine(MyPen, 150, 150 - 15, 150, 150 + 15)
            e.Graphics.DrawLine(MyPen, 450 - 100, 150 - 15, 450 - 100, 150 + 15)

            e.Graphics.DrawLine(MyPen, 150 - 15, 350 - 100, 150 + 15, 350 - 100)
            e.Graphics.DrawLine(MyPen, 450 - 115, 350 - 100, 450 - 85, 350 - 100)
            e.Graphics.DrawLine(MyPen, 150, 350 - 115, 150, 350 - 85)
            e.Graphics.DrawLine(MyPen, 450 - 100, 350 - 115, 450 - 100, 350 - 85)
        End If

        ' A new pen, font and four string formats are created on every paint, so each is disposed
        ' here before the handler returns.
        MyPen.Dispose()
        font.Dispose()
        elengxosPanoSynt.Dispose()
        elengxosKatoSynt.Dispose()
        elengxosAristera_DeksiaSynt.Dispose()
        elengxosAristera_DeksiaSynt2.Dispose()
    End Sub

    ''' <summary>
    ''' Every checkbox handler below follows this pattern, repainting the preview only once canDraw
    ''' is set.
    ''' </summary>
    Private Sub CB_stauronima_CheckedChanged(sender As Object, e As EventArgs) Handles CB_stauronima.CheckedChanged
        If canDraw = True Then
            PB_Canvas.Invalidate()
        End If
    End Sub

    Private Sub CB_plaisio_CheckedChanged(sender As Object, e As EventArgs) Handles CB_plaisio.CheckedChanged
        If canDraw = True Then
            PB_Canvas.Invalidate()
        End If
    End Sub

    Private Sub GroupBox4_Enter(sender As Object, e As EventArgs) Handles GroupBox4.Enter

    End Sub

    Private Sub cb_pano_synt_ekso_CheckedChanged(sender As Object, e As EventArgs) Handles cb_pano_synt_ekso.CheckedChanged
        If canDraw = True Then
            PB_Canvas.Invalidate()
        End If
    End Sub

    Private Sub cb_pano_line_eso_CheckedChanged(sender As Object, e As EventArgs) Handles cb_pano_line_eso.CheckedChanged
        If canDraw = True Then
            PB_Canvas.Invalidate()
        End If
    End Sub

    Private Sub cb_pano_line_ekso_CheckedChanged(sender As Object, e As EventArgs) Handles cb_pano_line_ekso.CheckedChanged
        If canDraw = True Then
            PB_Canvas.Invalidate()
        End If
    End Sub

    Private Sub cb_pano_synt_eso_CheckedChanged(sender As Object, e As EventArgs) Handles cb_pano_synt_eso.CheckedChanged
        If canDraw = True Then
            PB_Canvas.Invalidate()
        End If
    End Sub

    Private Sub cb_kato_synt_ekso_CheckedChanged(sender As Object, e As EventArgs) Handles cb_kato_synt_ekso.CheckedChanged
        If canDraw = True Then
            PB_Canvas.Invalidate()
        End If
    End Sub

    Private Sub cb_kato_line_ekso_CheckedChanged(sender As Object, e As EventArgs) Handles cb_kato_line_ekso.CheckedChanged
        If canDraw = True Then
            PB_Canvas.Invalidate()
        End If
    End Sub

    Private Sub cb_kato_synt_eso_CheckedChanged(sender As Object, e As EventArgs) Handles cb_kato_synt_eso.CheckedChanged
        If canDraw = True Then
            PB_Canvas.Invalidate()
        End If
    End Sub

    Private Sub cb_kato_line_eso_CheckedChanged(sender As Object, e As EventArgs) Handles cb_kato_line_eso.CheckedChanged
        If canDraw = True Then
            PB_Canvas.Invalidate()
        End If
    End Sub

    Private Sub cb_aristera_synt_ekso_CheckedChanged(sender As Object, e As EventArgs) Handles cb_aristera_synt_ekso.CheckedChanged
        If canDraw = True Then
            PB_Canvas.Invalidate()
        End If
    End Sub

    Private Sub cb_aristera_line_ekso_CheckedChanged(sender As Object, e As EventArgs) Handles cb_aristera_line_ekso.CheckedChanged
        If canDraw = True Then
            PB_Canvas.Invalidate()
        End If
    End Sub

    Private Sub cb_aristera_synt_eso_CheckedChanged(sender As Object, e As EventArgs) Handles cb_aristera_synt_eso.CheckedChanged
        If canDraw = True Then
            PB_Canvas.Invalidate()
        End If
    End Sub

    Private Sub cb_aristera_line_eso_CheckedChanged(sender As Object, e As EventArgs) Handles cb_aristera_line_eso.CheckedChanged
        If canDraw = True Then
            PB_Canvas.Invalidate()
        End If
    End Sub

    Private Sub cb_deksia_synt_ekso_CheckedChanged(sender As Object, e As EventArgs) Handles cb_deksia_synt_ekso.CheckedChanged
        If canDraw = True Then
            PB_Canvas.Invalidate()
        End If
    End Sub

    Private Sub cb_deksia_line_ekso_CheckedChanged(sender As Object, e As EventArgs) Handles cb_deksia_line_ekso.CheckedChanged
        If canDraw = True Then
            PB_Canvas.Invalidate()
        End If
    End Sub

    Private Sub cb_deksia_synt_eso_CheckedChanged(sender As Object, e As EventArgs) Handles cb_deksia_synt_eso.CheckedChanged
        If canDraw = True Then
            PB_Canvas.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Last of the sixteen per-side checkboxes; each one drives a single branch of PB_Canvas_Paint.
    ''' </summary>
    Private Sub cb_deksia_line_eso_CheckedChanged(sender As Object, e As EventArgs) Handles cb_deksia_line_eso.CheckedChanged
        If canDraw = True Then
            PB_Canvas.Invalidate()
        End If
    End Sub
End Class
