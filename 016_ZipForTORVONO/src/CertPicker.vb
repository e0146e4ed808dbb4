Option Strict On
Imports System.Security.Cryptography.X509Certificates
Imports System.Windows.Forms

''' <summary>
''' Lists the signing certificates the user can pick from and opens the selection form.
''' </summary>
Public Module CertPicker

    ''' <summary>
    ''' Συγκεντρώνει τα διαθέσιμα πιστοποιητικά (με private key και σε ισχύ)
    ''' από το store του Windows.
    ''' </summary>
    Private Function LoadCandidates() As List(Of X509Certificate2)
        Dim allCerts As New X509Certificate2Collection()

        ' Φορτώνουμε από CurrentUser & LocalMachine, αλλά όχι "valid only"
        Dim locations = {StoreLocation.CurrentUser, StoreLocation.LocalMachine}

        ' A certificate present in both locations is added twice, because nothing removes
        ' duplicates.
        For Each storeLoc In locations
            Dim store As New X509Store(StoreName.My, storeLoc)
            Try
                ' OpenExistingOnly never creates a missing store. A location that fails to open is
                ' skipped and the search goes on.
                store.Open(OpenFlags.OpenExistingOnly)
                allCerts.AddRange(store.Certificates)
            Catch
                ' Αν κάποιο store αποτύχει, απλά το αγνοούμε
            Finally
                Try
                    store.Close()
                Catch
                End Try
            End Try
        Next

        ' NotBefore and NotAfter are given in local time, so they are compared against local now.
        Dim nowLocal As DateTime = DateTime.Now

        ' Κρατάμε μόνο certs με private key ΚΑΙ σε ισχύ
        Dim filtered As New List(Of X509Certificate2)

        For Each cert As X509Certificate2 In allCerts
            ' Both date bounds are inclusive. Only private-key presence and the date window are
            ' tested here.
            If cert.HasPrivateKey AndAlso
           nowLocal >= cert.NotBefore AndAlso
           nowLocal <= cert.NotAfter Then

                filtered.Add(cert)
            End If
        Next

        ' Order by name (για να φαίνονται σε αλφαβητική σειρά)
        Return filtered.OrderBy(Function(c) c.GetNameInfo(X509NameType.SimpleName, False)).ToList()
    End Function

    ''' <summary>
    ''' Ανοίγει το FormSelectCertificate και επιστρέφει το επιλεγμένο X509Certificate2 (ή Nothing αν ακυρώσει).
    ''' </summary>
    Public Function PickCertificate(owner As IWin32Window) As X509Certificate2
        Dim candidates = LoadCandidates()

        ' With an empty list the form is never shown and the caller gets Nothing.
        If candidates.Count = 0 Then
            MessageBox.Show(owner,
                        "Δεν βρέθηκαν διαθέσιμα πιστοποιητικά με ιδιωτικό κλειδί." & Environment.NewLine &
                        "Ελέγξτε ότι το USB token είναι συνδεδεμένο και έχουν εγκατασταθεί οι drivers.",
                        "Πιστοποιητικά",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Warning)
            Return Nothing
        End If

        Using frm As New FormSelectCertificate(candidates)
            ' Cancel, or OK with no selection, both give Nothing, so callers must check for it.
            If frm.ShowDialog(owner) = DialogResult.OK AndAlso frm.SelectedCertificate IsNot Nothing Then
                Return frm.SelectedCertificate
            Else
                Return Nothing
            End If
        End Using
    End Function

End Module
