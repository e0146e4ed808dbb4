' Reads and edits instances of the lorlefen_PointBlock block and plain POINT entities through
' named selection sets, and captures a layer snapshot plus a window selection for other members of
' the class. Each routine first deletes any selection set with the name it is about to create and
' then re-adds it, because adding a set under a name that already exists raises an error.
' getListOfLorlefenPoints and SelectLorlefenPointsForDtm turn blocks and points into
' space-separated strings built from coordinates and attribute values.
' changeLorlefenPointsTextHeight moves and resizes the block attributes in place.
' selectAllEntitiesWindow fills the shared layer list and leaves its result in the selection set
' behind ssget_SelectionSet.
Imports System.Math
Imports BricscadApp
Imports BricscadDb

Partial Public Class bricscad_2025
    Partial Public Class Class_CadCommands
        'mod 5 update 06 04 2024
        Private _XTempListOfLayers As List(Of mylayer)
        ''' <summary>
        ''' The read-only properties further down return these same list instances, so callers that
        ''' change a returned list change the field itself.
        ''' </summary>
        Private _ListOfSelectedLayers As List(Of mylayer)
        Private _ListOfSelectedLwPolylines As List(Of mylwPoliline)
        Private _ListOfSelectedPoints As List(Of myPoint)
        Private _ListOfSelected3dPolylines As List(Of my3dPolyline)
        Private _ListOfSelectedLines As List(Of myLine)
        Private _ListOfSelectedTexts As List(Of myText)
        Private _ListOfSelectedMTexts As List(Of myMText)
        Private _ListOfSelectedCircles As List(Of myCircle)
        Private _ListOfSelected3dFaces As List(Of my3dFace)

        'end mod 5 06 04 2024


        Private Property ssget_SelectionSet As AcadSelectionSet
            Get
                ' Backed by the Selset field, so a set stored here by selectAllEntitiesWindow is
                ' the same set that Selset refers to.
                Return Selset
            End Get
            Set(value As AcadSelectionSet)
                Selset = value
            End Set
        End Property
        'bricscad version 2025 
        Public Sub getListOfLorlefenPoints(ByRef ListofTaximetrikon As List(Of String), ByRef listofStaseon As List(Of String), Optional time_wait_order_execute As Integer = 100)
            ' Appends one string per point block, in the form "taxi X Y stase text", built from
            ' the insertion point and three attribute values. Example: KMDA_TAXIMIK "12",
            ' insertion (100.5, 200.25), KMDA_STASIS "S1", no KMDA_SCHOLIA gives "12 100.5 200.25
            ' S1 " in ListofTaximetrikon. The lists are appended to and never cleared. Numbers are
            ' turned into text with the current culture.
            Dim sset As AcadSelectionSet
            ' An existing "dcadset" is removed so that the Add call below does not fail on a
            ' duplicate name.
            For Each aSelSet As AcadSelectionSet In ThisDrawing.ActiveDocument.SelectionSets
                If aSelSet.Name = "dcadset" Then
                    ThisDrawing.ActiveDocument.SelectionSets.Item("dcadset").Delete()
                    Exit For
                End If
            Next
            ' A wait of zero or less skips every pause in this method.
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            sset = ThisDrawing.ActiveDocument.SelectionSets.Add("dcadset")
            Dim Code(0) As Short
            Dim val(0) As Object
            ' DXF group code 2 filters on block name, so only references to lorlefen_PointBlock are
            ' selected. This is why the loop can cast every item to AcadBlockReference.
            Code(0) = 2
            val(0) = "lorlefen_PointBlock"

            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            ' acSelectionSetAll takes no corner points and searches the whole drawing, with only
            ' the block-name filter applied.
            sset.Select(BricscadDb.AcSelect.acSelectionSetAll,,, Code, val)
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

            If (sset.Count > 0) Then
                ' These are declared outside the block loop and reset for each block, so a block
                ' missing one of the three attributes leaves that value empty.
                Dim xtext As String, xtaxi As String, xstase As String
                For Each bref As BricscadDb.AcadBlockReference In sset
                    Dim InsertionPoint, BlockAttributes
                    xtext = Nothing : xtaxi = Nothing : xstase = Nothing
                    InsertionPoint = bref.InsertionPoint
                    BlockAttributes = bref.GetAttributes()
                    For i = 0 To UBound(BlockAttributes)
                        Dim temp_BlockAttributes As BricscadDb.AcadAttributeReference
                        temp_BlockAttributes = BlockAttributes(i)
                        If temp_BlockAttributes.TagString = "KMDA_TAXIMIK" Then
                            xtaxi = temp_BlockAttributes.TextString
                        ElseIf temp_BlockAttributes.TagString = "KMDA_STASIS" Then
                            xstase = temp_BlockAttributes.TextString
                        ElseIf temp_BlockAttributes.TagString = "KMDA_SCHOLIA" Then
                            xtext = temp_BlockAttributes.TextString
                        End If
                    Next
                    ' IsNumeric is False for an empty value, so a block without a KMDA_TAXIMIK
                    ' attribute goes to listofStaseon.
                    If (IsNumeric(xtaxi) = True) Then
                        Dim sstring_1 As String = xtaxi & " " & InsertionPoint(0) & " " & InsertionPoint(1) & " " & xstase & " " & xtext
                        ListofTaximetrikon.Add(sstring_1)
                    Else
                        Dim sstring_2 As String = xtaxi & " " & InsertionPoint(0) & " " & InsertionPoint(1) & " " & xstase & " " & xtext
                        listofStaseon.Add(sstring_2)
                    End If
                Next
            End If

        End Sub
        Public Sub changeLorlefenPointsTextHeight()
            ' Asks for one height and re-lays out the three known attributes of every point block
            ' around its insertion point, setting rotation to 0. Example: with height 2 and
            ' insertion (10, 20, 0), KMDA_TAXIMIK moves to (11, 22.6, 0), KMDA_STASIS to (11, 20,
            ' 0) and KMDA_SCHOLIA to (11, 17.4, 0). Other attributes are left untouched.
            Dim sset As AcadSelectionSet
            For Each aSelSet As AcadSelectionSet In ThisDrawing.ActiveDocument.SelectionSets
                If aSelSet.Name = "dcadtextSet" Then
                    ThisDrawing.ActiveDocument.SelectionSets.Item("dcadtextSet").Delete()
                    Exit For
                End If
            Next

            sset = ThisDrawing.ActiveDocument.SelectionSets.Add("dcadtextSet")
            Dim Code(0) As Short
            Dim val(0) As Object
            Code(0) = 2
            val(0) = "lorlefen_PointBlock"

            sset.Select(BricscadDb.AcSelect.acSelectionSetAll,,, Code, val)
            ' Returns before prompting for a height when the drawing has no point blocks.
            If sset.Count = 0 Then

                lorlefen_message("No lorlefen points", "")
                Exit Sub
            End If
            Dim hgt As Double
            If (sset.Count > 0) Then
                ' The value entered is applied exactly as given, with no range check, and it also
                ' scales the offsets below.
                hgt = GetReal("\nGive Text Height : ")

                For Each bref As BricscadDb.AcadBlockReference In sset
                    Dim BlockAttributes, InsertionPoint
                    ' All three are Double arrays of three elements and are assigned whole to an
                    ' attribute's InsertionPoint.
                    Dim TaxPoint(2), StasPoint(2), TextPoint(2) As Double
                    InsertionPoint = bref.InsertionPoint
                    BlockAttributes = bref.GetAttributes()
                    For i = 0 To UBound(BlockAttributes)
                        Dim temp_BlockAttributes As BricscadDb.AcadAttributeReference
                        temp_BlockAttributes = BlockAttributes(i)
                        If temp_BlockAttributes.TagString = "KMDA_TAXIMIK" Then
                            TaxPoint(0) = InsertionPoint(0) + (hgt / 2)
                            TaxPoint(1) = InsertionPoint(1) + (hgt * 1.3)
                            TaxPoint(2) = InsertionPoint(2)
                            temp_BlockAttributes.InsertionPoint = TaxPoint
                            temp_BlockAttributes.Height = hgt
                            temp_BlockAttributes.Rotation = 0.0#
                        ElseIf temp_BlockAttributes.TagString = "KMDA_STASIS" Then
                            StasPoint(0) = InsertionPoint(0) + (hgt / 2)
                            StasPoint(1) = InsertionPoint(1)
                            StasPoint(2) = InsertionPoint(2)
                            temp_BlockAttributes.InsertionPoint = StasPoint
                            temp_BlockAttributes.Height = hgt
                            temp_BlockAttributes.Rotation = 0.0#
                        ElseIf temp_BlockAttributes.TagString = "KMDA_SCHOLIA" Then
                            TextPoint(0) = InsertionPoint(0) + (hgt / 2)
                            TextPoint(1) = InsertionPoint(1) - (hgt * 1.3)
                            TextPoint(2) = InsertionPoint(2)
                            temp_BlockAttributes.InsertionPoint = TextPoint
                            temp_BlockAttributes.Height = hgt
                            temp_BlockAttributes.Rotation = 0.0#
                        End If
                    Next
                Next
            End If

            ' Runs after all the attributes have been changed.
            myCadUpdate()


        End Sub
        ''' <summary>
        ''' Compares each block definition name with the fixed name, in index order, and returns
        ''' True at the first match. It returns False when the collection is empty or nothing
        ''' matches.
        ''' </summary>
        Public Function checkIfdcadPointBlockExist() As Boolean
            Dim oBlockName As String = "lorlefen_PointBlock"
            For i As Integer = 0 To (ThisDrawing.ActiveDocument.Blocks.Count - 1)
                If (ThisDrawing.ActiveDocument.Blocks.Item(i).Name = oBlockName) Then
                    Return True
                End If
            Next
            Return False
        End Function
        Public Function SelectLorlefenPointsForDtm(Optional time_wait_order_execute As Integer = 75) As List(Of String)
            ' Returns "X Y Z" strings for everything in one user-picked window: first the point
            ' blocks, with Z taken from the KMDA_QUOTA attribute, then plain POINT entities, with
            ' Z taken from their own coordinates. Example: a block at (5, 7) with KMDA_QUOTA
            ' "12.5" gives "5 7 12.5".
            Dim ListOfcoord As List(Of String)
            ListOfcoord = New List(Of String)
            Dim X As Integer
            For Each sels As AcadSelectionSet In ThisDrawing.ActiveDocument.SelectionSets
                If sels.Name = "dcaddtmpoints" Then
                    ThisDrawing.ActiveDocument.SelectionSets.Item("dcaddtmpoints").Delete()
                    Exit For
                End If
            Next
            ' Unlike getListOfLorlefenPoints, the pauses here run for every value, including 0.
            System.Threading.Thread.Sleep(time_wait_order_execute)
            Dim sset = ThisDrawing.ActiveDocument.SelectionSets.Add("dcaddtmpoints")
            System.Threading.Thread.Sleep(time_wait_order_execute)
            Dim Code(0) As Short
            Code(0) = 2
            Dim val(0) As Object
            val(0) = "lorlefen_PointBlock"
            ' Both corners are kept and reused for the POINT selection below, so both passes cover
            ' the same area.
            Dim ptOne = GetPoint("\nSelect Points from here: ")
            Dim ptTwo = GetCorner(ptOne, "\nSelect Points to here: ")
            System.Threading.Thread.Sleep(time_wait_order_execute)
            ' A crossing selection also catches blocks that only touch the window edge.
            sset.Select(BricscadDb.AcSelect.acSelectionSetCrossing, ptOne, ptTwo, Code, val)
            System.Threading.Thread.Sleep(time_wait_order_execute)
            Prompt("for text")
            System.Threading.Thread.Sleep(time_wait_order_execute)
            For Each bref As BricscadDb.AcadBlockReference In sset
                System.Threading.Thread.Sleep(time_wait_order_execute)
                ' X counts every item processed across both loops, so the POINT numbering carries
                ' on from the block count.
                Prompt("Block name : " & X + 1)
                System.Threading.Thread.Sleep(time_wait_order_execute)
                Dim instapoint() As Double = bref.InsertionPoint
                Dim BlockAttributes = bref.GetAttributes()
                System.Threading.Thread.Sleep(time_wait_order_execute)
                ' The initializer resets this local on every loop pass, so a block without
                ' KMDA_QUOTA gets altitude 0.
                Dim myAlt As Double = 0.0
                Dim altOk As Boolean = True
                For i = 0 To UBound(BlockAttributes)
                    Dim temp_BlockAttributes As BricscadDb.AcadAttributeReference
                    temp_BlockAttributes = BlockAttributes(i)
                    If temp_BlockAttributes.TagString = "KMDA_QUOTA" Then
                        Try
                            ' The attribute text is converted to Double using the current culture.
                            ' Text that cannot be parsed throws here and the point is skipped.
                            myAlt = temp_BlockAttributes.TextString
                        Catch ex As Exception
                            myAlt = 0.0
                            altOk = False
                        End Try
                    End If
                Next
                ' The block's own insertion Z is ignored. The third value is always the attribute
                ' value, or 0 when the block has no KMDA_QUOTA.
                Dim mystasi As String = instapoint(0) & " " & instapoint(1) & " " & myAlt
                If altOk Then ListOfcoord.Add(mystasi)
                X = X + 1
            Next
            ' A second set name is used because "dcaddtmpoints" still exists and holds the block
            ' selection.
            For Each aSelSet As AcadSelectionSet In ThisDrawing.ActiveDocument.SelectionSets
                If aSelSet.Name = "dcaddtmpointsP" Then
                    ThisDrawing.ActiveDocument.SelectionSets.Item("dcaddtmpointsP").Delete()
                    Exit For
                End If
            Next
            System.Threading.Thread.Sleep(time_wait_order_execute)
            Dim sset1 = ThisDrawing.ActiveDocument.SelectionSets.Add("dcaddtmpointsP")
            System.Threading.Thread.Sleep(time_wait_order_execute)
            Dim Code1(0) As Short
            ' DXF group code 0 filters on entity type, which is why the loop below can treat every
            ' item as an AcadPoint.
            Code1(0) = 0
            Dim val1(0) As Object
            val1(0) = "POINT"

            System.Threading.Thread.Sleep(time_wait_order_execute)
            sset1.Select(BricscadDb.AcSelect.acSelectionSetCrossing, ptOne, ptTwo, Code1, val1)
            System.Threading.Thread.Sleep(time_wait_order_execute)

            For Each bref1 As BricscadDb.AcadPoint In sset1
                System.Threading.Thread.Sleep(time_wait_order_execute)
                Prompt("POINT : " & X + 1)
                System.Threading.Thread.Sleep(time_wait_order_execute)
                Dim xstring_1 As String
                Dim ins_pt(2) As Double
                ins_pt = bref1.Coordinates
                xstring_1 = ins_pt(0) & " " & ins_pt(1) & " " & ins_pt(2)
                ListOfcoord.Add(xstring_1)
                X = X + 1
            Next

            Return ListOfcoord

        End Function
        ''' <summary>
        ''' Each property returns its list instance itself, not a copy.
        ''' </summary>
        Public ReadOnly Property XTempListOfLayers As List(Of mylayer)
            Get
                Return _XTempListOfLayers
            End Get
        End Property
        Public ReadOnly Property ListOfSelectedLayers As List(Of mylayer)
            Get
                Return _ListOfSelectedLayers
            End Get
        End Property
        Public ReadOnly Property ListOfSelectedLwPolylines As List(Of mylwPoliline)
            Get
                Return _ListOfSelectedLwPolylines
            End Get
        End Property
        Public ReadOnly Property ListOfSelectedPoints As List(Of myPoint)
            Get
                Return _ListOfSelectedPoints
            End Get
        End Property
        Public ReadOnly Property ListOfSelected3dPolylines As List(Of my3dPolyline)
            Get
                Return _ListOfSelected3dPolylines
            End Get
        End Property
        Public ReadOnly Property ListOfSelectedLines As List(Of myLine)
            Get
                Return _ListOfSelectedLines
            End Get
        End Property
        Public ReadOnly Property ListOfSelectedTexts As List(Of myText)
            Get
                Return _ListOfSelectedTexts
            End Get
        End Property
        Public ReadOnly Property ListOfSelectedMTexts As List(Of myMText)
            Get
                Return _ListOfSelectedMTexts
            End Get
        End Property
        Public ReadOnly Property ListOfSelectedCircles As List(Of myCircle)
            Get
                Return _ListOfSelectedCircles
            End Get
        End Property
        Public ReadOnly Property ListOfSelected3dFaces As List(Of my3dFace)
            Get
                Return _ListOfSelected3dFaces
            End Get
        End Property
        Public Sub selectAllEntitiesWindow()
            ' Any failure to activate the application is ignored so that the selection still goes
            ' ahead.
            Try
                myAppActivate()
            Catch ex As Exception
            End Try
            ' mod 5 update 06 05 2024
            Prompt("select layers for selecting entities")
            Prompt("\n")
            ' The list is rebuilt from scratch on each call, with one entry per layer in the
            ' drawing. Color and lineweight are stored as text: the color index number and the
            ' numeric lineweight value.
            _XTempListOfLayers.Clear()
            For Each lay As AcadLayer In ThisDrawing.ActiveDocument.Layers
                Dim NewLayer As mylayer
                NewLayer = New mylayer
                NewLayer.LayerName = lay.Name
                NewLayer.LayerColor = lay.TrueColor.ColorIndex.ToString()
                NewLayer.LayerOn = lay.LayerOn
                NewLayer.layerFreeze = lay.Freeze
                NewLayer.Layerlineweight = CStr(lay.Lineweight)
                _XTempListOfLayers.Add(NewLayer)
            Next
            Dim p1(2), p2(2) As Double
            ' The user picks two corners, and these define the crossing window used below.
            p1 = ThisDrawing.ActiveDocument.Utility.GetPoint(, vbLf & "Specify first point: ")
            p2 = ThisDrawing.ActiveDocument.Utility.GetCorner(p1, vbLf & "Specify opposite corner: ")
            ' Add throws when "SS_3" already exists. The catch deletes that set and adds it again,
            ' so the code after this block always works with an empty set under this name.
            Try
                ssget_SelectionSet = ThisDrawing.ActiveDocument.SelectionSets.Add("SS_3")
            Catch ex As Exception
                ThisDrawing.ActiveDocument.SelectionSets.Item("SS_3").Delete()
                ssget_SelectionSet = ThisDrawing.ActiveDocument.SelectionSets.Add("SS_3")
            End Try

            ' No filter is passed, so every entity that lies inside or crosses the window is
            ' selected, whatever its layer.
            ssget_SelectionSet.Select(AcSelect.acSelectionSetCrossing, p1, p2)
        End Sub
        'end mod 5 06 05 2024


    End Class

End Class
