' Hosts a WebView2 map page beside a CAD session, lets the user pick a rectangle in the drawing,
' and imports a cropped capture of the page into the drawing as a raster image. Load fixes the
' number format and starts the browser with its own profile cache, and every completed navigation
' passes the zoom file path to the script loader. Picking a CAD area sets the shared WCS bounds,
' rewrites that zoom file as a closed ring of corners and reloads the page. The user must then
' capture the page into the picture box, drag a rectangle on it and click import. These steps talk
' through the shared fields isSelectable, x1, y1, DWidth, DHeight, rectangleX and rectangleY.
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports Microsoft.Web.WebView2.Core

Public Class Form_KtimaWeb3
    ''' <summary>
    ''' Set True only by a left-button release after a drag with positive width and height. A new
    ''' CAD pick, a mouse down or Escape sets it back to False, and import refuses to run while it
    ''' is False.
    ''' </summary>
    Private isSelectable As Boolean
    ''' <summary>
    ''' Latest capture of the browser area. The picture box shows a separate copy, so the two can be
    ''' disposed independently when the next capture replaces them.
    ''' </summary>
    Private SelectedZoomArea As Bitmap

    ''' <summary>
    ''' x1 and y1 are the drag anchor in picture box client pixels, while DWidth and DHeight hold
    ''' the absolute size of the dragged rectangle and are reset to 0 on each mouse down.
    ''' </summary>
    Dim x1, y1, DWidth, DHeight As Integer

    ''' <summary>
    ''' Rebuilt from the three values below on every left mouse down, so a change to them takes
    ''' effect with the next drag.
    ''' </summary>
    Public cropPen As Pen
    Public cropPenSize As Integer = 2
    Public cropDashStyle As DashStyle = DashStyle.Solid
    Public cropPenColor As Color = Color.Red

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Runs only when the user setting allows it. Any error, including no open form matching this
    ''' form's Name, is swallowed, so the only effect of a failure is that no loading form appears.
    ''' </summary>
    Sub showLoadingScriptForm()
        If Not My.Settings.showFormLaoadingMap_WhenScirptIsRunning Then Exit Sub
        Try

            Dim loadingForm = New Form_loadingMap()

            Dim currentScreen As Screen
            Try
                ' Matching is by Name, and the first open form found decides the screen.
                For Each f As Form In My.Application.OpenForms
                    If f.Name = Me.Name Then
                        currentScreen = Screen.FromControl(f)
                        Exit For
                    End If
                Next
            Catch ex As Exception
            End Try
            ' The loading form's top-left corner is placed at the horizontal middle of the screen
            ' and at its vertical middle. For example, a screen spanning 1920 to 3840 gives X
            ' 2880. If no open form matches, currentScreen stays Nothing and the outer Catch skips
            ' showing it.
            Dim currentFormScreenWidth As Integer = CInt(currentScreen.Bounds.Left + (currentScreen.Bounds.Right - currentScreen.Bounds.Left) / 2)
            Dim currentFormScreenHight As Integer = CInt(currentScreen.Bounds.Top + (currentScreen.Bounds.Bottom - currentScreen.Bounds.Top) / 2)

            loadingForm.StartPosition = FormStartPosition.Manual
            loadingForm.Location = New Point(currentFormScreenWidth, currentFormScreenHight)

            loadingForm.Show()
            ' Show opens the loading form without blocking, so focus is handed straight back to
            ' this form.
            Me.Focus()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Top-left corner of the drag rectangle, taken as the smaller of anchor and pointer so that
    ''' dragging in any direction still gives a positive width and height.
    ''' </summary>
    Dim rectangleX As Integer
    Dim rectangleY As Integer
    ''' <summary>
    ''' Copies whatever pixels are on screen over the control, starting at its client origin, so
    ''' anything covering it on screen is captured too. The caller owns the returned bitmap.
    ''' </summary>
    Private Function Screenshot(ByVal ctrl As Control) _
        As Bitmap
        Dim bmp As Bitmap = New Bitmap(ctrl.Width, ctrl.Height)
        Using graph As Graphics = Graphics.FromImage(bmp)
            graph.CopyFromScreen(ctrl.PointToScreen(New Point(0, 0)),
                                 New Point(0, 0),
                                 New Size(ctrl.Width, ctrl.Height))
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' Refills the boxes from the shared bounds, so reopening the form shows the last picked area.
    ''' </summary>
    Private Sub Form_KtimaWeb3_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        TB_Xmin.Text = CStr(WCSMinX)
        TB_Xmax.Text = CStr(WCSMaxX)

        TB_Ymin.Text = CStr(WCSMinY)
        TB_Ymax.Text = CStr(WCSMaxY)
    End Sub

