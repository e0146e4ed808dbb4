' Provides the drawing commands and user prompts of the CAD command class, each working on
' whichever BricsCAD document is active when it is called. Reversal and break-line selection
' rebuild a named selection set and then read or replace the picked lines and lightweight
' polylines. The coordinate and elevation-label routines let the user pick entities one at a time.
' Cancellation is reported to callers as "CANCEL" or an early return, or it ends a picking loop
' through a caught exception. The small wrappers pass prompts and reads straight to the document's
' Utility object.
Imports BricscadApp
Imports BricscadDb
Imports GeometryLib.GeometryFunctions
Partial Public Class bricscad_2025
    Partial Public Class Class_CadCommands

        ''' <summary>
        ''' Despite its name, this returns the application object held in myBricsCad; every caller
        ''' goes through ActiveDocument, so the target document is fixed only at call time.
        ''' </summary>
        Private ReadOnly Property ThisDrawing As BricscadApp.AcadApplication
            Get
                Return myBricsCad
            End Get
        End Property

#Region "ReverseLines"
        Sub ReverseLines() 'REVERSELINES


            ' Adding a selection set under a name that already exists raises an error, so any
            ' earlier "SelectionSet1" is removed before it is recreated.
            Dim mySelSet As AcadSelectionSet
            For Each mySelSet In ThisDrawing.ActiveDocument.SelectionSets
                If mySelSet.Name = "SelectionSet1" Then
                    ThisDrawing.ActiveDocument.SelectionSets.Item("SelectionSet1").Delete()
                    Exit For
                End If
            Next
            mySelSet = ThisDrawing.ActiveDocument.SelectionSets.Add("SelectionSet1")
            mySelSet.Highlight(True)
            mySelSet.SelectOnScreen()
            mySelSet.Highlight(False)
            For i As Integer = 0 To mySelSet.Count - 1

                ' Lightweight polylines and lines are rebuilt reversed; any other selected entity
                ' is left untouched.
                If mySelSet.Item(i).ObjectName = "AcDbPolyline" Then
                    ' All properties are copied before Delete, since the erased object can no
                    ' longer be read.
                    Dim acadPolyline As AcadLWPolyline = mySelSet.Item(i)
                    Dim tyxerMentas() As Double = acadPolyline.Coordinates
                    Dim gcol As AcadAcCmColor = acadPolyline.TrueColor
                    Dim lay As String = acadPolyline.Layer
                    Dim llt As String = acadPolyline.Linetype
                    Dim ltScale As Double = acadPolyline.LinetypeScale
                    Dim lwt As ACAD_LWEIGHT = acadPolyline.Lineweight
                    Dim thik As Double = acadPolyline.Thickness
                    Dim isCl As Boolean = acadPolyline.Closed
                    Dim ltGen As Boolean = acadPolyline.LinetypeGeneration
                    Dim elev As Double = acadPolyline.Elevation
                    ' Coordinates is a flat x,y list, so 8 values give 4 vertices and 4 bulge
                    ' slots, including the slot for the closing segment.
                    Dim vertexCount As Integer = tyxerMentas.Length \ 2
                    Dim bulges(vertexCount - 1) As Double
                    For b As Integer = 0 To vertexCount - 1
                        bulges(b) = acadPolyline.GetBulge(b)
                    Next

                    acadPolyline.Delete()

                    Dim pMep As New tyx3D
                    Dim pColl As New ArrayList
                    ' Only X and Y are set; the polyline's height is carried separately by
                    ' Elevation.
                    For j As Integer = 0 To tyxerMentas.Length - 1 Step 2

                        pMep.X = tyxerMentas(j)
                        pMep.Y = tyxerMentas(j + 1)
                        pColl.Add(pMep)
                    Next
                    ' Reversing the vertex order makes the old last vertex the new first one.
                    pColl.Reverse()
                    Dim newTyxer(tyxerMentas.Length - 1) As Double
                    For j As Integer = 0 To pColl.Count - 1
                        pMep = pColl.Item(j)
                        newTyxer(j * 2) = pMep.X
                        newTyxer(j * 2 + 1) = pMep.Y
                    Next
                    ' The reversed copy is always created in model space.
                    Dim elem As AcadLWPolyline = ThisDrawing.ActiveDocument.ModelSpace.AddLightWeightPolyline(newTyxer)
                    elem.TrueColor = gcol
                    elem.Layer = lay
                    elem.Linetype = llt
                    elem.LinetypeScale = ltScale
                    elem.Lineweight = lwt
                    elem.Thickness = thik
                    elem.Closed = isCl
                    elem.LinetypeGeneration = ltGen
                    elem.Elevation = elev
                    ' Each segment keeps its arc, run the other way, so its bulge changes sign.
                    For b As Integer = 0 To vertexCount - 1
                        ' With 4 vertices, new segment 0 runs from old vertex 3 to old vertex 2,
                        ' which is old segment 2 (n-2-b). The last slot, the closing segment from
                        ' old vertex 0 back to old vertex 3, stays index 3 (n-1).
                        elem.SetBulge(b, -bulges(If(b < vertexCount - 1, vertexCount - 2 - b, vertexCount - 1)))
                    Next
                    elem.Update()

                Else
                    If mySelSet.Item(i).ObjectName = "AcDbLine" Then
                        Dim pArxi(2) As Double
                        Dim pTelus(2) As Double
                        Dim acadLine As AcadLine = mySelSet.Item(i)
                        Dim gcol As AcadAcCmColor = acadLine.TrueColor
                        Dim lay As String = acadLine.Layer
                        Dim llt As String = acadLine.Linetype
                        Dim ltScale As Double = acadLine.LinetypeScale
                        Dim lwt As ACAD_LWEIGHT = acadLine.Lineweight
                        Dim thik As Double = acadLine.Thickness
                        pArxi = acadLine.StartPoint
                        pTelus = acadLine.EndPoint
                        acadLine.Delete()
                        ' Swapping end and start points is the whole reversal for a line.
                        Dim elem As AcadLine = ThisDrawing.ActiveDocument.ModelSpace.AddLine(pTelus, pArxi)
                        elem.TrueColor = gcol
                        elem.Layer = lay
                        elem.Linetype = llt
                        elem.LinetypeScale = ltScale
                        elem.Lineweight = lwt
                        elem.Thickness = thik
                        elem.Update()


                    End If
                End If

            Next i
        End Sub
