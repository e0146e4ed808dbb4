' Copies the CAD objects in SelectedCadObjects into the program's own lists of plain objects, one
' list per kind, and then works out which layers of TempListOfLayers those objects use.
' IndexAllEntities walks the selection once. For each supported object it copies the geometry,
' layer, colour index and, for some kinds, lineweight. A block reference that carries the AA,
' IPSOMETRO or KODIKOS attribute tags becomes one point plus up to three texts on fixed Lorlefen_
' layers. getLorlefenPointLayersColor fills the shared colour fields used for those objects, and
' regexMystring filters every text string that is copied. The layer pass runs after the entity
' pass because it reads the lists that pass has just filled.
Imports gs2wg.DrxEntryPoint
Imports gs2wg.Ac
Imports System.Runtime.InteropServices

Partial Public Class GstarCAD2026_x64_250625
Partial Public Class Class_CadCommands_GstarCAD
    Public Sub IndexAllEntities()

        ' These variables hold the state for one block reference at a time. They are reused for
        ' each block in the selection.
        Dim listOfBlockAttributes As Object
        Dim buildingObject As GcadInternalLib.GcadBlockReference

        Dim headOfArtiaNumber As GcadInternalLib.GcadAttributeReference
        Dim headOfHeight As GcadInternalLib.GcadAttributeReference
        Dim headOfCode As GcadInternalLib.GcadAttributeReference
        ' These three texts are built only from block attributes whose tags match. Ordinary text
        ' entities use their own local variable.
        Dim numberText As myText
        Dim elevationText As myText
        Dim codeText As myText

        ' This flag is set when at least one of the three known tags is found on the current
        ' block. It decides whether the block produces any output at all.
        Dim isThisHead As Boolean

        ' Each call rebuilds every list from scratch, so nothing from an earlier run survives.
        ' Calling the method twice on the same selection gives the same lists, not doubled ones.
        myListOf3dFaces.Clear()
        myListOf3dPolylines.Clear()
        myListOfCircles.Clear()
        myListOfLayers.Clear()
        myListOfLines.Clear()
        myListOfLwPolylines.Clear()
        myListOfMTexts.Clear()
        myListOfPoints.Clear()
        myListOfTexts.Clear()

        ' Objects are visited in selection order, so within each list the items keep the order in
        ' which they were selected.
        For i As Integer = 0 To SelectedCadObjects.Count - 1
            ' Dispatch is on the object's ObjectName string. Any object name not listed here is
            ' skipped without adding anything.
            Select Case SelectedCadObjects.Item(i).ObjectName
                Case "AcDbPolyline"
                    Dim myLwPol As New mylwPoliline
                    Dim tempWgLwPol As GcadInternalLib.GcadLWPolyline
                    tempWgLwPol = SelectedCadObjects.Item(i)
                    myLwPol.Closed = tempWgLwPol.Closed
                    ' The coordinate array is copied as returned. A lightweight polyline keeps its
                    ' height in Elevation, which is copied separately on the next line.
                    myLwPol.Coordinates = tempWgLwPol.Coordinates
                    myLwPol.Elevation = tempWgLwPol.Elevation
                    myLwPol.LayerName = tempWgLwPol.Layer
                    myLwPol.lineweight = tempWgLwPol.Lineweight
                    ' The colour is stored as the colour index written as text. Block-derived
                    ' points and texts may instead hold the layer colours from
                    ' getLorlefenPointLayersColor.
                    myLwPol.Color = tempWgLwPol.TrueColor.ColorIndex.ToString
                    myListOfLwPolylines.Add(myLwPol)
                Case "AcDbPoint"
                    Dim myPkt As New myPoint
                    Dim tempWgPkt As GcadInternalLib.GcadPoint
                    tempWgPkt = SelectedCadObjects.Item(i)
                    myPkt.x = tempWgPkt.Coordinates(0)
                    myPkt.y = tempWgPkt.Coordinates(1)
                    myPkt.z = tempWgPkt.Coordinates(2)
                    myPkt.Color = tempWgPkt.TrueColor.ColorIndex.ToString
                    myPkt.LayerName = tempWgPkt.Layer
                    myListOfPoints.Add(myPkt)
                Case "AcDb3dPolyline"
                    Dim my3DLwPol As New my3dPolyline
                    Dim temp3DPoly As GcadInternalLib.Gcad3DPolyline
                    temp3DPoly = SelectedCadObjects.Item(i)
                    my3DLwPol.Closed = temp3DPoly.Closed
                    ' Unlike the lightweight polyline, no Elevation is copied here. The z values
                    ' are expected inside Coordinates.
                    my3DLwPol.Coordinates = temp3DPoly.Coordinates
                    my3DLwPol.LayerName = temp3DPoly.Layer
                    my3DLwPol.lineweight = temp3DPoly.Lineweight
                    my3DLwPol.Color = temp3DPoly.TrueColor.ColorIndex.ToString
                    myListOf3dPolylines.Add(my3DLwPol)
                Case "AcDbLine"
                    Dim myLine As New myLine
                    Dim tempWgLine As GcadInternalLib.GcadLine
                    tempWgLine = SelectedCadObjects.Item(i)
                    ' StartPoint and EndPoint are three-element arrays, read in the order x, y, z.
                    myLine.x1 = tempWgLine.StartPoint(0)
                    myLine.y1 = tempWgLine.StartPoint(1)
                    myLine.z1 = tempWgLine.StartPoint(2)
                    myLine.x2 = tempWgLine.EndPoint(0)
                    myLine.y2 = tempWgLine.EndPoint(1)
                    myLine.z2 = tempWgLine.EndPoint(2)
                    myLine.LayerName = tempWgLine.Layer
                    myLine.Color = tempWgLine.TrueColor.ColorIndex.ToString
                    myListOfLines.Add(myLine)

                Case "AcDbText"
                    Dim wgText As New myText
                    Dim tempWgText As GcadInternalLib.GcadText
                    tempWgText = SelectedCadObjects.Item(i)
                    wgText.x = tempWgText.InsertionPoint(0)
                    wgText.y = tempWgText.InsertionPoint(1)
                    wgText.z = tempWgText.InsertionPoint(2)
                    wgText.Height = tempWgText.Height
                    wgText.Color = tempWgText.TrueColor.ColorIndex.ToString
                    wgText.LayerName = tempWgText.Layer
                    ' The text is passed through regexMystring. Characters outside the allowed set
                    ' are dropped before storage, so "A-1;" is stored as "A1".
                    wgText.TextString = regexMystring(tempWgText.TextString)
                    myListOfTexts.Add(wgText)

                Case "AcDbMText"
                    Dim wgMText As New myMText
                    Dim tempWgMText As GcadInternalLib.GcadMText
                    tempWgMText = SelectedCadObjects.Item(i)
                    wgMText.x = tempWgMText.InsertionPoint(0)
                    wgMText.y = tempWgMText.InsertionPoint(1)
                    wgMText.z = tempWgMText.InsertionPoint(2)
                    wgMText.Height = tempWgMText.Height
                    wgMText.Color = tempWgMText.TrueColor.ColorIndex.ToString
                    wgMText.LayerName = tempWgMText.Layer
                    ' Multiline text goes through the same filter. Any formatting codes therefore
                    ' lose their backslashes, semicolons and braces, but their letters and digits
                    ' remain.
                    wgMText.TextString = regexMystring(tempWgMText.TextString)
                    myListOfMTexts.Add(wgMText)

                Case "AcDbCircle"
                    Dim wgCircle As New myCircle
                    Dim tempWgCircle As GcadInternalLib.GcadCircle
                    tempWgCircle = SelectedCadObjects.Item(i)
                    wgCircle.x = tempWgCircle.Center(0)
                    wgCircle.y = tempWgCircle.Center(1)
                    wgCircle.z = tempWgCircle.Center(2)
                    wgCircle.Radius = tempWgCircle.Radius
                    wgCircle.Color = tempWgCircle.TrueColor.ColorIndex.ToString
                    wgCircle.LayerName = tempWgCircle.Layer
                    wgCircle.lineweight = tempWgCircle.Lineweight
                    myListOfCircles.Add(wgCircle)

                Case "AcDbFace"
                    Dim wg3DFace As New my3dFace
                    Dim temp3DFace As GcadInternalLib.Gcad3DFace
                    temp3DFace = SelectedCadObjects.Item(i)
                    ' Coordinates is a flat array of twelve values, holding four corners of x, y,
                    ' z each. Index 3 is therefore the x of the second corner and index 9 the x of
                    ' the fourth.
                    wg3DFace.x1 = temp3DFace.Coordinates(0)
                    wg3DFace.y1 = temp3DFace.Coordinates(1)
                    wg3DFace.z1 = temp3DFace.Coordinates(2)
                    wg3DFace.x2 = temp3DFace.Coordinates(3)
                    wg3DFace.y2 = temp3DFace.Coordinates(4)
                    wg3DFace.z2 = temp3DFace.Coordinates(5)
                    wg3DFace.x3 = temp3DFace.Coordinates(6)
                    wg3DFace.y3 = temp3DFace.Coordinates(7)
                    wg3DFace.z3 = temp3DFace.Coordinates(8)
                    wg3DFace.x4 = temp3DFace.Coordinates(9)
                    wg3DFace.y4 = temp3DFace.Coordinates(10)
                    wg3DFace.z4 = temp3DFace.Coordinates(11)
                    wg3DFace.Color = temp3DFace.TrueColor.ColorIndex.ToString
                    wg3DFace.LayerName = temp3DFace.Layer
                    wg3DFace.lineweight = temp3DFace.Lineweight
                    myListOf3dFaces.Add(wg3DFace)

                Case "AcDbBlockReference"
                    ' The block's insertion point becomes the position of the generated point.
                    ' Each text instead takes its position from its own attribute.
                    Dim insertionCoords(2) As Double
                    buildingObject = SelectedCadObjects.Item(i)
                    insertionCoords = buildingObject.InsertionPoint
                    ' GetAttributes returns the block's attribute references as an array, and
                    ' UBound bounds the loop below.
                    listOfBlockAttributes = buildingObject.GetAttributes
                    isThisHead = False
                    headOfArtiaNumber = Nothing
                    headOfHeight = Nothing
                    headOfCode = Nothing
                    Dim BuildingPoint As myPoint
                    ' Every attribute is checked. If two attributes carry the same tag, the later
                    ' one replaces the earlier, so only one text per tag is produced.
                    For k As Integer = 0 To UBound(listOfBlockAttributes)
                        Dim attributeRef As GcadInternalLib.GcadAttributeReference = listOfBlockAttributes(k)
                        If attributeRef.TagString = "AA" Then
                            headOfArtiaNumber = attributeRef
                            isThisHead = True
                        ElseIf attributeRef.TagString = "IPSOMETRO" Then
                            headOfHeight = attributeRef
                            isThisHead = True
                        ElseIf attributeRef.TagString = "KODIKOS" Then
                            headOfCode = attributeRef
                            isThisHead = True
                        End If
                    Next
                    ' Once any tag has matched, each head reference that was found is read below. The head
                    ' variables are declared outside the block loop and are reset for each block above.
                    If isThisHead Then
                        BuildingPoint = New myPoint
                        BuildingPoint.x = insertionCoords(0)
                        BuildingPoint.y = insertionCoords(1)
                        BuildingPoint.z = insertionCoords(2)
                        ' This is called once for each matching block, just before the colours are
                        ' used. It sets the point colour and all three text colours that are read
                        ' below.
                        getLorlefenPointLayersColor()
                        BuildingPoint.Color = LayerColorSimio
                        ' The point and its three texts go on these fixed layer names, with the
                        ' "Lorlefen_" prefix of the point import, whatever layer the block itself
                        ' is on. These names must match the ones in
                        ' getLorlefenPointLayersColor and the names in TempListOfLayers, or the layers
                        ' will not be found.
                        BuildingPoint.LayerName = "Lorlefen_ΣΗΜΕΙΟ"
                        ' A block with only unknown tags never reaches this point. It adds neither
                        ' a point nor texts.
                        myListOfPoints.Add(BuildingPoint)
                        ' Each text is created only if its tag was found. A block with AA and
                        ' KODIKOS but no IPSOMETRO adds one point and two texts.
                        If headOfArtiaNumber IsNot Nothing Then
                        numberText = New myText
                        ' The text position comes from the attribute's own insertion point, not
                        ' from the block's. A moved attribute keeps its drawn location.
                        numberText.x = headOfArtiaNumber.InsertionPoint(0)
                        numberText.y = headOfArtiaNumber.InsertionPoint(1)
                        numberText.z = headOfArtiaNumber.InsertionPoint(2)
                        numberText.Height = headOfArtiaNumber.Height
                        numberText.Color = LayerColorArithmisiSimiou
                        numberText.LayerName = "Lorlefen_ΑΡΙΘΜΗΣΗ ΣΗΜΕΙΟΥ"
                        ' The attribute value gets the same character filter as ordinary texts, so
                        ' "12.35m" stays unchanged while "12,35%" becomes "12,35".
                        numberText.TextString = regexMystring(headOfArtiaNumber.TextString)
                        myListOfTexts.Add(numberText)
                        End If
                        If headOfHeight IsNot Nothing Then
                        elevationText = New myText
                        elevationText.x = headOfHeight.InsertionPoint(0)
                        elevationText.y = headOfHeight.InsertionPoint(1)
                        elevationText.z = headOfHeight.InsertionPoint(2)
                        elevationText.Height = headOfHeight.Height
                        elevationText.Color = LayerColorIpsometroSimiou
                        elevationText.LayerName = "Lorlefen_ΥΨΟΜΕΤΡΟ ΣΗΜΕΙΟΥ"
                        elevationText.TextString = regexMystring(headOfHeight.TextString)
                        myListOfTexts.Add(elevationText)
                        End If
                        If headOfCode IsNot Nothing Then
                        codeText = New myText
                        codeText.x = headOfCode.InsertionPoint(0)
                        codeText.y = headOfCode.InsertionPoint(1)
                        codeText.z = headOfCode.InsertionPoint(2)
                        codeText.Height = headOfCode.Height
                        codeText.Color = LayerColorKodikosSimiou
                        codeText.LayerName = "Lorlefen_ΚΩΔΙΚΟΣ ΣΗΜΕΙΟΥ"
                        codeText.TextString = regexMystring(headOfCode.TextString)
                        myListOfTexts.Add(codeText)
                        End If
                    End If
            End Select
        Next
        ' The layer list is cleared again here and rebuilt. It keeps only those layers of
        ' TempListOfLayers that at least one collected object uses, and they stay in
        ' TempListOfLayers order.
        myListOfLayers.Clear()
        ' For each candidate layer, the object lists are scanned in turn. For example, if
        ' TempListOfLayers holds A, B and C, lines lie on A and points lie on C, the result is A
        ' then C.
        For Each aLayer As mylayer In TempListOfLayers
            For i As Integer = 0 To myListOfLwPolylines.Count - 1
                Dim tempMyLwPol As New mylwPoliline
                tempMyLwPol = myListOfLwPolylines(i)
                If tempMyLwPol.LayerName = aLayer.LayerName Then
                    ' The Contains check stops the same layer from being added again when a later
                    ' list also has an object on it. Exit For then leaves only the current inner
                    ' scan early.
                    If myListOfLayers.Contains(aLayer) = False Then
                        myListOfLayers.Add(aLayer)
                        Exit For
                    End If
                End If
            Next
            For i As Integer = 0 To myListOfPoints.Count - 1
                Dim tempMyPoint As New myPoint
                tempMyPoint = myListOfPoints(i)
                If tempMyPoint.LayerName = aLayer.LayerName Then
                    If myListOfLayers.Contains(aLayer) = False Then
                        myListOfLayers.Add(aLayer)
                        Exit For
                    End If
                End If
            Next
            For i As Integer = 0 To myListOf3dPolylines.Count - 1
                Dim tempMyLwPol As New my3dPolyline
                tempMyLwPol = myListOf3dPolylines(i)
                If tempMyLwPol.LayerName = aLayer.LayerName Then
                    If myListOfLayers.Contains(aLayer) = False Then
                        myListOfLayers.Add(aLayer)
                        Exit For
                    End If
                End If
            Next
            For i As Integer = 0 To myListOfLines.Count - 1
                Dim tempMyLine As New myLine
                tempMyLine = myListOfLines(i)
                If tempMyLine.LayerName = aLayer.LayerName Then
                    If myListOfLayers.Contains(aLayer) = False Then
                        myListOfLayers.Add(aLayer)
                        Exit For
                    End If
                End If
            Next
            ' The text list here also holds the texts made from block attributes. Their fixed
            ' Lorlefen_ layer names are what allow those layers to be selected.
            For i As Integer = 0 To myListOfTexts.Count - 1
                If myListOfTexts(i).LayerName = aLayer.LayerName Then
                    If myListOfLayers.Contains(aLayer) = False Then
                        myListOfLayers.Add(aLayer)
                        Exit For
                    End If
                End If
            Next
            For i As Integer = 0 To myListOfMTexts.Count - 1
                If myListOfMTexts(i).LayerName = aLayer.LayerName Then
                    If myListOfLayers.Contains(aLayer) = False Then
                        myListOfLayers.Add(aLayer)
                        Exit For
                    End If
                End If
            Next
            For i As Integer = 0 To myListOfCircles.Count - 1
                Dim tempMyCircle As New myCircle
                tempMyCircle = myListOfCircles(i)
                If tempMyCircle.LayerName = aLayer.LayerName Then
                    If myListOfLayers.Contains(aLayer) = False Then
                        myListOfLayers.Add(aLayer)
                        Exit For
                    End If
                End If
            Next
            For i As Integer = 0 To myListOf3dFaces.Count - 1
                Dim tempMyFace As New my3dFace
                tempMyFace = myListOf3dFaces(i)
                If tempMyFace.LayerName = aLayer.LayerName Then
                    If myListOfLayers.Contains(aLayer) = False Then
                        myListOfLayers.Add(aLayer)
                        Exit For
                    End If
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' This fills the four shared colour fields with the colour index, written as text, of the four
    ''' fixed Lorlefen_ layers in the active document. It does this through the CAD connection that
    ''' connect2Cad sets up.
    ''' </summary>
    Private Sub getLorlefenPointLayersColor()
        Try
            connect2Cad()
            ' Layers.Item looks a layer up by name and throws if the name is absent. A missing
            ' layer therefore jumps straight to the Catch block.
            LayerColorSimio = my_autocad.ActiveDocument.Layers.Item("Lorlefen_ΣΗΜΕΙΟ").TrueColor.ColorIndex.ToString
            LayerColorArithmisiSimiou = my_autocad.ActiveDocument.Layers.Item("Lorlefen_ΑΡΙΘΜΗΣΗ ΣΗΜΕΙΟΥ").TrueColor.ColorIndex.ToString
            LayerColorIpsometroSimiou = my_autocad.ActiveDocument.Layers.Item("Lorlefen_ΥΨΟΜΕΤΡΟ ΣΗΜΕΙΟΥ").TrueColor.ColorIndex.ToString
            LayerColorKodikosSimiou = my_autocad.ActiveDocument.Layers.Item("Lorlefen_ΚΩΔΙΚΟΣ ΣΗΜΕΙΟΥ").TrueColor.ColorIndex.ToString
        Catch ex As Exception
            ' If any lookup fails, all four fields are overwritten with the text "acWhite",
            ' including any that had already been read successfully. Objects built from blocks
            ' then carry "acWhite" instead of an index number.
            LayerColorSimio = "acWhite"
            LayerColorArithmisiSimiou = "acWhite"
            LayerColorIpsometroSimiou = "acWhite"
            LayerColorKodikosSimiou = "acWhite"
        End Try
    End Sub
    ''' <summary>
    ''' This keeps only the allowed characters of the input and drops the rest. It does not use a
    ''' regular expression.
    ''' </summary>
    Private Function regexMystring(ByVal mystring As String) As String

        ' The StringBuilder collects the kept characters in their original order. An empty input
        ' therefore returns an empty string.
        Dim filteredstring As New System.Text.StringBuilder
        For Each c As Char In mystring

            ' Char.IsLetterOrDigit accepts any Unicode letter or digit, so Greek letters pass as
            ' well as Latin ones. Besides these, only the space and the characters = ( ) . , are
            ' kept. For example, "Σ-12 (a)#" becomes "Σ12 (a)".
            If Char.IsLetterOrDigit(c) Or c = " " Or c = "=" Or c = "(" Or c = ")" Or c = "." Or c = "," Then filteredstring.Append(c)
        Next
        Return filteredstring.ToString
    End Function
End Class
End Class
