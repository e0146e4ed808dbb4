' Exports selected drawing entities to a KML document and supplies helpers around that export:
' coordinate range checks, a character filter, layer colour lookup and a message dialog.
' FromAutocadEntitiesToKmlEntities walks the selected layers and skips any layer that is off or
' frozen. For each remaining layer it fills one folder with one style plus one placemark or path
' per entity of each enabled type, then saves the document once at the end. Planar x,y values pass
' through latwgs and lonwgs of a gs2wg.Class1 instance, while z values are copied unchanged.
' Separately, checkEgsa tests the mSelected lists against fixed x and y bounds, and getLayerColors
' fills the four LayerColor fields through the COM session.
Imports Autodesk
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.ApplicationServices
Imports AunCAD
Imports ClassLibrary1.acad2021_x64_300.Class_CadCommands
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports System.Linq

Imports Autodesk.AutoCAD.DatabaseServices
Imports System.Windows.Forms
Imports Microsoft.Win32

Imports ComApp = AutoCAD.AcadApplication
Imports System.Runtime.InteropServices.Marshal
Imports Autodesk.AutoCAD.Internal
Imports System.Text

Imports AutoCAD
Imports Autodesk.AutoCAD.ApplicationServices.Application
Imports System.IO

Partial Public Class acad2021_x64_300
    Partial Public Class Class_CadCommands


        ''' <summary>
        ''' Every COM call in this part goes through this property, which returns whatever acadApp
        ''' holds at the moment of the call.
        ''' </summary>
        Private ReadOnly Property acad As AutoCAD.AcadApplication
            Get
                Return acadApp
            End Get
        End Property

        ''' <summary>
        ''' Set by getLayerColors. Each field holds either the colour index of one fixed layer, as a
        ''' string, or a fallback label when any of those layers cannot be read.
        ''' </summary>
        Private LayerColor1 As Object
        Private LayerColor2 As Object
        Private LayerColor3 As String
        Private LayerColor4 As String


#Region "autocad entities"
        ''' <summary>
        ''' Entity lists scanned by checkEgsa; the export method reads the ListOfSelected
        ''' collections instead.
        ''' </summary>
        Private mSelectedLwPolylines As List(Of mylwPoliline)
        Private mSelectedPoints As List(Of myPoint)
        Private mSelected3dPolylines As List(Of my3dPolyline)
        Private mSelectedLines As List(Of myLine)
        Private mSelectedTexts As List(Of myText)
        Private mSelectedMTexts As List(Of myMText)
        Private mSelectedCircles As List(Of myCircle)
        Private mSelected3dFaces As List(Of my3dFace)
