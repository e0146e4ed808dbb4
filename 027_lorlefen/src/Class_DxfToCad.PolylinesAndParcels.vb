' Writes survey geometry to new DXF files through netDxf and reads triangulated surfaces back from
' existing DXF files. Each Draw method builds a fresh DxfDocument, turns the given point lists
' into lightweight polylines, circles and text labels, saves it to the given path, and returns
' True, or False if any exception is thrown. The surface readers load a file and walk its 3D
' faces, using the first three vertices of each face. From these they return triangles, a face
' count, the elevation range with plan area, or the distinct vertices. They catch nothing, so load
' errors reach the caller. The cadastral polygon methods place the parcel code label at the mean
' of all vertices but the last, or at a point from ComputeInsidePointEgsa.
Imports netDxf.Tables
Imports System.Windows.Forms
Imports netDxf
Imports dt_dl4.scEntities
Imports netDxf.Entities
Imports System.Math


Partial Public Class Class_DxfToCad


  ''' <summary>
  ''' Δέχεται ως είσοδο μια λίστα με Δίαυλους οι οποίοι έχουν ως κωδικη ετικέτα το σύμβολο ενός διατόμου και την σχέτικη απόσταση 
  ''' στο σημείων που φέρουν αυτή την ετικέτα.
  ''' </summary>
  Public Shared Function DrawGrammesDiatomonFromXomatismoiLorlefenPoints(DxfFilepath As String, grammesDiatomon As List(Of Class_XomatismoiLorlefen.GrammiDiatomis)) As Boolean
    ' Any failure, from bad point data to an unwritable path, is swallowed and turned into False.
    ' The caller learns nothing more, and no partial file is saved, because Save is the last step.
    Try

      Dim doc As New netDxf.DxfDocument
      ' Every section line becomes one open three-vertex polyline, running left, center and right,
      ' plus two labels that share the section's text rotation.
      For Each _diatom As Class_XomatismoiLorlefen.GrammiDiatomis In grammesDiatomon

        Dim LWinesOfDiatom As New Entities.LwPolyline
        Dim TextAriTomis As New Text
        Dim TextXiliometrikiThesi As New Text

        Dim TextLocationAri As Vector3
        Dim TextLocationXiliometrikiThesi As Vector3

        Dim pl_left As New LwPolylineVertex
        Dim pl_center As New LwPolylineVertex
        Dim pl_right As New LwPolylineVertex

        Dim vec2_Left As Vector2
        Dim vec2_Center As Vector2
        Dim vec2_Right As Vector2

        vec2_Left.X = _diatom.leftPoint.X
        vec2_Left.Y = _diatom.leftPoint.Y
        pl_left.Position = vec2_Left
        LWinesOfDiatom.Vertexes.Add(pl_left)

        vec2_Center.X = _diatom.centerPoint.X
        vec2_Center.Y = _diatom.centerPoint.Y
        pl_center.Position = vec2_Center
        LWinesOfDiatom.Vertexes.Add(pl_center)

        vec2_Right.X = _diatom.rightPoint.X
        vec2_Right.Y = _diatom.rightPoint.Y
        pl_right.Position = vec2_Right
        LWinesOfDiatom.Vertexes.Add(pl_right)

        doc.AddEntity(LWinesOfDiatom)

        TextAriTomis.Value = _diatom.ArithmisDiatomis
        TextAriTomis.Rotation = _diatom.textRotation
        ' With BaselineRight the section number ends at the left end point, so it reads as a
        ' prefix before the line.
        TextLocationAri = New Vector3(_diatom.leftPoint.X, _diatom.leftPoint.Y, 0)
        TextAriTomis.Position = TextLocationAri
        TextAriTomis.Alignment = TextAlignment.BaselineRight


        TextXiliometrikiThesi.Value = _diatom.xiliometrikiThesi
        'αριστερά πάνω από τον διαυλο
        TextXiliometrikiThesi.Rotation = _diatom.textRotation
        ' The chainage label is anchored at the right end point with BaselineLeft, so it starts
        ' where the line stops. The two labels therefore sit on opposite sides and never overlap
        ' the line.
        TextLocationXiliometrikiThesi = New Vector3(_diatom.rightPoint.X, _diatom.rightPoint.Y, 0)
        TextXiliometrikiThesi.Position = TextLocationXiliometrikiThesi
        TextXiliometrikiThesi.Alignment = TextAlignment.BaselineLeft

        ' Both labels are added only after the polyline, so all three entities of one section are
        ' in the document before the next section starts.
        doc.AddEntity(TextXiliometrikiThesi)
        doc.AddEntity(TextAriTomis)
      Next

      doc.Save(DxfFilepath)
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Draws the points in list order as a single polyline. The polyline is left open unless the list
  ''' repeats its first point at the end. An empty list still saves a file holding one polyline with
  ''' no vertices.
  ''' </summary>
  Public Shared Function DrawPolylineFromXomatismoiLorlefenPoints(DxfFilepath As String, xPoints As List(Of Class_XomatismoiLorlefen.xPoint)) As Boolean
    Try

      Dim doc As New netDxf.DxfDocument
      Dim dxfPolyline As New Entities.LwPolyline

      For Each p As Class_XomatismoiLorlefen.xPoint In xPoints

        Dim dxfVertex As New LwPolylineVertex

        Dim vec2 As Vector2

        vec2.X = p.X
        vec2.Y = p.Y
        dxfVertex.Position = vec2
        dxfPolyline.Vertexes.Add(dxfVertex)

      Next

      doc.AddEntity(dxfPolyline)

      doc.Save(DxfFilepath)
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Same as DrawPolylineFromXomatismoiLorlefenPoints, but reads the lowercase x and y of the
  ''' longitudinal section points. Any z value is dropped because the vertices are two-dimensional.
  ''' </summary>
  Public Shared Function DrawPolylineFromMikPoints(DxfFilepath As String, mPoints As List(Of Class_Mikotomi.mikPoint)) As Boolean
    Try

      Dim doc As New netDxf.DxfDocument
      Dim dxfPolyline As New Entities.LwPolyline

      For Each p As Class_Mikotomi.mikPoint In mPoints

        Dim dxfVertex As New LwPolylineVertex

        Dim vec2 As Vector2

        vec2.X = p.x
        vec2.Y = p.y
        dxfVertex.Position = vec2
        dxfPolyline.Vertexes.Add(dxfVertex)

      Next

      doc.AddEntity(dxfPolyline)

      doc.Save(DxfFilepath)
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Marks each section point either as a circle with its label, or as a Lorlefen point block.
  ''' AnagrafiDiatomonAsLorlefenPoint picks the mode, and only one of the two branches below runs.
  ''' </summary>
  Public Shared Function DrawDiatomesStonAksonaTisMikotomis(DxfFilepath As String, SimiaDiatomonMikotomis As List(Of Class_Mikotomi.mikPoint), TextHeight As Double, CircleRadius As Double, LayerName As String, addElevation As Boolean, AnagrafiDiatomonAsLorlefenPoint As Boolean) As Boolean
    Try

      Dim doc As New netDxf.DxfDocument

      If Not AnagrafiDiatomonAsLorlefenPoint Then

        ' One layer object is shared by every circle and text, so all markers land on the layer
        ' named by LayerName.
        Dim dxfLayer As New Layer(LayerName)

        For Each _mikPoint As Class_Mikotomi.mikPoint In SimiaDiatomonMikotomis

          Dim dxfText As New Text
          Dim dxfTextElevation As New Text
          Dim dxfCircle As New Circle

          Dim TextCenterLocation As Vector3
          Dim TextElevationCenterLocation As Vector3
          Dim CircleCenterLocation As Vector3


          ' The label sits diagonally up and to the right at 1.5 times the radius. For example,
          ' radius 2 at point (100, 50) puts the text at (103, 53), just outside the circle.
          TextCenterLocation.X = _mikPoint.x + ((CircleRadius * 3) / 2)
          TextCenterLocation.Y = _mikPoint.y + ((CircleRadius * 3) / 2)
          TextCenterLocation.Z = 0
          CircleCenterLocation.X = _mikPoint.x
          CircleCenterLocation.Y = _mikPoint.y
          CircleCenterLocation.Z = 0


          dxfText.Layer = dxfLayer
          dxfText.Value = _mikPoint.aa
          dxfText.Position = TextCenterLocation
          dxfText.Height = TextHeight
          doc.AddEntity(dxfText)


          dxfCircle.Layer = dxfLayer
          dxfCircle.Radius = CircleRadius
          dxfCircle.Center = CircleCenterLocation
          doc.AddEntity(dxfCircle)

          If addElevation Then


            ' The elevation text mirrors the label below the point and is lowered by a further
            ' TextHeight. With radius 2 and height 1 at (100, 50), it lands at (103, 46).
            TextElevationCenterLocation.X = _mikPoint.x + (CircleRadius * 3 / 2)
            TextElevationCenterLocation.Y = _mikPoint.y - ((CircleRadius * 3) / 2) - TextHeight
            TextElevationCenterLocation.Z = 0


            dxfTextElevation.Layer = dxfLayer
            ' The elevation is rounded to three decimals, which is millimetres when units are
            ' metres. It is then converted to text for the label.
            dxfTextElevation.Value = Math.Round(_mikPoint.z, 3)
            dxfTextElevation.Position = TextElevationCenterLocation
            dxfTextElevation.Height = TextHeight
            doc.AddEntity(dxfTextElevation)


          End If


        Next
      End If

      ' In this mode only TextHeight is passed on, and points go through
      ' ImportMikPointsAsLorlefenPointsBlockToDxfFile.
      If AnagrafiDiatomonAsLorlefenPoint Then
        ImportMikPointsAsLorlefenPointsBlockToDxfFile(doc, SimiaDiatomonMikotomis, TextHeight)
      End If

      doc.Save(DxfFilepath)
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Turns every 3D face into a triangle. Faces with a fourth corner keep only their first three,
  ''' so quads come back as triangles covering part of the face.
  ''' </summary>
  Public Shared Function DxfSurfaceFrom3dFacesTolistOfTrigono(DxfSurfaceFilepath As String) As ArrayList


    Dim DxfGeometry As DxfDocument = DxfDocument.Load(DxfSurfaceFilepath)

    ' The list is an untyped ArrayList of DelaunayHelper.Triangle, so callers must cast each item.
    Dim ListOfTriangles As New ArrayList


    ' An empty surface file simply yields an empty list. A file that cannot be loaded throws,
    ' because this method has no Try.
    For Each f3d As Face3d In DxfGeometry.Faces3d
      Dim Trigono As New Delaunay.DelaunayHelper.Triangle
      Trigono.P1.X = f3d.FirstVertex.X
      Trigono.P1.Y = f3d.FirstVertex.Y
      Trigono.P1.Z = f3d.FirstVertex.Z

      Trigono.P2.X = f3d.SecondVertex.X
      Trigono.P2.Y = f3d.SecondVertex.Y
      Trigono.P2.Z = f3d.SecondVertex.Z

      Trigono.P3.X = f3d.ThirdVertex.X
      Trigono.P3.Y = f3d.ThirdVertex.Y
      Trigono.P3.Z = f3d.ThirdVertex.Z

      ListOfTriangles.Add(Trigono)

    Next

    Return ListOfTriangles

  End Function

  ''' <summary>
  ''' Loads the whole file only to count its 3D faces. The untyped parameter is passed straight to
  ''' Load as the path.
  ''' </summary>
  Public Shared Function Count3dFacesFromDxfDoc(DxfFilePath) As Integer
    Dim doc As netDxf.DxfDocument = DxfDocument.Load(DxfFilePath)
    Return doc.Faces3d.Count
  End Function

  ''' <summary>
  ''' Returns False and leaves the sentinels in zmin and zmax when the file has no faces. Otherwise
  ''' it fills all three ByRef results and returns True.
  ''' </summary>
  Public Shared Function getZminZmaxAndTotalAreaFrom3dFacesSurface(DxfSurfaceFilepath As String, ByRef zmin As Double, ByRef zmax As Double, ByRef totalarea As Double) As Boolean

    Dim DxfGeometry As DxfDocument = DxfDocument.Load(DxfSurfaceFilepath)

    ' The starting values act as sentinels. Elevations are expected to lie between -1,000,000 and
    ' 1,000,000, so the first face always replaces both.
    zmin = 1000000
    totalarea = 0
    zmax = -1000000


    If DxfGeometry.Faces3d.Count = 0 Then
      Return False
    End If


    For Each f3d As Face3d In DxfGeometry.Faces3d
      '' https://www.cuemath.com/geometry/area-of-a-triangle/


      Dim P1 As New scPoint
      Dim P2 As New scPoint
      Dim P3 As New scPoint


      P1.x = f3d.FirstVertex.X
      P1.y = f3d.FirstVertex.Y
      P1.z = f3d.FirstVertex.Z

      P2.x = f3d.SecondVertex.X
      P2.y = f3d.SecondVertex.Y
      P2.z = f3d.SecondVertex.Z

      P3.x = f3d.ThirdVertex.X
      P3.y = f3d.ThirdVertex.Y
      P3.z = f3d.ThirdVertex.Z

      ' Triangle area from the coordinate formula, using X and Y only. The sum is therefore the
      ' plan area, not the sloped surface area. For example, (0,0), (4,0), (0,3) gives |0·(0−3) +
      ' 4·(3−0) + 0·(0−0)| / 2 = 6.
      totalarea = totalarea + (Math.Abs(P1.x * (P2.y - P3.y) + P2.x * (P3.y - P1.y) + P3.x * (P1.y - P2.y)) / 2)
      ' Each face's lowest and highest vertex is folded into the running extremes, so the order of
      ' the faces does not matter.
      zmin = Math.Min(Math.Min(Math.Min(P1.z, P2.z), P3.z), zmin)
      zmax = Math.Max(Math.Max(Math.Max(P1.z, P2.z), P3.z), zmax)

    Next

    Return True

  End Function

  ''' <summary>
  ''' Collects the first three vertices of every face, then removes repeats. A vertex shared by
  ''' neighbouring triangles is therefore returned once.
  ''' </summary>
  Public Shared Function getPointsFrom3dFacesSurface(DxfSurfaceFilepath As String) As List(Of scPoint)

    Dim DxfGeometry As DxfDocument = DxfDocument.Load(DxfSurfaceFilepath)

    Dim PointsInSurfacePoints As New List(Of scPoint)
    Dim PointsInSurface3dFaces As New List(Of scPoint)

    ' The early return also guards the PointsInSurface3dFaces(0) access below, which would throw
    ' on an empty list.
    If DxfGeometry.Faces3d.Count = 0 Then
      Return PointsInSurfacePoints
    End If


    For Each f3d As Face3d In DxfGeometry.Faces3d

      Dim P1 As New scPoint
      Dim P2 As New scPoint
      Dim P3 As New scPoint


      P1.x = f3d.FirstVertex.X
      P1.y = f3d.FirstVertex.Y
      P1.z = f3d.FirstVertex.Z

      P2.x = f3d.SecondVertex.X
      P2.y = f3d.SecondVertex.Y
      P2.z = f3d.SecondVertex.Z

      P3.x = f3d.ThirdVertex.X
      P3.y = f3d.ThirdVertex.Y
      P3.z = f3d.ThirdVertex.Z

      PointsInSurface3dFaces.Add(P1)
      PointsInSurface3dFaces.Add(P2)
      PointsInSurface3dFaces.Add(P3)

    Next


    'loop all 3dFaces and save all 3dFacePoints uniquely


    PointsInSurfacePoints.Add(PointsInSurface3dFaces(0))

    ' The comparison uses exact floating-point equality on x, y and z. Points differing by any
    ' rounding stay separate. The first point is seeded above and is skipped here because it
    ' matches itself. The search is quadratic in the number of vertices.
    For Each fPoint As scPoint In PointsInSurface3dFaces

      Dim isUniquePoint As Boolean = False

      For Each SPoint As scPoint In PointsInSurfacePoints

        ' isUniquePoint becomes True when a match is found, which means the point is already
        ' stored and must not be added again.
        If (fPoint.x = SPoint.x And fPoint.y = SPoint.y And fPoint.z = SPoint.z) Then
          isUniquePoint = True
          Exit For
        End If

      Next

      If Not (isUniquePoint) Then
        PointsInSurfacePoints.Add(fPoint)
      End If


    Next


    Return PointsInSurfacePoints

  End Function

  ''' <summary>
  ''' Draws the vertex list as one open polyline on a cyan layer with the given name. Closure
  ''' depends on the list repeating its first vertex.
  ''' </summary>
  Public Shared Function DrawPolygonofromSyntetagmenes(DxffilePath As String, PinakasKorifonPolygonoy As List(Of Class_DxfToCad.EgsaPoint), layerName As String) As Boolean
    Try

      Dim doc As New netDxf.DxfDocument
      Dim dxfLayer As New Layer(layerName)
      dxfLayer.Color = AciColor.Cyan
      Dim dxfPolyline As New Entities.LwPolyline

      For Each p As Class_DxfToCad.EgsaPoint In PinakasKorifonPolygonoy

        Dim dxfVertex As New LwPolylineVertex

        Dim vec2 As Vector2

        vec2.X = p.x
        vec2.Y = p.y
        dxfVertex.Position = vec2
        dxfPolyline.Vertexes.Add(dxfVertex)

      Next

      dxfPolyline.Layer = dxfLayer
      doc.AddEntity(dxfPolyline)

      doc.Save(DxffilePath)
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

  Public Shared Function DrawPolygonoKtimatologioyFromTheasi(DxffilePath As String, PinakasKorifonPolygonoy As List(Of Class_DxfToCad.EgsaPoint), Kaek As String) As Boolean
    Try

      Dim doc As New netDxf.DxfDocument
      Dim layerKaek As New Layer("")
      Dim layerPolygon As New Layer("")
      layerKaek.Color = AciColor.Cyan
      layerPolygon.Color = AciColor.Cyan

      Dim txtKaek As New Text
      Dim txtLocation As New Vector3

      ' The vertex count excludes the last entry, and the loop below also stops before it. This
      ' treats the last point as the closing copy of the first. For a square listed as (0,0),
      ' (2,0), (2,2), (0,2), (0,0), the label lands at (1, 1).
      Dim plithosKorifon As Integer = PinakasKorifonPolygonoy.Count - 1
      Dim sumX As Double = 0
      Dim sumY As Double = 0

      For i As Integer = 0 To PinakasKorifonPolygonoy.Count - 2
        sumX = sumX + PinakasKorifonPolygonoy(i).x
        sumY = sumY + PinakasKorifonPolygonoy(i).y
      Next

      ' With a single vertex the divisor is zero and the sum is zero, so the Double division gives
      ' NaN rather than throwing.
      txtLocation.X = sumX / plithosKorifon
      txtLocation.Y = sumY / plithosKorifon
      txtLocation.Z = 0

      txtKaek.Value = Kaek
      txtKaek.Layer = layerKaek
      txtKaek.Position = txtLocation
      txtKaek.Height = 1

      ' The label is built either way, but it is added only when a parcel code is given. The
      ' polygon is always drawn.
      If Kaek <> "" Then
        doc.AddEntity(txtKaek)
      End If

      Dim dxfPolyline As New Entities.LwPolyline

      For Each p As Class_DxfToCad.EgsaPoint In PinakasKorifonPolygonoy

        Dim dxfVertex As New LwPolylineVertex

        Dim vec2 As Vector2

        vec2.X = p.x
        vec2.Y = p.y
        dxfVertex.Position = vec2
        dxfPolyline.Vertexes.Add(dxfVertex)

      Next

      dxfPolyline.Layer = layerPolygon
      doc.AddEntity(dxfPolyline)

      doc.Save(DxffilePath)
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Draws one cadastral polygon's EGSA vertices as an open polyline on a magenta layer, with no
  ''' label.
  ''' </summary>
  Public Shared Function DrawPolygonoKtimatologioy(kPolygon As Class_DxfToCad.ktima_polygon, DxffilePath As String) As Boolean
    Try

      Dim doc As New netDxf.DxfDocument
      Dim dxfLayer As New Layer("")
      dxfLayer.Color = AciColor.Magenta
      Dim dxfPolyline As New Entities.LwPolyline

      For Each p As Class_DxfToCad.EgsaPoint In kPolygon.points_egsa

        Dim dxfVertex As New LwPolylineVertex

        Dim vec2 As Vector2

        vec2.X = p.x
        vec2.Y = p.y
        dxfVertex.Position = vec2
        dxfPolyline.Vertexes.Add(dxfVertex)

      Next

      dxfPolyline.Layer = dxfLayer
      doc.AddEntity(dxfPolyline)

      doc.Save(DxffilePath)
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

  Public Shared Function DrawPolygonoKtimatologioyWithKAEK(kPolygon As Class_DxfToCad.ktima_polygon, DxffilePath As String) As Boolean
    Try

      Dim doc As New netDxf.DxfDocument
      Dim txtKaek As New Text
      Dim txtLocation As New Vector3

      Dim layerPolygon As New Layer("")
      layerPolygon.Color = AciColor.Magenta
      Dim layerKaek As New Layer("")
      layerKaek.Color = AciColor.Magenta

      Dim dxfPolyline As New Entities.LwPolyline

      For Each p As Class_DxfToCad.EgsaPoint In kPolygon.points_egsa

        Dim dxfVertex As New LwPolylineVertex

        Dim vec2 As Vector2

        vec2.X = p.x
        vec2.Y = p.y
        dxfVertex.Position = vec2
        dxfPolyline.Vertexes.Add(dxfVertex)

      Next

      dxfPolyline.Layer = layerPolygon
      doc.AddEntity(dxfPolyline)

      ' Parcels without a code get only the outline. ComputeInsidePointEgsa is called only when a
      ' label will be placed, and it is handed the X and Y of the label position.
      If kPolygon.kaek <> "" Then

        ComputeInsidePointEgsa(kPolygon, txtLocation.X, txtLocation.Y)
        txtLocation.Z = 0

        txtKaek.Value = kPolygon.kaek
        txtKaek.Layer = layerKaek
        txtKaek.Position = txtLocation
        ' This fixed height of 0.5 is half the height used by DrawPolygonoKtimatologioyFromTheasi.
        ' DrawPolygonaKtimatologioy takes its height from the caller instead.
        txtKaek.Height = 0.5
        doc.AddEntity(txtKaek)

      End If

      doc.Save(DxffilePath)
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Writes many parcels to one file. insertAsBlock chooses between one block holding every parcel,
  ''' placed by a single Insert, and loose entities in model space. drawPolygon and drawKAEK
  ''' independently control whether outlines and labels are included.
  ''' </summary>
  Public Shared Function DrawPolygonaKtimatologioy(ListOfPolygons As List(Of Class_DxfToCad.ktima_polygon), DxffilePath As String, drawPolygon As Boolean, drawKAEK As Boolean, insertAsBlock As Boolean, txtKaekHeight As Double) As Boolean
    Try

      Dim blockSuffix As String = ""
      ' The block name is built from blockSuffix after GET_KAEK has been given it, so the block's
      ' name depends on what that call leaves in the variable.
      GET_KAEK(blockSuffix)
      Dim dxfBlock As New netDxf.Blocks.Block("" & blockSuffix)
      Dim doc As New netDxf.DxfDocument
      Dim layerKaek As New Layer("")
      Dim layerPolygon As New Layer("")
      layerKaek.Color = AciColor.Magenta
      layerPolygon.Color = AciColor.Magenta

      If insertAsBlock Then

        Dim blockInsert As Insert

        For Each kPolygon As Class_DxfToCad.ktima_polygon In ListOfPolygons

          Dim txtKaek As New Text
          Dim txtLocation As Vector3
          txtLocation = New Vector3
          Dim sumX, sumY As Double
          ' This uses the same label placement as DrawPolygonoKtimatologioyFromTheasi: the mean of
          ' all vertices but the last, which is taken to repeat the first.
          Dim plithosKorifon As Integer = kPolygon.points_egsa.Count - 1
          sumX = 0
          sumY = 0

          For i As Integer = 0 To kPolygon.points_egsa.Count - 2
            sumX = sumX + kPolygon.points_egsa(i).x
            sumY = sumY + kPolygon.points_egsa(i).y
          Next

          txtLocation.X = sumX / plithosKorifon
          txtLocation.Y = sumY / plithosKorifon
          txtLocation.Z = 0

          txtKaek.Value = kPolygon.kaek
          txtKaek.Layer = layerKaek
          txtKaek.Position = txtLocation
          txtKaek.Height = txtKaekHeight

          ' Labels and outlines are still built when their flag is off. They are simply never
          ' added to the block.
          If drawKAEK Then
            dxfBlock.Entities.Add(txtKaek)
          End If

          Dim dxfPolyline As New Entities.LwPolyline

          For Each p As Class_DxfToCad.EgsaPoint In kPolygon.points_egsa

            Dim dxfVertex As New LwPolylineVertex

            Dim vec2 As Vector2

            vec2.X = p.x
            vec2.Y = p.y
            dxfVertex.Position = vec2
            dxfPolyline.Vertexes.Add(dxfVertex)

          Next

          dxfPolyline.Layer = layerPolygon

          If drawPolygon Then
            dxfBlock.Entities.Add(dxfPolyline)
          End If

        Next

        ' The Insert is created only after the loop, so the block already holds every parcel's
        ' entities. The block is placed once at the default insertion point.
        blockInsert = New Insert(dxfBlock)
        doc.AddEntity(blockInsert)

        doc.Save(DxffilePath)
        Return True

      End If

      ' This branch repeats the block path, but adds each label and outline straight to the
      ' document. Each parcel then stays a separate selectable entity.
      If Not insertAsBlock Then

        For Each kPolygon As Class_DxfToCad.ktima_polygon In ListOfPolygons

          Dim txtKaek As New Text
          Dim txtLocation As Vector3
          txtLocation = New Vector3
          Dim sumX, sumY As Double
          Dim plithosKorifon As Integer = kPolygon.points_egsa.Count - 1
          sumX = 0
          sumY = 0

          For i As Integer = 0 To kPolygon.points_egsa.Count - 2
            sumX = sumX + kPolygon.points_egsa(i).x
            sumY = sumY + kPolygon.points_egsa(i).y
          Next

          txtLocation.X = sumX / plithosKorifon
          txtLocation.Y = sumY / plithosKorifon
          txtLocation.Z = 0

          txtKaek.Value = kPolygon.kaek
          txtKaek.Layer = layerKaek
          txtKaek.Position = txtLocation
          txtKaek.Height = txtKaekHeight

          If drawKAEK Then
            doc.AddEntity(txtKaek)
          End If

          Dim dxfPolyline As New Entities.LwPolyline

          For Each p As Class_DxfToCad.EgsaPoint In kPolygon.points_egsa

            Dim dxfVertex As New LwPolylineVertex

            Dim vec2 As Vector2

            vec2.X = p.x
            vec2.Y = p.y
            dxfVertex.Position = vec2
            dxfPolyline.Vertexes.Add(dxfVertex)

          Next

          dxfPolyline.Layer = layerPolygon

          If drawPolygon Then
            doc.AddEntity(dxfPolyline)
          End If

        Next

        ' Both branches save and return True. An exception in either one falls to the Catch, and
        ' the function returns False with no file written.
        doc.Save(DxffilePath)
        Return True

      End If

    Catch ex As Exception
      Return False
    End Try
  End Function

End Class
