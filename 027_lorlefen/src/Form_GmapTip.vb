Public Class Form_GmapTip
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' An unticked box leaves the stored setting unchanged, never resetting it.
        If CB_dontShowAgain.Checked Then
            My.Settings.gmap_dontShowTip = True
        End If
        Close()
    End Sub
End Class
