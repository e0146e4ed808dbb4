' Turns a polyline picked in the CAD drawing into consecutively numbered points. The click handler
' reads the polyline's flat coordinate list, pairs it into x/y points numbered from the
' start-number control, writes them to a DXF file in the documents folder and loads that file into
' the drawing. On load, the form exports the current drawing to DXF, reads its existing points
' back and sets the start number one past the highest found, so new points continue the numbering.
' Both paths call connect2Cad before any other CAD command.
Imports System.Globalization
Imports System.Threading

Public Class Form_CreatePointsFromPolyline
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Hidden so the user can pick the polyline in the CAD window; it is shown again when the
        ' connection fails, when the pick ends with result 2 or 3, when the points cannot be
        ' written or inserted, and after a completed run.
        Me.Hide()

        Dim response As Boolean
        Dim my_catch_result As Integer

        response = cadCommands.connect2Cad()
        If Not response Then
            ShowMessage(const_err_connection_refusedOrError, "")
            Me.Show()
            Return
        End If

        Dim my_points_catch_list As New List(Of Double)

        Dim my_points_dxf_list As New List(Of Class_DxfToCad.dxfLorlefenPoint)

        Threading.Thread.Sleep(const_delay_light)
        my_catch_result = cadCommands.GetLineCoordinates3(my_points_catch_list)

        Threading.Thread.Sleep(const_delay_light)
        ' Only results 2 and 3 stop here; any other result goes on, and an empty list then simply
        ' yields no points.
        Select Case my_catch_result
            Case 2
                ShowMessage(const_utenteDiagnosis_PolylineNotSelected, "")
                Me.Show()
                Exit Sub
            Case 3
                Me.Show()
                Exit Sub
        End Select

        Dim my_start_number As Integer
        my_start_number = NUDStartNumber.Value

        ' Values arrive as x,y pairs, so the loop steps by 2 and ignores a trailing unpaired
        ' value; six values with start number 5 give points 5, 6 and 7.
        For i = 0 To (my_points_catch_list.Count - 2) Step 2

            Dim my_dxfLorlefenPoint As New Class_DxfToCad.dxfLorlefenPoint

            my_dxfLorlefenPoint.x = my_points_catch_list.Item(i)
            my_dxfLorlefenPoint.y = my_points_catch_list.Item(i + 1)
            my_dxfLorlefenPoint.aa = my_start_number
            my_start_number = my_start_number + 1
            my_points_dxf_list.Add(my_dxfLorlefenPoint)
        Next

        Dim my_dxf_file_path As String
        my_dxf_file_path = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()

        response = Class_DxfToCad.ImportLorlefenPointsBlockToCad(my_points_dxf_list, NUDTextHeight.Value, True, False, my_dxf_file_path)
        If Not response Then
            ShowMessage(const_err_file_internal, "")
            Me.Show()
            Return
        End If

        ' The configured wait runs between writing the DXF and asking the CAD program to load it.
        Call Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)

        ' A load failure is reported as an internal file error, and the form is shown again.
        Try

            cadCommands.LoadDxfTodWG_File(my_dxf_file_path)

        Catch ex As Exception

            ShowMessage(const_err_file_internal, "")
            Me.Show()
            Exit Sub
        End Try

        ShowMessage(const_user_message_completed_without_error, "")

        Me.Show()
    End Sub

    Private Sub Form_CreatePointsFromPolyline_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim MyNewCulture As System.Globalization.CultureInfo
        ' The culture is cloned before the separators are changed, then set on the UI thread so
        ' numbers read and shown here use a comma decimal.
        MyNewCulture = CType(System.Globalization.CultureInfo.CurrentCulture.Clone(), System.Globalization.CultureInfo)
        MyNewCulture.NumberFormat.NumberGroupSeparator = "."
        MyNewCulture.NumberFormat.NumberDecimalSeparator = ","

        System.Threading.Thread.CurrentThread.CurrentCulture = MyNewCulture
        System.Threading.Thread.CurrentThread.CurrentUICulture = MyNewCulture

        ' Any error here leaves the start number at its current value.
        Try
            Dim response As Boolean

            response = cadCommands.connect2Cad()

            Dim my_Points_dxf_list As New List(Of Class_DxfToCad.dxfLorlefenPoint)
            Dim my_polylines_dxf_list As New List(Of Class_DxfToCad.dxfLorlefenPoint)
            Dim my_attributes_dxf_list As New List(Of Class_DxfToCad.dxfLorlefenPoint)


            Dim my_dxf_file_path As String

            my_dxf_file_path = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()

            ' Export errors are ignored; the read below then finds no points.
            Try

                Call cadCommands.exportDwgToDxf(my_dxf_file_path)
            Catch ex As Exception

            End Try

            Call Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)

            Try

                Class_DxfToCad.GetPointsFromDxf(my_dxf_file_path, my_attributes_dxf_list, my_Points_dxf_list, my_polylines_dxf_list)
            Catch ex As Exception

            End Try

            ' With no points found, the start number keeps its current value.
            If my_Points_dxf_list.Count = 0 Then Exit Sub

            ' The maximum starts at 0, so points 1, 4 and 2 give a start number of 5, and
            ' non-positive numbers give 1.
            Dim myMaxAA As Double = 0
            For Each dxfPoint As Class_DxfToCad.dxfLorlefenPoint In my_Points_dxf_list
                If myMaxAA < dxfPoint.aa Then
                    myMaxAA = dxfPoint.aa
                End If
            Next

            NUDStartNumber.Value = CInt(myMaxAA + 1)

        Catch ex As Exception

        End Try
    End Sub
End Class
