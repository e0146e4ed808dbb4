' Handles menu commands and startup for the main form: it opens the TIN surface earthworks window,
' opens a file shipped in the install folder, and shows the shapefile import window. On load it
' sets the number format for every thread and fills the combo box that shows the saved CAD
' version. It then compares the machine code with the one stored in settings, and enables the
' toolbar only for a valid serial or a trial with days left. Last, it runs two background jobs one
' after the other, each awaited so the UI thread is not blocked.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports System.Security.Principal
Imports System.IO
Imports Autodesk.AutoCAD.Geometry
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports WindowsInput
Imports System.Text.Encoding
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms
Imports Newtonsoft.Json.Bson
Imports System.Web.Script.Serialization
Imports Clipper2Lib
Imports System.Threading
Imports Autodesk.AutoCAD.Colors
Imports dt_dl4
Imports System.Web.Script
Imports Autodesk.AutoCAD.EditorInput.Editor
Imports netDxf
Imports netDxf.Entities
Imports Emgu.CV.PInvoke
Imports dt_dl4.Form_importtopoxwrisis_part2_AkinhtopoTxtFile
Imports dt_dl4.Form_cross_fromarchy
Imports System.Security.Cryptography
Imports System.Windows

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub ΧωματισμοίΕπιφανειώνTINSurfacetoSurfaceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΧωματισμοίΕπιφανειώνTINSurfacetoSurfaceToolStripMenuItem.Click


        ' When this check returns True, the handler stops before any window is found or created.
        If Class_installation_files_loading.eWVHxdvdya(776) Then
            Return
        End If


        ' If a form with the expected name is already open, it is brought forward instead of being
        ' opened a second time.
        For Each f As Form In System.Windows.Forms.Application.OpenForms
            If f.Name = Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(160228) Then
                f.Activate()

                ' Άμεσα μπροστά και σε επίπεδο παραθύρου
                f.WindowState = FormWindowState.Normal
                f.BringToFront()
                f.Focus()

                ' Turning TopMost on and then off again lifts the window above other windows
                ' without pinning it there.
                f.TopMost = True
                f.TopMost = False

                Return
            End If


        Next

        ' No existing instance was found, so a new one is shown modally and blocks this handler
        ' until it closes.
        Dim fdokimasio As New lorlefen.Form_xomatismoiTIN()
        fdokimasio.ShowDialog()

    End Sub
    Private Sub ΔημιουργείαZIPΑρχείουΓιαΚΗΔToolStripMenuItem_Click(a As Object, b As EventArgs) Handles ΔημιουργείαZIPΑρχείουΓιαΚΗΔToolStripMenuItem.Click
        ' The path is the application's install directory joined with two fixed segments, so it
        ' points inside the installed program and not into a per-user folder.
        Dim userappdata As String = Path.Combine(My.Application.Info.DirectoryPath, Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(160268), Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(160290))

        If File.Exists(userappdata) Then
            ' Process.Start hands the path to the shell, which opens the file with the program
            ' associated with its type.
            System.Diagnostics.Process.Start(userappdata)
        Else
            ' The full path is added to the message so the user can see exactly where the file was
            ' expected.
            MessageBox.Show(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(160320) & userappdata)
        End If


    End Sub


    Private Sub ΕισαγωγήShapefileshpΔασικούΧάρτηΣτοCadToolStripMenuItem_Click(a As Object, f As EventArgs) Handles ΕισαγωγήShapefileshpΔασικούΧάρτηΣτοCadToolStripMenuItem.Click
        ' Show is modeless, so each click opens another import window next to this form.
        Dim f1 As New Form_ImportShpFileDasikouxarti()
        f1.Show()
    End Sub

    Private Async Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' When this check returns True, the load handler stops before any settings, culture or
        ' licence work is done.
        If Class_installation_files_loading.eWVHxdvdya(2540) Then
            Return
        End If

        If My.Settings.time_wait_order_execute_value_2 = 1537 Then AddOnToolStripMenuItem.Visible = True
        Me.Text = Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(330662) & Module_global.programVersion

        ' The current culture is cloned because the culture object in use can be read-only, and
        ' only the copy's separators can be changed.
        Dim culture As CultureInfo = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        culture.NumberFormat.NumberGroupSeparator = Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(330676)
        culture.NumberFormat.NumberDecimalSeparator = Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(330682)
        Thread.CurrentThread.CurrentCulture = culture
        Thread.CurrentThread.CurrentUICulture = culture
        CultureInfo.CurrentCulture = culture
        CultureInfo.CurrentUICulture = culture
        ' The default thread cultures apply to threads that have no culture of their own, so
        ' numbers are formatted and parsed the same way on those threads as on the UI thread.
        CultureInfo.DefaultThreadCurrentCulture = culture
        CultureInfo.DefaultThreadCurrentUICulture = culture
        System.Windows.Forms.Application.CurrentCulture = culture

        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(330688))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(330734))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(330780))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(330826))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(330862))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(330898))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(330934))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(330970))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331006))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331042))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331078))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331114))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331150))
        ' Empty strings are added as blank rows that split the list into groups.
        ComboBox1.Items.Add("")
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331186))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331220))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331254))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331288))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331334))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331368))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331402))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331436))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331478))
        ComboBox1.Items.Add("")
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331520))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331568))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331616))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331664))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331712))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331756))
        ComboBox1.Items.Add("")
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331800))
        ComboBox1.Items.Add("")
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331838))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331878))
        ComboBox1.Items.Add("")
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331918))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(331974))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(332030))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(332086))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(332142))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(332198))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(332254))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(332310))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(332366))
        ComboBox1.Items.Add("")
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(332422))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(332486))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(332550))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(332612))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(332674))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(332736))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(332796))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(332858))
        ComboBox1.Items.Add("")
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(332920))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(332978))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(333036))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(333094))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(333152))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(333210))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(333268))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(333300))
        ComboBox1.Items.Add(Class_dhmiourgiaTINFromDrive.ekyHrWWdEQ(333332))
        ComboBox1.Items.Add("")

        ' The wait time and CAD version are copied from settings into the shared module before
        ' selectCadVersion runs, because that method may read them from there.
        Module_global.timeWaitOrderExecute = My.Settings.time_wait_order_execute_value
        ComboBox1.Text = My.Settings.CadVersion
        Module_global.cadVer = My.Settings.CadVersion
        selectCadVersion()
        AddOnToolStripMenuItem.Visible = False

        Dim savedParts() As String
        Dim currentParts() As String
        Dim match1 As Integer
        Dim match2 As Integer
        Dim match3 As Integer
        Dim match4 As Integer
        Dim match5 As Integer
        Dim match6 As Integer

        Try
            ' computePcCode must run first, because it fills Module_global.pcCode, which is saved
            ' or compared below.
            Module_global.computePcCode()
            ' On the first run no code is stored yet, so the current one is saved as the reference
            ' for later starts.
            If My.Settings.pccode1 = "" Then
                My.Settings.pccode1 = Module_global.pcCode
                My.Settings.Save()
            Else
                ' Both codes are split on dashes and compared part by part, and each of the six
                ' positions that matches adds one.
                savedParts = My.Settings.pccode1.Split("-"c)
                currentParts = Module_global.pcCode.Split("-"c)
                If savedParts(0) = currentParts(0) Then match1 = 1
                If savedParts(1) = currentParts(1) Then match2 = 1
                If savedParts(2) = currentParts(2) Then match3 = 1
                If savedParts(3) = currentParts(3) Then match4 = 1
                If savedParts(4) = currentParts(4) Then match5 = 1
                If savedParts(5) = currentParts(5) Then match6 = 1
                ' Fewer than three matches clears the stored code, registration and serial, then
                ' exits. For example, saved A-B-C-D-E-F against current A-B-X-Y-Z-W gives 2
                ' matches and triggers this reset, while 3 matches keeps the settings.
                If match1 + match2 + match3 + match4 + match5 + match6 < 3 Then
                    My.Settings.pccode1 = ""
                    My.Settings.regCode = ""
                    My.Settings.Scode = ""
                    My.Settings.Save()
                    System.Windows.Forms.Application.Exit()
                End If
            End If
        Catch ex As Exception
            My.Settings.pccode1 = ""
            My.Settings.regCode = ""
            My.Settings.Scode = ""
            My.Settings.Save()
            System.Windows.Forms.Application.Exit()
        End Try

        ' The registration data is loaded before the serial is checked, and the check's result is
        ' also kept in LicenceState.Registered.
        Module_global.loadRegistration()
        LicenceState.Registered = Module_global.isValidSerial(My.Settings.Scode)
        If Module_global.isValidSerial(My.Settings.Scode) Then
            ToolStripButton1.Enabled = True
            ToolStripDropDownButton1.Enabled = True
            ToolStripDropDownButton2.Enabled = True
        Else
            ' The splash dialog is modal, so the trial check below runs only after it closes, when
            ' usedDays and trialDays are read.
            My.Forms.Form_splash_new.ShowDialog()
            ' Without a valid serial, the toolbar buttons are enabled only while the days used are
            ' below the trial length. Otherwise they keep their designer state.
            If Module_global.usedDays < Module_global.trialDays Then
                ToolStripButton1.Enabled = True
                ToolStripDropDownButton1.Enabled = True
                ToolStripDropDownButton2.Enabled = True
            End If
        End If

        ' The user data path is stored globally before the background jobs start, so they can read
        ' it.
        Module_global.userAppDataPath = System.Windows.Forms.Application.UserAppDataPath

        ' Each job runs on a thread-pool thread and is awaited in turn, so the update check starts
        ' only after the server message has been read.
        Await Task.Run(Sub()
                           Class_Varius.readmessageForUserFromServer()
                       End Sub)

        Await Task.Run(Sub()
                           Module_global.checkForUpdates()
                       End Sub)

    End Sub
End Class
