' Reads and edits block references and points in the active CAD drawing through its automation
' objects, returning their data as delimited strings. Each command builds a named selection set,
' first deleting any set of the same name so Add does not collide. It then filters the set by DXF
' entity type and walks each result attribute by attribute. Survey data comes from INSERT blocks
' whose attributes carry tags such as CD, EPI and YPS, while POINT entities supply their own
' coordinates. A layer snapshot and typed entity lists are kept in fields and exposed read-only by
' reference.
Imports System.Reflection
Partial Public Class zwcad2025_x64
    Partial Class Class_CadCommands_Zwcad
        ' The CAD application that connect2Cad attaches to (mycad).
        Private ReadOnly Property mConnect As ZALDELIX.ZcadApplication
            Get
                Return mycad
            End Get
        End Property
        ''' <summary>
        ''' Layer snapshot rebuilt by selectAllEntitiesWindow and exposed through XTempListOfLayers.
        ''' </summary>
        Private ListOfLayers As List(Of mylayer)
        ''' <summary>
        ''' Selection caches exposed read-only by reference; the eight typed entity lists below are
        ''' emptied together by ClearSelectedEntityLists, but this layer list is not.
        ''' </summary>
        Private _ListOfSelectedLayers As List(Of mylayer)
        Private _ListOfSelectedLwPolylines As List(Of mylwPoliline)
        Private _ListOfSelectedPoints As List(Of myPoint)
        Private _ListOfSelected3dPolylines As List(Of my3dPolyline)
        Private _ListOfSelectedLines As List(Of myLine)
        Private _ListOfSelectedTexts As List(Of myText)
        Private _ListOfSelectedMTexts As List(Of myMText)
        Private _ListOfSelectedCircles As List(Of myCircle)
        Private _ListOfSelected3dFaces As List(Of my3dFace)
        ''' <summary>
        ''' Splits every block reference in the drawing into the two caller-supplied lists by
        ''' whether its CD attribute is numeric; the lists are only appended to, so a second call
        ''' adds the same records again. A wait of zero or less skips the pauses between automation
        ''' calls.
        ''' </summary>
        Public Sub getListOfLorlefenPoints(ByRef ListofTaximetrikon As List(Of String),
                                       ByRef listofStaseon As List(Of String),
                                       Optional ByVal time_wait_order_execute As Integer = 100) ' simeio, stasi, etc.

            ' Returns without touching either list when eWVHxdvdya(10 / 6) is True.
            If eWVHxdvdya(10 / 6) = True Then Return

            ' Deletes a leftover "SetP1" so the Add below can create it fresh; the GoTo leaves the
            ' loop right after the delete, so the collection is not enumerated further once it has
            ' changed.
            For Each SLSet As ZALDELIX.ZcadSelectionSet In mConnect.ActiveDocument.SelectionSets
                If SLSet.Name = "SetP1" Then
                    mConnect.ActiveDocument.SelectionSets.Item("SetP1").Delete()
                    GoTo gtSetP1
                End If
            Next

gtSetP1:
            If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)
            Dim SSet1 As ZALDELIX.ZcadSelectionSet = mConnect.ActiveDocument.SelectionSets.Add("SetP1")

            ' Filter pair: DXF group code 0 (entity type) matched against "INSERT", so only block
            ' references are collected.
            Dim FTyp(0) As Short
            Dim fdata(0) As Object
            FTyp(0) = 0
            fdata(0) = "INSERT"

            If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)
            ' Selection mode All takes no window, so Missing.Value fills both point arguments.
            SSet1.Select(ZALDELIX.ZcSelect.zcSelectionSetAll, Missing.Value, Missing.Value, FTyp, fdata)

            If time_wait_order_execute > 0 Then Threading.Thread.Sleep(time_wait_order_execute)
            If SSet1.Count > 0 Then
                For Each acBlkRef As ZALDELIX.ZcadBlockReference In SSet1
                    Dim insPnt
                    Dim TAttribs
                    Dim cd As String = Nothing
                    Dim epifanio As String = Nothing
                    Dim ypsometro As String = Nothing

                    insPnt = acBlkRef.InsertionPoint
                    TAttribs = acBlkRef.GetAttributes()

                    Dim i As Int32
                    ' Tags are exact string matches; if a tag repeats, the later attribute
                    ' overwrites the value, and an absent tag leaves its variable Nothing, which
                    ' concatenates as empty text.
                    For i = 0 To UBound(TAttribs)
                        Dim acAttRef As ZALDELIX.ZcadAttributeReference
                        acAttRef = TAttribs(i)

                        If acAttRef.TagString = "CD" Then
                            cd = acAttRef.TextString

                        ElseIf acAttRef.TagString = "EPI" Then
                            epifanio = acAttRef.TextString

                        ElseIf acAttRef.TagString = "YPS" Then
                            ypsometro = acAttRef.TextString

                        End If

                    Next
                    ' IsNumeric(Nothing) is False, so a block without a CD attribute lands in
                    ' listofStaseon.
                    If IsNumeric(cd) Then
                        ' Record format is cd-x-y-epi-yps; e.g. CD "12" at (100.5, 200.25) with
                        ' EPI "A" and YPS "3.1" gives "12-100.5-200.25-A-3.1", with coordinates
                        ' formatted by the current culture.
                        Dim myvarTaximetrikon As String = cd & "-" & insPnt(0) & "-" & insPnt(1) & "-" & epifanio & "-" & ypsometro
                        ListofTaximetrikon.Add(myvarTaximetrikon)
                    Else
                        Dim myvarStaseis As String = cd & "-" & insPnt(0) & "-" & insPnt(1) & "-" & epifanio & "-" & ypsometro
                        listofStaseon.Add(myvarStaseis)
                    End If

                Next
            End If

        End Sub

        ''' <summary>
        ''' Repositions the ST_CENTR, ST_LOWES and ST_WIDERC attributes of every block reference
        ''' around its insertion point, using a height the user types, then refreshes the display.
        ''' </summary>
        Public Sub changeLorlefenPointsTextHeight()
            ' Returns without any change when eWVHxdvdya(11 / 6) is True.
            If eWVHxdvdya(11 / 6) = True Then Return

            ' Same delete-then-recreate pattern as getListOfLorlefenPoints, with its own set name
            ' "SetP12".
            For Each SLSet As ZALDELIX.ZcadSelectionSet In mConnect.ActiveDocument.SelectionSets
                If SLSet.Name = "SetP12" Then
                    mConnect.ActiveDocument.SelectionSets.Item("SetP12").Delete()
                    GoTo gtSetP1
                End If
            Next

gtSetP1:
            Dim SSet1 As ZALDELIX.ZcadSelectionSet = mConnect.ActiveDocument.SelectionSets.Add("SetP12")
            Dim FTyp(0) As Short
            Dim fdata(0) As Object
            FTyp(0) = 0
            fdata(0) = "INSERT"
            SSet1.Select(ZALDELIX.ZcSelect.zcSelectionSetAll, Missing.Value, Missing.Value, FTyp, fdata)

            ' With no block references in the drawing the user sees strAlert18 and is never asked
            ' for a height.
            If SSet1.Count = 0 Then
                lorlefen_message(strAlert18, "")
                Return
            End If
            If SSet1.Count > 0 Then
                ' The entered height sets both the text size and the offsets below.
                Dim UsrHeight As Double = GetReal(strAlert19)
                For Each acBlkRef As ZALDELIX.ZcadBlockReference In SSet1
                    Dim insPnt
                    Dim TAttribs
                    Dim centrPnt(2) As Double
                    Dim lowesPnt(2) As Double
                    Dim widerPnt(2) As Double
                    insPnt = acBlkRef.InsertionPoint
                    TAttribs = acBlkRef.GetAttributes()
                    For i = 0 To UBound(TAttribs)
                        Dim acAttRef As ZALDELIX.ZcadAttributeReference
                        acAttRef = TAttribs(i)

                        ' The three attributes stack at x + h/2, spaced 1.3h apart; e.g. h = 2 and
                        ' insertion (100, 50, 0) puts ST_CENTR at (101, 52.6, 0), ST_LOWES at
                        ' (101, 50, 0) and ST_WIDERC at (101, 47.4, 0), all with rotation 0.
                        ' Attributes with other tags keep their place.
                        If acAttRef.TagString = "ST_CENTR" Then
                            centrPnt(0) = insPnt(0) + UsrHeight / 2
                            centrPnt(1) = insPnt(1) + (UsrHeight * 1.3)
                            centrPnt(2) = insPnt(2)
                            acAttRef.InsertionPoint = centrPnt
                            acAttRef.Height = UsrHeight
                            acAttRef.Rotation = 0
                        ElseIf acAttRef.TagString = "ST_LOWES" Then
                            lowesPnt(0) = insPnt(0) + UsrHeight / 2
                            lowesPnt(1) = insPnt(1)
                            lowesPnt(2) = insPnt(2)
                            acAttRef.InsertionPoint = lowesPnt
                            acAttRef.Height = UsrHeight
                            acAttRef.Rotation = 0
                        ElseIf acAttRef.TagString = "ST_WIDERC" Then
                            widerPnt(0) = insPnt(0) + UsrHeight / 2
                            widerPnt(1) = insPnt(1) - (UsrHeight * 1.3)
                            widerPnt(2) = insPnt(2)
                            acAttRef.InsertionPoint = widerPnt
                            acAttRef.Height = UsrHeight
                            acAttRef.Rotation = 0
                        End If
                    Next
                Next
            End If

            ' Redraws so the moved attributes show.
            myCadUpdate()

        End Sub


        ''' <summary>
        ''' Returns True as soon as a block definition named "points_DTM" is found in the drawing's
        ''' block table, False after checking every entry; an empty table gives False.
        ''' </summary>
        Public Function checkIfdcadPointBlockExist() As Boolean
            Dim myBlockName As String = "points_DTM"
            Dim bCount As Integer = mConnect.ActiveDocument.Blocks.Count ' blocks count

            For i = 0 To bCount - 1 ' loop over all blocks
                If mConnect.ActiveDocument.Blocks.Item(i).Name = myBlockName Then
                    Return True
                End If
            Next

            Return False

        End Function

        ''' <summary>
        ''' Has the user drag a window and returns one "x,y,z" string per block reference and per
        ''' POINT entity touching it, block references first.
        ''' </summary>
        Public Function SelectLorlefenPointsForDtm(Optional ByVal time_wait_order_execute As Integer = 75) As List(Of String)

            Dim PointsCollection As New List(Of String)

            For Each SLSet As ZALDELIX.ZcadSelectionSet In mConnect.ActiveDocument.SelectionSets
                If SLSet.Name = "sD4" Then
                    mConnect.ActiveDocument.SelectionSets.Item("sD4").Delete()
                    GoTo gtSetP1
                End If
            Next

gtSetP1:
            ' Every pause in this method runs unconditionally, unlike the guarded pauses in
            ' getListOfLorlefenPoints.
            Threading.Thread.Sleep(time_wait_order_execute)
            Dim SSet1 As ZALDELIX.ZcadSelectionSet = mConnect.ActiveDocument.SelectionSets.Add("sD4")

            Threading.Thread.Sleep(time_wait_order_execute)
            Dim FTyp(0) As Short
            Dim fdata(0) As Object
            FTyp(0) = 0
            fdata(0) = "INSERT"

            ' Both picked corners are reused for the second, POINT selection, so both passes cover
            ' the same window.
            Dim point1() As Double = GetPoint(strAlert20)
            Dim corner1() As Double = GetCorner(point1, strAlert21)

            Threading.Thread.Sleep(time_wait_order_execute)
            ' Crossing mode takes entities inside the window or crossing its edge.
            SSet1.Select(ZALDELIX.ZcSelect.zcSelectionSetCrossing, point1, corner1, FTyp, fdata)

            Threading.Thread.Sleep(time_wait_order_execute)
            Prompt(strAlert22)

            Threading.Thread.Sleep(time_wait_order_execute)
            ' check if blocks
            Dim mCount As Integer
            For Each acBlkRef As ZALDELIX.ZcadBlockReference In SSet1

                Threading.Thread.Sleep(time_wait_order_execute)
                Prompt(strAlert23 & (mCount + 1))
                Threading.Thread.Sleep(time_wait_order_execute)
                Dim insPnt() As Double = acBlkRef.InsertionPoint
                Dim TAttribs = acBlkRef.GetAttributes()
                Threading.Thread.Sleep(time_wait_order_execute)

                Dim ypsometro As Double = 0
                Dim totalString As String

                For i = 0 To UBound(TAttribs)
                    Dim acAttRef As ZALDELIX.ZcadAttributeReference
                    acAttRef = TAttribs(i)

                    ' Z comes from the YPS attribute; when the tag is absent or its text fails
                    ' conversion, the elevation stays 0.
                    If acAttRef.TagString = "YPS" Then
                        Try
                            ypsometro = CType(acAttRef.TextString, Double)
                        Catch ex As Exception
                            ypsometro = 0
                        End Try
                    End If

                Next

                ' E.g. a block at (100, 200) with YPS "12.5" gives "100,200,12.5"; the insertion
                ' point's own Z is not used.
                totalString = insPnt(0) & "," & insPnt(1) & "," & ypsometro

                PointsCollection.Add(totalString)

                mCount += 1

            Next

            ' Second set "sD5" follows the same delete-then-add pattern, this time filtered to
            ' POINT entities.
            For Each SLSet As ZALDELIX.ZcadSelectionSet In mConnect.ActiveDocument.SelectionSets
                If SLSet.Name = "sD5" Then
                    mConnect.ActiveDocument.SelectionSets.Item("sD5").Delete()
                    GoTo gtSetP2
                End If
            Next

gtSetP2:
            Threading.Thread.Sleep(time_wait_order_execute)
            Dim SSet2 As ZALDELIX.ZcadSelectionSet = mConnect.ActiveDocument.SelectionSets.Add("sD5")

            Threading.Thread.Sleep(time_wait_order_execute)
            Dim FTyp1(0) As Short
            Dim fdata1(0) As Object
            FTyp1(0) = 0
            fdata1(0) = "POINT"

            Threading.Thread.Sleep(time_wait_order_execute)
            SSet2.Select(ZALDELIX.ZcSelect.zcSelectionSetCrossing, point1, corner1, FTyp1, fdata1)
            Threading.Thread.Sleep(time_wait_order_execute)

            For Each acPnt As ZALDELIX.ZcadPoint In SSet2

                Threading.Thread.Sleep(time_wait_order_execute)
                Prompt(strAlert23 & (mCount + 1))
                Threading.Thread.Sleep(time_wait_order_execute)
                Dim totalString As String
                Dim insPnt1(2) As Double
                ' Coordinates holds X, Y and Z, so here Z is taken from the point itself rather
                ' than from an attribute.
                insPnt1 = acPnt.Coordinates

                totalString = insPnt1(0) & "," & insPnt1(1) & "," & insPnt1(2)

                PointsCollection.Add(totalString)

                mCount += 1

            Next

            ' Empty when nothing was selected in either pass.
            Return PointsCollection

        End Function

        ''' <summary>
        ''' Empties the eight typed entity lists; both layer lists are left as they are.
        ''' </summary>
        Private Sub ClearSelectedEntityLists()
            _ListOfSelected3dFaces.Clear()
            _ListOfSelected3dPolylines.Clear()
            _ListOfSelectedCircles.Clear()
            _ListOfSelectedLines.Clear()
            _ListOfSelectedLwPolylines.Clear()
            _ListOfSelectedMTexts.Clear()
            _ListOfSelectedPoints.Clear()
            _ListOfSelectedTexts.Clear()
        End Sub

        ''' <summary>
        ''' Each property hands out the field's list instance itself, so callers see later refills
        ''' and clears and can change the contents.
        ''' </summary>
        Public ReadOnly Property XTempListOfLayers As List(Of mylayer)
            Get
                Return ListOfLayers
            End Get
        End Property
        Public ReadOnly Property ListOfSelectedLayers As List(Of mylayer)
            Get
                Return _ListOfSelectedLayers
            End Get
        End Property
        Public ReadOnly Property ListOfSelectedLwPolylines As List(Of mylwPoliline)
            Get
                Return _ListOfSelectedLwPolylines
            End Get
        End Property

        Public ReadOnly Property ListOfSelectedPoints As List(Of myPoint)
            Get
                Return _ListOfSelectedPoints
            End Get
        End Property

        Public ReadOnly Property ListOfSelected3dPolylines As List(Of my3dPolyline)
            Get
                Return _ListOfSelected3dPolylines
            End Get
        End Property

        Public ReadOnly Property ListOfSelectedLines As List(Of myLine)
            Get
                Return _ListOfSelectedLines
            End Get
        End Property

        Public ReadOnly Property ListOfSelectedTexts As List(Of myText)
            Get
                Return _ListOfSelectedTexts
            End Get
        End Property

        Public ReadOnly Property ListOfSelectedMTexts As List(Of myMText)
            Get
                Return _ListOfSelectedMTexts
            End Get
        End Property

        Public ReadOnly Property ListOfSelectedCircles As List(Of myCircle)
            Get
                Return _ListOfSelectedCircles
            End Get
        End Property
        Public ReadOnly Property ListOfSelected3dFaces As List(Of my3dFace)
            Get
                Return _ListOfSelected3dFaces
            End Get
        End Property


        ''' <summary>
        ''' Captures the drawing's layer states into ListOfLayers, then has the user pick a window
        ''' and leaves a crossing selection of everything touching it in SSet.
        ''' </summary>
        Public Sub selectAllEntitiesWindow()

            ' Runs only when eWVHxdvdya(3) returns True. A failure to bring the application
            ' forward is ignored and the command goes on.
            If eWVHxdvdya(3) = True Then
                Try
                    myAppActivate()
                Catch ex As Exception
                End Try
            Else
                Return
            End If

            Prompt("Select Window Area to select entities for deletion" + vbCrLf)

            Prompt("Please wait...scanning all layers")
            ' The snapshot is rebuilt on each call, one mylayer per layer with its name, color
            ' index as text, on and freeze flags, and lineweight.
            ListOfLayers.Clear()
            For Each alayer As ZALDELIX.ZcadLayer In mConnect.ActiveDocument.Layers
                Dim acBlkL As New mylayer
                acBlkL.LayerName = alayer.Name
                acBlkL.LayerColor = alayer.TrueColor.ColorIndex.ToString
                acBlkL.LayerOn = CBool(alayer.LayerOn)
                acBlkL.layerFreeze = CBool(alayer.Freeze)
                acBlkL.Layerlineweight = alayer.Lineweight
                ListOfLayers.Add(acBlkL)
            Next


            Dim mPoint1(2) As Double
            Dim mPoint2(2) As Double

            ' GetPoint gets no base point; GetCorner rubber-bands a rectangle from mPoint1 while
            ' the second point is picked.
            mPoint1 = mConnect.ActiveDocument.Utility.GetPoint(Missing.Value, "Pick first window point :")
            mPoint2 = mConnect.ActiveDocument.Utility.GetCorner(mPoint1, "Pick second window point :")

            ' If a set named "SSDEloct" already exists, Add throws; the catch deletes it and adds
            ' it again.
            Try
                SSet = mConnect.ActiveDocument.SelectionSets.Add("SSDEloct")
            Catch ex As Exception
                mConnect.ActiveDocument.SelectionSets.Item("SSDEloct").Delete()
                SSet = mConnect.ActiveDocument.SelectionSets.Add("SSDEloct")
            End Try

            ' No filter arrays are passed, so every entity type crossing the window is selected.
            SSet.Select(ZALDELIX.ZcSelect.zcSelectionSetCrossing, mPoint1, mPoint2)

        End Sub

    End Class
End Class
