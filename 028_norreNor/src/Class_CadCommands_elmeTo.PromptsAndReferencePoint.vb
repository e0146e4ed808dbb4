' Gives a CAD add-in class its drawing commands: reversing the direction of picked lines and
' lightweight polylines, inserting raster images, wrapping the document's prompt and input calls,
' reading a picked polyline's vertices, collecting breaklines for a terrain model, labelling
' contour lines with their elevation, and inserting surveyed points as attributed "LorlefenPoint"
' blocks. Each method works on my_autocad.ActiveDocument, so every method acts on whichever
' drawing is active when it is called. Several methods first delete a selection set of a fixed
' name and then add it again, which lets the same name be reused on every run. Input failures take
' two forms: GetKeyWord and getCoordinatesFromLwPolyline report them as strings such as "error",
' while GetString and GetReal let exceptions reach the caller.
Partial Public Class norreNor

    Partial Public Class Class_CadCommands_elmeTo

        Public Sub ReverseLines()
            '' σβήνω τυχόν ομάδες στη συλλογή SelectionSets
            Dim ssSet As IntelliCAD.SelectionSets
            ' Finds any set left from an earlier run under the same name and deletes it, so the
            ' Add call below starts with a fresh set under that name.
            ssSet = my_autocad.ActiveDocument.SelectionSets
            Dim ss As IntelliCAD.SelectionSet
            For Each ss In ssSet
                With ss
                    If ss.Name = "grammes gia antistrofi" Then
                        my_autocad.ActiveDocument.SelectionSets.Item("grammes gia antistrofi").Delete()
                        Exit For
                    End If
                End With
            Next

            '' 1. προσθέτω ομάδα στη συλλογή SelectionSets
            Dim My_ss As IntelliCAD.SelectionSet
            ' The new set is empty until the user picks entities on screen.
            My_ss = my_autocad.ActiveDocument.SelectionSets.Add("grammes gia antistrofi")

            ''ρωτάω τι θέλει να ανατρέψει
            My_ss.Highlight(True)
            ' Blocks until the user finishes picking; the highlight is on only while the pick
            ' runs.
            My_ss.SelectOnScreen()
            My_ss.Highlight(False)

            Dim i As Integer = 0
            For i = 0 To My_ss.Count - 1
                ' Only lightweight polylines and lines are rebuilt; any other entity type in the
                ' selection is skipped and left unchanged.
                If My_ss.Item(i).EntityName = "LightWeightPolyline" Then

                    Dim myLwp As IntelliCAD.LWPolyline = CType(My_ss.Item(i), IntelliCAD.LWPolyline)
                    ''πληροφορίες
                    Dim pinakas As Double() = my_autocad.Library.ConvertPointsToArray(myLwp.Coordinates, False) 'επιστρέφει πίνακα με ζεύγη x,y
                    Dim mycolor As IntelliCAD.color = myLwp.Color
                    Dim mylayer = myLwp.Layer
                    Dim mylinetype As String = myLwp.Linetype
                    Dim mylinetypescale As Double = myLwp.LinetypeScale
                    Dim mylineweight As IntelliCAD.IcLineWeight = myLwp.Lineweight
                    Dim mythickness As Double = myLwp.Thickness
                    Dim myclosed As Boolean = myLwp.Closed
                    Dim myelevation As Double = myLwp.Elevation
                    ' The coordinate array is flat x,y pairs, so a 4-vertex polyline gives 8
                    ' values and vertexCount 4.
                    Dim vertexCount As Integer = pinakas.Length \ 2
                    Dim mybulges(vertexCount - 1) As Double
                    ' Bulges are read before the entity is deleted, since they cannot be read
                    ' afterwards; there is one bulge per vertex, and index k is the segment that
                    ' starts at vertex k.
                    For b As Integer = 0 To vertexCount - 1
                        mybulges(b) = myLwp.GetBulge(b)
                    Next

                    ''Delete polyline
                    myLwp.Delete()

                    ''ΝΕΑ
                    Dim pinakas_inverse(0 To pinakas.Length - 1) As Double
                    Dim mycoords As New simio
                    Dim listOfSimio As New ArrayList()

                    ' Steps two values at a time, so each entry in the list is one vertex.
                    For j As Integer = 0 To pinakas.Length - 1 Step 2
                        mycoords.x = pinakas(j)
                        mycoords.y = pinakas(j + 1)
                        listOfSimio.Add(mycoords)
                    Next

                    ' Once the list is reversed, the old last vertex becomes the new first vertex.
                    listOfSimio.Reverse()

                    ' Flattens the reversed vertices back into x,y pairs for ConvertArrayToPoints.
                    For j As Integer = 0 To listOfSimio.Count - 1
                        mycoords = listOfSimio(j)
                        pinakas_inverse(j * 2) = mycoords.x
                        pinakas_inverse(j * 2 + 1) = mycoords.y
                    Next

                    Dim mynewpoints = my_autocad.Library.ConvertArrayToPoints(pinakas_inverse, False)

                    Dim myNewLightWeightPolyline As IntelliCAD.LWPolyline
                    ' The reversed polyline is always added to ModelSpace as a new entity, and the
                    ' properties saved earlier are copied onto it.
                    myNewLightWeightPolyline = my_autocad.ActiveDocument.ModelSpace.AddLightWeightPolyline(mynewpoints)

                    ''set my properties to new LWPolyline
                    myNewLightWeightPolyline.Color = mycolor
                    myNewLightWeightPolyline.Layer = mylayer
                    myNewLightWeightPolyline.Linetype = mylinetype
                    myNewLightWeightPolyline.LinetypeScale = mylinetypescale
                    myNewLightWeightPolyline.Lineweight = mylineweight
                    myNewLightWeightPolyline.Thickness = mythickness
                    myNewLightWeightPolyline.Closed = myclosed
                    myNewLightWeightPolyline.Elevation = myelevation
                    ' Each segment keeps its arc, run the other way, so its bulge changes sign.
                    For b As Integer = 0 To vertexCount - 1
                        ' New segment b runs from old vertex n-1-b to old vertex n-2-b, which is
                        ' old segment n-2-b; the closing segment keeps index n-1. For n=4, new
                        ' bulges 0,1,2,3 come from old 2,1,0,3, each negated.
                        myNewLightWeightPolyline.SetBulge(b, -mybulges(If(b < vertexCount - 1, vertexCount - 2 - b, vertexCount - 1)))
                    Next
                    myNewLightWeightPolyline.Update()
                ElseIf My_ss.Item(i).EntityName = "Line" Then

                    Dim startPoint As IntelliCAD.Point = New IntelliCAD.Point
                    Dim endPoint As IntelliCAD.Point = New IntelliCAD.Point

                    Dim myLine As IntelliCAD.Line = CType(My_ss.Item(i), IntelliCAD.Line)

                    ''πληροφορίες
                    Dim mycolor As IntelliCAD.color = myLine.Color
                    Dim mylayer As String = myLine.Layer
                    Dim mylinetype As String = myLine.Linetype
                    Dim mylinetypescale As Double = myLine.LinetypeScale
                    Dim mylineweight As IntelliCAD.IcLineWeight = myLine.Lineweight
                    Dim mythickness As Double = myLine.Thickness

                    ' The endpoints are copied before the line is deleted; they are passed to
                    ' AddLine swapped, so the new line runs the other way.
                    startPoint = myLine.StartPoint
                    endPoint = myLine.EndPoint

                    ''Delete line
                    myLine.Delete()

                    ''ΝΕΑ ΓΡΑΜΜΗ
                    Dim myNewLine As IntelliCAD.Line = my_autocad.ActiveDocument.ModelSpace.AddLine(endPoint, startPoint)

                    ''set my properties to new Line
                    myNewLine.Color = mycolor
                    myNewLine.Layer = mylayer
                    myNewLine.Linetype = mylinetype
                    myNewLine.LinetypeScale = mylinetypescale
                    myNewLine.Lineweight = mylineweight
                    myNewLine.Thickness = mythickness

                    ' Update redraws the new line with the copied properties.
                    myNewLine.Update()

                End If
            Next
        End Sub

        ''' <summary>
        ''' InsertionPoint must hold at least three values (x, y, z); klimaka is passed as the image
        ''' scale and rotation as its rotation.
        ''' </summary>
        Public Sub AddRaster(ByVal ImagePath As String,
                       ByVal InsertionPoint() As Double,
                       ByVal klimaka As Double,
                       ByVal rotation As Double)


            ' Copies the array into an IntelliCAD.Point, because AddImage takes a point object.
            Dim insertion_point As New IntelliCAD.Point
            insertion_point.x = InsertionPoint(0)
            insertion_point.y = InsertionPoint(1)
            insertion_point.z = InsertionPoint(2)

            ' Update makes the image show without waiting for a regeneration.
            Dim addedImage = my_autocad.ActiveDocument.ModelSpace.AddImage(ImagePath, insertion_point, klimaka, rotation)
            addedImage.Update()

        End Sub

        ''' <summary>
        ''' Writes the text to the command line, then calls this class's Update.
        ''' </summary>
        Public Sub Prompt(ByVal myPrompt As String)
            my_autocad.ActiveDocument.Utility.Prompt(myPrompt)
            Me.Update()
        End Sub

        Public Sub regen()
            ' Casts to IIcadDocument to reach Regen, and regenerates only the active viewport.
            CType(my_autocad.ActiveDocument, IntelliCAD.IIcadDocument).Regen(IntelliCAD.WhichViewport.vicActiveViewport)
        End Sub

        ''κενη
        Public Sub myCadUpdate()

        End Sub

        ''' <summary>
        ''' Returns the Path property of the active document.
        ''' </summary>
        Public Function myCadPath() As String
            Return my_autocad.ActiveDocument.Path
        End Function

        ''' <summary>
        ''' myPromt1 is the list of allowed keywords and myPromt2 is the text shown to the user.
        ''' </summary>
        Public Function GetKeyWord(ByVal myPromt1 As String, ByVal myPromt2 As String) As String
            Dim x As String
            Try
                Dim oCIC As IntelliCAD.IIcadUtility
                oCIC = CType(my_autocad.ActiveDocument.Utility, IntelliCAD.IIcadUtility)
                ' Input flags 0 set no extra input restrictions; the keyword list applies only to
                ' the next GetKeyword call.
                oCIC.InitializeUserInput(CType(0, IntelliCAD.UserInputType), myPromt1)
                ' The leading carriage return puts the prompt on a fresh command-line line.
                x = oCIC.GetKeyword(vbCr + myPromt2)
            Catch ex As Exception
                ' Any failure, such as a cancelled prompt, comes back as the string "error"
                ' instead of an exception, so callers test for that value.
                x = "error"
            End Try
            Return x
        End Function

        ''' <summary>
        ''' No Try is used here, so a cancelled or failed input raises an exception in the caller.
        ''' </summary>
        Public Function GetString(ByVal myPromt As String) As String
            Dim my_string As String
            Dim oCIC As IntelliCAD.IIcadUtility
            oCIC = CType(my_autocad.ActiveDocument.Utility, IntelliCAD.IIcadUtility)
            ' Passes False as GetString's first argument.
            my_string = oCIC.GetString(False, myPromt)
            Return my_string
        End Function

        ''' <summary>
        ''' As in GetString, a cancelled input raises an exception in the caller, not a default
        ''' value.
        ''' </summary>
        Public Function GetReal(ByVal myPromt As String) As Double
            Dim my_Double As Double
            Dim oCIC As IntelliCAD.IIcadUtility

            oCIC = CType(my_autocad.ActiveDocument.Utility, IntelliCAD.IIcadUtility)
            my_Double = oCIC.GetReal(myPromt)
            Return my_Double

        End Function

        ''' <summary>
        ''' Results come back through the ByRef parameters. The message is "error" when the pick
        ''' fails and "nolwpolyline" when another entity type was picked; in both cases the array is
        ''' left unchanged. Otherwise the message is "ok" or "[Πολύγωνο]".
        ''' </summary>
        Public Sub getCoordinatesFromLwPolyline(ByRef pinakasSyntetagmenon() As Double,
                                                ByRef returnedMessage As String,
                                                ByVal myPrompt As String)

            Dim myEntity As IntelliCAD.Entity
            Dim myPoint = New IntelliCAD.Point

            Try
                ' GetEntity fills myEntity and myPoint by reference; an empty pick or a cancel
                ' throws, which ends up in the Catch.
                my_autocad.ActiveDocument.Utility.GetEntity(myEntity, myPoint, myPrompt)
            Catch ex As Exception
                returnedMessage = "error"
                Return
            End Try

            ' A line, a 3D polyline or any other type is rejected here before the cast.
            If Not myEntity.EntityName = "LightWeightPolyline" Then
                returnedMessage = "nolwpolyline"
                Return
            End If

            ''Τώρα ήρθε η ώρα να διαβάσω και βάζω στο παρακάτω array τις συντεταγμένες
            Dim lwpolyline As IntelliCAD.LWPolyline
            lwpolyline = CType(myEntity, IntelliCAD.LWPolyline)

            ' False asks for 2D output, so a three-vertex open polyline fills the array with 6
            ' values: x0,y0,x1,y1,x2,y2.
            pinakasSyntetagmenon = CType(my_autocad.Library.ConvertPointsToArray(lwpolyline.Coordinates, False), Double())
            ' A closed polyline answers with the keyword of the DTM boundary prompt (Form1's Επιλογή Οριογραμμής).
            returnedMessage = If(lwpolyline.Closed, "[Πολύγωνο]", "ok")

        End Sub

        ''' <summary>
        ''' Has no declared return type, but always returns a List(Of String) with one entry per
        ''' accepted line.
        ''' </summary>
        Public Function SelectBreakLinesForDtm()
            ''σβήνει ομάδες αν υπάρχουν
            Dim ssSet As IntelliCAD.SelectionSets
            ssSet = my_autocad.ActiveDocument.SelectionSets
            Dim ss As IntelliCAD.SelectionSet
            ' Deletes any "breaklines" set left from an earlier call, so Add below can create it
            ' again.
            For Each ss In ssSet
                With ss
                    If ss.Name = "breaklines" Then
                        my_autocad.ActiveDocument.SelectionSets.Item("breaklines").Delete()
                        Exit For
                    End If
                End With
            Next

            ''προσθτέω ομαδα
            Dim distinctBreakLineList As New List(Of String)()

            Dim My_breaklines_ss As IntelliCAD.SelectionSet
            My_breaklines_ss = my_autocad.ActiveDocument.SelectionSets.Add("breaklines") '' επιλέγω τις breaklines για τις γραμμές του τριγώνου

            Prompt(vbNewLine + "Επιλέξτε τη/τις breakilne:")

            ' The user picks the breaklines on screen; the pick order decides the order of the
            ' strings in the list.
            My_breaklines_ss.SelectOnScreen()

            ''AN Δεν επιλέχθηκαν breaklines επιστρέφει

            If My_breaklines_ss.Count = 0 Then
                ' Handles an empty pick: the set is cleared and an empty list is returned.
                My_breaklines_ss.Clear()

                ' Callers see an empty list both when nothing was picked and when the first picked
                ' entity is not a Line.
                Return distinctBreakLineList
            Else

                Dim iy As Integer = 0
                For iy = 0 To My_breaklines_ss.Count - 1

                    ' Every entity must be a Line. The first entity of any other type stops the
                    ' loop.
                    If CType(My_breaklines_ss(iy), IntelliCAD.Entity).EntityName = "Line" Then
                        Dim myLine As IntelliCAD.Line = CType(My_breaklines_ss(iy), IntelliCAD.Line)

                        Dim startPoint = myLine.StartPoint
                        Dim endPoint = myLine.EndPoint

                        ' Each line becomes "x1@y1@z1@x2@y2@z2", with start point first. CStr
                        ' formats the numbers with the current culture, so the parser must split
                        ' on "@" and use the same culture. Identical lines give identical strings,
                        ' because no duplicates are removed.
                        Dim lineString As String = CStr(startPoint.x) + "@" + CStr(startPoint.y) + "@" + CStr(startPoint.z) + "@" + CStr(endPoint.x) + "@" + CStr(endPoint.y) + "@" + CStr(endPoint.z)
                        distinctBreakLineList.Add(lineString)
                    Else
                        ' Shows a modal message and then returns the lines gathered so far. For a
                        ' pick of Line, Line, Polyline, Line, the list holds two strings.
                        lorlefen_message("H breakline πρέπει να είναι της μορφής Line και όχι π.χ. Polyline.", "")

                        Prompt(vbNewLine + "Δεν επιλέχτηκαν breakline ")
                        Prompt(vbNewLine)
                        Me.Update()

                        Return distinctBreakLineList
                    End If

                Next

                ''επιστρέφει τις breaklines
                Return distinctBreakLineList

            End If
        End Function

        ''' <summary>
        ''' Fills the form's two labels and blocks until the user closes it.
        ''' </summary>
        Public Sub lorlefen_message(ByVal msg1 As String, ByVal msg2 As String)

            Dim My_Form_msg As New Form_msg() '' οριζω νέο αντικέιμενο της φόρμας
            My_Form_msg.Label1.Text = msg1
            My_Form_msg.Label2.Text = msg2

            ' ShowDialog is modal, so the calling command waits here.
            My_Form_msg.ShowDialog()

        End Sub

        ''' <summary>
        ''' Repeatedly asks the user to pick contour lines and writes each one's elevation as text
        ''' at the pick point, turned to follow the nearest segment. The text goes on the layer
        ''' named by the first argument.
        ''' </summary>
        Public Sub AddElevationStringToContourLine(ByVal LayerNameToAddElevationString As String,
                                                   ByVal TextHeight As Double)

            Dim myEntity As IntelliCAD.Entity = Nothing
            Dim myPoint = New IntelliCAD.Point

            ''θέτω ως τρέχων το επίπεδο που θα προστεθεί το υψόμετρο
            LayerActive(LayerNameToAddElevationString)

            ' Esc is the only way to end the loop early; it makes GetEntity throw.
            Prompt(vbNewLine + "επιλέξτε ισοϋψή για αναγραφή υψομέτρου / -Esc- για τερματισμό: ")
            Prompt(vbNewLine)

            ' An exception from any step, including the Esc cancel, is swallowed and ends the
            ' whole labelling loop.
            Try
                ' Allows at most 100001 picks; in practice Esc ends the loop first.
                For i As Integer = 0 To 100000
                    my_autocad.ActiveDocument.Utility.GetEntity(myEntity, myPoint, "επιλέξτε ισοϋψή για αναγραφή υψομέτρου / -Esc- για τερματισμό ")

                    ' Only 3D polylines on layer "K_iso" or "D_iso" are labelled; any other pick
                    ' is ignored and the loop asks again.
                    If (myEntity.Layer = "K_iso" Or myEntity.Layer = "D_iso") AndAlso myEntity.EntityName = "3dPoly" Then

                        Dim my_Polyline3D As IntelliCAD.Polyline3D = CType(myEntity, IntelliCAD.Polyline3D)
                        ' True asks for 3D output, so the array holds x,y,z triples.
                        Dim my_Polyline3D_coords() As Double = my_autocad.Library.ConvertPointsToArray(my_Polyline3D.Coordinates, True) 'επιστρέφει τις συντεταγμένες του 3d πολύγωνο

                        ' Index 2 is the z of the first vertex; a contour line has one elevation,
                        ' so that z serves as the label.
                        Dim elevationValue As Double = my_Polyline3D_coords(2) '' υψόμετρο ποια τιμή υψομέτρου θα προστεθεί

                        ' Rounds to two decimals; for example, 123.4567 becomes 123.46.
                        elevationValue = Math.Round(elevationValue, 2)
                        elevationValue.ToString()

                        ''βρίσκω την πρώτη απόσταση

                        Dim my_min_distance As Double = 100000000000000000
                        Dim j As Integer
                        Dim my_distance As Double = 0.0

                        Dim firstpoint_X_for_min_distance As Double = 0.0
                        Dim firstpoint_Y_for_min_distance As Double = 0.0
                        Dim nextpoint_X_for_min_distance As Double = 0.0
                        Dim nextpoint_Y_for_min_distance As Double = 0.0

                        ' j marks the start of each vertex from the second one on, and j-3 marks
                        ' the vertex before it. With 3 vertices (9 values, UBound 8), j takes 3
                        ' and 6, giving segments 0-1 and 1-2. Since j+1 never passes UBound, the
                        ' reads stay in range.
                        For j = 3 To UBound(my_Polyline3D_coords) Step 3
                            ' The pick point's distance to each segment is measured in plan only;
                            ' z values are not passed.
                            my_distance = distance_point_from_line_segment(my_Polyline3D_coords(j - 3),
                                                                           my_Polyline3D_coords(j - 2),
                                                                           my_Polyline3D_coords(j),
                                                                           my_Polyline3D_coords(j + 1),
                                                                           myPoint.X, myPoint.Y)
                            ' A strict < keeps the first segment when two segments are equally
                            ' near.
                            If my_distance < my_min_distance Then
                                my_min_distance = my_distance

                                firstpoint_X_for_min_distance = my_Polyline3D_coords(j - 3)
                                firstpoint_Y_for_min_distance = my_Polyline3D_coords(j - 2)
                                nextpoint_X_for_min_distance = my_Polyline3D_coords(j)
                                nextpoint_Y_for_min_distance = my_Polyline3D_coords(j + 1)
                            End If
                        Next

                        '' υπολογίζω την γωνία κειμένου
                        Dim my_rotation As Double = text_rotation(firstpoint_X_for_min_distance,
                                                                  firstpoint_Y_for_min_distance,
                                                                  nextpoint_X_for_min_distance,
                                                                  nextpoint_Y_for_min_distance)

                        ' The text goes at the pick point itself, not at a point projected onto
                        ' the contour.
                        Dim InsertPointArray() As Double = my_autocad.Library.ConvertPointToArray(myPoint, True)

                        ' Middle-centre justification centres the number on the pick point.
                        AddText(CStr(elevationValue), InsertPointArray, TextHeight, "MiddleCenter", my_rotation, Nothing, 0.0)

                    End If

                Next i

            Catch ex As Exception

            End Try

            ' Runs after the loop ends, including after Esc.
            Prompt(vbNewLine)

        End Sub

        ''' <summary>
        ''' Two paths. If no LorlefenPoint insert exists, the block definition is rebuilt and each point
        ''' is inserted with the definition defaults set to its values. Otherwise the existing
        ''' definition is kept and each new insert's attributes are filled by tag. Each
        ''' pinakas_Simion entry reads "label@x@y@z@code".
        ''' </summary>
        Public Sub createLorlefenReferencePointAndAddPoints(ByVal textHeight As Double,
                                                        ByVal hasElevation As Boolean,
                                                        ByVal pinakas_Simion As List(Of String),
                                                        ByVal time_wait_order_execute As Integer)
            ''ΔΙΑΓΡΑΦΗ προσωρινα των βοηθητικών ομάδων πριν την επιλογή

            ''σβήνω τυχόν ομάδες στη συλλογή SelectionSets
            Dim ssSet As IntelliCAD.SelectionSets
            ssSet = my_autocad.ActiveDocument.SelectionSets
            Dim ss As IntelliCAD.SelectionSet
            ' Deletes any "test ss" set left from an earlier run, so Add below can create it
            ' again.
            For Each ss In ssSet
                With ss
                    If ss.Name = "test ss" Then
                        my_autocad.ActiveDocument.SelectionSets.Item("test ss").Delete()
                        Exit For
                    End If

                End With
            Next

            ' Every Sleep in this method is an optional pause, in milliseconds, between CAD calls;
            ' zero or a negative value skips all of them.
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If

            '' 1. προσθέτω ομάδα στη συλλογή SelectionSets
            Dim My_ss As IntelliCAD.SelectionSet
            My_ss = my_autocad.ActiveDocument.SelectionSets.Add("test ss")
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If

            ''2. δηλώσεις και ορισμός array για το φιλτράρισμα
            Dim gc(0) As Short, dv(0) As Object
            ' Group code 2 holds the block name, so the Select below matches only inserts of the
            ' "LorlefenPoint" block across the whole drawing.
            gc(0) = 2 'group code 2 για όνομα
            dv(0) = "LorlefenPoint" 'φιλτράρισμα με "LorlefenPoint"
            Dim i As Integer
            Dim blockindex As Integer = -1

            ''3. Επιλογή στην προσθήκη της ομάδας όλων των block με όνομα "LorlefenPoint"
            My_ss.Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, Nothing, Nothing, gc, dv)
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If

            ' Count = 0 means the drawing holds no LorlefenPoint insert, so the definition is deleted
            ' and built again with the offsets and layers below.
            If My_ss.Count = 0 Then
                ''Για να δουλέψει o αυτόματος τρόπος πρέπει πρώτα να διαγράφεται το dcadpoint του Block

                For i = 0 To my_autocad.ActiveDocument.Blocks.Count - 1
                    ' Searches the block table by name; blockindex stays -1 when there is no
                    ' definition.
                    If my_autocad.ActiveDocument.Blocks.Item(i).Name = "LorlefenPoint" Then
                        blockindex = i
                        Exit For
                    End If
                Next i

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                ' A definition with no inserts is deleted here, so it can be rebuilt with the
                ' current textHeight offsets.
                If blockindex >= 0 Then
                    my_autocad.ActiveDocument.Blocks.Item(blockindex).Delete()
                End If

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                ''Αρχικά εισάγω τα απαραίτητα ΕΠΙΠΕΔΑ
                Try
                    ' Each layer is created in its own Try, so an error from one LayerAdd does not
                    ' stop the others.
                    LayerAdd("Lorlefen_ΣΗΜΕΙΟ")
                Catch ex As Exception
                End Try
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                Try
                    LayerAdd("Lorlefen_ΑΡΙΘΜΗΣΗ ΣΗΜΕΙΟΥ")
                Catch ex As Exception
                End Try
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                Try
                    LayerAdd("Lorlefen_ΥΨΟΜΕΤΡΟ ΣΗΜΕΙΟΥ")
                Catch ex As Exception
                End Try

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                Try
                    LayerAdd("Lorlefen_ΚΩΔΙΚΟΣ ΣΗΜΕΙΟΥ")
                Catch ex As Exception
                End Try

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                ''Ορίζω πίνακες συντεταγμένων x,y,z και τους αρχικοποιώ με 0
                Dim PointCoords(2) As Double
                ' kentro is the block's base point (0,0,0) while the definition is built; in the
                ' insert loop it then holds each point's position.
                Dim kentro(2) As Double
                kentro(0) = 0.0
                kentro(1) = 0.0
                kentro(2) = 0.0

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                ''4. ΚΑΝΩ το επίπεδο ενεργό
                LayerActive("Lorlefen_ΣΗΜΕΙΟ")

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                ''5. Δημιουργώ το σημείο
                Dim myPoint = my_autocad.Library.ConvertArrayToPoint(kentro, True)
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                Dim CabBlock As IntelliCAD.Block
                ' Adds a definition named "LorlefenPoint" with its origin at the base point.
                CabBlock = my_autocad.ActiveDocument.Blocks.Add(myPoint, "LorlefenPoint")

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' The point entity sits on the block origin, so each insert marks its surveyed
                ' position.
                CabBlock.AddPointEntity(myPoint)

                ' Attribute positions are offsets from the origin. For textHeight 2, AA sits at
                ' (1, 2.6), IPSOMETRO at (1, 0) and KODIKOS at (1, -2.6).
                PointCoords(0) = kentro(0) + textHeight / 2
                PointCoords(1) = kentro(0) + textHeight * 1.3
                PointCoords(2) = kentro(0)

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                LayerActive("Lorlefen_ΑΡΙΘΜΗΣΗ ΣΗΜΕΙΟΥ")

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                Dim CabInsPnt As IntelliCAD.Point
                CabInsPnt = my_autocad.Library.ConvertArrayToPoint(PointCoords, True)

                Dim MyAttributeDefAa As IntelliCAD.AttributeDef
                ' Each attribute definition is added while its own layer is active. The 1.0 height
                ' is a placeholder that the insert loop replaces with textHeight.
                MyAttributeDefAa = CabBlock.AddAttributeDef(1.0, IntelliCAD.AttributeMode.vicAttributeModeNormal, "", CabInsPnt, "AA", " ")

                PointCoords(0) = kentro(0) + textHeight / 2
                PointCoords(1) = kentro(0)
                PointCoords(2) = kentro(0)

                LayerActive("Lorlefen_ΥΨΟΜΕΤΡΟ ΣΗΜΕΙΟΥ")

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                CabInsPnt = my_autocad.Library.ConvertArrayToPoint(PointCoords, True)
                Dim MyAttributeDefElevation As IntelliCAD.AttributeDef
                ' The elevation attribute uses the middle offset, level with the point.
                MyAttributeDefElevation = CabBlock.AddAttributeDef(1.0, IntelliCAD.AttributeMode.vicAttributeModeNormal, "", CabInsPnt, "IPSOMETRO", " ")

                PointCoords(0) = kentro(0) + textHeight / 2
                ' The code attribute sits below the point, mirroring AA above it.
                PointCoords(1) = kentro(0) - textHeight * 1.3
                PointCoords(2) = kentro(0)

                LayerActive("Lorlefen_ΚΩΔΙΚΟΣ ΣΗΜΕΙΟΥ")
                CabInsPnt = my_autocad.Library.ConvertArrayToPoint(PointCoords, True)
                Dim MyAttributeDefCode As IntelliCAD.AttributeDef
                ' Adding the KODIKOS definition completes the three tags that the other branch
                ' searches for by name.
                MyAttributeDefCode = CabBlock.AddAttributeDef(1.0, IntelliCAD.AttributeMode.vicAttributeModeNormal, "", CabInsPnt, "KODIKOS", " ")

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' The block inserts are placed while this layer is active.
                LayerActive("Lorlefen_Point")

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                ' The definition defaults are set before each InsertBlock, because the insert
                ' takes its attribute values from them.
                For i = 0 To pinakas_Simion.Count - 1
                    Dim splitOfDistinctBreaklines() As String
                    splitOfDistinctBreaklines = pinakas_Simion(i).Split("@"c)

                    Dim stoixeiaSimeiou As String = splitOfDistinctBreaklines(0)
                    ' The String-to-Double conversion follows the current culture's decimal
                    ' separator.
                    Dim xSimeiou As Double = splitOfDistinctBreaklines(1)
                    Dim ySimeiou As Double = splitOfDistinctBreaklines(2)
                    Dim zSimeiou As Double = splitOfDistinctBreaklines(3)
                    Dim epifaneiaSimeiou As String = splitOfDistinctBreaklines(4)

                    kentro(0) = xSimeiou
                    kentro(1) = ySimeiou
                    ' Without elevation the block sits at z 0, but the IPSOMETRO text still shows
                    ' the parsed z.
                    If hasElevation = False Then
                        kentro(2) = 0.0
                    Else
                        kentro(2) = zSimeiou
                    End If

                    ' Setting TextString and Height on the definition changes what the next insert
                    ' receives; inserts that already exist are not touched.
                    MyAttributeDefAa.TextString = stoixeiaSimeiou
                    MyAttributeDefAa.Height = textHeight
                    MyAttributeDefElevation.TextString = zSimeiou.ToString
                    MyAttributeDefElevation.Height = textHeight

                    MyAttributeDefCode.TextString = epifaneiaSimeiou
                    MyAttributeDefCode.Height = textHeight

                    CabInsPnt = my_autocad.Library.ConvertArrayToPoint(kentro, True)

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    ' Inserts at unit scale with no rotation; the attribute layout therefore
                    ' matches the definition offsets exactly.
                    my_autocad.ActiveDocument.ModelSpace.InsertBlock(CabInsPnt, "LorlefenPoint", 1.0, 1.0, 1.0, 0.0)

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    ' Shows a running count of how many points have been inserted so far.
                    my_autocad.ActiveDocument.Utility.Prompt(vbNewLine + " Εισαγωγή " + CStr(i + 1) + " σημείων")

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                Next

                my_autocad.ActiveDocument.Utility.Prompt(vbNewLine + "Η εισαγωγή των σημείων ολοκληρώθηκε")
                my_autocad.ActiveDocument.Utility.Prompt(vbNewLine)
                Return

            Else
                Dim tmpEntInsertPoint As IntelliCAD.BlockInsert
                ' Runs when at least one insert already exists: the definition and its text
                ' heights are left as they are, and textHeight is not applied in this branch.
                tmpEntInsertPoint = CType(My_ss.Item(0), IntelliCAD.BlockInsert)
                ''βάζω και σημεια

                Dim mypoint3d = New IntelliCAD.Point

                ' Each entry has the same five-field "@" layout as in the branch above.
                For i = 0 To pinakas_Simion.Count - 1
                    Dim splitOfDistinctBreaklines() As String
                    splitOfDistinctBreaklines = pinakas_Simion(i).Split("@"c)

                    Dim stoixeiaSimeiou As String = splitOfDistinctBreaklines(0)
                    Dim xSimeiou As Double = splitOfDistinctBreaklines(1)
                    Dim ySimeiou As Double = splitOfDistinctBreaklines(2)
                    Dim zSimeiou As Double = splitOfDistinctBreaklines(3)
                    Dim epifaneiaSimeiou As String = splitOfDistinctBreaklines(4)

                    mypoint3d.x = xSimeiou
                    mypoint3d.y = ySimeiou
                    If hasElevation = False Then
                        mypoint3d.z = 0.0
                    Else
                        mypoint3d.z = zSimeiou
                    End If

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    ' Each insert is returned as a BlockInsert, so its attribute copies can be
                    ' edited one by one.
                    tmpEntInsertPoint = CType(my_autocad.ActiveDocument.ModelSpace.InsertBlock(mypoint3d, "LorlefenPoint", 1.0, 1.0, 1.0, 0.0), IntelliCAD.BlockInsert)

                    ' Works on the insert's own attribute copies, so the definition defaults stay
                    ' unchanged.
                    Dim myEntAttsColl As IntelliCAD.Attributes = tmpEntInsertPoint.GetAttributes
                    For k As Integer = 0 To myEntAttsColl.Count - 1
                        Dim myAtt As IntelliCAD.Attribute
                        myAtt = myEntAttsColl.Item(k)
                        ' Attributes are matched by tag; any other tag in an older definition
                        ' keeps its default text.
                        If myAtt.TagString = "AA" Then
                            myAtt.TextString = stoixeiaSimeiou
                        ElseIf myAtt.TagString = "IPSOMETRO" Then
                            myAtt.TextString = zSimeiou.ToString
                        ElseIf myAtt.TagString = "KODIKOS" Then
                            myAtt.TextString = epifaneiaSimeiou
                        End If
                    Next
                    ' Update makes the new attribute text show on screen.
                    tmpEntInsertPoint.Update()

                    my_autocad.ActiveDocument.Utility.Prompt(vbNewLine + " Εισαγωγή " + CStr(i + 1) + " σημείων")
                Next
                my_autocad.ActiveDocument.Utility.Prompt(vbNewLine + "Η εισαγωγή των σημείων ολοκληρώθηκε")
                my_autocad.ActiveDocument.Utility.Prompt(vbNewLine)

            End If

        End Sub

    End Class
End Class
