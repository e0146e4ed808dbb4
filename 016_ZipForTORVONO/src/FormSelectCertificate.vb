' Shows the given certificates in a fixed-size dialog, one row each, and lets the user pick
' exactly one. Each row keeps its certificate in the item's Tag. The OK button is enabled only
' while one row is selected, and either OK or a double-click closes the dialog with OK. On
' closing, the tagged certificate goes into SelectedCertificate, which becomes Nothing otherwise.
Imports System.Windows.Forms
Imports System.Security.Cryptography.X509Certificates

Public Class FormSelectCertificate
	Inherits Form

	' Επιστρέφει το επιλεγμένο πιστοποιητικό
	Public Property SelectedCertificate As X509Certificate2

	Public Sub New(certs As IEnumerable(Of X509Certificate2))
		Text = "Επιλογή Ψηφιακής Υπογραφής"
		StartPosition = FormStartPosition.CenterParent
		Width = 820 : Height = 460
		MinimizeBox = False : MaximizeBox = False
		FormBorderStyle = FormBorderStyle.FixedDialog

		' Label
		lbl.Text = "Επιλέξτε πιστοποιητικό με ιδιωτικό κλειδί:"
		lbl.SetBounds(12, 12, 760, 22)

		' ListView
		lv.View = View.Details : lv.FullRowSelect = True : lv.HideSelection = False : lv.MultiSelect = False
		lv.SetBounds(12, 40, 780, 330)
		lv.Columns.Add("Subject", 260)
		lv.Columns.Add("Issuer", 200)
		lv.Columns.Add("Valid From", 120)
		lv.Columns.Add("Valid To", 120)
		lv.Columns.Add("Thumbprint", 220)

		' Κουμπιά
		btnOK.Text = "Επιλογή" : btnOK.Enabled = False : btnOK.SetBounds(596, 380, 96, 30)
		btnCancel.Text = "Άκυρο" : btnCancel.SetBounds(698, 380, 96, 30)

		AddHandler btnOK.Click, Sub()
									' When the form is shown with ShowDialog, setting DialogResult
									' closes it and runs OnFormClosing below.
									DialogResult = DialogResult.OK
								End Sub
		AddHandler btnCancel.Click, Sub()
										DialogResult = DialogResult.Cancel
									End Sub
		AddHandler lv.SelectedIndexChanged, Sub()
												btnOK.Enabled = (lv.SelectedItems.Count = 1)
											End Sub
		AddHandler lv.DoubleClick, Sub()
									   If lv.SelectedItems.Count = 1 Then
										   DialogResult = DialogResult.OK
									   End If
								   End Sub

		Controls.AddRange({lbl, lv, btnOK, btnCancel})

		For Each c In certs
			' The first column shows only the subject's simple name, while the issuer column shows
			' the full issuer string.
			Dim li As New ListViewItem(c.GetNameInfo(X509NameType.SimpleName, False))
			li.SubItems.Add(c.Issuer)
			li.SubItems.Add(c.NotBefore.ToString("yyyy-MM-dd"))
			li.SubItems.Add(c.NotAfter.ToString("yyyy-MM-dd"))
			li.SubItems.Add(c.Thumbprint)
			li.Tag = c
			lv.Items.Add(li)
		Next
	End Sub

	Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
		If DialogResult = DialogResult.OK AndAlso lv.SelectedItems.Count = 1 Then
			' Both the button and the double-click paths end here, so the result is taken from the
			' selection in one place.
			SelectedCertificate = TryCast(lv.SelectedItems(0).Tag, X509Certificate2)
		Else
			SelectedCertificate = Nothing
		End If
		MyBase.OnFormClosing(e)
	End Sub
End Class
