''' <summary>
''' Message dialog that only closes itself when its button is clicked.
''' </summary>
Public Class lorlefen_msg_form


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Me.Close()
    End Sub

    Private Sub msg_form_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
