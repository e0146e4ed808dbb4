' Reads a DXF drawing into point lists and finds a point lying inside a parcel polygon given in
' EGSA coordinates. GetPointsFromDxf sorts block inserts that carry three specific attributes into
' two numbered-point lists, by whether their first attribute is numeric, and collects plain POINT
' entities separately. The lookup helpers then search those lists by that first-attribute number.
' ComputeInsidePointEgsa removes a repeated closing vertex, then tries the area centroid, a
' horizontal scanline and the vertex average, and keeps the first candidate that passes the
' crossing test.
Imports System
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms

Partial Public Class Class_DxfToCad

    ''' <summary>
    ''' Point read from a DXF block insert: aa and code copy the first and third attribute values;
    ''' for plain POINT entities only x, y and z are filled.
    ''' </summary>
    Public Structure dxfLorlefenPoint
        Dim aa As String
        Dim x As Double
        Dim y As Double
        Dim z As Double
        Dim code As String
    End Structure

    Public Structure EgsaPoint
        Dim aa As String
        Dim x As Double
        Dim y As Double
        Dim z As Double
        Dim description As String
    End Structure

    Public Structure LWPolyline
        Dim korifes As List(Of dxfLorlefenPoint)
        Dim elevation As Double
    End Structure

    Public Structure WGS84Point
        Dim lat As Double
        Dim lng As Double
    End Structure

    ''' <summary>
    ''' Parcel record; only points_egsa is read here, by ComputeInsidePointEgsa, which needs at
    ''' least three vertices.
    ''' </summary>
    Public Structure ktima_polygon
        Dim kaek As String
        Dim points_wgs84 As List(Of WGS84Point)
        Dim points_egsa As List(Of EgsaPoint)
        Dim help As String
    End Structure

    Public Structure polygono_dasikou_Xarti
        Dim xaraktirismosDasikouXarti As String
        Dim vertices As List(Of EgsaPoint)
    End Structure

#Region "Dxf to List import area"
    ''' <summary>
    ''' The three lists are ByRef and must already exist, since results are appended with Add and
    ''' never cleared. The calling thread's culture is replaced and stays replaced after return.
    ''' </summary>
    Public Shared Sub GetPointsFromDxf(ByVal DxfFilepath As String, ByRef listOfSimpleCadPoints As List(Of dxfLorlefenPoint),
                                       ByRef ListofTaximetrikon As List(Of dxfLorlefenPoint), ByRef listofStaseon As List(Of dxfLorlefenPoint))
        ' A cloned culture with '.' as the decimal separator and no grouping makes IsNumeric and
        ' CDbl below read "12.5" as 12.5 whatever the regional settings.
        Dim cultureClone As CultureInfo = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        cultureClone.NumberFormat.NumberGroupSeparator = "" ' Thousands separator.
        cultureClone.NumberFormat.NumberDecimalSeparator = "." ' decimal separator.
        Thread.CurrentThread.CurrentCulture = cultureClone
        Thread.CurrentThread.CurrentUICulture = cultureClone

        Dim dxfFile As netDxf.DxfDocument = netDxf.DxfDocument.Load(DxfFilepath)
        'Parse blocks and Taximetrika blocks --------------------------------------------
        For Each block In dxfFile.Inserts()
            Dim attributes As New netDxf.Collections.AttributeCollection
            Dim myPosition As New netDxf.Vector3
            attributes = block.Attributes
            ' Only inserts with exactly three attributes in this tag order are taken; the jump to
            ' the label acts as a loop continue.
            If attributes.Count <> 3 Then
                GoTo skipinsert
            End If
            If attributes.Item(0).Tag <> "Α/Α" Then GoTo skipinsert
            If attributes.Item(1).Tag <> "ΥΨΟΣ" Then GoTo skipinsert
            If attributes.Item(2).Tag <> "ΚΩΔ" Then GoTo skipinsert
            myPosition = block.Position
            Dim myPoint As New dxfLorlefenPoint
            myPoint.aa = attributes.Item(0).Value
            myPoint.x = myPosition.X
            myPoint.y = myPosition.Y
            myPoint.code = attributes.Item(2).Value
            ' A non-numeric height value, such as an empty one, gives z = 0 instead of throwing.
            If IsNumeric(attributes.Item(1).Value) Then
                myPoint.z = CDbl(attributes.Item(1).Value)
            Else
                myPoint.z = 0
            End If
            ' A numeric first attribute such as "15" sends the point to the taximetrika list;
            ' anything else, such as "S1", goes to the staseon list.
            If IsNumeric(myPoint.aa) Then
                ListofTaximetrikon.Add(myPoint)
            Else
                listofStaseon.Add(myPoint)
            End If
