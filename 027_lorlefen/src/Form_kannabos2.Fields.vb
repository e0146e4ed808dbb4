' Fields of Form_kannabos2 that its code uses, and the custom-scale dialog it opens.
Partial Public Class Form_kannabos2

    ''' <summary>The custom scale ("Άλλο..."): the grid spacing is maxLength / 10, the label gap decimalDivision.</summary>
    Friend Shared decimalDivision As Double = 1.0
    Friend Shared maxLength As Double = 500

End Class

''' <summary>The grid's custom scale: spacing and label gap for a scale not in the list.</summary>
Public Class Form_kannabos_custom
    Inherits Form

    Private ReadOnly NUD_spacing As New NumericUpDown With {.Minimum = 1, .Maximum = 100000, .Location = New Point(150, 12)}
    Private ReadOnly NUD_gap As New NumericUpDown With {.Minimum = 0.01D, .Maximum = 1000, .DecimalPlaces = 2, .Increment = 0.25D, .Location = New Point(150, 40)}
    Private WithEvents Btn_ok As New Button With {.Text = "OK", .Location = New Point(12, 72), .DialogResult = DialogResult.OK}

    Public Sub New()
        Text = "Άλλο..."
        ClientSize = New Size(290, 108)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        NUD_spacing.Value = CDec(Form_kannabos2.maxLength / 10)
        NUD_gap.Value = CDec(Form_kannabos2.decimalDivision)
        Controls.AddRange({New Label With {.Text = "Απόσταση καννάβου", .Location = New Point(12, 14), .AutoSize = True}, NUD_spacing,
                           New Label With {.Text = "Απόσταση κειμένου", .Location = New Point(12, 42), .AutoSize = True}, NUD_gap, Btn_ok})
        AcceptButton = Btn_ok
    End Sub

    Private Sub Btn_ok_Click(sender As Object, e As EventArgs) Handles Btn_ok.Click
        Form_kannabos2.maxLength = NUD_spacing.Value * 10
        Form_kannabos2.decimalDivision = NUD_gap.Value
        Close()
    End Sub

End Class
