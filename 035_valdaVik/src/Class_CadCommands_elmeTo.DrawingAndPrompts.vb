' Wraps the IntelliCAD automation object held in _cadApplication so the rest of the program can
' draw, select and ask the user for input through plain Double arrays, strings and lists. Drawing
' methods turn flat coordinate arrays into IntelliCAD points, add lightweight polylines, 3D
' polylines, 3D faces, lines or images to model space, and call Update on each new entity.
' Selection methods either pick one entity with GetEntity or fill a named selection set on screen.
' They then read polyline or line vertices back out as rounded "x , y" strings, numeric arrays or
' comma-coded break lines. ReverseLines deletes each selected polyline or line and redraws it with
' its vertex order reversed and its display properties copied over. Prompt writes to the command
' line and then regenerates the active viewport, so messages and geometry changes show at once.
Imports GeometryHelpers.GeometryUtils
Imports IntelliCAD

Partial Public Class ixneNex
    Partial Public Class Class_CadCommands_elmeTo

        ''' <summary>
        ''' The flat coordinate array is converted with ConvertArrayToPoints before the polyline is
        ''' added. Closed and Elevation are set before the single Update so the redraw already shows
        ''' both. With zoomToLine the view is fitted to the new polyline.
        ''' </summary>
        Public Sub AddLightWeightPolyline(ByVal PinakasSyntetagmenon() As Double, Optional ByVal closed As Boolean = False, Optional ByVal elevation As Double = 0.0, Optional ByVal zoomToLine As Boolean = False)
            Dim aLwPline As LWPolyline
            Dim aPoints As New IntelliCAD.Points
            aPoints = _cadApplication.Library.ConvertArrayToPoints(PinakasSyntetagmenon, False)
            aLwPline = _cadApplication.ActiveDocument.ModelSpace.AddLightWeightPolyline(aPoints)
            aLwPline.Closed = closed
            aLwPline.Elevation = elevation
            aLwPline.Update()

            If zoomToLine Then
                Dim minP As New IntelliCAD.Point
                Dim maxP As New IntelliCAD.Point
                ' GetBoundingBox fills minP and maxP in place, and those two corners go straight
                ' to ZoomWindow, so the view frames the whole polyline.
                aLwPline.GetBoundingBox(minP, maxP)
                _cadApplication.ZoomWindow(minP, maxP)
            End If
        End Sub


        ''' <summary>
        ''' Builds a 3D polyline at one constant height from flat x,y pairs; for example {0,0,10,5}
        ''' with Elevation 120 gives the points (0,0,120) and (10,5,120).
        ''' </summary>
        Public Sub AddContourLine(ByVal PinakasSyntetagmenon() As Double, ByVal Elevation As Double)
            Dim diri As Integer
            Dim aPoints As New IntelliCAD.Points
            Dim i As Integer = 0
            ' The array must hold an even number of values; with an odd count the last step reads
            ' diri+1 past UBound and throws. The counter i runs 0, 1, 2 in step with the pairs and
            ' is passed as the last argument of Add.
            For diri = 0 To UBound(PinakasSyntetagmenon) Step 2
                aPoints.Add(PinakasSyntetagmenon(diri), PinakasSyntetagmenon(diri + 1), Elevation, i)
                i = i + 1
            Next
            _cadApplication.ActiveDocument.ModelSpace.Add3DPoly(aPoints).Update()
        End Sub


        ''' <summary>
        ''' Each argument must have at least three elements (x, y, z). The locals are filled
        ''' crosswise (p2 into aPoint3, p4 into aPoint2), but the call passes aPoint1, aPoint3,
        ''' aPoint4, aPoint2, so the face receives p1, p2, p3, p4 in argument order.
        ''' </summary>
        Public Sub Add3DFace(ByVal p1() As Double, ByVal p2() As Double, ByVal p3() As Double, ByVal p4() As Double)
            Dim aPoint1 As New IntelliCAD.Point
            Dim aPoint2 As New IntelliCAD.Point
            Dim aPoint3 As New IntelliCAD.Point
            Dim aPoint4 As New IntelliCAD.Point
            aPoint1.x = p1(0)
            aPoint1.y = p1(1)
            aPoint1.z = p1(2)
            aPoint3.x = p2(0)
            aPoint3.y = p2(1)
            aPoint3.z = p2(2)
            aPoint4.x = p3(0)
            aPoint4.y = p3(1)
            aPoint4.z = p3(2)
            aPoint2.x = p4(0)
            aPoint2.y = p4(1)
            aPoint2.z = p4(2)
            _cadApplication.ActiveDocument.ModelSpace.Add3DFace(aPoint1, aPoint3, aPoint4, aPoint2).Update()
        End Sub

        ''' <summary>
        ''' Both arrays need three elements; they are copied into IntelliCAD points because
        ''' ZoomWindow takes Point objects, the same call AddLightWeightPolyline uses for its zoom.
        ''' </summary>
        Public Sub zoomWindow(ByVal p1() As Double, ByVal p2() As Double)
            Dim aPoint1 As New IntelliCAD.Point
            Dim aPoint2 As New IntelliCAD.Point
            aPoint1.x = p1(0)
            aPoint1.y = p1(1)
            aPoint1.z = p1(2)
            aPoint2.x = p2(0)
            aPoint2.y = p2(1)
            aPoint2.z = p2(2)
            _cadApplication.ZoomWindow(aPoint1, aPoint2)
        End Sub

        ''' <summary>
        ''' AppActivate brings the window with the given title to the front and raises an error when
        ''' no window matches.
        ''' </summary>
        Public Sub myAppActivate()
            AppActivate("AutoCAD_APPLICATION")
        End Sub

        ''' <summary>
        ''' Regenerates only the active viewport; regen does the same, and Prompt calls this after
        ''' every message.
        ''' </summary>
        Public Sub Update()
            _cadApplication.ActiveDocument.Regen(IntelliCAD.WhichViewport.vicActiveViewport)
        End Sub

        ''' <summary>
        ''' Asks the user to pick one entity and returns its vertices as "x , y" strings rounded to
        ''' three decimals, so 10.12345 and 4.5 give "10.123 , 4.5". LineLength is ByRef and is
        ''' written only for a polyline or a line. For any other entity the list comes back empty
        ''' and LineLength keeps the value the caller passed.
        ''' </summary>
        Public Function GetLineCoordinates(Optional ByRef LineLength As Double = 0.0) As List(Of String)
            Dim pointsList As New List(Of String)     'ftiaxnw mia lista
            Dim alwpline As LWPolyline                'edw apothikevw to LWPolyline
            Dim aline As Line                         'edw apothikevw to gramiki, an elw tipou line
            Dim anoblePoint1 As New IntelliCAD.Point  'simeio epilogis pou xriazetai to get entity
            Dim anentity As Entity
            ' GetEntity fills anentity and the pick point by reference; the kind of entity is then
            ' told apart only by its EntityName string.
            _cadApplication.ActiveDocument.Utility.GetEntity(anentity, anoblePoint1, "Select Line:")
            Prompt("GetLineCoordinates")
            If anentity.EntityName = "AcDbPolyline" Then      'an einai LWPolyine
                alwpline = anentity                           'alwpline periexei to antikeimeno
                ' The coordinate array is read two values at a time, so each list entry is one
                ' vertex; a closed polyline's first vertex is not repeated here, unlike in
                ' GetLineCoordinates2.
                Dim coordinates() As Double = _cadApplication.Library.ConvertPointsToArray(alwpline.Coordinates, False)
                Dim i, k As Integer
                k = UBound(coordinates)
                For i = 0 To k Step 2
                    ' Joining numbers with & formats them in the current culture, so the decimal
                    ' separator follows the system settings.
                    Dim coordinatesString As String = Math.Round(coordinates(i), 3) & " , " & Math.Round(coordinates(i + 1), 3)
                    pointsList.Add(coordinatesString)
                Next
                LineLength = alwpline.Length
            ElseIf anentity.EntityName = "AcDbLine" Then
                ' A line always yields exactly two entries, start then end, with z dropped.
                aline = anentity
                Dim aPoint1 As IntelliCAD.Point = aline.StartPoint
                Dim aPoint2 As IntelliCAD.Point = aline.EndPoint
                pointsList.Add(Math.Round(aPoint1.x, 3) & " , " & Math.Round(aPoint1.y, 3))
                pointsList.Add(Math.Round(aPoint2.x, 3) & " , " & Math.Round(aPoint2.y, 3))
                LineLength = aline.Length
            Else
                ' Any other entity type gets a command-line message and the empty list.
                _cadApplication.ActiveDocument.Utility.Prompt("Select only Lines, please")
                GetLineCoordinates = pointsList
                Exit Function
            End If
            GetLineCoordinates = pointsList
        End Function


        ''' <summary>
        ''' Uses the same selection and formatting as GetLineCoordinates but reports no length. For
        ''' a closed polyline the first vertex is appended again at the end, so a closed triangle
        ''' yields four entries with the last equal to the first.
        ''' </summary>
        Public Function GetLineCoordinates2() As List(Of String)
            'shmeiws: etsi pou einai ftiagmenh h sinarthsh mou epistrefei panta gr8 list
            Dim pointsList As New List(Of String)     'ftiaxnw mia lista
            Dim alwpline As LWPolyline                'edw apothikevw to LWPolyline
            Dim aline As Line                         'edw apothikevw to gramiki, an elw tipou line
            Dim anoblePoint1 As New IntelliCAD.Point  'simeio epilogis pou xriazetai to get entity
            Dim anentity As Entity
            _cadApplication.ActiveDocument.Utility.GetEntity(anentity, anoblePoint1, "Select Line:")
            Prompt("GetLineCoordinates")
            If anentity.EntityName = "AcDbPolyline" Then      'an einai LWPolyine
                alwpline = anentity                           'alwpline periexei to antikeimeno
                Dim coordinates() As Double = _cadApplication.Library.ConvertPointsToArray(alwpline.Coordinates, False)
                Dim i, k As Integer
                k = UBound(coordinates)
                For i = 0 To k Step 2
                    Dim coordinatesString As String = Math.Round(coordinates(i), 3) & " , " & Math.Round(coordinates(i + 1), 3)
                    pointsList.Add(coordinatesString)
                Next
                If alwpline.Closed = True Then
                    pointsList.Add(Math.Round(coordinates(0), 3) & " , " & Math.Round(coordinates(1), 3))
                End If
            ElseIf anentity.EntityName = "AcDbLine" Then
                aline = anentity
                Dim aPoint1 As IntelliCAD.Point = aline.StartPoint
                Dim aPoint2 As IntelliCAD.Point = aline.EndPoint
                pointsList.Add(Math.Round(aPoint1.x, 3) & " , " & Math.Round(aPoint1.y, 3))
                pointsList.Add(Math.Round(aPoint2.x, 3) & " , " & Math.Round(aPoint2.y, 3))
            Else
                _cadApplication.ActiveDocument.Utility.Prompt("Select only Lines, please")
                GetLineCoordinates2 = pointsList
                Exit Function
            End If
            GetLineCoordinates2 = pointsList
        End Function

        Public Function GetAngle(ByVal myPromt As String) As Double
            ' Passing Nothing as the base point leaves GetAngle without a fixed first point; the
            ' Utility object is cast to IIcadUtility to make this call.
            Return CType(_cadApplication.ActiveDocument.Utility, IIcadUtility).GetAngle(Nothing, myPromt)
        End Function

        Public Function GetAngle2(ByVal myPromt As String, ByVal strpoint2() As Double) As Double
            ' strpoint2 is converted to a Point and passed as the base point, in place of the
            ' Nothing that GetAngle uses.
            Dim aPoint2 As IntelliCAD.Point = _cadApplication.Library.ConvertArrayToPoint(strpoint2, False)
            Return CType(_cadApplication.ActiveDocument.Utility, IIcadUtility).GetAngle(aPoint2, myPromt)
        End Function

        ''' <summary>
        ''' Lets the user select objects on screen and redraws every selected lightweight polyline
        ''' and line with its direction reversed; other entity types are left as they are. Each
        ''' original is deleted and a new entity is added, so the result is a new object carrying
        ''' only the properties copied below.
        ''' </summary>
        Public Sub ReverseLines()
            Dim aSelectionSet As SelectionSet
            Dim mySelectionSet As SelectionSet
            ' A selection set named "elmeTo_selection" left from an earlier run is deleted first,
            ' so Add can create a fresh, empty set under that name.
            For Each aSelectionSet In _cadApplication.ActiveDocument.SelectionSets
                If aSelectionSet.Name = "elmeTo_selection" Then
                    _cadApplication.ActiveDocument.SelectionSets.Item("elmeTo_selection").Delete()
                    Exit For
                End If
            Next
            mySelectionSet = _cadApplication.ActiveDocument.SelectionSets.Add("elmeTo_selection")
            ' Highlighting is switched on only while the user picks and is turned off before the
            ' entities are processed.
            mySelectionSet.Highlight(True)
            mySelectionSet.SelectOnScreen()
            mySelectionSet.Highlight(False)
            Dim j As Integer
            For j = 0 To mySelectionSet.Count - 1
                If mySelectionSet.Item(j).EntityName = "AcDbPolyline" Then
                    Dim inputPolyline As LWPolyline
                    inputPolyline = mySelectionSet.Item(j)
                    Dim coordinates() As Double = _cadApplication.Library.ConvertPointsToArray(inputPolyline.Coordinates)
                    Dim LineColor As color = inputPolyline.color
                    Dim Layer As String = inputPolyline.Layer
                    Dim Linetype1 As String = inputPolyline.Linetype
                    Dim LinetypeScale As Double = inputPolyline.LinetypeScale
                    Dim Lineweight As IcLineWeight = inputPolyline.Lineweight
                    Dim Thickness As Double = inputPolyline.Thickness
                    Dim Closed As Boolean = inputPolyline.Closed
                    Dim Elevation As Double = inputPolyline.Elevation
                    ' vertexCount is half the coordinate count because the loops below treat the
                    ' array as x,y pairs; every bulge is read before the original polyline is
                    ' deleted.
                    Dim vertexCount As Integer = coordinates.Length \ 2
                    Dim Bulges(vertexCount - 1) As Double
                    For b As Integer = 0 To vertexCount - 1
                        Bulges(b) = inputPolyline.GetBulge(b)
                    Next
                    ' Properties are read before Delete so the rebuilt polyline can take them
                    ' over; only these carry over to the new entity.
                    inputPolyline.Delete()
                    Dim tmpPoint As LabelRecord = New LabelRecord
                    Dim tmpPointsList As ArrayList = New ArrayList
                    Dim i As Integer
                    ' Pairs are collected into a list, reversed, and written back into tmp, which
                    ' has the same length as coordinates, so old vertex k becomes new vertex
                    ' vertexCount-1-k.
                    For i = 0 To coordinates.Length - 1 Step 2
                        tmpPoint.X = coordinates(i)
                        tmpPoint.Y = coordinates(i + 1)
                        tmpPointsList.Add(tmpPoint)
                    Next
                    tmpPointsList.Reverse()
                    Dim tmp(coordinates.Length - 1) As Double
                    For i = 0 To tmpPointsList.Count - 1
                        tmpPoint = tmpPointsList(i)
                        tmp(i * 2) = tmpPoint.X
                        tmp(i * 2 + 1) = tmpPoint.Y
                    Next
                    Dim aPoints As IntelliCAD.Points
                    aPoints = _cadApplication.Library.ConvertArrayToPoints(tmp)
                    Dim aLwPline As LWPolyline
                    aLwPline = _cadApplication.ActiveDocument.ModelSpace.AddLightWeightPolyline(aPoints)
                    aLwPline.color = LineColor
                    aLwPline.Layer = Layer
                    aLwPline.Linetype = Linetype1
                    aLwPline.LinetypeScale = LinetypeScale
                    aLwPline.Lineweight = Lineweight
                    aLwPline.Thickness = Thickness
                    aLwPline.Closed = Closed
                    aLwPline.Elevation = Elevation
                    ' Each segment keeps its arc, run the other way, so its bulge changes sign.
                    For b As Integer = 0 To vertexCount - 1
                        ' New segment b runs from old vertex n-1-b to old vertex n-2-b, which is
                        ' old segment n-2-b traced backwards. The last vertex's bulge belongs to
                        ' the closing segment, which maps onto itself. With four vertices and old
                        ' bulges B0 to B3, the new bulges are -B2, -B1, -B0, -B3.
                        aLwPline.SetBulge(b, -Bulges(If(b < vertexCount - 1, vertexCount - 2 - b, vertexCount - 1)))
                    Next
                    aLwPline.Update()
                ElseIf mySelectionSet.Item(j).EntityName = "AcDbLine" Then
                    ' These new Points are overwritten by the line's own start and end, and
                    ' AddLine then gets them swapped, which reverses the line.
                    Dim newStartPoint As IntelliCAD.Point = New IntelliCAD.Point
                    Dim newEndPoint As IntelliCAD.Point = New IntelliCAD.Point
                    Dim inputLine As Line
                    inputLine = mySelectionSet.Item(j)
                    Dim LineColor As color = inputLine.color
                    Dim Layer As String = inputLine.Layer
                    Dim Linetype1 As String = inputLine.Linetype
                    Dim LinetypeScale As Double = inputLine.LinetypeScale
                    Dim Lineweight As IcLineWeight = inputLine.Lineweight
                    Dim Thickness As Double = inputLine.Thickness
                    newStartPoint = inputLine.StartPoint
                    newEndPoint = inputLine.EndPoint
                    inputLine.Delete()
                    Dim newLine As Line
                    newLine = _cadApplication.ActiveDocument.ModelSpace.AddLine(newEndPoint, newStartPoint)
                    newLine.color = LineColor
                    newLine.Layer = Layer
                    newLine.Linetype = Linetype1
                    newLine.LinetypeScale = LinetypeScale
                    newLine.Lineweight = Lineweight
                    newLine.Thickness = Thickness
                    newLine.Update()
                End If
            Next
        End Sub


        ''' <summary>
        ''' InsertionPoint needs three elements; klimaka and rotation are passed straight to
        ''' AddImage.
        ''' </summary>
        Public Sub AddRaster(ByVal ImagePath As String, ByVal InsertionPoint() As Double, ByVal klimaka As Double, ByVal rotation As Double)
            Dim Ipoint As New IntelliCAD.Point
            Ipoint.x = InsertionPoint(0)
            Ipoint.y = InsertionPoint(1)
            Ipoint.z = InsertionPoint(2)
            _cadApplication.ActiveDocument.ModelSpace.AddImage(ImagePath, Ipoint, klimaka, rotation).Update()
        End Sub

        ''' <summary>
        ''' Every message is followed by a regeneration of the active viewport, so several Prompt
        ''' calls in a row cost one regen each.
        ''' </summary>
        Public Sub Prompt(ByVal myPrompt As String)
            _cadApplication.ActiveDocument.Utility.Prompt(myPrompt)
            Update()
        End Sub

        Public Sub regen()
            _cadApplication.ActiveDocument.Regen(IntelliCAD.WhichViewport.vicActiveViewport)
        End Sub

        Public Sub myCadUpdate()
        End Sub
        Public Function myCadPath() As String
            Return _cadApplication.ActiveDocument.Path
        End Function

        ''' <summary>
        ''' myPromt1 is the keyword list that InitializeUserInput sets before GetKeyword shows
        ''' "Enter an option " followed by myPromt2. Any exception from either call returns "-1",
        ''' which callers test instead of catching.
        ''' </summary>
        Public Function GetKeyWord(ByVal myPromt1 As String, ByVal myPromt2 As String) As String
            Try
                _cadApplication.ActiveDocument.Utility.InitializeUserInput(0, myPromt1)
                GetKeyWord = _cadApplication.ActiveDocument.Utility.GetKeyword("Enter an option " & myPromt2)
            Catch ex As Exception
                GetKeyWord = "-1"
            End Try
        End Function


        Public Function GetString(ByVal myPromt As String) As String
            GetString = _cadApplication.ActiveDocument.Utility.GetString(False, myPromt)
        End Function
        Public Function GetReal(ByVal myPromt As String) As Double
            ' The typed number is returned directly; unlike GetKeyWord, there is no Try block
            ' here.
            Return _cadApplication.ActiveDocument.Utility.GetReal(myPromt)
        End Function
        '-----------------------------------------------------------------------------------------
        'Sub:     getCoordinatesFromLwPolyline
        '-----------------------------------------------------------------------------------------
        'returnedMessage:
        '                = "Cancel"                         selection cancelled
        '                = "Not Polyline Object Selected"
        '                = "OK"

        Public Sub getCoordinatesFromLwPolyline(ByRef pinakasSyntetagmenon() As Double, ByRef returnedMessage As String, ByVal myPrompt As String)
            ' On success the array is the flat output of ConvertPointsToArray for the polyline's
            ' Coordinates, read the same way as in GetLineCoordinates.
            Dim apolyline As LWPolyline
            Dim anentity As Entity
            Dim apoint1 As New IntelliCAD.Point

            Try
                _cadApplication.ActiveDocument.Utility.GetEntity(anentity, apoint1, myPrompt)
            Catch ex As Exception
                ' Any exception from GetEntity is reported as "Cancel"; pinakasSyntetagmenon is
                ' assigned only when the message is "OK" or "[Πολύγωνο]", so callers must check the message first.
                returnedMessage = "Cancel"
                Exit Sub
            End Try


            ' Any other entity type sets only the message and leaves pinakasSyntetagmenon as the
            ' caller passed it.
            If Not anentity.EntityName = "AcDbPolyline" Then
                returnedMessage = "Not Polyline Object Selected"
                Exit Sub
            Else
                apolyline = anentity
                pinakasSyntetagmenon = _cadApplication.Library.ConvertPointsToArray(apolyline.Coordinates, False)
                ' A closed polyline answers with the keyword of the DTM boundary prompt (Form1's Επιλογή Οριογραμμής).
                returnedMessage = If(apolyline.Closed, "[Πολύγωνο]", "OK")
            End If

        End Sub


        ''' <summary>
        ''' No return type is declared, so the function returns Object, which holds a List(Of
        ''' String). Each string encodes one line as six comma-separated numbers x1,y1,z1,x2,y2,z2
        ''' at full precision; a line from (0,0,5) to (10,0,5) gives "0,0,5,10,0,5". An empty
        ''' selection returns an empty list.
        ''' </summary>
        Function SelectBreakLinesForDtm()
            Dim alist As New List(Of String)
            ' Uses the same delete-before-Add step as ReverseLines, with its own set name, so each
            ' call starts from an empty set.
            For Each aSelectionSet As SelectionSet In _cadApplication.ActiveDocument.SelectionSets
                If aSelectionSet.Name = "ElmeToSelection_OK" Then
                    _cadApplication.ActiveDocument.SelectionSets.Item("ElmeToSelection_OK").Delete()
                    Exit For
                End If
            Next
            Dim myselectionSet As SelectionSet
            myselectionSet = _cadApplication.ActiveDocument.SelectionSets.Add("ElmeToSelection_OK")
            Prompt("Select Break Lines")
            myselectionSet.SelectOnScreen() 'εδω γίνεται η επιλογή
            ' Nothing was picked, so the set is cleared and the empty list is returned before the
            ' loop.
            If myselectionSet.Count = 0 Then
                myselectionSet.Clear()
                Return alist
            End If
            For i = 0 To myselectionSet.Count - 1
                If myselectionSet(i).EntityName = "AcDbLine" Then
                    Dim aline As Line = myselectionSet(i)
                    Dim aPoint1 As IntelliCAD.Point = aline.StartPoint
                    Dim aPoint2 As IntelliCAD.Point = aline.EndPoint
                    Dim codedLine As String = aPoint1.x & "," & aPoint1.y & "," & aPoint1.z & "," & aPoint2.x & "," & aPoint2.y & "," & aPoint2.z
                    alist.Add(codedLine)
                Else
                    ' The function stops at the first entity that is not a line and, as it tells
                    ' the user the command is cancelled, returns an empty list.
                    lorlefen_message("Select only Lines, please", "")
                    Prompt("Only lines can be used as break lines")
                    Prompt("Command cancelled")
                    Update()
                    alist.Clear()
                    Return alist
                End If
            Next
            Return alist
        End Function


        ''' <summary>
        ''' Shows Form_msg modally with msg1 and msg2 in its two labels; the caller waits until the
        ''' dialog is closed.
        ''' </summary>
        Public Sub lorlefen_message(ByVal msg1 As String, ByVal msg2 As String)
            Dim message As Form_msg = New Form_msg
            message.Label1.Text = msg1
            message.Label2.Text = msg2
            message.ShowDialog()
        End Sub

    End Class
End Class
