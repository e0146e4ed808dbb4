' Places elevation labels on contour polylines read from a CAD drawing exported to DXF. One button
' loops over single picked points: for each point it finds the nearest contour segment, takes that
' contour's elevation and the segment's angle, and draws one text there. The other button takes
' the vertices of a selected polyline, intersects each of its sides with every contour segment,
' and draws one label at each crossing. Both buttons hide the form, export the drawing to a DXF
' file, read the contours from it, write new text into another DXF file and load that file back,
' then show the form again.
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Threading

Public Class Form_anagrafi_ispometron_NEW
    ''' <summary>
    ''' Virtual-key codes polled in Button1's pick loop; pressing Escape or Enter ends the loop.
    ''' </summary>
    Private Const VK_ESCAPE As Integer = &H1B
    Private Const VK_RETURN As Integer = &HD
    ''' <summary>
    ''' Used as the first argument of every cancellation message shown by the two buttons.
    ''' </summary>
    Private msgCancel As String = "il comando è stato annullato"
    <DllImport("user32.dll")>
    Private Shared Function GetAsyncKeyState(ByVal vKey As Integer) As Short
    End Function

    ''' <summary>
    ''' Largest distance, in drawing units, between a picked point and the nearest contour segment
    ''' that still yields a label in getElavationTextAndRotation.
    ''' </summary>
    Private Const MAX_DIST As Double = 0.5
    ''' <summary>
    ''' Tolerance used both for the near-zero determinant test in ComputeIntersection and as slack
    ''' on the 0..1 segment parameters.
    ''' </summary>
    Private Const EPS_T As Double = 0.000000001
    ''' <summary>
    ''' Minimum spacing between two labels; a crossing closer than this to an existing label is
    ''' dropped.
    ''' </summary>
    Private Const EPS_QUOTE As Double = 0.01

    ''' <summary>
    ''' Elevation text is always formatted with a dot decimal, whatever the thread culture set by
    ''' the buttons.
    ''' </summary>
    Private ReadOnly invariant As CultureInfo = CultureInfo.InvariantCulture

    ''' <summary>
    ''' One label: anchor point, elevation already formatted as text, and rotation in degrees within
    ''' -90..90.
    ''' </summary>
    Public Structure IsoLabel
        Public x As Double
        Public y As Double
        Public elevation As String
        Public rotation As Double
    End Structure

    ''' <summary>
    ''' Fills isoLabels with one label per distinct crossing between the sides of crossPoly and the
    ''' segments of every contour. crossPoly is a flat x,y array, and consecutive point pairs form
    ''' the sides. The loop below stops at the last point, so the closing side from the last point
    ''' back to the first is only tested when the caller repeats the first point at the end. Button2
    ''' does this for closed polylines.
    ''' </summary>
    Public Sub getIsoipsisLabels(ByRef isoLabels As List(Of IsoLabel),
                                 listOfIsoipsis As List(Of Class_DxfToCad.LWPolyline),
                                 crossPoly() As Double)

        ' isoLabels is ByRef, so a Nothing argument is replaced by a list the caller sees. An
        ' existing list is emptied first, so an early exit leaves it empty rather than holding
        ' labels from a previous call.
        If isoLabels Is Nothing Then
            isoLabels = New List(Of IsoLabel)()
        Else
            isoLabels.Clear()
        End If


        If listOfIsoipsis Is Nothing OrElse listOfIsoipsis.Count = 0 Then Exit Sub

        '-------------------------------------------------------------
        ' A) accetta SOLO poligoni chiusi senza ripetizione del primo punto
        '   (quad = 4 vertici, pentagono = 5 vertici, ecc.)
        '-------------------------------------------------------------
        If crossPoly Is Nothing OrElse crossPoly.Length < 4 OrElse (crossPoly.Length Mod 2) <> 0 Then Exit Sub


        '-------------------------------------------------------------
        ' B) CICLO PRINCIPALE PER OGNI “LATO” DEL POLIGONO
        '-------------------------------------------------------------
        For i As Integer = 0 To crossPoly.Length - 4 Step 2

            ' With i stepping by 2, side k runs from point i/2 to point i/2+1. With 8 doubles (4
            ' points), i takes 0, 2 and 4, giving the sides P0P1, P1P2 and P2P3.
            Dim cpA_x As Double = crossPoly(i)
            Dim cpA_y As Double = crossPoly(i + 1)
            Dim cpB_x As Double = crossPoly(i + 2)
            Dim cpB_y As Double = crossPoly(i + 3)

            '---------------------------------------------------------
            ' B2) intersezione con le polilinee trovate
            '---------------------------------------------------------
            For Each pl In listOfIsoipsis

                If Not (pl.korifes IsNot Nothing AndAlso pl.korifes IsNot Nothing) OrElse pl.korifes.Count < 2 Then Continue For

                ' Each pair of consecutive vertices is one contour segment, and no segment is
                ' formed between the last vertex and the first.
                For j As Integer = 0 To pl.korifes.Count - 2

                    Dim k0 = pl.korifes(j)
                    Dim k1 = pl.korifes(j + 1)

                    Dim x11 As Double = k0.x
                    Dim y11 As Double = k0.y
                    Dim x12 As Double = k1.x
                    Dim y12 As Double = k1.y

                    Dim pointX As Double, pointY As Double, tPoly As Double, tCross As Double

                    If ComputeIntersection(x11, y11,
                                       x12, y12,
                                       cpA_x, cpA_y,
                                       cpB_x, cpB_y,
                                       pointX, pointY,
                                       tPoly, tCross) Then

                        ' ComputeIntersection works on infinite lines, so both parameters must lie
                        ' within 0..1 for the crossing to be on both segments. The EPS_T slack
                        ' keeps hits exactly at a vertex. A vertex shared by two contour segments
                        ' then produces two equal points, and AddLabelIfFarEnough keeps only one
                        ' of them.
                        If tPoly >= -EPS_T AndAlso tPoly <= 1 + EPS_T AndAlso
                       tCross >= -EPS_T AndAlso tCross <= 1 + EPS_T Then

                            ' ===== ANCORA: punto di intersezione =====
                            Dim anchorX As Double = pointX
                            Dim anchorY As Double = pointY


                            ' ===== ROTAZIONE: allineata al testo (direzione segmento isoipsa, -90..90°) =====
                            Dim ang = Math.Atan2(k1.y - k0.y, k1.x - k0.x)

                            ' The angle comes from the contour segment (k0 to k1), not from the
                            ' crossing side, so the text runs along the contour.
                            Dim rot As Double = TextAngleDegrees(ang)


                            ' ===== TESTO =====
                            Dim elevString = pl.elevation.ToString("0.00", invariant)


                            Dim lab As New IsoLabel With {
                            .x = anchorX,
                            .y = anchorY,
                            .elevation = elevString,
                            .rotation = rot}

                            ' Duplicates are checked against every label collected so far, across
                            ' all sides and all contours.
                            AddLabelIfFarEnough(isoLabels, lab, EPS_QUOTE)

                        End If
                    End If
                Next
            Next
        Next

    End Sub

    ''' <summary>
    ''' Solves for the crossing of the lines through (a,b)-(c,e) and (f,g)-(m,p). t is the position
    ''' along the first segment, u the position along the second, and (l1,l2) is the point at t on
    ''' the first. For example, (0,0)-(2,0) and (1,-1)-(1,1) give den=4, t=0.5, u=0.5 and the point
    ''' (1,0).
    ''' </summary>
    Private Function ComputeIntersection(a As Double, b As Double,
                                     c As Double, e As Double,
                                     f As Double, g As Double,
                                     m As Double, p As Double,
                                     ByRef l1 As Double, ByRef l2 As Double,
                                     ByRef t As Double, ByRef u As Double) As Boolean
        Dim result As Boolean

        '---------------------------------------------------------
        ' Intersezione segmenti (a,b)-(c,e) e (f,g)-(m,p) in ambito Cartesiano
        '---------------------------------------------------------
        Dim x31 As Double = c - a
        Dim x32 As Double = e - b
        Dim x4 As Double = m - f
        Dim y4 As Double = p - g
        Dim den As Double = x31 * y4 - x32 * x4

        ' A near-zero determinant means the lines are parallel or a segment has zero length. The
        ' outputs are then left untouched and the caller skips this pair.
        If Math.Abs(den) < EPS_T Then
            result = False
        Else

            Dim num1 As Double = f - a
            Dim num2 As Double = g - b

            ' These are Cramer's-rule solutions of a + t*(c-a) = f + u*(m-f), taken together with
            ' the matching y equation.
            t = (num1 * y4 - num2 * x4) / den
            u = (num1 * x32 - num2 * x31) / den
            l1 = a + t * x31
            l2 = b + t * x32
            result = True
        End If
        Return result
    End Function

    ''' <summary>
    ''' Folds a direction into -90..90 degrees so the text never reads upside down. For example, a
    ''' segment pointing along (-1,1) has 135°, which is above 90, so π is subtracted, giving -45°.
    ''' </summary>
    Private Function TextAngleDegrees(a As Double) As Double
        Dim rotNorm As Double = NormalizeAngle(a)
        If rotNorm > Math.PI / 2 Then
            rotNorm -= Math.PI
        ElseIf rotNorm < -Math.PI / 2 Then
            rotNorm += Math.PI
        End If
        Return rotNorm * 180 / Math.PI
    End Function

    Private Function NormalizeAngle(a As Double) As Double
        ' Brings the angle into (-π, π]. Atan2 already returns values in that range, so the loops
        ' only act on angles passed from elsewhere.
        While a <= -Math.PI : a += 2 * Math.PI : End While
        While a > Math.PI : a -= 2 * Math.PI : End While
        Return a
    End Function

    ''' <summary>
    ''' The spacing test compares squared distances, which avoids a square root. With eps=0.01, an
    ''' existing label at (0,0) rejects a new one at (0.005,0.005), since 0.00005 &lt;= 0.0001.
    ''' Reaching the end of the loop means nothing is too close, so the label is appended.
    ''' </summary>
    Private Sub AddLabelIfFarEnough(ByRef arr As List(Of Form_anagrafi_ispometron_NEW.IsoLabel), lab As Form_anagrafi_ispometron_NEW.IsoLabel, eps As Double)
        For Each q In arr
            Dim dx As Double = q.x - lab.x
            Dim dy As Double = q.y - lab.y
            If dx * dx + dy * dy <= eps * eps Then Exit Sub
        Next
        arr.Add(lab)
    End Sub

    ''' <summary>
    ''' Finds the contour segment nearest to (x,y) over all contours. If it lies within MAX_DIST,
    ''' elevation receives that contour's elevation as "0.00" text and rotation its readable angle
    ''' in degrees, and the function returns True. Otherwise both outputs keep their reset values
    ''' and it returns False.
    ''' </summary>
    Public Function getElavationTextAndRotation(isoispis As List(Of Class_DxfToCad.LWPolyline),
                                         x As Double, y As Double,
                                         ByRef elevation As String,
                                         ByRef rotation As Double) As Boolean
        elevation = Nothing
        rotation = 0.0

        If isoispis Is Nothing OrElse isoispis.Count = 0 Then
            Return False
        Else

            Dim p As New Class_DxfToCad.dxfLorlefenPoint With {.x = x, .y = y}

            ' The NaN elevation marks that no contour with at least two vertices was examined, so
            ' an input with only degenerate contours also returns False.
            Dim bestDist = Double.PositiveInfinity
            Dim bestRot = 0.0
            Dim bestElev As Double = Double.NaN

            For Each pl In isoispis
                If pl.korifes Is Nothing OrElse pl.korifes.Count < 2 Then Continue For

                For i As Integer = 0 To pl.korifes.Count - 2
                    Dim a = pl.korifes(i)
                    Dim b = pl.korifes(i + 1)

                    Dim projX As Double, projY As Double, segAng As Double
                    Dim d = DistancePointSegmentXY(p.x, p.y, a.x, a.y, b.x, b.y, projX, projY, segAng)
                    ' The strict comparison means that when two segments are equally near, the
                    ' first one found wins.
                    If d < bestDist Then
                        bestDist = d
                        bestRot = segAng
                        bestElev = pl.elevation
                    End If
                Next
            Next

            If bestDist <= MAX_DIST AndAlso Not Double.IsNaN(bestElev) Then
                ' Same folding as TextAngleDegrees. For example, a nearest segment at -2.0 rad
                ' becomes about 1.14 rad, which is about 65.4°.
                Dim rotNorm = WrapAngle(bestRot)
                If rotNorm > Math.PI / 2 Then
                    rotNorm -= Math.PI
                ElseIf rotNorm < -Math.PI / 2 Then
                    rotNorm += Math.PI
                End If

                rotation = AngleToDegrees(rotNorm)

                ' For example, an elevation of 123.4 becomes "123.40".
                elevation = bestElev.ToString("0.00", CultureInfo.InvariantCulture)
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the distance from (px,py) to the segment, together with the closest point and the
    ''' segment's direction from (x1,y1) to (x2,y2).
    ''' </summary>
    Private Function DistancePointSegmentXY(px As Double, py As Double, x1 As Double, y1 As Double, x2 As Double, y2 As Double, ByRef projX As Double, ByRef projY As Double, ByRef segmentAngleRad As Double) As Double
        ' angolo del segmento (orientamento coerente con l'ordine a->b)
        Dim dx = x2 - x1
        Dim dy = y2 - y1
        Dim vx = px - x1
        Dim vy = py - y1
        Dim len2 = dx * dx + dy * dy
        ' A segment of practically zero length has no direction. The distance is then measured to
        ' its first end, and an angle of 0 is reported.
        If len2 <= 1.0E-20 Then
            projX = x1
            projY = y1
            segmentAngleRad = 0
            Return Math.Sqrt((px - x1) ^ 2 + (py - y1) ^ 2)
        End If
        ' u is the projection of the point onto the segment's line as a fraction of its length.
        ' Clamping keeps the closest point on the segment. For example, segment (0,0)-(4,0) and
        ' point (5,3) give u=1.25, clamped to 1, so the closest point is (4,0) and the distance is
        ' √10, about 3.16.
        Dim u = (vx * dx + vy * dy) / len2
        u = Math.Max(0, Math.Min(1, u))
        projX = x1 + u * dx
        projY = y1 + u * dy
        segmentAngleRad = Math.Atan2(dy, dx)
        Dim rx = px - projX, ry = py - projY
        Return Math.Sqrt(rx * rx + ry * ry)
    End Function

    ''' <summary>
    ''' Same wrapping into (-π, π] as NormalizeAngle, used by the single-point path.
    ''' </summary>
    Private Function WrapAngle(a As Double) As Double
        While a <= -Math.PI : a += 2 * Math.PI : End While
        While a > Math.PI : a -= 2 * Math.PI : End While
        Return a
    End Function

    Private Function AngleToDegrees(a As Double) As Double
        Return a * 180 / Math.PI
    End Function
    '-----------------------------------------------------------

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Receives the rotation from getElavationTextAndRotation. Despite the name, it holds
        ' degrees, and it is passed on as such to DrawTextIsoipsis.
        Dim AngleKorife_rad As Double

        Dim Qsave As DialogResult = MessageBox.Show("confermi operazione?", "attenzione", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)

        If Qsave = DialogResult.Cancel Then
            Exit Sub
        Else

            ' The form is hidden while the user works in the CAD window. Every exit path below
            ' shows it again.
            Me.Hide()
            ' The thread culture is changed to a comma decimal with no group separator, and it
            ' stays that way after the handler returns. Elevation text is unaffected because it is
            ' formatted with the invariant culture.
            Dim customCulture As CultureInfo = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
            customCulture.NumberFormat.NumberGroupSeparator = ""
            customCulture.NumberFormat.NumberDecimalSeparator = ","
            Thread.CurrentThread.CurrentCulture = customCulture
            Thread.CurrentThread.CurrentUICulture = customCulture


            Dim testo_dinamico_autocad_save_path As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()
            ' When no drawing connection is available, the handler only reports it and shows the
            ' form.
            Dim openedDrawing As Boolean = LorlefenEngine.cadCommands.connect2Cad()
            If Not openedDrawing Then
                LorlefenEngine.ShowMessage(LorlefenEngine.NoCadConnectionMessage, "")
                Me.Show()
            Else
                Try
                    LorlefenEngine.cadCommands.exportDwgToDxf(testo_dinamico_autocad_save_path)

                Catch ex As Exception
                    Class_Varius.lorlefen_message5(msgCancel, "non è possibile ricevere il path del documento in apertura in risposta al comando path_active_doc", "")
                    Me.Show()
                    Exit Sub
                End Try

                ' Pauses for the configured time before the exported DXF is read.
                Thread.Sleep(My.Settings.time_wait_order_execute_value_2)

                Dim isoipsisFromDWG As New List(Of Class_DxfToCad.LWPolyline)
                Dim isoispsiPresence As Boolean

                ' The contours are read once, before the pick loop. Every pick is then measured
                ' against this snapshot.
                isoispsiPresence = Class_DxfToCad.GetIsoipsisFromDxf(testo_dinamico_autocad_save_path, isoipsisFromDWG)
                If Not isoispsiPresence Then
                    Class_Varius.lorlefen_message5(msgCancel, "non ho trovato linee isoipsi nel disegno autocad", "")
                    Me.Show()
                Else

                    Try
                        While True
                            ' Any exception inside one iteration is swallowed, so a single failed
                            ' pick or draw does not end the loop. Only Escape or Enter end it.
                            Try
                                ' GetAsyncKeyState returns nonzero when the key is down or was
                                ' pressed since the last query, so it is checked once per pick.
                                If GetAsyncKeyState(VK_ESCAPE) <> 0 OrElse GetAsyncKeyState(VK_RETURN) <> 0 Then
                                    Exit While
                                End If

                                Dim crossPointer() As Double = New Double(2) {}
                                Dim elevString As String = ""
                                Try
                                    ' GetPoint is expected to return at least x and y. A failed
                                    ' pick simply asks for a new point.
                                    crossPointer = LorlefenEngine.cadCommands.GetPoint("UCSXAXIS")
                                Catch ex As Exception
                                    Continue While
                                End Try

                                ' A point farther than MAX_DIST from every contour draws nothing,
                                ' and the loop asks again.
                                Dim elevKoreifRotation As Boolean = getElavationTextAndRotation(isoipsisFromDWG, crossPointer(0), crossPointer(1), elevString, AngleKorife_rad)
                                If Not elevKoreifRotation Then Continue While
                                Dim testDinamicoAutocadDxfSavePath = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()
                                ' Each accepted pick writes its own DXF file with one text and
                                ' loads it into the drawing at once.
                                Dim isDraw As Boolean = Class_DxfToCad.DrawTextIsoipsis(testDinamicoAutocadDxfSavePath, elevString, AngleKorife_rad, crossPointer(0), crossPointer(1), NudTextHeight.Value)

                                Try
                                    LorlefenEngine.cadCommands.LoadDxfTodWG_File(testDinamicoAutocadDxfSavePath)
                                Catch ex As Exception
                                End Try
                            Catch ex As Exception
                            End Try
                        End While

                    Catch ex As Exception
                        Class_Varius.lorlefen_message5(msgCancel, "errore in setIsoipsisText4 in attesa del messaggio per rilevare la quota: funzione interrotta", "")
                        Me.Show()
                        Exit Sub
                    End Try
                    Me.Show()
                End If
            End If
        End If
    End Sub

    Private Sub Form_anagrafi_ispometron_NEW_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Labels every crossing between a selected polyline or circle and the contours in one pass,
    ''' and draws all of the texts from a single DXF file.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        Dim Qsave As DialogResult = MessageBox.Show("seleziona il cuscinetto o il cerchio su isoipsi " & vbCrLf & "ora inserisci la quota per il testo del quadrato autocad", "attenzione", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)

        If Qsave = DialogResult.Cancel Then
            Exit Sub
        Else

            ' The same culture change as in Button1_Click, which persists on the thread after
            ' return.
            Dim customCulture As CultureInfo = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
            customCulture.NumberFormat.NumberGroupSeparator = ""
            customCulture.NumberFormat.NumberDecimalSeparator = ","
            Thread.CurrentThread.CurrentCulture = customCulture
            Thread.CurrentThread.CurrentUICulture = customCulture

            Try
                Me.Hide()
                Dim openedDrawing As Boolean = LorlefenEngine.cadCommands.connect2Cad()

                If Not openedDrawing Then
                    LorlefenEngine.ShowMessage(LorlefenEngine.NoCadConnectionMessage, "")
                    Me.Show()
                    Exit Sub
                End If


                Dim testo_dinamico_autocad_save_path As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()
                Try
                    LorlefenEngine.cadCommands.exportDwgToDxf(testo_dinamico_autocad_save_path)
                Catch ex As Exception
                    Class_Varius.lorlefen_message5(msgCancel, "sessione di disegno autocad non attiva", "")
                    Me.Show()
                    Exit Sub
                End Try

                ' Pauses for the configured time after the export, before the contours are read.
                Thread.Sleep(My.Settings.time_wait_order_execute_value_2)

                Dim isoipsisFromDWG As New List(Of Class_DxfToCad.LWPolyline)
                Dim isoispsiPresence As Boolean
                isoispsiPresence = Class_DxfToCad.GetIsoipsisFromDxf(testo_dinamico_autocad_save_path, isoipsisFromDWG)
                If Not isoispsiPresence Then
                    Class_Varius.lorlefen_message5(msgCancel, "non ho trovato linee isoipsi nel disegno autocad", "")
                    Me.Show()
                    Exit Sub
                End If

                Dim crossPointer() As Double = Nothing
                Dim infoReadVerify As String = ""
                ' Fills crossPointer with the selection's vertices and infoReadVerify with a
                ' status. The three known failure statuses are handled below. Any other value is
                ' treated as valid geometry.
                LorlefenEngine.cadCommands.getCoordinatesFromLwPolyline(crossPointer, infoReadVerify, "infos")
                Thread.Sleep(LorlefenEngine.timeWaitOrderExecute)

                If infoReadVerify = "" Then
                    LorlefenEngine.ShowMessage("non è stato possibile estrapolare i dati corretti ", "")
                    Me.Show()
                    Exit Sub

                ElseIf infoReadVerify = "no_selection" Then
                    LorlefenEngine.ShowMessage("nessuna selezione presente", "")
                    Me.Show()
                    Exit Sub

                ElseIf infoReadVerify = "insufficient_selection" Then
                    LorlefenEngine.ShowMessage("la posizione del cerchio o del poligono è insufficiente", "")
                    Me.Show()
                    Exit Sub
                End If

                '---------------------------------------------------

                ' A closed polyline gets its closing side (last vertex back to the first) as well.
                If infoReadVerify = "[Πολύγωνο]" Then crossPointer = crossPointer.Concat(crossPointer.Take(2)).ToArray()

                Dim isoLabels As New List(Of Form_anagrafi_ispometron_NEW.IsoLabel)
                ' crossPointer must be a flat x,y array with an even length of at least 4;
                ' otherwise getIsoipsisLabels returns an empty list.
                Me.getIsoipsisLabels(isoLabels, isoipsisFromDWG, crossPointer)

                ' prepara array per la draw-function (usiamo gli ANCORAGGI, non i punti rotabili)
                Dim arr_x As New List(Of Double)
                Dim arr_y As New List(Of Double)
                Dim arr_rot As New List(Of Double)
                Dim arr_label As New List(Of String)

                ' The labels are split into four parallel lists, index by index, because
                ' DrawTextIsoipson takes separate arrays.
                For Each it In isoLabels
                    arr_x.Add(it.x)
                    arr_y.Add(it.y)
                    arr_rot.Add(it.rotation)
                    arr_label.Add(it.elevation)
                Next

                Dim testDinamicoAutocadDxfSavePath = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()
                ' An empty label list is still passed on and loaded, since nothing here checks the
                ' label count.
                Dim isDraw As Boolean = Class_DxfToCad.DrawTextIsoipson(testDinamicoAutocadDxfSavePath, arr_label, arr_rot, arr_x, arr_y, NudTextHeight.Value)

                Try
                    LorlefenEngine.cadCommands.LoadDxfTodWG_File(testDinamicoAutocadDxfSavePath)

                Catch ex As Exception
                    Class_Varius.lorlefen_message5(msgCancel, "non è possibile ricevere il path del documento in apertura in risposta al comando path_active_doc", "")
                    Me.Show()
                    Exit Sub
                End Try
                '---------------------------------------------------
            Catch ex As Exception
                Class_Varius.lorlefen_message5(msgCancel, "errore", "")
                Me.Show()
                Exit Sub
            End Try
            ' Reached only after the DXF has loaded. The error paths show the form themselves
            ' before they exit.
            Me.Show()
        End If
    End Sub
End Class