#Region "Click choose Area from Cad toolbar button"
    ''' <summary>
    ''' Hides the form while the user picks two corners in CAD. A failed connection, a cancelled
    ''' pick or a failed check shows the form again and leaves the shared bounds untouched. Only a
    ''' pick that passes every check updates the bounds and rewrites the zoom file.
    ''' </summary>
    Private Sub TSB_selectNewAreaCad_Click(sender As Object, e As EventArgs) Handles TSB_selectNewAreaCad.Click
        isSelectable = False
        PB_KtimaImage.SendToBack()
        PB_KtimaImage.Image = Nothing
        Try
            Me.Hide()
            Dim IsCadStartimated As Boolean = CBool(cadCommands.connect2Cad())
            If Not IsCadStartimated Then
                ShowMessage(NoCadConnectionMessage, "")
                Me.Show()
                Exit Sub
            Else
                Try
                    ' Cancelling either pick makes these calls throw, which lands in the Catch
                    ' below.
                    WCS_DoublePoint1 = CType(cadCommands.GetPoint("GetFirstCorner"), Double())
                    WCS_DoublePoint2 = CType(cadCommands.GetCorner(WCS_DoublePoint1, "GetSecondCorner"), Double())
                Catch ex As Exception
                    Me.Show()
                    Exit Sub
                End Try

                ' Each corner is checked on its own before any shared bound changes.
                If Not Class_Varius.checkEgsa_Coord_X_and_Coord_Y(WCS_DoublePoint1(0), WCS_DoublePoint1(1)) Then
                    ShowMessage("The coordinate is not in the Coordinate System 
{0}
Check Information from Help Button", "Coordinate Error")
                    Me.Show()
                    Exit Sub
                End If

                If Not Class_Varius.checkEgsa_Coord_X_and_Coord_Y(WCS_DoublePoint2(0), WCS_DoublePoint2(1)) Then
                    ShowMessage("The coordinate is not in the Coordinate System 
{2}
Check Information from Help Button", "Coordinate Error")
                    Me.Show()
                    Exit Sub
                End If

                Try
                    ' Both a False result and an exception stop the pick here.
                    If Not checkdblCicleForBorders() Then
                        ShowMessage("Your selection does not correspond proportionally or there is an Error in Coordinate Transformation Library or in Values input in text boxes
Επιλέξατε περιοχή αποκοπής {0:f} Χ {1:f}
Συμβουλή: Μετακινήστε το ορθογώνιο αποκοπής ώστε να είναι σε περιοχή που φαίνεται οτι προορίζεται να εξαχθεί", "Error in Script Language Support")
                        Me.Show()
                        Exit Sub
                    End If
                Catch ex As Exception
                    Me.Show()
                    Exit Sub
                End Try

                ' Using min and max makes the order of the two clicks irrelevant. For example,
                ' corners (350.1234, 10) and (100, 20.5) give MinX 100, MaxX 350.123, MinY 10 and
                ' MaxY 20.5.
                WCSMinX = Math.Round(Math.Min(WCS_DoublePoint1(0), WCS_DoublePoint2(0)), 3)
                WCSMaxX = Math.Round(Math.Max(WCS_DoublePoint1(0), WCS_DoublePoint2(0)), 3)

                WCSMinY = Math.Round(Math.Min(WCS_DoublePoint1(1), WCS_DoublePoint2(1)), 3)
                WCSMaxY = Math.Round(Math.Max(WCS_DoublePoint1(1), WCS_DoublePoint2(1)), 3)

            End If

            ' The folder is created on demand. The stored path is what NavigationCompleted later
            ' hands to the script loader.
            Dim Fpath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)

            Fpath = System.IO.Path.Combine(Fpath, "LorlefenMaps")
            If System.IO.Directory.Exists(Fpath) = False Then
                System.IO.Directory.CreateDirectory(Fpath)
            End If
            PathWebViewTxtFile = Fpath & "\zoom.txt"

            ' Append is False, so each pick replaces the previous file.
            Dim sw As New IO.StreamWriter(PathWebViewTxtFile, False)

            ' Each written line is "X , Y". The five lines visit (MinX,MinY), (MinX,MaxY),
            ' (MaxX,MaxY) and (MaxX,MinY), then repeat the first corner to close the ring. CStr
            ' follows the culture set in Load, so 100.5 is written as "100.5".
            Dim YminDoub As Double = WCSMinX
            Dim XminDoub As Double = WCSMinY
            Dim YminT, XminT, YF As String
            YminT = YminDoub.ToString.Replace(",", ".")
            XminT = XminDoub.ToString.Replace(".", ",")
            YF = CStr(YminDoub) + " , " + CStr(XminDoub)


            sw.WriteLine(YF)
            YminDoub = WCSMinX
            XminDoub = WCSMaxY
            YminT = YminDoub.ToString.Replace(",", ".")
            XminT = XminDoub.ToString.Replace(".", ",")
            YF = CStr(YminDoub) + " , " + CStr(XminDoub)
            sw.WriteLine(YF)
            YminDoub = WCSMaxX
            XminDoub = WCSMaxY
            YminT = YminDoub.ToString.Replace(",", ".")
            XminT = XminDoub.ToString.Replace(".", ",")
            YF = CStr(YminDoub) + " , " + CStr(XminDoub)
            sw.WriteLine(YF)
            YminDoub = WCSMaxX
            XminDoub = WCSMinY
            YminT = YminDoub.ToString.Replace(",", ".")
            XminT = XminDoub.ToString.Replace(".", ",")
            YF = CStr(YminDoub) + " , " + CStr(XminDoub)
            sw.WriteLine(YF)
            YminDoub = WCSMinX
            XminDoub = WCSMinY
            YminT = YminDoub.ToString.Replace(",", ".")
            XminT = XminDoub.ToString.Replace(".", ",")
            YF = CStr(YminDoub) + " , " + CStr(XminDoub)
            sw.WriteLine(YF)

            sw.Close()


            ' The reload completes a navigation, which runs the loader again with the new file.
            WebViewKtimaWeb.Reload()
            TB_Xmin.Text = CStr(WCSMinX)
            TB_Xmax.Text = CStr(WCSMaxX)
            TB_Ymin.Text = CStr(WCSMinY)
            TB_Ymax.Text = CStr(WCSMaxY)


            Me.Show()

        Catch ex As Exception
            ' The error path closes the first open loading form found by name, ignoring any error,
            ' and then brings this form back.
            Try
                If Application.OpenForms.OfType(Of Form_loadingMap).Any = True Then

                    For Each frm As Form In My.Application.OpenForms
                        If frm.Name = "Form_loadingMap" Then
                            frm.Close()
                            Exit For
                        End If
                    Next
                End If

            Catch ex2 As Exception
            End Try

            Me.Show()
            Me.Activate()
        End Try
    End Sub
#End Region

#Region "Click on 'Yellow Square select Area on screen' toolbar button"
    ''' <summary>
    ''' The form is made topmost before the capture so that no other window overlaps the browser in
    ''' the screen copy. The old bitmaps are disposed only after their replacements are in place.
    ''' </summary>
    Private Sub TSB_selectYellowArea_Click(sender As Object, e As EventArgs) Handles TSB_selectYellowArea.Click
        PB_KtimaImage.SendToBack()
        Me.TopMost = True
        Me.BringToFront()
        Dim oldZoomArea As Bitmap = SelectedZoomArea
        Dim oldImage As Image = PB_KtimaImage.Image
        SelectedZoomArea = Screenshot(WebViewKtimaWeb)
        PB_KtimaImage.Image = New Bitmap(SelectedZoomArea)
        If oldZoomArea IsNot Nothing Then oldZoomArea.Dispose()
        If oldImage IsNot Nothing Then oldImage.Dispose()
        PB_KtimaImage.BringToFront()
        Me.TopMost = False
    End Sub
#End Region

#Region "Click on Mouse Down for Select Area with mouse drag"
    ''' <summary>
    ''' Starts a new drag by clearing the selection, setting the anchor and building a fresh pen.
    ''' The outline is drawn through CreateGraphics rather than in Paint, so Refresh is what erases
    ''' the previous rectangle.
    ''' </summary>
    Private Sub PB_KtimaImage_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PB_KtimaImage.MouseDown
        Try
            isSelectable = False
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                x1 = e.X
                y1 = e.Y
                DWidth = 0
                DHeight = 0
                cropPen = New Pen(cropPenColor, cropPenSize)
                cropPen.DashStyle = cropDashStyle
            End If
            PB_KtimaImage.Refresh()
            PB_KtimaImage.Cursor = Cursors.Cross
        Catch ex As Exception

        End Try
    End Sub
