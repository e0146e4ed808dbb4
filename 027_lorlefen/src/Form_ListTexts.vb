''' <summary>
''' Lists the text entities of the drawing open in the connected CAD application and lets the user
''' zoom to one of them or save the list. On load the drawing is exported to a DXF file, and
''' Class_DxfToCad fills TetxsListFromDxf with five strings per text. Each group of five strings
''' becomes one grid row. Clicking a cell stores its row in rowClicked and sets isGetLocation;
''' Button2 or a double-click then calls zoomToText, which reads X and Y from that row. Button1
''' writes the grid rows to a tab-separated text file.
''' </summary>
Public Class Form_ListTexts
    Sub New()
        Me.InitializeComponent()


    End Sub
    ''' <summary>
    ''' Row index from the last cell click; it is -1 when a header cell was clicked.
    ''' </summary>
    Private rowClicked As Integer
    ''' <summary>
    ''' False until the first cell click, so zooming does nothing before a row has been chosen.
    ''' </summary>
    Private isGetLocation As Boolean
    ''' <summary>
    ''' Flat list holding five consecutive strings per text, so record i occupies indexes i*5 to
    ''' i*5+4.
    ''' </summary>
    Dim TetxsListFromDxf As New List(Of String)

    Public Sub zoomToText()
        If Not isGetLocation Then Return
        If rowClicked < 0 Then Return
        ' The grid has one extra empty row after the records. For example, 10 strings give 2
        ' records and rows 0 to 2, so row 2 is refused here.
        If rowClicked = TetxsListFromDxf.Count / 5 Then Return
        Dim connected As Boolean = Module_Global.cadCommands.connect2Cad()

        If connected = False Then Module_Global.ShowMessage(Module_Global.NoCadConnectionMessage, "") : Return

        Dim p1(2) As Double
        Dim p2(2) As Double
        ' The zoom window is a 10-unit square centred on the row's X and Y cells; X=100 and Y=50
        ' give corners (95,45) and (105,55). The third coordinate stays 0.
        p1(0) = Me.DTGVtetxs.Item(3, rowClicked).Value - 5
        p1(1) = Me.DTGVtetxs.Item(4, rowClicked).Value - 5
        p2(0) = Me.DTGVtetxs.Item(3, rowClicked).Value + 5
        p2(1) = Me.DTGVtetxs.Item(4, rowClicked).Value + 5

        Try
            ' Pauses before and after the zoom command. Any exception raised here is swallowed, so
            ' the form stays open.
            System.Threading.Thread.Sleep(Module_Global.timeWaitOrderExecute)
            Module_Global.cadCommands.zoomWindow(p1, p2)
            System.Threading.Thread.Sleep(Module_Global.timeWaitOrderExecute * 4)
        Catch ex As Exception
        End Try


    End Sub

    Private Sub Form_ChangeProjection_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim connected As Boolean = Module_Global.cadCommands.connect2Cad()
        If connected = False Then
            Module_Global.ShowMessage(Module_Global.NoCadConnectionMessage, "")
            Me.Close() : Return
        End If
        ' The current drawing is exported to this path and then read back to collect its texts.
        Dim dxfPath As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()
        Try
            Module_Global.cadCommands.exportDwgToDxf(dxfPath)
        Catch ex As Exception
            Module_Global.ShowMessage("Lỗi xuất file .dxf", "")
            Me.Close() : Return
        End Try

        ' Fills TetxsListFromDxf; a False result signals a read error.
        Dim getList As Boolean = Class_DxfToCad.GetTetxtsListFromDxf(dxfPath, TetxsListFromDxf)
        If getList = False Then
            Module_Global.ShowMessage("Lỗi đọc danh sách Text từ file .dxf", "")
            Me.Close()
        End If


        If TetxsListFromDxf.Count = 0 Then
            Module_Global.ShowMessage("Không có Text trong bản vẽ", "")
            Me.Close()
        End If

        ' One row per record plus one trailing empty row; 15 strings give 3 records and 4 rows.
        Me.DTGVtetxs.RowCount = CInt(TetxsListFromDxf.Count / 5 + 1)
        Me.DTGVtetxs.ColumnCount = 5
        Me.DTGVtetxs.Columns.Item(0).HeaderText = "KIỂU"
        Me.DTGVtetxs.Columns.Item(0).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.DTGVtetxs.Columns.Item(1).HeaderText = "VĂN BẢN"
        Me.DTGVtetxs.Columns.Item(1).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.DTGVtetxs.Columns.Item(2).HeaderText = "TẦNG"
        Me.DTGVtetxs.Columns.Item(2).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.DTGVtetxs.Columns.Item(3).HeaderText = "X"
        Me.DTGVtetxs.Columns.Item(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.DTGVtetxs.Columns.Item(4).HeaderText = "Y"
        Me.DTGVtetxs.Columns.Item(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' Loops over the records only, 0 to Count/5 - 1, which leaves the last row empty. Row
        ' headers show 1-based numbers.
        For i As Integer = 0 To CInt(TetxsListFromDxf.Count / 5 - 1)
            Me.DTGVtetxs.Rows.Item(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            Me.DTGVtetxs.Rows.Item(i).HeaderCell.Value = (i + 1).ToString
            Me.DTGVtetxs.Item(0, i).Value = TetxsListFromDxf.Item(i * 5)
            Me.DTGVtetxs.Item(1, i).Value = TetxsListFromDxf.Item(i * 5 + 1)
            Me.DTGVtetxs.Item(2, i).Value = TetxsListFromDxf.Item(i * 5 + 2)
            Me.DTGVtetxs.Item(3, i).Value = TetxsListFromDxf.Item(i * 5 + 3)
            Me.DTGVtetxs.Item(4, i).Value = TetxsListFromDxf.Item(i * 5 + 4)
        Next

    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Me.SaveFileDialog1.Title = "Xuất danh sách ra file Text (.txt)"
        ' Cleared so that an empty name after the dialog closes means the dialog was cancelled.
        Me.SaveFileDialog1.FileName = ""
        Me.SaveFileDialog1.Filter = "Text Files (*.txt)|*.txt"

        Me.SaveFileDialog1.ShowDialog(Me)

        Dim savePath As String
        If Not Me.SaveFileDialog1.FileName = "" Then
            savePath = Me.SaveFileDialog1.FileName
        Else : Exit Sub
        End If

        ' False overwrites any existing file at this path.
        Dim sWriter As New IO.StreamWriter(savePath, False)
        Try

            For i As Integer = 0 To CInt(TetxsListFromDxf.Count / 5 - 1)

                ' Values are read from the grid cells rather than from the list, giving one
                ' tab-separated line per record.
                Dim Str2 As String = DTGVtetxs.Item(0, i).Value & vbTab & DTGVtetxs.Item(1, i).Value & vbTab & DTGVtetxs.Item(2, i).Value & vbTab & DTGVtetxs.Item(3, i).Value & vbTab & DTGVtetxs.Item(4, i).Value
                sWriter.WriteLine(Str2)
            Next
            sWriter.Close()
            sWriter.Dispose()


            Module_Global.ShowMessage("Xuất danh sách Text ra file Text (.txt) thành công : đang mở...", "")
            Try
                System.Threading.Thread.Sleep(Module_Global.timeWaitOrderExecute)
                ' Opens the saved file with the program associated with .txt files. A failure to
                ' open it is ignored because the file has already been written.
                Process.Start(savePath)

            Catch ex As Exception
            End Try

        Catch ex As Exception
            ' Closes the writer on a write error so that the file handle is released.
            sWriter.Close()
            sWriter.Dispose()
            Module_Global.ShowMessage("Lỗi xuất file .txt", "")
            Exit Sub
        End Try

    End Sub

    Private Sub DTGVtetxs_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGVtetxs.CellClick
        ' CellClick also fires on header cells, which gives RowIndex -1, and zoomToText rejects
        ' that value.
        Me.rowClicked = e.RowIndex
        Me.isGetLocation = True

    End Sub

    Private Sub zoomToTextSub(sender As Object, e As EventArgs) Handles Button2.Click
        Me.zoomToText()
    End Sub
    ''' <summary>
    ''' A double-click first raises CellClick, so rowClicked already holds this row.
    ''' </summary>
    Private Sub DataGridX1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGVtetxs.CellDoubleClick
        Me.zoomToText()
    End Sub


End Class
