Partial Public Class FormSelectCertificate

	Private ReadOnly lv As New ListView()
	Private ReadOnly btnOK As New Button()
	Private ReadOnly btnCancel As New Button()
	Private ReadOnly lbl As New Label()

End Class
