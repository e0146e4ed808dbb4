' Exports the selected drawing entities into a KML document grouped by layer, and checks whether
' stored coordinates fall inside fixed X and Y ranges. checkEgsa walks each stored entity list and
' passes its x,y values to IsXegsaNumber and IsYegsaNumber. FromAutocadEntitiesToKmlEntities walks
' the selected layers and builds one folder for each layer that is on and not frozen. For each
' enabled entity kind it adds a numbered style plus a placemark or path, with x,y turned into
' longitude and latitude by one gs2wg.Class1 instance. The style counters run across the whole
' export, and the document is saved once at the end.
Imports System.IO
Imports gs2wg
Imports System.Math

Partial Public Class GstarCAD2026_x64_250625

    Partial Public Class Class_CadCommands_GstarCAD


#Region "MEMBER VARIABLES"
#Region "DATA TABLE VARIABLES"
    ' MEMBER VARIABLES FOR DT
#End Region
#Region "CHECKS AND DEP"
    ''' <summary>
    ''' Returns False as soon as any single x or y value fails its range test, and True only when
    ''' every value passes. Empty lists pass, so a drawing with nothing stored returns True. Only
    ''' planar x,y values are tested and z is ignored throughout.
    ''' </summary>
    Public Function checkEgsa() As Boolean
        For Each i_myPoint As myPoint In myListOfPoints
            If IsXegsaNumber(i_myPoint.x) = False Then Return False
            If IsYegsaNumber(i_myPoint.y) = False Then Return False
        Next
        For Each i_myLine As myLine In myListOfLines
            If IsXegsaNumber(i_myLine.x1) = False Then Return False
            If IsYegsaNumber(i_myLine.y1) = False Then Return False
            If IsXegsaNumber(i_myLine.x2) = False Then Return False
            If IsYegsaNumber(i_myLine.y2) = False Then Return False
        Next
        ' Coordinates is read as flat x,y,z triples, so stepping by 3 lands v on each x and v + 1
        ' on its y. For example, two vertices give indices 0 to 5, and the loop tests (0,1) and
        ' (3,4).
        For Each i_my3dPolyline As my3dPolyline In myListOf3dPolylines
            For v = 0 To UBound(i_my3dPolyline.Coordinates) Step 3
                If IsXegsaNumber(i_my3dPolyline.Coordinates(v)) = False Then Return False
                If IsYegsaNumber(i_my3dPolyline.Coordinates(v + 1)) = False Then Return False
            Next
        Next
        ' Lightweight polyline coordinates are flat x,y pairs with no z, hence the step of 2.
        ' Three vertices give indices 0 to 5, and the loop tests (0,1), (2,3) and (4,5).
        For Each i_mylwPoliline As mylwPoliline In myListOfLwPolylines
            For v = 0 To UBound(i_mylwPoliline.Coordinates) Step 2
                If IsXegsaNumber(i_mylwPoliline.Coordinates(v)) = False Then Return False
                If IsYegsaNumber(i_mylwPoliline.Coordinates(v + 1)) = False Then Return False
            Next
        Next
        For Each i_myText As myText In myListOfTexts
            If IsXegsaNumber(i_myText.x) = False Then Return False
            If IsYegsaNumber(i_myText.y) = False Then Return False
        Next
        For Each i_mymText As myMText In myListOfMTexts
            If IsXegsaNumber(i_mymText.x) = False Then Return False
            If IsYegsaNumber(i_mymText.y) = False Then Return False
        Next
        ' All four corners of a face are tested, and any one corner out of range fails the whole
        ' check.
        For Each i_my3dface As my3dFace In myListOf3dFaces
            If IsXegsaNumber(i_my3dface.x1) = False Then Return False
            If IsYegsaNumber(i_my3dface.y1) = False Then Return False
            If IsXegsaNumber(i_my3dface.x2) = False Then Return False
            If IsYegsaNumber(i_my3dface.y2) = False Then Return False
            If IsXegsaNumber(i_my3dface.x3) = False Then Return False
            If IsYegsaNumber(i_my3dface.y3) = False Then Return False
            If IsXegsaNumber(i_my3dface.x4) = False Then Return False
            If IsYegsaNumber(i_my3dface.y4) = False Then Return False
        Next
        ' Only the centre point of a circle is tested, not points on its circumference.
        For Each i_myCircle As myCircle In myListOfCircles
            If IsXegsaNumber(i_myCircle.x) = False Then Return False
            If IsYegsaNumber(i_myCircle.y) = False Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Both bounds are exclusive. For example, 500000 returns True, while exactly 80000 or exactly
    ''' 1050000 returns False.
    ''' </summary>
    Public Shared Function IsXegsaNumber(ByVal Xegsa As Double) As Boolean
        If Xegsa > 80000 And Xegsa < 1050000 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The bounds are exclusive, as in the X test. For example, 4000000 returns True, while 3760000
    ''' and 4660000 both return False.
    ''' </summary>
    Public Shared Function IsYegsaNumber(ByVal Yegsa As Double) As Boolean
        If Yegsa > 3760000 And Yegsa < 4660000 Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

    ''' <summary>
    ''' Looks up a layer's colour by exact name match in XTempListOfLayers. The first matching entry
    ''' wins, so duplicate names resolve to the earliest one. When no layer matches, or the list is
    ''' empty, the default "7" is returned.
    ''' </summary>
    Public Function findMylayerColor(ByVal layerName As String) As String
        Dim sColor As String = "7"
        Dim tempLayer As New mylayer
        ' For Each reassigns tempLayer on each pass, so the instance created with New above is
        ' simply replaced by the first list element.
        For Each tempLayer In XTempListOfLayers
            If tempLayer.LayerName = layerName Then
                sColor = tempLayer.LayerColor
                Exit For
            End If
        Next
        Return sColor

    End Function
