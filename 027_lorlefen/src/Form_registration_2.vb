Imports System.IO
Imports System.Net

Public Class Form_registration_2

    ''' <summary>
    ''' Opens the product's purchase page with the system's default handler for the URL.
    ''' </summary>
    Private Sub LinkLabel_buy_LinkClicked(sender As Object,
                                          e As LinkLabelLinkClickedEventArgs) _
                                          Handles LinkLabel_buy.LinkClicked
        Process.Start("https://shop.example/viewproduct_registration/")
    End Sub

    ''' <summary>
    ''' Chooses between the trial view and the registered view purely from whether the stored server
    ''' code passes the checksum test, so a stored registration code alone does not count as
    ''' registered.
    ''' </summary>
    Private Sub Form_registration_2_Load(sender As Object,
                                         e As EventArgs) Handles MyBase.Load
        ' pcCode is only read after computePcCode has run, so this call must come first or the box
        ' could show a stale or empty value.
        checkregister.computePcCode()
        TB_pccode.Text = checkregister.pcCode

        If Not (CadastralTools.CadastralHelpers.IsValidChecksumCode(My.Settings.Scode)) Then
            BT_UNREGISTER.Hide()
            TB_REGISTRATION_CODE.Text = ""
            ' Remaining trial days are the allowed days minus the days already used, clamped at
            ' zero below, so 30 allowed and 35 used shows 0 rather than -5.
            Dim myTrialDaysLeft As Integer = checkregister.trialDays -
                                              checkregister.usedDays
            If (myTrialDaysLeft < 0) Then myTrialDaysLeft = 0
            LB_trialDaysLeft.Text = "DAYS LEFT IN TRIAL VERSION: " &
                                     CStr(myTrialDaysLeft)
        Else
            TB_REGISTRATION_CODE.Text = My.Settings.regCode
            TB_REGISTRATION_CODE.ReadOnly = True
            LinkLabel_buy.Text = ""
            LB_trialDaysLeft.Text = ""
            LB_registerStatus.Text = "This software has been registered."
            BT_REGISTER.Enabled = False
            BT_UNREGISTER.Show()
            BT_UNREGISTER.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Accepts a numeric reply only if a quarter of it, rounded by CInt, has exactly eight digits
    ''' that pair up to 9 (1st+8th, 2nd+6th, 3rd+4th, 5th+7th). For example, "49459032" divided by 4
    ''' gives 12364758, and 1+8, 2+7, 3+6 and 4+5 are all 9, so it returns True.
    ''' </summary>
    Public Function _
    checkResponseFromServer2(response As String) _
    As Boolean
        Try
            ' A reply that is not a whole number, or that overflows Integer, throws here and ends
            ' in the Catch, which returns False.
            Dim kq_int As Integer = CInt(response)
            kq_int = CInt(kq_int / 4)
            Dim kq_string As String = CStr(kq_int)
            ' A negative quotient of eight characters still passes this test, but CInt on its
            ' leading "-" then throws, so it also returns False.
            If (kq_string.Length <> 8) Then Return False
            Dim s1 As String = kq_string.Substring(0, 1)
            Dim s2 As String = kq_string.Substring(1, 1)
            Dim s3 As String = kq_string.Substring(2, 1)
            Dim s4 As String = kq_string.Substring(3, 1)
            Dim s5 As String = kq_string.Substring(4, 1)
            Dim s6 As String = kq_string.Substring(5, 1)
            Dim s7 As String = kq_string.Substring(6, 1)
            Dim s8 As String = kq_string.Substring(7, 1)
            Dim int_s1 As Integer = CInt(s1)
            Dim int_s2 As Integer = CInt(s2)
            Dim int_s3 As Integer = CInt(s3)
            Dim int_s4 As Integer = CInt(s4)
            Dim int_s5 As Integer = CInt(s5)
            Dim int_s6 As Integer = CInt(s6)
            Dim int_s7 As Integer = CInt(s7)
            Dim int_s8 As Integer = CInt(s8)
            Dim total1 As Integer = int_s1 + int_s8
            Dim total2 As Integer = int_s6 + int_s2
            Dim total3 As Integer = int_s4 + int_s3
            Dim total4 As Integer = int_s7 + int_s5
            If (total1 <> 9) Then Return False
            If (total2 <> 9) Then Return False
            If (total3 <> 9) Then Return False
            If (total4 <> 9) Then Return False
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Sends the registration code, hardware id and checkregister.myiss as query parameters to the
    ''' check page and returns the raw reply body. Any failure, such as no network, a bad URL or an
    ''' HTTP error, yields an empty string instead of an exception.
    ''' </summary>
    Public Function _
    registerProgram(inputRegCode As String,
                    hardware_id As String) _
                    As String
        Dim receiveStream As Stream = Nothing
        Dim readStream As StreamReader = Nothing
        Dim ketqua As String = ""
        Try
            ' The values are joined into the query unchanged, so characters with meaning in a URL
            ' are passed through as they are.
            Dim ResearchQuery As String = "https://license.example/checksign.php?input=" &
                 inputRegCode &
                 "&pccode=" &
                 hardware_id &
                 "&secure=" &
                 CStr(checkregister.myiss)
            Dim Request As WebRequest
            Request = WebRequest.Create(ResearchQuery)
            Dim Response As WebResponse

            Response = Request.GetResponse()
            receiveStream = Response.GetResponseStream()
            readStream = New StreamReader(receiveStream)
            ketqua = readStream.ReadToEnd()
        Catch ex As Exception
            ketqua = ""
        Finally
            ' The reader is closed before the stream it wraps. Each close is guarded because
            ' either may still be Nothing if the request failed early.
            If readStream IsNot Nothing Then readStream.Close()
            If receiveStream IsNot Nothing Then receiveStream.Close()
        End Try
        Return ketqua
    End Function

    ''' <summary>
    ''' Same request pattern as registerProgram but against the unregister page, sending the stored
    ''' registration code and server code. It returns the reply body, or an empty string on any
    ''' failure.
    ''' </summary>
    Public Function _
    unRegisterProgram(inputRegCode As String,
                      Scode As String) _
                      As String
        Dim receiveStream As Stream = Nothing
        Dim readStream As StreamReader = Nothing
        Dim ketqua As String = ""
        Try
            Dim ResearchQuery As String =
                 "https://license.example/unregister.php?input=" &
                 inputRegCode &
                 "&code=" &
                 Scode
            Dim Request As WebRequest
            Request = WebRequest.Create(ResearchQuery)
            Dim Response As WebResponse

            Response = Request.GetResponse()
            receiveStream = Response.GetResponseStream()
            readStream = New StreamReader(receiveStream)
            ketqua = readStream.ReadToEnd()
        Catch ex As Exception
            ketqua = ""
        Finally
            If readStream IsNot Nothing Then readStream.Close()
            If receiveStream IsNot Nothing Then receiveStream.Close()
        End Try
        Return ketqua
    End Function

    ''' <summary>
    ''' Validates the typed code locally, asks the server in the background, and on a reply that
    ''' passes the checksum test stores the codes and closes the application. Any other outcome also
    ''' ends the application, except the two early exits.
    ''' </summary>
    Private Async Sub BT_REGISTER_Click(sender As Object,
                                  e As EventArgs) Handles BT_REGISTER.Click
        Try

            ' Only the length is checked here; the server decides whether a 25-character code is
            ' actually valid.
            If Not (TB_REGISTRATION_CODE.Text.Length = 25) Then
                MessageBox.Show("Enter registration code first!",
                    "Warning!",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error,
                    MessageBoxDefaultButton.Button1)
                Exit Sub
            End If
            If Not (checkregister.Hardware_Permission()) Then
                checkregister.ShowMessage("This computer can not be activated.", "")
                Exit Sub
            End If
            Dim myavlue As String = ""
            ' The text box is read on the UI thread before Task.Run, because the background lambda
            ' must not touch controls.
            Dim myCode As String = TB_REGISTRATION_CODE.Text
            LB_registerStatus.Text = "contacting activate server to check code..."
            checkregister.computePcCode()
            ' The blocking web call runs on a pool thread so the form stays responsive. After the
            ' Await, execution returns to the UI thread, so the control updates below are allowed.
            Await Task.Run(Sub()
                               myavlue = registerProgram(myCode, checkregister.pcCode)
                           End Sub)

            ' The server reply itself becomes the stored Scode, and it is the value
            ' Form_registration_2_Load tests on the next start.
            If (CadastralTools.CadastralHelpers.IsValidChecksumCode(myavlue)) Then
                My.Settings.pccode1 = checkregister.pcCode
                My.Settings.regCode = myCode
                My.Settings.Scode = myavlue
                ' Without Save the three settings would only live in memory and be lost when the
                ' application exits just below.
                My.Settings.Save()
                LB_registerStatus.Text = "SOFTWARE ACTIVATED SUCCESSFUL.PLEASE RESTART THIS SOFTWARE."
                TB_REGISTRATION_CODE.ReadOnly = True
                LinkLabel_buy.Text = ""
                LB_trialDaysLeft.Text = ""
                Form1.ToolStripButton1.Enabled = True
                Form1.ToolStripDropDownButton1.Enabled = True
                Form1.ToolStripDropDownButton2.Enabled = True
                BT_UNREGISTER.Show()
                BT_UNREGISTER.Enabled = True
                BT_REGISTER.Enabled = False
                System.Windows.Forms.MessageBox.Show("SOFTWARE ACTIVATED SUCCESSFUL.PLEASE RESTART THIS SOFTWARE.",
                                                     "SUCCESS",
                                                     MessageBoxButtons.OK,
                                                     MessageBoxIcon.Information,
                                                     MessageBoxDefaultButton.Button1)
                ' Application.Exit asks the message loop to stop, and End then terminates the
                ' process at once, so nothing after this runs.
                System.Windows.Forms.Application.Exit()
                End
            Else
                LB_registerStatus.Text = "Activate code is wrong."
                MessageBox.Show("Invalid activation code !!" & vbLf &
                                "Check your code or contact for help. Run program in no-internet mode." & vbLf &
                                "This program does not send your hardware ID to the internet.",
                                "WARNING",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning,
                                MessageBoxDefaultButton.Button1)
                ' A wrong code also shuts the application down, not just this form.
                System.Windows.Forms.Application.Exit()
                Me.Close()
            End If

        Catch ex As Exception
            ' Any unexpected exception, including one from saving settings, ends the application
            ' after the message.
            Dim ex1 As Exception = ex
            MessageBox.Show("Activate program has an error. Program will be closed.",
                                "WARNING",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning,
                                MessageBoxDefaultButton.Button1)


            System.Windows.Forms.Application.Exit()
            End
        End Try

    End Sub

    ''' <summary>
    ''' Confirms with the user, asks the server to release this registration, and clears the stored
    ''' codes only when the server answers exactly "1".
    ''' </summary>
    Private Async Sub BT_UNREGISTER_Click(sender As Object,
                                    e As EventArgs) Handles BT_UNREGISTER.Click
        Try

            Dim ketqua As Integer '6 is yes , 7 is no
            ketqua = MessageBox.Show("DO YOU WANT TO UN-REGISTER THIS SOFTWARE?" & vbLf &
                                      "Click OK to continue" & vbLf &
                                      "This computer will be removed from our license registration server.",
                                       "WARNING",
                                        MessageBoxButtons.YesNo,
                                        MessageBoxIcon.Asterisk,
                                        MessageBoxDefaultButton.Button1)


            ' Only the No result stops here; any other DialogResult value continues with the
            ' un-registration.
            If (ketqua = 7) Then
                Exit Sub
            End If

            If Not (checkregister.Hardware_Permission()) Then
                checkregister.ShowMessage("This computer can not be un-activated.", "")
                Exit Sub
            End If

            Dim myvalue As String = ""
            LB_registerStatus.Text = "contacting activate server..."
            checkregister.computePcCode()
            ' The stored settings, not the text box, supply the codes sent to the server, and the
            ' call runs off the UI thread like registration does.
            Await Task.Run(Sub()
                               myvalue = unRegisterProgram(My.Settings.regCode, My.Settings.Scode)
                           End Sub)

            ' An empty string from a failed request, or any other reply, falls to the Else branch
            ' and leaves the stored codes untouched, so the user can retry.
            If (myvalue = "1") Then

                ' Clearing both stored values removes what Form_registration_2_Load uses to show
                ' the registered view.
                My.Settings.regCode = ""
                My.Settings.Scode = ""
                My.Settings.Save()

                MessageBox.Show("SOFTWARE HAS BEEN UN-REGISTERED. RESTART THIS SOFTWARE",
                                        "WARNING",
                                            MessageBoxButtons.OK,
                                            MessageBoxIcon.Asterisk,
                                            MessageBoxDefaultButton.Button1)
                System.Windows.Forms.Application.Exit()
                End
            Else
                MessageBox.Show("Can not un-register this software." & vbLf &
                                       "Try again later." & vbLf &
                                       "Contact to us if you can and the problem continues,",
                                       "warning",
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Error,
                                        MessageBoxDefaultButton.Button1)

            End If
        Catch ex As Exception
            Dim ex1 As Exception = ex
            ' On an exception only this form closes; the application keeps running, unlike the
            ' registration error path.
            MessageBox.Show("Un-activate program has an error.", "WARNING",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Error,
                                MessageBoxDefaultButton.Button1)
            Me.Close()

        End Try
    End Sub
End Class
