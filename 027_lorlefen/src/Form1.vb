Imports Microsoft.Web.WebView2.Core
Imports System.Web
Imports netDxf
Imports Microsoft.VisualBasic.FileIO
Imports System.Text.Json
Imports System.Drawing.Drawing2D
Imports Emgu.CV
Imports Emgu.CV.Structure
Imports Emgu.CV.Util
Imports System.Web.UI
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Configuration.Internal
Imports System.Windows.Forms.VisualStyles
Imports System.Runtime.Remoting.Contexts
Imports netDxf.Entities
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
#Disable Warning BC42105 ' Η συνάρτηση δεν επιστρέφει τιμή σε όλες τις διαδρομές ελέγχου
#Disable Warning BC42105 ' Η συνάρτηση δεν επιστρέφει τιμή σε όλες τις διαδρομές ελέγχου
#Disable Warning BC42105 ' Η συνάρτηση δεν επιστρέφει τιμή σε όλες τις διαδρομές ελέγχου

    ''' <summary>
    ''' This field has no initializer, so it stays Nothing until something assigns it. Member calls
    ''' such as Length or Trim on it throw before then.
    ''' </summary>
    Private strProgramName As String

    ''' <summary>
    ''' Win32 virtual-key code for Escape (hex 1B), passed to GetAsyncKeyState. It must stay 27,
    ''' because the value names a physical key and is not a character code chosen here.
    ''' </summary>
    Private Const VK_ESCAPE As Integer = 27
    ''' <summary>
    ''' Win32 virtual-key code for Enter (hex 0D). It coincides with the carriage-return character
    ''' code, but it is used here only as a key code.
    ''' </summary>
    Private Const VK_RETURN As Integer = 13

    ' Form fields the pieces share. The texts are hidden in the string table and their ids are lost,
    ' so they stay empty (Nothing).
    Private exitFlag As Boolean
    Private serverAddress As String
    Private sWait, sGoogleMapForm, sExportDxfCadastreCommand, sConnectionLangDialog As String
    Private sCadComboboxDefaultText, sCadComboboxDefaultText2, sCadComboboxDefaultText3, sCadComboboxDefaultText4 As String
    ' Shown when connect2Cad answers False: no CAD of the chosen version could be reached.
    Private unsupportedVersionMessage As String = "Η έκδοση του CAD δεν υποστηρίζεται ή το CAD δεν απαντά."
    ' The pause (ms) before a saved file is opened.
    Private time_message As Integer
    ' The CAD numbers selectCadVersion gives the elmeTo 2020 and the PelvoDex 2021 labels (the sequence of cadVerNum).
    Private Const elmeto2020ver As Integer = 13
    Private Const pelvodex2021ver As Integer = 27

    ''' <summary>
    ''' GetAsyncKeyState reads the global keyboard state, so it reports a key even when this form
    ''' does not have focus. The returned Short has its high-order bit set while the key is held
    ''' down. That makes the value negative: for example, &amp;H8000 read as a Short is -32768. So
    ''' test "&lt; 0" rather than comparing against 1 or &amp;H8000 as an Integer. The low-order bit
    ''' only says the key was pressed since some earlier call, so it cannot be relied on.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function GetAsyncKeyState(ByVal p0 As Integer) As Short
    End Function
End Class
