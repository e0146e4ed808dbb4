' Turns a polyline picked in the CAD drawing plus a triangulated surface read from a DXF, or a
' list of numbered points found in a DXF export of the drawing, into an ordered list of points
' that carry a running distance. It then asks CAD for an insertion point, writes a table file from
' that list and loads it back into CAD. The three list fields are filled by the pick and import
' buttons and consumed by the draw button. The name prefix and starting number fields are kept in
' sync by the text and numeric control handlers. Outside points mode, a line must be picked and a
' surface imported before drawing.
Imports System.Globalization
Imports System.Threading
Imports lorlefen.Class_Mikotomi

Public Class Form_mikotomi


    ''' <summary>
    ''' Vertices (x, y only, hasZ False) of the last line picked in CAD; it is emptied at the start
    ''' of every pick, and the draw button refuses to run in surface mode while it is empty.
    ''' </summary>
    Private mikPoints_OF_Grammi As New List(Of mikPoint)
    ''' <summary>
    ''' Triangles from the last imported DXF; it is cleared before the file dialog opens, so a
    ''' cancelled or failed import leaves it empty rather than holding the previous surface.
    ''' </summary>
    Private listOfMikrotriangleForMikotomi As New List(Of mikTriangle)
    ''' <summary>
    ''' Result list of the draw button, cleared on each draw click, filled either by
    ''' calculateDiatomesMikotomis or from the typed point numbers, and then passed to the axis
    ''' labelling and the table drawing.
    ''' </summary>
    Private listOfMikotomiDistwAkron As New List(Of mikPoint)


    ''' <summary>
    ''' Name prefix passed to calculateDiatomesMikotomis; starts as "A" and follows
    ''' TBOnomasiaDiatomon whenever its text changes.
    ''' </summary>
    Private onomasiaDiatwmis As String


    ''' <summary>
    ''' Starting number for the section numbering; starts at 1 and follows NudArithmosEkinisDiatomon
    ''' whenever its value changes.
    ''' </summary>
    Private arxikoPior_ekinisis_aridmisis_disomn As Integer
    ''' <summary>
    ''' Prepares the UI thread's culture and the form position, and creates the temporary folder
    ''' that the later handlers write into.
    ''' </summary>
    Private Sub Form_mikotomi_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'To set the decimal separator to '.'
        Dim customCulture As CultureInfo = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        ' With an empty group separator and "." as decimal separator, 1234.5 is formatted on this
        ' thread as "1234.5" instead of using the system's regional form.
        customCulture.NumberFormat.NumberGroupSeparator = ""
        customCulture.NumberFormat.NumberDecimalSeparator = "."

        Thread.CurrentThread.CurrentCulture = customCulture
        Thread.CurrentThread.CurrentUICulture = customCulture


        Dim no_problem As Boolean
        Dim formStartPosition As Point


        Try
            ' The returned flag decides whether the computed point is used; if it is False or the
            ' call throws, the form keeps its designer start position.
            no_problem = Class_Varius.calculateStartPosisionOfTheForm2(Me, formStartPosition)

            If no_problem = True Then
                Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
                Me.Location = formStartPosition
            End If


        Catch ex As Exception


        End Try

        ' The handlers write their temporary files to TempOBJECTs under the user's application data.
        IO.Directory.CreateDirectory(IO.Path.Combine(System.Windows.Forms.Application.UserAppDataPath, "TempOBJECTs"))

        '---------------------- CB_klimaka 
        CB_klimaka.Text = "1"

        '--------------
        onomasiaDiatwmis = "A"
        ' These defaults are used until the user edits the prefix text box or the start number
        ' control; the preview label is not filled until one of those handlers runs.
        arxikoPior_ekinisis_aridmisis_disomn = 1


    End Sub

    ''' <summary>
    ''' Hides the form while the user picks in CAD and shows it again on every exit path, whether it
    ''' succeeds or fails.
    ''' </summary>
    Private Sub Btn_selectMikotomiLine_Click(sender As Object, e As EventArgs) Handles Btn_selectMikotomiLine.Click

        ' Emptied before connecting, so any failure below leaves no stale line, and the draw
        ' button then reports it as missing.
        mikPoints_OF_Grammi.Clear()
        Hide()

        'first of all check for the CAD software on the system
        Dim excecute_without_error As Boolean = ModuleGuiForms.cadCommands.connect2Cad()
        If excecute_without_error = False Then
            ModuleGuiForms.ShowMessage(ModuleGuiForms.NoCadConnectionMessage, "")
            Show()
            Exit Sub
        End If


        Dim returnCadCommand As Integer
        Dim paramsToCadCommand As New List(Of Double)
        ' The call fills paramsToCadCommand as a flat x, y, x, y sequence; a return of 3 ends the
        ' pick silently, 2 reports that no points were found, and any other value continues.
        returnCadCommand = ModuleGuiForms.cadCommands.GetLineCoordinates3(paramsToCadCommand)
        ' The CAD refresh runs before the return code is checked, so it happens on every outcome.
        ModuleGuiForms.cadCommands.myCadUpdate()

        If returnCadCommand = 3 Then
            Show()
            Exit Sub
        End If

        If returnCadCommand = 2 Then
            ModuleGuiForms.ShowMessage("Δεν Εντοπίστηκαν Σημεία !!!", "")
            Show()
            Exit Sub
        End If


        'the points are inside : paramsToCadCommand
        'So create a list of MikroPoints
        Try
            ' Cleared again so the list holds only the pairs read in this pass.
            mikPoints_OF_Grammi.Clear()
            Dim index As Integer
            ' Steps by 2 to pair neighbours: [10, 20, 30, 40] gives (10, 20) and (30, 40); with an
            ' odd count, index + 1 runs past the end and the Catch below reports it.
            For index = 0 To paramsToCadCommand.Count - 1 Step 2

                Dim pickedPoint As New mikPoint
                With pickedPoint
                    .x = paramsToCadCommand(index)
                    .y = paramsToCadCommand(index + 1)
                    .hasZ = False
                End With
                mikPoints_OF_Grammi.Add(pickedPoint)
            Next


        Catch ex As Exception
            ModuleGuiForms.ShowMessage("Πρόβλημα !!!", "")
            Show()
            Exit Sub
        End Try

        Show()
    End Sub

    ''' <summary>
    ''' Handled for Button1; reads the 3D faces of a chosen DXF into the triangle list and shows the
    ''' file name in TBepifaneia.
    ''' </summary>
    Private Sub BtnImportPoinoEpifaneia_Click(sender As Object, e As EventArgs) Handles Button1.Click

        listOfMikrotriangleForMikotomi.Clear()

        OpenFileDialog1.Title = "Εισαγωγή Αρχείου Dxf Τριγωνικής Επιφάνειας"
        ' Resetting the name first makes a cancelled dialog leave it empty, which the check below
        ' treats as "no file chosen".
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "Dxf files (*.dxf)|*.dxf"

        OpenFileDialog1.ShowDialog(Me)


        Dim dxfFilePath As String

        Try

            If OpenFileDialog1.FileName = "" Then Exit Sub
            dxfFilePath = OpenFileDialog1.FileName
            If System.IO.File.Exists(dxfFilePath) = False Then Exit Sub

        Catch ex As Exception
            Exit Sub
        End Try

        Dim no_problem As Boolean
        ' Fills listOfMikrotriangleForMikotomi in place; on a False result the text box keeps its
        ' previous name.
        no_problem = Class_DxfToCad.DxfSurfaceFrom3dFacesTolistOfMikTriangle(listOfMikrotriangleForMikotomi, dxfFilePath)
        If no_problem = False Then
            ModuleGuiForms.ShowMessage("Πρόβλημα !!!", "")

            Exit Sub

        End If

        '------------------------------------------------------
        'Put the name of the surface into TBepifaneia.Text
        '--------------------------

        Dim onoma() = dxfFilePath.Split("\"c)
        ' The last backslash-separated part is the bare file name, e.g. "folder\surf.dxf" gives
        ' "surf.dxf".
        TBepifaneia.Text = onoma(UBound(onoma))

    End Sub


    '--------------------------------------------
    Private Sub BtnSxediasiMikotomis_Click(sender As Object, e As EventArgs) Handles BtnSxediasiMikotomis.Click
        ' The same "." decimal and empty grouping as in Load are set again on the current thread
        ' before the drawing steps run.
        Dim customCulture As CultureInfo = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        customCulture.NumberFormat.NumberGroupSeparator = ""


        customCulture.NumberFormat.NumberDecimalSeparator = "."

        Thread.CurrentThread.CurrentCulture = customCulture
        Thread.CurrentThread.CurrentUICulture = customCulture

        Dim no_problem As Boolean

        ' The form is hidden for the whole CAD work; after success it is closed at the end rather
        ' than shown again.
        Hide()

        no_problem = ModuleGuiForms.cadCommands.connect2Cad()
        If no_problem = False Then
            ModuleGuiForms.ShowMessage(ModuleGuiForms.NoCadConnectionMessage, "")
            Show()

            Exit Sub
        End If


        '----------------------

        listOfMikotomiDistwAkron.Clear()

        ' Unchecked means surface mode: the sections come from the picked line and the imported
        ' triangles; checked means the points are taken from numbered DXF entities further down.
        If CbMikotomiFromPoints.Checked = False Then


            If mikPoints_OF_Grammi.Count = 0 Then
                ModuleGuiForms.ShowMessage("Μη διαθέσιμη μικοτομή !!!", "")
                Show()
                Exit Sub
            End If
            If listOfMikrotriangleForMikotomi.Count = 0 Then
                ModuleGuiForms.ShowMessage("Μη διαθέσιμες Τριγωνικές Επιφάνειες !!!", "")
                Show()
                Exit Sub
            End If


            ' The radio buttons are tested in order; when none of the first four is checked, the
            ' last section type is used.
            Dim diatomiType_int As diatomiType
            'Check the diatomiType
            If RbEpilegmenoMikos.Checked = True Then
                diatomiType_int = diatomiType.anaEpilegmenoMikos

            ElseIf RbKorifesAksona.Checked = True Then
                diatomiType_int = diatomiType.stisKorifesTouAksonaMikotomis

            ElseIf Rb_EpilegmenoMikos_KorifesAksona.Checked = True Then
                diatomiType_int = diatomiType.anaEpilegmenoMikos_and_stisKorifesTouAksonaMikotomis
            ElseIf RbSimiaTomisMeEpifaneia.Checked = True Then
                diatomiType_int = diatomiType.staSimiaTomisMeEpifaneia
            Else
                diatomiType_int = diatomiType.staSimiaTomisMeEpifaneia_and_stisKorifesTouAksonaMikotomis
            End If


            ' Fills listOfMikotomiDistwAkron from the line and the surface, using the name prefix,
            ' the starting number and the spacing from NudApostasiDiatomon.
            no_problem = Class_Mikotomi.calculateDiatomesMikotomis(listOfMikotomiDistwAkron,
                                                                  mikPoints_OF_Grammi,
                                                                  listOfMikrotriangleForMikotomi,
                                                                  diatomiType_int, onomasiaDiatwmis, arxikoPior_ekinisis_aridmisis_disomn,
                                            Convert.ToDouble(NudApostasiDiatomon.Value))

            If no_problem = False Then
                ModuleGuiForms.ShowMessage("Πρόβαλμα !!!", "")
                Show()
                Exit Sub
            End If


            'Draw the numbering of the sections on the axis
            If CbAnagrafiArithmisis.Checked = True Then
                Dim filePath As String
                filePath = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()
                ' The second text height is a quarter of the first, e.g. 2.0 gives 0.5.
                no_problem = Class_DxfToCad.DrawDiatomesStonAksonaTisMikotomis(filePath, listOfMikotomiDistwAkron, Convert.ToDouble(NudTextHeightAkosnas.Value), Convert.ToDouble(NudTextHeightAkosnas.Value / 4), "Segoe UI", CbAnagrafiIpsometrou.Checked, RbAnagrafiArithmisisLorlefenPoint.Checked)

                If no_problem = False Then
                    ModuleGuiForms.ShowMessage("Πρόβαλμα !!!", "")
                    Exit Sub
                End If


                ' Pauses for the configured number of milliseconds between writing the file and
                ' asking CAD to load it.
                Thread.Sleep(My.Settings.time_wait_order_execute_value_2)
                Try
                    ModuleGuiForms.cadCommands.LoadDxfTodWG_File(filePath)
                Catch ex As Exception
                    ModuleGuiForms.ShowMessage("Πρόβλημα !!!", "")
                    Exit Sub

                End Try


            End If

        End If


        '-----------------------

        '----------------------------------
        'Profile based on the entered points
        '-------------------------------------
        'Now try to read the entities of points
        'coordinates and numbering of the points together with a string
        '---------------------------
        If CbMikotomiFromPoints.Checked = True Then

            ' Only the point and line lists are merged below into the lookup used for the typed
            ' numbers.
            Dim listOfPointOfFile, listOfLineOfFile, listOfPoliLineOfFile As New List(Of Class_DxfToCad.dxfLorlefenPoint)


            Dim dxfListOfPoints As New List(Of mikPoint)
            '----------------
            Dim folder, filename As String
            folder = System.Windows.Forms.Application.UserAppDataPath
            ' The file name comes back through the argument, built from the current time so that
            ' each run writes a new file.
            ModuleGuiForms.Current_time_Without_space_char(filename)

            Dim txtFilepath As String
            ' Must match the TempOBJECTs folder created in Load.
            txtFilepath = folder + "\TempOBJECTs\" + filename + ".dxf"
            '----- This is important
            Try
                ' The CAD run must produce this dxf file before GetPointsFromDxf reads it. The
                ' configured pause separates the two steps.
                ModuleGuiForms.cadCommands.exportDwgToDxf(txtFilepath)
            Catch ex As Exception

                ModuleGuiForms.ShowMessage("Δεν δημιουργήθηκε το συγκεκριμένο αρχείο.", "")
                Exit Sub

            End Try

            ' Gives CAD the configured time to finish writing the export before it is read.
            Thread.Sleep(My.Settings.time_wait_order_execute_value_2)


            Try

                ' A read failure is ignored here; the lists then stay empty and the first typed
                ' number is reported as not found.
                Class_DxfToCad.GetPointsFromDxf(txtFilepath, listOfPoliLineOfFile, listOfPointOfFile, listOfLineOfFile)

            Catch ex As Exception

            End Try

            'join the lists
            For Each dg As Class_DxfToCad.dxfLorlefenPoint In listOfLineOfFile
                listOfPointOfFile.Add(dg)
            Next

            ' A list of point , with coordinates - x y z and Name/Number


            '----------------------------
            'First :  Create The mikPoinst From The String List of Points
            '-------------------------------------
            Dim listOfPointsInString() As String
            ' TbPointsForMikotomi holds comma-separated tokens, each a single point number or a
            ' range "a-b"; "2, 5-4, 10" adds 2, then 4 and 5, then 10, in that order.
            listOfPointsInString = TbPointsForMikotomi.Text.Split(","c)
            Dim i1 As Integer
            For i1 = 0 To UBound(listOfPointsInString)

                Dim ki As String = listOfPointsInString(i1)

                If ki.Contains("-") = False Then
                    'Creates the list of mikPoint
                    Dim countItems As Integer
                    ' A number must match exactly one entity; no match or a duplicate stops the
                    ' whole run with a message.
                    countItems = Class_DxfToCad.checkIfPointByNumberExistToListOfDxfPoints(ki, listOfPointOfFile)
                    If countItems = 0 Then
                        ModuleGuiForms.ShowMessage("Το ακόλουθο σημείο :" & ki, "")
                        Exit Sub
                    ElseIf countItems > 1 Then
                        ModuleGuiForms.ShowMessage("Το ακόλουθο σημείο :" & ki & "   υπάρχει " & CStr(countItems) & "   φορές.", "")
                        Exit Sub
                    End If
                    Dim numberedPoint As New mikPoint
                    numberedPoint = Class_DxfToCad.getMikPointBynumberFromListOfDxfPoints(ki, listOfPointOfFile)
                    listOfMikotomiDistwAkron.Add(numberedPoint)


                End If
                ' Only the first two parts of a split token are used, so "3-6-9" acts as 3 to 6;
                ' an empty side such as "-5" fails CInt and shows the syntax hint.
                If ki.Contains("-") Then
                    Dim a1() As String = ki.Split("-"c)

                    Dim m1, m2 As Integer
                    Try
                        m1 = CInt(a1(0))
                        m2 = CInt(a1(1))
                    Catch ex As Exception
                        ModuleGuiForms.ShowMessage("Καθόλα σωστό τρόπο σημειώσεις τα σημεία -- Π.χ 2, 5-4 , 10", "Λάθος Σύνταξη Σημείων")
                        Exit Sub
                    End Try
                    Dim rangeEnds As New List(Of Integer)
                    rangeEnds.Add(m1)
                    rangeEnds.Add(m2)
                    ' Sorting lets a descending range like "5-4" still run upward, so its points
                    ' are added in ascending order.
                    rangeEnds.Sort()

                    Dim rangeStart, rangeEnd, pointNumber As Integer
                    rangeStart = rangeEnds(0)
                    rangeEnd = rangeEnds(1)

                    For pointNumber = rangeStart To rangeEnd

                        Dim countItems As Integer
                        countItems = Class_DxfToCad.checkIfPointByNumberExistToListOfDxfPoints(CStr(pointNumber), listOfPointOfFile)

                        If countItems = 0 Then
                            ModuleGuiForms.ShowMessage("Το ακόλουθο σημείο :" & CStr(pointNumber), "")
                            Exit Sub
                        ElseIf countItems > 1 Then
                            ModuleGuiForms.ShowMessage("Το ακόλουθο σημείο :" & CStr(pointNumber) & "   υπάρχει " & CStr(countItems) & "   φορές.", "")
                            Exit Sub
                        End If
                        Dim numberedPoint As New mikPoint
                        numberedPoint = Class_DxfToCad.getMikPointBynumberFromListOfDxfPoints(CStr(pointNumber), listOfPointOfFile)
                        listOfMikotomiDistwAkron.Add(numberedPoint)
                    Next

                End If


            Next


            '----------------
            'there must be at least 2 points
            If listOfMikotomiDistwAkron.Count = 0 Then
                ModuleGuiForms.ShowMessage("Δεν βρέθηκαν σημεία.", "")
                Exit Sub
            End If

            '----------------
            'there must be at least 2 points
            If listOfMikotomiDistwAkron.Count = 1 Then
                ModuleGuiForms.ShowMessage("Να βρεθούν 2 και παραπάνω σημεία.", "")
                Exit Sub
            End If


            '-------------------
            'Find the distance between the points
            '--------------
            Dim distance1 As Double
            ' distance1 starts at 0 and index 0 is not rewritten, so the running distance is
            ' stored from the second point on; legs of 3 and 4 give 3 and 7.
            Dim hk As Integer
            For hk = 1 To listOfMikotomiDistwAkron.Count - 1

                distance1 = distance1 + mathMikotomi.dist2points(listOfMikotomiDistwAkron(hk), listOfMikotomiDistwAkron(hk - 1), -1)

                ' A new point is built and stored back, carrying only aa, x, y, z and the running
                ' distance; any other fields of the original point are not copied.
                Dim measuredPoint As New mikPoint
                measuredPoint.aa = listOfMikotomiDistwAkron(hk).aa
                measuredPoint.x = listOfMikotomiDistwAkron(hk).x
                measuredPoint.y = listOfMikotomiDistwAkron(hk).y
                measuredPoint.z = listOfMikotomiDistwAkron(hk).z
                measuredPoint.apostasiApoArxiAksona = distance1
                'replace the item
                listOfMikotomiDistwAkron(hk) = measuredPoint
            Next


            ' Only available in points mode (see CbMikotomiFromPoints_CheckedChanged); writes the
            ' points as one polyline script and loads it into CAD.
            If CbDrawLineBetweenPoints.Checked = True Then
                'draw one polyline with these points
                folder = System.Windows.Forms.Application.UserAppDataPath
                ModuleGuiForms.Current_time_Without_space_char(filename)
                Dim PolylineFilePath As String

                PolylineFilePath = folder + "\TempOBJECTs\" + filename + ".scr"

                no_problem = Class_DxfToCad.DrawPolylineFromMikPoints(PolylineFilePath, listOfMikotomiDistwAkron)
                If no_problem = False Then
                    ModuleGuiForms.ShowMessage("Πρόβλημα !!!", "")
                    Exit Sub

                End If

                Thread.Sleep(My.Settings.time_wait_order_execute_value_2)

                Try
                    ModuleGuiForms.cadCommands.LoadDxfTodWG_File(PolylineFilePath)

                Catch ex As Exception
                    ModuleGuiForms.ShowMessage("Πρόβλημα !!!", "")
                    Exit Sub

                End Try

            End If

        End If

        '----------------------
        'An array of 2 values: insertion point of the table
        Dim temp_ara As Double()
        ' From here on both modes share the same steps: pick an insertion point, write the table
        ' file, and load it.
        Dim folder2, filename2 As String
        folder2 = System.Windows.Forms.Application.UserAppDataPath
        ModuleGuiForms.Current_time_Without_space_char(filename2)
        Dim DynamicBlockfilePath As String

        DynamicBlockfilePath = folder2 + "\TempOBJECTs\" + filename2 + ".scr"

        Try
            ' The result is read as a two-element array, [0] x and [1] y; if the pick throws, the
            ' handler ends without a message.
            temp_ara = CType(ModuleGuiForms.cadCommands.GetPoint("CreateBlock_PinakaMikotomis"), Double())
        Catch ex As Exception
            Exit Sub
        End Try

        ModuleGuiForms.cadCommands.myCadUpdate()


        'Draw PinakaMikotomis
        '-------------------------------------------------
        Dim draw_ok As Boolean
        ' CB_klimaka's text must convert to an Integer for the scale; NudOrizon is truncated to an
        ' Integer the same way.
        draw_ok = Class_DxfToCad.DrawPinakaMikotomisFromListOfMikPoints(DynamicBlockfilePath, temp_ara(0), temp_ara(1), listOfMikotomiDistwAkron, "Segoe UI", CDbl(NudTextHeightMikotomi.Value), CInt(NudOrizon.Value), CType(CB_klimaka.Text, Integer))

        If draw_ok = False Then
            ModuleGuiForms.ShowMessage("Πρόβαλμα!!!", "")
            Exit Sub
        End If

        ' The same configured pause before loading the table file into CAD.
        Thread.Sleep(My.Settings.time_wait_order_execute_value_2)



        Try
            ModuleGuiForms.cadCommands.LoadDxfTodWG_File(DynamicBlockfilePath)
        Catch ex As Exception
            ModuleGuiForms.ShowMessage("Πρόβαλμα!!!", "")
            Exit Sub
        End Try

        '----------------------------------

        ModuleGuiForms.ShowMessage("Επιτυχής Διενέργεια Μικοτομής !!!", "")
        ' The form closes only after the table has loaded; the early exits above leave it as it
        ' was at that point.
        Close()
    End Sub

    ''' <summary>
    ''' The elevation option depends on the numbering option; unchecking numbering also clears the
    ''' elevation option so that a stale True is never passed on.
    ''' </summary>
    Private Sub CbAnagrafiArithmisis_CheckedChanged(sender As Object, e As EventArgs) Handles CbAnagrafiArithmisis.CheckedChanged
        If CbAnagrafiArithmisis.Checked = True Then
            CbAnagrafiIpsometrou.Enabled = True
        Else
            CbAnagrafiIpsometrou.Checked = False
            CbAnagrafiIpsometrou.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Points mode disables the axis, section, surface and labelling groups and makes the point
    ''' list editable; leaving it restores the surface-mode controls.
    ''' </summary>
    Private Sub CbMikotomiFromPoints_CheckedChanged(sender As Object, e As EventArgs) Handles CbMikotomiFromPoints.CheckedChanged
        If CbMikotomiFromPoints.Checked = True Then
            GbAksonasMikotomis.Enabled = False
            GbDiatomes.Enabled = False
            GbEpilogiEpifaneias.Enabled = False
            TbPointsForMikotomi.ReadOnly = False
            CbDrawLineBetweenPoints.Enabled = True
            GbAnagrfi.Enabled = False
        Else
            GbAksonasMikotomis.Enabled = True
            GbDiatomes.Enabled = True
            GbEpilogiEpifaneias.Enabled = True
            TbPointsForMikotomi.ReadOnly = True
            CbDrawLineBetweenPoints.Enabled = False
            GbAnagrfi.Enabled = True
        End If
    End Sub


    ''' <summary>
    ''' Stores the prefix and previews the names; prefix "A" with start 1 shows "A1, A2, A3.....".
    ''' </summary>
    Private Sub TBOnomasiaDiatomon_TextChanged(sender As Object, e As EventArgs) Handles TBOnomasiaDiatomon.TextChanged
        onomasiaDiatwmis = TBOnomasiaDiatomon.Text

        Label5.Text = TBOnomasiaDiatomon.Text & CStr(NudArithmosEkinisDiatomon.Value) & ", " & TBOnomasiaDiatomon.Text & CStr(NudArithmosEkinisDiatomon.Value + 1) & ", " & TBOnomasiaDiatomon.Text & CStr(NudArithmosEkinisDiatomon.Value + 2) & "....."
    End Sub

    Private Sub NudArithmosEkinisDiatomon_ValueChanged(sender As Object, e As EventArgs) Handles NudArithmosEkinisDiatomon.ValueChanged

        ' Keeps the stored starting number equal to the control; the preview is rebuilt the same
        ' way as in the prefix handler.
        arxikoPior_ekinisis_aridmisis_disomn = Convert.ToInt32(NudArithmosEkinisDiatomon.Value)
        Label5.Text = TBOnomasiaDiatomon.Text & CStr(NudArithmosEkinisDiatomon.Value) & ", " & TBOnomasiaDiatomon.Text & CStr(NudArithmosEkinisDiatomon.Value + 1) & ", " & TBOnomasiaDiatomon.Text & CStr(NudArithmosEkinisDiatomon.Value + 2) & "....."
    End Sub

    Private Sub RbSimiaTomisMeEpifaneia_CheckedChanged(sender As Object, e As EventArgs) Handles RbSimiaTomisMeEpifaneia.CheckedChanged


    End Sub
End Class
