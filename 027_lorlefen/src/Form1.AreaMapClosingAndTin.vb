' Handles several main-form menu commands and the form's closing. Choosing a map area picks two
' corners in the connected CAD drawing through GlobalData.cadCommands and checks them against
' fixed coordinate ranges. It then stores the rectangle's corners in GlobalData, both as drawing
' coordinates and as latitude/longitude from gs2wg.Class1, and opens Form_GoogleMap_2. The TIN
' command fills Class_DtmLorlefen's shared triangle list, writes it to a user-chosen DXF file and
' can load a second copy into CAD. Closing deletes working files and can purge the drawing.
Imports System.IO
Imports System.Globalization
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passed as the first argument of every lorlefen_message5 call in these handlers.
    ''' </summary>
    Private FilenameCadAlone As String

    Private Sub ΕπιλογήΠεριοχήςΚαιΠροβολήΣτοΧάρτηToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΕπιλογήΠεριοχήςΚαιΠροβολήΣτοΧάρτηToolStripMenuItem.Click

        ' The whole handler runs only when Protector.eWVHxdvdya returns True for 664. Otherwise
        ' the click does nothing.
        If Protector.eWVHxdvdya(664) Then  'activation of this function

            ' CurrentCulture is read-only, so a writable clone is edited instead. Assigning it to
            ' the thread changes number formatting and parsing for the rest of the UI thread, not
            ' just this handler.
            Dim aCI As CultureInfo = DirectCast(System.Globalization.CultureInfo.CurrentCulture.Clone(), CultureInfo)
            aCI.NumberFormat.NumberGroupSeparator = Protector.ekyHrWWdEQ(144546)
            aCI.NumberFormat.NumberDecimalSeparator = Protector.ekyHrWWdEQ(144552)

            System.Threading.Thread.CurrentThread.CurrentCulture = aCI
            System.Threading.Thread.CurrentThread.CurrentUICulture = aCI

            Try
                ' Any exception from the selection check is treated like "no CAD selected", and
                ' the handler leaves without a message.
                Dim cs_exist_model As Boolean = GlobalData.is_cad_selected()
                If Not cs_exist_model Then
                    Class_Varius.lorlefen_message3(Protector.ekyHrWWdEQ(144558), "")
                    Exit Sub
                End If

            Catch ex As Exception
                Exit Sub
            End Try

            Dim ex_model As Boolean = GlobalData.cadCommands.connect2Cad()
            If Not ex_model Then
                GlobalData.ShowMessage(GlobalData.cadVer, "")
                ' Brings this form back after the connection message so the user is not left
                ' without a window.
                Me.Show()
                Exit Sub
            End If


            Try
                ' Closes the matching forms before a new map form is opened. ToList takes a
                ' snapshot because closing a form removes it from OpenForms, which would break a
                ' live enumeration. Errors here are ignored so the area pick still goes ahead.
                If Application.OpenForms.OfType(Of Form_GoogleMap_2)().Any Then
                    For Each f As Form In My.Application.OpenForms.Cast(Of Form)().ToList()
                        If f.Name = Protector.ekyHrWWdEQ(144664) Then
                            f.Close()
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try


            Try
                ' The notice appears unless the user has turned it off through the DontShowGoToCad
                ' setting.
                If Not My.Settings.DontShowGoToCad Then
                    Class_Varius.lorlefen_message5(FilenameCadAlone, Protector.ekyHrWWdEQ(144700) & GlobalData.cadVer, Protector.ekyHrWWdEQ(144746))

                End If

                Dim GE As New gs2wg.Class1

                Try

                    ' Each pause of GlobalData.timeWaitOrderExecute spaces out the commands sent
                    ' to CAD.
                    Thread.Sleep(GlobalData.timeWaitOrderExecute)
                    ' GetPoint returns an object that is cast to a Double array; index 0 is read
                    ' as x and index 1 as y.
                    GlobalData.gmapFirstPoint = CType(GlobalData.cadCommands.GetPoint(Protector.ekyHrWWdEQ(144812)), Double())

                    Thread.Sleep(GlobalData.timeWaitOrderExecute)
                    ' GetCorner is anchored on the first point, so the second pick is the opposite
                    ' corner of a rectangle. If either pick fails, including a cast failure, a
                    ' message is shown and nothing in GlobalData about the area changes.
                    GlobalData.gmapSecondPoint = CType(GlobalData.cadCommands.GetCorner(GlobalData.gmapFirstPoint, Protector.ekyHrWWdEQ(144916)), Double())

                    Thread.Sleep(GlobalData.timeWaitOrderExecute)

                Catch ex As Exception
                    Class_Varius.lorlefen_message3(Protector.ekyHrWWdEQ(145002), "")
                    Exit Sub
                End Try

                Dim arr1 As System.Collections.ArrayList = New ArrayList
                Dim arr2 As System.Collections.ArrayList = New ArrayList


                Dim x_min_grgs87 As Double = GlobalData.gmapFirstPoint(0)
                Dim y_min_grgs87 As Double = GlobalData.gmapFirstPoint(1)

                Dim x_max_grgs87 As Double = GlobalData.gmapSecondPoint(0)
                Dim y_max_grgs87 As Double = GlobalData.gmapSecondPoint(1)

                ' Each corner coordinate must lie within fixed bounds: x in 80 000 to 1 050 000
                ' and y in 3 760 000 to 4 660 000. The first value out of range shows its own
                ' message and ends the handler. Because this happens before sorting, both raw
                ' picks are checked.
                If x_min_grgs87 < 80000.0 Or x_min_grgs87 > 1050000.0 Then
                    Class_Varius.lorlefen_message3(Protector.ekyHrWWdEQ(145052), Protector.ekyHrWWdEQ(145142))
                    Exit Sub
                End If

                If x_max_grgs87 < 80000.0 Or x_max_grgs87 > 1050000.0 Then
                    Class_Varius.lorlefen_message3(Protector.ekyHrWWdEQ(145216), Protector.ekyHrWWdEQ(145306))
                    Exit Sub
                End If


                If y_min_grgs87 < 3760000.0 Or (y_min_grgs87 > 4660000.0) Then
                    Class_Varius.lorlefen_message3(Protector.ekyHrWWdEQ(145380), Protector.ekyHrWWdEQ(145470))
                    Exit Sub
                End If

                If y_max_grgs87 < 3760000.0 Or y_max_grgs87 > 4660000.0 Then
                    Class_Varius.lorlefen_message3(Protector.ekyHrWWdEQ(145544), Protector.ekyHrWWdEQ(145634))
                    Exit Sub
                End If

                arr1.Add(x_min_grgs87)
                arr1.Add(x_max_grgs87)
                arr2.Add(y_min_grgs87)
                arr2.Add(y_max_grgs87)

                ' Sorting makes the order of the two clicks irrelevant. For example, picks
                ' (500000, 4200000) then (400000, 4300000) give arr1 = [400000, 500000] and arr2 =
                ' [4200000, 4300000].
                arr1.Sort()
                arr2.Sort()

                ' Each corner pairs one sorted x with one sorted y. The bottom-left corner takes both
                ' smaller values, the top-right both larger, and the other two mix them.
                Dim bottomLeftCoord As New PointPtr
                Dim topLeftCoord As New PointPtr
                Dim topRightCoord As New PointPtr
                Dim bottomRightCoord As New PointPtr

                bottomLeftCoord.x = CType(arr1(0), Double)
                bottomLeftCoord.y = CType(arr2(0), Double)
                GlobalData.BottomLeftEgsa = New GlobalData.Point3D With {.X = bottomLeftCoord.x, .Y = bottomLeftCoord.y}
                topLeftCoord.x = CType(arr1(0), Double)
                topLeftCoord.y = CType(arr2(1), Double)
                GlobalData.TopLeftEgsa = New GlobalData.Point3D With {.X = topLeftCoord.x, .Y = topLeftCoord.y}
                topRightCoord.x = CType(arr1(1), Double)
                topRightCoord.y = CType(arr2(1), Double)
                bottomRightCoord.x = CType(arr1(1), Double)
                bottomRightCoord.y = CType(arr2(0), Double)
                GlobalData.BottomRightEgsa = New GlobalData.Point3D With {.X = bottomRightCoord.x, .Y = bottomRightCoord.y}


                ' AreaWidth and AreaHeight are never negative thanks to the sort. In the example
                ' both are 100000; they are 0 if the two picks share an x or a y.
                GlobalData.AreaWidth = bottomRightCoord.x - bottomLeftCoord.x
                GlobalData.AreaHeight = topLeftCoord.y - bottomLeftCoord.y

                ' Each corner is converted separately with latwgs and lonwgs, passing the sorted x
                ' and y of that corner.
                GlobalData.BottomLeftLatLng.Lat = GE.latwgs(bottomLeftCoord.x, bottomLeftCoord.y)
                GlobalData.BottomLeftLatLng.Lng = GE.lonwgs(bottomLeftCoord.x, bottomLeftCoord.y)
                GlobalData.TopLeftLatLng.Lat = GE.latwgs(topLeftCoord.x, topLeftCoord.y)
                GlobalData.TopLeftLatLng.Lng = GE.lonwgs(topLeftCoord.x, topLeftCoord.y)
                GlobalData.TopRightLatLng.Lat = GE.latwgs(topRightCoord.x, topRightCoord.y)
                GlobalData.TopRightLatLng.Lng = GE.lonwgs(topRightCoord.x, topRightCoord.y)
                GlobalData.BottomRightLatLng.Lat = GE.latwgs(bottomRightCoord.x, bottomRightCoord.y)
                GlobalData.BottomRightLatLng.Lng = GE.lonwgs(bottomRightCoord.x, bottomRightCoord.y)

                ' Both flags are set only after all four corners have been converted. A later
                ' failure in the outer Try sets FormLoadedSuccessfully back to False.
                GlobalData.AreaIsSet = True
                GlobalData.FormLoadedSuccessfully = True

                ' A new map form is created each time. The loop above has already closed earlier
                ' matching forms.
                Dim GoogleMap As New Form_GoogleMap_2
                GoogleMap.Show()

                GoogleMap.WindowState = FormWindowState.Maximized
                GoogleMap.Activate()

            Catch ex As Exception
                GlobalData.FormLoadedSuccessfully = False
                Class_Varius.lorlefen_message3(Protector.ekyHrWWdEQ(145708), "")
                Exit Sub
            End Try

        End If
    End Sub
    Private Sub Diastaseis_toolstripmenuitem_Click(sender As Object, e As EventArgs) Handles ΔιαστασιολόγησηToolStripMenuItem.Click
        ' Opened modally, so the main form waits until the dimensioning form closes.
        Dim F_diastaseis As New Form_diastaseis
        F_diastaseis.ShowDialog()
    End Sub
    Private Sub ΓεωαναφοράΕικόναςToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΓεωαναφοράΕικόναςToolStripMenuItem.Click


        OpenFileDialog1.Title = Protector.ekyHrWWdEQ(145764)
        ' Clearing FileName first means an empty name after the dialog closes counts as a cancel.
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = Protector.ekyHrWWdEQ(145814)


        OpenFileDialog1.ShowDialog(Me)
        If OpenFileDialog1.FileName = "" Then Exit Sub
        ' The chosen path is put in Module_Globals.m_ImagePath before the import form is shown, so
        ' the path is already stored when that form opens.
        Module_Globals.m_ImagePath = OpenFileDialog1.FileName
        Dim Form_Insert_geo_image_2 As New Form_import_georef_image
        Form_Insert_geo_image_2.ShowDialog()

        Exit Sub
    End Sub
    Private Sub ΕικόνεςToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub
    Private Sub ΚείμεναToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Cleanup runs only when Protector.eWVHxdvdya returns True for 668. Each step has its own
        ' Try, so one failure does not stop the steps after it, and the form closes whatever
        ' happens.
        If Protector.eWVHxdvdya(668) Then  'activation of this function

            Try
                Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

                folder = Path.Combine(folder, Protector.ekyHrWWdEQ(146056))
                folder = Path.Combine(folder, Protector.ekyHrWWdEQ(146068))
                ' Kill is given the folder joined directly to a string from Protector, not through
                ' Path.Combine. Failures are swallowed.
                Kill(folder & Protector.ekyHrWWdEQ(146078))


            Catch ex As Exception
            End Try

            Try
                Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)

                folder = Path.Combine(folder, Protector.ekyHrWWdEQ(146094))
                folder = Path.Combine(folder, Protector.ekyHrWWdEQ(146106))
                Kill(folder & Protector.ekyHrWWdEQ(146116))


            Catch ex As Exception
            End Try


            Try
                Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

                folder = Path.Combine(folder, Protector.ekyHrWWdEQ(146132))
                Kill(folder & Protector.ekyHrWWdEQ(146144))


            Catch ex As Exception
            End Try

            Try
                Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)

                folder = Path.Combine(folder, Protector.ekyHrWWdEQ(146168))
                Kill(folder & Protector.ekyHrWWdEQ(146180))


            Catch ex As Exception
            End Try

            Try
                ' Works under the user's LocalApplicationData folder and does nothing if the
                ' subfolder does not exist.
                Dim appDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
                Dim filesFolderPath As String = IO.Path.Combine(appDataPath, Protector.ekyHrWWdEQ(146204))

                If IO.Directory.Exists(filesFolderPath) Then
                    ' Get all files in the folder and its subfolders
                    Dim allFiles = IO.Directory.GetFiles(filesFolderPath, Protector.ekyHrWWdEQ(146232), IO.SearchOption.AllDirectories)

                    ' Delete each file
                    For Each filePath In allFiles
                        ' Each file has its own Try, so a locked file is skipped while the rest
                        ' are still deleted. Setting the attributes to Normal first clears the
                        ' read-only flag, which File.Delete refuses.
                        Try
                            ' Remove read-only and system attributes before deleting
                            IO.File.SetAttributes(filePath, IO.FileAttributes.Normal)
                            IO.File.Delete(filePath)
                        Catch
                        End Try
                    Next

                    ' Delete empty directories
                    Dim allDirectories = IO.Directory.GetDirectories(filesFolderPath, Protector.ekyHrWWdEQ(146242), IO.SearchOption.AllDirectories)
                    For Each directoryPath In allDirectories
                        Try
                            ' Delete with recursive False only succeeds on directories that are
                            ' already empty. Others throw, and the error is ignored.
                            IO.Directory.Delete(directoryPath, False)
                        Catch
                        End Try
                    Next
                End If
            Catch
            End Try

            Try
                If My.Settings.purgeDrawing Then

                    ' CallByName reads a property of cadCommands by name at run time. The purge
                    ' runs only when that value is True and the purgeDrawing setting is on.
                    If CBool(CallByName(GlobalData.cadCommands, Protector.ekyHrWWdEQ(146248), CallType.Get)) Then
                        GlobalData.cadCommands.PurgeDrawing()
                    End If

                End If
            Catch ex As Exception

            End Try
        End If


    End Sub


    Private Sub KeimenoToolStripMenuItem1_Click(sender As Object, e As EventArgs)
        Dim Form_add_text As New Form_addText_2
        Form_add_text.Show()

        Exit Sub

    End Sub

    Private Sub ΕπίπεδαToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim CadLayers As New Form_Layers
        CadLayers.Show()
        Exit Sub

    End Sub
    Private Sub Lpol2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click


        ' Runs only when Protector.eWVHxdvdya returns True for 672. The culture change below works
        ' the same way as in the map-area handler.
        If Protector.eWVHxdvdya(672) Then  'activation of this function
            Dim aCI As CultureInfo = DirectCast(System.Globalization.CultureInfo.CurrentCulture.Clone(), CultureInfo)
            aCI.NumberFormat.NumberGroupSeparator = Protector.ekyHrWWdEQ(146302)
            aCI.NumberFormat.NumberDecimalSeparator = Protector.ekyHrWWdEQ(146308)

            System.Threading.Thread.CurrentThread.CurrentCulture = aCI
            System.Threading.Thread.CurrentThread.CurrentUICulture = aCI

            ' The shared triangle list is cleared so CalculateTrinaglesNew fills it only with this
            ' run's triangles from the selected points, break lines and boundary.
            Class_DtmLorlefen.TrianglesFromselectedPointsForDtm.Clear()


            Dim DfileDxf As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()

            Dim open_points_model As Boolean = Class_DtmLorlefen.CalculateTrinaglesNew(Class_DtmLorlefen.TrianglesFromselectedPointsForDtm,
                                                                                   Class_DtmLorlefen.selectedBreakLines, Class_DtmLorlefen.BoundLineForSelectedPointsForDtm.BoundLine, Class_DtmLorlefen.selectedPointsForDtm)


            ' A False result means no triangles could be built. The user is told and nothing is
            ' written.
            If Not open_points_model Then
                Class_Varius.lorlefen_message5(FilenameCadAlone, Protector.ekyHrWWdEQ(146314), "")
                Exit Sub
            End If


            SaveFileDialog1.Title = Protector.ekyHrWWdEQ(146400)
            SaveFileDialog1.FileName = ""
            SaveFileDialog1.Filter = Protector.ekyHrWWdEQ(146452)

            SaveFileDialog1.ShowDialog(Me)
            ' An empty name after the dialog means the user cancelled, so the computed triangles
            ' stay in the shared list unsaved.
            If SaveFileDialog1.FileName = "" Then Exit Sub
            Dim filegestitly As String = SaveFileDialog1.FileName
            Dim exPointsPath As String

            ' If writing the chosen file fails, only a message is shown, and the offer to load
            ' into CAD is skipped.
            Dim result As Boolean = Class_DxfToCad.createDxfFileTrianglesForDtm(Class_DtmLorlefen.TrianglesFromselectedPointsForDtm, filegestitly)
            If result = False Then Class_Varius.lorlefen_message5(FilenameCadAlone, Protector.ekyHrWWdEQ(146544), "")
            If result = True Then
                Dim message3 = Protector.ekyHrWWdEQ(146630)
                Dim caption3 = Protector.ekyHrWWdEQ(146822)
                Dim answer3 As DialogResult = MessageBox.Show(message3, caption3, MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk)


                ' Loading into CAD uses a separate DXF written to the path from
                ' Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf, not the user's file. The
                ' CAD connection is checked only at this point.
                If (answer3 = DialogResult.Yes) Then
                    Dim export_points_model As Boolean = GlobalData.cadCommands.connect2Cad()
                    If Not export_points_model Then
                        GlobalData.ShowMessage(GlobalData.cadVer, "")
                        Me.Show()
                        Exit Sub
                    End If
                    exPointsPath = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()
                    Dim result_2 As Boolean = Class_DxfToCad.createDxfFileTrianglesForDtm(Class_DtmLorlefen.TrianglesFromselectedPointsForDtm, exPointsPath)
                    If result_2 = False Then
                        Class_Varius.lorlefen_message5(FilenameCadAlone, Protector.ekyHrWWdEQ(146860), "")
                        Exit Sub
                    End If

                    ' The pauses before and after LoadDxfTodWG_File come from two settings and
                    ' give CAD time to finish one command before the next is sent.
                    System.Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)
                    Try
                        GlobalData.cadCommands.LoadDxfTodWG_File(exPointsPath)
                    Catch ex As Exception
                        Class_Varius.lorlefen_message5(FilenameCadAlone, Protector.ekyHrWWdEQ(146984), "")
                        Exit Sub
                    End Try
                    System.Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value)

                    Try
                        ' ZoomExtents is best-effort: its errors are ignored because the triangles
                        ' have already been loaded.
                        GlobalData.cadCommands.ZoomExtents()
                    Catch

                    End Try

                End If

            End If


        End If


    End Sub


End Class
