' On load, the form starts the Chromium engine if needed, then shows a browser opened at a fixed
' page in the split container's second panel.
Imports CefSharp
Imports CefSharp.WinForms
Public Class Form_KtimaWeb2
    Public ktimaBrowser As ChromiumWebBrowser
    Private aitisiURL As String = "https://gis.ktimanet.gr/wms/ktbasemap/default.aspx"


    Private Sub Form_KtimaWeb_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' CefSharp allows initialization only once per process, so a reopened form reuses the
        ' engine that is already running.
        If Not Cef.IsInitialized Then


            Dim settings As New CefSettings()
            Cef.Initialize(settings)
        End If

        ktimaBrowser = New ChromiumWebBrowser(aitisiURL)
        SplitContainerKtimaBrowser.Panel2.Controls.Add(ktimaBrowser)

    End Sub
End Class
