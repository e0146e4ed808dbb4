''' <summary>
''' This dialog lists the points from the CAD program's export in two grids, surplus and listed
''' points above and missing polygon points below. It saves either list or both to a .lorlefen file
''' and zooms the CAD view to a row on double-click.
''' </summary>
Public Class Form_ListPoints
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Form_ListPoints_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Clones the current culture so that only number formatting changes. With no group
        ' separator and "." as the decimal mark, a value such as 1234.5 is shown and written to
        ' the export file as "1234.5", not "1.234,5".
        Dim customculture As System.Globalization.CultureInfo = CType(System.Globalization.CultureInfo.CurrentCulture.Clone(), System.Globalization.CultureInfo)
        customculture.NumberFormat.NumberGroupSeparator = ""
        customculture.NumberFormat.NumberDecimalSeparator = "."

        System.Threading.Thread.CurrentThread.CurrentCulture = customculture
        System.Threading.Thread.CurrentThread.CurrentUICulture = customculture
        ' Positioning is optional. Any failure while computing the start position is ignored, and
        ' the form keeps its designer StartPosition.
        Try
            Dim calculate_startPosision As Boolean
            Dim startPosisionOfTheForm_point As Point
            ' Returns True when it has written a usable location into
            ' startPosisionOfTheForm_point, which is passed by reference.
            calculate_startPosision = Class_Varius.calculateStartPosisionOfTheForm2(Me, startPosisionOfTheForm_point)
            If calculate_startPosision = True Then
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = startPosisionOfTheForm_point
            Else
            End If
        Catch ex As Exception
        End Try

        Dim act_freeze As Boolean = LicenceState.IsActive()

        ' Without an active licence the form is still shown, but with empty grids, and nothing is
        ' read from CAD.
        If act_freeze = False Then
            Module_Global.ShowMessage(Module_Global.MessageNotActivated, "")
            Me.Show()
            Exit Sub
        End If

        Try
            Dim connected As Boolean = Module_Global.cadCommands.connect2Cad()
            ' On a failed connection the handler only leaves. The form still opens, with both
            ' grids empty.
            If connected = False Then Module_Global.ShowMessage(Module_Global.NoCadConnectionMessage, "") : Exit Sub

            Dim listpoints As New List(Of Class_DxfToCad.dxfLorlefenPoint)
            Dim listemissingcoordinatespoints As New List(Of Class_DxfToCad.dxfLorlefenPoint)
            Dim listunnecessarycoordinatespoints As New List(Of Class_DxfToCad.dxfLorlefenPoint)
            ' The drawing is exported to this DXF path and then parsed back from it, so the export
            ' must finish before the file is read.
            Dim exportFile As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf
            Try
                Module_Global.cadCommands.exportDwgToDxf(exportFile)
            Catch ex As Exception
                ' Any exception from the export is reported as a busy CAD command, and loading
                ' stops with empty grids.
                Module_Global.ShowMessage("Previous command is active", "")
                Exit Sub
            End Try
            ' Waits the configured number of milliseconds after the export call before the DXF
            ' file is read.
            Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)


            Try
                ' Fills the three lists passed by reference: surplus points, listed points and
                ' missing polygon points. Parse errors are swallowed. The lists keep whatever was
                ' added before the failure, which may be nothing, and then the check below
                ' applies.
                Class_DxfToCad.GetPointsFromDxf(exportFile, listunnecessarycoordinatespoints, listpoints, listemissingcoordinatespoints)
            Catch ex As Exception
            End Try
            ' Me.Close() here does not end this handler. The grid setup below still runs on the
            ' empty lists.
            If listpoints.Count = 0 And listemissingcoordinatespoints.Count = 0 And listunnecessarycoordinatespoints.Count = 0 Then
                Module_Global.ShowMessage("No points selected", "")
                Me.Close()
            Else
            End If

            ' One row per listed point plus the trailing new-record row. For example, 3 points
            ' give RowCount 4, and indices 0 to 2 are filled.
            DataGridView1.RowCount = listpoints.Count + 1
            DataGridView1.ColumnCount = 5
            DataGridView1.Columns(0).HeaderText = "Pol_Nr"
            DataGridView1.Columns(0).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            DataGridView1.Columns(0).Width = 150

            DataGridView1.Columns(1).HeaderText = "X_point"
            DataGridView1.Columns(1).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            DataGridView1.Columns(1).Width = 150

            DataGridView1.Columns(2).HeaderText = "Y_point"
            DataGridView1.Columns(2).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            DataGridView1.Columns(2).Width = 150

            DataGridView1.Columns(3).HeaderText = "Z_point"
            DataGridView1.Columns(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            DataGridView1.Columns(3).Width = 150

            DataGridView1.Columns(4).HeaderText = "Punktecode"
            DataGridView1.Columns(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            DataGridView1.Columns(4).Width = 150

            DataGridView1.RowHeadersWidth = 70

            ' The lower grid gets the same five columns and widths as the upper one, sized to the
            ' missing points plus the trailing row.
            DataGridView2.ColumnCount = 5
            DataGridView2.RowCount = listemissingcoordinatespoints.Count + 1


            DataGridView2.Columns(0).HeaderText = "Pol_Nr"
            DataGridView2.Columns(0).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            DataGridView2.Columns(0).Width = 150

            DataGridView2.Columns(1).HeaderText = "X_point"
            DataGridView2.Columns(1).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            DataGridView2.Columns(1).Width = 150

            DataGridView2.Columns(2).HeaderText = "Y_point"
            DataGridView2.Columns(2).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            DataGridView2.Columns(2).Width = 150

            DataGridView2.Columns(3).HeaderText = "Z_point"
            DataGridView2.Columns(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            DataGridView2.Columns(3).Width = 150

            DataGridView2.Columns(4).HeaderText = "Punktecode"
            DataGridView2.Columns(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            DataGridView2.Columns(4).Width = 150
            DataGridView2.RowHeadersWidth = 70

            If listpoints.Count > 0 Then
                For i As Integer = 0 To listpoints.Count - 1
                    ' Pol_Nr is stored as a Double so that the sort below orders numerically (2
                    ' before 10) instead of by text.
                    DataGridView1(0, i).Value = CDbl(listpoints(i).aa)
                    ' Coordinates are rounded to three decimals, e.g. 12.34567 becomes 12.346. The
                    ' grid and the export files hold these rounded values.
                    DataGridView1(1, i).Value = Math.Round(listpoints(i).x, 3)
                    DataGridView1(2, i).Value = Math.Round(listpoints(i).y, 3)
                    DataGridView1(3, i).Value = Math.Round(listpoints(i).z, 3)
                    DataGridView1(4, i).Value = listpoints(i).code
                Next
                ' The sort runs before the surplus rows are added. Only numeric Pol_Nr values are
                ' compared, and the surplus rows stay after all listed points in their original
                ' order.
                DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

            End If
            If listunnecessarycoordinatespoints.Count > 0 Then
                ' The trailing row is the grid's new-record row, which keeps no value, so one row is
                ' added per surplus point.
                DataGridView1.Rows.Add(listunnecessarycoordinatespoints.Count)

                Dim j As Integer
                ' Surplus rows begin right after the last listed point. For example, with 3 listed
                ' points and 2 surplus points, rows 3 and 4 receive Controll_1 and Controll_2.
                Dim startposition As Integer = listpoints.Count
                For j = 0 To listunnecessarycoordinatespoints.Count - 1
                    DataGridView1(0, startposition).Value = "Controll_" & CStr(j + 1)
                    DataGridView1(1, startposition).Value = Math.Round(listunnecessarycoordinatespoints(j).x, 3)
                    DataGridView1(2, startposition).Value = Math.Round(listunnecessarycoordinatespoints(j).y, 3)
                    DataGridView1(3, startposition).Value = Math.Round(listunnecessarycoordinatespoints(j).z, 3)
                    DataGridView1(4, startposition).Value = "Überschüssig"
                    startposition += 1
                Next
            End If
            ' Row headers are numbered 1, 2, 3 in display order, after sorting. The loop covers
            ' every row, including the trailing one.
            If listunnecessarycoordinatespoints.Count + listpoints.Count > 0 Then
                For i As Integer = 0 To DataGridView1.Rows.Count - 1
                    DataGridView1.Rows(i).HeaderCell.Value = (i + 1).ToString()
                Next
            End If

            If listemissingcoordinatespoints.Count > 0 Then
                For i As Integer = 0 To listemissingcoordinatespoints.Count - 1
                    ' Unlike the upper grid, Pol_Nr is stored here as it comes from the point,
                    ' without CDbl, so the sort below compares the raw values.
                    DataGridView2(0, i).Value = listemissingcoordinatespoints(i).aa
                    DataGridView2(1, i).Value = Math.Round(listemissingcoordinatespoints(i).x, 3)
                    DataGridView2(2, i).Value = Math.Round(listemissingcoordinatespoints(i).y, 3)
                    DataGridView2(3, i).Value = Math.Round(listemissingcoordinatespoints(i).z, 3)
                    DataGridView2(4, i).Value = listemissingcoordinatespoints(i).code
                Next
                DataGridView2(0, listemissingcoordinatespoints.Count).Value = ""
                DataGridView2(1, listemissingcoordinatespoints.Count).Value = ""
                DataGridView2(2, listemissingcoordinatespoints.Count).Value = ""
                DataGridView2(3, listemissingcoordinatespoints.Count).Value = ""
                DataGridView2(4, listemissingcoordinatespoints.Count).Value = ""
                DataGridView2.Sort(DataGridView2.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

                ' Numbering follows the sort, so header 1 is the first displayed missing point.
                ' The trailing row is left unnumbered.
                For i As Integer = 0 To listemissingcoordinatespoints.Count - 1
                    DataGridView2.Rows(i).HeaderCell.Value = (i + 1).ToString()
                Next
            End If
        Catch ex As Exception
            ' Any other failure while building the grids ends in this one message, and the dialog
            ' is closed.
            Module_Global.ShowMessage("Error on command", "")
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Exports the upper grid, which holds the listed and surplus points, to a user-chosen
    ''' .lorlefen file.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Dim counts_rows As Integer = DataGridView1.Rows.Count


            ' A count of 1 means the grid holds only the trailing new-record row.
            If counts_rows = 1 Then
                Module_Global.ShowMessage("No data for exporting form List", "")
            Else
                SaveFileDialog1.Title = "Punkte exportieren"
                ' FileName is cleared first, so a cancelled dialog leaves it empty and the handler
                ' leaves without writing.
                SaveFileDialog1.FileName = ""
                SaveFileDialog1.Filter = "Lorlefen_Point(*.lorlefen)|*.lorlefen"

                SaveFileDialog1.ShowDialog(Me)
                Dim savefile As String
                If SaveFileDialog1.FileName <> "" Then
                    savefile = SaveFileDialog1.FileName
                Else
                    Exit Sub
                End If
                ' The False argument overwrites an existing file rather than appending to it.
                Dim exportsl As New IO.StreamWriter(savefile, False)
                Try
                    Dim i As Integer
                    Dim ids As String
                    For i = 0 To counts_rows - 1
                        ' Rows whose X cell is empty are skipped. In VB a Nothing value compares
                        ' equal to "", so the trailing new-record row is dropped this way rather
                        ' than by the loop bounds.
                        Dim text_feld_1 As String = DataGridView1(1, i).Value
                        If text_feld_1 = "" Then
                        Else
                            ' Each row becomes one line: Pol_Nr, X, Y, Z and Punktecode, joined by
                            ' PointListFormat.FieldSeparator.
                            ids = DataGridView1(0, i).Value & PointListFormat.FieldSeparator & DataGridView1(1, i).Value & PointListFormat.FieldSeparator & DataGridView1(2, i).Value & PointListFormat.FieldSeparator & DataGridView1(3, i).Value & PointListFormat.FieldSeparator & DataGridView1(4, i).Value
                            exportsl.WriteLine(ids)
                        End If
                    Next
                    exportsl.Close()
                    exportsl.Dispose()

                    ' The success message is shown only after the writer has been closed, so the
                    ' file is complete before it is opened below.
                    Module_Global.ShowMessage("List exported", "")
                    Try
                        Threading.Thread.Sleep(Module_Global.timeWaitOrderExecute)
                        ' The saved file is opened with whatever program the shell links to
                        ' .lorlefen. If no program is linked, the error is ignored.
                        Process.Start(savefile)
                    Catch ex As Exception
                    End Try
                Catch ex As Exception
                    ' On a write error the writer is closed, so the file is not left locked. Lines
                    ' written before the error stay in the file.
                    exportsl.Close()
                    exportsl.Dispose()
                    Module_Global.ShowMessage("Error on exporting points", "")
                End Try
            End If

        Catch ex As Exception
            ' Failures outside the write, such as the dialog or the StreamWriter constructor,
            ' close the whole form.
            Module_Global.ShowMessage("Error on exporting points", "")
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Exports only the lower grid, which holds the missing polygon points, in the same line format
    ''' as the upper grid.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            Dim counts_rows As Integer = DataGridView2.Rows.Count
            If counts_rows = 1 Then
                Module_Global.ShowMessage("No data for exporting", "")
            Else
                SaveFileDialog1.Title = "Punkte exportieren"
                SaveFileDialog1.FileName = ""
                SaveFileDialog1.Filter = "Lorlefen_Point(*.lorlefen)|*.lorlefen"

                SaveFileDialog1.ShowDialog(Me)
                Dim savefile As String
                If SaveFileDialog1.FileName <> "" Then
                    savefile = SaveFileDialog1.FileName
                Else
                    Exit Sub
                End If
                Dim exportsl As New IO.StreamWriter(savefile, False)
                Try
                    Dim i As Integer
                    Dim ids As String
                    ' The last index is counts_rows - 2, so the trailing row is never written. For
                    ' example, 4 rows write indices 0 to 2. No cell is checked for emptiness here.
                    For i = 0 To counts_rows - 2
                        ids = DataGridView2(0, i).Value & PointListFormat.FieldSeparator & DataGridView2(1, i).Value & PointListFormat.FieldSeparator & DataGridView2(2, i).Value & PointListFormat.FieldSeparator & DataGridView2(3, i).Value & PointListFormat.FieldSeparator & DataGridView2(4, i).Value
                        exportsl.WriteLine(ids)
                    Next
                    exportsl.Close()
                    exportsl.Dispose()

                    Module_Global.ShowMessage("List exported", "")
                    Try
                        Threading.Thread.Sleep(Module_Global.timeWaitOrderExecute)
                        ' Opens the saved file with the program the shell links to .lorlefen.
                        ' Errors are ignored here as well.
                        Process.Start(savefile)
                    Catch ex As Exception
                    End Try

                Catch ex As Exception
                    exportsl.Close()
                    exportsl.Dispose()
                    Module_Global.ShowMessage("Error on exporting points", "")
                End Try
            End If

        Catch ex As Exception
            Module_Global.ShowMessage("Error on exporting points", "")
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Writes both grids into one file, missing points first, then listed and surplus points.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            Dim counts_rows1 As Integer = DataGridView1.Rows.Count
            Dim counts_rows2 As Integer = DataGridView2.Rows.Count
            ' A sum of 2 means that each grid holds only its trailing row. If one grid has data,
            ' that grid is exported and the other contributes no lines.
            If counts_rows1 + counts_rows2 = 2 Then
                Module_Global.ShowMessage("No data for exporting", "")
            Else
                SaveFileDialog1.Title = "Punkte exportieren"
                SaveFileDialog1.FileName = ""
                SaveFileDialog1.Filter = "Lorlefen_Point(*.lorlefen)|*.lorlefen"

                SaveFileDialog1.ShowDialog(Me)
                Dim savefile As String
                If SaveFileDialog1.FileName <> "" Then
                    savefile = SaveFileDialog1.FileName
                Else
                    Exit Sub
                End If
                Dim exportsl As New IO.StreamWriter(savefile, False)
                Try
                    Dim i As Integer
                    Dim ids As String
                    ' Both loops stop at count - 2 to leave out each grid's trailing row. Unlike
                    ' the upper grid's own export, empty X cells are not filtered.
                    For i = 0 To counts_rows2 - 2
                        ids = DataGridView2(0, i).Value & PointListFormat.FieldSeparator & DataGridView2(1, i).Value & PointListFormat.FieldSeparator & DataGridView2(2, i).Value & PointListFormat.FieldSeparator & DataGridView2(3, i).Value & PointListFormat.FieldSeparator & DataGridView2(4, i).Value
                        exportsl.WriteLine(ids)
                    Next
                    For i = 0 To counts_rows1 - 2
                        ids = DataGridView1(0, i).Value & PointListFormat.FieldSeparator & DataGridView1(1, i).Value & PointListFormat.FieldSeparator & DataGridView1(2, i).Value & PointListFormat.FieldSeparator & DataGridView1(3, i).Value & PointListFormat.FieldSeparator & DataGridView1(4, i).Value
                        exportsl.WriteLine(ids)
                    Next
                    exportsl.Close()
                    exportsl.Dispose()

                    Module_Global.ShowMessage("List exported", "")
                    Try
                        Threading.Thread.Sleep(Module_Global.timeWaitOrderExecute)
                        Process.Start(savefile)
                    Catch ex As Exception
                    End Try
                Catch ex As Exception
                    exportsl.Close()
                    exportsl.Dispose()
                    Module_Global.ShowMessage("Error on exporting points", "")
                End Try
            End If

        Catch ex As Exception
            Module_Global.ShowMessage("Error on exporting points", "")
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking a row of the upper grid zooms the CAD view to that point. Like loading, this
    ''' requires an active licence.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Try
            Dim act_freeze As Boolean = LicenceState.IsActive()
            If act_freeze = False Then
                Module_Global.ShowMessage(Module_Global.MessageNotActivated, "")
                Exit Sub
            End If

            ' A header-row double-click gives RowIndex -1. The cell access then throws, and the
            ' outer Catch ends the handler without any message.
            Dim text_x As String = DataGridView1(1, e.RowIndex).Value
            ' The cell value is converted to a number for the subtraction. An empty or non-numeric
            ' cell throws here and ends in the outer Catch, so the empty-text check below handles
            ' the remaining cases.
            Dim text_y As String = DataGridView1(2, e.RowIndex).Value - 10
            If text_x = "" Or text_y = "" Then
                Exit Sub
            Else
            End If
            ' Each array has three elements (indices 0 to 2). Only X and Y are set, and Z stays 0.
            Dim pointFirst(2) As Double
            Dim pointSecond(2) As Double
            ' The window is 20 drawing units square and centred on the point. For X = 100 and Y =
            ' 50, the corners are (90, 40) and (110, 60).
            pointFirst(0) = DataGridView1(1, e.RowIndex).Value - 10
            pointFirst(1) = DataGridView1(2, e.RowIndex).Value - 10
            pointSecond(0) = DataGridView1(1, e.RowIndex).Value + 10
            pointSecond(1) = DataGridView1(2, e.RowIndex).Value + 10

            Try
                ' Pauses before the zoom command and for four times as long after it. Any error
                ' from the CAD call is ignored, so a failed zoom leaves the view unchanged without
                ' a message.
                Threading.Thread.Sleep(Module_Global.timeWaitOrderExecute)
                Module_Global.cadCommands.zoomWindow(pointFirst, pointSecond)
                Threading.Thread.Sleep(Module_Global.timeWaitOrderExecute * 4)
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same zoom as the upper grid's handler, applied to a missing point from the lower grid.
    ''' </summary>
    Private Sub DataGridView2_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellDoubleClick
        Try
            Dim act_freeze As Boolean = LicenceState.IsActive()
            If act_freeze = False Then
                Module_Global.ShowMessage(Module_Global.MessageNotActivated, "")
                Exit Sub
            End If

            ' As in the upper grid, a header-row click or a non-numeric Y cell throws and ends
            ' silently in the outer Catch.
            Dim text_x As String = DataGridView2(1, e.RowIndex).Value
            Dim text_y As String = DataGridView2(2, e.RowIndex).Value - 10
            If text_x = "" Or text_y = "" Then
                Exit Sub
            Else
            End If
            Dim pointFirst(2) As Double
            Dim pointSecond(2) As Double
            ' Corners are the point minus and plus 10 in X and Y, giving the same 20-unit window
            ' as in the upper grid.
            pointFirst(0) = DataGridView2(1, e.RowIndex).Value - 10
            pointFirst(1) = DataGridView2(2, e.RowIndex).Value - 10
            pointSecond(0) = DataGridView2(1, e.RowIndex).Value + 10
            pointSecond(1) = DataGridView2(2, e.RowIndex).Value + 10

            Try
                Threading.Thread.Sleep(Module_Global.timeWaitOrderExecute)
                Module_Global.cadCommands.zoomWindow(pointFirst, pointSecond)
                Threading.Thread.Sleep(Module_Global.timeWaitOrderExecute * 4)
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
    End Sub
End Class
