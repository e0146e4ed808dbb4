' Connects a WebView2 map page with the open CAD drawing in both directions. The select buttons
' minimise the form, read a point, a two-corner area or a polygon from Globals.AutoCad_Document,
' check the EGSA87 ranges, and then move or draw on the map through WebView21 extension calls or
' an injected script. The reverse path starts in popup windows whose pages post JSON messages.
' CoreWebView2_WebMessageReceived decodes the base64 payload, parses numbered x/y points into
' currentKtimaPolygon, and then either inserts a generated DXF into the drawing or saves it where
' the user chooses. Load creates _webView2Env, which popups reuse, and Load and the three select
' handlers switch the thread culture to point decimals before any numbers are read.
Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports gs2wg
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms

Public Class Form_xartisKtimatologiou_Theasi
    ' ------------------ WebView2 πεδία ------------------
    Private _userDataFolder As String
    ''' <summary>
    ''' Created in Load from _userDataFolder and reused for each popup WebView2, so the main view
    ''' and every popup share one user data folder and browser profile.
    ''' </summary>
    Private _webView2Env As CoreWebView2Environment
    Private LocationCode As Boolean = False
    ''' <summary>
    ''' Holds the polygon from the most recent usable web message. Each message that yields at least
    ''' three points replaces it. The polyline branch keeps and exports the previous value when a
    ''' new message cannot be decoded or parsed.
    ''' </summary>
    Dim currentKtimaPolygon As Class_DxfToCad.ktima_polygon = New Class_DxfToCad.ktima_polygon()

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Runs once when the form opens. The culture change comes first so that later text-to-number
    ''' conversions on this UI thread use a point as the decimal separator. The WebView2 steps must
    ''' run in order, because CoreWebView2 exists only after EnsureCoreWebView2Async completes, and
    ''' the popup handler can be attached only after that.
    ''' </summary>
    Private Async Sub Form_xartisKtimatologiou_Theasi_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Έλεγχος Locale (Ελληνικός vs Άγγλικός)
        Dim myCultureInfo2 As CultureInfo
        ' CurrentCulture may be read-only, so a clone is edited and installed. With '.' as the
        ' decimal separator and ',' for grouping, the text 1,234.5 converts to 1234.5 on this
        ' thread whatever the system locale.
        myCultureInfo2 = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        myCultureInfo2.NumberFormat.NumberGroupSeparator = ","
        myCultureInfo2.NumberFormat.NumberDecimalSeparator = "."
        Thread.CurrentThread.CurrentCulture = myCultureInfo2
        Thread.CurrentThread.CurrentUICulture = myCultureInfo2

        ' CreateAsync creates the data folder when it is missing. Navigation is started through
        ' Source only after initialisation, and WebView21_NavigationCompleted later enables the
        ' map buttons.
        Try
            ' Φάκελος για CoreWebView2 UserData
            _userDataFolder = Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                "lorlefen",
                "WebView2_Ktimatologikos_PeriagrafimatTheasiPinaka")

            ' Ορισμός Environment (δημιουργεί φακέλους αν χρειάζεται)
            _webView2Env = Await CoreWebView2Environment.CreateAsync(userDataFolder:=_userDataFolder)

            ' Σύνδεση του ελέγχου με το Environment
            Await WebView21.EnsureCoreWebView2Async(_webView2Env)

            ' Φόρτωση της σελίδας
            WebView21.Source = New Uri("file:///F:/AutoCad_DxfToCAdFiles_C-C++_Vb/lorlefen_5/Dye_Di-Math/lorlefen/EpilisiPinaka/KTEMATOLOGIKOS_PERIGRAFIMATOS_THESIS.html")

            ' Υποστήριξη popups
            AddHandler WebView21.CoreWebView2.NewWindowRequested, AddressOf CoreWebView2_NewWindowRequested
        Catch ex As Exception
            ' Any failure while creating the environment, initialising the control or navigating
            ' ends with a message and the form closing, since none of the map buttons can work
            ' without a CoreWebView2.
            MessageBox.Show("Σφάλμα αρχικοποίησης WebView2:" & vbCrLf & ex.Message, "σφαλμα", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try
    End Sub

    ' ------------------ Popup support ------------------
    Private Async Sub CoreWebView2_NewWindowRequested(sender As Object, e As CoreWebView2NewWindowRequestedEventArgs)
        ' The deferral keeps WebView2 from acting on the event until Complete is called, which
        ' lets the handler await the popup's initialisation and still assign NewWindow. Finally
        ' completes it even when setup throws, otherwise the request would stay pending.
        Dim deferral = e.GetDeferral()
        Try
            ' Handled together with the NewWindow assignment below opens the page inside this
            ' application's own form instead of a default browser window.
            e.Handled = True

            Dim popupForm As Form = New Form() With {
                .Text = "External Window",
                .FormBorderStyle = FormBorderStyle.SizableToolWindow,
                .MinimumSize = New Size(500, 400)
            }

            ' WindowFeatures carry the position and size the page asked for in window.open.
            ' Requested sizes are raised to the 500 by 400 minimum, so a request of 300 by 600
            ' gives a 500 by 600 window. Without a position, the popup is centred on this form.
            Dim features As CoreWebView2WindowFeatures = e.WindowFeatures
            If features IsNot Nothing Then
                If features.HasPosition Then
                    popupForm.StartPosition = FormStartPosition.Manual
                    popupForm.Location = New Point(CInt(features.Left), CInt(features.Top))
                Else
                    popupForm.StartPosition = FormStartPosition.CenterParent
                End If

                If features.HasSize Then
                    popupForm.Size = New Size(Math.Max(500, CInt(features.Width)), Math.Max(400, CInt(features.Height)))
                End If
            Else
                popupForm.StartPosition = FormStartPosition.CenterParent
            End If

            Dim popupWebView As WebView2 = New WebView2() With {.Dock = DockStyle.Fill}
            popupForm.Controls.Add(popupWebView)

            ' Περιμένουμε να είναι έτοιμο το Environment
            If _webView2Env Is Nothing Then
                ' Recreated from the same data folder if the shared environment is still Nothing,
                ' so the popup never ends up in a different profile.
                _webView2Env = Await CoreWebView2Environment.CreateAsync(userDataFolder:=_userDataFolder)
            End If
            ' The popup's CoreWebView2 has to exist, and must not have navigated yet, before it is
            ' handed over as NewWindow. The opener's requested page then loads in it.
            Await popupWebView.EnsureCoreWebView2Async(_webView2Env)

            popupWebView.CoreWebView2.Settings.AreDefaultScriptDialogsEnabled = True
            popupWebView.CoreWebView2.Settings.AreDevToolsEnabled = True

            ' Το νέο CoreWebView2 χρησιμοποιείται ως NewWindow
            e.NewWindow = popupWebView.CoreWebView2

            ' Κλείσιμο του popup όταν ζητηθεί window.close()
            AddHandler popupWebView.CoreWebView2.WindowCloseRequested, Sub(_s As Object, _a As EventArgs) popupForm.Close()

            ' Μόλις φορτώσει η σελίδα εκτελείται το script της σελίδας
            AddHandler popupWebView.CoreWebView2.NavigationCompleted,
                Async Sub(_s2 As Object, args2 As CoreWebView2NavigationCompletedEventArgs)
                    ' Runs after each successful navigation of the popup. A script error is
                    ' swallowed so it cannot break the popup.
                    If args2.IsSuccess Then
                        Dim script As String = ""
                        Try
                            Await popupWebView.CoreWebView2.ExecuteScriptAsync(script)
                        Catch ex2 As Exception
                        End Try
                    End If
                End Sub

            ' Popup pages send their polygon payloads through this handler, which is the route
            ' from the map back to the drawing.
            AddHandler popupWebView.CoreWebView2.WebMessageReceived, AddressOf CoreWebView2_WebMessageReceived

            ' Shown as owned by this form, so it stays in front of it and closes together with it.
            popupForm.Show(Me)
        Catch ex As Exception
            MessageBox.Show("popup error: " & ex.Message, "error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            deferral.Complete()
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the action from marker text inside the raw JSON string. Exceptions are swallowed, so
    ''' a malformed message is simply ignored.
    ''' </summary>
    Private Sub CoreWebView2_WebMessageReceived(sender As Object, args As CoreWebView2WebMessageReceivedEventArgs)
        Try
            Dim json = args.WebMessageAsJson
            If String.IsNullOrEmpty(json) Then Return

            ' 1) Πολύγωνο
            If json.IndexOf("false_GreekGovToPolygona", StringComparison.OrdinalIgnoreCase) >= 0 AndAlso json.IndexOf("false_GreekGovToPolygonak", StringComparison.OrdinalIgnoreCase) < 0 Then
                ' In the polygon branch, a payload that fails to decode, or that yields fewer than
                ' three points, is dropped and leaves currentKtimaPolygon as it was.
                Dim decoded = DecodeBase64FromJson(json)
                If String.IsNullOrEmpty(decoded) Then Return

                Dim points As List(Of Class_DxfToCad.EgsaPoint) = ParseEgsaPoints_From_kjsn_file(decoded)
                If points Is Nothing OrElse points.Count < 3 Then Return
                Dim kaek As String = ""

                ' The KAEK is taken from the text box at the moment the message arrives. Any error
                ' while reading it leaves the KAEK empty rather than aborting the import.
                Try
                    If TB_KAEK IsNot Nothing Then kaek = TB_KAEK.Text.Trim()
                Catch
                End Try

                ' Only the EGSA points are filled in. The WGS84 list starts empty and help is a
                ' fixed text.
                currentKtimaPolygon = New Class_DxfToCad.ktima_polygon() With {.kaek = kaek, .points_egsa = points, .points_wgs84 = New List(Of Class_DxfToCad.WGS84Point)(), .help = "kaek=kaek forexample 1234567890, points_egsa=List(Of Class_DxfToCad.EgsaPoint)(),points_wgs84=List(Of 0Class_DxfToCad.WGS84Point)()"}
                ' Εισαγωγή στο AutoCAD (στο UI thread)
                Dim uiAction As Action = Sub()
                                             Try
                                                 importKtimaPolyToCad(currentKtimaPolygon)
                                             Catch ex As Exception
                                                 MessageBox.Show(Me, "Σφάλμα εισαγωγής πολυγώνου στο AutoCAD: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                             End Try
                                         End Sub

                ' Runs the CAD import on the UI thread: it is posted with BeginInvoke when called
                ' from another thread and run inline otherwise. The action reads the field when it
                ' executes, not at the moment of the assignment above.
                If Me.IsHandleCreated AndAlso Me.InvokeRequired Then
                    Me.BeginInvoke(uiAction)
                Else
                    uiAction()
                End If

                ' 2) Πολυγωνική (polyline)
            ElseIf json.IndexOf("false_GreekGovToPolygonak", StringComparison.OrdinalIgnoreCase) >= 0 Then
                Dim decoded = DecodeBase64FromJson(json)
                Dim uiAction As Action
                If Not String.IsNullOrEmpty(decoded) Then
                    Dim geom As List(Of Class_DxfToCad.EgsaPoint) = ParseEgsaPoints_From_kjsn_file(decoded)
                    If geom IsNot Nothing AndAlso Not geom.Count < 3 Then
                        Dim kaek As String = ""

                        Try
                            If TB_KAEK IsNot Nothing Then kaek = TB_KAEK.Text.Trim()
                        Catch
                        End Try

                        currentKtimaPolygon = New Class_DxfToCad.ktima_polygon() With {.kaek = kaek, .points_egsa = geom, .points_wgs84 = New List(Of Class_DxfToCad.WGS84Point), .help = "kaek=kaek forexample 1234567890, points_egsa=List(Of Class_DxfToCad.EgsaPoint)(),points_wgs84=List(Of 0Class_DxfToCad.WGS84Point)()"}
                    End If
                End If
                ' Stops when no message so far has produced at least three points, such as a first
                ' message that fails to parse.
                If currentKtimaPolygon.points_egsa Is Nothing OrElse currentKtimaPolygon.points_egsa.Count < 3 Then Return
                uiAction = Sub()
                               Try
                                   ' This branch writes a DXF file chosen through a save dialog
                                   ' instead of inserting into the drawing.
                                   KtimaPolyTοDxf(currentKtimaPolygon)
                               Catch ex As Exception
                                   MessageBox.Show(Me, "Σφάλμα μετά εύρεση πολυγώνου: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                               End Try
                           End Sub

                If Me.IsHandleCreated AndAlso Me.InvokeRequired Then
                    Me.BeginInvoke(uiAction)
                Else
                    uiAction()
                End If

            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Takes the first quote_base64 string value from the raw JSON text with a lazy match that ends
    ''' at the next double quote. Base64 text contains no quotes, so the whole payload is captured.
    ''' Returns Nothing when the key is missing or the text is not valid base64; otherwise returns
    ''' the bytes read as UTF-8.
    ''' </summary>
    Private Function DecodeBase64FromJson(json As String) As String
        Try
            ' Ό,τι είναι μέσα στα εισαγωγικά μετά το quote_base64":"
            Dim match = Regex.Match(json, """quote_base64"":""(.*?)""")
            If Not match.Success Then Return Nothing

            Dim data = Convert.FromBase64String(match.Groups(1).Value)
            Return Encoding.UTF8.GetString(data)
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Extracts numbered points written as 'number x=value, y=value' anywhere in the text and skips
    ''' all other text. For '12 x=480123.45, y=4201234.5' it adds aa '12', x 480123.45, y 4201234.5,
    ''' z 0 and description 'ΑΑ 12'. Points keep their text order, and a repeated closing point is
    ''' kept.
    ''' </summary>
    Private Function ParseEgsaPoints_From_kjsn_file(lines As String) As List(Of Class_DxfToCad.EgsaPoint)
        Dim points As New List(Of Class_DxfToCad.EgsaPoint)()
        If String.IsNullOrWhiteSpace(lines) Then Return points

        ' Regex: “ΑΑ x=<num>, y=<num>”
        Dim rx As New Regex("(\d+)\s+x\s*=\s*([^,\s]+)\s*,\s*y\s*=\s*([^,\s]+)")
        For Each m As Match In rx.Matches(lines)
            ' m.Groups(1) → ΑΑ
            ' m.Groups(2) → x
            ' m.Groups(3) → y

            Dim aaString As String = m.Groups(1).Value
            Dim xRaw As String = m.Groups(2).Value.Replace(","c, "."c)
            Dim yRaw As String = m.Groups(3).Value.Replace(","c, "."c)

            Dim xVal As Double
            Dim yVal As Double
            ' Parsing uses the invariant culture, so the result does not depend on the thread
            ' culture. Both values must parse or the point is not added, so a bad y also drops its
            ' x, without any error.
            If Double.TryParse(xRaw, NumberStyles.Float, CultureInfo.InvariantCulture, xVal) AndAlso
               Double.TryParse(yRaw, NumberStyles.Float, CultureInfo.InvariantCulture, yVal) Then

                points.Add(New Class_DxfToCad.EgsaPoint With {.aa = aaString, .x = xVal, .y = yVal, .z = 0, .description = "ΑΑ " & aaString})
            End If

        Next

        Return points
    End Function

    ''' <summary>
    ''' Raised after every navigation, including reloads, whether or not it succeeded. The map
    ''' buttons are enabled only after the message box is dismissed, which undoes the disabling done
    ''' in Btn_Reload_Click.
    ''' </summary>
    Private Sub WebView21_NavigationCompleted(sender As Object, e As CoreWebView2NavigationCompletedEventArgs) Handles WebView21.NavigationCompleted
        MsgBox("", MsgBoxStyle.OkOnly)
        Me.Btn_goToPoint.Enabled = True
        Me.Btn_goToKaek.Enabled = True
        Me.Btn_SelectPoint.Enabled = True
        Me.Btn_SelectPolygon.Enabled = True
        Me.Btn_SelectArea.Enabled = True
        Me.Btn_Reload.Enabled = True
    End Sub

    ''' <summary>
    ''' Builds text with one line per regex match from groups 1 to 3, with commas in the numbers
    ''' turned into points. TrimEnd drops the final line break, and blank input returns an empty
    ''' string.
    ''' </summary>
    Private Function FormatEgsaPointsText(lines As String) As String
        If String.IsNullOrWhiteSpace(lines) Then Return ""

        Dim sb As New StringBuilder()
        sb.AppendLine("")
        Dim rx As New Regex("", RegexOptions.Multiline Or RegexOptions.CultureInvariant)
        For Each m As Match In rx.Matches(lines)
            Dim aaString As String = m.Groups(1).Value
            Dim xText As String = m.Groups(2).Value.Replace(",", ".")
            Dim yText As String = m.Groups(3).Value.Replace(",", ".")
            sb.AppendLine(String.Format("{0}{1}{2}{3}{4}", aaString, "", xText, "", yText))
        Next

        Return sb.ToString().TrimEnd()
    End Function

    ''' <summary>
    ''' Uses the same pattern and rules as ParseEgsaPoints_From_kjsn_file, so the same text gives
    ''' the same list of points.
    ''' </summary>
    Private Function ParseEgsaPoints_From_Text(lines As String) As List(Of Class_DxfToCad.EgsaPoint)
        Dim points As New List(Of Class_DxfToCad.EgsaPoint)()
        If String.IsNullOrWhiteSpace(lines) Then Return points

        Dim rx As New Regex("(\d+)\s+x\s*=\s*([^,\s]+)\s*,\s*y\s*=\s*([^,\s]+)")
        For Each m As Match In rx.Matches(lines)
            Dim aaString As String = m.Groups(1).Value
            Dim xRaw As String = m.Groups(2).Value.Replace(","c, "."c)
            Dim yRaw As String = m.Groups(3).Value.Replace(","c, "."c)

            Dim xVal As Double
            Dim yVal As Double
            If Double.TryParse(xRaw, NumberStyles.Float, CultureInfo.InvariantCulture, xVal) AndAlso
               Double.TryParse(yRaw, NumberStyles.Float, CultureInfo.InvariantCulture, yVal) Then

                points.Add(New Class_DxfToCad.EgsaPoint With {.aa = aaString, .x = xVal, .y = yVal, .z = 0, .description = "ΑΑ " & aaString})
            End If
        Next

        Return points
    End Function

    ''' <summary>
    ''' Drops the last point when it repeats the first within tolerance on both axes, using a strict
    ''' comparison. With the default 0.001, a first point (100, 200) and a last point (100.0005,
    ''' 200) lose the last point, while a difference of exactly 0.001 keeps it. At most one point is
    ''' removed, and lists of fewer than two points are left unchanged.
    ''' </summary>
    Private Sub RemoveClosingDuplicate(points As List(Of Class_DxfToCad.EgsaPoint), Optional tolerance As Double = 0.001)
        If points Is Nothing OrElse points.Count < 2 Then Return
        Dim firstPoint As Class_DxfToCad.EgsaPoint = points(0)
        Dim lastPoint As Class_DxfToCad.EgsaPoint = points(points.Count - 1)
        If Math.Abs(firstPoint.x - lastPoint.x) < tolerance AndAlso Math.Abs(firstPoint.y - lastPoint.y) < tolerance Then points.RemoveAt(points.Count - 1)
    End Sub

    '   -------------------  εισαγωγή πολυγώνου στο autocad  -------------------
    Public Sub importKtimaPolyToCad(_ktimaPoly As Class_DxfToCad.ktima_polygon)
        ' Inserts the polygon into the open drawing. It writes a DXF to the path from
        ' Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf, inserts that file and then zooms.
        ' Without an open document it reports this and shows the form again.
        Dim FileExists As Boolean = CBool(Globals.AutoCad_Document.Exists)
        If FileExists = False Then
            Globals.lorlefen_message(Globals.Msg_NoAutoCadDocument, "")
            Me.Show()
            Exit Sub
        End If

        Try
            Dim Document_gettempfilename As String
            'Έλεγχος αν υπάρχει ο προεπιλεγμένος φάκελος
            Document_gettempfilename = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()

            ' A False result is reported and ends the import before the insert.
            Dim draw4 As Boolean = Class_DxfToCad.DrawPolygonoKtimatologioy(_ktimaPoly, Document_gettempfilename)

            If Not draw4 Then
                Class_Varius.lorlefen_message5("", "Κάτι πήγε στραβά ..." & vbCrLf & "Ελέγξτε αν το ποσοστό υπολογισμού των αποστάσεων, με τα δεδομένα από τον Google Maps H.Q. και Νactive LCs, έχει ένα υψηλό ποσοστό επιτυχίας.", "")
                Exit Sub
            End If

            ' Blocks this thread for the time_wait_order_execute_value_2 setting in milliseconds
            ' before the drawing reads the file. An Insert failure ends the import with a message.
            Thread.Sleep(My.Settings.time_wait_order_execute_value_2)
            Try
                Globals.AutoCad_Document.Insert(Document_gettempfilename)
                Class_Varius.lorlefen_message5("", "Υπολογισμός Δρομολογίου ... " & vbCrLf & "και της εισαγωγής του στοAutoCAD .", "")
            Catch ex As Exception
                Class_Varius.lorlefen_message5("", "Κάτι πήγε στραβά ..." & vbCrLf & "Ή το δρομολόγιο δεν υπολογίστηκε στον καθορισμένο χρόνο." & vbCrLf & "Ο Πίνακας Γραμμών δρομολόγησης μόλις ανανεώθηκε. ", "")
                Exit Sub
            End Try

            ' Errors from ZoomExtents are ignored, and the zoom window below follows regardless.
            Thread.Sleep(Globals.lorlefen_sleeptime)
            Try
                Globals.AutoCad_Document.ZoomExtents()
            Catch ex As Exception
            End Try

            Try
                Dim p As Double()
                Dim p2 As Double()
                Dim pts1 = New List(Of Double)
                Dim pts2 = New List(Of Double)
                ' The bounding box comes from sorting x and y separately, so the first and last
                ' items are the minimum and maximum. For x values 480000 and 480050 and y values
                ' 4200000 and 4200030, the zoom window runs from (479990, 4199990) to (480060,
                ' 4200040), a margin of 10 drawing units per side. An empty point list throws here
                ' and the zoom is skipped.
                For Each item In _ktimaPoly.points_egsa
                    pts1.Add(item.x)
                    pts2.Add(item.y)
                Next
                pts1.Sort()
                pts2.Sort()

                p = New Double(2) {}
                p2 = New Double(2) {}
                p(0) = pts1(0) - 10
                p(1) = pts2(0) - 10
                p(2) = 0.0
                p2(0) = pts1(pts1.Count - 1) + 10
                p2(1) = pts2(pts2.Count - 1) + 10
                p2(2) = 0.0
                ' autocad ZoomWindow στο πολύγωνο
                Thread.Sleep(Globals.lorlefen_sleeptime)
                Globals.AutoCad_Document.ZoomWindow(p, p2)
                Thread.Sleep(Globals.lorlefen_sleeptime * 5)
            Catch ex As Exception

            End Try
        Catch ex As Exception
            Class_Varius.lorlefen_message5("", "β) Ξεκίνα ξανά την διαδικασία. " & vbCrLf & vbCrLf & "σφαλμα.", "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves the polygon as a DXF at a path the user picks, using the same drawing routine as
    ''' importKtimaPolyToCad but without touching the open drawing.
    ''' </summary>
    Public Sub KtimaPolyTοDxf(_ktimaPoly As Class_DxfToCad.ktima_polygon)

        'Επίλεξε φάκελο αποθήκευσης
        Dim targetFilePath2 As String = ""
        Using saveFileDialog As SaveFileDialog = New SaveFileDialog()
            saveFileDialog.Title = "Αποθηκεύεστε το αρχείο dxf "
            saveFileDialog.Filter = "Dxf Files (*.dxf)|*.dxf|All Files (*.*)|*.*"
            saveFileDialog.FileName = "Ktima_ΕΓΣΑ_87_1.dxf"
            saveFileDialog.DefaultExt = "dxf"
            saveFileDialog.AddExtension = True
            saveFileDialog.OverwritePrompt = True
            saveFileDialog.RestoreDirectory = True
            saveFileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

            ' Cancelling the dialog leaves the path empty, so the method returns before drawing
            ' anything.
            If saveFileDialog.ShowDialog(Me) = DialogResult.OK Then
                targetFilePath2 = saveFileDialog.FileName
            End If
        End Using

        If String.IsNullOrWhiteSpace(targetFilePath2) Then
            Return
        End If

        Try

            Dim ok_drawindg As Boolean
            ' Writes straight to the chosen path, since OverwritePrompt has already confirmed
            ' replacing an existing file.
            ok_drawindg = Class_DxfToCad.DrawPolygonoKtimatologioy(_ktimaPoly, targetFilePath2)
            If Not ok_drawindg Then
                Class_Varius.lorlefen_message5("", "Κάτι πήγε στραβά ..." & vbCrLf & "Ελέγξτε αν το ποσοστό υπολογισμού των αποστάσεων, με τα δεδομένα από τον Google Maps H.Q. και Νactive LCs, έχει ένα υψηλό ποσοστό επιτυχίας.", "")
                Return
            End If
            Class_Varius.lorlefen_message5("", "Υπολογισμός δρομολογίου ..." & vbCrLf & "Το αρχείο σας αποθηκεύτηκε στον φάκελο εγγράφων", "")

        Catch ex As Exception
            ' Any exception, for example the target file being open elsewhere, shows the longer
            ' message.
            Class_Varius.lorlefen_message5("", "Κάτι πήγε στραβά ..." & vbCrLf & "Ελέγξτε αν το ποσοστό υπολογισμού των αποστάσεων, με τα δεδομένα από τον Google Maps H.Q. και Νactive LCs, έχει ένα υψηλό ποσοστό επιτυχίας." & vbCrLf & "Ίσως το αρχείο σας να ειναι ανοικτό ή να μην είναι προσβάσιμο στα έγγραφα σας." & vbCrLf & "Παρακαλώ καταργίστε το και ξανα τρέξτε την εντολή", "")
        End Try

    End Sub

    ''' <summary>
    ''' Lets the user pick a polygon in the drawing and draws it on the map. The steps run in order:
    ''' connection check, open-document check, minimise, GetPolygon, and then either restoring the
    ''' form with a message or drawing and restoring.
    ''' </summary>
    Private Sub Btn_SelectPolygon_Click(sender As Object, e As EventArgs) Handles Btn_SelectPolygon.Click
        Dim PolygonPoints As Double()

        Dim myCultureInfo2 As CultureInfo
        ' From here the thread uses point decimals and comma grouping, the same as the culture
        ' set in Load for all later parsing on this thread.
        myCultureInfo2 = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        myCultureInfo2.NumberFormat.NumberGroupSeparator = ","
        myCultureInfo2.NumberFormat.NumberDecimalSeparator = "."
        Thread.CurrentThread.CurrentCulture = myCultureInfo2
        Thread.CurrentThread.CurrentUICulture = myCultureInfo2

        Dim FileExists As Boolean
        ' Any exception from the connection check ends the command silently.
        Try
            'Δοκιμή λειτουργίας του AutoCAD
            If Globals.AutoCad_Check_Connection = True Then
            Else
                Globals.lorlefen_message("α) Δεν βρέθηκε ενεργό Autocad, ελέγξτε αν το autocad δεν είναι σε ένας κατάσταση υπολογισμού. Ανοίξτε το autocad και εκτελέστε το opendcad2022 ή πλησιέστερά σας έκδοση του autocad ", "")
                Exit Sub
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        'Τρέχον έγγραφο autocad
        FileExists = CBool(Globals.AutoCad_Document.Exists)
        If FileExists = False Then
            Globals.lorlefen_message(Globals.Msg_NoAutoCadDocument, "")
            Me.Show()
            Exit Sub
        End If

        Try
            If My.Settings.DontShowGoToCad = False Then
                Class_Varius.lorlefen_message5("", "Διεύθυνση Εντολών: " & Globals.lorlefen_active_command, "ΓυρIστε στο AutoCad ώστε να επιλέξετε " & vbCrLf & vbCrLf & "Επιλογή 3 Σημείων πολυγώνου ")
            End If
            ' The form is minimised so the drawing window is free for picking, and the short sleep
            ' blocks this thread before the pick starts.
            Me.WindowState = FormWindowState.Minimized
            Dim filename_of_ktima As String = ""
            Thread.Sleep(500)

            'Εντολή autocad
            Try
                ' PolygonPoints is passed unassigned and only read afterwards, so this call has to
                ' fill it along with filename_of_ktima. An exception here is treated as the user
                ' cancelling.
                Globals.AutoCad_Document.GetPolygon(PolygonPoints, filename_of_ktima, "")
            Catch ex As Exception
                Class_Varius.lorlefen_message3("Ακύρωση εντολής από τον χρήστη" & vbCrLf & vbCrLf & vbCrLf & "Το πρόγραμμα εφαρμογής θα συνεχίσει να εργάζεται.", "")
                Exit Sub
            End Try

            Thread.Sleep(Globals.lorlefen_sleeptime)
            ' Each of the three marker values in filename_of_ktima ends the command with the same
            ' message and a restored form. Any other value counts as a valid polygon.
            If filename_of_ktima = "" Then
                Class_Varius.lorlefen_message3("Δεν υπάρχει εμφάνιση πολυγώνου στό αutoCAD" & vbCrLf & vbCrLf & "Και πάλι, ξανα ελέγξτε την εντολή.", "")
                Me.Show()
                Me.WindowState = FormWindowState.Maximized
                Me.BringToFront()
                Me.Focus()
                Me.Activate() ' ενεργοποιεί το παράθυρο
                ' Setting TopMost on and straight off lifts the window above others once without
                ' keeping it pinned there.
                Me.TopMost = True
                Me.TopMost = False
                Exit Sub

            ElseIf filename_of_ktima = "Σφάλμα" Then
                Class_Varius.lorlefen_message3("Δεν υπάρχει εμφάνιση πολυγώνου στό αutoCAD" & vbCrLf & vbCrLf & "Και πάλι, ξανα ελέγξτε την εντολή.", "")
                Me.Show()
                Me.WindowState = FormWindowState.Maximized
                Me.BringToFront()
                Me.Focus()
                Me.Activate() ' ενεργοποιεί το παράθυρο
                Me.TopMost = True
                Me.TopMost = False
                Exit Sub
            ElseIf filename_of_ktima = "ΑΚΥΡΩΣΗ ΕΝΤΟΛΗΣ" Then
                Class_Varius.lorlefen_message3("Δεν υπάρχει εμφάνιση πολυγώνου στό αutoCAD" & vbCrLf & vbCrLf & "Και πάλι, ξανα ελέγξτε την εντολή.", "")
                Me.Show()
                Me.WindowState = FormWindowState.Maximized
                Me.BringToFront()
                Me.Focus()
                Me.Activate() ' ενεργοποιεί το παράθυρο
                Me.TopMost = True
                Me.TopMost = False
                Exit Sub
            Else
                'Σχεδίαση της πολυγωνικής στο WebView2 + zoom
                DrawPolylineToKtimaMap(WebView21, PolygonPoints)
                ' DrawPolylineToKtimaMap is an Async Sub and is not awaited, so the form is
                ' restored while the script may still be running.
                Me.Show()
                Me.WindowState = FormWindowState.Maximized
                Me.BringToFront()
                Me.Focus()
                Me.Activate() ' ενεργοποιεί το παράθυρο
                Me.TopMost = True
                Me.TopMost = False

            End If
        Catch ex As Exception
            ' The form is restored on any failure too, so it does not stay minimised.
            Me.Show()
            Me.WindowState = FormWindowState.Maximized
            Me.BringToFront()
            Me.Focus()
            Me.Activate() ' ενεργοποιεί το παράθυρο
            Me.TopMost = True
            Me.TopMost = False
        End Try
    End Sub

    ''' <summary>
    ''' All map buttons stay disabled until WebView21_NavigationCompleted enables them again after
    ''' the reload.
    ''' </summary>
    Private Sub Btn_Reload_Click(sender As Object, e As EventArgs) Handles Btn_Reload.Click
        Me.Btn_goToPoint.Enabled = False
        Me.Btn_goToKaek.Enabled = False
        Me.Btn_SelectPoint.Enabled = False
        Me.Btn_SelectPolygon.Enabled = False
        Me.Btn_SelectArea.Enabled = False
        Me.Btn_Reload.Enabled = False
        WebView21.Reload()
    End Sub

    ''' <summary>
    ''' The map is reset first, and the KAEK lookup starts only after the reset completes. Both
    ''' calls run on WebView21.
    ''' </summary>
    Private Async Sub Btn_goToKaek_Click(sender As Object, e As EventArgs) Handles Btn_goToKaek.Click
        Await WebView21.ResetKtimaMapAsync()
        Dim kaekFound As Boolean = Await WebView21.GPS_Kaek_Link_SetupVersion(TB_KAEK.Text)
    End Sub

    ''' <summary>
    ''' A thin wrapper over the WebView2 map call. Its Boolean result is not passed on to the
    ''' caller.
    ''' </summary>
    Private Async Sub GoToEgsaPoint(xEGSA As Double, yEGSA As Double)
        Dim moved As Boolean = Await WebView21.GoToGeoXartisKtimatologiouLocationAsync(xEGSA, yEGSA, Nothing)
    End Sub

    Private Async Sub GoToEgsaArea(minX As Double, minY As Double, maxX As Double, maxY As Double)
        Dim moved As Boolean = Await WebView21.LocateBoundaryRectrangleAsync(minX, minY, maxX, maxY)
    End Sub

    ''' <summary>
    ''' Draws the picked outline on the map and zooms to it. temp_pinakas is read as alternating x
    ''' and y values, so it needs at least two points and an even length: six values give three
    ''' points, while five values are rejected. The bounding box is collected while the coordinates
    ''' are turned into text, and it is then padded by padPercent of its span on each side.
    ''' </summary>
    Public Async Sub DrawPolylineToKtimaMap(wv As WebView2, temp_pinakas As Double(), Optional padPercent As Double = 0.2)
        If wv Is Nothing OrElse wv.CoreWebView2 Is Nothing Then Return
        If Not (temp_pinakas IsNot Nothing AndAlso temp_pinakas.Length >= 4) OrElse temp_pinakas.Length Mod 2 <> 0 Then Return

        Dim xs As New List(Of String)()
        Dim ys As New List(Of String)()
        Dim minX As Double = Double.PositiveInfinity
        Dim minY As Double = Double.PositiveInfinity
        Dim maxX As Double = Double.NegativeInfinity
        Dim maxY As Double = Double.NegativeInfinity

        ' Values are written in the invariant culture, so the script always gets point decimals
        ' whatever culture the calling handler set on the thread.
        For i As Integer = 0 To temp_pinakas.Length - 1 Step 2
            Dim x As Double = temp_pinakas(i)
            Dim y As Double = temp_pinakas(i + 1)
            xs.Add(x.ToString(CultureInfo.InvariantCulture))
            ys.Add(y.ToString(CultureInfo.InvariantCulture))
            If x < minX Then minX = x
            If y < minY Then minY = y
            If x > maxX Then maxX = x
            If y > maxY Then maxY = y
        Next

        If xs.Count < 2 Then Return

        ' A zero span becomes 1 so that a flat outline still gets a margin. With x from 1000 to
        ' 1100, y from 2000 to 2050 and the default 0.2, the pads are 20 and 10, giving west 980,
        ' south 1990, east 1120 and north 2060.
        Dim spanX As Double = maxX - minX
        Dim spanY As Double = maxY - minY
        If spanX = 0 Then spanX = 1
        If spanY = 0 Then spanY = 1
        Dim padX As Double = spanX * padPercent
        Dim padY As Double = spanY * padPercent
        Dim west As String = (minX - padX).ToString(CultureInfo.InvariantCulture)
        Dim south As String = (minY - padY).ToString(CultureInfo.InvariantCulture)
        Dim east As String = (maxX + padX).ToString(CultureInfo.InvariantCulture)
        Dim north As String = (maxY + padY).ToString(CultureInfo.InvariantCulture)

        Dim sb As New StringBuilder()
        sb.AppendLine("")
        sb.AppendLine("" & String.Join("", xs) & "")
        sb.AppendLine("" & String.Join("", ys) & "")
        sb.AppendLine("")
        sb.AppendLine("")
        sb.AppendLine("")
        sb.AppendLine("")
        ' The padded bounds are passed to String.Format in west, south, east, north order.
        sb.AppendLine(String.Format("", west, south, east, north))
        sb.AppendLine("")
        sb.AppendLine("")
        sb.AppendLine("")
        sb.AppendLine("")
        sb.AppendLine("")
        sb.AppendLine("")
        sb.AppendLine("")
        sb.AppendLine("")
        sb.AppendLine("")
        sb.AppendLine("")
        sb.AppendLine("")

        Try
            ' Script failures are swallowed and the script's result is not read, so the caller is
            ' never told whether drawing succeeded.
            Await wv.CoreWebView2.ExecuteScriptAsync(sb.ToString())
        Catch ex As Exception
        End Try
    End Sub

    Private Async Sub Btn_goToPoint_Click(sender As Object, e As EventArgs) Handles Btn_goToPoint.Click
        ' IsNumeric and CType read the text in the thread culture. That is point decimals after
        ' Load and after any select button.
        If IsNumeric(TB_egsa_X.Text) = True Then
        Else
            ' Both texts must be numeric before conversion, which also stops CType from throwing
            ' on empty or invalid text.
            Class_Varius.lorlefen_message5("", "Λάθος συντεταγμένη Χ", "")
            Exit Sub
        End If

        If IsNumeric(TB_egsa_Y.Text) = True Then
        Else
            Class_Varius.lorlefen_message5("", "Λάθος συντεταγμένη Υ", "")
            Exit Sub

        End If

        Dim xEGSA As Double = CType(TB_egsa_X.Text, Double)
        Dim yEGSA As Double = CType(TB_egsa_Y.Text, Double)

        ' The endpoints are accepted: X from 80000 to 1050000 and Y from 3760000 to 4660000. For
        ' example, X 480000.5 passes, while Y 42000 is rejected before any map call.
        If (xEGSA < 80000.0) Or (xEGSA > 1050000.0) Then
            Class_Varius.lorlefen_message5("", "Λάθος συντεταγμένη Χ στο ΕΓΣΑ87", "Τουλάχιστον Συντεταγμένες Χ στην Ελλάδα μεταξύ 80000.0@1050000.0")
            Exit Sub
        End If
        If (yEGSA < 3760000.0) Or (yEGSA > 4660000.0) Then
            Class_Varius.lorlefen_message5("", "Λάθος συντεταγμένη Υ στο ΕΓΣΑ87", "Τουλάχιστον Συντεταγμένες Υ  στην Ελλάδα μεταξύ 3760000.0@4660000.0")
            Exit Sub
        End If

        'Εμφάνισε στο WebView2 + zoom
        Await WebView21.GoToGeoXartisKtimatologiouLocationAsync(xEGSA, yEGSA, 5000.0)
    End Sub

    ''' <summary>
    ''' Reads a rectangle from two picks in the drawing and shows that area on the map.
    ''' </summary>
    Private Async Sub Btn_SelectArea_Click(sender As Object, e As EventArgs) Handles Btn_SelectArea.Click

        Dim myCultureInfo2 As CultureInfo
        myCultureInfo2 = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        myCultureInfo2.NumberFormat.NumberGroupSeparator = ","
        myCultureInfo2.NumberFormat.NumberDecimalSeparator = "."
        Thread.CurrentThread.CurrentCulture = myCultureInfo2
        Thread.CurrentThread.CurrentUICulture = myCultureInfo2

        Try
            'Δοκιμή λειτουργίας του AutoCAD
            If Globals.AutoCad_Check_Connection = True Then
            Else
                Class_Varius.lorlefen_message3("α) Δεν βρέθηκε ενεργό Autocad, ελέγξτε αν το autocad δεν είναι σε ένας κατάσταση υπολογισμού. Ανοίξτε το autocad και εκτελέστε το opendcad2022 ή πλησιέστερά σας έκδοση του autocad ", "")
                Exit Sub
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        'Τρέχον έγγραφο autocad
        Dim FileExists As Boolean = CBool(Globals.AutoCad_Document.Exists)
        If FileExists = False Then
            Globals.lorlefen_message(Globals.Msg_NoAutoCadDocument, "")
            Me.Show()
            Exit Sub
        End If

        Try
            If My.Settings.DontShowGoToCad = False Then
                Class_Varius.lorlefen_message5("", "Διεύθυνση Εντολών: " & Globals.lorlefen_active_command, "Γυρνάμε στο AutoCad ώστε να επιλέξετε " & vbCrLf & vbCrLf & "Επιλογή Περιοχής ")
            End If
            Me.WindowState = FormWindowState.Minimized
            Dim gsConverter As New gs2wg.Class1()

            'Εντολή autocad
            Try
                Thread.Sleep(Globals.lorlefen_sleeptime)
                ' The first corner comes from GetPoint and the second from target, which is given
                ' the first corner. Both are stored in shared Globals fields. Any exception,
                ' including a cancelled pick, ends the command with a cancel message.
                Globals.Area_Point1 = CType(Globals.AutoCad_Document.GetPoint(""), Double())
                Thread.Sleep(Globals.lorlefen_sleeptime)
                Dim cornerResult As Object = Globals.AutoCad_Document.target(Globals.Area_Point1, "")
                Globals.Area_Point2 = CType(cornerResult, Double())
                Thread.Sleep(Globals.lorlefen_sleeptime)
            Catch ex As Exception
                Class_Varius.lorlefen_message3("Ακύρωση εντολής από τον χρήστη", "")
                Exit Sub
            End Try

            Dim xList As New ArrayList()
            Dim yList As New ArrayList()
            Dim x1 As Double = Globals.Area_Point1(0)
            Dim y1 As Double = Globals.Area_Point1(1)
            Dim x2 As Double = Globals.Area_Point2(0)
            Dim y2 As Double = Globals.Area_Point2(1)

            ' Each corner coordinate is checked against the same EGSA87 ranges as in
            ' Btn_goToPoint_Click. The corners are passed on in pick order and not sorted, so x1
            ' may be larger than x2.
            If (x1 < 80000.0) Or (x1 > 1050000.0) Then
                Class_Varius.lorlefen_message3("Λάθος συντεταγμένη Χ στο ΕΓΣΑ87", "Τουλάχιστον Συντεταγμένες Χ στην Ελλάδα μεταξύ 80000.0@1050000.0")
                Exit Sub
            End If
            If (x2 < 80000.0) Or (x2 > 1050000.0) Then
                Class_Varius.lorlefen_message3("Λάθος συντεταγμένη Χ στο ΕΓΣΑ87", "Τουλάχιστον Συντεταγμένες Χ στην Ελλάδα μεταξύ 80000.0@1050000.0")
                Exit Sub
            End If
            If (y1 < 3760000.0) Or (y1 > 4660000.0) Then
                Class_Varius.lorlefen_message3("Λάθος συντεταγμένη Υ στο ΕΓΣΑ87", "Τουλάχιστον Συντεταγμένες Υ  στην Ελλάδα μεταξύ 3760000.0@4660000.0")
                Exit Sub
            End If
            If (y2 < 3760000.0) Or (y2 > 4660000.0) Then
                Class_Varius.lorlefen_message3("Λάθος συντεταγμένη Υ στο ΕΓΣΑ87", "Τουλάχιστον Συντεταγμένες Υ  στην Ελλάδα μεταξύ 3760000.0@4660000.0")
                Exit Sub
            End If

            ' The form is restored before the map call so the user sees the result of the zoom.
            Me.Show()
            Me.WindowState = FormWindowState.Maximized
            Me.BringToFront()
            Me.Focus()
            Me.Activate() ' ενεργοποιεί το παράθυρο
            Me.TopMost = True
            Me.TopMost = False
            'Εμφάνισε στο WebView2 + zoom
            Await WebView21.LocateBoundaryRectrangleAsync(x1, y1, x2, y2)
        Catch ex As Exception
            Class_Varius.lorlefen_message5("", "Κάτι πήγε στραβά: ", "")

            Me.Show()
            Me.WindowState = FormWindowState.Maximized
            Me.BringToFront()
            Me.Focus()
            Me.Activate() ' ενεργοποιεί το παράθυρο
            Me.TopMost = True
            Me.TopMost = False
        End Try
    End Sub

    ''' <summary>
    ''' Reads one point from the drawing, stores it in Globals.SelectedPoint and moves the map to
    ''' it, with the same 5000.0 argument as Btn_goToPoint_Click.
    ''' </summary>
    Private Async Sub Btn_SelectPoint_Click(sender As Object, e As EventArgs) Handles Btn_SelectPoint.Click

        Dim myCultureInfo2 As CultureInfo
        myCultureInfo2 = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        myCultureInfo2.NumberFormat.NumberGroupSeparator = ","
        myCultureInfo2.NumberFormat.NumberDecimalSeparator = "."
        Thread.CurrentThread.CurrentCulture = myCultureInfo2
        Thread.CurrentThread.CurrentUICulture = myCultureInfo2

        Try
            'Δοκιμή λειτουργίας του AutoCAD
            If Globals.AutoCad_Check_Connection = True Then
            Else
                Class_Varius.lorlefen_message3("α) Δεν βρέθηκε ενεργό Autocad, ελέγξτε αν το autocad δεν είναι σε ένας κατάσταση υπολογισμού. Ανοίξτε το autocad και εκτελέστε το opendcad2022 ή πλησιέστερά σας έκδοση του autocad ", "")
                Exit Sub
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        'Τρέχον έγγραφο autocad
        Dim FileExists As Boolean = CBool(Globals.AutoCad_Document.Exists)
        If FileExists = False Then
            Class_Varius.lorlefen_message3(Globals.Msg_NoAutoCadDocument, "")
            Me.Show()
            Exit Sub
        End If

        Try
            If My.Settings.DontShowGoToCad = False Then
                Class_Varius.lorlefen_message5("", "Διεύθυνση Εντολών: " & Globals.lorlefen_active_command, "Γυρνάμε στο AutoCad ώστε να επιλέξετε " & vbCrLf & vbCrLf & "Επιλογή Σημείου ")
            End If
            Me.WindowState = FormWindowState.Minimized

            ' The preallocated array is replaced by the pick result. A cancelled pick throws and
            ' ends the command.
            Dim PolygonPoints As Double() = New Double(2) {}
            Thread.Sleep(Globals.lorlefen_sleeptime)

            'Εντολή autocad
            Try
                PolygonPoints = CType(Globals.AutoCad_Document.GetPoint(""), Double())
            Catch ex As Exception
                Class_Varius.lorlefen_message3("Ακύρωση εντολής από τον χρήστη", "")
                Exit Sub
            End Try

            Thread.Sleep(Globals.lorlefen_sleeptime)
            ' Only indices 0 and 1 of the pick result are read, and both are range-checked before
            ' the map moves.
            Globals.SelectedPoint.x = PolygonPoints(0)
            Globals.SelectedPoint.y = PolygonPoints(1)

            If (Globals.SelectedPoint.x < 80000.0) Or (Globals.SelectedPoint.x > 1050000.0) Then
                Class_Varius.lorlefen_message3("Λάθος συντεταγμένη Χ στο ΕΓΣΑ87", "Τουλάχιστον Συντεταγμένες Χ στην Ελλάδα μεταξύ 80000.0@1050000.0")
                Exit Sub
            End If
            If (Globals.SelectedPoint.y < 3760000.0) Or (Globals.SelectedPoint.y > 4660000.0) Then
                Class_Varius.lorlefen_message3("Λάθος συντεταγμένη Υ στο ΕΓΣΑ87", "Τουλάχιστον Συντεταγμένες Υ  στην Ελλάδα μεταξύ 3760000.0@4660000.0")
                Exit Sub
            End If

            Me.Show()
            Me.WindowState = FormWindowState.Maximized
            Me.BringToFront()
            Me.Focus()
            Me.Activate() ' ενεργοποιεί το παράθυρο
            Me.TopMost = True
            Me.TopMost = False
            'Εμφάνισε στο WebView2 + zoom
            Await WebView21.GoToGeoXartisKtimatologiouLocationAsync(Globals.SelectedPoint.x, Globals.SelectedPoint.y, 5000.0)
        Catch ex As Exception
            Class_Varius.lorlefen_message5("", "Κάτι πήγε στραβά: ", "")

            Me.Show()
            Me.WindowState = FormWindowState.Maximized
            Me.BringToFront()
            Me.Focus()
            Me.Activate() ' ενεργοποιεί το παράθυρο
            Me.TopMost = True
            Me.TopMost = False
        End Try

    End Sub

End Class
