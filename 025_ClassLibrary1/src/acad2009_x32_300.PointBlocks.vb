' Places labelled point blocks in the model space of the active AutoCAD document from
' "@"-separated point entries, and reads the coordinates of point entities back into a list. Both
' placing methods build a block definition with a point at its origin and three attributes (code,
' Z and number) stacked at offsets scaled by the text height, then insert one reference per entry.
' The reader instead filters every entity in the drawing by type. The first placing method and the
' reader share one selection set name, and each deletes any set with that name before adding it
' again, so the Add call always gets a free name. When time_wait_order_execute is positive, the
' code sleeps that many milliseconds between AutoCAD calls, and it relies on LayerAdd,
' LayerActive, myCadUpdate and myAppActivate from elsewhere in the class.
Imports System.Windows.Forms
Imports System.Management
Imports System.Security.Cryptography
Imports Microsoft.Win32

Imports AcadT = Autodesk.AutoCAD.Interop
Imports AcadTC = Autodesk.AutoCAD.Interop.Common
Imports gs2wg

Imports System.Runtime.InteropServices

Partial Public Class acad2009_x32_300

    Partial Public Class Class_CadCommands
        ''' <summary>
        ''' Every document access in these methods goes through this property, which returns the
        ''' class's acad application object.
        ''' </summary>
        Private ReadOnly Property acadApp As AcadT.AcadApplication
            Get
                Return acad
            End Get
        End Property

