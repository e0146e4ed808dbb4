' Handles the main form's menu and toolbar clicks. Most handlers open a dialog or tool window, and
' several first check Protector.eWVHxdvdya. The CAD handlers read a Boolean property of
' cadCommands by name through CallByName and show unsupportedVersionMessage when it is False.
' LoadTriangles sets CurrentFile and refills Topography.Calc.Triangles from a comma-separated
' file; OpenIsoipsis refuses to run while CurrentFile is empty. RotatedPoint reads three points
' from the CAD side, builds a point perpendicular to the second-to-third direction at the first
' point's distance, and sends it back.
Imports System.IO
Imports System.Threading
Imports System.Math

Partial Public Class Form1
Inherits Form

    ''' <summary>
    ''' When Protector.eWVHxdvdya(620) returns False nothing happens; otherwise the first open form
    ''' whose Name equals the string from Protector.ekyHrWWdEQ(140034) is moved to a position beside
    ''' this form.
    ''' </summary>
    Private Sub PositionOpenForm_Click(sender As Object, e As EventArgs)
        If Not Protector.eWVHxdvdya(620) Then Return

        For Each ff As Form In Application.OpenForms

            If ff.Name = Protector.ekyHrWWdEQ(140034) Then
                Try


                    Dim gluedLocation As Point
                    ' The helper reports through its return value whether a glued position exists
                    ' and fills gluedLocation by reference; the form is moved only when it returns
                    ' True.
                    Dim positionFound As Boolean = Class_Varius.calculateStartPosisionOfTheFormGlueToForm1(ff, gluedLocation)

                    If positionFound Then

                        ' Manual start position makes the form use the assigned Location instead
                        ' of a position chosen by Windows.
                        ff.StartPosition = FormStartPosition.Manual
                        ff.Location = gluedLocation

                    End If


                Catch ex As Exception
                End Try

                ' Only the first matching form is handled; if the helper throws, the exception is
                ' swallowed and the form stays where it was.
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Opens the property details form modally, exactly as PropertyDetails2_Click does.
    ''' </summary>
    Private Sub PropertyDetails_Click(sender As Object, e As EventArgs)

        Dim f As Form_stixia_idioktisias
        f = New Form_stixia_idioktisias
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the grid form is closed; DrawGrid2_Click does the same with
    ''' Form_kannabos2.
    ''' </summary>
    Private Sub DrawGrid_Click(sender As Object, e As EventArgs)
        Dim f As Form_kannabos
        f = New Form_kannabos

        f.ShowDialog()
        f.BringToFront()
    End Sub

    ''' <summary>
    ''' Modal point import; an error while creating or showing the form is swallowed, so the click
    ''' simply has no visible effect.
    ''' </summary>
    Private Sub ImportPoints_Click(sender As Object, e As EventArgs)
        Try
            Dim f As Form_import_points
            f = New Form_import_points
            f.ShowDialog()
        Catch ex As Exception
        End Try


    End Sub

    Private Sub ExportPoints_Click(sender As Object, e As EventArgs)
        Try
            Dim f As Form_export_points
            f = New Form_export_points
            f.ShowDialog()
        Catch ex As Exception
        End Try


    End Sub

    Private Sub ToolStrip_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs)

    End Sub

    Private Sub EmptyClick01(sender As Object, e As EventArgs)
    End Sub

    Private Sub EmptyMouse01(sender As Object, e As MouseEventArgs)
    End Sub


    Private Sub EmptyClick02(sender As Object, e As EventArgs)

    End Sub

    Private Sub EmptyClick03(sender As Object, e As EventArgs)
    End Sub

    Private Sub EmptyClick04(sender As Object, e As EventArgs)
    End Sub

    Private Sub EmptyClick05(sender As Object, e As EventArgs)
    End Sub

    Private Sub EmptyClick06(sender As Object, e As EventArgs)
    End Sub

    Private Sub EmptyClick07(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Raises this main form above its sibling windows on the mouse event; BringToFrontMouse02 does
    ''' the same.
    ''' </summary>
    Private Sub BringToFrontMouse01(sender As Object, e As MouseEventArgs)
        Me.BringToFront()
    End Sub

    Private Sub BringToFrontMouse02(sender As Object, e As MouseEventArgs)
        Me.BringToFront()
    End Sub

    Private Sub EmptyClick08(sender As Object, e As EventArgs)
    End Sub

    Private Sub EmptyClick09(sender As Object, e As EventArgs)
    End Sub

    Private Sub EmptyClick10(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Shown modelessly and without checking OpenForms, so each click opens another instance.
    ''' </summary>
    Private Sub OpenAnagrafiIspometron_Click(sender As Object, e As EventArgs)
        Dim f As Form_anagrafi_ispometron_NEW
        f = New Form_anagrafi_ispometron_NEW
        f.Show()
    End Sub

    Private Sub EmptyClick11(sender As Object, e As EventArgs)
    End Sub

    Private Sub OpenIsoipsis_Click(sender As Object, e As EventArgs)

        Try
            ' CurrentFile is set by LoadTriangles_Click; with no file loaded the user gets a
            ' message and no window opens.
            If CurrentFile = "" Then
                ShowMessage(Protector.ekyHrWWdEQ(140058), "")
                Return
            End If

            ' If Show fails, the handler returns quietly and the half-built window is never
            ' displayed.
            Dim f As isoipsis = New isoipsis()
            Try
                f.Show()
            Catch ex As Exception
                Return
            End Try

        Catch ex As Exception
        End Try
    End Sub

    Private Sub EmptyClick12(sender As Object, e As EventArgs)
    End Sub

    Private Sub EmptyClick13(sender As Object, e As EventArgs)
    End Sub

    Private Sub EmptyMouse02(sender As Object, e As MouseEventArgs)

    End Sub

    Private Sub EmptyClick14(sender As Object, e As EventArgs)

    End Sub

    Private Sub EmptyClick15(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Modeless Form_addText_2 with no duplicate check; ShowImportTextDialog_Click opens the same
    ''' form modally, and AddText_Click opens it only if none is open.
    ''' </summary>
    Private Sub ShowImportText_Click(sender As Object, e As EventArgs)
        Dim f As Form_addText_2
        f = New Form_addText_2
        f.Show()
    End Sub

    Private Sub ShowImportTextDialog_Click(sender As Object, e As EventArgs)
        Try
            Dim f As Form_addText_2
            f = New Form_addText_2
            f.ShowDialog()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub EmptyClick16(sender As Object, e As EventArgs)
    End Sub

    Private Sub EmptyClick17(sender As Object, e As EventArgs)
    End Sub

    Private Sub CoordinateConverter_Click(sender As Object, e As EventArgs)
        Try
            Dim f As Form_xomatismoi
            f = New Form_xomatismoi
            f.ShowDialog()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub LoadTriangles_Click(sender As Object, e As EventArgs)

        ' This gate has the opposite sense from the others: loading is skipped when
        ' Protector.eWVHxdvdya(624) returns True.
        If Protector.eWVHxdvdya(624) Then Return

        Try

            ' Clearing the name first lets a cancelled dialog leave it empty, so the check below
            ' returns instead of reloading the previous selection.
            OpenFileDialog1.FileName = ""

            OpenFileDialog1.Title = Protector.ekyHrWWdEQ(140118)
            OpenFileDialog1.Filter = Protector.ekyHrWWdEQ(140168)
            OpenFileDialog1.ShowDialog(Me)
            Try

                If OpenFileDialog1.FileName = "" Then Return

                ' CurrentFile is assigned before parsing, so it stays set even if a later line
                ' fails to parse.
                CurrentFile = OpenFileDialog1.FileName

                ' The old triangles are dropped before reading; a parse error partway through
                ' leaves only the triangles read up to that point.
                Topography.Calc.Triangles.Clear()
                Dim f As StreamReader
                f = New StreamReader(CurrentFile)

                Dim c As Topography.Calc.Triangle

                ' Peek returns -1 at end of stream, so every line up to the end is read.
                While f.Peek > -1
                    Dim v As String
                    v = f.ReadLine
                    Dim s() As String
                    ' Each line needs at least nine comma-separated numbers (X, Y, Z of P1, P2 and
                    ' P3) with "." as the decimal mark. For example, "0,0,10,5,0,12,0,5,11" gives
                    ' P1 (0,0,10), P2 (5,0,12) and P3 (0,5,11). Fields past the ninth are ignored.
                    ' Fewer fields or a non-number throws, and the catch below shows a message.
                    s = v.Split(",")

                    c.P1.X = Double.Parse(s(0), Globalization.CultureInfo.InvariantCulture)
                    c.P1.Y = Double.Parse(s(1), Globalization.CultureInfo.InvariantCulture)
                    c.P1.Z = Double.Parse(s(2), Globalization.CultureInfo.InvariantCulture)

                    c.P2.X = Double.Parse(s(3), Globalization.CultureInfo.InvariantCulture)
                    c.P2.Y = Double.Parse(s(4), Globalization.CultureInfo.InvariantCulture)
                    c.P2.Z = Double.Parse(s(5), Globalization.CultureInfo.InvariantCulture)

                    c.P3.X = Double.Parse(s(6), Globalization.CultureInfo.InvariantCulture)
                    c.P3.Y = Double.Parse(s(7), Globalization.CultureInfo.InvariantCulture)
                    c.P3.Z = Double.Parse(s(8), Globalization.CultureInfo.InvariantCulture)

                    Topography.Calc.Triangles.Add(c)


                End While

                f.Dispose()

            Catch ex As Exception
                MsgBox(Protector.ekyHrWWdEQ(140260))
            End Try

        Catch ex As Exception
        End Try

    End Sub

    Private Sub EmptyClick18(sender As Object, e As EventArgs)
    End Sub

    Private Sub EmptyClick19(sender As Object, e As EventArgs)
    End Sub

    Private Sub EmptyClick20(sender As Object, e As EventArgs)
    End Sub

    Private Sub EmptyClick21(sender As Object, e As EventArgs)
    End Sub

    Private Sub CheckConnection_Click(sender As Object, e As EventArgs)
        Dim connected As Boolean
        ' The connection result is shown as the Boolean itself, True or False, in a message box.
        connected = cadCommands.connect2Cad()
        MsgBox(connected)
    End Sub

    Private Sub EmptyClick22(sender As Object, e As EventArgs)
    End Sub

    Private Sub About_Click(sender As Object, e As EventArgs)
        Try
            Dim f As Form_about

            f = New Form_about
            f.ShowDialog()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Registration_Click(sender As Object, e As EventArgs)
        Try
            Dim f As Form_registration_2
            f = New Form_registration_2
            f.ShowDialog()

        Catch ex As Exception
        End Try

    End Sub

    Private Sub EmptyClick23(sender As Object, e As EventArgs)
    End Sub

    Private Sub ToolStripButton1_Clicked(sender As Object, e As EventArgs) Handles ToolStripButton1.Click

    End Sub

    Private Sub ImportPoints2_Click(sender As Object, e As EventArgs) Handles ΕισαγωγήΣημείωνToolStripMenuItem1.Click
        Try
            Dim f As Form_import_points
            f = New Form_import_points
            f.ShowDialog()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ExportPoints2_Click(sender As Object, e As EventArgs) Handles ΕξαγωγήΣημείωνToolStripMenuItem1.Click

    End Sub

    Private Sub PropertyDetails2_Click(sender As Object, e As EventArgs) Handles ΣτοιχείαΙδιοκτησίαςToolStripMenuItem1.Click
        Dim f As Form_stixia_idioktisias
        f = New Form_stixia_idioktisias
        f.ShowDialog()
    End Sub

    Private Sub DrawGrid2_Click(sender As Object, e As EventArgs) Handles ΣχεδίασηΚαννάβουToolStripMenuItem1.Click
        Dim f As Form_kannabos2
        f = New Form_kannabos2

        f.ShowDialog()
        f.BringToFront()
    End Sub

    Private Sub RunCadCommand_Click(sender As Object, e As EventArgs)


        ' The capability property and the command are both looked up by name on cadCommands. When
        ' the property is False, a message appears and Me.Show redisplays the main form before
        ' returning.
        If Not Protector.eWVHxdvdya(628) Then Return

        Dim ce As Boolean
        ce = CallByName(cadCommands, Protector.ekyHrWWdEQ(140336), CallType.Get)
        If Not ce Then

            ShowMessage(unsupportedVersionMessage, "")
            Me.Show()
            Return
        End If

        Try
            CallByName(cadCommands, Protector.ekyHrWWdEQ(140362), CallType.Method)
        Catch ex As Exception

            ' Any exception from the CAD command is replaced by a single fixed message.
            ShowMessage(Protector.ekyHrWWdEQ(140390), "")

        End Try
    End Sub

    Private Sub AddText_Click(sender As Object, e As EventArgs)

        Try

            Dim ce As Boolean
            ' Same capability check as the other CAD handlers, but with no Protector gate and no
            ' Me.Show.
            ce = CallByName(cadCommands, Protector.ekyHrWWdEQ(140446), CallType.Get)
            If Not ce Then

                ShowMessage(unsupportedVersionMessage, "")
                Return
            End If
            ' A new text window is created only when no Form_addText_2 is already open.
            Dim f As Boolean = Application.OpenForms().OfType(Of Form_addText_2).Any

            If Not f Then


                Dim pa As Form_addText_2

                pa = New Form_addText_2()
                pa.Show()
            End If


        Catch ex As Exception
        End Try
    End Sub

    Private Sub ExportCadList_Click(sender As Object, e As EventArgs)

        ' Reads a list of strings from cadCommands by name, writes them one per line to a
        ' user-chosen file, then opens that file. An empty list writes nothing and opens nothing.
        If Not Protector.eWVHxdvdya(632) Then Return


        Dim ce As Boolean
        ce = CallByName(cadCommands, Protector.ekyHrWWdEQ(140472), CallType.Get)
        If Not ce Then

            ShowMessage(unsupportedVersionMessage, "")
            Me.Show()
            Return
        End If

        Try
            Dim f As List(Of String)
            f = New List(Of String)

            f = CallByName(cadCommands, Protector.ekyHrWWdEQ(140498), CallType.Get)

            If f.Count > 0 Then
                Dim line As String
                line = ""

                SaveFileDialog1.Title = Protector.ekyHrWWdEQ(140538)
                SaveFileDialog1.Filter = Protector.ekyHrWWdEQ(140586)
                ' Cancelling the save dialog returns before a writer exists, so no file is created
                ' or touched.
                If SaveFileDialog1.ShowDialog(Me) <> DialogResult.OK Then Return
                Dim p As StreamWriter


                ' The False argument makes the writer overwrite an existing file instead of
                ' appending to it.
                p = New StreamWriter(SaveFileDialog1.FileName, False)
                Try

                    If SaveFileDialog1.FileName <> "" Then


                        For i As Integer = 0 To f.Count - 1

                            p.WriteLine(f(i))
                        Next
                    End If


                    p.Close()
                Catch ex As Exception
                    ' On a write error a message is shown and the writer is still closed, so the
                    ' file is not left locked.
                    MsgBox(Protector.ekyHrWWdEQ(140678))
                    p.Close()
                End Try


            End If
            Try

                ' The pause runs even when the list was empty; the file is opened only when lines
                ' were actually written.
                Thread.Sleep(timeWaitOrderExecute)


                ' Process.Start with a file path opens the file in the program registered for its
                ' extension.
                If f.Count > 0 Then System.Diagnostics.Process.Start(SaveFileDialog1.FileName)
            Catch ex As Exception
            End Try

        Catch ex As Exception
            ' Any failure in the outer block, such as the list property throwing, calls a
            ' cadCommands method by name with a fixed string argument.
            CallByName(cadCommands, Protector.ekyHrWWdEQ(140752), CallType.Method, Protector.ekyHrWWdEQ(140768))
        End Try
    End Sub

    Private Sub RotatedPoint_Click(sender As Object, e As EventArgs)

        ' As in LoadTriangles_Click, the handler stops when Protector.eWVHxdvdya(636) returns
        ' True.
        If Protector.eWVHxdvdya(636) Then Return

        Try
            Dim ce As Boolean
            ce = CallByName(cadCommands, Protector.ekyHrWWdEQ(140816), CallType.Get)
            If Not ce Then

                ShowMessage(unsupportedVersionMessage, "")
                Me.Show()
                Return
            End If

            Dim dhmiourgia_metavlitis1 As Double

            Dim dhmiourgia_metavlitis2 As Double

            ' dhmiourgia 3 syntetagmenon simeion

            Dim c4() As Double
            ' Three points are requested in order. The second request receives c4 and the third
            ' receives c5, each followed by a pause of timeWaitOrderExecute. Only the X and Y
            ' elements are used below.
            c4 = CallByName(cadCommands, Protector.ekyHrWWdEQ(140842), CallType.Get, Protector.ekyHrWWdEQ(140862))

            Thread.Sleep(timeWaitOrderExecute)

            Dim c5() As Double
            c5 = CallByName(cadCommands, Protector.ekyHrWWdEQ(140916), CallType.Get, Protector.ekyHrWWdEQ(140938), c4)

            Thread.Sleep(timeWaitOrderExecute)

            Dim c6() As Double
            c6 = CallByName(cadCommands, Protector.ekyHrWWdEQ(140996), CallType.Get, Protector.ekyHrWWdEQ(141018), c5)


            Dim dhmiourgia_metavlitis_xa As Double


            Dim dhmiourgia_metavlitis_xb As Double
            Dim dhmiourgia_metavlitis_hmitonou_A_c4 As Double


            Dim dimiourgia_metv_hmitonou_c4_A As Double

            ' Vector from c5 to c4 in xa/xb, and vector from c5 to c6 in the two hmitonou
            ' variables.
            dhmiourgia_metavlitis_xa = c4(0) - c5(0)
            dhmiourgia_metavlitis_xb = c4(1) - c5(1)

            dhmiourgia_metavlitis_hmitonou_A_c4 = c6(0) - c5(0)
            dimiourgia_metv_hmitonou_c4_A = c6(1) - c5(1)

            Dim dhmios_c4 As PointPtr
            Dim dhmios_c5 As PointPtr
            Dim dhmios_c6 As PointPtr
            dhmios_c4.X = c4(0)
            dhmios_c4.Y = c4(1)

            dhmios_c5.X = c5(0)
            dhmios_c5.Y = c5(1)

            dhmios_c6.X = c6(0)
            dhmios_c6.Y = c6(1)

            dhmiourgia_metavlitis1 = Math.Atan2(dhmiourgia_metavlitis_xb, dhmiourgia_metavlitis_xa)

            If dhmiourgia_metavlitis1 < 0 Then
                dhmiourgia_metavlitis1 = dhmiourgia_metavlitis1 + (2 * PI)
            End If


            ' Angle of c5→c6, measured counter-clockwise from the X axis and brought into [0, 2π).
            ' For example, c5 = (0,0) and c6 = (0,1) give π/2.
            dhmiourgia_metavlitis2 = Math.Atan2(dimiourgia_metv_hmitonou_c4_A, dhmiourgia_metavlitis_hmitonou_A_c4)


            If dhmiourgia_metavlitis2 < 0 Then
                dhmiourgia_metavlitis2 = dhmiourgia_metavlitis2 + 2 * PI
            End If

            Dim dhmiourgiaTheseon As Boolean

            ' The side of the perpendicular depends on GeometryUtils.IsClockwise for c5, c6, c4 in
            ' that order: +90° when it returns False, −90° when it returns True.
            dhmiourgiaTheseon = Not GeometryUtils.IsClockwise(dhmios_c5, dhmios_c6, dhmios_c4)

            Dim kino_xeri_deksi As Double
            Dim kino_xeri_aristero As Double

            If dhmiourgiaTheseon = True Then

                kino_xeri_deksi = (dhmiourgia_metavlitis2 + (90 * PI / 180))
            Else
                kino_xeri_deksi = dhmiourgia_metavlitis2 - (90 * PI / 180)
            End If


            ' Wraps the turned angle back into [0, 2π]; a single correction each way is enough
            ' because it started within [0, 2π) ± π/2.
            If kino_xeri_deksi < 0 Then kino_xeri_deksi = (2 * PI) + kino_xeri_deksi

            If kino_xeri_deksi > 2 * PI Then
                kino_xeri_deksi = kino_xeri_deksi - 2 * PI
            End If

            ' 2π − (a − π/2) equals π/2 − a plus a full turn, which converts a math angle into one
            ' measured clockwise from the Y axis. That is why Sin gives the X offset and Cos the Y
            ' offset below. Starting in [0, 2π], the result lies in [π/2, 5π/2], so one
            ' subtraction brings it within 2π.
            kino_xeri_aristero = 2 * PI - (kino_xeri_deksi - PI / 2)

            If kino_xeri_aristero > (2 * PI) Then
                kino_xeri_aristero = kino_xeri_aristero - (2 * PI)

            End If
            If kino_xeri_aristero > (2 * PI) Then kino_xeri_aristero = kino_xeri_aristero - (2 * PI)


            ' The new point lies at the c4–c5 distance from c5. Worked case: c5 (0,0), c6 (0,1),
            ' distance 1. With +90° the angle π becomes 3π/2, giving c7 (−1, 0). With −90° it
            ' becomes 0, then 5π/2 wraps to π/2, giving c7 (1, 0).
            Dim aisthitirio_metakinicotita As Double = GeometryMath.Distance(dhmios_c4.X, dhmios_c4.Y, dhmios_c5.X, dhmios_c5.Y)

            ' c7 has three elements; only X and Y are set, so the Z element stays 0.
            Dim c7(2) As Double


            c7(0) = dhmios_c5.X + aisthitirio_metakinicotita * Sin(kino_xeri_aristero)
            c7(1) = dhmios_c5.Y + aisthitirio_metakinicotita * Cos(kino_xeri_aristero)


            Thread.Sleep(timeWaitOrderExecute)

            ' Sends the new point c7 and the base point c5 to a cadCommands method named by the
            ' Protector string; any exception in this handler is swallowed.
            CallByName(cadCommands, Protector.ekyHrWWdEQ(141072), CallType.Method, c7, c5)


        Catch ex As Exception
        End Try
    End Sub

End Class
