' Places labelled points in the active BricsCAD drawing as block references with three attributes,
' and reads point coordinates back out. The two create methods build a block definition with its
' base at the origin, holding a point entity and three attributes positioned from textHeight. Each
' "@"-separated entry of pinakas_Simion then supplies the coordinates and attribute texts for one
' reference inserted into model space. createLorlefenReferencePointAndAddPoints first runs a
' selection filtered on DXF group code 2 (block name) to decide between building a new definition
' and reusing an existing one. Between most steps a Thread.Sleep of time_wait_order_execute
' milliseconds runs, and a value of zero or less skips every pause.
Imports System.Threading
Imports gs = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk
Partial Public Class bricscad_2025
   Partial Public Class Class_CadCommands
      ''' <summary>
      ''' Gives every method in this part the shared myBricsCad application, so all work goes
      ''' through its ActiveDocument.
      ''' </summary>
      Private ReadOnly Property cadApplication As BricscadApp.AcadApplication
            Get
                Return myBricsCad
            End Get
        End Property

      ''' <summary>
      ''' When the selection finds nothing, this deletes any definition with the given name, adds
      ''' four layers, rebuilds the definition and inserts one reference per entry. When the
      ''' selection finds something, it inserts references to the existing definition and fills each
      ''' reference's attributes. Each entry must split on "@" into at least five parts: text, X, Y,
      ''' Z and a second text. Fewer parts raise IndexOutOfRangeException, and a non-numeric X, Y or
      ''' Z makes CDbl raise. Either error stops the loop and keeps the points already inserted.
      ''' </summary>
      Public Sub createLorlefenReferencePointAndAddPoints(ByVal textHeight As Double, ByVal hasElevation As Boolean, ByVal pinakas_Simion As List(Of String), ByVal time_wait_order_execute As Integer)

         ' Nothing is done unless gs.eWVHxdvdya(56) returns True.
         If Not gs.eWVHxdvdya(56) Then Exit Sub

         ' pointIndex is reused, first by the block-definition search and then by whichever entry
         ' loop runs.
         Dim pointIndex As Integer

         'FIND  IF I HAVE selectionSet ONLY ONE 
         For Each objSet As BricscadApp.AcadSelectionSet In cadApplication.ActiveDocument.SelectionSets
            ' Selection set names must be unique, so an existing set is removed before Add below.
            ' Exit For leaves the enumeration right after the collection changes.
            If objSet.Name = gs.ekyHrWWdEQ(4066) Then cadApplication.ActiveDocument.SelectionSets.Item(gs.ekyHrWWdEQ(4084)).Delete() : Exit For
         Next

         ' Every pause in this file has the same guard, so a wait of 0 runs the whole sequence
         ' with no delays.
         If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

         Dim gSelectionSet As BricscadApp.AcadSelectionSet = cadApplication.ActiveDocument.SelectionSets.Add(gs.ekyHrWWdEQ(4102))
         If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

         Dim gFiltrQroup(0) As Short : gFiltrQroup(0) = 2
         Dim gFiltrData(0) As Object : gFiltrData(0) = gs.ekyHrWWdEQ(4120)
         If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

         gSelectionSet.Select(BricscadDb.AcSelect.acSelectionSetAll, , , gFiltrQroup, gFiltrData)

         If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
         '/////////// BEGIN NO POINT
         If gSelectionSet.Count = 0 Then

            ' The index of the definition named gs.ekyHrWWdEQ(4142) is kept for the delete below.
            Dim blockIndex = -1
            Dim gBlock As BricscadDb.AcadBlock
            ' Scans the Blocks collection by index and keeps the first definition with a matching
            ' name. blockIndex stays -1 when none matches, and then nothing is deleted.
            For pointIndex = 0 To cadApplication.ActiveDocument.Blocks.Count - 1
               gBlock = cadApplication.ActiveDocument.Blocks.Item(pointIndex)
               If gBlock.Name = gs.ekyHrWWdEQ(4142) Then blockIndex = pointIndex : Exit For
            Next


            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            ' This branch runs only when the selection found no references, and the old definition
            ' is removed before Blocks.Add builds it again.
            If blockIndex >= 0 Then cadApplication.ActiveDocument.Blocks.Item(blockIndex).Delete()

            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

            ' Each LayerAdd has its own Try, so a failure on one layer is swallowed and the
            ' remaining layers and the block creation still go ahead.
            Try
               LayerAdd(gs.ekyHrWWdEQ(4164))
            Catch
            End Try
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            Try
               LayerAdd(gs.ekyHrWWdEQ(4190))
            Catch
            End Try
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            Try
               LayerAdd(gs.ekyHrWWdEQ(4236))
            Catch
            End Try
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            Try
               LayerAdd(gs.ekyHrWWdEQ(4282))
            Catch
            End Try
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)


            ' gPoint starts at the origin for the block base and is later reused as the insertion
            ' point for each entry.
            Dim gPointFirst_INSERTION_BASE(2) As Double
            Dim gPoint(2) As Double
            gPoint(0) = 0.0
            gPoint(1) = 0.0
            gPoint(2) = 0.0
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            LayerActive(gs.ekyHrWWdEQ(4326)) : If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            ' The definition's base point is the origin and the point entity sits there too, so
            ' each reference's insertion point is exactly where its point appears.
            Dim gBlockActive As BricscadDb.AcadBlock = cadApplication.ActiveDocument.Blocks.Add(gPoint, gs.ekyHrWWdEQ(4352))

            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            gBlockActive.AddPoint(gPoint)

            ' Each attribute sits half a text height to the right of the point. The first sits 1.3
            ' heights above it, the second on its line and the third 1.3 below. For example,
            ' textHeight 2 gives (1, 2.6), (1, 0) and (1, -2.6).
            gPointFirst_INSERTION_BASE(0) = gPoint(0) + textHeight / 2
            gPointFirst_INSERTION_BASE(1) = gPoint(1) + textHeight * 1.3
            gPointFirst_INSERTION_BASE(2) = gPoint(2)
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            LayerActive(gs.ekyHrWWdEQ(4374)) : If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            ' The arguments are height, mode, prompt, insertion point, tag and default value. The
            ' height of 1 is replaced by textHeight inside the loop, and a different layer is made
            ' current before each attribute is created.
            Dim AcadAttributeDescription As BricscadDb.AcadAttribute = gBlockActive.AddAttribute(1, BricscadDb.AcAttributeMode.acAttributeModeNormal, gs.ekyHrWWdEQ(4400), gPointFirst_INSERTION_BASE, gs.ekyHrWWdEQ(4420), gs.ekyHrWWdEQ(4428))

            gPointFirst_INSERTION_BASE(0) = gPoint(0) + textHeight / 2
            gPointFirst_INSERTION_BASE(1) = gPoint(1)
            gPointFirst_INSERTION_BASE(2) = gPoint(2)

            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            LayerActive(gs.ekyHrWWdEQ(4434)) : If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            Dim AcadAttributeNumber As BricscadDb.AcadAttribute = gBlockActive.AddAttribute(1, BricscadDb.AcAttributeMode.acAttributeModeNormal, gs.ekyHrWWdEQ(4458), gPointFirst_INSERTION_BASE, gs.ekyHrWWdEQ(4480), gs.ekyHrWWdEQ(4502))

            gPointFirst_INSERTION_BASE(0) = gPoint(0) + textHeight / 2
            gPointFirst_INSERTION_BASE(1) = gPoint(1) - textHeight * 1.3
            gPointFirst_INSERTION_BASE(2) = gPoint(2)
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

            ' Unlike the other attribute steps, this one sets the layer through Layers.Item, which
            ' raises if no layer has that name.
            cadApplication.ActiveDocument.ActiveLayer = cadApplication.ActiveDocument.Layers.Item(gs.ekyHrWWdEQ(4508))
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            Dim AcadAttributeHEIGHT As BricscadDb.AcadAttribute = gBlockActive.AddAttribute(1, BricscadDb.AcAttributeMode.acAttributeModeNormal, gs.ekyHrWWdEQ(4524), gPointFirst_INSERTION_BASE, gs.ekyHrWWdEQ(4552), gs.ekyHrWWdEQ(4570))

            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

            LayerActive(gs.ekyHrWWdEQ(4576)) : If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

            For pointIndex = 0 To pinakas_Simion.Count - 1
               Dim pinAkaki() As String = pinakas_Simion(pointIndex).Split("@")
               Dim stringImper As String = pinAkaki(0)
               Dim ekpoint As Double = CDbl(pinAkaki(1))
               Dim epoint As Double = CDbl(pinAkaki(2))
               Dim upoint As Double = CDbl(pinAkaki(3))
               Dim hposafat As String = pinAkaki(4)
               gPoint(0) = ekpoint
               gPoint(1) = epoint
               If Not hasElevation Then
                  gPoint(2) = 0.0
               Else
                  gPoint(2) = upoint
               End If

               AcadAttributeDescription.TextString = stringImper
               AcadAttributeDescription.Height = textHeight
               ' The second attribute always shows the Z value as text, even when hasElevation is
               ' False and the point is placed at Z = 0.
               AcadAttributeNumber.TextString = upoint.ToString
               AcadAttributeNumber.Height = textHeight
               AcadAttributeHEIGHT.TextString = hposafat
               AcadAttributeHEIGHT.Height = textHeight

               ' Inserts at scale 1 on all axes with no rotation.
               cadApplication.ActiveDocument.ModelSpace.InsertBlock(gPoint, gs.ekyHrWWdEQ(4600), 1, 1, 1, 0)

               If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
               ' The progress message shows a 1-based count, so the first entry is reported as 1.
               cadApplication.ActiveDocument.Utility.Prompt(gs.ekyHrWWdEQ(4622) & pointIndex + 1 & gs.ekyHrWWdEQ(4650))
               If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

               myCadUpdate()

               If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            Next

            cadApplication.ActiveDocument.Utility.Prompt(gs.ekyHrWWdEQ(4670))
            cadApplication.ActiveDocument.Utility.Prompt(gs.ekyHrWWdEQ(4748))
            ' An error from myAppActivate is ignored, so the command still ends normally after all
            ' points are placed.
            Try
               myAppActivate()
            Catch ex As Exception
            End Try
            '/////////// BEGIN ALREADY BLOCK BASE
         Else
            Dim pointarray(2) As Double
            Dim anAcadBlockReference As BricscadDb.AcadBlockReference = gSelectionSet.Item(0)

            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            LayerActive(gs.ekyHrWWdEQ(4756)) : If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

            ' In this branch the existing definition is not changed. Attribute texts are set on
            ' each inserted reference, and textHeight is not applied here.
            For pointIndex = 0 To pinakas_Simion.Count - 1
               Dim pinAkaki() As String = pinakas_Simion(pointIndex).Split("@")
               Dim stringImper As String = pinAkaki(0)
               Dim ekpoint As Double = CDbl(pinAkaki(1))
               Dim epoint As Double = CDbl(pinAkaki(2))
               Dim upoint As Double = CDbl(pinAkaki(3))
               Dim hposafat As String = pinAkaki(4)
               pointarray(0) = ekpoint
               pointarray(1) = epoint
               If Not hasElevation Then
                  pointarray(2) = 0.0
               Else
                  pointarray(2) = upoint
               End If

               If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
               Dim ksanaThesiIns = cadApplication.ActiveDocument.ModelSpace.InsertBlock(pointarray, gs.ekyHrWWdEQ(4780), 1, 1, 1, 0)
               ' nea thesi

               If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
               Dim varAcadBlockReference = ksanaThesiIns.GetAttributes()
               Dim AcadAttributeDescription As BricscadDb.AcadAttributeReference
               Dim AcadAttributeNumber As BricscadDb.AcadAttributeReference
               Dim AcadAttributeHEIGHT As BricscadDb.AcadAttributeReference

               ' Every attribute reference is checked, and a later reference with the same tag
               ' replaces an earlier match.
               For i = 0 To UBound(varAcadBlockReference)
                  Select Case varAcadBlockReference(i).TagString
                     Case gs.ekyHrWWdEQ(4802)
                        AcadAttributeDescription = varAcadBlockReference(i)
                     Case gs.ekyHrWWdEQ(4810)
                        AcadAttributeNumber = varAcadBlockReference(i)
                     Case gs.ekyHrWWdEQ(4832)
                        AcadAttributeHEIGHT = varAcadBlockReference(i)
                  End Select
               Next
               AcadAttributeDescription.TextString = stringImper
               AcadAttributeNumber.TextString = upoint.ToString
               AcadAttributeHEIGHT.TextString = hposafat

               cadApplication.ActiveDocument.Utility.Prompt(gs.ekyHrWWdEQ(4850) & pointIndex + 1 & gs.ekyHrWWdEQ(4878))
               If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
               myCadUpdate()

               If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            Next

            cadApplication.ActiveDocument.Utility.Prompt(gs.ekyHrWWdEQ(4898))
            cadApplication.ActiveDocument.Utility.Prompt(gs.ekyHrWWdEQ(4976))
            Try
               myAppActivate()
            Catch ex As Exception
            End Try
         End If 'If gSelectionSet.Count = 0 Then
      End Sub

      ''' <summary>
      ''' Always adds the block definition and inserts one reference per entry, without first
      ''' checking for existing references. The entry format and the parse failures are the same
      ''' as in createLorlefenReferencePointAndAddPoints.
      ''' </summary>
      Public Sub createLorlefenPointBlockAndAddPoints(ByVal textHeight As Double, ByVal hasElevation As Boolean, ByVal pinakas_Simion As List(Of String), ByVal time_wait_order_execute As Integer)

         ' Returns immediately when gs.eWVHxdvdya(60) returns True.
         If gs.eWVHxdvdya(60) Then Exit Sub

         ' Builds the same point, three attributes and layer sequence as the first branch of the
         ' other method. Its base is also at the origin, so each reference's insertion point marks
         ' the point itself.
         Dim gPointFirst_INSERTION_BASE(2) As Double
         Dim insertionPoint(2) As Double
         Dim i As Integer

         insertionPoint(0) = 0.0
         insertionPoint(1) = 0.0
         insertionPoint(2) = 0.0
         If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
         LayerActive(gs.ekyHrWWdEQ(4984)) : If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
         Dim gBlockActive As BricscadDb.AcadBlock = cadApplication.ActiveDocument.Blocks.Add(insertionPoint, gs.ekyHrWWdEQ(5010))

         If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
         gBlockActive.AddPoint(insertionPoint)

         If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
         ' The Y and Z offsets are built from insertionPoint(0), which is still 0 here, so the
         ' positions match the other method. For example, textHeight 2.5 gives (1.25, 3.25),
         ' (1.25, 0) and (1.25, -3.25).
         gPointFirst_INSERTION_BASE(0) = insertionPoint(0) + textHeight / 2
         gPointFirst_INSERTION_BASE(1) = insertionPoint(0) + textHeight * 1.3
         gPointFirst_INSERTION_BASE(2) = insertionPoint(0)

         If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
         LayerActive(gs.ekyHrWWdEQ(5032)) : If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
         Dim AcadAttributeDescription As BricscadDb.AcadAttribute = gBlockActive.AddAttribute(1, BricscadDb.AcAttributeMode.acAttributeModeNormal, gs.ekyHrWWdEQ(5056), gPointFirst_INSERTION_BASE, gs.ekyHrWWdEQ(5078), gs.ekyHrWWdEQ(5086))

         gPointFirst_INSERTION_BASE(0) = insertionPoint(0) + textHeight / 2
         gPointFirst_INSERTION_BASE(1) = insertionPoint(0)
         gPointFirst_INSERTION_BASE(2) = insertionPoint(0)

         If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
         LayerActive(gs.ekyHrWWdEQ(5092)) : If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
         Dim AcadAttributeNumber As BricscadDb.AcadAttribute = gBlockActive.AddAttribute(1, BricscadDb.AcAttributeMode.acAttributeModeNormal, gs.ekyHrWWdEQ(5116), gPointFirst_INSERTION_BASE, gs.ekyHrWWdEQ(5138), gs.ekyHrWWdEQ(5160))

         gPointFirst_INSERTION_BASE(0) = insertionPoint(0) + textHeight / 2
         gPointFirst_INSERTION_BASE(1) = insertionPoint(0) - textHeight * 1.3
         gPointFirst_INSERTION_BASE(2) = insertionPoint(0)

         If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
         LayerActive(gs.ekyHrWWdEQ(5166)) : If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
         Dim AcadAttributeHEIGHT As BricscadDb.AcadAttribute = gBlockActive.AddAttribute(1, BricscadDb.AcAttributeMode.acAttributeModeNormal, gs.ekyHrWWdEQ(5188), gPointFirst_INSERTION_BASE, gs.ekyHrWWdEQ(5210), gs.ekyHrWWdEQ(5228))

         If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

         LayerActive(gs.ekyHrWWdEQ(5234)) : If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

         ' The definition's attributes are set before each InsertBlock, so each reference takes
         ' that entry's texts, with the Z value as text in the second attribute. Entry parsing
         ' fails in the same ways as in the first method.
         For i = 0 To pinakas_Simion.Count - 1
            Dim pinAkaki() As String = pinakas_Simion(i).Split("@")
            Dim stringImper As String = pinAkaki(0)
            Dim ekpoint As Double = CDbl(pinAkaki(1))
            Dim epoint As Double = CDbl(pinAkaki(2))
            Dim upoint As Double = CDbl(pinAkaki(3))
            Dim hposafat As String = pinAkaki(4)
            insertionPoint(0) = ekpoint
            insertionPoint(1) = epoint
            If Not hasElevation Then
               insertionPoint(2) = 0.0
            Else
               insertionPoint(2) = upoint
            End If

            AcadAttributeDescription.TextString = stringImper
            AcadAttributeDescription.Height = textHeight
            AcadAttributeNumber.TextString = upoint.ToString
            AcadAttributeNumber.Height = textHeight
            AcadAttributeHEIGHT.TextString = hposafat
            AcadAttributeHEIGHT.Height = textHeight

            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            cadApplication.ActiveDocument.ModelSpace.InsertBlock(insertionPoint, gs.ekyHrWWdEQ(5258), 1, 1, 1, 0)
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            cadApplication.ActiveDocument.Utility.Prompt(gs.ekyHrWWdEQ(5280) & i + 1 & gs.ekyHrWWdEQ(5308))

            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
            myCadUpdate()
            If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

         Next

         If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
         cadApplication.ActiveDocument.Utility.Prompt(gs.ekyHrWWdEQ(5328))
         cadApplication.ActiveDocument.Utility.Prompt(gs.ekyHrWWdEQ(5406))
         Try
            myAppActivate()
         Catch ex As Exception
         End Try

         If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)
         ' A final refresh runs after the closing prompts and the activation attempt.
         myCadUpdate()
      End Sub

      ''' <summary>
      ''' Appends one coordinate array per matched entity to the caller's list and does not clear
      ''' entries already there, so ListofCadPoints must already exist. Nothing is added when
      ''' gs.eWVHxdvdya(64) returns True. The default pause here is 100 milliseconds.
      ''' </summary>
      Public Sub getListOfCadPoints(ByRef ListofCadPoints As ArrayList, Optional ByVal time_wait_order_execute As Integer = 100)

         If gs.eWVHxdvdya(64) Then Exit Sub

         'FIND  IF I HAVE selectionSet ONLY ONE 
         For Each objSet As BricscadApp.AcadSelectionSet In cadApplication.ActiveDocument.SelectionSets
            ' The existing set is removed first because Add below would fail on a name already in
            ' use.
            If objSet.Name = gs.ekyHrWWdEQ(5414) Then cadApplication.ActiveDocument.SelectionSets.Item(gs.ekyHrWWdEQ(5434)).Delete() : Exit For
         Next

         If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

         Dim gSelectionSet As BricscadApp.AcadSelectionSet = cadApplication.ActiveDocument.SelectionSets.Add(gs.ekyHrWWdEQ(5454))
         ' Group code 0 filters on entity type, so the selection holds only entities of the type
         ' named in the next line.
         Dim gFiltrQroup(0) As Short : gFiltrQroup(0) = 0
         Dim gFiltrData(0) As Object : gFiltrData(0) = gs.ekyHrWWdEQ(5474)
         If time_wait_order_execute > 0 Then System.Threading.Thread.Sleep(time_wait_order_execute)

         gSelectionSet.Select(BricscadDb.AcSelect.acSelectionSetAll, , , gFiltrQroup, gFiltrData)
         Dim coordinates As Double(), aCadPoint As BricscadDb.AcadPoint

         ' The loop variable is typed AcadPoint, so each selected entity is cast to it.
         ' Coordinates gives X, Y and Z as three doubles.
         For Each aCadPoint In gSelectionSet
            ReDim coordinates(2)
            coordinates = aCadPoint.Coordinates
            ListofCadPoints.Add(coordinates)
         Next

      End Sub

   End Class
End Class