#End Region


    Private Sub Me_PB_KtimaImage_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PB_KtimaImage.MouseUp
        Try
            PB_KtimaImage.Cursor = Cursors.Default
            ' A click without movement leaves DWidth at 0, so the selection stays False.
            isSelectable = e.Button = System.Windows.Forms.MouseButtons.Left AndAlso DWidth > 0 AndAlso DHeight > 0
        Catch ex As Exception
        End Try
    End Sub

#Region "MouseMove event"
    ''' <summary>
    ''' On each move with the left button down, Refresh wipes the last outline and a new one is
    ''' drawn from the anchor to the pointer. For example, anchor (50,40) and pointer (20,90) give a
    ''' rectangle at (20,40) sized 30 by 50. With no image, nothing is tracked, so no selection can
    ''' form.
    ''' </summary>
    Private Sub PB_KtimaImage_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PB_KtimaImage.MouseMove
        Try
            If PB_KtimaImage.Image Is Nothing Then Exit Sub
            If e.Button = System.Windows.Forms.MouseButtons.Left Then

                PB_KtimaImage.Refresh()
                DWidth = Math.Abs(e.X - x1)
                DHeight = Math.Abs(e.Y - y1)
                rectangleX = Math.Min(e.X, x1)
                rectangleY = Math.Min(e.Y, y1)
                Using pbGraphics As Graphics = PB_KtimaImage.CreateGraphics()
                    pbGraphics.DrawRectangle(cropPen, rectangleX, rectangleY, DWidth, DHeight)
                End Using
            End If

            GC.Collect()
        Catch ex As Exception
            If Err.Number = 5 Then Exit Sub
        End Try
    End Sub
