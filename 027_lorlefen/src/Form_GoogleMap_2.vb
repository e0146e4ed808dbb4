' Declares the designer-managed part of a Windows Forms window that hosts a Chromium-based web
' browser for a map, together with its menu, toolbar buttons, tabs, coordinate entry boxes, check
' boxes and timers. Alongside the controls it holds the form's working state: the map URL, a
' loaded flag, two converter instances, image counts, and a list of map tiles with a current index
' and a stop flag. Its only method is the Dispose override, which releases the component container
' before the base form cleans up.
#Disable Warning IDE1006 ' Naming Styles
#Disable Warning BC42016

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form_GoogleMap_2
    Inherits Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers bind to these controls through Handles clauses; Friend makes them
    ''' reachable from anywhere in the same assembly.
    ''' </summary>
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents ΧάρτηςToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ΕισαγωγήΦωτομωσαϊκούΣτοCadToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ΕισαγωγήΤρέχουσαςΠροβολήςΧάρτηΣτοCadToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ΚαθαρισμόςΧάρτηToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ΥψόμετραToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents TSBtn_SelectArea As ToolStripButton
    Friend WithEvents TSBtn_ImportMapTiles As ToolStripButton
    Friend WithEvents TSBtn_ImportCurrentView As ToolStripButton
    Friend WithEvents SplitContainer_GoogleMapViewer As SplitContainer
    Friend WithEvents TSBtn_ReloadMap As ToolStripButton
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents TSBtn_Settings As ToolStripButton
    Friend WithEvents LabelMapTilesCount As Label
    ''' <summary>
    ''' These Timer fields are plain form members; a timer raises Tick only after it is enabled.
    ''' </summary>
    Friend WithEvents TimerCalcMapTiles As Timer
    Friend WithEvents TimerImportMapTiles As Timer
    Friend WithEvents LabelFotomosaiko As Label
    Friend WithEvents TimerSelectArea As Timer
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CBoxMapType As ComboBox
    Friend WithEvents GroupBox_mapTiles As GroupBox
    Friend WithEvents PictureBox_loadingMapTiles As PictureBox
    Friend WithEvents Btn_stopImportingMapTiles As Button
    Friend WithEvents Label_countMapTiles As Label
    Friend WithEvents GroupBox8 As GroupBox
    Friend WithEvents Button_Cartesians_Coords_Go As Button
    Friend WithEvents Label9 As Label
    Friend WithEvents TextBox_X_Coord As TextBox
    Friend WithEvents TextBox_Y_Coord As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Button_Geodetic_Coords_Go As Button
    Friend WithEvents TextBox_Lat As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents TextBox_Lng As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents CheckBox_Hide_Point_Marker As CheckBox
    Friend WithEvents CheckBox_Hide_Rectangle As CheckBox
    Friend WithEvents TSBtn_SelectOrio As ToolStripButton
    Friend WithEvents Button1 As Button
    Friend WithEvents Timer_GoToPoint_ID As Timer
    Friend WithEvents Timer_GoToPolyline As Timer
    Friend WithEvents TSBtn_SelectPoint As ToolStripButton
    Friend WithEvents ΕπιλογήPolylineΣτοCadToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ΕπιλογήΣημείουΣτοCadToolStripMenuItem As ToolStripMenuItem

    Private _mapUrl As String
    ''' <summary>
    ''' The browser is Public rather than WithEvents, so its events can only be handled through
    ''' AddHandler.
    ''' </summary>
    Public MapBrowser As CefSharp.WinForms.ChromiumWebBrowser
    Private _webCommands As Class_WebControlCommands_
    Private _isMapLoaded As Boolean
    Private _gs2wg As New gs2wg.Class1
    Private _wg2gs As New wg2gs.Classwg2gs
    ''' <summary>
    ''' These counts are Public fields, so any code holding the form can read or overwrite them.
    ''' </summary>
    Public XimageCount As Integer
    Public YimageCount As Integer
    Public TotalImageCount As Integer
    ''' <summary>
    ''' The tile list, index and stop flag are instance fields, so their values persist between
    ''' calls for as long as this form exists.
    ''' </summary>
    Private _mapTiles As List(Of Global.Helpers.Module_Tiles.MapTile)
    Private _mapTileIndex As Integer
    Private _stopImporting As Boolean

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally guarantees the base Dispose runs even if releasing the components throws.
        Try
            ' AndAlso skips the container when it was never created or when disposing is False,
            ' which is the finalizer path where managed objects must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class

#Enable Warning BC42016
#Enable Warning IDE1006 ' Naming Styles
