' Converts between netDXF documents and the program's own geometry types. It reads the 3D faces of
' a DXF surface file into triangle lists of several point and triangle types, appends lightweight
' polylines to a document, and writes a profile table with its plotted ground line to a new DXF
' file. The face readers each load the file on their own and copy the first three corners of every
' face. Those taking a list ByRef append to it and report failure as False, while the others
' return a new list and let load errors reach the caller. DrawPinakaMikotomisFromListOfMikPoints
' draws its grid and labels with addLineToDxfDoc and addTextToDxfDoc, then finishes with the
' mikPoint overload of addLwPolineToDxfDoc before saving.
Imports netDxf
Imports Emgu.CV
Imports Emgu.CV.CvEnum
Imports Emgu.CV.Structure
Imports Clipper2Lib
Imports CefSharp.DevTools.Dom
Imports gs2wg
Imports CefSharp.DevTools.Network
Imports netDxf.Entities
Imports System.Runtime.InteropServices
Imports netDxf.Tables

Imports dt_dl4.scEntities
Partial Public Class Class_DxfToCad

    ''' <summary>
    ''' Reads plVertices as a flat array of x,y pairs, so its length must be even: {0,0, 10,0, 10,5}
    ''' gives three vertices (0,0), (10,0), (10,5). The polyline gets the given layer and closed
    ''' flag and is added to dxfDoc; when the guarding condition is false nothing is added.
    ''' </summary>
    Public Shared Sub addLwPolineToDxfDoc(ByRef dxfDoc As DxfDocument, plVertices() As Double, plinelayer As Tables.Layer, isClosed As Boolean)
        If e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.eWVHxdvdya(164) Then

            Dim pl As New Entities.LwPolyline
            ' i walks the even indexes and i+1 supplies the matching y.
            For i As Integer = 0 To UBound(plVertices) Step 2
                Dim lwpverti As New LwPolylineVertex
                Dim pt As New netDxf.Vector2
                pt.X = plVertices(i)
                pt.Y = plVertices(i + 1)
                lwpverti.Position = pt
                pl.Vertexes.Add(lwpverti)
            Next
            pl.IsClosed = isClosed
            pl.Layer = plinelayer
            dxfDoc.AddEntity(pl)
        End If
    End Sub

    ''' <summary>
    ''' Same conversion from a list of mikPoint; only x and y are used, so z is dropped and the
    ''' polyline lies flat. The guard here is negated, so the body runs when that call returns
    ''' False.
    ''' </summary>
    Public Shared Sub addLwPolineToDxfDoc(ByRef dxfDoc As DxfDocument, plVertices As List(Of Class_Mikotomi.mikPoint), plinelayer As Tables.Layer, isClosed As Boolean)
        If Not e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.eWVHxdvdya(168) Then
            Dim pl As New Entities.LwPolyline
            For Each Pnt As Class_Mikotomi.mikPoint In plVertices
                Dim lwpverti As New LwPolylineVertex
                Dim pt As New netDxf.Vector2
                pt.X = Pnt.x
                pt.Y = Pnt.y
                lwpverti.Position = pt
                pl.Vertexes.Add(lwpverti)
                ' The layer is set inside the loop, so an empty list yields a polyline with no
                ' vertices left on the entity's default layer.
                pl.Layer = plinelayer
            Next
            pl.IsClosed = isClosed
            dxfDoc.AddEntity(pl)
        End If
    End Sub


    ''' <summary>
    ''' Loads the DXF file and turns each 3D face into an xTriangle built from the face's first
    ''' three corners; a fourth corner, if the face has one, is not read. There is no Try, so a
    ''' missing or unreadable file throws to the caller. Triangle order follows the document's
    ''' Faces3d collection.
    ''' </summary>
    Public Shared Function DxfSurfaceFrom3dFacesTolistOfXomatismoiTriangle(DxfSurfaceFilepath As String) As List(Of Class_XomatismoiLorlefen.xTriangle)
        Dim listOfTriangles As List(Of Class_XomatismoiLorlefen.xTriangle) = New List(Of Class_XomatismoiLorlefen.xTriangle)
        Dim dxfDoc As netDxf.DxfDocument = netDxf.DxfDocument.Load(DxfSurfaceFilepath)
        For Each face In dxfDoc.Faces3d
            Dim pa As Class_XomatismoiLorlefen.xPoint = New Class_XomatismoiLorlefen.xPoint
            Dim pb As Class_XomatismoiLorlefen.xPoint = New Class_XomatismoiLorlefen.xPoint
            Dim pc As Class_XomatismoiLorlefen.xPoint = New Class_XomatismoiLorlefen.xPoint
            Dim tr As Class_XomatismoiLorlefen.xTriangle = New Class_XomatismoiLorlefen.xTriangle
            ' Coordinates are copied as Double values into new point objects, so the triangles
            ' keep no link to the loaded document.
            pa.X = face.FirstVertex.X
            pa.Y = face.FirstVertex.Y
            pa.Z = face.FirstVertex.Z
            pb.X = face.SecondVertex.X
            pb.Y = face.SecondVertex.Y
            pb.Z = face.SecondVertex.Z
            pc.X = face.ThirdVertex.X
            pc.Y = face.ThirdVertex.Y
            pc.Z = face.ThirdVertex.Z
            tr.Vertice1 = pa
            tr.Vertice2 = pb
            tr.Vertice3 = pc
            listOfTriangles.Add(tr)
        Next
        Return listOfTriangles
    End Function

    ''' <summary>
    ''' Appends to the caller's list instead of replacing it, so repeated calls accumulate triangles
    ''' from several files. Any exception, including a failed load, is turned into False, and
    ''' triangles added before the failure stay in the list.
    ''' </summary>
    Public Shared Function DxfSurfaceFrom3dFacesTolistOfDtmTriangle(ByRef ListOfDtmTriangles As List(Of Class_DtmLorlefen.DtmTriangle), DxfSurfaceFilepath As String) As Boolean

        Try
            Dim dxfDoc As netDxf.DxfDocument = netDxf.DxfDocument.Load(DxfSurfaceFilepath)
            For Each face In dxfDoc.Faces3d
                Dim pa As Class_DtmLorlefen.DtmPoint = New Class_DtmLorlefen.DtmPoint
                Dim pb As Class_DtmLorlefen.DtmPoint = New Class_DtmLorlefen.DtmPoint
                Dim pc As Class_DtmLorlefen.DtmPoint = New Class_DtmLorlefen.DtmPoint
                Dim tr As Class_DtmLorlefen.DtmTriangle = New Class_DtmLorlefen.DtmTriangle
                pa.X = face.FirstVertex.X
                pa.Y = face.FirstVertex.Y
                pa.Z = face.FirstVertex.Z
                pb.X = face.SecondVertex.X
                pb.Y = face.SecondVertex.Y
                pb.Z = face.SecondVertex.Z
                pc.X = face.ThirdVertex.X
                pc.Y = face.ThirdVertex.Y
                pc.Z = face.ThirdVertex.Z
                tr.Vertice1 = pa
                tr.Vertice2 = pb
                tr.Vertice3 = pc
                ListOfDtmTriangles.Add(tr)
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Same pattern as the DtmTriangle reader but filling scTriangle through the lowercase scPoint
    ''' fields; True means every face was copied.
    ''' </summary>
    Public Shared Function DxfSurfaceFrom3dFacesTolistOfscTriangle(ByRef ListOfscTriangles As List(Of scTriangle), DxfSurfaceFilepath As String) As Boolean

        Try
            Dim dxfDoc As netDxf.DxfDocument = netDxf.DxfDocument.Load(DxfSurfaceFilepath)
            For Each face In dxfDoc.Faces3d
                Dim pa As scPoint = New scPoint
                Dim pb As scPoint = New scPoint
                Dim pc As scPoint = New scPoint
                Dim tr As scTriangle = New scTriangle
                pa.x = face.FirstVertex.X
                pa.y = face.FirstVertex.Y
                pa.z = face.FirstVertex.Z
                pb.x = face.SecondVertex.X
                pb.y = face.SecondVertex.Y
                pb.z = face.SecondVertex.Z
                pc.x = face.ThirdVertex.X
                pc.y = face.ThirdVertex.Y
                pc.z = face.ThirdVertex.Z
                tr.vertex1 = pa
                tr.vertex2 = pb
                tr.vertex3 = pc
                ListOfscTriangles.Add(tr)
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Copies x, y and z one for one, keeping order; an empty input gives an empty list.
    ''' </summary>
    Public Shared Function fromListOfXpointsToListOfDxfPoints(listOfXpoints As List(Of Class_XomatismoiLorlefen.xPoint)) As List(Of dxfLorlefenPoint)
        Dim listOfPoints As List(Of dxfLorlefenPoint) = New List(Of dxfLorlefenPoint)
        For Each p As Class_XomatismoiLorlefen.xPoint In listOfXpoints
            Dim dp As dxfLorlefenPoint
            dp.x = p.X
            dp.y = p.Y
            dp.z = p.Z
            listOfPoints.Add(dp)
        Next
        Return listOfPoints
    End Function
    ''' <summary>
    ''' Gives the same result as DxfSurfaceFrom3dFacesTolistOfXomatismoiTriangle: a new list, the
    ''' first three face corners, and exceptions left uncaught.
    ''' </summary>
    Public Shared Function DxfSurfaceFrom3dFacesTolistOfxTriangle(DxfSurfaceFilepath As String) As List(Of Class_XomatismoiLorlefen.xTriangle)
        Dim listOfTriangles As List(Of Class_XomatismoiLorlefen.xTriangle) = New List(Of Class_XomatismoiLorlefen.xTriangle)
        Dim dxfDoc As netDxf.DxfDocument = netDxf.DxfDocument.Load(DxfSurfaceFilepath)
        For Each face In dxfDoc.Faces3d
            Dim pa As Class_XomatismoiLorlefen.xPoint = New Class_XomatismoiLorlefen.xPoint
            Dim pb As Class_XomatismoiLorlefen.xPoint = New Class_XomatismoiLorlefen.xPoint
            Dim pc As Class_XomatismoiLorlefen.xPoint = New Class_XomatismoiLorlefen.xPoint
            Dim tr As Class_XomatismoiLorlefen.xTriangle = New Class_XomatismoiLorlefen.xTriangle
            pa.X = face.FirstVertex.X
            pa.Y = face.FirstVertex.Y
            pa.Z = face.FirstVertex.Z
            pb.X = face.SecondVertex.X
            pb.Y = face.SecondVertex.Y
            pb.Z = face.SecondVertex.Z
            pc.X = face.ThirdVertex.X
            pc.Y = face.ThirdVertex.Y
            pc.Z = face.ThirdVertex.Z
            tr.Vertice1 = pa
            tr.Vertice2 = pb
            tr.Vertice3 = pc
            listOfTriangles.Add(tr)
        Next
        Return listOfTriangles
    End Function

    ''' <summary>
    ''' Fills mikTriangle values for the profile code in Class_Mikotomi; appends to the passed list
    ''' and returns False on any exception.
    ''' </summary>
    Public Shared Function DxfSurfaceFrom3dFacesTolistOfMikTriangle(ByRef ListOfMikTriangles As List(Of Class_Mikotomi.mikTriangle), DxfSurfaceFilepath As String) As Boolean
        Try
            Dim dxfDoc As netDxf.DxfDocument = netDxf.DxfDocument.Load(DxfSurfaceFilepath)
            For Each face In dxfDoc.Faces3d
                Dim pa As Class_Mikotomi.mikPoint = New Class_Mikotomi.mikPoint
                Dim pb As Class_Mikotomi.mikPoint = New Class_Mikotomi.mikPoint
                Dim pc As Class_Mikotomi.mikPoint = New Class_Mikotomi.mikPoint
                Dim tr As Class_Mikotomi.mikTriangle = New Class_Mikotomi.mikTriangle
                pa.x = face.FirstVertex.X
                pa.y = face.FirstVertex.Y
                pa.z = face.FirstVertex.Z
                pb.x = face.SecondVertex.X
                pb.y = face.SecondVertex.Y
                pb.z = face.SecondVertex.Z
                pc.x = face.ThirdVertex.X
                pc.y = face.ThirdVertex.Y
                pc.z = face.ThirdVertex.Z
                tr.vertex1 = pa
                tr.vertex2 = pb
                tr.vertex3 = pc
                ListOfMikTriangles.Add(tr)
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Builds a new document holding a five-band table stacked upward from (insertX, insertY):
    ''' slopes, stations, spacing, point IDs and elevations. The ground line is plotted above the
    ''' top band. Mpoints must be ordered by apostasiApoArxiAksona, since the last point's value
    ''' sets the table width. Returns False on any exception, including an empty list, and the file
    ''' is written only if every earlier step succeeds.
    ''' </summary>
    Shared Function DrawPinakaMikotomisFromListOfMikPoints(DxfFilepath As String,
                                                           insertX As Double,
                                                           insertY As Double,
                                                           Mpoints As List(Of Class_Mikotomi.mikPoint),
                                                           layerName As String,
                                                           txtHeight As Double,
                                                           orizon As Integer,
                                                           klimakagiaToIpsos As Integer
                                                           ) As Boolean
        Try
            Dim mDxfDoc As DxfDocument = New DxfDocument
            Dim layerg As Tables.Layer = New Layer(layerName)
            ' Width hx adds a label column of 30 text heights to the last station, and band height
            ' hy grows with the longest digit count. Example: last station 100, txtHeight 2 and 7
            ' digits give hx = 160 and hy = 21, with stations starting at insertX + 60.
            Dim maxApostash = Mpoints(Mpoints.Count - 1).apostasiApoArxiAksona
            Dim hx As Double = maxApostash + 30 * txtHeight
            Dim maxNumDig As Integer = Class_Mikotomi.mathMikotomi.maxNumberOfDigitsFromIpsometroAndApostasiApoArxiFromListOfMikPoints(Mpoints)
            Dim hy As Double = maxNumDig * txtHeight * 1.5


            '#1A
            Dim axInsertx As Double = insertX
            Dim ayInsertY As Double = insertY
            Dim bx As Double = axInsertx + hx
            Dim by As Double = ayInsertY

            ' Bottom border of the slope band.
            addLineToDxfDoc(mDxfDoc, axInsertx, ayInsertY, 0, bx, by, 0, layerg)


            '#2A 
            Dim cx As Double, cy As Double, dx As Double, dy As Double
            For i = 0 To Mpoints.Count - 1
                ' Station ticks across the slope band, one per point at insertX + 30*txtHeight +
                ' station.
                cx = insertX + 30 * txtHeight + Mpoints(i).apostasiApoArxiAksona
                cy = insertY
                dx = cx
                dy = cy + hy
                addLineToDxfDoc(mDxfDoc, cx, cy, 0, dx, dy, 0, layerg)
            Next

            '#3A
            For i = 0 To Mpoints.Count - 2
                ' Slope between neighbours is rise over run rounded to 3 decimals and placed
                ' midway between them: z 100 to 101.5 over stations 0 to 50 gives 0.03 at station
                ' 25. Two points at the same station divide by zero, which for Double yields
                ' Infinity or NaN instead of throwing.
                Dim klimaX As Double = Math.Round((Mpoints(i + 1).z - Mpoints(i).z) / (Mpoints(i + 1).apostasiApoArxiAksona - Mpoints(i).apostasiApoArxiAksona), 3)
                Dim tcx As Double = insertX + 30 * txtHeight + Mpoints(i).apostasiApoArxiAksona + (Mpoints(i + 1).apostasiApoArxiAksona - Mpoints(i).apostasiApoArxiAksona) / 2
                Dim tcy As Double = insertY + hy / 2
                addTextToDxfDoc(mDxfDoc, tcx, tcy, klimaX, txtHeight, layerg, 0, True, 4)
            Next

            '#4A
            Dim klx As Double = insertX + 3 * txtHeight
            Dim kly As Double = insertY + hy / 2
            ' Row labels sit 3 text heights in from the left edge, centred vertically in their
            ' band, and come from localized strings.
            addTextToDxfDoc(mDxfDoc, klx, kly, Class_Localization.getValue("klisi"), txtHeight, layerg, 0, True, 3)


            '#1B
            Dim admx As Double = insertX
            ' Each band starts where the previous one ends, so band k's base is insertY +
            ' (k-1)*hy.
            Dim admy As Double = insertY + hy
            Dim bdmx As Double = admx + hx
            Dim bdmy As Double = admy
            addLineToDxfDoc(mDxfDoc, admx, admy, 0, bdmx, bdmy, 0, layerg)

            '#4B
            Dim edmx As Double = admx + 3 * txtHeight
            Dim edmy As Double = admy + hy / 2
            addTextToDxfDoc(mDxfDoc, edmx, edmy, Class_Localization.getValue("aa"), txtHeight, layerg, 0, True, 3)

            '#2B
            For i = 0 To Mpoints.Count - 1
                Dim tcx As Double = insertX + 30 * txtHeight + Mpoints(i).apostasiApoArxiAksona
                Dim tcy As Double = admy + hy / 2
                ' Stations are rounded to 2 decimals and passed π/2 (1.5707963267948966) where the
                ' horizontal labels pass 0.
                addTextToDxfDoc(mDxfDoc, tcx, tcy, Math.Round(Mpoints(i).apostasiApoArxiAksona, 2).ToString(Class_Localization.getValue("quot_0_00quot")), txtHeight, layerg, 1.5707963267948966, True, 4)
            Next

            '#1G
            Dim cmx As Double = insertX
            Dim cmy As Double = admy + hy
            Dim dmx As Double = cmx + hx
            Dim dmy As Double = cmy
            addLineToDxfDoc(mDxfDoc, cmx, cmy, 0, dmx, dmy, 0, layerg)

            '#4G
            Dim gmx As Double = cmx + 3 * txtHeight
            Dim gmy As Double = cmy + hy / 2
            addTextToDxfDoc(mDxfDoc, gmx, gmy, e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(45972), txtHeight, layerg, 0, True, 3)

            '#2G
            For i = 0 To Mpoints.Count - 1
                ' Station ticks are drawn again only across this spacing band; the ID and
                ' elevation bands get none.
                Dim lcx As Double = cmx + 30 * txtHeight + Mpoints(i).apostasiApoArxiAksona
                Dim lcy As Double = cmy
                Dim ldx As Double = lcx
                Dim ldy As Double = lcy + hy
                addLineToDxfDoc(mDxfDoc, lcx, lcy, 0, ldx, ldy, 0, layerg)
            Next

            '#3G
            For i = 0 To Mpoints.Count - 2
                ' Spacing between consecutive points, rounded to 2 decimals and centred between
                ' them like the slopes.
                Dim apostasi As Double = Math.Round(Mpoints(i + 1).apostasiApoArxiAksona - Mpoints(i).apostasiApoArxiAksona, 2)
                Dim tcx As Double = cmx + 30 * txtHeight + Mpoints(i).apostasiApoArxiAksona + (Mpoints(i + 1).apostasiApoArxiAksona - Mpoints(i).apostasiApoArxiAksona) / 2
                Dim tcy As Double = cmy + hy / 2
                addTextToDxfDoc(mDxfDoc, tcx, tcy, apostasi.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(46010)), txtHeight, layerg, 0, True, 4)
            Next

            '#1H
            Dim hmx As Double = insertX
            Dim hmy As Double = cmy + hy
            Dim imx As Double = hmx + hx
            Dim imy As Double = hmy
            addLineToDxfDoc(mDxfDoc, hmx, hmy, 0, imx, imy, 0, layerg)

            '#4H
            Dim jmx As Double = hmx + 3 * txtHeight
            Dim jmy As Double = hmy + hy / 2
            addTextToDxfDoc(mDxfDoc, jmx, jmy, Class_Localization.getValue("Point_ID"), txtHeight, layerg, 0, True, 3)

            '#2H
            For i = 0 To Mpoints.Count - 1
                Dim tcx As Double = insertX + 30 * txtHeight + Mpoints(i).apostasiApoArxiAksona
                Dim tcy As Double = hmy + hy / 2
                ' aa is passed straight through as the label text.
                addTextToDxfDoc(mDxfDoc, tcx, tcy, Mpoints(i).aa, txtHeight, layerg, 0, True, 4)
            Next

            '#1D 
            Dim zx As Double = insertX
            Dim zy As Double = hmy + hy
            Dim mx As Double = zx + hx
            Dim my As Double = zy
            addLineToDxfDoc(mDxfDoc, zx, zy, 0, mx, my, 0, layerg)

            '#4D
            Dim mtx As Double = zx + 3 * txtHeight
            Dim mty As Double = zy + hy / 2
            addTextToDxfDoc(mDxfDoc, mtx, mty, Class_Localization.getValue("ipsometro"), txtHeight, layerg, 0, True, 3)

            '#2D
            For i = 0 To Mpoints.Count - 1
                Dim tcx As Double = insertX + 30 * txtHeight + Mpoints(i).apostasiApoArxiAksona
                Dim tcy As Double = zy + hy / 2
                ' Elevations use the same rounding and the same π/2 argument as the stations.
                addTextToDxfDoc(mDxfDoc, tcx, tcy, Math.Round(Mpoints(i).z, 2).ToString(Class_Localization.getValue("quot_0_00quot")), txtHeight, layerg, 1.5707963267948966, True, 4)
            Next

            '#1E
            Dim ex As Double = insertX
            ' Top of the elevation band at insertY + 5*hy, which is also the baseline for the
            ' plotted profile.
            Dim ey As Double = zy + hy
            Dim fx As Double = ex + hx
            Dim fy As Double = ey
            addLineToDxfDoc(mDxfDoc, ex, ey, 0, fx, fy, 0, layerg)

            'pInit
            addLineToDxfDoc(mDxfDoc, axInsertx, ayInsertY, 0, ex, ey, 0, layerg)

            Dim orizontimh = Class_Mikotomi.mathMikotomi.findMinZFromListOfPoints(Mpoints)
            ' The datum is the lowest elevation minus the orizon margin, floored to a whole
            ' number: a minimum z of 102.4 with orizon 5 gives 97. Its label sits half a band
            ' above the table's top line.
            Dim origin As Double = Math.Floor(orizontimh - orizon)
            Dim klimak As Integer = klimakagiaToIpsos
            addTextToDxfDoc(mDxfDoc, ex + 3 * txtHeight, ey + hy / 2, Class_Localization.getValue("orig_") + origin.ToString(Class_Localization.getValue("_pl")), txtHeight, layerg, 0, True, 3)

            Dim lpList As List(Of Class_Mikotomi.mikPoint) = New List(Of Class_Mikotomi.mikPoint)
            For Each mpoint As Class_Mikotomi.mikPoint In Mpoints
                Dim lpointx As Double
                Dim lpointy As Double
                Dim lpointz As Double
                Dim dz As Double
                Dim px As Double
                Dim py As Double
                Dim pz As Double
                Dim lp As Class_Mikotomi.mikPoint = New Class_Mikotomi.mikPoint
                ' Height above the datum is scaled by klimakagiaToIpsos on the vertical axis only,
                ' while stations keep unit scale. With datum 97, z 103.2 and a factor of 10, the
                ' point sits 62 units above the top line, joined to the baseline by a vertical
                ' line.
                dz = (mpoint.z - origin) * klimak
                lpointx = ex + 30 * txtHeight + mpoint.apostasiApoArxiAksona
                lpointy = ey
                px = lpointx
                py = lpointy + dz
                lp.x = px
                lp.y = py
                lpList.Add(lp)
                addLineToDxfDoc(mDxfDoc, lpointx, lpointy, 0, px, py, 0, layerg)
            Next
            ' Joins the plotted points into an open polyline in list order. Unlike the lines and
            ' texts, it depends on the guard inside addLwPolineToDxfDoc.
            addLwPolineToDxfDoc(mDxfDoc, lpList, layerg, False)

            ' Only the document built here is saved to DxfFilepath; nothing is read from any file
            ' already at that path.
            mDxfDoc.Save(DxfFilepath)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
