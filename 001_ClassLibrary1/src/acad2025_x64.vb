' Drives a running AutoCAD instance through its COM automation interface: it attaches to the
' application, imports and exports drawings as DXF, places text, reads picked lines and polylines
' as coordinates, rescales block references, and collects layer data along with an on-screen
' selection. Class_CadCommands keeps the application handle in myAcadApp, which connect2Cad sets,
' so connect2Cad must succeed before any other member is called. Selection sets are named objects
' inside the document. Each method that creates one therefore either deletes a leftover set of the
' same name or builds a unique name. Several entry points return at once when isp is True.
Imports AutoCAD

Partial Public Class acad2025_x64

    ''' <summary>
    ''' Empty, because all CAD state lives in instances of the nested Class_CadCommands.
    ''' </summary>
    Public Sub New()
    End Sub

    Partial Public Class Class_CadCommands

        'instantiate CAD
        Dim myAcadApp As AcadApplication

        Dim myXYZ As Object
        Dim myPointValue As Object
        Dim myPostfix As String
        Dim myPrefix As String

        ''' <summary>
        ''' Rebuilt from the document's layer table on each call of selectEntitiesToExportToKml.
        ''' </summary>
        Dim layers As List(Of mylayer)
        Dim Blayers As List(Of mylayer)
        Dim PolyLwLines As List(Of mylwPoliline)
        Dim Points As List(Of myPoint)
        Dim Polylines3d As List(Of my3dPolyline)
        Dim Lines As List(Of myLine)
        Dim Texts As List(Of myText)
        Dim MTexts As List(Of myMText)
        Dim Circles As List(Of myCircle)
        Dim Faces3D As List(Of my3dFace)
        ''' <summary>
        ''' Shared by exportDwgToDxf, SelectBreakLinesForDtm2 and selectEntitiesToExportToKml, each
        ''' under its own set name, so it holds whichever set was created last;
        ''' exportSelectionDwgToDxf uses a local set instead.
        ''' </summary>
        Dim myselection As AcadSelectionSet

        Sub New()
            myXYZ = ""
            myPointValue = ""
            myPostfix = ""
            myPrefix = ""
            layers = New List(Of mylayer)
            Blayers = New List(Of mylayer)
            PolyLwLines = New List(Of mylwPoliline)
            Points = New List(Of myPoint)
            Polylines3d = New List(Of my3dPolyline)
            Lines = New List(Of myLine)
            Texts = New List(Of myText)
            MTexts = New List(Of myMText)
            Circles = New List(Of myCircle)
            Faces3D = New List(Of my3dFace)
            ' One set of lists for the whole KML pipeline: the layers the selections read and the entities
            ' IndexAllEntities collects are what ListOfSelected*, XTempListOfLayers and checkEgsa give back.
            _xtempListOfLayers = layers : m_layvisibility = layers : m_layinvisible = Blayers : _listOfSelectedLayers = Blayers
            m_list_lw_polyline = PolyLwLines : _listOfSelectedLwPolylines = PolyLwLines : selectedLwPolylines = PolyLwLines
            m_list_points = Points : _listOfSelectedPoints = Points : selectedPoints = Points
            m_list_3dpolyline = Polylines3d : _listOfSelected3dPolylines = Polylines3d : selected3dPolylines = Polylines3d
            m_list_lines = Lines : _listOfSelectedLines = Lines : selectedLines = Lines
            m_list_text = Texts : _listOfSelectedTexts = Texts : selectedTexts = Texts
            m_list_mtext = MTexts : _listOfSelectedMTexts = MTexts : selectedMTexts = MTexts
            m_list_circles = Circles : _listOfSelectedCircles = Circles : selectedCircles = Circles
            m_list_3dfaces = Faces3D : _listOfSelected3dFaces = Faces3D : selected3dFaces = Faces3D
        End Sub

        Function connect2Cad() As Boolean

            Try
                ' GetObject with an empty path and a ProgID only attaches to an instance that is
                ' already running; if there is none it throws, the function returns False and
                ' myAcadApp stays Nothing.
                myAcadApp = GetObject(, "AutoCAD.Application")
                myAcadApp.Visible = True
                myAcadApp.Application.Visible = True
            Catch ex As Exception
                Return False
            End Try

            ' A failed activation is ignored, so True means "attached", not necessarily "brought
            ' to the front".
            Try
                myAppActivate()
            Catch ex As Exception
            End Try
            Return True
        End Function

        'impot dwg file to dtm model space
        Public Sub LoadDxfTodWG_File(Docfilepath As String)
            ' Upper bound 3 - 1 gives three elements, indices 0 to 2, for X, Y and Z.
            Dim insertionPt(3 - 1) As Double
            insertionPt(0) = 0.0 : insertionPt(1) = 0.0 : insertionPt(2) = 0.0

            ' Merges the file into the active document at the origin with scale 1.0; nothing is
            ' caught, so a bad path or a missing connection throws to the caller.
            myAcadApp.ActiveDocument.Import(Docfilepath, insertionPt, 1.0)
        End Sub

        'exporting dxf file to files
        Public Sub exportDwgToDxf(ByVal filepath As String)

            ' This export runs only when isp is False: the product licensed or inside its trial.
            If isp = True Then
                Exit Sub
            End If

            Dim cadFileName As String = myAcadApp.ActiveDocument.Name

            'add a new selection set
            Try
                ' "SS2" is never deleted after export, so a second call finds it still in the
                ' document; Add then throws, and the catch deletes the old set and adds it again
                ' after short pauses.
                myselection = myAcadApp.ActiveDocument.SelectionSets.Add("SS2")
            Catch ex As Exception
                Threading.Thread.Sleep(500)
                'remove selectionset item
                myAcadApp.ActiveDocument.SelectionSets.Item("SS2").Delete()
                Threading.Thread.Sleep(500)
                'add a new selection set
                myselection = myAcadApp.ActiveDocument.SelectionSets.Add("SS2")

            End Try

            ' Add the item to the selectionSet
            myselection.Select(AcSelect.acSelectionSetAll)

            'dxf (dxf options)
            Dim extension As Integer = filepath.Length
            ' Drops the last four characters, the extension with its dot: "out\site.dxf" has
            ' length 12, giving 8 and "out\site". A path shorter than four characters makes
            ' Substring throw.
            extension = extension - 4

            Dim myPathFileName As String = filepath.Substring(0, extension)

            ' Only the entities in the selection set are written, and here that set holds
            ' everything selected by acSelectionSetAll.
            myAcadApp.ActiveDocument.Export(myPathFileName, "DXF 2004 ASCII", myselection)

        End Sub

        ''' <summary>
        ''' Lets the user pick entities on screen and exports just those, using a fresh uniquely
        ''' named selection set that is deleted afterwards.
        ''' </summary>
        Public Sub exportSelectionDwgToDxf(filePath As String, timeToWaitCad As Integer)


            If isp = True Then
                Exit Sub
            End If


            'add a new selection set

            Dim Chars As String = "123456789abcdefghijklmnopqrstuvwxyzJISEI"

            ' 14 timestamp digits; two calls within the same second differ only by the random
            ' suffix added below.
            Dim setName As String = Date.Now.ToString("yyyyMMddHHmmss")

            Dim rand As New Random()

            'First Char
            Dim randomChar As Integer = rand.Next(0, 35)
            ' rand.Next(0, 35) returns 0 to 34, so the character comes from indexes 0 to 34 of
            ' Chars: '1' to '9' at 0 to 8, then 'a' to 'z' at 9 to 34.
            Dim rchar0 As String = Chars.Substring(randomChar, 1)
            ' Randomize seeds the VB Rnd generator, not the System.Random instance, so rand's
            ' sequence is not affected.
            Randomize()

            'Second Char
            randomChar = rand.Next(0, 35)
            Dim rchar1 As String = Chars.Substring(randomChar, 1)
            Randomize()

            'third Char
            randomChar = rand.Next(0, 35)
            Dim rchar2 As String = Chars.Substring(randomChar, 1)
            Randomize()

            'fourth Char
            randomChar = rand.Next(0, 35)
            Dim rchar3 As String = Chars.Substring(randomChar, 1)
            Randomize()

            'fifth Char
            randomChar = rand.Next(0, 35)
            Dim rchar4 As String = Chars.Substring(randomChar, 1)

            Dim name As Integer = rand.Next(0, 35)
            Dim rchar5 As String = Chars.Substring(name, 1)

            ' Gives a 20-character name, the 14 timestamp digits followed by six random
            ' characters, so Add below rarely meets an existing name.
            Dim setName1 As String = setName & rchar0 & rchar1 & rchar2 & rchar3 & rchar4 & rchar5

            ' No catch here, so a name clash throws before anything is selected.
            Dim selectiona As AcadSelectionSet = myAcadApp.ActiveDocument.SelectionSets.Add(setName1)
            ' Add the item to the selectionSet, only selection made by user on screen

            Threading.Thread.Sleep(timeToWaitCad)

            ' Blocks until the user finishes selecting in the CAD window; the timeToWaitCad pause
            ' before it gives the CAD time to be ready.
            selectiona.SelectOnScreen()
            Dim extension As Integer = filePath.Length
            extension = extension - 4

            Dim myPathFileName As String = filePath.Substring(0, extension)

            ' A modal box showing the number picked; the export waits until the user dismisses it.
            MsgBox(selectiona.Count)

            myAcadApp.ActiveDocument.Export(myPathFileName, "DXF 2004 ASCII", selectiona)
            ' Deleting the set keeps named sets from piling up in the document; if Export throws,
            ' this line is skipped and the set remains.
            selectiona.Delete()

        End Sub

        ''' <summary>
        ''' Returns through the ByRef argument; on any failure, such as no connection or no open
        ''' document, the caller's value is left unchanged.
        ''' </summary>
        Public Sub GetActiveDrawingName(ByRef ActiveDrawingName As String)


            Try
                ActiveDrawingName = myAcadApp.ActiveDocument.Name
            Catch ex As Exception

            End Try

        End Sub


        Public Sub AddText2(ByVal TextString As String, inpoint() As Double, ByVal textHeight As Double, Optional ByVal alignment As String = "default", Optional ByVal rotation As Double = 0, Optional ByVal RotateBasePoint() As Double = Nothing, Optional ByVal RotateAngle As Double = 0)

            If isp = True Then
                Exit Sub
            End If

            Dim myText As AcadText
            ' AddText places the text left-aligned on its baseline at inpoint; "default" or any
            ' unlisted code keeps that alignment.
            myText = myAcadApp.ActiveDocument.ModelSpace.AddText(TextString, inpoint, textHeight)


            Select Case alignment
                Case "Center"
                    myText.Alignment = AutoCAD.AcAlignment.acAlignmentCenter
                    ' After the justification changes, the text is positioned by
                    ' TextAlignmentPoint, so setting it to inpoint keeps the text anchored at the
                    ' point the caller gave.
                    myText.TextAlignmentPoint = inpoint
                    GoTo nextAlignment
                Case "Obj"
                    myText.Alignment = AutoCAD.AcAlignment.acAlignmentMiddleCenter
                    myText.TextAlignmentPoint = inpoint
                    GoTo nextAlignment
                Case "Right"
                    myText.Alignment = AutoCAD.AcAlignment.acAlignmentMiddleRight
                    myText.TextAlignmentPoint = inpoint
                    GoTo nextAlignment
                Case "Left"
                    myText.Alignment = AutoCAD.AcAlignment.acAlignmentMiddleLeft
                    myText.TextAlignmentPoint = inpoint
                    GoTo nextAlignment
                Case "TR"
                    ' TR, TC and TL change only the horizontal alignment, and the vertical
                    ' alignment stays on the baseline.
                    myText.HorizontalAlignment = AutoCAD.AcHorizontalAlignment.acHorizontalAlignmentRight
                    myText.TextAlignmentPoint = inpoint
                    GoTo nextAlignment
                Case "TC"
                    myText.HorizontalAlignment = AutoCAD.AcHorizontalAlignment.acHorizontalAlignmentCenter
                    myText.TextAlignmentPoint = inpoint
                    GoTo nextAlignment
                Case "TL"
                    myText.HorizontalAlignment = AutoCAD.AcHorizontalAlignment.acHorizontalAlignmentLeft
                    myText.TextAlignmentPoint = inpoint
                    GoTo nextAlignment
                Case "MR"
                    myText.HorizontalAlignment = AutoCAD.AcHorizontalAlignment.acHorizontalAlignmentRight
                    myText.VerticalAlignment = AutoCAD.AcVerticalAlignment.acVerticalAlignmentMiddle
                    myText.TextAlignmentPoint = inpoint
                    GoTo nextAlignment
                Case "MT"
                    myText.HorizontalAlignment = AutoCAD.AcHorizontalAlignment.acHorizontalAlignmentCenter
                    myText.VerticalAlignment = AutoCAD.AcVerticalAlignment.acVerticalAlignmentTop
                    myText.TextAlignmentPoint = inpoint
                    GoTo nextAlignment
                Case "MM"
                    myText.HorizontalAlignment = AutoCAD.AcHorizontalAlignment.acHorizontalAlignmentCenter
                    myText.VerticalAlignment = AutoCAD.AcVerticalAlignment.acVerticalAlignmentMiddle
                    myText.TextAlignmentPoint = inpoint
                    GoTo nextAlignment
                Case Else
            End Select
nextAlignment:
            ' Sets the text's own rotation angle, in radians as the COM interface uses, about its
            ' insertion point.
            If rotation <> 0 Then
                myText.Rotation = rotation
            End If


            ' An extra rotation about RotateBasePoint, applied after the one above;
            ' RotateBasePoint must be supplied whenever RotateAngle is not zero.
            If RotateAngle <> 0 Then
                myText.Rotate(RotateBasePoint, RotateAngle)
            End If
            myCadUpdate()
        End Sub

        ''' <summary>
        ''' Returns a two-item ArrayList: a status string ("Selection set Empty", "Process aborted"
        ''' or "Sucess") and a List(Of String) with one coordinate string per line picked.
        ''' </summary>
        Public Function SelectBreakLinesForDtm2() As ArrayList

            Dim strList As New List(Of String)
            Dim results As New ArrayList
            Dim mySelection As AcadSelectionSet


            ' Deletes any "SSetA" left by an earlier call so that Add below does not throw; Exit
            ' For stops the loop right after the collection has been changed.
            For Each mySelection In myAcadApp.ActiveDocument.SelectionSets
                If mySelection.Name = "SSetA" Then
                    myAcadApp.ActiveDocument.SelectionSets.Item("SSetA").Delete()
                    Exit For
                End If
            Next

            myselection = myAcadApp.ActiveDocument.SelectionSets.Add("SSetA")


            Prompt("Prepare to select objects forming BREAK_LINES polyline!")

            myselection.SelectOnScreen()
            Threading.Thread.Sleep(200)

            ' An empty pick returns the status together with an empty list.
            If myselection.Count = 0 Then
                myselection.Clear()

                Dim msg As String = "Selection set Empty"
                results.Add(msg)
                results.Add(strList)
                Return results

            Else


                Dim i As Integer
                For i = 0 To myselection.Count - 1
                    ' ElementAtOrDefault over Cast walks the set from its start for each index, so
                    ' the i-th lookup passes i items.
                    If DirectCast(Linq.Enumerable.ElementAtOrDefault(Of Object)(myselection.Cast(Of Object)(), i), AcadEntity).EntityName = "AcDbLine" Then
                        Dim myEntity As AcadLine
                        myEntity = DirectCast(Linq.Enumerable.ElementAtOrDefault(Of Object)(myselection.Cast(Of Object)(), i), AcadLine)
                        Dim pontoInicial As Double() = myEntity.StartPoint
                        Dim pontoFinal As Double() = myEntity.EndPoint

                        ' Invariant culture keeps '.' as the decimal mark whatever the locale: a
                        ' line from (1.5, 2, 0) to (3, 4.25, 0) becomes "1.5,2,0,3,4.25,0".
                        Dim NyEntity As String = pontoInicial(0).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & pontoInicial(1).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & pontoInicial(2).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & pontoFinal(0).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & pontoFinal(1).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & pontoFinal(2).ToString(System.Globalization.CultureInfo.InvariantCulture)
                        strList.Add(NyEntity)
                    Else
                        ' The first entity that is not a line stops the loop; the lines converted
                        ' before it are still returned, with "Process aborted".
                        Prompt("Must select only Lines !")
                        myCadUpdate()
                        Dim msg As String = "Process aborted"
                        results.Add(msg)
                        results.Add(strList)

                        Return results


                    End If

                Next

                Dim msg3 As String = "Sucess"
                results.Add(msg3)
                results.Add(strList)

                Return results
            End If

        End Function

        Public Sub PurgeDrawing()
            ' PurgeAll removes the unused named objects (layers, blocks, styles and so on) from
            ' the active document.
            myAcadApp.ActiveDocument.PurgeAll()

        End Sub

        ''' <summary>A system variable of the drawing, as the CAD holds it.</summary>
        Public Function _GetSystemVariable(name As String) As Object
            ' The value comes back as Object, and its real type depends on the variable asked for.
            Return myAcadApp.ActiveDocument.GetVariable(name)
        End Function

        Public Sub _SetSystemVariable(name As String, value As Object)
            myAcadApp.ActiveDocument.SetVariable(name, value)
        End Sub

        Public Sub ZoomExtents()
            myAcadApp.ZoomExtents()
        End Sub

        ''' <summary>Centres the view on what the drawing holds (the CAD's zoom to the drawing's extents).</summary>
        Public Sub command_zoom_center()
            myAcadApp.ZoomExtents()
        End Sub

        ''' <summary>LoadDxfTodWG_File imports through the CAD and writes no LISP file, so there is none to delete.</summary>
        Public Sub DeleteLorlefenLispFile5()
        End Sub


        ''' <summary>
        ''' Scales every block reference in the drawing about its insertion point so that its first
        ''' attribute reaches the height the user enters; it returns a status message.
        ''' </summary>
        Public Function changeLorlefenPointsTextHeight2(ByVal changePointsTextHeightWait As Boolean, ByVal timeWaitOrderExecute As Integer) As String

            Dim mySelection As AcadSelectionSet

            For Each mySelection1 As AcadSelectionSet In myAcadApp.ActiveDocument.SelectionSets
                If mySelection1.Name = "selection" Then
                    myAcadApp.ActiveDocument.SelectionSets.Item("selection").Delete()
                    Exit For
                End If
            Next

            mySelection = myAcadApp.ActiveDocument.SelectionSets.Add("selection")

            Dim FilterType(0 To 0) As Short
            Dim FilterData(0 To 0) As Object
            ' DXF group code 0 filters on entity type, so only INSERT entities (block references)
            ' are selected.
            FilterType(0) = 0 : FilterData(0) = "INSERT"
            mySelection.Select(AcSelect.acSelectionSetAll, , , FilterType, FilterData)

            Threading.Thread.Sleep(timeWaitOrderExecute)

            ' No blocks, a zero height or any exception while asking for the height returns a
            ' message with the drawing unchanged.
            If mySelection.Count = 0 Then
                Return "ChangeDvadPointsTextHeight, there are no LORLEFEN points !"
            Else
                If mySelection.Count > 0 Then
                    Dim setPointsTextHeight As Double
                    Try
                        setPointsTextHeight = GetReal("Height of LORLEFEN Points gross text: Specify text height to which the heights of POINT ENTITIES will be scaled:")
                        If setPointsTextHeight = 0 Then
                            Return "ChangeDvadPointsTextHeight, no Height of LORLEFEN Points gross text defined !"
                        End If
                    Catch ex As Exception
                        Return "ChangeDvadPointsTextHeight, no Height of LORLEFEN Points gross text defined !"

                    End Try


                    Dim i As Integer
                    For i = 0 To mySelection.Count - 1
                        Dim myEntity As AcadBlockReference
                        myEntity = DirectCast(Linq.Enumerable.ElementAtOrDefault(Of Object)(mySelection.Cast(Of Object)(), i), AcadBlockReference)

                        ' The first attribute's height is the reference; a block without
                        ' attributes throws here and ends the method, with the blocks before it
                        ' already scaled.
                        Dim DxfCAdPointAttribute As AcadAttributeReference = myEntity.GetAttributes(0)

                        Dim pointTextHeight As Double = DxfCAdPointAttribute.Height

                        ' An optional pause per block when changePointsTextHeightWait is True.
                        If changePointsTextHeightWait = True Then
                            Threading.Thread.Sleep(timeWaitOrderExecute)
                        End If

                        ' The factor is the target height over the current one: an attribute of
                        ' height 0.5 with 2 requested gives 2 / 0.5 = 4.
                        myEntity.ScaleEntity(myEntity.InsertionPoint, setPointsTextHeight / pointTextHeight)

                    Next

                End If

                myCadUpdate()

                Return "Point entities text sucessflly resized !"

            End If


        End Function


        ''' <summary>
        ''' Appends the X,Y pairs of one picked LWPolyline or line to LineCoords and returns 1 on
        ''' success, 2 for any other entity type and 3 if anything throws, including a LineCoords
        ''' that is Nothing.
        ''' </summary>
        Public Function GetLineCoordinates3(ByRef LineCoords As Generic.List(Of Double)) As Integer

            Try

                Dim PickedPoint As New Object, myentity As AcadEntity
                'retorns polyline handle selected
                myAcadApp.ActiveDocument.Utility.GetEntity(myentity, PickedPoint, "Pick the LWPOLYLINE to add to created ASD_LINE")

                Dim polylineCoord() As Double
                Dim j As Integer
                If myentity.EntityName = "AcDbPolyline" Then
                    ' Coordinates is a flat array of X,Y pairs, so a polyline with three vertices
                    ' adds six values.
                    polylineCoord = CType(myentity, AcadLWPolyline).Coordinates


                    For j = 0 To UBound(polylineCoord, 1) Step 1
                        LineCoords.Add(polylineCoord(j))
                    Next
                    Return 1
                ElseIf myentity.EntityName = "AcDbLine" Then
                    Dim myEntity2 As AcadLine
                    myEntity2 = CType(myentity, AcadLine)
                    Dim pontoInicial As Double() = myEntity2.StartPoint
                    Dim pontoFinal As Double() = myEntity2.EndPoint

                    ' Only X and Y of the two endpoints are kept, so a line adds four values in
                    ' the same pair layout as a polyline.
                    LineCoords.Add(pontoInicial(0))
                    LineCoords.Add(pontoInicial(1))
                    LineCoords.Add(pontoFinal(0))
                    LineCoords.Add(pontoFinal(1))
                    Return 1
                Else
                    Return 2
                End If

            Catch ex As Exception
                Return 3
            End Try

        End Function

        ''' <summary>
        ''' Records every layer's name, colour index, on and freeze state and lineweight into the
        ''' shared layers list, then lets the user pick entities on screen into the set "SS1B".
        ''' </summary>
        Public Sub selectEntitiesToExportToKml()

            If isp = True Then
                Exit Sub
            End If

            Prompt("Prepare to select objects forming BREAK_LINES polyline!")
            Prompt("Prepare to select objects forming BREAK_LINES polyline!")

            Dim layer As AcadLayer

            ' layers is shared with other fields, so clearing it here empties them too before the
            ' layers are re-read.
            layers.Clear()
            'get layer properties
            For Each layer In myAcadApp.ActiveDocument.Layers

                Dim myLayer As New mylayer
                myLayer.LayerName = layer.Name
                ' Stored as the colour index in text form, for example "1".
                myLayer.LayerColor = (layer.TrueColor.ColorIndex.ToString())
                myLayer.LayerOn = layer.LayerOn

                myLayer.layerFreeze = layer.Freeze
                myLayer.Layerlineweight = layer.Lineweight

                layers.Add(myLayer)

            Next

            Try
                myselection = myAcadApp.ActiveDocument.SelectionSets.Add("SS1B")
            Catch
                ' The set "SS1B" is never deleted at the end of this method, so each call after
                ' the first goes through this path.
                myAcadApp.ActiveDocument.SelectionSets.Item("SS1B").Delete()
                myselection = myAcadApp.ActiveDocument.SelectionSets.Add("SS1B")

            End Try


            ' The picked entities stay in myselection, and "SS1B" stays in the document until the
            ' next call replaces it.
            myselection.SelectOnScreen()

        End Sub


    End Class


End Class
