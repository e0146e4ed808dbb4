''' <summary>
''' Drives a map page hosted in a CefSharp Chromium browser by building JavaScript calls from .NET
''' values and sending them to that page. Each method takes the browser control and calls a function
''' the page itself must define, such as zoomAndSelectPolyline, goToLocation or removeMarker.
''' Coordinates are turned into text with the current culture, so every decimal comma is swapped for
''' a dot to form a valid JavaScript number. All commands are fire-and-forget except getMapBounds,
''' which awaits the page's return value as a string.
''' </summary>
Public Class Class_WebControlCommands_
    Public Sub New()


    End Sub

    ' ZOOM TO AND SELECT  POLYLINE 
    Public Sub zoomToSelectedPolyline(ByVal webcontrol2 As CefSharp.WinForms.ChromiumWebBrowser, ByVal korifes As List(Of Double), ByVal latMin As Double, ByVal lngMin As Double, ByVal latMax As Double, ByVal lngMax As Double)
        Dim korifesString As String = ""
        ' Joins the vertices into one comma-separated text, e.g. {38,5; 23,7} under a
        ' comma-decimal culture becomes "38.5,23.7". The list needs at least one element, because
        ' index 0 is read before the loop.
        korifesString = CStr(korifes(0)).Replace(",", ".")
        For i As Integer = 1 To korifes.Count - 1
            korifesString = korifesString & "," & CStr(korifes(i)).Replace(",", ".")
        Next

        ' CefSharp turns the method name and arguments into a script call, so the vertex text
        ' arrives as a single JavaScript string and the four bounds arrive as numbers.
        CefSharp.WebBrowserExtensions.ExecuteScriptAsync(webcontrol2, "zoomAndSelectPolyline", korifesString, latMin, lngMin, latMax, lngMax)
    End Sub
    ' END ZOOM TO AND SELECT  POLYLINE 

    ' ZOOM TO AREA FROM RECTANGLE
    Public Sub zoomToSelectedAreaWithRectangle(ByVal webcontrol2 As CefSharp.WinForms.ChromiumWebBrowser, ByVal lat1 As Double, ByVal lng1 As Double, ByVal lat2 As Double, ByVal lng2 As Double, ByVal lat3 As Double, ByVal lng3 As Double, ByVal lat4 As Double, ByVal lng4 As Double)
        Dim stmt As String
        Dim lat1Text As String = lat1.ToString.Replace(",", ".")
        Dim lat2Text As String = lat2.ToString.Replace(",", ".")
        Dim lat3Text As String = lat3.ToString.Replace(",", ".")
        Dim lat4Text As String = lat4.ToString.Replace(",", ".")
        Dim lng1Text As String = lng1.ToString.Replace(",", ".")
        Dim lng2Text As String = lng2.ToString.Replace(",", ".")
        Dim lng3Text As String = lng3.ToString.Replace(",", ".")
        Dim lng4Text As String = lng4.ToString.Replace(",", ".")
        ' Declares the eight corners as page variables on separate lines, then passes them in the
        ' same order to zoomAndDrawSelectedArea.
        stmt = "var lat11=" & lat1Text & Chr(10) & "var lng11=" & lng1Text & Chr(10) & "var lat22=" & lat2Text & Chr(10) & "var lng22=" & lng2Text & Chr(10) & "var lat33=" & lat3Text & Chr(10) & "var lng33=" & lng3Text & Chr(10) & "var lat44=" & lat4Text & Chr(10) & "var lng44=" & lng4Text & Chr(10) & "zoomAndDrawSelectedArea(lat11,lng11,lat22,lng22,lat33,lng33,lat44,lng44)"
        CefSharp.WebBrowserExtensions.ExecuteScriptAsync(webcontrol2, stmt)
    End Sub
    'END-ZOOM-TO-AREA-FROM-RECTANGLE


    ' DELETE ALL SELECTED LINES FROM MAP
    Public Sub deleteSelectedPolylines(ByVal webcontrol2 As CefSharp.WinForms.ChromiumWebBrowser)
        CefSharp.WebBrowserExtensions.ExecuteScriptAsync(webcontrol2, "deleteAllPolylines()")
    End Sub


    ' HIDE RECTANGLE  FROM AREA SELECTION

    Public Sub HideRectangleOfSelectedArea(ByVal webcontrol2 As CefSharp.WinForms.ChromiumWebBrowser)
        Dim stmt As String
        ' Wraps the page global drawnRectangle_ex in an array so it can be removed the same way as
        ' each polygon held in selectedPolygons. Both globals must exist, or the script stops at
        ' the first missing one.
        stmt = "var rectangles = [drawnRectangle_ex];rectangles.forEach(e => e.remove());selectedPolygons.forEach(e => e.remove())"
        CefSharp.WebBrowserExtensions.ExecuteScriptAsync(webcontrol2, stmt)
    End Sub


    Public Sub zoomToSelectedAreaWithoutRectangle(ByVal webcontrol2 As CefSharp.WinForms.ChromiumWebBrowser, ByVal lat1 As Double, ByVal lng1 As Double, ByVal lat2 As Double, ByVal lng2 As Double, ByVal lat3 As Double, ByVal lng3 As Double, ByVal lat4 As Double, ByVal lng4 As Double)
        Dim stmt As String
        ' The third and fourth points are declared as lat2_1/lng2_1 and lat2_2/lng2_2, keeping the
        ' argument order of zoomAndDrawSelectedArea_Without_Rectangle.
        stmt = "var  lat1_1=" & lat1.ToString.Replace(",", ".") & ",lng1_1=" & lng1.ToString.Replace(",", ".") & ",lat1_2=" & lat2.ToString.Replace(",", ".") & ",lng1_2=" & lng2.ToString.Replace(",", ".") & ",lat2_1=" & lat3.ToString.Replace(",", ".") & ",lng2_1=" & lng3.ToString.Replace(",", ".") & ",lat2_2=" & lat4.ToString.Replace(",", ".") & ",lng2_2=" & lng4.ToString.Replace(",", ".") & ";zoomAndDrawSelectedArea_Without_Rectangle(lat1_1, lng1_1, lat1_2, lng1_2, lat2_1, lng2_1, lat2_2, lng2_2);"
        CefSharp.WebBrowserExtensions.ExecuteScriptAsync(webcontrol2, stmt)
    End Sub


    ' ZOOM TO PIN  LOCATION

    Public Sub gotoLaocationWithMarker(ByVal webcontrol2 As CefSharp.WinForms.ChromiumWebBrowser, ByVal lat As Double, ByVal Lng As Double)
        Dim stmt As String
        Dim latitude As String = lat.ToString
        latitude = latitude.Replace(",", ".")
        Dim longitude As String = Lng.ToString
        longitude = longitude.Replace(",", ".")
        stmt = "var lat1 = " & latitude & ";var lng1 = " & longitude & ";goToLocation(lat1,lng1);"


        ' The move is sent before addMarker, so the page gets the new location first.
        CefSharp.WebBrowserExtensions.ExecuteScriptAsync(webcontrol2, stmt)

        Dim stmt1 As String = "addMarker()"
        CefSharp.WebBrowserExtensions.ExecuteScriptAsync(webcontrol2, stmt1)

    End Sub

    Public Sub gotoLaocationWithoutMarker(ByVal webcontrol2 As CefSharp.WinForms.ChromiumWebBrowser, ByVal lat As Double, ByVal Lng As Double)
        Dim stmt As String
        ' Uses goToLocation2 and separate variable names, and then sends addMarker just as
        ' gotoLaocationWithMarker does.
        stmt = "var lat2 = " & lat.ToString.Replace(",", ".") & ";var lng2 = " & Lng.ToString.Replace(",", ".") & ";goToLocation2(lat2,lng2);"


        CefSharp.WebBrowserExtensions.ExecuteScriptAsync(webcontrol2, stmt)

        Dim stmt1 As String = "addMarker()"
        CefSharp.WebBrowserExtensions.ExecuteScriptAsync(webcontrol2, stmt1)

    End Sub

    ' DELETE   PIN  LOCATION

    Public Sub deleteMarker(ByVal webcontrol2 As CefSharp.WinForms.ChromiumWebBrowser)
        Dim stmt As String = "removeMarker()"
        CefSharp.WebBrowserExtensions.ExecuteScriptAsync(webcontrol2, stmt)

    End Sub

    Public Async Function getMapBounds(ByVal webcontrol2 As CefSharp.WinForms.ChromiumWebBrowser) As Task(Of String)
        ' Unlike the other methods, this waits for the page function to finish and reads the value
        ' it returned.
        Dim resp As CefSharp.JavascriptResponse = Await CefSharp.WebBrowserExtensions.EvaluateScriptAsync(webcontrol2, "getMapBounds_withouth_points" & "()")
        Return resp.Result.ToString()

    End Function
End Class
