' Drives a running AutoCAD instance through its COM automation objects: it attaches to the
' instance, imports DXF files, and exports the whole drawing or an on-screen selection to DXF. It
' also writes text, reads picked lines and polylines as coordinates, rescales named point blocks
' and collects layers for a KML export. The CAD calls all go through the AcadApplication that
' connect2Cad obtains, so that call has to succeed first. Several methods build a named selection
' set. Because adding a name that already exists fails, they either remove the old set first or
' pick a fresh name. Results come back as status strings, return codes, ByRef lists, or the shared
' entity lists that the constructor wires up.
Imports System.Runtime.InteropServices
Imports AutoCAD
Imports System.Threading.Thread

#Region "Imports Acad_x64_300"
Imports System.IO.MemoryStream
Imports gs2wg
Imports System.Security.Permissions


#End Region

Partial Public Class acad2021_x64_300
#Region " Code added to class acad2021_x64_300 "

    Public Sub New()
    End Sub

    Partial Public Class Class_CadCommands

#Region " Code added to class Class_CadCommands"

        ''' <summary>
        ''' The running AutoCAD application that every CAD call here goes through; only connect2Cad
        ''' assigns it, so it stays Nothing until that call succeeds.
        ''' </summary>
        Private acadApp As AcadApplication
        Private featureCode1 As Object
        Private featureCode2 As Object
        Private featureCode3 As String
        Private featureCode4 As String
        ''' <summary>
        ''' Holds the layers of the drawing; selectEntitiesToExportToKml clears and refills it, and
        ''' the constructor also exposes it as _xTempListOfLayers and layer_List.
        ''' </summary>
        Private layerList As List(Of mylayer)
        ''' <summary>
        ''' A second, separate layer list; the constructor exposes it as layer_List_clone and
        ''' _listOfSelectedLayers, so it does not change when layerList is rebuilt.
        ''' </summary>
        Private layerList2 As List(Of mylayer)
        Private lwPolylineList As List(Of mylwPoliline)
        Private pointList As List(Of myPoint)
        Private polyline3dList As List(Of my3dPolyline)
        Private lineList As List(Of myLine)
        Private textList As List(Of myText)
        Private mtextList As List(Of myMText)
        Private circleList As List(Of myCircle)
        Private face3dList As List(Of my3dFace)
        ''' <summary>
        ''' The selection set from the latest exportDwgToDxf or selectEntitiesToExportToKml call;
        ''' each of them overwrites it.
        ''' </summary>
        Private exportSset As AcadSelectionSet

        ''' <summary>
        ''' The all_*, _listOfSelected* and mSelected* names assigned below receive references to
        ''' the same list objects, not copies. Adding to or clearing lineList, for example, shows up
        ''' through all three of its names at once.
        ''' </summary>
        Sub New()
            MyBase.New()
            featureCode1 = 0
            featureCode2 = 18
            featureCode3 = 36
            featureCode4 = 54
            layerList = New List(Of mylayer)
            layerList2 = New List(Of mylayer)
            lwPolylineList = New List(Of mylwPoliline)
            pointList = New List(Of myPoint)
            polyline3dList = New List(Of my3dPolyline)
            lineList = New List(Of myLine)
            textList = New List(Of myText)
            mtextList = New List(Of myMText)
            circleList = New List(Of myCircle)
            face3dList = New List(Of my3dFace)
            ' One set of lists for the whole KML pipeline: the layers the selections read and the entities
            ' IndexAllEntities collects are what ListOfSelected*, XTempListOfLayers and checkEgsa give back.
            _xTempListOfLayers = layerList : layer_List = layerList : layer_List_clone = layerList2 : _listOfSelectedLayers = layerList2
            all_mylwPoliline_List = lwPolylineList : _listOfSelectedLwPolylines = lwPolylineList : mSelectedLwPolylines = lwPolylineList
            all_myPoint_List = pointList : _listOfSelectedPoints = pointList : mSelectedPoints = pointList
            all_3dPolyline_List = polyline3dList : _listOfSelected3dPolylines = polyline3dList : mSelected3dPolylines = polyline3dList
            all_Line_List = lineList : _listOfSelectedLines = lineList : mSelectedLines = lineList
            all_Text_List = textList : _listOfSelectedTexts = textList : mSelectedTexts = textList
            all_MText_List = mtextList : _listOfSelectedMTexts = mtextList : mSelectedMTexts = mtextList
            all_Circle_List = circleList : _listOfSelectedCircles = circleList : mSelectedCircles = circleList
            all_3dface_List = face3dList : _listOfSelected3dFaces = face3dList : mSelected3dFaces = face3dList
        End Sub

        Public Function connect2Cad() As Boolean
            Try
                ' GetObject with an empty first argument attaches to an AutoCAD instance that is
                ' already running, and it throws if none is running; that case is reported as
                ' False.
                acadApp = GetObject(, "AutoCAD.Application")
                acadApp.Visible = True
                acadApp.Application.Visible = True
            Catch ex As Exception
                Return False
            End Try
            ' A failure to bring the window to the front is ignored, so True means only that the
            ' CAD instance was found.
            Try
                myAppActivate()
            Catch ex2 As Exception
            End Try
            Return True
        End Function

        Public Sub LoadDxfTodWG_File(ByVal Docfilepath As String)
            ' The DXF is placed at the origin at scale 1, so its coordinates enter the drawing
            ' unchanged.
            Dim StartPt() As Double = New Double(2) {0, 0, 0}
            Dim ScaleSize As Double = 1
            acadApp.ActiveDocument.Import(Docfilepath, StartPt, ScaleSize)
        End Sub

        Public Sub exportDwgToDxf(ByVal filepath As String)
            Dim dwgName As String = acadApp.ActiveDocument.Name
            Dim dxfName As String
            Dim dwgNameLength As Integer

            ' Adding a set whose name already exists throws. The set made here is never deleted,
            ' so from the second call on, the catch branch removes the old one and adds it again,
            ' with half-second pauses around the delete.
            Try
                exportSset = acadApp.ActiveDocument.SelectionSets.Add("cadExportSset")
            Catch ex As Exception
                System.Threading.Thread.Sleep(500)
                acadApp.ActiveDocument.SelectionSets.Item("cadExportSset").Delete()
                System.Threading.Thread.Sleep(500)
                exportSset = acadApp.ActiveDocument.SelectionSets.Add("cadExportSset")
            End Try

            exportSset.Select(AcSelect.acSelectionSetAll)

            ' Drops the last four characters, the ".dwg" extension, because Export receives the
            ' extension separately as "dxf". For example, "C:\work\plan.dwg" becomes
            ' "C:\work\plan". A path shorter than four characters makes Substring throw.
            dwgNameLength = filepath.Length
            dwgNameLength -= 4
            dxfName = filepath.Substring(0, dwgNameLength)
            acadApp.ActiveDocument.Export(dxfName, "dxf", exportSset)
        End Sub

        Public Sub exportSelectionDwgToDxf(ByVal filePath As String, ByVal timeToWaitCad As Integer)
            Dim PossChars As String = "abcdefghijklmnopqrstuvwxyz1234567890"
            Dim SsetPrefix As String
            Dim dxfName As String
            Dim dwgNameLength As Integer

            Dim simb As AcadSelectionSet
            Dim todayString As String
            Dim myNum1 As System.Random
            Dim myrandom1, myrandom2, myrandom3, myrandom4, myrandom5, myrandom6 As Integer
            Dim myChar1, myChar2, myChar3, myChar4, myChar5, myChar6 As String
            Dim today As Date = Date.Now
            todayString = today.ToString("yyyyMMddHHmmss")
            myNum1 = New System.Random
            ' Next(0, 35) returns 0 to 34, because its upper bound is exclusive; the value indexes
            ' one character of PossChars.
            myrandom1 = myNum1.Next(0, 35)
            myChar1 = PossChars.Substring(myrandom1, 1)
            Randomize()
            myrandom2 = myNum1.Next(0, 35)
            myChar2 = PossChars.Substring(myrandom2, 1)
            Randomize()
            myrandom3 = myNum1.Next(0, 35)
            myChar3 = PossChars.Substring(myrandom3, 1)
            Randomize()
            myrandom4 = myNum1.Next(0, 35)
            myChar4 = PossChars.Substring(myrandom4, 1)
            Randomize()
            myrandom5 = myNum1.Next(0, 35)
            myChar5 = PossChars.Substring(myrandom5, 1)
            myrandom6 = myNum1.Next(0, 35)
            myChar6 = PossChars.Substring(myrandom6, 1)
            ' Timestamp plus six random characters gives each call its own set name, so Add does
            ' not clash with sets from earlier calls; the set is deleted after the export.
            SsetPrefix = todayString & myChar1 & myChar2 & myChar3 & myChar4 & myChar5 & myChar6


            ' The name is 14 timestamp digits followed by six characters, 20 characters in all.
            simb = acadApp.ActiveDocument.SelectionSets.Add(SsetPrefix)
            ' Waits the caller's number of milliseconds before handing control to the user for
            ' picking on screen.
            System.Threading.Thread.Sleep(timeToWaitCad)
            simb.SelectOnScreen()


            dwgNameLength = filePath.Length
            dwgNameLength -= 4
            dxfName = filePath.Substring(0, dwgNameLength)
            ' Shows the count of picked objects in a box that blocks until it is dismissed, so the
            ' export starts only after the user closes it.
            MsgBox(simb.Count)
            acadApp.ActiveDocument.Export(dxfName, "dxf", simb)
            ' Deleting the set after the export keeps the document's selection set collection from
            ' growing with every call.
            simb.Delete()

        End Sub

        ''' <summary>
        ''' When no document is open or the CAD is not connected, the exception is swallowed and the
        ''' caller's string keeps whatever value it had.
        ''' </summary>
        Public Sub GetActiveDrawingName(ByRef ActiveDrawingName As String)
            Try
                ActiveDrawingName = acadApp.ActiveDocument.Name
            Catch ex As Exception
            End Try
        End Sub

        Public Sub AddText2(ByVal TextString As String, ByVal inpoint() As Double,
                            ByVal textHeight As Double, Optional ByVal alignment As String = "default",
                            Optional ByVal rotation As Double = 0,
                            Optional ByVal RotateBasePoint() As Double = Nothing,
                            Optional ByVal RotateAngle As Double = 0
                            )

            ' The text is created left-aligned at inpoint. Each non-default case below then sets
            ' TextAlignmentPoint to the same point, so the chosen alignment is anchored at
            ' inpoint. A string that matches no case keeps the left alignment.
            Dim newText As AcadText = acadApp.ActiveDocument.ModelSpace.AddText(TextString, inpoint, textHeight)
            Select Case alignment
                Case "default"

                Case "center"
                    newText.Alignment = AcAlignment.acAlignmentCenter
                    newText.TextAlignmentPoint = inpoint
                ' "middle" and "middle center" both give middle-center alignment.
                Case "middle"
                    newText.Alignment = AcAlignment.acAlignmentMiddleCenter
                    newText.TextAlignmentPoint = inpoint
                Case "fit"
                    newText.Alignment = AcAlignment.acAlignmentFit
                    newText.TextAlignmentPoint = inpoint
                Case "align"
                    newText.Alignment = AcAlignment.acAlignmentAligned
                    newText.TextAlignmentPoint = inpoint
                Case "middle right"
                    newText.Alignment = AcAlignment.acAlignmentMiddleRight
                    newText.TextAlignmentPoint = inpoint
                Case "middle center"
                    newText.Alignment = AcAlignment.acAlignmentMiddleCenter
                    newText.TextAlignmentPoint = inpoint
                Case "middle left"
                    newText.Alignment = AcAlignment.acAlignmentMiddleLeft
                    newText.TextAlignmentPoint = inpoint
                ' These three cases set the horizontal and vertical alignment separately, rather
                ' than through the single Alignment value.
                Case "right middle"
                    newText.HorizontalAlignment = AcHorizontalAlignment.acHorizontalAlignmentRight
                    newText.VerticalAlignment = AcVerticalAlignment.acVerticalAlignmentMiddle
                    newText.TextAlignmentPoint = inpoint
                Case "center top"
                    newText.HorizontalAlignment = AcHorizontalAlignment.acHorizontalAlignmentCenter
                    newText.VerticalAlignment = AcVerticalAlignment.acVerticalAlignmentTop
                    newText.TextAlignmentPoint = inpoint
                Case "center middle"
                    newText.HorizontalAlignment = AcHorizontalAlignment.acHorizontalAlignmentCenter
                    newText.VerticalAlignment = AcVerticalAlignment.acVerticalAlignmentMiddle
                    newText.TextAlignmentPoint = inpoint
            End Select

            ' Rotation sets the absolute angle of the text, in radians. A zero value leaves the
            ' angle that AddText gave the text.
            If rotation <> 0 Then
                newText.Rotation = rotation
            End If

            ' Rotate then turns the text by a further RotateAngle radians about RotateBasePoint.
            ' That point defaults to Nothing, so a caller passing a nonzero angle must also pass
            ' the point.
            If RotateAngle <> 0 Then
                newText.Rotate(RotateBasePoint, RotateAngle)
            End If
            myCadUpdate()
        End Sub

        ''' <summary>
        ''' Returns a two-item ArrayList: a status string ending in "Nothing", "Invalid" or
        ''' "Success", then a List(Of String) with one entry per selected line.
        ''' </summary>
        Public Function SelectBreakLinesForDtm2() As ArrayList
            Dim retList As New ArrayList()
            Dim entityStringList As New List(Of String)
            Dim e As AcadEntity
            Dim eset As AcadSelectionSet
            Dim msg As String

            ' Removes a leftover "exportDtmSset" from an earlier call, because the set is not
            ' deleted when this method returns.
            For Each eset In acadApp.ActiveDocument.SelectionSets
                If eset.Name = "exportDtmSset" Then
                    acadApp.ActiveDocument.SelectionSets.Item("exportDtmSset").Delete()
                    Exit For
                End If
            Next
            eset = acadApp.ActiveDocument.SelectionSets.Add("exportDtmSset")

            Prompt("Select Breakline(s) [ENTER Does Nothing]:" + vbCrLf)
            eset.SelectOnScreen()
            System.Threading.Thread.Sleep(200)

            If eset.Count = 0 Then
                eset.Clear()
                msg = "SelectBreakLinesForDtm2: Nothing"
                retList.Add(msg)
                retList.Add(entityStringList)
                Return retList
            End If

            For k = 0 To eset.Count - 1
                e = eset(k)
                ' A single entity that is not a line ends the whole selection with "Invalid". The
                ' list returned then holds only the lines read before that entity.
                If e.EntityName <> "AcDbLine" Then
                    Prompt("SelectBreakLinesForDtm2: Selection Set contains an invalid entity." + vbCrLf + "DTM export cancelled.")
                    myCadUpdate()
                    msg = "SelectBreakLinesForDtm2: Invalid"
                    retList.Add(msg)
                    retList.Add(entityStringList)
                    Return retList
                End If
                Dim line As AcadLine = eset(k)
                Dim startCoords() As Double = line.StartPoint
                Dim endCoords() As Double = line.EndPoint
                ' Writes start and end as six comma-separated numbers, for example "0,0,0,10,5,2"
                ' for a line from (0,0,0) to (10,5,2). CStr formats each number with the current
                ' culture's decimal separator.
                Dim myString As String = CStr(startCoords(0)) + "," +
                    CStr(startCoords(1)) + "," +
                    CStr(startCoords(2)) + "," +
                    CStr(endCoords(0)) + "," +
                    CStr(endCoords(1)) + "," +
                    CStr(endCoords(2))
                entityStringList.Add(myString)
            Next
            msg = "SelectBreakLinesForDtm2: Success"
            retList.Add(msg)
            retList.Add(entityStringList)
            Return retList


        End Function

        Public Sub PurgeDrawing()
            ' PurgeAll removes named objects that nothing in the drawing references, such as
            ' unused layers, blocks and styles.
            acadApp.ActiveDocument.PurgeAll()
        End Sub

        ''' <summary>A system variable of the drawing, as the CAD holds it.</summary>
        Public Function _GetSystemVariable(name As String) As Object
            Return acadApp.ActiveDocument.GetVariable(name)
        End Function

        Public Sub _SetSystemVariable(name As String, value As Object)
            acadApp.ActiveDocument.SetVariable(name, value)
        End Sub

        Public Sub ZoomExtents()
            acadApp.ZoomExtents()
        End Sub

        ''' <summary>Centres the view on what the drawing holds (the CAD's zoom to the drawing's extents).</summary>
        Public Sub command_zoom_center()
            acadApp.ZoomExtents()
        End Sub

        ''' <summary>LoadDxfTodWG_File imports through the CAD and writes no LISP file, so there is none to delete.</summary>
        Public Sub DeleteLorlefenLispFile5()
        End Sub

        Public Function changeLorlefenPointsTextHeight2(ByVal changePointsTextHeightWait As Boolean, ByVal timeWaitOrderExecute As Integer) As String
            Const SsetName As String = "setChangeLorlefenPoints"
            Dim pointsSset As AcadSelectionSet
            Dim block As AcadBlockReference
            Dim attrReference As AcadAttributeReference
            Dim myObject As Object
            Dim myHeight As Double
            Dim currentHeight As Double

            ' Removes a set with this name left from an earlier call, so that Add below does not
            ' throw on a duplicate name.
            For Each SsetObj As AcadSelectionSet In acadApp.ActiveDocument.SelectionSets
                If SsetObj.Name = SsetName Then
                    acadApp.ActiveDocument.SelectionSets.Item(SsetName).Delete()
                    Exit For
                End If
            Next
            pointsSset = acadApp.ActiveDocument.SelectionSets.Add(SsetName)

            ' DXF group code 2 on a block reference is the block name, so the filter selects every
            ' insert of the "AllariaPoint" block in the drawing.
            Dim DxfGroupCodes(0) As Short
            DxfGroupCodes(0) = 2
            Dim DxfGroupDataValues(0) As Object
            DxfGroupDataValues(0) = "AllariaPoint"
            pointsSset.Select(AcSelect.acSelectionSetAll, , , DxfGroupCodes, DxfGroupDataValues)
            System.Threading.Thread.Sleep(timeWaitOrderExecute)

            If pointsSset.Count = 0 Then
                Return "changeLorlefenPointsTextHeight2: Nothing"
            ElseIf pointsSset.Count > 0 Then
                Try
                    ' An answer of 0 cancels. Any exception thrown while asking for the height is
                    ' reported as its own status.
                    myHeight = GetReal("Current Height Of LorlefenPoints Set To 0 To Cancel")
                    If myHeight = 0 Then
                        Return "changeLorlefenPointsTextHeight2: Cancelled"
                    End If
                Catch ex As Exception
                    Return "changeLorlefenPointsTextHeight2: Error In GetReal()"
                End Try
                For k = 0 To pointsSset.Count - 1
                    ' Each selected insert is taken to have at least one attribute, and the first
                    ' one supplies the current text height.
                    block = pointsSset(k)
                    myObject = block.GetAttributes
                    attrReference = myObject(0)
                    currentHeight = attrReference.Height
                    If changePointsTextHeightWait Then
                        System.Threading.Thread.Sleep(timeWaitOrderExecute)
                    End If
                    ' Scales the whole insert about its insertion point by the ratio of the wanted
                    ' height to the current height. For example, an attribute 2.5 high with 5
                    ' wanted gives a factor of 2, which doubles the block and its attribute.
                    block.ScaleEntity(block.InsertionPoint, myHeight / currentHeight)
                Next
            End If
            myCadUpdate()
            Return "changeLorlefenPointsTextHeight2: Success"
        End Function

        ''' <summary>
        ''' Appends to the caller's list without clearing it, so the coordinates follow whatever the
        ''' list already holds.
        ''' </summary>
        Public Function GetLineCoordinates3(ByRef LineCoords As List(Of Double)) As Integer

            '-------------RETURN CODES-------------'
            '1- Successfully Added Line Coordinates.'
            '2- Incorrect Selection.'
            '3- Major Error.'
            '-------------------------------------'

            Try
                Dim ent As AcadEntity
                Dim myPickedCoords As Object = New Object
                ' GetEntity waits for the user to pick one object. If the user cancels, it throws
                ' and the method returns 3.
                acadApp.ActiveDocument.Utility.GetEntity(ent, myPickedCoords, "Select a Polyline")

                If ent.EntityName = "AcDbPolyline" Then

                    Dim pickPoly As AcadLWPolyline = ent
                    ' A lightweight polyline gives flat x,y pairs, so three vertices add six
                    ' values.
                    Dim pickedPath() As Double = pickPoly.Coordinates

                    For i = 0 To UBound(pickedPath)
                        LineCoords.Add(pickedPath(i))
                    Next

                    Return 1
                ElseIf ent.EntityName = "AcDbLine" Then

                    Dim pickLine As AcadLine = ent
                    Dim p1() As Double
                    Dim p2() As Double
                    p1 = pickLine.StartPoint
                    p2 = pickLine.EndPoint
                    ' Only x and y of the two endpoints are added, which gives a line the same
                    ' pair layout as a two-vertex polyline.
                    LineCoords.Add(p1(0))
                    LineCoords.Add(p1(1))
                    LineCoords.Add(p2(0))
                    LineCoords.Add(p2(1))
                    Return 1
                Else
                    ' Any other kind of entity, including 3D or heavy polylines, counts as an
                    ' incorrect selection.
                    Return 2
                End If
            Catch ex As Exception
                Return 3
            End Try

        End Function

        Public Sub selectEntitiesToExportToKml()
            Prompt("Creating Layer List for Export." + vbCrLf)
            Prompt("Select Objects for List Export. Press Enter if no object needed." + vbCrLf)
            ' Clearing layerList also empties _xTempListOfLayers and layer_List, since the
            ' constructor made them the same list; the loop then rebuilds it from every layer in
            ' the drawing.
            layerList.Clear()

            Dim layer As AcadLayer
            Dim newLayer As mylayer

            For Each layer In acadApp.ActiveDocument.Layers
                newLayer = New mylayer
                newLayer.LayerName = layer.Name
                ' Stores the layer's color index as a string, not its true-color RGB value.
                newLayer.LayerColor = layer.TrueColor.ColorIndex.ToString
                newLayer.LayerOn = layer.LayerOn
                newLayer.layerFreeze = layer.Freeze
                newLayer.Layerlineweight = CStr(layer.Lineweight)
                layerList.Add(newLayer)
            Next

            Try
                ' Uses the same delete-and-add retry as exportDwgToDxf, because this set also
                ' stays in the document after the method returns.
                exportSset = acadApp.ActiveDocument.SelectionSets.Add("myExportKmlLayer")
            Catch ex As Exception
                acadApp.ActiveDocument.SelectionSets.Item("myExportKmlLayer").Delete()
                exportSset = acadApp.ActiveDocument.SelectionSets.Add("myExportKmlLayer")

            End Try

            ' The picked objects stay in exportSset after the method returns, where later code can
            ' read them.
            exportSset.SelectOnScreen()

        End Sub

#End Region

    End Class

#End Region

End Class
