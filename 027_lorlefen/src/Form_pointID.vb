' Shows the selected map point's coordinates and opens several map views around it. On Shown the
' point is printed in a rich text box, range-checked, and transformed with
' transform_EGSA87_to_WGS84 into two values kept in stringTransformedX and stringTransformedY.
' Those two strings are the shared state the browser buttons read, which is why the buttons are
' enabled only after they are filled. The cadastral and forest-map buttons instead write settings
' to CadastralTools.CadastralHelpers.ScriptSettings and then reuse an open map form or create a
' new one. Load sets "." as the number separator on the thread culture, so the numbers put into
' text and URLs use a dot.
Imports System.Globalization
Imports System.IO
Imports System.Threading
Public Class Form_pointID

    ''' <summary>
    ''' Filled only in Shown, and only when the point passes both range checks; otherwise they stay
    ''' Nothing.
    ''' </summary>
    Dim stringTransformedX As String
    Dim stringTransformedY As String
    Dim intField1 As Integer
    Dim intField2 As Integer

    Private Sub Form_pointID_shown(sender As Object, e As EventArgs) Handles Me.Shown

        If RibbonAndMenuStrip.coordinatesValidationNumber = 0 Then Return
        ' This check only chooses the first message; the coordinate lines below are appended for
        ' in-range and out-of-range points alike.
        If (Form1.SelectedPoint.X < 80000 Or Form1.SelectedPoint.X > 1050000) Or (Form1.SelectedPoint.Y < 3760000 Or Form1.SelectedPoint.Y > 4660000) Then
            rtb_1.AppendText("Λάθος επιλογή σημείου " & vbNewLine)
        Else
            rtb_1.AppendText("Επιλεχθηκε το Σημειο " & vbNewLine)
        End If

        ' Rounds to 3 decimals and gives the pair with and without a space after the comma, so the
        ' user can copy either form.
        Dim X As String = "Cartesian_Coords_X = " & Math.Round(Form1.SelectedPoint.X, 3)
        Dim y As String = "Cartesian_Coords_Y = " & Math.Round(Form1.SelectedPoint.Y, 3)
        Dim pointxy As String = "X,Y = " & Math.Round(Form1.SelectedPoint.X, 3) & "," & Math.Round(Form1.SelectedPoint.Y, 3)
        Dim pointxy2 As String = "X, Y = " & Math.Round(Form1.SelectedPoint.X, 3) & ", " & Math.Round(Form1.SelectedPoint.Y, 3)

        rtb_1.AppendText(X & Environment.NewLine)
        rtb_1.AppendText(y & Environment.NewLine)
        rtb_1.AppendText(pointxy & Environment.NewLine)
        rtb_1.AppendText(pointxy2 & Environment.NewLine)

        ' An out-of-range point stops here, so no transform runs, the two strings stay unset and
        ' the buttons are not enabled by this handler.
        If (Form1.SelectedPoint.X < 80000 Or Form1.SelectedPoint.X > 1050000) Then Return
        If (Form1.SelectedPoint.Y < 3760000 Or Form1.SelectedPoint.Y > 4660000) Then Return

        Dim transf As New Class_coordinatesTransformation_GpsToolkit
        Dim transferedCoords(1) As Double

        transferedCoords = transf.transform_EGSA87_to_WGS84(Form1.SelectedPoint.X, Form1.SelectedPoint.Y)
        ' Rounded to 9 decimals; ToString follows the thread culture set in Load, so for example
        ' 37.975123456 prints with a dot and not a comma.
        stringTransformedX = Math.Round(transferedCoords(0), 9).ToString
        stringTransformedY = Math.Round(transferedCoords(1), 9).ToString

        rtb_1.AppendText("" & Environment.NewLine)
        rtb_1.AppendText("" & Environment.NewLine)

        ' Index 0 is printed as Φ and index 1 as Λ, and the same order is used later in the Google
        ' Maps and Street View URLs.
        rtb_1.AppendText("Φ και Λ (WGS84)" & vbNewLine)
        rtb_1.AppendText("Φ = " & stringTransformedX & vbNewLine)
        rtb_1.AppendText("Λ = " & stringTransformedY & vbNewLine)
        rtb_1.AppendText("Φ,Λ = " & stringTransformedX & ", " & stringTransformedY & vbNewLine)
        rtb_1.AppendText("Φ, Λ = " & stringTransformedX & ", " & stringTransformedY & vbNewLine)

        ' Enabled only after both strings are set, so the URL buttons do not build links from
        ' empty values through this path.
        BtnKtimatologio.Enabled = True
        BtnGmap.Enabled = True
        BtnEpoleodomia.Enabled = True
        BtnGoogleMaps.Enabled = True
        BtnStreetView.Enabled = True
        BtnDasikoiXartes.Enabled = True

    End Sub

    ''' <summary>
    ''' Hands the clicked link text to Process.Start, which opens it with the shell's default
    ''' handler.
    ''' </summary>
    Private Sub rtb1_KeyDownEvent(sender As Object, e As LinkClickedEventArgs) Handles rtb_1.LinkClicked
        Process.Start(e.LinkText)
    End Sub

    ''' <summary>
    ''' Runs before Shown, so the culture set here is already in place when Shown formats its
    ''' numbers.
    ''' </summary>
    Private Sub Form_pointID_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If RibbonAndMenuStrip.coordinatesValidationNumber = 0 Then Return

        Dim formSettings As CultureInfo
        ' The current culture can be read-only, so it is cloned to get a writable copy before its
        ' separators are changed.
        formSettings = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        formSettings.NumberFormat.NumberGroupSeparator = "."
        formSettings.NumberFormat.NumberDecimalSeparator = "."
        Thread.CurrentThread.CurrentCulture = formSettings
        Thread.CurrentThread.CurrentUICulture = formSettings
        Dim FormLocation_ As Point = Nothing
        Try
            ' The helper returns True when it produced a location; in that case the form is placed
            ' manually. Any exception is ignored, and the form keeps its default start position.
            Dim calculateFormLocation_ As Boolean = Class_Varius.calculateStartPosisionOfTheFormGlueToForm1(Me, FormLocation_)
            If calculateFormLocation_ = True Then
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = FormLocation_
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Checks the connection first: a False result shows a message and stops, while an exception
    ''' from the check returns silently.
    ''' </summary>
    Private Sub BtnKtimatologio_Click(sender As Object, e As EventArgs) Handles BtnKtimatologio.Click
        If RibbonAndMenuStrip.coordinatesValidationNumber = 0 Then Return
        Try
            If CadastralTools.CadastralHelpers.CheckInternetByOpenRead() = False Then
                ShowMessage("Δεν υπάρχει σύνδεση με το Ηλεκτρονικό Κτηματολόγιο", "Σύνδεση")
                Return
            End If

        Catch ex As Exception
            Return
        End Try


        ' The shared settings are written before any window is brought up, so they are set whether
        ' an existing map form is reused or a new one is created.
        CadastralTools.CadastralHelpers.ScriptSettings.actionType = Class_XartesKtimatologiouScriptSettings_.actionType_.goToPoint
        CadastralTools.CadastralHelpers.ScriptSettings.mapType = Class_XartesKtimatologiouScriptSettings_.maptype_.theasiXarton
        CadastralTools.CadastralHelpers.ScriptSettings.coordX = Math.Round(Form1.SelectedPoint.X, 3)

        CadastralTools.CadastralHelpers.ScriptSettings.coordY = Math.Round(Form1.SelectedPoint.Y, 3)

        Try
            ' An open instance is found by its Name, then maximized, brought to front and
            ' activated, and the handler returns without creating a second one.
            If Application.OpenForms.OfType(Of Form_Xartes_Ktimatologiou).Any Then
                Dim form As Form
                For Each form In My.Application.OpenForms
                    If form.Name = "Form_Xartes_Ktimatologiou" Then
                        form.WindowState = FormWindowState.Maximized
                        form.BringToFront()
                        form.Activate()
                        Return
                    End If

                Next
            End If

        Catch ex As Exception

        End Try
        ' Reached when no matching form is open or the search threw, since the exception is
        ' swallowed.
        Dim toImageFiles As New Form_Xartes_Ktimatologiou
        toImageFiles.Show()


    End Sub

    Private Sub BtnGmap_Click(sender As Object, e As EventArgs) Handles BtnGmap.Click
        If RibbonAndMenuStrip.coordinatesValidationNumber = 0 Then Return
        Dim formSettings As CultureInfo
        formSettings = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        formSettings.NumberFormat.NumberGroupSeparator = "."
        formSettings.NumberFormat.NumberDecimalSeparator = "."
        Thread.CurrentThread.CurrentCulture = formSettings
        Thread.CurrentThread.CurrentUICulture = formSettings

        Dim transf As New Class_coordinatesTransformation_GpsToolkit
        Dim transferedCoords(1) As Double

        ' The transform and SelectedPointData are filled before the connection check, so they are
        ' updated even when the check then stops the handler.
        transferedCoords = transf.transform_EGSA87_to_WGS84(Form1.SelectedPoint.X, Form1.SelectedPoint.Y)

        SelectedPointData(0) = 1
        SelectedPointData(1) = Math.Round(transferedCoords(0), 9).ToString
        SelectedPointData(2) = Math.Round(transferedCoords(1), 9).ToString

        Try
            If CadastralTools.CadastralHelpers.CheckInternetByOpenRead() = False Then
                ShowMessage("Δεν υπάρχει σύνδεση με το Ηλεκτρονικό Κτηματολόγιο", "Σύνδεση")
                Return
            End If

        Catch ex As Exception
            Return
        End Try

        Try
            ' Unlike the cadastral buttons, a reused form here is maximized and brought to front
            ' but not activated.
            If Application.OpenForms.OfType(Of Form_GoogleMap_2).Any Then
                Dim form As Form
                For Each form In My.Application.OpenForms
                    If form.Name = "Form_GoogleMap_2" Then
                        form.WindowState = FormWindowState.Maximized
                        form.BringToFront()
                        Return
                    End If

                Next
            End If

        Catch ex As Exception

        End Try

        Dim toImageFiles As New Form_GoogleMap_2
        toImageFiles.Show()

    End Sub

    Private Sub BtnEpoleodomia_Click(sender As Object, e As EventArgs) Handles BtnEpoleodomia.Click
        ' Passes stringTransformedY as k1 and stringTransformedX as k2, which is the reverse of
        ' the Google Maps order below.
        Process.Start("http://maps.diogenis.eydap.gr/diogenis/metrisi-agroktimatikwn-koinotitwn/index_new.php?lang=el&k1=" & stringTransformedY & "&k2=" & stringTransformedX & "&reciever=1")
    End Sub

    Private Sub BtnGoogleMaps_Click(sender As Object, e As EventArgs) Handles BtnGoogleMaps.Click
        ' Builds a search query as X,Y from the strings set in Shown.
        Process.Start("https://www.google.com/maps/search/?api=1&query=" & stringTransformedX & "," & stringTransformedY)
    End Sub
    Private Sub BtnSelectNewPoint_Click(sender As Object, e As EventArgs) Handles BtnSelectNewPoint.Click
        Try
            ' Starts point selection again through Form1's menu item; if that throws, this form
            ' closes.
            Form1.ΠληροφορίεςΣημείουPointIDToolStripMenuItem1.PerformClick()

        Catch ex As Exception
            Me.Close()
            Return
        End Try

    End Sub

    ''' <summary>
    ''' Writes a crosshair file of the selected point and then opens the map form in forest-map mode
    ''' with that file's path.
    ''' </summary>
    Private Sub BtnDasikoiXartes_Click(sender As Object, e As EventArgs) Handles BtnDasikoiXartes.Click

        If RibbonAndMenuStrip.coordinatesValidationNumber = 0 Then Return

        Try
            If CadastralTools.CadastralHelpers.CheckInternetByOpenRead() = False Then
                ShowMessage("Δεν υπάρχει σύνδεση με το Ηλεκτρονικό Κτηματολόγιο", "Σύνδεση")
                Return
            End If

        Catch ex As Exception
            Return
        End Try

        ' The file goes into a subfolder of the user's Personal folder, created on first use.
        Dim folderPath_ As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)

        folderPath_ = System.IO.Path.Combine(folderPath_, "lorlefen_forester")
        If Not Directory.Exists(folderPath_) Then
            Directory.CreateDirectory(folderPath_)
        End If

        ' Opened with append False, so each click overwrites the previous file.
        Dim fileName As String = folderPath_ & "\coordinates_forester.txt"
        Dim sw As StreamWriter = Nothing
        Try
            sw = New StreamWriter(fileName, False)
            ' Worked example: for X 500000.1234 and Y 4200000.5678 the seven lines are
            ' 500000.123,4200000.568; 499997.123,4200000.568; 500003.123,4200000.568; the centre
            ' again; 500000.123,4200000.565; 500000.123,4200000.571; and the centre again, giving
            ' a horizontal and a vertical 6-unit stroke through the point.
            Dim mapCoordX_Round As Double = Math.Round(Form1.SelectedPoint.X, 3)

            Dim mapCoordY_Round As Double = Math.Round(Form1.SelectedPoint.Y, 3)
            Dim coord_Point_Str As String
            Dim coord_Str1 As String
            Dim coord_Str2 As String

            ' Replace turns any comma decimal separator into a dot, so the file keeps dot decimals
            ' even if the culture had not been changed.
            coord_Str1 = mapCoordX_Round.ToString.Replace(",", ".")
            coord_Str2 = mapCoordY_Round.ToString.Replace(",", ".")
            coord_Point_Str = coord_Str1 & "," & coord_Str2
            sw.WriteLine(coord_Point_Str)

            coord_Str1 = (mapCoordX_Round - 3).ToString.Replace(",", ".")
            coord_Str2 = mapCoordY_Round.ToString.Replace(",", ".")
            coord_Point_Str = coord_Str1 & "," & coord_Str2
            sw.WriteLine(coord_Point_Str)

            coord_Str1 = (mapCoordX_Round + 3).ToString.Replace(",", ".")
            coord_Str2 = mapCoordY_Round.ToString.Replace(",", ".")
            coord_Point_Str = coord_Str1 & "," & coord_Str2
            sw.WriteLine(coord_Point_Str)

            coord_Str1 = mapCoordX_Round.ToString.Replace(",", ".")
            coord_Str2 = mapCoordY_Round.ToString.Replace(",", ".")
            coord_Point_Str = coord_Str1 & "," & coord_Str2
            sw.WriteLine(coord_Point_Str)

            coord_Str1 = mapCoordX_Round.ToString.Replace(",", ".")
            coord_Str2 = (mapCoordY_Round - 3).ToString.Replace(",", ".")
            coord_Point_Str = coord_Str1 & "," & coord_Str2
            sw.WriteLine(coord_Point_Str)

            coord_Str1 = mapCoordX_Round.ToString.Replace(",", ".")
            coord_Str2 = (mapCoordY_Round + 3).ToString.Replace(",", ".")
            coord_Point_Str = coord_Str1 & "," & coord_Str2
            sw.WriteLine(coord_Point_Str)

            coord_Str1 = mapCoordX_Round.ToString.Replace(",", ".")
            coord_Str2 = mapCoordY_Round.ToString.Replace(",", ".")
            coord_Point_Str = coord_Str1 & "," & coord_Str2
            sw.WriteLine(coord_Point_Str)

            sw.Close()
        Catch ex As Exception
            ' On any write failure the writer is closed when it was created and the handler stops
            ' before touching the map settings.
            MsgBox("Πρέπει πρώτα να κλείσουν όλα τα αρχεία Excel" & Environment.NewLine & "που έχουν ανοίξει από το lorlefen")
            If sw IsNot Nothing Then sw.Close()
            Return
        End Try
        ' open in colaboration with dasikos xartis
        CadastralTools.CadastralHelpers.ScriptSettings.actionType = Class_XartesKtimatologiouScriptSettings_.actionType_.goToPoint
        CadastralTools.CadastralHelpers.ScriptSettings.mapType = Class_XartesKtimatologiouScriptSettings_.maptype_.dasikoiXartes
        CadastralTools.CadastralHelpers.ScriptSettings.coordX = Math.Round(Form1.SelectedPoint.X, 3)

        CadastralTools.CadastralHelpers.ScriptSettings.coordY = Math.Round(Form1.SelectedPoint.Y, 3)
        ' The path of the file just written is passed along with the point, so it goes out only
        ' after a successful write.
        CadastralTools.CadastralHelpers.ScriptSettings.CrossHairPath = fileName
        Try
            If Application.OpenForms.OfType(Of Form_Xartes_Ktimatologiou).Any Then
                Dim form As Form
                For Each form In My.Application.OpenForms
                    If form.Name = "Form_Xartes_Ktimatologiou" Then
                        form.WindowState = FormWindowState.Maximized
                        form.BringToFront()
                        form.Activate()
                        Return
                    End If

                Next
            End If

        Catch ex As Exception

        End Try
        Dim toImageFiles As New Form_Xartes_Ktimatologiou
        toImageFiles.Show()


    End Sub

    Private Sub BtnStreetView_Click(sender As Object, e As EventArgs) Handles BtnStreetView.Click
        ' Uses the same X,Y order as the Google Maps button, inside the cbll parameter.
        Process.Start("http://maps.google.com/maps?q=&layer=c&cbll=" & stringTransformedX & "," & stringTransformedY & "&cbp=12,0,0,0,0")
    End Sub
End Class
