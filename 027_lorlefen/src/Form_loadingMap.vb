' The small "map loading" window Form_KtimaWeb3 shows while its page script runs:
' its caller places it (StartPosition, Location) and closes it by its name.
Public Class Form_loadingMap
    Inherits Form

    Public Sub New()
        Name = "Form_loadingMap"
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = False
        TopMost = True
        Size = New Size(64, 64)
        Controls.Add(New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom, .Image = My.Resources.loading})
    End Sub

End Class
