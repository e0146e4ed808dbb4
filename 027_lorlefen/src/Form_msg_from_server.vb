''' <summary>
''' Shows the message the server keeps for this user (Varia.msg_from_server, "#" breaks the lines).
''' Closing it with OK tells the server that the message was read.
''' </summary>
Public Class Form_msg_from_server
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox1 As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill}
    Friend WithEvents Button1 As New Button With {.Text = "OK", .Dock = DockStyle.Bottom}

    Public Sub New()
        Me.Size = New Size(420, 260)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.Controls.Add(TextBox1)
        Me.Controls.Add(Button1)
        TextBox1.Text = Varia.msg_from_server.Replace("#", vbCrLf)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Class_Varius.deleteMesssageForUserFromServer()
        Me.Close()
    End Sub

End Class
