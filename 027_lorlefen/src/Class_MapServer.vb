' Checks that a URL answers, loads it into a WinForms WebBrowser, and then drives the loaded page
' by calling its script functions by name, reading results back as '@'-separated strings. The
' script calls go through the browser's Document, so the page must have loaded first.
' SaveCurrentMapTile captures the control's on-screen pixels to a JPEG file.
Imports System
Imports System.Net
Imports System.Windows.Forms
Imports System.Drawing

Public Class Class_MapServer

    ''' <summary>
    ''' Opens and at once disposes a read stream on the URL; any exception yields False.
    ''' </summary>
    Function CheckForInternetConnection(ByVal myurl As String) As Boolean
        Dim result As Boolean
        Try
            Using request As WebClient = New WebClient()
                Using reply As IO.Stream = request.OpenRead(myurl)
                End Using
            End Using
            result = True
        Catch myexe As Exception
            result = False
        End Try
        Return result
    End Function
    ''' <summary>
    ''' The URL is requested once for the probe and again when the browser navigates.
    ''' </summary>
    Public Sub Navigate2MapServer(ByVal myurl As String, ByVal myWebBrowser As System.Windows.Forms.WebBrowser)
        Dim serverAnswers As Boolean = CheckForInternetConnection(myurl)
        If serverAnswers Then
            myWebBrowser.ScriptErrorsSuppressed = True
            myWebBrowser.Navigate(myurl)
        Else
            MessageBox.Show("Bla!", "")
        End If
    End Sub
    Public Sub GoToLocation(ByVal myWebBrowser As System.Windows.Forms.WebBrowser, ByVal myLat As String, ByVal myLng As String)
        myWebBrowser.Document.InvokeScript("GoToLocation", New String() {myLat, myLng})
    End Sub
    Public Sub ZoomTo(ByVal myWebBrowser As System.Windows.Forms.WebBrowser, ByVal myZoom As Integer)
        myWebBrowser.Document.InvokeScript("ZoomTo", New String() {CStr(myZoom)})
    End Sub
    Public Sub GetMyReloadProperties(ByVal myWebBrowser As System.Windows.Forms.WebBrowser, ByRef myLat As Double, ByRef myLng As Double, ByRef myZoom As Integer)
        Dim mystr As String
        Dim strarr() As String
        mystr = CStr(myWebBrowser.Document.InvokeScript("GetMyReloadProperties"))
        strarr = mystr.Split(CChar("@"))
        myLat = CDbl(strarr(0))
        myLng = CDbl(strarr(1))
        myZoom = CInt(strarr(2))
    End Sub
    ''' <summary>
    ''' Expects seven values: south-west, north-east and centre lat/lng pairs, then zoom; an empty
    ''' reply leaves all outputs as passed in.
    ''' </summary>
    Sub GetMapProperties(ByVal myWebBrowser As System.Windows.Forms.WebBrowser, ByRef SouthWestMapPointLat As Double, ByRef SouthWestMapPointLng As Double, ByRef NorthEastMapPointLat As Double, ByRef NorthEastMapPointLng As Double, ByRef CenterMapPointLat As Double, ByRef CenterMapPointLng As Double, ByRef CurrentZoom As Integer)
        If 1 = 1 Then
            Dim mystr As String
            Dim strarr() As String
            mystr = CStr(myWebBrowser.Document.InvokeScript("GetMapProperties"))
            If mystr = "" Then
            Else
                strarr = mystr.Split(CChar("@"))
                SouthWestMapPointLat = CDbl(strarr(0))
                SouthWestMapPointLng = CDbl(strarr(1))
                NorthEastMapPointLat = CDbl(strarr(2))
                NorthEastMapPointLng = CDbl(strarr(3))
                CenterMapPointLat = CDbl(strarr(4))
                CenterMapPointLng = CDbl(strarr(5))
                ' CDbl first lets a fractional zoom such as "12.0" through before CInt rounds it.
                CurrentZoom = CInt(CDbl(strarr(6)))
            End If
        End If
    End Sub
    ''' <summary>
    ''' CopyFromScreen takes whatever is visible at the control's screen position, including
    ''' covering windows; the file is written as JPEG whatever its extension.
    ''' </summary>
    Public Sub SaveCurrentMapTile(ByVal mywebbrowser As System.Windows.Forms.WebBrowser, ByVal MapTileSavePath As String)
        Dim printscreen As New Bitmap(mywebbrowser.ClientRectangle.Width, mywebbrowser.ClientRectangle.Height)
        Dim grafika As Graphics = Graphics.FromImage(printscreen)
        Try
            grafika.CopyFromScreen(mywebbrowser.PointToScreen(New System.Drawing.Point(0, 0)), New System.Drawing.Point(0, 0), New System.Drawing.Size(mywebbrowser.Width, mywebbrowser.Height))
            printscreen.Save(MapTileSavePath, Imaging.ImageFormat.Jpeg)
        Finally
            grafika.Dispose()
            printscreen.Dispose()
        End Try
    End Sub

End Class
