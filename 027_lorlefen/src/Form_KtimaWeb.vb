' Shows a web page in an embedded Chromium browser, lets the user freeze a screenshot of it, drag
' a rectangle over that frozen image and insert the cropped region as a raster image into the
' loaded CAD drawing. The steps run in order. ToolStripButton1 takes two corners from the drawing,
' saves the four rectangle corners to a text file and fills the coordinate text boxes.
' ToolStripButton5 captures the browser area and shows it in PictureBoxKtimaWeb2, where the mouse
' handlers record the selection in shared fields. ToolStripButton6 crops, rescales and inserts the
' image using those fields and text boxes. The p_KtimaJsResize flag is cleared by ToolStripButton1
' and set after each capture, so repeated captures reuse the stored screenshot.
Imports Newtonsoft.Json
Imports System.Net
Imports System.Web
Imports CefSharp.WinForms
Imports CefSharp
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Drawing.Imaging

<ComVisible(True)> _
<PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
Public Class Form_KtimaWeb
    ''' <summary>
    ''' Screenshot taken by ToolStripButton5; it is kept between clicks and reused while
    ''' p_KtimaJsResize stays True.
    ''' </summary>
    Dim bitmaphostMe As Bitmap

    ''' <summary>
    ''' Mouse-down anchor point, in picture-box pixels.
    ''' </summary>
    Dim startX_ As Int32
    Dim startY_ As Int32
    ''' <summary>
    ''' Selection size; ToolStripButton6 refuses to crop while WidthX_ is below 1, so a plain click
    ''' without dragging is rejected.
    ''' </summary>
    Dim WidthX_ As Int32
    Dim HeightY_ As Int32
    ''' <summary>
    ''' Top-left of the selection, taken as the minimum of anchor and pointer so dragging in any
    ''' direction gives a non-negative size: anchor (100,50) and pointer (40,80) give top-left
    ''' (40,50) and size 60×30.
    ''' </summary>
    Dim startX1_ As Int32
    Dim startY1_ As Int32
    Public ktimaBrowser As ChromiumWebBrowser
    ''' <summary>
    ''' Start page; ToolStripButton1 later loads a different page into the same browser.
    ''' </summary>
    Dim MainUrl As String = CES_SERVER & "/kopies/wkp-kat.html"
    ''' <summary>
    ''' Rebuilt on every left mouse-down from the colour, size and dash fields below, so changes to
    ''' them apply from the next drag.
    ''' </summary>
    Public cropPen As Pen
    Public cropPenSize As Integer = 2
    Public cropDashStyle As System.Drawing.Drawing2D.DashStyle = Drawing2D.DashStyle.Solid
    Public cropPenColor As Color = Color.Aquamarine

    ''' <summary>
    ''' Sends a GET to the getMbr service with the code appended unencoded to the query string and
    ''' returns the whole response body; any exception, including an error HTTP status, yields "",
    ''' so callers cannot tell failure from an empty reply.
    ''' </summary>
    Public Function connect2server2(inputRegCode As String) As String
        Dim dataStream As Stream = Nothing
        Dim reader As StreamReader = Nothing
        Dim responseFromServer As String = ""
        Try
            Dim url As String = CES_SERVER & "/WebServiceCadastreWB.asmx/getMbr?id=" & inputRegCode
            Dim request As WebRequest = WebRequest.Create(url)
            Using response As WebResponse = request.GetResponse()
                dataStream = response.GetResponseStream()
                reader = New StreamReader(dataStream)
                responseFromServer = reader.ReadToEnd()
                reader.Close()
                dataStream.Close()
                Return responseFromServer
            End Using
        Catch ex As Exception
            ' Only the objects created before the failure are disposed.
            If reader IsNot Nothing Then reader.Dispose()
            If dataStream IsNot Nothing Then dataStream.Dispose()
            responseFromServer = ""
            Return responseFromServer
        End Try
    End Function

    ''' <summary>
    ''' Rounds to 3 decimals; ToolStripButton6 reads these boxes back, using tbx1/tby1 as the
    ''' corner, tbx4 - tbx1 as ground width and tby2 - tby1 as ground height, which relies on the
    ''' corner order set in ToolStripButton1.
    ''' </summary>
    Private Sub fillCoordsControls(XA As ExtendedPoint, XB As ExtendedPoint, XG As ExtendedPoint, XD As ExtendedPoint)
        tbx1.Text = Math.Round(XA.X, 3)
        tbx2.Text = Math.Round(XB.X, 3)
        tbx3.Text = Math.Round(XG.X, 3)
        tbx4.Text = Math.Round(XD.X, 3)
        tby1.Text = Math.Round(XA.Y, 3)
        tby2.Text = Math.Round(XB.Y, 3)
        tby3.Text = Math.Round(XG.Y, 3)
        tby4.Text = Math.Round(XD.Y, 3)
    End Sub

    ''' <summary>
    ''' The browser is hosted inside PictureBoxKtimaWeb so a screen capture of that box contains the
    ''' rendered page; Cef may be initialized only once per process, hence the check when the form
    ''' is opened again.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The frozen-image box starts behind so the live browser is visible.
        PictureBoxKtimaWeb2.SendToBack()
        If Not Cef.IsInitialized Then
            Dim set1 As New CefSharp.WinForms.CefSettings()
            Cef.Initialize(set1)
        End If
        ktimaBrowser = New ChromiumWebBrowser(MainUrl)
        PictureBoxKtimaWeb.Controls.Add(ktimaBrowser)
        TextBox1.Text = userTransfromFileName
    End Sub

    ''' <summary>
    ''' Copies the pixels on screen at the control's position instead of asking the control to
    ''' paint, so whatever covers it is captured too; the caller owns the returned bitmap.
    ''' </summary>
    Private Function GetBitmapFromControl(ctl As Control) As Bitmap
        ' Create a new Bitmap and a target graphics for that bitmap.
        Dim bmp As Bitmap = New Bitmap(ctl.Width, ctl.Height)
        Using gr As Graphics = Graphics.FromImage(bmp)
            gr.CopyFromScreen(ctl.PointToScreen(New Point(0, 0)), New Point(0, 0), New Size(ctl.Width, ctl.Height))
        End Using

        ' Return the bitmap
        Return bmp
    End Function

    ''' <summary>
    ''' Starts a selection on the live browser box; Refresh clears any rectangle left from the
    ''' previous drag.
    ''' </summary>
    Private Sub PictureBoxKtimaWeb_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxKtimaWeb.MouseDown
        Try
            If e.Button = MouseButtons.Left Then
                startX_ = e.X
                startY_ = e.Y
                cropPen = New Pen(cropPenColor, cropPenSize)
                cropPen.DashStyle = cropDashStyle
            End If
            PictureBoxKtimaWeb.Refresh()
            PictureBoxKtimaWeb.Cursor = Cursors.Cross
        Catch ex As Exception
            MessageBox.Show(ex.Message, "error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub PictureBoxKtimaWeb_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxKtimaWeb.MouseUp
        Try
            PictureBoxKtimaWeb.Cursor = Cursors.Default
        Catch ex As Exception
            MessageBox.Show(ex.Message, "error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub PictureBoxKtimaWeb_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxKtimaWeb.MouseMove
        Try
            ' Drawing happens only when this box has an Image set.
            If PictureBoxKtimaWeb.Image Is Nothing Then
                Exit Sub
            End If
            If e.Button = MouseButtons.Left Then
                ' The rectangle is drawn straight on the control surface, not into the image, so
                ' Refresh is needed to erase the previous one before drawing the new one.
                PictureBoxKtimaWeb.Refresh()
                WidthX_ = Math.Abs(e.X - startX_)
                HeightY_ = Math.Abs(e.Y - startY_)
                startX1_ = Math.Min(e.X, startX_)
                startY1_ = Math.Min(e.Y, startY_)
                PictureBoxKtimaWeb.CreateGraphics.DrawRectangle(cropPen, startX1_, startY1_, WidthX_, HeightY_)
            End If
            GC.Collect()

        Catch ex As Exception
            ' Errors with Err.Number 5 end the handler silently; others are shown.
            If Err.Number = 5 Then
                Exit Sub
            End If

            MessageBox.Show(ex.Message, "error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Round-trips through PNG in a memory stream so the result does not share pixel data with the
    ''' input; the stream stays open because Image.FromStream needs it for the image's lifetime.
    ''' </summary>
    Public Shared Function CopyToStandaloneBitmap(ByRef InputImage As Image) As Image
        Dim ms As New MemoryStream()
        InputImage.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
        Return Image.FromStream(ms)
    End Function

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        Try
            If WidthX_ < 1 Then
                MessageBox.Show("Επιλέξτε περιοχή.", "error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            Dim destRect As New Rectangle(startX1_, startY1_, WidthX_, HeightY_)
            ' Scales the frozen screenshot to the box's current size so selection coordinates,
            ' which are in box pixels, address the same pixels.
            Dim destImage As Bitmap = New Bitmap(PictureBoxKtimaWeb2.Image, PictureBoxKtimaWeb2.Width, PictureBoxKtimaWeb2.Height)
            Dim bitmapCropped As Bitmap = New Bitmap(WidthX_, HeightY_)
            Dim g As Graphics = Graphics.FromImage(bitmapCropped)
            ' Copies the selected region to the origin of the new bitmap.
            g.DrawImage(destImage, 0, 0, destRect, GraphicsUnit.Pixel)

            Dim bln_SaveMBR As Boolean = True
            Dim fullfn As String = Nothing
            Dim fn As String = Nothing
            Call getUserTrfrmFileName(fn)
            ' The crop is written to userProjectResultFolder, overwriting an earlier file of the
            ' same name.
            fn = fn & "_.jpg"
            fullfn = userProjectResultFolder & "\" & fn
            Dim im As Bitmap = New Bitmap(bitmapCropped)
            im.Save(fullfn, ImageFormat.Jpeg)
            im.Dispose()
            g.Dispose()
            bitmapCropped.Dispose()
            destImage.Dispose()

            ' Text is converted to numbers implicitly. Example: X from 1000 to 1200 and Y from
            ' 5000 to 5100 give ratio 2.
            Dim grSquare_X As Double = (tbx4.Text - tbx1.Text)
            Dim grSquare_Y As Double = (tby2.Text - tby1.Text)
            Dim grSquare_ratio As Double = grSquare_X / grSquare_Y
            ' The saved JPEG is reloaded, and disposed before saving over it, because
            ' Image.FromFile keeps the file locked.
            Dim imgversion As Image = Image.FromFile(fullfn)
            Dim x2 As Integer = imgversion.Width
            Dim y2 As Integer = imgversion.Height
            Dim ratio_ As Double = x2 / y2
            'we can't control we change the height to fix the x
            Dim want_x As Integer = x2 / grSquare_ratio
            Dim newS As New Size
            newS.Height = want_x
            newS.Width = x2
            Dim tr As Image = ResizeImageEx(imgversion, newS)
            imgversion.Dispose()
            tr.Save(fullfn, ImageFormat.Jpeg)
            tr.Dispose()
            ' Corner 1 and corner 4 share the minimum Y; this value and s3, holding corner 1 with
            ' zero Z, are passed to LoadRasterImage.
            Dim dist1 As Double = MathLib.Distance(Me.tbx1.Text, Me.tby1.Text, Me.tbx4.Text, Me.tby4.Text)
            Dim s3(2) As Double
            s3(0) = Me.tbx1.Text
            s3(1) = Me.tby1.Text
            s3(2) = 0
            Dim lb As Boolean = cadApp.Loaded
            ' When the CAD application is not loaded, the JPEG is already written but nothing is
            ' inserted and the form stays open.
            If lb = False Then
                reportAction(cadNotLoadedMessage, "")
                Me.Show()
                Exit Sub
            End If
            cadApp.LoadRasterImage(fullfn, s3, dist1, 0)

            reportAction("Η εικόνα εισήχθη στο σχέδιο.", "")
            ' The form closes only after a successful insertion.
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        If Not p_KtimaJsResize Then
            'in any case we take a new bitmap
            'lets show where the picturebox is to capture it
            'so bring it on the top of the viewer (because maybe is beneath a webviewer)
            Me.TopMost = True
            Me.BringToFront()
            bitmaphostMe = GetBitmapFromControl(PictureBoxKtimaWeb)
            Me.TopMost = False
        End If
        ' A copy is shown so bitmaphostMe never becomes the box's own image and can be copied
        ' again.
        PictureBoxKtimaWeb2.Image = New Bitmap(bitmaphostMe)
        ' The frozen image is placed over the live browser, where the crop selection is then
        ' dragged.
        PictureBoxKtimaWeb.SendToBack()
        PictureBoxKtimaWeb2.BringToFront()
        p_KtimaJsResize = True

    End Sub

    ''' <summary>
    ''' Selection on the frozen screenshot; the shared fields it sets give ToolStripButton6 its crop
    ''' rectangle in this box's pixels.
    ''' </summary>
    Private Sub PictureBoxKtimaWeb2_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxKtimaWeb2.MouseDown
        Try
            If e.Button = MouseButtons.Left Then
                startX_ = e.X
                startY_ = e.Y
                cropPen = New Pen(cropPenColor, cropPenSize)
                cropPen.DashStyle = cropDashStyle
            End If
            PictureBoxKtimaWeb2.Refresh()
            PictureBoxKtimaWeb2.Cursor = Cursors.Cross
        Catch ex As Exception
            MessageBox.Show(ex.Message, "error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub PictureBoxKtimaWeb2_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxKtimaWeb2.MouseUp
        Try
            PictureBoxKtimaWeb2.Cursor = Cursors.Default
        Catch ex As Exception
            MessageBox.Show(ex.Message, "error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub PictureBoxKtimaWeb2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxKtimaWeb2.MouseMove
        Try
            If PictureBoxKtimaWeb2.Image Is Nothing Then
                Exit Sub
            End If
            If e.Button = MouseButtons.Left Then
                PictureBoxKtimaWeb2.Refresh()
                WidthX_ = Math.Abs(e.X - startX_)
                HeightY_ = Math.Abs(e.Y - startY_)
                startX1_ = Math.Min(e.X, startX_)
                startY1_ = Math.Min(e.Y, startY_)
                ' The Graphics object is disposed after each draw.
                Using gr As Graphics = PictureBoxKtimaWeb2.CreateGraphics()
                    gr.DrawRectangle(cropPen, startX1_, startY1_, WidthX_, HeightY_)
                End Using
            End If
            GC.Collect()

        Catch ex As Exception
            If Err.Number = 5 Then
                Exit Sub
            End If

            MessageBox.Show(ex.Message, "error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Dim p1 As ExtendedPoint, p2 As ExtendedPoint, p3 As ExtendedPoint, p4 As ExtendedPoint
        Dim dwgFn As String
        Try
            ' Forces the next ToolStripButton5 press to take a new screenshot for the new area.
            p_KtimaJsResize = False
            Dim lb_LoadedOK As Boolean = cadApp.Loaded
            If lb_LoadedOK = False Then
                reportAction(cadNotLoadedMessage, "")
                Me.Show()
                Exit Sub
            End If
            Dim ogc As New gs2wg.Class1
            ' If picking a corner throws, the handler quits without a message.
            Try
                mousePoints = cadApp.InputPoints("Επιλέξτε την πρώτη γωνία:")
                mousePoints2 = cadApp.GetCorner(mousePoints, "Επιλέξτε την απέναντι γωνία:")
            Catch ex As Exception
                Exit Sub
            End Try
            Dim coords_listX As New ArrayList
            Dim coords_listY As New ArrayList

            Dim X1mp, Y1mp, X2mp, Y2mp As Double
            X1mp = mousePoints(0)
            Y1mp = mousePoints(1)
            X2mp = mousePoints2(0)
            Y2mp = mousePoints2(1)
            ' Every corner coordinate must fall within these fixed X and Y ranges; any value
            ' outside reports and aborts before anything is written.
            If X1mp < 80000 Or X1mp > 1050000 Then
                reportAction("ze0p0t11F9s", "redoAction")
                Exit Sub
            End If
            If X2mp < 80000 Or X2mp > 1050000 Then
                reportAction("ze0p0t11F9s", "redoAction")
                Exit Sub
            End If
            If Y1mp < 3760000 Or Y1mp > 4660000 Then
                reportAction("ze0p0t11F9s", "redoAction")
                Exit Sub
            End If
            If Y2mp < 3760000 Or Y2mp > 4660000 Then
                reportAction("ze0p0t11F9s", "redoAction")
                Exit Sub
            End If
            coords_listX.Add(X1mp)
            coords_listX.Add(X2mp)
            coords_listY.Add(Y1mp)
            coords_listY.Add(Y2mp)
            ' Sorting puts the minimum at index 0 and the maximum at index 1, so corners do not
            ' depend on click order: clicks (500000,4200000) and (499000,4201000) give p1
            ' (499000,4200000), p2 (499000,4201000), p3 (500000,4201000), p4 (500000,4200000).
            coords_listX.Sort()
            coords_listY.Sort()
            p1 = New ExtendedPoint : p2 = New ExtendedPoint : p3 = New ExtendedPoint : p4 = New ExtendedPoint
            p1.X = coords_listX(0) : p1.Y = coords_listY(0) : p2.X = coords_listX(0) : p2.Y = coords_listY(1) : p3.X = coords_listX(1) : p3.Y = coords_listY(1)
            p4.X = coords_listX(1) : p4.Y = coords_listY(0)
            dwgFn = ""
            SaveFileDialog1.Title = "Αποθήκευση Διορθωμένων Ορθογωνικων Συντεταγμένων"
            SaveFileDialog1.Filter = "text file |*.txt"
            Dim saveResult As DialogResult = SaveFileDialog1.ShowDialog(Me)
            Try
                ' Cancelling still lets the rest of the handler run: the new page loads and the
                ' boxes fill, but userTransfromFileName keeps its old value.
                If saveResult = DialogResult.OK AndAlso Not SaveFileDialog1.FileName = "" Then
                    userTransfromFileName = SaveFileDialog1.FileName
                    ' Overwrites any existing file. Cancelling the dialog writes nothing.
                    Dim filePt0 As New System.IO.StreamWriter(SaveFileDialog1.FileName, False)
                    filePt0.WriteLine(Math.Round(p1.X, 3) & "," & Math.Round(p1.Y, 3))
                    filePt0.WriteLine(Math.Round(p2.X, 3) & "," & Math.Round(p2.Y, 3))
                    filePt0.WriteLine(Math.Round(p3.X, 3) & "," & Math.Round(p3.Y, 3))
                    filePt0.WriteLine(Math.Round(p4.X, 3) & "," & Math.Round(p4.Y, 3))
                    filePt0.Close()
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            ' ToolStripButton6 saves its JPEG in this folder.
            userProjectResultFolder = cadApp.ProjectPath
            'new url

            ktimaBrowser.Load(CES_SERVER & "/kopies/wkp.html")

            ' Fills the boxes and brings the live browser forward so the page can be navigated
            ' before the next capture.
            fillCoordsControls(p1, p2, p3, p4)
            PictureBoxKtimaWeb.BringToFront()
            PictureBoxKtimaWeb2.SendToBack()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
