Imports System.Globalization
Imports System.Text
Imports System.Text.Json
Imports Microsoft.Web.WebView2.WinForms
Imports Newtonsoft.Json.Linq

''' <summary>
''' All members except InjectLibAsync are Shared, so the class keeps no state of its own; any state
''' that persists between calls lives in the page's window object.
''' </summary>
Public Class Class_XartesKtimatologiou_NEW

    ' =========================================================
    ' JS helpers
    ' =========================================================

    Public Shared Function JsString(s As String) As String
        ' Escapes text so it can sit inside a single-quoted JavaScript literal; null becomes empty
        ' text.
        If s Is Nothing Then Return ""
        ' Backslashes are doubled first so the backslashes added for quotes and newlines are not
        ' doubled again, and CRLF is replaced before LF so it becomes a single \n. For example
        ' a'b\c becomes a\'b\\c. A lone carriage return is left unchanged.
        Return s.Replace("\", "\\").Replace("'", "\'").Replace(vbCrLf, "\n").Replace(vbLf, "\n")
    End Function

    ''' <summary>
    ''' Returns a script body, not a complete script: it contains top-level return statements and
    ''' the %KAEK% placeholder. Callers must replace the placeholder with escaped text and wrap the
    ''' body in a function, as GoToKaekAsync does. The returned true only reports that the find
    ''' button existed and was clicked. The input fill and the search click run 200 ms later, and
    ''' any false they return inside setTimeout reaches no caller.
    ''' </summary>
    Public Shared Function GetSearchByKaekBody() As String
        Return "
try{
    const kaek = '%KAEK%';

    const btn = document.querySelector('#find_KAEK-btn');
    if(!btn) return false;

    btn.click();

    setTimeout(() => {
        const input = document.querySelector('#parcel-code-input');
        if(!input) return false;

        input.value = kaek;
        input.dispatchEvent(new Event('input', { bubbles:true }));

        const go = document.querySelector('#searchParcelCode');
        if(!go) return false;

        go.click();
    }, 200);

    return true;
}catch(err){
    return 'ERR:' + (err && err.message ? err.message : err);
}
"
    End Function

    ' =========================================================
    ' Hide labels: script injected on every document created
    ' =========================================================

    Public Shared Async Sub InstallHideLabelsInjection(wv As WebView2)

        ' The control may not have created its browser core yet, so waiting here ensures
        ' CoreWebView2 exists before the script is registered. Because this is an Async Sub,
        ' callers cannot await it, and the registration may finish after the caller has moved on.
        If wv.CoreWebView2 Is Nothing Then
            Await wv.EnsureCoreWebView2Async(Nothing, Nothing)
        End If

        ' The window flag turns the script into a no-op if it runs twice in the same document.
        ' hideLabels sets visibility to hidden on the crop label and on marker icons and tooltips
        ' under #Ktimatologio, so they keep their layout space. After the immediate call, an
        ' interval reruns hideLabels every 100 ms. The counter is checked before it is
        ' incremented, so the timer clears on the eleventh tick. The shared timer handle is
        ' cleared first so only one interval runs. If document.body is absent, nothing is hidden
        ' and no timer starts, yet the flag stays set.
        Dim script As String =
    "
(function(){
if (window.__ktimaLabelsWatcherInjected) return true;
window.__ktimaLabelsWatcherInjected = true;

window.__ktimaLabelsObserver = null;

function hideLabels(){
    // Crop label
    var crop = document.querySelector('#ktima-crop-label');
    if (crop) {
        crop.style.visibility = 'hidden';
    }

    // ALL labels inside #Ktimatologio
    var parent = document.querySelector('#Ktimatologio');
    if (parent) {
        var x = parent.querySelectorAll('p.leaflet-marker-icon, .leaflet-marker-icon, p.leaflet-tooltip');
        x.forEach(function(p) {
            p.style.visibility = 'hidden';
        });
    }
}

function startWatchingAndFiltering() {
    if (!document.body) return;

    // run immediately
    hideLabels();
    // Stop observing only when a total of 10 * 100 ms (= 1 sec) passed
    var hide_labels_rec_calls = 0;
    clearInterval(window.__showLastKtimaImageTimer);
    window.__showLastKtimaImageTimer = setInterval(() => {
        hideLabels();
        if (hide_labels_rec_calls >= 10) {
            clearInterval(window.__showLastKtimaImageTimer);
        }
        hide_labels_rec_calls++;
    }, 100);
}

// Initial call in case body already exists
startWatchingAndFiltering();
})();
"

        ' The script is registered for every document created later in this WebView2 rather than
        ' run on the current page, and each call of this method registers another copy.
        Await wv.CoreWebView2.AddScriptToExecuteOnDocumentCreatedAsync(script)

    End Sub

    ' === Capture ktima map bounds as leaflet coordinates and save them ===
    Public Shared Async Function CaptureKtimaMapBoundsCoordsAsync(wv As WebView2, savePath As String) As Task(Of Boolean)

        Try
            ' Unlike the image capture, this method does not create CoreWebView2; an uninitialised
            ' control yields False.
            If wv Is Nothing OrElse wv.CoreWebView2 Is Nothing Then Return False

            ' The page script finds the Leaflet map through the container's data-maptastic-map-id
            ' attribute, which names a window property holding an object with a map member. It
            ' returns the current view bounds as a JSON string of west, south, east and north, or
            ' null when any link in that chain is missing.
            Dim scriptMapBoundsCoords As String =
        "
return (function(){
  var el = document.querySelector('#Ktimatologio');
  if (!el) return null;

  var mapId = el.getAttribute('data-maptastic-map-id');
  if (!mapId) return null;

  var obj = window[mapId];
  if (!obj || !obj.map) return null;

  var b = obj.map.getBounds();

  //минимум: и снимка, и crop работим в leaflet units
  return JSON.stringify({
    minx: b.getWest(),
    miny: b.getSouth(),
    maxx: b.getEast(),
    maxy: b.getNorth()
  });
})();
"

            ' ExecuteScriptAsync returns the script result encoded as JSON, so a null result
            ' arrives as the text null and a string result arrives wrapped in quotes.
            Dim boundsJson As String = Await wv.CoreWebView2.ExecuteScriptAsync(scriptMapBoundsCoords)
            If String.IsNullOrWhiteSpace(boundsJson) OrElse boundsJson = "null" Then
                Return False
            End If

            ' A quoted result is the stringified bounds inside a JSON string; the outer quotes are
            ' trimmed so the text can be parsed as an object.
            If boundsJson.StartsWith("""") Then
                boundsJson = boundsJson.Trim(""""c)
                boundsJson = boundsJson.Replace("" & vbLf & "", """")
            End If

            ' A missing property or a non-numeric value throws here, and the Catch below turns
            ' that into False.
            Dim docBounds As JsonDocument = JsonDocument.Parse(boundsJson)
            Dim minX As Double = docBounds.RootElement.GetProperty("minx").GetDouble()
            Dim minY As Double = docBounds.RootElement.GetProperty("miny").GetDouble()
            Dim maxX As Double = docBounds.RootElement.GetProperty("maxx").GetDouble()
            Dim maxY As Double = docBounds.RootElement.GetProperty("maxy").GetDouble()

            ' Up to 28 optional decimals with the invariant culture always writes a point as the
            ' separator and drops trailing zeros. For example, 23.5 gives "23.5" and 1.0 gives
            ' "1".
            Dim fmt As String = "0.############################"
            Dim inv As CultureInfo = CultureInfo.InvariantCulture

            ' store pairs as strings (formatted with invariant formatting)
            Dim dictu As New Dictionary(Of String, Object) From {
                {"P0", New With {.x = minX.ToString(fmt, inv), .y = maxX.ToString(fmt, inv)}},
                {"P1", New With {.x = minY.ToString(fmt, inv), .y = maxX.ToString(fmt, inv)}},
                {"P2", New With {.x = minY.ToString(fmt, inv), .y = maxY.ToString(fmt, inv)}},
                {"P3", New With {.x = minX.ToString(fmt, inv), .y = maxY.ToString(fmt, inv)}}
            }

            ' The four named pairs are serialized as an indented JSON object of x/y strings and
            ' written to savePath as UTF-8, replacing any existing file.
            Dim options As New JsonSerializerOptions() With {.WriteIndented = True}
            Dim serialized As String = JsonSerializer.Serialize(dictu, options)

            System.IO.File.WriteAllText(savePath, serialized, System.Text.Encoding.UTF8)

            Return True

        Catch ex As Exception
            ' Any failure, including parse or file-write errors, is reported only as False, and
            ' the exception is discarded.
            Return False
        End Try
    End Function

    ' === Capture ktima map image and save it cropped to the map area ===
    Public Shared Async Function CaptureKtimaMapBoundsImageAsync(wv As WebView2, savePath As String) As Task(Of Boolean)

        Try
            Dim imageWidth As Integer
            Dim windowWidth As Integer

            If wv Is Nothing Then Return False

            ' The browser core is created if it is missing, so this capture can run on a control
            ' that has not been initialised yet.
            If wv.CoreWebView2 Is Nothing Then
                Await wv.EnsureCoreWebView2Async(Nothing, Nothing)
            End If

            ' Clearing any device-metrics override first lets the page report its actual viewport
            ' size, so the capture below matches the visible window.
            Await wv.CoreWebView2.CallDevToolsProtocolMethodAsync("Emulation.clearDeviceMetricsOverride", "{}")
            Dim boundsJson As String = Await wv.CoreWebView2.CallDevToolsProtocolMethodAsync("Page.setBackgroundColorAt", "{""color"":{""r"":0,""g"":0,""b"":0,""a"":0}}")

            ' The response must hold a viewport object with width and height. A missing property
            ' throws and yields False, and a size below one pixel in either direction returns
            ' False before any capture.
            Dim docBounds As JsonDocument = JsonDocument.Parse(boundsJson)
            Dim viewportElement As JsonElement = docBounds.RootElement.GetProperty("viewport")
            Dim widthCurrentCaptureImage As Double = viewportElement.GetProperty("width").GetDouble()
            Dim heightCurrentCaptureImage As Double = viewportElement.GetProperty("height").GetDouble()
            If widthCurrentCaptureImage < 1 OrElse heightCurrentCaptureImage < 1 Then
                Return False
            End If

            ' The screenshot is requested as PNG, clipped from the origin to the viewport size at
            ' clip scale 1. The sizes are formatted with the invariant culture so any decimals
            ' keep a point inside the JSON parameters.
            Dim params As String = String.Format("{{ ""format"":""png"", ""captureBeyondViewport"":true, ""clip"": {{""x"":0, ""y"":0, ""width"":{0}, ""height"":{1}, ""scale"":1}} }}", widthCurrentCaptureImage.ToString(CultureInfo.InvariantCulture), heightCurrentCaptureImage.ToString(CultureInfo.InvariantCulture))
            Dim captureJson As String = Await wv.CoreWebView2.CallDevToolsProtocolMethodAsync("Page.captureScreenshot", params)

            ' The DevTools result carries the image as base64 text in data. It is decoded into one
            ' GDI+ bitmap, which serves both the colour analysis and the final crop.
            Dim docCapture As JsonDocument = JsonDocument.Parse(captureJson)
            Dim base64 As String = docCapture.RootElement.GetProperty("data").GetString()
            Dim imageBytes() As Byte = Convert.FromBase64String(base64)
            Dim capturedBitmap As Bitmap
            Using ms As New IO.MemoryStream(imageBytes)
                capturedBitmap = CType(Image.FromStream(ms), Bitmap)
            End Using

            imageWidth = capturedBitmap.Width
            Dim imageHeight As Integer = capturedBitmap.Height
            ' Both row tests look only at the rightmost columns, at most five of them. A narrower
            ' image uses its full width, so the loops never index below column zero.
            windowWidth = Math.Min(5, imageWidth)
            ' Tuning values for the row scans. A row counts as blue when at least 60% of the
            ' window matches, and as bright when at least 70% matches. More than 4 bright rows end
            ' the top-down scan early, and 3 non-blue rows end a run. With a 5-pixel window, 3
            ' matching pixels give 0.6: that meets the blue threshold but misses the bright one.
            Dim small_empty_start_per_cent As Double = 0.6
            Dim full_ktima_per_cent As Double = 0.7
            Dim orio_full_ktima As Integer = 4
            Dim orio_kenwn As Integer = 3
            Dim signal_ktima_start_y As Integer = 0
            Dim heightNewImage As Integer = 0

            ' The bitmap is converted to an Emgu BGR image and then to HSV. For byte images OpenCV
            ' stores hue as 0–179, so the 90–130 band tested below selects cyan-to-blue tones.
            Using imageBgr As Emgu.CV.Image(Of Emgu.CV.Structure.Bgr, Byte) = Emgu.CV.BitmapExtension.ToImage(Of Emgu.CV.Structure.Bgr, Byte)(capturedBitmap)
                Using imageHsv As New Emgu.CV.Image(Of Emgu.CV.Structure.Hsv, Byte)(imageBgr.Width, imageBgr.Height)
                    Emgu.CV.CvInvoke.CvtColor(imageBgr, imageHsv, Emgu.CV.CvEnum.ColorConversion.Bgr2Hsv)

                    ' Fraction of blue pixels in the right-hand window of row y
                    Dim tetragwno_katw_deksi_monimo As Func(Of Integer, Double) = Function(y As Integer) As Double
                                                                                      Dim count As Integer = 0
                                                                                      For x As Integer = imageWidth - windowWidth To imageWidth - 1
                                                                                          Dim hsvPixel As Emgu.CV.Structure.Hsv = imageHsv(y, x)
                                                                                          ' Blue means hue 90–130 with saturation and value
                                                                                          ' both at least 50, which excludes grey and dark
                                                                                          ' pixels that share that hue.
                                                                                          If hsvPixel.Hue >= 90 AndAlso hsvPixel.Hue <= 130 AndAlso hsvPixel.Satuation >= 50 AndAlso hsvPixel.Value >= 50 Then
                                                                                              count += 1
                                                                                          End If
                                                                                      Next
                                                                                      ' VB's / on two integers yields a Double, so the
                                                                                      ' result is a fraction from 0 to 1 and is not
                                                                                      ' truncated.
                                                                                      Return count / windowWidth
                                                                                  End Function
                    ' Fraction of bright pixels in the right-hand window of row y
                    Dim tetragwno_katw_deksi_full_ktima As Func(Of Integer, Double) = Function(y As Integer) As Double
                                                                                          Dim count As Integer = 0
                                                                                          For x As Integer = imageWidth - windowWidth To imageWidth - 1
                                                                                              Dim hsvPixel As Emgu.CV.Structure.Hsv = imageHsv(y, x)
                                                                                              ' Bright means low saturation and high value, that
                                                                                              ' is white or near-white pixels, whatever their hue.
                                                                                              If hsvPixel.Satuation <= 40 AndAlso hsvPixel.Value >= 200 Then
                                                                                                  count += 1
                                                                                              End If
                                                                                          Next
                                                                                          Return count / windowWidth
                                                                                      End Function

                    ' Count the empty rows from the bottom up
                    Dim small_empty_counter As Integer = 0
                    ' Scanning from the bottom, every blue row adds one to the trim count.
                    ' Non-blue rows are skipped while fewer than three blue rows have been seen;
                    ' the first non-blue row after three or more ends the scan. For bottom rows
                    ' blue, blue, other, blue, blue, other, the count reaches 2, carries on past
                    ' the gap, reaches 4 and stops. So 4 rows are cut from the bottom.
                    For y As Integer = imageHeight - 1 To 0 Step -1
                        Dim percentEmpty As Double = tetragwno_katw_deksi_monimo(y)
                        If percentEmpty >= small_empty_start_per_cent Then
                            ' it's a background row → count it as empty
                            small_empty_counter += 1
                            ' keep updating the last empty row as new empty rows appear
                            heightNewImage = small_empty_counter
                        Else
                            ' stop once enough empty rows were counted
                            If small_empty_counter >= orio_kenwn Then Exit For
                        End If
                    Next

                    ' Find the row where the map starts from the top down
                    Dim founStartKtima As Boolean = False
                    ' The top-down scan works in three phases. It first waits for a blue row and
                    ' marks it as the start, then counts bright rows, then follows blue rows after
                    ' the bright band.
                    Dim founEndKtima As Boolean = False
                    Dim suxnothta_mikrown_ktimatos As Integer = 0
                    Dim suxnothta_meseon_ktimatos As Integer = 0
                    ' Traced example: rows 0–9 are other and row 10 is blue, so the start is 10.
                    ' Rows 11–12 are bright. Row 13 is neither, which enters the last phase with
                    ' start 13. Rows 14–15 are blue and move the start to 15. Rows 16–18 are not
                    ' blue, reach the limit of 3 and stop, so the crop begins at row 15. If no
                    ' blue row exists, the start stays 0.
                    For y As Integer = 0 To imageHeight - 1
                        Dim percentEmpty As Double = tetragwno_katw_deksi_monimo(y)
                        Dim percentFullKtima As Double = tetragwno_katw_deksi_full_ktima(y)
                        If founStartKtima = False Then
                            If percentEmpty >= small_empty_start_per_cent Then
                                founStartKtima = True
                                signal_ktima_start_y = y
                            End If
                        ElseIf founEndKtima = False Then
                            ' Bright rows are counted even when they are not adjacent. The fifth
                            ' one ends the scan with the start still on the first blue row.
                            If percentFullKtima >= full_ktima_per_cent Then
                                suxnothta_mikrown_ktimatos += 1
                                If suxnothta_mikrown_ktimatos > orio_full_ktima Then
                                    Exit For
                                End If
                            ElseIf suxnothta_mikrown_ktimatos > 0 Then
                                founEndKtima = True
                                signal_ktima_start_y = y
                                suxnothta_meseon_ktimatos = 0
                            End If
                        Else
                            ' Each blue row moves the start down to it and resets the miss
                            ' counter. The start therefore ends on the last blue row before three
                            ' consecutive non-blue rows.
                            If percentEmpty >= small_empty_start_per_cent Then
                                signal_ktima_start_y = y
                                suxnothta_meseon_ktimatos = 0
                            Else
                                suxnothta_meseon_ktimatos += 1
                                If suxnothta_meseon_ktimatos >= orio_kenwn Then Exit For
                            End If
                        End If
                    Next
                End Using
            End Using

            ' Clamp new height to the original bitmap height to avoid out-of-range crop
            Dim signal_ktima_start_y_safe As Integer = Math.Min(signal_ktima_start_y, imageHeight)
            ' The crop drops the rows above the start and the counted bottom rows, keeping at
            ' least one row. For an 800-row image with start 15 and 4 bottom rows, it keeps 781
            ' rows from y 15. The check below caps the height so the rectangle stays inside the
            ' bitmap.
            Dim newCropHeight As Integer = Math.Max(1, imageHeight - signal_ktima_start_y - heightNewImage)
            ' Ensure the combination of y + height doesn't exceed image height
            If signal_ktima_start_y_safe + newCropHeight > imageHeight Then
                newCropHeight = imageHeight - signal_ktima_start_y_safe
            End If

            ' The full width is always kept; only rows are removed.
            Dim newCropRect As Rectangle = New Rectangle(0, signal_ktima_start_y_safe, imageWidth, newCropHeight)

            ' Create a new Bitmap from the crop rectangle using Clone to preserve pixel format
            Using croppedBitmap As Bitmap = capturedBitmap.Clone(newCropRect, capturedBitmap.PixelFormat)
                ' Ensure the target directory exists
                Dim targetDirectory As String = System.IO.Path.GetDirectoryName(savePath)
                ' The directory is created only when the path has a non-empty directory part; a
                ' bare file name saves relative to the current directory.
                If Not String.IsNullOrEmpty(targetDirectory) AndAlso Not System.IO.Directory.Exists(targetDirectory) Then
                    System.IO.Directory.CreateDirectory(targetDirectory)
                End If
                ' Save the cropped bitmap to disk (Jpeg format)
                croppedBitmap.Save(savePath, System.Drawing.Imaging.ImageFormat.Jpeg)
            End Using

            ' The source bitmap is released only after the cropped copy has been saved.
            capturedBitmap.Dispose()

            Return True

        Catch
            ' Any failure, from missing DevTools fields to file errors, yields False with no
            ' further detail.
            Return False
        End Try
    End Function

    ' Simply pans/centers the view to given leaflet coords
    Public Shared Async Function GoToPointAsync(wv As WebView2,
                               x As Double,
                               y As Double,
                               Optional scale As Double? = Nothing) As Task(Of Boolean)

        ' The control must already have its browser core; nothing is initialised here.
        If wv Is Nothing OrElse wv.CoreWebView2 Is Nothing Then Return False

        ' Invariant formatting keeps a point as the decimal separator, so the numbers are valid
        ' JavaScript literals; a comma separator would break the script.
        Dim sx As String = x.ToString(CultureInfo.InvariantCulture)
        Dim sy As String = y.ToString(CultureInfo.InvariantCulture)

        Dim sz As String = If(scale.HasValue,
                          scale.Value.ToString(CultureInfo.InvariantCulture),
                          "")

        ' The script passes [y, x] because Leaflet takes the latitude-like value first. With a
        ' numeric z it calls setView with that zoom; otherwise panTo keeps the current zoom, and
        ' neither animates. The map object is looked up on window under a fixed name, and each ERR
        ' string names the lookup that failed. Only the first three format arguments are
        ' referenced.
        Dim js As String = String.Format("
(function(){{
  const x = {0};
  const y = {1};
  const z = {2};

  const el = document.querySelector('#Ktimatologio');
  if (!el) {{ return 'ERR:no-container'; }}

  let mapId = 'BpibliothikiCoordinatesReader11-17-2025';
  if (!mapId) mapId = el.getAttribute('map-id');
  if (!mapId) {{ return 'ERR:no-map-id'; }}
    
  const obj = window[mapId];

  if (!obj || !obj.map) {{ return 'ERR:no-obj'; }}
  const map = obj.map;

  if (typeof z === 'number') {{
    map.setView([y, x], z, {{ animate: false }});
  }} else {{
    map.panTo([y, x], {{ animate: false }});
  }}

  return 'OK';
}})();
", sx, sy, sz, sx, sy, sz, sx, sy, sz)

        Try
            Await wv.CoreWebView2.ExecuteScriptAsync(js)
            ' True only means the script call did not throw; the OK or ERR string returned by the
            ' page is not inspected.
            Return True
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Unlike the other members, this is an instance method. It returns without work when the
    ''' control is not initialised and discards any script error.
    ''' </summary>
    Public Async Function InjectLibAsync(ByVal wv As WebView2) As Task

        If wv Is Nothing OrElse wv.CoreWebView2 Is Nothing Then
            Return
        End If

        Dim bundleSource As String = "
                                    // PA
                ( async () => {
                } )();
            "

        Try
            Await wv.CoreWebView2.ExecuteScriptAsync(bundleSource)
        Catch

        End Try

    End Function

    Public Shared Async Function GoToKaekAsync(wv As WebView2, kaek As String) As Task(Of Boolean)
        If wv Is Nothing OrElse wv.CoreWebView2 Is Nothing Then Return False

        ' The KAEK is trimmed, stripped of double quotes and escaped for the single-quoted literal
        ' in the body, so quotes or backslashes in it cannot end that literal early. Null becomes
        ' empty text.
        Dim safeKaek As String = JsString((If(kaek, String.Empty)).Trim().Replace("""", ""))
        ' The body contains top-level return statements, so it is wrapped in an immediately
        ' invoked function. The doubled braces are String.Format escapes for literal braces.
        Dim js As String = String.Format("(function(){{" & vbLf & "{0}" & vbLf & "}})();", GetSearchByKaekBody().Replace("%KAEK%", safeKaek))

        Try
            Dim resStr As String = Await wv.CoreWebView2.ExecuteScriptAsync(js)
            Dim ok As Boolean

            ' The page result arrives as JSON. The text true gives True and false gives False,
            ' while null or a quoted ERR: message fails to parse and leaves ok False. True
            ' therefore only means the find button was clicked; the search itself runs 200 ms
            ' later.
            Boolean.TryParse(resStr, ok)

            Return ok
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Draws a polyline on the Ktimatologio leaflet map.
    ''' </summary>
    ''' <param name="wv">The WebView2 control that hosts the map.</param>
    ''' <param name="temp_pinakas">Array of doubles in the form {x1,y1,x2,y2,...} representing polyline points.</param>
    ''' <param name="padPercent">Percentage amount of padding to add around the polyline bounds (default 0.2 = 20%).</param>
    Public Shared Async Sub DrawPolylineToKtimaMap(wv As WebView2,
                                         temp_pinakas As Double(),
                                         Optional padPercent As Double = 0.20)
        ' Because this is an Async Sub, callers cannot await the drawing or learn whether it
        ' succeeded; script errors are swallowed below.
        If wv Is Nothing OrElse wv.CoreWebView2 Is Nothing Then Return
        ' At least two points are needed, and values must come in x,y pairs such as {x1,y1,x2,y2}.
        ' An odd length or fewer than four values draws nothing.
        If temp_pinakas Is Nothing OrElse temp_pinakas.Length < 4 OrElse temp_pinakas.Length Mod 2 <> 0 Then Return

        Dim coordsXAsStr As List(Of String) = New List(Of String)
        Dim coordsYAsStr As List(Of String) = New List(Of String)

        Dim minX As Double = Double.PositiveInfinity
        Dim minY As Double = Double.PositiveInfinity
        Dim maxX As Double = Double.NegativeInfinity
        Dim maxY As Double = Double.NegativeInfinity

        ' Each pair is formatted with the invariant culture for the JavaScript arrays and folded
        ' into the bounding box of all points.
        For i As Integer = 0 To temp_pinakas.Length - 1 Step 2
            Dim xVal As Double = temp_pinakas(i)
            Dim yVal As Double = temp_pinakas(i + 1)

            coordsXAsStr.Add(xVal.ToString(CultureInfo.InvariantCulture))
            coordsYAsStr.Add(yVal.ToString(CultureInfo.InvariantCulture))
            If xVal < minX Then minX = xVal
            If yVal < minY Then minY = yVal
            If xVal > maxX Then maxX = xVal
            If yVal > maxY Then maxY = yVal
        Next

        ' Αντί να δημιουργείς custom SVG overlay:
        If coordsXAsStr.Count < 2 Then Return
        ' A zero extent in one direction is replaced by 1 so padding is still applied. For
        ' example, a vertical line gets padPercent units of horizontal padding.
        Dim width = maxX - minX
        Dim height = maxY - minY
        If width = 0 Then width = 1.0
        If height = 0 Then height = 1.0
        ' Padding is a fraction of the extent: x from 100 to 200 with 0.2 gives padX 20 and padded
        ' bounds 80 to 220. These padded bounds are written into the script as the starting extent
        ' values.
        Dim padX = width * padPercent
        Dim padY = height * padPercent
        Dim newMinX = (minX - padX).ToString(CultureInfo.InvariantCulture)
        Dim newMinY = (minY - padY).ToString(CultureInfo.InvariantCulture)
        Dim newMaxX = (maxX + padX).ToString(CultureInfo.InvariantCulture)
        Dim newMaxY = (maxY + padY).ToString(CultureInfo.InvariantCulture)

        ' Δημιουργώ τη δική μου πολυγραμμή
        Dim jsBuilder As New StringBuilder()
        ' The script needs an EPSG2100 CRS object registered on L.CRS. Without it, the script logs
        ' a warning and stops before touching the map.
        jsBuilder.AppendLine("(function() {")
        jsBuilder.AppendLine("  'use strict';
  var CRS = L.CRS.EPSG2100;
  if (!CRS) { console.warn('EPSG2100 not found'); return; }")
        ' The x and y values are emitted as two parallel numeric array literals, where index j of
        ' each forms one point.
        jsBuilder.AppendLine("  var coordsX = [" & String.Join(", ", coordsXAsStr) & "];")
        jsBuilder.AppendLine("  var coordsY = [" & String.Join(", ", coordsYAsStr) & "];")
        ' The map holder is the first window property whose name starts with the prefix. If
        ' several exist, enumeration order decides which one is used.
        jsBuilder.AppendLine("  var mapObj = null;
  for (var key in window) {
    if (key.startsWith('BpibliothikiCoordinatesReader')) {
      mapObj = window[key];
      break;
    }
  }")
        jsBuilder.AppendLine("  if (!mapObj || !mapObj.map) { console.warn('Leaflet map not found'); return; }
  var map = mapObj.map;")
        ' Before drawing, the script removes an overlay and markers stored on window. It also
        ' detaches the four named handlers from the map's mousemove, move, zoomend and resize
        ' events. Earlier polylines stay on the map; DeleteAllShapesFromKtimaMap removes those.
        jsBuilder.AppendLine("  if (window.__customSVG) window.__customSVG.remove();
  if (window.__customMarkers) window.__customMarkers.forEach(m => map.removeLayer(m));")
        jsBuilder.AppendLine("  ['__mouseMoveHandler','__resizeHandler','__zoomHandler','__moveHandler'].forEach(handlerName => {
    if (window[handlerName]) map.off('mousemove move zoomend resize', window[handlerName]);
  });")
        ' The padded bounds start the running extent, which the loop then widens to cover any
        ' point lying outside them.
        jsBuilder.AppendLine(String.Format("  var xBottomRight = {0};
  var yBottomRight = {1};
  var xTopRight = {2};
  var yTopRight = {3};", newMinX, newMinY, newMaxX, newMaxY))
        jsBuilder.AppendLine("  var coords = [];")
        jsBuilder.AppendLine("  for (var j = 0; j < coordsX.length; j++) {")
        jsBuilder.AppendLine("    const x = parseFloat(coordsX[j]);
    const y = parseFloat(coordsY[j]);")
        ' Each point is unprojected through the CRS into a LatLng, so callers pass coordinates
        ' projected in that CRS, not latitude and longitude.
        jsBuilder.AppendLine("    const latlng = CRS.unproject(L.point(x, y));
    coords.push(latlng);")
        jsBuilder.AppendLine("    if (yTopRight < y) {
        yTopRight = y;
    }
    if (xTopRight < x) {
        xTopRight = x;
    }")
        jsBuilder.AppendLine("    if (y < yBottomRight) {
        yBottomRight = y;
    } 
    if (x < xBottomRight) {
        xBottomRight = x;
    }")
        jsBuilder.AppendLine("  }")
        ' The polyline is open and red; the last point is joined to the first only if the caller
        ' repeats that point.
        jsBuilder.AppendLine("  let polyline = L.polyline(coords, { color: 'red' }); ")
        jsBuilder.AppendLine("  polyline.addTo(map); ")
        jsBuilder.AppendLine("  const leftDown = CRS.unproject(L.point(xBottomRight, yBottomRight));
  const leftUp = CRS.unproject(L.point(xTopRight, yBottomRight));")
        jsBuilder.AppendLine("})();")

        Try
            ' Script failures are discarded silently.
            Await wv.CoreWebView2.ExecuteScriptAsync(jsBuilder.ToString())
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Draws a polyline on the Ktimatologio leaflet map.
    ''' </summary>
    ''' <param name="wv">The WebView2 control that hosts the map.</param>
    ''' <param name="temp_pinakas">Array of doubles in the form {x1,y1,x2,y2,...} representing polygon points.</param>
    ''' <param name="padPercent">Percentage amount of padding to add around the polygon bounds (default 0.2 = 20%).</param>
    Public Shared Async Sub DrawPolylineToKtimaMap_old3(ByVal wv As WebView2,
                                ByVal temp_pinakas As Double(),
                                Optional ByVal padPercent As Double = 0.2)
        ' Takes the same input, computes the same padding and runs the same script steps as
        ' DrawPolylineToKtimaMap. The behavioral difference is that a script failure is shown in a
        ' message box instead of being discarded.
        If wv Is Nothing OrElse wv.CoreWebView2 Is Nothing Then Return
        If temp_pinakas Is Nothing OrElse temp_pinakas.Length < 4 OrElse temp_pinakas.Length Mod 2 <> 0 Then Return

        Dim coordsXAsStr As List(Of String) = New List(Of String)
        Dim coordsYAsStr As List(Of String) = New List(Of String)

        Dim minX As Double = Double.PositiveInfinity
        Dim minY As Double = Double.PositiveInfinity
        Dim maxX As Double = Double.NegativeInfinity
        Dim maxY As Double = Double.NegativeInfinity

        For i As Integer = 0 To temp_pinakas.Length - 1 Step 2
            Dim xVal As Double = temp_pinakas(i)
            Dim yVal As Double = temp_pinakas(i + 1)

            coordsXAsStr.Add(xVal.ToString(CultureInfo.InvariantCulture))
            coordsYAsStr.Add(yVal.ToString(CultureInfo.InvariantCulture))
            If xVal < minX Then minX = xVal
            If yVal < minY Then minY = yVal
            If xVal > maxX Then maxX = xVal
            If yVal > maxY Then maxY = yVal
        Next

        ' Αντί να δημιουργείς custom SVG overlay:
        If coordsXAsStr.Count < 2 Then Return
        Dim width = maxX - minX
        Dim height = maxY - minY
        If width = 0 Then width = 1.0
        If height = 0 Then height = 1.0
        Dim padX = width * padPercent
        Dim padY = height * padPercent
        Dim newMinX = (minX - padX).ToString(CultureInfo.InvariantCulture)
        Dim newMinY = (minY - padY).ToString(CultureInfo.InvariantCulture)
        Dim newMaxX = (maxX + padX).ToString(CultureInfo.InvariantCulture)
        Dim newMaxY = (maxY + padY).ToString(CultureInfo.InvariantCulture)

        ' Δημιουργώ τη δική μου πολυγραμμή
        Dim jsBuilder As New StringBuilder()
        jsBuilder.AppendLine("(function() {
  'use strict';")
        jsBuilder.AppendLine("  var coordsX = [" & String.Join(", ", coordsXAsStr) & "];")
        jsBuilder.AppendLine("  var coordsY = [" & String.Join(", ", coordsYAsStr) & "];")
        ' Here the CRS check comes after the coordinate arrays, which does not change the result
        ' because building the arrays has no side effects.
        jsBuilder.AppendLine("  var CRS = L.CRS.EPSG2100;")
        jsBuilder.AppendLine("  if (!CRS) { console.warn('EPSG2100 not found'); return; }")
        jsBuilder.AppendLine("  var mapObj = null;
  for (var key in window) {
    if (key.startsWith('BpibliothikiCoordinatesReader')) {
      mapObj = window[key];
      break;
    }
  }")
        jsBuilder.AppendLine("  if (!mapObj || !mapObj.map) { console.warn('Leaflet map not found'); return; }
  var map = mapObj.map;")
        jsBuilder.AppendLine("  if (window.__customSVG) window.__customSVG.remove();
  if (window.__customMarkers) window.__customMarkers.forEach(m => map.removeLayer(m));")
        jsBuilder.AppendLine("  ['__mouseMoveHandler','__resizeHandler','__zoomHandler','__moveHandler'].forEach(handlerName => {
    if (window[handlerName]) map.off('mousemove move zoomend resize', window[handlerName]);
  });")
        jsBuilder.AppendLine(String.Format("  var xBottomRight = {0};
  var yBottomRight = {1};
  var xTopRight = {2};
  var yTopRight = {3};", newMinX, newMinY, newMaxX, newMaxY))
        jsBuilder.AppendLine("  var coords = [];")
        jsBuilder.AppendLine("  for (var j = 0; j < coordsX.length; j++) {")
        jsBuilder.AppendLine("    const x = parseFloat(coordsX[j]);
    const y = parseFloat(coordsY[j]);")
        jsBuilder.AppendLine("    const latlng = CRS.unproject(L.point(x, y));
    coords.push(latlng);")
        jsBuilder.AppendLine("    if (yTopRight < y) {
        yTopRight = y;
    }
    if (xTopRight < x) {
        xTopRight = x;
    }")
        jsBuilder.AppendLine("    if (y < yBottomRight) {
        yBottomRight = y;
    } 
    if (x < xBottomRight) {
        xBottomRight = x;
    }")
        jsBuilder.AppendLine("  }")
        jsBuilder.AppendLine("  // === Custom closed polyline ===
  let polyline = L.polyline(coords, {
    color: 'red',
  });")
        jsBuilder.AppendLine("  polyline.addTo(map);")
        jsBuilder.AppendLine("  const leftDown = CRS.unproject(L.point(xBottomRight, yBottomRight));
  const leftUp = CRS.unproject(L.point(xTopRight, yBottomRight));")
        jsBuilder.AppendLine("})();")

        Try
            Await wv.CoreWebView2.ExecuteScriptAsync(jsBuilder.ToString())
        Catch ex As Exception
            ' The message box runs on the continuation after the await, which is the UI thread
            ' when the method was called from it.
            MessageBox.Show("Error: " & ex.Message)
        End Try
    End Sub

    Public Shared Async Sub DrawPolylineToKtimaMap_old2(ByVal wv As WebView2,
                                ByVal temp_pinakas As Double(),
                                Optional ByVal padPercent As Double = 0.2)
        ' Builds the same script as DrawPolylineToKtimaMap_old3, but like DrawPolylineToKtimaMap
        ' it discards any script failure.
        If wv Is Nothing OrElse wv.CoreWebView2 Is Nothing Then Return
        If temp_pinakas Is Nothing OrElse temp_pinakas.Length < 4 OrElse temp_pinakas.Length Mod 2 <> 0 Then Return

        Dim coordsXAsStr As List(Of String) = New List(Of String)
        Dim coordsYAsStr As List(Of String) = New List(Of String)

        Dim minX As Double = Double.PositiveInfinity
        Dim minY As Double = Double.PositiveInfinity
        Dim maxX As Double = Double.NegativeInfinity
        Dim maxY As Double = Double.NegativeInfinity

        For i As Integer = 0 To temp_pinakas.Length - 1 Step 2
            Dim xVal As Double = temp_pinakas(i)
            Dim yVal As Double = temp_pinakas(i + 1)

            coordsXAsStr.Add(xVal.ToString(CultureInfo.InvariantCulture))
            coordsYAsStr.Add(yVal.ToString(CultureInfo.InvariantCulture))
            If xVal < minX Then minX = xVal
            If yVal < minY Then minY = yVal
            If xVal > maxX Then maxX = xVal
            If yVal > maxY Then maxY = yVal
        Next

        ' Αντί να δημιουργείς custom SVG overlay:
        If coordsXAsStr.Count < 2 Then Return
        Dim width = maxX - minX
        Dim height = maxY - minY
        If width = 0 Then width = 1.0
        If height = 0 Then height = 1.0
        Dim padX = width * padPercent
        Dim padY = height * padPercent
        Dim newMinX = (minX - padX).ToString(CultureInfo.InvariantCulture)
        Dim newMinY = (minY - padY).ToString(CultureInfo.InvariantCulture)
        Dim newMaxX = (maxX + padX).ToString(CultureInfo.InvariantCulture)
        Dim newMaxY = (maxY + padY).ToString(CultureInfo.InvariantCulture)

        ' Δημιουργώ τη δική μου πολυγραμμή
        Dim jsBuilder As New StringBuilder()
        jsBuilder.AppendLine("(function() {
  'use strict';")
        jsBuilder.AppendLine("  var coordsX = [" & String.Join(", ", coordsXAsStr) & "];")
        jsBuilder.AppendLine("  var coordsY = [" & String.Join(", ", coordsYAsStr) & "];")
        jsBuilder.AppendLine("  var CRS = L.CRS.EPSG2100;
  if (!CRS) { console.warn('EPSG2100 not found'); return; }")
        jsBuilder.AppendLine("  var mapObj = null;
  for (var key in window) {
    if (key.startsWith('BpibliothikiCoordinatesReader')) {
      mapObj = window[key];
      break;
    }
  }")
        jsBuilder.AppendLine("  if (!mapObj || !mapObj.map) { console.warn('Leaflet map not found'); return; }
  var map = mapObj.map;")
        jsBuilder.AppendLine("  if (window.__customSVG) window.__customSVG.remove();
  if (window.__customMarkers) window.__customMarkers.forEach(m => map.removeLayer(m));")
        jsBuilder.AppendLine("  ['__mouseMoveHandler','__resizeHandler','__zoomHandler','__moveHandler'].forEach(handlerName => {
    if (window[handlerName]) map.off('mousemove move zoomend resize', window[handlerName]);
  });")
        jsBuilder.AppendLine(String.Format("  var xBottomRight = {0};
  var yBottomRight = {1};
  var xTopRight = {2};
  var yTopRight = {3};", newMinX, newMinY, newMaxX, newMaxY))
        jsBuilder.AppendLine("  var coords = [];")
        jsBuilder.AppendLine("  for (var j = 0; j < coordsX.length; j++) {")
        jsBuilder.AppendLine("    const x = parseFloat(coordsX[j]);
    const y = parseFloat(coordsY[j]);")
        jsBuilder.AppendLine("    const latlng = CRS.unproject(L.point(x, y));
    coords.push(latlng);")
        jsBuilder.AppendLine("    if (yTopRight < y) {
        yTopRight = y;
    }
    if (xTopRight < x) {
        xTopRight = x;
    }")
        jsBuilder.AppendLine("    if (y < yBottomRight) {
        yBottomRight = y;
    } 
    if (x < xBottomRight) {
        xBottomRight = x;
    }")
        jsBuilder.AppendLine("  }")
        jsBuilder.AppendLine("  // === Custom closed polyline ===
  let polyline = L.polyline(coords, {
    color: 'red',
  });")
        jsBuilder.AppendLine("  polyline.addTo(map);")
        jsBuilder.AppendLine("  const leftDown = CRS.unproject(L.point(xBottomRight, yBottomRight));
  const leftUp = CRS.unproject(L.point(xTopRight, yBottomRight));")
        jsBuilder.AppendLine("})();")

        Try
            Await wv.CoreWebView2.ExecuteScriptAsync(jsBuilder.ToString())
        Catch
        End Try
    End Sub

    Public Shared Async Sub DrawPolylineToKtimaMap_old(ByVal wv As WebView2,
                                ByVal temp_pinakas As Double(),
                                Optional ByVal padPercent As Double = 0.2)
        ' Applies the same input checks, padding and script as the other polyline methods, with
        ' the cleanup lines emitted in one block; failures are discarded.
        If wv Is Nothing OrElse wv.CoreWebView2 Is Nothing Then Return
        If temp_pinakas Is Nothing OrElse temp_pinakas.Length < 4 OrElse temp_pinakas.Length Mod 2 <> 0 Then Return

        Dim coordsXAsStr As List(Of String) = New List(Of String)
        Dim coordsYAsStr As List(Of String) = New List(Of String)

        Dim minX As Double = Double.PositiveInfinity
        Dim minY As Double = Double.PositiveInfinity
        Dim maxX As Double = Double.NegativeInfinity
        Dim maxY As Double = Double.NegativeInfinity

        For i As Integer = 0 To temp_pinakas.Length - 1 Step 2
            Dim xVal As Double = temp_pinakas(i)
            Dim yVal As Double = temp_pinakas(i + 1)

            coordsXAsStr.Add(xVal.ToString(CultureInfo.InvariantCulture))
            coordsYAsStr.Add(yVal.ToString(CultureInfo.InvariantCulture))
            If xVal < minX Then minX = xVal
            If yVal < minY Then minY = yVal
            If xVal > maxX Then maxX = xVal
            If yVal > maxY Then maxY = yVal
        Next

        ' Αντί να δημιουργείς custom SVG overlay:
        If coordsXAsStr.Count < 2 Then Return
        Dim width = maxX - minX
        Dim height = maxY - minY
        If width = 0 Then width = 1.0
        If height = 0 Then height = 1.0
        Dim padX = width * padPercent
        Dim padY = height * padPercent
        Dim newMinX = (minX - padX).ToString(CultureInfo.InvariantCulture)
        Dim newMinY = (minY - padY).ToString(CultureInfo.InvariantCulture)
        Dim newMaxX = (maxX + padX).ToString(CultureInfo.InvariantCulture)
        Dim newMaxY = (maxY + padY).ToString(CultureInfo.InvariantCulture)

        ' Δημιουργώ τη δική μου πολυγραμμή
        Dim jsBuilder As New StringBuilder()
        jsBuilder.AppendLine("(function() {
  'use strict';")
        jsBuilder.AppendLine("  var coordsX = [" & String.Join(", ", coordsXAsStr) & "];")
        jsBuilder.AppendLine("  var coordsY = [" & String.Join(", ", coordsYAsStr) & "];")
        jsBuilder.AppendLine("  var CRS = L.CRS.EPSG2100;
  if (!CRS) { console.warn('EPSG2100 not found'); return; }")
        jsBuilder.AppendLine("  var mapObj = null;
  for (var key in window) {
    if (key.startsWith('BpibliothikiCoordinatesReader')) {
      mapObj = window[key];
      break;
    }
  }")
        jsBuilder.AppendLine("  if (!mapObj || !mapObj.map) { console.warn('Leaflet map not found'); return; }
  var map = mapObj.map;")
        jsBuilder.AppendLine("  if (window.__customSVG) window.__customSVG.remove();
  if (window.__customMarkers) window.__customMarkers.forEach(m => map.removeLayer(m));
  ['__mouseMoveHandler','__resizeHandler','__zoomHandler','__moveHandler'].forEach(handlerName => {
    if (window[handlerName]) map.off('mousemove move zoomend resize', window[handlerName]);
  });")
        jsBuilder.AppendLine(String.Format("  var xBottomRight = {0};
  var yBottomRight = {1};
  var xTopRight = {2};
  var yTopRight = {3};", newMinX, newMinY, newMaxX, newMaxY))
        jsBuilder.AppendLine("  var coords = [];")
        jsBuilder.AppendLine("  for (var j = 0; j < coordsX.length; j++) {")
        jsBuilder.AppendLine("    const x = parseFloat(coordsX[j]);
    const y = parseFloat(coordsY[j]);")
        jsBuilder.AppendLine("    const latlng = CRS.unproject(L.point(x, y));
    coords.push(latlng);")
        jsBuilder.AppendLine("    if (yTopRight < y) {
        yTopRight = y;
    }
    if (xTopRight < x) {
        xTopRight = x;
    }")
        jsBuilder.AppendLine("    if (y < yBottomRight) {
        yBottomRight = y;
    } 
    if (x < xBottomRight) {
        xBottomRight = x;
    }")
        jsBuilder.AppendLine("  }")
        jsBuilder.AppendLine("  // === Custom closed polyline ===
  let polyline = L.polyline(coords, {
    color: 'red',
  });")
        jsBuilder.AppendLine("  polyline.addTo(map);")
        jsBuilder.AppendLine("  const leftDown = CRS.unproject(L.point(xBottomRight, yBottomRight));
  const leftUp = CRS.unproject(L.point(xTopRight, yBottomRight));")
        jsBuilder.AppendLine("})();")

        Try
            Await wv.CoreWebView2.ExecuteScriptAsync(jsBuilder.ToString())
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns the selected ktima polygon from the map in EGSA87 coordinates, together with its KAEK.
    ''' This method only supports 1 polygon selected.
    ''' </summary>
    ''' <param name="wv">WebView2 containing the map.</param>
    ''' <returns>(True, polygon) if the polygon was read OK, else (False, Nothing)</returns>
    Public Shared Async Function getSelectedPolyKtimaCoordinates(wv As WebView2) _
                       As Task(Of (Boolean, Class_DxfToCad.ktima_polygon))

        ' If wv.CoreWebView2 is Nothing, there's no chance to get polygon:
        If wv Is Nothing OrElse wv.CoreWebView2 Is Nothing Then
            Return (False, Nothing)
        End If

        ' The page keeps the selected polygon index in swDesmi.currentKtima. The control's
        ' ExecuteScriptAsync returns it JSON encoded, so an index of 3 may arrive as 3 or as "3".
        Try
            ' First get the id of the selected ktima:
            Dim numCurStr As String = Await wv.ExecuteScriptAsync("
( function() {
    return swDesmi.currentKtima;
})()")
            ' Remove first any whitespace
            Dim containerId = If(numCurStr IsNot Nothing, numCurStr.Trim().Trim(""""c), Nothing)
            Dim numberOfPolys As Integer = 0
            ' The trimmed text must parse as an integer; an empty result, null or any non-numeric
            ' value means there is no usable selection.
            If String.IsNullOrEmpty(containerId) OrElse Not Integer.TryParse(containerId, numberOfPolys) Then
                Return (False, Nothing)
            End If
            ' Now get coords array as string formatted
            Dim itemId As Integer = Integer.Parse(containerId)
            ' The index selects a polygon of the current map inside a page object. The expression
            ' is evaluated as script text, and its coordsInRealWorldSrs value comes back JSON
            ' encoded.
            Dim xaraktiristiko = String.Format("STUDY_polygonsOnMaps.mapsPolygonsSvgsCoordinates.polygonsPerMap[swDesmi.currentMapNum].polygons[{0}].coordsInRealWorldSrs", itemId)
            Dim arraysCoords As String = Await wv.ExecuteScriptAsync(xaraktiristiko)
            ' A string value arrives quoted with escaped inner quotes; trimming the quotes and
            ' unescaping \" turns it back into the JSON array text.
            arraysCoords = If(arraysCoords IsNot Nothing, arraysCoords.Trim().Trim(""""c).Replace("\""", """"), Nothing)
            If String.IsNullOrWhiteSpace(arraysCoords) Then
                Return (False, Nothing)
            End If

            Dim jsonArray As JArray = JArray.Parse(arraysCoords)

            ' The array must have at least four entries: index 0 holds the x values, index 1 the y
            ' values and index 3 the KAEK. Index 2 is not read.
            If jsonArray.Count < 4 Then Return (False, Nothing)

            Dim xArray As Double() = jsonArray(0).ToObject(Of Double())()
            Dim yArray As Double() = jsonArray(1).ToObject(Of Double())()
            Dim kaek As String = jsonArray(3).ToString()

            ' Points are paired by index, so lists of unequal length are rejected rather than
            ' truncated.
            If xArray.Length <> yArray.Length Then Return (False, Nothing)

            Dim myEnaKtima As Class_DxfToCad.ktima_polygon = New Class_DxfToCad.ktima_polygon()
            myEnaKtima.kaek = kaek
            myEnaKtima.points_egsa = New List(Of Class_DxfToCad.EgsaPoint)
            Dim myPoint As Class_DxfToCad.EgsaPoint

            ' Each index becomes one EgsaPoint in order, so the polygon keeps the page's vertex
            ' order. Two empty lists give a polygon with no points, and the call still succeeds.
            For i As Integer = 0 To xArray.Length - 1
                myPoint = New Class_DxfToCad.EgsaPoint
                myPoint.x = xArray(i)
                myPoint.y = yArray(i)
                myEnaKtima.points_egsa.Add(myPoint)
            Next

            Return (True, myEnaKtima)

        Catch ex As Exception
            ' Parse and conversion errors, such as non-numeric coordinates, end in (False,
            ' Nothing).
            Return (False, Nothing)
        End Try

    End Function

    ' Fits the view to the area between two given leaflet coords
    Public Shared Async Function GoToAreaAsync(wv As WebView2,
                               x1 As Double,
                               y1 As Double,
                               x2 As Double,
                               y2 As Double) As Task(Of Boolean)

        ' The control must already be initialised.
        If wv Is Nothing OrElse wv.CoreWebView2 Is Nothing Then Return False

        Dim sx1 As String = x1.ToString(CultureInfo.InvariantCulture)
        Dim sy1 As String = y1.ToString(CultureInfo.InvariantCulture)
        Dim sx2 As String = x2.ToString(CultureInfo.InvariantCulture)
        Dim sy2 As String = y2.ToString(CultureInfo.InvariantCulture)

        ' fitBounds takes the corners as [y, x], so (x1, y1) and (x2, y2) may be any two opposite
        ' corners in either order. The map is found as the first window key with the prefix. The
        ' #Ktimatologio container must exist even though nothing else here uses it.
        Dim js As String = String.Format("
(function(){{
  const x1 = {0};
  const y1 = {1};
  const x2 = {2};
  const y2 = {3};

  const el = document.querySelector('#Ktimatologio');
  if (!el) {{ return 'ERR:no-container'; }}

  let mapId = null;
  for (var key in window) {{
    if (key.startsWith('BpibliothikiCoordinatesReader')) {{
      mapId = key;
      break;
    }}
  }}
  if (!mapId) {{ return 'ERR:no-map-id'; }}

  const obj = window[mapId];
  if (!obj || !obj.map) {{ return 'ERR:no-obj'; }}
  const map = obj.map;

  map.fitBounds([[y1, x1], [y2, x2]], {{ animate: false }});

  return 'OK';
}})();
", sx1, sy1, sx2, sy2, sx1, sy1, sx2, sy2)

        Try
            Await wv.CoreWebView2.ExecuteScriptAsync(js)
            ' True only means the call did not throw; the OK or ERR text is not read.
            Return True
        Catch
            Return False
        End Try

    End Function

    ' Removes all drawn polylines from the ktima map
    Public Shared Async Sub DeleteAllShapesFromKtimaMap(wv As WebView2)

        ' Because this is an Async Sub it cannot be awaited, and an uninitialised control is
        ' ignored.
        If wv Is Nothing OrElse wv.CoreWebView2 Is Nothing Then Return

        ' Every layer that is an L.Polyline is removed. In Leaflet that includes polygons and
        ' rectangles, which derive from it. So this removes the lines drawn by the methods above
        ' and any such layers the page added itself.
        Dim js As String = "
(function() {
  var mapObj = null;
  for (var key in window) {
    if (key.startsWith('BpibliothikiCoordinatesReader')) {
      mapObj = window[key];
      break;
    }
  }
  if (!mapObj || !mapObj.map) { return 'ERR:no-map'; }
  var map = mapObj.map;

  map.eachLayer(function(layer) {
    if (layer instanceof L.Polyline) {
      map.removeLayer(layer);
    }
  });

  return 'OK';
})();
"
        ' This uses the control's own ExecuteScriptAsync; the returned OK or ERR text is stored in
        ' result but not examined.
        Dim result As String = Await wv.ExecuteScriptAsync(js)

    End Sub

End Class
