' Main-form click handlers that open tool windows and, for two map views, first read a rectangle
' from a connected CAD session. Both map handlers ask clsVar.cadCommands through late-bound
' CallByName whether CAD is ready, require WebView2, read two corner points, check them against
' coordinate ranges, close an already open copy of the target form and then show a new one.
' Results are left in clsVar fields rather than passed to the new forms. The web map handler also
' writes the rectangle to a bounds file, and the polygon handler replaces the thread's number
' culture before anything else.
Imports System.Globalization
Imports System.Threading
Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Title passed to every lorlefen_message5 call in this file.
    ''' </summary>
    Private msgErrorTitle As String

    ''' <summary>
    ''' Has no Handles clause, so it runs only where it is attached as a handler elsewhere.
    ''' </summary>
    Private Sub ShowKtimaWeb_Click(sender As Object, e As EventArgs)
        Dim isCadReady As Boolean = CBool(CallByName(clsVar.cadCommands, "", CallType.Get))
        Dim folderPath As String
        Dim writer As System.IO.StreamWriter
        Dim x As Double, y As Double
        Dim xText As String, yText As String, line As String
        Dim ktimaForm As Form_KtimaWeb3
        If Not isCadReady Then
            clsVar.ShowMessage(clsVar.NoCadConnectionMessage, "")
            MyBase.Show()
        Else
            Try
                ' If either corner request throws, the handler returns without a message, and
                ' clsVar keeps whatever was already assigned.
                clsVar.firstPoint = CType(CallByName(clsVar.cadCommands, "", CallType.Get, ""), Double())
                ' The first point is passed into the second request along with the prompt
                ' argument.
                clsVar.secondPoint = CType(CallByName(clsVar.cadCommands, "", CallType.Get, clsVar.firstPoint, ""), Double())
            Catch ex As Exception
                Exit Sub
            End Try
            ' Each corner is checked in turn, and the first that fails shows a message, so no
            ' bounds file is written and no form opens.
            If Class_Varius.checkEgsa_Coord_X_and_Coord_Y(clsVar.firstPoint(0), clsVar.firstPoint(1)) = False Then
                clsVar.ShowMessage("", "")
            ElseIf Class_Varius.checkEgsa_Coord_X_and_Coord_Y(clsVar.secondPoint(0), clsVar.secondPoint(1)) = False Then
                clsVar.ShowMessage("", "")
            Else
                Try
                    If clsVar.IsWebView2Installed() = False Then
                        clsVar.ShowMessage("", "")
                        Exit Sub
                    End If
                Catch ex As Exception
                    Exit Sub
                End Try
                ' Corners may be picked in any order, so min and max normalise them. For example,
                ' (100.12345, 200) and (50, 300.5) give MinX 50, MaxX 100.123, MinY 200 and MaxY
                ' 300.5.
                clsVar.MinX = Math.Round(Math.Min(clsVar.firstPoint(0), clsVar.secondPoint(0)), 3)
                clsVar.MaxX = Math.Round(Math.Max(clsVar.firstPoint(0), clsVar.secondPoint(0)), 3)
                clsVar.MinY = Math.Round(Math.Min(clsVar.firstPoint(1), clsVar.secondPoint(1)), 3)
                clsVar.MaxY = Math.Round(Math.Max(clsVar.firstPoint(1), clsVar.secondPoint(1)), 3)
                ' Personal is the user's Documents folder, and a missing subfolder is created on
                ' the next line.
                folderPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                folderPath = Path.Combine(folderPath, "")
                If Not Directory.Exists(folderPath) Then Directory.CreateDirectory(folderPath)
                clsVar.boundsFilePath = folderPath & ""
                ' The False argument overwrites any previous bounds file instead of appending to
                ' it.
                writer = New StreamWriter(clsVar.boundsFilePath, False)
                x = clsVar.MinX
                y = clsVar.MinY
                xText = x.ToString().Replace("", "")
                yText = y.ToString().Replace("", "")
                ' The values are written in the invariant culture, not in the current thread culture.
                line = x.ToString(CultureInfo.InvariantCulture) & "" & y.ToString(CultureInfo.InvariantCulture)
                ' Five lines go out in this order: MinX,MinY, then MinX,MaxY, then MaxX,MaxY, then
                ' MaxX,MinY, and finally MinX,MinY again, so the outline closes on its start
                ' point.
                writer.WriteLine(line)
                x = clsVar.MinX
                y = clsVar.MaxY
                xText = x.ToString().Replace("", "")
                yText = y.ToString().Replace("", "")
                line = x.ToString(CultureInfo.InvariantCulture) & "" & y.ToString(CultureInfo.InvariantCulture)
                writer.WriteLine(line)
                x = clsVar.MaxX
                y = clsVar.MaxY
                xText = x.ToString().Replace("", "")
                yText = y.ToString().Replace("", "")
                line = x.ToString(CultureInfo.InvariantCulture) & "" & y.ToString(CultureInfo.InvariantCulture)
                writer.WriteLine(line)
                x = clsVar.MaxX
                y = clsVar.MinY
                xText = x.ToString().Replace("", "")
                yText = y.ToString().Replace("", "")
                line = x.ToString(CultureInfo.InvariantCulture) & "" & y.ToString(CultureInfo.InvariantCulture)
                writer.WriteLine(line)
                x = clsVar.MinX
                y = clsVar.MinY
                xText = x.ToString().Replace("", "")
                yText = y.ToString().Replace("", "")
                line = x.ToString(CultureInfo.InvariantCulture) & "" & y.ToString(CultureInfo.InvariantCulture)
                writer.WriteLine(line)
                writer.Close()
                Try
                    ' Only the first open form whose Name matches is closed, and any error while
                    ' closing is ignored so that the new form still opens.
                    If Application.OpenForms.OfType(Of Form_KtimaWeb3)().Any() Then
                        For Each openForm As Form In My.Application.OpenForms
                            If openForm.Name = "" Then
                                openForm.Close()
                                Exit For
                            End If
                        Next
                    End If
                Catch ex As Exception
                End Try
                ' A fresh instance is always created, so the form shows the bounds just written
                ' instead of a stale copy.
                ktimaForm = New Form_KtimaWeb3()
                ktimaForm.Activate()
                ktimaForm.Focus()
                ktimaForm.Show()
            End If
        End If
    End Sub

    Private Sub ΣχεδίασηΙσοϋψώνΜεΕπιλογήToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΣχεδίασηΙσοϋψώνΜεΕπιλογήToolStripMenuItem.Click

    End Sub

    Private Sub ΕιαγωγήΧάρτηΣτοCadToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΕιαγωγήΧάρτηΣτοCadToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Like ShowKtimaWeb_Click, this has no Handles clause.
    ''' </summary>
    Private Sub ShowToolsForm_Click(sender As Object, e As EventArgs)
        Dim toolsForm As Form_Tools
        For Each openForm As Form In Application.OpenForms
            ' An open match is reused: it is raised, reset to 315 by 385 pixels, and no second
            ' instance is created.
            If openForm.Name = "" Then
                openForm.BringToFront()
                openForm.Size = New System.Drawing.Size(315, 385)
                Exit Sub
            End If
        Next
        toolsForm = New Form_Tools()
        toolsForm.Show()
    End Sub

    Private Sub MRKΕΓΣΑToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MRKΕΓΣΑToolStripMenuItem.Click
        ' No check for an open copy, so each click opens another independent window.
        Dim droneForm As Form_DRONE_MRK = New Form_DRONE_MRK()
        droneForm.Show()
    End Sub

    Private Sub ShowKtimatologioPolygons_Click(sender As Object, e As EventArgs)
        Dim formName As String
        'Επειδή σε ορισμένους ΥΠΟΛΟΓΙΣΤΕΣ η Windows είναι στα ελληνικά

        Dim culture As CultureInfo = CType(CultureInfo.CurrentCulture.Clone, CultureInfo)
        ' The clone keeps the rest of the current culture. With these separators, Double 1234.5
        ' formats as "1234,5" through default ToString on this thread.
        culture.NumberFormat.NumberGroupSeparator = "."
        culture.NumberFormat.NumberDecimalSeparator = ","

        ' Both cultures stay changed on the UI thread after this handler returns, which affects
        ' later number formatting and parsing on this thread.
        Thread.CurrentThread.CurrentCulture = culture
        Thread.CurrentThread.CurrentUICulture = culture

        Dim openForm As Form
        Dim isCadReady As Boolean
        Try
            If clsVar.IsWebView2Installed() = False Then
                Class_Varius.lorlefen_message5(msgErrorTitle,
                                    "",
                                    "")
                Exit Sub
            End If
        Catch ex As Exception
            ' A failure while checking for WebView2 aborts silently, without a message.
            Exit Sub
        End Try

        formName = ""
        openForm = System.Windows.Forms.Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(frm) frm.Name = formName)

        If openForm Is Nothing Then ' The form you are looking for is not open.
        Else ' The form you are looking for is already open.
            ' Any open copy is closed before CAD is queried, so it disappears even if the later
            ' checks fail.
            openForm.Close()
        End If

        isCadReady = CBool(CallByName(clsVar.cadCommands, "", CallType.Get))
        If Not isCadReady Then
            Class_Varius.lorlefen_message5(msgErrorTitle, clsVar.NoCadConnectionMessage, "")
            MyBase.Show()
        Else
            ' The user can suppress this prompt through the DontShowGoToCad setting, and the
            ' prompt shows clsVar.cadVer.
            If Not My.Settings.DontShowGoToCad Then Class_Varius.lorlefen_message5(msgErrorTitle, "" & clsVar.cadVer, "")
            Try
                Dim x1 As Double, y1 As Double, x2 As Double, y2 As Double
                Dim xList As System.Collections.ArrayList, yList As System.Collections.ArrayList
                Dim polygonsForm As Form_polygonaKtimatologioy_2
                Try
                    ' The same delay is applied before, between and after the two corner requests.
                    Thread.Sleep(clsVar.timeWaitOrderExecute)
                    clsVar.ParcelAreaFirstCorner = CType(CallByName(clsVar.cadCommands, "", CallType.Get, ""), Double())
                    Thread.Sleep(clsVar.timeWaitOrderExecute)
                    clsVar.ParcelAreaSecondCorner = CType(CallByName(clsVar.cadCommands, "", CallType.Get, clsVar.ParcelAreaFirstCorner, ""), Double())
                    Thread.Sleep(clsVar.timeWaitOrderExecute)
                Catch ex As Exception
                    Class_Varius.lorlefen_message5(msgErrorTitle, "", "")
                    Exit Sub
                End Try
                xList = New System.Collections.ArrayList()
                yList = New System.Collections.ArrayList()
                x1 = clsVar.ParcelAreaFirstCorner(0)
                y1 = clsVar.ParcelAreaFirstCorner(1)
                x2 = clsVar.ParcelAreaSecondCorner(0)
                y2 = clsVar.ParcelAreaSecondCorner(1)
                ' Each coordinate must lie inside an inclusive range: x between 80000 and 1050000,
                ' and y between 3760000 and 4660000. For example, x1 = 75000 fails here, shows a
                ' message and exits, while x1 = 80000 passes.
                If x1 < 80000 Or x1 > 1050000 Then
                    Class_Varius.lorlefen_message5(msgErrorTitle, "", "")
                    Exit Sub
                End If
                If x2 < 80000 Or x2 > 1050000 Then
                    Class_Varius.lorlefen_message5(msgErrorTitle, "", "")
                    Exit Sub
                End If
                If y1 < 3760000 Or y1 > 4660000 Then
                    Class_Varius.lorlefen_message5(msgErrorTitle, "", "")
                    Exit Sub
                End If
                If y2 < 3760000 Or y2 > 4660000 Then
                    Class_Varius.lorlefen_message5(msgErrorTitle, "", "")
                    Exit Sub
                End If
                polygonsForm = New Form_polygonaKtimatologioy_2()
                polygonsForm.Show()
                polygonsForm.BringToFront()
                ' Setting TopMost on and then off lifts the window above others once, without
                ' keeping it pinned on top.
                polygonsForm.TopMost = True
                polygonsForm.TopMost = False
                polygonsForm.Activate()
                polygonsForm.Focus()
            Catch ex As Exception
                ' Any failure while validating or opening the form ends in a single message
                ' instead of propagating out of the handler.
                Class_Varius.lorlefen_message5(msgErrorTitle, "", "")
            End Try
        End If
    End Sub

End Class
