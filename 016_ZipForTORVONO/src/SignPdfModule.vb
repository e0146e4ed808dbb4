' Signs a PDF with a Windows certificate that has a private key and writes the signed copy to a
' new output file. The certificate chain is built without revocation checks, converted to
' BouncyCastle certificates, and embedded in a detached CAdES signature shown in a visible field
' on page 1.
Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports iTextSharp.text.pdf
Imports iTextSharp.text.pdf.security
Imports iTextSharp.text
Imports Org.BouncyCastle.Security

Public Module SignPdfModule

    Public Function SignPdf_WithCertificate(ByVal inputPdf As String, ByVal outputPdf As String, ByVal cert As X509Certificate2) As Boolean
        ' Returns False with an error dialog before any file is opened.
        If cert Is Nothing OrElse Not cert.HasPrivateKey Then
            MessageBox.Show("Το επιλεγμένο πιστοποιητικό δεν έχει ιδιωτικό κλειδί.", "Σφάλμα", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        ' --- Δημιουργία certificate chain ---
        Dim chain As New X509Chain()
        chain.ChainPolicy = New X509ChainPolicy() With {
            .RevocationMode = X509RevocationMode.NoCheck,
            .RevocationFlag = X509RevocationFlag.EndCertificateOnly
        }
        ' The Boolean result of Build is not checked, so whatever elements were gathered are used.
        chain.Build(cert)

        ' Μετατροπή όλων των chain certificates σε BouncyCastle X509Certificate
        Dim bcChain As New List(Of Org.BouncyCastle.X509.X509Certificate)
        For Each element As X509ChainElement In chain.ChainElements
            bcChain.Add(DotNetUtilities.FromX509Certificate(element.Certificate))
        Next

        ' Αν δεν υπάρχει άλλο certificate στο chain, κρατάμε τουλάχιστον το δικό μας
        If bcChain.Count = 0 Then
            bcChain.Add(DotNetUtilities.FromX509Certificate(cert))
        End If

        ' --- Υπογραφή PDF ---
        Dim reader As New PdfReader(inputPdf)
        ' The reader is closed even when signing throws; such exceptions reach the caller instead
        ' of returning False.
        Try
        Using fs As New FileStream(outputPdf, FileMode.Create, FileAccess.Write)
            ' NullChar keeps the input's PDF version.
            Dim signer As PdfStamper = PdfStamper.CreateSignature(reader, fs, ControlChars.NullChar)
            Dim app = signer.SignatureAppearance
            app.Reason = "Approval"
            app.Location = "Greece"
            app.SignDate = DateTime.Now

            ' Ορατή υπογραφή
            app.SetVisibleSignature(New Rectangle(36, 36, 300, 120), 1, "Signature1")

            ' Εξωτερική υπογραφή με iTextSharp
            Dim signature As New X509Certificate2Signature(cert, "SHA-512")

            ' With no CRL, OCSP or timestamp clients and an estimated size of 0, iText picks the
            ' reserved size itself and closes the stamper.
            MakeSignature.SignDetached(app, signature, bcChain, Nothing, Nothing, Nothing, 0, CryptoStandard.CADES)
        End Using
        Finally
            reader.Close()
        End Try

        Return True
    End Function

End Module
