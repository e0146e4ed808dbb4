' Writes two kinds of DXF drawings with the netDxf library and reports the outcome as a Boolean.
' DrawKannabos reads its settings by position from an ArrayList. It adds grid crosses, axis ticks
' with coordinate labels and an optional closed polygon, all on one layer, and then saves.
' ImportLorlefenPointsBlockToCad defines one block that holds a point and three attribute
' definitions, inserts it once for each dxfLorlefenPoint with that point's values, and can centre
' the view on the inserted points. In both methods saving is the last step inside the Try, so an
' exception before it returns False and writes no file.
Imports netDxf
Imports netDxf.Entities
Imports netDxf.Tables
Imports netDxf.Blocks
Imports netDxf.Header

Partial Public Class Class_DxfToCad

    ''' <summary>
    ''' Every setting is taken by fixed index from the ArrayList and converted implicitly to the
    ''' local's type. A missing index or a value that cannot convert raises an exception, which is
    ''' caught below, so the method returns False. Index 9 must hold a Double array of flattened x,y
    ''' pairs.
    ''' </summary>
    Public Shared Function DrawKannabos(ByVal protimisisSxediasis As ArrayList) As Boolean

        Try

            REM   save file path
            Dim saveFilePath As String = protimisisSxediasis(0)
            REM   layer invariant values
            Dim layerName As String = protimisisSxediasis(1)
            Dim drawGrid As Boolean = protimisisSxediasis(2) '* τυπώνει κάνναβο

            ' xROunded is both the spacing between grid nodes and the unit for every mark size:
            ' crosses are xROunded/10 long and ticks xROunded/20. It is the Step of every loop, so
            ' it needs to be positive for the loops to advance from min to max.
            Dim xROunded As Integer = protimisisSxediasis(3)
            ' The bounds are the first and last loop values, and the last node is drawn only when
            ' max minus min is a multiple of xROunded. Example: minX 1000, maxX 1250 and step 100
            ' give nodes 1000, 1100 and 1200.
            Dim minX As Integer = protimisisSxediasis(4)
            Dim maxX As Integer = protimisisSxediasis(5)
            Dim minY As Integer = protimisisSxediasis(6)
            Dim maxY As Integer = protimisisSxediasis(7)

            Dim drawPenPolyline As Boolean = protimisisSxediasis(8)
            Dim penPolyline As Double() = protimisisSxediasis(9)
            Dim DrawTopXAx As Boolean = protimisisSxediasis(10)
            Dim DrawTopXArith As Boolean = protimisisSxediasis(11)
            Dim DrawDownXAx As Boolean = protimisisSxediasis(12)
            Dim DrawDownXArith As Boolean = protimisisSxediasis(13)
            Dim DrawTopYAx As Boolean = protimisisSxediasis(14)
            Dim DrawTopYArith As Boolean = protimisisSxediasis(15)
            Dim DrawDownYAx As Boolean = protimisisSxediasis(16)
            Dim DrawDownYArith As Boolean = protimisisSxediasis(17)
            Dim DrawRightYAx As Boolean = protimisisSxediasis(18)
            Dim DrawRightYArith As Boolean = protimisisSxediasis(19)
            Dim DrawLeftYAx As Boolean = protimisisSxediasis(20)
            Dim DrawLeftYArith As Boolean = protimisisSxediasis(21)
            Dim DrawTopRightAx As Boolean = protimisisSxediasis(22)
            Dim DrawTopRightArith As Boolean = protimisisSxediasis(23)
            Dim DrawTopLeftAx As Boolean = protimisisSxediasis(24)
            Dim DrawTopLeftArith As Boolean = protimisisSxediasis(25)
            ' These four Doubles place the rows of ticks. DrawRightXAx and DrawLeftYAxPos are X
            ' positions of columns of ticks running along Y. DrawTopXAxPos and DrawDownXAxPos are
            ' Y positions of rows running along X.
            Dim DrawRightXAx As Double = protimisisSxediasis(26)
            Dim DrawLeftYAxPos As Double = protimisisSxediasis(27)
            Dim DrawTopXAxPos As Double = protimisisSxediasis(28)
            Dim DrawDownXAxPos As Double = protimisisSxediasis(29)
            ' zoneTextSize is the height of every label, and a third of it is the gap between a
            ' tick's end and its label.
            Dim zoneTextSize As Double = protimisisSxediasis(30)

            REM   draw grid
            Dim dxfDocument As New DxfDocument

            ' Every entity this method creates is placed on this single layer.
            Dim layergrid As New Layer(layerName)

            Dim j, k As Integer

            ' Each grid node gets a small cross made of two segments: a horizontal one from this
            ' loop and a vertical one from the next. Each segment is xROunded/10 long and centred
            ' on the node, so the drawing shows crosses at the nodes rather than lines across the
            ' whole area.
            If drawGrid = True Then ' οριζόντιες/κατακόρυφες γραμμές πλέγματος

                For j = minX To maxX Step xROunded ' οριζόντιες γραμμές

                    For k = minY To maxY Step xROunded

                        Dim lineStartPoint As New Vector3
                        Dim lineEndPoint As New Vector3

                        Dim line As New netDxf.Entities.Line

                        ' Starting half a cross length before the node centres the segment on it.
                        ' Example: xROunded 100 and node (1000, 2000) give a segment from x 995 to
                        ' 1005 at y 2000.
                        lineStartPoint.X = j - xROunded / 10 / 2
                        lineStartPoint.Y = k

                        lineEndPoint.X = lineStartPoint.X + xROunded / 10
                        lineEndPoint.Y = k

                        lineStartPoint.Z = 0
                        lineEndPoint.Z = 0

                        REM line start point
                        line.StartPoint = lineStartPoint

                        REM line end point
                        line.EndPoint = lineEndPoint

                        REM drawing line
                        line.Layer = layergrid

                        REM add line to drawing
                        dxfDocument.AddEntity(line)

                    Next

                Next

                ' These are the same nodes with the loop roles swapped: j runs over Y and k over
                ' X, which produces the vertical half of each cross.
                For j = minY To maxY Step xROunded ' kατακοφυες γραμμες

                    For k = minX To maxX Step xROunded

                        Dim linePoint As New Vector3
                        Dim lineEndPoint As New Vector3
                        Dim line As New netDxf.Entities.Line

                        REM line start point
                        linePoint.X = k
                        ' Example: xROunded 100 and node (1000, 2000) give a segment from y 1995
                        ' to 2005 at x 1000.
                        linePoint.Y = j - xROunded / 10 / 2
                        linePoint.Z = 0

                        lineEndPoint.X = k
                        lineEndPoint.Y = linePoint.Y + xROunded / 10
                        lineEndPoint.Z = 0

                        REM line start point
                        line.StartPoint = linePoint

                        REM line end point
                        line.EndPoint = lineEndPoint

                        REM drawing line
                        line.Layer = layergrid

                        REM add line to drawing
                        dxfDocument.AddEntity(line)

                    Next

                Next

            End If  ' τελος οριζ/καθ γραμμες

            ' Ticks run along X at the Y level DrawDownXAxPos and point up by xROunded/20. With
            ' xROunded 100, the tick at x 1000 runs from DrawDownXAxPos to DrawDownXAxPos + 5.
            If DrawTopXAx = True Then ' kathetes ston Aksona Χ ανω
                For j = minX To maxX Step xROunded
                    Dim linePoint As New Vector3
                    Dim lineEndPoint As New Vector3
                    Dim line As New netDxf.Entities.Line

                    REM line start point
                    linePoint.X = j
                    linePoint.Y = DrawDownXAxPos
                    linePoint.Z = 0

                    lineEndPoint.X = j
                    lineEndPoint.Y = DrawDownXAxPos + xROunded / 20
                    lineEndPoint.Z = 0

                    REM line start point
                    line.StartPoint = linePoint

                    REM line end point
                    line.EndPoint = lineEndPoint

                    REM drawing line
                    line.Layer = layergrid

                    REM add line to drawing
                    dxfDocument.AddEntity(line)
                Next
            End If

            ' Labels sit above the upward ticks, offset by the tick length plus a third of the
            ' text height. Rotation 90 with MiddleLeft alignment makes each number read upward
            ' from that point, so it grows away from the axis.
            If DrawTopXArith = True Then ' arithmisi σταθμών ανω
                For j = minX To maxX Step xROunded
                    Dim text As New netDxf.Entities.Text
                    Dim Point As New Vector3

                    REM text position
                    Point.X = j
                    Point.Y = DrawDownXAxPos + xROunded / 20 + zoneTextSize / 3
                    Point.Z = 0

                    ' The label is the tick's X value written as an integer string, for example
                    ' 1000.
                    text.Value = CType(j, String)
                    text.Position = Point
                    text.Height = zoneTextSize
                    text.Layer = layergrid
                    text.Rotation = 90
                    text.Alignment = (TextAlignment.MiddleLeft)
                    dxfDocument.AddEntity(text)
                Next
            End If

            ' This is the same row at DrawDownXAxPos, with ticks pointing down by xROunded/20.
            ' Enabling both flags gives ticks that cross the axis.
            If DrawDownXAx = True Then ' kathetes ston Aksona Χ κατω
                For j = minX To maxX Step xROunded
                    Dim linePoint As New Vector3
                    Dim lineEndPoint As New Vector3
                    Dim line As New netDxf.Entities.Line

                    REM line start point
                    linePoint.X = j
                    linePoint.Y = DrawDownXAxPos
                    linePoint.Z = 0

                    lineEndPoint.X = j
                    lineEndPoint.Y = DrawDownXAxPos - xROunded / 20
                    lineEndPoint.Z = 0

                    REM line start point
                    line.StartPoint = linePoint

                    REM line end point
                    line.EndPoint = lineEndPoint

                    REM drawing line
                    line.Layer = layergrid

                    REM add line to drawing
                    dxfDocument.AddEntity(line)
                Next
            End If

            ' Rotation -90 makes the text read downward from a point below the tick, again leaving
            ' a gap of zoneTextSize / 3.
            If DrawDownXArith = True Then ' arithmisi σταθμών κατω
                For j = minX To maxX Step xROunded
                    Dim text As New netDxf.Entities.Text
                    Dim Point As New Vector3

                    REM text position
                    Point.X = j
                    Point.Y = DrawDownXAxPos - xROunded / 20 - zoneTextSize / 3
                    Point.Z = 0

                    text.Value = CType(j, String)
                    text.Position = Point
                    text.Height = zoneTextSize
                    text.Layer = layergrid
                    text.Rotation = -90
                    text.Alignment = (TextAlignment.MiddleLeft)
                    dxfDocument.AddEntity(text)
                Next
            End If

            ' Draws a closed lightweight polyline through the vertex pairs in penPolyline.
            ' IsClosed supplies the edge from the last vertex back to the first, so the array need
            ' not repeat the first point.
            If drawPenPolyline = True Then ' kterizomeno polygono

                Dim lwpolyline As New Entities.LwPolyline

                Dim pointPolline As Vector2

                ' w visits every even index, reading x at w and y at w + 1. Example: six values
                ' give w = 0, 2 and 4, which makes three vertices. With an odd count, w + 1 runs
                ' past the end on the last pass; the exception is caught and the method returns
                ' False before saving.
                For w = 0 To UBound(penPolyline) Step 2 ' Fora oles tis syntetagmenes apo Arithmitik_Pinaka() (oi synt enws kai 1 euros fisika xree to vertex tis polyline)
                    Dim vert As New LwPolylineVertex
                    pointPolline.X = penPolyline(w)
                    pointPolline.Y = penPolyline(w + 1)

                    ' kratame mono to shmeio tys kai oxi to Bulge

                    REM add vertex to drawing
                    vert.Position = pointPolline
                    lwpolyline.Vertexes.Add(vert)

                Next

                lwpolyline.Layer = layergrid
                lwpolyline.IsClosed = True
                dxfDocument.AddEntity(lwpolyline)

            End If

            ' Ticks run along X at the Y level DrawTopXAxPos and point down by xROunded/20.
            If DrawTopYAx = True Then ' kathetes ston Aksona Χ
                For j = minX To maxX Step xROunded
                    Dim linePoint As New Vector3
                    Dim lineEndPoint As New Vector3
                    Dim line As New netDxf.Entities.Line

                    REM line start point
                    linePoint.X = j
                    linePoint.Y = DrawTopXAxPos
                    linePoint.Z = 0

                    lineEndPoint.X = j
                    lineEndPoint.Y = DrawTopXAxPos - xROunded / 20
                    lineEndPoint.Z = 0

                    REM line start point
                    line.StartPoint = linePoint

                    REM line end point
                    line.EndPoint = lineEndPoint

                    REM drawing line
                    line.Layer = layergrid

                    REM add line to drawing
                    dxfDocument.AddEntity(line)
                Next
            End If

            ' Labels sit below those downward ticks and are rotated -90, so they read downward,
            ' away from the axis.
            If DrawTopYArith = True Then ' arithmisi σταθμών
                For j = minX To maxX Step xROunded
                    Dim text As New netDxf.Entities.Text
                    Dim Point As New Vector3

                    REM text position
                    Point.X = j
                    Point.Y = DrawTopXAxPos - xROunded / 20 - zoneTextSize / 3
                    Point.Z = 0

                    text.Value = CType(j, String)
                    text.Position = Point
                    text.Height = zoneTextSize
                    text.Layer = layergrid
                    text.Rotation = -90
                    text.Alignment = (TextAlignment.MiddleLeft)
                    dxfDocument.AddEntity(text)
                Next
            End If

            ' Ticks at DrawTopXAxPos point up here, the counterpart of the row above.
            If DrawDownYAx = True Then ' kathetes ston Aksona Χ
                For j = minX To maxX Step xROunded
                    Dim linePoint As New Vector3
                    Dim lineEndPoint As New Vector3
                    Dim line As New netDxf.Entities.Line

                    REM line start point
                    linePoint.X = j
                    linePoint.Y = DrawTopXAxPos
                    linePoint.Z = 0

                    lineEndPoint.X = j
                    lineEndPoint.Y = DrawTopXAxPos + xROunded / 20
                    lineEndPoint.Z = 0

                    REM line start point
                    line.StartPoint = linePoint

                    REM line end point
                    line.EndPoint = lineEndPoint

                    REM drawing line
                    line.Layer = layergrid

                    REM add line to drawing
                    dxfDocument.AddEntity(line)
                Next
            End If

            ' Labels sit above the upward ticks at DrawTopXAxPos and are rotated 90, so they read
            ' upward.
            If DrawDownYArith = True Then ' arithmisi σταθμών
                For j = minX To maxX Step xROunded
                    Dim text As New netDxf.Entities.Text
                    Dim Point As New Vector3

                    REM text position
                    Point.X = j
                    Point.Y = DrawTopXAxPos + xROunded / 20 + zoneTextSize / 3
                    Point.Z = 0

                    text.Value = CType(j, String)
                    text.Position = Point
                    text.Height = zoneTextSize
                    text.Layer = layergrid
                    text.Rotation = 90
                    text.Alignment = (TextAlignment.MiddleLeft)
                    dxfDocument.AddEntity(text)
                Next
            End If

            ' Ticks run along Y at the X position DrawRightXAx and point right by xROunded/20. The
            ' loop runs from minY to maxY.
            If DrawLeftYAx = True Then ' kathetes ston Aksona Υ
                For j = minY To maxY Step xROunded
                    Dim linePoint As New Vector3
                    Dim lineEndPoint As New Vector3
                    Dim line As New netDxf.Entities.Line

                    REM line start point
                    linePoint.X = DrawRightXAx
                    linePoint.Y = j
                    linePoint.Z = 0

                    lineEndPoint.X = DrawRightXAx + xROunded / 20
                    lineEndPoint.Y = j
                    lineEndPoint.Z = 0

                    REM line start point
                    line.StartPoint = linePoint

                    REM line end point
                    line.EndPoint = lineEndPoint

                    REM drawing line
                    line.Layer = layergrid

                    REM add line to drawing
                    dxfDocument.AddEntity(line)
                Next
            End If

            ' Unrotated labels sit to the right of those ticks. They are left-aligned, so each
            ' number starts at the gap and runs away from the axis. Example: DrawRightXAx 500,
            ' xROunded 100 and zoneTextSize 3 put the label for y 2000 at x 506.
            If DrawLeftYArith = True Then ' arithmisi σταθμών
                For j = minY To maxY Step xROunded
                    Dim text As New netDxf.Entities.Text
                    Dim Point As New Vector3

                    REM text position
                    Point.X = DrawRightXAx + xROunded / 20 + zoneTextSize / 3
                    Point.Y = j
                    Point.Z = 0

                    text.Value = CType(j, String)
                    text.Position = Point
                    text.Height = zoneTextSize
                    text.Layer = layergrid
                    text.Alignment = (TextAlignment.MiddleLeft)
                    dxfDocument.AddEntity(text)
                Next
            End If

            ' Ticks at DrawRightXAx point left here, the counterpart of the column above.
            If DrawRightYAx = True Then ' kathetes ston Aksona Y
                For j = minY To maxY Step xROunded
                    Dim linePoint As New Vector3
                    Dim lineEndPoint As New Vector3
                    Dim line As New netDxf.Entities.Line

                    REM line start point
                    linePoint.X = DrawRightXAx
                    linePoint.Y = j
                    linePoint.Z = 0

                    lineEndPoint.X = DrawRightXAx - xROunded / 20
                    lineEndPoint.Y = j
                    lineEndPoint.Z = 0

                    REM line start point
                    line.StartPoint = linePoint

                    REM line end point
                    line.EndPoint = lineEndPoint

                    REM drawing line
                    line.Layer = layergrid

                    REM add line to drawing
                    dxfDocument.AddEntity(line)
                Next
            End If

            ' Labels sit to the left of the leftward ticks. They are right-aligned, so the text
            ' ends at the gap and extends away from the axis. Example: DrawRightXAx 500, xROunded
            ' 100 and zoneTextSize 3 give x 494.
            If DrawRightYArith = True Then ' arithmisi σταθμών
                For j = minY To maxY Step xROunded
                    Dim text As New netDxf.Entities.Text
                    Dim Point As New Vector3

                    REM text position
                    Point.X = DrawRightXAx - xROunded / 20 - zoneTextSize / 3
                    Point.Y = j
                    Point.Z = 0

                    text.Value = CType(j, String)
                    text.Position = Point
                    text.Height = zoneTextSize
                    text.Layer = layergrid
                    text.Alignment = (TextAlignment.MiddleRight)
                    dxfDocument.AddEntity(text)
                Next
            End If

            ' Ticks run along Y at the X position DrawLeftYAxPos and point left by xROunded/20.
            If DrawTopLeftAx = True Then ' kathetes ston Aksona Υ
                For j = minY To maxY Step xROunded
                    Dim linePoint As New Vector3
                    Dim lineEndPoint As New Vector3
                    Dim line As New netDxf.Entities.Line

                    REM line start point
                    linePoint.X = DrawLeftYAxPos
                    linePoint.Y = j
                    linePoint.Z = 0

                    lineEndPoint.X = DrawLeftYAxPos - xROunded / 20
                    lineEndPoint.Y = j
                    lineEndPoint.Z = 0

                    REM line start point
                    line.StartPoint = linePoint

                    REM line end point
                    line.EndPoint = lineEndPoint

                    REM drawing line
                    line.Layer = layergrid

                    REM add line to drawing
                    dxfDocument.AddEntity(line)
                Next
            End If

            ' Right-aligned labels are placed left of those ticks, at DrawLeftYAxPos - xROunded/20
            ' - zoneTextSize/3.
            If DrawTopLeftArith = True Then ' arithmisi σταθμών
                For j = minY To maxY Step xROunded
                    Dim text As New netDxf.Entities.Text
                    Dim Point As New Vector3

                    REM text position
                    Point.X = DrawLeftYAxPos - xROunded / 20 - zoneTextSize / 3
                    Point.Y = j
                    Point.Z = 0

                    text.Value = CType(j, String)
                    text.Position = Point
                    text.Height = zoneTextSize
                    text.Layer = layergrid
                    text.Alignment = (TextAlignment.MiddleRight)
                    dxfDocument.AddEntity(text)
                Next
            End If

            ' Ticks at DrawLeftYAxPos point right here, the counterpart of the column above.
            If DrawTopRightAx = True Then ' kathetes ston Aksona Y
                For j = minY To maxY Step xROunded
                    Dim linePoint As New Vector3
                    Dim lineEndPoint As New Vector3
                    Dim line As New netDxf.Entities.Line

                    REM line start point
                    linePoint.X = DrawLeftYAxPos
                    linePoint.Y = j
                    linePoint.Z = 0

                    lineEndPoint.X = DrawLeftYAxPos + xROunded / 20
                    lineEndPoint.Y = j
                    lineEndPoint.Z = 0

                    REM line start point
                    line.StartPoint = linePoint

                    REM line end point
                    line.EndPoint = lineEndPoint

                    REM drawing line
                    line.Layer = layergrid

                    REM add line to drawing
                    dxfDocument.AddEntity(line)
                Next
            End If

            ' Left-aligned labels are placed right of those ticks, mirroring the previous label
            ' column.
            If DrawTopRightArith = True Then ' arithmisi σταθμών
                For j = minY To maxY Step xROunded
                    Dim text As New netDxf.Entities.Text
                    Dim Point As New Vector3

                    REM text position
                    Point.X = DrawLeftYAxPos + xROunded / 20 + zoneTextSize / 3
                    Point.Y = j
                    Point.Z = 0

                    text.Value = CType(j, String)
                    text.Position = Point
                    text.Height = zoneTextSize
                    text.Layer = layergrid
                    text.Alignment = (TextAlignment.MiddleLeft)
                    dxfDocument.AddEntity(text)
                Next
            End If

            ' Saving comes only after every entity has been added, so an earlier exception leaves
            ' no file from this call.
            dxfDocument.Save(saveFilePath)

            Return True

        Catch ex As Exception
            ' The exception is discarded, and callers see only False.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Builds the DXF in memory and writes it to saveDxfFilePath. It returns False on any
    ''' exception, including an empty listOfPoints when zoomToPoints is True.
    ''' </summary>
    Public Shared Function ImportLorlefenPointsBlockToCad(ByVal listOfPoints As List(Of dxfLorlefenPoint),
                                                      ByVal txtHeight As Double,
                                                      ByVal insertWithZeroElevation As Boolean,
                                                      ByVal zoomToPoints As Boolean,
                                                      ByVal saveDxfFilePath As String) As Boolean
        Try

            Dim dxf As New DxfDocument()

            REM   block entities arguments
            Dim pCellInsertvector As New Vector3
            Dim point_ As New netDxf.Entities.Point
            Dim pointText As New Vector3

            REM   layers
            Dim pointLayer As New Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(47934))
            ' The layer names come from ekyHrWWdEQ with fixed arguments. The point symbol goes on
            ' pointLayer, the aa label on descrLayer, the elevation on zLayer, the code on
            ' codeLayer, and each Insert on insertPointLayer.
            Dim codeLayer As New Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(47960))
            Dim descrLayer As New Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(48004))
            Dim zLayer As New Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(48050))
            Dim insertPointLayer As New Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(48096))

            REM   block arguments
            Dim minPoint(2) As Double
            ' These are the bounding box corners for the zoom; they are filled only when
            ' zoomToPoints is True.
            Dim maxPoint(2) As Double

            ' Every inserted X and Y is collected here so the extents can be found by sorting
            ' after the loop.
            Dim listX As New List(Of Double)
            Dim listY As New List(Of Double)

            Dim cPoint As New Vector3

            Dim blck As Block

            ' The block origin is (0,0,0), so the offsets of the attribute definitions below are
            ' measured from the insertion point of each Insert.
            cPoint(0) = 0
            cPoint(1) = 0
            cPoint(2) = 0

            Dim blockPoint As Vector3 = cPoint

            REM   create block
            blck = New Block(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(48120))
            blck.Origin = blockPoint
            blck.Layer = pointLayer

            REM   block entities
            point_.Position = pCellInsertvector
            ' The point entity sits at the block origin, so after insertion it marks the point's
            ' own position.
            point_.Layer = pointLayer
            blck.Entities.Add(point_)

            ' This is the definition for attribute index 0, the label above the point: half a text
            ' height to the right and 1.3 text heights up. Inserts read their attributes by index,
            ' so the order of the three AttributeDefinitions.Add calls decides which index holds
            ' the label, the elevation and the code.
            Dim pointzText_ As New AttributeDefinition(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(48142))
            pointzText_.Height = txtHeight
            pointzText_.Layer = descrLayer

            pointText(0) = 0 + txtHeight / 2
            pointText(1) = 0 + txtHeight * 1.3
            pointText(2) = 0

            pointzText_.Position = pointText
            pointzText_.Height = txtHeight

            blck.AttributeDefinitions.Add(pointzText_)

            Dim zText As Vector3

            ' This is attribute index 1, the elevation, placed level with the point and half a
            ' text height to the right.
            Dim pointElevation_ As New AttributeDefinition(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(48150))

            pointElevation_.Height = txtHeight
            pointElevation_.Layer = zLayer

            zText(0) = 0 + txtHeight / 2
            zText(1) = 0
            zText(2) = 0

            pointElevation_.Position = zText
            pointElevation_.Height = txtHeight

            blck.AttributeDefinitions.Add(pointElevation_)

            Dim infText As New Vector3

            ' This is attribute index 2, the code, placed 1.3 text heights below the point,
            ' mirroring the label above.
            Dim pointDescription_ As New AttributeDefinition(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(48172))
            pointDescription_.Height = txtHeight
            pointDescription_.Layer = codeLayer

            infText(0) = 0 + txtHeight / 2
            infText(1) = 0 - txtHeight * 1.3
            infText(2) = 0

            pointDescription_.Position = infText
            pointDescription_.Height = txtHeight
            blck.AttributeDefinitions.Add(pointDescription_)

            REM   add block to drawing
            dxf.Blocks.Add(blck)

            REM   add block insert to drawing
            For Each point As dxfLorlefenPoint In listOfPoints
                REM   insert attributes

                Dim insert As Insert = Nothing
                ' Attribute positions are given in drawing coordinates: the insertion point plus
                ' the same offsets used in the definitions.
                Dim insertpoint As Vector3
                Dim pointText_ As Vector3
                Dim pointElevation2Text_ As Vector3
                Dim infText_ As Vector3

                insertpoint = New Vector3
                pointText_ = New Vector3
                pointElevation2Text_ = New Vector3
                infText_ = New Vector3

                REM block insertion point
                insertpoint(0) = point.x
                insertpoint(1) = point.y
                ' Only the insertion Z is flattened. The elevation attribute below still shows
                ' point.z, so the text and the geometry differ when this flag is set.
                If insertWithZeroElevation = True Then
                    insertpoint(2) = 0
                Else
                    insertpoint(2) = point.z
                End If

                REM to check extend points for zoom to points
                listX.Add(point.x)
                listY.Add(point.y)

                ' Example: txtHeight 2 and a point at (100, 200) place the label at (101, 202.6),
                ' the elevation at (101, 200) and the code at (101, 197.4). Attribute Z is set to
                ' 0 even when the insert keeps its elevation.
                pointText_(0) = insertpoint(0) + txtHeight / 2
                pointText_(1) = insertpoint(1) + txtHeight * 1.3
                pointText_(2) = 0

                pointElevation2Text_(0) = insertpoint(0) + txtHeight / 2
                pointElevation2Text_(1) = insertpoint(1)
                pointElevation2Text_(2) = 0

                infText_(0) = insertpoint(0) + txtHeight / 2
                infText_(1) = insertpoint(1) - txtHeight * 1.3
                infText_(2) = 0

                REM points to Insert
                insert = New Insert(blck)
                insert.Position = insertpoint
                insert.Attributes(0).Layer = descrLayer
                insert.Attributes(0).Height = txtHeight
                ' An empty aa is replaced by the text from ekyHrWWdEQ(48190). A Nothing aa also
                ' matches, because Visual Basic's string = treats Nothing as equal to an empty
                ' string.
                If point.aa = "" Then
                    insert.Attributes(0).Value = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(48190)
                Else
                    insert.Attributes(0).Value = point.aa
                End If

                insert.Attributes(0).Position = pointText_

                insert.Attributes(1).Layer = zLayer
                insert.Attributes(1).Height = txtHeight
                ' point.z is converted implicitly to the attribute's text value.
                insert.Attributes(1).Value = point.z
                insert.Attributes(1).Position = pointElevation2Text_

                insert.Attributes(2).Layer = codeLayer
                insert.Attributes(2).Height = txtHeight
                insert.Attributes(2).Value = point.code
                insert.Attributes(2).Position = infText_

                insert.Layer = insertPointLayer

                dxf.AddEntity(insert)

            Next

            REM   block Points zoom to
            If zoomToPoints = True Then
                ' Sorting puts the smallest value first and the largest last, which gives the
                ' extents. With no points, listX(0) throws and the method returns False without
                ' saving.
                listX.Sort()
                listY.Sort()

                ' The extents are padded by 10 drawing units on every side.
                minPoint(0) = listX(0) - 10   ' min x
                minPoint(1) = listY(0) - 10    ' min y
                minPoint(2) = 0

                maxPoint(0) = listX(listX.Count - 1) + 10   ' max x
                maxPoint(1) = listY(listY.Count - 1) + 10   ' max y
                maxPoint(2) = 0

                Dim center As New Vector2
                center.X = (maxPoint(0) + minPoint(0)) / 2
                center.Y = (maxPoint(1) + minPoint(1)) / 2

                ' height holds the X span and width the Y span, and the view height takes the
                ' larger of the two. Example: X from 100 to 300 and Y from 200 to 250 give min
                ' (90, 190), max (310, 260), centre (200, 225) and a view height of 220.
                Dim height As Double = Math.Abs(maxPoint(0) - minPoint(0))
                Dim width As Double = Math.Abs(maxPoint(1) - minPoint(1))

                dxf.Viewport.ViewCenter = center
                dxf.Viewport.ViewHeight = Math.Max(height, width)
            End If

            ' Point entities display as a circle with a cross, sized to 0.8 of the text height;
            ' for example, txtHeight 2 gives 1.6.
            dxf.DrawingVariables.PdMode = PointShape.CircleCross
            dxf.DrawingVariables.PdSize = txtHeight * 0.8

            'save drawing
            dxf.Save(saveDxfFilePath)

            Return True

        Catch ex As Exception
            ' Any exception is discarded and reported only as False.
            Return False
        End Try

    End Function


End Class
