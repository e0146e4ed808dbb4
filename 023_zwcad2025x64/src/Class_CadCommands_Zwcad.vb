' Drives a running ZWCAD instance through its COM automation interface. connect2Cad attaches to
' the running application and stores it in mycad, which every other method uses, so it must
' succeed before any other call. The other methods act on the active document: they import and
' export DXF, add aligned text, read and set system variables, zoom, purge and gather user picks.
' Picks go through named selection sets that are deleted and re-created on each call, because
' adding a name that already exists fails. Picked break lines and line coordinates go back to
' callers as strings or flat number lists, while the KML selection and a snapshot of the drawing's
' layers stay in fields for later use.
Imports System.IO.Ports
Imports System.Threading

Partial Public Class zwcad2025_x64
    Partial Public Class Class_CadCommands_Zwcad


        ''' <summary>
        ''' Set only by connect2Cad; until then it is Nothing, and the methods that use it throw.
        ''' </summary>
        Private mycad As ZALDELIX.ZcadApplication
        ' The selection the KML export indexes: one set, sset3, whichever piece selects.
        Private Property sset As ZALDELIX.ZcadSelectionSet
            Get
                Return sset3
            End Get
            Set(value As ZALDELIX.ZcadSelectionSet)
                sset3 = value
            End Set
        End Property
        ''' <summary>
        ''' Both start as empty strings held as Object, so they are never Nothing before first use.
        ''' </summary>
        Private pointAttributes As Object = ""
        Private pointXData As Object = ""
        ''' <summary>
        ''' VB names are not case-sensitive, so the local filter arrays in
        ''' changeLorlefenPointsTextHeight2 hide these class-level strings inside that method.
        ''' </summary>
        Dim myfiltertype As String = ""
        Dim myfiltervalue As String = ""
        ''' <summary>
        ''' Each list starts empty, so callers can add to it without a Nothing check;
        ''' selectEntitiesToExportToKml clears mylayerslist and refills it with one entry per
        ''' drawing layer.
        ''' </summary>
        Private mylayerslist As List(Of mylayer) = New List(Of mylayer)
        Private mylayerslist2 As List(Of mylayer) = New List(Of mylayer)
        Private mylineslist As List(Of mylwPoliline) = New List(Of mylwPoliline)
        Private mypointlist As List(Of myPoint) = New List(Of myPoint)
        Private myPolylines3dlist As List(Of my3dPolyline) = New List(Of my3dPolyline)
        Private mylineslist3d As List(Of myLine) = New List(Of myLine)
        Private myTextlist As List(Of myText) = New List(Of myText)
        Private myMTextlist As List(Of myMText) = New List(Of myMText)
        Private myCirclelist As List(Of myCircle) = New List(Of myCircle)
        Private my3dFacelist As List(Of my3dFace) = New List(Of my3dFace)
        ''' <summary>
        ''' Backing field for sset. selectEntitiesToExportToKml uses it as its loop variable and
        ''' then stores the new on-screen selection in it, so it holds the last KML selection
        ''' between calls.
        ''' </summary>
        Private sset3 As ZALDELIX.ZcadSelectionSet
        Public Function connect2Cad() As Boolean
            Try
                ' GetObject with no path attaches to an instance that is already running rather
                ' than starting one; if none runs, the exception returns False and mycad keeps its
                ' earlier value.
                mycad = GetObject(, "ZWCAD.Application")    'conect with running cad

                mycad.Visible = True
            Catch ex As Exception
                Return False
            End Try

            Try
                ' Bringing the window forward is best effort. A failure here is swallowed and the
                ' method still returns True, since the COM link is already made; the half-second
                ' sleep gives the window time to come up.
                AppActivate("ZWCAD.exe")    'set cad window as first plane winodw
                Thread.Sleep(500)
            Catch ex As Exception

            End Try

            Return True
        End Function
        Public Sub LoadDxfTodWG_File(ByVal Docfilepath As String)
            Dim insertionPoint As Double() = New Double(2) {0, 0, 0}
            Dim scaleFactor As Double = 1.0
            ' Imports at the origin with scale 1, so the imported entities keep their own
            ' coordinates.
            mycad.ActiveDocument.Import(Docfilepath, insertionPoint, scaleFactor)

        End Sub
        Public Sub exportDwgToDxf(ByVal filepath As String)
            If eWVHxdvdya(4) Then
                Dim drawing As String = mycad.ActiveDocument.Name
                Dim myfileName As String
                Dim SelectionSets As ZALDELIX.ZcadSelectionSet

                Try
                    ' Adding a set whose name already exists throws, so the catch deletes the old
                    ' "myset" and adds it again; the sleeps give the CAD time between the calls.
                    SelectionSets = mycad.ActiveDocument.SelectionSets.Add("myset")
                Catch ex As Exception
                    Thread.Sleep(500)
                    mycad.ActiveDocument.SelectionSets.Item("myset").Delete()
                    Thread.Sleep(500)
                    SelectionSets = mycad.ActiveDocument.SelectionSets.Add("myset")
                End Try

                ' Selects every entity, so the whole drawing is exported.
                SelectionSets.Select(ZALDELIX.ZcSelect.zcSelectionSetAll)
                ' The last four characters, the dot and extension, are cut because Export takes
                ' the extension as a separate argument: "C:\plans\site.dwg" becomes
                ' "C:\plans\site". A path shorter than four characters makes Substring throw.
                Dim Lengthfile As Integer = filepath.Length
                Lengthfile = Lengthfile - 4
                myfileName = filepath.Substring(0, Lengthfile)
                mycad.ActiveDocument.[Export](myfileName, "DXF", SelectionSets)
            End If

        End Sub

        ''' <summary>Exports to DXF only what the user picks on screen (the path's four-character extension cut, as in exportDwgToDxf).</summary>
        Public Sub exportSelectionDwgToDxf(ByVal filePath As String, ByVal timeToWaitCad As Integer)
            Dim selection As ZALDELIX.ZcadSelectionSet
            Try
                selection = mycad.ActiveDocument.SelectionSets.Add("myselection")
            Catch ex As Exception
                mycad.ActiveDocument.SelectionSets.Item("myselection").Delete()
                selection = mycad.ActiveDocument.SelectionSets.Add("myselection")
            End Try
            ' The wait lets the CAD window come forward before the user picks.
            System.Threading.Thread.Sleep(timeToWaitCad)
            selection.SelectOnScreen()
            mycad.ActiveDocument.Export(filePath.Substring(0, filePath.Length - 4), "DXF", selection)
        End Sub
        ''' <summary>
        ''' If the document name can't be read, for example before connect2Cad, the caller's string
        ''' is left as it was.
        ''' </summary>
        Public Sub GetActiveDrawingName(ByRef ActiveDrawingName As String)
            Try
                ActiveDrawingName = mycad.ActiveDocument.Name
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Adds single-line text to model space at inpoint. Each alignment name picks a horizontal
        ''' and vertical justification, and for every case but "default" the alignment point is set
        ''' back to inpoint, because a justified text is placed by that point. An unknown name
        ''' matches no case and keeps the default. rotation sets the text's own angle, while
        ''' RotateAngle then turns the entity about RotateBasePoint; both angles are in radians.
        ''' </summary>
        Public Sub AddText2(ByVal TextString As String, ByVal inpoint As Double(), ByVal textHeight As Double, Optional ByVal alignment As String = "default", Optional ByVal rotation As Double = 0, Optional ByVal RotateBasePoint As Double() = Nothing, Optional ByVal RotateAngle As Double = 0)
            If eWVHxdvdya(8) Then

                Dim myText As ZALDELIX.ZcadText = mycad.ActiveDocument.ModelSpace.AddText(TextString, inpoint, textHeight)
                Select Case alignment
                    Case "default"
                    Case "center"
                        myText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentCenter
                        myText.TextAlignmentPoint = inpoint
                    Case "middle"
                        myText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentMiddle
                        myText.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentMiddle
                        myText.TextAlignmentPoint = inpoint
                    Case "right"
                        myText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentRight
                        myText.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentMiddle
                        myText.TextAlignmentPoint = inpoint
                    Case "aligned"
                        myText.Alignment = ZALDELIX.ZcAlignment.zcAlignmentLeft
                        myText.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentMiddle
                        myText.TextAlignmentPoint = inpoint
                    Case "alignRight"
                        myText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentRight
                        myText.TextAlignmentPoint = inpoint

                    Case "fit"
                        myText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentCenter
                        myText.TextAlignmentPoint = inpoint

                    Case "left"
                        myText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentLeft
                        myText.TextAlignmentPoint = inpoint
                    Case "topRight"
                        myText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentRight
                        myText.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentTop
                        myText.TextAlignmentPoint = inpoint
                    Case "Top"
                        myText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentCenter
                        myText.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentTop
                        myText.TextAlignmentPoint = inpoint
                    Case "MiddleCenter"
                        myText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentCenter
                        myText.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentMiddle
                        myText.TextAlignmentPoint = inpoint
                End Select
                ' A new text already has rotation zero, so only a non-zero value needs setting.
                If rotation <> 0 Then
                    myText.Rotation = rotation
                End If
                ' The turn is about RotateBasePoint, so a caller passing a non-zero RotateAngle
                ' must also pass that point.
                If RotateAngle <> 0 Then
                    myText.Rotate(RotateBasePoint, RotateAngle)
                End If


                ' Update makes the changed alignment and rotation show in the drawing.
                myText.Update()
            End If
        End Sub
        ''' <summary>
        ''' Asks the user to pick 3D polylines and returns an ArrayList of two items: a status
        ''' string, then a List(Of String) with one start-and-end coordinate entry per polyline. The
        ''' status is "NoEntities" for an empty pick and "selectEntitiesOtherThan 3dPolylines" when
        ''' a pick is of another kind. When every pick is a 3D polyline, the status is the third
        ''' string at the end.
        ''' </summary>
        Public Function SelectBreakLinesForDtm2() As System.Collections.ArrayList
            Dim myLinesList As New List(Of String)
            Dim mylinestrings As String
            Dim x As New ArrayList()
            Dim sset2 As ZALDELIX.ZcadSelectionSet
            ' Deletes a leftover "ObjInput" set, because Add below throws if the name still
            ' exists; the loop ends at once since the collection has just changed.
            For Each sset2 In mycad.ActiveDocument.SelectionSets
                If sset2.Name = "ObjInput" Then
                    mycad.ActiveDocument.SelectionSets.Item("ObjInput").Delete()
                    Exit For
                End If
            Next


            sset2 = mycad.ActiveDocument.SelectionSets.Add("ObjInput")

            Prompt("select the 3d BreakLines for this")

            sset2.SelectOnScreen()


            Thread.Sleep(200)
            If sset2.Count = 0 Then
                sset2.Clear()
                mylinestrings = "NoEntities"
                x.Add(mylinestrings)
                x.Add(myLinesList)

                Return x

            Else

                ' The first entity of another kind ends the loop, so the list returned then holds
                ' only the polylines that came before it.
                For i = 0 To (sset2.Count - 1)
                    If sset2(i).EntityName = "AcDb3dPolyline" Then
                        ' The first and last vertices of the 3D polyline give the start and end points.
                        Dim PL As Double() = CType(sset2(i).Coordinates, Double())
                        ' Coordinates is flat, three numbers per vertex. For {0,0,1, 5,0,2,
                        ' 10,0,3} the start is (0,0,1) and the end is (10,0,3), giving
                        ' "0,0,1,10,0,3"; the middle vertices are dropped.
                        Dim StartP As Double() = {PL(0), PL(1), PL(2)}
                        Dim EndP As Double() = {PL(PL.Length - 3), PL(PL.Length - 2), PL(PL.Length - 1)}
                        ' The & operator turns each Double into text using the thread's current
                        ' culture.
                        Dim lineCoordString As String = StartP(0) & "," & StartP(1) & "," & StartP(2) & "," & EndP(0) & "," & EndP(1) & "," & EndP(2)
                        myLinesList.Add(lineCoordString)

                    Else


                        Prompt("Do  not selected entities different from 3dPolyline")
                        myCadUpdate()
                        mylinestrings = "selectEntitiesOtherThan 3dPolylines"
                        x.Add(mylinestrings)
                        x.Add(myLinesList)
                        Return x
                    End If
                Next
                mylinestrings = "selected淚odeOk"
                x.Add(mylinestrings)
                x.Add(myLinesList)
                Return x
            End If

        End Function

        Public Sub PurgeDrawing()
            ' PurgeAll removes named objects that nothing in the active document references, such
            ' as unused layers, blocks and styles.
            mycad.ActiveDocument.PurgeAll()
        End Sub

        ''' <summary>A system variable of the drawing, as the CAD holds it.</summary>
        Public Function _GetSystemVariable(name As String) As Object
            Return mycad.ActiveDocument.GetVariable(name)
        End Function

        ''' <summary>
        ''' Counterpart of _GetSystemVariable; the value must be of the type that variable takes.
        ''' </summary>
        Public Sub _SetSystemVariable(name As String, value As Object)
            mycad.ActiveDocument.SetVariable(name, value)
        End Sub

        Public Sub ZoomExtents()
            mycad.ZoomExtents()
        End Sub

        ''' <summary>Centres the view on what the drawing holds (the CAD's zoom to the drawing's extents).</summary>
        Public Sub command_zoom_center()
            mycad.ZoomExtents()
        End Sub

        ''' <summary>LoadDxfTodWG_File imports through the CAD and writes no LISP file, so there is none to delete.</summary>
        Public Sub DeleteLorlefenLispFile5()
        End Sub


        ''' <summary>
        ''' Rescales every insert of the block named POINT so that its first attribute reaches the
        ''' height the user types. Returns "pointsNooK" when there is no such insert,
        ''' "noHeightAdded" when the height is zero or the input fails, and "OneForEachPoint" after
        ''' scaling. The wait inside the loop is taken only when changePointsTextHeightWait is True.
        ''' </summary>
        Public Function changeLorlefenPointsTextHeight2(changePointsTextHeightWait As Boolean, timeWaitOrderExecute As Integer) As String
            Dim numbersstring As String

            ' This local hides the sset3 field, so the KML selection kept there is not touched.
            Dim sset3 As ZALDELIX.ZcadSelectionSet
            For Each sset3 In mycad.ActiveDocument.SelectionSets
                If sset3.Name = "myPointsSelected" Then
                    mycad.ActiveDocument.SelectionSets.Item("myPointsSelected").Delete()
                    Exit For
                End If
            Next

            sset3 = mycad.ActiveDocument.SelectionSets.Add("myPointsSelected")
            ' DXF group code 2 with "POINT" keeps only block references whose block name is POINT,
            ' searched across the whole drawing.
            Dim myFiltertype As Short() = {2}
            Dim myFiltervalue As Object() = {"POINT"}
            sset3.Select(ZALDELIX.ZcSelect.zcSelectionSetAll, , , myFiltertype, myFiltervalue)

            Thread.Sleep(timeWaitOrderExecute)
            If sset3.Count = 0 Then
                numbersstring = "pointsNooK"
                Return numbersstring

            Else

                Dim newHeight As Double

                If sset3.Count > 0 Then
                    Try
                        ' An exception from the prompt, such as the user cancelling, ends the
                        ' method the same way a zero height does.
                        newHeight = GetReal("Give the new height for numbers:")

                        If newHeight = 0 Then
                            numbersstring = "noHeightAdded"
                            Return numbersstring
                        End If

                    Catch ex As Exception
                        numbersstring = "noHeightAdded"
                        Return numbersstring
                    End Try

                    For i = 0 To (sset3.Count - 1)
                        Dim myPoint As ZALDELIX.ZcadBlockReference = sset3(i)


                        ' Each selected insert must carry at least one attribute; the height of
                        ' the first one is the reference for the scale.
                        Dim myheight As Double = CType(myPoint.GetAttributes(0), ZALDELIX.ZcadAttributeReference).Height

                        If changePointsTextHeightWait = True Then
                            Thread.Sleep(timeWaitOrderExecute)
                        End If
                        ' Scales the whole block about its insertion point by newHeight /
                        ' myheight, so the attribute reaches the new height. A current height of
                        ' 0.5 and a new height of 1.5 give a factor of 3, and the block's geometry
                        ' grows by the same factor.
                        myPoint.ScaleEntity(myPoint.InsertionPoint, newHeight / myheight)

                    Next
                End If
                myCadUpdate()
                numbersstring = "OneForEachPoint"
                Return numbersstring
            End If

        End Function
        ''' <summary>
        ''' Lets the user pick one entity and appends its x,y coordinates to LineCoords, which is
        ''' not cleared first. Returns 1 on success and 2 when the pick is neither a lightweight
        ''' polyline nor a line. Returns 3 when the pick or a cast fails, for example when the user
        ''' picks nothing.
        ''' </summary>
        Public Function GetLineCoordinates3(ByRef LineCoords As List(Of Double)) As Integer
            Try
                Dim pick As Object = New Object()
                Dim result As Object
                mycad.ActiveDocument.Utility.GetEntity(result, pick, "Select a line or a plinie to snap: ")
                Dim entity As ZALDELIX.ZcadEntity
                entity = result

                If entity.EntityName = "AcDbPolyline" Then
                    Dim myline As ZALDELIX.ZcadLWPolyline = entity
                    ' A lightweight polyline's Coordinates are flat x,y pairs, one pair per
                    ' vertex, copied in order.
                    Dim coordinates As Double() = myline.Coordinates
                    For x = 0 To UBound(coordinates)
                        LineCoords.Add(coordinates(x))
                    Next

                    Return 1
                ElseIf entity.EntityName = "AcDbLine" Then
                    Dim myline As ZALDELIX.ZcadLine = entity
                    Dim StartPoint As Double() = myline.StartPoint
                    Dim EndPoint As Double() = myline.EndPoint
                    ' Only x and y of each end are taken and z is dropped, so both branches give
                    ' the same pair layout: a line from (1,2,5) to (4,6,5) adds 1,2,4,6.
                    LineCoords.Add(StartPoint(0))
                    LineCoords.Add(StartPoint(1))
                    LineCoords.Add(EndPoint(0))
                    LineCoords.Add(EndPoint(1))
                    Return 1
                Else
                    Return 2
                End If
            Catch ex As Exception
                Return 3
            End Try


        End Function
        ''' <summary>
        ''' Records every layer of the drawing in mylayerslist, then lets the user pick the entities
        ''' for KML export and leaves that selection in sset3, which sset reads.
        ''' </summary>
        Public Sub selectEntitiesToExportToKml()
            If eWVHxdvdya(12) = False Then Exit Sub

            Prompt("select the entities to convert to KMl")

            Prompt("If you do want to select some entites close the cad and open it again")
            ' Cleared first, so repeated calls hold one entry per layer instead of duplicates.
            mylayerslist.Clear()
            Dim cadLayer As ZALDELIX.ZcadLayer
            For Each cadLayer In mycad.ActiveDocument.Layers
                Dim layer As New mylayer
                layer.LayerName = cadLayer.Name
                ' Colour index and lineweight are both stored as text.
                layer.LayerColor = cadLayer.TrueColor.ColorIndex.ToString
                layer.LayerOn = cadLayer.LayerOn
                layer.layerFreeze = cadLayer.Freeze
                layer.Layerlineweight = CStr(cadLayer.Lineweight)
                mylayerslist.Add(layer)
            Next

            ' The field sset3 is the loop variable, so it is overwritten before the new set is
            ' added; the loop stops at the first match because deleting changes the collection.
            For Each sset3 In mycad.ActiveDocument.SelectionSets
                If sset3.Name = "ObjInput2" Then
                    mycad.ActiveDocument.SelectionSets.Item("ObjInput2").Delete()
                    Exit For
                End If
            Next

            sset3 = mycad.ActiveDocument.SelectionSets.Add("ObjInput2")

            ' The picked entities stay in sset3 after the method returns, for the KML export to
            ' index.
            sset3.SelectOnScreen()
        End Sub

    End Class
End Class
