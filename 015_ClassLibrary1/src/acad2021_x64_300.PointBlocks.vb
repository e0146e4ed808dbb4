' Builds, reads back and restyles labelled point blocks in the active AutoCAD drawing through its
' COM object model. The creation method fills one block definition with a point and three
' attribute definitions, then inserts one reference per delimited input string. The other methods
' find objects with filtered named selection sets, either collecting point coordinates and
' attribute text into caller-supplied lists or repositioning attribute text for a new height. All
' methods reach the drawing through mAcadApp and are gated by eWVHxdvdya calls.
Imports AutoCAD
Imports System.Threading.Thread


Partial Public Class acad2021_x64_300

    Public Partial Class Class_CadCommands

        ''' <summary>
        ''' Re-reads acadApp on every access, so each method works on whichever application object
        ''' acadApp holds at call time.
        ''' </summary>
        Private ReadOnly Property mAcadApp As AutoCAD.AcadApplication
            Get
                Return acadApp
            End Get
        End Property

        Public Sub createLorlefenPointBlockAndAddPoints(textHeight As Double, hasElevation As Boolean, pinakas_Simion As List(Of String), time_wait_order_execute As Integer)

            ' The whole body runs only when eWVHxdvdya(56) returns True; otherwise the call does
            ' nothing.
            If eWVHxdvdya(56) Then

                Dim pointLorlefen(2), insBase(2) As Double

                Dim pintLorlefenBlock As AutoCAD.AcadBlock

                pointLorlefen(0) = 0 : pointLorlefen(1) = 0 : pointLorlefen(2) = 0


                ' Every Sleep in this file pauses between COM calls for the given milliseconds;
                ' zero or a negative value skips all of the pauses.
                If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)
                LayerActive(ekyHrWWdEQ(986))
                If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)
                pintLorlefenBlock = mAcadApp.ActiveDocument.Blocks.Add(pointLorlefen, ekyHrWWdEQ(1010))
                ' Blocks.Add returns the existing definition if the name is taken, so its contents are cleared first.
                For j As Integer = pintLorlefenBlock.Count - 1 To 0 Step -1
                    pintLorlefenBlock.Item(j).Delete()
                Next
                If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)
                ' Putting a point entity at the block origin makes each inserted reference carry a
                ' point at its insertion coordinates.
                pintLorlefenBlock.AddPoint(pointLorlefen)


                If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)




                ' INSERTION POINT α/α
                insBase(0) = pointLorlefen(0) + textHeight / 2
                ' pointLorlefen is still all zeros here, so labels are placed relative to the block
                ' origin. With textHeight 2, the rows sit at y 2.6, 0 and -2.6, all shifted 1 to
                ' the right.
                insBase(1) = pointLorlefen(0) + textHeight * 1.3
                insBase(2) = pointLorlefen(0)
                If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)
                LayerActive(ekyHrWWdEQ(1040))
                If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)
                ' The height of 1 is only a starting value, since the loop sets every attribute's
                ' height to textHeight before each insert.
                Dim att_SN As AcadAttribute = pintLorlefenBlock.AddAttribute(1, AcAttributeMode.acAttributeModeNormal, "", insBase, ekyHrWWdEQ(1060), ekyHrWWdEQ(1064))

                ' INSERTION POINT X
                insBase(0) = pointLorlefen(0) + textHeight / 2
                insBase(1) = pointLorlefen(0)
                insBase(2) = pointLorlefen(0)
                If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)
                LayerActive(ekyHrWWdEQ(1068))
                If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)
                Dim att_X As AcadAttribute = pintLorlefenBlock.AddAttribute(1, AcAttributeMode.acAttributeModeNormal, "", insBase, ekyHrWWdEQ(1096), ekyHrWWdEQ(1104))


                ' INSERTION POINT Y
                insBase(0) = pointLorlefen(0) + textHeight / 2
                insBase(1) = pointLorlefen(0) - textHeight * 1.3
                insBase(2) = pointLorlefen(0)
                If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)
                LayerActive(ekyHrWWdEQ(1108))
                If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)
                Dim att_Y As AcadAttribute = pintLorlefenBlock.AddAttribute(1, AcAttributeMode.acAttributeModeNormal, "", insBase, ekyHrWWdEQ(1148), ekyHrWWdEQ(1170))

                If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)
                LayerActive(ekyHrWWdEQ(1176))
                If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)

                ' The three attribute definitions are edited inside the loop and then inserted. A
                ' block reference takes its attribute values from the definition when it is
                ' created, so each reference keeps the texts of its own input line even though the
                ' definition is overwritten on the next pass.
                For i As Integer = 0 To pinakas_Simion.Count - 1

                    Dim kathe_String As String = pinakas_Simion.Item(i)
                    ' The fields are strings, and the Double assignments below convert them
                    ' implicitly using the current culture's number format; text that does not
                    ' parse throws.
                    Dim pinakas_temp() As String = kathe_String.Split("@"c)

                    Dim syntetagmenhN As String = pinakas_temp(0)
                    Dim x As Double = pinakas_temp(1)
                    Dim y As Double = pinakas_temp(2)
                    Dim z As Double = pinakas_temp(3)
                    Dim kodikos As String = pinakas_temp(4)

                    pointLorlefen(0) = x
                    pointLorlefen(1) = y

                    ' With hasElevation False, z still appears in the X attribute text, but the
                    ' reference itself is placed at elevation 0.
                    If hasElevation = False Then
                        pointLorlefen(2) = 0
                    Else
                        pointLorlefen(2) = z
                    End If

                    att_SN.TextString = syntetagmenhN
                    att_SN.Height = textHeight

                    ' The attribute held in att_X receives the z value, not x.
                    att_X.TextString = z.ToString
                    att_X.Height = textHeight

                    att_Y.TextString = kodikos
                    att_Y.Height = textHeight


                    If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)
                    ' Inserts with unit scale on all axes and zero rotation, so the label offsets
                    ' set in the definition keep their drawing size.
                    mAcadApp.ActiveDocument.ModelSpace.InsertBlock(pointLorlefen, ekyHrWWdEQ(22), 1, 1, 1, 0)
                    If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)
                    ' Reports a 1-based running count after each insert.
                    mAcadApp.ActiveDocument.Utility.Prompt(ekyHrWWdEQ(1198) & i + 1 & ekyHrWWdEQ(14))
                    If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)
                    myCadUpdate()
                    If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)
                Next

                If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)
                mAcadApp.ActiveDocument.Utility.Prompt(ekyHrWWdEQ(1226))
                mAcadApp.ActiveDocument.Utility.Prompt(ekyHrWWdEQ(94))

                ' Errors from activation are ignored, so the final update below still runs.
                Try
                    myAppActivate()
                Catch ex As Exception

                End Try


                If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)
                myCadUpdate()

            End If

        End Sub

        ''' <summary>
        ''' Appends to ListofCadPoints without clearing it. Each added element is the three-value
        ''' Coordinates array of one selected object. The body runs only when eWVHxdvdya(60) returns
        ''' False.
        ''' </summary>
        Public Sub getListOfCadPoints(ByRef ListofCadPoints As ArrayList, Optional ByVal time_wait_order_execute As Integer = 100)

            If Not eWVHxdvdya(60) Then

                ' Leaves the loop right after the delete, because removing a set while enumerating
                ' the collection would invalidate the enumeration. SelectionSets.Add fails on a
                ' name that already exists.
                For Each item As AcadSelectionSet In mAcadApp.ActiveDocument.SelectionSets
                    If item.Name = ekyHrWWdEQ(1380) Then
                        mAcadApp.ActiveDocument.SelectionSets.Item(ekyHrWWdEQ(1384)).Delete()
                        Exit For
                    End If
                Next
                If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)
                Dim newSelectionSet As AcadSelectionSet = mAcadApp.ActiveDocument.SelectionSets.Add(ekyHrWWdEQ(1386))
                ' Group code 0 filters the selection by entity type, so the set is built with a
                ' single filter pair.
                Dim group(0) As Short
                group(0) = 0

                Dim code(0) As Object
                code(0) = ekyHrWWdEQ(204)
                If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)
                newSelectionSet.Select(AcSelect.acSelectionSetAll, , , group, code)

                ' Each selected item is cast to AcadPoint, and its Coordinates are read from it.
                For Each item As AcadPoint In newSelectionSet
                    Dim coord(2) As Double

                    coord = item.Coordinates

                    ListofCadPoints.Add(coord)


                Next

            End If

        End Sub

        ''' <summary>
        ''' Reads every selected block reference and sorts it by its SN attribute text. References
        ''' whose SN text is numeric go to ListofTaximetrikon, and the rest go to listofStaseon.
        ''' Both lists are appended to and never cleared. Each entry joins the SN text, the
        ''' insertion X, the insertion Y, and the X and Y attribute texts; the insertion Z is not
        ''' included.
        ''' </summary>
        Public Sub getListOfLorlefenPoints(ByRef ListofTaximetrikon As List(Of String), ByRef listofStaseon As List(Of String), Optional ByVal time_wait_order_execute As Integer = 100)

            If Not eWVHxdvdya(64) Then

                For Each item As AcadSelectionSet In mAcadApp.ActiveDocument.SelectionSets
                    If item.Name = ekyHrWWdEQ(1408) Then
                        mAcadApp.ActiveDocument.SelectionSets.Item(ekyHrWWdEQ(1432)).Delete()
                        Exit For
                    End If
                Next
                If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)
                Dim newSelectionSet As AcadSelectionSet = mAcadApp.ActiveDocument.SelectionSets.Add(ekyHrWWdEQ(1444))

                Dim group(0) As Short
                ' Group code 2 filters on block name, so only references to the block named by
                ' ekyHrWWdEQ(22) are selected, the same name used by InsertBlock in the creation
                ' method.
                group(0) = 2
                Dim code(0) As Object
                code(0) = ekyHrWWdEQ(22)
                If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)
                newSelectionSet.Select(AcSelect.acSelectionSetAll, , , group, code)

                If time_wait_order_execute > 0 Then Sleep(time_wait_order_execute)

                If newSelectionSet.Count > 0 Then
                    For Each item As AcadBlockReference In newSelectionSet
                        Dim SN As String
                        Dim X As String
                        Dim Y As String
                        Dim pointAutoCAD = item.InsertionPoint
                        Dim atts = item.GetAttributes

                        ' Matches attributes by tag. A tag the reference does not have leaves its
                        ' variable Nothing, which concatenates as empty text.
                        For u As Integer = 0 To UBound(atts)
                            Dim ctra As AcadAttributeReference = atts(u)
                            If ctra.TagString = ekyHrWWdEQ(1504) Then
                                SN = ctra.TextString
                            ElseIf ctra.TagString = ekyHrWWdEQ(1520) Then
                                X = ctra.TextString
                            ElseIf ctra.TagString = ekyHrWWdEQ(1540) Then
                                Y = ctra.TextString
                            End If
                        Next

                        ' An SN that is Nothing or non-numeric fails IsNumeric, so such a
                        ' reference lands in listofStaseon.
                        If IsNumeric(SN) = True Then
                            Dim str As String = SN & ekyHrWWdEQ(5)
                            str = str & pointAutoCAD(0) & ekyHrWWdEQ(5)
                            str = str & pointAutoCAD(1) & ekyHrWWdEQ(5)
                            str = str & X & ekyHrWWdEQ(5)
                            str = str & Y
                            ListofTaximetrikon.Add(str)
                        Else
                            ' Uses different separator strings between the fields than the numeric
                            ' branch does.
                            Dim str As String = SN & ekyHrWWdEQ(1550)
                            str = str & pointAutoCAD(0) & ekyHrWWdEQ(1560)
                            str = str & pointAutoCAD(1) & ekyHrWWdEQ(1572)
                            str = str & X & ekyHrWWdEQ(1584)
                            str = str & Y
                            listofStaseon.Add(str)
                        End If

                    Next
                End If

            End If

        End Sub

        ''' <summary>
        ''' Re-lays out the three attributes of every matching block reference for a height read
        ''' from the user. It uses the same offsets as the creation method, but measured from each
        ''' reference's own insertion point. Rotation is reset to 0.
        ''' </summary>
        Public Sub changeLorlefenPointsTextHeight()

            If eWVHxdvdya(68) Then

                For Each item As AcadSelectionSet In mAcadApp.ActiveDocument.SelectionSets
                    If item.Name = ekyHrWWdEQ(1634) Then
                        mAcadApp.ActiveDocument.SelectionSets.Item(ekyHrWWdEQ(1658)).Delete()
                        Exit For
                    End If
                Next
                Dim newSelectionSet As AcadSelectionSet = mAcadApp.ActiveDocument.SelectionSets.Add(ekyHrWWdEQ(1660))

                Dim group(0) As Short
                group(0) = 2
                Dim code(0) As Object
                code(0) = ekyHrWWdEQ(1670)
                newSelectionSet.Select(AcSelect.acSelectionSetAll, , , group, code)

                ' With no matches, shows a message and exits before myCadUpdate, so the drawing is
                ' not refreshed.
                If (newSelectionSet.Count = 0) Then
                    lorlefen_message(ekyHrWWdEQ(1672), "")
                    Exit Sub
                ElseIf newSelectionSet.Count > 0 Then
                    ' A single height from GetReal applies to every selected reference.
                    Dim textHight As Double = GetReal(ekyHrWWdEQ(1722))

                    For Each item As AcadBlockReference In newSelectionSet

                        Dim cadPoint As Object
                        Dim atts As Object
                        Dim attPoint_SN(2) As Double
                        Dim attPoint_X(2) As Double
                        Dim attPoint_Y(2) As Double

                        cadPoint = item.InsertionPoint
                        atts = item.GetAttributes

                        For u As Integer = 0 To UBound(atts)
                            Dim ctrap As AcadAttributeReference = atts(u)
                            If ctrap.TagString = ekyHrWWdEQ(1796) Then

                                ' With height 2.5 and insertion (10, 20, 5), SN moves to (11.25,
                                ' 23.25, 5), X to (11.25, 20, 5) and Y to (11.25, 16.75, 5).
                                attPoint_SN(0) = cadPoint(0) + textHight / 2
                                attPoint_SN(1) = cadPoint(1) + textHight * 1.3
                                attPoint_SN(2) = cadPoint(2)

                                ctrap.InsertionPoint = attPoint_SN
                                ctrap.Height = textHight
                                ctrap.Rotation = 0
                            ElseIf ctrap.TagString = ekyHrWWdEQ(1804) Then
                                attPoint_X(0) = cadPoint(0) + textHight / 2
                                attPoint_X(1) = cadPoint(1)
                                attPoint_X(2) = cadPoint(2)
                                ctrap.InsertionPoint = attPoint_X
                                ctrap.Height = textHight
                                ctrap.Rotation = 0
                            ElseIf ctrap.TagString = ekyHrWWdEQ(1826) Then
                                attPoint_Y(0) = cadPoint(0) + textHight / 2
                                attPoint_Y(1) = cadPoint(1) - textHight * 1.3
                                attPoint_Y(2) = cadPoint(2)
                                ctrap.InsertionPoint = attPoint_Y
                                ctrap.Height = textHight
                                ctrap.Rotation = 0
                            End If
                        Next

                    Next

                End If

                ' Runs once after all references are edited, not once per reference.
                myCadUpdate()
            End If

        End Sub

        ''' <summary>
        ''' Checks the block table of the active document for a definition named ekyHrWWdEQ(1844).
        ''' Unlike the other methods, it has no eWVHxdvdya gate.
        ''' </summary>
        Public Function checkIfdcadPointBlockExist() As Boolean

            Dim blocksName As String = ekyHrWWdEQ(1844)
            Dim pintLorlefenBlock As AutoCAD.AcadBlock

            ' Scans by index and returns True at the first name match. It returns False only after
            ' every definition has been checked, including for an empty table.
            For it As Integer = 0 To (mAcadApp.ActiveDocument.Blocks.Count - 1)
                pintLorlefenBlock = mAcadApp.ActiveDocument.Blocks.Item(it)
                If pintLorlefenBlock.Name = blocksName Then
                    Return True
                End If
            Next
            Return False
        End Function

    End Class

End Class
