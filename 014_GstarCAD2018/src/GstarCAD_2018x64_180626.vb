' Provides the drawing-side commands of an elevation workflow through the CAD application's
' automation library. It reads vertex coordinates from a picked lightweight polyline, turns
' selected lines into endpoint strings, labels picked contour polylines with their rounded
' elevation, and inserts attributed point blocks from "@"-separated records. Every member reaches
' the drawing through cadApplication, so thisDrawing must be set before any call. Selection sets
' are added under fixed names, and when Add throws, a set fetched by name is deleted and Add is
' tried again. Helpers such as Prompt, LayerActive, LayerAdd, AddText, Azimuth, CollinearDeviation
' and myCadUpdate are called from here.
Partial Public Class GstarCAD_2018x64_180626

    Partial Public Class Class_CadCommands_GstarCAD

        ' The CAD application that connect2Cad attaches to (thisDrawing).
        Private ReadOnly Property cadApplication As GcadVbaLib.GcadApplication
            Get
                ' All drawing access in the region goes through this value, so a Nothing here
                ' makes the first member access throw a NullReferenceException.
                Return thisDrawing
            End Get
        End Property


#Region "TRIGWNIKA"
        ''' <summary>
        ''' Results come back through the ByRef arguments: pinakasSyntetagmenon gets the polyline's
        ''' vertex array only on success, and on either failure path it keeps whatever the caller
        ''' passed in, so callers must check returnedMessage before using it.
        ''' </summary>
        Public Sub getCoordinatesFromLwPolyline(ByRef pinakasSyntetagmenon As Double(), ByRef returnedMessage As String, ByVal myPrompt As String)

            Dim eGcadEntity As GcadVbaLib.GcadEntity
            Dim eGcadLWPolyline As GcadVbaLib.GcadLWPolyline
            ' Receives the pick point from GetEntity; nothing below reads it.
            Dim varPoint As Object = New Object()

            'Get the LWPline entity
            Try
                ' Any exception from the pick, such as the user cancelling it, is caught here: a
                ' message is set and the sub returns before the type check.
                cadApplication.ActiveDocument.Utility.GetEntity(eGcadEntity, varPoint, myPrompt) 'Select LWPolyline
            Catch ex As Exception
                returnedMessage = PA.ekyHrWWdEQ(2954)
                Exit Sub
            End Try

            ' Only entities whose ObjectName equals this one string are accepted; anything else
            ' sets a different message and leaves the array untouched.
            If eGcadEntity.ObjectName <> PA.ekyHrWWdEQ(2968) Then
                returnedMessage = PA.ekyHrWWdEQ(2996) 'Entity is not LWPOLYLINE
                Exit Sub
            End If

            ' This implicit narrowing from GcadEntity compiles only with Option Strict Off and is
            ' valid at run time because of the type check above.
            eGcadLWPolyline = eGcadEntity

            ' Lightweight polyline coordinates are flat x,y pairs with no z, so three vertices
            ' give six values: x0, y0, x1, y1, x2, y2.
            pinakasSyntetagmenon = eGcadLWPolyline.Coordinates


            ' This message is set only after a successful read; the closed-polyline case below
            ' overwrites it.
            returnedMessage = PA.ekyHrWWdEQ(3024)
            ' A closed polyline answers with the keyword of the DTM boundary prompt (Form1's Επιλογή Οριογραμμής).
            If eGcadLWPolyline.Closed Then returnedMessage = "[Πολύγωνο]"

        End Sub

        ''' <summary>
        ''' No As clause, so the List(Of String) is returned as Object. Each selected line becomes
        ''' one string holding start x, y, z and end x, y, z. The first entity that fails the type
        ''' check shows a dialog and ends the scan, so entities after it are never read. An empty
        ''' selection returns an empty list.
        ''' </summary>
        Public Function SelectBreakLinesForDtm()

            Dim axrlSelectionSet As GcadVbaLib.GcadSelectionSet
            Dim xrlEntity As GcadVbaLib.GcadEntity
            Dim coord_strings_Simion As New List(Of String)
            Dim lthrd As Integer
            Dim coord_start_str As String
            Dim im_line_endx As GcadVbaLib.GcadLine
            Dim pSt As Double()
            Dim pEnd As Double()

            ' SelectionSets.Add throws when the name is already in use; the catch deletes a set
            ' looked up by name and adds again.
            Try
                axrlSelectionSet = cadApplication.ActiveDocument.SelectionSets.Add(PA.ekyHrWWdEQ(3032))
            Catch ex As Exception
                cadApplication.ActiveDocument.SelectionSets.Item(PA.ekyHrWWdEQ(3056)).Delete()
                axrlSelectionSet = cadApplication.ActiveDocument.SelectionSets.Add(PA.ekyHrWWdEQ(3080))
            End Try

            Prompt(PA.ekyHrWWdEQ(3104))
            axrlSelectionSet.SelectOnScreen()

            ' The set is cleared but stays in the document's SelectionSets collection.
            If axrlSelectionSet.Count = 0 Then
                axrlSelectionSet.Clear()
                Return coord_strings_Simion
            End If

            ' axrlSelectionSet(lthrd) goes through the collection's default Item member with a
            ' zero-based index.
            For lthrd = 0 To axrlSelectionSet.Count - 1
                xrlEntity = axrlSelectionSet(lthrd)
                If xrlEntity.ObjectName.ToString = PA.ekyHrWWdEQ(3164) Then
                    im_line_endx = axrlSelectionSet(lthrd)
                    pSt = im_line_endx.StartPoint
                    pEnd = im_line_endx.EndPoint

                    ' The & operator formats each Double with the current culture's number format,
                    ' so whatever parses these strings must use the same culture.
                    coord_start_str = pSt(0) & PA.ekyHrWWdEQ(3184) & pSt(1) & PA.ekyHrWWdEQ(3190) & pSt(2) & PA.ekyHrWWdEQ(3196) & pEnd(0) & PA.ekyHrWWdEQ(3202) & pEnd(1) & PA.ekyHrWWdEQ(3208) & pEnd(2)
                    coord_strings_Simion.Add(coord_start_str)
                Else 'diasketses den mas endiaferoun

                    ' ShowDialog blocks until the dialog is closed, and only then are the prompts
                    ' written and the partial list returned.
                    lorlefen_message(PA.ekyHrWWdEQ(3214), "")

                    Prompt(PA.ekyHrWWdEQ(3350))
                    Prompt(PA.ekyHrWWdEQ(3410))
                    myCadUpdate()

                    Return coord_strings_Simion
                End If
            Next

            Return coord_strings_Simion

        End Function


        ''' <summary>
        ''' A new Form_msg is built for each call, and its two labels take the two strings. The call
        ''' returns only when the user closes the modal form.
        ''' </summary>
        Sub lorlefen_message(ByVal msg1 As String, ByVal msg2 As String)
            Dim xl As New Form_msg
            xl.Label1.Text = msg1
            xl.Label2.Text = msg2
            xl.ShowDialog()
        End Sub

        ''' <summary>
        ''' Loops on user picks. Each polyline on one of two layers gets a text of its rounded
        ''' elevation at the pick point, rotated along the polyline segment nearest to that point.
        ''' Picks on other layers or of other types are skipped without a message.
        ''' </summary>
        Sub AddElevationStringToContourLine(ByVal LayerNameToAddElevationString As String, ByVal TextHeight As Double)

            Dim eGcadEntity As GcadVbaLib.GcadEntity
            Dim eGcadLWPolyline As GcadVbaLib.GcadLWPolyline
            Dim i As Integer
            Dim LwPolyCurrentElevationX As Double
            Dim LwPolyCurrentElevationY As Double
            Dim Dimx As Double
            Dim codeLine4smallestDist As Double
            Dim RotAngle As Double
            Dim codestring As String
            Dim ind As Integer
            Dim lw_Polyline_index As Double()
            Dim lw_Polyline_endX As Double
            Dim lw_Polyline_endY As Double
            Dim currentElevationCoord As Double()
            Dim currentElevation As Double


            ' Called once before the loop, so every label in this run is added after this layer
            ' switch.
            LayerActive(LayerNameToAddElevationString)
            'set entity point
            'set text point
            'get elevation
            'append text to entity

            Prompt(PA.ekyHrWWdEQ(3418))
            Prompt(PA.ekyHrWWdEQ(3552))
            myCadUpdate()


            Try
                ' The upper bound is only a cap; in practice the loop ends when a pick throws,
                ' because the empty Catch below then ends the whole loop.
                For i = 0 To 100000
                    ' The second ByRef argument receives the pick point, which is used both as the
                    ' distance reference for the segment search and as the text insertion point.
                    cadApplication.ActiveDocument.Utility.GetEntity(eGcadEntity, currentElevationCoord, PA.ekyHrWWdEQ(3560))

                    If eGcadEntity.Layer = PA.ekyHrWWdEQ(3688) Or eGcadEntity.Layer = PA.ekyHrWWdEQ(3702) Then
                        If eGcadEntity.ObjectName.ToString = PA.ekyHrWWdEQ(3716) Then
                            'ELEVATION linePoliline

                            eGcadLWPolyline = eGcadEntity
                            ' Elevation is the polyline's single z value. Math.Round rounds a
                            ' midpoint to the even digit, so 0.125 becomes 0.12, while 125.456
                            ' becomes 125.46.
                            currentElevation = Math.Round(eGcadLWPolyline.Elevation, 2) '<-- stored to be added to code

                            codestring = currentElevation.ToString

                            'first elevation point

                            lw_Polyline_index = eGcadLWPolyline.Coordinates
                            ' Sentinel distance: the first segment replaces it unless its
                            ' deviation is at least 1.0E+17.
                            codeLine4smallestDist = 1.0E+17

                            ' ind walks the x index of every vertex after the first, so each pass
                            ' tests the segment from vertex (ind-2, ind-1) to (ind, ind+1). With
                            ' three vertices UBound is 5, and ind takes 2 and 4, testing segments
                            ' 0-1 and 1-2. The closing segment of a closed polyline is not tested.
                            ' A single-vertex polyline runs no pass, so the end values keep those
                            ' of the previous pick, or 0 on the first pick.
                            For ind = 2 To UBound(lw_Polyline_index) Step 2

                                Dimx = CollinearDeviation(lw_Polyline_index(ind - 2), lw_Polyline_index(ind - 1), lw_Polyline_index(ind), lw_Polyline_index(ind + 1), currentElevationCoord(0), currentElevationCoord(1))
                                ' A strict less-than keeps the earlier segment when two deviations
                                ' tie.
                                If Dimx < codeLine4smallestDist Then
                                    codeLine4smallestDist = Dimx
                                    LwPolyCurrentElevationX = lw_Polyline_index(ind - 2)
                                    LwPolyCurrentElevationY = lw_Polyline_index(ind - 1)
                                    lw_Polyline_endX = lw_Polyline_index(ind)
                                    lw_Polyline_endY = lw_Polyline_index(ind + 1)


                                End If

                            Next

                            ' The rotation follows the chosen segment in vertex order, from its
                            ' start toward its end, so reversing the polyline turns the text
                            ' direction around.
                            RotAngle = Azimuth(LwPolyCurrentElevationX, LwPolyCurrentElevationY, lw_Polyline_endX, lw_Polyline_endY)
                            ' The Double elevation is passed directly and placed at the picked
                            ' point, not at a point on the polyline.
                            AddText(currentElevation, currentElevationCoord, TextHeight, PA.ekyHrWWdEQ(3744), RotAngle, Nothing, 0)

                        End If
                    End If
                Next
            Catch ex As Exception
            End Try

            ' Runs after the loop ends, whether through an exception or through the cap.
            Prompt(PA.ekyHrWWdEQ(3772))
            MyCadUpdate()

        End Sub

        ''' <summary>
        ''' Each record in pinakas_Simion is split on "@" into code, x, y, z and a text value. If
        ''' the filtered selection finds nothing, the block definition and its layers are built and
        ''' the definition's attribute values are rewritten before each insert. Otherwise each
        ''' insert's attribute references are found by tag and filled in. A positive
        ''' time_wait_order_execute sleeps the calling thread that many milliseconds between CAD
        ''' calls.
        ''' </summary>
        Sub createLorlefenReferencePointAndAddPoints(ByVal textHeight As Double, ByVal hasElevation As Boolean, ByVal pinakas_Simion As List(Of String), ByVal time_wait_order_execute As Integer)

            Dim lorlefenReferencePointBlock As GcadVbaLib.GcadBlock
            Dim attr_dist As GcadVbaLib.GcadAttribute
            Dim attr_elevat As GcadVbaLib.GcadAttribute
            Dim attr_lorlefenCode As GcadVbaLib.GcadAttribute
            Dim FilterData() As Object
            Dim FilterType() As Short
            Dim axrlSelectionSet As GcadVbaLib.GcadSelectionSet
            Dim blockIndex As Integer
            Dim index_block As Integer = -1
            Dim currentBlock As GcadVbaLib.GcadBlock
            Dim lorlefenCode As String
            Dim x_coord As Double
            Dim y_coord As Double
            Dim z_coord As Double
            Dim current_lorlefen_Block_ref As GcadVbaLib.GcadBlockReference
            Dim blockAttributes As Object

            Dim ypoloipes_diamoiraseis As String()
            Dim x_c_s As Double
            Dim y_c_s As Double
            Dim lorlefen_code_s As String
            Dim strm_att As String

            Dim textblockAttribute As GcadVbaLib.GcadAttributeReference
            Dim attrIndex As Integer
            Dim i_en_en_ares As Integer
            Dim codeLORLEFEN_ATT As GcadVbaLib.GcadAttributeReference
            Dim Att_elevatValStr As GcadVbaLib.GcadAttributeReference
            Dim AttDesriptionVal As GcadVbaLib.GcadAttributeReference
            Dim lth As Integer
            Dim code As String

            Dim eth_eny_Str As String

            Try
                axrlSelectionSet = cadApplication.ActiveDocument.SelectionSets.Add(PA.ekyHrWWdEQ(3780))
            Catch ex As Exception
                cadApplication.ActiveDocument.SelectionSets.Item(PA.ekyHrWWdEQ(3798)).Delete()
                axrlSelectionSet = cadApplication.ActiveDocument.SelectionSets.Add(PA.ekyHrWWdEQ(3816))
            End Try

            ' DXF group code 2 is the name field, which for block references holds the block name,
            ' so the set only gets entities whose name matches the filter value.
            FilterType = New Short(0) {}
            FilterType(0) = 2
            FilterData = New Object(0) {}
            FilterData(0) = PA.ekyHrWWdEQ(3834)

            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            ' gcSelectionSetAll searches the whole drawing without user input.
            axrlSelectionSet.Select(GcadVbaLib.GcSelect.gcSelectionSetAll, , , FilterType, FilterData)
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If

            ' No match means no reference with that name was found, so this branch builds the
            ' block definition from scratch.
            If axrlSelectionSet.Count = 0 Then

                ' Linear search by name; index_block stays -1 when no definition matches, and
                ' nothing is then deleted.
                For blockIndex = 0 To cadApplication.ActiveDocument.Blocks.Count - 1
                    currentBlock = cadApplication.ActiveDocument.Blocks.Item(blockIndex)
                    If currentBlock.Name = PA.ekyHrWWdEQ(3856) Then
                        index_block = blockIndex
                        Exit For
                    End If
                Next

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' Deleting the old definition lets Blocks.Add below create a new one under the
                ' same name.
                If index_block >= 0 Then cadApplication.ActiveDocument.Blocks.Item(index_block).Delete()
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                ' Any exception from LayerAdd is ignored and the next step still runs; the same
                ' pattern is used for each layer below.
                Try
                    LayerAdd(PA.ekyHrWWdEQ(3878))
                Catch ex As Exception

                End Try

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                Try
                    LayerAdd(PA.ekyHrWWdEQ(3904))
                Catch ex As Exception

                End Try
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                Try
                    LayerAdd(PA.ekyHrWWdEQ(3950))
                Catch ex As Exception

                End Try
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                Try
                    LayerAdd(PA.ekyHrWWdEQ(3996))
                Catch ex As Exception

                End Try
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If


                ' attPnt is reused for all three attribute positions, and blockPoint, which starts
                ' at the origin, is later reused as the insertion point for each record.
                Dim attPnt(2) As Double
                Dim blockPoint(2) As Double
                blockPoint(0) = 0
                blockPoint(1) = 0
                blockPoint(2) = 0

                LayerActive(PA.ekyHrWWdEQ(4040))
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                lorlefenReferencePointBlock = cadApplication.ActiveDocument.Blocks.Add(blockPoint, PA.ekyHrWWdEQ(4066))
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' The point entity sits at the block's base point, which is where each record's x,
                ' y and z put it.
                lorlefenReferencePointBlock.AddPoint(blockPoint)
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If


                ' The offsets scale with textHeight. With textHeight 2, the three attributes sit
                ' at (1, 2.6), (1, 0) and (1, -2.6) relative to the point.
                attPnt(0) = blockPoint(0) + textHeight / 2
                attPnt(1) = blockPoint(1) + textHeight * 1.3
                attPnt(2) = blockPoint(2)
                LayerActive(PA.ekyHrWWdEQ(4088))
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' Arguments are height, mode, prompt, insertion point, tag and default value. The
                ' height of 1 is replaced by textHeight for each record in the loop below.
                attr_dist = lorlefenReferencePointBlock.AddAttribute(1, GcadVbaLib.GcAttributeMode.gcAttributeModeNormal, "", attPnt, PA.ekyHrWWdEQ(4134), PA.ekyHrWWdEQ(4142))

                attPnt(0) = blockPoint(0) + textHeight / 2
                attPnt(1) = blockPoint(1)
                attPnt(2) = blockPoint(2)
                LayerActive(PA.ekyHrWWdEQ(4148))
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                attr_elevat = lorlefenReferencePointBlock.AddAttribute(1, GcadVbaLib.GcAttributeMode.gcAttributeModeNormal, "", attPnt, PA.ekyHrWWdEQ(4194), PA.ekyHrWWdEQ(4216))


                attPnt(0) = blockPoint(0) + textHeight / 2
                attPnt(1) = blockPoint(1) - textHeight * 1.3
                attPnt(2) = blockPoint(2)
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' Unlike the LayerActive calls, Layers.Item throws here if the named layer does
                ' not exist.
                cadApplication.ActiveDocument.ActiveLayer = cadApplication.ActiveDocument.Layers.Item(PA.ekyHrWWdEQ(4222))
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                attr_lorlefenCode = lorlefenReferencePointBlock.AddAttribute(1, GcadVbaLib.GcAttributeMode.gcAttributeModeNormal, "", attPnt, PA.ekyHrWWdEQ(4266), PA.ekyHrWWdEQ(4284)) '<---LORLEFEN CODe
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                LayerActive(PA.ekyHrWWdEQ(4290))
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If


                ' Inserts take each attribute's definition value, so the three definition strings
                ' are rewritten before every insert to carry that record's data.
                For lth = 0 To pinakas_Simion.Count - 1
                    eth_eny_Str = pinakas_Simion(lth)
                    ' A record needs at least five "@" fields, or the indexing below throws
                    ' IndexOutOfRangeException. Under Option Strict Off, a non-numeric x, y or z
                    ' throws InvalidCastException, and numbers are read with the current culture.
                    ypoloipes_diamoiraseis = eth_eny_Str.Split("@"c)

                    code = ypoloipes_diamoiraseis(0)
                    x_coord = ypoloipes_diamoiraseis(1)
                    y_coord = ypoloipes_diamoiraseis(2)
                    z_coord = ypoloipes_diamoiraseis(3)
                    lorlefenCode = ypoloipes_diamoiraseis(4)
                    blockPoint(0) = x_coord
                    blockPoint(1) = y_coord
                    ' When hasElevation is False, the point is placed at z = 0, but the elevation
                    ' attribute still shows z.
                    If hasElevation = False Then
                        blockPoint(2) = 0
                    Else
                        blockPoint(2) = z_coord
                    End If

                    attr_dist.TextString = code

                    attr_dist.Height = textHeight
                    ' The text comes from the parsed Double, not the original field, so "12.50" is
                    ' shown as "12.5".
                    attr_elevat.TextString = z_coord.ToString
                    attr_elevat.Height = textHeight
                    attr_lorlefenCode.TextString = lorlefenCode
                    attr_lorlefenCode.Height = textHeight
                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    ' Scale 1 on every axis and rotation 0.
                    cadApplication.ActiveDocument.ModelSpace.InsertBlock(blockPoint, PA.ekyHrWWdEQ(4314), 1, 1, 1, 0)
                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    ' The counter in the prompt starts at 1.
                    cadApplication.ActiveDocument.Utility.Prompt(PA.ekyHrWWdEQ(4336) & (lth + 1) & PA.ekyHrWWdEQ(4364))
                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    myCadUpdate()

                Next lth
                cadApplication.ActiveDocument.Utility.Prompt(PA.ekyHrWWdEQ(4384))
                cadApplication.ActiveDocument.Utility.Prompt(PA.ekyHrWWdEQ(4462))

                Try
                    ' A failure to bring the application forward is ignored.
                    myAppActivate()
                Catch ex As Exception

                End Try


            Else