#End Region

    ''' <summary>
    ''' Builds the KML document from the ListOfSelected* collections filled elsewhere, so those
    ''' lists and ListOfSelectedLayers must be populated before this call. Each CheckBoxExp flag
    ''' switches one entity kind on or off. TessellateLine, LineWidth, AltitudeMode, IconSize and
    ''' KmlIconPath are copied unchanged onto every style or geometry created. KmlTextHeight is used
    ''' only when KeepDwgHeight is False.
    ''' </summary>
    Public Sub FromAutocadEntitiesToKmlEntities(ByVal TessellateLine As Integer, ByVal LineWidth As Double, ByVal AltitudeMode As String, ByVal KmlIconPath As String, ByVal IconSize As Double, ByVal CheckBoxExpPoints As Boolean, ByVal CheckBoxExpLines As Boolean, ByVal CheckBoxExpText As Boolean, ByVal CheckBoxExpMText As Boolean, ByVal CheckBoxExpPolylines As Boolean, ByVal CheckBoxExp3dFaces As Boolean, ByVal CheckBoxExpCircles As Boolean, ByVal KeepDwgHeight As Boolean, ByVal KmlFileSavePath As String, Optional ByVal KmlTextHeight As Double = 1.0)
        ' A single converter instance serves every coordinate in the export. Its lonwgs and latwgs
        ' each take the drawing x,y and return one angular component.
        Dim gtCol2wgs As New gs2wg.Class1
        ' The three counters are declared outside the layer loop, so numbering continues across
        ' folders. Two points on the first layer and one on the second produce pointStyle1,
        ' pointStyle2 and pointStyle3.
        Dim pointStyleCounter As Integer = 1
        Dim styleTextCounter As Integer = 1
        Dim styleLineCounter As Integer = 1
        Dim myKmlDocument As New Document

        ' The document name is set to the full save path string.
        myKmlDocument.name(KmlFileSavePath)
        For Each thisLayer As mylayer In Me.ListOfSelectedLayers
            ' Layers that are off or frozen get no folder at all. A visible layer gets a folder
            ' even when none of its entities are exported.
            If thisLayer.LayerOn = True And thisLayer.layerFreeze = False Then
                Dim myFolder As New folder
                myFolder.setName(thisLayer.LayerName)
                'POINTS STARTS
                If CheckBoxExpPoints = True Then
                    Dim myPoint As New myPoint
                    For Each myPoint In Me.ListOfSelectedPoints
                        ' Entities are matched to a folder by exact layer name string, so an
                        ' entity whose layer is not in ListOfSelectedLayers is never exported.
                        If myPoint.LayerName = thisLayer.LayerName Then

                            Dim pointStyleName As String = ""
                            Dim pointStyle As New placemarkStyle
                            ' Each point gets its own style even when colours repeat, because the
                            ' style carries the point's own colour and the shared icon settings.
                            pointStyleName = "pointStyle" + pointStyleCounter.ToString
                            pointStyleCounter += 1
                            pointStyle.styleName = pointStyleName
                            pointStyle.color = rgbKMLcolor(myPoint.LayerName, myPoint.Color)
                            pointStyle.iconScale = IconSize
                            pointStyle.iconPath = KmlIconPath 'USER INPUT FOR ICON PATH
                            myFolder.addPlacemarkStyle(pointStyle)

                            Dim Placemark As New Placemark
                            ' The placemark stores latitude and longitude separately, while paths
                            ' below store them as longitude then latitude.
                            Placemark.lat = gtCol2wgs.latwgs(myPoint.x, myPoint.y)
                            Placemark.lng = gtCol2wgs.lonwgs(myPoint.x, myPoint.y)
                            ' Height is passed through from the drawing z without conversion.
                            Placemark.z = myPoint.z
                            Placemark.styleName = pointStyleName
                            Placemark.altitudeMode = AltitudeMode 'USER INPUT FOR ALTITUDE !!
                            myFolder.addPlacemark(Placemark)
                        End If
                    Next
                End If
                'POINTS ENDS
                'LINES STARTS
                If CheckBoxExpLines = True Then
                    Dim ThisLine As New myLine
                    For Each ThisLine In Me.ListOfSelectedLines
                        If ThisLine.LayerName = thisLayer.LayerName Then
                            Dim pathStyle As New pathStyle
                            ' Lines, both polyline kinds, faces and circles all draw from
                            ' styleLineCounter, so their style names interleave in a single
                            ' lineStyle sequence across the document.
                            Dim styleLineName As String = "lineStyle" + styleLineCounter.ToString
                            styleLineCounter += 1
                            pathStyle.styleName = styleLineName
                            pathStyle.color = rgbKMLcolor(ThisLine.LayerName, ThisLine.Color)
                            pathStyle.lineWidth = LineWidth
                            myFolder.addPathStyle(pathStyle)

                            Dim myPath As New Path
                            ' The flat list holds one longitude, latitude, altitude triple per
                            ' vertex in that order. A line therefore always yields exactly six
                            ' values.
                            Dim listOfCoordinates As New List(Of Double)
                            listOfCoordinates.Add(gtCol2wgs.lonwgs(ThisLine.x1, ThisLine.y1)) 'longitude 1
                            listOfCoordinates.Add(gtCol2wgs.latwgs(ThisLine.x1, ThisLine.y1)) 'latitude 1
                            listOfCoordinates.Add(ThisLine.z1) 'Altitude 1
                            listOfCoordinates.Add(gtCol2wgs.lonwgs(ThisLine.x2, ThisLine.y2)) 'longitude 2
                            listOfCoordinates.Add(gtCol2wgs.latwgs(ThisLine.x2, ThisLine.y2)) 'latitude 2
                            listOfCoordinates.Add(ThisLine.z2) 'Altitude 2

                            myPath.coordinates = listOfCoordinates
                            ' The integer flag becomes its string form, so 1 becomes "1".
                            myPath.tessellate = CStr(TessellateLine)
                            myPath.styleName = styleLineName
                            myPath.altitudeMode = AltitudeMode 'USER INPUT FOR ALTITUDE !!
                            myFolder.addPath(myPath)
                        End If
                    Next
                End If

                'LINES ENDS

                'TEXTS STARTS
                If CheckBoxExpText = True Then
                    Dim thisText As myText = Nothing

                    For Each thisText In Me.ListOfSelectedTexts
                        If thisText.LayerName = thisLayer.LayerName Then
                            Dim TextForPlaceMarkStyle As New placemarkStyle
                            ' Text and MText share styleTextCounter, so MText style numbers
                            ' continue after the last text style rather than restarting at 1.
                            Dim styleTextName As String = "textStyle" + CStr(styleTextCounter)
                            styleTextCounter += 1
                            TextForPlaceMarkStyle.styleName = styleTextName
                            TextForPlaceMarkStyle.color = rgbKMLcolor(thisText.LayerName, thisText.Color)
                            ' Scaling the icon to zero leaves only the placemark name visible as a
                            ' label.
                            TextForPlaceMarkStyle.iconScale = 0.0
                            TextForPlaceMarkStyle.iconPath = "http://maps.google.com/mapfiles/kml/shapes/info-i.png"
                            ' When KeepDwgHeight is True the drawing text height is used as is.
                            ' Otherwise every label gets the same KmlTextHeight, which defaults to
                            ' 1.0.
                            If KeepDwgHeight = True Then
                                TextForPlaceMarkStyle.textHeight = thisText.Height
                            Else
                                TextForPlaceMarkStyle.textHeight = KmlTextHeight
                            End If
                            myFolder.addPlacemarkStyle(TextForPlaceMarkStyle)

                            Dim Placemark As New Placemark
                            Placemark.lat = gtCol2wgs.latwgs(thisText.x, thisText.y)
                            Placemark.lng = gtCol2wgs.lonwgs(thisText.x, thisText.y)
                            Placemark.z = thisText.z
                            Placemark.styleName = styleTextName
                            Placemark.altitudeMode = AltitudeMode 'USER INPUT FOR ALTITUDE !!
                            ' The raw text string becomes the placemark name, which is what
                            ' displays as the label.
                            Placemark.name = thisText.TextString
                            myFolder.addPlacemark(Placemark)
                        End If
                    Next


                End If
                'TEXTS ENDS

                'MTEXTS STARTS
                If CheckBoxExpMText = True Then
                    Dim thisTextAsMText As myMText = Nothing

                    For Each thisTextAsMText In Me.ListOfSelectedMTexts
                        If thisTextAsMText.LayerName = thisLayer.LayerName Then
                            Dim TextForPlaceMarkStyle As New placemarkStyle
                            ' This uses the same counter and prefix as single-line text, so the
                            ' two kinds cannot produce clashing style names.
                            Dim styleTextName As String = "textStyle" + CStr(styleTextCounter)
                            styleTextCounter += 1
                            TextForPlaceMarkStyle.styleName = styleTextName
                            TextForPlaceMarkStyle.color = rgbKMLcolor(thisTextAsMText.LayerName, thisTextAsMText.Color)
                            TextForPlaceMarkStyle.iconScale = 0.0
                            TextForPlaceMarkStyle.iconPath = "http://maps.google.com/mapfiles/kml/shapes/info-i.png"
                            If KeepDwgHeight = True Then
                                TextForPlaceMarkStyle.textHeight = thisTextAsMText.Height
                            Else
                                TextForPlaceMarkStyle.textHeight = KmlTextHeight
                            End If
                            myFolder.addPlacemarkStyle(TextForPlaceMarkStyle)

                            Dim Placemark As New Placemark
                            Placemark.lat = gtCol2wgs.latwgs(thisTextAsMText.x, thisTextAsMText.y)
                            Placemark.lng = gtCol2wgs.lonwgs(thisTextAsMText.x, thisTextAsMText.y)
                            Placemark.z = thisTextAsMText.z
                            Placemark.styleName = styleTextName
                            Placemark.altitudeMode = AltitudeMode 'USER INPUT FOR ALTITUDE !!
                            ' MText content is passed through unchanged as the label.
                            Placemark.name = thisTextAsMText.TextString
                            myFolder.addPlacemark(Placemark)
                        End If
                    Next


                End If
                'MTEXTS ENDS

                'Polylines starts
                If CheckBoxExpPolylines = True Then
                    '3dPOLYLINE 
                    Dim thisPolyLine As New my3dPolyline
                    ' ListOfSelected3dPolylines is only read when CheckBoxExpPolylines is set.
                    ' That same flag also controls the lightweight polylines below.
                    For Each thisPolyLine In Me.ListOfSelected3dPolylines
                        If thisPolyLine.LayerName = thisLayer.LayerName Then
                            Dim pathStyle As New pathStyle
                            Dim styleLineName As String = "lineStyle" + CStr(styleLineCounter)
                            styleLineCounter += 1
                            pathStyle.styleName = styleLineName
                            pathStyle.color = rgbKMLcolor(thisPolyLine.LayerName, thisPolyLine.Color)
                            pathStyle.lineWidth = LineWidth
                            myFolder.addPathStyle(pathStyle)

                            Dim myPath As New Path
                            Dim listOfCoordinates As New List(Of Double)
                            Dim j As Integer
                            ' Vertices holds flat x,y,z triples here. For example, a count of 9
                            ' gives j = 0, 3, 6 and three output triples, with z taken directly
                            ' from j + 2.
                            For j = 0 To (thisPolyLine.Vertices.Count - 1) Step 3
                                listOfCoordinates.Add(gtCol2wgs.lonwgs(thisPolyLine.Vertices(j), thisPolyLine.Vertices(j + 1))) 'longitude
                                listOfCoordinates.Add(gtCol2wgs.latwgs(thisPolyLine.Vertices(j), thisPolyLine.Vertices(j + 1))) 'latitude
                                listOfCoordinates.Add(thisPolyLine.Vertices(j + 2)) 'Altitude
                            Next
                            myPath.coordinates = listOfCoordinates
                            myPath.tessellate = CStr(TessellateLine)
                            myPath.styleName = styleLineName
                            myPath.altitudeMode = AltitudeMode 'USER INPUT FOR ALTITUDE !!
                            myFolder.addPath(myPath)
                        End If
                    Next

                    'LWPOLYLINE     
                    Dim thislwPolyLine As New mylwPoliline
                    ' Lightweight polylines are exported under the same flag as 3D polylines and
                    ' reuse the line style sequence.
                    For Each thislwPolyLine In Me.ListOfSelectedLwPolylines
                        If thislwPolyLine.LayerName = thisLayer.LayerName Then
                            Dim pathStyle As New pathStyle
                            Dim styleLineName As String = "lineStyle" + CStr(styleLineCounter)
                            styleLineCounter += 1
                            pathStyle.styleName = styleLineName
                            pathStyle.color = rgbKMLcolor(thislwPolyLine.LayerName, thislwPolyLine.Color)
                            pathStyle.lineWidth = LineWidth
                            myFolder.addPathStyle(pathStyle)

                            Dim myPath As New Path
                            Dim listOfCoordinates As New List(Of Double)
                            Dim j As Integer
                            ' These vertices are x,y pairs, so the step is 2. Every output vertex
                            ' takes its altitude from the single Elevation value.
                            For j = 0 To (thislwPolyLine.Vertices.Count - 1) Step 2
                                listOfCoordinates.Add(gtCol2wgs.lonwgs(thislwPolyLine.Vertices(j), thislwPolyLine.Vertices(j + 1))) 'longitude
                                listOfCoordinates.Add(gtCol2wgs.latwgs(thislwPolyLine.Vertices(j), thislwPolyLine.Vertices(j + 1))) 'latitude
                                listOfCoordinates.Add(thislwPolyLine.Elevation) 'Altitude elevation
                            Next
                            ' A closed polyline repeats its first vertex at the end so the path
                            ' visibly closes. For example, four vertices give 12 values, or 15
                            ' when Closed is True. Open polylines are left as stored.
                            If thislwPolyLine.Closed = True Then
                                listOfCoordinates.Add(gtCol2wgs.lonwgs(thislwPolyLine.Vertices(0), thislwPolyLine.Vertices(1))) 'longitude
                                listOfCoordinates.Add(gtCol2wgs.latwgs(thislwPolyLine.Vertices(0), thislwPolyLine.Vertices(1))) 'latitude
                                listOfCoordinates.Add(thislwPolyLine.Elevation) 'Altitude elevation
                            End If
                            myPath.coordinates = listOfCoordinates
                            myPath.tessellate = CStr(TessellateLine)
                            myPath.styleName = styleLineName
                            myPath.altitudeMode = AltitudeMode 'USER INPUT FOR ALTITUDE !!
                            myFolder.addPath(myPath)
                        End If
                    Next
                End If
                'POLYLINES ENDS

                'FACES STARTS
                If CheckBoxExp3dFaces = True Then
                    ' Faces are written as paths outlining their vertices, not as filled polygons.
                    Dim thisFace As New my3dFace
                    For Each thisFace In Me.ListOfSelected3dFaces
                        If thisFace.LayerName = thisLayer.LayerName Then
                            Dim pathStyle As New pathStyle
                            Dim styleLineName As String = "lineStyle" + CStr(styleLineCounter)
                            styleLineCounter += 1
                            pathStyle.styleName = styleLineName
                            pathStyle.color = rgbKMLcolor(thisFace.LayerName, thisFace.Color)
                            pathStyle.lineWidth = LineWidth
                            myFolder.addPathStyle(pathStyle)

                            Dim myPath As New Path
                            Dim listOfCoordinates As New List(Of Double)
                            Dim j As Integer
                            ' Face vertices are read as x,y,z triples, like the 3D polylines, and
                            ' the path follows them in stored order.
                            For j = 0 To (thisFace.Vertices.Count - 1) Step 3
                                listOfCoordinates.Add(gtCol2wgs.lonwgs(thisFace.Vertices(j), thisFace.Vertices(j + 1))) 'longitude
                                listOfCoordinates.Add(gtCol2wgs.latwgs(thisFace.Vertices(j), thisFace.Vertices(j + 1))) 'latitude
                                listOfCoordinates.Add(thisFace.Vertices(j + 2)) 'Altitude
                            Next
                            myPath.coordinates = listOfCoordinates
                            myPath.tessellate = CStr(TessellateLine)
                            myPath.styleName = styleLineName
                            myPath.altitudeMode = AltitudeMode 'USER INPUT FOR ALTITUDE !!
                            myFolder.addPath(myPath)
                        End If
                    Next


                End If
                'FACES ENDS

                'CIRCLES STARTS

                If CheckBoxExpCircles = True Then
                    ' Circles are exported from the points held in their Vertices list, not from
                    ' centre and radius. The outline's smoothness therefore depends on how many
                    ' points were stored.
                    Dim thisCircle As New myCircle
                    For Each thisCircle In Me.ListOfSelectedCircles
                        If thisCircle.LayerName = thisLayer.LayerName Then
                            Dim pathStyle As New pathStyle
                            Dim styleLineName As String = "lineStyle" + CStr(styleLineCounter)
                            styleLineCounter += 1
                            pathStyle.styleName = styleLineName
                            pathStyle.color = rgbKMLcolor(thisCircle.LayerName, thisCircle.Color)
                            pathStyle.lineWidth = LineWidth
                            myFolder.addPathStyle(pathStyle)

                            Dim myPath As New Path
                            Dim listOfCoordinates As New List(Of Double)
                            Dim j As Integer
                            ' Each triple is converted in the same way as the 3D polylines, with z
                            ' copied through as altitude.
                            For j = 0 To (thisCircle.Vertices.Count - 1) Step 3
                                listOfCoordinates.Add(gtCol2wgs.lonwgs(thisCircle.Vertices(j), thisCircle.Vertices(j + 1))) 'longitude
                                listOfCoordinates.Add(gtCol2wgs.latwgs(thisCircle.Vertices(j), thisCircle.Vertices(j + 1))) 'latitude
                                listOfCoordinates.Add(thisCircle.Vertices(j + 2)) 'Altitude
                            Next
                            myPath.coordinates = listOfCoordinates
                            myPath.tessellate = CStr(TessellateLine)
                            myPath.styleName = styleLineName
                            myPath.altitudeMode = AltitudeMode 'USER INPUT FOR ALTITUDE !!
                            myFolder.addPath(myPath)
                        End If
                    Next
                End If

                'CIRCLES ENDS

                myKmlDocument.addFolder(myFolder)

            End If
        Next thisLayer

        ' Saving happens once, after every visible selected layer has been processed. An exception
        ' in the loop above means nothing is saved.
        myKmlDocument.save()
    End Sub

    End Class

End Class
