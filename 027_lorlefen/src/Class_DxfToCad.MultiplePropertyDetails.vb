' Builds a DXF drawing for one closed boundary from an ordered list of points, saves it to a file,
' and returns True on success or False when any step throws. Eighteen settings arrive by position
' in an ArrayList. The method then adds optional point circles, point labels and edge-length
' labels, appends the first point to close the polygon, and can lay out a table of coordinates and
' edge lengths, a description line and two summary texts based on embadonIdioktisias. Labels and
' edges already recorded in the shared DrawingCache.Data lists are skipped, and new ones are added
' to those lists, so successive calls draw each shared label or edge only once. All entities go
' into one netDxf.DxfDocument, which is saved either right after the edge labels or at the very
' end.
Imports netDxf
Imports netDxf.Entities
Imports netDxf.Tables
Partial Public Class Class_DxfToCad
    ''' <summary>
    ''' Settings are read by index, so the caller must fill the ArrayList in the order 0 to 17. Each
    ''' item is converted implicitly to the type of its local. A missing index, or an item that
    ''' cannot be converted, throws and ends in the Catch with False. The point list at index 1 is
    ''' the caller's own list and is changed here: once the closing step is reached, a copy of its
    ''' first point is appended, and that copy stays after the method returns.
    ''' </summary>
    Public Shared Function stoixiaIdioktiasPolaplonIdioktision(protimisisSxediasis As ArrayList) As Boolean
        Try
            Dim fileName As String = protimisisSxediasis(0)
            Dim listWithData As List(Of dxfLorlefenPoint) = protimisisSxediasis(1)
            Dim simeioDiktiouDiameter As Double = protimisisSxediasis(2)
            Dim dimiourgiaSimeionDiktiou As Boolean = protimisisSxediasis(3)
            Dim textHeight As Double = protimisisSxediasis(4)
            Dim dimiourgiaOnomatonOriwn As Boolean = protimisisSxediasis(5)
            ' When False, no edge labels are drawn and usedDistances is not touched. The table
            ' further down still lists every edge length.
            Dim diafores As Boolean = protimisisSxediasis(6)
            Dim diaforesOrientation As Integer = protimisisSxediasis(7)
            ' This one value is used twice: as the sideways offset of each edge label from its
            ' edge, and as that label's text height.
            Dim distanceToPolBoro As Double = protimisisSxediasis(8)
            ' When False, the file is saved straight after the edge labels. The table, description
            ' and summary settings read below then have no effect, even when their own flags are
            ' set.
            Dim dimiourgiaOnomatonSxediasis As Boolean = protimisisSxediasis(9)
            Dim originX As Double = protimisisSxediasis(10)
            Dim originY As Double = protimisisSxediasis(11)
            ' scaleText is the text height for the table, the description and both summaries. It
            ' is also the layout unit: the header band and each table row are 2·scaleText tall.
            Dim scaleText As Double = protimisisSxediasis(12)
            ' Only the values 1, 2 and 3 produce a table. Any other value skips the table, but the
            ' description and summaries are still drawn further down.
            Dim orientationOfSxediasi As Integer = protimisisSxediasis(13)
            Dim perigrafiSxediasis As String = protimisisSxediasis(14)
            Dim onvoakSxediasis As Boolean = protimisisSxediasis(15)
            Dim embadon As Boolean = protimisisSxediasis(16)
            ' For the coordinate texts only the value 2 is special: it gives two-decimal rounding,
            ' and every other value gives three. The width of the coordinate columns uses this
            ' value exactly as given.
            Dim numberOfDecimals As Integer = protimisisSxediasis(17)

            'primary dxf Document 
            Dim dxfDocument As New netDxf.DxfDocument

            'create layer for circles
            If dimiourgiaSimeionDiktiou Then
                ' Circles are drawn before the closing point is appended, so each input entry gets
                ' exactly one circle. Repeated coordinates in the input still get one circle each.
                Dim layerSimeiaDiktiou As New Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50118))

                For Each simeio In listWithData
                    Dim circle As New Circle()
                    Dim vector3Centre As Vector3
                    vector3Centre.X = simeio.x
                    vector3Centre.Y = simeio.y
                    vector3Centre.Z = 0
                    ' The setting is assigned as the radius, so a value of 0.5 gives circles 1.0
                    ' units across. Z is fixed at 0 here and in every other position in this
                    ' method, so the whole drawing is flat.
                    circle.Radius = simeioDiktiouDiameter
                    circle.Center = vector3Centre
                    circle.Layer = layerSimeiaDiktiou
                    dxfDocument.AddEntity(circle)
                Next
            End If

            'create layer for labels - aa kombwn
            If dimiourgiaOnomatonOriwn Then
                ' Labels use the same pre-closing list, so the appended copy of the first point
                ' can never produce a second label for it.
                Dim layerLabels As New Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50184))
                For Each simeio In listWithData
                    'See if label is already used
                    Dim label_is_used As Boolean = False
                    ' This is a linear scan of the shared usedLabels list. A label already placed
                    ' by this call, or by any earlier call that used the same cache, is not drawn
                    ' again. As a result only the first point that carries a given aa value gets
                    ' text.
                    For Each previous_label As String In DrawingCache.Data.usedLabels
                        If previous_label = simeio.aa Then
                            label_is_used = True
                            Exit For
                        End If
                    Next previous_label
                    ' Continue For skips only this point. Later points with other aa values are
                    ' still labelled.
                    If label_is_used Then
                        Continue For
                    End If
                    'create text
                    Dim text As New netDxf.Entities.Text()
                    Dim vector3TextPosition As Vector3
                    ' The label sits up and to the right of the point, offset by 1.2 times the
                    ' circle setting on both axes. With a setting of 0.5 and a point at (100,
                    ' 200), the text is placed at (100.6, 200.6). The offset is applied even when
                    ' no circles were drawn.
                    vector3TextPosition.X = simeio.x + simeioDiktiouDiameter * 1.2
                    vector3TextPosition.Y = simeio.y + simeioDiktiouDiameter * 1.2
                    vector3TextPosition.Z = 0
                    text.Layer = layerLabels
                    text.Position = vector3TextPosition
                    text.Height = textHeight
                    text.Value = simeio.aa
                    ' The label is recorded before its entity is added. This method never clears
                    ' usedLabels, so labels from earlier calls stay blocked until other code
                    ' empties the list.
                    DrawingCache.Data.usedLabels.Add(simeio.aa)
                    dxfDocument.AddEntity(text)
                Next
            End If

            'close polygon
            listWithData.Add(listWithData(0))

            'create layer for distances
            If diafores Then
                ' From here on, the list holds the closing copy of the first point. With n input
                ' points it has n+1 entries, and the loop below visits n edges, the last one
                ' joining the final point back to the first.
                Dim layerApostaseis As New Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50252))
                For i = 0 To listWithData.Count - 2
                    ' The edge length is rounded to two decimals before it is formatted and
                    ' cached, so the stored length matches the printed text. For example, 12.3456
                    ' becomes 12.35.
                    Dim distance As Double = GeometryMath.Distance(listWithData(i).x, listWithData(i).y, listWithData(i + 1).x, listWithData(i + 1).y)
                    distance = Math.Round(distance, 2)
                    Dim vector3Apostasi As New Vector3
                    ' The midpoint of the edge is the starting anchor for its label. Further down,
                    ' it is moved sideways away from the edge.
                    vector3Apostasi.X = (listWithData(i).x + listWithData(i + 1).x) / 2.0
                    vector3Apostasi.Y = (listWithData(i).y + listWithData(i + 1).y) / 2.0
                    vector3Apostasi.Z = 0

                    'apokthsh twn apostasewn
                    Dim vertex_a As DrawingCache.Data.Vertex
                    ' These two Vertex values only carry the end coordinates into goniaDieuthinis.
                    ' They are not stored anywhere.
                    Dim vertex_b As DrawingCache.Data.Vertex
                    vertex_a.x = listWithData(i).x
                    vertex_a.y = listWithData(i).y
                    vertex_b.x = listWithData(i + 1).x
                    vertex_b.y = listWithData(i + 1).y
                    ' The result is combined with π/2 and with multiples of π below, so it is
                    ' treated as an angle in radians.
                    Dim orientationAngle As Double = Class_Mikotomi.mathMikotomi.goniaDieuthinis(vertex_a.x, vertex_a.y, vertex_b.x, vertex_b.y)

                    Dim apo_str As String
                    ' Every branch fills ap with the same from-label, to-label and rounded length;
                    ' only the displayed text differs. The duplicate check below therefore does
                    ' not depend on diaforesOrientation.
                    Dim ap As DrawingCache.Data.Distance
                    ' Values 2 and 3 put both end labels into the text, and 3 adds further text
                    ' before and after. Value 1, and any value outside 1 to 3, shows only the
                    ' formatted length.
                    Select Case diaforesOrientation
                        Case 1
                            apo_str = distance.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50326))
                            ap.fromLabel = listWithData(i).aa
                            ap.toLabel = listWithData(i + 1).aa
                            ap.length = distance
                        Case 2
                            apo_str = listWithData(i).aa & e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50338) & listWithData(i + 1).aa & e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50344) & distance.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50350))
                            ap.fromLabel = listWithData(i).aa
                            ap.toLabel = listWithData(i + 1).aa
                            ap.length = distance
                        Case 3
                            apo_str = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50362) & listWithData(i).aa & e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50368) & listWithData(i + 1).aa & e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50374) & distance.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50380)) & e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50392)
                            ap.fromLabel = listWithData(i).aa
                            ap.toLabel = listWithData(i + 1).aa
                            ap.length = distance
                        Case Else
                            apo_str = distance.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50398))
                            ap.fromLabel = listWithData(i).aa
                            ap.toLabel = listWithData(i + 1).aa
                            ap.length = distance
                    End Select

                    ' Turns the direction angle into the text's reading angle and folds it into 0
                    ' to 2π. Angles strictly between π/2 and 3π/2 are then turned by half a circle
                    ' so that no label reads upside down. After that turn the value can exceed 2π,
                    ' which only affects the rotation in degrees. Example: orientationAngle 3π/2
                    ' gives −π, then π after the wrap, then 2π after the flip, so the text's
                    ' Rotation becomes 360.
                    Dim angle_rad As Double = -orientationAngle + Math.PI / 2
                    If angle_rad > 2 * Math.PI Then angle_rad -= 2 * Math.PI
                    If angle_rad < 0 Then angle_rad += 2 * Math.PI
                    ' The bounds are strict, so exactly π/2 or 3π/2 is not flipped. For example,
                    ' orientationAngle 0 keeps angle_rad at π/2 and gives Rotation 90, and
                    ' orientationAngle π gives 3π/2 and Rotation 270.
                    If Math.PI / 2 < angle_rad AndAlso angle_rad < 3 * Math.PI / 2 Then angle_rad += Math.PI
                    'anapodopoiisi wste na einai 0 pros mia fora me deiktes rologiou-------------------------------------------------
                    Dim angle_rad_ww As Double = Math.PI / 2 - angle_rad
                    ' Adding 2π does not change the sine and cosine used next; it only keeps
                    ' angle_rad_ww non-negative.
                    If angle_rad_ww < 0 Then angle_rad_ww += 2 * Math.PI

                    ' These two lines together shift the midpoint by (−d·sin a, d·cos a), where d
                    ' is distanceToPolBoro and a is angle_rad. That is a move of d units to the
                    ' left of the text's reading direction. With a = π/2 the text moves d units in
                    ' −X; with a = 2π it moves d units in +Y.
                    vector3Apostasi.X += distanceToPolBoro * Math.Sin(angle_rad_ww - Math.PI / 2)
                    vector3Apostasi.Y += distanceToPolBoro * Math.Cos(angle_rad_ww - Math.PI / 2)


                    'derbhs an proupirxe h apostash -------------------------------------------------------------------
                    Dim juduKatefthinsi As Boolean = False
                    ' An edge counts as already drawn when usedDistances holds one with the same
                    ' two end labels in either order, so A to B and B to A are one edge. Lengths
                    ' and coordinates are not compared. A matching edge is skipped entirely, text
                    ' included.
                    For Each ap_2 As DrawingCache.Data.Distance In DrawingCache.Data.usedDistances
                        If ap.fromLabel = ap_2.fromLabel And ap.toLabel = ap_2.toLabel Then
                            juduKatefthinsi = True
                            Exit For
                        ElseIf ap.fromLabel = ap_2.toLabel And ap.toLabel = ap_2.fromLabel Then
                            juduKatefthinsi = True
                            Exit For
                        End If
                    Next
                    If juduKatefthinsi Then
                        Continue For
                    Else
                        ' The edge is recorded before its text is added. A later edge in this same
                        ' list with the same label pair, in either direction, is therefore skipped
                        ' too.
                        DrawingCache.Data.usedDistances.Add(ap)
                    End If

                    Dim text As New netDxf.Entities.Text
                    text.Position = vector3Apostasi
                    text.Layer = layerApostaseis
                    text.Value = apo_str
                    ' The height reuses distanceToPolBoro, so the label's gap from the edge grows
                    ' with the label size.
                    text.Height = distanceToPolBoro
                    ' Rotation is angle_rad in degrees, rounded to a whole number, so fractional
                    ' degrees are dropped. MiddleCenter alignment makes the shifted midpoint the
                    ' centre of the text.
                    text.Rotation = Math.Round(angle_rad * 360 / (2 * Math.PI), 0)
                    text.Alignment = netDxf.Entities.TextAlignment.MiddleCenter
                    dxfDocument.AddEntity(text)
                Next
            End If

            'create text table
            If Not dimiourgiaOnomatonSxediasis Then
                ' Early exit. Without a table, the description and both summary texts below are
                ' not drawn either; the document is saved and True is returned.
                dxfDocument.Save(fileName)
                Return True
            End If

            ' All table lines, headers, rows, the description and both summaries share this single
            ' layer.
            Dim layerSxediasis As New Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50410))
            ' Scans every entry, including the appended closing copy, for the largest X and the
            ' largest Y separately. The list cannot be empty here, because index 0 was already
            ' read when it was closed.
            Dim xMax As Double = listWithData(0).x
            Dim yMax As Double = listWithData(0).y

            For i As Integer = 1 To listWithData.Count - 1
                If listWithData(i).x > xMax Then
                    xMax = listWithData(i).x
                End If

                If listWithData(i).y > yMax Then
                    yMax = listWithData(i).y
                End If
            Next


            ' Only the larger of the two maxima sizes the coordinate columns, because the X and Y
            ' columns share one width. With xMax 350123.45 and yMax 4123456.78, the Y value
            ' decides.
            Dim xRounded As Double = Math.Max(xMax, yMax)

            xRounded = Math.Round(xRounded, numberOfDecimals)

            ' FormatNumber is called with digit grouping off, so the text length is the integer
            ' digits plus the separator plus the decimals. With 4123456.78 and two decimals the
            ' text has 10 characters, and that count becomes length_of_teteragonisi.
            Dim teteragonisi As String = FormatNumber(xRounded.ToString(), numberOfDecimals, TriState.False, TriState.False, TriState.False)

            Dim length_of_teteragonisi As Integer = teteragonisi.Length

            ' Width of the length column in characters. It starts at 12 and grows only when a
            ' two-decimal length, written with the default ToString, is longer. A length of 123.46
            ' has 6 characters and leaves the value at 12.
            Dim emvadonMax As Integer = 12
            For i As Integer = 0 To listWithData.Count - 2
                Dim tempDis As Double = GeometryMath.Distance(listWithData(i).x, listWithData(i).y, listWithData(i + 1).x, listWithData(i + 1).y)
                tempDis = Math.Round(tempDis, 2)
                Dim tempEmvadon As Integer = tempDis.ToString.Length
                If tempEmvadon > emvadonMax Then
                    emvadonMax = tempEmvadon
                End If
            Next

            ' Result of maxArithmosXaraktirwnAA over the closed list, raised to at least 3. The
            ' first column is therefore never narrower than three characters' worth.
            Dim rowLabelLength As Integer = maxArithmosXaraktirwnAA(listWithData)

            If rowLabelLength < 3 Then
                rowLabelLength = 3
            End If

            ' scaleFactor turns character counts into drawing units: the first column gets 3 units
            ' per character and the other columns 2. Example with scaleText 1.7, so scaleFactor 1:
            ' rowLabelLength 3, coordinate length 10 and emvadonMax 12 give columns of 9, 20, 20
            ' and 24, for a total width of 73.
            Dim scaleFactor As Double = scaleText / 1.7

            'width ths sxediasis
            Dim widthOfSxediasi As Double
            ' Value 1 lists every entry of the closed list, so the first point reappears as the
            ' last row, and places each edge length between the rows of its two points. Value 2
            ' lists each vertex once and prints each edge on the row of its start point. Value 3
            ' lists each vertex once with no length column. Any other value draws no table and
            ' leaves widthOfSxediasi at its default of 0.
            Select Case orientationOfSxediasi
                Case 1 ' Vertical orientation
                    ' Cases 1 and 2 use the same width formula; case 3 leaves out the emvadonMax
                    ' term.
                    widthOfSxediasi = (rowLabelLength * scaleFactor * 3) + (length_of_teteragonisi * scaleFactor * 4) + (emvadonMax * scaleFactor * 2)

                    Dim simeioStart As New Vector3
                    Dim simeioFinish As New Vector3
                    Dim grammi As New Line

                    simeioStart.X = originX
                    simeioStart.Y = originY
                    simeioStart.Z = 0
                    simeioFinish.X = simeioStart.X + widthOfSxediasi
                    simeioFinish.Y = simeioStart.Y
                    simeioFinish.Z = 0
                    grammi.StartPoint = simeioStart
                    grammi.EndPoint = simeioFinish
                    grammi.Layer = layerSxediasis
                    dxfDocument.AddEntity(grammi)

                    Dim grammi2 As New Line

                    'epomeni grammi panw
                    simeioStart.Y = simeioStart.Y - scaleText * 2
                    ' The second line closes the header band, which is 2·scaleText tall.
                    ' simeioStart.Y now holds the band's lower edge, and the header texts are
                    ' centred one scaleText above it.
                    simeioFinish.Y = simeioStart.Y
                    grammi2.StartPoint = simeioStart
                    grammi2.EndPoint = simeioFinish
                    grammi2.Layer = layerSxediasis
                    dxfDocument.AddEntity(grammi2)

                    'labels onomasias sthlis
                    'onoma sthlis aa
                    Dim text_aa As New netDxf.Entities.Text
                    Dim simeioText_aa As New Vector3
                    ' Each header is centred in its column. For the first column that is half its
                    ' width; for later columns it is the widths of the earlier columns plus half
                    ' of its own.
                    simeioText_aa.X = simeioStart.X + rowLabelLength * scaleFactor * 3 / 2
                    simeioText_aa.Y = simeioStart.Y + scaleText
                    simeioText_aa.Z = 0
                    text_aa.Value = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50466)
                    text_aa.Height = scaleText
                    text_aa.Position = simeioText_aa
                    text_aa.Layer = layerSxediasis
                    text_aa.Alignment = TextAlignment.MiddleCenter
                    dxfDocument.AddEntity(text_aa)

                    'onoma sthlis Perigrafi - Syntetagmenes
                    Dim text_syn As New netDxf.Entities.Text
                    Dim simeioText_syn As New Vector3
                    simeioText_syn.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 / 2
                    simeioText_syn.Y = simeioText_aa.Y
                    simeioText_syn.Z = 0
                    text_syn.Value = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50476)
                    text_syn.Height = scaleText
                    text_syn.Position = simeioText_syn
                    text_syn.Layer = layerSxediasis
                    text_syn.Alignment = TextAlignment.MiddleCenter
                    dxfDocument.AddEntity(text_syn)

                    'onoma sthlis emvadon
                    Dim text_em As New netDxf.Entities.Text
                    Dim simeioText_em As New Vector3
                    simeioText_em.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2 / 2
                    simeioText_em.Y = simeioText_aa.Y
                    simeioText_em.Z = 0
                    text_em.Value = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50482)
                    text_em.Height = scaleText
                    text_em.Position = simeioText_em
                    text_em.Layer = layerSxediasis
                    text_em.Alignment = TextAlignment.MiddleCenter
                    dxfDocument.AddEntity(text_em)

                    'onoma sthlis Diaforwn
                    Dim text_dia As New netDxf.Entities.Text
                    Dim simeioText_dia As New Vector3
                    ' The last header is centred in the length column, whose left edge is the sum
                    ' of the first three column widths.
                    simeioText_dia.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2 + emvadonMax * scaleFactor * 2 / 2
                    simeioText_dia.Y = simeioText_aa.Y
                    simeioText_dia.Z = 0
                    text_dia.Value = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50488)
                    text_dia.Height = scaleText
                    text_dia.Position = simeioText_dia
                    text_dia.Layer = layerSxediasis
                    text_dia.Alignment = TextAlignment.MiddleCenter
                    dxfDocument.AddEntity(text_dia)

                    ' Rows run over the closed list, including its final copy of the first point.
                    ' Row i's text is centred at originY − 3·scaleText − 2i·scaleText, and its
                    ' lower line is at originY − 4·scaleText − 2i·scaleText. With scaleText 1.7,
                    ' row 0's text is 5.1 below originY and its line is 6.8 below.
                    For i As Integer = 0 To listWithData.Count - 1
                        Dim simeioStartRowText_aa As New Vector3
                        Dim simeioStartRowSyn_X As New Vector3
                        Dim simeioStartRowSyn_Y As New Vector3
                        Dim simeioStartRowDiafores As New Vector3

                        Dim simeioText_x As New netDxf.Entities.Text
                        Dim simeioText_y As New netDxf.Entities.Text
                        Dim rowText_aa As New netDxf.Entities.Text
                        Dim aa As String = listWithData(i).aa
                        Dim x_key As String
                        Dim y_key As String

                        If numberOfDecimals = 2 Then
                            x_key = Math.Round(listWithData(i).x, 2).ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50518))
                            y_key = Math.Round(listWithData(i).y, 2).ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50530))
                        Else
                            x_key = Math.Round(listWithData(i).x, 3).ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50542))
                            y_key = Math.Round(listWithData(i).y, 3).ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50556))
                        End If

                        'aa stiles kombou
                        simeioStartRowText_aa.X = simeioStart.X + rowLabelLength * scaleFactor * 3 / 2
                        simeioStartRowText_aa.Y = originY - scaleText * 2 - scaleText - i * 2 * scaleText
                        simeioStartRowText_aa.Z = 0
                        rowText_aa.Value = aa
                        rowText_aa.Height = scaleText
                        rowText_aa.Position = simeioStartRowText_aa
                        rowText_aa.Layer = layerSxediasis
                        rowText_aa.Alignment = TextAlignment.MiddleCenter
                        dxfDocument.AddEntity(rowText_aa)

                        'X syntetagmeni
                        simeioStartRowSyn_X.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 / 2
                        simeioStartRowSyn_X.Y = originY - scaleText * 2 - scaleText - i * 2 * scaleText
                        simeioStartRowSyn_X.Z = 0
                        simeioText_x.Value = x_key
                        simeioText_x.Height = scaleText
                        simeioText_x.Position = simeioStartRowSyn_X
                        simeioText_x.Layer = layerSxediasis
                        simeioText_x.Alignment = TextAlignment.MiddleCenter
                        dxfDocument.AddEntity(simeioText_x)

                        'y syntetagmeni
                        simeioStartRowSyn_Y.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2 / 2
                        simeioStartRowSyn_Y.Y = originY - scaleText * 2 - scaleText - i * 2 * scaleText
                        simeioStartRowSyn_Y.Z = 0
                        simeioText_y.Value = y_key
                        simeioText_y.Height = scaleText
                        simeioText_y.Position = simeioStartRowSyn_Y
                        simeioText_y.Layer = layerSxediasis
                        simeioText_y.Alignment = TextAlignment.MiddleCenter
                        dxfDocument.AddEntity(simeioText_y)

                        Dim grammi_row As New Line
                        Dim simeioStartRow As New Vector3
                        Dim simeioFinishRow As New Vector3

                        simeioStartRow.X = simeioStart.X
                        ' The lower line of row i lies one scaleText below that row's text centre.
                        simeioStartRow.Y = originY - scaleText * 4 - i * 2 * scaleText
                        simeioStartRow.Z = 0
                        ' Only the last row's lower line also crosses the length column. The other
                        ' row lines stop at the right edge of the Y column, because the length
                        ' column is divided by its own lines at row centres further down.
                        If i = (listWithData.Count - 1) Then
                            simeioFinishRow.X = simeioStartRow.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2 + emvadonMax * scaleFactor * 2
                            simeioFinishRow.Y = simeioStartRow.Y
                            simeioFinishRow.Z = 0
                        Else
                            simeioFinishRow.X = simeioStartRow.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2
                            simeioFinishRow.Y = simeioStartRow.Y
                            simeioFinishRow.Z = 0
                        End If
                        grammi_row.StartPoint = simeioStartRow
                        grammi_row.EndPoint = simeioFinishRow
                        grammi_row.Layer = layerSxediasis
                        dxfDocument.AddEntity(grammi_row)
                    Next

                    Dim grammi_perigrama As New Line
                    Dim simeioStartPerigrama As New Vector3
                    Dim simeioFinishPerigrama As New Vector3

                    simeioStartPerigrama.X = simeioStart.X
                    simeioStartPerigrama.Y = originY
                    simeioFinishPerigrama.X = simeioStart.X
                    ' The vertical lines end at the lower line of the last row, index Count − 1.
                    ' Five are drawn: the left edge and the right edge of each of the four
                    ' columns.
                    simeioFinishPerigrama.Y = originY - scaleText * 4 - (listWithData.Count - 1) * 2 * scaleText
                    grammi_perigrama.StartPoint = simeioStartPerigrama
                    grammi_perigrama.EndPoint = simeioFinishPerigrama
                    grammi_perigrama.Layer = layerSxediasis
                    dxfDocument.AddEntity(grammi_perigrama)

                    Dim grammi_syn_x As New Line
                    Dim simeioStartSyn_x As New Vector3
                    Dim simeioFinishSyn_x As New Vector3

                    simeioStartSyn_x.X = simeioStart.X + rowLabelLength * scaleFactor * 3
                    simeioStartSyn_x.Y = originY
                    simeioFinishSyn_x.X = simeioStart.X + rowLabelLength * scaleFactor * 3
                    simeioFinishSyn_x.Y = originY - scaleText * 4 - (listWithData.Count - 1) * 2 * scaleText
                    grammi_syn_x.StartPoint = simeioStartSyn_x
                    grammi_syn_x.EndPoint = simeioFinishSyn_x
                    grammi_syn_x.Layer = layerSxediasis
                    dxfDocument.AddEntity(grammi_syn_x)

                    Dim grammi_syn_y As New Line
                    Dim simeioStartSyn_y As New Vector3
                    Dim simeioFinishSyn_y As New Vector3

                    simeioStartSyn_y.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2
                    simeioStartSyn_y.Y = originY
                    simeioFinishSyn_y.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2
                    simeioFinishSyn_y.Y = originY - scaleText * 4 - (listWithData.Count - 1) * 2 * scaleText
                    grammi_syn_y.StartPoint = simeioStartSyn_y
                    grammi_syn_y.EndPoint = simeioFinishSyn_y
                    grammi_syn_y.Layer = layerSxediasis
                    dxfDocument.AddEntity(grammi_syn_y)

                    Dim grammi_emvado As New Line
                    Dim simeioStartEmvado As New Vector3
                    Dim simeioFinishEmvado As New Vector3

                    simeioStartEmvado.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2
                    simeioStartEmvado.Y = originY
                    simeioFinishEmvado.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2
                    simeioFinishEmvado.Y = originY - scaleText * 4 - (listWithData.Count - 1) * 2 * scaleText
                    grammi_emvado.StartPoint = simeioStartEmvado
                    grammi_emvado.EndPoint = simeioFinishEmvado
                    grammi_emvado.Layer = layerSxediasis
                    dxfDocument.AddEntity(grammi_emvado)

                    Dim grammi_telos_dia As New Line
                    Dim simeioStartTelos_dia As New Vector3
                    Dim simeioFinishTelos_dia As New Vector3

                    ' This is the right edge of the length column, and so of the whole table.
                    simeioStartTelos_dia.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2 + emvadonMax * scaleFactor * 2
                    simeioStartTelos_dia.Y = originY
                    simeioFinishTelos_dia.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2 + emvadonMax * scaleFactor * 2
                    simeioFinishTelos_dia.Y = originY - scaleText * 4 - (listWithData.Count - 1) * 2 * scaleText
                    grammi_telos_dia.StartPoint = simeioStartTelos_dia
                    grammi_telos_dia.EndPoint = simeioFinishTelos_dia
                    grammi_telos_dia.Layer = layerSxediasis
                    dxfDocument.AddEntity(grammi_telos_dia)

                    'typwsi aapostasewn
                    For i As Integer = 0 To listWithData.Count - 2

                        ' Edge i joins rows i and i+1. Its text is centred at originY −
                        ' 4·scaleText − 2i·scaleText, the boundary between those two rows, so each
                        ' length reads between the two points it joins.
                        Dim dwsimoApostasewn As String
                        dwsimoApostasewn = ""

                        Dim apostasi As Double = GeometryMath.Distance(listWithData(i).x, listWithData(i).y, listWithData(i + 1).x, listWithData(i + 1).y)

                        ' The table text is built from the raw distance rounded to two decimals.
                        ' It does not depend on diaforesOrientation or on the usedDistances cache,
                        ' so every edge is listed here even when its label on the drawing was
                        ' skipped.
                        dwsimoApostasewn = listWithData(i).aa & e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50570) & listWithData(i + 1).aa & e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50576) & Math.Round(apostasi, 2).ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50582))
                        Dim text_apos As New netDxf.Entities.Text
                        Dim simeioText_apos As New Vector3
                        simeioText_apos.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2 + emvadonMax * scaleFactor * 2 / 2
                        simeioText_apos.Y = originY - 4 * scaleText - 2 * scaleText * i
                        text_apos.Value = dwsimoApostasewn
                        text_apos.Position = simeioText_apos
                        text_apos.Height = scaleText
                        text_apos.Layer = layerSxediasis
                        text_apos.Alignment = TextAlignment.MiddleCenter
                        dxfDocument.AddEntity(text_apos)

                        Dim grammi_apostasis As New Line
                        Dim simeioStart_apostasis As New Vector3
                        Dim simeioFinish_apostasis As New Vector3
                        simeioStart_apostasis.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2
                        ' The separator in the length column sits at the centre of row i, so each
                        ' length cell spans from the middle of row i to the middle of row i+1.
                        simeioStart_apostasis.Y = originY - 3 * scaleText - 2 * scaleText * i
                        simeioFinish_apostasis.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2 + emvadonMax * scaleFactor * 2
                        simeioFinish_apostasis.Y = originY - 3 * scaleText - 2 * scaleText * i
                        grammi_apostasis.StartPoint = simeioStart_apostasis
                        grammi_apostasis.EndPoint = simeioFinish_apostasis
                        grammi_apostasis.Layer = layerSxediasis
                        dxfDocument.AddEntity(grammi_apostasis)

                        ' After the last edge, one more separator at the centre of the next row
                        ' closes the length column. With n vertices, that row is the closing copy
                        ' of the first point.
                        If i = (listWithData.Count - 2) Then
                            Dim grammi_telos_apostasewn As New Line
                            Dim simeioStart_telos_apostasewn As New Vector3
                            Dim simeioFinish_telos_apostasewn As New Vector3
                            simeioStart_telos_apostasewn.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2
                            simeioStart_telos_apostasewn.Y = originY - 3 * scaleText - 2 * scaleText * (i + 1)
                            simeioFinish_telos_apostasewn.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2 + emvadonMax * scaleFactor * 2
                            simeioFinish_telos_apostasewn.Y = originY - 3 * scaleText - 2 * scaleText * (i + 1)
                            grammi_telos_apostasewn.StartPoint = simeioStart_telos_apostasewn
                            grammi_telos_apostasewn.EndPoint = simeioFinish_telos_apostasewn
                            grammi_telos_apostasewn.Layer = layerSxediasis
                            dxfDocument.AddEntity(grammi_telos_apostasewn)
                        End If
                    Next

                ' This case prints a length on each vertex row rather than between rows.
                Case 2 ' Horizontal orientation
                    widthOfSxediasi = (rowLabelLength * scaleFactor * 3) + (length_of_teteragonisi * scaleFactor * 4) + (emvadonMax * scaleFactor * 2)
                    Dim simeioStart As New Vector3
                    Dim simeioFinish As New Vector3
                    Dim grammi As New Line

                    simeioStart.X = originX
                    simeioStart.Y = originY
                    simeioStart.Z = 0
                    simeioFinish.X = simeioStart.X + widthOfSxediasi
                    simeioFinish.Y = simeioStart.Y
                    simeioFinish.Z = 0
                    grammi.StartPoint = simeioStart
                    grammi.EndPoint = simeioFinish
                    grammi.Layer = layerSxediasis
                    dxfDocument.AddEntity(grammi)

                    Dim grammi2 As New Line

                    'epomeni grammi panw
                    simeioStart.Y = simeioStart.Y - scaleText * 2
                    simeioFinish.Y = simeioStart.Y
                    grammi2.StartPoint = simeioStart
                    grammi2.EndPoint = simeioFinish
                    grammi2.Layer = layerSxediasis
                    dxfDocument.AddEntity(grammi2)

                    'labels onomasias sthlis
                    'onoma sthlis aa
                    Dim text_aa As New netDxf.Entities.Text
                    Dim simeioText_aa As New Vector3
                    simeioText_aa.X = simeioStart.X + rowLabelLength * scaleFactor * 3 / 2
                    simeioText_aa.Y = simeioStart.Y + scaleText
                    simeioText_aa.Z = 0
                    text_aa.Value = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50594)
                    text_aa.Height = scaleText
                    text_aa.Position = simeioText_aa
                    text_aa.Layer = layerSxediasis
                    text_aa.Alignment = TextAlignment.MiddleCenter
                    dxfDocument.AddEntity(text_aa)

                    'onoma sthlis Perigrafi - Syntetagmenes
                    Dim text_syn As New netDxf.Entities.Text
                    Dim simeioText_syn As New Vector3
                    simeioText_syn.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 / 2
                    simeioText_syn.Y = simeioText_aa.Y
                    simeioText_syn.Z = 0
                    text_syn.Value = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50604)
                    text_syn.Height = scaleText
                    text_syn.Position = simeioText_syn
                    text_syn.Layer = layerSxediasis
                    text_syn.Alignment = TextAlignment.MiddleCenter
                    dxfDocument.AddEntity(text_syn)

                    'onoma sthlis emvadon
                    Dim text_em As New netDxf.Entities.Text
                    Dim simeioText_em As New Vector3
                    simeioText_em.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2 / 2
                    simeioText_em.Y = simeioText_aa.Y
                    simeioText_em.Z = 0
                    text_em.Value = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50610)
                    text_em.Height = scaleText
                    text_em.Position = simeioText_em
                    text_em.Layer = layerSxediasis
                    text_em.Alignment = TextAlignment.MiddleCenter
                    dxfDocument.AddEntity(text_em)

                    'onoma sthlis Diaforwn
                    Dim text_dia As New netDxf.Entities.Text
                    Dim simeioText_dia As New Vector3
                    simeioText_dia.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2 + emvadonMax * scaleFactor * 2 / 2
                    simeioText_dia.Y = simeioText_aa.Y
                    simeioText_dia.Z = 0
                    text_dia.Value = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50616)
                    text_dia.Height = scaleText
                    text_dia.Position = simeioText_dia
                    text_dia.Layer = layerSxediasis
                    text_dia.Alignment = TextAlignment.MiddleCenter
                    dxfDocument.AddEntity(text_dia)

                    ' Rows cover indices 0 to Count − 2, so the closing copy is left out and each
                    ' vertex appears once.
                    For i As Integer = 0 To listWithData.Count - 2
                        Dim simeioStartRowText_aa As New Vector3
                        Dim simeioStartRowSyn_X As New Vector3
                        Dim simeioStartRowSyn_Y As New Vector3
                        Dim simeioStartRowDiafores As New Vector3

                        Dim simeioText_x As New netDxf.Entities.Text
                        Dim simeioText_y As New netDxf.Entities.Text
                        Dim rowText_aa As New netDxf.Entities.Text
                        Dim aa As String = listWithData(i).aa
                        Dim x_key As String
                        Dim y_key As String

                        If numberOfDecimals = 2 Then
                            x_key = Math.Round(listWithData(i).x, 2).ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50646))
                            y_key = Math.Round(listWithData(i).y, 2).ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50658))
                        Else
                            x_key = Math.Round(listWithData(i).x, 3).ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50670))
                            y_key = Math.Round(listWithData(i).y, 3).ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50684))
                        End If


                        'aa stiles kombou
                        simeioStartRowText_aa.X = simeioStart.X + rowLabelLength * scaleFactor * 3 / 2
                        simeioStartRowText_aa.Y = originY - scaleText * 2 - scaleText - i * 2 * scaleText
                        simeioStartRowText_aa.Z = 0
                        rowText_aa.Value = aa
                        rowText_aa.Height = scaleText
                        rowText_aa.Position = simeioStartRowText_aa
                        rowText_aa.Layer = layerSxediasis
                        rowText_aa.Alignment = TextAlignment.MiddleCenter
                        dxfDocument.AddEntity(rowText_aa)

                        'X syntetagmeni
                        simeioStartRowSyn_X.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 / 2
                        simeioStartRowSyn_X.Y = originY - scaleText * 2 - scaleText - i * 2 * scaleText
                        simeioStartRowSyn_X.Z = 0
                        simeioText_x.Value = x_key
                        simeioText_x.Height = scaleText
                        simeioText_x.Position = simeioStartRowSyn_X
                        simeioText_x.Layer = layerSxediasis
                        simeioText_x.Alignment = TextAlignment.MiddleCenter
                        dxfDocument.AddEntity(simeioText_x)

                        'y syntetagmeni
                        simeioStartRowSyn_Y.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2 / 2
                        simeioStartRowSyn_Y.Y = originY - scaleText * 2 - scaleText - i * 2 * scaleText
                        simeioStartRowSyn_Y.Z = 0
                        simeioText_y.Value = y_key
                        simeioText_y.Height = scaleText
                        simeioText_y.Position = simeioStartRowSyn_Y
                        simeioText_y.Layer = layerSxediasis
                        simeioText_y.Alignment = TextAlignment.MiddleCenter
                        dxfDocument.AddEntity(simeioText_y)

                        ' The edge from row i's point to the next entry, closing copy included, is
                        ' printed on the same row. The last row therefore shows the edge back to
                        ' the first point.
                        Dim order = Math.Round(GeometryMath.Distance(listWithData(i).x, listWithData(i).y, listWithData(i + 1).x, listWithData(i + 1).y), 2)
                        Dim dif_str As String = listWithData(i).aa & e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50698) & listWithData(i + 1).aa & e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50704) & order.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50710))
                        Dim text_dif As New netDxf.Entities.Text
                        Dim simeioText_dif As New Vector3
                        simeioText_dif.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2 + emvadonMax * scaleFactor * 2 / 2
                        ' The length has the same vertical centre as the row's other texts. In
                        ' case 1, by contrast, lengths sit on row boundaries.
                        simeioText_dif.Y = originY - 2 * scaleText - scaleText - i * 2 * scaleText
                        simeioText_dif.Z = 0
                        text_dif.Value = dif_str
                        text_dif.Height = scaleText
                        text_dif.Position = simeioText_dif
                        text_dif.Layer = layerSxediasis
                        text_dif.Alignment = TextAlignment.MiddleCenter
                        dxfDocument.AddEntity(text_dif)


                        Dim grammi_row As New Line
                        Dim simeioStartRow As New Vector3
                        Dim simeioFinishRow As New Vector3

                        simeioStartRow.X = simeioStart.X
                        simeioStartRow.Y = originY - scaleText * 4 - i * 2 * scaleText
                        simeioStartRow.Z = 0
                        ' Every row line spans all four columns, because lengths share rows with
                        ' points here.
                        simeioFinishRow.X = simeioStartRow.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2 + emvadonMax * scaleFactor * 2
                        simeioFinishRow.Y = simeioStartRow.Y
                        simeioFinishRow.Z = 0
                        grammi_row.StartPoint = simeioStartRow
                        grammi_row.EndPoint = simeioFinishRow
                        grammi_row.Layer = layerSxediasis
                        dxfDocument.AddEntity(grammi_row)

                        Dim grammi_perigrama As New Line
                        Dim simeioStartPerigrama As New Vector3
                        Dim simeioFinishPerigrama As New Vector3

                        simeioStartPerigrama.X = simeioStart.X
                        simeioStartPerigrama.Y = originY
                        simeioFinishPerigrama.X = simeioStart.X
                        ' The vertical lines end at the lower line of row Count − 2, the last
                        ' vertex row. They are added inside the row loop, but their end points do
                        ' not depend on i.
                        simeioFinishPerigrama.Y = originY - scaleText * 4 - (listWithData.Count - 2) * 2 * scaleText
                        grammi_perigrama.StartPoint = simeioStartPerigrama
                        grammi_perigrama.EndPoint = simeioFinishPerigrama
                        grammi_perigrama.Layer = layerSxediasis
                        dxfDocument.AddEntity(grammi_perigrama)

                        Dim grammi_syn_x As New Line
                        Dim simeioStartSyn_x As New Vector3
                        Dim simeioFinishSyn_x As New Vector3

                        simeioStartSyn_x.X = simeioStart.X + rowLabelLength * scaleFactor * 3
                        simeioStartSyn_x.Y = originY
                        simeioFinishSyn_x.X = simeioStart.X + rowLabelLength * scaleFactor * 3
                        simeioFinishSyn_x.Y = originY - scaleText * 4 - (listWithData.Count - 2) * 2 * scaleText
                        grammi_syn_x.StartPoint = simeioStartSyn_x
                        grammi_syn_x.EndPoint = simeioFinishSyn_x
                        grammi_syn_x.Layer = layerSxediasis
                        dxfDocument.AddEntity(grammi_syn_x)

                        Dim grammi_syn_y As New Line
                        Dim simeioStartSyn_y As New Vector3
                        Dim simeioFinishSyn_y As New Vector3

                        simeioStartSyn_y.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2
                        simeioStartSyn_y.Y = originY
                        simeioFinishSyn_y.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2
                        simeioFinishSyn_y.Y = originY - scaleText * 4 - (listWithData.Count - 2) * 2 * scaleText
                        grammi_syn_y.StartPoint = simeioStartSyn_y
                        grammi_syn_y.EndPoint = simeioFinishSyn_y
                        grammi_syn_y.Layer = layerSxediasis
                        dxfDocument.AddEntity(grammi_syn_y)

                        Dim grammi_emvado As New Line
                        Dim simeioStartEmvado As New Vector3
                        Dim simeioFinishEmvado As New Vector3

                        simeioStartEmvado.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2
                        simeioStartEmvado.Y = originY
                        simeioFinishEmvado.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2
                        simeioFinishEmvado.Y = originY - scaleText * 4 - (listWithData.Count - 2) * 2 * scaleText
                        grammi_emvado.StartPoint = simeioStartEmvado
                        grammi_emvado.EndPoint = simeioFinishEmvado
                        grammi_emvado.Layer = layerSxediasis
                        dxfDocument.AddEntity(grammi_emvado)

                        Dim grammi_telos_dia As New Line
                        Dim simeioStartTelos_dia As New Vector3
                        Dim simeioFinishTelos_dia As New Vector3

                        simeioStartTelos_dia.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2 + emvadonMax * scaleFactor * 2
                        simeioStartTelos_dia.Y = originY
                        simeioFinishTelos_dia.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2 + emvadonMax * scaleFactor * 2
                        simeioFinishTelos_dia.Y = originY - scaleText * 4 - (listWithData.Count - 2) * 2 * scaleText
                        grammi_telos_dia.StartPoint = simeioStartTelos_dia
                        grammi_telos_dia.EndPoint = simeioFinishTelos_dia
                        grammi_telos_dia.Layer = layerSxediasis
                        dxfDocument.AddEntity(grammi_telos_dia)
                    Next
                Case 3 ' no distances 
                    ' The width covers only the label column and the two coordinate columns.
                    ' widthOfSxediasi later centres the description and summaries, so for the same
                    ' data those texts sit further left than in cases 1 and 2.
                    widthOfSxediasi = (rowLabelLength * scaleFactor * 3) + (length_of_teteragonisi * scaleFactor * 4)
                    Dim simeioStart As New Vector3
                    Dim simeioFinish As New Vector3
                    Dim grammi As New Line

                    simeioStart.X = originX
                    simeioStart.Y = originY
                    simeioStart.Z = 0
                    simeioFinish.X = simeioStart.X + widthOfSxediasi
                    simeioFinish.Y = simeioStart.Y
                    simeioFinish.Z = 0
                    grammi.StartPoint = simeioStart
                    grammi.EndPoint = simeioFinish
                    grammi.Layer = layerSxediasis
                    dxfDocument.AddEntity(grammi)

                    Dim grammi2 As New Line

                    'epomeni grammi panw
                    simeioStart.Y = simeioStart.Y - scaleText * 2
                    simeioFinish.Y = simeioStart.Y
                    grammi2.StartPoint = simeioStart
                    grammi2.EndPoint = simeioFinish
                    grammi2.Layer = layerSxediasis
                    dxfDocument.AddEntity(grammi2)

                    'labels onomasias sthlis
                    'onoma sthlis aa
                    Dim text_aa As New netDxf.Entities.Text
                    Dim simeioText_aa As New Vector3
                    simeioText_aa.X = simeioStart.X + rowLabelLength * scaleFactor * 3 / 2
                    simeioText_aa.Y = simeioStart.Y + scaleText
                    simeioText_aa.Z = 0
                    text_aa.Value = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50722)
                    text_aa.Height = scaleText
                    text_aa.Position = simeioText_aa
                    text_aa.Layer = layerSxediasis
                    text_aa.Alignment = TextAlignment.MiddleCenter
                    dxfDocument.AddEntity(text_aa)

                    'onoma sthlis Perigrafi - Syntetagmenes
                    Dim text_syn As New netDxf.Entities.Text
                    Dim simeioText_syn As New Vector3
                    simeioText_syn.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 / 2
                    simeioText_syn.Y = simeioText_aa.Y
                    simeioText_syn.Z = 0
                    text_syn.Value = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50732)
                    text_syn.Height = scaleText
                    text_syn.Position = simeioText_syn
                    text_syn.Layer = layerSxediasis
                    text_syn.Alignment = TextAlignment.MiddleCenter
                    dxfDocument.AddEntity(text_syn)

                    'onoma sthlis emvadon
                    Dim text_em As New netDxf.Entities.Text
                    Dim simeioText_em As New Vector3
                    simeioText_em.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2 / 2
                    simeioText_em.Y = simeioText_aa.Y
                    simeioText_em.Z = 0
                    text_em.Value = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50738)
                    text_em.Height = scaleText
                    text_em.Position = simeioText_em
                    text_em.Layer = layerSxediasis
                    text_em.Alignment = TextAlignment.MiddleCenter
                    dxfDocument.AddEntity(text_em)


                    ' Rows are laid out as in case 2, one per vertex, but each row line ends at
                    ' the right edge of the Y column. Only four vertical lines are drawn: the left
                    ' edge and the right edge of each of the three columns.
                    For i As Integer = 0 To listWithData.Count - 2
                        Dim simeioStartRowText_aa As New Vector3
                        Dim simeioStartRowSyn_X As New Vector3
                        Dim simeioStartRowSyn_Y As New Vector3
                        Dim simeioStartRowDiafores As New Vector3

                        Dim simeioText_x As New netDxf.Entities.Text
                        Dim simeioText_y As New netDxf.Entities.Text
                        Dim rowText_aa As New netDxf.Entities.Text
                        Dim aa As String = listWithData(i).aa
                        Dim x_key As String
                        Dim y_key As String

                        If numberOfDecimals = 2 Then
                            x_key = Math.Round(listWithData(i).x, 2).ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50744))
                            y_key = Math.Round(listWithData(i).y, 2).ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50756))
                        Else
                            x_key = Math.Round(listWithData(i).x, 3).ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50768))
                            y_key = Math.Round(listWithData(i).y, 3).ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50782))
                        End If


                        'aa stiles kombou
                        simeioStartRowText_aa.X = simeioStart.X + rowLabelLength * scaleFactor * 3 / 2
                        simeioStartRowText_aa.Y = originY - scaleText * 2 - scaleText - i * 2 * scaleText
                        simeioStartRowText_aa.Z = 0
                        rowText_aa.Value = aa
                        rowText_aa.Height = scaleText
                        rowText_aa.Position = simeioStartRowText_aa
                        rowText_aa.Layer = layerSxediasis
                        rowText_aa.Alignment = TextAlignment.MiddleCenter
                        dxfDocument.AddEntity(rowText_aa)

                        'X syntetagmeni
                        simeioStartRowSyn_X.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 / 2
                        simeioStartRowSyn_X.Y = originY - scaleText * 2 - scaleText - i * 2 * scaleText
                        simeioStartRowSyn_X.Z = 0
                        simeioText_x.Value = x_key
                        simeioText_x.Height = scaleText
                        simeioText_x.Position = simeioStartRowSyn_X
                        simeioText_x.Layer = layerSxediasis
                        simeioText_x.Alignment = TextAlignment.MiddleCenter
                        dxfDocument.AddEntity(simeioText_x)

                        'y syntetagmeni
                        simeioStartRowSyn_Y.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2 / 2
                        simeioStartRowSyn_Y.Y = originY - scaleText * 2 - scaleText - i * 2 * scaleText
                        simeioStartRowSyn_Y.Z = 0
                        simeioText_y.Value = y_key
                        simeioText_y.Height = scaleText
                        simeioText_y.Position = simeioStartRowSyn_Y
                        simeioText_y.Layer = layerSxediasis
                        simeioText_y.Alignment = TextAlignment.MiddleCenter
                        dxfDocument.AddEntity(simeioText_y)

                        Dim grammi_row As New Line
                        Dim simeioStartRow As New Vector3
                        Dim simeioFinishRow As New Vector3

                        simeioStartRow.X = simeioStart.X
                        simeioStartRow.Y = originY - scaleText * 4 - i * 2 * scaleText
                        simeioStartRow.Z = 0
                        simeioFinishRow.X = simeioStartRow.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2
                        simeioFinishRow.Y = simeioStartRow.Y
                        simeioFinishRow.Z = 0
                        grammi_row.StartPoint = simeioStartRow
                        grammi_row.EndPoint = simeioFinishRow
                        grammi_row.Layer = layerSxediasis
                        dxfDocument.AddEntity(grammi_row)

                        Dim grammi_perigrama As New Line
                        Dim simeioStartPerigrama As New Vector3
                        Dim simeioFinishPerigrama As New Vector3

                        simeioStartPerigrama.X = simeioStart.X
                        simeioStartPerigrama.Y = originY
                        simeioFinishPerigrama.X = simeioStart.X
                        simeioFinishPerigrama.Y = originY - scaleText * 4 - (listWithData.Count - 2) * 2 * scaleText
                        grammi_perigrama.StartPoint = simeioStartPerigrama
                        grammi_perigrama.EndPoint = simeioFinishPerigrama
                        grammi_perigrama.Layer = layerSxediasis
                        dxfDocument.AddEntity(grammi_perigrama)

                        Dim grammi_syn_x As New Line
                        Dim simeioStartSyn_x As New Vector3
                        Dim simeioFinishSyn_x As New Vector3

                        simeioStartSyn_x.X = simeioStart.X + rowLabelLength * scaleFactor * 3
                        simeioStartSyn_x.Y = originY
                        simeioFinishSyn_x.X = simeioStart.X + rowLabelLength * scaleFactor * 3
                        simeioFinishSyn_x.Y = originY - scaleText * 4 - (listWithData.Count - 2) * 2 * scaleText
                        grammi_syn_x.StartPoint = simeioStartSyn_x
                        grammi_syn_x.EndPoint = simeioFinishSyn_x
                        grammi_syn_x.Layer = layerSxediasis
                        dxfDocument.AddEntity(grammi_syn_x)

                        Dim grammi_syn_y As New Line
                        Dim simeioStartSyn_y As New Vector3
                        Dim simeioFinishSyn_y As New Vector3

                        simeioStartSyn_y.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2
                        simeioStartSyn_y.Y = originY
                        simeioFinishSyn_y.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2
                        simeioFinishSyn_y.Y = originY - scaleText * 4 - (listWithData.Count - 2) * 2 * scaleText
                        grammi_syn_y.StartPoint = simeioStartSyn_y
                        grammi_syn_y.EndPoint = simeioFinishSyn_y
                        grammi_syn_y.Layer = layerSxediasis
                        dxfDocument.AddEntity(grammi_syn_y)

                        Dim grammi_emvado As New Line
                        Dim simeioStartEmvado As New Vector3
                        Dim simeioFinishEmvado As New Vector3

                        simeioStartEmvado.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2
                        simeioStartEmvado.Y = originY
                        simeioFinishEmvado.X = simeioStart.X + rowLabelLength * scaleFactor * 3 + length_of_teteragonisi * scaleFactor * 2 + length_of_teteragonisi * scaleFactor * 2
                        simeioFinishEmvado.Y = originY - scaleText * 4 - (listWithData.Count - 2) * 2 * scaleText
                        grammi_emvado.StartPoint = simeioStartEmvado
                        grammi_emvado.EndPoint = simeioFinishEmvado
                        grammi_emvado.Layer = layerSxediasis
                        dxfDocument.AddEntity(grammi_emvado)
                    Next

            End Select

            ' The description is centred over the table's computed width, one scaleText above
            ' originY, which is above the top border. VB compares Nothing as equal to an empty
            ' string, so both draw nothing.
            If perigrafiSxediasis <> "" Then
                'dimiourgei stoixeio perigrafis sxediasis
                Dim perigrafiMesi As New Vector3
                perigrafiMesi.X = originX + widthOfSxediasi / 2
                perigrafiMesi.Y = originY + scaleText
                perigrafiMesi.Z = 0
                Dim text As New netDxf.Entities.Text
                text.Value = perigrafiSxediasis
                text.Position = perigrafiMesi
                text.Layer = layerSxediasis
                text.Height = scaleText
                text.Alignment = TextAlignment.MiddleCenter
                dxfDocument.AddEntity(text)
            End If

            'Stoixeia idiktiasias
            If onvoakSxediasis Then
                Dim simeioTextEmvadou As New Vector3
                ' embadonIdioktisias receives the closed list. Its result is printed as returned
                ' in this text, while the second summary below prints the absolute value.
                Dim emvado As Double = embadonIdioktisias(listWithData)

                ' The text is centred horizontally under the table. When no table was drawn the
                ' width is 0, so it centres on originX.
                simeioTextEmvadou.X = originX + widthOfSxediasi / 2

                Select Case orientationOfSxediasi
                    Case 1
                        ' A case 1 table ends at originY − 4·scaleText − (Count − 1)·2·scaleText,
                        ' so this places the text 2·scaleText below it. Case 2 and 3 tables end
                        ' one row higher, at Count − 2, so the formula without the extra term
                        ' gives the same gap. For any other orientation, Y keeps its zero default.
                        simeioTextEmvadou.Y = originY - scaleText * 4 - (listWithData.Count - 1) * 2 * scaleText - scaleText * 2

                    Case 2
                        simeioTextEmvadou.Y = originY - scaleText * 4 - (listWithData.Count - 1) * 2 * scaleText
                    Case 3
                        simeioTextEmvadou.Y = originY - scaleText * 4 - (listWithData.Count - 1) * 2 * scaleText

                End Select
                simeioTextEmvadou.Z = 0
                '---------------------------------------------------------------------
                Dim stoixeia As String
                stoixeia = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50796)
                ' Lists each vertex label once, each followed by the same separator, then the
                ' first label again, so the text traces the boundary back to its start. With
                ' points A, B and C the labels appear as A, B, C, A.
                For i As Integer = 0 To listWithData.Count - 2
                    stoixeia = stoixeia & listWithData(i).aa & e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50818)
                Next

                ' The number is formatted with its own format string, independent of
                ' numberOfDecimals and of the two-decimal rounding used for lengths.
                stoixeia = stoixeia & listWithData(0).aa & e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50824) & emvado.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50832)) & e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50844)

                Dim textEmvado As New netDxf.Entities.Text

                textEmvado.Value = stoixeia
                textEmvado.Position = simeioTextEmvadou
                textEmvado.Height = scaleText
                textEmvado.Alignment = TextAlignment.MiddleCenter
                textEmvado.Layer = layerSxediasis
                dxfDocument.AddEntity(textEmvado)
            End If

            If embadon Then
                Dim simeioTextperim As New Vector3
                ' The absolute value keeps this number non-negative whatever sign
                ' embadonIdioktisias returns.
                Dim peri As Double = Math.Abs(embadonIdioktisias(listWithData))
                Dim stoixeia2 As String

                stoixeia2 = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50858)

                ' Same label sequence as in the first summary: each vertex once, then the first
                ' label again after the loop.
                For i As Integer = 0 To listWithData.Count - 2
                    stoixeia2 = stoixeia2 & listWithData(i).aa & e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50880)
                Next
                stoixeia2 = stoixeia2 & listWithData(0).aa & e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50886) & peri.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50894)) & e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(50906)
                ' The text is centred on what mesosOrosSimeiwn returns for the closed list, which
                ' includes the repeated first point.
                simeioTextperim = mesosOrosSimeiwn(listWithData)

                Dim textEmvado As New netDxf.Entities.Text
                textEmvado.Value = stoixeia2
                textEmvado.Height = scaleText
                textEmvado.Alignment = TextAlignment.MiddleCenter
                textEmvado.Layer = layerSxediasis
                textEmvado.Position = simeioTextperim
                dxfDocument.AddEntity(textEmvado)
            End If

            ' Save is the last step that can throw, for example on a path that cannot be written.
            ' That case is caught below and returns False.
            dxfDocument.Save(fileName)

            Return True

        Catch ex As Exception
            ' Any exception ends here: from reading the settings, from the geometry helpers, from
            ' formatting or from saving. The exception itself is dropped. The caller's point list
            ' and the shared label and edge caches keep whatever was added before the failure.
            Return False
        End Try


    End Function

End Class
