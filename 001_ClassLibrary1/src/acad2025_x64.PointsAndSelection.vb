' Reads and edits inserts of the "lorlefenPoint" block in the active AutoCAD drawing through the
' COM API, and keeps the state for a window selection of all entities. Each lorlefen method first
' deletes any selection set named "lorlefenPointsSelection" and then adds it again, because Add
' fails on a name that already exists. It then filters by block name and reads each insert's no1,
' tomos and seira attributes. Coordinates are written into strings with the invariant culture.
' selectAllEntitiesWindow records the drawing's layers into _xtempListOfLayers and leaves a
' crossing selection in mySelectionSet, which is backed by myselection.
Imports System.Web
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Threading
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Reflection

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Public Class acad2025_x64

    Partial Public Class Class_CadCommands
        ''' <summary>
        ''' Shortcut to the shared application object myAcadApp; every drawing access below goes
        ''' through ActiveDocument of this object.
        ''' </summary>
        Private ReadOnly Property acad As AutoCAD.AcadApplication
            Get
                Return myAcadApp
            End Get
        End Property

#Region "lorlefen point methods"
        ''' <summary>
        ''' Sorts every lorlefenPoint insert in the drawing into one of the two caller-supplied
        ''' lists, keyed on whether no1 is numeric. The lists are appended to, not cleared. Each
        ''' pause is skipped when time_wait_order_execute is zero or negative.
        ''' </summary>
        Public Sub getListOfLorlefenPoints(ByRef ListofTaximetrikon As List(Of String), ByRef listofStaseon As List(Of String), Optional ByVal time_wait_order_execute As Integer = 100)
            ' If eWVHxdvdya(8204) returns False, the method leaves both lists untouched.
            If Not eWVHxdvdya(8204) Then Exit Sub

            ' These keep their value from one insert to the next, because they are assigned only
            ' when a matching tag is found.
            Dim No1 As String
            Dim Tomos As String
            Dim Seira As String
            ' Deletes an existing set of this name so the Add below can reuse it.
            For Each NewSel As AutoCAD.AcadSelectionSet In acad.ActiveDocument.SelectionSets
                If NewSel.Name = "lorlefenPointsSelection" Then
                    acad.ActiveDocument.SelectionSets.Item("lorlefenPointsSelection").Delete()
                    Exit For
                End If
            Next

            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            Dim SS As AutoCAD.AcadSelectionSet = acad.ActiveDocument.SelectionSets.Add("lorlefenPointsSelection")
            Dim FT(0 To 0) As Short 'Define the filter type
            Dim FD(0 To 0) As Object 'Define the filter data
            ' DXF group code 2 filters on block name, so only inserts of the lorlefenPoint block
            ' are picked. The loop below relies on that when it casts each entity to a block
            ' reference.
            FT(0) = 2
            FD(0) = "lorlefenPoint"
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            ' acSelectionSetAll takes no points, so Missing.Value fills both corner arguments.
            Call SS.Select(AutoCAD.AcSelect.acSelectionSetAll, Missing.Value, Missing.Value, FT, FD)
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            If SS.Count > 0 Then
                For Each Ent As AutoCAD.AcadBlockReference In SS
                    Dim myPointVar As Object
                    myPointVar = Ent.InsertionPoint
                    Dim AttArray As Object
                    AttArray = Ent.GetAttributes()
                    For ii = 0 To UBound(AttArray)
                        Dim AttRef As AutoCAD.AcadAttributeReference
                        AttRef = AttArray(ii)
                        If AttRef.TagString = "no1" Then
                            No1 = AttRef.TextString
                        ElseIf AttRef.TagString = "tomos" Then
                            Tomos = AttRef.TextString
                        ElseIf AttRef.TagString = "seira" Then
                            Seira = AttRef.TextString
                        End If
                    Next
                    ' Example: no1 "12" at (1000.5, 2000.25) with tomos "3" and seira "A" gives
                    ' "12 1000.5,2000.25 3 A" in ListofTaximetrikon. A non-numeric no1 such as
                    ' "S1" sends the same layout to listofStaseon.
                    If IsNumeric(No1) Then
                        Dim PointString As String
                        PointString = No1 & " " & Convert.ToString(myPointVar(0), System.Globalization.CultureInfo.InvariantCulture) & "," & Convert.ToString(myPointVar(1), System.Globalization.CultureInfo.InvariantCulture) & " " & Tomos & " " & Seira
                        ListofTaximetrikon.Add(PointString)
                    Else
                        Dim PointString As String
                        PointString = No1 & " " & Convert.ToString(myPointVar(0), System.Globalization.CultureInfo.InvariantCulture) & "," & Convert.ToString(myPointVar(1), System.Globalization.CultureInfo.InvariantCulture) & " " & Tomos & " " & Seira
                        listofStaseon.Add(PointString)
                    End If
                    'scan atts
                Next
            End If
        End Sub
        ''' <summary>
        ''' Asks once for a height h and applies it to the three attributes of every lorlefenPoint
        ''' insert. The attributes are stacked at x + h/2, with no1 above, tomos level and seira
        ''' below the insertion point, and all rotations are reset to 0.
        ''' </summary>
        Public Sub changeLorlefenPointsTextHeight()
            ' If eWVHxdvdya(6876) returns False, nothing is selected or changed.
            If Not eWVHxdvdya(6876) Then Exit Sub

            For Each NewSel As AutoCAD.AcadSelectionSet In acad.ActiveDocument.SelectionSets
                If NewSel.Name = "lorlefenPointsSelection" Then
                    acad.ActiveDocument.SelectionSets.Item("lorlefenPointsSelection").Delete()
                    Exit For
                End If
            Next
            Dim SS As AutoCAD.AcadSelectionSet = acad.ActiveDocument.SelectionSets.Add("lorlefenPointsSelection")
            Dim FT(0 To 0) As Short 'Define the filter type
            Dim FD(0 To 0) As Object 'Define the filter data
            FT(0) = 2
            FD(0) = "lorlefenPoint"
            Call SS.Select(AutoCAD.AcSelect.acSelectionSetAll, Missing.Value, Missing.Value, FT, FD)
            ' With no lorlefenPoint blocks the user is told, and no height is asked for.
            If SS.Count = 0 Then
                lorlefen_message("Δεν βρέθηκαν lorlefenPoints", "")
                Exit Sub
            End If
            If SS.Count > 0 Then
                Dim h As Double
                h = GetReal("Ύψος Corners")
                For Each Ent As AutoCAD.AcadBlockReference In SS
                    Dim myPointVar As Object
                    Dim myPointVar1(2) As Double
                    Dim myPointVar2(2) As Double
                    Dim myPointVar3(2) As Double
                    myPointVar = Ent.InsertionPoint
                    Dim AttArray As Object
                    AttArray = Ent.GetAttributes()
                    For ii = 0 To UBound(AttArray)
                        Dim AttRef As AutoCAD.AcadAttributeReference
                        AttRef = AttArray(ii)
                        If AttRef.TagString = "no1" Then
                            ' Example with h = 2.5 and insert at (100, 200): no1 goes to (101.25,
                            ' 203.25), tomos to (101.25, 200) and seira to (101.25, 196.75). The z
                            ' of the insert is kept.
                            myPointVar1(0) = myPointVar(0) + (h / 2)
                            myPointVar1(1) = myPointVar(1) + (h * 1.3)
                            myPointVar1(2) = myPointVar(2)
                            AttRef.InsertionPoint = myPointVar1
                            AttRef.Height = h
                            AttRef.Rotation = 0
                        ElseIf AttRef.TagString = "tomos" Then
                            myPointVar2(0) = myPointVar(0) + (h / 2)
                            myPointVar2(1) = myPointVar(1)
                            myPointVar2(2) = myPointVar(2)
                            AttRef.InsertionPoint = myPointVar2
                            AttRef.Height = h
                            AttRef.Rotation = 0
                        ElseIf AttRef.TagString = "seira" Then
                            myPointVar3(0) = myPointVar(0) + (h / 2)
                            myPointVar3(1) = myPointVar(1) - (h * 1.3)
                            myPointVar3(2) = myPointVar(2)
                            AttRef.InsertionPoint = myPointVar3
                            AttRef.Height = h
                            AttRef.Rotation = 0
                        End If
                    Next
                Next
            End If
            ' Regenerates the view after all attributes have been moved.
            Call myCadUpdate()
        End Sub
        ''' <summary>
        ''' Scans the block table by index and returns True on the first definition named
        ''' lorlefenPoint. It returns False when none matches.
        ''' </summary>
        Public Function checkIfdcadPointBlockExist() As Boolean
            Dim tempName As String
            tempName = "lorlefenPoint"
            For i = 0 To acad.ActiveDocument.Blocks.Count - 1
                If acad.ActiveDocument.Blocks.Item(i).Name = tempName Then
                    Return True
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' Builds "x,y,z" strings for a DTM from a rectangle that the user picks. lorlefenPoint
        ''' inserts come first, with z taken from their tomos attribute. Plain POINT entities in the
        ''' same crossing window follow, with their own z. The sleeps here are not guarded, so the
        ''' wait must be zero or positive.
        ''' </summary>
        Public Function SelectLorlefenPointsForDtm(Optional ByVal time_wait_order_execute As Integer = 75) As List(Of String)
            ' Counter shared by both loops; it only numbers the progress prompts.
            Dim i As Integer
            Dim Tomos As Double
            Dim listOfStrings As New List(Of String)
            For Each NewSel As AutoCAD.AcadSelectionSet In acad.ActiveDocument.SelectionSets
                If NewSel.Name = "lorlefenPointsSelection" Then
                    acad.ActiveDocument.SelectionSets.Item("lorlefenPointsSelection").Delete()
                    Exit For
                End If
            Next
            System.Threading.Thread.Sleep(time_wait_order_execute)
            Dim SS As AutoCAD.AcadSelectionSet = acad.ActiveDocument.SelectionSets.Add("lorlefenPointsSelection")
            System.Threading.Thread.Sleep(time_wait_order_execute)
            Dim FT(0 To 0) As Short 'Define the filter type
            Dim FD(0 To 0) As Object 'Define the filter data
            FT(0) = 2
            FD(0) = "lorlefenPoint"
            Dim CrossingUL() As Double
            Dim CrossingLR() As Double
            ' The second corner is picked as a rubber-band rectangle from the first, and both
            ' corners are reused for the POINT selection further down.
            CrossingUL = GetPoint("Σημείο Α")
            CrossingLR = GetCorner(CrossingUL, "Σημείο Β")
            System.Threading.Thread.Sleep(time_wait_order_execute)
            ' A crossing selection also takes inserts that only touch the window edge.
            Call SS.Select(AutoCAD.AcSelect.acSelectionSetCrossing, CrossingUL, CrossingLR, FT, FD)
            System.Threading.Thread.Sleep(time_wait_order_execute)
            Prompt("Επιλέχθηκαν ")
            System.Threading.Thread.Sleep(time_wait_order_execute)
            For Each Ent As AutoCAD.AcadBlockReference In SS
                System.Threading.Thread.Sleep(time_wait_order_execute)
                Prompt("Επεξεργάζομαι " & i + 1)
                System.Threading.Thread.Sleep(time_wait_order_execute)
                Dim myPointVar As Double()
                ' The insert's own z is ignored; only x and y go into the string.
                myPointVar = Ent.InsertionPoint
                Dim AttArray As Object
                AttArray = Ent.GetAttributes()
                System.Threading.Thread.Sleep(time_wait_order_execute)
                ' Reset for each insert so that one without a tomos attribute gets 0 rather than
                ' the previous insert's height.
                Tomos = 0
                For ii = 0 To UBound(AttArray)
                    Dim AttRef As AutoCAD.AcadAttributeReference
                    AttRef = AttArray(ii)
                    If AttRef.TagString = "tomos" Then
                        Try
                            ' The implicit string-to-Double conversion follows the current
                            ' culture. Text that cannot be converted falls into the Catch and
                            ' gives 0.
                            Tomos = AttRef.TextString
                        Catch ex As Exception
                            Tomos = 0
                        End Try
                    End If
                Next
                'scan atts
                Dim projString As String
                ' One "x,y,z" entry per point, e.g. "1000.5,2000.25,101.3". The numbers are
                ' written with the invariant culture, so the decimal separator is always a point.
                projString = myPointVar(0).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & myPointVar(1).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & Tomos.ToString(System.Globalization.CultureInfo.InvariantCulture)

                listOfStrings.Add(projString)

                i = i + 1
            Next

            ' The block selection is deleted so the same name can hold a second set, filtered by
            ' entity type.
            For Each NewSel As AutoCAD.AcadSelectionSet In acad.ActiveDocument.SelectionSets
                If NewSel.Name = "lorlefenPointsSelection" Then
                    acad.ActiveDocument.SelectionSets.Item("lorlefenPointsSelection").Delete()
                    Exit For
                End If
            Next
            System.Threading.Thread.Sleep(time_wait_order_execute)
            Dim es1 As AutoCAD.AcadSelectionSet = acad.ActiveDocument.SelectionSets.Add("lorlefenPointsSelection")
            System.Threading.Thread.Sleep(time_wait_order_execute)
            Dim FT1(0 To 0) As Short 'Define the filter type
            Dim FD1(0 To 0) As Object 'Define the filter data
            ' DXF group code 0 filters on entity type, so only POINT entities are taken, and the
            ' loop below casts each one to AcadPoint.
            FT1(0) = 0
            FD1(0) = "POINT"
            System.Threading.Thread.Sleep(time_wait_order_execute)
            Call es1.Select(AutoCAD.AcSelect.acSelectionSetCrossing, CrossingUL, CrossingLR, FT1, FD1)
            System.Threading.Thread.Sleep(time_wait_order_execute)
            For Each Ent As AutoCAD.AcadPoint In es1
                System.Threading.Thread.Sleep(time_wait_order_execute)
                Prompt("Επεξεργάζομαι " & i + 1)
                System.Threading.Thread.Sleep(time_wait_order_execute)
                Dim myPointVar(2) As Double
                ' Coordinates holds x, y and z, so POINT entries keep their real elevation.
                myPointVar = Ent.Coordinates
                Dim projString As String
                projString = myPointVar(0).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & myPointVar(1).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & myPointVar(2).ToString(System.Globalization.CultureInfo.InvariantCulture)
                listOfStrings.Add(projString)

                i = i + 1
            Next

            ' Inserts come first, then points; an empty window yields an empty list.
            Return listOfStrings
        End Function
