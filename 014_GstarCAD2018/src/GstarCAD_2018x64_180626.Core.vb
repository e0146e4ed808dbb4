' Drives a running CAD application through its COM automation library. It connects to the
' application, imports and exports DXF, places text, reads picked lines and polylines, rescales
' blocks and labels contour polylines with their elevation. connect2Cad must run first, because it
' fills the shared application field that every other method goes through. Most methods build a
' named selection set the same way: try to add it, and if the name already exists, delete the old
' set and add it again. Results come back as return values, ByRef arguments or shared list fields,
' and the constructor binds several names to each of those lists.
Partial Public Class GstarCAD_2018x64_180626

    '----------------classi---------------------------------'
    Partial Public Class Class_CadCommands_GstarCAD


        'variabili globali
        Dim thisDrawing As GcadVbaLib.GcadApplication
        Dim thisSelection As GcadVbaLib.GcadSelectionSet
        Dim myCol1 As Object = ""
        Dim myCol2 As Object = ""
        Dim str_summaryMessage As String = ""
        Dim str_CadversionSplittedBySpace As String = ""
        'variabile classi complesse
        Dim myLayer1 As New List(Of mylayer)
        Dim myLayer2 As New List(Of mylayer)
        Dim myLw As New List(Of mylwPoliline)
        Dim myPoint1 As New List(Of myPoint)
        Dim myPolylineLw1 As New List(Of my3dPolyline)
        Dim myLine1 As New List(Of myLine)
        Dim myText1 As New List(Of myText)
        Dim myMtext1 As New List(Of myMText)
        Dim myCircle1 As New List(Of myCircle)
        Dim myfaces1 As New List(Of my3dFace)
        ''' <summary>
        ''' Holds the set the user picks in selectEntitiesToExportToKml; that method stores it here
        ''' rather than returning it, and each call replaces it with a freshly created set.
        ''' </summary>
        Dim thisSelection1 As GcadVbaLib.GcadSelectionSet


        ''' <summary>
        ''' Every alias holds the same list reference, so anything added or cleared through one name
        ''' shows through all of them. Assigning a new list to any one name would split it from the
        ''' rest.
        ''' </summary>
        Public Sub New()
            ' The pieces name the entity lists in several ways: they are these same lists.
            _xTempListOfLayers = myLayer1 : LayerList = myLayer1
            _listOfSelectedLayers = myLayer2 : UsedLayerList = myLayer2
            _listOfSelectedLwPolylines = myLw : LwPolylineList = myLw : lstLWPolyline = myLw
            _listOfSelectedPoints = myPoint1 : PointList = myPoint1 : lstPoint = myPoint1
            _listOfSelected3dPolylines = myPolylineLw1 : Polyline3dList = myPolylineLw1 : lst3dPolyline = myPolylineLw1
            _listOfSelectedLines = myLine1 : LineList = myLine1 : lstLine = myLine1
            _listOfSelectedTexts = myText1 : TextList = myText1 : lstText = myText1
            _listOfSelectedMTexts = myMtext1 : MTextList = myMtext1 : lstMText = myMtext1
            _listOfSelectedCircles = myCircle1 : CircleList = myCircle1 : lstCircle = myCircle1
            _listOfSelected3dFaces = myfaces1 : Face3dList = myfaces1 : lst3dFace = myfaces1
        End Sub
        ''' <summary>
        ''' Returns False only when GetObject or making the window visible fails. It returns True
        ''' otherwise, even when bringing the window forward fails.
        ''' </summary>
        Public Function connect2Cad() As Boolean

            Try
                ' GetObject with an empty first argument attaches to an already running instance
                ' instead of starting one. thisDrawing holds the application object, not a single
                ' drawing, and every other method reaches the active document through it.
                thisDrawing = GetObject(, Chr(71) & ChrW(115) & ChrW(116) & ChrW(97) & ChrW(114) & ChrW(67) & ChrW(65) & ChrW(68) & ChrW(46) & ChrW(65) & ChrW(112) & ChrW(112) & ChrW(108) & ChrW(105) & ChrW(99) & ChrW(97) & ChrW(116) & ChrW(105) & ChrW(111) & ChrW(110))

                ' Makes the application window visible so the later on-screen picks and prompts
                ' can reach the user.
                thisDrawing.Visible = True
            Catch ex As Exception
                Return False
            End Try
            Try
                ' Brings the CAD window forward by its title and swallows any failure. The
                ' half-second pause gives the window time to activate before the caller goes on.
                AppActivate(Chr(71) & ChrW(115) & ChrW(116) & ChrW(97) & ChrW(114) & ChrW(67) & ChrW(65) & ChrW(68))
                System.Threading.Thread.Sleep(500)
            Catch ex As Exception

            End Try

            Return True
        End Function

        ''' <summary>
        ''' Imports the file into the active document at the origin with scale factor 1, so the
        ''' imported geometry keeps its own coordinates. This needs a successful connect2Cad first;
        ''' otherwise thisDrawing is Nothing and the call throws.
        ''' </summary>
        Public Sub LoadDxfTodWG_File(ByVal Docfilepath As String)

            Dim thisInsertionPoint(2) As Double
            thisInsertionPoint(0) = 0.0
            thisInsertionPoint(1) = 0.0
            thisInsertionPoint(2) = 0.0
            thisDrawing.ActiveDocument.Import(Docfilepath, thisInsertionPoint, 1.0)

        End Sub

        ''' <summary>
        ''' Exports every entity of the active document, gathered in a selection set with a fixed
        ''' name, to the given path without its extension.
        ''' </summary>
        Public Sub exportDwgToDxf(ByVal filepath As String)
            Dim nomeselection As String
            Dim myExportSelection As GcadVbaLib.GcadSelectionSet

            ' Selection-set names are unique per document, so Add fails when a set of this name is
            ' left from an earlier call. The catch deletes that set and adds it again, pausing
            ' around the delete.
            Try

                myExportSelection = thisDrawing.ActiveDocument.SelectionSets.Add(Chr(101) & ChrW(120) & ChrW(112) & ChrW(83) & ChrW(101) & ChrW(108))
            Catch ex As Exception
                System.Threading.Thread.Sleep(500)
                thisDrawing.ActiveDocument.SelectionSets.Item(Chr(101) & ChrW(120) & ChrW(112) & ChrW(83) & ChrW(101) & ChrW(108)).Delete()
                System.Threading.Thread.Sleep(500)
                myExportSelection = thisDrawing.ActiveDocument.SelectionSets.Add(Chr(101) & ChrW(120) & ChrW(112) & ChrW(83) & ChrW(101) & ChrW(108))
            End Try
            ' Puts every entity of the drawing into the set, so the export is not limited to a
            ' user pick.
            myExportSelection.Select(GcadVbaLib.GcSelect.gcSelectionSetAll)
            ' Cuts the last four characters so the name reaches Export without its extension, with
            ' the format passed separately; "plan.dwg" becomes "plan". A path shorter than four
            ' characters makes Substring throw.
            Dim location As Integer = filepath.Length
            location = location - 4
            nomeselection = filepath.Substring(0, location)
            thisDrawing.ActiveDocument.Export(nomeselection, Chr(100) & ChrW(120) & ChrW(102), myExportSelection)

        End Sub

        ''' <summary>Exports to DXF only what the user picks on screen (the path's four-character extension cut, as in exportDwgToDxf).</summary>
        Public Sub exportSelectionDwgToDxf(ByVal filePath As String, ByVal timeToWaitCad As Integer)
            Dim selection As GcadVbaLib.GcadSelectionSet
            Try
                ' Same delete-and-recreate step as exportDwgToDxf, but without pauses and under
                ' its own set name.
                selection = thisDrawing.ActiveDocument.SelectionSets.Add("expSelection")
            Catch ex As Exception
                thisDrawing.ActiveDocument.SelectionSets.Item("expSelection").Delete()
                selection = thisDrawing.ActiveDocument.SelectionSets.Add("expSelection")
            End Try
            ' The wait lets the CAD window come forward before the user picks.
            System.Threading.Thread.Sleep(timeToWaitCad)
            ' The export uses only what the user picks here, and the same four-character cut is
            ' applied to the path.
            selection.SelectOnScreen()
            thisDrawing.ActiveDocument.Export(filePath.Substring(0, filePath.Length - 4), "DXF", selection)
        End Sub

        ''' <summary>
        ''' Copies the active document's name into the ByRef argument. If the call fails, for
        ''' example with no document open, the argument keeps the value the caller passed in.
        ''' </summary>
        Public Sub GetActiveDrawingName(ByRef ActiveDrawingName As String)
            Try
                ActiveDrawingName = thisDrawing.ActiveDocument.Name
            Catch ex As Exception
            End Try

        End Sub
        ''' <summary>
        ''' Adds a single-line text to model space, then sets its alignment from the alignment key,
        ''' its own rotation, and an optional second rotation about another point.
        ''' </summary>
        Public Sub AddText2(ByVal TextString As String, ByVal inpoint() As Double, ByVal textHeight As Double, ByVal Optional alignment As String = "default", ByVal Optional rotation As Double = 0, ByVal Optional RotateBasePoint() As Double = Nothing, ByVal Optional RotateAngle As Double = 0)

            Dim thisTextString As GcadVbaLib.GcadText
            thisTextString = thisDrawing.ActiveDocument.ModelSpace.AddText(TextString, inpoint, textHeight)

            ' Each key is matched exactly against a string built from character codes. The first
            ' case has an empty body, and like any key that matches no case, it leaves the text
            ' aligned by its insertion point.
            Select Case alignment
                Case Chr(100) & ChrW(101) & ChrW(102) & ChrW(97) & ChrW(117) & ChrW(108) & ChrW(116)
                Case Chr(65) & ChrW(98) & ChrW(99) & ChrW(101) & ChrW(110) & ChrW(116)

                    ' For the alignments set in these cases the text is positioned by
                    ' TextAlignmentPoint, so each case sets that point to inpoint to keep the text
                    ' anchored where the caller asked.
                    thisTextString.HorizontalAlignment = GcadVbaLib.GcHorizontalAlignment.gcHorizontalAlignmentCenter
                    thisTextString.TextAlignmentPoint = inpoint

                Case Chr(65) & ChrW(98) & ChrW(99) & ChrW(101) & ChrW(110) & ChrW(116) & ChrW(114) & ChrW(111)
                    thisTextString.HorizontalAlignment = GcadVbaLib.GcHorizontalAlignment.gcHorizontalAlignmentMiddle
                    thisTextString.VerticalAlignment = GcadVbaLib.GcVerticalAlignment.gcVerticalAlignmentMiddle
                    thisTextString.TextAlignmentPoint = inpoint
                Case Chr(65) & ChrW(100) & ChrW(101) & ChrW(115) & ChrW(116) & ChrW(114) & ChrW(111)

                    thisTextString.HorizontalAlignment = GcadVbaLib.GcHorizontalAlignment.gcHorizontalAlignmentRight
                    thisTextString.VerticalAlignment = GcadVbaLib.GcVerticalAlignment.gcVerticalAlignmentMiddle
                    thisTextString.TextAlignmentPoint = inpoint

                Case Chr(65) & ChrW(115) & ChrW(105) & ChrW(110) & ChrW(105) & ChrW(115) & ChrW(116) & ChrW(114) & ChrW(111)

                    thisTextString.HorizontalAlignment = GcadVbaLib.GcHorizontalAlignment.gcHorizontalAlignmentLeft
                    thisTextString.VerticalAlignment = GcadVbaLib.GcVerticalAlignment.gcVerticalAlignmentMiddle
                    thisTextString.TextAlignmentPoint = inpoint

                Case Chr(65) & ChrW(108) & ChrW(108) & ChrW(105) & ChrW(110) & ChrW(101) & ChrW(97) & ChrW(116) & ChrW(111)
                    thisTextString.HorizontalAlignment = GcadVbaLib.GcHorizontalAlignment.gcHorizontalAlignmentRight
                    thisTextString.TextAlignmentPoint = inpoint
                Case Chr(65) & ChrW(108) & ChrW(108) & ChrW(105) & ChrW(110) & ChrW(101) & ChrW(97) & ChrW(116) & ChrW(111) & ChrW(67) & ChrW(101) & ChrW(110) & ChrW(116) & ChrW(114) & ChrW(111)
                    thisTextString.HorizontalAlignment = GcadVbaLib.GcHorizontalAlignment.gcHorizontalAlignmentCenter
                    thisTextString.TextAlignmentPoint = inpoint

                Case Chr(65) & ChrW(108) & ChrW(108) & ChrW(105) & ChrW(110) & ChrW(101) & ChrW(97) & ChrW(116) & ChrW(111) & ChrW(83) & ChrW(105) & ChrW(110) & ChrW(105) & ChrW(115) & ChrW(116) & ChrW(114) & ChrW(111)
                    ' Left alignment on the baseline is placed by the insertion point, so this
                    ' case sets no alignment point.
                    thisTextString.HorizontalAlignment = GcadVbaLib.GcHorizontalAlignment.gcHorizontalAlignmentLeft
                Case Chr(65) & ChrW(108) & ChrW(108) & ChrW(105) & ChrW(110) & ChrW(101) & ChrW(97) & ChrW(116) & ChrW(111) & ChrW(68) & ChrW(101) & ChrW(115) & ChrW(116) & ChrW(114) & ChrW(111)
                    thisTextString.HorizontalAlignment = GcadVbaLib.GcHorizontalAlignment.gcHorizontalAlignmentRight
                    thisTextString.VerticalAlignment = GcadVbaLib.GcVerticalAlignment.gcVerticalAlignmentMiddle
                    thisTextString.TextAlignmentPoint = inpoint
                Case Chr(65) & ChrW(108) & ChrW(108) & ChrW(105) & ChrW(110) & ChrW(101) & ChrW(97) & ChrW(116) & ChrW(111) & ChrW(67) & ChrW(101) & ChrW(110) & ChrW(116) & ChrW(114) & ChrW(111) & ChrW(84) & ChrW(101) & ChrW(115) & ChrW(116) & ChrW(111)

                    thisTextString.HorizontalAlignment = GcadVbaLib.GcHorizontalAlignment.gcHorizontalAlignmentCenter
                    thisTextString.VerticalAlignment = GcadVbaLib.GcVerticalAlignment.gcVerticalAlignmentTop

                    thisTextString.TextAlignmentPoint = inpoint
                Case Chr(97) & ChrW(108) & ChrW(108) & ChrW(105) & ChrW(110) & ChrW(101) & ChrW(97) & ChrW(116) & ChrW(111) & ChrW(67) & ChrW(101) & ChrW(110) & ChrW(116) & ChrW(114) & ChrW(111) & ChrW(67) & ChrW(101) & ChrW(110) & ChrW(116) & ChrW(114) & ChrW(111)
                    thisTextString.HorizontalAlignment = GcadVbaLib.GcHorizontalAlignment.gcHorizontalAlignmentCenter
                    thisTextString.VerticalAlignment = GcadVbaLib.GcVerticalAlignment.gcVerticalAlignmentMiddle
                    thisTextString.TextAlignmentPoint = inpoint

            End Select


            ' A zero value means no rotation, so the text keeps the angle it was created with.
            If rotation <> 0 Then thisTextString.Rotation = rotation
            ' This second rotation turns the whole text about RotateBasePoint. RotateBasePoint
            ' must be supplied whenever RotateAngle is non-zero; with the default Nothing, only a
            ' zero angle skips the call.
            If RotateAngle <> 0 Then thisTextString.Rotate(RotateBasePoint, RotateAngle)

            ' Update redraws the text so the alignment and rotation changes show at once.
            thisTextString.Update()

        End Sub

        ''' <summary>
        ''' Lets the user pick lines on screen and returns an ArrayList of two items. Index 0 holds
        ''' a status string and index 1 a List(Of String) with one entry per line read.
        ''' </summary>
        Public Function SelectBreakLinesForDtm2() As System.Collections.ArrayList

            Dim leaderEntity As GcadVbaLib.GcadEntity
            Dim leaderlist As GcadVbaLib.GcadSelectionSet
            Dim i As Integer
            Dim stringResult As String
            Dim strlist As New List(Of String)
            Dim myArrayReturn As New System.Collections.ArrayList
            ' Same delete-and-recreate pattern for this method's own set name.
            Try
                leaderlist = thisDrawing.ActiveDocument.SelectionSets.Add(Chr(100) & ChrW(116) & ChrW(109))
            Catch ex As Exception
                thisDrawing.ActiveDocument.SelectionSets.Item(Chr(100) & ChrW(116) & ChrW(109)).Delete()
                leaderlist = thisDrawing.ActiveDocument.SelectionSets.Add(Chr(100) & ChrW(116) & ChrW(109))
            End Try
            ' The prompt comes before SelectOnScreen so the user sees it while picking.
            Prompt(Chr(86) & ChrW(97) & ChrW(114) & ChrW(107) & ChrW(63))

            leaderlist.SelectOnScreen()


            System.Threading.Thread.Sleep(200)
            ' An empty pick returns the error status together with an empty list.
            If leaderlist.Count = 0 Then
                leaderlist.Clear()
                stringResult = Chr(101) & ChrW(114) & ChrW(114) & ChrW(111) & ChrW(114)

                myArrayReturn.Add(stringResult)
                myArrayReturn.Add(strlist)
                Return myArrayReturn
            End If

            ' Entities are read in selection order. The first one whose name does not match the
            ' fixed line name stops the loop, and the result carries the same status string as the
            ' empty case plus the lines read before it.
            For i = 0 To leaderlist.Count - 1


                leaderEntity = leaderlist(i)
                If leaderEntity.EntityName = Chr(65) & ChrW(99) & ChrW(100) & ChrW(98) & ChrW(76) & ChrW(105) & ChrW(110) & ChrW(101) Then
                    Dim myLine As GcadVbaLib.GcadLine
                    Dim EP() As Double
                    Dim SP() As Double
                    myLine = leaderlist(i)

                    SP = myLine.StartPoint
                    EP = myLine.EndPoint
                    ' Each entry holds six coordinates, start x y z then end x y z, joined by a
                    ' one-character separator. Doubles become text in the current culture, so the
                    ' decimal separator follows the machine's settings. A line from (1,2,0) to
                    ' (4,6,0) gives 1, 2, 0, 4, 6, 0 in that order.
                    Dim mystring1 As String = SP(0) & Chr(32) & SP(1) & ChrW(32) & SP(2) & ChrW(32) & EP(0) & Chr(32) & EP(1) & Chr(32) & EP(2)
                    strlist.Add(mystring1)
                Else
                    Prompt(Chr(115) & ChrW(101) & ChrW(108) & ChrW(101) & ChrW(122) & ChrW(105) & ChrW(111) & ChrW(110) & ChrW(97) & ChrW(114) & ChrW(101) & ChrW(32) & ChrW(115) & ChrW(111) & ChrW(108) & ChrW(116) & ChrW(97) & ChrW(110) & ChrW(116) & ChrW(111) & ChrW(32) & ChrW(108) & ChrW(105) & ChrW(110) & ChrW(101) & ChrW(101) & ChrW(63))
                    myCadUpdate()
                    stringResult = Chr(101) & ChrW(114) & ChrW(114) & ChrW(111) & ChrW(114)

                    myArrayReturn.Add(stringResult)
                    myArrayReturn.Add(strlist)
                    Return myArrayReturn

                End If
            Next
            ' Reaching here means every picked entity matched the line name, so index 0 gets a
            ' different status string.
            stringResult = Chr(103) & ChrW(111) & ChrW(111) & ChrW(100) & ChrW(32) & ChrW(106) & ChrW(111) & ChrW(98)
            myArrayReturn.Add(stringResult)
            myArrayReturn.Add(strlist)
            Return myArrayReturn

        End Function
        Public Sub PurgeDrawing()
            ' PurgeAll removes named objects the drawing no longer references, such as unused
            ' layers or block definitions.
            thisDrawing.ActiveDocument.PurgeAll()
        End Sub

        ''' <summary>A system variable of the drawing, as the CAD holds it.</summary>
        Public Function _GetSystemVariable(name As String) As Object
            ' Nothing here catches errors, so a failure in GetVariable reaches the caller.
            Return thisDrawing.ActiveDocument.GetVariable(name)
        End Function

        Public Sub _SetSystemVariable(name As String, value As Object)
            ' The value goes to the document as given, with no conversion or check here, and any
            ' failure reaches the caller.
            thisDrawing.ActiveDocument.SetVariable(name, value)
        End Sub

        Public Sub ZoomExtents()
            ' Zooms the active view to the drawing's extents through the application object;
            ' command_zoom_center makes the same call.
            thisDrawing.ZoomExtents()
        End Sub

        ''' <summary>Centres the view on what the drawing holds (the CAD's zoom to the drawing's extents).</summary>
        Public Sub command_zoom_center()
            thisDrawing.ZoomExtents()
        End Sub

        ''' <summary>LoadDxfTodWG_File imports through the CAD and writes no LISP file, so there is none to delete.</summary>
        Public Sub DeleteLorlefenLispFile5()
        End Sub
        ''' <summary>
        ''' Finds every block reference whose name matches a fixed value and asks the user for a
        ''' reference height. It then scales each block so that its first attribute's height becomes
        ''' that value. Each outcome returns its own message string.
        ''' </summary>
        Public Function changeLorlefenPointsTextHeight2(ByVal changePointsTextHeightWait As Boolean, ByVal timeWaitOrderExecute As Integer) As String
            Dim myPoint As GcadVbaLib.GcadBlockReference
            Dim rowAttributes As GcadVbaLib.GcadAttributeReference
            Dim ColAttributes As Object

            Dim myPointConversionselection As GcadVbaLib.GcadSelectionSet

            Try
                myPointConversionselection = thisDrawing.ActiveDocument.SelectionSets.Add(Chr(112) & ChrW(111) & ChrW(105) & ChrW(110) & ChrW(116) & ChrW(67) & ChrW(111) & ChrW(110) & ChrW(118) & ChrW(101) & ChrW(114) & ChrW(115) & ChrW(105) & ChrW(111) & ChrW(110) & ChrW(101) & ChrW(83) & ChrW(101) & ChrW(108))

            Catch ex As Exception
                thisDrawing.ActiveDocument.SelectionSets.Item(Chr(112) & ChrW(111) & ChrW(105) & ChrW(110) & ChrW(116) & ChrW(67) & ChrW(111) & ChrW(110) & ChrW(118) & ChrW(101) & ChrW(114) & ChrW(115) & ChrW(105) & ChrW(111) & ChrW(110) & ChrW(101) & ChrW(83) & ChrW(101) & ChrW(108)).Delete()
                myPointConversionselection = thisDrawing.ActiveDocument.SelectionSets.Add(Chr(112) & ChrW(111) & ChrW(105) & ChrW(110) & ChrW(116) & ChrW(67) & ChrW(111) & ChrW(110) & ChrW(118) & ChrW(101) & ChrW(114) & ChrW(115) & ChrW(105) & ChrW(111) & ChrW(110) & ChrW(101) & ChrW(83) & ChrW(101) & ChrW(108))
            End Try
            ' Filter code 2 is the DXF group code for the block name, and the value at the same
            ' index is the name to match. The two arrays must line up index by index.
            Dim myCol(0) As Short
            myCol(0) = 2
            Dim myVal(0) As Object
            myVal(0) = Chr(80) & ChrW(85) & ChrW(78) & ChrW(84) & ChrW(79)
            myPointConversionselection.Select(GcadVbaLib.GcSelect.gcSelectionSetAll, , , myCol, myVal)
            ' The wait gives the CAD time to fill the set before Count is read.
            System.Threading.Thread.Sleep(timeWaitOrderExecute)
            ' When nothing matches, a fixed message is returned without prompting the user.
            If myPointConversionselection.Count = 0 Then
                Return Chr(110) & ChrW(111) & ChrW(32) & ChrW(112) & ChrW(101) & ChrW(114) & ChrW(115) & ChrW(111) & ChrW(110) & ChrW(97) & ChrW(32) & ChrW(102) & ChrW(111) & ChrW(117) & ChrW(110) & ChrW(100)

            ElseIf myPointConversionselection.Count > 0 Then

                Dim reftextHeight As Double


                Try
                    ' A zero height returns its own message, and a failed or cancelled input lands
                    ' in the catch and returns another. In both cases no block is touched.
                    reftextHeight = GetReal(Chr(69) & ChrW(115) & ChrW(112) & ChrW(100) & ChrW(105) & ChrW(32) & ChrW(105) & ChrW(108) & ChrW(32) & ChrW(118) & ChrW(97) & ChrW(108) & ChrW(111) & ChrW(114) & ChrW(101) & ChrW(32) & ChrW(100) & ChrW(101) & ChrW(108) & ChrW(108) & ChrW(39) & ChrW(97) & ChrW(108) & ChrW(116) & ChrW(101) & ChrW(122) & ChrW(122) & ChrW(97) & ChrW(32) & ChrW(100) & ChrW(105) & ChrW(32) & ChrW(114) & ChrW(101) & ChrW(102) & ChrW(101) & ChrW(114) & ChrW(105) & ChrW(109) & ChrW(101) & ChrW(110) & ChrW(116) & ChrW(111) & ChrW(33))
                    If reftextHeight = 0 Then
                        Return Chr(118) & ChrW(97) & ChrW(108) & ChrW(111) & ChrW(114) & ChrW(101) & ChrW(32) & ChrW(114) & ChrW(105) & ChrW(102) & ChrW(101) & ChrW(114) & ChrW(105) & ChrW(109) & ChrW(101) & ChrW(110) & ChrW(116) & ChrW(111) & ChrW(32) & ChrW(97) & ChrW(108) & ChrW(116) & ChrW(101) & ChrW(122) & ChrW(122) & ChrW(97) & ChrW(32) & ChrW(105) & ChrW(110) & ChrW(32) & ChrW(116) & ChrW(101) & ChrW(115) & ChrW(116) & ChrW(111) & ChrW(32) & ChrW(112) & ChrW(101) & ChrW(114) & ChrW(32) & ChrW(116) & ChrW(101) & ChrW(115) & ChrW(116) & ChrW(111) & ChrW(32) & ChrW(110) & ChrW(111) & ChrW(110) & ChrW(32) & ChrW(97) & ChrW(109) & ChrW(109) & ChrW(101) & ChrW(115) & ChrW(115) & ChrW(111) & ChrW(33)
                    End If

                Catch ex As Exception
                    Return Chr(105) & ChrW(109) & ChrW(112) & ChrW(111) & ChrW(115) & ChrW(115) & ChrW(105) & ChrW(98) & ChrW(105) & ChrW(108) & ChrW(101) & ChrW(32) & ChrW(100) & ChrW(101) & ChrW(116) & ChrW(101) & ChrW(114) & ChrW(109) & ChrW(105) & ChrW(110) & ChrW(97) & ChrW(114) & ChrW(101) & ChrW(32) & ChrW(116) & ChrW(101) & ChrW(115) & ChrW(116) & ChrW(111) & ChrW(32) & ChrW(97) & ChrW(108) & ChrW(116) & ChrW(101) & ChrW(122) & ChrW(122) & ChrW(97)
                End Try
                Dim iEnt As Integer
                Dim TextHeight As Double

                For iEnt = 0 To myPointConversionselection.Count - 1
                    myPoint = myPointConversionselection.Item(iEnt)
                    ' Only the first attribute of each block is read, so a matching block with no
                    ' attributes makes the index throw, and nothing in the loop catches that.
                    ColAttributes = myPoint.GetAttributes()
                    rowAttributes = ColAttributes(0)
                    TextHeight = rowAttributes.Height
                    ' When the flag is set, the same wait is repeated before each block is scaled.
                    If changePointsTextHeightWait = True Then
                        System.Threading.Thread.Sleep(timeWaitOrderExecute)
                    End If
                    ' The factor is the reference height over the current height, applied about
                    ' the insertion point so the block stays in place. A reference of 2.0 and a
                    ' current height of 0.5 give a factor of 4, which takes an attribute that
                    ' scales with the block from 0.5 to 2.0.
                    myPoint.ScaleEntity(myPoint.InsertionPoint, reftextHeight / TextHeight)
                Next


            End If

            ' The redraw and the final message follow the whole loop, so they run once for all
            ' scaled blocks.
            myCadUpdate()

            Return Chr(111) & ChrW(107) & ChrW(32)
        End Function
        ''' <summary>
        ''' Asks the user to pick one entity and appends its x,y coordinates to the caller's list
        ''' without clearing it first. Returns 1 for a lightweight polyline or a line, 2 for any
        ''' other entity, and 3 when the pick or a read fails.
        ''' </summary>
        Public Function GetLineCoordinates3(ByRef LineCoords As List(Of Double)) As Integer
            Dim myline As GcadVbaLib.GcadLine
            Dim myPolyline As GcadVbaLib.GcadLWPolyline
            Try
                Dim myEnt As GcadVbaLib.GcadEntity
                Dim myPoint As New Object()
                thisDrawing.ActiveDocument.Utility.GetEntity(myEnt, myPoint, Chr(83) & ChrW(101) & ChrW(108) & ChrW(101) & ChrW(122) & ChrW(105) & ChrW(111) & ChrW(110) & ChrW(97) & ChrW(114) & ChrW(101) & ChrW(32) & ChrW(112) & ChrW(101) & ChrW(114) & ChrW(32) & ChrW(105) & ChrW(109) & ChrW(112) & ChrW(111) & ChrW(114) & ChrW(116) & ChrW(97) & ChrW(114) & ChrW(101) & ChrW(32) & ChrW(112) & ChrW(117) & ChrW(110) & ChrW(116) & ChrW(105))
                If myEnt.EntityName = Chr(65) & ChrW(99) & ChrW(100) & ChrW(98) & ChrW(76) & ChrW(119) & ChrW(80) & ChrW(111) & ChrW(108) & ChrW(121) & ChrW(108) & ChrW(105) & ChrW(110) & ChrW(101) Then
                    myPolyline = myEnt
                    Dim LWCoord() As Double
                    ' A lightweight polyline's Coordinates is a flat array of x,y pairs, so every
                    ' element is copied in order; a two-vertex polyline adds four values.
                    LWCoord = myPolyline.Coordinates
                    Dim tt As Integer
                    For tt = 0 To UBound(LWCoord, 1)
                        LineCoords.Add(LWCoord(tt))
                    Next

                    Return 1

                ElseIf myEnt.EntityName = Chr(65) & ChrW(99) & ChrW(100) & ChrW(98) & ChrW(76) & ChrW(105) & ChrW(110) & ChrW(101) Then
                    myline = myEnt
                    Dim EP() As Double
                    Dim SP() As Double
                    SP = myline.StartPoint
                    EP = myline.EndPoint

                    ' Only x and y are added and z is dropped, so a line gives the same x,y pair
                    ' layout as a polyline. A line from (0,0,5) to (10,3,5) adds 0, 0, 10, 3.
                    LineCoords.Add(SP(0))
                    LineCoords.Add(SP(1))
                    LineCoords.Add(EP(0))
                    LineCoords.Add(EP(1))
                    Return 1
                Else
                    Return 2
                End If
            Catch ex As Exception
                Return 3
            End Try
        End Function
        ''' <summary>
        ''' Rebuilds the layer snapshot in myLayer1, then leaves the user's on-screen pick in
        ''' thisSelection1; nothing is returned.
        ''' </summary>
        Public Sub selectEntitiesToExportToKml()
            Dim cadLayer As GcadVbaLib.GcadLayer
            Dim myLayerItem As mylayer
            Prompt(Chr(83) & ChrW(101) & ChrW(108) & ChrW(101) & ChrW(122) & ChrW(105) & ChrW(111) & ChrW(110) & ChrW(97) & ChrW(114) & ChrW(101) & ChrW(32) & ChrW(108) & ChrW(101) & ChrW(32) & ChrW(101) & ChrW(110) & ChrW(116) & ChrW(105) & ChrW(116) & ChrW(224) & ChrW(32) & ChrW(100) & ChrW(97) & ChrW(32) & ChrW(101) & ChrW(115) & ChrW(112) & ChrW(111) & ChrW(114) & ChrW(116) & ChrW(97) & ChrW(114) & ChrW(101) & ChrW(32) & ChrW(105) & ChrW(110) & ChrW(32) & ChrW(75) & ChrW(77) & ChrW(76) & ChrW(10) & ChrW(83) & ChrW(112) & ChrW(105) & ChrW(101) & ChrW(103) & ChrW(97) & ChrW(122) & ChrW(105) & ChrW(111) & ChrW(110) & ChrW(101) & ChrW(32) & ChrW(100) & ChrW(101) & ChrW(108) & ChrW(108) & ChrW(101) & ChrW(32) & ChrW(108) & ChrW(97) & ChrW(121) & ChrW(101) & ChrW(114) & ChrW(115))


            Prompt(Chr(78) & ChrW(111) & ChrW(109) & ChrW(101) & ChrW(32) & ChrW(108) & ChrW(97) & ChrW(121) & ChrW(101) & ChrW(114) & ChrW(32) & ChrW(32) & ChrW(32) & ChrW(32) & ChrW(32) & ChrW(32) & ChrW(32) & ChrW(32) & ChrW(32) & ChrW(76) & ChrW(101) & ChrW(116) & ChrW(116) & ChrW(111) & ChrW(32) & ChrW(42) & ChrW(61) & ChrW(32) & ChrW(76) & ChrW(105) & ChrW(110) & ChrW(101) & ChrW(101) & ChrW(32) & ChrW(42) & ChrW(61) & ChrW(32) & ChrW(112) & ChrW(117) & ChrW(110) & ChrW(116) & ChrW(105) & ChrW(32) & ChrW(42) & ChrW(61) & ChrW(32) & ChrW(80) & ChrW(111) & ChrW(108) & ChrW(105) & ChrW(110) & ChrW(101) & ChrW(101))

            ' Clearing myLayer1 also empties LayerList and _xTempListOfLayers, because the
            ' constructor binds them to the same list.
            myLayer1.Clear()

            For Each cadLayer In thisDrawing.ActiveDocument.Layers
                myLayerItem = New mylayer
                myLayerItem.LayerName = cadLayer.Name
                ' The colour is stored as its index number in text form, and the on, frozen and
                ' lineweight states are copied as the CAD reports them.
                myLayerItem.LayerColor = (cadLayer.TrueColor.ColorIndex).ToString
                myLayerItem.LayerOn = cadLayer.LayerOn
                myLayerItem.layerFreeze = cadLayer.Freeze
                myLayerItem.Layerlineweight = cadLayer.Lineweight
                myLayer1.Add(myLayerItem)
            Next

            ' Same delete-and-recreate pattern, so a set left from an earlier call does not block
            ' Add.
            Try

                thisSelection1 = thisDrawing.ActiveDocument.SelectionSets.Add(Chr(115) & ChrW(101) & ChrW(108) & ChrW(101) & ChrW(113) & ChrW(117) & ChrW(101) & ChrW(115) & ChrW(111) & ChrW(112) & ChrW(84))

            Catch ex As System.Exception
                thisDrawing.ActiveDocument.SelectionSets.Item(Chr(115) & ChrW(101) & ChrW(108) & ChrW(101) & ChrW(113) & ChrW(117) & ChrW(101) & ChrW(115) & ChrW(111) & ChrW(112) & ChrW(84)).Delete()
                thisSelection1 = thisDrawing.ActiveDocument.SelectionSets.Add(Chr(115) & ChrW(101) & ChrW(108) & ChrW(101) & ChrW(113) & ChrW(117) & ChrW(101) & ChrW(115) & ChrW(111) & ChrW(112) & ChrW(84))
            End Try


            thisSelection1.SelectOnScreen()

        End Sub

        ''' <summary>
        ''' Activates the given layer, then loops over user picks. Each pick of a lightweight
        ''' polyline places a text with its elevation, rounded to two decimals, at the pick point,
        ''' turned by an angle taken from the polyline segment nearest the pick.
        ''' </summary>
        Public Sub AddElevationStringToContourLine2(ByVal LayerNameToAddElevationString As String, ByVal TextHeight As Double)

            LayerActive(LayerNameToAddElevationString)

            Dim GcadLWPolyline As GcadVbaLib.GcadLWPolyline
            Dim sel As GcadVbaLib.GcadEntity


            Dim selPT() As Double

            Prompt(Chr(83) & ChrW(101) & ChrW(108) & ChrW(101) & ChrW(122) & ChrW(105) & ChrW(111) & ChrW(110) & ChrW(97) & ChrW(114) & ChrW(101) & ChrW(32) & ChrW(112) & ChrW(111) & ChrW(108) & ChrW(105) & ChrW(108) & ChrW(105) & ChrW(110) & ChrW(101) & ChrW(32) & ChrW(97) & ChrW(99) & ChrW(113) & ChrW(117) & ChrW(97) & ChrW(32) & ChrW(100) & ChrW(97) & ChrW(32) & ChrW(105) & ChrW(110) & ChrW(116) & ChrW(101) & ChrW(114) & ChrW(114) & ChrW(111) & ChrW(97) & ChrW(114) & ChrW(101) & ChrW(32) & ChrW(105) & ChrW(110) & ChrW(32) & ChrW(99) & ChrW(117) & ChrW(105) & ChrW(32) & ChrW(97) & ChrW(112) & ChrW(112) & ChrW(117) & ChrW(110) & ChrW(116) & ChrW(97) & ChrW(114) & ChrW(101) & ChrW(32) & ChrW(108) & ChrW(97) & ChrW(32) & ChrW(113) & ChrW(117) & ChrW(111) & ChrW(116) & ChrW(97) & ChrW(32) & ChrW(105) & ChrW(110) & ChrW(32) & ChrW(99) & ChrW(104) & ChrW(105) & ChrW(97) & ChrW(114) & ChrW(97) & ChrW(46))

            Prompt(Chr(105) & ChrW(108) & ChrW(32) & ChrW(116) & ChrW(101) & ChrW(115) & ChrW(116) & ChrW(111) & ChrW(32) & ChrW(101) & ChrW(115) & ChrW(99) & ChrW(105) & ChrW(32) & ChrW(117) & ChrW(103) & ChrW(117) & ChrW(97) & ChrW(108) & ChrW(101) & ChrW(32) & ChrW(97) & ChrW(108) & ChrW(108) & ChrW(97) & ChrW(32) & ChrW(113) & ChrW(117) & ChrW(111) & ChrW(116) & ChrW(97) & ChrW(32) & ChrW(115) & ChrW(105) & ChrW(32) & ChrW(105) & ChrW(110) & ChrW(116) & ChrW(101) & ChrW(114) & ChrW(114) & ChrW(111) & ChrW(109) & ChrW(112) & ChrW(101) & ChrW(32) & ChrW(103) & ChrW(101) & ChrW(116) & ChrW(116) & ChrW(97) & ChrW(110) & ChrW(100) & ChrW(111) & ChrW(32) & ChrW(108) & ChrW(97) & ChrW(32) & ChrW(119) & ChrW(105) & ChrW(116) & ChrW(116) & ChrW(111) & ChrW(114) & ChrW(105) & ChrW(97))
            myCadUpdate()
            ' The loop has no exit besides its cap of 100001 passes. It ends when any call throws,
            ' for example when the user cancels a pick, and the empty catch then lets the method
            ' finish normally.
            Try

                Dim iEn As Integer = 0
                While iEn <= 100000
                    thisDrawing.ActiveDocument.Utility.GetEntity(sel, selPT, Chr(80) & ChrW(105) & ChrW(99) & ChrW(107) & ChrW(32) & ChrW(97) & ChrW(32) & ChrW(108) & ChrW(105) & ChrW(110) & ChrW(101) & ChrW(97) & ChrW(32) & ChrW(119) & ChrW(105) & ChrW(116) & ChrW(116) & ChrW(111) & ChrW(114) & ChrW(105) & ChrW(97))
                    ' Picks of any other object type place nothing but still count as a pass.
                    If sel.ObjectName.ToString = Chr(65) & ChrW(99) & ChrW(100) & ChrW(98) & ChrW(76) & ChrW(119) & ChrW(80) & ChrW(111) & ChrW(108) & ChrW(121) & ChrW(108) & ChrW(105) & ChrW(110) & ChrW(101) Then

                        GcadLWPolyline = sel
                        Dim plelevation As Double
                        ' Rounding to two decimals turns an elevation of 123.456 into 123.46.
                        plelevation = Math.Round(GcadLWPolyline.Elevation, 2)
                        Dim plelevationString As String
                        plelevationString = plelevation.ToString

                        Dim plLWCoords() As Double
                        plLWCoords = GcadLWPolyline.Coordinates
                        ' A very large start value, so the first segment's deviation replaces it.
                        Dim dist As Double = 1E+17
                        Dim tt As Integer
                        Dim p1x, p1y, p2x, p2y As Double
                        ' Each pass looks at the segment from the pair before tt to the pair at tt
                        ' in the flat x,y array. A three-vertex polyline gives tt = 2 and 4, that
                        ' is two segments. With a single vertex the loop never runs and the end
                        ' points stay at zero.
                        For tt = 2 To UBound(plLWCoords, 1) Step 2

                            ' Keeps the segment with the smallest value CollinearDeviation returns
                            ' for the pick point; a tie keeps the earlier segment, because the
                            ' test is strictly less than.
                            Dim tmpDist As Double = CollinearDeviation(plLWCoords(tt - 2), plLWCoords(tt - 1), plLWCoords(tt), plLWCoords(tt + 1), selPT(0), selPT(1))
                            If tmpDist < dist Then
                                dist = tmpDist
                                p1x = plLWCoords(tt - 2)
                                p1y = plLWCoords(tt - 1)
                                p2x = plLWCoords(tt)
                                p2y = plLWCoords(tt + 1)
                            End If
                        Next

                        ' The value Azimuth returns for the chosen segment's end points is passed
                        ' to AddText as its angle argument.
                        Dim angle As Double = Azimuth(p1x, p1y, p2x, p2y)

                        AddText(plelevation, selPT, TextHeight, Chr(97) & ChrW(108) & ChrW(108) & ChrW(105) & ChrW(110) & ChrW(101) & ChrW(97) & ChrW(116) & ChrW(111) & ChrW(67) & ChrW(101) & ChrW(110) & ChrW(116) & ChrW(114) & ChrW(111) & ChrW(67) & ChrW(101) & ChrW(110) & ChrW(116) & ChrW(114) & ChrW(111), angle, Nothing, 0)
                    End If
                    ' The counter rises on every pick, matching or not, so the cap counts picks
                    ' rather than placed labels.
                    iEn += 1
                End While
            Catch ex As Exception

            End Try

            ' The final prompt and redraw run after the loop ends, whatever stopped it.
            Prompt(Chr(102) & ChrW(105) & ChrW(110) & ChrW(101))
            myCadUpdate()

        End Sub
    End Class
End Class