#End Region


#Region "AddRaster"
        Sub AddRaster(ImagePath As String, InsertionPoint() As Double, klimaka As Double, rotation As Double)
            ThisDrawing.ActiveDocument.ModelSpace.AddRaster(ImagePath, InsertionPoint, klimaka, rotation)
            myCadUpdate()
        End Sub
#End Region
#Region "Prompt"
        ''' <summary>
        ''' Each message is followed by myCadUpdate so it shows before the next step runs.
        ''' </summary>
        Sub Prompt(myPrompt As String)
            ThisDrawing.ActiveDocument.Utility.Prompt(myPrompt)
            myCadUpdate()
        End Sub
        Function myCadPath() As String
            myCadPath = ThisDrawing.ActiveDocument.Path
        End Function
#End Region
#Region "GetReal"
        Function GetReal(myPromt As String) As Double
            ' A cancel here raises an exception that is not caught, unlike GetKeyWord.
            GetReal = ThisDrawing.ActiveDocument.Utility.GetReal(myPromt)
        End Function
#End Region
#Region "GetKeyWord"
        Function GetKeyWord(myPromt1 As String, myPromt2 As String) As String
            Dim answer As String
            Try
                ' Flag 0 sets no input restrictions, and myPromt1 holds the space-separated
                ' keyword list that GetKeyword will accept.
                ThisDrawing.ActiveDocument.Utility.InitializeUserInput(0, myPromt1)
                answer = ThisDrawing.ActiveDocument.Utility.GetKeyword("[options] " & myPromt2)
            Catch ex As Exception
                ' Esc, or any other failure of the two calls, turns into the answer "CANCEL".
                answer = "CANCEL"
            End Try
            GetKeyWord = answer
        End Function
#End Region
#Region "GetString"
        Function GetString(myPromt As String) As String
            ' A first argument of 0 means the typed string ends at the first space.
            GetString = ThisDrawing.ActiveDocument.Utility.GetString(0, myPromt)
        End Function
#End Region

#Region "getCoordinatesFromLwPolyline"
        ''' <summary>
        ''' Results come back through the ByRef arguments: the flat x,y coordinate array, and a
        ''' message of "CANCEL", "NOT LWPOLYLINE", "[Πολύγωνο]" or "OK". The array is only filled on
        ''' the last two.
        ''' </summary>
        Sub getCoordinatesFromLwPolyline(ByRef pinakasSyntetagmenon() As Double, ByRef returnedMessage As String, ByVal myPrompt As String)
            Dim entLwPoly As BricscadDb.AcadEntity
            Dim typeOfSelection As Object = New Object
            Try
                ThisDrawing.ActiveDocument.Utility.GetEntity(entLwPoly, typeOfSelection, myPrompt)
            Catch ex As Exception
                returnedMessage = "CANCEL" : Exit Sub
            End Try
            System.Threading.Thread.Sleep(200)


            ' An empty pick or a cancel both land in the Catch above, so entLwPoly is set by the
            ' time it is read here.
            If entLwPoly.ObjectName <> "AcDbPolyline" Then
                returnedMessage = "NOT LWPOLYLINE" : Exit Sub
            End If
            System.Threading.Thread.Sleep(200)
            Dim pl As BricscadDb.AcadLWPolyline = entLwPoly
            pinakasSyntetagmenon = pl.Coordinates
            ' A closed polyline answers with the keyword of the DTM boundary prompt (Form1's Επιλογή Οριογραμμής).
            returnedMessage = If(pl.Closed, "[Πολύγωνο]", "OK")


        End Sub