#End Region

        ''' <summary>
        ''' Backing lists for the read-only properties below. The properties return these same list
        ''' objects, so a caller who changes a returned list changes the field.
        ''' </summary>
        Dim _xtempListOfLayers As List(Of mylayer)
        Dim _listOfSelectedLayers As List(Of mylayer)
        Dim _listOfSelectedLwPolylines As List(Of mylwPoliline)
        Dim _listOfSelectedPoints As List(Of myPoint)
        Dim _listOfSelected3dPolylines As List(Of my3dPolyline)
        Dim _listOfSelectedLines As List(Of myLine)
        Dim _listOfSelectedTexts As List(Of myText)
        Dim _listOfSelectedMTexts As List(Of myMText)
        Dim _listOfSelectedCircles As List(Of myCircle)
        Dim _listOfSelected3dFaces As List(Of my3dFace)
        ''' <summary>
        ''' Wrapper over the shared myselection field; selectAllEntitiesWindow stores its crossing
        ''' set here.
        ''' </summary>
        Private Property mySelectionSet As AutoCAD.AcadSelectionSet
            Get
                Return myselection
            End Get
            Set(value As AutoCAD.AcadSelectionSet)
                myselection = value
            End Set
        End Property
        Public ReadOnly Property XTempListOfLayers() As List(Of mylayer)
            Get
                Return _xtempListOfLayers
            End Get

        End Property
        Public ReadOnly Property ListOfSelectedLayers() As List(Of mylayer)
            Get
                Return _listOfSelectedLayers
            End Get

        End Property
        Public ReadOnly Property ListOfSelectedLwPolylines() As List(Of mylwPoliline)
            Get
                Return _listOfSelectedLwPolylines
            End Get

        End Property
        Public ReadOnly Property ListOfSelectedPoints() As List(Of myPoint)
            Get
                Return _listOfSelectedPoints
            End Get

        End Property
        Public ReadOnly Property ListOfSelected3dPolylines() As List(Of my3dPolyline)
            Get
                Return _listOfSelected3dPolylines
            End Get

        End Property
        Public ReadOnly Property ListOfSelectedLines() As List(Of myLine)
            Get
                Return _listOfSelectedLines
            End Get

        End Property
        Public ReadOnly Property ListOfSelectedTexts() As List(Of myText)
            Get
                Return _listOfSelectedTexts
            End Get

        End Property
        Public ReadOnly Property ListOfSelectedMTexts() As List(Of myMText)
            Get
                Return _listOfSelectedMTexts
            End Get

        End Property
        Public ReadOnly Property ListOfSelectedCircles() As List(Of myCircle)
            Get
                Return _listOfSelectedCircles
            End Get

        End Property
        Public ReadOnly Property ListOfSelected3dFaces() As List(Of my3dFace)
            Get
                Return _listOfSelected3dFaces
            End Get

        End Property
        ''' <summary>
        ''' Records every layer's state, then lets the user drag a rectangle and keeps everything
        ''' that crosses it in mySelectionSet.
        ''' </summary>
        Public Sub selectAllEntitiesWindow()
            ' If eWVHxdvdya(8332) returns False, no layers are recorded and no selection is made.
            If Not eWVHxdvdya(8332) Then Exit Sub

            ' A failure to bring the application forward is ignored, and the selection still
            ' proceeds.
            Try
                myAppActivate()
            Catch ex As Exception

            End Try
            Prompt("PLEASE SELECT ALL")
            Prompt("USE MOUSE LEFT BUTTON FOR WINDOW FROM LEFT TO RIGHT")
            ' The list is rebuilt from scratch on each call, so it reflects the layer table at the
            ' moment of selection.
            _xtempListOfLayers.Clear()
            Dim lay As AutoCAD.AcadLayer
            For Each lay In acad.ActiveDocument.Layers
                Dim templayer As New mylayer
                templayer.LayerName = lay.Name
                ' Stores the ACI index from TrueColor as text, for example "7".
                templayer.LayerColor = lay.TrueColor.ColorIndex.ToString
                templayer.LayerOn = lay.LayerOn
                templayer.layerFreeze = lay.Freeze
                templayer.Layerlineweight = lay.Lineweight
                _xtempListOfLayers.Add(templayer)
            Next

            Dim pt1(0 To 2) As Double
            Dim pt2(0 To 2) As Double
            pt1 = acad.ActiveDocument.Utility.GetPoint(, "start point")
            ' GetCorner draws a rectangle from pt1 while the user picks the second point.
            pt2 = acad.ActiveDocument.Utility.GetCorner(pt1, "end point")
            ' Add fails when "AllSelSet" already exists; in that case the old set is deleted and
            ' the name is added again.
            Try
                mySelectionSet = acad.ActiveDocument.SelectionSets.Add("AllSelSet")
            Catch ex As Exception
                acad.ActiveDocument.SelectionSets.Item("AllSelSet").Delete()
                mySelectionSet = acad.ActiveDocument.SelectionSets.Add("AllSelSet")
            End Try

            ' No filter arrays are passed, so every entity type crossing the rectangle is
            ' selected.
            mySelectionSet.Select(AutoCAD.AcSelect.acSelectionSetCrossing, pt1, pt2, Missing.Value, Missing.Value)

        End Sub

    End Class

End Class
