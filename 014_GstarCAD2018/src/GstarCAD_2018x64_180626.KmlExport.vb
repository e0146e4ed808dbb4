' Converts the selected drawing entities into a KML document with one folder per layer.
' FromAutocadEntitiesToKmlEntities walks ListOfSelectedLayers. For each visible layer it fills a
' folder from the shared selection lists (points, lines, texts, MTexts, 3D and lightweight
' polylines, 3D faces, circles) whose LayerName matches, and each entity kind is gated by its own
' flag. The lists must already be filled before the call. Every exported entity gets its own
' style, with a color from getMylayerColor, which resolves a color name or index to a line of the
' hexcolors resource. Drawing x,y pairs pass through gs2wg.Class1 to become latitude and
' longitude, z is copied unchanged, and the document is saved once at the end.
#Region "       Imports"


Imports gs2wg
Imports System.ComponentModel
Imports System.IO
Imports GstarCAD_2018.e6Md9cVaPXo7dBt9Fx
Imports System.Math


#End Region


Partial Public Class GstarCAD_2018x64_180626

    Partial Public Class Class_CadCommands_GstarCAD

        <LicenseProvider(GetType(eCfH05NpnAb8xd6cN7.eJHYSerAR5NdplpJp0))>
        Partial Public Class mylayer

            ''' <summary>
            ''' Only LayerName, LayerOn and layerFreeze are read by the export in this class.
            ''' LayerLock plays no part, so a locked layer exports exactly like an unlocked one.
            ''' </summary>
            Public LayerColor As String
            Public LayerName As String
            Public LayerOn As Boolean
            Public layerFreeze As Boolean
            Public LayerLock As Boolean
            Public Layerlineweight As String
            Private extraData1 As String
            Private extraData2 As String
            Sub New()
            End Sub

        End Class

        ''' <summary>
        ''' The Boolean flags choose which selection lists are exported. LineWidth, TessellateLine
        ''' and AltitudeMode are copied unchanged onto every path or placemark. IconSize and
        ''' KmlIconPath reach point styles only, and KmlTextHeight (default 1.0) applies to text
        ''' only when KeepDwgHeight is False.
        ''' </summary>
        Public Sub FromAutocadEntitiesToKmlEntities(ByVal TessellateLine As Integer, ByVal LineWidth As Double,
                                                    ByVal AltitudeMode As String, ByVal KmlIconPath As String, ByVal IconSize As Double,
                                                     ByVal CheckBoxExpPoints As Boolean, ByVal CheckBoxExpLines As Boolean, ByVal CheckBoxExpText As Boolean,
                                                    ByVal CheckBoxExpMText As Boolean, ByVal CheckBoxExpPolylines As Boolean, ByVal CheckBoxExp3dFaces As Boolean,
                                                    ByVal CheckBoxExpCircles As Boolean, ByVal KeepDwgHeight As Boolean, ByVal KmlFileSavePath As String, Optional ByVal KmlTextHeight As Double = 1.0)