#End Region
#Region "SelectBreakLinesForDtm"
        ''' <summary>
        ''' Returns a List(Of String) with one "x0,y0,z0,x1,y1,z1" entry per selected line. An empty
        ''' selection gives an empty list.
        ''' </summary>
        Function SelectBreakLinesForDtm()
            Dim dialogCollection As New List(Of String)
            Dim mySelSet As AcadSelectionSet
            For Each mySelSet In ThisDrawing.ActiveDocument.SelectionSets
                If mySelSet.Name = "SelectionSet3" Then
                    ThisDrawing.ActiveDocument.SelectionSets.Item("SelectionSet3").Delete()
                    Exit For
                End If
            Next
            mySelSet = ThisDrawing.ActiveDocument.SelectionSets.Add("SelectionSet3")

            Prompt(ekyHrWWdEQ(42))
            mySelSet.SelectOnScreen()
            If mySelSet.Count = 0 Then
                mySelSet.Clear()
                Return dialogCollection
            End If

            For i As Integer = 0 To mySelSet.Count - 1

                ' The first entity that is not a line stops the scan, and only the lines before it
                ' are returned.
                If CType(mySelSet(i), AcadEntity).ObjectName.ToString = "AcDbLine" Then
                    Dim acadLine As AcadLine = mySelSet(i)
                    Dim coord0() As Double
                    Dim coord1() As Double
                    Dim line0 As String
                    coord0 = acadLine.StartPoint
                    coord1 = acadLine.EndPoint
                    Dim inv As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InvariantCulture
                    ' The "R" format with invariant culture gives round-trip text with a dot
                    ' decimal point. A line from (1.5,2,0) to (3,4.25,10) becomes
                    ' "1.5,2,0,3,4.25,10".
                    line0 = coord0(0).ToString("R", inv) & "," & coord0(1).ToString("R", inv) & "," & coord0(2).ToString("R", inv) & "," & coord1(0).ToString("R", inv) & "," & coord1(1).ToString("R", inv) & "," & coord1(2).ToString("R", inv)
                    dialogCollection.Add(line0)
                Else
                    lorlefen_message("No Line is selected, Type up if you want to cancel", "")
                    Prompt(ekyHrWWdEQ(67))
                    Prompt(ekyHrWWdEQ(51))
                    myCadUpdate()
                    Return dialogCollection
                End If
            Next i
            Return dialogCollection
        End Function
