' Drives a running BricsCAD session through its COM automation objects. It asks the user to pick
' entities, points, corners and angles, manages layers, and adds text, lines, circles, points,
' polylines and 3D faces to model space. It also reads coordinates back from picked lines and
' polylines. Every call goes through the cadApp property, so all members share one application
' object and act on its active document, and most drawing and layer methods end with myCadUpdate
' so the change shows at once. AddElevationStringToContourLine2 ties several together: it
' activates a layer with LayerActive, then repeatedly picks a contour polyline, finds the segment
' nearest the pick point and labels it through AddText.
Partial Public Class bricscad_2025
    Partial Public Class Class_CadCommands

        ''' <summary>
        ''' Read-only access to myBricsCad; every member reaches the application, its active
        ''' document and model space through here instead of holding its own reference.
        ''' </summary>
        Private ReadOnly Property cadApp As BricscadApp.AcadApplication
            Get
                Return myBricsCad
            End Get
        End Property

        ''' <summary>
        ''' Labels contour polylines with their elevation. Each pass picks one entity; if it is a
        ''' lightweight polyline, its elevation, rounded to 2 decimals, is written at the pick point
        ''' and turned to follow the polyline segment closest to that point. Other entity types are
        ''' skipped and picking continues.
        ''' </summary>
        Sub AddElevationStringToContourLine2(ByVal LayerNameToAddElevationString As String, ByVal TextHeight As Double)
            Dim tmpObj As BricscadDb.AcadEntity
            Dim tmpVariant As Object
            Dim BasePoint As Double()

            Dim SelectedEntity As BricscadDb.AcadEntity
            Dim SelectedEntityPoints() As Double
            Dim vertex0 As Integer
            Dim hi As Double
            Dim pointX, pointY As Double

            ' The target layer must already exist, since LayerActive looks it up by name, and this
            ' call sits outside the Try, so an error from it is not caught here.
            LayerActive(LayerNameToAddElevationString)
            Prompt("Παρακαλώ επιλέξτε πολυγραμμή με μίκος τις πυκνότητας." + vbCrLf)
            Prompt("Θα αρχίσει η συγγραφή για κάθε μια από τις επιλεγμένες πολυγραμμές." + vbCrLf)
            myCadUpdate()

            ' The loop has no normal exit before its bound: it ends when a pick or a later step
            ' raises an exception, which the empty Catch swallows so control falls through to the
            ' completion message.
            Try
                For i = 0 To 100000
                    With cadApp.ActiveDocument.Utility
                        .GetEntity(tmpObj, tmpVariant, "Διάλεξε σημείο αρχής.")
                    End With
                    ' GetEntity returns the picked point in tmpVariant; it serves both as the text
                    ' insertion point and as the reference for the nearest-segment search.
                    BasePoint = tmpVariant
                    SelectedEntity = tmpObj
                    If SelectedEntity.ObjectName.ToString = "AcDbPolyline" Then
                        Dim ContourLine As BricscadDb.AcadLWPolyline
                        ContourLine = SelectedEntity
                        Dim contourElevation As Double
                        ' Elevation is the polyline's single Z value; rounding fixes the label
                        ' text, so 125.4567 becomes 125.46.
                        contourElevation = Math.Round(ContourLine.Elevation, 2)
                        contourElevation.ToString()
                        SelectedEntityPoints = ContourLine.Coordinates
                        Dim Mindistance As Double
                        ' Starts above any real distance so the first tested segment always
                        ' replaces it and the four endpoint variables get filled.
                        Mindistance = 10 ^ 17 'σαν +άπειρο
                        Dim mindistanceX0, mindistanceY0, mindistanceX1, mindistanceY1 As Double
                        ' Coordinates is a flat x,y list, so vertex k sits at indexes 2k and 2k+1,
                        ' and each pass tests the segment from the previous vertex to this one.
                        ' For 3 vertices (6 values, upper bound 5) vertex0 takes 2 and 4, testing
                        ' segments 0–1 and 1–2. Only consecutive pairs are tested, none from the
                        ' last vertex back to the first.
                        For vertex0 = 2 To UBound(SelectedEntityPoints) Step 2
                            pointX = SelectedEntityPoints(vertex0 - 2)
                            pointY = SelectedEntityPoints(vertex0 - 1)
                            Dim distance = GeometryLib.GeometryFunctions.DistancePointToSegment(pointX, pointY, SelectedEntityPoints(vertex0), SelectedEntityPoints(vertex0 + 1), BasePoint(0), BasePoint(1))
                            ' Strict less-than keeps the earlier segment when two are equally
                            ' close.
                            If distance < Mindistance Then
                                Mindistance = distance
                                mindistanceX0 = SelectedEntityPoints(vertex0 - 2)
                                mindistanceY0 = SelectedEntityPoints(vertex0 - 1)
                                mindistanceX1 = SelectedEntityPoints(vertex0)
                                mindistanceY1 = SelectedEntityPoints(vertex0 + 1)
                            End If
                        Next
                        ' The angle of the winning segment, measured from its first to its second
                        ' endpoint, becomes the text rotation, so the label runs along the contour
                        ' where the user picked.
                        hi = GeometryLib.GeometryFunctions.SegmentAngle(mindistanceX0, mindistanceY0, mindistanceX1, mindistanceY1)
                        ' The Double elevation is converted to the text string; "auto1" matches no
                        ' alignment case in AddText, so the text keeps its plain insertion at
                        ' BasePoint.
                        AddText(contourElevation, BasePoint, TextHeight, "auto1", hi)
                    End If
                Next
            Catch ex As Exception
            End Try

            Prompt("Η συγγραφή ολοκληρώθηκε." + vbCrLf)

            myCadUpdate()
        End Sub

        ''' <summary>
        ''' Reports a picked raster image through its ByRef parameters: size, file path, scale,
        ''' origin and bounding-box corners. If picking fails, only returnedMessage is set before
        ''' returning. If the pick is not a raster image, no output is touched, returnedMessage
        ''' included, so it keeps whatever the caller passed in.
        ''' </summary>
        Sub getImageProperties(ByRef minPoint As Double(), ByRef maxPoint As Double(), ByRef InsertionPoint As Double(), ByRef imageWidth As Double, ByRef imageHeight As Double, ByRef imagePath As String, ByRef imageScale As Double, ByRef returnedMessage As String, ByVal myPrompt As String)
            Dim objSelectedEntity As BricscadDb.AcadEntity
            Dim tmpVar As New Object
            Try
                With cadApp.ActiveDocument.Utility
                    .GetEntity(objSelectedEntity, tmpVar, myPrompt)
                End With
            Catch ex As Exception
                returnedMessage = "Προέκυγε σφάλμα στην επιλογή οντότητας..."
                Exit Sub
            End Try
            Try
                If objSelectedEntity.ObjectName = "AcDbRasterImage" Then
                    returnedMessage = "Επιλέχτηκε εικόνα, οι ιδιότητες της εικόνας εφορτώθηκαν"
                    Dim img As BricscadDb.AcadRasterImage
                    img = objSelectedEntity
                    imageWidth = img.Width
                    imageHeight = img.Height
                    imagePath = img.ImageFile
                    imageScale = img.ScaleFactor
                    InsertionPoint = img.Origin
                    ' GetBoundingBox fills minPoint and maxPoint with the lower-left and
                    ' upper-right corners of the image's extent.
                    img.GetBoundingBox(minPoint, maxPoint)
                End If
            Catch ex As Exception
                ' A failure partway through can leave some outputs already assigned; only the
                ' message marks that the read did not finish.
                returnedMessage = "Προέκυψε σφάλμα στην επιλογή εικόνας..."
            End Try
        End Sub


        Sub LayerAdd(layerName As String)
            cadApp.ActiveDocument.Layers.Add(layerName)
            myCadUpdate()
        End Sub

        ''' <summary>
        ''' Creates a layer, coloured only when CadVersion is "Bricscad" and RGB_color holds three
        ''' comma-separated components such as "255,128,0". Only that coloured path calls
        ''' myCadUpdate; the plain Layers.Add branches return without a refresh.
        ''' </summary>
        Sub LayerAddWithColorAndLineWeight(layerName As String, CadVersion As String, Optional RGB_color As String = "", Optional AC_color As String = "", Optional Lineweight As Integer = 0)
            Select Case CadVersion

                Case "Bricscad"
                    ' With "Bricscad" and an empty RGB_color, the layer is created without a colour.
                    If RGB_color <> "" Then

                        Dim tmpColor As BricscadDb.AcadAcCmColor
                        Dim newLayer As BricscadDb.AcadLayer
                        Dim colorArray As String()
                        ' "255,128,0" splits into three strings passed to SetRGB as red, green and
                        ' blue; fewer than three parts makes the indexing fail.
                        colorArray = RGB_color.Split(","c)
                        ' The true-colour object is created through the application's interface
                        ' factory by its ProgID, then assigned to the new layer's TrueColor.
                        tmpColor = cadApp.Application.GetInterfaceObject("BricscadColor.AcCmColor.24")
                        tmpColor.SetRGB(colorArray(0), colorArray(1), colorArray(2))
                        newLayer = cadApp.ActiveDocument.Layers.Add(layerName)
                        newLayer.TrueColor = tmpColor

                        ' Only 30 maps to a fixed 0.30 mm weight. Other non-zero values become
                        ' the default lineweight, and 0 leaves the new layer's default.
                        If Lineweight <> 0 Then
                            Select Case Lineweight
                                Case 30
                                    newLayer.Lineweight = BricscadDb.ACAD_LWEIGHT.acLnWt030
                                Case Else
                                    newLayer.Lineweight = BricscadDb.ACAD_LWEIGHT.acLnWtByLwDefault
                            End Select
                        End If

                        myCadUpdate()
                        Exit Sub
                    Else
                        cadApp.ActiveDocument.Layers.Add(layerName)
                    End If
                Case Else
                    cadApp.ActiveDocument.Layers.Add(layerName)
            End Select
        End Sub

        ''' <summary>
        ''' Makes the named layer current so entities added afterwards land on it; Layers.Item
        ''' raises an error if no layer has that name.
        ''' </summary>
        Sub LayerActive(layerName As String)
            Dim aLayer As BricscadDb.AcadLayer
            aLayer = cadApp.ActiveDocument.Layers.Item(layerName)
            cadApp.ActiveDocument.ActiveLayer = aLayer
        End Sub

        Public Function GetListOfAllLayersName() As List(Of String)

            Dim layerNameList As New List(Of String)
            Dim i As Integer
            Dim aLayer As BricscadDb.AcadLayer
            Dim allLayers As BricscadDb.AcadLayers

            allLayers = cadApp.ActiveDocument.Layers
            ' Walks the collection by index from 0 to Count − 1, so names come back in collection
            ' order.
            For i = 0 To allLayers.Count - 1
                aLayer = allLayers.Item(i)
                layerNameList.Add(aLayer.Name.ToString)
            Next i

            Return layerNameList

        End Function

        Public Function GetActiveLayerName() As String

            Return cadApp.ActiveDocument.ActiveLayer.Name.ToString

        End Function

        ''' <summary>
        ''' Reads the on/off flag of the named layer, which must exist for Layers.Item to find it.
        ''' </summary>
        Public Function IsLayerOn(LayerName As String) As Boolean
            Return cadApp.ActiveDocument.Layers.Item(LayerName).LayerOn
        End Function

        ''' <summary>
        ''' Refreshes right after the switch so the layer's entities appear or disappear at once.
        ''' </summary>
        Sub layerOnOff(LayerName As String, OnOff As Boolean)
            cadApp.ActiveDocument.Layers.Item(LayerName).LayerOn = OnOff
            myCadUpdate()
        End Sub

        ''' <summary>
        ''' Compares each layer name with =; unlike Layers.Item it does not fail on an unknown name,
        ''' so it can be checked before LayerActive, IsLayerOn or layerOnOff.
        ''' </summary>
        Public Function LayerExists(LayerName As String) As Boolean
            For Each layer As BricscadDb.AcadLayer In cadApp.ActiveDocument.Layers
                If layer.Name = LayerName Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' With the base point omitted, no rubber-band line is drawn while picking. The pre-sized
        ''' array is simply replaced by the x, y, z array GetPoint returns.
        ''' </summary>
        Public Function GetPoint(myPromt As String) As Double()
            Dim InsertionPoint(2) As Double
            InsertionPoint = cadApp.ActiveDocument.Utility.GetPoint(, myPromt)

            Return InsertionPoint

        End Function

        ''' <summary>
        ''' Same as GetPoint, but a rubber-band line from StartPoint follows the cursor.
        ''' </summary>
        Public Function GetPoint2(myPromt As String, StartPoint As Double()) As Double()
            Dim InsertionPoint(2) As Double
            InsertionPoint = cadApp.ActiveDocument.Utility.GetPoint(StartPoint, myPromt)

            Return InsertionPoint

        End Function
        ''' <summary>
        ''' The user drags a rectangle from FirstPoint; the opposite corner is returned.
        ''' </summary>
        Public Function GetCorner(FirstPoint As Double(), myPromt As String) As Double()
            Dim InsertionPoint(2) As Double
            InsertionPoint = cadApp.ActiveDocument.Utility.GetCorner(FirstPoint, myPromt)

            Return InsertionPoint

        End Function

        ''' <summary>
        ''' Adds single-line text in model space at inpoint, then applies an alignment, an absolute
        ''' rotation and an optional extra rotation, in that order.
        ''' </summary>
        Sub AddText(TextString As String, inpoint As Double(), textHeight As Double, Optional alignment As String = "default", Optional rotation As Double = 0, Optional RotateBasePoint As Double() = Nothing, Optional RotateAngle As Double = 0)
            Dim newText As BricscadDb.AcadText = cadApp.ActiveDocument.ModelSpace.AddText(TextString, inpoint, textHeight)
            ' Any name not listed, including "default", leaves the text left-aligned on its
            ' baseline at inpoint. For listed names TextAlignmentPoint is set to inpoint, so the
            ' chosen anchor rather than the left baseline sits on the point. "down" sets the same
            ' alignment as "midmid".
            Select Case alignment
                Case "mid1"
                    newText.Alignment = BricscadDb.AcAlignment.acAlignmentCenter
                    newText.TextAlignmentPoint = inpoint
                Case "middle"
                    newText.Alignment = BricscadDb.AcAlignment.acAlignmentMiddleCenter
                    newText.TextAlignmentPoint = inpoint

                Case "midright"
                    newText.Alignment = BricscadDb.AcAlignment.acAlignmentMiddleRight
                    newText.TextAlignmentPoint = inpoint

                Case "midleft"
                    newText.Alignment = BricscadDb.AcAlignment.acAlignmentMiddleLeft
                    newText.TextAlignmentPoint = inpoint

                Case "right"
                    newText.HorizontalAlignment = BricscadDb.AcHorizontalAlignment.acHorizontalAlignmentRight
                    newText.TextAlignmentPoint = inpoint

                Case "mid"
                    newText.HorizontalAlignment = BricscadDb.AcHorizontalAlignment.acHorizontalAlignmentCenter
                    newText.TextAlignmentPoint = inpoint

                Case "midmid"
                    newText.HorizontalAlignment = BricscadDb.AcHorizontalAlignment.acHorizontalAlignmentCenter
                    newText.VerticalAlignment = BricscadDb.AcVerticalAlignment.acVerticalAlignmentMiddle
                    newText.TextAlignmentPoint = inpoint

                Case "upTop"
                    newText.HorizontalAlignment = BricscadDb.AcHorizontalAlignment.acHorizontalAlignmentCenter
                    newText.VerticalAlignment = BricscadDb.AcVerticalAlignment.acVerticalAlignmentTop
                    newText.TextAlignmentPoint = inpoint
                Case "down"
                    newText.HorizontalAlignment = BricscadDb.AcHorizontalAlignment.acHorizontalAlignmentCenter
                    newText.VerticalAlignment = BricscadDb.AcVerticalAlignment.acVerticalAlignmentMiddle
                    newText.TextAlignmentPoint = inpoint
            End Select
            ' rotation replaces the text angle; zero is skipped because new text already has that
            ' angle.
            If rotation <> 0 Then
                newText.Rotation = rotation
            End If
            ' RotateAngle then turns the text around RotateBasePoint on top of any rotation set
            ' above, so RotateBasePoint must be supplied whenever RotateAngle is non-zero.
            If RotateAngle <> 0 Then newText.Rotate(RotateBasePoint, RotateAngle)


            myCadUpdate()
        End Sub

        Sub AddMtext(ByVal InsertionPoint As Double(), ByVal TextWidth As Double, ByVal TextString As String, ByVal TextHeight As Double)
            Dim newMtext As BricscadDb.AcadMText
            newMtext = cadApp.ActiveDocument.ModelSpace.AddMText(InsertionPoint, TextWidth, TextString)
            ' Height is set after creation because AddMText takes only the point, width and
            ' string.
            newMtext.Height = TextHeight

            myCadUpdate()
        End Sub
        Sub AddPoint(InsertionPoint As Double())
            Dim newPoint As BricscadDb.AcadPoint
            newPoint = cadApp.ActiveDocument.ModelSpace.AddPoint(InsertionPoint)
            myCadUpdate()
        End Sub

        Sub AddLine(StartPoint As Double(), EndPoint As Double())
            Dim newLine As BricscadDb.AcadLine = cadApp.ActiveDocument.ModelSpace.AddLine(StartPoint, EndPoint)
            myCadUpdate()
        End Sub

        Sub AddCircle(simio_isagogis_kuklou As Double(), aktina As Double)
            Dim newcircle As BricscadDb.AcadCircle = cadApp.ActiveDocument.ModelSpace.AddCircle(simio_isagogis_kuklou, aktina)
            myCadUpdate()
        End Sub
        ''' <summary>
        ''' PinakasSyntetagmenon is a flat x,y array, one pair per vertex; {0,0, 10,0, 10,5} gives
        ''' three vertices. Elevation gives the polyline its single Z, and closed adds the segment
        ''' back to the first vertex.
        ''' </summary>
        Sub AddLightWeightPolyline(ByVal PinakasSyntetagmenon() As Double, Optional ByVal closed As Boolean = False, Optional ByVal elevation As Double = 0, Optional zoomToLine As Boolean = False)
            Dim objAcadLWPolyline As BricscadDb.AcadLWPolyline
            objAcadLWPolyline = cadApp.ActiveDocument.ModelSpace.AddLightWeightPolyline(PinakasSyntetagmenon)
            objAcadLWPolyline.Elevation = elevation
            objAcadLWPolyline.Closed = closed
            ' The refresh comes before the optional zoom, which uses the polyline's bounding-box
            ' corners as the zoom window.
            myCadUpdate()
            Dim mingetEntityboxpoint(), maxgetEntityboxPoint() As Double
            If zoomToLine = True Then
                objAcadLWPolyline.GetBoundingBox(mingetEntityboxpoint, maxgetEntityboxPoint)
                cadApp.ZoomWindow(mingetEntityboxpoint, maxgetEntityboxPoint)
            End If
        End Sub
        ''' <summary>
        ''' Takes the same flat x,y input as AddLightWeightPolyline; the polyline stays open and
        ''' carries the contour height as its Elevation, the value AddElevationStringToContourLine2
        ''' reads back for its label.
        ''' </summary>
        Sub AddContourLine(ByVal PinakasSyntetagmenon() As Double, ByVal Elevation As Double)
            Dim contourline As BricscadDb.AcadLWPolyline
            contourline = cadApp.ActiveDocument.ModelSpace.AddLightWeightPolyline(PinakasSyntetagmenon)
            contourline.Elevation = Elevation
            myCadUpdate()
        End Sub
        Sub Add3DFace(ByVal p1() As Double, ByVal p2() As Double, ByVal p3() As Double, ByVal p4() As Double)
            cadApp.ActiveDocument.ModelSpace.Add3DFace(p1, p2, p3, p4)
            myCadUpdate()
        End Sub

        ''' <summary>
        ''' Unlike most members here, this does not call myCadUpdate.
        ''' </summary>
        Sub zoomWindow(ByVal p1() As Double, ByVal p2() As Double)
            cadApp.ZoomWindow(p1, p2)
        End Sub
        Sub myAppActivate()
            ' Brings the first process named bricscad to the foreground by its main window title;
            ' at least one such process must be running, or indexing the empty array fails.
            AppActivate(Process.GetProcessesByName("bricscad")(0).MainWindowTitle)
        End Sub


        ''' <summary>
        ''' Redraws the application so changes made through automation become visible.
        ''' </summary>
        Sub myCadUpdate()
            cadApp.Update()
        End Sub

        ''' <summary>
        ''' Returns the vertices of a picked polyline or line as "x,y" strings rounded to 3 decimals
        ''' and sets LineLength to its length. Any other entity gets a prompt and an empty list,
        ''' leaving LineLength unchanged. Numbers become text under the current culture, so the
        ''' decimal separator follows system settings.
        ''' </summary>
        Public Function GetLineCoordinates(Optional ByRef LineLength As Double = 0) As List(Of String)

            Dim SegmentDescriptionList As New List(Of String)
            Dim tmpobj As BricscadDb.AcadEntity
            Dim tmpvariant As Object
            Dim SelectedEntity As BricscadDb.AcadEntity
            Dim SelectedEntityPoints() As Double
            Dim indexP As Integer


            With cadApp.ActiveDocument.Utility
                ' There is no Try here, so an error from GetEntity reaches the caller.
                .GetEntity(tmpobj, tmpvariant, "Διάλεξε αντικείμενο.")
            End With


            SelectedEntity = tmpobj
            If SelectedEntity.ObjectName = "AcDbPolyline" Then
                Dim poly As BricscadDb.AcadLWPolyline
                poly = SelectedEntity
                SelectedEntityPoints = poly.Coordinates
                ' Steps through the flat coordinate list two values at a time; a vertex at
                ' 12.34567, 8.9 becomes "12.346,8.9". For a closed polyline the first vertex is
                ' not repeated at the end.
                For indexP = 0 To UBound(SelectedEntityPoints) Step 2
                    Dim point As String
                    point = Math.Round(SelectedEntityPoints(indexP), 3) & "," & Math.Round(SelectedEntityPoints(indexP + 1), 3)
                    SegmentDescriptionList.Add(point)
                Next
                LineLength = poly.Length
            ElseIf SelectedEntity.ObjectName = "AcDbLine" Then
                Dim seg As BricscadDb.AcadLine
                seg = SelectedEntity
                Dim startPoint() As Double
                Dim endPoint() As Double
                startPoint = seg.StartPoint
                endPoint = seg.EndPoint
                SegmentDescriptionList.Add(Math.Round(startPoint(0), 3) & "," & Math.Round(startPoint(1), 3))
                SegmentDescriptionList.Add(Math.Round(endPoint(0), 3) & "," & Math.Round(endPoint(1), 3))
                LineLength = seg.Length
            Else
                cadApp.ActiveDocument.Utility.Prompt("Επιλέγηκε μη πολυγραμμή, ή μη γραμμή.")
                Return SegmentDescriptionList
            End If

            Return SegmentDescriptionList

        End Function

        ''' <summary>
        ''' Works like GetLineCoordinates but reports no length, and for closed polylines it returns
        ''' one extra entry.
        ''' </summary>
        Function GetLineCoordinates2() As List(Of String)
            Dim SegmentDescriptionList As New List(Of String)
            Dim tmpobj As BricscadDb.AcadEntity
            Dim tmpvariant As Object
            Dim SelectedEntity As BricscadDb.AcadEntity
            Dim SelectedEntityPoints() As Double
            With cadApp.ActiveDocument.Utility
                .GetEntity(tmpobj, tmpvariant, "Διάλεξε αντικείμενο.")
            End With

            SelectedEntity = tmpobj
            If SelectedEntity.ObjectName = "AcDbPolyline" Then
                Dim objSelectedPolyline As BricscadDb.AcadLWPolyline
                objSelectedPolyline = SelectedEntity
                SelectedEntityPoints = objSelectedPolyline.Coordinates
                For indexP = 0 To UBound(SelectedEntityPoints) Step 2
                    Dim point As String
                    point = Math.Round(SelectedEntityPoints(indexP), 3) & "," & Math.Round(SelectedEntityPoints(indexP + 1), 3)
                    SegmentDescriptionList.Add(point)
                Next
                ' Appending the first vertex again makes the list trace the whole outline, so a
                ' closed square yields five entries instead of four.
                If objSelectedPolyline.Closed = True Then
                    SegmentDescriptionList.Add(Math.Round(SelectedEntityPoints(0), 3) & "," & Math.Round(SelectedEntityPoints(1), 3))
                End If
            ElseIf SelectedEntity.ObjectName = "AcDbLine" Then
                Dim seg As BricscadDb.AcadLine
                seg = SelectedEntity
                Dim startPoint() As Double
                Dim endPoint() As Double
                startPoint = seg.StartPoint
                endPoint = seg.EndPoint
                SegmentDescriptionList.Add(Math.Round(startPoint(0), 3) & "," & Math.Round(startPoint(1), 3))

                SegmentDescriptionList.Add(Math.Round(endPoint(0), 3) & "," & Math.Round(endPoint(1), 3))
            Else
                cadApp.ActiveDocument.Utility.Prompt("Επιλέγηκε μη πολυγραμμή, ή μη γραμμή.")
                Return SegmentDescriptionList
            End If
            Return SegmentDescriptionList
        End Function

        ''' <summary>
        ''' With no base point given, the user shows the angle by picking or typing it, and the
        ''' value from Utility.GetAngle is returned unchanged.
        ''' </summary>
        Function GetAngle(myPromt As String) As Double
            Return cadApp.ActiveDocument.Utility.GetAngle(, myPromt)
        End Function

    End Class

End Class
