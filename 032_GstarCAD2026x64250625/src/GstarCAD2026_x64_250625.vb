' Works with a GstarCAD drawing through the my_autocad application object to handle LorlefenPoint
' block inserts and to select drawing content by window. One routine restyles the three labelled
' attributes of every LorlefenPoint insert. Another collects x@y@z strings for a DTM from the
' LorlefenPoint inserts and plain Point entities inside a user-picked window. A further routine
' snapshots the drawing's layer properties into TempListOfLayers and then selects everything
' crossing a picked window. Selection sets are created under fixed names: an existing set with the
' same name is deleted first, then a new one is added. The read-only properties expose list fields
' held elsewhere in the partial class, and clearMyList empties the entity lists among them.
Imports System.Math
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO
Imports my_sub_n_function
Imports gs2wg
Imports GstarCADUtility
Imports System.Threading

Partial Public Class GstarCAD2026_x64_250625

#Region "CadCommands_GstarCAD"

    Partial Public Class Class_CadCommands_GstarCAD

        ''' <summary>
        ''' Application handle that every command method dereferences, so it must refer to a running
        ''' GstarCAD instance before any of them is called.
        ''' </summary>
        Private my_autocad As GcadInternalLib.GcadApplication

        ''' <summary>
        ''' Sets each attribute's height to the typed value and its rotation to 0, then stacks the
        ''' attributes around the insertion point. AA sits above it, IPSOMETRO level with it and
        ''' KODIKOS below it, all shifted right by half the height. For example, an insert at
        ''' (100,200,0) with height 0.5 puts AA at (100.25,200.65,0), IPSOMETRO at (100.25,200,0)
        ''' and KODIKOS at (100.25,199.35,0).
        ''' </summary>
        Sub changeLorlefenPointsTextHeight()

            Dim SelectedLorlefenPoints As GcadInternalLib.GcadSelectionSet
            ' Add throws when a set named "test ss" is still in the collection, so the catch
            ' deletes that set and adds it again.
            Try
                SelectedLorlefenPoints = my_autocad.ActiveDocument.SelectionSets().Add("test ss")
            Catch ex As Exception
                my_autocad.ActiveDocument.SelectionSets().Item("test ss").Delete()
                SelectedLorlefenPoints = my_autocad.ActiveDocument.SelectionSets().Add("test ss")
            End Try

            Dim FilterType(0) As Int16
            ' DXF group code 2 filters by block name, so only inserts of the LorlefenPoint block are
            ' selected.
            FilterType(0) = 2
            Dim FilterData(0) As Object
            FilterData(0) = "LorlefenPoint"
            ' gcSelectionSetAll searches the whole drawing, so no corner points are passed.
            SelectedLorlefenPoints.Select(GcadInternalLib.GcSelect.gcSelectionSetAll, , , FilterType, FilterData)
            ' With no matches the user is told and the routine ends before asking for a height.
            If SelectedLorlefenPoints.Count = 0 Then
                lorlefen_message("Δέν βρέθηκαν σημεία του Lorlefen στο σχέδιο", "")
                Exit Sub
            End If

            Dim new_height As Double
            Dim insertion_point As Object
            Dim Blocktag As Object
            ' Always true here, because an empty set has already exited.
            If SelectedLorlefenPoints.Count > 0 Then

                new_height = GetReal("Δώστε το νέο ύψος text των σημείων:")

                For Each SelectedLorlefenPoint As GcadInternalLib.GcadBlockReference In SelectedLorlefenPoints

                    ' New arrays for each insert, so one block's positions never carry over to the
                    ' next.
                    Dim LorlefenPointAA As Double() = New Double(2) {}
                    Dim LorlefenPointIPSOMETRO As Double() = New Double(2) {}
                    Dim LorlefenPointKODIKOS As Double() = New Double(2) {}

                    insertion_point = SelectedLorlefenPoint.InsertionPoint
                    Blocktag = SelectedLorlefenPoint.GetAttributes()
                    ' Attributes with any other tag keep their position and height.
                    For i = 0 To UBound(Blocktag)
                        Dim attr_ref As GcadInternalLib.GcadAttributeReference = Blocktag(i)
                        If attr_ref.TagString = "AA" Then

                            LorlefenPointAA(0) = insertion_point(0) + new_height / 2.0
                            LorlefenPointAA(1) = insertion_point(1) + new_height * 1.3
                            LorlefenPointAA(2) = insertion_point(2)

                            ' The offsets are in world X and Y and ignore the block's own
                            ' rotation, and Rotation 0 makes the text horizontal even on rotated
                            ' inserts.
                            attr_ref.InsertionPoint = LorlefenPointAA
                            attr_ref.Height = new_height
                            attr_ref.Rotation = 0
                        ElseIf attr_ref.TagString = "IPSOMETRO" Then

                            LorlefenPointIPSOMETRO(0) = insertion_point(0) + new_height / 2.0
                            LorlefenPointIPSOMETRO(1) = insertion_point(1)
                            LorlefenPointIPSOMETRO(2) = insertion_point(2)

                            attr_ref.InsertionPoint = LorlefenPointIPSOMETRO
                            attr_ref.Height = new_height
                            attr_ref.Rotation = 0
                        ElseIf attr_ref.TagString = "KODIKOS" Then

                            LorlefenPointKODIKOS(0) = insertion_point(0) + new_height / 2.0
                            LorlefenPointKODIKOS(1) = insertion_point(1) - new_height * 1.3
                            LorlefenPointKODIKOS(2) = insertion_point(2)

                            attr_ref.InsertionPoint = LorlefenPointKODIKOS
                            attr_ref.Height = new_height
                            attr_ref.Rotation = 0
                        End If
                    Next

                Next

            End If
            ' Runs once after all inserts have been changed.
            myCadUpdate()

        End Sub

        ''' <summary>
        ''' Returns True as soon as a block definition named LorlefenPoint exists in the drawing, and
        ''' False when none is found or the block table is empty.
        ''' </summary>
        Function checkIfdcadPointBlockExist() As Boolean

            ' Walks the block table by index and compares names exactly as written.
            Dim DblockName As String = "LorlefenPoint"

            For i = 0 To my_autocad.ActiveDocument.Blocks.Count - 1
                If my_autocad.ActiveDocument.Blocks.Item(i).Name = DblockName Then
                    Return True
                End If
            Next
            Return False

        End Function

        Function SelectLorlefenPointsForDtm(Optional time_wait_order_execute As Integer = 75) As List(Of String)

            Dim kordes As New List(Of String)
            'delete select if exist-----------------
            Try
                ' Removes a set left behind by an earlier run so the Add below does not fail on
                ' the name; any error while doing so is ignored.
                For Each SelectedLorlefenPoints As GcadInternalLib.GcadSelectionSet In my_autocad.ActiveDocument.SelectionSets
                    If SelectedLorlefenPoints.Name = "simia gia dimiourgia DTM" Then
                        my_autocad.ActiveDocument.SelectionSets().Item("simia gia dimiourgia DTM").Delete()
                        Exit For
                    End If
                Next
            Catch ex As Exception

            End Try
            ' Every pause is time_wait_order_execute ms. With the default of 75 ms, each LorlefenPoint
            ' adds at least 225 ms and each plain point 150 ms.
            Thread.Sleep(time_wait_order_execute)
            Dim SelLorlefenPoints As GcadInternalLib.GcadSelectionSet = my_autocad.ActiveDocument.SelectionSets().Add("simia gia dimiourgia DTM")
            Thread.Sleep(time_wait_order_execute)
            Dim FilterType(0) As Int16
            FilterType(0) = 2
            Dim FilterData(0) As Object
            FilterData(0) = "LorlefenPoint"

            ' Both corners of the window are used again for the second selection of Point
            ' entities.
            Dim point1() As Double = GetPoint("επιλέξτε την πρώτη γωνία: ")
            Dim point2() As Double = GetCorner(point1, "επιλέξτε την άλλη γωνία: ")
            Thread.Sleep(time_wait_order_execute)
            ' Crossing selection takes blocks lying inside the window as well as those crossing
            ' its edge.
            SelLorlefenPoints.Select(GcadInternalLib.GcSelect.gcSelectionSetCrossing, point1, point2, FilterType, FilterData)
            Thread.Sleep(time_wait_order_execute)
            Prompt(vbCrLf + " Παρακαλώ περιμένετε: ")
            Thread.Sleep(time_wait_order_execute)
            ' i starts at 0 and is never reset, so the progress count shows 1 first and keeps
            ' running through the Point loop below.
            Dim i As Integer
            For Each SelLorlefenPoint As GcadInternalLib.GcadBlockReference In SelLorlefenPoints
                Thread.Sleep(time_wait_order_execute)
                Prompt(vbCrLf + "Σημεία που επιλέχθηκαν: " + CStr(i + 1))
                Thread.Sleep(time_wait_order_execute)
                Dim insertion_point As Double()
                insertion_point = SelLorlefenPoint.InsertionPoint
                Dim Blocktag As Object
                Dim ipsometro As Double = 0.0
                Dim ipsometroOk As Boolean = True
                Dim caden As String


                Blocktag = SelLorlefenPoint.GetAttributes()
                Thread.Sleep(time_wait_order_execute)
                ' If several IPSOMETRO attributes exist the last one wins. If there is none, the
                ' point is still kept with elevation 0.
                For j = 0 To UBound(Blocktag)
                    Dim attr_tag As GcadInternalLib.GcadAttributeReference = Blocktag(j)
                    If attr_tag.TagString = "IPSOMETRO" Then
                        Try
                            ' The elevation comes from the IPSOMETRO text, not from the block's Z.
                            ' Text that cannot be converted to Double skips the point.
                            ipsometro = attr_tag.TextString
                        Catch ex As Exception
                            ' ipsometroOk False keeps this insert out of the result list.
                            ipsometro = 0.0
                            ipsometroOk = False
                        End Try

                    End If
                Next

                caden = CStr(insertion_point(0)) & "@" & CStr(insertion_point(1)) & "@" & CStr(ipsometro)
                If ipsometroOk Then kordes.Add(caden)
                i += 1
            Next

            'delete select if exist 3-----------
            Try
                ' Same cleanup for the second, separately named set, so the block set above stays
                ' intact.
                For Each SelectedCircles As GcadInternalLib.GcadSelectionSet In my_autocad.ActiveDocument.SelectionSets
                    If SelectedCircles.Name = "simia gia dimiourgia DTM3" Then
                        my_autocad.ActiveDocument.SelectionSets().Item("simia gia dimiourgia DTM3").Delete()
                        Exit For
                    End If
                Next
            Catch ex As Exception

            End Try
            Thread.Sleep(time_wait_order_execute)
            Dim SelLorlefenCircles As GcadInternalLib.GcadSelectionSet = my_autocad.ActiveDocument.SelectionSets().Add("simia gia dimiourgia DTM3")
            Thread.Sleep(time_wait_order_execute)
            Dim FilterTypeCir(0) As Int16
            ' DXF group code 0 filters by entity type, so only Point entities are selected.
            FilterTypeCir(0) = 0
            Dim FilterDataCir(0) As Object
            FilterDataCir(0) = "Point"

            Thread.Sleep(time_wait_order_execute)
            SelLorlefenCircles.Select(GcadInternalLib.GcSelect.gcSelectionSetCrossing, point1, point2, FilterTypeCir, FilterDataCir)
            Thread.Sleep(time_wait_order_execute)
            ' The type filter is what makes the cast to GcadPoint hold for every item.
            For Each SelLorlefenCircle As GcadInternalLib.GcadPoint In SelLorlefenCircles
                Thread.Sleep(time_wait_order_execute)
                Prompt(vbCrLf + "Σημεία που επιλέχθηκαν: " + CStr(i + 1))
                Thread.Sleep(time_wait_order_execute)
                Dim caden As String
                Dim dot_coords(2) As Double
                ' Coordinates gives X, Y and Z, so these points carry their real elevation instead
                ' of an attribute value.
                dot_coords = SelLorlefenCircle.Coordinates
                caden = CStr(dot_coords(0)) & "@" & CStr(dot_coords(1)) & "@" & CStr(dot_coords(2))
                kordes.Add(caden)
                i += 1
            Next
            Return kordes

        End Function

        ''' <summary>
        ''' Empties the eight entity lists; the layer lists are left as they are.
        ''' </summary>
        Private Sub clearMyList()
            myListOf3dFaces.Clear()
            myListOf3dPolylines.Clear()
            myListOfCircles.Clear()
            myListOfLines.Clear()
            myListOfLwPolylines.Clear()
            myListOfMTexts.Clear()
            myListOfPoints.Clear()
            myListOfTexts.Clear()
        End Sub

        ''' <summary>
        ''' Each property returns the field's list object itself, so callers see later Clear and Add
        ''' calls on it.
        ''' </summary>
        ReadOnly Property XTempListOfLayers() As List(Of mylayer)
            Get
                Return TempListOfLayers
            End Get
        End Property

        ReadOnly Property ListOfSelectedLayers() As List(Of mylayer)
            Get
                Return myListOfLayers
            End Get
        End Property

        ReadOnly Property ListOfSelectedLwPolylines() As List(Of mylwPoliline)
            Get
                Return myListOfLwPolylines
            End Get
        End Property

        ReadOnly Property ListOfSelectedPoints() As List(Of myPoint)
            Get
                Return myListOfPoints
            End Get
        End Property

        ReadOnly Property ListOfSelected3dPolylines() As List(Of my3dPolyline)
            Get
                Return myListOf3dPolylines
            End Get
        End Property

        ReadOnly Property ListOfSelectedLines() As List(Of myLine)
            Get
                Return myListOfLines
            End Get
        End Property

        ReadOnly Property ListOfSelectedTexts() As List(Of myText)
            Get
                Return myListOfTexts
            End Get
        End Property

        ReadOnly Property ListOfSelectedMTexts() As List(Of myMText)
            Get
                Return myListOfMTexts
            End Get
        End Property

        ReadOnly Property ListOfSelectedCircles() As List(Of myCircle)
            Get
                Return myListOfCircles
            End Get
        End Property

        ReadOnly Property ListOfSelected3dFaces() As List(Of my3dFace)
            Get
                Return myListOf3dFaces
            End Get
        End Property

        ''' <summary>
        ''' Kept as a field so the selection made by selectAllEntitiesWindow is still available
        ''' after that routine returns.
        ''' </summary>
        Private SelectedCadObjects As GcadInternalLib.GcadSelectionSet

        ''' <summary>
        ''' Records every layer's name, colour index, on, freeze and lineweight state, then has the
        ''' user pick a window and selects all entities crossing it into SelectedCadObjects.
        ''' </summary>
        Public Sub selectAllEntitiesWindow()

            ' Failure to activate the application window is ignored and the command carries on.
            Try
                myAppActivate()
            Catch ex As Exception

            End Try

            'ελεγχος για υπαρξη επιλεγμενων ενεργων layer στο σχέδιο και επιστροφη της λιστας
            Prompt("Έλεγχος των Layer σχεδίου, παρακαλώ περιμένετε...")
            Prompt(vbCrLf)

            ' Cleared first so the list holds only the layers present now, with no duplicates from
            ' an earlier run.
            TempListOfLayers.Clear()

            For Each layer As GcadInternalLib.GcadLayer In my_autocad.ActiveDocument.Layers
                Dim my_layer As New mylayer
                my_layer.LayerName = layer.Name
                ' Only the colour index is kept, stored as text.
                my_layer.LayerColor = layer.TrueColor.ColorIndex.ToString()
                my_layer.LayerOn = layer.LayerOn
                my_layer.layerFreeze = layer.Freeze
                my_layer.Layerlineweight = layer.Lineweight
                TempListOfLayers.Add(my_layer)
            Next

            Dim point1(2) As Double
            Dim point2(2) As Double

            point1 = my_autocad.ActiveDocument.Utility.GetPoint(, "Επιλέξτε περιοχή για εξαγωγή σε Kml:")

            point2 = my_autocad.ActiveDocument.Utility.GetCorner(point1, "Επιλέξτε περιοχή για εξαγωγή σε Kml:")

            ' Same add, or delete and re-add, pattern as for "test ss", using the name
            ' "SelectedCadObjects".
            Try
                SelectedCadObjects = my_autocad.ActiveDocument.SelectionSets().Add("SelectedCadObjects")
            Catch ex As Exception
                my_autocad.ActiveDocument.SelectionSets().Item("SelectedCadObjects").Delete()
                SelectedCadObjects = my_autocad.ActiveDocument.SelectionSets().Add("SelectedCadObjects")
            End Try

            ' No filter is passed, so entities of every type and on every layer that cross the
            ' window are selected.
            SelectedCadObjects.Select(GcadInternalLib.GcSelect.gcSelectionSetCrossing, point1, point2)
        End Sub

    End Class

#End Region

End Class
