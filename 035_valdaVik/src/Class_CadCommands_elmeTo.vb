' Wraps calls to the IntelliCAD application object in _cadApplication so the rest of the program
' can pick entities, read image and layer data, prompt for points, and draw text, points, lines
' and circles in model space. Input methods call Utility.GetEntity, GetPoint or GetCorner on the
' active document and copy the returned COM point into plain Double arrays of x, y, z. Drawing
' methods go the other way, building a COM point from such an array before adding the entity.
' Several public methods return at once when the CadLicenseProvider check returns False.
' selectEntitiesToExportToKml fills the shared _layerList and _entitySelection, and
' AddElevationStringToContourLine2 relies on LayerActive and AddText from this class.
Imports System.Runtime.InteropServices
Imports IntelliCAD


Partial Public Class ixneNex

    Partial Public Class Class_CadCommands_elmeTo

        ' Class CadCommands:  Provides a set of methods to run L.I.S.D. functions that execute Intellcad commands

#Region "zone 1 GENERAL"

#Region "1 GENERAL+"
        '____________________________________________________________________________________________
        ' zone 1 GENERAL

#End Region

#Region "2 LAYERS+"
        '______________________________________________________________________________________________
        ' zone 2  layers
#End Region

#Region "3 SELECTIONSETS -PICKFIRSTSET +"

        '______________________________________________________________________________________________
        ' zone 3 selectionsets _ pickfirstset

        ' object of class mylayer

        Public Function GetLineCoordinates3(ByRef LineCoords As List(Of Double)) As Integer

            ' GetEntity fills myEntityReturned and myPoint2d through their arguments; the point
            ' receives the spot the user clicked.
            Dim myEntityReturned As Entity
            Dim mylinestring As LWPolyline
            Dim myPoint2d As IntelliCAD.Point
            Dim myarray() As Double
            Dim i As Integer
            Try
                ' A COM object is created from this class id and typed as an IntelliCAD.Point, so
                ' GetEntity has a point object to write into.
                myPoint2d = Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("0F14348D-C56A-11D0-B01F-0060B04777E3")))
                ' If the user cancels or picks nothing, GetEntity throws and the Catch below
                ' returns 3.
                _cadApplication.ActiveDocument.Utility.GetEntity(myEntityReturned, myPoint2d, "Select a LINE or a LWPOLYLINE. ")

                ' Matching uses the entity's internal name string; LWPOLYLINE entities report
                ' "AcDbPolyline".
                If myEntityReturned.EntityName = "AcDbPolyline" Then
                    mylinestring = myEntityReturned


                    ' With the False flag the values are appended to LineCoords in array order.
                    ' LineCoords is never cleared, so a caller that reuses a list gets old and new
                    ' values together.
                    myarray = _cadApplication.Library.ConvertPointsToArray(mylinestring.Coordinates, False)

                    For i = 0 To UBound(myarray)
                        LineCoords.Add(myarray(i))
                    Next
                    ' A return of 1 means coordinates were added.
                    Return 1
                ElseIf myEntityReturned.EntityName = "AcDbLine" Then
                    ' For a line only x and y are kept, as four values: start x, start y, end x,
                    ' end y. For example, a line from (0,0,5) to (10,2,5) adds 0, 0, 10, 2 and
                    ' drops both z values.
                    Dim myline As Line
                    myline = myEntityReturned
                    Dim StartPoint As IntelliCAD.Point
                    Dim EndPoint As IntelliCAD.Point
                    StartPoint = myline.StartPoint
                    EndPoint = myline.EndPoint
                    LineCoords.Add(StartPoint.x)
                    LineCoords.Add(StartPoint.y)
                    LineCoords.Add(EndPoint.x)
                    LineCoords.Add(EndPoint.y)
                    Return 1
                End If
                ' A return of 2 means an entity was picked but was neither kind, and LineCoords is
                ' left unchanged.
                Return 2
            Catch ex As Exception
                ' A return of 3 covers any exception, including a cancelled pick; values already
                ' appended stay in LineCoords.
                Return 3

            End Try

        End Function


        ''' <summary>
        ''' Copies every layer of the active document into _layerList, then lets the user pick
        ''' entities into the selection set named "Pickfirstset", held in _entitySelection.
        ''' </summary>
        Public Sub selectEntitiesToExportToKml()
            If Licensing.CadLicenseProvider.ZsGPIy2bcTq8wDWQc6() = False Then Return

            Prompt("TEST")

            Prompt("SelectionSet")

            ' Clearing first keeps one entry per layer across repeated calls instead of piling up
            ' duplicates.
            _layerList.Clear()

            Dim layer As Layer

            ' try to add mylayer to the layer list

            For Each layer In _cadApplication.ActiveDocument.Layers
                Dim mylayer1 As New mylayer

                mylayer1.LayerName = layer.Name
                ' The color is stored as the color index in text form, so index 1 becomes "1".
                mylayer1.LayerColor = layer.Color.ColorIndex.ToString

                mylayer1.LayerOn = layer.LayerOn
                mylayer1.layerFreeze = layer.Freeze


                mylayer1.Layerlineweight = layer.Lineweight
                _layerList.Add(mylayer1)
            Next

            Try

                ' Add throws when a set with this name already exists, for example from an earlier
                ' call. The Catch deletes that set and adds it again, so each call starts with an
                ' empty set.
                _entitySelection = _cadApplication.ActiveDocument.SelectionSets.Add("Pickfirstset")
            Catch ex As Exception
                _cadApplication.ActiveDocument.SelectionSets.Item("Pickfirstset").Delete()
                _entitySelection = _cadApplication.ActiveDocument.SelectionSets.Add("Pickfirstset")

            End Try


            ' Select entities on screen
            _entitySelection.SelectOnScreen()


        End Sub
        ''' <summary>
        ''' add elevation string to contour line pass two test
        ''' </summary>
        Public Sub AddElevationStringToContourLine2(ByVal LayerNameToAddElevationString As String,
                                                    ByVal TextHeight As Double)
            ' Returns before the active layer is changed or anything is prompted when the check is
            ' False.
            If Licensing.CadLicenseProvider.ZsGPIy2bcTq8wDWQc6() = False Then Return
            Dim myEntity As Entity = Nothing
            ' This point receives the pick location from each GetEntity call. It serves both for
            ' the nearest-segment search and as the text insertion point.
            Dim myPoint As IntelliCAD.Point = Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("0F14348D-C56A-11D0-B01F-0060B04777E3")))

            ' Making the layer active first puts each added label on it, since AddText sets no
            ' layer of its own.
            LayerActive(LayerNameToAddElevationString)

            Prompt("-AddElevationStringToContourLine2 ")

            Prompt("-------select a point and then select a Contour Line")
            Dim myLWPolyline As LWPolyline
            Dim myArray() As Double

            Dim myStringToAdd As Double
            Try
                Dim i As Integer
                ' The loop allows up to 100001 picks and normally ends when GetEntity throws, for
                ' example when the user cancels. The empty Catch below absorbs that, so "Finish
                ' test" is still shown.
                For i = 0 To 100000
                    _cadApplication.ActiveDocument.Utility.GetEntity(myEntity, myPoint, ",Pick a contour line (autocad 2007 Lwpolyline)")
                    ' Picks of any other entity type are ignored and the loop asks again.
                    If myEntity.EntityName = "AcDbPolyline" Then

                        myLWPolyline = myEntity

                        ' With the True flag the array holds x, y, z for each vertex, which is why
                        ' the segment loop below steps by 3.
                        myArray = _cadApplication.Library.ConvertPointsToArray(myLWPolyline.Coordinates, True)
                        ' Index 2 is the z of the first vertex, used as the elevation label for
                        ' the whole polyline.
                        myStringToAdd = myArray(2)
                        ' Rounds to two decimals, so 125.4567 becomes 125.46; the Double is turned
                        ' into text when passed to AddText.
                        myStringToAdd = Math.Round(myStringToAdd, 2)
                        myStringToAdd.ToString()

                        ' Starts far above any expected gap, so the first tested segment always
                        ' replaces it.
                        Dim MinDistance = 1 * 10 ^ 17
                        Dim distance1 As Double
                        Dim minX As Double
                        Dim minY As Double
                        Dim minX1 As Double
                        Dim minY1 As Double
                        Dim k As Integer
                        ' Each k indexes a vertex's x and k-3 the previous vertex, so each pass
                        ' tests one segment. Three vertices give UBound 8 and k = 3 and 6, testing
                        ' segments 0–1 and 1–2. A polyline with a single vertex skips the loop and
                        ' leaves minX to minY1 at zero.
                        For k = 3 To UBound(myArray) Step 3
                            'gets 2 contour line points
                            distance1 = GeometryHelpers.GeometryUtils.TriangleInequalityGap(myArray(k - 3), myArray(k - 2), myArray(k), myArray(k + 1), myPoint.x, myPoint.y)
                            ' The strict less-than keeps the earlier segment when two gaps are
                            ' equal.
                            If distance1 < MinDistance Then
                                MinDistance = distance1
                                minX = myArray(k - 3)
                                minY = myArray(k - 2)
                                minX1 = myArray(k)
                                minY1 = myArray(k + 1)
                            End If

                        Next
                        Dim myangle As Double
                        ' The bearing of the chosen segment becomes the text rotation, so the
                        ' label follows the contour at the picked spot.
                        myangle = GeometryHelpers.GeometryUtils.ComputeBearing(minX, minY, minX1, minY1)
                        'justAdd text
                        Dim POI() As Double   ' point of insertion
                        ' The True flag yields x, y, z, which meets AddText's need for three
                        ' elements.
                        POI = _cadApplication.Library.ConvertPointToArray(myPoint, True)
                        ' Alignment stays at its default. A bearing of exactly 0 leaves Rotation
                        ' untouched, because AddText only sets it when nonzero.
                        AddText(myStringToAdd, POI, TextHeight, , myangle)
                    End If
                Next i
            Catch ex As Exception
            End Try

            Prompt("Finish test")

        End Sub

#End Region

#Region "4 IMAGES +"

        ''' <summary>
        ''' Lets the user pick an entity and, for a raster image, writes its size, file, scale,
        ''' origin and bounding box into the ByRef arguments. minPoint, maxPoint and InsertionPoint
        ''' must already hold at least three elements, because indexes 0 to 2 are written directly.
        ''' </summary>
        Public Sub getImageProperties(ByRef minPoint() As Double,
                                      ByRef maxPoint() As Double,
                                      ByRef InsertionPoint() As Double,
                                      ByRef imageWidth As Double,
                                      ByRef imageHeight As Double,
                                      ByRef imagePath As String,
                                      ByRef imageScale As Double,
                                       ByRef returnedMessage As String,
                                       ByVal myPrompt As String)
            If Licensing.CadLicenseProvider.ZsGPIy2bcTq8wDWQc6() = False Then Return
            Dim myEntity As Entity

            Dim Point1 As Object = Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("0F14348D-C56A-11D0-B01F-0060B04777E3")))

            Try
                _cadApplication.ActiveDocument.Utility.GetEntity(myEntity, Point1, myPrompt)
            Catch ex As Exception
                ' On a failed pick only the message is set; every other output keeps what the
                ' caller passed.
                returnedMessage = "nothing selected"

                Exit Sub
            End Try
            Try
                ' This test uses ObjectName rather than EntityName. For any other entity nothing
                ' is written, returnedMessage included.
                If myEntity.ObjectName = "AcDbRasterImage" Then
                    returnedMessage = "This is an image"

                    Dim myRasterImage As IntelliCAD.Image = myEntity
                    imageWidth = myRasterImage.Width
                    imageHeight = myRasterImage.Height
                    imagePath = myRasterImage.ImageFile
                    ' ScaleFactor is read through late binding on CObj, then converted to Double.
                    imageScale = CDbl(CObj(myRasterImage).ScaleFactor)

                    Dim point As IntelliCAD.Point = Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("0F14348D-C56A-11D0-B01F-0060B04777E3")))
                    ' The freshly created point is replaced by Origin, and only Origin's
                    ' coordinates are copied out.
                    point = myRasterImage.Origin
                    InsertionPoint(0) = point.x
                    InsertionPoint(1) = point.y

                    InsertionPoint(2) = point.z
                    Dim minPoint1 As IntelliCAD.Point = Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("0F14348D-C56A-11D0-B01F-0060B04777E3")))
                    Dim maxPoint1 As IntelliCAD.Point = Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("0F14348D-C56A-11D0-B01F-0060B04777E3")))

                    ' GetBoundingBox fills the two points through their arguments.
                    myRasterImage.GetBoundingBox(minPoint1, maxPoint1)
                    minPoint(0) = minPoint1.x
                    minPoint(1) = minPoint1.y
                    minPoint(2) = minPoint1.z
                    maxPoint(0) = maxPoint1.x
                    maxPoint(1) = maxPoint1.y

                    maxPoint(2) = maxPoint1.z


                End If
            Catch ex As Exception
                ' Any failure while reading the image lands here; outputs already written before
                ' the failure keep their values.
                returnedMessage = "Getimageindotrter nothing selected"

            End Try

        End Sub

