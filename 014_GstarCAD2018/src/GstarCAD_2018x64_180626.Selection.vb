' Collects drawing entities from a GstarCAD document through its COM automation interface, using
' crossing windows that the user picks. SelectLorlefenPointsForDtm asks for two corners and first
' gathers block references filtered by block name, reading an elevation attribute from each. It
' then reuses the same window for point entities and returns every hit as a text row of X,
' separator, Y, separator, Z. selectAllEntitiesWindow records every layer's properties in
' _xTempListOfLayers and leaves its unfiltered crossing selection in the shared thisSelection1,
' through windowSelectionSet. The per-type lists are exposed through read-only properties and are
' emptied together by ClearSelectedEntityLists.
Imports System.Data.Sql
Imports gs2wg
Imports System.Threading
Imports System.Media
Imports System.ComponentModel
Imports GstarCAD_2018.e6Md9cVaPXo7dBt9Fx
Imports GstarCAD_2018.e6Md9cVaPXo7dBt9Fx.ee61OGMEwZPWbxbx8C

Partial Public Class GstarCAD_2018x64_180626
    Partial Public Class Class_CadCommands_GstarCAD

        ''' <summary>
        ''' Layer snapshot rebuilt on each selectAllEntitiesWindow call; it is cleared first, so it
        ''' holds only the layers read on the latest call.
        ''' </summary>
        Private _xTempListOfLayers As List(Of mylayer)
        Private _listOfSelectedLayers As List(Of mylayer)

        ''' <summary>
        ''' This and the other per-type entity lists below are emptied together by
        ''' ClearSelectedEntityLists.
        ''' </summary>
        Private _listOfSelectedLwPolylines As List(Of mylwPoliline)
        Private _listOfSelectedPoints As List(Of myPoint)

        Private _listOfSelected3dPolylines As List(Of my3dPolyline)
        Private _listOfSelectedLines As List(Of myLine)

        Private _listOfSelectedTexts As List(Of myText)
        Private _listOfSelectedMTexts As List(Of myMText)

        Private _listOfSelectedCircles As List(Of myCircle)
        Private _listOfSelected3dFaces As List(Of my3dFace)
        ' The pieces' selection: one set, thisSelection1, whichever piece selects.
        Private Property windowSelectionSet As GcadVbaLib.GcadSelectionSet
            Get
                Return thisSelection1
            End Get
            Set(value As GcadVbaLib.GcadSelectionSet)
                thisSelection1 = value
            End Set
        End Property

        ''' <summary>
        ''' Pauses of time_wait_order_execute milliseconds separate the COM calls, three per block
        ''' and two per point. At the default of 75 ms, a window with 10 blocks and 4 points waits
        ''' 10×225 + 4×150 = 2850 ms in the loops alone.
        ''' </summary>
        Public Function SelectLorlefenPointsForDtm(ByVal Optional time_wait_order_execute As Int32 = 75) As List(Of String)
            Dim ListOfLorlefenPoints As New List(Of String)

            '##################### select points ################

            Try
                ' Removes a leftover selection set before Add. Any error here is swallowed and the
                ' method carries on.
                For Each selection As GcadVbaLib.GcadSelectionSet In cadApplication.ActiveDocument.SelectionSets
                    If selection.Name = ekyHrWWdEQ(5670) Then
                        cadApplication.ActiveDocument.SelectionSets.Item(ekyHrWWdEQ(5722)).Delete()
                        Exit For
                    End If

                Next

            Catch ex As Exception

            End Try

            System.Threading.Thread.Sleep(time_wait_order_execute)
            Dim ss As GcadVbaLib.GcadSelectionSet = cadApplication.ActiveDocument.SelectionSets.Add(ekyHrWWdEQ(5774))
            System.Threading.Thread.Sleep(time_wait_order_execute)

            ' DXF group code 2 filters on block name, so only blocks with the given name enter ss.
            Dim myfilterType(0) As Int16
            myfilterType(0) = 2
            Dim myfilterData(0) As Object
            myfilterData(0) = ekyHrWWdEQ(5826)

            ' The two corners are picked once and reused for the point selection below.
            Dim LLcorner() As Double = GetPoint(ekyHrWWdEQ(5848))
            Dim URcorner() As Double = GetCorner(LLcorner, ekyHrWWdEQ(5904))
            System.Threading.Thread.Sleep(time_wait_order_execute)
            ss.Select(GcadVbaLib.GcSelect.gcSelectionSetCrossing, LLcorner, URcorner, myfilterType, myfilterData)
            System.Threading.Thread.Sleep(time_wait_order_execute)

            Prompt(ekyHrWWdEQ(5958))
            System.Threading.Thread.Sleep(time_wait_order_execute)

            Dim pointName As Integer = 0
            Dim myZpoint As Double

            Dim point_coor_list() As Double

            ' pointName counts across both loops, so the progress prompt keeps numbering; after 3
            ' blocks, the first point shows 4.
            For Each entity_gr As GcadVbaLib.GcadBlockReference In ss
                System.Threading.Thread.Sleep(time_wait_order_execute)
                Prompt(ekyHrWWdEQ(6010) & CType(pointName + 1, Int32))
                System.Threading.Thread.Sleep(time_wait_order_execute)

                point_coor_list = entity_gr.InsertionPoint
                ' Reset per block. A block with no matching attribute tag keeps Z = 0 and zOk
                ' True, so it is still added.
                myZpoint = 0
                Dim zOk As Boolean = True

                Dim attribs As Object = entity_gr.GetAttributes

                System.Threading.Thread.Sleep(time_wait_order_execute)
                ' If several attributes carry the tag, the last successful conversion wins. A
                ' failure on any of them leaves zOk False and drops the block.
                For i = 0 To UBound(attribs)
                    Dim attr As GcadVbaLib.GcadAttributeReference = attribs(i)

                    If attr.TagString = ekyHrWWdEQ(6066) Then
                        Try
                            ' Text that does not convert to Double skips the point.
                            myZpoint = attr.TextString
                        Catch ex As Exception
                            myZpoint = 0
                            zOk = False
                        End Try

                    End If


                Next

                ' Example: insertion point (10, 20) with elevation text 5.5 gives 10, separator,
                ' 20, separator, 5.5. The Doubles are turned into text with the current culture's
                ' number format.
                Dim displayPolilineRow As String = point_coor_list(0) & ekyHrWWdEQ(6088) & point_coor_list(1) & ekyHrWWdEQ(6094) & myZpoint

                If zOk Then ListOfLorlefenPoints.Add(displayPolilineRow)

                pointName = pointName + 1


            Next

            ' Same cleanup as above, done before the second set is created.
            Try
                For Each selection As GcadVbaLib.GcadSelectionSet In cadApplication.ActiveDocument.SelectionSets
                    If selection.Name = ekyHrWWdEQ(6100) Then
                        cadApplication.ActiveDocument.SelectionSets.Item(ekyHrWWdEQ(6154)).Delete()
                        Exit For
                    End If

                Next

            Catch ex As Exception

            End Try

            System.Threading.Thread.Sleep(time_wait_order_execute)
            Dim ss_p As GcadVbaLib.GcadSelectionSet = cadApplication.ActiveDocument.SelectionSets.Add(ekyHrWWdEQ(6208))
            System.Threading.Thread.Sleep(time_wait_order_execute)

            ' Group code 0 filters by entity type, so this set holds point entities crossing the
            ' same window.
            Dim myfilterType_p(0) As Int16
            myfilterType_p(0) = 0
            Dim myfilterData_p(0) As Object
            myfilterData_p(0) = ekyHrWWdEQ(6262)

            System.Threading.Thread.Sleep(time_wait_order_execute)
            ss_p.Select(GcadVbaLib.GcSelect.gcSelectionSetCrossing, LLcorner, URcorner, myfilterType_p, myfilterData_p)
            System.Threading.Thread.Sleep(time_wait_order_execute)

            For Each entity_p As GcadVbaLib.GcadPoint In ss_p

                System.Threading.Thread.Sleep(time_wait_order_execute)
                Prompt(ekyHrWWdEQ(6276) & CType(pointName + 1, Int32))
                System.Threading.Thread.Sleep(time_wait_order_execute)

                ' The Coordinates array replaces this preallocated one, with indexes 0 to 2 giving
                ' X, Y and Z. No attribute check applies here, so every selected point is kept.
                Dim coor_p(2) As Double
                coor_p = entity_p.Coordinates

                Dim displayPolilineRow As String = coor_p(0) & ekyHrWWdEQ(6332) & coor_p(1) & ekyHrWWdEQ(6338) & coor_p(2)

                ListOfLorlefenPoints.Add(displayPolilineRow)

                pointName = pointName + 1


            Next


            Return ListOfLorlefenPoints

        End Function

#Region "SELECT FUNCTIONS"

        ''' <summary>
        ''' Empties the eight per-type entity lists in place and leaves both layer lists as they
        ''' are.
        ''' </summary>
        Private Sub ClearSelectedEntityLists()
            _listOfSelected3dFaces.Clear()
            _listOfSelected3dPolylines.Clear()
            _listOfSelectedCircles.Clear()
            _listOfSelectedLines.Clear()
            _listOfSelectedLwPolylines.Clear()
            _listOfSelectedMTexts.Clear()
            _listOfSelectedPoints.Clear()
            _listOfSelectedTexts.Clear()
        End Sub

        ''' <summary>
        ''' Like the properties below, this returns the field's own list, not a copy, so callers see
        ''' later Clear and Add calls on it.
        ''' </summary>
        Public ReadOnly Property XTempListOfLayers() As List(Of mylayer)

            Get
                Return _xTempListOfLayers
            End Get

        End Property

        Public ReadOnly Property ListOfSelectedLayers() As List(Of mylayer)

            Get
                Return _listOfSelectedLayers
            End Get

        End Property

        Public ReadOnly Property ListOfSelectedLwPolylines() As List(Of mylwPoliline)

            Get
                Return _listOfSelectedLwPolylines
            End Get

        End Property

        Public ReadOnly Property ListOfSelectedPoints() As List(Of myPoint)

            Get
                Return _listOfSelectedPoints
            End Get

        End Property

        Public ReadOnly Property ListOfSelected3dPolylines() As List(Of my3dPolyline)

            Get
                Return _listOfSelected3dPolylines
            End Get

        End Property

        Public ReadOnly Property ListOfSelectedLines() As List(Of myLine)

            Get
                Return _listOfSelectedLines
            End Get

        End Property


        Public ReadOnly Property ListOfSelectedTexts() As List(Of myText)

            Get
                Return _listOfSelectedTexts
            End Get

        End Property
        Public ReadOnly Property ListOfSelectedMTexts() As List(Of myMText)

            Get
                Return _listOfSelectedMTexts
            End Get

        End Property
        Public ReadOnly Property ListOfSelectedCircles() As List(Of myCircle)

            Get
                Return _listOfSelectedCircles
            End Get

        End Property


        Public ReadOnly Property ListOfSelected3dFaces() As List(Of my3dFace)

            Get
                Return _listOfSelected3dFaces
            End Get

        End Property


        Public Sub selectAllEntitiesWindow()

            ' The whole command runs only when eWVHxdvdya(64) is true; otherwise the call does
            ' nothing.
            If eWVHxdvdya(64) Then

                Try

                    ' A failure to bring the application forward is ignored, and the command
                    ' continues.
                    myAppActivate()

                Catch ex As Exception

                End Try

                Prompt(ekyHrWWdEQ(6344))

                Prompt(ekyHrWWdEQ(6446))

                ' Cleared first so that repeated calls don't pile up duplicate layer entries.
                _xTempListOfLayers.Clear()

                For Each layer_i As GcadVbaLib.GcadLayer In cadApplication.ActiveDocument.Layers

                    Dim templayer As New mylayer

                    templayer.LayerName = layer_i.Name

                    ' The colour is stored as its index number in text form.
                    templayer.LayerColor = layer_i.TrueColor.ColorIndex.ToString

                    templayer.LayerOn = layer_i.LayerOn

                    templayer.layerFreeze = layer_i.Freeze

                    templayer.Layerlineweight = layer_i.Lineweight

                    _xTempListOfLayers.Add(templayer)

                Next

                Dim LLcorner(2) As Double
                Dim URcorner(2) As Double

                ' Here the corners come straight from the document's Utility object, not from the
                ' GetPoint and GetCorner helpers used above.
                LLcorner = cadApplication.ActiveDocument.Utility.GetPoint(, ekyHrWWdEQ(6454))
                URcorner = cadApplication.ActiveDocument.Utility.GetCorner(LLcorner, ekyHrWWdEQ(6530))


                ' If Add throws, the named set is deleted and Add is retried; an error on the
                ' retry is not caught.
                Try
                    windowSelectionSet = cadApplication.ActiveDocument.SelectionSets.Add(ekyHrWWdEQ(6606))
                Catch ex As Exception
                    cadApplication.ActiveDocument.SelectionSets.Item(ekyHrWWdEQ(6646)).Delete()
                    windowSelectionSet = cadApplication.ActiveDocument.SelectionSets.Add(ekyHrWWdEQ(6686))
                End Try

                ' A crossing selection with no filter, so every entity type touching the window
                ' ends up in thisSelection1.
                windowSelectionSet.Select(GcadVbaLib.GcSelect.gcSelectionSetCrossing, LLcorner, URcorner)

            End If

        End Sub

#End Region


    End Class
End Class