#Region "Starts Conversion to KML"

            ' When eWVHxdvdya(80) returns True the method leaves before anything is built, so no
            ' document is created and nothing is saved.
            If eWVHxdvdya(80) Then
                Exit Sub
            End If

            ' One converter instance serves every entity. latwgs and lonwgs both receive the
            ' drawing x and y of the same point, and each returns one half of the geographic
            ' position.
            Dim gs As New gs2wg.Class1
            ' Counters live for the whole call, not per layer, so style names stay unique across
            ' folders. For example, two points on the first layer and one on the second get
            ' suffixes 1, 2 and 3.
            Dim placemarkStyleCounter As Integer = 1
            Dim linestylecounter As Integer = 1
            Dim textstylecounter As Integer = 1
            Dim pathstylecounter As Integer = 1
            Dim primitivecounter As Integer = 1

            ' The save path is given to the document up front, and the single d.save() after the
            ' layer loop writes there.
            Dim d As New Document
            d.name(KmlFileSavePath)

            For Each li As mylayer In ListOfSelectedLayers

                ' Layers that are off or frozen are skipped together with all their entities. A
                ' visible layer always gets a folder, even when no entity of any enabled kind
                ' matches it.
                If li.LayerOn And li.layerFreeze = False Then
                    Dim fold As New folder
                    fold.setName(li.LayerName)

                    If CheckBoxExpPoints = True Then
                        Dim p As New myPoint
                        ' Entities are matched to the current layer by exact LayerName comparison,
                        ' so each enabled list is scanned once per visible layer. An entity whose
                        ' layer is not in ListOfSelectedLayers is never exported.
                        For Each p In ListOfSelectedPoints
                            If p.LayerName = li.LayerName Then
                                Dim s As String = ""
                                Dim st As New placemarkStyle
                                ' Each point gets a style of its own, named prefix plus counter.
                                ' The style is added to the folder before the placemark that
                                ' refers to it by that name.
                                s = ekyHrWWdEQ(7324) & placemarkStyleCounter.ToString
                                placemarkStyleCounter += 1
                                st.styleName = s
                                st.color = getMylayerColor(p.LayerName, p.Color)
                                st.iconScale = IconSize
                                st.iconPath = KmlIconPath
                                fold.addPlacemarkStyle(st)
                                Dim pm As New Placemark
                                ' Placemarks hold latitude and longitude in separate fields. z is
                                ' taken straight from the drawing with no conversion, and
                                ' AltitudeMode decides how it is interpreted.
                                pm.lat = gs.latwgs(p.x, p.y)
                                pm.lng = gs.lonwgs(p.x, p.y)
                                pm.z = p.z
                                pm.styleName = s
                                pm.altitudeMode = AltitudeMode
                                fold.addPlacemark(pm)
                            End If
                        Next
                    End If

                    If CheckBoxExpLines = True Then

                        Dim l As New myLine
                        For Each l In ListOfSelectedLines
                            If l.LayerName = li.LayerName Then

                                Dim ps As New pathStyle
                                ' Lines share linestylecounter with 3D polylines, lightweight
                                ' polylines, 3D faces and circles, so their suffixes interleave in
                                ' export order while the prefixes differ.
                                Dim s As String = ekyHrWWdEQ(7348) & linestylecounter.ToString
                                linestylecounter += 1
                                ps.styleName = s
                                ps.color = getMylayerColor(l.LayerName, l.Color)
                                ps.lineWidth = LineWidth
                                fold.addPathStyle(ps)
                                Dim pth As New Path
                                Dim coords As New List(Of Double)
                                ' Path coordinates are a flat list in longitude, latitude,
                                ' altitude order, three doubles per position, as KML coordinate
                                ' tuples require. A line therefore yields six doubles.
                                coords.Add(gs.lonwgs(l.x1, l.y1))
                                coords.Add(gs.latwgs(l.x1, l.y1))
                                coords.Add(l.z1)
                                coords.Add(gs.lonwgs(l.x2, l.y2))
                                coords.Add(gs.latwgs(l.x2, l.y2))
                                coords.Add(l.z2)
                                pth.coordinates = coords
                                pth.tessellate = TessellateLine
                                pth.styleName = s
                                pth.altitudeMode = AltitudeMode
                                fold.addPath(pth)
                            End If
                        Next
                    End If

                    If CheckBoxExpText = True Then

                        Dim t As New myText
                        For Each t In ListOfSelectedTexts
                            If t.LayerName = li.LayerName Then
                                Dim st As New placemarkStyle
                                ' Text and MText share textstylecounter. An MText exported after
                                ' two texts therefore gets suffix 3, although its prefix differs.
                                Dim s As String = ekyHrWWdEQ(7370) & CStr(textstylecounter)
                                textstylecounter += 1
                                st.styleName = s
                                st.color = getMylayerColor(t.LayerName, t.Color)
                                ' Unlike points, text styles force the icon scale to zero and use
                                ' a fixed icon path. The label text is carried by pm.name below.
                                st.iconScale = 0
                                st.iconPath = ekyHrWWdEQ(7392)
                                ' With KeepDwgHeight, a text 2.5 units high in the drawing keeps
                                ' 2.5. Otherwise every label uses KmlTextHeight, which is 1.0
                                ' unless the caller passes another value.
                                If KeepDwgHeight Then
                                    st.textHeight = t.Height
                                Else
                                    st.textHeight = KmlTextHeight
                                End If
                                fold.addPlacemarkStyle(st)
                                Dim pm As New Placemark
                                pm.lat = gs.latwgs(t.x, t.y)
                                pm.lng = gs.lonwgs(t.x, t.y)
                                pm.z = t.z
                                pm.styleName = s
                                pm.altitudeMode = AltitudeMode
                                pm.name = t.TextString
                                fold.addPlacemark(pm)
                            End If
                        Next
                    End If

                    If CheckBoxExpMText = True Then

                        ' Handled the same way as plain text, but reading ListOfSelectedMTexts
                        ' with its own style-name prefix.
                        Dim t As New myMText
                        For Each t In ListOfSelectedMTexts
                            If t.LayerName = li.LayerName Then
                                Dim st As New placemarkStyle
                                Dim s As String = ekyHrWWdEQ(7502) & CStr(textstylecounter)
                                textstylecounter += 1
                                st.styleName = s
                                st.color = getMylayerColor(t.LayerName, t.Color)
                                st.iconScale = 0
                                st.iconPath = ekyHrWWdEQ(7524)
                                If KeepDwgHeight Then
                                    st.textHeight = t.Height
                                Else
                                    st.textHeight = KmlTextHeight
                                End If
                                fold.addPlacemarkStyle(st)
                                Dim pm As New Placemark
                                pm.lat = gs.latwgs(t.x, t.y)
                                pm.lng = gs.lonwgs(t.x, t.y)
                                pm.z = t.z
                                pm.styleName = s
                                pm.altitudeMode = AltitudeMode
                                pm.name = t.TextString
                                fold.addPlacemark(pm)
                            End If
                        Next
                    End If

                    If CheckBoxExpPolylines = True Then

                        Dim pl As New my3dPolyline

                        For Each pl In ListOfSelected3dPolylines
                            If pl.LayerName = li.LayerName Then
                                Dim ps As New pathStyle
                                Dim s As String = ekyHrWWdEQ(7634) & CStr(linestylecounter)
                                linestylecounter += 1
                                ps.styleName = s
                                ps.color = getMylayerColor(pl.LayerName, pl.Color)
                                ps.lineWidth = LineWidth
                                fold.addPathStyle(ps)
                                Dim pth As New Path
                                Dim coords As New List(Of Double)
                                Dim n As Integer
                                ' Vertices is a flat x,y,z list whose count must be a multiple of
                                ' three. For example, 12 values give n = 0, 3, 6, 9, which makes
                                ' four positions and twelve doubles.
                                For n = 0 To pl.Vertices.Count - 1 Step +3
                                    coords.Add(gs.lonwgs(pl.Vertices(n), pl.Vertices(n + 1)))
                                    coords.Add(gs.latwgs(pl.Vertices(n), pl.Vertices(n + 1)))
                                    coords.Add(pl.Vertices(n + 2))
                                Next
                                pth.coordinates = coords
                                pth.tessellate = TessellateLine
                                pth.styleName = s
                                pth.altitudeMode = AltitudeMode
                                fold.addPath(pth)
                            End If
                        Next

                        ' Lightweight polylines are exported under the same flag as 3D polylines
                        ' and draw their style suffixes from the same counter.
                        Dim pll As New mylwPoliline
                        For Each pll In ListOfSelectedLwPolylines
                            If pll.LayerName = li.LayerName Then
                                Dim ps As New pathStyle
                                Dim s As String = ekyHrWWdEQ(7656) & CStr(linestylecounter)
                                linestylecounter += 1
                                ps.styleName = s
                                ps.color = getMylayerColor(pll.LayerName, pll.Color)
                                ps.lineWidth = LineWidth
                                fold.addPathStyle(ps)
                                Dim pth As New Path
                                Dim coords As New List(Of Double)
                                Dim n As Integer
                                ' Lightweight vertices are x,y pairs, and the polyline's single
                                ' Elevation serves as every altitude. A three-vertex polyline has
                                ' six values, so n = 0, 2, 4 gives nine doubles.
                                For n = 0 To pll.Vertices.Count - 1 Step +2
                                    coords.Add(gs.lonwgs(pll.Vertices(n), pll.Vertices(n + 1)))
                                    coords.Add(gs.latwgs(pll.Vertices(n), pll.Vertices(n + 1)))
                                    coords.Add(pll.Elevation)
                                Next
                                If pll.Closed Then ' Se la polilinea 2D è chiusa (polyline flag 1) chiudiamo anche il path KML ripetendo il primo punto
                                    ' Continuing the three-vertex example, closing appends a
                                    ' fourth position equal to the first, for twelve doubles in
                                    ' all.
                                    coords.Add(gs.lonwgs(pll.Vertices(0), pll.Vertices(1)))
                                    coords.Add(gs.latwgs(pll.Vertices(0), pll.Vertices(1)))
                                    coords.Add(pll.Elevation)
                                End If
                                pth.coordinates = coords
                                pth.tessellate = TessellateLine
                                pth.styleName = s
                                pth.altitudeMode = AltitudeMode
                                fold.addPath(pth)
                            End If
                        Next
                    End If


                    If CheckBoxExp3dFaces = True Then

                        ' 3D faces are written as paths, as outlines through their vertices in
                        ' stored order, and are not closed back to the first vertex here.
                        Dim pl As New my3dFace
                        For Each pl In ListOfSelected3dFaces

                            If pl.LayerName = li.LayerName Then
                                Dim ps As New pathStyle
                                Dim s As String = ekyHrWWdEQ(7678) & CStr(linestylecounter)
                                linestylecounter += 1
                                ps.styleName = s
                                ps.color = getMylayerColor(pl.LayerName, pl.Color)
                                ps.lineWidth = LineWidth
                                fold.addPathStyle(ps)

                                Dim pth As New Path
                                Dim coords As New List(Of Double)
                                Dim n As Integer

                                For n = 0 To pl.Vertices.Count - 1 Step +3

                                    coords.Add(gs.lonwgs(pl.Vertices(n), pl.Vertices(n + 1)))
                                    coords.Add(gs.latwgs(pl.Vertices(n), pl.Vertices(n + 1)))
                                    coords.Add(pl.Vertices(n + 2))
                                Next

                                pth.coordinates = coords
                                pth.tessellate = TessellateLine
                                pth.styleName = s
                                pth.altitudeMode = AltitudeMode
                                fold.addPath(pth)
                            End If
                        Next
                    End If

                    If CheckBoxExpCircles = True Then

                        Dim cir As New myCircle
                        For Each cir In ListOfSelectedCircles
                            If cir.LayerName = li.LayerName Then
                                Dim ps As New pathStyle
                                Dim s As String = ekyHrWWdEQ(7700) & CStr(linestylecounter)
                                linestylecounter += 1
                                ps.styleName = s
                                ps.color = getMylayerColor(cir.LayerName, cir.Color)
                                ps.lineWidth = LineWidth
                                fold.addPathStyle(ps)
                                Dim pth As New Path
                                Dim coords As New List(Of Double)
                                Dim n As Integer
                                ' Circles already arrive as a flat x,y,z vertex list, so they are
                                ' exported as a path through those points. No arc geometry is
                                ' computed in this method.
                                For n = 0 To cir.Vertices.Count - 1 Step +3
                                    coords.Add(gs.lonwgs(cir.Vertices(n), cir.Vertices(n + 1)))
                                    coords.Add(gs.latwgs(cir.Vertices(n), cir.Vertices(n + 1)))
                                    coords.Add(cir.Vertices(n + 2))
                                Next
                                pth.coordinates = coords
                                pth.tessellate = TessellateLine
                                pth.styleName = s
                                pth.altitudeMode = AltitudeMode
                                fold.addPath(pth)
                            End If
                        Next
                    End If
                    ' The folder is attached only after every enabled entity kind has been added
                    ' to it, so folder order follows the order of ListOfSelectedLayers.
                    d.addFolder(fold)
                End If
            Next
            ' The document is written once, after all layers. An exception thrown earlier in the
            ' loop means this call saves nothing.
            d.save()
