Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports lorlefen

''' <summary>Drone MRK export, About, licence activation and the program settings.</summary>
Public Class ScreensTests

    ''' <summary>Runs the action, answering each dialog it opens: a folder dialog gets folder, every other one is closed. Returns the texts shown.</summary>
    Friend Shared Function Answering(action As Action, owner As Form, Optional folder As String = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim answer As EventHandler =
            Sub(s, e)
                For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(o) o.Modal AndAlso o IsNot owner).ToList()
                    ' A modal form whose non-public instance field "owner" holds a
                    ' FolderBrowserDialog is treated as that dialog. It gets folder as its path
                    ' and is accepted through its "OK" button. If the field is missing, ?. yields
                    ' Nothing and the form takes the other branch.
                    Dim dialog = TryCast(f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f), FolderBrowserDialog)
                    If dialog IsNot Nothing Then
                        dialog.SelectedPath = folder
                        f.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                    Else
                        ' Records the title, "|", the private msgbox_text field (empty when
                        ' absent), then the labels joined with "|". There is no separator between
                        ' msgbox_text and the first label. For example, the empty-code warning is
                        ' recorded as "Warning!|Enter registration code first!".
                        seen.Add(f.Text & "|" & CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f)) &
                                 String.Join("|", f.Controls.OfType(Of Label)().Select(Function(c) c.Text)))
                        f.Close()
                    End If
                Next
            End Sub
        ' Disposing the timer when the action returns stops further ticks, so later code is not
        ' answered.
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, answer
            timer.Start()
            action()
        End Using
        Return seen
    End Function

    ''' <summary>A folder with an MRK list of photos lines long (lat, lon, barometer, gimbal) and jpgs photos.</summary>
    Private Shared Function DroneFolder(lines As Integer, jpgs As Integer) As String
        Dim dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        ' For i = 1 this gives GPS(38.001000,23.701000,0), BAROMETER:151.000 and GIMBAL(50,0,0).
        ' Every later line has gimbal -90, so only photo 1 is tilted.
        Dim mrk = Enumerable.Range(1, lines).Select(Function(i) String.Format(CultureInfo.InvariantCulture,
            "DJI_202406011200{0:00}_{0:0000}_POINT{0}_ GPS({1:0.000000},{2:0.000000},0) BAROMETER:{3:0.000} ATTITUDE({0}.5,-1.5,90.0) GIMBAL({4},0,0)",
            i, 38 + i * 0.001, 23.7 + i * 0.001, 150 + i, If(i = 1, 50, -90)))
        File.WriteAllLines(Path.Combine(dir, "flight.MRK"), mrk)
        For i = 1 To jpgs
            ' Empty files are enough here; only their names and count are checked against the MRK
            ' lines.
            File.WriteAllBytes(Path.Combine(dir, String.Format("DJI_{0:0000}_V.JPG", i)), {})
        Next
        Return dir
    End Function

    ''' <summary>Runs body with the grid files beside the running program, where the transform reads them (the test runner's folder;
    ''' left there, as other runs may be reading them).</summary>
    Friend Shared Sub WithGrids(body As Action)
        Dim grids = Path.Combine(Application.StartupPath, "Hepos_To_Egsa")
        Directory.CreateDirectory(grids)
        For Each f In Directory.GetFiles(Path.Combine(Path.GetDirectoryName(GetType(Form_DRONE_MRK).Assembly.Location), "Hepos_To_Egsa"))
            Dim target = Path.Combine(grids, Path.GetFileName(f))
            ' Existing files are left alone, so parallel runs reading them are not disturbed.
            If Not File.Exists(target) Then File.Copy(f, target, True)
        Next
        body()
    End Sub

    <Fact>
    Public Sub DronePhotosExportAsEgsa87Gcps()
        WithGrids(AddressOf DroneExport)
    End Sub

    Private Shared Sub DroneExport()
        Dim dir = DroneFolder(5, 5)
        Using form As New Form_DRONE_MRK()
            form.Show()
            Dim shown = Answering(Sub() Click(form, "Button1_Click"), form, dir)
            Assert.Equal(5, form.DataGridView1.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
            Assert.Contains(shown, Function(t) t.Contains("DJI_0001_V.JPG"))
            form.RBwebodm.Checked = True
            form.CboxKml.Checked = False
            Answering(Sub() Click(form, "BtnExport_Click"), form)
        End Using
        Dim gcp = File.ReadAllLines(Path.Combine(dir, "exportWebOdmGcpFromRel.txt"))
        ' One header line plus one line per photo.
        Assert.Equal(6, gcp.Length)
        Assert.Equal("EPSG:2100", gcp(0))
        For i = 1 To 5
            Dim f = gcp(i).Split(ControlChars.Tab)
            Assert.Equal(String.Format("DJI_{0:0000}_V.JPG", i), f(0))
            Dim e = Double.Parse(f(1), CultureInfo.InvariantCulture), n = Double.Parse(f(2), CultureInfo.InvariantCulture)
            Assert.InRange(e, 472000, 476000)
            Assert.InRange(n, 4204000, 4210000)
            ' The shipped geoid grid holds zero undulations: the orthometric height is the ellipsoidal one.
            Assert.Equal(150 + i, Double.Parse(f(3), CultureInfo.InvariantCulture), 3)
            ' Field 9 is "Point" for photo 1, whose gimbal is 50, and "Strip" for the four at -90.
            Assert.Equal(If(i = 1, "Point", "Strip"), f(9))
        Next
        Dim e1 = Double.Parse(gcp(1).Split(ControlChars.Tab)(1), CultureInfo.InvariantCulture)
        Dim e2 = Double.Parse(gcp(2).Split(ControlChars.Tab)(1), CultureInfo.InvariantCulture)
        ' Consecutive photos differ by 0.001° of longitude. At about 38° latitude that is 0.001 ×
        ' 111.32 km × cos 38° ≈ 88 m of easting.
        Assert.InRange(e2 - e1, 80, 95)
    End Sub

    <Fact>
    Public Sub DroneFolderWithOtherCountsIsRefused()
        Dim dir = DroneFolder(5, 4)
        Using form As New Form_DRONE_MRK()
            form.Show()
            Dim shown = Answering(Sub() Click(form, "Button1_Click"), form, dir)
            ' The refusal must name both counts: 4 photos and 5 MRK lines.
            Assert.Contains(shown, Function(t) t.Contains(" 4 ") AndAlso t.Contains(" 5."))
            Assert.Equal(0, form.DataGridView1.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
        End Using
    End Sub

    <Fact>
    Public Sub PointOutsideTheGeoidGridIsRefused()
        Dim ex As ArgumentException = Nothing
        ' A latitude of 48° lies beyond the geoid grid, so the transform throws instead of
        ' returning a height.
        WithGrids(Sub() ex = Assert.Throws(Of ArgumentException)(Sub() Class_CoordsTransformHepos2Egsa.From_Lat_Lon_Z_Hepos_2_E_N_H_egsa_with_correctionGrid_And_OrtometricHeight(48.0, 23.7, 100)))
        Assert.Contains("outside", ex.Message)
    End Sub

    ''' <summary>Clicks an Async handler and pumps the form's messages (its continuations) until done says so (10 s at most), answering dialogs meanwhile.</summary>
    Private Shared Function ClickAsync(form As Form, handler As String, done As Func(Of Boolean)) As List(Of String)
        ' The WindowsFormsSynchronizationContext makes the handler's awaits resume on this thread
        ' as posted messages, which the DoEvents loop pumps. The previous context is restored in
        ' Finally.
        Dim context = Threading.SynchronizationContext.Current
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Try
            Return Answering(Sub()
                                 Click(form, handler)
                                 Dim until = Date.Now.AddSeconds(10)
                                 While Not done() AndAlso Date.Now < until
                                     Application.DoEvents()
                                     ' The short sleep keeps the wait from spinning a core while
                                     ' the handler works.
                                     Threading.Thread.Sleep(20)
                                 End While
                             End Sub, form)
        Finally
            Threading.SynchronizationContext.SetSynchronizationContext(context)
        End Try
    End Function

    <Fact>
    Public Sub HelpAboutShowsTheVersion()
        Using main As New Form1()
            Dim shown = Answering(Sub() Click(main, "ΠληροφορίεςToolStripMenuItem_Click"), main)
            Assert.Contains(shown, Function(s) s.Contains("version: " & Module_global.programVersion))
        End Using
    End Sub

    <Fact>
    Public Sub WrongRegistrationCodeActivatesNothing()
        Dim settings = lorlefen.My.MySettings.Default
        Dim before = {settings.regCode, settings.Scode, settings.pccode1}
        Using form As New Form_registration_2()
            form.Show()
            form.TB_REGISTRATION_CODE.Text = "ABCDE-FGHIJ-KLMNO-PQRST-U"
            Dim shown = ClickAsync(form, "BT_REGISTER_Click", Function() form.LB_registerStatus.Text = "Activate code is wrong.")
            Assert.Equal("Activate code is wrong.", form.LB_registerStatus.Text)
            Assert.Contains(shown, Function(s) s.Contains("Invalid activation code"))
        End Using
        ' Reload rereads the stored settings, so only values actually saved could change the
        ' comparison.
        settings.Reload()
        Assert.Equal(before, {settings.regCode, settings.Scode, settings.pccode1})
    End Sub

    <Fact>
    Public Sub EmptyRegistrationCodeIsAskedFor()
        Using form As New Form_registration_2()
            form.Show()
            form.TB_REGISTRATION_CODE.Text = ""
            Dim shown = Answering(Sub() Click(form, "BT_REGISTER_Click"), form)
            Assert.Equal({"Warning!|Enter registration code first!"}, shown.ToArray())
            ' After the warning the button must still be enabled for another try.
            Assert.True(form.BT_REGISTER.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub RegistrationShowsTheTrialDaysLeft()
        StartTests.WithFirstRun(9, Sub()
                                       ' loadRegistration runs inside WithFirstRun's body, so the
                                       ' form reads state computed under that first-run setup.
                                       Module_global.loadRegistration()
                                       Using form As New Form_registration_2()
                                           form.Show()
                                           Assert.Equal("DAYS LEFT IN TRIAL VERSION: 21", form.LB_trialDaysLeft.Text)
                                           Assert.False(form.BT_UNREGISTER.Visible)
                                       End Using
                                   End Sub)
    End Sub

    <Fact>
    Public Sub SettingsAreSavedAndReadBack()
        Dim settings = lorlefen.My.MySettings.Default
        Dim before = {settings.time_wait_order_execute_value, settings.KtimatologioMapsScriptDelay}
        Dim purge = settings.purgeDrawing, wait = Module_global.timeWaitOrderExecute
        Dim kml = settings.KmlFormSettings
        Try
            Using form As New Form_Settings()
                form.Show()
                form.NumericUpDown_time.Value = 700
                form.NumericUpDown_Script.Value = 1200
                form.CBpurgeDrawing.Checked = Not purge
                Click(form, "Button1_Click_1")
            End Using
            ' The global changes as soon as the form saves, without any reload.
            Assert.Equal(700, Module_global.timeWaitOrderExecute)
            settings.Reload()
            Assert.Equal({700, 1200}, {settings.time_wait_order_execute_value, settings.KtimatologioMapsScriptDelay})
            Assert.Equal(Not purge, settings.purgeDrawing)
            ' KmlFormSettings must survive the save unchanged.
            Assert.Equal(kml, settings.KmlFormSettings)
            Using form As New Form_Settings()
                form.Show()
                ' NumericUpDown.Value is Decimal, hence the 1200D literal.
                Assert.Equal(1200D, form.NumericUpDown_Script.Value)
                Assert.Equal(Not purge, form.CBpurgeDrawing.Checked)
            End Using
        Finally
            ' Finally writes the original values back and saves, so later runs and the user's
            ' settings are not left changed.
            settings.time_wait_order_execute_value = before(0)
            settings.KtimatologioMapsScriptDelay = before(1)
            settings.purgeDrawing = purge
            settings.Save()
            Module_global.timeWaitOrderExecute = wait
        End Try
    End Sub

End Class
