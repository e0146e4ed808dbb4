' Builds point-marker blocks in the active drawing from text rows and reads point entities back
' out of it. Each create method defines a block with a point at its origin and three attribute
' definitions stacked around it. It then inserts one reference per row at the row's X and Y, and
' at its Z when hasElevation is True. createLorlefenReferencePointAndAddPoints reuses an existing
' LORLEFEN_REFERENCE_POINT definition when the drawing already holds a reference to it, filling in
' the attributes on each new reference instead. It shares the selection set name EFO with
' getListOfCadPoints, and each public method returns at once when eWVHxdvdya at its own index is
' False.
Imports System.Threading


Partial Public Class zwcad2025_x64
    Partial Public Class Class_CadCommands_Zwcad

        ' The CAD application that connect2Cad attaches to (mycad).
        Private ReadOnly Property cadApplication As ZALDELIX.ZcadApplication
            Get
                Return mycad
            End Get
        End Property


        ''' <summary>
        ''' Places one LORLEFEN_REFERENCE_POINT reference per row of pinakas_Simion. If no reference
        ''' exists yet, it rebuilds the definition and sets attribute defaults before each insert.
        ''' Otherwise it keeps the current definition and writes into the attribute references of
        ''' each inserted block.
        ''' </summary>
        Public Sub createLorlefenReferencePointAndAddPoints(textHeight As Double, hasElevation As Boolean, pinakas_Simion As List(Of String), time_wait_order_execute As Integer)
            ' Nothing runs when eWVHxdvdya(24) is False; the other two methods check indices 26
            ' and 28 the same way.
            If eWVHxdvdya(24) = False Then
                Exit Sub
            End If


            ' Holds the index of the first block definition named LORLEFEN_REFERENCE_POINT, or
            ' stays -1 when there is none.
            Dim locked As Integer = -1

            Dim ss1 As ZALDELIX.ZcadSelectionSet


            ' SelectionSets.Add raises an error for a name already in use, so any leftover EFO set
            ' is deleted first. Exit For stops iterating the collection right after the deletion
            ' changes it.
            For Each sset As ZALDELIX.ZcadSelectionSet In cadApplication.ActiveDocument.SelectionSets
                If sset.Name = "EFO" Then
                    cadApplication.ActiveDocument.SelectionSets.Item("EFO").Delete()
                    Exit For
                End If
            Next
            ' A positive time_wait_order_execute pauses the thread for that many milliseconds
            ' between COM calls; zero or a negative value skips every pause in the method.
            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If
            ' These are single-entry filter arrays: type holds the DXF group codes and Data the
            ' matching values, index for index.
            Dim type(0) As Short
            Dim Data(0) As Object

            ss1 = cadApplication.ActiveDocument.SelectionSets.Add("EFO")
            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If
            ' DXF group code 2 filters on block name, so the set collects only references to
            ' the LORLEFEN_REFERENCE_POINT block across the whole drawing.
            type(0) = 2
            Data(0) = "LORLEFEN_REFERENCE_POINT"
            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If
            ' zcSelectionSetAll scans the whole drawing with the filter and needs no user picks.
            ss1.Select(ZALDELIX.ZcSelect.zcSelectionSetAll, , , type, Data)
            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If
            ' With no references, the block is built again so its attribute offsets follow this
            ' call's textHeight. The Else branch keeps the existing definition and layout.
            If ss1.Count = 0 Then
                Dim i As Integer
                ' Definitions are scanned by index for an exact name match, and only the first
                ' match is kept.
                For i = 0 To cadApplication.ActiveDocument.Blocks.Count - 1
                    If cadApplication.ActiveDocument.Blocks.Item(i).Name = "LORLEFEN_REFERENCE_POINT" Then
                        locked = i
                        Exit For
                    End If
                Next
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If
                ' The old definition is removed only when one was found, so a drawing without it
                ' goes straight to the build.
                If locked >= 0 Then
                    cadApplication.ActiveDocument.Blocks.Item(locked).Delete()
                End If
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                ' Any exception from LayerAdd is swallowed, so one failing layer does not stop the
                ' others or the block build.
                Try
                    LayerAdd("LORLEFEN_REFERENCE_POINT")
                Catch : End Try

                Try
                    LayerAdd("CADPOINTINITX")
                Catch : End Try


                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If


                Try
                    LayerAdd("LORLEFEN_REFERENCE_POINT_VALUE")
                Catch : End Try


                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If


                Try
                    LayerAdd("LORLEFEN_POINT_NAME")
                Catch : End Try



                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                ' point is reused as the insertion point of each attribute definition. point2
                ' starts as the block origin (0, 0, 0) and later becomes the per-row insertion
                ' point.
                Dim point(2) As Double
                Dim point2(2) As Double

                point2(0) = 0
                point2(1) = 0
                point2(2) = 0
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                ' New objects go on the document's active layer, so each LayerActive call decides
                ' the layer of what is added next; here the block's point lands on
                ' LORLEFEN_REFERENCE_POINT.
                LayerActive("LORLEFEN_REFERENCE_POINT")
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If


                Dim bd As ZALDELIX.ZcadBlock


                ' The block's base point is the origin, so each reference inserted at a row's
                ' coordinates puts the block's point exactly there.
                bd = cadApplication.ActiveDocument.Blocks.Add(point2, "LORLEFEN_REFERENCE_POINT")
                bd.AddPoint(point2)
                ' Attribute offsets are multiples of textHeight from the base point. With
                ' textHeight 2, LORLEFEN_POINT_COORD sits at (1, 2.6), LORLEFEN_POINT_GRAD at (1, 0)
                ' and LORLEFEN_POINT_NAME_DESCRIPTION at (1, -2.6).
                point(0) = point2(0) + (textHeight / 2)
                point(1) = point2(1) + (textHeight * 1.3)
                point(2) = point2(2)
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                ' The LORLEFEN_POINT_COORD definition goes on LORLEFEN_REFERENCE_POINT_VALUE,
                ' LORLEFEN_POINT_GRAD on CADPOINTINITX and LORLEFEN_POINT_NAME_DESCRIPTION on
                ' LORLEFEN_POINT_NAME.
                LayerActive("LORLEFEN_REFERENCE_POINT_VALUE")
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                ' Definitions are created with height 1.0 and empty default text; the loop
                ' overwrites both before every insertion.
                Dim nameAttribute As ZALDELIX.ZcadAttribute = bd.AddAttribute(1.0, ZALDELIX.ZcAttributeMode.zcAttributeModeNormal, "", point, "LORLEFEN_POINT_COORD", "LORLEFEN_POINT_COORD")

                point(0) = point2(0) + (textHeight / 2)
                point(1) = point2(1)
                point(2) = point2(2)
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                LayerActive("CADPOINTINITX")
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                Dim elevationAttribute As ZALDELIX.ZcadAttribute = bd.AddAttribute(1.0, ZALDELIX.ZcAttributeMode.zcAttributeModeNormal, "", point, "LORLEFEN_POINT_GRAD", "LORLEFEN_POINT_GRAD")

                point(0) = point2(0) + (textHeight / 2)
                point(1) = point2(1) - (textHeight * 1.3)
                point(2) = point2(2)
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                ' Sets the layer through Layers.Item directly, which relies on LORLEFEN_POINT_NAME
                ' existing from the LayerAdd call above.
                cadApplication.ActiveDocument.ActiveLayer = cadApplication.ActiveDocument.Layers.Item("LORLEFEN_POINT_NAME")
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                Dim descriptionAttribute As ZALDELIX.ZcadAttribute = bd.AddAttribute(1.0, ZALDELIX.ZcAttributeMode.zcAttributeModeNormal, "", point, "LORLEFEN_POINT_NAME_DESCRIPTION", "LORLEFEN_POINT_NAME_DESCRIPTION")

                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                ' This layer stays active during the loop, so every inserted reference is
                ' placed on LORLEFEN_REFERENCE_POINT_VALUE.
                LayerActive("LORLEFEN_REFERENCE_POINT_VALUE")
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                For i = 0 To pinakas_Simion.Count - 1
                    Dim row() As String = pinakas_Simion.Item(i).Split("@")
                    Dim name_code As String = row(0)
                    Dim cad_X As Double = row(1)
                    Dim cad_Y As Double = row(2)
                    Dim grad_Z As Double = row(3)
                    Dim name_code_description As String = row(4)
                    point2(0) = cad_X
                    point2(1) = cad_Y

                    ' Without elevation the point is inserted at Z = 0, but the
                    ' LORLEFEN_POINT_GRAD label still shows grad_Z.
                    If hasElevation = False Then
                        point2(2) = 0
                    Else
                        point2(2) = grad_Z
                    End If

                    ' The definition's defaults are rewritten before each InsertBlock, so each new
                    ' reference picks up this row's text and textHeight. Afterwards the definition
                    ' itself keeps the last row's values.
                    nameAttribute.TextString = name_code
                    nameAttribute.Height = textHeight

                    ' ToString formats with the current culture, so the decimal separator shown in
                    ' the label follows the machine's settings.
                    elevationAttribute.TextString = grad_Z.ToString
                    elevationAttribute.Height = textHeight


                    descriptionAttribute.TextString = name_code_description
                    descriptionAttribute.Height = textHeight

                    If time_wait_order_execute > 0 Then
                        Thread.Sleep(time_wait_order_execute)
                    End If
                    ' The return value is not kept, since the text was already set through the
                    ' definition defaults.
                    cadApplication.ActiveDocument.ModelSpace.InsertBlock(point2, "LORLEFEN_REFERENCE_POINT", 1, 1, 1, 0)
                    If time_wait_order_execute > 0 Then
                        Thread.Sleep(time_wait_order_execute)
                    End If

                    ' Writes a progress line to the command line, numbered from 1 rather than from
                    ' the loop index.
                    cadApplication.ActiveDocument.Utility.Prompt("Εισαγωγή " & i + 1 & ". Σημείο(ο) \n")
                    If time_wait_order_execute > 0 Then
                        Thread.Sleep(time_wait_order_execute)
                    End If
                    ' myCadUpdate runs after every insertion, so its cost is paid once per row.
                    myCadUpdate()
                    If time_wait_order_execute > 0 Then
                        Thread.Sleep(time_wait_order_execute)
                    End If
                Next
                cadApplication.ActiveDocument.Utility.Prompt(vbCrLf)

                cadApplication.ActiveDocument.Utility.Prompt("Εισάγονται τα Cad Σημεία. Παρακαλώ περιμένετε ..... \n")

                ' Any failure from myAppActivate is ignored, so the method still ends normally.
                Try
                    myAppActivate()
                Catch ex As Exception

                End Try

            Else
                ' At least one reference exists, so the definition is left as it is. Attribute
                ' positions and heights keep whatever they were when it was built, and textHeight
                ' is not used in this branch.
                Dim point As Double()
                ReDim point(2)
                Dim block As ZALDELIX.ZcadBlockReference
                block = ss1.Item(0)
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If
                ' In this branch the new references go on LORLEFEN_REFERENCE_POINT rather than
                ' LORLEFEN_REFERENCE_POINT_VALUE.
                LayerActive("LORLEFEN_REFERENCE_POINT")
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                Dim attributesArray
                Dim name_code As String = ""
                Dim nameAttributeRef As ZALDELIX.ZcadAttributeReference = Nothing
                Dim elevationAttributeRef As ZALDELIX.ZcadAttributeReference = Nothing
                Dim descriptionAttributeRef As ZALDELIX.ZcadAttributeReference = Nothing


                ' Rows are parsed with the same rules as in the build branch above.
                For i = 0 To pinakas_Simion.Count - 1
                    Dim row() As String = pinakas_Simion.Item(i).Split("@")
                    name_code = row(0)
                    Dim cad_X As Double = row(1)
                    Dim cad_Y As Double = row(2)
                    Dim grad_Z As Double = row(3)
                    Dim name_code_description As String = row(4)
                    point(0) = cad_X
                    point(1) = cad_Y

                    If hasElevation = False Then
                        point(2) = 0
                    Else
                        point(2) = grad_Z
                    End If
                    If time_wait_order_execute > 0 Then
                        Thread.Sleep(time_wait_order_execute)
                    End If
                    ' InsertBlock returns the new reference, and its attribute references are
                    ' filled in below.
                    block = cadApplication.ActiveDocument.ModelSpace.InsertBlock(point, "LORLEFEN_REFERENCE_POINT", 1, 1, 1, 0)
                    If time_wait_order_execute > 0 Then
                        Thread.Sleep(time_wait_order_execute)
                    End If
                    ' GetAttributes returns the reference's attribute references, which are
                    ' matched by TagString; tags other than the three known ones are ignored.
                    attributesArray = block.GetAttributes()
                    Dim pis As Integer
                    ' The three reference variables are declared outside the loop, and each pass
                    ' reassigns them from the block just inserted.
                    For pis = 0 To UBound(attributesArray)
                        Dim q As ZALDELIX.ZcadAttributeReference
                        q = attributesArray(pis)
                        If q.TagString = "LORLEFEN_POINT_COORD" Then
                            nameAttributeRef = q
                        ElseIf q.TagString = "LORLEFEN_POINT_GRAD" Then
                            elevationAttributeRef = q
                        ElseIf q.TagString = "LORLEFEN_POINT_NAME_DESCRIPTION" Then
                            descriptionAttributeRef = q
                        End If
                    Next

                    ' LORLEFEN_POINT_COORD receives the point code, LORLEFEN_POINT_GRAD the elevation
                    ' text and LORLEFEN_POINT_NAME_DESCRIPTION the description.
                    nameAttributeRef.TextString = name_code
                    elevationAttributeRef.TextString = grad_Z.ToString
                    descriptionAttributeRef.TextString = name_code_description
                    ' This progress line reports an update rather than an insertion and is also
                    ' numbered from 1.
                    cadApplication.ActiveDocument.Utility.Prompt("Ενημέρωση " & i + 1 & ". Σημείο(ο) \n")
                    myCadUpdate()
                Next

                cadApplication.ActiveDocument.Utility.Prompt(vbCrLf)

                cadApplication.ActiveDocument.Utility.Prompt("Ενημέρωση των CAD Σημείων ολοκληρώθηκε. \n")

                Try
                    myAppActivate()
                Catch ex As Exception

                End Try
            End If
        End Sub
        ''' <summary>
        ''' Returns without touching the drawing when the flag at index 26 of hasWholeApp() is
        ''' False. Rows follow the same code@X@Y@Z@description format as
        ''' createLorlefenReferencePointAndAddPoints.
        ''' </summary>
        Public Sub createLorlefenPointBlockAndAddPoints(textHeight As Double, hasElevation As Boolean, pinakas_Simion As List(Of String), time_wait_order_execute As Integer)
            ' Rows with fewer than five fields, or non-numeric X, Y or Z values, throw just as in
            ' the first method.
            If eWVHxdvdya(26) = False Then
                Exit Sub
            End If

            Dim point(2) As Double
            Dim point2(2) As Double

            point2(0) = 0
            point2(1) = 0
            point2(2) = 0
            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If

            ' Unlike the first method, no existing definition is looked up or deleted before
            ' Blocks.Add. The block's point goes on LORLEFEN_POINT_BLOCK.
            LayerActive("LORLEFEN_POINT_BLOCK")
            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If


            Dim bd As ZALDELIX.ZcadBlock


            bd = cadApplication.ActiveDocument.Blocks.Add(point2, "LORLEFEN_POINT_BLOCK")
            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If

            bd.AddPoint(point2)
            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If


            ' point2 is all zeros here. With textHeight 2, CADPOINTNAME sits at (1, 2.6, 0),
            ' CADPOINTALT at (1, 0, 0) and CADPOINTTEXT at (1, -2.6, 0).
            point(0) = point2(0) + (textHeight / 2)
            point(1) = point2(0) + (textHeight * 1.3)
            point(2) = point2(0)
            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If

            ' Each attribute definition goes on the layer with the same name as its tag:
            ' CADPOINTNAME, CADPOINTALT or CADPOINTTEXT.
            LayerActive("CADPOINTNAME")
            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If


            Dim nameAttribute As ZALDELIX.ZcadAttribute = bd.AddAttribute(1.0, ZALDELIX.ZcAttributeMode.zcAttributeModeNormal, "", point, "CADPOINTNAME", "CADPOINTNAME")

            point(0) = point2(0) + (textHeight / 2)
            point(1) = point2(0)
            point(2) = point2(0)

            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If

            LayerActive("CADPOINTALT")
            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If
            Dim elevationAttribute As ZALDELIX.ZcadAttribute = bd.AddAttribute(1.0, ZALDELIX.ZcAttributeMode.zcAttributeModeNormal, "", point, "CADPOINTALT", "CADPOINTALT")

            point(0) = point2(0) + (textHeight / 2)
            point(1) = point2(0) - (textHeight * 1.3)
            point(2) = point2(0)
            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If
            LayerActive("CADPOINTTEXT")
            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If
            Dim descriptionAttribute As ZALDELIX.ZcadAttribute = bd.AddAttribute(1.0, ZALDELIX.ZcAttributeMode.zcAttributeModeNormal, "", point, "CADPOINTTEXT", "CADPOINTTEXT")

            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If
            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If

            ' CADPOINTALT stays active for the loop, so every inserted LORLEFEN_POINT_BLOCK
            ' reference is placed on it.
            LayerActive("CADPOINTALT")
            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If

            For i = 0 To pinakas_Simion.Count - 1
                Dim row() As String = pinakas_Simion.Item(i).Split("@")
                Dim name_code As String = row(0)
                Dim cad_X As Double = row(1)
                Dim cad_Y As Double = row(2)
                Dim grad_Z As Double = row(3)
                Dim name_code_description As String = row(4)
                point2(0) = cad_X
                point2(1) = cad_Y

                If hasElevation = False Then
                    point2(2) = 0
                Else
                    point2(2) = grad_Z
                End If

                ' Definition defaults are set before each insertion, so the reference created next
                ' carries this row's text at textHeight.
                nameAttribute.TextString = name_code
                nameAttribute.Height = textHeight


                elevationAttribute.TextString = grad_Z.ToString
                elevationAttribute.Height = textHeight


                descriptionAttribute.TextString = name_code_description
                descriptionAttribute.Height = textHeight
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                cadApplication.ActiveDocument.ModelSpace.InsertBlock(point2, "LORLEFEN_POINT_BLOCK", 1, 1, 1, 0)
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If
                ' Writes a progress line numbered from 1 to the command line.
                cadApplication.ActiveDocument.Utility.Prompt("Εισαγωγή " & i + 1 & ". Σημείο(ο) \n")
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If
                myCadUpdate()
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If
            Next
            cadApplication.ActiveDocument.Utility.Prompt(vbCrLf)

            cadApplication.ActiveDocument.Utility.Prompt("Εισάγονται τα Cad Σημεία. Παρακαλώ περιμένετε ..... \n")

            Try
                myAppActivate()
            Catch ex As Exception

            End Try
            ' One more myCadUpdate runs after the closing prompts and the activation attempt.
            myCadUpdate()
        End Sub
        ''' <summary>
        ''' Appends the coordinates of every POINT entity in the drawing to ListofCadPoints without
        ''' clearing it first. Each entry is the Double array read from Coordinates, and the default
        ''' pause between steps is 100 milliseconds.
        ''' </summary>
        Public Sub getListOfCadPoints(ByRef ListofCadPoints As ArrayList, Optional ByVal time_wait_order_execute As Integer = 100)
            If eWVHxdvdya(28) = False Then
                Exit Sub
            End If

            Dim ss1 As ZALDELIX.ZcadSelectionSet

            ' Deletes any leftover EFO set so the Add below can create it again; a set made by
            ' createLorlefenReferencePointAndAddPoints is removed here too.
            For Each sset As ZALDELIX.ZcadSelectionSet In cadApplication.ActiveDocument.SelectionSets
                If sset.Name = "EFO" Then
                    cadApplication.ActiveDocument.SelectionSets.Item("EFO").Delete()
                    Exit For
                End If
            Next
            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If

            Dim type(0) As Short
            Dim Data(0) As Object

            ss1 = cadApplication.ActiveDocument.SelectionSets.Add("EFO")
            ' Group code 0 filters on entity type, so only POINT entities are collected.
            type(0) = 0
            Data(0) = "POINT"
            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If

            ' The filter runs over the whole drawing, and when it matches nothing the list is left
            ' unchanged.
            ss1.Select(ZALDELIX.ZcSelect.zcSelectionSetAll, , , type, Data)


            ' The type filter means each member is a point, which the typed For Each conversion
            ' relies on.
            For Each cadPoint As ZALDELIX.ZcadPoint In ss1
                Dim pointLoc As Double() = New Double(2) {}
                pointLoc = cadPoint.Coordinates

                ListofCadPoints.Add(pointLoc)
            Next

        End Sub
    End Class
End Class
