' Turns the current BricsCAD selection set into plain in-memory records, one list per entity kind,
' and then works out which known layers those records use. IndexAllEntities drives the work. It
' empties the lists, walks the selection through selection1, and casts each entity to its COM
' type. From each entity it copies the coordinates, colour index, layer and line weight, and every
' text value passes through convert_text. Block references with matching attribute tags become a
' point plus texts whose colours come from LoadLayerColors, which reads four named layers through
' bApp. The lists are shared fields, so their contents only reflect a selection once
' IndexAllEntities has finished; lorlefen_message is a separate helper that shows two strings in a
' modal form.
Imports System.Runtime.InteropServices
Imports bricscad_2025.Class_Bot
Imports bricscad_2025.connect_json
Imports System.Text
Imports System.Security.Cryptography
Imports System.IO.Compression

Partial Public Class bricscad_2025
    Partial Public Class Class_CadCommands
        ''' <summary>
        ''' Returns myBricsCad at each access instead of a value captured earlier, so
        ''' LoadLayerColors reads the application object as it stands right after its connect2Cad
        ''' call.
        ''' </summary>
        Private ReadOnly Property bApp As BricscadApp.AcadApplication
            Get
                Return myBricsCad
            End Get
        End Property
        ''' <summary>
        ''' Filled by LoadLayerColors with a layer's colour index as text, or with a fallback colour
        ''' name when a lookup fails. structureColor and beamsColor are typed Object but only ever
        ''' receive strings here, which IndexAllEntities turns back into text with CStr.
        ''' </summary>
        Private structureColor As Object
        Private beamsColor As Object
        Private woodColor As String
        Private highlightColor As String

        ''' <summary>
        ''' One list per entity kind, rebuilt by IndexAllEntities. They are declared without New, so
        ''' they must be created before IndexAllEntities calls Clear on them, or that call throws.
        ''' layerlist is only read here, as the set of candidate layers for usedLayerList.
        ''' </summary>
        Dim layerlist As List(Of mylayer)
        Dim usedLayerList As List(Of mylayer)
        Dim lwPolilinelist As List(Of mylwPoliline)
        Dim PointList As List(Of myPoint)
        Dim PolylineList As List(Of my3dPolyline)
        Dim LineList As List(Of myLine)
        Dim TextList As List(Of myText)
        Dim MTextList As List(Of myMText)
        Dim CircleList As List(Of myCircle)
        Dim FaceList As List(Of my3dFace)
        ''' <summary>
        ''' Returns Selset, the selection set that IndexAllEntities walks by index.
        ''' </summary>
        Private ReadOnly Property selection1 As BricscadApp.AcadSelectionSet
            Get
                Return Selset
            End Get
        End Property

        ''' <summary>
        ''' Rebuilds every entity list from the current selection, then recomputes usedLayerList
        ''' from the result. A selected entity whose ObjectName matches no Case adds nothing and
        ''' raises no error.
        ''' </summary>
        Public Sub IndexAllEntities()
            ' Slots for the three recognised attribute tags of the block reference being read;
            ' they are reset to Nothing for each block.
            Dim attribute1 As BricscadDb.AcadAttributeReference
            Dim attribute2 As BricscadDb.AcadAttributeReference
            Dim attribute3 As BricscadDb.AcadAttributeReference

            ' Emptying the lists first keeps a repeated call from appending to the records of the
            ' previous selection.
            FaceList.Clear()
            PolylineList.Clear()
            CircleList.Clear()
            usedLayerList.Clear()
            LineList.Clear()
            lwPolilinelist.Clear()
            MTextList.Clear()
            PointList.Clear()
            TextList.Clear()

            ' Items are indexed from 0 to Count - 1, so an empty selection leaves every list and
            ' usedLayerList empty.
            For i As Integer = 0 To selection1.Count - 1
                ' Each branch casts the item to its own COM type with CType, which throws an
                ' InvalidCastException if the item is not of that type.
                Select Case selection1.Item(i).ObjectName
                    Case ""
                        Dim lwPoly As New mylwPoliline
                        Dim lwEntity As BricscadDb.AcadLWPolyline = CType(selection1.Item(i), BricscadDb.AcadLWPolyline)
                        lwPoly.Closed = lwEntity.Closed
                        ' A lightweight polyline's Coordinates is a flat array of x,y pairs; its
                        ' height is held separately in Elevation, copied next.
                        lwPoly.Coordinates = CType(lwEntity.Coordinates, Double())
                        lwPoly.Elevation = lwEntity.Elevation
                        lwPoly.LayerName = lwEntity.Layer
                        ' The line weight is stored as text via CStr, and the colour as its ACI
                        ' ColorIndex number rather than RGB, so an entity coloured ByLayer yields
                        ' "256" instead of its layer's colour.
                        lwPoly.lineweight = CStr(lwEntity.Lineweight)
                        lwPoly.Color = lwEntity.TrueColor.ColorIndex.ToString
                        lwPolilinelist.Add(lwPoly)

                    Case ""
                        Dim pt As New myPoint
                        Dim pointEntity As BricscadDb.AcadPoint = CType(selection1.Item(i), BricscadDb.AcadPoint)
                        ' Coordinates of a point is a three-element array read as x, y, z at
                        ' indices 0, 1 and 2.
                        pt.x = CDbl(pointEntity.Coordinates(0))
                        pt.y = CDbl(pointEntity.Coordinates(1))
                        pt.z = CDbl(pointEntity.Coordinates(2))
                        pt.Color = pointEntity.TrueColor.ColorIndex.ToString
                        pt.LayerName = pointEntity.Layer
                        PointList.Add(pt)

                    Case ""
                        Dim poly3d As New my3dPolyline
                        Dim poly3dEntity As BricscadDb.Acad3DPolyline = CType(selection1.Item(i), BricscadDb.Acad3DPolyline)
                        poly3d.Closed = poly3dEntity.Closed
                        ' A 3D polyline's Coordinates is a flat array of x,y,z triples, so a
                        ' polyline with two vertices gives six values.
                        poly3d.Coordinates = CType(poly3dEntity.Coordinates, Double())
                        poly3d.LayerName = poly3dEntity.Layer
                        poly3d.lineweight = CStr(poly3dEntity.Lineweight)
                        poly3d.Color = poly3dEntity.TrueColor.ColorIndex.ToString
                        PolylineList.Add(poly3d)

                    Case ""
                        Dim ln As New myLine
                        Dim lineEntity As BricscadDb.AcadLine = CType(selection1.Item(i), BricscadDb.AcadLine)
                        ln.x1 = CDbl(lineEntity.StartPoint(0))
                        ln.y1 = CDbl(lineEntity.StartPoint(1))
                        ln.z1 = CDbl(lineEntity.StartPoint(2))
                        ln.x2 = CDbl(lineEntity.EndPoint(0))
                        ln.y2 = CDbl(lineEntity.EndPoint(1))
                        ln.z2 = CDbl(lineEntity.EndPoint(2))
                        ln.LayerName = lineEntity.Layer
                        ln.Color = lineEntity.TrueColor.ColorIndex.ToString
                        LineList.Add(ln)

                    Case ""
                        Dim txt As New myText
                        Dim textEntity As BricscadDb.AcadText = CType(selection1.Item(i), BricscadDb.AcadText)
                        txt.x = CDbl(textEntity.InsertionPoint(0))
                        txt.y = CDbl(textEntity.InsertionPoint(1))
                        txt.z = CDbl(textEntity.InsertionPoint(2))
                        txt.Height = textEntity.Height
                        txt.Color = textEntity.TrueColor.ColorIndex.ToString
                        txt.LayerName = textEntity.Layer
                        ' Text passes through convert_text, so the stored string can be shorter
                        ' than the text in the drawing.
                        txt.TextString = convert_text(textEntity.TextString)
                        TextList.Add(txt)

                    Case ""
                        Dim mtxt As New myMText
                        Dim mtextEntity As BricscadDb.AcadMText = CType(selection1.Item(i), BricscadDb.AcadMText)
                        mtxt.x = CDbl(mtextEntity.InsertionPoint(0))
                        mtxt.y = CDbl(mtextEntity.InsertionPoint(1))
                        mtxt.z = CDbl(mtextEntity.InsertionPoint(2))
                        mtxt.Height = mtextEntity.Height
                        mtxt.Color = mtextEntity.TrueColor.ColorIndex.ToString
                        mtxt.LayerName = mtextEntity.Layer
                        mtxt.TextString = convert_text(mtextEntity.TextString)
                        MTextList.Add(mtxt)

                    Case ""
                        Dim circ As New myCircle
                        Dim circleEntity As BricscadDb.AcadCircle = CType(selection1.Item(i), BricscadDb.AcadCircle)
                        circ.x = CDbl(circleEntity.Center(0))
                        circ.y = CDbl(circleEntity.Center(1))
                        circ.z = CDbl(circleEntity.Center(2))
                        ' Circles keep their line weight as well, while the point and text records
                        ' filled above do not.
                        circ.Radius = circleEntity.Radius
                        circ.Color = circleEntity.TrueColor.ColorIndex.ToString
                        circ.LayerName = circleEntity.Layer
                        circ.lineweight = CStr(circleEntity.Lineweight)
                        CircleList.Add(circ)

                    Case ""
                        Dim face As New my3dFace
                        Dim faceEntity As BricscadDb.Acad3DFace = CType(selection1.Item(i), BricscadDb.Acad3DFace)
                        ' The twelve Coordinates values are read in triples, so vertex n uses
                        ' indices 3(n-1) to 3(n-1)+2; vertex 4, for example, is indices 9 to 11.
                        face.x1 = CDbl(faceEntity.Coordinates(0))
                        face.y1 = CDbl(faceEntity.Coordinates(1))
                        face.z1 = CDbl(faceEntity.Coordinates(2))
                        face.x2 = CDbl(faceEntity.Coordinates(3))
                        face.y2 = CDbl(faceEntity.Coordinates(4))
                        face.z2 = CDbl(faceEntity.Coordinates(5))
                        face.x3 = CDbl(faceEntity.Coordinates(6))
                        face.y3 = CDbl(faceEntity.Coordinates(7))
                        face.z3 = CDbl(faceEntity.Coordinates(8))
                        face.x4 = CDbl(faceEntity.Coordinates(9))
                        face.y4 = CDbl(faceEntity.Coordinates(10))
                        face.z4 = CDbl(faceEntity.Coordinates(11))
                        face.Color = faceEntity.TrueColor.ColorIndex.ToString
                        face.LayerName = faceEntity.Layer
                        face.lineweight = CStr(faceEntity.Lineweight)
                        FaceList.Add(face)

                    Case ""
                        Dim insertionPoint(2) As Double
                        Dim blockRef As BricscadDb.AcadBlockReference = CType(selection1.Item(i), BricscadDb.AcadBlockReference)
                        insertionPoint = CType(blockRef.InsertionPoint, Double())
                        ' GetAttributes returns an array of attribute references, which the loop
                        ' below walks from 0 to its UBound.
                        Dim attributes As Object = blockRef.GetAttributes
                        Dim found As Boolean = False
                        ' Resetting these for every block keeps the attributes of one block from
                        ' leaking into the texts created for the next.
                        attribute1 = Nothing
                        attribute2 = Nothing
                        attribute3 = Nothing
                        For j As Integer = 0 To UBound(attributes)
                            Dim attRef As BricscadDb.AcadAttributeReference = CType(attributes(j), BricscadDb.AcadAttributeReference)
                            ' Because of If/ElseIf, each attribute fills at most one slot; if two
                            ' attributes carry the same tag, the later one replaces the earlier
                            ' one in that slot.
                            If attRef.TagString = "" Then
                                attribute1 = attRef
                                found = True
                            ElseIf attRef.TagString = "" Then
                                attribute2 = attRef
                                found = True
                            ElseIf attRef.TagString = "" Then
                                attribute3 = attRef
                                found = True
                            End If
                        Next
                        ' found is set if at least one tag matched. A matching block then gives
                        ' one point and a text for each matched tag, each coloured from a different layer.
                        If found Then
                            Dim blockPoint As New myPoint
                            blockPoint.x = insertionPoint(0)
                            blockPoint.y = insertionPoint(1)
                            blockPoint.z = insertionPoint(2)
                            ' Colours are reloaded for every matching block, just before they are
                            ' read, so the four colour fields are set by the time they are used
                            ' here.
                            LoadLayerColors()
                            blockPoint.Color = CStr(structureColor)
                            blockPoint.LayerName = ""
                            PointList.Add(blockPoint)

                            If attribute1 IsNot Nothing Then
                            ' The text keeps the attribute's own insertion point and height and is
                            ' coloured from beamsColor; the two blocks below follow the same steps
                            ' with woodColor and highlightColor.
                            Dim text1 As New myText
                            Dim position1 As Object = attribute1.InsertionPoint
                            text1.x = CDbl(position1(0))
                            text1.y = CDbl(position1(1))
                            text1.z = CDbl(position1(2))
                            text1.Height = attribute1.Height
                            text1.Color = CStr(beamsColor)
                            text1.LayerName = ""
                            text1.TextString = convert_text(attribute1.TextString)
                            TextList.Add(text1)
                            End If

                            If attribute2 IsNot Nothing Then
                            Dim text2 As New myText
                            Dim position2 As Object = attribute2.InsertionPoint
                            text2.x = CDbl(position2(0))
                            text2.y = CDbl(position2(1))
                            text2.z = CDbl(position2(2))
                            text2.Height = attribute2.Height
                            text2.Color = woodColor
                            text2.LayerName = ""
                            text2.TextString = convert_text(attribute2.TextString)
                            TextList.Add(text2)
                            End If

                            If attribute3 IsNot Nothing Then
                            Dim text3 As New myText
                            Dim position3 As Object = attribute3.InsertionPoint
                            text3.x = CDbl(position3(0))
                            text3.y = CDbl(position3(1))
                            text3.z = CDbl(position3(2))
                            text3.Height = attribute3.Height
                            text3.Color = highlightColor
                            text3.LayerName = ""
                            text3.TextString = convert_text(attribute3.TextString)
                            TextList.Add(text3)
                            End If
                        End If
                End Select
            Next

            ' For each known layer, each list is scanned only until its first entity on that
            ' layer. The Contains test stops a later list from adding the same layer again, so
            ' each layer appears once, in layerlist order. Example: with layers A, B and C, a line
            ' on C and a text on A, A is added at the text scan, B never matches, and C is added
            ' at the line scan, giving A then C.
            usedLayerList.Clear()
            ' In the worst case this compares every layer with every record, layers times total
            ' records.
            For Each layer As mylayer In layerlist
                For k As Integer = 0 To lwPolilinelist.Count - 1
                    Dim lwItem As New mylwPoliline
                    lwItem = lwPolilinelist(k)
                    If lwItem.LayerName = layer.LayerName AndAlso Not usedLayerList.Contains(layer) Then
                        usedLayerList.Add(layer)
                        Exit For
                    End If
                Next
                For k As Integer = 0 To PointList.Count - 1
                    Dim pointItem As New myPoint
                    pointItem = PointList(k)
                    If pointItem.LayerName = layer.LayerName AndAlso Not usedLayerList.Contains(layer) Then
                        usedLayerList.Add(layer)
                        Exit For
                    End If
                Next
                For k As Integer = 0 To PolylineList.Count - 1
                    Dim polyItem As New my3dPolyline
                    polyItem = PolylineList(k)
                    If polyItem.LayerName = layer.LayerName AndAlso Not usedLayerList.Contains(layer) Then
                        usedLayerList.Add(layer)
                        Exit For
                    End If
                Next
                For k As Integer = 0 To LineList.Count - 1
                    Dim lineItem As New myLine
                    lineItem = LineList(k)
                    If lineItem.LayerName = layer.LayerName AndAlso Not usedLayerList.Contains(layer) Then
                        usedLayerList.Add(layer)
                        Exit For
                    End If
                Next
                ' TextList also holds the texts made from block attributes, so their LayerName
                ' takes part in this test too.
                For k As Integer = 0 To TextList.Count - 1
                    If TextList(k).LayerName = layer.LayerName AndAlso Not usedLayerList.Contains(layer) Then
                        usedLayerList.Add(layer)
                        Exit For
                    End If
                Next
                For k As Integer = 0 To MTextList.Count - 1
                    If MTextList(k).LayerName = layer.LayerName AndAlso Not usedLayerList.Contains(layer) Then
                        usedLayerList.Add(layer)
                        Exit For
                    End If
                Next
                For k As Integer = 0 To CircleList.Count - 1
                    Dim circleItem As New myCircle
                    circleItem = CircleList(k)
                    If circleItem.LayerName = layer.LayerName AndAlso Not usedLayerList.Contains(layer) Then
                        usedLayerList.Add(layer)
                        Exit For
                    End If
                Next
                For k As Integer = 0 To FaceList.Count - 1
                    Dim faceItem As New my3dFace
                    faceItem = FaceList(k)
                    If faceItem.LayerName = layer.LayerName AndAlso Not usedLayerList.Contains(layer) Then
                        usedLayerList.Add(layer)
                        Exit For
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' Keeps letters, digits, space, "=", "(", ")", "." and "," and drops every other
        ''' character, so "B1-(20x30)" becomes "B1(20x30)". An empty string gives an empty string,
        ''' and a Nothing argument makes the For Each throw a NullReferenceException.
        ''' </summary>
        Private Function convert_text(ByVal e As String) As String
            Dim xl As New System.Text.StringBuilder
            Dim str As String = e
            For Each ch As Char In str

                ' Char.IsLetterOrDigit accepts letters and digits of any script, such as ä, not
                ' only ASCII.
                If (Char.IsLetterOrDigit(ch) Or ch = " " Or ch = "=" Or ch = "(" Or ch = ")" Or ch = "." Or ch = ",") Then

                    xl.Append(ch)
                End If
            Next
            Return xl.ToString

        End Function
        ''' <summary>
        ''' Reads the colour index of four named layers into the colour fields. Any exception in
        ''' connect2Cad or in a layer lookup, such as a layer missing from the drawing, jumps to the
        ''' Catch. The Catch then overwrites all four fields with fallback colour names, including
        ''' any already read successfully.
        ''' </summary>
        Private Sub LoadLayerColors()
            Try
                connect2Cad()
                structureColor = bApp.ActiveDocument.Layers.Item("structure-") _
        .TrueColor.ColorIndex.ToString
                beamsColor = bApp.ActiveDocument.Layers.Item("structure-Beams") _
        .TrueColor.ColorIndex.ToString
                woodColor = bApp.ActiveDocument.Layers.Item("WoodStructure") _
        .TrueColor.ColorIndex.ToString
                highlightColor = bApp.ActiveDocument.Layers.Item("L_Highlighting") _
        .TrueColor.ColorIndex.ToString


            Catch ex As Exception
                structureColor = "red"
                beamsColor = "red"
                woodColor = "black"
                highlightColor = "red "


            End Try
        End Sub

        ''' <summary>
        ''' Puts msg1 and msg2 into the two labels of a new Form_msg; ShowDialog is modal, so the
        ''' caller waits until the form is closed.
        ''' </summary>
        Public Sub lorlefen_message(ByVal msg1 As String, ByVal msg2 As String)
            With New Form_msg
                .Label1.Text = msg1
                .Label2.Text = msg2
                .ShowDialog()
            End With
        End Sub

    End Class


End Class
