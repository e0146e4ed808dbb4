' Hosts a WebView2 control that, when the form loads, navigates to a 3D view page served over HTTP
' from the local machine.
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms
Imports System.Text.Json

Public Class Form_test
    Public Sub New()
        ' Questa chiamata è richiesta dalla finestra di progettazione.
        InitializeComponent()
    End Sub
    Private Sub Form_test_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.WebView21.Source = New Uri("http://localhost/dataAnalisys/3dview_2.html")
    End Sub
End Class
