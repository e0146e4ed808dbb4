Imports System.Drawing
Imports System.Threading
Imports System.Threading.Thread
Imports System.Runtime.InteropServices
Imports System.Collections

Imports gs2wg.bricscad
Imports BricscadApp.AcBalloonTailDirection
Imports BricscadApp.AcDimArrowDirection
Imports BricscadApp.AcDimFit
Imports BricscadApp.AcSplineFitTangentDirection
Imports BricscadApp.AcSplineFitTangentType
Imports BricscadApp.AcZoomScaleType
Imports BricscadDb.AcAlignment
Imports BricscadDb.AcAttachmentPoint
Imports BricscadDb.AcFillType
Imports BricscadDb.AcHorizontalAlignment
Imports BricscadDb.AcHorizontalJustification
Imports BricscadDb.AcParamType
Imports BricscadDb.AcPeriodicity
Imports BricscadDb.AcUnitType
Imports BricscadDb.AcVerticalAlignment
Imports System.IO
Imports System.Resources
Imports System.Management
Imports System.Net.WebRequestMethods
Imports System.Collections.Generic
Imports System.ComponentModel
Imports gs2wg.SpatialReference

''' <summary>
''' TheBricsCad Dll Interface Class
''' </summary>
''' <remarks></remarks>
<LicenseProvider(GetType(MyLicenseProvider))> _
Partial Public Class bricscad_2025

    ''' <summary>
    ''' Runs once, before the first use of the type. If the license check fails, it throws and
    ''' the class cannot be used.
    ''' </summary>
    Shared Sub New()
        LicenseManager.Validate(GetType(bricscad_2025))
    End Sub

#Region "Basics Class"

    <LicenseProvider(GetType(MyLicenseProvider))> _
    Partial Public Class Class_CadCommands

#Region "Bricscad Constants"

        Private myBricsCad As BricscadApp.AcadApplication

#End Region

#Region "Local Veriables"

        Dim [type] As Object
        Dim extraArgs As Object
        Dim layer As String
        Dim layerFrom As String
        Dim my_layers As New List(Of mylayer)
        Dim my_layersFrom As New List(Of mylayer)
        Dim myPolilines As New List(Of mylwPoliline)
        Dim myPoints As New List(Of myPoint)
        Dim my3dPolilines As New List(Of my3dPolyline)
        Dim myLines As New List(Of myLine)
        Dim myTexts As New List(Of myText)
        Dim myMTexts As New List(Of myMText)
        Dim mycircles As New List(Of myCircle)
        Dim my3dFaces As New List(Of my3dFace)
        ''' <summary>
        ''' Shared by exportDwgToDxf and selectEntitiesToExportToKml. The breakline and point
        ''' methods use local sets of their own.
        ''' </summary>
        Dim Selset As BricscadApp.AcadSelectionSet

#End Region

