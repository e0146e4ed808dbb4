' Looks up a parcel boundary by its identifier. GetKaekPolygon requests the service page for that
' identifier over HTTPS, scrapes a "srid=" coordinate string out of the HTML or script, and parses
' its two tilde-separated value lists into a Class_DxfToCad.ktima_polygon. Control runs from
' download to regex search, string slicing and number parsing, and every failed step returns False
' instead of throwing. The form's own event handlers are empty.
Imports System.Net
Imports System.Text.RegularExpressions

Public Class Form_InsertKaek2

    ''' <summary>
    ''' Returns True only when the point list ends with at least three entries. kaekPolygon is
    ''' replaced only after the coordinate string passes its checks, so on earlier failures the
    ''' caller's value is left unchanged.
    ''' </summary>
    Public Function GetKaekPolygon(ByVal kaekId As String, ByRef kaekPolygon As Class_DxfToCad.ktima_polygon) As Boolean
        Try
            If String.IsNullOrWhiteSpace(kaekId) Then Return False

            ' Ορισμός πρωτοκόλλου TLS 1.2 για HTTPS
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

            ' Κατασκευή URL
            Dim url As String = "https://geodesy.gov.gr/proxy/kaek.asp?id=" & Uri.EscapeDataString(kaekId)

            ' Δημιουργία HTTP request
            Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
            request.Method = "GET"
            request.UserAgent = "Mozilla/5.0 (Windows NT 10.0; Win64; x64)"
            request.Accept = "*/*"
            ' The timeout is 20 seconds in milliseconds; when it expires the exception is caught
            ' below and the function returns False.
            request.Timeout = 20000
            request.AllowAutoRedirect = True

            ' Λήψη απόκρισης
            Dim html As String = ""
            Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
                ' The body is decoded as UTF-8 whatever charset the server declares.
                Using reader As New System.IO.StreamReader(response.GetResponseStream(), System.Text.Encoding.UTF8)
                    html = reader.ReadToEnd()
                End Using
            End Using

            ' Εντοπίζουμε το URL που περιέχει τις συντεταγμένες (από την απάντηση)
            ' Μπορεί να υπάρχει απ' ευθείας στην απάντηση ή να προκύπτει μέσα από JavaScript
            Dim coordMatch As String = Nothing
            ' The patterns are tried in order and the first hit wins; group 1 captures from
            ' "srid=" up to the next double quote.
            Dim patterns As String() = {
                "location\.href\.substring\(\d+\)\s*\+\s*""(srid=[^""]+)""",
                "window\.location\.href\s*=\s*""[^""]+\?(srid=[^""]+)""",
                "href=""[^""]+\?(srid=[^""]+)"""
            }
            For Each pattern In patterns
                Dim m As Match = Regex.Match(html, pattern, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                If m.Success Then
                    coordMatch = m.Groups(1).Value
                    Exit For
                End If
            Next

            If String.IsNullOrEmpty(coordMatch) Then Return False

            ' Παράδειγμα: srid=-2100192~-2100300~...~-2100192@@4232473~4232473~...~4232473
            Dim lastEq As Integer = coordMatch.LastIndexOf("="c)
            Dim part = If(lastEq > -1, coordMatch.Substring(lastEq + 1), coordMatch)
            ' Βρίσκουμε το δεύτερο @
            Dim atCount As Integer = 0
            Dim secondAtIdx As Integer = -1
            For i = 0 To part.Length - 1
                If part.Chars(i) = "@"c Then
                    atCount += 1
                    If atCount = 2 Then
                        secondAtIdx = i
                        Exit For
                    End If
                End If
            Next
            ' Everything after the second '@' is taken as coordinates. For example, part
            ' "a@@1~2~3@4~5~6" gives secondAtIdx 2 and coordStr "1~2~3@4~5~6". Fewer than two '@',
            ' or nothing after the second one, fails.
            If secondAtIdx = -1 OrElse secondAtIdx + 1 >= part.Length Then Return False

            Dim coordStr As String = part.Substring(secondAtIdx + 1).Replace("srid=", "")

            ' Χωρίζουμε στα δύο μέρη των συντεταγμένων
            Dim yx As String() = coordStr.Split(New String() {"@"}, StringSplitOptions.None)
            ' Exactly one more '@' must separate the two value lists; the example splits into
            ' "1~2~3" and "4~5~6".
            If yx.Length <> 2 Then Return False

            Dim yVals As String() = yx(0).Split("~"c)
            Dim xVals As String() = yx(1).Split("~"c)
            ' Pairs are counted over the shorter list. A trailing '~' leaves an empty last entry,
            ' which is dropped once here.
            Dim coordCount As Integer = Math.Min(yVals.Length, xVals.Length)
            If coordCount > 0 AndAlso (String.IsNullOrEmpty(yVals(coordCount - 1)) OrElse String.IsNullOrEmpty(xVals(coordCount - 1))) Then
                coordCount -= 1
            End If
            If coordCount < 3 Then Return False

            ' Δημιουργία πολυγώνου
            kaekPolygon = New Class_DxfToCad.ktima_polygon
            kaekPolygon.kaek = kaekId
            kaekPolygon.points_egsa = New List(Of Class_DxfToCad.EgsaPoint)

            ' Προσθήκη σημείων: x από το πρώτο μέρος, y από το δεύτερο
            For idx As Integer = 0 To coordCount - 1
                Dim xVal As Double
                Dim yVal As Double

                ' The first list feeds x and the second feeds y. A pair where either value fails
                ' to parse is skipped silently, so fewer points than coordCount may be added.
                If Double.TryParse(yVals(idx), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, xVal) AndAlso Double.TryParse(xVals(idx), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, yVal) Then
                    ' Values are rounded to two decimals with halves away from zero, so 0.125
                    ' becomes 0.13.
                    xVal = Math.Round(xVal, 2, MidpointRounding.AwayFromZero)
                    yVal = Math.Round(yVal, 2, MidpointRounding.AwayFromZero)
                    kaekPolygon.points_egsa.Add(New Class_DxfToCad.EgsaPoint With {.x = xVal, .y = yVal})
                End If
            Next

            ' Close the polygon by repeating the last point at the start
            If kaekPolygon.points_egsa.Count > 0 Then
                ' Despite its name, first is the last parsed point. A new copy goes to index 0, so
                ' [A, B, C] becomes [C, A, B, C].
                Dim first = kaekPolygon.points_egsa(kaekPolygon.points_egsa.Count - 1)
                kaekPolygon.points_egsa.Insert(0, New Class_DxfToCad.EgsaPoint With {.x = first.x, .y = first.y})
            End If

            ' Επιστροφή
            kaekPolygon.kaek = kaekId
            ' The count includes the inserted copy.
            Return kaekPolygon.points_egsa.Count >= 3

        Catch
            ' Network failures, HTTP error statuses raised by GetResponse, and any other exception
            ' all end here as False.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' No setup happens on load; GetKaekPolygon uses no form state.
    ''' </summary>
    Private Sub Form_InsertKaek2_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub WebView21_Click(sender As Object, e As EventArgs) Handles WebView21.Click

    End Sub

End Class