skipinsert:
        Next
        '' Parse Points -----------------------------------------------------------------------
        For Each point In dxfFile.Points()
            Dim myPoint As New dxfLorlefenPoint
            Dim attributes() As Double = New Double(2) {}
            Dim myPosition As netDxf.Vector3
            myPosition = point.Position
            myPoint.x = myPosition.X
            myPoint.y = myPosition.Y
            myPoint.z = myPosition.Z
            listOfSimpleCadPoints.Add(myPoint)
        Next
    End Sub

    ''' <summary>
    ''' Returns how many points share the number, so 0 means absent and more than 1 means
    ''' duplicates.
    ''' </summary>
    Public Shared Function checkIfPointByNumberExistToListOfDxfPoints(ByVal numberOfPoint As String, ByVal PointsList As List(Of dxfLorlefenPoint)) As Integer
        Dim mycount As Integer
        mycount = 0
        For Each mycapoint As dxfLorlefenPoint In PointsList
            If mycapoint.aa = numberOfPoint Then
                mycount += 1
            End If
        Next
        Return mycount
    End Function
    ''' <summary>
    ''' Copies the first match only; with no match the freshly created mikPoint comes back
    ''' unchanged, so callers can check existence first with the counting function.
    ''' </summary>
    Public Shared Function getMikPointBynumberFromListOfDxfPoints(ByVal numberOfPoint As String, ByVal PointsList As List(Of dxfLorlefenPoint)) As Class_Mikotomi.mikPoint
        Dim myMikPoint As New Class_Mikotomi.mikPoint
        For Each mycapoint As dxfLorlefenPoint In PointsList
            If mycapoint.aa = numberOfPoint Then
                myMikPoint.aa = mycapoint.aa
                myMikPoint.x = mycapoint.x
                myMikPoint.y = mycapoint.y
                myMikPoint.z = mycapoint.z
                Exit For
            End If
        Next
        Return myMikPoint
    End Function

#End Region

