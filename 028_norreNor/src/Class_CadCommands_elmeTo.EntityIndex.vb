' Turns the current CAD selection into the program's own lightweight shape objects, one shared
' list per entity kind, and then works out which known layers those shapes use. IndexAllEntities
' must run before checkEgsa, because checkEgsa only range-checks the x and y values already stored
' in those lists. Block inserts carrying the AA, IPSOMETRO or KODIKOS attributes are broken into
' one point and three texts on fixed layer names. The colours for those four objects are read from
' the drawing by getLorlefenPointLayersColor. Every text string, whether from Text, MText or a
' block attribute, passes through regexMystring before it is stored.
Imports IntelliCAD
Partial Public Class norreNor
Partial Public Class Class_CadCommands_elmeTo

    'Κατάταξη επιλεγμένων αντικειμένων
    Public Sub IndexAllEntities()
        ' Every output list is emptied first, so each call reflects only the current selection and
        ' nothing from an earlier call survives.
        myListOf3dFaces.Clear()
        myListOf3dPolylines.Clear()
        myListOfCircles.Clear()
        myListOfLayers.Clear()
        myListOfLines.Clear()
        myListOfLwPolylines.Clear()
        myListOfMTexts.Clear()
        myListOfPoints.Clear()
        myListOfTexts.Clear()
        Dim Value1 As String
        Dim Value2 As String
        Dim Value3 As String
        Dim Value1Height As Double
        Dim Value2Height As Double
        Dim Value3Height As Double
        ' Walks SelectedCadObjects by position. Each item is cast to Entity only to read its
        ' EntityName, and any name that no Case below matches is passed over without being
        ' recorded.
        For index = 0 To SelectedCadObjects.Count() - 1
            Dim EntityName = DirectCast(SelectedCadObjects.Item(index), Entity).EntityName
            Select Case EntityName
                Case "LightWeightPolyline"

                    Dim bmylwPoliline As New mylwPoliline
                    Dim bdlwPoliline As LWPolyline
                    bdlwPoliline = SelectedCadObjects.Item(index)
                    bmylwPoliline.Closed = bdlwPoliline.Closed
                    ' The coordinates are converted twice. The call with True supplies the third
                    ' element, used as the elevation, while the array stored on the polyline comes
                    ' from the call with False; checkEgsa later reads that stored array as x,y
                    ' pairs.
                    Dim tempxyz = my_autocad.Library.ConvertPointsToArray(bdlwPoliline.Coordinates, True)
                    bmylwPoliline.Coordinates = my_autocad.Library.ConvertPointsToArray(bdlwPoliline.Coordinates, False)
                    bmylwPoliline.Elevation = tempxyz(2)
                    bmylwPoliline.LayerName = bdlwPoliline.Layer
                    bmylwPoliline.lineweight = bdlwPoliline.Lineweight
                    ' As in every branch, the colour is kept as the text of the entity's colour
                    ' index number rather than as a colour object.
                    bmylwPoliline.Color = bdlwPoliline.Color.ColorIndex.ToString
                    myListOfLwPolylines.Add(bmylwPoliline)
                Case "Point"
                    Dim mmyPoint As New myPoint
                    Dim bmyPoint As PointEntity
                    bmyPoint = SelectedCadObjects.Item(index)
                    ' The point's single position comes back as an array whose first three
                    ' elements are taken in order as x, y and z.
                    Dim mycoordinates = my_autocad.Library.ConvertPointsToArray(bmyPoint.Coordinates, True)
                    mmyPoint.x = mycoordinates(0)
                    mmyPoint.y = mycoordinates(1)
                    mmyPoint.z = mycoordinates(2)
                    mmyPoint.Color = bmyPoint.Color.ColorIndex.ToString
                    mmyPoint.LayerName = bmyPoint.Layer
                    myListOfPoints.Add(mmyPoint)
                Case "3dPoly"
                    Dim mymy3dPolyline As New my3dPolyline
                    Dim by3dPolyline As Polyline3D
                    by3dPolyline = SelectedCadObjects.Item(index)
                    mymy3dPolyline.Closed = by3dPolyline.Closed
                    ' The array is stored from the True conversion, so checkEgsa steps through it
                    ' three values at a time.
                    mymy3dPolyline.Coordinates = my_autocad.Library.ConvertPointsToArray(by3dPolyline.Coordinates, True)
                    mymy3dPolyline.LayerName = by3dPolyline.Layer
                    mymy3dPolyline.lineweight = by3dPolyline.Lineweight
                    mymy3dPolyline.Color = by3dPolyline.Color.ColorIndex.ToString
                    myListOf3dPolylines.Add(mymy3dPolyline)
                Case "Line"
                    Dim mymyLine As New myLine 'Dim and instance of a myLine
                    Dim bLine As IntelliCAD.Line   'Dim and instance of a Line entity
                    bLine = SelectedCadObjects.Item(index)
                    ' The start and end coordinates are copied one by one into plain fields, so
                    ' the stored line keeps no reference to the CAD entity.
                    mymyLine.x1 = bLine.StartPoint.x
                    mymyLine.y1 = bLine.StartPoint.y
                    mymyLine.z1 = bLine.StartPoint.z
                    mymyLine.x2 = bLine.EndPoint.x
                    mymyLine.y2 = bLine.EndPoint.y
                    mymyLine.z2 = bLine.EndPoint.z
                    mymyLine.LayerName = bLine.Layer
                    mymyLine.Color = bLine.Color.ColorIndex.ToString
                    myListOfLines.Add(mymyLine)
                Case "Text"
                    Dim mymyText As New myText
                    Dim bmyText As IntelliCAD.Text
                    bmyText = SelectedCadObjects.Item(index)
                    mymyText.x = bmyText.InsertionPoint.x
                    mymyText.y = bmyText.InsertionPoint.y
                    mymyText.z = bmyText.InsertionPoint.z
                    mymyText.Height = bmyText.Height
                    mymyText.Color = bmyText.Color.ColorIndex.ToString
                    mymyText.LayerName = bmyText.Layer
                    ' Only the cleaned string is kept, so characters removed by regexMystring are
                    ' lost from the indexed copy.
                    mymyText.TextString = regexMystring(bmyText.TextString)
                    myListOfTexts.Add(mymyText)

                Case "Mtext"
                    Dim mymyMText As New myMText 'Dim and instance of a myMText
                    Dim bmyMText As IntelliCAD.MText   'Dim and instance of a MText entity
                    bmyMText = SelectedCadObjects.Item(index)
                    mymyMText.x = bmyMText.InsertionPoint.x
                    mymyMText.y = bmyMText.InsertionPoint.y
                    mymyMText.z = bmyMText.InsertionPoint.z
                    mymyMText.Height = bmyMText.Height
                    mymyMText.Color = bmyMText.Color.ColorIndex.ToString
                    mymyMText.LayerName = bmyMText.Layer
                    mymyMText.TextString = regexMystring(bmyMText.TextString)
                    myListOfMTexts.Add(mymyMText)

                Case "Circle"
                    Dim mymyCircle As New myCircle 'Dim and instance of a myCircle
                    Dim bmyCircle As IntelliCAD.Circle   'Dim and instance of a Circle entity
                    bmyCircle = SelectedCadObjects.Item(index)
                    mymyCircle.x = bmyCircle.Center.x
                    mymyCircle.y = bmyCircle.Center.y
                    mymyCircle.z = bmyCircle.Center.z
                    mymyCircle.Radius = bmyCircle.Radius
                    mymyCircle.Color = bmyCircle.Color.ColorIndex.ToString
                    mymyCircle.LayerName = bmyCircle.Layer
                    mymyCircle.lineweight = bmyCircle.Lineweight
                    myListOfCircles.Add(mymyCircle)

                Case "3dFace"
                    Dim mymy3dFace As New my3dFace 'Dim and instance of a my3dFace
                    Dim bmy3dFace As IntelliCAD.Face3D   'Dim and instance of a Face3D entity
                    bmy3dFace = SelectedCadObjects.Item(index)
                    ' A face is read as twelve values, taken in order as the x, y and z of four
                    ' corners; only the x and y of each corner are later range-checked.
                    Dim mycoordinates = my_autocad.Library.ConvertPointsToArray(bmy3dFace.Coordinates, True)
                    mymy3dFace.x1 = mycoordinates(0)
                    mymy3dFace.y1 = mycoordinates(1)
                    mymy3dFace.z1 = mycoordinates(2)
                    mymy3dFace.x2 = mycoordinates(3)
                    mymy3dFace.y2 = mycoordinates(4)
                    mymy3dFace.z2 = mycoordinates(5)
                    mymy3dFace.x3 = mycoordinates(6)
                    mymy3dFace.y3 = mycoordinates(7)
                    mymy3dFace.z3 = mycoordinates(8)
                    mymy3dFace.x4 = mycoordinates(9)
                    mymy3dFace.y4 = mycoordinates(10)
                    mymy3dFace.z4 = mycoordinates(11)
                    mymy3dFace.Color = bmy3dFace.Color.ColorIndex.ToString
                    mymy3dFace.LayerName = bmy3dFace.Layer
                    mymy3dFace.lineweight = bmy3dFace.Lineweight
                    myListOf3dFaces.Add(mymy3dFace)

                Case "BlockInsert"
                    Dim InsertPoint As New IntelliCAD.Point
                    Dim Antikat As New IntelliCAD.Point
                    Dim Ipsom As New IntelliCAD.Point
                    Dim Kodikos As New IntelliCAD.Point
                    ' An insertion is only turned into objects when its attributes carry at least
                    ' one of the three recognised tags; all other blocks add nothing.
                    Dim bmyblockinsert As IntelliCAD.BlockInsert = SelectedCadObjects.Item(index)
                    InsertPoint = bmyblockinsert.InsertionPoint
                    Dim att = bmyblockinsert.GetAttributes()
                    Dim c As Integer
                    Dim bFoundAttributeBlock As Boolean = False
                    ' Reset for every block so values from a previous block never carry over. A
                    ' tag that this block lacks leaves its text with an empty string, zero height
                    ' and the position of the freshly created Point above.
                    Value1 = "" : Value2 = "" : Value3 = ""
                    Value1Height = 0 : Value2Height = 0 : Value3Height = 0
                    ' Each attribute is compared against the three tags. If a tag appears more
                    ' than once, the last attribute with that tag wins, and one match of any tag
                    ' is enough to emit all four objects below.
                    For c = 0 To att.Count - 1
                        Dim att1 = att.Item(c)
                        If att1.TagString = "AA" Then
                            Value1 = att1.TextString
                            Value1Height = att1.Height
                            Antikat = att1.InsertionPoint
                            bFoundAttributeBlock = True
                        ElseIf att1.TagString = "IPSOMETRO" Then
                            Value2 = att1.TextString
                            Ipsom = att1.InsertionPoint
                            Value2Height = att1.Height
                            bFoundAttributeBlock = True
                        ElseIf att1.TagString = "KODIKOS" Then
                            Value3 = att1.TextString
                            Value3Height = att1.Height
                            Kodikos = att1.InsertionPoint
                            bFoundAttributeBlock = True
                        End If
                    Next
                    If bFoundAttributeBlock = True Then
                        ' The point goes at the block's own insertion point, not at any attribute
                        ' position.
                        Dim SimeioStoLORLEFEN As New myPoint
                        SimeioStoLORLEFEN.x = InsertPoint.x
                        SimeioStoLORLEFEN.y = InsertPoint.y
                        SimeioStoLORLEFEN.z = InsertPoint.z
                        ' The four layer colours are re-read from the drawing for every matching
                        ' block, so the colours follow the drawing's current layer settings.
                        getLorlefenPointLayersColor()
                        SimeioStoLORLEFEN.Color = LayerColorSimio
                        ' These layer names are fixed, with the "Lorlefen_" prefix of the point
                        ' import, so block-derived objects reach
                        ' myListOfLayers only when TempListOfLayers holds layers of the same
                        ' names.
                        SimeioStoLORLEFEN.LayerName = "Lorlefen_ΣΗΜΕΙΟ"
                        myListOfPoints.Add(SimeioStoLORLEFEN)

                        Dim ArithmisiSimiouStoLORLEFEN As New myText
                        ' Each of the three texts is placed at its own attribute's insertion point
                        ' and keeps that attribute's height, so the copies match where the
                        ' attributes stood.
                        ArithmisiSimiouStoLORLEFEN.x = Antikat.x
                        ArithmisiSimiouStoLORLEFEN.y = Antikat.y
                        ArithmisiSimiouStoLORLEFEN.z = Antikat.z
                        ArithmisiSimiouStoLORLEFEN.Height = Value1Height
                        ArithmisiSimiouStoLORLEFEN.Color = LayerColorArithmisiSimiou
                        ArithmisiSimiouStoLORLEFEN.LayerName = "Lorlefen_ΑΡΙΘΜΗΣΗ ΣΗΜΕΙΟΥ"
                        ArithmisiSimiouStoLORLEFEN.TextString = regexMystring(Value1)
                        myListOfTexts.Add(ArithmisiSimiouStoLORLEFEN)

                        Dim ipsometroStoLORLEFEN As New myText
                        ipsometroStoLORLEFEN.x = Ipsom.x
                        ipsometroStoLORLEFEN.y = Ipsom.y
                        ipsometroStoLORLEFEN.z = Ipsom.z
                        ipsometroStoLORLEFEN.Height = Value2Height
                        ipsometroStoLORLEFEN.Color = LayerColorIpsometroSimiou
                        ipsometroStoLORLEFEN.LayerName = "Lorlefen_ΥΨΟΜΕΤΡΟ ΣΗΜΕΙΟΥ"
                        ipsometroStoLORLEFEN.TextString = regexMystring(Value2)
                        myListOfTexts.Add(ipsometroStoLORLEFEN)

                        Dim KodikosStoLORLEFEN As New myText
                        KodikosStoLORLEFEN.x = Kodikos.x
                        KodikosStoLORLEFEN.y = Kodikos.y
                        KodikosStoLORLEFEN.z = Kodikos.z
                        KodikosStoLORLEFEN.Height = Value3Height
                        KodikosStoLORLEFEN.Color = LayerColorKodikosSimiou
                        KodikosStoLORLEFEN.LayerName = "Lorlefen_ΚΩΔΙΚΟΣ ΣΗΜΕΙΟΥ"
                        KodikosStoLORLEFEN.TextString = regexMystring(Value3)
                        myListOfTexts.Add(KodikosStoLORLEFEN)

                    End If
            End Select
        Next
        ' myListOfLayers is rebuilt from TempListOfLayers. A listed layer is kept once if at least
        ' one collected object of any kind has the same layer name, and kept layers follow the
        ' order of TempListOfLayers.
        myListOfLayers.Clear()
        For Each listedlayer As mylayer In TempListOfLayers
            For index2 = 0 To myListOfLwPolylines.Count() - 1
                Dim polyline As New mylwPoliline
                polyline = myListOfLwPolylines.Item(index2)
                If polyline.LayerName = listedlayer.LayerName Then
                    ' Contains keeps a layer from being added twice. For example, a layer holding
                    ' both a line and a circle is added during the line scan; the circle scan then
                    ' finds Contains true and adds nothing. Exit For leaves only the current inner
                    ' scan, so the later kinds are still scanned.
                    If Not myListOfLayers.Contains(listedlayer) Then
                        myListOfLayers.Add(listedlayer)
                        Exit For
                    End If
                End If
            Next
            For index2 = 0 To myListOfPoints.Count() - 1
                Dim listedPoint As New myPoint
                listedPoint = myListOfPoints.Item(index2)
                If listedPoint.LayerName = listedlayer.LayerName Then
                    If Not myListOfLayers.Contains(listedlayer) Then
                        myListOfLayers.Add(listedlayer)
                        Exit For
                    End If
                End If
            Next
            For index2 = 0 To myListOf3dPolylines.Count() - 1
                Dim polyline3d As New my3dPolyline
                polyline3d = myListOf3dPolylines.Item(index2)
                If polyline3d.LayerName = listedlayer.LayerName Then
                    If Not myListOfLayers.Contains(listedlayer) Then
                        myListOfLayers.Add(listedlayer)
                        Exit For
                    End If
                End If
            Next
            For index2 = 0 To myListOfLines.Count() - 1
                Dim listedLine As New myLine
                listedLine = myListOfLines.Item(index2)
                If listedLine.LayerName = listedlayer.LayerName Then
                    If Not myListOfLayers.Contains(listedlayer) Then
                        myListOfLayers.Add(listedlayer)
                        Exit For
                    End If
                End If
            Next
            For index2 = 0 To myListOfTexts.Count - 1
                Dim listedText As myText = myListOfTexts.Item(index2)
                If listedText.LayerName = listedlayer.LayerName Then
                    If Not myListOfLayers.Contains(listedlayer) Then
                        myListOfLayers.Add(listedlayer)
                        Exit For
                    End If
                End If
            Next
            For index2 = 0 To myListOfMTexts.Count - 1
                Dim listedMText As myMText = myListOfMTexts.Item(index2)
                If listedMText.LayerName = listedlayer.LayerName Then
                    If Not myListOfLayers.Contains(listedlayer) Then
                        myListOfLayers.Add(listedlayer)
                        Exit For
                    End If
                End If
            Next

            For index2 = 0 To myListOfCircles.Count() - 1
                Dim listedCircle As New myCircle
                listedCircle = myListOfCircles.Item(index2)
                If listedCircle.LayerName = listedlayer.LayerName Then
                    If Not myListOfLayers.Contains(listedlayer) Then
                        myListOfLayers.Add(listedlayer)
                        Exit For
                    End If
                End If
            Next
            For index2 = 0 To myListOf3dFaces.Count() - 1
                Dim listedFace As New my3dFace
                listedFace = myListOf3dFaces.Item(index2)
                If listedFace.LayerName = listedlayer.LayerName Then
                    If Not myListOfLayers.Contains(listedlayer) Then
                        myListOfLayers.Add(listedlayer)
                        Exit For
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Keeps letters, digits, space and the characters = ( ) . , and drops everything else, keeping
    ''' the order of what remains. An empty string gives an empty string.
    ''' </summary>
    Private Function regexMystring(ByVal mystring As String) As String
        Dim stringAsCharArray As New System.Text.StringBuilder
        For Each element As Char In mystring
            ' For example, "P-12/a" becomes "P12a" and "h=(1.5)" is unchanged.
            ' Char.IsLetterOrDigit accepts letters of any script, so Greek letters are kept too.
            If Char.IsLetterOrDigit(element) Or element = " "c Or element = "="c Or element = "("c Or element = ")"c Or element = "."c Or element = ","c Then
                stringAsCharArray.Append(element)
            End If
        Next
        Return stringAsCharArray.ToString
    End Function

    ''' <summary>
    ''' Looks up the four fixed layers by name in the active document and stores each layer's colour
    ''' index as text in shared fields that IndexAllEntities reads right after this call.
    ''' </summary>
    Private Sub getLorlefenPointLayersColor()
        Try
            connect2Cad()
            LayerColorSimio = my_autocad.ActiveDocument.Layers.Item("Lorlefen_ΣΗΜΕΙΟ").TrueColor.ColorIndex.ToString
            LayerColorArithmisiSimiou = my_autocad.ActiveDocument.Layers.Item("Lorlefen_ΑΡΙΘΜΗΣΗ ΣΗΜΕΙΟΥ").TrueColor.ColorIndex.ToString
            LayerColorIpsometroSimiou = my_autocad.ActiveDocument.Layers.Item("Lorlefen_ΥΨΟΜΕΤΡΟ ΣΗΜΕΙΟΥ").TrueColor.ColorIndex.ToString
            LayerColorKodikosSimiou = my_autocad.ActiveDocument.Layers.Item("Lorlefen_ΚΩΔΙΚΟΣ ΣΗΜΕΙΟΥ").TrueColor.ColorIndex.ToString
        Catch ex As Exception
            LayerColorSimio = "vicWhite"
            LayerColorArithmisiSimiou = "vicWhite"
            LayerColorIpsometroSimiou = "vicWhite"
            LayerColorKodikosSimiou = "vicWhite"
        End Try
    End Sub
    ''' <summary>
    ''' Returns False as soon as any stored x or y falls outside the ranges of IsXegsaNumber and
    ''' IsYegsaNumber; z values are never checked. Only the lists filled by IndexAllEntities are
    ''' examined, so it must run after that method.
    ''' </summary>
    Public Function checkEgsa() As Boolean
        For Each pnt In myListOfPoints
            If Not IsXegsaNumber(pnt.x) Then
                Return False
            End If
            If Not IsYegsaNumber(pnt.y) Then
                Return False
            End If
        Next
        For Each ln In myListOfLines
            If Not IsXegsaNumber(ln.x1) Then
                Return False
            End If
            If Not IsYegsaNumber(ln.y1) Then
                Return False
            End If
            If Not IsXegsaNumber(ln.x2) Then
                Return False
            End If
            If Not IsYegsaNumber(ln.y2) Then
                Return False
            End If
        Next
        For Each poly3d In myListOf3dPolylines
            ' The 3D polyline arrays hold x, y, z triples, so the loop steps by 3 and checks the
            ' first two values of each triple.
            For index = 0 To UBound(poly3d.Coordinates) Step 3
                If Not IsXegsaNumber(poly3d.Coordinates(index)) Then
                    Return False
                End If
                If Not IsYegsaNumber(poly3d.Coordinates(index + 1)) Then
                    Return False
                End If
            Next
        Next
        For Each lwpoly In myListOfLwPolylines
            ' The lightweight polyline arrays hold x, y pairs, so the loop steps by 2 and index +
            ' 1 is the y of each pair.
            For index = 0 To UBound(lwpoly.Coordinates) Step 2
                If Not IsXegsaNumber(lwpoly.Coordinates(index)) Then
                    Return False
                End If
                If Not IsYegsaNumber(lwpoly.Coordinates(index + 1)) Then
                    Return False
                End If
            Next
        Next
        For Each txt In myListOfTexts
            If Not IsXegsaNumber(txt.x) Then
                Return False
            End If
            If Not IsYegsaNumber(txt.y) Then
                Return False
            End If
        Next
        For Each mtxt In myListOfMTexts
            If Not IsXegsaNumber(mtxt.x) Then
                Return False
            End If
            If Not IsYegsaNumber(mtxt.y) Then
                Return False
            End If
        Next
        For Each face In myListOf3dFaces
            If Not IsXegsaNumber(face.x1) Then
                Return False
            End If
            If Not IsYegsaNumber(face.y1) Then
                Return False
            End If
            If Not IsXegsaNumber(face.x2) Then
                Return False
            End If
            If Not IsYegsaNumber(face.y2) Then
                Return False
            End If
            If Not IsXegsaNumber(face.x3) Then
                Return False
            End If
            If Not IsYegsaNumber(face.y3) Then
                Return False
            End If
            If Not IsXegsaNumber(face.x4) Then
                Return False
            End If
            If Not IsYegsaNumber(face.y4) Then
                Return False
            End If
        Next
        For Each circ In myListOfCircles
            If Not IsXegsaNumber(circ.x) Then
                Return False
            End If
            If Not IsYegsaNumber(circ.y) Then
                Return False
            End If
        Next
        ' Reached only when every checked value passed, which includes the case where all lists
        ' are empty.
        Return True
    End Function

    ''' <summary>
    ''' Both bounds are strict. For example, 500000 passes, while 80000 and 1050000 both fail.
    ''' </summary>
    Public Shared Function IsXegsaNumber(ByVal Xegsa As Double) As Boolean
        If Xegsa > 80000 And Xegsa < 1050000 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Both bounds are strict. For example, 4200000 passes, while 3760000 fails.
    ''' </summary>
    Public Shared Function IsYegsaNumber(ByVal Yegsa As Double) As Boolean
        If Yegsa > 3760000 And Yegsa < 4660000 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns the LayerColor of the first layer in XTempListOfLayers with exactly this name, or
    ''' "7" when none matches or the list is empty.
    ''' </summary>
    Public Function findMylayerColor(ByVal layerName As String) As String
        Dim result As String = "7"
        Dim templayer As New mylayer
        ' This loop searches XTempListOfLayers, not the TempListOfLayers used by IndexAllEntities,
        ' and the new mylayer created above is overwritten by the loop variable.
        For Each templayer In XTempListOfLayers
            If templayer.LayerName = layerName Then
                result = templayer.LayerColor
                Exit For
            End If
        Next
        Return result
    End Function
End Class
End Class
