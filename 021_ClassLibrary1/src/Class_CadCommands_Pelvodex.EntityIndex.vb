' Converts the entities of the current selection into plain in-memory records, one list per entity
' kind, and then works out which layers those records use. IndexAllEntities is the entry point: it
' clears every list, walks _selectionSet, and copies coordinates, layer, color index and, for some
' kinds, lineweight into a matching record. Block inserts that carry known attribute tags become
' one point plus three texts. A second pass fills _layerSnapshots from _allLayers, so an empty
' _allLayers leaves it empty. checkEgsa, findMylayerColor and the range tests read these lists
' afterwards, and LoadLayerColors refreshes the four color fields used by the insert-derived
' records.
Partial Public Class pelvodex2020_build_200617
    Partial Public Class Class_CadCommands_Pelvodex

        Public Sub IndexAllEntities()
            '1. Gather all entities of the selection into the entity lists.
            '2. Compare the layers of the gathered entities with the list of all layers.
            '3. Build the list of layers that are in use.
            _faces3d.Clear()
            _polylines3d.Clear()
            _circles.Clear()
            _layerSnapshots.Clear()
            _lines.Clear()
            _lightweightPolylines.Clear()
            _mTexts.Clear()
            _points.Clear()
            _texts.Clear()

            ' Entities whose EntityName matches no Case below are skipped without any record, so
            ' they also never affect the layer pass.
            For i As Integer = 0 To _selectionSet.Count - 1
                Dim e As IntelliCAD.Entity = _selectionSet.Item(i)
                Select Case e.EntityName
                    Case "LWPOLYLINE"
                        Dim mylwpoliline1 As New Class_CadCommands_Pelvodex.mylwPoliline
                        Dim e1 As IntelliCAD.Entity = _selectionSet.Item(i)
                        Dim lwpoliline As IntelliCAD.LWPolyline = CType(e1, IntelliCAD.LWPolyline)
                        mylwpoliline1.Closed = lwpoliline.Closed
                        ' The array from the True conversion is used only to read the elevation;
                        ' the stored coordinates come from the separate False conversion on the
                        ' next statement.
                        Dim myArray As Double() = _cadApplication.Library.ConvertPointsToArray(lwpoliline.Coordinates, True)

                        ' checkEgsa walks this array in steps of two as x,y pairs, so its layout
                        ' must stay consistent with that loop.
                        mylwpoliline1.Coordinates = _cadApplication.Library.ConvertPointsToArray(lwpoliline.Coordinates, False)
                        ' The elevation is taken as the third element of the True-converted array.
                        mylwpoliline1.Elevation = myArray(2)
                        mylwpoliline1.LayerName = lwpoliline.Layer
                        mylwpoliline1.lineweight = lwpoliline.Lineweight
                        ' The color is stored as the text of the ACI color index, for example 1
                        ' becomes "1", rather than as a color object.
                        mylwpoliline1.Color = lwpoliline.color.ColorIndex.ToString
                        _lightweightPolylines.Add(mylwpoliline1)

                    Case "POINT"
                        Dim mypoint1 As New Class_CadCommands_Pelvodex.myPoint
                        Dim e1 As IntelliCAD.Entity = _selectionSet.Item(i)
                        Dim lwpoint As IntelliCAD.PointEntity = CType(e1, IntelliCAD.PointEntity)
                        ' The array is read at indexes 0 to 2 as the point's x, y and z.
                        Dim myArray As Double() = _cadApplication.Library.ConvertPointsToArray(lwpoint.Coordinates, True)

                        mypoint1.x = myArray(0)
                        mypoint1.y = myArray(1)
                        mypoint1.z = myArray(2)
                        mypoint1.Color = lwpoint.color.ColorIndex.ToString()
                        mypoint1.LayerName = lwpoint.Layer
                        _points.Add(mypoint1)

                    Case "POLYLINE"
                        Dim my3dpolyline1 As New Class_CadCommands_Pelvodex.my3dPolyline
                        Dim e1 As IntelliCAD.Entity = _selectionSet.Item(i)
                        Dim polyline3d As IntelliCAD.Polyline3D = CType(e1, IntelliCAD.Polyline3D)
                        my3dpolyline1.Closed = polyline3d.Closed
                        ' Unlike the lightweight polyline, this array comes from the True
                        ' conversion, and checkEgsa walks it in steps of three as x,y,z triples.
                        my3dpolyline1.Coordinates = _cadApplication.Library.ConvertPointsToArray(polyline3d.Coordinates, True)
                        my3dpolyline1.LayerName = polyline3d.Layer
                        my3dpolyline1.lineweight = polyline3d.Lineweight
                        my3dpolyline1.Color = polyline3d.color.ColorIndex.ToString
                        _polylines3d.Add(my3dpolyline1)
                    Case "LINE"
                        Dim myline1 As New Class_CadCommands_Pelvodex.myLine
                        Dim e1 As IntelliCAD.Entity = _selectionSet.Item(i)
                        Dim line As IntelliCAD.Line = CType(e1, IntelliCAD.Line)
                        ' Only the two end points are copied; no lineweight is kept for lines.
                        myline1.x1 = line.StartPoint.x
                        myline1.y1 = line.StartPoint.y
                        myline1.z1 = line.StartPoint.z
                        myline1.x2 = line.EndPoint.x
                        myline1.y2 = line.EndPoint.y
                        myline1.z2 = line.EndPoint.z
                        myline1.LayerName = line.Layer
                        myline1.Color = line.color.ColorIndex.ToString
                        _lines.Add(myline1)

                    Case "TEXT"
                        Dim mytext1 As New Class_CadCommands_Pelvodex.myText
                        Dim e1 As IntelliCAD.Entity = _selectionSet.Item(i)
                        Dim text As IntelliCAD.Text = CType(e1, IntelliCAD.Text)
                        ' Text and MText records keep the insertion point, height, color index and
                        ' layer, and their text passes through StripUnsafeChars.
                        mytext1.x = text.InsertionPoint.x
                        mytext1.y = text.InsertionPoint.y
                        mytext1.z = text.InsertionPoint.z
                        mytext1.Height = text.Height
                        mytext1.Color = text.color.ColorIndex.ToString() 'FontColor
                        mytext1.LayerName = text.Layer 'LAYER
                        ' Characters outside the allowed set are removed here, so the stored
                        ' string can be shorter than the drawing text.
                        mytext1.TextString = StripUnsafeChars(text.TextString)
                        _texts.Add(mytext1)

                    Case "MTEXT"
                        Dim mymtext1 As New Class_CadCommands_Pelvodex.myMText
                        Dim e1 As IntelliCAD.Entity = _selectionSet.Item(i)
                        Dim mtext As IntelliCAD.MText = CType(e1, IntelliCAD.MText)
                        mymtext1.x = mtext.InsertionPoint.x
                        mymtext1.y = mtext.InsertionPoint.y
                        mymtext1.z = mtext.InsertionPoint.z
                        mymtext1.Height = mtext.Height
                        mymtext1.Color = mtext.color.ColorIndex.ToString()
                        mymtext1.LayerName = mtext.Layer
                        mymtext1.TextString = StripUnsafeChars(mtext.TextString)
                        _mTexts.Add(mymtext1)

                    Case "CIRCLE"
                        Dim mycircle1 As New Class_CadCommands_Pelvodex.myCircle
                        Dim e1 As IntelliCAD.Entity = _selectionSet.Item(i)
                        Dim circle As IntelliCAD.Circle = CType(e1, IntelliCAD.Circle)
                        mycircle1.x = circle.Center.x
                        mycircle1.y = circle.Center.y
                        mycircle1.z = circle.Center.z
                        mycircle1.Radius = circle.Radius
                        mycircle1.Color = circle.color.ColorIndex.ToString()
                        mycircle1.LayerName = circle.Layer
                        mycircle1.lineweight = circle.Lineweight
                        _circles.Add(mycircle1)

                    Case "3DFACE"
                        Dim my3dface1 As New Class_CadCommands_Pelvodex.my3dFace
                        Dim e1 As IntelliCAD.Entity = _selectionSet.Item(i)
                        Dim face3d As IntelliCAD.Face3D = CType(e1, IntelliCAD.Face3D)
                        ' The array is read as four corners of x, y, z each, which means indexes 0
                        ' to 11 in corner order.
                        Dim myArray As Double() = _cadApplication.Library.ConvertPointsToArray(face3d.Coordinates, True)
                        my3dface1.x1 = myArray(0)
                        my3dface1.y1 = myArray(1)
                        my3dface1.z1 = myArray(2)
                        my3dface1.x2 = myArray(3)
                        my3dface1.y2 = myArray(4)
                        my3dface1.z2 = myArray(5)
                        my3dface1.x3 = myArray(6)
                        my3dface1.y3 = myArray(7)
                        my3dface1.z3 = myArray(8)
                        my3dface1.x4 = myArray(9)
                        my3dface1.y4 = myArray(10)
                        my3dface1.z4 = myArray(11)

                        my3dface1.Color = face3d.color.ColorIndex.ToString()
                        my3dface1.LayerName = face3d.Layer
                        my3dface1.lineweight = face3d.Lineweight
                        _faces3d.Add(my3dface1)

                    Case "INSERT"
                        Dim clsid As New Guid("DE9DE666-6C41-4dfd-8459-1370D4785A98")
                        ' Each Point is created from a fixed CLSID before the attribute loop, so
                        ' that a position object exists even if the matching tag is never found.
                        Dim insertPoint As IntelliCAD.Point = CType(Activator.CreateInstance(Type.GetTypeFromCLSID(clsid)), IntelliCAD.Point)

                        '******************** VOLUMES **********************
                        Dim clsid1 As New Guid("DE9DE666-6C41-4dfd-8459-1370D4786270")
                        Dim volumesPoint As IntelliCAD.Point = CType(Activator.CreateInstance(Type.GetTypeFromCLSID(clsid1)), IntelliCAD.Point)

                        '******************   BMS446   *********************************
                        Dim clsid2 As New Guid("DE9DE666-6C41-4dfd-8459-1370D4786546")
                        Dim BMSPoint As IntelliCAD.Point = CType(Activator.CreateInstance(Type.GetTypeFromCLSID(clsid2)), IntelliCAD.Point)

                        '******************** ELAFI ******************************
                        Dim clsid3 As New Guid("DE9DE666-6C41-4dfd-8459-1370D4786AA2")
                        Dim ElafiPoint As IntelliCAD.Point = CType(Activator.CreateInstance(Type.GetTypeFromCLSID(clsid3)), IntelliCAD.Point)


                        ' The insert's own insertion point replaces the created object and becomes
                        ' the position of the generated point record.
                        Dim myinsert As IntelliCAD.BlockInsert = CType(_selectionSet.Item(i), IntelliCAD.BlockInsert)
                        insertPoint = myinsert.InsertionPoint
                        Dim attrs As IntelliCAD.Attributes = myinsert.GetAttributes()

                        Dim fvixos As String = Nothing
                        Dim ETM As String = Nothing
                        Dim ymos As String = Nothing
                        Dim fvixoHeight As Double = 0
                        Dim ymosHeight As Double = 0
                        Dim ETMHeight As Double = 0
                        Dim isAttribute As Boolean

                        isAttribute = False

                        ' Each attribute is matched by exact tag; if a tag occurs more than once,
                        ' the last match overwrites the earlier values.
                        For j As Integer = 0 To attrs.Count - 1
                            Dim iAttr As IntelliCAD.Attribute = attrs.Item(j)
                            ' The ETM tag fills fvixos, which later becomes the text on layer
                            ' "TYYolon".
                            If iAttr.TagString = "ETM" Then
                                fvixos = iAttr.TextString
                                fvixoHeight = iAttr.Height
                                volumesPoint = iAttr.InsertionPoint
                                isAttribute = True

                            ElseIf iAttr.TagString = "BMS446" Then
                                ETM = iAttr.TextString
                                BMSPoint = iAttr.InsertionPoint
                                ETMHeight = iAttr.Height
                                isAttribute = True

                            ElseIf iAttr.TagString = "ERRANDAM" Then
                                ymos = iAttr.TextString
                                ymosHeight = iAttr.Height
                                ElafiPoint = iAttr.InsertionPoint
                                isAttribute = True
                            End If

                        Next

                        ' One matching tag is enough to emit all four records. A missing tag gives
                        ' an empty string through StripUnsafeChars, height 0 and the position of
                        ' the created Point object.
                        If isAttribute = True Then

                            '********************** INSERT POINT   ****************************
                            Dim mypoint1 As New Class_CadCommands_Pelvodex.myPoint
                            mypoint1.x = insertPoint.x
                            mypoint1.y = insertPoint.y
                            mypoint1.z = insertPoint.z
                            ' The layer colors are reloaded for every qualifying insert, so each
                            ' set of four records gets the colors current at that moment.
                            LoadLayerColors()
                            mypoint1.Color = _pointLayerColor
                            ' The layer names of generated records are fixed strings, not the
                            ' block's own layer, so the layer pass counts "0" and the three TY
                            ' layers as used.
                            mypoint1.LayerName = "0"
                            _points.Add(mypoint1)

                            '******************** VOLUMES******************************
                            Dim mytext1 As New Class_CadCommands_Pelvodex.myText
                            mytext1.x = volumesPoint.x
                            mytext1.y = volumesPoint.y
                            mytext1.z = volumesPoint.z
                            mytext1.Height = fvixoHeight
                            mytext1.Color = _textLayerColor1
                            mytext1.LayerName = "TYYolon"
                            ' The text goes through the same filter as ordinary TEXT entities, and
                            ' Nothing becomes an empty string.
                            mytext1.TextString = StripUnsafeChars(fvixos)
                            _texts.Add(mytext1)

                            '******************** BMS446   ***********************************
                            Dim mytext2 As New Class_CadCommands_Pelvodex.myText
                            mytext2.x = BMSPoint.x
                            mytext2.y = BMSPoint.y
                            mytext2.z = BMSPoint.z
                            mytext2.Height = ETMHeight
                            mytext2.Color = _textLayerColor2
                            mytext2.LayerName = "TYETM"
                            mytext2.TextString = StripUnsafeChars(ETM)
                            _texts.Add(mytext2)

                            '******************** ELAFI ******************************
                            Dim mytext3 As New Class_CadCommands_Pelvodex.myText
                            mytext3.x = ElafiPoint.x
                            mytext3.y = ElafiPoint.y
                            mytext3.z = ElafiPoint.z
                            mytext3.Height = ymosHeight
                            mytext3.Color = _lowerTextLayerColor
                            mytext3.LayerName = "TYERRANDAM"
                            mytext3.TextString = StripUnsafeChars(ymos)
                            _texts.Add(mytext3)
                        End If
                End Select
            Next

            ' The second pass compares layer names: each entry of _allLayers is added at most
            ' once, the first time any record list holds that name.
            _layerSnapshots.Clear()

            ' The result keeps the order of _allLayers, not the order in which the entities
            ' appeared in the selection.
            For Each AllLayers In _allLayers

                For k As Integer = 0 To _lightweightPolylines.Count - 1
                    Dim lwpoly As New Class_CadCommands_Pelvodex.mylwPoliline
                    lwpoly = _lightweightPolylines(k)
                    ' Contains prevents duplicates across the eight lists, and Exit For stops
                    ' scanning a list after its first match. For example, a layer used by 500
                    ' lines and 3 texts is added once by the line loop, and the text loop then
                    ' adds nothing.
                    If lwpoly.LayerName = AllLayers.LayerName AndAlso Not _layerSnapshots.Contains(AllLayers) Then
                        _layerSnapshots.Add(AllLayers)
                        Exit For
                    End If
                Next

                For kk As Integer = 0 To _points.Count - 1
                    Dim mpoint As New Class_CadCommands_Pelvodex.myPoint
                    mpoint = _points(kk)
                    If mpoint.LayerName = AllLayers.LayerName AndAlso Not _layerSnapshots.Contains(AllLayers) Then
                        _layerSnapshots.Add(AllLayers)
                        Exit For
                    End If
                Next

                For l As Integer = 0 To _polylines3d.Count - 1
                    Dim polyline3d As New Class_CadCommands_Pelvodex.my3dPolyline
                    polyline3d = _polylines3d(l)
                    If polyline3d.LayerName = AllLayers.LayerName AndAlso Not _layerSnapshots.Contains(AllLayers) Then
                        _layerSnapshots.Add(AllLayers)
                        Exit For
                    End If
                Next

                For m As Integer = 0 To _lines.Count - 1
                    Dim lineItem As New Class_CadCommands_Pelvodex.myLine
                    lineItem = _lines(m)
                    If lineItem.LayerName = AllLayers.LayerName AndAlso Not _layerSnapshots.Contains(AllLayers) Then
                        _layerSnapshots.Add(AllLayers)
                        Exit For
                    End If
                Next

                For n As Integer = 0 To _texts.Count - 1
                    Dim textItem As New Class_CadCommands_Pelvodex.myText
                    textItem = _texts(n)
                    If textItem.LayerName = AllLayers.LayerName AndAlso Not _layerSnapshots.Contains(AllLayers) Then
                        _layerSnapshots.Add(AllLayers)
                        Exit For
                    End If
                Next

                For o As Integer = 0 To _mTexts.Count - 1
                    Dim mTextItem As New Class_CadCommands_Pelvodex.myMText
                    mTextItem = _mTexts(o)
                    If mTextItem.LayerName = AllLayers.LayerName AndAlso Not _layerSnapshots.Contains(AllLayers) Then
                        _layerSnapshots.Add(AllLayers)
                        Exit For
                    End If
                Next

                For p As Integer = 0 To _circles.Count - 1
                    Dim circleItem As New Class_CadCommands_Pelvodex.myCircle
                    circleItem = _circles(p)
                    If circleItem.LayerName = AllLayers.LayerName AndAlso Not _layerSnapshots.Contains(AllLayers) Then
                        _layerSnapshots.Add(AllLayers)
                        Exit For
                    End If
                Next

                For q As Integer = 0 To _faces3d.Count - 1
                    Dim face3d As New Class_CadCommands_Pelvodex.my3dFace
                    face3d = _faces3d(q)
                    If face3d.LayerName = AllLayers.LayerName AndAlso Not _layerSnapshots.Contains(AllLayers) Then
                        _layerSnapshots.Add(AllLayers)
                        Exit For
                    End If
                Next

            Next
        End Sub


        ''' <summary>
        ''' Keeps only Unicode letters and digits, spaces and the characters = ( ) . , so for
        ''' example "A-12/3 (B)" becomes "A123 (B)".
        ''' </summary>
        Private Function StripUnsafeChars(ByVal cadtext As String) As String
            ' Nothing and "" both return String.Empty, so the caller never receives Nothing.
            If String.IsNullOrEmpty(cadtext) Then Return String.Empty

            Dim sb As New Text.StringBuilder
            For Each character As Char In cadtext
                If Char.IsLetterOrDigit(character) Or character = " "c Or character = "="c Or character = "("c Or character = ")"c Or character = "."c Or character = ","c Then
                    sb.Append(character)
                End If
            Next
            Return sb.ToString()

        End Function

        ''' <summary>
        ''' Reads the ACI index of layers "0", "TYYolon", "TYETM" and "TYERRANDAM" into the four
        ''' color fields used by the insert-derived records.
        ''' </summary>
        Private Sub LoadLayerColors()
            Try
                ' connect2Cad runs first because the layer lookups below go through
                ' _cadApplication.ActiveDocument.
                connect2Cad()
                _pointLayerColor = _cadApplication.ActiveDocument.Layers.Item("0").TrueColor.ColorIndex.ToString
                _textLayerColor1 = _cadApplication.ActiveDocument.Layers.Item("TYYolon").TrueColor.ColorIndex.ToString
                _textLayerColor2 = _cadApplication.ActiveDocument.Layers.Item("TYETM").TrueColor.ColorIndex.ToString
                _lowerTextLayerColor = _cadApplication.ActiveDocument.Layers.Item("TYERRANDAM").TrueColor.ColorIndex.ToString
            Catch ex As Exception
                _pointLayerColor = "Bylayer"
                _textLayerColor1 = "Bylayer"
                _textLayerColor2 = "Bylayer"
                _lowerTextLayerColor = "Bylayer"
            End Try

        End Sub
        ''' <summary>
        ''' Returns False at the first x or y value outside the IsXegsaNumber or IsYegsaNumber
        ''' range, and True when every checked value passes or when all lists are empty. z values
        ''' are never tested.
        ''' </summary>
        Public Function checkEgsa() As Boolean
            For Each pointItem In _points
                If IsXegsaNumber(pointItem.x) = False Then Return False
                If IsYegsaNumber(pointItem.y) = False Then Return False
            Next

            For Each lineItem In _lines
                If IsXegsaNumber(lineItem.x1) = False Then Return False
                If IsYegsaNumber(lineItem.y1) = False Then Return False
                If IsXegsaNumber(lineItem.x2) = False Then Return False
                If IsYegsaNumber(lineItem.y2) = False Then Return False
            Next

            Dim i As Integer
            For Each my3dpoly In _polylines3d
                ' The 3D polyline array is read as x,y,z triples, so i and i + 1 are the x and y
                ' of each vertex.
                For i = 0 To UBound(my3dpoly.Coordinates) Step 3
                    If IsXegsaNumber(my3dpoly.Coordinates(i)) = False Then Return False
                    If IsYegsaNumber(my3dpoly.Coordinates(i + 1)) = False Then Return False
                Next
            Next
            Dim j As Integer
            For Each mylwpoly In _lightweightPolylines
                ' The lightweight polyline array is read as x,y pairs, so j and j + 1 are the x
                ' and y of each vertex.
                For j = 0 To UBound(mylwpoly.Coordinates) Step 2
                    If IsXegsaNumber(mylwpoly.Coordinates(j)) = False Then Return False
                    If IsYegsaNumber(mylwpoly.Coordinates(j + 1)) = False Then Return False
                Next
            Next

            For Each textItem In _texts
                If IsXegsaNumber(textItem.x) = False Then Return False
                If IsYegsaNumber(textItem.y) = False Then Return False
            Next

            For Each mTextItem In _mTexts
                If IsXegsaNumber(mTextItem.x) = False Then Return False
                If IsYegsaNumber(mTextItem.y) = False Then Return False
            Next

            ' All four corners of a face must pass, including the fourth corner.
            For Each faceItem In _faces3d
                If IsXegsaNumber(faceItem.x1) = False Then Return False
                If IsYegsaNumber(faceItem.y1) = False Then Return False

                If IsXegsaNumber(faceItem.x2) = False Then Return False
                If IsYegsaNumber(faceItem.y2) = False Then Return False

                If IsXegsaNumber(faceItem.x3) = False Then Return False
                If IsYegsaNumber(faceItem.y3) = False Then Return False

                If IsXegsaNumber(faceItem.x4) = False Then Return False
                If IsYegsaNumber(faceItem.y4) = False Then Return False
            Next

            ' Only the circle's center is checked; the radius is not, so a circle may reach past
            ' the range while still passing.
            For Each circleItem In _circles
                If IsXegsaNumber(circleItem.x) = False Then Return False
                If IsYegsaNumber(circleItem.y) = False Then Return False
            Next

            Return True
        End Function

        ''' <summary>
        ''' Both bounds are exclusive: 80000 and 1050000 return False, while 500000 returns True.
        ''' </summary>
        Public Shared Function IsXegsaNumber(ByVal Xegsa As Double) As Boolean
            If Xegsa > 80000 And Xegsa < 1050000 Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Both bounds are exclusive: 3760000 returns False, while 4200000 returns True.
        ''' </summary>
        Public Shared Function IsYegsaNumber(ByVal Yegsa As Double) As Boolean
            If Yegsa > 3760000 And Yegsa < 4660000 Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Searches XTempListOfLayers in order and returns the LayerColor of the first entry whose
        ''' LayerName equals layerName.
        ''' </summary>
        Public Function findMylayerColor(ByVal layerName As String) As String
            Dim layerColor As String = ""
            Dim layer As New Class_CadCommands_Pelvodex.mylayer
            For Each layer In XTempListOfLayers
                If layer.LayerName = layerName Then
                    layerColor = layer.LayerColor
                    Exit For
                End If
            Next
            ' When no entry matches, the result is an empty string rather than Nothing.
            Return layerColor
        End Function

    End Class
End Class
