' Places labelled stations along a polyline in plan and gives each one an elevation taken from a
' surface of triangles. calculateDiatomesMikotomis picks where the stations go from its
' diatomiType argument: a fixed spacing, the polyline vertices, the points where the polyline
' crosses triangle edges, or a mix of these. It records each station's running plan distance from
' the first vertex, sorts the stations by that distance and appends them to the caller's list,
' with aa set to a prefix plus a running number. The nested mathMikotomi class supplies the plan
' geometry the branches call: distances, azimuths, point-in-triangle tests, plane interpolation
' and segment intersections. Nothing is kept between calls, because data moves only through
' arguments, return values and ByRef parameters. Many comparisons round coordinates or lengths to
' 3 decimals, so points closer than that count as one.
Imports System.Math
Imports netDxf
''' <summary>
''' Holds the two structures, the enum, the two shared entry methods and the nested helper class. It
''' declares no fields of its own, so every method works only on what it is passed.
''' </summary>
Public Class Class_Mikotomi

    ''' <summary>
    ''' Represents one point of the polyline, a triangle corner or an output station. Only x and y
    ''' decide position: every distance, direction and equality test in this file ignores z, which
    ''' is read only as a height.
    ''' </summary>
    Public Structure mikPoint
        ''' <summary>
        ''' Set only on output stations, to the prefix followed by a running number. Intermediate
        ''' points leave it empty.
        ''' </summary>
        Public aa As String
        Public x As Double
        Public y As Double
        Public z As Double
        ''' <summary>
        ''' Holds the running plan distance from the first polyline vertex. It is the key the output
        ''' stations are sorted by, and it is compared numerically.
        ''' </summary>
        Public apostasiApoArxiAksona As Double
        ''' <summary>
        ''' True when z came from a containing triangle. Intermediate points set it False when no
        ''' triangle contains them, but the final copies made in calculateDiatomesMikotomis always
        ''' set it True.
        ''' </summary>
        Public hasZ As Boolean
    End Structure
    ''' <summary>
    ''' Holds the three corners of one surface triangle. Corner order does not change the inside
    ''' tests or the plane formula. Three corners that are collinear in plan make the plane formula
    ''' divide by zero, which with Double gives infinity or NaN instead of an exception.
    ''' </summary>
    Public Structure mikTriangle
        Public vertex1 As mikPoint
        Public vertex2 As mikPoint
        Public vertex3 As mikPoint
    End Structure

    ''' <summary>
    ''' Selects how calculateDiatomesMikotomis places stations. 0 uses a fixed spacing carried
    ''' across vertices. 1 places a station at each vertex. 2 restarts the spacing at each vertex
    ''' and also adds the vertices. 3 uses the crossings with triangle edges plus both polyline
    ''' ends. 4 uses those crossings plus every vertex.
    ''' </summary>
    Public Enum diatomiType
        anaEpilegmenoMikos = 0
        stisKorifesTouAksonaMikotomis = 1
        anaEpilegmenoMikos_and_stisKorifesTouAksonaMikotomis = 2
        staSimiaTomisMeEpifaneia = 3
        staSimiaTomisMeEpifaneia_and_stisKorifesTouAksonaMikotomis = 4
    End Enum

    ''' <summary>
    ''' Computes stations for the polyline KorifesAksonaMikotomis over the triangles in surface and
    ''' appends them to syntetsgemnesDiatomonAksonaMikotomis, leaving its earlier contents in place.
    ''' Each case builds a local list first and appends only in its final loop, so a failure part
    ''' way returns False with nothing added. Labels count up from enarksiArithmisisDiatomis; prefix
    ''' D and start 5 give D5, D6 and so on. Each height is found by scanning surface triangle by
    ''' triangle, so the work grows with stations times triangles. apostasiAnamesaStisDiatomes is
    ''' read only by cases 0 and 2.
    ''' </summary>
    Public Shared Function calculateDiatomesMikotomis(ByRef syntetsgemnesDiatomonAksonaMikotomis As List(Of mikPoint),
                                                      KorifesAksonaMikotomis As List(Of mikPoint),
                                                      surface As List(Of mikTriangle),
                                                      tiposDiatomon As diatomiType,
                                                      prothemaDiatomis As String,
                                                      enarksiArithmisisDiatomis As Integer,
                                                      Optional apostasiAnamesaStisDiatomes As Double = 1) As Boolean

        ' An empty polyline throws on its first index in cases 0, 2 and 3, so those return False.
        ' In cases 1 and 4 the loops do not run and nothing is added. A polyline list of Nothing
        ' throws in every case.
        Try
            ' Any other value matches no case, adds nothing and still returns True.
            Select Case tiposDiatomon
                ' Walks along the polyline and places a station every apostasiAnamesaStisDiatomes
                ' of path length. The length left over at a vertex counts toward the next station,
                ' so spacing stays even around bends. The start vertex is always station zero.
                Case diatomiType.anaEpilegmenoMikos
                    Dim output As New List(Of mikPoint)

                    ' Only x and y come from the vertex. z is read from the surface below, so the
                    ' vertex's own z is not used here.
                    Dim mPoint_init As mikPoint
                    mPoint_init.x = KorifesAksonaMikotomis(0).x
                    mPoint_init.y = KorifesAksonaMikotomis(0).y
                    Dim pointIsInsideSurface As Boolean
                    ' The first triangle in list order that contains the point wins. A point on an
                    ' edge or corner shared by several triangles counts as inside each of them, so
                    ' the earlier triangle's plane gives its height.
                    For Each tr As mikTriangle In surface
                        pointIsInsideSurface = mathMikotomi.isPointInsideTriangle(KorifesAksonaMikotomis(0), tr)
                        If pointIsInsideSurface Then
                            mPoint_init.z = mathMikotomi.getElevationOfPointInsideTriangle(KorifesAksonaMikotomis(0), tr)
                            mPoint_init.hasZ = True
                            Exit For
                        End If
                    Next
                    ' pointIsInsideSurface holds the result for the last triangle tested, which is
                    ' True only when the loop left on a match. With an empty surface it keeps its
                    ' default False.
                    If Not pointIsInsideSurface Then
                        mPoint_init.z = 0
                        mPoint_init.hasZ = False
                    End If
                    mPoint_init.apostasiApoArxiAksona = 0
                    output.Add(mPoint_init)

                    ' mPoint_temp_str is the walking position: either the last vertex passed or
                    ' the last station placed. The end vertex is kept aside for the final check.
                    Dim mPoint_temp_str, mPoint_temp_end As mikPoint
                    mPoint_temp_str = Nothing
                    mPoint_temp_end = Nothing
                    mPoint_temp_str = KorifesAksonaMikotomis(0)
                    mPoint_temp_end = KorifesAksonaMikotomis(KorifesAksonaMikotomis.Count - 1)

                    ' apostasiMeta is the length walked since the last station and is reset each
                    ' time one is placed. apostasiApoArxiAksona is the running distance of the
                    ' walking position from the start.
                    Dim apostasiMeta As Double
                    Dim apostasiKatangisi As Double
                    Dim apostasiApoArxiAksona As Double = 0 'einai h apostash apo arxh ston aksona
                    Dim diafora As Double = 0
                    Dim Dist_temp As Double
                    Dim goniaXar_me_goniakh As Double

                    Dim apostasi_diatomis As Double = apostasiAnamesaStisDiatomes

                    ' Example with vertices (0,0), (0,3), (4,3) and spacing 2. At i=0 nothing is
                    ' walked. At i=1 the walk reaches 3, so a station goes at (0,2) with distance
                    ' 2 and i repeats; the remaining 1 to (0,3) is below 2. At i=2 the walk adds 4
                    ' to that 1, so stations go at (1,3) with distance 4 and at (3,3) with
                    ' distance 6. The last 1 is below the spacing and the loop ends.
                    For i = 0 To KorifesAksonaMikotomis.Count - 1
                        ' Segment lengths are rounded to 3 decimals before being summed, so
                        ' station distances carry that rounding. The first pass measures vertex 0
                        ' to itself and adds nothing.
                        Dist_temp = mathMikotomi.dist2points(mPoint_temp_str, KorifesAksonaMikotomis(i), 3)
                        apostasiMeta += Dist_temp

                        ' There is not yet enough length for a station, so the walking position
                        ' moves to vertex i and the length walked is kept.
                        If apostasiMeta < apostasi_diatomis Then
                            apostasiApoArxiAksona += Dist_temp
                            mPoint_temp_str = KorifesAksonaMikotomis(i)
                        ElseIf apostasiMeta >= apostasi_diatomis Then
                            ' Before this pass apostasiMeta held apostasiMeta minus Dist_temp.
                            ' diafora is therefore the spacing minus the length already walked,
                            ' which is the part of this stretch still needed to reach the next
                            ' station. With 1 already walked, a stretch of 4 and spacing 2,
                            ' diafora is 2 + 4 - 5 = 1.
                            diafora = apostasi_diatomis + Dist_temp - apostasiMeta
                            apostasiApoArxiAksona += diafora
                            Dim v As New mikPoint
                            ' Takes the azimuth from the walking position to vertex i. The station
                            ' is placed diafora along it, so it always lies on that straight
                            ' stretch.
                            goniaXar_me_goniakh = mathMikotomi.goniaDieuthinis(mPoint_temp_str.x, mPoint_temp_str.y, KorifesAksonaMikotomis(i).x, KorifesAksonaMikotomis(i).y)
                            ' The helper returns only x and y, with z zero, so the height is
                            ' looked up next.
                            v = mathMikotomi.CalculatePointCoordsFromStartPointDistanceAndGoniaDiethinsis2(mPoint_temp_str.x, mPoint_temp_str.y, diafora, goniaXar_me_goniakh)

                            Dim vIsInsideSurface As Boolean
                            For Each tr As mikTriangle In surface
                                vIsInsideSurface = mathMikotomi.isPointInsideTriangle(v, tr)
                                If vIsInsideSurface Then
                                    v.z = mathMikotomi.getElevationOfPointInsideTriangle(v, tr)
                                    v.hasZ = True
                                    Exit For
                                End If
                            Next
                            If Not vIsInsideSurface Then
                                v.z = 0
                                v.hasZ = False
                            End If

                            v.apostasiApoArxiAksona = apostasiApoArxiAksona
                            ' Only x and y are moved. The other fields of the walking position
                            ' keep the values of the vertex it last copied, which the distance and
                            ' azimuth helpers never read.
                            mPoint_temp_str.x = v.x
                            mPoint_temp_str.y = v.y

                            ' Stepping i back makes the For loop revisit the same vertex and
                            ' measure the rest of the stretch from the new station, so a long
                            ' stretch gets several stations. The loop moves on only when the
                            ' remainder is below the spacing, so each repeat needs a positive
                            ' spacing to make progress.
                            i = i - 1
                            apostasiMeta = 0

                            output.Add(v)
                        End If
                    Next

                    ' The axis end is added only when the last station did not land on it. The
                    ' comparison is in plan at 3 decimals.
                    If Math.Round(mPoint_temp_end.x, 3) <> Math.Round(output(output.Count - 1).x, 3) Or Math.Round(mPoint_temp_end.y, 3) <> Math.Round(output(output.Count - 1).y, 3) Then
                        Dim v As New mikPoint
                        v.x = mPoint_temp_end.x
                        v.y = mPoint_temp_end.y
                        Dim endIsInsideSurface As Boolean
                        For Each tr As mikTriangle In surface
                            endIsInsideSurface = mathMikotomi.isPointInsideTriangle(v, tr)
                            If endIsInsideSurface Then
                                v.z = mathMikotomi.getElevationOfPointInsideTriangle(v, tr)
                                v.hasZ = True
                                Exit For
                            End If
                        Next
                        If Not endIsInsideSurface Then
                            v.z = 0
                            v.hasZ = False
                        End If

                        ' The end distance is the sum of unrounded segment lengths, while the
                        ' stations' distances were built from lengths rounded to 3 decimals. In
                        ' the example it is 3 + 4 = 7, after stations at 0, 2, 4 and 6.
                        For i = 0 To KorifesAksonaMikotomis.Count - 2
                            apostasiKatangisi += mathMikotomi.dist2points(KorifesAksonaMikotomis(i), KorifesAksonaMikotomis(i + 1))
                        Next

                        v.apostasiApoArxiAksona = apostasiKatangisi
                        output.Add(v)
                    End If

                    ' Stations were produced in order of distance, so the sort mainly places the
                    ' end point after them. It also fixes the order in which labels are handed
                    ' out.
                    output.Sort(Function(x, y) x.apostasiApoArxiAksona.CompareTo(y.apostasiApoArxiAksona))

                    Dim enarksi_katathmisis_for_dyds As Integer
                    enarksi_katathmisis_for_dyds = enarksiArithmisisDiatomis
                    ' Labels follow the sorted order: the first station takes the start number and
                    ' each later one the next number.
                    For Each mPoint As mikPoint In output
                        Dim mPoint_with_aa As New mikPoint
                        mPoint_with_aa.aa = prothemaDiatomis & enarksi_katathmisis_for_dyds
                        mPoint_with_aa.x = mPoint.x
                        mPoint_with_aa.y = mPoint.y
                        mPoint_with_aa.z = mPoint.z
                        ' hasZ is set True on every copy, so a station off the surface reaches the
                        ' caller with z 0 and hasZ True. The same holds in the other four cases.
                        mPoint_with_aa.hasZ = True
                        mPoint_with_aa.apostasiApoArxiAksona = mPoint.apostasiApoArxiAksona
                        syntetsgemnesDiatomonAksonaMikotomis.Add(mPoint_with_aa)
                        enarksi_katathmisis_for_dyds += 1

                    Next


                ' Puts one station on each vertex, at the running sum of segment lengths rounded
                ' to 3 decimals. Vertices (0,0), (3,4), (3,10) give distances 0, 5 and 11.
                Case diatomiType.stisKorifesTouAksonaMikotomis
                    Dim output As New List(Of mikPoint)
                    Dim Dist_temp As Double
                    Dim apostasiApoArxiAksona As Double = 0


                    For i = 0 To KorifesAksonaMikotomis.Count - 1
                        Dim v As New mikPoint
                        v.x = KorifesAksonaMikotomis(i).x
                        v.y = KorifesAksonaMikotomis(i).y
                        Dim pointIsInsideSurface As Boolean
                        For Each tr As mikTriangle In surface
                            pointIsInsideSurface = mathMikotomi.isPointInsideTriangle(v, tr)
                            If pointIsInsideSurface Then
                                v.z = mathMikotomi.getElevationOfPointInsideTriangle(v, tr)
                                v.hasZ = True
                                Exit For
                            End If
                        Next
                        If Not pointIsInsideSurface Then
                            v.z = 0
                            v.hasZ = False
                        End If
                        ' The first vertex keeps distance 0. Each later vertex adds the length of
                        ' the segment that ends at it.
                        If i > 0 Then
                            Dist_temp = mathMikotomi.dist2points(KorifesAksonaMikotomis(i), KorifesAksonaMikotomis(i - 1), 3)
                            apostasiApoArxiAksona += Dist_temp
                        End If

                        v.apostasiApoArxiAksona = apostasiApoArxiAksona
                        output.Add(v)
                    Next

                    ' Distances never decrease along the loop, so sorting keeps vertex order. Only
                    ' repeated vertices give equal keys.
                    output.Sort(Function(x, y) x.apostasiApoArxiAksona.CompareTo(y.apostasiApoArxiAksona))


                    Dim enarksi_katathmisis_for_dyds As Integer
                    enarksi_katathmisis_for_dyds = enarksiArithmisisDiatomis
                    For Each mPoint As mikPoint In output
                        Dim mPoint_with_aa As New mikPoint
                        mPoint_with_aa.aa = prothemaDiatomis & enarksi_katathmisis_for_dyds
                        mPoint_with_aa.x = mPoint.x
                        mPoint_with_aa.y = mPoint.y
                        mPoint_with_aa.z = mPoint.z
                        mPoint_with_aa.hasZ = True
                        mPoint_with_aa.apostasiApoArxiAksona = mPoint.apostasiApoArxiAksona
                        syntetsgemnesDiatomonAksonaMikotomis.Add(mPoint_with_aa)
                        enarksi_katathmisis_for_dyds += 1

                    Next


                ' The start vertex is station zero. Its height comes from
                ' calculateElevationOfAPointInsideSurfase, which also reports through its ByRef
                ' flag whether any triangle contained it.
                Case diatomiType.anaEpilegmenoMikos_and_stisKorifesTouAksonaMikotomis
                    Dim mPoint_temp As mikPoint = Nothing
                    Dim mPoints_temp As New List(Of mikPoint)

                    mPoint_temp.x = KorifesAksonaMikotomis(0).x
                    mPoint_temp.y = KorifesAksonaMikotomis(0).y
                    Dim pointIsInsideSurface As Boolean
                    pointIsInsideSurface = False
                    mPoint_temp.z = mathMikotomi.calculateElevationOfAPointInsideSurfase(mPoint_temp, surface, pointIsInsideSurface)
                    If pointIsInsideSurface Then
                        mPoint_temp.hasZ = True
                    Else
                        mPoint_temp.hasZ = False
                    End If
                    mPoint_temp.apostasiApoArxiAksona = 0
                    mPoints_temp.Add(mPoint_temp)

                    Dim Dist_temp As Double
                    Dim apostasi_Kat As Double = 0
                    ' Here the spacing restarts at each vertex. Stations sit at whole multiples of
                    ' the spacing from the start of each segment, and a segment shorter than the
                    ' spacing gets only its end vertex. anaEpilegmenoMikos instead carries the leftover length
                    ' across vertices.
                    For i = 0 To KorifesAksonaMikotomis.Count - 2
                        ' The segment length is rounded to 3 decimals before it is compared with
                        ' the spacing. A segment of 2.0004 with spacing 2 therefore takes the
                        ' equal branch and gets only its end vertex.
                        Dist_temp = mathMikotomi.dist2points(KorifesAksonaMikotomis(i), KorifesAksonaMikotomis(i + 1), 3)

                        ' Equal and longer spacings both lead to the end vertex alone, placed at
                        ' the distance of all segments so far.
                        If apostasiAnamesaStisDiatomes = Dist_temp Then
                            Dim mPoint_temp1 As New mikPoint
                            mPoint_temp1.x = KorifesAksonaMikotomis(i + 1).x
                            mPoint_temp1.y = KorifesAksonaMikotomis(i + 1).y
                            pointIsInsideSurface = False
                            mPoint_temp1.z = mathMikotomi.calculateElevationOfAPointInsideSurfase(mPoint_temp1, surface, pointIsInsideSurface)
                            If pointIsInsideSurface Then
                                mPoint_temp1.hasZ = True
                            Else
                                mPoint_temp1.hasZ = False
                            End If
                            apostasi_Kat += Dist_temp
                            mPoint_temp1.apostasiApoArxiAksona = apostasi_Kat
                            mPoints_temp.Add(mPoint_temp1)

                        ElseIf apostasiAnamesaStisDiatomes > Dist_temp Then
                            Dim mPoint_temp1 As New mikPoint
                            mPoint_temp1.x = KorifesAksonaMikotomis(i + 1).x
                            mPoint_temp1.y = KorifesAksonaMikotomis(i + 1).y
                            pointIsInsideSurface = False
                            mPoint_temp1.z = mathMikotomi.calculateElevationOfAPointInsideSurfase(mPoint_temp1, surface, pointIsInsideSurface)
                            If pointIsInsideSurface Then
                                mPoint_temp1.hasZ = True
                            Else
                                mPoint_temp1.hasZ = False
                            End If
                            apostasi_Kat += Dist_temp
                            mPoint_temp1.apostasiApoArxiAksona = apostasi_Kat
                            mPoints_temp.Add(mPoint_temp1)

                        ElseIf apostasiAnamesaStisDiatomes < Dist_temp Then
                            ' euros is the number of whole spacings that fit in the segment. A
                            ' length of 5 with spacing 2 gives 2, so stations go at 2 and 4 from
                            ' vertex i and the vertex follows at 5. A spacing of zero makes the
                            ' quotient infinite; CInt then throws OverflowException and the method
                            ' returns False.
                            Dim euros = System.Math.Floor(Dist_temp / apostasiAnamesaStisDiatomes)
                            Dim goniaDieuthinis = mathMikotomi.goniaDieuthinis(KorifesAksonaMikotomis(i).x, KorifesAksonaMikotomis(i).y, KorifesAksonaMikotomis(i + 1).x, KorifesAksonaMikotomis(i + 1).y)
                            For k As Integer = 1 To CInt(euros)
                                Dim mPoint_temp1 As New mikPoint
                                ' Each station is measured from vertex i, not from the previous
                                ' station, so rounding does not build up within a segment.
                                mPoint_temp1 = mathMikotomi.CalculatePointCoordsFromStartPointDistanceAndGoniaDiethinsis2(KorifesAksonaMikotomis(i).x, KorifesAksonaMikotomis(i).y, apostasiAnamesaStisDiatomes * k, goniaDieuthinis)
                                pointIsInsideSurface = False
                                mPoint_temp1.z = mathMikotomi.calculateElevationOfAPointInsideSurfase(mPoint_temp1, surface, pointIsInsideSurface)
                                If pointIsInsideSurface Then
                                    mPoint_temp1.hasZ = True
                                Else
                                    mPoint_temp1.hasZ = False
                                End If
                                ' The distance is the rounded sum of earlier segments plus the
                                ' unrounded plan distance from vertex i to the station.
                                Dim apostasiApoArxiAksona As Double = apostasi_Kat + mathMikotomi.dist2points(KorifesAksonaMikotomis(i), mPoint_temp1)
                                mPoint_temp1.apostasiApoArxiAksona = apostasiApoArxiAksona
                                mPoints_temp.Add(mPoint_temp1)
                            Next

                            '---------------------

                            Dim mPoint_temp2 As New mikPoint
                            mPoint_temp2.x = KorifesAksonaMikotomis(i + 1).x
                            mPoint_temp2.y = KorifesAksonaMikotomis(i + 1).y
                            pointIsInsideSurface = False
                            mPoint_temp2.z = mathMikotomi.calculateElevationOfAPointInsideSurfase(mPoint_temp2, surface, pointIsInsideSurface)
                            If pointIsInsideSurface Then
                                mPoint_temp2.hasZ = True
                            Else
                                mPoint_temp2.hasZ = False
                            End If
                            apostasi_Kat += Dist_temp
                            mPoint_temp2.apostasiApoArxiAksona = apostasi_Kat

                            ' If the last spacing station landed on vertex i+1, as with a length
                            ' of 4 and spacing 2, the vertex is already in the list to 3 decimals
                            ' and is not added again. The station keeps its own distance. The
                            ' check scans the whole list, so any earlier station at the same spot
                            ' also blocks the vertex.
                            Dim check_iparxei_simio As Boolean = mathMikotomi.checkIfPointExistInListOfPoints(mPoints_temp, mPoint_temp2)
                            If Not check_iparxei_simio Then mPoints_temp.Add(mPoint_temp2)

                        End If
                    Next

                    mPoints_temp.Sort(Function(x, y) x.apostasiApoArxiAksona.CompareTo(y.apostasiApoArxiAksona))
                    Dim enarksi_katathmisis_for_dyds As Integer
                    enarksi_katathmisis_for_dyds = enarksiArithmisisDiatomis
                    For Each mPoint As mikPoint In mPoints_temp
                        Dim mPoint_with_aa As New mikPoint
                        mPoint_with_aa.aa = prothemaDiatomis & enarksi_katathmisis_for_dyds
                        mPoint_with_aa.x = mPoint.x
                        mPoint_with_aa.y = mPoint.y
                        mPoint_with_aa.z = mPoint.z
                        mPoint_with_aa.hasZ = True
                        mPoint_with_aa.apostasiApoArxiAksona = mPoint.apostasiApoArxiAksona
                        syntetsgemnesDiatomonAksonaMikotomis.Add(mPoint_with_aa)
                        enarksi_katathmisis_for_dyds += 1

                    Next


                ' Puts stations at the start vertex, at every point where a polyline segment
                ' crosses a triangle edge, and at the end vertex. Each crossing takes its height
                ' from the plane of the triangle that reported it.
                Case diatomiType.staSimiaTomisMeEpifaneia
                    Dim output As New List(Of mikPoint)

                    Dim pointIsInsideSurface As Boolean
                    pointIsInsideSurface = False
                    For Each tr As mikTriangle In surface
                        pointIsInsideSurface = mathMikotomi.isPointInsideTriangle(KorifesAksonaMikotomis(0), tr)
                        If pointIsInsideSurface Then
                            Dim mPoint_init As New mikPoint
                            mPoint_init.x = KorifesAksonaMikotomis(0).x
                            mPoint_init.y = KorifesAksonaMikotomis(0).y
                            ' The x,y overload of the plane formula gives the same height as the
                            ' point overload. Again the first containing triangle wins.
                            mPoint_init.z = mathMikotomi.getElevationOfPointInsideTriangle(KorifesAksonaMikotomis(0).x, KorifesAksonaMikotomis(0).y, tr)
                            mPoint_init.hasZ = True
                            mPoint_init.apostasiApoArxiAksona = 0
                            output.Add(mPoint_init)
                            Exit For
                        End If
                    Next

                    ' Off the surface, the start still becomes station zero, with z left at 0.
                    If Not pointIsInsideSurface Then
                        Dim mPoint_init As New mikPoint
                        mPoint_init.x = KorifesAksonaMikotomis(0).x
                        mPoint_init.y = KorifesAksonaMikotomis(0).y
                        mPoint_init.hasZ = False
                        mPoint_init.apostasiApoArxiAksona = 0
                        output.Add(mPoint_init)
                    End If

                    ' superKatathmisi is the distance from the start to vertex i. It is updated at
                    ' the top of each pass by adding the rounded segment that ends at vertex i, so
                    ' it trails the loop by one segment.
                    Dim superKatathmisi As Double = 0
                    For i = 0 To KorifesAksonaMikotomis.Count - 2
                        If i > 0 Then
                            Dim Dist_temp = mathMikotomi.dist2points(KorifesAksonaMikotomis(i), KorifesAksonaMikotomis(i - 1), 3)
                            superKatathmisi += Dist_temp
                        End If

                        ' Every triangle is tested against every segment, so the work grows with
                        ' segments times triangles. Crossings come out in triangle list order, and
                        ' the sort below puts them in order along the polyline.
                        For Each tr As mikTriangle In surface
                            Dim idMikGrammhs As String = ""

                            'an th trexousa katathmisi den temnei tin epifaneia to agnow
                            Dim intersectionPoints As New List(Of mikPoint)
                            ' Returns up to three points, one for each triangle edge the segment
                            ' crosses. An edge lying along the segment reports none.
                            intersectionPoints = mathMikotomi.calculateIntersectionPointOfLineAndTriangle2(KorifesAksonaMikotomis(i), KorifesAksonaMikotomis(i + 1), tr)

                            If intersectionPoints.Count = 0 Then
                                Continue For
                            End If

                            For Each mPoint1 As mikPoint In intersectionPoints

                                ' Neighbouring triangles share edges, and a crossing at a triangle
                                ' corner is reported by both edges that meet there, so the same
                                ' spot can arrive more than once. Only the first copy is kept,
                                ' with the height from the triangle found first. The start vertex
                                ' is already in the list, so a crossing on it is dropped too.
                                Dim iparxei_simio As Boolean = mathMikotomi.checkIfPointExistInListOfPoints(output, mPoint1)
                                If iparxei_simio Then
                                    Continue For
                                End If

                                Dim mPoint As New mikPoint
                                ' The crossing's distance is the distance of vertex i plus the
                                ' unrounded plan distance from vertex i along the segment.
                                Dim superKatathmisi_temp = superKatathmisi + mathMikotomi.dist2points(KorifesAksonaMikotomis(i), mPoint1, -1)
                                mPoint.x = mPoint1.x
                                mPoint.y = mPoint1.y
                                mPoint.z = mPoint1.z
                                mPoint.hasZ = mPoint1.hasZ

                                mPoint.apostasiApoArxiAksona = superKatathmisi_temp
                                output.Add(mPoint)
                            Next
                        Next
                    Next

                    Dim tempFlag As Boolean = False
                    ' The end vertex may already be in the list when it lies on a triangle edge
                    ' and was found as a crossing, and then it is not added again. With a
                    ' one-vertex polyline the start is also the end, so this check keeps the code
                    ' below from indexing Count - 2.
                    If mathMikotomi.checkIfPointExistInListOfPoints(output, KorifesAksonaMikotomis(KorifesAksonaMikotomis.Count - 1)) Then
                        tempFlag = True
                    End If


                    If Not tempFlag Then
                        pointIsInsideSurface = False
                        For Each tr As mikTriangle In surface
                            pointIsInsideSurface = mathMikotomi.isPointInsideTriangle(KorifesAksonaMikotomis(KorifesAksonaMikotomis.Count - 1), tr)
                            If pointIsInsideSurface Then
                                Dim mPoint_init As New mikPoint
                                ' After the loop superKatathmisi reaches vertex Count - 2, so the
                                ' unrounded last segment is added here. Segments of 3 and 4 give 3
                                ' + 4 = 7.
                                Dim superKatathmisi_temp = superKatathmisi + mathMikotomi.dist2points(KorifesAksonaMikotomis(KorifesAksonaMikotomis.Count - 1), KorifesAksonaMikotomis(KorifesAksonaMikotomis.Count - 2), -1)
                                mPoint_init.x = KorifesAksonaMikotomis(KorifesAksonaMikotomis.Count - 1).x
                                mPoint_init.y = KorifesAksonaMikotomis(KorifesAksonaMikotomis.Count - 1).y
                                mPoint_init.z = mathMikotomi.getElevationOfPointInsideTriangle(KorifesAksonaMikotomis(KorifesAksonaMikotomis.Count - 1).x,
                                                                                               KorifesAksonaMikotomis(KorifesAksonaMikotomis.Count - 1).y, tr)
                                mPoint_init.hasZ = True
                                mPoint_init.apostasiApoArxiAksona = superKatathmisi_temp
                                output.Add(mPoint_init)
                                Exit For
                            End If
                        Next

                        ' An end vertex off the surface is still added, with z 0 and hasZ False,
                        ' using the same distance rule.
                        If Not pointIsInsideSurface Then
                            Dim mPoint_init As New mikPoint
                            Dim superKatathmisi_temp = superKatathmisi + mathMikotomi.dist2points(KorifesAksonaMikotomis(KorifesAksonaMikotomis.Count - 1), KorifesAksonaMikotomis(KorifesAksonaMikotomis.Count - 2), -1)
                            mPoint_init.x = KorifesAksonaMikotomis(KorifesAksonaMikotomis.Count - 1).x
                            mPoint_init.y = KorifesAksonaMikotomis(KorifesAksonaMikotomis.Count - 1).y
                            mPoint_init.z = 0
                            mPoint_init.hasZ = False
                            mPoint_init.apostasiApoArxiAksona = superKatathmisi_temp
                            output.Add(mPoint_init)
                        End If

                    End If

                    output.Sort(Function(x, y) x.apostasiApoArxiAksona.CompareTo(y.apostasiApoArxiAksona))

                    Dim enarksi_katathmisis_for_dyds As Integer
                    enarksi_katathmisis_for_dyds = enarksiArithmisisDiatomis
                    For Each mPoint As mikPoint In output
                        Dim mPoint_with_aa As New mikPoint
                        mPoint_with_aa.aa = prothemaDiatomis & enarksi_katathmisis_for_dyds
                        mPoint_with_aa.x = mPoint.x
                        mPoint_with_aa.y = mPoint.y
                        mPoint_with_aa.z = mPoint.z
                        mPoint_with_aa.hasZ = True
                        mPoint_with_aa.apostasiApoArxiAksona = mPoint.apostasiApoArxiAksona
                        syntetsgemnesDiatomonAksonaMikotomis.Add(mPoint_with_aa)
                        enarksi_katathmisis_for_dyds += 1

                    Next


                ' Combines the crossings of case 3 with a station on every vertex. The crossing
                ' loop is the same, but no start station is added before it, so crossings are
                ' checked only against each other.
                Case diatomiType.staSimiaTomisMeEpifaneia_and_stisKorifesTouAksonaMikotomis
                    Dim output As New List(Of mikPoint)

                    Dim superKatathmisi As Double = 0
                    For i = 0 To KorifesAksonaMikotomis.Count - 2
                        If i > 0 Then
                            Dim Dist_temp = mathMikotomi.dist2points(KorifesAksonaMikotomis(i), KorifesAksonaMikotomis(i - 1), 3)
                            superKatathmisi += Dist_temp
                        End If

                        For Each tr As mikTriangle In surface
                            Dim idMikGrammhs As String = ""

                            'an th trexousa katathmisi den temnei tin epifaneia to agnow
                            Dim intersectionPoints As New List(Of mikPoint)
                            intersectionPoints = mathMikotomi.calculateIntersectionPointOfLineAndTriangle2(KorifesAksonaMikotomis(i), KorifesAksonaMikotomis(i + 1), tr)

                            If intersectionPoints.Count = 0 Then
                                Continue For
                            End If

                            For Each mPoint1 As mikPoint In intersectionPoints

                                Dim iparxei_simio As Boolean = mathMikotomi.checkIfPointExistInListOfPoints(output, mPoint1)
                                If iparxei_simio Then
                                    Continue For
                                End If

                                Dim mPoint As New mikPoint
                                Dim superKatathmisi_temp = superKatathmisi + mathMikotomi.dist2points(KorifesAksonaMikotomis(i), mPoint1, -1)
                                mPoint.x = mPoint1.x
                                mPoint.y = mPoint1.y
                                mPoint.z = mPoint1.z
                                mPoint.hasZ = mPoint1.hasZ

                                mPoint.apostasiApoArxiAksona = superKatathmisi_temp
                                output.Add(mPoint)
                            Next
                        Next
                    Next

                    ' Every vertex is added here without consulting
                    ' checkIfPointExistInListOfPoints. A vertex that lies on a triangle edge
                    ' therefore yields two stations at the same spot.
                    Dim katathmisiKorifon As Double = 0
                    ' The loop counter is a Double and is converted to an Integer index on each
                    ' access. It only takes whole values, so the conversion is exact.
                    For i As Double = 0 To KorifesAksonaMikotomis.Count - 1
                        Dim mPoint_t As New mikPoint
                        mPoint_t.x = KorifesAksonaMikotomis(i).x
                        mPoint_t.y = KorifesAksonaMikotomis(i).y
                        Dim pointIsInsideSurface As Boolean
                        For Each tr As mikTriangle In surface
                            pointIsInsideSurface = mathMikotomi.isPointInsideTriangle(KorifesAksonaMikotomis(i), tr)
                            If pointIsInsideSurface Then
                                mPoint_t.z = mathMikotomi.getElevationOfPointInsideTriangle(KorifesAksonaMikotomis(i).x, KorifesAksonaMikotomis(i).y, tr)
                                mPoint_t.hasZ = True
                                Exit For
                            End If
                        Next

                        If Not pointIsInsideSurface Then
                            mPoint_t.z = 0
                            mPoint_t.hasZ = False
                        End If

                        ' Vertex distances use the rounded segment sums, as in case 1.
                        If i > 0 Then
                            Dim Dist_temp = mathMikotomi.dist2points(KorifesAksonaMikotomis(i), KorifesAksonaMikotomis(i - 1), 3)
                            katathmisiKorifon += Dist_temp
                        End If

                        mPoint_t.apostasiApoArxiAksona = katathmisiKorifon
                        output.Add(mPoint_t)
                    Next

                    ' List.Sort is not stable, so stations with equal distance, such as a vertex
                    ' and a crossing at the same spot, can come out in either order and take
                    ' either label.
                    output.Sort(Function(x, y) x.apostasiApoArxiAksona.CompareTo(y.apostasiApoArxiAksona))

                    Dim enarksi_katathmisis_for_dyds As Integer
                    enarksi_katathmisis_for_dyds = enarksiArithmisisDiatomis
                    For Each mPoint As mikPoint In output
                        Dim mPoint_with_aa As New mikPoint
                        mPoint_with_aa.aa = prothemaDiatomis & enarksi_katathmisis_for_dyds
                        mPoint_with_aa.x = mPoint.x
                        mPoint_with_aa.y = mPoint.y
                        mPoint_with_aa.z = mPoint.z
                        mPoint_with_aa.hasZ = True
                        mPoint_with_aa.apostasiApoArxiAksona = mPoint.apostasiApoArxiAksona
                        syntetsgemnesDiatomonAksonaMikotomis.Add(mPoint_with_aa)
                        enarksi_katathmisis_for_dyds += 1

                    Next

            End Select

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets z for each point from the first triangle whose plan contains it and writes the result
    ''' back into the list. The replacement copies only aa, x and y, so apostasiApoArxiAksona
    ''' becomes 0 on every point that gets a height. Points in no triangle keep all their fields.
    ''' Returns False only when an exception is thrown, such as for a list of Nothing.
    ''' </summary>
    Public Shared Function calculateElevationOfMikPoints(ByRef mikPoints As List(Of mikPoint), surface As List(Of mikTriangle)) As Boolean
        Try
            For i = 0 To mikPoints.Count - 1
                For Each tr As mikTriangle In surface
                    Dim pointIsInsideSurface = mathMikotomi.isPointInsideTriangle(mikPoints(i), tr)
                    If pointIsInsideSurface Then
                        Dim mp As New mikPoint
                        mp.aa = mikPoints(i).aa
                        mp.x = mikPoints(i).x
                        mp.y = mikPoints(i).y
                        mp.z = mathMikotomi.getElevationOfPointInsideTriangle(mikPoints(i), tr)
                        mp.hasZ = True
                        ' The list indexer returns a copy of the structure, so a field cannot be
                        ' set in place; the whole element is replaced instead.
                        mikPoints(i) = mp
                        Exit For
                    End If
                Next
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Provides the plan geometry helpers used by both entry methods. Only the two interpolation
    ''' methods read z; everything else uses x and y. All members are Shared except
    ''' check2LinesTemnonatai, which needs an instance.
    ''' </summary>
    Public Class mathMikotomi

        ''' <summary>
        ''' Returns True when the point lies on any edge within the 3-decimal tolerance of
        ''' isPointOnLineSegment. Edges are tried in order and the first hit returns.
        ''' </summary>
        Public Shared Function isPointOnLineSegmentOfTriangle(tr As mikTriangle, mpoint As mikPoint) As Boolean
            Dim isOnLine As Boolean
            isOnLine = isPointOnLineSegment(tr.vertex1, tr.vertex2, mpoint)
            If isOnLine Then
                Return True
            End If
            isOnLine = isPointOnLineSegment(tr.vertex2, tr.vertex3, mpoint)
            If isOnLine Then
                Return True
            End If
            isOnLine = isPointOnLineSegment(tr.vertex3, tr.vertex1, mpoint)
            If isOnLine Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Treats the point as on the segment when its two distances to the segment ends add up to
        ''' the segment length after rounding to 3 decimals. For (0,0)-(4,0), the point (1,0.001)
        ''' gives 1.000 + 3.000 = 4.000 and counts. The point (1,0.1) gives 1.005 + 3.002 = 4.007
        ''' and does not.
        ''' </summary>
        Public Shared Function isPointOnLineSegment(strLine As mikPoint, endLine As mikPoint, mpoint As mikPoint) As Boolean
            Dim d1 = Math.Round(dist2points(strLine, endLine, -1), 3)
            Dim d2 = Math.Round(dist2points(strLine, mpoint, -1), 3)
            Dim d3 = Math.Round(dist2points(endLine, mpoint, -1), 3)
            If d1 = Math.Round(d2 + d3, 3) Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Interpolates z linearly by plan distance from the start. With z 10 at the start, 20 at
        ''' the end, length 4 and the point 1 from the start, Ds is -10 and the result is 10 + 2.5 =
        ''' 12.5. The point is not checked for lying on the segment, and a zero-length segment
        ''' divides by zero, giving infinity or NaN.
        ''' </summary>
        Public Shared Function getElevationOfPointOnLineSegment(strLine As mikPoint, endLine As mikPoint, mpoint As mikPoint) As Double
            Dim d1 = dist2points(strLine, endLine, -1)
            Dim d2 = dist2points(strLine, mpoint, -1)
            Dim Ds = strLine.z - endLine.z

            Dim elevation As Double
            Dim diafora_ypswmatos = d2 * Ds / d1
            elevation = strLine.z - diafora_ypswmatos
            Return elevation

        End Function

        ''' <summary>
        ''' Evaluates at (px, py) the plane through the three triangle corners. s2 is twice the
        ''' signed plan area of the triangle, and d1, s1 and suderosDiplwn are the matching terms of
        ''' the plane equation solved for z. The result is exact inside the triangle and extends the
        ''' plane outside it, so callers test containment first.
        ''' </summary>
        Public Shared Function getElevationOfPointInsideTriangle(mpoint As mikPoint, mtriangle As mikTriangle) As Double

            Dim Ax As Double
            Dim Ay As Double
            Dim Az As Double

            Dim Bx As Double
            Dim By As Double
            Dim Bz As Double

            Dim Cx As Double
            Dim cy As Double
            Dim Cz As Double

            Dim px As Double
            Dim py As Double

            Dim elevationDiplwn As Double
            Dim s1 As Double
            Dim s2 As Double
            Dim suderosDiplwn As Double

            Dim d1 As Double


            Ax = mtriangle.vertex1.x
            Ay = mtriangle.vertex1.y
            Az = mtriangle.vertex1.z

            Bx = mtriangle.vertex2.x
            By = mtriangle.vertex2.y
            Bz = mtriangle.vertex2.z

            Cx = mtriangle.vertex3.x
            cy = mtriangle.vertex3.y
            Cz = mtriangle.vertex3.z

            px = mpoint.x
            py = mpoint.y

            d1 = Ay * (Cz - Bz) + By * (Az - Cz) + cy * (Bz - Az)

            s1 = Ax * (Cz - Bz) + Bx * (Az - Cz) + Cx * (Bz - Az)
            s2 = Ax * (By - cy) + Bx * (cy - Ay) + Cx * (Ay - By)


            suderosDiplwn = Az * (Bx * cy - Cx * By) + Bz * (Cx * Ay - Ax * cy) + Cz * (Ax * By - Bx * Ay)
            ' Example: corners (0,0,0), (1,0,0), (0,1,1) give d1 = 0, s1 = -1, s2 = 1 and
            ' suderosDiplwn = 0. The height is therefore py, so at (0.2, 0.5) it is 0.5.
            elevationDiplwn = (d1 * px - s1 * py + suderosDiplwn) / s2
            Return elevationDiplwn

        End Function

        ''' <summary>
        ''' Applies the same plane formula to bare coordinates. Callers that pass string coordinates
        ''' rely on implicit conversion to Double.
        ''' </summary>
        Public Shared Function getElevationOfPointInsideTriangle(x As Double, y As Double, mtriangle As mikTriangle) As Double

            Dim Ax As Double
            Dim Ay As Double
            Dim Az As Double

            Dim Bx As Double
            Dim By As Double
            Dim Bz As Double

            Dim Cx As Double
            Dim cy As Double
            Dim Cz As Double

            Dim elevationDiplwn As Double
            Dim s1 As Double
            Dim s2 As Double
            Dim suderosDiplwn As Double

            Dim d1 As Double

            Ax = mtriangle.vertex1.x
            Ay = mtriangle.vertex1.y
            Az = mtriangle.vertex1.z

            Bx = mtriangle.vertex2.x
            By = mtriangle.vertex2.y
            Bz = mtriangle.vertex2.z

            Cx = mtriangle.vertex3.x
            cy = mtriangle.vertex3.y
            Cz = mtriangle.vertex3.z

            d1 = Ay * (Cz - Bz) + By * (Az - Cz) + cy * (Bz - Az)

            s1 = Ax * (Cz - Bz) + Bx * (Az - Cz) + Cx * (Bz - Az)
            s2 = Ax * (By - cy) + Bx * (cy - Ay) + Cx * (Ay - By)

            suderosDiplwn = Az * (Bx * cy - Cx * By) + Bz * (Cx * Ay - Ax * cy) + Cz * (Ax * By - Bx * Ay)
            elevationDiplwn = (d1 * x - s1 * y + suderosDiplwn) / s2
            Return elevationDiplwn

        End Function

        ''' <summary>
        ''' Returns the plan distance, ignoring z. A round of 0 or more rounds to that many
        ''' decimals, and any negative value leaves the result unrounded. (0,0) to (3,4) gives 5.
        ''' </summary>
        Public Shared Function dist2points(p1 As mikPoint, p2 As mikPoint, Optional round As Integer = -1) As Double
            If round > -1 Then
                Return Math.Round(Math.Sqrt(Math.Pow((p1.x - p2.x), 2) + Math.Pow((p1.y - p2.y), 2)), round)
            Else
                Return Math.Sqrt(Math.Pow((p1.x - p2.x), 2) + Math.Pow((p1.y - p2.y), 2))
            End If
        End Function

        ''' <summary>
        ''' Returns the azimuth in radians, measured clockwise from the +y axis, from 0 up to but
        ''' not including 2π. From (0,0) to (1,1) it is atan(1) = π/4; to (1,-1) it is π - π/4; to
        ''' (-1,0) it is 3π/2. Coincident points match no branch, and the function then returns its
        ''' default value 0.
        ''' </summary>
        Public Shared Function goniaDieuthinis(Xstr As Double, Ystr As Double, Xend As Double, Yend As Double) As Double
            'gonia dieuthinshs me symvatikous axones 
            Dim dx = Xend - Xstr
            Dim dy = Yend - Ystr

            If dx > 0 And dy > 0 Then
                Return Math.Atan(Math.Abs(dx / dy))
            ElseIf dx > 0 And dy < 0 Then
                Dim atan = Math.Atan(Math.Abs(dx / dy))
                Return 180 * Math.PI / 180 - atan
            ElseIf dx < 0 And dy > 0 Then
                Dim atan = Math.Atan(Math.Abs(dx / dy))
                Return 360 * Math.PI / 180 - atan
            ElseIf dx < 0 And dy < 0 Then
                Dim atan = Math.Atan(Math.Abs(dx / dy))
                Return 180 * Math.PI / 180 + atan
            ElseIf dx > 0 And dy = 0 Then
                goniaDieuthinis = 90 * Math.PI / 180
            ElseIf dx < 0 And dy = 0 Then
                goniaDieuthinis = 270 * Math.PI / 180
            ElseIf dx = 0 And dy > 0 Then
                goniaDieuthinis = 0 * Math.PI / 180
            ElseIf dx = 0 And dy < 0 Then
                goniaDieuthinis = 180 * Math.PI / 180
            End If

        End Function

        ''' <summary>
        ''' Reverses goniaDieuthinis: it steps Distance along the azimuth, using sine for x and
        ''' cosine for y. From (10,10), distance 5 at π/2 gives (15,10), apart from the tiny
        ''' rounding of cos(π/2). Only x and y are set; z is zero and the other fields keep their
        ''' defaults.
        ''' </summary>
        Public Shared Function CalculatePointCoordsFromStartPointDistanceAndGoniaDiethinsis2(x As Double, y As Double, Distance As Double, goniaDieuthinsis As Double) As mikPoint
            Dim mpoint As New mikPoint
            mpoint.x = x + Distance * Math.Sin(goniaDieuthinsis)
            mpoint.y = y + Distance * Math.Cos(goniaDieuthinsis)
            mpoint.z = 0
            Return mpoint
        End Function

        ''' <summary>
        ''' Ray-casting test with a horizontal ray from the point toward x = 1e18. The vertex list
        ''' must be closed, repeating the first vertex at the end, because only consecutive pairs
        ''' form edges, and an odd count of crossed edges means inside. Example: triangle
        ''' (0,0),(4,0),(0,4) and point (1,1). The bottom edge is skipped as parallel, the slanted
        ''' edge is crossed at x = 3, and the left edge at x = 0 lies behind the point, so the count
        ''' is 1.
        ''' </summary>
        Public Shared Function isPointInsidePolygonDeksia(KorifesPolygomou As List(Of mikPoint), simio1 As mikPoint) As Boolean

            Dim i As Integer
            Dim m As Integer

            Dim to_s_AΚ As Double
            Dim to_t_AK As Double
            Dim to_denominator As Double

            Dim cx As Double
            Dim cy As Double
            cx = simio1.x
            cy = simio1.y

            Dim ex As Double = 1.0E+18
            Dim ey As Double = simio1.y
            For i = 0 To KorifesPolygomou.Count - 2
                Dim sx As Double = KorifesPolygomou(i).x
                Dim sy As Double = KorifesPolygomou(i).y
                Dim tx As Double = KorifesPolygomou(i + 1).x
                Dim ty As Double = KorifesPolygomou(i + 1).y
                to_denominator = (ty - sy) * (ex - cx) - (tx - sx) * (ey - cy)
                ' Edges parallel to the ray, which here means horizontal edges, give a zero
                ' denominator and are never counted.
                If to_denominator = 0 Then
                    Continue For
                End If
                to_s_AΚ = (tx - sx) * (cy - sy) - (ty - sy) * (cx - sx)
                to_t_AK = (ex - cx) * (cy - sy) - (ey - cy) * (cx - sx)

                If to_denominator = 0 And to_s_AΚ = 0 And to_t_AK = 0 Then Continue For
                ' t is the position along the edge where it reaches the point's y, and s is the
                ' position along the ray. A ray through a polygon vertex gives t = 0 on one edge
                ' and t = 1 on the other, so both edges are counted.
                Dim t As Double = to_t_AK / to_denominator
                Dim s As Double = to_s_AΚ / to_denominator
                If s >= 0 AndAlso s <= 1 AndAlso t >= 0 AndAlso t <= 1 Then m += 1
            Next


            If m Mod 2 = 0 Then
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Runs the same test with the ray toward x = -1e18. isPointInsideTriangle accepts a point
        ''' when either ray finds an odd count, so a ray that hits a vertex on one side can be
        ''' covered by the ray on the other side.
        ''' </summary>
        Public Shared Function isPointInsidePolygonAristera(KorifesPolygomou As List(Of mikPoint), simio1 As mikPoint) As Boolean


            'Αλγοριθμος :

            'απο τις κορυφες του πολυγωνου:
            '            λαμβανεται ζευγαρια απο πληθος n , για να δημιουργηθουν τα n-1 ευθυγραμμα τμηματα μαζευοντας κορυφε 0-1 , 1-2 , κ.ο.κ


            'για καθε ακμη(ευθυγραμμο τμημα του πολυγωνου που εξετάζεται) με αρχή S(sxisimio) και τέλος Τ(telikosSimio)
            '   εφαρμόζεται ο παρακάτω αλγόριθμος:

            'To_denominator = (Ty - Sy)*(Ex - Cx) - (Tx - Sx)*(Ey - Cy)
            'To_s_AK = [( Tx - Sx )( Cy - Sy ) - ( Ty - Sy )( Cx - Sx )]
            'To_t_AK = [( Ex - Cx )( Cy - Sy ) - ( Ey - Cy )( Cx - Sx )]
            't = to_t_AK/to_denominator
            's = to_s_AK/to_denominator

            'Note: If 0 <= s <= 1 and 0 <= t <= 1 then line segments CE and ST intersect.

            Dim i As Integer
            Dim m As Integer

            Dim to_s_AΚ As Double
            Dim to_t_AK As Double
            Dim to_denominator As Double

            Dim cx As Double          'arxiko simio
            Dim cy As Double
            cx = simio1.x
            cy = simio1.y


            Dim ex As Double = -1.0E+18          'telikos simio
            Dim ey As Double = simio1.y
            For i = 0 To KorifesPolygomou.Count - 2
                Dim sx As Double = KorifesPolygomou(i).x
                Dim sy As Double = KorifesPolygomou(i).y
                Dim tx As Double = KorifesPolygomou(i + 1).x
                Dim ty As Double = KorifesPolygomou(i + 1).y
                to_denominator = (ty - sy) * (ex - cx) - (tx - sx) * (ey - cy)
                If to_denominator = 0 Then
                    Continue For
                End If
                to_s_AΚ = (tx - sx) * (cy - sy) - (ty - sy) * (cx - sx)
                to_t_AK = (ex - cx) * (cy - sy) - (ey - cy) * (cx - sx)

                If to_denominator = 0 And to_s_AΚ = 0 And to_t_AK = 0 Then Continue For
                Dim t As Double = to_t_AK / to_denominator
                Dim s As Double = to_s_AΚ / to_denominator
                If s >= 0 AndAlso s <= 1 AndAlso t >= 0 AndAlso t <= 1 Then m += 1
            Next

            If m Mod 2 = 0 Then
                Return False
            Else
                Return True
            End If


        End Function

        ''' <summary>
        ''' Compares x and y with each corner exactly, without rounding; z is ignored.
        ''' </summary>
        Public Shared Function isPointAtTrigonoVertices(mtriangle As mikTriangle, mpoint As mikPoint) As Boolean
            If mpoint.x = mtriangle.vertex1.x And mpoint.y = mtriangle.vertex1.y Then
                Return True
            ElseIf mpoint.x = mtriangle.vertex2.x And mpoint.y = mtriangle.vertex2.y Then
                Return True
            ElseIf mpoint.x = mtriangle.vertex3.x And mpoint.y = mtriangle.vertex3.y Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Accepts a point when the rightward ray test, the leftward ray test, the exact corner
        ''' test or the 3-decimal edge test says so, tried in that order and stopping at the first
        ''' success. Points on a boundary therefore belong to every triangle that shares it, and
        ''' callers take the first one in list order.
        ''' </summary>
        Public Shared Function isPointInsideTriangle(mpoint As mikPoint, mtriangle As mikTriangle) As Boolean
            Dim triangleVertices As New List(Of mikPoint)
            triangleVertices.Add(mtriangle.vertex1)
            triangleVertices.Add(mtriangle.vertex2)
            triangleVertices.Add(mtriangle.vertex3)
            triangleVertices.Add(mtriangle.vertex1)

            Dim check1 As Boolean = isPointInsidePolygonDeksia(triangleVertices, mpoint)
            If check1 Then
                Return True
            End If
            Dim check2 As Boolean = isPointInsidePolygonAristera(triangleVertices, mpoint)
            If check2 Then
                Return True
            End If


            Dim check3 As Boolean = isPointAtTrigonoVertices(mtriangle, mpoint)
            If check3 Then
                Return True
            End If

            Dim check4 As Boolean = isPointOnLineSegmentOfTriangle(mtriangle, mpoint)
            If check4 Then
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' Returns True only when the two segments cross at a point that is not an end of segment
        ''' a, compared at 3 decimals; touching at an end of b still counts. For a from (0,0) to
        ''' (2,0) and b from (1,-1) to (1,1), s = t = 0.5 and the crossing is (1,0), so the result
        ''' is True. Moving b to x = 2 puts the crossing at the end of a and gives False.
        ''' </summary>
        Public Function check2LinesTemnonatai(a1 As mikPoint, a2 As mikPoint, b3 As mikPoint, b4 As mikPoint) As Boolean
            'Τσεκαρει αν 2 ευθύγραμμα τμήματα τέμνονται 

            '            For each line segment, say from (x1, y1) to (x2, y2) and from (x3, y3) to (x4, y4), and consider the parametric form of those lines:
            'x = x1 + s(x2 - x1),   y = y1 + s(y2 - y1)   , 0 < s < 1
            'x = x3 + t(x4 - x3),   y = y3 + t(y4 - y3)   , 0 < t < 1
            'Note: The endpoints of each segment are at s = 0 and s = 1 and for t .

            'The lines will intersect if and only if there is a solution for s and t in the region s = [0,1], t = [0,1] .
            'The solution occurs where

            'x1 + s*(x2 - x1) = x3 + t*(x4 - x3)   and 
            'y1 + s*(y2 - y1) = y3 + t*(y4 - y3)

            'You can solve for s and t as


            ' to_s_AΚ = [( Tx - Sx )( Cy - Sy ) - ( Ty - Sy )( Cx - Sx )]
            ' to_t_AK = [( Ex - Cx )( Cy - Sy ) - ( Ey - Cy )( Cx - Sx )]
            ' s = to_s_AK / to_denominator
            ' t = to_t_AK / to_denominator
            '
            'Note: If to_denominator is zero then the lines will be parallel and will never intersect.

            'If you only need to determine whether the segments do or do not cross,
            ' then you need to check only whether 0 <= s <= 1 and 0 <= t <= 1.

            'Note: If 0 <= s <= 1 and 0 <= t <= 1 then the line segments cross,
            ' and the point where they cross can be found by substituting s or t 
            'into the line equations for either segment. 
            'So the point where they cross is x = x1 + s*(x2 - x1) and y = y1 + s*(y2 - y1) .

            Dim a_X_1 As Double
            Dim a_y_1 As Double
            Dim a_X_2 As Double
            Dim a_y_2 As Double

            Dim b_x_3 As Double
            Dim b_y_3 As Double
            Dim b_x_4 As Double
            Dim b_y_4 As Double

            a_X_1 = a1.x
            a_y_1 = a1.y
            a_X_2 = a2.x
            a_y_2 = a2.y

            b_x_3 = b3.x
            b_y_3 = b3.y
            b_x_4 = b4.x
            b_y_4 = b4.y

            Dim to_s_AΚ As Double
            Dim to_t_AK As Double
            Dim to_denominator As Double

            to_denominator = (b_y_4 - b_y_3) * (a_X_2 - a_X_1) - (b_x_4 - b_x_3) * (a_y_2 - a_y_1)

            If to_denominator = 0 Then
                Return False
            End If

            to_s_AΚ = (b_x_4 - b_x_3) * (a_y_1 - b_y_3) - (b_y_4 - b_y_3) * (a_X_1 - b_x_3)
            to_t_AK = (a_X_2 - a_X_1) * (a_y_1 - b_y_3) - (a_y_2 - a_y_1) * (a_X_1 - b_x_3)


            If to_denominator = 0 And to_s_AΚ = 0 And to_t_AK = 0 Then
                Return False
            End If

            '            Note: If 0 <= s <= 1 and 0 <= t <= 1 then the line segments cross,
            ' and the point where they cross can be found by substituting s or t 
            ' into the line equations for either segment. 
            ' So the point where they cross is x = x1 + s*(x2 - x1) and y = y1 + s*(y2 - y1) .

            Dim t As Double
            Dim s As Double

            t = to_t_AK / to_denominator

            s = to_s_AΚ / to_denominator

            If s >= 0 AndAlso s <= 1 AndAlso t >= 0 AndAlso t <= 1 Then

                Dim xtomi As Double
                Dim ytomi As Double
                xtomi = Math.Round(a_X_1 + s * (a_X_2 - a_X_1), 3)
                ytomi = Math.Round(a_y_1 + s * (a_y_2 - a_y_1), 3)

                ' And binds tighter than Or, so this reads as a match with a1 Or a match with a2.
                ' A crossing at either end of segment a, to 3 decimals, is rejected.
                If (xtomi = Math.Round(a_X_1, 3) And ytomi = Math.Round(a_y_1, 3) Or xtomi = Math.Round(a_X_2, 3) And ytomi = Math.Round(a_y_2, 3)) Then
                    Return False
                Else
                    Return True

                End If

            End If

            Return False

        End Function

        ''' <summary>
        ''' Returns True as soon as the segment crosses one triangle edge at a point other than its
        ''' own ends. The segment ends are rounded to 3 decimals before the test, but the triangle
        ''' corners are not. The closed corner list in the ArrayList supplies the three edges as
        ''' consecutive pairs, and each item is converted back to mikPoint when read.
        ''' </summary>
        Public Shared Function checkLineAndTriangleTemnontai(simio_line_1 As mikPoint, simio_line_2 As mikPoint, trigono_tin As mikTriangle) As Boolean

            Dim a1_X As Double      'simio pou arxizei to 1o line
            Dim a1_y As Double
            Dim a2_X As Double
            Dim a2_Y As Double
            Dim ar_simiwn As ArrayList


            ar_simiwn = New ArrayList()
            ar_simiwn.Add(trigono_tin.vertex1)
            ar_simiwn.Add(trigono_tin.vertex2)
            ar_simiwn.Add(trigono_tin.vertex3)
            ar_simiwn.Add(trigono_tin.vertex1)

            a1_X = Math.Round(simio_line_1.x, 3)
            a1_y = Math.Round(simio_line_1.y, 3)
            a2_X = Math.Round(simio_line_2.x, 3)
            a2_Y = Math.Round(simio_line_2.y, 3)


            For th_g_i = 0 To 2
                Dim p3 As mikPoint = Nothing
                Dim p4 As mikPoint = Nothing
                p3 = ar_simiwn(th_g_i)
                p4 = ar_simiwn(th_g_i + 1)

                Dim b_x_3 As Double = p3.x
                Dim b_y_3 As Double = p3.y
                Dim b_x_4 As Double = p4.x
                Dim b_y_4 As Double = p4.y

                Dim temnontai As Boolean

                ' A zero denominator means the edge is parallel to the segment, and that edge is
                ' skipped. A segment lying along an edge is therefore not reported by that edge.
                Dim to_denominator As Double = (b_y_4 - b_y_3) * (a2_X - a1_X) - (b_x_4 - b_x_3) * (a2_Y - a1_y)
                If to_denominator = 0 Then
                    temnontai = False
                    Continue For
                End If

                Dim to_s_AΚ As Double = (b_x_4 - b_x_3) * (a1_y - b_y_3) - (b_y_4 - b_y_3) * (a1_X - b_x_3)
                Dim to_t_AK As Double = (a2_X - a1_X) * (a1_y - b_y_3) - (a2_Y - a1_y) * (a1_X - b_x_3)

                If to_denominator = 0 And to_s_AΚ = 0 And to_t_AK = 0 Then
                    temnontai = False
                Else
                    Dim s As Double = to_s_AΚ / to_denominator
                    Dim t As Double = to_t_AK / to_denominator
                    If s >= 0 AndAlso s <= 1 AndAlso t >= 0 AndAlso t <= 1 Then
                        Dim xtomi As Double = Math.Round(a1_X + s * (a2_X - a1_X), 3)
                        Dim ytomi As Double = Math.Round(a1_y + s * (a2_Y - a1_y), 3)
                        ' As in check2LinesTemnonatai, a crossing at either rounded end of the
                        ' segment does not count. A segment whose only contact with the edges is
                        ' at its ends returns False.
                        If xtomi = a1_X And ytomi = a1_y Or xtomi = a2_X And ytomi = a2_Y Then
                            temnontai = False
                        Else
                            Return True
                        End If
                        temnontai = False
                    End If
                End If

            Next

            Return False

        End Function

        ''' <summary>
        ''' Intersects the lines through (x1,y1)-(x2,y2) and (x3,y3)-(x4,y4) and returns three
        ''' strings: x, y and a status. N is the position along the first segment and M along the
        ''' second. The point is computed on the first line even when it lies outside both segments.
        ''' The status is "intersect" when either N or M lies between 0 and 1, and "do not
        ''' intersect" only when both lie outside.
        ''' </summary>
        Public Shared Function calculateIntersectionPointOf2Lines(x1 As Double, y1 As Double, x2 As Double, y2 As Double,
                                                    x3 As Double, y3 As Double, x4 As Double, y4 As Double) As String()

            'na mhn ti parei an einai manwma h parallhla

            Dim toReturn(2) As String
            Dim M As Double
            Dim N As Double

            Dim to_denominator As Double
            Dim to_s_AΚ As Double
            Dim to_t_AK As Double

            to_denominator = (y4 - y3) * (x2 - x1) - (x4 - x3) * (y2 - y1)
            to_t_AK = (x4 - x3) * (y1 - y3) - (y4 - y3) * (x1 - x3)
            to_s_AΚ = (x2 - x1) * (y1 - y3) - (y2 - y1) * (x1 - x3)

            ' Coinciding lines have both numerators zero as well as the denominator, so this test
            ' has to come before the plain parallel test. Both tests return Nothing for the
            ' coordinates.
            If to_denominator = 0 And to_t_AK = 0 And to_s_AΚ = 0 Then
                toReturn(0) = Nothing
                toReturn(1) = Nothing
                toReturn(2) = "coincide"
                Return toReturn
            End If

            If to_denominator = 0 Then
                toReturn(0) = Nothing
                toReturn(1) = Nothing
                toReturn(2) = "parallel"
                Return toReturn
            End If

            N = to_t_AK / to_denominator
            M = to_s_AΚ / to_denominator

            Dim x As Double = x1 + N * (x2 - x1)
            Dim y As Double = y1 + N * (y2 - y1)

            If N >= 0 And N <= 1 And M >= 0 And M <= 1 Then
                toReturn(0) = CStr(x)
                toReturn(1) = CStr(y)
                toReturn(2) = "intersect"
                Return toReturn
            ElseIf N >= 0 And N <= 1 Then
                toReturn(0) = CStr(x)
                toReturn(1) = CStr(y)
                toReturn(2) = "intersect"
                Return toReturn
            ElseIf M >= 0 And M <= 1 Then
                toReturn(0) = CStr(x)
                toReturn(1) = CStr(y)
                toReturn(2) = "intersect"
                Return toReturn
            Else
                toReturn(0) = CStr(x)
                toReturn(1) = CStr(y)
                toReturn(2) = "do not intersect"
                Return toReturn
            End If

        End Function

        ''' <summary>
        ''' Computes the same intersection for mikPoint ends. Here a is the position along p1-p2 and
        ''' b the position along p3-p4, with the two numerator names swapped relative to the
        ''' overload above. "intersect" needs both a and b between 0 and 1, ends included, and every
        ''' other case with a point says "do not intersect". For p1 (0,0), p2 (2,0), p3 (1,-1), p4
        ''' (1,1) the denominator is 4 and a = b = 0.5, giving "intersect" at (1,0).
        ''' </summary>
        Public Shared Function calculateIntersectionPointOf2Lines(p1 As mikPoint, p2 As mikPoint, p3 As mikPoint, p4 As mikPoint) As String()

            Dim x1 As Double = p1.x
            Dim y1 As Double = p1.y
            Dim x2 As Double = p2.x
            Dim y2 As Double = p2.y
            Dim x3 As Double = p3.x
            Dim y3 As Double = p3.y
            Dim x4 As Double = p4.x
            Dim y4 As Double = p4.y

            Dim toReturn(2) As String
            Dim a As Double
            Dim b As Double

            Dim to_denominator As Double
            Dim to_s_AΚ As Double
            Dim to_t_AK As Double

            to_denominator = (y4 - y3) * (x2 - x1) - (x4 - x3) * (y2 - y1)
            to_s_AΚ = (x4 - x3) * (y1 - y3) - (y4 - y3) * (x1 - x3)
            to_t_AK = (x2 - x1) * (y1 - y3) - (y2 - y1) * (x1 - x3)

            If to_denominator = 0 And to_t_AK = 0 And to_s_AΚ = 0 Then
                toReturn(0) = Nothing
                toReturn(1) = Nothing
                toReturn(2) = "coincide"
                Return toReturn
            End If

            If to_denominator = 0 Then
                toReturn(0) = Nothing
                toReturn(1) = Nothing
                toReturn(2) = "parallel"
                Return toReturn
            End If

            a = to_s_AΚ / to_denominator
            b = to_t_AK / to_denominator

            Dim x As Double = x1 + a * (x2 - x1)
            Dim y As Double = y1 + a * (y2 - y1)

            If a >= 0 And a <= 1 And b >= 0 And b <= 1 Then
                toReturn(0) = CStr(x)
                toReturn(1) = CStr(y)
                toReturn(2) = "intersect"
                Return toReturn
            ElseIf a >= 0 And a <= 1 Then
                toReturn(0) = CStr(x)
                toReturn(1) = CStr(y)
                toReturn(2) = "do not intersect"
                Return toReturn
            ElseIf b >= 0 And b <= 1 Then
                toReturn(0) = CStr(x)
                toReturn(1) = CStr(y)
                toReturn(2) = "do not intersect"
                Return toReturn
            Else
                toReturn(0) = CStr(x)
                toReturn(1) = CStr(y)
                toReturn(2) = "do not intersect"
                Return toReturn
            End If

        End Function

        ''' <summary>
        ''' Crosses the segment p1-p2 with the three triangle edges in turn (V-W, W-U, U-V) and
        ''' returns one point for each edge the mikPoint overload reports as "intersect", so zero to
        ''' three points. Each point takes its height from this triangle's plane and has hasZ True.
        ''' A crossing at a triangle corner lies on two edges and comes back twice.
        ''' </summary>
        Public Shared Function calculateIntersectionPointOfLineAndTriangle2(p1 As mikPoint, p2 As mikPoint, mtriangle As mikTriangle) As List(Of mikPoint)
            Dim V As mikPoint = Nothing
            Dim W As mikPoint = Nothing
            Dim U As mikPoint = Nothing
            Dim resultsIntersect As String()

            V = mtriangle.vertex1
            W = mtriangle.vertex2
            U = mtriangle.vertex3

            Dim listWithIntersectionMpoints As New List(Of mikPoint)

            resultsIntersect = calculateIntersectionPointOf2Lines(p1, p2, V, W)
            If resultsIntersect(2) = "intersect" Then

                Dim intersect_mPoint As New mikPoint
                ' The coordinates come back as text from CStr and are turned into Double by
                ' implicit conversion, both here and in the elevation call.
                intersect_mPoint.x = resultsIntersect(0)
                intersect_mPoint.y = resultsIntersect(1)
                intersect_mPoint.z = mathMikotomi.getElevationOfPointInsideTriangle(resultsIntersect(0), resultsIntersect(1), mtriangle)
                intersect_mPoint.hasZ = True
                listWithIntersectionMpoints.Add(intersect_mPoint)
            End If

            resultsIntersect = calculateIntersectionPointOf2Lines(p1, p2, W, U)
            If resultsIntersect(2) = "intersect" Then

                Dim intersect_mPoint As New mikPoint
                intersect_mPoint.x = resultsIntersect(0)
                intersect_mPoint.y = resultsIntersect(1)
                intersect_mPoint.z = mathMikotomi.getElevationOfPointInsideTriangle(resultsIntersect(0), resultsIntersect(1), mtriangle)
                intersect_mPoint.hasZ = True
                listWithIntersectionMpoints.Add(intersect_mPoint)
            End If

            resultsIntersect = calculateIntersectionPointOf2Lines(p1, p2, U, V)
            If resultsIntersect(2) = "intersect" Then

                Dim intersect_mPoint As New mikPoint
                intersect_mPoint.x = resultsIntersect(0)
                intersect_mPoint.y = resultsIntersect(1)
                intersect_mPoint.z = mathMikotomi.getElevationOfPointInsideTriangle(resultsIntersect(0), resultsIntersect(1), mtriangle)
                intersect_mPoint.hasZ = True
                listWithIntersectionMpoints.Add(intersect_mPoint)
            End If

            Return listWithIntersectionMpoints
        End Function

        ''' <summary>
        ''' Returns the height from the first triangle, in list order, whose plan contains the
        ''' point. The ByRef flag is always overwritten: True on a match, False otherwise. With no
        ''' containing triangle or an empty list the result is 0 and the flag is False.
        ''' </summary>
        Public Shared Function calculateElevationOfAPointInsideSurfase(mpoint As mikPoint, surfase As List(Of mikTriangle), ByRef pointIsInsideSurface As Boolean) As Double
            Dim isInsideTriangle As Boolean
            Dim elevation As Double
            For Each tr As mikTriangle In surfase
                isInsideTriangle = isPointInsideTriangle(mpoint, tr)
                If isInsideTriangle Then
                    elevation = getElevationOfPointInsideTriangle(mpoint, tr)
                    pointIsInsideSurface = True
                    Exit For
                End If
            Next

            ' isInsideTriangle keeps the result of the last triangle tested, so it is True here
            ' only when the loop exited on a match.
            If Not isInsideTriangle Then
                'mpoint not in any triangle, give elevation zero neglect it
                elevation = 0
                pointIsInsideSurface = False
            End If

            Return elevation
        End Function

        ''' <summary>
        ''' Returns the smallest z in the list, starting from 1e12, which is also the result for an
        ''' empty list. hasZ is not consulted, so points off the surface with z 0 take part.
        ''' </summary>
        Public Shared Function findMinZFromListOfPoints(mPoints As List(Of mikPoint)) As Double
            Dim min_z = 1.0E+12
            For Each mp As mikPoint In mPoints
                If mp.z < min_z Then
                    min_z = mp.z
                End If
            Next
            Return min_z
        End Function

        ''' <summary>
        ''' Returns the longest text length of z or apostasiApoArxiAksona, each rounded to 2
        ''' decimals, over all points; signs and the decimal separator count as characters. A point
        ''' with z 123.456 and distance 1500 gives 6 for 123.46 and 4 for 1500, so 6. An empty list
        ''' gives 0.
        ''' </summary>
        Public Shared Function maxNumberOfDigitsFromIpsometroAndApostasiApoArxiFromListOfMikPoints(mPoints As List(Of mikPoint)) As Integer
            Dim max_number_of_digits As Integer = 0

            For Each mp As mikPoint In mPoints
                Dim numberOfDigitsIpsometro = CStr(Math.Round(mp.z, 2)).Length
                Dim numberOfDigitsApostasiApoArxi = CStr(Math.Round(mp.apostasiApoArxiAksona, 2)).Length

                Dim maxNumberOfDigits = System.Math.Max(numberOfDigitsIpsometro, numberOfDigitsApostasiApoArxi)

                If maxNumberOfDigits > max_number_of_digits Then
                    max_number_of_digits = maxNumberOfDigits
                End If
            Next

            Return max_number_of_digits
        End Function

        ''' <summary>
        ''' Compares points in plan after rounding x and y to 3 decimals each; z is ignored and the
        ''' first match returns. Because of the rounding the outcome depends on where values fall.
        ''' 1.2346 and 1.2354 both become 1.235 and match, while 1.2344 and 1.2346 become 1.234 and
        ''' 1.235 and do not, although they are closer.
        ''' </summary>
        Public Shared Function checkIfPointExistInListOfPoints(listOfPoints As List(Of mikPoint), mpoint As mikPoint) As Boolean
            For Each mp As mikPoint In listOfPoints
                If (Math.Round(mp.x, 3) = Math.Round(mpoint.x, 3)) And (Math.Round(mp.y, 3) = Math.Round(mpoint.y, 3)) Then
                    Return True
                End If
            Next
            Return False
        End Function

    End Class
End Class
