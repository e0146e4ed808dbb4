Imports System.IO
Imports lorlefen.CadastralTools.CadastralHelpers
Imports Lorlefen.Class_DxfToCad

Public Class Form_stixia_idioktisias

    ''' <summary>
    ''' Set True by epilogiPolaplonIdioktision3 when a pass ends by a failed connection, an empty or
    ''' cancelling status, no polygon, or an exception; the Button1 loops read it after each pass
    ''' and skip Form_SelectAnotherOrio when it is True. The single-boundary branch of Button1 also
    ''' reuses it as the stop flag of its CheckBox6 tagging loop.
    ''' </summary>
    Dim BrakeTheProgram As Boolean

    ''' <summary>
    ''' Runs one pass of the multi-parcel mode: saves the heading, has cadCommands return a
    ''' polyline's vertices, drops repeated vertices, orients and optionally rotates the ring,
    ''' labels each vertex, then hands the options to stoixiaIdioktiasPolaplonIdioktision, whose DXF
    ''' is then loaded into the drawing. Unlike the single-boundary branch of Button1, labels come
    ''' from adParcelPointList and the shared counter iarithmisi, which both persist between passes
    ''' of Button1's loop.
    ''' </summary>
    Public Sub epilogiPolaplonIdioktision3()

        Try
            ' The heading is written before any CAD call, so text typed into
            ' TB_pinaka_synt_epikefalida is kept even if this pass ends early.
            saveEpikefalida(TB_pinaka_synt_epikefalida.Text)

            ' NumericUpDown.Value is Decimal; these locals convert it, but only Htxt and si_aktina
            ' go into parametersList from here, while the dimension height, coordinate height and
            ' decimals are added straight from the controls.
            Dim Htxt As Double = NUD_Htxt.Value
            Dim HtxtDiastaseis As Double = NUD_diastaseis.Value
            Dim HtxtSyntetagmenes As Double = NUD_syntetagmenes.Value
            Dim si_aktina As Double = NUD_aktina.Value
            Dim dekadika_psifia As Integer = NUD_dekadika_psifia.Value

            Dim oria_xwros As Double = HtxtSyntetagmenes / 1.7
            ' egram1 and egram2 are not fields of this class; this pass stores the coordinate text
            ' height and the decimal count in them, while the single-boundary branch of Button1
            ' does not set them.
            egram1 = NUD_syntetagmenes.Value
            egram2 = dekadika_psifia

            ' The form is hidden while the CAD prompts run; the status and too-few-points exits
            ' bring it back with MyBase.Show, whereas the later exits close it or leave it hidden.
            Form1.TopMost = True
            Me.Hide()

            ' A failed connection ends the pass and sets BrakeTheProgram, so Button1's loop does
            ' not offer another boundary.
            Dim connected As Boolean = cadCommands.connect2Cad()

            If connected = False Then

                ShowMessageDialog(Userlogin_timirio_entoles_xrisis, "")
                BrakeTheProgram = True
                MyBase.Show()
                Exit Sub

            End If

            Dim oria() As Double = Nothing
            Dim oriaList As New List(Of clsPointModel)
            Dim errMsg As String = ""

            ' Thread.Sleep takes milliseconds: a fixed 500 here, timeWaitOrderExecute or the two
            ' My.Settings wait values elsewhere, each blocking the UI thread while it runs.
            System.Threading.Thread.Sleep(500)

            ' On success oria holds alternating x and y values, as the loop below reads it in
            ' steps of two, and errMsg carries a status word. oria starts as Nothing, so the
            ' status checks must come first; if the call leaves it Nothing, UBound in the loop
            ' throws into the outer Catch.
            cadCommands.getCoordinatesFromLwPolyline(oria, errMsg, "False")
            System.Threading.Thread.Sleep(timeWaitOrderExecute)

            ' Processing goes on only when errMsg holds some value other than "",
            ' "operation_cancelled", "Failed" or "no_polygons_selected". An empty message ends the
            ' pass the same way a cancel does.
            If errMsg = "" Then
                ' Clearing brokewhile and setting BrakeTheProgram together make Button1's loop end
                ' after this pass without opening Form_SelectAnotherOrio.
                brokewhile = False
                BrakeTheProgram = True
                MyBase.Show()
                Exit Sub
            ElseIf errMsg = "operation_cancelled" OrElse errMsg = "Failed" Then
                brokewhile = False
                BrakeTheProgram = True
                MyBase.Show()
                Exit Sub
            ElseIf errMsg = "no_polygons_selected" Then

                ShowMessageDialog("Δεν επιλέξατε οριογραμμή", "")
                brokewhile = False
                BrakeTheProgram = True
                MyBase.Show()
                Exit Sub
            End If

            ' Worked example: oria = {0,0, 10,0, 10,0, 10,5, 0,0} gives (0,0), (10,0), (10,5),
            ' (0,0), with the second (10,0) skipped; the closing check below then drops the last
            ' (0,0), leaving three vertices. An array of odd length makes oria(i + 1) go out of
            ' range, which the outer Catch turns into the generic message.
            For i = 0 To UBound(oria) Step 2
                Dim boundaryPoint As New clsPointModel
                boundaryPoint.x = oria(i)
                boundaryPoint.y = oria(i + 1)
                boundaryPoint.aa = ""
                boundaryPoint.code = ""
                'this is to be sure that there arent extremly near or even equal points. in some cases on dxf file produce issues or even corrup in specific software (alf 3D)
                If oriaList.Count > 0 Then
                    ' Only exact equality with the vertex kept just before is tested, so a repeat
                    ' that is not adjacent, or one that differs in its last digit, stays in the
                    ' list.
                    If boundaryPoint.x = oriaList(oriaList.Count - 1).x And boundaryPoint.y = oriaList(oriaList.Count - 1).y Then
                        Continue For
                    End If
                End If

                oriaList.Add(boundaryPoint)

            Next

            ' The count is tested before the closing vertex is removed, so three entries whose
            ' last equals the first pass here and continue as two vertices. This exit leaves
            ' BrakeTheProgram as it was, so Button1's loop still opens Form_SelectAnotherOrio.
            If oriaList.Count <= 2 Then
                ShowMessageDialog(Userlogin_timirio_entoles_xrisis, "Δεν κατασκευάστηκε το όριο")
                brokewhile = False
                MyBase.Show()
                Exit Sub
            End If

            Dim firstPoint = New clsPointModel
            Dim lastPoint = New clsPointModel
            ' firstPoint and lastPoint end up as the list's first and last entries; the New
            ' objects created just above are replaced at once.
            firstPoint = oriaList(0)
            lastPoint = oriaList(oriaList.Count - 1)
            ' When the polyline repeats its start as its last vertex, that copy is dropped, so
            ' each corner appears once and gets one label.
            If firstPoint.x = lastPoint.x AndAlso firstPoint.y = lastPoint.y Then
                'Last Point is same.
                oriaList.RemoveAt(oriaList.Count - 1)
            End If

            ' RadioButton4 makes the ring clockwise and RadioButton3 counterclockwise, reversing
            ' only when IsPolygonClockwise disagrees; with neither checked, the drawn order is
            ' kept. Example: a ring drawn counterclockwise with RadioButton4 checked gives
            ' orientation False and is reversed.
            Dim orientation = IsPolygonClockwise(oriaList)

            If RadioButton4.Checked = True Then
                If orientation = False Then
                    oriaList.Reverse()
                End If
            End If
            If RadioButton3.Checked = True Then
                If orientation = True Then
                    oriaList.Reverse()
                End If
            End If

            ' With CheckBox5 checked, the ring is rotated rather than reordered, so the vertex
            ' nearest the picked point comes first and the orientation is kept. Example: A, B, C,
            ' D, E with StartIndex 2 becomes C, D, E, A, B. This runs after the orientation step,
            ' so numbering starts at the picked vertex and follows the chosen direction.
            If CheckBox5.Checked = True Then
                Dim pointEnarxisArithisis(2) As Double

                System.Threading.Thread.Sleep(timeWaitOrderExecute)

                pointEnarxisArithisis = cadCommands.GetPoint("Πηγαίνοντας με φορά Ανθωρολοιακή, επιλέξτε το σημείο απο το οποίο θέλετε να ξεκινήσει αρίθμηση")
                System.Threading.Thread.Sleep(timeWaitOrderExecute)
                Dim pointEnarxis As New clsPointModel
                Dim StartIndex As Integer = -1
                ' Only elements 0 and 1 of the returned array are used for the nearest-vertex
                ' search.
                pointEnarxis.x = pointEnarxisArithisis(0)
                pointEnarxis.y = pointEnarxisArithisis(1)
                StartIndex = FindNearestPointIndex(oriaList, pointEnarxis)

                Dim oriaListTemp = New List(Of clsPointModel)
                For i = StartIndex To oriaList.Count - 1
                    oriaListTemp.Add(oriaList(i))
                Next

                For i = 0 To StartIndex - 1
                    oriaListTemp.Add(oriaList(i))
                Next

                ' The rotated order is copied back into oriaList itself, so every later step sees
                ' the new start.
                oriaList.Clear()
                For i = 0 To oriaListTemp.Count - 1
                    oriaList.Add(oriaListTemp(i))
                Next

            End If
            ' Each vertex becomes a dxfLorlefenPoint carrying its label, x, y and z; code is not
            ' copied in this pass.
            Dim oriaListDxfLorlefenPoints = New List(Of Class_DxfToCad.dxfLorlefenPoint)

            For Each pointOria In oriaList
                Dim newPoint = New Class_DxfToCad.dxfLorlefenPoint
                Dim textA As String = ""
                ' When TryFindLabel returns True, the text it gives back through textA becomes the
                ' label. adParcelPointList, which it is given, grows across passes because Button1
                ' clears it only before its loop.
                If TryFindLabel(pointOria, adParcelPointList, textA) Then
                    newPoint.aa = textA
                Else
                    'this is for the case of the point is a line from where adParcelPoint is consisted - bug fix
                    newPoint.aa = TextBox1.Text & iarithmisi
                    ' The new label is also recorded in adParcelPointList with the vertex's x and
                    ' y, so a later pass in the same Button1 run can look it up; z is not
                    ' recorded.
                    Dim newadParcelPoint As New clsPointModel
                    newadParcelPoint.aa = TextBox1.Text & iarithmisi
                    newadParcelPoint.x = pointOria.x
                    newadParcelPoint.x = pointOria.x
                    newadParcelPoint.y = pointOria.y
                    adParcelPointList.Add(newadParcelPoint)
                    ' iarithmisi advances only for labels made here. Example: TextBox1 = P,
                    ' NumericUpDown1 = 1 and a first boundary of four new vertices give P1 to P4;
                    ' a second boundary with two vertices found by TryFindLabel and three new ones
                    ' labels the new ones P5, P6 and P7.
                    iarithmisi += 1
                End If

                newPoint.x = pointOria.x
                newPoint.y = pointOria.y
                ' The loop that built oriaList sets only x, y, aa and code, so z is whatever
                ' clsPointModel starts with.
                newPoint.z = pointOria.z
                oriaListDxfLorlefenPoints.Add(newPoint)

            Next

            ' A Double array starts as zeros, so with CheckBox4 unchecked the point sent as
            ' entries 10 and 11 of parametersList is (0, 0).
            Dim pointCenter(2) As Double
            If CheckBox4.Checked Then
                System.Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value)

                pointCenter = cadCommands.GetPoint("Επιλέξτε το Σημείο Ταυτόχρονου Ορίου (ΣσΤΟ) ή Οριοθετικό σημείο \n Αν αυτό δεν υπάρχει, προσαρμόστε ελαφρά την οριοθετική γραμμή και τραβήξτε κάθετα μία νέα πολυγραμμής που να τέμνει την ιδιοκτησία και επιλέξτε το σημείο τομής της με την ιδιοκτησία ως «Οριζικό Σημείο»")

            End If

            System.Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value)
            Dim dxfFileSavePath As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()
            ' The list is positional, and its order is what the receiving method reads: 0 DXF
            ' path, 1 points, 2 radius, 3 CheckBox1, 4 text height, 5 CheckBox2, 6 CheckBox3, 7
            ' pelvodex_version, 8 dimension height, 9 CheckBox4, 10 and 11 picked x and y, 12
            ' coordinate height, 13 table format, 14 heading, 15
            ' CB_pinaka_synt_anagrafi_synt_pinakas_kato, 16 CB_pinaka_synt_anagrafi_synt_kentro,
            ' 17 decimals. Entries 8, 12 and 17 are Decimal from the controls, while 2 and 4 are
            ' Double.
            Dim parametersList = New ArrayList
            parametersList.Add(dxfFileSavePath)
            parametersList.Add(oriaListDxfLorlefenPoints)
            parametersList.Add(si_aktina)
            parametersList.Add(CheckBox1.Checked)
            parametersList.Add(Htxt)
            parametersList.Add(CheckBox2.Checked)
            parametersList.Add(CheckBox3.Checked)
            parametersList.Add(pelvodex_version)
            parametersList.Add(NUD_diastaseis.Value)
            parametersList.Add(CheckBox4.Checked)
            parametersList.Add(pointCenter(0))
            parametersList.Add(pointCenter(1))
            parametersList.Add(NUD_syntetagmenes.Value)
            parametersList.Add(My.Settings.pinakasSyntType)
            parametersList.Add(TB_pinaka_synt_epikefalida.Text)
            parametersList.Add(CB_pinaka_synt_anagrafi_synt_pinakas_kato.Checked)
            parametersList.Add(CB_pinaka_synt_anagrafi_synt_kentro.Checked)
            parametersList.Add(NUD_dekadika_psifia.Value)

            ' A False result ends the pass with the generic message; the form stays hidden and
            ' BrakeTheProgram keeps its value.
            Dim isdone = stoixiaIdioktiasPolaplonIdioktision(parametersList)

            If isdone = False Then
                ShowMessageDialog(Userlogin_timirio_entoles_xrisis, "")
                Exit Sub
            End If
            System.Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)

            Try
                ' The DXF written at dxfFileSavePath is brought into the drawing only after the
                ' wait; a failure here ends the pass before the export step.
                cadCommands.LoadDxfTodWG_File(dxfFileSavePath)
            Catch ex As Exception
                ShowMessageDialog(Userlogin_timirio_entoles_xrisis, "")
                Exit Sub
            End Try

            System.Threading.Thread.Sleep(timeWaitOrderExecute)
            Try
                ' Errors from myCadUpdate are ignored, so a failed refresh does not stop the
                ' export.
                cadCommands.myCadUpdate()
            Catch ex As Exception

            End Try

            ' Without the export box checked, the form is closed and no text file is written.
            If CB_export_pinaka_synt_to_txt.Checked = False Then
                Me.Close()
                Exit Sub
            End If

            SaveFileDialog1.Title = "Εξαγωγή Πίνακα Συντεταγμένων σε κείμενο .txt"
            ' FileName is cleared first, so an empty FileName after the dialog means no file was
            ' chosen; the DialogResult itself is not read.
            SaveFileDialog1.FileName = ""
            SaveFileDialog1.Filter = "Αρχεία Lyra (*.txt)|*.txt"
            SaveFileDialog1.ShowDialog(Me)
            Dim pathanagnOrioy As String
            If SaveFileDialog1.FileName <> "" Then
                pathanagnOrioy = SaveFileDialog1.FileName
            Else
                Exit Sub
            End If

            Dim output As System.IO.StreamWriter

            ' Append is False, so an existing file at that path is overwritten.
            output = New System.IO.StreamWriter(pathanagnOrioy, False)
            Try

                ' The loop stops at Count - 2 and writes one row per edge from a vertex to the
                ' next; the last vertex gets no row of its own, and no closing edge back to the
                ' first is written. Example: A, B, C, D give rows for A, B and C with the edges
                ' A-B, B-C and C-D.
                For i = 0 To oriaListDxfLorlefenPoints.Count - 2
                    Dim line As String = ""
                    ' The edge text joins both labels with the length rounded to two places.
                    ' Example: A at (0, 0) and B at (3, 4) give A - B 5. Concatenation formats
                    ' numbers with the thread culture that Load sets, so a length of 3.456 prints
                    ' as 3,46.
                    Dim text_ As String = oriaListDxfLorlefenPoints(i).aa & " - " & oriaListDxfLorlefenPoints(i + 1).aa & " " & System.Math.Round(GeometryMath.Distance(oriaListDxfLorlefenPoints(i).x, oriaListDxfLorlefenPoints(i).y, oriaListDxfLorlefenPoints(i + 1).x, oriaListDxfLorlefenPoints(i + 1).y), 2)
                    ' pinakasSyntType picks the row layout. Format 1 gives the label, x, y and
                    ' edge text separated by tabs, and format 2 gives the same joined by " - ".
                    ' Format 3 gives the label, x and y separated by spaces, with no edge text.
                    ' Any other value leaves line empty, so blank lines are written.
                    Select Case My.Settings.pinakasSyntType
                        Case 1
                            ' x and y are rounded to the decimals chosen in NUD_dekadika_psifia;
                            ' with 2 decimals, x = 100.4567 prints as 100,46.
                            line = oriaListDxfLorlefenPoints(i).aa & vbTab & System.Math.Round(oriaListDxfLorlefenPoints(i).x, CInt(NUD_dekadika_psifia.Value)) & vbTab & System.Math.Round(oriaListDxfLorlefenPoints(i).y, CInt(NUD_dekadika_psifia.Value)) & vbTab & text_
                        Case 2
                            line = oriaListDxfLorlefenPoints(i).aa & " - " & System.Math.Round(oriaListDxfLorlefenPoints(i).x, CInt(NUD_dekadika_psifia.Value)) & " - " & System.Math.Round(oriaListDxfLorlefenPoints(i).y, CInt(NUD_dekadika_psifia.Value)) & " - " & text_
                        Case 3
                            line = oriaListDxfLorlefenPoints(i).aa & " " & System.Math.Round(oriaListDxfLorlefenPoints(i).x, CInt(NUD_dekadika_psifia.Value)) & " " & System.Math.Round(oriaListDxfLorlefenPoints(i).y, CInt(NUD_dekadika_psifia.Value))
                    End Select

                    output.WriteLine(line)
                Next
                ' The stream is closed before Process.Start, so the file is complete on disk when
                ' it is opened.
                output.Close()
                output.Dispose()
                Try
                    System.Threading.Thread.Sleep(timeWaitOrderExecute)
                    ' Process.Start on a .txt path opens it with the program associated with that
                    ' file type; a failure to open is ignored, since the file is already written.
                    System.Diagnostics.Process.Start(pathanagnOrioy)
                Catch ex As Exception
                End Try

            Catch ex As Exception
                ' A write error shows its own message and closes both the stream and the form.
                ShowMessageDialog("Ενα σφαλμα παρουσιαστηκε. Δεν εξαγαγη το αρχειο txt", "")
                output.Close()
                output.Dispose()
                Me.Close()
            End Try

            Me.Close()
        Catch ex As Exception
            ' Any other exception shows the generic message and sets BrakeTheProgram, so Button1's
            ' loop stops offering another boundary; the form is not shown again here.
            ShowMessageDialog(Userlogin_timirio_entoles_xrisis, "")
            BrakeTheProgram = True
        End Try
    End Sub
    ''' <summary>
    ''' Reads only the first line of epikefalida_pinaka_sin.txt in UserAppDataPath. A missing file,
    ''' or an empty one where ReadLine returns Nothing and VB compares Nothing as equal to "",
    ''' yields the default heading; an exception yields a different fixed text.
    ''' </summary>
    Public Function readEpikefalidaPinaka() As String
        Try

            Dim txtFilePath = System.Windows.Forms.Application.UserAppDataPath & "\epikefalida_pinaka_sin.txt"
            Dim text_ = ""
            If System.IO.File.Exists(txtFilePath) Then
                Using sr As StreamReader = New StreamReader(txtFilePath)
                    text_ = sr.ReadLine()
                End Using
            End If

            If text_ = "" Then
                text_ = "ΠΙΝΑΚΑΣ ΣΥΝΤΕΤΑΓΜΕΝΩΝ ΟΡΩΝ ΙΔΙΟΚΤΗΣΙΑΣ"
            End If
            Return text_
        Catch ex As Exception
            Return "Σχεδιαστική Εφαρμογή Συντεταγμένων Ακινήτων"
        End Try
    End Function
    ''' <summary>
    ''' Overwrites the file that readEpikefalidaPinaka reads with the whole text and no line break;
    ''' if the text spans several lines, only its first line comes back on the next load. Write
    ''' errors are ignored, so a failed save never stops a run.
    ''' </summary>
    Public Sub saveEpikefalida(epikefalida As String)
        Try
            Dim output As StreamWriter

            output = New StreamWriter(System.Windows.Forms.Application.UserAppDataPath & "\epikefalida_pinaka_sin.txt", False)
            output.Write(epikefalida)
            output.Close()
            output.Dispose()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Closing this form leaves Form1 on top, matching what the run paths set before hiding this
    ''' form.
    ''' </summary>
    Private Sub Form_stixia_idioktisias_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Form1.TopMost = True
    End Sub

    ''' <summary>
    ''' Load sets the UI thread's culture to a copy of the current one with "." for grouping and ","
    ''' for decimals. Every later number-to-text step on this thread follows it, including the
    ''' labels, the Label2 preview and the txt export.
    ''' </summary>
    Private Sub Form_stixia_idioktisias_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim customCulture As System.Globalization.CultureInfo = CType(System.Globalization.CultureInfo.CurrentCulture.Clone(), System.Globalization.CultureInfo)
        customCulture.NumberFormat.NumberGroupSeparator = "." ' τελεία ως χιλιάδα
        customCulture.NumberFormat.NumberDecimalSeparator = "," ' κόμμα ως δεκαδικό
        System.Threading.Thread.CurrentThread.CurrentCulture = customCulture
        System.Threading.Thread.CurrentThread.CurrentUICulture = customCulture

        Dim outCVal As Point = Nothing
        Try
            ' When calculateStartPosisionOfTheForm2 returns True, the form is placed at the
            ' returned point; any failure keeps the designer's start position.
            Dim ReturnBool As Boolean = Class_Varius.calculateStartPosisionOfTheForm2(Me, outCVal)
            If ReturnBool Then
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = outCVal
            End If
        Catch ex As Exception

        End Try

        ' These texts must match the Case labels in CB_scale_SelectedIndexChanged,
        ' Btn_saveChangesKlimaka_Click and Btn_resetChangesKlimaka_Click, which pick presets by
        ' CB_scale.Text.
        CB_scale.Items.Add("1:100")
        CB_scale.Items.Add("1:200")
        CB_scale.Items.Add("1:500")
        CB_scale.Items.Add("1:1000")
        CB_scale.Items.Add("Custom")

        ' The 1:200 preset fills the controls at start, although no CB_scale item is selected
        ' here; setting a NumericUpDown outside its Minimum to Maximum range throws.
        NUD_aktina.Value = My.Settings.si_200_aktina
        NUD_dekadika_psifia.Value = My.Settings.si_200_dek_psifia
        NUD_Htxt.Value = My.Settings.si_200_Htxt
        NUD_diastaseis.Value = My.Settings.si_200_HtxtDiastaseis
        NUD_syntetagmenes.Value = My.Settings.si_200_HtxtSyntetagmenes

        Me.BringToFront()

        ' Prefix and start number begin disabled, the state RadioButton1's handler also leaves;
        ' RadioButton2's handler enables them.
        TextBox1.Enabled = False
        NumericUpDown1.Enabled = False

        TB_pinaka_synt_epikefalida.Text = readEpikefalidaPinaka()

    End Sub

    ''' <summary>
    ''' Button1 runs one of two modes. With CbEpilogiPolaplonIdioktision checked, it repeats
    ''' epilogiPolaplonIdioktision3 with shared labels; otherwise it handles one boundary inline,
    ''' lettering or numbering its vertices and optionally tagging chosen ones with names.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If CbEpilogiPolaplonIdioktision.Checked Then
            Try
                ' The counter and the shared lists are reset only here, before the loop, so labels
                ' and recorded vertices carry over between passes of one click but not between
                ' clicks.
                iarithmisi = CInt(NumericUpDown1.Value)
                brokewhile = True 'considering that keep retrieving lists of selected Ορια in acad
                pointListImpotFromAcad.Clear()
                OriaToEksagomenoGlobal.Clear()
                adParcelPointList.Clear()
                orioOutsideimesein_list.Clear()
                oriaPolygonsListGlobal.Clear()

                BrakeTheProgram = False
                ' Each pass is followed by brokewhile = False, so another pass runs only if
                ' brokewhile is True again once Form_SelectAnotherOrio closes; this class never
                ' sets it True inside the loop. When BrakeTheProgram is True, the dialog is
                ' skipped and the loop ends.
                While brokewhile = True
                    epilogiPolaplonIdioktision3()
                    brokewhile = False

                    If BrakeTheProgram = False Then ' stop the progress when use Cancel esc commant
                        Dim formselectorio = New Form_SelectAnotherOrio
                        formselectorio.ShowDialog()
                    End If

                End While

                Me.Close()
                Exit Sub
            Catch ex As Exception

                ShowMessageDialog(Userlogin_timirio_entoles_xrisis, "")
                Exit Sub
            End Try

        End If
        ' Single-boundary path: the same steps as epilogiPolaplonIdioktision3 up to rotation, but
        ' labels are built locally and the result goes to stoixiaIdioktias2.
        Try

            saveEpikefalida(TB_pinaka_synt_epikefalida.Text)
            Dim Htxt As Double = NUD_Htxt.Value
            Dim HtxtDiastaseis As Double = NUD_diastaseis.Value
            Dim HtxtSyntetagmenes As Double = NUD_syntetagmenes.Value
            Dim si_aktina As Double = NUD_aktina.Value
            Dim dekadika_psifia As Integer = NUD_dekadika_psifia.Value

            Dim oria_xwros As Double = HtxtSyntetagmenes / 1.7

            Form1.TopMost = True
            Me.Hide()

            Dim connected As Boolean = cadCommands.connect2Cad()

            If connected = False Then

                ShowMessageDialog(Userlogin_timirio_entoles_xrisis, "")
                MyBase.Show()
                Exit Sub

            End If

            Dim oria() As Double = Nothing
            Dim oriaList As New List(Of clsPointModel)
            Dim errMsg As String = ""

            System.Threading.Thread.Sleep(500)

            cadCommands.getCoordinatesFromLwPolyline(oria, errMsg, "False")
            System.Threading.Thread.Sleep(timeWaitOrderExecute)

            ' Here an empty status shows the generic message and a cancel shows its own text,
            ' while the multi-parcel pass ends silently on both.
            If errMsg = "" Then
                ShowMessageDialog(Userlogin_timirio_entoles_xrisis, "")
                MyBase.Show()
                Exit Sub
            ElseIf errMsg = "operation_cancelled" OrElse errMsg = "Failed" Then
                ShowMessageDialog("Η εντολή ακυρώθηκε", "")
                MyBase.Show()
                Exit Sub
            ElseIf errMsg = "no_polygons_selected" Then

                ShowMessageDialog("Δεν επιλέξατε οριογραμμή", "")
                MyBase.Show()
                Exit Sub
            End If

            ' Twenty-four Greek capitals are used as labels when RadioButton1 is checked; vertex k
            ' of the final order takes onomataSimeion(k), which is why rings with more than 24
            ' vertices are refused.
            Dim onomataSimeion(23) As String
            onomataSimeion(0) = "Α"
            onomataSimeion(1) = "Β"
            onomataSimeion(2) = "Γ"
            onomataSimeion(3) = "Δ"
            onomataSimeion(4) = "Ε"
            onomataSimeion(5) = "Ζ"
            onomataSimeion(6) = "Η"
            onomataSimeion(7) = "Θ"
            onomataSimeion(8) = "Ι"
            onomataSimeion(9) = "Κ"
            onomataSimeion(10) = "Λ"
            onomataSimeion(11) = "Μ"
            onomataSimeion(12) = "Ν"
            onomataSimeion(13) = "Ξ"
            onomataSimeion(14) = "Ο"
            onomataSimeion(15) = "Π"
            onomataSimeion(16) = "Ρ"
            onomataSimeion(17) = "Σ"
            onomataSimeion(18) = "Τ"
            onomataSimeion(19) = "Υ"
            onomataSimeion(20) = "Φ"
            onomataSimeion(21) = "Χ"
            onomataSimeion(22) = "Ψ"
            onomataSimeion(23) = "Ω"

            For i = 0 To UBound(oria) Step 2
                Dim boundaryPoint As New clsPointModel
                boundaryPoint.x = oria(i)
                boundaryPoint.y = oria(i + 1)
                boundaryPoint.aa = ""
                boundaryPoint.code = ""
                'this is to be sure that there arent extremly near or even equal points. in some cases on dxf file produce issues or even corrup in specific software (alf 3D)
                If oriaList.Count > 0 Then
                    If boundaryPoint.x = oriaList(oriaList.Count - 1).x And boundaryPoint.y = oriaList(oriaList.Count - 1).y Then
                        Continue For
                    End If
                End If

                oriaList.Add(boundaryPoint)

            Next

            If oriaList.Count <= 2 Then
                ShowMessageDialog(Userlogin_timirio_entoles_xrisis, "Δεν κατασκευάστηκε το όριο")
                MyBase.Show()
                Exit Sub
            End If

            Dim firstPoint = New clsPointModel
            Dim lastPoint = New clsPointModel
            firstPoint = oriaList(0)
            lastPoint = oriaList(oriaList.Count - 1)
            If firstPoint.x = lastPoint.x AndAlso firstPoint.y = lastPoint.y Then
                'Last Point is same.
                oriaList.RemoveAt(oriaList.Count - 1)
            End If

            If RadioButton1.Checked Then
                ' The limit is checked after the closing vertex is removed. This exit leaves the
                ' form hidden and runs myCadUpdate with its errors ignored.
                If oriaList.Count > 24 Then
                    ShowMessageDialog(Userlogin_timirio_entoles_xrisis, "Το σχέδιο περιέχει περισσότερα από 24 σημεία " & vbCrLf & "οπότε το υπόμνημα του πίνακα δεν μπορεί να συμπληρωθεί στο παράθυρο του Πινάκα Συντεταγμένων")

                    ShowMessageDialog(Userlogin_timirio_entoles_xrisis, "Αποκόψτε το όριο -χωρίς να το αμυνθείτε- στο προτεινόμενο καρέ και επαναλάβετε την εξαγωγή του íδιου χωρίου")

                    Form1.TopMost = True

                    Try
                        cadCommands.myCadUpdate()
                    Catch ex As Exception

                    End Try

                    Exit Sub
                End If
            End If

            ' The orientation and rotation rules are those of epilogiPolaplonIdioktision3; they
            ' run before orioPointsListGlobal is filled, so it receives the final order.
            Dim orientation = IsPolygonClockwise(oriaList)

            If RadioButton4.Checked = True Then
                If orientation = False Then
                    oriaList.Reverse()
                End If
            End If
            If RadioButton3.Checked = True Then
                If orientation = True Then
                    oriaList.Reverse()
                End If
            End If

            If CheckBox5.Checked = True Then
                Dim pointEnarxisArithisis(2) As Double

                System.Threading.Thread.Sleep(timeWaitOrderExecute)

                pointEnarxisArithisis = cadCommands.GetPoint("Πηγαίνοντας με φορά Ανθωρολοιακή, επιλέξτε το σημείο απο το οποίο θέλετε να ξεκινήσει αρίθμηση")
                System.Threading.Thread.Sleep(timeWaitOrderExecute)
                Dim pointEnarxis As New clsPointModel
                Dim StartIndex As Integer = -1
                pointEnarxis.x = pointEnarxisArithisis(0)
                pointEnarxis.y = pointEnarxisArithisis(1)
                StartIndex = FindNearestPointIndex(oriaList, pointEnarxis)

                Dim oriaListTemp = New List(Of clsPointModel)
                For i = StartIndex To oriaList.Count - 1
                    oriaListTemp.Add(oriaList(i))
                Next

                For i = 0 To StartIndex - 1
                    oriaListTemp.Add(oriaList(i))
                Next

                oriaList.Clear()
                For i = 0 To oriaListTemp.Count - 1
                    oriaList.Add(oriaListTemp(i))
                Next

            End If

            ' orioPointsListGlobal receives x and y copies in the final order; it is appended to
            ' and is not cleared anywhere in this class.
            For Each pointOria In oriaList
                Dim newPointOrio As New clsPointModel
                newPointOrio.x = pointOria.x
                newPointOrio.y = pointOria.y
                orioPointsListGlobal.Add(newPointOrio)
            Next

            ' CheckBox6 lets the user give chosen vertices their own names and a type before
            ' numbering. Each round picks a point, snaps it to the nearest ring vertex, asks for a
            ' name and a type from 1 to 5, then asks whether to tag another; 2 or exit end the
            ' loop. The tags are collected in adParcelPointListTempEpilogiPolaplonIdioktision and
            ' take the place of numbers in the RadioButton2 step.
            If CheckBox6.Checked = True Then
                'αν συντονικ αριθμηση τοτε.......
                BrakeTheProgram = False
                adParcelPointListTempEpilogiPolaplonIdioktision.Clear()

                Dim indexArxisOriou As Integer
                Dim pointEnarxisArithisis(2) As Double

                Try
                    While BrakeTheProgram = False

                        If timeWaitOrderExecute > 0 Then
                            System.Threading.Thread.Sleep(timeWaitOrderExecute)
                        End If
                        pointEnarxisArithisis = cadCommands.GetPoint("Πηγαίνοντας με φορά Ανθωρολοιακή, επιλέξτε το σημείο απο το οποίο θέλετε να ξεκινήσει αρίθμηση")
                        If timeWaitOrderExecute > 0 Then
                            System.Threading.Thread.Sleep(timeWaitOrderExecute)
                        End If

                        indexArxisOriou = -1
                        Dim pointEnarxisa = New clsPointModel
                        pointEnarxisa.x = pointEnarxisArithisis(0)
                        pointEnarxisa.y = pointEnarxisArithisis(1)
                        Dim indexOfPointArxisOriou As Integer = FindNearestPointIndex(oriaList, pointEnarxisa)

                        ' The tagged vertex is taken from oriaList by nearest index, so its x and
                        ' y equal a ring vertex exactly, which the exact comparison in the
                        ' numbering step below relies on.
                        pointToTag_GLOBAL = oriaList(indexOfPointArxisOriou)
                        Dim PointName As String = cadCommands.GetString("Αντικαταστάστε τον αριθμό του Σημείου με το 'Όνομα Ιδιοκτησίας.'")
                        pointToTag_GLOBAL.aa = PointName
                        Dim STYLE As String = cadCommands.GetKeyWord("1 2 3 4 5", "Επιλέξτε τύπο σημείου")
                        ' Types 1 and 2 both leave code empty, and types 3 to 5 set a type code; a
                        ' reply outside 1 to 5 adds nothing for this round.
                        Select Case STYLE
                            Case "1"
                                pointToTag_GLOBAL.code = ""
                                adParcelPointListTempEpilogiPolaplonIdioktision.Add(pointToTag_GLOBAL)
                            Case "2"
                                pointToTag_GLOBAL.code = ""
                                adParcelPointListTempEpilogiPolaplonIdioktision.Add(pointToTag_GLOBAL)
                            Case "3"
                                pointToTag_GLOBAL.code = "ΤΥΠΟΣ_3"
                                adParcelPointListTempEpilogiPolaplonIdioktision.Add(pointToTag_GLOBAL)
                            Case "4"
                                pointToTag_GLOBAL.code = "ΤΥΠΟΣ_4"
                                adParcelPointListTempEpilogiPolaplonIdioktision.Add(pointToTag_GLOBAL)
                            Case "5"
                                pointToTag_GLOBAL.code = "ΤΥΠΟΣ_5"
                                adParcelPointListTempEpilogiPolaplonIdioktision.Add(pointToTag_GLOBAL)
                        End Select

                        Dim synexeia As String = cadCommands.GetKeyWord("1 2", "Σχεδιάστε ξανά το ίδιο όριο από το ΒΗΜΑ 04 και επισημάνετε με την ίδια διαδικασία άλλο ένα σημείο τομής που θέλετε να εφαρμόσετε ταυτόχρονη αρίθμηση." & vbCrLf & " Αν δε θέλετε να σημάνετε άλλο σημείο πατήστε το 2")
                        ' Every accepted reply adds the same vertex again, so a tag can appear
                        ' twice; the numbering search stops at the first match, so the repeat
                        ' changes no label. A reply other than these four repeats the round
                        ' without stopping.
                        Select Case synexeia
                            Case "1"
                                adParcelPointListTempEpilogiPolaplonIdioktision.Add(pointToTag_GLOBAL)
                            Case "ok"
                                adParcelPointListTempEpilogiPolaplonIdioktision.Add(pointToTag_GLOBAL)
                            Case "2"
                                adParcelPointListTempEpilogiPolaplonIdioktision.Add(pointToTag_GLOBAL)
                                BrakeTheProgram = True
                            Case "exit"
                                adParcelPointListTempEpilogiPolaplonIdioktision.Add(pointToTag_GLOBAL)
                                BrakeTheProgram = True
                        End Select
                    End While

                Catch ex As Exception
                    ' Any exception drops all tags, so every vertex falls back to plain numbering.
                    adParcelPointListTempEpilogiPolaplonIdioktision.Clear()
                End Try
            End If

            Dim oriaListNames = New List(Of clsPointModel)

            ' Lettering assigns labels by position: the first vertex of the final order takes the
            ' first letter, and so on.
            If RadioButton1.Checked Then
                Dim newPointOnoma As New clsPointModel
                For k = 0 To oriaList.Count - 1
                    newPointOnoma.aa = onomataSimeion(k)
                    newPointOnoma.x = oriaList(k).x
                    newPointOnoma.y = oriaList(k).y
                    oriaListNames.Add(newPointOnoma)
                Next
            End If

            If RadioButton2.Checked Then
                ' Numbering: a vertex matching a tag by exact x and y takes the tag's name and
                ' code; otherwise it gets the prefix plus arithmos, which grows only for untagged
                ' vertices. Example: prefix S, start 1 and four vertices with the second tagged K
                ' give S1, K, S2, S3.
                Dim arithmos As Integer = CInt(NumericUpDown1.Value)
                For k = 0 To oriaList.Count - 1
                    Dim newPointArithmisi As New clsPointModel
                    If adParcelPointListTempEpilogiPolaplonIdioktision.Count <> 0 Then
                        For j = 0 To adParcelPointListTempEpilogiPolaplonIdioktision.Count - 1
                            If oriaList(k).x = adParcelPointListTempEpilogiPolaplonIdioktision(j).x And oriaList(k).y = adParcelPointListTempEpilogiPolaplonIdioktision(j).y Then
                                newPointArithmisi.aa = adParcelPointListTempEpilogiPolaplonIdioktision(j).aa
                                newPointArithmisi.x = adParcelPointListTempEpilogiPolaplonIdioktision(j).x
                                newPointArithmisi.y = adParcelPointListTempEpilogiPolaplonIdioktision(j).y
                                newPointArithmisi.code = adParcelPointListTempEpilogiPolaplonIdioktision(j).code
                                Exit For
                            End If
                        Next
                    End If
                    If newPointArithmisi.aa = "" Then
                        newPointArithmisi.aa = TextBox1.Text & arithmos
                        arithmos += 1
                        newPointArithmisi.x = oriaList(k).x
                        newPointArithmisi.y = oriaList(k).y
                        newPointArithmisi.code = oriaList(k).code
                    End If
                    oriaListNames.Add(newPointArithmisi)
                Next
            End If

            ' oriaList is replaced by the labelled points; with neither RadioButton1 nor
            ' RadioButton2 checked, it becomes empty and no vertices reach the DXF.
            oriaList.Clear()
            For k = 0 To oriaListNames.Count - 1
                oriaList.Add(oriaListNames(k))
            Next

            Dim oriaListDxfLorlefenPoints = New List(Of Class_DxfToCad.dxfLorlefenPoint)

            ' Unlike the multi-parcel pass, code is copied too, so type codes from CheckBox6
            ' tagging reach stoixiaIdioktias2.
            For Each pointOria In oriaListNames
                Dim newPoint = New Class_DxfToCad.dxfLorlefenPoint
                newPoint.aa = pointOria.aa
                newPoint.x = pointOria.x
                newPoint.y = pointOria.y
                newPoint.z = pointOria.z
                newPoint.code = pointOria.code
                oriaListDxfLorlefenPoints.Add(newPoint)
            Next
            If RadioButton1.Checked Then
                ' Repeats the 24-vertex limit on the labelled list before any file is written.
                If oriaList.Count > 24 Then
                    ShowMessageDialog(Userlogin_timirio_entoles_xrisis, "Το σχέδιο περιέχει περισσότερα από 24 σημεία " & vbCrLf & "οπότε το υπόμνημα του πίνακα δεν μπορεί να συμπληρωθεί στο παράθυρο του Πινάκα Συντεταγμένων")

                    ShowMessageDialog(Userlogin_timirio_entoles_xrisis, "Αποκόψτε το όριο -χωρίς να το αμυνθείτε- στο προτεινόμενο καρέ και επαναλάβετε την εξαγωγή του íδιου χωρίου")

                    Form1.TopMost = True

                    Try
                        cadCommands.myCadUpdate()
                    Catch ex As Exception

                    End Try

                    Exit Sub
                End If
            End If

            Dim pointCenter(2) As Double
            If CheckBox4.Checked Then
                System.Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value)

                pointCenter = cadCommands.GetPoint("Επιλέξτε το Σημείο Ταυτόχρονου Ορίου (ΣσΤΟ) ή Οριοθετικό σημείο \n Αν αυτό δεν υπάρχει, προσαρμόστε ελαφρά την οριοθετική γραμμή και τραβήξτε κάθετα μία νέα πολυγραμμής που να τέμνει την ιδιοκτησία και επιλέξτε το σημείο τομής της με την ιδιοκτησία ως «Οριζικό Σημείο»")

            End If
            System.Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value)
            Dim dxfFileSavePath As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()
            Dim parametersList = New ArrayList
            parametersList.Add(dxfFileSavePath)
            parametersList.Add(oriaListDxfLorlefenPoints)
            parametersList.Add(si_aktina)
            parametersList.Add(CheckBox1.Checked)
            parametersList.Add(Htxt)
            parametersList.Add(CheckBox2.Checked)
            parametersList.Add(CheckBox3.Checked)
            parametersList.Add(pelvodex_version)
            parametersList.Add(NUD_diastaseis.Value)
            parametersList.Add(CheckBox4.Checked)
            parametersList.Add(pointCenter(0))
            parametersList.Add(pointCenter(1))
            parametersList.Add(NUD_syntetagmenes.Value)
            parametersList.Add(My.Settings.pinakasSyntType)
            parametersList.Add(TB_pinaka_synt_epikefalida.Text)
            parametersList.Add(CB_pinaka_synt_anagrafi_synt_pinakas_kato.Checked)
            parametersList.Add(CB_pinaka_synt_anagrafi_synt_kentro.Checked)
            parametersList.Add(NUD_dekadika_psifia.Value)
            ' stoixiaIdioktias2 receives the same eighteen positional entries as the multi-parcel
            ' call.
            Dim isdone = stoixiaIdioktias2(parametersList)

            If isdone = False Then
                ShowMessageDialog(Userlogin_timirio_entoles_xrisis, "")
                Exit Sub
            End If
            System.Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)

            Try
                cadCommands.LoadDxfTodWG_File(dxfFileSavePath)
            Catch ex As Exception
                ' A load failure here shows its own message rather than the generic one.
                ShowMessageDialog("Κάτι δεν πήγε καλά. Αποτυχία προσθήκης dxf στο σχέδιο.", "")
                Exit Sub
            End Try

            System.Threading.Thread.Sleep(timeWaitOrderExecute)
            Try
                cadCommands.myCadUpdate()
            Catch ex As Exception

            End Try

            ' The export below produces the same rows as the one in the multi-parcel pass.
            If CB_export_pinaka_synt_to_txt.Checked = False Then
                Me.Close()
                Exit Sub
            End If

            SaveFileDialog1.Title = "Εξαγωγή Πίνακα Συντεταγμένων σε κείμενο .txt"
            SaveFileDialog1.FileName = ""
            SaveFileDialog1.Filter = "Αρχεία Lyra (*.txt)|*.txt"
            SaveFileDialog1.ShowDialog(Me)
            Dim pathanagnOrioy As String
            If SaveFileDialog1.FileName <> "" Then
                pathanagnOrioy = SaveFileDialog1.FileName
            Else
                Exit Sub
            End If

            Dim output As System.IO.StreamWriter

            output = New System.IO.StreamWriter(pathanagnOrioy, False)
            Try

                For i = 0 To oriaListDxfLorlefenPoints.Count - 2
                    Dim line As String = ""
                    Dim text_ As String = oriaListDxfLorlefenPoints(i).aa & " - " & oriaListDxfLorlefenPoints(i + 1).aa & " " & System.Math.Round(GeometryMath.Distance(oriaListDxfLorlefenPoints(i).x, oriaListDxfLorlefenPoints(i).y, oriaListDxfLorlefenPoints(i + 1).x, oriaListDxfLorlefenPoints(i + 1).y), 2)
                    Select Case My.Settings.pinakasSyntType
                        Case 1
                            line = oriaListDxfLorlefenPoints(i).aa & vbTab & System.Math.Round(oriaListDxfLorlefenPoints(i).x, CInt(NUD_dekadika_psifia.Value)) & vbTab & System.Math.Round(oriaListDxfLorlefenPoints(i).y, CInt(NUD_dekadika_psifia.Value)) & vbTab & text_
                        Case 2
                            line = oriaListDxfLorlefenPoints(i).aa & " - " & System.Math.Round(oriaListDxfLorlefenPoints(i).x, CInt(NUD_dekadika_psifia.Value)) & " - " & System.Math.Round(oriaListDxfLorlefenPoints(i).y, CInt(NUD_dekadika_psifia.Value)) & " - " & text_
                        Case 3
                            line = oriaListDxfLorlefenPoints(i).aa & " " & System.Math.Round(oriaListDxfLorlefenPoints(i).x, CInt(NUD_dekadika_psifia.Value)) & " " & System.Math.Round(oriaListDxfLorlefenPoints(i).y, CInt(NUD_dekadika_psifia.Value))
                    End Select

                    output.WriteLine(line)
                Next
                output.Close()
                output.Dispose()
                Try
                    System.Threading.Thread.Sleep(timeWaitOrderExecute)
                    System.Diagnostics.Process.Start(pathanagnOrioy)

                Catch ex As Exception
                End Try
            Catch ex As Exception
                ShowMessageDialog("Ενα σφαλμα παρουσιαστηκε. Δεν εξαγαγη το αρχειο txt", "")
                output.Close()
                output.Dispose()
                Me.Close()
            End Try

            Me.Close()
        Catch ex As Exception
            ShowMessageDialog(Userlogin_timirio_entoles_xrisis, "")
        End Try

    End Sub

    ''' <summary>
    ''' Label2 previews the next three labels. Example: TextBox1 = K and NumericUpDown1 = 5 give K5
    ''' ,  K6 ,  K7...
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        Label2.Text = CStr(TextBox1.Text & NumericUpDown1.Value) & " ,  " & CStr(TextBox1.Text & (NumericUpDown1.Value + 1)) & " ,  " & CStr(TextBox1.Text & (NumericUpDown1.Value + 2)) & "..."
    End Sub

    ''' <summary>
    ''' Both radio handlers ignore the new Checked value and run on check and uncheck alike. This
    ''' one also unchecks CheckBox6, whose tags are used only when numbering.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        TextBox1.Enabled = False
        NumericUpDown1.Enabled = False
        CheckBox6.Enabled = False
        CheckBox6.Checked = False
    End Sub

    ''' <summary>
    ''' Re-enables prefix, start number and tagging; CbEpilogiPolaplonIdioktision_CheckedChanged
    ''' disables CheckBox6 again after checking this button.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        TextBox1.Enabled = True
        NumericUpDown1.Enabled = True
        CheckBox6.Enabled = True
    End Sub

    ''' <summary>
    ''' Button1 is enabled while at least one of CheckBox1 to CheckBox4 is checked; the handlers of
    ''' the other three repeat the same test.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Or CheckBox2.Checked = True Or CheckBox3.Checked = True Or CheckBox4.Checked = True Then
            Button1.Enabled = True
        Else
            Button1.Enabled = False
        End If
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox1.Checked = True Or CheckBox2.Checked = True Or CheckBox3.Checked = True Or CheckBox4.Checked = True Then
            Button1.Enabled = True
        Else
            Button1.Enabled = False
        End If

        ' CheckBox3 and CheckBox4 depend on CheckBox2; unchecking it clears them, which fires
        ' their own handlers and tests Button1 again.
        If CheckBox2.Checked = True Then
            CheckBox4.Enabled = True
            CheckBox3.Enabled = True
        Else
            CheckBox4.Enabled = False
            CheckBox4.Checked = False
            CheckBox3.Enabled = False
            CheckBox3.Checked = False
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged
        Try
            ' Checking CheckBox3 opens Form_stixia_idioktisias_diastaseis modally; unchecking it,
            ' including from CheckBox2's handler, opens nothing. Errors from that form are
            ' ignored.
            If CheckBox3.Checked = True Then
                Dim sxetika_diastaseis_form = New Form_stixia_idioktisias_diastaseis()
                sxetika_diastaseis_form.ShowDialog()
            End If
        Catch ex As Exception

        End Try

        Try
            If CheckBox1.Checked = True Or CheckBox2.Checked = True Or CheckBox3.Checked = True Or CheckBox4.Checked = True Then
                Button1.Enabled = True
            Else
                Button1.Enabled = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        Try
            If CheckBox1.Checked = True Or CheckBox2.Checked = True Or CheckBox3.Checked = True Or CheckBox4.Checked = True Then
                Button1.Enabled = True
            Else
                Button1.Enabled = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads the five stored values of the chosen scale and relabels the save button; a stored
    ''' value outside a control's range throws here with no Catch.
    ''' </summary>
    Private Sub CB_scale_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB_scale.SelectedIndexChanged

        Select Case CB_scale.Text
            Case "1:100"
                NUD_aktina.Value = My.Settings.si_100_aktina
                NUD_dekadika_psifia.Value = My.Settings.si_100_dek_psifia
                NUD_Htxt.Value = My.Settings.si_100_Htxt
                NUD_diastaseis.Value = My.Settings.si_100_HtxtDiastaseis
                NUD_syntetagmenes.Value = My.Settings.si_100_HtxtSyntetagmenes
                Btn_saveChangesKlimaka.Text = "Αποθήκευση αλλαγών - Κλίμακα 1:100"
            Case "1:200"
                NUD_aktina.Value = My.Settings.si_200_aktina
                NUD_dekadika_psifia.Value = My.Settings.si_200_dek_psifia
                NUD_Htxt.Value = My.Settings.si_200_Htxt
                NUD_diastaseis.Value = My.Settings.si_200_HtxtDiastaseis
                NUD_syntetagmenes.Value = My.Settings.si_200_HtxtSyntetagmenes
                Btn_saveChangesKlimaka.Text = "Αποθήκευση αλλαγών - Κλίμακα 1:200"
            Case "1:500"
                NUD_aktina.Value = My.Settings.si_500_aktina
                NUD_dekadika_psifia.Value = My.Settings.si_500_dek_psifia
                NUD_Htxt.Value = My.Settings.si_500_Htxt
                NUD_diastaseis.Value = My.Settings.si_500_HtxtDiastaseis
                NUD_syntetagmenes.Value = My.Settings.si_500_HtxtSyntetagmenes
                Btn_saveChangesKlimaka.Text = "Αποθήκευση αλλαγών - Κλίμακα 1:500"
            Case "1:1000"
                NUD_aktina.Value = My.Settings.si_1000_aktina
                NUD_dekadika_psifia.Value = My.Settings.si_1000_dek_psifia
                NUD_Htxt.Value = My.Settings.si_1000_Htxt
                NUD_diastaseis.Value = My.Settings.si_1000_HtxtDiastaseis
                NUD_syntetagmenes.Value = My.Settings.si_1000_HtxtSyntetagmenes
                Btn_saveChangesKlimaka.Text = "Αποθήκευση αλλαγών - Κλίμακα 1:1000"
            Case "Custom"
                NUD_aktina.Value = My.Settings.si_custom_aktina
                NUD_dekadika_psifia.Value = My.Settings.si_custom_dek_psifia
                NUD_Htxt.Value = My.Settings.si_custom_Htxt
                NUD_diastaseis.Value = My.Settings.si_custom_HtxtDiastaseis
                NUD_syntetagmenes.Value = My.Settings.si_custom_HtxtSyntetagmenes
                Btn_saveChangesKlimaka.Text = "Αποθήκευση αλλαγών - Κλίμακα Custom"
        End Select
    End Sub

    ''' <summary>
    ''' Attached to MinimumSizeChanged and empty.
    ''' </summary>
    Private Sub Form_stixia_idioktisias_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.MinimumSizeChanged
    End Sub

    Private Sub NumericUpDown1_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown1.ValueChanged
        Label2.Text = CStr(TextBox1.Text & NumericUpDown1.Value) & " ,  " & CStr(TextBox1.Text & (NumericUpDown1.Value + 1)) & " ,  " & CStr(TextBox1.Text & (NumericUpDown1.Value + 2)) & "..."
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub CheckBox5_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox5.CheckedChanged

    End Sub

    Private Sub CheckBox6_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox6.CheckedChanged

    End Sub

    ''' <summary>
    ''' Stores the five control values under the scale named in CB_scale.Text and saves My.Settings.
    ''' If all five already equal the stored ones, only the generic message appears and nothing is
    ''' written; with no item matching, nothing happens.
    ''' </summary>
    Private Sub Btn_saveChangesKlimaka_Click(sender As Object, e As EventArgs) Handles Btn_saveChangesKlimaka.Click

        Try
            Select Case CB_scale.Text
                Case "1:100"
                    If NUD_aktina.Value = My.Settings.si_100_aktina And NUD_dekadika_psifia.Value = My.Settings.si_100_dek_psifia And NUD_Htxt.Value = My.Settings.si_100_Htxt And NUD_diastaseis.Value = My.Settings.si_100_HtxtDiastaseis And NUD_syntetagmenes.Value = My.Settings.si_100_HtxtSyntetagmenes Then
                        ShowMessageDialog(Userlogin_timirio_entoles_xrisis, "")

                        Exit Sub
                    End If
                    My.Settings.si_100_aktina = NUD_aktina.Value
                    My.Settings.si_100_dek_psifia = NUD_dekadika_psifia.Value
                    My.Settings.si_100_Htxt = NUD_Htxt.Value
                    My.Settings.si_100_HtxtDiastaseis = NUD_diastaseis.Value
                    My.Settings.si_100_HtxtSyntetagmenes = NUD_syntetagmenes.Value
                    My.Settings.Save()
                    ShowMessageDialog("Οι αλλαγές αποθηκεύτηκαν. - Κλίμακα 1:200", "")
                Case "1:200"
                    If NUD_aktina.Value = My.Settings.si_200_aktina And NUD_dekadika_psifia.Value = My.Settings.si_200_dek_psifia And NUD_Htxt.Value = My.Settings.si_200_Htxt And NUD_diastaseis.Value = My.Settings.si_200_HtxtDiastaseis And NUD_syntetagmenes.Value = My.Settings.si_200_HtxtSyntetagmenes Then
                        ShowMessageDialog(Userlogin_timirio_entoles_xrisis, "")
                        Exit Sub
                    End If
                    My.Settings.si_200_aktina = NUD_aktina.Value
                    My.Settings.si_200_dek_psifia = NUD_dekadika_psifia.Value
                    My.Settings.si_200_Htxt = NUD_Htxt.Value
                    My.Settings.si_200_HtxtDiastaseis = NUD_diastaseis.Value
                    My.Settings.si_200_HtxtSyntetagmenes = NUD_syntetagmenes.Value
                    My.Settings.Save()
                    ShowMessageDialog("Οι αλλαγές αποθηκεύτηκαν. - Κλίμακα 1:100", "")
                Case "1:500"
                    If NUD_aktina.Value = My.Settings.si_500_aktina And NUD_dekadika_psifia.Value = My.Settings.si_500_dek_psifia And NUD_Htxt.Value = My.Settings.si_500_Htxt And NUD_diastaseis.Value = My.Settings.si_500_HtxtDiastaseis And NUD_syntetagmenes.Value = My.Settings.si_500_HtxtSyntetagmenes Then
                        ShowMessageDialog(Userlogin_timirio_entoles_xrisis, "")
                        Exit Sub
                    End If
                    My.Settings.si_500_aktina = NUD_aktina.Value
                    My.Settings.si_500_dek_psifia = NUD_dekadika_psifia.Value
                    My.Settings.si_500_Htxt = NUD_Htxt.Value
                    My.Settings.si_500_HtxtDiastaseis = NUD_diastaseis.Value
                    My.Settings.si_500_HtxtSyntetagmenes = NUD_syntetagmenes.Value
                    My.Settings.Save()
                    ShowMessageDialog("Οι αλλαγές αποθηκεύτηκαν. - Κλίμακα 1:200", "")
                Case "1:1000"
                    If NUD_aktina.Value = My.Settings.si_1000_aktina And NUD_dekadika_psifia.Value = My.Settings.si_1000_dek_psifia And NUD_Htxt.Value = My.Settings.si_1000_Htxt And NUD_diastaseis.Value = My.Settings.si_1000_HtxtDiastaseis And NUD_syntetagmenes.Value = My.Settings.si_1000_HtxtSyntetagmenes Then
                        ShowMessageDialog(Userlogin_timirio_entoles_xrisis, "")
                        Exit Sub
                    End If
                    My.Settings.si_1000_aktina = NUD_aktina.Value
                    My.Settings.si_1000_dek_psifia = NUD_dekadika_psifia.Value
                    My.Settings.si_1000_Htxt = NUD_Htxt.Value
                    My.Settings.si_1000_HtxtDiastaseis = NUD_diastaseis.Value
                    My.Settings.si_1000_HtxtSyntetagmenes = NUD_syntetagmenes.Value
                    My.Settings.Save()
                    ShowMessageDialog("Οι αλλαγές αποθηκεύτηκαν. - Κλίμακα 1:500", "")
                Case "Custom"
                    If NUD_aktina.Value = My.Settings.si_custom_aktina And NUD_dekadika_psifia.Value = My.Settings.si_custom_dek_psifia And NUD_Htxt.Value = My.Settings.si_custom_Htxt And NUD_diastaseis.Value = My.Settings.si_custom_HtxtDiastaseis And NUD_syntetagmenes.Value = My.Settings.si_custom_HtxtSyntetagmenes Then
                        ShowMessageDialog(Userlogin_timirio_entoles_xrisis, "")
                        Exit Sub
                    End If
                    My.Settings.si_custom_aktina = NUD_aktina.Value
                    My.Settings.si_custom_dek_psifia = NUD_dekadika_psifia.Value
                    My.Settings.si_custom_Htxt = NUD_Htxt.Value
                    My.Settings.si_custom_HtxtDiastaseis = NUD_diastaseis.Value
                    My.Settings.si_custom_HtxtSyntetagmenes = NUD_syntetagmenes.Value
                    My.Settings.Save()
                    ShowMessageDialog("Οι αλλαγές αποθηκεύτηκαν. - Κλίμακα Custom", "")
            End Select
        Catch ex As Exception
            ShowMessageDialog("Αποτυχια Αποθήκευσης!", "")
        End Try

    End Sub

    ''' <summary>
    ''' Resets all 25 scale values, five for each of the five scales, to fixed defaults after a
    ''' Yes/No warning; when every value already equals its default, it only shows the generic
    ''' message. Example of the defaults: 1:200 has radius 0.1, text heights 0.5 and two decimals,
    ''' and Custom differs from it only in using three decimals.
    ''' </summary>
    Private Sub Btn_resetChangesKlimaka_Click(sender As Object, e As EventArgs) Handles Btn_resetChangesKlimaka.Click

        If My.Settings.si_100_aktina = 0.05 And My.Settings.si_100_Htxt = 0.25 And My.Settings.si_100_dek_psifia = 2 And My.Settings.si_100_HtxtDiastaseis = 0.25 And My.Settings.si_100_HtxtSyntetagmenes = 0.25 And My.Settings.si_200_aktina = 0.1 And My.Settings.si_200_Htxt = 0.5 And My.Settings.si_200_dek_psifia = 2 And My.Settings.si_200_HtxtDiastaseis = 0.5 And My.Settings.si_200_HtxtSyntetagmenes = 0.5 And My.Settings.si_500_aktina = 0.25 And My.Settings.si_500_Htxt = 1.2 And My.Settings.si_500_dek_psifia = 2 And My.Settings.si_500_HtxtDiastaseis = 1.2 And My.Settings.si_500_HtxtSyntetagmenes = 1.2 And My.Settings.si_1000_aktina = 0.5 And My.Settings.si_1000_Htxt = 2.4 And My.Settings.si_1000_dek_psifia = 2 And My.Settings.si_1000_HtxtDiastaseis = 2.4 And My.Settings.si_1000_HtxtSyntetagmenes = 2.4 And My.Settings.si_custom_aktina = 0.1 And My.Settings.si_custom_Htxt = 0.5 And My.Settings.si_custom_dek_psifia = 3 And My.Settings.si_custom_HtxtDiastaseis = 0.5 And My.Settings.si_custom_HtxtSyntetagmenes = 0.5 Then
            ShowMessageDialog(Userlogin_timirio_entoles_xrisis, "")
            Exit Sub
        End If

        Try
            Dim myresult As DialogResult
            myresult = MessageBox.Show("Προσοχή!" & vbCrLf & "Επαναφέρετε τίς προκαθορισμένες ρυθμίσεις και για τις 5 κλίμακες", "Προειδοποίηση", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            If myresult = DialogResult.No Then
                Exit Sub
            End If
            My.Settings.si_100_aktina = 0.05
            My.Settings.si_100_Htxt = 0.25
            My.Settings.si_100_dek_psifia = 2
            My.Settings.si_100_HtxtDiastaseis = 0.25
            My.Settings.si_100_HtxtSyntetagmenes = 0.25
            My.Settings.si_200_aktina = 0.1
            My.Settings.si_200_Htxt = 0.5
            My.Settings.si_200_dek_psifia = 2
            My.Settings.si_200_HtxtDiastaseis = 0.5
            My.Settings.si_200_HtxtSyntetagmenes = 0.5
            My.Settings.si_500_aktina = 0.25
            My.Settings.si_500_Htxt = 1.2
            My.Settings.si_500_dek_psifia = 2
            My.Settings.si_500_HtxtDiastaseis = 1.2
            My.Settings.si_500_HtxtSyntetagmenes = 1.2
            My.Settings.si_1000_aktina = 0.5
            My.Settings.si_1000_Htxt = 2.4
            My.Settings.si_1000_dek_psifia = 2
            My.Settings.si_1000_HtxtDiastaseis = 2.4
            My.Settings.si_1000_HtxtSyntetagmenes = 2.4
            My.Settings.si_custom_aktina = 0.1
            My.Settings.si_custom_Htxt = 0.5
            My.Settings.si_custom_dek_psifia = 3
            My.Settings.si_custom_HtxtDiastaseis = 0.5
            My.Settings.si_custom_HtxtSyntetagmenes = 0.5
            ' The controls are then refreshed from the saved values for the scale currently shown,
            ' so the form and My.Settings agree.
            My.Settings.Save()

            Select Case CB_scale.Text
                Case "1:100"
                    NUD_aktina.Value = My.Settings.si_100_aktina
                    NUD_dekadika_psifia.Value = My.Settings.si_100_dek_psifia
                    NUD_Htxt.Value = My.Settings.si_100_Htxt
                    NUD_diastaseis.Value = My.Settings.si_100_HtxtDiastaseis
                    NUD_syntetagmenes.Value = My.Settings.si_100_HtxtSyntetagmenes
                    Btn_saveChangesKlimaka.Text = "Αποθήκευση αλλαγών - Κλίμακα 1:100"
                Case "1:200"
                    NUD_aktina.Value = My.Settings.si_200_aktina
                    NUD_dekadika_psifia.Value = My.Settings.si_200_dek_psifia
                    NUD_Htxt.Value = My.Settings.si_200_Htxt
                    NUD_diastaseis.Value = My.Settings.si_200_HtxtDiastaseis
                    NUD_syntetagmenes.Value = My.Settings.si_200_HtxtSyntetagmenes
                    Btn_saveChangesKlimaka.Text = "Αποθήκευση αλλαγών - Κλίμακα 1:200"
                Case "1:500"
                    NUD_aktina.Value = My.Settings.si_500_aktina
                    NUD_dekadika_psifia.Value = My.Settings.si_500_dek_psifia
                    NUD_Htxt.Value = My.Settings.si_500_Htxt
                    NUD_diastaseis.Value = My.Settings.si_500_HtxtDiastaseis
                    NUD_syntetagmenes.Value = My.Settings.si_500_HtxtSyntetagmenes
                    Btn_saveChangesKlimaka.Text = "Αποθήκευση αλλαγών - Κλίμακα 1:500"
                Case "1:1000"
                    NUD_aktina.Value = My.Settings.si_1000_aktina
                    NUD_dekadika_psifia.Value = My.Settings.si_1000_dek_psifia
                    NUD_Htxt.Value = My.Settings.si_1000_Htxt
                    NUD_diastaseis.Value = My.Settings.si_1000_HtxtDiastaseis
                    NUD_syntetagmenes.Value = My.Settings.si_1000_HtxtSyntetagmenes
                    Btn_saveChangesKlimaka.Text = "Αποθήκευση αλλαγών - Κλίμακα 1:1000"

                Case "Custom"
                    NUD_aktina.Value = My.Settings.si_custom_aktina
                    NUD_dekadika_psifia.Value = My.Settings.si_custom_dek_psifia
                    NUD_Htxt.Value = My.Settings.si_custom_Htxt
                    NUD_diastaseis.Value = My.Settings.si_custom_HtxtDiastaseis
                    NUD_syntetagmenes.Value = My.Settings.si_custom_HtxtSyntetagmenes
                    Btn_saveChangesKlimaka.Text = "Αποθήκευση αλλαγών - Κλίμακα Custom"
            End Select

        Catch ex As Exception
            ShowMessageDialog("Προέκυψε σφάλμα κατά την επαναφορά των αρχικών Ρυθμίσεων", "")
        End Try
    End Sub

    ''' <summary>
    ''' Each format button saves its number to pinakasSyntType at once and shows its preview image;
    ''' the runs read this setting both for parametersList and for the txt row layout.
    ''' </summary>
    Private Sub RB_morfi_pinaka_1_CheckedChanged(sender As Object, e As EventArgs) Handles RB_morfi_pinaka_1.CheckedChanged
        If RB_morfi_pinaka_1.Checked = True Then
            PB_RB_morfi_pinaka.Image = My.Resources.pin1
            My.Settings.pinakasSyntType = 1
            My.Settings.Save()
        End If
    End Sub
    Private Sub RB_morfi_pinaka_2_CheckedChanged(sender As Object, e As EventArgs) Handles RB_morfi_pinaka_2.CheckedChanged
        If RB_morfi_pinaka_2.Checked = True Then
            PB_RB_morfi_pinaka.Image = My.Resources.pin2
            My.Settings.pinakasSyntType = 2
            My.Settings.Save()
        End If
    End Sub

    Private Sub RB_morfi_pinaka_3_CheckedChanged(sender As Object, e As EventArgs) Handles RB_morfi_pinaka_3.CheckedChanged
        If RB_morfi_pinaka_3.Checked = True Then
            PB_RB_morfi_pinaka.Image = My.Resources.pin3
            My.Settings.pinakasSyntType = 3
            My.Settings.Save()
        End If
    End Sub

    ''' <summary>
    ''' Has no Handles clause and discards the heading it reads; the heading file is written only by
    ''' saveEpikefalida during a run.
    ''' </summary>
    Private Sub TB_pinaka_synt_epikefalida_TextChanged(sender As Object, e As EventArgs)
        readEpikefalidaPinaka()

    End Sub

    ''' <summary>
    ''' Multi-parcel mode uses numbering, so lettering is disabled and RadioButton2 is checked.
    ''' CheckBox6 must be disabled after that, because RadioButton2's handler enables it. Unchecking
    ''' restores RadioButton1, TextBox1 and CheckBox6 but leaves NumericUpDown1 as it was.
    ''' </summary>
    Private Sub CbEpilogiPolaplonIdioktision_CheckedChanged(sender As Object, e As EventArgs) Handles CbEpilogiPolaplonIdioktision.CheckedChanged
        If CbEpilogiPolaplonIdioktision.Checked Then
            RadioButton1.Enabled = False
            RadioButton2.Checked = True
            CheckBox6.Enabled = False
        Else
            RadioButton1.Enabled = True
            TextBox1.Enabled = True
            CheckBox6.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Runs the same multi-parcel loop as Button1_Click, without its Try and without closing the
    ''' form afterwards; it has no Handles clause.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs)
        iarithmisi = CInt(NumericUpDown1.Value)
        brokewhile = True 'considering that keep retrieving lists of selected Ορια in acad
        pointListImpotFromAcad.Clear()
        OriaToEksagomenoGlobal.Clear()
        adParcelPointList.Clear()
        orioOutsideimesein_list.Clear()
        oriaPolygonsListGlobal.Clear()

        BrakeTheProgram = False
        While brokewhile = True

            epilogiPolaplonIdioktision3()
            brokewhile = False

            If BrakeTheProgram = False Then ' stop the progress when use Cancel esc commant
                Dim formselectorio = New Form_SelectAnotherOrio
                formselectorio.ShowDialog()
            End If

        End While
    End Sub

    Private Sub CB_export_pinaka_synt_to_txt_CheckedChanged(sender As Object, e As EventArgs) Handles CB_export_pinaka_synt_to_txt.CheckedChanged

    End Sub
End Class