#End Region
#Region "AddElevationStringToContourLine"
        ''' <summary>
        ''' Labels contour polylines with their elevation. The text is placed at each pick point and
        ''' rotated along the segment nearest that point.
        ''' </summary>
        Sub AddElevationStringToContourLine(ByVal LayerNameToAddElevationString As String, ByVal TextHeight As Double)
            LayerActive(LayerNameToAddElevationString)
            Prompt(ekyHrWWdEQ(89))
            Prompt(ekyHrWWdEQ(90))
            myCadUpdate()

            Dim ent As AcadEntity
            Dim point() As Double
            Try
                ' The upper bound only caps the number of picks. The loop really ends when
                ' GetEntity or a later step throws, for example on Esc or an empty pick, and the
                ' empty Catch then falls through to the closing prompt.
                For i As Integer = 0 To 100000
                    ThisDrawing.ActiveDocument.Utility.GetEntity(ent, point, ekyHrWWdEQ(5))

                    ' Only entities on one of two layers and of one object type are labelled.
                    ' Other picks are ignored and picking goes on.
                    If (ent.Layer = ekyHrWWdEQ(72) Or
                       ent.Layer = ekyHrWWdEQ(80)) _
                        AndAlso
                       ent.ObjectName.ToString = ekyHrWWdEQ(112) Then

                        Dim crPolyline As AcadLWPolyline = ent
                        ' The elevation is rounded to two decimals, so 123.456 is labelled 123.46.
                        Dim myElevation As Double = Math.Round(crPolyline.Elevation, 2)
                        Dim myElevationString As String
                        myElevationString = CStr(myElevation)
                        Dim coord() As Double = crPolyline.Coordinates
                        Dim dis1 As Double
                        Dim disMin As Double = 100000000000000000
                        Dim x0Min As Double
                        Dim y0Min As Double
                        Dim x1Min As Double
                        Dim y1Min As Double
                        ' Each step compares the pick point with the segment between consecutive
                        ' stored vertices. For (0,0),(10,0),(10,10) and a pick at (9,5), the
                        ' distances are 5 and 1, so the second segment wins.
                        For j As Integer = 2 To UBound(coord) Step 2
                            dis1 = GeometryLib.GeometryFunctions.DistancePointToSegment(coord(j - 2),
                                                                                       coord(j - 1), coord(j),
                                                                                       coord(j + 1), point(0), point(1))
                            If dis1 < disMin Then
                                disMin = dis1
                                x0Min = coord(j - 2)
                                y0Min = coord(j - 1)
                                x1Min = coord(j)
                                y1Min = coord(j + 1)
                            End If
                        Next
                        ' The label angle comes from the nearest segment in its stored direction.
                        Dim strAngle As Double = GeometryLib.GeometryFunctions.SegmentAngle(x0Min, y0Min, x1Min, y1Min)
                        AddText(myElevationString, point, TextHeight, ekyHrWWdEQ(122), strAngle, Nothing, 0)
                    End If
                Next i
            Catch ex As Exception
            End Try
            ' Reached after the picking loop ends, normally or through the caught exception.
            Prompt(ekyHrWWdEQ(102))

            myCadUpdate()
        End Sub
#End Region
    End Class
End Class
