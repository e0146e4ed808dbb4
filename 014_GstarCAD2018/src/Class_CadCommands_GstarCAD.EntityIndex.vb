' Rebuilds the class's per-type entity lists from EntityCollection, then works out which layers
' those entities actually use. Each entity is matched by its object name and copied into a plain
' value object such as myLine or myCircle. Later code can then read coordinates, layer, colour and
' text without calling back into the CAD automation objects. Block references that carry one of
' three attribute tags become an extra point plus up to three text labels on fixed layers,
' coloured from LoadLayerColors. The lists must be filled before the layer pass, because
' UsedLayerList is computed only from their contents.
Imports System.Runtime.InteropServices

Partial Public Class GstarCAD_2018x64_180626

    Partial Public Class Class_CadCommands_GstarCAD

        ''' <summary>
        ''' 索引图面所有对象
        ''' </summary>
        Public Sub IndexAllEntities()
            ' Everything below runs only when Protector.eWVHxdvdya(68) returns True. Otherwise the
            ' method returns without clearing anything, so every list keeps whatever an earlier
            ' call left in it.
            If Protector.eWVHxdvdya(68) Then
                ' The eight entity lists and UsedLayerList are emptied first, so each call
                ' rebuilds them from the current EntityCollection instead of appending copies of
                ' entities that were already indexed.
                Face3dList.Clear()
                Polyline3dList.Clear()
                CircleList.Clear()
                UsedLayerList.Clear()
                LineList.Clear()
                LwPolylineList.Clear()
                MTextList.Clear()
                PointList.Clear()
                TextList.Clear()

                Dim name As String
                ' Each entity is visited once, in collection order. With an empty collection the
                ' loop body never runs and all lists stay empty. Object names that match no case
                ' below fall through the Select and are not indexed.
                For i As Integer = 0 To EntityCollection.Count - 1
                    name = EntityCollection.Item(i).ObjectName
                    Select Case name
                        ' Each case compares the entity's object name with a string from
                        ' Protector.ekyHrWWdEQ, and the branch body then assigns the entity to the
                        ' matching GcadVbaLib type. If a name and a type ever disagree, that
                        ' assignment from Object fails at run time with a cast error.
                        Case Protector.ekyHrWWdEQ(6726)
                            Dim lwp As New mylwPoliline
                            Dim obj As Object = EntityCollection.Item(i)
                            Dim lw As GcadVbaLib.GcadLWPolyline = obj
                            lwp.Closed = lw.Closed
                            ' The coordinate array is stored as the entity returns it, and
                            ' Elevation is copied alongside it as a separate value. The 3D
                            ' polyline branch below copies no elevation.
                            lwp.Coordinates = lw.Coordinates
                            lwp.Elevation = lw.Elevation
                            lwp.LayerName = lw.Layer
                            lwp.lineweight = lw.Lineweight
                            ' Colour is kept as the string form of the true colour's colour index,
                            ' the same representation all eight non-block branches use.
                            lwp.Color = lw.TrueColor.ColorIndex.ToString
                            LwPolylineList.Add(lwp)
                        Case Protector.ekyHrWWdEQ(6754)
                            Dim point As New myPoint
                            Dim obj As Object = EntityCollection.Item(i)
                            Dim po As GcadVbaLib.GcadPoint = obj
                            ' Coordinates is read three times, and indices 0, 1 and 2 give x, y
                            ' and z.
                            point.x = po.Coordinates(0)
                            point.y = po.Coordinates(1)
                            point.z = po.Coordinates(2)
                            point.Color = po.TrueColor.ColorIndex.ToString
                            point.LayerName = po.Layer
                            PointList.Add(point)
                        Case Protector.ekyHrWWdEQ(6776)
                            Dim _3dPolyline As New my3dPolyline
                            Dim obj As Object = EntityCollection.Item(i)
                            Dim lw As GcadVbaLib.Gcad3DPolyline = obj
                            _3dPolyline.Closed = lw.Closed
                            _3dPolyline.Coordinates = lw.Coordinates
                            _3dPolyline.LayerName = lw.Layer
                            _3dPolyline.lineweight = lw.Lineweight
                            _3dPolyline.Color = lw.TrueColor.ColorIndex.ToString
                            Polyline3dList.Add(_3dPolyline)
                        Case Protector.ekyHrWWdEQ(6808)
                            Dim lin As New myLine
                            Dim obj As Object = EntityCollection.Item(i)
                            Dim li As GcadVbaLib.GcadLine = obj
                            ' The start point fills x1 to z1 and the end point fills x2 to z2. For
                            ' a line from (0,0,0) to (10,5,0), x2 is 10 and y2 is 5.
                            lin.x1 = li.StartPoint(0)
                            lin.y1 = li.StartPoint(1)
                            lin.z1 = li.StartPoint(2)
                            lin.x2 = li.EndPoint(0)
                            lin.y2 = li.EndPoint(1)
                            lin.z2 = li.EndPoint(2)
                            lin.LayerName = li.Layer
                            lin.Color = li.TrueColor.ColorIndex.ToString
                            LineList.Add(lin)
                        Case Protector.ekyHrWWdEQ(6828)
                            Dim te As New myText
                            Dim obj As Object = EntityCollection.Item(i)
                            Dim t As GcadVbaLib.GcadText = obj
                            te.x = t.InsertionPoint(0)
                            te.y = t.InsertionPoint(1)
                            te.z = t.InsertionPoint(2)
                            te.Height = t.Height
                            te.Color = t.TrueColor.ColorIndex.ToString
                            te.LayerName = t.Layer
                            ' The text string passes through CLEAN_TEXT before it is stored.
                            ' Multiline text and the attribute labels below go through the same
                            ' call, so all stored strings get one treatment.
                            te.TextString = CLEAN_TEXT(t.TextString)
                            TextList.Add(te)
                        Case Protector.ekyHrWWdEQ(6848)
                            Dim mte As New myMText
                            Dim obj As Object = EntityCollection.Item(i)
                            Dim mt As GcadVbaLib.GcadMText = obj
                            mte.x = mt.InsertionPoint(0)
                            mte.y = mt.InsertionPoint(1)
                            mte.z = mt.InsertionPoint(2)
                            mte.Height = mt.Height
                            mte.Color = mt.TrueColor.ColorIndex.ToString

                            mte.LayerName = mt.Layer
                            mte.TextString = CLEAN_TEXT(mt.TextString)
                            MTextList.Add(mte)
                        Case Protector.ekyHrWWdEQ(6870)
                            Dim cir As New myCircle
                            Dim obj As Object = EntityCollection.Item(i)
                            Dim c As GcadVbaLib.GcadCircle = obj
                            cir.x = c.Center(0)
                            cir.y = c.Center(1)
                            cir.z = c.Center(2)
                            cir.Radius = c.Radius
                            cir.Color = c.TrueColor.ColorIndex.ToString
                            cir.LayerName = c.Layer
                            cir.lineweight = c.Lineweight
                            CircleList.Add(cir)
                        Case Protector.ekyHrWWdEQ(6894)
                            Dim _3f As New my3dFace
                            Dim obj As Object = EntityCollection.Item(i)
                            Dim _face As GcadVbaLib.Gcad3DFace = obj
                            ' The face's Coordinates holds four corners of three values each, so
                            ' corner k (1 to 4) takes indices 3(k-1) to 3(k-1)+2. Corner 4, for
                            ' example, reads indices 9, 10 and 11.
                            _3f.x1 = _face.Coordinates(0)
                            _3f.y1 = _face.Coordinates(1)
                            _3f.z1 = _face.Coordinates(2)
                            _3f.x2 = _face.Coordinates(3)
                            _3f.y2 = _face.Coordinates(4)
                            _3f.z2 = _face.Coordinates(5)
                            _3f.x3 = _face.Coordinates(6)
                            _3f.y3 = _face.Coordinates(7)
                            _3f.z3 = _face.Coordinates(8)
                            _3f.x4 = _face.Coordinates(9)
                            _3f.y4 = _face.Coordinates(10)
                            _3f.z4 = _face.Coordinates(11)

                            _3f.Color = _face.TrueColor.ColorIndex.ToString
                            _3f.LayerName = _face.Layer
                            _3f.lineweight = _face.Lineweight
                            Face3dList.Add(_3f)
                        Case Protector.ekyHrWWdEQ(6914)
                            ' A block reference is not copied as an object of its own. Only its
                            ' insertion point and its tagged attribute values are indexed.
                            Dim inspoint(2) As Double
                            Dim b As GcadVbaLib.GcadBlockReference
                            b = EntityCollection.Item(i)
                            inspoint = b.InsertionPoint

                            Dim attr As Object
                            Dim flag As Boolean
                            attr = b.GetAttributes()
                            flag = False

                            Dim atr As GcadVbaLib.GcadAttributeReference = Nothing
                            Dim ca As GcadVbaLib.GcadAttributeReference = Nothing
                            Dim ja As GcadVbaLib.GcadAttributeReference = Nothing
                            ' Each attribute's tag is compared against three strings. When several
                            ' attributes share one tag, the later one overwrites the earlier, so
                            ' only the last match per tag is kept.
                            For j = 0 To UBound(attr)
                                Dim at As GcadVbaLib.GcadAttributeReference
                                at = attr(j)
                                If at.TagString = Protector.ekyHrWWdEQ(6954) Then
                                    atr = at : flag = True
                                ElseIf at.TagString = Protector.ekyHrWWdEQ(6962) Then
                                    ca = at : flag = True
                                ElseIf at.TagString = Protector.ekyHrWWdEQ(6984) Then
                                    ja = at : flag = True
                                End If
                            Next
                            ' A block reference without any of the three tags adds nothing. One
                            ' matching tag is enough to set flag, and then the point and a label
                            ' for each matched tag below are built.
                            If Not flag Then Continue For
                            ' The point sits at the block's insertion point, not at the position
                            ' of any attribute.
                            Dim p As New myPoint
                            p.x = inspoint(0) : p.y = inspoint(1) : p.z = inspoint(2)
                            ' The layer colours are read again for each tagged block, so the point
                            ' and text colours always reflect the current layers rather
                            ' than values cached before the loop.
                            LoadLayerColors()
                            p.Color = CStr(pointLayerColor)
                            ' The point and labels go on fixed layer names from
                            ' Protector.ekyHrWWdEQ instead of the block's own layer. Those layers
                            ' therefore appear in UsedLayerList only if LayerList contains a layer
                            ' with exactly that name.
                            p.LayerName = Protector.ekyHrWWdEQ(7002)
                            PointList.Add(p)


                            If atr IsNot Nothing Then
                            Dim te As New myText
                            ' Each label uses its own attribute's insertion point and height, so
                            ' labels stay where the attributes were drawn. The first tag's colour
                            ' comes from textLayerColor1, and the others come from textLayerColor2
                            ' and textLayerColor3.
                            Dim inspoint1 As Object = atr.InsertionPoint
                            te.x = inspoint1(0)
                            te.y = inspoint1(1)
                            te.z = inspoint1(2)
                            te.Height = atr.Height
                            te.Color = CStr(textLayerColor1)
                            te.LayerName = Protector.ekyHrWWdEQ(7018)
                            te.TextString = CLEAN_TEXT(atr.TextString)
                            TextList.Add(te)
                            End If

                            If ca IsNot Nothing Then
                            Dim te2 As New myText
                            Dim inspoint2 As Object = ca.InsertionPoint
                            te2.x = inspoint2(0)
                            te2.y = inspoint2(1)
                            te2.z = inspoint2(2)
                            te2.Height = ca.Height
                            te2.Color = textLayerColor2
                            te2.LayerName = Protector.ekyHrWWdEQ(7054)
                            te2.TextString = CLEAN_TEXT(ca.TextString)
                            TextList.Add(te2)
                            End If


                            If ja IsNot Nothing Then
                            Dim te3 As New myText
                            Dim inspoint3 As Object = ja.InsertionPoint
                            te3.x = inspoint3(0)
                            te3.y = inspoint3(1)
                            te3.z = inspoint3(2)
                            te3.Height = ja.Height
                            te3.Color = textLayerColor3
                            te3.LayerName = Protector.ekyHrWWdEQ(7090)
                            te3.TextString = CLEAN_TEXT(ja.TextString)
                            TextList.Add(te3)
                            End If
                    End Select

                Next
                ' UsedLayerList is rebuilt only after every entity list is filled, because it is
                ' derived solely from their contents.
                UsedLayerList.Clear()  '图层名称列表
                ' Each layer in LayerList is checked against all eight lists by exact LayerName
                ' match. UsedLayerList therefore keeps LayerList's order and holds only layers
                ' carrying at least one indexed entity; layers with no entities are left out.
                For Each l As mylayer In LayerList
                    '遍历图层，获取图层名称列表
                    For i As Integer = 0 To LwPolylineList.Count - 1
                        Dim lw As New mylwPoliline
                        lw = LwPolylineList.Item(i)
                        If lw.LayerName = l.LayerName Then
                            ' In this single-line If, Exit For runs only together with the Add, so
                            ' a loop ends at the first matching entity that adds the layer. The
                            ' later list loops still run, but Contains stops the same layer from
                            ' being added twice.
                            If Not UsedLayerList.Contains(l) Then UsedLayerList.Add(l) : Exit For
                        End If
                    Next
                    For i As Integer = 0 To PointList.Count - 1
                        Dim obj As New myPoint
                        obj = PointList.Item(i)
                        If obj.LayerName = l.LayerName Then
                            If Not UsedLayerList.Contains(l) Then UsedLayerList.Add(l) : Exit For
                        End If
                    Next
                    For i As Integer = 0 To Polyline3dList.Count - 1
                        Dim lw As New my3dPolyline
                        lw = Polyline3dList.Item(i)
                        If lw.LayerName = l.LayerName Then
                            If Not UsedLayerList.Contains(l) Then UsedLayerList.Add(l) : Exit For
                        End If
                    Next
                    For i As Integer = 0 To LineList.Count - 1
                        Dim lin As New myLine
                        lin = LineList.Item(i)
                        If lin.LayerName = l.LayerName Then
                            If Not UsedLayerList.Contains(l) Then UsedLayerList.Add(l) : Exit For
                        End If
                    Next
                    For i As Integer = 0 To TextList.Count - 1
                        Dim t As New myText
                        t = TextList.Item(i)
                        If t.LayerName = l.LayerName Then
                            If Not UsedLayerList.Contains(l) Then UsedLayerList.Add(l) : Exit For
                        End If
                    Next
                    For i As Integer = 0 To MTextList.Count - 1
                        Dim mt As New myMText
                        mt = MTextList.Item(i)
                        If mt.LayerName = l.LayerName Then
                            If Not UsedLayerList.Contains(l) Then UsedLayerList.Add(l) : Exit For
                        End If
                    Next
                    For i As Integer = 0 To CircleList.Count - 1
                        Dim c As New myCircle
                        c = CircleList.Item(i)
                        If c.LayerName = l.LayerName Then
                            If Not UsedLayerList.Contains(l) Then UsedLayerList.Add(l) : Exit For
                        End If
                    Next
                    For i As Integer = 0 To Face3dList.Count - 1
                        Dim _3f As New my3dFace
                        _3f = Face3dList.Item(i)
                        If _3f.LayerName = l.LayerName Then
                            If Not UsedLayerList.Contains(l) Then UsedLayerList.Add(l) : Exit For
                        End If
                    Next
                Next

            End If
        End Sub

    End Class

End Class
