''' <summary>
''' Points export "with selection of points" (Form1 menu: Εξαγωγή Σημείων → Με Επιλογή Σημείων). The
''' user picks points in the drawing; the connector exports the selection to DXF, the program's DXF
''' reading finds the numbered points and they are written one a line as AA,X,Y,Z,code, the
''' .lorlefen layout of Form_ListPoints, which the point import reads back.
''' </summary>
Public Class Form_export_points
    Inherits Form

    Private WithEvents Btn_select As New Button With {.Text = "Επιλογή Σημείων", .Location = New Point(12, 12), .Size = New Size(200, 28)}
    Private ReadOnly SaveFileDialog1 As New SaveFileDialog With {.Title = "Εξαγωγή Σημείων", .Filter = "Lorlefen_Point(*.lorlefen)|*.lorlefen"}

    Public Sub New()
        Text = "Εξαγωγή Σημείων"
        ClientSize = New Size(224, 52)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        Controls.Add(Btn_select)
    End Sub

    Private Sub Btn_select_Click(sender As Object, e As EventArgs) Handles Btn_select.Click
        If Not cadCommands.connect2Cad() Then
            ShowMessage(NoCadConnectionMessage)
            Exit Sub
        End If
        SaveFileDialog1.FileName = ""
        If SaveFileDialog1.ShowDialog(Me) <> DialogResult.OK OrElse SaveFileDialog1.FileName = "" Then Exit Sub
        Dim exportFile As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()
        Me.Hide()
        Try
            cadCommands.exportSelectionDwgToDxf(exportFile, timeWaitOrderExecute)
        Catch ex As Exception
            ShowMessage(NoCadConnectionMessage)
            Me.Show()
            Exit Sub
        End Try
        Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)
        Try
            Dim count As Integer = WritePointsFile(exportFile, SaveFileDialog1.FileName)
            ShowMessage(If(count = 0, "No points selected", "List exported"), CStr(count))
        Catch ex As Exception
            ShowMessage("Error on exporting points")
        End Try
        Me.Close()
    End Sub

    ''' <summary>Writes the numbered points of the DXF to the file, ordered by number; returns how many.</summary>
    Public Shared Function WritePointsFile(dxfPath As String, savefile As String) As Integer
        Dim cadPoints As New List(Of Class_DxfToCad.dxfLorlefenPoint)
        Dim points As New List(Of Class_DxfToCad.dxfLorlefenPoint)
        Dim stations As New List(Of Class_DxfToCad.dxfLorlefenPoint)
        Class_DxfToCad.GetPointsFromDxf(dxfPath, cadPoints, points, stations)
        If points.Count + stations.Count = 0 Then Return 0
        Using exportsl As New IO.StreamWriter(savefile, False)
            For Each p In points.OrderBy(Function(q) CDbl(q.aa)).Concat(stations)
                exportsl.WriteLine(p.aa & PointListFormat.FieldSeparator & p.x & PointListFormat.FieldSeparator & p.y & PointListFormat.FieldSeparator & p.z & PointListFormat.FieldSeparator & p.code)
            Next
        End Using
        Return points.Count + stations.Count
    End Function

End Class
