' Hosts a WebView2 cadastral map and links it with a running CAD session and with DXF files.
' Loading the form creates the browser environment and opens the map page chosen by
' Module_Globals.MapSource. NavigationCompleted enables the buttons, starts the selection-polling
' timer and replays any tool stored in Module_Globals.SelectedTool. The tool handlers take a
' point, a polyline or two corners from CAD and show the result on the map. The timer mirrors the
' map's selected parcel into the textbox, and the insert and save handlers pause it while they
' turn that parcel into a DXF.
Imports System.IO
Imports System.Text
Imports Microsoft.Web.WebView2.Core
Public Class Form_xartisKtimatologiou_Theasi2
  Dim current_ktima_polygon_data As Class_DxfToCad.ktima_polygon = Nothing
  Public Sub New()
    InitializeComponent()
  End Sub


  ''' <summary>
  ''' Enter in either coordinate box clicks Btn_goToPoint, so typed coordinates go through the same
  ''' validation as a button click.
  ''' </summary>
  Private Sub TB_egsa_X_KeyDown(sender As Object, e As KeyEventArgs) Handles TB_egsa_X.KeyDown, TB_egsa_Y.KeyDown
    If e.KeyCode = Keys.Enter Then
      e.SuppressKeyPress = True  ' prevents the ding sound
      Btn_goToPoint.PerformClick()
    End If
  End Sub

  ''' <summary>
  ''' Fires after every navigation, including reloads, so the buttons and the polling timer only
  ''' come alive once a page has loaded. Calling Start on a timer that is already running has no
  ''' further effect. Each tool handler resets SelectedTool to None before it does anything else, so
  ''' a replayed tool runs once and is not repeated on the next navigation. Any exception from the
  ''' replay is swallowed.
  ''' </summary>
  Private Sub WebView21_NavigationCompleted(sender As Object, e As Microsoft.Web.WebView2.Core.CoreWebView2NavigationCompletedEventArgs) Handles WebView21.NavigationCompleted
    Me.Btn_goToPoint.Enabled = True
    Me.Btn_goToKaek.Enabled = True
    Me.Btn_SelectPoint.Enabled = True
    Me.Btn_SelectPolygon.Enabled = True
    Me.Btn_SelectArea.Enabled = True
    Me.Btn_Reload.Enabled = True
    Me.Btn_CaptureMap.Enabled = True
    Me.TimerCheckKtimaMapSelectedPoly2.Start()
    Try
      Select Case Module_Globals.SelectedTool
        Case Module_Globals.ToolKind.Point
          Me.Btn_SelectPoint.PerformClick()
        Case Module_Globals.ToolKind.Polygon
          Me.Btn_SelectPolygon.PerformClick()
        Case Module_Globals.ToolKind.Area
          Me.Btn_SelectArea.PerformClick()
      End Select
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Reload only starts a new navigation. When that navigation finishes, NavigationCompleted
  ''' enables the buttons again and replays the pending tool.
  ''' </summary>
  Private Sub Btn_Reload_Click(sender As Object, e As EventArgs) Handles Btn_Reload.Click
    Me.Btn_goToPoint.Enabled = False
    Me.Btn_goToKaek.Enabled = False
    Me.Btn_SelectPoint.Enabled = False
    Me.Btn_SelectPolygon.Enabled = False
    Me.Btn_SelectArea.Enabled = False
    Me.Btn_Reload.Enabled = False
    Me.WebView21.Reload()
    Me.Btn_goToPoint.Enabled = True
    Me.Btn_goToKaek.Enabled = True
    Me.Btn_SelectPoint.Enabled = True
    Me.Btn_SelectPolygon.Enabled = True
    Me.Btn_SelectArea.Enabled = True
    Me.Btn_Reload.Enabled = True
  End Sub

  Private Shared Function DefSubclassProc(ByVal hWnd As System.IntPtr, ByVal msg As Integer,
                                         ByVal wParam As System.IntPtr, ByVal lParam As System.IntPtr) As System.IntPtr
  End Function

  ''' <summary>
  ''' Async Sub, so the form is shown before the browser is ready. Exceptions from the awaited calls
  ''' are caught here rather than lost.
  ''' </summary>
  Private Async Sub Form_xartisKtimatologiou_Theasi2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    Try
      ' A fixed user data folder under LocalApplicationData keeps the WebView2 profile, including
      ' cookies and cache, between runs of the program.
      Dim userDataFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "AppFolder", "WebView2Data")
      Dim env As CoreWebView2Environment = Await CoreWebView2Environment.CreateAsync(Nothing, userDataFolder, Nothing)
      ' CoreWebView2 is Nothing until this await completes, so the Navigate calls below must come
      ' after it.
      Await Me.WebView21.EnsureCoreWebView2Async(env)

      ' Only Theasi1 installs the label-hiding injection, and it does so before navigating so that
      ' it applies to that page. A MapSource value outside these three cases starts no navigation,
      ' so NavigationCompleted never fires and this form never enables the buttons.
      Select Case Module_Globals.MapSource
        Case Module_Globals.MapKind.Theasi1
          Class_XartesKtimatologiou_NEW.InstallHideLabelsInjection(Me.WebView21)
          Me.Text = "lorlefen 3 - Xartis Ktimatologiou"
          Me.WebView21.CoreWebView2.Navigate("https://maps.example/theasi1")
        Case Module_Globals.MapKind.Theasi2
          Me.Text = "lorlefen 3 - Xartis Ktimatologiou"
          Me.WebView21.CoreWebView2.Navigate("https://maps.example/theasi2")
        Case Module_Globals.MapKind.Theasi3
          Me.Text = "lorlefen 3 - Xartis Ktimatologiou"
          Me.WebView21.CoreWebView2.Navigate("https://maps.example/theasi3")
      End Select
    Catch ex As Exception
      ' Covers failures in creating the environment, in initialising the control and in
      ' navigating.
      MessageBox.Show("WebView2: " & ex.Message)
    End Try
  End Sub

  ''' <summary>
  ''' Parsing happens only after IsNumeric passes, so CDbl cannot throw here. Both calls use the
  ''' current thread culture, which the tool handlers below replace.
  ''' </summary>
  Private Async Sub Btn_goToPoint_Click(sender As Object, e As EventArgs) Handles Btn_goToPoint.Click
    Dim x As Double
    Dim y As Double
    If Not IsNumeric(TB_egsa_X.Text) Then
      Class_Varius.lorlefen_message5(Me.Name, "Διόρθωσε τη συντεταγμένη Χ (δεν πρέπει να περιλαμβάνει σύμβολα κλπ. Επίσης, για ψηφία χιλιάδων επιτρέπεται μόνο η τελεία (.) και όχι το κόμμα (,)", "")
      Exit Sub
    End If
    If Not IsNumeric(TB_egsa_Y.Text) Then
      Class_Varius.lorlefen_message5(Me.Name, "Διόρθωσε τη συντεταγμένη Χ (δεν πρέπει να περιλαμβάνει σύμβολα κλπ. Επίσης, για ψηφία χιλιάδων επιτρέπεται μόνο η τελεία (.) και όχι το κόμμα (,)", "")
      Exit Sub
    End If

    x = CDbl(TB_egsa_X.Text)
    y = CDbl(TB_egsa_Y.Text)
    ' Bounds are inclusive. For example, X = 500000 with Y = 4200000 passes, while X = 79999 or Y
    ' = 4660001 is rejected before the map is touched.
    If x < 80000 Or x > 1050000 Then
      Class_Varius.lorlefen_message5(Me.Name, "Διόρθωσε τη Χ συντεταγμένη (οι αποδεκτές τιμές βρίσκονται μεταξύ 80.000 και 1.050.000 με εξαίρεση τους ΒΡΑΧΩΔΕΙΣ ΧΑΡΤΕΣ (Θ.Β.) για αυτούς τα όρια είναι 30.000 με 400.000", "")
      Exit Sub
    End If
    If y < 3760000 Or y > 4660000 Then
      Class_Varius.lorlefen_message5(Me.Name, "Διόρθωσε τη Υ συντεταγμένη (οι αποδεκτές τιμές βρίσκονται μεταξύ 3.760.000 και 4.660.000", "")
      Exit Sub
    End If
    Try
      ' The third argument is 5000. A False result and a thrown exception show the same message.
      Dim success As Boolean = Await Class_XartesKtimatologiou_NEW.GoToPointAsync(Me.WebView21, x, y, 5000)
      If Not success Then
        Class_Varius.lorlefen_message5(Me.Name, "Σφάλμα κατά τον εντοπισμό του σημείου στο Χάρτη Κτηματολογίου. Παρακαλώ δοκιμάστε ξανά", "")
        Exit Sub
      End If
    Catch ex As Exception
      Class_Varius.lorlefen_message5(Me.Name, "Σφάλμα κατά τον εντοπισμό του σημείου στο Χάρτη Κτηματολογίου. Παρακαλώ δοκιμάστε ξανά", "")
      Exit Sub
    End Try
  End Sub

  ''' <summary>
  ''' The only check is that the code is exactly 12 characters long. Its content and format are left
  ''' to GoToKaekAsync to accept or reject.
  ''' </summary>
  Private Async Sub Btn_goToKaek_Click(sender As Object, e As EventArgs) Handles Btn_goToKaek.Click
    Dim kaek As String
    kaek = TB_KAEK.Text
    If kaek.Length <> 12 Then
      Class_Varius.lorlefen_message5(Me.Name, "Διόρθωσε τον ΚΑΕΚ (οι αποδεκτές τιμές πρέπει να περιλαμβάνουν 12 χαρακτήρες (να περιλαμβάνουν και τα δύο σύμβολα παύλας με το .Net Rectangle Selection Library (github.com)", "")
      Exit Sub
    End If
    Try
      ' Both a False result and an exception give the same parcel-not-found message.
      Dim success As Boolean = Await Class_XartesKtimatologiou_NEW.GoToKaekAsync(Me.WebView21, kaek)
      If Not success Then
        Class_Varius.lorlefen_message5(Me.Name, "Ο εντοπισμός του ΚΑΕΚ απέτυχε ή δεν εντοπίστηκε καθόλου. Δοκιμάστε ξανά αφού επαληθεύσετε τα στοιχεία σας πάνω στο χάρτη ΤοπογραφικωνΔιαγραμμάτων", "")
        Exit Sub
      End If
    Catch ex As Exception
      Class_Varius.lorlefen_message5(Me.Name, "Ο εντοπισμός του ΚΑΕΚ απέτυχε ή δεν εντοπίστηκε καθόλου. Δοκιμάστε ξανά αφού επαληθεύσετε τα στοιχεία σας πάνω στο χάρτη ΤοπογραφικωνΔιαγραμμάτων", "")
      Exit Sub
    End Try

  End Sub

  ''' <summary>
  ''' Gets one point from CAD and centres the map on it, applying the same ranges as manual entry.
  ''' </summary>
  Private Async Sub Btn_SelectPoint_Click(sender As Object, e As EventArgs) Handles Btn_SelectPoint.Click
    ' Clearing the pending tool first keeps NavigationCompleted from triggering this handler
    ' again.
    Module_Globals.SelectedTool = Module_Globals.ToolKind.None
    ' The cloned culture uses "." for grouping and "," for decimals and is assigned to the UI
    ' thread without being restored. It therefore affects every later culture-sensitive parse or
    ' format on that thread, including the CDbl calls in Btn_goToPoint_Click.
    Dim ci As Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture.Clone()
    ci.NumberFormat.NumberGroupSeparator = "."
    ci.NumberFormat.NumberDecimalSeparator = ","
    Threading.Thread.CurrentThread.CurrentCulture = ci
    Threading.Thread.CurrentThread.CurrentUICulture = ci

    Dim result_lisp As Boolean
    ' If connect2Cad reports no connection, the handler shows a message and stops before the form
    ' is minimised.
    result_lisp = CBool(cadCommands.connect2Cad())

    If result_lisp = False Then
      Class_Varius.lorlefen_message3(Module_Globals.NoCadConnectionMessage, "")
      Me.Show()
      Exit Sub
    End If

    ' The DontShowGoToCad setting only suppresses the instructions dialog. The CAD steps below run
    ' either way.
    If My.Settings.DontShowGoToCad = False Then
      Class_Varius.lorlefen_message5(Me.Name, "Μετάβαση στο CAD για Επιλογή Χ,Υ (Σημείου)", "Σε περίπτωση που το CAD έχει ανοίξει περισσότερα από ένα αρχεία, επιλέξτε στο παράθυρο του CAD το ενεργό αρχείο που θέλετε να επεξεργαστείτε, και περιμένετε 5 δευτερόλεπτα ώστε να γίνει πλήρης ανάγνωση του σχεδίου." & Module_Globals.cadVer & vbCrLf & "Επόμενα, κάντε κλικ στην περιοχή χαρτογράφησης και τοποθετήστε τον κέρσορα στο σημείο/αρχή που θέλετε να αντιγράψετε. Πιέστε το Αριστερό Πλήκτρο του Ποντικιού!")
    End If

    Try
      ' The form is minimised so the CAD window can take the pick. Every exit path below restores
      ' it.
      Me.WindowState = FormWindowState.Minimized  ' Ελαχιστοποιώ την παρούσα Φόρμα. 
      Dim point_coords(2) As Double
      ' Thread.Sleep blocks the UI thread for timeWaitOrderExecute before and after the CAD call,
      ' so the form does not repaint during these pauses.
      Threading.Thread.Sleep(Module_Globals.timeWaitOrderExecute) ' Add a small delay to ensure stability
      Try
        ' Index 0 of the returned array holds X and index 1 holds Y. An exception here, such as a
        ' cancelled pick, is reported as a return to the program.
        point_coords = cadCommands.GetPoint("Επιλέξτε σημείο: ")  ' <---- Επιλογή ενός σημείου από το τρέχον αρχείο του CAD
      Catch ex As Exception
        Class_Varius.lorlefen_message5(Me.Name, "CAD -> Επιστροφή στο Lorlefen", "Ακύρωση")

        ' This restore sequence recurs on every exit path. Setting TopMost to True and then False
        ' lifts the window above CAD without leaving it always on top.
        Me.Show()
        Me.WindowState = FormWindowState.Maximized
        Me.BringToFront()
        Me.Focus()
        Me.Activate()
        Me.TopMost = True
        Me.TopMost = False

        Exit Sub

      End Try

      Threading.Thread.Sleep(Module_Globals.timeWaitOrderExecute) ' Add a small delay to ensure stability
      Dim x As Double = point_coords(0)
      Dim y As Double = point_coords(1)
      ' εγσα: 80000 < χ < 1050000
      If x < 80000 Or x > 1050000 Then
        ' The X and Y checks are the same as in Btn_goToPoint_Click, so a pick outside them never
        ' reaches the map.
        Class_Varius.lorlefen_message5(Me.Name, "Διόρθωσε τη Χ συντεταγμένη", "Οι αποδεκτές τιμές βρίσκονται μεταξύ 80000 και 1050000 με εξαίρεση τους ΒΡΑΧΩΔΕΙΣ ΧΑΡΤΕΣ (Θ.Β.) για αυτούς τα όρια είναι 30.000 με 400.000" & vbCrLf & "Δοκιμάστε ξανά αργότερα!")

        Me.Show()
        Me.WindowState = FormWindowState.Maximized
        Me.BringToFront()
        Me.Focus()
        Me.Activate()
        Me.TopMost = True
        Me.TopMost = False
        Exit Sub

      Else
        If y < 3760000 Or y > 4660000 Then
          Class_Varius.lorlefen_message5(Me.Name, "Διόρθωσε τη Υ συντεταγμένη", "Οι αποδεκτές τιμές βρίσκονται μεταξύ 3760000 και 4660000 με το .Net Rectangle Selection Library (github.com)" & vbCrLf & "Δοκιμάστε ξανά αργότερα!")

          Me.Show()
          Me.WindowState = FormWindowState.Maximized
          Me.BringToFront()
          Me.Focus()
          Me.Activate()
          Me.TopMost = True
          Me.TopMost = False

          Exit Sub
        End If
      End If
      Try

        ' The await resumes on the UI thread, so the form calls that follow are made on that
        ' thread.
        Dim success As Boolean = Await Class_XartesKtimatologiou_NEW.GoToPointAsync(Me.WebView21, x, y, 5000)
        If Not success Then
          Class_Varius.lorlefen_message5(Me.Name, "Σφάλμα κατά τον εντοπισμό του σημείου στο Χάρτη Κτηματολογίου", "Δοκιμάστε ξανά αργότερα!")

          Me.Show()
          Me.WindowState = FormWindowState.Maximized
          Me.BringToFront()
          Me.Focus()
          Me.Activate()
          Me.TopMost = True
          Me.TopMost = False

          Exit Sub
        End If
      Catch ex As Exception
        ' After this message, execution falls through to the common restore below, so the window
        ' is restored twice on this path.
        Class_Varius.lorlefen_message5(Me.Name, "Σφάλμα κατά τον εντοπισμό του σημείου στο Χάρτη Κτηματολογίου", "Δοκιμάστε ξανά αργότερα!")

        Me.Show()
        Me.WindowState = FormWindowState.Maximized
        Me.BringToFront()
        Me.Focus()
        Me.Activate()
        Me.TopMost = True
        Me.TopMost = False
      End Try

      Me.Show()
      Me.WindowState = FormWindowState.Maximized
      Me.BringToFront()
      Me.Focus()
      Me.Activate()
      Me.TopMost = True
      Me.TopMost = False

    Catch ex As Exception
      Class_Varius.lorlefen_message5(Me.Name, "Σφάλμα κατά την επιλογή σημείου στο CAD", "Δοκιμάστε ξανά αργότερα!")

      Me.Show()
      Me.WindowState = FormWindowState.Maximized
      Me.BringToFront()
      Me.Focus()
      Me.Activate()
      Me.TopMost = True
      Me.TopMost = False
    End Try

  End Sub

  ''' <summary>
  ''' Takes a polyline's vertex coordinates from CAD and draws them on the map. On a failed
  ''' connection it skips the work through the Else branch instead of exiting early.
  ''' </summary>
  Private Async Sub Btn_SelectPolygon_Click(sender As Object, e As EventArgs) Handles Btn_SelectPolygon.Click
    Module_Globals.SelectedTool = Module_Globals.ToolKind.None

    Dim ci As Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture.Clone()
    ci.NumberFormat.NumberGroupSeparator = "."
    ci.NumberFormat.NumberDecimalSeparator = ","
    Threading.Thread.CurrentThread.CurrentCulture = ci
    Threading.Thread.CurrentThread.CurrentUICulture = ci

    Dim result_lisp As Boolean
    result_lisp = CBool(cadCommands.connect2Cad())

    If result_lisp = False Then
      Module_Globals.ShowMessage(Module_Globals.NoCadConnectionMessage, "")
      Me.Show()
    Else
      Try
        If My.Settings.DontShowGoToCad = False Then
          Class_Varius.lorlefen_message5(Me.Name, "Μετάβαση στο CAD για Επιλογή Πολυγώνου (Μια ενεργή γραμμή Πολυγωνου)", "Σε περίπτωση που το CAD έχει ανοίξει περισσότερα από ένα αρχεία, επιλέξτε στο παράθυρο του CAD το ενεργό αρχείο που θέλετε να επεξεργαστείτε, και περιμένετε 5 δευτερόλεπτα ώστε να γίνει πλήρης ανάγνωση του σχεδίου." & Module_Globals.cadVer & vbCrLf & "Επόμενα, κάντε κλικ στην περιοχή χαρτογράφησης και τοποθετήστε τον κέρσορα στα όρια πολυγώνου που θέλετε να αντιγράψετε. Πιέστε το Αριστερό Πλήκτρο του Ποντικιού!")
        End If

        Me.WindowState = FormWindowState.Minimized  ' Ελαχιστοποιώ την παρούσα Φόρμα. 
        Dim polyline_type As String = ""
        Dim polygon_coords() As Double
        ' Pauses for a fixed 500 ms here, where the other handlers use
        ' Module_Globals.timeWaitOrderExecute.
        Threading.Thread.Sleep(500)
        Try
          ' The coordinates and the status string come back through the arguments. polyline_type
          ' keeps its starting value "" unless the call sets it.
          cadCommands.getCoordinatesFromLwPolyline(polygon_coords, polyline_type, "Επιλέξτε πολύγραμμη: ")
        Catch ex As Exception
          Class_Varius.lorlefen_message5(Me.Name, "Σφάλμα κατά την επιλογή πολυγώνου στο CAD", "Δοκιμάστε ξανά αργότερα!")

          Me.Show()
          Me.WindowState = FormWindowState.Maximized
          Me.BringToFront()
          Me.Focus()
          Me.Activate()
          Me.TopMost = True
          Me.TopMost = False

          Exit Sub
        End Try

        Threading.Thread.Sleep(Module_Globals.timeWaitOrderExecute) ' Add a small delay to ensure stability

        ' Three status values end the handler: "" for no pick, "Cancel" and "NotAPolyline". Any
        ' other value is treated as a valid polyline.
        If polyline_type = "" Then
          Class_Varius.lorlefen_message5(Me.Name, "Δεν επιλέχθηκε πολύγωνο στο CAD", "Δοκιμάστε ξανά αργότερα!")

          Me.Show()
          Me.WindowState = FormWindowState.Maximized
          Me.BringToFront()
          Me.Focus()
          Me.Activate()
          Me.TopMost = True
          Me.TopMost = False

          Exit Sub
        End If
        If polyline_type = "Cancel" Then
          Class_Varius.lorlefen_message5(Me.Name, "Η επιλογή πολυγώνου ακυρώθηκε", "Δοκιμάστε ξανά αργότερα!")

          Me.Show()
          Me.WindowState = FormWindowState.Maximized
          Me.BringToFront()
          Me.Focus()
          Me.Activate()
          Me.TopMost = True
          Me.TopMost = False

          Exit Sub
        End If
        If polyline_type = "NotAPolyline" Then
          Class_Varius.lorlefen_message5(Me.Name, "Το στοιχείο που επιλέξατε δεν είναι πολύγραμμη", "Δοκιμάστε ξανά αργότερα!")

          Me.Show()
          Me.WindowState = FormWindowState.Maximized
          Me.BringToFront()
          Me.Focus()
          Me.Activate()
          Me.TopMost = True
          Me.TopMost = False

          Exit Sub
        End If

        Try
          ' Called synchronously, not awaited, with 0.2 as the last argument. Only exceptions
          ' raised during the call itself reach this Catch.
          Class_XartesKtimatologiou_NEW.DrawPolylineToKtimaMap(Me.WebView21, polygon_coords, 0.2)
        Catch ex As Exception
          Class_Varius.lorlefen_message5(Me.Name, "Σφάλμα κατά την εμφάνιση του πολυγώνου στο Χάρτη Κτηματολογίου", "Δοκιμάστε ξανά αργότερα!")

          Me.Show()
          Me.WindowState = FormWindowState.Maximized
          Me.BringToFront()
          Me.Focus()
          Me.Activate()
          Me.TopMost = True
          Me.TopMost = False

          Exit Sub
        End Try

        Me.Show()
        Me.WindowState = FormWindowState.Maximized
        Me.BringToFront()
        Me.Focus()
        Me.Activate()
        Me.TopMost = True
        Me.TopMost = False

      Catch ex As Exception
        Class_Varius.lorlefen_message5(Me.Name, "Σφάλμα κατά την επιλογή πολυγώνου", "Δοκιμάστε ξανά αργότερα!")

        Me.Show()
        Me.WindowState = FormWindowState.Maximized
        Me.BringToFront()
        Me.Focus()
        Me.Activate()
        Me.TopMost = True
        Me.TopMost = False
      End Try
    End If

  End Sub

  ''' <summary>
  ''' Takes two opposite corners from CAD and shows that rectangle on the map.
  ''' </summary>
  Private Async Sub Btn_SelectArea_Click(sender As Object, e As EventArgs) Handles Btn_SelectArea.Click
    Module_Globals.SelectedTool = Module_Globals.ToolKind.None

    Dim ci As Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture.Clone()
    ci.NumberFormat.NumberGroupSeparator = "."
    ci.NumberFormat.NumberDecimalSeparator = ","
    Threading.Thread.CurrentThread.CurrentCulture = ci
    Threading.Thread.CurrentThread.CurrentUICulture = ci

    Dim result_lisp As Boolean
    result_lisp = CBool(cadCommands.connect2Cad())

    If result_lisp = False Then
      Module_Globals.ShowMessage(Module_Globals.NoCadConnectionMessage, "")
      Me.Show()
      Exit Sub
    End If

    Try
      If My.Settings.DontShowGoToCad = False Then
        Class_Varius.lorlefen_message5(Me.Name, "Μετάβαση στο CAD για Επιλογή Περιοχής", "Επιλέξτε στο παράθυρο του CAD το ενεργό αρχείο. " & Module_Globals.cadVer & vbCrLf & "Ορίστε με το ποντίκι δύο απέναντι γωνίες της περιοχής.")
      End If

      Me.WindowState = FormWindowState.Minimized  ' Ελαχιστοποιώ την παρούσα Φόρμα. 
      Dim gs2wg_converter As New gs2wg.Class1()

      Try
        Threading.Thread.Sleep(Module_Globals.timeWaitOrderExecute) ' Add a small delay to ensure stability
        ' The corners are stored in Module_Globals.AreaPoint1 and AreaPoint2, so other code
        ' reading those fields sees the latest area. GetCorner also receives the first corner.
        Module_Globals.AreaPoint1 = cadCommands.GetPoint("Επιλέξτε την πρώτη γωνία: ")
        Threading.Thread.Sleep(Module_Globals.timeWaitOrderExecute)
        Module_Globals.AreaPoint2 = cadCommands.GetCorner(Module_Globals.AreaPoint1, "Επιλέξτε την απέναντι γωνία: ")
        Threading.Thread.Sleep(Module_Globals.timeWaitOrderExecute)
      Catch ex As Exception
        Class_Varius.lorlefen_message5(Me.Name, "Σφάλμα κατά την επιλογή περιοχής στο CAD: ", "Δοκιμάστε ξανά αργότερα!")

        Me.Show()
        Me.WindowState = FormWindowState.Maximized
        Me.BringToFront()
        Me.Focus()
        Me.Activate()
        Me.TopMost = True
        Me.TopMost = False

        Exit Sub
      End Try

      Dim x1, y1, x2, y2 As Double

      Dim listx As New ArrayList
      Dim listy As New ArrayList

      x1 = Module_Globals.AreaPoint1(0)
      y1 = Module_Globals.AreaPoint1(1)

      x2 = Module_Globals.AreaPoint2(0)
      y2 = Module_Globals.AreaPoint2(1)

      ' Each of the four coordinates is checked on its own, and any one out of range aborts. The
      ' corners may come in any order, since x1 is never compared with x2 or y1 with y2.
      If x1 < 80000 Or x1 > 1050000 Then
        Class_Varius.lorlefen_message5(Me.Name, "Διόρθωσε τα δεδομένα λήψης της Μεικτής Περιοχής:" & vbNewLine & "οι αποδεκτές τιμές συντεταγμένων χ βρίσκονται μεταξύ 80000 και 1050000 με το .Net Rectangle Selection Library (github.com)" & vbNewLine, "Δοκιμάστε ξανά αργότερα!")
        Me.Show()
        Me.WindowState = FormWindowState.Maximized
        Me.BringToFront()
        Me.Focus()
        Me.Activate()
        Me.TopMost = True
        Me.TopMost = False

        Exit Sub
      End If
      If x2 < 80000 Or x2 > 1050000 Then
        Class_Varius.lorlefen_message5(Me.Name, "Διόρθωσε τα δεδομένα λήψης της Μεικτής Περιοχής:" & vbNewLine & "οι αποδεκτές τιμές συντεταγμένων χ βρίσκονται μεταξύ 80000 και 1050000 με το .Net Rectangle Selection Library (github.com)" & vbNewLine, "Δοκιμάστε ξανά αργότερα!")
        Me.Show()
        Me.WindowState = FormWindowState.Maximized
        Me.BringToFront()
        Me.Focus()
        Me.Activate()
        Me.TopMost = True
        Me.TopMost = False

        Exit Sub
      End If

      If y1 < 3760000 Or y1 > 4660000 Then
        Class_Varius.lorlefen_message5(Me.Name, "Διόρθωσε τα δεδομένα λήψης της Μεικτής Περιοχής: " & vbNewLine & "οι αποδεκτές τιμές βρίσκονται μεταξύ 3760000 και 4660000 με το .Net Rectangle Selection Library (github.com)" & vbNewLine, "Δοκιμάστε ξανά αργότερα!")
        Me.Show()
        Me.WindowState = FormWindowState.Maximized
        Me.BringToFront()
        Me.Focus()
        Me.Activate()
        Me.TopMost = True
        Me.TopMost = False

        Exit Sub

      End If
      If y2 < 3760000 Or y2 > 4660000 Then
        Class_Varius.lorlefen_message5(Me.Name, "Διόρθωσε τα δεδομένα λήψης της Μεικτής Περιοχής: " & vbNewLine & "οι αποδεκτές τιμές βρίσκονται μεταξύ 3760000 και 4660000 με το .Net Rectangle Selection Library (github.com)" & vbNewLine, "Δοκιμάστε ξανά αργότερα!")
        Me.Show()
        Me.WindowState = FormWindowState.Maximized
        Me.BringToFront()
        Me.Focus()
        Me.Activate()
        Me.TopMost = True
        Me.TopMost = False

        Exit Sub
      End If

      ' GoToAreaAsync returns nothing that is checked. Its exceptions go to the outer Catch and
      ' its message.
      Await Class_XartesKtimatologiou_NEW.GoToAreaAsync(Me.WebView21, x1, y1, x2, y2)

      Me.Show()
      Me.WindowState = FormWindowState.Maximized
      Me.BringToFront()
      Me.Focus()
      Me.Activate()
      Me.TopMost = True
      Me.TopMost = False

    Catch ex As Exception
      Class_Varius.lorlefen_message5(Me.Name, "Σφάλμα: Δεν είναι δυνατή η εμφάνιση της περιοχής στο χάρτη ΤΕ (έλεγξε το σχέδιο ως προς τα πολύ μεγάλα ή πολύ μικρά μεγέθη) " & vbNewLine, "Δοκιμάστε ξανά αργότερα!")

      Me.Show()
      Me.WindowState = FormWindowState.Maximized
      Me.BringToFront()
      Me.Focus()
      Me.Activate()
      Me.TopMost = True
      Me.TopMost = False
    End Try

  End Sub

  ''' <summary>
  ''' Polls the map for the selected parcel. Item1 tells whether there is a usable selection, and
  ''' Item2 holds the KAEK and the EGSA points.
  ''' </summary>
  Private Async Sub TimerCheckKtimaMapSelectedPoly2_Tick(sender As Object, e As EventArgs) Handles TimerCheckKtimaMapSelectedPoly2.Tick

    Dim result = Await Class_XartesKtimatologiou_NEW.getSelectedPolyKtimaCoordinates(Me.WebView21)

    If result.Item1 Then
      ' Success: Process KtimaMap polygon
      Dim sb As New StringBuilder()
      sb.AppendLine("ΚΑΕΚ: " & result.Item2.kaek)

      Dim index As Integer = 0
      For Each p As Class_DxfToCad.EgsaPoint In result.Item2.points_egsa
        ' The invariant culture keeps "." as the decimal mark, whatever culture the tool handlers
        ' set on this thread.
        Dim x As String = p.x.ToString("F3", Globalization.CultureInfo.InvariantCulture)
        Dim y As String = p.y.ToString("F3", Globalization.CultureInfo.InvariantCulture)
        ' Example: index 0 with x = 480123.4567 and y = 4212345 becomes "  0" & " " & "
        ' 480123.457" & "," & " 4212345.000". The index is padded to 3 characters and each
        ' coordinate to 12.
        Dim line As String = index.ToString.PadLeft(3) & " " & x.PadLeft(12) & "," & y.PadLeft(12)
        sb.AppendLine(line)
        index += 1
      Next

      Dim formattedText As String = sb.ToString().TrimEnd()
      Dim currentText As String = TB_SelectedPolyCoords.Text.TrimEnd()
      ' When nothing has changed, the textbox is not rewritten, so its scroll position and
      ' selection survive every tick and the buttons keep their state.
      If currentText = formattedText Then Exit Sub
      TB_SelectedPolyCoords.Text = formattedText

      Btn_InsertToCad.Enabled = True
      Btn_SaveDxf.Enabled = True
    Else
      ' Nothing selected or not enough points
      TB_SelectedPolyCoords.Text = ""
      ' With no selection, Insert to CAD and Save DXF stay disabled, so those handlers normally
      ' start with a parcel selected. They read it again anyway.
      Btn_InsertToCad.Enabled = False
      Btn_SaveDxf.Enabled = False
    End If

  End Sub

  ''' <summary>
  ''' Saves a PNG of the visible map and a text file with its bounds, then opens or focuses the crop
  ''' form.
  ''' </summary>
  Private Async Sub Btn_CaptureMap_Click(sender As Object, e As EventArgs) Handles Btn_CaptureMap.Click
    Try
      Dim localAppData As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
      Dim captureFolder As String = Path.Combine(localAppData, "KtimaMapCaptures")
      If Not Directory.Exists(captureFolder) Then Directory.CreateDirectory(captureFolder)
      ' The timestamp has one-second resolution, so two captures in the same second produce the
      ' same pair of file names.
      Dim timestamp As String = DateTime.Now.ToString("yyyyMMdd_HHmmss")
      Dim imageFile As String = Path.Combine(captureFolder, String.Format("ktima_map_{0}.png", timestamp))
      Dim imageFile2 As String = Path.Combine(captureFolder, String.Format("ktima_map_{0}_bounds.txt", timestamp))

      ' Capture KtimaMap image and bounds
      Dim success As Boolean = Await Class_XartesKtimatologiou_NEW.CaptureKtimaMapBoundsImageAsync(Me.WebView21, imageFile)
      If success = False Then
        Class_Varius.lorlefen_message5(Me.Name, "Σφάλμα κατά τη λήψη της εικόνας του Χάρτη Κτηματολογίου.", "Δοκιμάστε ξανά αργότερα!")
        Exit Sub
      End If

      ' The bounds file is only requested after the image has succeeded. A failure stops before
      ' any crop form is shown.
      Dim success2 As Boolean = Await Class_XartesKtimatologiou_NEW.CaptureKtimaMapBoundsCoordsAsync(Me.WebView21, imageFile2)
      If success2 = False Then
        Class_Varius.lorlefen_message5(Me.Name, "Σφάλμα κατά τη λήψη του txt αρχείου του Χάρτη Κτηματολογίου.", "Δοκιμάστε ξανά αργότερα!")
        Exit Sub
      End If

      Dim myChildFormName As String = "form_KtimaMapCrop2"

      ' Open forms are matched by Name, ignoring case. A crop form that is already open is only
      ' brought forward, and the new image path is not passed to it.
      Dim targetForm As Form = System.Windows.Forms.Application.OpenForms().OfType(Of Form).FirstOrDefault(Function(f) String.Equals(f.Name, myChildFormName, StringComparison.OrdinalIgnoreCase))
      If targetForm Is Nothing Then

        Dim form_KtimaMapCrop As New form_KtimaMapCrop2(imageFile)
        form_KtimaMapCrop.ImagePath = imageFile
        form_KtimaMapCrop.Show()

      Else
        targetForm.WindowState = FormWindowState.Maximized
        targetForm.Show()
        targetForm.BringToFront()
        targetForm.TopMost = True
        targetForm.TopMost = False
        targetForm.Activate()
        targetForm.Focus()
      End If

    Catch ex As Exception
      Class_Varius.lorlefen_message5(Me.Name, "Σφάλμα κατά τη λήψη δεδομένων από το Χάρτη Κτηματολογίου.", "Δοκιμάστε ξανά αργότερα!")
    End Try

  End Sub

  ''' <summary>
  ''' Writes the currently selected map parcel to a DXF file chosen by the user.
  ''' </summary>
  Private Async Sub Btn_SaveDxf_Click(sender As Object, e As EventArgs) Handles Btn_SaveDxf.Click
    ' With DialogResult set to None, clicking this button does not close the form when the form is
    ' shown modally.
    Btn_SaveDxf.DialogResult = Windows.Forms.DialogResult.None
    Try
      Dim defaultFileName As String = "ktima"
      Using saveDialog As New SaveFileDialog() With {
          .Filter = "DXF files (*.dxf)|*.dxf",
          .Title = "Αποθήκευση DXF ως",
          .FileName = defaultFileName,
          .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments),
          .AddExtension = True,
          .OverwritePrompt = True}

        If saveDialog.ShowDialog(Me) = DialogResult.OK Then
          ' Polling is paused while the selection is read and written. The Finally block restarts
          ' it on every path, including a cancelled dialog and the Exit Sub inside the Try.
          TimerCheckKtimaMapSelectedPoly2.Stop()

          ' Call the async method to get the selected KtimaMap polygon coordinates
          Dim result = Await Class_XartesKtimatologiou_NEW.getSelectedPolyKtimaCoordinates(Me.WebView21)

          If result.Item1 Then
            ' Success: KtimaMap polygon selected
            Dim kaekText As String = If(String.IsNullOrEmpty(result.Item2.kaek), "KTIMA", "_KAEK_" & result.Item2.kaek)
            ' ChangeExtension forces the .dxf extension. For example, "plan.txt" becomes
            ' "plan.dxf" and "ktima" becomes "ktima.dxf".
            Dim filePath As String = Path.ChangeExtension(saveDialog.FileName, ".dxf")
            If Not filePath.EndsWith(".dxf", StringComparison.OrdinalIgnoreCase) Then
              filePath = Path.Combine(Path.GetDirectoryName(saveDialog.FileName), kaekText & ".dxf")
            End If

            ' Writes the polygon together with its KAEK to filePath. False means no usable file
            ' was produced.
            Dim success As Boolean = Class_DxfToCad.DrawPolygonoKtimatologioyWithKAEK(result.Item2, filePath)
            If success = False Then
              Class_Varius.lorlefen_message5(Me.Name, "Σφάλμα κατά την αποθήκευση του DXF.", "Δοκιμάστε ξανά αργότερα!")
              Exit Sub
            End If

            Class_Varius.lorlefen_message5(Me.Name, "Δημιουργήθηκε DXF.", "Το αρχείο αποθηκεύτηκε επιτυχώς.")

          Else
            ' Nothing selected or not enough points
            Class_Varius.lorlefen_message5(Me.Name, "Δεν έχετε επιλέξει πολύγωνο από το Χάρτη Κτηματολογίου.", "Επιλέξτε πολύγωνο και δοκιμάστε ξανά.")
          End If
        End If
      End Using

    Catch ex As Exception
      Class_Varius.lorlefen_message5(Me.Name, "Σφάλμα κατά την αποθήκευση του DXF.", "Δοκιμάστε ξανά αργότερα!")
    Finally
      TimerCheckKtimaMapSelectedPoly2.Start()
    End Try

  End Sub

  ''' <summary>
  ''' Reads the selection from the map again instead of from the textbox, writes it to a DXF file,
  ''' loads that file into the open CAD drawing and zooms to it.
  ''' </summary>
  Private Async Sub Btn_InsertToCad_Click(sender As Object, e As EventArgs) Handles Btn_InsertToCad.Click
    ' Polling stops so the selection and the buttons cannot change while the blocking CAD steps
    ' run.
    TimerCheckKtimaMapSelectedPoly2.Stop()

    Dim result = Await Class_XartesKtimatologiou_NEW.getSelectedPolyKtimaCoordinates(Me.WebView21)
    If result.Item1 = False Then
      Class_Varius.lorlefen_message5(Me.Name, "Δεν έχετε επιλέξει πολύγωνο από το Χάρτη Κτηματολογίου.", "Επιλέξτε πολύγωνο και δοκιμάστε ξανά.")
      TimerCheckKtimaMapSelectedPoly2.Start()
    Else
      If result.Item1 = True Then
        Dim UseLispDraw2 As Boolean = CBool(cadCommands.connect2Cad())

        If UseLispDraw2 = False Then
          Module_Globals.ShowMessage(Module_Globals.NoCadConnectionMessage, "")
          Me.Show()
          Exit Sub
        End If

        Try
          ' The DXF goes to a path supplied by Class_Varius, and CAD then loads it from that path.
          Dim legacyFilePath As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()

          Dim success As Boolean = Class_DxfToCad.DrawPolygonoKtimatologioyWithKAEK(result.Item2, legacyFilePath)
          If success = False Then
            Class_Varius.lorlefen_message5(Me.Name, "Σφάλμα κατά το σχεδιασμό του αντιγράφου.", "Δοκιμάστε ξανά αργότερα!")
            TimerCheckKtimaMapSelectedPoly2.Start()
            Exit Sub
          End If

          ' The pause length comes from a user setting, giving the written file time to settle
          ' before CAD opens it.
          Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)

          Try
            cadCommands.LoadDxfTodWG_File(legacyFilePath)

          Catch ex As Exception

            Class_Varius.lorlefen_message5(Me.Name, "Σφάλμα κατά το σχεδιασμό του αντιγράφου/ων", "Δοκιμάστε ξανά αργότερα!")
            TimerCheckKtimaMapSelectedPoly2.Start()
            Exit Sub

          End Try

          Threading.Thread.Sleep(Module_Globals.timeWaitOrderExecute)

          Try
            ' A failed ZoomExtents is ignored, because the zoom window below replaces it.
            cadCommands.ZoomExtents()
          Catch ex As Exception
            ' do nothing
          End Try
          Class_Varius.lorlefen_message5(Me.Name, "Επυτυχής Σχεδιασμός αντιγράφου.", "Δοκιμάστε ξανά αργότερα!")

          Try
            ' Sorting X and Y separately puts each minimum first and each maximum last, giving the
            ' bounding box. Example: X values 480100 and 480150 with Y values 4212300 and 4212380
            ' give a window from (480090, 4212290, 0) to (480160, 4212390, 0), a margin of 10 on
            ' each side. An empty point list makes the index throw, and the empty Catch absorbs
            ' it.
            Dim ktima_egsa_list_of_x As New List(Of Double)
            Dim ktima_egsa_list_of_y As New List(Of Double)
            For Each daPoint As Class_DxfToCad.EgsaPoint In result.Item2.points_egsa
              ktima_egsa_list_of_x.Add(daPoint.x)
              ktima_egsa_list_of_y.Add(daPoint.y)
            Next
            ktima_egsa_list_of_x.Sort()
            ktima_egsa_list_of_y.Sort()
            Dim doubleArray1(2) As Double
            Dim doubleArray2(2) As Double
            doubleArray1(0) = ktima_egsa_list_of_x(0) - 10
            doubleArray1(1) = ktima_egsa_list_of_y(0) - 10
            doubleArray1(2) = 0

            doubleArray2(0) = ktima_egsa_list_of_x(ktima_egsa_list_of_x.Count - 1) + 10
            doubleArray2(1) = ktima_egsa_list_of_y(ktima_egsa_list_of_y.Count - 1) + 10
            doubleArray2(2) = 0

            Threading.Thread.Sleep(Module_Globals.timeWaitOrderExecute)
            cadCommands.zoomWindow(doubleArray1, doubleArray2)
            ' Waits five times the usual delay after the zoom, so the UI thread stays blocked for
            ' that whole period.
            Threading.Thread.Sleep(Module_Globals.timeWaitOrderExecute * 5)

          Catch ex As Exception
            ' do nothing 
          End Try

        Catch ex As Exception
          ' After this restart, execution continues to the Start below. Calling Start again on a
          ' running timer has no effect.
          Class_Varius.lorlefen_message5(Me.Name, "Σφάλμα κατά το σχεδιασμό του αντιγράφου/ων", "Δοκιμάστε ξανά αργότερα!")
          TimerCheckKtimaMapSelectedPoly2.Start()
        End Try

      End If
      ' Restarts polling after a successful insert and after failures caught by the outer Catch.
      TimerCheckKtimaMapSelectedPoly2.Start()
    End If
  End Sub

End Class
