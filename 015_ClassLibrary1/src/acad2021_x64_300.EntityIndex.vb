' Turns the entities of a COM selection set into per-type in-memory records, then works out which
' known layers those records use. IndexAllEntities runs only when eWVHxdvdya(76) is true. It
' clears the record lists, walks ss item by item, chooses a branch by each entity's ObjectName,
' and copies geometry, colour, layer and lineweight into the matching list. Block references are
' not stored as blocks: a block carrying any of three tagged attributes becomes one point and up
' to three text records, each on a fixed layer. A second pass copies into layer_List_clone every
' layer from layer_List that at least one record names.
Imports AcCoreDb = AutoCAD

Imports System.Windows.Forms
Imports System.Web

Imports System.Linq


Imports System.Text
Imports System.Data
Imports System.Collections.Generic

Imports System.Management

Imports System.Security.Cryptography

Imports System.Runtime.InteropServices


Partial Public Class acad2021_x64_300
    Partial Public Class Class_CadCommands

        ''' <summary>
        ''' Read into the point made for each attributed block, straight after
        ''' DeviceSymbolColorLayer runs, so the point gets whatever that call leaves here.
        ''' </summary>
        Private symbolColor As Object
        ''' <summary>
        ''' Colour given to text records built from the first attribute tag. Nothing in this method
        ''' assigns it, so its current value is used as it stands.
        ''' </summary>
        Private TextColor As Object
        ''' <summary>
        ''' Colour given to text records built from the second attribute tag. Nothing in this method
        ''' assigns it.
        ''' </summary>
        Private LineOwnerColor As String
        ''' <summary>
        ''' Colour given to text records built from the third attribute tag. Nothing in this method
        ''' assigns it.
        ''' </summary>
        Private NumberColor As String
        ''' <summary>
        ''' Layers the second pass checks against. This method only reads the list and never fills
        ''' it, so it must be populated before IndexAllEntities runs.
        ''' </summary>
        Private layer_List As List(Of mylayer)
        ''' <summary>
        ''' Output of the second pass: the members of layer_List that at least one indexed record
        ''' uses, kept in layer_List order with no repeats.
        ''' </summary>
        Private layer_List_clone As List(Of mylayer)
        ''' <summary>
        ''' One record per lightweight polyline. Its Coordinates are the flat x,y pairs AutoCAD
        ''' returns, with the elevation stored separately.
        ''' </summary>
        Private all_mylwPoliline_List As List(Of mylwPoliline)
        ''' <summary>
        ''' Holds plain points and also one synthetic point for each block reference that had a
        ''' matched attribute.
        ''' </summary>
        Private all_myPoint_List As List(Of myPoint)
        Private all_3dPolyline_List As List(Of my3dPolyline)
        Private all_Line_List As List(Of myLine)
        Private all_Text_List As List(Of myText)
        Private all_MText_List As List(Of myMText)
        Private all_Circle_List As List(Of myCircle)
        ''' <summary>
        ''' One record per 3D face, with its four corners copied as twelve separate ordinates.
        ''' </summary>
        Private all_3dface_List As List(Of my3dFace)
        ''' <summary>
        ''' Every read goes straight through to exportSset, so the loop below always sees that
        ''' field's current selection set.
        ''' </summary>
        Private ReadOnly Property ss As AutoCAD.AcadSelectionSet
            Get
                Return exportSset
            End Get
        End Property

        ''' <summary>
        ''' Rebuilds all record lists from ss. Entities whose ObjectName matches no case are skipped
        ''' without error. An empty ss leaves every list empty, including layer_List_clone.
        ''' </summary>
        Public Sub IndexAllEntities()
            ' When this returns false nothing is cleared, so every list keeps the result of the
            ' previous run.
            If eWVHxdvdya(76) Then
                ' The lists are cleared before filling, so repeated calls rebuild the index
                ' instead of appending duplicates. layer_List is not cleared because it is input,
                ' not output.
                Me.all_3dface_List.Clear()
                Me.all_3dPolyline_List.Clear()
                Me.all_Circle_List.Clear()
                Me.layer_List_clone.Clear()
                Me.all_Line_List.Clear()
                Me.all_mylwPoliline_List.Clear()
                Me.all_MText_List.Clear()
                Me.all_myPoint_List.Clear()
                Me.all_Text_List.Clear()

                ' Items are read by zero-based index, and ss.Item(i) is fetched again inside each
                ' branch rather than cached.
                For i As Integer = 0 To Me.ss.Count - 1
                    Dim objectName As String = Me.ss.Item(i).ObjectName
                    ' Each case label is a string from ekyHrWWdEQ, and the cast inside each branch
                    ' shows which COM entity type that branch expects.
                    Select Case objectName
                        Case ekyHrWWdEQ(6882)
                            Dim thislwPolylineStruct As New mylwPoliline
                            Dim thisEntity As AutoCAD.AcadEntity = Me.ss.Item(i)
                            Dim thisPolyline As AutoCAD.AcadLWPolyline = CType(thisEntity, AutoCAD.AcadLWPolyline)
                            thislwPolylineStruct.Closed = thisPolyline.Closed
                            ' A lightweight polyline returns only x,y pairs, so a two-vertex
                            ' polyline gives four doubles. Elevation is copied on the next line to
                            ' keep its height.
                            thislwPolylineStruct.Coordinates = CType(thisPolyline.Coordinates, Double())
                            thislwPolylineStruct.Elevation = thisPolyline.Elevation
                            thislwPolylineStruct.LayerName = thisPolyline.Layer
                            ' CStr on the lineweight enum gives the numeric value as text, unlike
                            ' the ToString used for colours.
                            thislwPolylineStruct.lineweight = CStr(thisPolyline.Lineweight)
                            ' Casting ColorIndex to AcColor and calling ToString gives the enum
                            ' member's name when one exists. Any other index comes out as its
                            ' digits, so index 30 becomes "30".
                            thislwPolylineStruct.Color = CType(thisPolyline.TrueColor.ColorIndex, AcCoreDb.AcColor).ToString
                            Me.all_mylwPoliline_List.Add(thislwPolylineStruct)
                        Case ekyHrWWdEQ(6910)
                            Dim thisPoint As New myPoint
                            Dim thisEntity As AutoCAD.AcadEntity = Me.ss.Item(i)
                            Dim thisAcadPoint As AutoCAD.AcadPoint = CType(thisEntity, AutoCAD.AcadPoint)
                            ' A point's Coordinates is a three-element array read as x, y, z.
                            thisPoint.x = thisAcadPoint.Coordinates(0)
                            thisPoint.y = thisAcadPoint.Coordinates(1)
                            thisPoint.z = thisAcadPoint.Coordinates(2)
                            thisPoint.Color = CType(thisAcadPoint.TrueColor.ColorIndex, AcCoreDb.AcColor).ToString
                            thisPoint.LayerName = thisAcadPoint.Layer
                            Me.all_myPoint_List.Add(thisPoint)
                        Case ekyHrWWdEQ(6932)
                            Dim this3dPolylineStruct As New my3dPolyline
                            Dim thisEntity As AutoCAD.AcadEntity = Me.ss.Item(i)
                            Dim thisPolyline As AutoCAD.Acad3DPolyline = CType(thisEntity, AutoCAD.Acad3DPolyline)
                            this3dPolylineStruct.Closed = thisPolyline.Closed
                            ' A 3D polyline returns x,y,z triples, so three vertices give nine
                            ' doubles. Unlike the lightweight case, no Elevation is copied.
                            this3dPolylineStruct.Coordinates = CType(thisPolyline.Coordinates, Double())
                            this3dPolylineStruct.LayerName = thisPolyline.Layer
                            this3dPolylineStruct.lineweight = CStr(thisPolyline.Lineweight)
                            this3dPolylineStruct.Color = CType(thisPolyline.TrueColor.ColorIndex, AcCoreDb.AcColor).ToString
                            Me.all_3dPolyline_List.Add(this3dPolylineStruct)
                        Case ekyHrWWdEQ(6964)
                            Dim thisLine As New myLine
                            Dim thisEntity As AutoCAD.AcadEntity = Me.ss.Item(i)
                            Dim thisAcadLine As AutoCAD.AcadLine = CType(thisEntity, AutoCAD.AcadLine)
                            ' Start and end points are split into six scalar fields in x, y, z
                            ' order.
                            thisLine.x1 = thisAcadLine.StartPoint(0)
                            thisLine.y1 = thisAcadLine.StartPoint(1)
                            thisLine.z1 = thisAcadLine.StartPoint(2)
                            thisLine.x2 = thisAcadLine.EndPoint(0)
                            thisLine.y2 = thisAcadLine.EndPoint(1)
                            thisLine.z2 = thisAcadLine.EndPoint(2)
                            thisLine.LayerName = thisAcadLine.Layer
                            thisLine.Color = CType(thisAcadLine.TrueColor.ColorIndex, AcCoreDb.AcColor).ToString
                            Me.all_Line_List.Add(thisLine)
                        Case ekyHrWWdEQ(6984)
                            Dim thistext As New myText
                            Dim thisEntity As AutoCAD.AcadEntity = Me.ss.Item(i)
                            Dim thisAcadText As AutoCAD.AcadText = CType(thisEntity, AutoCAD.AcadText)
                            thistext.x = thisAcadText.InsertionPoint(0)
                            thistext.y = thisAcadText.InsertionPoint(1)
                            thistext.z = thisAcadText.InsertionPoint(2)
                            thistext.Height = thisAcadText.Height
                            thistext.Color = CType(thisAcadText.TrueColor.ColorIndex, AcCoreDb.AcColor).ToString
                            thistext.LayerName = thisAcadText.Layer
                            ' Text strings pass through FixTextString before storage. The same
                            ' call is used for MText and every attribute text, so they are stored
                            ' the same way.
                            thistext.TextString = FixTextString(thisAcadText.TextString)
                            Me.all_Text_List.Add(thistext)
                        Case ekyHrWWdEQ(7004)
                            Dim thisMText As New myMText
                            Dim thisEntity As AutoCAD.AcadEntity = Me.ss.Item(i)
                            Dim thisAcadMText As AutoCAD.AcadMText = CType(thisEntity, AutoCAD.AcadMText)
                            thisMText.x = thisAcadMText.InsertionPoint(0)
                            thisMText.y = thisAcadMText.InsertionPoint(1)
                            thisMText.z = thisAcadMText.InsertionPoint(2)
                            ' Only insertion point, height, colour, layer and string are kept. No
                            ' lineweight is recorded for text or MText.
                            thisMText.Height = thisAcadMText.Height
                            thisMText.Color = CType(thisAcadMText.TrueColor.ColorIndex, AcCoreDb.AcColor).ToString
                            thisMText.LayerName = thisAcadMText.Layer
                            thisMText.TextString = FixTextString(thisAcadMText.TextString)
                            Me.all_MText_List.Add(thisMText)
                        Case ekyHrWWdEQ(7026)
                            Dim thisCircle As New myCircle
                            Dim thisEntity As AutoCAD.AcadEntity = Me.ss.Item(i)
                            Dim thisAcadCircle As AutoCAD.AcadCircle = CType(thisEntity, AutoCAD.AcadCircle)
                            ' The centre is copied as x, y, z, and the radius as given.
                            thisCircle.x = thisAcadCircle.Center(0)
                            thisCircle.y = thisAcadCircle.Center(1)
                            thisCircle.z = thisAcadCircle.Center(2)
                            thisCircle.Radius = thisAcadCircle.Radius
                            thisCircle.Color = CType(thisAcadCircle.TrueColor.ColorIndex, AcCoreDb.AcColor).ToString
                            thisCircle.LayerName = thisAcadCircle.Layer
                            thisCircle.lineweight = CStr(thisAcadCircle.Lineweight)
                            Me.all_Circle_List.Add(thisCircle)
                        Case ekyHrWWdEQ(7050)
                            Dim this3dface As New my3dFace
                            Dim thisEntity As AutoCAD.AcadEntity = Me.ss.Item(i)
                            Dim thisAcad3dFace As AutoCAD.Acad3DFace = CType(thisEntity, AutoCAD.Acad3DFace)
                            ' The twelve ordinates are corners in order: corner k sits at indices
                            ' 3(k-1) to 3(k-1)+2, so corner 3 is read from indices 6, 7 and 8.
                            this3dface.x1 = thisAcad3dFace.Coordinates(0)
                            this3dface.y1 = thisAcad3dFace.Coordinates(1)
                            this3dface.z1 = thisAcad3dFace.Coordinates(2)
                            this3dface.x2 = thisAcad3dFace.Coordinates(3)
                            this3dface.y2 = thisAcad3dFace.Coordinates(4)
                            this3dface.z2 = thisAcad3dFace.Coordinates(5)
                            this3dface.x3 = thisAcad3dFace.Coordinates(6)
                            this3dface.y3 = thisAcad3dFace.Coordinates(7)
                            this3dface.z3 = thisAcad3dFace.Coordinates(8)
                            this3dface.x4 = thisAcad3dFace.Coordinates(9)
                            this3dface.y4 = thisAcad3dFace.Coordinates(10)
                            this3dface.z4 = thisAcad3dFace.Coordinates(11)
                            this3dface.Color = CType(thisAcad3dFace.TrueColor.ColorIndex, AcCoreDb.AcColor).ToString
                            this3dface.LayerName = thisAcad3dFace.Layer
                            this3dface.lineweight = CStr(thisAcad3dFace.Lineweight)
                            Me.all_3dface_List.Add(this3dface)
                        Case ekyHrWWdEQ(7070)
                            Dim insertionPoint(2) As Double
                            ' Block references add no block record. They feed the point and text
                            ' lists only, and only when an attribute tag matches.
                            Dim thisBlockReference As AutoCAD.AcadBlockReference = CType(Me.ss.Item(i), AutoCAD.AcadBlockReference)
                            ' The three-element array is replaced by the array that InsertionPoint
                            ' returns, so its initial contents are never used.
                            insertionPoint = thisBlockReference.InsertionPoint
                            Dim Attributes As Object = thisBlockReference.GetAttributes
                            Dim attributeDC As AutoCAD.AcadAttributeReference = Nothing
                            Dim attributeTEXT As AutoCAD.AcadAttributeReference = Nothing
                            Dim attributeLINEOWNER As AutoCAD.AcadAttributeReference = Nothing
                            Dim hasAttributes As Boolean = False

                            ' Every attribute is scanned. If two attributes share a matched tag,
                            ' the later one overwrites the earlier in the variable.
                            For j As Integer = 0 To UBound(Attributes)
                                Dim thisAttribute As AutoCAD.AcadAttributeReference = Attributes(j)
                                ' Attributes with any other tag are ignored. The flag below is set
                                ' only by these three cases.
                                Select Case thisAttribute.TagString
                                    Case ekyHrWWdEQ(7110)
                                        attributeTEXT = thisAttribute
                                        hasAttributes = True
                                    Case ekyHrWWdEQ(7118)
                                        attributeLINEOWNER = thisAttribute
                                        hasAttributes = True
                                    Case ekyHrWWdEQ(7140)
                                        attributeDC = thisAttribute
                                        hasAttributes = True

                                End Select
                            Next
                            ' A block with attributes but none of the three tags produces nothing
                            ' at all, not even its insertion point.
                            If hasAttributes Then
                                Dim symbolPoint As New myPoint
                                symbolPoint.x = insertionPoint(0)
                                symbolPoint.y = insertionPoint(1)
                                symbolPoint.z = insertionPoint(2)
                                ' This call must come before symbolColor is read, because the
                                ' field is taken from the instance immediately after it.
                                Me.DeviceSymbolColorLayer()
                                symbolPoint.Color = Me.symbolColor
                                ' The synthetic point goes on a fixed layer, not the block's own
                                ' layer. The second pass therefore counts that fixed name as used.
                                symbolPoint.LayerName = ekyHrWWdEQ(7158)
                                Me.all_myPoint_List.Add(symbolPoint)

                                If attributeTEXT IsNot Nothing Then
                                Dim thistext As New myText
                                ' The attribute's own insertion point and height are used, not the
                                ' block's, so each text lands where the attribute is drawn.
                                Dim insertionPointText As Object = attributeTEXT.InsertionPoint
                                thistext.x = insertionPointText(0)
                                thistext.y = insertionPointText(1)
                                thistext.z = insertionPointText(2)

                                thistext.Height = attributeTEXT.Height
                                ' Attribute texts join the same list as plain text entities. The
                                ' fixed layer name and the chosen colour field are what tell them
                                ' apart.
                                thistext.Color = Me.TextColor
                                thistext.LayerName = ekyHrWWdEQ(7174)
                                thistext.TextString = FixTextString(attributeTEXT.TextString)
                                Me.all_Text_List.Add(thistext)
                                End If


                                ' Each of the three tagged attributes is handled on its own, so a
                                ' block can add anywhere from one to three text records.
                                If attributeLINEOWNER IsNot Nothing Then
                                Dim thistext2 As New myText
                                Dim insertionPointLINEOWNER As Object = attributeLINEOWNER.InsertionPoint
                                thistext2.x = insertionPointLINEOWNER(0)
                                thistext2.y = insertionPointLINEOWNER(1)
                                thistext2.z = insertionPointLINEOWNER(2)
                                thistext2.Height = attributeLINEOWNER.Height
                                thistext2.Color = Me.LineOwnerColor
                                thistext2.LayerName = ekyHrWWdEQ(7210)
                                thistext2.TextString = FixTextString(attributeLINEOWNER.TextString)
                                Me.all_Text_List.Add(thistext2)
                                End If

                                If attributeDC IsNot Nothing Then
                                Dim thistext3 As New myText
                                Dim insertionPointDC As Object = attributeDC.InsertionPoint
                                thistext3.x = insertionPointDC(0)
                                thistext3.y = insertionPointDC(1)
                                thistext3.z = insertionPointDC(2)
                                thistext3.Height = attributeDC.Height
                                ' The third tag's text takes NumberColor, the same way the other
                                ' two tags take their own colour fields.
                                thistext3.Color = Me.NumberColor
                                thistext3.LayerName = ekyHrWWdEQ(7246)
                                thistext3.TextString = FixTextString(attributeDC.TextString)
                                Me.all_Text_List.Add(thistext3)
                                End If

                            End If
                    End Select
                Next
                ' The clone is cleared a second time just before the layer pass, so the pass
                ' always starts from an empty list.
                Me.layer_List_clone.Clear()
                ' For each known layer, the eight record lists are searched in turn for a record
                ' on that layer. With layer_List A, B, C and records only on C and A, the clone
                ' ends as A, C, in layer_List order.
                For Each thislayer In Me.layer_List
                    For i As Integer = 0 To Me.all_mylwPoliline_List.Count - 1
                        Dim thislw As New mylwPoliline
                        thislw = Me.all_mylwPoliline_List(i)
                        ' Layers are matched by name with string equality, so records whose layer
                        ' is absent from layer_List never add anything.
                        If thislw.LayerName = thislayer.LayerName Then
                            ' Contains keeps the clone free of repeats. Once a layer is added,
                            ' later loops for it find it present and scan to the end without
                            ' adding again.
                            If Not Me.layer_List_clone.Contains(thislayer) Then
                                Me.layer_List_clone.Add(thislayer)
                                ' Exit For leaves only this inner loop. The loops over the
                                ' remaining record lists for the same layer still run.
                                Exit For
                            End If
                        End If
                    Next

                    ' Synthetic block points are in this list, so their fixed layer name counts
                    ' here when it appears in layer_List.
                    For i As Integer = 0 To Me.all_myPoint_List.Count - 1
                        Dim thispoint As New myPoint
                        thispoint = Me.all_myPoint_List(i)
                        If thispoint.LayerName = thislayer.LayerName Then
                            If Not Me.layer_List_clone.Contains(thislayer) Then
                                Me.layer_List_clone.Add(thislayer)
                                Exit For
                            End If
                        End If
                    Next

                    For i As Integer = 0 To Me.all_3dPolyline_List.Count - 1
                        Dim thispoly As New my3dPolyline
                        thispoly = Me.all_3dPolyline_List(i)
                        If thispoly.LayerName = thislayer.LayerName Then
                            If Not Me.layer_List_clone.Contains(thislayer) Then
                                Me.layer_List_clone.Add(thislayer)
                                Exit For
                            End If
                        End If
                    Next
                    For i As Integer = 0 To Me.all_Line_List.Count - 1
                        Dim thisline As New myLine
                        thisline = Me.all_Line_List(i)
                        If thisline.LayerName = thislayer.LayerName Then
                            If Not Me.layer_List_clone.Contains(thislayer) Then
                                Me.layer_List_clone.Add(thislayer)
                                Exit For
                            End If
                        End If
                    Next
                    ' Text records include those built from block attributes, so the fixed
                    ' attribute layer names can reach the clone through this loop.
                    For i As Integer = 0 To Me.all_Text_List.Count - 1
                        Dim thistext As New myText
                        thistext = Me.all_Text_List(i)
                        If thistext.LayerName = thislayer.LayerName Then
                            If Not Me.layer_List_clone.Contains(thislayer) Then
                                Me.layer_List_clone.Add(thislayer)
                                Exit For
                            End If
                        End If
                    Next
                    For i As Integer = 0 To Me.all_MText_List.Count - 1
                        Dim thisMText As New myMText
                        thisMText = Me.all_MText_List(i)

                        If thisMText.LayerName = thislayer.LayerName Then
                            If Not Me.layer_List_clone.Contains(thislayer) Then
                                Me.layer_List_clone.Add(thislayer)
                                Exit For
                            End If
                        End If
                    Next
                    For i As Integer = 0 To Me.all_Circle_List.Count - 1
                        Dim thisCircle As New myCircle
                        thisCircle = Me.all_Circle_List(i)

                        If thisCircle.LayerName = thislayer.LayerName Then
                            If Not Me.layer_List_clone.Contains(thislayer) Then
                                Me.layer_List_clone.Add(thislayer)
                                Exit For
                            End If
                        End If
                    Next

                    ' This is the last list checked. After it, the outer loop moves on to the next
                    ' layer in layer_List.
                    For i As Integer = 0 To Me.all_3dface_List.Count - 1
                        Dim this3dFace As New my3dFace
                        this3dFace = Me.all_3dface_List(i)

                        If this3dFace.LayerName = thislayer.LayerName Then
                            If Not Me.layer_List_clone.Contains(thislayer) Then
                                Me.layer_List_clone.Add(thislayer)
                                Exit For
                            End If
                        End If
                    Next

                Next


            End If


        End Sub
    End Class
End Class
