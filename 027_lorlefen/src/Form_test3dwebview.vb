' Hosts a WebView2 3D viewer and feeds it triangle meshes as JSON web messages, logging each step
' to TextBox1. On Shown the CoreWebView2 is created if absent, page messages are logged, and the
' viewer HTML from Class_Xomatismoi3D is loaded. BtnSurface2 reads two DXF surfaces, sends them
' through SendMeshes and then a resetView action, while BtnSurface1 swaps the page for an axes
' demo. Every sender checks CoreWebView2 first, so clicks before initialization only log a skip.
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms
Imports System.Text
Imports System.Text.Json

Public Class Form_test3dwebview

    '=== Costanti e helper (facility) ===
    Private Function BridgeContractJS() As String
        ' Returned script defines window.Xomatismoi.push, which posts JSON.stringify output to the
        ' host only when the chrome.webview bridge exists, so the page also runs outside WebView2.
        Return "  window.Xomatismoi = {
    push: function(payload){
      if (window.chrome && window.chrome.webview) {
        window.chrome.webview.postMessage(JSON.stringify(payload));
      }
    }
  };
"
    End Function

    ''' <summary>
    ''' Each list becomes a flat JSON number array written with the invariant culture, so 1.5 and 2
    ''' give [1.5,2] whatever the system locale; a Nothing list gives [] because its count falls
    ''' back to 0.
    ''' </summary>
    Private Function BuildSetMeshesJson(triA As List(Of Double), triB As List(Of Double)) As String
        Dim jsA As New StringBuilder()
        Dim jsB As New StringBuilder()
        Dim inv = Globalization.CultureInfo.InvariantCulture
        jsA.Append("[")
        For i = 0 To (If(triA?.Count, 0)) - 1
            If i > 0 Then jsA.Append(",")
            jsA.Append(triA(i).ToString(inv))
        Next
        jsA.Append("]")
        jsB.Append("[")
        For i = 0 To (If(triB?.Count, 0)) - 1
            If i > 0 Then jsB.Append(",")
            jsB.Append(triB(i).ToString(inv))
        Next
        jsB.Append("]")
        Return $"{{ ""action"": ""setMeshes"", ""triA"": {jsA.ToString()}, ""triB"": {jsB.ToString()} }}"
    End Function
    Private Sub SendMeshesV0(triA As List(Of Double), triB As List(Of Double))
        If WebView21?.CoreWebView2 Is Nothing Then
            TextBox1.AppendText($"{DateTime.Now}: CoreWebView2 not ready, SendMeshes skipped{Environment.NewLine}")
            Return
        End If
        Dim payloadJson = BuildSetMeshesJson(triA, triB)
        WebView21.CoreWebView2.PostWebMessageAsJson(payloadJson)
        TextBox1.AppendText($"{DateTime.Now}: setMeshes sent – triA={triA?.Count}, triB={triB?.Count}{Environment.NewLine}")
    End Sub
    Private Sub SendMeshes(xtrianglesA As List(Of Class_XomatismoiLorlefen.xTriangle), xtrianglesB As List(Of Class_XomatismoiLorlefen.xTriangle))
        Dim ex As Double, ey As Double, ez As Double
        If WebView21?.CoreWebView2 Is Nothing Then
            TextBox1.AppendText($"{DateTime.Now}: CoreWebView2 not ready, SendMeshes skipped{Environment.NewLine}")
            Return
        End If
        ' ex, ey and ez are handed to ComputeEgsaOffsets, and the JSON builder then receives the
        ' same three values, which are logged afterwards.
        Class_Xomatismoi3D.ComputeEgsaOffsets(xtrianglesA, xtrianglesB, ex, ey, ez)
        Dim payloadJson = Class_Xomatismoi3D.BuildSetMeshesJson_FromEgsa(xtrianglesA, xtrianglesB, ex, ey, ez)

        WebView21.CoreWebView2.PostWebMessageAsJson(payloadJson)
        TextBox1.AppendText($"{DateTime.Now}: setMeshes sent – triA={xtrianglesA?.Count}, triB={xtrianglesB?.Count}{Environment.NewLine}")
        TextBox1.AppendText($"{DateTime.Now}: setMeshes pos ex={ex}  ey={ey}  ez={ez} {Environment.NewLine}")
    End Sub
    Private Sub Log(msg As String)
        If TextBox1 Is Nothing Then Return
        TextBox1.AppendText($"{DateTime.Now}: {msg} {Environment.NewLine}")
    End Sub
    Private Sub Form_test3dwebview_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' TextBox1 stays hidden, yet every handler keeps appending to it.
        TextBox1.Hide()
    End Sub

    Private Sub BtnSurface1_Click(sender As Object, e As EventArgs) Handles BtnSurface1.Click
        If WebView21?.CoreWebView2 Is Nothing Then
            TextBox1.AppendText($"{DateTime.Now}: CoreWebView2 not ready, demo skipped{Environment.NewLine}")
            Return
        End If

        ' Demo HTML con gli assi. Non tocca il viewer/bridge.
        WebView21.NavigateToString(Class_Xomatismoi3D.BuildAxesDemoHtml())
        TextBox1.AppendText($"{DateTime.Now}: Demo axes loaded{Environment.NewLine}")

    End Sub

    Private Sub BtnSurface2_Click(sender As Object, e As EventArgs) Handles BtnSurface2.Click
        Dim triA As New List(Of Class_XomatismoiLorlefen.xTriangle)
        Dim triB As New List(Of Class_XomatismoiLorlefen.xTriangle)
        ' Copy file dell'utente, dal tuo disco
        Dim userPath = "\DATAFILE\prove\NET\Sect_01.dxf"
        Dim userPath2 = "\DATAFILE\prove\NET\Sect_02.dxf"

        ' The first file's 3D faces become triA and the second's become triB.
        triA = Class_DxfToCad.DxfSurfaceFrom3dFacesTolistOfxTriangle(userPath)
        triB = Class_DxfToCad.DxfSurfaceFrom3dFacesTolistOfxTriangle(userPath2)

        SendMeshes(triA, triB)
        ' resetView follows setMeshes so the page resets with both meshes loaded; readiness is
        ' checked again because SendMeshes does not tell its caller whether it sent anything.
        If WebView21?.CoreWebView2 Is Nothing Then
            TextBox1.AppendText($"{DateTime.Now}: CoreWebView2 not ready, view reset skipped{Environment.NewLine}")
        Else
            WebView21.CoreWebView2.PostWebMessageAsJson("{""action"":""resetView""}")
            TextBox1.AppendText($"{DateTime.Now}: view reset sent{Environment.NewLine}")
        End If
    End Sub

    Private Async Sub Form_test3dwebview_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            ' Default environment settings are used, and EnsureCoreWebView2Async must complete
            ' before CoreWebView2 is touched below.
            If WebView21.CoreWebView2 Is Nothing Then

                Dim env = Await CoreWebView2Environment.CreateAsync()
                Await WebView21.EnsureCoreWebView2Async(env)
            End If
            If TextBox1 IsNot Nothing Then
                TextBox1.Multiline = True
                TextBox1.ScrollBars = ScrollBars.Vertical
            End If
            ' Ricevi messaggi dal JS e registra su TextBox (non tocca il codice del viewer)
            AddHandler WebView21.CoreWebView2.WebMessageReceived,
            Sub(s, args)
                ' push sends JSON.stringify output, so a message from it arrives as JSON text and
                ' is logged verbatim.
                Dim txtMsg = args.TryGetWebMessageAsString()
                If TextBox1 IsNot Nothing Then
                    TextBox1.AppendText($"{DateTime.Now}: [WebView] {txtMsg}{Environment.NewLine}")
                End If
            End Sub
            ' Carica SEMPRE il viewer
            WebView21.NavigateToString(Class_Xomatismoi3D.BuildViewerHtml())
            ' Navigation runs asynchronously, so this line only means loading has started.
            TextBox1.AppendText($"{DateTime.Now}: Step2 loaded{Environment.NewLine}")
            ' Messaggio di stato (solo TextBox1)
            If TextBox1 IsNot Nothing Then
                TextBox1.AppendText($"{DateTime.Now}: Step3 loaded{Environment.NewLine}")
            End If

        Catch ex As Exception
            ' Failures in creation, handler setup or navigation are logged rather than escaping
            ' the Async Sub, where no caller could observe them.
            If TextBox1 IsNot Nothing Then
                TextBox1.AppendText($"{DateTime.Now}: WebView init/navigation failed: {ex.Message}{Environment.NewLine}")
            End If
        End Try

    End Sub

End Class
