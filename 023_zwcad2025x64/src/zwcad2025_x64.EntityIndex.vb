' Turns the entities of a ZWCAD selection set into plain in-memory records, one list per entity
' kind, and then works out which known layers those records actually use. IndexAllEntities walks
' the selection set once. For each entity it copies geometry, layer, line weight and colour index
' by type, and it turns tagged block references into a point plus text records through cleanText
' and getMyColor. getMyColor reads four fixed layer colours from the active document, with fixed
' fallbacks if any lookup fails. The entity lists are fields shared with the rest of the partial
' class, and allLayouts must be filled before indexing because it drives the final layer filter.
Imports ZALDELIX

Partial Public Class zwcad2025_x64
    Partial Public Class Class_CadCommands_Zwcad

        ' The CAD application that connect2Cad attaches to (mycad).
        Private ReadOnly Property zwApp As ZALDELIX.ZcadApplication
            Get
                Return mycad
            End Get
        End Property

        ''' <summary>
        ''' Colour index strings for the tagged-block output, written by getMyColor: this one is for
        ''' the block's point (LEOBLOCKS_ENTITIES), and the next three are for the Object, ObjName
        ''' and ObjCategory texts in that order.
        ''' </summary>
        Private NewLayerIndexColor4 As Object
        Private NewLayerIndexColor As Object
        Private NewLayerIndexColor2 As String
        Private NewLayerIndexColor3 As String

        ''' <summary>
        ''' allLayouts is the input list of candidate layers; allLayers is rebuilt by
        ''' IndexAllEntities to hold only those whose name matches the layer of at least one indexed
        ''' record. The remaining lists hold one record per entity, grouped by kind.
        ''' </summary>
        Dim allLayouts As List(Of mylayer)
        Dim allLayers As List(Of mylayer)
        Dim pplines As List(Of mylwPoliline)
        Dim pts As List(Of myPoint)
        Dim Polines3d As List(Of my3dPolyline)
        Dim lines As List(Of myLine)
        Dim texts As List(Of myText)
        Dim mtexts As List(Of myMText)

        Dim circles As List(Of myCircle)
        Dim faces3d As List(Of my3dFace)
        ''' <summary>
        ''' Selection set being indexed; IndexAllEntities reads it by position, so it must be filled
        ''' before that call.
        ''' </summary>
        Private ReadOnly Property SS As ZALDELIX.ZcadSelectionSet
            Get
                Return sset3
            End Get
        End Property


        ''' <summary>
        ''' Rebuilds every entity list from the selection set, then derives allLayers. The lists are
        ''' cleared here, not created, so they must already exist; clearing first means a second
        ''' call replaces the records rather than appending to them.
        ''' </summary>
        Public Sub IndexAllEntities()

            faces3d.Clear()
            Polines3d.Clear()
            circles.Clear()
            allLayers.Clear()
            lines.Clear()
            pplines.Clear()
            mtexts.Clear()
            pts.Clear()
            texts.Clear()

            For i As Integer = 0 To SS.Count - 1

                ' ObjectName is the database class name, so matching is exact; for example, a
                ' spline or hatch falls through to Case Else and leaves no record.
                Select Case SS(i).ObjectName
                    Case "AcDbPolyline"

                        Dim np As New mylwPoliline
                        With CType(SS(i), ZcadLWPolyline)

                            np.Closed = .Closed
                            ' The vertex array is stored as returned, without being split into
                            ' points; a lightweight polyline carries a single elevation for the
                            ' whole shape, hence the separate copy.
                            np.Coordinates = .Coordinates
                            np.Elevation = .Elevation
                            np.LayerName = .Layer
                            np.lineweight = .Lineweight
                            ' Colour is kept as the colour index in text form, so index 1 is
                            ' stored as "1".
                            np.Color = .TrueColor.ColorIndex.ToString
                            pplines.Add(np)
                        End With

                    Case "AcDbPoint"
                        Dim np As New myPoint
                        With CType(SS(i), ZcadPoint)

                            np.x = .Coordinates(0)
                            np.y = .Coordinates(1)
                            np.z = .Coordinates(2)

                            np.Color = .TrueColor.ColorIndex.ToString
                            np.LayerName = .Layer
                            pts.Add(np)

                        End With
                    Case "AcDb3dPolyline"
                        Dim np As New my3dPolyline
                        With CType(SS(i), Zcad3DPolyline)

                            np.Closed = .Closed
                            ' No elevation here: each vertex of a 3D polyline carries its own z in
                            ' the coordinate array.
                            np.Coordinates = .Coordinates
                            np.LayerName = .Layer
                            np.lineweight = .Lineweight
                            np.Color = .TrueColor.ColorIndex.ToString
                            Polines3d.Add(np)

                        End With
                    Case "AcDbLine"
                        Dim np As New myLine
                        With CType(SS(i), ZcadLine)

                            ' Start and end points are three-element arrays read as x, y, z.
                            np.x1 = .StartPoint(0)
                            np.y1 = .StartPoint(1)
                            np.z1 = .StartPoint(2)
                            np.x2 = .EndPoint(0)
                            np.y2 = .EndPoint(1)
                            np.z2 = .EndPoint(2)
                            np.LayerName = .Layer
                            np.Color = .TrueColor.ColorIndex.ToString
                            lines.Add(np)

                        End With

                    Case "AcDbText"
                        Dim np As New myText
                        With CType(SS(i), ZcadText)

                            np.x = .InsertionPoint(0)
                            np.y = .InsertionPoint(1)
                            np.z = .InsertionPoint(2)
                            np.Height = .Height
                            np.Color = .TrueColor.ColorIndex.ToString
                            np.LayerName = .Layer
                            ' Text is filtered by cleanText before storing, so the stored string
                            ' may be shorter than the one in the drawing.
                            np.TextString = cleanText(.TextString)
                            texts.Add(np)
                        End With
                    Case "AcDbMText"

                        Dim np As New myMText
                        With CType(SS(i), ZcadMText)

                            np.x = .InsertionPoint(0)
                            np.y = .InsertionPoint(1)
                            np.z = .InsertionPoint(2)
                            np.Height = .Height
                            np.Color = .TrueColor.ColorIndex.ToString
                            np.LayerName = .Layer
                            ' MText formatting codes such as backslash sequences and braces are
                            ' dropped by the same filter, though letters inside them stay, as the
                            ' cleanText example shows.
                            np.TextString = cleanText(.TextString)
                            mtexts.Add(np)
                        End With

                    Case "AcDbCircle"
                        Dim np As New myCircle
                        With CType(SS(i), ZcadCircle)

                            np.x = .Center(0)
                            np.y = .Center(1)
                            np.z = .Center(2)
                            np.Radius = .Radius
                            np.Color = .TrueColor.ColorIndex.ToString
                            np.LayerName = .Layer
                            np.lineweight = .Lineweight
                            circles.Add(np)
                        End With

                    Case "AcDb3dFace"
                        Dim np As New my3dFace
                        With CType(SS(i), Zcad3DFace)

                            ' The face's twelve coordinates are its four corners as consecutive x,
                            ' y, z triples: indices 0-2 hold the first corner and 9-11 the fourth.
                            np.x1 = .Coordinates(0)
                            np.y1 = .Coordinates(1)
                            np.z1 = .Coordinates(2)
                            np.x2 = .Coordinates(3)
                            np.y2 = .Coordinates(4)
                            np.z2 = .Coordinates(5)
                            np.x3 = .Coordinates(6)
                            np.y3 = .Coordinates(7)
                            np.z3 = .Coordinates(8)
                            np.x4 = .Coordinates(9)
                            np.y4 = .Coordinates(10)
                            np.z4 = .Coordinates(11)
                            np.Color = .TrueColor.ColorIndex.ToString
                            np.LayerName = .Layer
                            np.lineweight = .Lineweight
                            faces3d.Add(np)
                        End With

                    Case "AcDbBlockReference"

                        Dim pInsPt(2) As Double
                        Dim sb As ZcadBlockReference = CType(SS(i), ZcadBlockReference)
                        pInsPt = sb.InsertionPoint

                        ' Loop thru the attributes found in the
                        ' current block and check all three expected attributes.
                        Dim vAttributes = sb.GetAttributes()
                        Dim j As Integer
                        ' Set when at least one of the three tags is found; a block with none of
                        ' them produces no records at all.
                        Dim bFoundAttributeBlock As Boolean = False
                        Dim attribute1 As ZcadAttributeReference = Nothing, attribute2 As ZcadAttributeReference = Nothing, attribute3 As ZcadAttributeReference = Nothing

                        ' Tags are compared case-sensitively, and if a tag appears more than once,
                        ' the last match overwrites the earlier one.
                        For j = 0 To UBound(vAttributes)

                            Dim attrRef As ZcadAttributeReference = vAttributes(j)
                            ' If the attribute's tag matches our
                            ' expectations, store the value.

                            If attrRef.TagString = "Object" Then
                                attribute1 = attrRef
                                bFoundAttributeBlock = True

                            ElseIf attrRef.TagString = "ObjName" Then
                                attribute2 = attrRef
                                bFoundAttributeBlock = True

                            ElseIf attrRef.TagString = "ObjCategory" Then
                                attribute3 = attrRef
                                bFoundAttributeBlock = True

                            End If
                        Next j

                        ' This is set when any one of the three tags is present. The block
                        ' becomes one point plus one text per tag present, all placed on LEOBLOCKS_ENTITIES
                        ' whatever the block's own layer is. Only their colours come from the
                        ' separate per-tag layers.
                        If bFoundAttributeBlock = True Then
                            Dim pt As New myPoint
                            pt.x = pInsPt(0)
                            pt.y = pInsPt(1)
                            pt.z = pInsPt(2)

                            ' Colours are re-read from the document for every tagged block, so
                            ' this call must come before the four colour fields are used below.
                            getMyColor()
                            pt.Color = NewLayerIndexColor4

                            pt.LayerName = "LEOBLOCKS_ENTITIES"
                            pts.Add(pt)

                            If attribute1 IsNot Nothing Then
                            Dim txt1 As New myText

                            ' Each text takes the attribute's own insertion point and height, not
                            ' the block's.
                            Dim ptxt As Object = attribute1.InsertionPoint
                            txt1.x = ptxt(0)
                            txt1.y = ptxt(1)
                            txt1.z = ptxt(2)

                            txt1.Height = attribute1.Height
                            txt1.Color = NewLayerIndexColor
                            txt1.LayerName = "LEOBLOCKS_ENTITIES"
                            txt1.TextString = cleanText(attribute1.TextString)

                            texts.Add(txt1)
                            End If

                            If attribute2 IsNot Nothing Then
                            Dim txt2 As New myText

                            Dim ptxt2 As Object = attribute2.InsertionPoint
                            txt2.x = ptxt2(0)
                            txt2.y = ptxt2(1)
                            txt2.z = ptxt2(2)

                            txt2.Height = attribute2.Height
                            txt2.Color = NewLayerIndexColor2
                            txt2.LayerName = "LEOBLOCKS_ENTITIES"
                            txt2.TextString = cleanText(attribute2.TextString)

                            texts.Add(txt2)
                            End If

                            If attribute3 IsNot Nothing Then
                            Dim txt3 As New myText

                            Dim ptxt3 As Object = attribute3.InsertionPoint
                            txt3.x = ptxt3(0)
                            txt3.y = ptxt3(1)
                            txt3.z = ptxt3(2)

                            txt3.Height = attribute3.Height
                            txt3.Color = NewLayerIndexColor3
                            txt3.LayerName = "LEOBLOCKS_ENTITIES"
                            txt3.TextString = cleanText(attribute3.TextString)

                            texts.Add(txt3)
                            End If

                        End If

                    Case Else

                End Select


            Next i



            ' allLayers is emptied again before the filter pass, so it ends up holding only layers
            ' derived from this run.
            allLayers.Clear()


            ' For each candidate layer, eight scans look for a record on a layer with the same
            ' name. The first hit adds the layer and ends that scan, and the Contains check stops
            ' later scans from adding it again. For example, a layer used by one line and one
            ' circle is added in the lines scan and only checked in the circles scan. A layer used
            ' by nothing is left out.
            For Each item In allLayouts

                For r As Integer = 0 To pplines.Count - 1
                    Dim pline As New mylwPoliline
                    pline = pplines(r)

                    If pline.LayerName = item.LayerName Then
                        If (allLayers.Contains(item) = False) Then
                            allLayers.Add(item)
                            Exit For
                        End If
                    End If
                Next

                For r As Integer = 0 To pts.Count - 1
                    Dim point As New myPoint
                    point = pts(r)

                    If point.LayerName = item.LayerName Then
                        If (allLayers.Contains(item) = False) Then
                            allLayers.Add(item)
                            Exit For
                        End If
                    End If
                Next

                For r As Integer = 0 To Polines3d.Count - 1
                    Dim polin3d As New my3dPolyline
                    polin3d = Polines3d(r)

                    If polin3d.LayerName = item.LayerName Then
                        If (allLayers.Contains(item) = False) Then
                            allLayers.Add(item)
                            Exit For
                        End If
                    End If
                Next

                For r As Integer = 0 To lines.Count - 1
                    Dim ln As New myLine
                    ln = lines(r)

                    If ln.LayerName = item.LayerName Then
                        If (allLayers.Contains(item) = False) Then
                            allLayers.Add(item)
                            Exit For
                        End If
                    End If
                Next

                For r As Integer = 0 To texts.Count - 1
                    Dim txt As myText = texts(r)

                    If txt.LayerName = item.LayerName Then
                        If (allLayers.Contains(item) = False) Then
                            allLayers.Add(item)
                            Exit For
                        End If
                    End If
                Next


                For r As Integer = 0 To mtexts.Count - 1
                    Dim txt As myMText = mtexts(r)

                    If txt.LayerName = item.LayerName Then
                        If (allLayers.Contains(item) = False) Then
                            allLayers.Add(item)
                            Exit For
                        End If
                    End If
                Next

                For r As Integer = 0 To circles.Count - 1
                    Dim crc As New myCircle
                    crc = circles(r)

                    If crc.LayerName = item.LayerName Then
                        If (allLayers.Contains(item) = False) Then
                            allLayers.Add(item)
                            Exit For
                        End If
                    End If
                Next

                For r As Integer = 0 To faces3d.Count - 1
                    Dim face3d As New my3dFace
                    face3d = faces3d(r)

                    If face3d.LayerName = item.LayerName Then
                        If (allLayers.Contains(item) = False) Then
                            allLayers.Add(item)
                            Exit For
                        End If
                    End If
                Next

            Next

        End Sub

        ''' <summary>
        ''' Keeps only letters, digits, the space and the five characters = ( ) . , and drops
        ''' everything else while preserving order. For example, "A\P{B}=1;" becomes "APB=1", and an
        ''' empty string gives an empty string.
        ''' </summary>
        Private Function cleanText(k As String) As String

            Dim keys As New System.Text.StringBuilder
            For Each c As Char In k

                If Char.IsLetterOrDigit(c) Or
                    c = " "c Or
                    c = "="c Or c = "("c Or c = ")"c Or
                    c = "."c Or c = ","c Then

                    keys.Append(c)
                End If
            Next
            Return keys.ToString()
        End Function

        ''' <summary>
        ''' Loads the four colour fields from fixed layer names in the active document, calling
        ''' connect2Cad first so that zwApp refers to the attached application.
        ''' </summary>
        Private Sub getMyColor()

            ' All four reads share one Try, so if any lookup fails, the Catch replaces all four
            ' values with fixed fallback strings, including any already read; the fields never end
            ' up as a mix of layer values and fallbacks.
            Try
                connect2Cad()
                NewLayerIndexColor4 = Me.zwApp.ActiveDocument.Layers.Item("LEOBLOCKS_ENTITIES").TrueColor.ColorIndex.ToString
                NewLayerIndexColor = Me.zwApp.ActiveDocument.Layers.Item("LEOBLOCKS_OBJECT").TrueColor.ColorIndex.ToString
                NewLayerIndexColor2 = Me.zwApp.ActiveDocument.Layers.Item("LEOBLOCKS_OBJNAME").TrueColor.ColorIndex.ToString
                NewLayerIndexColor3 = Me.zwApp.ActiveDocument.Layers.Item("LEOBLOCKS_OBJCATEGORY").TrueColor.ColorIndex.ToString

            Catch ex As Exception

                NewLayerIndexColor4 = "7"
                NewLayerIndexColor = "4"
                NewLayerIndexColor2 = "5"
                NewLayerIndexColor3 = "3"

            End Try

        End Sub

    End Class
End Class
