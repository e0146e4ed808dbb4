' Writes DXF drawings with netDxf. One routine turns a list of triangles into red 3D faces and
' centres the saved view on their XY extent. Two routines draw parcel outlines as lightweight
' polylines with a text label at an interior point from ComputeInsidePointEgsa. Parcels whose kaek
' passes IsNumeric go on the magenta "epitrepomen" layers and the rest on the yellow
' "mh_epitrepomen" layers. Each routine builds a new DxfDocument and saves it to the given path,
' replacing what was there.
Imports System.Text.Json
Imports netDxf
Imports netDxf.Blocks
Imports netDxf.Entities
Imports netDxf.Header
Imports netDxf.Tables
Imports Newtonsoft.Json
Partial Public Class Class_DxfToCad

    ''' <summary>
    ''' Δημιουργει DXF 3DFaces απο λίστα τριγωνων XomatismoiLorlefen.xTriangle
    ''' </summary>
    ''' <param name="ListOfTriangles"></param>
    ''' <param name="DxffilePath"></param>
    ''' <returns></returns>
    Public Shared Function Draw3DFacesFromXomatismoiLorlefenTrigona(ByVal ListOfTriangles As List(Of Class_XomatismoiLorlefen.xTriangle), DxffilePath As String) As Boolean

        Dim dxf As New DxfDocument
        Dim layer2 As Layer
        Dim x_all As New List(Of Double)
        Dim y_all As New List(Of Double)

        ' Bounds are kept as X, Y and a Z slot; Z is only ever set to 0 because the view is fitted
        ' in plan.
        Dim min_xy = {0.0, 0.0, 0.0}
        Dim max_xy = {0.0, 0.0, 0.0}

        layer2 = New Layer("layer_for_3dfacechecking")
        layer2.Color = AciColor.Red

        Try


            ' Each triangle becomes one Face3d on the red check layer, and its XY coordinates are
            ' collected for the view fit.
            For Each trig As Class_XomatismoiLorlefen.xTriangle In ListOfTriangles
                Dim face As New netDxf.Entities.Face3d
                Dim p1, p2, p3 As New netDxf.Vector3
                p1.X = trig.Vertice1.X
                p1.Y = trig.Vertice1.Y
                p1.Z = trig.Vertice1.Z
                p2.X = trig.Vertice2.X
                p2.Y = trig.Vertice2.Y
                p2.Z = trig.Vertice2.Z
                p3.X = trig.Vertice3.X
                p3.Y = trig.Vertice3.Y
                p3.Z = trig.Vertice3.Z

                face.FirstVertex = p1
                face.SecondVertex = p2
                face.ThirdVertex = p3
                ' Face3d has four corners, so repeating the first vertex makes the face a
                ' triangle.
                face.FourthVertex = p1

                x_all.Add(p1.X)
                x_all.Add(p2.X)
                x_all.Add(p3.X)

                y_all.Add(p1.Y)
                y_all.Add(p2.Y)
                y_all.Add(p3.Y)

                face.Layer = layer2

                dxf.AddEntity(face)

            Next

            ' After sorting, index 0 holds the minimum and the last index the maximum. An empty
            ' triangle list makes x_all(0) throw, and the Catch below returns False without
            ' saving.
            x_all.Sort()
            y_all.Sort()

            min_xy(0) = x_all(0)
            min_xy(1) = y_all(0)
            min_xy(2) = 0

            max_xy(0) = x_all(x_all.Count - 1)
            max_xy(1) = y_all(y_all.Count - 1)
            max_xy(2) = 0

            Dim center_xy As New netDxf.Vector2

            Dim width As Double
            Dim height As Double

            ' For X from 10 to 30 and Y from 5 to 15, the centre is (20, 10), the width is 20 and
            ' the height is 10.
            center_xy.X = min_xy(0) + (max_xy(0) - min_xy(0)) / 2
            center_xy.Y = min_xy(1) + (max_xy(1) - min_xy(1)) / 2
            width = Math.Abs(max_xy(0) - min_xy(0))
            height = Math.Abs(max_xy(1) - min_xy(1))

            dxf.Viewport.ViewCenter = center_xy
            ' Uses the larger span, so the example above gets a view height of 20.
            dxf.Viewport.ViewHeight = Math.Max(width, height)

        Catch ex As Exception

            ' Any failure while building the faces or the view ends the call here with False, and
            ' no file is written.
            Return False

        End Try

        Try

            ' Saving has its own guard, so a write failure also returns False.
            dxf.Save(DxffilePath)

        Catch ex As Exception

            Return False

        End Try

        Return True

    End Function


    ''' <summary>
    ''' Picks parcels by two flags. With drawPolygon and drawPolygonEK both set, every parcel is
    ''' used. With only drawPolygon, parcels with a numeric kaek are used. With only drawPolygonEK,
    ''' parcels with a non-numeric kaek are used. With neither, the filtered list stays empty.
    ''' drawKAEK turns the labels on, and insertAsBlock puts everything into one block.
    ''' </summary>
    Public Shared Function DrawPolygonaKtimatologioy2(ListOfPolygons As List(Of ktima_polygon), DxffilePath As String, drawPolygon As Boolean, drawPolygonEK As Boolean, drawKAEK As Boolean, insertAsBlock As Boolean, txtKaekHeight As Double) As Boolean
        Dim polygons_oxi_ek As New List(Of ktima_polygon)
        Dim polygons_mono_ek As New List(Of ktima_polygon)
        Dim polygons_listed As New List(Of ktima_polygon)


        For Each polygon_i In ListOfPolygons
            ' IsNumeric splits the parcels, so a kaek of "123" joins one list and "12A" joins the
            ' other.
            If IsNumeric(polygon_i.kaek) Then
                polygons_mono_ek.Add(polygon_i)
            Else
                polygons_oxi_ek.Add(polygon_i)
            End If
        Next

        If drawPolygon = True And drawPolygonEK = True Then
            For Each polygon_ek In ListOfPolygons

                polygons_listed.Add(polygon_ek)

            Next

        End If

        If drawPolygon = True And drawPolygonEK = False Then

            For Each polygon_ek In polygons_mono_ek

                polygons_listed.Add(polygon_ek)

            Next

        End If

        If drawPolygon = False And drawPolygonEK = True Then

            For Each polygon_ek In polygons_oxi_ek

                polygons_listed.Add(polygon_ek)

            Next

        End If

        Try
            Dim kaek As String = ""
            ' After GET_KAEK, kaek is used only as a suffix of the block name.
            Call GET_KAEK(kaek)

            Dim blueprint As New Block("KAEK_Text" & kaek)
            Dim dox As New DxfDocument

            Dim layer1 As New Layer("kaek_epitrepomenes")
            Dim layer2 As New Layer("polygona_epitrepomena")
            Dim layer3 As New Layer("kaek_mh_epitrepomenes")
            Dim layer4 As New Layer("polygona_mh_epitrepomena")

            layer1.Color = AciColor.Magenta
            layer2.Color = AciColor.Magenta

            layer3.Color = AciColor.Yellow
            layer4.Color = AciColor.Yellow

            If insertAsBlock = False Then

                ' With no outlines requested, polygons_listed is empty, so this branch takes
                ' labels from the full input list instead.
                If drawPolygonEK = False And drawPolygon = False And drawKAEK = True Then

                    For Each polygon_i As Class_DxfToCad.ktima_polygon In ListOfPolygons

                        Dim dxf_text As New netDxf.Entities.Text
                        Dim position As New netDxf.Vector3
                        Call ComputeInsidePointEgsa(polygon_i, position.X, position.Y)
                        position.Z = 0

                        ' These values are set again in the branches below, which also pick the
                        ' layer: layer1 for a numeric kaek, layer3 otherwise.
                        dxf_text.Value = polygon_i.kaek
                        dxf_text.Layer = layer1
                        dxf_text.Position = position
                        dxf_text.Height = txtKaekHeight

                        If IsNumeric(polygon_i.kaek) Then

                            dxf_text.Value = polygon_i.kaek
                            dxf_text.Layer = layer1
                            dxf_text.Position = position
                            dxf_text.Height = txtKaekHeight

                            dox.AddEntity(dxf_text)

                        End If

                        If Not IsNumeric(polygon_i.kaek) Then

                            dxf_text.Value = polygon_i.kaek
                            dxf_text.Layer = layer3
                            dxf_text.Position = position
                            dxf_text.Height = txtKaekHeight

                            dox.AddEntity(dxf_text)

                        End If

                    Next

                    dox.Save(DxffilePath)


                    Return True

                Else

                    ' Labels are added only when drawKAEK is set, and outlines only when either
                    ' outline flag is set. With all three flags off, an empty drawing is saved.
                    For Each polygon_i In polygons_listed

                        Dim dxf_text As New netDxf.Entities.Text
                        Dim position As New netDxf.Vector3
                        Call ComputeInsidePointEgsa(polygon_i, position.X, position.Y)
                        position.Z = 0

                        If IsNumeric(polygon_i.kaek) Then

                            dxf_text.Value = polygon_i.kaek
                            dxf_text.Layer = layer1
                            dxf_text.Position = position
                            dxf_text.Height = txtKaekHeight

                            If drawKAEK Then

                                dox.AddEntity(dxf_text)

                            End If


                        End If

                        If Not IsNumeric(polygon_i.kaek) Then

                            dxf_text.Value = polygon_i.kaek
                            dxf_text.Layer = layer3
                            dxf_text.Position = position
                            dxf_text.Height = txtKaekHeight

                            If drawKAEK Then
                                dox.AddEntity(dxf_text)
                            End If

                        End If


                        ' Vertices take only the X and Y of points_egsa, in list order.
                        Dim dxf_polyline As New Entities.LwPolyline
                        For Each point_i In polygon_i.points_egsa

                            Dim lwp_vertex As New LwPolylineVertex

                            Dim lwp_vertex_pos As New netDxf.Vector2
                            lwp_vertex_pos.X = point_i.x
                            lwp_vertex_pos.Y = point_i.y

                            lwp_vertex.Position = lwp_vertex_pos
                            dxf_polyline.Vertexes.Add(lwp_vertex)

                        Next

                        ' Outline layers follow the same split as the labels: layer2 for a numeric
                        ' kaek, layer4 otherwise.
                        If IsNumeric(polygon_i.kaek) Then
                            dxf_polyline.Layer = layer2
                        End If

                        If Not IsNumeric(polygon_i.kaek) Then
                            dxf_polyline.Layer = layer4
                        End If

                        If drawPolygon Or drawPolygonEK Then
                            dox.AddEntity(dxf_polyline)
                        End If

                    Next

                    dox.Save(DxffilePath)

                    Return True

                End If

            End If

            ' Both branches above return, so this part runs only in block mode. Labels and
            ' outlines go into the block definition instead of the document.
            If insertAsBlock = True Then

                For Each polygon_i In polygons_listed

                    Dim dxf_text As New netDxf.Entities.Text
                    Dim position As New netDxf.Vector3
                    Call ComputeInsidePointEgsa(polygon_i, position.X, position.Y)
                    position.Z = 0

                    If IsNumeric(polygon_i.kaek) Then

                        dxf_text.Value = polygon_i.kaek
                        dxf_text.Layer = layer1
                        dxf_text.Position = position
                        dxf_text.Height = txtKaekHeight

                        If drawKAEK Then
                            blueprint.Entities.Add(dxf_text)
                        End If

                    End If

                    If Not IsNumeric(polygon_i.kaek) Then

                        dxf_text.Value = polygon_i.kaek
                        dxf_text.Layer = layer3
                        dxf_text.Position = position
                        dxf_text.Height = txtKaekHeight

                        If drawKAEK Then
                            blueprint.Entities.Add(dxf_text)
                        End If

                    End If


                    ' Built the same way as the outlines outside block mode: XY only, in point
                    ' order.
                    Dim dxf_polyline As New Entities.LwPolyline
                    For Each point_i In polygon_i.points_egsa

                        Dim lwp_vertex As New LwPolylineVertex

                        Dim lwp_vertex_pos As New netDxf.Vector2
                        lwp_vertex_pos.X = point_i.x
                        lwp_vertex_pos.Y = point_i.y

                        lwp_vertex.Position = lwp_vertex_pos
                        dxf_polyline.Vertexes.Add(lwp_vertex)

                    Next

                    If IsNumeric(polygon_i.kaek) Then
                        dxf_polyline.Layer = layer2
                    End If

                    If Not IsNumeric(polygon_i.kaek) Then
                        dxf_polyline.Layer = layer4
                    End If

                    ' With no outline flag set, the block holds at most labels, because
                    ' polygons_listed was empty.
                    If drawPolygon Or drawPolygonEK Then
                        blueprint.Entities.Add(dxf_polyline)
                    End If

                Next

                ' One Insert of the block, at its default position, places all the collected
                ' entities in the document at once.
                Dim ins1 As New Insert(blueprint)

                dox.AddEntity(ins1)
                dox.Save(DxffilePath)

                Return True

            End If

        Catch

            ' Nothing converts to False in a Boolean function, so any failure, including a failed
            ' save, returns False.
            Return Nothing

        End Try


    End Function


    ''' <summary>
    ''' Draws every parcel in the list, with a label and an outline each, and uses no flags. There
    ''' is no Try here, so a failed inside-point calculation or save throws to the caller.
    ''' </summary>
    Public Shared Function DrawPolygonaKtimatologioyJson(ListOfPolygons As List(Of ktima_polygon), DxffilePath As String) As Boolean

        Dim kaek As String = ""
        Call GET_KAEK(kaek)
        Dim dox As New DxfDocument

        Dim layer1 As New Layer("kaek_epitrepomenes")
        Dim layer2 As New Layer("polygona_epitrepomena")
        Dim layer3 As New Layer("kaek_mh_epitrepomenes")
        Dim layer4 As New Layer("polygona_mh_epitrepomena")

        layer1.Color = AciColor.Magenta
        layer2.Color = AciColor.Magenta

        layer3.Color = AciColor.Yellow
        layer4.Color = AciColor.Yellow

        For Each polygon_i In ListOfPolygons

            Dim dxf_text As New netDxf.Entities.Text
            Dim position As New netDxf.Vector3
            ' ComputeInsidePointEgsa fills the X and Y of the label position, and Z is then set to
            ' 0.
            Call ComputeInsidePointEgsa(polygon_i, position.X, position.Y)
            position.Z = 0

            If IsNumeric(polygon_i.kaek) Then

                dxf_text.Value = polygon_i.kaek
                dxf_text.Layer = layer1
                dxf_text.Position = position
                ' The label height is fixed at 0.5 drawing units, unlike the caller-supplied
                ' height used above.
                dxf_text.Height = 0.5

                dox.AddEntity(dxf_text)


            End If

            If Not IsNumeric(polygon_i.kaek) Then

                dxf_text.Value = polygon_i.kaek
                dxf_text.Layer = layer3
                dxf_text.Position = position
                dxf_text.Height = 0.5

                dox.AddEntity(dxf_text)

            End If

            ' Each outline uses the XY of points_egsa in order, and goes on layer2 or layer4 by
            ' the same IsNumeric test as its label.
            Dim dxf_polyline As New Entities.LwPolyline
            For Each point_i In polygon_i.points_egsa

                Dim lwp_vertex As New LwPolylineVertex

                Dim lwp_vertex_pos As New netDxf.Vector2
                lwp_vertex_pos.X = point_i.x
                lwp_vertex_pos.Y = point_i.y

                lwp_vertex.Position = lwp_vertex_pos
                dxf_polyline.Vertexes.Add(lwp_vertex)

            Next

            If IsNumeric(polygon_i.kaek) Then
                dxf_polyline.Layer = layer2
            End If

            If Not IsNumeric(polygon_i.kaek) Then
                dxf_polyline.Layer = layer4
            End If

            dox.AddEntity(dxf_polyline)

        Next

        ' Returns True only after the save; any exception before that reaches the caller instead
        ' of a False result.
        dox.Save(DxffilePath)

        Return True

    End Function


End Class
