' Reads and edits DCADPOINT block inserts in the active IntelliCAD drawing and captures window
' selections. Each routine deletes any selection set of its fixed name, creates it again, and
' fills it with inserts filtered on DCADPOINT, taken from the whole drawing or from a crossing
' window the user picks. It then reads the STT, EFA_X, EFA_Y or ΚΝ_ΦΑΚΕΛΟΥ attributes of each
' insert. Results leave either as comma-joined strings in lists, or as attribute placement written
' back with Update and a regen. The window routine also snapshots every layer into a shared list,
' which read-only properties expose along with the other selection lists.
Imports Utils = IntelliCAD.ApplicationServices.Utils
Imports pelvodex = IntelliCAD
Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms
Imports System.Collections.Generic

Partial Public Class pelvodex2020_build_200617

    Partial Public Class Class_CadCommands_Pelvodex

        'class of type layer 
#Region "lorlefen point tools"
        ''' <summary>
        ''' Appends one string "STT,x,y,EFA_X,EFA_Y" per DCADPOINT insert in the whole drawing to
        ''' one of the two caller's lists. Neither list is cleared first, so repeated calls
        ''' accumulate entries. The optional wait is the pause in milliseconds between host calls,
        ''' and a value of 0 or less skips every pause.
        ''' </summary>
        Sub getListOfLorlefenPoints(ByRef ListofTaximetrikon As List(Of String), ByRef listofStaseon As List(Of String), Optional ByVal time_wait_order_execute As Integer = 100)

            ' Without a license the method returns before touching the drawing, and both lists
            ' stay as they were passed in.
            If pLicenseStatus = False Then Exit Sub
            Dim strA As String
            Dim strY As String
            Dim strX As String


            Dim SSet As pelvodex.SelectionSet
            ' Removes any leftover set named SSdcadPoints so that the Add below can reuse the
            ' name; the loop stops at the first match.
            For Each SSet In _cadApplication.ActiveDocument.SelectionSets
                If SSet.Name = "SSdcadPoints" Then
                    _cadApplication.ActiveDocument.SelectionSets.Item("SSdcadPoints").Delete()
                    Exit For
                End If
            Next
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)


            SSet = _cadApplication.ActiveDocument.SelectionSets.Add("SSdcadPoints")
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

            ' The one-element filter arrays pair the code with the value DCADPOINT, so that only
            ' matching inserts enter the set.
            Dim Filtertype(0) As Short
            Filtertype(0) = 2

            Dim FilterData(0) As Object
            FilterData(0) = "DCADPOINT"
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

            ' Selects across the entire drawing, with no window corners.
            SSet.Select(pelvodex.SelectionSetType.vicSelectionSetAll, Nothing, Nothing, Filtertype, FilterData)
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            If SSet.Count > 0 Then
                For i = 0 To SSet.Count - 1
                    Dim bi As pelvodex.BlockInsert
                    ' Each item is treated as a BlockInsert, which the DCADPOINT filter is relied
                    ' on to guarantee.
                    bi = SSet.Item(i)

                    Dim IntPoint As New pelvodex.Point

                    IntPoint = bi.InsertionPoint
                    ' Reset per insert so that a block missing a tag gives an empty field and does
                    ' not carry over the previous block's text.
                    strA = Nothing
                    strX = Nothing
                    strY = Nothing

                    Dim c As pelvodex.Attributes
                    c = bi.GetAttributes

                    ' When a tag appears more than once, its last attribute wins.
                    For j = 0 To c.Count - 1
                        Dim attr As pelvodex.Attribute
                        attr = c.Item(j)

                        If attr.TagString = "STT" Then
                            strA = attr.TextString
                        ElseIf attr.TagString = "EFA_X" Then
                            strX = attr.TextString
                        ElseIf attr.TagString = "EFA_Y" Then
                            strY = attr.TextString
                        End If
                    Next

                    ' A numeric STT such as "12" sends "12,100.5,200,..." to ListofTaximetrikon;
                    ' text such as "S1", or a missing STT (Nothing is not numeric), goes to
                    ' listofStaseon.
                    If IsNumeric(strA) Then
                        Dim myvarTaximetrikon = strA & "," & IntPoint.x & "," & IntPoint.y & "," & strX & "," & strY
                        ListofTaximetrikon.Add(myvarTaximetrikon)
                    Else
                        Dim myvarStaseis = strA & "," & IntPoint.x & "," & IntPoint.y & "," & strX & "," & strY
                        listofStaseon.Add(myvarStaseis)
                    End If
                Next
            End If


        End Sub

        ''' <summary>
        ''' Asks for one new text height and restacks the three attributes of every DCADPOINT insert
        ''' around its insertion point. It reports a message and stops when the drawing has none.
        ''' </summary>
        Sub changeLorlefenPointsTextHeight()
            If pLicenseStatus = False Then Exit Sub

            Dim SSet As pelvodex.SelectionSet
            For Each SSet In _cadApplication.ActiveDocument.SelectionSets
                If SSet.Name = "SSdcadPoints" Then
                    _cadApplication.ActiveDocument.SelectionSets.Item("SSdcadPoints").Delete()
                    Exit For
                End If
            Next
            SSet = _cadApplication.ActiveDocument.SelectionSets.Add("SSdcadPoints")


            Dim Filtertype(0) As Short
            Filtertype(0) = 2

            Dim FilterData(0) As Object
            FilterData(0) = "DCADPOINT"


            SSet.Select(pelvodex.SelectionSetType.vicSelectionSetAll, Nothing, Nothing, Filtertype, FilterData)

            If SSet.Count = 0 Then
                lorlefen_message("No lorlefen points in drawing", "")
                Exit Sub
            End If

            If SSet.Count > 0 Then
                Dim bi As pelvodex.BlockInsert
                ' The height is asked for once, after the empty check, and is applied to all
                ' inserts.
                Dim valuetxt As Double = GetReal("πληκτρολογηστε το καινουργιο ύψος κειμένου των dcadpoint")
                For i = 0 To SSet.Count - 1
                    Dim newIntPoint_A As New pelvodex.Point
                    Dim newIntPoint_X As New pelvodex.Point
                    Dim newIntPoint_Y As New pelvodex.Point
                    Dim oldIntPoint As New pelvodex.Point
                    bi = SSet.Item(i)

                    oldIntPoint = bi.InsertionPoint

                    Dim c As pelvodex.Attributes
                    c = bi.GetAttributes

                    For j = 0 To c.Count - 1
                        Dim attr As pelvodex.Attribute
                        attr = c.Item(j)

                        If attr.TagString = "STT" Then

                            ' Offsets scale with the height: for a height of 2.5 at (100,200), STT
                            ' sits at (101.25,203.25), EFA_X at (101.25,200) and EFA_Y at
                            ' (101.25,196.75). Each attribute also gets rotation 0.
                            newIntPoint_A.x = oldIntPoint.x + valuetxt / 2
                            newIntPoint_A.y = oldIntPoint.y + valuetxt * 1.3
                            newIntPoint_A.z = oldIntPoint.z
                            attr.InsertionPoint = newIntPoint_A
                            attr.Height = valuetxt
                            attr.Rotation = 0

                        ElseIf attr.TagString = "EFA_X" Then
                            newIntPoint_X.x = oldIntPoint.x + valuetxt / 2
                            newIntPoint_X.y = oldIntPoint.y
                            newIntPoint_X.z = oldIntPoint.z
                            attr.InsertionPoint = newIntPoint_X
                            attr.Height = valuetxt
                            attr.Rotation = 0
                        ElseIf attr.TagString = "EFA_Y" Then
                            newIntPoint_Y.x = oldIntPoint.x + valuetxt / 2
                            newIntPoint_Y.y = oldIntPoint.y - valuetxt * 1.3
                            newIntPoint_Y.z = oldIntPoint.z
                            attr.InsertionPoint = newIntPoint_Y
                            attr.Height = valuetxt
                            attr.Rotation = 0
                        End If
                    Next
                    ' Commits the attribute changes of this insert; regen afterwards refreshes the
                    ' display once for all of them.
                    bi.Update()
                Next
            End If
            regen()
        End Sub

        ''' <summary>
        ''' Linear scan of the block table by name, returning True at the first block called
        ''' DCADPOINT and False when none matches.
        ''' </summary>
        Function checkIfdcadPointBlockExist() As Boolean
            Dim blockname As String = "DCADPOINT"
            For i = 0 To _cadApplication.ActiveDocument.Blocks.Count - 1
                Dim b As pelvodex.Block
                b = _cadApplication.ActiveDocument.Blocks.Item(i)
                If b.Name = blockname Then
                    Return True
                End If
            Next
            Return False
        End Function


        ''' <summary>
        ''' Builds "x,y,z" strings for the DTM from a crossing window the user picks. DCADPOINT
        ''' inserts come first, with z read from the ΚΝ_ΦΑΚΕΛΟΥ attribute, followed by POINT
        ''' entities with their own z. This routine does not check the license flag.
        ''' </summary>
        Function SelectLorlefenPointsForDtm(Optional ByVal time_wait_order_execute As Integer = 75) As List(Of String)
            Dim _listofXYZ As New List(Of String)

            Dim SSet As pelvodex.SelectionSet
            For Each SSet In _cadApplication.ActiveDocument.SelectionSets
                If SSet.Name = "SSLorlefenPoints" Then
                    _cadApplication.ActiveDocument.SelectionSets.Item("SSLorlefenPoints").Delete()
                    Exit For
                End If
            Next
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

            SSet = _cadApplication.ActiveDocument.SelectionSets.Add("SSLorlefenPoints")
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

            Dim Filtertype(0) As Short
            Filtertype(0) = 2

            Dim FilterData(0) As Object
            FilterData(0) = "DCADPOINT"

            Dim iti As Integer
            Dim myText As String
            ' N2 is set back to 0 for each block, so a block without the tag yields z = 0.
            Dim N2 As Double = Nothing
            ' GetCorner rubber-bands from the first pick, and both picks become the window corners
            ' used by the two selections below.
            Dim firstPoint = GetPoint("σημείο για το αριστερο κατώ σημείο του παραθύρου επιλογής των dcadpoints")

            Dim secondPoint = GetCorner(firstPoint, "σημείο για το δεξιο ανώ σημείο του παραθύρου επιλογής των dcadpoints")
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            Dim point_A As New pelvodex.Point
            Dim point_B As New pelvodex.Point
            ' The same two corner points are reused later for the POINT selection, so both passes
            ' cover the same window.
            point_A = _cadApplication.Library.ConvertArrayToPoint(firstPoint, True)
            point_B = _cadApplication.Library.ConvertArrayToPoint(secondPoint, True)
            SSet.Select(pelvodex.SelectionSetType.vicSelectionSetCrossingWindow, point_A, point_B, Filtertype, FilterData)
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

            Prompt("κανω lorlefenPoints με την βοήθεια τους για το DTM")

            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            Dim BInsert As pelvodex.BlockInsert
            ' iti numbers the elements in the prompt and keeps counting into the second loop, so
            ' the ids continue across both passes.
            For Each BInsert In SSet
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                Prompt("Selecting element id: " & iti + 1)
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

                Dim IntPoint As New pelvodex.Point
                IntPoint = BInsert.InsertionPoint
                N2 = 0

                Dim myAttributes As pelvodex.Attributes
                myAttributes = BInsert.GetAttributes
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

                For i = 0 To myAttributes.Count - 1
                    Dim attr As pelvodex.Attribute
                    attr = myAttributes.Item(i)

                    If attr.TagString = "ΚΝ_ΦΑΚΕΛΟΥ" Then
                        Try
                            ' The text is converted implicitly to Double; text that is not numeric
                            ' throws, and the catch sets z to 0.
                            N2 = attr.TextString
                        Catch ex As Exception
                            N2 = 0
                        End Try
                    End If

                Next

                ' Uses the insertion point's x and y, so the attribute supplies only the height.
                myText = IntPoint.x & "," & IntPoint.y & "," & N2

                _listofXYZ.Add(myText)
                iti = iti + 1


            Next

            ' Second pass with a separate set name, so the insert set above is left as it is.
            Dim SSetnew As pelvodex.SelectionSet
            For Each SSetnew In _cadApplication.ActiveDocument.SelectionSets
                If SSetnew.Name = "Sslinewsystask" Then
                    _cadApplication.ActiveDocument.SelectionSets.Item("Sslinewsystask").Delete()
                    Exit For
                End If
            Next
            System.Threading.Thread.Sleep(time_wait_order_execute)
            SSetnew = _cadApplication.ActiveDocument.SelectionSets.Add("Sslinewsystask")
            System.Threading.Thread.Sleep(time_wait_order_execute)
            Dim FiltertypeZ(0) As Short

            FiltertypeZ(0) = 0

            Dim FilterDataZ(0) As Object
            ' This filter pairs code 0 with POINT, picking point entities and not block inserts.
            FilterDataZ(0) = "POINT"
            System.Threading.Thread.Sleep(time_wait_order_execute)
            SSetnew.Select(pelvodex.SelectionSetType.vicSelectionSetCrossingWindow, point_A, point_B, FiltertypeZ, FilterDataZ)
            Dim itemPoint As IntelliCAD.PointEntity

            For Each itemPoint In SSetnew
                System.Threading.Thread.Sleep(time_wait_order_execute)

                Prompt("Selecting element id: " & iti + 1)
                System.Threading.Thread.Sleep(time_wait_order_execute)

                Dim P_1(2) As Double

                ' Converts the entity's coordinates to a three-element array of x, y and z, which
                ' is formatted the same way as the insert rows.
                P_1 = _cadApplication.Library.ConvertPointsToArray(itemPoint.Coordinates, True)


                myText = P_1(0) & "," & P_1(1) & "," & P_1(2)

                _listofXYZ.Add(myText)
                iti = iti + 1

            Next

            Return _listofXYZ
        End Function
#End Region
        ' selection tools 

#Region "select all entities window"
        ''' <summary>
        ''' Empties the eight typed lists in place; the properties below hand out these same list
        ''' objects, so callers holding them see the lists emptied.
        ''' </summary>
        Private Sub ClearSelectionLists()

            _faces3d.Clear()
            _polylines3d.Clear()
            _circles.Clear()
            _lines.Clear()
            _lightweightPolylines.Clear()
            _mTexts.Clear()
            _points.Clear()
            _texts.Clear()

        End Sub

#Region "Property"

        ''' <summary>
        ''' Returns the field itself, not a copy; selectAllEntitiesWindow clears and refills it on
        ''' every call.
        ''' </summary>
        Public ReadOnly Property XTempListOfLayers As List(Of mylayer)
            Get
                Return _allLayers
            End Get
        End Property


        Public ReadOnly Property ListOfSelectedLayers As List(Of mylayer)
            Get
                Return _layerSnapshots
            End Get
        End Property

        Public ReadOnly Property ListOfSelectedLwPolylines As List(Of mylwPoliline)
            Get
                Return _lightweightPolylines
            End Get
        End Property
        Public ReadOnly Property ListOfSelectedPoints As List(Of myPoint)
            Get
                Return _points
            End Get
        End Property
        Public ReadOnly Property ListOfSelected3dPolylines As List(Of my3dPolyline)
            Get
                Return _polylines3d
            End Get
        End Property

        Public ReadOnly Property ListOfSelectedLines As List(Of myLine)
            Get
                Return _lines
            End Get
        End Property

        Public ReadOnly Property ListOfSelectedTexts As List(Of myText)
            Get
                Return _texts
            End Get
        End Property

        Public ReadOnly Property ListOfSelectedMTexts As List(Of myMText)
            Get
                Return _mTexts
            End Get
        End Property

        Public ReadOnly Property ListOfSelectedCircles As List(Of myCircle)
            Get
                Return _circles
            End Get
        End Property
        Public ReadOnly Property ListOfSelected3dFaces As List(Of my3dFace)
            Get
                Return _faces3d
            End Get
        End Property

#End Region
        ''' <summary>
        ''' Snapshots all layers, then asks for two corners and fills the shared set "allele" with
        ''' every entity touching that crossing window, with no filter.
        ''' </summary>
        Public Sub selectAllEntitiesWindow()
            If pLicenseStatus = False Then Exit Sub
            Prompt("select all Entities Window")
            Prompt("")

            ' Rebuilt from scratch on every call, so the list holds only the layers present now,
            ' with their name, color index as text, on, freeze and lineweight values.
            _allLayers.Clear()
            Dim Layer As pelvodex.Layer
            For Each Layer In _cadApplication.ActiveDocument.Layers
                Dim mylayerobject As New mylayer
                mylayerobject.LayerName = Layer.Name
                mylayerobject.LayerColor = Layer.color.ColorIndex.ToString
                mylayerobject.LayerOn = Layer.LayerOn
                mylayerobject.layerFreeze = Layer.Freeze
                mylayerobject.Layerlineweight = Layer.Lineweight
                _allLayers.Add(mylayerobject)
            Next


            Dim FirstCorner(2) As Double
            Dim Secondcorner(2) As Double
            FirstCorner = GetPoint("give the first point")
            Secondcorner = GetCorner(FirstCorner, "give the Second point")
            ' When Add throws, the existing set of that name is deleted and Add is tried once
            ' more; a second failure propagates to the caller.
            Try
                _selectionSet = _cadApplication.ActiveDocument.SelectionSets.Add("allele")
            Catch ex As Exception

                _cadApplication.ActiveDocument.SelectionSets.Item("allele").Delete()
                _selectionSet = _cadApplication.ActiveDocument.SelectionSets.Add("allele")
            End Try
            ' The arrays from GetPoint and GetCorner are converted to points here because Select
            ' takes point objects for the window corners.
            _selectionSet.Select(pelvodex.SelectionSetType.vicSelectionSetCrossingWindow, _cadApplication.Library.ConvertArrayToPoint(FirstCorner, True), _cadApplication.Library.ConvertArrayToPoint(Secondcorner, True))


        End Sub

#End Region

    End Class

End Class
