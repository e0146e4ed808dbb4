Imports System.IO.Directory
Imports System.IO.Path
Imports System.IO.DirectoryInfo
Imports System.IO.FileAttributes
Imports System.Threading
Imports System.Management

Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.Win32
Imports System.ComponentModel

<LicenseProvider(GetType(Licensing.CadLicenseProvider))> Partial Public Class ixneNex

    Shared Sub New()
        ' Runs once before the type is first used; an invalid license throws here and the class
        ' cannot be used.
        LicenseManager.Validate(GetType(ixneNex))
    End Sub

    <LicenseProvider(GetType(Licensing.CadLicenseProvider))> Partial Public Class Class_CadCommands_elmeTo

        '*************create the variable*********************
        Dim _cadApplication As IntelliCAD.Application
        Dim _selectionCache As IntelliCAD.SelectionSet
        Dim _pointLayerColor As Object
        Dim _textLayerColor1 As Object
        Dim _textLayerColor2 As String
        Dim _textLayerColor3 As String




        '************layer**************************
        Dim _layerList As List(Of mylayer)
        Dim _layerCopies As List(Of mylayer)
        '*******polyline**************************
        Dim _lightweightPolylines As List(Of mylwPoliline)
        '*************point********************
        Dim _points As List(Of myPoint)
        '*********polyline 3d************
        Dim _polyline3Ds As List(Of my3dPolyline)
        '*********myline************
        Dim _lines As List(Of myLine)
        '**********myText********
        Dim _texts As List(Of myText)
        '********mymtext*********
        Dim _mtexts As List(Of myMText)
        '********mycircle*******
        Dim _circles As List(Of myCircle)
        '********my3dFace*******
        Dim _faces3D As List(Of my3dFace)

        Dim _entitySelection As IntelliCAD.SelectionSet

        '*****************************************initialize the variable****************************
        Sub New()


            _pointLayerColor = ""
            _textLayerColor1 = ""
            _textLayerColor2 = "actcom"
            _textLayerColor3 = "actcom"


            _layerList = New List(Of mylayer)
            _layerCopies = New List(Of mylayer)
            _lightweightPolylines = New List(Of mylwPoliline)
            _points = New List(Of myPoint)
            _polyline3Ds = New List(Of my3dPolyline)
            _lines = New List(Of myLine)
            _texts = New List(Of myText)
            _mtexts = New List(Of myMText)
            _circles = New List(Of myCircle)
            _faces3D = New List(Of my3dFace)

        End Sub
        '*******************************************************************************

        '*******************************connect 2 cad
        Function connect2Cad() As Boolean

            '***************************code that launch cad*****************************************************************************************************
            Try
                ' GetObject attaches only to an application that is already running; if none is
                ' running this throws and False is returned.
                _cadApplication = GetObject(Nothing, "IntelliCAD.Application")
                _cadApplication.Visible = True
            Catch ex As Exception
                Return False
            End Try
            Try
                ' Bringing the window forward is best effort; failure is ignored and the
                ' connection still counts as made.
                AppActivate("IntelliCAD") 'on Arabic is called "بيانات - autocad"
                Thread.Sleep(500)
            Catch ex As Exception

            End Try

            Return True
        End Function

        '''' import the dxf to dwg


        Public Sub LoadDxfTodWG_File(ByVal Docfilepath As String)
            ' When IsActLiteVersion is set, nothing is imported.
            If IsActLiteVersion Then
                Exit Sub
            Else

                Dim geoCadDocArray As String() = Docfilepath.Split("\"c)
                ' The block name is the file name without its extension; "C:\maps\site.v2.dxf"
                ' gives "site.v2".
                Dim geoCadDocName As String = IO.Path.GetFileNameWithoutExtension(geoCadDocArray(geoCadDocArray.Length - 1))
                Dim insertionPoint As IntelliCAD.Point = Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("a69fbcb4-84a9-11d1-8697-080009bec73b")))
                insertionPoint.x = 0
                insertionPoint.y = 0
                insertionPoint.z = 0
                ' The DXF is inserted at the origin with unit scale and no rotation, so exploded
                ' entities keep their drawing coordinates.
                _cadApplication.ActiveDocument.ModelSpace.InsertBlock(insertionPoint, Docfilepath, 1, 1, 1, 0)

                ' Adding a selection set under a name that already exists fails, so any leftover
                ' "temSelect" is removed first.
                For Each dwgSelections As IntelliCAD.SelectionSet In _cadApplication.ActiveDocument.SelectionSets
                    If dwgSelections.Name = "temSelect" Then
                        dwgSelections.Delete()
                        Exit For
                    End If
                Next

                Dim selection As IntelliCAD.SelectionSet = _cadApplication.ActiveDocument.SelectionSets.Add("temSelect")
                Dim filterType(0) As Short
                Dim filterData(0) As Object
                ' Group code 2 matches the block name, so only inserts of the block just created
                ' from this file are selected and exploded.
                filterType(0) = 2
                filterData(0) = geoCadDocName
                selection.Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, Nothing, Nothing, filterType, filterData)
                System.Threading.Thread.Sleep(1000)
                For i As Integer = 0 To selection.Count - 1
                    DirectCast(selection(i), IntelliCAD.BlockInsert).Explode()
                Next

            End If
        End Sub
        '''' export the selected polylines to Dxf
        Public Sub exportDwgToDxf(ByVal filepath As String)
            If IsActLiteVersion Then
                Exit Sub
            Else

                For Each dwgSelections As IntelliCAD.SelectionSet In _cadApplication.ActiveDocument.SelectionSets
                    If dwgSelections.Name = "Selection1" Then
                        _cadApplication.ActiveDocument.SelectionSets.Item("Selection1").Delete()
                        Exit For
                    End If
                Next

                Dim selection As IntelliCAD.SelectionSet = _cadApplication.ActiveDocument.SelectionSets.Add("Selection1")
                selection.Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, Nothing, Nothing)


                ' The last four characters are dropped, so filepath must end in a four-character
                ' extension such as ".dxf"; "C:\out\plan.dxf" becomes "C:\out\plan".
                Dim length As Integer = filepath.Length
                length = length - 4
                Dim filepathWithoutDxf As String = filepath.Substring(0, length)

                _cadApplication.ActiveDocument.Export(filepathWithoutDxf, "DXF", selection)
            End If
        End Sub

        Public Sub exportSelectionDwgToDxf(filePath As String, timeToWaitCad As Integer)

            If IsActLiteVersion Then
                Exit Sub
            Else

                Dim pnt1 As Double() = New Double(2) {}
                Dim pnt2 As Double() = New Double(2) {}
                pnt1 = GetPoint("Select Window corner point")
                Thread.Sleep(timeToWaitCad)

                pnt2 = GetCorner(pnt1, "Select other corner")


                Try
                    ' Add throws when "ss4" is left over from an earlier call; the catch deletes
                    ' it and adds it again.
                    _entitySelection = _cadApplication.ActiveDocument.SelectionSets.Add("ss4")

                Catch ex As Exception
                    Thread.Sleep(timeToWaitCad)
                    _cadApplication.ActiveDocument.SelectionSets.Item("ss4").Delete()
                    Thread.Sleep(timeToWaitCad)
                    _entitySelection = _cadApplication.ActiveDocument.SelectionSets.Add("ss4")

                End Try

                Thread.Sleep(timeToWaitCad)
                ' A crossing window takes entities both inside and cut by the rectangle between
                ' the two picked corners.
                _entitySelection.Select(IntelliCAD.SelectionSetType.vicSelectionSetCrossingWindow, _cadApplication.Library.ConvertArrayToPoint(pnt1, True), _cadApplication.Library.ConvertArrayToPoint(pnt2, True))
                _cadApplication.ActiveDocument.Export(filePath, "DXF", _entitySelection)

            End If
        End Sub


        '''** get the active drawing name 
        Public Sub GetActiveDrawingName(ByRef ActiveDrawingName As String)

            Try

                ' On failure ActiveDrawingName keeps whatever value the caller passed in.
                ActiveDrawingName = _cadApplication.ActiveDocument.Name
            Catch e As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Adds a text2 to the the model space.
        ''' </summary>

        Public Sub AddText2(TextString As String, inpoint As Double(), textHeight As Double, Optional alignment As String = "default", Optional rotation As Double = 0, _
            Optional RotateBasePoint As Double() = Nothing, Optional RotateAngle As Double = 0)
            If IsActLiteVersion Then
                Exit Sub
            Else
                'layerText
                Dim myPoint As IntelliCAD.Point = Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("a69fbcb4-84a9-11d1-8697-080009bec73b")))
                myPoint.x = inpoint(0)
                myPoint.y = inpoint(1)
                myPoint.z = inpoint(2)

                Dim acadText As IntelliCAD.Text = DirectCast(_cadApplication.ActiveDocument.ModelSpace.AddText(TextString, myPoint, textHeight), IntelliCAD.Text)
                ' An alignment name not listed here leaves the default alignment, placed at
                ' inpoint.
                Select Case alignment
                    'Alignment = icAlignmentLeft;     TextAlignmentPoint = InsertionPoint;
                    'Alignment = icAlignmentAlign;    TextAlignmentPoint = Second Point of Alignment, InsertionPoint = First Point of Alignment
                    'Alignment = icAlignmentAligned;  TextAlignmentPoint = Second Point of Alignment, InsertionPoint = First Point of Alignment
                    'Alignment = icAlignmentMiddle;   TextAlignmentPoint = Insertion Point   
                    'Alignment = icFit;               TextAlignmentPoint = Second Point of Alignment, InsertionPoint = First Point of Alignment
                    'Note : If you set the text Alignment in Left (0) or Baseline (3), the text Justify is in Left only. For other alignments, the text Justify is Left, Center, Right, Middle, Aligned, Fit

                    Case "topCenter"
                        acadText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter
                        ' For alignments other than left, the text is placed by its alignment
                        ' point, so it is set to the insertion point to keep the text at inpoint.
                        acadText.TextAlignmentPoint = myPoint
                    Case "MiddleMiddle"
                        acadText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentMiddle
                        acadText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                        acadText.TextAlignmentPoint = myPoint
                    Case "MiddleRight"
                        acadText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight
                        acadText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                        acadText.TextAlignmentPoint = myPoint
                    Case "MiddleLeft"
                        acadText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentLeft
                        acadText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                        acadText.TextAlignmentPoint = myPoint
                    Case "rightBottom"
                        acadText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight
                        acadText.TextAlignmentPoint = myPoint
                    Case "MiddleCenter"
                        acadText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter
                        acadText.TextAlignmentPoint = myPoint
                    Case "BottomLeft"
                        acadText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentLeft
                        acadText.TextAlignmentPoint = myPoint
                    Case "rightMiddle"
                        acadText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentRight
                        acadText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                        acadText.TextAlignmentPoint = myPoint
                    Case "BottomCenter"
                        acadText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter
                        acadText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentBottom
                        acadText.TextAlignmentPoint = myPoint
                    Case "MiddleCenterAll"
                        acadText.HorizontalAlignment = IntelliCAD.HorizontalAlignment.vicHorizontalAlignmentCenter
                        acadText.VerticalAlignment = IntelliCAD.VerticalAlignment.vicVerticalAlignmentMiddle
                        acadText.TextAlignmentPoint = myPoint
                End Select

                ' Rotation sets the text's own angle; RotateAngle then turns the whole text about
                ' RotateBasePoint, so both may apply.
                If rotation <> 0 Then
                    acadText.Rotation = rotation
                End If
                ' RotateBasePoint must hold three coordinates whenever RotateAngle is non-zero, or
                ' indexing it fails.
                If Not RotateAngle = 0 Then

                    Dim Rotatebase As IntelliCAD.Point = Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("a69fbcb4-84a9-11d1-8697-080009bec73b")))
                    Rotatebase.x = RotateBasePoint(0)
                    Rotatebase.y = RotateBasePoint(1)
                    Rotatebase.z = RotateBasePoint(2)
                    acadText.Rotate(Rotatebase, RotateAngle)

                End If

                acadText.Update()
            End If

        End Sub

        ''' <summary>
        ''' Returns a two-item ArrayList: the string "True" or "False", then the list of break-line
        ''' strings, which is empty when nothing was selected.
        ''' </summary>
        Public Function SelectBreakLinesForDtm2() As ArrayList

            Dim lineListString As New List(Of String)
            Dim arraylistReturn As New ArrayList
            Dim returnString As String

            For Each mySSA As IntelliCAD.SelectionSet In _cadApplication.ActiveDocument.SelectionSets

                If mySSA.Name = "BLSetA" Then
                    _cadApplication.ActiveDocument.SelectionSets.Item("BLSetA").Delete()  ' delete a selection set that already is defined
                    Exit For
                End If

            Next
            ' above code to remove the same lines we already defined and drawn in a previous selection set.....

            Dim selectline As IntelliCAD.SelectionSet

            selectline = _cadApplication.ActiveDocument.SelectionSets.Add("BLSetA")

            Prompt("Select BreakLines and hit the Enter key....")

            ' Blocks until the user ends the on-screen selection.
            selectline.SelectOnScreen()  'use this method to collect Break Lines on screen....

            ' the user hit the Enter key before selecting any lines
            If selectline.Count = 0 Then

                selectline.Clear()


                returnString = "False"

                arraylistReturn.Add(returnString)
                arraylistReturn.Add(lineListString)
                Return arraylistReturn
            End If
            ' if they did not hit the Enter key before selecting the lines then proceed....

            ' we loop thru each of the BreakLines selected for this selection....
            For i As Integer = 0 To selectline.Count - 1

                ' Only plain lines are accepted; the first other entity ends the loop with "False"
                ' and whatever lines were gathered before it.
                If DirectCast(selectline(i), IntelliCAD.Entity).EntityName = "AcDbLine" Then

                    Dim objeLine As IntelliCAD.Line = DirectCast(selectline(i), IntelliCAD.Line)
                    Dim startpoint As IntelliCAD.Point = objeLine.StartPoint
                    Dim endpoint As IntelliCAD.Point = objeLine.EndPoint


                    ' hyphens instead of commas as delimiters for database storage.
                    ' bad things were happening with comma delimiter when sql tables were being created...

                    Dim lText As String = startpoint.x & "-" & startpoint.y & "-" & startpoint.z & "-" & endpoint.x & "-" & endpoint.y & "-" & endpoint.z

                    lineListString.Add(lText)  ' this is the string of a break line....It holds two points... 

                Else

                    Prompt("Select BreakLines and hit the Enter key....")

                    Update()
                    returnString = "False"

                    arraylistReturn.Add(returnString)
                    arraylistReturn.Add(lineListString)
                    Return arraylistReturn

                End If


            Next

            returnString = "True"
            arraylistReturn.Add(returnString)
            arraylistReturn.Add(lineListString)
            Return arraylistReturn

        End Function

        Sub PurgeDrawing()

            ' Removes unused named objects, such as blocks and layers, from the active document.
            _cadApplication.ActiveDocument.PurgeAll()

        End Sub

        ''' <summary>A system variable of the drawing, as the CAD holds it.</summary>
        Public Function _GetSystemVariable(name As String) As Object
            Return _cadApplication.ActiveDocument.GetVariable(name)
        End Function

        Public Sub _SetSystemVariable(name As String, value As Object)
            _cadApplication.ActiveDocument.SetVariable(name, value)
        End Sub

        Public Sub ZoomExtents()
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
        ''' Deletes any earlier "AlocalSel" set first, since adding a set under an existing name
        ''' fails.
        ''' </summary>
        Public Function changeLorlefenPointsTextHeight2(ByVal changePointsTextHeightWait As Boolean, ByVal timeWaitOrderExecute As Integer) As String
            For Each mySSA As IntelliCAD.SelectionSet In _cadApplication.ActiveDocument.SelectionSets
                If mySSA.Name = "AlocalSel" Then
                    _cadApplication.ActiveDocument.SelectionSets.Item("AlocalSel").Delete()  ' delete a selection set that already is defined
                    Exit For
                End If
            Next
            ' above code to remove the same blocks we already selected in a previous selection set.....
            Dim selectcircle As IntelliCAD.SelectionSet
            selectcircle = _cadApplication.ActiveDocument.SelectionSets.Add("AlocalSel")
            Dim filterType() As Short = New Short(0) {}
            Dim filterData() As Object = New Object(0) {}
            ' Filter code 2 is the DXF group code for a block name, so only block inserts matching
            ' filterData are selected.
            filterType(0) = 2
            filterData(0) = ""
            selectcircle.Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, Nothing, Nothing, filterType, filterData)

            If selectcircle.Count = 0 Then
                Return "No points exist"
            End If

            If selectcircle.Count > 0 Then
                Dim NewTextHeight As Double
                Try
                    NewTextHeight = GetReal("Enter your new Points Text Height")

                    ' A zero height returns before any block is scaled, so the drawing is left
                    ' untouched.
                    If NewTextHeight = 0 Then
                        Return "Error - NewTextHeight =  0; doesn't equal Null but is = 0 "
                        '** Error message popup not allowed on server.
                    End If
                Catch ex As Exception
                    '*** Error message popup not allowed on server.
                    Return "Error - Entry must be numeric "
                End Try
                ' we begin to loop thru each of the blocks we just selected and are currently in memory....
                For i As Integer = 0 To selectcircle.Count - 1
                    Dim selectedblock As IntelliCAD.BlockInsert

                    selectedblock = DirectCast(selectcircle(i), IntelliCAD.BlockInsert)
                    ' gets the first attribute of the symbols selected...

                    Dim blkattrib As Double
                    ' Every selected entity must be a block insert with at least one attribute;
                    ' the cast or Item(0) throws otherwise, and a zero-height attribute makes the
                    ' factor infinite.
                    blkattrib = (selectedblock.GetAttributes().Item(0).Height)
                    ' increase each of the points proportionally

                    If changePointsTextHeightWait Then
                        ' The optional pause before each scale gives the application time between
                        ' commands when changePointsTextHeightWait is set.
                        System.Threading.Thread.Sleep(timeWaitOrderExecute)
                    End If


                    ' The scale factor is the new height over the first attribute's height,
                    ' applied about the insertion point; an attribute of 2.5 with a new height of
                    ' 5 gives a factor of 2 and doubles the whole symbol, not just its text.
                    selectedblock.ScaleEntity(selectedblock.InsertionPoint, NewTextHeight / blkattrib) ' divide the new text height by the current one

                Next

            End If

            Return "All points exist and text was increased"

        End Function

    End Class

End Class
