' Wraps the GstarCAD automation object in my_autocad to draw into model space of the active
' document, to prompt the user, and to read back entities the user picks. The drawing methods add
' one entity and set its options, then redraw either that entity with Update or the whole
' application with myCadUpdate. The pick methods call Utility.GetEntity or an on-screen selection
' set, then branch on ObjectName: "AcDbPolyline" for lightweight polylines and "AcDbLine" for
' lines. ReverseLines deletes each selected line or polyline and recreates it with reversed vertex
' order and copied properties. AddElevationStringToContourLine keeps asking for contour picks and
' labels each one through AddText until the user cancels. Named selection sets are deleted and
' re-added before use, because adding a name that already exists fails.
Partial Public Class GstarCAD2026_x64_250625
    Partial Public Class Class_CadCommands_GstarCAD

        ''' <summary>
        ''' Creates single-line text at inpoint. The alignment string picks a justification, and a
        ''' rotation can be set directly or applied about another base point afterwards.
        ''' </summary>
        Public Sub AddText(ByVal TextString As String, ByVal inpoint As Double(), ByVal textHeight As Double, Optional ByVal alignment As String = "default", Optional ByVal rotation As Double = 0, Optional ByVal RotateBasePoint As Double() = Nothing, Optional ByVal RotateAngle As Double = 0)
            Dim acadtext As GcadInternalLib.GcadText
            acadtext = my_autocad.ActiveDocument.ModelSpace.AddText(TextString, inpoint, textHeight)
            ' Matching is on the whole string; "default" and any unlisted value leave the
            ' justification the text was created with. Some labels give the same result: "Center"
            ' and "HorizontalCenter" are the same, and so are "MiddleRight" and
            ' "HorizontalRightVerticalMidle".
            Select Case alignment
                Case "default"
                Case "Center"
                    acadtext.HorizontalAlignment = GcadInternalLib.GcHorizontalAlignment.gcHorizontalAlignmentCenter
                    ' With a non-default justification the text is placed by TextAlignmentPoint,
                    ' so setting it to inpoint keeps the text anchored where the caller asked.
                    acadtext.TextAlignmentPoint = inpoint
                Case "MiddleCenter"
                    acadtext.HorizontalAlignment = GcadInternalLib.GcHorizontalAlignment.gcHorizontalAlignmentMiddle
                    acadtext.VerticalAlignment = GcadInternalLib.GcVerticalAlignment.gcVerticalAlignmentMiddle
                    acadtext.TextAlignmentPoint = inpoint
                Case "MiddleRight"
                    acadtext.HorizontalAlignment = GcadInternalLib.GcHorizontalAlignment.gcHorizontalAlignmentRight
                    acadtext.VerticalAlignment = GcadInternalLib.GcVerticalAlignment.gcVerticalAlignmentMiddle
                    acadtext.TextAlignmentPoint = inpoint
                Case "MiddleLeft"
                    acadtext.HorizontalAlignment = GcadInternalLib.GcHorizontalAlignment.gcHorizontalAlignmentLeft
                    acadtext.VerticalAlignment = GcadInternalLib.GcVerticalAlignment.gcVerticalAlignmentMiddle
                    acadtext.TextAlignmentPoint = inpoint
                Case "HorizontalRight"
                    acadtext.HorizontalAlignment = GcadInternalLib.GcHorizontalAlignment.gcHorizontalAlignmentRight
                    acadtext.TextAlignmentPoint = inpoint
                Case "HorizontalCenter"
                    acadtext.HorizontalAlignment = GcadInternalLib.GcHorizontalAlignment.gcHorizontalAlignmentCenter
                    acadtext.TextAlignmentPoint = inpoint
                ' The label is spelled "Midle" and callers must pass it with exactly that
                ' spelling.
                Case "HorizontalRightVerticalMidle"
                    acadtext.HorizontalAlignment = GcadInternalLib.GcHorizontalAlignment.gcHorizontalAlignmentRight
                    acadtext.VerticalAlignment = GcadInternalLib.GcVerticalAlignment.gcVerticalAlignmentMiddle
                    acadtext.TextAlignmentPoint = inpoint
                Case "HorizontalCenterVerticalTop"
                    acadtext.HorizontalAlignment = GcadInternalLib.GcHorizontalAlignment.gcHorizontalAlignmentCenter
                    acadtext.VerticalAlignment = GcadInternalLib.GcVerticalAlignment.gcVerticalAlignmentTop
                    acadtext.TextAlignmentPoint = inpoint
                Case "HorizontalCenterVerticalMiddle"
                    acadtext.HorizontalAlignment = GcadInternalLib.GcHorizontalAlignment.gcHorizontalAlignmentCenter
                    acadtext.VerticalAlignment = GcadInternalLib.GcVerticalAlignment.gcVerticalAlignmentMiddle
                    acadtext.TextAlignmentPoint = inpoint
            End Select
            ' Sets the text's own rotation angle directly; 0 is skipped, which leaves the angle
            ' the text was created with.
            If rotation <> 0 Then
                acadtext.Rotation = rotation
            End If
            ' Turns the whole entity about RotateBasePoint, on top of any rotation set above, so a
            ' caller passing a non-zero RotateAngle must also pass a base point instead of the
            ' Nothing default.
            If RotateAngle <> 0 Then
                acadtext.Rotate(RotateBasePoint, RotateAngle)
            End If


            ' Redraws only this text entity, not the whole application.
            acadtext.Update()
        End Sub

        ''' <summary>
        ''' Adds multiline text whose lines wrap within TextWidth. The height is set after creation
        ''' because AddMText takes no height argument.
        ''' </summary>
        Public Sub AddMtext(ByVal InsertionPoint As Double(), ByVal TextWidth As Double, ByVal TextString As String, ByVal TextHeight As Double)
            Dim acadUniMtext As GcadInternalLib.GcadMText
            acadUniMtext = my_autocad.ActiveDocument.ModelSpace.AddMText(InsertionPoint, TextWidth, TextString)
            acadUniMtext.Height = TextHeight
            acadUniMtext.Update()
        End Sub

        ''' <summary>
        ''' Adds a point entity and then refreshes the whole application, not just the new entity.
        ''' </summary>
        Public Sub AddPoint(ByVal InsertionPoint As Double())
            Dim adPoint As GcadInternalLib.GcadPoint
            adPoint = my_autocad.ActiveDocument.ModelSpace.AddPoint(InsertionPoint)
            myCadUpdate()
        End Sub

        ''' <summary>
        ''' Both points are coordinate arrays in the form the model-space AddLine call takes; the
        ''' new line alone is then redrawn.
        ''' </summary>
        Public Sub AddLine(ByVal StartPoint As Double(), ByVal EndPoint As Double())
            Dim acadLine As GcadInternalLib.GcadLine
            acadLine = my_autocad.ActiveDocument.ModelSpace.AddLine(StartPoint, EndPoint)
            acadLine.Update()
        End Sub

        ''' <summary>
        ''' Adds a circle from a centre point array and a radius, then redraws it.
        ''' </summary>
        Public Sub AddCircle(ByVal simio_isagogis_kuklou As Double(), ByVal aktina As Double)
            Dim acadCircle As GcadInternalLib.GcadCircle
            acadCircle = my_autocad.ActiveDocument.ModelSpace.AddCircle(simio_isagogis_kuklou, aktina)
            acadCircle.Update()
        End Sub

        ''' <summary>
        ''' PinakasSyntetagmenon is a flat list of x,y pairs; for example, {0,0, 10,0, 10,5} gives
        ''' three vertices. Closed adds the segment back to the first vertex, and elevation is the
        ''' single Z shared by all vertices.
        ''' </summary>
        Public Sub AddLightWeightPolyline(ByVal PinakasSyntetagmenon As Double(), Optional ByVal closed As Boolean = False, Optional ByVal elevation As Double = 0.0#, Optional ByVal zoomToLine As Boolean = False)
            Dim acadLwPolyline As GcadInternalLib.GcadLWPolyline
            acadLwPolyline = my_autocad.ActiveDocument.ModelSpace.AddLightWeightPolyline(PinakasSyntetagmenon)
            acadLwPolyline.Closed = closed
            acadLwPolyline.Elevation = elevation
            acadLwPolyline.Update()
            Dim p1() As Double
            Dim p2() As Double
            ' GetBoundingBox fills p1 and p2 by reference with the opposite corners of the
            ' polyline's extents, and those corners become the zoom window.
            If zoomToLine = True Then
                acadLwPolyline.GetBoundingBox(p1, p2)
                my_autocad.ZoomWindow(p1, p2)
            End If

        End Sub

        ''' <summary>
        ''' Adds an open polyline whose Elevation holds the contour height;
        ''' AddElevationStringToContourLine later reads Elevation back to write the label.
        ''' </summary>
        Public Sub AddContourLine(ByVal PinakasSyntetagmenon As Double(), ByVal Elevation As Double)
            Dim acadLwPolyline As GcadInternalLib.GcadLWPolyline
            acadLwPolyline = my_autocad.ActiveDocument.ModelSpace.AddLightWeightPolyline(PinakasSyntetagmenon)
            acadLwPolyline.Elevation = Elevation
            myCadUpdate()
        End Sub

        ''' <summary>
        ''' Adds a four-cornered 3D face from the given corner points, then refreshes the
        ''' application.
        ''' </summary>
        Public Sub Add3DFace(ByVal p1() As Double, ByVal p2() As Double, ByVal p3() As Double, ByVal p4() As Double)
            Dim face As GcadInternalLib.Gcad3DFace
            face = my_autocad.ActiveDocument.ModelSpace.Add3DFace(p1, p2, p3, p4)
            myCadUpdate()
        End Sub

        ''' <summary>
        ''' Zooms the view to the rectangle whose opposite corners are p1 and p2.
        ''' </summary>
        Public Sub zoomWindow(ByVal p1() As Double, ByVal p2() As Double)
            my_autocad.ZoomWindow(p1, p2)
        End Sub

        Public Sub myAppActivate()
            ' Brings the window whose title matches "GstarCAD" to the front; VB's AppActivate
            ' raises an error if no such window is found.
            AppActivate("GstarCAD")
        End Sub
        ''' <summary>
        ''' Has the same effect as myCadUpdate; Prompt calls this one.
        ''' </summary>
        Public Sub Update()
            my_autocad.Update()

        End Sub

        ''' <summary>
        ''' Asks the user to pick a line or lightweight polyline and returns its 2D vertices as
        ''' "x,y" strings rounded to 3 decimals. The entity's length is passed back through
        ''' LineLength. For example, a vertex at (12.34567, 8.9) becomes "12.346,8.9", with the
        ''' numbers written in the current culture's decimal format.
        ''' </summary>
        Public Function GetLineCoordinates(Optional ByRef LineLength As Double = 0) As List(Of String)
            Dim myentity As GcadInternalLib.GcadEntity
            Dim mycadpoint As Object
            Dim mycoordinates As New List(Of String)
            Dim ilpoly As GcadInternalLib.GcadLWPolyline
            Dim mygcadline As GcadInternalLib.GcadLine
            Dim counter As Integer
            Dim x As Double
            Dim y As Double
            Dim pinakasSyntetagmenon As Double()
            Dim startpoint As Double()
            Dim endpoint As Double()

            ' GetEntity fills myentity and mycadpoint by reference. A cancelled pick is not caught
            ' here and reaches the caller as an exception.
            my_autocad.ActiveDocument.Utility.GetEntity(myentity, mycadpoint, "Επιλέξτε γραμμή:")

            ' Any other entity type, including arcs and older polyline types, leads to the message
            ' below and an empty list, with LineLength left as passed.
            If myentity.ObjectName = "AcDbPolyline" Then
                ilpoly = myentity
                pinakasSyntetagmenon = ilpoly.Coordinates
                ' Coordinates holds x,y pairs, so the loop steps by 2. For example, six values
                ' give an upper bound of 5, so counter takes the values 0, 2 and 4, for three
                ' vertices.
                For counter = 0 To UBound(pinakasSyntetagmenon, 1) Step 2
                    x = pinakasSyntetagmenon(counter)
                    y = pinakasSyntetagmenon(counter + 1)
                    Dim mystring As String
                    mystring = Math.Round(x, 3) & "," & Math.Round(y, 3)
                    mycoordinates.Add(mystring)
                Next
                ' A closed polyline does not get its first vertex repeated in the list here,
                ' unlike in GetLineCoordinates2.
                LineLength = ilpoly.Length
            ElseIf myentity.ObjectName = "AcDbLine" Then
                mygcadline = myentity
                startpoint = mygcadline.StartPoint
                endpoint = mygcadline.EndPoint
                mycoordinates.Add(Math.Round(startpoint(0), 3) & "," & Math.Round(startpoint(1), 3))
                mycoordinates.Add(Math.Round(endpoint(0), 3) & "," & Math.Round(endpoint(1), 3))
                LineLength = mygcadline.Length
            Else
                my_autocad.ActiveDocument.Utility.Prompt(vbCrLf & "Δεν επιλέξατε γραμμή")
                Return mycoordinates
            End If


            Return mycoordinates
        End Function
        ''' <summary>
        ''' Does the same pick as GetLineCoordinates but returns no length. For a closed polyline it
        ''' appends the first vertex again, so the list traces the whole outline; for example, a
        ''' closed square gives 5 strings, with the last one equal to the first.
        ''' </summary>
        Public Function GetLineCoordinates2() As List(Of String)
            Dim myentity As GcadInternalLib.GcadEntity
            Dim mycadpoint As Object
            Dim mycoordinates As New List(Of String)
            Dim ilpoly As GcadInternalLib.GcadLWPolyline
            Dim mygcadline As GcadInternalLib.GcadLine
            Dim counter As Integer
            Dim x As Double
            Dim y As Double
            Dim pinakasSyntetagmenon As Double()
            Dim startpoint As Double()
            Dim endpoint As Double()

            my_autocad.ActiveDocument.Utility.GetEntity(myentity, mycadpoint, "Επιλέξτε γραμμή:")

            If myentity.ObjectName = "AcDbPolyline" Then
                ilpoly = myentity
                pinakasSyntetagmenon = ilpoly.Coordinates
                For counter = 0 To UBound(pinakasSyntetagmenon, 1) Step 2
                    x = pinakasSyntetagmenon(counter)
                    y = pinakasSyntetagmenon(counter + 1)
                    Dim mystring As String
                    mystring = Math.Round(x, 3) & "," & Math.Round(y, 3)
                    mycoordinates.Add(mystring)
                Next
                If ilpoly.Closed = True Then
                    mycoordinates.Add(Math.Round(pinakasSyntetagmenon(0), 3) & "," & Math.Round(pinakasSyntetagmenon(1), 3))
                End If

            ElseIf myentity.ObjectName = "AcDbLine" Then
                mygcadline = myentity
                startpoint = mygcadline.StartPoint
                endpoint = mygcadline.EndPoint
                mycoordinates.Add(Math.Round(startpoint(0), 3) & "," & Math.Round(startpoint(1), 3))
                mycoordinates.Add(Math.Round(endpoint(0), 3) & "," & Math.Round(endpoint(1), 3))
            Else
                my_autocad.ActiveDocument.Utility.Prompt(vbCrLf & "Δεν επιλέξατε γραμμή")
                Return mycoordinates
            End If


            Return mycoordinates
        End Function

        Public Function GetAngle(ByVal myPromt As String) As Double
            ' The base point is left out, so the user shows the angle with two points or types it.
            Return my_autocad.ActiveDocument.Utility.GetAngle(, myPromt)
        End Function

        Public Function GetAngle2(ByVal myPromt As String, ByVal strpoint2() As Double) As Double
            ' The angle is measured from strpoint2 to the point the user then picks.
            Return my_autocad.ActiveDocument.Utility.GetAngle(strpoint2, myPromt)
        End Function

        ''' <summary>
        ''' Lets the user select entities on screen and reverses the direction of each line and
        ''' lightweight polyline by deleting it and adding a new one. Other entity types are
        ''' skipped. Only the properties copied below carry over to the new entity; others, such as
        ''' polyline segment widths, do not.
        ''' </summary>
        Public Sub ReverseLines()
            Dim objEnumObject As GcadInternalLib.GcadSelectionSet
            Dim acSset As GcadInternalLib.GcadSelectionSet
            Dim Entity As Integer
            ' Adding a selection set under a name that already exists fails, so any set of this
            ' name left from an earlier run is deleted first.
            If my_autocad.ActiveDocument.SelectionSets.Count > 0 Then
                For Each objEnumObject In my_autocad.ActiveDocument.SelectionSets
                    If objEnumObject.Name = "grammes gia antistrofi" Then
                        my_autocad.ActiveDocument.SelectionSets.Item("grammes gia antistrofi").Delete()
                        Exit For
                    End If
                Next objEnumObject
            End If

            acSset = my_autocad.ActiveDocument.SelectionSets.Add("grammes gia antistrofi")
            acSset.Highlight(True)
            ' Blocks until the user ends the on-screen selection; an empty selection makes the
            ' loop below run zero times.
            acSset.SelectOnScreen()

            acSset.Highlight(False)

            For Entity = 0 To acSset.Count - 1
                If acSset.Item(Entity).ObjectName = "AcDbPolyline" Then
                    Dim myLwPolyline As GcadInternalLib.GcadLWPolyline
                    Dim m_linecoordinates() As Double
                    myLwPolyline = acSset.Item(Entity)
                    Dim u_lwEntColor As GcadInternalLib.GcadAcCmColor, _
                    u_lwLayer As String, _
                    u_lwLineType As String, _
                    u_lwLinetypeScale As Double, _
                    u_lwLineWt As GcadInternalLib.GCAD_LWEIGHT, _
                    u_lwThickness As Double, _
                    u_lwIsClosed As Boolean, _
                    u_lwLineTypeGen As Boolean
                    ' Every property is read before Delete, because the deleted object can no
                    ' longer supply it.
                    m_linecoordinates = myLwPolyline.Coordinates
                    u_lwEntColor = myLwPolyline.TrueColor
                    u_lwLayer = myLwPolyline.Layer
                    u_lwLineType = myLwPolyline.Linetype
                    u_lwLinetypeScale = myLwPolyline.LinetypeScale
                    u_lwLineWt = myLwPolyline.Lineweight
                    u_lwThickness = myLwPolyline.Thickness
                    u_lwIsClosed = myLwPolyline.Closed
                    u_lwLineTypeGen = myLwPolyline.LinetypeGeneration
                    Dim u_lwElevation As Double = myLwPolyline.Elevation
                    ' Bulge b belongs to the segment from vertex b to vertex b+1, and the last
                    ' bulge to the closing segment. For example, 8 coordinates give 4 vertices and
                    ' bulge indices 0 to 3.
                    Dim vertexCount As Integer = m_linecoordinates.Length \ 2
                    Dim u_lwBulges(vertexCount - 1) As Double
                    For b As Integer = 0 To vertexCount - 1
                        u_lwBulges(b) = myLwPolyline.GetBulge(b)
                    Next
                    myLwPolyline.Delete()
                    Dim newlinterolist As Double()
                    ' Setting fields on sim without New only works because simio is a structure.
                    ' Each al.Add therefore stores a boxed copy, which lets the same variable be
                    ' reused for every vertex.
                    Dim sim As simio

                    'import coordinates into an arraylist

                    Dim al As ArrayList = New ArrayList

                    For i As Integer = 0 To m_linecoordinates.Length - 1 Step 2
                        sim.x = m_linecoordinates(i)
                        sim.y = m_linecoordinates(i + 1)
                        al.Add(sim)
                    Next

                    'reverse coordinates
                    al.Reverse()
                    ReDim newlinterolist(0 To m_linecoordinates.Length - 1)
                    'export coordinates from arraylist
                    For j As Integer = 0 To al.Count - 1 Step 1
                        sim = CType(al(j), simio)
                        ' Vertex j goes back to positions 2j and 2j+1. For example, the input
                        ' (0,0),(10,0),(10,5) becomes {10,5, 10,0, 0,0}.
                        newlinterolist(j * 2) = sim.x
                        newlinterolist(j * 2 + 1) = sim.y
                    Next

                    Dim newlwPolyline As GcadInternalLib.GcadLWPolyline
                    newlwPolyline = my_autocad.ActiveDocument.ModelSpace.AddLightWeightPolyline(newlinterolist)
                    newlwPolyline.TrueColor = u_lwEntColor
                    newlwPolyline.Layer = u_lwLayer
                    newlwPolyline.Linetype = u_lwLineType
                    newlwPolyline.LinetypeScale = u_lwLinetypeScale
                    newlwPolyline.Lineweight = u_lwLineWt
                    newlwPolyline.Thickness = u_lwThickness
                    newlwPolyline.Closed = u_lwIsClosed
                    newlwPolyline.LinetypeGeneration = u_lwLineTypeGen
                    newlwPolyline.Elevation = u_lwElevation
                    ' Each segment keeps its arc, run the other way, so its bulge changes sign.
                    For b As Integer = 0 To vertexCount - 1
                        ' New segment b is old segment n-2-b run backwards, while the closing
                        ' segment (index n-1) stays at index n-1. For example, with n=4 the new
                        ' bulges 0, 1, 2 and 3 come from old bulges 2, 1, 0 and 3.
                        newlwPolyline.SetBulge(b, -u_lwBulges(If(b < vertexCount - 1, vertexCount - 2 - b, vertexCount - 1)))
                    Next
                    newlwPolyline.Update()

                ElseIf acSset.Item(Entity).ObjectName = "AcDbLine" Then
                    Dim strPoint(2) As Double
                    Dim endPoint(2) As Double
                    Dim myLine As GcadInternalLib.GcadLine
                    Dim u_lwEntColor As GcadInternalLib.GcadAcCmColor, _
                    u_lwLayer As String, _
                    u_lwLineType As String, _
                    u_lwLinetypeScale As Double, _
                    u_lwLineWt As GcadInternalLib.GCAD_LWEIGHT, _
                    u_lwThickness As Double
                    ' Colour, layer, linetype, scale, lineweight and thickness are read before
                    ' Delete so they can be copied to the new line.
                    myLine = acSset.Item(Entity)
                    u_lwEntColor = myLine.TrueColor
                    u_lwLayer = myLine.Layer
                    u_lwLineType = myLine.Linetype
                    u_lwLinetypeScale = myLine.LinetypeScale
                    u_lwLineWt = myLine.Lineweight
                    u_lwThickness = myLine.Thickness
                    strPoint = myLine.StartPoint
                    endPoint = myLine.EndPoint
                    myLine.Delete()

                    Dim newGcadLine As GcadInternalLib.GcadLine
                    ' Swapping the two end points is what reverses the line's direction.
                    newGcadLine = my_autocad.ActiveDocument.ModelSpace.AddLine(endPoint, strPoint)

                    newGcadLine.TrueColor = u_lwEntColor
                    newGcadLine.Layer = u_lwLayer
                    newGcadLine.Linetype = u_lwLineType
                    newGcadLine.LinetypeScale = u_lwLinetypeScale
                    newGcadLine.Lineweight = u_lwLineWt
                    newGcadLine.Thickness = u_lwThickness
                    newGcadLine.Update()

                End If
            Next Entity
        End Sub

        Public Sub AddRaster(ByVal ImagePath As String, ByVal InsertionPoint As Double(), ByVal klimaka As Double, ByVal rotation As Double)
            Dim myraster As GcadInternalLib.GcadRasterImage
            ' Inserts the image file at InsertionPoint, with klimaka as the scale factor and the
            ' given rotation.
            myraster = my_autocad.ActiveDocument.ModelSpace.AddRaster(ImagePath, InsertionPoint, klimaka, rotation)
            myraster.Update()
        End Sub

        Public Sub Prompt(ByVal myPrompt As String)
            ' Text without a leading vbCrLf is added to the current command line, which is why
            ' callers put one in front. Refreshing the application right afterwards makes the
            ' message show up while the code keeps running.
            my_autocad.ActiveDocument.Utility.Prompt(myPrompt)
            Me.Update()

        End Sub

        Public Sub regen()
            ' Regenerates only the active viewport, not every viewport.
            my_autocad.ActiveDocument.Regen(GcadInternalLib.GcRegenType.gcActiveViewport)
        End Sub

        Public Sub myCadUpdate()
            my_autocad.Update()
        End Sub

        Public Function myCadPath() As String
            ' Returns the folder of the active drawing, taken from the document's Path property.
            Return my_autocad.ActiveDocument.Path
        End Function

        Function GetReal(ByVal myPromt As String) As Double
            ' Passes the prompt to Utility.GetReal and returns the number the user enters.
            Return my_autocad.ActiveDocument.Utility.GetReal(myPromt)
        End Function

        ''' <summary>
        ''' myPromt1 is the list of keywords handed to InitializeUserInput with no input flags, and
        ''' myPromt2 is shown after a carriage return. Any exception, such as a cancel, is returned
        ''' as the string "error", so callers must check for it.
        ''' </summary>
        Function GetKeyWord(ByVal myPromt1 As String, ByVal myPromt2 As String) As String
            Dim mystring1 As String
            Try
                my_autocad.ActiveDocument.Utility.InitializeUserInput(0, myPromt1)

                mystring1 = my_autocad.ActiveDocument.Utility.GetKeyword(vbCr & myPromt2)
            Catch ex As Exception
                mystring1 = "error"
            End Try

            Return mystring1


        End Function

        Function GetString(ByVal myPromt As String) As String
            Dim mystring1 As String
            ' With 0 as the first argument, a space ends the entry instead of becoming part of the
            ' string.
            mystring1 = my_autocad.ActiveDocument.Utility.GetString(0, myPromt)
            Return mystring1
        End Function

        ''' <summary>
        ''' Returns its results by reference. returnedMessage is "error" when the pick fails or is
        ''' cancelled, and "nolwpolyline" for any other entity type, in which case the array is left
        ''' untouched. Otherwise the flat x,y coordinates are passed back along with one of the two
        ''' codes set below.
        ''' </summary>
        Sub getCoordinatesFromLwPolyline(ByRef pinakasSyntetagmenon As Double(), ByRef returnedMessage As String, ByVal myPrompt As String)

            Dim entity As GcadInternalLib.GcadEntity
            Dim myPoint As Object = New Object
            Dim myLwPolyline As GcadInternalLib.GcadLWPolyline

            Try
                my_autocad.ActiveDocument.Utility.GetEntity(entity, myPoint, myPrompt)
            Catch ex As Exception
                returnedMessage = "error"
                Exit Sub
            End Try

            If entity.ObjectName <> "AcDbPolyline" Then
                returnedMessage = "nolwpolyline"
            Else
                myLwPolyline = entity
                pinakasSyntetagmenon = myLwPolyline.Coordinates
                ' A closed polyline answers with the keyword of the DTM boundary prompt (Form1's Επιλογή Οριογραμμής).
                returnedMessage = If(myLwPolyline.Closed, "[Πολύγωνο]", "ok")
                Exit Sub
            End If

        End Sub

        ''' <summary>
        ''' Returns one string per selected line, in the form "x1@y1@z1@x2@y2@z2". The "@" separator
        ''' cannot be confused with either a comma or a dot decimal separator.
        ''' </summary>
        Function SelectBreakLinesForDtm()
            Dim resultList As New List(Of String)
            Dim acSsetObj As GcadInternalLib.GcadSelectionSet
            Dim ent As Integer
            Try
                ' Adding fails when a set named "breaklines" is left from an earlier call, so the
                ' catch deletes that set and adds it again.
                acSsetObj = my_autocad.ActiveDocument.SelectionSets.Add("breaklines")
            Catch
                my_autocad.ActiveDocument.SelectionSets.Item("breaklines").Delete()
                acSsetObj = my_autocad.ActiveDocument.SelectionSets.Add("breaklines")
            End Try

            Prompt(vbCrLf & "Επιλέξτε τη/τις breakilne:")
            acSsetObj.SelectOnScreen()
            If acSsetObj.Count = 0 Then
                acSsetObj.Clear()
                Return resultList
            End If
            ' Selection order decides the result: as soon as an entity that is not a line is
            ' reached, only the lines gathered before it are returned.
            For ent = 0 To (acSsetObj.Count - 1)
                If CType(acSsetObj(ent), GcadInternalLib.GcadEntity).ObjectName.ToString = "AcDbLine" Then
                    Dim breakLine As GcadInternalLib.GcadLine = acSsetObj(ent)
                    Dim startPoint As Double() = breakLine.StartPoint
                    Dim endPoint As Double() = breakLine.EndPoint
                    Dim breaklineString As String = startPoint(0) & "@" & startPoint(1) & "@" & startPoint(2) & "@" & endPoint(0) & "@" & endPoint(1) & "@" & endPoint(2)
                    resultList.Add(breaklineString)
                Else
                    ' Shows the modal message and then returns early, keeping whatever was
                    ' collected so far.
                    lorlefen_message("H breakline πρέπει να είναι της μορφής Line και όχι π.χ. Polyline.", "")
                    Prompt(vbCrLf & "Δεν επιλέχτηκαν breakline ")
                    Prompt(vbCrLf)
                    myCadUpdate()
                    Return resultList
                End If
            Next ent
            Return resultList

        End Function

        Sub lorlefen_message(ByVal msg1 As String, ByVal msg2 As String)
            ' Shows Form_msg as a modal dialog with the two strings in its labels; the caller
            ' waits until the dialog is closed.
            Dim myform As New Form_msg
            myform.Label1.Text = msg1
            myform.Label2.Text = msg2
            myform.ShowDialog()
        End Sub

        ''' <summary>
        ''' First passes the target layer name to LayerActive. It then keeps asking for contour
        ''' picks; for each polyline on "K_iso" or "D_iso" it finds the segment nearest the pick
        ''' point. At the pick point it writes the elevation, rounded to 2 decimals, as centred text
        ''' rotated by the angle that text_rotation gives for that segment. Picks on other layers or
        ''' of other types are ignored without any message.
        ''' </summary>
        Sub AddElevationStringToContourLine(ByVal LayerNameToAddElevationString As String, ByVal TextHeight As Double)
            LayerActive(LayerNameToAddElevationString)
            Dim myCadEntity As GcadInternalLib.GcadEntity
            Dim myPoint() As Double
            Dim iLwPolyline As GcadInternalLib.GcadLWPolyline
            Dim coordinates() As Double
            Dim i As Integer
            Dim g As Double
            Dim m_a As Double
            Dim m_b As Double
            Dim m_c As Double
            Dim m_d As Double
            Dim j As Integer

            Prompt(vbCrLf & "επιλέξτε ισοϋψή για αναγραφή υψομέτρου / -Esc- για τερματισμό: ")
            Prompt(vbCrLf)
            myCadUpdate()
            Try
                ' The loop has no exit of its own apart from its count. It ends when GetEntity
                ' raises an exception, for example when the user presses Esc, and the empty Catch
                ' below swallows that exception along with any other error.
                For j = 0 To 100000
                    my_autocad.ActiveDocument.Utility.GetEntity(myCadEntity, myPoint, "επιλέξτε ισοϋψή για αναγραφή υψομέτρου / -Esc- για τερματισμό ")

                    If myCadEntity.Layer = "K_iso" Or myCadEntity.Layer = "D_iso" Then
                        If myCadEntity.ObjectName.ToString = "AcDbPolyline" Then
                            iLwPolyline = myCadEntity
                            Dim dist As Double
                            Dim h As Double
                            Dim velaki_strofis As Double
                            g = Math.Round(iLwPolyline.Elevation, 2)
                            g.ToString()
                            coordinates = iLwPolyline.Coordinates
                            ' The starting distance is so large that the first segment is always
                            ' taken as the nearest.
                            dist = 10 ^ 17
                            ' Each step compares the segment from vertex (i-2, i-1) to vertex (i,
                            ' i+1); for example, three vertices (upper bound 5) give i=2 and i=4,
                            ' so two segments are checked. The closing segment of a closed
                            ' polyline is not checked, and when two segments tie the earlier one
                            ' is kept.
                            For i = 2 To UBound(coordinates, 1) Step 2
                                h = distance_point_from_line_segment(coordinates(i - 2), coordinates(i - 1), coordinates(i), coordinates(i + 1), myPoint(0), myPoint(1))
                                If h < dist Then
                                    dist = h
                                    m_a = coordinates(i - 2)
                                    m_b = coordinates(i - 1)
                                    m_c = coordinates(i)
                                    m_d = coordinates(i + 1)
                                End If
                            Next
                            velaki_strofis = text_rotation(m_a, m_b, m_c, m_d)
                            ' g is converted to text when passed in; for example, an elevation of
                            ' 125.456 is written as "125.46". "MiddleCenter" centres the label on
                            ' the point the user picked.
                            AddText(g, myPoint, TextHeight, "MiddleCenter", velaki_strofis)
                        End If
                    End If
                Next
            Catch

            End Try

            ' Ends the command line with a newline and refreshes the application once the loop has
            ' finished.
            Prompt(vbCrLf)
            myCadUpdate()

        End Sub

    End Class
End Class
