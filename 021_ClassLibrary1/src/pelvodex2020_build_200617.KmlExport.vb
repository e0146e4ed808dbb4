' Builds a KML document from the CAD entities gathered in the ListOfSelected* collections and
' saves it, and resolves each entity's colour to an entry in a resource colour table.
' FromAutocadEntitiesToKmlEntities walks the selected layers, makes one folder per layer that is
' on and not frozen, and fills it with a style plus a placemark or path for each enabled kind of
' entity on that layer. Style names get running counters that persist across layers, so each name
' is distinct within one export. GetKmlColor turns a colour name, layer colour or numeric index
' into a table row. The mylayer fields decide which layers are exported and how they are named.
Imports StringResources.StringTable

Partial Public Class pelvodex2020_build_200617


Partial Public Class Class_CadCommands_Pelvodex


    ''' <summary>
    ''' Each CheckBoxExp flag switches one kind of entity on or off. TessellateLine, LineWidth and
    ''' AltitudeMode are copied unchanged onto every path, and AltitudeMode onto every placemark
    ''' too. KmlTextHeight is used only when KeepDwgHeight is False. Entities whose layer is not in
    ''' ListOfSelectedLayers are never exported.
    ''' </summary>
    Public Sub FromAutocadEntitiesToKmlEntities(ByVal TessellateLine As Integer, ByVal LineWidth As Double, ByVal AltitudeMode As String, ByVal KmlIconPath As String, ByVal IconSize As Double, ByVal CheckBoxExpPoints As Boolean, ByVal CheckBoxExpLines As Boolean, ByVal CheckBoxExpText As Boolean, ByVal CheckBoxExpMText As Boolean, ByVal CheckBoxExpPolylines As Boolean, ByVal CheckBoxExp3dFaces As Boolean, ByVal CheckBoxExpCircles As Boolean, ByVal KeepDwgHeight As Boolean, ByVal KmlFileSavePath As String, Optional ByVal KmlTextHeight As Double = 1.0)

        ' The whole export, including the save, happens only when this check returns True;
        ' otherwise the call does nothing.
        If eWVHxdvdya(108) Then


            Dim gs2wg As New gs2wg.Class1
            ' These counters are declared outside the layer loop so numbering keeps rising from
            ' one folder to the next. counter1 numbers point styles, counterTextStyle is shared by
            ' Text and MText, and counterLineStyle is shared by lines, both polyline kinds, 3D
            ' faces and circles.
            Dim counter1 As Integer = 1
            Dim countercircle As Integer = 1
            Dim counterTextStyle As Integer = 1
            Dim counterLineStyle As Integer = 1
            Dim counterPointStyle As Integer = 1
            Dim doc1 As New Document
            ' The document is named with the output path here because save at the end takes no
            ' arguments.
            doc1.name(KmlFileSavePath)


            ' Every enabled entity list is scanned once per exported layer, so the work grows with
            ' layers times entities. A layer that is off or frozen gets no folder, and none of its
            ' entities are exported.
            For Each CurLayer As mylayer In ListOfSelectedLayers
                If CurLayer.LayerOn = True And CurLayer.layerFreeze = False Then

                    Dim fold As New folder
                    fold.setName(CurLayer.LayerName)

                    If CheckBoxExpPoints = True Then

                        Dim punt As New myPoint
                        For Each punt In ListOfSelectedPoints
                            If punt.LayerName = CurLayer.LayerName Then
                                Dim placemarkStyleName As String = ""

                                Dim aStylePoint As New placemarkStyle
                                ' A new style is made for every point, not shared per colour. For
                                ' example, three points on layer A and two on layer B produce five
                                ' point styles, with suffixes 1 to 5 across both folders.
                                placemarkStyleName = ekyHrWWdEQ(10860) & counter1.ToString
                                counter1 = counter1 + 1
                                aStylePoint.styleName = placemarkStyleName
                                aStylePoint.color = GetKmlColor(punt.LayerName, punt.Color)
                                aStylePoint.iconScale = IconSize
                                aStylePoint.iconPath = KmlIconPath
                                fold.addPlacemarkStyle(aStylePoint)

                                Dim kmlPlacemark As New Placemark
                                ' Placemarks take latitude and longitude as separate fields, each
                                ' computed by gs2wg from the same CAD x and y. The CAD z is passed
                                ' through unchanged.
                                kmlPlacemark.lat = gs2wg.latwgs(punt.x, punt.y)
                                kmlPlacemark.lng = gs2wg.lonwgs(punt.x, punt.y)
                                kmlPlacemark.z = punt.z
                                kmlPlacemark.styleName = placemarkStyleName
                                kmlPlacemark.altitudeMode = AltitudeMode
                                fold.addPlacemark(kmlPlacemark)

                            End If
                        Next

                    End If






                    If CheckBoxExpLines = True Then

                        Dim lin As New myLine
                        For Each lin In ListOfSelectedLines
                            If lin.LayerName = CurLayer.LayerName Then
                                Dim aStyleLine As New pathStyle
                                ' A line becomes a two-vertex path. Its coordinates are flattened
                                ' as lon, lat, z for the start point and then for the end point,
                                ' six doubles in all.
                                Dim LineStyleName As String = ekyHrWWdEQ(10884) & counterLineStyle.ToString
                                counterLineStyle = counterLineStyle + 1
                                aStyleLine.styleName = LineStyleName
                                aStyleLine.color = GetKmlColor(lin.LayerName, lin.Color)
                                aStyleLine.lineWidth = LineWidth
                                fold.addPathStyle(aStyleLine)

                                Dim kmlPath As New Path
                                Dim coords As New List(Of Double)
                                coords.Add(gs2wg.lonwgs(lin.x1, lin.y1))
                                coords.Add(gs2wg.latwgs(lin.x1, lin.y1))
                                coords.Add(lin.z1)
                                coords.Add(gs2wg.lonwgs(lin.x2, lin.y2))
                                coords.Add(gs2wg.latwgs(lin.x2, lin.y2))
                                coords.Add(lin.z2)
                                kmlPath.coordinates = coords
                                kmlPath.tessellate = TessellateLine
                                kmlPath.styleName = LineStyleName
                                kmlPath.altitudeMode = AltitudeMode
                                fold.addPath(kmlPath)

                            End If
                        Next

                    End If

                    If CheckBoxExpText = True Then
                        Dim txt As New myText
                        For Each txt In ListOfSelectedTexts
                            If txt.LayerName = CurLayer.LayerName Then
                                Dim aStyleText As New placemarkStyle
                                ' Text styles differ from point styles by an icon scale of 0 and a
                                ' fixed icon path from the table. The label shown is the text
                                ' string set on the placemark below.
                                Dim TextStyleName As String = ekyHrWWdEQ(10906) & counterTextStyle
                                counterTextStyle = counterTextStyle + 1
                                aStyleText.styleName = TextStyleName
                                aStyleText.color = GetKmlColor(txt.LayerName, txt.Color)
                                aStyleText.iconScale = 0.0
                                aStyleText.iconPath = ekyHrWWdEQ(10928)
                                ' With KeepDwgHeight the drawing's own text height is written;
                                ' otherwise every text uses the single KmlTextHeight value, which
                                ' is 1.0 by default.
                                If KeepDwgHeight = True Then
                                    aStyleText.textHeight = txt.Height
                                Else
                                    aStyleText.textHeight = KmlTextHeight
                                End If

                                fold.addPlacemarkStyle(aStyleText)

                                Dim kmlPlacemark As New Placemark
                                kmlPlacemark.lat = gs2wg.latwgs(txt.x, txt.y)
                                kmlPlacemark.lng = gs2wg.lonwgs(txt.x, txt.y)
                                kmlPlacemark.z = txt.z
                                kmlPlacemark.styleName = TextStyleName
                                kmlPlacemark.altitudeMode = AltitudeMode
                                kmlPlacemark.name = txt.TextString
                                fold.addPlacemark(kmlPlacemark)

                            End If
                        Next
                    End If

                    If CheckBoxExpMText = True Then
                        Dim Mtxt As New myMText
                        For Each Mtxt In ListOfSelectedMTexts
                            If Mtxt.LayerName = CurLayer.LayerName Then
                                Dim aStyleText As New placemarkStyle
                                ' This numbering continues from the Text branch, so MText style
                                ' numbers follow on from those used by texts.
                                Dim TextStyleName As String = ekyHrWWdEQ(11038) & counterTextStyle
                                counterTextStyle = counterTextStyle + 1
                                aStyleText.styleName = TextStyleName
                                aStyleText.color = GetKmlColor(Mtxt.LayerName, Mtxt.Color)

                                aStyleText.iconScale = 0.0

                                aStyleText.iconPath = ekyHrWWdEQ(11060)
                                If KeepDwgHeight = True Then
                                    aStyleText.textHeight = Mtxt.Height
                                Else
                                    aStyleText.textHeight = KmlTextHeight
                                End If
                                fold.addPlacemarkStyle(aStyleText)

                                Dim kmlPlacemark As New Placemark
                                kmlPlacemark.lat = gs2wg.latwgs(Mtxt.x, Mtxt.y)
                                kmlPlacemark.lng = gs2wg.lonwgs(Mtxt.x, Mtxt.y)
                                kmlPlacemark.z = Mtxt.z
                                kmlPlacemark.styleName = TextStyleName
                                kmlPlacemark.altitudeMode = AltitudeMode
                                kmlPlacemark.name = Mtxt.TextString
                                fold.addPlacemark(kmlPlacemark)

                            End If
                        Next
                    End If

                    If CheckBoxExpPolylines = True Then
                        Dim polRead As New my3dPolyline
                        For Each polRead In ListOfSelected3dPolylines
                            If polRead.LayerName = CurLayer.LayerName Then
                                Dim aStylePath As New pathStyle
                                Dim StyleName As String = ekyHrWWdEQ(11170) & counterLineStyle.ToString
                                counterLineStyle = counterLineStyle + 1
                                aStylePath.styleName = StyleName
                                aStylePath.color = GetKmlColor(polRead.LayerName, polRead.Color)
                                aStylePath.lineWidth = LineWidth
                                fold.addPathStyle(aStylePath)

                                Dim kmlPath As New Path
                                Dim coords As New List(Of Double)
                                ' 3D polyline Vertices is read as a flat list of x, y, z triples.
                                ' For example, six values (0,0,5, 10,0,6) give two vertices: i=0
                                ' uses 0,0 with z 5, and i=3 uses 10,0 with z 6. No closing vertex
                                ' is added here, unlike the lightweight polyline branch.
                                For i = 0 To polRead.Vertices.Count - 1 Step 3
                                    coords.Add(gs2wg.lonwgs(polRead.Vertices(i), polRead.Vertices(i + 1)))
                                    coords.Add(gs2wg.latwgs(polRead.Vertices(i), polRead.Vertices(i + 1)))
                                    coords.Add(polRead.Vertices(i + 2))

                                Next
                                kmlPath.coordinates = coords
                                kmlPath.tessellate = TessellateLine
                                kmlPath.styleName = StyleName
                                kmlPath.altitudeMode = AltitudeMode
                                fold.addPath(kmlPath)

                            End If
                        Next

                        ' Lightweight polylines are exported inside the same CheckBoxExpPolylines
                        ' switch as 3D polylines and use the same line style counter.
                        Dim polRead1 As New mylwPoliline
                        For Each polRead1 In ListOfSelectedLwPolylines
                            If polRead1.LayerName = CurLayer.LayerName Then
                                Dim aStylePath1 As New pathStyle
                                Dim StyleName1 As String = ekyHrWWdEQ(11192) & counterLineStyle.ToString
                                counterLineStyle = counterLineStyle + 1
                                aStylePath1.styleName = StyleName1
                                aStylePath1.color = GetKmlColor(polRead1.LayerName, polRead1.Color)
                                aStylePath1.lineWidth = LineWidth
                                fold.addPathStyle(aStylePath1)

                                Dim path1 As New Path
                                Dim coords1 As New List(Of Double)
                                ' Lightweight polyline Vertices holds x, y pairs only, so the step
                                ' is 2 and every vertex gets the single Elevation as its z. Four
                                ' values (0,0, 10,0) give two vertices with six coordinate
                                ' doubles.
                                For i = 0 To polRead1.Vertices.Count - 1 Step 2
                                    coords1.Add(gs2wg.lonwgs(polRead1.Vertices(i), polRead1.Vertices(i + 1)))
                                    coords1.Add(gs2wg.latwgs(polRead1.Vertices(i), polRead1.Vertices(i + 1)))
                                    coords1.Add(polRead1.Elevation)

                                Next
                                ' For a closed polyline the first vertex is appended again so the
                                ' path returns to its start. The four-value example above then
                                ' yields three vertices, nine doubles.
                                If polRead1.Closed = True Then
                                    coords1.Add(gs2wg.lonwgs(polRead1.Vertices(0), polRead1.Vertices(1)))
                                    coords1.Add(gs2wg.latwgs(polRead1.Vertices(0), polRead1.Vertices(1)))
                                    coords1.Add(polRead1.Elevation)
                                End If

                                path1.coordinates = coords1
                                path1.tessellate = TessellateLine
                                path1.styleName = StyleName1
                                path1.altitudeMode = AltitudeMode
                                fold.addPath(path1)

                            End If
                        Next

                    End If

                    If CheckBoxExp3dFaces = True Then
                        Dim PolRead3dFace As New my3dFace
                        For Each PolRead3dFace In ListOfSelected3dFaces
                            If PolRead3dFace.LayerName = CurLayer.LayerName Then
                                Dim aStylePath As New pathStyle
                                Dim StyleName As String = ekyHrWWdEQ(11214) & counterLineStyle.ToString
                                counterLineStyle = counterLineStyle + 1
                                aStylePath.styleName = StyleName
                                aStylePath.color = GetKmlColor(PolRead3dFace.LayerName, PolRead3dFace.Color)
                                aStylePath.lineWidth = LineWidth
                                fold.addPathStyle(aStylePath)

                                Dim kmlPath As New Path
                                Dim coords As New List(Of Double)
                                ' Face vertices are read as x, y, z triples, the same as 3D
                                ' polylines. The face is written as a path through its vertices in
                                ' stored order, and no closing vertex is added.
                                For i = 0 To PolRead3dFace.Vertices.Count - 1 Step 3
                                    coords.Add(gs2wg.lonwgs(PolRead3dFace.Vertices(i), PolRead3dFace.Vertices(i + 1)))
                                    coords.Add(gs2wg.latwgs(PolRead3dFace.Vertices(i), PolRead3dFace.Vertices(i + 1)))
                                    coords.Add(PolRead3dFace.Vertices(i + 2))

                                Next
                                kmlPath.coordinates = coords
                                kmlPath.tessellate = TessellateLine
                                kmlPath.styleName = StyleName
                                kmlPath.altitudeMode = AltitudeMode
                                fold.addPath(kmlPath)

                            End If
                        Next

                    End If


                    If CheckBoxExpCircles = True Then
                        Dim PolRead As New myCircle
                        For Each PolRead In ListOfSelectedCircles
                            If PolRead.LayerName = CurLayer.LayerName Then
                                Dim aStylePath As New pathStyle
                                Dim StyleName As String = ekyHrWWdEQ(11236) & counterLineStyle.ToString
                                counterLineStyle = counterLineStyle + 1
                                aStylePath.styleName = StyleName
                                aStylePath.color = GetKmlColor(PolRead.LayerName, PolRead.Color)
                                aStylePath.lineWidth = LineWidth
                                fold.addPathStyle(aStylePath)

                                Dim kmlPath As New Path
                                Dim coords As New List(Of Double)
                                ' A circle is exported as a path through whatever x, y, z triples
                                ' its Vertices list already holds; no points are computed here.
                                ' The path is left unclosed unless the stored list repeats the
                                ' first point.
                                For i = 0 To PolRead.Vertices.Count - 1 Step 3
                                    coords.Add(gs2wg.lonwgs(PolRead.Vertices(i), PolRead.Vertices(i + 1)))
                                    coords.Add(gs2wg.latwgs(PolRead.Vertices(i), PolRead.Vertices(i + 1)))
                                    coords.Add(PolRead.Vertices(i + 2))

                                Next
                                kmlPath.coordinates = coords
                                kmlPath.tessellate = TessellateLine
                                kmlPath.styleName = StyleName
                                kmlPath.altitudeMode = AltitudeMode
                                fold.addPath(kmlPath)

                            End If
                        Next

                    End If
                    ' The folder is added even when no entity matched the layer, so an exported
                    ' layer can yield an empty folder.
                    doc1.addFolder(fold)
                End If
            Next
            doc1.save()


        End If

    End Sub


    ''' <summary>
    ''' Resolves a colour to a row of the hexcolors resource, with the row index taken as the
    ''' numeric colour index. BYLAYER is resolved through the layer's colour name, and colour names
    ''' map to indices 1 to 7. For example, "RED" gives "1" and row 1, while "BYLAYER" on a layer
    ''' reported as "BLUE" gives 5.
    ''' </summary>
    Private Function GetKmlColor(layerName As String, objectColor As String) As String

        'objectColor: color cad obj
        Dim LYColor As String = ""
        ' "7" is the default index, and both BLACK and WHITE map to it.
        Dim CadColor As String = "7"
        Dim ColorIndex As Integer
        Dim colorstotal As String = My.Resources.hexcolors
        Dim rowofcolor() As String
        Dim ColorToReturn As String
        Select Case objectColor

            Case "BYLAYER"
                LYColor = findMylayerColor(layerName)
                If LYColor = "WHITE" Then
                    CadColor = 7
                ElseIf LYColor = "RED" Then
                    CadColor = 1
                ElseIf LYColor = "YELLOW" Then
                    CadColor = 2
                ElseIf LYColor = "GREEN" Then
                    CadColor = 3
                ElseIf LYColor = "CYAN" Then
                    CadColor = 4
                ElseIf LYColor = "BLUE" Then
                    CadColor = 5
                ElseIf LYColor = "MAGENTA" Then
                    CadColor = 6
                ElseIf LYColor = "WHITE" Then
                    CadColor = 7
                Else
                    ' A layer colour that is not one of the listed names is passed through as-is
                    ' and parsed as a number below.
                    CadColor = LYColor

                End If
            Case "BLACK"
                CadColor = "7"
            Case "RED"
                CadColor = "1"
            Case "YELLOW"
                CadColor = "2"
            Case "GREEN"
                CadColor = "3"
            Case "CYAN"
                CadColor = "4"
            Case "BLUE"
                CadColor = "5"
            Case "MAGENTA"
                CadColor = "6"
            Case "WHITE"
                CadColor = "7"
            Case Else
                ' Any other object colour, such as a plain index like "34", is passed through and
                ' parsed as a number below.
                CadColor = objectColor


        End Select

        Try
            ' A value that CInt cannot convert throws and falls back to index 0; a negative value
            ' is made positive. For example, "-3" gives 3, and "BYBLOCK" gives 0.
            ColorIndex = Math.Abs(CInt(CadColor))
        Catch ex As Exception
            ColorIndex = 0
        End Try

        ' Indices above 255 also fall back to 0, so the accepted range is 0 to 255.
        If ColorIndex > 255 Then
            ColorIndex = 0
        End If

        ' The resource text is split on carriage returns, and the row at ColorIndex is returned
        ' exactly as split, so row 0 is the first line of the resource.
        rowofcolor = colorstotal.Split(Chr(13))
        ColorToReturn = rowofcolor(ColorIndex)
        Return ColorToReturn
    End Function

    ''' <summary>
    ''' Builds the number's default string and, when the current culture's decimal separator is not
    ''' the table string it compares against, replaces every occurrence of that separator with a
    ''' second table string.
    ''' </summary>
    Private Shared Function FormatInvariantDecimal(ByVal aNumber As Double) As String
        Dim separator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

        If separator = ekyHrWWdEQ(11612) Then
            Return aNumber.ToString
        Else
            Return aNumber.ToString.Replace(separator, ekyHrWWdEQ(11618))
        End If
    End Function

End Class

Partial Public Class Class_CadCommands_Pelvodex
    Partial Public Class mylayer
        ''' <summary>
        ''' LayerName is matched against each entity's LayerName and also names the layer's folder.
        ''' </summary>
        Public LayerColor, LayerName As String
        ''' <summary>
        ''' The export uses only LayerOn and layerFreeze, exporting a layer only when it is on and
        ''' not frozen. LayerLock has no effect on it.
        ''' </summary>
        Public LayerOn, layerFreeze, LayerLock As Boolean
        Public Layerlineweight As String
        Private _layerDescription, _colorIndex As String
    End Class
End Class

End Class