#End Region

        End Sub


        ''' <summary>
        ''' colore is first matched against fixed constants. One constant defers to the layer's own
        ''' color from findMylayerColor, which is then run through a parallel table. Eight others
        ''' map to indexes 7, 1 to 6 and 7, and any other value is taken as index text. The index
        ''' then picks one line of the hexcolors resource.
        ''' </summary>
        Private Function getMylayerColor(ByVal LayerName As String, ByVal colore As String) As String
            'Restituisce il colore in formato AABBGGRR
            Dim colorHEX As String = ekyHrWWdEQ(7722)
            Dim colorSource As String
            Select Case colore
                Case ekyHrWWdEQ(7728)
                    colorSource = findMylayerColor(LayerName)
                    If colorSource = ekyHrWWdEQ(7750) Then
                        colorHEX = 7
                    ElseIf colorSource = ekyHrWWdEQ(7772) Then
                        colorHEX = 1
                    ElseIf colorSource = ekyHrWWdEQ(7786) Then
                        colorHEX = 2
                    ElseIf colorSource = ekyHrWWdEQ(7806) Then
                        colorHEX = 3
                    ElseIf colorSource = ekyHrWWdEQ(7824) Then
                        colorHEX = 4
                    ElseIf colorSource = ekyHrWWdEQ(7840) Then
                        colorHEX = 5
                    ElseIf colorSource = ekyHrWWdEQ(7856) Then
                        colorHEX = 6
                    ElseIf colorSource = ekyHrWWdEQ(7878) Then
                        colorHEX = 7
                    Else
                        ' A layer color not found in the table passes through unchanged and is
                        ' parsed as a number below, like a literal index.
                        colorHEX = colorSource
                    End If
                Case ekyHrWWdEQ(7896)
                    colorHEX = 7
                Case ekyHrWWdEQ(7918)
                    colorHEX = 1
                Case ekyHrWWdEQ(7932)
                    colorHEX = 2
                Case ekyHrWWdEQ(7952)
                    colorHEX = 3
                Case ekyHrWWdEQ(7970)
                    colorHEX = 4
                Case ekyHrWWdEQ(7986)
                    colorHEX = 5
                Case ekyHrWWdEQ(8002)
                    colorHEX = 6
                Case ekyHrWWdEQ(8024)
                    colorHEX = 7
                Case Else
                    colorHEX = colore
            End Select

            Dim intCol As Integer

            Try
                ' Abs folds negative values, so -3 becomes 3. Text that CInt cannot convert falls
                ' to 0, as does anything above 255, which keeps the index within 0 to 255.
                intCol = Abs(CInt(colorHEX))
            Catch ex As Exception
                intCol = 0
            End Try
            If intCol > 255 Then intCol = 0

            ' The resource text is split into lines with one entry per color index, and the entry
            ' at intCol is returned. Index 255 is reachable only if the resource holds at least
            ' 256 lines.
            Dim bigstring As String = My.Resources.hexcolors
            Dim sss() As String = bigstring.Split(vbCrLf)
            Return sss(intCol)
        End Function


        ''' <summary>
        ''' Formats value with the current culture's default ToString. Unless that culture's decimal
        ''' separator already equals ekyHrWWdEQ(8042), the separator is replaced with
        ''' ekyHrWWdEQ(8048). The default format emits no group separators, so only the decimal
        ''' separator is affected.
        ''' </summary>
        Private Shared Function ToDotDecimalString(ByVal value As Double) As String
            Dim separator As String
            separator = Globalization.CultureInfo.CurrentCulture().NumberFormat.NumberDecimalSeparator
            Dim result As String
            If separator = ekyHrWWdEQ(8042) Then
                result = value.ToString()
            Else
                result = value.ToString().Replace(separator, ekyHrWWdEQ(8048))
            End If
            Return result
        End Function
    End Class
End Class
