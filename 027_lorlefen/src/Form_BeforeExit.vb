''' <summary>
''' Shown before the program exits; whichever way it closes, including Button1, its FormClosed
''' handler then closes Form1 too.
''' </summary>
Public Class Form_BeforeExit
    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
    End Sub

    Private Sub Form_BeforeExit_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Form1.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
