Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms
Imports Newtonsoft.Json
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Public Class Form_DRONE_MRK


    Private ReadOnly dtDrone As New DataTable()
    Private webViewMark As WebView2
    Private currentFileName As String
    Private currentFilePath As String
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim folderDlg As New FolderBrowserDialog
        If folderDlg.ShowDialog() <> DialogResult.OK Then Return

        Dim selectedDir As String = folderDlg.SelectedPath
        TextBox1.Text = selectedDir

        ' --- 2. POIŠČI datoteko s popisom fotografij ---
        Dim firstFile As String = Directory.GetFiles(selectedDir, "*.MRK").FirstOrDefault()
        If firstFile Is Nothing Then
            MessageBox.Show("V mapi ni datotek.", "Opozorilo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        currentFileName = firstFile
        currentFilePath = firstFile

        ' --- 3. PREBERI fotografije iz mape in vrstice iz popisa ---
        Dim files = Directory.GetFiles(selectedDir, "*.JPG") _
                         .OrderBy(Function(x) x).ToList()

        Dim lines() As String = System.IO.File.ReadAllLines(firstFile)

        ' --- 4. PREVERI ŠTEVILO IN VSEBINO ---
        If files.Count <> lines.Length Then
            MessageBox.Show($"Število datotek {files.Count} se ne ujema s številom vrstic v popisu forografij {lines.Length}.",
                            "Neskladje", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        dtDrone.Clear()
        dtDrone.Columns.Clear()
        DataGridView1.DataSource = Nothing

        dtDrone.Columns.Add("Ime fotografija")
        dtDrone.Columns.Add("Y")
        dtDrone.Columns.Add("X")
        dtDrone.Columns.Add("H")
        dtDrone.Columns.Add("Uspon")
        dtDrone.Columns.Add("Zasuk")
        dtDrone.Columns.Add("GimbalAngle")
        dtDrone.Columns.Add("GimbalYawAngle")

        Const pattern As String =
            "DJI_\d{14}_\d{4,5}_POINT\d+_.*?" &
            "GPS\(([0-9.]+),([0-9.]+),[0-9.]+\)" &
            ".*?BAROMETER:([0-9.]+)" &
            ".*?ATTITUDE\(([-0-9.]+),([-0-9.]+),([-0-9.]+)\)" &
            ".*?GIMBAL\(([0-9-]+),([0-9-]+),[0-9-]+\)"


        Dim tPoint As New List(Of String)

        For i As Integer = 0 To files.Count - 1
            ' A) Ime datoteke
            Dim fotoIme As String = IO.Path.GetFileName(files(i))

            ' B) Pripadajoča vrstica iz popisa
            Dim fotoWhole = lines(i)

            ' C) Razčleni z REGEX
            Dim m = System.Text.RegularExpressions.Regex.Match(fotoWhole, pattern)

            If m.Success Then
                ' mapping: group 1..3 = X, Y, H; group 4..6 = ATTITUDE
                ' group 7 = prva vrednost GIMBAL
                Dim X = Double.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture)
                Dim Y = Double.Parse(m.Groups(2).Value, CultureInfo.InvariantCulture)
                Dim H = Double.Parse(m.Groups(3).Value, CultureInfo.InvariantCulture).ToString("F3")
                Dim Roll = Double.Parse(m.Groups(5).Value, CultureInfo.InvariantCulture).ToString("F3")
                Dim Pitch = Double.Parse(m.Groups(4).Value, CultureInfo.InvariantCulture).ToString("F3")
                Dim Yaw = Double.Parse(m.Groups(6).Value, CultureInfo.InvariantCulture).ToString("F3")
                Dim gimbal = Integer.Parse(m.Groups(7).Value)


                Dim shotKind As String
                If gimbal = 50 Then
                    shotKind = "Point"
                Else
                    shotKind = "Strip"
                End If

                dtDrone.Rows.Add(fotoIme, X, Y, H, Roll, Pitch, Yaw, shotKind)

                ' Če je point, dodaj ime v tPoint
                If shotKind = "Point" Then
                    tPoint.Add(fotoIme)
                End If
            Else
                dtDrone.Rows.Add(fotoIme, "", "", "", "", "", "", "")
            End If
        Next
        DataGridView1.DataSource = dtDrone
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

        ' Najdi prvo vrstico z "strip"
        Dim firstStripRowIndex As Integer = -1
        For r As Integer = 0 To DataGridView1.Rows.Count - 1
            Dim val As String = DataGridView1.Rows(r).Cells("GimbalYawAngle").Value?.ToString().ToLower()
            If val = "strip" Then
                DataGridView1.Rows(r).DefaultCellStyle.BackColor = Color.Red
                DataGridView1.Rows(r).DefaultCellStyle.ForeColor = Color.White
                If firstStripRowIndex < 0 Then firstStripRowIndex = r
            End If
        Next

        If firstStripRowIndex >= 0 Then
            DataGridView1.FirstDisplayedScrollingRowIndex = firstStripRowIndex
        End If

        If tPoint.Count > 0 Then
            MessageBox.Show("Fotografije, ki imajo gimbalAngle <> 50 Point ..npr.:..." + String.Join(vbCrLf, tPoint), "Opomba", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            MessageBox.Show("Vse fotografije so označene strip", "ŠTRIP", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' ---- ZDAJ naložimo mapo v Browser! ------
        ReloadWebViewWithDtDrone()

    End Sub

    Private Sub BtnExport_Click(sender As Object, e As EventArgs) Handles BtnExport.Click

        If DataGridView1.Rows.Count = 0 Then
            MessageBox.Show("Ni podatkov za izvoz.", "Opozorilo", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim invCulture As CultureInfo = CultureInfo.InvariantCulture

        ' Vrednost celice kot število (trenutna kultura, invariantna, vejica -> pika)
        Dim NumberDouble As Func(Of Object, Double?) =
            Function(v As Object) As Double?
                If v Is Nothing Then Return Nothing
                Dim s As String = v.ToString().Trim()
                Dim d As Double
                If Double.TryParse(s, NumberStyles.Float, CultureInfo.CurrentCulture, d) Then Return d
                If Double.TryParse(s, NumberStyles.Float, invCulture, d) Then Return d
                s = s.Replace(","c, "."c)
                If Double.TryParse(s, NumberStyles.Float, invCulture, d) Then Return d
                Return Nothing
            End Function

        ' --- METASHAPE EXPORT ---
        If RBmetashape.Checked Then

            Dim sfd As New SaveFileDialog With {
                .Filter = "TXT datoteke (*.txt)|*.txt|Vse datoteke|*.*",
                .Title = "Izberite ime in mesto za shrambo datoteke",
                .FileName = If(String.IsNullOrEmpty(currentFileName), "export.txt", Path.GetFileNameWithoutExtension(currentFileName) & ".txt"),
                .InitialDirectory = If(String.IsNullOrEmpty(currentFileName), Environment.GetFolderPath(Environment.SpecialFolder.Personal), Path.GetDirectoryName(currentFileName))
            }


            ' Če uporabnik prekliče, izhod
            If sfd.ShowDialog() <> DialogResult.OK Then
                Return
            End If

            Dim exportLines As New List(Of String)
            exportLines.Add("#label" & vbTab & "#X" & vbTab & "#Y" & vbTab & "#Z" & vbTab & "#enable" & vbTab & "#accuracy_horizontal" & vbTab & "#accuracy_vertical")

            Dim brojcFoto As Integer = 0

            ' Pretvorba koordinat in dodajanje vrstice
            For Each row As DataGridViewRow In DataGridView1.Rows
                If row.IsNewRow Then Continue For

                Dim fotoIme As String = row.Cells("Ime fotografija").Value?.ToString()
                Dim Y As Double? = NumberDouble(row.Cells("Y").Value)
                Dim X As Double? = NumberDouble(row.Cells("X").Value)
                Dim H As Double? = NumberDouble(row.Cells("H").Value)
                Dim roll As Double? = NumberDouble(row.Cells("Uspon").Value)
                Dim pitch As Double? = NumberDouble(row.Cells("Zasuk").Value)
                Dim yaw As Double? = NumberDouble(row.Cells("GimbalAngle").Value)
                Dim gimbalAngle As String = row.Cells("GimbalYawAngle").Value?.ToString()

                If X.HasValue AndAlso Y.HasValue AndAlso H.HasValue Then
                    Dim result As Double() = Class_CoordsTransformHepos2Egsa.From_Lat_Lon_Z_Hepos_2_E_N_H_egsa_with_correctionGrid_And_OrtometricHeight(Y.Value, X.Value, H.Value)
                    If result Is Nothing OrElse result.Length < 3 Then Continue For

                    Dim xt As String = result(0).ToString("F3", invCulture)
                    Dim yt As String = result(1).ToString("F3", invCulture)
                    Dim zt As String = result(2).ToString("F3", invCulture)


                    exportLines.Add(String.Join(vbTab, New String() {
                            fotoIme,
                            xt,
                            yt,
                            zt,
                            If(roll.HasValue, roll.Value.ToString("F3", invCulture), ""),
                            If(pitch.HasValue, pitch.Value.ToString("F3", invCulture), ""),
                            If(yaw.HasValue, yaw.Value.ToString("F3", invCulture), ""),
                            gimbalAngle
                        }))
                    brojcFoto += 1

                End If
            Next

            ' Zapis v datoteko
            File.WriteAllLines(sfd.FileName, exportLines, Encoding.UTF8)
            MessageBox.Show(String.Format("Izvoz končan! Izvoženih fotografij: {0}", brojcFoto) & Environment.NewLine & sfd.FileName, "Informacija", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

        'webodm txt csv export 
        If RBwebodm.Checked Then


            Dim odmCulture As CultureInfo = CultureInfo.InvariantCulture

            ' Nastavi privzeto mapo, če obstaja
            Dim inputDir As String = If(
                                        Not String.IsNullOrEmpty(currentFileName),
                                        Path.GetDirectoryName(currentFileName),
                                        If(Directory.Exists(TextBox1.Text),
                                      TextBox1.Text,
                                      Environment.GetFolderPath(Environment.SpecialFolder.Personal)))

            Dim outputPath As String = Path.Combine(inputDir, "exportWebOdmGcpFromRel.txt")

            ' Pripravi vrstice za izvoz
            Dim exportLines As New List(Of String)
            exportLines.Add("EPSG:2100")
            Dim exportedCount As Integer = 0

            For Each row As DataGridViewRow In DataGridView1.Rows
                If row.IsNewRow Then Continue For

                Dim fotoIme As String = row.Cells("Ime fotografija").Value?.ToString()
                Dim Y As Double? = NumberDouble(row.Cells("Y").Value)
                Dim X As Double? = NumberDouble(row.Cells("X").Value)
                Dim H As Double? = NumberDouble(row.Cells("H").Value)
                Dim roll As Double? = NumberDouble(row.Cells("Uspon").Value) 'roll
                Dim pitch As Double? = NumberDouble(row.Cells("Zasuk").Value) ' pitch
                Dim yaw As Double? = NumberDouble(row.Cells("GimbalAngle").Value)
                Dim gimbalAngle As String = row.Cells("GimbalYawAngle").Value?.ToString()

                If X.HasValue AndAlso Y.HasValue AndAlso H.HasValue Then
                    Dim result As Double() = Class_CoordsTransformHepos2Egsa.From_Lat_Lon_Z_Hepos_2_E_N_H_egsa_with_correctionGrid_And_OrtometricHeight(Y.Value, X.Value, H.Value)
                    If result Is Nothing OrElse result.Length < 3 Then Continue For

                    Dim xt As String = result(0).ToString("F3", odmCulture)
                    Dim yt As String = result(1).ToString("F3", odmCulture)
                    Dim zt As String = result(2).ToString("F3", odmCulture)


                    Dim rollPitchDelta As String = ""
                    If roll.HasValue AndAlso pitch.HasValue Then
                        rollPitchDelta = Math.Sqrt(roll.Value * roll.Value + pitch.Value * pitch.Value).ToString("F3", odmCulture)
                    End If

                    Dim zasukDelta As String = If(yaw.HasValue, yaw.Value.ToString("F3", odmCulture), "")

                    Dim exportLine As String = String.Join(vbTab, New String() {
                            fotoIme,
                            xt, yt, zt,
                            "1", "1", "1",
                            rollPitchDelta,
                            zasukDelta,
                            gimbalAngle
                        })

                    exportLines.Add(exportLine)
                    exportedCount += 1
                End If
            Next

            File.WriteAllLines(outputPath, exportLines, Encoding.UTF8)
            MessageBox.Show($"Izvoz v WebODM format končan!{Environment.NewLine}Fotografij: {exportedCount}{Environment.NewLine}{outputPath}", "Informacija", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

        If RBtxt.Checked Then
            ' ---- TXT EXPORT ----
            'Izvoz v CSV datoteko
            If DataGridView1.Columns.Count = 0 OrElse DataGridView1.Rows.Count = 0 Then
                MessageBox.Show("Ni podatkov za izvoz!", "Opozorilo", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            Else
                ' IZVOZ V CSV !!!
                Dim sfd As New SaveFileDialog With {
                               .Filter = "TXT datoteke (*.txt)|*.txt|Vse datoteke|*.*",
                               .Title = "Shrani označbo kot",
                               .FileName = If(String.IsNullOrEmpty(currentFileName), "oznacbe.txt", Path.GetFileNameWithoutExtension(currentFileName) & ".txt"),
                               .InitialDirectory = If(String.IsNullOrEmpty(currentFileName), Environment.GetFolderPath(Environment.SpecialFolder.Personal), Path.GetDirectoryName(currentFileName))
                           }

                ' Če uporabnik prekliče, izhod
                If sfd.ShowDialog() <> DialogResult.OK Then
                    Return
                End If
                Dim nl = Environment.NewLine

                ' Vsebina zbrana v seznamu vrstic
                Dim sb As New List(Of String)
                ' 1. Dinamična glava iz DataGridView1.Columns
                Dim header As String = String.Join(",", DataGridView1.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.HeaderText.Replace(".", ";")).ToArray)
                sb.Add(header)

                ' 2. Vsebina: vsaka vrstica iz DataGridViewa
                For Each row As DataGridViewRow In DataGridView1.Rows
                    If row.IsNewRow Then Continue For
                    Dim rowValues As New List(Of String)
                    For Each col As DataGridViewColumn In DataGridView1.Columns
                        Dim val As String = If(row.Cells(col.Index).Value, "").ToString()
                        ' Zamenjaj vejice, prelome vrstic in tabulatorje
                        val = val.Replace(",", ".")
                        val = val.Replace(vbLf, " ")
                        val = val.Replace(vbCr, " ")
                        val = val.Replace(vbTab, " ")
                        rowValues.Add(val)

                    Next
                    sb.Add(String.Join(",", rowValues))
                Next

                File.WriteAllLines(sfd.FileName, sb, Encoding.UTF8)

                MessageBox.Show("Izpisanih " & sb.Count - 1 & " vrstic v datoteko" & nl & sfd.FileName, "Informacija", MessageBoxButtons.OK, MessageBoxIcon.Information)


            End If


        End If

        If CboxKml.Checked Then
            SHP_M4_KML_pointlist_Export_CreateFromDataGridView()
        End If


    End Sub

    Private Shared Function HtmlEncode(s As String) As String
        If s Is Nothing Then Return ""
        Return WebUtility.HtmlEncode(s)
    End Function

    ' Vrni prvo obstoječo vrednost med danimi imeni stolpcev
    Private Function GetCell(row As DataGridViewRow, ParamArray names() As String) As String
        For Each n In names
            If DataGridView1.Columns.Contains(n) Then
                Dim v = row.Cells(n).Value
                If v IsNot Nothing Then
                    Return v.ToString()
                End If
            End If
        Next
        Return ""
    End Function

    ' Vrednost celice kot število
    Private Function GetCellAsDouble(row As DataGridViewRow, ParamArray names() As String) As Double?

        Dim s As String = GetCell(row, names)
        If String.IsNullOrWhiteSpace(s) Then Return Nothing

        Dim d As Double
        If Double.TryParse(s, NumberStyles.Any, CultureInfo.InvariantCulture, d) Then Return d
        If Double.TryParse(s, NumberStyles.Any, CultureInfo.CurrentCulture, d) Then Return d
        Return Nothing

    End Function

    Private Sub SHP_M4_KML_pointlist_Export_CreateFromDataGridView()

        Try
            If DataGridView1 Is Nothing OrElse DataGridView1.Rows.Count = 0 Then
                MessageBox.Show("Ni podatkov za izvoz.", "Informacija", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            'Poišči mapo in ime za KML
            Dim outputFolder As String
            Dim fileName As String

            If Not String.IsNullOrEmpty(currentFilePath) AndAlso File.Exists(currentFilePath) Then
                outputFolder = Path.GetDirectoryName(currentFilePath)
                fileName = Path.GetFileNameWithoutExtension(currentFilePath) & ".kml"
            ElseIf Not String.IsNullOrWhiteSpace(TextBox1.Text) AndAlso Directory.Exists(TextBox1.Text) Then
                outputFolder = TextBox1.Text
                fileName = "pointlist.kml"
            Else
                outputFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                fileName = "pointlist.kml"
            End If

            'trenutna datoteka
            Dim outputKmlPath As String = Path.Combine(outputFolder, fileName)

            'Številke v invariantni kulturi
            Dim kmlCulture As CultureInfo = CultureInfo.InvariantCulture

            ' 1. Osnove KML-ja
            Dim sb As New StringBuilder()
            sb.AppendLine("<?xml version='1.0' encoding='UTF-8'?>")
            sb.AppendLine("<kml xmlns='http://www.opengis.net/kml/2.2'>")
            sb.AppendLine("<Document>")
            sb.AppendLine("  <name>" & System.Security.SecurityElement.Escape(fileName) & "</name>")
            ' --- Style za ŠTRIP ---
            sb.AppendLine("  <Style id='stripIcon'>")
            sb.AppendLine("    <IconStyle>")
            sb.AppendLine("      <Icon>")
            sb.AppendLine("        <href>http://maps.google.com/mapfiles/kml/paddle/ylw-circle.png</href>")
            sb.AppendLine("      </Icon>")
            sb.AppendLine("    </IconStyle>")
            sb.AppendLine("  </Style>")

            ' --- Style za POINT ---
            sb.AppendLine("  <Style id='pointIcon'>")
            sb.AppendLine("    <IconStyle>")
            sb.AppendLine("      <Icon>")
            sb.AppendLine("        <href>http://maps.google.com/mapfiles/kml/paddle/grn-circle.png</href>")
            sb.AppendLine("      </Icon>")
            sb.AppendLine("    </IconStyle>")
            sb.AppendLine("  </Style>")

            ' --- Style za linijo ---
            sb.AppendLine("  <Style id='lineStyle'>")
            sb.AppendLine("    <LineStyle>")
            sb.AppendLine("      <color>ff0000ff</color>")
            sb.AppendLine("      <width>2</width>")
            sb.AppendLine("    </LineStyle>")
            sb.AppendLine("  </Style>")

            ' 2. Placemark za vsako fotografijo
            ' Lista za shranjevanje linije
            Dim linijaLista As New List(Of String)

            For Each row As DataGridViewRow In DataGridView1.Rows
                If row.IsNewRow Then Continue For

                Dim fotoIme As String = If(row.Cells("Ime fotografija").Value, "").ToString()
                Dim latText As String = If(row.Cells("Y").Value, "").ToString()
                Dim lonText As String = If(row.Cells("X").Value, "").ToString()
                Dim hText As String = If(row.Cells("H").Value, "").ToString()
                Dim usponText As String = If(row.Cells("Uspon").Value, "").ToString()
                Dim zasukText As String = If(row.Cells("Zasuk").Value, "").ToString()
                Dim gimbalText As String = If(row.Cells("GimbalAngle").Value, "").ToString()
                Dim vrstaText As String = If(row.Cells("GimbalYawAngle").Value, "").ToString()

                Dim colLat As Double
                If Not Double.TryParse(latText, NumberStyles.Float, kmlCulture, colLat) Then Continue For
                Dim colLon As Double
                If Not Double.TryParse(lonText, NumberStyles.Float, kmlCulture, colLon) Then Continue For
                Dim colH As Double
                If Not Double.TryParse(hText, NumberStyles.Float, kmlCulture, colH) Then colH = 0

                ' Dodaj v listo lon,lat,h
                linijaLista.Add(colLon.ToString(kmlCulture) & "," & colLat.ToString(kmlCulture) & "," & colH.ToString(kmlCulture))

                Dim styleUrl As String = If(vrstaText.Trim().ToLower() = "strip", "#stripIcon", "#pointIcon") ' izbira ikone glede na vrsto
                Dim cdataFotoIme As String = System.Security.SecurityElement.Escape(fotoIme)
                Dim cdataHtml As String = System.Security.SecurityElement.Escape(vrstaText)

                Dim opis As String = String.Format("<b>{0}</b><br/>", cdataFotoIme) &
                    String.Format("<b>Y=>Lat=>{0}</b><br/>", colLat.ToString("F8", kmlCulture)) &
                    String.Format("<b>X=>Lon=>{0}</b><br/>", colLon.ToString("F8", kmlCulture)) &
                    String.Format("<b>Z=>H=>{0}</b><br/>", colH.ToString("F3", kmlCulture)) &
                    String.Format("Uspon: {0}<br/>", System.Security.SecurityElement.Escape(usponText)) &
                    String.Format("Zasuk: {0}<br/>", System.Security.SecurityElement.Escape(zasukText)) &
                    String.Format("GimbalAngle: {0}<br/>", System.Security.SecurityElement.Escape(gimbalText)) &
                    String.Format("<b>{0}</b>", cdataHtml)

                'Placemark 
                sb.AppendLine("  <Placemark>")
                sb.AppendLine("    <styleUrl>" & styleUrl & "</styleUrl>")
                sb.AppendLine("    <description><![CDATA[" & opis & "]]></description>")
                sb.AppendLine("    <Point>")
                sb.AppendLine("      <altitudeMode>absolute</altitudeMode>")
                sb.AppendLine("      <coordinates>" & colLon.ToString(kmlCulture) & "," & colLat.ToString(kmlCulture) & "," & colH.ToString(kmlCulture) & "</coordinates>")
                sb.AppendLine("    </Point>")
                sb.AppendLine("  </Placemark>")


            Next

            ' Linija slikanja (polyline, brez zapiranja)
            If linijaLista.Count >= 2 Then
                sb.AppendLine("  <Placemark>")
                sb.AppendLine("    <name>Slikanje-pointlist</name>")
                sb.AppendLine("    <styleUrl>#lineStyle</styleUrl>")
                sb.AppendLine("    <LineString>")
                sb.AppendLine("      <tessellate>1</tessellate>")
                sb.AppendLine("      <altitudeMode>absolute</altitudeMode>")
                sb.AppendLine("      <coordinates>")
                sb.AppendLine("        " & String.Join(" ", linijaLista))
                sb.AppendLine("      </coordinates>")
                sb.AppendLine("    </LineString>")
                sb.AppendLine("  </Placemark>")
            End If

            ' 3. Zaklepaj Document in kml
            sb.AppendLine("</Document>")
            sb.AppendLine("</kml>")

            ' KML - UTF-8 brez BOM
            Dim utf8NoBom As New UTF8Encoding(False)
            System.IO.File.WriteAllText(outputKmlPath, sb.ToString(), utf8NoBom)

            ' Obvestilo o uspešnem izvozu
            MessageBox.Show("KML zapis je uspešno ustvarjen:" & vbCrLf & outputKmlPath, "Informacija", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            MessageBox.Show("Napaka pri izvozu KML datoteke: " & ex.Message, "Opozorilo", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub


    '—————————
    'mark drone data as points
    '—————————
    ' WebView2 na Panel1: najprej naložimo spletno mapo, nato pošljemo točke
    Private Async Sub Form_DRONE_MRK_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        webViewMark = New WebView2() With {
            .Dock = DockStyle.Fill
        }
        ' Dodaj ga na Panel1
        Panel1.Controls.Add(webViewMark)


        Await webViewMark.EnsureCoreWebView2Async(Nothing)

        ' Po navigaciji pošlji vrstice iz DataGridView
        AddHandler webViewMark.CoreWebView2.NavigationCompleted, Sub(s, args) ReloadWebViewWithDtDrone()
        ' Povej kateri html želiš uporabiti
        webViewMark.CoreWebView2.Navigate("https://maps.example/drone/MAP_DronPlaniran_Pregled_Tock.html")

    End Sub

    ' Pošlji vrstice iz DataGridView na mapo kot JSON
    Private Async Sub ReloadWebViewWithDtDrone()

        Await webViewMark.EnsureCoreWebView2Async(Nothing)

        Dim rowsAll = DataGridView1.Rows.Cast(Of DataGridViewRow)() _
            .Where(Function(row) Not row.IsNewRow AndAlso CStr(row.Cells("Y").Value) <> "") _
            .Select(Function(row) New With {
                .Photo = row.Cells("Ime fotografija").Value?.ToString(),
                .Latitude = Double.Parse(CStr(row.Cells("Y").Value)),
                .Longtitude = Double.Parse(CStr(row.Cells("X").Value)),
                .Altitude = Double.Parse(CStr(row.Cells("H").Value)),
                .XAccuracy = Double.Parse(CStr(row.Cells("Uspon").Value)),
                .YAccuracy = Double.Parse(CStr(row.Cells("Zasuk").Value)),
                .ZAccuracy = Double.Parse(CStr(row.Cells("GimbalAngle").Value)),
                .RTKStatus = row.Cells("GimbalYawAngle").Value?.ToString()
            }).ToList()
        Dim jsonData As String = JsonConvert.SerializeObject(rowsAll)
        webViewMark.CoreWebView2.PostWebMessageAsJson(jsonData)
    End Sub


End Class
