' Runs the ZWCAD commands that read picks and typed values from the user and edit the drawing
' through the attached application returned by zcadApp. ReverseLines and SelectBreakLinesForDtm
' each clear and recreate a selection set with a fixed name, then walk what the user picked.
' ReverseLines rebuilds each picked line and lightweight polyline with its vertices in reverse
' order. getCoordinatesFromLwPolyline and SelectBreakLinesForDtm turn picked geometry into
' coordinate arrays and comma-separated strings for other code. AddElevationStringToContourLine
' labels picked contour polylines with their elevation in a pick loop that ends when a pick fails.
Imports ZALDELIX
Imports gs2wg

Partial Public Class zwcad2025_x64

    Partial Public Class Class_CadCommands_Zwcad
        ' The CAD application that connect2Cad attaches to (mycad).
        Private ReadOnly Property zcadApp As ZALDELIX.ZcadApplication
            Get
                Return mycad
            End Get
        End Property

        ''' <summary>
        ''' Does nothing without an active licence. Each picked line or lightweight polyline is
        ''' deleted and redrawn in model space with its direction reversed, and its colour, layer,
        ''' linetype, scale, lineweight and thickness are copied over. Other entity types stay as
        ''' they are.
        ''' </summary>
        Public Sub ReverseLines()
            If Not LicenceState.IsActive() Then Exit Sub
            ' Removes any set left over from an earlier run, so that Add below can reuse the same
            ' fixed name.
            For Each item As ZALDELIX.ZcadSelectionSet In zcadApp.ActiveDocument.SelectionSets
                If (item.Name = "RERrtvbrtbrtb") Then
                    zcadApp.ActiveDocument.SelectionSets.Item("RERrtvbrtbrtb").Delete()
                    Exit For
                End If
            Next
            Dim m_set As ZALDELIX.ZcadSelectionSet = zcadApp.ActiveDocument.SelectionSets.Add("RERrtvbrtbrtb")
            m_set.Highlight(True)
            m_set.SelectOnScreen()
            m_set.Highlight(0)
            For i = 0 To m_set.Count - 1
                If m_set.Item(i).ObjectName = "AcDbPolyline" Then
                    Dim palio_polygwni As ZALDELIX.ZcadLWPolyline
                    palio_polygwni = m_set.Item(i)
                    ' Every property the new polyline needs is read into locals before Delete,
                    ' because the original entity is gone after that.
                    Dim PinakasSyntetagmenonP As Double() = palio_polygwni.Coordinates
                    Dim myColor As ZwCad.ZcadZcCmColor = palio_polygwni.TrueColor
                    Dim myLayer As String = palio_polygwni.Layer
                    Dim myLinetype As String = palio_polygwni.Linetype
                    Dim myLinetypeScale As Double = palio_polygwni.LinetypeScale
                    Dim myLineweight As ZALDELIX.ZCAD_LWEIGHT = palio_polygwni.Lineweight
                    Dim myThickness As Double = palio_polygwni.Thickness
                    Dim myClosed As Boolean = palio_polygwni.Closed
                    Dim myLinetypeGeneration As Boolean = palio_polygwni.LinetypeGeneration
                    Dim myElevation As Double = palio_polygwni.Elevation
                    ' Coordinates is a flat x,y,x,y… array, so 8 values give 4 vertices.
                    Dim vertexCount As Integer = PinakasSyntetagmenonP.Length \ 2
                    Dim myBulges(vertexCount - 1) As Double
                    ' The bulge for index b belongs to the segment that starts at vertex b. The
                    ' last index belongs to the closing segment.
                    For b As Integer = 0 To vertexCount - 1
                        myBulges(b) = palio_polygwni.GetBulge(b)
                    Next
                    palio_polygwni.Delete()
                    Dim pinakas As Double()
                    Dim plsyntm As New Geometry.GeometryFunctions.Coordinate2D()
                    Dim arr As New ArrayList
                    ' Packs each x,y pair into one item so that ArrayList.Reverse swaps whole
                    ' vertices, not single numbers.
                    For ff As Integer = 0 To PinakasSyntetagmenonP.Length - 1 Step 2
                        plsyntm.X = PinakasSyntetagmenonP(ff)
                        plsyntm.Y = PinakasSyntetagmenonP(ff + 1)
                        arr.Add(plsyntm)
                    Next
                    arr.Reverse()
                    ' The output array keeps the input's length. Vertex f of the reversed list
                    ' fills slots 2f and 2f+1.
                    ReDim pinakas(PinakasSyntetagmenonP.Length - 1)
                    For f = 0 To arr.Count - 1
                        plsyntm = arr(f)
                        pinakas(f * 2) = plsyntm.X
                        pinakas(f * 2 + 1) = plsyntm.Y
                    Next
                    ' The replacement is always added to model space, whatever space the picked
                    ' polyline was in.
                    Dim new_pline As ZALDELIX.ZcadLWPolyline = zcadApp.ActiveDocument.ModelSpace.AddLightWeightPolyline(pinakas)
                    new_pline.TrueColor = myColor
                    new_pline.Layer = myLayer
                    new_pline.Linetype = myLinetype
                    new_pline.LinetypeScale = myLinetypeScale
                    new_pline.Lineweight = myLineweight
                    new_pline.Thickness = myThickness
                    new_pline.Closed = myClosed
                    new_pline.LinetypeGeneration = myLinetypeGeneration
                    new_pline.Elevation = myElevation
                    ' Each segment runs the other way now, so its bulge moves to the mirrored
                    ' index and changes sign.
                    For b As Integer = 0 To vertexCount - 1
                        ' With 3 vertices, new bulge 0 takes -old 1 ((4-0) mod 3), new 1 takes
                        ' -old 0, and new 2 takes -old 2. The closing segment keeps its index but
                        ' flips sign.
                        new_pline.SetBulge(b, -myBulges((vertexCount * 2 - 2 - b) Mod vertexCount))
                    Next
                    new_pline.Update()
                ElseIf m_set.Item(i).ObjectName = "AcDbLine" Then
                    Dim startpoint(2) As Double
                    Dim endpoint(2) As Double
                    Dim palio_grammh As ZALDELIX.ZcadLine
                    palio_grammh = m_set.Item(i)
                    Dim myColor As ZwCad.ZcadZcCmColor = palio_grammh.TrueColor
                    Dim myLayer As String = palio_grammh.Layer
                    Dim myLinetype As String = palio_grammh.Linetype
                    Dim myLinetypeScale As Double = palio_grammh.LinetypeScale
                    Dim myLineweight As ZALDELIX.ZCAD_LWEIGHT = palio_grammh.Lineweight
                    Dim myThickness As Double = palio_grammh.Thickness
                    startpoint = palio_grammh.StartPoint
                    endpoint = palio_grammh.EndPoint
                    palio_grammh.Delete()
                    ' Swapping the two points is the whole reversal for a plain line. Elevation
                    ' and closure don't apply here.
                    Dim new_line As ZALDELIX.ZcadLine = zcadApp.ActiveDocument.ModelSpace.AddLine(endpoint, startpoint)
                    new_line.TrueColor = myColor
                    new_line.Layer = myLayer
                    new_line.Linetype = myLinetype
                    new_line.LinetypeScale = myLinetypeScale
                    new_line.Lineweight = myLineweight
                    new_line.Thickness = myThickness
                    new_line.Update()
                End If
            Next
        End Sub

        Public Sub AddRaster(ImagePath As String, InsertionPoint As [Double](), klimaka As [Double], rotation As [Double])
            Dim myRaster As ZALDELIX.ZcadRasterImage
            ' klimaka is passed as the scale argument, and rotation as the angle.
            myRaster = zcadApp.ActiveDocument.ModelSpace.AddRaster(ImagePath, InsertionPoint, klimaka, rotation)
            myRaster.Update()
        End Sub

        ''' <summary>
        ''' Writes the text to the command line, then calls Update so that it shows at once.
        ''' </summary>
        Public Sub Prompt(myPrompt As String)
            zcadApp.ActiveDocument.Utility.Prompt(myPrompt)
            Update()
        End Sub

        Public Sub regen()
            ' Regenerates only the active viewport, not the whole drawing.
            zcadApp.ActiveDocument.Regen(ZwCad.ZcRegenType.zcActiveViewport)
        End Sub

        Public Sub myCadUpdate()
            zcadApp.Update()
        End Sub

        Public Function myCadPath() As String
            Return zcadApp.ActiveDocument.Path
        End Function

        ''' <summary>
        ''' Unlike GetKeyWord, this doesn't catch a cancelled input, so the exception reaches the
        ''' caller.
        ''' </summary>
        Public Function GetReal(myPromt As String) As Double
            Return zcadApp.ActiveDocument.Utility.GetReal(myPromt)
        End Function

        ''' <summary>
        ''' myPromt1 is the keyword list handed to InitializeUserInput. The shown prompt is myPromt2
        ''' with "[" put in front. Any exception, including Escape, becomes the string "Cancelled",
        ''' which callers compare against.
        ''' </summary>
        Public Function GetKeyWord(ByVal myPromt1 As String, ByVal myPromt2 As String) As String
            Try
                zcadApp.ActiveDocument.Utility.InitializeUserInput(0, myPromt1)
                Return zcadApp.ActiveDocument.Utility.GetKeyword("[" + myPromt2)
            Catch ex As System.Exception
                Return "Cancelled"
            End Try
        End Function

        Public Function GetString(ByVal myPromt As String) As String
            ' A first argument of 0 means a space ends the input.
            Return zcadApp.ActiveDocument.Utility.GetString(0, myPromt)
        End Function

        ''' <summary>
        ''' Results come back through the ByRef arguments. When the licence is inactive, neither is
        ''' touched. A cancelled pick sets only "Cancelled" and leaves the array as it was. A
        ''' non-polyline pick sets the error text.
        ''' </summary>
        Public Sub getCoordinatesFromLwPolyline(ByRef pinakasSyntetagmenon As Double(), ByRef returnedMessage As String, ByVal myPrompt As String)
            If Not LicenceState.IsActive() Then Exit Sub
            Dim ent As ZALDELIX.ZcadEntity
            Dim pnt As Object = New Object()
            Try
                zcadApp.ActiveDocument.Utility.GetEntity(ent, pnt, myPrompt)
            Catch ex As System.Exception
                returnedMessage = "Cancelled"
                Exit Sub
            End Try
            If Not ent.ObjectName = "AcDbPolyline" Then
                returnedMessage = "Error. You have not selected a polyline!"
                Exit Sub
            End If
            Dim palio_polygwni As ZALDELIX.ZcadLWPolyline
            palio_polygwni = ent
            pinakasSyntetagmenon = palio_polygwni.Coordinates
            ' A closed polyline answers with the keyword of the DTM boundary prompt (Form1's Επιλογή Οριογραμμής).
            returnedMessage = If(palio_polygwni.Closed, "[Πολύγωνο]", "Done!")
        End Sub

        ''' <summary>
        ''' Returns a List(Of String), typed as Object, with one entry per picked line in the form
        ''' x1,y1,z1,x2,y2,z2. For example, start (1,2,0) and end (3,4,0) give "1,2,0,3,4,0".
        ''' Callers get an empty list both when nothing is picked and when any non-line is picked.
        ''' </summary>
        Public Function SelectBreakLinesForDtm() As Object
            Dim file_data As New List(Of String)
            For Each item As ZALDELIX.ZcadSelectionSet In zcadApp.ActiveDocument.SelectionSets
                If (item.Name = "RERRRTyuy33") Then
                    zcadApp.ActiveDocument.SelectionSets.Item("RERRRTyuy33").Delete()
                    Exit For
                End If
            Next
            Dim m_set As ZALDELIX.ZcadSelectionSet = zcadApp.ActiveDocument.SelectionSets.Add("RERRRTyuy33")
            Prompt("Select Breakline(s): ")
            m_set.SelectOnScreen()
            If m_set.Count = 0 Then
                m_set.Clear()
                Return file_data
            End If
            For i = 0 To m_set.Count - 1
                If CType(m_set(i), ZALDELIX.ZcadEntity).ObjectName.ToString = "AcDbLine" Then
                    Dim palio_grammh As ZALDELIX.ZcadLine
                    palio_grammh = m_set(i)
                    Dim startpoint() As Double = palio_grammh.StartPoint
                    Dim endpoint() As Double = palio_grammh.EndPoint
                    Dim lin As String = startpoint(0) & "," & startpoint(1) & "," & startpoint(2) _
                    & "," & endpoint(0) & "," & endpoint(1) & "," & endpoint(2)
                    file_data.Add(lin)
                Else
                    lorlefen_message("Invalid Selection", "")
                    Prompt("You did not select Line(s).")
                    Prompt("This command is cancelled.")
                    myCadUpdate()
                    file_data.Clear()
                    Return file_data
                End If
            Next
            Return file_data
        End Function

        ''' <summary>
        ''' ShowDialog blocks until the user closes the form.
        ''' </summary>
        Public Sub lorlefen_message(ByVal msg1 As String, msg2 As String)
            Dim myform As New Form_msg
            myform.Label1.Text = msg1
            myform.Label2.Text = msg2
            myform.ShowDialog()
        End Sub

        ''' <summary>
        ''' Repeats picks until GetEntity throws, as on Escape or an empty pick. The empty Catch
        ''' then ends the loop and falls through to "Command ended". Only lightweight polylines on
        ''' layer "contours" or "CONTOURS" get a label. Other picks are ignored.
        ''' </summary>
        Public Sub AddElevationStringToContourLine(LayerNameToAddElevationString As String, TextHeight As Double)
            If Not LicenceState.IsActive() Then Exit Sub
            LayerActive(LayerNameToAddElevationString)
            Prompt("Select contour line close to the elevation you want to add: ")
            Prompt("The program will add the elevation of the polyline before the point you select ")
            myCadUpdate()
            Dim ent As ZALDELIX.ZcadEntity
            Dim pnt As Double()
            Try
                Dim i As Integer = 0
                ' The counter caps the loop at 100001 picks.
                Do While i <= 100000
                    zcadApp.ActiveDocument.Utility.GetEntity(ent, pnt, "Select Contour Line: ")
                    If ent.Layer = "contours" Or ent.Layer = "CONTOURS" Then
                        If ent.ObjectName.ToString = "AcDbPolyline" Then
                            Dim pline As ZALDELIX.ZcadLWPolyline
                            pline = ent
                            ' The label is the polyline's elevation rounded to 2 decimals, so
                            ' 125.456 becomes 125.46.
                            Dim elev = Math.Round(pline.Elevation, 2)
                            elev.ToString()
                            Dim coordinatesFromPolyline As Double() = pline.Coordinates 'Gets the coordinates of the polyline
                            Dim a As Double = 100000000000000000
                            Dim x1 As Double
                            Dim x2 As Double
                            Dim y1 As Double
                            Dim y2 As Double
                            ' Checks each segment between consecutive stored vertices against the
                            ' pick point and keeps the nearest one. With 6 values (3 vertices), j
                            ' takes the values 2 and 4, which gives segments v0-v1 and v1-v2. The
                            ' closing segment of a closed polyline is not tested.
                            For j As Integer = 2 To UBound(coordinatesFromPolyline, 1) Step 2
                                Dim dist As Double = Geometry.GeometryFunctions.DistancePointToSegment(coordinatesFromPolyline(j - 2), coordinatesFromPolyline(j - 1), coordinatesFromPolyline(j), coordinatesFromPolyline(j + 1), pnt(0), pnt(1))
                                If dist < a Then
                                    a = dist
                                    x1 = coordinatesFromPolyline(j - 2)
                                    y1 = coordinatesFromPolyline(j - 1)
                                    x2 = coordinatesFromPolyline(j)
                                    y2 = coordinatesFromPolyline(j + 1)
                                End If
                            Next
                            ' The text is turned to follow the nearest segment, so the label runs
                            ' along the contour at the pick point.
                            Dim rotation As Double = Geometry.GeometryFunctions.LineRotation(x1, y1, x2, y2)

                            AddText(elev, pnt, TextHeight, "contoursText", rotation, Nothing, 0)
                        End If

                    End If
                    i = i + 1
                Loop
            Catch ex As System.Exception
            End Try

            Prompt("Command ended")
            myCadUpdate()
        End Sub
    End Class
End Class
