Public Class Form_errorPoints
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The import's log (ImportLog) needs at least two entries: the first follows "TOL Missed", and each later entry
    ''' gets a blank line after it.
    ''' </summary>
    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox1.AppendText("TOL Missed : " & ImportLog(0) & Environment.NewLine)
        TextBox1.AppendText(Environment.NewLine)
        TextBox1.AppendText(ImportLog(1) & Environment.NewLine)
        TextBox1.AppendText(Environment.NewLine)
        For i As Integer = 2 To ImportLog.Count - 1
            TextBox1.AppendText(ImportLog(i) & Environment.NewLine)
            TextBox1.AppendText(Environment.NewLine)
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
