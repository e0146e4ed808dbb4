REM imports for KML export
Imports gs2wg

Partial Public Class zwcad2025_x64

#Region "CadCommands"
    Partial Public Class Class_CadCommands_Zwcad

        ''''ΛΙΣΤΕΣ ΤΩΝ ΕΠΙΛΕΓΜΕΝΩΝ ΑΝΤΙΚΕΙΜΕΝΩΝ ΑΠΟ ΤΟ ΔΙΑΓΡΑΜΜΑ ΠΟΥ ΔΙΑΤΗΡΟΥΜΕ ΣΤΟ ΠΡΟΣΚΗΝΙΟ

        'χρησιμοποιούνται για να αποθηκεύσουν το πλήθος τχν επιλεγμένων αντικειμένων που δίνει ο χρήστης
        Private selected3dPolylines As List(Of Class_CadCommands_Zwcad.my3dPolyline)
        ''' <summary>
        ''' Holds the lightweight polylines that checkEgsa tests. checkEgsa reads each Coordinates
        ''' array here as flat x, y pairs with no z. The 3D polyline list above is read as x, y, z
        ''' triples instead.
        ''' </summary>
        Private selectedLwPolylines As List(Of Class_CadCommands_Zwcad.mylwPoliline)
        Private selectedTexts As List(Of Class_CadCommands_Zwcad.myText)
        Private selectedMTexts As List(Of Class_CadCommands_Zwcad.myMText)
        ''' <summary>
        ''' checkEgsa tests points, lines, texts, multiline texts, circles and 3D faces through
        ''' their x and y fields only, so no z value in these lists affects the result.
        ''' </summary>
        Private selectedPoints As List(Of Class_CadCommands_Zwcad.myPoint)
        Private selectedLines As List(Of Class_CadCommands_Zwcad.myLine)
        Private selectedCircles As List(Of Class_CadCommands_Zwcad.myCircle)
        Private selected3dFaces As List(Of Class_CadCommands_Zwcad.my3dFace)

        ''' <summary>
        ''' The function controls if x and y coordinates are at Greek Grid Format
        ''' </summary>
        ''' <returns>True if the coordinate variables are on Greek Grid format else returns False </returns>
        ''' <remarks></remarks>
        Public Function checkEgsa() As Boolean

            ' Each list is scanned in turn, and the first coordinate that fails its range test
            ' ends the whole check with False, so later lists are not read. Every list must be set
            ' before the call, since For Each over a list that is Nothing throws. Empty lists
            ' pass, so a selection with no entities at all returns True.
            For Each point As [myPoint] In Me.selectedPoints
                If IsXegsaNumber(point.x) = False Then
                    Return False
                ElseIf IsYegsaNumber(point.y) = False Then
                    Return False
                End If
            Next

            ' Both end points of a line are tested: x with IsXegsaNumber and y with IsYegsaNumber,
            ' in the order start x, start y, end x, end y.
            For Each line As [myLine] In Me.selectedLines
                If IsXegsaNumber(line.x1) = False Then
                    Return False
                ElseIf IsYegsaNumber(line.y1) = False Then
                    Return False
                ElseIf IsXegsaNumber(line.x2) = False Then
                    Return False
                ElseIf IsYegsaNumber(line.y2) = False Then
                    Return False
                End If
            Next

            For Each p3d As [my3dPolyline] In Me.selected3dPolylines
                ' Coordinates is read as x, y, z triples, so i takes the values 0, 3, 6 and so on.
                ' x is at i and y at i + 1, while the z at i + 2 is skipped. Example: an array of
                ' 6 values holds two vertices, tested at indices 0, 1 and 3, 4.
                For i = 0 To UBound(p3d.Coordinates) Step 3
                    If IsXegsaNumber(p3d.Coordinates(i)) = False Then
                        Return False
                    ElseIf IsYegsaNumber(p3d.Coordinates(i + 1)) = False Then
                        Return False
                    End If
                Next
            Next

            For Each polyline As mylwPoliline In Me.selectedLwPolylines
                ' Lightweight polyline coordinates come in x, y pairs, so the step is 2. Example:
                ' an array of 8 values gives i = 0, 2, 4, 6, which tests four vertices.
                For i = 0 To UBound(polyline.Coordinates) Step 2
                    If IsXegsaNumber(polyline.Coordinates(i)) = False Then
                        Return False
                    ElseIf IsYegsaNumber(polyline.Coordinates(i + 1)) = False Then
                        Return False
                    End If
                Next
            Next

            ' Texts and multiline texts are tested only at the x and y of their position.
            For Each text As myText In selectedTexts
                If IsXegsaNumber(text.x) = False Then
                    Return False
                ElseIf IsYegsaNumber(text.y) = False Then
                    Return False
                End If
            Next

            For Each mtext As myMText In selectedMTexts
                If IsXegsaNumber(mtext.x) = False Then
                    Return False
                ElseIf IsYegsaNumber(mtext.y) = False Then
                    Return False
                End If
            Next

            ' All four corners of a 3D face are tested, each x before its y.
            For Each face3d As my3dFace In selected3dFaces
                If IsXegsaNumber(face3d.x1) = False Then
                    Return False
                ElseIf IsYegsaNumber(face3d.y1) = False Then
                    Return False
                ElseIf IsXegsaNumber(face3d.x2) = False Then
                    Return False
                ElseIf IsYegsaNumber(face3d.y2) = False Then
                    Return False
                ElseIf IsXegsaNumber(face3d.x3) = False Then
                    Return False
                ElseIf IsYegsaNumber(face3d.y3) = False Then
                    Return False
                ElseIf IsXegsaNumber(face3d.x4) = False Then
                    Return False
                ElseIf IsYegsaNumber(face3d.y4) = False Then
                    Return False
                End If
            Next

            ' Only the centre of a circle is tested, so a circle whose centre is in range passes
            ' whatever its radius.
            For Each circle As [myCircle] In selectedCircles
                If IsXegsaNumber(circle.x) = False Then
                    Return False
                ElseIf IsYegsaNumber(circle.y) = False Then
                    Return False
                End If
            Next

            ' Reached only when every coordinate in every list passed both range tests, which
            ' includes the case where all lists are empty.
            Return True


        End Function


        ''' <summary>
        ''' The function checks if the value of the variable is on Greek Grid X format, the general x range is 
        ''' between 300000 and 720000 but there could be x values up to 1050000, so in this case
        ''' the function checks if the value is between 80000 and 1050000.
        ''' </summary>
        ''' <param name="Xegsa"></param>
        ''' <returns>True if reletives are ok else returns False</returns>
        ''' <remarks></remarks>
        Public Shared Function IsXegsaNumber(Xegsa As Double) As Boolean

            ' Both bounds are strict, so the limits themselves fail. Example: 80000 returns False,
            ' 80000.5 returns True, 1049999.9 returns True and 1050000 returns False. The method
            ' is Shared, so it can be called without an instance, as checkEgsa does for each x
            ' value.
            If Xegsa > 80000 And Xegsa < 1050000 Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' The function checks if the value of the variable is on Greek Grid Y format, the general y range is 
        ''' between 3800000 and 4600000 but there could be y values up to 4660000, so in this case
        ''' the function checks if the value is between 3760000 and 4660000.
        ''' </summary>
        ''' <param name="Yegsa"></param>
        ''' <returns>True if reletives are ok else returns False</returns>
        ''' <remarks></remarks>
        Public Shared Function IsYegsaNumber(Yegsa As Double) As Boolean

            ' The bounds are strict here too. Example: 3760000 and 4660000 both return False,
            ' while 3760000.1 and 4659999 return True.
            If Yegsa > 3760000 And Yegsa < 4660000 Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Looks up a layer by name in XTempListOfLayers and returns its LayerColor as a string.
        ''' </summary>
        Public Function findMylayerColor(layerName As String) As String
            Dim layColor As String
            ' This default is returned when no layer matches or the list is empty, so the caller
            ' always gets a colour name back.
            layColor = "WhiteSmoke"

            Dim tmpLay As New Class_CadCommands_Zwcad.mylayer
            ' The first layer with a matching name wins, and Exit For stops the search, so a later
            ' layer with the same name is never used. The instance created just above is replaced
            ' by the loop variable on the first pass.
            For Each tmpLay In XTempListOfLayers
                If tmpLay.LayerName = layerName Then
                    layColor = tmpLay.LayerColor
                    Exit For
                End If
            Next

            Return layColor
        End Function

        ''' <summary>
        ''' Builds one KML document from the selected entities and saves it to KmlFileSavePath.
        ''' Layers drive the outer loop: each visible layer becomes one folder. Inside it, each
        ''' enabled kind is added in a fixed order: points, lines, texts, multiline texts, 3D
        ''' polylines, lightweight polylines, 3D faces, circles. Each entity gets its own style,
        ''' added to the folder before the placemark or path that names it. Positions go through
        ''' latwgs and lonwgs of one gs2wg.Class1 instance, while heights are copied unchanged.
        ''' </summary>
        Public Sub FromAutocadEntitiesToKmlEntities(TessellateLine As Integer, LineWidth As Double, AltitudeMode As String, KmlIconPath As String, IconSize As Double, CheckBoxExpPoints As Boolean, _
            CheckBoxExpLines As Boolean, CheckBoxExpText As Boolean, CheckBoxExpMText As Boolean, CheckBoxExpPolylines As Boolean, CheckBoxExp3dFaces As Boolean, _
            CheckBoxExpCircles As Boolean, KeepDwgHeight As Boolean, KmlFileSavePath As String, Optional ByVal KmlTextHeight As Double = 1.0)

            ' Nothing is built or written when eWVHxdvdya(84) returns True.
            If eWVHxdvdya(84) Then Exit Sub

            ' One converter instance serves every entity in every layer, and each x, y pair is
            ' passed to both latwgs and lonwgs.
            Dim myGreekGrid As New gs2wg.Class1

            'counters for a unique pointStyles id
            Dim TextStyleId As Integer = 1
            ' Both counters live for the whole export and are not reset per layer, so IDs keep
            ' rising across folders. Example: a layer with two points followed by a layer with one
            ' text gives IDs ending in 1, 2 and 3.
            Dim PolylineStyleID As Integer = 1

            Dim myKmlDoc As New Document
            ' The document takes the full save path as its name before any folder is added.
            myKmlDoc.name(KmlFileSavePath)

            'creation of folders based on the layer names
            For Each tmpLayer As Class_CadCommands_Zwcad.mylayer In ListOfSelectedLayers
                ' A layer is exported only when it is on and not frozen. Such a layer gets a
                ' folder even if no selected entity matches it or every checkbox is off.
                If tmpLayer.LayerOn = True And tmpLayer.layerFreeze = False Then
                    Dim myKmlFolder As New folder
                    myKmlFolder.setName(tmpLayer.LayerName)
                    'Create the points
                    If CheckBoxExpPoints = True Then
                        Dim myPoint As New myPoint
                        For Each myPoint In ListOfSelectedPoints
                            ' Entities are matched to a folder by LayerName only, so each selected
                            ' point is compared once per visible layer and lands in the folder of
                            ' its own layer. A point whose layer is off, frozen or absent from
                            ' ListOfSelectedLayers is not exported.
                            If myPoint.LayerName = tmpLayer.LayerName Then
                                Dim myKmlPointStyleID As String = ""
                                Dim tmpKmlPointType As New placemarkStyle
                                ' Every entity gets its own style even when colours repeat, so
                                ' there is one style per exported entity. Points number their
                                ' styles with the same counter as texts, separate from the path
                                ' counter.
                                myKmlPointStyleID = Riza.ToString & TextStyleId.ToString
                                TextStyleId = TextStyleId + 1
                                tmpKmlPointType.styleName = myKmlPointStyleID
                                ' The style colour comes from rgbKMLcolor, which is given both the
                                ' layer name and the entity's own colour.
                                tmpKmlPointType.color = rgbKMLcolor(myPoint.LayerName, myPoint.Color)
                                tmpKmlPointType.iconScale = IconSize
                                tmpKmlPointType.iconPath = KmlIconPath
                                myKmlFolder.addPlacemarkStyle(tmpKmlPointType)
                                Dim tmpkmlPoint As New Placemark
                                ' A placemark keeps latitude and longitude in separate fields,
                                ' both computed from the same x, y pair. Its z is the drawing
                                ' height as is, and AltitudeMode tells the viewer how to read it.
                                tmpkmlPoint.lat = myGreekGrid.latwgs(myPoint.x, myPoint.y)
                                tmpkmlPoint.lng = myGreekGrid.lonwgs(myPoint.x, myPoint.y)
                                tmpkmlPoint.z = myPoint.z
                                tmpkmlPoint.styleName = myKmlPointStyleID
                                tmpkmlPoint.altitudeMode = AltitudeMode
                                myKmlFolder.addPlacemark(tmpkmlPoint)
                            End If
                        Next
                    End If

                    If CheckBoxExpLines = True Then
                        Dim tmpline As New myLine
                        For Each tmpline In ListOfSelectedLines
                            If tmpline.LayerName = tmpLayer.LayerName Then

                                Dim lineStyleID As String
                                Dim LineAppearence As New pathStyle
                                ' Example: with PolylineStyleID at 4 this gives Riza followed by
                                ' "Path4", and the counter moves to 5 for the next path style of
                                ' any kind.
                                lineStyleID = Riza.ToString & "Path" & PolylineStyleID.ToString
                                PolylineStyleID = PolylineStyleID + 1
                                LineAppearence.styleName = lineStyleID
                                LineAppearence.color = rgbKMLcolor(tmpline.LayerName, tmpline.Color)
                                LineAppearence.lineWidth = LineWidth
                                myKmlFolder.addPathStyle(LineAppearence)

                                Dim tmpPath As New Path
                                ' A path takes a flat list of longitude, latitude, height triples,
                                ' longitude first, which is the reverse of the lat-then-lng order
                                ' set on placemarks. A line yields six values: start longitude,
                                ' latitude and z1, then end longitude, latitude and z2.
                                Dim pathCoordinates As New List(Of Double)
                                pathCoordinates.Add(myGreekGrid.lonwgs(tmpline.x1, tmpline.y1))
                                pathCoordinates.Add(myGreekGrid.latwgs(tmpline.x1, tmpline.y1))
                                pathCoordinates.Add(tmpline.z1)
                                pathCoordinates.Add(myGreekGrid.lonwgs(tmpline.x2, tmpline.y2))
                                pathCoordinates.Add(myGreekGrid.latwgs(tmpline.x2, tmpline.y2))
                                pathCoordinates.Add(tmpline.z2)
                                tmpPath.coordinates = pathCoordinates
                                ' TessellateLine, LineWidth and AltitudeMode are passed through
                                ' unchanged from the caller, and every path in the export uses the
                                ' same three values.
                                tmpPath.tessellate = TessellateLine
                                tmpPath.styleName = lineStyleID
                                tmpPath.altitudeMode = AltitudeMode
                                myKmlFolder.addPath(tmpPath)
                            End If
                        Next
                    End If

                    If CheckBoxExpText = True Then
                        Dim tmpZText As New myText
                        For Each tmpZText In ListOfSelectedTexts
                            If tmpZText.LayerName = tmpLayer.LayerName Then
                                Dim myKmlTextStyleID As String
                                Dim tmpKmlTextType As New placemarkStyle
                                ' Texts share TextStyleId with points. Example: a text exported
                                ' after two points gets Riza followed by "3".
                                myKmlTextStyleID = Riza.ToString & TextStyleId
                                TextStyleId = TextStyleId + 1
                                tmpKmlTextType.styleName = myKmlTextStyleID
                                tmpKmlTextType.color = rgbKMLcolor(tmpZText.LayerName, tmpZText.Color)
                                ' Scale 0 hides the icon so that only the label shows. The icon
                                ' path is still set, built from Riza plus a fixed relative file
                                ' name.
                                tmpKmlTextType.iconScale = 0
                                tmpKmlTextType.iconPath = Riza + "kmlUtils/PointPicPath.png"
                                ' With KeepDwgHeight, each label uses the drawing's text height.
                                ' Otherwise every label takes KmlTextHeight, which is 1.0 when the
                                ' caller omits it.
                                If KeepDwgHeight = True Then
                                    tmpKmlTextType.textHeight = tmpZText.Height
                                Else
                                    tmpKmlTextType.textHeight = KmlTextHeight
                                End If
                                myKmlFolder.addPlacemarkStyle(tmpKmlTextType)
                                Dim tmpkmlPoint As New Placemark
                                tmpkmlPoint.lat = myGreekGrid.latwgs(tmpZText.x, tmpZText.y)
                                tmpkmlPoint.lng = myGreekGrid.lonwgs(tmpZText.x, tmpZText.y)
                                tmpkmlPoint.z = tmpZText.z
                                tmpkmlPoint.styleName = myKmlTextStyleID
                                tmpkmlPoint.altitudeMode = AltitudeMode
                                ' The text string becomes the placemark name, which is what
                                ' carries the label on screen.
                                tmpkmlPoint.name = tmpZText.TextString
                                myKmlFolder.addPlacemark(tmpkmlPoint)
                            End If
                        Next
                    End If

                    ' Multiline texts follow the same steps as single-line texts, drawing from
                    ' ListOfSelectedMTexts and advancing the same style counter.
                    If CheckBoxExpMText = True Then
                        Dim tmpZText As New myMText
                        For Each tmpZText In ListOfSelectedMTexts
                            If tmpZText.LayerName = tmpLayer.LayerName Then
                                Dim myKmlTextStyleID As String
                                Dim tmpKmlTextType As New placemarkStyle
                                myKmlTextStyleID = Riza.ToString & TextStyleId
                                TextStyleId = TextStyleId + 1
                                tmpKmlTextType.styleName = myKmlTextStyleID
                                tmpKmlTextType.color = rgbKMLcolor(tmpZText.LayerName, tmpZText.Color)
                                tmpKmlTextType.iconScale = 0
                                tmpKmlTextType.iconPath = Riza + "kmlUtils/PointPicPath.png"
                                If KeepDwgHeight = True Then
                                    tmpKmlTextType.textHeight = tmpZText.Height
                                Else
                                    tmpKmlTextType.textHeight = KmlTextHeight
                                End If
                                myKmlFolder.addPlacemarkStyle(tmpKmlTextType)
                                Dim tmpkmlPoint As New Placemark
                                tmpkmlPoint.lat = myGreekGrid.latwgs(tmpZText.x, tmpZText.y)
                                tmpkmlPoint.lng = myGreekGrid.lonwgs(tmpZText.x, tmpZText.y)
                                tmpkmlPoint.z = tmpZText.z
                                tmpkmlPoint.styleName = myKmlTextStyleID
                                tmpkmlPoint.altitudeMode = AltitudeMode
                                ' The label is the whole TextString of the multiline text, copied
                                ' unchanged.
                                tmpkmlPoint.name = tmpZText.TextString
                                myKmlFolder.addPlacemark(tmpkmlPoint)
                            End If
                        Next
                    End If

                    ' One checkbox controls both 3D polylines and lightweight polylines. Within
                    ' each layer, the 3D ones are written first.
                    If CheckBoxExpPolylines = True Then
                        Dim tmp3dPoly As New my3dPolyline
                        For Each tmp3dPoly In ListOfSelected3dPolylines
                            If tmp3dPoly.LayerName = tmpLayer.LayerName Then

                                Dim lineStyleID As String
                                Dim LineAppearence As New pathStyle
                                ' Lines, polylines, 3D faces and circles all advance
                                ' PolylineStyleID, so their path styles never repeat an ID among
                                ' themselves, across layers or entity kinds; "Path" before the
                                ' number keeps them apart from the point and text style IDs.
                                lineStyleID = Riza.ToString & "Path" & PolylineStyleID
                                PolylineStyleID = PolylineStyleID + 1
                                LineAppearence.styleName = lineStyleID
                                LineAppearence.color = rgbKMLcolor(tmp3dPoly.LayerName, tmp3dPoly.Color)
                                LineAppearence.lineWidth = LineWidth
                                myKmlFolder.addPathStyle(LineAppearence)

                                Dim tmpPath As New Path
                                Dim pathCoordinates As New List(Of Double)
                                Dim i As Integer
                                ' Vertices holds x, y, z triples, so each step of 3 yields one
                                ' path vertex whose height is that vertex's own z. Example: 9
                                ' values give i = 0, 3, 6 and nine output values. Nothing is
                                ' appended after the loop, so the path ends at the last stored
                                ' vertex.
                                For i = 0 To tmp3dPoly.Vertices.Count - 1 Step 3
                                    pathCoordinates.Add(myGreekGrid.lonwgs(tmp3dPoly.Vertices(i), tmp3dPoly.Vertices(i + 1)))
                                    pathCoordinates.Add(myGreekGrid.latwgs(tmp3dPoly.Vertices(i), tmp3dPoly.Vertices(i + 1)))
                                    pathCoordinates.Add(tmp3dPoly.Vertices(i + 2))
                                Next i
                                tmpPath.coordinates = pathCoordinates
                                tmpPath.tessellate = TessellateLine
                                tmpPath.styleName = lineStyleID
                                tmpPath.altitudeMode = AltitudeMode
                                myKmlFolder.addPath(tmpPath)
                            End If
                        Next

                        Dim tmpLwPoly As New mylwPoliline
                        For Each tmpLwPoly In ListOfSelectedLwPolylines
                            If tmpLwPoly.LayerName = tmpLayer.LayerName Then

                                Dim lineStyleID As String
                                Dim LineAppearence As New pathStyle
                                lineStyleID = Riza.ToString & "Path" & PolylineStyleID
                                PolylineStyleID = PolylineStyleID + 1
                                LineAppearence.styleName = lineStyleID
                                LineAppearence.color = rgbKMLcolor(tmpLwPoly.LayerName, tmpLwPoly.Color)
                                LineAppearence.lineWidth = LineWidth
                                myKmlFolder.addPathStyle(LineAppearence)

                                Dim tmpPath As New Path
                                Dim pathCoordinates As New List(Of Double)
                                Dim i As Integer
                                ' Lightweight vertices are x, y pairs with no height of their own,
                                ' so every output vertex takes the polyline's single Elevation.
                                ' Example: 6 values give i = 0, 2, 4, which is three vertices and
                                ' nine output values.
                                For i = 0 To tmpLwPoly.Vertices.Count - 1 Step 2
                                    pathCoordinates.Add(myGreekGrid.lonwgs(tmpLwPoly.Vertices(i), tmpLwPoly.Vertices(i + 1)))
                                    pathCoordinates.Add(myGreekGrid.latwgs(tmpLwPoly.Vertices(i), tmpLwPoly.Vertices(i + 1)))
                                    pathCoordinates.Add(tmpLwPoly.Elevation)
                                Next i
                                ' For a closed polyline, the first vertex is appended again so the
                                ' path returns to its start. Example: a closed polyline with 3
                                ' vertices gives 4 triples, or 12 values. An open polyline ends at
                                ' its last vertex.
                                If tmpLwPoly.Closed = True Then
                                    pathCoordinates.Add(myGreekGrid.lonwgs(tmpLwPoly.Vertices(0), tmpLwPoly.Vertices(1)))
                                    pathCoordinates.Add(myGreekGrid.latwgs(tmpLwPoly.Vertices(0), tmpLwPoly.Vertices(1)))
                                    pathCoordinates.Add(tmpLwPoly.Elevation)
                                End If
                                tmpPath.coordinates = pathCoordinates
                                tmpPath.tessellate = TessellateLine
                                tmpPath.styleName = lineStyleID
                                tmpPath.altitudeMode = AltitudeMode
                                myKmlFolder.addPath(tmpPath)
                            End If
                        Next
                    End If

                    If CheckBoxExp3dFaces = True Then
                        Dim tmp3dFace As New my3dFace
                        For Each tmp3dFace In ListOfSelected3dFaces
                            If tmp3dFace.LayerName = tmpLayer.LayerName Then

                                Dim lineStyleID As String
                                Dim LineAppearence As New pathStyle
                                lineStyleID = Riza.ToString & "Path" & PolylineStyleID
                                PolylineStyleID = PolylineStyleID + 1
                                LineAppearence.styleName = lineStyleID
                                LineAppearence.color = rgbKMLcolor(tmp3dFace.LayerName, tmp3dFace.Color)
                                LineAppearence.lineWidth = LineWidth
                                myKmlFolder.addPathStyle(LineAppearence)

                                Dim tmpPath As New Path
                                Dim pathCoordinates As New List(Of Double)
                                Dim i As Integer
                                ' The face's Vertices list is read as x, y, z triples in stored
                                ' order and written as one path, with no repeat of the first
                                ' corner after the loop.
                                For i = 0 To tmp3dFace.Vertices.Count - 1 Step 3
                                    pathCoordinates.Add(myGreekGrid.lonwgs(tmp3dFace.Vertices(i), tmp3dFace.Vertices(i + 1)))
                                    pathCoordinates.Add(myGreekGrid.latwgs(tmp3dFace.Vertices(i), tmp3dFace.Vertices(i + 1)))
                                    pathCoordinates.Add(tmp3dFace.Vertices(i + 2))
                                Next i
                                tmpPath.coordinates = pathCoordinates
                                tmpPath.tessellate = TessellateLine
                                tmpPath.styleName = lineStyleID
                                tmpPath.altitudeMode = AltitudeMode
                                myKmlFolder.addPath(tmpPath)
                            End If
                        Next
                    End If

                    If CheckBoxExpCircles = True Then
                        Dim tmpCircle As New myCircle
                        For Each tmpCircle In ListOfSelectedCircles
                            If tmpCircle.LayerName = tmpLayer.LayerName Then

                                Dim lineStyleID As String
                                Dim LineAppearence As New pathStyle
                                lineStyleID = Riza.ToString & "Path" & PolylineStyleID
                                PolylineStyleID = PolylineStyleID + 1
                                LineAppearence.styleName = lineStyleID
                                LineAppearence.color = rgbKMLcolor(tmpCircle.LayerName, tmpCircle.Color)
                                LineAppearence.lineWidth = LineWidth
                                myKmlFolder.addPathStyle(LineAppearence)

                                Dim tmpPath As New Path
                                Dim pathCoordinates As New List(Of Double)
                                Dim i As Integer
                                ' A circle is written as a path through whatever points its
                                ' Vertices list holds, read as x, y, z triples, so how round it
                                ' looks depends on how many points that list contains.
                                For i = 0 To tmpCircle.Vertices.Count - 1 Step 3
                                    pathCoordinates.Add(myGreekGrid.lonwgs(tmpCircle.Vertices(i), tmpCircle.Vertices(i + 1)))
                                    pathCoordinates.Add(myGreekGrid.latwgs(tmpCircle.Vertices(i), tmpCircle.Vertices(i + 1)))
                                    pathCoordinates.Add(tmpCircle.Vertices(i + 2))
                                Next i
                                tmpPath.coordinates = pathCoordinates
                                tmpPath.tessellate = TessellateLine
                                tmpPath.styleName = lineStyleID
                                tmpPath.altitudeMode = AltitudeMode
                                myKmlFolder.addPath(tmpPath)
                            End If
                        Next
                    End If

                    ' The folder is added only after every entity kind for its layer has been
                    ' processed. Folders appear in the document in the order of
                    ' ListOfSelectedLayers.
                    myKmlDoc.addFolder(myKmlFolder)
                End If
            Next

            ' Saving happens once, after every visible layer has its folder.
            myKmlDoc.save()

        End Sub

    End Class
#End Region 'zwCadCommands

End Class
