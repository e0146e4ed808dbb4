' Builds DXF drawings with netDxf from surveyed points. The two block routines build the same
' definition: a point entity at the block origin plus three attribute definitions stacked 1.3 text
' heights apart. They then place inserts whose attributes are filled by index 0, 1 and 2, relying
' on the order in which the definitions were added. The first routine writes one insert into a new
' document and saves it. The second adds one insert per point to a document the caller holds and
' does not save. The boundary routine draws circles, vertex labels and edge-length texts into a
' new document, saves it and reports any failure as False.
Imports netDxf
Imports netDxf.Blocks
Imports netDxf.Entities
Imports netDxf.Tables
Imports lorlefen.MathTools
Imports lorlefen.GeometryTools
Imports lorlefen.GeometryTypes

Partial Public Class Class_DxfToCad


    ''' <summary>
    ''' Writes a DXF file at DxffilePath with the point block definition and one insert at (x, y,
    ''' z), showing aa as Onoma, z as Apostasi and kodikos as Kwdikos. Returns True once saved. Any
    ''' exception, a failed save included, is caught and gives False.
    ''' </summary>
    Public Shared Function ImportSingleLorlefenPointBlockToCad(ByVal aa As String, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal kodikos As String, ByVal txtHeight As Double, ByVal DxffilePath As String) As Boolean
        Try

            ' A new document on each call, so the saved file carries only the block and insert
            ' added below, not earlier contents of that path.
            Dim dxfDoc As New DxfDocument

            'Create new block
            Dim blkLorlefenPoint As Blocks.Block
            Dim blkBasePoint As Vector3 = New Vector3
            Dim lorlefenPoint As New Point
            Dim lorlefenPointPos As Vector3 = New Vector3

            ' The point, each of the three attribute texts and the insert each sit on their own
            ' named layer. The second method uses the same names.
            Dim dPointLayer As New Layer("Emfanisi-LorlefenPoint")
            Dim dKwdikosLayer As New Layer("Ypostrwsh-Kwdikos")
            Dim dOnomaLayer As New Layer("Ypostrwsh-Onoma")
            Dim dApostasiLayer As New Layer("Ypostrwsh-Apostasi")
            Dim cadLorlefenPointLayer As New Layer("Lorlefen_Point")

            Dim loc(2) As Double
            Dim x_y_z(2) As Double

            blkBasePoint(0) = 0
            blkBasePoint(1) = 0
            blkBasePoint(2) = 0

            ' With the origin at zero, the insert position below is exactly the surveyed point.
            blkLorlefenPoint = New Block("LorlefenPointBlock")
            blkLorlefenPoint.Origin = blkBasePoint
            blkLorlefenPoint.Layer = dPointLayer

            lorlefenPoint.Position = blkBasePoint
            lorlefenPoint.Layer = dPointLayer
            blkLorlefenPoint.Entities.Add(lorlefenPoint)


            Dim attOnoma As AttributeDefinition
            Dim attOnomaPos As Vector3 = New Vector3
            attOnoma = New AttributeDefinition("Onoma")
            attOnoma.Height = txtHeight
            attOnoma.Layer = dOnomaLayer


            ' Onoma sits right of and above the point: with txtHeight 2 it is at (1, 2.6) in block
            ' space.
            attOnomaPos(0) = 0.0# + (txtHeight / 2)
            attOnomaPos(1) = 0.0# + (txtHeight * 1.3)
            attOnomaPos(2) = 0.0#

            attOnoma.Position = attOnomaPos
            attOnoma.Height = txtHeight
            blkLorlefenPoint.AttributeDefinitions.Add(attOnoma)

            Dim attApostasi As AttributeDefinition
            Dim attApostasiPos As Vector3 = New Vector3
            attApostasi = New AttributeDefinition("Apostasi")
            attApostasi.Height = txtHeight
            attApostasi.Layer = dApostasiLayer

            ' Apostasi sits level with the point, half a text height to its right.
            attApostasiPos(0) = 0.0# + (txtHeight / 2)
            attApostasiPos(1) = 0.0#
            attApostasiPos(2) = 0.0#

            attApostasi.Position = attApostasiPos
            attApostasi.Height = txtHeight
            blkLorlefenPoint.AttributeDefinitions.Add(attApostasi)

            Dim attKwdikos As AttributeDefinition
            Dim attKwdikosPos As Vector3 = New Vector3
            attKwdikos = New AttributeDefinition("Kwdikos")
            attKwdikos.Height = txtHeight
            attKwdikos.Layer = dKwdikosLayer


            ' Kwdikos mirrors Onoma below the point: with txtHeight 2 it is at (1, -2.6).
            attKwdikosPos(0) = 0.0# + (txtHeight / 2)
            attKwdikosPos(1) = 0.0# - (txtHeight * 1.3)
            attKwdikosPos(2) = 0.0#

            attKwdikos.Position = attKwdikosPos
            attKwdikos.Height = txtHeight
            blkLorlefenPoint.AttributeDefinitions.Add(attKwdikos)
            ' The block is registered before any Insert is built from it.
            dxfDoc.Blocks.Add(blkLorlefenPoint)

            'pointA is Insertion of Block and Global Insertion Point at the Same place (TLEFT)
            Dim insBlockLorlefenPoint As Insert
            Dim pointA As Vector3 = New Vector3
            Dim pointOnoma As Vector3 = New Vector3
            Dim pointApostasi As Vector3 = New Vector3
            Dim pointKwdikos As Vector3 = New Vector3

            'for Global Insertion
            pointA(0) = x
            pointA(1) = y
            pointA(2) = z

            ' World positions repeat the block offsets from the insert point, with z forced to 0.
            ' For x 100, y 50 and txtHeight 2: Onoma (101, 52.6), Apostasi (101, 50), Kwdikos
            ' (101, 47.4).
            pointOnoma(0) = pointA(0) + (txtHeight / 2)
            pointOnoma(1) = pointA(1) + (txtHeight * 1.3)
            pointOnoma(2) = 0.0#

            pointApostasi(0) = pointA(0) + (txtHeight / 2)
            pointApostasi(1) = pointA(1)
            pointApostasi(2) = 0.0#

            pointKwdikos(0) = pointA(0) + (txtHeight / 2)
            pointKwdikos(1) = pointA(1) - (txtHeight * 1.3)
            pointKwdikos(2) = 0.0#

            ' Attribute index 0 is Onoma, 1 is Apostasi and 2 is Kwdikos, matching the order of
            ' the AttributeDefinitions.Add calls above. Reordering those calls would put values on
            ' the wrong tags.
            insBlockLorlefenPoint = New Insert(blkLorlefenPoint)
            insBlockLorlefenPoint.Position = pointA
            insBlockLorlefenPoint.Attributes(0).Layer = dOnomaLayer
            insBlockLorlefenPoint.Attributes(0).Height = txtHeight
            insBlockLorlefenPoint.Attributes(0).Value = aa
            insBlockLorlefenPoint.Attributes(0).Position = pointOnoma

            insBlockLorlefenPoint.Attributes(1).Layer = dApostasiLayer
            insBlockLorlefenPoint.Attributes(1).Height = txtHeight
            ' The raw z is shown unrounded here, whereas the list method rounds it to three
            ' decimals.
            insBlockLorlefenPoint.Attributes(1).Value = z
            insBlockLorlefenPoint.Attributes(1).Position = pointApostasi

            insBlockLorlefenPoint.Attributes(2).Layer = dKwdikosLayer
            insBlockLorlefenPoint.Attributes(2).Height = txtHeight
            insBlockLorlefenPoint.Attributes(2).Value = kodikos
            insBlockLorlefenPoint.Attributes(2).Position = pointKwdikos

            insBlockLorlefenPoint.Layer = cadLorlefenPointLayer

            dxfDoc.AddEntity(insBlockLorlefenPoint)

            dxfDoc.Save(DxffilePath)

            Return True

        Catch ex As Exception

            ' Any failure while building or saving is reported only as False; the exception itself
            ' is dropped.
            Return False

        End Try


    End Function
    ''' <summary>
    ''' Adds the point block and one insert per mikPoint to the caller's document, each insert at
    ''' (x, y, 0). Nothing is saved here, so the caller must save dxfDoc afterwards. An empty list
    ''' still adds the block definition, but no inserts.
    ''' </summary>
    Public Shared Sub ImportMikPointsAsLorlefenPointsBlockToDxfFile(ByRef dxfDoc As DxfDocument, ByVal Mpoints As List(Of Class_Mikotomi.mikPoint), txtHeight As Double)

#Region "Import mikPoints as Lorlefen Points"

        If True Then

            'Create new block
            Dim blkLorlefenPoint As Blocks.Block
            Dim blkBasePoint As Vector3 = New Vector3
            Dim lorlefenPoint As New Point
            Dim lorlefenPointPos As Vector3 = New Vector3

            Dim dPointLayer As New Layer("Emfanisi-LorlefenPoint")
            Dim dKwdikosLayer As New Layer("Ypostrwsh-Kwdikos")
            Dim dOnomaLayer As New Layer("Ypostrwsh-Onoma")
            Dim dApostasiLayer As New Layer("Ypostrwsh-Apostasi")
            Dim cadLorlefenPointLayer As New Layer("Lorlefen_Point")

            Dim loc(2) As Double
            Dim x_y_z(2) As Double

            Dim Xcrds As New List(Of Double)
            Dim Ycrds As New List(Of Double)

            blkBasePoint(0) = 0
            blkBasePoint(1) = 0
            blkBasePoint(2) = 0

            ' Same block name and geometry as the single-point method, so files from both carry
            ' identical blocks.
            blkLorlefenPoint = New Block("LorlefenPointBlock")
            blkLorlefenPoint.Origin = blkBasePoint
            blkLorlefenPoint.Layer = dPointLayer

            lorlefenPoint.Position = blkBasePoint
            lorlefenPoint.Layer = dPointLayer
            blkLorlefenPoint.Entities.Add(lorlefenPoint)


            Dim attOnoma As AttributeDefinition
            Dim attOnomaPos As Vector3 = New Vector3
            attOnoma = New AttributeDefinition("Onoma")
            attOnoma.Height = txtHeight
            attOnoma.Layer = dOnomaLayer


            attOnomaPos(0) = 0.0# + (txtHeight / 2)
            attOnomaPos(1) = 0.0# + (txtHeight * 1.3)
            attOnomaPos(2) = 0.0#

            attOnoma.Position = attOnomaPos
            attOnoma.Height = txtHeight
            blkLorlefenPoint.AttributeDefinitions.Add(attOnoma)

            Dim attApostasi As AttributeDefinition
            Dim attApostasiPos As Vector3 = New Vector3
            attApostasi = New AttributeDefinition("Apostasi")
            attApostasi.Height = txtHeight
            attApostasi.Layer = dApostasiLayer

            attApostasiPos(0) = 0.0# + (txtHeight / 2)
            attApostasiPos(1) = 0.0#
            attApostasiPos(2) = 0.0#

            attApostasi.Position = attApostasiPos
            attApostasi.Height = txtHeight
            blkLorlefenPoint.AttributeDefinitions.Add(attApostasi)

            Dim attKwdikos As AttributeDefinition
            Dim attKwdikosPos As Vector3 = New Vector3
            attKwdikos = New AttributeDefinition("Kwdikos")
            attKwdikos.Height = txtHeight
            attKwdikos.Layer = dKwdikosLayer


            attKwdikosPos(0) = 0.0# + (txtHeight / 2)
            attKwdikosPos(1) = 0.0# - (txtHeight * 1.3)
            attKwdikosPos(2) = 0.0#

            attKwdikos.Position = attKwdikosPos
            attKwdikos.Height = txtHeight
            blkLorlefenPoint.AttributeDefinitions.Add(attKwdikos)
            dxfDoc.Blocks.Add(blkLorlefenPoint)

            'Insert Block to Selected Layer
            For Each mikP In Mpoints

                Dim insBlockLorlefenPoint As Insert
                Dim pointA As Vector3 = New Vector3
                Dim pointOnoma As Vector3 = New Vector3
                Dim pointApostasi As Vector3 = New Vector3
                Dim pointKwdikos As Vector3 = New Vector3

                'for Global Insertion
                pointA(0) = mikP.x
                pointA(1) = mikP.y
                ' Inserts lie flat at z 0; the point's z appears only as the Apostasi text.
                pointA(2) = 0.0#

                pointOnoma(0) = pointA(0) + (txtHeight / 2)
                pointOnoma(1) = pointA(1) + (txtHeight * 1.3)
                pointOnoma(2) = 0.0#

                pointApostasi(0) = pointA(0) + (txtHeight / 2)
                pointApostasi(1) = pointA(1)
                pointApostasi(2) = 0.0#

                pointKwdikos(0) = pointA(0) + (txtHeight / 2)
                pointKwdikos(1) = pointA(1) - (txtHeight * 1.3)
                pointKwdikos(2) = 0.0#

                insBlockLorlefenPoint = New Insert(blkLorlefenPoint)
                insBlockLorlefenPoint.Position = pointA
                insBlockLorlefenPoint.Attributes(0).Layer = dOnomaLayer
                insBlockLorlefenPoint.Attributes(0).Height = txtHeight
                ' A missing name shows as "####" so the label stays visible. In VB a Nothing
                ' string also equals "", so null names get the placeholder too.
                If mikP.aa = "" Then
                    insBlockLorlefenPoint.Attributes(0).Value = "####"
                Else
                    insBlockLorlefenPoint.Attributes(0).Value = mikP.aa
                End If
                insBlockLorlefenPoint.Attributes(0).Position = pointOnoma

                insBlockLorlefenPoint.Attributes(1).Layer = dApostasiLayer
                insBlockLorlefenPoint.Attributes(1).Height = txtHeight
                ' Rounded to three decimals, e.g. 12.34567 shows as 12.346.
                insBlockLorlefenPoint.Attributes(1).Value = Math.Round(mikP.z, 3)
                insBlockLorlefenPoint.Attributes(1).Position = pointApostasi

                insBlockLorlefenPoint.Attributes(2).Layer = dKwdikosLayer
                insBlockLorlefenPoint.Attributes(2).Height = txtHeight
                ' These points carry no code, so Kwdikos is left blank.
                insBlockLorlefenPoint.Attributes(2).Value = ""
                insBlockLorlefenPoint.Attributes(2).Position = pointKwdikos

                insBlockLorlefenPoint.Layer = cadLorlefenPointLayer

                dxfDoc.AddEntity(insBlockLorlefenPoint)

            Next


        End If
#End Region

    End Sub
    Public Shared Function changeLorlefenPointTextHeight(ByVal newTextHeight As Double, ByVal DxffilePath As String) As Boolean


    End Function
    ''' <summary>
    ''' Draws a boundary from listOfPoints into a new document and saves it at saveDxfFilePath.
    ''' Circles at vertices, vertex labels and edge-length texts are each optional and independent.
    ''' circleRadius also sets the label offset even when no circles are drawn. Returns True after
    ''' saving and False on any exception.
    ''' </summary>
    Public Shared Function stoixiaIdioktias(ByVal saveDxfFilePath As String, listOfPoints As List(Of dxfLorlefenPoint), circleRadius As Double, insertCircle As Boolean, txtHeight As Double, insertOnomaKorifis As Boolean, _insertDiastaseis As Boolean, typosDiastasis As Integer, diastaseisTextHeight As Double) As Boolean


        Try

            Dim _dxfDocument As New DxfDocument

            If insertCircle = True Then

                Dim circleLayer As New Layer("cadPoint-Perigramma")

                For Each dxfPoint In listOfPoints
                    Dim circle As New Circle
                    Dim circleCenter As New Vector3
                    ' Circles are drawn flat at z 0, each centred on a vertex.
                    circleCenter.X = dxfPoint.x
                    circleCenter.Y = dxfPoint.y
                    circleCenter.Z = 0.0#
                    circle.Radius = circleRadius
                    circle.Center = circleCenter
                    circle.Layer = circleLayer
                    _dxfDocument.AddEntity(circle)
                Next
            End If

            If insertOnomaKorifis = True Then

                Dim textLayer As New Layer("ypostrwsh-automato-periorismou")

                For Each dxfPoint In listOfPoints

                    Dim pointOnomaText As New Text

                    Dim pointOnomaTextCenter As New Vector3
                    ' Labels are pushed up and right of the vertex by 1.2 radii: radius 0.5 puts
                    ' the label at (x+0.6, y+0.6).
                    pointOnomaTextCenter.X = dxfPoint.x + (circleRadius * 1.2)
                    pointOnomaTextCenter.Y = dxfPoint.y + (circleRadius * 1.2)
                    pointOnomaTextCenter.Z = 0.0#

                    pointOnomaText.Layer = textLayer
                    pointOnomaText.Position = pointOnomaTextCenter
                    pointOnomaText.Height = txtHeight
                    pointOnomaText.Value = dxfPoint.aa

                    _dxfDocument.AddEntity(pointOnomaText)
                Next

            End If

            If _insertDiastaseis = True Then

                Dim diastasiLayer As New Layer("cadLine")

                ' Appending the first point closes the ring, so n points give n edges. For
                ' example, 4 points become 5 and i runs 0 to 3, the last edge going from point 3
                ' back to point 0. This runs after circles and labels, so the first vertex is not
                ' drawn twice. The caller's list keeps the extra item afterwards. An empty list
                ' throws here and ends in False; a single point yields one zero-length edge.
                listOfPoints.add(listOfPoints.Item(0))
                For i = 0 To listOfPoints.Count - 2

                    Dim distance As Double = GeometryMath.Distance(listOfPoints.Item(i).x, listOfPoints.Item(i).y, listOfPoints.Item(i + 1).x, listOfPoints.Item(i + 1).y)
                    ' Rounded to two decimals, then formatted with N2 in the current culture,
                    ' which adds group separators, e.g. 1234.567 gives "1,234.57" under en-US.
                    distance = Math.Round(distance, 2)

                    Dim diastTextPos As New Vector3
                    ' The label starts at the edge midpoint before being shifted off the line
                    ' below.
                    diastTextPos.X = (listOfPoints(i).x + listOfPoints(i + 1).x) / 2
                    diastTextPos.Y = (listOfPoints(i).y + listOfPoints(i + 1).y) / 2
                    diastTextPos.Z = 0.0#

                    Dim angle As Double
                    Dim lineStart As DrawingCache.Data.Vertex = New DrawingCache.Data.Vertex
                    Dim lineEnd As DrawingCache.Data.Vertex = New DrawingCache.Data.Vertex
                    lineStart.X = listOfPoints(i).x
                    lineStart.Y = listOfPoints(i).y
                    lineEnd.X = listOfPoints(i + 1).x
                    lineEnd.Y = listOfPoints(i + 1).y
                    angle = Class_Mikotomi.mathMikotomi.goniaDieuthinis(lineStart.X, lineStart.Y, lineEnd.X, lineEnd.Y)

                    Dim diastText As String
                    ' Styles: 1 gives "12.35"; 2 with vertex names 1 and 2 gives "1-2: 12.35"; 3
                    ' gives "Π1-2: 12.35m". Any other value falls back to style 1.
                    Select Case typosDiastasis
                        Case 1
                            diastText = distance.ToString("N2")
                        Case 2
                            diastText = listOfPoints(i).aa & "-" & listOfPoints(i + 1).aa & ": " & distance.ToString("N2")
                        Case 3
                            diastText = "Π" & listOfPoints(i).aa & "-" & listOfPoints(i + 1).aa & ": " & distance.ToString("N2") & "m"
                        Case Else
                            diastText = distance.ToString("N2")
                    End Select

                    ' A single add or subtract of 2π brings the heading into range only when it
                    ' lies within one turn of [0, 2π].
                    Dim angleSimantirio As Double = ((Math.PI / 2) - angle)
                    If angleSimantirio > 2 * Math.PI Then
                        angleSimantirio = angleSimantirio - 2 * Math.PI
                    End If
                    If angleSimantirio < 0 Then
                        angleSimantirio = angleSimantirio + 2 * Math.PI
                    End If
                    ' Headings strictly between 90° and 270° are turned by 180° so the text reads
                    ' left to right: 120° becomes 300°, and 200° becomes 380°. The result lies in
                    ' 0° to 90° or 270° to 450°.
                    If Math.PI / 2 < angleSimantirio And angleSimantirio < Math.PI * 3 / 2 Then
                        angleSimantirio = angleSimantirio + Math.PI
                    End If
                    ' This value only drives the offset below. Worked through, the offset is
                    ' h·(−sin s, cos s), with s the text angle, a step perpendicular to the text
                    ' on its upper side. For s = 0 the text moves up by h; for s = 90° it moves
                    ' left by h. Adding 2π leaves the sine and cosine unchanged.
                    Dim angleAntisimantirio As Double = Math.PI / 2 - angleSimantirio
                    If angleAntisimantirio < 0 Then
                        angleAntisimantirio = angleAntisimantirio + 2 * Math.PI
                    End If

                    'change the text Position according to the angle of the edge
                    diastTextPos.X = diastTextPos.X + (diastaseisTextHeight * Math.Sin(angleAntisimantirio - (Math.PI / 2)))
                    diastTextPos.Y = diastTextPos.Y + (diastaseisTextHeight * Math.Cos(angleAntisimantirio - (Math.PI / 2)))

                    Dim diastText2D As New Entities.Text
                    diastText2D.Position = diastTextPos
                    diastText2D.Layer = diastasiLayer
                    diastText2D.Value = diastText
                    diastText2D.Height = diastaseisTextHeight
                    ' Rotation is in whole degrees and can exceed 360 after the flip, e.g. 380 for
                    ' a 200° heading.
                    diastText2D.Rotation = Math.Round(angleSimantirio * 360 / (2 * Math.PI), 0)
                    ' MiddleCenter anchors the text by its middle at the shifted midpoint, so it
                    ' straddles the offset point rather than starting there.
                    diastText2D.Alignment = TextAlignment.MiddleCenter
                    _dxfDocument.AddEntity(diastText2D)

                Next

            End If

            ' Saving happens only after all optional parts are added; an error anywhere above
            ' skips the save and returns False.
            _dxfDocument.Save(saveDxfFilePath)
            Return True

        Catch er As Exception
            Return False

        End Try

    End Function


End Class
