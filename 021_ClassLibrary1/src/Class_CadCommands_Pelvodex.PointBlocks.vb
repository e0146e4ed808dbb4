' Places point records in the active CAD drawing as inserts of a block made of one point entity
' and three attribute definitions, and reads the coordinates of point entities back out. Both
' drawing methods take each record as a string of '@'-separated fields (name, x, y, z,
' description), place an insert at x, y and either z or 0, and write a progress prompt per record.
' createLorlefenReferencePointAndAddPoints first selects existing references by block name, then
' either rebuilds the layers and definition or fills the attributes of each new insert by tag;
' createLorlefenPointBlockAndAddPoints always takes the build path. Every CAD call can be spaced
' by a Thread.Sleep of time_wait_order_execute milliseconds, and every name comes from a
' StringTable lookup. Calls share no fields here; what persists between them lives in the
' document: named selection sets, layers and the block definition.
Partial Public Class pelvodex2020_build_200617

    Partial Public Class Class_CadCommands_Pelvodex

        ''' <summary>
        ''' Draws each entry of pinakas_Simion as an insert of a point block carrying three
        ''' attributes: name, elevation and description. When the selection below finds no matching
        ''' references, the layers and block definition are built here. Otherwise the existing
        ''' definition is reused and each insert's attributes are filled by tag. Nothing is drawn
        ''' when eWVHxdvdya(72) returns False.
        ''' </summary>
        Public Sub createLorlefenReferencePointAndAddPoints(ByVal textHeight As Double,
                                                   ByVal hasElevation As Boolean,
                                                   ByVal pinakas_Simion As List(Of String),
                                                   ByVal time_wait_order_execute As Integer)
            ' Stays -1 unless the search over Blocks below finds a definition with the looked-up
            ' name; only a non-negative index leads to a Delete.
            Dim lorlefenBlockIndex As Integer = -1
            If Not StringTable.eWVHxdvdya(72) Then
                Exit Sub
            End If

            Dim lorlefenSelsetBlkRef As IntelliCAD.SelectionSet
            ' Looks for a leftover selection set before Add is called below. The loop stops right
            ' after the Delete because removing an item changes the collection being enumerated.
            For Each lorlefenSelset As IntelliCAD.SelectionSet In _cadApplication.ActiveDocument.SelectionSets
                If lorlefenSelset.Name = StringTable.ekyHrWWdEQ(6398) Then
                    _cadApplication.ActiveDocument.SelectionSets.Item(StringTable.ekyHrWWdEQ(6416)).Delete()
                    Exit For
                End If
            Next

            ' Every pause in this file uses the same guard, so a zero or negative
            ' time_wait_order_execute skips all sleeps and runs the CAD calls back to back.
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If

            lorlefenSelsetBlkRef = _cadApplication.ActiveDocument.SelectionSets.Add(StringTable.ekyHrWWdEQ(6434))

            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If

            ' In a selection filter, group code 2 matches an object's name, so this selection
            ' picks up the block references whose block name equals the filter string. The
            ' one-element type and data arrays must stay the same length.
            Dim dcadfiltertypes(0) As Short
            dcadfiltertypes(0) = 2
            Dim dcadfilterdata(0) As Object
            dcadfilterdata(0) = StringTable.ekyHrWWdEQ(6452)
            lorlefenSelsetBlkRef.Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, Nothing, Nothing, dcadfiltertypes, dcadfilterdata)

            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If

            Dim arrayCadOrizontio() As Double
            Dim cadOrizontioPoint As IntelliCAD.Point

            Dim lorlefenBlock As IntelliCAD.Block
            Dim lorlefenAttdefSimio As IntelliCAD.AttributeDef
            Dim lorlefenAttdefTopothetisi As IntelliCAD.AttributeDef
            Dim lorlefenAttdefAra As IntelliCAD.AttributeDef

            ' No references found means the definition can be dropped and rebuilt with the current
            ' textHeight layout. If references exist, the else branch keeps the old definition,
            ' and textHeight is not used at all.
            If lorlefenSelsetBlkRef.Count = 0 Then
                ' Searches by index and stops at the first name match. If no block has that name,
                ' the index stays -1 and nothing is deleted.
                For i As Integer = 0 To _cadApplication.ActiveDocument.Blocks.Count - 1
                    Dim lorlefenTempBlock As IntelliCAD.Block = _cadApplication.ActiveDocument.Blocks.Item(i)
                    If lorlefenTempBlock.Name = StringTable.ekyHrWWdEQ(6474) Then
                        lorlefenBlockIndex = i
                        Exit For
                    End If
                Next
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                If lorlefenBlockIndex >= 0 Then
                    _cadApplication.ActiveDocument.Blocks.Item(lorlefenBlockIndex).Delete()
                End If
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                'elegxos gia na dw an to layer yparxei hdh f7iaxnei new layer kai otan 'ginei kalws allazei to current layer
                Try
                    LayerAdd(StringTable.ekyHrWWdEQ(6496))
                Catch ex As Exception
                    'layer uparxei hdh
                End Try
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                Try
                    LayerAdd(StringTable.ekyHrWWdEQ(6522))
                Catch ex As Exception
                    'layer uparxei hdh
                End Try
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                Try
                    LayerAdd(StringTable.ekyHrWWdEQ(6568))
                Catch ex As Exception
                    'layer uparxei hdh
                End Try
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                Try
                    LayerAdd(StringTable.ekyHrWWdEQ(6614))
                Catch ex As Exception
                    'layer uparxei hdh
                End Try
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                ' Three slots for x, y and z. The array is reused for each attribute position and
                ' rebuilt into a Point each time.
                ReDim arrayCadOrizontio(2)
                Dim dArrayInsertionPoint(2) As Double
                dArrayInsertionPoint(0) = 0.0
                dArrayInsertionPoint(1) = 0.0
                dArrayInsertionPoint(2) = 0.0
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' Sets the layer that is current while the block, its point entity and each
                ' attribute definition are added. Each LayerActive before an Add below can send
                ' that item to its own layer.
                LayerActive(StringTable.ekyHrWWdEQ(6658))
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' The block's base point is the origin, so attribute offsets below are measured
                ' from it and each insert's position is the record's coordinates.
                Dim cadOrigin As IntelliCAD.Point = _cadApplication.Library.ConvertArrayToPoint(dArrayInsertionPoint, True)
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                lorlefenBlock = _cadApplication.ActiveDocument.Blocks.Add(cadOrigin, StringTable.ekyHrWWdEQ(6684))
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' The point entity sits exactly on the base point, so every insert puts a point
                ' object at the record's x, y and z.
                lorlefenBlock.AddPointEntity(cadOrigin)
                ' The name attribute goes half a text height to the right and 1.3 text heights
                ' above the base point. With textHeight 0.5 it sits at X 0.25, Y 0.65. All three
                ' rows use dArrayInsertionPoint(0), which is still 0.0 at this point.
                arrayCadOrizontio(0) = dArrayInsertionPoint(0) + textHeight / 2
                arrayCadOrizontio(1) = dArrayInsertionPoint(0) + (textHeight * 1.3)
                arrayCadOrizontio(2) = dArrayInsertionPoint(0)

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                LayerActive(StringTable.ekyHrWWdEQ(6706))
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                cadOrizontioPoint = _cadApplication.Library.ConvertArrayToPoint(arrayCadOrizontio, True)
                lorlefenAttdefSimio = lorlefenBlock.AddAttributeDef(1, IntelliCAD.AttributeMode.vicAttributeModeNormal, "",
                                                                cadOrizontioPoint, StringTable.ekyHrWWdEQ(6752), StringTable.ekyHrWWdEQ(6760))


                ' The middle row, the elevation, sits on the base point's Y. With textHeight 0.5
                ' it is at X 0.25, Y 0.
                arrayCadOrizontio(0) = dArrayInsertionPoint(0) + textHeight / 2
                arrayCadOrizontio(1) = dArrayInsertionPoint(0)
                arrayCadOrizontio(2) = dArrayInsertionPoint(0)

                LayerActive(StringTable.ekyHrWWdEQ(6766))
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                cadOrizontioPoint = _cadApplication.Library.ConvertArrayToPoint(arrayCadOrizontio, True)
                lorlefenAttdefTopothetisi = lorlefenBlock.AddAttributeDef(1, IntelliCAD.AttributeMode.vicAttributeModeNormal, "",
                                                                cadOrizontioPoint, StringTable.ekyHrWWdEQ(6812), StringTable.ekyHrWWdEQ(6834))

                arrayCadOrizontio(0) = dArrayInsertionPoint(0) + textHeight / 2
                ' The description row mirrors the name row below the base point. With textHeight
                ' 0.5 its Y is -0.65, so consecutive rows are 0.65 apart.
                arrayCadOrizontio(1) = dArrayInsertionPoint(0) - (textHeight * 1.3)
                arrayCadOrizontio(2) = dArrayInsertionPoint(0)

                LayerActive(StringTable.ekyHrWWdEQ(6840))
                cadOrizontioPoint = _cadApplication.Library.ConvertArrayToPoint(arrayCadOrizontio, True)
                lorlefenAttdefAra = lorlefenBlock.AddAttributeDef(1, IntelliCAD.AttributeMode.vicAttributeModeNormal, "",
                                                                cadOrizontioPoint, StringTable.ekyHrWWdEQ(6884), StringTable.ekyHrWWdEQ(6902))

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' The layer made current here holds every insert created by the loop below.
                LayerActive(StringTable.ekyHrWWdEQ(6908))
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                For i As Integer = 0 To pinakas_Simion.Count - 1
                    Dim textSimio As String, x As Double, y As Double, z As Double, textAhra As String
                    Dim stk As String = pinakas_Simion(i)
                    Dim arr() As String = stk.Split("@")
                    textSimio = arr(0)
                    x = arr(1)
                    y = arr(2)
                    z = arr(3)
                    textAhra = arr(4)
                    dArrayInsertionPoint(0) = x
                    dArrayInsertionPoint(1) = y
                    ' hasElevation only moves the insert. The elevation attribute below still
                    ' shows z, so with hasElevation False a record with z 12.3 is drawn at Z 0 but
                    ' labelled 12.3.
                    If hasElevation = False Then
                        dArrayInsertionPoint(2) = 0.0
                    Else
                        dArrayInsertionPoint(2) = z
                    End If
                    ' The definitions' text and height are rewritten before each insert, and this
                    ' branch never edits the inserted reference's attributes afterwards.
                    ' z.ToString() formats with the current culture's decimal separator.
                    lorlefenAttdefSimio.TextString = textSimio
                    lorlefenAttdefSimio.Height = textHeight
                    lorlefenAttdefTopothetisi.TextString = z.ToString()
                    lorlefenAttdefTopothetisi.Height = textHeight
                    lorlefenAttdefAra.TextString = textAhra
                    lorlefenAttdefAra.Height = textHeight
                    cadOrizontioPoint = _cadApplication.Library.ConvertArrayToPoint(dArrayInsertionPoint, True)

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    ' Inserts at scale 1 on all three axes with rotation 0, so attribute offsets
                    ' keep the sizes worked out above.
                    _cadApplication.ActiveDocument.ModelSpace.InsertBlock(cadOrizontioPoint, StringTable.ekyHrWWdEQ(6932), 1, 1, 1, 0)

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    ' The count shown is i + 1, so the prompt numbers records from 1.
                    _cadApplication.ActiveDocument.Utility.Prompt(StringTable.ekyHrWWdEQ(6954) & CStr(i + 1) & StringTable.ekyHrWWdEQ(6982))
                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                Next
                _cadApplication.ActiveDocument.Utility.Prompt(StringTable.ekyHrWWdEQ(7002))
                _cadApplication.ActiveDocument.Utility.Prompt(StringTable.ekyHrWWdEQ(7080))

            Else
                ' This first selected reference is overwritten by the first InsertBlock in the
                ' loop and serves only as a typed holder. If pinakas_Simion is empty, no insert is
                ' made and nothing is prompted per record.
                Dim lorlefenBlockRef As IntelliCAD.BlockInsert = lorlefenSelsetBlkRef.Item(0)
                Dim coords As IntelliCAD.Point
                ' One Point object is reused for every record. Its x, y and z are overwritten
                ' before each InsertBlock call.
                coords = New IntelliCAD.Point

                Dim textSimio As String, x As Double, y As Double, z As Double, textAhra As String
                For i As Integer = 0 To pinakas_Simion.Count - 1
                    Dim stk As String = pinakas_Simion(i)
                    Dim arr() As String = stk.Split("@")
                    textSimio = arr(0)
                    x = arr(1)
                    y = arr(2)
                    z = arr(3)
                    textAhra = arr(4)
                    coords.x = x
                    coords.y = y
                    If hasElevation = False Then
                        coords.z = 0.0
                    Else
                        coords.z = z
                    End If
                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    ' No LayerActive call is made in this branch, so inserts land on whatever
                    ' layer is current.
                    lorlefenBlockRef = _cadApplication.ActiveDocument.ModelSpace.InsertBlock(coords, StringTable.ekyHrWWdEQ(7164), 1, 1, 1, 0)
                    Dim lorlefenAttributes As IntelliCAD.Attributes = lorlefenBlockRef.GetAttributes()
                    ' Attributes are matched by tag; any tag other than the three looked up keeps
                    ' its text. Two attributes with the same tag both receive the value.
                    For j As Integer = 0 To lorlefenAttributes.Count - 1
                        Dim attrib As IntelliCAD.Attribute = lorlefenAttributes.Item(j)
                        If attrib.TagString = StringTable.ekyHrWWdEQ(7186) Then
                            attrib.TextString = textSimio

                        ElseIf attrib.TagString = StringTable.ekyHrWWdEQ(7194) Then
                            attrib.TextString = z.ToString()
                        ElseIf attrib.TagString = StringTable.ekyHrWWdEQ(7216) Then
                            attrib.TextString = textAhra
                        End If
                    Next
                    ' Refreshes the reference after its attribute text has changed.
                    lorlefenBlockRef.Update()
                    _cadApplication.ActiveDocument.Utility.Prompt(StringTable.ekyHrWWdEQ(7234) & CStr(i + 1) & StringTable.ekyHrWWdEQ(7262))
                Next
                ' The same two closing prompts follow the loop in both branches.
                _cadApplication.ActiveDocument.Utility.Prompt(StringTable.ekyHrWWdEQ(7282))
                _cadApplication.ActiveDocument.Utility.Prompt(StringTable.ekyHrWWdEQ(7360))
            End If
        End Sub

        ''' <summary>
        ''' Always builds the point block definition and inserts every entry of pinakas_Simion.
        ''' Unlike createLorlefenReferencePointAndAddPoints, it does not look for existing references,
        ''' delete a definition or create layers, so the layers made current here must already
        ''' exist. Nothing is drawn when eWVHxdvdya(76) returns False.
        ''' </summary>
        Public Sub createLorlefenPointBlockAndAddPoints(ByVal textHeight As Double,
                                                   ByVal hasElevation As Boolean,
                                                   ByVal pinakas_Simion As List(Of String),
                                                   ByVal time_wait_order_execute As Integer)
            ' No selection is made and no definition is searched for or deleted, so Blocks.Add
            ' runs whatever definitions the drawing already holds.
            If Not StringTable.eWVHxdvdya(76) Then
                Exit Sub
            End If
            ' A three-element x, y, z buffer, reused for each attribute position.
            Dim arrayCadOrizontio(2) As Double
            Dim cadOrizontioPoint As IntelliCAD.Point

            Dim dArrayInsertionPoint(2) As Double
            dArrayInsertionPoint(0) = 0.0
            dArrayInsertionPoint(1) = 0.0
            dArrayInsertionPoint(2) = 0.0
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            ' Sets the layer the point entity is added on; later LayerActive calls set the layer
            ' for each attribute definition.
            LayerActive(StringTable.ekyHrWWdEQ(7368))
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            Dim cadOrigin As IntelliCAD.Point = _cadApplication.Library.ConvertArrayToPoint(dArrayInsertionPoint, True)
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            ' The base point is the origin, so each insert's position equals the record's
            ' coordinates.
            Dim lorlefenBlock As IntelliCAD.Block = _cadApplication.ActiveDocument.Blocks.Add(cadOrigin, StringTable.ekyHrWWdEQ(7394))
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            ' The point entity sits on the base point and marks the record's position in each
            ' insert.
            lorlefenBlock.AddPointEntity(cadOrigin)
            ' Same layout as in createLorlefenReferencePointAndAddPoints. X is textHeight / 2, and Y
            ' is +1.3, 0 and -1.3 text heights. With textHeight 2 that gives X 1 and Y 2.6, 0 and
            ' -2.6.
            arrayCadOrizontio(0) = dArrayInsertionPoint(0) + textHeight / 2
            arrayCadOrizontio(1) = dArrayInsertionPoint(0) + (textHeight * 1.3)
            arrayCadOrizontio(2) = dArrayInsertionPoint(0)

            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            ' Sets the layer for the name attribute definition, which sits on the row above the
            ' base point.
            LayerActive(StringTable.ekyHrWWdEQ(7416))
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            cadOrizontioPoint = _cadApplication.Library.ConvertArrayToPoint(arrayCadOrizontio, True)
            Dim lorlefenAttdefSimio As IntelliCAD.AttributeDef = lorlefenBlock.AddAttributeDef(1, IntelliCAD.AttributeMode.vicAttributeModeNormal, "",
                                                            cadOrizontioPoint, StringTable.ekyHrWWdEQ(7462), StringTable.ekyHrWWdEQ(7470))


            ' The elevation row: half a text height right of the base point and level with it.
            arrayCadOrizontio(0) = dArrayInsertionPoint(0) + textHeight / 2
            arrayCadOrizontio(1) = dArrayInsertionPoint(0)
            arrayCadOrizontio(2) = dArrayInsertionPoint(0)

            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            LayerActive(StringTable.ekyHrWWdEQ(7476))
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            cadOrizontioPoint = _cadApplication.Library.ConvertArrayToPoint(arrayCadOrizontio, True)
            Dim lorlefenAttdefTopothetisi As IntelliCAD.AttributeDef = lorlefenBlock.AddAttributeDef(1, IntelliCAD.AttributeMode.vicAttributeModeNormal, "",
                                                            cadOrizontioPoint, StringTable.ekyHrWWdEQ(7522), StringTable.ekyHrWWdEQ(7544))

            ' The description row sits 1.3 text heights below the base point, mirroring the name
            ' row.
            arrayCadOrizontio(0) = dArrayInsertionPoint(0) + textHeight / 2
            arrayCadOrizontio(1) = dArrayInsertionPoint(0) - (textHeight * 1.3)
            arrayCadOrizontio(2) = dArrayInsertionPoint(0)

            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            LayerActive(StringTable.ekyHrWWdEQ(7550))
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            cadOrizontioPoint = _cadApplication.Library.ConvertArrayToPoint(arrayCadOrizontio, True)
            Dim lorlefenAttdefAra As IntelliCAD.AttributeDef = lorlefenBlock.AddAttributeDef(1, IntelliCAD.AttributeMode.vicAttributeModeNormal, "",
                                                            cadOrizontioPoint, StringTable.ekyHrWWdEQ(7594), StringTable.ekyHrWWdEQ(7612))

            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            ' The layer made current here receives every insert the loop creates.
            LayerActive(StringTable.ekyHrWWdEQ(7618))
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            ' Records are parsed as in the other method: five '@' fields are required, coordinates
            ' are converted with the current culture, and a malformed record throws and ends the
            ' loop partway.
            For i As Integer = 0 To pinakas_Simion.Count - 1
                Dim textSimio As String, x As Double, y As Double, z As Double, textAhra As String
                Dim stk As String = pinakas_Simion(i)
                Dim arr() As String = stk.Split("@")
                textSimio = arr(0)
                x = arr(1)
                y = arr(2)
                z = arr(3)
                textAhra = arr(4)
                dArrayInsertionPoint(0) = x
                dArrayInsertionPoint(1) = y
                If hasElevation = False Then
                    dArrayInsertionPoint(2) = 0.0
                Else
                    dArrayInsertionPoint(2) = z
                End If
                ' The definitions' text and height are set before each insert; the created
                ' reference's attributes are not edited afterwards.
                lorlefenAttdefSimio.TextString = textSimio
                lorlefenAttdefSimio.Height = textHeight
                lorlefenAttdefTopothetisi.TextString = z.ToString()
                lorlefenAttdefTopothetisi.Height = textHeight
                lorlefenAttdefAra.TextString = textAhra
                lorlefenAttdefAra.Height = textHeight
                cadOrizontioPoint = _cadApplication.Library.ConvertArrayToPoint(dArrayInsertionPoint, True)

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' Scale 1 and rotation 0 keep the attribute layout at the sizes set on the
                ' definitions.
                _cadApplication.ActiveDocument.ModelSpace.InsertBlock(cadOrizontioPoint, StringTable.ekyHrWWdEQ(7642), 1, 1, 1, 0)

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' Reports each record numbered from 1 as it is drawn.
                _cadApplication.ActiveDocument.Utility.Prompt(StringTable.ekyHrWWdEQ(7664) & CStr(i + 1) & StringTable.ekyHrWWdEQ(7692))
            Next
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            _cadApplication.ActiveDocument.Utility.Prompt(StringTable.ekyHrWWdEQ(7712))
            _cadApplication.ActiveDocument.Utility.Prompt(StringTable.ekyHrWWdEQ(7790))
        End Sub

        ''' <summary>
        ''' Appends the coordinates of the selected point objects to ListofCadPoints as
        ''' three-element Double arrays (x, y, z). The list is not cleared first and must not be
        ''' Nothing. Unlike the other two methods, this exits when eWVHxdvdya(80) returns True. The
        ''' default pause is 100 ms.
        ''' </summary>
        Public Sub getListOfCadPoints(ByRef ListofCadPoints As ArrayList,
                                      Optional ByVal time_wait_order_execute As Integer = 100)

            ' The early return runs when the gate is True, the reverse of the two drawing methods,
            ' and the list is then left as it was.
            If StringTable.eWVHxdvdya(80) Then
                Exit Sub
            End If

            Dim lorlefenSelsetPointsOfPointObjs As IntelliCAD.SelectionSet
            ' A leftover selection set is deleted before a new one is added. Exit For stops the
            ' enumeration once the collection has changed.
            For Each lorlefenSelset As IntelliCAD.SelectionSet In _cadApplication.ActiveDocument.SelectionSets
                If lorlefenSelset.Name = StringTable.ekyHrWWdEQ(7798) Then
                    _cadApplication.ActiveDocument.SelectionSets.Item(StringTable.ekyHrWWdEQ(7818)).Delete()
                    Exit For
                End If
            Next

            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If

            ' This set is not removed when the method ends, so it stays in the document's
            ' SelectionSets.
            lorlefenSelsetPointsOfPointObjs = _cadApplication.ActiveDocument.SelectionSets.Add(StringTable.ekyHrWWdEQ(7838))
            ' Group code 0 filters by object type. The loop below casts every selected item to
            ' PointEntity, so the filter must select only point entities.
            Dim dcadfiltertypes(0) As Short
            dcadfiltertypes(0) = 0
            Dim dcadfilterdata(0) As Object
            dcadfilterdata(0) = StringTable.ekyHrWWdEQ(7858)

            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            ' Selects across the whole drawing, not a user pick, so the method needs no user
            ' input.
            lorlefenSelsetPointsOfPointObjs.Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, Nothing, Nothing, dcadfiltertypes, dcadfilterdata)

            ' If nothing matches, the loop does not run and ListofCadPoints keeps only what it
            ' already held.
            For Each pointObj As IntelliCAD.PointEntity In lorlefenSelsetPointsOfPointObjs
                Dim arrayCadOrizontio(2) As Double
                ' The array declared on the line above is replaced by the result of
                ' ConvertPointsToArray, which holds the point's x, y and z.
                arrayCadOrizontio = _cadApplication.Library.ConvertPointsToArray(pointObj.Coordinates, True)
                ' Each point is added as its own Double array, in selection order, after any items
                ' the caller already placed in the list.
                ListofCadPoints.Add(arrayCadOrizontio)
            Next

        End Sub

    End Class
End Class
