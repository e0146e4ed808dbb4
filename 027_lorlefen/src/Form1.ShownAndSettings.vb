' Menu and startup handlers for the main form that connect to the CAD program, open helper windows
' and keep the chosen CAD version in the application settings. The CAD actions first pass a
' license check through MyGlobals.licenseSelect. They then switch the UI thread to a culture with
' "." grouping and "," decimals, and go on only if cadCommands.connect2Cad returns True. Tool
' windows opened with Show are limited to one instance by scanning Application.OpenForms, while
' settings-style windows open modally with ShowDialog. The first Shown event asks for the CAD
' version, and the combo box handler stores and applies a valid choice.
Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub ΑλλαγήΎψουςTextΣημείωνToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΑλλαγήΎψουςTextΣημείωνToolStripMenuItem.Click
        If MyGlobals.licenseSelect(licensePart.lights) Then
            ' The current culture is cloned to get a writable copy. With these separators, 1234.5
            ' formatted as "N1" reads "1.234,5", and parsing on this thread expects the same form.
            ' The change stays on the UI thread after this handler returns.
            Dim customCulture As System.Globalization.CultureInfo = CType(System.Globalization.CultureInfo.CurrentCulture.Clone(), System.Globalization.CultureInfo)
            customCulture.NumberFormat.NumberGroupSeparator = "."
            customCulture.NumberFormat.NumberDecimalSeparator = ","
            System.Threading.Thread.CurrentThread.CurrentCulture = customCulture
            System.Threading.Thread.CurrentThread.CurrentUICulture = customCulture
            Dim connected As Boolean = cadCommands.connect2Cad()
            If connected = False Then
                ShowMessage(sConnectionLangDialog, "")
                MyBase.Show()
            Else

                Try

                    ' Both wait values come from user settings and are passed through unchanged,
                    ' and the returned text is shown to the user as the result.
                    Dim resultText As String = cadCommands.changeLorlefenPointsTextHeight2(My.Settings.changePointsTextHeightWait, My.Settings.time_wait_order_execute_value)
                    ShowMessage(resultText, "")
                    ' A failure while refreshing the CAD view is ignored, so it cannot replace the
                    ' result message already shown with the generic failure text.
                    Try
                        cadCommands.myCadUpdate()
                    Catch ex As Exception
                    End Try

                Catch ex As Exception
                    ' Any exception from the height change or from showing its result ends here
                    ' with a fixed failure message.
                    ShowMessage("Δεν έγινε η αλλαγή", "")

                End Try


            End If
        End If

    End Sub
    Private Sub ΧωρικήΕλάχιστηΑπόστασηToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim dial As Form_Diloseis = New Form_Diloseis
        dial.ShowDialog()
    End Sub
    Private Sub ΓραμμήνToolStripMenuItem_Click(sender As Object, e As EventArgs)

        ' The connection attempt and the form creation share one Try, so any exception is
        ' swallowed without a message.
        Try
            Dim connected As Boolean = cadCommands.connect2Cad()
            If connected = False Then
                ShowMessage(sConnectionLangDialog, "")
            Else
                ' Only one line-drawing window is opened. If one already exists, nothing happens
                ' and the existing window is not brought forward.
                Dim isOpen = Application.OpenForms().OfType(Of Form_sxediasiGrammisApoSimia).Any
                If Not isOpen Then

                    Dim l As New Form_sxediasiGrammisApoSimia
                    l.Show()

                End If


            End If

        Catch ex As System.Exception
        End Try

    End Sub


    Private Sub ΕισαγωγήΠίνακαToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΕισαγωγήΠίνακαToolStripMenuItem.Click
        Dim new_insert_pin1 As Form_insert_Pinakas = New Form_insert_Pinakas
        new_insert_pin1.ShowDialog()
    End Sub

    Private Sub ΒουλώματαToolStripMenuItem1_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub ΒουλώματαToolStripMenuItem1_Click_1(sender As Object, e As EventArgs)


    End Sub

    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Label1.Focus()
        exitFlag = False
        ' The add-on menu is made visible only when this stored setting equals exactly this value;
        ' otherwise its visibility is left as it was.
        If My.Settings.time_wait_order_execute_value_2 = 1537 Then AddOnToolStripMenuItem.Visible = True
        ' On first run the user is asked for the CAD version and the combo list is dropped open.
        ' The flag is cleared in memory and reaches disk with the next My.Settings.Save call, such
        ' as the one in the CAD-version handler.
        If My.Settings.RunFirstTime Then
            ShowMessage("Επιλέξτε την έκδοση του cad που χρησιμοποιείτε", "Πρώτη εκκίνηση")
            ComboBox1.DroppedDown = True
            My.Settings.RunFirstTime = False
        End If
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        If MyGlobals.licenseSelect(licensePart.settings) Then
            Dim cadText As String
            cadText = cadVer

            Dim newText = ComboBox1.Text

            ' Placeholder texts and an empty string are rejected, and the combo text reverts to
            ' the stored cadVer, so the previous choice stays in effect.
            If newText = sCadComboboxDefaultText Or newText = sCadComboboxDefaultText2 Or newText = sCadComboboxDefaultText3 Or newText = sCadComboboxDefaultText4 Or newText = "" Then
                ShowMessage("Επιλέξτε έκδοση cad", "")
                ComboBox1.Text = cadText

            Else
                If cadText = newText Then
                    Label1.Focus()
                End If
                ' Only a real change is saved and applied. Choosing the current version again only
                ' moves focus, so selectCadVersion does not run a second time.
                If cadText <> newText Then
                    ' cadVer is updated before Save and selectCadVersion, so the stored setting
                    ' holds the new version by the time it is applied.
                    cadVer = ComboBox1.Text
                    My.Settings.CadVersion = cadVer
                    My.Settings.Save()
                    Label1.Focus()
                    selectCadVersion()
                End If
            End If
        End If
    End Sub

    Private Sub Form1_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Me.BringToFront()
        Me.Focus()
    End Sub
    Private Sub LayerΣημείωνToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LayerΣημείωνToolStripMenuItem.Click
        ' A second click while the layer window is open does nothing.
        Dim isOpen As Boolean = Application.OpenForms().OfType(Of Form_LayersPoint).Any
        If Not isOpen Then
            Dim layer_forms_point As New Form_LayersPoint
            layer_forms_point.Show()

        End If
    End Sub

    ''' <summary>
    ''' Appends the code directly to serverAddress, sends the request and returns the whole response
    ''' body as text. Any exception, such as a network failure or an error status raised by
    ''' GetResponse, returns a fixed connection-problem message instead, so callers get that text
    ''' rather than an exception.
    ''' </summary>
    Function connect2server2(inputRegCode As String) As String

        Dim objStream As Stream = Nothing
        Dim objReader As StreamReader = Nothing
        Dim web_text As String = ""
        Try
            Dim sRequest As String = serverAddress & inputRegCode

            Dim oRequest As System.Net.WebRequest = System.Net.WebRequest.Create(sRequest)
            Dim oResponse As System.Net.WebResponse = oRequest.GetResponse()
            objStream = oResponse.GetResponseStream()
            objReader = New StreamReader(objStream)
            web_text = objReader.ReadToEnd()
            objReader.Close() : objStream.Close()
            Return web_text

        Catch ex As Exception
            web_text = "Πρόβλημα Διασύνδεσης"
            Return web_text
        End Try
    End Function

    Private Sub RToolStripMenuItem_Click(sender As Object, e As EventArgs)

        Dim rndm As New Random
        Dim rnumber As Integer
        ' Next(1, 30) excludes the upper bound, so the message shows an integer from 1 to 29.
        rnumber = rndm.Next(1, 30)
        MsgBox(rnumber)
    End Sub

    Private Sub ΡυθμίσειςToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΡυθμίσειςToolStripMenuItem.Click

        Dim dial As Form_Settings = New Form_Settings
        dial.ShowDialog()
    End Sub

    Private Sub WindowsMediaPlayer1_Enter(sender As Object, e As EventArgs)

    End Sub

    Private Sub ΟδηγίεςToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΟδηγίεςToolStripMenuItem.Click

        Dim manualStr As String = "https://docs.example/manuals/lorlefen/manual_all.pdf"
        ' Process.Start with a web address hands it to the system's default handler instead of
        ' opening it inside the application.
        System.Diagnostics.Process.Start(manualStr)

    End Sub

    Private Sub VideoΠαρουσίασηςΠρογράμματοςToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VideoΠαρουσίασηςΠρογράμματοςToolStripMenuItem.Click

        Dim videoStr As String = "https://docs.example/videos/lorlefen-video.mp4"
        System.Diagnostics.Process.Start(videoStr)

    End Sub

    Private Sub ΈλενχToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΈλενχToolStripMenuItem.Click
        ' The culture switch is applied before the export tool is started on this thread.
        Dim customCulture As System.Globalization.CultureInfo = CType(System.Globalization.CultureInfo.CurrentCulture.Clone(), System.Globalization.CultureInfo)
        customCulture.NumberFormat.NumberGroupSeparator = "."

        customCulture.NumberFormat.NumberDecimalSeparator = ","

        System.Threading.Thread.CurrentThread.CurrentCulture = customCulture
        System.Threading.Thread.CurrentThread.CurrentUICulture = customCulture
        ' The DXF version tip appears only while the showDxfVersinTip setting is on, and it must
        ' be closed before the export starts.
        If My.Settings.showDxfVersinTip Then

            Dim dialogDxfVersion As Form_DxfVersion = New Form_DxfVersion
            dialogDxfVersion.ShowDialog()

        End If

        ' Each click creates a new instance and passes the command name held in
        ' sExportDxfCadastreCommand to openDxf2ktimatologio.
        Dim dxflispen1 = New Dxf2Ktimatologio.Class1
        dxflispen1.openDxf2ktimatologio(sExportDxfCadastreCommand)

    End Sub


    Private Sub ΕισαγωγήLayersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΕισαγωγήLayersToolStripMenuItem.Click
        Dim ktimaLayers = New Form_ktimaLayers
        ktimaLayers.ShowDialog()
    End Sub


    Private Sub ΠροβολήΧάρτηToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΠροβολήΧάρτηToolStripMenuItem.Click

    End Sub

    Private Sub ΠροβολήΧάρτηToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ΠροβολήΧάρτηToolStripMenuItem1.Click

        If MyGlobals.licenseSelect(licensePart.lightsEro) Then
            Dim customCulture As System.Globalization.CultureInfo = CType(System.Globalization.CultureInfo.CurrentCulture.Clone(), System.Globalization.CultureInfo)
            customCulture.NumberFormat.NumberGroupSeparator = "."

            customCulture.NumberFormat.NumberDecimalSeparator = ","

            System.Threading.Thread.CurrentThread.CurrentCulture = customCulture
            System.Threading.Thread.CurrentThread.CurrentUICulture = customCulture
            Try
                ' If the CAD connection returns False or throws, the handler stops before any map
                ' window is created. Only the False case shows the wait message.
                Dim ConnectIsActive1 = cadCommands.connect2Cad()
                If ConnectIsActive1 = False Then
                    Class_Varius.lorlefen_message3(sWait, "")
                    Exit Sub
                End If
            Catch ex As Exception
                Exit Sub
            End Try
            Try
                ' An open map window is located by a Name equal to sGoogleMapForm, then maximized
                ' and brought forward instead of opening another one. If no open form has that
                ' name, or the search throws, execution falls through and a new map window is
                ' created.
                Dim openmap = Application.OpenForms().OfType(Of Form_GoogleMap_2).Any
                If openmap Then
                    For Each frmino As Form In My.Application.OpenForms
                        If frmino.Name = sGoogleMapForm Then
                            frmino.WindowState = System.Windows.Forms.FormWindowState.Maximized
                            frmino.Activate()
                            frmino.BringToFront()
                            Exit Sub
                        End If
                    Next
                End If

            Catch ex As Exception
            End Try
            Dim googleM As New Form_GoogleMap_2
            googleM.Show()

            ' Activate gives the new map window focus right after it is shown.
            googleM.Activate()

        End If

    End Sub
End Class