#Region "Classes"

        Public Sub New()
            ' One set of lists for the whole KML pipeline: the layers the selections read and the entities
            ' IndexAllEntities collects are what ListOfSelected*, XTempListOfLayers and checkEgsa give back.
            _XTempListOfLayers = my_layers : layerlist = my_layers : usedLayerList = my_layersFrom : _ListOfSelectedLayers = my_layersFrom
            lwPolilinelist = myPolilines : _ListOfSelectedLwPolylines = myPolilines : selectedLwPolylines = myPolilines
            PointList = myPoints : _ListOfSelectedPoints = myPoints : selectedPoints = myPoints
            PolylineList = my3dPolilines : _ListOfSelected3dPolylines = my3dPolilines : selected3dPolylines = my3dPolilines
            LineList = myLines : _ListOfSelectedLines = myLines : selectedLines = myLines
            TextList = myTexts : _ListOfSelectedTexts = myTexts : selectedTexts = myTexts
            MTextList = myMTexts : _ListOfSelectedMTexts = myMTexts : selectedMTexts = myMTexts
            CircleList = mycircles : _ListOfSelectedCircles = mycircles : selectedCircles = mycircles
            FaceList = my3dFaces : _ListOfSelected3dFaces = my3dFaces : selected3dFaces = my3dFaces
        End Sub

        ''' <summary>
        ''' Must succeed before any other member is used, because every other member works
        ''' through myBricsCad.
        ''' </summary>
        Public Function connect2Cad() As Boolean

            Try
                ' GetObject with no path attaches to a BricsCAD instance that is already
                ' running. It does not start one, so with no instance running the function
                ' returns False.
                Me.myBricsCad = GetObject(, "BricscadApp.AcadApplication")
                Me.myBricsCad.Visible = True
                Me.myBricsCad.Application.Visible = True

            Catch ex As Exception
                Return False
            End Try

            'try to lift up the BricsCad after openning it
            Try
                ' A failure to bring the window forward is ignored, and the connection still
                ' counts as made.
                Me.myAppActivate()
            Catch ex As Exception
                'in case of linux or failure continue the process
            End Try

            Return True
        End Function

        Public Sub LoadDxfTodWG_File(ByVal Docfilepath As String)

            ' The origin base point and a scale of 1.0 keep the DXF geometry at its own
            ' coordinates.
            Dim basePoint(2) As Double
            basePoint(0) = 0.0
            basePoint(1) = 0.0
            basePoint(2) = 0.0
            Me.myBricsCad.ActiveDocument.Import(Docfilepath, basePoint, 1.0)

        End Sub

        Public Sub exportDwgToDxf(ByVal filepath As String)

            'In case of export, we made it to selecting all objects 
            Dim DrawingName As String = Me.myBricsCad.ActiveDocument.Name
            ' Adding a selection set whose name already exists throws. The catch deletes the
            ' old "All" set and adds it again, with pauses to give CAD time between the calls.
            Try
                'Default selset add name of all
                Selset = Me.myBricsCad.ActiveDocument.SelectionSets.Add("All")
            Catch e As Exception
                Thread.Sleep(500)
                Me.myBricsCad.ActiveDocument.SelectionSets.Item("All").Delete()
                Thread.Sleep(500)
                Selset = Me.myBricsCad.ActiveDocument.SelectionSets.Add("All")
            End Try

            ' Selects every entity in the drawing, so the export covers the whole drawing and
            ' not just what the user picked.
            Selset.Select(BricscadDb.AcSelect.acSelectionSetAll)

            'Declare string Type object
            Dim objInputFileLength As Integer = filepath.Length
            ' Export wants the file name without an extension, so the last four characters are
            ' cut off, assuming a dot and a three-letter extension. For example
            ' "C:\jobs\plan.dxf" becomes "C:\jobs\plan". A path shorter than four characters
            ' makes Substring throw.
            objInputFileLength = objInputFileLength - 4
            Dim savefilename As String = filepath.Substring(0, objInputFileLength)

            'Parameter#1=File name excluding extension,Parameter#2=Format Type, Selset which is Selection Set
            Me.myBricsCad.ActiveDocument.Export(savefilename, "DXF", Selset)
        End Sub


        Public Sub exportSelectionDwgToDxf(ByVal filePath As String, ByVal timeToWaitCad As Integer)

            '1)RandomSelectionSet 
            Dim AllChars As String = "ABCDEFGHIJKLKMNOPQRSTUVWXYZ1234567890"
            ' The set name is a timestamp plus six random characters. Each call therefore asks
            ' for a new name, and Add is not expected to hit an existing set.
            Dim DateStr As String = DateTime.Now.ToString("yyyy_mm_dd_HH_mm_ss")
            Dim rand As New Random()

            'Created new random variables
            Dim Ar1 As Integer = rand.Next(0, 35)
            Dim ar1String As String = AllChars.Substring(Ar1, 1)

            Randomize()
            Dim Ar2 As Integer = rand.Next(0, 35)
            Dim ar2String As String = AllChars.Substring(Ar2, 1)

            Randomize()
            Dim Ar3 As Integer = rand.Next(0, 35)
            Dim ar3String As String = AllChars.Substring(Ar3, 1)

            Randomize()
            Dim Ar4 As Integer = rand.Next(0, 35)
            Dim ar4String As String = AllChars.Substring(Ar4, 1)

            'Create Random SelectionSet in order for temper file not been done
            Randomize()
            Dim Ar5 As Integer = rand.Next(0, 35)
            Dim ar5String As String = AllChars.Substring(Ar5, 1)

            Dim Ar6 As Integer = rand.Next(0, 35)
            Dim ar6String As String = AllChars.Substring(Ar6, 1)


            Dim randSelset As String = DateStr & ar1String & ar2String & ar3String & ar4String & ar5String & ar6String


            Dim Selset2 As BricscadApp.AcadSelectionSet
            Selset2 = Me.myBricsCad.ActiveDocument.SelectionSets.Add(randSelset)
            Try

            'add thread sleeper in order to let window focus on CAD
            Thread.Sleep(timeToWaitCad)
            Selset2.SelectOnScreen()


            'Declare string Type object
            Dim objInputFileLength As Integer = filePath.Length
            ' Same rule as in exportDwgToDxf: "C:\jobs\part.dxf" is passed to Export as
            ' "C:\jobs\part". A path shorter than four characters throws.
            objInputFileLength = objInputFileLength - 4
            Dim savefilename As String = filePath.Substring(0, objInputFileLength)

            ' The message box blocks until it is closed, so the export waits until the user
            ' has seen the selected count.
            MsgBox(Selset2.Count)

            '1)Parameter#1=File name excluding extension,2)Format Type,3)Selset which is Selection Set
            Me.myBricsCad.ActiveDocument.Export(savefilename, "DXF", Selset2)
            Finally
                Selset2.Delete()
            End Try
        End Sub

        ''' <summary>
        ''' On any error the ByRef argument is left as the caller passed it.
        ''' </summary>
        Public Sub GetActiveDrawingName(ByRef ActiveDrawingName As String)
            Try
                ActiveDrawingName = Me.myBricsCad.ActiveDocument.Name
            Catch ex As System.Exception

            End Try
        End Sub

        Public Sub AddText2(ByVal TextString As String, ByVal inpoint() As Double, ByVal textHeight As Double, Optional ByVal alignment As String = "default",
                            Optional ByVal rotation As Double = 0, Optional ByVal RotateBasePoint() As Double = Nothing,
                            Optional ByVal RotateAngle As Double = 0)

            ' The text is created at inpoint first. For non-left alignments, its position then
            ' comes from TextAlignmentPoint, which is why each case sets that point again
            ' after it sets the alignment.
            Dim objText As BricscadDb.AcadText = Me.myBricsCad.ActiveDocument.ModelSpace.AddText(TextString, inpoint, textHeight)
            'Set the horizontal alignment of the text.
            'AutoCAD will automatically set the text insertion point to the center bottom of the text object so long as 
            'the horizontal alignment is set to center. A similar function happens when you change the vertical alignment.
            'In the case that you modify the alignment, your text insertion point will correspond to the respective point
            'inside of the bounding box.

            'Set the alignment of the text to align on any point
            'In the case that you set the both altiments you can set the horizontal option
            'first to populate proper values in the vertical alignment based on the type of
            'horizontal alignment being set.
            Select Case alignment
                ' An alignment string that matches no case leaves the text with its default
                ' alignment at inpoint.
                Case "H:c"
                    objText.Alignment = BricscadDb.AcAlignment.acAlignmentCenter
                    objText.TextAlignmentPoint = (inpoint)
                Case "H:c V:z"
                    objText.Alignment = BricscadDb.AcAlignment.acAlignmentMiddleCenter
                    objText.TextAlignmentPoint = (inpoint)
                Case "H:c V:r"
                    objText.Alignment = BricscadDb.AcAlignment.acAlignmentMiddleRight
                    objText.TextAlignmentPoint = (inpoint)
                Case "H:c V:l"
                    objText.Alignment = BricscadDb.AcAlignment.acAlignmentMiddleLeft
                    objText.TextAlignmentPoint = (inpoint)

                Case "H:r"

                    objText.HorizontalAlignment = BricscadDb.AcHorizontalAlignment.acHorizontalAlignmentRight
                    objText.TextAlignmentPoint = (inpoint)
                Case "H:-"
                    objText.HorizontalAlignment = BricscadDb.AcHorizontalAlignment.acHorizontalAlignmentCenter
                    objText.TextAlignmentPoint = (inpoint)

                Case "H:l"
                    objText.HorizontalAlignment = BricscadDb.AcHorizontalAlignment.acHorizontalAlignmentLeft
                    objText.TextAlignmentPoint = (inpoint)
                Case "H:r V:m"
                    objText.HorizontalAlignment = BricscadDb.AcHorizontalAlignment.acHorizontalAlignmentRight
                    objText.VerticalAlignment = BricscadDb.AcVerticalAlignment.acVerticalAlignmentMiddle
                    objText.TextAlignmentPoint = (inpoint)
                Case "H:- V:t"
                    objText.HorizontalAlignment = BricscadDb.AcHorizontalAlignment.acHorizontalAlignmentCenter
                    objText.VerticalAlignment = BricscadDb.AcVerticalAlignment.acVerticalAlignmentTop
                    objText.TextAlignmentPoint = (inpoint)
                Case "default"
                    'do default center middle
                    objText.HorizontalAlignment = BricscadDb.AcHorizontalAlignment.acHorizontalAlignmentCenter
                    objText.VerticalAlignment = BricscadDb.AcVerticalAlignment.acVerticalAlignmentMiddle
                    objText.TextAlignmentPoint = (inpoint)
            End Select

            'If you rotate the object it automatically reaccomodates the location of text
            If rotation <> 0 Then
                objText.Rotation = rotation
            End If

            ' This is a second rotation about RotateBasePoint, applied on top of any Rotation
            ' set above.
            If RotateAngle <> 0 Then objText.Rotate(RotateBasePoint, RotateAngle)

            ' Refreshes the drawing so the new text appears at once.
            Me.myCadUpdate()
        End Sub

        ''' <summary>
        ''' Returns a two-item list. Item 0 is the status "empty", "error" or "ok". Item 1 is a
        ''' List(Of String) holding one "x1,y1,z1,x2,y2,z2" entry for each line.
        ''' </summary>
        Public Function SelectBreakLinesForDtm2() As ArrayList

            Dim PointList As New List(Of String)

            Dim result As New ArrayList

            'first delete previous breaklines selset if exists
            Dim Names As BricscadApp.AcadSelectionSets
            Names = Me.myBricsCad.ActiveDocument.SelectionSets
            Dim objSeleSet As BricscadApp.AcadSelectionSet
            ' Removes an old "breaklines" set first, because Add would fail on the duplicate
            ' name.
            For Each objSeleSet In Names
                If objSeleSet.Name = "breaklines" Then
                    Me.myBricsCad.ActiveDocument.SelectionSets.Item("breaklines").Delete()
                    Exit For
                End If
            Next
            'After deleting previous selset add newone 'Default selset add name of all
            Dim Selset As BricscadApp.AcadSelectionSet = Me.myBricsCad.ActiveDocument.SelectionSets.Add("breaklines")

            ' The prompt is written to the command line before the on-screen picking starts.
            Me.Prompt("select breaklines for points elevation :")
            Selset.SelectOnScreen()

            ' The short pause lets CAD finish the selection before Count is read.
            Thread.Sleep(200)
            If Selset.Count = 0 Then
                Selset.Clear()
                Dim t As String = "empty"
                result.Add(t)
                result.Add(PointList)
                Return result
            Else
                Dim I As Integer
                Dim Count As Integer = Selset.Count - 1
                For I = 0 To Count
                    ' Only plain lines are accepted. The first other entity stops the loop
                    ' with "error", and the list returned then holds only the lines read
                    ' before it.
                    If Selset(I).EntityName = "AcDbLine" Then
                        Dim ObjLine As BricscadDb.AcadLine = Selset(I)
                        Dim LLineData As Double() = ObjLine.StartPoint
                        Dim RLineData As Double() = ObjLine.EndPoint
                        Dim inv As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InvariantCulture
                        Dim Line_StringData As String = LLineData(0).ToString("R", inv) & "," & LLineData(1).ToString("R", inv) & "," & LLineData(2).ToString("R", inv) & "," & RLineData(0).ToString("R", inv) & "," & RLineData(1).ToString("R", inv) & "," & RLineData(2).ToString("R", inv)
                        PointList.Add(Line_StringData)
                    Else
                        Prompt("Some breaklines selected point are not pline; please try again")
                        Me.myCadUpdate()
                        Dim t As String = "error"
                        result.Add(t)
                        result.Add(PointList)
                        Return result

                    End If
                Next
                Dim p As String = "ok"
                result.Add(p)
                result.Add(PointList)
                Return result
            End If

        End Function

        Public Sub PurgeDrawing()
            Me.myBricsCad.ActiveDocument.PurgeAll()
        End Sub

        ''' <summary>A system variable of the drawing, as the CAD holds it.</summary>
        Public Function _GetSystemVariable(name As String) As Object
            Return myBricsCad.ActiveDocument.GetVariable(name)
        End Function

        Public Sub _SetSystemVariable(name As String, value As Object)
            myBricsCad.ActiveDocument.SetVariable(name, value)
        End Sub

        Public Sub ZoomExtents()
            myBricsCad.ZoomExtents()
        End Sub

        ''' <summary>Centres the view on what the drawing holds (the CAD's zoom to the drawing's extents).</summary>
        Public Sub command_zoom_center()
            myBricsCad.ZoomExtents()
        End Sub

        ''' <summary>LoadDxfTodWG_File imports through the CAD and writes no LISP file, so there is none to delete.</summary>
        Public Sub DeleteLorlefenLispFile5()
        End Sub


        Public Function changeLorlefenPointsTextHeight2(ByVal changePointsTextHeightWait As Boolean, ByVal timeWaitOrderExecute As Integer) As String

            'increase by x
            'first dlete previous points selset if exists
            Dim Names As BricscadApp.AcadSelectionSets
            Names = Me.myBricsCad.ActiveDocument.SelectionSets
            Dim objSeleSet As BricscadApp.AcadSelectionSet
            For Each objSeleSet In Names
                ' Removes an old "Points" set so that the Add below does not fail on the
                ' duplicate name.
                If objSeleSet.Name = "Points" Then
                    Me.myBricsCad.ActiveDocument.SelectionSets.Item("Points").Delete()
                    Exit For
                End If
            Next

            'First CreateNew selection SelectionSet
            Dim Selset As BricscadApp.AcadSelectionSet = Me.myBricsCad.ActiveDocument.SelectionSets.Add("Points") 'Default selset add name of all

            ' In DXF, group code 2 on a block reference is the block name. With the "*point*"
            ' wildcard, only blocks whose names contain "point" are selected.
            Dim GroupCodes(0) As Short

            GroupCodes(0) = 2

            Dim FilterData(0) As Object

            FilterData(0) = "*point*"

            Selset.Select(BricscadDb.AcSelect.acSelectionSetAll, , , GroupCodes, FilterData)
            Dim NewTextHeight As Double

            ' The pause lets CAD finish the filtered selection before Count is read.
            Thread.Sleep(timeWaitOrderExecute)

            If Selset.Count = 0 Then
                Return "point selectionset empty"

            Else
                If Selset.Count > 0 Then

                    Try
                        NewTextHeight = Me.GetReal("select new text height point")
                        ' A height of zero would scale every block to nothing, so it ends the
                        ' operation before anything is changed.
                        If NewTextHeight = 0 Then
                            Return "newTextHeight is zero the opetaions has been aborted"
                        End If

                    Catch ex As Exception
                        Return "error"
                    End Try

                    Dim I As Integer
                    Dim Count As Integer = Selset.Count - 1
                    For I = 0 To Count
                        If Not TypeOf Selset(I) Is BricscadDb.AcadBlockReference Then Continue For
                        Dim objBlockRef As BricscadDb.AcadBlockReference = Selset(I)
                        If Not objBlockRef.HasAttributes Then Continue For
                        ' The height of the first attribute is taken as the current text
                        ' height. Other entities and blocks without attributes are skipped.
                        Dim CurrentTextHeight As Double = CType(objBlockRef.GetAttributes()(0), BricscadDb.AcadAttributeReference).Height

                        ' An optional pause before each block is scaled, for when CAD needs
                        ' time between commands.
                        If changePointsTextHeightWait Then
                            Thread.Sleep(timeWaitOrderExecute)
                        End If
                        ' The scale factor is new height / current height. For example, 1.5 /
                        ' 0.5 = 3, so the block is scaled three times around its own insertion
                        ' point and stays in place.
                        objBlockRef.ScaleEntity(objBlockRef.InsertionPoint, NewTextHeight / CurrentTextHeight)
                    Next

                End If
            End If

            Me.myCadUpdate()
            Return "scaled"
        End Function


        ''' <summary>
        ''' Returns 1 when coordinates were appended, 2 when the picked entity is neither a line
        ''' nor a polyline, and 3 on any exception. LineCoords is never cleared, so results add
        ''' to what the caller passed in.
        ''' </summary>
        Public Function GetLineCoordinates3(ByRef LineCoords As List(Of Double)) As Integer

            Dim ObjPrompt As Object
            Dim objEntity1 As BricscadDb.AcadEntity
            Try
                '1)Initialize Line Object
                ObjPrompt = New Object()
                '2)Get Entity from Line
                Me.myBricsCad.ActiveDocument.Utility.GetEntity(objEntity1, ObjPrompt, "PLease Select Line or Pline :")

                If objEntity1.EntityName = "AcDbPolyline" Then
                    Dim ObjPline As BricscadDb.AcadLWPolyline = objEntity1
                    ' Lightweight polyline coordinates are flat x,y pairs. A three-vertex
                    ' pline adds six values.
                    Dim coor As Double() = ObjPline.Coordinates
                    For index = 0 To UBound(coor)
                        LineCoords.Add(coor(index))
                    Next
                    Return 1
                ElseIf objEntity1.EntityName = "AcDbLine" Then
                    Dim ObjLine As BricscadDb.AcadLine = objEntity1
                    Dim LLineData As Double() = ObjLine.StartPoint
                    Dim RLineData As Double() = ObjLine.EndPoint
                    ' Only X and Y are added, so a line also gives x,y pairs. A line from
                    ' (1,2,0) to (4,6,0) adds 1, 2, 4, 6.
                    LineCoords.Add(LLineData(0))
                    LineCoords.Add(LLineData(1))
                    LineCoords.Add(RLineData(0))
                    LineCoords.Add(RLineData(1))

                    Return 1
                Else
                    Return 2
                End If
            Catch ex As Exception
                Return 3
            End Try
        End Function

        Public Sub selectEntitiesToExportToKml()

            Prompt("Select entitie for export to kml : points,lines and Polylines :")

            Prompt("field not selected; the object can not be selected have the selected field invalid layer")

            ' The layer snapshot is rebuilt on each call and replaces the one from the
            ' previous call.
            my_layers.Clear()

            For Each LYR As BricscadDb.AcadLayer In Me.myBricsCad.ActiveDocument.Layers
                Dim mylayer1 As New mylayer
                mylayer1.LayerName = LYR.Name
                mylayer1.LayerColor = LYR.TrueColor.ColorIndex.ToString
                mylayer1.LayerOn = LYR.LayerOn
                mylayer1.layerFreeze = LYR.Freeze
                mylayer1.Layerlineweight = LYR.Lineweight  'layerline type is not needed now but if needed then implement in structure
                my_layers.Add(mylayer1)
            Next

            ' Same duplicate-name handling as in exportDwgToDxf. The picked set stays in the
            ' Selset field after the method returns.
            Try

                'Default selset add name of all
                Selset = Me.myBricsCad.ActiveDocument.SelectionSets.Add("KmlFields3")


            Catch E As Exception

                'Default selset add name of all

                Me.myBricsCad.ActiveDocument.SelectionSets.Item("KmlFields3").Delete()

                Selset = Me.myBricsCad.ActiveDocument.SelectionSets.Add("KmlFields3")

            End Try
            Selset.SelectOnScreen()

        End Sub


#End Region
    End Class


#End Region

End Class
