' Lets the user pick a window in the active drawing through COM automation and turns what lies
' inside it into data. SelectLorlefenPointsForDtm asks for two corners once, then fills two named
' crossing selection sets over that same window: one for block references named GA_ELEVATION and
' one for POINT entities. It returns each hit as an "X,Y,Z" string, with all block records ahead
' of all point records. selectAllEntitiesWindow first copies every layer into the temporary layer
' list, then fills the window selection set, which is stored through a property backed by
' exportSset. The selected-entity lists are exposed only through read-only properties.
Imports System.Collections.Generic
Imports AcadApplication = AutoCAD.AcadApplication
Imports System.Threading


Imports System.Runtime.InteropServices.Marshal


Partial Public Class acad2021_x64_300

Partial Public Class Class_CadCommands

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
    ''' Reads and writes exportSset directly, so assigning a new set here replaces whatever
    ''' exportSset held for other code in the class.
    ''' </summary>
    Private Property windowSelectionSet As AutoCAD.AcadSelectionSet
        Get
            Return exportSset
        End Get
        Set(value As AutoCAD.AcadSelectionSet)
            exportSset = value
        End Set
    End Property

    ''' <summary>
    ''' time_wait_order_execute is a pause in milliseconds placed between the automation calls. Both
    ''' selections reuse the corners p1 and p2, so the user picks the window only once.
    ''' </summary>
    Public Function SelectLorlefenPointsForDtm(
                                 Optional time_wait_order_execute As Integer = 75
                               ) As List(Of String)

        Dim result_list_of_records As List(Of String) = New List(Of String)

        '    Deletes first the selection set
        For Each sel As AutoCAD.AcadSelectionSet In cadApplication.ActiveDocument.SelectionSets
            ' Any set with this name is deleted first, because SelectionSets.Add fails on a name
            ' that already exists; the loop stops at the first match.
            If sel.Name = "LORLEFEN_DTM" Then
                cadApplication.ActiveDocument.SelectionSets.Item("LORLEFEN_DTM").Delete()
                Exit For
            End If
        Next

        Thread.Sleep(time_wait_order_execute)

        Dim SelText As AutoCAD.AcadSelectionSet

        SelText = cadApplication.ActiveDocument.SelectionSets.Add("LORLEFEN_DTM")

        Thread.Sleep(time_wait_order_execute)

        ' Create a filter for blocks by name.
        Dim ftype(0) As Short
        Dim fdata(0) As Object

        ' DXF group code 2 filters by block name, so only inserts of the GA_ELEVATION block pass
        ' the filter.
        ftype(0) = 2
        fdata(0) = "GA_ELEVATION"
        ' Prompt the user for a selection window.
        Dim p1 As Double()
        Dim p2 As Double()
        p1 = GetPoint("Select the top left")

        p2 = GetCorner(p1, "Select the bottom right")


        Thread.Sleep(time_wait_order_execute)

        ' A crossing selection also takes objects that only touch the window edge, not just those
        ' wholly inside it.
        SelText.Select(AutoCAD.AcSelect.acSelectionSetCrossing, p1, p2, ftype, fdata)

        Thread.Sleep(time_wait_order_execute)

        Prompt("Number of GA_ELEVATION references in the selection window: ")


        ' Cycle through each block and read its elevation attribute.
        Dim x As Integer = 0

        Dim blk As AutoCAD.AcadBlockReference
        Dim Z_ As Double

        Dim str1 As String

        Thread.Sleep(time_wait_order_execute)

        ' The block-name filter is what makes every item here a block reference, so the typed loop
        ' variable holds.
        For Each blk In SelText
            Thread.Sleep(time_wait_order_execute)
            Prompt("Показва се номер и брой на COGO ТОЧКИ- " & x + 1)
            Thread.Sleep(time_wait_order_execute)

            Dim pt As Double()
            pt = blk.InsertionPoint

            ' Z_ is reset for each block, so a block with no GA_ELEVATION attribute gets 0 instead
            ' of the previous block's value.
            Z_ = 0
            Dim varAtts = blk.GetAttributes
            Dim varAtt As AutoCAD.AcadAttributeReference
            Thread.Sleep(time_wait_order_execute)
            ' If a block carries several GA_ELEVATION attributes, the last one read sets Z_.
            For i = 0 To UBound(varAtts)
                varAtt = varAtts(i)
                Dim TagName As String
                TagName = varAtt.TagString

                If TagName = "GA_ELEVATION" Then

                    Try
                        ' The attribute text is converted implicitly, which follows the current
                        ' culture. Text that cannot be converted falls into the Catch and leaves Z
                        ' at 0.
                        Z_ = varAtt.TextString
                    Catch ex As Exception
                        Z_ = 0
                    End Try

                End If
            Next i
            ' X and Y come from the insertion point, and Z comes from the attribute rather than
            ' the point. For example, an insertion at (100.5, 200) with attribute "12.3" gives
            ' "100.5,200,12.3".
            str1 = pt(0).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & pt(1).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & Z_.ToString(System.Globalization.CultureInfo.InvariantCulture)

            result_list_of_records.Add(str1)

            ' x is not reset before the second loop, so the point prompts keep counting on from
            ' the number of blocks.
            x = x + 1
        Next blk


        '==================================================================
        ' Create a selection set.

        '   Deletes first the selection set
        For Each sel As AutoCAD.AcadSelectionSet In cadApplication.ActiveDocument.SelectionSets
            If sel.Name = "LORLEFEN_DTM_POINTS" Then
                cadApplication.ActiveDocument.SelectionSets.Item("LORLEFEN_DTM_POINTS").Delete()
                Exit For
            End If
        Next

        Thread.Sleep(time_wait_order_execute)

        Dim SelText1 As AutoCAD.AcadSelectionSet

        SelText1 = cadApplication.ActiveDocument.SelectionSets.Add("LORLEFEN_DTM_POINTS")

        Thread.Sleep(time_wait_order_execute)

        ' Create a filter for point entities.
        Dim ftype1(0) As Short
        Dim fdata1(0) As Object

        ' Group code 0 filters by entity type, so only POINT entities are taken.
        ftype1(0) = 0
        fdata1(0) = "POINT"

        Thread.Sleep(time_wait_order_execute)

        SelText1.Select(AutoCAD.AcSelect.acSelectionSetCrossing, p1, p2, ftype1, fdata1)

        Thread.Sleep(time_wait_order_execute)

        For Each apoint As AutoCAD.AcadPoint In SelText1
            Thread.Sleep(time_wait_order_execute)
            Prompt("Показва се номер и брой на ЧЕРТЕЖНИ ТОЧКИ- " & x + 1)
            Thread.Sleep(time_wait_order_execute)

            Dim ptr(2) As Double
            ptr = apoint.Coordinates
            ' Each point gives its own three coordinates, including its own Z.
            str1 = ptr(0).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & ptr(1).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & ptr(2).ToString(System.Globalization.CultureInfo.InvariantCulture)

            result_list_of_records.Add(str1)

            x = x + 1
        Next apoint

        Return result_list_of_records

    End Function


    ''' <summary>
    ''' This property and the ones below return the list instance itself, so callers can change its
    ''' contents.
    ''' </summary>
    Public ReadOnly Property XTempListOfLayers As List(Of mylayer)
        Get
            Return _xTempListOfLayers
        End Get
    End Property

    Public ReadOnly Property ListOfSelectedLayers As List(Of mylayer)
        Get
            Return _listOfSelectedLayers
        End Get
    End Property

    Public ReadOnly Property ListOfSelectedLwPolylines As List(Of mylwPoliline)
        Get
            Return _listOfSelectedLwPolylines
        End Get
    End Property

    Public ReadOnly Property ListOfSelectedPoints As List(Of myPoint)
        Get
            Return _listOfSelectedPoints
        End Get
    End Property

    Public ReadOnly Property ListOfSelected3dPolylines As List(Of my3dPolyline)
        Get
            Return _listOfSelected3dPolylines
        End Get
    End Property

    Public ReadOnly Property ListOfSelectedLines As List(Of myLine)
        Get
            Return _listOfSelectedLines
        End Get
    End Property

    Public ReadOnly Property ListOfSelectedTexts As List(Of myText)
        Get
            Return _listOfSelectedTexts
        End Get
    End Property

    Public ReadOnly Property ListOfSelectedMTexts As List(Of myMText)
        Get
            Return _listOfSelectedMTexts
        End Get
    End Property

    Public ReadOnly Property ListOfSelectedCircles As List(Of myCircle)
        Get
            Return _listOfSelectedCircles
        End Get
    End Property

    Public ReadOnly Property ListOfSelected3dFaces As List(Of my3dFace)
        Get
            Return _listOfSelected3dFaces
        End Get
    End Property

    Public Sub selectAllEntitiesWindow()

        ' Nothing happens unless isapplicable(getpwd) returns True.
        If isapplicable(getpwd) Then

            Try
                ' A failure to activate the application is ignored, so prompting still goes ahead.
                myAppActivate()
            Catch ex As Exception
            End Try

            Prompt("Избери обекти за разбор...")
            Prompt("Select elements for parsing...")

            ' Clearing first stops the layer snapshot from growing across calls; the list must
            ' already exist before this call.
            _xTempListOfLayers.Clear()

            For Each lyr As AutoCAD.AcadLayer In cadApplication.ActiveDocument.Layers

                Dim new_mylayer As New mylayer

                new_mylayer.LayerName = lyr.Name
                ' The colour is stored as the text of its colour index.
                new_mylayer.LayerColor = lyr.TrueColor.ColorIndex.ToString

                new_mylayer.LayerOn = lyr.LayerOn

                new_mylayer.layerFreeze = lyr.Freeze

                new_mylayer.Layerlineweight = lyr.Lineweight

                _xTempListOfLayers.Add(new_mylayer)
            Next

            Dim P1(2), P2(2) As Double

            P1 = cadApplication.ActiveDocument.Utility.GetPoint(, "Select a point: ")
            P2 = cadApplication.ActiveDocument.Utility.GetCorner(P1, "Select the second corner: ")

            Try
                ' If Add fails, the name is assumed to be taken, so that set is deleted and
                ' created again.
                windowSelectionSet = cadApplication.ActiveDocument.SelectionSets.Add("TEMP_SELECTION_FOR_PARSING")
            Catch ex As Exception
                ' The selection set already exists
                cadApplication.ActiveDocument.SelectionSets.Item("TEMP_SELECTION_FOR_PARSING").Delete()
                windowSelectionSet = cadApplication.ActiveDocument.SelectionSets.Add("TEMP_SELECTION_FOR_PARSING")
            End Try


            ' No filter is passed here, so every entity crossing the window is selected.
            windowSelectionSet.Select(AutoCAD.AcSelect.acSelectionSetCrossing, P1, P2)

        End If
    End Sub

End Class
End Class
