Imports System.IO
Imports netDxf

''' <summary>
''' The program's entry to the cadastre check: a drawing exported to DXF is checked against the
''' cadastre layer rules of Class_Dxf2Ktima and the report is shown.
''' </summary>
Public Class Class1

    ''' <summary>
    ''' dxfFile is the DXF the drawing was exported to; when no such file exists, the user picks
    ''' one. The report opens in its own window.
    ''' </summary>
    Public Sub openDxf2ktimatologio(ByVal dxfFile As String)
        If Not File.Exists(dxfFile) Then
            Using dlg As New OpenFileDialog With {.Filter = "DXF (*.dxf)|*.dxf"}
                If dlg.ShowDialog() <> DialogResult.OK Then Return
                dxfFile = dlg.FileName
            End Using
        End If
        Using report As New Form With {.Text = "Dxf2Ktimatologio - " & Path.GetFileName(dxfFile), .Width = 800, .Height = 500}
            Dim box As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill}
            report.Controls.Add(box)
            checkDxf(dxfFile, box)
            report.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Loads the DXF, sorts its entities onto the cadastre layers, checks each layer's entities and
    ''' the layer combination of a topographic diagram, appending every finding to Tbox.
    ''' </summary>
    Public Sub checkDxf(ByVal dxfFile As String, ByVal Tbox As TextBox)
        DxfDoc = DxfDocument.Load(dxfFile)
        If DxfDoc Is Nothing Then
            Tbox.AppendText("Το αρχείο DXF δεν διαβάστηκε: " & dxfFile & Environment.NewLine)
            Return
        End If
        Dim checks As New Class_Dxf2Ktima
        checks.clear_Ktimalayers_From_Entities()
        checks.Sorting_Dxf_Entities_To_Layers()
        checks.Find_Which_KtimaLayer_Exist_In_Dxf()
        checks.Find_Which_KtimaLayer_Has_Entities()
        For i = 1 To KtimaLayers.Count - 1
            checks.check_ktimaLayer_If_Conatains_Valid_Entities(i, Tbox)
        Next
        checks.Check_KtimaLayers_1_2_12_13_14_19_eos_24_topo_diagram(Tbox)
    End Sub

End Class