#Region "gia dokimes"


        ''' <summary>
        ''' Places one block per entry of pinakas_Simion at its x and y, with code, Z and number
        ''' labels. Uses the selection set name "test_lorlefenPoint", which getListOfCadPoints also
        ''' deletes and recreates.
        ''' </summary>
        Public Sub createLorlefenReferencePointAndAddPoints(ByVal textHeight As Double, ByVal hasElevation As Boolean, ByVal pinakas_Simion As List(Of String), ByVal time_wait_order_execute As Integer)
            Dim phdrawSelSst As AcadT.AcadSelectionSet
            Dim pointCodeAttr As AcadTC.AcadAttribute
            Dim pointZAttr As AcadTC.AcadAttribute
            Dim pointNoAttr As AcadTC.AcadAttribute
            Dim attrib As AcadTC.AcadAttributeReference


            Dim pSelSst_1 As AcadT.AcadSelectionSet
            Dim i, j, k As Integer
            Dim pointBlockDef As AcadTC.AcadBlock

            If True Then
                ' Any earlier set with this name is removed so that the Add call that follows does
                ' not collide with it; Exit For leaves the loop at once because the collection has
                ' just changed under the enumerator.
                For Each pSelSst_1 In acadApp.ActiveDocument.SelectionSets
                    If pSelSst_1.Name = "test_lorlefenPoint" Then
                        acadApp.ActiveDocument.SelectionSets.Item("test_lorlefenPoint").Delete()
                        Exit For
                    End If
                Next
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                phdrawSelSst = acadApp.ActiveDocument.SelectionSets.Add("test_lorlefenPoint")
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                ' The filter arrays are paired by index: DXF group code 2 (block name) must equal
                ' "test_lorlefenPoint", so the selection holds only references to that block.
                Dim ftiaximo_i(0) As Short
                ftiaximo_i(0) = 2
                Dim ftiaximo_s(0) As Object
                ftiaximo_s(0) = "test_lorlefenPoint"
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                ' acSelectionSetAll scans the whole drawing without user picking, so Count tells
                ' whether any reference to the block already exists.
                phdrawSelSst.Select(AcadTC.AcSelect.acSelectionSetAll, , , ftiaximo_i, ftiaximo_s)
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

                ' With no references found, the definition is rebuilt from scratch with the
                ' current text height; otherwise the Else branch reuses the existing definition
                ' unchanged.
                If phdrawSelSst.Count = 0 Then
                    j = -1
                    ' Linear search by name, with j left at -1 when no definition exists; for
                    ' example, a match at index 5 sets j to 5, and that definition is deleted
                    ' before Blocks.Add creates it again.
                    For i = 0 To acadApp.ActiveDocument.Blocks.Count - 1
                        pointBlockDef = acadApp.ActiveDocument.Blocks.Item(i)
                        If pointBlockDef.Name = "test_lorlefenPoint" Then
                            j = i
                            Exit For
                        End If
                    Next i
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    If j >= 0 Then acadApp.ActiveDocument.Blocks.Item(j).Delete()
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

                    ' Each LayerAdd call sits in its own Try with an empty Catch, so an exception
                    ' from one layer call does not skip the remaining ones.
                    Try
                        Me.LayerAdd("test_LorlefenPointCodeLayer")
                    Catch
                    End Try
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    Try
                        Me.LayerAdd("test_LorlefenPointZLayer")
                    Catch
                    End Try
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    Try
                        Me.LayerAdd("test_LorlefenPointNoLayer")
                    Catch
                    End Try
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    Try
                        Me.LayerAdd("test_LorlefenPointPointLayer")
                    Catch
                    End Try
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

                    ' BasePt is the definition origin, and BasePt2 is reused as the insertion
                    ' point of each attribute in turn.
                    Dim BasePt2(2) As Double
                    Dim BasePt(2) As Double
                    BasePt(0) = 0.0#
                    BasePt(1) = 0.0#
                    BasePt(2) = 0.0#
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    ' The active layer is switched before each Add call so that the new entity is
                    ' created on that layer; the point itself goes on the point layer.
                    Me.LayerActive("test_LorlefenPointPointLayer")
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    pointBlockDef = acadApp.ActiveDocument.Blocks.Add(BasePt, "test_lorlefenPoint")
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    pointBlockDef.AddPoint(BasePt)
                    ' Offsets worked for textHeight 2: the code label sits at (1, 2.6, 0), the Z
                    ' label at (1, 0, 0) and the number label at (1, -2.6, 0), so the three labels
                    ' stack to the right of the point.
                    BasePt2(0) = BasePt(0) + textHeight / 2
                    BasePt2(1) = BasePt(1) + textHeight * 1.3
                    BasePt2(2) = BasePt(2)
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    Me.LayerActive("test_LorlefenPointCodeLayer")
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    ' The attribute is created with height 1, normal mode, an empty prompt and the
                    ' default value "AcDbText,AcDbEntity"; its real text and height are set per
                    ' entry in the loop, and its tag is what the Else branch matches on.
                    pointCodeAttr = pointBlockDef.AddAttribute(1, AcadTC.AcAttributeMode.acAttributeModeNormal, "", BasePt2, "TEST_CODE", "AcDbText,AcDbEntity")

                    BasePt2(0) = BasePt(0) + textHeight / 2
                    BasePt2(1) = BasePt(1)
                    BasePt2(2) = BasePt(2)
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    Me.LayerActive("test_LorlefenPointZLayer")
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    pointZAttr = pointBlockDef.AddAttribute(1, AcadTC.AcAttributeMode.acAttributeModeNormal, "", BasePt2, "TEST_Z", "AcDbText,AcDbEntity")

                    BasePt2(0) = BasePt(0) + textHeight / 2
                    BasePt2(1) = BasePt(1) - textHeight * 1.3
                    BasePt2(2) = BasePt(2)
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    ' The number label is placed on layer "0" here, unlike in
                    ' createLorlefenPointBlockAndAddPoints, which uses test_LorlefenPointNoLayer.
                    acadApp.ActiveDocument.ActiveLayer = acadApp.ActiveDocument.Layers.Item("0")
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    pointNoAttr = pointBlockDef.AddAttribute(1, AcadTC.AcAttributeMode.acAttributeModeNormal, "", BasePt2, "TEST_NO", "AcDbText,AcDbEntity")
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    ' The point layer is made active again so that the inserted references land on
                    ' it rather than on layer "0".
                    Me.LayerActive("test_LorlefenPointPointLayer")
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

                    For i = 0 To pinakas_Simion.Count - 1 Step +1
                        Dim synt_str As String = pinakas_Simion.Item(i)
                        Dim clone_synt_str, clone_A0, clone_A1, pinakas_epit() As String
                        Dim d_x, d_y, d_z As Double
                        clone_synt_str = synt_str
                        pinakas_epit = clone_synt_str.Split("@")
                        clone_A0 = pinakas_epit(0)
                        ' The string fields are converted to Double implicitly, which uses the
                        ' current culture's decimal separator.
                        d_x = pinakas_epit(1)
                        d_y = pinakas_epit(2)
                        d_z = pinakas_epit(3)
                        clone_A1 = pinakas_epit(4)

                        BasePt(0) = d_x
                        BasePt(1) = d_y
                        ' Without elevation the block is inserted at z 0, but the Z label still
                        ' shows the parsed z value.
                        If hasElevation = False Then
                            BasePt(2) = 0.0#
                        Else
                            BasePt(2) = d_z
                        End If
                        ' The attribute definitions' text and height are updated before each
                        ' InsertBlock, so each new reference takes the current entry's values as
                        ' its attribute defaults.
                        pointCodeAttr.TextString = clone_A0
                        pointCodeAttr.Height = textHeight
                        ' ToString reformats the number, so the label can differ from the input
                        ' text; for example, "12.30" becomes "12.3".
                        pointZAttr.TextString = d_z.ToString
                        pointZAttr.Height = textHeight
                        pointNoAttr.TextString = clone_A1
                        pointNoAttr.Height = textHeight
                        ' Scale is 1 on all axes and rotation is 0, so the label offsets stay as
                        ' defined.
                        acadApp.ActiveDocument.ModelSpace.InsertBlock(BasePt, "test_lorlefenPoint", 1, 1, 1, 0.0#)
                        If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                        ' The counter in the prompt starts at 1 for the first entry.
                        acadApp.ActiveDocument.Utility.Prompt("create LorlefenPoint: " & (i + 1) & "...successfully" & vbLf)
                        If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                        Me.myCadUpdate()
                        If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

                    Next i
                    acadApp.ActiveDocument.Utility.Prompt("Create LorlefenPoint" & vbLf)
                    acadApp.ActiveDocument.Utility.Prompt("end createLorlefenPoint _25.04.2013" & vbLf)

                    ' Any exception from activating the application is discarded so that it cannot
                    ' end the command after the points are placed.
                    Try
                        Me.myAppActivate()
                    Catch myExc As Exception
                    End Try


                Else
                    ' Here the existing definition keeps its old defaults and heights, so each
                    ' reference's own attribute references are filled in after insertion instead.
                    Dim BasePt(2) As Double
                    Dim pointAttr_no As AcadTC.AcadAttributeReference
                    Dim pointAttr_z As AcadTC.AcadAttributeReference
                    Dim pointAttr_code As AcadTC.AcadAttributeReference
                    Dim Attributes As Object
                    Dim AttrIt As Integer
                    Dim pointRef As AcadTC.AcadBlockReference


                    ' This first value is replaced by the reference returned from each InsertBlock
                    ' call in the loop.
                    pointRef = phdrawSelSst.Item(0)
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    Me.LayerActive("test_LorlefenPointPointLayer")
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    ' Entries are parsed exactly as in the branch above: code, x, y, z and number,
                    ' separated by "@".
                    For k = 0 To pinakas_Simion.Count - 1 Step +1
                        Dim synt_str As String = pinakas_Simion.Item(k)
                        Dim clone_synt_str, clone_A0, clone_A1, pinaka_epit() As String
                        Dim d_x, d_y, d_z As Double
                        clone_synt_str = synt_str
                        pinaka_epit = clone_synt_str.Split("@")
                        clone_A0 = pinaka_epit(0)
                        d_x = pinaka_epit(1)
                        d_y = pinaka_epit(2)
                        d_z = pinaka_epit(3)
                        clone_A1 = pinaka_epit(4)

                        BasePt(0) = d_x
                        BasePt(1) = d_y
                        If hasElevation = False Then
                            BasePt(2) = 0.0#
                        Else
                            BasePt(2) = d_z
                        End If
                        If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                        pointRef = acadApp.ActiveDocument.ModelSpace.InsertBlock(BasePt, "test_lorlefenPoint", 1, 1, 1, 0.0#)
                        If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                        ' GetAttributes returns a zero-based array of attribute references, and
                        ' UBound gives its last index; the loop picks out each reference by its
                        ' tag, whatever its position.
                        Attributes = pointRef.GetAttributes
                        For AttrIt = 0 To UBound(Attributes)
                            attrib = Attributes(AttrIt)
                            Select Case attrib.TagString
                                Case "TEST_NO"
                                    pointAttr_no = attrib
                                Case "TEST_Z"
                                    pointAttr_z = attrib
                                Case "TEST_CODE"
                                    pointAttr_code = attrib
                            End Select
                        Next AttrIt

                        ' Only the text is set here, so the labels keep whatever height the
                        ' existing definition was built with, not the textHeight passed to this
                        ' call.
                        pointAttr_no.TextString = clone_A1
                        pointAttr_z.TextString = d_z.ToString

                        pointAttr_code.TextString = clone_A0
                        ' The prompt counter starts at 1, as in the other branch.
                        acadApp.ActiveDocument.Utility.Prompt("create  LorlefenPoint: " & (k + 1) & "...successfully" & vbLf)
                        If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                        Me.myCadUpdate()
                        If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    Next k
                    acadApp.ActiveDocument.Utility.Prompt("Create LorlefenPoint" & vbLf)
                    acadApp.ActiveDocument.Utility.Prompt("end createLorlefenPoint _25.04.2013" & vbLf)

                    ' Exceptions from activation are swallowed here as well.
                    Try
                        Me.myAppActivate()
                    Catch myExc As Exception
                    End Try


                End If
            End If

        End Sub


        ''' <summary>
        ''' Adds a "test_lorlefenPointBlock" definition on every call, then inserts one reference per
        ''' point. It neither deletes an old definition nor creates the four layers. Uses the same
        ''' entry format and label layout as createLorlefenReferencePointAndAddPoints.
        ''' </summary>
        Public Sub createLorlefenPointBlockAndAddPoints(ByVal textHeight As Double, ByVal hasElevation As Boolean, ByVal pinakas_Simion As List(Of String), ByVal time_wait_order_execute As Integer)
            If True Then
                Dim pointCodeAttr As AcadTC.AcadAttribute
                Dim pointZAttr As AcadTC.AcadAttribute
                Dim pointNoAttr As AcadTC.AcadAttribute

                Dim i As Integer
                Dim pointBlockDef As AcadTC.AcadBlock
                If True Then
                    Dim BasePt2(2) As Double
                    Dim BasePt(2) As Double
                    BasePt(0) = 0.0#
                    BasePt(1) = 0.0#
                    BasePt(2) = 0.0#
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    ' The point layer must be active before Blocks.Add and AddPoint so that the
                    ' point in the definition is created on it.
                    Me.LayerActive("test_LorlefenPointPointLayer")
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    ' The definition is built at the origin, so the attribute offsets below are
                    ' relative to the inserted point.
                    pointBlockDef = acadApp.ActiveDocument.Blocks.Add(BasePt, "test_lorlefenPointBlock")
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    pointBlockDef.AddPoint(BasePt)
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    BasePt2(0) = BasePt(0) + textHeight / 2
                    ' BasePt is the origin here, so using BasePt(0) for the y and z terms gives
                    ' the same offsets as in createLorlefenReferencePointAndAddPoints.
                    BasePt2(1) = BasePt(0) + textHeight * 1.3
                    BasePt2(2) = BasePt(0)
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    Me.LayerActive("test_LorlefenPointCodeLayer")
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    ' The code label goes textHeight times 1.3 above the point and half a text
                    ' height to the right; with textHeight 2 that is (1, 2.6, 0).
                    pointCodeAttr = pointBlockDef.AddAttribute(1, AcadTC.AcAttributeMode.acAttributeModeNormal, "", BasePt2, "TEST_CODE", "AcDbText,AcDbEntity")

                    BasePt2(0) = BasePt(0) + textHeight / 2
                    ' The Z label sits level with the point at (textHeight / 2, 0, 0).
                    BasePt2(1) = BasePt(0)
                    BasePt2(2) = BasePt(0)
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    Me.LayerActive("test_LorlefenPointZLayer")
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    pointZAttr = pointBlockDef.AddAttribute(1, AcadTC.AcAttributeMode.acAttributeModeNormal, "", BasePt2, "TEST_Z", "AcDbText,AcDbEntity")

                    BasePt2(0) = BasePt(0) + textHeight / 2
                    ' The number label mirrors the code label below the point; with textHeight 2
                    ' it sits at (1, -2.6, 0).
                    BasePt2(1) = BasePt(0) - textHeight * 1.3
                    BasePt2(2) = BasePt(0)
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    ' Here the number label goes on test_LorlefenPointNoLayer.
                    Me.LayerActive("test_LorlefenPointNoLayer")
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    pointNoAttr = pointBlockDef.AddAttribute(1, AcadTC.AcAttributeMode.acAttributeModeNormal, "", BasePt2, "TEST_NO", "AcDbText,AcDbEntity")
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    ' The point layer is reactivated so that the references inserted in the loop
                    ' are placed on it.
                    Me.LayerActive("test_LorlefenPointPointLayer")
                    If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

                    ' Entry format and parsing match the other method: code@x@y@z@number, with x,
                    ' y and z converted by implicit culture-dependent conversion.
                    For i = 0 To pinakas_Simion.Count - 1 Step +1
                        Dim synt_str As String = pinakas_Simion.Item(i)
                        Dim clone_synt_str, clone_A0, clone_A1, pinakas_epit() As String
                        Dim d_x, d_y, d_z As Double
                        clone_synt_str = synt_str
                        pinakas_epit = clone_synt_str.Split("@")
                        clone_A0 = pinakas_epit(0)
                        d_x = pinakas_epit(1)
                        d_y = pinakas_epit(2)
                        d_z = pinakas_epit(3)
                        clone_A1 = pinakas_epit(4)

                        BasePt(0) = d_x
                        BasePt(1) = d_y
                        If hasElevation = False Then
                            BasePt(2) = 0.0#
                        Else
                            BasePt(2) = d_z
                        End If
                        ' The definition defaults are set before each insert, so each reference
                        ' gets this entry's code, Z and number at textHeight.
                        pointCodeAttr.TextString = clone_A0
                        pointCodeAttr.Height = textHeight

                        pointZAttr.TextString = d_z.ToString
                        pointZAttr.Height = textHeight
                        pointNoAttr.TextString = clone_A1
                        pointNoAttr.Height = textHeight
                        If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                        ' Insertion uses unit scale and zero rotation at the parsed point, with z
                        ' forced to 0 when hasElevation is False.
                        acadApp.ActiveDocument.ModelSpace.InsertBlock(BasePt, "test_lorlefenPointBlock", 1, 1, 1, 0.0#)
                        If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                        acadApp.ActiveDocument.Utility.Prompt("create LorlefenPoint block: " & (i + 1) & "...successfully" & vbLf)
                        If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                        Me.myCadUpdate()
                        If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                    Next i

                End If
                ' After the loop, the closing prompts, activation and a final myCadUpdate run
                ' once, even when the list is empty.
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                acadApp.ActiveDocument.Utility.Prompt("Create LorlefenPoint Blocks And Add  Points" & vbLf)
                acadApp.ActiveDocument.Utility.Prompt("end createLorlefenPointBlock_28.05.2017" & vbLf)
                ' Activation failures are ignored so that the final update below still runs.
                Try
                    Me.myAppActivate()
                Catch myExc As Exception
                End Try


                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                Me.myCadUpdate()

            End If

        End Sub

        ''' <summary>
        ''' Appends one three-element Double array (x, y, z) per point entity to ListofCadPoints
        ''' without clearing it, so the list must already exist. Shares the "test_lorlefenPoint"
        ''' selection set name with createLorlefenReferencePointAndAddPoints. Waits 100 ms between steps
        ''' unless told otherwise.
        ''' </summary>
        Public Sub getListOfCadPoints(ByRef ListofCadPoints As ArrayList, Optional ByVal time_wait_order_execute As Integer = 100)
            Dim phdrawSelSst As AcadT.AcadSelectionSet

            If True Then
                ' Deleting any existing set with this name first lets the Add below succeed,
                ' whether the name was left by this method or by
                ' createLorlefenReferencePointAndAddPoints.
                For Each pSelSst As AcadT.AcadSelectionSet In acadApp.ActiveDocument.SelectionSets
                    If pSelSst.Name = "test_lorlefenPoint" Then
                        acadApp.ActiveDocument.SelectionSets.Item("test_lorlefenPoint").Delete()
                        Exit For
                    End If
                Next
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                phdrawSelSst = acadApp.ActiveDocument.SelectionSets.Add("test_lorlefenPoint")

                ' DXF group code 0 is the entity type, so this filter selects every POINT entity
                ' in the drawing.
                Dim ftiaximo_i(0) As Short
                ftiaximo_i(0) = 0

                Dim ftiaximo_s(0) As Object
                ftiaximo_s(0) = "POINT"
                If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
                phdrawSelSst.Select(AcadTC.AcSelect.acSelectionSetAll, , , ftiaximo_i, ftiaximo_s)

                ' The loop variable is typed as AcadPoint, which the POINT filter makes possible;
                ' selection order decides list order.
                For Each pointRef As AcadTC.AcadPoint In phdrawSelSst
                    Dim BasePt(2) As Double
                    ' Coordinates yields the point's x, y and z, and that array replaces the one
                    ' just allocated, so each list element is a three-element array.
                    BasePt = pointRef.Coordinates
                    ListofCadPoints.Add(BasePt)
                Next pointRef
            End If

        End Sub

#End Region


    End Class


End Class
