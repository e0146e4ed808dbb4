' Lets the user pick two window corners in the active AutoCAD document and fills a crossing
' selection set with the entities there, after recording each layer's name, color index, on,
' freeze and lineweight state in myLayers. It runs only when bit 1 of
' selectAllEntitiesWindow_Options is set, and the set is kept in dxfSelectionSet through the SS
' property.
Partial Public Class acad2009_x32_300

    Partial Public Class Class_CadCommands

        ''' <summary>
        ''' Layer snapshot, cleared and refilled on each run.
        ''' </summary>
        Private myLayers As List(Of mylayer)

        Private Property SS As Autodesk.AutoCAD.Interop.AcadSelectionSet
            Get
                Return dxfSelectionSet
            End Get
            Set(value As Autodesk.AutoCAD.Interop.AcadSelectionSet)
                dxfSelectionSet = value
            End Set
        End Property


        Public Sub selectAllEntitiesWindow()
            ' For example, options 3 pass (3 And 1 = 1), while 2 skips everything.
            If CBool(selectAllEntitiesWindow_Options And 1) Then
                Try
                    myAppActivate()
                Catch ex As Exception
                End Try
                Prompt(vbLf & SELECT_STATUS_MSG)
                Prompt(vbLf & "Indica il punto ..." & vbLf)
                myLayers.Clear()

                For Each ly As Autodesk.AutoCAD.Interop.Common.AcadLayer In acadApp.ActiveDocument.Layers
                    Dim layer As New mylayer
                    layer.LayerName = ly.Name
                    layer.LayerColor = ly.TrueColor.ColorIndex.ToString
                    layer.LayerOn = ly.LayerOn  'visible
                    layer.layerFreeze = ly.Freeze 'freezed
                    layer.Layerlineweight = ly.Lineweight 'unites by 1/100 mm.
                    myLayers.Add(layer)
                Next


                Dim p1(2) As Double
                Dim p2(2) As Double
                p1 = acadApp.ActiveDocument.Utility.GetPoint(, "indica primo punto della WINDOW")
                ' GetCorner uses p1 as its base, so the user drags a rectangle from the first
                ' point.
                p2 = acadApp.ActiveDocument.Utility.GetCorner(p1, "indica il secondo punto della WINDOW")

                ' Add fails when a set with this name already exists; the handler deletes it and
                ' adds it again.
                Try
                    ss = acadApp.ActiveDocument.SelectionSets.Add(SELECTIONSET_NAME)

                Catch ex As Exception
                    acadApp.ActiveDocument.SelectionSets.Item(SELECTIONSET_NAME).Delete()
                    ss = acadApp.ActiveDocument.SelectionSets.Add(SELECTIONSET_NAME)
                End Try
                ' Crossing mode takes entities inside the window or touching its border.
                ss.Select(Autodesk.AutoCAD.Interop.Common.AcSelect.acSelectionSetCrossing, p1, p2)

            End If
        End Sub

    End Class

End Class
