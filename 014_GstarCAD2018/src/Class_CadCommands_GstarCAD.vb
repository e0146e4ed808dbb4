' Wraps the GstarCAD automation interface so the rest of the program can draw, query layers and
' ask the user for input without touching the COM objects directly. Every member goes through
' acadApp to the active document, so the document open when a call runs is the one changed.
' Drawing helpers add entities to model space and then refresh either the entity or the whole
' application. Picker helpers (GetEntity, GetPoint, GetCorner, GetAngle, GetKeyWord) block on user
' input in the CAD window and hand back plain arrays, numbers or strings. ReverseLines and the
' coordinate readers share the convention that polyline vertices are flat x,y pairs.
Imports GcadVbaLib
Imports gs2wg
Imports System.Runtime.InteropServices
Imports System.Management
Imports System.IO
Imports System.Math
Imports System.Drawing.Drawing2D


Partial Public Class GstarCAD_2018x64_180626


    Partial Public Class Class_CadCommands_GstarCAD

        ''' <summary>
        ''' Every member reads this field, so it must be assigned before any member is called.
        ''' </summary>
        ' The CAD application that connect2Cad attaches to (thisDrawing).
        Private ReadOnly Property acadApp As GcadVbaLib.GcadApplication
            Get
                Return thisDrawing
            End Get
        End Property

        ''' <summary>
        ''' Asks the user to pick one entity and, only when it is a raster image, fills the ByRef
        ''' outputs with its size, file, scale, origin and bounding box. Any other entity type
        ''' leaves every output, including returnedMessage, as the caller passed it.
        ''' </summary>
        Sub getImageProperties(ByRef minPoint() As Double, ByRef maxPoint() As Double, ByRef InsertionPoint() As Double, _
                               ByRef imageWidth As Double, ByRef imageHeight As Double, _
                               ByRef imagePath As String, ByRef imageScale As Double, _
                               ByRef returnedMessage As String, myPrompt As String)

            Dim curEnt As GcadVbaLib.GcadEntity
            Dim parBasePoint As Object = New Object

            ' GetEntity throws when the user cancels or clicks empty space, so that case becomes a
            ' message and an early exit instead of an exception.
            Try
                acadApp.ActiveDocument.Utility.GetEntity(curEnt, parBasePoint, myPrompt)
            Catch ex As Exception
                returnedMessage = "Please select a reference image!"
                Exit Sub
            End Try
            Try
                ' "AcDbRasterImage" is the object name the CAD reports for raster images, so the
                ' cast on the next line only runs for that type.
                If curEnt.ObjectName = "AcDbRasterImage" Then
                    returnedMessage = "You have selected a reference image!"
                    Dim curent1 As GcadVbaLib.GcadRasterImage = curEnt
                    imageWidth = curent1.Width
                    imageHeight = curent1.Height
                    imagePath = curent1.ImageFile
                    imageScale = curent1.ScaleFactor
                    InsertionPoint = curent1.Origin
                    ' minPoint and maxPoint come back as the world-space corners of the image's
                    ' extents, which can differ from Origin plus Width/Height when the image is
                    ' rotated.
                    curent1.GetBoundingBox(minPoint, maxPoint)
                End If
            Catch ex As Exception
                returnedMessage = "The selected object is not a reference image!"
            End Try


        End Sub
        ''' <summary>
        ''' Adds a layer with default properties and refreshes the application, without making it
        ''' the active layer.
        ''' </summary>
        Public Sub LayerAdd(ByVal layerName As String)


            Dim currentLayer As GcadVbaLib.GcadLayer

            currentLayer = acadApp.ActiveDocument.Layers.Add(layerName)
            Update()

        End Sub


        ''' <summary>
        ''' Creates a layer coloured from an "R,G,B" string and optionally sets its lineweight.
        ''' </summary>
        Public Sub LayerAddWithColorAndLineWeight(ByVal layerName As String, ByVal CadVersion As String,
                                                  Optional ByVal RGB_color As String = "",
                                                  Optional ByVal AC_color As String = "",
                                                  Optional ByVal Lineweight As Integer = 0)


            Dim rgb() As String

            If Not RGB_color = "" Then

                ' "255,128,0" splits into "255", "128" and "0", and each is passed through CInt;
                ' fewer than three parts or a non-numeric part throws.
                rgb = RGB_color.Split(",")

                Dim LayerRGB As GcadVbaLib.GcadLayer

                LayerRGB = acadApp.ActiveDocument.Layers.Add(layerName)

                ' The colour is read from the layer, changed and assigned back, because TrueColor
                ' has to be set again for the change to reach the layer.
                Dim layerColor As GcadVbaLib.GcadAcCmColor = LayerRGB.TrueColor
                layerColor.SetRGB(CInt(rgb(0)), CInt(rgb(1)), CInt(rgb(2)))
                LayerRGB.TrueColor = layerColor

                ' Lineweight 30 maps to 0.30 and every other non-zero value maps to the default. Zero
                ' leaves the new layer's lineweight as created.
                If Not Lineweight = 0 Then

                    ' Example: Lineweight 30 gives gcLnWt030, and 25 or 50 both give
                    ' gcLnWtByLwDefault.
                    Select Case Lineweight

                        Case 30

                            LayerRGB.Lineweight = GCAD_LWEIGHT.gcLnWt030

                        Case Else

                            LayerRGB.Lineweight = GCAD_LWEIGHT.gcLnWtByLwDefault

                    End Select

                End If

            End If

            Update()

        End Sub

        ''' <summary>
        ''' Layers.Item throws if no layer has this name, so callers can check LayerExists first.
        ''' </summary>
        Public Sub LayerActive(ByVal layerName As String)


            'sets this layer as active layer
            acadApp.ActiveDocument.ActiveLayer = acadApp.ActiveDocument.Layers.Item(layerName)

        End Sub

        ''' <summary>
        ''' Collects layer names in the order of the document's layer collection, index 0 to Count -
        ''' 1.
        ''' </summary>
        Public Function GetListOfAllLayersName() As List(Of String)

            Dim lyrName As GcadVbaLib.GcadLayer
            Dim acadLayers As GcadVbaLib.GcadLayers

            Dim allLayersNames As New List(Of String)

            acadLayers = acadApp.ActiveDocument.Layers

            For i = 0 To acadLayers.Count - 1
                lyrName = acadLayers.Item(i)
                allLayersNames.Add(lyrName.Name.ToString)
            Next

            GetListOfAllLayersName = allLayersNames

        End Function


        Public Function GetActiveLayerName() As String

            Dim lyrName As GcadVbaLib.GcadLayer

            lyrName = acadApp.ActiveDocument.ActiveLayer
            GetActiveLayerName = lyrName.Name.ToString

        End Function

        ''' <summary>
        ''' Reports the layer's on/off flag only; a frozen layer that is on still returns True.
        ''' </summary>
        Public Function IsLayerOn(ByVal LayerName As String) As Boolean

            IsLayerOn = acadApp.ActiveDocument.Layers.Item(LayerName).LayerOn

        End Function

        ''' <summary>
        ''' Throws for an unknown layer name, just as LayerActive does.
        ''' </summary>
        Public Sub layerOnOff(ByVal LayerName As String, ByVal OnOff As Boolean)
            'true to be on false to off
            acadApp.ActiveDocument.Layers.Item(LayerName).LayerOn = OnOff
            Update()
        End Sub

        ''' <summary>
        ''' Compares names with VB's default case-sensitive "=", so "Walls" does not match a layer
        ''' named "WALLS".
        ''' </summary>
        Public Function LayerExists(LayerName As String) As Boolean
            For Each lay As GcadVbaLib.GcadLayer In acadApp.ActiveDocument.Layers
                If lay.Name = LayerName Then
                    Return True
                End If
            Next
            Return False
        End Function


        ''' <summary>
        ''' Passing no base point means the user picks freely, with no rubber-band line; the result
        ''' is an x,y,z array in world coordinates.
        ''' </summary>
        Public Function GetPoint(myPromt As String) As Double()

            Dim basePoint(0 To 2) As Double

            basePoint = acadApp.ActiveDocument.Utility.GetPoint(, myPromt)
            GetPoint = basePoint
        End Function

        ''' <summary>
        ''' StartPoint serves as the base point, so the cursor trails a line from it while the user
        ''' picks.
        ''' </summary>
        Public Function GetPoint2(myPromt As String, StartPoint() As Double) As Double()

            Dim basePoint(0 To 2) As Double

            basePoint = acadApp.ActiveDocument.Utility.GetPoint(StartPoint, myPromt)
            Prompt("Point selected")
            GetPoint2 = basePoint
        End Function

        ''' <summary>
        ''' The user drags a rectangle from FirstPoint, and the opposite corner comes back as x,y,z.
        ''' </summary>
        Public Function GetCorner(FirstPoint() As Double, myPromt As String) As Double()

            Dim secondBasePoint(0 To 2) As Double
            secondBasePoint = acadApp.ActiveDocument.Utility.GetCorner(FirstPoint, myPromt)
            Prompt("Second corner selected")
            GetCorner = secondBasePoint
        End Function


        ''' <summary>
        ''' Adds single-line text at inpoint and, for a recognised alignment name, anchors the text
        ''' at that same point with the matching justification.
        ''' </summary>
        Sub AddText(TextString As String, inpoint() As Double, textHeight As Double,
                    Optional ByVal alignment As String = "default", Optional ByVal rotation As Double = 0.0,
                    Optional ByVal RotateBasePoint() As Double = Nothing, Optional ByVal RotateAngle As Double = 0.0)

            Dim AddedText As GcadVbaLib.GcadText

            AddedText = acadApp.ActiveDocument.ModelSpace.AddText(TextString, inpoint, textHeight)

            ' Any name not listed here, like "default", keeps left-baseline text whose insertion
            ' point is inpoint.
            Select Case alignment

                Case "default"

                Case "AlignMid"

                    AddedText.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentCenter
                    ' Once alignment is not left-baseline, the CAD places the text by
                    ' TextAlignmentPoint, so each case sets it to inpoint to keep the text
                    ' anchored where the caller asked.
                    AddedText.TextAlignmentPoint = inpoint

                Case "AlignMiddle"
                    AddedText.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentMiddle
                    AddedText.VerticalAlignment = GcVerticalAlignment.gcVerticalAlignmentMiddle
                    AddedText.TextAlignmentPoint = inpoint

                Case "AlignRight"
                    AddedText.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentRight
                    AddedText.VerticalAlignment = GcVerticalAlignment.gcVerticalAlignmentMiddle
                    AddedText.TextAlignmentPoint = inpoint

                Case "AlignLeft"
                    AddedText.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentLeft
                    AddedText.VerticalAlignment = GcVerticalAlignment.gcVerticalAlignmentMiddle
                    AddedText.TextAlignmentPoint = inpoint

                Case "RightAlign"
                    AddedText.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentRight
                    AddedText.TextAlignmentPoint = inpoint

                Case "CenterAlign"
                    AddedText.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentCenter
                    AddedText.TextAlignmentPoint = inpoint

                Case "MiddleRight"
                    AddedText.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentRight
                    AddedText.VerticalAlignment = GcVerticalAlignment.gcVerticalAlignmentMiddle
                    AddedText.TextAlignmentPoint = inpoint

                Case "Mtas_meso"
                    AddedText.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentCenter
                    AddedText.VerticalAlignment = GcVerticalAlignment.gcVerticalAlignmentTop
                    AddedText.TextAlignmentPoint = inpoint

                Case "MtextMid"
                    AddedText.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentCenter
                    AddedText.VerticalAlignment = GcVerticalAlignment.gcVerticalAlignmentMiddle
                    AddedText.TextAlignmentPoint = inpoint

            End Select


            ' Rotation is an absolute angle in radians about the text's own anchor; zero is
            ' skipped because new text already has that rotation.
            If Not rotation = 0.0 Then
                AddedText.Rotation = rotation
            End If

            ' This turns the text further about RotateBasePoint after any Rotation, so both can
            ' add up, for example 0.5 plus 0.25 radians gives 0.75 overall.
            If Not RotateAngle = 0.0 Then
                AddedText.Rotate(RotateBasePoint, RotateAngle)
            End If

            AddedText.Update()

        End Sub

        ''' <summary>
        ''' TextWidth sets the wrapping width of the paragraph, and the height is applied after
        ''' creation because AddMText takes no height.
        ''' </summary>
        Public Sub AddMtext(InsertionPoint() As Double, TextWidth As Double, TextString As String, TextHeight As Double)


            Dim MtextObject As GcadVbaLib.GcadMText

            MtextObject = acadApp.ActiveDocument.ModelSpace.AddMText(InsertionPoint, TextWidth, TextString)

            MtextObject.Height = TextHeight

            MtextObject.Update()

        End Sub

        ''' <summary>
        ''' Refreshes the whole application rather than the new point entity.
        ''' </summary>
        Public Sub AddPoint(InsertionPoint() As Double)

            Dim Pointobject As GcadVbaLib.GcadPoint

            Pointobject = acadApp.ActiveDocument.ModelSpace.AddPoint(InsertionPoint)
            myCadUpdate()

        End Sub

        Public Sub AddLine(StartPoint() As Double, EndPoint() As Double)

            Dim Lineobject As GcadVbaLib.GcadLine

            Lineobject = acadApp.ActiveDocument.ModelSpace.AddLine(StartPoint, EndPoint)
            Lineobject.Update()

        End Sub

        ''' <summary>
        ''' Draws a circle from a centre point array and a radius.
        ''' </summary>
        Public Sub AddCircle(simio_isagogis_kuklou() As Double, aktina As Double)

            Dim CircleObject As GcadVbaLib.GcadCircle

            CircleObject = acadApp.ActiveDocument.ModelSpace.AddCircle(simio_isagogis_kuklou, aktina)
            CircleObject.Update()

        End Sub

        ''' <summary>
        ''' PinakasSyntetagmenon is a flat x,y list, so {0,0, 10,0, 10,5} gives a three-vertex
        ''' polyline.
        ''' </summary>
        Public Sub AddLightWeightPolyline(PinakasSyntetagmenon() As Double,
                                              Optional ByVal closed As Boolean = False,
                                              Optional ByVal elevation As Double = 0.0,
                                              Optional ByVal zoomToLine As Boolean = False)
            Dim myPol As GcadVbaLib.GcadLWPolyline
            Dim maxpoint() As Double
            Dim minpoint() As Double

            myPol = acadApp.ActiveDocument.ModelSpace.AddLightWeightPolyline(PinakasSyntetagmenon)

            myPol.Closed = closed

            myPol.Elevation = elevation

            myPol.Update()

            ' The view zooms to the polyline's bounding box only after Update, so the extents
            ' include the new closed state and elevation.
            If zoomToLine Then
                myPol.GetBoundingBox(minpoint, maxpoint)
                acadApp.ZoomWindow(minpoint, maxpoint)
            End If

        End Sub

        ''' <summary>
        ''' Draws a polyline at height Elevation; the vertices stay 2D and the height lives on the
        ''' polyline as a whole.
        ''' </summary>
        Public Sub AddContourLine(PinakasSyntetagmenon() As Double, Elevation As Double)


            Dim myPol As GcadVbaLib.GcadLWPolyline

            myPol = acadApp.ActiveDocument.ModelSpace.AddLightWeightPolyline(PinakasSyntetagmenon)

            myPol.Elevation = Elevation

            myCadUpdate()

        End Sub

        ''' <summary>
        ''' Passing the same point as p3 and p4 gives a triangular face.
        ''' </summary>
        Public Sub Add3DFace(p1() As Double, p2() As Double, p3() As Double, p4() As Double)

            Dim my3DFace As Gcad3DFace

            my3DFace = acadApp.ActiveDocument.ModelSpace.Add3DFace(p1, p2, p3, p4)

            myCadUpdate()

        End Sub

        Sub zoomWindow(p1() As Double, p2() As Double)
            acadApp.ZoomWindow(p1, p2)
        End Sub


        ''' <summary>
        ''' Brings the window whose title starts with "GstarCAD" to the front; VB throws if no such
        ''' window exists.
        ''' </summary>
        Sub myAppActivate()

            AppActivate("GstarCAD")

        End Sub


        Public Sub Update()


            acadApp.Update()

        End Sub

        ''' <summary>
        ''' Lets the user pick a line or lightweight polyline and returns its 2D vertices as "x,y"
        ''' strings rounded to three decimals, with the entity length through LineLength.
        ''' </summary>
        Function GetLineCoordinates(Optional ByRef LineLength As Double = 0.0) As List(Of String)
            Dim lineCoOrd As Double()
            Dim lineAsString As String
            Dim coordinates As New List(Of String)

            Dim curEnt As GcadVbaLib.GcadEntity
            Dim poly As GcadVbaLib.GcadLWPolyline
            Dim myLine As GcadVbaLib.GcadLine
            Dim mytype As Object

            acadApp.ActiveDocument.Utility.GetEntity(curEnt, mytype, "Select lwpolyline or line:")

            If curEnt.ObjectName = "AcDbPolyline" Then
                poly = curEnt
                lineCoOrd = poly.Coordinates
                ' Coordinates holds x,y pairs, so the loop steps by 2; {0,0, 10.12345,5} gives
                ' "0,0" and "10.123,5".
                For i = 0 To UBound(lineCoOrd) Step 2
                    lineAsString = Math.Round(lineCoOrd(i), 3) & "," & Math.Round(lineCoOrd(i + 1), 3)
                    coordinates.Add(lineAsString)
                Next
                ' Length includes arc segments, so it can exceed the sum of straight distances
                ' between the listed vertices.
                LineLength = poly.Length
            ElseIf curEnt.ObjectName = "AcDbLine" Then
                Dim startPoint() As Double
                Dim endPoint() As Double
                myLine = curEnt
                startPoint = myLine.StartPoint
                endPoint = myLine.EndPoint

                coordinates.Add(Math.Round(startPoint(0), 3) & "," & Math.Round(startPoint(1), 3))
                coordinates.Add(Math.Round(endPoint(0), 3) & "," & Math.Round(endPoint(1), 3))

                LineLength = myLine.Length

            Else
                ' Any other entity gives an empty list and leaves LineLength as passed in.
                acadApp.ActiveDocument.Utility.Prompt("wrong object!")
                Return coordinates
            End If

            GetLineCoordinates = coordinates


        End Function

        ''' <summary>
        ''' Works like GetLineCoordinates without the length, except that a closed polyline repeats
        ''' its first vertex at the end.
        ''' </summary>
        Function GetLineCoordinates2() As List(Of String)
            Dim lineCoOrd As Double()
            Dim lineAsString As String
            Dim coordinates As New List(Of String)

            Dim curEnt As GcadVbaLib.GcadEntity
            Dim poly As GcadVbaLib.GcadLWPolyline
            Dim myLine As GcadVbaLib.GcadLine
            Dim mytype As Object

            acadApp.ActiveDocument.Utility.GetEntity(curEnt, mytype, "Select lwpolyline or line:")

            If curEnt.ObjectName = "AcDbPolyline" Then
                poly = curEnt
                lineCoOrd = poly.Coordinates
                For i = 0 To UBound(lineCoOrd) Step 2
                    lineAsString = Math.Round(lineCoOrd(i), 3) & "," & Math.Round(lineCoOrd(i + 1), 3)
                    coordinates.Add(lineAsString)
                Next

                ' A closed square with 4 vertices thus yields 5 strings, the last equal to the
                ' first, so callers get the closing segment explicitly.
                If poly.Closed = True Then
                    coordinates.Add(Math.Round(lineCoOrd(0), 3) & "," & Math.Round(lineCoOrd(1), 3))
                End If

            ElseIf curEnt.ObjectName = "AcDbLine" Then
                Dim startPoint() As Double
                Dim endPoint() As Double
                myLine = curEnt
                startPoint = myLine.StartPoint
                endPoint = myLine.EndPoint

                coordinates.Add(Math.Round(startPoint(0), 3) & "," & Math.Round(startPoint(1), 3))
                coordinates.Add(Math.Round(endPoint(0), 3) & "," & Math.Round(endPoint(1), 3))

            Else
                acadApp.ActiveDocument.Utility.Prompt("wrong object!")
                Return coordinates
            End If

            GetLineCoordinates2 = coordinates


        End Function



        Function GetAngle(myPromt As String) As Double

            ' No base point is given, so the user gives the angle by typing it or picking two
            ' points.
            GetAngle = acadApp.ActiveDocument.Utility.GetAngle(, myPromt)

        End Function

        Function GetAngle2(myPromt As String, strpoint2() As Double) As Double

            ' The angle is measured from strpoint2 to the point the user picks.
            GetAngle2 = acadApp.ActiveDocument.Utility.GetAngle(strpoint2, myPromt)

        End Function


        ''' <summary>
        ''' Lets the user select objects on screen and reverses the direction of every line and
        ''' lightweight polyline by deleting each one and drawing a copy with its vertices in
        ''' reverse order.
        ''' </summary>
        Sub ReverseLines()
            Dim mySelectionSet As GcadVbaLib.GcadSelectionSet

            ' A stale set named "selectionexist" from an earlier run is deleted first, so the Add
            ' below can create a fresh set under that name.
            If Not acadApp.ActiveDocument.SelectionSets.Count > 0 Then
            Else
                For Each selss As GcadVbaLib.GcadSelectionSet In acadApp.ActiveDocument.SelectionSets
                    If selss.Name = "selectionexist" Then
                        acadApp.ActiveDocument.SelectionSets.Item("selectionexist").Delete()
                        Exit For
                    End If
                Next

            End If

            mySelectionSet = acadApp.ActiveDocument.SelectionSets.Add("selectionexist")
            ' Highlight is turned on around SelectOnScreen so picked objects show as selected, and
            ' off again before the entities are replaced.
            mySelectionSet.Highlight(True)
            mySelectionSet.SelectOnScreen()
            mySelectionSet.Highlight(False)

            Dim row As Integer

            For row = 0 To mySelectionSet.Count - 1

                ' Other selected entity types are left unchanged.
                If mySelectionSet.Item(row).ObjectName = "AcDbPolyline" Then

                    Dim lwPolyline As GcadVbaLib.GcadLWPolyline = mySelectionSet.Item(row)

                    Dim dataPoints As Double() = lwPolyline.Coordinates

                    ' The properties are read before Delete, because the replacement is a new
                    ' entity that only gets what is copied here.
                    Dim lwpolinecolor_c As GcadVbaLib.GcadAcCmColor = lwPolyline.TrueColor
                    Dim lwpolyline_layer_c As String = lwPolyline.Layer
                    Dim lwpolyline_linetype_c As String = lwPolyline.Linetype
                    Dim lwpolyline_LinetypeScale_c As Double = lwPolyline.LinetypeScale
                    Dim lwpolyline_Lineweight_c As GcadVbaLib.GCAD_LWEIGHT = lwPolyline.Lineweight
                    Dim lwpolyline_Thickness_c As Double = lwPolyline.Thickness
                    Dim lwpolyline_Closed_c As Boolean = lwPolyline.Closed
                    Dim lwpolyline_LinetypeGeneration_c As Boolean = lwPolyline.LinetypeGeneration
                    Dim lwpolyline_Elevation_c As Double = lwPolyline.Elevation
                    ' A polyline with 8 coordinate values has 4 vertices and so 4 bulge slots, the
                    ' last one for the closing segment.
                    Dim vertexCount As Integer = dataPoints.Length \ 2
                    Dim lwpolyline_Bulges_c(vertexCount - 1) As Double
                    For b As Integer = 0 To vertexCount - 1
                        lwpolyline_Bulges_c(b) = lwPolyline.GetBulge(b)
                    Next

                    lwPolyline.Delete()

                    Dim pSom As New CadUtilities.GeometryModule.Point2D
                    Dim myConcollection As New ArrayList

                    For i As Integer = 0 To dataPoints.Length - 1 Step 2

                        pSom.X = dataPoints(i)
                        pSom.Y = dataPoints(i + 1)
                        myConcollection.Add(pSom)

                    Next


                    ' Reversing the point list puts the old last vertex first, so new vertex j is
                    ' old vertex vertexCount - 1 - j.
                    myConcollection.Reverse()

                    ' pTable has the same length as the original coordinates, so the vertex count
                    ' of the new polyline does not change.
                    Dim pTable(0 To dataPoints.Length - 1) As Double

                    For k As Integer = 0 To myConcollection.Count - 1
                        pSom = myConcollection(k)
                        pTable(k * 2) = pSom.X
                        pTable(k * 2 + 1) = pSom.Y
                    Next


                    Dim newPolyline1 As GcadVbaLib.GcadLWPolyline

                    newPolyline1 = acadApp.ActiveDocument.ModelSpace.AddLightWeightPolyline(pTable)

                    newPolyline1.TrueColor = lwpolinecolor_c
                    newPolyline1.Layer = lwpolyline_layer_c
                    newPolyline1.Linetype = lwpolyline_linetype_c
                    newPolyline1.LinetypeScale = lwpolyline_LinetypeScale_c
                    newPolyline1.Lineweight = lwpolyline_Lineweight_c
                    newPolyline1.Thickness = lwpolyline_Thickness_c
                    newPolyline1.Closed = lwpolyline_Closed_c
                    newPolyline1.LinetypeGeneration = lwpolyline_LinetypeGeneration_c
                    newPolyline1.Elevation = lwpolyline_Elevation_c
                    ' Each segment keeps its arc, run the other way, so its bulge changes sign.
                    For b As Integer = 0 To vertexCount - 1
                        ' New segment b runs from old vertex n-1-b to n-2-b, so it is old segment
                        ' n-2-b; the closing segment (b = n-1) maps to itself. With 4 vertices the
                        ' new bulges are -old2, -old1, -old0 and -old3.
                        newPolyline1.SetBulge(b, -lwpolyline_Bulges_c(If(b < vertexCount - 1, vertexCount - 2 - b, vertexCount - 1)))
                    Next

                    newPolyline1.Update()


                ElseIf mySelectionSet.Item(row).ObjectName = "AcDbLine" Then

                    Dim newline1 As GcadVbaLib.GcadLine
                    Dim myStartPoint(0 To 2) As Double
                    Dim myEndPoint(0 To 2) As Double

                    Dim mylinecolor_c As GcadVbaLib.GcadAcCmColor
                    Dim mylayer_c As String
                    Dim mylinetype_c As String
                    Dim myLinetypeScale_c As Double
                    Dim myLineweigh_c As GcadVbaLib.GCAD_LWEIGHT
                    Dim myThickness_c As Double

                    Dim oldLine As GcadVbaLib.GcadLine
                    oldLine = mySelectionSet.Item(row)

                    mylinecolor_c = oldLine.TrueColor
                    mylayer_c = oldLine.Layer
                    mylinetype_c = oldLine.Linetype
                    myLinetypeScale_c = oldLine.LinetypeScale
                    myLineweigh_c = oldLine.Lineweight
                    myThickness_c = oldLine.Thickness

                    myStartPoint = oldLine.StartPoint
                    myEndPoint = oldLine.EndPoint

                    oldLine.Delete()

                    ' Swapping the arguments makes the old end point the new start point; the
                    ' copied properties below match the old line.
                    newline1 = acadApp.ActiveDocument.ModelSpace.AddLine(myEndPoint, myStartPoint)

                    newline1.TrueColor = mylinecolor_c
                    newline1.Layer = mylayer_c
                    newline1.Linetype = mylinetype_c
                    newline1.LinetypeScale = myLinetypeScale_c
                    newline1.Lineweight = myLineweigh_c
                    newline1.Thickness = myThickness_c

                    newline1.Update()

                End If

            Next

        End Sub


        ''' <summary>
        ''' klimaka is the scale factor and rotation is in radians, passed on as given.
        ''' </summary>
        Public Sub AddRaster(ImagePath As String, InsertionPoint() As Double, klimaka As Double, rotation As Double)

            Dim raster As GcadVbaLib.GcadRasterImage

            raster = acadApp.ActiveDocument.ModelSpace.AddRaster(ImagePath, InsertionPoint, klimaka, rotation)

            raster.Update()

        End Sub

        ''' <summary>
        ''' Writes to the command line and refreshes, so the message shows even during a long run of
        ''' calls.
        ''' </summary>
        Public Sub Prompt(myPrompt As String)

            acadApp.ActiveDocument.Utility.Prompt(myPrompt)
            Update()
        End Sub

        ''' <summary>
        ''' Regenerates only the active viewport, which is cheaper than regenerating every viewport.
        ''' </summary>
        Sub regen()
            acadApp.ActiveDocument.Regen(GcadVbaLib.GcRegenType.gcActiveViewport)

        End Sub

        Sub myCadUpdate()

            acadApp.Update()

        End Sub


        ''' <summary>
        ''' Returns the folder of the active drawing and not the file name.
        ''' </summary>
        Function myCadPath() As String

            myCadPath = acadApp.ActiveDocument.Path

        End Function


        Public Function GetReal(myPromt As String) As Double

            GetReal = acadApp.ActiveDocument.Utility.GetReal(myPromt)

        End Function

        ''' <summary>
        ''' myPromt1 is the keyword list given to InitializeUserInput, and GetKeyword returns the
        ''' keyword typed; myPromt2 is appended directly to the fixed prompt text, with no space
        ''' added.
        ''' </summary>
        Public Function GetKeyWord(myPromt1 As String, myPromt2 As String) As String

            Try

                acadApp.ActiveDocument.Utility.InitializeUserInput(0, myPromt1)
                GetKeyWord = acadApp.ActiveDocument.Utility.GetKeyword("Select keyword, or press Esc to cancel." & myPromt2)

            Catch
                ' Esc and any other input failure both give "_exit", so callers test for that
                ' value to stop.
                GetKeyWord = "_exit"
            End Try

        End Function

        Public Function GetString(myPromt As String) As String

            GetString = acadApp.ActiveDocument.Utility.GetString(0, myPromt)

        End Function

    End Class

End Class
