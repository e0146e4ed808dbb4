' A Windows Forms dialog that gathers an axis polyline picked in the CAD application and two
' surfaces, computes cross-sections between them, and draws the results back into CAD. Each
' surface is either a triangle list read from a DXF file of 3D faces or a horizontal plane at a
' typed elevation. The axis button fills akonasPoints, and the two file buttons fill the triangle
' lists and their paths; these must be done before OK. OK then validates the inputs, builds any
' plane surface, and computes the boundary, section lines, sections and a volume table. It writes
' a DXF into My Documents and loads it into the drawing.
Imports lorlefen.Class_XomatismoiLorlefen
Imports Clipper2Lib
Imports System.Globalization
Imports System.Threading
Imports System.IO
Public Class Form_xomatismoiNEW
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Turns a chainage string into metres. With one "+", the left part counts as kilometres:
    ''' "1+250.5" gives 1 × 1000 + 250.5 = 1250.5. Without "+", the number is taken as is: "250"
    ''' gives 250. Null or blank text gives 0, as does text with two or more "+" such as "1+2+3".
    ''' Parsing always uses the invariant culture, so the result does not depend on the culture OK
    ''' sets on the thread.
    ''' </summary>
    Public Shared Function ParseChainageToDouble(ByVal chainage As String) As Double
        If String.IsNullOrWhiteSpace(chainage) Then Return 0
        Dim parts = chainage.Split("+"c)
        If parts.Length = 1 Then
            ' Αν είναι μόνο αριθμός χωρίς "+"
            Dim singleValue As Double
            If Double.TryParse(parts(0), NumberStyles.Any, CultureInfo.InvariantCulture, singleValue) Then
                Return singleValue
            End If
            Return 0
        ElseIf parts.Length = 2 Then
            Dim km As Double
            ' An unreadable part counts as 0 instead of failing the whole value, so "x+20" gives
            ' 20.
            If Not Double.TryParse(parts(0), NumberStyles.Any, CultureInfo.InvariantCulture, km) Then km = 0
            Dim m As Double
            If Not Double.TryParse(parts(1), NumberStyles.Any, CultureInfo.InvariantCulture, m) Then m = 0
            ' Μετατροπή χιλιομέτρων σε μέτρα και πρόσθεση
            Return (km * 1000) + m
        Else
            Return 0
        End If
    End Function


    ''' <summary>
    ''' Holds the initial-surface triangles from the last DXF that loaded successfully. A failed
    ''' later load leaves the previous list in place but clears the path.
    ''' </summary>
    Private arxikiEpifaneiaTriangles As New List(Of xTriangle)
    Private telikiEpifaneiaTriangles As New List(Of xTriangle)
    Private extraTriangles1 As New List(Of xTriangle)
    Private extraTriangles2 As New List(Of xTriangle)
    ''' <summary>
    ''' An empty path means no usable file is chosen. OK rejects it while the file radio button is
    ''' checked.
    ''' </summary>
    Private arxikiEpifaneiaFilePath As String = ""
    Private telikiEpifaneiaFilePath As String = ""

    Private extraText As String
    Private messageTitle As String = "lxkent"
    ''' <summary>
    ''' Holds the boundary from calculateKoinoOrio2Epifaneion. It is reused both to trim section
    ''' lines and to draw.
    ''' </summary>
    Private koinoOrio As New List(Of xPoint)
    ''' <summary>
    ''' Holds the axis as a flat coordinate array passed to getCoordinatesFromLwPolyline. OK refuses
    ''' to run while it is Nothing or empty.
    ''' </summary>
    Private akonasPoints As Double()

    Private grammesDiatomon As New List(Of GrammiDiatomis)
    Private diatomes As New List(Of Diatomi)

    ''' <summary>
    ''' Holds one row per section for the drawn table. It is cleared at each OK run before being
    ''' refilled.
    ''' </summary>
    Private pinakasDiatomon As New List(Of pinakasdiatomis)


    Private Sub Form_xomatismoiNEW_Load(sender As Object, e As EventArgs) Handles MyBase.Load


    End Sub
    Private Sub Btn_SelectAkosna_Click(sender As Object, e As EventArgs) Handles Btn_SelectAkosna.Click
        Const axisTitle As String = "Select Single Polyline Axis:"
        Try
            ' Hides the form so the user can pick in the CAD window. Every exit path below shows
            ' it again, including the exception handler.
            Me.Hide()
            Dim FoundAxis As Boolean = CBool(cadCommands.connect2Cad())
            Dim ErrorMessage As String
            If Not FoundAxis Then
                ShowMessage(NoCadConnectionMessage, "")
                Me.Show()
                Exit Sub
            End If

            ErrorMessage = ""
            Thread.Sleep(500)
            ' The result is judged only by the returned text. An empty string, "Error" or
            ' "NotPolyline" each count as a failed pick, and any other text is taken as success.
            cadCommands.getCoordinatesFromLwPolyline(akonasPoints, ErrorMessage, "Select Single Polyline Axis:")
            Thread.Sleep(timeWaitOrderExecute)

            If ErrorMessage = "" Then
                Class_Varius.lorlefen_message5(axisTitle, "Btn_SelectAkosna_Click.ErrorCheck134", "")
                Me.Show()
                Exit Sub
            End If
            If ErrorMessage = "Error" Then
                Class_Varius.lorlefen_message5(axisTitle, "Btn_SelectAkosna_Click.ErrorCheck164", "")
                Me.Show()
                Exit Sub
            End If
            If ErrorMessage = "NotPolyline" Then
                Class_Varius.lorlefen_message5(axisTitle, "The selected object is not a polyline.", "")
                Me.Show()
                Exit Sub
            End If

            Me.Show()

        Catch ex As Exception
            Class_Varius.lorlefen_message5(axisTitle, "Axis selection failed.", "")
            Me.Show()
        End Try
    End Sub
    Private Sub Btn_SelectArxikiEpifaneia_Click(sender As Object, e As EventArgs) Handles Btn_SelectArxikiEpifaneia.Click
        Try

            ' The dialog is disposed by the Using block even though it is created before it. A
            ' cancelled dialog returns from the whole handler, so the load step below is skipped.
            Dim dialog As OpenFileDialog = New OpenFileDialog()
            dialog.Filter = "Dxf (*.dxf)|*.dxf"
            dialog.Title = "Select_File_1"
            dialog.CheckFileExists = True
            dialog.Multiselect = False
            Using dialog
                If (dialog.ShowDialog(Me) <> DialogResult.OK) Then
                    Return
                End If

                Dim fileName As String = dialog.FileName
                arxikiEpifaneiaFilePath = fileName

                Tb_NameArxikiEpifaneia.Text = System.IO.Path.GetFileName(fileName)

                ' Choosing a file switches the initial surface to file mode, which OK checks
                ' before the plane option.
                RB_SelectArxikiEpifaneia.Checked = True
                RB_ArxikiEpifaneiaEpipedo.Checked = False

            End Using

        Catch ex As Exception
            Class_Varius.lorlefen_message5(messageTitle, "Select_File_Gia_akosna_Dxf_epistrafoume_False_kai_provoume_minima_error", "")
            Return
        End Try

        Try
            ' Reading the DXF is kept in its own Try so that a bad file is reported separately
            ' from a dialog failure. It also clears only the path and the name shown.
            arxikiEpifaneiaTriangles = Class_DxfToCad.DxfSurfaceFrom3dFacesTolistOfXomatismoiTriangle(arxikiEpifaneiaFilePath)

        Catch ex As Exception
            Class_Varius.lorlefen_message5(messageTitle, "filetype_is_not_dxf_del_exist_do_deselect_information_and_message_false", "")
            arxikiEpifaneiaFilePath = ""
            Tb_NameArxikiEpifaneia.Text = ""
        End Try
    End Sub
    Private Sub Btn_SelectTelikiEpifaneia_Click(sender As Object, e As EventArgs) Handles Btn_SelectTelikiEpifaneia.Click
        Try

            Dim dialog As OpenFileDialog = New OpenFileDialog()
            dialog.Filter = "Dxf (*.dxf)|*.dxf"
            dialog.Title = "Select_File_2"
            dialog.CheckFileExists = True
            dialog.Multiselect = False
            Using dialog
                If (dialog.ShowDialog(Me) <> DialogResult.OK) Then
                    Return
                End If

                Dim fileName As String = dialog.FileName
                telikiEpifaneiaFilePath = fileName

                Tb_NameTelikiEpifaneia.Text = System.IO.Path.GetFileName(fileName)

                RB_SelectTelikiEpifaneia.Checked = True
                RB_TelikiEpifaneiaEpipedo.Checked = False
                ' Clears the plane elevation so stale text is not left beside file mode.
                Tb_IpsometroTelikisEpipedisEpifaneias.Text = ""
            End Using

        Catch ex As Exception
            Class_Varius.lorlefen_message5(messageTitle, "Select_File_Gia_akosna_Dxf_epistrafoume_False_kai_provoume_minima_error", "")
            Return
        End Try

        Try
            ' Same load-and-clear logic as for the initial surface, applied to the final surface
            ' fields.
            telikiEpifaneiaTriangles = Class_DxfToCad.DxfSurfaceFrom3dFacesTolistOfXomatismoiTriangle(telikiEpifaneiaFilePath)

        Catch ex As Exception
            Class_Varius.lorlefen_message5(messageTitle, "filetype_is_not_dxf_del_exist_do_deselect_information_and_message_false", "")
            telikiEpifaneiaFilePath = ""
            Tb_NameTelikiEpifaneia.Text = ""
        End Try
    End Sub


    Private Sub Btn_OK_Click(sender As Object, e As EventArgs) Handles Btn_OK.Click

        ' Sets a cloned culture with "." as the decimal point and a space as the group separator
        ' on the UI thread. IsNumeric and CDbl on the text boxes below follow it, so "12.5" is
        ' accepted as twelve and a half. The thread keeps this culture after the form closes.
        Dim currentCulture As CultureInfo =
        CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        currentCulture.NumberFormat.NumberGroupSeparator = " "
        currentCulture.NumberFormat.NumberDecimalSeparator = "."
        Thread.CurrentThread.CurrentCulture = currentCulture
        Thread.CurrentThread.CurrentUICulture = currentCulture

        Try
            If (akonasPoints Is Nothing) OrElse akonasPoints.Length = 0 Then
                Class_Varius.lorlefen_message5(messageTitle, "no_akosas_error", "")
                Return
            End If
            ' Both widths are checked in every mode, even when the checkbox has disabled their
            ' text boxes.
            If Not IsNumeric(Tb_platosAristera.Text) Then
                Class_Varius.lorlefen_message5(messageTitle, "Platos_aristera_is_not_Numeric_err", "")
                Return
            End If

            If Not IsNumeric(Tb_platosDeksia.Text) Then
                Class_Varius.lorlefen_message5(messageTitle, "Platos_deksia_is_not_Numeric_err", "")
                Return
            End If

            If Not IsNumeric(TB_ApostasiDiatomon.Text) Then
                Class_Varius.lorlefen_message5(messageTitle, "Apostasi_ths_diatomhs_is_not_Numeric_err", "")
                Return
            End If

            If RB_SelectArxikiEpifaneia.Checked Then
                If arxikiEpifaneiaFilePath = "" Then
                    Class_Varius.lorlefen_message5(messageTitle, "no_Select_Initial_Surface_file_err", "")
                    Return
                End If
            End If

            If RB_SelectTelikiEpifaneia.Checked Then
                If telikiEpifaneiaFilePath = "" Then
                    Class_Varius.lorlefen_message5(messageTitle, "no_Select_ENd_Surface_file_err", "")
                    Return
                End If
            End If


            ' Two planes are refused because each plane takes its extent from the other surface's
            ' outer boundary.
            If RB_ArxikiEpifaneiaEpipedo.Checked = True And RB_TelikiEpifaneiaEpipedo.Checked = True Then
                Class_Varius.lorlefen_message5(messageTitle, "Kane_dra_ipsometro_surface_panw_se_surface_auto_den_paizei", "")
                Return
            End If

            If RB_ArxikiEpifaneiaEpipedo.Checked Then
                If Tb_IpsometroArxikisEpipedisEpifaneias.Text = "" Then
                    Class_Varius.lorlefen_message5(messageTitle, "no_dose_alos_ypsometro_gia_to_arxiko_epipedo", "")
                    Return
                End If
                If Not IsNumeric(Tb_IpsometroArxikisEpipedisEpifaneias.Text) Then
                    Class_Varius.lorlefen_message5(messageTitle, "alos_ypsometro_NOT_numeric", "")
                    Return
                End If
            End If

            If RB_TelikiEpifaneiaEpipedo.Checked Then
                If Tb_IpsometroTelikisEpipedisEpifaneias.Text = "" Then
                    Class_Varius.lorlefen_message5(messageTitle, "no_dose_alos_ypsometro_gia_to_telikO_epipedo", "")
                    Return
                End If
                If Not IsNumeric(Tb_IpsometroTelikisEpipedisEpifaneias.Text) Then
                    Class_Varius.lorlefen_message5(messageTitle, "alos_ypsometro_telikou_NOT_numeric", "")
                    Return
                End If
            End If


            If RB_SelectArxikiEpifaneia.Checked Then
                If arxikiEpifaneiaTriangles.Count = 0 Then
                    Class_Varius.lorlefen_message5(messageTitle, "error_run_lorlefen_surface_Initial_chainages", "")
                    Return
                End If
            End If

            If RB_SelectTelikiEpifaneia.Checked Then
                If telikiEpifaneiaTriangles.Count = 0 Then
                    Class_Varius.lorlefen_message5(messageTitle, "error_run_lorlefen_surface_ENde_chainages", "")
                    Return
                End If
            End If

            ' These start as the loaded file lists and are replaced below only for a surface set
            ' to plane mode.
            Dim arxikiTriangles As List(Of xTriangle) = arxikiEpifaneiaTriangles
            Dim telikiTriangles As List(Of xTriangle) = telikiEpifaneiaTriangles
            If RB_ArxikiEpifaneiaEpipedo.Checked Then
                Dim orioEpifaneias As New List(Of xPoint)
                ' The initial plane covers the outer boundary of the final surface's triangles.
                ' The final surface must be a file here, because both planes were refused above.
                orioEpifaneias = Class_XomatismoiLorlefen.calculateEksoterikoOrioEpifaneias(telikiTriangles, 0)
                arxikiTriangles = New List(Of xTriangle)
                'localy horizontal plane surface 
                arxikiTriangles = createSurfaceFromOrioEpifaneiasKaiIpsometro(orioEpifaneias, CDbl(Tb_IpsometroArxikisEpipedisEpifaneias.Text))
            End If

            If RB_TelikiEpifaneiaEpipedo.Checked Then
                Dim initialSurfaceBoundary As New List(Of xPoint)
                ' Runs after the initial-plane step and reads arxikiTriangles. Since both planes
                ' are refused, this is always the initial file surface.
                initialSurfaceBoundary = Class_XomatismoiLorlefen.calculateEksoterikoOrioEpifaneias(arxikiTriangles, 0)
                telikiTriangles = New List(Of xTriangle)
                'localy horizontal plane surface 
                telikiTriangles = createSurfaceFromOrioEpifaneiasKaiIpsometro(initialSurfaceBoundary, CDbl(Tb_IpsometroTelikisEpipedisEpifaneias.Text))
            End If


            Me.Hide()


            ' Clipper2's JoinType.Round and the numeric settings are passed through unchanged. The
            ' resulting boundary limits both the sections and the drawing.
            koinoOrio = calculateKoinoOrio2Epifaneion(arxikiTriangles, telikiTriangles, 0D, JoinType.Round, 4D, 0.2, 0D)

            ' The checkbox picks one of two ways to build section lines. One uses fixed left and
            ' right widths; the other extends each line to koinoOrio. Both use the typed spacing
            ' and the node option.
            If Not cb_PlatosMexriOriodiatomis.Checked Then
                grammesDiatomon = calculateGrammesDiatomon(akonasPoints, CDbl(TB_ApostasiDiatomon.Text), CDbl(Tb_platosAristera.Text), CDbl(Tb_platosDeksia.Text), CB_diatomeStousKomvous.Checked)
            End If
            If cb_PlatosMexriOriodiatomis.Checked Then
                grammesDiatomon = calculateGrammesDiatomonEosToKoinoOrio(akonasPoints, CDbl(TB_ApostasiDiatomon.Text), koinoOrio, CB_diatomeStousKomvous.Checked)
            End If

            diatomes = calculateDiatomes(arxikiTriangles, telikiTriangles, koinoOrio, grammesDiatomon)
            pinakasDiatomon.Clear()
            Dim nea As pinakasdiatomis
            nea = New pinakasdiatomis()
            ' The first row has no volume and keeps unrounded values. If no sections were
            ' produced, this index throws, and the outer handler shows its message and re-shows
            ' the form.
            nea.arithmosdiatomis = diatomes(0).ArithmisDiatomis.ToString()
            nea.xiliothesi = diatomes(0).xiliometrikiThesi
            nea.apostasiApoArxi = ParseChainageToDouble(diatomes(0).xiliometrikiThesi)
            nea.orygmaEpifaneia = diatomes(0).embadonOrygmatos
            nea.epixomaepifaneia = diatomes(0).embadonEpixosis
            pinakasDiatomon.Add(nea)
            Dim i As Integer
            For i = 1 To diatomes.Count - 1
                nea = New pinakasdiatomis()

                nea.arithmosdiatomis = diatomes(i).ArithmisDiatomis.ToString()
                nea.xiliothesi = diatomes(i).xiliometrikiThesi
                nea.apostasiApoArxi = Math.Round(ParseChainageToDouble(diatomes(i).xiliometrikiThesi), 2)
                nea.orygmaEpifaneia = System.Math.Round(diatomes(i).embadonOrygmatos, 2)
                nea.epixomaepifaneia = System.Math.Round(diatomes(i).embadonEpixosis, 2)
                ' Average-end-area rule on rounded areas. For example, cut areas of 10.00 and
                ' 14.00 at 0+000 and 0+020 give (10 + 14) / 2 × (20 − 0) = 240.00. Rows must be in
                ' chainage order, or the length comes out negative.
                Dim mesoEmbadon = (System.Math.Round(diatomes(i - 1).embadonOrygmatos, 2) + System.Math.Round(diatomes(i).embadonOrygmatos, 2)) / 2D
                Dim ogos = System.Math.Round(mesoEmbadon * (ParseChainageToDouble(diatomes(i).xiliometrikiThesi) - ParseChainageToDouble(diatomes(i - 1).xiliometrikiThesi)), 2)
                nea.orygmaOgos = ogos
                ' The same average-end-area rule for fill, reusing mesoEmbadon and ogos.
                mesoEmbadon = (System.Math.Round(diatomes(i - 1).embadonEpixosis, 2) + System.Math.Round(diatomes(i).embadonEpixosis, 2)) / 2D
                ogos = System.Math.Round(mesoEmbadon * (ParseChainageToDouble(diatomes(i).xiliometrikiThesi) - ParseChainageToDouble(diatomes(i - 1).xiliometrikiThesi)), 2)
                nea.epixomaOgos = ogos
                pinakasDiatomon.Add(nea)
            Next

            Dim userPoints As Double()
            Try
                Dim cadReady As Boolean = CBool(cadCommands.connect2Cad())
                If Not cadReady Then
                    ShowMessage(NoCadConnectionMessage, "")
                    Me.Show()
                    Return
                End If
                Try
                    ' Bringing the CAD window forward is best effort, so a failure here does not
                    ' stop the point pick.
                    cadCommands.myAppActivate()
                Catch ex As Exception

                End Try
                ' The picked point anchors the drawn sections and table, and is passed with the
                ' DXF path to the drawing routine.
                userPoints = cadCommands.GetPoint("Point_Start_dimension_line_and_Text_Over_dimension")

            Catch ex As Exception
                Class_Varius.lorlefen_message5(messageTitle, "Do_not_select_Start_dimension", "")
                Return
            End Try


            ' The DXF is written to a fixed place under My Documents and then loaded into the open
            ' drawing.
            Dim Full_path_file_name_DxfFile As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()
            Dim drawOk As Boolean = Class_DxfToCad.DrawDiatomesFromXomatismoiLorlefen(userPoints, Full_path_file_name_DxfFile, grammesDiatomon, diatomes, koinoOrio, System.Convert.ToDouble(NudTextHeight.Value), pinakasDiatomon)

            ' On a failed write, the form is shown again so the user can retry with the same
            ' inputs.
            If drawOk = False Then
                Class_Varius.lorlefen_message5(messageTitle, "error", "")
                Me.Show()
                Exit Sub
            End If


            Try
                cadCommands.LoadDxfTodWG_File(Full_path_file_name_DxfFile)
            Catch ex As Exception
                Class_Varius.lorlefen_message5(messageTitle, "error", "")
                Me.Show()
                Exit Sub
            End Try

            ' Waits for the configured time so the CAD load can run before its helper file is
            ' deleted. Deletion errors are ignored because the sections are already in the
            ' drawing.
            Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value)
            Try
                cadCommands.DeleteLorlefenLispFile5()
            Catch x As Exception

            End Try


            ' The form closes only after a successful run. Every earlier failure returns with the
            ' form either still open or shown again.
            Me.Close()
        Catch ex As Exception
            Class_Varius.lorlefen_message5(messageTitle, "Error_Input_Double", "")
            Me.Show()
        End Try
    End Sub

    Private Sub Btn_Cancel_Click(sender As Object, e As EventArgs) Handles Btn_Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Disabling the width boxes only blocks editing; their last values stay in place.
    ''' </summary>
    Private Sub cb_PlatosMexriOriodiatomis_CheckedChanged(sender As Object, e As EventArgs) Handles cb_PlatosMexriOriodiatomis.CheckedChanged
        If cb_PlatosMexriOriodiatomis.Checked Then
            Tb_platosAristera.Enabled = False
            Tb_platosDeksia.Enabled = False
        Else
            Tb_platosAristera.Enabled = True
            Tb_platosDeksia.Enabled = True
        End If
    End Sub

    Private Sub RB_ArxikiEpifaneiaEpipedo_CheckedChanged(sender As Object, e As EventArgs) Handles RB_ArxikiEpifaneiaEpipedo.CheckedChanged

    End Sub

    Private Sub RB_SelectArxikiEpifaneia_CheckedChanged(sender As Object, e As EventArgs) Handles RB_SelectArxikiEpifaneia.CheckedChanged

    End Sub
End Class
