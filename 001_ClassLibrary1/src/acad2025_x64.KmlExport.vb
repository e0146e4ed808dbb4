' Checks drawing entity coordinates against fixed EGSA ranges, and exports the entities of
' selected layers as a KML document. checkEgsa walks eight private entity lists and stops at the
' first X or Y value that falls outside the ranges tested by IsXegsaNumber and IsYegsaNumber.
' FromAutocadEntitiesToKmlEntities reads a separate set of selected-entity lists and builds one
' KML folder per visible layer. It converts each planar X,Y pair to latitude and longitude through
' a Class1 instance and gives every exported entity its own style. The style-name counters run
' across all layers within one call, and the document is saved once, at the end.
Imports gs2wg

Partial Public Class acad2025_x64

    Partial Public Class Class_CadCommands

#Region "Acad entities Classes"

#Region "Check EGSA87 Function"
        ''' <summary>
        ''' These eight lists are read only by checkEgsa; the export method works from the
        ''' ListOfSelected lists instead. All eight must be assigned before checkEgsa runs, because
        ''' For Each over a Nothing list throws a NullReferenceException.
        ''' </summary>
        Private selectedLwPolylines As List(Of mylwPoliline)
        Private selectedPoints As List(Of myPoint)
        Private selected3dPolylines As List(Of my3dPolyline)
        Private selectedLines As List(Of myLine)
        Private selectedTexts As List(Of myText)
        Private selectedMTexts As List(Of myMText)
        Private selectedCircles As List(Of myCircle)
        Private selected3dFaces As List(Of my3dFace)

        ''' <summary>
        ''' Returns False at the first X or Y value out of range and True only when every checked
        ''' value passes. Z values and circle radii are never tested, so entities only need to lie
        ''' inside the planar bounds.
        ''' </summary>
        Public Function checkEgsa() As Boolean
            ' An empty list skips its loop, so a selection with no entities of a kind never causes
            ' a failure.
            For Each p In selectedPoints
                If Not IsXegsaNumber(p.x) Then Return False
                If Not IsYegsaNumber(p.y) Then Return False
            Next
            For Each l In selectedLines
                If Not IsXegsaNumber(l.x1) Then Return False
                If Not IsYegsaNumber(l.y1) Then Return False
                If Not IsXegsaNumber(l.x2) Then Return False
                If Not IsYegsaNumber(l.y2) Then Return False
            Next
            For Each pl In selected3dPolylines
                ' Coordinates holds flat x,y,z triples, so stepping by 3 puts X at i and Y at i +
                ' 1. For example, {500000, 4200000, 12, ...} checks 500000 and 4200000 and skips
                ' the 12.
                For i As Integer = 0 To UBound(pl.Coordinates) Step 3
                    If Not IsXegsaNumber(pl.Coordinates(i)) Then Return False
                    If Not IsYegsaNumber(pl.Coordinates(i + 1)) Then Return False
                Next
            Next
            For Each pl In selectedLwPolylines
                ' Lightweight polyline coordinates are flat x,y pairs with no Z, so the step here
                ' is 2 rather than 3.
                For i As Integer = 0 To UBound(pl.Coordinates) Step 2
                    If Not IsXegsaNumber(pl.Coordinates(i)) Then Return False
                    If Not IsYegsaNumber(pl.Coordinates(i + 1)) Then Return False
                Next
            Next
            For Each pl In selectedTexts
                If Not IsXegsaNumber(pl.x) Then Return False
                If Not IsYegsaNumber(pl.y) Then Return False
            Next
            For Each pl In selectedMTexts
                If Not IsXegsaNumber(pl.x) Then Return False
                If Not IsYegsaNumber(pl.y) Then Return False
            Next
            ' All four corners of a face are tested, including the fourth, which is tested even
            ' when it repeats the third.
            For Each pl In selected3dFaces
                If Not IsXegsaNumber(pl.x1) Then Return False
                If Not IsYegsaNumber(pl.y1) Then Return False
                If Not IsXegsaNumber(pl.x2) Then Return False
                If Not IsYegsaNumber(pl.y2) Then Return False
                If Not IsXegsaNumber(pl.x3) Then Return False
                If Not IsYegsaNumber(pl.y3) Then Return False
                If Not IsXegsaNumber(pl.x4) Then Return False
                If Not IsYegsaNumber(pl.y4) Then Return False
            Next
            For Each pl In selectedCircles
                If Not IsXegsaNumber(pl.x) Then Return False
                If Not IsYegsaNumber(pl.y) Then Return False
            Next
            ' This is also reached when every list is empty, so an empty selection counts as
            ' valid.
            Return True
        End Function

        ''' <summary>
        ''' Both bounds are exclusive. 80000 returns False, 80000.5 returns True, and 1050000
        ''' returns False.
        ''' </summary>
        Public Shared Function IsXegsaNumber(Xegsa As Double) As Boolean
            ' A NaN coordinate fails both comparisons and returns False, so it is rejected like
            ' any other out-of-range value.
            If (Xegsa > 80000) And (Xegsa < 1050000) Then Return True Else Return False
        End Function

        ''' <summary>
        ''' Uses the same exclusive test as the X check, with its own bounds: 3760000 fails and
        ''' 3760001 passes.
        ''' </summary>
        Public Shared Function IsYegsaNumber(Yegsa As Double) As Boolean
            If (Yegsa > 3760000) And (Yegsa < 4660000) Then Return True Else Return False
        End Function

