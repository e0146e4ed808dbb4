' Drives a running IntelliCAD instance over COM: it attaches to it, imports a DXF as exploded
' geometry, exports the whole drawing or a picked window to DXF, places aligned and rotated text,
' reads picked lines and polylines as coordinates, labels contour polylines with their elevation
' and rescales point blocks. Nearly every method calls through the my_autocad field, which
' connect2Cad sets, so that call must succeed first. Several methods work on named selection sets
' in the active document, and each one removes an existing set of the same name before or after a
' failed Add. Interactive methods wait on the user's picks and report outcomes through return
' codes, status strings or ByRef arguments.
Partial Public Class norreNor

    Partial Public Class Class_CadCommands_elmeTo
        ''' <summary>
        ''' Set by connect2Cad; the methods below use it without a check, so connect2Cad must have
        ''' returned True before they are called.
        ''' </summary>
        Private my_autocad As IntelliCAD.Application
        Private SelectedCadObjectsForKmlExport As IntelliCAD.SelectionSet
        Private LayerColorSimio As Object
        Private LayerColorArithmisiSimiou As Object
        Private LayerColorIpsometroSimiou As String
        Private LayerColorKodikosSimiou As String
        ''' <summary>
        ''' Rebuilt by selectEntitiesToExportToKml on each call: cleared, then filled with one
        ''' mylayer per layer of the active document.
        ''' </summary>
        Private TempListOfLayers As New List(Of mylayer)
        Private myListOfLayers As New List(Of mylayer)
        Private myListOfLwPolylines As New List(Of mylwPoliline)
        Private myListOfPoints As New List(Of myPoint)
        Private myListOf3dPolylines As New List(Of my3dPolyline)
        Private myListOfLines As New List(Of myLine)
        Private myListOfTexts As New List(Of myText)
        Private myListOfMTexts As New List(Of myMText)
        Private myListOfCircles As New List(Of myCircle)
        Private myListOf3dFaces As New List(Of my3dFace)
        ''' <summary>
        ''' Holds the set named "SelectedCadObjects", which exportSelectionDwgToDxf and
        ''' selectEntitiesToExportToKml share, so each call replaces the set the other left.
        ''' exportDwgToDxf uses a local of the same name with a different set name, so it leaves
        ''' this field alone.
        ''' </summary>
        Private SelectedCadObjects As IntelliCAD.SelectionSet

        Public Sub New()
            LayerColorSimio = "acWhite"
            LayerColorArithmisiSimiou = "acWhite"
            LayerColorIpsometroSimiou = "acWhite"
            LayerColorKodikosSimiou = "acWhite"
        End Sub
        Public Function connect2Cad() As Boolean
            Try
                ' GetObject with no path attaches only to an instance that is already running
                ' under this class name. If none is running, the call throws and the method
                ' returns False.
                my_autocad = CType(GetObject(, "Icad.application"), IntelliCAD.Application)
                my_autocad.Visible = True

            Catch

                Return False

            End Try

            Try
                ' Brings the window titled "elmeTo" to the front and then pauses 500 ms; if no
                ' such window exists, the error is swallowed and connecting still counts as
                ' success.
                AppActivate("elmeTo")
                System.Threading.Thread.Sleep(500)
            Catch
            End Try

            Return True

        End Function

        Public Sub LoadDxfTodWG_File(ByVal Docfilepath As String)

            ' The name is the text after the last backslash without its extension, so
            ' "C:\maps\plan.v2.dxf" gives "plan.v2"; the block filter below relies on this name.
            Dim tokens As String() = Docfilepath.Split(New Char() {CChar("\")})
            Dim FileName As String = tokens(tokens.Length - 1)
            Dim FileNameWhithOutTimeStampAndDot As String = IO.Path.GetFileNameWithoutExtension(FileName)



            'SPAW AS SAME DOCUMET TOO
            Dim iPoint As IntelliCAD.Point = CType(Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("8011C117-7E36-11D1-BC5A-0060089608A4"))), IntelliCAD.Point)
            ' The COM object created from the CLSID above is cast to IntelliCAD.Point, and setting
            ' it to (0,0,0) puts the insertion at the drawing origin.
            iPoint.x = 0
            iPoint.y = 0
            iPoint.z = 0
            ' Inserts the whole file at Docfilepath as a block at the origin, with scale 1 on each
            ' axis and rotation 0, so its geometry keeps its own coordinates once exploded.
            Dim blk As IntelliCAD.BlockInsert = my_autocad.ActiveDocument.ModelSpace.InsertBlock(iPoint, Docfilepath, 1, 1, 1, 0)

            'BLOCK MANIPULATION

            Dim selectionSet As IntelliCAD.SelectionSet
            ' A "test ss" set may remain from an earlier call here or from
            ' changeLorlefenPointsTextHeight2, which uses the same name, so it is deleted before
            ' Add creates it again.
            For Each selectionSet In my_autocad.ActiveDocument.SelectionSets
                If selectionSet.Name = "test ss" Then
                    selectionSet.Delete()
                    Exit For
                End If
            Next

            Dim s_set As IntelliCAD.SelectionSet = my_autocad.ActiveDocument.SelectionSets.Add("test ss")

            Dim FilterType As Short() = New Short(0) {}
            Dim FilterData As Object() = New Object(0) {}
            ' One filter pair links code 2 to the file's name, the same code
            ' changeLorlefenPointsTextHeight2 links to a block name. This limits the selection to
            ' entities matching that name instead of everything in the drawing.
            FilterType(0) = 2
            FilterData(0) = FileNameWhithOutTimeStampAndDot
            CType(s_set, IntelliCAD.IIcadSelectionSet).Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, Nothing, Nothing, FilterType, FilterData)

            ' wait for 1 second.
            System.Threading.Thread.Sleep(1000)

            'Explode all block in the drawing 
            Dim i As Integer
            ' Each matched item is exploded, which breaks the imported block back into separate
            ' entities; the cast takes every matched item to be a block insert.
            For i = 0 To s_set.Count - 1

                'Explode each block
                CType(s_set(i), IntelliCAD.BlockInsert).Explode()
            Next

        End Sub

        Public Sub exportDwgToDxf(ByVal filepath As String)

            'Check for SelectedCadObject selectionSet
            For Each selectionSet As IntelliCAD.SelectionSet In my_autocad.ActiveDocument.SelectionSets

                ' An earlier export leaves "SelectedCadObjects2" in the document, so it is deleted
                ' first, because this method always adds a fresh set under that name.
                If selectionSet.Name = "SelectedCadObjects2" Then
                    my_autocad.ActiveDocument.SelectionSets.Item("SelectedCadObjects2").Delete()
                    Exit For
                End If

            Next selectionSet

            'Create SelectedCadObjects selectionSet
            Dim SelectedCadObjects As IntelliCAD.SelectionSet
            SelectedCadObjects = my_autocad.ActiveDocument.SelectionSets.Add("SelectedCadObjects2")

            'Select SelectedCadObjects selectionSet
            CType(SelectedCadObjects, IntelliCAD.IIcadSelectionSet).Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, Nothing, Nothing)

            'Remove the extension from the DWG filepath
            Dim filepathLength As Integer = filepath.Length

            ' Drops the last four characters, meaning the dot and a three-letter extension, so
            ' "C:\maps\plan.dwg" becomes "C:\maps\plan". A path shorter than four characters makes
            ' Substring throw.
            filepathLength = filepathLength - 4

            Dim DxfFilePath As String = filepath.Substring(0, filepathLength)


            'export selected cad object (entities) to Dxf file format
            CType(my_autocad.ActiveDocument, IntelliCAD.IIcadDocument).Export(DxfFilePath, "dxf", SelectedCadObjects)
        End Sub

        ''' <summary>
        ''' Lets the user pick two corners and exports what that window crosses to filePath as DXF.
        ''' timeToWaitCad is a pause in milliseconds placed between the picks and the selection-set
        ''' steps.
        ''' </summary>
        Public Sub exportSelectionDwgToDxf(filePath As String, timeToWaitCad As Integer)

            Dim PointA(2) As Double
            Dim PointB(2) As Double

            PointA = GetPoint("επιλέξτε την πρώτη γωνία:")
            System.Threading.Thread.Sleep(timeToWaitCad)
            ' PointA is passed on as the base for the second pick.
            PointB = GetCorner(PointA, "επιλέξτε την άλλη γωνία:")

            Try
                ' The catch treats a failed Add as a leftover set of this name, from here or from
                ' selectEntitiesToExportToKml: it deletes that set and adds it again, pausing
                ' between steps.
                SelectedCadObjects = my_autocad.ActiveDocument.SelectionSets.Add("SelectedCadObjects")
            Catch ex As Exception
                System.Threading.Thread.Sleep(timeToWaitCad)
                my_autocad.ActiveDocument.SelectionSets.Item("SelectedCadObjects").Delete()
                System.Threading.Thread.Sleep(timeToWaitCad)
                SelectedCadObjects = my_autocad.ActiveDocument.SelectionSets.Add("SelectedCadObjects")
            End Try

            System.Threading.Thread.Sleep(timeToWaitCad)

            ' A crossing window takes each entity inside the rectangle or crossing its edges, and
            ' both corners are converted from arrays to CAD points first. Unlike exportDwgToDxf,
            ' filePath reaches Export unchanged.
            CType(SelectedCadObjects, IntelliCAD.IIcadSelectionSet).Select(IntelliCAD.SelectionSetType.vicSelectionSetCrossingWindow, my_autocad.Library.ConvertArrayToPoint(PointA, True), my_autocad.Library.ConvertArrayToPoint(PointB, True))
            CType(my_autocad.ActiveDocument, IntelliCAD.IIcadDocument).Export(filePath, "dxf", SelectedCadObjects)
        End Sub

        ''' <summary>
        ''' ActiveDrawingName keeps the caller's value when reading the name throws.
        ''' </summary>
        Public Sub GetActiveDrawingName(ByRef ActiveDrawingName As String)
            Try
                ActiveDrawingName = my_autocad.ActiveDocument.Name
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' inpoint must hold x, y and z. alignment chooses one of the named cases below, rotation
        ''' sets the text's own rotation, and a nonzero RotateAngle then turns the finished text
        ''' about RotateBasePoint.
        ''' </summary>
        Public Sub AddText2(ByVal TextString As String, ByVal inpoint As Double(), ByVal textHeight As Double, Optional ByVal alignment As String = "default", Optional ByVal rotation As Double = 0, Optional ByVal RotateBasePoint As Double() = Nothing, Optional ByVal RotateAngle As Double = Nothing)

            'SPAW AS SAME DOCUMET TOO
            Dim iPoint As IntelliCAD.Point = CType(Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("8011C117-7E36-11D1-BC5A-0060089608A4"))), IntelliCAD.Point)
            iPoint.x = inpoint(0)
            iPoint.y = inpoint(1)
            iPoint.z = inpoint(2)

            Dim Txtcad As IntelliCAD.Text = CType(my_autocad.ActiveDocument.ModelSpace.AddText(TextString, iPoint, textHeight), IntelliCAD.Text)

            'set the alignment
            Select Case alignment

                ' Text here keeps the alignment AddText gave it, and so does any alignment string
                ' not listed below, because there is no Case Else.
                Case "default"

                Case "Center"
                    Txtcad.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter
                    ' In each aligned case the alignment point is set to the same insertion point,
                    ' so the text stays anchored at inpoint under its new alignment.
                    Txtcad.TextAlignmentPoint = iPoint

                Case "MiddleCenter"
                    ' Unlike "HorizontalCenterVerticalMiddle", which sets Center horizontally and
                    ' Middle vertically, this case uses the Middle horizontal value.
                    Txtcad.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentMiddle
                    Txtcad.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                    Txtcad.TextAlignmentPoint = iPoint

                Case "MiddleRight"
                    Txtcad.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight
                    Txtcad.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                    Txtcad.TextAlignmentPoint = iPoint

                Case "MiddleLeft"
                    Txtcad.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentLeft
                    Txtcad.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                    Txtcad.TextAlignmentPoint = iPoint

                Case "HorizontalRight"
                    Txtcad.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight
                    Txtcad.TextAlignmentPoint = iPoint

                Case "HorizontalCenter"
                    Txtcad.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter
                    Txtcad.TextAlignmentPoint = iPoint

                Case "HorizontalLeft"
                    Txtcad.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentLeft
                    Txtcad.TextAlignmentPoint = iPoint

                Case "HorizontalRightVerticalMidle"
                    Txtcad.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight
                    Txtcad.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                    Txtcad.TextAlignmentPoint = iPoint

                Case "HorizontalCenterVerticalTop"
                    Txtcad.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter
                    Txtcad.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentTop
                    Txtcad.TextAlignmentPoint = iPoint

                Case "HorizontalCenterVerticalMiddle"
                    Txtcad.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter
                    Txtcad.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                    Txtcad.TextAlignmentPoint = iPoint
            End Select

            'if rotation angle is needed
            If rotation <> 0 Then
                ' Zero is the default and leaves the rotation AddText gave the text.
                Txtcad.Rotation = rotation
            End If

            ' if rotation angle need to be specified around an extra point
            If RotateAngle <> 0 Then

                ' RotateAngle defaults to Nothing, which is 0 for a Double, so this step runs only
                ' for a nonzero angle. RotateBasePoint must then hold three values, or indexing it
                ' throws.
                Dim rotPoint As IntelliCAD.Point = CType(Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("8011C117-7E36-11D1-BC5A-0060089608A4"))), IntelliCAD.Point)

                rotPoint.x = RotateBasePoint(0)
                rotPoint.y = RotateBasePoint(1)
                rotPoint.z = RotateBasePoint(2)
                ' Applied after the Rotation property is set, so the text is turned about rotPoint
                ' starting from that rotation.
                Txtcad.Rotate(rotPoint, RotateAngle)
            End If


            ' Refreshes the entity so the alignment and rotation changes show in the drawing.
            Txtcad.Update()
        End Sub

        ''' <summary>
        ''' Returns an ArrayList of two items: a status string ("none", "notLine" or "Line") and a
        ''' List(Of String) with one entry per line read. Each entry joins the start and end
        ''' coordinates with "@", so a line from (1,2,0) to (3,4,5) gives "1@2@0@3@4@5", formatted
        ''' with the current culture.
        ''' </summary>
        Public Function SelectBreakLinesForDtm2() As ArrayList
            'ftiaxno giati den douleve oti allo eixa valei drawcommands....

            Dim lines As New List(Of String)
            Dim SelectedObjectsTypeIsLine As String
            Dim dataToReturn As New ArrayList
            'if selection set contains breaklines delete it.

            For Each breaklinesSelectionset As IntelliCAD.SelectionSet In my_autocad.ActiveDocument.SelectionSets
                ' A "breaklines" set left by a previous call is removed so Add can create it
                ' again.
                If breaklinesSelectionset.Name = "breaklines" Then

                    my_autocad.ActiveDocument.SelectionSets.Item("breaklines").Delete()
                    Exit For
                End If

            Next

            Dim breaklinesSelection As IntelliCAD.SelectionSet = my_autocad.ActiveDocument.SelectionSets.Add("breaklines")

            Prompt(vbCrLf + "Επιλέξτε τη/τις breakilne:")

            ' The user picks the entities on screen after the instruction from Prompt above.
            CType(breaklinesSelection, IntelliCAD.IIcadSelectionSet).SelectOnScreen()

            ' When nothing is picked, the result is status "none" with an empty list.
            If breaklinesSelection.Count = 0 Then
                breaklinesSelection.Clear()
                SelectedObjectsTypeIsLine = "none"
                dataToReturn.Add(SelectedObjectsTypeIsLine)
                dataToReturn.Add(lines)
                Return dataToReturn
            Else

                For i As Integer = 0 To breaklinesSelection.Count - 1
                    ' Entities are read in selection order. The first one that is not a Line stops
                    ' the loop with status "notLine", and the list then holds only the lines read
                    ' before it.
                    If CType(breaklinesSelection(i), IntelliCAD.Entity).EntityName = "Line" Then

                        Dim Line1 As IntelliCAD.Line = CType(breaklinesSelection(i), IntelliCAD.Line)
                        Dim StartPoint As IntelliCAD.Point = Line1.StartPoint
                        Dim EndPoint As IntelliCAD.Point = Line1.EndPoint
                        Dim LineValues As String = StartPoint.x & "@" & StartPoint.y & "@" & StartPoint.z & "@" & EndPoint.x & "@" & EndPoint.y & "@" & EndPoint.z

                        lines.Add(LineValues)

                    Else
                        Prompt(vbCrLf)
                        Update()
                        SelectedObjectsTypeIsLine = "notLine"
                        dataToReturn.Add(SelectedObjectsTypeIsLine)
                        dataToReturn.Add(lines)
                        Return dataToReturn
                    End If

                Next
            End If
            ' Reached only when every selected entity was a Line.
            SelectedObjectsTypeIsLine = "Line"
            dataToReturn.Add(SelectedObjectsTypeIsLine)
            dataToReturn.Add(lines)
            Return dataToReturn
        End Function

        Public Sub PurgeDrawing()
            ' PurgeAll removes named objects in the drawing that nothing refers to.
            my_autocad.ActiveDocument.PurgeAll()
        End Sub

        ''' <summary>A system variable of the drawing, as the CAD holds it.</summary>
        Public Function _GetSystemVariable(name As String) As Object
            Return my_autocad.ActiveDocument.GetVariable(name)
        End Function

        ''' <summary>
        ''' Counterpart of _GetSystemVariable; the value goes to the CAD as given, with no type
        ''' check here.
        ''' </summary>
        Public Sub _SetSystemVariable(name As String, value As Object)
            my_autocad.ActiveDocument.SetVariable(name, value)
        End Sub

        Public Sub ZoomExtents()
            my_autocad.ZoomExtents()
        End Sub

        ''' <summary>Centres the view on what the drawing holds (the CAD's zoom to the drawing's extents).</summary>
        Public Sub command_zoom_center()
            my_autocad.ZoomExtents()
        End Sub

        ''' <summary>LoadDxfTodWG_File imports through the CAD and writes no LISP file, so there is none to delete.</summary>
        Public Sub DeleteLorlefenLispFile5()
        End Sub

        ''' <summary>
        ''' Scales every "LorlefenPoint" block insert so that its first attribute gets the height the
        ''' user enters.
        ''' </summary>
        Public Function changeLorlefenPointsTextHeight2(ByVal changePointsTextHeightWait As Boolean, ByVal timeWaitOrderExecute As Integer) As String

            ' Shares the "test ss" set name with LoadDxfTodWG_File, so a set left by either method
            ' is deleted before a new one is added.
            For Each SelSet As IntelliCAD.SelectionSet In my_autocad.ActiveDocument.SelectionSets

                If SelSet.Name = "test ss" Then
                    my_autocad.ActiveDocument.SelectionSets.Item("test ss").Delete()
                    Exit For
                End If

            Next
            Dim NoSelectedTExt As String
            Dim s_set As IntelliCAD.SelectionSet = my_autocad.ActiveDocument.SelectionSets.Add("test ss")
            Dim FilterType As Short() = New Short(0) {}
            ' Code 2 linked to "LorlefenPoint" limits the selection, across the whole drawing, to
            ' entities matching that name.
            FilterType(0) = 2
            Dim FilterData As Object() = New Object(0) {}
            FilterData(0) = "LorlefenPoint"
            CType(s_set, IntelliCAD.IIcadSelectionSet).Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, Nothing, Nothing, FilterType, FilterData)

            If s_set.Count = 0 Then

                NoSelectedTExt = "Δέν βρέθηκαν σημεία του Lorlefen στο σχέδιο"

            Else
                If s_set.Count > 0 Then
                    Dim scale As Double

                    Try
                        scale = GetReal("Δώστε το νέο ύψος text των σημείων:")
                        ' Comparing a Double with Nothing compares it with 0, so an entered height
                        ' of 0 counts as no answer. An exception from GetReal returns the same
                        ' message.
                        If scale = Nothing Then
                            Return "Δεν δώσατε ύψος Text"
                        End If
                    Catch ex As Exception
                        Return "Δεν δώσατε ύψος Text"
                    End Try


                    'make the changes

                    For i As Integer = 0 To s_set.Count - 1


                        Dim coord As IntelliCAD.BlockInsert = CType(s_set(i), IntelliCAD.BlockInsert)
                        ' Each insert must have at least one attribute, and the current height of
                        ' the first one sets that insert's scale factor.
                        Dim textHeight As Double = coord.GetAttributes.Item(0).Height

                        If changePointsTextHeightWait Then
                            ' The optional pause, in milliseconds, comes before each insert is
                            ' scaled.
                            System.Threading.Thread.Sleep(timeWaitOrderExecute)
                        End If
                        ' Scaling by the requested height over the current height brings the first
                        ' attribute to the requested height. For example, 2.5 and 5 give a factor
                        ' of 2, and the insertion point stays where it is.
                        coord.ScaleEntity(coord.InsertionPoint, scale / textHeight)

                    Next
                End If
                ' Returned whenever inserts were found and a nonzero height was given.
                NoSelectedTExt = "Η αλλαγή ύψους Text των σημείων ολοκληρώθηκε "
            End If
            Return NoSelectedTExt

        End Function

        ''' <summary>
        ''' Asks the user to pick one entity and appends its coordinates to LineCoords, which is not
        ''' cleared first. Returns 1 when coordinates were added, 2 when the pick is neither a
        ''' lightweight polyline nor a line, and 3 on any exception, including one from the pick
        ''' itself.
        ''' </summary>
        Public Function GetLineCoordinates3(ByRef LineCoords As List(Of Double)) As Integer

            Try

                Dim etyCAD As IntelliCAD.Entity
                Dim lineCad As IntelliCAD.Line
                Dim linePoints As IntelliCAD.Point = CType(Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("8011C117-7E36-11D1-BC5A-0060089608A4"))), IntelliCAD.Point)
                my_autocad.ActiveDocument.Utility.GetEntity(etyCAD, linePoints, "Επιλέξτε γραμμή:")
                If etyCAD.EntityName = "LightWeightPolyline" Then
                    Dim LwLine As IntelliCAD.LWPolyline = CType(etyCAD, IntelliCAD.LWPolyline)
                    Dim lwLineCoordinates As Double()
                    ' The polyline's vertices come back flattened into one Double array, and each
                    ' value is appended in order.
                    lwLineCoordinates = CType(my_autocad.Library.ConvertPointsToArray(LwLine.Coordinates, False), Double())
                    For i As Integer = 0 To UBound(lwLineCoordinates)
                        LineCoords.Add(lwLineCoordinates(i))
                    Next
                    Return 1

                ElseIf etyCAD.EntityName = "Line" Then
                    lineCad = CType(etyCAD, IntelliCAD.Line)
                    Dim StartPoint As IntelliCAD.Point = lineCad.StartPoint
                    Dim EndPoint As IntelliCAD.Point = lineCad.EndPoint
                    ' A line adds the x and y of each end, four values, and leaves z out.
                    LineCoords.Add(StartPoint.x)
                    LineCoords.Add(StartPoint.y)
                    LineCoords.Add(EndPoint.x)
                    LineCoords.Add(EndPoint.y)
                    Return 1

                Else
                    Return 2
                End If


            Catch ex As Exception
                Return 3
            End Try
        End Function

        ''' <summary>
        ''' Snapshots each layer's name, colour index, on, freeze and lineweight state into
        ''' TempListOfLayers, then lets the user pick entities into the shared SelectedCadObjects
        ''' set. Nothing is exported here; the picked set stays in the field.
        ''' </summary>
        Public Sub selectEntitiesToExportToKml()
            Prompt("Έλεγχος των Layer σχεδίου, παρακαλώ περιμένετε...")
            Prompt(vbCrLf)

            ' Cleared so that repeated calls don't pile up layers from earlier runs.
            TempListOfLayers.Clear()

            For Each LayerOfdrawing As IntelliCAD.Layer In my_autocad.ActiveDocument.Layers
                Dim OneLayer As New mylayer
                OneLayer.LayerName = LayerOfdrawing.Name
                OneLayer.LayerColor = LayerOfdrawing.color.ColorIndex.ToString
                OneLayer.LayerOn = LayerOfdrawing.LayerOn
                OneLayer.layerFreeze = LayerOfdrawing.Freeze
                ' The lineweight is stored as its integer value in text form.
                OneLayer.Layerlineweight = CStr(CInt(LayerOfdrawing.Lineweight))
                TempListOfLayers.Add(OneLayer)
            Next

            Try
                ' Same recovery as exportSelectionDwgToDxf but without the pauses: a failed Add is
                ' followed by deleting the existing set and adding it again.
                SelectedCadObjects = my_autocad.ActiveDocument.SelectionSets.Add("SelectedCadObjects")
            Catch ex As Exception
                'Delete the existing SelectedCadObjects selectionSet and create it again
                my_autocad.ActiveDocument.SelectionSets.Item("SelectedCadObjects").Delete()
                SelectedCadObjects = my_autocad.ActiveDocument.SelectionSets.Add("SelectedCadObjects")
            End Try

            CType(SelectedCadObjects, IntelliCAD.IIcadSelectionSet).SelectOnScreen()

        End Sub

        ''' <summary>
        ''' Labels contour polylines one pick at a time. Each picked lightweight polyline gets its
        ''' elevation, rounded to two decimals, written at the picked point and turned along the
        ''' segment nearest that point. LayerActive receives the layer name before any pick, and
        ''' picks of other entity types are skipped.
        ''' </summary>
        Public Sub AddElevationStringToContourLine2(ByVal LayerNameToAddElevationString As String, ByVal TextHeight As Double)

            Dim myEntity As IntelliCAD.Entity = Nothing
            Dim addPoint As IntelliCAD.Point = CType(Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("8011C117-7E36-11D1-BC5A-0060089608A4"))), IntelliCAD.Point)
            Dim myLwLine As IntelliCAD.LWPolyline

            ' we find the segment that is closest to the selected point

            Dim myLwlineCoordinates() As Double

            Dim dist As Double
            Dim minDist As Double
            Dim nearestP1_X As Double
            Dim nearestP1_Y As Double
            Dim nearestP2_X As Double
            Dim nearestP2_Y As Double
            Dim rotationAngle As Double
            Dim XyTextPosition As Double()

            'SelectLayer
            LayerActive(LayerNameToAddElevationString)
            Prompt(vbCrLf + "επιλέξτε ισοϋψή για αναγραφή υψομέτρου / -Esc- για τερματισμό: ")
            Prompt(vbCrLf)

            Try
                ' Allows up to 100001 picks. The loop ends when GetEntity throws, which the prompt
                ' ties to Esc, and the empty catch then finishes the command quietly.
                For i As Integer = 0 To 100000


                    my_autocad.ActiveDocument.Utility.GetEntity(myEntity, addPoint, "επιλέξτε ισοϋψή για αναγραφή υψομέτρου / -Esc- για τερματισμό ")

                    If myEntity.EntityName = "LightWeightPolyline" Then
                        myLwLine = CType(myEntity, IntelliCAD.LWPolyline)
                        ' This array is read as x, y, z triplets; index 2, the z of the first
                        ' vertex, is taken as the contour's elevation.
                        myLwlineCoordinates = CType(my_autocad.Library.ConvertPointsToArray(myLwLine.Coordinates, True), Double())
                        Dim OnePointOfMyline As Double = myLwlineCoordinates(2)
                        ' Rounded to two decimals for the label, so 152.347 becomes 152.35.
                        OnePointOfMyline = Math.Round(OnePointOfMyline, 2)
                        Dim myElevation As String = OnePointOfMyline.ToString

                        ' Starts very large so that the first segment always becomes the nearest.
                        minDist = 100000000000000000
                        ' ii points at the second vertex of each segment and ii - 3 at the first.
                        ' Only a strictly smaller distance replaces the kept segment, so on a tie
                        ' the earlier segment wins.
                        For ii As Integer = 3 To UBound(myLwlineCoordinates) Step 3

                            'determine segment with the shortest distance from our selected point
                            'this segment is then the base for the rotation angle in the step below


                            dist = Module1.distance_point_from_line_segment(myLwlineCoordinates(ii - 3), myLwlineCoordinates(ii - 2), myLwlineCoordinates(ii), myLwlineCoordinates(ii + 1), addPoint.x, addPoint.y)
                            If dist < minDist Then
                                minDist = dist
                                nearestP1_X = myLwlineCoordinates(ii - 3)
                                nearestP1_Y = myLwlineCoordinates(ii - 2)
                                nearestP2_X = myLwlineCoordinates(ii)
                                nearestP2_Y = myLwlineCoordinates(ii + 1)
                            End If
                        Next
                        ' Module1.text_rotation turns the nearest segment's end points into the
                        ' label's rotation.
                        rotationAngle = Module1.text_rotation(nearestP1_X, nearestP1_Y, nearestP2_X, nearestP2_Y)

                        ' its needed the rotation point to be converted to array
                        XyTextPosition = CType(my_autocad.Library.ConvertPointToArray(addPoint, True), Double())
                        ' The picked point becomes the text position, and AddText is called with
                        ' MiddleCenter alignment and the computed rotation.
                        AddText(CStr(OnePointOfMyline), XyTextPosition, TextHeight, "MiddleCenter", rotationAngle)
                    End If
                Next
            Catch ex As Exception

            End Try


            ' Ends the prompt line once the picking loop is over.
            Prompt(vbCrLf)


        End Sub
    End Class
End Class
