' Converts the selected drawing entities into a KML document, and also offers a check that every
' selected entity's planar coordinates fall inside fixed numeric X and Y windows. checkEgsa scans
' the selected* lists through the shared IsXegsaNumber and IsYegsaNumber range tests.
' FromAutocadEntitiesToKmlEntities walks the selected layers and builds one folder per visible
' layer. For every ticked entity type it adds a uniquely named style plus a placemark or path
' whose x,y values are turned into latitude and longitude by the lati converter. findMylayerColor
' is a separate lookup from layer name to stored colour text, and the document is saved once,
' after all layer folders are filled.
Partial Public Class bricscad_2025

    Partial Public Class Class_CadCommands
        ''' <summary>
        ''' checkEgsa reads each 3D polyline's Coordinates as a flat array in steps of three (x, y,
        ''' z), and range-tests only x and y.
        ''' </summary>
        Private selected3dPolylines As System.Collections.Generic.List(Of my3dPolyline)

        ''' <summary>
        ''' Texts and multiline texts are tested only at their single x,y position.
        ''' </summary>
        Private selectedTexts As System.Collections.Generic.List(Of myText)

        Private selectedMTexts As System.Collections.Generic.List(Of myMText)

        ''' <summary>
        ''' Points are tested at their x,y only; z is ignored by checkEgsa.
        ''' </summary>
        Private selectedPoints As System.Collections.Generic.List(Of myPoint)

        ''' <summary>
        ''' Both endpoints of each line (x1,y1 and x2,y2) must pass the range tests.
        ''' </summary>
        Private selectedLines As System.Collections.Generic.List(Of myLine)

        ''' <summary>
        ''' Circles are tested only at their x,y pair, not at any vertex on the curve.
        ''' </summary>
        Private selectedCircles As System.Collections.Generic.List(Of myCircle)

        ''' <summary>
        ''' All four corners x1..x4 / y1..y4 of each 3D face must pass.
        ''' </summary>
        Private selected3dFaces As System.Collections.Generic.List(Of my3dFace)

        ''' <summary>
        ''' Lightweight polylines store Coordinates as x,y pairs, so checkEgsa steps through them by
        ''' two.
        ''' </summary>
        Private selectedLwPolylines As System.Collections.Generic.List(Of mylwPoliline)

        ''' <summary>
        ''' Returns True only when every x and y of every entity in the selected* lists lies inside
        ''' the strict windows of IsXegsaNumber and IsYegsaNumber. The first value outside stops the
        ''' scan and returns False at once. Empty lists pass, so with nothing selected the result is
        ''' True. Heights are never tested.
        ''' </summary>
        Public Function checkEgsa() As Boolean
            For Each e As myPoint In selectedPoints
                If Not IsXegsaNumber(e.x) Then checkEgsa = False : Exit Function
                If Not IsYegsaNumber(e.y) Then checkEgsa = False : Exit Function
            Next
            For Each e As myLine In selectedLines
                If Not IsXegsaNumber(e.x1) Then checkEgsa = False : Exit Function
                If Not IsYegsaNumber(e.y1) Then checkEgsa = False : Exit Function
                If Not IsXegsaNumber(e.x2) Then checkEgsa = False : Exit Function
                If Not IsYegsaNumber(e.y2) Then checkEgsa = False : Exit Function
            Next
            For Each e As my3dPolyline In selected3dPolylines
                ' Stepping by 3 lands c on each x, so c+1 is its y; with 6 values (two vertices),
                ' c takes 0 and then 3.
                For c = 0 To UBound(e.Coordinates) Step 3
                    If Not IsXegsaNumber(e.Coordinates(c)) Then checkEgsa = False : Exit Function
                    If Not IsYegsaNumber(e.Coordinates(c + 1)) Then checkEgsa = False : Exit Function
                Next
            Next
            For Each e As mylwPoliline In selectedLwPolylines
                ' Pairs here: for 8 values (four vertices), c takes 0, 2, 4 and 6.
                For c = 0 To UBound(e.Coordinates) Step 2
                    If Not IsXegsaNumber(e.Coordinates(c)) Then checkEgsa = False : Exit Function
                    If Not IsYegsaNumber(e.Coordinates(c + 1)) Then checkEgsa = False : Exit Function
                Next
            Next
            For Each e As myText In selectedTexts
                If Not IsXegsaNumber(e.x) Then checkEgsa = False : Exit Function
                If Not IsYegsaNumber(e.y) Then checkEgsa = False : Exit Function
            Next
            For Each e As myMText In selectedMTexts
                If Not IsXegsaNumber(e.x) Then checkEgsa = False : Exit Function
                If Not IsYegsaNumber(e.y) Then checkEgsa = False : Exit Function
            Next
            For Each e As my3dFace In selected3dFaces
                If Not IsXegsaNumber(e.x1) Then checkEgsa = False : Exit Function
                If Not IsYegsaNumber(e.y1) Then checkEgsa = False : Exit Function
                If Not IsXegsaNumber(e.x2) Then checkEgsa = False : Exit Function
                If Not IsYegsaNumber(e.y2) Then checkEgsa = False : Exit Function
                If Not IsXegsaNumber(e.x3) Then checkEgsa = False : Exit Function
                If Not IsYegsaNumber(e.y3) Then checkEgsa = False : Exit Function
                If Not IsXegsaNumber(e.x4) Then checkEgsa = False : Exit Function
                If Not IsYegsaNumber(e.y4) Then checkEgsa = False : Exit Function
            Next
            For Each e As myCircle In selectedCircles
                If Not IsXegsaNumber(e.x) Then checkEgsa = False : Exit Function
                If Not IsYegsaNumber(e.y) Then checkEgsa = False : Exit Function
            Next
            ' Reached only when no test failed, which includes the case where every list is empty.
            checkEgsa = True
        End Function

        ''' <summary>
        ''' Strict bounds on both ends: 80000 and 1050000 themselves return False, while 80001
        ''' returns True. Shared, so callers need no instance.
        ''' </summary>
        Public Shared Function IsXegsaNumber(Xegsa As Double) As Boolean
            If Xegsa > 80000 And Xegsa < 1050000 Then IsXegsaNumber = True Else IsXegsaNumber = False
        End Function

        ''' <summary>
        ''' Same strict test for Y: 3760000 returns False, 4000000 returns True.
        ''' </summary>
        Public Shared Function IsYegsaNumber(Yegsa As Double) As Boolean
            If Yegsa > 3760000 And Yegsa < 4660000 Then IsYegsaNumber = True Else IsYegsaNumber = False
        End Function

        ''' <summary>
        ''' Linear search of XTempListOfLayers by layer name. The first matching entry's LayerColor
        ''' wins, so later entries with a duplicate name are ignored. The function returns "white"
        ''' when no layer matches or the list is empty.
        ''' </summary>
        Public Function findMylayerColor(layerName As String) As String
            findMylayerColor = "white"
            Dim TempLayer As New mylayer
            For Each TempLayer In XTempListOfLayers
                If TempLayer.LayerName = layerName Then
                    findMylayerColor = TempLayer.LayerColor
                    Exit Function
                End If
            Next
        End Function

        ''' <summary>
        ''' Builds the KML document from the ListOfSelected* entity lists, grouped by the layers in
        ''' ListOfSelectedLayers. Each exported entity gets its own style, so a layer with 50 lines
        ''' produces 50 path styles. TessellateLine, LineWidth and AltitudeMode are copied onto
        ''' every path, and AltitudeMode onto every placemark. KmlTextHeight is used only when
        ''' KeepDwgHeight is False.
        ''' </summary>
        Public Sub FromAutocadEntitiesToKmlEntities(TessellateLine As Integer, LineWidth As Double,
                                                    AltitudeMode As String, KmlIconPath As String,
                                                    IconSize As Double,
                                                    CheckBoxExpPoints As Boolean, CheckBoxExpLines As Boolean,
                                                    CheckBoxExpText As Boolean, CheckBoxExpMText As Boolean,
                                                    CheckBoxExpPolylines As Boolean, CheckBoxExp3dFaces As Boolean,
                                                    CheckBoxExpCircles As Boolean, KeepDwgHeight As Boolean,
                                                    KmlFileSavePath As String, Optional KmlTextHeight As Double = 1)
            ' One converter instance serves every coordinate; each x,y pair is passed separately
            ' to latwgs and to lonwgs.
            Dim lati As New gs2wg.Class1
            ' Style-id counters: c numbers point styles, and i is shared by text and
            ' multiline-text styles. j is shared by all path styles (lines, 3D polylines,
            ' lightweight polylines, 3D faces, circles). None of them resets per layer, so ids
            ' stay distinct across the whole document.
            Dim c As Integer = 1
            Dim j As Integer = 1
            Dim i As Integer = 1
            Dim m_Doc As New Document
            ' The save path is handed to the document through name before any folder is added.
            m_Doc.name(KmlFileSavePath)

            For Each layer1 As mylayer In ListOfSelectedLayers
                ' Layers that are off or frozen get no folder at all. A visible layer with no
                ' matching entities still gets an empty folder.
                If layer1.LayerOn And Not layer1.layerFreeze Then
                    Dim FolderLayer As New folder
                    FolderLayer.setName(layer1.LayerName)

                    If CheckBoxExpPoints Then
                        Dim tempstyleId As String = ""
                        Dim placemarkObject As Placemark
                        Dim tempPoint As New myPoint
                        ' Entities are matched to the folder by LayerName equality; an entity
                        ' whose layer is not a visible selected layer is not exported.
                        For Each tempPoint In ListOfSelectedPoints
                            If tempPoint.LayerName = layer1.LayerName Then
                                Dim placemarrrk As New placemarkStyle
                                ' With c starting at 1, the first point style is "pm11" and the
                                ' second "pm12"; the counter advances per point, across all
                                ' layers.
                                tempstyleId = "pm1" & c.ToString
                                c += 1
                                placemarrrk.styleName = tempstyleId
                                ' The style colour is derived by GetKMLcolor from both the layer
                                ' name and the entity's own colour.
                                placemarrrk.color = GetKMLcolor(tempPoint.LayerName, tempPoint.Color)
                                placemarrrk.iconScale = IconSize
                                placemarrrk.iconPath = KmlIconPath
                                FolderLayer.addPlacemarkStyle(placemarrrk)

                                placemarkObject = New Placemark
                                ' Latitude and longitude come from the same x,y pair, and z is
                                ' copied unchanged from the drawing. The placemark's styleName
                                ' must equal the id given to the style just added.
                                placemarkObject.lat = CDbl(lati.latwgs(tempPoint.x, tempPoint.y))
                                placemarkObject.lng = CDbl(lati.lonwgs(tempPoint.x, tempPoint.y))
                                placemarkObject.z = tempPoint.z
                                placemarkObject.styleName = tempstyleId
                                placemarkObject.altitudeMode = AltitudeMode
                                FolderLayer.addPlacemark(placemarkObject)
                            End If
                        Next
                    End If

                    If CheckBoxExpLines Then
                        Dim tempstyleId As String = ""
                        Dim tempLine As New myLine
                        For Each tempLine In ListOfSelectedLines
                            If tempLine.LayerName = layer1.LayerName Then
                                Dim pathOfLine As Path
                                Dim styleOfLine As New pathStyle
                                ' The first line style is "pathstyle11". Because j is shared, a 3D
                                ' polyline processed next would become "3dpolyline2".
                                tempstyleId = "pathstyle1" & j.ToString
                                j += 1
                                styleOfLine.styleName = tempstyleId
                                styleOfLine.color = GetKMLcolor(tempLine.LayerName, tempLine.Color)
                                styleOfLine.lineWidth = LineWidth
                                FolderLayer.addPathStyle(styleOfLine)
                                pathOfLine = New Path
                                ' Path coordinates are a flat list in longitude, latitude, height
                                ' order per vertex, unlike placemarks, which keep lat and lng in
                                ' separate fields.
                                Dim Points As List(Of Double) = New List(Of Double)()
                                Points.Add(lati.lonwgs(tempLine.x1, tempLine.y1))
                                Points.Add(lati.latwgs(tempLine.x1, tempLine.y1))
                                Points.Add(tempLine.z1)
                                Points.Add(lati.lonwgs(tempLine.x2, tempLine.y2))
                                Points.Add(lati.latwgs(tempLine.x2, tempLine.y2))
                                Points.Add(tempLine.z2)
                                pathOfLine.coordinates = Points
                                pathOfLine.tessellate = TessellateLine
                                pathOfLine.styleName = tempstyleId
                                pathOfLine.altitudeMode = AltitudeMode
                                FolderLayer.addPath(pathOfLine)
                            End If
                        Next
                    End If

                    If CheckBoxExpText Then
                        Dim tempstyleId As String = ""
                        Dim tempText As New myText
                        For Each tempText In ListOfSelectedTexts
                            If tempText.LayerName = layer1.LayerName Then
                                Dim placemarrrk As New placemarkStyle
                                ' i is shared with multiline texts, so a layer with one text and
                                ' one multiline text yields "placemarktext1" and then
                                ' "placemarkMtext2".
                                tempstyleId = "placemarktext" & i
                                i += 1
                                placemarrrk.styleName = tempstyleId
                                placemarrrk.color = GetKMLcolor(tempText.LayerName, tempText.Color)
                                ' Text placemarks use scale 0 and a fixed icon path instead of
                                ' IconSize and KmlIconPath; the text itself travels as the
                                ' placemark name set below.
                                placemarrrk.iconScale = 0
                                placemarrrk.iconPath = "root://icons/palette/2/0.png"
                                ' When KeepDwgHeight is True, the entity's own Height is copied.
                                ' When False, every label gets KmlTextHeight, which is 1 unless
                                ' the caller passes another value.
                                If Not KeepDwgHeight Then placemarrrk.textHeight = KmlTextHeight Else placemarrrk.textHeight = tempText.Height
                                FolderLayer.addPlacemarkStyle(placemarrrk)

                                Dim placemarkObject2 As New Placemark
                                placemarkObject2.lat = CDbl(lati.latwgs(tempText.x, tempText.y))
                                placemarkObject2.lng = CDbl(lati.lonwgs(tempText.x, tempText.y))
                                placemarkObject2.z = tempText.z
                                placemarkObject2.styleName = tempstyleId
                                placemarkObject2.altitudeMode = AltitudeMode
                                placemarkObject2.name = tempText.TextString
                                FolderLayer.addPlacemark(placemarkObject2)
                            End If
                        Next
                    End If

                    If CheckBoxExpMText Then
                        Dim tempstyleId As String = ""
                        Dim tempMText As New myMText
                        For Each tempMText In ListOfSelectedMTexts
                            If tempMText.LayerName = layer1.LayerName Then
                                Dim placemarrrk As New placemarkStyle
                                ' Same handling as plain text; only the id prefix differs, and the
                                ' numbering continues from the shared counter i.
                                tempstyleId = "placemarkMtext" & i
                                i += 1
                                placemarrrk.styleName = tempstyleId
                                placemarrrk.color = GetKMLcolor(tempMText.LayerName, tempMText.Color)
                                placemarrrk.iconScale = 0
                                placemarrrk.iconPath = "root://icons/palette/2/0.png"
                                If Not KeepDwgHeight Then placemarrrk.textHeight = KmlTextHeight Else placemarrrk.textHeight = tempMText.Height
                                FolderLayer.addPlacemarkStyle(placemarrrk)

                                Dim placemarkObject2 As New Placemark
                                placemarkObject2.lat = CDbl(lati.latwgs(tempMText.x, tempMText.y))
                                placemarkObject2.lng = CDbl(lati.lonwgs(tempMText.x, tempMText.y))
                                placemarkObject2.z = tempMText.z
                                placemarkObject2.styleName = tempstyleId
                                placemarkObject2.altitudeMode = AltitudeMode
                                placemarkObject2.name = tempMText.TextString
                                FolderLayer.addPlacemark(placemarkObject2)
                            End If
                        Next
                    End If

                    ' This single option governs both 3D polylines and lightweight polylines.
                    If CheckBoxExpPolylines Then
                        Dim tempstyleId As String = ""
                        Dim temp3dpolyline As New my3dPolyline
                        For Each temp3dpolyline In ListOfSelected3dPolylines
                            If temp3dpolyline.LayerName = layer1.LayerName Then
                                Dim pathOftemp3dpolyline As Path
                                Dim styleOftemp3dpolyline As New pathStyle
                                tempstyleId = "3dpolyline" & j
                                j += 1
                                styleOftemp3dpolyline.styleName = tempstyleId
                                styleOftemp3dpolyline.color = GetKMLcolor(temp3dpolyline.LayerName, temp3dpolyline.Color)
                                styleOftemp3dpolyline.lineWidth = LineWidth
                                FolderLayer.addPathStyle(styleOftemp3dpolyline)
                                pathOftemp3dpolyline = New Path
                                Dim Points2 As List(Of Double) = New List(Of Double)()
                                ' Vertices is flat x,y,z, so nine values give three points and
                                ' nine path values in lon, lat, height order.
                                For p As Integer = 0 To temp3dpolyline.Vertices.Count - 1 Step 3
                                    Points2.Add(lati.lonwgs(temp3dpolyline.Vertices(p), temp3dpolyline.Vertices(p + 1)))
                                    Points2.Add(lati.latwgs(temp3dpolyline.Vertices(p), temp3dpolyline.Vertices(p + 1)))
                                    Points2.Add(temp3dpolyline.Vertices(p + 2))
                                Next
                                pathOftemp3dpolyline.coordinates = Points2
                                pathOftemp3dpolyline.tessellate = TessellateLine
                                pathOftemp3dpolyline.styleName = tempstyleId
                                pathOftemp3dpolyline.altitudeMode = AltitudeMode
                                FolderLayer.addPath(pathOftemp3dpolyline)
                            End If
                        Next

                        Dim templwPoliline As New mylwPoliline
                        For Each templwPoliline In ListOfSelectedLwPolylines
                            If templwPoliline.LayerName = layer1.LayerName Then
                                Dim pathOftemplwPoliline As Path
                                Dim styleOftemplwPoliline As New pathStyle
                                tempstyleId = "lwpolyline" & j
                                j += 1
                                styleOftemplwPoliline.styleName = tempstyleId
                                styleOftemplwPoliline.color = GetKMLcolor(templwPoliline.LayerName, templwPoliline.Color)
                                styleOftemplwPoliline.lineWidth = LineWidth
                                FolderLayer.addPathStyle(styleOftemplwPoliline)
                                pathOftemplwPoliline = New Path
                                Dim Points3 As List(Of Double) = New List(Of Double)()
                                ' Lightweight vertices are x,y pairs, and every point takes the
                                ' polyline's single Elevation as its height.
                                For p As Integer = 0 To templwPoliline.Vertices.Count - 1 Step 2
                                    Points3.Add(lati.lonwgs(templwPoliline.Vertices(p), templwPoliline.Vertices(p + 1)))
                                    Points3.Add(lati.latwgs(templwPoliline.Vertices(p), templwPoliline.Vertices(p + 1)))
                                    Points3.Add(templwPoliline.Elevation)
                                Next
                                ' Closed polylines repeat the first vertex at the end, so the path
                                ' returns to its start. For example, a closed square of 4 vertices
                                ' (8 values) yields 5 points, which is 15 path values.
                                If templwPoliline.Closed Then
                                    Points3.Add(lati.lonwgs(templwPoliline.Vertices(0), templwPoliline.Vertices(1)))
                                    Points3.Add(lati.latwgs(templwPoliline.Vertices(0), templwPoliline.Vertices(1)))
                                    Points3.Add(templwPoliline.Elevation)
                                End If
                                pathOftemplwPoliline.coordinates = Points3
                                pathOftemplwPoliline.tessellate = TessellateLine
                                pathOftemplwPoliline.styleName = tempstyleId
                                pathOftemplwPoliline.altitudeMode = AltitudeMode
                                FolderLayer.addPath(pathOftemplwPoliline)
                            End If
                        Next
                    End If

                    ' 3D faces are written as paths through their Vertices triples, with a path
                    ' style, not as filled shapes.
                    If CheckBoxExp3dFaces Then
                        Dim tempstyleId As String = ""
                        Dim temp3dface As New my3dFace
                        For Each temp3dface In ListOfSelected3dFaces
                            If temp3dface.LayerName = layer1.LayerName Then
                                Dim pathOftemp3dface As Path
                                Dim styleOftemp3dpolyline As New pathStyle
                                tempstyleId = "3dface" & j
                                j += 1
                                styleOftemp3dpolyline.styleName = tempstyleId
                                styleOftemp3dpolyline.color = GetKMLcolor(temp3dface.LayerName, temp3dface.Color)
                                styleOftemp3dpolyline.lineWidth = LineWidth
                                FolderLayer.addPathStyle(styleOftemp3dpolyline)
                                pathOftemp3dface = New Path
                                Dim Points2 As List(Of Double) = New List(Of Double)()
                                For p As Integer = 0 To temp3dface.Vertices.Count - 1 Step 3
                                    Points2.Add(lati.lonwgs(temp3dface.Vertices(p), temp3dface.Vertices(p + 1)))
                                    Points2.Add(lati.latwgs(temp3dface.Vertices(p), temp3dface.Vertices(p + 1)))
                                    Points2.Add(temp3dface.Vertices(p + 2))
                                Next
                                pathOftemp3dface.coordinates = Points2
                                pathOftemp3dface.tessellate = TessellateLine
                                pathOftemp3dface.styleName = tempstyleId
                                pathOftemp3dface.altitudeMode = AltitudeMode
                                FolderLayer.addPath(pathOftemp3dface)
                            End If
                        Next
                    End If

                    ' Circles are exported as paths through their stored Vertices triples, so the
                    ' smoothness of the curve depends on how many vertices were stored.
                    If CheckBoxExpCircles Then
                        Dim temp3dpolyline As New myCircle
                        For Each temp3dpolyline In ListOfSelectedCircles
                            If temp3dpolyline.LayerName = layer1.LayerName Then
                                Dim tempstyleId As String
                                Dim styleOftemp3dpolyline As New pathStyle
                                tempstyleId = "circle" & j
                                j += 1
                                styleOftemp3dpolyline.styleName = tempstyleId
                                styleOftemp3dpolyline.color = GetKMLcolor(temp3dpolyline.LayerName, temp3dpolyline.Color)
                                styleOftemp3dpolyline.lineWidth = LineWidth
                                FolderLayer.addPathStyle(styleOftemp3dpolyline)
                                Dim pathOftemp3dpolyline As New Path
                                Dim Points2 As List(Of Double) = New List(Of Double)()
                                For p As Integer = 0 To temp3dpolyline.Vertices.Count - 1 Step 3
                                    Points2.Add(lati.lonwgs(temp3dpolyline.Vertices(p), temp3dpolyline.Vertices(p + 1)))
                                    Points2.Add(lati.latwgs(temp3dpolyline.Vertices(p), temp3dpolyline.Vertices(p + 1)))
                                    Points2.Add(temp3dpolyline.Vertices(p + 2))
                                Next
                                pathOftemp3dpolyline.coordinates = Points2
                                pathOftemp3dpolyline.tessellate = TessellateLine
                                pathOftemp3dpolyline.styleName = tempstyleId
                                pathOftemp3dpolyline.altitudeMode = AltitudeMode
                                FolderLayer.addPath(pathOftemp3dpolyline)
                            End If
                        Next
                    End If

                    ' The folder is added only after every enabled entity type for this layer has
                    ' been appended to it.
                    m_Doc.addFolder(FolderLayer)
                End If
            Next
            ' save runs once, after every visible layer's folder has been added.
            m_Doc.save()
        End Sub

    End Class

End Class
