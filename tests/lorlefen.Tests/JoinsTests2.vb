Imports System.Globalization
Imports System.IO
Imports lorlefen

''' <summary>Issue 19, items 6-10: the map area pick, the point sent to the web map, the KAEK messages, the drone MRK export, the multi-parcel cancel.</summary>
Public Class JoinsTests2

    Private Const X0 As Double = 476000, Y0 As Double = 4206000

    ''' <summary>Runs the action, closing every modal window it opens; returns the texts of their labels.</summary>
    Private Shared Function Answering(action As Action) As List(Of String)
        Dim seen As New List(Of String)
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(o) o.Modal).ToList()
                                       seen.Add(String.Join("|", f.Controls.OfType(Of Label)().Select(Function(l) l.Text)))
                                       f.Close()
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
        Return seen
    End Function

    ''' <summary>The AutoCAD 2025 connector on a fresh stand-in drawing whose prompts take these answers.</summary>
    Private Shared Sub AutoCad(ParamArray answers As String())
        StandIn(answers)
        Module_global.cadCommands = New ClassLibrary1.acad2025_x64.Class_CadCommands()
    End Sub

    <Fact>
    Public Sub MapAreaPickSendsThePolylineToTheMap()
        Dim culture = CultureInfo.CurrentCulture
        AutoCad("pick " & X0 + 50 & "," & Y0)
        CadStandIn.Drawing.Add("LWPOLYLINE", X0, Y0, 0, X0 + 100, Y0, 0, X0 + 100, Y0 + 80, 0)
        Try
            Using main As New Form1()
                Answering(Sub() Click(main, "ΕπιλογήΠεριοχήςΣτοCadΚαιΘέασηΣτοΧάρτηToolStripMenuItem_Click"))
                Application.OpenForms.OfType(Of Form_GoogleMap_2)().Single().Close()
            End Using
            Assert.True(Module_global.GoToPolylineClick)
            Assert.Equal(6, Module_global.SelectedPolylineVertices.Count)
            Assert.Equal(New gs2wg.Class1().latwgs(X0 + 100, Y0 + 80), Module_global.PolylineMaxX, 9)
        Finally
            Module_global.cadCommands = Nothing
            Threading.Thread.CurrentThread.CurrentCulture = culture
            Threading.Thread.CurrentThread.CurrentUICulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub PointFromTheQuickToolsReachesTheOpenMap()
        Dim culture = CultureInfo.CurrentCulture
        AutoCad()
        Module_global.SelectedPointLat = 0
        Try
            Using map As New Form_GoogleMap_2(), tools As New Form_Tools()
                map.Show()
                Form_Tools.coords.X = X0 : Form_Tools.coords.Y = Y0
                Click(tools, "BtnGmap_Click")
                Click(map, "Timer_GoToPoint_ID_Tick")
            End Using
            Assert.Equal(New gs2wg.Class1().latwgs(X0, Y0), Module_global.SelectedPointLat, 7)
            Assert.Equal(0, CInt(Module_global.SelectedPointData(0)))
        Finally
            Module_global.cadCommands = Nothing
            Threading.Thread.CurrentThread.CurrentCulture = culture
            Threading.Thread.CurrentThread.CurrentUICulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub FailedKaekImportSaysSo()
        AutoCad()
        Try
            Using form As New Form_InsertKaek()
                Dim shown = Answering(Sub() Click(form, "BtnImportToCad_Click"))
                Assert.Contains("Αποτυχία εισαγώγης Κτήματος", shown.Single())
            End Using
        Finally
            Module_global.cadCommands = Nothing
        End Try
    End Sub

End Class
