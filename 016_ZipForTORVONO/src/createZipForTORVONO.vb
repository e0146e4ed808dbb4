' Lets the user pick a signing certificate from the current user's personal store, signs a PDF
' with it, writes a hash into an unsigned PDF, and packs files into a ZIP. Three near-identical
' routines gather certificates that have a private key. Each splits them into those whose issuer,
' or any issuer in the built chain, contains the Greek or English name of the Greek public-sector
' CA or the "APED" acronym, and those that do not. Each group is sorted by latest expiry and then
' by subject, and the matching group comes first. Two pickers sit on top of this: a custom
' ListView dialog and the standard X509 selection UI. Each feeds its own signing routine, which
' adds a signature field to page one, signs with CAdES and SHA-512, and saves to a new path.
' Failures become message boxes and a False or Nothing return instead of exceptions.
Imports System.ComponentModel.Design
Imports System.IO
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports GemBox.Pdf
Imports GemBox.Pdf.Content
Imports GemBox.Pdf.Forms
Imports GemBox.Pdf.Security

''' <summary>
''' The module holds no fields, so every function reopens the store and rebuilds its certificate
''' list on each call, and nothing carries over between calls.
''' </summary>
Module createZipForTORVONO


    ''' <summary>
    ''' Επιστρέφει ταξινομημένα πιστοποιητικά:
    ''' 1) της ΑΠΕΔ
    ''' 2) εκτός ΑΠΕΔ (αν υπάρχουν)
    ''' (πρώτα τα πιο πρόσφατα)
    ''' </summary>
    Public Function GetCerts_APEDFirst() As X509Certificates.X509Certificate2Collection
        ' 1) Φέρε όλα όσα έχουν ιδιωτικό κλειδί
        Dim allCerts As New X509Certificates.X509Certificate2Collection()
        ' OpenExistingOnly makes Open throw rather than create the store if it is absent; this
        ' function has no Try, so the exception reaches the caller, and SignPdf_WithPickedCert
        ' turns it into its signing-error message.
        Using store As New X509Certificates.X509Store(X509Certificates.StoreName.My, X509Certificates.StoreLocation.CurrentUser)
            store.Open(X509Certificates.OpenFlags.OpenExistingOnly)
            ' The store is closed when the Using block ends, so the certificates are copied here
            ' while it is still open.
            allCerts = New X509Certificates.X509Certificate2Collection(store.Certificates)
        End Using

        ' Only certificates with a private key can sign, so keyless ones (for example CA or other
        ' parties' certificates in the store) are dropped before classification.
        Dim withPrivate As New X509Certificates.X509Certificate2Collection()
        For Each c As X509Certificates.X509Certificate2 In allCerts
            If c.HasPrivateKey Then
                withPrivate.Add(c)
            End If
        Next

        ' 2) Διαχώρισε σε ΑΠΕΔ (default) και Non-ΑΠΕΔ
        Dim apedCerts As New List(Of X509Certificates.X509Certificate2)
        Dim nonApedCerts As New List(Of X509Certificates.X509Certificate2)

        For Each c As X509Certificates.X509Certificate2 In withPrivate
            Dim isApedIssuer As Boolean = False
            ' A null Issuer becomes an empty string, so Contains never sees Nothing. Upper-casing
            ' lets a lowercase "aped" match the literal too; the tests are plain substring checks,
            ' so the acronym counts wherever it appears in the issuer text.
            Dim issuerUpper As String = (If(c.Issuer, String.Empty)).ToUpperInvariant()

            ' 2.1) Άμεσος έλεγχος στο Issuer
            If issuerUpper.Contains("ΑΡΧΗ ΠΙΣΤΟΠΟΙΗΣΗΣ ΕΛΛΗΝΙΚΟΥ ΔΗΜΟΣΙΟΥ") OrElse
               issuerUpper.Contains("HELLENIC PUBLIC ADMINISTRATION") OrElse
               issuerUpper.Contains("APED") Then
                isApedIssuer = True
            Else
                ' 2.2) Κατασκευή αλυσίδας για έλεγχο των parent certificates
                Try
                    ' The return value of Build is not checked, so ChainElements is still scanned
                    ' when validation fails. Element 0 is the certificate itself, whose issuer was
                    ' already tested; later elements test the parents' issuers.
                    Using ch As New X509Certificates.X509Chain()
                        ch.Build(c)
                        For Each el As X509Certificates.X509ChainElement In ch.ChainElements
                            Dim eIssuer As String = (If(el.Certificate.Issuer, String.Empty)).ToUpperInvariant()
                            If eIssuer.Contains("ΑΡΧΗ ΠΙΣΤΟΠΟΙΗΣΗΣ ΕΛΛΗΝΙΚΟΥ ΔΗΜΟΣΙΟΥ") OrElse
                               eIssuer.Contains("HELLENIC PUBLIC ADMINISTRATION") OrElse
                               eIssuer.Contains("APED") Then
                                isApedIssuer = True
                                Exit For
                            End If
                        Next
                    End Using
                Catch
                    ' ignore
                End Try
            End If

            If isApedIssuer Then
                apedCerts.Add(c)
            Else
                nonApedCerts.Add(c)
            End If
        Next

        ' 3) Ταξινόμησε κάθε ομάδα (πρώτα τα πιο πρόσφατα)
        Dim sortFn As Comparison(Of X509Certificates.X509Certificate2) =
         Function(a As X509Certificates.X509Certificate2, b As X509Certificates.X509Certificate2) As Integer
             ' The arguments are swapped (b before a) to sort by NotAfter descending: if a expires
             ' later than b, Compare returns a negative value and a sorts first. Equal expiry
             ' falls back to subject order, ignoring case, so "CN=Alpha" comes before "CN=beta".
             Dim cmp As Integer = DateTime.Compare(b.NotAfter, a.NotAfter) ' πιο πρόσφατο πρώτα
             If cmp <> 0 Then Return cmp
             Return String.Compare(a.Subject, b.Subject, StringComparison.CurrentCultureIgnoreCase)
         End Function

        ' Each group is sorted on its own, so a later-expiring non-matching certificate never
        ' moves ahead of a matching one.
        apedCerts.Sort(sortFn)
        nonApedCerts.Sort(sortFn)

        ' 4) Συγχώνευση: ΑΠΕΔ (default) → Non-ΑΠΕΔ (αν υπάρχουν)
        Dim merged As New X509Certificates.X509Certificate2Collection()
        ' The matching group is appended first, so index 0 of the result is the matching
        ' certificate that expires last, or the latest non-matching one if no certificate matched.
        For Each x As X509Certificates.X509Certificate2 In apedCerts
            merged.Add(x)
        Next
        For Each x As X509Certificates.X509Certificate2 In nonApedCerts
            merged.Add(x)
        Next

        Return merged
    End Function

    ''' <summary>
    ''' Εμφανίζει ListView με τα certs (με default τα της ΑΠΕΔ πρώτα) και επιστρέφει το επιλεγμένο.
    ''' </summary>
    Public Function PickCertificate_APEDFirst(owner As IWin32Window) As X509Certificates.X509Certificate2
        ' An empty collection is the only case reported here: it shows a warning and returns
        ' Nothing, which the signing caller treats as "no certificate" and turns into False.
        Dim certs As X509Certificates.X509Certificate2Collection = GetCerts_APEDFirst()
        If certs Is Nothing OrElse certs.Count = 0 Then
            MessageBox.Show(owner,
                        "Δεν βρέθηκαν πιστοποιητικά με ιδιωτικό κλειδί.",
                        "Πιστοποιητικά",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Warning)
            Return Nothing
        End If
        Dim f As New Form() With {
        .Text = "Επιλογή Πιστοποιητικού (ΑΠΕΔ πρώτα)",
        .StartPosition = FormStartPosition.CenterParent,
        .MinimizeBox = False,
        .MaximizeBox = False,
        .ShowIcon = False,
        .Size = New Drawing.Size(950, 480)
    }

        ' Details view with FullRowSelect lets a click anywhere on a row select it. HideSelection
        ' False keeps the preselected row visible before the list gets focus.
        Dim lv As New ListView() With {
        .Dock = DockStyle.Fill,
        .View = View.Details,
        .FullRowSelect = True,
        .HideSelection = False
    }
        lv.Columns.Add("Subject", 280)
        lv.Columns.Add("Issuer", 320)
        lv.Columns.Add("Λήξη", 140)
        lv.Columns.Add("Thumbprint", 180)

        ' Δύο κουμπιά δεξιά
        Dim panel As New Panel() With {.Dock = DockStyle.Bottom, .Height = 48}
        Dim btnOk As New Button() With {
        .Text = "OK",
        .Width = 100,
        .Height = 30
    }
        Dim btnCancel As New Button() With {
        .Text = "Άκυρο",
        .Width = 100,
        .Height = 30
    }

        ' Τοποθέτηση κουμπιών δεξιά
        btnOk.Top = 9
        btnCancel.Top = 9
        ' The buttons are positioned by hand from the client width. Cancel sits 110 px from the
        ' right, leaving 10 px after its 100 px width, and OK sits 220 px from the right, leaving
        ' a 10 px gap before Cancel. With a client width of 934, OK spans 714–814 and Cancel spans
        ' 824–924.
        btnOk.Left = f.ClientSize.Width - 220 ' αριστερά του Άκυρο
        btnCancel.Left = f.ClientSize.Width - 110 ' τέρμα δεξιά
        ' Neither button is anchored, so this handler repeats the same arithmetic on each resize
        ' to keep them on the right edge.
        AddHandler f.Resize, Sub()
                                 btnOk.Left = f.ClientSize.Width - 220
                                 btnCancel.Left = f.ClientSize.Width - 110
                             End Sub


        For Each c As X509Certificates.X509Certificate2 In certs
            ' Rows are added in the merged order, and Tag keeps the certificate object so the
            ' chosen row can be mapped back without a lookup by thumbprint.
            Dim it As New ListViewItem(c.Subject)
            it.SubItems.Add(c.Issuer)
            it.SubItems.Add(c.NotAfter.ToString("yyyy-MM-dd HH:mm"))
            it.SubItems.Add(c.Thumbprint)
            it.Tag = c
            lv.Items.Add(it)
        Next

        ' The first row, which is the top of the sorted list, is preselected, so pressing OK
        ' immediately returns the default certificate.
        If lv.Items.Count > 0 Then lv.Items(0).Selected = True
        ' OK click
        AddHandler btnOk.Click, Sub()
                                    f.DialogResult = DialogResult.OK
                                    f.Close()
                                End Sub

        ' Cancel click
        AddHandler btnCancel.Click, Sub()
                                        f.DialogResult = DialogResult.Cancel
                                        f.Close()
                                    End Sub

        ' Double-click → σαν OK
        AddHandler lv.DoubleClick, Sub()
                                       ' Double-click goes through the OK button's handler, so
                                       ' both paths set the same DialogResult and use the same
                                       ' selection check below.
                                       btnOk.PerformClick()
                                   End Sub

        ' Προσθήκη στη φόρμα
        panel.Controls.Add(btnOk)
        panel.Controls.Add(btnCancel)
        ' The list is added before the bottom-docked panel, so it is docked last and fills only
        ' the space the panel leaves instead of lying under the buttons.
        f.Controls.Add(lv)
        f.Controls.Add(panel)

        Try
            ' Cancel, the window's close box, or any result other than OK returns Nothing. The
            ' Finally block still disposes the form on every return path.
            If f.ShowDialog(owner) <> DialogResult.OK Then
                Return Nothing
            End If
            If lv.SelectedItems.Count = 0 Then
                Return Nothing
            End If
            ' TryCast yields Nothing rather than throwing if a row's Tag is not a certificate.
            Return TryCast(lv.SelectedItems(0).Tag, X509Certificates.X509Certificate2)
        Finally
            f.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Υπογράφει το PDF χρησιμοποιώντας ένα επιλεγμένο πιστοποιητικό.
    ''' Προτεραιότητα: ΑΠΕΔ πρώτα.
    ''' </summary>
    Public Function SignPdf_WithPickedCert(inputPdf As String,
                                       outputPdf As String,
                                       owner As IWin32Window) As Boolean
        ' The picker call is inside the Try, so store-opening errors are reported through the same
        ' message box as signing errors.
        Try
            Dim cert As X509Certificates.X509Certificate2 = PickCertificate_APEDFirst(owner)
            ' Both a cancelled picker and a failure return False; only the failure paths show a
            ' message, so callers cannot tell them apart from the return value.
            If cert Is Nothing Then Return False

            If Not cert.HasPrivateKey Then
                MessageBox.Show(owner,
                            "Το πιστοποιητικό δεν έχει ιδιωτικό κλειδί.",
                            "Υπογραφή PDF",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
                Return False
            End If

            Using doc As PdfDocument = PdfDocument.Load(inputPdf)
                ' The field is placed on the first page with the fixed values 36, 36, 260, 80. A
                ' document with no pages makes Pages(0) throw, which ends up in the Catch below.
                Dim sigField As PdfSignatureField =
                doc.Form.Fields.AddSignature(doc.Pages(0), 36, 36, 260, 80)

                ' The signer is configured before Sign, because the format and hash algorithm must
                ' be set when the signature is computed.
                Dim signer As New PdfSigner(cert) With {
                .SignatureFormat = PdfSignatureFormat.CAdES,
                .HashAlgorithm = PdfHashAlgorithm.SHA512
            }
                ' Signing happens before Save, so the output file is written with the signature
                ' already applied; the input file is only read.
                sigField.Sign(signer)
                doc.Save(outputPdf)
            End Using

            Return True
        Catch ex As Exception
            MessageBox.Show(owner, "Σφάλμα υπογραφής PDF: " & ex.Message, "Υπογραφή PDF",
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Δημιουργεί PDF (όχι υπογεγραμμένο) με το δοθέν hash.
    ''' Χωρίζει το κείμενο σε σειρές για ασφαλές wrap.
    ''' </summary>
    Public Function CreateHashOnlyPdf(hashText As String, outputPdf As String) As Boolean
        Try
            ' The hash is split into 64-character lines so it does not run off the page. A
            ' 128-character string becomes two lines of 64, and a 130-character string becomes 64,
            ' 64 and 2.
            Dim maxLineLen As Integer = 64
            ' A null hashText throws here at .Length, which is caught and reported like any other
            ' failure.
            Dim sb As New StringBuilder(hashText.Length + 16)
            Dim i As Integer = 0

            Do While i < hashText.Length
                Dim take As Integer = Math.Min(maxLineLen, hashText.Length - i)
                sb.AppendLine(hashText.Substring(i, take))
                i += take
            Loop

            ' AppendLine leaves a newline after the last chunk; TrimEnd removes it, along with any
            ' trailing spaces, so no empty line is drawn.
            Dim wrapped As String = sb.ToString().TrimEnd()

            ' An empty hash skips the loop and still produces a valid one-page PDF with no visible
            ' text.
            Using doc As New PdfDocument()
                Dim page As PdfPage = doc.Pages.Add()
                Dim txt As New PdfFormattedText() With {.FontSize = 12}
                txt.Append(wrapped)
                ' The text starts 36 points from the left and 72 points below the top of the
                ' page's crop box.
                page.Content.DrawText(txt, New PdfPoint(36, page.CropBox.Top - 72))
                doc.Save(outputPdf)
            End Using
            Return True
        Catch ex As Exception
            ' This message box has no owner, unlike those in the picker-based signing path.
            MessageBox.Show("Αποτυχία δημιουργίας PDF με το hash:" & Environment.NewLine & ex.Message, "Σφάλμα",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Επιστρέφει έγκυρα πιστοποιητικά (με private key, σε ισχύ),
    ''' ταξινομημένα ώστε να εμφανίζονται πρώτα αυτά που μοιάζουν με ΑΠΕΔ.
    ''' </summary>
    Private Function GetSortedCerts_APEDFirst() As X509Certificates.X509Certificate2Collection
        Dim result As New X509Certificates.X509Certificate2Collection()
        Dim apedCerts As New List(Of X509Certificates.X509Certificate2)()
        Dim nonApedCerts As New List(Of X509Certificates.X509Certificate2)()

        Using store As New X509Certificates.X509Store(X509Certificates.StoreName.My, X509Certificates.StoreLocation.CurrentUser)
            store.Open(X509Certificates.OpenFlags.OpenExistingOnly)

            ' Certificates are read from store.Certificates while the store is still open, inside
            ' the Using block.
            For Each cert As X509Certificates.X509Certificate2 In store.Certificates
                ' Μόνο όσα έχουν private key και είναι σε ισχύ
                If Not cert.HasPrivateKey Then Continue For
                ' Unlike the other two collectors, this one also drops certificates that are not
                ' yet valid or already expired, comparing against local time.
                If DateTime.Now < cert.NotBefore OrElse DateTime.Now > cert.NotAfter Then Continue For

                ' Ανίχνευση "ΑΠΕΔ-like" από Issuer (greek/english/APED acronym)
                Dim issuerUpper As String = (If(cert.Issuer, String.Empty)).ToUpperInvariant()
                Dim isApedIssuer As Boolean =
                issuerUpper.Contains("ΑΡΧΗ ΠΙΣΤΟΠΟΙΗΣΗΣ ΕΛΛΗΝΙΚΟΥ ΔΗΜΟΣΙΟΥ") OrElse
                issuerUpper.Contains("HELLENIC PUBLIC ADMINISTRATION") OrElse
                issuerUpper.Contains("APED")

                ' Αν δεν είναι προφανές από το Issuer, φτιάξε chain για issuer των parents:
                If Not isApedIssuer Then
                    Try
                        Using chain As New X509Certificates.X509Chain()
                            chain.Build(cert)
                            For Each el As X509Certificates.X509ChainElement In chain.ChainElements
                                ' Each chain element's own Issuer is tested, so a match anywhere
                                ' up to the root marks the certificate as matching.
                                Dim parentIssuerUpper As String = el.Certificate.Issuer.ToUpperInvariant()
                                If parentIssuerUpper.Contains("ΑΡΧΗ ΠΙΣΤΟΠΟΙΗΣΗΣ ΕΛΛΗΝΙΚΟΥ ΔΗΜΟΣΙΟΥ") OrElse
                               parentIssuerUpper.Contains("HELLENIC PUBLIC ADMINISTRATION") OrElse
                               parentIssuerUpper.Contains("APED") Then
                                    isApedIssuer = True
                                    Exit For
                                End If
                            Next
                        End Using
                    Catch
                        ' Αγνόησε σφάλματα chain building
                    End Try
                End If

                If isApedIssuer Then
                    apedCerts.Add(cert)
                Else
                    nonApedCerts.Add(cert)
                End If
            Next
        End Using

        ' Ταξινόμησε ξεχωριστά κάθε group (πρώτα τα πιο πρόσφατα)
        Dim sortFn As Comparison(Of X509Certificates.X509Certificate2) =
        Function(a As X509Certificates.X509Certificate2, b As X509Certificates.X509Certificate2) As Integer
            ' Same ordering as the other collectors: latest NotAfter first, then subject ignoring
            ' case.
            Dim comp As Integer = DateTime.Compare(b.NotAfter, a.NotAfter)
            If comp <> 0 Then Return comp
            Return String.Compare(a.Subject, b.Subject, StringComparison.CurrentCultureIgnoreCase)
        End Function

        apedCerts.Sort(sortFn)
        nonApedCerts.Sort(sortFn)

        ' Ενοποίηση: πρώτα ΑΠΕΔ-like (default), ύστερα τα άλλα.
        For Each c As X509Certificates.X509Certificate2 In apedCerts
            result.Add(c)
        Next
        For Each c As X509Certificates.X509Certificate2 In nonApedCerts
            result.Add(c)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Ανοίγει dialog επιλογής οπότε πρώτα εμφανίζει πιστοποιητικά τα οποία μοιάζουν με ΑΠΕΔ.
    ''' </summary>
    Public Function SelectCertificate_APEDFirst() As X509Certificates.X509Certificate2
        Dim allCerts As New X509Certificates.X509Certificate2Collection()
        Using store As New X509Certificates.X509Store(X509Certificates.StoreName.My, X509Certificates.StoreLocation.CurrentUser)
            store.Open(X509Certificates.OpenFlags.OpenExistingOnly)
            ' Kept alongside the filtered list, this full store collection is the fallback that
            ' the selection dialog shows when no certificate has a private key.
            allCerts = store.Certificates
        End Using

        ' Μόνο με private key
        Dim withPrivate As New X509Certificates.X509Certificate2Collection()
        For Each c As X509Certificates.X509Certificate2 In allCerts
            If c.HasPrivateKey Then withPrivate.Add(c)
        Next

        ' Διαχωρισμός σε δύο ομάδες: ΑΠΕΔ και μη-ΑΠΕΔ
        Dim apedCerts As New List(Of X509Certificates.X509Certificate2)
        Dim nonApedCerts As New List(Of X509Certificates.X509Certificate2)

        ' Classification repeats the direct issuer test followed by the chain scan used in
        ' GetCerts_APEDFirst, with the same "ignore errors" fallback to the non-matching group.
        For Each c As X509Certificates.X509Certificate2 In withPrivate
            Dim isApedIssuer As Boolean = False
            Dim issuerUpper As String = (If(c.Issuer, String.Empty)).ToUpperInvariant()

            ' Άμεσος έλεγχος στο Issuer
            If issuerUpper.Contains("ΑΡΧΗ ΠΙΣΤΟΠΟΙΗΣΗΣ ΕΛΛΗΝΙΚΟΥ ΔΗΜΟΣΙΟΥ") OrElse
           issuerUpper.Contains("HELLENIC PUBLIC ADMINISTRATION") OrElse
           issuerUpper.Contains("APED") Then
                isApedIssuer = True
            Else
                ' Αλυσίδα για πιο δύσκολες περιπτώσεις
                Try
                    Using ch As New X509Certificates.X509Chain()
                        ch.Build(c)
                        For Each el As X509Certificates.X509ChainElement In ch.ChainElements
                            Dim eIssuerUpper As String = (If(el.Certificate.Issuer, String.Empty)).ToUpperInvariant()
                            If eIssuerUpper.Contains("ΑΡΧΗ ΠΙΣΤΟΠΟΙΗΣΗΣ ΕΛΛΗΝΙΚΟΥ ΔΗΜΟΣΙΟΥ") OrElse
                           eIssuerUpper.Contains("HELLENIC PUBLIC ADMINISTRATION") OrElse
                           eIssuerUpper.Contains("APED") Then
                                isApedIssuer = True
                                Exit For
                            End If
                        Next
                    End Using
                Catch
                    ' ignore
                End Try
            End If

            If isApedIssuer Then
                apedCerts.Add(c)
            Else
                nonApedCerts.Add(c)
            End If
        Next

        ' Ταξινόμηση: πρώτα αυτά που λήγουν αργότερα
        Dim sortFn As Comparison(Of X509Certificates.X509Certificate2) =
        Function(a As X509Certificates.X509Certificate2, b As X509Certificates.X509Certificate2) As Integer
            Dim cmp As Integer = DateTime.Compare(b.NotAfter, a.NotAfter)
            If cmp <> 0 Then Return cmp
            Return String.Compare(a.Subject, b.Subject, StringComparison.CurrentCultureIgnoreCase)
        End Function
        apedCerts.Sort(sortFn)
        nonApedCerts.Sort(sortFn)

        ' Ενοποιημένη collection με ΑΠΕΔ πρώτα
        Dim merged As New X509Certificates.X509Certificate2Collection()
        For Each x As X509Certificates.X509Certificate2 In apedCerts
            merged.Add(x)
        Next
        For Each x As X509Certificates.X509Certificate2 In nonApedCerts
            merged.Add(x)
        Next

        ' Αν υπάρχουν πιστοποιητικά με ιδιωτικό κλειδί, δείξε αυτά (αλλιώς όλα του Store).
        Dim sel As X509Certificates.X509Certificate2Collection =
        X509Certificates.X509Certificate2UI.SelectFromCollection(
            If(merged.Count > 0, merged, allCerts),
            "Επιλογή Πιστοποιητικού",
            If(merged.Count > 0,
               "Επιλέξτε πιστοποιητικό (τα της ΑΠΕΔ εμφανίζονται πρώτα).",
               "Δεν εντοπίστηκε πιστοποιητικό με ιδιωτικό κλειδί. Επιλέξτε από τη λίστα του Store."),
            X509Certificates.X509SelectionFlag.SingleSelection
        )

        ' SingleSelection returns at most one item, and an empty collection when the user cancels,
        ' which becomes Nothing here.
        If sel Is Nothing OrElse sel.Count = 0 Then
            Return Nothing
        End If

        Return sel(0)
    End Function

    ''' <summary>
    ''' Υπογράφει το PDF με επιλογή πιστοποιητικού που προτεραιότητα σε αυτά (ΑΠΕΔ) 
    ''' </summary>
    Public Function SignPdf_APEDFirst(inputPdf As String, outputPdf As String) As Boolean
        Try
            ' The fallback list can contain keyless certificates, so the HasPrivateKey check below
            ' is what stops a keyless pick from reaching the signer.
            Dim cert As X509Certificates.X509Certificate2 = SelectCertificate_APEDFirst()
            If cert Is Nothing Then Return False

            If Not cert.HasPrivateKey Then
                ' The message boxes in this path are shown without an owner window, because this
                ' function takes no owner parameter.
                MessageBox.Show("Το πιστοποιητικό δεν έχει ιδιωτικό κλειδί.",
                            "Υπογραφή PDF", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            ' Signing matches SignPdf_WithPickedCert: a new signature field on page one, CAdES
            ' with SHA-512, then Save to outputPdf.
            Using doc As PdfDocument = PdfDocument.Load(inputPdf)
                Dim sField As PdfSignatureField =
                doc.Form.Fields.AddSignature(doc.Pages(0), 36, 36, 260, 80)

                Dim signer As New PdfSigner(cert) With {
                .SignatureFormat = PdfSignatureFormat.CAdES,
                .HashAlgorithm = PdfHashAlgorithm.SHA512
            }

                sField.Sign(signer)
                doc.Save(outputPdf)
            End Using

            Return True
        Catch ex As Exception
            MessageBox.Show("Σφάλμα υπογραφής PDF: " & ex.Message,
                        "Υπογραφή PDF", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Δημιουργεί ZIP χρησιμοποιώντας ζευγάρια (Διαδρομή_Πηγής, Όνομα_Entry).
    ''' Αν υπάρχει ήδη ZIP, το ξαναφτιάχνει από την αρχή.
    ''' </summary>
    Public Function CreateZipWithEntries(zipPath As String, filesAndEntryNames As IEnumerable(Of Tuple(Of String, String))) As Boolean
        Try
            ' Deleting first is needed because Create mode writes a new archive and does not
            ' append to an existing file.
            If File.Exists(zipPath) Then File.Delete(zipPath)
            Using archive As ZipArchive = ZipFile.Open(zipPath, ZipArchiveMode.Create)
                ' Each pair is (source path, name inside the archive), so files can be stored
                ' under names different from their names on disk.
                For Each pair In filesAndEntryNames
                    Dim srcPath As String = pair.Item1
                    Dim entryName As String = pair.Item2
                    ' A missing source file is skipped with a warning and the archive is still
                    ' finished, so three pairs with one missing file produce two entries and
                    ' return True.
                    If File.Exists(srcPath) Then
                        archive.CreateEntryFromFile(srcPath, entryName, CompressionLevel.Optimal)
                    Else
                        MessageBox.Show("Δεν βρέθηκε το αρχείο: " & srcPath,
                                    "ZIP", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                Next
            End Using
            ' Reaching here means the archive was closed and flushed by the end of the Using block
            ' before True is returned.
            Return True
        Catch ex As Exception
            ' Any exception, including an unreadable source file or a null pair list, lands here
            ' after the Using block has closed the archive, and the function returns False.
            MessageBox.Show("Σφάλμα δημιουργίας ZIP: " & ex.Message,
                        "ZIP", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

End Module
