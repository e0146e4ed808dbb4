Imports System.Globalization
Imports System.IO
Imports lorlefen

''' <summary>
''' Jobs that stopped on a join or a slip: the settings kept over a close, the drawing's point
''' list as the first job, the long section from typed point numbers, the declaration templates.
''' </summary>
Public Class JoinsTests

    <Fact>
    Public Sub FirstStartMessageIsNotShownAgainAfterACloseThroughTheWindow()
        Dim settings = lorlefen.My.MySettings.Default
        Dim culture = CultureInfo.DefaultThreadCurrentCulture, uiCulture = CultureInfo.DefaultThreadCurrentUICulture
        Dim threadCulture = CultureInfo.CurrentCulture, threadUiCulture = CultureInfo.CurrentUICulture
        settings.RunFirstTime = True
        settings.Save()
        Try
            ' The start as the program's entry runs it; once the first-run message is answered, the main window is closed.
            Using closer As New Timer With {.Interval = 100}
                AddHandler closer.Tick, Sub()
                                            Dim open = Application.OpenForms.Cast(Of Form)().ToList()
                                            open.Where(Function(f) f.Modal).ToList().ForEach(Sub(f) f.Close())
                                            If Not settings.RunFirstTime AndAlso Not open.Any(Function(f) f.Modal) Then open.OfType(Of Form1)().ToList().ForEach(Sub(f) f.Close())
                                        End Sub
                closer.Start()
                lorlefen.My.Application.Run({})
            End Using
            settings.Reload()
            Assert.False(settings.RunFirstTime)
        Finally
            CultureInfo.DefaultThreadCurrentCulture = culture : CultureInfo.DefaultThreadCurrentUICulture = uiCulture
            CultureInfo.CurrentCulture = threadCulture : CultureInfo.CurrentUICulture = threadUiCulture
        End Try
    End Sub

    <Fact>
    Public Sub PointListIsFilledAsTheFirstJobAfterTheStart()
        StandIn()
        TextsKmlTests.SampleDrawing()
        ' The connector as selectCadVersion makes it, before any job has connected it.
        Module_global.cadCommands = New ClassLibrary1.acad2025_x64.Class_CadCommands()
        Using form As New Form_ListPoints()
            Dim shown = TextsKmlTests.Dialogs(Sub() form.Show())
            Assert.Empty(shown)
            Assert.Equal(Enumerable.Range(1, 10).Select(Function(i) CStr(i)), Enumerable.Range(0, 10).Select(Function(r) CStr(form.DataGridView1(0, r).Value)))
        End Using
    End Sub

    <Fact>
    Public Sub LongSectionFromTypedPointNumbersFindsThemInTheDrawing()
        TextsKmlTests.Cad("476000,4205900")
        TextsKmlTests.SampleDrawing()
        Using form As New Form_mikotomi()
            form.Show()
            form.CbMikotomiFromPoints.Checked = True
            form.TbPointsForMikotomi.Text = "1,4-5"
            Dim shown = TextsKmlTests.Dialogs(Sub() Click(form, "BtnSxediasiMikotomis_Click"))
            Assert.Contains("Επιτυχής Διενέργεια Μικοτομής !!!", String.Join("|", shown))
            Dim stations = Ctl(Of List(Of Class_Mikotomi.mikPoint))(form, "listOfMikotomiDistwAkron")
            Assert.Equal({101.0, 104, 105}, stations.Select(Function(s) s.z))
        End Using
    End Sub

    <Fact>
    Public Sub NewDeclarationTemplateIsMadeInTheShippedFolder()
        Dim name = Guid.NewGuid().ToString("N")
        Dim folder = Path.Combine(Path.GetDirectoryName(GetType(Form_Diloseis).Assembly.Location), "sillektiries")
        Using form As New Form_Diloseis(), answer As New Timer With {.Interval = 50}
            ' The name is typed into the input box and confirmed; any other message is closed.
            AddHandler answer.Tick, Sub()
                                        For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(o) o.Modal).ToList()
                                            Dim box = f.Controls.OfType(Of TextBox)().FirstOrDefault()
                                            If box Is Nothing Then f.Close() : Continue For
                                            box.Text = name
                                            CType(f.AcceptButton, Button).PerformClick()
                                        Next
                                    End Sub
            answer.Start()
            form.Show()
            ' Load takes the folder beside the program that was started; under the test runner that is the runner's.
            form.GetType().GetField("path", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(form, folder)
            Click(form, "Button3_Click")
            Assert.Equal(name & ".dat", form.ListBox1.SelectedItem)
        End Using
        Assert.True(File.Exists(Path.Combine(folder, name & ".dat")))
        File.Delete(Path.Combine(folder, name & ".dat"))
    End Sub

End Class
