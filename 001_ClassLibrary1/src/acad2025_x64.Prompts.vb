' Automates AutoCAD through its COM interface for drawing commands. The commands reverse the
' direction of picked lines and lightweight polylines, wrap the active document's Utility prompts,
' read a picked polyline's vertices, gather break lines as text, and label contour polylines with
' their elevation. Every member reaches AutoCAD through acadApp, so each call acts on whichever
' document is active at that moment. Named selection sets are deleted before being added again, so
' that Add never meets an existing set of the same name.
Imports AutoCAD
Imports System
Imports System.Threading
Imports System.IO
Imports System.Math
Imports Microsoft.Win32
Imports gs2wg
Imports System.Collections.Generic


Partial Public Class acad2025_x64

    Partial Public Class Class_CadCommands

        ''' <summary>
        ''' Returns the shared myAcadApp instance, so every member reads ActiveDocument afresh
        ''' instead of keeping a document reference.
        ''' </summary>
        Private ReadOnly Property acadApp As AutoCAD.AcadApplication
            Get
                Return myAcadApp
            End Get
        End Property


        ''' <summary>
        ''' Lets the user pick objects on screen, then deletes each lightweight polyline and line
        ''' and redraws it in ModelSpace with its vertex order reversed, copying its display
        ''' properties. Other object types in the selection are left as they are. Each redrawn
        ''' object is a new entity, so references held to the old one no longer apply.
        ''' </summary>
        Public Sub ReverseLines()
            ' Removes a set left over from an earlier run before Add creates it again.
            For Each sel As AcadSelectionSet In acadApp.ActiveDocument.SelectionSets
                If sel.Name = "SelReverseLines" Then
                    acadApp.ActiveDocument.SelectionSets.Item("SelReverseLines").Delete()
                    Exit For
                End If
            Next
            Dim SelReverseLines As AutoCAD.AcadSelectionSet
            SelReverseLines = acadApp.ActiveDocument.SelectionSets.Add("SelReverseLines")
            SelReverseLines.Highlight(True)
            SelReverseLines.SelectOnScreen()
            SelReverseLines.Highlight(False)
            For domfx As Integer = 0 To SelReverseLines.Count - 1
                If SelReverseLines.Item(domfx).ObjectName = "AcDbPolyline" Then
                    Dim pline As AcadLWPolyline = DirectCast(SelReverseLines.Item(domfx), AcadLWPolyline)
                    ' Coordinates is a flat x,y list, so a 3-vertex polyline gives 6 doubles and
                    ' vertexCount 3.
                    Dim pinakas() As Double = CType(pline.Coordinates, Double())
                    Dim ColorNumber As AcadAcCmColor = pline.TrueColor()
                    Dim layIr As String = pline.Layer
                    Dim LineTypeStr As String = pline.Linetype
                    Dim Linetypescale As Double = pline.LinetypeScale
                    Dim Linweight As ACAD_LWEIGHT = pline.Lineweight
                    Dim Thichness As Double = pline.Thickness
                    Dim Closed As Boolean = pline.Closed
                    Dim LinetypeGeneration As Boolean = pline.LinetypeGeneration
                    Dim plineElevation As Double = pline.Elevation
                    Dim vertexCount As Integer = pinakas.Length \ 2
                    ' Bulges and properties must all be read before Delete, because the entity
                    ' cannot be queried afterwards.
                    Dim bulges(vertexCount - 1) As Double
                    For b As Integer = 0 To vertexCount - 1
                        bulges(b) = pline.GetBulge(b)
                    Next

                    pline.Delete()
                    Dim syntPoint As Syntetagmeni = New Syntetagmeni
                    Dim cooIrdDown As ArrayList = New ArrayList
                    Dim dom As Integer
                    For dom = 0 To pinakas.Length - 1 Step 2
                        syntPoint.x = pinakas(dom)
                        syntPoint.y = pinakas(dom + 1)
                        cooIrdDown.Add(syntPoint)
                    Next
                    ' Reversal turns (0,0),(1,0),(1,1) into (1,1),(1,0),(0,0), which is written
                    ' back as the flat list 1,1,1,0,0,0.
                    cooIrdDown.Reverse()
                    Dim nPinakasSyn(pinakas.Length - 1) As Double
                    For dom = 0 To cooIrdDown.Count - 1
                        syntPoint = CType(cooIrdDown.Item(dom), Syntetagmeni)
                        nPinakasSyn(dom * 2) = syntPoint.x
                        nPinakasSyn(dom * 2 + 1) = syntPoint.y
                    Next
                    Dim pline1 As AcadLWPolyline = acadApp.ActiveDocument.ModelSpace.AddLightWeightPolyline(nPinakasSyn)
                    pline1.TrueColor = ColorNumber
                    pline1.Layer = layIr
                    pline1.Linetype = LineTypeStr
                    pline1.LinetypeScale = Linetypescale
                    pline1.Lineweight = Linweight
                    pline1.Thickness = Thichness
                    ' AddLightWeightPolyline takes only points, so the closed flag and the other
                    ' properties are applied after creation.
                    pline1.Closed = Closed
                    pline1.LinetypeGeneration = LinetypeGeneration
                    pline1.Elevation = plineElevation
                    ' Each segment keeps its arc, run the other way, so its bulge changes sign.
                    For b As Integer = 0 To vertexCount - 1
                        ' New segment b runs over old segment n-2-b backwards. The last bulge,
                        ' which belongs to the closing segment, stays at index n-1. With n=3 the
                        ' new bulges are -old1, -old0 and -old2.
                        pline1.SetBulge(b, -bulges(If(b < vertexCount - 1, vertexCount - 2 - b, vertexCount - 1)))
                    Next
                    pline1.Update()
                ElseIf SelReverseLines.Item(domfx).ObjectName = "AcDbLine" Then
                    ' The line is redrawn with its end and start passed in swapped order, which
                    ' flips its direction.
                    Dim pointStart(2) As Double
                    Dim pointEnd(2) As Double
                    Dim lineActive As AcadLine = DirectCast(SelReverseLines.Item(domfx), AcadLine)
                    Dim LineColor As AcadAcCmColor = lineActive.TrueColor
                    Dim layer As String = lineActive.Layer
                    Dim LineTypeN As String = lineActive.Linetype
                    Dim Linetypescale As Double = lineActive.LinetypeScale
                    Dim lineWeight As ACAD_LWEIGHT = lineActive.Lineweight
                    Dim LineThickness As Double = lineActive.Thickness
                    pointStart = CType(lineActive.StartPoint, Double())
                    pointEnd = CType(lineActive.EndPoint, Double())
                    ' Properties and points are copied first, since the line is gone after Delete.
                    lineActive.Delete()
                    Dim nLine As AcadLine = acadApp.ActiveDocument.ModelSpace.AddLine(pointEnd, pointStart)
                    nLine.TrueColor = LineColor
                    nLine.Layer = layer
                    nLine.Linetype = LineTypeN
                    nLine.LinetypeScale = Linetypescale
                    nLine.Lineweight = lineWeight
                    nLine.Thickness = LineThickness
                    nLine.Update()
                End If
            Next
        End Sub

        ''' <summary>
        ''' Inserts the image at InsertionPoint, with klimaka as the scale factor and rotation in
        ''' radians, and then refreshes the view.
        ''' </summary>
        Public Sub AddRaster(ByVal ImagePath As String, ByVal InsertionPoint() As Double, ByVal klimaka As Double, ByVal rotation As Double)
            acadApp.ActiveDocument.ModelSpace.AddRaster(ImagePath, InsertionPoint, klimaka, rotation)
            myCadUpdate()
        End Sub
        Public Sub Prompt(ByVal myPrompt As String)
            acadApp.ActiveDocument.Utility.Prompt(myPrompt)
            Me.myCadUpdate()
        End Sub


        Public Function myCadPath() As String
            Return acadApp.ActiveDocument.Path
        End Function

        ''' <summary>
        ''' No error is caught here, so a cancelled input surfaces in the caller.
        ''' </summary>
        Public Function GetReal(ByVal myPromt As String) As Double
            Return (acadApp.ActiveDocument.Utility.GetReal(myPromt))
        End Function

        Public Function GetKeyWord(ByVal myPromt1 As String, ByVal myPromt2 As String) As String
            Try
                ' myPromt1 is the keyword list, and it applies only to the next Get call, so it
                ' must come right before GetKeyword. Any error, including Esc, becomes the string
                ' "Cancel".
                acadApp.ActiveDocument.Utility.InitializeUserInput(0, myPromt1)
                Return acadApp.ActiveDocument.Utility.GetKeyword("\n" & myPromt2)
            Catch ex As Exception
                Return "Cancel"
            End Try
        End Function

        ''' <summary>
        ''' The 0 flag means a space ends the input, so the returned string cannot contain spaces.
        ''' </summary>
        Public Function GetString(ByVal myPromt As String) As String
            Return (acadApp.ActiveDocument.Utility.GetString(0, myPromt))
        End Function

        ''' <summary>
        ''' On success the array holds the picked polyline's flat x,y list and the message is
        ''' "Successful", or "[Πολύγωνο]" for a closed one. A cancelled pick or a non-lightweight polyline gives "Failed" and leaves
        ''' the array untouched.
        ''' </summary>
        Public Sub getCoordinatesFromLwPolyline(ByRef pinakasSyntetagmenon() As Double, ByRef returnedMessage As String, ByVal myPrompt As String)
            Dim entIdd As AcadEntity
            Dim pLine As AcadLWPolyline
            Dim pickedPoint As New Object
            Try
                acadApp.ActiveDocument.Utility.GetEntity(entIdd, pickedPoint, myPrompt)
            Catch ex As Exception
                returnedMessage = "Failed"
                Exit Sub
            End Try
            Thread.Sleep(200)
            ' If the pick succeeded but was some other entity type, the array is left unchanged.
            If Not entIdd.ObjectName = "AcDbPolyline" Then
                returnedMessage = "Failed"
                Exit Sub
            End If
            Thread.Sleep(200)
            pLine = entIdd
            pinakasSyntetagmenon = CType(pLine.Coordinates, Double())
            ' A closed polyline answers with the keyword of the DTM boundary prompt (Form1's Επιλογή Οριογραμμής).
            returnedMessage = If(pLine.Closed, "[Πολύγωνο]", "Successful")
        End Sub

        ''' <summary>
        ''' Returns the chosen lines as text, one "x1 y1 z1 x2 y2 z2" string per line. If the
        ''' selection is empty, the list is empty. At the first object that is not a line, it shows
        ''' a message and returns only the lines gathered before it, ignoring the rest of the
        ''' selection.
        ''' </summary>
        Public Function SelectBreakLinesForDtm()
            Dim myReturn As New List(Of String)
            For Each sel As AcadSelectionSet In acadApp.ActiveDocument.SelectionSets
                If sel.Name = "DTMBREAKLINES" Then
                    acadApp.ActiveDocument.SelectionSets.Item("DTMBREAKLINES").Delete()
                    Exit For
                End If
            Next
            Dim SelectionBl As AutoCAD.AcadSelectionSet
            SelectionBl = acadApp.ActiveDocument.SelectionSets.Add("DTMBREAKLINES")
            Me.Prompt("Select Break Lines")
            SelectionBl.SelectOnScreen()

            If SelectionBl.Count = 0 Then
                SelectionBl.Clear()
                Return myReturn
            End If
            Dim count1 As Integer = SelectionBl.Count - 1
            For count As Integer = 0 To count1
                ' Reads the item at position count by enumerating the selection set.
                If (DirectCast(SelectionBl.Cast(Of Object)().ElementAtOrDefault(count), AutoCAD.AcadEntity).ObjectName.ToString = "AcDbLine") Then
                    Dim blLine As AutoCAD.AcadLine = DirectCast(SelectionBl.Cast(Of Object)().ElementAtOrDefault(count), AutoCAD.AcadLine)
                    Dim startPoint() As Double = CType(blLine.StartPoint(), Double())
                    Dim endPoint() As Double = CType(blLine.EndPoint(), Double())
                    ' A line from (1,2,3) to (4,5,6) gives "1 2 3 4 5 6", with numbers formatted
                    ' in the current culture.
                    Dim linergia As String = startPoint(0) & " " & startPoint(1) & " " & startPoint(2) & " " & endPoint(0) & " " & endPoint(1) & " " & endPoint(2)

                    myReturn.Add(linergia)
                Else
                    lorlefen_message("Δεν έχεται επιλέξει γραμμή!", "")
                    Me.Prompt(" Επέλεξε γραμμές")
                    Me.Prompt("")
                    Me.myCadUpdate()
                    Return myReturn
                End If
            Next
            Return myReturn
        End Function
        ''' <summary>
        ''' Makes the given layer active and then asks for picks again and again. Each picked
        ''' lightweight polyline on layer AbbE26 gets a text of its elevation, rounded to 2 places,
        ''' at the pick point and turned along the segment nearest that point. Picks of other
        ''' objects are skipped without a message. The loop ends when GetEntity throws, for example
        ''' on Esc, and that error is swallowed.
        ''' </summary>
        Public Sub AddElevationStringToContourLine(ByVal LayerNameToAddElevationString As String, ByVal TextHeight As Double)
            Me.LayerActive(LayerNameToAddElevationString)
            Me.Prompt("Select Contour Lines")
            Me.Prompt("")
            Me.myCadUpdate()

            Dim entIdd As AcadEntity
            Dim pickPoint() As Double
            Dim pLine As AcadLWPolyline
            Dim elevation As Double
            Dim coords() As Double
            ' A huge starting distance, so the first segment examined always becomes the nearest
            ' one.
            Dim asfalis As Double = 1.0E+17
            Dim d As Double
            Dim iCount As Integer
            Dim tmp_XI As Double, tmp_YI As Double, tmp_XF As Double, tmp_YF As Double
            Dim FinalAngle As Double
            Try
                For i As Integer = 0 To 100000
                    acadApp.ActiveDocument.Utility.GetEntity(entIdd, pickPoint, "Select ")
                    If (entIdd.Layer = "AbbE26" Or entIdd.Layer = "AbbE26") AndAlso entIdd.ObjectName.ToString = "AcDbPolyline" Then
                        pLine = entIdd

                        elevation = Math.Round(pLine.Elevation, 2)
                        coords = CType(pLine.Coordinates, Double())
                        ' Reset for each pick, so a nearest segment found for an earlier polyline
                        ' cannot carry over.
                        asfalis = 1.0E+17                     '   Closest segment
                        ' iCount indexes each segment's end x. For 3 vertices (UBound 5) it takes
                        ' 2 and 4, giving segments v0-v1 and v1-v2. The closing segment of a
                        ' closed polyline is not checked. On a tie the earlier segment is kept,
                        ' because the test is strict.
                        For iCount = 2 To UBound(coords) Step 2
                            d = Pythagorio(coords(iCount - 2), coords(iCount - 1), coords(iCount), coords(iCount + 1), pickPoint(0), pickPoint(1))
                            If d < asfalis Then
                                asfalis = d
                                tmp_XI = coords(iCount - 2)
                                tmp_YI = coords(iCount - 1)
                                tmp_XF = coords(iCount)
                                tmp_YF = coords(iCount + 1)
                            End If
                        Next iCount

                        ' The angle runs from the segment's start to its end, so the label follows
                        ' the polyline's drawn direction.
                        FinalAngle = GetAngleBetwen2Points(tmp_XI, tmp_YI, tmp_XF, tmp_YF)
                        Me.AddText(CStr(elevation), pickPoint, TextHeight, "AbbE26", FinalAngle, Nothing, 0)

                    End If
                Next
            Catch ex As Exception
            End Try
            ' Clears the command line once the pick loop has ended.
            Me.Prompt("")
            Me.myCadUpdate()
        End Sub
    End Class

End Class
