' Builds DXF drawings with netDxf and reads survey points back out of them. The coordinate-table
' export closes the point list and measures the widest point number and the widest coordinate
' text. Every column edge, text centre and row rule then comes from those widths and the requested
' text height. The contour and labelled-point exports place one set of entities per input item.
' Each export builds its own DxfDocument, saves it to the given path and returns True, or returns
' False on any exception, so callers get no error details. Two shoelace routines compute polygon
' area, and a loader sorts attributed block inserts and plain points into lists the caller
' supplies.
Imports netDxf
Imports netDxf.Tables
Imports netDxf.Collections


Partial Public Class Class_DxfToCad

    ''' <summary>
    ''' Draws a three-column table (point number, E, N) for the points and saves it as a DXF. The
    ''' top-left corner sits at (importX, importY) and the table grows right and downward. Any
    ''' failure returns False: an empty list, an aa value of Nothing (its Length throws), or a digit
    ''' count that Math.Round rejects.
    ''' </summary>
    Public Shared Function pinakasSyntetagmenonPolaplonIdioktision(importX As Double, importY As Double, saveDxfFilePath As String, listOfPoints As List(Of dxfLorlefenPoint),
                                                      PinakasSynttxtHeight As Double, dekadika_psifia As Integer) As Boolean
        Try
            Dim dxfDocument As netDxf.DxfDocument
            dxfDocument = New netDxf.DxfDocument()

            Dim layer As netDxf.Tables.Layer
            layer = New netDxf.Tables.Layer(Cad_layer.LayerPinakas)

            ' Appends the first point again to close the ring. This changes the caller's list,
            ' which ends one item longer. Later loops rely on that extra item, so rows run only to
            ' Count - 2. An empty list throws here.
            listOfPoints.Add(listOfPoints(0))

            Dim i As Integer

            ' Find max and min x,y values
            Dim maxX As Double
            Dim maxY As Double
            ' Only maxima are tracked. The larger of max X and max Y sets the character width of
            ' both coordinate columns.
            maxX = listOfPoints.Item(0).x
            maxY = listOfPoints.Item(0).y

            For i = 1 To listOfPoints.Count - 1
                If listOfPoints.Item(i).x > maxX Then
                    maxX = listOfPoints.Item(i).x
                End If
                If listOfPoints.Item(i).y > maxY Then
                    maxY = listOfPoints.Item(i).y
                End If
            Next

            'Find length of max x, y
            Dim maxxy As Double
            maxxy = Math.Max(maxX, maxY)

            ' Rounding first makes the measured text carry exactly the decimals that the rows will
            ' print.
            maxxy = Math.Round(maxxy, dekadika_psifia)
            Dim maxxy_txt As String
            ' With digit grouping off, the text is the digits, the point and the decimals. For
            ' example, 4201234.567 at 2 decimals gives "4201234.57", length 10.
            maxxy_txt = FormatNumber(maxxy.ToString(), dekadika_psifia, TriState.False, TriState.False, TriState.False)
            Dim maxLength_ As Integer

            maxLength_ = maxxy_txt.Length

            'Find max length of side 
            Dim maxSideLenght As Integer
            maxSideLenght = 12

            Dim maxsideLengtTemp As Integer
            For i = 0 To listOfPoints.Count - 2 Step 2
                Dim sideLength As Double
                sideLength = GeometryMath.Distance(listOfPoints.Item(i).x, listOfPoints.Item(i).y, listOfPoints.Item(i + 1).x, listOfPoints.Item(i + 1).y)
                sideLength = Math.Round(sideLength, 2)
                maxsideLengtTemp = sideLength.ToString().Length
                If maxsideLengtTemp > maxSideLenght Then
                    maxSideLenght = maxsideLengtTemp
                End If
            Next

            Dim arithmosXaraktirwnMax As Integer
            ' Returns -1 when the list has one item or fewer. The clamp below keeps the number
            ' column at least three characters wide, so the header still fits.
            arithmosXaraktirwnMax = maxArithmosXaraktirwnAA(listOfPoints)

            If arithmosXaraktirwnMax < 3 Then
                arithmosXaraktirwnMax = 3
            End If
            'ypologismos 

            Dim txtHeightPinakaForLine As Double
            ' Character-width estimate of text height divided by 1.7, used as the unit for all
            ' column widths.
            txtHeightPinakaForLine = PinakasSynttxtHeight / 1.7

            Dim pinakasLenght As Double
            ' Total width = number column (chars × unit × 3) + two coordinate columns (chars ×
            ' unit × 2 each). Example: height 1.7 gives unit 1, so 3-character numbers and
            ' 10-character coordinates give 9 + 20 + 20 = 49.
            pinakasLenght = (arithmosXaraktirwnMax * txtHeightPinakaForLine * 3) + (maxLength_ * txtHeightPinakaForLine * 4)

            '=============================
            ' Insert Apla sintetagmenwn
            '=============================

            Dim startPoint_ As Vector3
            startPoint_ = New Vector3
            Dim endPoint_ As Vector3
            endPoint_ = New Vector3

            Dim lineTop As netDxf.Entities.Line
            lineTop = New netDxf.Entities.Line

            startPoint_.X = importX
            startPoint_.Y = importY
            startPoint_.Z = 0

            ' The top rule spans the full table width computed above.
            endPoint_.X = startPoint_.X + pinakasLenght
            endPoint_.Y = startPoint_.Y
            endPoint_.Z = 0

            lineTop.StartPoint = startPoint_
            lineTop.EndPoint = endPoint_
            lineTop.Layer = layer
            dxfDocument.AddEntity(lineTop)


            Dim lineBottom As netDxf.Entities.Line
            lineBottom = New netDxf.Entities.Line()

            ' The header band is two text heights tall. startPoint_ now holds the band's
            ' bottom-left, and the header texts below sit one height above it, in the band's
            ' middle.
            startPoint_.Y = startPoint_.Y - PinakasSynttxtHeight * 2
            endPoint_.Y = startPoint_.Y

            lineBottom.StartPoint = startPoint_
            lineBottom.EndPoint = endPoint_
            lineBottom.Layer = layer
            dxfDocument.AddEntity(lineBottom)

            Dim text_cooAA As netDxf.Entities.Text
            text_cooAA = New netDxf.Entities.Text
            Dim textoAAPosition As Vector3
            textoAAPosition = New Vector3
            ' Centre of the number column is half its width from the left edge; 4.5 in the
            ' example.
            textoAAPosition.X = startPoint_.X + (arithmosXaraktirwnMax * txtHeightPinakaForLine * 3) / 2
            textoAAPosition.Y = startPoint_.Y + PinakasSynttxtHeight
            textoAAPosition.Z = 0

            text_cooAA.Value = "ΑΑ"
            text_cooAA.Height = PinakasSynttxtHeight
            text_cooAA.Position = textoAAPosition
            text_cooAA.Layer = layer
            text_cooAA.Alignment = netDxf.Entities.TextAlignment.MiddleCenter
            dxfDocument.AddEntity(text_cooAA)

            Dim text_cooX As netDxf.Entities.Text
            text_cooX = New netDxf.Entities.Text
            Dim textoXPosition As Vector3
            textoXPosition = New Vector3
            ' Only the last term is halved, so this is the full number column plus half the E
            ' column, which is the centre of E. In the example: 9 + 10 = 19.
            textoXPosition.X = startPoint_.X + (arithmosXaraktirwnMax * txtHeightPinakaForLine * 3) + (maxLength_ * txtHeightPinakaForLine * 2) / 2
            textoXPosition.Y = startPoint_.Y + PinakasSynttxtHeight
            textoXPosition.Z = 0

            text_cooX.Value = "E"
            text_cooX.Height = PinakasSynttxtHeight
            text_cooX.Position = textoXPosition
            text_cooX.Layer = layer
            text_cooX.Alignment = netDxf.Entities.TextAlignment.MiddleCenter
            dxfDocument.AddEntity(text_cooX)

            Dim text_cooY As netDxf.Entities.Text
            text_cooY = New netDxf.Entities.Text
            Dim textoYPosition As Vector3
            textoYPosition = New Vector3
            ' Skips the number and E columns, then adds half of N: 9 + 20 + 10 = 39 in the
            ' example.
            textoYPosition.X = startPoint_.X + (arithmosXaraktirwnMax * txtHeightPinakaForLine * 3) + (maxLength_ * txtHeightPinakaForLine * 2) + (maxLength_ * txtHeightPinakaForLine * 2) / 2
            textoYPosition.Y = startPoint_.Y + PinakasSynttxtHeight
            textoYPosition.Z = 0

            text_cooY.Value = "N"
            text_cooY.Height = PinakasSynttxtHeight
            text_cooY.Position = textoYPosition
            text_cooY.Layer = layer
            text_cooY.Alignment = netDxf.Entities.TextAlignment.MiddleCenter
            dxfDocument.AddEntity(text_cooY)

            '===============
            'Import orizontes grammes
            '===============
            For i = 0 To listOfPoints.Count - 2
                ' One row per original point, because i stops at Count - 2 and the closing
                ' duplicate gets no row. Each row is two heights tall. Its text is centred at
                ' importY - 3h - 2h·i and its bottom rule lies at importY - 4h - 2h·i, where h is
                ' the text height.
                Dim point_aaPosition, point_Xposition, point_Yposition, physical_stoihxeia_idioktisias As Vector3

                point_aaPosition = New Vector3
                point_Xposition = New Vector3
                point_Yposition = New Vector3
                physical_stoihxeia_idioktisias = New Vector3


                Dim pon_aa_text As String
                pon_aa_text = listOfPoints.Item(i).aa

                Dim point_aaText As netDxf.Entities.Text
                point_aaText = New netDxf.Entities.Text
                Dim point_x_Text As netDxf.Entities.Text
                point_x_Text = New netDxf.Entities.Text
                Dim point_Y_Text As netDxf.Entities.Text
                point_Y_Text = New netDxf.Entities.Text

                Dim textXtext As String
                Dim textYText As String

                ' "0.00" and "F2" give the same digits. Other counts build an "F" format string,
                ' so rounding and display always use the same number of decimals.
                If dekadika_psifia = 2 Then
                    textXtext = System.Math.Round(listOfPoints.Item(i).x, 2).ToString("0.00")
                    textYText = System.Math.Round(listOfPoints.Item(i).y, 2).ToString("0.00")
                Else
                    textXtext = System.Math.Round(listOfPoints.Item(i).x, dekadika_psifia).ToString("F" & dekadika_psifia)
                    textYText = System.Math.Round(listOfPoints.Item(i).y, dekadika_psifia).ToString("F" & dekadika_psifia)
                End If

                'Katoxi aa-pin
                point_aaPosition.X = importX + (arithmosXaraktirwnMax * txtHeightPinakaForLine * 3) / 2
                point_aaPosition.Y = importY - PinakasSynttxtHeight * 2 - PinakasSynttxtHeight - i * 2 * (PinakasSynttxtHeight)
                point_aaPosition.Z = 0
                point_aaText.Value = pon_aa_text
                point_aaText.Height = PinakasSynttxtHeight
                point_aaText.Position = point_aaPosition
                point_aaText.Layer = layer
                point_aaText.Alignment = netDxf.Entities.TextAlignment.MiddleCenter
                dxfDocument.AddEntity(point_aaText)

                'Katoxi X
                point_Xposition.X = importX + (arithmosXaraktirwnMax * txtHeightPinakaForLine * 3) + (maxLength_ * txtHeightPinakaForLine * 2) / 2
                ' X centres repeat the header centres, so each value lines up under its E or N
                ' heading.
                point_Xposition.Y = importY - PinakasSynttxtHeight * 2 - PinakasSynttxtHeight - i * 2 * (PinakasSynttxtHeight)
                point_Xposition.Z = 0
                point_x_Text.Value = textXtext
                point_x_Text.Height = PinakasSynttxtHeight
                point_x_Text.Position = point_Xposition
                point_x_Text.Layer = layer
                point_x_Text.Alignment = netDxf.Entities.TextAlignment.MiddleCenter
                dxfDocument.AddEntity(point_x_Text)


                'Katoxi Y
                point_Yposition.X = importX + (arithmosXaraktirwnMax * txtHeightPinakaForLine * 3) + (maxLength_ * txtHeightPinakaForLine * 2) + (maxLength_ * txtHeightPinakaForLine * 2) / 2
                ' The Y text shares the row height used for the number and E texts, so all three
                ' sit on one line.
                point_Yposition.Y = importY - PinakasSynttxtHeight * 2 - PinakasSynttxtHeight - i * 2 * (PinakasSynttxtHeight)
                point_Yposition.Z = 0
                point_Y_Text.Value = textYText
                point_Y_Text.Height = PinakasSynttxtHeight
                point_Y_Text.Position = point_Yposition
                point_Y_Text.Layer = layer
                point_Y_Text.Alignment = netDxf.Entities.TextAlignment.MiddleCenter
                dxfDocument.AddEntity(point_Y_Text)

                'Katoxi vert grammwn apla coordinates1
                Dim vertLine1 As netDxf.Entities.Line
                ' Both ends share one Y, so this is a horizontal rule under row i. It spans number
                ' + E + N widths, the same total as the top and bottom header rules.
                vertLine1 = New netDxf.Entities.Line
                Dim vertLine1StartPoint As Vector3
                Dim vertLine1EndPoint As Vector3
                vertLine1EndPoint = New Vector3
                vertLine1StartPoint = New Vector3
                vertLine1StartPoint.X = importX
                vertLine1StartPoint.Y = importY - PinakasSynttxtHeight * 4 - i * 2 * (PinakasSynttxtHeight)
                vertLine1StartPoint.Z = 0
                vertLine1EndPoint.X = vertLine1StartPoint.X + (arithmosXaraktirwnMax * txtHeightPinakaForLine * 3) + (maxLength_ * txtHeightPinakaForLine * 2) + (maxLength_ * txtHeightPinakaForLine * 2)
                vertLine1EndPoint.Y = vertLine1StartPoint.Y
                vertLine1EndPoint.Z = 0
                vertLine1.StartPoint = vertLine1StartPoint
                vertLine1.EndPoint = vertLine1EndPoint
                vertLine1.Layer = layer
                dxfDocument.AddEntity(vertLine1)

                'Ylika aa-pin
                Dim verticalLine1Grammiaa As netDxf.Entities.Line
                ' The four column borders run from the top rule at importY down to the last row's
                ' bottom rule, importY - 4h - 2h·(Count - 2). Their X offsets are 0, after the
                ' number column, after E, and the right edge: 0, 9, 29 and 49 in the example. With
                ' 5 original points (Count 6 after closing) they end 12h down: a 2h header plus 5
                ' rows of 2h.
                verticalLine1Grammiaa = New netDxf.Entities.Line
                Dim verticalLine1Grammiaa_startPoint As Vector3
                Dim verticalLine1Grammiaa_endPoint As Vector3
                verticalLine1Grammiaa_startPoint = New Vector3
                verticalLine1Grammiaa_endPoint = New Vector3
                verticalLine1Grammiaa_startPoint.X = importX
                verticalLine1Grammiaa_startPoint.Y = importY
                verticalLine1Grammiaa_endPoint.X = importX
                verticalLine1Grammiaa_endPoint.Y = importY - PinakasSynttxtHeight * 4 - (listOfPoints.Count - 2) * 2 * (PinakasSynttxtHeight)
                verticalLine1Grammiaa.StartPoint = verticalLine1Grammiaa_startPoint
                verticalLine1Grammiaa.EndPoint = verticalLine1Grammiaa_endPoint
                verticalLine1Grammiaa.Layer = layer
                dxfDocument.AddEntity(verticalLine1Grammiaa)

                Dim verticalLine1GrammiaaX As netDxf.Entities.Line
                verticalLine1GrammiaaX = New netDxf.Entities.Line()
                Dim verticalLine1Grammiaa_startPointX As Vector3
                Dim verticalLine1Grammiaa_endPointX As Vector3
                verticalLine1Grammiaa_startPointX = New Vector3
                verticalLine1Grammiaa_endPointX = New Vector3
                verticalLine1Grammiaa_startPointX.X = importX + (arithmosXaraktirwnMax * txtHeightPinakaForLine * 3)
                verticalLine1Grammiaa_startPointX.Y = importY
                verticalLine1Grammiaa_endPointX.X = importX + (arithmosXaraktirwnMax * txtHeightPinakaForLine * 3)
                verticalLine1Grammiaa_endPointX.Y = importY - PinakasSynttxtHeight * 4 - (listOfPoints.Count - 2) * 2 * (PinakasSynttxtHeight)
                verticalLine1GrammiaaX.StartPoint = verticalLine1Grammiaa_startPointX
                verticalLine1GrammiaaX.EndPoint = verticalLine1Grammiaa_endPointX
                verticalLine1GrammiaaX.Layer = layer
                dxfDocument.AddEntity(verticalLine1GrammiaaX)

                Dim verticalLine1GrammiaaY As netDxf.Entities.Line
                verticalLine1GrammiaaY = New netDxf.Entities.Line()
                Dim verticalLine1Grammiaa_startPointY As Vector3
                Dim verticalLine1Grammiaa_endPointY As Vector3
                verticalLine1Grammiaa_startPointY = New Vector3
                verticalLine1Grammiaa_endPointY = New Vector3
                verticalLine1Grammiaa_startPointY.X = importX + (arithmosXaraktirwnMax * txtHeightPinakaForLine * 3) + (maxLength_ * txtHeightPinakaForLine * 2)
                verticalLine1Grammiaa_startPointY.Y = importY
                verticalLine1Grammiaa_endPointY.X = importX + (arithmosXaraktirwnMax * txtHeightPinakaForLine * 3) + (maxLength_ * txtHeightPinakaForLine * 2)
                verticalLine1Grammiaa_endPointY.Y = importY - PinakasSynttxtHeight * 4 - (listOfPoints.Count - 2) * 2 * (PinakasSynttxtHeight)
                verticalLine1GrammiaaY.StartPoint = verticalLine1Grammiaa_startPointY
                verticalLine1GrammiaaY.EndPoint = verticalLine1Grammiaa_endPointY
                verticalLine1GrammiaaY.Layer = layer
                dxfDocument.AddEntity(verticalLine1GrammiaaY)

                Dim verticalLine1GrammiaaZ As netDxf.Entities.Line
                verticalLine1GrammiaaZ = New netDxf.Entities.Line()
                Dim verticalLine1Grammiaa_startPointZ As Vector3
                Dim verticalLine1Grammiaa_endPointZ As Vector3
                verticalLine1Grammiaa_startPointZ = New Vector3
                verticalLine1Grammiaa_endPointZ = New Vector3
                verticalLine1Grammiaa_startPointZ.X = importX + (arithmosXaraktirwnMax * txtHeightPinakaForLine * 3) + (maxLength_ * txtHeightPinakaForLine * 2) + (maxLength_ * txtHeightPinakaForLine * 2)
                verticalLine1Grammiaa_startPointZ.Y = importY
                verticalLine1Grammiaa_endPointZ.X = importX + (arithmosXaraktirwnMax * txtHeightPinakaForLine * 3) + (maxLength_ * txtHeightPinakaForLine * 2) + (maxLength_ * txtHeightPinakaForLine * 2)
                verticalLine1Grammiaa_endPointZ.Y = importY - PinakasSynttxtHeight * 4 - (listOfPoints.Count - 2) * 2 * (PinakasSynttxtHeight)
                verticalLine1GrammiaaZ.StartPoint = verticalLine1Grammiaa_startPointZ
                verticalLine1GrammiaaZ.EndPoint = verticalLine1Grammiaa_endPointZ
                verticalLine1GrammiaaZ.Layer = layer
                dxfDocument.AddEntity(verticalLine1GrammiaaZ)

            Next


            ' Nothing is written until every entity is built, so a failure earlier in the method
            ' saves no file from this call.
            dxfDocument.Save(saveDxfFilePath)
            Return True
        Catch ex As Exception
            ' The exception is discarded, and callers get only False.
            Return False
        End Try



    End Function

    ''' <summary>
    ''' Older area routine. It sums y_i · (x_{i+1} - x_{i-1}) with wrap-around at both ends and
    ''' halves the absolute total. For the unit square (0,0),(1,0),(1,1),(0,1) the terms 0, 0, -1,
    ''' -1 give |-2| / 2 = 1. There is no guard, so fewer than two points throws.
    ''' </summary>
    Private Shared Function embadonIdioktisiasPalio(pinakas_Simion As List(Of dxfLorlefenPoint)) As Double

        Dim i As Integer
        Dim diplanosIdioktisias As Double
        diplanosIdioktisias = 0

        Dim simeioPrevious As dxfLorlefenPoint
        simeioPrevious = New dxfLorlefenPoint

        Dim simeioNext As dxfLorlefenPoint
        simeioNext = New dxfLorlefenPoint

        Dim simeioCurrent As dxfLorlefenPoint
        simeioCurrent = New dxfLorlefenPoint

        For i = 1 To pinakas_Simion.Count - 2
            'yi * (x+1 - x-1)
            simeioCurrent = pinakas_Simion.Item(i)
            ' Interior vertices only. The first and last vertices need wrapped neighbours and are
            ' added after the loop.
            simeioNext = pinakas_Simion.Item(i + 1)
            simeioPrevious = pinakas_Simion.Item(i - 1)
            diplanosIdioktisias = diplanosIdioktisias + simeioCurrent.y * (simeioNext.x - simeioPrevious.x)
        Next

        'first
        simeioCurrent = pinakas_Simion.Item(0)
        ' The first vertex takes the last list item as its previous neighbour.
        simeioNext = pinakas_Simion.Item(1)
        simeioPrevious = pinakas_Simion.Item(pinakas_Simion.Count - 1)
        diplanosIdioktisias = diplanosIdioktisias + simeioCurrent.y * (simeioNext.x - simeioPrevious.x)

        'last
        simeioCurrent = pinakas_Simion.Item(pinakas_Simion.Count - 1)
        ' The last vertex takes the first item as its next neighbour, closing the ring.
        simeioNext = pinakas_Simion.Item(0)
        simeioPrevious = pinakas_Simion.Item(pinakas_Simion.Count - 2)
        diplanosIdioktisias = diplanosIdioktisias + simeioCurrent.y * (simeioNext.x - simeioPrevious.x)

        ' Abs removes the orientation sign, so clockwise and counter-clockwise input give the same
        ' area.
        Return Math.Abs(diplanosIdioktisias / 2)


    End Function


    ''' <summary>
    ''' Υπολογίζει το εμβαδόν ενός πολυγώνου (shoelace formula).
    ''' Επιστρέφει 0 αν υπάρχουν ακραίες τιμές (NaN/Infinity).
    ''' </summary>
    ''' <param name="points">Λίστα κορυφών του πολυγώνου</param>
    ''' <returns>Το εμβαδόν ή 0 αν διαπιστωθεί πρόβλημα</returns>
    Public Shared Function embadonIdioktisias(points As List(Of dxfLorlefenPoint)) As Double

        If points Is Nothing Then
            Return 0                        ' null list = άκυρο πολύγωνο
        End If

        ' Counting uses this local copy, so trimming a closing duplicate below never changes the
        ' caller's list.
        Dim vertexCount As Integer = points.Count
        If vertexCount < 3 Then
            Return 0                        ' λιγότερες από 3 κορυφές = όχι πολύγωνο
        End If

        ' ----------------------------------------------------------
        ' 1. Αν η πρώτη και η τελευταία κορυφή είναι ίδιες, αφαιρούμε
        '    την τελευταία από τον αριθμό των κορυφών.
        ' ----------------------------------------------------------
        If Math.Abs(points(0).x - points(vertexCount - 1).x) <= 0.000000001 AndAlso
           Math.Abs(points(0).y - points(vertexCount - 1).y) <= 0.000000001 Then

            ' The tolerance is 1e-9 on each axis, so a closing point that differs only by rounding
            ' noise still counts as the same vertex. A triangle given as four points with the
            ' first repeated is treated as three vertices.
            vertexCount -= 1                ' κλειστό πολύγωνο με ίδια αρχή/τέλος
            If vertexCount < 3 Then
                Return 0
            End If
        End If

        ' ----------------------------------------------------------
        ' 2. Shoelace
        '    Αν κάποιες συντεταγμένες είναι NaN/Infinity,
        '    επιστρέφουμε 0.
        ' ----------------------------------------------------------
        Dim area As Double = 0.0
        Dim i As Integer
        For i = 0 To vertexCount - 1
            ' Mod wraps the last vertex to index 0, closing the polygon without needing a stored
            ' duplicate.
            Dim nextIndex As Integer = (i + 1) Mod vertexCount
            Dim x1 As Double = points(i).x
            Dim y1 As Double = points(i).y
            Dim x2 As Double = points(nextIndex).x
            Dim y2 As Double = points(nextIndex).y

            ' (3) Αν υπάρχει ακραία τιμή (NaN ή Infinity), δεν υπολογίζουμε.
            If Double.IsNaN(x1) OrElse Double.IsNaN(y1) OrElse
               Double.IsNaN(x2) OrElse Double.IsNaN(y2) OrElse
               Double.IsInfinity(x1) OrElse Double.IsInfinity(y1) OrElse
               Double.IsInfinity(x2) OrElse Double.IsInfinity(y2) Then
                ' The check runs per edge, so one bad coordinate anywhere discards any partial sum
                ' already built.
                Return 0
            End If

            ' ----- Shoelace formula -----
            area += x1 * y2 - x2 * y1
        Next

        ' Example triangle (0,0),(4,0),(0,3): the cross terms 0, 12 and 0 sum to 12, and half is
        ' 6. Reversed vertex order sums to -12 and still returns 6.
        Return Math.Abs(0.5 * area)

    End Function

    ''' <summary>
    ''' Finds the length, in characters, of the longest aa text across every item. Lists of fewer
    ''' than two items return -1 rather than a length. An item whose aa is Nothing throws.
    ''' </summary>
    Private Shared Function maxArithmosXaraktirwnAA(pin_txt As List(Of dxfLorlefenPoint)) As Integer
        'Βρίσκει το μέγιστο αριθμό χαρακτήρων του AA

        If pin_txt.Count <= 1 Then
            Return -1
        End If

        ' Seeded from the first item, so the loop starts at index 1.
        Dim maxCarToTxt As Integer = pin_txt.Item(0).aa.Length

        For i = 1 To pin_txt.Count - 1
            If pin_txt.Item(i).aa.Length > maxCarToTxt Then
                maxCarToTxt = pin_txt.Item(i).aa.Length
            End If
        Next

        Return maxCarToTxt
    End Function

    ''' <summary>
    ''' Mean X and Y of all points except the last, used as a zoom target. The last item is treated
    ''' as a copy of the first, so the list is expected to be closed, as the table routine closes
    ''' it. Z is always 0.
    ''' </summary>
    Private Shared Function mesosOrosSimeiwn(listOfPoints As List(Of dxfLorlefenPoint)) As Vector3

        Dim xSum As Double
        Dim ySum As Double
        Dim finalVert As Vector3

        finalVert = New Vector3
        'Βρίσκει το μέσο όρο Χ και Υ για το zoom στο σημείο

        For i = 0 To listOfPoints.Count - 2
            xSum = xSum + listOfPoints.Item(i).x
            ySum = ySum + listOfPoints.Item(i).y
        Next

        ' Divides by Count - 1 to match the points summed. For example,
        ' (0,0),(2,0),(2,2),(0,2),(0,0) averages to (1,1).
        xSum = xSum / (listOfPoints.Count - 1)
        ySum = ySum / (listOfPoints.Count - 1)

        finalVert.X = xSum
        finalVert.Y = ySum
        finalVert.Z = 0

        Return finalVert

    End Function

    ''' <summary>
    ''' Writes each contour as one lightweight polyline at its own elevation and saves the DXF. Any
    ''' exception returns False.
    ''' </summary>
    Public Shared Function Import3dSurfaceDtmToCad(ByVal Isoipsis As List(Of Lorlefen.Class_DtmLorlefen.Isoipsis),
                                                   saveDxfFilePath As String) As Boolean


        Try
            Dim dxfDocument As netDxf.DxfDocument
            dxfDocument = New netDxf.DxfDocument

            Dim isoipsisLayer As netDxf.Tables.Layer
            ' Both layers are created once and shared by every polyline. The Diso type gets ACI
            ' index 40 and all other types get index 30.
            isoipsisLayer = New netDxf.Tables.Layer("isoipsis")

            Dim isoipsisDisoLayer As netDxf.Tables.Layer
            isoipsisDisoLayer = New netDxf.Tables.Layer("isoipsis diso")

            isoipsisDisoLayer.Color = netDxf.AciColor.FromCadIndex(40)
            isoipsisLayer.Color = netDxf.AciColor.FromCadIndex(30)

            For Each isoipsi In Isoipsis

                ' Vertex Z is dropped, because an LwPolyline holds 2D positions plus one elevation
                ' for the whole polyline, taken from the contour below. Vertex order is kept as
                ' given.
                Dim lwPoly As netDxf.Entities.LwPolyline
                lwPoly = New netDxf.Entities.LwPolyline
                For Each vert In isoipsi.Vertices
                    Dim lwVertex As netDxf.Entities.LwPolylineVertex
                    lwVertex = New netDxf.Entities.LwPolylineVertex

                    Dim vec2 As netDxf.Vector2
                    vec2 = New netDxf.Vector2
                    vec2.X = vert.X
                    vec2.Y = vert.Y

                    lwVertex.Position = vec2

                    lwPoly.Vertexes.Add(lwVertex)
                Next

                lwPoly.Elevation = isoipsi.elevation

                ' Only the Diso type goes to "isoipsis diso"; every other type lands on
                ' "isoipsis".
                If isoipsi.IsoipsisType = Lorlefen.Class_DtmLorlefen.isoipsisType_.Diso Then
                    lwPoly.Layer = isoipsisDisoLayer
                Else
                    lwPoly.Layer = isoipsisLayer
                End If

                dxfDocument.AddEntity(lwPoly)
            Next

            dxfDocument.Save(saveDxfFilePath)


            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Exports each point as a POINT entity with three text labels, optionally centres the view on
    ''' them, and saves the DXF. Any exception returns False.
    ''' </summary>
    Public Shared Function ImportCadPointsToCad(ByVal listOfPoints As List(Of dxfLorlefenPoint),
                                                ByVal txtHeight As Double,
                                                ByVal insertWithZeroElevation As Boolean,
                                                ByVal zoomToPoints As Boolean,
                                                saveDxfFilePath As String) As Boolean

        Try


            Dim dxfDoc As DxfDocument
            dxfDoc = New DxfDocument()

            'Creates Layers
            Dim pointLayer,
            AALayer,
            ZLayer,
            XLayer,
            YLayer As netDxf.Tables.Layer

            ' Label layers: the aa text goes on the TextX layer, the Z value on TextZ and the code
            ' on TextCode, so each kind can be toggled on its own.
            pointLayer = New netDxf.Tables.Layer(Cad_layer.LayerPoints)
            AALayer = New netDxf.Tables.Layer(Cad_layer.LayerTextCode)
            XLayer = New netDxf.Tables.Layer(Cad_layer.LayerTextX)
            ZLayer = New netDxf.Tables.Layer(Cad_layer.LayerTextZ)
            YLayer = New netDxf.Tables.Layer(Cad_layer.LayerTextY)

            'Εντοπίζει την μέγιστη και την ελάχιστη τιμή σε X και Y για να κάνει ζουμ

            Dim minCadPoint(2) As Double
            Dim maxCadPoint(2) As Double

            ' X and Y are collected separately so that sorting each list yields the bounding box
            ' used for the zoom.
            Dim cadPointX As New List(Of Double)
            Dim cadPointY As New List(Of Double)

            For Each pointCad In listOfPoints
                cadPointX.Add(pointCad.x)
                cadPointY.Add(pointCad.y)

                Dim cadPoint As netDxf.Entities.Point
                cadPoint = New netDxf.Entities.Point

                Dim cadPointPosition As netDxf.Vector3
                cadPointPosition = New netDxf.Vector3

                Dim textCodePosition As netDxf.Vector3
                textCodePosition = New netDxf.Vector3

                Dim textZoffsetPosition As netDxf.Vector3
                textZoffsetPosition = New netDxf.Vector3


                Dim TextYPosition As netDxf.Vector3
                TextYPosition = New netDxf.Vector3

                Dim textCodeEntity As netDxf.Entities.Text
                textCodeEntity = New netDxf.Entities.Text

                Dim pointZoffsetEntity As netDxf.Entities.Text
                pointZoffsetEntity = New netDxf.Entities.Text

                Dim pointYEntity As netDxf.Entities.Text
                pointYEntity = New netDxf.Entities.Text

                cadPointPosition.X = pointCad.x
                cadPointPosition.Y = pointCad.y
                ' Only the point entity honours insertWithZeroElevation. All label texts sit at Z
                ' 0 either way.
                If insertWithZeroElevation Then
                    cadPointPosition.Z = 0
                Else
                    cadPointPosition.Z = pointCad.z
                End If

                cadPoint.Position = cadPointPosition
                cadPoint.Layer = pointLayer
                dxfDoc.AddEntity(cadPoint)

                'init X text
                textZoffsetPosition.X = cadPointPosition.X + txtHeight / 2
                ' The labels stack half a text height right of the point: aa 1.3 heights above,
                ' the Z value level with the point, and the code 1.3 heights below, leaving 0.3
                ' heights between lines.
                textZoffsetPosition.Y = cadPointPosition.Y + (txtHeight * 1.3)
                textZoffsetPosition.Z = 0
                pointZoffsetEntity.Position = textZoffsetPosition
                pointZoffsetEntity.Value = pointCad.aa
                pointZoffsetEntity.Height = txtHeight
                pointZoffsetEntity.Layer = XLayer
                dxfDoc.AddEntity(pointZoffsetEntity)

                'init Z text

                TextYPosition.X = cadPointPosition.X + txtHeight / 2
                TextYPosition.Y = cadPointPosition.Y
                TextYPosition.Z = 0


                pointYEntity.Position = TextYPosition
                ' CStr formats with the current culture and full precision, unlike the rounded
                ' table values.
                pointYEntity.Value = CStr(pointCad.z)
                pointYEntity.Height = txtHeight
                pointYEntity.Layer = ZLayer
                dxfDoc.AddEntity(pointYEntity)

                'init code text
                textCodePosition.X = cadPointPosition.X + txtHeight / 2
                textCodePosition.Y = cadPointPosition.Y - (txtHeight * 1.3)
                textCodePosition.Z = 0

                textCodeEntity.Position = textCodePosition
                textCodeEntity.Value = pointCad.code
                textCodeEntity.Height = txtHeight
                textCodeEntity.Layer = AALayer
                dxfDoc.AddEntity(textCodeEntity)


            Next

            If zoomToPoints = True Then
                ' Sorting puts the minimum at index 0 and the maximum at the end. An empty list
                ' throws here, and the call returns False.
                cadPointX.Sort()
                cadPointY.Sort()

                ' Adds a margin of 10 drawing units on each side of the box.
                minCadPoint(0) = cadPointX.Item(0) - 10
                minCadPoint(1) = cadPointY.Item(0) - 10
                minCadPoint(2) = 0

                maxCadPoint(0) = cadPointX.Item(cadPointX.Count - 1) + 10
                maxCadPoint(1) = cadPointY.Item(cadPointY.Count - 1) + 10
                maxCadPoint(2) = 0

                Dim viewCenter As netDxf.Vector2
                viewCenter = New netDxf.Vector2
                viewCenter.X = (maxCadPoint(0) + minCadPoint(0)) / 2
                viewCenter.Y = (maxCadPoint(1) + minCadPoint(1)) / 2


                Dim widthZoom = Math.Abs(maxCadPoint(0) - minCadPoint(0))
                Dim HeightZoom = Math.Abs(maxCadPoint(1) - minCadPoint(1))

                dxfDoc.Viewport.ViewCenter = viewCenter
                ' The larger span becomes ViewHeight. Example: X 100–200 and Y 50–80 give a box of
                ' 90–210 by 40–90, centre (150, 65), and ViewHeight max(120, 50) = 120.
                dxfDoc.Viewport.ViewHeight = Math.Max(widthZoom, HeightZoom)

            End If

            'Add points

            dxfDoc.DrawingVariables.PdMode = netDxf.Header.PointShape.CircleCross
            ' Point style is a drawing-wide header setting, so it is set once after the loop. The
            ' marker size is 0.8 of the text height.
            dxfDoc.DrawingVariables.PdSize = txtHeight * 0.8

            ' Saving comes after the viewport and header changes, so the file includes them.
            dxfDoc.Save(saveDxfFilePath)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Reads a DXF and appends to three lists owned by the caller. Attributed block inserts become
    ''' numbered or named points, and plain POINT entities become simple points. The lists must
    ''' already exist and are appended to, not cleared. Load errors are not caught here, unlike the
    ''' exports.
    ''' </summary>
    Public Sub GetPointsFromDxf2(ByVal DxfFilepath As String,
                                 ByRef listOfSimpleCadPoints As List(Of dxfLorlefenPoint),
                                 ByRef ListofTaximetrikon As List(Of dxfLorlefenPoint),
                                 ByRef listofStaseon As List(Of dxfLorlefenPoint))

        Dim dxfDoc As DxfDocument
        dxfDoc = DxfDocument.Load(DxfFilepath)

        'Taxrin
        For Each cadEntity In dxfDoc.Inserts

            Dim attributeCollection As AttributeCollection
            attributeCollection = New AttributeCollection

            Dim pointPosition As Vector3
            pointPosition = New Vector3

            attributeCollection = cadEntity.Attributes

            ' Only inserts with exactly three attributes, tagged in the order checked next, are
            ' read. Anything else is skipped.
            If Not attributeCollection.Count = 3 Then
                Continue For
            End If


            ' Or evaluates all three tests, and indexes 0 to 2 exist because of the count check
            ' above.
            If Not attributeCollection(0).Tag = "anagnwristikos_arithmos" Or
            Not attributeCollection(1).Tag = "simeiwmeni_koryfi" Or
            Not attributeCollection(2).Tag = "tupos_pedou_epifaneias" Then
                Continue For
            End If


            pointPosition = cadEntity.Position

            Dim pointToImport As dxfLorlefenPoint
            pointToImport = New dxfLorlefenPoint()
            pointToImport.aa = attributeCollection(0).Value
            pointToImport.x = pointPosition.X
            pointToImport.y = pointPosition.Y
            pointToImport.code = attributeCollection(2).Value

            ' Height text that is not numeric becomes 0 instead of failing the import. IsNumeric
            ' and CDbl both follow the current culture's decimal separator.
            If IsNumeric(attributeCollection(1).Value) Then
                pointToImport.z = CDbl(attributeCollection(1).Value)
            Else
                pointToImport.z = 0
            End If

            ' Numeric aa values go to ListofTaximetrikon, and any other text goes to
            ' listofStaseon.
            If IsNumeric(pointToImport.aa) Then
                ListofTaximetrikon.Add(pointToImport)
            Else
                listofStaseon.Add(pointToImport)
            End If

        Next

        'Simple points
        For Each cadEntity In dxfDoc.Points
            ' Plain points carry only their position; aa and code keep the defaults of a new
            ' dxfLorlefenPoint.
            Dim pointToImport As dxfLorlefenPoint
            pointToImport = New dxfLorlefenPoint()
            Dim pointPosition As Vector3

            pointPosition = cadEntity.Position
            pointToImport.x = pointPosition.X
            pointToImport.y = pointPosition.Y
            pointToImport.z = pointPosition.Z

            Dim numbers(2) As Double

            ' Every POINT entity is kept, with no filtering by layer or duplicate position.
            listOfSimpleCadPoints.Add(pointToImport)

        Next

    End Sub

End Class
