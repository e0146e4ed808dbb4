' Collects KML export options from the user, keeps them between sessions, and runs the export on a
' background worker. The option controls fill form fields through their change handlers: altitude
' mode name, tessellation flag, icon argument string, heights and factor. Those fields are passed
' to cadCommands when the worker runs. The settings live in one string,
' My.Settings.KmlFormSettings, which is read on Load and again on Shown and written on OK and on
' closing, so the reader and the writer must agree on its layout. The export needs a path from
' Save As, a .kml file association and a CAD connection before the worker starts, and the
' completion handler closes the form.
Imports System.ComponentModel


Public Class Form_ToKml

    ''' <summary>
    ''' Altitude mode name ("clampToGround", "relativeToGround" or "absolute") set by the three
    ''' radio button handlers; passed to the export and turned back into "1", "2" or "3" when
    ''' saving.
    ''' </summary>
    Dim SrvTransType As String
    ''' <summary>
    ''' 1 when lines are tessellated, 0 otherwise; the relative and absolute handlers force it to 0,
    ''' and only the tessellate checkbox handler sets it back to 1.
    ''' </summary>
    Dim AltMode As Integer = 1
    ''' <summary>
    ''' Mirrors NumericUpDown1, kept current by its ValueChanged handler.
    ''' </summary>
    Dim TheFactor As Double
    ''' <summary>
    ''' Icon argument string picked by the four picture boxes; the fourth box uses "-t", the others
    ''' a "-n gx:altitudeMode ... -h" string.
    ''' </summary>
    Dim FileType As String
    ''' <summary>
    ''' Mirrors NumericUpDown2, which is stored in the same settings section as the icon choice.
    ''' </summary>
    Dim AbsExg As Double
    ''' <summary>
    ''' Mirrors NumericUpDown3, which is stored in the same settings section as the
    ''' KeepDwgHeight/UserHeight choice.
    ''' </summary>
    Dim RealExg As Double
    ''' <summary>
    ''' Export target; set only by the Save As dialog.
    ''' </summary>
    Dim newFileName As String
    ''' <summary>
    ''' Copied from CbOpenKmlFile when OK is pressed, so the completion handler acts on the choice
    ''' made at start.
    ''' </summary>
    Dim OpenWithAssociatedProgram As Boolean

    ''' <summary>
    ''' Runs the export off the UI thread; its handlers are attached in Load, so it must not be
    ''' started before Load has run.
    ''' </summary>
    Private bw As New System.ComponentModel.BackgroundWorker
    Dim clrtxt As String

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub ButtonSaveAs_Click(sender As Object, e As EventArgs) Handles ButtonSaveAs.Click

        Try

            SaveFileDialog1.Title = "Save as"
            SaveFileDialog1.FileName = ""
            SaveFileDialog1.Filter = "Kml Files (*.kml)|*.kml|All Files (*.*)|*.*"
            SaveFileDialog1.ShowDialog(Me)

            ' An empty name means the dialog was cancelled; any path chosen earlier stays in
            ' newFileName.
            If SaveFileDialog1.FileName <> "" Then
                newFileName = SaveFileDialog1.FileName
                Me.TextBox1.Text = SaveFileDialog1.FileName
            End If
            ' OK stays disabled until some target path is known.
            If newFileName <> "" Then Me.ButtonOk.Enabled = True

        Catch ex As Exception

            MessageBox.Show("error during SaveAs dialog move", "Save As", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub

        End Try


    End Sub

    Private Sub FormToMdb_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            Dim P As System.Drawing.Point
            ' When the helper finds a position it returns True and fills P; otherwise, or on any
            ' exception, the form keeps its designer start position.
            Dim res As Boolean = Class_Varius.calculateStartPosisionOfTheForm2(Me, P)
            If res = True Then
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = P
            End If

        Catch ex As Exception
        End Try

        ' Panel1 is the progress panel: hidden until OK starts the worker and hidden again on
        ' completion.
        Me.Panel1.Enabled = False
        Me.Panel1.Hide()

        AddHandler bw.DoWork, AddressOf bw_DoWork
        AddHandler bw.ProgressChanged, AddressOf bw_ProgressChanged
        AddHandler bw.RunWorkerCompleted, AddressOf bw_RunWorkerCompleted

        ' Setting the controls here fires their change handlers, which fill the fields the export
        ' reads.
        Call GetMyKmlFormSettings()

    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs)

        Try
            bw.CancelAsync()
            bw.Dispose()
        Catch ex As Exception

        End Try
        Me.Close()

    End Sub

    Private Sub ButtonOk_Click(sender As Object, e As EventArgs) Handles ButtonOk.Click

        ' Settings are saved before any check, so they persist even when the export never starts.
        Call SaveMyKmlFormSettings()
        Me.Hide()
        OpenWithAssociatedProgram = Me.CbOpenKmlFile.Checked

        ' Without a program associated with .kml, the form is shown again and nothing is exported.
        Dim assocPresent As Boolean = GlobalVars.IsAssociatedWithExtension(".kml")
        If assocPresent = False Then
            GlobalVars.ShowMessage(GlobalVars.NoKmlAssociationText, "")
            Me.Show()
            Exit Sub
        Else
            Try
                Form1.Activate()
                Me.Show()

            Catch ex As Exception
                GlobalVars.ShowMessage("Unable to activate the main form", "")
                Exit Sub
            End Try
        End If
        ' The worker starts only after the CAD connection succeeds; on failure the form stays open
        ' with the progress panel hidden.
        If cadCommands.connect2Cad() = False Then GlobalVars.ShowMessage(GlobalVars.NoCadConnectionMessage, "") : Exit Sub

        Me.Panel1.Enabled = True
        Me.Panel1.Show()
        Me.Panel1.BringToFront()

        ' The worker raises ProgressChanged and RunWorkerCompleted on the UI thread, where their
        ' handlers touch the form.
        bw.WorkerReportsProgress = True
        bw.WorkerSupportsCancellation = True
        bw.RunWorkerAsync()


    End Sub

    ''' <summary>
    ''' The export: the CAD collects the drawing's entities by layer and writes them to newFileName as
    ''' KML, with the form's choices (tessellation, line width, altitude mode, icon and its size, the
    ''' entity types, drawing or user heights).
    ''' </summary>
    Private Sub bw_DoWork(sender As Object, e As DoWorkEventArgs)
        ' The single progress report carries the target path, which bw_ProgressChanged shows in
        ' TextBox2.
        bw.ReportProgress(0, newFileName)
        ' Selection, indexing and conversion run in this order; an exception from any of them
        ' reaches bw_RunWorkerCompleted as e.Error.
        cadCommands.selectEntitiesToExportToKml()
        cadCommands.IndexAllEntities()
        cadCommands.FromAutocadEntitiesToKmlEntities(AltMode, TheFactor, SrvTransType, FileType, AbsExg, CheckBoxExpPoints.Checked, CheckBoxExpLines.Checked, CheckBoxExpText.Checked, CheckBoxExpMText.Checked, CheckBoxExpPolylines.Checked, CheckBoxExp3dFaces.Checked, CheckBoxExpCircles.Checked, RadioButtonKeepDwgHeight.Checked, newFileName, RealExg)
    End Sub


    Public Sub GetMyKmlFormSettings()

        Dim SettingsItems As String()
        ' Six "@" sections, for example
        ' "True$True$False$True$True$False$True@1@True$1@Marker1$2@KeepDwgHeight$0@10"; fewer
        ' sections or "$" elements throw IndexOutOfRangeException.
        SettingsItems = My.Settings.KmlFormSettings.Split("@"c)
        Dim ExportEntities As String = SettingsItems(0)
        Dim AltmMode As String = SettingsItems(1)
        Dim CircleLines As String = SettingsItems(2)
        Dim ZStyle As String = SettingsItems(3)
        Dim ZHeight As String = SettingsItems(4)
        Dim CircleLenght As String = SettingsItems(5)

        Dim ExportEntitiesElements As String()
        ExportEntitiesElements = ExportEntities.Split("$"c)
        ' The order points, lines, polylines, text, mtext, 3D faces, circles must match the order
        ' SaveMyKmlFormSettings writes.
        Me.CheckBoxExpPoints.Checked = Convert.ToBoolean(ExportEntitiesElements(0))
        Me.CheckBoxExpLines.Checked = Convert.ToBoolean(ExportEntitiesElements(1))
        Me.CheckBoxExpPolylines.Checked = Convert.ToBoolean(ExportEntitiesElements(2))
        Me.CheckBoxExpText.Checked = Convert.ToBoolean(ExportEntitiesElements(3))
        Me.CheckBoxExpMText.Checked = Convert.ToBoolean(ExportEntitiesElements(4))
        Me.CheckBoxExp3dFaces.Checked = Convert.ToBoolean(ExportEntitiesElements(5))
        Me.CheckBoxExpCircles.Checked = Convert.ToBoolean(ExportEntitiesElements(6))

        ' The string is compared with a number: "1" selects clamp to ground, "2" relative,
        ' anything else absolute, and the chosen radio button's handler then updates SrvTransType
        ' and AltMode.
        If AltmMode = 1 Then
            Me.RadioButtonAltModeClampToGround.Checked = True
        ElseIf AltmMode = 2 Then
            Me.RadioButtonAltModeRelativeToGround.Checked = True
        Else : Me.RadioButtonAltModeAbsolute.Checked = True
        End If

        Dim CircleLinesElements As String()
        CircleLinesElements = CircleLines.Split("$"c)
        Me.CheckBoxTessellateLines.Checked = Convert.ToBoolean(CircleLinesElements(0))
        ' Tessellation is kept only with clamp to ground, matching the handlers that disable the
        ' checkbox for the other modes.
        If Me.RadioButtonAltModeClampToGround.Checked = False Then Me.CheckBoxTessellateLines.Checked = False
        ' Assigning Value outside the control's Minimum..Maximum throws
        ' ArgumentOutOfRangeException, so stored numbers must stay within the designer ranges.
        Me.NumericUpDown1.Value = CDbl(CircleLinesElements(1))

        Dim ZStyleElements As String()
        ZStyleElements = ZStyle.Split("$"c)
        ' Same selection pattern as the picture box click handlers; any name other than Marker1 to
        ' Marker3 selects the fourth box with "-t".
        If ZStyleElements(0) = "Marker1" Then
            Me.PictureBox1.BorderStyle = BorderStyle.Fixed3D
            Me.PictureBox2.BorderStyle = BorderStyle.FixedSingle
            Me.PictureBox3.BorderStyle = BorderStyle.FixedSingle
            Me.PictureBox4.BorderStyle = BorderStyle.FixedSingle
            FileType = "-n gx:altitudeMode clampToSeaFloor -h yellow_pushpin"
        ElseIf ZStyleElements(0) = "Marker2" Then
            Me.PictureBox1.BorderStyle = BorderStyle.FixedSingle
            Me.PictureBox2.BorderStyle = BorderStyle.Fixed3D
            Me.PictureBox3.BorderStyle = BorderStyle.FixedSingle
            Me.PictureBox4.BorderStyle = BorderStyle.FixedSingle
            FileType = "-n gx:altitudeMode clampToSeaFloor -h cross_hairs"
        ElseIf ZStyleElements(0) = "Marker3" Then
            Me.PictureBox1.BorderStyle = BorderStyle.FixedSingle
            Me.PictureBox2.BorderStyle = BorderStyle.FixedSingle
            Me.PictureBox3.BorderStyle = BorderStyle.Fixed3D
            Me.PictureBox4.BorderStyle = BorderStyle.FixedSingle
            FileType = "-n gx:altitudeMode clampToSeaFloor -h placemark_circle"
        Else
            Me.PictureBox1.BorderStyle = BorderStyle.FixedSingle
            Me.PictureBox2.BorderStyle = BorderStyle.FixedSingle
            Me.PictureBox3.BorderStyle = BorderStyle.FixedSingle
            Me.PictureBox4.BorderStyle = BorderStyle.Fixed3D
            FileType = "-t"
        End If

        Me.NumericUpDown2.Value = ZStyleElements(1)

        Dim ZHeightElements As String()
        ZHeightElements = ZHeight.Split("$"c)
        ' Any text other than "KeepDwgHeight" selects the user height option.
        If ZHeightElements(0) = "KeepDwgHeight" Then
            Me.RadioButtonKeepDwgHeight.Checked = True
        Else : Me.RadioButtonUserHeight.Checked = True
        End If
        Me.NumericUpDown3.Value = ZHeightElements(1)
        Me.NumericUpDown_Circle.Value = CDbl(CircleLenght)

    End Sub

    Public Sub SaveMyKmlFormSettings()

        Dim Settings As String = ""
        ' Each Boolean is later concatenated, so it is written as "True" or "False", which
        ' Convert.ToBoolean reads back.
        Dim ExpPoint As Boolean = CheckBoxExpPoints.Checked.ToString
        Dim ExpLines As Boolean = CheckBoxExpLines.Checked.ToString
        Dim ExpPolylines As Boolean = CheckBoxExpPolylines.Checked.ToString
        Dim ExpTexts As Boolean = CheckBoxExpText.Checked.ToString
        Dim ExpMtext As Boolean = CheckBoxExpMText.Checked.ToString
        Dim Exp3dFaces As Boolean = CheckBoxExp3dFaces.Checked.ToString
        Dim ExpCircle As Boolean = CheckBoxExpCircles.Checked.ToString


        Settings += ExpPoint & "$" & ExpLines & "$" & ExpPolylines & "$" & ExpTexts & "$" & ExpMtext & "$" & Exp3dFaces & "$" & ExpCircle

        Dim Modus As String
        ' An unset SrvTransType or "absolute" both store "3", which the reader treats as absolute.
        If SrvTransType = "clampToGround" Then
            Modus = "1"
        ElseIf SrvTransType = "relativeToGround" Then
            Modus = "2"
        Else : Modus = "3"
        End If

        Settings += "@" & Modus
        Settings += "@" & Me.CheckBoxTessellateLines.Checked.ToString & "$" & Me.NumericUpDown1.Value

        Dim TxFileIcon As String
        ' Reverse of the mapping in GetMyKmlFormSettings; an unknown FileType is stored as
        ' "TriangleMarker", which the reader also maps to the fourth box.
        If FileType = "-n gx:altitudeMode clampToSeaFloor -h yellow_pushpin" Then
            TxFileIcon = "Marker1"
        ElseIf FileType = "-n gx:altitudeMode clampToSeaFloor -h cross_hairs" Then
            TxFileIcon = "Marker2"
        ElseIf FileType = "-n gx:altitudeMode clampToSeaFloor -h placemark_circle" Then
            TxFileIcon = "Marker3"
        Else : TxFileIcon = "TriangleMarker"
        End If

        Dim ZHeight As String = Me.NumericUpDown2.Value
        Settings += "@" & TxFileIcon & "$" & ZHeight

        Dim TxKeepHeight As String
        If Me.RadioButtonKeepDwgHeight.Checked Then
            TxKeepHeight = "KeepDwgHeight"
        Else : TxKeepHeight = "UserHeight"
        End If
        Dim TxUserHeights As String = Me.NumericUpDown3.Value
        Settings += "@" & TxKeepHeight & "$" & TxUserHeights

        Dim CircleLength As String = Me.NumericUpDown_Circle.Value.ToString
        Settings += "@" & CircleLength

        ' Save writes the user settings to disk so the next session's Load reads this string.
        My.Settings.KmlFormSettings = Settings
        My.Settings.Save()

    End Sub

    Private Sub FormKmlModel_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' Settings are read again, then altitude mode and tessellation are forced, so each showing
        ' starts clamped to ground with tessellation on whatever was stored; the forced changes go
        ' through the handlers that set SrvTransType and AltMode.
        Call GetMyKmlFormSettings()
        Me.RadioButtonAltModeClampToGround.Checked = True
        Me.CheckBoxTessellateLines.Checked = True

    End Sub

    Private Function GetDwgColorForKml(num As String) As String

        Return GlobalVars.GetAcadColor2(num)

    End Function

    ''' <summary>
    ''' Turns a colour name into an index and returns that line of the hexcolors resource; "ByLayer"
    ''' resolves the layer colour first, named colours map to 1 to 7, and other text must be an
    ''' integer.
    ''' </summary>
    Private Function GetKmlColor(layerColor As String, colorName As String) As String

        Dim columnId As String = ""
        Dim zImage As String

        Select Case colorName
            Case "ByLayer"
                Dim dwgColor As String = GetDwgColorForKml(layerColor)
                If dwgColor = "ByBlock" Then
                    columnId = CStr(7)
                ElseIf dwgColor = "red" Then
                    columnId = CStr(1)
                ElseIf dwgColor = "yellow" Then
                    columnId = CStr(2)
                ElseIf dwgColor = "green" Then
                    columnId = CStr(3)
                ElseIf dwgColor = "cyan" Then
                    columnId = CStr(4)
                ElseIf dwgColor = "blue" Then
                    columnId = CStr(5)
                ElseIf dwgColor = "magenta" Then
                    columnId = CStr(6)
                ElseIf dwgColor = "white" Then
                    columnId = CStr(7)
                Else
                    columnId = dwgColor
                End If
            Case "ByBlock" : columnId = CStr(7)
            Case "red" : columnId = CStr(1)
            Case "yellow" : columnId = CStr(2)
            Case "green" : columnId = CStr(3)
            Case "cyan" : columnId = CStr(4)
            Case "blue" : columnId = CStr(5)
            Case "magenta" : columnId = CStr(6)
            Case "white" : columnId = CStr(7)
            Case Else
                columnId = colorName
        End Select
        Dim cl As Integer
        ' Worked values: "blue" gives 5, "-3" gives 3, "300" gives 0; non-numeric text makes CInt
        ' throw.
        cl = Math.Abs(CInt(columnId))
        If cl > 255 Then
            cl = 0
        End If
        Dim hexColors As String = My.Resources.hexcolors
        Dim arr As String() = hexColors.Split(vbCrLf)
        ' The index selects a line of the resource, so index 5 returns its sixth line.
        zImage = arr(cl)
        Return zImage

    End Function

    ''' <summary>
    ''' Every branch hides the panel and closes the form, and closing runs FormClosing, which saves
    ''' the settings again.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)

        If e.Error IsNot Nothing Then
            Me.Panel1.Hide()
            Me.Panel1.Enabled = False
            Me.Hide()
            GlobalVars.ShowMessage("", "Operation error!")
            Me.Close()
        ElseIf e.Cancelled Then
            Me.Panel1.Hide()
            Me.Panel1.Enabled = False
            Me.Hide()
            GlobalVars.ShowMessage("", "Operation cancelled!")
            Me.Close()
        Else

            Me.Panel1.Hide()
            Me.Panel1.Enabled = False
            Me.Hide()
            'this is the end of my process.
            GlobalVars.ShowMessage("Operation completed!", "")
            ' A failure to launch the associated viewer is ignored, since the file is already
            ' written.
            Try
                If OpenWithAssociatedProgram Then
                    Process.Start(newFileName)
                End If
            Catch ex As Exception
            End Try

            Me.Close()
        End If

    End Sub


    Private Sub bw_ProgressChanged(sender As Object, e As ProgressChangedEventArgs)
        'this allows our worker to report progress during work
        Me.TextBox2.Text = CStr(e.UserState)
    End Sub

    Private Sub RadioButtonAltModeClampToGround_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonAltModeClampToGround.CheckedChanged
        ' Only the newly checked button acts, because the one being unchecked also raises
        ' CheckedChanged.
        If Me.RadioButtonAltModeClampToGround.Checked Then
            SrvTransType = "clampToGround"
            Me.CheckBoxTessellateLines.Enabled = True
        End If
    End Sub

    Private Sub RadioButtonAltModeRelativeToGround_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonAltModeRelativeToGround.CheckedChanged
        If Me.RadioButtonAltModeRelativeToGround.Checked Then
            SrvTransType = "relativeToGround"
            AltMode = 0
            ' Unchecking here also runs the tessellate handler, which sets AltMode to 0 as well.
            Me.CheckBoxTessellateLines.Checked = False
            Me.CheckBoxTessellateLines.Enabled = False
        End If
    End Sub

    Private Sub RadioButtonAltModeAbsolute_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonAltModeAbsolute.CheckedChanged
        If Me.RadioButtonAltModeAbsolute.Checked Then
            SrvTransType = "absolute"
            AltMode = 0
            Me.CheckBoxTessellateLines.Checked = False
            Me.CheckBoxTessellateLines.Enabled = False
        End If
    End Sub

    Private Sub CheckBoxTessellateLines_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxTessellateLines.CheckedChanged

        ' The only place AltMode becomes 1.
        If Me.CheckBoxTessellateLines.Checked Then
            AltMode = 1
        Else : AltMode = 0
        End If

    End Sub

    Private Sub NumericUpDown1_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown1.ValueChanged
        TheFactor = Me.NumericUpDown1.Value
    End Sub

    Private Sub NumericUpDown_Circle_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Circle.ValueChanged
        ' Writes a shared GlobalVars value instead of a form field, so the step is visible beyond
        ' this form.
        GlobalVars.vCircleStep = Me.NumericUpDown_Circle.Value
    End Sub

    ''' <summary>
    ''' The four picture box handlers act as one selection: exactly one box gets the Fixed3D border
    ''' and FileType takes that icon's argument string.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Me.PictureBox1.BorderStyle = BorderStyle.Fixed3D
        Me.PictureBox2.BorderStyle = BorderStyle.FixedSingle
        Me.PictureBox3.BorderStyle = BorderStyle.FixedSingle
        Me.PictureBox4.BorderStyle = BorderStyle.FixedSingle
        FileType = "-n gx:altitudeMode clampToSeaFloor -h yellow_pushpin"
    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        Me.PictureBox1.BorderStyle = BorderStyle.FixedSingle
        Me.PictureBox2.BorderStyle = BorderStyle.FixedSingle
        Me.PictureBox3.BorderStyle = BorderStyle.Fixed3D
        Me.PictureBox4.BorderStyle = BorderStyle.FixedSingle
        FileType = "-n gx:altitudeMode clampToSeaFloor -h placemark_circle"
    End Sub

    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click
        Me.PictureBox1.BorderStyle = BorderStyle.FixedSingle
        Me.PictureBox2.BorderStyle = BorderStyle.FixedSingle
        Me.PictureBox3.BorderStyle = BorderStyle.FixedSingle
        Me.PictureBox4.BorderStyle = BorderStyle.Fixed3D
        FileType = "-t"
    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        Me.PictureBox1.BorderStyle = BorderStyle.FixedSingle
        Me.PictureBox2.BorderStyle = BorderStyle.Fixed3D
        Me.PictureBox3.BorderStyle = BorderStyle.FixedSingle
        Me.PictureBox4.BorderStyle = BorderStyle.FixedSingle
        FileType = "-n gx:altitudeMode clampToSeaFloor -h cross_hairs"
    End Sub

    Private Sub NumericUpDown3_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown3.ValueChanged
        RealExg = Me.NumericUpDown3.Value
    End Sub

    Private Sub NumericUpDown2_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown2.ValueChanged
        AbsExg = Me.NumericUpDown2.Value
    End Sub

    Private Sub Form_ToKml_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, including after an export, so the last control state is always
        ' stored.
        Call SaveMyKmlFormSettings()
    End Sub

End Class
