''' <summary>
''' Shows the shared GPS Z range and point count, seeds two spinners from that range, and writes the
''' spinner values back to the shared globals on button click and again when the form closes, by any
''' route.
''' </summary>
Public Class Form_Zvalues_for_dtm

    Dim pointslist As New List(Of Class_DtmLorlefen.DtmPoint)

    Private Sub Form_Zvalues_for_dtm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Label_Zmin.Text = "Zmin: " & Math.Round(My_Globals.Zmin_gps, 3)
        Label_Zmax.Text = "Zmax: " & Math.Round(My_Globals.Zmax_gps, 3)
        LB_pointsCount.Text = "Σύνολο σημείων: " & My_Globals.DtmPoints_gps.Count

        ' Setting Value outside a spinner's Minimum and Maximum throws, so the global range must
        ' lie within the designer limits.
        NumericUpDown_Zmin.Value = My_Globals.Zmin_gps
        NumericUpDown_Zmax.Value = My_Globals.Zmax_gps

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        My_Globals.Zmin_gps = NumericUpDown_Zmin.Value
        My_Globals.Zmax_gps = NumericUpDown_Zmax.Value

        Me.Close()
    End Sub

    Private Sub Form_Zvalues_for_dtm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        My_Globals.Zmin_gps = NumericUpDown_Zmin.Value
        My_Globals.Zmax_gps = NumericUpDown_Zmax.Value
    End Sub

    Private Sub Form_Zvalues_for_dtm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        My_Globals.Zmin_gps = NumericUpDown_Zmin.Value
        My_Globals.Zmax_gps = NumericUpDown_Zmax.Value
    End Sub
End Class
