' Builds netDxf documents from survey data (terrain triangles, parcel outlines, contour labels,
' dimensioned polylines) and saves them as DXF files. It also reads layer names, contour polylines
' and texts back from existing DXF files. Every Create/Draw function makes its own new
' DxfDocument, adds entities on layers whose names come from the string lookup or from the caller,
' saves to the given path, and turns any exception into a False result. The Get routines load a
' file and append what they find to lists the caller passes in, without clearing them first. The
' addText/addLine helpers add one entity to a document the caller owns and leave saving to the
' caller.
Imports netDxf
Imports netDxf.Entities
Imports netDxf.Tables

Partial Public Class Class_DxfToCad

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Writes each triangle as a red 3D face on one shared layer, then centres the viewport on the
    ''' XY bounding box of all vertices before saving. Returns False if building or saving fails; an
    ''' empty list also gives False, because reading xList(0) throws.
    ''' </summary>
    Public Shared Function createDxfFileTrianglesForDtm(TrianglesFromselectedPointsForDtm As List(Of Class_DtmLorlefen.DtmTriangle), DxfFilepath As String) As Boolean
        'create or load a dxf document
        Dim dxfDoc As New DxfDocument
        ' A single Layer instance is assigned to every face, so all faces land on the same layer.
        Dim newLayer As Tables.Layer
        ' All vertex X and Y values are collected here only to find the drawing extents after the
        ' loop.
        Dim xList As New List(Of Double)
        Dim yList As New List(Of Double)
        Dim ximin(2), ximax(2) As Double

        ' The layer name comes from the shared string lookup; red is fixed below.
        newLayer = New Tables.Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45468))
        newLayer.Color = AciColor.Red

        Try

            For Each xx As Class_DtmLorlefen.DtmTriangle In TrianglesFromselectedPointsForDtm
                Dim face As New Face3d
                Dim Vertice1 As New Vector3
                Dim Vertice2 As New Vector3
                Dim Vertice3 As New Vector3
                Vertice1.X = xx.Vertice1.X
                Vertice1.Y = xx.Vertice1.Y
                Vertice1.Z = xx.Vertice1.Z
                Vertice2.X = xx.Vertice2.X
                Vertice2.Y = xx.Vertice2.Y
                Vertice2.Z = xx.Vertice2.Z
                Vertice3.X = xx.Vertice3.X
                Vertice3.Y = xx.Vertice3.Y
                Vertice3.Z = xx.Vertice3.Z

                face.FirstVertex = Vertice1
                face.SecondVertex = Vertice2
                face.ThirdVertex = Vertice3
                ' Repeating the first corner as the fourth makes the four-corner 3DFACE entity
                ' describe a triangle.
                face.FourthVertex = Vertice1

                xList.Add(Vertice1.X)
                xList.Add(Vertice2.X)
                xList.Add(Vertice3.X)

                yList.Add(Vertice1.Y)
                yList.Add(Vertice2.Y)
                yList.Add(Vertice3.Y)

                face.Layer = newLayer

                dxfDoc.AddEntity(face)

            Next

            ' After sorting, the first and last entries are the minimum and maximum, giving the
            ' bounding box without a separate min/max pass.
            xList.Sort()
            yList.Sort()

            ximin(0) = xList(0)
            ximin(1) = yList(0)
            ' Z of the extents is fixed at 0; only the plan view is framed.
            ximin(2) = 0
            ximax(0) = xList(xList.Count - 1)
            ximax(1) = yList(yList.Count - 1)
            ximax(2) = 0

            Dim viewCenter As Vector2 = New Vector2
            ' The centre is the midpoint of the extents: for X from 10 to 30 and Y from 5 to 45
            ' the centre is (20, 25).
            viewCenter.X = ximin(0) + (ximax(0) - ximin(0)) / 2
            viewCenter.Y = ximin(1) + (ximax(1) - ximin(1)) / 2

            Dim width As Double = Math.Abs(ximax(0) - ximin(0))
            Dim height As Double = Math.Abs(ximax(1) - ximin(1))

            dxfDoc.Viewport.ViewCenter = viewCenter
            ' The view height uses the larger side so the whole box fits. In the example above,
            ' width 20 and height 40 give a view height of 40.
            dxfDoc.Viewport.ViewHeight = Math.Max(width, height)

        Catch ex As Exception
            Return False
        End Try

        ' Saving is in its own Try, so a write failure also returns False rather than throwing to
        ' the caller.
        Try
            dxfDoc.Save(DxfFilepath)
        Catch ex As Exception
            Return False
        End Try
        Return True


    End Function


    ''' <summary>
    ''' Each input list holds flat X,Y pairs (x0, y0, x1, y1, ...) and becomes one lightweight
    ''' polyline on its own coloured layer. Empty lists are skipped. An odd count makes the i + 1
    ''' index throw, so the whole call returns False. Four more layers are added to the layer table
    ''' with no entities on them.
    ''' </summary>
    Public Shared Function createDxfFileForKtimatologio(TopoPropPoints As List(Of Double), BoundImplPoints As List(Of Double), BoundUnIplementpoints As List(Of Double), DxfFilepath As String) As Boolean
        Try
            Dim dxfDoc As New DxfDocument

            If TopoPropPoints.Count > 0 Then
                Dim lwp As New Entities.LwPolyline
                Dim newLayer As Tables.Layer
                newLayer = New Tables.Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45496))
                ' Colours are AutoCAD colour index numbers (ACI) passed to AciColor.FromCadIndex.
                newLayer.Color = AciColor.FromCadIndex(30)

                ' Step 2 walks the flat list one X,Y pair at a time, e.g. {1,2,3,4} gives the
                ' vertices (1,2) and (3,4).
                For i As Integer = 0 To TopoPropPoints.Count - 1 Step 2
                    Dim pl As New LwPolylineVertex
                    Dim v2 As New Vector2()

                    v2.X = TopoPropPoints(i)
                    v2.Y = TopoPropPoints(i + 1)
                    pl.Position = v2
                    lwp.Vertexes.Add(pl)
                Next

                'close the polyline
                lwp.Layer = newLayer
                ' Only this first polyline is marked closed. The other two are left open, so their
                ' last vertex is not joined back to the first.
                lwp.IsClosed = True
                dxfDoc.AddEntity(lwp)
            End If

            If BoundImplPoints.Count > 0 Then
                Dim lwp As New Entities.LwPolyline
                Dim newLayer As Tables.Layer
                newLayer = New Tables.Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45518))
                newLayer.Color = AciColor.FromCadIndex(42)

                For i As Integer = 0 To BoundImplPoints.Count - 1 Step 2
                    Dim pl As New LwPolylineVertex
                    Dim v2 As New Vector2()

                    v2.X = BoundImplPoints(i)
                    v2.Y = BoundImplPoints(i + 1)
                    pl.Position = v2
                    lwp.Vertexes.Add(pl)
                Next

                lwp.Layer = newLayer
                dxfDoc.AddEntity(lwp)
            End If
            If BoundUnIplementpoints.Count > 0 Then
                Dim lwp As New Entities.LwPolyline
                Dim newLayer As Tables.Layer
                newLayer = New Tables.Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45542))
                newLayer.Color = AciColor.FromCadIndex(61)

                For i As Integer = 0 To BoundUnIplementpoints.Count - 1 Step 2
                    Dim pl As New LwPolylineVertex
                    Dim v2 As New Vector2()

                    v2.X = BoundUnIplementpoints(i)
                    v2.Y = BoundUnIplementpoints(i + 1)
                    pl.Position = v2
                    lwp.Vertexes.Add(pl)
                Next
                lwp.Layer = newLayer
                dxfDoc.AddEntity(lwp)
            End If

            Dim mainPolyLayer As Tables.Layer
            mainPolyLayer = New Tables.Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45570))
            mainPolyLayer.Color = AciColor.FromCadIndex(80)
            ' These layers are registered directly in the layer table so they exist in the saved
            ' file even though nothing is drawn on them here.
            dxfDoc.Layers.Add(mainPolyLayer)
            Dim SecondaryPolyLayer As Tables.Layer
            SecondaryPolyLayer = New Tables.Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45594))
            SecondaryPolyLayer.Color = AciColor.FromCadIndex(163)

            dxfDoc.Layers.Add(SecondaryPolyLayer)

            Dim extraPolyLayer As Tables.Layer
            extraPolyLayer = New Tables.Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45604))
            extraPolyLayer.Color = AciColor.FromCadIndex(80)
            dxfDoc.Layers.Add(extraPolyLayer)

            Dim triLayer As Tables.Layer
            triLayer = New Tables.Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45612))
            triLayer.Color = AciColor.FromCadIndex(2)
            dxfDoc.Layers.Add(triLayer)

            dxfDoc.Save(DxfFilepath)

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes one middle-centred text per index s, reading the text, rotation and X/Y from four
    ''' parallel lists that must have the same length. A shorter rotation, x or y list throws and
    ''' the call returns False. Rotation is passed to netDxf unchanged, so the caller supplies it in
    ''' the unit netDxf expects (degrees).
    ''' </summary>
    Public Shared Function DrawTextIsoipson(DxfFilepath As String, strText As List(Of String), rotation As List(Of Double), x As List(Of Double), y As List(Of Double), txtHeight As Double) As Boolean
        Dim dxfDoc As DxfDocument
        Try
            dxfDoc = New DxfDocument


            For s = 0 To strText.Count - 1
                Dim li As Entities.Text
                li = New Entities.Text

                ' A new Layer object is built for every text, but all of them use the same name
                ' from the string lookup.
                Dim txtLayer As New Tables.Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45624))


                li.Value = strText(s)
                li.Rotation = rotation(s)
                Dim v As New Vector3
                v.X = x(s)
                v.Y = y(s)
                v.Z = 0
                li.Position = v
                li.Layer = txtLayer
                li.Alignment = TextAlignment.MiddleCenter
                li.Height = txtHeight
                dxfDoc.AddEntity(li)


            Next

            dxfDoc.Save(DxfFilepath)

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Single-text form of DrawTextIsoipson: writes one middle-centred text at (x, y, 0) to a new
    ''' file, with the rotation passed straight through.
    ''' </summary>
    Public Shared Function DrawTextIsoipsis(DxfFilepath As String, strText As String, rotation As Double, x As Double, y As Double, txtHeight As Double) As Boolean
        Dim dxfDoc As DxfDocument
        Try
            dxfDoc = New DxfDocument


            Dim li As Entities.Text
            li = New Entities.Text

            Dim txtLayer As New Tables.Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45664))


            li.Value = strText
            li.Rotation = rotation
            Dim v As New Vector3
            v.X = x
            v.Y = y
            v.Z = 0
            li.Position = v
            li.Layer = txtLayer
            li.Alignment = TextAlignment.MiddleCenter
            li.Height = txtHeight
            dxfDoc.AddEntity(li)

            dxfDoc.Save(DxfFilepath)

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ' create the dxf for polyline
    Public Shared Function DrawLwPoline(DxfFilepath As String, KorifesPolyline As Double(), layerName As String) As Boolean
        ' The coordinate array is a flat X,Y sequence, and the polyline is left open on the
        ' caller-named layer. An odd-length array throws at i + 1, which makes the call return
        ' False.
        Try
            Dim dxfDoc As New DxfDocument
            Dim lwp As New Entities.LwPolyline
            Dim newLayer As Tables.Layer

            newLayer = New Tables.Layer(layerName)

            ' UBound gives the last index, so for {0,0,10,0,10,5} the loop visits i = 0, 2, 4 and
            ' produces three vertices.
            For i As Integer = 0 To UBound(KorifesPolyline) Step 2
                Dim pl As New LwPolylineVertex
                Dim v2 As New Vector2()

                v2.X = KorifesPolyline(i)
                v2.Y = KorifesPolyline(i + 1)
                pl.Position = v2
                lwp.Vertexes.Add(pl)
            Next

            lwp.Layer = newLayer
            dxfDoc.AddEntity(lwp)
            dxfDoc.Save(DxfFilepath)

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ' functiona that draw anagrafi  mikous sto trano 
    'function for mikos pleuras grammis
    Public Shared Function diastasiologisiGrammis(DxfFilepath As String, KorifesPolyline As List(Of dxfLorlefenPoint), anagrafiMikousPleuron As Boolean, anagrafiMikousStousKomvous As Boolean, XiliometrisiGrammis As Boolean, TextHeight As Double, dekadikaPsifia As Integer, apostaseisXiliometrisis As Double) As Boolean
        ' Three independent outputs, each switched by a flag: a length label at the middle of each
        ' segment, a running-total label at each segment's end vertex, and chainage marks (text
        ' plus circle) at every apostaseisXiliometrisis along the line. Lengths are rounded to
        ' dekadikaPsifia places. The label formats exist only for 0 to 3 places; any other value
        ' gives empty label texts. An empty vertex list throws only in the chainage part, and then
        ' the call returns False.
        Dim dxfDoc As DxfDocument
        Try
            '                             ''' synartisi gia diastasiologisi pleurwn

            '                            'anagrafiMikous peuron vale  mikos pleurwn

            '                            '1) check oti exei pali alos diastasis pleurwn kane to synolo tou mikous pleuron kai apobole ton  stous komvous
            dxfDoc = New DxfDocument
            Dim newLayer As netDxf.Tables.Layer
            Dim newLayer2 As netDxf.Tables.Layer
            newLayer = New Tables.Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45704))
            ' The first layer holds the segment and running-total labels; the second holds the
            ' chainage texts and circles.
            newLayer2 = New Tables.Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45738))

            If anagrafiMikousPleuron = True Then
                For j As Integer = 0 To KorifesPolyline.Count - 2

                    Dim strDisStr As String = ""
                    Dim textPos(2) As Double
                    Dim dist = Math.Round(GeometryMath.Distance(KorifesPolyline.Item(j).x, KorifesPolyline.Item(j).y, KorifesPolyline.Item(j + 1).x, KorifesPolyline.Item(j + 1).y), dekadikaPsifia)

                    ' Segments that round to zero length get no label.
                    If dist <> 0 Then

                        textPos(0) = (KorifesPolyline.Item(j).x + KorifesPolyline.Item(j + 1).x) / 2
                        textPos(1) = (KorifesPolyline.Item(j).y + KorifesPolyline.Item(j + 1).y) / 2
                        textPos(2) = 0  'an einai shmeia polilinis den prepei na exoun Z theseis diaforetiki apo ayto glitonei poly logiko

                        Dim alpha = Class_Mikotomi.mathMikotomi.goniaDieuthinis(KorifesPolyline.Item(j).x, KorifesPolyline.Item(j).y, KorifesPolyline.Item(j + 1).x, KorifesPolyline.Item(j + 1).y)
                        Dim a1 As Double
                        ' Turns the direction angle from goniaDieuthinis into a text rotation in
                        ' radians. The checks below bring it into the range 0 to 2π.
                        a1 = -alpha + Math.PI / 2

                        'epanalepsi gonias
                        If a1 > Math.PI * 2 Then
                            a1 = a1 - Math.PI * 2
                        End If
                        If a1 < 0 Then
                            a1 = a1 + Math.PI * 2
                        End If
                        ' Angles strictly between π/2 and 3π/2 are turned by π, so the text never
                        ' reads upside down. After this step a1 can lie between 3π/2 and 5π/2.
                        If (a1 < Math.PI * 1.5 And a1 > Math.PI / 2) Then
                            a1 = a1 + Math.PI
                        End If

                        Dim a2 As Double
                        ' a2 sets the direction in which the label is moved off the line. With a1
                        ' = 0 (horizontal text), a2 = π/2, sin(0) = 0 and cos(0) = 1, so the label
                        ' moves TextHeight/2 straight up in Y and sits just above the segment.
                        a2 = Math.PI / 2 - a1
                        If a2 < 0 Then
                            a2 = a2 + Math.PI * 2
                        End If

                        textPos(0) = textPos(0) + TextHeight / 2 * Math.Sin(a2 - (Math.PI / 2))
                        textPos(1) = textPos(1) + TextHeight / 2 * Math.Cos(a2 - (Math.PI / 2))


                        ' The format string is picked to match the rounding precision. The lookup
                        ' strings are kept as they are.
                        If dekadikaPsifia = 0 Then
                            strDisStr = dist.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45776))
                        ElseIf dekadikaPsifia = 1 Then
                            strDisStr = dist.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45782))
                        ElseIf dekadikaPsifia = 2 Then
                            strDisStr = dist.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45792))
                        ElseIf dekadikaPsifia = 3 Then
                            strDisStr = dist.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45804))

                        End If
                        Dim txt0 As New netDxf.Entities.Text
                        Dim v3 As New netDxf.Vector3()

                        v3.X = textPos(0)
                        v3.Y = textPos(1)
                        v3.Z = 0

                        txt0.Layer = newLayer
                        txt0.Value = strDisStr
                        txt0.Height = TextHeight
                        txt0.Position = v3
                        ' netDxf text rotation is in degrees, so the radians are multiplied by
                        ' 360/2π.
                        txt0.Rotation = a1 * (360 / (Math.PI * 2))
                        txt0.Alignment = TextAlignment.MiddleCenter
                        dxfDoc.AddEntity(txt0)

                    End If


                Next
            End If
            'an anagrafi  stous kombous

            If anagrafiMikousStousKomvous = True Then
                ' dis2 adds up the rounded segment lengths, so each label shows the distance from
                ' the first vertex to vertex j + 1. For segment lengths 12.3 and 7.7 at one
                ' decimal place, the labels read 12.3 and 20.0.
                Dim dis2 = 0.0
                For j As Integer = 0 To KorifesPolyline.Count - 2

                    dis2 = dis2 + Math.Round(GeometryMath.Distance(KorifesPolyline.Item(j).x, KorifesPolyline.Item(j).y, KorifesPolyline.Item(j + 1).x, KorifesPolyline.Item(j + 1).y), dekadikaPsifia)

                    ' Zero-length segments add nothing to the total and get no label. The next
                    ' non-zero segment still shows the full running total.
                    If Math.Round(GeometryMath.Distance(KorifesPolyline.Item(j).x, KorifesPolyline.Item(j).y, KorifesPolyline.Item(j + 1).x, KorifesPolyline.Item(j + 1).y), dekadikaPsifia) <> 0 Then
                        Dim strDisStr As String = ""
                        If dekadikaPsifia = 0 Then
                            strDisStr = dis2.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45818))
                        ElseIf dekadikaPsifia = 1 Then
                            strDisStr = dis2.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45824))
                        ElseIf dekadikaPsifia = 2 Then
                            strDisStr = dis2.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45834))
                        ElseIf dekadikaPsifia = 3 Then
                            strDisStr = dis2.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45846))

                        End If


                        Dim textPos(2) As Double


                        ' Subtracting 2π adds a whole turn, so the text direction is set by the
                        ' negated direction angle alone.
                        Dim alpha = (-1 * (Math.PI * 2)) - Class_Mikotomi.mathMikotomi.goniaDieuthinis(KorifesPolyline.Item(j).x, KorifesPolyline.Item(j).y, KorifesPolyline.Item(j + 1).x, KorifesPolyline.Item(j + 1).y)
                        textPos(0) = KorifesPolyline.Item(j + 1).x
                        textPos(1) = KorifesPolyline.Item(j + 1).y
                        textPos(2) = 0

                        Dim txt0 As New netDxf.Entities.Text
                        Dim v3 As New netDxf.Vector3()

                        v3.X = textPos(0)
                        v3.Y = textPos(1)
                        v3.Z = 0

                        txt0.Layer = newLayer
                        txt0.Value = strDisStr
                        txt0.Height = TextHeight
                        txt0.Position = v3
                        txt0.Rotation = alpha * (360 / (Math.PI * 2))
                        ' The text starts at the vertex itself (middle-left), unlike the segment
                        ' labels, which are centred and moved off the line.
                        txt0.Alignment = TextAlignment.MiddleLeft
                        dxfDoc.AddEntity(txt0)


                    End If

                Next
            End If
            ''''' do for xilimetriseis !!!

            If XiliometrisiGrammis = True AndAlso CInt(apostaseisXiliometrisis) > 0 Then
                Dim shmeioxekiniseosXkarta0 As New dxfLorlefenPoint
                Dim shmeioxekiniseosXkarta1 As New dxfLorlefenPoint

                Dim distouPbsndwsis As Integer
                Dim dist As Double
                shmeioxekiniseosXkarta0 = KorifesPolyline.Item(0)
                ' The interval is stored as an Integer, so a fractional interval is rounded before
                ' use.
                distouPbsndwsis = apostaseisXiliometrisis
                Dim distSum As Double = 0
                Dim lineDistSum = 0.0
                ' Walks the vertices from a moving start point, adding up distance until the
                ' interval is reached. At that point a mark is placed, the mark becomes the new
                ' start, and j is stepped back so the same vertex is measured again from the mark.
                For j As Integer = 0 To KorifesPolyline.Count - 1

                    dist = GeometryMath.Distance(shmeioxekiniseosXkarta0.x, shmeioxekiniseosXkarta0.y, KorifesPolyline.Item(j).x, KorifesPolyline.Item(j).y)
                    distSum = distSum + dist

                    ' Interval not yet reached: add the length to the chainage and move the start
                    ' to this vertex.
                    If distSum < distouPbsndwsis Then
                        lineDistSum = lineDistSum + dist
                        shmeioxekiniseosXkarta0 = KorifesPolyline.Item(j)

                    ElseIf distSum >= distouPbsndwsis Then
                        '1300 = distop gt 1200 + 80
                        Dim distLast As Double

                        ' distLast is the part of the current stretch still needed to reach the
                        ' interval. With interval 100 and vertices (0,0), (60,0), (150,0): at j =
                        ' 2, distSum = 60 + 90 = 150, so distLast = 100 + 90 - 150 = 40. The mark
                        ' is then placed 40 along from (60,0) toward (150,0), and the label reads
                        ' 100.
                        distLast = distouPbsndwsis + dist - distSum
                        lineDistSum = lineDistSum + distLast
                        Dim shmeioT(2) As Double

                        Dim a As Double
                        a = Class_Mikotomi.mathMikotomi.goniaDieuthinis(shmeioxekiniseosXkarta0.x, shmeioxekiniseosXkarta0.y, KorifesPolyline.Item(j).x, KorifesPolyline.Item(j).y)
                        ' The mark is found from the current start point, the distance distLast
                        ' and the direction angle a, using the polar helper.
                        Dim polar = Class_Mikotomi.mathMikotomi.CalculatePointCoordsFromStartPointDistanceAndGoniaDiethinsis2(shmeioxekiniseosXkarta0.x, shmeioxekiniseosXkarta0.y, distLast, a)
                        shmeioT = New Double() {polar.x, polar.y, 0}
                        'kanoume to shmeio nea arxh
                        shmeioxekiniseosXkarta0.x = shmeioT(0)
                        shmeioxekiniseosXkarta0.y = shmeioT(1)
                        'e3iskosh a me afto pou ta dwsa
                        Dim f As Double
                        ' The direction is taken again from the new mark to the same vertex, and
                        ' the label is oriented along it.
                        f = Class_Mikotomi.mathMikotomi.goniaDieuthinis(shmeioxekiniseosXkarta0.x, shmeioxekiniseosXkarta0.y, KorifesPolyline.Item(j).x, KorifesPolyline.Item(j).y)

                        ' Same normalise-and-flip as the segment labels, with the roles of a1 and
                        ' a2 swapped.
                        Dim a2 = -f + Math.PI / 2
                        If a2 > Math.PI * 2 Then
                            a2 = a2 - Math.PI * 2
                        End If

                        If a2 < 0 Then
                            a2 = a2 + Math.PI * 2
                        End If

                        If (a2 < Math.PI * 1.5 And a2 > Math.PI / 2) Then
                            a2 = a2 + Math.PI
                        End If


                        Dim a1 As Double
                        a1 = Math.PI / 2 - a2
                        If a1 < 0 Then
                            a1 = a1 + Math.PI * 2
                        End If


                        Dim textPos(2) As Double
                        textPos(0) = shmeioT(0) + TextHeight / 2 * Math.Sin(a1 - (Math.PI / 2))
                        textPos(1) = shmeioT(1) + TextHeight / 2 * Math.Cos(a1 - (Math.PI / 2))
                        Dim txt512 As New netDxf.Entities.Text
                        Dim v0 As New netDxf.Vector3()

                        v0.X = textPos(0)
                        v0.Y = textPos(1)
                        v0.Z = 0

                        txt512.Layer = newLayer2

                        ' The label is the whole-number chainage at this mark, not the interval
                        ' number.
                        txt512.Value = Math.Round(lineDistSum, 0).ToString
                        txt512.Height = TextHeight

                        txt512.Position = v0
                        txt512.Rotation = a2 * (360 / (Math.PI * 2))
                        txt512.Alignment = TextAlignment.BaselineCenter
                        dxfDoc.AddEntity(txt512)
                        ' Stepping j back makes the For loop revisit this vertex, and distSum is
                        ' reset, so a long segment can receive several marks in a row. In the
                        ' example, the loop then measures 50 from (100,0) to (150,0) and ends with
                        ' no further mark.
                        j = j - 1
                        distSum = 0
                        Dim ctr As New Entities.Circle()
                        Dim vctr As New netDxf.Vector3()
                        vctr.X = shmeioT(0)
                        vctr.Y = shmeioT(1)
                        vctr.Z = 0

                        ctr.Layer = newLayer2
                        ctr.Center = vctr
                        ' A small circle, sized from the text height, marks the exact chainage
                        ' point.
                        ctr.Radius = TextHeight / 3
                        dxfDoc.AddEntity(ctr)

                    End If
                Next

            End If
            dxfDoc.Save(DxfFilepath)
            '------------------------------------------
            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ' afairesh laters apo dxfDoxument
    Public Shared Sub GetLayersListFromDxf(DxfFilepath As String, ByRef ListOflayers As List(Of String))
        ' No Try here: a load failure goes straight to the caller. Names are appended to whatever
        ' the list already holds.
        Dim dxfDoc As DxfDocument
        dxfDoc = netDxf.DxfDocument.Load(DxfFilepath)
        For Each layer In dxfDoc.Layers
            ListOflayers.Add(layer.Name)
        Next
    End Sub

    ''' <summary>
    ''' Copies only the lightweight polylines on one of two layers (names from the string lookup)
    ''' into the caller's list. Each keeps its vertex X/Y and the polyline's single elevation.
    ''' Returns False if loading or reading fails, and the list may then hold part of the results.
    ''' </summary>
    Public Shared Function GetIsoipsisFromDxf(dxfFilePath As String, ByRef Spolylines As List(Of LWPolyline)) As Boolean
        Try
            Dim dxfDoc As DxfDocument
            dxfDoc = netDxf.DxfDocument.Load(dxfFilePath)
            For Each pline In dxfDoc.LwPolylines
                ' The test passes a polyline only if its layer name equals one of the two lookup
                ' names; every other polyline is skipped.
                If Not pline.Layer.Name = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45860) AndAlso Not pline.Layer.Name = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45882) Then
                    Continue For
                End If
                Dim lwp As New LWPolyline
                Dim kli As New List(Of dxfLorlefenPoint)
                For Each prt In pline.Vertexes
                    Dim p As New dxfLorlefenPoint
                    p.x = prt.Position.X
                    p.y = prt.Position.Y
                    kli.Add(p)
                Next
                lwp.korifes = kli
                lwp.elevation = pline.Elevation
                Spolylines.Add(lwp)
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    'get listOfTexts from dxf
    Public Shared Function GetTetxtsListFromDxf(dxfFilePath As String, listOfTexts As List(Of String)) As Boolean
        ' Appends five entries per text to the flat list, in this order: value, layer, height, X
        ' and Y, with X and Y rounded to three places. Text i therefore starts at index 5 × i, and
        ' two texts give ten entries.
        Try
            Dim dxfDoc As DxfDocument
            dxfDoc = netDxf.DxfDocument.Load(dxfFilePath)
            For Each txt In dxfDoc.Texts
                listOfTexts.Add(txt.Value)
                listOfTexts.Add(txt.Layer.ToString)
                listOfTexts.Add(txt.Height.ToString)
                ' The rounded Double is added to a string list, so it is converted to text
                ' implicitly.
                listOfTexts.Add(Math.Round(txt.Position.X, 3))
                listOfTexts.Add(Math.Round(txt.Position.Y, 3))
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    'functions for texts

    Public Shared Sub addTextToDxfDoc(ByRef dxfDoc As DxfDocument, textPosision As Double(), textString As String, textHeight As Double, textLayer As Tables.Layer, rotation As Double, hasAligin As Boolean, Optional textAlign As TextAlignment = TextAlignment.Aligned)

        ' The text is added only when this call with 156 returns True.
        If e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.eWVHxdvdya(156) = False Then
            Return
        End If

        Dim t1 As New netDxf.Entities.Text
        Dim v1 As New netDxf.Vector3


        ' Only the first two array elements are read; the text is always placed at Z = 0.
        v1.X = textPosision(0)
        v1.Y = textPosision(1)
        v1.Z = 0


        t1.Value = textString
        t1.Height = textHeight
        t1.Layer = textLayer
        ' Without hasAligin the text keeps netDxf's default alignment, and textAlign is ignored.
        If hasAligin = True Then

            t1.Alignment = textAlign

        End If

        t1.Position = v1
        ' Rotation arrives in radians and is stored as whole degrees: π/4 gives 45, and 0.3 rad
        ' (17.19°) gives 17.
        t1.Rotation = Math.Round(rotation * 360 / (2 * Math.PI), 0)

        dxfDoc.AddEntity(t1)

    End Sub
    Public Shared Sub addTextToDxfDoc(ByRef dxfDoc As DxfDocument, textPosisionX As Double, textPosisionY As Double, textString As String, textHeight As Double, textLayer As Tables.Layer, rotation As Double, hasAligin As Boolean, Optional textAlign As TextAlignment = TextAlignment.Aligned)

        ' In this overload the early return happens when the call with 160 returns True.
        If e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.eWVHxdvdya(160) Then
            Return
        End If

        Dim t1 As New netDxf.Entities.Text
        Dim v1 As New netDxf.Vector3

        v1.X = textPosisionX
        v1.Y = textPosisionY
        v1.Z = 0


        t1.Value = textString
        t1.Height = textHeight
        t1.Layer = textLayer
        If hasAligin = True Then

            t1.Alignment = textAlign

        End If

        t1.Position = v1
        t1.Rotation = Math.Round(rotation * 360 / (2 * Math.PI), 0)

        dxfDoc.AddEntity(t1)

    End Sub


    ''' <summary>
    ''' Adds one 3D line between the two points on the given layer. Unlike the text helpers, the Z
    ''' values are kept.
    ''' </summary>
    Public Shared Sub addLineToDxfDoc(ByRef dxfDoc As DxfDocument, x1 As Double, y1 As Double, z1 As Double, x2 As Double, y2 As Double, z2 As Double, lineLayer As Tables.Layer)

        Dim vectorStart As Vector3
        Dim vectorEnd As Vector3
        vectorStart = New Vector3
        vectorEnd = New Vector3


        Dim pLine1 As New Line

        vectorStart.X = x1
        vectorStart.Y = y1
        vectorStart.Z = z1


        vectorEnd.X = x2
        vectorEnd.Y = y2
        vectorEnd.Z = z2

        pLine1.StartPoint = vectorStart
        pLine1.EndPoint = vectorEnd
        pLine1.Layer = lineLayer

        dxfDoc.AddEntity(pLine1)

    End Sub

End Class
