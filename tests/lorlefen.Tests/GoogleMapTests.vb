Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports lorlefen

''' <summary>The Google web map (Χάρτης Ιστού → Κτηματολόγιο Ιστού) and its tile import, run from Form1's area pick; Form1's exit clean-up.</summary>
Public Class GoogleMapTests

    ''' <summary>A CAD that answers the point pick and the opposite corner with the given points.</summary>
    Public Class CornerCad
        Public First, Second As Double()
        Public Function connect2Cad() As Boolean
            Return True
        End Function
        Public Function GetPoint(prompt As String) As Double()
            Return First
        End Function
        Public Function GetCorner(firstPoint As Double(), prompt As String) As Double()
            Return Second
        End Function
    End Class

    <Fact>
    Public Sub AreaPickOpensTheMapAndGivesTheTileGrid()
        Dim culture = CultureInfo.CurrentCulture
        Module_global.cadCommands = New CornerCad With {.First = {476600, 4206000, 0}, .Second = {476000, 4206300, 0}}
        Try
            Using main As New Form1(), closer As New Timer With {.Interval = 50}
                AddHandler closer.Tick, Sub()
                                            For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(o) o.Modal).ToList()
                                                f.Close()
                                            Next
                                        End Sub
                closer.Start()
                main.GetType().GetMethod("ΕπιλογήΠεριοχήςΚαιΠροβολήΣτοΧάρτηToolStripMenuItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, {main, EventArgs.Empty})
                Dim map = Application.OpenForms.OfType(Of Form_GoogleMap_2)().Single()
                Assert.NotNull(map.MapBrowser)

                ' The picked corners in any order: the area is 600 x 300 m, its corners in WGS84 around the pick.
                Assert.True(Module_global.AreaIsSet)
                Assert.Equal(600, Module_global.AreaWidth, 6)
                Assert.Equal(300, Module_global.AreaHeight, 6)
                Assert.Equal(476000, Module_global.BottomLeftEgsa.X)
                Assert.InRange(Module_global.BottomLeftLatLng.Lat, 37.9, 38.1)
                Assert.InRange(Module_global.BottomLeftLatLng.Lng, 23.6, 23.8)
                Assert.True(Module_global.TopLeftLatLng.Lat > Module_global.BottomLeftLatLng.Lat)
                Assert.True(Module_global.BottomRightLatLng.Lng > Module_global.BottomLeftLatLng.Lng)

                ' A 250 x 300 m view with 20 % overlap along X: steps of 200 m give 3 x 1 tiles.
                Module_global.TileWidth = 250 : Module_global.TileHeight = 300
                Module_global.TileOverlapX = 20 : Module_global.TileOverlapY = 0
                map.calculate_TotalImageCount()
                Assert.Equal(3, map.XimageCount)
                Assert.Equal(3, map.TotalImageCount)

                ' One view covers the area: one tile, centred on it.
                Module_global.TileWidth = 1000 : Module_global.TileHeight = 1000
                map.calculate_TotalImageCount()
                Assert.Equal(1, map.TotalImageCount)
                map.calculate_Centers_of_Map_Tiles().Wait()
                Dim centre = map.e_form_location_EastNorth.Single()
                Assert.Equal(476300, centre.East_X, 6)
                Assert.Equal(4206150, centre.North_Y, 6)

                ' Closing the map forgets the area.
                map.Close()
                Assert.False(Module_global.AreaIsSet)
                Assert.Equal(0, Module_global.BottomLeftLatLng.Lat)
            End Using
        Finally
            Module_global.cadCommands = Nothing
            Threading.Thread.CurrentThread.CurrentCulture = culture
            Threading.Thread.CurrentThread.CurrentUICulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub ImportOfTheViewSaysItFailedWhenTheMapGivesNoBounds()
        Dim culture = CultureInfo.CurrentCulture
        Try
            Using map As New Form_GoogleMap_2()
                map.Show()
                ' The browser stand-in loads no page, so the map's bounds cannot be read.
                Dim shown = ScreensTests.Answering(Sub() Click(map, "TSBtn_ImportCurrentView_Click"), map)
                Assert.Contains("图片导入出现异常", Assert.Single(shown))
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
            Threading.Thread.CurrentThread.CurrentUICulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub ClosingTheProgramDeletesItsTemporaryFiles()
        ' The folder and file names are hidden strings; with the stand-in they are the ids' digits.
        Dim root = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(146204))
        Dim subDir = Path.Combine(root, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(146242))
        Directory.CreateDirectory(subDir)
        Dim temp = Path.Combine(subDir, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(146232))
        File.WriteAllText(temp, "x")
        Using main As New Form1()
            main.GetType().GetMethod("Form1_FormClosing", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, {main, New FormClosingEventArgs(CloseReason.UserClosing, False)})
        End Using
        Assert.False(File.Exists(temp))
        Assert.False(Directory.Exists(subDir))
        Assert.True(Directory.Exists(root))
    End Sub

End Class
