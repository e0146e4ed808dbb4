' Reads polygons from a shapefile, turns each polygon part into a labelled list of vertices, and
' writes them to a DXF file. The DXF goes either to a path the user picks or to a generated path
' that is then loaded into a connected CAD session. Btn_SelectFile_Click fills the shared state:
' it clears the lists and calls ReadShapeFile, which builds polygona_Dasikou_xarti_list and flat
' lists of every x and y coordinate. Both export buttons stop when the polygon list is empty, and
' the import button uses the coordinate lists to zoom to the data's extent. Most handlers set a
' dot as the decimal separator on the current thread's culture.
Imports System.Globalization

Public Class Form_ImportShpFileDasikouxarti

    Dim comand As String = "Εισαγωγή shapefile δασικού χάρτη"
    ''' <summary>
    ''' Holds one entry per polygon part. ReadShapeFile fills it, and both export handlers pass it
    ''' whole to DrawPolygonaDasikonXarton.
    ''' </summary>
    Dim polygona_Dasikou_xarti_list As New List(Of lorlefen.Class_DxfToCad.polygono_dasikou_Xarti)
    ''' <summary>
    ''' Collects the x and y coordinates of every vertex of every polygon, used only for the zoom
    ''' window. The import handler sorts them in place, so after that they no longer follow vertex
    ''' order.
    ''' </summary>
    Dim list_with_x_values As New List(Of Double)
    Dim list_with_y_values As New List(Of Double)

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Form_ImportShpFileDasikouxarti_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Works on a clone of the current culture, so only this thread's settings change. Numbers
        ' formatted or parsed on this thread then use "." for decimals and "," for grouping.
        Dim culture2 As CultureInfo = CultureInfo.CurrentCulture.Clone()
        culture2.NumberFormat.NumberGroupSeparator = ","
        culture2.NumberFormat.NumberDecimalSeparator = "."
        Threading.Thread.CurrentThread.CurrentCulture = culture2
        Threading.Thread.CurrentThread.CurrentUICulture = culture2

        Dim result_p As System.Drawing.Point
        Try
            ' When a start position is computed, the form is placed there by hand. If the call
            ' fails or returns False, the default position stays.
            Dim result As Boolean = lorlefen.Class_Varius.calculateStartPosisionOfTheForm2(Me, result_p)
            If result = True Then
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = result_p
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Btn_SelectFile_Click(sender As Object, e As EventArgs) Handles Btn_SelectFile.Click

        Dim culture2 As CultureInfo = CultureInfo.CurrentCulture.Clone()
        culture2.NumberFormat.NumberGroupSeparator = ","
        culture2.NumberFormat.NumberDecimalSeparator = "."
        Threading.Thread.CurrentThread.CurrentCulture = culture2
        Threading.Thread.CurrentThread.CurrentUICulture = culture2

        Try

            OpenFileDialog1.Title = "Επιλέξτε αρχείο" 'titlos parathirou.
            OpenFileDialog1.FileName = "" 'arxiki timi diadromis tou arxeiou (keni)
            OpenFileDialog1.Filter = "Απλά αρχεία (Shapefile) (*.shp)|*.shp"
            Dim resulta2 As DialogResult = OpenFileDialog1.ShowDialog(Me)

            ' A cancelled dialog is detected through the FileName that was reset to "" above, not
            ' through the DialogResult. On cancel, any previously loaded data is kept.
            If OpenFileDialog1.FileName = "" Then
                Exit Sub
            End If

            ' Resets all shared state before reading, so a new file replaces the previous one
            ' instead of adding to it.
            polygona_Dasikou_xarti_list.Clear()
            Tbox_results.Clear()
            list_with_x_values.Clear()
            list_with_y_values.Clear()
            Tb_SelectedfilePath.Text = OpenFileDialog1.FileName
            Dim shapefilePath As String = OpenFileDialog1.FileName


            '---*
            ReadShapeFile(shapefilePath)

            If polygona_Dasikou_xarti_list.Count = 0 Then
                Tbox_results.AppendText("Το αρχείο δεν περιέχει κάποιο πολύγωνο" & Environment.NewLine)
                Exit Sub
            End If

            ' Takes the last backslash-separated segment as the file name, so "C:\maps\area.shp"
            ' becomes "area.shp".
            Dim path_parts As String() = shapefilePath.Split(New String() {"\"}, StringSplitOptions.None)
            Dim onoma_arxeiou As String = path_parts(UBound(path_parts))
            Tbox_results.AppendText("Αρχείο: " & onoma_arxeiou & Environment.NewLine)
            Tbox_results.AppendText("Πλήθος πολυγώνων: " & polygona_Dasikou_xarti_list.Count & Environment.NewLine)


            Tbox_results.AppendText(Environment.NewLine)

            Tbox_results.AppendText("Επιλέξτε Εξαγωγή σε .dxf για να δημιουργήσετε το sldr και να το εισάγετε  στο cad." & Environment.NewLine)


        Catch ex As Exception
            ' Any exception while reading ends here. The lists keep whatever was read before the
            ' exception.
            ShowMessage("Σφάλμα στο alc_polyline_xarti.txt ", "")
        End Try


    End Sub

    ''' <summary>
    ''' Adds one polygon for every part of every record. A record's first part gets that record's
    ''' label, and each later part gets a fixed inner-ring label. Every vertex is also appended to
    ''' the flat coordinate lists.
    ''' </summary>
    Sub ReadShapeFile(ByVal shapeFilePath As String)

        ' Load the Shapefile
        Dim shapefile As New EGIS.ShapeFileLib.ShapeFile
        shapefile.LoadFromFile(shapeFilePath)

        For i As Integer = 0 To shapefile.RecordCount - 1

            Dim att_values() As String
            Dim str_xaraktirismos_dasikou_xarti As String

            Try
                att_values = shapefile.GetAttributeFieldValues(i)
                ' The label is the record's third attribute field. If the attributes can't be read
                ' or there are fewer than three fields, the label is empty.
                str_xaraktirismos_dasikou_xarti = att_values(2)
            Catch ex As Exception
                str_xaraktirismos_dasikou_xarti = ""
            End Try


            ' j walks the parts of record i, and each part becomes its own polygon.
            For j As Integer = 0 To shapefile.GetShapeData(i).Count - 1

                'to polygono einai apla ena shape 
                If shapefile.ShapeType <> EGIS.ShapeFileLib.ShapeType.Polygon Then
                    Continue For
                End If

                '-----------geniko polygono-------
                Dim points_list_Dasikou_xartou As EGIS.ShapeFileLib.PointD()
                Dim dasikou_xartou_polygonon As lorlefen.Class_DxfToCad.polygono_dasikou_Xarti
                dasikou_xartou_polygonon = New lorlefen.Class_DxfToCad.polygono_dasikou_Xarti
                Dim egsa_vertexes_list As New List(Of lorlefen.Class_DxfToCad.EgsaPoint)

                ' Gets part j of record i as double-precision points.
                points_list_Dasikou_xartou = shapefile.GetShapeDataD(i)(j)
                '-----dasikou xartis 

                ' Loop through points list
                For Each shapePoint As EGIS.ShapeFileLib.PointD In points_list_Dasikou_xartou
                    Dim egsa_koryfi_polygonou As New Class_DxfToCad.EgsaPoint
                    egsa_koryfi_polygonou.x = shapePoint.X
                    egsa_koryfi_polygonou.y = shapePoint.Y

                    list_with_x_values.Add(shapePoint.X)
                    list_with_y_values.Add(shapePoint.Y)

                    egsa_vertexes_list.Add(egsa_koryfi_polygonou)
                Next


                dasikou_xartou_polygonon.vertices = egsa_vertexes_list

                '----xaraktirismos polygonou
                If j = 0 Then
                    dasikou_xartou_polygonon.xaraktirismosDasikouXarti = str_xaraktirismos_dasikou_xarti
                Else
                    dasikou_xartou_polygonon.xaraktirismosDasikouXarti = "Εσωτερικό πολυγώνου 1ου επιπέδου"
                End If

                '----------prosthiki pollaplon polygonon-------
                polygona_Dasikou_xarti_list.Add(dasikou_xartou_polygonon)

            Next


        Next
    End Sub

    Private Sub Btn_createDxf_Click(sender As Object, e As EventArgs) Handles Btn_createDxf.Click

        ' Stops when nothing was loaded, including when no file has been selected yet.
        If polygona_Dasikou_xarti_list.Count = 0 Then
            lorlefen.Class_Varius.lorlefen_message5(comand, "Το αρχείο που επιλέξατε δεν περιέχει πολύγωνο.", "")
            Exit Sub
        End If

        SaveFileDialog1.Title = "Δημιουργία αρχείου .dxf" 'titlos parathirou.
        SaveFileDialog1.FileName = "" 'arxiki timi diadromis tou arxeiou (keni)
        SaveFileDialog1.Filter = "Αρχεία σχεδίασης dxf (*.dxf)|*.dxf"
        Dim resulta2 As DialogResult = SaveFileDialog1.ShowDialog(Me)

        'epistrofi tou xristi pou den epileje arxeio 
        Dim filePath_gia_save As String
        ' A cancelled save dialog leaves FileName as the "" set above, and the handler returns
        ' without writing.
        If SaveFileDialog1.FileName <> "" Then
            filePath_gia_save = SaveFileDialog1.FileName
        Else
            Exit Sub
        End If

        ' A False result means the DXF couldn't be written. On success the form closes.
        Dim answer_grapse_sxediasi2 As Boolean = lorlefen.Class_DxfToCad.DrawPolygonaDasikonXarton(polygona_Dasikou_xarti_list, filePath_gia_save)

        If answer_grapse_sxediasi2 = False Then
            lorlefen.Class_Varius.lorlefen_message5(comand, "Πρόβλημα στη δημιουργία του .dxf αρχείου.", "")
            Exit Sub
        End If

        lorlefen.Class_Varius.lorlefen_message5(comand, "Το αρχείο δημιουργήθηκε επιτυχώς.", "")
        Me.Close()

    End Sub

    Private Sub Btn_importToCad_Click(sender As Object, e As EventArgs) Handles Btn_importToCad.Click

        Dim culture2 As CultureInfo = CultureInfo.CurrentCulture.Clone()
        culture2.NumberFormat.NumberGroupSeparator = ","
        culture2.NumberFormat.NumberDecimalSeparator = "."
        Threading.Thread.CurrentThread.CurrentCulture = culture2
        Threading.Thread.CurrentThread.CurrentUICulture = culture2

        Try

            If polygona_Dasikou_xarti_list.Count = 0 Then
                lorlefen.Class_Varius.lorlefen_message5(comand, "Το αρχείο που επιλέξατε δεν περιέχει πολύγωνο.", "")
                Exit Sub
            End If

            ' Instead of asking the user, builds a save path in the documents folder.
            Dim filePath_gia_save As String = lorlefen.Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()

            Dim answer_grapse_sxediasi2 As Boolean = lorlefen.Class_DxfToCad.DrawPolygonaDasikonXarton(polygona_Dasikou_xarti_list, filePath_gia_save)

            If answer_grapse_sxediasi2 = False Then
                lorlefen.Class_Varius.lorlefen_message5(comand, "Πρόβλημα στη δημιουργία του .dxf αρχείου.", "")
                Exit Sub
            End If


            '-----Import Dxf arxeiou --------
            Dim connected As Boolean = cadCommands.connect2Cad()

            ' Without a CAD connection the form is shown again and the handler returns. The DXF
            ' already written is left on disk.
            If connected = False Then
                ShowMessage(NoCadConnectionMessage, "")
                MyBase.Show()
                Exit Sub
            End If

            If CB_zommToPolygons.Checked = True Then

                ' After sorting, index 0 holds the minimum and the last index holds the maximum.
                ' The window is padded by 10 units on each side. For example, x values 350, 120
                ' and 410 give corners at x = 110 and x = 420.
                list_with_x_values.Sort()
                list_with_y_values.Sort()

                Dim point1(2), point2(2) As Double
                point1(0) = list_with_x_values(0) - 10
                point1(1) = list_with_y_values(0) - 10
                point1(2) = 0

                point2(0) = list_with_x_values(list_with_x_values.Count - 1) + 10
                point2(1) = list_with_y_values(list_with_y_values.Count - 1) + 10
                point2(2) = 0

                Try
                    ' Waits before and after the zoom so the CAD session can finish each command.
                    ' A zoom failure is ignored and the import goes on.
                    Threading.Thread.Sleep(timeWaitOrderExecute)
                    cadCommands.zoomWindow(point1, point2)
                    Threading.Thread.Sleep(timeWaitOrderExecute * 5)
                Catch ex As Exception

                End Try

            End If

            ' The wait before loading comes from the application settings.
            Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)

            Try
                ' A load failure reports an error and leaves the form open.
                cadCommands.LoadDxfTodWG_File(filePath_gia_save)
            Catch ex As Exception
                lorlefen.Class_Varius.lorlefen_message5(comand, "Πρόβλημα στην εισαγωγή του .dxf αρχείου στο Cad.", "")
                Exit Sub
            End Try


            Threading.Thread.Sleep(timeWaitOrderExecute)

            Try
                ' Centres the view after the load has already happened.
                cadCommands.command_zoom_center()
            Catch ex As Exception
                Me.Close()
            End Try

            lorlefen.Class_Varius.lorlefen_message5(comand, "Το sldr δημιουργήθηκε επιτυχώς.", "")
            Me.Close()

        Catch ex As Exception
            ' Catches any failure not handled above, such as a failed connection attempt or a
            ' failed save-path creation.
            lorlefen.Class_Varius.lorlefen_message5(comand, "Πρόβλημα στην εισαγωγή του .dxf αρχείου στο Cad.", "")
        End Try


    End Sub



End Class
