' Wraps the AutoCAD COM automation object so the rest of the program can draw, pick and query
' through one place, always via the accadApp property. Most drawing methods create an entity in
' model space, optionally adjust it, then call myCadUpdate so the change shows at once. The
' picking methods ask the user for an entity through Utility.GetEntity and branch on its
' ObjectName before casting it to a polyline, line or raster image. Several methods first test an
' eWVHxdvdya flag and skip or return early. The contour-labelling command sets the active layer
' before it draws, so the labels land on that layer.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports ProtectionCore
Imports GeometryCore

Partial Public Class acad2009_x32_300
    Partial Public Class Class_CadCommands
        ''' <summary>
        ''' Every method reaches AutoCAD through this property, which hands back the shared acad
        ''' object, so all of them act on whichever document is active at call time.
        ''' </summary>
        Private ReadOnly Property accadApp As AcadApplication
            Get
                Return acad
            End Get
        End Property

        ''' <summary>
        ''' Runs only when eWVHxdvdya(16) is True. It labels contour polylines one pick at a time,
        ''' writing the elevation at the pick point, aligned with the nearest segment.
        ''' </summary>
        Public Sub AddElevationStringToContourLine2(LayerNameToAddElevationString As String, TextHeight As Double)
            If eWVHxdvdya(16) Then
                ' New entities go onto the active layer, so switching first puts every label on
                ' the requested layer; Layers.Item needs that layer to exist already.
                LayerActive(LayerNameToAddElevationString)
                Prompt(ekyHrWWdEQ(1718))
                Prompt(ekyHrWWdEQ(1852))
                myCadUpdate()

                Try
                    ' The count only bounds the loop. In practice labelling stops when an
                    ' exception escapes, such as the one GetEntity raises when the pick is
                    ' cancelled, and the empty Catch sends control on to the closing prompt.
                    For i As Integer = 0 To 100000
                        Dim PP As Double(), PointG As AcadEntity
                        ' GetEntity fills PointG with the picked entity and PP with the pick
                        ' point; PP(0) and PP(1) are then used as the 2D label position.
                        accadApp.ActiveDocument.Utility.GetEntity(PointG, PP, ekyHrWWdEQ(1860))
                        If PointG.ObjectName.ToString = ekyHrWWdEQ(1988) Then
                            Dim polyline As Common.AcadLWPolyline
                            polyline = PointG
                            Dim s As String
                            ' Two decimals keep the label short, e.g. an elevation of 123.456
                            ' becomes 123.46.
                            Dim elevation As Double = Math.Round(polyline.Elevation, 2)
                            s = elevation.ToString

                            Dim vArray As Double()
                            vArray = polyline.Coordinates
                            Dim ip As Integer  '' metritis
                            ' Sentinel far larger than any real distance, so the first segment
                            ' tested always becomes the current nearest.
                            Dim minLength As Double = 1.0E+17
                            Dim distance As Double
                            Dim x3 As Double, y3 As Double, x4 As Double, y4 As Double
                            ' Coordinates is a flat x,y list, so each step of 2 looks at one
                            ' segment. For {0,0, 10,0, 10,5}, UBound is 5, so ip runs 2 and 4,
                            ' testing (0,0)-(10,0) and then (10,0)-(10,5).
                            For ip = 2 To UBound(vArray) Step 2
                                distance = distance_point2_line(vArray(ip - 2), vArray(ip - 1), vArray(ip), vArray(ip + 1), PP(0), PP(1))
                                ' A strict less-than keeps the earlier segment when two are
                                ' equally close. For a polyline with a single vertex the loop
                                ' never runs and x3..y4 stay 0.
                                If distance < minLength Then
                                    minLength = distance
                                    x3 = vArray(ip - 2)
                                    y3 = vArray(ip - 1)
                                    x4 = vArray(ip)
                                    y4 = vArray(ip + 1)
                                End If
                            Next
                            Dim angle As Double
                            ' The label is rotated to the direction of the nearest segment, so it
                            ' reads along the contour at the pick point.
                            angle = angle_lineX(x3, y3, x4, y4)


                            ' The rounded Double is turned into text implicitly, and the pick
                            ' point serves as the anchor for the chosen alignment.
                            AddText(elevation, PP, TextHeight, ekyHrWWdEQ(2016), angle)
                        End If
                    Next
                Catch ex As Exception
                End Try

                ' Runs once the loop has ended, whether by reaching its count or by an exception.
                Prompt(ekyHrWWdEQ(2044))
                myCadUpdate()

            End If
            Return
        End Sub

        ''' <summary>
        ''' Returns at once when eWVHxdvdya(20) is True. Outputs are written only when the picked
        ''' entity matches the raster-image name. Otherwise they and returnedMessage keep the
        ''' caller's values.
        ''' </summary>
        Public Sub getImageProperties(ByRef minPoint() As Double, ByRef maxPoint() As Double, _
                                      ByRef InsertionPoint() As Double, _
                                      ByRef imageWidth As Double, ByRef imageHeight As Double, _
                                      ByRef imagePath As String, ByRef imageScale As Double, _
                                      ByRef returnedMessage As String, ByVal myPrompt As String)
            If eWVHxdvdya(20) Then

                Return
            End If

            Dim PickPoint As Object
            Dim ent As AcadEntity
            Try

                ' GetEntity replaces this placeholder with the pick point; only the entity is used
                ' afterwards.
                PickPoint = New Object
                accadApp.ActiveDocument.Utility.GetEntity(ent, PickPoint, myPrompt)
            Catch ex As Exception
                returnedMessage = ekyHrWWdEQ(2052)
                Return
            End Try

            Try
                If ent.ObjectName = ekyHrWWdEQ(2066) Then
                    ' The message is set before any property is read. If a read below throws, it
                    ' is replaced by the failure message, while outputs already assigned keep
                    ' their new values.
                    returnedMessage = ekyHrWWdEQ(2100)
                    Dim rasterImage As AcadRasterImage
                    rasterImage = ent
                    imageWidth = rasterImage.Width
                    imageHeight = rasterImage.Height
                    imagePath = rasterImage.ImageFile
                    imageScale = rasterImage.ScaleFactor
                    InsertionPoint = rasterImage.Origin
                    ' GetBoundingBox writes the image's lower-left and upper-right corners
                    ' straight into the caller's ByRef arrays.
                    rasterImage.GetBoundingBox(minPoint, maxPoint)

                End If
            Catch ex As Exception
                returnedMessage = ekyHrWWdEQ(2108)
            End Try
        End Sub

        Public Sub LayerAdd(ByVal layerName As String)
            Dim newLayer As AcadLayer
            newLayer = accadApp.ActiveDocument.Layers.Add(layerName)
            myCadUpdate()
        End Sub

        Public Sub LayerAddWithColorAndLineWeight(ByVal layerName As String, _
                                                  ByVal CadVersion As String, _
                             Optional ByVal RGB_color As String = "", _
                             Optional ByVal AC_color As String = "", _
                             Optional ByVal Lineweight As Integer = 0)
            Dim newLayer As Common.AcadLayer

            ' Does nothing when eWVHxdvdya(24) is False.
            If eWVHxdvdya(24) Then
                Select Case CadVersion
                    Case ekyHrWWdEQ(2122)
                        ' For the matched version an empty RGB_color adds the layer without a colour.
                        If RGB_color <> "" Then
                            Dim arrayOfColors As String()
                            ' The colour is expected as three comma-separated parts, e.g.
                            ' "255,0,0" gives {"255","0","0"}. Fewer than three parts makes the
                            ' indexing on the SetRGB line throw.
                            arrayOfColors = RGB_color.Split(",")
                            Dim layerColor As Common.AcadAcCmColor
                            ' A colour object is created through the application, filled by
                            ' SetRGB, and only then assigned as the layer's TrueColor.
                            layerColor = accadApp.Application.GetInterfaceObject(ekyHrWWdEQ(2160))
                            layerColor.SetRGB(arrayOfColors(0), arrayOfColors(1), arrayOfColors(2))
                            newLayer = accadApp.ActiveDocument.Layers.Add(layerName)
                            newLayer.TrueColor = layerColor
                            If Lineweight <> 0 Then
                                ' Only 30 maps to a fixed weight (0.30 mm). Any other nonzero
                                ' value becomes the default lineweight, and 0 leaves it as is.
                                Select Case Lineweight
                                    Case 30
                                        newLayer.Lineweight = ACAD_LWEIGHT.acLnWt030
                                    Case Else
                                        newLayer.Lineweight = ACAD_LWEIGHT.acLnWtByLwDefault
                                End Select
                            End If
                            ' Only this branch refreshes the display; the plain Layers.Add calls
                            ' below do not.
                            myCadUpdate()
                        Else
                            newLayer = accadApp.ActiveDocument.Layers.Add(layerName)
                        End If
                    ' For any other version the layer is added plainly, and RGB_color, AC_color
                    ' and Lineweight are ignored.
                    Case Else
                        newLayer = accadApp.ActiveDocument.Layers.Add(layerName)
                End Select
            End If
        End Sub

        Public Sub LayerActive(ByVal layerName As String)
            accadApp.ActiveDocument.ActiveLayer = accadApp.ActiveDocument.Layers.Item(layerName)

        End Sub

        Public Function GetListOfAllLayersName() As System.Collections.Generic.List(Of String)
            Dim myList As Collections.Generic.List(Of String)
            myList = New Collections.Generic.List(Of String)
            Dim myLayers As AcadLayers
            myLayers = accadApp.ActiveDocument.Layers
            ' Walks the collection by index, so names come back in the collection's own order, one
            ' entry per layer.
            For i As Integer = 0 To myLayers.Count - 1
                Dim myLayer As AcadLayer
                myLayer = myLayers.Item(i)
                myList.Add(myLayer.Name.ToString)
            Next
            Return myList
        End Function

        Public Function GetActiveLayerName() As String
            Dim activeLayer As AcadLayer
            activeLayer = accadApp.ActiveDocument.ActiveLayer
            Return activeLayer.Name.ToString
        End Function
        Public Function IsLayerOn(ByVal LayerName As String) As Boolean
            ' Item looks the layer up by name, so the name must already exist in the drawing.
            Return accadApp.ActiveDocument.Layers.Item(LayerName).LayerOn
        End Function

        Sub layerOnOff(ByVal LayerName As String, ByVal OnOff As Boolean)
            ' Switches visibility only; the layer's entities stay in the drawing.
            accadApp.ActiveDocument.Layers.Item(LayerName).LayerOn = OnOff
            myCadUpdate()
        End Sub

        Function LayerExists(ByVal LayerName As String) As Boolean

            ' Scans every layer and returns True at the first exact name match.
            For Each item In accadApp.ActiveDocument.Layers
                Dim layer As AcadLayer = item
                If layer.Name = LayerName Then Return True
            Next

            Return False
        End Function

        Public Function GetPoint(ByVal myPromt As String) As Double()
            Dim resultPoint(2) As Double
            ' No base point is passed, so the pick has no rubber-band line. The preallocated
            ' three-element array is replaced by the one GetPoint returns.
            resultPoint = accadApp.ActiveDocument.Utility.GetPoint(, myPromt)
            Return resultPoint
        End Function

        Public Function GetPoint2(ByVal myPromt As String, ByVal StartPoint As Object) As Double()
            Dim resultPoint(2) As Double
            ' Passing StartPoint makes AutoCAD draw a rubber-band line from it while the user
            ' picks.
            resultPoint = accadApp.ActiveDocument.Utility.GetPoint(StartPoint, myPromt)
            Return resultPoint
        End Function

        Public Function GetCorner(ByVal FirstPoint() As Double, ByVal myPromt As String) As Double()
            Dim resultPoint(2) As Double
            ' GetCorner shows a rectangle from FirstPoint to the cursor and returns the opposite
            ' corner.
            resultPoint = accadApp.ActiveDocument.Utility.GetCorner(FirstPoint, myPromt)
            Return resultPoint
        End Function

        ''' <summary>
        ''' Returns without drawing when eWVHxdvdya(28) is True. An alignment matching no case
        ''' keeps the default left alignment at inpoint.
        ''' </summary>
        Public Sub AddText(ByVal TextString As String, ByVal inpoint() As Double, ByVal textHeight As Double, _
                           Optional ByVal alignment As String = "default", _
                           Optional ByVal rotation As Double = 0, _
                           Optional ByVal RotateBasePoint() As Double = Nothing, _
                           Optional ByVal RotateAngle As Double = 0)
            If eWVHxdvdya(28) Then
                Return
            End If

            Dim attributes As AcadText
            ' The text is first created left-aligned at inpoint. Each matched case below then
            ' moves its anchor to the same point.
            attributes = accadApp.ActiveDocument.ModelSpace.AddText(TextString, inpoint, textHeight)

            Select Case alignment
                Case ekyHrWWdEQ(2204)
                Case ekyHrWWdEQ(2222)
                    attributes.Alignment = AcAlignment.acAlignmentCenter
                    ' Once alignment is no longer left, AutoCAD places text by TextAlignmentPoint
                    ' rather than by the insertion point. Setting it to inpoint keeps the text
                    ' anchored where the caller asked.
                    attributes.TextAlignmentPoint = inpoint
                Case ekyHrWWdEQ(2238)
                    attributes.Alignment = AcAlignment.acAlignmentMiddleCenter
                    attributes.TextAlignmentPoint = inpoint
                Case ekyHrWWdEQ(2266)
                    attributes.Alignment = AcAlignment.acAlignmentMiddleRight
                    attributes.TextAlignmentPoint = inpoint
                Case ekyHrWWdEQ(2292)
                    attributes.Alignment = AcAlignment.acAlignmentMiddleLeft
                    attributes.TextAlignmentPoint = inpoint
                Case ekyHrWWdEQ(2316)
                    ' These cases change only the horizontal or vertical component and leave the
                    ' other at its default.
                    attributes.HorizontalAlignment = AcHorizontalAlignment.acHorizontalAlignmentRight
                    attributes.TextAlignmentPoint = inpoint
                Case ekyHrWWdEQ(2350)
                    attributes.HorizontalAlignment = AcHorizontalAlignment.acHorizontalAlignmentCenter
                    attributes.TextAlignmentPoint = inpoint
                Case ekyHrWWdEQ(2386)
                    attributes.HorizontalAlignment = AcHorizontalAlignment.acHorizontalAlignmentRight
                    attributes.VerticalAlignment = AcVerticalAlignment.acVerticalAlignmentMiddle
                    attributes.TextAlignmentPoint = inpoint
                Case ekyHrWWdEQ(2446)
                    attributes.HorizontalAlignment = AcHorizontalAlignment.acHorizontalAlignmentCenter
                    attributes.VerticalAlignment = AcVerticalAlignment.acVerticalAlignmentTop
                    attributes.TextAlignmentPoint = inpoint
                Case ekyHrWWdEQ(2504)
                    attributes.HorizontalAlignment = AcHorizontalAlignment.acHorizontalAlignmentCenter
                    attributes.VerticalAlignment = AcVerticalAlignment.acVerticalAlignmentMiddle
                    attributes.TextAlignmentPoint = inpoint
                Case Else

            End Select
            ' Rotation is an absolute angle set around the text's own anchor; 0 leaves the text
            ' unrotated.
            If rotation <> 0 Then attributes.Rotation = rotation
            ' Applied after the rotation above, so both can combine. A nonzero RotateAngle needs
            ' RotateBasePoint, because Rotate pivots the whole text about that point.
            If RotateAngle <> 0 Then
                attributes.Rotate(RotateBasePoint, RotateAngle)
            End If
            myCadUpdate()
        End Sub

        Public Sub AddMtext(ByVal InsertionPoint() As Double, ByVal TextWidth As Double, _
              ByVal TextString As String, ByVal TextHeight As Double)

            Dim attributes2 As AcadMText
            attributes2 = accadApp.ActiveDocument.ModelSpace.AddMText(InsertionPoint, TextWidth, TextString)
            ' Height is set after creation because AddMText takes only the point, the width and
            ' the string.
            attributes2.Height = TextHeight
            myCadUpdate()
        End Sub

        Public Sub AddPoint(ByVal InsertionPoint() As Double)
            Dim varObject As AcadPoint
            varObject = accadApp.ActiveDocument.ModelSpace.AddPoint(InsertionPoint)

            myCadUpdate()

        End Sub

        Public Sub AddLine(ByVal StartPoint() As Double, ByVal EndPoint() As Double)
            Dim newLine As AcadLine
            newLine = accadApp.ActiveDocument.ModelSpace.AddLine(StartPoint, EndPoint)
            myCadUpdate()
        End Sub
        Public Sub AddCircle(ByVal simio_isagogis_kuklou() As Double, ByVal aktina As Double)
            Dim newCircle As AcadCircle
            newCircle = accadApp.ActiveDocument.ModelSpace.AddCircle(simio_isagogis_kuklou, aktina)
            myCadUpdate()
        End Sub

        ''' <summary>
        ''' The coordinate array is flat x,y pairs, e.g. {0,0, 10,0, 10,5} gives three vertices.
        ''' elevation sets the Z of the whole polyline.
        ''' </summary>
        Public Sub AddLightWeightPolyline(ByVal PinakasSyntetagmenon() As Double, _
                                          Optional ByVal closed As Boolean = False, _
                                          Optional ByVal elevation As Double = 0, _
                                          Optional ByVal zoomToLine As Boolean = False)

            Dim newPolyline As Common.AcadLWPolyline
            newPolyline = accadApp.ActiveDocument.ModelSpace.AddLightWeightPolyline(PinakasSyntetagmenon)
            newPolyline.Elevation = elevation
            newPolyline.Closed = closed
            myCadUpdate()
            ' The zoom uses the polyline's bounding box after the update, so the view fits exactly
            ' the new line.
            If zoomToLine Then
                Dim minPoint() As Double, maxPoint() As Double
                newPolyline.GetBoundingBox(minPoint, maxPoint)
                accadApp.ZoomWindow(minPoint, maxPoint)
            End If
        End Sub

        Public Sub AddContourLine(ByVal PinakasSyntetagmenon() As Double, _
                                          ByVal Elevation As Double)

            Dim newPolyline As Common.AcadLWPolyline
            ' Same as AddLightWeightPolyline, but always open and with no zoom; the elevation
            ' holds the contour height.
            newPolyline = accadApp.ActiveDocument.ModelSpace.AddLightWeightPolyline(PinakasSyntetagmenon)
            newPolyline.Elevation = Elevation
            myCadUpdate()
        End Sub

        Public Sub Add3DFace(ByVal p1() As Double, ByVal p2() As Double, ByVal p3() As Double, ByVal p4() As Double)

            Dim ob3dface As Common.Acad3DFace
            ' All four corners are required. Repeating p3 as p4 gives a triangular face.
            ob3dface = accadApp.ActiveDocument.ModelSpace.Add3DFace(p1, p2, p3, p4)
            myCadUpdate()
        End Sub

        Public Sub zoomWindow(ByVal p1() As Double, ByVal p2() As Double)
            accadApp.ZoomWindow(p1, p2)
        End Sub

        Public Sub myAppActivate()
            Dim myproc As System.Diagnostics.Process()
            Dim s As String
            ' Takes the first process whose name matches and brings its main window forward by
            ' title; with no match, indexing myproc(0) throws.
            myproc = System.Diagnostics.Process.GetProcessesByName(ekyHrWWdEQ(2568))
            s = myproc(0).MainWindowTitle
            AppActivate(s)
            Return
        End Sub

        Public Sub myCadUpdate()
            ' Redraws the application window so entities added through COM appear without waiting
            ' for AutoCAD to refresh.
            accadApp.Update()

        End Sub

        Public Function GetLineCoordinates(Optional ByRef LineLength As Double = 0) As Generic.List(Of String)
            ' Returns Nothing, not an empty list, when eWVHxdvdya(32) is True.
            If eWVHxdvdya(32) Then
                Return Nothing
            End If

            Dim myList As Generic.List(Of String)
            Dim ent As AcadEntity
            Dim polyline As Common.AcadLWPolyline
            myList = New Generic.List(Of String)
            Dim PickPoint As Object
            Dim i As Integer
            Dim s As String
            Dim line As AcadLine
            Dim startPoint() As Double
            Dim endPoint() As Double
            ' The entity and its type test drive everything below; the pick point itself is not
            ' used.
            accadApp.ActiveDocument.Utility.GetEntity(ent, PickPoint, ekyHrWWdEQ(2580))
            If ent.ObjectName = ekyHrWWdEQ(2616) Then
                polyline = ent
                Dim vArray As Double()
                vArray = polyline.Coordinates
                ' Each vertex becomes one string of x and y rounded to 3 decimals, e.g. (1.23456,
                ' 7.8) becomes 1.235 and 7.8 joined by the separator.
                For i = 0 To UBound(vArray) Step 2
                    s = Math.Round(vArray(i), 3) & ekyHrWWdEQ(2644) & Math.Round(vArray(i + 1), 3)
                    myList.Add(s)
                Next
                ' LineLength is written only for a polyline or a line. For any other entity it
                ' keeps the caller's value.
                LineLength = polyline.Length
            ElseIf ent.ObjectName = ekyHrWWdEQ(2650) Then
                line = ent
                startPoint = line.StartPoint
                endPoint = line.EndPoint
                myList.Add(Math.Round(startPoint(0), 3) & ekyHrWWdEQ(2670) & Math.Round(startPoint(1), 3))
                myList.Add(Math.Round(endPoint(0), 3) & ekyHrWWdEQ(2676) & Math.Round(endPoint(1), 3))
                LineLength = line.Length

            Else
                ' An unsupported entity only prompts the user and returns the still-empty list, so
                ' callers get an empty list here rather than Nothing.
                accadApp.ActiveDocument.Utility.Prompt(ekyHrWWdEQ(2682))
                Return myList
            End If

            Return myList
        End Function

        Public Function GetLineCoordinates2() As Generic.List(Of String)
            If eWVHxdvdya(36) Then
                Return Nothing
            End If

            Dim myList As Generic.List(Of String)
            Dim ent As AcadEntity
            Dim polyline As Common.AcadLWPolyline
            myList = New Generic.List(Of String)
            Dim PickPoint As Object
            Dim i As Integer
            Dim s As String
            Dim line As AcadLine
            Dim startPoint() As Double
            Dim endPoint() As Double
            accadApp.ActiveDocument.Utility.GetEntity(ent, PickPoint, ekyHrWWdEQ(2730))
            If ent.ObjectName = ekyHrWWdEQ(2766) Then
                polyline = ent
                Dim vArray As Double()
                vArray = polyline.Coordinates
                For i = 0 To UBound(vArray) Step 2
                    s = Math.Round(vArray(i), 3) & ekyHrWWdEQ(2794) & Math.Round(vArray(i + 1), 3)
                    myList.Add(s)
                Next
                ' A closed polyline gets its first vertex appended again, so four vertices yield
                ' five strings and the last segment back to the start is explicit.
                If polyline.Closed Then
                    myList.Add(Math.Round(vArray(0), 3) & ekyHrWWdEQ(2800) & Math.Round(vArray(1), 3))
                End If
            ElseIf ent.ObjectName = ekyHrWWdEQ(2806) Then
                line = ent
                startPoint = line.StartPoint
                endPoint = line.EndPoint
                myList.Add(Math.Round(startPoint(0), 3) & ekyHrWWdEQ(2826) & Math.Round(startPoint(1), 3))
                myList.Add(Math.Round(endPoint(0), 3) & ekyHrWWdEQ(2832) & Math.Round(endPoint(1), 3))


            Else
                ' As in GetLineCoordinates, any other entity yields an empty list after the
                ' prompt.
                accadApp.ActiveDocument.Utility.Prompt(ekyHrWWdEQ(2838))
                Return myList
            End If

            Return myList
        End Function

        Public Function GetAngle(ByVal myPromt As String) As Double
            ' No base point is passed, so the user either types an angle or picks two points to
            ' define it.
            Return accadApp.ActiveDocument.Utility.GetAngle(, myPromt)
        End Function

    End Class

End Class