#Region "Repopulate"
                ' The definition already exists here, so each insert is filled in through its own
                ' attribute references instead of through the definition.
                Dim attPnt2(2) As Double
                Dim tempBlockRef As GcadVbaLib.GcadBlockReference

                current_lorlefen_Block_ref = axrlSelectionSet.Item(0)

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                LayerActive(PA.ekyHrWWdEQ(4470))
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If


                For i_en_en_ares = 0 To pinakas_Simion.Count - 1

                    eth_eny_Str = pinakas_Simion(i_en_en_ares)
                    ypoloipes_diamoiraseis = eth_eny_Str.Split("@"c)

                    strm_att = ypoloipes_diamoiraseis(0)
                    x_c_s = ypoloipes_diamoiraseis(1)
                    y_c_s = ypoloipes_diamoiraseis(2)
                    z_coord = ypoloipes_diamoiraseis(3)
                    lorlefen_code_s = ypoloipes_diamoiraseis(4)
                    attPnt2(0) = x_c_s
                    attPnt2(1) = y_c_s


                    If hasElevation = False Then
                        attPnt2(2) = 0
                    Else
                        attPnt2(2) = z_coord
                    End If


                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    ' InsertBlock returns the new reference, whose attribute references are read
                    ' right below.
                    tempBlockRef = cadApplication.ActiveDocument.ModelSpace.InsertBlock(attPnt2, PA.ekyHrWWdEQ(4494), 1, 1, 1, 0)
                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If

                    blockAttributes = tempBlockRef.GetAttributes()

                    ' Each reference is matched by tag. If the definition lacks a tag, its
                    ' variable still holds the previous record's reference, or Nothing on the
                    ' first record, where the assignment below throws.
                    For attrIndex = 0 To UBound(blockAttributes)
                        textblockAttribute = blockAttributes(attrIndex)
                        Select Case textblockAttribute.TagString
                            Case PA.ekyHrWWdEQ(4516)
                                codeLORLEFEN_ATT = textblockAttribute
                            Case PA.ekyHrWWdEQ(4524)
                                Att_elevatValStr = textblockAttribute
                            Case PA.ekyHrWWdEQ(4546)
                                AttDesriptionVal = textblockAttribute
                        End Select
                    Next attrIndex

                    ' These writes change only this insert's attributes, not the shared
                    ' definition.
                    codeLORLEFEN_ATT.TextString = strm_att
                    Att_elevatValStr.TextString = z_coord.ToString
                    AttDesriptionVal.TextString = lorlefen_code_s

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    cadApplication.ActiveDocument.Utility.Prompt(PA.ekyHrWWdEQ(4564) & (i_en_en_ares + 1) & PA.ekyHrWWdEQ(4592))

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    myCadUpdate()

                Next i_en_en_ares


                ' Written once after every record has been inserted.
                cadApplication.ActiveDocument.Utility.Prompt(PA.ekyHrWWdEQ(4612))
                cadApplication.ActiveDocument.Utility.Prompt(PA.ekyHrWWdEQ(4690))

                Try
                    myAppActivate()
                Catch ex As Exception

                End Try
#End Region

            End If

        End Sub

#End Region


    End Class

End Class
