' Drawing commands on the active AutoCAD document through the COM interop. They reverse the
' direction of picked lines and lightweight polylines, insert raster images, wrap command-line
' prompts and input, read a picked polyline's vertices, collect line endpoints as text, and label
' contour polylines with their elevation. Every member reaches AutoCAD through the acaApplication
' property. Three of the commands first call checkIoValidity and stop when it returns False. The
' two selection commands each reuse a fixed selection-set name and delete any leftover set of that
' name before adding it again.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports Autodesk.AutoCAD
Imports System.ComponentModel.ToolboxItem
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.Interop
Imports ClassLibrary1.gs2wgFinalise
Imports Autodesk.AutoCAD.Interop.Common
Imports System.Text
Imports Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT
Imports Microsoft
Imports System.Management
Imports System.IO
Imports Autodesk.AutoCAD.Interop.AcCmColor

Partial Public Class acad2009_x32_300

    Partial Public Class Class_CadCommands

        ''' <summary>
        ''' Returns the acad field unchanged; every member below goes through this property, so acad
        ''' has to be set before any command runs.
        ''' </summary>
        Private ReadOnly Property acaApplication As AcadApplication
            Get
                Return acad
            End Get
        End Property

        ''' <summary>
        ''' Lets the user pick objects, then reverses each line and lightweight polyline by deleting
        ''' it and drawing a replacement whose vertices run the other way; other object types in the
        ''' selection are left as they are.
        ''' </summary>
        Public Sub ReverseLines()
            'elegxos an iparxei io'
            If checkIoValidity() = False Then
                Return
            End If

            Dim obj_polyline As Autodesk.AutoCAD.Interop.Common.AcadLWPolyline
            Dim obj_line As Autodesk.AutoCAD.Interop.Common.AcadLine

            ' Removes a set named am_98765 left from an earlier run, because SelectionSets.Add
            ' fails when a set with that name already exists.
            For Each selectionSet_per As AcadSelectionSet In acaApplication.ActiveDocument.SelectionSets
                If selectionSet_per.Name = "am_98765" Then
                    acaApplication.ActiveDocument.SelectionSets.Item("am_98765").Delete()
                    Exit For
                End If
            Next

            Dim selSet As AcadSelectionSet
            selSet = acaApplication.ActiveDocument.SelectionSets.Add("am_98765")
            ' Picked objects are highlighted only while the user is selecting; highlighting is
            ' switched off again once SelectOnScreen returns.
            selSet.Highlight(True)
            selSet.SelectOnScreen()
            selSet.Highlight(False)

            Dim point_coor As Double()

            For i = 0 To selSet.Count - 1 'lwpolylines'
                ' AcDbPolyline is the object name of a lightweight polyline; the other accepted
                ' type is AcDbLine, checked in the ElseIf branch.
                If selSet.Item(i).ObjectName = "AcDbPolyline" Then
                    obj_polyline = selSet.Item(i)
                    ' Coordinates is a flat x,y array, so a polyline with 3 vertices gives 6
                    ' doubles and vertexCount becomes 3.
                    point_coor = obj_polyline.Coordinates 'apothikefsi syntetagmenon polyline'
                    Dim Col = obj_polyline.TrueColor 'apothikeusi idiotitwn polyline'
                    Dim Layer = obj_polyline.Layer
                    Dim LineType = obj_polyline.Linetype
                    Dim LineTypeScale = obj_polyline.LinetypeScale
                    Dim linetypeWidth = obj_polyline.Lineweight
                    Dim thickness = obj_polyline.Thickness
                    Dim Closed = obj_polyline.Closed
                    Dim LinetypeGeneration = obj_polyline.LinetypeGeneration
                    Dim polylineElevation = obj_polyline.Elevation
                    Dim vertexCount As Integer = point_coor.Length \ 2
                    Dim bulges(vertexCount - 1) As Double
                    For k As Integer = 0 To vertexCount - 1
                        ' The bulges are read before Delete, while the original object can still
                        ' be queried.
                        bulges(k) = obj_polyline.GetBulge(k)
                    Next
                    ' Only the properties saved above carry over, and the replacement is a new
                    ' object added to model space.
                    obj_polyline.Delete() 'katastrofi polyline'
                    Dim addedPoint As gs2wgFinalise.typePoint_Coordinates3D = Nothing
                    Dim reversedPoints As New ArrayList
                    ' Pairs the flat array into points, reverses their order and flattens them
                    ' again; for example, (0,0),(5,0),(5,5) becomes pointsTable {5,5, 5,0, 0,0}.
                    For j = 0 To point_coor.Length - 1 Step 2
                        addedPoint.xCoord = point_coor(j)
                        addedPoint.yCoord = point_coor(j + 1)
                        reversedPoints.Add(addedPoint)
                    Next
                    reversedPoints.Reverse()
                    Dim pointsTable(point_coor.Length - 1) As Double
                    For j = 0 To reversedPoints.Count - 1
                        addedPoint = reversedPoints(j)
                        pointsTable(j * 2) = addedPoint.xCoord
                        pointsTable(j * 2 + 1) = addedPoint.yCoord
                    Next
                    Dim obj_polylineNew As Autodesk.AutoCAD.Interop.Common.AcadLWPolyline
                    obj_polylineNew = acaApplication.ActiveDocument.ModelSpace.AddLightWeightPolyline(pointsTable)
                    obj_polylineNew.TrueColor = Col
                    obj_polylineNew.Layer = Layer
                    obj_polylineNew.Linetype = LineType
                    obj_polylineNew.LinetypeScale = LineTypeScale
                    obj_polylineNew.Lineweight = linetypeWidth
                    obj_polylineNew.Thickness = thickness
                    obj_polylineNew.Closed = Closed
                    obj_polylineNew.LinetypeGeneration = LinetypeGeneration
                    obj_polylineNew.Elevation = polylineElevation
                    ' Each segment runs the other way, so its bulge changes sign; the closing
                    ' segment keeps its place at the last vertex.
                    For k As Integer = 0 To vertexCount - 1
                        ' With 3 vertices, the bulges are b0 (first to second vertex), b1 (second
                        ' to third) and b2 (closing). New segment 0 runs from old vertex 3 to old
                        ' vertex 2, so it takes -bulges(3-2-0) = -b1. Segment 1 takes -b0, and the
                        ' closing segment stays at index 2 with -b2.
                        If k < vertexCount - 1 Then
                            obj_polylineNew.SetBulge(k, -bulges(vertexCount - 2 - k))
                        Else
                            obj_polylineNew.SetBulge(k, -bulges(vertexCount - 1))
                        End If
                    Next
                    ' Redraws the new polyline so the change shows at once.
                    obj_polylineNew.Update()

                ElseIf selSet.Item(i).ObjectName = "AcDbLine" Then 'lines'
                    Dim startPoint(2) As Double
                    Dim endPoint(2) As Double
                    ' For a line, reversal is just a swap of its endpoints.
                    obj_line = selSet.Item(i)
                    Dim Color = obj_line.TrueColor
                    Dim Layer = obj_line.Layer
                    Dim LineType = obj_line.Linetype
                    Dim LineTypeScale = obj_line.LinetypeScale
                    Dim linetypeWidth = obj_line.Lineweight
                    Dim thickness = obj_line.Thickness
                    startPoint = obj_line.StartPoint
                    endPoint = obj_line.EndPoint
                    obj_line.Delete()
                    Dim obj_ReversedLine As Autodesk.AutoCAD.Interop.Common.AcadLine
                    ' The old end point becomes the new start point, and only the properties read
                    ' above are copied onto the new line.
                    obj_ReversedLine = acaApplication.ActiveDocument.ModelSpace.AddLine(endPoint, startPoint)
                    obj_ReversedLine.TrueColor = Color
                    obj_ReversedLine.Layer = Layer
                    obj_ReversedLine.Linetype = LineType
                    obj_ReversedLine.LinetypeScale = LineTypeScale
                    obj_ReversedLine.Lineweight = linetypeWidth
                    obj_ReversedLine.Thickness = thickness
                    obj_ReversedLine.Update()
                End If
            Next
        End Sub

        ''' <summary>
        ''' Adds the image file to model space at InsertionPoint, with klimaka as the scale factor
        ''' and rotation in radians as the AutoCAD API expects, then calls myCadUpdate.
        ''' </summary>
        Public Sub AddRaster(ByVal ImagePath As String, ByVal InsertionPoint() As Double, ByVal klimaka As Double, ByVal rotation As Double)
            Dim RasterObj As AcadRasterImage
            RasterObj = acaApplication.ActiveDocument.ModelSpace.AddRaster(ImagePath, InsertionPoint, klimaka, rotation)
            myCadUpdate()
        End Sub

        Public Sub Prompt(ByVal myPrompt As String)
            ' Writes the text to the AutoCAD command line; myCadUpdate is called afterwards.
            acaApplication.ActiveDocument.Utility.Prompt(myPrompt)
            myCadUpdate()
        End Sub

        Public Function myCadPath() As String
            myCadPath = acaApplication.ActiveDocument.Path
        End Function

        Public Function GetReal(ByVal myPromt As String) As Double
            ' Nothing is caught here, so an exception from GetReal, such as on a cancel, reaches
            ' the caller.
            GetReal = acaApplication.ActiveDocument.Utility.GetReal(myPromt)
        End Function

        Public Function GetKeyWord(ByVal myPromt1 As String, ByVal myPromt2 As String) As String
            Dim myKeyword As String
            Try
                ' myPromt1 is passed as the keyword list with no input flags, and it applies to
                ' the GetKeyword call that follows. The prompt starts on a new line because of
                ' vbLf. Any exception returns "0".
                acaApplication.ActiveDocument.Utility.InitializeUserInput(0, myPromt1)
                myKeyword = acaApplication.ActiveDocument.Utility.GetKeyword(vbLf & myPromt2)
                GetKeyWord = myKeyword
            Catch ex As Exception
                GetKeyWord = "0"
            End Try
        End Function

        Public Function GetString(ByVal myPromt As String) As String
            ' A first argument of 0 makes a space end the input, so the returned string holds no
            ' spaces.
            GetString = acaApplication.ActiveDocument.Utility.GetString(0, myPromt)
        End Function

        ''' <summary>
        ''' Reports through its ByRef arguments. It gives "1" with the vertex array filled, "ESC
        ''' pressed" when the pick throws, or "selected element is not polyline". When
        ''' checkIoValidity fails, it returns without touching either argument.
        ''' </summary>
        Public Sub getCoordinatesFromLwPolyline(ByRef pinakasSyntetagmenon() As Double, ByRef returnedMessage As String, ByVal myPrompt As String)
            Dim eeentity As Autodesk.AutoCAD.Interop.Common.AcadEntity
            Dim objPointConverted As Object
            Dim lwpolyline As Autodesk.AutoCAD.Interop.Common.AcadLWPolyline
            'elegxos an iparxei io'
            If checkIoValidity() = False Then
                Return
            End If
            objPointConverted = New Object
            Try
                ' GetEntity fills eeentity and the picked point; it throws when the user cancels
                ' or picks nothing, which the Catch reports as ESC.
                acaApplication.ActiveDocument.Utility.GetEntity(eeentity, objPointConverted, myPrompt)
            Catch ex As Exception
                returnedMessage = "ESC pressed"
                Exit Sub
            End Try
            If eeentity.ObjectName <> "AcDbPolyline" Then
                returnedMessage = "selected element is not polyline"
                Exit Sub
            End If
            lwpolyline = eeentity 'metatropi type entity se lwpolyline gia na exei prosvasi sta coordinates'
            ' The result is the flat x,y array, two doubles per vertex.
            pinakasSyntetagmenon = lwpolyline.Coordinates
            returnedMessage = "1"
        End Sub

        ''' <summary>
        ''' Returns one text entry per selected line, holding the start and end coordinates.
        ''' </summary>
        Public Function SelectBreakLinesForDtm()
            Dim breaklinesCoordinatesList As New List(Of String)
            ' Uses its own set name, am_98764, so it does not interfere with the set that
            ' ReverseLines uses.
            For Each selectionSet_per As AcadSelectionSet In acaApplication.ActiveDocument.SelectionSets
                If selectionSet_per.Name = "am_98764" Then
                    acaApplication.ActiveDocument.SelectionSets.Item("am_98764").Delete()
                    Exit For
                End If
            Next
            Dim selSet As AcadSelectionSet
            selSet = acaApplication.ActiveDocument.SelectionSets.Add("am_98764")
            Prompt("Exoun epilegei stoixeia oti entoli mikos grammis gia diagrafi")
            selSet.SelectOnScreen()

            ' When nothing is picked, the method returns an empty list.
            If selSet.Count = 0 Then
                selSet.Clear()
                Return breaklinesCoordinatesList
            End If

            Dim Entity As Autodesk.AutoCAD.Interop.Common.AcadEntity
            For j = 0 To selSet.Count - 1
                Entity = selSet(j)
                If Entity.ObjectName.ToString = "AcDbLine" Then
                    Dim createdString As String
                    Dim selectedLine As Autodesk.AutoCAD.Interop.Common.AcadLine = selSet(j)
                    Dim startPoint() As Double = selectedLine.StartPoint
                    Dim endPoint() As Double = selectedLine.EndPoint
                    ' For example, a line from (1,2,0) to (4,6,0) gives "1, 2, 0, 4, 6, 0"; the
                    ' numbers are turned into text by & with default formatting.
                    createdString = startPoint(0) & ", " & startPoint(1) & ", " & startPoint(2) & ", " & endPoint(0) & ", " & endPoint(1) & ", " & endPoint(2)
                    breaklinesCoordinatesList.Add(createdString)
                Else
                    ' The first entity that is not a line ends the method after the message. Lines
                    ' found before it, in selection order, stay in the returned list, and the
                    ' entities after it are not read.
                    lorlefen_message("Exoun epilegei stoixeia diaforetika apo grammes", "")
                    Prompt("Exoun epilegei stoixeia oti entoli mikos grammis gia diagrafi")
                    Prompt("")
                    myCadUpdate()
                    Return breaklinesCoordinatesList
                End If
            Next

            Return breaklinesCoordinatesList
        End Function
        'klisi komvou gia eisagwgi K.'
        Public Sub AddElevationStringToContourLine(ByVal LayerNameToAddElevationString As String, ByVal TextHeight As Double)
            'elegxos an iparxei io'
            If checkIoValidity() = False Then
                Return
            End If

            ' Calls LayerActive with the given layer name, then keeps asking the user to pick
            ' contour polylines. Each pick places the polyline's elevation as text at the picked
            ' point, rotated to the nearest segment.
            LayerActive(LayerNameToAddElevationString)
            Prompt("Allaxe se dimiourgia Keimenou")
            Prompt("Pata ESC gia                  Eksodo")
            myCadUpdate()
            Dim eeentity As Autodesk.AutoCAD.Interop.Common.AcadEntity
            Dim returnedPointConverted() As Double
            Dim lwPolyline As Autodesk.AutoCAD.Interop.Common.AcadLWPolyline
            Dim stringElevation As String
            Dim coordinatesTable() As Double
            Dim distance As Double
            Dim minDistance As Double
            Dim elevation As Double
            Dim angle As Double
            Dim allRotationAngleX1, allRotationAngleY1, allRotationAngleX2, allRotationAngleY2 As Double
            Try
                ' The loop allows at most 100001 picks and usually ends through an exception.
                ' GetEntity throws on ESC or an empty pick, the empty Catch swallows it, and
                ' EKSODOS is printed.
                For loopCounter = 0 To 100000
                    acaApplication.ActiveDocument.Utility.GetEntity(eeentity, returnedPointConverted, "epilekse grammi")

                    ' Only polylines on CONTOURSINTERVAL5 or CONTOURSINTERVAL1 are labelled; any
                    ' other pick is ignored and the loop asks again.
                    If eeentity.Layer = "CONTOURSINTERVAL5" Or eeentity.Layer = "CONTOURSINTERVAL1" Then
                        If eeentity.ObjectName.ToString = "AcDbPolyline" Then

                            lwPolyline = eeentity
                            ' The elevation is rounded to two decimals, so 123.456 becomes 123.46,
                            ' and this value is what AddText receives.
                            elevation = Math.Round(lwPolyline.Elevation, 2)
                            stringElevation = elevation.ToString

                            coordinatesTable = lwPolyline.Coordinates
                            ' The start value is 1e17, so the first segment's distance is always
                            ' taken as the minimum.
                            minDistance = 1 *10 ^ 17

                            ' Each j is the index of a segment's second vertex. With 3 vertices,
                            ' UBound is 5, so j takes the values 2 and 4, giving two segments.
                            ' Only consecutive vertices in the array are paired, so a closed
                            ' polyline's closing segment is never measured.
                            For j = 2 To UBound(coordinatesTable) Step 2
                                ' Measures the distance from the picked point to each segment
                                ' using distance_point2_line and keeps the endpoints of the
                                ' closest segment.
                                distance = distance_point2_line(coordinatesTable(j - 2), coordinatesTable(j - 1), coordinatesTable(j), coordinatesTable(j + 1), returnedPointConverted(0), returnedPointConverted(1))
                                If distance < minDistance Then
                                    minDistance = distance
                                    allRotationAngleX1 = coordinatesTable(j - 2)
                                    allRotationAngleY1 = coordinatesTable(j - 1)
                                    allRotationAngleX2 = coordinatesTable(j)
                                    allRotationAngleY2 = coordinatesTable(j + 1)
                                End If
                            Next

                            ' The angle of the closest segment becomes the text rotation, so the
                            ' label follows the contour near the pick.
                            angle = angle_lineX(allRotationAngleX1, allRotationAngleY1, allRotationAngleX2, allRotationAngleY2)
                            AddText(elevation, returnedPointConverted, TextHeight, "00STROKE", angle)
                        End If
                    End If

                Next

            Catch ex As Exception

            End Try
            ' Runs once the pick loop has ended, whether it finished all its picks or was stopped
            ' by an exception.
            Prompt("EKSODOS")
            myCadUpdate()
        End Sub

    End Class

End Class
