' Builds a KML document from AutoCAD entities already gathered into the class's selection lists,
' with one folder per visible layer, and then saves it. The export walks the selected layers in
' order. Inside each layer it filters every enabled entity list by exact layer name, so entities
' on layers that are off or frozen are skipped. Each exported entity gets its own freshly numbered
' style, whose color comes from GetAcadColorHex; that function turns ByLayer and named colors into
' an index into a resource color table. Positions pass through one CoordinateConverter (latwgs,
' lonwgs), while heights are copied unchanged. FormatCoordinate renders numbers with a dot decimal
' separator, and mylayer holds the per-layer flags the export checks.
Imports System.Security
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System
Partial Public Class ixneNex
    Partial Public Class Class_CadCommands_elmeTo

        ''' <summary>
        ''' Converts AutoCAD entities to kml entities. Processing ends with saving the *.kml file.
        ''' </summary>
        ''' <param name="TessellateLine">If non-zero, the connecting line is to be tessellated</param>
        ''' <param name="LineWidth">Type width of KML feature</param>
        ''' <param name="AltitudeMode">Type altitude mode i.e. "absolute"</param>
        ''' <param name="KmlIconPath">Type path of icon for the KML points</param>
        ''' <param name="IconSize">Type size of Icon</param>
        ''' <param name="KmlFileSavePath">Choose the kml file save path</param>
        ''' <param name="KeepDwgHeight">Keep height from AutoCAD. Set True or False</param>
        Public Sub FromAutocadEntitiesToKmlEntities(ByVal TessellateLine As Integer, ByVal LineWidth As Double, ByVal AltitudeMode As String, ByVal KmlIconPath As String, ByVal IconSize As Double, ByVal CheckBoxExpPoints As Boolean,
ByVal CheckBoxExpLines As Boolean, ByVal CheckBoxExpText As Boolean, ByVal CheckBoxExpMText As Boolean, ByVal CheckBoxExpPolylines As Boolean,
ByVal CheckBoxExp3dFaces As Boolean, ByVal CheckBoxExpCircles As Boolean,
 ByVal KeepDwgHeight As Boolean, ByVal KmlFileSavePath As String, Optional ByVal KmlTextHeight As Double = 1)

            ' One converter serves every entity. Each call passes the same drawing x and y to both
            ' latwgs and lonwgs, and the results are stored as latitude and longitude.
            Dim gr As New CoordinateConverter()

            ' Point styles are numbered placemarkstyle1, placemarkstyle2 and so on across the
            ' whole document, not restarted per layer, so style names stay distinct between
            ' folders.
            Dim pointstyleCount As Integer = 1
            ' This counter is shared by lines, 3D polylines, lightweight polylines, 3D faces and
            ' circles, in that order inside each layer. For example, two lines and one circle on
            ' the first layer yield linestyle1, linestyle2 and linestyle3.
            Dim linestyleCount As Integer = 1
            ' Text and MText styles share this counter with each other, separate from the point
            ' counter, under their own "textstyle" prefix.
            Dim styleCount As Integer = 1

            Dim doc As New Document
            ' The document takes the save path as its name. doc.save is called once at the end,
            ' after every folder has been added.
            doc.SetName(KmlFileSavePath)

            For Each mlayer In ListOfSelectedLayers
                ' Only layers that are on and not frozen get a folder. A qualifying layer with no
                ' matching entities still yields an empty folder, because addFolder runs for it
                ' unconditionally below.
                If mlayer.LayerOn = True And Not mlayer.layerFreeze Then
                    Dim fold As New folder
                    fold.setName(mlayer.LayerName)

                    If CheckBoxExpPoints = True Then
                        Dim mpoint As New myPoint
                        For Each mpoint In ListOfSelectedPoints
                            ' Layer matching is an exact, case-sensitive string comparison with
                            ' the layer's name.
                            If mpoint.LayerName = mlayer.LayerName Then
                                Dim pointstyle As String = ""
                                Dim mplacestyle As New placemarkStyle

                                ' A new style is made for every point rather than one per color,
                                ' so a layer with many points adds as many styles as placemarks.
                                pointstyle = "placemarkstyle" + pointstyleCount.ToString
                                pointstyleCount = pointstyleCount + 1

                                mplacestyle.styleName = pointstyle
                                ' Color is resolved per entity, so a ByLayer entity on a Red layer
                                ' and an entity set to Red explicitly get the same hex value.
                                mplacestyle.color = GetAcadColorHex(mpoint.LayerName, mpoint.Color)
                                mplacestyle.iconScale = IconSize
                                mplacestyle.iconPath = KmlIconPath
                                fold.addPlacemarkStyle(mplacestyle)

                                Dim mPlace As New Placemark
                                ' Placemarks store latitude and longitude in separate fields. The
                                ' paths below use a flat list ordered longitude, latitude, height
                                ' instead.
                                mPlace.lat = gr.latwgs(mpoint.x, mpoint.y)

                                mPlace.lng = gr.lonwgs(mpoint.x, mpoint.y)


                                ' The drawing z is copied as is, and AltitudeMode is passed
                                ' through unchanged to say how that height is read.
                                mPlace.z = mpoint.z
                                mPlace.styleName = pointstyle
                                mPlace.altitudeMode = AltitudeMode
                                fold.addPlacemark(mPlace)
                            End If

                        Next

                    End If

                    If CheckBoxExpLines = True Then
                        Dim mline As New myLine
                        For Each mline In ListOfSelectedLines
                            If mline.LayerName = mlayer.LayerName Then
                                Dim lineStyle As New pathStyle
                                Dim lstyle As String = ""


                                lstyle = "linestyle" + linestyleCount.ToString
                                linestyleCount = linestyleCount + 1


                                lineStyle.styleName = lstyle
                                lineStyle.color = GetAcadColorHex(mline.LayerName, mline.Color)
                                lineStyle.lineWidth = LineWidth
                                fold.addPathStyle(lineStyle)

                                Dim mPath As New Path
                                Dim coord As New List(Of Double)
                                ' Each vertex adds three values in KML coordinate order:
                                ' longitude, latitude, then the untouched drawing z. A line
                                ' therefore contributes six values.
                                coord.Add(gr.lonwgs(mline.x1, mline.y1))
                                coord.Add(gr.latwgs(mline.x1, mline.y1))
                                coord.Add(mline.z1)
                                coord.Add(gr.lonwgs(mline.x2, mline.y2))
                                coord.Add(gr.latwgs(mline.x2, mline.y2))
                                coord.Add(mline.z2)
                                mPath.coordinates = coord
                                ' TessellateLine is handed to the path exactly as the caller gave
                                ' it.
                                mPath.tessellate = TessellateLine
                                mPath.styleName = lstyle
                                mPath.altitudeMode = AltitudeMode
                                fold.addPath(mPath)

                            End If
                        Next

                    End If

                    If CheckBoxExpText = True Then
                        Dim myline As New myText
                        For Each myline In ListOfSelectedTexts
                            If myline.LayerName = mlayer.LayerName Then
                                Dim mplacestyle As New placemarkStyle
                                Dim Tstyle As String = ""


                                Tstyle = "textstyle" + styleCount.ToString
                                styleCount = styleCount + 1


                                mplacestyle.styleName = Tstyle
                                mplacestyle.color = GetAcadColorHex(myline.LayerName, myline.Color)
                                ' Text placemarks use an icon scale of 0 instead of IconSize and
                                ' take their label from TextString below.
                                mplacestyle.iconScale = 0
                                mplacestyle.iconPath = ""
                                ' With KeepDwgHeight the drawing's own text height is copied.
                                ' Otherwise every label uses KmlTextHeight, which defaults to 1
                                ' when the caller omits it.
                                If KeepDwgHeight = True Then
                                    mplacestyle.textHeight = myline.Height
                                Else
                                    mplacestyle.textHeight = KmlTextHeight
                                End If

                                fold.addPlacemarkStyle(mplacestyle)
                                Dim mPlace As New Placemark
                                mPlace.lat = gr.latwgs(myline.x, myline.y)
                                mPlace.lng = gr.lonwgs(myline.x, myline.y)

                                mPlace.z = myline.z
                                mPlace.styleName = Tstyle
                                mPlace.altitudeMode = AltitudeMode
                                ' The text content becomes the placemark name, which is what KML
                                ' displays as its label.
                                mPlace.name = myline.TextString
                                fold.addPlacemark(mPlace)
                            End If

                        Next
                    End If

                    ' Same steps as plain text but drawn from the MText list. Its styles continue
                    ' numbering from where the plain text loop stopped.
                    If CheckBoxExpMText = True Then
                        Dim myline As New myMText
                        For Each myline In ListOfSelectedMTexts
                            If myline.LayerName = mlayer.LayerName Then
                                Dim mplacestyle As New placemarkStyle
                                Dim Tstyle As String = ""


                                Tstyle = "textstyle" + styleCount.ToString
                                styleCount = styleCount + 1


                                mplacestyle.styleName = Tstyle
                                mplacestyle.color = GetAcadColorHex(myline.LayerName, myline.Color)
                                mplacestyle.iconScale = 0
                                mplacestyle.iconPath = ""
                                If KeepDwgHeight = True Then
                                    mplacestyle.textHeight = myline.Height
                                Else
                                    mplacestyle.textHeight = KmlTextHeight
                                End If

                                fold.addPlacemarkStyle(mplacestyle)
                                Dim mPlace As New Placemark
                                mPlace.lat = gr.latwgs(myline.x, myline.y)
                                mPlace.lng = gr.lonwgs(myline.x, myline.y)

                                mPlace.z = myline.z
                                mPlace.styleName = Tstyle
                                mPlace.altitudeMode = AltitudeMode
                                mPlace.name = myline.TextString
                                fold.addPlacemark(mPlace)
                            End If

                        Next

                    End If

                    If CheckBoxExpPolylines = True Then
                        Dim mline As New my3dPolyline
                        For Each mline In ListOfSelected3dPolylines
                            If mline.LayerName = mlayer.LayerName Then
                                Dim lineStyle As New pathStyle
                                Dim lstyle As String = ""


                                lstyle = "linestyle" + linestyleCount.ToString
                                linestyleCount = linestyleCount + 1


                                lineStyle.styleName = lstyle
                                lineStyle.color = GetAcadColorHex(mline.LayerName, mline.Color)
                                lineStyle.lineWidth = LineWidth
                                fold.addPathStyle(lineStyle)

                                Dim mplace As New Path
                                Dim mPath As New List(Of Double)
                                ' Vertices is a flat list read in triples of x, y and z, so a list
                                ' of 9 values gives three path points. The loop reads items i+1
                                ' and i+2, so the count is expected to be a multiple of three.
                                For i = 0 To mline.Vertices.Count - 1 Step 3
                                    mPath.Add(gr.lonwgs(mline.Vertices.Item(i), mline.Vertices.Item(i + 1)))
                                    mPath.Add(gr.latwgs(mline.Vertices.Item(i), mline.Vertices.Item(i + 1)))
                                    mPath.Add(mline.Vertices.Item(i + 2))

                                Next

                                mplace.coordinates = mPath
                                mplace.tessellate = TessellateLine
                                mplace.styleName = lstyle
                                mplace.altitudeMode = AltitudeMode
                                fold.addPath(mplace)

                            End If
                        Next

                        ' Lightweight polylines share this checkbox with 3D polylines, and the
                        ' line style counter keeps running across both lists.
                        Dim mline2 As New mylwPoliline
                        For Each mline2 In ListOfSelectedLwPolylines
                            If mline2.LayerName = mlayer.LayerName Then
                                Dim lineStyle As New pathStyle
                                Dim lstyle As String = ""


                                lstyle = "linestyle" + linestyleCount.ToString
                                linestyleCount = linestyleCount + 1


                                lineStyle.styleName = lstyle
                                lineStyle.color = GetAcadColorHex(mline2.LayerName, mline2.Color)
                                lineStyle.lineWidth = LineWidth
                                fold.addPathStyle(lineStyle)

                                Dim mplace As New Path
                                Dim mPath As New List(Of Double)
                                ' Here Vertices holds only x, y pairs, so the step is 2 and every
                                ' point takes the polyline's single Elevation as its height.
                                For i = 0 To mline2.Vertices.Count - 1 Step 2
                                    mPath.Add(gr.lonwgs(mline2.Vertices.Item(i), mline2.Vertices.Item(i + 1)))
                                    mPath.Add(gr.latwgs(mline2.Vertices.Item(i), mline2.Vertices.Item(i + 1)))
                                    mPath.Add(mline2.Elevation)

                                Next
                                ' A closed polyline repeats its first vertex at the end so the
                                ' path returns to its start. For vertices 0,0 10,0 10,5 this gives
                                ' four points, the last equal to the first.
                                If mline2.Closed = True Then
                                    mPath.Add(gr.lonwgs(mline2.Vertices.Item(0), mline2.Vertices.Item(1)))
                                    mPath.Add(gr.latwgs(mline2.Vertices.Item(0), mline2.Vertices.Item(1)))
                                    mPath.Add(mline2.Elevation)

                                End If

                                mplace.coordinates = mPath
                                mplace.tessellate = TessellateLine
                                mplace.styleName = lstyle
                                mplace.altitudeMode = AltitudeMode
                                fold.addPath(mplace)

                            End If
                        Next

                    End If

                    ' 3D faces are exported as paths through their stored vertices with a line
                    ' style; no polygon is created.
                    If CheckBoxExp3dFaces = True Then
                        Dim mline As New my3dFace
                        For Each mline In ListOfSelected3dFaces
                            If mline.LayerName = mlayer.LayerName Then
                                Dim lineStyle As New pathStyle
                                Dim lstyle As String = ""


                                lstyle = "linestyle" + linestyleCount.ToString
                                linestyleCount = linestyleCount + 1


                                lineStyle.styleName = lstyle
                                lineStyle.color = GetAcadColorHex(mline.LayerName, mline.Color)
                                lineStyle.lineWidth = LineWidth
                                fold.addPathStyle(lineStyle)

                                Dim mplace As New Path
                                Dim mPath As New List(Of Double)
                                ' Same x, y, z triple layout as the 3D polylines above.
                                For i = 0 To mline.Vertices.Count - 1 Step 3
                                    mPath.Add(gr.lonwgs(mline.Vertices.Item(i), mline.Vertices.Item(i + 1)))
                                    mPath.Add(gr.latwgs(mline.Vertices.Item(i), mline.Vertices.Item(i + 1)))
                                    mPath.Add(mline.Vertices.Item(i + 2))

                                Next

                                mplace.coordinates = mPath
                                mplace.tessellate = TessellateLine
                                mplace.styleName = lstyle
                                mplace.altitudeMode = AltitudeMode
                                fold.addPath(mplace)
                            End If

                        Next

                    End If

                    ' Circles arrive as a vertex list in the same triple layout, so a circle
                    ' appears as a path through whatever points were stored for it.
                    If CheckBoxExpCircles = True Then
                        Dim mline As New myCircle
                        For Each mline In ListOfSelectedCircles
                            If mline.LayerName = mlayer.LayerName Then
                                Dim lineStyle As New pathStyle
                                Dim lstyle As String = ""


                                lstyle = "linestyle" + linestyleCount.ToString
                                linestyleCount = linestyleCount + 1


                                lineStyle.styleName = lstyle
                                lineStyle.color = GetAcadColorHex(mline.LayerName, mline.Color)
                                lineStyle.lineWidth = LineWidth
                                fold.addPathStyle(lineStyle)

                                Dim mplace As New Path
                                Dim mPath As New List(Of Double)
                                For i = 0 To mline.Vertices.Count - 1 Step 3
                                    mPath.Add(gr.lonwgs(mline.Vertices.Item(i), mline.Vertices.Item(i + 1)))
                                    mPath.Add(gr.latwgs(mline.Vertices.Item(i), mline.Vertices.Item(i + 1)))
                                    mPath.Add(mline.Vertices.Item(i + 2))

                                Next

                                mplace.coordinates = mPath
                                mplace.tessellate = TessellateLine
                                mplace.styleName = lstyle
                                mplace.altitudeMode = AltitudeMode
                                fold.addPath(mplace)

                            End If
                        Next

                    End If


                    ' The folder is added only after all entity kinds are handled, so its content
                    ' follows the fixed order points, lines, texts, mtexts, polylines, faces,
                    ' circles.
                    doc.addFolder(fold)

                End If
            Next

            doc.save()

        End Sub
        ''' <summary>
        ''' Turns an entity color into a hex string taken from a resource table. Named colors map to
        ''' indices 1 to 7. ByLayer first looks up the layer's color via findMylayerColor and
        ''' applies the same mapping, and any other value is parsed as a number. For example,
        ''' ByLayer on a layer whose color is Red gives index 1, and the string 42 gives index 42.
        ''' </summary>
        Private Function GetAcadColorHex(layerName As String, colorName As String) As String


            Dim colorindex As Integer = 0
            Dim strcolorindex = ""
            Dim inputcolor As String = colorName


            Select Case inputcolor
                Case "ByLayer"
                    Dim layercolor As String = findMylayerColor(layerName)
                    Select Case layercolor
                        Case "UnreadableColorName"
                            strcolorindex = 7
                        Case "Red"
                            strcolorindex = 1
                        Case "Yellow"
                            strcolorindex = 2
                        Case "Green"
                            strcolorindex = 3
                        Case "Cyan"
                            strcolorindex = 4
                        Case "Blue"
                            strcolorindex = 5
                        Case "Magenta"
                            strcolorindex = 6
                        Case "White"
                            strcolorindex = 7
                        Case Else
                            ' A layer color that matches no name falls through as its text and is
                            ' parsed as a number below.
                            strcolorindex = layercolor
                    End Select
                Case "UnreadableColorName"
                    strcolorindex = 7
                Case "Red"
                    strcolorindex = 1
                Case "Yellow"
                    strcolorindex = 2
                Case "Green"
                    strcolorindex = 3
                Case "Cyan"
                    strcolorindex = 4
                Case "Blue"
                    strcolorindex = 5
                Case "Magenta"
                    strcolorindex = 6
                Case "White"
                    strcolorindex = 7
                Case Else
                    strcolorindex = inputcolor
            End Select


            Try
                ' Abs turns a negative index positive, so -3 reads entry 3. Text that CInt cannot
                ' convert throws and falls back to index 0.
                colorindex = Math.Abs(CInt(strcolorindex))
            Catch ex As Exception
                colorindex = 0
            End Try


            ' Indices above 255 also fall back to 0, keeping the lookup within entries 0 to 255.
            If colorindex > 255 Then
                colorindex = 0
            End If

            ' The resource text is split into lines and the line at colorindex is returned, so the
            ' line order must match the color index order.
            Return My.Resources.hexcolors().Split(vbNewLine)(colorindex)


        End Function
        ''' <summary>
        ''' Produces a number's default string with a dot as the decimal separator whatever the
        ''' current culture. Under a comma culture, 12.5 first prints as 12,5 and is then rewritten
        ''' to 12.5.
        ''' </summary>
        Private Shared Function FormatCoordinate(ByVal n As Double) As String
            Dim separator As String =
            System.Globalization.CultureInfo.
            CurrentCulture.NumberFormat.NumberDecimalSeparator
            ' Under a dot culture the default string already has the right separator and is
            ' returned unchanged.
            If separator = "." Then
                Return n.ToString
            Else


                Return n.ToString.Replace(separator, ".")
            End If

        End Function

        Partial Public Class mylayer
            Sub New()
            End Sub
            ''' <summary>
            ''' This is the name the export compares, by exact string equality, with each entity's
            ''' LayerName.
            ''' </summary>
            Public LayerName As String
            ''' <summary>
            ''' The export loop reads fields with these names: a layer is exported only when LayerOn
            ''' is True and layerFreeze is False.
            ''' </summary>
            Public LayerOn As Boolean
            Public layerFreeze As Boolean
            Public LayerLock As Boolean
            Public Layerlineweight As String
        End Class
    End Class
End Class
