' Three public commands and one helper drive the active IntelliCAD document through
' `_cadApplication`. One command lets the user pick polylines repeatedly and writes each one's
' rounded elevation as text at the picked point, rotated to the nearest segment. Two commands take
' '@'-separated point lines and insert one copy of a block per line. They either build the block
' with three attribute definitions at the origin, or reuse a block already inserted in the drawing
' and fill its attributes by tag. The helper gathers the coordinate arrays of all matching point
' entities into the caller's list. Each method begins with a `ResourceStrings.eWVHxdvdya` check
' that can end it at once, and many steps are separated by an optional sleep of
' `time_wait_order_execute` milliseconds.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System
Imports System.Runtime.InteropServices
Imports Localization

Partial Public Class ixneNex
    Partial Public Class Class_CadCommands_elmeTo

#Region "elmeTo_Commands 4th Part"

#Region "FROM_LORLEFEN_STUFF"
#Region "create lorlefen UNIVERSAL LEVEL REFERENCE POINT"
        ''' <summary>
        ''' Loops over user picks until an exception leaves the loop. Each accepted pick adds a text
        ''' of the polyline's first-vertex Z, rounded to two decimals, at the picked point on the
        ''' layer made active below, with height `TextHeight`.
        ''' </summary>
        Public Sub AddElevationStringToContourLine(ByVal LayerNameToAddElevationString As String, ByVal TextHeight As System.Double)
            ' The sub returns without prompting or changing the active layer when the check at
            ' index 68 is False.
            If Not ResourceStrings.eWVHxdvdya(68) Then Exit Sub

            Dim oCadElement As IntelliCAD.Entity
            oCadElement = Nothing

            Dim Cad3Point As IntelliCAD.Point
            Cad3Point = New IntelliCAD.Point

            Dim somePolyline As IntelliCAD.Polyline3D

            Dim coords() As Double

            Dim dist_min_all_nodes As Double

            Dim textToAdd_as_string As String

            Dim ft As Double

            Dim ii As Integer

            Dim jj As Integer

            Dim X_initial_Anagnostis_point As Double, Y_initial_Anagnostis_point As Double

            Dim X_new_Anagnostis_point As Double, Y_new_Anagnostis_point As Double

            Dim dist_to_Anagnostis_point As Double

            Dim alignment_angle_text As Double

            Dim Coord_Of_Point_for_text_alignment() As Double

            ' Made active before the loop, so every text added by `AddText` below is created while
            ' this layer is current.
            LayerActive(LayerNameToAddElevationString)

            Prompt(ResourceStrings.ekyHrWWdEQ(6794))
            Prompt(ResourceStrings.ekyHrWWdEQ(6928))

            ' Any exception thrown inside the loop is caught and discarded. The picking loop then
            ' ends and control goes straight to the closing prompt, so the catch is the normal way
            ' this command finishes.
            Try
                ' Bounds the number of picks at 100001; in practice the loop runs until something
                ' inside it throws.
                For ii = 0 To 100000
                    _cadApplication.ActiveDocument.Utility.GetEntity(oCadElement, Cad3Point, ResourceStrings.ekyHrWWdEQ(6936))


                    ' Only entities on one of two named layers whose `EntityName` equals a third
                    ' string are labelled. Any other pick is ignored and the next pick follows.
                    If oCadElement.Layer = ResourceStrings.ekyHrWWdEQ(7064) Or oCadElement.Layer = ResourceStrings.ekyHrWWdEQ(7078) Then
                        If oCadElement.EntityName = ResourceStrings.ekyHrWWdEQ(7092) Then
                            ' Under `Option Strict Off` the entity is assigned to the `Polyline3D`
                            ' variable with an implicit late-bound conversion.
                            somePolyline = oCadElement

                            ' The coordinates come back as a flat array of x, y, z triples, so
                            ' index 2 is the Z of the first vertex. For example, with 123.456
                            ' there, `ft` becomes 123.46.
                            coords = _cadApplication.Library.ConvertPointsToArray(somePolyline.Coordinates)
                            ft = coords(2)
                            ft = Math.Round(ft, 2)
                            textToAdd_as_string = ft.ToString


                            'Find closest points in the Indentified polyline
                            '-----------------------------------------------

                            dist_min_all_nodes = 10 ^ 17

                            ' `jj` walks the start index of each vertex after the first, pairing
                            ' vertex `jj`/3 - 1 with vertex `jj`/3. A four-vertex polyline has 12
                            ' values (`UBound` 11), so `jj` is 3, 6, 9 and three segments are
                            ' tested. With a single vertex the body never runs and the four
                            ' segment coordinates keep their default of zero.
                            For jj = 3 To UBound(coords) Step 3

                                ' Segments are ranked by the value TriangleInequalityGap gives for
                                ' the two segment ends and the picked point. The smallest value
                                ' wins.
                                dist_to_Anagnostis_point = GeometryHelpers.GeometryUtils.TriangleInequalityGap(coords(jj - 3), coords(jj - 2), coords(jj), coords(jj + 1), Cad3Point.x, Cad3Point.y)

                                ' The 10^17 start value lets the first segment always win. Strict
                                ' less-than keeps the earlier segment when two give equal values.
                                If dist_to_Anagnostis_point < dist_min_all_nodes Then
                                    dist_min_all_nodes = dist_to_Anagnostis_point
                                    X_initial_Anagnostis_point = coords(jj - 3)
                                    Y_initial_Anagnostis_point = coords(jj - 2)
                                    X_new_Anagnostis_point = coords(jj)
                                    Y_new_Anagnostis_point = coords(jj + 1)
                                End If
                            Next


                            ' The bearing from the first to the second end of the winning segment
                            ' is used as the text rotation, so the label follows the local
                            ' direction of the contour at the pick.
                            alignment_angle_text = GeometryHelpers.GeometryUtils.ComputeBearing(X_initial_Anagnostis_point, Y_initial_Anagnostis_point, X_new_Anagnostis_point, Y_new_Anagnostis_point)

                            ' The text is anchored at the picked point itself, not at a vertex or
                            ' a projection onto the segment.
                            Coord_Of_Point_for_text_alignment = _cadApplication.Library.ConvertPointToArray(Cad3Point)

                            ' The text written is `CStr(ft)`, the rounded first-vertex elevation,
                            ' with the caller's height and the rotation found above.
                            AddText(CStr(ft), Coord_Of_Point_for_text_alignment, TextHeight, ResourceStrings.ekyHrWWdEQ(7108), alignment_angle_text, Nothing, 0)

                        End If
                    End If
                Next
            Catch ex As Exception
            End Try


            ' Reached both after the 100001st pick and after an exception ends the loop.
            Prompt(ResourceStrings.ekyHrWWdEQ(7136))
        End Sub


        ''' <summary>
        ''' Inserts one block per entry of `pinakas_Simion`. If no insert of the block is found in
        ''' the drawing, it first rebuilds the definition and the layers. Otherwise it reuses the
        ''' existing definition and writes the name, elevation and code into each new insert's
        ''' attributes by tag. `time_wait_order_execute` adds a pause between CAD calls when
        ''' positive.
        ''' </summary>
        Public Sub createLorlefenReferencePointAndAddPoints(ByVal textHeight As Double, ByVal hasElevation As Boolean, ByVal pinakas_Simion As List(Of String), ByVal time_wait_order_execute As Integer)
            ' Unlike the neighbouring commands, this one returns when the check at index 72 is
            ' True.
            If ResourceStrings.eWVHxdvdya(72) Then Exit Sub
            Dim sel As IntelliCAD.SelectionSet
            ' When a selection set with the looked-up name is found, the set addressed by the
            ' second string is deleted and the search stops. The `Add` below is therefore made
            ' after that set has been removed.
            For Each sel In _cadApplication.ActiveDocument.SelectionSets
                If sel.Name = ResourceStrings.ekyHrWWdEQ(7144) Then
                    _cadApplication.ActiveDocument.SelectionSets.Item(ResourceStrings.ekyHrWWdEQ(7162)).Delete()
                    Exit For
                End If
            Next sel
            ' Each of these guarded sleeps blocks the calling thread for `time_wait_order_execute`
            ' milliseconds. A value of zero or less skips the pause.
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            Dim select_Blocks As IntelliCAD.SelectionSet = _cadApplication.ActiveDocument.SelectionSets.Add(ResourceStrings.ekyHrWWdEQ(7180))
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            ' A one-entry DXF filter: group code 2 is the block name, so the set collects every
            ' entity whose name matches this string across the whole drawing.
            Dim FilterDataTypes(0) As Short, FilterData(0) As Object
            FilterDataTypes(0) = 2
            FilterData(0) = ResourceStrings.ekyHrWWdEQ(7198)
            select_Blocks.Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, Nothing, Nothing, FilterDataTypes, FilterData)
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

            Dim k As Integer
            Dim ksel As Integer = -1

            'If no CAD lorlefen_Magic_Block found THEN create it and add it to the Database
            '------------------------------------------------------------------------------

            If select_Blocks.Count = 0 Then

                ' No insert was found, so any block definition with the name is searched by index
                ' and deleted. This lets `Blocks.Add` below create it from scratch. Only the first
                ' match is removed.
                For k = 0 To _cadApplication.ActiveDocument.Blocks.Count - 1
                    If _cadApplication.ActiveDocument.Blocks.Item(k).Name = ResourceStrings.ekyHrWWdEQ(7220) Then
                        ksel = k
                        Exit For
                    End If
                Next

                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                If ksel >= 0 Then _cadApplication.ActiveDocument.Blocks.Item(ksel).Delete()
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

                ' Each `LayerAdd` has its own empty catch, so one failing call does not stop the
                ' other three layers from being attempted.
                Try
                    LayerAdd(ResourceStrings.ekyHrWWdEQ(7242))
                Catch ex As Exception
                End Try
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                Try
                    LayerAdd(ResourceStrings.ekyHrWWdEQ(7268))
                Catch ex As Exception
                End Try
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                Try
                    LayerAdd(ResourceStrings.ekyHrWWdEQ(7314))
                Catch ex As Exception
                End Try
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                Try
                    LayerAdd(ResourceStrings.ekyHrWWdEQ(7360))
                Catch ex As Exception
                End Try
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                ' The origin array is used twice: first as the base point and point entity of the
                ' new block, then reused in the loop as the insertion point of each row.
                Dim MyBlock_coordinate_point_0_0_0_For_Lorlefen_message(2) As Double
                Dim coord_0_0_0(2) As Double

                coord_0_0_0(0) = 0
                coord_0_0_0(1) = 0
                coord_0_0_0(2) = 0

                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                LayerActive(ResourceStrings.ekyHrWWdEQ(7404))
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

                Dim Cadcoord_0_0_0 As IntelliCAD.Point
                Cadcoord_0_0_0 = _cadApplication.Library.ConvertArrayToPoint(coord_0_0_0)

                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                ' The block's base point is the origin, and its single point entity sits there. An
                ' insert placed at (X, Y, Z) therefore puts that point exactly on the surveyed
                ' coordinate.
                Dim myBlock As IntelliCAD.Block = _cadApplication.ActiveDocument.Blocks.Add(Cadcoord_0_0_0, ResourceStrings.ekyHrWWdEQ(7430))
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                myBlock.AddPointEntity(Cadcoord_0_0_0)

                'Finding the coordinates of the point: X=Y=Z=0,0,0 and then moving to one side with some meters the X,Y,Z to set the 3 Attributes for lorlefen_point_number & lorlefen_point_elevation & lorlefen_point_code
                'so the real point to be  at 0,0,0  as needed from the BlockInsertion

                MyBlock_coordinate_point_0_0_0_For_Lorlefen_message(0) = coord_0_0_0(0) + textHeight / 2
                ' The attribute definitions are laid out beside the origin. They share an x of
                ' `textHeight`/2 and use y offsets of +1.3, 0 and −1.3 text heights. With
                ' `textHeight` = 2 the number, elevation and code sit at (1, 2.6), (1, 0) and (1,
                ' −2.6). Index 0 of the all-zero origin is used for every axis, which gives the
                ' same result here.
                MyBlock_coordinate_point_0_0_0_For_Lorlefen_message(1) = coord_0_0_0(0) + textHeight * 1.3
                MyBlock_coordinate_point_0_0_0_For_Lorlefen_message(2) = coord_0_0_0(0)
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                LayerActive(ResourceStrings.ekyHrWWdEQ(7452))
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                Dim Point_CadText_Message As IntelliCAD.Point
                Point_CadText_Message = _cadApplication.Library.ConvertArrayToPoint(MyBlock_coordinate_point_0_0_0_For_Lorlefen_message)
                ' Each definition is created while its own layer is active, so the three
                ' attributes land on three separate layers.
                Dim Icad_AttributeDef_point_number As IntelliCAD.AttributeDef = myBlock.AddAttributeDef(1, IntelliCAD.AttributeMode.vicAttributeModeNormal, "", Point_CadText_Message, ResourceStrings.ekyHrWWdEQ(7498), ResourceStrings.ekyHrWWdEQ(7506))
                MyBlock_coordinate_point_0_0_0_For_Lorlefen_message(0) = coord_0_0_0(0) + textHeight / 2
                MyBlock_coordinate_point_0_0_0_For_Lorlefen_message(1) = coord_0_0_0(0)
                MyBlock_coordinate_point_0_0_0_For_Lorlefen_message(2) = coord_0_0_0(0)
                LayerActive(ResourceStrings.ekyHrWWdEQ(7512))
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                Point_CadText_Message = _cadApplication.Library.ConvertArrayToPoint(MyBlock_coordinate_point_0_0_0_For_Lorlefen_message)
                Dim Icad_AttributeDef_point_elevation As IntelliCAD.AttributeDef = myBlock.AddAttributeDef(1, IntelliCAD.AttributeMode.vicAttributeModeNormal, "", Point_CadText_Message, ResourceStrings.ekyHrWWdEQ(7558), ResourceStrings.ekyHrWWdEQ(7580))
                MyBlock_coordinate_point_0_0_0_For_Lorlefen_message(0) = coord_0_0_0(0) + textHeight / 2
                MyBlock_coordinate_point_0_0_0_For_Lorlefen_message(1) = coord_0_0_0(0) - textHeight * 1.3
                MyBlock_coordinate_point_0_0_0_For_Lorlefen_message(2) = coord_0_0_0(0)
                LayerActive(ResourceStrings.ekyHrWWdEQ(7586))
                Point_CadText_Message = _cadApplication.Library.ConvertArrayToPoint(MyBlock_coordinate_point_0_0_0_For_Lorlefen_message)
                Dim Icad_AttributeDef_point_code As IntelliCAD.AttributeDef = myBlock.AddAttributeDef(1, IntelliCAD.AttributeMode.vicAttributeModeNormal, "", Point_CadText_Message, ResourceStrings.ekyHrWWdEQ(7630), ResourceStrings.ekyHrWWdEQ(7648))

                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                ' This layer is active for the block inserts made in the loop below.
                LayerActive(ResourceStrings.ekyHrWWdEQ(7654))
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

                Dim Name_of_the_Point As String, X_EASTING As Double, Y_NORHTING As Double, vel As Double, donothing_dez_Old_code As String


                For k = 0 To pinakas_Simion.Count - 1
                    Dim linea As String = pinakas_Simion.Item(k)
                    Dim Fields_of_Edited_PointLine() As String = linea.Split("@"c)

                    Name_of_the_Point = Fields_of_Edited_PointLine(0)
                    X_EASTING = CDbl(Fields_of_Edited_PointLine(1))
                    Y_NORHTING = CDbl(Fields_of_Edited_PointLine(2))
                    vel = CDbl(Fields_of_Edited_PointLine(3))
                    donothing_dez_Old_code = Fields_of_Edited_PointLine(4)

                    'Convert Point Coordinates to a 2D ARRAY
                    '---------------------------------------
                    coord_0_0_0(0) = X_EASTING
                    coord_0_0_0(1) = Y_NORHTING
                    ' When `hasElevation` is False the insert is placed at Z 0, but the elevation
                    ' attribute below still shows the parsed value. The example above gives an
                    ' insert at (1000.5, 2000.25, 0) that displays 35.7.
                    If hasElevation = False Then
                        coord_0_0_0(2) = 0
                    Else
                        coord_0_0_0(2) = vel
                    End If

                    ' The definitions' default text and height are overwritten before each insert,
                    ' so every insert is made while they hold the current line's name, elevation
                    ' and code.
                    Icad_AttributeDef_point_number.TextString = Name_of_the_Point
                    Icad_AttributeDef_point_number.Height = textHeight
                    Icad_AttributeDef_point_elevation.TextString = vel.ToString
                    Icad_AttributeDef_point_elevation.Height = textHeight
                    Icad_AttributeDef_point_code.TextString = donothing_dez_Old_code
                    Icad_AttributeDef_point_code.Height = textHeight

                    Point_CadText_Message = _cadApplication.Library.ConvertArrayToPoint(coord_0_0_0)

                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    ' Inserted at unit scale in X, Y and Z with zero rotation.
                    _cadApplication.ActiveDocument.ModelSpace.InsertBlock(Point_CadText_Message, ResourceStrings.ekyHrWWdEQ(7678), 1, 1, 1, 0)
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

                    ' `+` binds tighter than `&`, so `k + 1` is added first and the prompt shows a
                    ' one-based count, 1 for the first line.
                    _cadApplication.ActiveDocument.Utility.Prompt(ResourceStrings.ekyHrWWdEQ(7700) & k + 1 & ResourceStrings.ekyHrWWdEQ(7728))
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                Next

                _cadApplication.ActiveDocument.Utility.Prompt(ResourceStrings.ekyHrWWdEQ(7748))
                _cadApplication.ActiveDocument.Utility.Prompt(ResourceStrings.ekyHrWWdEQ(7826))
            Else

                Dim myBlock As IntelliCAD.BlockInsert
                ' The first selected insert only types the variable; it is replaced by each new
                ' insert returned from `InsertBlock` in the loop, and the existing inserts are not
                ' modified.
                myBlock = CType(select_Blocks.Item(0), IntelliCAD.BlockInsert)

                Dim myBLockPointCoordinates As IntelliCAD.Point
                myBLockPointCoordinates = New IntelliCAD.Point

                Dim Name_of_the_Point As String, X_EASTING As Double, Y_NORHTING As Double, Height As Double, donothing_dez_Old_code As String

                'Coordinates to Cad Point
                '------------------------


                For k = 0 To pinakas_Simion.Count - 1

                    Dim linea As String = pinakas_Simion.Item(k)

                    Dim Fields_of_Edited_PointLine() As String = linea.Split("@"c)

                    Name_of_the_Point = Fields_of_Edited_PointLine(0)
                    X_EASTING = CDbl(Fields_of_Edited_PointLine(1))
                    Y_NORHTING = CDbl(Fields_of_Edited_PointLine(2))
                    Height = CDbl(Fields_of_Edited_PointLine(3))
                    donothing_dez_Old_code = Fields_of_Edited_PointLine(4)

                    ' A single `Point` object is reused for every insert, with its x, y and z
                    ' rewritten on each pass before `InsertBlock` is called.
                    myBLockPointCoordinates.x = X_EASTING
                    myBLockPointCoordinates.y = Y_NORHTING
                    If hasElevation = False Then
                        myBLockPointCoordinates.z = 0
                    Else
                        myBLockPointCoordinates.z = Height
                    End If

                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    ' Reuses the block definition already in the drawing, so no layers or
                    ' attribute definitions are created in this branch.
                    myBlock = _cadApplication.ActiveDocument.ModelSpace.InsertBlock(myBLockPointCoordinates, ResourceStrings.ekyHrWWdEQ(7910), 1, 1, 1, 0)

                    Dim qq As Integer
                    Dim attributes As IntelliCAD.Attributes = myBlock.GetAttributes
                    ' Attributes are matched by tag string. A tag equal to none of the three
                    ' strings keeps its value, and a tag that matches more than one attribute gets
                    ' the same value on each.
                    For qq = 0 To attributes.Count - 1
                        Dim myAtt As IntelliCAD.Attribute = attributes.Item(qq)

                        If myAtt.TagString = ResourceStrings.ekyHrWWdEQ(7932) Then
                            myAtt.TextString = Name_of_the_Point
                        ElseIf myAtt.TagString = ResourceStrings.ekyHrWWdEQ(7940) Then
                            myAtt.TextString = Height.ToString
                        ElseIf myAtt.TagString = ResourceStrings.ekyHrWWdEQ(7962) Then
                            myAtt.TextString = donothing_dez_Old_code
                        End If
                    Next
                    ' Called after all attribute texts are written so the insert reflects the new
                    ' values.
                    myBlock.Update()

                    _cadApplication.ActiveDocument.Utility.Prompt(ResourceStrings.ekyHrWWdEQ(7980) & k + 1 & ResourceStrings.ekyHrWWdEQ(8008))
                Next

                _cadApplication.ActiveDocument.Utility.Prompt(ResourceStrings.ekyHrWWdEQ(8028))
                _cadApplication.ActiveDocument.Utility.Prompt(ResourceStrings.ekyHrWWdEQ(8106))
            End If
        End Sub

        ''' <summary>
        ''' Builds the same origin-based block with three attribute definitions as the first branch
        ''' of `createLorlefenReferencePointAndAddPoints`, then inserts one copy per entry of
        ''' `pinakas_Simion`. It checks for no existing insert, removes no existing definition and
        ''' creates no layers before calling `Blocks.Add`.
        ''' </summary>
        Public Sub createLorlefenPointBlockAndAddPoints(ByVal textHeight As Double, ByVal hasElevation As Boolean, ByVal pinakas_Simion As List(Of String), ByVal time_wait_order_execute As Integer)
            If Not ResourceStrings.eWVHxdvdya(76) Then Exit Sub

            ' The message array holds the attribute positions beside the block's base point. The
            ' origin array holds the base point, and later each row's insertion coordinates.
            Dim MyBlock_coordinate_point_0_0_0_For_Lorlefen_message(2) As Double
            Dim coord_0_0_0(2) As Double

            coord_0_0_0(0) = 0
            coord_0_0_0(1) = 0
            coord_0_0_0(2) = 0

            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            LayerActive(ResourceStrings.ekyHrWWdEQ(8114))
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

            Dim Cadcoord_0_0_0 As IntelliCAD.Point
            Cadcoord_0_0_0 = _cadApplication.Library.ConvertArrayToPoint(coord_0_0_0)

            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            Dim myBlock As IntelliCAD.Block = _cadApplication.ActiveDocument.Blocks.Add(Cadcoord_0_0_0, ResourceStrings.ekyHrWWdEQ(8140))
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            myBlock.AddPointEntity(Cadcoord_0_0_0)

            'Finding the coordinates of the point: X=Y=Z=0,0,0 and then moving to one side with some meters the X,Y,Z to set the 3 Attributes for lorlefen_point_number & lorlefen_point_elevation & lorlefen_point_code
            'so the real point to be  at 0,0,0  as needed from the BlockInsertion

            MyBlock_coordinate_point_0_0_0_For_Lorlefen_message(0) = coord_0_0_0(0) + textHeight / 2
            ' With `textHeight` = 1.5 the number, elevation and code definitions are placed at
            ' (0.75, 1.95), (0.75, 0) and (0.75, −1.95). Every offset is built from index 0 of the
            ' zero origin.
            MyBlock_coordinate_point_0_0_0_For_Lorlefen_message(1) = coord_0_0_0(0) + textHeight * 1.3
            MyBlock_coordinate_point_0_0_0_For_Lorlefen_message(2) = coord_0_0_0(0)
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            LayerActive(ResourceStrings.ekyHrWWdEQ(8162))

            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

            Dim Point_CadText_Message As IntelliCAD.Point
            Point_CadText_Message = _cadApplication.Library.ConvertArrayToPoint(MyBlock_coordinate_point_0_0_0_For_Lorlefen_message)

            Dim Icad_AttributeDef_point_number As IntelliCAD.AttributeDef = myBlock.AddAttributeDef(1, IntelliCAD.AttributeMode.vicAttributeModeNormal, "", Point_CadText_Message, ResourceStrings.ekyHrWWdEQ(8208), ResourceStrings.ekyHrWWdEQ(8216))
            MyBlock_coordinate_point_0_0_0_For_Lorlefen_message(0) = coord_0_0_0(0) + textHeight / 2
            MyBlock_coordinate_point_0_0_0_For_Lorlefen_message(1) = coord_0_0_0(0)
            MyBlock_coordinate_point_0_0_0_For_Lorlefen_message(2) = coord_0_0_0(0)
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            LayerActive(ResourceStrings.ekyHrWWdEQ(8222))
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            Point_CadText_Message = _cadApplication.Library.ConvertArrayToPoint(MyBlock_coordinate_point_0_0_0_For_Lorlefen_message)
            Dim Icad_AttributeDef_point_elevation As IntelliCAD.AttributeDef = myBlock.AddAttributeDef(1, IntelliCAD.AttributeMode.vicAttributeModeNormal, "", Point_CadText_Message, ResourceStrings.ekyHrWWdEQ(8268), ResourceStrings.ekyHrWWdEQ(8290))
            MyBlock_coordinate_point_0_0_0_For_Lorlefen_message(0) = coord_0_0_0(0) + textHeight / 2
            MyBlock_coordinate_point_0_0_0_For_Lorlefen_message(1) = coord_0_0_0(0) - textHeight * 1.3
            MyBlock_coordinate_point_0_0_0_For_Lorlefen_message(2) = coord_0_0_0(0)
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            LayerActive(ResourceStrings.ekyHrWWdEQ(8296))
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            Point_CadText_Message = _cadApplication.Library.ConvertArrayToPoint(MyBlock_coordinate_point_0_0_0_For_Lorlefen_message)
            Dim Icad_AttributeDef_point_code As IntelliCAD.AttributeDef = myBlock.AddAttributeDef(1, IntelliCAD.AttributeMode.vicAttributeModeNormal, "", Point_CadText_Message, ResourceStrings.ekyHrWWdEQ(8340), ResourceStrings.ekyHrWWdEQ(8358))

            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            LayerActive(ResourceStrings.ekyHrWWdEQ(8364))
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

            Dim k As Integer

            Dim Name_of_the_Point As String, X_EASTING As Double, Y_NORHTING As Double, vel As Double, donothing_dez_Old_code As String


            ' Each entry must have at least five '@'-separated fields: name, X, Y, elevation and
            ' code. Parsing failures are not caught and end the command part way, leaving the
            ' inserts made so far in the drawing.
            For k = 0 To pinakas_Simion.Count - 1
                Dim linea As String = pinakas_Simion.Item(k)
                Dim Fields_of_Edited_PointLine() As String = linea.Split("@"c)

                Name_of_the_Point = Fields_of_Edited_PointLine(0)
                X_EASTING = CDbl(Fields_of_Edited_PointLine(1))
                Y_NORHTING = CDbl(Fields_of_Edited_PointLine(2))
                vel = CDbl(Fields_of_Edited_PointLine(3))
                donothing_dez_Old_code = Fields_of_Edited_PointLine(4)

                'Convert Point Coordinates to a 2D ARRAY
                '---------------------------------------
                coord_0_0_0(0) = X_EASTING
                coord_0_0_0(1) = Y_NORHTING
                ' With `hasElevation` False all inserts lie at Z 0 while the elevation text still
                ' carries the parsed value.
                If hasElevation = False Then
                    coord_0_0_0(2) = 0
                Else
                    coord_0_0_0(2) = vel
                End If


                ' Set before each `InsertBlock`, so the definitions hold the current line's values
                ' at the moment that copy is inserted.
                Icad_AttributeDef_point_number.TextString = Name_of_the_Point
                Icad_AttributeDef_point_number.Height = textHeight
                Icad_AttributeDef_point_elevation.TextString = vel.ToString
                Icad_AttributeDef_point_elevation.Height = textHeight
                Icad_AttributeDef_point_code.TextString = donothing_dez_Old_code
                Icad_AttributeDef_point_code.Height = textHeight

                Point_CadText_Message = _cadApplication.Library.ConvertArrayToPoint(coord_0_0_0)

                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                ' Inserted at unit scale with no rotation at the row's coordinates.
                _cadApplication.ActiveDocument.ModelSpace.InsertBlock(Point_CadText_Message, ResourceStrings.ekyHrWWdEQ(8388), 1, 1, 1, 0)
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                _cadApplication.ActiveDocument.Utility.Prompt(ResourceStrings.ekyHrWWdEQ(8410) & k + 1 & ResourceStrings.ekyHrWWdEQ(8438))
            Next
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            _cadApplication.ActiveDocument.Utility.Prompt(ResourceStrings.ekyHrWWdEQ(8458))
            _cadApplication.ActiveDocument.Utility.Prompt(ResourceStrings.ekyHrWWdEQ(8536))
        End Sub

        ''' <summary>
        ''' Appends one coordinate array per matching point entity to the caller's
        ''' `ListofCadPoints`. Existing items are kept, so calling it twice on one list adds the
        ''' points twice. The default pause between steps is 100 ms.
        ''' </summary>
        Sub getListOfCadPoints(ByRef ListofCadPoints As System.Collections.ArrayList, Optional ByVal time_wait_order_execute As Integer = 100)
            ' Returns without touching the list when the check at index 80 is True.
            If ResourceStrings.eWVHxdvdya(80) Then Exit Sub


            ' Any set found with the looked-up name causes the set named by the second string to
            ' be deleted before the new set is added.
            Dim sel As IntelliCAD.SelectionSet
            For Each sel In _cadApplication.ActiveDocument.SelectionSets
                If sel.Name = ResourceStrings.ekyHrWWdEQ(8544) Then
                    _cadApplication.ActiveDocument.SelectionSets.Item(ResourceStrings.ekyHrWWdEQ(8564)).Delete()
                    Exit For
                End If
            Next sel
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            Dim select_Points As IntelliCAD.SelectionSet = _cadApplication.ActiveDocument.SelectionSets.Add(ResourceStrings.ekyHrWWdEQ(8584))
            Dim FilterDataTypes(0) As Short, FilterData(0) As Object
            ' Group code 0 is the DXF entity type, so the filter picks entities of the single type
            ' given by this string.
            FilterDataTypes(0) = 0
            FilterData(0) = ResourceStrings.ekyHrWWdEQ(8604)

            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            ' The selection covers the entire drawing, not a user pick.
            select_Points.Select(IntelliCAD.SelectionSetType.vicSelectionSetAll, Nothing, Nothing, FilterDataTypes, FilterData)


            Dim cadPoint As IntelliCAD.PointEntity

            ' Each selected entity is bound as `PointEntity`; an entity that does not convert to
            ' that type throws, and nothing here catches it.
            For Each cadPoint In select_Points

                Dim pt_coords(2) As Double

                ' The preallocated three-element array is replaced by the one returned from the
                ' conversion, and that returned array is what is stored in the list.
                pt_coords = _cadApplication.Library.ConvertPointsToArray(cadPoint.Coordinates)
                ListofCadPoints.Add(pt_coords)

            Next

        End Sub
#End Region

#End Region


#End Region


    End Class

End Class
