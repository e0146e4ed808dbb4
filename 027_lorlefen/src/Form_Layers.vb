''' <summary>
''' Shows the layers of the drawing open in the CAD application in a list box and lets the user make
''' one current or turn it on or off. Form_main supplies the CAD connection and its commands, the
''' message box and the isLorlefenOpen guard. On Shown and on Button1, the form reads the drawing
''' name and reloads the list. GetListOfLayers2 asks the CAD for the layer names and the active
''' layer, and InsertListOfLayersToListBox sorts and shows them. The drawingName and selectedLayer
''' fields carry state between these loads and the mouse and menu handlers.
''' </summary>
Public Class Form_Layers
    ''' <summary>
    ''' Filled by GetListOfLayers2, which replaces this field's list through its ByRef parameter
    ''' rather than refilling it.
    ''' </summary>
    Dim listOflayers As New List(Of String)
    ''' <summary>
    ''' Name of the CAD's active layer at the last load, or the layer last double-clicked; used to
    ''' preselect the list box row.
    ''' </summary>
    Dim selectedLayer As String

    ''' <summary>
    ''' Set only when the first load on Shown finishes without an exception.
    ''' </summary>
    Dim initsLayerCompleted As Boolean

    ''' <summary>
    ''' Drawing name from the last load, compared after a failed layer activation to tell whether
    ''' another drawing is now open.
    ''' </summary>
    Dim drawingName As String
    Public Sub GetListOfLayers(ByRef listOflayers As List(Of String))

        ' Nothing is cleared or exported unless Form_main reports the program as open.
        If Not Form_main.isLorlefenOpen Then Return
        listOflayers.Clear()

        Dim isOpen As Boolean = Form_main.cadCommands.connect2Cad()
        If Not isOpen Then
            Form_main.ShowMessage(Form_main.NoCadConnectionMessage, "")
            Show()
            Return
        End If

        Dim folderPath As String = Application.UserAppDataPath
        Dim fileName As String
        Form_main.Current_time_Without_space_char(fileName)

        ' The export goes into a tempdrawing folder under the per-user application data path.
        Dim dxfPath As String = folderPath & "\" & "tempdrawing" & "\" & fileName & ".dxf"


        Try
            Form_main.cadCommands.exportDwgToDxf(dxfPath)
        Catch e As Exception
            Form_main.ShowMessage(e.Message, "")
            Return
        End Try

        ' This waits for the DXF to be written. A failed save is reported, and the read is
        ' skipped.
        Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)
        Try
            ' Any read error is swallowed, so the caller gets an empty list, since it was cleared
            ' above.
            Class_DxfToCad.GetLayersListFromDxf(dxfPath, listOflayers)
        Catch e As Exception

        End Try


    End Sub

    Public Function GetDrawingName() As String



        ' Stays empty unless the CAD call fills it; an empty string also marks no connection or a
        ' failed call.
        Dim funk_drawing_name As String = ""

        Dim isOpen As Boolean = Form_main.cadCommands.connect2Cad()
        If Not isOpen Then
            Form_main.ShowMessage(Form_main.NoCadConnectionMessage, "")
            Show()
            Return ""
        End If

        Try

            Threading.Thread.Sleep(Form_main.timeWaitOrderExecute)
            Form_main.cadCommands.GetActiveDrawingName(funk_drawing_name)
        Catch e As Exception
            Return ""
        End Try

        Return funk_drawing_name
    End Function
    Public Sub GetListOfLayers2(ByRef listOflayers As List(Of String))

        If Not Form_main.isLorlefenOpen Then Return
        listOflayers.Clear()

        Dim isOpen As Boolean = Form_main.cadCommands.connect2Cad()
        If Not isOpen Then
            Form_main.ShowMessage(Form_main.NoCadConnectionMessage, "")
            Show()
            Return
        End If

        ' Each CAD request is preceded by the configured pause from Form_main.
        Threading.Thread.Sleep(Form_main.timeWaitOrderExecute)
        ' Because the parameter is ByRef, this assignment replaces the caller's variable, here the
        ' form's listOflayers field.
        listOflayers = Form_main.cadCommands.GetListOfAllLayersName()
        Threading.Thread.Sleep(Form_main.timeWaitOrderExecute)
        selectedLayer = Form_main.cadCommands.GetActiveLayerName()

    End Sub


    Public Sub InsertListOfLayersToListBox()
        GetListOfLayers2(listOflayers)
        LB_layers.Items.Clear()
        ' Default string order, so for example Layer10 sorts before Layer2.
        listOflayers.Sort()
        For Each i In listOflayers
            LB_layers.Items.Add(i)
        Next
        ' Highlights the row that matches the active layer read in GetListOfLayers2.
        LB_layers.SelectedItem = selectedLayer
    End Sub


    Private Sub Form_Layers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            Dim startLocation As Point
            ' The form is placed manually only if the helper finds a position; otherwise the
            ' designer's start position is kept, and any error leaves it there too.
            Dim positionFound As Boolean = Class_Varius.calculateStartPosisionOfTheForm2(Me, startLocation)
            If positionFound = True Then
                StartPosition = FormStartPosition.Manual
                Location = startLocation
            End If

        Catch ex As Exception

        End Try


    End Sub

    Private Sub Form_Layers_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown


        Try
            LB_layers.Items.Clear()
            ' The name is read before the layers so that the text box and drawingName match this
            ' load.
            drawingName = GetDrawingName()
            TBDrawingName.Text = drawingName
            InsertListOfLayersToListBox()
            initsLayerCompleted = True
        Catch ex As Exception
            Form_main.ShowMessage(ex.Message, "")
        End Try
        ' Button1 is enabled even when the load failed, so the user can retry.
        Button1.Enabled = True

    End Sub
    Private Sub LB_layers_MouseDown_1(sender As Object, e As MouseEventArgs)

    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' Disabled during the reload so that a second click cannot start another one.
            Button1.Enabled = False
            LB_layers.Items.Clear()
            drawingName = GetDrawingName()
            TBDrawingName.Text = drawingName
            InsertListOfLayersToListBox()
        Catch ex As Exception
        End Try
        Button1.Enabled = True
    End Sub

    Private Sub LB_layers_SelectedValueChanged(sender As Object, e As EventArgs) Handles LB_layers.SelectedValueChanged

    End Sub

    Private Sub LB_layers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LB_layers.SelectedIndexChanged

    End Sub

    Private Sub LB_layers_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles LB_layers.MouseDoubleClick
        If Not Form_main.isLorlefenOpen Then Return
        Dim isOpen As Boolean = Form_main.cadCommands.connect2Cad()
        If Not isOpen Then
            Form_main.ShowMessage(Form_main.NoCadConnectionMessage, "")
            Show()
        Else
            Try
                ' With no row selected this throws, which sends control into the recovery path
                ' below.
                selectedLayer = LB_layers.SelectedItem.ToString
                Threading.Thread.Sleep(Form_main.timeWaitOrderExecute)
                Form_main.cadCommands.LayerActive(selectedLayer)
            Catch ex As Exception
                Try
                    Dim text As String = GetDrawingName()
                    ' A failed set-current reloads the layers only when the drawing name has
                    ' changed; otherwise the list is left as it is and a picked layer's error is shown.
                    If text <> drawingName Then
                        InsertListOfLayersToListBox()
                        drawingName = text
                        TBDrawingName.Text = drawingName
                    ElseIf LB_layers.SelectedItem IsNot Nothing Then
                        Form_main.ShowMessage(ex.Message, "")
                    End If
                Catch ex2 As Exception
                End Try
            End Try
        End If


    End Sub

    Private Sub LB_layers_MouseClick(sender As Object, e As MouseEventArgs) Handles LB_layers.MouseClick
    End Sub

    Private Sub MetaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MetaToolStripMenuItem.Click
        Try
            ' Moves the selected layer to the top of the list; the next reload sorts it back into
            ' place.
            Dim selectedItem As String = CStr(LB_layers.SelectedItem)
            LB_layers.Items.Remove(selectedItem)
            LB_layers.Items.Insert(0, selectedItem)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening

    End Sub

    Private Sub LayerONOFFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LayerONOFFToolStripMenuItem.Click
        If Not Form_main.isLorlefenOpen Then Return
        Try
            ' Reads the layer's current state and sets the opposite; with no row selected the
            ' exception is swallowed and nothing changes.
            Dim selectedItem As String = LB_layers.SelectedItem.ToString
            If Form_main.cadCommands.IsLayerOn(selectedItem) = True Then
                Form_main.cadCommands.layerOnOff(selectedItem, False)
            Else
                Form_main.cadCommands.layerOnOff(selectedItem, True)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ContextMenuStrip1_Click(sender As Object, e As EventArgs) Handles ContextMenuStrip1.Click

    End Sub

    Private Sub LB_layers_MouseMove(sender As Object, e As MouseEventArgs) Handles LB_layers.MouseDown
        ' Handles MouseDown despite its name: selects the row under the pointer so a right-click
        ' menu acts on it, and clicking below the last row gives -1, which clears the selection.
        LB_layers.SelectedIndex = LB_layers.IndexFromPoint(e.X, e.Y)
    End Sub
End Class
