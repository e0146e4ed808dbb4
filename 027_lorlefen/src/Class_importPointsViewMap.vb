' Shows survey points on a map page that is generated in memory and loaded into a WebView2
' control. An Initialize method first makes sure the browser core exists. It then loads a
' generated HTML page and waits for NavigationCompleted before setting isReady. The page's
' <!--cmd--> and <!--css--> placeholders are filled either with files from the "html" folder under
' the startup path or with remote CDN references. The Load methods turn the points into a JSON
' scene, escape it into a JavaScript string literal and call window.renderMapPoints with boolean
' flags. Every page call is guarded by an "if(window.fn)" check, so a missing page function is
' skipped without error.
Imports System.Text
Imports Microsoft.Web.WebView2.WinForms

Public Class Class_importPointsViewMap
    ''' <summary>
    ''' Holds both geographic lat/lng and projected Xegsa/Yegsa values. GeneratePoints84Script emits
    ''' both pairs, while GeneratePointsScript and the MapPoint overload of LoadLocalXYZAsync use
    ''' only Xegsa/Yegsa.
    ''' </summary>
    Public Structure MapPoint
        Public name As String
        Public lng As Double
        Public lat As Double
        Public Xegsa As Double
        Public Yegsa As Double
        Public Z As Double
        Public kodikos As String
    End Structure

    Public Structure LocalPoint
        Public X As Double
        Public Y As Double
        Public Z As Double
        Public name As String
        Public kodikos As String
    End Structure

    Private ReadOnly webView As WebView2
    ''' <summary>
    ''' Shared readiness flag. Only the two initializers assign it, and only to True. The Load
    ''' methods throw while it is False, but ClearPointsAsync, the Set methods and the self test
    ''' just return.
    ''' </summary>
    Private isReady As Boolean = False

    Public Sub New(wv As WebView2)
        webView = wv
    End Sub
    'βαζει τα αρχεια aerial.js,aerial.css στον κωδικα html για offline χαρτη 
    Private Function aerialJsAndCss(a As String) As String
        ' Inlining needs both files to be read and to be non-blank. If either is missing,
        ' whitespace-only or throws on read (the exception is swallowed), both placeholders get
        ' CDN references, so local and remote halves are never mixed.
        Dim aerialJS As String = ""
        Dim aerialCSS As String = ""
        Try
            Dim appDir As String = System.IO.Path.Combine(Application.StartupPath, "html")
            Dim jsPath As String = System.IO.Path.Combine(appDir, "aerial.js")
            Dim cssPath As String = System.IO.Path.Combine(appDir, "aerial.css")
            If System.IO.File.Exists(jsPath) Then aerialJS = System.IO.File.ReadAllText(jsPath, System.Text.Encoding.UTF8)
            If System.IO.File.Exists(cssPath) Then aerialCSS = System.IO.File.ReadAllText(cssPath, System.Text.Encoding.UTF8)
        Catch
        End Try
        If Not String.IsNullOrWhiteSpace(aerialJS) AndAlso Not String.IsNullOrWhiteSpace(aerialCSS) Then
            a = a.Replace("<!--cmd-->", "<script>" & aerialJS & "</script>")
            a = a.Replace("<!--css-->", "<style>" & aerialCSS & "</style>")
        Else
            a = a.Replace("<!--cmd-->", "<script src='https://cdn.jsdelivr.net/gh/example-user/example-repo@main/html/aerial.js'></script>")
            a = a.Replace("<!--css-->", "<link rel='stylesheet' href='https://cdn.jsdelivr.net/gh/example-user/example-repo@main/html/aerial.css' />")
        End If
        Return a
    End Function
    'περιμένει να φορτωθεί η σελίδα χωρίς να παγώσει το UI thread
    Private Function WaitForNavCompleted() As Task
        ' The handler is declared first and assigned afterwards so the lambda can unsubscribe
        ' itself on the first NavigationCompleted. The task completes whatever the navigation's
        ' success flag is. webView.CoreWebView2 must already exist, which callers ensure with
        ' EnsureCoreWebView2Async.
        Dim tcs As New TaskCompletionSource(Of Boolean)()
        Dim handler As EventHandler(Of Microsoft.Web.WebView2.Core.CoreWebView2NavigationCompletedEventArgs) = Nothing
        handler = Sub(s, e)
                      RemoveHandler webView.CoreWebView2.NavigationCompleted, handler
                      tcs.TrySetResult(True)
                  End Sub
        AddHandler webView.CoreWebView2.NavigationCompleted, handler
        Return tcs.Task
    End Function
    'μετατρέπει κείμενο ώστε να μπαίνει μέσα σε string της JS ή του JSON
    Private Shared Function EscapeJs(value As String) As String
        Dim sb As New StringBuilder()
        For Each c As Char In If(value, String.Empty)
            Select Case c
                Case "\"c
                    sb.Append("\\")
                Case """"c, "'"c, "<"c, ">"c, "&"c, ChrW(&H2028), ChrW(&H2029)
                    sb.Append("\u").Append(AscW(c).ToString("x4"))
                Case Else
                    If AscW(c) < &H20 Then
                        sb.Append("\u").Append(AscW(c).ToString("x4"))
                    Else
                        sb.Append(c)
                    End If
            End Select
        Next
        Return sb.ToString()
    End Function
    'φτιάχνει τα δεδομένα JSON για να σχεδιάσει τα σημεία στο χάρτη, με ΧΕΓΣΑ87 τιμές
    Private Function GeneratePointsScript(points As List(Of MapPoint)) As String
        ' An empty or null list yields both "path" and "points" arrays. Otherwise only "path" is
        ' written, and each point is wrapped in its own one-element array, so two points give
        ' {"path":[[{...}],[{...}]]}.
        If points Is Nothing OrElse points.Count = 0 Then Return "{""path"":[],""points"":[]}"

        Dim sb As New StringBuilder()
        sb.Append("{""path"":[")
        For i As Integer = 0 To points.Count - 1
            If i > 0 Then sb.Append(",")
            Dim p = points(i)
            sb.Append("[")
            ' Formatting uses InvariantCulture so 1234.5 is written as "1234.5" even under a
            ' culture whose decimal separator is a comma, which JSON would not accept.
            sb.Append("{""x"":" & p.Xegsa.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
            sb.Append("""y"":" & p.Yegsa.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
            sb.Append("""z"":" & p.Z.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
            sb.Append("""title"":""" & EscapeJs(p.name) & """,")
            sb.Append("""code"":""" & EscapeJs(p.kodikos) & """}")
            sb.Append("]")
        Next
        sb.Append("]}")
        Return sb.ToString()
    End Function
    'φτιάχνει τον κώδικα html του χάρτη για τοπικές XY τιμές
    Private Function GenerateLocalXYHtml() As String
        ' The placeholders sit on their own lines in the head, before the body script. That script
        ' calls initAerialMap('map'), so the function must come from the code inserted at
        ' <!--cmd-->.
        Return "<!DOCTYPE html>" &
            "<html><head><meta charset='utf-8'>" &
            vbLf & "<!--cmd-->" &
            vbLf & "<!--css-->" &
            "</head><body style='margin:0;padding:0'>" &
            "<div id='map' style='width:100%;height:100vh'></div>" &
            "<script>initAerialMap('map');</script>" &
            "</body></html>"
    End Function

    'φτιάχνει τα δεδομένα JSON για να σχεδιάσει τα σημεία στο χάρτη, με τοπικές XY τιμές
    Private Function GenerateLocalXYScript(points As List(Of LocalPoint)) As String
        ' Produces the same JSON shape as GeneratePointsScript, but takes its coordinates from
        ' LocalPoint.X/Y.
        If points Is Nothing OrElse points.Count = 0 Then Return "{""path"":[],""points"":[]}"

        Dim sb As New StringBuilder()
        sb.Append("{""path"":[")
        For i As Integer = 0 To points.Count - 1
            If i > 0 Then sb.Append(",")
            Dim p = points(i)
            sb.Append("[")
            sb.Append("{""x"":" & p.X.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
            sb.Append("""y"":" & p.Y.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
            sb.Append("""z"":" & p.Z.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
            sb.Append("""title"":""" & EscapeJs(p.name) & """,")
            sb.Append("""code"":""" & EscapeJs(p.kodikos) & """}")
            sb.Append("]")
        Next
        sb.Append("]}")
        Return sb.ToString()
    End Function
    'φτιάχνει τα δεδομένα JSON για να σχεδιάσει τα σημεία στο χάρτη, με Λατ/Lon ΧΕΓΣΑ87 και GRS80 τιμές
    Private Function GeneratePoints84Script(points As List(Of MapPoint)) As String
        ' Each path entry carries lat/lng first and then x, y and z. The object and its wrapping
        ' array are closed together by the "}]" after z.
        If points Is Nothing OrElse points.Count = 0 Then Return "{""path"":[],""points"":[]}"

        Dim sb As New StringBuilder()
        sb.Append("{""path"":[")
        For i As Integer = 0 To points.Count - 1
            If i > 0 Then sb.Append(",")
            Dim p = points(i)
            sb.Append("[")
            sb.Append("{""lat"":" & p.lat.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
            sb.Append("""lng"":" & p.lng.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
            sb.Append("""title"":""" & EscapeJs(p.name) & """,")
            sb.Append("""code"":""" & EscapeJs(p.kodikos) & """,")
            sb.Append("""x"":" & p.Xegsa.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
            sb.Append("""y"":" & p.Yegsa.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
            sb.Append("""z"":" & p.Z.ToString(Globalization.CultureInfo.InvariantCulture))
            sb.Append("}]")
        Next
        sb.Append("]}")
        Return sb.ToString()
    End Function
    'φτιάχνει τον κώδικα html του χάρτη
    'τα <!--cmd--> και <!--css--> αντικαθίστανται με τον κώδικα javascript και το στυλ του χάρτη
    Private Function GenerateAerialHTML() As String
        ' The body script calls initAerialMap. With InitializeAsync's files, that function
        ' therefore has to be defined by GeoBase.js or JobTable.js for the map to start.
        Return "<!DOCTYPE html>" &
            "<html><head><meta charset='utf-8'>" &
            vbLf & "<!--cmd-->" &
            vbLf & "<!--css-->" &
            "</head><body style='margin:0;padding:0'>" &
            "<div id='map' style='width:100%;height:100vh'></div>" &
            "<script>initAerialMap('map');</script>" &
            "</body></html>"
    End Function
    'αρχικοποιεί τον χάρτη για τοπικές XY τιμές
    Public Async Function InitializeLocalXYAsync() As Task
        ' The core is created with the default environment (Nothing) only on first use; later
        ' calls reuse the existing one.
        If webView.CoreWebView2 Is Nothing Then Await webView.EnsureCoreWebView2Async(Nothing)
        webView.DefaultBackgroundColor = Color.White
        webView.NavigateToString(aerialJsAndCss(GenerateLocalXYHtml()))
        Await WaitForNavCompleted()

        ' A trivial script round trip is made after navigation, before the page is marked ready.
        Dim json As String = Await webView.ExecuteScriptAsync("JSON.stringify({status:'ok'});")
        isReady = True

        ' After readiness, initAerialMap is called a second time on top of the call already made
        ' by the page body.
        Dim initScript As String = "(function(){ initAerialMap('map'); })();"
        Await webView.ExecuteScriptAsync(initScript)
    End Function

    'εμφανίζει τα σημεία στο χάρτη, τοπικές XY τιμές
    Public Async Function LoadLocalXYAsync(points As List(Of MapPoint), Optional showNames As Boolean = True, Optional showCodes As Boolean = False) As Task
        ' Any initializer satisfies this check, because InitializeAsync sets the same flag.
        If Not isReady Then
            Throw New InvalidOperationException("InitializeLocalXYAsync")
        End If

        Dim script As String = GeneratePointsScript(points)
        ' Clearing first removes points left from earlier calls. This overload takes no drawPath
        ' flag, so the default true is passed as drawPath.
        Await webView.ExecuteScriptAsync("if(window.clearMap) window.clearMap();")

        Dim renderScript As String = String.Format("(function(){{" &
            "const scene=JSON.parse('{0}');" &
            "if(window.renderMapPoints) window.renderMapPoints(scene,true,{1},{2});" &
            "}})();", EscapeJs(script), showNames.ToString().ToLowerInvariant(), showCodes.ToString().ToLowerInvariant())

        Await webView.ExecuteScriptAsync(renderScript)
    End Function

    'Τεστ σχεδίασης του καμβά του χάρτη
    Public Async Function LocalCanvasSelfTestAsync() As Task
        ' Runs the page's self-test function if the page defines it, and does nothing before
        ' initialization.
        If Not isReady Then Return
        Await webView.ExecuteScriptAsync("if(window.localCanvasSelfTest) window.localCanvasSelfTest();")
    End Function

    'Φορτώνεται τα σημεία
    Public Async Function LoadLocalXYZAsync(points As List(Of LocalPoint), Optional drawPath As Boolean = True, Optional showNames As Boolean = True, Optional showCodes As Boolean = False) As Task
        If Not isReady Then
            Throw New InvalidOperationException("InitializeAsync πρέπει να κληθεί πρώτα.")
        End If

        ' Unlike LoadLocalXYAsync, this path sends no clearMap call before rendering.
        Dim script As String = GenerateLocalXYScript(points)

        ' Αποστολή στο script του χάρτη
        Dim renderScript As String = String.Format("(function(){{" &
            "const scene=JSON.parse('{0}');" &
            "if(window.renderMapPoints) window.renderMapPoints(scene,{1},{2},{3});" &
            "}})();", EscapeJs(script), drawPath.ToString().ToLowerInvariant(), showNames.ToString().ToLowerInvariant(), showCodes.ToString().ToLowerInvariant())

        Await webView.ExecuteScriptAsync(renderScript)
    End Function
    'Εμφανίζει τα σημεία στο χάρτη, με ΧΕΓΣΑ87 τιμές ως τοπικές XY
    Public Async Function LoadLocalXYZAsync(points As List(Of MapPoint), Optional drawPath As Boolean = True, Optional showNames As Boolean = True, Optional showCodes As Boolean = False) As Task
        ' Copies Xegsa to X and Yegsa to Y and drops lat/lng. A null list becomes an empty list.
        ' The readiness check runs only in the delegated overload, so the conversion happens
        ' before any exception.
        Dim localPts As New List(Of LocalPoint)()
        If points IsNot Nothing Then
            For Each p In points
                Dim lp As New LocalPoint()
                lp.X = p.Xegsa
                lp.Y = p.Yegsa
                lp.Z = p.Z
                lp.name = p.name
                lp.kodikos = p.kodikos
                localPts.Add(lp)
            Next
        End If

        Await LoadLocalXYZAsync(localPts, drawPath, showNames, showCodes)
    End Function
    'Αρχικοποιεί τον χάρτη για Λατ/Lon ΧΕΓΣΑ87 και GRS80 τιμές
    Public Async Function InitializeAsync() As Task

        ' The same lazy core creation as InitializeLocalXYAsync, so repeated initialization reuses
        ' the existing core.
        If webView.CoreWebView2 Is Nothing Then Await webView.EnsureCoreWebView2Async(Nothing)

        Dim data1 As String = ""
        Dim data2 As String = ""

        Try
            Dim appDir As String = System.IO.Path.Combine(Application.StartupPath, "html")
            Dim geoBasePath As String = System.IO.Path.Combine(appDir, "GeoBase.js")
            Dim jobTablePath As String = System.IO.Path.Combine(appDir, "JobTable.js")

            ' Διαβάζουμε το περιεχόμενο των αρχείων ως κείμενο
            If System.IO.File.Exists(geoBasePath) Then data1 = System.IO.File.ReadAllText(geoBasePath, System.Text.Encoding.UTF8)
            If System.IO.File.Exists(jobTablePath) Then data2 = System.IO.File.ReadAllText(jobTablePath, System.Text.Encoding.UTF8)

        Catch
            ' Αν γίνει σφάλμα, το αγνοούμε
        End Try

        Dim html As String = GenerateAerialHTML()

        ' The same both-or-neither rule as aerialJsAndCss. Here both placeholders, including the
        ' one named css, receive <script> elements.
        If Not String.IsNullOrWhiteSpace(data1) AndAlso Not String.IsNullOrWhiteSpace(data2) Then
            html = html.Replace("<!--cmd-->", "<script>" & data1 & "</script>")
            html = html.Replace("<!--css-->", "<script>" & data2 & "</script>")
        Else
            html = html.Replace("<!--cmd-->", "<script src='https://cdn.jsdelivr.net/gh/example-user/example-repo@main/html/GeoBase.js'></script>")
            html = html.Replace("<!--css-->", "<script src='https://cdn.jsdelivr.net/gh/example-user/example-repo@main/html/JobTable.js'></script>")
        End If

        webView.NavigateToString(html)
        Await WaitForNavCompleted()
        ' Readiness is set straight after navigation, with no script round trip or explicit
        ' initAerialMap call.
        isReady = True

    End Function

    'Εμφανίζει τα σημεία στο χάρτη, με Λατ/Lon ΧΕΓΣΑ87 και GRS80 τιμές
    Public Async Function LoadPointsAsync(points As List(Of MapPoint), Optional drawPath As Boolean = True, Optional showNames As Boolean = True, Optional showCodes As Boolean = False) As Task
        If Not isReady Then
            Throw New InvalidOperationException("Π1.")
        End If

        ' Uses the lat/lng serializer, so points need valid geographic values as well as
        ' Xegsa/Yegsa.
        Dim script As String = GeneratePoints84Script(points)

        Dim renderScript As String = String.Format("(function(){{" &
                                                   "const scene=JSON.parse('{0}');" &
                                                   "if(window.renderMapPoints) window.renderMapPoints(scene,{1},{2},{3});" &
                                                   "}})();", EscapeJs(script), drawPath.ToString().ToLowerInvariant(), showNames.ToString().ToLowerInvariant(), showCodes.ToString().ToLowerInvariant())

        Await webView.ExecuteScriptAsync(renderScript)
    End Function
    'Μας επιτρέπει να διαγράψουμε όλα τα φορτωμένα σημεία
    Public Async Function ClearPointsAsync() As Task
        ' Returns silently before initialization instead of throwing like the Load methods.
        If Not isReady Then Return

        Await webView.ExecuteScriptAsync("if(window.clearMap) window.clearMap();")
    End Function

    Public Async Function SetShowNamesAsync(show As Boolean) As Task
        If Not isReady Then
            Return
        End If

        ' The lowercased "true"/"false" is inserted as a JS boolean literal.
        Await webView.ExecuteScriptAsync(String.Format("if(window.setShowNames) window.setShowNames({0});", show.ToString().ToLowerInvariant()))
    End Function

    Public Async Function SetShowCodesAsync(show As Boolean) As Task
        If Not isReady Then
            Return
        End If

        ' Same pattern as SetShowNamesAsync: a silent no-op before initialization, and a call to
        ' the page's setShowCodes only if it exists.
        Await webView.ExecuteScriptAsync(String.Format("if(window.setShowCodes) window.setShowCodes({0});", show.ToString().ToLowerInvariant()))
    End Function
End Class