#Region "Get InsidePtEgsa"

    ''' <summary>
    ''' Returns False with (0, 0) when fewer than three distinct vertices remain or no candidate
    ''' tests inside. The centroid is tried first because it suits convex shapes; the scanline
    ''' handles shapes such as an L or U whose centroid falls outside.
    ''' </summary>
    Public Shared Function ComputeInsidePointEgsa(ByVal poly As ktima_polygon, ByRef outX As Double, ByRef outY As Double) As Boolean
        outX = 0.0R
        outY = 0.0R
        If poly.points_egsa Is Nothing OrElse poly.points_egsa.Count < 3 Then
            Return False
        End If
        Dim pts As List(Of EgsaPoint) = CleanupClosedRing(poly.points_egsa)
        If pts.Count < 3 Then
            Return False
        End If
        Dim cx As Double
        Dim cy As Double
        If Not ComputeCentroid(pts, cx, cy) Then
            Return False
        End If
        If PointInPolygonWinding(pts, cx, cy) Then
            outX = cx
            outY = cy
            Return True
        End If
        Dim sx As Double
        Dim sy As Double
        If TryScanlinePoint(pts, sx, sy) Then
            outX = sx
            outY = sy
            Return True
        End If
        Dim ax As Double = 0.0R
        Dim ay As Double = 0.0R
        For Each p In pts
            ax += p.x
            ay += p.y
        Next
        ax /= pts.Count
        ay /= pts.Count
        If PointInPolygonWinding(pts, ax, ay) Then
            outX = ax
            outY = ay
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Works on a copy so the caller's list is untouched; a last vertex within 1e-7 of the first is
    ''' the ring's closing repeat and would otherwise add a zero-length edge and bias the vertex
    ''' mean.
    ''' </summary>
    Private Shared Function CleanupClosedRing(ByVal src As List(Of EgsaPoint)) As List(Of EgsaPoint)
        Dim result As New List(Of EgsaPoint)(src)
        If result.Count < 2 Then
            Return result
        End If
        Dim eps As Double = 0.0000001
        Dim first As EgsaPoint = result(0)
        Dim last As EgsaPoint = result(result.Count - 1)
        If Math.Abs(first.x - last.x) < eps AndAlso Math.Abs(first.y - last.y) < eps Then
            result.RemoveAt(result.Count - 1)
        End If
        Return result
    End Function
    ''' <summary>
    ''' Shoelace centroid: A sums the edge cross products, which is twice the signed area, so
    ''' dividing by 3A equals dividing by six times the area. For the square
    ''' (0,0),(2,0),(2,2),(0,2), A = 8 and sumCx = sumCy = 24, giving (1, 1). Either winding works
    ''' because the signs cancel.
    ''' </summary>
    Private Shared Function ComputeCentroid(ByVal pts As List(Of EgsaPoint), ByRef cx As Double, ByRef cy As Double) As Boolean
        cx = 0.0R
        cy = 0.0R
        Dim n As Integer = pts.Count
        If n < 3 Then
            Return False
        End If
        Dim A As Double = 0.0R
        Dim sumCx As Double = 0.0R
        Dim sumCy As Double = 0.0R
        For i As Integer = 0 To n - 1
            Dim j As Integer = (i + 1) Mod n
            Dim xi As Double = pts(i).x
            Dim yi As Double = pts(i).y
            Dim xj As Double = pts(j).x
            Dim yj As Double = pts(j).y
            Dim cross As Double = xi * yj - xj * yi
            A += cross
            sumCx += (xi + xj) * cross
            sumCy += (yi + yj) * cross
        Next
        ' Collinear vertices give near-zero area, so the vertex mean is used to avoid dividing by
        ' zero.
        If Math.Abs(A) < 0.000000000001 Then
            Dim mx As Double = 0.0R
            Dim my As Double = 0.0R
            For Each p In pts
                mx += p.x
                my += p.y
            Next
            cx = mx / n
            cy = my / n
            Return True
        End If
        cx = sumCx / (3.0R * A)
        cy = sumCy / (3.0R * A)
        Return True
    End Function
    ''' <summary>
    ''' Even-odd crossing test: the flag flips at each edge crossed by a ray running right from the
    ''' point, so an odd count means inside.
    ''' </summary>
    Private Shared Function PointInPolygonWinding(ByVal pts As List(Of EgsaPoint), ByVal px As Double, ByVal py As Double) As Boolean
        Dim wn As Boolean = False
        Dim n As Integer = pts.Count
        If n < 3 Then
            Return False
        End If
        Dim j As Integer = n - 1
        For i As Integer = 0 To n - 1
            Dim xi As Double = pts(i).x
            Dim yi As Double = pts(i).y
            Dim xj As Double = pts(j).x
            Dim yj As Double = pts(j).y
            ' The half-open comparison counts a vertex lying exactly on the ray for only one of
            ' its two edges.
            Dim upward As Boolean = (yi <= py AndAlso py < yj) OrElse (yj <= py AndAlso py < yi)
            If upward Then
                Dim xInt As Double
                If Math.Abs(yj - yi) < 0.000000000001 Then
                    xInt = xi
                Else
                    xInt = xi + (py - yi) * (xj - xi) / (yj - yi)
                End If
                If px < xInt Then
                    wn = Not wn
                End If
            End If
            j = i
        Next
        Return wn
    End Function
    ''' <summary>
    ''' Cuts the polygon with up to five horizontal lines at 1/6 to 5/6 of its height, for example y
    ''' = 2, 4, 6, 8, 10 for a range of 0 to 12. It returns the midpoint between the two leftmost
    ''' crossings on the first line that has at least two; that span lies between entering and
    ''' leaving the shape.
    ''' </summary>
    Private Shared Function TryScanlinePoint(ByVal pts As List(Of EgsaPoint), ByRef outX As Double, ByRef outY As Double) As Boolean
        outX = 0.0R
        outY = 0.0R
        Dim n As Integer = pts.Count
        If n < 3 Then
            Return False
        End If
        Dim minY As Double = Double.PositiveInfinity
        Dim maxY As Double = Double.NegativeInfinity
        For Each p In pts
            If p.y < minY Then
                minY = p.y
            End If
            If p.y > maxY Then
                maxY = p.y
            End If
        Next
        ' A flat polygon, with all y equal within 1e-9, gives no usable line.
        If Double.IsNaN(minY) OrElse Double.IsInfinity(minY) OrElse Double.IsNaN(maxY) OrElse Double.IsInfinity(maxY) OrElse Math.Abs(maxY - minY) < 0.000000001 Then
            Return False
        End If
        Dim attempts As Integer = 5
        For k As Integer = 0 To attempts - 1
            Dim frac As Double = (k + 1) / (attempts + 1.0R)
            Dim sy As Double = minY * (1.0R - frac) + maxY * frac
            Dim xints As New List(Of Double)()
            Dim j As Integer = n - 1
            For i As Integer = 0 To n - 1
                Dim yi As Double = pts(i).y
                Dim yj As Double = pts(j).y
                Dim xi As Double = pts(i).x
                Dim xj As Double = pts(j).x
                Dim intersects As Boolean = (yi <= sy AndAlso sy < yj) OrElse (yj <= sy AndAlso sy < yi)
                If intersects Then
                    Dim xInt As Double
                    If Math.Abs(yj - yi) < 0.000000000001 Then
                        xInt = xi
                    Else
                        xInt = xi + (sy - yi) * (xj - xi) / (yj - yi)
                    End If
                    xints.Add(xInt)
                End If
                j = i
            Next
            If xints.Count >= 2 Then
                xints.Sort()
                Dim midx As Double = 0.5R * (xints(0) + xints(1))
                outX = midx
                outY = sy
                Return True
            End If
        Next
        Return False
    End Function

#End Region

End Class
