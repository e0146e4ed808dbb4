' Computes cut and fill volumes between two surfaces, each either a DXF of 3D faces or a
' horizontal plane at a user-entered elevation. The radio buttons call UpdateUIState, which
' enables either the file picker or the elevation input for each surface. Btn_OK_Click validates
' the choice and maps it to one of three mode strings, which then select the volume routine, the
' common-area source and the heatmap export. It writes a text log and a PNG heatmap into a new
' timestamped folder under Documents, then opens them. On load, the viewer attaches to WebView21.
Imports Clipper2Lib.Clipper
Imports System.IO
Imports Microsoft.Web.WebView2.Core
Imports System.Text
Imports Clipper2Lib


Public Class Form_xomatismoiTIN

    ''' <summary>
    ''' UpdateUIState clears these when the matching surface is switched to plane mode. Btn_OK_Click
    ''' reads the file names from the text boxes, not from these fields.
    ''' </summary>
    Dim SelectedArxikiEpifaneiaFilePath As String = Nothing
    Dim SelectedTelikiEpifaneiaFilePath As String = Nothing

    ''' <summary>
    ''' Bound to WebView21 once, in the Load handler, through InitViewerAsync.
    ''' </summary>
    Public viewer As New Class_XomatismoiTIN_3D

    Private Const CutFill_Precision As Double = 0.0000001
    ''' <summary>
    ''' Passed as the first tolerance to both DebugRun routines; calculateTINOrioArea uses it as
    ''' Settings.EpsXY.
    ''' </summary>
    Private Const Offset As Double = 0.001
    ''' <summary>
    ''' Passed as the tolerance argument to both heatmap exports.
    ''' </summary>
    Private Const Zero As Double = 0.00000001

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Recomputes both surfaces from scratch on every call, so repeated or redundant calls are
    ''' harmless. When a surface is in DXF mode, its picker and name box are enabled and its
    ''' elevation input is disabled; otherwise the reverse happens. Leaving DXF mode also wipes the
    ''' chosen name, so switching back requires picking the file again.
    ''' </summary>
    Private Sub UpdateUIState()
        Dim Arxikiselected As Boolean = RB_SelectArxikiEpifaneia.Checked
        Btn_SelectArxikiEpifaneia.Enabled = Arxikiselected
        ' Kept read-only so the name can only come from the file dialog.
        Tb_NameArxikiEpifaneia.ReadOnly = True
        Tb_NameArxikiEpifaneia.Enabled = Arxikiselected

        NUD__IpsometroArxikisEpipedisEpifaneias.Enabled = Not Arxikiselected
        If Not Arxikiselected Then
            Tb_NameArxikiEpifaneia.Text = ""
            SelectedArxikiEpifaneiaFilePath = Nothing
        End If

        Dim Telikiselected As Boolean = RB_SelectTelikiEpifaneia.Checked
        Btn_SelectTelikiEpifaneia.Enabled = Telikiselected
        Tb_NameTelikiEpifaneia.ReadOnly = True
        Tb_NameTelikiEpifaneia.Enabled = Telikiselected

        NUD_IpsometroTelikisEpipedisEpifaneias.Enabled = Not Telikiselected
        If Not Telikiselected Then
            Tb_NameTelikiEpifaneia.Text = ""
            SelectedTelikiEpifaneiaFilePath = Nothing
        End If

        If Arxikiselected AndAlso Telikiselected Then
            Me.Text = "Υπολόγισμοι TIN"
        ElseIf Arxikiselected Xor Telikiselected Then
            Me.Text = "Υπολόγισμοι TIN"
        Else
            Me.Text = "Υπολόγισμοι TIN"
        End If
    End Sub

    ''' <summary>
    ''' Returns a closure that prefixes each message with the current time and appends it as a line.
    ''' When called from a non-UI thread, it marshals the append with BeginInvoke instead of
    ''' touching the control directly. If the box is Nothing, it does nothing.
    ''' </summary>
    Private Function CreateTextBoxLogger(tb As TextBox) As Action(Of String)
        Return Sub(msg As String)
                   If tb Is Nothing Then Return
                   Dim line As String = String.Format("{0} {1}{2}", DateTime.Now, msg, Environment.NewLine)
                   If tb.InvokeRequired Then
                       tb.BeginInvoke(Sub() tb.AppendText(line))
                   Else
                       tb.AppendText(line)
                   End If
               End Sub
    End Function

    Private Sub Btn_Cancel_Click(sender As Object, e As EventArgs) Handles Btn_Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' All four radio handlers delegate to UpdateUIState, so the enabled state depends only on
    ''' which buttons are currently checked.
    ''' </summary>
    Private Sub RB_SelectArxikiEpifaneia_CheckedChanged(sender As Object, e As EventArgs) Handles RB_SelectArxikiEpifaneia.CheckedChanged
        UpdateUIState()
    End Sub

    Private Sub RB_ArxikiEpifaneiaEpipedo_CheckedChanged(sender As Object, e As EventArgs) Handles RB_ArxikiEpifaneiaEpipedo.CheckedChanged
        UpdateUIState()
    End Sub

    Private Sub RB_SelectTelikiEpifaneia_CheckedChanged(sender As Object, e As EventArgs) Handles RB_SelectTelikiEpifaneia.CheckedChanged
        UpdateUIState()
    End Sub

    Private Sub RB_TelikiEpifaneiaEpipedo_CheckedChanged(sender As Object, e As EventArgs) Handles RB_TelikiEpifaneiaEpipedo.CheckedChanged
        UpdateUIState()
    End Sub

    Private Sub Btn_SelectArxikiEpifaneia_Click(sender As Object, e As EventArgs) Handles Btn_SelectArxikiEpifaneia.Click

        ' If the dialog is cancelled, the text box keeps its previous value.
        Dim OpenFileDialog1 As New OpenFileDialog() With {
            .Filter = "Dxf Files (3d Faces)|*.dxf|All Files (*.*)|*.*",
            .Title = "Επλιλογή DXF 3d FACES"
        }
        Using openFileDialog1
            If openFileDialog1.ShowDialog() = DialogResult.OK Then
                Tb_NameArxikiEpifaneia.Text = openFileDialog1.FileName
            End If
        End Using

        'Force moving cursor to the end of the text
        Tb_NameArxikiEpifaneia.SelectionStart = Tb_NameArxikiEpifaneia.TextLength
    End Sub

    Private Sub Btn_SelectTelikiEpifaneia_Click(sender As Object, e As EventArgs) Handles Btn_SelectTelikiEpifaneia.Click

        Dim OpenFileDialog2 As New OpenFileDialog() With {
            .Filter = "Dxf Files (3d Faces)|*.dxf|All Files (*.*)|*.*",
            .Title = "Επλιλογή DXF 3d FACES"
        }
        Using openFileDialog2
            If openFileDialog2.ShowDialog() = DialogResult.OK Then
                Tb_NameTelikiEpifaneia.Text = openFileDialog2.FileName
            End If
        End Using

        'Force moving cursor to the end of the text
        Tb_NameTelikiEpifaneia.SelectionStart = Tb_NameTelikiEpifaneia.TextLength

    End Sub

    ''' <summary>
    ''' Runs the whole calculation on the UI thread. It validates the input, picks a mode, computes
    ''' volumes and the common area, writes the log, exports the heatmap, and opens the results.
    ''' Each validation failure shows a warning and exits before any file is touched.
    ''' </summary>
    Private Sub Btn_OK_Click(sender As Object, e As EventArgs) Handles Btn_OK.Click
        Dim TinResults_Debug As Class_XomatismoiTIN.Results
        ' Cleared so the debug lines shown belong only to this run.
        TextBox1.Clear()
        Dim calc3dTINvolume As New Class_XomatismoiTIN

        Try
            ' Οι dxf επιλογες απο την επιφανεια ΕΔΑΦΟΥΣ και ΣΧΕΔΙΑΣΜΟΥ!! 
            Dim ArxikiDxfName As String = Tb_NameArxikiEpifaneia.Text.Trim()
            Dim TelikiDxfName As String = Tb_NameTelikiEpifaneia.Text.Trim()

            ' Τα radialbutton για τις 2 επιφάνειες (Αρχική κα Τελική)
            Dim arxikiTypeDxf As Boolean = RB_SelectArxikiEpifaneia.Checked     '1η Επιφάνεια απο DXF (πχ Εδάφους)
            Dim telikiTypeDxf As Boolean = RB_SelectTelikiEpifaneia.Checked     '2η Επιφάνεια απο DXF (πχ Σχεδίασης)
            Dim arxikiTypeEpipedo As Boolean = RB_ArxikiEpifaneiaEpipedo.Checked    '1η Επιφάνεια σε Επίπεδο
            Dim telikiTypeEpipedo As Boolean = RB_TelikiEpifaneiaEpipedo.Checked    '2η Επιφάνεια σε Επίπεδο

            ' Το ύψος της επιφάνειας σε Επίπεδο
            Dim value_Arxiki_Dxfname As Double = If(arxikiTypeEpipedo, Convert.ToDouble(NUD__IpsometroArxikisEpipedisEpifaneias.Value), 0.0)
            Dim value_Teliki_Dxfname As Double = If(telikiTypeEpipedo, Convert.ToDouble(NUD_IpsometroTelikisEpipedisEpifaneias.Value), 0.0)


            'Ερευνα περζεντα των textbox με δεδομενο επιφτεια dxf  χωρητς τυπου επιφανειας!! 
            If Not (arxikiTypeDxf Or arxikiTypeEpipedo) OrElse Not (telikiTypeDxf Or telikiTypeEpipedo) Then
                MessageBox.Show("Δεν έχετε επιλέξει τύπο για όλες τις Επιφάνειες. Παρακαλώ επιλέξτε." & vbCrLf & "            Εξοδος απο την εφαρμογή.", "Σφαλμα Πλήρωσης Όλων των Πεδίων", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' Checks that the file exists before any parsing, so a stale or mistyped path fails
            ' here with a message and not deep inside the DXF reader.
            If arxikiTypeDxf AndAlso (String.IsNullOrWhiteSpace(ArxikiDxfName) OrElse Not File.Exists(ArxikiDxfName)) Then
                MessageBox.Show("Δεν έχετε επιλέξει Εδάφους.", "Κενή Επιλογή ΔΧΕ", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If telikiTypeDxf AndAlso (String.IsNullOrWhiteSpace(TelikiDxfName) OrElse Not File.Exists(TelikiDxfName)) Then
                MessageBox.Show("Δεν έχετε επιλέξει Σχεδιασμού!", "Κενή Επιλογή ΔΧΕ", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Ταοποίηση παρασόμενων παραμέτρων εισαγόμενων απο το χρήστη!
            Dim curentFunctionType As String
            ' After the checks above, the only combination left for the Else branch is plane
            ' versus plane, which is refused.
            If arxikiTypeDxf AndAlso telikiTypeDxf Then
                curentFunctionType = "ArxikesEpifaneiasDxf_TelikesEpifaneiasDxf"
            ElseIf arxikiTypeDxf AndAlso telikiTypeEpipedo Then
                curentFunctionType = "ArxikesEpifaneiasDxf_TelikesEpifaneiasEpipedo"
            ElseIf arxikiTypeEpipedo AndAlso telikiTypeDxf Then
                curentFunctionType = "ArxikesEpifaneiasEpipedo_TelikesEpifaneiasDxf"
            Else
                MessageBox.Show("Παρακαλώ επιλέξτε ποιες Επιφάνειες θα επιλέξετε.", "Μη Έγκυρη Επιλογή", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Καθορισμός των υψών των dxf επιφανείων! 
            Dim zmin_Arxiki As Double = Double.NaN
            Dim zmax_Arxiki As Double = Double.NaN
            Dim cosMluseda_Arxiki As Double = Double.NaN

            Dim zmin_Teliki As Double = Double.NaN
            Dim zmax_Teliki As Double = Double.NaN
            Dim cosMluseda_Teliki As Double = Double.NaN

            ' Fills the minimum and maximum height and a third value. The log prints that value as
            ' an area in m2, and the single-DXF modes reuse it as the common area.
            If arxikiTypeDxf Then Class_DxfToCad.getZminZmaxAndTotalAreaFrom3dFacesSurface(ArxikiDxfName, zmin_Arxiki, zmax_Arxiki, cosMluseda_Arxiki)
            If telikiTypeDxf Then Class_DxfToCad.getZminZmaxAndTotalAreaFrom3dFacesSurface(TelikiDxfName, zmin_Teliki, zmax_Teliki, cosMluseda_Teliki)

            ' Κυρία Επέξεργασία ανάλογα με τον συνδιασμό παραμέτρων μεταξύ διαφορετικών Αρχικών ή τελικών επιφάνειων!
            Select Case curentFunctionType
                Case "ArxikesEpifaneiasDxf_TelikesEpifaneiasDxf"
                    ' The three numeric arguments match the values calculateTINOrioArea stores as
                    ' EpsXY, EpsZ and MinTriArea.
                    TinResults_Debug = calc3dTINvolume.DebugRun_TinVsTin(ArxikiDxfName, TelikiDxfName, Offset, 0.005, 0.0001, Sub(m As String) TextBox1.AppendText(m & Environment.NewLine))


                    '============================== ArxikesEpifaneiasDxf_TelikesEpifaneiasEpipedo  ============================
                Case "ArxikesEpifaneiasDxf_TelikesEpifaneiasEpipedo"
                    TinResults_Debug = calc3dTINvolume.DebugRun_TinVsPlane(ArxikiDxfName, value_Teliki_Dxfname, Offset, 0.005, 0.0001, Sub(m As String) TextBox1.AppendText(m & Environment.NewLine))

                    '============================== ArxikesEpifaneiasEpipedo_TelikesEpifaneiasDxf  ============================
                Case "ArxikesEpifaneiasEpipedo_TelikesEpifaneiasDxf"
                    ' TinVsPlane always takes the DXF first, so here the plane is really the
                    ' initial surface and the sense is reversed. Cut and fill are swapped and net
                    ' is negated. For example, a reported cut of 120 and fill of 30 become cut 30
                    ' and fill 120.
                    Dim planeResults As Class_XomatismoiTIN.Results = calc3dTINvolume.DebugRun_TinVsPlane(TelikiDxfName, value_Arxiki_Dxfname, Offset, 0.005, 0.0001, Sub(m As String) TextBox1.AppendText("[Plane/TIN] " & m & Environment.NewLine))
                    TinResults_Debug = planeResults
                    ' The originals are saved in locals before they are overwritten, so the swap
                    ' stays correct whether Results is a reference or a value type.
                    Dim planeCut As Double = planeResults.Cut_m3
                    Dim planeFill As Double = planeResults.Fill_m3
                    TinResults_Debug.Cut_m3 = planeFill
                    TinResults_Debug.Fill_m3 = planeCut
                    TinResults_Debug.Net_m3 = -planeResults.Net_m3

            End Select

            ' Stays NaN if no mode matches, which prints as "NaN" in the log.
            Dim value_Koino_Dxfname As Double = Double.NaN
            ' area calculation Dxf
            If curentFunctionType = "ArxikesEpifaneiasDxf_TelikesEpifaneiasDxf" Then

                ' With two DXFs, the area comes from their intersected outline. The single-DXF
                ' modes instead use that file's own area from
                ' getZminZmaxAndTotalAreaFrom3dFacesSurface.
                value_Koino_Dxfname = calculateKatakoryfhTINoriou(ArxikiDxfName, TelikiDxfName)

            ElseIf curentFunctionType = "ArxikesEpifaneiasDxf_TelikesEpifaneiasEpipedo" Then
                value_Koino_Dxfname = cosMluseda_Arxiki

            ElseIf curentFunctionType = "ArxikesEpifaneiasEpipedo_TelikesEpifaneiasDxf" Then
                value_Koino_Dxfname = cosMluseda_Teliki

            End If


            ' Δημιουργία φάκελου αποτελεσμάτων!
            Dim folderBasePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "LORLEFEN", "ResultsVTR")

            ' Δημιουργία Υποφακέλων με DateTime string!
            Dim folderDateString As String = DateTime.Now.ToString("yyyy-MM-dd HH.mm.ss")

            ' Δημιουργία του πλήρους path με το συγκεκριμένο φάκελο Ημέρας και Ώρας αποθήκευσης! 
            Dim final_FolderPath As String = Path.Combine(folderBasePath, folderDateString)
            ' Creates any missing parent folders and does not fail if the folder already exists.
            Directory.CreateDirectory(final_FolderPath)

            ' ---- Διαμόρφωση των αποτελεσμάτων του log File! ----
            ' Number format
            Dim n As Func(Of Double, String) = Function(v) If(Double.IsNaN(v), "NaN", v.ToString("F2"))
            Dim pad As Func(Of String, Integer, String) = Function(s, total) s.PadLeft(total)
            Dim totalWidth = 15

            ' Δημιουργία Αρχείου LogFile με αποτελέσματα Υπολογγισμών TIN!
            Dim filePath_SaveLogFile = IO.Path.Combine(final_FolderPath, $"DebugLog_KatakoryfhDekapodiou_{folderDateString}.txt")
            Dim lines As New List(Of String) From {
                "---- Output ----",
                "TimeStamp: " & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"),
                ""
            }

            If arxikiTypeDxf Then

                lines.Add("ArxikiEpifaneiaDxf: " & ArxikiDxfName)
                lines.Add("        Emvadon Katakoryfhs: " & pad(n(cosMluseda_Arxiki), totalWidth) & " m2")
                lines.Add("         MinH: " & pad(n(zmin_Arxiki), totalWidth) & " max H: " & pad(n(zmax_Arxiki), 7) & " m")


            Else
                lines.Add("ArxikiEpifaneiaEpipedo_H: " & value_Arxiki_Dxfname.ToString("F2") & " m")
                lines.Add("        Emvadon Katakoryfhs: " & pad("NaN", totalWidth))
                lines.Add("         MinH: " & pad("NaN", totalWidth) & " max H: " & pad("NaN", 7) & " m")
            End If

            lines.Add("")

            If telikiTypeDxf Then

                lines.Add("TelikiEpifaneiaDxf: " & TelikiDxfName)
                lines.Add("        Emvadon Katakoryfhs: " & pad(n(cosMluseda_Teliki), totalWidth) & " m2")
                lines.Add("         MinH: " & pad(n(zmin_Teliki), totalWidth) & " max H: " & pad(n(zmax_Teliki), 7) & " m")

            Else
                lines.Add("TelikiEpifaneiaEpipedo_H: " & value_Teliki_Dxfname.ToString("F2") & " m")
                lines.Add("        Emvadon Katakoryfhs: " & pad("NaN", totalWidth))
                lines.Add("         MinH: " & pad("NaN", totalWidth) & " max H: " & pad("NaN", 7) & " m")
            End If

            lines.Add("")
            lines.Add("        Emvadon Koinou Oriou: " & pad(n(value_Koino_Dxfname), totalWidth) & " m2")
            lines.Add("")
            lines.Add("         Kivos (m3): " & pad(n(TinResults_Debug.Cut_m3), totalWidth) & " m3")
            lines.Add("         Ogos  (m3): " & pad(n(TinResults_Debug.Fill_m3), totalWidth) & " m3")
            lines.Add("         Net   (m3): " & pad(n(TinResults_Debug.Net_m3), totalWidth) & " m3")
            lines.Add("")
            ' The sign of Net picks the label, and the magnitude is printed. For example, a Net of
            ' -42.5 prints "AVG_CUT (m2): 42.50".
            lines.Add("        " & If(TinResults_Debug.Net_m3 < 0, "    AVG_CUT (m2): ", "   AVG_FILL (m2): ") & Math.Abs(TinResults_Debug.Net_m3).ToString("F2") & " m2")

            ' Overwrites any file with the same name and writes UTF-8 so the text is preserved.
            File.WriteAllLines(filePath_SaveLogFile, lines, Encoding.UTF8)

            ' Δημιουργία Αρχείου HeatmapBitmap με αποτελέσματα Υπολογγισμών TIN και αποθήκευση του στον καθορισμένο φάκελο!
            Dim filePath_HeatmapBitmap = IO.Path.Combine(final_FolderPath, $"DebugHeatmap_KatakoryfhDekapodiou_{folderDateString}.png")

            ' --------- Παραγωγή των αποτελεσμάτων σε Bitmap για τους διαφορετικού τύπου subfolders!
            Dim heatmapCreated As Boolean = False
            ' Wrapped separately so a heatmap failure is only logged to TextBox1. The log file
            ' stays written, heatmapCreated stays False, and the image is not opened.
            Try
                If curentFunctionType = "ArxikesEpifaneiasDxf_TelikesEpifaneiasEpipedo" Then
                    ' The same mode-to-argument mapping as the volume step: the DXF path comes
                    ' first and the plane elevation second.
                    heatmapCreated = calc3dTINvolume.ExportHeatmap_TinVsPlane(ArxikiDxfName, value_Teliki_Dxfname, filePath_HeatmapBitmap, Zero, 1400, 20, 140)

                ElseIf curentFunctionType = "ArxikesEpifaneiasEpipedo_TelikesEpifaneiasDxf" Then
                    heatmapCreated = calc3dTINvolume.ExportHeatmap_TinVsPlane(TelikiDxfName, value_Arxiki_Dxfname, filePath_HeatmapBitmap, Zero, 1400, 20, 140)

                ElseIf curentFunctionType = "ArxikesEpifaneiasDxf_TelikesEpifaneiasDxf" Then
                    heatmapCreated = calc3dTINvolume.ExportHeatmap_TinVsTin(ArxikiDxfName, TelikiDxfName, filePath_HeatmapBitmap, Zero, 1400, 20, 140)

                End If
            Catch exHeatmap As Exception
                TextBox1.AppendText("Heatmap error: " & exHeatmap.Message & Environment.NewLine)
            End Try

            ' Opens the folder, then the log and the image with their associated applications.
            ' Each two-second Sleep blocks the form between the launches.
            Process.Start("explorer.exe", final_FolderPath)
            System.Threading.Thread.Sleep(2000)
            If File.Exists(filePath_SaveLogFile) Then Process.Start(filePath_SaveLogFile)
            System.Threading.Thread.Sleep(2000)
            If heatmapCreated AndAlso File.Exists(filePath_HeatmapBitmap) Then Process.Start(filePath_HeatmapBitmap)

            ' Logmessage test!
            TextBox1.AppendText("Computation completed. Folder path: " & final_FolderPath & Environment.NewLine)

        Catch ex As Exception
            ' Catches any failure from parsing, calculation, folder creation or writing the log.
            ' Files already written before the error stay on disk.
            MessageBox.Show("Η Εφαρμογή Υπολογιμών ΤΙΝ απέτυχε. Λάθος: " & ex.Message, "Υπολογισμοί ΤΙΝ", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Loads both DXFs as triangle lists and traces their shared outline with
    ''' calculateKoinoOrio2Epifaneion, using Clipper2 round joins and the given numeric options. It
    ''' converts the outline points to DXF points and returns the area that embadonIdioktisias
    ''' computes from them.
    ''' </summary>
    Private Function calculateKatakoryfhTINoriou(ArxikiDxfName As String, TelikiDxfName As String) As Double

        Dim ArxikoxTriangleList As New List(Of Class_XomatismoiLorlefen.xTriangle)
        Dim TelikoxTriangleList As New List(Of Class_XomatismoiLorlefen.xTriangle)
        Dim xPointsList As New List(Of Class_XomatismoiLorlefen.xPoint)
        Dim LorlefenPointsList As New List(Of Class_DxfToCad.dxfLorlefenPoint)
        Dim KatakoryfhTINoriou As Double
        ArxikoxTriangleList = Class_DxfToCad.DxfSurfaceFrom3dFacesTolistOfxTriangle(ArxikiDxfName)
        TelikoxTriangleList = Class_DxfToCad.DxfSurfaceFrom3dFacesTolistOfxTriangle(TelikiDxfName)

        xPointsList = Class_XomatismoiLorlefen.calculateKoinoOrio2Epifaneion(ArxikoxTriangleList, TelikoxTriangleList, 0, Clipper2Lib.JoinType.Round, 4, 0.2, 0)
        LorlefenPointsList = Class_DxfToCad.fromListOfXpointsToListOfDxfPoints(xPointsList)

        KatakoryfhTINoriou = Class_DxfToCad.embadonIdioktisias(LorlefenPointsList)

        Return KatakoryfhTINoriou

    End Function


    ' Εμβαδόν κοινού ορίου δύο επιφανειών TIN
    '====================================================================================
    Private Function calculateTINOrioArea(calc3dTINvolume As Class_XomatismoiTIN, ArxikiDxfName As String, TelikiDxfName As String) As Double

        Dim SettingsOfTinTriangles As New Class_XomatismoiTIN.Settings With {.EpsXY = Offset, .EpsZ = 0.005, .MinTriArea = 0.0001}
        Dim ResultsOfARXIKO_TinTriangles As New Class_XomatismoiTIN.Results()
        Dim ResultsOfTELIKO_TinTriangles As New Class_XomatismoiTIN.Results()

        Dim ArxikoTinTriangleList As List(Of Class_XomatismoiTIN.Tri) = calc3dTINvolume.ParseDxf(ArxikiDxfName, SettingsOfTinTriangles, ResultsOfARXIKO_TinTriangles)
        Dim TelikoTinTriangleList As List(Of Class_XomatismoiTIN.Tri) = calc3dTINvolume.ParseDxf(TelikiDxfName, SettingsOfTinTriangles, ResultsOfTELIKO_TinTriangles)

        ' Rejects a null or empty list from either parse before the conversion loops run.
        If Not (ArxikoTinTriangleList IsNot Nothing AndAlso TelikoTinTriangleList IsNot Nothing) OrElse ArxikoTinTriangleList.Count = 0 OrElse TelikoTinTriangleList.Count = 0 Then
            Return Double.NaN
        End If


        ' --- Παραγωγή λίστας τριγώνων Class_XomatismoiLorlefen
        Dim ArxikoxTriangleList As New List(Of Class_XomatismoiLorlefen.xTriangle)
        ' Copies each vertex field by field, P0, P1 and P2 into Vertice1 to Vertice3, keeping the
        ' vertex order and therefore the winding.
        For Each ti In ArxikoTinTriangleList
            ArxikoxTriangleList.Add(New Class_XomatismoiLorlefen.xTriangle With {
                                           .Vertice1 = New Class_XomatismoiLorlefen.xPoint With {.X = ti.P0.X, .Y = ti.P0.Y, .Z = ti.P0.Z},
                                           .Vertice2 = New Class_XomatismoiLorlefen.xPoint With {.X = ti.P1.X, .Y = ti.P1.Y, .Z = ti.P1.Z},
                                           .Vertice3 = New Class_XomatismoiLorlefen.xPoint With {.X = ti.P2.X, .Y = ti.P2.Y, .Z = ti.P2.Z}})
        Next

        Dim TelikoxTriangleList As New List(Of Class_XomatismoiLorlefen.xTriangle)
        For Each ti In TelikoTinTriangleList
            TelikoxTriangleList.Add(New Class_XomatismoiLorlefen.xTriangle With {
                                           .Vertice1 = New Class_XomatismoiLorlefen.xPoint With {.X = ti.P0.X, .Y = ti.P0.Y, .Z = ti.P0.Z},
                                           .Vertice2 = New Class_XomatismoiLorlefen.xPoint With {.X = ti.P1.X, .Y = ti.P1.Y, .Z = ti.P1.Z},
                                           .Vertice3 = New Class_XomatismoiLorlefen.xPoint With {.X = ti.P2.X, .Y = ti.P2.Y, .Z = ti.P2.Z}})
        Next

        ' ---- Αποθήκευση κοινού ΟΡΙΟΥ ΜΕΤΑΞΥ ΤΑ ΑΡΧΙΚΟΥ και ΤΕΛΙΚΟΥ TIN σε List(Of Class_XomatismoiLorlefen.xPoint)
        Dim xCommonPoints As List(Of Class_XomatismoiLorlefen.xPoint)
        xCommonPoints = Class_XomatismoiLorlefen.calculateKoinoOrio2Epifaneion(ArxikoxTriangleList, TelikoxTriangleList, 0.0, Clipper2Lib.JoinType.Round, 4, 0.2, 0)
        If xCommonPoints Is Nothing OrElse xCommonPoints.Count < 3 Then
            Return Double.NaN
        End If
        ' Υπολογισμός εμβαδού από τα Common Points με Shoelace formula (2D)
        Dim sumS As Double = 0.0
        Dim n As Integer = xCommonPoints.Count
        For i = 0 To n - 1
            ' The Mod wraps the last vertex back to the first and closes the ring. For example,
            ' the square (0,0),(2,0),(2,2),(0,2) gives terms 0, 4, 4 and 0, a sum of 8, and an
            ' area of 4.
            Dim j = (i + 1) Mod n
            sumS += xCommonPoints(i).X * xCommonPoints(j).Y - xCommonPoints(j).X * xCommonPoints(i).Y
        Next
        Return Math.Abs(0.5 * sumS)
    End Function


    ''' <summary>
    ''' Returns the absolute shoelace area, so clockwise and counter-clockwise rings give the same
    ''' value. Inputs that are null or have fewer than three points return 0.0.
    ''' </summary>
    Private Function PolygonArea2D(poly As List(Of Class_XomatismoiLorlefen.xPoint),
                                    Optional eps As Double = 0.000000001) As Double
        If poly Is Nothing OrElse poly.Count < 3 Then Return 0.0
        Dim n As Integer = poly.Count
        ' Αφαιρώ επανάληψη στο τελος! --> Αντιμετωπίζει το πρόβλημα του Clipper2 της επανάληψης μοναδιαίου σημείου στο τέλος του πολυγώνου!
        If Math.Abs(poly(0).X - poly(n - 1).X) < eps AndAlso Math.Abs(poly(0).Y - poly(n - 1).Y) < eps Then
            n -= 1
            If n < 3 Then Return 0.0
        End If

        Dim area2 As Double = 0.0
        For i As Integer = 0 To n - 1
            Dim j As Integer = (i + 1) Mod n
            ' Αλγοριθμος Shoelace (κλασική αθρόισηείς εμβαδού): ==> 2|A| = Sum_{i=0..n-1} (x_i*y_{i+1} - x_{i+1}*y_i)
            area2 += poly(i).X * poly(j).Y - poly(j).X * poly(i).Y
        Next
        Return Math.Abs(0.5 * area2)
    End Function


    ''' <summary>
    ''' Sets the control states before the await, so the form is consistent while the WebView
    ''' initialises.
    ''' </summary>
    Private Async Sub Form_xomatismoiTIN_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        UpdateUIState()
        Await viewer.InitViewerAsync(WebView21)
    End Sub

    Private Async Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Returns silently until the viewer has finished creating CoreWebView2.
        If WebView21.CoreWebView2 Is Nothing Then Return
        WebView21.CoreWebView2.OpenDevToolsWindow()
    End Sub

End Class
