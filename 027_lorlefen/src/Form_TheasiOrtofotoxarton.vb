' Hosts an embedded Chromium map page beside a text box of coordinates, and works in both
' directions: typed points are drawn into CAD, and queued locations are pushed into the page.
' Loading the form creates the browser, and each frame load end starts Timer1. Its ticks poll the
' shared arrayOfOptions and, when the first slot is 1, run DOM scripts that fill the page's X and
' Y fields and press its buttons. Button1 parses tab-separated lines into EgsaPoint objects, has
' Class_DxfToCad write a DXF under the user's app-data folder, and loads that file into CAD
' through cadCommands.
Imports CefSharp
Imports CefSharp.WinForms

Public Class Form_TheasiOrtofotoxarton

    Public MapBrowser As CefSharp.WinForms.ChromiumWebBrowser
    ''' <summary>
    ''' Set on the first click in TextBox1, so the initial text is cleared only once.
    ''' </summary>
    Dim FirstClick As Boolean = False

    ''' <summary>
    ''' Each Function has an empty body and so returns False, which in CefSharp leaves popups and
    ''' browser closing to the default handling.
    ''' </summary>
    Public Class LifespanHandler
        Implements ILifeSpanHandler

        Function OnBeforePopup(browserControl As IWebBrowser, browser As IBrowser, frame As CefSharp.IFrame, targetUrl As String, targetFrameName As String, targetDisposition As CefSharp.WindowOpenDisposition, userGesture As Boolean, popupFeatures As CefSharp.IPopupFeatures, windowInfo As CefSharp.IWindowInfo, browserSettings As CefSharp.IBrowserSettings, ByRef noJavascriptAccess As Boolean, ByRef newBrowser As CefSharp.IWebBrowser) As Boolean Implements CefSharp.ILifeSpanHandler.OnBeforePopup

        End Function

        Sub OnAfterCreated(browserControl As IWebBrowser, browser As IBrowser) Implements CefSharp.ILifeSpanHandler.OnAfterCreated

        End Sub

        Function DoClose(browserControl As IWebBrowser, browser As IBrowser) As Boolean Implements CefSharp.ILifeSpanHandler.DoClose

        End Function

        Sub OnBeforeClose(browserControl As IWebBrowser, browser As IBrowser) Implements CefSharp.ILifeSpanHandler.OnBeforeClose

        End Sub
    End Class

    ''' <summary>
    ''' FrameLoadEnd arrives on a CefSharp thread, so the call is re-posted to the UI thread before
    ''' the Windows Forms timer is started.
    ''' </summary>
    Public Sub mapBroswerLoaded()
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(AddressOf mapBroswerLoaded))
            Return
        End If
        Timer1.Start()
    End Sub
    Private Sub Form_ShowMapoforos_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        ' Cef.Initialize can be called only once per process, so a reopened form skips it.
        If Not Cef.IsInitialized Then
            Dim settings = New CefSettings()
            Cef.Initialize(settings)
        End If

        MapBrowser = New ChromiumWebBrowser("https://rwsd.gov.gr/ThRwSdAppApi/browserGeo", Nothing)
        Dim LifespanHandlerInstance As New LifespanHandler
        MapBrowser.LifeSpanHandler = LifespanHandlerInstance
        Me.SplitContainer1.Panel2.Controls.Add(MapBrowser)
        ' Polling for map commands starts only once a frame has finished loading.
        AddHandler MapBrowser.FrameLoadEnd, Sub(s, d) mapBroswerLoaded()

    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim Ap_has_lics As Boolean
        Ap_has_lics = LicenceState.IsActive()
        ' Without an active licence, the click ends before any input is read.
        If Ap_has_lics = False Then
            ShowMessage(MessageNotActivated, "")
            Me.Show()
            Exit Sub
        End If

        Try
            ' Δημιουργία λίστας για αποθήκευση των σημείων EgsaPoint
            Dim pointsList As New List(Of Class_DxfToCad.EgsaPoint)
            Dim kataxwrisi_KAEK_gia_orfanous As String

            ' Έλεγχος αν το TextBox1 είναι κενό
            If TextBox1.Text = "" Then
                ShowMessage("Παρακαλώ εισάγετε συντεταγμένες πριν συνεχίσετε.", "")
                Exit Sub
            End If
            ' Διαχωρισμός του κειμένου του TextBox σε γραμμές
            Dim lines() As String = TextBox1.Lines

            ' Διαχωρισμός κάθε γραμμής σε μέρη με βάση το tab και επεξεργασία της
            For line As Integer = 0 To lines.Length - 1
                Try
                    Dim egsaPoint As New Class_DxfToCad.EgsaPoint()
                    ' For example, "1<TAB>475000.12<TAB>4200000.55" gives x from parts(1) and y
                    ' from parts(2). A line with only two fields throws on parts(2), and the outer
                    ' Try skips that line.
                    Dim parts() As String = lines(line).Split(New Char() {ControlChars.Tab})
                    If parts(0) = "" Then
                        Continue For
                    End If
                    If parts(1) = "" Then
                        Continue For
                    End If
                    If parts(2) = "" Then
                        Continue For
                    End If

                    ' x and y are converted from strings; if a conversion throws, the line is
                    ' skipped rather than added with partial values.
                    Try

                        ' Ανάλυση των συντεταγμένων
                        egsaPoint.x = (parts(1)) ' Η πρώτη τιμή είναι η συντεταγμένη X
                        egsaPoint.y = (parts(2)) ' Η δεύτερη τιμή είναι η συντεταγμένη Y

                    Catch ex As Exception
                        Continue For
                    End Try

                    ' Προσθήκη των δεδομένων στη λίστα
                    pointsList.Add(egsaPoint)

                Catch ex As Exception
                End Try
            Next


            ' Three points is the minimum accepted; with fewer, the form closes without drawing.
            If pointsList.Count < 3 Then
                ShowMessage("Βεβαιωθείτε οτι εισάγατε τουλάχιστον 3 συντεταγμένες ", "")
                Me.Close()
                Exit Sub
            End If

            ' Καθαρισμός του TextBox1
            TextBox1.Clear()

            Dim UserAppDataPath As String = Application.UserAppDataPath
            Dim finalDXFPath As String

            Dim tax_num As String
            GetTaxNum(tax_num)
            ' With tax_num "123", the folder is UserAppDataPath followed by \ΚΤΗΜΑΤΟΓΥΑΦΙΚΟ\123\,
            ' ending in a backslash.
            finalDXFPath = UserAppDataPath + "\ΚΤΗΜΑΤΟΓΥΑΦΙΚΟ\" + tax_num + "\"

            ' A False result stops before any CAD call and leaves the form open.
            Dim return_status As Boolean = Class_DxfToCad.DrawPolygonoKtimatologioyFromTheasi(finalDXFPath, pointsList, kataxwrisi_KAEK_gia_orfanous)
            If return_status = False Then
                ShowMessage("Δεν ήταν δυνατή η αποτύπωση του σχήματος ", "")
                Exit Sub
            End If

            ' Εισαγωγή του σχεδίου στο CAD
            Try
                cadCommands.LoadDxfTodWG_File(finalDXFPath)
                ' Blocks the UI thread for the configured time before zooming. A zoom failure is
                ' ignored, and the success message still shows.
                System.Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value)
                Try
                    cadCommands.ZoomExtents()
                Catch ex As Exception
                End Try
                ShowMessage("Η εισαγωγή του σκαριφήματος ολοκληρώθηκε.", "")
            Catch ex As Exception
                ' Κλείσιμο της φόρμας αμέσως
                ShowMessage("Δεν ήταν δυνατή η εισαγωγή αποτυπωμένης μορφής", "")
                Me.Close()
                Exit Sub

            End Try
        Catch ex As Exception

            ' Any other unexpected error ends the click with a generic message box.
            MsgBox("Κάτι πήγε στραβά κατά την αποτύπωση!")
            Exit Sub

        End Try


    End Sub
    Private Sub Form_ShowMapoforos_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Releases the Chromium control together with the form.
        MapBrowser.Dispose()
    End Sub


    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        checkForMapBrowserScripts()

    End Sub

    ''' <summary>
    ''' arrayOfOptions acts as a one-request mailbox: slot 0 is the pending flag, and slots 1 and 2
    ''' hold X and Y. The flag is reset before the script runs, so each request is sent once rather
    ''' than on every tick.
    ''' </summary>
    Public Sub checkForMapBrowserScripts()
        If arrayOfOptions(0) = 0 Then
            Exit Sub
        End If
        If arrayOfOptions(0) = 1 Then
            arrayOfOptions(0) = 0
            Dim CoordX = arrayOfOptions(1)
            Dim CoordY = arrayOfOptions(2)
            scriptMapBrowserGoToLocation(MapBrowser, CoordX, CoordY)
        End If

    End Sub
    ''' <summary>
    ''' Opens the shape editor, writes X and Y into the page's first Xlist and Ylist elements, and
    ''' then presses btTriggerPoint. InvariantCulture keeps a dot separator, so 475000.5 is written
    ''' as "475000.5" rather than "475000,5" under a Greek locale.
    ''' </summary>
    Public Sub scriptMapBrowserGoToLocation(ByVal MapBrowser As ChromiumWebBrowser, ByVal XcoordEgsa As Double, ByVal YcoordEgsa As Double)

        Dim LocationScript1 As String = "document.getElementsByClassName('EditShape').item(0).click()"
        MapBrowser.ExecuteScriptAsync(LocationScript1)

        Dim LocationScript2a As String = "document.getElementsByClassName('Xlist').item(0).value = """ & XcoordEgsa.ToString(System.Globalization.CultureInfo.InvariantCulture) & """"
        Dim LocationScript2b As String = "document.getElementsByClassName('Ylist').item(0).value = """ & YcoordEgsa.ToString(System.Globalization.CultureInfo.InvariantCulture) & """"

        MapBrowser.ExecuteScriptAsync(LocationScript2a)
        MapBrowser.ExecuteScriptAsync(LocationScript2b)

        Dim LocationScript3 As String = "document.getElementsByClassName('btTriggerPoint').item(0).click()"
        MapBrowser.ExecuteScriptAsync(LocationScript3)

    End Sub

    ''' <summary>
    ''' Follows the same pattern for a parcel code: fill LoadParcel, press btLoadParcel, then open
    ''' the shape editor. The KAEK text is placed between double quotes in the script exactly as
    ''' given.
    ''' </summary>
    Public Sub scriptMapBrowserGoToKAEK(ByVal MapBrowser As ChromiumWebBrowser, KAEK As String)

        Dim LocationScript2 As String = "document.getElementsByClassName('LoadParcel').item(0).value = """ & KAEK & """"
        MapBrowser.ExecuteScriptAsync(LocationScript2)
        Dim LocationScript As String = "document.getElementsByClassName('btLoadParcel').item(0).click()"

        MapBrowser.ExecuteScriptAsync(LocationScript)

        Dim LocationScript1 As String = "document.getElementsByClassName('EditShape').item(0).click()"

        MapBrowser.ExecuteScriptAsync(LocationScript1)

    End Sub

    ''' <summary>
    ''' The first click clears the initial text and switches to black text; later clicks leave the
    ''' contents alone.
    ''' </summary>
    Private Sub TextBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles TextBox1.MouseClick
        If FirstClick = False Then
            FirstClick = True
            TextBox1.Clear()
            TextBox1.ForeColor = Color.Black
        End If
    End Sub
End Class
