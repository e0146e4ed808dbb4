' Builds a DXF drawing of a table that lists points with their coordinates and the distances
' between consecutive points, then saves it to the given path. Column widths are worked out first
' from three things: the longest printed coordinate, the longest rounded side length and a
' character count for the point labels. Each is scaled by a character width derived from the text
' height. The layout then lays out the header, the point rows, the column borders and the distance
' cells right of and below the import point, with every band two text heights tall. The label
' format of the distances comes from the shared GlobalVar_basikoAp value, and the function reports
' success as a Boolean rather than throwing.
Imports System.Web.Services.Description
Imports netDxf
Imports netDxf.Entities
Imports netDxf.Tables
Imports netDxf.Tables.DimensionStyleOverride

Partial Public Class Class_DxfToCad

    'υπερφόρτωση για οριζόντιο και κάθετο πίνακα
    Public Shared Function stoixiaIdioktias_pinakas_syntetagmenon3(importX As Double, importY As Double, saveDxfFilePath As String, listOfPoints As List(Of Class_DxfToCad.dxfLorlefenPoint), txtHeight As Double, pinakas_type As Integer, _epikefalida_pinaka As String, anagrafi_embadou_pinakas As Boolean, anagrafi_embadou_kentro_idioktisias As Boolean, ByVal dekadika_psifia As Integer) As Boolean
        ' Everything, including the save, sits inside one Try, so any exception ends in a False
        ' return. That covers an empty or Nothing point list failing at the first index, or a path
        ' that cannot be written.
        Try
            'Create a new DxfDocument
            Dim doc As New DxfDocument

            'Create a new Line layer
            Dim layer = New Layer("mylayer")

            'Get the largest coordinate
            Dim length As Double = listOfPoints(0).x
            ' Both the X and Y scans are seeded from the first point, which is why an empty list
            ' fails here and falls to the Catch; the width follows the numerically largest value,
            ' not the longest string.
            Dim length2 As Double = listOfPoints(0).y
            ' Starts at 1 because index 0 already seeded both maxima.
            For i = 1 To listOfPoints.Count - 1
                If listOfPoints(i).x > length Then
                    length = listOfPoints(i).x
                End If
                If listOfPoints(i).y > length2 Then
                    length2 = listOfPoints(i).y
                End If
            Next
            ' The X and Y columns share one width, so the larger of the two maxima sizes both.
            length = Math.Max(length, length2)
            'Round to decimals
            length = Math.Round(length, dekadika_psifia)

            Dim lengthSym As String

            ' Group digits is off, so no thousands separators lengthen the text; e.g. 4321.567
            ' with 2 decimals rounds to 4321.57 and prints as "4321.57", 7 characters, making each
            ' coordinate column 7 × chcw × 2 wide.
            lengthSym = FormatNumber(length.ToString(), dekadika_psifia, TriState.False, TriState.False, TriState.False)

            'get length of lengthSym string
            Dim lengthSymLength As Integer = lengthSym.Length

            'get length of char x pos from string st lists onther list
            Dim olistOfPointsLinearLenghtStringMaxLength As Integer = 12

            ' Each side runs from point i to point i + 1, so n points give n - 1 lengths and the
            ' last point has none; only the printed string length matters here.
            For i = 0 To listOfPoints.Count - 2
                Dim olistOfPointsLinearLenght As Double
                olistOfPointsLinearLenght = GeometryMath.Distance(listOfPoints(i).x, listOfPoints(i).y, listOfPoints(i + 1).x, listOfPoints(i + 1).y)

                'Round to decimals
                olistOfPointsLinearLenght = Math.Round(olistOfPointsLinearLenght, 2)

                ' ToString without a format drops trailing zeros (12.50 becomes "12.5"), and the
                ' column grows past the starting 12 characters only when a string is longer.
                Dim olistOfPointsLinearLenghtString As String = olistOfPointsLinearLenght.ToString()
                Dim olistOfPointsLinearLenghtStringLength As Integer = olistOfPointsLinearLenghtString.Length
                If olistOfPointsLinearLenghtStringLength > olistOfPointsLinearLenghtStringMaxLength Then
                    olistOfPointsLinearLenghtStringMaxLength = olistOfPointsLinearLenghtStringLength
                End If
            Next

            ' The result is used as the character count of the first column; the floor of 3 keeps
            ' room for the three-character header "Α/Α".
            Dim pointsNumberBig3 As Integer = maxArithmosXaraktirwnAA(listOfPoints)

            If pointsNumberBig3 < 3 Then
                pointsNumberBig3 = 3
            End If

            ' chcw is the estimated width of one character; the first column is count × chcw × 3
            ' wide, each coordinate column count × chcw × 2, and the distance column count × chcw
            ' × 2.
            Dim chcw As Double = txtHeight / 1.7

            Select Case pinakas_type
                Case 1
                    'οριζόντιος πίνακας
                    Dim width As Double = pointsNumberBig3 * chcw * 3 + lengthSymLength * chcw * 4 + olistOfPointsLinearLenghtStringMaxLength * chcw * 2
                    'create 2 points using import double x and y values and save to points
                    Dim startPoint As Vector3 = New Vector3
                    Dim endPoint As Vector3 = New Vector3
                    Dim line As New Line
                    'Set start and end point
                    startPoint.X = importX
                    startPoint.Y = importY
                    startPoint.Z = 0

                    ' The top border runs right from the import point; the whole table grows right
                    ' and downward from it.
                    endPoint.X = startPoint.X + width
                    endPoint.Y = startPoint.Y
                    endPoint.Z = 0
                    line.StartPoint = startPoint
                    line.EndPoint = endPoint
                    line.Layer = layer
                    doc.AddEntity(line)

                    'και δεύτερη οριζόντια γραμμή
                    Dim line2 As New Line
                    'Set start and end point
                    startPoint.Y = startPoint.Y - txtHeight * 2
                    endPoint.Y = startPoint.Y

                    line2.StartPoint = startPoint
                    line2.EndPoint = endPoint
                    line2.Layer = layer
                    doc.AddEntity(line2)

                    ''''''''''''''''''''''''''''''' αριθμός
                    'Texts
                    Dim text As New Text
                    ' Header texts are MiddleCenter aligned, so each position is a column centre
                    ' rather than a corner.
                    Dim point1Text As Vector3 = New Vector3
                    ' Half the first column's width puts the label in its centre.
                    point1Text.X = startPoint.X + pointsNumberBig3 * chcw * 3 / 2
                    ' (importY - 2h) + h = importY - h, the middle of the 2h-tall header band.
                    point1Text.Y = startPoint.Y + txtHeight
                    point1Text.Z = 0
                    text.Value = "Α/Α"
                    text.Height = txtHeight
                    text.Position = point1Text
                    text.Layer = layer
                    text.Alignment = netDxf.Entities.TextAlignment.MiddleCenter
                    doc.AddEntity(text)

                    'add text in point 1
                    'add text at midle first point mipos

                    Dim text2 As New Text
                    Dim point1Text2 As Vector3 = New Vector3
                    ' Only lengthSymLength * chcw * 2 is halved by precedence, giving the second
                    ' column's left edge plus half its width.
                    point1Text2.X = startPoint.X + pointsNumberBig3 * chcw * 3 + lengthSymLength * chcw * 2 / 2
                    point1Text2.Y = startPoint.Y + txtHeight
                    point1Text2.Z = 0
                    text2.Value = "Αφετ/ριο"
                    text2.Height = txtHeight
                    text2.Position = point1Text2
                    text2.Layer = layer
                    text2.Alignment = netDxf.Entities.TextAlignment.MiddleCenter
                    doc.AddEntity(text2)

                    'add text in point 1
                    'add text at midle first point mipos

                    Dim text3 As New Text
                    Dim point1Text3 As Vector3 = New Vector3
                    ' The left edge of the third column is the first two widths added together;
                    ' half the third width centres the label.
                    point1Text3.X = startPoint.X + pointsNumberBig3 * chcw * 3 + lengthSymLength * chcw * 2 + lengthSymLength * chcw * 2 / 2
                    point1Text3.Y = startPoint.Y + txtHeight
                    point1Text3.Z = 0
                    text3.Value = "Πέρας"
                    text3.Height = txtHeight
                    text3.Position = point1Text3
                    text3.Layer = layer
                    text3.Alignment = netDxf.Entities.TextAlignment.MiddleCenter
                    doc.AddEntity(text3)

                    'add text in point 1
                    'add text at midle first point mipos

                    Dim text4 As New Text
                    Dim point1Text4 As Vector3 = New Vector3
                    ' Same pattern for the distance column: three column widths plus half of its
                    ' own width.
                    point1Text4.X = startPoint.X + pointsNumberBig3 * chcw * 3 + lengthSymLength * chcw * 2 + lengthSymLength * chcw * 2 + olistOfPointsLinearLenghtStringMaxLength * chcw * 2 / 2
                    point1Text4.Y = startPoint.Y + txtHeight
                    point1Text4.Z = 0
                    text4.Value = "Απόστ"
                    text4.Height = txtHeight
                    text4.Position = point1Text4
                    text4.Layer = layer
                    text4.Alignment = netDxf.Entities.TextAlignment.MiddleCenter
                    doc.AddEntity(text4)

                    'create for each point a text from string listOfPoints st aa and add in the middle start point add txtHeight every time
                    For i = 0 To listOfPoints.Count - 1
                        ' Each point gets one row 2h tall below the header, holding its label, X
                        ' and Y texts and the line under the row.
                        Dim pointAaTextStartPoint = New Vector3
                        Dim pointXTextStartPoint = New Vector3
                        Dim pointYTextStartPoint = New Vector3
                        Dim pointDistToNextTextStartPoint = New Vector3

                        Dim pointAaText = New Text
                        Dim pointXText = New Text
                        Dim pointYText = New Text
                        Dim pointAa As String = listOfPoints(i).aa

                        Dim pointXString As String
                        Dim pointYString As String

                        ' Coordinates are rounded to dekadika_psifia decimals and printed with
                        ' that many decimals.
                        If dekadika_psifia = 2 Then
                            ' With 2 decimals the "#0.00" pattern keeps one leading digit and two
                            ' decimals, e.g. 0.5 prints as "0.50".
                            pointXString = Math.Round(listOfPoints(i).x, 2).ToString("#0.00")
                            pointYString = Math.Round(listOfPoints(i).y, 2).ToString("#0.00")
                        Else
                            ' "F" plus the count, e.g. "F3", prints exactly that many decimals in
                            ' the current culture.
                            pointXString = Math.Round(listOfPoints(i).x, dekadika_psifia).ToString("F" & dekadika_psifia.ToString())
                            pointYString = Math.Round(listOfPoints(i).y, dekadika_psifia).ToString("F" & dekadika_psifia.ToString())
                        End If

                        pointAaTextStartPoint.X = importX + (pointsNumberBig3 * chcw * 3) / 2
                        ' Row i's centre is importY - 3h - 2h·i; e.g. h 2.5, i 2 gives importY -
                        ' 17.5, between its top at importY - 15 and bottom at importY - 20.
                        pointAaTextStartPoint.Y = importY - txtHeight * 2 - txtHeight - i * 2 * txtHeight
                        pointAaTextStartPoint.Z = 0
                        pointAaText.Value = pointAa
                        pointAaText.Height = txtHeight
                        pointAaText.Position = pointAaTextStartPoint
                        pointAaText.Layer = layer
                        pointAaText.Alignment = netDxf.Entities.TextAlignment.MiddleCenter
                        doc.AddEntity(pointAaText)

                        ' Centre of the second column: first column width plus half the coordinate
                        ' width.
                        pointXTextStartPoint.X = importX + (pointsNumberBig3 * chcw * 3) + (lengthSymLength * chcw * 2) / 2
                        pointXTextStartPoint.Y = importY - txtHeight * 2 - txtHeight - i * 2 * txtHeight
                        pointXTextStartPoint.Z = 0
                        pointXText.Value = pointXString
                        pointXText.Height = txtHeight
                        pointXText.Position = pointXTextStartPoint
                        pointXText.Layer = layer
                        pointXText.Alignment = netDxf.Entities.TextAlignment.MiddleCenter
                        doc.AddEntity(pointXText)

                        ' Centre of the third column: first two widths plus half the coordinate
                        ' width.
                        pointYTextStartPoint.X = importX + (pointsNumberBig3 * chcw * 3) + (lengthSymLength * chcw * 2) + (lengthSymLength * chcw * 2) / 2
                        pointYTextStartPoint.Y = importY - txtHeight * 2 - txtHeight - i * 2 * txtHeight
                        pointYTextStartPoint.Z = 0
                        pointYText.Value = pointYString
                        pointYText.Height = txtHeight
                        pointYText.Position = pointYTextStartPoint
                        pointYText.Layer = layer
                        pointYText.Alignment = netDxf.Entities.TextAlignment.MiddleCenter
                        doc.AddEntity(pointYText)

                        'Horizontal line
                        Dim verticalLineName As Line
                        Dim verticalLineNameStartPoint As Vector3
                        Dim verticalLineNameEndPoint As Vector3
                        verticalLineName = New Line()
                        verticalLineNameStartPoint = New Vector3(0, 0, 0)
                        verticalLineNameStartPoint.X = importX
                        ' Bottom of row i is importY - 4h - 2h·i, exactly 2h below its top.
                        verticalLineNameStartPoint.Y = importY - txtHeight * 4 - i * 2 * txtHeight
                        verticalLineNameStartPoint.Z = 0
                        verticalLineNameEndPoint = New Vector3(0, 0, 0)
                        ' Only the last row's bottom line crosses the distance column and closes
                        ' the table; the other rows leave that column open because distance cells
                        ' are offset by half a row.
                        If i = listOfPoints.Count - 1 Then
                            verticalLineNameEndPoint.X = verticalLineNameStartPoint.X + pointsNumberBig3 * chcw * 3 + lengthSymLength * chcw * 2 + lengthSymLength * chcw * 2 + olistOfPointsLinearLenghtStringMaxLength * chcw * 2
                            verticalLineNameEndPoint.Y = verticalLineNameStartPoint.Y
                            verticalLineNameEndPoint.Z = 0
                        Else
                            verticalLineNameEndPoint.X = verticalLineNameStartPoint.X + pointsNumberBig3 * chcw * 3 + lengthSymLength * chcw * 2 + lengthSymLength * chcw * 2
                            verticalLineNameEndPoint.Y = verticalLineNameStartPoint.Y
                            verticalLineNameEndPoint.Z = 0
                        End If
                        verticalLineName.StartPoint = verticalLineNameStartPoint
                        verticalLineName.EndPoint = verticalLineNameEndPoint
                        verticalLineName.Layer = layer
                        doc.AddEntity(verticalLineName)
                    Next
                    'Vertical line
                    Dim horizontalLineMainLeft As Line
                    Dim horizontalLineMainLeftStartPoint As Vector3
                    Dim horizontalLineMainLeftEndPoint As Vector3
                    horizontalLineMainLeft = New Line()
                    horizontalLineMainLeftStartPoint = New Vector3(0, 0, 0)
                    horizontalLineMainLeftStartPoint.X = importX
                    horizontalLineMainLeftStartPoint.Y = importY
                    horizontalLineMainLeftEndPoint = New Vector3(0, 0, 0)
                    horizontalLineMainLeftEndPoint.X = horizontalLineMainLeftStartPoint.X
                    ' The outer left border runs from the top border to the last row's bottom;
                    ' e.g. 5 points and h 2.5 give importY - 10 - 20 = importY - 30.
                    horizontalLineMainLeftEndPoint.Y = horizontalLineMainLeftStartPoint.Y - txtHeight * 4 - (listOfPoints.Count - 1) * 2 * txtHeight
                    horizontalLineMainLeft.StartPoint = horizontalLineMainLeftStartPoint
                    horizontalLineMainLeft.EndPoint = horizontalLineMainLeftEndPoint
                    horizontalLineMainLeft.Layer = layer
                    doc.AddEntity(horizontalLineMainLeft)

                    'Vertical line
                    Dim horizontalLineMainMipos As Line
                    Dim horizontalLineMainMiposStartPoint As Vector3
                    Dim horizontalLineMainMiposEndPoint As Vector3
                    horizontalLineMainMipos = New Line()
                    horizontalLineMainMiposStartPoint = New Vector3(0, 0, 0)
                    ' Border between the label column and the X column, with the same vertical
                    ' extent as the left border.
                    horizontalLineMainMiposStartPoint.X = importX + pointsNumberBig3 * chcw * 3
                    horizontalLineMainMiposStartPoint.Y = importY
                    horizontalLineMainMiposEndPoint = New Vector3(0, 0, 0)
                    horizontalLineMainMiposEndPoint.X = horizontalLineMainMiposStartPoint.X
                    horizontalLineMainMiposEndPoint.Y = horizontalLineMainMiposStartPoint.Y - txtHeight * 4 - (listOfPoints.Count - 1) * 2 * txtHeight
                    horizontalLineMainMipos.StartPoint = horizontalLineMainMiposStartPoint
                    horizontalLineMainMipos.EndPoint = horizontalLineMainMiposEndPoint
                    horizontalLineMainMipos.Layer = layer
                    doc.AddEntity(horizontalLineMainMipos)

                    Dim horizontalLineMainLeft2 As Line
                    Dim horizontalLineMainLeftStartPoint2 As Vector3
                    Dim horizontalLineMainLeftEndPoint2 As Vector3
                    horizontalLineMainLeft2 = New Line()
                    horizontalLineMainLeftStartPoint2 = New Vector3(0, 0, 0)
                    ' Border between the X and Y columns.
                    horizontalLineMainLeftStartPoint2.X = importX + pointsNumberBig3 * chcw * 3 + lengthSymLength * chcw * 2
                    horizontalLineMainLeftStartPoint2.Y = importY
                    horizontalLineMainLeftEndPoint2 = New Vector3(0, 0, 0)
                    horizontalLineMainLeftEndPoint2.X = horizontalLineMainLeftStartPoint2.X
                    horizontalLineMainLeftEndPoint2.Y = horizontalLineMainLeftStartPoint2.Y - txtHeight * 4 - (listOfPoints.Count - 1) * 2 * txtHeight
                    horizontalLineMainLeft2.StartPoint = horizontalLineMainLeftStartPoint2
                    horizontalLineMainLeft2.EndPoint = horizontalLineMainLeftEndPoint2
                    horizontalLineMainLeft2.Layer = layer
                    doc.AddEntity(horizontalLineMainLeft2)

                    Dim horizontalLineMainLeft3 As Line
                    Dim horizontalLineMainLeftStartPoint3 As Vector3
                    Dim horizontalLineMainLeftEndPoint3 As Vector3
                    horizontalLineMainLeft3 = New Line()
                    horizontalLineMainLeftStartPoint3 = New Vector3(0, 0, 0)
                    ' Border between the Y column and the distance column.
                    horizontalLineMainLeftStartPoint3.X = importX + pointsNumberBig3 * chcw * 3 + lengthSymLength * chcw * 2 + lengthSymLength * chcw * 2
                    horizontalLineMainLeftStartPoint3.Y = importY
                    horizontalLineMainLeftEndPoint3 = New Vector3(0, 0, 0)
                    horizontalLineMainLeftEndPoint3.X = horizontalLineMainLeftStartPoint3.X
                    horizontalLineMainLeftEndPoint3.Y = horizontalLineMainLeftStartPoint3.Y - txtHeight * 4 - (listOfPoints.Count - 1) * 2 * txtHeight
                    horizontalLineMainLeft3.StartPoint = horizontalLineMainLeftStartPoint3
                    horizontalLineMainLeft3.EndPoint = horizontalLineMainLeftEndPoint3
                    horizontalLineMainLeft3.Layer = layer
                    doc.AddEntity(horizontalLineMainLeft3)

                    Dim horizontalLineMainLeft4 As Line
                    Dim horizontalLineMainLeftStartPoint4 As Vector3
                    Dim horizontalLineMainLeftEndPoint4 As Vector3
                    horizontalLineMainLeft4 = New Line()
                    horizontalLineMainLeftStartPoint4 = New Vector3(0, 0, 0)
                    ' Right edge at the full table width, matching the end of the top border.
                    horizontalLineMainLeftStartPoint4.X = importX + pointsNumberBig3 * chcw * 3 + lengthSymLength * chcw * 2 + lengthSymLength * chcw * 2 + olistOfPointsLinearLenghtStringMaxLength * chcw * 2
                    horizontalLineMainLeftStartPoint4.Y = importY
                    horizontalLineMainLeftEndPoint4 = New Vector3(0, 0, 0)
                    horizontalLineMainLeftEndPoint4.X = horizontalLineMainLeftStartPoint4.X
                    horizontalLineMainLeftEndPoint4.Y = horizontalLineMainLeftStartPoint4.Y - txtHeight * 4 - (listOfPoints.Count - 1) * 2 * txtHeight
                    horizontalLineMainLeft4.StartPoint = horizontalLineMainLeftStartPoint4
                    horizontalLineMainLeft4.EndPoint = horizontalLineMainLeftEndPoint4
                    horizontalLineMainLeft4.Layer = layer
                    doc.AddEntity(horizontalLineMainLeft4)

                    'create for each side a text with its length between the rows of its two points
                    For i = 0 To listOfPoints.Count - 2
                        ' The text stays empty when GlobalVar_basikoAp is not 1, 2 or 3, and that
                        ' empty text is still added.
                        Dim sDistToNext As String = ""
                        Dim olistOfPointsLinearLenght = GeometryMath.Distance(listOfPoints(i).x, listOfPoints(i).y, listOfPoints(i + 1).x, listOfPoints(i + 1).y)

                        ' 1 prints the distance alone, 2 prefixes the two point labels, 3 wraps
                        ' that in parentheses; e.g. labels "1" and "2" 15.237 apart give "1 - 2
                        ' 15.24" under 2.
                        Select Case GlobalVar_basikoAp
                            Case 1
                                If dekadika_psifia = 2 Then
                                    ' Distances are always rounded to 2 decimals whatever
                                    ' dekadika_psifia is; "F" without a precision uses the
                                    ' culture's default decimal digits.
                                    sDistToNext = Math.Round(olistOfPointsLinearLenght, 2).ToString("#0.00")
                                Else
                                    sDistToNext = Math.Round(olistOfPointsLinearLenght, 2).ToString("F")
                                End If


                            Case 2
                                Dim aAa As String = listOfPoints(i).aa
                                Dim bAa As String = listOfPoints(i + 1).aa
                                If dekadika_psifia = 2 Then
                                    sDistToNext = aAa & " - " & bAa & " " & Math.Round(olistOfPointsLinearLenght, 2).ToString("#0.00")
                                Else
                                    sDistToNext = aAa & " - " & bAa & " " & Math.Round(olistOfPointsLinearLenght, 2).ToString("F")
                                End If


                            Case 3
                                Dim aAa As String = listOfPoints(i).aa
                                Dim bAa As String = listOfPoints(i + 1).aa
                                If dekadika_psifia = 2 Then
                                    sDistToNext = "(" & aAa & " - " & bAa & " " & Math.Round(olistOfPointsLinearLenght, 2).ToString("#0.00") & ")"
                                Else
                                    sDistToNext = "(" & aAa & " - " & bAa & " " & Math.Round(olistOfPointsLinearLenght, 2).ToString("F") & ")"
                                End If

                        End Select

                        Dim pointDistToNextText = New Text
                        Dim pointDistToNextTextStartPoint = New Vector3
                        ' Horizontally centred in the distance column, the same X as the "Απόστ"
                        ' header.
                        pointDistToNextTextStartPoint.X = importX + pointsNumberBig3 * chcw * 3 + lengthSymLength * chcw * 2 + lengthSymLength * chcw * 2 + olistOfPointsLinearLenghtStringMaxLength * chcw * 2 / 2
                        ' importY - 4h - 2h·i is the border between rows i and i + 1, so each
                        ' distance sits level with the boundary between the two points it joins.
                        pointDistToNextTextStartPoint.Y = importY - txtHeight * 4 - i * 2 * txtHeight
                        pointDistToNextText.Value = sDistToNext
                        pointDistToNextText.Position = pointDistToNextTextStartPoint
                        pointDistToNextText.Height = txtHeight
                        pointDistToNextText.Layer = layer
                        pointDistToNextText.Alignment = netDxf.Entities.TextAlignment.MiddleCenter
                        doc.AddEntity(pointDistToNextText)

                        Dim LineText = New Line
                        Dim LineTextStartPoint As Vector3 = New Vector3
                        Dim LineTextEndPoint As Vector3 = New Vector3
                        LineTextStartPoint.X = importX + pointsNumberBig3 * chcw * 3 + lengthSymLength * chcw * 2 + lengthSymLength * chcw * 2
                        ' The dividing line sits at the middle of row i, so each distance cell
                        ' spans from mid-row i to mid-row i + 1 with its label centred inside.
                        LineTextStartPoint.Y = importY - txtHeight * 3 - i * 2 * txtHeight
                        LineTextEndPoint.X = importX + pointsNumberBig3 * chcw * 3 + lengthSymLength * chcw * 2 + lengthSymLength * chcw * 2 + olistOfPointsLinearLenghtStringMaxLength * chcw * 2
                        LineTextEndPoint.Y = importY - txtHeight * 3 - i * 2 * txtHeight
                        LineText.StartPoint = LineTextStartPoint
                        LineText.EndPoint = LineTextEndPoint
                        LineText.Layer = layer
                        doc.AddEntity(LineText)

                        ' After the last side, a closing line at the middle of the last row ends
                        ' the final cell, and the full-width bottom line closes the rest; with a
                        ' single point this loop never runs.
                        If i = listOfPoints.Count - 2 Then
                            Dim LineText2 = New Line
                            Dim LineText2StartPoint As Vector3 = New Vector3
                            Dim LineText2EndPoint As Vector3 = New Vector3
                            LineText2StartPoint.X = importX + pointsNumberBig3 * chcw * 3 + lengthSymLength * chcw * 2 + lengthSymLength * chcw * 2
                            LineText2StartPoint.Y = importY - txtHeight * 3 - (i + 1) * 2 * txtHeight
                            LineText2EndPoint.X = importX + pointsNumberBig3 * chcw * 3 + lengthSymLength * chcw * 2 + lengthSymLength * chcw * 2 + olistOfPointsLinearLenghtStringMaxLength * chcw * 2
                            LineText2EndPoint.Y = importY - txtHeight * 3 - (i + 1) * 2 * txtHeight
                            LineText2.StartPoint = LineText2StartPoint
                            LineText2.EndPoint = LineText2EndPoint
                            LineText2.Layer = layer
                            doc.AddEntity(LineText2)
                        End If
                    Next
                Case 2

                    'κάθετος πίνακας
                    Dim width As Double = pointsNumberBig3 * chcw * 3 + lengthSymLength * chcw * 4 + olistOfPointsLinearLenghtStringMaxLength * chcw * 2
                Case 3
                    Dim width As Double = pointsNumberBig3 * chcw * 3 + lengthSymLength * chcw * 4
            End Select


            'Save DxfDocument
            doc.Save(saveDxfFilePath)

            ' True is reached only after the save returns without an exception.
            Return True
        Catch ex As Exception
            ' The exception is discarded; callers learn only that the table was not produced.
            Return False
        End Try

    End Function

End Class