#End Region

#Region "5 LAYERS+"

        Public Sub LayerAdd(ByVal layerName As String)
            ' Adds new layer 

            _cadApplication.ActiveDocument.Layers.Add(layerName)
            ' The layer is only added, not made active; LayerActive does that.
            Update()

        End Sub

        ''' <summary>
        ''' Creates a layer only when RGB_color is non-empty, given as "r,g,b". With an empty
        ''' RGB_color no layer is created, but Update still runs.
        ''' </summary>
        Public Sub LayerAddWithColorAndLineWeight(ByVal layerName As String, CadVersion As String, Optional RGB_color As String = "", Optional AC_color As String = "", Optional Lineweight As Integer = 0)
            If Licensing.CadLicenseProvider.ZsGPIy2bcTq8wDWQc6() = False Then Return


            If RGB_color <> "" Then
                ' For example, "255,128,0" splits into "255", "128" and "0", which are passed to
                ' SetRGB. Fewer than three comma-separated parts makes color(2) throw.
                Dim color() As String = RGB_color.Split(",")


                Dim myLayer As Layer
                myLayer = _cadApplication.ActiveDocument.Layers.Add(layerName)
                myLayer.color.SetRGB(color(0), color(1), color(2))
                ' A value of 0 keeps the lineweight the layer was created with. 30 maps to
                ' vicLnWt030, and any other nonzero value maps to vicLnWtByDefault.
                If Lineweight <> 0 Then
                    Select Case Lineweight
                        Case 30
                            myLayer.Lineweight = IntelliCAD.IcLineWeight.vicLnWt030
                        Case Else
                            myLayer.Lineweight = IntelliCAD.IcLineWeight.vicLnWtByDefault

                    End Select
                End If
            End If
            Update()

        End Sub

        Public Sub LayerActive(ByVal layerName As String)
            ' Sets an existing layer as active

            Dim myLayer As Layer

            ' Only the active layer changes; entities added afterward go onto it.
            myLayer = _cadApplication.ActiveDocument.Layers.Item(layerName)

            _cadApplication.ActiveDocument.ActiveLayer = myLayer

        End Sub

        Public Function GetListOfAllLayersName() As List(Of String)

            ' Create a list with all the layer names

            ' zone 5 Initialization Get all layers names
            Dim layers As Layers
            Dim layer1 As Layer
            Dim layerlist As New List(Of String)
            layers = _cadApplication.ActiveDocument.Layers

            Dim i As Integer
            ' The collection is read by zero-based index from 0 to Count-1, keeping the
            ' collection's order.
            For i = 0 To layers.Count - 1

                layer1 = layers.Item(i)

                layerlist.Add(layer1.Name.ToString)
            Next i


            Return layerlist

        End Function

        Public Function GetActiveLayerName() As String

            Return _cadApplication.ActiveDocument.ActiveLayer.Name.ToString
        End Function

        Public Function IsLayerOn(LayerName As String) As Boolean
            'return True if layer is On

            Return _cadApplication.ActiveDocument.Layers.Item(LayerName).LayerOn

        End Function

        Public Sub layerOnOff(LayerName As String, OnOff As Boolean)
            _cadApplication.ActiveDocument.Layers.Item(LayerName).LayerOn = CBool(OnOff)
            Update()
        End Sub

        Public Function LayerExists(LayerName As String) As Boolean
            'Return True if layer name exists

            Dim layer As Layer
            ' Stops at the first matching name; an empty layer collection gives False.
            For Each layer In _cadApplication.ActiveDocument.Layers
                If layer.Name = LayerName Then
                    Return True
                End If
            Next
            Return False

        End Function

