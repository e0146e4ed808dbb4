' Turns the current CAD selection into plain in-memory records. IndexAllEntities sorts each
' selected entity by its name into one of eight lists: lightweight polylines, points, 3D
' polylines, lines, texts, multiline texts, circles and 3D faces. It then fills _layerCopies with
' those entries of _layerList that some record uses. Block inserts that carry certain attribute
' tags become one point and three texts, coloured by LoadLayerColors, and all text passes through
' FilterTextString first. checkEgsa reads the same eight lists, so it reflects only the selection
' indexed by the latest IndexAllEntities call. findMylayerColor is a separate name lookup over
' XTempListOfLayers.
Imports System.Text

Partial Public Class ixneNex
    Partial Public Class Class_CadCommands_elmeTo


        ''' <summary>
        ''' Rebuilds every list from scratch on each call, so no record from an earlier selection
        ''' survives. The entity loop must finish before the layer pass, because that pass reads the
        ''' lists the loop fills.
        ''' </summary>
        Public Sub IndexAllEntities()


            ' When this flag lookup returns True, the method leaves all lists exactly as they
            ' were, neither clearing nor filling them.
            If ResourceStrings.eWVHxdvdya(96) Then

            Else
                ' All nine collections are emptied before the loop, so each selected entity gives
                ' its records once per call.
                _faces3D.Clear()
                _polyline3Ds.Clear()
                _circles.Clear()
                _layerCopies.Clear()
                _lines.Clear()
                _lightweightPolylines.Clear()
                _mTexts.Clear()
                _points.Clear()

                _texts.Clear()

                ' Walks the selection by index. An entity whose name matches none of the case keys
                ' taken from the resource table produces no record at all.
                For i As Integer = 0 To _entitySelection.Count - 1

                    Select Case _entitySelection.Item(i).EntityName

                        ' This branch treats the entity as a lightweight polyline.
                        Case ResourceStrings.ekyHrWWdEQ(10756)
                            Dim mylwp As New mylwPoliline
                            Dim cadLwPolyline As IntelliCAD.LWPolyline
                            cadLwPolyline = _entitySelection.Item(i)
                            mylwp.Closed = cadLwPolyline.Closed
                            Dim tmpPts As Double()
                            ' As this code uses them, the call with True gives x, y, z triplets
                            ' and the call with False gives x, y pairs. Index 2 of the first
                            ' result is therefore the first vertex's elevation, and checkEgsa
                            ' later walks the stored pairs in steps of 2. For example, vertices
                            ' (1,2) and (3,4) at elevation 5 give Coordinates {1,2,3,4} and
                            ' Elevation 5.
                            tmpPts = _cadApplication.Library.ConvertPointsToArray(cadLwPolyline.Coordinates, True)
                            mylwp.Coordinates = _cadApplication.Library.ConvertPointsToArray(cadLwPolyline.Coordinates, False)
                            mylwp.Elevation = tmpPts(2)
                            mylwp.LayerName = cadLwPolyline.Layer
                            mylwp.lineweight = CInt(cadLwPolyline.Lineweight)
                            ' Colour is kept as the text form of the entity's colour index, the
                            ' same form LoadLayerColors produces for the block-derived records.
                            mylwp.Color = cadLwPolyline.color.ColorIndex.ToString
                            _lightweightPolylines.Add(mylwp)


                        ' This branch treats the entity as a point and reads only the first three
                        ' converted values as its x, y and z.
                        Case ResourceStrings.ekyHrWWdEQ(10798)
                            Dim MyPt As New myPoint
                            Dim cadPoint As IntelliCAD.PointEntity
                            cadPoint = _entitySelection.Item(i)
                            Dim mpnt As Double() = _cadApplication.Library.ConvertPointsToArray(cadPoint.Coordinates, True)
                            MyPt.x = mpnt(0)
                            MyPt.y = mpnt(1)
                            MyPt.z = mpnt(2)
                            MyPt.Color = cadPoint.color.ColorIndex.ToString
                            MyPt.LayerName = cadPoint.Layer
                            _points.Add(MyPt)

                        ' This branch treats the entity as a 3D polyline. Its coordinates stay as
                        ' flat x, y, z triplets, which matches the step of 3 in checkEgsa.
                        Case ResourceStrings.ekyHrWWdEQ(10812)
                            Dim my3dplne As New my3dPolyline
                            Dim p3dplne As IntelliCAD.Polyline3D
                            p3dplne = _entitySelection.Item(i)
                            my3dplne.Closed = p3dplne.Closed
                            my3dplne.Coordinates = _cadApplication.Library.ConvertPointsToArray(p3dplne.Coordinates, True)
                            my3dplne.LayerName = p3dplne.Layer
                            my3dplne.lineweight = CInt(p3dplne.Lineweight)
                            my3dplne.Color = p3dplne.color.ColorIndex.ToString
                            _polyline3Ds.Add(my3dplne)


                        ' This branch treats the entity as a line. Start and end points are copied
                        ' field by field, and no lineweight is recorded for lines.
                        Case ResourceStrings.ekyHrWWdEQ(10828)
                            Dim mylne As New myLine
                            Dim cadLine As IntelliCAD.Line
                            cadLine = _entitySelection.Item(i)
                            mylne.x1 = cadLine.StartPoint.x
                            mylne.y1 = cadLine.StartPoint.y
                            mylne.z1 = cadLine.StartPoint.z
                            mylne.x2 = cadLine.EndPoint.x
                            mylne.y2 = cadLine.EndPoint.y
                            mylne.z2 = cadLine.EndPoint.z
                            mylne.LayerName = cadLine.Layer
                            mylne.Color = cadLine.color.ColorIndex.ToString
                            _lines.Add(mylne)

                        ' This branch treats the entity as single-line text. The string goes
                        ' through FilterTextString before storage, so the stored text can be
                        ' shorter than the drawing's text.
                        Case ResourceStrings.ekyHrWWdEQ(10840)
                            Dim mytxt As New myText
                            Dim cadText As IntelliCAD.Text
                            cadText = _entitySelection.Item(i)
                            mytxt.x = cadText.InsertionPoint.x
                            mytxt.y = cadText.InsertionPoint.y
                            mytxt.z = cadText.InsertionPoint.z
                            mytxt.Height = cadText.Height
                            mytxt.Color = cadText.color.ColorIndex.ToString
                            mytxt.LayerName = cadText.Layer
                            mytxt.TextString = FilterTextString(cadText.TextString)
                            _texts.Add(mytxt)

                        ' This branch treats the entity as multiline text. It keeps the same
                        ' fields as the text branch but stores them in the separate _mTexts list,
                        ' after the same character filter.
                        Case ResourceStrings.ekyHrWWdEQ(10852)
                            Dim mymtxt As New myMText
                            Dim cadMText As IntelliCAD.MText
                            cadMText = _entitySelection.Item(i)
                            mymtxt.x = cadMText.InsertionPoint.x
                            mymtxt.y = cadMText.InsertionPoint.y
                            mymtxt.z = cadMText.InsertionPoint.z
                            mymtxt.Height = cadMText.Height
                            mymtxt.Color = cadMText.color.ColorIndex.ToString
                            mymtxt.LayerName = cadMText.Layer
                            mymtxt.TextString = FilterTextString(cadMText.TextString)
                            _mTexts.Add(mymtxt)

                        ' This branch treats the entity as a circle. Only centre, radius, colour,
                        ' layer and lineweight are kept.
                        Case ResourceStrings.ekyHrWWdEQ(10866)
                            Dim mycrl As New myCircle
                            Dim cadCircle As IntelliCAD.Circle
                            cadCircle = _entitySelection.Item(i)
                            mycrl.x = cadCircle.Center.x
                            mycrl.y = cadCircle.Center.y
                            mycrl.z = cadCircle.Center.z
                            mycrl.Radius = cadCircle.Radius
                            mycrl.Color = cadCircle.color.ColorIndex.ToString
                            mycrl.LayerName = cadCircle.Layer
                            mycrl.lineweight = CInt(cadCircle.Lineweight)
                            _circles.Add(mycrl)

                        ' This branch treats the entity as a 3D face. The converted array is read
                        ' as four corners of x, y, z in order, so indices 0 to 11 must exist.
                        ' Corner k uses indices 3(k-1) to 3(k-1)+2; for example, corner 3 uses 6,
                        ' 7 and 8.
                        Case ResourceStrings.ekyHrWWdEQ(10882)
                            Dim myf3dface As New my3dFace
                            Dim f3dface As IntelliCAD.Face3D
                            f3dface = _entitySelection.Item(i)
                            Dim fpnts As Double() = _cadApplication.Library.ConvertPointsToArray(f3dface.Coordinates, True)
                            myf3dface.x1 = fpnts(0)
                            myf3dface.y1 = fpnts(1)
                            myf3dface.z1 = fpnts(2)
                            myf3dface.x2 = fpnts(3)
                            myf3dface.y2 = fpnts(4)
                            myf3dface.z2 = fpnts(5)
                            myf3dface.x3 = fpnts(6)
                            myf3dface.y3 = fpnts(7)
                            myf3dface.z3 = fpnts(8)
                            myf3dface.x4 = fpnts(9)
                            myf3dface.y4 = fpnts(10)
                            myf3dface.z4 = fpnts(11)
                            myf3dface.Color = f3dface.color.ColorIndex.ToString
                            myf3dface.LayerName = f3dface.Layer
                            myf3dface.lineweight = CInt(f3dface.Lineweight)
                            _faces3D.Add(myf3dface)

                        ' A block insert gives no record of its own. Its attributes are scanned
                        ' for three tags. If any tag is present, the block becomes one point at
                        ' the insertion point plus three text records on fixed layer names.
                        Case ResourceStrings.ekyHrWWdEQ(10898)
                            ' A text whose tag is absent keeps its freshly constructed point here;
                            ' the point is replaced only when the matching attribute is found.
                            Dim inspnt As New IntelliCAD.Point
                            Dim txtpnt As New IntelliCAD.Point
                            Dim txtpnt2 As New IntelliCAD.Point
                            Dim txtpnt3 As New IntelliCAD.Point
                            Dim binsrt As IntelliCAD.BlockInsert = _entitySelection.Item(i)
                            inspnt = binsrt.InsertionPoint

                            Dim attArr As IntelliCAD.Attributes = binsrt.GetAttributes
                            Dim j3 As Integer
                            ' bFoundAttributeBlock turns True when any one of the three tags
                            ' matches. A block carrying only some of the tags still yields a point
                            ' and all three texts.
                            Dim bFoundAttributeBlock As Boolean = False
                            ' Defaults for a missing tag are empty text and zero height. These
                            ' defaults are still written out below as text records.
                            Dim t1 As String = "", t2 As String = "", t3 As String = ""
                            Dim hr1 As Double = 0, hr2 As Double = 0, hr3 As Double = 0
                            ' If a tag appears more than once, the last attribute with that tag
                            ' wins, because each match overwrites the same variables.
                            For j3 = 0 To attArr.Count - 1
                                Dim blockAttribute As IntelliCAD.Attribute = CType(attArr.Item(j3), IntelliCAD.Attribute)
                                If blockAttribute.TagString = ResourceStrings.ekyHrWWdEQ(11228) Then
                                    t1 = blockAttribute.TextString
                                    hr1 = blockAttribute.Height
                                    txtpnt = blockAttribute.InsertionPoint
                                    bFoundAttributeBlock = True
                                ElseIf blockAttribute.TagString = ResourceStrings.ekyHrWWdEQ(11236) Then
                                    t2 = blockAttribute.TextString
                                    txtpnt2 = blockAttribute.InsertionPoint
                                    hr2 = blockAttribute.Height
                                    bFoundAttributeBlock = True
                                ElseIf blockAttribute.TagString = ResourceStrings.ekyHrWWdEQ(11258) Then
                                    t3 = blockAttribute.TextString
                                    hr3 = blockAttribute.Height
                                    txtpnt3 = blockAttribute.InsertionPoint
                                    bFoundAttributeBlock = True
                                End If

                            Next
                            If bFoundAttributeBlock Then
                                Dim dotp As New myPoint
                                dotp.x = inspnt.x
                                dotp.y = inspnt.y
                                dotp.z = inspnt.z
                                ' Re-reads the four layer colours from the active document for
                                ' every matching block. Each generated record therefore takes the
                                ' colour the layer table holds at that moment.
                                LoadLayerColors()
                                dotp.Color = CStr(_pointLayerColor)
                                ' Layer names for the generated point and texts come from the
                                ' resource table, not from the block. These records therefore
                                ' always land on the same fixed layers.
                                dotp.LayerName = ResourceStrings.ekyHrWWdEQ(11276)
                                _points.Add(dotp)

                                ' The first tag's text goes on its own fixed layer with the first
                                ' text colour; the second and third texts below follow the same
                                ' pattern.
                                Dim mytxt1 As New myText
                                mytxt1.x = txtpnt.x
                                mytxt1.y = txtpnt.y
                                mytxt1.z = txtpnt.z
                                mytxt1.Height = hr1
                                mytxt1.Color = CStr(_textLayerColor1)
                                mytxt1.LayerName = ResourceStrings.ekyHrWWdEQ(11292)
                                ' Block attribute text is filtered exactly like ordinary text
                                ' entities, so all stored strings share one character set.
                                mytxt1.TextString = FilterTextString(t1)
                                _texts.Add(mytxt1)

                                Dim mytxt2 As New myText
                                mytxt2.x = txtpnt2.x
                                mytxt2.y = txtpnt2.y
                                mytxt2.z = txtpnt2.z
                                mytxt2.Height = hr2
                                mytxt2.Color = _textLayerColor2
                                mytxt2.LayerName = ResourceStrings.ekyHrWWdEQ(11328)
                                mytxt2.TextString = FilterTextString(t2)
                                _texts.Add(mytxt2)

                                Dim mytxt3 As New myText
                                mytxt3.x = txtpnt3.x
                                mytxt3.y = txtpnt3.y
                                mytxt3.z = txtpnt3.z
                                mytxt3.Height = hr3
                                mytxt3.Color = _textLayerColor3
                                mytxt3.LayerName = ResourceStrings.ekyHrWWdEQ(11364)
                                mytxt3.TextString = FilterTextString(t3)
                                _texts.Add(mytxt3)

                            End If


                    End Select


                Next
                ' Layer pass: each layer in _layerList is added to _layerCopies once if any record
                ' in the eight lists sits on a layer of the same name. _layerCopies therefore
                ' keeps the order of _layerList and never holds a layer that no record uses.
                _layerCopies.Clear()
                For Each item In _layerList
                    For ls1 As Integer = 0 To _lightweightPolylines.Count - 1
                        Dim tmpMylayer As New mylwPoliline
                        If _lightweightPolylines(ls1).LayerName = item.LayerName Then
                            ' Exit For leaves only the current inner scan. This Contains check is
                            ' what stops the later scans from adding the same layer a second time.
                            If _layerCopies.Contains(item) = False Then
                                _layerCopies.Add(item)
                                Exit For
                            End If
                        End If
                    Next
                    For ls1 As Integer = 0 To _points.Count - 1
                        Dim tmpMylayer As New myPoint
                        If _points(ls1).LayerName = item.LayerName Then
                            If _layerCopies.Contains(item) = False Then
                                _layerCopies.Add(item)
                                Exit For
                            End If
                        End If
                    Next
                    For ls1 As Integer = 0 To _polyline3Ds.Count - 1
                        Dim tmpMylayer As New my3dPolyline
                        If _polyline3Ds(ls1).LayerName = item.LayerName Then
                            If _layerCopies.Contains(item) = False Then
                                _layerCopies.Add(item)
                                Exit For
                            End If
                        End If
                    Next
                    For ls1 As Integer = 0 To _lines.Count - 1
                        Dim tmpMylayer As New myLine
                        If _lines(ls1).LayerName = item.LayerName Then
                            If _layerCopies.Contains(item) = False Then
                                _layerCopies.Add(item)
                                Exit For
                            End If
                        End If
                    Next
                    ' Text records made from block attributes count here too, so their fixed
                    ' layers are copied whenever _layerList holds them.
                    For ls1 As Integer = 0 To _texts.Count - 1
                        If _texts(ls1).LayerName = item.LayerName Then
                            If _layerCopies.Contains(item) = False Then
                                _layerCopies.Add(item)
                                Exit For
                            End If
                        End If
                    Next
                    For ls1 As Integer = 0 To _mTexts.Count - 1
                        If _mTexts(ls1).LayerName = item.LayerName Then
                            If _layerCopies.Contains(item) = False Then
                                _layerCopies.Add(item)
                                Exit For
                            End If
                        End If
                    Next
                    For ls1 As Integer = 0 To _circles.Count - 1
                        Dim tmpMylayer As New myCircle
                        If _circles(ls1).LayerName = item.LayerName Then
                            If _layerCopies.Contains(item) = False Then
                                _layerCopies.Add(item)
                                Exit For
                            End If
                        End If
                    Next
                    For ls1 As Integer = 0 To _faces3D.Count - 1
                        Dim tmpMylayer As New my3dFace
                        If _faces3D(ls1).LayerName = item.LayerName Then
                            If _layerCopies.Contains(item) = False Then
                                _layerCopies.Add(item)
                                Exit For
                            End If
                        End If
                    Next
                Next
            End If
        End Sub

        ''' <summary>
        ''' Keeps letters, digits (as Char.IsLetterOrDigit decides, in any script), space and the
        ''' characters = ( ) . , and drops every other character, keeping the order. For example,
        ''' "A-12/3 (N)" becomes "A123 (N)".
        ''' </summary>
        Private Function FilterTextString(TextToConvert As String) As String

            ' When this flag lookup returns True, the function reaches its end without a Return.
            ' It then yields Nothing, and callers store Nothing as the text.
            If ResourceStrings.eWVHxdvdya(100) Then
            Else
                Dim TextBuilder As New StringBuilder
                ' An empty input gives an empty result, and a string made only of dropped
                ' characters also becomes empty.
                For Each c As Char In TextToConvert
                    If Char.IsLetterOrDigit(c) Or c = " "c Or c = "="c Or c = "("c Or c = ")"c Or c = "."c Or c = ","c Then
                        TextBuilder.Append(c)
                    End If
                Next

                Return TextBuilder.ToString
            End If

        End Function

        ''' <summary>
        ''' Fills the four colour fields that the block-insert branch uses, reading them from four
        ''' layers of the active document.
        ''' </summary>
        Private Sub LoadLayerColors()
            If ResourceStrings.eWVHxdvdya(104) Then
            Else
                ' Any exception, whether from connect2Cad or from a layer lookup, replaces all
                ' four values with fallbacks from the resource table. This also overwrites values
                ' already read earlier in the same call.
                Try
                    ' Runs again on every load before the layers are read, and a failure here also
                    ' lands in the Catch.
                    connect2Cad()
                    ' Each value is a colour index in text form.
                    _pointLayerColor = _cadApplication.ActiveDocument.Layers.Item(ResourceStrings.ekyHrWWdEQ(11398)).TrueColor.ColorIndex.ToString
                    _textLayerColor1 = _cadApplication.ActiveDocument.Layers.Item(ResourceStrings.ekyHrWWdEQ(11414)).TrueColor.ColorIndex.ToString
                    _textLayerColor2 = _cadApplication.ActiveDocument.Layers.Item(ResourceStrings.ekyHrWWdEQ(11450)).TrueColor.ColorIndex.ToString
                    _textLayerColor3 = _cadApplication.ActiveDocument.Layers.Item(ResourceStrings.ekyHrWWdEQ(11486)).TrueColor.ColorIndex.ToString

                Catch ex As Exception

                    _pointLayerColor = ResourceStrings.ekyHrWWdEQ(11520)
                    _textLayerColor1 = ResourceStrings.ekyHrWWdEQ(11540)
                    _textLayerColor2 = ResourceStrings.ekyHrWWdEQ(11560)
                    _textLayerColor3 = ResourceStrings.ekyHrWWdEQ(11580)

                End Try
            End If

        End Sub

        ''' <summary>
        ''' Returns False at the first x or y value that is out of range, checking the lists in a
        ''' fixed order. Returns True when every value passes, including when all eight lists are
        ''' empty. Z values, circle radii and text heights are never checked.
        ''' </summary>
        Public Function checkEgsa() As Boolean

            Dim myegsa As Boolean

            ' Each point is checked on x first, then y; either failure ends the whole check at
            ' once.
            For Each point1 As myPoint In _points
                If Not IsXegsaNumber(point1.x) Then
                    myegsa = False
                    Return myegsa
                End If
                If Not IsYegsaNumber(point1.y) Then
                    myegsa = False
                    Return myegsa
                End If
            Next
            ' Both ends of every line must pass on x and y.
            For Each storedLine As myLine In _lines
                If Not IsXegsaNumber(storedLine.x1) Then
                    myegsa = False
                    Return myegsa
                End If
                If Not IsYegsaNumber(storedLine.y1) Then
                    myegsa = False
                    Return myegsa
                End If
                If Not IsXegsaNumber(storedLine.x2) Then
                    myegsa = False
                    Return myegsa
                End If
                If Not IsYegsaNumber(storedLine.y2) Then
                    myegsa = False
                    Return myegsa
                End If
            Next
            For Each storedPolyline3d As my3dPolyline In _polyline3Ds
                ' Walks the triplets: i is each x and i + 1 its y, while the z at i + 2 is
                ' skipped. For {500000, 4000000, 10} the single pass checks 500000 and then
                ' 4000000, and both pass.
                For i As Integer = 0 To UBound(storedPolyline3d.Coordinates) Step 3
                    If Not IsXegsaNumber(storedPolyline3d.Coordinates(i)) Then
                        myegsa = False
                        Return myegsa
                    End If
                    If Not IsYegsaNumber(storedPolyline3d.Coordinates(i + 1)) Then
                        myegsa = False
                        Return myegsa
                    End If
                Next
            Next
            For Each storedLwPolyline As mylwPoliline In _lightweightPolylines
                ' Walks pairs, matching the two-value form stored for lightweight polylines. For
                ' {500000, 4000000, 600000, 4100000}, i takes the values 0 and 2.
                For i As Integer = 0 To UBound(storedLwPolyline.Coordinates) Step 2
                    If Not IsXegsaNumber(storedLwPolyline.Coordinates(i)) Then
                        myegsa = False
                        Return myegsa
                    End If
                    If Not IsYegsaNumber(storedLwPolyline.Coordinates(i + 1)) Then
                        myegsa = False
                        Return myegsa
                    End If
                Next
            Next
            ' Texts generated from block attributes are in this list too, so their insertion
            ' points must pass as well.
            For Each storedText In _texts
                If Not IsXegsaNumber(storedText.x) Then
                    myegsa = False
                    Return myegsa
                End If
                If Not IsYegsaNumber(storedText.y) Then
                    myegsa = False
                    Return myegsa
                End If
            Next
            For Each storedMText In _mTexts
                If Not IsXegsaNumber(storedMText.x) Then
                    myegsa = False
                    Return myegsa
                End If
                If Not IsYegsaNumber(storedMText.y) Then
                    myegsa = False
                    Return myegsa
                End If
            Next
            ' All four corners must pass, including the fourth.
            For Each storedFace As my3dFace In _faces3D
                If Not IsXegsaNumber(storedFace.x1) Then
                    myegsa = False
                    Return myegsa
                End If
                If Not IsYegsaNumber(storedFace.y1) Then
                    myegsa = False
                    Return myegsa
                End If
                If Not IsXegsaNumber(storedFace.x2) Then
                    myegsa = False
                    Return myegsa
                End If
                If Not IsYegsaNumber(storedFace.y2) Then
                    myegsa = False
                    Return myegsa
                End If
                If Not IsXegsaNumber(storedFace.x3) Then
                    myegsa = False
                    Return myegsa
                End If
                If Not IsYegsaNumber(storedFace.y3) Then
                    myegsa = False
                    Return myegsa
                End If
                If Not IsXegsaNumber(storedFace.x4) Then
                    myegsa = False
                    Return myegsa
                End If
                If Not IsYegsaNumber(storedFace.y4) Then
                    myegsa = False
                    Return myegsa
                End If
            Next
            ' Only the centre is checked. A circle whose centre is in range passes even if its
            ' radius reaches outside the range.
            For Each storedCircle As myCircle In _circles
                If Not IsXegsaNumber(storedCircle.x) Then
                    myegsa = False
                    Return myegsa
                End If
                If Not IsYegsaNumber(storedCircle.y) Then
                    myegsa = False
                    Return myegsa
                End If
            Next
            myegsa = True
            Return myegsa
        End Function

        ''' <summary>
        ''' Both bounds are exclusive: 80000 and 1050000 fail, while 80000.001 and 1049999.9 pass.
        ''' </summary>
        Public Shared Function IsXegsaNumber(ByVal Xegsa As Double) As Boolean
            If Xegsa > 80000 And Xegsa < 1050000 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Both bounds are exclusive: 3760000 and 4660000 fail, while 3760000.5 and 4659999.5 pass.
        ''' </summary>
        Public Shared Function IsYegsaNumber(ByVal Yegsa As Double) As Boolean
            If Yegsa > 3760000 And Yegsa < 4660000 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Returns the LayerColor of the first entry in XTempListOfLayers whose LayerName equals
        ''' layerName. It returns the resource-table default when nothing matches or the list is
        ''' empty.
        ''' </summary>
        Public Function findMylayerColor(ByVal layerName As String) As String
            Dim poies As String = ResourceStrings.ekyHrWWdEQ(11600)
            Dim mytempclr As New mylayer
            ' Exit For keeps the first match when names repeat, so later entries with the same
            ' name are ignored.
            For Each clr In XTempListOfLayers
                mytempclr = clr
                If mytempclr.LayerName = layerName Then
                    poies = mytempclr.LayerColor
                    Exit For
                End If
            Next
            Return poies
        End Function

    End Class
End Class
