''' <summary>
''' Computes a tolerance, anoxi, for the value embadon from embadon, perimetros and the region
''' chosen in cb_perioxi, then shows embadon with the tolerance added and subtracted. Load switches
''' the thread to dot-grouped, comma-decimal numbers and tries to place the window. Pressing Enter
''' moves focus from nup_embadon to nup_perimetros to cb_perioxi and then runs Button1's
''' calculation. Button2 opens a second form modally.
''' </summary>
Public Class Form_AnixiKtimatologioy
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim frm As New Form_AnoxiKtimatologioImage
        frm.ShowDialog()
    End Sub

    Private Sub Form_AnixiKtimatologioy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The current culture is cloned so that its number format can be changed.
        Dim culture As System.Globalization.CultureInfo = CType(System.Globalization.CultureInfo.CurrentCulture.Clone, System.Globalization.CultureInfo)
        culture.NumberFormat.NumberGroupSeparator = "."
        culture.NumberFormat.NumberDecimalSeparator = ","
        System.Threading.Thread.CurrentThread.CurrentCulture = culture
        System.Threading.Thread.CurrentThread.CurrentUICulture = culture


        Dim point As Drawing.Point
        Try
            ' If the helper returns False or throws, the form keeps its designer start position.
            Dim positionFound As Boolean = Class_Varius.calculateStartPosisionOfTheForm2(Me, point)
            If positionFound = True Then
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = point
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim embadon As Double = Convert.ToDouble(nup_embadon.Value)
        Dim perimetros As Double = Convert.ToDouble(nup_perimetros.Value)

        ' This is the perimeter of a square of area embadon, so perimetros/diplP scales the result
        ' by how far the real perimetros exceeds that square's; the zero check below returns
        ' before any division.
        Dim diplP As Double = 4.0 * Math.Sqrt(embadon)
        If embadon = 0 Then
            ShowMessage("Εισάγετε την τιμή του Εμβαδού που βρίσκεται μέσα στο τετράγωνο.", "")
            Return
        End If
        If perimetros = 0 Then
            ShowMessage("Εισάγετε την τιμή της Περιμέτρου που βρίσκεται μέσα στο τετράγωνο.", "")
            Return
        End If

        Dim c As Double
        ' Any other text, including typed text, falls to the non-urban value c = 2.
        If cb_perioxi.Text = "Αστική" Then
            c = 0.5
        Else
            c = 2
        End If
        ' For example, embadon 10000, perimetros 400 and urban give ((100+1)^2 - 10000) * 400/400
        ' = 201.
        Dim anoxi As Double = ((Math.Sqrt(embadon) + 2.0 * c) ^ 2 - embadon) * (perimetros / diplP)
        anoxi = Math.Round(anoxi, 2)
        ' The status text is cleared on each calculation and set only when the cap applies.
        ToolStripStatusLabel2.Text = ""
        ' For example, embadon 100, perimetros 40 and urban give 21, which exceeds 7 and is cut to
        ' 7.
        If anoxi > embadon * 0.07 Then
            anoxi = Math.Round(embadon * 0.07, 2)
            ToolStripStatusLabel2.Text = "Η ανοχή δεν μπορεί να είναι μεγαλύτερη από το 7% του εμβαδού."
        End If
        ' The Double is converted to text with the culture set in Load, so 201.5 shows as "201,5".
        tb_anoxi.Text = anoxi
        tb_embadon_me_anoxi.Text = Math.Round(embadon + anoxi, 2)
        tb_embadon_xoris_anoxi.Text = Math.Round(embadon - anoxi, 2)
    End Sub

    Private Sub label6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles label6.Click

    End Sub

    Private Sub nup_embadon_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles nup_embadon.KeyDown
        If e.KeyCode = Keys.Enter Then
            nup_perimetros.Focus()
            ' Selects the text from its start so that typing replaces the previous value.
            nup_perimetros.Select(0, nup_perimetros.Value.ToString.Length + 3)

        End If
    End Sub

    Private Sub nup_perimetros_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles nup_perimetros.KeyDown
        If e.KeyCode = Keys.Enter Then
            cb_perioxi.Focus()
        End If
    End Sub

    Private Sub cb_perioxi_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cb_perioxi.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter here runs the same calculation as clicking Button1.
            Button1.PerformClick()
        End If
    End Sub
End Class
