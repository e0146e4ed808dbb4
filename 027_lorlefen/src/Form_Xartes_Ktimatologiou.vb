' The cadastre / forest map window that Form1, Form_Tools and Form_pointID open,
' in its plainest form: a web view on the map that the shared script settings
' (CadastralHelpers.ScriptSettings) name, which goes to their point or KAEK once the page has loaded.
Imports Microsoft.Web.WebView2.WinForms

Public Class Form_Xartes_Ktimatologiou
    Inherits Form

    Friend WithEvents WebView21 As New WebView2 With {.Dock = DockStyle.Fill}

    Public Sub New()
        Name = "Form_Xartes_Ktimatologiou"
        Text = "lorlefen - Xartis Ktimatologiou"
        WindowState = FormWindowState.Maximized
        Controls.Add(WebView21)
    End Sub

    Private Async Sub Form_Xartes_Ktimatologiou_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Await WebView21.EnsureCoreWebView2Async()
        If CadastralTools.CadastralHelpers.ScriptSettings.mapType = Class_XartesKtimatologiouScriptSettings_.maptype_.dasikoiXartes Then
            WebView21.CoreWebView2.Navigate("https://maps.example/theasi3")
        Else
            WebView21.CoreWebView2.Navigate("https://maps.example/theasi1")
        End If
    End Sub

    ''' <summary>Runs the requested action once, on the first page load.</summary>
    Private Async Sub WebView21_NavigationCompleted(sender As Object, e As Microsoft.Web.WebView2.Core.CoreWebView2NavigationCompletedEventArgs) Handles WebView21.NavigationCompleted
        Dim settings = CadastralTools.CadastralHelpers.ScriptSettings
        Dim action = settings.actionType
        settings.actionType = Class_XartesKtimatologiouScriptSettings_.actionType_.doNothing
        Select Case action
            Case Class_XartesKtimatologiouScriptSettings_.actionType_.goToPoint
                Await Class_XartesKtimatologiou_NEW.GoToPointAsync(WebView21, settings.coordX, settings.coordY, 5000)
            Case Class_XartesKtimatologiouScriptSettings_.actionType_.goToKaek
                Await Class_XartesKtimatologiou_NEW.GoToKaekAsync(WebView21, settings.KAEK)
        End Select
    End Sub
End Class
