' Drives a running IntelliCAD instance over COM for the rest of the class. connect2Cad attaches to
' it and stores it in _cadApplication, and every other member here reads the active document
' through that field, so connect2Cad must succeed first. The members import and export DXF, place
' single-line text, collect the coordinates of picked lines and polylines, rescale point blocks by
' their attribute height, and record layers before an on-screen pick. Picks go through named
' selection sets, and a set with the same name is deleted before it is added again. Several
' commands first need LoadScriptValid to accept a LISP file, and results come back as "ALW_OK" or
' "CLW_CANCELLED" strings or as numeric codes.
Imports IntelliCAD.Utility
Imports IntelliCAD.Graphics
Imports IntelliCAD.Interop
Imports System.Runtime.InteropServices


Imports System.Math
Imports System.Threading



Partial Public Class pelvodex2020_build_200617
    Partial Public Class Class_CadCommands_Pelvodex

        Private _selectionSet2 As IntelliCAD.SelectionSet

        Private _pointLayerColor As Object = ""

        Private _textLayerColor1 As Object = ""

        Private _textLayerColor2 As String = ""

        Private _lowerTextLayerColor As String = ""

        ''' <summary>
        ''' Rebuilt by selectEntitiesToExportToKml, which clears it first and then adds one mylayer
        ''' per document layer, so repeated calls do not pile up entries.
        ''' </summary>
        Private _allLayers As New List(Of mylayer)

        Private _layerSnapshots As New List(Of mylayer)

        Private _lightweightPolylines As New List(Of mylwPoliline)

        Private _points As New List(Of myPoint)

        Private _polylines3d As New List(Of my3dPolyline)

        Private _lines As New List(Of myLine)

        Private _texts As New List(Of myText)

        Private _mTexts As New List(Of myMText)

        Private _circles As New List(Of myCircle)

        Private _faces3d As New List(Of my3dFace)

        ''' <summary>
        ''' Holds the last set made by exportSelectionDwgToDxf or selectEntitiesToExportToKml; each
        ''' one replaces it, so it reflects whichever of the two ran last.
        ''' </summary>
        Private _selectionSet As IntelliCAD.SelectionSet


        ''' <summary>
        ''' Attaches only to an instance that is already running, because GetObject with an empty
        ''' path starts none. It returns False only when that attach fails; if the window cannot be
        ''' brought forward, the error is ignored and the result is still True.
        ''' </summary>
        Public Function connect2Cad() As Boolean
            '' Get a CAD instance if available

            Try

                _cadApplication = GetObject(, "IntelliCAD.Application")
                _cadApplication.Visible = True

            Catch ex As System.Exception
                Return False
            End Try

            '' Bring the CAD window to the front
            Try
                AppActivate("pelvoDex Http://www.pelvodex.com")
                ' The half-second pause gives the activated window time to come to the front
                ' before later prompts reach it.
                Thread.Sleep(500)

            Catch ex As System.Exception
            End Try


            Return True
        End Function



        ''' <summary>
        ''' The insertion point is created as a COM object from its class id and set to 0,0,0, then
        ''' passed to Import with a scale of 1, so the imported geometry keeps its own coordinates
        ''' and size.
        ''' </summary>
        Public Sub LoadDxfTodWG_File(ByVal Docfilepath As String)

            Dim Import_InsertionPoint As IntelliCAD.Point

            ' Set a variable for the Insertion Point
            Dim TypeGuid As Guid = New Guid("180DA3EF-62CA-11d0-AA92-0060080030F2")
            Import_InsertionPoint = Activator.CreateInstance(Type.GetTypeFromCLSID(TypeGuid))

            With Import_InsertionPoint
                .x = 0
                .y = 0
                .z = 0
            End With
            _cadApplication.ActiveDocument.Import(Docfilepath, Import_InsertionPoint, 1)
        End Sub


        Public Sub exportDwgToDxf(ByVal filepath As String)
            Dim activeDocName As String
            activeDocName = _cadApplication.ActiveDocument.Name
            ' Nothing is passed in place of a selection set, unlike exportSelectionDwgToDxf, which
            ' passes the set it has just filled.
            _cadApplication.ActiveDocument.Export(filepath, "DXF", Nothing)
        End Sub

        ''' <summary>
        ''' Writes only what a crossing window catches: the user picks two corners, the set
        ''' "SS_4copy" is made and filled, and that set goes to Export. timeToWaitCad is the pause
        ''' in milliseconds between calls to the CAD. If LoadScriptValid rejects the LISP file,
        ''' nothing is exported.
        ''' </summary>
        Public Sub exportSelectionDwgToDxf(ByVal filePath As String, ByVal timeToWaitCad As Integer)

            If LoadScriptValid("lisp_ssget.lsp") Then

                Dim p1(0 To 2) As Double
                Dim p2(0 To 2) As Double

                p1 = GetPoint("Pick First corner of selection and press Enter")
                Thread.Sleep(timeToWaitCad)
                p2 = GetCorner(p1, "Pick opposite corner and press Enter:")
                ' Add throws when a set of that name already exists, so the Catch deletes the old
                ' set and adds it again, pausing between the calls.
                Try
                    _selectionSet = _cadApplication.ActiveDocument.SelectionSets.Add("SS_" + "4" + "copy")
                Catch ex As System.Exception
                    Thread.Sleep(timeToWaitCad)
                    _cadApplication.ActiveDocument.SelectionSets.Item("SS_" + "4" + "copy").Delete()
                    Thread.Sleep(timeToWaitCad)
                    _selectionSet = _cadApplication.ActiveDocument.SelectionSets.Add("SS_" + "4" + "copy")
                End Try

                Thread.Sleep(timeToWaitCad)
                ' p1 and p2 are three-value arrays turned into Point objects. In a crossing window
                ' with corners (0,0,0) and (10,5,0), an entity only partly inside that 10 by 5 box
                ' is selected as well.
                _selectionSet.Select(IntelliCAD.SelectionSetType.vicSelectionSetCrossingWindow, _cadApplication.Library.ConvertArrayToPoint(p1, True), _cadApplication.Library.ConvertArrayToPoint(p2, True))

                _cadApplication.ActiveDocument.Export(filePath, "DXF", _selectionSet)

            End If
        End Sub


        ''' <summary>
        ''' If there is no document or the call fails, ActiveDrawingName is left untouched, so the
        ''' caller keeps the value it passed in.
        ''' </summary>
        Public Sub GetActiveDrawingName(ByRef ActiveDrawingName As String)

            Try
                ActiveDrawingName = _cadApplication.ActiveDocument.Name

            Catch ex As System.Exception

            End Try

        End Sub

        ''' <summary>
        ''' Adds the text to model space at inpoint, then applies the alignment, then the Rotation
        ''' property, then an optional turn about RotateBasePoint, and redraws it last. inpoint must
        ''' hold at least three values. Any alignment code not listed below behaves like "default"
        ''' and keeps the CAD's own alignment.
        ''' </summary>
        Public Sub AddText2(ByVal TextString As String, ByVal inpoint As Double(),
        ByVal textHeight As Double, Optional ByVal alignment As String = "default",
         Optional ByVal rotation As Double = 0, Optional ByVal RotateBasePoint As Double() = Nothing, Optional ByVal RotateAngle As Double = 0)
            ''------------------------------------------------------------------------------------------------------------------------------
            '' create single text
            '' inpoint: insertion point for the text (3d X, Y, Z coordinates)
            '' TextString: insertion text
            '' textHeight: text height
            '' alignment: alignment code of the text (MC, MM, MR, ML, CR, TC, TL, TR, BC, BL)

            '' rotation: rotation angle for text
            ''  (ie: if rotation=20 the text will be rotated 20 degrees)

            '' RotateBasePoint: point that will act as pivot (center rotate) for RotateAngle
            ''               (like RotateBasePoint=150,400,50  [3d, X Y Z])

            '' RotateAngle: angle of the rotation that will be applied to the text,
            ''             respect the point specified in RotateBasePoint
            If LoadScriptValid("lisp_addtext.lsp") Then


                Dim texto As IntelliCAD.Text
                Dim textoPunto As IntelliCAD.Point

                '' Set a variable for the Insertion Point for Text
                Dim TypeGuid As Guid = New Guid("180DA3EF-62CA-11d0-AA92-0060080030F2")
                textoPunto = Activator.CreateInstance(Type.GetTypeFromCLSID(TypeGuid))


                '' Initialise Text Initial Insertion Point
                With textoPunto
                    .x = inpoint(0)
                    .y = inpoint(1)
                    .z = inpoint(2)
                End With

                '' ADD NEW TEXT AND SET OPTIONS

                texto = _cadApplication.ActiveDocument.ModelSpace.AddText(TextString, textoPunto, textHeight)

                ' Every listed code except "default" sets TextAlignmentPoint to the insertion
                ' point, so the aligned text stays anchored at inpoint. "MC" and "CR" set only the
                ' horizontal part and keep the vertical default.
                Select Case alignment
                    Case "default"
                    Case "MC"
                        texto.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter
                        texto.TextAlignmentPoint = textoPunto
                    Case "MM"
                        texto.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentMiddle
                        texto.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                        texto.TextAlignmentPoint = textoPunto
                    Case "MR"
                        texto.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight
                        texto.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                        texto.TextAlignmentPoint = textoPunto
                    Case "ML"
                        texto.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentLeft
                        texto.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                        texto.TextAlignmentPoint = textoPunto
                    Case "CR"
                        texto.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight
                        texto.TextAlignmentPoint = textoPunto
                    Case "TC"
                        texto.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter
                        texto.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentTop
                        texto.TextAlignmentPoint = textoPunto
                    Case "TL"
                        texto.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentLeft
                        texto.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentTop
                        texto.TextAlignmentPoint = textoPunto
                    Case "TR"
                        texto.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight
                        texto.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentTop
                        texto.TextAlignmentPoint = textoPunto
                    Case "BC"
                        texto.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter
                        texto.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentBottom
                        texto.TextAlignmentPoint = textoPunto
                    Case "BL"
                        texto.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentLeft
                        texto.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentBottom
                        texto.TextAlignmentPoint = textoPunto
                End Select


                '' Rotate text
                If Not (rotation = 0) Then
                    texto.Rotation = rotation
                End If


                '' Set a variable for the Base Point for Text Rotation
                If Not (RotateAngle = 0) Then
                    Dim textoPunto2 As IntelliCAD.Point
                    TypeGuid = New Guid("180DA3EF-62CA-11d0-AA92-0060080030F2")
                    textoPunto2 = Activator.CreateInstance(Type.GetTypeFromCLSID(TypeGuid))


                    '' Initialise Rotation Base Point
                    With textoPunto2
                        .x = RotateBasePoint(0)
                        .y = RotateBasePoint(1)
                        .z = RotateBasePoint(2)
                    End With
                    texto.Rotate(textoPunto2, RotateAngle)
                End If

                ' Redraws the text so that the alignment and rotation changes are shown.
                texto.Update()
            End If
        End Sub


        ''' <summary>
        ''' Returns a two-item ArrayList: item 0 is "ALW_OK" or "CLW_CANCELLED", and item 1 is the
        ''' List(Of String) of breaklines. Each line becomes "x1,y1,z1,x2,y2,z2"; for example, a
        ''' line from (0,0,5) to (10,2,6) gives "0,0,5,10,2,6". An empty pick cancels the call, and
        ''' so does the first entity that is not a line.
        ''' </summary>
        Public Function SelectBreakLinesForDtm2() As ArrayList

            ''---------------------------------------------------------------------------
            ''PART 1 / create selection set of breakline entities in active drawing------------------------
            ''---------------------------------------------------------------------------

            Dim retList As New ArrayList
            Dim str As String

            Dim AllBreaklines As List(Of String) = New List(Of String)

            ''---------------------------------------------------------------------------
            ''PART 2 / processing data of selection set  in active drawing-----------------------------------
            ''             to create DTM file
            ''---------------------------------------------------------------------------

            Dim sss As IntelliCAD.SelectionSet
            Dim myline As IntelliCAD.Line
            Dim selSetEntity As IntelliCAD.Entity


            ''' delete if old selectionset exists
            For Each sss In _cadApplication.ActiveDocument.SelectionSets
                If sss.Name = "SS_" + "1" + "1PL" Then
                    _cadApplication.ActiveDocument.SelectionSets.Item("SS_" + "1" + "1PL").Delete()
                    Exit For
                End If
            Next

            'add new selection set
            sss = _cadApplication.ActiveDocument.SelectionSets.Add("SS_" + "1" + "1PL")


            Prompt("Pick Breaklines Items")

            ' start pick selection of BREAKLINEs
            sss.SelectOnScreen()


            If sss.Count = 0 Then
                sss.Clear()

                str = "CLW_CANCELLED"
                retList.Add(str)
                retList.Add(AllBreaklines)
                Return retList
            End If
            Dim i As Integer
            Dim textLine As String
            Dim endPoint As IntelliCAD.Point
            Dim startPoint As IntelliCAD.Point

            For i = 0 To sss.Count - 1

                selSetEntity = sss(i)
                ' Any entity other than a line ends the loop at once with "CLW_CANCELLED", yet the
                ' lines read before it stay in the returned list, so callers should check item 0
                ' before using item 1.
                If selSetEntity.EntityName = "AcDbLine" Then

                    myline = sss(i)
                    startPoint = myline.StartPoint
                    endPoint = myline.EndPoint
                    textLine = startPoint.x & "," & startPoint.y & "," & startPoint.z & "," & endPoint.x & "," & endPoint.y & "," & endPoint.z
                    AllBreaklines.Add(textLine)

                Else

                    Prompt("Error objeto erroneo")
                    Update()
                    str = "CLW_CANCELLED"
                    retList.Add(str)
                    retList.Add(AllBreaklines)
                    Return retList
                End If

            Next
            str = "ALW_OK"
            retList.Add(str)
            retList.Add(AllBreaklines)
            Return retList

        End Function

        Sub PurgeDrawing()
            ' Removes named objects that nothing in the active document references, such as unused
            ' layers, blocks and styles.
            _cadApplication.ActiveDocument.PurgeAll()

        End Sub

        ''' <summary>A system variable of the drawing, as the CAD holds it.</summary>
        Public Function _GetSystemVariable(name As String) As Object
            Return _cadApplication.ActiveDocument.GetVariable(name)
        End Function

        Public Sub _SetSystemVariable(name As String, value As Object)
            ' The value goes to the CAD as given, so its type must be one the CAD accepts for that
            ' variable.
            _cadApplication.ActiveDocument.SetVariable(name, value)
        End Sub

        Public Sub ZoomExtents()
            ' Zooms the application's view so that every entity in the drawing fits in the window.
            _cadApplication.ZoomExtents()
        End Sub

        ''' <summary>Centres the view on what the drawing holds (the CAD's zoom to the drawing's extents).</summary>
        Public Sub command_zoom_center()
            _cadApplication.ZoomExtents()
        End Sub

        ''' <summary>LoadDxfTodWG_File imports through the CAD and writes no LISP file, so there is none to delete.</summary>
        Public Sub DeleteLorlefenLispFile5()
        End Sub


        ''' <summary>
        ''' Finds every block insert that matches a type 2 filter with the value
        ''' "IXRANOR_persist_point", asks for a new height, and scales each insert about its own
        ''' insertion point by the new height over the height of its first attribute. For example,
        ''' an attribute 2.5 high and a new height of 1.0 give a factor of 0.4 for the whole block.
        ''' When changePointsTextHeightWait is True, each scaling waits timeWaitOrderExecute
        ''' milliseconds first.
        ''' </summary>
        Public Function changeLorlefenPointsTextHeight2(ByVal changePointsTextHeightWait As Boolean, ByVal timeWaitOrderExecute As Integer) As String
            Dim point_textHeightNew As Double

            Dim sssLorlefenPoints As IntelliCAD.SelectionSet
            Dim sssLorlefenPoint As IntelliCAD.BlockInsert

            '' delete if old selectionset exists
            For Each oldSelectionSet As IntelliCAD.SelectionSet In _cadApplication.ActiveDocument.SelectionSets
                If oldSelectionSet.Name = "Points_Lorlefen_Block" Then
                    _cadApplication.ActiveDocument.SelectionSets.Item("Points_Lorlefen_Block").Delete()
                    Exit For
                End If
            Next

            ' START selection of point items in ActiveDocument
            '========================================
            sssLorlefenPoints = _cadApplication.ActiveDocument.SelectionSets.Add("Points_Lorlefen_Block")

            ' PICK ALL POINT BLOCKS
            '========================================
            Dim Lorlefen_filterType_points(0 To 0) As Short
            Dim Lorlefen_filterData_points(0 To 0) As Object
            Lorlefen_filterType_points(0) = 2
            Lorlefen_filterData_points(0) = "IXRANOR_persist_point"

            ' vicSelectionSetAll needs no corners, so both points are Nothing; the two filter
            ' arrays pair each type code with its value by index.
            sssLorlefenPoints.Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, Nothing, Nothing, Lorlefen_filterType_points, Lorlefen_filterData_points)

            ' No point  found
            '----------------------
            If sssLorlefenPoints.Count = 0 Then

                ' With no matching block, the function returns before any height is asked for.
                Return "CLW_CANCELLED"
            End If

            ' Some points found
            '------------------
            If sssLorlefenPoints.Count > 0 Then
                Dim i As Integer
                Dim point_textHeight As Double
                Dim sssLorlefenPa As IntelliCAD.Attributes

                Try
                    ' A failed or cancelled prompt lands in the Catch and cancels the call. A
                    ' height of 0 also cancels, since every factor would then be zero.
                    point_textHeightNew = GetReal("Enter new text height for Zaltabex points:")
                    If point_textHeightNew = 0 Then
                        Return "CLW_CANCELLED"
                    End If
                Catch ex As System.Exception
                    Return "CLW_CANCELLED"
                End Try


                For i = 0 To sssLorlefenPoints.Count - 1
                    sssLorlefenPoint = sssLorlefenPoints(i)
                    sssLorlefenPa = sssLorlefenPoint.GetAttributes
                    ' The factor is worked out for each insert, so blocks that start at different
                    ' heights all end at the same new height.
                    point_textHeight = sssLorlefenPa.Item(0).Height
                    If changePointsTextHeightWait = True Then
                        Thread.Sleep(timeWaitOrderExecute)
                    End If
                    sssLorlefenPoint.ScaleEntity(sssLorlefenPoint.InsertionPoint, point_textHeightNew / point_textHeight)
                Next

            End If

            Return "ALW_OK"
        End Function


        ''' <summary>
        ''' Asks the user to pick one entity and appends its coordinates to LineCoords, which the
        ''' caller must supply; values are added after whatever the list already holds. It returns 1
        ''' on success, 2 when the entity is neither a lightweight polyline nor a line, and 3 when
        ''' the pick throws, as it does on a cancel.
        ''' </summary>
        Public Function GetLineCoordinates3(ByRef LineCoords As List(Of Double)) As Integer

            Dim returnOkCode As Integer

            Dim Line1 As IntelliCAD.Entity

            Try

                Dim TypeGuid_Line1 As Guid = New Guid("180DA3EF-62CA-11d0-AA92-0060080030F2")
                Dim lineStartPoint As IntelliCAD.Point
                lineStartPoint = Activator.CreateInstance(Type.GetTypeFromCLSID(TypeGuid_Line1))
                ' GetEntity fills both Line1 and the picked point by reference, so the point
                ' object is created before the call.
                _cadApplication.ActiveDocument.Utility.GetEntity(Line1, lineStartPoint, "Select Line item")


                If Line1.EntityName = "AcDbPolyline" Then

                    Dim lwPolyline1 As IntelliCAD.LWPolyline
                    lwPolyline1 = Line1

                    Dim nArrayPoints As Double()

                    nArrayPoints = _cadApplication.Library.ConvertPointsToArray(lwPolyline1.Coordinates, False)


                    Dim myIndex As Integer

                    ' Each value of the flat array is appended in order, so LineCoords grows by
                    ' the array's full length.
                    For myIndex = 0 To UBound(nArrayPoints)


                        LineCoords.Add(nArrayPoints(myIndex))
                    Next

                    ' ok
                    returnOkCode = 1
                    Return returnOkCode

                ElseIf Line1.EntityName = "AcDbLine" Then

                    Dim myline As IntelliCAD.Line
                    Dim startPoint As IntelliCAD.Point
                    Dim lineEndPoint As IntelliCAD.Point
                    myline = Line1
                    startPoint = myline.StartPoint
                    lineEndPoint = myline.EndPoint

                    ' Only x and y are kept, and the z of both ends is dropped. A line from
                    ' (1,2,3) to (4,5,6) gives 1,2,4,5.
                    LineCoords.Add(startPoint.x)
                    LineCoords.Add(startPoint.y)

                    LineCoords.Add(lineEndPoint.x)
                    LineCoords.Add(lineEndPoint.y)

                    ' ok
                    returnOkCode = 1
                    Return returnOkCode


                Else

                    ' not a line: "error try again"
                    returnOkCode = 2
                    Return returnOkCode

                End If

            Catch ex As System.Exception
                ' cancelled
                returnOkCode = 3
                Return returnOkCode
            End Try
            'End Extract line coords


        End Function


        ''' <summary>
        ''' Records each layer's name, colour index, on/off state, freeze state and lineweight into
        ''' _allLayers. It then lets the user pick entities into the set "SS444", which stays in
        ''' _selectionSet for later use. Nothing runs unless LoadScriptValid accepts the LISP file.
        ''' </summary>
        Public Sub selectEntitiesToExportToKml()

            Dim layer As IntelliCAD.Layer
            Dim mylayerobject As mylayer
            If LoadScriptValid("lisp_ssget.lsp") Then

                ''* =================  Prompts  ======================
                Prompt("Select entities to export to KML string.")
                Prompt("Select the items you need to export and press ENTER key ")

                _allLayers.Clear()

                For Each layer In _cadApplication.ActiveDocument.Layers

                    mylayerobject = New mylayer
                    mylayerobject.LayerName = layer.Name
                    mylayerobject.LayerColor = layer.color.ColorIndex.ToString
                    mylayerobject.LayerOn = layer.LayerOn
                    mylayerobject.layerFreeze = layer.Freeze
                    ' CInt turns the lineweight enum into its integer value.
                    mylayerobject.Layerlineweight = CInt(layer.Lineweight)

                    _allLayers.Add(mylayerobject)

                Next

                Try
                    ' Same recreate-on-duplicate pattern as in exportSelectionDwgToDxf, but
                    ' without pauses between the calls.
                    _selectionSet = _cadApplication.ActiveDocument.SelectionSets.Add("SS" + "444")

                Catch ex As Exception
                    _cadApplication.ActiveDocument.SelectionSets.Item("SS" + "444").Delete()

                    _selectionSet = _cadApplication.ActiveDocument.SelectionSets.Add("SS" + "444")
                End Try

                ' The layer snapshot is taken before the pick, so _allLayers shows the layers as
                ' they were when this method was called.
                _selectionSet.SelectOnScreen()
            End If
        End Sub
    End Class
End Class
