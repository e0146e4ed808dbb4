''' <summary>
''' The about box the Help menu opens (Form1 "Πληροφορίες"): the program's name and version, and OK.
''' </summary>
Public Class Form_about
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As New Label With {.TextAlign = ContentAlignment.MiddleCenter, .Dock = DockStyle.Fill}
    Friend WithEvents Button1 As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}

    Public Sub New()
        Me.Size = New Size(320, 160)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.Text = My.Application.Info.Title
        Me.AcceptButton = Button1
        Me.Controls.Add(Label1)
        Me.Controls.Add(Button1)
        Label1.Text = My.Application.Info.Title & vbCrLf & "version: " & programVersion
    End Sub

End Class