#End Region

    Private Sub PB_KtimaImage_MouseEnter(sender As Object, e As EventArgs) Handles PB_KtimaImage.MouseEnter
        PB_KtimaImage.Cursor = Cursors.Cross
    End Sub
    Private Sub PB_KtimaImage_MouseLeave(sender As Object, e As EventArgs) Handles PB_KtimaImage.MouseLeave
        PB_KtimaImage.Cursor = Cursors.Default
    End Sub

#Region "ImportMapToCad click"
    ''' <summary>
    ''' The crop rectangle is in picture box pixels. The saved file is named Map_ plus the active
    ''' drawing name with a .jpg extension, sits in the folder returned by myCadPath and overwrites
    ''' any earlier file.
    ''' </summary>
    Private Sub ImportMapToCad_Click(sender As Object, e As EventArgs) Handles TSB_ImportMapToCad.Click
        If isSelectable = False Then
            ShowMessage("Πρέπει να επιλέξετε μία περιοχή πρώτα", "")
            Exit Sub
        End If
        If DWidth < 1 OrElse DHeight < 1 Then
            ShowMessage("", "")
            Exit Sub
        End If


        Dim cropRectangle As New Rectangle(rectangleX, rectangleY, DWidth, DHeight)
        ' Scaling the image to the picture box size makes its pixels line up with the coordinates
        ' the user dragged over.
        Dim bitmap2Crop As New Bitmap(PB_KtimaImage.Image, PB_KtimaImage.Width, PB_KtimaImage.Height)
        Dim cropArea As New Bitmap(DWidth, DHeight)

        Dim g As Graphics = Graphics.FromImage(cropArea)
        ' Copies only the cropRectangle region of the scaled image into the top-left of cropArea.
        g.DrawImage(bitmap2Crop, 0, 0, cropRectangle, GraphicsUnit.Pixel)
        g.Dispose()
        bitmap2Crop.Dispose()
        Dim SaveImage As String = Nothing
        ImageToLoad = CStr(cadCommands.myCadPath())
        Dim DwgName As String = Nothing
        cadCommands.GetActiveDrawingName(DwgName)
        DwgName = "Map_" & DwgName & ".jpg"
        SaveImage = ImageToLoad & "\" & DwgName

        Dim bmp1 = New Bitmap(cropArea)


        bmp1.Save(SaveImage, System.Drawing.Imaging.ImageFormat.Jpeg)
        bmp1.Dispose()
        cropArea.Dispose()


        Dim XDista As Double = WCSMaxX - WCSMinX
        Dim YDista As Double = WCSMaxY - WCSMinY
        Dim IScale As Double
        ' This is the width-to-height ratio of the picked area in drawing units. For example, 200
        ' by 100 gives 2.
        IScale = XDista / YDista
        '============ Κλίμακα ==============
        Dim oImage As System.Drawing.Image
        Dim ImageOw As Integer
        Dim ImageOh As Integer
        Dim ImageWHratio As Double
        Dim ImageNewW As Integer
        ' The saved file is read back, then disposed before being saved over, because
        ' Image.FromFile keeps the file locked until its image is disposed.
        oImage = System.Drawing.Image.FromFile(SaveImage)
        ImageOw = oImage.Width
        ImageOh = oImage.Height
        ImageWHratio = CDbl(ImageOw) / CDbl(ImageOh)
        ' The new height is the pixel width divided by the area's width-to-height ratio, so the
        ' image takes the shape of the picked area. For example, a 300 by 240 crop of a 200 by 100
        ' area gives a ratio of 2, a height of 150 and a 300 by 150 image.
        ImageNewW = CInt(ImageOw / IScale)
        Dim ResizeSize As New Size

        ResizeSize.Height = ImageNewW
        ResizeSize.Width = ImageOw

        Dim ResizeImage As Image = CadastralTools.CadastralHelpers.ResizeImage(oImage, ResizeSize)
        oImage.Dispose()
        ResizeImage.Save(SaveImage, System.Drawing.Imaging.ImageFormat.Jpeg)
        ResizeImage.Dispose()

        ' Both points share MinY, so this measures along the bottom edge of the picked area. That
        ' value is passed as the scale, with the lower-left corner at Z 0 as the insertion point.
        Dim ScalseX As Double = GeometryMath.Distance(WCSMinX, WCSMinY, WCSMaxX, WCSMinY)
        Dim InsertPoint(2) As Double
        InsertPoint(0) = WCSMinX
        InsertPoint(1) = WCSMinY
        InsertPoint(2) = 0
        ' The connection is checked again just before insertion. If it fails, the saved image file
        ' remains on disk.
        Dim sl As Boolean = CBool(cadCommands.connect2Cad())
        If sl = False Then
            ShowMessage(NoCadConnectionMessage, "")
            Me.Show()
            Exit Sub
        End If

        cadCommands.AddRaster(SaveImage, InsertPoint, ScalseX, 0)
        ShowMessage("Image has been Imported", "")
        Me.Close()
    End Sub
#End Region

    ''' <summary>
    ''' Escape drops the current selection and puts the captured image behind the browser again.
    ''' </summary>
    Private Sub Form_KtimaWeb3_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                isSelectable = False
                PB_KtimaImage.SendToBack()

            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Form_KtimaWeb3_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
    End Sub


    ''' <summary>
    ''' Activating on mouse entry lets the form receive key presses such as Escape.
    ''' </summary>
    Private Sub Form_KtimaWeb3_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter
        Activate()
        Focus()
    End Sub

#Region "Load"
    ''' <summary>
    ''' Clones the current culture but forces a "." decimal separator and a "," group separator. It
    ''' applies them to the current and UI cultures, so the CStr and ToString output in this form
    ''' uses "." whatever the system locale is.
    ''' </summary>
    Private Async Sub Form_KtimaWeb3_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim vbc As New CultureInfo("el-GR", False)
        vbc = CType(System.Globalization.CultureInfo.CurrentCulture.Clone(), CultureInfo)
        vbc.NumberFormat.NumberGroupSeparator = ","
        vbc.NumberFormat.NumberDecimalSeparator = "."
        System.Globalization.CultureInfo.CurrentCulture = vbc
        System.Threading.Thread.CurrentThread.CurrentCulture = vbc
        System.Threading.Thread.CurrentThread.CurrentUICulture = vbc

        Dim UserScriptDataFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
        UserScriptDataFolder = System.IO.Path.Combine(UserScriptDataFolder, "LorlefenMaps")
        Dim userProfileCache As String = System.IO.Path.Combine(UserScriptDataFolder, "ProfileCache")
        Dim appDir As String = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "MapsPackage")

        If System.IO.Directory.Exists(userProfileCache) = False Then
            System.IO.Directory.CreateDirectory(userProfileCache)
        End If
        ' Initialize WebView2
        Dim env As CoreWebView2Environment = Await CoreWebView2Environment.CreateAsync(Nothing, userProfileCache, Nothing)
        Dim FrmWebview As Microsoft.Web.WebView2.WinForms.WebView2 = Me.WebViewKtimaWeb
        ' Initialization with the custom environment must finish before Source is set. Setting
        ' Source first would start the browser with a default environment instead of the
        ' ProfileCache folder.
        Await FrmWebview.EnsureCoreWebView2Async(env)
        FrmWebview = Nothing

        ' Load the default page
        Me.WebViewKtimaWeb.Source = New Uri("https://www.ktimatologio.gr/")
    End Sub
    ''' <summary>
    ''' Fires after the first load and after every Reload. Before any CAD pick in this session, the
    ''' loader gets whatever value PathWebViewTxtFile already holds.
    ''' </summary>
    Private Sub WebViewKtimaWeb_NavigationCompleted(sender As Object, e As CoreWebView2NavigationCompletedEventArgs) Handles WebViewKtimaWeb.NavigationCompleted
        showLoadingScriptForm()
        Class_XartesKtimatologiouScripts.TheasiXarton.loadSelectedPolygonFromCad(WebViewKtimaWeb, PathWebViewTxtFile, My.Settings.KtimatologioMapsScriptDelay)
    End Sub

#End Region
End Class
