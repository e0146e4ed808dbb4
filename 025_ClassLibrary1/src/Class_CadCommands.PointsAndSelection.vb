' Reads and edits "LORLEFEN POINT" block inserts in the active AutoCAD document through COM
' interop, and exposes lists of selected objects as read-only properties. Each selection routine
' uses a named selection set. It deletes that set if it already exists, creates it again, and
' fills it through a DXF filter: group 2 for block name, group 0 for entity type. It then walks
' the results and reads the Id, Ypsos and LORLEFEN_ID attributes. getListOfLorlefenPoints and
' SelectLorlefenPointsForDtm turn those values into text records for the caller, while
' changeLorlefenPointsTextHeight rewrites attribute positions and heights in place. All document
' access goes through ThisDrawing, so every routine acts on whichever document is active when it
' is called.
Imports Microsoft.VisualBasic
Imports System
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.ComponentModel

Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common


Partial Public Class acad2009_x32_300

    Partial Public Class Class_CadCommands

        ''' <summary>
        ''' Returns the application object, not a document; each method here reaches the drawing
        ''' through its ActiveDocument, read again on every call.
        ''' </summary>
        Private ReadOnly Property ThisDrawing As AcadApplication
            Get
                Return acad
            End Get
        End Property
        ''' <summary>
        ''' Backing fields for the read-only list properties at the end of the class; each property
        ''' returns the field's own List reference, so changes a caller makes to it are seen here
        ''' too.
        ''' </summary>
        Private _xTempListOfLayers As List(Of mylayer)
        Private _listOfSelectedLayers As List(Of mylayer)
        Private _listOfSelectedLwPolylines As List(Of mylwPoliline)
        Private _listOfSelectedPoints As List(Of myPoint)
        Private _listOfSelected3dPolylines As List(Of my3dPolyline)
        Private _listOfSelectedLines As List(Of myLine)
        Private _listOfSelectedTexts As List(Of myText)
        Private _listOfSelectedMTexts As List(Of myMText)
        Private _listOfSelectedCircles As List(Of myCircle)
        Private _listOfSelected3dFaces As List(Of my3dFace)


        ''' <summary>
        ''' Appends one record per "LORLEFEN POINT" insert in the whole drawing to the two
        ''' caller-supplied lists, keeping whatever they already hold. time_wait_order_execute is a
        ''' pause in milliseconds between selection-set steps; zero or less skips every pause.
        ''' </summary>
        Public Sub getListOfLorlefenPoints(ByRef ListofTaximetrikon As List(Of String), _
                                                        ByRef listofStaseon As List(Of String), _
                                        Optional ByVal time_wait_order_execute As Integer = 100)

            Dim pID, pidKef, pidLorlefen As String
            Dim i As Integer
            Dim ss As AcadSelectionSet
            Dim byTypes(0) As Short
            Dim byAttributes(0) As Object

            ' The set name is fixed, so a set left by an earlier run is deleted before Add creates
            ' it again; Exit For stops the walk right after the collection has changed.
            For Each item As AcadSelectionSet In ThisDrawing.ActiveDocument.SelectionSets
                If item.Name = "Get_Cad_Points" Then
                    ThisDrawing.ActiveDocument.SelectionSets.Item("Get_Cad_Points").Delete()
                    Exit For
                End If
            Next
            If time_wait_order_execute > 0 Then Thread.Sleep(time_wait_order_execute)
            ss = ThisDrawing.ActiveDocument.SelectionSets.Add("Get_Cad_Points")


            ' Filter group code 2 matches the block name and acSelectionSetAll scans the whole
            ' drawing, so only "LORLEFEN POINT" inserts are collected.
            byTypes(0) = 2
            byAttributes(0) = "LORLEFEN POINT"
            If time_wait_order_execute > 0 Then Thread.Sleep(time_wait_order_execute)

            ss.Select(Autodesk.AutoCAD.Interop.Common.AcSelect.acSelectionSetAll, , , byTypes, byAttributes)

            If time_wait_order_execute > 0 Then Thread.Sleep(time_wait_order_execute)

            If ss.Count > 0 Then
                For Each item As AcadBlockReference In ss
                    ' Cleared for each block so that an attribute missing on this insert does not
                    ' carry over the previous block's value.
                    pID = Nothing
                    pidKef = Nothing
                    pidLorlefen = Nothing
                    Dim insertionPndIn3dCoord As Object = item.InsertionPoint
                    Dim attr As Object = item.GetAttributes
                    For i = 0 To UBound(attr)
                        Dim itm As AcadAttributeReference = attr(i)
                        ' Tags are compared as exact text; if a tag occurs more than once on a
                        ' block, the last match wins.
                        If itm.TagString = "Id" Then
                            pID = itm.TextString
                        ElseIf itm.TagString = "Ypsos" Then
                            pidKef = itm.TextString
                        ElseIf itm.TagString = "LORLEFEN_ID" Then
                            pidLorlefen = itm.TextString
                        End If
                    Next
                    ' A numeric Id goes to the first list as a TIN point, anything else to the
                    ' second as a STASX point. Z is taken from the Ypsos attribute text, not from
                    ' the insertion point. For example, Id "12" at (100.5, 200.25) with Ypsos
                    ' "35.10" and LORLEFEN_ID "7" gives "12:=TIN:POINT(100.5,200.25,35.10,7".
                    If IsNumeric(pID) Then
                        Dim insertionPoint As String = pID & ":=TIN:POINT(" & insertionPndIn3dCoord(0) & "," & insertionPndIn3dCoord(1) & "," & pidKef & "," & pidLorlefen
                        ListofTaximetrikon.Add(insertionPoint)
                    Else
                        ' Also reached when the block has no Id attribute: IsNumeric(Nothing) is
                        ' False, so the record starts with ":=STASX" and has an empty Id.
                        Dim insertionPoint As String = pID & ":=STASX:POINT(" & insertionPndIn3dCoord(0) & "," & insertionPndIn3dCoord(1) & "," & pidKef & "," & pidLorlefen
                        listofStaseon.Add(insertionPoint)
                    End If
                Next
            End If

        End Sub

        ''' <summary>
        ''' Asks once for a new text height and applies it to the Ypsos, Id and LORLEFEN_ID
        ''' attributes of every "LORLEFEN POINT" insert in the drawing. It also forces their
        ''' rotation to zero and copies each attribute's Z from its block's insertion point.
        ''' </summary>
        Public Sub changeLorlefenPointsTextHeight()

            Dim i As Integer
            Dim ss As AcadSelectionSet
            Dim byTypes(0) As Short
            Dim byAttributes(0) As Object

            For Each item As AcadSelectionSet In ThisDrawing.ActiveDocument.SelectionSets
                If item.Name = "change_LORLEFEN_TextHeight" Then
                    ThisDrawing.ActiveDocument.SelectionSets.Item("change_LORLEFEN_TextHeight").Delete()
                    Exit For
                End If
            Next

            ss = ThisDrawing.ActiveDocument.SelectionSets.Add("change_LORLEFEN_TextHeight")


            byTypes(0) = 2
            byAttributes(0) = "LORLEFEN POINT"

            ss.Select(Autodesk.AutoCAD.Interop.Common.AcSelect.acSelectionSetAll, , , byTypes, byAttributes)
            ' With no matching inserts the user gets a message and GetReal is never called.
            If ss.Count = 0 Then
                lorlefen_message("Δεν επιλέχθηκαν σημεία αναφοράς.", "")
                Return
            End If

            If ss.Count > 0 Then
                Dim LORLEFEN_Text_Height As Double = GetReal("Δώσε Νέο Ύψος Κειμένου Σημείων Αναφοράς <1.5>")

                ' Lays the three labels out as a column beside the insertion point, shifted right
                ' by half the height and spaced 1.3 heights apart. With height 1.5: Ypsos at
                ' (x+0.75, y+1.95), Id at (x+0.75, y), LORLEFEN_ID at (x+0.75, y-1.95).
                For Each item As AcadBlockReference In ss

                    ' Separate arrays per tag, created fresh for each block, because each one is
                    ' handed to a different attribute's InsertionPoint.
                    Dim tempPnt(0 To 2) As Double
                    Dim tempPnt_id(0 To 2) As Double
                    Dim tempPnt_lorlefen_id(0 To 2) As Double

                    Dim insertionPndIn3dCoord As Object = item.InsertionPoint
                    Dim attr As Object = item.GetAttributes
                    For i = 0 To UBound(attr)
                        Dim itm As AcadAttributeReference = attr(i)
                        If itm.TagString = "Ypsos" Then
                            tempPnt(0) = insertionPndIn3dCoord(0) + (LORLEFEN_Text_Height / 2)
                            tempPnt(1) = insertionPndIn3dCoord(1) + (LORLEFEN_Text_Height * 1.3)
                            tempPnt(2) = insertionPndIn3dCoord(2)
                            itm.InsertionPoint = tempPnt
                            itm.Height = LORLEFEN_Text_Height
                            itm.Rotation = 0
                        ElseIf itm.TagString = "Id" Then
                            tempPnt_id(0) = insertionPndIn3dCoord(0) + (LORLEFEN_Text_Height / 2)
                            tempPnt_id(1) = insertionPndIn3dCoord(1)
                            tempPnt_id(2) = insertionPndIn3dCoord(2)
                            itm.InsertionPoint = tempPnt_id
                            itm.Height = LORLEFEN_Text_Height
                            itm.Rotation = 0
                        ElseIf itm.TagString = "LORLEFEN_ID" Then
                            tempPnt_lorlefen_id(0) = insertionPndIn3dCoord(0) + (LORLEFEN_Text_Height / 2)
                            tempPnt_lorlefen_id(1) = insertionPndIn3dCoord(1) - (LORLEFEN_Text_Height * 1.3)
                            tempPnt_lorlefen_id(2) = insertionPndIn3dCoord(2)
                            itm.InsertionPoint = tempPnt_lorlefen_id
                            itm.Height = LORLEFEN_Text_Height
                            itm.Rotation = 0
                        End If
                    Next
                Next
            End If

            ' Only reached when at least one insert was found, since the empty case returns
            ' earlier; it runs once after all blocks are edited.
            myCadUpdate()
        End Sub

        ''' <summary>
        ''' Looks in the block table for a definition named "LORLEFEN POINT" and returns True at the
        ''' first match. A drawing that holds the definition but no inserts of it still gives True.
        ''' </summary>
        Public Function checkIfdcadPointBlockExist() As Boolean

            Dim blckname As String
            Dim i As Integer
            Dim blck As AcadBlock

            blckname = "LORLEFEN POINT"

            For i = 0 To ThisDrawing.ActiveDocument.Blocks.Count - 1
                blck = ThisDrawing.ActiveDocument.Blocks.Item(i)
                If blck.Name = blckname Then
                    Return True
                End If
            Next

            Return False


        End Function

        ''' <summary>
        ''' Returns "x,y,z" strings for a TIN from one picked window. The first pass reads "LORLEFEN
        ''' POINT" blocks, taking Z from Ypsos. The second pass reads POINT entities, taking their
        ''' own Z.
        ''' </summary>
        Public Function SelectLorlefenPointsForDtm(Optional ByVal time_wait_order_execute As Integer = 75) As List(Of String)

            ' Holds block records first, then POINT records; it is empty when the window contains
            ' neither.
            Dim myListOfpoints As New List(Of String)

            Dim j As Integer
            Dim InsertPointAs3dCoord As Double()
            Dim z As Double

            Dim i As Integer
            Dim ss As AcadSelectionSet
            Dim ss_points As AcadSelectionSet
            Dim byTypes() As Short
            Dim byAttributes() As Object
            Dim Corner1() As Double
            Dim Corner2() As Double
            Dim item As AcadBlockReference
            Dim point_item As AcadPoint
            Dim strx As String
            Dim attr As Object

            'Find Active SelectionSets
            For Each ss In ThisDrawing.ActiveDocument.SelectionSets
                If ss.Name = "Select_lorlefen_Points_for_DTM" Then
                    ThisDrawing.ActiveDocument.SelectionSets.Item("Select_lorlefen_Points_for_DTM").Delete()
                    Exit For
                End If
            Next
            ' Unlike getListOfLorlefenPoints, these pauses are not guarded. Thread.Sleep throws on
            ' negative values other than -1 and blocks forever on -1, so the argument should be
            ' zero or more.
            Thread.Sleep(time_wait_order_execute)
            ss = ThisDrawing.ActiveDocument.SelectionSets.Add("Select_lorlefen_Points_for_DTM")
            Thread.Sleep(time_wait_order_execute)

            ReDim byTypes(0)
            ReDim byAttributes(0)
            byTypes(0) = 2
            byAttributes(0) = "LORLEFEN POINT"

            'Select items
            Corner1 = GetPoint("Επέλεξε την 1η γωνία πλαισίου")
            Corner2 = GetCorner(Corner1, "Επέλεξε τη 2η γωνία πλαισίου")
            Thread.Sleep(time_wait_order_execute)
            ' A crossing selection takes objects lying inside the window as well as those touching
            ' its edges, filtered here to the block name.
            ss.Select(AcSelect.acSelectionSetCrossing, Corner1, Corner2, byTypes, byAttributes)

            Thread.Sleep(time_wait_order_execute)
            Prompt("Επεξεργασία Σημείων Αναφοράς")
            Thread.Sleep(time_wait_order_execute)

            For Each item In ss
                Thread.Sleep(time_wait_order_execute)
                ' j is never reset between the passes, so with 3 blocks and 2 points the prompts
                ' run from 1 to 5.
                Prompt("Επεξεργασία σημείου: " & j + 1)
                Thread.Sleep(time_wait_order_execute)

                InsertPointAs3dCoord = item.InsertionPoint
                attr = item.GetAttributes
                ' Reset per block: without a Ypsos attribute Z stays 0. A Ypsos text that CDbl
                ' cannot convert, including an empty one, also gives 0 through the Catch.
                z = 0

                Thread.Sleep(time_wait_order_execute)
                For i = 0 To UBound(attr)
                    Dim itm As AcadAttributeReference = attr(i)
                    If itm.TagString = "Ypsos" Then
                        Try
                            z = CDbl(itm.TextString)
                        Catch ex As Exception
                            z = 0
                        End Try
                    End If
                Next
                strx = InsertPointAs3dCoord(0) & "," & InsertPointAs3dCoord(1) & "," & z
                myListOfpoints.Add(strx)
                j = j + 1
            Next

            'Find Active SelectionSets
            For Each ss_points In ThisDrawing.ActiveDocument.SelectionSets
                If ss_points.Name = "Select_Points" Then
                    ThisDrawing.ActiveDocument.SelectionSets.Item("Select_Points").Delete()
                    Exit For
                End If
            Next
            Thread.Sleep(time_wait_order_execute)
            ss_points = ThisDrawing.ActiveDocument.SelectionSets.Add("Select_Points")
            Thread.Sleep(time_wait_order_execute)

            ReDim byTypes(0)
            ReDim byAttributes(0)
            ' Group 0 filters by entity type, so this pass takes POINT entities only and uses the
            ' entity's own Z.
            byTypes(0) = 0
            byAttributes(0) = "POINT"

            'Select items
            Thread.Sleep(time_wait_order_execute)
            ss_points.Select(AcSelect.acSelectionSetCrossing, Corner1, Corner2, byTypes, byAttributes)
            Thread.Sleep(time_wait_order_execute)

            For Each point_item In ss_points
                Thread.Sleep(time_wait_order_execute)
                Prompt("Επεξεργασία σημείου: " & j + 1)
                Thread.Sleep(time_wait_order_execute)

                Dim koordPoint(0 To 2) As Double
                ' Coordinates replaces the array just created; a point at (10, 20, 5) gives the
                ' record "10,20,5".
                koordPoint = point_item.Coordinates
                Dim coordString As String = koordPoint(0) & "," & koordPoint(1) & "," & koordPoint(2)
                myListOfpoints.Add(coordString)
                j = j + 1
            Next

            Return myListOfpoints

        End Function

        '***********************************************************************************************************************
#Region " Getting Selected Objects as Classes "
        ''' <summary>
        ''' Each property below returns its backing field as it stands, with no copy and no creation
        ''' on first access.
        ''' </summary>
        Public ReadOnly Property XTempListOfLayers() As List(Of mylayer)
            Get
                Return _xTempListOfLayers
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
#End Region
        '*****************************************************************************************

    End Class ' Class_cadCommands


End Class
