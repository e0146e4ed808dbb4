' Builds point blocks in the active AutoCAD drawing through COM interop and inserts one block
' reference for each "@"-separated record in a list, and it also collects the coordinates of every
' POINT entity in the drawing. Both insert methods use the same record layout
' (code@first@second@elevation@name) and follow the same order: make a layer active, add attribute
' definitions offset from the block origin by multiples of textHeight, then insert at each
' record's coordinates, prompt and call myCadUpdate. createLorlefenReferencePointAndAddPoints
' first looks for existing "Reference_Point" references. It either rebuilds the definition or
' reuses it and fills the attribute references after each insertion. Optional Thread.Sleep pauses
' of time_wait_order_execute milliseconds separate the COM calls, and a value of zero or less
' skips every pause.
Imports acad = Autodesk.AutoCAD.Interop

Imports flexCADIntf
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports System.Reflection

Imports System.Threading

Partial Public Class acad2025_x64
    Partial Public Class Class_CadCommands

        ''' <summary>
        ''' Inserts one "Reference_Point" block for each record in pinakas_Simion. A record must
        ''' split on "@" into at least five fields: code, first coordinate, second coordinate,
        ''' elevation and name. Fewer fields throw IndexOutOfRangeException, and a non-numeric
        ''' coordinate makes CDbl throw, so the loop stops after the earlier points are already in
        ''' the drawing. textHeight sets attribute height and offsets, and hasElevation decides
        ''' whether the elevation field also becomes the insertion Z.
        ''' </summary>
        Public Sub createLorlefenReferencePointAndAddPoints(ByVal textHeight As Double, ByVal hasElevation As Boolean, ByVal pinakas_Simion As List(Of String), ByVal time_wait_order_execute As Integer)
            ' When eWVHxdvdya(56) returns True, the method returns before touching the drawing.
            If myCoreFunctions.eWVHxdvdya(56) Then Exit Sub

            Dim Counter1 As Integer
            Dim Counter As Integer

            Dim newRef As AutoCAD.AcadBlockReference

            ' Only the reuse branch sets these, once per inserted reference, by matching the tag
            ' strings of its attribute references.
            Dim DRAWING_REFERENCE_POINT_NAME As AutoCAD.AcadAttributeReference
            Dim ELEVATION_REFERENCE_POINT_VALUE As AutoCAD.AcadAttributeReference
            Dim ELEVATION_REFERENCE_POINT_TITLE As AutoCAD.AcadAttributeReference

            '###############################################################################################################################
            Dim selSet As AutoCAD.AcadSelectionSet
            ' One-element filter pair passed to Select: FilterType holds the DXF group code and
            ' FilterData the value it must match.
            Dim FilterType(0) As Short
            Dim FilterData(0) As Object


            ' SelectionSets.Add raises an error when the name already exists, so any earlier
            ' "TestWorkSet" is removed first; the loop stops at the first match.
            For Each ss As AutoCAD.AcadSelectionSet In myAcadApp.ActiveDocument.SelectionSets
                If ss.Name = "TestWorkSet" Then
                    myAcadApp.ActiveDocument.SelectionSets.Item("TestWorkSet").Delete()
                    Exit For
                End If
            Next


            ' now wait for the specified number of mseconds
            If time_wait_order_execute > 0 Then
                ' This optional pause recurs between most COM calls below; with
                ' time_wait_order_execute = 100, each one adds 0.1 s.
                Thread.Sleep(time_wait_order_execute)
            End If


            selSet = myAcadApp.ActiveDocument.SelectionSets.Add("TestWorkSet")

            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If

            ' DXF group code 2 is the block name, so together with acSelectionSetAll this selects
            ' every "Reference_Point" reference in the drawing.
            FilterType(0) = 2
            FilterData(0) = "Reference_Point"

            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If

            selSet.Select(CType(AutoCAD.AcSelect.acSelectionSetAll, AutoCAD.AcSelect), Reflection.Missing.Value, Reflection.Missing.Value, FilterType, FilterData)

            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If


            ' With no references found, the block definition is rebuilt from scratch; the Else
            ' branch keeps the existing definition and writes attribute values on each new
            ' reference instead.
            If selSet.Count = 0 Then
                Dim nblocks As Integer
                Dim myreferenceBlockIndex As Integer = -1

                ' Blocks are searched by index from 0 to Count - 1; myreferenceBlockIndex stays -1
                ' when no definition has that name, which skips the delete.
                nblocks = myAcadApp.ActiveDocument.Blocks.Count - 1
                Dim myDatumPoint() As Double
                ReDim myDatumPoint(0 To 2)

                Dim myArrayCoordinates() As Double
                ReDim myArrayCoordinates(0 To 2)


                'αναζητηση δεικτη πινακα μπλοκ που αντιστοιχει στο μπλοκ με όνομα "Reference_Point"
                For Counter = 0 To nblocks
                    If myAcadApp.ActiveDocument.Blocks.Item(Counter).Name = "Reference_Point" Then
                        myreferenceBlockIndex = Counter
                        Exit For
                    End If
                Next

                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                'διαγραφή του υπάρχοντος μπλοκ
                If myreferenceBlockIndex >= 0 Then
                    ' Removing the old definition lets Blocks.Add below create it anew, with
                    ' attribute positions based on the current textHeight; this branch runs only
                    ' when the selection found no references.
                    myAcadApp.ActiveDocument.Blocks.Item(myreferenceBlockIndex).Delete()
                End If

                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If
                Try
                    ' Each LayerAdd call has its own Try, so a failure on one layer name is
                    ' ignored and the remaining layers are still attempted.
                    LayerAdd("reference_point_name")
                Catch
                End Try
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                Try
                    LayerAdd("reference_point_title")
                Catch
                End Try
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                Try
                    LayerAdd("reference_point_elevation_value")
                Catch
                End Try
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                Try
                    LayerAdd("reference_point_elevation_title")
                Catch
                End Try
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                Dim myname_Attrib As AutoCAD.AcadAttribute
                Dim myElevation_value_Attrib As AutoCAD.AcadAttribute
                Dim myElevation_title_Attrib As AutoCAD.AcadAttribute

                ' define block
                ' Define New block geometry
                myArrayCoordinates(0) = 0
                myArrayCoordinates(1) = 0
                myArrayCoordinates(2) = 0

                'set active layer
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                LayerActive("reference_point_name")

                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                'Now create a block called myBlock with 0 ,0 insertionPoint
                Dim myBlock As AutoCAD.AcadBlock
                ' The block origin is (0,0,0), so each attribute position below is an offset from
                ' the inserted point.
                myBlock = myAcadApp.ActiveDocument.Blocks.Add(myArrayCoordinates, "Reference_Point")

                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                'add point 
                myBlock.AddPoint((myArrayCoordinates))

                ' Define attribute in block

                myDatumPoint(0) = myArrayCoordinates(0) + textHeight / 2
                ' With textHeight = 2.5, the name attribute sits at (1.25, 3.25, 0): half a text
                ' height to the right and 1.3 text heights above the point.
                myDatumPoint(1) = myArrayCoordinates(1) + textHeight * 1.3
                myDatumPoint(2) = myArrayCoordinates(2)

                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If
                LayerActive("reference_point_name")

                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If
                ' AddAttribute takes height, mode, prompt, insertion point, tag and default value,
                ' and the new definition takes the layer made active just before. The height of 1
                ' is replaced by textHeight for every record below.
                myname_Attrib = myBlock.AddAttribute(1, AutoCAD.AcAttributeMode.acAttributeModeNormal, "", myDatumPoint, "DRAWING_REFERENCE_POINT_NAME", "SAMPLE")

                ' The second attribute sits on the point's own baseline, e.g. (1.25, 0, 0) for
                ' textHeight 2.5.
                myDatumPoint(0) = myArrayCoordinates(0) + textHeight / 2
                myDatumPoint(1) = myArrayCoordinates(1)
                myDatumPoint(2) = myArrayCoordinates(2)


                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If
                LayerActive("reference_point_title")

                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                myElevation_value_Attrib = myBlock.AddAttribute(1, AutoCAD.AcAttributeMode.acAttributeModeNormal, "", myDatumPoint, "ELEVATION_REFERENCE_POINT_VALUE", "ΥΨΟΜΕΤΡΙΚΟ")

                myDatumPoint(0) = myArrayCoordinates(0) + textHeight / 2
                ' The third attribute mirrors the first below the point, e.g. (1.25, -3.25, 0) for
                ' textHeight 2.5.
                myDatumPoint(1) = myArrayCoordinates(1) - textHeight * 1.3
                myDatumPoint(2) = myArrayCoordinates(2)

                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If
                ' Layers.Item raises an error when the layer is missing, so this line depends on
                ' the earlier LayerAdd call having produced "reference_point_elevation_value".
                myAcadApp.ActiveDocument.ActiveLayer = myAcadApp.ActiveDocument.Layers.Item("reference_point_elevation_value")

                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If
                myElevation_title_Attrib = myBlock.AddAttribute(1, AutoCAD.AcAttributeMode.acAttributeModeNormal, "", myDatumPoint, "ELEVATION_REFERENCE_POINT_TITLE", "0")

                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If
                LayerActive("reference_point_elevation_title")

                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                'Εισαγωγή Σημείων με τιμές .......


                For Counter = 0 To pinakas_Simion.Count - 1
                    Dim values() As String = pinakas_Simion.Item(Counter).Split("@"c)
                    Dim myCode As String = values(0)
                    Dim myYSCOORD As Double = CDbl(values(1))
                    Dim myXSCOORD As Double = CDbl(values(2))
                    Dim myZCOORD As Double = CDbl(values(3))
                    Dim myCODENAME As String = values(4)


                    myArrayCoordinates(0) = myYSCOORD
                    myArrayCoordinates(1) = myXSCOORD
                    ' Without elevation every point lands at Z = 0, but the elevation attribute
                    ' still shows the parsed value.
                    If hasElevation = False Then
                        myArrayCoordinates(2) = 0
                    Else
                        myArrayCoordinates(2) = myZCOORD
                    End If


                    'Θέσε τιμή Attribute  DRAWING_REFERENCE_POINT_NAME
                    myname_Attrib.TextString = myCode
                    ' The definition's default texts and heights are overwritten before each
                    ' insertion. InsertBlock builds the new reference's attributes from these
                    ' defaults, so each reference carries its own record's texts.
                    myname_Attrib.Height = textHeight

                    myElevation_value_Attrib.TextString = myZCOORD.ToString
                    myElevation_value_Attrib.Height = textHeight

                    myElevation_title_Attrib.TextString = myCODENAME
                    myElevation_title_Attrib.Height = textHeight

                    ' Inserts at scale 1 on all axes with rotation 0; the returned reference is
                    ' not kept because its attributes already came from the definition defaults.
                    myAcadApp.ActiveDocument.ModelSpace.InsertBlock(myArrayCoordinates, "Reference_Point", 1, 1, 1, 0, Reflection.Missing.Value)

                    If time_wait_order_execute > 0 Then
                        Thread.Sleep(time_wait_order_execute)
                    End If

                    ' Writes a command-line line with the record's 1-based serial number Counter +
                    ' 1, e.g. 1 for the first record.
                    myAcadApp.ActiveDocument.Utility.Prompt("Εισηγήθηκε το σημείο με αύξοντα αριθμό Νο " & Counter + 1 & vbCrLf)

                    If time_wait_order_execute > 0 Then
                        Thread.Sleep(time_wait_order_execute)
                    End If
                    ' myCadUpdate runs after every insertion, so the drawing is refreshed point by
                    ' point rather than once at the end.
                    myCadUpdate()

                    If time_wait_order_execute > 0 Then
                        Thread.Sleep(time_wait_order_execute)
                    End If

                Next

                ' A final success message, then a bare "Cmd: " line on the command line.
                myAcadApp.ActiveDocument.Utility.Prompt("ΟΛΑ ΤΑ ΣΗΜΕΙΑ ΕΙΣΗΓΗΘΗΚΑΝ ΕΠΙΤΥΧΩΣ!" & vbCrLf)
                myAcadApp.ActiveDocument.Utility.Prompt("Cmd: ")

                Try
                    ' Any exception from myAppActivate is discarded, so the method still returns
                    ' normally once all points are inserted.
                    myAppActivate()
                Catch ex As Exception
                End Try


            Else

                Dim myArrayCoordinates() As Double
                ReDim myArrayCoordinates(0 To 2)

                Dim blockRef As AutoCAD.AcadBlockReference
                blockRef = selSet.Item(0)


                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If
                ' This branch adds no attributes, so the layer made active here is the one each
                ' inserted reference lands on.
                LayerActive("reference_point_name")

                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

                'Εισαγωγή Σημείων με τιμές .......

                For Counter = 0 To pinakas_Simion.Count - 1

                    Dim values() As String = pinakas_Simion.Item(Counter).Split("@"c)
                    Dim myCode As String = values(0)
                    Dim myYSCOORD As Double = CDbl(values(1))
                    Dim myXSCOORD As Double = CDbl(values(2))
                    Dim myZCOORD As Double = CDbl(values(3))
                    Dim myCODENAME As String = values(4)

                    myArrayCoordinates(0) = myYSCOORD
                    myArrayCoordinates(1) = myXSCOORD
                    If hasElevation = False Then
                        myArrayCoordinates(2) = 0
                    Else
                        myArrayCoordinates(2) = myZCOORD
                    End If


                    If time_wait_order_execute > 0 Then
                        Thread.Sleep(time_wait_order_execute)
                    End If
                    ' The existing definition's attribute defaults stay untouched; values are
                    ' written to this reference's own attribute references below.
                    newRef = myAcadApp.ActiveDocument.ModelSpace.InsertBlock(myArrayCoordinates,
                                                           "Reference_Point",
                                                           1,
                                                           1,
                                                           1,
                                                           0,
                                                           Reflection.Missing.Value)

                    If time_wait_order_execute > 0 Then
                        Thread.Sleep(time_wait_order_execute)
                    End If
                    'Θέσε τιμή Attribute  DRAWING_REFERENCE_POINT_NAME
                    Dim AutoCADAttributes As Object = newRef.GetAttributes()
                    ' GetAttributes returns an array of attribute references; the loop walks it up
                    ' to UBound and picks out the three tags by exact, case-sensitive string
                    ' comparison.
                    For Counter1 = 0 To UBound(AutoCADAttributes)
                        Dim myattributeReference As AutoCAD.AcadAttributeReference
                        myattributeReference = AutoCADAttributes(Counter1)

                        If myattributeReference.TagString = "DRAWING_REFERENCE_POINT_NAME" Then
                            DRAWING_REFERENCE_POINT_NAME = myattributeReference
                        ElseIf myattributeReference.TagString = "ELEVATION_REFERENCE_POINT_VALUE" Then
                            ELEVATION_REFERENCE_POINT_VALUE = myattributeReference
                        ElseIf myattributeReference.TagString = "ELEVATION_REFERENCE_POINT_TITLE" Then
                            ELEVATION_REFERENCE_POINT_TITLE = myattributeReference
                        End If

                    Next

                    ' Unlike the rebuild branch, heights are not set here, so the texts keep the
                    ' height stored in the existing definition.
                    DRAWING_REFERENCE_POINT_NAME.TextString = myCode
                    ELEVATION_REFERENCE_POINT_VALUE.TextString = myZCOORD.ToString
                    ELEVATION_REFERENCE_POINT_TITLE.TextString = myCODENAME


                    myAcadApp.ActiveDocument.Utility.Prompt("Εισηγήθηκε το σημείο με αύξοντα αριθμό Νο " & Counter + 1 & vbCrLf)
                    If time_wait_order_execute > 0 Then
                        Thread.Sleep(time_wait_order_execute)
                    End If
                    myCadUpdate()

                    If time_wait_order_execute > 0 Then
                        Thread.Sleep(time_wait_order_execute)
                    End If
                Next


                myAcadApp.ActiveDocument.Utility.Prompt("ΟΛΑ ΤΑ ΣΗΜΕΙΑ ΕΙΣΗΓΗΘΗΚΑΝ ΕΠΙΤΥΧΩΣ!" & vbCrLf)
                myAcadApp.ActiveDocument.Utility.Prompt("Cmd: ")

                Try
                    myAppActivate()
                Catch ex As Exception
                End Try


            End If

        End Sub

        ''' <summary>
        ''' Builds or refreshes a "New_Point_Block" definition with three attributes and inserts one
        ''' reference for each record in pinakas_Simion, using the same five-field "@" layout as the
        ''' reference-point method. Unlike that method, it always reuses the named definition after
        ''' emptying it and never searches for existing references.
        ''' </summary>
        Public Sub createLorlefenPointBlockAndAddPoints(ByVal textHeight As Double, ByVal hasElevation As Boolean, ByVal pinakas_Simion As List(Of String), ByVal time_wait_order_execute As Integer)
            ' Returns at once when eWVHxdvdya(60) returns True.
            If myCoreFunctions.eWVHxdvdya(60) Then Exit Sub

            Dim Counter As Integer

            Dim myArrayCoordinates() As Double
            ReDim myArrayCoordinates(0 To 2)

            Dim myDatumPoint() As Double
            ReDim myDatumPoint(0 To 2)



            ' define block
            ' Define New block geometry
            myArrayCoordinates(0) = 0
            myArrayCoordinates(1) = 0
            myArrayCoordinates(2) = 0

            'set active layer
            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If
            LayerActive("new_point_block")

            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If
            'Now create a block called myBlock with 0 ,0 insertionPoint
            Dim myBlock As AutoCAD.AcadBlock
            myBlock = myAcadApp.ActiveDocument.Blocks.Add(myArrayCoordinates, "New_Point_Block")
            ' Blocks.Add returns the existing definition if the name is taken, so its contents are cleared first.
            For Counter = myBlock.Count - 1 To 0 Step -1
                ' Deleting from the highest index down keeps the remaining indices valid while
                ' items are removed.
                myBlock.Item(Counter).Delete()
            Next

            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If
            'add point 
            myBlock.AddPoint((myArrayCoordinates))


            'add attribute in block

            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If
            myDatumPoint(0) = myArrayCoordinates(0) + textHeight / 2
            ' All three components are read from element 0, which is 0 at this point, so with
            ' textHeight = 2.5 the first attribute sits at (1.25, 3.25, 0).
            myDatumPoint(1) = myArrayCoordinates(0) + textHeight * 1.3
            myDatumPoint(2) = myArrayCoordinates(0)

            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If
            LayerActive("reference_point_name")

            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If
            Dim myname_Attrib As AutoCAD.AcadAttribute
            ' This tag, "DRAWING_POINT_BLOCK_NAME", differs from the name tag of the
            ' reference-point block, so code that reads names from New_Point_Block references must
            ' match this one.
            myname_Attrib = myBlock.AddAttribute(1, AutoCAD.AcAttributeMode.acAttributeModeNormal, "", myDatumPoint, "DRAWING_POINT_BLOCK_NAME", "SAMPLE")


            myDatumPoint(0) = myArrayCoordinates(0) + textHeight / 2
            myDatumPoint(1) = myArrayCoordinates(0)
            myDatumPoint(2) = myArrayCoordinates(0)

            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If
            LayerActive("reference_point_elevation_title")

            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If

            Dim myElevation_value_Attrib As AutoCAD.AcadAttribute
            ' The empty default is replaced by the record's elevation text before each insertion.
            myElevation_value_Attrib = myBlock.AddAttribute(1, AutoCAD.AcAttributeMode.acAttributeModeNormal, "", myDatumPoint, "ELEVATION_REFERENCE_POINT_VALUE", "")

            myDatumPoint(0) = myArrayCoordinates(0) + textHeight / 2
            myDatumPoint(1) = myArrayCoordinates(0) - textHeight * 1.3
            myDatumPoint(2) = myArrayCoordinates(0)

            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If
            LayerActive("reference_point_elevation_value")

            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If
            Dim myElevation_title_Attrib As AutoCAD.AcadAttribute
            myElevation_title_Attrib = myBlock.AddAttribute(1, AutoCAD.AcAttributeMode.acAttributeModeNormal, "", myDatumPoint, "ELEVATION_REFERENCE_POINT_TITLE", "ΥΨΟΜΕΤΡΙΚΟ")


            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If
            ' Switching back to "new_point_block" places the inserted references on that layer,
            ' while each attribute keeps the layer that was active when it was defined.
            LayerActive("new_point_block")

            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If
            'Εισαγωγή Σημείων με τιμές .......


            For Counter = 0 To pinakas_Simion.Count - 1
                Dim values() As String = pinakas_Simion.Item(Counter).Split("@"c)
                Dim myCode As String = values(0)
                Dim myYSCOORD As Double = CDbl(values(1))
                Dim myXSCOORD As Double = CDbl(values(2))
                Dim myZCOORD As Double = CDbl(values(3))
                Dim myCODENAME As String = values(4)


                myArrayCoordinates(0) = myYSCOORD
                myArrayCoordinates(1) = myXSCOORD
                If hasElevation = False Then
                    myArrayCoordinates(2) = 0
                Else
                    myArrayCoordinates(2) = myZCOORD
                End If


                'Θέσε τιμή Attribute  DRAWING_REFERENCE_POINT_NAME
                myname_Attrib.TextString = myCode
                ' The defaults are overwritten for each record, as in the reference-point method,
                ' so each InsertBlock copies the current record's texts and height.
                myname_Attrib.Height = textHeight

                myElevation_value_Attrib.TextString = myZCOORD.ToString
                myElevation_value_Attrib.Height = textHeight

                myElevation_title_Attrib.TextString = myCODENAME
                myElevation_title_Attrib.Height = textHeight

                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If
                ' Scale 1 on all axes and rotation 0; the definition's origin point lands on the
                ' record's coordinates.
                myAcadApp.ActiveDocument.ModelSpace.InsertBlock(myArrayCoordinates, "New_Point_Block", 1, 1, 1, 0, Reflection.Missing.Value)
                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If


                myAcadApp.ActiveDocument.Utility.Prompt("Εισηγήθηκε το σημείο με αύξοντα αριθμό Νο " & Counter + 1 & vbCrLf)

                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If
                myCadUpdate()

                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If

            Next

            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If
            myAcadApp.ActiveDocument.Utility.Prompt("ΟΛΑ ΤΑ ΣΗΜΕΙΑ ΕΙΣΗΓΗΘΗΚΑΝ ΕΠΙΤΥΧΩΣ!" & vbCrLf)
            myAcadApp.ActiveDocument.Utility.Prompt("Cmd: ")

            Try
                myAppActivate()
            Catch ex As Exception
            End Try


            If time_wait_order_execute > 0 Then
                Thread.Sleep(time_wait_order_execute)
            End If
            ' This extra refresh also runs when pinakas_Simion is empty; in that case no point is
            ' inserted, but the block definition has still been cleared and rebuilt.
            myCadUpdate()

        End Sub

        ''' <summary>
        ''' Appends the coordinates of every POINT entity in the drawing to ListofCadPoints as
        ''' three-element Double arrays. Entries already in the list are kept, so a caller that
        ''' wants only the current points must pass an empty, non-null ArrayList.
        ''' time_wait_order_execute defaults to 100 ms.
        ''' </summary>
        Public Sub getListOfCadPoints(ByRef ListofCadPoints As ArrayList, Optional ByVal time_wait_order_execute As Integer = 100)
            ' The body runs only when eWVHxdvdya(64) returns True, the reverse of the two insert
            ' methods; otherwise the list is left unchanged.
            If (myCoreFunctions.eWVHxdvdya(64)) Then
                Dim selSet As AutoCAD.AcadSelectionSet
                Dim FilterType(0) As Short
                Dim FilterData(0) As Object
                Dim myPoint As AutoCAD.AcadPoint
                ' The same pre-delete as for "TestWorkSet", because SelectionSets.Add rejects a
                ' duplicate name.
                For Each ss As AutoCAD.AcadSelectionSet In myAcadApp.ActiveDocument.SelectionSets
                    If ss.Name = "WorkSetPoints" Then
                        myAcadApp.ActiveDocument.SelectionSets.Item("WorkSetPoints").Delete()
                        Exit For
                    End If
                Next

                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If
                selSet = myAcadApp.ActiveDocument.SelectionSets.Add("WorkSetPoints")

                ' DXF group code 0 is the entity type, so only top-level POINT entities are
                ' selected; the points inside block definitions are not returned.
                FilterType(0) = 0
                FilterData(0) = "POINT"

                If time_wait_order_execute > 0 Then
                    Thread.Sleep(time_wait_order_execute)
                End If
                selSet.Select(AutoCAD.AcSelect.acSelectionSetAll, Reflection.Missing.Value, Reflection.Missing.Value, FilterType, FilterData)

                For Each myPoint In selSet
                    Dim myArrayCoordinates(0 To 2) As Double
                    ' Coordinates returns a fresh array that replaces the one declared above, so
                    ' each list entry is a separate array holding X, Y and Z.
                    myArrayCoordinates = myPoint.Coordinates
                    ListofCadPoints.Add(myArrayCoordinates)
                Next


            End If
        End Sub

    End Class

End Class
