' Looks up a land parcel by its KAEK code on the ktimanet page and reads the parcel's EGSA87
' boundary coordinates out of the page's script. It shows the parcel on a WebView2 map and lets
' the user send it to CAD or save it as a DXF file. BtnFindKAEK_Click runs the lookup through
' GetKaekPolygon, which stores the result in m_kaekPolygon, and then converts it to WGS84 WKT for
' the page's ktimaResults function. BtnFindKAEK_Click enables the import and save buttons only
' after a successful lookup, and the import and save handlers disable them again. Both hand
' m_kaekPolygon to Class_DxfToCad.DrawPolygonoKtimatologioyWithKAEK. The map page is set up in
' Form_InsertKaek_Load, and the draw methods return silently while CoreWebView2 is still Nothing.
Imports System.Text

Imports System.Text.RegularExpressions

Imports Microsoft.Web.WebView2.Core

Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Threading

Imports CADApplication

Public Class Form_InsertKaek
    ''' <summary>
    ''' Parcel from the most recent lookup, passed ByRef to GetKaekPolygon and read by both the
    ''' import and save handlers.
    ''' </summary>
    Private m_kaekPolygon As New Class_DxfToCad.ktima_polygon
    Private m_exportDxf As Boolean = False


    Public Sub New()
        InitializeComponent()
    End Sub

    Private ReadOnly m_logMessages As New List(Of String)

    ''' <summary>
    ''' Reverses the projection only. It subtracts 500000 from the easting and removes the 0.9996
    ''' scale from the northing, finds the footpoint latitude mi1 from a meridian arc series, and
    ''' then applies series in D for latitude and longitude around Lon0. No datum shift is applied
    ''' here, and the outputs are in degrees.
    ''' </summary>
    Public Sub Egsa87ToWGS84_old(eastEgsa As Double, northEgsa As Double, ByRef latitudeWgs As Double, ByRef longitudeWgs As Double)
        Const a As Double = 6378137.0
        Dim e2 As Double = 0.006694380022900787
        Dim e4 As Double = e2 * e2
        Dim e6 As Double = e4 * e2

        Dim e12 As Double = e2 / (1 - e2)
        Dim dE As Double = eastEgsa - 500000.0
        Dim dN As Double = northEgsa - 0.0

        ' A0 is the series factor that turns the meridian arc length into the angle alfa on the
        ' next lines.
        Dim A0 As Double = 1 - e2 / 4 - 3 * e4 / 64 - 5 * e6 / 256

        Dim m_prime As Double = dN / 0.9996
        Dim alfa As Double = m_prime / (a * A0)
        Dim h As Double = (1 - Math.Sqrt(1 - e2)) / (1 + Math.Sqrt(1 - e2))
        Dim mi1 As Double = alfa + (3 * h / 2 - 27 * h ^ 3 / 32) * Math.Sin(2 * alfa) + (21 * h ^ 2 / 16 - 55 * h ^ 4 / 32) * Math.Sin(4 * alfa) + 151 * h ^ 3 / 96 * Math.Sin(6 * alfa) + 1097 * h ^ 4 / 512 * Math.Sin(8 * alfa)

        Dim sinF1 As Double = Math.Sin(mi1)
        Dim cosF1 As Double = Math.Cos(mi1)
        Dim tanF1 As Double = Math.Tan(mi1)

        Dim pai1 As Double = a / Math.Sqrt(1 - e2 * sinF1 * sinF1)
        Dim ri1 As Double = pai1 * (1 - e2) / (1 - e2 * sinF1 * sinF1)

        Dim D As Double = dE / (pai1 * 0.9996)
        Dim tan1 As Double = tanF1 * tanF1
        Dim C1 As Double = e12 * cosF1 * cosF1

        ' Latitude is the footpoint latitude minus even powers of D up to D^6, and longitude adds
        ' odd powers up to D^5 divided by cosF1.
        Dim latWgs As Double = mi1 - (pai1 * tanF1 / ri1) * (D * D / 2 - (5 + 3 * tan1 + 10 * C1 - 4 * C1 * C1 - 9 * e12) * D ^ 4 / 24 + (61 + 90 * tan1 + 298 * C1 + 45 * tan1 * tan1 - 252 * e12 - 3 * C1 * C1) * D ^ 6 / 720)
        Dim Lon0 As Double = 0.41887902047863906

        Dim lngWgs As Double = Lon0 + (D - (1 + 2 * tan1 + C1) * D ^ 3 / 6 + (5 - 2 * C1 + 28 * tan1 - 3 * C1 * C1 + 8 * e12 + 24 * tan1 * tan1) * D ^ 5 / 120) / cosF1

        latitudeWgs = latWgs * 180 / Math.PI
        longitudeWgs = lngWgs * 180 / Math.PI

    End Sub

    ''' <summary>
    ''' Runs the same inverse projection as Egsa87ToWGS84_old, with the bracketed terms multiplied
    ''' out. The geodetic result is then converted to Cartesian X, Y, Z, shifted by the three
    ''' translations listed in the Greek comments below, and converted back to latitude and
    ''' longitude by iteration. Outputs are in degrees.
    ''' </summary>
    Public Sub Egsa87ToWGS84(eastEgsa As Double, northEgsa As Double, ByRef latitudeWgs As Double, ByRef longitudeWgs As Double)
        Const a As Double = 6378137.0
        Dim e2 As Double = 0.006694380022900787
        Dim e12 As Double = e2 / (1 - e2)
        Dim Lon0 As Double = 0.41887902047863906
        Dim dE As Double = eastEgsa - 500000.0
        Dim dN As Double = northEgsa

        Dim m_prime As Double = dN / 0.9996
        ' Dividing the unscaled northing by a times the arc series factor gives the angle alfa,
        ' which feeds the footpoint latitude series.
        Dim alfa As Double = m_prime / (a * (1 - e2 / 4 - 3 * e2 ^ 2 / 64 - 5 * e2 ^ 3 / 256))
        Dim h As Double = (1 - Math.Sqrt(1 - e2)) / (1 + Math.Sqrt(1 - e2))
        ' mi1 is the footpoint latitude, found from alfa with a sine series in h up to the eighth
        ' harmonic.
        Dim mi1 As Double = alfa + (3 * h / 2 - 27 * h ^ 3 / 32) * Math.Sin(2 * alfa) + (21 * h ^ 2 / 16 - 55 * h ^ 4 / 32) * Math.Sin(4 * alfa) + 151 * h ^ 3 / 96 * Math.Sin(6 * alfa) + 1097 * h ^ 4 / 512 * Math.Sin(8 * alfa)

        Dim sinF1 As Double = Math.Sin(mi1)
        Dim cosF1 As Double = Math.Cos(mi1)
        Dim tanF1 As Double = Math.Tan(mi1)

        ' pai1 is the prime vertical radius and ri1 is the meridian radius, both taken at the
        ' footpoint latitude. D is the easting offset expressed in units of pai1.
        Dim pai1 As Double = a / Math.Sqrt(1 - e2 * sinF1 ^ 2)
        Dim ri1 As Double = pai1 * (1 - e2) / (1 - e2 * sinF1 ^ 2)

        Dim D As Double = dE / (pai1 * 0.9996)
        Dim tan1 As Double = tanF1 ^ 2
        Dim C1 As Double = e12 * cosF1 ^ 2
        Dim latWgs As Double = mi1 - pai1 * tanF1 / (2 * ri1) * D ^ 2 + pai1 * tanF1 / (24 * ri1) * (5 + 3 * tan1 + 10 * C1 - 4 * C1 ^ 2 - 9 * e12) * D ^ 4 - pai1 * tanF1 / (720 * ri1) * (61 + 90 * tan1 + 298 * C1 + 45 * tan1 ^ 2 - 252 * e12 - 3 * C1 ^ 2) * D ^ 6
        Dim lngWgs As Double = Lon0 + D / cosF1 - (1 + 2 * tan1 + C1) * D ^ 3 / (6 * cosF1) + (5 - 2 * C1 + 28 * tan1 - 3 * C1 ^ 2 + 8 * e12 + 24 * tan1 ^ 2) * D ^ 5 / (120 * cosF1)

        ' Cartesian coordinates are built with zero height and use pai1, which was computed at the
        ' footpoint latitude rather than at latWgs.
        Dim x As Double = pai1 * Math.Cos(latWgs) * Math.Cos(lngWgs)
        Dim y As Double = pai1 * Math.Cos(latWgs) * Math.Sin(lngWgs)
        Dim z As Double = pai1 * (1 - e2) * Math.Sin(latWgs)

        'ΓΣΑ87 => WGS84 ΓΕΩΦ.
        'ΑΝΤΙΣΤΡΟΦΗ ΜΕΤΑΤΡΟΠΗ
        'παραμετροι
        'Dx= 199.723 m
        'Dy= -74.030 m
        'Dz= -246.018m
        'WGS84 => ΓΕΩΦ.ΓΣΑ87
        'Παράμετροι  με αντίθετο πρόσημο 
        'dX = -199.723 m
        'dY = 74.030 m
        'dZ = 246.018 m
        Dim X_ As Double = x + -199.723
        Dim Y_ As Double = y + 74.03
        Dim Z_ As Double = z + 246.018

        Dim e2_ As Double = 0.0066943799901413165
        ' p is the distance from the Z axis. The first latitude guess ignores the N term, and each
        ' pass then recomputes N from the current latitude.
        Dim p As Double = Math.Sqrt(X_ ^ 2 + Y_ ^ 2)
        Dim latitudeWgs_ As Double = Math.Atan2(Z_, p * (1 - e2_))
        Dim N As Double
        Dim latitudeWgs_prev As Double
        ' Repeats until latitude changes by no more than 1e-11 radians between passes. Longitude
        ' needs no iteration and comes straight from Atan2 below.
        Do
            latitudeWgs_prev = latitudeWgs_
            N = a / Math.Sqrt(1 - e2_ * Math.Sin(latitudeWgs_) ^ 2)
            latitudeWgs_ = Math.Atan2(Z_ + e2_ * N * Math.Sin(latitudeWgs_), p)
        Loop While Math.Abs(latitudeWgs_ - latitudeWgs_prev) > 0.00000000001


        Dim longitudeWgs_ As Double = Math.Atan2(Y_, X_)

        latitudeWgs = latitudeWgs_ * 180 / Math.PI
        longitudeWgs = longitudeWgs_ * 180 / Math.PI

    End Sub

    ''' <summary>
    ''' Returns True only when at least three boundary points were parsed. Any exception, including
    ''' network errors and the 20000 ms timeout, is caught and gives False. An empty or whitespace
    ''' code returns False before any request is made.
    ''' </summary>
    Public Function GetKaekPolygon(kaekId As String, ByRef kaekPolygon As Class_DxfToCad.ktima_polygon) As Boolean
        Try
            If String.IsNullOrWhiteSpace(kaekId) Then Return False

            'TLS
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

            ' URL
            Dim url As String = "https://gs.ktimanet.gr/Gs1127/Ktimatologio.aspx?kaek=" & Uri.EscapeDataString(kaekId)

            ' Request
            Dim req As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
            req.Method = "GET"
            req.UserAgent = "Mozilla/5.0"
            req.Accept = "text/html,application/xhtml+xml"
            req.Timeout = 20000
            req.AllowAutoRedirect = True

            Dim html As String = ""
            Using resp As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
                Using sr As New StreamReader(resp.GetResponseStream(), Encoding.UTF8)
                    html = sr.ReadToEnd()
                End Using
            End Using

            ' Ψάχνουμε τη JavaScript μεταβλητή "ar" μέσα στο HTML της σελίδας
            ' Περιμένουμε script (με πολλαπλά @), π.χ.:
            ' var ar="....@EGSA87_X1@EGSA87_Y1=@... @ .... @EGSA87_X2@EGSA87_Y2== @"; 
            Dim dataSegment As String = Nothing
            ' Patterns are tried in order and the first match wins. The last pattern is a fallback
            ' that takes any quoted string containing '@'.
            For Each p As String In {
        "\bvar\s+ar\s*=\s*(?:[""'])(?<ArrayIndex>[^""']+)(?:[""'])",
        "\bar\s*=\s*(?:[""'])(?<ArrayIndex>[^""']+)(?:[""'])",
        "[""'](?<ArrayIndex>[^""']*?@[^""']*?)[""']"
    }
                Dim m0 As Match = Regex.Match(html, p, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                If m0.Success Then
                    dataSegment = m0.Groups("ArrayIndex").Value
                    Exit For
                End If
            Next

            If String.IsNullOrEmpty(dataSegment) Then Return False

            ' Everything from the last '=' onward is dropped before the '@' fields are counted.
            Dim cutEq As Integer = dataSegment.LastIndexOf("="c)
            Dim beforeEqBase64 As String = If(cutEq > -1, dataSegment.Substring(0, cutEq), dataSegment)

            ' The coordinate data starts after the second '@'; the text before it is skipped.
            Dim atCount As Integer = 0
            Dim third_Start As Integer = -1
            For i As Integer = 0 To beforeEqBase64.Length - 1
                If beforeEqBase64(i) = "@"c Then
                    atCount += 1
                    If atCount = 2 Then
                        third_Start = i
                        Exit For
                    End If
                End If
            Next

            ' Fails when there are fewer than two '@' characters or nothing follows the second
            ' one.
            If third_Start = -1 OrElse Not (third_Start + 1 < beforeEqBase64.Length) Then Return False

            ' Example: "a@b@100~200~300~@400~500~600~=" becomes "100~200~300~@400~500~600~". That
            ' splits into an X line and a Y line, each ending with an empty field after the final
            ' '~'.
            Dim cleanSegment As String = beforeEqBase64.Substring(third_Start + 1).Replace("=", "")

            ' Έλεγχος αν υπάρχουν ακριβώς 2 γραμμές συντεταγμένων
            Dim lines() As String = cleanSegment.Split(New String() {"@"}, StringSplitOptions.None)
            ' The X list and the Y list must be the only two parts, so any extra '@' in the data
            ' rejects the parcel.
            If lines.Length <> 2 Then Return False

            ' Χωρίζει τις συντεταγμένες X και Y
            Dim xs() As String = lines(0).Split("~"c)
            Dim ys() As String = lines(1).Split("~"c)

            ' Only as many pairs as the shorter list are used. In the example above both lists
            ' have 4 fields and the last one is empty, so len drops to 3.
            Dim len As Integer = Math.Min(xs.Length, ys.Length)
            If len > 0 Then
                If xs(len - 1).Length = 0 OrElse ys(len - 1).Length = 0 Then
                    ' αφαιρώ το τελευταίο κενό
                    len -= 1
                End If
            End If
            ' This check runs before the ByRef argument is replaced, so an early failure leaves
            ' the caller's previous polygon untouched.
            If len < 3 Then Return False

            ' Δημιουργεί το Class_DxfToCad.ktima_polygon
            kaekPolygon = New Class_DxfToCad.ktima_polygon()
            kaekPolygon.kaek = kaekId
            kaekPolygon.points_egsa = New List(Of Class_DxfToCad.EgsaPoint)()
            ' A pair in which either value fails to parse is skipped without an error, which can
            ' leave fewer than len points.
            For i As Integer = 0 To len - 1
                Dim xv As Double, yv As Double
                If Double.TryParse(xs(i), NumberStyles.Any, CultureInfo.InvariantCulture, xv) AndAlso
       Double.TryParse(ys(i), NumberStyles.Any, CultureInfo.InvariantCulture, yv) Then
                    ' Στρογγυλοποίηση στα 2 δεκαδικά
                    xv = Math.Round(xv, 2, MidpointRounding.AwayFromZero)
                    yv = Math.Round(yv, 2, MidpointRounding.AwayFromZero)
                    ' With the example, this adds (100,400), (200,500) and (300,600).
                    kaekPolygon.points_egsa.Add(New Class_DxfToCad.EgsaPoint() With {.x = xv, .y = yv})
                End If
            Next

            ' Κλείνει το πολύγωνο προσθέτοντας το τελευταίο σημείο και στην αρχή
            If kaekPolygon.points_egsa.Count > 0 Then
                ' A copy of the last point is inserted at index 0, giving (300,600), (100,400),
                ' (200,500), (300,600), so the first and last points are equal.
                Dim start = kaekPolygon.points_egsa(kaekPolygon.points_egsa.Count - 1)
                kaekPolygon.points_egsa.Insert(0, New Class_DxfToCad.EgsaPoint() With {.x = start.x, .y = start.y})
            End If

            kaekPolygon.kaek = kaekId
            ' The inserted closing point counts here, so two parsed points plus their copy already
            ' make three.
            Return (kaekPolygon.points_egsa.Count >= 3)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Converts with Egsa87ToWGS84 and sends the parcel to the page as WKT through the JavaScript
    ''' function ktimaResults. Each pair is written latitude first, then longitude, with 10 decimals
    ''' in invariant culture.
    ''' </summary>
    Private Sub DrawPolygonOnKtimatologioAtWebWindow_Egsa87(kaekPolygon As Class_DxfToCad.ktima_polygon)
        If kaekPolygon.points_egsa Is Nothing Then Return
        If kaekPolygon.points_egsa Is Nothing OrElse kaekPolygon.points_egsa.Count < 3 Then Return
        If WebView21 Is Nothing OrElse WebView21.CoreWebView2 Is Nothing Then Return

        ' Συντεταγμένες WGS84
        Dim wgsCoords As New List(Of String)()
        Dim firstX As Double = Double.NaN, firstY As Double = Double.NaN
        Dim lastX As Double = Double.NaN, lastY As Double = Double.NaN

        ' Μετατρέπει κάθε σημείο EGSA87 (Ν, Ε) σε WGS84 (lat, lon)
        ' και δημιουργεί το string "x y" που θα χρησιμοποιηθεί για το JavaScript
        For i As Integer = 0 To kaekPolygon.points_egsa.Count - 1
            Dim p = kaekPolygon.points_egsa(i)
            Dim lonDeg As Double = 0, latDeg As Double = 0

            ' Each point's x is passed as the easting and y as the northing.
            Egsa87ToWGS84(p.x, p.y, latDeg, lonDeg)

            If i = 0 Then firstX = latDeg : firstY = lonDeg
            lastX = latDeg : lastY = lonDeg

            Dim we As String = latDeg.ToString("F10", CultureInfo.InvariantCulture)
            Dim sn As String = lonDeg.ToString("F10", CultureInfo.InvariantCulture)
            wgsCoords.Add($"{we} {sn}")
        Next

        ' Αν το πρώτο και το τελευταίο σημείο διαφέρουν, κλείνει το πολύγωνο
        If (Math.Abs(firstX - lastX) > 1.0E-10) OrElse (Math.Abs(firstY - lastY) > 0.0000000001) Then
            Dim westStr = firstX.ToString("F10", CultureInfo.InvariantCulture)
            Dim southStr = firstY.ToString("F10", CultureInfo.InvariantCulture)
            wgsCoords.Add($"{westStr} {southStr}")
        End If

        ' Κατασκευάζει το WKT για το Polygon 
        Dim wktCode As String = "POLYGON((" & String.Join(", ", wgsCoords) & "))"

        'Escape χαρακτήρων
        Dim kaek As String = If(kaekPolygon.kaek, String.Empty).Replace("'", "''").Replace("""", """""")
        Dim ktimaCall As String = $"ktimaResults('{kaek}', '{wktCode}');"
        Dim js As String = $"{ktimaCall}"

        'Στέλνει το JavaScript στο WebView21
        WebView21.ExecuteScriptAsync(js)
    End Sub

    ''' <summary>
    ''' Same flow as DrawPolygonOnKtimatologioAtWebWindow_Egsa87, but the latitude and longitude
    ''' come from latwgs and lonwgs of gs2wg.Class1. The closing check here uses a 1e-12 tolerance.
    ''' This is the variant that BtnFindKAEK_Click calls.
    ''' </summary>
    Private Sub DrawPolygonOnKtimatologioAtWebWindow(kaekPolygon As Class_DxfToCad.ktima_polygon)
        If kaekPolygon.points_egsa Is Nothing Then Return
        If kaekPolygon.points_egsa Is Nothing OrElse kaekPolygon.points_egsa.Count < 3 Then Return
        If WebView21 Is Nothing OrElse WebView21.CoreWebView2 Is Nothing Then Return

        Dim myObject As New gs2wg.Class1()

        ' Συντεταγμένες WGS84
        Dim wgsCoords As New List(Of String)(kaekPolygon.points_egsa.Count + 1)
        Dim firstX As Double = Double.NaN, firstY As Double = Double.NaN
        Dim lastX As Double = Double.NaN, lastY As Double = Double.NaN

        ' Μετατρέπει κάθε σημείο EGSA87 (Ν, Ε) σε WGS84 (lat, lon)
        ' και δημιουργεί το string "x y" που θα χρησιμοποιηθεί για το JavaScript
        For i As Integer = 0 To kaekPolygon.points_egsa.Count - 1
            Dim p = kaekPolygon.points_egsa(i)
            Dim latDeg As Double = myObject.latwgs(p.x, p.y)
            Dim lonDeg As Double = myObject.lonwgs(p.x, p.y)
            If i = 0 Then firstX = latDeg : firstY = lonDeg
            lastX = latDeg : lastY = lonDeg
            Dim we = latDeg.ToString("F10", CultureInfo.InvariantCulture)
            Dim sn = lonDeg.ToString("F10", CultureInfo.InvariantCulture)
            wgsCoords.Add($"{we} {sn}")
        Next

        ' Αν το πρώτο και το τελευταίο σημείο διαφέρουν, κλείνει το πολύγωνο
        If Math.Abs(firstX - lastX) > 1.0E-12 OrElse Math.Abs(firstY - lastY) > 1.0E-12 Then
            Dim westStr = firstX.ToString("F10", CultureInfo.InvariantCulture)
            Dim southStr = firstY.ToString("F10", CultureInfo.InvariantCulture)
            wgsCoords.Add($"{westStr} {southStr}")
        End If

        ' Κατασκευάζει το WKT για το Polygon 
        Dim wktCode As String = "POLYGON((" & String.Join(", ", wgsCoords) & "))"

        'Escape χαρακτήρων
        Dim kaek As String = If(kaekPolygon.kaek, String.Empty).Replace("'", "''").Replace("""", """""")
        Dim ktimaCall As String = $"ktimaResults('{kaek}', '{wktCode}');"
        Dim js As String = $"{ktimaCall}"

        'Στέλνει το JavaScript στο WebView21
        WebView21.ExecuteScriptAsync(js)
    End Sub

    ''' <summary>
    ''' Both action buttons are disabled before the lookup, so a failed lookup cannot leave them
    ''' pointing at an older parcel.
    ''' </summary>
    Private Sub BtnFindKAEK_Click(sender As Object, e As EventArgs) Handles BtnFindKAEK.Click
        BtnImportToCad.Enabled = False
        BtnSaveDxf.Enabled = False

        If TbKAEK.Text = "" Then
            Class_Varius.lorlefen_message5(Me.Name, "Γίνεται εισαγωγή ΚΑΕΚ σε σημειολογία : 1112345678", "Εισαγωγή ΚΑΕΚ")
            Exit Sub
        End If

        ' The trimmed text is sent, and on success m_kaekPolygon holds the new parcel before it is
        ' drawn.
        If GetKaekPolygon(Me.TbKAEK.Text.Trim(), m_kaekPolygon) Then
            Dim sb As New StringBuilder()
            For Each point As Class_DxfToCad.EgsaPoint In m_kaekPolygon.points_egsa
                sb.AppendLine(point.x.ToString(CultureInfo.InvariantCulture) & vbTab & point.y.ToString(CultureInfo.InvariantCulture))
            Next
            DrawPolygonOnKtimatologioAtWebWindow(m_kaekPolygon)
            BtnImportToCad.Enabled = True
            BtnSaveDxf.Enabled = True
            Return
        End If

        BtnImportToCad.Enabled = False
        BtnSaveDxf.Enabled = False

        ' Reached on any failure, including network errors that GetKaekPolygon catches.
        Class_Varius.lorlefen_message5(Me.Name, "Ο ΚΑΕΚ δεν υποστηρίζεται από την εφαρμογή η λάθος σημειολογία και πληκτρολόγηση", "Εισαγωγή ΚΑΕΚ" & vbCrLf & Me.TbKAEK.Text)

    End Sub

    ''' <summary>
    ''' Pressing Enter runs the same lookup as the button. Suppressing the key press keeps Enter
    ''' from reaching the text box.
    ''' </summary>
    Private Sub TbKAEK_KeyDown(sender As Object, e As KeyEventArgs) Handles TbKAEK.KeyDown
        If e.KeyCode = Keys.Enter Then
            BtnFindKAEK.PerformClick()
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Writes m_kaekPolygon to a DXF file in the user's documents area, loads it into the connected
    ''' CAD, refreshes it, and zooms to the parcel. The fixed sleeps from My.Settings give the CAD
    ''' time to finish each command before the next one is sent.
    ''' </summary>
    Private Sub BtnImportToCad_Click(sender As Object, e As EventArgs) Handles BtnImportToCad.Click
        'Ελέγχει αν είναι διαθέσιμο το CAD
        Dim cadIsReady As Boolean = cadCommands.connect2Cad()
        If Not cadIsReady Then
            ' Me.Show() keeps the form visible after the connection message.
            ShowMessage(NoCadConnectionMessage, "")
            Me.Show()
            Exit Sub
        End If

        Try
            'Δημιουργεί το αρχείο
            Dim a1_dxf_file_path As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()

            If Class_DxfToCad.DrawPolygonoKtimatologioyWithKAEK(m_kaekPolygon, a1_dxf_file_path) = False Then
                Class_Varius.lorlefen_message5(Me.Name, "Αποτυχία εισαγώγης Κτήματος στον Cad", "Εισήχθη Κτήμα με ΚΑΕΚ ")
                Exit Sub
            End If

            'Session Sleep
            Thread.Sleep(My.Settings.time_wait_order_execute_value_2)

            'Εισάγει το αρχείο DXF στο CAD
            Try
                cadCommands.LoadDxfTodWG_File(a1_dxf_file_path)
            Catch ex As Exception
                Class_Varius.lorlefen_message5(Me.Name, "Αποτυχία εισαγώγης Κτήματος με ΚΑΕΚ στον Cad", "Εισήχθη Κτήμα με ΚΑΕΚ ")
                Exit Sub
            End Try

            'Session Sleep
            Thread.Sleep(My.Settings.time_wait_order_execute_value)

            Try
                ' Errors from the refresh are ignored, so the success message below still appears.
                cadCommands.myCadUpdate()
            Catch ex As Exception

            End Try

            Class_Varius.lorlefen_message5(Me.Name, "Επιτυχημένη εισαγώγη Κτήματος με ΚΑΕΚ ", "Εισήχθη Κτήμα με ΚΑΕΚ ")

            ' The zoom window is the parcel's bounding box widened by 10 units on each side. For
            ' example, x values from 100 to 300 give a window from 90 to 310. Zoom failures are
            ' ignored.
            Try
                Dim x_values As New List(Of Double)
                Dim y_values As New List(Of Double)
                For Each point As Class_DxfToCad.EgsaPoint In m_kaekPolygon.points_egsa
                    x_values.Add(point.x)
                    y_values.Add(point.y)
                Next
                ' After sorting, the first and last items hold the minimum and maximum of each
                ' axis.
                x_values.Sort()
                y_values.Sort()
                Dim pointMin(2) As Double
                Dim pointMax(2) As Double
                pointMin(0) = x_values(0) - 10
                pointMin(1) = y_values(0) - 10
                pointMin(2) = 0
                pointMax(0) = x_values(x_values.Count - 1) + 10
                pointMax(1) = y_values(y_values.Count - 1) + 10
                pointMax(2) = 0

                Thread.Sleep(My.Settings.time_wait_order_execute_value)

                cadCommands.zoomWindow(pointMin, pointMax)

                Thread.Sleep(My.Settings.time_wait_order_execute_value * 5)
            Catch ex As Exception

            End Try

            ' After a successful import the code box is cleared and the buttons are disabled, so
            ' importing the same parcel again needs a new lookup.
            TbKAEK.Text = ""
            BtnImportToCad.Enabled = False
            BtnSaveDxf.Enabled = False

        Catch ex As Exception
            Class_Varius.lorlefen_message5(Me.Name, "Αποτυχία εισαγώγης Κτήματος με ΚΑΕΚ στον Cad", "Εισήχθη Κτήμα με ΚΑΕΚ ")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Saves m_kaekPolygon to a path the user picks, with a default name made from "ΚΑΕΚ-" and the
    ''' current text. Cancelling the dialog returns before anything is written or cleared.
    ''' </summary>
    Private Sub BtnSaveDxf_Click(sender As Object, e As EventArgs) Handles BtnSaveDxf.Click

        Try
            Dim a1_dxf_name As String = "ΚΑΕΚ-" & TbKAEK.Text
            Dim saveDlg As New SaveFileDialog() With {
                                            .Filter = "DXF Files (*.dxf)|*.dxf",
                                            .Title = "Αποθήκευση αρχείου DXF",
                                            .FileName = a1_dxf_name & ".dxf",
                                            .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments),
                                            .AddExtension = True,
                                            .OverwritePrompt = True
                                        }

            If saveDlg.ShowDialog() <> DialogResult.OK Then Return

            Dim dxfFile As String = saveDlg.FileName

            ' The same DXF writer is used as for the CAD import, but here it writes to the chosen
            ' file.
            Dim result As Boolean = Class_DxfToCad.DrawPolygonoKtimatologioyWithKAEK(m_kaekPolygon, dxfFile)

            If result = False Then
                Class_Varius.lorlefen_message5(Me.Name, "Αποτυχία αποθήκευσης Κτήματος με ΚΑΕΚ", "Αποθηκεύτηκε Κτήμα με ΚΑΕΚ ")

                TbKAEK.Text = ""
                ' Only the failure branch clears the drawn parcel from the map. On success the
                ' drawing stays visible.
                WebView21.ExecuteScriptAsync("clearKtima()")
                BtnImportToCad.Enabled = False
                BtnSaveDxf.Enabled = False
                Return
            End If

            Class_Varius.lorlefen_message5(Me.Name, "Επιτυχημένη αποθήκευση Κτήματος με ΚΑΕΚ", "Αποθηκεύτηκε Κτήμα με ΚΑΕΚ ")
            TbKAEK.Text = ""
            BtnImportToCad.Enabled = False
            BtnSaveDxf.Enabled = False

        Catch ex As Exception
            Class_Varius.lorlefen_message5(Me.Name, "Αποτυχία αποθήκευσης Κτήματος με ΚΑΕΚ", "Αποθηκεύτηκε Κτήμα με ΚΑΕΚ ")

            TbKAEK.Text = ""
            BtnImportToCad.Enabled = False
            BtnSaveDxf.Enabled = False
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' WebView2 is created with its own user data folder under LocalApplicationData.
    ''' EnsureCoreWebView2Async must finish before Source is set so that this environment is used.
    ''' Until it finishes, the draw methods return early because CoreWebView2 is Nothing.
    ''' </summary>
    Private Async Sub Form_InsertKaek_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Φάκελος δεδομένων χρήστη του WebView2
        Dim dataRoot As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ktimatologio_map_temp")
        Dim wv2UserData As String = System.IO.Path.Combine(dataRoot, "WebView2UserData")

        Dim webViewEnvironment As CoreWebView2Environment = Await CoreWebView2Environment.CreateAsync(Nothing, wv2UserData, Nothing)

        Await WebView21.EnsureCoreWebView2Async(webViewEnvironment)

        ' The map page is a local HTML file shipped under the application folder, and it must
        ' define ktimaResults and clearKtima.
        Dim htmlPath As String = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "CSS\ktimatologio_map_temp\ktimatologio_map_temp.html")

        If File.Exists(htmlPath) Then
            WebView21.Source = New Uri(htmlPath)
        Else
            ' When the file is missing, only a message is shown and the view stays blank, so later
            ' lookups draw nothing.
            MessageBox.Show("Άγνωστο Σφάλμα.", "Σφάλμα Φόρτωσης Φυσικού Προβολής Τμήματος Ακινήτου", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

End Class
