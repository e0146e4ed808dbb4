' Lists the files in a "sillektiries" folder under the application's startup directory, shows the
' selected file's text for editing, and saves, creates or deletes files there. Every file action
' rebuilds its path from the shared path field, set on load, plus the list item text, so the load
' handler must run first. A second group of text boxes is assembled into a labelled multi-line
' block in tbx13 by Button6, which also enables Button5. Button1 and Button5 follow the same
' sequence: check the licence, connect through cadCommands, ask for a point, then pass text and
' two NumericUpDown values to AddMtext.
Imports System.IO
Imports System.Text

Public Class Form_Diloseis

    ''' <summary>
    ''' Folder holding the editable files; every read, write and delete puts it in front of a list
    ''' item's name.
    ''' </summary>
    Dim path As String

    Private Sub Form_Diloseis_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Any failure, such as a missing folder, is swallowed and leaves the list empty.
        Try
            '----------------------------------------
            path = Application.StartupPath & "\sillektiries"
            '----------------------------------------
            Dim drctInf As IO.DirectoryInfo = New IO.DirectoryInfo(path)
            Dim fi() As IO.FileInfo
            Dim tf As IO.FileInfo
            ' GetFiles returns only the folder's top-level files, in no guaranteed order.
            fi = drctInf.GetFiles()
            For Each tf In fi
                ' Handlers rebuild each path as path & "\" & item.ToString, so every item is the
                ' bare file name (Mono's FileInfo renders as the full path).
                ListBox1.Items.Add(tf.Name)
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        ' Clearing first means a failed read, or a selection index of -1, leaves the box empty
        ' instead of showing the previous file.
        TextBox1.Clear()
        Try
            If ListBox1.SelectedIndex > -1 Then
                ' Reads with the platform's default encoding, not a fixed one.
                Dim objReader As New System.IO.StreamReader(File.OpenRead(path & "\" & ListBox1.SelectedItem.ToString), Encoding.Default)
                '----------------------------------------
                TextBox1.Text = objReader.ReadToEnd
                '----------------------------------------
                objReader.Close()
                objReader.Dispose()
                '----------------------------------------
            End If
        Catch ex As Exception
            ' Every error, including a missing or locked file, produces this same message.
            ShowMessage("Το επεξεργαζόμενο αρχείο είναι σε λάθος μορφή", "")
        End Try
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Try
            '----------------------------------------
            Dim path_file As String = path & "\" & ListBox1.SelectedItem.ToString
            ' False replaces the whole file instead of appending to it.
            My.Computer.FileSystem.WriteAllText(path_file, TextBox1.Text, False)
            MsgBox("Έγιναν οι αλλαγές")
            '----------------------------------------
        Catch ex As Exception
            ShowMessage("Δεν επιλέξατε αγωγή", "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns False only when the FileInfo constructor throws for the given string; it does not
    ''' check whether the file exists.
    ''' </summary>
    Function IsValidFileName(ByVal fn As String) As Boolean
        Try
            Dim fil As New System.IO.FileInfo(fn)
            Return True
        Catch
            Return False
        End Try
    End Function

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ' The form is hidden while the input box is open and shown again afterwards.
        Me.Hide()
        '----------------------------------------
        Dim fil_nms As String = InputBox("Πώς θα ονομαστεί το νέο αρχείο;", , String.Empty)
        '----------------------------------------
        Me.Show()
        ' InputBox returns an empty string on Cancel, so cancelling and entering nothing both do
        ' nothing.
        If fil_nms = "" Then
        Else
            TextBox1.Clear()
            '----------------------------------------
            Try
                ' ".dat" is always appended, so entering "main" gives sillektiries\main.dat, and
                ' entering "main.dat" gives main.dat.dat.
                Dim path_file As String = path & "\" & fil_nms & ".dat"
                '----------------------------------------
                If System.IO.File.Exists(path_file) = True Then
                    MsgBox("Υπάρχει ήδη αρχείο αγωγής με αυτό το όνομα")
                Else
                    ' TextBox1 was just cleared, so this creates an empty file.
                    My.Computer.FileSystem.WriteAllText(path_file, TextBox1.Text, False)
                    ' Setting SelectedItem raises SelectedIndexChanged, which reloads the new empty
                    ' file into TextBox1.
                    ListBox1.Items.Add(fil_nms + ".dat")
                    ListBox1.SelectedItem = (fil_nms + ".dat")
                End If
            Catch ex As Exception
                ShowMessage("Κάτι πήγε στραβά τη δημιουργία ", "")
            End Try
        End If
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        '----------------------------------------
        Dim dlgresult As DialogResult = System.Windows.Forms.MessageBox.Show("Είστε σίγουρος ότι θέλετε να διαγράψετε το αρχείο της αγωγής" & vbCrLf & "προς οριστικά διαγραφή;", "Προσοχή", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question)
        ' Nothing happens unless the user answers Yes.
        If dlgresult = Windows.Forms.DialogResult.Yes Then
            Try
                '----------------------------------------
                Dim path_file As String = path & "\" & ListBox1.SelectedItem.ToString
                '----------------------------------------
                TextBox1.Clear()
                ' The path is taken before this removal, because removing the item clears
                ' SelectedItem.
                ListBox1.Items.Remove(ListBox1.SelectedItem)
                '----------------------------------------
                My.Computer.FileSystem.DeleteFile(path_file)
                '----------------------------------------
            Catch ex As Exception
                ShowMessage("Δεν επιλέξατε αρχείο ", "")
            End Try
        End If
    End Sub


    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' An empty text box stops the handler before any licence or CAD work.
        If TextBox1.Text = "" Then
            ShowMessage("Δεν επιλέξατε αγωγή για προσθήκη", "")
        Else
            '----------------------------------------
            Dim check_licence As Boolean = LicenceState.IsActive()
            '----------------------------------------
            If check_licence = False Then
                ShowMessage(MessageNotActivated, "")
            Else
                Try
                    ' When the connection fails, the message is shown and the handler exits while
                    ' the form is still visible.
                    If cadCommands.connect2Cad() = False Then ShowMessage(NoCadConnectionMessage, "") : Exit Sub
                    Me.Hide()
                    ' The form is hidden so the point can be picked outside it; the returned array
                    ' is passed unchanged to AddMtext.
                    Dim result() As Double = cadCommands.GetPoint("Επιλέξτε σημείο σύνδεσης της νέας αγωγής με υφιστάμενο δίκτυο")
                    '----------------------------------------
                    Dim txt_d0c As String = TextBox1.Text
                    Dim d_app = cadCommands
                    ' NumericUpDown1 is passed as the second argument and NumericUpDown2 as the
                    ' fourth.
                    d_app.AddMtext(result, NumericUpDown1.Value, txt_d0c, NumericUpDown2.Value)
                    '----------------------------------------
                    ShowMessage("Έγινε αποθήκευση της αγωγής στο μοντέλο", "")
                    '----------------------------------------
                    Me.Show()
                Catch ex As Exception
                    ' A failure while picking the point or adding the text produces one generic
                    ' message.
                    ShowMessage("Προέκυψε κάποιο πρόβλημα στο σσγκεκριμένο φρέαρ", "")
                End Try
            End If
        End If
    End Sub

    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        tbx13.Clear()
        Try
            ' Button5 is enabled before the block is built, so it stays enabled even if the catch
            ' runs.
            Button5.Enabled = True

            ' For example, tbx2 "A", tbx3 "1" and tbx4 "2" start the block with the lines "//",
            ' "ΟΛ/A" and "ΑΓ/1,2".
            tbx13.AppendText("//" & System.Environment.NewLine)

            tbx13.AppendText("ΟΛ/" & tbx2.Text & System.Environment.NewLine)
            tbx13.AppendText("ΑΓ/" & tbx3.Text & "," & tbx4.Text & System.Environment.NewLine)
            ' This line has no label, and tbx6 comes before tbx5.
            tbx13.AppendText("" & tbx6.Text & "," & tbx5.Text & System.Environment.NewLine)
            tbx13.AppendText("ΠΑ/" & tbx7.Text & System.Environment.NewLine)
            tbx13.AppendText("ΚΦ/" & tbx8.Text & System.Environment.NewLine)
            tbx13.AppendText("ΚΛ/" & tbx9.Text & System.Environment.NewLine)
            tbx13.AppendText("ΑΦ/" & tbx10.Text & System.Environment.NewLine)
            tbx13.AppendText("ΕΞ/" & tbx11.Text & System.Environment.NewLine)
            ' The tbx12 line is added only when it is non-empty, so otherwise the block ends with
            ' the ΕΞ line.
            If tbx12.Text <> "" Then
                tbx13.AppendText(tbx12.Text & System.Environment.NewLine)
            End If
        Catch ex As Exception
            ' Any exception while building the block shows this one message.
            ShowMessage("Πρέπει να έχετε συμπλήρωσει τα στοιχεία της βάσης", "")
        End Try
    End Sub

    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        '----------------------------------------
        Dim check_licence As Boolean = LicenceState.IsActive()
        '----------------------------------------
        If check_licence = False Then
            ShowMessage(MessageNotActivated, "")
            ' This runs on the unlicensed path, where the form was never hidden.
            Me.Show()
        Else
            Try
                If cadCommands.connect2Cad() = False Then ShowMessage(NoCadConnectionMessage, "") : Exit Sub
                Me.Hide()
                Dim result() As Double = cadCommands.GetPoint("Επιλέξτε σημείο σύνδεσης της νέας αγωγής με υφιστάμενο δίκτυο")
                '----------------------------------------
                Dim txt_d0c As String = tbx13.Text
                Dim d_app = cadCommands
                ' Same flow as Button1, but with tbx13's text, NumericUpDown4 as the second
                ' argument and NumericUpDown3 as the fourth.
                d_app.AddMtext(result, NumericUpDown4.Value, txt_d0c, NumericUpDown3.Value)
                '----------------------------------------
                ShowMessage("Έγινε αποθήκευση της αγωγής στο μοντέλο", "")
                '----------------------------------------
                Me.Show()
            Catch ex As Exception
                ShowMessage("Προέκυψε κάποιο πρόβλημα στο σσγκεκριμένο φρέαρ", "")
            End Try
        End If
    End Sub

End Class
