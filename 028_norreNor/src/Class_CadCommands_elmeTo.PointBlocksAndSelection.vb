' Creates and reads a custom point block in the active IntelliCAD drawing, and gathers drawing
' entities through named selection sets. createLorlefenPointBlockAndAddPoints defines the
' LorlefenPoint block with three tagged attributes (AA, IPSOMETRO, KODIKOS) and inserts one block
' for each "label@x@y@z@code" string. getListOfLorlefenPoints reads those inserts back into the
' same string layout, changeLorlefenPointsTextHeight lays out their attributes again, and
' SelectLorlefenPointsForDtm turns inserts and plain points inside a picked window into "x@y@z"
' strings. Each selection routine deletes any set that has its fixed name before adding the set
' again, and two of them share the name "test ss", so each one discards the other's set. The
' optional millisecond pauses sit between CAD calls and are skipped at zero or less, while the
' read-only properties expose the class's entity and layer lists.
Imports IntelliCAD.Interop
Imports System.Threading


Partial Public Class norreNor

    Partial Public Class Class_CadCommands_elmeTo

        ''' <summary>
        ''' Defines the "LorlefenPoint" block, a point entity at the origin plus number, elevation and
        ''' code attributes, then inserts one block per entry of pinakas_Simion. A
        ''' time_wait_order_execute of zero or less skips every pause.
        ''' </summary>
        Public Sub createLorlefenPointBlockAndAddPoints(ByVal textHeight As Double, ByVal hasElevation As Boolean, ByVal pinakas_Simion As System.Collections.Generic.List(Of String),
                                                        ByVal time_wait_order_execute As Integer)

            ' newaxis is a scratch array reused for each attribute's position. mycenter2 starts as
            ' the origin for the block definition and is later overwritten with each entry's
            ' insertion point.
            Dim newaxis() As Double
            ReDim newaxis(2)
            Dim mycenter2() As Double
            ReDim mycenter2(2)
            mycenter2(0) = 0
            mycenter2(1) = 0
            mycenter2(2) = 0

            Dim ptResult As IntelliCAD.Point

            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            ' The active layer is switched before each definition, and it ends on "Lorlefen_Point" for
            ' the inserts.
            LayerActive("Lorlefen_ΣΗΜΕΙΟ")
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

            Dim myattdef1, myAttDef2, myattdef3 As IntelliCAD.AttributeDef

            'akolouthei ena point symbolo oi suntetagmenes toy einai 0,0,0
            Dim mainPoint As IntelliCAD.Point

            mainPoint = my_autocad.Library.ConvertArrayToPoint(mycenter2, True)
            Dim Block1 As IntelliCAD.Block
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            ' The definition's base point is the origin, so the point entity of each insert lands
            ' exactly on that insert's insertion point.
            Block1 = my_autocad.ActiveDocument.Blocks.Add(mainPoint, "LorlefenPoint")
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            Block1.AddPointEntity(mainPoint)

            ' With textHeight 2, the number attribute sits at (1, 2.6, 0) from the block base, the
            ' elevation attribute at (1, 0, 0) and the code attribute at (1, -2.6, 0).
            newaxis(0) = mycenter2(0) + textHeight / 2
            newaxis(1) = mycenter2(0) + textHeight * 1.3
            newaxis(2) = mycenter2(0)

            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            LayerActive("Lorlefen_ΑΡΙΘΜΗΣΗ ΣΗΜΕΙΟΥ")
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            ptResult = my_autocad.Library.ConvertArrayToPoint(newaxis, True)

            ' The attribute definitions start with height 1.0 and a single-space default. The loop
            ' below sets the real height and text before each insert.
            myattdef1 = Block1.AddAttributeDef(1.0, IntelliCAD.AttributeMode.vicAttributeModeNormal, "", ptResult, "AA", " ")

            newaxis(0) = mycenter2(0) + textHeight / 2
            newaxis(1) = mycenter2(0)
            newaxis(2) = mycenter2(0)

            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            LayerActive("Lorlefen_ΥΨΟΜΕΤΡΟ ΣΗΜΕΙΟΥ")
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            ptResult = my_autocad.Library.ConvertArrayToPoint(newaxis, True)
            myAttDef2 = Block1.AddAttributeDef(1.0, IntelliCAD.AttributeMode.vicAttributeModeNormal, "", ptResult, "IPSOMETRO", " ")

            newaxis(0) = mycenter2(0) + textHeight / 2
            newaxis(1) = mycenter2(0) - textHeight * 1.3
            newaxis(2) = mycenter2(0)

            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            LayerActive("Lorlefen_ΚΩΔΙΚΟΣ ΣΗΜΕΙΟΥ")
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            ptResult = my_autocad.Library.ConvertArrayToPoint(newaxis, True)
            myattdef3 = Block1.AddAttributeDef(1.0, IntelliCAD.AttributeMode.vicAttributeModeNormal, "", ptResult, "KODIKOS", " ")


            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            LayerActive("Lorlefen_Point")
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)


            ' An empty pinakas_Simion inserts nothing, but the block is still defined and the
            ' completion prompts are still shown.
            For ii = 0 To pinakas_Simion.Count - 1
                ' Each entry must hold at least five "@"-separated fields: label, x, y, elevation
                ' and code. Fewer fields raise an index error. Fields 1 to 3 are converted to
                ' Double with the current culture, and a non-numeric field throws.
                Dim vals As String() = pinakas_Simion(ii).Split("@")

                Dim txt As String = vals(0)

                Dim x As Double = vals(1)
                Dim y As Double = vals(2)
                Dim z As Double = vals(3)

                Dim koty As String = vals(4)

                mycenter2(0) = x
                mycenter2(1) = y
                If hasElevation = False Then
                    mycenter2(2) = 0
                Else
                    mycenter2(2) = z
                End If

                ' The definitions' text and height are set to this entry's values just before
                ' InsertBlock, so each insert is made while the definitions hold that entry's
                ' label, elevation and code.
                myattdef1.TextString = txt
                myattdef1.Height = textHeight
                myAttDef2.TextString = z.ToString
                myAttDef2.Height = textHeight
                myattdef3.TextString = koty
                myattdef3.Height = textHeight

                ptResult = my_autocad.Library.ConvertArrayToPoint(mycenter2, True)

                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                my_autocad.ActiveDocument.ModelSpace.InsertBlock(ptResult, "LorlefenPoint", 1.0, 1.0, 1.0, 0)
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)


                ' The prompt reports the running count, ii + 1, after each insert.
                my_autocad.ActiveDocument.Utility.Prompt(vbCrLf & " Εισαγωγή " & (ii + 1).ToString & " σημείων")

            Next

            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

            my_autocad.ActiveDocument.Utility.Prompt(vbCrLf & "Η εισαγωγή των σημείων ολοκληρώθηκε")
            my_autocad.ActiveDocument.Utility.Prompt(vbCrLf)

        End Sub
        Public Sub getListOfCadPoints(ByRef ListofCadPoints As ArrayList, Optional ByVal time_wait_order_execute As Integer = 100)


            ' Any existing set named "test ss2" is deleted so that Add below does not clash. Exit
            ' For stops the enumeration right after the collection changes.
            For Each myset As IntelliCAD.SelectionSet In my_autocad.ActiveDocument.SelectionSets
                If myset.Name = "test ss2" Then
                    my_autocad.ActiveDocument.SelectionSets.Item("test ss2").Delete()
                    Exit For
                End If
            Next
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            'create a new selection set, such as Test
            Dim myss1 As IntelliCAD.SelectionSet = my_autocad.ActiveDocument.SelectionSets.Add("test ss2")

            ' Group code 0 filters on entity type, so only Point entities are selected, and from
            ' the whole drawing.
            Dim myscurves(0) As Short
            myscurves(0) = 0
            Dim mydatacurves(0) As Object
            mydatacurves(0) = "Point"
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            myss1.Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, Nothing, Nothing, myscurves, mydatacurves)

            ' Each point is appended as a three-element Double array (x, y, z). The caller's list
            ' is not cleared first, so repeated calls accumulate points.
            For Each cadObject As IntelliCAD.PointEntity In myss1

                Dim mycenter(2) As Double
                mycenter = my_autocad.Library.ConvertPointsToArray(cadObject.Coordinates, True)

                ListofCadPoints.Add(mycenter)
            Next
        End Sub
        Public Sub getListOfLorlefenPoints(ByRef ListofTaximetrikon As List(Of String), ByRef listofStaseon As List(Of String),
                                           Optional ByVal time_wait_order_execute As Integer = 100)

            ' This uses the same delete-then-add pattern as above. "test ss" is also the name
            ' changeLorlefenPointsTextHeight uses, so either call discards the other's set.
            For Each myset As IntelliCAD.SelectionSet In my_autocad.ActiveDocument.SelectionSets
                If myset.Name = "test ss" Then
                    my_autocad.ActiveDocument.SelectionSets.Item("test ss").Delete()
                    Exit For
                End If
            Next
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            'create a new selection set, such as Test
            Dim myss As IntelliCAD.SelectionSet = my_autocad.ActiveDocument.SelectionSets.Add("test ss")


            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

            Dim myscodes(0) As Short
            myscodes(0) = 2
            Dim mydatacodes(0) As Object
            mydatacodes(0) = "LorlefenPoint"
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            ' Group code 2 filters on block name, so only LorlefenPoint inserts are returned.
            myss.Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, Nothing, Nothing, myscodes, mydatacodes)
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            If myss.Count > 0 Then
                For i As Integer = 0 To myss.Count - 1
                    Dim myBlockInsert As IntelliCAD.BlockInsert = myss.Item(i)

                    Dim mainpoint As IntelliCAD.Point = New IntelliCAD.Point
                    mainpoint = myBlockInsert.InsertionPoint
                    Dim myAttColl As IntelliCAD.Attributes = myBlockInsert.GetAttributes()
                    Dim myAtt As IntelliCAD.Attribute
                    Dim txt As String = ""
                    Dim txt_Ipsometro As String = ""
                    Dim koty As String = ""
                    ' Attributes are matched by tag, not by position. A missing tag leaves its
                    ' field as an empty string.
                    For jj = 0 To myAttColl.Count - 1
                        myAtt = myAttColl.Item(jj)
                        If myAtt.TagString = "AA" Then
                            txt = myAtt.TextString
                        ElseIf myAtt.TagString = "IPSOMETRO" Then
                            txt_Ipsometro = myAtt.TextString
                        ElseIf myAtt.TagString = "KODIKOS" Then
                            koty = myAtt.TextString
                        End If
                    Next
                    ' Numeric labels go to the first list and anything else to the second. Both
                    ' use "label@x@y@elevation@code", the same field order
                    ' createLorlefenPointBlockAndAddPoints splits on. x and y are written with the
                    ' current culture.
                    If IsNumeric(txt) = True Then
                        ' The elevation field is the attribute's text as stored, not the insertion
                        ' point's z. An empty label fails IsNumeric and goes to listofStaseon,
                        ' while a label "5" goes to ListofTaximetrikon. Both lists are appended to
                        ' and never cleared.
                        Dim mystring As String = txt & "@" & mainpoint.x & "@" & mainpoint.y & "@" & txt_Ipsometro & "@" & koty
                        ListofTaximetrikon.Add(mystring)
                    Else
                        Dim mystring As String = txt & "@" & mainpoint.x & "@" & mainpoint.y & "@" & txt_Ipsometro & "@" & koty
                        listofStaseon.Add(mystring)
                    End If

                Next
            End If
        End Sub
        Public Sub changeLorlefenPointsTextHeight()

            ' Deleting and re-creating "test ss" here runs with no pauses, unlike the selection
            ' routines above.
            For Each myset As IntelliCAD.SelectionSet In my_autocad.ActiveDocument.SelectionSets
                If myset.Name = "test ss" Then
                    my_autocad.ActiveDocument.SelectionSets.Item("test ss").Delete()
                    Exit For
                End If
            Next

            'create a new selection set, such as Test
            Dim myss As IntelliCAD.SelectionSet = my_autocad.ActiveDocument.SelectionSets.Add("test ss")

            Dim myscodes(0) As Short
            myscodes(0) = 2
            Dim mydatacodes(0) As Object
            mydatacodes(0) = "LorlefenPoint"
            myss.Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, Nothing, Nothing, myscodes, mydatacodes)
            ' With no LorlefenPoint inserts the user is not asked for a height.
            If myss.Count = 0 Then
                lorlefen_message("Δέν βρέθηκαν σημεία του Lorlefen στο σχέδιο", "")
                Exit Sub
            End If
            If myss.Count > 0 Then
                ' GetReal asks for the new height once, and the same value is applied to every
                ' insert.
                Dim myNewTextHeight As Double = GetReal("Δώστε το νέο ύψος text των σημείων:")
                For i As Integer = 0 To myss.Count - 1
                    Dim newAxis1 As IntelliCAD.Point = New IntelliCAD.Point
                    Dim newAxis2 As IntelliCAD.Point = New IntelliCAD.Point
                    Dim newAxis3 As IntelliCAD.Point = New IntelliCAD.Point
                    Dim mainpoint As IntelliCAD.Point = New IntelliCAD.Point
                    Dim myBlockInsert As IntelliCAD.BlockInsert = myss(i)
                    mainpoint = myBlockInsert.InsertionPoint
                    Dim myAttColl As IntelliCAD.Attributes = myBlockInsert.GetAttributes()
                    Dim myAtt As IntelliCAD.Attribute
                    ' Offsets are added in drawing units to the insertion point, without applying
                    ' the insert's scale or rotation, and each attribute's rotation is reset to 0.
                    ' For the code attribute, height 2.5 gives insertion + (1.25, -3.25).
                    For jj = 0 To myAttColl.Count - 1
                        myAtt = myAttColl.Item(jj)
                        If myAtt.TagString = "AA" Then
                            ' These offsets repeat the layout of createLorlefenPointBlockAndAddPoints,
                            ' measured from each insertion point. Keep the two in step. For
                            ' example, height 2.5 moves the number to insertion + (1.25, 3.25).
                            newAxis1.x = mainpoint.x + myNewTextHeight / 2
                            newAxis1.y = mainpoint.y + myNewTextHeight * 1.3
                            newAxis1.z = mainpoint.z
                            myAtt.InsertionPoint = newAxis1
                            myAtt.Height = myNewTextHeight
                            myAtt.Rotation = 0
                        ElseIf myAtt.TagString = "IPSOMETRO" Then
                            newAxis2.x = mainpoint.x + myNewTextHeight / 2
                            newAxis2.y = mainpoint.y
                            newAxis2.z = mainpoint.z
                            myAtt.InsertionPoint = newAxis2
                            myAtt.Height = myNewTextHeight
                            myAtt.Rotation = 0
                        ElseIf myAtt.TagString = "KODIKOS" Then
                            newAxis3.x = mainpoint.x + myNewTextHeight / 2
                            newAxis3.y = mainpoint.y - myNewTextHeight * 1.3
                            newAxis3.z = mainpoint.z
                            myAtt.InsertionPoint = newAxis3
                            myAtt.Height = myNewTextHeight
                            myAtt.Rotation = 0
                        End If

                    Next
                    ' Update refreshes each insert after its attributes move. regen after the loop
                    ' redraws the drawing once.
                    myBlockInsert.Update()
                Next

            End If
            regen()
        End Sub
        ''' <summary>
        ''' Exact name match over all block definitions. This lets a caller avoid defining
        ''' "LorlefenPoint" twice.
        ''' </summary>
        Public Function checkIfdcadPointBlockExist() As Boolean
            Dim mypath = "LorlefenPoint"

            ' The loop returns at the first definition named exactly "LorlefenPoint". With no
            ' match, or with no blocks, the result is False.
            For i As Integer = 0 To my_autocad.ActiveDocument.Blocks.Count - 1
                If my_autocad.ActiveDocument.Blocks.Item(i).Name = mypath Then
                    Return True
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' Returns "x@y@z" strings from two passes over the same crossing window. LorlefenPoint inserts
        ''' come first, then plain Point entities. A crossing window also takes objects that only
        ''' touch the boundary.
        ''' </summary>
        Public Function SelectLorlefenPointsForDtm(Optional ByVal time_wait_order_execute As Integer = 75) As List(Of String)

            Dim mylistofLorlefenPoints As New List(Of String)
            Dim mySelectionSet As IntelliCAD.SelectionSet

            ' The two passes use different set names, "simia gia dimiourgia DTM" for inserts and
            ' "simia gia dimiourgia DTM3" for points, and each set is deleted first if it exists.
            For Each myset As IntelliCAD.SelectionSet In my_autocad.ActiveDocument.SelectionSets
                If myset.Name = "simia gia dimiourgia DTM" Then
                    my_autocad.ActiveDocument.SelectionSets.Item("simia gia dimiourgia DTM").Delete()
                    Exit For
                End If
            Next
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            mySelectionSet = my_autocad.ActiveDocument.SelectionSets.Add("simia gia dimiourgia DTM")
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

            Dim myscodes1 As Short() = New Short(0) {}
            myscodes1(0) = Convert.ToInt16(2)
            Dim mydatacodes1 As Object() = New Object(0) {}
            mydatacodes1(0) = "LorlefenPoint"

            ' GetCorner takes Pt1 as the base for the second pick. Both corners are converted once
            ' and reused for the second selection, so both passes cover the same window.
            Dim Pt1() As Double = GetPoint("επιλέξτε την πρώτη γωνία: ")
            Dim Pt2() As Double = GetCorner(Pt1, "επιλέξτε την άλλη γωνία: ")


            Dim mypoint1, mypoint2 As IntelliCAD.Point
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            mypoint1 = New IntelliCAD.Point
            mypoint2 = New IntelliCAD.Point
            mypoint1 = my_autocad.Library.ConvertArrayToPoint(Pt1, True)
            mypoint2 = my_autocad.Library.ConvertArrayToPoint(Pt2, True)

            mySelectionSet.Select(IntelliCAD.SelectionSetType.vicSelectionSetCrossingWindow,
                                  mypoint1, mypoint2, myscodes1, mydatacodes1)


            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            Prompt(vbCrLf & " Παρακαλώ περιμένετε: ")

            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            ' si counts across both passes, so the prompted number keeps rising from the inserts
            ' on into the plain points.
            Dim si As Integer = 0
            For Each myItem As IntelliCAD.BlockInsert In mySelectionSet
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                Prompt(vbCrLf & "Σημεία που επιλέχθηκαν: " & (si + 1).ToString)
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                Dim insPoint As IntelliCAD.Point = New IntelliCAD.Point
                insPoint = myItem.InsertionPoint

                Dim myAttColl As IntelliCAD.Attributes = myItem.GetAttributes()
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                Dim z_Ipsometro As Double = 0
                For jj = 0 To myAttColl.Count - 1
                    Dim myAtt As IntelliCAD.Attribute
                    myAtt = myAttColl.Item(jj)
                    If myAtt.TagString = "IPSOMETRO" Then
                        Try
                            z_Ipsometro = CDbl(myAtt.TextString)
                        Catch ex As Exception
                            z_Ipsometro = 0
                        End Try
                    End If
                Next

                Dim item As String = insPoint.x & "@" & insPoint.y & "@" & z_Ipsometro
                mylistofLorlefenPoints.Add(item)

                si += 1
            Next

            For Each myset As IntelliCAD.SelectionSet In my_autocad.ActiveDocument.SelectionSets
                If myset.Name = "simia gia dimiourgia DTM3" Then
                    my_autocad.ActiveDocument.SelectionSets.Item("simia gia dimiourgia DTM3").Delete()
                    Exit For
                End If
            Next
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            'create a new selection set, such as Test
            Dim mySS3 As IntelliCAD.SelectionSet = my_autocad.ActiveDocument.SelectionSets.Add("simia gia dimiourgia DTM3")
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

            Dim myscodes3 As Short() = New Short(0) {}
            ' Group code 0 with "Point" picks plain point entities, and their z comes straight
            ' from their coordinates.
            myscodes3(0) = Convert.ToInt16(0)
            Dim mydatacodes3 As Object() = New Object(0) {}
            mydatacodes3(0) = "Point"
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            mySS3.Select(IntelliCAD.SelectionSetType.vicSelectionSetCrossingWindow,
                                  mypoint1, mypoint2, myscodes3, mydatacodes3)

            For Each myItem As IntelliCAD.PointEntity In mySS3
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                Prompt(vbCrLf & "Σημεία που επιλέχθηκαν: " & (si + 1).ToString)
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                Dim myptcoords(2) As Double
                myptcoords = my_autocad.Library.ConvertPointsToArray(myItem.Coordinates, True)
                ' The numbers are joined with the current culture, as in the first pass.
                Dim item As String = myptcoords(0) & "@" & myptcoords(1) & "@" & myptcoords(2)
                mylistofLorlefenPoints.Add(item)

                si += 1
            Next


            Return mylistofLorlefenPoints
        End Function

        ''' <summary>
        ''' Empties all eight entity lists that the ListOfSelected properties return.
        ''' TempListOfLayers and myListOfLayers are left untouched.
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
        ''' Returns the layer list that selectAllEntitiesWindow rebuilds. Because the property
        ''' returns the List object itself, callers see and can change its contents.
        ''' </summary>
        ReadOnly Property XTempListOfLayers As List(Of mylayer)
            Get
                Return Me.TempListOfLayers
            End Get

        End Property
        'list of selected layers
        ReadOnly Property ListOfSelectedLayers As List(Of mylayer)
            Get
                Return Me.myListOfLayers
            End Get
        End Property

        'list of selected Lw Polylines
        ReadOnly Property ListOfSelectedLwPolylines As List(Of mylwPoliline)
            Get
                Return Me.myListOfLwPolylines
            End Get
        End Property

        'list of selected points
        ReadOnly Property ListOfSelectedPoints As List(Of myPoint)
            Get
                ' Like the other properties here, this returns the list that clearMyList empties,
                ' not a copy.
                Return Me.myListOfPoints
            End Get

        End Property

        'list of selected 3d polylines
        ReadOnly Property ListOfSelected3dPolylines As List(Of my3dPolyline)
            Get
                Return Me.myListOf3dPolylines
            End Get

        End Property


        'list of selected Lines
        ReadOnly Property ListOfSelectedLines As List(Of myLine)
            Get
                Return Me.myListOfLines
            End Get

        End Property

        'list of selected Texts
        ReadOnly Property ListOfSelectedTexts As List(Of myText)
            Get
                Return Me.myListOfTexts
            End Get

        End Property


        'list of selected MTexts
        ReadOnly Property ListOfSelectedMTexts As List(Of myMText)
            Get
                Return Me.myListOfMTexts
            End Get

        End Property

        'list of selected Circles
        ReadOnly Property ListOfSelectedCircles As List(Of myCircle)
            Get
                Return Me.myListOfCircles
            End Get

        End Property


        'list of selected 3dfaces
        ReadOnly Property ListOfSelected3dFaces As List(Of my3dFace)
            Get
                Return Me.myListOf3dFaces
            End Get

        End Property
        Sub selectAllEntitiesWindow()

            Prompt("Έλεγχος των Layer σχεδίου, παρακαλώ περιμένετε...")
            Prompt(vbCrLf)

            ' The layer snapshot is rebuilt from scratch on each call, with one mylayer per
            ' drawing layer and the color stored as the text of its color index.
            TempListOfLayers.Clear()

            Dim cadLayer As IntelliCAD.Layer
            For Each cadLayer In my_autocad.ActiveDocument.Layers


                Dim newlayer As New mylayer
                newlayer.LayerName = cadLayer.Name
                newlayer.LayerColor = cadLayer.color.ColorIndex.ToString
                newlayer.LayerOn = cadLayer.LayerOn
                newlayer.layerFreeze = cadLayer.Freeze
                newlayer.Layerlineweight = cadLayer.Lineweight

                TempListOfLayers.Add(newlayer)
            Next

            Dim pt1(2), pt2(2) As Double


            ' The same message is shown for both corner picks, and GetCorner uses pt1 as its base.
            pt1 = GetPoint("Επιλέξτε περιοχή για εξαγωγή σε Kml:")
            pt2 = GetCorner(pt1, "Επιλέξτε περιοχή για εξαγωγή σε Kml:")

#Region "SELECTION SET ALL ENTITIES IN DOCUMENT"
            ' Add fails when a set named "SelectedCadObjects" already exists. The catch then
            ' deletes that set and adds it again, and a failure in that retry is not caught.
            Try
                SelectedCadObjects = my_autocad.ActiveDocument.SelectionSets.Add("SelectedCadObjects")
            Catch ex As Exception
                my_autocad.ActiveDocument.SelectionSets.Item("SelectedCadObjects").Delete()
                SelectedCadObjects = my_autocad.ActiveDocument.SelectionSets.Add("SelectedCadObjects")
            End Try
            ' No filter codes are passed, so every entity type inside or crossing the window is
            ' selected. The entity lists are not filled here.
            SelectedCadObjects.Select(IntelliCAD.SelectionSetType.vicSelectionSetCrossingWindow,
                    my_autocad.Library.ConvertArrayToPoint(pt1, True), my_autocad.Library.ConvertArrayToPoint(pt2, True))

#End Region
        End Sub

    End Class

End Class
