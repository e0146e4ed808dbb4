' Drives a running AutoCAD instance through its COM interop to export drawings to DXF, import DXF
' files, place text, read line coordinates, rescale block references, and gather layers and an
' on-screen selection for KML export. Four public methods call connect2Cad first to reattach the
' acad field: exportDwgToDxf, exportSelectionDwgToDxf, AddText2 and selectEntitiesToExportToKml.
' The rest rely on acad having been set by an earlier call. Selection sets are named document
' objects, so every method that adds one either removes an existing set of that name or builds a
' fresh name. The dxfSelectionSet field and the layers list carry results between calls.
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Partial Public Class acad2009_x32_300
    Partial Public Class Class_CadCommands
        ''' <summary>
        ''' Set only by connect2Cad; methods that do not call connect2Cad raise a
        ''' NullReferenceException if no earlier call has attached it.
        ''' </summary>
        Private acad As Autodesk.AutoCAD.Interop.AcadApplication
        ''' <summary>
        ''' Four fixed names held as concatenated character codes; the two Object-typed fields still
        ''' hold strings, since Chr results joined with + stay String.
        ''' </summary>
        Private AcadModelSpace_Codice As Object = Chr(65) + Chr(99) + Chr(97) + Chr(100) + Chr(77) + Chr(111) + Chr(100) + Chr(101) + Chr(108) + Chr(83) + Chr(112) + Chr(97) + Chr(99) + Chr(101)
        Private AcadMenuGroup_Codice As Object = Chr(65) + Chr(99) + Chr(97) + Chr(100) + Chr(77) + Chr(101) + Chr(110) + Chr(117) + Chr(71) + Chr(114) + Chr(111) + Chr(117) + Chr(112)
        Private AcadBreakLine3DPolyLine_Codice As String = Chr(65) + Chr(99) + Chr(97) + Chr(100) + Chr(51) + Chr(100) + Chr(80) + Chr(111) + Chr(108) + Chr(121) + Chr(108) + Chr(105) + Chr(110) + Chr(101)
        ''' <summary>
        ''' Holds the same character sequence as the selection-set name that
        ''' selectEntitiesToExportToKml builds inline.
        ''' </summary>
        Private AcadKmlExportData_Codice As String = Chr(65) + Chr(99) + Chr(97) + Chr(100) + Chr(75) + Chr(109) + Chr(108) + Chr(69) + Chr(120) + Chr(112) + Chr(111) + Chr(114) + Chr(116) + Chr(68) + Chr(97) + Chr(116) + Chr(97)

        ''' <summary>
        ''' layers is the only list this file writes to: selectEntitiesToExportToKml clears and
        ''' refills it on each call.
        ''' </summary>
        Dim layers As New List(Of mylayer)
        Dim HiddenLayers As New List(Of mylayer)
        Dim plines As New List(Of mylwPoliline)
        Dim exportDxfPoints As New List(Of myPoint)
        Dim my3dPolylines As New List(Of my3dPolyline)
        Dim myLines As New List(Of myLine)
        Dim myTexts As New List(Of myText)
        Dim myMTexts As New List(Of myMText)
        Dim myCircles As New List(Of myCircle)
        Dim my3dFaces As New List(Of my3dFace)

        ''' <summary>
        ''' Shared by exportDwgToDxf and selectEntitiesToExportToKml, so after either runs it refers
        ''' to the last set that method created; exportSelectionDwgToDxf declares its own local of
        ''' the same name and leaves this field untouched.
        ''' </summary>
        Dim dxfSelectionSet As AcadSelectionSet


        Public Sub New()
            ' One set of lists for the whole KML pipeline: the layers the selections read and the entities
            ' IndexAllEntities collects are what ListOfSelected* and XTempListOfLayers give back.
            myLayers = layers : _xTempListOfLayers = layers : _listOfSelectedLayers = HiddenLayers
            _listOfSelectedLwPolylines = plines : _listOfSelectedPoints = exportDxfPoints : _listOfSelected3dPolylines = my3dPolylines
            _listOfSelectedLines = myLines : _listOfSelectedTexts = myTexts : _listOfSelectedMTexts = myMTexts
            _listOfSelectedCircles = myCircles : _listOfSelected3dFaces = my3dFaces
        End Sub

        ''' <summary>
        ''' Returns False only when no running instance can be attached; a failure to bring the
        ''' window forward is ignored and still yields True.
        ''' </summary>
        Public Function connect2Cad() As Boolean
            Try
                ' GetObject with an empty path and a class name attaches to an instance that is
                ' already running rather than starting a new one, and raises if none is running,
                ' which the Catch turns into False.
                acad = GetObject(, Chr(65) & Chr(99) & Chr(97) & Chr(100) & Chr(46) & Chr(65) & Chr(112) & Chr(112) & Chr(108) & Chr(105) & Chr(99) & Chr(97) & Chr(116) & Chr(105) & Chr(111) & Chr(110)) 'Define your host application
                acad.Visible = True
                acad.Application.Visible = True
            Catch ex As Exception
                Return False
            End Try

            Try
                myAppActivate()
            Catch ex As Exception

            End Try

            Return True
        End Function
        ''' <summary>
        ''' Inserts the file's contents into the active document at the origin (0,0,0) with scale
        ''' factor 1; acad must already be attached by connect2Cad, because this method does not
        ''' attach it.
        ''' </summary>
        Public Sub LoadDxfTodWG_File(ByVal Docfilepath As String)
            Dim InsertionPoint(2) As Double
            InsertionPoint(0) = 0
            InsertionPoint(1) = 0
            InsertionPoint(2) = 0
            acad.ActiveDocument.Import(Docfilepath, InsertionPoint, 1)
        End Sub

        ''' <summary>
        ''' Exports every entity of the active document to DXF; Export receives filepath with its
        ''' last four characters cut off, so filepath is expected to end in a four-character
        ''' extension such as ".dxf".
        ''' </summary>
        Public Sub exportDwgToDxf(ByVal filepath As String)

            If Not connect2Cad() Then Exit Sub

            Dim acadDocName As String
            Dim fornattedFilePath As String

            acadDocName = acad.ActiveDocument.Name

            Try
                ' Adding a set whose name already exists in the document raises, so the Catch
                ' deletes the leftover set from a previous run and adds it again, pausing 500 ms
                ' before and after the delete.
                dxfSelectionSet = acad.ActiveDocument.SelectionSets.Add(Chr(74) & Chr(115) & Chr(79) & Chr(117) & Chr(116) & Chr(112) & Chr(117) & Chr(116) & Chr(68) & Chr(120) & Chr(102)) 'dxfSelectionSet
            Catch ex As Exception : System.Threading.Thread.Sleep(500)
                acad.ActiveDocument.SelectionSets.Item(Chr(74) & Chr(115) & Chr(79) & Chr(117) & Chr(116) & Chr(112) & Chr(117) & Chr(116) & Chr(68) & Chr(120) & Chr(102)).Delete()
                System.Threading.Thread.Sleep(500)
                dxfSelectionSet = acad.ActiveDocument.SelectionSets.Add(Chr(74) & Chr(115) & Chr(79) & Chr(117) & Chr(116) & Chr(112) & Chr(117) & Chr(116) & Chr(68) & Chr(120) & Chr(102))
            End Try

            ' acSelectionSetAll takes every entity in the drawing without asking the user.
            dxfSelectionSet.Select(AcSelect.acSelectionSetAll)

            ' Strips the extension: "C:\work\plan.dxf" has length 16, so nn is 12 and
            ' fornattedFilePath becomes "C:\work\plan". A path shorter than four characters makes
            ' Substring raise.
            Dim nn As Integer = filepath.Length
            nn -= 4
            fornattedFilePath = filepath.Substring(0, nn)

            ' Export gets the path without extension plus a format code and writes only the
            ' entities in the given set.
            acad.ActiveDocument.Export(fornattedFilePath, Chr(68) & Chr(88) & Chr(70), dxfSelectionSet)

        End Sub


        ''' <summary>
        ''' Same export as exportDwgToDxf, but the user picks the entities on screen after a delay
        ''' of timeToWaitCad milliseconds, and the selection set gets a one-off name that is deleted
        ''' once the file is written.
        ''' </summary>
        Public Sub exportSelectionDwgToDxf(ByVal filePath As String, ByVal timeToWaitCad As Integer)
            If Not connect2Cad() Then Exit Sub

            Dim fornattedFilePath As String

            ' Thirty-six characters, so every index from Next(0, 35), which returns 0 to 34, is in
            ' range for Substring.
            Dim selectionSetCharBase As String = Chr(48) & Chr(49) & Chr(50) & Chr(51) & Chr(52) & Chr(53) & Chr(54) & Chr(55) & Chr(56) & Chr(57) & Chr(65) & Chr(66) & Chr(67) & Chr(68) & Chr(69) & Chr(70) & Chr(71) & Chr(72) & Chr(73) & Chr(74) & Chr(75) & Chr(76) & Chr(77) & Chr(78) & Chr(79) & Chr(80) & Chr(81) & Chr(82) & Chr(83) & Chr(84) & Chr(85) & Chr(86) & Chr(87) & Chr(88) & Chr(89) & Chr(90)

            Dim now As Date = Date.Now
            ' The set name starts with the current date and time in a fixed format, so it differs
            ' from names used by calls in earlier seconds.
            Dim strADate As String = now.ToString(Chr(89) & Chr(121) & Chr(121) & Chr(121) & Chr(45) & Chr(77) & Chr(77) & Chr(45) & Chr(100) & Chr(100) & Chr(32) & Chr(104) & Chr(104) & Chr(58) & Chr(109) & Chr(109) & Chr(58) & Chr(115) & Chr(115))

            Dim rndGenerator As New Random()
            Dim randomNumber1 As Integer = rndGenerator.Next(0, 35)
            Dim strRNumber1 As String = selectionSetCharBase.Substring(randomNumber1, 1)
            Randomize()

            Dim randomNumber2 As Integer = rndGenerator.Next(0, 35)
            Dim strRNumber2 As String = selectionSetCharBase.Substring(randomNumber2, 1)
            Randomize()

            Dim randomNumber3 As Integer = rndGenerator.Next(0, 35)
            Dim strRNumber3 As String = selectionSetCharBase.Substring(randomNumber3, 1)
            Randomize()

            Dim randomNumber4 As Integer = rndGenerator.Next(0, 35)
            Dim strRNumber4 As String = selectionSetCharBase.Substring(randomNumber4, 1)
            Randomize()

            Dim randomNumber5 As Integer = rndGenerator.Next(0, 35)
            Dim strRNumber5 As String = selectionSetCharBase.Substring(randomNumber5, 1)
            Dim randomNumber6 As Integer = rndGenerator.Next(0, 35)
            Dim strRNumber6 As String = selectionSetCharBase.Substring(randomNumber6, 1)

            ' Timestamp text followed by six characters drawn from the base; the random tail makes
            ' two calls within the same second most likely get different names, so Add does not
            ' meet a duplicate.
            Dim selectionSetName As String = strADate & strRNumber1 & strRNumber2 & strRNumber3 & strRNumber4 & strRNumber5 & strRNumber6

            Dim dxfSelectionSet As AcadSelectionSet = acad.ActiveDocument.SelectionSets.Add(selectionSetName)

            ' The pause happens before SelectOnScreen starts, so timeToWaitCad only delays the
            ' pick prompt; SelectOnScreen itself does not return until the user finishes picking.
            System.Threading.Thread.Sleep(timeToWaitCad)  'wait x miliseconds while u select objects
            dxfSelectionSet.SelectOnScreen()

            Dim nn As Integer = filePath.Length
            nn -= 4
            fornattedFilePath = filePath.Substring(0, nn)

            ' Shows the number of picked entities in a modal message box and waits for it to be
            ' closed; an empty selection still goes on to Export.
            MsgBox(dxfSelectionSet.Count)
            acad.ActiveDocument.Export(fornattedFilePath, Chr(68) & Chr(88) & Chr(70), dxfSelectionSet)
            ' Removes the set from the document's SelectionSets so the timestamped names do not
            ' pile up.
            dxfSelectionSet.Delete()

        End Sub

        ''' <summary>
        ''' Writes the active document's name into the ByRef argument; on any failure, such as acad
        ''' not yet attached, the argument keeps the value the caller passed in.
        ''' </summary>
        Public Sub GetActiveDrawingName(ByRef ActiveDrawingName As String)
            Try
                ActiveDrawingName = acad.ActiveDocument.Name
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Adds single-line text to model space at inpoint, aligns it by one of the named alignment
        ''' keys, optionally sets its rotation and rotates it about a base point, then calls
        ''' myCadUpdate. inpoint and RotateBasePoint are three-element coordinate arrays as AddText
        ''' and Rotate expect.
        ''' </summary>
        Public Sub AddText2(ByVal TextString As String, ByVal inpoint() As Double, ByVal textHeight As Double, Optional ByVal alignment As String = "default", Optional ByVal rotation As Double = Nothing, Optional ByVal RotateBasePoint() As Double = Nothing, Optional ByVal RotateAngle As Double = Nothing)
            If Not connect2Cad() Then Exit Sub
            Dim AcadText As AcadText
            'Create a Text object


            AcadText = acad.ActiveDocument.ModelSpace.AddText(TextString, inpoint, textHeight)

            ' An alignment string that matches no Case leaves the text with its default alignment
            ' at inpoint, as the first Case does.
            Select Case alignment
                Case Chr(100) & Chr(101) & Chr(102) & Chr(97) & Chr(117) & Chr(108) & Chr(116)
                    'aligns text, starting from left side of text
                Case Chr(99) & Chr(101) & Chr(110) & Chr(116) & Chr(101) & Chr(114)
                    'center both vertical and horizontal for the text
                    AcadText.Alignment = AcAlignment.acAlignmentCenter
                    ' Once Alignment is no longer left, the text is positioned by
                    ' TextAlignmentPoint, so it is set to inpoint to keep the text where it was
                    ' inserted.
                    AcadText.TextAlignmentPoint = inpoint
                Case Chr(109) & Chr(105) & Chr(100) & Chr(100) & Chr(108) & Chr(101) & Chr(95) & Chr(99) & Chr(101) & Chr(110) & Chr(116) & Chr(101) & Chr(114)
                    'MiddleCenter This code puts the middle of the text at the point we select.
                    AcadText.Alignment = AcAlignment.acAlignmentMiddleCenter
                    AcadText.TextAlignmentPoint = inpoint
                Case Chr(109) & Chr(105) & Chr(100) & Chr(100) & Chr(108) & Chr(101) & Chr(82) & Chr(105) & Chr(103) & Chr(104) & Chr(116)
                    'Place the middle of the text at the right of the selected point.
                    AcadText.Alignment = AcAlignment.acAlignmentMiddleRight
                    AcadText.TextAlignmentPoint = inpoint
                Case Chr(109) & Chr(105) & Chr(100) & Chr(100) & Chr(108) & Chr(101) & Chr(76) & Chr(101) & Chr(102) & Chr(116)
                    'Place the middle of the text at the left of the selected point.
                    AcadText.Alignment = AcAlignment.acAlignmentMiddleLeft
                    AcadText.TextAlignmentPoint = inpoint
                Case Chr(98) & Chr(111) & Chr(116) & Chr(116) & Chr(111) & Chr(109) & Chr(82) & Chr(105) & Chr(103) & Chr(104) & Chr(116)
                    'Place the text with its bottom at the selected point and to the right of that point.
                    '--justify bottom right
                    AcadText.HorizontalAlignment = AcHorizontalAlignment.acHorizontalAlignmentRight
                    AcadText.TextAlignmentPoint = inpoint
                Case Chr(98) & Chr(111) & Chr(116) & Chr(116) & Chr(111) & Chr(109) & Chr(67) & Chr(101) & Chr(110) & Chr(116) & Chr(101) & Chr(114)
                    '--justify bottom center
                    AcadText.HorizontalAlignment = AcHorizontalAlignment.acHorizontalAlignmentCenter
                    AcadText.TextAlignmentPoint = inpoint
                Case Chr(98) & Chr(111) & Chr(116) & Chr(116) & Chr(111) & Chr(109) & Chr(76) & Chr(101) & Chr(102) & Chr(116)
                    'justify bottom left
                    AcadText.HorizontalAlignment = AcHorizontalAlignment.acHorizontalAlignmentLeft
                    AcadText.TextAlignmentPoint = inpoint
                Case Chr(109) & Chr(105) & Chr(100) & Chr(100) & Chr(108) & Chr(101) & Chr(82) & Chr(105) & Chr(103) & Chr(104) & Chr(116)
                    'justify middle right
                    AcadText.HorizontalAlignment = AcHorizontalAlignment.acHorizontalAlignmentRight
                    AcadText.VerticalAlignment = AcVerticalAlignment.acVerticalAlignmentMiddle
                    AcadText.TextAlignmentPoint = inpoint
                Case Chr(116) & Chr(111) & Chr(112) & Chr(67) & Chr(101) & Chr(110) & Chr(116) & Chr(101) & Chr(114)
                    'justify top center
                    AcadText.HorizontalAlignment = AcHorizontalAlignment.acHorizontalAlignmentCenter
                    AcadText.VerticalAlignment = AcVerticalAlignment.acVerticalAlignmentTop
                    AcadText.TextAlignmentPoint = inpoint
                Case Chr(109) & Chr(105) & Chr(100) & Chr(100) & Chr(108) & Chr(101) & Chr(67) & Chr(101) & Chr(110) & Chr(116) & Chr(101) & Chr(114)
                    'justify middle center
                    AcadText.HorizontalAlignment = AcHorizontalAlignment.acHorizontalAlignmentCenter
                    AcadText.VerticalAlignment = AcVerticalAlignment.acVerticalAlignmentMiddle
                    AcadText.TextAlignmentPoint = inpoint
            End Select

            ' Nothing for a Double is 0, so a rotation of exactly 0 counts as not given and the
            ' existing rotation is kept; Rotation is in radians.
            If rotation <> Nothing Then
                AcadText.Rotation = rotation
            End If

            ' Same rule: a RotateAngle of 0 skips the call, so RotateBasePoint is only used when
            ' an angle is given.
            If RotateAngle <> Nothing Then
                AcadText.Rotate(RotateBasePoint, RotateAngle)
            End If

            myCadUpdate()

        End Sub

        ''' <summary>
        ''' Lets the user pick entities on screen and returns a two-element ArrayList: element 0 is
        ''' a status string built from character codes, element 1 the List(Of String) of line
        ''' coordinates gathered. There are three statuses: empty selection, a picked entity of the
        ''' wrong type, and success; callers tell them apart by element 0.
        ''' </summary>
        Public Function SelectBreakLinesForDtm2() As ArrayList
            Dim item As Object
            Dim acadEntities As AcadEntity
            Dim sourceSelectionSet As AcadSelectionSet

            Dim i As Integer

            Dim errorReturn As New ArrayList

            Dim xList As New List(Of String)

            ' Any set left under this fixed name from an earlier call is deleted first, because
            ' Add raises on a duplicate name.
            For Each item In acad.ActiveDocument.SelectionSets
                sourceSelectionSet = item

                If sourceSelectionSet.Name = Chr(77) & Chr(121) & Chr(83) & Chr(83) Then
                    acad.ActiveDocument.SelectionSets.Item(Chr(77) & Chr(121) & Chr(83) & Chr(83)).Delete()
                    Exit For
                End If

            Next item

            sourceSelectionSet = acad.ActiveDocument.SelectionSets.Add(Chr(77) & Chr(121) & Chr(83) & Chr(83)) 'Then select

            Prompt(Chr(83) & Chr(101) & Chr(108) & Chr(101) & Chr(99) & Chr(116) & Chr(32) & Chr(68) & Chr(84) & Chr(77) & Chr(32) & Chr(66) & Chr(114) & Chr(101) & Chr(97) & Chr(107) & Chr(46) & Chr(76) & Chr(105) & Chr(110) & Chr(101) & Chr(115))
            sourceSelectionSet.SelectOnScreen()
            System.Threading.Thread.Sleep(200)

            ' An empty pick returns the first error status with an empty list.
            If sourceSelectionSet.Count = 0 Then
                sourceSelectionSet.Clear()
                Dim errorString As String = Chr(101) & Chr(114) & Chr(114) & Chr(58)
                errorReturn.Add(errorString)
                errorReturn.Add(xList)
                Return errorReturn
            End If

            ' Entity types are recognised by EntityName against a fixed name built from character
            ' codes; entities that match are read as AcadLine.
            For i = 0 To sourceSelectionSet.Count - 1
                acadEntities = sourceSelectionSet(i)

                If acadEntities.EntityName = Chr(65) & Chr(99) & Chr(68) & Chr(98) & Chr(76) & Chr(105) & Chr(110) & Chr(101) Then
                    Dim pline As AcadLine = sourceSelectionSet(i)
                    Dim pLineStrEndCoords() As Double = pline.StartPoint
                    Dim pLineStrEndCoords2() As Double = pline.EndPoint
                    ' Each line becomes one string of six numbers separated by spaces, start point
                    ' then end point: a line from (1, 2, 0) to (4, 6.5, 0) gives "1 2 0 4 6.5 0".
                    ' Number-to-text conversion uses the current culture, so the decimal separator
                    ' follows system settings.
                    Dim myLineData As String = pLineStrEndCoords(0) & Chr(32) & pLineStrEndCoords(1) & Chr(32) & pLineStrEndCoords(2) & Chr(32) & pLineStrEndCoords2(0) & Chr(32) & pLineStrEndCoords2(1) & Chr(32) & pLineStrEndCoords2(2)
                    xList.Add(myLineData)

                Else
                    ' The first entity that does not match ends the loop at once; the status and
                    ' the lines gathered before it are returned, and the rest of the selection is
                    ' not read.
                    Prompt(Chr(89) & Chr(111) & Chr(117) & Chr(32) & Chr(109) & Chr(117) & Chr(115) & Chr(116) & Chr(32) & Chr(115) & Chr(101) & Chr(108) & Chr(101) & Chr(99) & Chr(116) & Chr(32) & Chr(108) & Chr(105) & Chr(110) & Chr(101)) : myCadUpdate()
                    Dim errorString As String = Chr(101) & Chr(114) & Chr(114) & Chr(58) & Chr(110) & Chr(111) & Chr(116) & Chr(32) & Chr(108) & Chr(105) & Chr(110) & Chr(101)
                    errorReturn.Add(errorString)
                    errorReturn.Add(xList)
                    Return errorReturn

                End If

            Next

            ' Reached only when every selected entity matched; element 1 then holds one string per
            ' entity, in selection order.
            Dim correctString As String = Chr(110) & Chr(111) & Chr(101) & Chr(114) & Chr(114) & Chr(111) & Chr(114)
            errorReturn.Add(correctString)
            errorReturn.Add(xList)
            Return errorReturn

        End Function

        ''' <summary>
        ''' PurgeAll removes unreferenced named objects, such as unused layers, blocks and styles,
        ''' from the active document.
        ''' </summary>
        Public Sub PurgeDrawing()
            acad.ActiveDocument.PurgeAll()
        End Sub

        ''' <summary>
        ''' Selects all entities whose DXF name field equals a fixed name, asks the user for a new
        ''' text height, and scales each one so its first attribute reaches that height. It returns
        ''' a status string: one when nothing matches, one when no height is entered or reading it
        ''' fails, and one for success. timeWaitOrderExecute pauses after the selection and, when
        ''' changePointsTextHeightWait is True, before each scale.
        ''' </summary>
        Public Function changeLorlefenPointsTextHeight2(ByVal changePointsTextHeightWait As Boolean, ByVal timeWaitOrderExecute As Integer) As String

            ' Any set left under this fixed name from an earlier call is removed first, because
            ' Add raises on a duplicate name.
            For Each item As AcadSelectionSet In acad.ActiveDocument.SelectionSets
                If item.Name = Chr(117) & Chr(112) & Chr(100) & Chr(83) & Chr(116) & Chr(101) & Chr(120) & Chr(116) & Chr(72) Then
                    acad.ActiveDocument.SelectionSets.Item(Chr(117) & Chr(112) & Chr(100) & Chr(83) & Chr(116) & Chr(101) & Chr(120) & Chr(116) & Chr(72)).Delete()
                    Exit For
                End If
            Next

            Dim pointsSelectionSet As AcadSelectionSet
            pointsSelectionSet = acad.ActiveDocument.SelectionSets.Add(Chr(117) & Chr(112) & Chr(100) & Chr(83) & Chr(116) & Chr(101) & Chr(120) & Chr(116) & Chr(72)) 'updateStextHeight

            ' The filter arrays pair a DXF group code with a value; code 2 is the name field,
            ' which for a block reference is its block name, so the selection is narrowed by name
            ' and not by layer.
            Dim FilterType(0) As Short, FilterValue(0) As Object
            FilterType(0) = 2
            FilterValue(0) = Chr(68) & Chr(67) & Chr(65) & Chr(68) & Chr(95) & Chr(80) & Chr(111) & Chr(105) & Chr(110) & Chr(116) & Chr(69)
            pointsSelectionSet.Select(AcSelect.acSelectionSetAll, , , FilterType, FilterValue) 'Select only points with that Layer

            System.Threading.Thread.Sleep(timeWaitOrderExecute)

            ' Count is never negative, so the ElseIf branch covers every remaining case.
            If pointsSelectionSet.Count = 0 Then
                Return Chr(100) & Chr(99) & Chr(97) & Chr(100) & Chr(95) & Chr(80) & Chr(111) & Chr(105) & Chr(110) & Chr(116) & Chr(69) & Chr(59) & Chr(32) & Chr(78) & Chr(79) & Chr(84) & Chr(32) & Chr(70) & Chr(79) & Chr(85) & Chr(78) & Chr(68) & Chr(32)

            ElseIf pointsSelectionSet.Count > 0 Then
                Dim newTextHeight As Double
                Try
                    ' A result of 0 (Nothing for a Double) and any exception both end the method
                    ' with the same status string before anything is scaled.
                    newTextHeight = GetReal(Chr(78) & Chr(101) & Chr(119) & Chr(68) & Chr(84) & Chr(77) & Chr(80) & Chr(111) & Chr(105) & Chr(110) & Chr(116) & Chr(84) & Chr(101) & Chr(120) & Chr(116) & Chr(104) & Chr(32) & Chr(60) & Chr(49) & Chr(53) & Chr(62) & Chr(32))
                    If newTextHeight = Nothing Then
                        Return Chr(115) & Chr(117) & Chr(99) & Chr(99) & Chr(101) & Chr(101) & Chr(100) & Chr(101) & Chr(100) & Chr(59) & Chr(32) & Chr(104) & Chr(101) & Chr(105) & Chr(103) & Chr(104) & Chr(116) & Chr(45) & Chr(104) & Chr(32) & Chr(110) & Chr(111) & Chr(116) & Chr(32) & Chr(105) & Chr(110) & Chr(105) & Chr(99) & Chr(105) & Chr(97) & Chr(116) & Chr(105) & Chr(97) & Chr(116) & Chr(101) & Chr(100)
                    End If
                Catch ex As Exception : Return Chr(115) & Chr(117) & Chr(99) & Chr(99) & Chr(101) & Chr(101) & Chr(100) & Chr(101) & Chr(100) & Chr(59) & Chr(32) & Chr(104) & Chr(101) & Chr(105) & Chr(103) & Chr(104) & Chr(116) & Chr(45) & Chr(104) & Chr(32) & Chr(110) & Chr(111) & Chr(116) & Chr(32) & Chr(105) & Chr(110) & Chr(105) & Chr(99) & Chr(105) & Chr(97) & Chr(116) & Chr(105) & Chr(97) & Chr(116) & Chr(101) & Chr(100)
                End Try

                ' Each match is cast to AcadBlockReference and its first attribute's height is
                ' read, so every match must be a block reference with at least one attribute and a
                ' non-zero height.
                For i As Integer = 0 To pointsSelectionSet.Count - 1
                    Dim selectedObject As AcadBlockReference = pointsSelectionSet(i)
                    Dim tempAttributeCollection As Object = selectedObject.GetAttributes()

                    Dim data As AcadAttributeReference = tempAttributeCollection(0)
                    Dim curTextHeight As Double = data.Height
                    If changePointsTextHeightWait Then System.Threading.Thread.Sleep(timeWaitOrderExecute)
                    ' Scaling the whole reference about its insertion point by new height over
                    ' current height resizes the attribute with the block: a current height of 0.5
                    ' and a new height of 1.5 give factor 3, so the attribute ends at 1.5 and the
                    ' insertion point stays put.
                    selectedObject.ScaleEntity(selectedObject.InsertionPoint, newTextHeight / curTextHeight)
                Next
            End If

            myCadUpdate()
            Return Chr(115) & Chr(117) & Chr(99) & Chr(99) & Chr(101) & Chr(101) & Chr(100) & Chr(101) & Chr(100)

        End Function


        ''' <summary>
        ''' Lets the user pick one entity and appends its 2D coordinates to LineCoords without
        ''' clearing it. Returns 1 when coordinates were added, 2 when the picked entity matches
        ''' neither type, and 3 when picking or reading raises, for example when the user cancels or
        ''' acad is not attached.
        ''' </summary>
        Public Function GetLineCoordinates3(ByRef LineCoords As List(Of Double)) As Integer

            Try
                Dim one As AcadEntity
                Dim two As New Object


                ' GetEntity fills one with the picked entity and two with the pick point, and
                ' raises if nothing is picked.
                acad.ActiveDocument.Utility.GetEntity(one, two, Chr(77) & Chr(97) & Chr(114) & Chr(107) & Chr(32) & Chr(97) & Chr(32) & Chr(108) & Chr(105) & Chr(110) & Chr(101) & Chr(32) & Chr(116) & Chr(111) & Chr(32) & Chr(113) & Chr(117) & Chr(105) & Chr(116))


                ' EntityName is compared with fixed names built from character codes; the first
                ' branch reads the entity as AcadLWPolyline, the second as AcadLine.
                If one.EntityName = Chr(65) & Chr(99) & Chr(68) & Chr(98) & Chr(76) & Chr(87) & Chr(80) & Chr(111) & Chr(108) & Chr(121) & Chr(108) & Chr(105) & Chr(110) & Chr(101) Then
                    Dim pline As AcadLWPolyline = one
                    ' A lightweight polyline's Coordinates is a flat x, y sequence, so a
                    ' three-vertex polyline adds six values: x1, y1, x2, y2, x3, y3.
                    Dim pLineStrEndCoords() As Double = pline.Coordinates

                    For j = 0 To UBound(pLineStrEndCoords)
                        LineCoords.Add(pLineStrEndCoords(j))
                    Next

                    Return 1
                ElseIf one.EntityName = Chr(65) & Chr(99) & Chr(68) & Chr(98) & Chr(76) & Chr(105) & Chr(110) & Chr(101) Then
                    Dim pline As AcadLine = one
                    Dim pLineStrEndCoords() As Double = pline.StartPoint
                    Dim pLineStrEndCoords2() As Double = pline.EndPoint

                    ' Only x and y of each end are added and z is dropped, giving the same x, y
                    ' layout as the polyline branch: a line from (0, 0, 5) to (3, 4, 5) adds 0, 0,
                    ' 3, 4.
                    LineCoords.Add(pLineStrEndCoords(0))
                    LineCoords.Add(pLineStrEndCoords(1))
                    LineCoords.Add(pLineStrEndCoords2(0))
                    LineCoords.Add(pLineStrEndCoords2(1))

                    Return 1
                End If

                ' Reached when the pick succeeded but matched neither type; LineCoords is left as
                ' it was.
                Return 2
            Catch ex As Exception
                Return 3
            End Try

        End Function
        ''' <summary>
        ''' Records each layer's name, colour index, on and frozen state and lineweight into layers.
        ''' It then creates the shared selection set under a fixed name and lets the user pick the
        ''' entities for KML export. The picked set stays in dxfSelectionSet after the method
        ''' returns; nothing is exported here.
        ''' </summary>
        Public Sub selectEntitiesToExportToKml()
            If Not connect2Cad() Then Exit Sub
            Dim acadLayer As AcadLayer
            Dim mylayer As mylayer

            Prompt(Chr(84) & Chr(104) & Chr(105) & Chr(115) & Chr(32) & Chr(102) & Chr(117) & Chr(110) & Chr(99) & Chr(116) & Chr(105) & Chr(111) & Chr(110) & Chr(32) & Chr(115) & Chr(104) & Chr(111) & Chr(117) & Chr(108) & Chr(100) & Chr(32) & Chr(98) & Chr(101) & Chr(32) & Chr(101) & Chr(120) & Chr(112) & Chr(111) & Chr(114) & Chr(116) & Chr(105) & Chr(110) & Chr(103) & Chr(32) & Chr(100) & Chr(97) & Chr(116) & Chr(97) & Chr(32) & Chr(116) & Chr(111) & Chr(32) & Chr(75) & Chr(77) & Chr(76))
            Prompt(Chr(72) & Chr(101) & Chr(110) & Chr(99) & Chr(101) & Chr(44) & Chr(32) & Chr(112) & Chr(108) & Chr(101) & Chr(97) & Chr(115) & Chr(101) & Chr(32) & Chr(115) & Chr(101) & Chr(108) & Chr(101) & Chr(99) & Chr(116) & Chr(32) & Chr(111) & Chr(98) & Chr(106) & Chr(101) & Chr(99) & Chr(116) & Chr(115) & Chr(46) & Chr(46) & Chr(46))


            ' Clearing first makes layers a fresh snapshot of the current drawing on each call
            ' instead of appending duplicates from earlier runs.
            layers.Clear()

            For Each acadLayer In acad.ActiveDocument.Layers
                mylayer = New mylayer
                mylayer.LayerName = acadLayer.Name
                mylayer.LayerColor = acadLayer.TrueColor.ColorIndex.ToString
                mylayer.LayerOn = acadLayer.LayerOn
                mylayer.layerFreeze = acadLayer.Freeze
                mylayer.Layerlineweight = acadLayer.Lineweight
                layers.Add(mylayer)
            Next


            ' Same delete-and-retry as exportDwgToDxf, without the pauses: a set left under this
            ' name from a previous call makes Add raise.
            Try
                dxfSelectionSet = acad.ActiveDocument.SelectionSets.Add(Chr(65) & Chr(99) & Chr(97) & Chr(100) & Chr(75) & Chr(109) & Chr(108) & Chr(69) & Chr(120) & Chr(112) & Chr(111) & Chr(114) & Chr(116) & Chr(68) & Chr(97) & Chr(116) & Chr(97)) 'dxfSelectionSet
            Catch ex As Exception
                acad.ActiveDocument.SelectionSets.Item(Chr(65) & Chr(99) & Chr(97) & Chr(100) & Chr(75) & Chr(109) & Chr(108) & Chr(69) & Chr(120) & Chr(112) & Chr(111) & Chr(114) & Chr(116) & Chr(68) & Chr(97) & Chr(116) & Chr(97)).Delete()
                dxfSelectionSet = acad.ActiveDocument.SelectionSets.Add(Chr(65) & Chr(99) & Chr(97) & Chr(100) & Chr(75) & Chr(109) & Chr(108) & Chr(69) & Chr(120) & Chr(112) & Chr(111) & Chr(114) & Chr(116) & Chr(68) & Chr(97) & Chr(116) & Chr(97))
            End Try

            ' Does not return until the user ends the on-screen selection.
            dxfSelectionSet.SelectOnScreen()

        End Sub

    End Class
End Class
