' Drives a running AutoCAD session through its COM automation interface: it manages layers, asks
' the user for points, corners, angles and entities, adds text, lines, circles, polylines and 3D
' faces to model space, and reads or rewrites picked lines and polylines. Every call into the
' drawing goes through the my_acadApp property, and most methods that change the drawing end with
' myCadUpdate so the screen shows the change. Several entry points first call eWVHxdvdya with a
' number and carry on only for one of its results. The result they expect is not the same in every
' method, so check each method before changing it. AddElevationStringToContourLine2 chains
' LayerActive, an entity pick and AddText, and AddContourLine writes the Elevation that it later
' reads back.
Partial Public Class acad2021_x64_300

    Partial Public Class Class_CadCommands

        ''' <summary>
        ''' Gives the class's methods one access point to the application object, returning acadApp
        ''' unchanged on each read.
        ''' </summary>
        Private ReadOnly Property my_acadApp As AutoCAD.AcadApplication
            Get
                Return acadApp
            End Get
        End Property

        ''' <summary>
        ''' Labels picked contour polylines with their elevation in a loop. Each pick reads the
        ''' polyline's elevation and finds the segment nearest the pick point. It then writes the
        ''' elevation as text at the pick point, using a rotation derived from that segment. The
        ''' text goes on LayerNameToAddElevationString, which becomes the active layer and stays
        ''' active afterwards.
        ''' </summary>
        Public Sub AddElevationStringToContourLine2(LayerNameToAddElevationString As String, TextHeight As Double)
            ' Runs only when eWVHxdvdya(16) returns True; otherwise nothing is prompted or drawn.
            If Not eWVHxdvdya(16) Then
                Exit Sub
            End If
            Dim ekseresi As Integer, vector() As Double, keimeno As String, kalziedes As AutoCAD.AcadLWPolyline
            Dim enam As AutoCAD.AcadEntity, coordinates() As Double
            Dim allagi As Double, gonia_grammis As Double
            Dim distance As Double, min_distance As Double
            Dim startlineX As Double, startlineY As Double, endlineX As Double, endlineY As Double
            Dim timi As Integer

            ' LayerActive looks the layer up by name, so it must already exist, for example
            ' created with LayerAdd.
            LayerActive(LayerNameToAddElevationString)
            Prompt("Pick on a contour line to add its elevation")
            Prompt("Προς το παρόν δεν παίζει ρόλο η ενέργεια σου, απλώς πάτα escape.")
            myCadUpdate()
            ' The loop has no exit of its own besides its 100001-iteration bound. In practice it
            ' ends when GetEntity raises an error, as when the user presses Escape, and the empty
            ' Catch swallows that so the closing prompt still runs. Any other error inside the
            ' loop also ends it silently.
            Try
                For ekseresi = 0 To 100000
                    ' vector receives the picked point (X, Y, Z), and only lightweight polylines
                    ' (object name AcDbPolyline) are labelled. A pick of any other entity is
                    ' ignored and the loop asks again.
                    my_acadApp.ActiveDocument.Utility.GetEntity(enam, vector, "")
                    'prepei na einai kalziedes mono
                    If enam.ObjectName.ToString = "AcDbPolyline" Then
                        kalziedes = enam
                        ' The label is the elevation rounded to two decimals, e.g. 152.3468
                        ' becomes 152.35.
                        allagi = System.Math.Round(kalziedes.Elevation, 2)
                        keimeno = allagi.ToString
                        coordinates = kalziedes.Coordinates
                        ' Start value far above any realistic distance, so the first segment's
                        ' distance replaces it.
                        min_distance = 1.0E+17
                        ' Coordinates is a flat X,Y list, so each step tests the pair at timi-2
                        ' against the pair at timi. For vertices (0,0),(10,0),(10,10) the array
                        ' has six values and UBound is 5. timi then takes 2 and 4, testing
                        ' (0,0)-(10,0) and then (10,0)-(10,10). The closing segment of a closed
                        ' polyline is not tested. With a single vertex the loop does not run, and
                        ' the segment ends keep the values from an earlier pick or zero.
                        For timi = 2 To UBound(coordinates) Step 2
                            distance = Geometry.distancetoline(coordinates(timi - 2), coordinates(timi - 1), coordinates(timi), coordinates(timi + 1), vector(0), vector(1))
                            ' Strict less-than keeps the earlier segment when two distances tie,
                            ' e.g. at a shared vertex.
                            If distance < min_distance Then
                                min_distance = distance
                                startlineX = coordinates(timi - 2) : startlineY = coordinates(timi - 1)
                                endlineX = coordinates(timi) : endlineY = coordinates(timi + 1)
                            End If
                        Next
                        ' The value computed from the nearest segment's start and end points
                        ' becomes the text rotation, which AutoCAD reads in radians.
                        gonia_grammis = Geometry.deftheafi_apo_ena_shmeio_pros_ena_allo(startlineX, startlineY, endlineX, endlineY)
                        ' Uses the "default" alignment, so the picked point is the text's left
                        ' baseline point. AddText also redraws after each label.
                        AddText(allagi, vector, TextHeight, "default", gonia_grammis)
                    End If
                Next
            Catch ex As Exception
            End Try
            Prompt("- END -")
            myCadUpdate()
        End Sub

        ''' <summary>
        ''' Asks the user to pick an entity and, when it is a raster image, fills the ByRef outputs
        ''' with its width, height, file path, scale factor, origin and bounding-box corners.
        ''' returnedMessage reports the outcome: "Error" if the pick fails, "Image" on success, and
        ''' "Not Image" if reading the entity raises an error. When a non-image is picked, no output
        ''' is touched, not even returnedMessage, so callers should preset it.
        ''' </summary>
        Sub getImageProperties(ByRef minPoint() As Double, _
   ByRef maxPoint() As Double, _
   ByRef InsertionPoint() As Double, _
   ByRef imageWidth As Double, _
   ByRef imageHeight As Double, _
   ByRef imagePath As String, _
   ByRef imageScale As Double, _
   ByRef returnedMessage As String, _
   myPrompt As String)
            ' Returns at once when eWVHxdvdya(20) is True, leaving every output as the caller
            ' passed it.
            If eWVHxdvdya(20) Then
                Exit Sub
            End If
            Dim my_image_entity As AutoCAD.AcadEntity
            ' Use Get Object to get an item from the database
            Dim ob As Object = New Object
            Try
                ' The pick point is written into ob and not used further. Cancelling the pick
                ' raises an error that ends the method with "Error".
                my_acadApp.ActiveDocument.Utility.GetEntity(my_image_entity, ob, myPrompt)
            Catch ex As Exception
                returnedMessage = "Error"
                Exit Sub
            End Try

            Try
                If my_image_entity.ObjectName = "AcDbRasterImage" Then
                    ' The message is set before the properties are read. If a later read fails,
                    ' the Catch changes it to "Not Image", while outputs assigned before the
                    ' failure keep their new values.
                    returnedMessage = "Image"
                    Dim my_image As AutoCAD.AcadRasterImage
                    my_image = my_image_entity
                    imageWidth = my_image.Width
                    imageHeight = my_image.Height
                    imagePath = my_image.ImageFile
                    imageScale = my_image.ScaleFactor
                    InsertionPoint = my_image.Origin
                    ' GetBoundingBox writes the lower-left and upper-right corners of the image's
                    ' extents into minPoint and maxPoint.
                    my_image.GetBoundingBox(minPoint, maxPoint)
                End If
            Catch ex As Exception
                returnedMessage = "Not Image"
            End Try
        End Sub

        ''' <summary>
        ''' Adds layerName to the drawing's layer table with default properties and redraws.
        ''' </summary>
        Public Sub LayerAdd(layerName As String)
            Dim AddedLayer As AutoCAD.AcadLayer
            AddedLayer = my_acadApp.ActiveDocument.Layers.Add(layerName)
            myCadUpdate()
        End Sub

        ''' <summary>
        ''' Creates a layer and, when CadVersion is "acad2021_x64_300" and RGB_color is given, gives
        ''' it a true colour and optionally a lineweight. RGB_color is "red,green,blue" with each
        ''' part 0 to 255. For example, "255,128,0" splits into three strings that are converted to
        ''' numbers when passed to SetRGB. Fewer than three parts makes RGB(2) raise an index error.
        ''' </summary>
        Public Sub LayerAddWithColorAndLineWeight(layerName As String, CadVersion As String, Optional RGB_color As String = "", Optional AC_color As String = "", Optional Lineweight As Integer = 0)
            ' Returns at once when eWVHxdvdya(24) is True, before any layer is created.
            If eWVHxdvdya(24) Then
                Exit Sub
            End If
            Dim RGB() As String, colour As AutoCAD.AcadAcCmColor, AddedLayer As AutoCAD.AcadLayer
            Select Case CadVersion
                Case "acad2021_x64_300"
                    ' For this version an empty RGB_color adds the layer without a colour.
                    If RGB_color <> "" Then
                        RGB = RGB_color.Split(",")
                        ' The colour object is created through the application from the versioned
                        ' ProgID "AutoCAD.AcCmColor.16". It is filled with SetRGB and only then
                        ' assigned as the layer's TrueColor.
                        colour = my_acadApp.Application.GetInterfaceObject("AutoCAD.AcCmColor.16")
                        colour.SetRGB(RGB(0), RGB(1), RGB(2))
                        AddedLayer = my_acadApp.ActiveDocument.Layers.Add(layerName)
                        AddedLayer.TrueColor = colour
                        If Lineweight <> 0 Then
                            ' Only 30 maps to a fixed weight; any other non-zero value gives
                            ' the default lineweight, and 0 leaves the layer default.
                            Select Case Lineweight
                                Case 30
                                    AddedLayer.Lineweight = AutoCAD.ACAD_LWEIGHT.acLnWt030
                                Case Else
                                    AddedLayer.Lineweight = AutoCAD.ACAD_LWEIGHT.acLnWtByLwDefault
                            End Select
                        End If
                        ' Only this coloured path redraws; the other two paths add the layer
                        ' without calling myCadUpdate.
                        myCadUpdate()
                    Else
                        AddedLayer = my_acadApp.ActiveDocument.Layers.Add(layerName)
                    End If
                ' Any other CadVersion string just adds the layer, ignoring RGB_color and
                ' Lineweight.
                Case Else
                    AddedLayer = my_acadApp.ActiveDocument.Layers.Add(layerName) 'default
            End Select
        End Sub

        ''' <summary>
        ''' Sets the drawing's current layer, so entities added afterwards land on it. layerName
        ''' must name an existing layer because it is looked up with Layers.Item.
        ''' </summary>
        Public Sub LayerActive(layerName As String)
            my_acadApp.ActiveDocument.ActiveLayer = my_acadApp.ActiveDocument.Layers.Item(layerName)
        End Sub

        ''' <summary>
        ''' Collects the layer names in the collection's index order, 0 to Count-1.
        ''' </summary>
        Function GetListOfAllLayersName() As List(Of String)
            Dim myList As New List(Of String)
            Dim myLayers As AutoCAD.AcadLayers
            Dim layer As AutoCAD.AcadLayer
            myLayers = my_acadApp.ActiveDocument.Layers
            For counter = 0 To myLayers.Count - 1
                layer = myLayers.Item(counter)
                myList.Add(layer.Name.ToString)
            Next
            Return myList
        End Function

        Function GetActiveLayerName() As String
            Dim myLayer As AutoCAD.AcadLayer
            myLayer = my_acadApp.ActiveDocument.ActiveLayer
            Return myLayer.Name.ToString
        End Function

        ''' <summary>
        ''' Reads the layer's on/off flag; like LayerActive, it looks the layer up by name with
        ''' Layers.Item.
        ''' </summary>
        Function IsLayerOn(LayerName As String) As Boolean
            Return my_acadApp.ActiveDocument.Layers.Item(LayerName).LayerOn
        End Function

        ''' <summary>
        ''' Turns the layer on or off and redraws so the change shows at once; the layer must exist.
        ''' </summary>
        Sub layerOnOff(LayerName As String, OnOff As Boolean)
            my_acadApp.ActiveDocument.Layers.Item(LayerName).LayerOn = OnOff
            myCadUpdate()
        End Sub

        ''' <summary>
        ''' Scans every layer, compares names with VB's = operator and returns True on the first
        ''' match. It returns False when nothing matches instead of raising an error, so it can
        ''' guard LayerActive, IsLayerOn and layerOnOff.
        ''' </summary>
        Function LayerExists(LayerName As String) As Boolean
            For Each layer As AutoCAD.AcadLayer In my_acadApp.ActiveDocument.Layers
                If layer.Name = LayerName Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Waits for the user to pick a point with no base point, so no rubber-band line is shown.
        ''' The three-element array declared first is replaced by the X, Y, Z array that GetPoint
        ''' returns, and a cancelled pick raises an error to the caller.
        ''' </summary>
        Function GetPoint(myPromt As String) As Double()
            Dim vector(2) As Double
            vector = my_acadApp.ActiveDocument.Utility.GetPoint(, myPromt)
            Return vector
        End Function

        ''' <summary>
        ''' Works like GetPoint but uses StartPoint as the base point, so AutoCAD draws a
        ''' rubber-band line from it while the user picks.
        ''' </summary>
        Function GetPoint2(myPromt As String, StartPoint() As Double) As Double()
            Dim vector(2) As Double
            vector = my_acadApp.ActiveDocument.Utility.GetPoint(StartPoint, myPromt)
            Return vector
        End Function

        ''' <summary>
        ''' Asks for the opposite corner of a rectangle anchored at FirstPoint, shown as a
        ''' rubber-band box, and returns the picked corner's coordinates.
        ''' </summary>
        Function GetCorner(FirstPoint() As Double, myPromt As String) As Double()
            Dim vector(2) As Double
            vector = my_acadApp.ActiveDocument.Utility.GetCorner(FirstPoint, myPromt)
            Return vector
        End Function

        ''' <summary>
        ''' Adds a single-line text to model space at inpoint. It then applies the alignment, the
        ''' absolute rotation and an extra rotation about a base point, in that order, before
        ''' redrawing. Angles are in radians, and an alignment string not listed below behaves like
        ''' "default".
        ''' </summary>
        Sub AddText(TextString As String, inpoint() As Double, textHeight As Double, _
              Optional alignment As String = "default", Optional rotation As Double = 0, _
              Optional RotateBasePoint() As Double = Nothing, Optional RotateAngle As Double = 0)
            ' Returns at once, adding nothing, when eWVHxdvdya(28) is True.
            If eWVHxdvdya(28) Then
                Exit Sub
            End If
            Dim Text As AutoCAD.AcadText
            Text = my_acadApp.ActiveDocument.ModelSpace.AddText(TextString, inpoint, textHeight)
            Select Case alignment
                Case "default"
                    'default, left, bottom
                Case "center" 'not very good (not centered vertically)
                    ' Once the alignment is not the default, AutoCAD positions the text by
                    ' TextAlignmentPoint. Each case therefore sets it to inpoint after changing
                    ' the alignment, keeping the anchor at the requested point.
                    Text.Alignment = AutoCAD.AcAlignment.acAlignmentCenter
                    Text.TextAlignmentPoint = inpoint
                Case "middlecenter"
                    Text.Alignment = AutoCAD.AcAlignment.acAlignmentMiddleCenter
                    Text.TextAlignmentPoint = inpoint
                Case "middleright"
                    Text.Alignment = AutoCAD.AcAlignment.acAlignmentMiddleRight
                    Text.TextAlignmentPoint = inpoint
                Case "middleleft"
                    Text.Alignment = AutoCAD.AcAlignment.acAlignmentMiddleLeft
                    Text.TextAlignmentPoint = inpoint
                ' rightbottom and centerbottom change only the horizontal alignment, so the text
                ' stays on its baseline; rightmiddle, centertop and centermiddle also set the
                ' vertical alignment.
                Case "rightbottom"
                    Text.HorizontalAlignment = AutoCAD.AcHorizontalAlignment.acHorizontalAlignmentRight
                    Text.TextAlignmentPoint = inpoint
                Case "centerbottom"
                    Text.HorizontalAlignment = AutoCAD.AcHorizontalAlignment.acHorizontalAlignmentCenter
                    Text.TextAlignmentPoint = inpoint
                Case "rightmiddle"
                    Text.HorizontalAlignment = AutoCAD.AcHorizontalAlignment.acHorizontalAlignmentRight
                    Text.VerticalAlignment = AutoCAD.AcVerticalAlignment.acVerticalAlignmentMiddle
                    Text.TextAlignmentPoint = inpoint
                Case "centertop"
                    Text.HorizontalAlignment = AutoCAD.AcHorizontalAlignment.acHorizontalAlignmentCenter
                    Text.VerticalAlignment = AutoCAD.AcVerticalAlignment.acVerticalAlignmentTop
                    Text.TextAlignmentPoint = inpoint
                Case "centermiddle"
                    Text.HorizontalAlignment = AutoCAD.AcHorizontalAlignment.acHorizontalAlignmentCenter
                    Text.VerticalAlignment = AutoCAD.AcVerticalAlignment.acVerticalAlignmentMiddle
                    Text.TextAlignmentPoint = inpoint
            End Select
            ' rotation replaces the text's Rotation; 0 skips the assignment and leaves the value
            ' AddText created.
            If rotation <> 0 Then
                Text.Rotation = rotation
            End If
            ' RotateAngle then turns the whole text about RotateBasePoint, on top of any Rotation
            ' just set. A non-zero RotateAngle therefore needs a RotateBasePoint, which otherwise
            ' defaults to Nothing.
            If RotateAngle <> 0 Then
                Text.Rotate(RotateBasePoint, RotateAngle)
            End If
            myCadUpdate()
        End Sub

        ''' <summary>
        ''' Adds multi-line text wrapped at TextWidth. The height is set after creation because
        ''' AddMText takes only the point, width and string.
        ''' </summary>
        Public Sub AddMtext(InsertionPoint() As Double, TextWidth As Double, TextString As String, TextHeight As Double)
            Dim MText As AutoCAD.AcadMText
            MText = my_acadApp.ActiveDocument.ModelSpace.AddMText(InsertionPoint, TextWidth, TextString)
            MText.Height = TextHeight
            myCadUpdate()
        End Sub

        ''' <summary>
        ''' Adds a point entity at InsertionPoint and redraws, as AddLine and AddCircle below do for
        ''' their entities.
        ''' </summary>
        Public Sub AddPoint(InsertionPoint() As Double)
            Dim Poin As AutoCAD.AcadPoint
            Poin = my_acadApp.ActiveDocument.ModelSpace.AddPoint(InsertionPoint)
            myCadUpdate()
        End Sub

        Public Sub AddLine(StartPoint() As Double, EndPoint() As Double)
            Dim line As AutoCAD.AcadLine
            line = my_acadApp.ActiveDocument.ModelSpace.AddLine(StartPoint, EndPoint)
            myCadUpdate()
        End Sub

        Public Sub AddCircle(simio_isagogis_kuklou() As Double, aktina As Double)
            Dim kuklos As AutoCAD.AcadCircle
            kuklos = my_acadApp.ActiveDocument.ModelSpace.AddCircle(simio_isagogis_kuklou, aktina)
            myCadUpdate()
        End Sub

        ''' <summary>
        ''' Builds a lightweight polyline from a flat X,Y array; for example, {0,0, 10,0, 10,5}
        ''' gives three vertices. elevation sets the common Z of all vertices, and closed joins the
        ''' last vertex back to the first.
        ''' </summary>
        Public Sub AddLightWeightPolyline(PinakasSyntetagmenon() As Double, Optional closed As Boolean = False, Optional elevation As Double = 0, Optional zoomToLine As Boolean = False)
            Dim vazoXY As AutoCAD.AcadLWPolyline, kentro() As Double, megethos() As Double
            vazoXY = my_acadApp.ActiveDocument.ModelSpace.AddLightWeightPolyline(PinakasSyntetagmenon)
            vazoXY.Elevation = elevation
            vazoXY.Closed = closed
            myCadUpdate()
            If zoomToLine Then
                ' Zooming happens after the redraw. GetBoundingBox returns the polyline's
                ' lower-left and upper-right corners, which ZoomWindow then uses as the window.
                vazoXY.GetBoundingBox(kentro, megethos)
                my_acadApp.ZoomWindow(kentro, megethos)
            End If
        End Sub

        ''' <summary>
        ''' Adds an open polyline whose Elevation carries the contour height, the value
        ''' AddElevationStringToContourLine2 later reads back as its label.
        ''' </summary>
        Public Sub AddContourLine(PinakasSyntetagmenon() As Double, Elevation As Double)
            Dim vazoXY As AutoCAD.AcadLWPolyline
            vazoXY = my_acadApp.ActiveDocument.ModelSpace.AddLightWeightPolyline(PinakasSyntetagmenon)
            vazoXY.Elevation = Elevation
            myCadUpdate()
        End Sub

        ''' <summary>
        ''' Adds a 3D face from four corners; passing the same point as p3 and p4 gives a triangular
        ''' face.
        ''' </summary>
        Public Sub Add3DFace(p1() As Double, p2() As Double, p3() As Double, p4() As Double)
            Dim triangle As AutoCAD.Acad3DFace
            triangle = my_acadApp.ActiveDocument.ModelSpace.Add3DFace(p1, p2, p3, p4)
            myCadUpdate()
        End Sub

        ''' <summary>
        ''' Zooms to the window with corners p1 and p2. Unlike the adding methods, it does not call
        ''' myCadUpdate.
        ''' </summary>
        Public Sub zoomWindow(p1() As Double, p2() As Double)
            my_acadApp.ZoomWindow(p1, p2)
        End Sub

        ''' <summary>
        ''' Brings AutoCAD to the front by finding processes named "acad" and activating the first
        ''' one's main window title. With no such process, adp2(0) raises an index error; with
        ''' several, it takes whichever the process list returns first.
        ''' </summary>
        Public Sub myAppActivate()
            Dim adp2() As Process = Process.GetProcessesByName("acad")
            Dim myname As String = adp2(0).MainWindowTitle
            AppActivate(myname)
        End Sub

        ''' <summary>
        ''' Asks AutoCAD to refresh its display so entity changes made through automation become
        ''' visible.
        ''' </summary>
        Public Sub myCadUpdate()
            my_acadApp.Update()
        End Sub

        ''' <summary>
        ''' Asks the user to pick a line or lightweight polyline and returns its vertices as "X-Y"
        ''' strings, with each coordinate rounded to three decimals, and sets LineLength to the
        ''' entity's length. The hyphen separator doubles up on negative values: (12.34567, -8.1)
        ''' becomes "12.346--8.1". CStr also formats the decimal separator by the current culture.
        ''' </summary>
        Public Function GetLineCoordinates(Optional ByRef LineLength As Double = 0) As List(Of String)
            Dim pl As AutoCAD.AcadLWPolyline
            Dim every_point As List(Of String)
            Dim kalzes As AutoCAD.AcadEntity
            Dim simeio As Object
            Dim coord() As Double
            Dim PliThos As String
            ' The whole pick runs only when eWVHxdvdya(32) returns False.
            If Not eWVHxdvdya(32) Then
                every_point = New List(Of String)
                my_acadApp.ActiveDocument.Utility.GetEntity(kalzes, simeio, "Select a line")
                ' The polyline branch does not return here but falls through to the end of the
                ' method, where LineLength is read from pl.
                If kalzes.ObjectName = "AcDbPolyline" Then 'εχει την παρακατω λειτουργια
                    pl = kalzes
                    coord = pl.Coordinates
                    ' Steps through the flat X,Y array two values at a time, one string per
                    ' vertex; a closed polyline's first vertex is not repeated at the end.
                    For i = 0 To UBound(coord) Step 2 'εχει αυξηση i '
                        PliThos = CStr(Math.Round(coord(i), 3)) & "-" & CStr(Math.Round(coord(i + 1), 3))
                        every_point.Add(PliThos)
                    Next
                ElseIf kalzes.ObjectName = "AcDbLine" Then
                    ' A plain line gives exactly two strings, start then end, and returns straight
                    ' away with its own length.
                    Dim aLine As AutoCAD.AcadLine
                    Dim endPoint(), startPoint() As Double
                    aLine = kalzes
                    startPoint = aLine.StartPoint
                    endPoint = aLine.EndPoint
                    every_point.Add(CStr(Math.Round(startPoint(0), 3)) & "-" & CStr(Math.Round(startPoint(1), 3)))
                    every_point.Add(CStr(Math.Round(endPoint(0), 3)) & "-" & CStr(Math.Round(endPoint(1), 3)))
                    LineLength = aLine.Length
                    Return every_point
                Else
                    ' Any other entity gets a command-line message and an empty list, and
                    ' LineLength keeps the caller's value.
                    my_acadApp.ActiveDocument.Utility.Prompt("Selected entity is not a line!")
                    Return every_point
                End If
            End If
            LineLength = pl.Length
            Return every_point
        End Function

        ''' <summary>
        ''' Uses the same pick and "X-Y" formatting as GetLineCoordinates but returns no length. A
        ''' closed polyline also gets its first vertex appended again at the end, so a closed square
        ''' yields five strings whose first and last are equal.
        ''' </summary>
        Public Function GetLineCoordinates2() As List(Of String)
            Dim pl As AutoCAD.AcadLWPolyline
            Dim every_point As List(Of String)
            Dim kalzes As AutoCAD.AcadEntity
            Dim simeio As Object
            Dim coord() As Double
            Dim PliThos As String
            ' The pick runs only when eWVHxdvdya(36) returns False.
            If Not eWVHxdvdya(36) Then
                every_point = New List(Of String)
                my_acadApp.ActiveDocument.Utility.GetEntity(kalzes, simeio, "Select a line")
                If kalzes.ObjectName = "AcDbPolyline" Then 'εχει την παρακατω λειτουργια
                    pl = kalzes
                    coord = pl.Coordinates
                    For i = 0 To UBound(coord) Step 2 'εχει αυξηση i '
                        PliThos = CStr(Math.Round(coord(i), 3)) & "-" & CStr(Math.Round(coord(i + 1), 3))
                        every_point.Add(PliThos)
                    Next
                ElseIf kalzes.ObjectName = "AcDbLine" Then
                    Dim aLine As AutoCAD.AcadLine
                    Dim endPoint(), startPoint() As Double
                    aLine = kalzes
                    startPoint = aLine.StartPoint
                    endPoint = aLine.EndPoint
                    every_point.Add(CStr(Math.Round(startPoint(0), 3)) & "-" & CStr(Math.Round(startPoint(1), 3)))
                    every_point.Add(CStr(Math.Round(endPoint(0), 3)) & "-" & CStr(Math.Round(endPoint(1), 3)))
                    Return every_point
                Else
                    my_acadApp.ActiveDocument.Utility.Prompt("Selected entity is not a line!")
                    Return every_point
                End If
            End If
            ' Only the polyline branch reaches this point after a pick, since the line and
            ' other-entity branches return earlier; coord still holds that polyline's vertices.
            If pl.Closed Then
                every_point.Add(CStr(Math.Round(coord(0), 3)) & "-" & CStr(Math.Round(coord(1), 3)))
            End If
            Return every_point
        End Function

        ''' <summary>
        ''' Lets the user type an angle or pick two points, with no base point; the result is in
        ''' radians.
        ''' </summary>
        Public Function GetAngle(myPromt As String) As Double
            Dim angle As Double
            angle = my_acadApp.ActiveDocument.Utility.GetAngle(, myPromt)
            Return angle
        End Function

        ''' <summary>
        ''' Reverses the direction of each line and lightweight polyline the user selects. It
        ''' deletes each one and draws a replacement with its vertices in the opposite order,
        ''' copying the display properties and, for polylines, the closed flag, linetype generation,
        ''' elevation and bulges. Other selected entity types are left alone. The replacements are
        ''' new entities, so any property not copied here takes its default.
        ''' </summary>
        Public Sub ReverseLines()
            ' Runs only when eWVHxdvdya(40) returns True.
            If Not eWVHxdvdya(40) Then
                Exit Sub
            End If
            Dim selectionset As AutoCAD.AcadSelectionSet
            Dim counter As Integer

            ' SelectionSets.Add fails on a name already in use, so an old "selset1" is deleted
            ' first. Exit For stops the enumeration right after the deletion changes the
            ' collection.
            For Each selSet As AutoCAD.AcadSelectionSet In my_acadApp.ActiveDocument.SelectionSets
                If selSet.Name = "selset1" Then
                    my_acadApp.ActiveDocument.SelectionSets.Item("selset1").Delete()
                    Exit For
                End If
            Next
            selectionset = my_acadApp.ActiveDocument.SelectionSets.Add("selset1")
            ' Highlighting is on only while SelectOnScreen waits for the user's selection.
            selectionset.Highlight(True)
            selectionset.SelectOnScreen()
            selectionset.Highlight(False)

            ' Entities are reached by index in the set and each is replaced on its own, so an
            ' error partway leaves earlier ones already reversed.
            For counter = 0 To selectionset.Count - 1
                If selectionset.Item(counter).ObjectName = "AcDbPolyline" Then
                    Dim pl As AutoCAD.AcadLWPolyline, coordinates() As Double, final_point As points, pl2 As AutoCAD.AcadLWPolyline
                    pl = selectionset.Item(counter)
                    Dim eidos_grammis As AutoCAD.AcadAcCmColor, poio_layer As String, t_grammis As String, katastasi As Double, kleisti As Boolean, ri_eidos As Boolean, paxos As Double
                    Dim eidos_grammis_DstrXML As AutoCAD.ACAD_LWEIGHT
                    coordinates = pl.Coordinates
                    eidos_grammis = pl.TrueColor
                    poio_layer = pl.Layer
                    t_grammis = pl.Linetype
                    katastasi = pl.LinetypeScale
                    eidos_grammis_DstrXML = pl.Lineweight
                    paxos = pl.Thickness
                    kleisti = pl.Closed
                    ri_eidos = pl.LinetypeGeneration
                    ' One bulge per vertex. With n vertices, index k describes the segment from
                    ' vertex k to k+1, and the last index the closing segment from vertex n-1 back
                    ' to 0. They are read now because pl is deleted below.
                    Dim kampyles(coordinates.Length \ 2 - 1) As Double, ypsos As Double
                    ypsos = pl.Elevation
                    For k As Integer = 0 To kampyles.Length - 1
                        kampyles(k) = pl.GetBulge(k)
                    Next
                    pl.Delete()
                    final_point = New points
                    Dim list_of_points As New ArrayList, timi As Integer
                    ' Collects vertices as points values in drawing order so that Reverse flips
                    ' whole X,Y pairs. Reversing the flat array instead would swap X and Y: {1,2,
                    ' 3,4} would become {4,3, 2,1}.
                    For timi = 0 To coordinates.Length - 1 Step 2
                        final_point.apokirili = coordinates(timi) ' X
                        final_point.apokislo = coordinates(timi + 1) ' Y
                        list_of_points.Add(final_point)
                    Next
                    list_of_points.Reverse()
                    ' Same length as the original coordinates; the pair at list index timi goes to
                    ' slots 2*timi and 2*timi+1.
                    Dim kainourgios_gramme(coordinates.Length - 1) As Double
                    For timi = 0 To list_of_points.Count - 1
                        final_point = CType(list_of_points.Item(timi), points)
                        kainourgios_gramme(timi * 2) = final_point.apokirili ' X
                        kainourgios_gramme(timi * 2 + 1) = final_point.apokislo ' Y
                    Next
                    ' The new polyline gets the properties captured before the original was
                    ' deleted.
                    pl2 = my_acadApp.ActiveDocument.ModelSpace.AddLightWeightPolyline(kainourgios_gramme)
                    pl2.TrueColor = eidos_grammis
                    pl2.Layer = poio_layer
                    pl2.Linetype = t_grammis
                    pl2.LinetypeScale = katastasi
                    pl2.Lineweight = eidos_grammis_DstrXML
                    pl2.Thickness = paxos
                    pl2.Closed = kleisti
                    pl2.LinetypeGeneration = ri_eidos
                    pl2.Elevation = ypsos
                    ' Segment k of the reversed line is old segment n-2-k run backwards, so its
                    ' bulge changes sign; the closing segment keeps its index.
                    For k As Integer = 0 To kampyles.Length - 2
                        pl2.SetBulge(k, -kampyles(kampyles.Length - 2 - k))
                    Next
                    pl2.SetBulge(kampyles.Length - 1, -kampyles(kampyles.Length - 1))
                    pl2.Update()
                ElseIf selectionset.Item(counter).ObjectName = "AcDbLine" Then
                    ' For a line, reversing just swaps the end points. The new line runs from the
                    ' old EndPoint to the old StartPoint and gets the same colour, layer,
                    ' linetype, linetype scale, lineweight and thickness.
                    Dim point_1(2) As Double, point_2(2) As Double
                    Dim gramme As AutoCAD.AcadLine, gramme_reversed As AutoCAD.AcadLine
                    gramme = selectionset.Item(counter)
                    Dim eidos_grammis As AutoCAD.AcadAcCmColor, poio_layer As String, t_grammis As String, katastasi As Double
                    Dim eidos_grammis_DstrXML As AutoCAD.ACAD_LWEIGHT
                    Dim ri_eidos As Double
                    eidos_grammis = gramme.TrueColor
                    poio_layer = gramme.Layer
                    t_grammis = gramme.Linetype
                    katastasi = gramme.LinetypeScale
                    eidos_grammis_DstrXML = gramme.Lineweight
                    ri_eidos = gramme.Thickness
                    point_1 = gramme.StartPoint
                    point_2 = gramme.EndPoint
                    ' Start and end points and properties are read out before Delete, because the
                    ' replacement is built only from these copies.
                    gramme.Delete()

                    gramme_reversed = my_acadApp.ActiveDocument.ModelSpace.AddLine(point_2, point_1)
                    gramme_reversed.TrueColor = eidos_grammis
                    gramme_reversed.Layer = poio_layer
                    gramme_reversed.Linetype = t_grammis
                    gramme_reversed.LinetypeScale = katastasi
                    gramme_reversed.Lineweight = eidos_grammis_DstrXML
                    gramme_reversed.Thickness = ri_eidos
                    gramme_reversed.Update()
                End If
            Next
        End Sub
    End Class
End Class
