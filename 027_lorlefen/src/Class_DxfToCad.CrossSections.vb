' Builds a DXF drawing of cross sections with netDxf, saves it to DxfFilepath, and returns True on
' success or False if anything throws. The single function works in one pass. First it draws each
' section line in plan with its number and chainage labels, plus the common boundary polyline.
' Then it lays out one gridded frame per section, in rows that start at simioEisagogisDiatomon.
' Last, it draws a six-column summary table with a totals row below that point. Frame size is
' computed once from the largest extents of all sections before any frame is drawn, so every frame
' shares the same size and spacing, and the in-memory DxfDocument is written only as the final
' step.
Imports AutoCAD_Pluggin
Imports netDxf
Imports netDxf.Blocks
Imports netDxf.Entities
Imports netDxf.Tables
Imports netDxf.Units
Imports System.Drawing
Imports netDxf.Objects
Imports netDxf.Collections
Imports System.Linq

Partial Public Class Class_DxfToCad

    ''' <summary>
    ''' Draws plan section lines, per-section frames with surfaces and tick bands, and a summary
    ''' table into one new DXF file. simioEisagogisDiatomon must hold at least an X and a Y, and
    ''' textHeight scales every label, band and table cell. Returns True after saving, or False when
    ''' any exception occurs, including a failed save.
    ''' </summary>
    Public Shared Function DrawDiatomesFromXomatismoiLorlefen(ByVal simioEisagogisDiatomon() As Double, ByVal DxfFilepath As String, ByVal grammesDiatomon As List(Of Class_XomatismoiLorlefen.GrammiDiatomis),
                                                          ByVal diatomes As List(Of Class_XomatismoiLorlefen.Diatomi), ByVal KoinoOrioArxikisTelikisEpifaneias As List(Of Class_XomatismoiLorlefen.xPoint), ByVal textHeight As Double,
                                                           ByVal pinakasdiatomon As List(Of Class_XomatismoiLorlefen.pinakasdiatomis)) As Boolean

        ' Every entity below is added to this document, and nothing reaches disk until Save at the
        ' end of the Try block.
        Dim dxfdoc As New DxfDocument

        'add a Layer to the document
        Dim layer_text As New Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46106))
        ' Each layer name comes from the same lookup call with a different index; the layers are
        ' only attached to entities through their Layer property as those entities are created.
        Dim layer_diatomes As New Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46144))
        Dim layer_koino_orio As New Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46184))
        Dim layer_arxiki As New Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46272))
        Dim layer_telikosi As New Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46336))
        Dim layer_perigramma_diatomis As New Layer(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46400))
        layer_text.Color = AciColor.Green
        layer_diatomes.Color = AciColor.Red
        layer_koino_orio.Color = AciColor.Magenta
        layer_arxiki.Color = AciColor.Yellow
        layer_telikosi.Color = AciColor.Green
        layer_perigramma_diatomis.Color = AciColor.Magenta

        ' Any exception from here to Save is swallowed and turned into False, so a failure
        ' part-way leaves this call without a saved file unless Save itself was the failing step.
        Try

            'DRAW GRAMMES DIATOMON
            For Each grammi As Class_XomatismoiLorlefen.GrammiDiatomis In grammesDiatomon
                Dim lwGrammi As New Entities.LwPolyline
                Dim textArithmosGrammis As New Text
                Dim textXiliometrikiGrammis As New Text
                Dim vecArithmosGrammis As New Vector3
                Dim vecXiliometrikiGrammis As New Vector3
                Dim gl1 As New LwPolylineVertex()
                Dim gl2 As New LwPolylineVertex()
                Dim gl3 As New LwPolylineVertex()
                Dim gl1vec As New Vector2()
                Dim gl2vec As New Vector2()
                Dim gl3vec As New Vector2()

                ' The plan line is an open three-vertex polyline from left through center to
                ' right, so it can bend at the center point.
                gl1vec.X = grammi.leftPoint.X
                gl1vec.Y = grammi.leftPoint.Y
                gl1.Position = gl1vec
                lwGrammi.Vertexes.Add(gl1)

                gl2vec.X = grammi.centerPoint.X
                gl2vec.Y = grammi.centerPoint.Y
                gl2.Position = gl2vec
                lwGrammi.Vertexes.Add(gl2)

                gl3vec.X = grammi.rightPoint.X
                gl3vec.Y = grammi.rightPoint.Y
                gl3.Position = gl3vec
                lwGrammi.Vertexes.Add(gl3)

                lwGrammi.Layer = layer_diatomes
                dxfdoc.AddEntity(lwGrammi)

                ' The section number sits at the left end with BaselineRight alignment, so the
                ' text ends at the point instead of overlapping the line; both labels share
                ' textRotation so they follow the line's direction.
                textArithmosGrammis.Value = CStr(grammi.ArithmisDiatomis)
                textArithmosGrammis.Rotation = grammi.textRotation
                vecArithmosGrammis.X = grammi.leftPoint.X
                vecArithmosGrammis.Y = grammi.leftPoint.Y
                vecArithmosGrammis.Z = 0
                textArithmosGrammis.Position = vecArithmosGrammis
                textArithmosGrammis.Alignment = TextAlignment.BaselineRight
                textArithmosGrammis.Layer = layer_text
                textArithmosGrammis.Height = textHeight
                dxfdoc.AddEntity(textArithmosGrammis)

                ' The chainage label mirrors the number at the right end, and BaselineLeft makes
                ' it start at the point and run outward.
                textXiliometrikiGrammis.Value = grammi.xiliometrikiThesi
                textXiliometrikiGrammis.Rotation = grammi.textRotation
                vecXiliometrikiGrammis.X = grammi.rightPoint.X
                vecXiliometrikiGrammis.Y = grammi.rightPoint.Y
                vecXiliometrikiGrammis.Z = 0
                textXiliometrikiGrammis.Position = vecXiliometrikiGrammis
                textXiliometrikiGrammis.Alignment = TextAlignment.BaselineLeft
                textXiliometrikiGrammis.Layer = layer_text
                textXiliometrikiGrammis.Height = textHeight
                dxfdoc.AddEntity(textXiliometrikiGrammis)
            Next

            'Kanoume to koino orio ths ton arxikon epifaneion
            Dim lwPoly As New Entities.LwPolyline


            ' Boundary vertices are used in the order given; the polyline is never marked closed,
            ' so its shape depends entirely on that order.
            For Each pa As Class_XomatismoiLorlefen.xPoint In KoinoOrioArxikisTelikisEpifaneias
                Dim lwPolyVertex As New LwPolylineVertex
                Dim lwPolyVec As New Vector2
                lwPolyVec.X = pa.X
                lwPolyVec.Y = pa.Y
                lwPolyVertex.Position = lwPolyVec
                lwPoly.Vertexes.Add(lwPolyVertex)

            Next

            'replace the layer assigned to the polyline by the new one
            lwPoly.Layer = layer_koino_orio

            'add the new lwPolyline to the database
            lwPoly.Lineweight = Lineweight.W40
            ' W40 draws the boundary heavier than the other entities, which keep their default
            ' lineweight.
            dxfdoc.AddEntity(lwPoly)

            ' lastpointX is the lower-left corner of the current row of frames; it starts at the
            ' insertion point and only its Y moves, upward by one row pitch, each time a row
            ' fills.
            Dim lastpointX As New Vector2
            lastpointX.x = simioEisagogisDiatomon(0)
            lastpointX.y = simioEisagogisDiatomon(1)

            ' One common frame width for all sections: twice the largest absolute X reach on
            ' either side, so X = 0 can sit at the frame's center. Example: XminFloor -23.4 and
            ' XmaxCeiling 18 give 23.4 * 2 = 46.8.
            Dim updatedDistanceMod As Double = 0
            For Each dia As Class_XomatismoiLorlefen.Diatomi In diatomes
                Dim leftmostLegX As Double = dia.XminFloor
                Dim rightmostLegX As Double = dia.XmaxCeiling
                leftmostLegX = Math.Abs(leftmostLegX)
                rightmostLegX = Math.Abs(rightmostLegX)
                Dim maxlength As Double = Math.Max(leftmostLegX, rightmostLegX)

                If maxlength * 2 > updatedDistanceMod Then updatedDistanceMod = maxlength * 2
            Next
            ' Adds a 10-unit margin and rounds with CInt to the nearest whole number, so 46.8
            ' becomes 57; with an empty list the width is just 10.
            updatedDistanceMod = CInt(updatedDistanceMod + 10)

            ' One common frame height: the largest vertical span of any section. Example:
            ' ZmaxCeiling 112.3 and ZminFloor 98.1 give 14.2, and after the margin and CInt the
            ' height is 24.
            Dim updatedDistanceHeight As Double = 0
            For Each dia As Class_XomatismoiLorlefen.Diatomi In diatomes
                Dim maxZCeiling As Double = dia.ZmaxCeiling
                Dim minZFloor As Double = dia.ZminFloor
                Dim currentLength As Double = Math.Abs(minZFloor - maxZCeiling)
                If currentLength > updatedDistanceHeight Then updatedDistanceHeight = currentLength
            Next
            updatedDistanceHeight = CInt(updatedDistanceHeight + 10)

            Dim arithmosModDiatomou As Integer = 0
            ' Frames per row is the ceiling of the square root of the section count, giving a
            ' roughly square layout. Example: 10 sections give 4 per row, in rows of 4, 4 and 2;
            ' with no sections the value is 0 and the loop below never runs.
            Dim maxDiatomesPerFoto As Integer = Math.Ceiling(Math.Sqrt(diatomes.Count))
            Dim arithmosGrammonStiloy As Integer = 0

            For Each dia As Class_XomatismoiLorlefen.Diatomi In diatomes
                Dim protosAxonas As New Entities.LwPolyline
                Dim v1 As New LwPolylineVertex()
                Dim v2 As New LwPolylineVertex()
                Dim v3 As New LwPolylineVertex()
                Dim v4 As New LwPolylineVertex()

                Dim v1vec As New Vector2()
                Dim v2vec As New Vector2()
                Dim v3vec As New Vector2()
                Dim v4vec As New Vector2()
                Dim yperbasiKlimakas As New Vector2()

                ' When a row is full, both counters reset and the new row starts at the original
                ' X, one frame height plus 30 units above the previous row.
                If arithmosGrammonStiloy = maxDiatomesPerFoto Then
                    arithmosGrammonStiloy = 0
                    arithmosModDiatomou = 0
                    yperbasiKlimakas.X = lastpointX.X + arithmosModDiatomou * (updatedDistanceMod + 30)
                    yperbasiKlimakas.Y = lastpointX.Y + updatedDistanceHeight + 30
                    lastpointX.Y = lastpointX.Y + updatedDistanceHeight + 30
                Else
                    ' Within a row each frame is offset by the width plus a 30-unit gap, counted
                    ' by arithmosModDiatomou.
                    yperbasiKlimakas.X = lastpointX.X + arithmosModDiatomou * (updatedDistanceMod + 30)
                    yperbasiKlimakas.Y = lastpointX.Y
                End If

                ' The frame rectangle goes counterclockwise from the bottom-left corner:
                ' bottom-right, top-right, then top-left.
                v1vec.X = yperbasiKlimakas.X
                v1vec.Y = yperbasiKlimakas.Y
                v1.Position = v1vec
                protosAxonas.Vertexes.Add(v1)

                v2vec.X = yperbasiKlimakas.X + updatedDistanceMod
                v2vec.Y = yperbasiKlimakas.Y
                v2.Position = v2vec
                protosAxonas.Vertexes.Add(v2)

                v3vec.X = yperbasiKlimakas.X + updatedDistanceMod
                v3vec.Y = yperbasiKlimakas.Y + updatedDistanceHeight
                v3.Position = v3vec
                protosAxonas.Vertexes.Add(v3)

                v4vec.X = yperbasiKlimakas.X
                v4vec.Y = yperbasiKlimakas.Y + updatedDistanceHeight
                v4.Position = v4vec
                protosAxonas.Vertexes.Add(v4)

                ' IsClosed adds the left edge back to the first corner, so only four vertices are
                ' needed.
                protosAxonas.IsClosed = True

                protosAxonas.Layer = layer_diatomes

                dxfdoc.AddEntity(protosAxonas)

                ' Interior vertical grid lines run every 5 units, stopping 5 short of the width so
                ' none lands on the right edge. Example: a width of 57 gives a limit of 52 and
                ' lines at 5 through 50.
                Dim maxLoopX As Integer = CInt(updatedDistanceMod) - 5

                For i = 5 To maxLoopX Step 5

                    Dim lrqXaxis As New Entities.LwPolyline

                    Dim rq11 As New LwPolylineVertex()
                    Dim rq12 As New LwPolylineVertex()

                    Dim rq1vec As New Vector2()
                    Dim rq2vec As New Vector2()

                    rq1vec.X = yperbasiKlimakas.X + i
                    rq1vec.Y = yperbasiKlimakas.Y
                    rq2vec.X = yperbasiKlimakas.X + i
                    rq2vec.Y = yperbasiKlimakas.Y + updatedDistanceHeight

                    rq11.Position = rq1vec
                    rq12.Position = rq2vec


                    lrqXaxis.Vertexes.Add(rq11)
                    lrqXaxis.Vertexes.Add(rq12)

                    lrqXaxis.Layer = layer_diatomes
                    dxfdoc.AddEntity(lrqXaxis)

                Next

                ' Horizontal grid lines use the rounded height as an inclusive limit. A height of
                ' 24 gives lines at 5, 10, 15 and 20; when the height is a multiple of 5 the last
                ' line lies on the top edge.
                Dim maxLoopY As Integer = Math.Round(updatedDistanceHeight)

                For i = 5 To maxLoopY Step 5


                    Dim lwpolyLineY1 As New Entities.LwPolyline

                    Dim yy1 As New LwPolylineVertex()
                    Dim yy2 As New LwPolylineVertex()

                    Dim yy1vec As New Vector2
                    Dim yy2vec As New Vector2

                    yy1vec.X = yperbasiKlimakas.X
                    yy1vec.Y = yperbasiKlimakas.Y + i
                    yy2vec.X = yperbasiKlimakas.X + updatedDistanceMod
                    yy2vec.Y = yperbasiKlimakas.Y + i

                    yy1.Position = yy1vec
                    yy2.Position = yy2vec

                    lwpolyLineY1.Vertexes.Add(yy1)
                    lwpolyLineY1.Vertexes.Add(yy2)

                    lwpolyLineY1.Layer = layer_diatomes
                    dxfdoc.AddEntity(lwpolyLineY1)

                Next

                'DRAW KANONIKA DIATOMES
                'ARXIKO EPIPHANEIAS
                Dim lwArxikiEpifaneia As New Entities.LwPolyline
                ' The elevation shown at the frame's bottom edge: the section's mid-height minus
                ' half the frame height, floored to a multiple of 5 so the grid lines fall on
                ' round elevations. Example: Zmax 112.3, Zmin 98.1 and height 24 give 105.2 - 12 =
                ' 93.2, floored to 90, so the frame spans elevations 90 to 114.
                Dim arxikiadjustZmax As Double = Math.Floor(((dia.ZmaxCeiling + dia.ZminFloor) / 2 - updatedDistanceHeight / 2) / 5) * 5


                ' Section X is placed relative to the frame's horizontal center, and elevation is
                ' shifted down by the base elevation, so a point at X 0 and elevation 90 lands on
                ' the middle of the bottom edge.
                For Each poinArxi As Class_XomatismoiLorlefen.xPoint In dia.pointsArxikisEpifaneiasModified
                    Dim lwCurrpoint As New LwPolylineVertex()
                    Dim lwCurrVec2 As New Vector2()
                    lwCurrVec2.X = yperbasiKlimakas.X + updatedDistanceMod / 2 + poinArxi.X
                    lwCurrVec2.Y = yperbasiKlimakas.Y + (poinArxi.Y - arxikiadjustZmax)
                    lwCurrpoint.Position = lwCurrVec2

                    lwArxikiEpifaneia.Vertexes.Add(lwCurrpoint)
                Next

                lwArxikiEpifaneia.Layer = layer_arxiki
                dxfdoc.AddEntity(lwArxikiEpifaneia)

                'TELIKI EPIFANEIA
                Dim lwTelikiEpifaneia As New Entities.LwPolyline


                ' The final surface uses exactly the same transform as the initial one, so both
                ' surfaces and the outline share the frame's axes.
                For Each pointTelikiepifaneia As Class_XomatismoiLorlefen.xPoint In dia.pointstelikisEpifaneiasModified
                    Dim lwCurrpointTelikiEpifaneia As New LwPolylineVertex()
                    Dim lwCurrVec2 As New Vector2()
                    lwCurrVec2.X = yperbasiKlimakas.X + updatedDistanceMod / 2 + pointTelikiepifaneia.X
                    lwCurrVec2.Y = yperbasiKlimakas.Y + (pointTelikiepifaneia.Y - arxikiadjustZmax)
                    lwCurrpointTelikiEpifaneia.Position = lwCurrVec2

                    lwTelikiEpifaneia.Vertexes.Add(lwCurrpointTelikiEpifaneia)

                Next


                lwTelikiEpifaneia.Layer = layer_telikosi
                dxfdoc.AddEntity(lwTelikiEpifaneia)


                'PERIGRAMMA DIATOMIS
                Dim lwPerigramma_diatomis As New Entities.LwPolyline

                ' The section outline is drawn with the same transform on its own layer and is not
                ' marked closed, so it closes only if its point list repeats the first point.
                For Each pointPerigramma As Class_XomatismoiLorlefen.xPoint In dia.PerigrammaDiatomis
                    Dim lwcurrpointPerigramma As New LwPolylineVertex()
                    Dim lwcurrVec2 As New Vector2()
                    lwcurrVec2.X = yperbasiKlimakas.X + updatedDistanceMod / 2 + pointPerigramma.X
                    lwcurrVec2.Y = yperbasiKlimakas.Y + (pointPerigramma.Y - arxikiadjustZmax)
                    lwcurrpointPerigramma.Position = lwcurrVec2
                    lwPerigramma_diatomis.Vertexes.Add(lwcurrpointPerigramma)
                Next

                lwPerigramma_diatomis.Layer = layer_perigramma_diatomis
                dxfdoc.AddEntity(lwPerigramma_diatomis)



                'DRAW TEXTS
                Dim textDiatomes As New Text
                Dim textXiliometrikiThesi As New Text
                Dim vecDiatomes As New Vector3
                Dim vecXiliometrikiThesi As New Vector3

                ' The section title sits on the top-left corner, with BaselineLeft alignment
                ' placing it just above the frame.
                vecDiatomes.x = yperbasiKlimakas.X
                vecDiatomes.y = yperbasiKlimakas.Y + updatedDistanceHeight
                vecDiatomes.z = 0

                textDiatomes.Value = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46470) & dia.ArithmisDiatomis
                textDiatomes.Position = vecDiatomes
                textDiatomes.Alignment = TextAlignment.BaselineLeft
                textDiatomes.Layer = layer_text
                textDiatomes.Height = textHeight
                dxfdoc.AddEntity(textDiatomes)

                ' The chainage is centered over the top edge, and BottomCenter keeps it above the
                ' frame.
                vecXiliometrikiThesi.X = yperbasiKlimakas.X + updatedDistanceMod / 2
                vecXiliometrikiThesi.Y = yperbasiKlimakas.Y + updatedDistanceHeight
                vecXiliometrikiThesi.Z = 0

                textXiliometrikiThesi.Value = dia.xiliometrikiThesi
                textXiliometrikiThesi.Position = vecXiliometrikiThesi
                textXiliometrikiThesi.Alignment = TextAlignment.BottomCenter
                textXiliometrikiThesi.Layer = layer_text
                textXiliometrikiThesi.Height = textHeight
                dxfdoc.AddEntity(textXiliometrikiThesi)


                ' X labels run every 5 units across the full width, inclusive of 0. Their values
                ' count from -width/2, matching the centered placement of the points. Example: a
                ' width of 57 gives i = 0 to 55 and labels -28.5 through 26.5.
                For i = 0 To CInt(updatedDistanceMod) Step 5

                    Dim textXaxis As New Text
                    Dim vecXaxis As New Vector3

                    vecXaxis.X = yperbasiKlimakas.X + i
                    vecXaxis.Y = yperbasiKlimakas.Y
                    vecXaxis.Z = 0

                    textXaxis.Value = (-updatedDistanceMod / 2) + i
                    textXaxis.Position = vecXaxis
                    textXaxis.Alignment = TextAlignment.MiddleLeft
                    ' Rotated -90 with MiddleLeft, each label hangs downward from the bottom edge
                    ' at its grid position.
                    textXaxis.Rotation = -90
                    textXaxis.Layer = layer_text
                    textXaxis.Height = textHeight
                    dxfdoc.AddEntity(textXaxis)
                Next

                ' Y labels show real elevations, the base elevation plus the offset. Example: base
                ' 90 and height 24 give 90, 95, 100, 105 and 110, each ending at the left edge
                ' because of MiddleRight.
                For i = 0 To CInt(updatedDistanceHeight) Step 5

                    Dim textYaxis As New Text()
                    Dim vecYaxis As New Vector3
                    vecYaxis.x = yperbasiKlimakas.X
                    vecYaxis.Y = yperbasiKlimakas.Y + i
                    vecYaxis.Z = 0

                    textYaxis.Value = arxikiadjustZmax + i
                    textYaxis.Position = vecYaxis
                    textYaxis.Alignment = TextAlignment.MiddleRight
                    textYaxis.Layer = layer_text
                    textYaxis.Height = textHeight
                    dxfdoc.AddEntity(textYaxis)
                Next

                ' Five band-line offsets under the frame, with h as textHeight and d as
                ' maxPlithosPsifionIpsometrou. They form four stacked bands: a 2h band for
                ' initial-surface ticks and spacings, a d*h band for initial elevations, then the
                ' same two bands for the final surface.
                Dim yShiftMerosdys As New List(Of Double)
                yShiftMerosdys.Add(0)
                yShiftMerosdys.Add(textHeight * 2)
                yShiftMerosdys.Add((dia.maxPlithosPsifionIpsometrou * textHeight) + textHeight * 2)
                yShiftMerosdys.Add((textHeight * 2) + (dia.maxPlithosPsifionIpsometrou * textHeight) + textHeight * 2)
                yShiftMerosdys.Add((dia.maxPlithosPsifionIpsometrou * textHeight) + textHeight * 2 + (dia.maxPlithosPsifionIpsometrou * textHeight) + textHeight * 2)


                ' Every band line spans the full frame width and starts 3h below the bottom edge,
                ' leaving room for the rotated X labels.
                For Each yShift As Double In yShiftMerosdys


                    Dim lwRisi As New Entities.LwPolyline

                    Dim rs1 As New LwPolylineVertex()
                    Dim rs2 As New LwPolylineVertex()

                    Dim risis1vec As New Vector2()
                    Dim risis2vec As New Vector2()

                    risis1vec.X = yperbasiKlimakas.X
                    risis1vec.Y = yperbasiKlimakas.Y - (3 * textHeight) - yShift
                    risis2vec.X = risis1vec.X + updatedDistanceMod
                    risis2vec.Y = risis1vec.Y

                    rs1.Position = risis1vec
                    rs2.Position = risis2vec

                    lwRisi.Vertexes.Add(rs1)
                    lwRisi.Vertexes.Add(rs2)

                    lwRisi.Layer = layer_diatomes

                    dxfdoc.AddEntity(lwRisi)

                Next

                ' One tick per initial-surface point, spanning the first 2h band from -3h to -5h,
                ' at the same X as the point in the frame.
                Dim arxikiEpikefalidisLista As New List(Of Class_XomatismoiLorlefen.xPoint)
                arxikiEpikefalidisLista = dia.pointsArxikisEpifaneiasModified
                For i = 0 To arxikiEpikefalidisLista.Count - 1

                    Dim RisiPoint As New Entities.LwPolyline
                    Dim rp1 As New LwPolylineVertex()
                    Dim rp2 As New LwPolylineVertex
                    Dim rp1vec As New Vector2()
                    Dim rp2vec As New Vector2()

                    rp1vec.X = yperbasiKlimakas.X + updatedDistanceMod / 2 + arxikiEpikefalidisLista(i).X
                    rp1vec.Y = yperbasiKlimakas.Y - (3 * textHeight)

                    rp2vec.X = yperbasiKlimakas.X + updatedDistanceMod / 2 + arxikiEpikefalidisLista(i).X
                    rp2vec.Y = yperbasiKlimakas.Y - (3 * textHeight) - (2 * textHeight)

                    rp1.Position = rp1vec
                    rp2.Position = rp2vec

                    RisiPoint.Vertexes.Add(rp1)
                    RisiPoint.Vertexes.Add(rp2)

                    RisiPoint.Layer = layer_diatomes
                    dxfdoc.AddEntity(RisiPoint)

                    ' For every point but the last, the horizontal distance to the next point is
                    ' written h above the tick's lower end, which is the vertical middle of the 2h
                    ' band.
                    If i < arxikiEpikefalidisLista.Count - 1 Then
                        Dim merosAxona As Double = Math.Abs(arxikiEpikefalidisLista(i + 1).X - arxikiEpikefalidisLista(i).X)
                        Dim textmerosAxona As New Text
                        Dim vecmerosAxona As New Vector3()
                        vecmerosAxona.X = rp2vec.X + merosAxona / 2
                        vecmerosAxona.Y = rp2vec.Y + textHeight
                        vecmerosAxona.Z = 0
                        textmerosAxona.Value = merosAxona.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46490))
                        textmerosAxona.Position = vecmerosAxona
                        textmerosAxona.Alignment = TextAlignment.MiddleCenter
                        textmerosAxona.Layer = layer_text
                        textmerosAxona.Height = textHeight
                        dxfdoc.AddEntity(textmerosAxona)
                    End If

                    ' Each point's elevation is written vertically (rotation 90), centered d*h/2
                    ' below the tick's lower end, which is the middle of the initial-elevation
                    ' band.
                    Dim arxikiEpifaneiaXvalue As New Text
                    Dim veCarxikiEpifaneiaXvalue As New Vector3()

                    veCarxikiEpifaneiaXvalue.X = rp2vec.X
                    veCarxikiEpifaneiaXvalue.Y = rp2vec.Y - ((dia.maxPlithosPsifionIpsometrou * textHeight) / 2)
                    veCarxikiEpifaneiaXvalue.Z = 0

                    arxikiEpifaneiaXvalue.Value = arxikiEpikefalidisLista(i).Y.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46498))
                    arxikiEpifaneiaXvalue.Position = veCarxikiEpifaneiaXvalue
                    arxikiEpifaneiaXvalue.Alignment = TextAlignment.MiddleCenter
                    arxikiEpifaneiaXvalue.Rotation = 90
                    arxikiEpifaneiaXvalue.Layer = layer_text
                    arxikiEpifaneiaXvalue.Height = textHeight
                    dxfdoc.AddEntity(arxikiEpifaneiaXvalue)


                Next


                ' The final-surface points are reversed in place before the ticks are drawn; the
                ' final-surface polyline above was already built from the earlier order.
                Dim telikiEpikefalidisLista As New List(Of Class_XomatismoiLorlefen.xPoint)
                telikiEpikefalidisLista = dia.pointstelikisEpifaneiasModified
                telikiEpikefalidisLista.Reverse()
                For i = 0 To telikiEpikefalidisLista.Count - 1

                    Dim RisiPoint As New Entities.LwPolyline
                    Dim rp1 As New LwPolylineVertex()
                    Dim rp2 As New LwPolylineVertex
                    Dim rp1vec As New Vector2()
                    Dim rp2vec As New Vector2()

                    rp1vec.X = yperbasiKlimakas.X + updatedDistanceMod / 2 + telikiEpikefalidisLista(i).X
                    ' The ticks start on the third band line (3h + d*h + 2h, with h = textHeight
                    ' and d = maxPlithosPsifionIpsometrou). For example, h = 1
                    ' and d = 6 put the band lines at -3, -5, -11, -13 and -19, and these ticks
                    ' span -11 to -13.
                    rp1vec.Y = yperbasiKlimakas.Y - (3 * textHeight) - yShiftMerosdys(2)

                    ' Each tick is 2h tall, matching the height of the initial-surface tick band.
                    rp2vec.X = rp1vec.X
                    rp2vec.Y = rp1vec.Y - (2 * textHeight)

                    rp1.Position = rp1vec
                    rp2.Position = rp2vec

                    RisiPoint.Vertexes.Add(rp1)
                    RisiPoint.Vertexes.Add(rp2)

                    RisiPoint.Layer = layer_diatomes
                    dxfdoc.AddEntity(RisiPoint)

                    ' The spacing label uses the same h offset as the initial band, so it sits in
                    ' the middle of this tick band.
                    If i < telikiEpikefalidisLista.Count - 1 Then
                        Dim merosAxona As Double = Math.Abs(telikiEpikefalidisLista(i + 1).X - telikiEpikefalidisLista(i).X)
                        Dim textmerosAxona As New Text
                        Dim vecmerosAxona As New Vector3()
                        vecmerosAxona.X = rp2vec.X + merosAxona / 2
                        vecmerosAxona.Y = rp2vec.Y + textHeight
                        vecmerosAxona.Z = 0
                        textmerosAxona.Value = merosAxona.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46506))
                        textmerosAxona.Position = vecmerosAxona
                        textmerosAxona.Alignment = TextAlignment.MiddleCenter
                        textmerosAxona.Layer = layer_text
                        textmerosAxona.Height = textHeight
                        dxfdoc.AddEntity(textmerosAxona)
                    End If

                    ' Centered d*h/2 below the tick, this elevation falls in the middle of the
                    ' last band, between the fourth and fifth band lines.
                    Dim telikiEpifaneiaXvalue As New Text
                    Dim veCtelikiEpifaneiaXvalue As New Vector3()

                    veCtelikiEpifaneiaXvalue.X = rp2vec.X
                    veCtelikiEpifaneiaXvalue.Y = rp2vec.Y - ((dia.maxPlithosPsifionIpsometrou * textHeight) / 2)
                    veCtelikiEpifaneiaXvalue.Z = 0

                    telikiEpifaneiaXvalue.Value = telikiEpikefalidisLista(i).Y.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46514))
                    telikiEpifaneiaXvalue.Position = veCtelikiEpifaneiaXvalue
                    telikiEpifaneiaXvalue.Alignment = TextAlignment.MiddleCenter
                    telikiEpifaneiaXvalue.Rotation = 90
                    telikiEpifaneiaXvalue.Layer = layer_text
                    telikiEpifaneiaXvalue.Height = textHeight
                    dxfdoc.AddEntity(telikiEpifaneiaXvalue)


                Next

                ' Both counters advance after each frame; arithmosGrammonStiloy triggers the row
                ' wrap when it reaches the per-row limit.
                arithmosModDiatomou = arithmosModDiatomou + 1
                arithmosGrammonStiloy = arithmosGrammonStiloy + 1

            Next


            'DRAW GRAMMES PINAKA
            For i = 0 To diatomes.Count + 1

                ' The table has diatomes.Count + 2 horizontal lines spaced 2h apart, starting 50
                ' units below the insertion point. Each line is 90h wide, six columns of 15h each.
                ' Example: 3 sections give lines at -50, -50-2h, through -50-8h.
                Dim lwKathetosPinakas As New Entities.LwPolyline

                Dim l1 As New LwPolylineVertex()
                Dim l2 As New LwPolylineVertex()
                Dim vec1line As New Vector2()
                Dim vec2line As New Vector2()
                Dim vec01 As New Vector2()

                vec1line.X = simioEisagogisDiatomon(0)
                vec1line.Y = simioEisagogisDiatomon(1) - (50) - (i * textHeight * 2)
                vec2line.x = vec1line.X + (15 * textHeight * 6)
                vec2line.Y = vec1line.Y

                l1.Position = vec1line
                l2.Position = vec2line

                lwKathetosPinakas.Vertexes.Add(l1)
                lwKathetosPinakas.Vertexes.Add(l2)

                lwKathetosPinakas.Layer = layer_diatomes

                dxfdoc.AddEntity(lwKathetosPinakas)

            Next

            ' The totals row's bottom line lies one 2h row below the table, at -50 - (n+2)*2h, and
            ' spans only X0+45h to X0+90h, under the last three columns.
            Dim lwpolyKefalida As New Entities.LwPolyline

            Dim k1 As New LwPolylineVertex()
            Dim k2 As New LwPolylineVertex()
            Dim veck1 As New Vector2()
            Dim veck2 As New Vector2()

            veck1.X = simioEisagogisDiatomon(0) + (45 * textHeight)
            veck1.Y = simioEisagogisDiatomon(1) - (50) - ((diatomes.Count + 2) * (2 * textHeight))
            veck2.X = veck1.X + (45 * textHeight)
            veck2.Y = veck1.Y

            k1.Position = veck1
            k2.Position = veck2

            lwpolyKefalida.Vertexes.Add(k1)
            lwpolyKefalida.Vertexes.Add(k2)

            lwpolyKefalida.Layer = layer_diatomes

            dxfdoc.AddEntity(lwpolyKefalida)


            'SEPARATE KEFALIDA
            For i = 0 To 3
                ' Four short verticals at 45h, 60h, 75h and 90h rise 2h to close the three totals
                ' cells.
                Dim lwrisiKefalidas As New Entities.LwPolyline

                Dim lrk1 As New LwPolylineVertex()
                Dim lrk2 As New LwPolylineVertex()
                Dim lrkvec1 As New Vector2()
                Dim lrkvec2 As New Vector2()


                lrkvec1.X = simioEisagogisDiatomon(0) + (45 * textHeight) + i * 15 * textHeight
                lrkvec1.Y = simioEisagogisDiatomon(1) - (50) - ((diatomes.Count + 2) * (2 * textHeight))

                lrkvec2.X = lrkvec1.X
                lrkvec2.Y = lrkvec1.Y + (2 * textHeight)

                lrk1.Position = lrkvec1
                lrk2.Position = lrkvec2

                lwrisiKefalidas.Vertexes.Add(lrk1)
                lwrisiKefalidas.Vertexes.Add(lrk2)

                lwrisiKefalidas.Layer = layer_diatomes

                dxfdoc.AddEntity(lwrisiKefalidas)
            Next


            ' The totals are plain sums over every table entry: merosB adds orygmaOgos and merosE
            ' adds epixomaOgos; both stay 0 when the list is empty.
            Dim merosB As Double = 0
            Dim merosE As Double = 0
            For Each metro As Class_XomatismoiLorlefen.pinakasdiatomis In pinakasdiatomon
                merosB = merosB + metro.orygmaOgos
                merosE = merosE + metro.epixomaOgos
            Next



            ' The three totals cells hold a label, then the two sums, so each sum sits under the
            ' data column with the same field, columns 4 and 5.
            Dim kefalida As New List(Of String)()
            kefalida.Add(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46522))
            kefalida.Add(merosB.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46544)))
            kefalida.Add(merosE.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46552)))

            For i = 0 To 2
                Dim kefalidaText As New Text()
                Dim kefalidaVec As New Vector3

                ' Each totals text is centered in its 15h cell, 7.5h in from the cell's left edge
                ' and h above the row's bottom line.
                kefalidaVec.X = simioEisagogisDiatomon(0) + (45 * textHeight) + (i * 15) * textHeight + (7.5 * textHeight)
                kefalidaVec.Y = simioEisagogisDiatomon(1) - (50) - ((diatomes.Count + 2) * (2 * textHeight)) + textHeight
                kefalidaVec.Z = 0
                kefalidaText.Value = kefalida(i)
                kefalidaText.Position = kefalidaVec
                kefalidaText.Alignment = TextAlignment.MiddleCenter
                kefalidaText.Layer = layer_text
                kefalidaText.Height = textHeight
                dxfdoc.AddEntity(kefalidaText)

            Next


            ' Seven verticals at 0 to 90h in steps of 15h bound the six columns. They span the
            ' header row plus diatomes.Count data rows, which is (n+1) * 2h, and stop above the
            ' totals row.
            For j = 0 To 6
                Dim lwerticalgrammes11 As New Entities.LwPolyline

                Dim r1 As New LwPolylineVertex()
                Dim r2 As New LwPolylineVertex()
                Dim vec1RR As New Vector2()
                Dim vec2RR1 As New Vector2()
                Dim vec01RR1 As New Vector2()

                vec1RR.X = simioEisagogisDiatomon(0) + j * (textHeight * 15)
                vec1RR.Y = simioEisagogisDiatomon(1) - (50)

                vec2RR1.X = vec1RR.X
                vec2RR1.Y = vec1RR.Y - ((diatomes.Count + 1) * (textHeight * 2))

                r1.Position = vec1RR
                r2.Position = vec2RR1

                lwerticalgrammes11.Vertexes.Add(r1)
                lwerticalgrammes11.Vertexes.Add(r2)

                lwerticalgrammes11.Layer = layer_diatomes
                dxfdoc.AddEntity(lwerticalgrammes11)
            Next


            ' Six header strings, one per table column, in the same order as the data fields
            ' written below.
            Dim kefalida2 As New List(Of String)

            kefalida2.Add(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46560))
            kefalida2.Add(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46578))
            kefalida2.Add(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46590))
            kefalida2.Add(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46620))
            kefalida2.Add(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46652))
            kefalida2.Add(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46682))

            'KANONIKES DIATOMES PINAKAS GLAFIKOSH PROTOTYPO -> (PINAKAS OPOU PERILANVANONTAI KAI KEIMENA) -> a , b , c , d , e , f


            For i = 0 To 5

                Dim KefalidaK1text As New Text
                Dim vecKefalidaK1text As New Vector3

                ' Header text is centered in each column, h below the table's top line, which is
                ' the middle of the first row.
                vecKefalidaK1text.X = simioEisagogisDiatomon(0) + ((textHeight * 7.5)) + (i * textHeight * 15)
                vecKefalidaK1text.Y = simioEisagogisDiatomon(1) - (50) - textHeight

                vecKefalidaK1text.Z = 0
                KefalidaK1text.Value = kefalida2(i)
                KefalidaK1text.Position = vecKefalidaK1text
                KefalidaK1text.Alignment = TextAlignment.MiddleCenter
                KefalidaK1text.Layer = layer_text
                KefalidaK1text.Height = textHeight
                dxfdoc.AddEntity(KefalidaK1text)

            Next


            ' varixy is the center of the first data row: 50 units below the insertion point, then
            ' one header row (2h) and half a row (h).
            Dim varixy As New dxfLorlefenPoint
            varixy.x = simioEisagogisDiatomon(0)
            varixy.y = simioEisagogisDiatomon(1) - (50) - (textHeight * 3)


            ' jcounter is the data row index; each entry moves the text down by 2h.
            Dim jcounter As Double = 0


            'TELEIOSH

            For Each pinas As Class_XomatismoiLorlefen.pinakasdiatomis In pinakasdiatomon
                ' Column order: section number, chainage, the two surface values, then the two
                ' volumes, matching the headers and the totals columns. The grid lines above are
                ' sized from diatomes.Count, so these rows stay inside the grid only while
                ' pinakasdiatomon has no more entries than there are sections.
                Dim listapinakasDiatomon As New List(Of String)
                listapinakasDiatomon.Add(pinas.arithmosdiatomis)
                listapinakasDiatomon.Add(pinas.xiliothesi)
                listapinakasDiatomon.Add(pinas.orygmaEpifaneia.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46714)))
                listapinakasDiatomon.Add(pinas.epixomaepifaneia.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46722)))
                listapinakasDiatomon.Add(pinas.orygmaOgos.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46730)))
                listapinakasDiatomon.Add(pinas.epixomaOgos.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46738)))

                For i = 0 To 5

                    Dim PinasText As New Text
                    Dim PText As New Vector3

                    ' The cell center is 7.5h into column i, on the current row's centerline.
                    PText.X = varixy.x + (textHeight * 7.5) + (i * textHeight * 15)
                    PText.Y = varixy.y - (2 * textHeight * jcounter)
                    PText.Z = 0

                    PinasText.Value = listapinakasDiatomon(i)
                    PinasText.Position = PText
                    PinasText.Alignment = TextAlignment.MiddleCenter
                    PinasText.Layer = layer_text
                    PinasText.Height = textHeight
                    dxfdoc.AddEntity(PinasText)

                Next
                jcounter = jcounter + 1
            Next


            ' The file is written only after every entity has been added; an exception here is
            ' also caught and reported as False.
            dxfdoc.Save(DxfFilepath)

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function



End Class
