' Wraps the IntelliCAD automation object my_autocad so callers can work with plain Double arrays
' and strings instead of IntelliCAD.Point objects. Coordinates come in as arrays of x, y, z at
' indices 0 to 2; each method copies them into IntelliCAD points and calls ModelSpace, Utility or
' Layers on the active document. Interactive methods prompt the user to pick points, angles or
' entities, and return the result as a three-element array or as "x,y" strings. Layer methods
' regenerate the active viewport through Update, while most entity methods refresh only the new
' entity with its own Update call.
Partial Public Class norreNor
    Partial Public Class Class_CadCommands_elmeTo


        Public Sub getImageProperties(ByRef minPoint() As Double, ByRef maxPoint() As Double, ByRef InsertionPoint() As Double, ByRef imageWidth As Double,
                      ByRef imageHeight As Double, ByRef imagePath As String, ByRef imageScale As Double, ByRef returnedMessage As String, ByVal myPrompt As String)

            Dim objEntity As IntelliCAD.Entity
            ' Passed to GetEntity to receive the pick point. Its value is not read afterwards.
            Dim startPoint As Object = New Object

            Try
                ' If GetEntity throws, the caller gets "error" and none of the ByRef outputs are
                ' touched.
                my_autocad.ActiveDocument.Utility.GetEntity(objEntity, startPoint, myPrompt)
            Catch ex As Exception
                returnedMessage = "error"
                Exit Sub
            End Try

            Try
                ' Any other kind of picked entity leaves returnedMessage and every output exactly
                ' as the caller passed them, so the caller should preset returnedMessage to tell
                ' this case apart.
                If objEntity.ObjectName = "AcDbRasterImage" Then
                    ' "ok" is set before any property is read, so an exception further on replaces
                    ' it with "error" and may leave some outputs already filled.
                    returnedMessage = "ok"
                    Dim objImage As IntelliCAD.Image = objEntity

                    imageWidth = objImage.Width
                    imageHeight = objImage.Height
                    imagePath = objImage.ImageFile
                    ' Casting to Object makes ScaleFactor a late-bound lookup resolved at run
                    ' time.
                    imageScale = CObj(objImage).ScaleFactor
                    Dim insertPoint As IntelliCAD.Point = New IntelliCAD.Point

                    insertPoint = objImage.Origin

                    ' ByRef only allows the array to be replaced, and it is never reallocated
                    ' here, so InsertionPoint, minPoint and maxPoint must each already hold at
                    ' least three elements.
                    insertionPoint(0) = insertPoint.x
                    insertionPoint(1) = insertPoint.y
                    insertionPoint(2) = insertPoint.z


                    Dim rasterMinPoint As IntelliCAD.Point = New IntelliCAD.Point
                    Dim rastermaxPoint As IntelliCAD.Point = New IntelliCAD.Point
                    ' The two corners of the image's bounding box are returned through the point
                    ' arguments and then copied component by component into minPoint and maxPoint.
                    objImage.GetBoundingBox(rasterMinPoint, rastermaxPoint)

                    minPoint(0) = rasterMinPoint.x
                    minPoint(1) = rasterMinPoint.y
                    minPoint(2) = rasterMinPoint.z

                    maxPoint(0) = rastermaxPoint.x
                    maxPoint(1) = rastermaxPoint.y
                    maxPoint(2) = rastermaxPoint.z
                End If
            Catch ex As Exception
                returnedMessage = "error"
            End Try
        End Sub


        Public Sub LayerAdd(layerName As String)
            my_autocad.ActiveDocument.Layers.Add(layerName)
            ' Regenerates the active viewport so the new layer is shown right away.
            Update()

        End Sub
        ''' <summary>
        ''' The layer is created only when RGB_color is non-empty; otherwise nothing is added, but
        ''' the viewport is still regenerated.
        ''' </summary>
        Public Sub LayerAddWithColorAndLineWeight(layerName As String, CadVersion As String, Optional RGB_color As String = "", Optional AC_color As String = "", Optional Lineweight As Integer = 0)
            If RGB_color <> "" Then
                ' RGB_color must hold at least three comma-separated parts, for example
                ' "255,128,0" gives parts "255", "128" and "0", which are passed to SetRGB as the
                ' red, green and blue values.
                Dim RGB = RGB_color.Split(",")

                Dim layerCad As IntelliCAD.Layer = my_autocad.ActiveDocument.Layers.Add(layerName)

                layerCad.color.SetRGB(RGB(0), RGB(1), RGB(2))
                If Lineweight <> 0 Then
                    ' Only 30 maps to a fixed weight (0.30). Any other non-zero value becomes
                    ' the default weight, and zero leaves the layer's weight as is.
                    Select Case Lineweight
                        Case 30
                            layerCad.Lineweight = IntelliCAD.IcLineWeight.vicLnWt030
                        Case Else
                            layerCad.Lineweight = IntelliCAD.IcLineWeight.vicLnWtByDefault
                    End Select
                End If
            End If
            Update()

        End Sub

        Public Sub LayerActive(layerName As String)
            ' Looks the layer up by name through Layers.Item. LayerExists can confirm the name
            ' first.
            my_autocad.ActiveDocument.ActiveLayer = my_autocad.ActiveDocument.Layers.Item(layerName)

        End Sub
        Public Function GetListOfAllLayersName() As List(Of String)
            Dim layerName As List(Of String) = New List(Of String)
            Dim LyrCollection As IntelliCAD.Layers = my_autocad.ActiveDocument.Layers

            Dim Lyr As IntelliCAD.Layer
            Dim i As Integer
            ' Walks the collection by index, from 0 to Count - 1, and returns names in collection
            ' order. An empty collection returns an empty list.
            For i = 0 To (LyrCollection.Count - 1)
                Lyr = LyrCollection.Item(i)
                layerName.Add(Lyr.Name.ToString)
            Next
            Return layerName

        End Function
        Public Function GetActiveLayerName() As String

            Return my_autocad.ActiveDocument.ActiveLayer.Name.ToString


        End Function
        Public Function IsLayerOn(ByVal LayerName As String) As Boolean
            Return my_autocad.ActiveDocument.Layers.Item(LayerName).LayerOn
        End Function
        Public Sub layerOnOff(ByVal LayerName As String, ByVal OnOff As Boolean)

            ' Sets the on/off state and then regenerates, so the change becomes visible.
            my_autocad.ActiveDocument.Layers.Item(LayerName).LayerOn = OnOff
            Update()
        End Sub
        Public Function LayerExists(ByVal LayerName As String) As Boolean
            Dim oLayer As IntelliCAD.Layer
            ' Linear scan that returns True on the first name match. It returns False for an empty
            ' collection.
            For Each oLayer In my_autocad.ActiveDocument.Layers
                If oLayer.Name = LayerName Then
                    Return True
                End If
            Next
            Return False
        End Function
        '========= Point Selection 
        Public Function GetPoint(myPromt As String) As Double()
            ' myPoint(2) declares three elements, indices 0 to 2, for x, y and z.
            Dim myPoint(2) As Double
            Dim mypoint1 As IntelliCAD.Point = New IntelliCAD.Point
            ' Nothing as the base point means the pick is made without a reference point.
            mypoint1 = my_autocad.ActiveDocument.Utility.GetPoint(Nothing, myPromt)
            ' Called after every pick, with a line break, so that it follows the pick's prompt.
            Prompt(vbCrLf)
            myPoint(0) = mypoint1.x
            myPoint(1) = mypoint1.y
            myPoint(2) = mypoint1.z


            Return myPoint

        End Function
        Public Function GetPoint2(myPromt As String, StartPoint() As Double) As Double()
            Dim myPoint(2) As Double
            Dim mypoint1 As IntelliCAD.Point = New IntelliCAD.Point
            Dim mypoint2 As IntelliCAD.Point = New IntelliCAD.Point

            mypoint2.x = StartPoint(0)
            mypoint2.y = StartPoint(1)
            mypoint2.z = StartPoint(2)

            ' StartPoint is handed to GetPoint as the base point for the pick.
            mypoint1 = my_autocad.ActiveDocument.Utility.GetPoint(mypoint2, myPromt)
            Prompt(vbCrLf)
            myPoint(0) = mypoint1.x
            myPoint(1) = mypoint1.y
            myPoint(2) = mypoint1.z


            Return myPoint

        End Function
        Public Function GetCorner(FirstPoint() As Double, myPromt As String) As Double()
            Dim myPoint(2) As Double
            Dim mypoint1 As IntelliCAD.Point = New IntelliCAD.Point
            Dim mypoint2 As IntelliCAD.Point = New IntelliCAD.Point

            mypoint2.x = FirstPoint(0)
            mypoint2.y = FirstPoint(1)
            mypoint2.z = FirstPoint(2)

            ' GetCorner takes FirstPoint as one corner, and the user picks the opposite corner of
            ' a rectangle.
            mypoint1 = my_autocad.ActiveDocument.Utility.GetCorner(mypoint2, myPromt)
            Prompt(vbCrLf)
            myPoint(0) = mypoint1.x
            myPoint(1) = mypoint1.y
            myPoint(2) = mypoint1.z


            Return myPoint

        End Function

        '===============================================================================================
        '================================ Entities =====================================================
        '===============================================================================================

        Sub AddText(ByVal TextString As String, inpoint() As Double, textHeight As Double, Optional alignment As String = "default", Optional rotation As Double = 0, Optional RotateBasePoint() As Double = Nothing, Optional RotateAngle As Double = 0)
            Dim myPoint As IntelliCAD.Point = New IntelliCAD.Point
            myPoint.x = inpoint(0)
            myPoint.y = inpoint(1)
            myPoint.z = inpoint(2)

            Dim myText As IntelliCAD.Text
            ' The text is created at inpoint. For the aligned cases below, the same point is then
            ' assigned as TextAlignmentPoint.
            myText = my_autocad.ActiveDocument.ModelSpace.AddText(TextString, myPoint, textHeight)

            ' Matching is on exact strings. The default value "default", or any unlisted string,
            ' matches no case and leaves the text with its initial alignment at inpoint. "Center"
            ' and "HorizontalCenter" give the same result.
            Select Case alignment

                Case "Center"
                    myText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter

                    myText.TextAlignmentPoint = myPoint

                Case "MiddleCenter"
                    myText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentMiddle
                    myText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle

                    myText.TextAlignmentPoint = myPoint

                Case "MiddleRight"
                    myText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight
                    myText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle

                    myText.TextAlignmentPoint = myPoint

                Case "MiddleLeft"
                    myText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentLeft
                    myText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle

                    myText.TextAlignmentPoint = myPoint


                Case "HorizontalRight"
                    myText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight
                    myText.TextAlignmentPoint = myPoint


                Case "HorizontalCenter"
                    myText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter
                    myText.TextAlignmentPoint = myPoint
                Case "HorizontalRightVerticalMidle"
                    myText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight
                    myText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                    myText.TextAlignmentPoint = myPoint

                Case "HorizontalCenterVerticalTop"
                    myText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter
                    myText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentTop
                    myText.TextAlignmentPoint = myPoint

                Case "HorizontalCenterVerticalMiddle"
                    myText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter
                    myText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                    myText.TextAlignmentPoint = myPoint
            End Select

            ' For a Double, Nothing equals 0, so this sets Rotation only for a non-zero angle.
            If rotation <> Nothing Then myText.Rotation = rotation

            ' RotateBasePoint is read only when RotateAngle is non-zero, and must then hold three
            ' elements. This turns the whole text about that base point, after any Rotation set
            ' above.
            If RotateAngle <> 0 Then

                Dim RotatePoint As IntelliCAD.Point = New IntelliCAD.Point
                RotatePoint.x = RotateBasePoint(0)
                RotatePoint.y = RotateBasePoint(1)
                RotatePoint.z = RotateBasePoint(2)
                myText.Rotate(RotatePoint, RotateAngle)
            End If


            ' Commits the alignment and rotation changes to the drawing.
            myText.Update()
        End Sub

        Sub AddMtext(InsertionPoint() As Double, TextWidth As Double, TextString As String, TextHeight As Double)
            Dim myPoint As IntelliCAD.Point = New IntelliCAD.Point
            myPoint.x = InsertionPoint(0)
            myPoint.y = InsertionPoint(1)
            myPoint.z = InsertionPoint(2)

            Dim myMtext As IntelliCAD.MText
            ' The text is created with the library's default height. TextHeight is applied
            ' afterwards and committed by Update.
            myMtext = my_autocad.ActiveDocument.ModelSpace.AddMText(myPoint, TextWidth, TextString)
            myMtext.Height = TextHeight
            myMtext.Update()
        End Sub

        Sub AddPoint(InsertionPoint() As Double)
            Dim myPoint As IntelliCAD.Point = New IntelliCAD.Point
            myPoint.x = InsertionPoint(0)
            myPoint.y = InsertionPoint(1)
            myPoint.z = InsertionPoint(2)

            my_autocad.ActiveDocument.ModelSpace.AddPointEntity(myPoint)
            ' Unlike the other entity methods, this one refreshes through myCadUpdate rather than
            ' the entity's own Update.
            myCadUpdate()
        End Sub
        Sub AddLine(StartPoint() As Double, EndPoint() As Double)

            Dim myPoint1 As IntelliCAD.Point = New IntelliCAD.Point
            Dim myPoint2 As IntelliCAD.Point = New IntelliCAD.Point
            myPoint1.x = StartPoint(0)
            myPoint1.y = StartPoint(1)
            myPoint1.z = StartPoint(2)
            myPoint2.x = EndPoint(0)
            myPoint2.y = EndPoint(1)
            myPoint2.z = EndPoint(2)

            Dim myline As IntelliCAD.Line
            myline = my_autocad.ActiveDocument.ModelSpace.AddLine(myPoint1, myPoint2)
            myline.Update()
        End Sub

        ' Circle
        Sub AddCircle(simio_isagogis_kuklou() As Double, aktina As Double)

            Dim myCenterPoint As IntelliCAD.Point = New IntelliCAD.Point

            ' simio_isagogis_kuklou supplies the centre as x, y, z, and aktina is passed straight
            ' to AddCircle as the radius.
            myCenterPoint.x = simio_isagogis_kuklou(0)
            myCenterPoint.y = simio_isagogis_kuklou(1)
            myCenterPoint.z = simio_isagogis_kuklou(2)


            Dim myCircle As IntelliCAD.Circle = my_autocad.ActiveDocument.ModelSpace.AddCircle(myCenterPoint, aktina)
            myCircle.Update()
        End Sub
        'Light poliline
        Sub AddLightWeightPolyline(PinakasSyntetagmenon() As Double, Optional closed As Boolean = False, Optional elevation As Double = 0, Optional zoomToLine As Boolean = False)

            Dim myPoints As IntelliCAD.Points = New IntelliCAD.Points
            ' The input is a flat coordinate array converted in one call.
            myPoints = my_autocad.Library.ConvertArrayToPoints(PinakasSyntetagmenon, False)
            Dim polyline As IntelliCAD.LWPolyline
            polyline = my_autocad.ActiveDocument.ModelSpace.AddLightWeightPolyline(myPoints)
            ' Closed joins the last vertex back to the first. Elevation sets one common height for
            ' the whole polyline.
            polyline.Closed = closed
            polyline.Elevation = elevation
            polyline.Update()

            ' When requested, the view is zoomed to the two corners of the polyline's bounding
            ' box.
            If zoomToLine = True Then
                Dim First As IntelliCAD.Point = New IntelliCAD.Point
                Dim Second As IntelliCAD.Point = New IntelliCAD.Point
                polyline.GetBoundingBox(First, Second)
                my_autocad.ZoomWindow(First, Second)
            End If

        End Sub

        Sub AddContourLine(PinakasSyntetagmenon() As Double, Elevation As Double)

            Dim myPoints As IntelliCAD.Points = New IntelliCAD.Points
            Dim i As Integer
            Dim j As Integer = 0
            ' PinakasSyntetagmenon is read as x, y pairs, so it needs an even length. For example,
            ' {0,0,10,5} with Elevation 100 gives vertices (0,0,100) and (10,5,100).
            For i = 0 To UBound(PinakasSyntetagmenon, 1) Step 2

                ' j is the running vertex index, so points are added in input order.
                myPoints.Add(PinakasSyntetagmenon(i), PinakasSyntetagmenon(i + 1), Elevation, j)
                j = j + 1
            Next

            Dim polyline As IntelliCAD.Poly3d
            ' A 3D polyline is used so each vertex carries the Elevation as its z value.
            polyline = my_autocad.ActiveDocument.ModelSpace.Add3DPoly(myPoints)
            polyline.Update()
        End Sub


        Sub Add3DFace(p1() As Double, p2() As Double, p3() As Double, p4() As Double)

            Dim myP1 As IntelliCAD.Point = New IntelliCAD.Point
            Dim myP2 As IntelliCAD.Point = New IntelliCAD.Point
            Dim myP3 As IntelliCAD.Point = New IntelliCAD.Point
            Dim myP4 As IntelliCAD.Point = New IntelliCAD.Point

            myP1.x = p1(0)
            myP1.y = p1(1)
            myP1.z = p1(2)

            myP2.x = p2(0)
            myP2.y = p2(1)
            myP2.z = p2(2)

            myP3.x = p3(0)
            myP3.y = p3(1)
            myP3.z = p3(2)

            myP4.x = p4(0)
            myP4.y = p4(1)
            myP4.z = p4(2)
            ' ModelSpace is cast to IntelliCAD.ModelSpace to reach Add3DFace. The new face is
            ' updated directly on the returned object.
            CType(my_autocad.ActiveDocument.ModelSpace, IntelliCAD.ModelSpace).Add3DFace(myP1, myP2, myP3, myP4).Update()

        End Sub
        Sub zoomWindow(p1() As Double, p2() As Double)

            Dim myP1 As IntelliCAD.Point = New IntelliCAD.Point
            Dim myP2 As IntelliCAD.Point = New IntelliCAD.Point

            myP1.x = p1(0)
            myP1.y = p1(1)
            myP1.z = p1(2)

            myP2.x = p2(0)
            myP2.y = p2(1)
            myP2.z = p2(2)

            ' The two corners can be given in either order as the opposite corners of the window.
            my_autocad.ZoomWindow(myP1, myP2)


        End Sub
        Public Sub myAppActivate()
            ' Brings the running application whose window title matches "ElmeTo" to the
            ' foreground.
            AppActivate("ElmeTo")
        End Sub
        Public Sub Update()
            ' Regenerates only the active viewport.
            my_autocad.ActiveDocument.Regen(IntelliCAD.WhichViewport.vicActiveViewport)
        End Sub
        ''' <summary>
        ''' Returns the picked line's vertices as "x,y" strings rounded to 3 decimals, and reports
        ''' its length through LineLength. For example, a line from (1.23456,0) to (5,2) gives
        ''' "1.235,0" and "5,2". The z values are dropped.
        ''' </summary>
        Public Function GetLineCoordinates(Optional ByRef LineLength As Double = Nothing) As List(Of String)
            Dim LinePoints As List(Of String) = New List(Of String)
            Dim startPoint As IntelliCAD.Point = New IntelliCAD.Point
            Dim ObjEntity As IntelliCAD.Entity

            ' The Greek prompt asks the user to select a line. The pick point is written into
            ' startPoint and not used after that.
            my_autocad.ActiveDocument.Utility.GetEntity(ObjEntity, startPoint, "Επιλέξτε γραμμή:")
            Prompt(vbCrLf)
            ' Only lightweight polylines and simple lines are handled. Other entity kinds get the
            ' Greek message that no line was selected, an empty list, and LineLength unchanged.
            If ObjEntity.EntityName = "LightWeightPolyline" Then
                Dim Lw As IntelliCAD.LWPolyline = CType(ObjEntity, IntelliCAD.LWPolyline)
                Dim LwCoor() As Double = my_autocad.Library.ConvertPointsToArray(Lw.Coordinates, False)
                ' The converted coordinate array is flat x, y pairs, so stepping by 2 gives one
                ' string per vertex.
                For i = 0 To UBound(LwCoor, 1) Step 2
                    ' Math.Round uses round-half-to-even by default, so 2.0005 becomes 2 rather
                    ' than 2.001.
                    Dim cors As String = Math.Round(LwCoor(i), 3) & "," & Math.Round(LwCoor(i + 1), 3)
                    LinePoints.Add(cors)
                Next
                LineLength = Lw.Length
            ElseIf ObjEntity.EntityName = "Line" Then
                Dim Lw As IntelliCAD.Line = CType(ObjEntity, IntelliCAD.Line)
                Dim pt1 As IntelliCAD.Point = Lw.StartPoint
                Dim pt2 As IntelliCAD.Point = Lw.EndPoint
                LinePoints.Add(Math.Round(pt1.x, 3) & "," & Math.Round(pt1.y, 3))
                LinePoints.Add(Math.Round(pt2.x, 3) & "," & Math.Round(pt2.y, 3))
                LineLength = Lw.Length
            Else
                my_autocad.ActiveDocument.Utility.Prompt(vbCrLf & "Δεν επιλέξατε γραμμή")
                Return LinePoints
            End If

            Return LinePoints

        End Function
        ''' <summary>
        ''' Same picking and formatting as GetLineCoordinates, but it gives no length. For a closed
        ''' polyline it adds the first vertex again at the end, so a closed square of 4 vertices
        ''' yields 5 strings.
        ''' </summary>
        Public Function GetLineCoordinates2() As List(Of String)
            Dim LinePoints As List(Of String) = New List(Of String)
            Dim startPoint As IntelliCAD.Point = New IntelliCAD.Point
            Dim ObjEntity As IntelliCAD.Entity

            my_autocad.ActiveDocument.Utility.GetEntity(ObjEntity, startPoint, "Επιλέξτε γραμμή:")
            Prompt(vbCrLf)
            If ObjEntity.EntityName = "LightWeightPolyline" Then
                Dim Lw As IntelliCAD.LWPolyline = CType(ObjEntity, IntelliCAD.LWPolyline)
                Dim LwCoor() As Double = my_autocad.Library.ConvertPointsToArray(Lw.Coordinates, False)
                For i = 0 To UBound(LwCoor, 1) Step 2
                    Dim cors As String = Math.Round(LwCoor(i), 3) & "," & Math.Round(LwCoor(i + 1), 3)
                    LinePoints.Add(cors)
                Next
                'Αν ειναι κλειστό
                If Lw.Closed = True Then
                    ' LwCoor(0) and LwCoor(1) are the first vertex's x and y.
                    LinePoints.Add(Math.Round(LwCoor(0), 3) & "," & Math.Round(LwCoor(1), 3))
                End If

            ElseIf ObjEntity.EntityName = "Line" Then
                Dim Lw As IntelliCAD.Line = CType(ObjEntity, IntelliCAD.Line)
                Dim pt1 As IntelliCAD.Point = Lw.StartPoint
                Dim pt2 As IntelliCAD.Point = Lw.EndPoint
                LinePoints.Add(Math.Round(pt1.x, 3) & "," & Math.Round(pt1.y, 3))
                LinePoints.Add(Math.Round(pt2.x, 3) & "," & Math.Round(pt2.y, 3))
            Else
                my_autocad.ActiveDocument.Utility.Prompt(vbCrLf & "Δεν επιλέξατε γραμμή")
                Return LinePoints
            End If

            Return LinePoints

        End Function


        Public Function GetAngle(myPromt As String) As Double

            ' Nothing as the base point means the angle is taken entirely from the user's input.
            Return my_autocad.ActiveDocument.Utility.GetAngle(Nothing, myPromt)
        End Function
        Public Function GetAngle2(ByVal myPromt As String, strpoint2() As Double) As Double
            ' The array is converted to a point and used as the base point, so the angle is
            ' measured from it to the user's pick.
            Dim mypoint As IntelliCAD.Point = my_autocad.Library.ConvertArrayToPoint(strpoint2, False)
            Return my_autocad.ActiveDocument.Utility.GetAngle(mypoint, myPromt)
        End Function
    End Class
End Class
