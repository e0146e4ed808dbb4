' Converts a list of polygon records into a DXF drawing file, placing each record on a CAD layer
' chosen by its classification code. The method first sorts the input into one list per known
' code, with every unrecognised code going to a catch-all group. It then walks those groups in a
' fixed order and builds one lightweight polyline per record from its vertex coordinates. Each
' group gets its own layer, created only when the group is non-empty, and most layers carry a
' fixed colour. The document is saved to the given path at the end, and success or failure is
' reported only through the Boolean result.
Imports netDxf
Imports netDxf.Entities
Imports netDxf.Tables

Partial Public Class Class_DxfToCad

#Region "MapsDxf"
    ''' <summary>
    ''' Returns True once the DXF file has been written and False if any exception occurs while
    ''' sorting, building or saving. A Nothing input list therefore yields False rather than an
    ''' exception. The caller gets no error detail. The file is produced only by the final Save
    ''' call, so nothing is written if an earlier step throws.
    ''' </summary>
    Public Shared Function DrawPolygonaDasikonXarton(ByVal ListOfPolygons As List(Of polygono_dasikou_Xarti), ByVal DxffilePath As String) As Boolean
        Try
            ' One in-memory drawing collects every polyline, and layers reach it only through the
            ' entities that reference them.
            Dim doc As New DxfDocument
            ' There are twelve buckets: one per recognised code, plus the catch-all bucket
            ' declared last. A record lands in exactly one of them and keeps its input order
            ' within that bucket.
            Dim list_1110706_Vraxoi As New List(Of polygono_dasikou_Xarti) 'ΒΡΑΧΟΙ
            Dim list_1110705_Antotikos_Sidiroskalodromos As New List(Of polygono_dasikou_Xarti) 'ΑΝΤΟΤΙΚΟΣ ΣΙΔΗΡΟΔΡΟΜΟΣ
            Dim list_1110702_Kalodromos_Xaraks_Epimelisis As New List(Of polygono_dasikou_Xarti) 'ΚΑΛΟΔΡΟΜΟΣ ΧΑΡΑΚΤ ΕΠΙΜΕΛΙΣΕΩΣ
            Dim list_1110101_Afentiki_Grammi_Dasou As New List(Of polygono_dasikou_Xarti) 'Αφετηρία Γραμμή Δάσους
            Dim list_1110102_Kentraki_Grammi_Dasous As New List(Of polygono_dasikou_Xarti) 'Κεντρική Γραμμή Δάσους
            Dim list_1110505_Dikaiodoseis As New List(Of polygono_dasikou_Xarti) 'ΔΙΚΑΙΟΔΟΣΕΙΣ
            Dim list_1110601_Kliroskotikes_theseis As New List(Of polygono_dasikou_Xarti) 'Κληροσκοτικές 8000 
            Dim list_1110602_Theses_Ypsometrikh As New List(Of polygono_dasikou_Xarti) 'Θέσεις Υψομετρικά
            Dim list_1110109_Danelismos_Dasous As New List(Of polygono_dasikou_Xarti) 'ΔΑΝΕΙΣΜΟΣ
            Dim list_1110107_Axonas_Lagkadis As New List(Of polygono_dasikou_Xarti) 'ΑΞΟΝΑΣ ΔΑΣΩΝ
            Dim list_1110302_Foreas_Idiokthsias As New List(Of polygono_dasikou_Xarti) 'ΦΟΡΕΑΣ 
            Dim list_1110704_Dasos As New List(Of polygono_dasikou_Xarti) 'ΔΑΣΟΣ

            ' Each record is read once here. Grouping before drawing is what lets each layer be
            ' created only for codes that are actually present.
            For Each xaraktX As polygono_dasikou_Xarti In ListOfPolygons
                ' The code is compared as an exact string, so a value with a trailing space such
                ' as "1110706 ", or a variant such as "01110706", does not match and falls through
                ' to the catch-all case.
                Dim select_case As String = xaraktX.xaraktirismosDasikouXarti
                Select Case select_case
                    Case "1110706"
                        list_1110706_Vraxoi.Add(xaraktX)
                    Case "1110705"
                        list_1110705_Antotikos_Sidiroskalodromos.Add(xaraktX)
                    Case "1110702"
                        list_1110702_Kalodromos_Xaraks_Epimelisis.Add(xaraktX)
                    Case "1110101"
                        list_1110101_Afentiki_Grammi_Dasou.Add(xaraktX)
                    Case "1110102"
                        list_1110102_Kentraki_Grammi_Dasous.Add(xaraktX)
                    Case "1110505"
                        list_1110505_Dikaiodoseis.Add(xaraktX)
                    Case "1110601"
                        list_1110601_Kliroskotikes_theseis.Add(xaraktX)
                    Case "1110602"
                        list_1110602_Theses_Ypsometrikh.Add(xaraktX)
                    Case "1110109"
                        list_1110109_Danelismos_Dasous.Add(xaraktX)
                    Case "1110107"
                        list_1110107_Axonas_Lagkadis.Add(xaraktX)
                    Case "1110302"
                        list_1110302_Foreas_Idiokthsias.Add(xaraktX)
                    ' Anything unmatched goes to the 1110704 layer, including the literal
                    ' "1110704", an empty string or Nothing. For example, codes "1110704" and
                    ' "9999999" both end up there.
                    Case Else
                        list_1110704_Dasos.Add(xaraktX)
                End Select
            Next


            '1110704 ΔΑΣΟΣ 
            If list_1110704_Dasos.Count > 0 Then
                ' This layer gets no colour assignment, so it keeps whatever default the library
                ' gives a new layer, unlike every other layer below. It is also drawn first, so
                ' its entities precede all others in the saved file.
                Dim lt1110704_Dasos As New Layer("1110704 Dasos")
                For Each cpt In list_1110704_Dasos
                    ' One polyline is built per record. No elevation, width or closing flag is
                    ' set, so the shape is drawn exactly as its vertex list runs.
                    Dim lw As New netDxf.Entities.LwPolyline()
                    ' Only x and y are copied from each vertex, so the drawing is flat 2D. Vertex
                    ' order is kept and defines the outline. A record whose vertex list is Nothing
                    ' throws here and makes the whole call return False.
                    For Each v In cpt.vertices
                        Dim vertexLW As New netDxf.Entities.LwPolylineVertex
                        ' Vector2 is a structure, so the point is filled in locally and then
                        ' copied into the vertex position.
                        Dim point As New Vector2
                        point.X = v.x
                        point.Y = v.y
                        vertexLW.Position = point
                        lw.Vertexes.Add(vertexLW)
                    Next
                    ' Assigning the Layer object is what brings the layer into the document when
                    ' the entity is added. Every polyline in the group points at the same layer
                    ' instance.
                    lw.Layer = lt1110704_Dasos
                    doc.AddEntity(lw)
                Next
            End If
            '1110706 ΒΡΑΧΟΙ 
            If list_1110706_Vraxoi.Count > 0 Then
                ' From here on each group repeats the same vertex-copying loop, and only the layer
                ' name and colour differ. A change to how vertices are converted must be made in
                ' every block to keep the layers consistent.
                Dim lt1110706_Vraxoi As New Layer("1110706 Vraxoi")
                ' Green is used here and for 1110705, 1110702, 1110102 and 1110602. Codes 1110101
                ' and 1110505 use yellow, and 1110601, 1110109, 1110107 and 1110302 use red.
                lt1110706_Vraxoi.Color = AciColor.Green
                For Each cpt In list_1110706_Vraxoi
                    Dim lw As New netDxf.Entities.LwPolyline()
                    For Each v In cpt.vertices
                        Dim vertexLW As New netDxf.Entities.LwPolylineVertex
                        Dim point As New Vector2
                        point.X = v.x
                        point.Y = v.y
                        vertexLW.Position = point
                        lw.Vertexes.Add(vertexLW)
                    Next
                    lw.Layer = lt1110706_Vraxoi
                    doc.AddEntity(lw)
                Next
            End If
            '1110705 ΑΝΤΟΤΙΚΟΣ ΣΙΔΗΡΟΔΡΟΜΟΣ 
            If list_1110705_Antotikos_Sidiroskalodromos.Count > 0 Then
                ' Layer names combine the code with a text label. Each block creates its own Layer
                ' object, so keeping the names distinct keeps the groups apart in the output.
                Dim lt1110705_Antotikos_Sidiroskalodromos As New Layer("1110705 Antotikos_Sidiroskalodromos")
                lt1110705_Antotikos_Sidiroskalodromos.Color = AciColor.Green
                For Each cpt In list_1110705_Antotikos_Sidiroskalodromos
                    Dim lw As New netDxf.Entities.LwPolyline()
                    For Each v In cpt.vertices
                        Dim vertexLW As New netDxf.Entities.LwPolylineVertex
                        Dim point As New Vector2
                        point.X = v.x
                        point.Y = v.y
                        vertexLW.Position = point
                        lw.Vertexes.Add(vertexLW)
                    Next
                    lw.Layer = lt1110705_Antotikos_Sidiroskalodromos
                    doc.AddEntity(lw)
                Next
            End If
            '1110702 ΚΑΛΟΔΡΟΜΟΣ ΧΑΡΑΚΤΗΡΙΣΤΙΚΩΝ ΕΠΙΜΕΛΙΣΕΩΣ
            If list_1110702_Kalodromos_Xaraks_Epimelisis.Count > 0 Then
                Dim lt1110702_Kalodromos_Xaraks_Epimelisis As New Layer("1110702 Kalodromos_Xaraks_Epimelisis")
                lt1110702_Kalodromos_Xaraks_Epimelisis.Color = AciColor.Green
                For Each cpt In list_1110702_Kalodromos_Xaraks_Epimelisis
                    Dim lw As New netDxf.Entities.LwPolyline()
                    For Each v In cpt.vertices
                        Dim vertexLW As New netDxf.Entities.LwPolylineVertex
                        Dim point As New Vector2
                        point.X = v.x
                        point.Y = v.y
                        vertexLW.Position = point
                        lw.Vertexes.Add(vertexLW)
                    Next
                    lw.Layer = lt1110702_Kalodromos_Xaraks_Epimelisis
                    doc.AddEntity(lw)
                Next
            End If


            '1110101 Αφετηρία Γραμμή Δάσους
            If list_1110101_Afentiki_Grammi_Dasou.Count > 0 Then
                Dim lt1110101_Afentiki_Grammi_Dasou As New Layer("1110101 Afentiki_Grammi_Dasou")
                lt1110101_Afentiki_Grammi_Dasou.Color = AciColor.Yellow
                For Each cpt In list_1110101_Afentiki_Grammi_Dasou
                    Dim lw As New netDxf.Entities.LwPolyline()
                    For Each v In cpt.vertices
                        Dim vertexLW As New netDxf.Entities.LwPolylineVertex
                        Dim point As New Vector2
                        point.X = v.x
                        point.Y = v.y
                        vertexLW.Position = point
                        lw.Vertexes.Add(vertexLW)
                    Next
                    lw.Layer = lt1110101_Afentiki_Grammi_Dasou
                    doc.AddEntity(lw)
                Next
            End If


            '1110102 Kentraki_Grammi_Dasous
            If list_1110102_Kentraki_Grammi_Dasous.Count > 0 Then
                Dim lt1110102_Kentraki_Grammi_Dasous As New Layer("1110102 Kentraki_Grammi_Dasous")
                lt1110102_Kentraki_Grammi_Dasous.Color = AciColor.Green
                For Each cpt In list_1110102_Kentraki_Grammi_Dasous
                    Dim lw As New netDxf.Entities.LwPolyline()
                    For Each v In cpt.vertices
                        Dim vertexLW As New netDxf.Entities.LwPolylineVertex
                        Dim point As New Vector2
                        point.X = v.x
                        point.Y = v.y
                        vertexLW.Position = point
                        lw.Vertexes.Add(vertexLW)
                    Next
                    lw.Layer = lt1110102_Kentraki_Grammi_Dasous
                    doc.AddEntity(lw)
                Next
            End If

            '1110505 ΔΙΚΑΙΟΔΟΣΕΙΣ
            If list_1110505_Dikaiodoseis.Count > 0 Then
                Dim lt1110505_Dikaiodoseis As New Layer("1110505 Dikaiodoseis")
                lt1110505_Dikaiodoseis.Color = AciColor.Yellow
                For Each cpt In list_1110505_Dikaiodoseis
                    Dim lw As New netDxf.Entities.LwPolyline()
                    For Each v In cpt.vertices
                        Dim vertexLW As New netDxf.Entities.LwPolylineVertex
                        Dim point As New Vector2
                        point.X = v.x
                        point.Y = v.y
                        vertexLW.Position = point
                        lw.Vertexes.Add(vertexLW)
                    Next
                    lw.Layer = lt1110505_Dikaiodoseis
                    doc.AddEntity(lw)
                Next
            End If

            '1110601 Κληροσκοτικές 8000 
            If list_1110601_Kliroskotikes_theseis.Count > 0 Then
                ' Worked example: a record with code "1110601" and vertices (10, 20), (30, 40),
                ' (50, 20) becomes one red three-vertex polyline on layer "1110601
                ' Kliroskotikes_theseis".
                Dim lt1110601_Kliroskotikes_theseis As New Layer("1110601 Kliroskotikes_theseis")
                lt1110601_Kliroskotikes_theseis.Color = AciColor.Red
                For Each cpt In list_1110601_Kliroskotikes_theseis
                    Dim lw As New netDxf.Entities.LwPolyline()
                    For Each v In cpt.vertices
                        Dim vertexLW As New netDxf.Entities.LwPolylineVertex
                        Dim point As New Vector2
                        point.X = v.x
                        point.Y = v.y
                        vertexLW.Position = point
                        lw.Vertexes.Add(vertexLW)
                    Next
                    lw.Layer = lt1110601_Kliroskotikes_theseis
                    doc.AddEntity(lw)
                Next
            End If

            '1110602 Θέσεις Υψομετρικά 
            If list_1110602_Theses_Ypsometrikh.Count > 0 Then
                Dim lt1110602_Theses_Ypsometrikh As New Layer("1110602 Theses_Ypsometrikh")
                lt1110602_Theses_Ypsometrikh.Color = AciColor.Green
                For Each cpt In list_1110602_Theses_Ypsometrikh
                    Dim lw As New netDxf.Entities.LwPolyline()
                    For Each v In cpt.vertices
                        Dim vertexLW As New netDxf.Entities.LwPolylineVertex
                        Dim point As New Vector2
                        point.X = v.x
                        point.Y = v.y
                        vertexLW.Position = point
                        lw.Vertexes.Add(vertexLW)
                    Next
                    lw.Layer = lt1110602_Theses_Ypsometrikh
                    doc.AddEntity(lw)
                Next
            End If

            '1110109 Danelismos_Dasous
            If list_1110109_Danelismos_Dasous.Count > 0 Then
                Dim lt1110109_Danelismos_Dasous As New Layer("1110109 Danelismos_Dasous")
                lt1110109_Danelismos_Dasous.Color = AciColor.Red
                For Each cpt In list_1110109_Danelismos_Dasous
                    Dim lw As New netDxf.Entities.LwPolyline()
                    For Each v In cpt.vertices
                        Dim vertexLW As New netDxf.Entities.LwPolylineVertex
                        Dim point As New Vector2
                        point.X = v.x
                        point.Y = v.y
                        vertexLW.Position = point
                        lw.Vertexes.Add(vertexLW)
                    Next
                    lw.Layer = lt1110109_Danelismos_Dasous
                    doc.AddEntity(lw)
                Next
            End If


            '1110107 ΑΞΟΝΑΣ ΔΑΣΩΝ
            If list_1110107_Axonas_Lagkadis.Count > 0 Then
                ' The variable name here lacks the underscore used elsewhere, but the layer name
                ' string follows the same "code label" pattern as the others.
                Dim lt1110107Axonas_Lagkadis As New Layer("1110107 Axonas_Lagkadis")
                lt1110107Axonas_Lagkadis.Color = AciColor.Red
                For Each cpt In list_1110107_Axonas_Lagkadis
                    Dim lw As New netDxf.Entities.LwPolyline()
                    For Each v In cpt.vertices
                        Dim vertexLW As New netDxf.Entities.LwPolylineVertex
                        Dim point As New Vector2
                        point.X = v.x
                        point.Y = v.y
                        vertexLW.Position = point
                        lw.Vertexes.Add(vertexLW)
                    Next
                    lw.Layer = lt1110107Axonas_Lagkadis
                    doc.AddEntity(lw)
                Next
            End If

            '1110302 Φορεας Ιδιοκτησιας
            If list_1110302_Foreas_Idiokthsias.Count > 0 Then
                ' This is the last group drawn. Entity order in the file follows the order of
                ' these blocks, not the order of the input list.
                Dim lt1110302_Foreas_Idiokthsias As New Layer("1110302 Foreas_Idiokthsias")
                lt1110302_Foreas_Idiokthsias.Color = AciColor.Red
                For Each cpt In list_1110302_Foreas_Idiokthsias
                    Dim lw As New netDxf.Entities.LwPolyline()
                    For Each v In cpt.vertices
                        Dim vertexLW As New netDxf.Entities.LwPolylineVertex
                        Dim point As New Vector2
                        point.X = v.x
                        point.Y = v.y
                        vertexLW.Position = point
                        lw.Vertexes.Add(vertexLW)
                    Next
                    lw.Layer = lt1110302_Foreas_Idiokthsias
                    doc.AddEntity(lw)
                Next
            End If

            ' Writes the whole drawing in one step. If the path is invalid or the file cannot be
            ' written, the exception is caught below and the method returns False. Empty groups
            ' contribute no layer, so an input list with no records still reaches this save with
            ' nothing added.
            doc.Save(DxffilePath)
            Return True
        Catch ex As Exception
            ' The exception is discarded, so callers cannot tell a bad path from bad input data.
            Return False
        End Try
    End Function
#End Region

End Class
