' Wraps an IntelliCAD application object held in _cadApplication in drawing helpers that callers
' drive with plain Double arrays of x, y, z. Each method copies those arrays into IntelliCAD.Point
' COM objects, which it creates from class ids looked up in StringTable.ekyHrWWdEQ, and then calls
' ModelSpace, Layers or Utility on the active document. The interactive helpers
' (getImageProperties, GetPoint, GetPoint2, GetCorner, GetLineCoordinates) ask the user to pick in
' the drawing and return coordinates as arrays, ByRef values or strings. Layer helpers create,
' query and toggle layers by name, and several end with Update so the active viewport is
' regenerated.
Partial Public Class pelvodex2020_build_200617

    Partial Public Class Class_CadCommands_Pelvodex

        ''' <summary>
        ''' Asks the user to pick an entity and, when it is of the expected object kind, fills the
        ''' ByRef outputs with its size, file, scale, origin and bounding box. minPoint, maxPoint
        ''' and InsertionPoint are filled in place and never reallocated, so the caller must pass
        ''' arrays with at least three elements. returnedMessage reports the outcome: entry 2042 if
        ''' the pick throws, 2090 on success, 2352 if reading fails part way. If the entity is of
        ''' another kind, it is left exactly as the caller passed it.
        ''' </summary>
        Public Sub getImageProperties(ByRef minPoint As Double(), ByRef maxPoint As Double(), ByRef InsertionPoint As Double(), ByRef imageWidth As Double,
                                ByRef imageHeight As Double, ByRef imagePath As String, ByRef imageScale As Double, ByRef returnedMessage As String,
                                ByVal myPrompt As String)
            Dim objTemp As Object
            Dim myent As IntelliCAD.Entity
            objTemp = New Object
            Try
                ' Any exception from the pick ends the method here, before myent is read, so no
                ' other output is touched.
                _cadApplication.ActiveDocument.Utility.GetEntity(myent, objTemp, myPrompt)
            Catch ex As Exception
                returnedMessage = StringTable.ekyHrWWdEQ(2042)
                Exit Sub
            End Try
            Try
                ' Entities whose ObjectName differs from table entry 2056 skip this block, which
                ' leaves every ByRef output unchanged.
                If myent.ObjectName = StringTable.ekyHrWWdEQ(2056) Then
                    ' The success message is set before any property is read. If a later step
                    ' throws, the catch overwrites it with entry 2352, but the outputs assigned
                    ' before the failure keep their new values.
                    returnedMessage = StringTable.ekyHrWWdEQ(2090)
                    Dim MyImage As IntelliCAD.Image

                    MyImage = myent
                    imageWidth = MyImage.Width
                    imageHeight = MyImage.Height
                    imagePath = MyImage.ImageFile
                    ' The scale is read late-bound through CallByName, using a property name from
                    ' the string table, so the name is resolved only at run time.
                    imageScale = CallByName(MyImage, StringTable.ekyHrWWdEQ(2098), CallType.Get)

                    'imageScale 1=100%, 2=200%, 0,5=50% etc

                    Dim myGuid11 As New Guid(StringTable.ekyHrWWdEQ(2124))
                    Dim InsertionPoint11 As IntelliCAD.Point
                    InsertionPoint11 = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid11))

                    InsertionPoint11 = MyImage.Origin

                    ' The origin is copied component by component into the caller's array, which
                    ' must already hold at least three elements.
                    InsertionPoint(0) = InsertionPoint11.x
                    InsertionPoint(1) = InsertionPoint11.y
                    InsertionPoint(2) = InsertionPoint11.z

                    'returns xmin,ymin,0 and xmax,ymax,0 of image
                    Dim myguid13 As New Guid(StringTable.ekyHrWWdEQ(2200))
                    Dim minPoint2 As IntelliCAD.Point
                    ' Two point objects are created first and passed to GetBoundingBox, which
                    ' fills them with the corners.
                    minPoint2 = Activator.CreateInstance(Type.GetTypeFromCLSID(myguid13))

                    Dim myguid12 As New Guid(StringTable.ekyHrWWdEQ(2276))
                    Dim maxPoint2 As IntelliCAD.Point
                    maxPoint2 = Activator.CreateInstance(Type.GetTypeFromCLSID(myguid12))

                    MyImage.GetBoundingBox(minPoint2, maxPoint2)

                    ' The corners are copied into the caller's arrays in the same x, y, z order as
                    ' InsertionPoint.
                    minPoint(0) = minPoint2.x
                    minPoint(1) = minPoint2.y
                    minPoint(2) = minPoint2.z

                    maxPoint(0) = maxPoint2.x
                    maxPoint(1) = maxPoint2.y
                    maxPoint(2) = maxPoint2.z
                End If
            Catch ex As Exception
                returnedMessage = StringTable.ekyHrWWdEQ(2352)
                Exit Sub
            End Try

        End Sub

        ''' <summary>
        ''' Adds a layer with default properties, then regenerates the active viewport. This method
        ''' makes no check for a duplicate or empty name, so the outcome in those cases is decided
        ''' by Layers.Add.
        ''' </summary>
        Public Sub LayerAdd(ByVal layerName As String)
            Dim myLayer As IntelliCAD.Layer
            myLayer = _cadApplication.ActiveDocument.Layers.Add(layerName)
            Update()
        End Sub
        ''' <summary>
        ''' A layer is created only when RGB_color is not empty. With the default empty string, the
        ''' method just regenerates. RGB_color is split on commas: for example, "255,128,0" gives
        ''' {"255","128","0"}, which are passed to SetRGB and converted implicitly. A string with
        ''' fewer than three parts throws at the SetRGB line.
        ''' </summary>
        Public Sub LayerAddWithColorAndLineWeight(ByVal layerName As String, ByVal CadVersion As String, Optional ByVal RGB_color As String = "", Optional ByVal AC_color As String = "", Optional Lineweight As Integer = 0)
            If RGB_color <> "" Then
                Dim MyLayer As IntelliCAD.Layer
                Dim MyColors() As String = RGB_color.Split(","c)
                ' The layer is added before its colour is parsed into SetRGB, so a malformed
                ' colour string leaves a new layer in the drawing without the requested colour.
                MyLayer = _cadApplication.ActiveDocument.Layers.Add(layerName)
                MyLayer.color.SetRGB(MyColors(0), MyColors(1), MyColors(2))

                'vicLnWtByLayer = -1 Layer’s linetype
                'vicLnWtByBlock = -2 Block element linetypes (default)
                'vicLnWtByDefault = -3 Document default linetypes
                'vicLnWt000 = 0 0
                'vicLnWt005 = 5 0.05
                'vicLnWt009 = 9 0.09
                'vicLnWt013 = 13 0.13
                'vicLnWt015 = 15 0.15
                'vicLnWt018 = 18 0.18
                'vicLnWt020 = 20 0.2
                'vicLnWt025 = 25 0.25
                'vicLnWt030 = 30 0.3
                'vicLnWt035 = 35 0.35
                'vicLnWt040 = 40 0.4
                'vicLnWt050 = 50 0.5
                'vicLnWt053 = 53 0.53
                'vicLnWt060 = 60 0.6
                'vicLnWt070 = 70 0.7
                'vicLnWt080 = 80 0.8
                'vicLnWt090 = 90 0.9
                'vicLnWt100 = 100 1
                'vicLnWt106 = 106 1.06
                'vicLnWt120 = 120 1.2
                'vicLnWt140 = 140 1.4
                'vicLnWt158 = 158 1.58
                'vicLnWt200 = 200 2
                'vicLnWt211 = 211 2.11

                If Lineweight <> 0 Then
                    ' A Lineweight of 0 leaves the layer's weight untouched. 30 maps to vicLnWt030
                    ' (0.30). Every other nonzero value, even one from the list above such as 25,
                    ' becomes vicLnWtByDefault.
                    Select Case Lineweight
                        Case 30
                            MyLayer.Lineweight = IntelliCAD.IcLineWeight.vicLnWt030
                        Case Else
                            MyLayer.Lineweight = IntelliCAD.IcLineWeight.vicLnWtByDefault
                    End Select
                End If


            End If
            ' Runs whether or not a layer was added.
            Update()
        End Sub

        ''' <summary>
        ''' Looks the layer up by name with no existence check, so an unknown name fails inside
        ''' Layers.Item. Call LayerExists first when the name may be missing.
        ''' </summary>
        Public Sub LayerActive(ByVal layerName As String)
            _cadApplication.ActiveDocument.ActiveLayer = _cadApplication.ActiveDocument.Layers.Item(layerName)
        End Sub
        ''' <summary>
        ''' Returns every layer name in collection order. A drawing whose Layers collection is empty
        ''' gives an empty list, not Nothing.
        ''' </summary>
        Public Function GetListOfAllLayersName() As List(Of String)
            Dim ReturnValues As List(Of String) = New List(Of String)

            Dim mylayer As IntelliCAD.Layer
            Dim mylayers As IntelliCAD.Layers
            mylayers = _cadApplication.ActiveDocument.Layers
            ' The collection is indexed from 0 to Count - 1, so Item is treated as zero-based
            ' here.
            For i As Integer = 0 To mylayers.Count - 1
                mylayer = mylayers.Item(i)
                ReturnValues.Add(mylayer.Name.ToString)
            Next

            Return ReturnValues

        End Function
        Public Function GetActiveLayerName() As String
            Dim layer As IntelliCAD.Layer
            layer = _cadApplication.ActiveDocument.ActiveLayer
            ' Reads the name through the document's current ActiveLayer, which LayerActive sets.
            Return layer.Name.ToString
        End Function

        Public Function IsLayerOn(ByVal LayerName As String) As Boolean
            ' Uses the same name lookup as LayerActive, so an unknown name fails in Layers.Item
            ' instead of returning False.
            IsLayerOn = _cadApplication.ActiveDocument.Layers.Item(LayerName).LayerOn
        End Function
        Public Sub layerOnOff(ByVal LayerName As String, ByVal OnOff As Boolean)
            ' The regeneration that follows makes the visibility change appear in the active
            ' viewport.
            _cadApplication.ActiveDocument.Layers.Item(LayerName).LayerOn = OnOff
            Update()
        End Sub
        ''' <summary>
        ''' Scans the layers in order and returns True on the first match. The comparison uses VB's
        ''' = operator, so whether case matters follows the project's Option Compare setting.
        ''' </summary>
        Public Function LayerExists(ByVal LayerName As String) As Boolean
            For Each lay As IntelliCAD.Layer In _cadApplication.ActiveDocument.Layers
                If lay.Name = LayerName Then
                    Return True
                End If
            Next
            Return False
        End Function
        Public Function GetPoint(ByVal myPromt As String) As Double()
            GetPoint = New Double(2) {}
            Dim myGuid1 As New Guid(StringTable.ekyHrWWdEQ(2366))
            Dim edw As IntelliCAD.Point
            edw = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid1))

            ' Nothing is passed as the base point; GetPoint2 differs from this method only by
            ' passing its StartPoint here.
            edw = _cadApplication.ActiveDocument.Utility.GetPoint(Nothing, myPromt)
            Prompt(StringTable.ekyHrWWdEQ(2442))
            ' Returns a new three-element array built from the picked point, read after the
            ' follow-up Prompt call.
            GetPoint = New Double() {edw.x, edw.y, edw.z}
        End Function


        ''' <summary>
        ''' StartPoint must hold at least three elements. It is copied into a point object that is
        ''' passed as the base of the pick.
        ''' </summary>
        Public Function GetPoint2(ByVal myPromt As String, ByVal StartPoint() As Double) As Double()
            GetPoint2 = New Double(2) {}
            Dim myGuid1 As New Guid(StringTable.ekyHrWWdEQ(2450))
            Dim edw As IntelliCAD.Point
            edw = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid1))

            Dim myGuid As New Guid(StringTable.ekyHrWWdEQ(2526))
            Dim StartPt As IntelliCAD.Point
            StartPt = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid))

            StartPt.x = StartPoint(0)
            StartPt.y = StartPoint(1)
            StartPt.z = StartPoint(2)
            ' The picked point is returned as a new x, y, z array; StartPoint itself is not
            ' changed.
            edw = _cadApplication.ActiveDocument.Utility.GetPoint(StartPt, myPromt)
            Prompt(StringTable.ekyHrWWdEQ(2602))
            GetPoint2 = New Double() {edw.x, edw.y, edw.z}
        End Function

        ''' <summary>
        ''' Returns only the corner the user picks, not FirstPoint. For example, with FirstPoint
        ''' {0,0,0} and a pick at (10,5), the result is {10,5,z}, where z is the picked point's z.
        ''' </summary>
        Public Function GetCorner(ByVal FirstPoint() As Double, ByVal myPromt As String) As Double()
            GetCorner = New Double(2) {}
            Dim myGuid1 As New Guid(StringTable.ekyHrWWdEQ(2610))
            Dim edw As IntelliCAD.Point
            edw = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid1))

            Dim myGuid As New Guid(StringTable.ekyHrWWdEQ(2686))
            Dim FirstPt As IntelliCAD.Point
            FirstPt = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid))
            FirstPt.x = FirstPoint(0)
            FirstPt.y = FirstPoint(1)
            FirstPt.z = FirstPoint(2)

            ' FirstPt is passed as the fixed corner of the rectangle the user drags.
            edw = _cadApplication.ActiveDocument.Utility.GetCorner(FirstPt, myPromt)
            Prompt(StringTable.ekyHrWWdEQ(2762))
            GetCorner = New Double() {edw.x, edw.y, edw.z}
        End Function

        ''' <summary>
        ''' Adds single-line text at inpoint and then applies the optional alignment and rotation.
        ''' Every optional value has a "not set" meaning: an alignment matching no table entry, a
        ''' rotation of 0 and a RotateAngle of 0 all leave the text as AddText created it.
        ''' RotateBasePoint is read only when RotateAngle is nonzero, and it must then hold three
        ''' elements, because the default Nothing would fail on indexing.
        ''' </summary>
        Public Sub AddText(ByVal TextString As String, ByVal inpoint() As Double, ByVal textHeight As Double, Optional ByVal alignment As String = "default",
                           Optional ByVal rotation As Double = 0, Optional RotateBasePoint() As Double = Nothing, Optional ByVal RotateAngle As Double = 0)
            Dim myGuid As New Guid(StringTable.ekyHrWWdEQ(2770))
            Dim InsertionPoint As IntelliCAD.Point
            InsertionPoint = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid))
            InsertionPoint.x = inpoint(0)
            InsertionPoint.y = inpoint(1)
            InsertionPoint.z = inpoint(2)
            Dim MyText As IntelliCAD.Text

            MyText = _cadApplication.ActiveDocument.ModelSpace.AddText(TextString, InsertionPoint, textHeight)

            ' Cases are tried in order and the first match wins. The first entry has an empty body
            ' and keeps the text's default alignment. Several entries map to the same settings;
            ' for example, 2864 and 2992 both centre horizontally.
            Select Case alignment

                Case StringTable.ekyHrWWdEQ(2846)

                Case StringTable.ekyHrWWdEQ(2864)
                    MyText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter
                    ' Each aligned case also sets TextAlignmentPoint to the same point used at
                    ' creation, so the aligned text stays anchored where the caller asked.
                    MyText.TextAlignmentPoint = InsertionPoint

                Case StringTable.ekyHrWWdEQ(2880)
                    MyText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentMiddle
                    MyText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                    MyText.TextAlignmentPoint = InsertionPoint

                Case StringTable.ekyHrWWdEQ(2908)
                    MyText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight
                    MyText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                    MyText.TextAlignmentPoint = InsertionPoint
                Case StringTable.ekyHrWWdEQ(2934)
                    MyText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentLeft
                    MyText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                    MyText.TextAlignmentPoint = InsertionPoint

                Case StringTable.ekyHrWWdEQ(2958)
                    MyText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight
                    MyText.TextAlignmentPoint = InsertionPoint

                Case StringTable.ekyHrWWdEQ(2992)
                    MyText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter
                    MyText.TextAlignmentPoint = InsertionPoint

                Case StringTable.ekyHrWWdEQ(3028)
                    MyText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight
                    MyText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                    MyText.TextAlignmentPoint = InsertionPoint

                Case StringTable.ekyHrWWdEQ(3088)
                    MyText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter
                    MyText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentTop
                    MyText.TextAlignmentPoint = InsertionPoint

                Case StringTable.ekyHrWWdEQ(3146)
                    MyText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter
                    MyText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                    MyText.TextAlignmentPoint = InsertionPoint

            End Select
            ' Rotation is assigned as a property value, and a separate RotateAngle below is
            ' applied on top of it. For example, rotation 0.5 together with RotateAngle 0.5 turns
            ' the text by both amounts.
            If rotation <> 0 Then
                MyText.Rotation = rotation
            End If
            If RotateAngle <> 0 Then
                Dim myGuid1 As New Guid(StringTable.ekyHrWWdEQ(3210))
                Dim InsertionPoint1 As IntelliCAD.Point
                InsertionPoint1 = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid1))
                InsertionPoint1.x = RotateBasePoint(0)
                InsertionPoint1.y = RotateBasePoint(1)
                InsertionPoint1.z = RotateBasePoint(2)
                ' Rotates about RotateBasePoint, which need not be the insertion point, so the
                ' text's position can move as well as its angle.
                MyText.Rotate(InsertionPoint1, RotateAngle)
            End If

            ' Updates only this entity; unlike the layer helpers, no viewport regeneration
            ' follows.
            MyText.Update()
        End Sub

        ''' <summary>
        ''' TextWidth is the second argument to AddMText. The height is assigned afterwards, and
        ''' then the entity is updated.
        ''' </summary>
        Public Sub AddMtext(ByVal InsertionPoint() As Double, ByVal TextWidth As Double, ByVal TextString As String, ByVal TextHeight As Double)
            Dim myGuid1 As New Guid(StringTable.ekyHrWWdEQ(3286))
            Dim InsertionPoint2 As IntelliCAD.Point
            InsertionPoint2 = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid1))
            InsertionPoint2.x = InsertionPoint(0)
            InsertionPoint2.y = InsertionPoint(1)
            InsertionPoint2.z = InsertionPoint(2)

            Dim mytext As IntelliCAD.MText
            mytext = _cadApplication.ActiveDocument.ModelSpace.AddMText(InsertionPoint2, TextWidth, TextString)
            mytext.Height = TextHeight
            mytext.Update()
        End Sub

        Public Sub AddPoint(ByVal InsertionPoint() As Double)
            Dim myGuid1 As New Guid(StringTable.ekyHrWWdEQ(3362))
            Dim InsertionPoint2 As IntelliCAD.Point
            InsertionPoint2 = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid1))
            InsertionPoint2.x = InsertionPoint(0)
            InsertionPoint2.y = InsertionPoint(1)
            InsertionPoint2.z = InsertionPoint(2)

            ' This method finishes with myCadUpdate, not with an entity Update or the Update
            ' method above.
            _cadApplication.ActiveDocument.ModelSpace.AddPointEntity(InsertionPoint2)
            myCadUpdate()
        End Sub

        ''' <summary>
        ''' Both arrays must hold at least three elements; each is copied into its own point object
        ''' before AddLine.
        ''' </summary>
        Public Sub AddLine(ByVal StartPoint() As Double, ByVal EndPoint() As Double)
            Dim myGuid1 As New Guid(StringTable.ekyHrWWdEQ(3438))

            Dim MyPoint2 As IntelliCAD.Point
            MyPoint2 = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid1))
            Dim myGuid2 As New Guid(StringTable.ekyHrWWdEQ(3514))
            Dim MyPoint3 As IntelliCAD.Point
            MyPoint3 = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid2))
            Dim oline As IntelliCAD.Line

            MyPoint2.x = StartPoint(0)
            MyPoint2.y = StartPoint(1)
            MyPoint2.z = StartPoint(2)

            MyPoint3.x = EndPoint(0)
            MyPoint3.y = EndPoint(1)
            MyPoint3.z = EndPoint(2)
            oline = _cadApplication.ActiveDocument.ModelSpace.AddLine(MyPoint2, MyPoint3)
            oline.Update()
        End Sub
        ''' <summary>
        ''' The array is copied into a point object, which is passed with aktina as the first and
        ''' second arguments of ModelSpace.AddCircle. The array needs at least three elements.
        ''' </summary>
        Public Sub AddCircle(ByVal simio_isagogis_kuklou() As Double, ByVal aktina As Double)

            Dim myGuid As New Guid(StringTable.ekyHrWWdEQ(3590))
            Dim pt2 As IntelliCAD.Point
            pt2 = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid))
            pt2.x = simio_isagogis_kuklou(0)
            pt2.y = simio_isagogis_kuklou(1)
            pt2.z = simio_isagogis_kuklou(2)

            Dim circ As IntelliCAD.Circle
            circ = _cadApplication.ActiveDocument.ModelSpace.AddCircle(pt2, aktina)
            circ.Update()
        End Sub
        ''' <summary>
        ''' The flat PinakasSyntetagmenon array is converted by Library.ConvertArrayToPoints, so its
        ''' layout is whatever that conversion expects. GetLineCoordinates reads LWPolyline
        ''' coordinates back in steps of two. closed and elevation are assigned after creation, so a
        ''' single elevation applies to the whole polyline.
        ''' </summary>
        Public Sub AddLightWeightPolyline(ByVal PinakasSyntetagmenon() As Double, Optional ByVal closed As Boolean = False, Optional ByVal elevation As Double = 0, Optional ByVal zoomToLine As Boolean = False)
            Dim myGuid2 As New Guid(StringTable.ekyHrWWdEQ(3666))
            Dim pointDimInput As IntelliCAD.Points
            pointDimInput = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid2))
            pointDimInput = _cadApplication.Library.ConvertArrayToPoints(PinakasSyntetagmenon)
            Dim myLine As IntelliCAD.LWPolyline
            myLine = _cadApplication.ActiveDocument.ModelSpace.AddLightWeightPolyline(pointDimInput)
            myLine.Closed = closed
            myLine.Elevation = elevation
            myLine.Update()

            ' The bounding box is read after Update, so it reflects the polyline as just created
            ' and configured; the zoom then frames exactly that box.
            If zoomToLine Then
                Dim myGuid4 As New Guid(StringTable.ekyHrWWdEQ(3742))
                Dim minPoint As IntelliCAD.Point
                minPoint = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid4))

                Dim myGuid5 As New Guid(StringTable.ekyHrWWdEQ(3818))
                Dim maxPoint As IntelliCAD.Point
                maxPoint = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid5))


                myLine.GetBoundingBox(minPoint, maxPoint)
                _cadApplication.ZoomWindow(minPoint, maxPoint)

            End If
        End Sub
        ''' <summary>
        ''' Reads PinakasSyntetagmenon as x, y pairs and gives every vertex the same z, Elevation,
        ''' producing a 3D polyline at a constant height. For example, {0,0, 10,0, 10,5} with
        ''' Elevation 100 gives vertices (0,0,100), (10,0,100) and (10,5,100). An odd-length array
        ''' fails: with five values, a reaches 4 and a + 1 = 5 is out of range.
        ''' </summary>
        Public Sub AddContourLine(ByVal PinakasSyntetagmenon() As Double, ByVal Elevation As Double)
            Dim myGuid2 As New Guid(StringTable.ekyHrWWdEQ(3894))

            Dim pointDimInput As IntelliCAD.Points
            pointDimInput = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid2))
            Dim cnt As Integer = 0
            For a As Integer = 0 To UBound(PinakasSyntetagmenon) Step 2
                ' cnt is the running vertex index passed to Points.Add: 0, 1, 2 and so on, in the
                ' same order as the pairs.
                pointDimInput.Add(PinakasSyntetagmenon(a), PinakasSyntetagmenon(a + 1), Elevation, cnt)
                cnt = cnt + 1
            Next
            Dim cl2 As IntelliCAD.Polyline3D
            cl2 = _cadApplication.ActiveDocument.ModelSpace.Add3DPoly(pointDimInput)
            cl2.Update()
        End Sub
        ''' <summary>
        ''' Each of the four arrays must hold at least three elements. They are passed to Add3DFace
        ''' in the order p1, p2, p3, p4.
        ''' </summary>
        Public Sub Add3DFace(ByVal p1() As Double, ByVal p2() As Double, ByVal p3() As Double, ByVal p4() As Double)
            Dim myGuid As New Guid(StringTable.ekyHrWWdEQ(3970))
            Dim pt1 As IntelliCAD.Point
            pt1 = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid))

            Dim myGuid1 As New Guid(StringTable.ekyHrWWdEQ(4046))
            Dim pt2 As IntelliCAD.Point
            pt2 = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid1))

            Dim myGuid2 As New Guid(StringTable.ekyHrWWdEQ(4122))
            Dim pt3 As IntelliCAD.Point
            pt3 = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid2))

            Dim myGuid3 As New Guid(StringTable.ekyHrWWdEQ(4198))
            Dim pt4 As IntelliCAD.Point
            pt4 = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid3))

            Dim face3ds As IntelliCAD.Face3D

            pt1.x = p1(0)
            pt1.y = p1(1)
            pt1.z = p1(2)
            pt2.x = p2(0)
            pt2.y = p2(1)
            pt2.z = p2(2)
            pt3.x = p3(0)
            pt3.y = p3(1)
            pt3.z = p3(2)
            pt4.x = p4(0)
            pt4.y = p4(1)
            pt4.z = p4(2)
            face3ds = _cadApplication.ActiveDocument.ModelSpace.Add3DFace(pt1, pt2, pt3, pt4)
            face3ds.Update()
        End Sub
        ''' <summary>
        ''' The two arrays are passed through as the window corners in the order given, with no
        ''' sorting or swapping of coordinates.
        ''' </summary>
        Public Sub zoomWindow(ByVal p1() As Double, ByVal p2() As Double)
            Dim myGuid1 As New Guid(StringTable.ekyHrWWdEQ(4274))
            Dim minPoint As IntelliCAD.Point
            minPoint = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid1))

            Dim myGuid2 As New Guid(StringTable.ekyHrWWdEQ(4350))
            Dim maxPoint As IntelliCAD.Point
            maxPoint = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid2))

            minPoint.x = p1(0)
            minPoint.y = p1(1)
            minPoint.z = p1(2)

            maxPoint.x = p2(0)
            maxPoint.y = p2(1)
            maxPoint.z = p2(2)


            _cadApplication.ZoomWindow(minPoint, maxPoint)
        End Sub

        Public Sub myAppActivate()
            ' AppActivate activates a running application whose window title matches the
            ' string-table entry, and it throws if no such window is found.
            AppActivate(StringTable.ekyHrWWdEQ(4426))
        End Sub
        ''''''''''Cad Update''''''''''
        Public Sub Update()
            ' Regenerates only the active viewport. LayerAdd, LayerAddWithColorAndLineWeight and
            ' layerOnOff call this so their changes show.
            _cadApplication.ActiveDocument.Regen(IntelliCAD.WhichViewport.vicActiveViewport)
        End Sub

        ''' <summary>
        ''' Asks the user to pick a lightweight polyline or a line and returns its vertices as
        ''' "x&lt;sep&gt;y" strings, with z dropped and each value rounded to three decimals. It
        ''' also sets LineLength. Math.Round uses banker's rounding, and the &amp; operator formats
        ''' numbers with the current culture, so decimal separators follow the machine's settings.
        ''' For any other entity it prompts and returns an empty list, leaving LineLength unchanged.
        ''' </summary>
        Public Function GetLineCoordinates(Optional ByRef LineLength As Double = 0) As List(Of String)
            Dim myGuid1 As New Guid(StringTable.ekyHrWWdEQ(4446))
            Dim ptx As IntelliCAD.Point
            Dim myent As IntelliCAD.Entity

            ptx = Activator.CreateInstance(Type.GetTypeFromCLSID(myGuid1))
            Dim oline As IntelliCAD.Line
            Dim PL As IntelliCAD.LWPolyline
            ' Unlike getImageProperties, this pick has no Try, so an exception from it reaches the
            ' caller.
            _cadApplication.ActiveDocument.Utility.GetEntity(myent, ptx, StringTable.ekyHrWWdEQ(4522))

            Prompt(StringTable.ekyHrWWdEQ(4558))
            ' The result is assigned before branching, so the early Exit Function below returns an
            ' empty list, not Nothing.
            GetLineCoordinates = New List(Of String)
            Dim coords As Double()
            If myent.EntityName = StringTable.ekyHrWWdEQ(4566) Then
                PL = myent
                coords = _cadApplication.Library.ConvertPointsToArray(PL.Coordinates)
                ' Steps through the converted array two values at a time. For example, {1.23456,
                ' 2, 3.5, 4.25} gives "1.235<sep>2" and "3.5<sep>4.25". An odd-length array would
                ' fail on coords(i + 1).
                For i As Integer = 0 To UBound(coords) Step 2

                    Dim cs As String = Math.Round(coords(i), 3) & StringTable.ekyHrWWdEQ(4608) & Math.Round(coords(i + 1), 3)
                    GetLineCoordinates.Add(cs)

                Next
                ' The length covers the whole polyline, not just the listed segment ends.
                LineLength = PL.Length
            Else
                If myent.EntityName = StringTable.ekyHrWWdEQ(4614) Then
                    oline = myent
                    Dim PointEnd As IntelliCAD.Point
                    Dim PointStart As IntelliCAD.Point
                    PointStart = oline.StartPoint
                    PointEnd = oline.EndPoint
                    ' A line always yields exactly two strings, start first, then end.
                    GetLineCoordinates.Add(Math.Round(PointStart.x, 3) & StringTable.ekyHrWWdEQ(4626) & Math.Round(PointStart.y, 3))
                    GetLineCoordinates.Add(Math.Round(PointEnd.x, 3) & StringTable.ekyHrWWdEQ(4632) & Math.Round(PointEnd.y, 3))
                    LineLength = oline.Length
                Else
                    _cadApplication.ActiveDocument.Utility.Prompt(StringTable.ekyHrWWdEQ(4638))
                    Exit Function
                End If
            End If
        End Function

    End Class
End Class
