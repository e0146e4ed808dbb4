''' <summary>
''' A simple message window that closes itself when Button1 is clicked.
''' </summary>
Public Class Form_Lorlefen_msg3
    Public Sub New()
        InitializeComponent()
    End Sub
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

End Class
