' Creates and reads LorlefenPoint blocks in the active GstarCAD drawing through its COM automation
' interface. Point data travels as strings of the form name@x@y@z@code. The two create methods
' parse such strings and insert one attributed block reference per entry. getListOfLorlefenPoints
' builds strings of nearly the same shape back from the references already in the drawing, and
' getListOfCadPoints collects the coordinates of plain POINT entities. The three selecting methods
' share one document selection set named "test ss", which none of them deletes at the end, so each
' must clear an earlier set of that name before adding its own. Every method pauses
' time_wait_order_execute milliseconds between CAD calls when that value is positive; zero or a
' negative value turns all pauses off.
Imports System.Reflection
Imports System.Windows.Forms
Partial Public Class GstarCAD2026_x64_250625
    Partial Class Class_CadCommands_GstarCAD

        ''' <summary>
        ''' Inserts every entry of pinakas_Simion as a LorlefenPoint block reference on layer
        ''' "Lorlefen_Point". The LorlefenPoint definition is created first only when the drawing holds no
        ''' reference to it.
        ''' </summary>
        Public Sub createLorlefenReferencePointAndAddPoints(textHeight As Double, hasElevation As Boolean, pinakas_Simion As System.Collections.Generic.List(Of String), time_wait_order_execute As Integer)
            ' Adding a selection set whose name already exists fails, so the Catch deletes the
            ' leftover "test ss" from an earlier call and adds it again.
            Dim oselectionSets As GcadInternalLib.GcadSelectionSet = Nothing
            Try
                oselectionSets = my_autocad.ActiveDocument.SelectionSets.Add("test ss")
            Catch ex As Exception
                my_autocad.ActiveDocument.SelectionSets.Item("test ss").Delete()
                oselectionSets = my_autocad.ActiveDocument.SelectionSets.Add("test ss")
            End Try
            ' DXF group code 2 filters on block name, so only references to the LorlefenPoint block
            ' are selected.
            Dim DXFCode(0) As Short
            DXFCode(0) = 2
            Dim ScriptString(0) As Object
            ScriptString(0) = "LorlefenPoint"

            ' This pause, and each identical one below, runs only when time_wait_order_execute is
            ' positive.
            If time_wait_order_execute > 0 Then
                Threading.Thread.Sleep(time_wait_order_execute)
            End If
            oselectionSets.Select(GcadInternalLib.GcSelect.gcSelectionSetAll, Missing.Value, Missing.Value, DXFCode, ScriptString)
            If time_wait_order_execute > 0 Then
                Threading.Thread.Sleep(time_wait_order_execute)
            End If
            ' With no LorlefenPoint reference in the drawing, the block definition is rebuilt from
            ' scratch. With at least one reference, the existing definition is reused as it is.
            If oselectionSets.Count = 0 Then
                ' No reference exists at this point, so a definition with the same name can be
                ' located by a linear scan over Blocks and removed before it is built again.
                Dim i As Integer
                Dim index_block As Integer = -1
                For i = 0 To my_autocad.ActiveDocument.Blocks.Count - 1
                    If my_autocad.ActiveDocument.Blocks.Item(i).Name = "LorlefenPoint" Then
                        index_block = i
                        Exit For
                    End If
                Next

                If time_wait_order_execute > 0 Then
                    Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' index_block stays -1 when the scan finds no definition, and then nothing is
                ' deleted.
                If index_block >= 0 Then
                    my_autocad.ActiveDocument.Blocks.Item(index_block).Delete()
                End If

                If time_wait_order_execute > 0 Then
                    Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' Any exception from LayerAdd is discarded, so a layer that cannot be added does
                ' not stop the rebuild. The same holds for the three LayerAdd calls that follow.
                Try
                    LayerAdd("Lorlefen_ΣΗΜΕΙΟ")
                Catch
                End Try
                If time_wait_order_execute > 0 Then
                    Threading.Thread.Sleep(time_wait_order_execute)
                End If
                Try
                    LayerAdd("Lorlefen_ΑΡΙΘΜΗΣΗ ΣΗΜΕΙΟΥ")
                Catch
                End Try
                If time_wait_order_execute > 0 Then
                    Threading.Thread.Sleep(time_wait_order_execute)
                End If
                Try
                    LayerAdd("Lorlefen_ΥΨΟΜΕΤΡΟ ΣΗΜΕΙΟΥ")
                Catch

                End Try
                If time_wait_order_execute > 0 Then
                    Threading.Thread.Sleep(time_wait_order_execute)
                End If
                Try
                    LayerAdd("Lorlefen_ΚΩΔΙΚΟΣ ΣΗΜΕΙΟΥ")
                Catch

                End Try
                If time_wait_order_execute > 0 Then
                    Threading.Thread.Sleep(time_wait_order_execute)
                End If

                ' point1 is the origin here and serves as the block base point. Later it is reused
                ' as the insertion point of each reference, while point is reused for the three
                ' attribute positions.
                Dim point(2) As Double
                Dim point1(2) As Double
                point1(0) = 0
                point1(1) = 0
                point1(2) = 0

                ' Objects added to the block take the layer that is active when they are added, so
                ' each LayerActive call must come right before the object meant for that layer.
                LayerActive("Lorlefen_ΣΗΜΕΙΟ")
                If time_wait_order_execute > 0 Then
                    Threading.Thread.Sleep(time_wait_order_execute)
                End If

                Dim ReferencePoint As GcadInternalLib.GcadBlock
                ReferencePoint = my_autocad.ActiveDocument.Blocks.Add(point1, "LorlefenPoint")
                If time_wait_order_execute > 0 Then
                    Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' The POINT entity at the block base point marks the exact location of each
                ' inserted reference.
                ReferencePoint.AddPoint(point1)
                If time_wait_order_execute > 0 Then
                    Threading.Thread.Sleep(time_wait_order_execute)
                End If

                Dim ID_att_ref As GcadInternalLib.GcadAttribute
                Dim ipsometro_att_ref As GcadInternalLib.GcadAttribute
                Dim kodikos_att_ref As GcadInternalLib.GcadAttribute

                ' The three attributes stack to the right of the marker. With textHeight = 2, AA
                ' sits at (1, 2.6), IPSOMETRO at (1, 0) and KODIKOS at (1, -2.6).
                point(0) = point1(0) + textHeight / 2
                point(1) = point1(1) + textHeight * 1.3
                point(2) = point1(2)

                LayerActive("Lorlefen_ΑΡΙΘΜΗΣΗ ΣΗΜΕΙΟΥ")
                If time_wait_order_execute > 0 Then
                    Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' The definition starts with height 1, a normal mode, an empty prompt and a single
                ' space as its default. Height and default text are overwritten for each entry in
                ' the loop below.
                ID_att_ref = ReferencePoint.AddAttribute(1, GcadInternalLib.GcAttributeMode.gcAttributeModeNormal, "", point, "AA", " ")

                point(0) = point1(0) + textHeight / 2
                point(1) = point1(1)
                point(2) = point1(2)

                LayerActive("Lorlefen_ΥΨΟΜΕΤΡΟ ΣΗΜΕΙΟΥ")
                If time_wait_order_execute > 0 Then
                    Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ipsometro_att_ref = ReferencePoint.AddAttribute(1, GcadInternalLib.GcAttributeMode.gcAttributeModeNormal, "", point, "IPSOMETRO", " ")

                point(0) = point1(0) + textHeight / 2
                point(1) = point1(1) - textHeight * 1.3
                point(2) = point1(2)
                If time_wait_order_execute > 0 Then
                    Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' Layers.Item throws if "Lorlefen_ΚΩΔΙΚΟΣ ΣΗΜΕΙΟΥ" does not exist, so the LayerAdd
                ' above must have left it in place.
                my_autocad.ActiveDocument.ActiveLayer = my_autocad.ActiveDocument.Layers.Item("Lorlefen_ΚΩΔΙΚΟΣ ΣΗΜΕΙΟΥ")
                If time_wait_order_execute > 0 Then
                    Threading.Thread.Sleep(time_wait_order_execute)
                End If
                kodikos_att_ref = ReferencePoint.AddAttribute(1, GcadInternalLib.GcAttributeMode.gcAttributeModeNormal, "", point, "KODIKOS", " ")

                If time_wait_order_execute > 0 Then
                    Threading.Thread.Sleep(time_wait_order_execute)
                End If

                If time_wait_order_execute > 0 Then
                    Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' Inserted references go on "Lorlefen_Point", a layer this method does not create.
                LayerActive("Lorlefen_Point")
                If time_wait_order_execute > 0 Then
                    Threading.Thread.Sleep(time_wait_order_execute)
                End If

                For i = 0 To pinakas_Simion.Count - 1
                    Dim arr() As String = pinakas_Simion(i).Split("@")

                    Dim name_arr As String = arr(0)
                    Dim xc_arr As Double = arr(1)
                    Dim yc_arr As Double = arr(2)
                    Dim zc_arr As Double = arr(3)
                    Dim kodikos_arr As String = arr(4)

                    point1(0) = xc_arr
                    point1(1) = yc_arr
                    ' With hasElevation False, the example entry is inserted at (100.5, 200.25,
                    ' 0). Its IPSOMETRO text is still "35.1", because that text always comes from
                    ' zc_arr.
                    If hasElevation = False Then
                        point1(2) = 0
                    Else
                        point1(2) = zc_arr
                    End If

                    ' The values are written into the attribute definitions before InsertBlock.
                    ' Each new reference takes the definitions' current text and height as its
                    ' attribute values, so the order of these two steps matters.
                    ID_att_ref.TextString = name_arr
                    ID_att_ref.Height = textHeight

                    ipsometro_att_ref.TextString = zc_arr.ToString
                    ipsometro_att_ref.Height = textHeight

                    kodikos_att_ref.TextString = kodikos_arr
                    kodikos_att_ref.Height = textHeight

                    If time_wait_order_execute > 0 Then
                        Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    my_autocad.ActiveDocument.ModelSpace.InsertBlock(point1, "LorlefenPoint", 1, 1, 1, 0, Missing.Value)
                    If time_wait_order_execute > 0 Then
                        Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    ' The counter is i + 1, so after the third entry the prompt shows 3.
                    my_autocad.ActiveDocument.Utility.Prompt(ControlChars.CrLf & " Εισαγωγή " & i + 1 & " σημείων")
                    If time_wait_order_execute > 0 Then
                        Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    myCadUpdate()
                Next
                my_autocad.ActiveDocument.Utility.Prompt(ControlChars.CrLf & "Η εισαγωγή των σημείων ολοκληρώθηκε")
                my_autocad.ActiveDocument.Utility.Prompt(ControlChars.CrLf)
                ' Any failure from myAppActivate is ignored, so the insertion counts as finished
                ' either way.
                Try
                    myAppActivate()
                Catch ex As Exception

                End Try
            Else

                Dim point(2) As Double

                ' The existing definition is reused as it is, so the layers and attribute offsets
                ' of the rebuild branch are not applied here.
                Dim ReferencePoint As GcadInternalLib.GcadBlockReference
                ReferencePoint = oselectionSets.Item(0)

                If time_wait_order_execute > 0 Then
                    Threading.Thread.Sleep(time_wait_order_execute)
                End If

                LayerActive("Lorlefen_Point")
                If time_wait_order_execute > 0 Then
                    Threading.Thread.Sleep(time_wait_order_execute)
                End If

                ' Entries are parsed with the same five-field rule and elevation handling as in
                ' the rebuild branch.
                For i = 0 To pinakas_Simion.Count - 1
                    Dim arr() As String = pinakas_Simion(i).Split("@")

                    Dim name_arr As String = arr(0)
                    Dim xc_arr As Double = arr(1)
                    Dim yc_arr As Double = arr(2)
                    Dim zc_arr As Double = arr(3)
                    Dim kodikos_arr As String = arr(4)

                    point(0) = xc_arr
                    point(1) = yc_arr
                    If hasElevation = False Then
                        point(2) = 0
                    Else
                        point(2) = zc_arr
                    End If

                    If time_wait_order_execute > 0 Then
                        Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    Dim new_referencePoint As GcadInternalLib.GcadBlockReference
                    new_referencePoint = my_autocad.ActiveDocument.ModelSpace.InsertBlock(point, "LorlefenPoint", 1, 1, 1, 0, Missing.Value)
                    If time_wait_order_execute > 0 Then
                        Threading.Thread.Sleep(time_wait_order_execute)
                    End If

                    ' Here the values are written into the new reference's own attribute
                    ' references rather than into the definition. The text height therefore stays
                    ' whatever the existing definition holds.
                    Dim attributes = new_referencePoint.GetAttributes

                    Dim id_att_ref As GcadInternalLib.GcadAttributeReference
                    Dim ipsometro_att_ref As GcadInternalLib.GcadAttributeReference
                    Dim kodikos_att_ref As GcadInternalLib.GcadAttributeReference

                    ' Attributes are matched by tag, not by position. The reused definition must
                    ' carry all three tags AA, IPSOMETRO and KODIKOS, or the matching variable is
                    ' still Nothing when its TextString is set below.
                    For j = 0 To UBound(attributes)
                        Dim attrib As GcadInternalLib.GcadAttributeReference = attributes(j)
                        If attrib.TagString = "AA" Then
                            id_att_ref = attrib
                        ElseIf attrib.TagString = "IPSOMETRO" Then
                            ipsometro_att_ref = attrib
                        ElseIf attrib.TagString = "KODIKOS" Then
                            kodikos_att_ref = attrib
                        End If
                    Next

                    id_att_ref.TextString = name_arr
                    ipsometro_att_ref.TextString = zc_arr.ToString
                    kodikos_att_ref.TextString = kodikos_arr

                    If time_wait_order_execute > 0 Then
                        Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    my_autocad.ActiveDocument.Utility.Prompt(ControlChars.CrLf & " Εισαγωγή " & i + 1 & " σημείων")
                    If time_wait_order_execute > 0 Then
                        Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    myCadUpdate()
                Next
                my_autocad.ActiveDocument.Utility.Prompt(ControlChars.CrLf & "Η εισαγωγή των σημείων ολοκληρώθηκε")
                my_autocad.ActiveDocument.Utility.Prompt(ControlChars.CrLf)
                Try
                    myAppActivate()
                Catch ex As Exception

                End Try
            End If
        End Sub

        ''' <summary>
        ''' Always builds a new LorlefenPoint definition, with no check for one already in the drawing.
        ''' It then inserts every entry of pinakas_Simion the same way as the rebuild branch of
        ''' createLorlefenReferencePointAndAddPoints.
        ''' </summary>
        Public Sub createLorlefenPointBlockAndAddPoints(textHeight As Double, hasElevation As Boolean, pinakas_Simion As System.Collections.Generic.List(Of String), time_wait_order_execute As Integer)

            ' point1 stays at the origin until the loop, which is why point1(0) can stand in for
            ' every coordinate of the attribute positions below. With textHeight = 2, the results
            ' are (1, 2.6, 0), (1, 0, 0) and (1, -2.6, 0).
            Dim point(2) As Double
            Dim point1(2) As Double
            point1(0) = 0
            point1(1) = 0
            point1(2) = 0

            If time_wait_order_execute > 0 Then
                Threading.Thread.Sleep(time_wait_order_execute)
            End If

            LayerActive("Lorlefen_ΣΗΜΕΙΟ")
            If time_wait_order_execute > 0 Then
                Threading.Thread.Sleep(time_wait_order_execute)
            End If

            Dim ReferencePoint As GcadInternalLib.GcadBlock
            ' This method does not delete an earlier definition, search for existing references or
            ' add layers itself. The four Lorlefen layers it activates must already exist.
            ReferencePoint = my_autocad.ActiveDocument.Blocks.Add(point1, "LorlefenPoint")
            If time_wait_order_execute > 0 Then
                Threading.Thread.Sleep(time_wait_order_execute)
            End If
            ReferencePoint.AddPoint(point1)

            If time_wait_order_execute > 0 Then
                Threading.Thread.Sleep(time_wait_order_execute)
            End If

            Dim ID_att_ref As GcadInternalLib.GcadAttribute
            Dim ipsometro_att_ref As GcadInternalLib.GcadAttribute
            Dim kodikos_att_ref As GcadInternalLib.GcadAttribute

            point(0) = point1(0) + textHeight / 2
            point(1) = point1(0) + textHeight * 1.3
            point(2) = point1(0)

            If time_wait_order_execute > 0 Then
                Threading.Thread.Sleep(time_wait_order_execute)
            End If

            LayerActive("Lorlefen_ΑΡΙΘΜΗΣΗ ΣΗΜΕΙΟΥ")
            If time_wait_order_execute > 0 Then
                Threading.Thread.Sleep(time_wait_order_execute)
            End If
            ' As in the rebuild branch, the attribute definitions start with height 1 and a
            ' single-space default, and the loop overwrites both.
            ID_att_ref = ReferencePoint.AddAttribute(1, GcadInternalLib.GcAttributeMode.gcAttributeModeNormal, "", point, "AA", " ")

            point(0) = point1(0) + textHeight / 2
            point(1) = point1(0)
            point(2) = point1(0)
            If time_wait_order_execute > 0 Then
                Threading.Thread.Sleep(time_wait_order_execute)
            End If
            LayerActive("Lorlefen_ΥΨΟΜΕΤΡΟ ΣΗΜΕΙΟΥ")
            If time_wait_order_execute > 0 Then
                Threading.Thread.Sleep(time_wait_order_execute)
            End If
            ipsometro_att_ref = ReferencePoint.AddAttribute(1, GcadInternalLib.GcAttributeMode.gcAttributeModeNormal, "", point, "IPSOMETRO", " ")

            point(0) = point1(0) + textHeight / 2
            point(1) = point1(0) - textHeight * 1.3
            point(2) = point1(0)
            If time_wait_order_execute > 0 Then
                Threading.Thread.Sleep(time_wait_order_execute)
            End If
            LayerActive("Lorlefen_ΚΩΔΙΚΟΣ ΣΗΜΕΙΟΥ")
            If time_wait_order_execute > 0 Then
                Threading.Thread.Sleep(time_wait_order_execute)
            End If
            kodikos_att_ref = ReferencePoint.AddAttribute(1, GcadInternalLib.GcAttributeMode.gcAttributeModeNormal, "", point, "KODIKOS", " ")

            If time_wait_order_execute > 0 Then
                Threading.Thread.Sleep(time_wait_order_execute)
            End If
            If time_wait_order_execute > 0 Then
                Threading.Thread.Sleep(time_wait_order_execute)
            End If
            LayerActive("Lorlefen_Point")
            If time_wait_order_execute > 0 Then
                Threading.Thread.Sleep(time_wait_order_execute)
            End If

            ' Each entry follows the name@x@y@z@code format. Values are set on the definitions
            ' before every InsertBlock, so each reference takes the current entry's text.
            For j = 0 To pinakas_Simion.Count - 1
                Dim arr() As String = pinakas_Simion(j).Split("@")


                Dim name_arr As String = arr(0)
                Dim xc_arr As Double = arr(1)
                Dim yc_arr As Double = arr(2)
                Dim zc_arr As Double = arr(3)
                Dim kodikos_arr As String = arr(4)

                point1(0) = xc_arr
                point1(1) = yc_arr
                If hasElevation = False Then
                    point1(2) = 0
                Else
                    point1(2) = zc_arr
                End If

                ID_att_ref.TextString = name_arr
                ID_att_ref.Height = textHeight

                ipsometro_att_ref.TextString = zc_arr.ToString
                ipsometro_att_ref.Height = textHeight

                kodikos_att_ref.TextString = kodikos_arr
                kodikos_att_ref.Height = textHeight

                If time_wait_order_execute > 0 Then
                    Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' The reference goes onto "Lorlefen_Point", activated just before the loop.
                my_autocad.ActiveDocument.ModelSpace.InsertBlock(point1, "LorlefenPoint", 1, 1, 1, 0, Missing.Value)
                If time_wait_order_execute > 0 Then
                    Threading.Thread.Sleep(time_wait_order_execute)
                End If
                my_autocad.ActiveDocument.Utility.Prompt(ControlChars.CrLf & " Εισαγωγή " & j + 1 & " σημείων")
                If time_wait_order_execute > 0 Then
                    Threading.Thread.Sleep(time_wait_order_execute)
                End If
                myCadUpdate()

                If time_wait_order_execute > 0 Then
                    Threading.Thread.Sleep(time_wait_order_execute)
                End If
            Next
            my_autocad.ActiveDocument.Utility.Prompt(ControlChars.CrLf & "Η εισαγωγή των σημείων ολοκληρώθηκε")
            my_autocad.ActiveDocument.Utility.Prompt(ControlChars.CrLf)

            Try
                myAppActivate()
            Catch ex As Exception

            End Try
            ' This update runs once more after the final prompt, in addition to the update after
            ' each insertion.
            myCadUpdate()
        End Sub

        ''' <summary>
        ''' Appends the coordinates of each POINT entity in the drawing to ListofCadPoints, with one
        ''' three-element array per point, without clearing the list first. The pause defaults to
        ''' 100 ms.
        ''' </summary>
        Public Sub getListOfCadPoints(ByRef ListofCadPoints As ArrayList, Optional ByVal time_wait_order_execute As Integer = 100)

            Dim selSet As GcadInternalLib.GcadSelectionSet
            ' The Add only makes sure a "test ss" set exists, so that the unconditional Delete
            ' below has something to remove. An exception from the Add is discarded.
            Try
                Dim selSets As GcadInternalLib.GcadSelectionSets = my_autocad.ActiveDocument.SelectionSets.Add("test ss")
            Catch ex As Exception
            End Try
            my_autocad.ActiveDocument.SelectionSets.Item("test ss").Delete()
            If time_wait_order_execute > 0 Then
                Threading.Thread.Sleep(time_wait_order_execute)
            End If

            ' The set is added again after the Delete, so the selection below starts empty.
            selSet = my_autocad.ActiveDocument.SelectionSets.Add("test ss")
            If time_wait_order_execute > 0 Then
                Threading.Thread.Sleep(time_wait_order_execute)
            End If
            ' DXF group code 0 filters on entity type, so only POINT entities are selected.
            Dim DXFCode(0) As Short
            DXFCode(0) = 0
            Dim ScriptString(0) As Object
            ScriptString(0) = "Point"
            If time_wait_order_execute > 0 Then
                Threading.Thread.Sleep(time_wait_order_execute)
            End If
            selSet.Select(GcadInternalLib.GcSelect.gcSelectionSetAll, Missing.Value, Missing.Value, DXFCode, ScriptString)

            ' Only X and Y are passed on by the LorlefenPoint reader. Here the full three-value
            ' coordinate array is kept.
            For Each pnt As GcadInternalLib.GcadPoint In selSet
                Dim coord(2) As Double
                coord = pnt.Coordinates
                ListofCadPoints.Add(coord)
            Next

        End Sub

        ''' <summary>
        ''' Reads every LorlefenPoint reference and appends it to ListofTaximetrikon or listofStaseon.
        ''' Neither list is cleared first.
        ''' </summary>
        Public Sub getListOfLorlefenPoints(ByRef ListofTaximetrikon As System.Collections.Generic.List(Of String), ByRef listofStaseon As System.Collections.Generic.List(Of String), Optional ByVal time_wait_order_execute As Integer = 100)
            ' The selection set is handled as in createLorlefenReferencePointAndAddPoints: add it,
            ' or delete the leftover and add it again.
            Dim selSet As GcadInternalLib.GcadSelectionSet

            Try
                selSet = my_autocad.ActiveDocument.SelectionSets.Add("test ss")
            Catch ex As Exception
                my_autocad.ActiveDocument.SelectionSets.Item("test ss").Delete()
                selSet = my_autocad.ActiveDocument.SelectionSets.Add("test ss")
            End Try
            If time_wait_order_execute > 0 Then
                Threading.Thread.Sleep(time_wait_order_execute)
            End If

            Dim DXFCode(0) As Short
            DXFCode(0) = 2
            Dim ScriptString(0) As Object
            ScriptString(0) = "LorlefenPoint"
            If time_wait_order_execute > 0 Then
                Threading.Thread.Sleep(time_wait_order_execute)
            End If
            selSet.Select(GcadInternalLib.GcSelect.gcSelectionSetAll, Missing.Value, Missing.Value, DXFCode, ScriptString)
            If time_wait_order_execute > 0 Then
                Threading.Thread.Sleep(time_wait_order_execute)
            End If
            ' An empty selection leaves both lists unchanged.
            If selSet.Count > 0 Then
                Dim ReferencePoint As GcadInternalLib.GcadBlockReference
                For Each ReferencePoint In selSet
                    Dim attributes As Object
                    Dim coord As Object
                    Dim id_att As String = Nothing
                    Dim ypsometro_att As String = Nothing
                    Dim kodikos_att As String = Nothing

                    ' Any exception while reading one reference is swallowed, so that reference is
                    ' skipped and the loop moves on to the next one.
                    Try
                        coord = ReferencePoint.InsertionPoint
                        attributes = ReferencePoint.GetAttributes
                        ' A tag missing from a reference leaves its variable as Nothing, and the
                        ' string concatenation below turns Nothing into empty text.
                        For j = 0 To UBound(attributes)
                            Dim attrib As GcadInternalLib.GcadAttributeReference = attributes(j)
                            If attrib.TagString = "AA" Then
                                id_att = attrib.TextString
                            ElseIf attrib.TagString = "IPSOMETRO" Then
                                ypsometro_att = attrib.TextString
                            ElseIf attrib.TagString = "KODIKOS" Then
                                kodikos_att = attrib.TextString
                            End If
                        Next
                        If IsNumeric(id_att) Then
                            Dim taximetriko_simio As String = id_att & "@" & coord(0) & "@" & coord(1) & "@" & ypsometro_att & "@" & kodikos_att
                            ListofTaximetrikon.Add(taximetriko_simio)
                        Else
                            Dim stasi_kamera As String = id_att & "@" & coord(0) & "@" & coord(1) & "@" & ypsometro_att & "@" & kodikos_att
                            listofStaseon.Add(stasi_kamera)
                        End If
                    Catch ex As Exception
                    End Try


                Next
            End If
        End Sub
    End Class
End Class
