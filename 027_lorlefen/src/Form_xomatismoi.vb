' Cuts cross-sections along an axis picked in the CAD program, through two surfaces loaded from
' files, draws each section into a new DXF document and builds a table of areas and volumes.
' Button4 reads the axis vertices and length, Button3 fills Epifaneia_Yo and Button1 fills
' Epifaneia_Ypo, and each sets its own flag; each of them enables Button5 only when all three
' flags are True. Button5 places section lines at a fixed spacing, labels their stations, cuts
' both surfaces along every line and turns the cut points into profiles. It then draws each
' profile in a gridded frame with distance and elevation rows, sums end areas into volumes, saves
' and loads the DXF and can also write the table as tab-separated text. The class-level lists
' carry data from the button handlers into Button5, where index n of every per-section list refers
' to section n.
Imports netDxf
Imports netDxf.Entities
Imports netDxf.Tables
Imports System.Threading
Imports CrossSectionTools
Imports Shmeio = lorlefen.GlobalState.GlobalModule.Point3D
Imports SectionLine = CrossSectionTools.CrossSections.CrossSectionLine

Public Class Form_xomatismoi
    ' The axis vertices, the two surfaces and the per-section points and profiles of one run.
    Private Axonas_shmeia, Epifaneia_Yo, Epifaneia_Ypo, Shmeia_tomis_Yo, Shmeia_tomis_Ypo, Profil_Yo, Profil_Ypo, Plegmata, Perimeter2 As New ArrayList
    ''' <summary>
    ''' Axis length as reported by the CAD program when Button4 reads the axis; Button5 uses it,
    ''' rounded to 2 decimals, as the station of the last section instead of adding one more
    ''' spacing.
    ''' </summary>
    Private Mhkos_axona As Double
    ''' <summary>
    ''' Deactivate, Disposed, FormClosed and FormClosing all put Form1 back on top. Load takes it
    ''' off topmost, so however this form leaves the foreground or goes away, Form1 is restored.
    ''' </summary>
    Private Sub Form_xomatismoi_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        Form1.TopMost = True
    End Sub

    Private Sub Form_xomatismoi_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Form1.TopMost = True
    End Sub

    Private Sub Form_xomatismoi_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop

    End Sub

    Private Sub Form_xomatismoi_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Form1.TopMost = True
    End Sub

    Private Sub Form_xomatismoi_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Form1.TopMost = True
    End Sub

    ''' <summary>
    ''' A copy of the current culture gets "." as decimal separator and no group separator and is
    ''' set on this thread. CDbl and ToString in this form then read "12.5" as 12.5 and write 1234.5
    ''' as "1234.5", and the "X,Y" strings split on commas in Button4 parse correctly.
    ''' </summary>
    Private Sub Form_xomatismoi_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ci As Globalization.CultureInfo = CType(Globalization.CultureInfo.CurrentCulture.Clone(), Globalization.CultureInfo)
        ci.NumberFormat.NumberGroupSeparator = ""
        ci.NumberFormat.NumberDecimalSeparator = "."
        Threading.Thread.CurrentThread.CurrentCulture = ci
        Threading.Thread.CurrentThread.CurrentUICulture = ci

        Dim startLocation As System.Drawing.Point
        Try
            ' The helper returns True and fills startLocation only when it has a position to
            ' offer; only then is the manual position used. Any exception from it is swallowed, so
            ' the form opens where its designer settings put it.
            If Class_Varius.calculateStartPosisionOfTheForm2(Me, startLocation) Then
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = startLocation
            End If
        Catch ex As Exception

        End Try
        ' Form1 is taken off topmost so this form can sit above it while open; the close and
        ' deactivate handlers set it back.
        Form1.TopMost = False

        ' The three flags mark that the axis, Epifaneia_Yo and Epifaneia_Ypo have been read in
        ' this session. Results from an earlier run are cleared here, but Axonas_shmeia is cleared
        ' only by Button4 when a new axis is picked.
        Flag1 = False
        Flag2 = False
        Flag3 = False
        Epifaneia_Yo.Clear()
        Epifaneia_Ypo.Clear()
        Perimeter2.Clear()
        SectionLines.Clear()
        Plegmata.Clear()
        Profil_Yo.Clear()
        Profil_Ypo.Clear()
    End Sub

    ''' <summary>
    ''' Runs the whole computation, from section placement to the saved DXF and optional text file.
    ''' The culture setup from Load is repeated so the parsing below uses "." no matter which
    ''' culture the thread had.
    ''' </summary>
    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        Dim ci As Globalization.CultureInfo = CType(Globalization.CultureInfo.CurrentCulture.Clone(), Globalization.CultureInfo)
        ci.NumberFormat.NumberGroupSeparator = ""
        ci.NumberFormat.NumberDecimalSeparator = "."
        Threading.Thread.CurrentThread.CurrentCulture = ci
        Threading.Thread.CurrentThread.CurrentUICulture = ci
        Try
            Form1.TopMost = True

            ' The connection result is converted with CBool; when it is False the message is
            ' shown, the form is shown again and nothing is computed.
            Dim answer As Boolean = CBool(cadCommands.connect2Cad())

            If Not answer Then
                ShowMessage(NoCadConnectionMessage, "")
                MyBase.Show()
                Exit Sub
            End If

            ' A failure to bring the CAD window forward is ignored and the run continues; the form
            ' is then hidden while the CAD program is used.
            Try
                cadCommands.myAppActivate()
            Catch ex As Exception

            End Try
            Me.Hide()

            ' TextBox5 is read as the spacing between sections along the axis. A spacing of 0
            ' or less would never move past the cut point below, so it is refused here.
            Dim ApostasiTomis1 As Double
            Try
                ApostasiTomis1 = CDbl(TextBox5.Text)
                If ApostasiTomis1 <= 0 Then Throw New FormatException()
            Catch ex As Exception
                ShowMessage("System", "Only digits permitted")
                Form1.TopMost = True
                Return
            End Try

            ' plat, read from TextBox4, is the length of the section to the right of the axis and
            ' pl, from TextBox3, the length to the left, as the offsets below use them. ypsos,
            ' from NudTextHeight, is the text height and also the unit of every table row height.
            Dim plat As Double
            Dim pl As Double

            Dim ypsos As Double

            Try
                plat = CDbl(TextBox4.Text)
            Catch ex As Exception
                ShowMessage("System", "Only digits permitted")
                Form1.TopMost = True
                Return
            End Try
            Try
                pl = CDbl(TextBox3.Text)
            Catch ex As Exception
                ShowMessage("_lorlefen_error", "Only digits permitted")
                Form1.TopMost = True
                Return
            End Try
            Try
                ypsos = Convert.ToDouble(NudTextHeight.Value)
            Catch ex As Exception
                ShowMessage("System", "Only digits permitted")
                Form1.TopMost = True
                Return
            End Try

            ' SectionLines and the two intersection lists are rebuilt on every run. From here on,
            ' index n in SectionLines, Shmeia_tomis_Yo, Shmeia_tomis_Ypo, Profil_Yo and Profil_Ypo
            ' must all refer to the same section.
            SectionLines.Clear()
            Shmeia_tomis_Yo.Clear()
            Shmeia_tomis_Ypo.Clear()

            ' The path is fixed before drawing starts; the document is built in memory and written
            ' to this path only once every section and the table are in it.
            Dim dxfFilePath As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()

            Dim myDocument = New DxfDocument

            Dim LayerGkriza As New Layer("Diafania")
            LayerGkriza.Color = AciColor.Yellow

            Dim LayerGkrizaBottom As New Layer("Diafania2")
            LayerGkrizaBottom.Color = AciColor.Yellow

            Dim layerMpogia As New Layer("Mpogia")
            layerMpogia.Color = AciColor.Red

            Dim layerNordiliouAxona As New Layer("NordiliouAxona")
            layerNordiliouAxona.Color = AciColor.Blue

            Dim layerDistanceAxona As New Layer("DistanceAxona")
            layerDistanceAxona.Color = AciColor.Blue

            Dim layerIntersection As New Layer("KAPPA")
            layerIntersection.Color = AciColor.Red

            Dim layerKlima As New Layer("Klima")
            layerKlima.Color = AciColor.Red

            Dim layerAksones As New Layer("Aksones")
            layerAksones.Color = AciColor.Green

            Dim layerDistanceAksones As New Layer("DistanceAksones")
            layerDistanceAksones.Color = AciColor.Green

            Dim LayerUnderSoil As New Layer("Ypovathro")
            LayerUnderSoil.Color = AciColor.Green

            Dim LayerHypsometria As New Layer("Hypsometria")
            LayerHypsometria.Color = AciColor.Green

            Dim LayerHypsometria1 As New Layer("Hypsometria1")
            LayerHypsometria1.Color = AciColor.Green
            Dim LayerHypsometria2 As New Layer("Hypsometria2")
            LayerHypsometria2.Color = AciColor.Green

            Dim layer_explosion_numeration As New Layer("layerExplosionNumeration")
            layer_explosion_numeration.Color = AciColor.Green

            Dim layer_DistanceNumbers As New Layer("layerDistanceNumbers")
            layer_DistanceNumbers.Color = AciColor.Blue

            Dim layer_HKLASEIS_KAI_HGSW As New Layer("LayerHKLASEIS_KAI_HGSW")
            layer_HKLASEIS_KAI_HGSW.Color = AciColor.Blue

            ' segment holds the current cut point on the axis, polyline1 the left end and
            ' polo2edafi the right end of the section. points1 packs them as X,Y pairs in the
            ' order left, axis, right, giving a three-vertex polyline.
            Dim segment() As Double

            Dim polo1 As Shmeio
            Dim polo2 As Shmeio
            ReDim segment(2)
            Dim polo2edafi(2) As Double

            Dim points1(5) As Double

            Dim polyline1(2) As Double

            ' h numbers the section labels "1.1", "1.2" and so on, in the order sections are
            ' created, including the final one at the axis end.
            Dim h As Integer = 1
            polo1 = CType(Axonas_shmeia.Item(0), Shmeio)
            polo2 = CType(Axonas_shmeia.Item(1), Shmeio)
            ' The offsets below step d*Sin(angle) in X and d*Cos(angle) in Y, so angle minus pi/2
            ' points to the left of travel and angle plus pi/2 to the right. Example: with the
            ' axis heading along +Y the angle is 0 and pl = 10 puts the left end at X - 10 and the
            ' same Y.
            Dim gwniaAksona As Double = Azimuth(polo1, polo2)

            ' πρώτη τομή στην αρχή του άξονα
            segment(0) = polo1.X
            segment(1) = polo1.Y

            polyline1(0) = segment(0) + pl * Math.Sin(gwniaAksona - Math.PI / 2)
            polyline1(1) = segment(1) + pl * Math.Cos(gwniaAksona - Math.PI / 2)
            polo2edafi(0) = segment(0) + plat * Math.Sin(gwniaAksona + Math.PI / 2)
            polo2edafi(1) = segment(1) + plat * Math.Cos(gwniaAksona + Math.PI / 2)

            points1(0) = polyline1(0)
            points1(1) = polyline1(1)
            points1(2) = segment(0)
            points1(3) = segment(1)
            points1(4) = polo2edafi(0)
            points1(5) = polo2edafi(1)

            Class_DxfToCad.addLwPolineToDxfDoc(myDocument, points1, layerMpogia, False)
            ' The label is drawn at the left end and turned by the negative of the axis angle.
            Class_DxfToCad.addTextToDxfDoc(myDocument, polyline1, "1." & h.ToString(), ypsos,
                                           layerAksones, -gwniaAksona, False, TextAlignment.Aligned)
            h = h + 1

            ' The same three points are stored as a SectionLine; later steps read AxisPoint and
            ' RightPoint for the station text and rotation, and the station is written back into
            ' this entry.
            Dim protiTomi As New SectionLine
            protiTomi.LeftPoint.X = polyline1(0)
            protiTomi.LeftPoint.Y = polyline1(1)
            protiTomi.AxisPoint.X = segment(0)
            protiTomi.AxisPoint.Y = segment(1)
            protiTomi.RightPoint.X = polo2edafi(0)
            protiTomi.RightPoint.Y = polo2edafi(1)
            SectionLines.Add(protiTomi)

            ' posotita holds the length walked since the last section. Example with vertices
            ' (0,0), (0,30), (0,50) and spacing 20: segment 0 raises it to 30 > 20, so the cut
            ' lands 20 - 0 = 20 along it at (0,20). That point replaces vertex 0 and i steps back
            ' so the remaining 10 is walked again. Segment 1 then brings 10 + 20 = 30, the cut
            ' lands 20 - 10 = 10 past (0,30) at (0,40), and the leftover 10 up to (0,50) ends the
            ' loop.
            Dim posotita As Double = 0
            For i As Integer = 0 To Axonas_shmeia.Count - 2 Step 1

                polo1 = CType(Axonas_shmeia.Item(i), Shmeio)
                polo2 = CType(Axonas_shmeia.Item(i + 1), Shmeio)

                Dim distance As Double = Math.Sqrt((polo1.X - polo2.X) ^ 2 + (polo1.Y - polo2.Y) ^ 2)

                posotita = posotita + distance

                If posotita > ApostasiTomis1 Then

                    gwniaAksona = Azimuth(polo1, polo2)
                    ' Taking the segment length back out leaves the length walked before this
                    ' segment, so ApostasiTomis1 - posotita is how far into the segment the
                    ' section lies.
                    posotita = posotita - distance

                    segment(0) = polo1.X + (ApostasiTomis1 - posotita) * Math.Sin(gwniaAksona)
                    segment(1) = polo1.Y + (ApostasiTomis1 - posotita) * Math.Cos(gwniaAksona)

                    polyline1(0) = segment(0) + pl * Math.Sin(gwniaAksona - Math.PI / 2)
                    polyline1(1) = segment(1) + pl * Math.Cos(gwniaAksona - Math.PI / 2)
                    polo2edafi(0) = segment(0) + plat * Math.Sin(gwniaAksona + Math.PI / 2)
                    polo2edafi(1) = segment(1) + plat * Math.Cos(gwniaAksona + Math.PI / 2)

                    points1(0) = polyline1(0)
                    points1(1) = polyline1(1)
                    points1(2) = segment(0)
                    points1(3) = segment(1)
                    points1(4) = polo2edafi(0)
                    points1(5) = polo2edafi(1)

                    Class_DxfToCad.addLwPolineToDxfDoc(myDocument, points1, layerMpogia, False)

                    Class_DxfToCad.addTextToDxfDoc(myDocument, polyline1, "1." & h.ToString(), ypsos,
                                                   layerAksones, -gwniaAksona, False, TextAlignment.Aligned)
                    h = h + 1

                    ' The cut point overwrites vertex i and i is decreased, so the next pass of
                    ' the For loop measures again from the cut along the same segment; Visual
                    ' Basic lets the loop variable be changed in the body. Axonas_shmeia keeps
                    ' these cut points in place of the picked vertices after the run, while its
                    ' last entry is never replaced because i stops at Count - 2.
                    posotita = 0
                    distance = 0
                    polo1.X = segment(0)
                    polo1.Y = segment(1)
                    Axonas_shmeia.Item(i) = polo1
                    i = i - 1

                    Dim tomi As New SectionLine
                    tomi.LeftPoint.X = polyline1(0)
                    tomi.LeftPoint.Y = polyline1(1)
                    tomi.AxisPoint.X = segment(0)
                    tomi.AxisPoint.Y = segment(1)
                    tomi.RightPoint.X = polo2edafi(0)
                    tomi.RightPoint.Y = polo2edafi(1)
                    SectionLines.Add(tomi)

                ElseIf posotita = ApostasiTomis1 Then
                    ' This branch runs when the accumulated length lands exactly on the
                    ' spacing, so the section lies at the end of this segment. It is an exact
                    ' Double comparison, so it is reached only when the sums match to the last bit.
                    gwniaAksona = Azimuth(polo1, polo2)
                    ' Stepping the full segment length from polo1 lands on polo2 itself. After the
                    ' reset the re-entered segment has zero length and posotita stays 0, which
                    ' matches neither branch because a spacing of 0 or less was refused above.
                    segment(0) = polo1.X + distance * Math.Sin(gwniaAksona)
                    segment(1) = polo1.Y + distance * Math.Cos(gwniaAksona)

                    polyline1(0) = segment(0) + pl * Math.Sin(gwniaAksona - Math.PI / 2)
                    polyline1(1) = segment(1) + pl * Math.Cos(gwniaAksona - Math.PI / 2)
                    polo2edafi(0) = segment(0) + plat * Math.Sin(gwniaAksona + Math.PI / 2)
                    polo2edafi(1) = segment(1) + plat * Math.Cos(gwniaAksona + Math.PI / 2)

                    points1(0) = polyline1(0)
                    points1(1) = polyline1(1)
                    points1(2) = segment(0)
                    points1(3) = segment(1)
                    points1(4) = polo2edafi(0)
                    points1(5) = polo2edafi(1)

                    Class_DxfToCad.addLwPolineToDxfDoc(myDocument, points1, layerMpogia, False)

                    Class_DxfToCad.addTextToDxfDoc(myDocument, polyline1, "1." & h.ToString(), ypsos,
                                                   layerAksones, -gwniaAksona, False, TextAlignment.Aligned)
                    h = h + 1

                    posotita = 0
                    distance = 0
                    polo1.X = segment(0)
                    polo1.Y = segment(1)
                    Axonas_shmeia.Item(i) = polo1
                    i = i - 1

                    Dim tomi As New SectionLine
                    tomi.LeftPoint.X = polyline1(0)
                    tomi.LeftPoint.Y = polyline1(1)
                    tomi.AxisPoint.X = segment(0)
                    tomi.AxisPoint.Y = segment(1)
                    tomi.RightPoint.X = polo2edafi(0)
                    tomi.RightPoint.Y = polo2edafi(1)
                    SectionLines.Add(tomi)
                End If

            Next

            ' poloB is the last axis vertex and poloC the one before it, which may now be a cut
            ' point on the same final segment, so the angle from poloC to poloB is still the
            ' direction of that segment.
            Dim poloB As Shmeio
            Dim poloC As Shmeio
            Dim segmentAxonas(2) As Double

            poloB = CType(Axonas_shmeia.Item(Axonas_shmeia.Count - 1), Shmeio)
            poloC = CType(Axonas_shmeia.Item(Axonas_shmeia.Count - 2), Shmeio)

            segmentAxonas(0) = poloB.X
            segmentAxonas(1) = poloB.Y

            ' τελευταία τομή στο τέλος του άξονα
            If Math.Round(segment(0), 3) <> Math.Round(segmentAxonas(0), 3) Or Math.Round(segment(1), 3) <> Math.Round(segmentAxonas(1), 3) Then

                Dim gwniaAxona As Double = Azimuth(poloC, poloB)
                polyline1(0) = segmentAxonas(0) + pl * Math.Sin(gwniaAxona - Math.PI / 2)
                polyline1(1) = segmentAxonas(1) + pl * Math.Cos(gwniaAxona - Math.PI / 2)

                polo2edafi(0) = segmentAxonas(0) + plat * Math.Sin(gwniaAxona + Math.PI / 2)
                polo2edafi(1) = segmentAxonas(1) + plat * Math.Cos(gwniaAxona + Math.PI / 2)

                points1(0) = polyline1(0)
                points1(1) = polyline1(1)
                points1(2) = segmentAxonas(0)
                points1(3) = segmentAxonas(1)
                points1(4) = polo2edafi(0)
                points1(5) = polo2edafi(1)

                Class_DxfToCad.addLwPolineToDxfDoc(myDocument, points1, layerMpogia, False)

                Class_DxfToCad.addTextToDxfDoc(myDocument, polyline1, "1." & h.ToString(), ypsos,
                                               layerAksones, -gwniaAxona, False, TextAlignment.Aligned)
                h = h + 1

                Dim tomi As New SectionLine
                tomi.LeftPoint.X = polyline1(0)
                tomi.LeftPoint.Y = polyline1(1)
                tomi.AxisPoint.X = segmentAxonas(0)
                tomi.AxisPoint.Y = segmentAxonas(1)
                tomi.RightPoint.X = polo2edafi(0)
                tomi.RightPoint.Y = polo2edafi(1)
                SectionLines.Add(tomi)
            End If

            ' χιλιομετρήσεις των τομών
            Dim ypsometriaforSurface As String
            Dim total As Double = 0
            Dim counter As Integer = 0

            For i As Integer = 0 To SectionLines.Count - 1 Step 1
                Dim obj As New SectionLine
                obj = SectionLines.Item(i)
                ' The angle from the axis point to the right end sets the rotation of the station
                ' text, which is written at the right end of the section.
                Dim theAngle As Double = Azimuth(obj.AxisPoint, obj.RightPoint)

                If total >= 1000 Then
                    counter = counter + 1
                    total = total - 1000
                End If

                If total < 10 Then
                    ypsometriaforSurface = "00" & CType(Math.Round(total, 2), String)
                ElseIf total < 100 Then
                    ypsometriaforSurface = "0" & CType(Math.Round(total, 2), String)
                Else
                    ypsometriaforSurface = total.ToString
                End If

                Dim Surface_points(2) As Double
                Surface_points(0) = obj.RightPoint.X
                Surface_points(1) = obj.RightPoint.Y
                Surface_points(2) = 0

                Dim ypsomText = counter.ToString & "+" & ypsometriaforSurface
                ' The Station string is stored back into SectionLines; the table later prints it
                ' and StationDistance reads the distance between consecutive sections from these
                ' strings.
                obj.Station = ypsomText
                SectionLines.Item(i) = obj

                Class_DxfToCad.addTextToDxfDoc(myDocument,
                    Surface_points, counter.ToString & "+" & ypsometriaforSurface,
                    ypsos,
                    LayerHypsometria2, -(theAngle - Math.PI / 2), True, TextAlignment.BaselineRight)

                If i = SectionLines.Count - 2 Then
                    total = Math.Round(Mhkos_axona, 2)
                Else
                    total = Math.Round(total + ApostasiTomis1, 2)
                End If
            Next

            ' Volumes need a start and an end section, so with fewer than two sections the run
            ' stops here before anything is saved.
            If SectionLines.Count < 2 Then
                ShowMessage("Δεν δημιουργήθηκαν αρκετές τομές κατά μήκος του άξονα", "")
                Form1.TopMost = True
                Return
            End If

            ' Each section is cut against both surfaces. Every later loop reads
            ' Shmeia_tomis_Ypo(i) with an index taken from Shmeia_tomis_Yo and SectionLines, so all
            ' three lists must have the same length.
            BuildSectionProfiles(SectionLines, Epifaneia_Yo, Shmeia_tomis_Yo)
            BuildSectionProfiles(SectionLines, Epifaneia_Ypo, Shmeia_tomis_Ypo)

            ' The rotation passes and the two that follow each read a list, transform it and write
            ' it back at the same index. SectionRotationAngle takes its angle from
            ' SectionLines(vy), so list vy must belong to section vy.
            For vy As Integer = 0 To Shmeia_tomis_Yo.Count - 1
                Dim listaShmeiwn As New ArrayList
                listaShmeiwn = CType(Shmeia_tomis_Yo(vy), ArrayList)
                Dim gwniaTomis As Double = SectionRotationAngle(SectionLines(vy))
                RotatePointsInPlace(gwniaTomis, listaShmeiwn)
                Shmeia_tomis_Yo(vy) = listaShmeiwn
            Next

            For vy As Integer = 0 To Shmeia_tomis_Ypo.Count - 1
                Dim listaShmeiwn As New ArrayList
                listaShmeiwn = CType(Shmeia_tomis_Ypo(vy), ArrayList)
                Dim gwniaTomis As Double = SectionRotationAngle(SectionLines(vy))
                RotatePointsInPlace(gwniaTomis, listaShmeiwn)
                Shmeia_tomis_Ypo(vy) = listaShmeiwn
            Next

            For wv As Integer = 0 To Shmeia_tomis_Yo.Count - 1
                Dim listaShmeiwn As New ArrayList
                listaShmeiwn = CType(Shmeia_tomis_Yo(wv), ArrayList)
                ' UseZAsY runs after the rotation and before sorting; the drawing loop later reads
                ' X as the position across the section and Y as the value printed in the elevation
                ' rows.
                UseZAsY(listaShmeiwn)
                Shmeia_tomis_Yo(wv) = listaShmeiwn
            Next

            For wv As Integer = 0 To Shmeia_tomis_Ypo.Count - 1
                Dim listaShmeiwn As New ArrayList
                listaShmeiwn = CType(Shmeia_tomis_Ypo(wv), ArrayList)
                UseZAsY(listaShmeiwn)
                Shmeia_tomis_Ypo(wv) = listaShmeiwn
            Next

            For xq As Integer = 0 To Shmeia_tomis_Yo.Count - 1
                Dim listaShmeiwn As New ArrayList
                listaShmeiwn = CType(Shmeia_tomis_Yo(xq), ArrayList)
                ' Sorting by X comes last so that consecutive points run left to right; the
                ' crossing search, the polylines and the distance labels all take points in list
                ' order.
                SortByX(listaShmeiwn)
                Shmeia_tomis_Yo(xq) = listaShmeiwn
            Next

            For xq As Integer = 0 To Shmeia_tomis_Ypo.Count - 1
                Dim listaShmeiwn As New ArrayList
                listaShmeiwn = CType(Shmeia_tomis_Ypo(xq), ArrayList)
                SortByX(listaShmeiwn)
                Shmeia_tomis_Ypo(xq) = listaShmeiwn
            Next

            ' τα σημεία όπου τέμνονται οι δύο επιφάνειες μπαίνουν και στις δύο λίστες
            For adj As Integer = 0 To Shmeia_tomis_Yo.Count - 1
                Dim listaYo As New ArrayList
                Dim listaYpo As New ArrayList
                Dim koina As New ArrayList
                listaYo = CType(Shmeia_tomis_Yo(adj), ArrayList)
                listaYpo = CType(Shmeia_tomis_Ypo(adj), ArrayList)
                ' IntersectPolylines fills koina with the crossing points of the two lines. Each
                ' crossing is added only to a list that does not already contain it, both lists
                ' are sorted again so the new points fall into X order, and then the first and
                ' last Yo points are put at the two ends of the Ypo list.
                IntersectPolylines(listaYo, listaYpo, koina)
                If koina.Count > 0 Then
                    Dim yparxei As Boolean = True
                    For k As Integer = 0 To koina.Count - 1
                        Dim shmeio As Shmeio = CType(koina(k), Shmeio)
                        yparxei = containsPoint(listaYo, shmeio)
                        If Not yparxei Then listaYo.Add(shmeio)
                        yparxei = containsPoint(listaYpo, shmeio)
                        If Not yparxei Then listaYpo.Add(shmeio)
                    Next
                    SortByX(listaYo)
                    SortByX(listaYpo)
                    listaYpo.Insert(0, listaYo(0))
                    listaYpo.Add(listaYo(listaYo.Count - 1))
                    Shmeia_tomis_Yo(adj) = listaYo
                    Shmeia_tomis_Ypo(adj) = listaYpo
                End If
            Next

            ' For each section with at least two points on each surface, the first and last Yo
            ' points are put at the ends of the Ypo list, so the lower line reaches up to the
            ' upper one at both sides. This also makes listaYpo.Count greater than 2, which the
            ' drawing and the area steps require.
            For n As Integer = 0 To Shmeia_tomis_Yo.Count - 1
                Dim listaYo As New ArrayList
                Dim listaYpo As New ArrayList
                listaYo = CType(Shmeia_tomis_Yo(n), ArrayList)
                listaYpo = CType(Shmeia_tomis_Ypo(n), ArrayList)
                If listaYo.Count > 1 Then
                    If listaYpo.Count > 1 Then
                        listaYpo.Insert(0, listaYo(0))
                        listaYpo.Add(listaYo(listaYo.Count - 1))
                        Shmeia_tomis_Ypo(n) = listaYpo
                    End If
                End If
            Next

            ' timeWaitOrderExecute is a pause in milliseconds before the CAD program is asked for a
            ' point. No pause is made when it is 0 or less.
            If timeWaitOrderExecute > 0 Then Thread.Sleep(timeWaitOrderExecute)
            ' Only the first two values of the picked point are used, as X and Y of the first
            ' frame. The same point, moved down by 40, later anchors the quantities table.
            Dim simeioEisagogis() As Double = CType(cadCommands.GetPoint("Επιλέξτε σημείο τοποθέτησης των τομών"), Double())
            Dim thesiTomis As New Shmeio
            thesiTomis.X = simeioEisagogis(0)
            thesiTomis.Y = simeioEisagogis(1)
            ' Both widths are rounded up to a multiple of 5 and 10 is added. Example: pl = 12 and
            ' plat = 8 give 15 + 10 + 10 = 35. tomesAnaSeira is the square root of the section
            ' count rounded, so 10 sections give 3 frames per row.
            Dim platosPlaisiou As Double = Math.Ceiling(pl / 5) * 5 + Math.Ceiling(plat / 5) * 5 + 10
            Dim megistoYpsos As Integer = 0
            Dim plithosTomwn As Integer = SectionLines.Count
            Dim tomesAnaSeira As Integer = CInt(Math.Round(Math.Sqrt(plithosTomwn), 0))
            Dim epomeniAllagiSeiras As Integer = tomesAnaSeira
            Dim xiliometra As Integer = 0
            Dim xiliometrisi As Double = 0
            Dim xiliometrisiText As String
            Dim thesiKeimenou(2) As Double
            thesiKeimenou(2) = 0

            ' σχεδίαση των τομών
            For arTomis As Integer = 0 To Shmeia_tomis_Yo.Count - 1
                Dim listaYo As New ArrayList
                Dim listaYpo As New ArrayList
                listaYo = CType(Shmeia_tomis_Yo(arTomis), ArrayList)
                listaYpo = CType(Shmeia_tomis_Ypo(arTomis), ArrayList)
                Dim plaisio(7) As Double
                ' megistoYpsos keeps the tallest frame of the current row, cut to an Integer, so
                ' the next row is placed above it.
                Dim ypsosTomis As Double = GetDrawingHeight(listaYo, listaYpo)
                If ypsosTomis > megistoYpsos Then megistoYpsos = CInt(ypsosTomis)
                GetRectangle(thesiTomis, ypsosTomis, platosPlaisiou, plaisio)
                Class_DxfToCad.addLwPolineToDxfDoc(myDocument, plaisio, layer_DistanceNumbers, True)

                ' plaisio is read here as four corners: (0,1) and (6,7) on the lower edge, (2,3)
                ' and (4,5) on the upper edge. The section number is written just above the
                ' upper-left corner.
                Dim thesiArithmou(2) As Double
                thesiArithmou(0) = plaisio(2)
                thesiArithmou(1) = plaisio(3) + ypsos / 2
                thesiArithmou(2) = 0
                Class_DxfToCad.addTextToDxfDoc(myDocument, thesiArithmou, "Τομή " & CStr(arTomis + 1), ypsos,
                                               LayerHypsometria, 0, False, TextAlignment.Aligned)

                ' This chainage counter runs separately from the one that filled
                ' SectionLines.Station above, using the same rules, so the frame title matches the
                ' label on the plan.
                If xiliometrisi >= 1000 Then
                    xiliometra = xiliometra + 1
                    xiliometrisi = xiliometrisi - 1000
                End If

                If xiliometrisi < 10 Then
                    xiliometrisiText = "00" & Math.Round(xiliometrisi, 2).ToString()
                ElseIf xiliometrisi < 100 Then
                    xiliometrisiText = "0" & Math.Round(xiliometrisi, 2).ToString()
                Else
                    xiliometrisiText = xiliometrisi.ToString
                End If

                Dim thesiXiliometrisis(2) As Double
                thesiXiliometrisis(0) = (plaisio(2) + plaisio(4)) / 2
                thesiXiliometrisis(1) = plaisio(3) + ypsos / 2
                thesiXiliometrisis(2) = 0
                Class_DxfToCad.addTextToDxfDoc(myDocument, thesiXiliometrisis, xiliometra.ToString & "+" & xiliometrisiText, ypsos,
                                               LayerHypsometria1, 0, True, TextAlignment.BaselineCenter)

                ' The same rule as the station loop: the one before last sets the next value to
                ' the axis length, so the last frame title reads the axis end.
                If arTomis = Shmeia_tomis_Yo.Count - 2 Then
                    xiliometrisi = Math.Round(Mhkos_axona, 2)
                Else
                    xiliometrisi = Math.Round(xiliometrisi + ApostasiTomis1, 2)
                End If

                ' οριζόντιες γραμμές κανάβου
                Dim bima As Integer = 5
                ' Grid lines every 5 units from 5 up to the frame height minus 5. Example: a
                ' height of 23 gives CInt(18) = 18, so lines at 5, 10 and 15.
                For k As Integer = 5 To CInt(ypsosTomis - 5) Step 5
                    Dim apo(2) As Double
                    Dim ews(2) As Double
                    apo(0) = plaisio(0)
                    apo(1) = plaisio(1) + bima
                    ews(0) = plaisio(6)
                    ews(1) = plaisio(1) + bima
                    bima = bima + 5
                    Class_DxfToCad.addLineToDxfDoc(myDocument, apo(0), apo(1), 0, ews(0), ews(1), 0, layerNordiliouAxona)
                Next

                If listaYo.Count > 1 And listaYpo.Count > 2 Then
                    ' The lowest elevation of the two lines minus 5 labels the frame bottom, and
                    ' each step of 5 adds 5. The profile is shifted below so its lowest point sits
                    ' 5 above the bottom, so each label matches its grid line. Example: a minimum
                    ' of 101.3 gives labels 96.3, 101.3, 106.3 and so on.
                    Dim ypsometro As Double = GetMinimumElevation(listaYo, listaYpo) - 5
                    bima = 0
                    For k As Integer = 0 To CInt(ypsosTomis) Step 5
                        Dim thesi(2) As Double
                        thesi(0) = plaisio(0) - ypsos / 2
                        thesi(1) = plaisio(1) + bima
                        thesi(2) = 0
                        Class_DxfToCad.addTextToDxfDoc(myDocument, thesi, ypsometro.ToString, ypsos,
                                                       layerDistanceAksones, 0, True, TextAlignment.MiddleRight)
                        bima = bima + 5
                        ypsometro = ypsometro + 5
                    Next
                End If

                ' κατακόρυφες γραμμές κανάβου
                bima = 5
                ' Vertical grid lines every 5 units from the left edge plus 5 up to the frame
                ' width minus 5, running from the upper edge down to the lower.
                For k As Integer = 5 To CInt(platosPlaisiou - 5) Step 5
                    Dim apo(2) As Double
                    Dim ews(2) As Double
                    apo(0) = plaisio(2) + bima
                    apo(1) = plaisio(3)
                    ews(0) = plaisio(2) + bima
                    ews(1) = plaisio(1)
                    bima = bima + 5
                    Class_DxfToCad.addLineToDxfDoc(myDocument, apo(0), apo(1), 0, ews(0), ews(1), 0, layerDistanceAxona)
                Next

                If listaYo.Count > 1 And listaYpo.Count > 2 Then
                    ' Offset labels along the bottom start at minus the rounded left width minus
                    ' 5. Example: pl = 12 gives -20, -15, -10, -5 and 0, and 0 falls where
                    ' metatopisiX puts the axis.
                    Dim apostasiAxona As Integer = CInt(-(Math.Ceiling(pl / 5) * 5 + 5))
                    bima = 0
                    For k As Integer = 0 To CInt(platosPlaisiou) Step 5
                        Dim thesi(2) As Double
                        thesi(0) = plaisio(0) + bima
                        thesi(1) = plaisio(1) - ypsos / 2
                        Class_DxfToCad.addTextToDxfDoc(myDocument, thesi, apostasiAxona.ToString, ypsos,
                                                       LayerUnderSoil, 0, True, TextAlignment.TopCenter)
                        bima = bima + 5
                        apostasiAxona = apostasiAxona + 5
                    Next
                End If

                ' These lists stay empty when a section has too few points; they are still added
                ' to Profil_Yo and Profil_Ypo below.
                Dim profilYo As New ArrayList
                Dim profilYpo As New ArrayList
                If listaYo.Count > 1 And listaYpo.Count > 2 Then
                    Dim thesiAxonaStinTomi As Double = GetRotatedAxisX(SectionLines(arTomis))
                    ' metatopisiX moves the axis position of this section to the frame's left X
                    ' plus the rounded left width plus 5, so it lines up with the 0 offset label;
                    ' metatopisiY lifts the lowest point to 5 above the frame's lower Y.
                    Dim metatopisiX As Double = thesiTomis.X + Math.Ceiling(pl / 5) * 5 + 5 - thesiAxonaStinTomi
                    Dim elaxistoYpsometro As Double = GetMinimumElevation(listaYo, listaYpo)
                    Dim metatopisiY As Double = thesiTomis.Y + 5 - elaxistoYpsometro
                    Dim syntYo(listaYo.Count * 2 - 1) As Double
                    Dim syntYpo(listaYpo.Count * 2 - 1) As Double
                    Dim thesiPinaka As Double

                    ' j is a Double, so CInt turns j and j * 2 back into array indexes; the pairs
                    ' X,Y go into syntYo at 2j and 2j + 1.
                    For j As Double = 0 To listaYo.Count - 1
                        Dim shmeio As Shmeio = CType(listaYo(CInt(j)), Shmeio)
                        thesiPinaka = j * 2
                        syntYo(CInt(thesiPinaka)) = shmeio.X + metatopisiX
                        syntYo(CInt(thesiPinaka + 1)) = shmeio.Y + metatopisiY
                    Next

                    For j As Double = 0 To listaYpo.Count - 1
                        Dim shmeio As Shmeio = CType(listaYpo(CInt(j)), Shmeio)
                        thesiPinaka = j * 2
                        syntYpo(CInt(thesiPinaka)) = shmeio.X + metatopisiX
                        syntYpo(CInt(thesiPinaka + 1)) = shmeio.Y + metatopisiY
                    Next

                    Class_DxfToCad.addLwPolineToDxfDoc(myDocument, syntYo, LayerGkriza, False)
                    Class_DxfToCad.addLwPolineToDxfDoc(myDocument, syntYpo, LayerGkrizaBottom, False)

                    ' πίνακας κάτω από την τομή
                    Dim grammi(3) As Double
                    ' Rows hang below the frame's lower edge: Yo distances between -3 and -5 text
                    ' heights, then ypsosSeiras text heights of Yo elevations, then 2 of Ypo
                    ' distances, then ypsosSeiras of Ypo elevations. Example with ypsos = 2 and
                    ' ypsosSeiras = 4: lines at -6, -10, -18, -22 and -30.
                    grammi(0) = plaisio(0)
                    grammi(1) = plaisio(1) - 3 * ypsos
                    grammi(2) = plaisio(6)
                    grammi(3) = plaisio(7) - 3 * ypsos
                    Class_DxfToCad.addLwPolineToDxfDoc(myDocument, grammi, layer_HKLASEIS_KAI_HGSW, False)
                    grammi(0) = plaisio(0)
                    grammi(1) = plaisio(1) - 5 * ypsos
                    grammi(2) = plaisio(6)
                    grammi(3) = plaisio(7) - 5 * ypsos
                    Class_DxfToCad.addLwPolineToDxfDoc(myDocument, grammi, layer_HKLASEIS_KAI_HGSW, False)

                    Dim katheti(3) As Double
                    ' A tick is drawn at every Yo point's X inside the distance row, but only when
                    ' that X differs from the previous tick, so points with the same X give one
                    ' tick.
                    Dim proigoumenoX As Double = -9876544.12345845
                    For k As Integer = 0 To UBound(syntYo) Step 2
                        katheti(0) = syntYo(k)
                        katheti(1) = plaisio(1) - 3 * ypsos
                        If katheti(0) <> proigoumenoX Then
                            proigoumenoX = katheti(0)
                            katheti(2) = syntYo(k)
                            katheti(3) = plaisio(1) - 5 * ypsos
                            Class_DxfToCad.addLwPolineToDxfDoc(myDocument, katheti, layer_HKLASEIS_KAI_HGSW, False)
                        End If
                    Next

                    ' Both points carry the same metatopisiX, so x2 - x1 is the distance between
                    ' them across the section. It is rounded and shown with two decimals, for
                    ' example 3.456 as "3.46", at the middle of the pair; equal X values get no
                    ' label.
                    For k As Integer = 0 To UBound(syntYo) - 2 Step 2
                        Dim thesi(2) As Double
                        Dim x1 As Double = syntYo(k)
                        Dim x2 As Double = syntYo(k + 2)
                        If x1 <> x2 Then
                            Dim apostasi As Double = Math.Round(x2 - x1, 2)
                            Dim apostasiText As String = apostasi.ToString("0.00")
                            thesi(0) = (x1 + x2) / 2
                            thesi(1) = plaisio(1) - 4 * ypsos
                            thesi(2) = 0
                            Class_DxfToCad.addTextToDxfDoc(myDocument, thesi, apostasiText, ypsos,
                                                           layer_HKLASEIS_KAI_HGSW, 0, True, TextAlignment.MiddleCenter)
                        End If
                    Next

                    ' The elevation labels are turned by pi/2 and run upward, so the row height in
                    ' text heights is the larger of the two values maxLabelLength returns for the
                    ' Yo and Ypo pairs.
                    Dim ypsosSeiras As Integer = 1
                    Dim mikosYo As Integer = maxLabelLength(syntYo, metatopisiY)
                    Dim mikosYpo As Integer = maxLabelLength(syntYpo, metatopisiY)
                    If mikosYo > mikosYpo Then
                        ypsosSeiras = mikosYo
                    Else
                        ypsosSeiras = mikosYpo
                    End If

                    grammi(0) = plaisio(0)
                    grammi(1) = plaisio(1) - 5 * ypsos - ypsosSeiras * ypsos
                    grammi(2) = plaisio(6)
                    grammi(3) = plaisio(7) - 5 * ypsos - ypsosSeiras * ypsos
                    Class_DxfToCad.addLwPolineToDxfDoc(myDocument, grammi, layer_HKLASEIS_KAI_HGSW, False)

                    For k As Integer = 1 To UBound(syntYo) Step 2
                        Dim thesi(2) As Double
                        ' Subtracting metatopisiY undoes the drawing shift, giving back the Y the
                        ' point had before it was placed in the frame; the label sits at the
                        ' point's X, centred in the row.
                        Dim ypsometro As Double = Math.Round(syntYo(k) - metatopisiY, 2)
                        Dim ypsometroText As String = ypsometro.ToString("0.00")
                        thesi(0) = syntYo(k - 1)
                        thesi(1) = plaisio(7) - 5 * ypsos - ypsosSeiras * ypsos / 2
                        thesi(2) = 0
                        Class_DxfToCad.addTextToDxfDoc(myDocument, thesi, ypsometroText, ypsos,
                                                       layer_HKLASEIS_KAI_HGSW, Math.PI / 2, True, TextAlignment.MiddleCenter)
                    Next

                    grammi(0) = plaisio(0)
                    grammi(1) = plaisio(1) - 5 * ypsos - ypsosSeiras * ypsos - 2 * ypsos
                    grammi(2) = plaisio(6)
                    grammi(3) = plaisio(7) - 5 * ypsos - ypsosSeiras * ypsos - 2 * ypsos
                    Class_DxfToCad.addLwPolineToDxfDoc(myDocument, grammi, layer_HKLASEIS_KAI_HGSW, False)

                    ' The previous X is reset so the first Ypo tick is drawn even if its X equals
                    ' the last Yo tick.
                    proigoumenoX = -9876544.12345845
                    For k As Integer = 0 To UBound(syntYpo) Step 2
                        katheti(0) = syntYpo(k)
                        katheti(1) = plaisio(1) - 5 * ypsos - ypsosSeiras * ypsos
                        If katheti(0) <> proigoumenoX Then
                            proigoumenoX = katheti(0)
                            katheti(2) = syntYpo(k)
                            katheti(3) = plaisio(1) - 5 * ypsos - ypsosSeiras * ypsos - 2 * ypsos
                            Class_DxfToCad.addLwPolineToDxfDoc(myDocument, katheti, layer_HKLASEIS_KAI_HGSW, False)
                        End If
                    Next

                    For k As Integer = 0 To UBound(syntYpo) - 2 Step 2
                        Dim thesi(2) As Double
                        Dim x1 As Double = syntYpo(k)
                        Dim x2 As Double = syntYpo(k + 2)
                        If x1 <> x2 Then
                            Dim apostasi As Double = Math.Round(x2 - x1, 2)
                            Dim apostasiText As String = apostasi.ToString("0.00")
                            thesi(0) = (x1 + x2) / 2
                            thesi(1) = plaisio(1) - 5 * ypsos - ypsosSeiras * ypsos - ypsos
                            thesi(2) = 0
                            Class_DxfToCad.addTextToDxfDoc(myDocument, thesi, apostasiText, ypsos,
                                                           layer_HKLASEIS_KAI_HGSW, 0, True, TextAlignment.MiddleCenter)
                        End If
                    Next

                    grammi(0) = plaisio(0)
                    grammi(1) = plaisio(1) - 5 * ypsos - ypsosSeiras * ypsos - 2 * ypsos - ypsosSeiras * ypsos
                    grammi(2) = plaisio(6)
                    grammi(3) = plaisio(7) - 5 * ypsos - ypsosSeiras * ypsos - 2 * ypsos - ypsosSeiras * ypsos
                    Class_DxfToCad.addLwPolineToDxfDoc(myDocument, grammi, layer_HKLASEIS_KAI_HGSW, False)

                    For k As Integer = 1 To UBound(syntYpo) Step 2
                        Dim thesi(2) As Double
                        Dim ypsometro As Double = Math.Round(syntYpo(k) - metatopisiY, 2)
                        Dim ypsometroText As String = ypsometro.ToString("0.00")
                        thesi(0) = syntYpo(k - 1)
                        thesi(1) = plaisio(7) - 5 * ypsos - ypsosSeiras * ypsos - 2 * ypsos - ypsosSeiras * ypsos / 2
                        thesi(2) = 0
                        Class_DxfToCad.addTextToDxfDoc(myDocument, thesi, ypsometroText, ypsos,
                                                       layer_HKLASEIS_KAI_HGSW, Math.PI / 2, True, TextAlignment.MiddleCenter)
                    Next

                    Dim thesiTitlou(2) As Double
                    ' Row titles are right-aligned two text heights to the left of the frame,
                    ' level with the middle of each elevation row.
                    thesiTitlou(0) = plaisio(0) - ypsos * 2
                    thesiTitlou(1) = plaisio(7) - 5 * ypsos - ypsosSeiras * ypsos / 2
                    thesiTitlou(2) = 0
                    Class_DxfToCad.addTextToDxfDoc(myDocument, thesiTitlou, "Υψόμετρα Υο", ypsos,
                                                   layer_HKLASEIS_KAI_HGSW, 0, True, TextAlignment.MiddleRight)
                    thesiTitlou(0) = plaisio(0) - ypsos * 2
                    thesiTitlou(1) = plaisio(7) - 5 * ypsos - ypsosSeiras * ypsos - 2 * ypsos - ypsosSeiras * ypsos / 2
                    Class_DxfToCad.addTextToDxfDoc(myDocument, thesiTitlou, "Υψόμετρα Υπο", ypsos,
                                                   layer_HKLASEIS_KAI_HGSW, 0, True, TextAlignment.MiddleRight)

                    ' ArrayToPoints turns the shifted pairs back into point lists, so Profil_Yo
                    ' and Profil_Ypo hold frame coordinates with the same shift for both lines of
                    ' a section.
                    ArrayToPoints(syntYo, profilYo)
                    ArrayToPoints(syntYpo, profilYpo)
                    Profil_Yo.Add(profilYo)
                    Profil_Ypo.Add(profilYpo)
                Else
                    ' An empty entry is still added, so Profil_Yo(n) and Profil_Ypo(n) keep
                    ' matching SectionLines(n). The quantities loop reads them by that index.
                    Profil_Yo.Add(profilYo)
                    Profil_Ypo.Add(profilYpo)
                End If

                ' Example with 10 sections and 3 per row: after frames 0, 2, 5 and 8 counted from
                ' zero the row changes at indexes 2, 5 and 8, and the next row starts above the
                ' tallest frame plus 40. Inside a row X moves by two frame widths, leaving a gap
                ' one frame wide.
                If arTomis = epomeniAllagiSeiras - 1 Then
                    epomeniAllagiSeiras = epomeniAllagiSeiras + tomesAnaSeira
                    thesiTomis.Y = thesiTomis.Y + megistoYpsos + 40
                    megistoYpsos = 0
                    thesiTomis.X = simeioEisagogis(0)
                Else
                    thesiTomis.X = thesiTomis.X + platosPlaisiou + platosPlaisiou
                End If
            Next

            ' πίνακας εμβαδών και όγκων
            Dim embadaOrygmatos As New List(Of Double)
            Dim embadaEpixwsis As New List(Of Double)
            Dim ogkoiOrygmatos As New List(Of Double)
            Dim ogkoiEpixwsis As New List(Of Double)
            Dim xiliometriseis As New List(Of String)
            Dim arithmoiTomwn As New List(Of String)
            ' Every column is 11 * ypsos / 2 + 10 * ypsos = 15.5 text heights wide; with ypsos = 2
            ' that is 31. The header sits 10 below the moved pick point and each section row 2
            ' text heights lower than the previous one.
            simeioEisagogis(1) = simeioEisagogis(1) - 40
            Dim telosGrammis(2) As Double
            Dim arxiGrammis(2) As Double
            telosGrammis(2) = 0
            arxiGrammis(2) = 0

            Dim keimeno As String = "H.C."
            thesiKeimenou(0) = simeioEisagogis(0)
            thesiKeimenou(1) = simeioEisagogis(1) - 10
            Class_DxfToCad.addTextToDxfDoc(myDocument, thesiKeimenou, keimeno, ypsos,
                                           layer_explosion_numeration, 0, False, TextAlignment.Aligned)

            keimeno = "Y.C."
            thesiKeimenou(0) = simeioEisagogis(0) + 11 * ypsos / 2 + 10 * ypsos
            thesiKeimenou(1) = simeioEisagogis(1) - 10
            Class_DxfToCad.addTextToDxfDoc(myDocument, thesiKeimenou, keimeno, ypsos,
                                           layer_explosion_numeration, 0, False, TextAlignment.Aligned)

            keimeno = "P.C."
            thesiKeimenou(0) = simeioEisagogis(0) + (11 * ypsos / 2 + 10 * ypsos) * 2
            thesiKeimenou(1) = simeioEisagogis(1) - 10
            Class_DxfToCad.addTextToDxfDoc(myDocument, thesiKeimenou, keimeno, ypsos,
                                           layer_explosion_numeration, 0, False, TextAlignment.Aligned)

            keimeno = "Προφίλ σταδίου"
            thesiKeimenou(0) = simeioEisagogis(0) + (11 * ypsos / 2 + 10 * ypsos) * 3
            thesiKeimenou(1) = simeioEisagogis(1) - 10
            Class_DxfToCad.addTextToDxfDoc(myDocument, thesiKeimenou, keimeno, ypsos,
                                           layer_explosion_numeration, 0, False, TextAlignment.Aligned)

            keimeno = "Γωνία κλίσεως στάδιου"
            thesiKeimenou(0) = simeioEisagogis(0) + (11 * ypsos / 2 + 10 * ypsos) * 4
            thesiKeimenou(1) = simeioEisagogis(1) - 10
            Class_DxfToCad.addTextToDxfDoc(myDocument, thesiKeimenou, keimeno, ypsos,
                                           layer_explosion_numeration, 0, False, TextAlignment.Aligned)

            keimeno = "Διαφορά Υψο."
            thesiKeimenou(0) = simeioEisagogis(0) + (11 * ypsos / 2 + 10 * ypsos) * 5
            thesiKeimenou(1) = simeioEisagogis(1) - 10
            Class_DxfToCad.addTextToDxfDoc(myDocument, thesiKeimenou, keimeno, ypsos,
                                           layer_explosion_numeration, 0, False, TextAlignment.Aligned)

            arxiGrammis(0) = simeioEisagogis(0)
            ' The two header lines lie 1.5 text heights above and 0.5 below the header baseline,
            ' spanning all six columns.
            arxiGrammis(1) = simeioEisagogis(1) - 10 + ypsos * 1.5
            telosGrammis(0) = simeioEisagogis(0) + (11 * ypsos / 2 + 10 * ypsos) * 6
            telosGrammis(1) = simeioEisagogis(1) - 10 + ypsos * 1.5
            Class_DxfToCad.addLineToDxfDoc(myDocument, arxiGrammis(0), arxiGrammis(1), 0,
                                           telosGrammis(0), telosGrammis(1), 0, layerKlima)

            arxiGrammis(0) = simeioEisagogis(0)
            arxiGrammis(1) = simeioEisagogis(1) - 10 - ypsos * 0.5
            telosGrammis(0) = simeioEisagogis(0) + (11 * ypsos / 2 + 10 * ypsos) * 6
            telosGrammis(1) = simeioEisagogis(1) - 10 - ypsos * 0.5
            Class_DxfToCad.addLineToDxfDoc(myDocument, arxiGrammis(0), arxiGrammis(1), 0,
                                           telosGrammis(0), telosGrammis(1), 0, layerKlima)

            ' The first three separators stop under the last section row; the loop below runs the
            ' last four one row further to enclose the totals row.
            For i As Integer = 0 To 2 Step 1
                arxiGrammis(0) = simeioEisagogis(0) + (11 * ypsos / 2 + 10 * ypsos) * i
                arxiGrammis(1) = simeioEisagogis(1) - 10 + ypsos * 1.5
                telosGrammis(0) = simeioEisagogis(0) + (11 * ypsos / 2 + 10 * ypsos) * i
                telosGrammis(1) = simeioEisagogis(1) - 10 - 2 * ypsos * SectionLines.Count - ypsos * 0.5
                Class_DxfToCad.addLineToDxfDoc(myDocument, arxiGrammis(0), arxiGrammis(1), 0,
                                               telosGrammis(0), telosGrammis(1), 0, layerKlima)
            Next

            For i As Integer = 3 To 6 Step 1
                arxiGrammis(0) = simeioEisagogis(0) + (11 * ypsos / 2 + 10 * ypsos) * i
                arxiGrammis(1) = simeioEisagogis(1) - 10 + ypsos * 1.5
                telosGrammis(0) = simeioEisagogis(0) + (11 * ypsos / 2 + 10 * ypsos) * i
                telosGrammis(1) = simeioEisagogis(1) - 10 - 2 * ypsos * (SectionLines.Count + 1) - ypsos * 0.5
                Class_DxfToCad.addLineToDxfDoc(myDocument, arxiGrammis(0), arxiGrammis(1), 0,
                                               telosGrammis(0), telosGrammis(1), 0, layerKlima)
            Next

            Dim embadoOrygmatos As Double
            Dim embadoEpixwsis As Double
            For n As Integer = 0 To SectionLines.Count - 1
                Dim tomi As New SectionLine
                tomi = SectionLines(n)
                Dim profilYo As New ArrayList
                Dim profilYpo As New ArrayList
                profilYo = CType(Profil_Yo(n), ArrayList)
                profilYpo = CType(Profil_Ypo(n), ArrayList)
                ' A non-empty profile shows that the section was drawn; otherwise both areas are 0
                ' so the row, and the volumes next to it, keep their place.
                If profilYo.Count > 0 Then
                    Dim embada(1) As Double
                    embada = ComputeCutFillAreas(profilYo, profilYpo)
                    embadoOrygmatos = embada(0)
                    ' The fill value is taken as an absolute value, so it is shown and summed
                    ' as a positive number whatever sign ComputeCutFillAreas gives it.
                    embadoEpixwsis = Math.Abs(embada(1))
                Else
                    embadoOrygmatos = 0
                    embadoEpixwsis = 0
                End If

                ' Section n is written in row n + 1. The areas are stored rounded to 2 decimals,
                ' so the volumes and the text file use the same values the table shows.
                keimeno = (n + 1).ToString
                arithmoiTomwn.Add(keimeno)
                thesiKeimenou(0) = simeioEisagogis(0) + (11 * ypsos / 2 + 10 * ypsos) * 0
                thesiKeimenou(1) = simeioEisagogis(1) - 10 - 2 * ypsos * (n + 1)
                Class_DxfToCad.addTextToDxfDoc(myDocument, thesiKeimenou, keimeno, ypsos,
                                               layer_explosion_numeration, 0, False, TextAlignment.Aligned)

                keimeno = tomi.Station
                xiliometriseis.Add(keimeno)
                thesiKeimenou(0) = simeioEisagogis(0) + (11 * ypsos / 2 + 10 * ypsos) * 1
                thesiKeimenou(1) = simeioEisagogis(1) - 10 - 2 * ypsos * (n + 1)
                Class_DxfToCad.addTextToDxfDoc(myDocument, thesiKeimenou, keimeno, ypsos,
                                               layer_explosion_numeration, 0, False, TextAlignment.Aligned)

                keimeno = Math.Round(embadoOrygmatos, 2).ToString
                embadaOrygmatos.Add(Math.Round(embadoOrygmatos, 2))
                thesiKeimenou(0) = simeioEisagogis(0) + (11 * ypsos / 2 + 10 * ypsos) * 2
                thesiKeimenou(1) = simeioEisagogis(1) - 10 - 2 * ypsos * (n + 1)
                Class_DxfToCad.addTextToDxfDoc(myDocument, thesiKeimenou, keimeno, ypsos,
                                               layer_explosion_numeration, 0, False, TextAlignment.Aligned)

                keimeno = Math.Round(embadoEpixwsis, 2).ToString
                embadaEpixwsis.Add(Math.Round(embadoEpixwsis, 2))
                thesiKeimenou(0) = simeioEisagogis(0) + (11 * ypsos / 2 + 10 * ypsos) * 3
                thesiKeimenou(1) = simeioEisagogis(1) - 10 - 2 * ypsos * (n + 1)
                Class_DxfToCad.addTextToDxfDoc(myDocument, thesiKeimenou, keimeno, ypsos,
                                               layer_explosion_numeration, 0, False, TextAlignment.Aligned)

                arxiGrammis(0) = simeioEisagogis(0)
                arxiGrammis(1) = simeioEisagogis(1) - 10 - 2 * ypsos * (n + 1) - ypsos * 0.5
                telosGrammis(0) = simeioEisagogis(0) + (11 * ypsos / 2 + 10 * ypsos) * 6
                telosGrammis(1) = simeioEisagogis(1) - 10 - 2 * ypsos * (n + 1) - ypsos * 0.5
                Class_DxfToCad.addLineToDxfDoc(myDocument, arxiGrammis(0), arxiGrammis(1), 0,
                                               telosGrammis(0), telosGrammis(1), 0, layerKlima)
            Next

            Dim ogkosOrygmatos As Double
            Dim ogkosEpixwsis As Double
            ' The first row has no earlier section, so its volumes are 0 and no text is drawn.
            ' Later rows use the mean of the previous and current area times the distance read
            ' from the two Station strings. Example: areas 10.5 and 14.5 at 20 apart give (10.5 +
            ' 14.5) / 2 * 20 = 250.
            For n As Integer = 0 To SectionLines.Count - 1
                If n = 0 Then
                    ogkosOrygmatos = 0
                    ogkosEpixwsis = 0
                    ogkoiOrygmatos.Add(0)
                    ogkoiEpixwsis.Add(0)
                Else
                    Dim tomiA As New SectionLine
                    Dim tomiB As New SectionLine
                    tomiA = SectionLines(n - 1)
                    tomiB = SectionLines(n)
                    Dim apostasiTomwn As Double = StationDistance(tomiA.Station, tomiB.Station)
                    ogkosOrygmatos = Math.Round((embadaOrygmatos(n - 1) + embadaOrygmatos(n)) / 2 * apostasiTomwn, 2)
                    ogkoiOrygmatos.Add(ogkosOrygmatos)
                    ogkosEpixwsis = Math.Round((embadaEpixwsis(n - 1) + embadaEpixwsis(n)) / 2 * apostasiTomwn, 2)
                    ogkoiEpixwsis.Add(ogkosEpixwsis)

                    keimeno = ogkosOrygmatos.ToString
                    thesiKeimenou(0) = simeioEisagogis(0) + (11 * ypsos / 2 + 10 * ypsos) * 4
                    thesiKeimenou(1) = simeioEisagogis(1) - 10 - 2 * ypsos * (n + 1)
                    Class_DxfToCad.addTextToDxfDoc(myDocument, thesiKeimenou, keimeno, ypsos,
                                                   layer_explosion_numeration, 0, False, TextAlignment.Aligned)

                    keimeno = ogkosEpixwsis.ToString
                    thesiKeimenou(0) = simeioEisagogis(0) + (11 * ypsos / 2 + 10 * ypsos) * 5
                    thesiKeimenou(1) = simeioEisagogis(1) - 10 - 2 * ypsos * (n + 1)
                    Class_DxfToCad.addTextToDxfDoc(myDocument, thesiKeimenou, keimeno, ypsos,
                                                   layer_explosion_numeration, 0, False, TextAlignment.Aligned)
                End If
            Next

            Dim synoloEpixwsis As Double = 0
            Dim synoloOrygmatos As Double = 0
            ' The totals add each row's volume, the first row adding 0, and are written in row
            ' Count + 1 under columns 3 to 5 with a line from column 3 to 6 beneath.
            For n As Integer = 0 To ogkoiOrygmatos.Count - 1
                synoloOrygmatos = synoloOrygmatos + ogkoiOrygmatos(n)
                synoloEpixwsis = synoloEpixwsis + ogkoiEpixwsis(n)
            Next

            keimeno = "Σύνολα:"
            thesiKeimenou(0) = simeioEisagogis(0) + (11 * ypsos / 2 + 10 * ypsos) * 3
            thesiKeimenou(1) = simeioEisagogis(1) - 10 - 2 * ypsos * (ogkoiOrygmatos.Count + 1)
            Class_DxfToCad.addTextToDxfDoc(myDocument, thesiKeimenou, keimeno, ypsos,
                                           layer_explosion_numeration, 0, False, TextAlignment.Aligned)

            keimeno = synoloOrygmatos.ToString
            thesiKeimenou(0) = simeioEisagogis(0) + (11 * ypsos / 2 + 10 * ypsos) * 4
            thesiKeimenou(1) = simeioEisagogis(1) - 10 - 2 * ypsos * (ogkoiOrygmatos.Count + 1)
            Class_DxfToCad.addTextToDxfDoc(myDocument, thesiKeimenou, keimeno, ypsos,
                                           layer_explosion_numeration, 0, False, TextAlignment.Aligned)

            keimeno = synoloEpixwsis.ToString
            thesiKeimenou(0) = simeioEisagogis(0) + (11 * ypsos / 2 + 10 * ypsos) * 5
            thesiKeimenou(1) = simeioEisagogis(1) - 10 - 2 * ypsos * (ogkoiOrygmatos.Count + 1)
            Class_DxfToCad.addTextToDxfDoc(myDocument, thesiKeimenou, keimeno, ypsos,
                                           layer_explosion_numeration, 0, False, TextAlignment.Aligned)

            arxiGrammis(0) = simeioEisagogis(0) + (11 * ypsos / 2 + 10 * ypsos) * 3
            arxiGrammis(1) = simeioEisagogis(1) - 10 - 2 * ypsos * (ogkoiOrygmatos.Count + 1) - ypsos * 0.5
            telosGrammis(0) = simeioEisagogis(0) + (11 * ypsos / 2 + 10 * ypsos) * 6
            telosGrammis(1) = simeioEisagogis(1) - 10 - 2 * ypsos * (ogkoiOrygmatos.Count + 1) - ypsos * 0.5
            Class_DxfToCad.addLineToDxfDoc(myDocument, arxiGrammis(0), arxiGrammis(1), 0,
                                           telosGrammis(0), telosGrammis(1), 0, layerKlima)

            ' The DXF is written only here, after all sections and the table are in the document.
            ' The pause from the settings comes before the CAD program is asked to load it; if
            ' loading throws, the message is shown and the text export is skipped.
            myDocument.Save(dxfFilePath)

            Thread.Sleep(My.Settings.time_wait_order_execute_value_2)
            Try
                cadCommands.LoadDxfTodWG_File(dxfFilePath)
            Catch ex As Exception
                ShowMessage("Δεν επιλέξατε t. αποθήκευσης", "")
                Return
            End Try

            ' The export writes one tab-separated header row, then per section its number,
            ' station, the two areas and the two volumes, then the two totals after four tabs. An
            ' empty file name from the dialog writes nothing.
            If CheckBox2.Checked Then
                SaveFileDialog1.Title = "Αποθηκευση των δεδομενwn"
                SaveFileDialog1.Filter = "Αρχεια txt (*.txt)|*.txt|All files (*.*)|*.*"
                SaveFileDialog1.FileName = ""
                SaveFileDialog1.ShowDialog(Me)
                Try
                    If SaveFileDialog1.FileName <> "" Then
                        Dim writer2 As New System.IO.StreamWriter(SaveFileDialog1.FileName, False)
                        writer2.WriteLine(
                            "Αριθμός τομής" & vbTab & "Αριθμός στήλης" & vbTab &
                            "Μήκος κάθετης γραμμής" & vbTab & "Υψο. num Prishmatismu συνολικά" & vbTab &
                            "Υψο. num Aprishmatismu συνολικά")
                        For iKkks As Integer = 0 To arithmoiTomwn.Count - 1
                            writer2.WriteLine(arithmoiTomwn(iKkks).ToString & vbTab & xiliometriseis(iKkks) & vbTab &
                                CStr(embadaOrygmatos(iKkks)) & vbTab & CStr(embadaEpixwsis(iKkks)) & vbTab &
                                CStr(ogkoiOrygmatos(iKkks)) & vbTab & CStr(ogkoiEpixwsis(iKkks)))
                        Next
                        writer2.WriteLine("Σύνολα" & vbTab & vbTab & vbTab & vbTab & synoloOrygmatos.ToString & vbTab & synoloEpixwsis.ToString)

                        writer2.Close()
                    End If
                    Thread.Sleep(timeWaitOrderExecute)
                    Try
                        ' Process.Start opens the saved file with the program associated with its
                        ' extension; any failure there is ignored.
                        Process.Start(SaveFileDialog1.FileName)
                    Catch ex As Exception

                    End Try
                Catch
                    MsgBox("Μπορείτε να ανοίξετε το αρχείο προσοχη στο περιφερειακό αριθμού όπως περιγράφει ο επιθεωρητής.")
                    Form1.TopMost = True
                    Return
                End Try

            End If
            ' Closing the form triggers the close handlers, which put Form1 back on top.
            Me.Close()
        Catch ex As Exception
            MsgBox("Μπορείτε να ανοίξετε το αρχείο προσοχη στο περιφερειακό αριθμού. Δες ποντικί verbal defenision of sender.")
            Form1.TopMost = True
        End Try

    End Sub

    ''' <summary>
    ''' Reads the axis from the CAD program. GetLineCoordinates returns the vertices as "X,Y"
    ''' strings and leaves the length in mhkos, which is kept in Mhkos_axona for the last station.
    ''' The list is cleared first, so a failed pick leaves no vertices from an earlier axis.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim mhkos As Double
        Try
            Me.Hide()

            Axonas_shmeia.Clear()
            Dim answer As Boolean = CBool(cadCommands.connect2Cad())
            If Not answer Then
                ShowMessage(NoCadConnectionMessage, "")
                MyBase.Show()
                Return
            End If

            Dim korifes As New List(Of String)
            korifes = CType(cadCommands.GetLineCoordinates(mhkos), List(Of String))
            Mhkos_axona = mhkos

            ' An empty selection returns without setting Flag1, so Button5 is not enabled by this
            ' call.
            If korifes.Count = 0 Then
                ShowMessage("Δεν επιλέξατε άξονα", "")
                MyBase.Show()
                Return
            End If

            For t As Integer = 0 To korifes.Count - 1
                Dim shmeio As New Shmeio
                ' Only the first two comma-separated fields are parsed; any further field is
                ' ignored. CDbl relies on the "." culture Load set on this thread.
                Dim syntetagmenes As String() = korifes(t).Split(","c)
                shmeio.X = CDbl(syntetagmenes(0))
                shmeio.Y = CDbl(syntetagmenes(1))
                Axonas_shmeia.Add(shmeio)
            Next

            Flag1 = True
            If Flag1 And Flag2 And Flag3 Then
                Button5.Enabled = True
            End If
            MyBase.Show()
        Catch ex As Exception
            ShowMessage("Σφάλμα κατά την ανάγνωση του άξονα", "")
            MyBase.Show()
        End Try
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' Cancelling puts Form1 back on top and closes the form without computing anything.
        Form1.TopMost = True
        Me.Close()
        Exit Sub
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Epifaneia_Yo is emptied before the dialog, so cancelling leaves it empty and sets Flag2
        ' to False. When the file does not exist or the dialog throws, the handler returns and
        ' Flag2 keeps its value.
        Epifaneia_Yo.Clear()
        Dim FileName As String

        OpenFileDialog1.Title = "Select oneDwo Excel,dxf"

        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "AutoCAD oneDwo Files(*.DWG)|*.DWG"
        OpenFileDialog1.ShowDialog(Me)
        Try
            If OpenFileDialog1.FileName = "" Then
                Flag2 = False
                Exit Sub
            End If

            FileName = OpenFileDialog1.FileName

            ' Check whether the file exists
            If IO.File.Exists(FileName) Then
            Else
                Exit Sub
            End If

        Catch
            Exit Sub
        End Try

        ' Only the part after the last backslash, the bare file name, is shown in TextBox2.
        Dim Split_Last_Year_O_Prov1 As String() = FileName.Split("\"c)

        TextBox2.Text = Split_Last_Year_O_Prov1(UBound(Split_Last_Year_O_Prov1))

        Try
            ' The surface list is replaced by the one the helper builds from the file; on an
            ' exception the message is shown and Flag2 is not set.
            Epifaneia_Yo = Class_DxfToCad.DxfSurfaceFrom3dFacesTolistOfTrigono(FileName)
        Catch ex As Exception
            ShowMessage("_yandex_couldnt_open_file", "")
            Return
        End Try

        Flag2 = True
        If Flag1 And Flag2 And Flag3 Then
            Button5.Enabled = True
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Works like Button3 for Epifaneia_Ypo, Flag3 and TextBox1; Flag3 is set inside the Try
        ' right after the surface loads, so it stays False when loading throws.
        Epifaneia_Ypo.Clear()
        OpenFileDialog1.FileName = ""

        OpenFileDialog1.Title = "Select oneDwo Excel,dxf"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "AutoCAD oneDwo Files(*.DWG)|*.DWG"
        OpenFileDialog1.ShowDialog(Me)
        Dim fileName As String
        Try
            If OpenFileDialog1.FileName = "" Then
                Flag3 = False
                Exit Sub
            End If
            fileName = OpenFileDialog1.FileName

            ' Check whether the file exists
            If IO.File.Exists(fileName) Then
            Else
                Exit Sub
            End If
        Catch
            Exit Sub
        End Try
        Dim Split_Last_Year_O_Prov1 As String() = fileName.Split("\"c)
        TextBox1.Text = Split_Last_Year_O_Prov1(UBound(Split_Last_Year_O_Prov1))
        Try
            Epifaneia_Ypo = Class_DxfToCad.DxfSurfaceFrom3dFacesTolistOfTrigono(fileName)
            Flag3 = True
        Catch ex As Exception
            ShowMessage("_yandex_couldnt_open_file", "")
            Exit Sub
        End Try
        If Flag1 And Flag2 And Flag3 Then
            Button5.Enabled = True
        End If
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs)
        Dim list1 As New ArrayList

        Dim stra As String = ""

        list1.Add(stra)

        list1.Add(stra)

        MsgBox(list1.Count)
        list1.Insert(0, stra)

        MsgBox(list1.Count)
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged

    End Sub

    Private Sub GroupBox3_Enter(sender As Object, e As EventArgs) Handles GroupBox3.Enter

    End Sub

    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