#End Region


        ''' <summary>
        ''' Keeps only letters, digits, space, '=', '(', ')', '.' and ',' and drops every other
        ''' character, so "X: 12;3" becomes "X 123". Char.IsLetterOrDigit accepts any Unicode letter
        ''' or digit, not only ASCII. An empty input gives an empty string.
        ''' </summary>
        Private Function cleanEgsaCoord(ByVal e As String) As String

            Dim sb As New System.Text.StringBuilder
            Dim x As Char

            For Each x In e
                If Char.IsLetterOrDigit(x) Or x = " " Or x = "=" Or x = "(" Or x = ")" Or x = "." Or x = "," Then
                    sb.Append(x)
                End If
            Next
            Return sb.ToString()
        End Function

        Private Sub getLayerColors()

            ' connect2Cad runs inside the Try, so a failure while connecting also falls through to
            ' the fallback labels.
            Try
                connect2Cad()
                ' Layers.Item throws when the named layer is absent; each successful read stores
                ' the layer's ColorIndex as text.
                LayerColor1 = acad.ActiveDocument.Layers.Item("XCooRDiNAtION").TrueColor.ColorIndex.ToString
                LayerColor2 = acad.ActiveDocument.Layers.Item("YCooRDINATIoN").TrueColor.ColorIndex.ToString
                LayerColor3 = acad.ActiveDocument.Layers.Item("ELeVation").TrueColor.ColorIndex.ToString
                LayerColor4 = acad.ActiveDocument.Layers.Item("TeXT").TrueColor.ColorIndex.ToString
            Catch ex As Exception

                ' Any exception replaces all four values, including any already read from layers,
                ' so the fields never end up half from layers and half from fallbacks.
                LayerColor1 = "XCoordinate"
                LayerColor2 = "YCoordinate"
                LayerColor3 = "Elevation"
                LayerColor4 = "ColorText"
            End Try

        End Sub

        ''' <summary>
        ''' Shows the two strings in a modal Form_msg. ShowDialog blocks until the dialog closes,
        ''' and Using then disposes the form.
        ''' </summary>
        Public Sub lorlefen_message(ByVal msg1 As String, ByVal msg2 As String)
            Using msg As New Form_msg
                msg.Label1.Text = msg1
                msg.Label2.Text = msg2
                msg.ShowDialog()
            End Using
        End Sub


        ''' <summary>
        ''' Returns False at the first x outside IsXegsaNumber or the first y outside IsYegsaNumber.
        ''' It checks points, lines, 3D polylines, lightweight polylines, texts, mtexts, 3D faces
        ''' and circles in that order, and it never tests z. Each mSelected list must be assigned
        ''' beforehand, since For Each over Nothing throws. Empty lists pass, so with nothing
        ''' selected the result is True.
        ''' </summary>
        Public Function checkEgsa() As Boolean
            For Each pnt As myPoint In mSelectedPoints
                If IsXegsaNumber(pnt.x) = False Then
                    Return False
                End If
                If IsYegsaNumber(pnt.y) = False Then
                    Return False
                End If
            Next
            For Each ln As myLine In mSelectedLines
                If IsXegsaNumber(ln.x1) = False Then
                    Return False
                End If
                If IsYegsaNumber(ln.y1) = False Then
                    Return False
                End If
                If IsXegsaNumber(ln.x2) = False Then
                    Return False
                End If
                If IsYegsaNumber(ln.y2) = False Then
                    Return False
                End If
            Next
            ' 3D polyline coordinates are flat x,y,z triples, so stepping by 3 lands on each x and
            ' i + 1 on its y; {x0,y0,z0,x1,y1,z1} tests indices 0,1 and then 3,4.
            For Each ln As my3dPolyline In mSelected3dPolylines
                For i = 0 To UBound(ln.Coordinates) Step 3
                    If IsXegsaNumber(ln.Coordinates(i)) = False Then
                        Return False
                    End If
                    If IsYegsaNumber(ln.Coordinates(i + 1)) = False Then
                        Return False
                    End If
                Next
            Next
            For Each ln As mylwPoliline In mSelectedLwPolylines
                ' Lightweight polyline coordinates are flat x,y pairs with no z, hence the step of
                ' 2.
                For i = 0 To UBound(ln.Coordinates) Step 2
                    If IsXegsaNumber(ln.Coordinates(i)) = False Then
                        Return False
                    End If
                    If IsYegsaNumber(ln.Coordinates(i + 1)) = False Then
                        Return False
                    End If
                Next
            Next
            For Each txt As myText In mSelectedTexts
                If IsXegsaNumber(txt.x) = False Then
                    Return False
                End If
                If IsYegsaNumber(txt.y) = False Then
                    Return False
                End If
            Next
            For Each txt As myMText In mSelectedMTexts
                If IsXegsaNumber(txt.x) = False Then
                    Return False
                End If
                If IsYegsaNumber(txt.y) = False Then
                    Return False
                End If
            Next
            ' All four corners of a face are tested, each as an x,y pair.
            For Each fc As my3dFace In mSelected3dFaces
                If IsXegsaNumber(fc.x1) = False Then
                    Return False
                End If
                If IsYegsaNumber(fc.y1) = False Then
                    Return False
                End If
                If IsXegsaNumber(fc.x2) = False Then
                    Return False
                End If
                If IsYegsaNumber(fc.y2) = False Then
                    Return False
                End If
                If IsXegsaNumber(fc.x3) = False Then
                    Return False
                End If
                If IsYegsaNumber(fc.y3) = False Then
                    Return False
                End If
                If IsXegsaNumber(fc.x4) = False Then
                    Return False
                End If
                If IsYegsaNumber(fc.y4) = False Then
                    Return False
                End If
            Next
            For Each crc As myCircle In mSelectedCircles
                If IsXegsaNumber(crc.x) = False Then
                    Return False
                End If
                If IsYegsaNumber(crc.y) = False Then
                    Return False
                End If
            Next

            Return True

        End Function

        ''' <summary>
        ''' Both bounds are exclusive: 80000 and 1050000 themselves return False, while 500000
        ''' returns True. Being Shared, it needs no instance.
        ''' </summary>
        Public Shared Function IsXegsaNumber(ByVal Xegsa As Double) As Boolean
            If Xegsa > 80000 And Xegsa < 1050000 Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' The bounds are exclusive here as well: 3760000 returns False and 4000000 returns True.
        ''' </summary>
        Public Shared Function IsYegsaNumber(ByVal Yegsa As Double) As Boolean
            If Yegsa > 3760000 And Yegsa < 4660000 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Linear search of XTempListOfLayers by layer name. The first match's LayerColor is
        ''' returned; when no layer matches or the list is empty, the default string "4" is
        ''' returned.
        ''' </summary>
        Public Function findMylayerColor(ByVal layerName As String) As String
            Dim clr As String = "4"
            Dim ly As New mylayer
            For Each ly In XTempListOfLayers
                If ly.LayerName = layerName Then
                    clr = ly.LayerColor
                    Exit For
                End If
            Next
            Return clr
        End Function

        ''' <summary>
        ''' Style counters keep running across layers and are never reset, so every style name in
        ''' the file is distinct. i numbers point styles, t is shared by text and mtext, and k is
        ''' shared by lines, 3D polylines, lightweight polylines, 3D faces and circles. Two lines
        ''' followed by a 3D polyline give Line_Style1, Line_Style2 and 3dPolyline_Style3. Each
        ''' entity gets its own style even when colours repeat.
        ''' </summary>
        Public Sub FromAutocadEntitiesToKmlEntities(ByVal TessellateLine As Integer, ByVal LineWidth As Double, ByVal AltitudeMode As String, ByVal KmlIconPath As String, ByVal IconSize As Double, ByVal CheckBoxExpPoints As Boolean, ByVal CheckBoxExpLines As Boolean, ByVal CheckBoxExpText As Boolean, ByVal CheckBoxExpMText As Boolean, ByVal CheckBoxExpPolylines As Boolean, ByVal CheckBoxExp3dFaces As Boolean, ByVal CheckBoxExpCircles As Boolean, ByVal KeepDwgHeight As Boolean, ByVal KmlFileSavePath As String, Optional ByVal KmlTextHeight As Double = 1)

            Dim i As Integer
            Dim k As Integer
            Dim t As Integer
            Dim g As Integer
            Dim l As Integer

            ' One converter instance serves every entity; latwgs and lonwgs each take the same
            ' planar x,y pair and each return one of the two output values.
            Dim coordinateTransform As New gs2wg.Class1

            i = 1
            g = 1
            t = 1
            k = 1
            l = 1

            Dim mykml As New Class_CadCommands.Document

            ' The document is named after the save path passed in.
            mykml.name(KmlFileSavePath)

            ' Only layers that are on and not frozen get a folder, and such a layer gets its
            ' folder even if no entity matches it. Entities on other layers are never exported,
            ' because each type loop below keeps only entities whose LayerName equals this
            ' layer's.
            For Each lay As mylayer In ListOfSelectedLayers
                If lay.LayerOn = True And lay.layerFreeze = False Then
                    Dim layerFolder As New Class_CadCommands.folder
                    layerFolder.setName(lay.LayerName)

                    If CheckBoxExpPoints = True Then
                        Dim opoint As New myPoint
                        For Each opoint In ListOfSelectedPoints
                            If opoint.LayerName = lay.LayerName Then
                                Dim stylename As String = ""
                                Dim sty As New placemarkStyle
                                ' The name is built before i advances, so the first point style is
                                ' Placemark1.
                                stylename = "Placemark" + i.ToString
                                i = i + 1
                                sty.styleName = stylename
                                ' The colour comes from layerHexColor, which receives both the
                                ' layer name and the entity's own colour.
                                sty.color = layerHexColor(opoint.LayerName, opoint.Color)
                                sty.iconScale = IconSize
                                sty.iconPath = KmlIconPath
                                layerFolder.addPlacemarkStyle(sty)

                                Dim plmrc As New Placemark

                                ' Placemarks keep latitude and longitude in separate fields, while
                                ' the paths below take lon, lat and z in one list.
                                plmrc.lat = coordinateTransform.latwgs(opoint.x, opoint.y)
                                plmrc.lng = coordinateTransform.lonwgs(opoint.x, opoint.y)
                                plmrc.z = opoint.z
                                plmrc.styleName = stylename
                                plmrc.altitudeMode = AltitudeMode
                                layerFolder.addPlacemark(plmrc)
                            End If
                        Next
                    End If

                    If CheckBoxExpLines = True Then
                        Dim ln As New myLine
                        For Each ln In ListOfSelectedLines
                            If ln.LayerName = lay.LayerName Then
                                Dim st As New pathStyle
                                Dim stName As String = "Line_Style" + k.ToString
                                k = k + 1
                                st.styleName = stName
                                st.color = layerHexColor(ln.LayerName, ln.Color)
                                st.lineWidth = LineWidth
                                layerFolder.addPathStyle(st)

                                Dim newp As New Path
                                ' Path coordinates form a flat list of lon, lat, z triples, the
                                ' order KML uses. A line contributes exactly two triples, six
                                ' values.
                                Dim coords As New List(Of Double)
                                coords.Add(coordinateTransform.lonwgs(ln.x1, ln.y1))
                                coords.Add(coordinateTransform.latwgs(ln.x1, ln.y1))
                                coords.Add(ln.z1)
                                coords.Add(coordinateTransform.lonwgs(ln.x2, ln.y2))
                                coords.Add(coordinateTransform.latwgs(ln.x2, ln.y2))
                                coords.Add(ln.z2)
                                newp.coordinates = coords
                                newp.tessellate = TessellateLine
                                newp.styleName = stName
                                newp.altitudeMode = AltitudeMode
                                layerFolder.addPath(newp)

                            End If
                        Next
                    End If

                    If CheckBoxExpText = True Then
                        Dim oxt As myText
                        For Each oxt In ListOfSelectedTexts
                            If oxt.LayerName = lay.LayerName Then
                                Dim sty As New placemarkStyle
                                Dim stylename As String = "Text_Style" & t
                                t = t + 1
                                sty.styleName = stylename
                                sty.color = layerHexColor(oxt.LayerName, oxt.Color)
                                sty.iconScale = 0
                                sty.iconPath = "res://"
                                ' With KeepDwgHeight the drawing height is copied; otherwise
                                ' KmlTextHeight is used, which is 1 when the caller omits it. A
                                ' text of height 2.5 therefore gets either 2.5 or 1.
                                If KeepDwgHeight = True Then
                                    sty.textHeight = oxt.Height
                                Else
                                    sty.textHeight = KmlTextHeight
                                End If
                                layerFolder.addPlacemarkStyle(sty)

                                Dim plmrc As New Placemark
                                plmrc.lat = coordinateTransform.latwgs(oxt.x, oxt.y)
                                plmrc.lng = coordinateTransform.lonwgs(oxt.x, oxt.y)
                                plmrc.z = oxt.z
                                plmrc.styleName = stylename
                                plmrc.altitudeMode = AltitudeMode
                                plmrc.name = oxt.TextString
                                layerFolder.addPlacemark(plmrc)
                            End If
                        Next
                    End If
                    If CheckBoxExpMText = True Then
                        Dim oxt As myMText
                        For Each oxt In ListOfSelectedMTexts
                            If oxt.LayerName = lay.LayerName Then
                                Dim sty As New placemarkStyle
                                ' t continues from the text loop, so after Text_Style1 and
                                ' Text_Style2 the first mtext style is MText_Style3.
                                Dim stylename As String = "MText_Style" & t
                                t = t + 1
                                sty.styleName = stylename
                                sty.color = layerHexColor(oxt.LayerName, oxt.Color)
                                sty.iconScale = 0
                                sty.iconPath = "res://"
                                If KeepDwgHeight = True Then
                                    sty.textHeight = oxt.Height
                                Else
                                    sty.textHeight = KmlTextHeight
                                End If
                                layerFolder.addPlacemarkStyle(sty)

                                Dim plmrc As New Placemark
                                plmrc.lat = coordinateTransform.latwgs(oxt.x, oxt.y)
                                plmrc.lng = coordinateTransform.lonwgs(oxt.x, oxt.y)
                                plmrc.z = oxt.z
                                plmrc.styleName = stylename
                                plmrc.altitudeMode = AltitudeMode
                                plmrc.name = oxt.TextString
                                layerFolder.addPlacemark(plmrc)
                            End If
                        Next
                    End If

                    If CheckBoxExpPolylines = True Then
                        Dim ln As New my3dPolyline
                        For Each ln In ListOfSelected3dPolylines
                            If ln.LayerName = lay.LayerName Then
                                Dim st As New pathStyle
                                Dim stName As String = "3dPolyline_Style" & k
                                k = k + 1
                                st.styleName = stName
                                st.color = layerHexColor(ln.LayerName, ln.Color)
                                st.lineWidth = LineWidth
                                layerFolder.addPathStyle(st)

                                Dim newp As New Path
                                Dim coords As New List(Of Double)
                                ' Vertices is read as consecutive x,y,z triples, so its count must
                                ' be a multiple of 3 or j + 2 runs past the end. Each z is copied
                                ' as stored.
                                For j As Integer = 0 To ln.Vertices.Count - 1 Step 3
                                    coords.Add(coordinateTransform.lonwgs(ln.Vertices(j), ln.Vertices(j + 1)))
                                    coords.Add(coordinateTransform.latwgs(ln.Vertices(j), ln.Vertices(j + 1)))
                                    coords.Add(ln.Vertices(j + 2))
                                Next
                                newp.coordinates = coords
                                newp.tessellate = TessellateLine
                                newp.styleName = stName
                                newp.altitudeMode = AltitudeMode
                                layerFolder.addPath(newp)
                            End If
                        Next

                        ' Lightweight polylines are exported under the same checkbox as 3D
                        ' polylines and share the counter k.
                        Dim cln As New mylwPoliline
                        For Each cln In ListOfSelectedLwPolylines
                            If cln.LayerName = lay.LayerName Then
                                Dim st As New pathStyle
                                Dim stName As String = "lwPolyline_Style" & k
                                k = k + 1
                                st.styleName = stName
                                st.color = layerHexColor(cln.LayerName, cln.Color)
                                st.lineWidth = LineWidth
                                layerFolder.addPathStyle(st)

                                Dim newp As New Path
                                Dim coords As New List(Of Double)
                                ' Vertices here are x,y pairs, and every output triple takes the
                                ' polyline's single Elevation as its z.
                                For j As Integer = 0 To cln.Vertices.Count - 1 Step 2
                                    coords.Add(coordinateTransform.lonwgs(cln.Vertices(j), cln.Vertices(j + 1)))
                                    coords.Add(coordinateTransform.latwgs(cln.Vertices(j), cln.Vertices(j + 1)))
                                    coords.Add(cln.Elevation)
                                Next
                                ' A closed polyline repeats its first vertex at the end, so the
                                ' path returns to its start. A closed square with 4 vertices (8
                                ' values) becomes 5 triples, which is 15 values.
                                If cln.Closed Then
                                    coords.Add(coordinateTransform.lonwgs(cln.Vertices(0), cln.Vertices(1)))
                                    coords.Add(coordinateTransform.latwgs(cln.Vertices(0), cln.Vertices(1)))
                                    coords.Add(cln.Elevation)
                                End If
                                newp.coordinates = coords
                                newp.tessellate = TessellateLine
                                newp.styleName = stName
                                newp.altitudeMode = AltitudeMode
                                layerFolder.addPath(newp)
                            End If
                        Next

                    End If

                    If CheckBoxExp3dFaces = True Then
                        Dim cln As New my3dFace
                        For Each cln In ListOfSelected3dFaces
                            If cln.LayerName = lay.LayerName Then
                                Dim st As New pathStyle
                                Dim stName As String = "3dFace_Style" & k
                                k = k + 1
                                st.styleName = stName
                                st.color = layerHexColor(cln.LayerName, cln.Color)
                                st.lineWidth = LineWidth
                                layerFolder.addPathStyle(st)

                                Dim newp As New Path
                                Dim coords As New List(Of Double)
                                ' Each face becomes a path through its stored x,y,z triples in
                                ' order, with every z copied unchanged.
                                For j As Integer = 0 To cln.Vertices.Count - 1 Step 3
                                    coords.Add(coordinateTransform.lonwgs(cln.Vertices(j), cln.Vertices(j + 1)))
                                    coords.Add(coordinateTransform.latwgs(cln.Vertices(j), cln.Vertices(j + 1)))
                                    coords.Add(cln.Vertices(j + 2))
                                Next

                                newp.coordinates = coords
                                newp.tessellate = TessellateLine
                                newp.styleName = stName
                                newp.altitudeMode = AltitudeMode
                                layerFolder.addPath(newp)
                            End If
                        Next
                    End If

                    If CheckBoxExpCircles = True Then
                        Dim cln As New myCircle
                        For Each cln In ListOfSelectedCircles
                            If cln.LayerName = lay.LayerName Then
                                Dim st As New pathStyle
                                Dim stName As String = "Circles_Style" & k
                                k = k + 1
                                st.styleName = stName
                                st.color = layerHexColor(cln.LayerName, cln.Color)
                                st.lineWidth = LineWidth
                                layerFolder.addPathStyle(st)

                                Dim newp As New Path
                                Dim coords As New List(Of Double)
                                ' A circle is exported as a path through its Vertices triples, so
                                ' the shape of the outline depends entirely on how many points
                                ' that list holds.
                                For j As Integer = 0 To cln.Vertices.Count - 1 Step 3
                                    coords.Add(coordinateTransform.lonwgs(cln.Vertices(j), cln.Vertices(j + 1)))
                                    coords.Add(coordinateTransform.latwgs(cln.Vertices(j), cln.Vertices(j + 1)))
                                    coords.Add(cln.Vertices(j + 2))
                                Next
                                newp.coordinates = coords
                                newp.tessellate = TessellateLine
                                newp.styleName = stName
                                newp.altitudeMode = AltitudeMode
                                layerFolder.addPath(newp)
                            End If
                        Next
                    End If
                    ' The folder is added only after every enabled type for this layer has filled
                    ' it.
                    mykml.addFolder(layerFolder)
                End If
            Next
            ' Saving happens once, after every layer has been processed; if an exception is raised
            ' earlier in the loop, save is never reached.
            mykml.save()
        End Sub

    End Class

End Class
