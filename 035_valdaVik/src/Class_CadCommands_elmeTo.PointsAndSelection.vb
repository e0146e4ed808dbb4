' Reads and rearranges survey-point blocks in the active IntelliCAD drawing and gathers entities
' by window for later processing. The point routines each rebuild a named selection set, filter it
' to block inserts whose block name contains ACT_DCADPOINT, and then walk the attributes of every
' insert by tag. getListOfLorlefenPoints and SelectLorlefenPointsForDtm turn those inserts into
' comma-separated strings with invariant-culture coordinates. changeLorlefenPointsTextHeight moves
' and resizes the same attributes around each insertion point. selectAllEntitiesWindow snapshots
' the layer table into _layerList and leaves a crossing-window selection in _entitySelection,
' while the read-only properties expose shared per-type lists that ClearSelectionLists empties.
Imports IntelliCAD

Partial Public Class ixneNex

    Partial Public Class Class_CadCommands_elmeTo

        'for dtm we need the list to be global

        Public Sub getListOfLorlefenPoints(
            ByRef ListofTaximetrikon As List(Of String),
            ByRef listofStaseon As List(Of String),
            Optional ByVal time_wait_order_execute As Integer = 100
            )

            ' Fills the two caller-supplied lists with one string for each ACT_DCADPOINT insert in
            ' the whole drawing. Nothing is cleared first, so repeated calls append. The list is
            ' chosen by whether the act_lorlefen_point_X text is numeric. The optional wait, in
            ' milliseconds, pauses between the CAD calls; zero or less skips every pause.
            Dim Point_ As IntelliCAD.Point
            Dim xName As String, yName As String, ZName As String
            Dim bm_attrib_Name As String

            ' Deletes any earlier set of this name so the Add below gets a fresh, empty set. The
            ' loop exits at once because the collection it walks has just changed.
            For Each sel_set As SelectionSet In _cadApplication.ActiveDocument.SelectionSets
                If sel_set.Name = "act_lorlefen_point_SelectionSets" Then
                    _cadApplication.ActiveDocument.SelectionSets.Item("act_lorlefen_point_SelectionSets").Delete()
                    Exit For
                End If
            Next
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If

            Dim readValueSelectionSets As IntelliCAD.SelectionSet = _cadApplication.ActiveDocument.SelectionSets.Add("act_lorlefen_point_SelectionSets")

            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If


            ' Filter pair: DXF group code 2, the block name, is matched against a wildcard, so
            ' only inserts of blocks whose name contains ACT_DCADPOINT are kept. The loop below
            ' relies on this when it treats every item as a BlockInsert.
            Dim vData(0) As Short
            Dim flter(0) As Object
            vData(0) = 2
            flter(0) = "*ACT_DCADPOINT*"

            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If


            ' Selects across the whole drawing, so no window corners are passed.
            Call readValueSelectionSets.Select(SelectionSetType.vicSelectionSetAll, Nothing, Nothing, vData, flter)
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If


            If readValueSelectionSets.Count > 0 Then

                For xloop = 0 To readValueSelectionSets.Count - 1 Step 1
                    Dim bm_block As BlockInsert = readValueSelectionSets.Item(xloop)
                    Point_ = CType(Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("a47e627b-b65b-4a4e-a71e-aee70e271db4"))), IntelliCAD.Point)
                    ' Point_ ends up holding the insert's insertion point, whose x and y go into
                    ' the output string.
                    Point_ = bm_block.InsertionPoint

                    Dim Attribs As Attributes = bm_block.GetAttributes()    'get all attributes
                    ' These are reset for each insert, so a missing tag gives an empty field
                    ' rather than a value left from the previous insert.
                    xName = "" : yName = "" : ZName = ""

                    'loop through all attributes
                    For axloop = 0 To Attribs.Count - 1
                        ' Tags are compared exactly and attributes with any other tag are ignored;
                        ' if a tag appears twice, the last one wins.
                        Dim atb As IntelliCAD.Attribute = Attribs.Item(axloop)

                        If atb.TagString = "act_lorlefen_point_X" Then
                            xName = atb.TextString
                        ElseIf atb.TagString = "act_lorlefen_point_Y" Then
                            yName = atb.TextString
                        ElseIf atb.TagString = "act_lorlefen_point_name" Then
                            ZName = atb.TextString
                        End If
                    Next 'For axloop = 0 To Attribs.Count - 1

                    ' Example: X text "12", insertion point (100.5, 200.25), Y text "A" and name
                    ' text "B" give "12,100.5,200.25,A,B" in ListofTaximetrikon. X text "S1" sends
                    ' the same layout to listofStaseon.
                    If IsNumeric(xName) Then
                        ' Numbers are joined with a point as the decimal separator, so the commas
                        ' split cleanly in any culture.
                        bm_attrib_Name = xName & "," & Point_.x.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & Point_.y.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & yName & "," & ZName
                        ListofTaximetrikon.Add(bm_attrib_Name)
                    Else
                        bm_attrib_Name = xName & "," & Point_.x.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & Point_.y.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & yName & "," & ZName
                        listofStaseon.Add(bm_attrib_Name)
                    End If

                Next 'For xloop = 0 To readValueSelectionSets.Count - 1 Step 1

            End If 'If readValueSelectionSets.Count > 0 Then

        End Sub


        ''' <summary>
        ''' Asks for one size and applies it to the three tagged attributes of every ACT_DCADPOINT
        ''' insert, stacking them to the right of the insertion point: X tag above, Y tag level with
        ''' it, name tag below. With no such inserts it shows a message and returns before
        ''' prompting.
        ''' </summary>
        Public Sub changeLorlefenPointsTextHeight()

            For Each sel_set As SelectionSet In _cadApplication.ActiveDocument.SelectionSets
                If sel_set.Name = "act_dcadpoints_for_delete_attribs" Then
                    _cadApplication.ActiveDocument.SelectionSets.Item("act_dcadpoints_for_delete_attribs").Delete()
                    Exit For
                End If
            Next

            Dim textHeightStations As IntelliCAD.SelectionSet = _cadApplication.ActiveDocument.SelectionSets.Add("act_dcadpoints_for_delete_attribs")

            Dim vData(0) As Short
            Dim flter(0) As Object

            vData(0) = 2
            flter(0) = "*ACT_DCADPOINT*"

            textHeightStations.Select(SelectionSetType.vicSelectionSetAll, Nothing, Nothing, vData, flter)
            If textHeightStations.Count = 0 Then
                lorlefen_message("No existing Points", "")
                Exit Sub
            End If

            If textHeightStations.Count > 0 Then

                ' The entered value is used both as the text height and as the unit for every
                ' offset below.
                Dim textheight As Double = GetReal("Input distinct Distance SCALE")

                For xloop = 0 To textHeightStations.Count - 1 Step 1
                    Dim b_block As BlockInsert
                    Dim oPnt As IntelliCAD.Point = CType(Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("a47e627b-b65b-4a4e-a71e-aee70e271db4"))), IntelliCAD.Point)
                    Dim oPnt_Name As IntelliCAD.Point = CType(Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("a47e627b-b65b-4a4e-a71e-aee70e271db4"))), IntelliCAD.Point)
                    Dim oPnt_value As IntelliCAD.Point = CType(Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("a47e627b-b65b-4a4e-a71e-aee70e271db4"))), IntelliCAD.Point)
                    Dim oPnt_incert As IntelliCAD.Point = CType(Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("a47e627b-b65b-4a4e-a71e-aee70e271db4"))), IntelliCAD.Point)

                    b_block = textHeightStations.Item(xloop)
                    oPnt_incert = b_block.InsertionPoint
                    'loop through all attributes
                    Dim Attribs As Attributes = b_block.GetAttributes()


                    For axloop = 0 To Attribs.Count - 1

                        Dim atb As IntelliCAD.Attribute = Attribs.Item(axloop)


                        If atb.TagString = "act_lorlefen_point_X" Then

                            ' Example with height 2 and insertion point (10, 20, 5): the X tag
                            ' goes to (11, 22.6, 5), the Y tag to (11, 20, 5) and the name tag to
                            ' (11, 17.4, 5). x moves by half the height, y moves up or down by 1.3
                            ' heights, and z is kept.
                            oPnt.x = oPnt_incert.x + ((textheight) / 2)
                            oPnt.y = (oPnt_incert.y) + (textheight * 1.3)
                            oPnt.z = oPnt_incert.z
                            atb.InsertionPoint = oPnt
                            atb.Height = textheight
                            ' Rotation is reset to zero on every tagged attribute, so the stacked
                            ' texts end up horizontal whatever their earlier angle.
                            atb.Rotation = 0


                        ElseIf atb.TagString = "act_lorlefen_point_Y" Then

                            oPnt_Name.x = oPnt_incert.x + ((textheight) / 2)
                            oPnt_Name.y = oPnt_incert.y
                            oPnt_Name.z = oPnt_incert.z
                            atb.InsertionPoint = oPnt_Name
                            atb.Height = textheight
                            atb.Rotation = 0


                        ElseIf atb.TagString = "act_lorlefen_point_name" Then
                            oPnt_value.x = oPnt_incert.x + ((textheight) / 2)
                            oPnt_value.y = (oPnt_incert.y) - (textheight * 1.3)
                            oPnt_value.z = oPnt_incert.z

                            atb.InsertionPoint = oPnt_value
                            atb.Height = textheight
                            atb.Rotation = 0

                        End If

                    Next 'For axloop = 0 To Attribs.Count - 1

                    ' Writes this insert's changed attributes back before moving on to the next
                    ' one.
                    b_block.Update()
                Next


            End If

            ' regen runs once, after every insert has been updated.
            regen()

        End Sub

        Public Function checkIfdcadPointBlockExist() As Boolean

            ' Scans the document's block definitions by index and returns True on the first one
            ' whose name equals ACT_DCADPOINT; an empty block table returns False. Only
            ' definitions are checked, not inserts, so a definition with no inserts still counts.
            Dim Block_Name_ As String = "ACT_DCADPOINT"
            For xloop = 0 To _cadApplication.ActiveDocument.Blocks.Count - 1 Step 1

                If _cadApplication.ActiveDocument.Blocks.Item(xloop).Name = Block_Name_ Then
                    Return True
                End If

            Next
            Return False

        End Function

        Public Function SelectLorlefenPointsForDtm(Optional ByVal time_wait_order_execute As Integer = 75) As List(Of String)
            ' Collects x,y,z strings for a DTM from a window the user picks. The first pass takes
            ' every ACT_DCADPOINT insert crossing the window, using its insertion x and y with the
            ' name-tag text as elevation. The second pass takes every POINT entity crossing the
            ' same window, using its own coordinates. n_counter runs on across both passes, so
            ' prompt numbers continue from the insert count.
            Dim scl_List As New List(Of String)
            Dim ZName As Double, full_attribute As String
            Dim n_counter As Integer

            For Each sel_set As SelectionSet In _cadApplication.ActiveDocument.SelectionSets
                If sel_set.Name = "act_LORLEFEN_POINT_set1" Then
                    _cadApplication.ActiveDocument.SelectionSets.Item("act_LORLEFEN_POINT_set1").Delete()
                    Exit For
                End If
            Next
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If

            Dim oCurrentSelectionSet As IntelliCAD.SelectionSet = _cadApplication.ActiveDocument.SelectionSets.Add("act_LORLEFEN_POINT_set1")
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If

            Dim vData(0) As Short
            Dim flter(0) As Object
            vData(0) = 2
            flter(0) = "*ACT_DCADPOINT*"

            Dim oFirstCorner_X As Double()
            Dim oSecondCorner_X As Double()
            ' Get the first corner
            oFirstCorner_X = GetPoint("CHOOSE FIRST CORNER ")
            oSecondCorner_X = GetCorner(oFirstCorner_X, "CHOOSE SECOND CORNER")

            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            Dim oFirstCorner As IntelliCAD.Point = CType(Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("a47e627b-b65b-4a4e-a71e-aee70e271db4"))), IntelliCAD.Point)
            Dim oSecondCorner As IntelliCAD.Point = CType(Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("a47e627b-b65b-4a4e-a71e-aee70e271db4"))), IntelliCAD.Point)
            ' The second corner was picked relative to the first. Both arrays become Point objects
            ' here because the crossing-window select takes points.
            oFirstCorner = _cadApplication.Library.ConvertArrayToPoint(oFirstCorner_X, True)
            oSecondCorner = _cadApplication.Library.ConvertArrayToPoint(oSecondCorner_X, True)

            ' Crossing window: entities lying inside the rectangle or touching its edge are taken.
            Call oCurrentSelectionSet.Select(SelectionSetType.vicSelectionSetCrossingWindow, oFirstCorner, oSecondCorner, vData, flter)
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            Prompt("Please selecting Lorlefen points Entity...")
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If

            ' Each item is treated as a BlockInsert, which the block-name filter above makes hold.
            For Each b_block As BlockInsert In oCurrentSelectionSet

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                Prompt("Selecting Lorlefen point No : " & n_counter + 1)
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                Dim oPnt_incert As IntelliCAD.Point = CType(Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("a47e627b-b65b-4a4e-a71e-aee70e271db4"))), IntelliCAD.Point)

                oPnt_incert = b_block.InsertionPoint
                'loop through all attributes
                Dim Attribs As Attributes = b_block.GetAttributes()
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' Elevation restarts at 0 for each insert, so a missing name tag and text CDbl
                ' cannot convert, such as "abc", both give 0. CDbl follows the current culture,
                ' unlike the invariant output below.
                ZName = 0
                For axloop = 0 To Attribs.Count - 1
                    Dim atb As IntelliCAD.Attribute = Attribs.Item(axloop)
                    If atb.TagString = "act_lorlefen_point_name" Then
                        Try
                            ZName = CDbl(atb.TextString)
                        Catch ex As Exception
                            ZName = 0

                        End Try

                    End If
                Next

                ' Example: insertion point (5.5, 7) with name text "12" gives "5.5,7,12". Only the
                ' insertion x and y are used, never its z.
                full_attribute = oPnt_incert.x.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & oPnt_incert.y.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & ZName.ToString(System.Globalization.CultureInfo.InvariantCulture)
                scl_List.Add(full_attribute)
                n_counter = n_counter + 1

            Next


            ' A second named set holds the plain points. Deleting any earlier set first keeps
            ' stale content out of it.
            For Each sel_set As SelectionSet In _cadApplication.ActiveDocument.SelectionSets
                If sel_set.Name = "act_LORLEFEN_POINT_vis_set2" Then
                    _cadApplication.ActiveDocument.SelectionSets.Item("act_LORLEFEN_POINT_vis_set2").Delete()
                    Exit For
                End If
            Next
            ' These waits are skipped when the value is zero or less, as above.
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            Dim oCurrentSelectionSetVision As IntelliCAD.SelectionSet = _cadApplication.ActiveDocument.SelectionSets.Add("act_LORLEFEN_POINT_vis_set2")
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            Dim vDataVision(0) As Short
            Dim flterVision(0) As Object
            ' Group code 0, the entity type, is set to POINT, so this pass takes only point
            ' entities from the same window.
            vDataVision(0) = 0
            flterVision(0) = "POINT"
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            Call oCurrentSelectionSetVision.Select(SelectionSetType.vicSelectionSetCrossingWindow, oFirstCorner, oSecondCorner, vDataVision, flterVision)

            For Each entity As PointEntity In oCurrentSelectionSetVision

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                Prompt("Selecting Vision point No : " & n_counter + 1)
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                Dim points(2) As Double
                ' The coordinates become a three-element x, y, z array, written in the same
                ' invariant x,y,z layout as the inserts.
                points = CType(_cadApplication.Library.ConvertPointsToArray(entity.Coordinates, True), Double())
                full_attribute = points(0).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & points(1).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & points(2).ToString(System.Globalization.CultureInfo.InvariantCulture)
                scl_List.Add(full_attribute)
                n_counter = n_counter + 1

            Next
            ' Returns the combined list, with inserts first and points after; an empty window
            ' gives an empty list.
            Return scl_List

        End Function


        Private Sub ClearSelectionLists()

            ' Empties the eight per-type entity lists exposed by the properties below; the layer
            ' lists are left as they are.
            _faces3D.Clear()
            _polyline3Ds.Clear()
            _circles.Clear()
            _lines.Clear()
            _lightweightPolylines.Clear()
            _mTexts.Clear()
            _points.Clear()
            _texts.Clear()
        End Sub



        ''' <summary>
        ''' Each property returns the field itself rather than a copy, so a caller that adds to or
        ''' clears the list changes what this class holds.
        ''' </summary>
        Public ReadOnly Property XTempListOfLayers() As List(Of mylayer)
            Get
                Return _layerList
            End Get
        End Property

        Public ReadOnly Property ListOfSelectedLayers() As List(Of mylayer)
            Get
                Return _layerCopies
            End Get
        End Property

        Public ReadOnly Property ListOfSelectedLwPolylines() As List(Of mylwPoliline)
            Get
                Return _lightweightPolylines
            End Get
        End Property
        Public ReadOnly Property ListOfSelectedPoints() As List(Of myPoint)
            Get
                Return _points
            End Get
        End Property

        Public ReadOnly Property ListOfSelected3dPolylines() As List(Of my3dPolyline)
            Get
                Return _polyline3Ds
            End Get
        End Property

        Public ReadOnly Property ListOfSelectedLines() As List(Of myLine)
            Get
                Return _lines
            End Get
        End Property
        Public ReadOnly Property ListOfSelectedTexts() As List(Of myText)
            Get
                Return _texts
            End Get
        End Property
        Public ReadOnly Property ListOfSelectedMTexts() As List(Of myMText)
            Get
                Return _mTexts
            End Get
        End Property
        Public ReadOnly Property ListOfSelectedCircles() As List(Of myCircle)
            Get
                Return _circles
            End Get
        End Property

        Public ReadOnly Property ListOfSelected3dFaces() As List(Of my3dFace)
            Get
                Return _faces3D
            End Get
        End Property



        ''' <summary>
        ''' Rebuilds _layerList from the current layer table, asks for two corners, and leaves every
        ''' entity crossing that rectangle in _entitySelection. Nothing is filtered by type, and
        ''' nothing is copied into the per-type lists here.
        ''' </summary>
        Public Sub selectAllEntitiesWindow()

            Prompt("Selecting All Entities")

            Prompt("Selecting All entities inside closed boundary")
            ' Cleared first so the list holds only the layers present at this call, with no
            ' duplicates from earlier calls.
            _layerList.Clear()
            Dim objLayer As Layer

            For Each objLayer In _cadApplication.ActiveDocument.Layers
                Dim newLayer As New mylayer
                newLayer.LayerName = objLayer.Name
                ' Colour is kept as the colour index in text form, and lineweight as its integer
                ' value in text form.
                newLayer.LayerColor = objLayer.color.ColorIndex.ToString()
                newLayer.LayerOn = objLayer.LayerOn
                newLayer.layerFreeze = objLayer.Freeze
                newLayer.Layerlineweight = CStr(CInt(objLayer.Lineweight))
                _layerList.Add(newLayer)
            Next

            Dim corner1(2) As Double
            Dim corner2(2) As Double
            ' GetPoint returns a new array that replaces the one dimensioned above. The second
            ' corner is picked relative to the first.
            corner1 = GetPoint("Select first corner of boundary")
            corner2 = GetCorner(corner1, "Select second corner of boundary")

            ' Add is tried first. If it throws, the set of this name is deleted and Add is retried
            ' once, and a failure then goes to the caller.
            Try
                _entitySelection = _cadApplication.ActiveDocument.SelectionSets.Add("act_LORLEFEN_MAP_set")
            Catch ex As Exception
                _cadApplication.ActiveDocument.SelectionSets.Item("act_LORLEFEN_MAP_set").Delete()
                _entitySelection = _cadApplication.ActiveDocument.SelectionSets.Add("act_LORLEFEN_MAP_set")
            End Try

            ' No filter arguments are passed, so every entity crossing the window is selected,
            ' whatever its type or layer.
            _entitySelection.Select(SelectionSetType.vicSelectionSetCrossingWindow, _cadApplication.Library.ConvertArrayToPoint(corner1, True), _cadApplication.Library.ConvertArrayToPoint(corner2, True))

        End Sub


    End Class


End Class
