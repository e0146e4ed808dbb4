''' <summary>
''' Keeps a one-column list of text entries in a grid, backed by a text file in the user's
''' application data folder, and acts only when RunInTestMode is True. Load reads the file into
''' listContent and the grid; the first button rewrites the file from the grid rows and closes the
''' form; the second replaces everything with a built-in list. The handlers share listContent and
''' DataTextFileName, and both buttons rely on Load having set the path first.
''' </summary>
Public Class Form_addText_2_UserInput
    Dim DataTextFileName As String

    Dim listContent As New List(Of String)

    Private Sub Form_addText_2_UserInput_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If RunInTestMode = True Then
            Try
                ' An exception here, such as a missing file, is swallowed, so the grid stays
                ' empty.
                DataTextFileName = System.Windows.Forms.Application.UserAppDataPath & "\CustomText.txt"
                Dim lines() As String = System.IO.File.ReadAllLines(DataTextFileName)
                Dim line As String
                For Each line In lines
                    listContent.Add(line)
                Next
                DGVText.ColumnCount = 1
                ' Adds exactly one row per stored line before the cells are filled by index.
                DGVText.Rows.Add(listContent.Count)
                For yy = 0 To (listContent.Count - 1)
                    DGVText.Rows(yy).Cells(0).Value = listContent(yy)
                Next

            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If RunInTestMode = False Then
            Exit Sub
        End If
        Dim ret As DialogResult = MessageBox.Show("刪除此行並儲存?", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If ret <> Windows.Forms.DialogResult.Yes Then Exit Sub
        Try
            ' Refuses when the grid has a single row.
            If DGVText.Rows.Count = 1 Then
                ShowMessage("已無法再刪除，因為必須保留一行未刪除。", "")
                Exit Sub
            End If
            listContent.Clear()
            ' Stops at Rows.Count - 2, so the last grid row is not written; with 3 rows, yy runs 0
            ' to 1 and two lines are saved.
            For yy = 0 To (DGVText.Rows.Count - 2)
                listContent.Add(DGVText.Rows(yy).Cells(0).Value)
            Next
            ' Passing False overwrites the file instead of appending.
            Dim SW As New System.IO.StreamWriter(DataTextFileName, False)
            Dim line As String
            For Each line In listContent
                SW.WriteLine(line)
            Next
            SW.Close()
            SW.Dispose()
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If RunInTestMode = False Then Exit Sub
        Dim ret As DialogResult = MessageBox.Show("加入預設值後儲存?", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If ret <> Windows.Forms.DialogResult.Yes Then Exit Sub
        Try
            ' Clearing the grid first lets the refill below start again from row 0.
            DGVText.Rows.Clear()
            listContent.Clear()
            listContent.Add("拉直園")
            listContent.Add("邊坡")
            listContent.Add("菜市場")
            listContent.Add("便利商店")
            listContent.Add("超商")
            listContent.Add("超市")
            listContent.Add("加油站")
            listContent.Add("捷運站")
            listContent.Add("殯儀館")
            listContent.Add("公墓")
            listContent.Add("里道")
            listContent.Add("井")
            listContent.Add("宮")
            listContent.Add("廟")
            listContent.Add("堂")
            listContent.Add("基地台")
            listContent.Add("陸橋")
            listContent.Add("橋樑")
            listContent.Add("國有道")
            listContent.Add("市有道")
            listContent.Add("巷道")
            ' Writes the 21 defaults over the whole file, and any earlier entries are lost.
            Dim SW As New System.IO.StreamWriter(DataTextFileName, False)
            Dim line As String
            For Each line In listContent
                SW.WriteLine(line)
            Next
            SW.Close()
            SW.Dispose()
            DGVText.ColumnCount = 1
            DGVText.Rows.Add(listContent.Count)
            For yy = 0 To (listContent.Count - 1)
                DGVText.Rows(yy).Cells(0).Value = listContent(yy)
            Next
        Catch ex As Exception

        End Try
    End Sub

End Class
