' Lets the user pick a DXF drawing, shows its lower-case hex SHA-512 hash, and packs the drawing
' with a signed PDF into a ZIP. Picking a file stores its path and hash in the two form fields.
' The pack button checks those fields and computes the hash again. It then writes a PDF holding
' only the hash to a temp file and signs it into a second temp file with a certificate chosen
' through a dialog. The drawing and the signed PDF are zipped to a path the user chooses, and both
' temp PDFs are deleted afterwards.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports GemBox.Pdf
Imports System.IO.Compression
Public Class Form1
    ' Πεδίο για το Hash Code (SHA-512)
    Dim myHashCode As String = String.Empty
    ''' <summary>
    ''' Both fields are set by a successful DXF pick. The hash is recomputed from the file when
    ''' packing.
    ''' </summary>
    Dim myDxfPath As String = String.Empty

    Private Sub BtnSelectDxf_Click(sender As Object, e As EventArgs) Handles BtnSelectDxf.Click
        Try
            Using ofd As New OpenFileDialog()
                ofd.Title = "Επιλογή αρχείου DXF"
                ofd.Filter = "DXF files (*.dxf)|*.dxf|All files (*.*)|*.*"
                ofd.CheckFileExists = True
                ofd.Multiselect = False
                ofd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

                If ofd.ShowDialog(Me) = DialogResult.OK Then
                    myDxfPath = ofd.FileName
                    TbDxfFilePath.Text = myDxfPath
                    ' The file is read to its end here, so a read error goes to the catch below
                    ' and myHashCode keeps its earlier value.
                    myHashCode = ComputeSHA512FileHex(myDxfPath)
                    TbHashCode.Text = myHashCode
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(Me, "Σφάλμα κατά την επιλογή/ανάγνωση του αρχείου:" & Environment.NewLine & ex.Message,
                            "Σφάλμα", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' SHA-512 yields 64 bytes and each byte becomes two lower-case hex digits, so the result is
    ''' 128 characters long. For example, byte 10 becomes "0a" and byte 255 becomes "ff".
    ''' </summary>
    Private Shared Function ComputeSHA512FileHex(filePath As String) As String
        Using fs As FileStream = File.OpenRead(filePath)
            Using sha As SHA512 = SHA512.Create()
                Dim hashBytes As Byte() = sha.ComputeHash(fs)
                Dim sb As New StringBuilder(hashBytes.Length * 2)
                For Each b In hashBytes
                    sb.Append(b.ToString("x2")) ' lower-case hex
                Next
                Return sb.ToString()
            End Using
        End Using
    End Function

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The PDF library is set up once at load, before any later step creates or signs a PDF.
        DigitalSignModule.InitGemBox()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        ' Εκκίνηση βιβλιοθήκης
        DigitalSignModule.InitGemBox()

        ' Επιλογή PDF
        With OpenFileDialog1
            .Title = "Επιλέξτε PDF"
            .Filter = "PDF Files (*.pdf)|*.pdf"
            .FilterIndex = 1

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim pdfFile As String = OpenFileDialog1.FileName
                ' The signed copy goes next to the source with a suffix added. For example,
                ' C:\docs\plan.pdf gives C:\docs\plan_signed.pdf.
                Dim signedFile As String = Path.Combine(
                    Path.GetDirectoryName(pdfFile),
                    Path.GetFileNameWithoutExtension(pdfFile) & "_signed.pdf")

                If DigitalSignModule.SignPdfWithUsbToken(pdfFile, signedFile) Then
                    MessageBox.Show("✅ Το αρχείο υπογράφηκε!" & vbCrLf & signedFile,
                                    "Επιτυχία")
                Else
                    MessageBox.Show("❌ Η υπογραφή δεν ολοκληρώθηκε.",
                                    "Αποτυχία")
                End If
            End If
        End With
    End Sub

    Private Sub BtnCreateZIP_Click(sender As Object, e As EventArgs) Handles BtnCreateZIP.Click
        Try
            ' 0) Έλεγχοι
            If String.IsNullOrWhiteSpace(myDxfPath) OrElse Not File.Exists(myDxfPath) Then
                MessageBox.Show(Me, "Δεν έχει επιλεγεί DXF αρχείο.", "Προσοχή",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If String.IsNullOrWhiteSpace(myHashCode) Then
                MessageBox.Show(Me, "Δεν έχει υπολογιστεί hash (SHA-512).", "Προσοχή",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Hashing again here means the PDF carries the hash of the file as it is at packing
            ' time, even if it changed after the pick.
            myHashCode = ComputeSHA512FileHex(myDxfPath)
            TbHashCode.Text = myHashCode

            Dim dxfDir As String = Path.GetDirectoryName(myDxfPath)
            Dim baseName As String = Path.GetFileNameWithoutExtension(myDxfPath)

            ' Each PDF gets its own GUID name in the temp folder. This keeps repeated runs from
            ' clashing, and it lets signing read one file while it writes the other.
            Dim pdfTemp As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".pdf")
            Dim pdfSigned As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".pdf")

            ' 1) Δημιουργία PDF με το hash
            If Not createZipForTORVONO.CreateHashOnlyPdf(myHashCode, pdfTemp) Then
                Exit Sub
            End If

            ' 2) Υπογραφή του PDF
            If Not createZipForTORVONO.SignPdf_WithPickedCert(pdfTemp, pdfSigned, Me) Then
                Try
                    If File.Exists(pdfTemp) Then File.Delete(pdfTemp)
                Catch : End Try
                Exit Sub
            End If

            ' 3) Επιλογή τελικού ZIP προς δημιουργία
            Using sfd As New SaveFileDialog()
                sfd.Title = "Αποθήκευση πακέτου ZIP"
                sfd.Filter = "ZIP files (*.zip)|*.zip"
                sfd.InitialDirectory = dxfDir
                sfd.FileName = baseName & ".zip"

                ' If the user cancels the save dialog, both temp PDFs are removed before leaving,
                ' since nothing will be zipped.
                If sfd.ShowDialog(Me) <> DialogResult.OK Then
                    Try
                        If File.Exists(pdfTemp) Then File.Delete(pdfTemp)
                        If File.Exists(pdfSigned) Then File.Delete(pdfSigned)
                    Catch : End Try
                    Exit Sub
                End If

                Dim zipPath As String = sfd.FileName
                Dim entryDxf As String = Path.GetFileName(myDxfPath)
                ' Both entries share the drawing's base name. For example, plan.dxf is packed as
                ' plan.dxf plus plan.pdf.
                Dim entryPdf As String = baseName & ".pdf"

                ' Each tuple holds a source path on disk first, then the name the entry takes
                ' inside the archive.
                Dim entries As New List(Of Tuple(Of String, String)) From {
                Tuple.Create(myDxfPath, entryDxf),
                Tuple.Create(pdfSigned, entryPdf)
            }

                If createZipForTORVONO.CreateZipWithEntries(zipPath, entries) Then
                    MessageBox.Show(Me, "✅ Δημιουργήθηκε το ZIP:" & Environment.NewLine & zipPath,
                                "Επιτυχία", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show(Me, "❌ Αποτυχία δημιουργίας ZIP.", "Σφάλμα",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End Using

            ' 4) Καθαρισμός προσωρινών
            Try
                ' This runs whether or not the ZIP was made. Delete errors are swallowed so they
                ' cannot replace the result message already shown.
                If File.Exists(pdfTemp) Then File.Delete(pdfTemp)
                If File.Exists(pdfSigned) Then File.Delete(pdfSigned)
            Catch : End Try

        Catch ex As Exception
            MessageBox.Show(Me, "Σφάλμα: " & ex.Message, "Σφάλμα",
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
