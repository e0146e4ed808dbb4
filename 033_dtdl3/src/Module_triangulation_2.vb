' Geometry helpers and a module-wide triangle list for the breakline triangulation in dt_dl3.
' Points, triangles and breaklines are structures, so an ArrayList stores a boxed copy of each,
' and later edits to the source variable do not reach it. create_trigono fills the circumcircle
' that is_inside_kuklos_trigonou tests. The crossing test and the side test decide which triangles
' a breakline cuts and which group each of their corners joins. Distances are rounded to five
' decimals and breakline coordinates to three before any comparison.
Imports Triangulator
Imports Triangulator.Geometry

Module Module_triangulation_2
    ''' <summary>
    ''' Shared list of boxed trigono values. dt_dl3.triangulation2 clears and refills it on each
    ''' call and leaves the final triangles in it.
    ''' </summary>
    Public pinakas_trigonon_dll As New ArrayList
    Structure simio
        Public onoma_simiou As String
        Public x As Double
        Public y As Double
        Public z As Double
        Public kodikos_simiou As String
    End Structure

    ''' <summary>
    ''' Triangle plus its circumcircle. kentro_kiklou and aktina_kiklou are filled by create_trigono
    ''' and stay zero on triangles assembled field by field.
    ''' </summary>
    Structure trigono
        Public korifi1 As simio
        Public korifi2 As simio
        Public korifi3 As simio
        Public kentro_kiklou As simio
        Public aktina_kiklou As Double
    End Structure

    Structure breakline
        Public akri_1 As simio
        Public akri_2 As simio
    End Structure

    ''' <summary>
    ''' Distance in the xy plane, rounded to five decimals; (0,0) to (3,4) gives 5.
    ''' </summary>
    Function distance_2_points(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        Return Math.Round((Math.Sqrt(((x1 - x2) ^ 2) + ((y1 - y2) ^ 2))), 5)
    End Function

    ''' <summary>
    ''' Solves the perpendicular-bisector equations 2(B−A)·P = |B|²−|A|² and 2(C−B)·P = |C|²−|B|² by
    ''' Cramer's rule, with d as the determinant. Example: A(0,0), B(2,0), C(0,2) give c_z = −4, a_x
    ''' = 0 and d = 4, so the centre is (1,1) and the radius 1.41421. Collinear corners make d zero,
    ''' and Double division then gives infinity or NaN rather than an exception.
    ''' </summary>
    Function create_trigono(ByVal A As Module_triangulation_2.simio, ByVal B As Module_triangulation_2.simio, ByVal C As Module_triangulation_2.simio) As Module_triangulation_2.trigono
        'ypologismos kentrou kai aktinas kiklou kataskevasmenou trigonou
        Dim d, a_x, c_z As Double

        Dim temp_trigono As New Module_triangulation_2.trigono
        c_z = ((A.x) ^ 2) + ((A.y) ^ 2) - ((B.x) ^ 2) - ((B.y) ^ 2)
        a_x = (B.x) ^ 2 + (B.y) ^ 2 - (C.x) ^ 2 - (C.y) ^ 2
        d = (B.x - A.x) * (C.y - B.y) - (C.x - B.x) * (B.y - A.y)

        Dim kentro_kiklou_x As Double
        kentro_kiklou_x = (-1 * c_z * (C.y - B.y) + a_x * (B.y - A.y)) / (2 * d)

        Dim kentro_kiklou_y As Double
        kentro_kiklou_y = (-1 * a_x * (B.x - A.x) + (c_z) * (C.x - B.x)) / (2 * d)

        Dim aktina As Double
        aktina = distance_2_points(kentro_kiklou_x, kentro_kiklou_y, A.x, A.y)

        temp_trigono.korifi1 = A
        temp_trigono.korifi2 = B
        temp_trigono.korifi3 = C
        temp_trigono.kentro_kiklou.x = kentro_kiklou_x
        temp_trigono.kentro_kiklou.y = kentro_kiklou_y
        temp_trigono.kentro_kiklou.z = 0
        temp_trigono.aktina_kiklou = aktina

        Return temp_trigono
    End Function

    ''' <summary>
    ''' Needs the circle fields to be set, as create_trigono does. Distance and radius are both
    ''' rounded to five decimals before they are compared.
    ''' </summary>
    Function is_inside_kuklos_trigonou(ByVal s1 As Module_triangulation_2.simio, ByVal trigono As Module_triangulation_2.trigono) As Boolean
        'ypologismos apostashs simeiou apo to kentro kuklou
        Dim apostasi As Double

        apostasi = distance_2_points(s1.x, s1.y, trigono.kentro_kiklou.x, trigono.kentro_kiklou.y)
        If apostasi > trigono.aktina_kiklou Then
            'to simeio bgenei ektos tou triginou
            is_inside_kuklos_trigonou = False
        Else
            'to simeio einai mesa h panw sto kuklo toy trigwnoy
            is_inside_kuklos_trigonou = True
        End If

        Return is_inside_kuklos_trigonou
    End Function

    ''' <summary>
    ''' Orders points by ascending Atan2 angle about the centre, from −π to π, and Array.Sort moves
    ''' each point along with its key. Around (0,0), the points (1,0), (0,1), (−1,0) and (0,−1) have
    ''' angles 0, π/2, π and −π/2, so they come out as (0,−1), (1,0), (0,1), (−1,0). An empty input
    ''' gives an empty list.
    ''' </summary>
    Function sort_points_clockwise(ByVal points_list As ArrayList, ByVal kentrobariko_simio As Module_triangulation_2.simio) As ArrayList
        Dim temp_sorted_list As New ArrayList
        Dim idx As Integer
        Dim theta() As Double
        Dim tempSimeiaList(points_list.Count - 1) As Module_triangulation_2.simio
        ReDim theta(points_list.Count - 1)

        For idx = 0 To points_list.Count - 1
            'Create an array of "temp points" to act as sort keys based on the
            'angle from point to this index.
            tempSimeiaList(idx) = points_list.Item(idx)
            theta(idx) = Math.Atan2(tempSimeiaList(idx).y - kentrobariko_simio.y, tempSimeiaList(idx).x - kentrobariko_simio.x)
        Next idx
        Array.Sort(theta, tempSimeiaList)
        For idx = 0 To UBound(tempSimeiaList)
            temp_sorted_list.Add(tempSimeiaList(idx))
        Next
        Return temp_sorted_list
    End Function

    ''' <summary>
    ''' Checks the breakline segment against edges 1-2, 2-3 and 3-1. For each edge, a is the
    ''' cross-product denominator, e is the crossing's position along the breakline and f its
    ''' position along the edge, and both must lie in [0,1]. A crossing whose rounded point equals a
    ''' breakline end is not counted, so a breakline that only starts or ends on the triangle does
    ''' not cut it.
    ''' </summary>
    Function test_breakline_trigono_temnontai(ByVal simio_breakline_1 As Module_triangulation_2.simio, ByVal simio_breakline_2 As Module_triangulation_2.simio, ByVal trigono_tin As Module_triangulation_2.trigono) As Boolean
        Dim temp_pinakas_simion As New ArrayList

        temp_pinakas_simion.Add(trigono_tin.korifi1)
        temp_pinakas_simion.Add(trigono_tin.korifi2)
        temp_pinakas_simion.Add(trigono_tin.korifi3)
        ' Repeating corner 1 lets idx and idx+1 cover all three edges, including the closing edge
        ' 3-1.
        temp_pinakas_simion.Add(trigono_tin.korifi1)

        Dim a As Double
        Dim b As Double
        Dim c As Double

        Dim e As Double
        Dim f As Double

        'kalutera 3 dekadika
        Dim x1 As Double = Math.Round(simio_breakline_1.x, 3)
        Dim y1 As Double = Math.Round(simio_breakline_1.y, 3)

        Dim x2 As Double
        Dim y2 As Double

        x2 = Math.Round(simio_breakline_2.x, 3)
        y2 = Math.Round(simio_breakline_2.y, 3)

        For idx = 0 To 2

            Dim p_first_to_check As New Module_triangulation_2.simio
            Dim p_second_to_check As New Module_triangulation_2.simio

            p_first_to_check = temp_pinakas_simion(idx)
            p_second_to_check = temp_pinakas_simion(idx + 1)

            Dim x1b As Double = p_first_to_check.x
            Dim y1b As Double = p_first_to_check.y
            Dim x2b As Double = p_second_to_check.x
            Dim y2b As Double = p_second_to_check.y

            ' Parallel or collinear edges give a = 0 and count as not crossed, even when they
            ' overlap the breakline.
            a = (y2b - y1b) * (x2 - x1) - (x2b - x1b) * (y2 - y1)

            If a = 0 Then
                'oi eutheies einai parallhles
                test_breakline_trigono_temnontai = False
            Else
                b = (x2b - x1b) * (y1 - y1b) - (y2b - y1b) * (x1 - x1b)
                c = (x2 - x1) * (y1 - y1b) - (y2 - y1) * (x1 - x1b)
                If a = 0 And b = 0 And c = 0 Then
                    test_breakline_trigono_temnontai = False
                Else
                    ' Example: breakline (0,0)-(2,2) and edge (0,2)-(2,0) give a = −8, b = −4 and
                    ' c = −4, so e = f = 0.5 and the crossing is (1,1).
                    e = b / a
                    f = c / a
                    If ((e >= 0) AndAlso (e <= 1) AndAlso (f >= 0) AndAlso (f <= 1)) Then
                        'sygkrouetai me tis akres toy triginou
                        'ektos an einai idia me tis akres tou breakline
                        Dim xint As Double
                        Dim yint As Double
                        xint = x1 + e * (x2 - x1)
                        yint = y1 + e * (y2 - y1)

                        ' Rounded to three decimals like the breakline ends, so the end comparison
                        ' below can match exactly.
                        xint = Math.Round(xint, 3)
                        yint = Math.Round(yint, 3)

                        If (xint = x1 And yint = y1) Or (xint = x2 And yint = y2) Then
                            test_breakline_trigono_temnontai = False

                        Else
                            'to test einai ola ok
                            test_breakline_trigono_temnontai = True
                            Exit For
                        End If
                        test_breakline_trigono_temnontai = False
                    End If
                End If
            End If
        Next

        ' The result starts False and becomes True only just before Exit For, so it is True
        ' exactly when some edge had a counted crossing.
        Return test_breakline_trigono_temnontai

    End Function

    ''' <summary>
    ''' True when the cross product of (end2 − end1) and (point − end1) is positive. Ends (0,0) and
    ''' (1,0) with point (0,1) give 1, so True; point (0,−1) gives −1, so False. A point on the line
    ''' gives 0 and returns False, which puts it with the negative side.
    ''' </summary>
    Function check_which_side_of_a_line_point_is(ByVal simio_breakline_1 As Module_triangulation_2.simio, _
                                                 ByVal simio_breakline_2 As Module_triangulation_2.simio, _
                                                 ByVal check_point As Module_triangulation_2.simio) As Boolean
        Dim katastasi As Double

        katastasi = ((simio_breakline_2.x - simio_breakline_1.x) * (check_point.y - simio_breakline_1.y) - (simio_breakline_2.y - simio_breakline_1.y) * (check_point.x - simio_breakline_1.x))

        If katastasi > 0 Then
            'an einai megalutero toy 0 i katastasi toy simeiou stin periptwsi mas,einai deksia toy breakline
            Return True
        Else
            'an einai mikrotero toy 0 i katastasi toy simeiou stin periptwsi mas,einai aristera toy breakline
            Return False
        End If


    End Function


    ''' <summary>
    ''' Centroid as the mean of the corners: (0,0), (3,0) and (0,3) give (1,1). z stays 0.
    ''' </summary>
    Function synt_kentrou_varous_trigonou(ByVal input_trigono As Module_triangulation_2.trigono) As Module_triangulation_2.simio
        Dim korifi_a As New Module_triangulation_2.simio
        Dim korifi_b As New Module_triangulation_2.simio
        Dim korifi_c As New Module_triangulation_2.simio

        Dim kentro_trigonou As New Module_triangulation_2.simio

        korifi_a = input_trigono.korifi1
        korifi_b = input_trigono.korifi2
        korifi_c = input_trigono.korifi3

        kentro_trigonou.x = (korifi_a.x + korifi_b.x + korifi_c.x) / 3
        kentro_trigonou.y = (korifi_a.y + korifi_b.y + korifi_c.y) / 3

        Return kentro_trigonou
    End Function

    ''' <summary>
    ''' Appends three points named "super" to the caller's list, scaled from the largest absolute
    ''' x and y. Example: maxima 10 and 5 give (30,0), (0,15), (-60,-30). Needs at least one point,
    ''' since an empty list throws at index 0.
    ''' </summary>
    Sub synt_super_trigonou_dll(ByVal pinakas_simion_for_dtm_input As ArrayList)
        Dim j As Integer

        Dim simio_temp As New Module_triangulation_2.simio
        Dim max_x As Double
        Dim max_y As Double

        simio_temp = pinakas_simion_for_dtm_input(0)

        max_x = Math.Abs(simio_temp.x)
        max_y = Math.Abs(simio_temp.y)

        For j = 1 To pinakas_simion_for_dtm_input.Count - 1
            simio_temp = pinakas_simion_for_dtm_input(j)

            If Math.Abs(simio_temp.x) > Math.Abs(max_x) Then max_x = Math.Abs(simio_temp.x)
            If Math.Abs(simio_temp.y) > Math.Abs(max_y) Then max_y = Math.Abs(simio_temp.y)
        Next

        'topothetise ta simeia gia to supertrigwno
        simio_temp.onoma_simiou = "super"
        simio_temp.x = 3 * max_x
        simio_temp.y = 0
        simio_temp.z = 0
        ' Each Add boxes a copy of simio_temp, so reusing the variable still gives three distinct
        ' entries.
        pinakas_simion_for_dtm_input.Add(simio_temp)

        simio_temp.onoma_simiou = "super"
        simio_temp.x = 0
        simio_temp.y = 3 * max_y
        simio_temp.z = 0
        pinakas_simion_for_dtm_input.Add(simio_temp)

        simio_temp.onoma_simiou = "super"
        simio_temp.x = -6 * max_x
        simio_temp.y = -6 * max_y
        simio_temp.z = 0
        pinakas_simion_for_dtm_input.Add(simio_temp)

    End Sub


End Module
