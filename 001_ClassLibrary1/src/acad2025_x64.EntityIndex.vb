' Copies the entities of the current AutoCAD selection set into typed lists held by
' Class_CadCommands, one list per entity kind, then works out which layers from m_layvisibility
' carry at least one copied entity. IndexAllEntities drives the whole pass: it clears the lists,
' reads each selected object by its ObjectName, and copies coordinates, layer, colour and, where
' the entity has them, lineweight and text. Block references that carry any of three attribute
' tags become one point plus up to three texts, coloured from values that GetLayerColors reads or
' falls back to. All text, from entities and from attributes, passes through CleanTextString
' before it is stored.
Imports gs2wg

Partial Public Class acad2025_x64

    Partial Public Class Class_CadCommands

        ''' <summary>
        ''' pointLayerColor and textLayerColor1 hold colour index strings set by GetLayerColors.
        ''' </summary>
        Dim pointLayerColor As Object, textLayerColor1 As Object
        ''' <summary>
        ''' Both are written together with the Object fields in GetLayerColors, from the MurekspeksX
        ''' and MurEksponeretY layers or from fallbacks. They are read only by the block-reference
        ''' branch, for the PLANUM1 and GRUNDMAA_M1 texts.
        ''' </summary>
        Dim textLayerColor2 As String
        Dim textLayerColor3 As String

        ''' <summary>
        ''' m_layvisibility is only read here. m_layinvisible is rebuilt on each IndexAllEntities
        ''' call to hold those m_layvisibility entries that have an indexed entity.
        ''' </summary>
        Dim m_layvisibility As List(Of mylayer)
        Dim m_layinvisible As List(Of mylayer)
        ''' <summary>
        ''' Each per-kind list is cleared and refilled by IndexAllEntities, so it reflects only the
        ''' last indexed selection. Every list must already be instantiated before that call,
        ''' because Clear is called on it directly.
        ''' </summary>
        Dim m_list_lw_polyline As List(Of mylwPoliline)

        ''' <summary>
        ''' Holds AcDbPoint entities and also one point per tagged block reference, placed on layer
        ''' BOROR.
        ''' </summary>
        Dim m_list_points As List(Of myPoint)

        Dim m_list_3dpolyline As List(Of my3dPolyline)

        Dim m_list_lines As List(Of myLine)

        ''' <summary>
        ''' Holds AcDbText entities plus the attribute texts taken from tagged block references, all
        ''' of them on KOTA_BOROR_T.
        ''' </summary>
        Dim m_list_text As List(Of myText)

        Dim m_list_mtext As List(Of myMText)

        Dim m_list_circles As List(Of myCircle)

        Dim m_list_3dfaces As List(Of my3dFace)

        ''' <summary>
        ''' IndexAllEntities relies on myselection already holding a filled selection set; an empty
        ''' set leaves every list empty.
        ''' </summary>
        Private ReadOnly Property Selection As AutoCAD.AcadSelectionSet
            Get
                Return myselection
            End Get
        End Property
        ''' <summary>
        ''' Objects whose ObjectName matches no Case, such as hatches or splines, are skipped
        ''' without notice.
        ''' </summary>
        Public Sub IndexAllEntities()

            m_list_3dfaces.Clear()
            m_list_3dpolyline.Clear()
            m_list_circles.Clear()
            m_layinvisible.Clear()
            m_list_lines.Clear()
            m_list_lw_polyline.Clear()
            m_list_mtext.Clear()
            m_list_points.Clear()
            m_list_text.Clear()

            ' Count - 1 makes the loop run zero times on an empty selection.
            For i = 0 To Selection.Count - 1

                ' Dispatch is on the ObjectName string, and each Case casts the COM object to the
                ' interface that matches that name.
                Select Case Selection.Item(i).ObjectName

                    Case "AcDbPolyline"

                        Dim tmppolyline As New mylwPoliline
                        ' A lightweight polyline's Coordinates is a flat array of x,y pairs, so a
                        ' three-vertex polyline gives six values; its height comes separately from
                        ' Elevation.
                        Dim templine As AutoCAD.AcadLWPolyline = CType(Selection.Item(i), AutoCAD.AcadLWPolyline)

                        tmppolyline.Closed = templine.Closed
                        tmppolyline.Coordinates = templine.Coordinates
                        tmppolyline.Elevation = templine.Elevation
                        tmppolyline.LayerName = templine.Layer
                        tmppolyline.lineweight = templine.Lineweight
                        tmppolyline.Color = templine.TrueColor.ColorIndex.ToString

                        m_list_lw_polyline.Add(tmppolyline)

                    Case "AcDbPoint"

                        Dim temppoint As New myPoint
                        Dim tmplwpoint As AutoCAD.AcadPoint = CType(Selection.Item(i), AutoCAD.AcadPoint)

                        ' A point's Coordinates is a three-element x,y,z array.
                        temppoint.x = tmplwpoint.Coordinates(0)
                        temppoint.y = tmplwpoint.Coordinates(1)
                        temppoint.z = tmplwpoint.Coordinates(2)

                        temppoint.Color = tmplwpoint.TrueColor.ColorIndex.ToString
                        temppoint.LayerName = tmplwpoint.Layer

                        m_list_points.Add(temppoint)

                    Case "AcDb3dPolyline"

                        Dim temppline As New my3dPolyline
                        Dim tmppolyline As AutoCAD.Acad3DPolyline = CType(Selection.Item(i), AutoCAD.Acad3DPolyline)

                        temppline.Closed = tmppolyline.Closed
                        ' Unlike the lightweight polyline, this array holds x,y,z triples, and
                        ' there is no Elevation to copy.
                        temppline.Coordinates = tmppolyline.Coordinates
                        temppline.LayerName = tmppolyline.Layer
                        temppline.lineweight = tmppolyline.Lineweight
                        temppline.Color = tmppolyline.TrueColor.ColorIndex.ToString

                        m_list_3dpolyline.Add(temppline)

                    Case "AcDbLine"

                        Dim templine As New myLine
                        Dim line As AutoCAD.AcadLine = CType(Selection.Item(i), AutoCAD.AcadLine)

                        templine.x1 = line.StartPoint(0)
                        templine.y1 = line.StartPoint(1)
                        templine.z1 = line.StartPoint(2)

                        templine.x2 = line.EndPoint(0)
                        templine.y2 = line.EndPoint(1)
                        templine.z2 = line.EndPoint(2)

                        templine.LayerName = line.Layer
                        templine.Color = line.TrueColor.ColorIndex.ToString

                        m_list_lines.Add(templine)

                    Case "AcDbText"

                        Dim temptext As New myText
                        Dim text As AutoCAD.AcadText = CType(Selection.Item(i), AutoCAD.AcadText)

                        temptext.x = text.InsertionPoint(0)
                        temptext.y = text.InsertionPoint(1)
                        temptext.z = text.InsertionPoint(2)

                        temptext.Height = text.Height

                        temptext.Color = text.TrueColor.ColorIndex.ToString
                        temptext.LayerName = text.Layer
                        ' The stored string can be shorter than the drawing's text, because
                        ' CleanTextString drops characters.
                        temptext.TextString = CleanTextString(text.TextString)
                        m_list_text.Add(temptext)

                    Case "AcDbMText"

                        Dim tempmText As New myMText
                        Dim mtext As AutoCAD.AcadMText = CType(Selection.Item(i), AutoCAD.AcadMText)

                        tempmText.x = mtext.InsertionPoint(0)
                        tempmText.y = mtext.InsertionPoint(1)
                        tempmText.z = mtext.InsertionPoint(2)
                        tempmText.Height = mtext.Height

                        tempmText.Color = mtext.TrueColor.ColorIndex.ToString
                        tempmText.LayerName = mtext.Layer
                        ' Formatting codes inside MText are only partly removed. For example,
                        ' {\fArial;ABC} becomes fArialABC, because the braces, the backslash and
                        ' the semicolon are dropped while the letters of the code stay.
                        tempmText.TextString = CleanTextString(mtext.TextString)

                        m_list_mtext.Add(tempmText)

                    Case "AcDbCircle"

                        Dim tempcircle As New myCircle
                        Dim circle As AutoCAD.AcadCircle = CType(Selection.Item(i), AutoCAD.AcadCircle)

                        tempcircle.x = circle.Center(0)
                        tempcircle.y = circle.Center(1)
                        tempcircle.z = circle.Center(2)
                        tempcircle.Radius = circle.Radius

                        tempcircle.Color = circle.TrueColor.ColorIndex.ToString
                        tempcircle.LayerName = circle.Layer
                        tempcircle.lineweight = circle.Lineweight

                        m_list_circles.Add(tempcircle)

                    Case "AcDbFace"

                        Dim temp3dface As New my3dFace
                        Dim _3dFace As AutoCAD.Acad3DFace = CType(Selection.Item(i), AutoCAD.Acad3DFace)

                        ' The four corners come from the flat 12-value Coordinates array in x,y,z
                        ' order, so corner n uses indexes 3(n-1) through 3(n-1)+2.
                        temp3dface.x1 = _3dFace.Coordinates(0)
                        temp3dface.y1 = _3dFace.Coordinates(1)
                        temp3dface.z1 = _3dFace.Coordinates(2)

                        temp3dface.x2 = _3dFace.Coordinates(3)
                        temp3dface.y2 = _3dFace.Coordinates(4)
                        temp3dface.z2 = _3dFace.Coordinates(5)

                        temp3dface.x3 = _3dFace.Coordinates(6)
                        temp3dface.y3 = _3dFace.Coordinates(7)
                        temp3dface.z3 = _3dFace.Coordinates(8)

                        temp3dface.x4 = _3dFace.Coordinates(9)
                        temp3dface.y4 = _3dFace.Coordinates(10)
                        temp3dface.z4 = _3dFace.Coordinates(11)

                        temp3dface.Color = _3dFace.TrueColor.ColorIndex.ToString

                        temp3dface.LayerName = _3dFace.Layer
                        temp3dface.lineweight = _3dFace.Lineweight

                        m_list_3dfaces.Add(temp3dface)

                    ' A block reference is indexed only through its attributes: untagged blocks
                    ' add nothing, and the block itself is never stored.
                    Case "AcDbBlockReference"

                        Dim insertionPt(2) As Double
                        Dim point As myPoint
                        Dim Mytext As myText

                        Const GRUND_T As String = "GRUND1"
                        Const PLANUM_T As String = "PLANUM1"
                        Const GRUNDMAA_T As String = "GRUNDMAA_M1"

                        Dim blockref As AutoCAD.AcadBlockReference = CType(Selection.Item(i), AutoCAD.AcadBlockReference)

                        ' This assignment replaces the array allocated above. The synthetic point
                        ' is placed at the block's insertion point, not at the position of any
                        ' attribute.
                        insertionPt = blockref.InsertionPoint

                        Dim res As Object = blockref.GetAttributes

                        Dim k As Integer
                        Dim tagfound As Boolean = False

                        Dim T1, T2, T3 As AutoCAD.AcadAttributeReference
                        T1 = Nothing : T2 = Nothing : T3 = Nothing

                        ' Every attribute is scanned. If the same tag appears twice, the later
                        ' attribute overwrites the earlier one in T1, T2 or T3.
                        For k = 0 To UBound(res)
                            Dim attref As AutoCAD.AcadAttributeReference = res(k)
                            If attref.TagString = GRUND_T Then
                                T1 = attref
                                tagfound = True
                            ElseIf attref.TagString = PLANUM_T Then
                                T2 = attref
                                tagfound = True
                            ElseIf attref.TagString = GRUNDMAA_T Then
                                T3 = attref
                                tagfound = True
                            End If
                        Next

                        ' One of the three tags is enough to mark the block. Each tagged block
                        ' adds one point on BOROR and one text on KOTA_BOROR_T for each of T1,
                        ' T2 and T3 that was found, in that order.
                        If tagfound = True Then

                            point = New myPoint
                            point.x = insertionPt(0)
                            point.y = insertionPt(1)
                            point.z = insertionPt(2)

                            ' This must run before the colours are assigned below. Because it is
                            ' called once per tagged block, each block re-reads the layer colours
                            ' from the active document.
                            GetLayerColors()

                            point.Color = pointLayerColor

                            point.LayerName = "BOROR"

                            m_list_points.Add(point)

                            If T1 IsNot Nothing Then
                            'Get T1 ------------------

                            Mytext = New myText
                            ' Each text takes the attribute's own insertion point and height, not
                            ' the block's.
                            Dim tmpInsertionPt_ As Object = T1.InsertionPoint
                            Mytext.x = tmpInsertionPt_(0)
                            Mytext.y = tmpInsertionPt_(1)
                            Mytext.z = tmpInsertionPt_(2)
                            Mytext.Height = T1.Height

                            ' textLayerColor1 holds the colour string read from the GR_Alternative
                            ' layer, or its fallback number.
                            Mytext.Color = textLayerColor1
                            ' All three attribute texts land on KOTA_BOROR_T whichever tag
                            ' produced them, so only their colour tells them apart.
                            Mytext.LayerName = "KOTA_BOROR_T"

                            Mytext.TextString = CleanTextString(T1.TextString)

                            m_list_text.Add(Mytext)
                            End If

                            If T2 IsNot Nothing Then
                            'Get T2 ------------------

                            Mytext = New myText
                            Dim tmpInsertionPt As Object = T2.InsertionPoint
                            Mytext.x = tmpInsertionPt(0)
                            Mytext.y = tmpInsertionPt(1)
                            Mytext.z = tmpInsertionPt(2)
                            Mytext.Height = T2.Height

                            ' textLayerColor2 holds a colour index string set by GetLayerColors.
                            Mytext.Color = textLayerColor2
                            Mytext.LayerName = "KOTA_BOROR_T"

                            Mytext.TextString = CleanTextString(T2.TextString)

                            m_list_text.Add(Mytext)
                            End If

                            If T3 IsNot Nothing Then
                            'Get T3 ------------------

                            Mytext = New myText
                            Dim tmpInsertionPt_M As Object = T3.InsertionPoint
                            Mytext.x = tmpInsertionPt_M(0)
                            Mytext.y = tmpInsertionPt_M(1)
                            Mytext.z = tmpInsertionPt_M(2)
                            Mytext.Height = T3.Height

                            ' textLayerColor3 also holds a colour index string set by GetLayerColors.
                            Mytext.Color = textLayerColor3
                            Mytext.LayerName = "KOTA_BOROR_T"

                            Mytext.TextString = CleanTextString(T3.TextString)

                            m_list_text.Add(Mytext)
                            End If

                        End If

                End Select

            Next

            ' From here m_layinvisible is rebuilt as the subset of m_layvisibility whose LayerName
            ' equals the LayerName of at least one indexed entity, kept in m_layvisibility's
            ' order.
            m_layinvisible.Clear()

            Dim templayer As mylayer

            ' For each layer, the eight lists are scanned in turn. The first match in a list adds
            ' the layer and leaves that list's loop. Later lists still scan all their items, but
            ' the Contains check finds the layer already present, so it is never added twice. For
            ' example, a layer used by one line and one circle is added during the line scan and
            ' skipped during the circle scan.
            For Each templayer In m_layvisibility

                For j = 0 To m_list_lw_polyline.Count - 1
                    Dim polyline As New mylwPoliline
                    polyline = CType(m_list_lw_polyline(j), mylwPoliline)

                    If polyline.LayerName = templayer.LayerName Then
                        If m_layinvisible.Contains(templayer) = False Then
                            m_layinvisible.Add(templayer)
                            Exit For
                        End If
                    End If

                Next

                For j = 0 To m_list_points.Count - 1
                    Dim point As New myPoint
                    point = CType(m_list_points(j), myPoint)
                    If point.LayerName = templayer.LayerName Then
                        If m_layinvisible.Contains(templayer) = False Then
                            m_layinvisible.Add(templayer)
                            Exit For
                        End If
                    End If
                Next

                For j = 0 To m_list_3dpolyline.Count - 1
                    Dim polyline As New my3dPolyline
                    polyline = CType(m_list_3dpolyline(j), my3dPolyline)
                    If polyline.LayerName = templayer.LayerName Then
                        If m_layinvisible.Contains(templayer) = False Then
                            m_layinvisible.Add(templayer)
                            Exit For
                        End If
                    End If
                Next

                For j = 0 To m_list_lines.Count - 1
                    Dim _3dline As New myLine
                    _3dline = CType(m_list_lines(j), myLine)
                    If _3dline.LayerName = templayer.LayerName Then
                        If m_layinvisible.Contains(templayer) = False Then
                            m_layinvisible.Add(templayer)
                            Exit For
                        End If
                    End If
                Next

                For j = 0 To m_list_text.Count - 1
                    Dim text As myText = CType(m_list_text(j), myText)
                    If text.LayerName = templayer.LayerName Then

                        If m_layinvisible.Contains(templayer) = False Then
                            m_layinvisible.Add(templayer)
                            Exit For
                        End If
                    End If
                Next

                For j = 0 To m_list_mtext.Count - 1
                    Dim mtext As myMText = CType(m_list_mtext(j), myMText)
                    If mtext.LayerName = templayer.LayerName Then

                        If m_layinvisible.Contains(templayer) = False Then
                            m_layinvisible.Add(templayer)
                            Exit For
                        End If
                    End If
                Next

                For j = 0 To m_list_circles.Count - 1
                    Dim circle As New myCircle
                    circle = CType(m_list_circles(j), myCircle)
                    If circle.LayerName = templayer.LayerName Then

                        If m_layinvisible.Contains(templayer) = False Then
                            m_layinvisible.Add(templayer)
                            Exit For
                        End If
                    End If
                Next

                For j = 0 To m_list_3dfaces.Count - 1
                    Dim class3dface As New my3dFace
                    class3dface = CType(m_list_3dfaces(j), my3dFace)
                    If class3dface.LayerName = templayer.LayerName Then

                        If m_layinvisible.Contains(templayer) = False Then
                            m_layinvisible.Add(templayer)
                            Exit For
                        End If
                    End If
                Next


            Next

        End Sub

        ' Keeps only letters, digits, spaces and the characters = ( ) . ,
        Private Function CleanTextString(ByVal str As String) As String

            ' Char.IsLetterOrDigit accepts Unicode letters and digits, so accented letters stay,
            ' while characters such as ;, \, {, - and / are dropped. For example, "12.5-m" becomes
            ' "12.5m". A Nothing input makes For Each throw, and an empty string returns an empty
            ' string.
            Dim builder As New System.Text.StringBuilder()
            For Each c As Char In str
                If (Char.IsLetterOrDigit(c) = True Or c = " " Or c = "=") Or
                   (c = "(") Or (c = ")") Or (c = ".") Or (c = ",") Then
                    builder.Append(c)
                End If
            Next
            Return builder.ToString()

        End Function

        ''' <summary>
        ''' Connects through connect2Cad, then reads the colour of four named layers of the active
        ''' document. Layers.Item throws when a name is missing, and the Catch then sets all four
        ''' fields to fixed fallback strings, overwriting any values already read. For example, with
        ''' BOROR present but MurekspeksX missing, pointLayerColor and textLayerColor1 still end up
        ''' as "7" and "3". A failure inside connect2Cad takes the same fallback path.
        ''' </summary>
        Private Sub GetLayerColors()

            Try
                connect2Cad()
                pointLayerColor = cadApp.ActiveDocument.Layers.Item("BOROR").TrueColor.ColorIndex.ToString
                textLayerColor1 = cadApp.ActiveDocument.Layers.Item("GR_Alternative").TrueColor.ColorIndex.ToString
                textLayerColor2 = cadApp.ActiveDocument.Layers.Item("MurekspeksX").TrueColor.ColorIndex.ToString
                textLayerColor3 = cadApp.ActiveDocument.Layers.Item("MurEksponeretY").TrueColor.ColorIndex.ToString

            Catch ex As Exception
                pointLayerColor = "7"
                textLayerColor1 = "3"
                textLayerColor2 = "5"
                textLayerColor3 = "11"
            End Try

        End Sub

        ''' <summary>
        ''' Shows Form_msg modally with msg1 and msg2 in its two labels. ShowDialog blocks until the
        ''' form closes, and Using disposes the form afterwards.
        ''' </summary>
        Public Sub lorlefen_message(ByVal msg1 As String, ByVal msg2 As String)

            Using Msg As New Form_msg
                Msg.Label1.Text = msg1
                Msg.Label2.Text = msg2
                Msg.ShowDialog()
            End Using
        End Sub

    End Class

End Class