#End Region

#Region "7 POINTS+"

        ''' <summary>
        ''' Returns the x, y, z of a picked point. Passing Nothing as the base point means the input
        ''' is absolute.
        ''' </summary>
        Public Function GetPoint(ByVal myPromt As String) As Double()

            ' function that gets a point 
            ' Utility.GetPoint (basePoint, PromptString)
            ' BasePoint   Default point (passed). BasePoint determines if subsequent input is absolute or relative. Nothing if no default point is passed.
            ' PromptString The prompt displayed at the command line

            Dim mypoint As IntelliCAD.Point = Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("0F14348D-C56A-11D0-B01F-0060B04777E3")))

            mypoint = _cadApplication.ActiveDocument.Utility.GetPoint(Nothing, myPromt)
            ' The prompt text is written only after the pick has returned.
            Prompt("-get one point")
            ' Declaring (2) gives three elements, indexes 0 to 2.
            Dim mypointArray(2) As Double
            mypointArray(0) = mypoint.x
            mypointArray(1) = mypoint.y
            mypointArray(2) = mypoint.z
            Return mypointArray

        End Function

        ''' <summary>
        ''' StartPoint must have three elements. It becomes the base point, so relative input is
        ''' measured from it.
        ''' </summary>
        Public Function GetPoint2(ByVal myPromt As String, StartPoint() As Double) As Double()

            ' function that gets a point 
            ' Utility.GetPoint (basePoint, PromptString)
            ' BasePoint   Default point (passed). BasePoint determines if subsequent input is absolute or relative. Nothing if no default point is passed.
            ' PromptString The prompt displayed at the command line

            Dim mypoint As IntelliCAD.Point = Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("0F14348D-C56A-11D0-B01F-0060B04777E3")))

            Dim BasePoint As IntelliCAD.Point = Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("0F14348D-C56A-11D0-B01F-0060B04777E3")))
            BasePoint.x = StartPoint(0)
            BasePoint.y = StartPoint(1)
            BasePoint.z = StartPoint(2)

            mypoint = _cadApplication.ActiveDocument.Utility.GetPoint(BasePoint, myPromt)
            Prompt("-get one point")
            Dim mypointArray(2) As Double
            mypointArray(0) = mypoint.x
            mypointArray(1) = mypoint.y
            mypointArray(2) = mypoint.z
            Return mypointArray

        End Function

        ''' <summary>
        ''' The user drags a rectangle from FirstPoint, and the returned array holds the opposite
        ''' corner's x, y, z.
        ''' </summary>
        Public Function GetCorner(ByVal FirstPoint() As Double, ByVal myPromt As String) As Double()

            ' function that gets a corner point 
            ' Utility.GetCorner (basePoint, PromptString)
            ' BasePoint   The first corner of the rectangle.
            ' PromptString The prompt displayed at the command line

            Dim mypoint As IntelliCAD.Point = Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("0F14348D-C56A-11D0-B01F-0060B04777E3")))

            Dim BasePoint As IntelliCAD.Point = Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("0F14348D-C56A-11D0-B01F-0060B04777E3")))
            BasePoint.x = FirstPoint(0)
            BasePoint.y = FirstPoint(1)
            BasePoint.z = FirstPoint(2)

            mypoint = _cadApplication.ActiveDocument.Utility.GetCorner(BasePoint, myPromt)
            Prompt("-get one point")
            Dim mypointArray(2) As Double
            mypointArray(0) = mypoint.x
            mypointArray(1) = mypoint.y
            mypointArray(2) = mypoint.z
            Return mypointArray

        End Function

