Imports GcadVbaLib
Imports gs2wg
Imports System.Text
Imports System.Threading
Imports GstarCAD_2018.GstarCAD_2018x64_180626
Partial Public Class GstarCAD_2018x64_180626
Partial Public Class Class_CadCommands_GstarCAD

    ' The CAD application that connect2Cad attaches to (thisDrawing).
    Private ReadOnly Property GcadApp As GcadVbaLib.GcadApplication
        Get
            Return thisDrawing
        End Get
    End Property

    ''' <summary>
    ''' Builds a block definition holding a point and three attributes, then inserts one reference
    ''' per entry. Each entry is split on '@' into description, easting, northing, elevation and
    ''' code; fewer than five fields throws outside any Try, and CDbl parses with the current
    ''' culture.
    ''' </summary>
    Public Sub createLorlefenPointBlockAndAddPoints(textHeight As Double, hasElevation As Boolean, pinakas_Simion As List(Of String), time_wait_order_execute As Integer)


        If EncodedStrings.eWVHxdvdya(48) Then


            Dim UCS_Coords(2) As Double
            Dim TextInsertionPoint(2) As Double

            UCS_Coords(0) = 0
            UCS_Coords(1) = 0
            UCS_Coords(2) = 0

            ' Every automation call is preceded by the same optional pause; zero or a negative
            ' value skips all pauses.
            If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)
            Call LayerActive(EncodedStrings.ekyHrWWdEQ(4698))

            If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)
            Dim _blockObj = GcadApp.ActiveDocument.Blocks.Add(UCS_Coords, EncodedStrings.ekyHrWWdEQ(4724))

            If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)
            _blockObj.AddPoint(UCS_Coords)

            If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)
            ' Attribute offsets from the block base point, in multiples of text height: name (h/2,
            ' 1.3h), elevation (h/2, 0), code (h/2, -1.3h). With h = 2 that gives (1, 2.6), (1, 0)
            ' and (1, -2.6). UCS_Coords is still all zero here, so only the offsets count.
            TextInsertionPoint(0) = UCS_Coords(0) + (textHeight / 2)
            TextInsertionPoint(1) = UCS_Coords(0) + 1.3 * textHeight
            TextInsertionPoint(2) = UCS_Coords(0)
            If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)
            Call LayerActive(EncodedStrings.ekyHrWWdEQ(4746))
            If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)
            Dim _nameAtt As GcadAttribute = _blockObj.AddAttribute(1, GcAttributeMode.gcAttributeModeNormal, "", TextInsertionPoint, EncodedStrings.ekyHrWWdEQ(4792), EncodedStrings.ekyHrWWdEQ(4800)) 'name attribute - probably it is ok!

            TextInsertionPoint(0) = UCS_Coords(0) + (textHeight / 2)
            TextInsertionPoint(1) = UCS_Coords(0)
            TextInsertionPoint(2) = UCS_Coords(0)
            If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)
            Call LayerActive(EncodedStrings.ekyHrWWdEQ(4806))
            If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)
            Dim _elevationAtt As GcadAttribute = _blockObj.AddAttribute(1, GcAttributeMode.gcAttributeModeNormal, "", TextInsertionPoint, EncodedStrings.ekyHrWWdEQ(4852), EncodedStrings.ekyHrWWdEQ(4874))


            TextInsertionPoint(0) = UCS_Coords(0) + (textHeight / 2)
            TextInsertionPoint(1) = UCS_Coords(0) - 1.3 * textHeight
            TextInsertionPoint(2) = UCS_Coords(0)
            If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)
            Call LayerActive(EncodedStrings.ekyHrWWdEQ(4880))
            If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)
            Dim _codeAtt As GcadAttribute = _blockObj.AddAttribute(1, GcAttributeMode.gcAttributeModeNormal, "", TextInsertionPoint, EncodedStrings.ekyHrWWdEQ(4924), EncodedStrings.ekyHrWWdEQ(4942)) 'code attribute - probably it is ok!


            If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)
            If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)
            Call LayerActive(EncodedStrings.ekyHrWWdEQ(4948))
            If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)
            For indexOfPoint As Integer = 0 To pinakas_Simion.Count - 1

                Dim indexOfPointString As String = pinakas_Simion(indexOfPoint)

                Dim splitters As String() = indexOfPointString.Split("@"c)

                Dim descriptionOfPoint As String = CStr(splitters(0))
                Dim easting As Double = CDbl(splitters(1))
                Dim northing As Double = CDbl(splitters(2))
                Dim elevation As Double = CDbl(splitters(3))
                Dim code As String = CStr(splitters(4))

                UCS_Coords(0) = CDbl(easting)
                UCS_Coords(1) = CDbl(northing)
                ' Without elevation the point sits at z = 0, but the elevation attribute below
                ' still shows the parsed value.
                If hasElevation = False Then
                    UCS_Coords(2) = 0
                Else
                    UCS_Coords(2) = CDbl(elevation)
                End If

                ' The attribute definitions are rewritten before every insert, so each new
                ' reference takes this point's text and height as its attribute values.
                _nameAtt.TextString = descriptionOfPoint
                _nameAtt.Height = textHeight

                ' ToString uses the current culture, so the decimal separator can differ from the
                ' imported text.
                _elevationAtt.TextString = elevation.ToString()
                _elevationAtt.Height = textHeight

                _codeAtt.TextString = code
                _codeAtt.Height = textHeight

                If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)
                ' Inserted at scale 1 and rotation 0, which the attribute offsets above assume.
                GcadApp.ActiveDocument.ModelSpace.InsertBlock(UCS_Coords, EncodedStrings.ekyHrWWdEQ(4972), 1, 1, 1, 0) 'block with attributes is inserted!

                If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)
                ' The progress count is 1-based.
                GcadApp.ActiveDocument.Utility.Prompt(EncodedStrings.ekyHrWWdEQ(4994) & (indexOfPoint + 1) & EncodedStrings.ekyHrWWdEQ(5022))

                If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)
                myCadUpdate()

                If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)
            Next
            GcadApp.ActiveDocument.Utility.Prompt(EncodedStrings.ekyHrWWdEQ(5042))
            GcadApp.ActiveDocument.Utility.Prompt(EncodedStrings.ekyHrWWdEQ(5120))
            ' A failure to activate the window is ignored so the final update still runs.
            Try
                myAppActivate()
            Catch ex As Exception
            End Try
            myCadUpdate()

        End If


    End Sub


    ''' <summary>
    ''' Appends the coordinates of every selected entity to the caller's list without clearing it
    ''' first.
    ''' </summary>
    Public Sub getListOfCadPoints(ByRef ListofCadPoints As ArrayList, Optional time_wait_order_execute As Integer = 100)
        If EncodedStrings.eWVHxdvdya(52) Then
            Dim cadSelectionSets As GcadSelectionSets
            Dim cadSelectionSet As GcadSelectionSet
            Dim PointXYZ As Double()


            ' Add throws when a set with this name already exists, so the error is swallowed here.
            Try
                cadSelectionSets = GcadApp.ActiveDocument.SelectionSets.Add(EncodedStrings.ekyHrWWdEQ(5128)) 'CAD function prepei na einai mesa "Try" giati an uparxei hdh "S" tote petaei error pou mporei na stamatisei to programma
            Catch ex As Exception
            End Try

            ' The set is deleted whether or not Add succeeded, then created again below, so the
            ' selection always starts empty.
            GcadApp.ActiveDocument.SelectionSets.Item(EncodedStrings.ekyHrWWdEQ(5146)).Delete() 'prepei na adiasete to parapano selection set wste na kataskeuastei apo pano o pinakas gia to AllList
            If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)

            cadSelectionSet = GcadApp.ActiveDocument.SelectionSets.Add(EncodedStrings.ekyHrWWdEQ(5164)) 'sto parapano selection set perilambanontai ola ta simeia kai blocks sto sxedio
            If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)

            ' Group code 0 filters by entity type. The filter has to match only point entities, or
            ' the GcadPoint cast in the loop throws.
            Dim GroupCodes(0) As Short
            GroupCodes(0) = 0 'sto GroupCodes krataw oti onoma tou typou tou selection set
            Dim DataValues(0) As Object
            DataValues(0) = EncodedStrings.ekyHrWWdEQ(5182) 'sto selection set perilambanetai to blocks kai oi makrografies! EDW!!!
            If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)


            ' Selects across the whole drawing, all layers included.
            cadSelectionSet.Select(GcSelect.gcSelectionSetAll, , , GroupCodes, DataValues) 'dimiourgoume selection se oles tis leyer

            For Each cadPoint As GcadPoint In cadSelectionSet
                ReDim PointXYZ(2)
                ' Coordinates returns a three-element X, Y, Z array.
                PointXYZ = cadPoint.Coordinates
                ListofCadPoints.Add(PointXYZ)
            Next
        End If

    End Sub


    ''' <summary>
    ''' Sorts the selected block references into two caller-owned lists by whether the name
    ''' attribute is numeric. Neither list is cleared first.
    ''' </summary>
    Public Sub getListOfLorlefenPoints(ByRef ListofTaximetrikon As List(Of String), ByRef listofStaseon As List(Of String), Optional time_wait_order_execute As Integer = 100)


        If EncodedStrings.eWVHxdvdya(56) Then

            Dim selectionSet As GcadSelectionSet
            Try
                ' If a set with this name already exists, it is deleted and recreated so the
                ' selection starts empty.
                selectionSet = GcadApp.ActiveDocument.SelectionSets.Add(EncodedStrings.ekyHrWWdEQ(5196)) 'CAD function prepei na einai mesa "Try" giati an uparxei hdh "S" tote petaei error pou mporei na stamatisei to programma
            Catch ex As Exception
                GcadApp.ActiveDocument.SelectionSets.Item(EncodedStrings.ekyHrWWdEQ(5214)).Delete() 'prepei na adiasete to parapano selection set wste na kataskeuastei apo pano o pinakas gia to AllList
                selectionSet = GcadApp.ActiveDocument.SelectionSets.Add(EncodedStrings.ekyHrWWdEQ(5232)) 'sto parapano selection set perilambanontai ola ta simeia kai blocks sto sxedio
            End Try

            If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)

            Dim GroupCodes(0) As Short
            ' Group code 2 filters by block name.
            GroupCodes(0) = 2
            Dim DataValues(0) As Object
            DataValues(0) = EncodedStrings.ekyHrWWdEQ(5250)
            If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)

            selectionSet.Select(GcSelect.gcSelectionSetAll, , , GroupCodes, DataValues) 'dimiourgoume selection se oles tis leyer

            If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)


            If selectionSet.Count > 0 Then
                For Each blockReference As GcadBlockReference In selectionSet 'bres olous tous bloks sthn anaforwn katagrafh kai kratas ta apoteleusmata tou kathe blok sto Blocksum List.,ran na mhn pane kai midenika block oso aforta anaforwn katagrafes
                    ' Any failure while reading one block skips that block only. The rest are
                    ' still processed.
                    Try
                        Dim x As Integer
                        Dim attribs As Object
                        Dim att As GcadAttributeReference
                        Dim myvarTaximetrikon As String
                        Dim myvarStaseis As String
                        Dim Insert_x_point As Object
                        Dim descriptionOfPoint As String = Nothing
                        Dim yCoordinateOfPoint As String = Nothing
                        Dim codeOfPoint As String = Nothing

                        Insert_x_point = blockReference.InsertionPoint
                        attribs = blockReference.GetAttributes 'dose per arxh dimiourgoume to name tou block , an anhkei ontws sta dexidesia taksinomimeno as pw a mas do8ei mesw tou attribute "NAME" h "ONOMA"
                        For x = 0 To UBound(attribs)
                            att = attribs(x)

                            ' Tags are compared exactly as stored, so a tag differing only in case
                            ' is not matched.
                            If att.TagString = EncodedStrings.ekyHrWWdEQ(5272) Then
                                descriptionOfPoint = att.TextString
                            ElseIf att.TagString = EncodedStrings.ekyHrWWdEQ(5280) Then
                                yCoordinateOfPoint = att.TextString
                            ElseIf att.TagString = EncodedStrings.ekyHrWWdEQ(5302) Then
                                codeOfPoint = att.TextString
                            End If
                        Next

                        'edw briskoume to sugkekrimeno simeio pou uparxei sto ActiveDocument kai koitoume an einai taximetriko h un simeio stasis...dhladh edw mas intereseis
                        If IsNumeric(descriptionOfPoint) Then
                            ' Each entry is built as description, insertion X, insertion Y, the
                            ' second tag's text, then code, joined by separators from the store.
                            myvarTaximetrikon = descriptionOfPoint & EncodedStrings.ekyHrWWdEQ(5320) & Insert_x_point(0) & EncodedStrings.ekyHrWWdEQ(5326) & Insert_x_point(1) & EncodedStrings.ekyHrWWdEQ(5332) & yCoordinateOfPoint & EncodedStrings.ekyHrWWdEQ(5338) & codeOfPoint
                            ListofTaximetrikon.Add(myvarTaximetrikon)
                        Else
                            myvarStaseis = descriptionOfPoint & EncodedStrings.ekyHrWWdEQ(5344) & Insert_x_point(0) & EncodedStrings.ekyHrWWdEQ(5350) & Insert_x_point(1) & EncodedStrings.ekyHrWWdEQ(5356) & yCoordinateOfPoint & EncodedStrings.ekyHrWWdEQ(5362) & codeOfPoint
                            listofStaseon.Add(myvarStaseis)
                        End If
                    Catch ex As Exception

                    End Try

                Next
            End If

        End If


    End Sub

    ''' <summary>
    ''' Resizes and repositions the three attributes of every matching block using the same offsets
    ''' as creation, and resets their rotation to 0.
    ''' </summary>
    Public Sub changeLorlefenPointsTextHeight()
        If EncodedStrings.eWVHxdvdya(60) Then


            Dim selectionSet As GcadSelectionSet
            Try
                selectionSet = GcadApp.ActiveDocument.SelectionSets.Add(EncodedStrings.ekyHrWWdEQ(5368)) 'CAD function prepei na einai mesa "Try" giati an uparxei hdh "S" tote petaei error pou mporei na stamatisei to programma
            Catch ex As Exception
                GcadApp.ActiveDocument.SelectionSets.Item(EncodedStrings.ekyHrWWdEQ(5386)).Delete() 'prepei na adiasete to parapano selection set wste na kataskeuastei apo pano o pinakas gia to AllList
                selectionSet = GcadApp.ActiveDocument.SelectionSets.Add(EncodedStrings.ekyHrWWdEQ(5404)) 'sto parapano selection set perilambanontai ola ta simeia kai blocks sto sxedio
            End Try

            Dim GroupCodes(0) As Short
            GroupCodes(0) = 2
            Dim DataValues(0) As Object
            DataValues(0) = EncodedStrings.ekyHrWWdEQ(5422) ' sto selection set perilambanetai to blocks kai oi makrografies! EDW!!!

            selectionSet.Select(GcSelect.gcSelectionSetAll, , , GroupCodes, DataValues)

            ' With no matching blocks, a message is shown and nothing is changed.
            If selectionSet.Count = 0 Then
                lorlefen_message(EncodedStrings.ekyHrWWdEQ(5444), "")
                Return
            End If
            If selectionSet.Count > 0 Then
                ' One height is asked for once and applied to every block.
                Dim text_height As Double = GetReal(EncodedStrings.ekyHrWWdEQ(5526))

                For Each blockReference As GcadBlockReference In selectionSet
                    Dim nameTextTargetPoint(2) As Double
                    Dim elevationTextTargetPoint(2) As Double
                    Dim codeTextTargetPoint(2) As Double
                    Dim Insert_x_point As Object
                    Dim attribs As Object
                    Dim att As GcadAttributeReference

                    Insert_x_point = blockReference.InsertionPoint
                    attribs = blockReference.GetAttributes 'dose per arxh dimiourgoume to name tou block , an anhkei ontws sta dexidesia taksinomimeno as pw a mas do8ei mesw tou attribute "NAME" h "ONOMA"
                    For x As Integer = 0 To UBound(attribs)
                        att = attribs(x)
                        If att.TagString = EncodedStrings.ekyHrWWdEQ(5600) Then
                            ' Offsets are added to the world insertion point, ignoring block scale
                            ' and rotation. For h = 2.5 at (100, 200, 5): name (101.25, 203.25,
                            ' 5), elevation (101.25, 200, 5), code (101.25, 196.75, 5).
                            nameTextTargetPoint(0) = Insert_x_point(0) + (text_height / 2)
                            nameTextTargetPoint(1) = Insert_x_point(1) + 1.3 * text_height
                            nameTextTargetPoint(2) = Insert_x_point(2)
                            att.InsertionPoint = nameTextTargetPoint
                            att.Height = text_height
                            att.Rotation = 0
                        ElseIf att.TagString = EncodedStrings.ekyHrWWdEQ(5608) Then
                            elevationTextTargetPoint(0) = Insert_x_point(0) + (text_height / 2)
                            elevationTextTargetPoint(1) = Insert_x_point(1)
                            elevationTextTargetPoint(2) = Insert_x_point(2)
                            att.InsertionPoint = elevationTextTargetPoint
                            att.Height = text_height
                            att.Rotation = 0
                        ElseIf att.TagString = EncodedStrings.ekyHrWWdEQ(5630) Then
                            codeTextTargetPoint(0) = Insert_x_point(0) + (text_height / 2)
                            codeTextTargetPoint(1) = Insert_x_point(1) - 1.3 * text_height
                            codeTextTargetPoint(2) = Insert_x_point(2)
                            att.InsertionPoint = codeTextTargetPoint
                            att.Height = text_height
                            att.Rotation = 0
                        End If
                    Next 'gia ola ta attributes tou block

                Next 'gia kanena block se selection set
            End If 'elegxos to selection set na exei mesa blocks
            ' A single update after all blocks keeps the redraw to one pass.
            myCadUpdate()

        End If


    End Sub


    ''' <summary>
    ''' True only when a block definition named exactly as the stored name exists. An empty block
    ''' table gives False.
    ''' </summary>
    Function checkIfdcadPointBlockExist() As Boolean

        Dim targetLorlefenBlock As String = EncodedStrings.ekyHrWWdEQ(5648)

        For index = 0 To GcadApp.ActiveDocument.Blocks.Count - 1

            Dim block As GcadBlock = GcadApp.ActiveDocument.Blocks.Item(index)

            If block.Name = targetLorlefenBlock Then
                Return True
            End If

        Next

        Return False

    End Function


End Class
End Class
