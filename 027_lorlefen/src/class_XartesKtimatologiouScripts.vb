' Drives a map page hosted in a WebView2 control by injecting JavaScript. It reads the current
' view extents into shared ModuleCadToMap fields, toggles markers, centres the map on grid
' coordinates or a parcel code, and imports coordinate files. The two nested classes target pages
' with different script functions and element selectors. File imports click a page control, then
' type the path and press Enter with simulated keyboard input, so the steps are spaced by awaited
' delays. Each navigation routine swallows exceptions, so a failed step silently ends its
' sequence.
Imports System.Globalization
Imports Microsoft.Web.WebView2.WinForms
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports WindowsInput

Public Class Class_XartesKtimatologiouScripts

    Public Class TheasiXarton

        ''' <summary>
        ''' CoreWebView2 is used directly, so the control must already be initialized.
        ''' ExecuteScriptAsync returns the script's result JSON-encoded, and that result is itself
        ''' JSON text. It is decoded twice: first to a plain string, then parsed as an object whose
        ''' four numeric fields overwrite the shared ModuleCadToMap values.
        ''' </summary>
        Public Shared Async Sub GetMapOriaOfTheMapTheasi(map As WebView2)

            ' Get the current view coordinates
            Dim theasiariou As String = My.Resources.get_Current_Values_Of_Map_In_Web_View
            Dim coordinatesScriptResult As String = Await map.CoreWebView2.ExecuteScriptAsync(theasiariou)
            Dim coordsString As String = JsonConvert.DeserializeObject(Of String)(coordinatesScriptResult)
            Dim coordsStringFixed As JObject = JObject.Parse(coordsString)
            ModuleCadToMap.eastingCAD = coordsStringFixed.Item("viewEasting").Value(Of Double)()
            ModuleCadToMap.northingCAD = coordsStringFixed.Item("viewNorthing").Value(Of Double)()
            ModuleCadToMap.userViewXDiff = coordsStringFixed.Item("viewWidthDiff").Value(Of Double)()
            ModuleCadToMap.userViewYDiff = coordsStringFixed.Item("viewHeightDiff").Value(Of Double)()

        End Sub

        ''' <summary>
        ''' Runs the stored show-markers script. The hide routine below runs the matching hide
        ''' script.
        ''' </summary>
        Public Shared Async Sub ShowElementsOfTheMapTheasi(map As WebView2)

            Dim showMapAll As String = My.Resources.Show_All_Markers_At_Map
            Await map.ExecuteScriptAsync(showMapAll)

        End Sub

        Public Shared Async Sub HideElementsOfTheMapTheasi(map As WebView2)

            Dim hideMapAll As String = My.Resources.Hide_Map_All_Markers
            Await map.ExecuteScriptAsync(hideMapAll)

        End Sub


        ''' <summary>
        ''' Centres the map on easting X and northing Y. A negative scriptDelay other than -1 makes
        ''' Task.Delay throw, which the Catch absorbs.
        ''' </summary>
        Public Shared Async Sub goToEgsaPointAsync(map As WebView2, XcoordsEgsa As Double, YcoordsEgsa As Double, Optional scriptDelay As Integer = 0)

            Dim goToThisPointExcectution As String
            Dim goToThisPointExcectution2 As String

            Try

                ' When the boundaries setting is on, the view-values script runs in the page
                ' first, followed by a pause.
                If My.Settings.KtimatologioMapsShowOriaGeotemaxion Then

                    Await map.ExecuteScriptAsync(My.Resources.get_Current_Values_Of_Map_In_Web_View)

                    Await Task.Delay(scriptDelay)

                End If

                ' InvariantCulture keeps a dot as the decimal separator. For example, 476123.45
                ' gives "set_map_to_point_egsa_change(476123.45);", whereas a Greek culture would
                ' produce "476123,45", which JavaScript reads as two arguments.
                goToThisPointExcectution = "set_map_to_point_egsa_change(" & XcoordsEgsa.ToString(CultureInfo.InvariantCulture) & ");"

                Await Task.Delay(scriptDelay)

                goToThisPointExcectution2 = "set_map_to_point_egsa_change_2(" & YcoordsEgsa.ToString(CultureInfo.InvariantCulture) & ");"

                ' X and Y reach the page in two separate calls, scriptDelay ms apart, before the
                ' parameterless set_map_to_point_egsa call runs.
                Await map.ExecuteScriptAsync(goToThisPointExcectution)

                Await Task.Delay(scriptDelay)

                Await map.ExecuteScriptAsync(goToThisPointExcectution2)

                Await Task.Delay(scriptDelay)

                Await map.ExecuteScriptAsync("set_map_to_point_egsa();")

            Catch ex As Exception

            End Try

        End Sub

        Public Shared Async Sub goToKaek(map As WebView2, KAEK As String, Optional scriptDelay As Integer = 0)

            Dim goToThisKAEKExcectution As String

            Try

                If My.Settings.KtimatologioMapsShowOriaGeotemaxion Then

                    Await map.ExecuteScriptAsync(My.Resources.get_Current_Values_Of_Map_In_Web_View)

                    Await Task.Delay(scriptDelay)

                End If

                ' SerializeObject makes the code a quoted, escaped JavaScript string literal, so
                ' quotes inside it cannot break the script. Nothing becomes "", giving
                ' set_map_to_point_kaek("");.
                goToThisKAEKExcectution = "set_map_to_point_kaek(" & JsonConvert.SerializeObject(If(KAEK, "")) & ");"

                Await map.ExecuteScriptAsync(goToThisKAEKExcectution)

                Await Task.Delay(scriptDelay)

                Await Task.Delay(scriptDelay)

                Await map.ExecuteScriptAsync("")

                Await Task.Delay(scriptDelay)

                Await map.ExecuteScriptAsync("set_map_to_point_kaek();")

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Clicks the page's import control, types the file path, presses Enter, then clicks the
        ''' element with the fa-mouse-pointer class.
        ''' </summary>
        Public Shared Async Sub loadSelectedPolygonFromCad(map As WebView2, polygonCoordsFilePath As String, Optional scriptDelay As Integer = 0)

            Try

                If My.Settings.KtimatologioMapsShowOriaGeotemaxion Then

                    Await map.ExecuteScriptAsync(My.Resources.get_Current_Values_Of_Map_In_Web_View)

                    Await Task.Delay(scriptDelay)

                End If

                Await map.ExecuteScriptAsync("document.querySelector('.control_panel_import_btn a').click()")

                ' The longer waits are scriptDelay times KtimatologioMapsScriptDelayTimes, for
                ' example 200 × 3 = 600 ms. Simulated typing and SendKeys go to whichever window
                ' has keyboard focus, so whatever the click opened must be ready before they run.
                Await Task.Delay(scriptDelay * My.Settings.KtimatologioMapsScriptDelayTimes)

                Dim InputSimulator = New InputSimulator()

                InputSimulator.Keyboard.TextEntry(polygonCoordsFilePath)

                Await Task.Delay(scriptDelay * My.Settings.KtimatologioMapsScriptDelayTimes)

                SendKeys.Send("{ENTER}")

                Await Task.Delay(scriptDelay)

                Await map.ExecuteScriptAsync("document.querySelector('.fa-mouse-pointer').click()")

            Catch ex As Exception

            End Try

        End Sub

    End Class

    Public Class DasikoiXartes

        ''' <summary>
        ''' Despite its name, this runs the same file-import sequence as loadSelectedPolygonFromCad
        ''' below. It clears the page, types the path, presses Enter, and confirms with
        ''' #loadFromCadOKbutton.
        ''' </summary>
        Public Shared Async Sub goToEgsaPointAsync(map As WebView2, CrossCoordsFilePath As String, Optional scriptDelay As Integer = 0)

            Try

                Await map.ExecuteScriptAsync("document.querySelector('.clearEverythingLoadStyle').click()")

                Await Task.Delay(scriptDelay * My.Settings.KtimatologioMapsScriptDelayTimes)

                Dim InputSimulator = New InputSimulator()

                InputSimulator.Keyboard.TextEntry(CrossCoordsFilePath)

                Await Task.Delay(scriptDelay * My.Settings.KtimatologioMapsScriptDelayTimes)

                SendKeys.Send("{ENTER}")

                Await Task.Delay(scriptDelay)

                Await map.ExecuteScriptAsync("document.querySelector('#loadFromCadOKbutton').click()")

            Catch ex As Exception

            End Try

        End Sub

        Public Shared Async Sub goToKaek(map As WebView2, KAEK As String, Optional scriptDelay As Integer = 0)

            Try

                ' The search box is filled first, then the previous result is cleared, and only
                ' then is the search button clicked. The steps are scriptDelay ms apart.
                Dim goToThisKAEKExcectution = "document.querySelector('#autoComplete_search_KAEK').value = " & JsonConvert.SerializeObject(If(KAEK, "")) & ";"

                Await map.ExecuteScriptAsync(goToThisKAEKExcectution)

                Await Task.Delay(scriptDelay)

                Await map.ExecuteScriptAsync("document.querySelector('#btn_clean_control_delete_result_KAEK').click()")

                Await Task.Delay(scriptDelay)

                Await map.ExecuteScriptAsync("document.querySelector('#btn_kaek').click()")

            Catch ex As Exception

            End Try

        End Sub

        Public Shared Async Sub loadSelectedPolygonFromCad(map As WebView2, polygonCoordsFilePath As String, Optional scriptDelay As Integer = 0)

            Try

                Await map.ExecuteScriptAsync("document.querySelector('.clearEverythingLoadStyle').click()")

                Await Task.Delay(scriptDelay * My.Settings.KtimatologioMapsScriptDelayTimes)

                Dim InputSimulator = New InputSimulator()

                InputSimulator.Keyboard.TextEntry(polygonCoordsFilePath)

                Await Task.Delay(scriptDelay * My.Settings.KtimatologioMapsScriptDelayTimes)

                SendKeys.Send("{ENTER}")

                Await Task.Delay(scriptDelay)

                ' Confirmation is clicked only after the Enter keystroke and a further scriptDelay
                ' wait.
                Await map.ExecuteScriptAsync("document.querySelector('#loadFromCadOKbutton').click()")

            Catch ex As Exception

            End Try

        End Sub

    End Class

End Class
