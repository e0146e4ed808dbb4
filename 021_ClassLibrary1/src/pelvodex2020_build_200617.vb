' Drives an IntelliCAD session for interactive commands. It picks lines and polylines and returns
' their vertices as text or flat arrays, prompts for angles, keywords, strings and reals, reverses
' the direction of selected lines and polylines, inserts raster images, and labels picked contour
' polylines with their elevation. Every member goes through the _cadApplication field, so it must
' be set before any call. The named selection sets "AAA" and "myBrakeLines" are rebuilt on each
' run. Results go back to callers as "x y" strings, coordinate arrays or short status strings.
Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Math
Imports System.Text
Imports System.IO

Imports gs2wg.GreekReggion
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.ControlChars
Imports System.Collections.Generic
Imports System.Net
Imports GeometryHelpers.GeometryUtils


Partial Public Class pelvodex2020_build_200617
    Partial Public Class Class_CadCommands_Pelvodex
        Private _cadApplication As IntelliCAD.Application
        ''' <summary>
        ''' Asks the user to pick one entity and returns its vertices as "x y" strings rounded to 3
        ''' decimals. A polyline vertex at (10.12345, 5.5) becomes "10.123 5.5". A line gives
        ''' exactly two strings, start then end. Any other entity type gives an empty list after a
        ''' warning.
        ''' </summary>
        Public Function GetLineCoordinates2() As List(Of String)
            Dim entcollection As Generic.List(Of String)
            entcollection = New Generic.List(Of String)
            Dim Lline As IntelliCAD.Line
            Dim ePoint As IntelliCAD.Point

            Dim myPolyline As IntelliCAD.LWPolyline
            Dim ent As IntelliCAD.Entity

            Dim myPoint1 As IntelliCAD.Point
            Dim myPoint2 As IntelliCAD.Point

            ePoint = New IntelliCAD.Point
            _cadApplication.ActiveDocument.Utility.GetEntity(ent, ePoint, "Select a Line or Polyline on the screen:")
            Prompt("")


            If ent.EntityName = "LWPOLYLINE" Then
                myPolyline = ent


                Dim mape As Double()
                mape = _cadApplication.Library.ConvertPointsToArray(myPolyline.Coordinates)

                ' The array from ConvertPointsToArray is flat x,y pairs, so the loop steps by 2
                ' and reads index bb+1 as the y value.
                For bb = 0 To UBound(mape) Step 2
                    Dim entrybstr As String = Math.Round(mape(bb), 3) & " " & Math.Round(mape(bb + 1), 3)
                    entcollection.Add(entrybstr)
                Next

                ' A closed polyline gets its first vertex appended again, so callers receive a
                ' ring whose last point equals its first.
                If myPolyline.Closed = True Then


                    entcollection.Add(Math.Round(mape(0), 3) & " " & Math.Round(mape(1), 3))

                End If

            ElseIf ent.EntityName = "LINE" Then
                Lline = ent

                myPoint2 = Lline.EndPoint
                myPoint1 = Lline.StartPoint
                entcollection.Add(Math.Round(myPoint1.x, 3) & " " & Math.Round(myPoint1.y, 3))
                entcollection.Add(Math.Round(myPoint2.x, 3) & " " & Math.Round(myPoint2.y, 3))

            Else
                _cadApplication.ActiveDocument.Utility.Prompt("Please select only a Line or Polyline !!" & vbLf)

                Return entcollection

            End If


            Return entcollection
        End Function


        ''' <summary>
        ''' The base point is left empty, so the angle is taken from what the user enters or picks.
        ''' </summary>
        Public Function GetAngle(ByVal myPromt As String) As Double
            Dim myAngle As Double

            myAngle = _cadApplication.ActiveDocument.Utility.GetAngle(, myPromt)

            Return myAngle

        End Function

        ''' <summary>
        ''' strpoint2 is turned into the base point, so the angle the user indicates is measured
        ''' from that location.
        ''' </summary>
        Public Function GetAngle2(ByVal myPromt As String, ByVal strpoint2() As Double) As Double
            Dim MyAngle As Double
            Dim ePoint As IntelliCAD.Point
            ePoint = _cadApplication.Library.ConvertArrayToPoint(strpoint2)
            MyAngle = _cadApplication.ActiveDocument.Utility.GetAngle(ePoint, myPromt)
            Return MyAngle
        End Function

        Public Sub ReverseLines()
            Dim A As IntelliCAD.SelectionSet
            ' Any earlier set named "AAA" is deleted first, so the Add below creates a fresh set
            ' under the same name.
            For Each entity As IntelliCAD.SelectionSet In _cadApplication.ActiveDocument.SelectionSets
                If entity.Name = "AAA" Then
                    _cadApplication.ActiveDocument.SelectionSets.Item("AAA").Delete()
                    Exit For
                End If
            Next
            A = _cadApplication.ActiveDocument.SelectionSets.Add("AAA")
            A.Highlight(True)
            A.SelectOnScreen()
            A.Highlight(False)

            ' Each line or polyline is deleted and redrawn in the opposite direction. The result
            ' is a new entity that copies color, layer, linetype, linetype scale, lineweight,
            ' thickness, elevation and arcs. Other entity types are left untouched.
            For c = 0 To A.Count - 1

                If A.Item(c).EntityName = "LWPOLYLINE" Then

                    Dim myPolyx As IntelliCAD.LWPolyline

                    myPolyx = A.Item(c)
                    Dim pnt() As Double = _cadApplication.Library.ConvertPointsToArray(myPolyx.Coordinates)
                    Dim mycolor As IntelliCAD.color
                    mycolor = myPolyx.color
                    Dim mylayer As String
                    mylayer = myPolyx.Layer
                    Dim mylinetype As String
                    mylinetype = myPolyx.Linetype

                    Dim mylinetypeScale As Double
                    mylinetypeScale = myPolyx.LinetypeScale
                    Dim mylineweight As IntelliCAD.IcLineWeight

                    mylineweight = myPolyx.Lineweight
                    Dim mythickness As Double = myPolyx.Thickness

                    Dim isclosed As Boolean
                    isclosed = myPolyx.Closed
                    Dim myElevation As Double = myPolyx.Elevation
                    ' Vertex count is half the flat x,y array. One bulge is read per vertex index
                    ' so the arcs can be rebuilt after the source polyline is deleted.
                    Dim vertexCount As Integer = pnt.Length \ 2
                    Dim myBulges(vertexCount - 1) As Double
                    For b As Integer = 0 To vertexCount - 1
                        myBulges(b) = myPolyx.GetBulge(b)
                    Next
                    ' The original is deleted only after all its properties and bulges are copied
                    ' into locals, because nothing can be read from it afterwards.
                    myPolyx.Delete()
                    Dim pointx As LabelRecord = Nothing
                    Dim myar As New ArrayList
                    ' Each x,y pair is packed into one record so that ArrayList.Reverse moves
                    ' whole vertices. The pairs are then flattened back into itemsd in the new
                    ' order.
                    For cc = 0 To pnt.Length - 1 Step 2
                        pointx.X = pnt(cc)
                        pointx.Y = pnt(cc + 1)
                        myar.Add(pointx)
                    Next

                    myar.Reverse()
                    Dim itemsd(pnt.Length - 1) As Double
                    For cc = 0 To myar.Count - 1


                        pointx = myar.Item(cc)

                        itemsd(cc * 2) = pointx.X
                        itemsd(cc * 2 + 1) = pointx.Y
                    Next
                    Dim myPointx As IntelliCAD.Points
                    myPointx = _cadApplication.Library.ConvertArrayToPoints(itemsd)
                    Dim lwPolywwx As IntelliCAD.LWPolyline
                    lwPolywwx = _cadApplication.ActiveDocument.ModelSpace.AddLightWeightPolyline(myPointx)
                    lwPolywwx.color = mycolor
                    lwPolywwx.Layer = mylayer
                    lwPolywwx.Linetype = mylinetype
                    lwPolywwx.LinetypeScale = mylinetypeScale
                    lwPolywwx.Lineweight = mylineweight
                    lwPolywwx.Thickness = mythickness
                    lwPolywwx.Closed = isclosed
                    lwPolywwx.Elevation = myElevation
                    ' Each segment runs the other way now, so its bulge moves to the mirrored
                    ' index and changes sign.
                    For b As Integer = 0 To vertexCount - 1
                        ' Worked example with 4 vertices: new segment 0 takes old bulge (8-2-0)
                        ' Mod 4 = 2, segment 1 takes 1, and segment 2 takes 0. Index 3, the
                        ' closing segment, maps to itself, which matches a closed polyline whose
                        ' closing edge is simply traversed backwards.
                        lwPolywwx.SetBulge(b, -myBulges((vertexCount * 2 - 2 - b) Mod vertexCount))
                    Next
                    lwPolywwx.Update()

                ElseIf A.Item(c).EntityName = "LINE" Then


                    ' A line is reversed by adding a new line from its old end point to its old
                    ' start point and copying its display properties. Elevation does not apply
                    ' here, because the points carry their own z.
                    Dim P2 As IntelliCAD.Point = New IntelliCAD.Point
                    Dim P1 As IntelliCAD.Point = New IntelliCAD.Point

                    Dim mycolor As IntelliCAD.color
                    Dim mylayer As String
                    Dim mylinetype As String

                    Dim mylinetypeScale As Double
                    Dim mylineweight As IntelliCAD.IcLineWeight

                    Dim mythickness As Double
                    Dim myL As IntelliCAD.Line

                    myL = A.Item(c)
                    mycolor = myL.color
                    mylayer = myL.Layer
                    mylinetype = myL.Linetype

                    mylinetypeScale = myL.LinetypeScale
                    mylineweight = myL.Lineweight

                    mythickness = myL.Thickness

                    P1 = myL.StartPoint
                    P2 = myL.EndPoint
                    myL.Delete()
                    Dim myNewLine As IntelliCAD.Line
                    myNewLine = _cadApplication.ActiveDocument.ModelSpace.AddLine(P2, P1)
                    myNewLine.color = mycolor
                    myNewLine.Layer = mylayer
                    myNewLine.Linetype = mylinetype
                    myNewLine.LinetypeScale = mylinetypeScale
                    myNewLine.Lineweight = mylineweight
                    myNewLine.Thickness = mythickness
                    myNewLine.Update()
                End If

            Next c
        End Sub


        ''' <summary>
        ''' InsertionPoint needs at least three elements, read as x, y and z. klimaka and rotation
        ''' are passed unchanged to AddImage as scale and rotation.
        ''' </summary>
        Public Sub AddRaster(ByVal ImagePath As String, ByVal InsertionPoint() As Double, ByVal klimaka As Double, ByVal rotation As Double)
            ' Create a new Image in the active document.
            Dim Image As IntelliCAD.Image
            Dim ePoint As IntelliCAD.Point
            ePoint = New IntelliCAD.Point
            ePoint.x = InsertionPoint(0)
            ePoint.y = InsertionPoint(1)

            ePoint.z = InsertionPoint(2)
            Image = _cadApplication.ActiveDocument.ModelSpace.AddImage(ImagePath, ePoint, klimaka, rotation)

            Image.Update()

        End Sub

        ''' <summary>
        ''' Writes to the command line and then calls Update, so every prompt in this class also
        ''' triggers that refresh.
        ''' </summary>
        Public Sub Prompt(ByVal myPrompt As String)
            _cadApplication.ActiveDocument.Utility.Prompt(myPrompt)
            Update()

        End Sub

        Public Sub regen()
            _cadApplication.ActiveDocument.Regen(IntelliCAD.WhichViewport.vicActiveViewport)

        End Sub

        Public Sub myCadUpdate()
        End Sub
        Public Function myCadPath() As String
            Return _cadApplication.ActiveDocument.Path
        End Function

        ''' <summary>
        ''' myPromt1 is passed to InitializeUserInput as the allowed keyword list, and myPromt2 is
        ''' appended to the fixed prompt text. Any exception, such as one raised when the user
        ''' cancels, returns "N" instead.
        ''' </summary>
        Public Function GetKeyWord(ByVal myPromt1 As String, ByVal myPromt2 As String) As String
            Dim sKeyword As String

            Try
                _cadApplication.ActiveDocument.Utility.InitializeUserInput(0, myPromt1)
                sKeyword = _cadApplication.ActiveDocument.Utility.GetKeyword("Please Surround With Holes       " & myPromt2)
                Return sKeyword
            Catch ex As Exception
                Return "N"
            End Try

        End Function

        Public Function GetString(ByVal myPromt As String) As String

            Return _cadApplication.ActiveDocument.Utility.GetString(, myPromt)
        End Function

        Public Function GetReal(ByVal myPromt As String) As Double

            Return _cadApplication.ActiveDocument.Utility.GetReal(myPromt)
        End Function

        ''' <summary>
        ''' Returns its results through ByRef parameters. On a failed pick or a non-polyline entity,
        ''' only returnedMessage is set and pinakasSyntetagmenon keeps its previous value. On
        ''' success, it receives the flat x,y array of the polyline's vertices.
        ''' </summary>
        Public Sub getCoordinatesFromLwPolyline(ByRef pinakasSyntetagmenon() As Double, ByRef returnedMessage As String, ByVal myPrompt As String)

            Dim ePoint As IntelliCAD.Point
            Dim Ent As IntelliCAD.Entity
            ePoint = New IntelliCAD.Point
            Try
                _cadApplication.ActiveDocument.Utility.GetEntity(Ent, ePoint, myPrompt)
            Catch ex As Exception
                returnedMessage = "Error occured while selecting element !"
                Exit Sub
            End Try

            If Not Ent.EntityName = "LWPOLYLINE" Then
                returnedMessage = "Selected element is not a polyline !"
                Exit Sub
            End If

            Dim myPolyline As IntelliCAD.LWPolyline
            myPolyline = Ent

            Dim points() As Double
            points = _cadApplication.Library.ConvertPointsToArray(myPolyline.Coordinates)

            pinakasSyntetagmenon = points
            ' A closed polyline answers with the keyword of the DTM boundary prompt (Form1's Επιλογή Οριογραμμής).
            returnedMessage = If(myPolyline.Closed, "[Πολύγωνο]", "ok")

        End Sub

        ''' <summary>
        ''' Returns one string per selected line, as "x1 y1 z1 x2 y2 z2" with coordinates not
        ''' rounded. An empty selection returns an empty list. At the first entity that is not a
        ''' line, a dialog is shown and only the lines collected so far are returned.
        ''' </summary>
        Public Function SelectBreakLinesForDtm()

            Dim ssX As IntelliCAD.SelectionSet
            Dim ent As IntelliCAD.Entity
            Dim i As Integer

            Dim mylistx As New List(Of String)

            ' The previous "myBrakeLines" set is removed first, so the Add call can reuse the name
            ' on every run.
            For Each entity As IntelliCAD.SelectionSet In _cadApplication.ActiveDocument.SelectionSets
                If entity.Name = "myBrakeLines" Then
                    _cadApplication.ActiveDocument.SelectionSets.Item("myBrakeLines").Delete()
                    Exit For
                End If
            Next
            ssX = _cadApplication.ActiveDocument.SelectionSets.Add("myBrakeLines")
            Prompt("Please Select Elements For Brake Lines:")
            ssX.SelectOnScreen()
            If ssX.Count = 0 Then
                ssX.Clear()
                Return mylistx
            End If

            For i = 0 To ssX.Count - 1
                ent = ssX(i)
                If ent.EntityName = "LINE" Then
                    Dim myLine As IntelliCAD.Line = ssX(i)
                    Dim StartPoint As IntelliCAD.Point = myLine.StartPoint
                    Dim EndPoint As IntelliCAD.Point = myLine.EndPoint
                    Dim myinsertLine As String = StartPoint.x & " " & StartPoint.y & " " & StartPoint.z & " " & EndPoint.x & " " & EndPoint.y & " " & EndPoint.z
                    mylistx.Add(myinsertLine)
                Else
                    lorlefen_message("Element Is not a Line", "")
                    Prompt("Please Select Only Lines")
                    Prompt("Please Select Only Lines To Create BrakeLines ")
                    Update()
                    Return mylistx
                End If
            Next

            Return mylistx
        End Function

        ''' <summary>
        ''' ShowDialog is modal, so the calling command waits here until the user closes the form.
        ''' </summary>
        Public Sub lorlefen_message(ByVal msg1 As String, ByVal msg2 As String)
            Dim FormMsg As New Form_msg
            FormMsg.Label1.Text = msg1
            FormMsg.Label2.Text = msg2
            FormMsg.ShowDialog()
        End Sub

        ''' <summary>
        ''' Repeats entity picks, up to 100001 of them, and places an elevation label on each
        ''' qualifying contour. The loop normally ends when GetEntity throws, for example on cancel.
        ''' That exception is swallowed and the completion prompt follows.
        ''' </summary>
        Public Sub AddElevationStringToContourLine(ByVal LayerNameToAddElevationString As String, ByVal TextHeight As Double)
            Dim ent, empty As IntelliCAD.Entity
            Dim point1 As IntelliCAD.Point
            empty = (Nothing)
            point1 = New IntelliCAD.Point
            LayerActive(LayerNameToAddElevationString)
            Prompt("Please select polyline With Holes or Press Space For Options")
            Prompt("")
            Dim j As Integer

            Try


                For j = 0 To 100000
                    _cadApplication.ActiveDocument.Utility.GetEntity(empty, point1, "Select polyline with holes To Calculate Square Meters")

                    ' Only 3D polylines (EntityName "POLYLINE") on layer "0_ΙΣΟΥΨΕΙΣ" or
                    ' "0_ISOUPSEIS" are labelled. Other picks are ignored silently and the loop
                    ' asks again.
                    If ((empty.Layer = "0_ΙΣΟΥΨΕΙΣ") Or empty.Layer = "0_ISOUPSEIS") And empty.EntityName = "POLYLINE" Then

                        Dim myPolyline As IntelliCAD.Polyline3D
                        myPolyline = empty
                        Dim mape As Double()
                        ' With the second argument True, the coordinates are read as x,y,z
                        ' triples. The label value is the z of the first vertex rounded to 2
                        ' decimals, so 123.456 becomes 123.46.
                        mape = _cadApplication.Library.ConvertPointsToArray(myPolyline.Coordinates, True)
                        Dim myElevation As Double
                        myElevation = mape(2)
                        myElevation = Math.Round(myElevation, 2)

                        Dim st As String
                        st = myElevation.ToString

                        Dim xd As Double
                        ' The search starts at 1.0E+17, so the first segment almost always
                        ' replaces it. Each consecutive vertex pair (b-3 and b) is scored with
                        ' TriangleInequalityGap against the pick point, and the pair with the
                        ' smallest score is kept as xa,ya to xb,yb.
                        Dim min As Double = 1.0E+17
                        Dim xa, ya, xb, yb As Double
                        For b = 3 To UBound(mape) Step 3
                            xd = TriangleInequalityGap(mape(b - 3), mape(b - 2),
                                                mape(b), mape(b + 1),
                                            point1.x, point1.y)

                            If xd < min Then
                                min = xd
                                xa = mape(b - 3)
                                ya = mape(b - 2)
                                xb = mape(b)
                                yb = mape(b + 1)

                            End If

                        Next

                        ' The text is rotated by ComputeBearing of the chosen segment and inserted
                        ' at the pick point itself. It goes on layer "0_ΚΕΙΜΕΝΟ" at the requested
                        ' height.
                        Dim angle As Double = ComputeBearing(xa, ya, xb, yb)
                        Dim insertPoint() As Double = _cadApplication.Library.ConvertPointToArray(point1, True)

                        AddText(myElevation, insertPoint, TextHeight, "0_ΚΕΙΜΕΝΟ", angle, Nothing, 0)

                    End If


                Next
            Catch ex As Exception

                'loop ended successfully
            End Try
            Prompt("Add Text Is Completed")

        End Sub

    End Class '<Class_CadCommands_Pelvodex>
End Class