#End Region

#Region "11 DRAW 2D and 3D ELEMENTS +"

#Region "TEXT"

        ''' <summary>
        ''' add Text to CAD
        ''' </summary>
        ''' <param name="rotation">Returns or sets the Rotation of this text entity.</param>
        Public Sub AddText(ByVal TextString As String,
             ByVal inpoint() As Double,
             ByVal textHeight As Double,
             Optional ByVal alignment As String = "default",
             Optional ByVal rotation As Double = 0,
             Optional ByVal RotateBasePoint() As Double = Nothing,
             Optional ByVal RotateAngle As Double = 0
             )
            ' Returns before any text is created when the check is False.
            If Licensing.CadLicenseProvider.ZsGPIy2bcTq8wDWQc6() = False Then Return


            Dim mytext As IntelliCAD.Text

            Dim mypoint As IntelliCAD.Point = Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("0F14348D-C56A-11D0-B01F-0060B04777E3")))
            mypoint.x = inpoint(0)
            mypoint.y = inpoint(1)
            mypoint.z = inpoint(2)

            ' The text is created at inpoint with the given height before any alignment is
            ' applied.
            mytext = _cadApplication.ActiveDocument.ModelSpace.AddText(TextString, mypoint, textHeight)
            ' Matching is exact and case sensitive. An unknown value behaves like "default",
            ' leaving the text at its insertion point with standard alignment.
            Select Case alignment
                Case "VicCentered"
                    mytext.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter
                    ' With non-default alignment the text is placed by TextAlignmentPoint. Setting
                    ' it to the same point keeps the text anchored at inpoint, so "center" centers
                    ' the string on that point.
                    mytext.TextAlignmentPoint = mypoint
                Case "default"
                Case "middle"
                    mytext.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentMiddle
                    mytext.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                    mytext.TextAlignmentPoint = mypoint
                Case "middleright"

                    mytext.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight
                    mytext.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                    mytext.TextAlignmentPoint = mypoint
                Case "middleleft"

                    mytext.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentLeft
                    mytext.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                    mytext.TextAlignmentPoint = mypoint

                Case "right"
                    mytext.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight
                    mytext.TextAlignmentPoint = mypoint
                Case "center"
                    mytext.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter
                    mytext.TextAlignmentPoint = mypoint

                Case "rightup"
                    mytext.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight
                    mytext.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentTop
                    mytext.TextAlignmentPoint = mypoint

                Case "centerup"
                    mytext.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter
                    mytext.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentTop
                    mytext.TextAlignmentPoint = mypoint

                ' "middlemiddle" pairs the Center horizontal value with Middle vertical, unlike
                ' "middle", which uses the Middle horizontal value.
                Case "middlemiddle"
                    mytext.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter
                    mytext.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                    mytext.TextAlignmentPoint = mypoint

            End Select

            ' A rotation of 0 leaves the rotation the entity was created with.
            If rotation <> 0 Then
                mytext.Rotation = rotation
            End If

            ' RotateAngle turns the whole entity about RotateBasePoint, which must then hold three
            ' elements. It is applied after rotation and adds to it.
            If RotateAngle <> 0 Then

                Dim myRotateBasePoint As IntelliCAD.Point = Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("0F14348D-C56A-11D0-B01F-0060B04777E3")))
                myRotateBasePoint.x = RotateBasePoint(0)
                myRotateBasePoint.y = RotateBasePoint(1)
                myRotateBasePoint.z = RotateBasePoint(2)
                mytext.Rotate(myRotateBasePoint, RotateAngle)

            End If

            ' Redraws the entity after all alignment and rotation changes.
            mytext.Update()

        End Sub

        ''' <summary>
        ''' Height is set after creation because AddMText takes only the point, width and string;
        ''' Update then redraws.
        ''' </summary>
        Public Sub AddMtext(ByVal InsertionPoint() As Double,
                            ByVal TextWidth As Double,
                            ByVal TextString As String,
                            ByVal TextHeight As Double)

            Dim myPoint As IntelliCAD.Point = Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("0F14348D-C56A-11D0-B01F-0060B04777E3")))

            myPoint.x = InsertionPoint(0)
            myPoint.y = InsertionPoint(1)
            myPoint.z = InsertionPoint(2)

            Dim myMtext As MText
            myMtext = _cadApplication.ActiveDocument.ModelSpace.AddMText(myPoint, TextWidth, TextString)
            myMtext.Height = TextHeight
            myMtext.Update()

        End Sub

