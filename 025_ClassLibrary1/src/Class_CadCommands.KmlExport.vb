' Helpers for exporting drawing geometry to KML, nested in a partial class.
' FromAutocadEntitiesToKmlEntities walks the selected layers and builds one KML folder per visible
' layer. Each selected entity on that layer gets its own style and a placemark or path, with x,y
' turned into lat and lng values through a gs2wg.Class1 instance, and the document is saved once
' at the end. checkEgsa tests the cached entity lists against fixed x and y ranges, and
' ColorIndxers reads four layer colors with fixed fallbacks. The ListOfSelected… lists, the cached
' entity lists and XTempListOfLayers are read here but never filled, so they must be populated
' before these methods run.
Partial Public Class acad2009_x32_300
    Partial Public Class Class_CadCommands

        ''' <summary>
        ''' Copies the input in order and keeps only letters, digits, space and the characters = ( )
        ''' . , while dropping everything else. For example "A-1;(b)" becomes "A1(b)", and an empty
        ''' input gives an empty string.
        ''' </summary>
        Private Function Filter(ByVal input As System.String) As System.String
            Dim s As New System.Text.StringBuilder()
            For Each c As Char In input
                ' Char.IsLetterOrDigit accepts any Unicode letter, so non-Latin letters such as
                ' Greek ones pass through unchanged.
                If System.[Char].IsLetterOrDigit(c) Or c = " "c Or c = "="c Or c = "("c Or c = ")"c Or c = "."c Or c = ","c Then
                    s.Append(c)
                End If
            Next
            Return s.ToString()
        End Function


        ''' <summary>
        ''' Stores the color index of four named layers as strings in the shared fields, after
        ''' connect2Cad has set up acadApp.
        ''' </summary>
        Private Sub ColorIndxers()
            ' The whole block shares one handler, so one failed lookup replaces all four values,
            ' including any already read.
            Try
                connect2Cad()
                envX_StylosXon_gr = acadApp.ActiveDocument.Layers.Item("envX_StylosXon").TrueColor.ColorIndex.ToString
                envX_SxediaseisOnomata_gr = acadApp.ActiveDocument.Layers.Item("envX_SxediaseisOnomata").TrueColor.ColorIndex.ToString
                envX_topothetikaSimia_gr = acadApp.ActiveDocument.Layers.Item("envX_topothetikaSimia").TrueColor.ColorIndex.ToString
                envX_perigrammiStoixeioy = acadApp.ActiveDocument.Layers.Item("envX_perigrammiStoixeioy").TrueColor.ColorIndex.ToString
            Catch ex As Exception
                ' Fallback colors are the fixed indexes 1 to 4, one per field, used whenever any
                ' of the layer lookups or the connection throws.
                envX_StylosXon_gr = "1"
                envX_SxediaseisOnomata_gr = "2"
                envX_topothetikaSimia_gr = "3"
                envX_perigrammiStoixeioy = "4"
            End Try
        End Sub
#Region "check Egsa89"
        ''' <summary>
        ''' Shows the two messages in a modal Form_msg and blocks until the user closes it.
        ''' </summary>
        Sub lorlefen_message(ByVal msg1 As String, ByVal msg2 As String)
            Dim dialog As New Form_msg
            dialog.Label1.Text = msg1
            dialog.Label2.Text = msg2
            dialog.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is released
            ' explicitly here.
            dialog.Dispose()
        End Sub
        ''' <summary>
        ''' Returns False at the first x or y outside the accepted ranges and stops there. The order
        ''' is points, lines, 3D polylines, lightweight polylines, texts, MTexts, 3D faces, circles.
        ''' Z values are never checked.
        ''' </summary>
        Function checkEgsa() As Boolean
            For Each point As myPoint In exportDxfPoints
                If IsXegsaNumber(point.x) = False Then Return False
                If IsYegsaNumber(point.y) = False Then Return False
            Next
            For Each line As myLine In myLines
                If IsXegsaNumber(line.x1) = False Then Return False
                If IsYegsaNumber(line.y1) = False Then Return False
                If IsXegsaNumber(line.x2) = False Then Return False
                If IsYegsaNumber(line.y2) = False Then Return False
            Next
            For Each poly3d As my3dPolyline In my3dPolylines
                Dim i As Integer
                ' Coordinates holds flat x,y,z triples here, so the loop steps by 3 and skips the
                ' z at i + 2.
                For i = 0 To UBound(poly3d.Coordinates) Step 3
                    If IsXegsaNumber(poly3d.Coordinates(i)) = False Then Return False
                    If IsYegsaNumber(poly3d.Coordinates(i + 1)) = False Then Return False
                Next
            Next
            For Each lwPoly As mylwPoliline In plines
                Dim i As Integer
                ' Lightweight polyline coordinates are flat x,y pairs with no z, so the stride is
                ' 2.
                For i = 0 To UBound(lwPoly.Coordinates) Step 2
                    If IsXegsaNumber(lwPoly.Coordinates(i)) = False Then Return False
                    If IsYegsaNumber(lwPoly.Coordinates(i + 1)) = False Then Return False
                Next
            Next
            For Each text As myText In myTexts
                If IsXegsaNumber(text.x) = False Then Return False
                If IsYegsaNumber(text.y) = False Then Return False
            Next
            For Each Mtext As myMText In myMTexts
                If IsXegsaNumber(Mtext.x) = False Then Return False
                If IsYegsaNumber(Mtext.y) = False Then Return False

            Next
            For Each face3d As my3dFace In my3dFaces
                If IsXegsaNumber(face3d.x1) = False Then Return False
                If IsYegsaNumber(face3d.y1) = False Then Return False
                If IsXegsaNumber(face3d.x2) = False Then Return False
                If IsYegsaNumber(face3d.y2) = False Then Return False
                If IsXegsaNumber(face3d.x3) = False Then Return False
                If IsYegsaNumber(face3d.y3) = False Then Return False
                If IsXegsaNumber(face3d.x4) = False Then Return False
                If IsYegsaNumber(face3d.y4) = False Then Return False
            Next
            For Each circ As myCircle In myCircles
                If IsXegsaNumber(circ.x) = False Then Return False
                If IsYegsaNumber(circ.y) = False Then Return False

            Next

            ' Reached only when every checked coordinate passed, which includes the case where all
            ' the lists are empty.
            Return True
        End Function
        ''' <summary>
        ''' Both bounds are exclusive. 80000 gives False, 80000.5 gives True, and 1050000 gives
        ''' False.
        ''' </summary>
        Public Shared Function IsXegsaNumber(ByVal Xegsa As Double) As Boolean
            If Xegsa > 80000 And Xegsa < 1050000 Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Exclusive range as for x. 3760000 gives False, 4000000 gives True, and 4660000 gives
        ''' False.
        ''' </summary>
        Public Shared Function IsYegsaNumber(ByVal Yegsa As Double) As Boolean
            If Yegsa > 3760000 And Yegsa < 4660000 Then
                Return True
            Else
                Return False
            End If
        End Function
#End Region
#Region "Autocad Entities to Kml Entities"
        ''' <summary>
        ''' Linear search of XTempListOfLayers by exact name. The first match wins, and its
        ''' LayerColor string is returned.
        ''' </summary>
        Function findMylayerColor(ByVal layerName As String) As String

            ' The New instance is only a placeholder, because For Each reassigns CurLayer on every
            ' pass.
            Dim CurLayer As New mylayer
            ' Default when no layer matches, including when the list is empty.
            Dim resultat As String = "7"
            For Each CurLayer In XTempListOfLayers
                If CurLayer.LayerName = layerName Then
                    resultat = CurLayer.LayerColor
                    Exit For
                End If
            Next
            Return resultat
        End Function
        ''' <summary>
        ''' For each selected layer that is on and not frozen, builds a folder and fills it with the
        ''' entity types whose checkbox is set. Each entity gets a distinct style, whose color comes
        ''' from EvalLayerColor given the layer name and the entity color, and the document is saved
        ''' at the end. Each enabled entity list is scanned in full for every layer, so the work
        ''' grows with layers times entities.
        ''' </summary>
        Sub FromAutocadEntitiesToKmlEntities( _
                       ByVal TessellateLine As Integer, _
                       ByVal LineWidth As Double, _
                       ByVal AltitudeMode As String, _
                       ByVal KmlIconPath As String, _
                       ByVal IconSize As Double, _
                       ByVal CheckBoxExpPoints As Boolean, _
                       ByVal CheckBoxExpLines As Boolean, _
                       ByVal CheckBoxExpText As Boolean, _
                       ByVal CheckBoxExpMText As Boolean, _
                       ByVal CheckBoxExpPolylines As Boolean, _
                       ByVal CheckBoxExp3dFaces As Boolean, _
                       ByVal CheckBoxExpCircles As Boolean, _
                       ByVal KeepDwgHeight As Boolean, _
                       ByVal KmlFileSavePath As String, _
                       Optional ByVal KmlTextHeight As Double = 1.0)
            ' One converter is shared by every entity. Each vertex costs two calls, lonwgs and
            ' latwgs, on the same x,y.
            Dim trans As New gs2wg.Class1
            ' The counters start at 1 and are never reset between layers, so style names stay
            ' unique across the whole document. For example, two points on layer A and one on B
            ' give style_point1, style_point2 and style_point3.
            Dim count_pointStyles As Integer = 1
            Dim count_lineStyles As Integer = 1
            Dim count_textStyles As Integer = 1
            Dim count_polyStyles As Integer = 1
            Dim count_faceStyles As Integer = 1

            ' The document name is set to the save path passed in.
            Dim MKMLDoc As New Document
            MKMLDoc.name(KmlFileSavePath)

            For Each currLayer As mylayer In ListOfSelectedLayers

                ' Off or frozen layers produce no folder at all. A visible layer gets a folder
                ' even if none of its entities are exported.
                If currLayer.LayerOn And currLayer.layerFreeze = False Then

                    Dim currFolder As New folder
                    currFolder.setName(currLayer.LayerName)
                    'points
                    If CheckBoxExpPoints = True Then
                        Dim currPoint As New myPoint

                        ' Entities are matched to the folder only by exact layer name equality.
                        For Each currPoint In ListOfSelectedPoints
                            If currPoint.LayerName = currLayer.LayerName Then
                                Dim CurrPlacemarkStyle_name As String = ""
                                Dim CurrPlacemarkStyle As New placemarkStyle
                                ' The counter is bumped right after building the name, so the next
                                ' point gets the next number.
                                CurrPlacemarkStyle_name = "style_point" & count_pointStyles.ToString
                                count_pointStyles = count_pointStyles + 1
                                CurrPlacemarkStyle.styleName = CurrPlacemarkStyle_name
                                CurrPlacemarkStyle.color = EvalLayerColor(currPoint.LayerName, currPoint.Color)

                                CurrPlacemarkStyle.iconScale = IconSize
                                CurrPlacemarkStyle.iconPath = KmlIconPath
                                currFolder.addPlacemarkStyle(CurrPlacemarkStyle)

                                Dim mPOint As New Placemark
                                ' Latitude and longitude are both derived from the same drawing
                                ' x,y pair. The drawing z is copied unchanged.
                                mPOint.lat = trans.latwgs(currPoint.x, currPoint.y)
                                mPOint.lng = trans.lonwgs(currPoint.x, currPoint.y)
                                mPOint.z = currPoint.z
                                mPOint.styleName = CurrPlacemarkStyle_name
                                mPOint.altitudeMode = AltitudeMode

                                currFolder.addPlacemark(mPOint)

                            End If
                        Next
                    End If
                    If CheckBoxExpLines = True Then
                        'lines
                        Dim CurrLine As New myLine
                        For Each CurrLine In ListOfSelectedLines
                            If CurrLine.LayerName = currLayer.LayerName Then
                                Dim CurrPath As Path
                                Dim coords As List(Of Double)
                                Dim currPathStyle As pathStyle
                                Dim currPathStyleName As String
                                currPathStyle = New pathStyle
                                currPathStyleName = "style_line" & count_lineStyles.ToString
                                count_lineStyles = count_lineStyles + 1
                                currPathStyle.styleName = currPathStyleName
                                currPathStyle.color = EvalLayerColor(CurrLine.LayerName, CurrLine.Color)
                                currPathStyle.lineWidth = LineWidth
                                currFolder.addPathStyle(currPathStyle)
                                CurrPath = New Path
                                coords = New List(Of Double)
                                ' Path coordinates are a flat list of lon, lat, z triples. A line
                                ' gives six values: start lon, lat, z, then end lon, lat, z.
                                coords.Add(trans.lonwgs(CurrLine.x1, CurrLine.y1))
                                coords.Add(trans.latwgs(CurrLine.x1, CurrLine.y1))
                                coords.Add(CurrLine.z1)
                                coords.Add(trans.lonwgs(CurrLine.x2, CurrLine.y2))
                                coords.Add(trans.latwgs(CurrLine.x2, CurrLine.y2))
                                coords.Add(CurrLine.z2)
                                CurrPath.coordinates = coords
                                ' TessellateLine, AltitudeMode and LineWidth come straight from
                                ' the caller and are applied the same way to every path.
                                CurrPath.tessellate = TessellateLine
                                CurrPath.styleName = currPathStyleName
                                CurrPath.altitudeMode = AltitudeMode
                                currFolder.addPath(CurrPath)
                            End If
                        Next
                    End If
                    If CheckBoxExpText = True Then
                        'Text
                        Dim CurrText As New myText

                        For Each CurrText In ListOfSelectedTexts
                            If CurrText.LayerName = currLayer.LayerName Then
                                Dim textPlacemarkStyleName As String
                                Dim textPlacemarkStyle As New placemarkStyle
                                ' Texts and MTexts share count_textStyles, so their names never
                                ' collide. A text after two MTexts would be numbered 3, since the
                                ' integer is appended by string concatenation.
                                textPlacemarkStyleName = "stylePoiText" & count_textStyles
                                count_textStyles = count_textStyles + 1
                                textPlacemarkStyle.styleName = textPlacemarkStyleName
                                textPlacemarkStyle.color = EvalLayerColor(CurrText.LayerName, CurrText.Color)
                                ' Text placemarks use a zero icon scale rather than IconSize, and
                                ' they carry the string as the placemark name.
                                textPlacemarkStyle.iconScale = 0
                                ' Texts and MTexts use different palette icons, palette-5 here and
                                ' palette-3 for MText.
                                textPlacemarkStyle.iconPath = "root://icons/palette-5.png"
                                ' With KeepDwgHeight, a text of height 2.5 gets textHeight 2.5.
                                ' Without it, every label gets KmlTextHeight, which is 1.0 unless
                                ' the caller passes another value.
                                If KeepDwgHeight Then
                                    textPlacemarkStyle.textHeight = CurrText.Height
                                Else
                                    textPlacemarkStyle.textHeight = KmlTextHeight
                                End If

                                currFolder.addPlacemarkStyle(textPlacemarkStyle)
                                Dim currPlacemark As New Placemark
                                currPlacemark.lat = trans.latwgs(CurrText.x, CurrText.y)
                                currPlacemark.lng = trans.lonwgs(CurrText.x, CurrText.y)
                                currPlacemark.z = CurrText.z
                                currPlacemark.styleName = textPlacemarkStyleName
                                currPlacemark.altitudeMode = AltitudeMode
                                ' The raw TextString is used with no filtering.
                                currPlacemark.name = CurrText.TextString
                                currFolder.addPlacemark(currPlacemark)
                            End If

                        Next
                    End If
                    If CheckBoxExpMText = True Then
                        'MText
                        Dim currMText As New myMText
                        For Each currMText In ListOfSelectedMTexts
                            If currMText.LayerName = currLayer.LayerName Then
                                Dim textPlacemarkStyleName As String
                                Dim textPlacemarkStyle As New placemarkStyle
                                ' Same counter as plain text, continuing where the text loop
                                ' stopped.
                                textPlacemarkStyleName = "stylePoiText" & count_textStyles
                                count_textStyles += 1
                                textPlacemarkStyle.styleName = textPlacemarkStyleName
                                textPlacemarkStyle.color = EvalLayerColor(currMText.LayerName, currMText.Color)
                                textPlacemarkStyle.iconScale = 0
                                textPlacemarkStyle.iconPath = "root://icons/palette-3.png"
                                If KeepDwgHeight Then
                                    textPlacemarkStyle.textHeight = currMText.Height
                                Else
                                    textPlacemarkStyle.textHeight = KmlTextHeight
                                End If
                                currFolder.addPlacemarkStyle(textPlacemarkStyle)
                                Dim currPlacemark As New Placemark
                                currPlacemark.lat = trans.latwgs(currMText.x, currMText.y)
                                currPlacemark.lng = trans.lonwgs(currMText.x, currMText.y)
                                currPlacemark.z = currMText.z
                                currPlacemark.styleName = textPlacemarkStyleName
                                currPlacemark.altitudeMode = AltitudeMode
                                currPlacemark.name = currMText.TextString
                                currFolder.addPlacemark(currPlacemark)
                            End If
                        Next
                    End If
                    ' This one checkbox controls both 3D polylines and lightweight polylines, and
                    ' both draw names from the shared line counter.
                    If CheckBoxExpPolylines = True Then
                        '3dpolylines
                        Dim CurrPolyLine3d As New my3dPolyline
                        For Each CurrPolyLine3d In ListOfSelected3dPolylines
                            If CurrPolyLine3d.LayerName = currLayer.LayerName Then
                                Dim CurrPath As Path
                                Dim coords As List(Of Double)
                                Dim currPathStyle As pathStyle
                                Dim currPathStyleName As String
                                currPathStyle = New pathStyle
                                currPathStyleName = "style_line" & count_lineStyles
                                count_lineStyles = count_lineStyles + 1
                                currPathStyle.styleName = currPathStyleName
                                currPathStyle.color = EvalLayerColor(CurrPolyLine3d.LayerName, CurrPolyLine3d.Color)
                                currPathStyle.lineWidth = LineWidth
                                currFolder.addPathStyle(currPathStyle)
                                CurrPath = New Path
                                coords = New List(Of Double)
                                Dim j As Integer
                                ' Vertices is read as x,y,z triples. The third value is used
                                ' directly as the path height.
                                For j = 0 To CurrPolyLine3d.Vertices.Count - 1 Step 3
                                    coords.Add(trans.lonwgs(CurrPolyLine3d.Vertices(j), CurrPolyLine3d.Vertices(j + 1)))
                                    coords.Add(trans.latwgs(CurrPolyLine3d.Vertices(j), CurrPolyLine3d.Vertices(j + 1)))
                                    coords.Add(CurrPolyLine3d.Vertices(j + 2))
                                Next
                                CurrPath.coordinates = coords
                                CurrPath.tessellate = TessellateLine
                                CurrPath.styleName = currPathStyleName
                                CurrPath.altitudeMode = AltitudeMode
                                currFolder.addPath(CurrPath)
                            End If
                        Next
                        'lwPolylines
                        Dim CurrLwPolyLine As New mylwPoliline
                        For Each CurrLwPolyLine In ListOfSelectedLwPolylines
                            If CurrLwPolyLine.LayerName = currLayer.LayerName Then
                                Dim CurrPath As Path
                                Dim coords As List(Of Double)
                                Dim currPathStyle As pathStyle
                                Dim currPathStyleName As String
                                currPathStyle = New pathStyle
                                currPathStyleName = "style_line" & count_lineStyles
                                count_lineStyles = count_lineStyles + 1
                                currPathStyle.styleName = currPathStyleName
                                currPathStyle.color = EvalLayerColor(CurrLwPolyLine.LayerName, CurrLwPolyLine.Color)
                                currPathStyle.lineWidth = LineWidth
                                currFolder.addPathStyle(currPathStyle)
                                CurrPath = New Path
                                coords = New List(Of Double)
                                Dim j As Integer
                                ' Vertices is read as x,y pairs. Every vertex gets the polyline's
                                ' single Elevation as its height.
                                For j = 0 To CurrLwPolyLine.Vertices.Count - 1 Step 2
                                    coords.Add(trans.lonwgs(CurrLwPolyLine.Vertices(j), CurrLwPolyLine.Vertices(j + 1)))
                                    coords.Add(trans.latwgs(CurrLwPolyLine.Vertices(j), CurrLwPolyLine.Vertices(j + 1)))
                                    coords.Add(CurrLwPolyLine.Elevation)
                                Next
                                ' A closed polyline repeats its first vertex at the end so the
                                ' path returns to its start. For example, three pairs give nine
                                ' values plus three more, which makes four points.
                                If CurrLwPolyLine.Closed Then
                                    coords.Add(trans.lonwgs(CurrLwPolyLine.Vertices(0), CurrLwPolyLine.Vertices(1)))
                                    coords.Add(trans.latwgs(CurrLwPolyLine.Vertices(0), CurrLwPolyLine.Vertices(1)))
                                    coords.Add(CurrLwPolyLine.Elevation)
                                End If
                                CurrPath.coordinates = coords
                                CurrPath.tessellate = TessellateLine
                                CurrPath.styleName = currPathStyleName
                                CurrPath.altitudeMode = AltitudeMode
                                currFolder.addPath(CurrPath)
                            End If
                        Next
                    End If

                    ' 3D faces are written as paths through their vertices, using line styles and
                    ' LineWidth like the other linear entities.
                    If CheckBoxExp3dFaces = True Then
                        '3dFace
                        Dim CurrFace3d As New my3dFace
                        For Each CurrFace3d In ListOfSelected3dFaces
                            If CurrFace3d.LayerName = currLayer.LayerName Then
                                Dim CurrPath As Path
                                Dim coords As List(Of Double)
                                Dim currPathStyle As pathStyle
                                Dim currPathStyleName As String
                                currPathStyle = New pathStyle
                                currPathStyleName = "style_line" & count_lineStyles
                                count_lineStyles = count_lineStyles + 1
                                currPathStyle.styleName = currPathStyleName
                                currPathStyle.color = EvalLayerColor(CurrFace3d.LayerName, CurrFace3d.Color)
                                currPathStyle.lineWidth = LineWidth
                                currFolder.addPathStyle(currPathStyle)
                                CurrPath = New Path
                                coords = New List(Of Double)
                                Dim j As Integer
                                ' Face vertices are x,y,z triples as for 3D polylines, and the
                                ' path ends at the last listed vertex, with nothing added to close
                                ' it.
                                For j = 0 To CurrFace3d.Vertices.Count - 1 Step 3
                                    coords.Add(trans.lonwgs(CurrFace3d.Vertices(j), CurrFace3d.Vertices(j + 1)))
                                    coords.Add(trans.latwgs(CurrFace3d.Vertices(j), CurrFace3d.Vertices(j + 1)))
                                    coords.Add(CurrFace3d.Vertices(j + 2))
                                Next

                                CurrPath.coordinates = coords
                                CurrPath.tessellate = TessellateLine
                                CurrPath.styleName = currPathStyleName
                                CurrPath.altitudeMode = AltitudeMode
                                currFolder.addPath(CurrPath)
                            End If
                        Next
                    End If
                    ' Circles are exported as paths over the vertex list each myCircle carries,
                    ' read as x,y,z triples.
                    If CheckBoxExpCircles = True Then
                        'circle
                        Dim CurrCircle As New myCircle
                        For Each CurrCircle In ListOfSelectedCircles
                            If CurrCircle.LayerName = currLayer.LayerName Then
                                Dim CurrPath As Path
                                Dim coords As List(Of Double)
                                Dim currPathStyle As pathStyle
                                Dim currPathStyleName As String
                                currPathStyle = New pathStyle
                                currPathStyleName = "style_line" & count_lineStyles
                                count_lineStyles = count_lineStyles + 1
                                currPathStyle.styleName = currPathStyleName
                                currPathStyle.color = EvalLayerColor(CurrCircle.LayerName, CurrCircle.Color)
                                currPathStyle.lineWidth = LineWidth
                                currFolder.addPathStyle(currPathStyle)
                                CurrPath = New Path
                                coords = New List(Of Double)
                                Dim j As Integer
                                For j = 0 To CurrCircle.Vertices.Count - 1 Step 3
                                    coords.Add(trans.lonwgs(CurrCircle.Vertices(j), CurrCircle.Vertices(j + 1)))
                                    coords.Add(trans.latwgs(CurrCircle.Vertices(j), CurrCircle.Vertices(j + 1)))
                                    coords.Add(CurrCircle.Vertices(j + 2))
                                Next

                                CurrPath.coordinates = coords
                                CurrPath.tessellate = TessellateLine
                                CurrPath.styleName = currPathStyleName
                                CurrPath.altitudeMode = AltitudeMode
                                currFolder.addPath(CurrPath)
                            End If
                        Next
                    End If
                    ' Added only after all enabled entity types are processed, so the folder holds
                    ' every style and item for its layer.
                    MKMLDoc.addFolder(currFolder)
                End If

            Next

            ' Saved once after all layers are processed, so an exception earlier in the loop means
            ' no save happens.
            MKMLDoc.save()
        End Sub

#End Region


    End Class
End Class
