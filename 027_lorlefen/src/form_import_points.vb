' Imports a delimited text file of named points into a grid, lets the user edit the rows, and
' exports them either to a CAD drawing through an intermediate DXF file or to a DXF file the user
' saves. Button3_Click and importPointsToDataGridView parse the file with the same rules into
' pointsList. Lines they skip are logged in Module_Globals.ImportLog, and the list is then copied
' into DataGridView1; the separator radio handlers call importPointsToDataGridView to re-parse the
' file already chosen. Button1_Click and BtnCreateDxfFileWithPoints_Click read the grid back
' rather than pointsList, so the exported values are the user's edits, checked by
' DataGridView1_CellValidating. Form_import_points_Load sets the thread culture that every CDbl
' and Double.TryParse here depends on and restores the option states saved by Button1_Click, while
' Form_import_points_Shown creates the map view that Button3_Click later fills.
Imports System.IO
Imports System.Globalization
Imports System.Threading

Public Class Form_import_points
    ''' <summary>
    ''' Map wrapper created in Form_import_points_Shown; it stays Nothing until then, so the map
    ''' steps in Button3_Click depend on the form having been shown first.
    ''' </summary>
    Private mapView As Class_importPointsViewMap
    ''' <summary>
    ''' Parsed rows from the latest import, shared by importPointsToDataGridView and Button3_Click;
    ''' each clears it before parsing, and Button3_Click reads it again to build the map points.
    ''' </summary>
    Private pointsList As New List(Of Module_Globals.classDataGridViewimport)

    ''' <summary>
    ''' Re-parses the file already chosen in OpenFileDialog1 with the currently selected separator,
    ''' rebuilding pointsList and the grid from scratch; its per-line rules must stay identical to
    ''' the parsing loop in Button3_Click.
    ''' </summary>
    Public Sub importPointsToDataGridView()
        DataGridView1.Rows.Clear()
        pointsList.Clear()
        ' The list and the log start empty so the count checks after parsing see only results from
        ' this run.
        Module_Globals.ImportLog.Clear()

        Dim manFileinfo As FileInfo
        manFileinfo = New FileInfo(OpenFileDialog1.FileName)

        ' Together with the single separator entry added below, this gives exactly two header
        ' entries in the log before any line is parsed.
        Module_Globals.ImportLog.Add(OpenFileDialog1.FileName)
        Dim spliter As String
        ' Each branch picks one separator and adds exactly one log entry; the custom branch uses
        ' the text box content as typed.
        If RB_komma.Checked Then
            spliter = StringTable.ekyHrWWdEQ(260744)
            Module_Globals.ImportLog.Add(StringTable.ekyHrWWdEQ(260750))
        ElseIf RB_space.Checked Then
            spliter = StringTable.ekyHrWWdEQ(260836)
            Module_Globals.ImportLog.Add(StringTable.ekyHrWWdEQ(260842))
        ElseIf RB_tab.Checked Then
            spliter = StringTable.ekyHrWWdEQ(260934)
            Module_Globals.ImportLog.Add(StringTable.ekyHrWWdEQ(260940))
        Else
            spliter = TextBoxCoordsSpliter.Text
            Module_Globals.ImportLog.Add(StringTable.ekyHrWWdEQ(261022) & TextBoxCoordsSpliter.Text)
        End If


        Dim sr As StreamReader
        ' Every early abort inside the loop closes this reader before leaving, as does the normal
        ' end of the loop.
        sr = New StreamReader(OpenFileDialog1.FileName)

        DataGridView1.Rows.Clear()
        Dim i As Integer = 0
        Dim j As Integer
        ' Peek returns -1 at the end of the stream, so the loop runs until the whole file has been
        ' read.
        While sr.Peek > -1
            ' The counter is advanced before the blank-line test, so reported line numbers match
            ' physical lines in the file, blank ones included.
            i = i + 1
            Dim row As New Module_Globals.classDataGridViewimport
            Dim line As String = sr.ReadLine
            ' Blank lines are skipped silently, with no log entry and no error.
            If line = "" Then Continue While
            ' The number of fields, not their content, decides which of the cases below handles
            ' the line.
            Dim column() = line.Split(spliter)
            ' UBound below 2 means fewer than three fields, e.g. "P1,100" gives UBound 1; with the
            ' ignore option checked the line is logged and skipped, otherwise the import stops
            ' there and nothing reaches the grid.
            If UBound(column) < 2 And CB_ignoreErros.Checked = True Then
                Module_Globals.ImportLog.Add(StringTable.ekyHrWWdEQ(261098) & i & StringTable.ekyHrWWdEQ(261182) & line)
                Continue While
            ElseIf UBound(column) < 2 And CB_ignoreErros.Checked = False Then
                Module_Globals.ShowMessage(StringTable.ekyHrWWdEQ(261194) & i.ToString, line)
                sr.Close()
                Exit Sub
            Else
                ' Only the block matching the field count does anything, and it ends with Continue
                ' While on success; a failing CDbl in that block lands in its Catch, which either
                ' logs and skips the line or aborts the whole import.
                Try
                    ' Three fields, e.g. "P1,100.5,200.25" with UBound 2: name, x and y are set
                    ' while z and code keep the values of a new row.
                    If UBound(column) = 2 Then
                        row.aa = column(0)
                        ' CDbl reads with the thread culture set in Form_import_points_Load, so
                        ' the file's decimal and group separators must match that culture.
                        row.x = CDbl(column(1))
                        row.y = CDbl(column(2))
                        pointsList.Add(row)
                        Continue While
                    End If
                Catch ex As Exception
                    If CB_ignoreErros.Checked = True Then
                        Module_Globals.ImportLog.Add(StringTable.ekyHrWWdEQ(261278) & i & StringTable.ekyHrWWdEQ(261362) & line)
                        Continue While
                    Else
                        Module_Globals.ShowMessage(StringTable.ekyHrWWdEQ(261374) & i.ToString, line)
                        sr.Close()
                        Exit Sub
                    End If
                End Try
                Try
                    ' Four fields add z, e.g. "P2,10,20,3.5" gives UBound 3.
                    If UBound(column) = 3 Then
                        row.aa = column(0)
                        row.x = CDbl(column(1))
                        row.y = CDbl(column(2))
                        row.z = CDbl(column(3))
                        pointsList.Add(row)
                        Continue While
                    End If
                Catch ex As Exception
                    If CB_ignoreErros.Checked = True Then
                        Module_Globals.ImportLog.Add(StringTable.ekyHrWWdEQ(261458) & i & StringTable.ekyHrWWdEQ(261542) & line)
                        Continue While
                    Else
                        Module_Globals.ShowMessage(StringTable.ekyHrWWdEQ(261554) & i.ToString, line)
                        sr.Close()
                        Exit Sub
                    End If
                End Try
                Try
                    ' Five or more fields: the fifth becomes the code and any fields after it are
                    ' ignored.
                    If UBound(column) > 3 Then
                        row.aa = column(0)
                        row.x = CDbl(column(1))
                        row.y = CDbl(column(2))
                        row.z = CDbl(column(3))
                        row.code = column(4)
                        pointsList.Add(row)
                        Continue While
                    End If
                Catch ex As Exception
                    If CB_ignoreErros.Checked = True Then
                        Module_Globals.ImportLog.Add(StringTable.ekyHrWWdEQ(261638) & i & StringTable.ekyHrWWdEQ(261722) & line)
                        Continue While
                    Else
                        Module_Globals.ShowMessage(StringTable.ekyHrWWdEQ(261734) & i.ToString, line)
                        sr.Close()
                        Exit Sub
                    End If
                End Try
            End If
        End While
        sr.Close()
        ' Only skipped-line entries can take the log past its two header entries, so the error
        ' list opens only when at least one line was skipped.
        If Module_Globals.ImportLog.Count > 2 Then
            Dim errorForm As New Form_errorPoints
            errorForm.ShowDialog(Me)
        End If

        ' Reaching this point means the whole file was read, because every abort above has already
        ' left the method.
        If pointsList.Count = 0 Then
            Module_Globals.ShowMessage(StringTable.ekyHrWWdEQ(261818), "")
        Else
            'Import ta dedomena sto DataGridView1
            DataGridView1.Rows.Add(pointsList.Count)
            ' Rows.Add with a count creates that many empty rows at once; the grid was cleared
            ' earlier, so index j addresses them directly from row 0.
            For j = 0 To pointsList.Count - 1
                DataGridView1.Rows(j).Cells(0).Value = pointsList(j).aa
                DataGridView1.Rows(j).Cells(1).Value = pointsList(j).x
                DataGridView1.Rows(j).Cells(2).Value = pointsList(j).y
                DataGridView1.Rows(j).Cells(3).Value = pointsList(j).z
                DataGridView1.Rows(j).Cells(4).Value = pointsList(j).code
            Next
        End If

    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub


    Private Sub Form_import_points_Disposed(sender As System.Object, e As System.EventArgs) Handles Me.Disposed
    End Sub

    Private Sub Form_import_points_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' The culture is cloned because CurrentCulture's NumberFormat is read-only. The writable
        ' copy gets the separators and is installed on the thread, so every later CDbl, ToString
        ' and Double.TryParse on this thread uses it.
        Dim currentCulture As CultureInfo = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        currentCulture.NumberFormat.NumberGroupSeparator = StringTable.ekyHrWWdEQ(261882)
        currentCulture.NumberFormat.NumberDecimalSeparator = StringTable.ekyHrWWdEQ(261888)
        Thread.CurrentThread.CurrentCulture = currentCulture
        Thread.CurrentThread.CurrentUICulture = currentCulture
        Dim InitialStartPosision As Point
        Dim InitialStartPosisionStatus As Boolean
        Try
            ' The helper reports whether it computed a location; if it did not, or if it throws,
            ' the designer's start position is kept.
            InitialStartPosisionStatus = Class_Varius.calculateStartPosisionOfTheForm2(Me, InitialStartPosision)
            If InitialStartPosisionStatus = True Then
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = InitialStartPosision
            End If

        Catch ex As Exception

        End Try
        Module_Settings.LoadedItems.Clear()
        Try
            ' Settings are one delimited string whose field order, indices 0 to 13, must match the
            ' concatenation in Button1_Click. Any failure, such as an empty setting, too few
            ' fields or an unconvertible value, jumps to the empty Catch, keeping the controls set
            ' so far and leaving the rest at their designer values.
            Dim elements() As String = My.Settings.FormImportPointsSettings.Split("$")
            ' Setting Checked here can raise the separator CheckedChanged handlers, which
            ' re-import if OpenFileDialog1 already holds a file name.
            RB_komma.Checked = elements(0)
            RB_space.Checked = elements(1)
            RB_tab.Checked = elements(2)
            RB_other.Checked = elements(3)
            TextBoxCoordsSpliter.Text = elements(4)
            RB_AAXYZCODE.Checked = elements(5)
            RB_AAXYZ.Checked = elements(6)
            RB_AAXY.Checked = elements(7)
            NUD_textHeight.Value = elements(8)
            CB_importPointsZeroHeight.Checked = elements(9)
            CB_ignoreErros.Checked = elements(10)
            CB_zommToPoints.Checked = elements(11)
            RB_lorlefenPointBlock.Checked = elements(12)
            RB_cadPoint.Checked = elements(13)
        Catch ex As Exception

        End Try
        ' Columns 0 to 4 receive aa, x, y, z and code; the index-based reads and writes elsewhere
        ' and the column checks in DataGridView1_CellValidating rely on this order.
        With DataGridView1
            .RowHeadersVisible = True
            .ColumnCount = 5
            .Columns(0).HeaderCell.Value = StringTable.ekyHrWWdEQ(261894)
            .Columns(1).HeaderCell.Value = StringTable.ekyHrWWdEQ(261904)
            .Columns(2).HeaderCell.Value = StringTable.ekyHrWWdEQ(261910)
            .Columns(3).HeaderCell.Value = StringTable.ekyHrWWdEQ(261916)
            .Columns(4).HeaderCell.Value = StringTable.ekyHrWWdEQ(261922)
        End With

    End Sub

    ''' <summary>
    ''' Requests the address formed by a table prefix plus inputRegCode and returns the whole
    ''' response body as text; any exception, including a network failure or an HTTP error status,
    ''' returns a fixed table string instead.
    ''' </summary>
    Public Function connect2server2(ByVal inputRegCode As String) As String
        Dim objStream As Stream = Nothing
        Dim strResult As StreamReader = Nothing
        Dim outputstring As String = ""
        Try
            Dim reponseAskfromWebsite As String = StringTable.ekyHrWWdEQ(261940) & inputRegCode
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(reponseAskfromWebsite)
            Dim response As System.Net.WebResponse = request.GetResponse()
            objStream = response.GetResponseStream()
            strResult = New StreamReader(objStream)
            outputstring = strResult.ReadToEnd
            strResult.Close()
            objStream.Close()
            Return outputstring
        Catch ex As Exception
            outputstring = StringTable.ekyHrWWdEQ(262014)
            Return outputstring
        End Try
    End Function


    ''' <summary>
    ''' Saves the option states, hides the form and, if the CAD side reports ready, writes the
    ''' grid's points to a DXF file at the path from Class_Varius and asks the CAD side to load that
    ''' file.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim success As Boolean = True
        Try
            ' The field order here must match the indices read in Form_import_points_Load; the
            ' booleans and the text height are turned into text by the concatenation.
            Dim sep_long As String = CStr(RB_komma.Checked & StringTable.ekyHrWWdEQ(262032) & RB_space.Checked & StringTable.ekyHrWWdEQ(262038) & RB_tab.Checked & StringTable.ekyHrWWdEQ(262044) & RB_other.Checked & StringTable.ekyHrWWdEQ(262050) & TextBoxCoordsSpliter.Text & StringTable.ekyHrWWdEQ(262056) & RB_AAXYZCODE.Checked & StringTable.ekyHrWWdEQ(262062) & RB_AAXYZ.Checked & StringTable.ekyHrWWdEQ(262068) & RB_AAXY.Checked & StringTable.ekyHrWWdEQ(262074) & NUD_textHeight.Value & StringTable.ekyHrWWdEQ(262080) & CB_importPointsZeroHeight.Checked & StringTable.ekyHrWWdEQ(262086) & CB_ignoreErros.Checked & StringTable.ekyHrWWdEQ(262092) & CB_zommToPoints.Checked & StringTable.ekyHrWWdEQ(262098) & RB_lorlefenPointBlock.Checked & StringTable.ekyHrWWdEQ(262104) & RB_cadPoint.Checked)
            My.Settings.FormImportPointsSettings = sep_long
            My.Settings.Save()
        Catch ex As Exception

        End Try
        Me.Hide()
        ' Reads a property of the late-bound cadCommands object by name; False means the command
        ' cannot run, so the form is shown again and nothing is exported.
        Dim boolZ As Boolean = CBool(CallByName(Module_Globals.cadCommands, StringTable.ekyHrWWdEQ(262110), CallType.Get))
        If boolZ = False Then
            Module_Globals.ShowMessage(Module_Globals.CommandFailedText, "")
            Me.Show()
            Exit Sub
        End If



        ' A count of 1 means the grid holds only the new-row placeholder, so there are no points.
        If DataGridView1.Rows.Count = 1 Then
            Module_Globals.ShowMessage(StringTable.ekyHrWWdEQ(262136), "")

        Else
            ' The text height comes from the numeric box and is passed unchanged to the DXF
            ' writer.
            Dim SizeOfTextHeight As Double = CDbl(NUD_textHeight.Value)
            Dim list_of_x, list_of_y As List(Of Double)
            list_of_x = New List(Of Double)
            list_of_y = New List(Of Double)
            Dim s4 As List(Of Class_DxfToCad.dxfLorlefenPoint)
            s4 = New List(Of Class_DxfToCad.dxfLorlefenPoint)
            ' Count - 2 stops before the last row, which is the placeholder with no committed
            ' values.
            For z = 0 To DataGridView1.Rows.Count - 2
                Dim s3 As Class_DxfToCad.dxfLorlefenPoint
                s3 = New Class_DxfToCad.dxfLorlefenPoint
                ' An empty or unset name is replaced by a table default, so every exported point
                ' carries a name.
                If DataGridView1.Rows(z).Cells(0).Value = "" Then
                    s3.aa = StringTable.ekyHrWWdEQ(262226)
                Else
                    s3.aa = CStr(DataGridView1.Rows(z).Cells(0).Value)
                End If
                s3.x = CDbl(DataGridView1.Rows(z).Cells(1).Value)
                s3.y = CDbl(DataGridView1.Rows(z).Cells(2).Value)
                s3.z = CDbl(DataGridView1.Rows(z).Cells(3).Value)
                s3.code = CStr(DataGridView1.Rows(z).Cells(4).Value)
                s4.Add(s3)
                list_of_x.Add(s3.x)
                list_of_y.Add(s3.y)
            Next

            ' The DXF is written to this path and later loaded into the CAD side from the same
            ' path.
            Dim pathFile_dxf_path_ As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()
            ' Bounding box: after sorting, the first element is the minimum and the last is the
            ' maximum, each padded by 10 units. For example, x values 5, 20 and 12 sort to 5, 12,
            ' 20, giving corner x values of -5 and 30; z is fixed at 0.
            If CB_zommToPoints.Checked = True Then
                list_of_x.Sort()
                list_of_y.Sort()
                Dim basePointt(2) As Double
                Dim secondBasePoint(2) As Double
                basePointt(0) = list_of_x(0) - 10
                basePointt(1) = list_of_y(0) - 10
                basePointt(2) = 0
                secondBasePoint(0) = list_of_x(list_of_x.Count - 1) + 10
                secondBasePoint(1) = list_of_y(list_of_y.Count - 1) + 10
                secondBasePoint(2) = 0

                Try
                    ' The sleeps give the CAD side time to process commands, and the one after the
                    ' zoom is five times the base wait; errors from the zoom call are swallowed so
                    ' the import continues.
                    System.Threading.Thread.Sleep(Module_Globals.timeWaitOrderExecute)
                    CallByName(Module_Globals.cadCommands, StringTable.ekyHrWWdEQ(262232), CallType.Method, basePointt, secondBasePoint)
                    System.Threading.Thread.Sleep(Module_Globals.timeWaitOrderExecute * 5)
                Catch ex As System.Exception

                End Try
            End If

            ' The block option selects which writer produces the DXF; both receive the same
            ' points, text height and flags and return False on failure.
            Select Case RB_lorlefenPointBlock.Checked
                Case True
                    success = Class_DxfToCad.ImportLorlefenPointsBlockToCad(s4, SizeOfTextHeight, CB_importPointsZeroHeight.Checked, CB_zommToPoints.Checked, pathFile_dxf_path_)
                Case False
                    success = Class_DxfToCad.ImportCadPointsToCad(s4, SizeOfTextHeight, CB_importPointsZeroHeight.Checked, CB_zommToPoints.Checked, pathFile_dxf_path_)
            End Select
            If success = False Then
                Module_Globals.ShowMessage(StringTable.ekyHrWWdEQ(262256), "")
                Exit Sub
            End If
            ' Waits a configured delay before asking the CAD side to open the file just written.
            System.Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)
            Try
                ' If the load call throws, a message is shown and the form closes without the
                ' success message.
                CallByName(Module_Globals.cadCommands, StringTable.ekyHrWWdEQ(262332), CallType.Method, pathFile_dxf_path_)
                Module_Globals.ShowMessage(StringTable.ekyHrWWdEQ(262370), "")
            Catch ex As System.Exception
                Module_Globals.ShowMessage(StringTable.ekyHrWWdEQ(262446), "")
                Me.Close()
                Exit Sub
            End Try

            System.Threading.Thread.Sleep(Module_Globals.timeWaitOrderExecute)
            Me.Close()
        End If


    End Sub


    ''' <summary>
    ''' Error text is cleared first so a row corrected by this edit loses its old marker. The new
    ''' row and the name and code columns are exempt, and an x, y or z value that Double.TryParse
    ''' rejects under the thread culture cancels the edit, keeping focus in the cell.
    ''' </summary>
    Private Sub DataGridView1_CellValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating
        DataGridView1.Rows(e.RowIndex).ErrorText = ""

        If DataGridView1.Rows(e.RowIndex).IsNewRow Then Return
        If e.ColumnIndex = 0 Or e.ColumnIndex = 4 Then Return

        Dim newDouble As Double
        If Not Double.TryParse(e.FormattedValue.ToString(), newDouble) Then
            e.Cancel = True
            DataGridView1.Rows(e.RowIndex).ErrorText = StringTable.ekyHrWWdEQ(262548)
        End If
    End Sub


    ''' <summary>
    ''' CheckedChanged fires both for the button being unchecked and for the one being checked, so
    ''' the Checked test lets only the newly selected separator relabel the format options and
    ''' re-import; import errors are swallowed here.
    ''' </summary>
    Private Sub RB_space_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RB_space.CheckedChanged
        If RB_space.Checked = True Then
            RB_AAXYZCODE.Text = StringTable.ekyHrWWdEQ(262658)
            RB_AAXYZ.Text = StringTable.ekyHrWWdEQ(262690)
            RB_AAXY.Text = StringTable.ekyHrWWdEQ(262712)
            Try
                If OpenFileDialog1.FileName <> "" Then
                    importPointsToDataGridView()
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub RB_komma_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RB_komma.CheckedChanged
        If RB_komma.Checked = True Then
            RB_AAXYZCODE.Text = StringTable.ekyHrWWdEQ(262730)
            RB_AAXYZ.Text = StringTable.ekyHrWWdEQ(262762)
            RB_AAXY.Text = StringTable.ekyHrWWdEQ(262784)
            Try
                If OpenFileDialog1.FileName <> "" Then
                    importPointsToDataGridView()
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub RB_tab_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RB_tab.CheckedChanged
        If RB_tab.Checked = True Then
            RB_AAXYZCODE.Text = StringTable.ekyHrWWdEQ(262802)
            RB_AAXYZ.Text = StringTable.ekyHrWWdEQ(262852)
            RB_AAXY.Text = StringTable.ekyHrWWdEQ(262888)
            Try
                If OpenFileDialog1.FileName <> "" Then
                    importPointsToDataGridView()
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub


    Private Sub TextBoxCoordsSpliter_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxCoordsSpliter.TextChanged

    End Sub

    Private Sub RB_other_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RB_other.CheckedChanged
        If RB_other.Checked = True Then
            ' The labels embed the custom separator text as it is when this option is checked;
            ' editing the text box afterwards leaves the labels and the grid unchanged until the
            ' option is checked again.
            RB_AAXYZCODE.Text = StringTable.ekyHrWWdEQ(262916) & TextBoxCoordsSpliter.Text & StringTable.ekyHrWWdEQ(262926) & TextBoxCoordsSpliter.Text & StringTable.ekyHrWWdEQ(262932) & TextBoxCoordsSpliter.Text & StringTable.ekyHrWWdEQ(262938) & TextBoxCoordsSpliter.Text & StringTable.ekyHrWWdEQ(262944)
            RB_AAXYZ.Text = StringTable.ekyHrWWdEQ(262956) & TextBoxCoordsSpliter.Text & StringTable.ekyHrWWdEQ(262966) & TextBoxCoordsSpliter.Text & StringTable.ekyHrWWdEQ(262972) & TextBoxCoordsSpliter.Text & StringTable.ekyHrWWdEQ(262978)
            RB_AAXY.Text = StringTable.ekyHrWWdEQ(262984) & TextBoxCoordsSpliter.Text & StringTable.ekyHrWWdEQ(262994) & TextBoxCoordsSpliter.Text & StringTable.ekyHrWWdEQ(263000)
            Try
                If OpenFileDialog1.FileName <> "" Then
                    importPointsToDataGridView()
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub TextBoxCoordsSpliter_Click(sender As System.Object, e As System.EventArgs) Handles TextBoxCoordsSpliter.Click
    End Sub

    ''' <summary>
    ''' Exports the grid points to a DXF file at a path the user picks, using the same writer choice
    ''' as Button1_Click but without any CAD-side command.
    ''' </summary>
    Private Sub BtnCreateDxfFileWithPoints_Click(sender As System.Object, e As System.EventArgs) Handles BtnCreateDxfFileWithPoints.Click
        Dim success As Boolean = True
        If DataGridView1.Rows.Count = 1 Then
            Module_Globals.ShowMessage(StringTable.ekyHrWWdEQ(263006), "")
        Else
            SaveFileDialog1.Title = StringTable.ekyHrWWdEQ(263096)
            SaveFileDialog1.FileName = ""
            SaveFileDialog1.Filter = StringTable.ekyHrWWdEQ(263144)
            SaveFileDialog1.ShowDialog(Me)
            Dim pathFileSize As String
            Try
                ' The name was reset just before the dialog, so an empty name here means the user
                ' cancelled and nothing is written.
                If SaveFileDialog1.FileName = "" Then
                    Exit Sub
                ElseIf SaveFileDialog1.FileName <> "" Then
                    pathFileSize = SaveFileDialog1.FileName
                End If
            Catch ex As Exception

            End Try

            Try
                Dim SizeOfTextHeight As Double = CDbl(NUD_textHeight.Value)
                Dim s4 As List(Of Class_DxfToCad.dxfLorlefenPoint)
                s4 = New List(Of Class_DxfToCad.dxfLorlefenPoint)
                ' Rows are read as in Button1_Click: the placeholder row is skipped and empty
                ' names get a table default; any conversion or writer exception is reported by the
                ' Catch as a warning.
                For z = 0 To DataGridView1.Rows.Count - 2
                    Dim s3 As Class_DxfToCad.dxfLorlefenPoint
                    s3 = New Class_DxfToCad.dxfLorlefenPoint
                    If DataGridView1.Rows(z).Cells(0).Value = "" Then
                        s3.aa = StringTable.ekyHrWWdEQ(263236)
                    Else
                        s3.aa = CStr(DataGridView1.Rows(z).Cells(0).Value)
                    End If
                    s3.x = CDbl(DataGridView1.Rows(z).Cells(1).Value)
                    s3.y = CDbl(DataGridView1.Rows(z).Cells(2).Value)
                    s3.z = CDbl(DataGridView1.Rows(z).Cells(3).Value)
                    s3.code = CStr(DataGridView1.Rows(z).Cells(4).Value)
                    s4.Add(s3)
                Next
                Select Case RB_lorlefenPointBlock.Checked
                    Case True
                        success = Class_DxfToCad.ImportLorlefenPointsBlockToCad(s4, SizeOfTextHeight, CB_importPointsZeroHeight.Checked, CB_zommToPoints.Checked, pathFileSize)
                    Case False
                        success = Class_DxfToCad.ImportCadPointsToCad(s4, SizeOfTextHeight, CB_importPointsZeroHeight.Checked, CB_zommToPoints.Checked, pathFileSize)
                End Select
                If success = False Then
                    MessageBox.Show(StringTable.ekyHrWWdEQ(263242), StringTable.ekyHrWWdEQ(263324), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                MessageBox.Show(StringTable.ekyHrWWdEQ(263336), StringTable.ekyHrWWdEQ(263396), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MessageBox.Show(StringTable.ekyHrWWdEQ(263408), StringTable.ekyHrWWdEQ(263490), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick a file, parses it into pointsList and the grid, then shows the points on
    ''' the map, either on the geographic view after a coordinate transform or on a local XY view.
    ''' </summary>
    Private Async Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Try
            pointsList.Clear()
            Module_Globals.ImportLog.Clear()
            OpenFileDialog1.Title = StringTable.ekyHrWWdEQ(338594)
            ' Resetting the name before the dialog makes a cancelled dialog leave it empty, which
            ' the following test treats as cancel.
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = StringTable.ekyHrWWdEQ(338628)
            OpenFileDialog1.ShowDialog(Me)
            If OpenFileDialog1.FileName = "" Then
                Exit Sub
            ElseIf OpenFileDialog1.FileName <> "" Then
                ' The chosen path is also kept in Module_Settings and shown in TextBox2.
                Module_Settings.LastImportFile = OpenFileDialog1.FileName
                TextBox2.Text = OpenFileDialog1.FileName
            End If

            Dim manFileinfo As FileInfo
            manFileinfo = New FileInfo(OpenFileDialog1.FileName)
            ' Only the file name without its folder is logged here, unlike
            ' importPointsToDataGridView, but the log still gets exactly two header entries before
            ' parsing.
            Module_Globals.ImportLog.Add(manFileinfo.Name)
            Dim spliter As String
            If RB_komma.Checked Then
                spliter = StringTable.ekyHrWWdEQ(338720)
                Module_Globals.ImportLog.Add(StringTable.ekyHrWWdEQ(338726))
            ElseIf RB_space.Checked Then
                spliter = StringTable.ekyHrWWdEQ(338812)
                Module_Globals.ImportLog.Add(StringTable.ekyHrWWdEQ(338818))
            ElseIf RB_tab.Checked Then
                spliter = StringTable.ekyHrWWdEQ(338910)
                Module_Globals.ImportLog.Add(StringTable.ekyHrWWdEQ(338916))
            Else
                spliter = TextBoxCoordsSpliter.Text
                Module_Globals.ImportLog.Add(StringTable.ekyHrWWdEQ(338998) & TextBoxCoordsSpliter.Text)
            End If

            DataGridView1.Rows.Clear()

            Dim sr As StreamReader
            sr = New StreamReader(OpenFileDialog1.FileName)

            Dim i As Integer = 0
            ' The parsing rules here match importPointsToDataGridView line for line, so a change
            ' to one needs the same change in the other.
            While sr.Peek > -1
                i = i + 1
                Dim row As New Module_Globals.classDataGridViewimport
                Dim line As String = sr.ReadLine
                If line = "" Then Continue While
                Dim column() = line.Split(spliter)
                If UBound(column) < 2 And CB_ignoreErros.Checked = True Then
                    Module_Globals.ImportLog.Add(StringTable.ekyHrWWdEQ(339074) & i & StringTable.ekyHrWWdEQ(339158) & line)
                    Continue While
                ElseIf UBound(column) < 2 And CB_ignoreErros.Checked = False Then
                    Module_Globals.ShowMessage(StringTable.ekyHrWWdEQ(339170) & i.ToString, line)
                    sr.Close()
                    Exit Sub
                Else
                    Try
                        If UBound(column) = 2 Then
                            row.aa = column(0)
                            row.x = CDbl(column(1))
                            row.y = CDbl(column(2))
                            pointsList.Add(row)
                            Continue While
                        End If
                    Catch ex As Exception
                        If CB_ignoreErros.Checked = True Then
                            Module_Globals.ImportLog.Add(StringTable.ekyHrWWdEQ(339254) & i & StringTable.ekyHrWWdEQ(339338) & line)
                            Continue While
                        Else
                            Module_Globals.ShowMessage(StringTable.ekyHrWWdEQ(339350) & i.ToString, line)
                            sr.Close()
                            Exit Sub
                        End If
                    End Try
                    Try
                        If UBound(column) = 3 Then
                            row.aa = column(0)
                            row.x = CDbl(column(1))
                            row.y = CDbl(column(2))
                            row.z = CDbl(column(3))
                            pointsList.Add(row)
                            Continue While
                        End If
                    Catch ex As Exception
                        If CB_ignoreErros.Checked = True Then
                            Module_Globals.ImportLog.Add(StringTable.ekyHrWWdEQ(339434) & i & StringTable.ekyHrWWdEQ(339518) & line)
                            Continue While
                        Else
                            Module_Globals.ShowMessage(StringTable.ekyHrWWdEQ(339530) & i.ToString, line)
                            sr.Close()
                            Exit Sub
                        End If
                    End Try
                    Try
                        If UBound(column) > 3 Then
                            row.aa = column(0)
                            row.x = CDbl(column(1))
                            row.y = CDbl(column(2))
                            row.z = CDbl(column(3))
                            row.code = column(4)
                            pointsList.Add(row)
                            Continue While
                        End If
                    Catch ex As Exception
                        If CB_ignoreErros.Checked = True Then
                            Module_Globals.ImportLog.Add(StringTable.ekyHrWWdEQ(339614) & i & StringTable.ekyHrWWdEQ(339698) & line)
                            Continue While
                        Else
                            Module_Globals.ShowMessage(StringTable.ekyHrWWdEQ(339710) & i.ToString, line)
                            sr.Close()
                            Exit Sub
                        End If
                    End Try
                End If
            End While
            sr.Close()

            ' Same test as in importPointsToDataGridView: more than the two header entries means
            ' at least one line was skipped.
            If Module_Globals.ImportLog.Count > 2 Then
                Dim errorForm As New Form_errorPoints
                errorForm.ShowDialog(Me)
            End If

            If pointsList.Count = 0 Then
                Module_Globals.ShowMessage(StringTable.ekyHrWWdEQ(339794), "")
            Else
                'Import ta dedomena sto DataGridView1

                DataGridView1.Rows.Add(pointsList.Count)
                For j = 0 To pointsList.Count - 1
                    DataGridView1.Rows(j).Cells(0).Value = pointsList(j).aa
                    DataGridView1.Rows(j).Cells(1).Value = pointsList(j).x
                    DataGridView1.Rows(j).Cells(2).Value = pointsList(j).y
                    DataGridView1.Rows(j).Cells(3).Value = pointsList(j).z
                    DataGridView1.Rows(j).Cells(4).Value = pointsList(j).code
                Next

                ' Map display has its own Try so a map failure leaves the filled grid in place and
                ' does not trigger the outer failure message.
                Try
                    ' The helper decides from the parsed points whether to use the geographic map;
                    ' otherwise the points go to the local XY view.
                    Dim pointsOnMap As Boolean = Module_Globals.PointsAreGeoReferenced(pointsList)
                    If pointsOnMap = True Then
                        Await mapView.InitializeAsync()
                        Dim mapPoints As New List(Of Class_importPointsViewMap.MapPoint)
                        For Each dgvRow In pointsList
                            Dim transform As New Class_coordinatesTransformation_GpsToolkit()
                            Dim SailCoorarray(1) As Double
                            ' The transform returns a pair used as latitude at index 0 and
                            ' longitude at index 1; the original x, y and z are also kept on each
                            ' map point.
                            SailCoorarray = transform.transform_EGSA87_to_WGS84(dgvRow.x, dgvRow.y)
                            Dim SailCoorForMapView As New Class_importPointsViewMap.MapPoint
                            SailCoorForMapView.name = dgvRow.aa
                            SailCoorForMapView.lat = SailCoorarray(0)
                            SailCoorForMapView.lng = SailCoorarray(1)
                            SailCoorForMapView.kodikos = dgvRow.code
                            SailCoorForMapView.Xegsa = dgvRow.x
                            SailCoorForMapView.Yegsa = dgvRow.y
                            SailCoorForMapView.Z = dgvRow.z
                            mapPoints.Add(SailCoorForMapView)
                        Next
                        Await mapView.LoadPointsAsync(mapPoints, False, True, False)
                    End If
                    ' The geographic branch ends the handler here, so the local XY view is set up
                    ' only for points that are not geo-referenced.
                    If pointsOnMap = True Then Exit Sub
                    Await mapView.InitializeLocalXYAsync()

                    Dim mapPointsLocalXY As New List(Of Class_importPointsViewMap.MapPoint)
                    Dim usCult = CultureInfo.InvariantCulture
                    For Each dgvRow In pointsList
                        Dim SailCoorForMapView1 As New Class_importPointsViewMap.MapPoint
                        SailCoorForMapView1.name = dgvRow.aa
                        ' Each coordinate is written out with the thread culture set in Load and
                        ' read back under invariant rules; text that does not parse that way
                        ' throws, and the inner Catch then stops the map loading.
                        SailCoorForMapView1.Xegsa = Double.Parse(dgvRow.x.ToString(), usCult)
                        SailCoorForMapView1.Yegsa = Double.Parse(dgvRow.y.ToString(), usCult)
                        SailCoorForMapView1.Z = Double.Parse(dgvRow.z.ToString(), usCult)
                        SailCoorForMapView1.kodikos = dgvRow.code
                        mapPointsLocalXY.Add(SailCoorForMapView1)
                    Next
                    Await mapView.LoadLocalXYAsync(mapPointsLocalXY, True, False)
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception
            ' Failures outside the per-line handling, such as a file that cannot be opened, end
            ' here with a single message.
            Module_Globals.ShowMessage(StringTable.ekyHrWWdEQ(339858), "")
        End Try

    End Sub

    ''' <summary>
    ''' Creates the map wrapper on WebView21 once the form is visible and initializes it;
    ''' Button3_Click initializes it again before loading points.
    ''' </summary>
    Private Async Sub Form_import_points_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown
        mapView = New Class_importPointsViewMap(WebView21)
        Await mapView.InitializeAsync()
    End Sub
End Class
