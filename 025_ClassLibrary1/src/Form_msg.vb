' The connector's message dialog (lorlefen_message): two labels and an OK button.
Public Class Form_msg
    Inherits Form

    Friend Label1 As New Label With {.AutoSize = True, .Location = New Point(19, 18)}
    Friend Label2 As New Label With {.AutoSize = True, .Location = New Point(19, 44)}
    Friend Button1 As New Button With {.Text = "OK", .Location = New Point(254, 62), .Size = New Size(84, 31), .DialogResult = DialogResult.OK}

    Public Sub New()
        ClientSize = New Size(357, 110)
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        StartPosition = FormStartPosition.CenterScreen
        Text = "Information"
        Controls.AddRange({Label1, Label2, Button1})
        AcceptButton = Button1
    End Sub
End Class