#End Region

#Region "A POINTS "


        ''' <summary>
        ''' add a point entity in insertion point
        ''' </summary>
        ''' <param name="InsertionPoint"></param>
        Public Sub AddPoint(ByVal InsertionPoint() As Double)
            Dim myPoint As IntelliCAD.Point = Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("0F14348D-C56A-11D0-B01F-0060B04777E3")))

            myPoint.x = InsertionPoint(0)
            myPoint.y = InsertionPoint(1)
            myPoint.z = InsertionPoint(2)
            _cadApplication.ActiveDocument.ModelSpace.AddPointEntity(myPoint)
            ' Refreshes through myCadUpdate rather than calling Update on the new entity.
            myCadUpdate()
        End Sub

#End Region

#Region "B LINES "

        ''' <summary>
        ''' Returns before creating anything when the check is False; both arrays must hold three
        ''' elements.
        ''' </summary>
        Public Sub AddLine(ByVal StartPoint() As Double, ByVal EndPoint() As Double)
            If Licensing.CadLicenseProvider.ZsGPIy2bcTq8wDWQc6() = False Then Return
            Dim myStartPoint As IntelliCAD.Point = Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("0F14348D-C56A-11D0-B01F-0060B04777E3")))
            Dim myEndPoint As IntelliCAD.Point = Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("0F14348D-C56A-11D0-B01F-0060B04777E3")))
            myStartPoint.x = StartPoint(0)
            myStartPoint.y = StartPoint(1)
            myStartPoint.z = StartPoint(2)
            myEndPoint.x = EndPoint(0)
            myEndPoint.y = EndPoint(1)
            myEndPoint.z = EndPoint(2)

            _cadApplication.ActiveDocument.ModelSpace.AddLine(myStartPoint, myEndPoint).Update()
        End Sub

        ''' <summary>
        ''' simio_isagogis_kuklou supplies the x, y, z of the center, and aktina is passed to
        ''' AddCircle as the radius.
        ''' </summary>
        Public Sub AddCircle(ByVal simio_isagogis_kuklou() As Double, ByVal aktina As Double)
            Dim center As IntelliCAD.Point = Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("0F14348D-C56A-11D0-B01F-0060B04777E3")))
            center.x = simio_isagogis_kuklou(0)
            center.y = simio_isagogis_kuklou(1)
            center.z = simio_isagogis_kuklou(2)

            _cadApplication.ActiveDocument.ModelSpace.AddCircle(center, aktina).Update()

        End Sub

#End Region

#End Region

#End Region

    End Class

End Class
