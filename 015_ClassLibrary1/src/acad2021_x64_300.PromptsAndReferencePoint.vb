' Wraps calls to the running CAD application's active document for a surveying tool: prompting for
' numbers, keywords, strings and entities, reading vertices from lightweight polylines and line
' endpoints for DTM break lines, labelling picked contours with their elevation, and inserting
' LORLEFEN point blocks from '@'-delimited records. Every document call shown here goes through
' the cadApplication property, and most drawing steps are followed by myCadUpdate. The selection
' routines share the named set SELECTION_SET_1 and delete any earlier one before adding it again,
' because a set name may exist only once in the collection. ModSetup.novice gates three routines:
' the polyline and contour routines need it True, the point-block routine needs it False.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading
Imports Microsoft.Win32
Imports GS2WG.MainForm
Imports System.Runtime.InteropServices
Imports System.Threading.Thread
Imports System.Management


Partial Public Class acad2021_x64_300
	Partial Public Class Class_CadCommands
        ''' <summary>
        ''' Read-only accessor over acadApp; each method re-reads ActiveDocument through it, so
        ''' every call acts on whichever drawing is active at that moment.
        ''' </summary>
        Private ReadOnly Property cadApplication As AutoCAD.AcadApplication
            Get
                Return acadApp
            End Get
        End Property
		''' <summary>
		''' Places an image file in model space at InsertionPoint (an x, y, z array), with klimaka
		''' passed as the scale factor and rotation as the angle in radians. The display is then
		''' refreshed. The returned raster object is held only in a local.
		''' </summary>
		Sub AddRaster(ByVal ImagePath As String, ByVal InsertionPoint As Double(), ByVal klimaka As Double, ByVal rotation As Double)
			Dim imageObj As AutoCAD.AcadRasterImage

			Dim ModelSpace As AutoCAD.AcadModelSpace = cadApplication.ActiveDocument.ModelSpace

			imageObj = ModelSpace.AddRaster(ImagePath, InsertionPoint, klimaka, rotation)
			myCadUpdate()

		End Sub
        ''' <summary>
        ''' The text is written to the command line unchanged, so callers append vbLf themselves
        ''' when they want a new line.
        ''' </summary>
        Sub Prompt(ByVal myPrompt As String)
            cadApplication.ActiveDocument.Utility.Prompt(myPrompt)
            myCadUpdate()
        End Sub

        Function myCadPath() As String
			Return cadApplication.ActiveDocument.Path
		End Function

		''' <summary>
		''' No exception is caught here, so a cancelled input propagates to the caller.
		''' </summary>
		Function GetReal(ByVal myPromt As String) As Double

			Dim myReal As Double

			myReal = cadApplication.ActiveDocument.Utility.GetReal(myPromt)

			Return myReal

		End Function

		''' <summary>
		''' myPromt1 is the keyword list registered by InitializeUserInput with flag 0 (no input
		''' restrictions). The prompt shown gets a leading '[', so callers pass the rest of the
		''' bracketed option text in myPromt2. Any exception, such as a cancelled prompt, returns
		''' the string "Cancel Command" instead of propagating.
		''' </summary>
		Function GetKeyWord(ByVal myPromt1 As String, ByVal myPromt2 As String) As String

			Try
				cadApplication.ActiveDocument.Utility.InitializeUserInput(0, myPromt1)
				Return cadApplication.ActiveDocument.Utility.GetKeyword("[" & myPromt2)
			Catch ex As Exception
				GetKeyWord = "Cancel Command"
			End Try

		End Function

		''' <summary>
		''' The first argument 0 makes a space end the input, so the returned text cannot contain
		''' spaces.
		''' </summary>
		Function GetString(ByVal myPromt As String) As String


			Return cadApplication.ActiveDocument.Utility.GetString(0, myPromt)

		End Function


		''' <summary>
		''' Results come back through the ByRef parameters: on success pinakasSyntetagmenon holds
		''' the flat vertex list x0, y0, x1, y1, ... and returnedMessage is set as below. Cancelling
		''' the pick or choosing anything other than a lightweight polyline sets "Command was
		''' cancelled" and leaves the array untouched. When ModSetup.novice is False the method
		''' returns at once and writes neither parameter.
		''' </summary>
		Sub getCoordinatesFromLwPolyline(ByRef pinakasSyntetagmenon As Double(), ByRef returnedMessage As String, ByVal myPrompt As String)

			If ModSetup.novice = True Then

				Dim myLwPolyline As AutoCAD.AcadLWPolyline
				Dim entNew As AutoCAD.AcadEntity
				Dim pointNewSelection As New Object
				' GetEntity throws when the user cancels or picks empty space, and that exception
				' is turned into the cancelled message.
				Try
					cadApplication.ActiveDocument.Utility.GetEntity(entNew, pointNewSelection, myPrompt)
				Catch ex As Exception
					returnedMessage = "Command was cancelled"
					Exit Sub
				End Try
				System.Threading.Thread.Sleep(200)
				' AcDbPolyline is the object name of a lightweight polyline; heavyweight 2D and 3D
				' polylines report other names and are rejected.
				If entNew.ObjectName <> "AcDbPolyline" Then
					returnedMessage = "Command was cancelled"
					Exit Sub
				End If
				System.Threading.Thread.Sleep(200)
				'Selected entity is a Lightweight polyline (AcDbPolyline)

				myLwPolyline = entNew
				' Coordinates is a flat array of 2D vertices. A three-vertex polyline yields six
				' values with UBound 5, and the polyline's elevation is not part of it.
				pinakasSyntetagmenon = myLwPolyline.Coordinates
				' A closed polyline answers with the keyword of the DTM boundary prompt (Form1's Επιλογή Οριογραμμής).
				returnedMessage = If(myLwPolyline.Closed, "[Πολύγωνο]", "Success in selection of lwPolyline")
				Exit Sub
			Else
				Exit Sub
			End If
		End Sub

		''' <summary>
		''' Returns a List(Of String), typed Object because no return type is declared, with one
		''' entry per picked line in the form x1@y1@z1@x2@y2@z2. For example, a line from (0,0,0) to
		''' (10,5,0) gives "0@0@0@10@5@0". An empty selection returns an empty list. The first
		''' non-line object stops the scan: messages are shown and the entries gathered so far are
		''' returned, so the caller gets a partial list with no other signal.
		''' </summary>
		Function SelectBreakLinesForDtm()

			Dim mySel As AutoCAD.AcadEntity
			Dim myPickedSelectionSet As AutoCAD.AcadSelectionSet
			Dim resp As String
			Dim myList As New List(Of String)

			' Add throws if the name is already in the collection, so an earlier SELECTION_SET_1
			' is deleted first.
			For Each myPickedSelectionSet In cadApplication.ActiveDocument.SelectionSets
				If myPickedSelectionSet.Name = "SELECTION_SET_1" Then
					cadApplication.ActiveDocument.SelectionSets.Item("SELECTION_SET_1").Delete()
					Exit For
				End If
			Next

			myPickedSelectionSet = cadApplication.ActiveDocument.SelectionSets.Add("SELECTION_SET_1")
			Prompt("Select points for DTM Planar Triangles and press " & vbLf)
			' SelectOnScreen blocks until the user finishes picking.
			myPickedSelectionSet.SelectOnScreen()

			' An empty set is cleared but stays in the collection, where the next call's delete
			' step removes it.
			If myPickedSelectionSet.Count = 0 Then
				myPickedSelectionSet.Clear
				Return myList
			End If

			Dim myIndex As Integer

			For myIndex = 0 To myPickedSelectionSet.Count - 1
				mySel = myPickedSelectionSet(myIndex)

				If mySel.ObjectName.ToString = "AcDbLine" Then
					Dim myLine As AutoCAD.AcadLine
					myLine = myPickedSelectionSet(myIndex)
					Dim Point1 As Double()
					Dim Point2 As Double()
					Point1 = myLine.StartPoint
					Point2 = myLine.EndPoint
					' Each number is converted with the current culture, so the separator chosen
					' is '@' rather than a comma; consumers split on it.
					resp = Point1(0) & "@" & Point1(1) & "@" & Point1(2) & "@" & Point2(0) & "@" & Point2(1) & "@" & Point2(2)
					myList.Add(resp)
				Else
					lorlefen_message("One of your picked object is not a Line." & vbLf, "")
					Prompt("You must repeat the command and select Lines to create Break Lines." & vbLf)
					Prompt("Example: You can select any line of your drawing." & vbLf)
					myCadUpdate()
					Return myList
				End If

			Next

			Return myList

		End Function

		''' <summary>
		''' Repeatedly asks for a contour pick and writes its elevation, rounded to two decimals
		''' (123.456 becomes 123.46), as text at the pick point, rotated to follow the nearest
		''' polyline segment. It runs only when ModSetup.novice is True. Apart from the 100001-pick
		''' counter there is no normal exit: Esc or an empty pick makes GetEntity throw, the empty
		''' Catch swallows it, and the completion message follows.
		''' </summary>
		Sub AddElevationStringToContourLine(ByVal LayerNameToAddElevationString As String, ByVal TextHeight As Double)


            If ModSetup.novice = True Then

                Dim contourCurrentLayer As String
                ' The target layer is made active before any text is added.
                LayerActive(LayerNameToAddElevationString)
                Prompt("Add Elevation on a Contour Line!" & vbLf)
                Prompt("Select Contour Line from Contour Layer. Press ESC or select wrong for stoping the command." & vbLf)
                myCadUpdate()

                Try
                    Dim counter As Integer = 0
                    Do
                        Dim pickedContourLwpolyline As AutoCAD.AcadLWPolyline
                        Dim entNew As AutoCAD.AcadEntity
                        Dim pointNewSelection As Double()
                        cadApplication.ActiveDocument.Utility.GetEntity(entNew, pointNewSelection, "Select Contour Line:")

                        ' Picks on other layers do nothing, and the loop asks again. A pick on
                        ' CONTOUR is accepted without an object type check, so a non-polyline
                        ' there fails the cast on the next line, which throws and ends the command
                        ' the same way Esc does.
                        If entNew.Layer = "CONTOUR" Or (entNew.Layer = "contour" AndAlso entNew.ObjectName.ToString = "AcDbPolyline") Then
                            pickedContourLwpolyline = entNew
                            Dim myElevation As Double = Math.Round(pickedContourLwpolyline.Elevation, 2)
                            contourCurrentLayer = myElevation.ToString
                            Dim coordin As Double() = pickedContourLwpolyline.Coordinates
                            Dim VarDist As Double, CoordNearestX As Double, CoordNearestY As Double, CoordNearestNextX As Double, CoordNearestNextY As Double
                            Dim Psi_radians As Double
                            ' The starting value is far above any real distance, so the first
                            ' segment tested always becomes the nearest.
                            VarDist = 100000000000000000
                            Dim i As Integer
                            ' Walks each segment between consecutive vertices. For a UBound of 5
                            ' (three vertices), i takes 2 and 4, testing vertex 0 to 1 and then
                            ' vertex 1 to 2. The strict < keeps the earlier segment on ties. With
                            ' a single vertex the loop never runs and the nearest coordinates stay
                            ' at zero.
                            For i = 2 To UBound(coordin) Step 2
                                Dim VarDistTEMP As Double = Geometry.distancetoline(coordin(i - 2), coordin(i - 1), coordin(i), coordin(i + 1), pointNewSelection(0), pointNewSelection(1))
                                If VarDistTEMP < VarDist Then
                                    VarDist = VarDistTEMP
                                    CoordNearestX = coordin(i - 2)
                                    CoordNearestY = coordin(i - 1)
                                    CoordNearestNextX = coordin(i)
                                    CoordNearestNextY = coordin(i + 1)
                                End If
                            Next
                            ' The nearest segment's endpoints go in vertex order to
                            ' Geometry.deftheafi_apo_ena_shmeio_pros_ena_allo, and its result is
                            ' passed to AddText as the rotation.
                            Psi_radians = Geometry.deftheafi_apo_ena_shmeio_pros_ena_allo(CoordNearestX, CoordNearestY, CoordNearestNextX, CoordNearestNextY)
                            ' AddText receives the rounded elevation, the raw pick point and the
                            ' caller's text height.
                            AddText(myElevation, pointNewSelection, TextHeight, "TEXT", Psi_radians, Nothing, 0)
                        End If
                        counter = counter + 1
                    Loop Until counter > 100000
                Catch ex As Exception
                End Try
                Prompt("Command was completed" & vbLf)
                myCadUpdate()
            Else
                Exit Sub
            End If
		End Sub

		Sub createLorlefenReferencePointAndAddPoints(ByVal textHeight As Double, ByVal hasElevation As Boolean, ByVal pinakas_Simion As List(Of String), ByVal time_wait_order_execute As Integer)

            If ModSetup.novice = False Then

                Dim idt_Code, idt_N, idt_E As AutoCAD.AcadAttribute
                Dim idtRef_Code, idtRef_N, idtRef_E As AutoCAD.AcadAttributeReference
                Dim myBlk As AutoCAD.AcadBlock
                Dim i As Integer
                Dim blockIndex As Integer = -1
                Dim myPickedSelectionSet As AutoCAD.AcadSelectionSet
                ' SELECTION_SET_1 gets the same delete-before-add handling as in
                ' SelectBreakLinesForDtm.
                For Each myPickedSelectionSet In cadApplication.ActiveDocument.SelectionSets
                    If myPickedSelectionSet.Name = "SELECTION_SET_1" Then
                        cadApplication.ActiveDocument.SelectionSets.Item("SELECTION_SET_1").Delete()
                        Exit For
                    End If
                Next

                ' Each optional pause blocks the calling thread for time_wait_order_execute
                ' milliseconds; with 0 or a negative value the steps run back to back.
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                Dim SelectionSet As AutoCAD.AcadSelectionSet = cadApplication.ActiveDocument.SelectionSets.Add("SELECTION_SET_1")

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                Dim FilterType(0) As Short
                Dim FilterData(0) As Object

                ' DXF group code 2 is the block name, so this selects every LORLEFEN insert in the
                ' drawing.
                FilterType(0) = 2
                FilterData(0) = "LORLEFEN"

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' Use SelectionSet.Select to select blocks using filters

                SelectionSet.Select(AutoCAD.AcSelect.acSelectionSetAll, , , FilterType, FilterData)
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                ' No LORLEFEN insert exists, so any leftover definition can be deleted and rebuilt
                ' with the current text height.
                If SelectionSet.Count = 0 Then
                    ' Finds the definition by index so it can be deleted. blockIndex stays -1 when
                    ' no definition exists.
                    For i = 0 To cadApplication.ActiveDocument.Blocks.Count - 1
                        myBlk = cadApplication.ActiveDocument.Blocks.Item(i)

                        If myBlk.Name = "LORLEFEN" Then
                            blockIndex = i
                            Exit For
                        End If
                    Next i
                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    If blockIndex >= 0 Then
                        ' Deleting is possible here because no insert references the definition.
                        cadApplication.ActiveDocument.Blocks.Item(blockIndex).Delete()
                    End If
                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    ' A failure from any LayerAdd is ignored, and the rebuild continues.
                    Try
                        LayerAdd("Lorlefen_Points")
                    Catch
                    End Try

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    Try
                        LayerAdd("Lorlefen_code")
                    Catch
                    End Try

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    Try
                        LayerAdd("Lorlefen_E")
                    Catch
                    End Try

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    Try
                        LayerAdd("Lorlefen_N")
                    Catch
                    End Try

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    ' point serves first as the block base point (the origin) and later as the
                    ' insertion point, which is rewritten for each record.
                    Dim point(2), pointIdt(2) As Double
                    point(0) = 0
                    point(1) = 0
                    point(2) = 0

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    LayerActive("Lorlefen_Points")

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    myBlk = cadApplication.ActiveDocument.Blocks.Add(point, "LORLEFEN")

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    ' The point entity sits at the block origin, so it lands exactly on each
                    ' insertion point.
                    myBlk.AddPoint(point)

                    ' Attribute positions are offsets from the origin, scaled by textHeight. With
                    ' textHeight 2, the code sits at (1, 2.6), the E attribute at (1, 0) and the N
                    ' attribute at (1, -2.6): half a height to the right of the point and 1.3
                    ' heights apart.
                    pointIdt(0) = point(0) + textHeight / 2
                    pointIdt(1) = point(1) + textHeight * 1.3
                    pointIdt(2) = point(2)

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    LayerActive("Lorlefen_code")

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    ' The arguments are height 1, normal mode, an empty prompt, the position, the
                    ' tag and a default value. A new attribute is placed on the active layer,
                    ' which is why a layer is activated before each one is added.
                    idt_Code = myBlk.AddAttribute(1, AutoCAD.AcAttributeMode.acAttributeModeNormal, "", pointIdt, "Point_id", "Id")

                    pointIdt(0) = point(0) + textHeight / 2
                    pointIdt(1) = point(1)
                    pointIdt(2) = point(2)

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    LayerActive("Lorlefen_E")

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    idt_E = myBlk.AddAttribute(1, AutoCAD.AcAttributeMode.acAttributeModeNormal, "", pointIdt, "Point_Easting", "E")

                    pointIdt(0) = point(0) + textHeight / 2
                    pointIdt(1) = point(1) - textHeight * 1.3
                    pointIdt(2) = point(2)

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    ' This sets the active layer through the Layers collection directly.
                    ' Layers.Item throws if Lorlefen_N is missing, so it depends on the LayerAdd
                    ' above having created it.
                    cadApplication.ActiveDocument.ActiveLayer = cadApplication.ActiveDocument.Layers.Item("Lorlefen_N")

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    idt_N = myBlk.AddAttribute(1, AutoCAD.AcAttributeMode.acAttributeModeNormal, "", pointIdt, "Point_Northing", "N")

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    LayerActive("Lorlefen_notes")

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If

                    Dim TmpArrSt() As String
                    Dim TmpItemString, ItemCodeName, ItemPointNotes As String
                    Dim ItemNorthing, ItemEasting, ItemElevation As Double

                    ' The definition's attribute values and heights are rewritten before every
                    ' insert, so each new reference takes the current record's texts and
                    ' textHeight from the definition.
                    For i = 0 To pinakas_Simion.Count - 1

                        TmpItemString = pinakas_Simion(i)

                        TmpArrSt = TmpItemString.Split("@"c)

                        ItemCodeName = TmpArrSt(0)
                        ItemEasting = TmpArrSt(1)
                        ItemNorthing = TmpArrSt(2)
                        ItemElevation = TmpArrSt(3)
                        ItemPointNotes = TmpArrSt(4)

                        point(0) = ItemEasting
                        point(1) = ItemNorthing

                        If hasElevation = False Then
                            point(2) = 0
                        Else
                            point(2) = ItemElevation
                        End If

                        idt_Code.TextString = ItemCodeName
                        idt_Code.Height = textHeight

                        idt_E.TextString = ItemElevation.ToString
                        idt_E.Height = textHeight

                        idt_N.TextString = ItemPointNotes
                        idt_N.Height = textHeight


                        ' A uniform scale of 1 and a rotation of 0 keep the attribute offsets
                        ' exactly as defined.
                        cadApplication.ActiveDocument.ModelSpace.InsertBlock(point, "LORLEFEN", 1, 1, 1)
                        If time_wait_order_execute > 0 Then
                            System.Threading.Thread.Sleep(time_wait_order_execute)
                        End If

                        ' The count uses i + 1, so the first record reports 1.
                        cadApplication.ActiveDocument.Utility.Prompt("Created " & (i + 1) & " Points " & vbLf)

                        If time_wait_order_execute > 0 Then
                            System.Threading.Thread.Sleep(time_wait_order_execute)
                        End If
                        myCadUpdate()

                        If time_wait_order_execute > 0 Then
                            System.Threading.Thread.Sleep(time_wait_order_execute)
                        End If
                    Next
                    cadApplication.ActiveDocument.Utility.Prompt("Command was Completed" & vbLf)
                    cadApplication.ActiveDocument.Utility.Prompt("Create Reference Point from Utilities Tab and Project the Points" & vbLf)
                    ' Any exception from myAppActivate is ignored, so the command still ends
                    ' normally.
                    Try
                        myAppActivate()
                    Catch ex As Exception
                    End Try

                Else

                    ' The definition is already in use and is kept unchanged, so its layout and
                    ' attribute heights stay as they were when it was built. Values are written on
                    ' each new reference instead.
                    Dim point(2) As Double
                    Dim ItemCodeName, ItemPointNotes As String
                    Dim ItemNorthing, ItemEasting, ItemElevation As Double
                    Dim TmpArrSt() As String
                    Dim TmpItemString As String

                    Dim myBlkRef As AutoCAD.AcadBlockReference
                    ' The first selected insert is held only until the first InsertBlock below
                    ' replaces the variable.
                    myBlkRef = SelectionSet.Item(0)

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    LayerActive("Lorlefen_code")

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    For ii As Integer = 0 To pinakas_Simion.Count - 1

                        TmpItemString = pinakas_Simion(ii)

                        TmpArrSt = TmpItemString.Split("@"c)

                        ItemCodeName = TmpArrSt(0)
                        ItemEasting = TmpArrSt(1)
                        ItemNorthing = TmpArrSt(2)
                        ItemElevation = TmpArrSt(3)
                        ItemPointNotes = TmpArrSt(4)

                        point(0) = ItemEasting
                        point(1) = ItemNorthing

                        If hasElevation = False Then
                            point(2) = 0
                        Else
                            point(2) = ItemElevation
                        End If

                        If time_wait_order_execute > 0 Then
                            System.Threading.Thread.Sleep(time_wait_order_execute)
                        End If
                        myBlkRef = cadApplication.ActiveDocument.ModelSpace.InsertBlock(point, "LORLEFEN", 1, 1, 1)
                        If time_wait_order_execute > 0 Then
                            System.Threading.Thread.Sleep(time_wait_order_execute)
                        End If
                        ' GetAttributes returns the reference's attribute array. Entries are
                        ' matched by tag rather than by position, so their order in the definition
                        ' does not matter.
                        Dim myBlkAttrs As Object = myBlkRef.GetAttributes()
                        For j As Integer = 0 To UBound(myBlkAttrs)

                            Dim idt As AutoCAD.AcadAttributeReference

                            idt = myBlkAttrs(j)

                            If idt.TagString = "Point_Easting" Then
                                idtRef_E = idt
                            ElseIf idt.TagString = "Point_Northing" Then
                                idtRef_N = idt
                            ElseIf idt.TagString = "Point_id" Then
                                idtRef_Code = idt
                            End If
                        Next j
                        idtRef_Code.TextString = ItemCodeName
                        idtRef_E.TextString = ItemElevation.ToString
                        idtRef_N.TextString = ItemPointNotes
                        cadApplication.ActiveDocument.Utility.Prompt("Add Coordinates to " & (ii + 1) & " Points " & vbLf)

                        If time_wait_order_execute > 0 Then
                            System.Threading.Thread.Sleep(time_wait_order_execute)
                        End If
                        myCadUpdate()

                        If time_wait_order_execute > 0 Then
                            System.Threading.Thread.Sleep(time_wait_order_execute)
                        End If
                    Next

                    cadApplication.ActiveDocument.Utility.Prompt("Command was Completed" & vbLf)
                    cadApplication.ActiveDocument.Utility.Prompt("Create Reference Point from Utilities Tab and Project the Points" & vbLf)
                    Try
                        myAppActivate()
                    Catch ex As Exception
                    End Try
                End If
            End If

        End Sub
	End Class
End Class
