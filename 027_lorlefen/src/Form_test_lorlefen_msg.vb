Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms
Imports System.Text.Json

''' <summary>
''' Only designer setup runs in this form; it has no logic of its own.
''' </summary>
Public Class Form_test_lorlefen_msg
    Public Sub New()
        ' Questa chiamata è richiesta dalla finestra di progettazione.
        InitializeComponent()
    End Sub
End Class
