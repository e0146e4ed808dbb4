''' <summary>
''' Splash form that shows the program version and the remaining trial days, both taken from
''' Module_global; Button1 closes it.
''' </summary>
Public Class Form_splash_new

    Private Sub Form_splash_new_Load(sender As Object, e As EventArgs) Handles Me.Load
        LabelLorlefenVersion.Text = "version: " & Module_global.programVersion
        Dim intDaysLeft As Integer = Module_global.trialDays - Module_global.usedDays  ' 計算剩餘天數
        ' For example, trialDays 21 and usedDays 25 give -4, so the label shows 0.
        If intDaysLeft < 0 Then
            intDaysLeft = 0  ' 如果到期則剩餘天數為 0
        End If
        Label1.Text = "本檔尚可使用天數 (less 21 days Thank you)"
        Label2.Text = "Still count work " & intDaysLeft
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

End Class
