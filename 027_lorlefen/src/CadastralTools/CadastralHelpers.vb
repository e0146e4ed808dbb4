' Holds program-wide shared state as public module fields, together with helpers for survey
' geometry, coordinate transformation, code checks, licensing, registry flags, network probes and
' images. The segment helpers share one parametric test. For segments AB and CD they compute the
' cross product h of the two direction vectors and the parameters t = f/h and u = g/h, and accept
' a hit when both lie in [0,1]. The transform helpers pass control and target coordinate lists to
' Class_metasximatismoi objects, compute the parameters first and only then transform. The licence
' helpers copy values from LicenseService into module fields, which keep their negative defaults
' until those loaders run.
Imports lorlefen
Imports lorlefen.Class_DxfToCad
Imports dt_dl4.scEntities


Namespace CadastralTools
Partial Module CadastralHelpers
    Public SearchRadius As Double = 4
    Public TitleText As String = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(301088)
    Public PrintDpi As Integer = 400
    ''' <summary>
    ''' ArrayList fields are untyped, so their elements come out as Object and are converted when
    ''' assigned to typed variables.
    ''' </summary>
    Public SourcePoints As New ArrayList
    Public TargetPoints As New ArrayList
    Public OutputPath As String
    Public ReferencePoints As New ArrayList

    ''' <summary>
    ''' Coordinates must match exactly, with no tolerance, and the first match wins. When nothing
    ''' matches, label is left unchanged.
    ''' </summary>
    Public Function TryFindLabel(point As SurveyPoint, myListOfPoints As List(Of SurveyPoint), ByRef label As String) As Boolean

        ' The test uses And, so both coordinate comparisons always run, and X = 100.0 against
        ' 100.0000001 counts as different.
        TryFindLabel = False
        Dim p As SurveyPoint

        For Each p In myListOfPoints
            If p.X = point.X And p.Y = point.Y Then
                TryFindLabel = True
                ' On a hit the label is taken from the matched point's aa field, and Exit For
                ' stops the scan so later duplicates are never read.
                label = p.aa


                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Builds code as a timestamp, formatted with a pattern from ekyHrWWdEQ, followed by six
    ''' characters drawn from chars. Each index comes from rnd.Next(0, 35), which yields 0 to 34, so
    ''' chars must be at least 35 characters long or Substring throws.
    ''' </summary>
    Public Sub GenerateRandomCode(ByRef code As String)
        Dim datePart, c1, c2, c3, c4, c5, c6 As String
        Dim chars As String = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(301268)
        datePart = DateTime.Now.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(301344))
        Dim rnd As New Random
        Dim i1 As Integer = rnd.Next(0, 35)
        c1 = chars.Substring(i1, 1)
        ' Randomize reseeds the VB Rnd generator, not rnd, so all six characters follow from the
        ' single time-based seed of rnd.
        Randomize()
        Dim i2 As Integer = rnd.Next(0, 35)
        c2 = chars.Substring(i2, 1)
        Randomize()
        Dim i3 As Integer = rnd.Next(0, 35)
        c3 = chars.Substring(i3, 1)
        Randomize()
        Dim i4 As Integer = rnd.Next(0, 35)
        c4 = chars.Substring(i4, 1)
        Randomize()
        Dim i5 As Integer = rnd.Next(0, 35)
        c5 = chars.Substring(i5, 1)
        Dim i6 As Integer = rnd.Next(0, 35)
        c6 = chars.Substring(i6, 1)
        code = datePart + c1 + c2 + c3 + c4 + c5 + c6
    End Sub

    ''' <summary>
    ''' Checks every point against inclusive bounds, X in [80000, 1050000] and Y in [3760000,
    ''' 4660000], and returns False at the first point outside them. An empty list returns True. For
    ''' example, (500000, 4200000) passes, while (70000, 4200000) fails on X.
    ''' </summary>
    Public Function ArePointsInGridRange(tPoints As List(Of SurveyPoint)) As Boolean
        Dim inRange As Boolean
        For Each p As SurveyPoint In tPoints
            inRange = True
            If p.X < 80000 Or p.X > 1050000 Then inRange = False
            If p.Y < 3760000 Or p.Y > 4660000 Then inRange = False
            If Not inRange Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Drives the omoiotitas object in a fixed order. Both control coordinate lists are assigned
    ''' before calculate_parameteres, and coords_to_transform is set and transformed only once the
    ''' parameters exist. Results come back through the ByRef arguments: transformedCoords from
    ''' transformed_coords and parameters from calculatedParameters.
    ''' </summary>
    Public Sub ApplySimilarityTransform(start_calc_coords As List(Of Double), end_calc_coords As List(Of Double), coords_to_transform As List(Of Double), ByRef transformedCoords As List(Of Double), ByRef parameters As List(Of String))
        Dim transform As New Class_metasximatismoi.omoiotitas
        transform.start_calc_coords = start_calc_coords
        transform.end_calc_coords = end_calc_coords
        transform.calculate_parameteres()
        transform.coords_to_transform = coords_to_transform
        transform.calculate_transformed_coords()
        transformedCoords = transform.transformed_coords
        parameters = transform.calculatedParameters()
    End Sub

    ''' <summary>
    ''' Same sequence as ApplySimilarityTransform but with afinikos, whose calculate_parameters is
    ''' spelled differently and whose calculate_transformed_coords also receives the list as an
    ''' argument besides the property assignment.
    ''' </summary>
    Public Sub ApplyAffineTransform(start_calc_coords As List(Of Double), end_calc_coords As List(Of Double), coords_to_transform As List(Of Double), ByRef transformedCoords As List(Of Double), ByRef parameters As List(Of String))
        Dim transform As New Class_metasximatismoi.afinikos
        transform.start_calc_coords = start_calc_coords
        transform.end_calc_coords = end_calc_coords
        transform.calculate_parameters()
        transform.coords_to_transform = coords_to_transform
        transform.calculate_transformed_coords(coords_to_transform)
        transformedCoords = transform.transformed_coords
        parameters = transform.calculatedParameters()
    End Sub

    ''' <summary>
    ''' One text item with its layer name and height; instances are collected in the TextEntries
    ''' field.
    ''' </summary>
    Public Structure TextEntry
        Dim Text As String
        Dim Layer As String

        Dim Height As Double
    End Structure
    ''' <summary>
    ''' Tests whether segments AB and CD meet at a point that is not an end of AB, by solving A +
    ''' t(B - A) = C + u(D - C). Here h is the cross product of the two direction vectors, and f and
    ''' g are the numerators for t and u. Example: A(0,0), B(2,2), C(0,2), D(2,0) give h = -8, f =
    ''' -4 and g = -4, so t = u = 0.5. The meeting point (1,1) is neither A nor B, so the result is
    ''' True.
    ''' </summary>
    Public Function DoSegmentsCross(a As SurveyPoint, b As SurveyPoint, c As SurveyPoint, d As SurveyPoint) As Boolean
        DoSegmentsCross = False
        Dim a1 As Double
        Dim b1 As Double
        Dim a2 As Double
        Dim b2 As Double
        Dim c1 As Double
        Dim d1 As Double
        Dim c2 As Double
        Dim d2 As Double
        Dim h As Double
        Dim f As Double
        Dim g As Double
        ' Line AB represented as a1x + b1y = c1 
        a1 = a.X
        b1 = a.Y

        a2 = b.X
        b2 = b.Y
        ' Line CD represented as a2x + b2y = c2 
        c1 = c.X

        d1 = c.Y

        c2 = d.X

        d2 = d.Y


        h = (d2 - d1) * (a2 - a1) - (c2 - c1) * (b2 - b1)
        ' A zero h means the segments are parallel or collinear, so overlapping collinear segments
        ' also return False here.
        If h = 0 Then
            'Metagenesteres parallhles  h e dressinide poreidad pi

            Return False


        End If


        f = ((c2 - c1) * (b1 - d1) - (d2 - d1) * (a1 - c1))
        g = ((a2 - a1) * (b1 - d1) - (b2 - b1) * (a1 - c1))

        ' Return true if line segments AB and CD intersect 
        If (h = 0 And f = 0 And g = 0) Then

            DoSegmentsCross = False
            Exit Function

        End If

        Dim t As Double = f / h
        Dim u As Double = g / h

        ' Both parameters within [0,1] means the meeting point lies on both segments, end points
        ' included.
        If (t >= 0.0 AndAlso t <= 1.0 AndAlso u >= 0.0 AndAlso u <= 1.0) Then

            ' The meeting point and the ends A and B are rounded to 3 decimals before comparing,
            ' so a hit within about 0.0005 of an end of AB counts as touching that end.
            Dim x As Double = Math.Round(a1 + t * (a2 - a1), 3)
            Dim y As Double = Math.Round(b1 + t * (b2 - b1), 3)

            ' And binds tighter than Or, so this reads (x,y) = A or (x,y) = B. Only the ends of AB
            ' are excluded; a hit at C or D that lies inside AB still returns True.
            If (x = Math.Round(a1, 3) And y = Math.Round(b1, 3) Or x = Math.Round(a2, 3) And y = Math.Round(b2, 3)) Then

                'Someio toy shmeioy etmhs mias kai ths idias linhs

                DoSegmentsCross = False
            Else
                Return True

            End If

            DoSegmentsCross = False
        End If

    End Function
    ''' <summary>
    ''' Shows lorlefen_msg_form modally with a in Label1 and b in Label2; the call blocks until the
    ''' dialog closes.
    ''' </summary>
    Public Sub ShowMessageDialog(a As String, b As String)
        Dim f As New lorlefen_msg_form
        f.Label1.Text = a
        f.Label2.Text = b
        f.ShowDialog()

    End Sub

    ''' <summary>
    ''' Same as ShowMessageDialog but with lorlefen_msg_form2.
    ''' </summary>
    Public Sub ShowAlternateMessageDialog(a As String, b As String)
        Dim f As New lorlefen_msg_form2
        f.Label1.Text = a
        f.Label2.Text = b
        f.ShowDialog()

    End Sub


    ''' <summary>
    ''' Accepts a when the integer it holds, divided by 4, has 8 characters and its digit pairs at
    ''' positions (0,7), (1,5), (2,3) and (4,6) each sum to 9. Any conversion failure, including
    ''' non-numeric text or a value beyond Integer range, lands in Catch and gives False. Example:
    ''' "49459032" / 4 = 12364758, whose pairs 1+8, 2+7, 3+6 and 4+5 all give 9, so it is accepted.
    ''' </summary>
    Public Function IsValidChecksumCode(a As String) As Boolean

        Try

            Dim codeint As Integer
            ' The implicit String-to-Integer conversion throws on text that is not a number, which
            ' the Catch turns into False.
            codeint = a

            ' The / operator divides in floating point, and storing the result in an Integer
            ' rounds it to the nearest whole number with halves going to even. So 10 / 4 = 2.5 is
            ' stored as 2.
            codeint = codeint / 4
            Dim Str As String
            Str = CStr(codeint)
            ' The length counts a minus sign, so a negative quotient with 7 digits passes this
            ' check but then fails when CInt meets "-", ending in Catch.
            If Str.Length <> 8 Then
                IsValidChecksumCode = False
                Exit Function
            End If

            Dim Str0 As String
            Dim Str1 As String
            Dim Str2 As String
            Dim Str3 As String
            Dim Str4 As String
            Dim Str5 As String
            Dim Str6 As String
            Dim Str7 As String

            Dim int0 As Integer
            Dim int1 As Integer
            Dim int2 As Integer
            Dim int3 As Integer
            Dim int4 As Integer
            Dim int5 As Integer
            Dim int6 As Integer
            Dim int7 As Integer

            Str0 = Str.Substring(0, 1)
            Str1 = Str.Substring(1, 1)
            Str2 = Str.Substring(2, 1)
            Str3 = Str.Substring(3, 1)
            Str4 = Str.Substring(4, 1)
            Str5 = Str.Substring(5, 1)
            Str6 = Str.Substring(6, 1)
            Str7 = Str.Substring(7, 1)

            int0 = CInt(Str0)
            int1 = CInt(Str1)
            int2 = CInt(Str2)
            int3 = CInt(Str3)
            int4 = CInt(Str4)
            int5 = CInt(Str5)
            int6 = CInt(Str6)
            int7 = CInt(Str7)

            Dim fint As Integer = int0 + int7
            Dim fint1 As Integer = int5 + int1
            Dim fint2 As Integer = int3 + int2
            Dim fint3 As Integer = int6 + int4

            If fint <> 9 Then
                IsValidChecksumCode = False
                Exit Function

            End If

            If fint1 <> 9 Then
                IsValidChecksumCode = False
                Exit Function
            End If

            If fint2 <> 9 Then
                IsValidChecksumCode = False
                Exit Function
            End If

            If fint3 <> 9 Then
                IsValidChecksumCode = False
                Exit Function
            End If


            IsValidChecksumCode = True

        Catch ex As Exception
            IsValidChecksumCode = False
        End Try

    End Function

    ''' <summary>
    ''' Counts how many polygon edges a horizontal ray from testPoint toward large X crosses; an odd
    ''' count means inside. Edges join consecutive entries only, so the closing edge is tested only
    ''' when the last entry repeats the first, and fewer than two entries give False. Example: for
    ''' the square (0,0),(10,0),(10,10),(0,10),(0,0) and the point (5,5), only the edge at x = 10 is
    ''' crossed, so the count is 1 and the result is True.
    ''' </summary>
    Public Function IsPointInPolygon(polygon As ArrayList, testPoint As SurveyPoint) As Boolean
        Dim count As Integer = 0
        Dim p1 As SurveyPoint = testPoint

        ' Y is the loop index over polygon entries, not a coordinate.
        Dim Y As Integer
        Dim c As SurveyPoint
        Dim e As SurveyPoint
        c = New SurveyPoint
        e = New SurveyPoint

        ' Horizontal ray from the point (Double.MaxValue makes the program run out of memory)
        Dim ax As Double = p1.X
        Dim ay As Double = p1.Y
        Dim bx As Double = 1.0E+18
        Dim by As Double = p1.Y

        For Y = 0 To polygon.Count - 2

            ' Each polygon entry must be a SurveyPoint value, since it is converted from Object on
            ' assignment.
            c = polygon(Y)
            e = polygon(Y + 1)

            Dim cx, cy, dx, dy As Double
            cx = c.X
            cy = c.Y
            dx = e.X
            dy = e.Y

            Dim determinant As Double = (dy - cy) * (bx - ax) - (dx - cx) * (by - ay)
            ' A zero determinant means the edge is horizontal, parallel to the ray, and it is
            ' skipped.
            If determinant <> 0 Then
                Dim f As Double = (dx - cx) * (ay - cy) - (dy - cy) * (ax - cx)
                Dim g As Double = (bx - ax) * (ay - cy) - (by - ay) * (ax - cx)
                If determinant = 0 And f = 0 And g = 0 Then
                    ' The lines are parallel.
                Else
                    ' t runs along the ray from testPoint and u along the edge, so both within
                    ' [0,1] means the edge crosses the ray at or to the right of the point.
                    Dim t As Double = f / determinant
                    Dim u As Double = g / determinant
                    If t >= 0.0 AndAlso t <= 1.0 AndAlso u >= 0.0 AndAlso u <= 1.0 Then
                        count = count + 1
                    End If
                End If
            End If

        Next

        Dim remainder As Integer = count Mod 2
        If remainder = 0 Then
            Return False
        Else
            Return True

        End If

    End Function

    ''' <summary>
    ''' Looks up a registry value whose key and name come from ekyHrWWdEQ. Only when GetValue
    ''' returns Nothing does it create a subkey under CurrentUser and write a value, so an existing
    ''' entry is never overwritten. Every exception is swallowed, leaving the registry as it stood
    ''' at the point of failure.
    ''' </summary>
    Public Sub RegisterTrialStart()

        Try

            Dim aa As Boolean
            If My.Computer.Registry.GetValue(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(301376), e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(301430), Nothing) Is Nothing Then
                aa = False
            Else
                aa = True
            End If
            If aa = False Then
                My.Computer.Registry.CurrentUser.CreateSubKey(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(301438))
                My.Computer.Registry.SetValue(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(301456), e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(301510), e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(301518))

            End If

        Catch e As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reports whether the segment crosses any of the triangle's three edges at a point other than
    ''' its own ends. Appending Vertex1 a second time lets the loop walk the edges V1V2, V2V3 and
    ''' V3V1 as pairs (i, i + 1). A segment lying wholly inside the triangle touches no edge and
    ''' returns False.
    ''' </summary>
    Public Function SegmentIntersectsTriangle(segmentStart As SurveyPoint, segmentEnd As SurveyPoint, triangle As GeometryMath.TriangleVertices) As Boolean
        Dim edges As New ArrayList
        edges.Add(triangle.Vertex1)
        edges.Add(triangle.Vertex2)
        edges.Add(triangle.Vertex3)
        edges.Add(triangle.Vertex1)

        ' Only the segment ends are rounded to 3 decimals. The end-point check below compares the
        ' rounded intersection with these rounded values, while the triangle vertices keep full
        ' precision.
        Dim a1 As Double = Math.Round(segmentStart.X, 3)
        Dim b1 As Double = Math.Round(segmentStart.Y, 3)
        Dim a2 As Double = Math.Round(segmentEnd.X, 3)
        Dim b2 As Double = Math.Round(segmentEnd.Y, 3)

        For i As Integer = 0 To 2
            Dim p As New SurveyPoint
            Dim q As New SurveyPoint
            p = edges(i)
            q = edges(i + 1)

            Dim c1 As Double = p.X
            Dim d1 As Double = p.Y
            Dim c2 As Double = q.X
            Dim d2 As Double = q.Y

            Dim h As Double = (d2 - d1) * (a2 - a1) - (c2 - c1) * (b2 - b1)
            ' Edges parallel or collinear with the segment are skipped rather than tested for
            ' overlap.
            If h = 0 Then
                Continue For
            End If

            Dim f As Double = (c2 - c1) * (b1 - d1) - (d2 - d1) * (a1 - c1)
            Dim g As Double = (a2 - a1) * (b1 - d1) - (b2 - b1) * (a1 - c1)
            If h = 0 And f = 0 And g = 0 Then
                Continue For
            End If

            Dim t As Double = f / h
            Dim u As Double = g / h
            If t >= 0.0 AndAlso t <= 1.0 AndAlso u >= 0.0 AndAlso u <= 1.0 Then
                Dim x As Double = Math.Round(a1 + t * (a2 - a1), 3)
                Dim y As Double = Math.Round(b1 + t * (b2 - b1), 3)
                ' As in DoSegmentsCross, And binds before Or. A crossing exactly at the segment's
                ' start or end is ignored, and the next edge is tried.
                If x = a1 And y = b1 Or x = a2 And y = b2 Then
                    ' Intersection at an end point of the segment
                Else
                    Return True
                End If
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns {min Z, max Z} over every vertex of every TriangleVertices in triangles. An empty list
    ''' throws on values(0).
    ''' </summary>
    Public Function GetMinMaxValues(triangles As ArrayList) As Double()
        ' Example: two triangles with Z values {5, 2, 9} and {3, 7, 1} add six boxed Doubles,
        ' which sort from 1 to 9 and give {1, 9}.
        Dim result(1) As Double
        Dim values As New ArrayList
        Dim triangle As New GeometryMath.TriangleVertices
        Dim z1, z2, z3 As Double

        For i As Integer = 0 To triangles.Count - 1
            triangle = triangles(i)
            z1 = triangle.Vertex1.Z
            z2 = triangle.Vertex2.Z
            z3 = triangle.Vertex3.Z
            values.Add(z1)
            values.Add(z2)
            values.Add(z3)
        Next

        values.Sort()
        result(0) = CDbl(values(0))
        result(1) = CDbl(values(values.Count - 1))
        Return result
    End Function

    ''' <summary>
    ''' Tests whether three points lie on one line with B between A and C on both axes. Coordinates
    ''' are rounded to whole units, the doubled signed area must round to 0, and X and Y must not
    ''' decrease from A to B to C. Example: (0,0), (1.2,1.2), (3,3) round to (0,0), (1,1), (3,3),
    ''' with area 0 and in order, so True. The same points listed C, B, A give False, as does any
    ''' line where Y falls while X rises.
    ''' </summary>
    Public Function IsPointInTriangle(x1 As Double, y1 As Double, x2 As Double, y2 As Double, x3 As Double, y3 As Double) As Boolean
        Dim ax As Double = Math.Round(x1, 0)
        Dim ay As Double = Math.Round(y1, 0)
        Dim bx As Double = Math.Round(x2, 0)
        Dim by As Double = Math.Round(y2, 0)
        Dim cx As Double = Math.Round(x3, 0)
        Dim cy As Double = Math.Round(y3, 0)

        Dim area As Double = ax * (by - cy) + bx * (cy - ay) + cx * (ay - by)
        If Math.Round(area, 0) = 0 And ax <= bx And bx <= cx And ay <= by And by <= cy Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Gives the direction from point 1 to point 2 counterclockwise from +X, normalised to [0, 2π).
    ''' Directions strictly between π/2 and 3π/2 are turned by π so the result points into the right
    ''' half-plane, and results therefore lie in [0, π/2] or [3π/2, 5π/2). Example: (0,0) to (-1,0)
    ''' gives Atan2 = π, plus π = 2π; straight up, at π/2, is left unchanged.
    ''' </summary>
    Public Function CalculateBearing(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
        Dim dx As Double = x2 - x1
        Dim dy As Double = y2 - y1
        Dim angle As Double = Math.Atan2(dy, dx)
        If angle < 0.0 Then angle += Math.PI * 2
        If Math.PI / 2 < angle And angle < Math.PI * 1.5 Then angle += Math.PI
        Return angle
    End Function

    ''' <summary>
    ''' Measures how far C is from lying on segment AB. After rounding to 3 decimals it returns |AB
    ''' - (CA + CB)|, which is 0 when C is on AB and grows as C moves away. Example: with A(0,0) and
    ''' B(4,0), C(2,0) gives 0, while C(2,1.5) gives CA = CB = 2.5 and |4 - 5| = 1.
    ''' </summary>
    Public Function CalculateTriangleError(x1 As Double, y1 As Double, x2 As Double, y2 As Double, x3 As Double, y3 As Double) As Double
        Dim ax As Double = Math.Round(x1, 3)
        Dim ay As Double = Math.Round(y1, 3)
        Dim bx As Double = Math.Round(x2, 3)
        Dim by As Double = Math.Round(y2, 3)
        Dim cx As Double = Math.Round(x3, 3)
        Dim cy As Double = Math.Round(y3, 3)

        Dim ab As Double = GeometryMath.Distance(ax, ay, bx, by)
        Dim cb As Double = GeometryMath.Distance(cx, cy, bx, by)
        Dim ca As Double = GeometryMath.Distance(cx, cy, ax, ay)
        Return Math.Abs(ab - (ca + cb))
    End Function


    ''' <summary>
    ''' Stores ee as the string "True" or "False" in a registry value named by ekyHrWWdEQ; any
    ''' exception is swallowed, so a failed write passes silently.
    ''' </summary>
    Public Sub SaveRegistryFlag(ByVal ee As Boolean)


        Try
            My.Computer.Registry.SetValue(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(301532), e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(301586), ee.ToString())

        Catch e As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Returns the angle of vector (a, b) in radians, measured clockwise from the +b axis and lying
    ''' in [0, 2π); the zero vector gives 0. Each sign case adds a quadrant offset to atan|a/b|. For
    ''' example, a = 1, b = -1 gives π - π/4 = 3π/4, and a = -1, b = 1 gives 2π - π/4 = 7π/4. Axis
    ''' cases are handled on their own, so a/b is never computed with b = 0.
    ''' </summary>
    Public Function CalculateAngleFromVector(a As Double, b As Double) As Double
        Dim ab As Double = 0
        If a > 0 And b > 0 Then
            ab = Math.Abs(a / b)
            ab = Math.Atan(ab)
        ElseIf a > 0 And b < 0 Then
            ab = Math.PI - Math.Atan(Math.Abs(a / b))
        ElseIf a < 0 And b > 0 Then
            ab = Math.Abs(a / b)
            ab = Math.Atan(ab)
            ab = Math.PI * 2 - ab
        ElseIf a < 0 And b < 0 Then
            ab = Math.PI + Math.Atan(Math.Abs(a / b))
        ElseIf a > 0 And b = 0 Then
            ab = Math.PI / 2
        ElseIf a < 0 And b = 0 Then
            ab = Math.PI * 1.5
        ElseIf a = 0 And b > 0 Then
            ab = 0
        ElseIf a = 0 And b < 0 Then
            ab = Math.PI

        End If

        If ab > Math.PI * 2 Then
            ab = ab - Math.PI * 2
        ElseIf ab < 0 Then
            ab = ab + Math.PI * 2
        End If
        Return ab

    End Function

    ''' <summary>
    ''' Draws the whole source onto a new Bitmap of the requested size with bicubic interpolation.
    ''' The picture is stretched to fit, so its aspect ratio holds only if the caller passes
    ''' proportional sizes. A zero width or height makes the Bitmap constructor throw. The caller
    ''' owns the returned image, and sourceImage is left untouched.
    ''' </summary>
    Public Function ResizeImage(sourceImage As Image, resizeImageValue As Size) As Image
        Dim x As Integer = resizeImageValue.Width
        Dim y As Integer = resizeImageValue.Height

        Dim smallImage As Image = New Bitmap(x, y)
        Using g As Graphics = Graphics.FromImage(smallImage)
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            g.DrawImage(sourceImage, 0, 0, x, y)
        End Using
        Return smallImage
    End Function


    Public Sub ClearPlaceholder()

    End Sub


    ''' <summary>
    ''' There is no Catch, so web and image-decoding errors reach the caller.
    ''' </summary>
    Public Sub LoadImageFromUrl(ByRef url As String, ByVal pictureBox As System.Windows.Forms.PictureBox)
        ' The request runs synchronously, so the calling thread waits for the download. The image
        ' is decoded from the response stream before the Finally closes the response.
        Dim myrequest As System.Net.HttpWebRequest
        myrequest = CType(System.Net.WebRequest.Create(url), System.Net.HttpWebRequest)

        Dim respons As System.Net.HttpWebResponse
        respons = CType(myrequest.GetResponse(), System.Net.HttpWebResponse)

        Dim im As Image

        Try
            im = Drawing.Image.FromStream(respons.GetResponseStream)
        Finally
            respons.Close()
        End Try
        ' Zoom scales the image to fit inside the box while keeping its aspect ratio.
        pictureBox.SizeMode = PictureBoxSizeMode.Zoom
        pictureBox.Image = im

    End Sub

    ''' <summary>
    ''' Accepts a 20-character string whose characters at index pairs (0,6), (1,17), (3,11), (4,12)
    ''' and (8,14) are digits summing to 9; the other ten positions are never examined. A wrong
    ''' length returns False before the Try, and a must not be Nothing, since a.Length is read
    ''' first. A non-digit at a checked position fails the implicit conversion and gives False.
    ''' Example: "12034080000650900700" pairs 1+8, 2+7, 3+6, 4+5 and 0+9.
    ''' </summary>
    Public Function IsValidTwentyDigitCode(a As String) As Boolean
        If a.Length <> 20 Then
            IsValidTwentyDigitCode = False
            Exit Function
        End If
        Try
            Dim int0, int1, int2, int3, int4, int5, int6, int7, int8, int9 As Integer


            int0 = a.Substring(0, 1)
            int1 = a.Substring(6, 1)
            int2 = a.Substring(1, 1)
            int3 = a.Substring(17, 1)
            int4 = a.Substring(3, 1)
            int5 = a.Substring(11, 1)
            int6 = a.Substring(4, 1)
            int7 = a.Substring(12, 1)
            int8 = a.Substring(8, 1)
            int9 = a.Substring(14, 1)

            If int0 + int1 = 9 And int2 + int3 = 9 And int4 + int5 = 9 And int6 + int7 = 9 And int8 + int9 = 9 Then
                IsValidTwentyDigitCode = True
            Else
                IsValidTwentyDigitCode = False

            End If

        Catch ex As Exception
            IsValidTwentyDigitCode = False
        End Try

    End Function

    ''' <summary>
    ''' Moves distance from the origin along azimuth, in radians measured clockwise from +Y, with X
    ''' taking Sin and Y taking Cos. It returns {x, y, 0}. Example: origin (100, 200), distance 10
    ''' and azimuth π/2 give about (110, 200).
    ''' </summary>
    Public Function ComputePointAtBearing(originX As Double, originY As Double, distance As Double, azimuth As Double) As Double()

        Dim coordinates(0 To 2) As Double

        Dim x As Double = originX + (distance * Math.Sin(azimuth))
        Dim y As Double = originY + (distance * Math.Cos(azimuth))
        coordinates(0) = x
        coordinates(1) = y
        coordinates(2) = 0

        ComputePointAtBearing = coordinates


    End Function

    ''' <summary>
    ''' Converts the direction from M to N into an angle clockwise from +Y. Atan2 gives the
    ''' counterclockwise angle from +X, normalised to [0, 2π), and 5π/2 minus that angle swaps both
    ''' the reference axis and the sense of rotation. Example: N due east of M gives 0, then 5π/2,
    ''' wrapped to π/2. Due north gives 2π rather than 0, because only values above 2π are wrapped.
    ''' </summary>
    Public Function CalculateClockwiseAngle(m_x As Double, m_y As Double, n_x As Double, n_y As Double) As Double
        Dim teta As Double

        Dim xetox As Double
        Dim yetoy As Double

        xetox = n_x - m_x
        yetoy = n_y - m_y


        teta = Math.Atan2(yetoy, xetox)

        If (teta < 0.0) Then
            teta = teta + 2 * Math.PI
        End If


        teta = Math.PI / 2 * 5 - teta
        If teta > Math.PI * 2 Then
            teta = teta - Math.PI * 2

        End If

        CalculateClockwiseAngle = teta

    End Function


    ''' <summary>
    ''' Does nothing when both the regCode and Scode settings are empty. Otherwise r.Next(1, 3)
    ''' returns 1 or 2, so the server is queried on roughly half the calls, with a URL that joins
    ''' strings from ekyHrWWdEQ with regCode, pccode1 and Scode. A failed request leaves the reply
    ''' empty, and the outer Catch swallows every remaining exception.
    ''' </summary>
    Public Sub ValidateLicenseOnline()

        Try
            Dim ScodeLocal As String = My.Settings.regCode
            Dim codelocal2 As String = My.Settings.Scode
            Dim codelocal3 As String = My.Settings.pccode1

            If ScodeLocal = "" And codelocal2 = "" Then

                Exit Sub

            End If
            Randomize()
            Dim OtslumpadeHogarKvar As Integer

            Dim r As New Random

            OtslumpadeHogarKvar = r.Next(1, 3)
            Dim satansvar As String = ""
            If OtslumpadeHogarKvar = 1 Then
                Dim myStream As System.IO.Stream = Nothing
                Dim myResponseReader As System.IO.StreamReader = Nothing


                Try

                    Dim myUrl As String
                    myUrl = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(301594) + ScodeLocal + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(301670) + codelocal3 + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(301684) + codelocal2
                    Dim myReq As System.Net.WebRequest
                    myReq = System.Net.WebRequest.Create(myUrl)
                    Dim myResponse As System.Net.WebResponse
                    myResponse = myReq.GetResponse()
                    myStream = myResponse.GetResponseStream()
                    myResponseReader = New System.IO.StreamReader(myStream)
                    Dim myOutput As String
                    ' ReadToEnd returns the whole body as one string, so the comparison below
                    ' requires the reply to match exactly, including any whitespace or line
                    ' breaks.
                    myOutput = myResponseReader.ReadToEnd()
                    satansvar = myOutput
                Catch ex As Exception
                    satansvar = ""
                Finally
                    myResponseReader.Close()
                    myStream.Close()
                End Try

            End If

            ' When the reply equals a string from ekyHrWWdEQ, the three stored codes are cleared
            ' and saved before Application.Exit, so on the next call both codes are empty and the
            ' method returns at once.
            If satansvar = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(301696) Then

                My.Settings.pccode1 = ""
                My.Settings.regCode = ""
                My.Settings.Scode = ""
                My.Settings.Save()

                Application.Exit()
            End If



        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Returns True without any network access when skipChekInternetConnection is set. Otherwise
    ''' success means a read stream to an address from ekyHrWWdEQ could be opened, and any exception
    ''' gives False. The stream is closed and the client disposed straight away, so no data is read.
    ''' </summary>
    Public Function CheckInternetByOpenRead() As Boolean

        If My.Settings.skipChekInternetConnection = True Then
            Return True
        End If
        Try
            Dim client As New System.Net.WebClient
            Dim stream = client.OpenRead(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(301706))
            stream.Close() : client.Dispose()
            Return True
        Catch ex As Exception
            Return False
        End Try


    End Function
    Public Sub ResetStatus()

    End Sub
    ''' <summary>
    ''' Same skip rule as CheckInternetByOpenRead, then returns the result of a single Ping to a
    ''' host from ekyHrWWdEQ; if Ping throws, ab is returned while still False.
    ''' </summary>
    Public Function CheckInternetByPing() As Boolean

        Dim ab As Boolean = False
        If My.Settings.skipChekInternetConnection = True Then
            Return True
        End If
        Try

            ab = My.Computer.Network.Ping(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(301764))
            Return ab

        Catch ex As Exception
            Return ab
        End Try


    End Function

    ''' <summary>
    ''' Replaces LicenseKey with a fresh key from KeyGenerator.Generate.
    ''' </summary>
    Public Sub GenerateLicenseKey()

        LicenseKey = KeyGenerator.Generate(True, True, True, True, True, True)
    End Sub
    ''' <summary>
    ''' Each property read calls LicenseService.GetCurrentLicense again. The execution counts are
    ''' copied only when executions are enabled; otherwise both fields keep what they held, -1 by
    ''' default.
    ''' </summary>
    Public Sub LoadLicenseInfo()

        IsLicenseValid = LicenseService.GetCurrentLicense().IsExecutionsEnabled()
        If IsLicenseValid = True Then

            LicenseExecutions = LicenseService.GetCurrentLicense().Executions
            LicenseExecutionsUsed = LicenseService.GetCurrentLicense().GetCurrentExecutions()
        End If

    End Sub
    Public Sub SetLicenseKey(ByVal a As String)

        LicenseService.ApplyLicenseKey(a)

    End Sub

    ''' <summary>
    ''' True only for LicenseStatus.Licensed; every other status gives False.
    ''' </summary>
    Public Function IsLicenseActivated() As Boolean

        If LicenseService.GetCurrentLicense().GetStatus() = LicenseStatus.Licensed Then

            Return True
        Else
            Return False

        End If

    End Function
    ''' <summary>
    ''' Mirrors LoadLicenseInfo for expiry: TrialDays and RemainingDays are copied only when
    ''' expiration is enabled, and otherwise keep -2 and -1 or their last values.
    ''' </summary>
    Public Sub LoadTrialInfo()
        IsExpirationActive = LicenseService.GetCurrentLicense().IsExpirationEnabled()
        If IsExpirationActive = True Then
            TrialDays = LicenseService.GetCurrentLicense().ExpirationDays
            RemainingDays = LicenseService.GetCurrentLicense().GetCurrentExpirationDays()
        End If
    End Sub

    ''' <summary>
    ''' Applies the shoelace formula. The sum of x_i*y_(i+1) - x_(i+1)*y_i over consecutive
    ''' vertices, plus the closing term, gives twice the signed area, which is negative for
    ''' clockwise order with Y up. The closing term is zero when the list already repeats its first
    ''' vertex, so open and closed lists give the same result. Example: (0,0),(0,1),(1,1),(1,0) sum
    ''' to -2, giving area -1, so True. Zero area also returns True, and an empty list throws.
    ''' </summary>
    Public Function IsPolygonClockwise(ByVal listaKorifonPolygomou As List(Of SurveyPoint)) As Boolean

        Dim sum As Double = 0.0
        Dim i As Integer
        For i = 0 To listaKorifonPolygomou.Count - 2

            Dim v0 As SurveyPoint = New SurveyPoint
            Dim v1 As SurveyPoint = New SurveyPoint
            v0 = listaKorifonPolygomou(i)
            v1 = listaKorifonPolygomou(i + 1)

            sum += v0.X * v1.Y - v1.X * v0.Y
        Next

        Dim v10 As New SurveyPoint
        Dim v11 As New SurveyPoint
        v10 = listaKorifonPolygomou(0)
        v11 = listaKorifonPolygomou(listaKorifonPolygomou.Count - 1)
        ' Add segment back to initial vertice
        sum = 0.5 * (sum + (v11.X * v10.Y - v10.X * v11.Y))
        If sum <= 0.0 Then
            Return True
        Else

            Return False
        End If

    End Function
    ''' <summary>
    ''' Scans linearly for the smallest distance to a; the strict &lt; keeps the earliest index on
    ''' ties. Example: for points (0,0), (3,4), (1,1) and a = (2,2), the distances 2.83, 2.24 and
    ''' 1.41 give index 2. An empty list throws when element 0 is read.
    ''' </summary>
    Public Function FindNearestPointIndex(ByVal mylistOfpoints As List(Of SurveyPoint), ByVal a As SurveyPoint) As Integer
        Dim i As Integer
        Dim dist As Double
        Dim pointDistance As Double
        'Return the index of the closest Vertice.
        dist = GeometryMath.Distance(a.X, a.Y, mylistOfpoints(0).X, mylistOfpoints(0).Y)
        Dim closest As Integer = 0
        For i = 1 To mylistOfpoints.Count - 1
            pointDistance = GeometryMath.Distance(a.X, a.Y, mylistOfpoints(i).X, mylistOfpoints(i).Y)
            If (pointDistance < dist) Then
                dist = pointDistance
                closest = i
            End If
        Next i
        Return closest
    End Function
    ''' <summary>
    ''' Image.FromFile reports an unreadable or unsupported image format as OutOfMemoryException,
    ''' the only exception caught here; a missing file or an access error propagates to the caller.
    ''' The Using block disposes the image at once, so the file is not held open after the check.
    ''' </summary>
    Public Function IsValidImageFile(imageFilePath As String) As Boolean
        Try
            ' here we get error if image corrupted and report it as invalid 
            Using img As Image = Image.FromFile(imageFilePath)
            End Using
        Catch exc As OutOfMemoryException
            Return False
        End Try
        Return True
    End Function


    ''' <summary>
    ''' Value type, so assigning one from a list or ArrayList copies its fields, and the New calls
    ''' made before such assignments only supply a zeroed value. TryFindLabel matches on X and Y
    ''' alone.
    ''' </summary>
    Public Structure SurveyPoint

        Dim aa As String
        Dim X As Double
        Dim Y As Double

        Dim Z As Double
        Dim Code As String

    End Structure

    Public Structure PointPair

        Dim First As SurveyPoint
        Dim Second As SurveyPoint
    End Structure


    Public Structure TextLabel
        Dim Text As String
        Dim X As Double
        Dim Y As Double
        Dim Style As String

    End Structure


    Public SourceEastings() As Double
    Public SourceNorthings() As Double
    Public TargetEastings() As Double
    Public TargetNorthings() As Double
    Public ReferenceEastings() As Double
    Public ReferenceNorthings() As Double
    ''' <summary>
    ''' VB array declarations give the upper index, so ScaleFactors(1) holds two elements,
    ''' ViewportBounds(4) five and ColorComponents(2) three.
    ''' </summary>
    Public ScaleFactors(1) As Double
    Public StartPoint As SurveyPoint
    Public EndPoint As SurveyPoint
    Public ClickPoint As SurveyPoint
    Public FirstCorner As New SurveyPoint
    Public SecondCorner As New SurveyPoint
    Public ThirdCorner As New SurveyPoint
    Public FourthCorner As New SurveyPoint

    Public OffsetX As Double
    Public OffsetY As Double
    Public RotationAngle As Double
    Public ScaleX As Double
    Public ScaleY As Double
    Public ShearAmount As Double

    Public ImageFileName As String
    Public SourceImage As Image
    Public PreviewImage As Image
    Public LeftBound As Double
    Public RightBound As Double
    Public BottomBound As Double
    Public TopBound As Double
    Public ProjectName As String
    Public SurveyorName As String
    Public FileTitle As String

    Public ListIndex As Integer
    Public ParcelCount As Integer
    Public VertexCount As Integer

    Public PageNumber As Integer
    Public LastMessage As String
    Public SelectedIndex As Integer = 0
    Public LicenseKey As String

    Public IsLicenseValid As Boolean
    ''' <summary>
    ''' Stays -1 until LoadLicenseInfo finds executions enabled.
    ''' </summary>
    Public LicenseExecutions As Integer = -1
    Public LicenseExecutionsUsed As Integer = -1
    Public LicenseHash As String
    Public IsTrialMode As Boolean
    ''' <summary>
    ''' TrialDays starts at -2 and RemainingDays at -1; LoadTrialInfo replaces both only when
    ''' expiration is enabled.
    ''' </summary>
    Public TrialDays As Integer = -2
    Public RemainingDays As Integer = -1
    Public IsExpirationActive As Boolean


    Public DecimalPlaces As Integer = 8
    Public TitleLabel As TextLabel

    Public CaptionLabel As TextLabel
    Public FooterLabel As TextLabel
    Public StampLabel As TextLabel

    Public ParcelArea As Double
    Public PerimeterLength As Double
    Public IsInitialized As Boolean = False
    Public DateFormat As String = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(301098)
    Public IsDirty As Boolean
    Public Notes As String = ""
    Public IsSaved As Boolean = False
    Public LastSavedPath As String

    Public ExportPath As String
    Public ShowWarnings As Boolean = True
    Public SignatureText As String = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(301106)
    Public LockObject As New Object
    Public AllPoints As New List(Of SurveyPoint)
    Public SelectedPoint As New SurveyPoint
    Public IsSelectionMade As Boolean = False

    Public MinEasting As Double
    Public MaxEasting As Double
    Public SheetNumber As Integer

    Public ErrorLog As New List(Of String)

    Public IsAutoSave As Boolean
    Public ActiveLayer As Integer

    Public ColumnCount As Integer
    Public RowCount As Integer
    Public MinNorthing As Double
    Public MaxNorthing As Double
    Public ToleranceValue As Double
    Public AngleTolerance As Double
    Public IsClockwise As Boolean
    Public ResidualsX As New List(Of Double)
    Public ResidualsY As New List(Of Double)
    Public ResidualDistances As New List(Of Double)
    Public MeanError As Double
    Public MaxError As Double
    Public CoordinateSystem As String
    Public CalculatedArea As Double
    Public TransformedX() As Double
    Public TransformedY() As Double
    Public ParameterArray() As Double

    Public InputXs As New List(Of Double)
    Public InputYs As New List(Of Double)
    Public OutputXs As New List(Of Double)
    Public OutputYs As New List(Of Double)
    Public CalculatedXs As New List(Of Double)
    Public CalculatedYs As New List(Of Double)
    Public BlockCount As Integer
    Public EntityCount As Integer






    Public Thumbnail As Bitmap
    Public ScaledBitmap As Bitmap
    Public IsBitmapLoaded As Boolean
    Public TemplateName As String
    Public IsTemplateLoaded As Boolean
    Public LeftSpans As New List(Of Double)
    Public RightSpans As New List(Of Double)
    Public BlockName As String
    Public LayerName As String
    Public LayerIndex As Integer
    Public EntityType As String

    Public CornerPoints As New List(Of SurveyPoint)
    Public CadPoints As New List(Of scPoint)
    Public HighlightPoints As New List(Of scPoint)

    Public CadLines As New List(Of scLine)

    Public LabelPoints As New List(Of scPoint)
    Public CadTriangles As New List(Of scTriangle)
    Public IsDrawingComplete As Boolean

    Public ExtraPoints As New List(Of scPoint)

    Public DxfFilePath As String
    Public TriangleBuffer As New List(Of scTriangle)
    Public CurrentSettings As New DrawingSettings
    Public ShowGrid As Boolean = True

    Public SnapPoints As New List(Of SurveyPoint)
    Public SnapIndex As Integer
    Public PreviousPoints As New List(Of SurveyPoint)


    Public DxfPoints As New List(Of dxfLorlefenPoint)


    Public DxfScale As Double
    Public DxfPointCount As Integer
    Public TextEntries As New List(Of TextEntry)

    Public WarningMessages As New List(Of String)
    Public IsAutoZoom As Boolean = True

    Public CurrentTool As String

    Public MouseDownPoint As New SurveyPoint
    Public MouseUpPoint As New SurveyPoint


    Public ViewportBounds(4) As Double
    Public ColorComponents(2) As Double
    Public IsPanning As Boolean
    Public HistoryValues As New List(Of Double)
    Public ZoomLevel As Double
    Public PanOffsetX As Double
    Public PanOffsetY As Double
    Public ZoomStep As Double
    Public UndoCount As Integer


    Public IsRedrawPending As Boolean
    Public IsPrintPreview As Boolean


    Public ScriptSettings As New lorlefen.Class_XartesKtimatologiouScriptSettings_

    Public ScriptName As String = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(301196)
    Public ProjectionMatrix() As Double
    Public InverseMatrix() As Double
    Public HorizontalShift As Double
    Public VerticalShift As Double
    Public MinElevation As Double
    Public MaxElevation As Double
    Public ControlPointsX() As Double
    Public ControlPointsY() As Double
    Public ReferenceScale As Double
    Public ReferenceRotation As Double
    Public ReferenceOffsetX As Double
    Public ReferenceOffsetY As Double
    Public ReferenceFile As String

    Public ImportedPoints As New List(Of SurveyPoint)


    Public ActiveTransform As TransformMode
    Public EastingDelta As Double
    Public NorthingDelta As Double
    Public ScaleError As Double
    Public RotationError As Double

    Public ActivePenStyle As New PenStyle
    Public ActiveTextStyle As New TextStyle

    Public ScreenX As Double
    Public ScreenY As Double
    Public CursorDistance As Double



End Module
End Namespace
