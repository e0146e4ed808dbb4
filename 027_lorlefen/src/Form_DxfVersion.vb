''' <summary>
''' Tip dialog that places itself using a helper on load and, when closed by its button, can turn
''' off the saved show-tip setting.
''' </summary>
Public Class Form_DxfVersion
    Public Sub New()
        ' Šis kvietimas yra būtinas dizaineriui.
        InitializeComponent()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If CB_dontShowAgain.Checked Then
            My.Settings.showDxfVersinTip = False
            My.Settings.Save()
        End If
        Me.Close()
    End Sub

    Private Sub Form_DxfVersion_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Any failure here keeps the default start position.
        Try

            Dim location As New Point
            Dim calculateSuccess As Boolean = Class_Varius.calculateStartPosisionOfTheForm2(Me, location)
            If calculateSuccess Then
                ' Manual is needed, or the assigned Location is ignored.
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = location
            End If

        Catch ex As Exception

        End Try
    End Sub
End Class
