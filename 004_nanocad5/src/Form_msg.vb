''' <summary>
''' The connector's message dialog (lorlefen_message): two labels and an OK button that closes it,
''' laid out as the other connectors' Form_msg.
''' </summary>
Public Class Form_msg
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As New System.Windows.Forms.Label With {.AutoSize = True, .Location = New System.Drawing.Point(19, 18), .Text = "..."}
    Friend WithEvents Label2 As New System.Windows.Forms.Label With {.AutoSize = True, .Location = New System.Drawing.Point(19, 44), .Text = "..."}
    Friend WithEvents Button1 As New System.Windows.Forms.Button With {.Location = New System.Drawing.Point(254, 62), .Size = New System.Drawing.Size(84, 31), .Text = "OK", .DialogResult = System.Windows.Forms.DialogResult.OK}

    Public Sub New()
        ClientSize = New System.Drawing.Size(357, 110)
        Controls.AddRange({Label2, Label1, Button1})
        AcceptButton = Button1
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    End Sub

End Class