#End Region

        ''' <summary>
        ''' Does a linear search of XTempListOfLayers and returns the LayerColor of the first layer
        ''' whose name matches exactly. If no layer matches, it returns an empty string.
        ''' </summary>
        Public Function findMylayerColor(layerName As String) As String
            Dim l As mylayer = New mylayer
            Dim col As String = ""
            ' The mylayer created above is replaced by the loop variable on the first pass, so it
            ' is never read.
            For Each l In XTempListOfLayers
                ' Exit For stops at the first match, so with duplicate layer names the earlier
                ' entry's colour wins.
                If l.LayerName = layerName Then col = l.LayerColor : Exit For
            Next
            Return col
        End Function

        ''' <summary>
        ''' Builds the whole KML document in memory and writes it once. For each visible selected
        ''' layer, it appends the enabled entity kinds in a fixed order: points, lines, texts,
        ''' multiline texts, 3D and lightweight polylines, 3D faces, circles. LineWidth,
        ''' AltitudeMode and TessellateLine apply to every path. IconSize and KmlIconPath apply only
        ''' to point placemarks.
        ''' </summary>
        Public Sub FromAutocadEntitiesToKmlEntities(TessellateLine As Integer, LineWidth As Double, AltitudeMode As String, KmlIconPath As String, IconSize As Double, CheckBoxExpPoints As Boolean, CheckBoxExpLines As Boolean, CheckBoxExpText As Boolean, CheckBoxExpMText As Boolean, CheckBoxExpPolylines As Boolean, CheckBoxExp3dFaces As Boolean, CheckBoxExpCircles As Boolean, KeepDwgHeight As Boolean, KmlFileSavePath As String, Optional KmlTextHeight As Double = 1)
            ' One converter instance serves every entity. Each X,Y pair goes through lonwgs and
            ' latwgs separately, and the results are forced to Double with CDbl.
            Dim coord As New Class1
            ' The three counters are declared outside the layer loop, so style names keep counting
            ' across layers. For example, if layer A has two points and one line and layer B has
            ' one line, the styles are Point1, Point2, "1" in A and "2" in B.
            Dim pointCount As Integer = 1
            Dim textCount As Integer = 1
            Dim pathCount As Integer = 1
            Dim KmlDocument As Document = New Document
            ' The document receives the save path before any folder is added. The file itself is
            ' written only by save() at the end.
            KmlDocument.name(KmlFileSavePath)
            For Each l In ListOfSelectedLayers
                ' Layers that are off or frozen get no folder at all, even when they hold selected
                ' entities.
                If l.LayerOn = True And l.layerFreeze = False Then
                    Dim KmlFolder As folder = New folder
                    KmlFolder.setName(l.LayerName)
                    If CheckBoxExpPoints = True Then
                        Dim currentPoint As myPoint = New myPoint
                        ' Each kind is found by scanning the full global list and matching
                        ' LayerName. The whole list is scanned once per visible layer for each
                        ' enabled kind.
                        For Each currentPoint In ListOfSelectedPoints
                            If currentPoint.LayerName = l.LayerName Then
                                Dim pointStylename As String = ""
                                Dim AcadPointStyle As New placemarkStyle
                                ' The style name is "Point" and the counter value, and the placemark
                                ' refers to its style by this name, so both must use the same
                                ' string.
                                pointStylename = "Point" & pointCount.ToString
                                pointCount = pointCount + 1
                                AcadPointStyle.styleName = pointStylename
                                AcadPointStyle.color = rgbkmlcolor(currentPoint.LayerName, currentPoint.Color)
                                AcadPointStyle.iconScale = IconSize
                                AcadPointStyle.iconPath = KmlIconPath
                                KmlFolder.addPlacemarkStyle(AcadPointStyle)
                                Dim KmlPoint As New Placemark
                                ' Placemarks take latitude and longitude as separate fields. Both
                                ' come from the same X,Y pair of the entity.
                                KmlPoint.lat = CDbl(coord.latwgs(currentPoint.x, currentPoint.y))
                                KmlPoint.lng = CDbl(coord.lonwgs(currentPoint.x, currentPoint.y))
                                ' Height is copied unchanged from the drawing. Only the planar
                                ' coordinates are converted.
                                KmlPoint.z = currentPoint.z
                                KmlPoint.styleName = pointStylename
                                KmlPoint.altitudeMode = AltitudeMode
                                KmlFolder.addPlacemark(KmlPoint)
                            End If
                        Next
                    End If
                    If CheckBoxExpLines = True Then
                        Dim mylines As myLine = New myLine
                        For Each mylines In ListOfSelectedLines
                            If mylines.LayerName = l.LayerName Then
                                Dim AcadLineStyle As New pathStyle
                                ' Path styles are named by the bare counter ("1", "2", ...).
                                ' Lines, both polyline kinds, 3D faces and circles all draw from
                                ' pathCount, so these names stay distinct from one another and
                                ' from the prefixed point and text names.
                                Dim lineStyleName As String = "" & pathCount.ToString
                                pathCount = pathCount + 1
                                AcadLineStyle.styleName = lineStyleName
                                AcadLineStyle.color = rgbkmlcolor(mylines.LayerName, mylines.Color)
                                AcadLineStyle.lineWidth = LineWidth
                                KmlFolder.addPathStyle(AcadLineStyle)
                                Dim KmlLine As New Path
                                Dim line1 As New List(Of Double)
                                ' Path coordinates are stored as a flat list in longitude,
                                ' latitude, height order for each vertex. A line therefore yields
                                ' six values: lon1, lat1, z1, lon2, lat2, z2.
                                line1.Add(CDbl(coord.lonwgs(mylines.x1, mylines.y1)))
                                line1.Add(CDbl(coord.latwgs(mylines.x1, mylines.y1)))
                                line1.Add(mylines.z1)
                                line1.Add(CDbl(coord.lonwgs(mylines.x2, mylines.y2)))
                                line1.Add(CDbl(coord.latwgs(mylines.x2, mylines.y2)))
                                line1.Add(mylines.z2)
                                KmlLine.coordinates = line1
                                ' The integer option is stored as text, so 1 becomes "1" and 0
                                ' becomes "0".
                                KmlLine.tessellate = CStr(TessellateLine)
                                KmlLine.styleName = lineStyleName
                                KmlLine.altitudeMode = AltitudeMode
                                KmlFolder.addPath(KmlLine)
                            End If
                        Next
                    End If
                    If CheckBoxExpText = True Then
                        Dim myTexts As New myText
                        For Each myTexts In ListOfSelectedTexts
                            If myTexts.LayerName = l.LayerName Then
                                Dim AcadTextStyle As New placemarkStyle
                                ' Points use pointCount, while texts and multiline texts share
                                ' textCount, so texts and multiline texts never reuse each other's
                                ' style names; "Text" keeps them apart from the point and path names.
                                Dim TextStyleName As String = "Text" & textCount
                                textCount = textCount + 1
                                AcadTextStyle.styleName = TextStyleName
                                AcadTextStyle.color = rgbkmlcolor(myTexts.LayerName, myTexts.Color)
                                ' Text styles set the icon scale to 0 and leave the icon path
                                ' empty. Points instead take IconSize and KmlIconPath from the
                                ' caller.
                                AcadTextStyle.iconScale = 0
                                AcadTextStyle.iconPath = ""
                                ' With KeepDwgHeight set, each text keeps its drawing height.
                                ' Otherwise every text uses KmlTextHeight, which defaults to 1
                                ' when the caller omits it.
                                If KeepDwgHeight = True Then
                                    AcadTextStyle.textHeight = myTexts.Height
                                Else
                                    AcadTextStyle.textHeight = KmlTextHeight
                                End If
                                KmlFolder.addPlacemarkStyle(AcadTextStyle)
                                Dim KmlText As New Placemark
                                KmlText.lat = CDbl(coord.latwgs(myTexts.x, myTexts.y))
                                KmlText.lng = CDbl(coord.lonwgs(myTexts.x, myTexts.y))
                                KmlText.z = myTexts.z
                                KmlText.styleName = TextStyleName
                                KmlText.altitudeMode = AltitudeMode
                                ' The text content becomes the placemark's name.
                                KmlText.name = myTexts.TextString
                                KmlFolder.addPlacemark(KmlText)
                            End If
                        Next
                    End If
                    ' Multiline texts follow exactly the same steps as single-line texts, with
                    ' their own TextString and Height.
                    If CheckBoxExpMText = True Then
                        Dim myMTexts As New myMText
                        For Each myMTexts In ListOfSelectedMTexts
                            If myMTexts.LayerName = l.LayerName Then
                                Dim AcadTextStyle As New placemarkStyle
                                Dim TextStyleName As String = "Text" & textCount
                                textCount = textCount + 1
                                AcadTextStyle.styleName = TextStyleName
                                AcadTextStyle.color = rgbkmlcolor(myMTexts.LayerName, myMTexts.Color)
                                AcadTextStyle.iconScale = 0
                                AcadTextStyle.iconPath = ""
                                If KeepDwgHeight = True Then
                                    AcadTextStyle.textHeight = myMTexts.Height
                                Else
                                    AcadTextStyle.textHeight = KmlTextHeight
                                End If
                                KmlFolder.addPlacemarkStyle(AcadTextStyle)
                                Dim KmlText As New Placemark
                                KmlText.lat = CDbl(coord.latwgs(myMTexts.x, myMTexts.y))
                                KmlText.lng = CDbl(coord.lonwgs(myMTexts.x, myMTexts.y))
                                KmlText.z = myMTexts.z
                                KmlText.styleName = TextStyleName
                                KmlText.altitudeMode = AltitudeMode
                                KmlText.name = myMTexts.TextString
                                KmlFolder.addPlacemark(KmlText)
                            End If
                        Next
                    End If
                    If CheckBoxExpPolylines = True Then
                        Dim mypolyline As New my3dPolyline
                        For Each mypolyline In ListOfSelected3dPolylines
                            If mypolyline.LayerName = l.LayerName Then
                                Dim AcadPolyStyle As New pathStyle
                                ' Each 3D polyline takes the next pathCount value, continuing
                                ' after any lines exported on this or earlier layers.
                                Dim PolyStyleName As String = "" & pathCount
                                pathCount = pathCount + 1
                                AcadPolyStyle.styleName = PolyStyleName
                                AcadPolyStyle.color = rgbkmlcolor(mypolyline.LayerName, mypolyline.Color)
                                AcadPolyStyle.lineWidth = LineWidth
                                KmlFolder.addPathStyle(AcadPolyStyle)
                                Dim PolyKml As New Path
                                Dim poly As New List(Of Double)
                                ' Vertices holds flat x,y,z triples. Each triple becomes one lon,
                                ' lat, z position, with Z taken from the vertex itself.
                                For i As Integer = 0 To mypolyline.Vertices.Count - 1 Step 3
                                    poly.Add(CDbl(coord.lonwgs(mypolyline.Vertices(i), mypolyline.Vertices(i + 1))))
                                    poly.Add(CDbl(coord.latwgs(mypolyline.Vertices(i), mypolyline.Vertices(i + 1))))
                                    ' A 3D polyline is not given an extra closing vertex here,
                                    ' unlike the lightweight polylines below.
                                    poly.Add(mypolyline.Vertices(i + 2))
                                Next
                                PolyKml.coordinates = poly
                                PolyKml.tessellate = CStr(TessellateLine)
                                PolyKml.styleName = PolyStyleName
                                PolyKml.altitudeMode = AltitudeMode
                                KmlFolder.addPath(PolyKml)
                            End If
                        Next
                        Dim mylwpolyline As New mylwPoliline
                        For Each mylwpolyline In ListOfSelectedLwPolylines
                            If mylwpolyline.LayerName = l.LayerName Then
                                Dim AcadPolyStyle As New pathStyle
                                Dim PolyStyleName As String = "" & pathCount
                                pathCount = pathCount + 1
                                AcadPolyStyle.styleName = PolyStyleName
                                AcadPolyStyle.color = rgbkmlcolor(mylwpolyline.LayerName, mylwpolyline.Color)
                                AcadPolyStyle.lineWidth = LineWidth
                                KmlFolder.addPathStyle(AcadPolyStyle)
                                Dim PolyKml As New Path
                                Dim poly As New List(Of Double)
                                ' Lightweight polyline vertices are flat x,y pairs, so the step is
                                ' 2.
                                For i As Integer = 0 To mylwpolyline.Vertices.Count - 1 Step 2
                                    poly.Add(CDbl(coord.lonwgs(mylwpolyline.Vertices(i), mylwpolyline.Vertices(i + 1))))
                                    poly.Add(CDbl(coord.latwgs(mylwpolyline.Vertices(i), mylwpolyline.Vertices(i + 1))))
                                    ' These vertices have no Z of their own, so every position
                                    ' uses the polyline's single Elevation.
                                    poly.Add(mylwpolyline.Elevation)
                                Next
                                ' For a closed polyline, the first vertex is appended again so the
                                ' path returns to its start. A closed square with 4 vertices gives
                                ' 5 positions, or 15 values.
                                If mylwpolyline.Closed = True Then
                                    poly.Add(CDbl(coord.lonwgs(mylwpolyline.Vertices(0), mylwpolyline.Vertices(1))))
                                    poly.Add(CDbl(coord.latwgs(mylwpolyline.Vertices(0), mylwpolyline.Vertices(1))))
                                    poly.Add(mylwpolyline.Elevation)
                                End If
                                PolyKml.coordinates = poly
                                PolyKml.tessellate = CStr(TessellateLine)
                                PolyKml.styleName = PolyStyleName
                                PolyKml.altitudeMode = AltitudeMode
                                KmlFolder.addPath(PolyKml)
                            End If
                        Next
                    End If
                    If CheckBoxExp3dFaces = True Then
                        Dim current3dFace As New my3dFace
                        For Each current3dFace In ListOfSelected3dFaces
                            If current3dFace.LayerName = l.LayerName Then
                                Dim Acad3dfaceStyle As New pathStyle
                                ' Each 3D face is exported as a styled path rather than a filled
                                ' shape, and it shares pathCount with the other path kinds.
                                Dim facetyleName As String = "" & pathCount
                                pathCount = pathCount + 1
                                Acad3dfaceStyle.styleName = facetyleName
                                Acad3dfaceStyle.color = rgbkmlcolor(current3dFace.LayerName, current3dFace.Color)
                                Acad3dfaceStyle.lineWidth = LineWidth
                                KmlFolder.addPathStyle(Acad3dfaceStyle)
                                Dim faceKml As New Path
                                Dim face As New List(Of Double)
                                ' Face vertices are read as x,y,z triples, so a face whose
                                ' Vertices holds 12 values yields 4 positions, with heights taken
                                ' per corner.
                                For i As Integer = 0 To current3dFace.Vertices.Count - 1 Step 3
                                    face.Add(CDbl(coord.lonwgs(current3dFace.Vertices(i), current3dFace.Vertices(i + 1))))
                                    face.Add(CDbl(coord.latwgs(current3dFace.Vertices(i), current3dFace.Vertices(i + 1))))
                                    face.Add(current3dFace.Vertices(i + 2))
                                Next
                                faceKml.coordinates = face
                                faceKml.tessellate = CStr(TessellateLine)
                                faceKml.styleName = facetyleName
                                faceKml.altitudeMode = AltitudeMode
                                KmlFolder.addPath(faceKml)
                            End If
                        Next
                    End If
                    If CheckBoxExpCircles = True Then
                        Dim mycircles As New myCircle
                        For Each mycircles In ListOfSelectedCircles
                            ' Circles are exported as paths through the x,y,z triples held in
                            ' Vertices, and they use the same path style settings as lines.
                            If mycircles.LayerName = l.LayerName Then
                                Dim AcadCirclesStyle As New pathStyle
                                Dim CirclesStyleName As String = "" & pathCount
                                pathCount = pathCount + 1
                                AcadCirclesStyle.styleName = CirclesStyleName
                                AcadCirclesStyle.color = rgbkmlcolor(mycircles.LayerName, mycircles.Color)
                                AcadCirclesStyle.lineWidth = LineWidth
                                KmlFolder.addPathStyle(AcadCirclesStyle)
                                Dim CirclesKml As New Path
                                Dim circle As New List(Of Double)
                                ' Each triple is converted like a 3D polyline vertex, and the path
                                ' ends at the last stored point. No closing vertex is appended
                                ' here.
                                For i As Integer = 0 To mycircles.Vertices.Count - 1 Step 3
                                    circle.Add(CDbl(coord.lonwgs(mycircles.Vertices(i), mycircles.Vertices(i + 1))))
                                    circle.Add(CDbl(coord.latwgs(mycircles.Vertices(i), mycircles.Vertices(i + 1))))
                                    circle.Add(mycircles.Vertices(i + 2))
                                Next
                                CirclesKml.coordinates = circle
                                CirclesKml.tessellate = CStr(TessellateLine)
                                CirclesKml.styleName = CirclesStyleName
                                CirclesKml.altitudeMode = AltitudeMode
                                KmlFolder.addPath(CirclesKml)
                            End If
                        Next
                    End If
                    ' The folder is added for every visible selected layer, even when no entity on
                    ' it matched an enabled kind, so empty layer folders can appear in the output.
                    KmlDocument.addFolder(KmlFolder)
                End If
            Next
            ' This is the only point where the document is saved. Any exception earlier in the
            ' method leaves nothing written.
            KmlDocument.save()
        End Sub

#End Region

    End Class
End Class
