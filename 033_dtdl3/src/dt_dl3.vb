' Turns text lists of points and breaklines into text triangles. The points are triangulated by
' the library's Delauney.Triangulate; then, for each breakline, every triangle it cuts is removed
' and the gap is refilled separately on each side of it, using the helper module. Triangles live
' in the module's shared list, which is cleared at the start of each call and still holds the
' final triangles afterwards. Breaklines are processed one after another, so each one sees the
' triangles removed and added by those before it. The result holds one comma-separated string of
' nine numbers per triangle.
Imports Triangulator
Imports Triangulator.Geometry


Public Class dt_dl3
    ''' <summary>
    ''' Each point line must be "x,y,z" and each breakline line "x1,y1,z1,x2,y2,z2". Fields are
    ''' converted implicitly, so a line with too few fields throws an index error, and a non-numeric
    ''' field throws a cast error.
    ''' </summary>
    Function triangulation2(ByVal pin_s_f_dtm As ArrayList, ByVal pin_brln As ArrayList) As ArrayList

        Dim s_list As New List(Of Point)
        Dim dt As New List(Of Triangle)
        Dim thesi1 As Integer
        Dim thesi2 As Integer
        Dim thesi3 As Integer
        Dim pinakas_simion_temp As ArrayList
        Dim temp_brk As ArrayList
        Dim k, j, l As Integer
        Dim tempisnew As Boolean


        pinakas_simion_temp = New ArrayList
        temp_brk = New ArrayList

        pinakas_simion_temp.Clear()
        temp_brk.Clear()

        ' Clearing here keeps triangles from an earlier call out of this one.
        Module_triangulation_2.pinakas_trigonon_dll.Clear()

        Dim pinakas_trigonon_for_contour As ArrayList

        Dim s As New Module_triangulation_2.simio
        Dim br As New Module_triangulation_2.breakline

        Dim lineText As String
        Dim fields() As String

        For k = 0 To pin_s_f_dtm.Count - 1
            lineText = pin_s_f_dtm(k)
            fields = lineText.Split(",")
            s_list.Add(New Point(fields(0), fields(1)))
            s.x = fields(0)
            s.y = fields(1)
            s.z = fields(2)
            ' s is a structure, so Add stores a copy, and reusing s for the next line leaves
            ' earlier entries unchanged; the same holds for br below.
            pinakas_simion_temp.Add(s)
        Next

        For k = 0 To pin_brln.Count - 1
            lineText = pin_brln(k)
            fields = lineText.Split(",")
            br.akri_1.x = fields(0)
            br.akri_1.y = fields(1)
            br.akri_1.z = fields(2)
            br.akri_2.x = fields(3)
            br.akri_2.y = fields(4)
            br.akri_2.z = fields(5)
            temp_brk.Add(br)
        Next

        dt = Delauney.Triangulate(s_list)

        For jj = 0 To dt.Count - 1
            Dim t2 As New Module_triangulation_2.trigono
            Dim a1 As New Module_triangulation_2.simio
            Dim a2 As New Module_triangulation_2.simio
            Dim a3 As New Module_triangulation_2.simio

            ' p1, p2 and p3 are used as positions in pinakas_simion_temp. This works because that
            ' list and s_list were filled in the same order. Only the corners are copied, so the
            ' circle fields stay zero; later steps read only the corners of these triangles.
            thesi1 = dt(jj).p1
            thesi2 = dt(jj).p2
            thesi3 = dt(jj).p3

            a1 = pinakas_simion_temp(thesi1)
            a2 = pinakas_simion_temp(thesi2)
            a3 = pinakas_simion_temp(thesi3)


            t2.korifi1.x = a1.x
            t2.korifi1.y = a1.y
            t2.korifi1.z = a1.z
            t2.korifi2.x = a2.x
            t2.korifi2.y = a2.y
            t2.korifi2.z = a2.z
            t2.korifi3.x = a3.x
            t2.korifi3.y = a3.y
            t2.korifi3.z = a3.z

            pinakas_trigonon_dll.Add(t2)

        Next

        ' With no breaklines, the Delaunay triangles are returned unchanged.
        If temp_brk.Count > 0 Then
            Dim br1 As New Module_triangulation_2.breakline

            For xx = 0 To temp_brk.Count - 1
                br1 = temp_brk(xx)

                Dim simio_temp_breakline_1 As New Module_triangulation_2.simio
                Dim simio_temp_breakline_2 As New Module_triangulation_2.simio

                Dim pinakas_epagomenon_trigonwn_resul As New ArrayList
                Dim ypopes_simeia_2 As New ArrayList
                Dim temp_trigono_for_all_points As New Module_triangulation_2.trigono
                Dim ArrayPoints As New ArrayList
                Dim ArrayPoints2 As New ArrayList

                simio_temp_breakline_1.x = br1.akri_1.x
                simio_temp_breakline_1.y = br1.akri_1.y
                simio_temp_breakline_1.z = br1.akri_1.z

                simio_temp_breakline_2.x = br1.akri_2.x
                simio_temp_breakline_2.y = br1.akri_2.y
                simio_temp_breakline_2.z = br1.akri_2.z

                ' Gathers every triangle the breakline cuts, together with all of their corners. A
                ' corner shared by several cut triangles appears several times here and is
                ' deduplicated below.
                For ii = 0 To pinakas_trigonon_dll.Count - 1

                    If (test_breakline_trigono_temnontai(simio_temp_breakline_1, simio_temp_breakline_2, pinakas_trigonon_dll(ii)) = True) Then

                        pinakas_epagomenon_trigonwn_resul.Add(pinakas_trigonon_dll(ii))
                        temp_trigono_for_all_points = pinakas_trigonon_dll(ii)
                        ypopes_simeia_2.Add(temp_trigono_for_all_points.korifi1)
                        ypopes_simeia_2.Add(temp_trigono_for_all_points.korifi2)
                        ypopes_simeia_2.Add(temp_trigono_for_all_points.korifi3)

                    End If

                Next

                ' Both side groups start with the breakline ends, so new triangles on either side
                ' can use the breakline as an edge. It also means the duplicate loops below always
                ' run at least once, so tempisnew is set before it is read.
                ArrayPoints.Add(simio_temp_breakline_1)
                ArrayPoints.Add(simio_temp_breakline_2)

                ArrayPoints2.Add(simio_temp_breakline_1)
                ArrayPoints2.Add(simio_temp_breakline_2)

                'αφαιρεσε τα εισαγωμενα trigona apo ton pinaka trigonon...
                For j = 0 To pinakas_epagomenon_trigonwn_resul.Count - 1
                    ' ArrayList.Remove drops the first item equal to the argument. For boxed
                    ' structures, equality is field by field, so each call finds the stored copy
                    ' of the cut triangle.
                    pinakas_trigonon_dll.Remove(pinakas_epagomenon_trigonwn_resul(j))
                Next

                'elexos gia omoiomorfies..aka 2 idia simeia na vrethoun olo pou vrethoun ola ta simeia twn trigonwn oi korifes kai ta simeia tou breakline
                Dim x_temp_simeio_breakline As New Module_triangulation_2.simio
                Dim x_temp_koriifi_triginou As New Module_triangulation_2.simio

                Dim arr_ypopes_resul_1 As New ArrayList
                Dim arr_ypopes_resul_2 As New ArrayList

                ' Splits the corners by side. For breakline (0,0)-(4,0), corner (2,1) gives 4·1 −
                ' 0·2 = 4 and goes to ArrayPoints, while (2,−1) gives −4 and goes to ArrayPoints2.
                ' A corner whose x and y exactly match a point already in its group is skipped.
                For j = 0 To ypopes_simeia_2.Count - 1

                    If check_which_side_of_a_line_point_is(simio_temp_breakline_1, simio_temp_breakline_2, CType(ypopes_simeia_2(j), Module_triangulation_2.simio)) = True Then
                        For jjj = 0 To ArrayPoints.Count - 1

                            x_temp_simeio_breakline = ArrayPoints(jjj)
                            x_temp_koriifi_triginou = ypopes_simeia_2(j)

                            If (x_temp_simeio_breakline.x = x_temp_koriifi_triginou.x) And (x_temp_simeio_breakline.y = x_temp_koriifi_triginou.y) Then
                                tempisnew = False
                                Exit For
                            Else
                                tempisnew = True

                            End If
                        Next

                        If tempisnew = True Then
                            ArrayPoints.Add(ypopes_simeia_2(j))
                        Else

                        End If

                    Else
                        For jjj = 0 To ArrayPoints2.Count - 1

                            x_temp_simeio_breakline = ArrayPoints2(jjj)
                            x_temp_koriifi_triginou = ypopes_simeia_2(j)

                            If (x_temp_simeio_breakline.x = x_temp_koriifi_triginou.x) And (x_temp_simeio_breakline.y = x_temp_koriifi_triginou.y) Then
                                tempisnew = False
                                Exit For
                            Else
                                tempisnew = True

                            End If
                        Next

                        If tempisnew = True Then
                            ArrayPoints2.Add(ypopes_simeia_2(j))
                        Else

                        End If
                    End If
                Next

                'dhmioyrgia trigonwn gt eiskinwsame kainoyrgia simeia ,paragwgh neon trigwnwn
                Dim new_trigona As New ArrayList
                Dim valid_trigono As Boolean = True
                ' Brute-force fill for one side. Every triple of the group's points is tried and
                ' kept only if no other point of the group lies inside or on its circumcircle.
                ' With n points this means about n³/6 triples, each checked against n points. With
                ' fewer than three points the loops do not run, and that side gets no triangles.
                For i1 = 0 To ArrayPoints.Count - 3
                    For j1 = i1 + 1 To ArrayPoints.Count - 2
                        For k1 = j1 + 1 To ArrayPoints.Count - 1
                            valid_trigono = True
                            Dim temp_construct_triangle As New Module_triangulation_2.trigono

                            temp_construct_triangle = Module_triangulation_2.create_trigono(ArrayPoints(i1), ArrayPoints(j1), ArrayPoints(k1))

                            'elegxos gia ton an to trigwno pou dhmioyrghthke periexei simeio sto kentro toy h oxi
                            For x1 = 0 To ArrayPoints.Count - 1
                                ' i1, j1 and k1 are the candidate's own corners; they lie on its
                                ' circle and would otherwise always fail the test.
                                If x1 <> i1 And x1 <> j1 And x1 <> k1 Then
                                    If Module_triangulation_2.is_inside_kuklos_trigonou(ArrayPoints(x1), temp_construct_triangle) = True Then
                                        valid_trigono = False
                                        Exit For
                                    End If
                                End If
                            Next


                            If valid_trigono = True Then
                                'elegxos an temnetai apo breakline
                                Dim kentro_varous_trigonou As New Module_triangulation_2.simio

                                ' A candidate is also rejected if the segment from its centroid to
                                ' the breakline midpoint crosses an edge of any triangle still in
                                ' the shared list. The helper rounds these two points to three
                                ' decimals and ignores crossings exactly at them.
                                kentro_varous_trigonou = Module_triangulation_2.synt_kentrou_varous_trigonou(temp_construct_triangle)

                                Dim tempkentro As New Module_triangulation_2.simio
                                ' Breakline midpoint; for example, ends (0,0) and (4,2) give
                                ' (2,1).
                                tempkentro.x = simio_temp_breakline_1.x / 2 + simio_temp_breakline_2.x / 2
                                tempkentro.y = simio_temp_breakline_1.y / 2 + simio_temp_breakline_2.y / 2

                                Dim Is_intersects_breakline As Boolean

                                For jjj = 0 To pinakas_trigonon_dll.Count - 1
                                    If test_breakline_trigono_temnontai(kentro_varous_trigonou, tempkentro, pinakas_trigonon_dll(jjj)) = True Then
                                        Is_intersects_breakline = True
                                        Exit For
                                    Else
                                        Is_intersects_breakline = False
                                    End If
                                Next
                                If Is_intersects_breakline = False Then
                                    new_trigona.Add(temp_construct_triangle)
                                End If
                            End If
                        Next
                    Next
                Next

                'giagia tous prwtous pou einai ektos tou breakline
                For i1 = 0 To ArrayPoints2.Count - 3
                    For j1 = i1 + 1 To ArrayPoints2.Count - 2
                        For k1 = j1 + 1 To ArrayPoints2.Count - 1
                            valid_trigono = True
                            Dim temp_construct_triangle As New Module_triangulation_2.trigono

                            temp_construct_triangle = Module_triangulation_2.create_trigono(ArrayPoints2(i1), ArrayPoints2(j1), ArrayPoints2(k1))

                            'elegxos gia ton an to trigwno pou dhmioyrghthke periexei simeio sto kentro toy h oxi
                            For x1 = 0 To ArrayPoints2.Count - 1
                                If x1 <> i1 And x1 <> j1 And x1 <> k1 Then
                                    If Module_triangulation_2.is_inside_kuklos_trigonou(ArrayPoints2(x1), temp_construct_triangle) = True Then
                                        valid_trigono = False
                                        Exit For
                                    End If
                                End If
                            Next


                            If valid_trigono = True Then
                                'elegxos an temnetai apo breakline
                                Dim kentro_varous_trigonou As New Module_triangulation_2.simio

                                kentro_varous_trigonou = Module_triangulation_2.synt_kentrou_varous_trigonou(temp_construct_triangle)

                                Dim tempkentro As New Module_triangulation_2.simio
                                tempkentro.x = simio_temp_breakline_1.x / 2 + simio_temp_breakline_2.x / 2
                                tempkentro.y = simio_temp_breakline_1.y / 2 + simio_temp_breakline_2.y / 2

                                Dim Is_intersects_breakline As Boolean

                                For jjj = 0 To pinakas_trigonon_dll.Count - 1
                                    If test_breakline_trigono_temnontai(kentro_varous_trigonou, tempkentro, pinakas_trigonon_dll(jjj)) = True Then
                                        Is_intersects_breakline = True
                                        Exit For
                                    Else
                                        Is_intersects_breakline = False
                                    End If
                                Next
                                If Is_intersects_breakline = False Then
                                    new_trigona.Add(temp_construct_triangle)
                                End If
                            End If
                        Next
                    Next
                Next


                ' New triangles join the shared list only now, so a later breakline can cut them
                ' in turn.
                For l = 0 To new_trigona.Count - 1
                    pinakas_trigonon_dll.Add(new_trigona(l))
                Next
            Next
        End If

        pinakas_trigonon_for_contour = New ArrayList

        For l = 0 To pinakas_trigonon_dll.Count - 1
            Dim trigono_temp As New Module_triangulation_2.trigono

            trigono_temp = pinakas_trigonon_dll(l)

            ' Each triangle becomes "x1,y1,z1,x2,y2,z2,x3,y3,z3"; for example, corners (0,0,5),
            ' (2,0,6) and (0,2,7) give "0,0,5,2,0,6,0,2,7".
            lineText = trigono_temp.korifi1.x & "," & trigono_temp.korifi1.y & "," & trigono_temp.korifi1.z & "," & _
            trigono_temp.korifi2.x & "," & trigono_temp.korifi2.y & "," & trigono_temp.korifi2.z & "," & _
            trigono_temp.korifi3.x & "," & trigono_temp.korifi3.y & "," & trigono_temp.korifi3.z

            pinakas_trigonon_for_contour.Add(lineText)

        Next

        Return pinakas_trigonon_for_contour

    End Function

End Class
