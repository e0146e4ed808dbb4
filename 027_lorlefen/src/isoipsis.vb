' Generates contour lines for the active surface and sends them to the connected CAD session as a
' DXF file. On load the form picks a surface source from the shared flag flagDrawTin (TIN points
' or the other point set), shows that surface's lowest and highest z, and sets an invariant number
' format. Button1 builds contour polylines at the chosen interval and optionally smooths them by
' corner cutting. It then puts each polyline on one of two layers according to a second interval
' kept in TextBox4, saves the DXF and loads it into CAD.
Imports System.Globalization
Imports System.Threading
Imports dt_dl4.scEntities
Imports netDxf

Public Class isoipsis
    ''' <summary>
    ''' Closing this form sets Form1 back to topmost.
    ''' </summary>
    Private Sub isoipsis_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Form1.TopMost = True
    End Sub
    Private Sub isoipsis_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim arXihmeioToritiko As Double
        Dim tElikohMeioToritiko As Double
        ' A cloned culture with "." as decimal separator and no group separator makes the z values
        ' written to the text boxes, and the implicit text-to-Double conversion of TextBox4 later,
        ' use the same format.
        Dim culture As CultureInfo = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        culture.NumberFormat.NumberGroupSeparator = ""
        culture.NumberFormat.NumberDecimalSeparator = "."

        Thread.CurrentThread.CurrentCulture = culture
        Thread.CurrentThread.CurrentUICulture = culture

        Try
            Dim newTopLeft As Point
            ' Positioning is optional: if the helper finds no place or throws, the form keeps its
            ' default start position.
            Dim positionFound As Boolean = Class_Varius.calculateStartPosisionOfTheForm2(Me, newTopLeft)
            If positionFound = True Then
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = newTopLeft
            End If
        Catch ex As Exception

        End Try


        Dim allLevel As New List(Of Double)
        If flagDrawTin = True Then
            Dim allLevels As New List(Of Double)
            For Each pnt As scPoint In ptsTin
                allLevels.Add(pnt.z)
            Next
            ' After sorting, the first item is the minimum z and the last is the maximum, shown
            ' rounded to 3 decimals.
            allLevels.Sort()
            arXihmeioToritiko = allLevels.Item(0)
            tElikohMeioToritiko = allLevels.Item(allLevels.Count - 1)
            TB_zmin.Text = System.Math.Round(arXihmeioToritiko, 3)
            TB_zmax.Text = System.Math.Round(tElikohMeioToritiko, 3)
            ' Keeps only the text after the last backslash, so "C:\x\site.dwg" shows as
            ' "site.dwg".
            Dim splitString() As String = DHigFilePath2017.Split("\"c)
            TBepifaneiaName.Text = splitString(UBound(splitString))

        End If
        If flagDrawTin = False Then
            ' At least four points are required; with fewer, a message is shown and the form
            ' closes from inside Load.
            If polyic_ktimatologiou1.Count > 3 Then
                Dim allLevels As New List(Of Double)
                For Each pnt As scPoint In polyic_ktimatologiou1
                    allLevels.Add(pnt.z)
                Next
                allLevels.Sort()

                arXihmeioToritiko = allLevels.Item(0)
                tElikohMeioToritiko = allLevels.Item(allLevels.Count - 1)
                TB_zmin.Text = System.Math.Round(arXihmeioToritiko, 3)
                TB_zmax.Text = System.Math.Round(tElikohMeioToritiko, 3)
                TB_arithmos_simion.Text = polyic_ktimatologiou1.Count
            Else
                ShowMessage("Αδύνατη η κατασκευή Επιφάνειας", "για Ισοϋψείς Καμπύλες")
                Me.Close()
            End If
        End If
    End Sub

    Private Sub isoipsis_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        Me.BringToFront()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' The form stays hidden while CAD is used and is shown again only if the connection
            ' fails.
            Me.Hide()
            Dim connected As Boolean = cadCommands.connect2Cad()
            If connected = False Then
                ShowMessage(textbox_print_minimenu_general, "")
                Me.Show()
                Exit Sub
            End If

            Dim arrayOfEntity As New List(Of scPolyLine)
            Dim dPel_isopsis As Double
            dPel_isopsis = NUD_isodiastasi.Value

            If flagDrawTin = False Then
                ' The contour interval from NUD_isodiastasi is passed to the contour routine; the
                ' point set matches the surface chosen at load.
                arrayOfEntity = dt_dl4.Contours.CalculateContourLines2(pointsForContours, dPel_isopsis)
            Else
                arrayOfEntity = dt_dl4.Contours.CalculateContourLines2(ptsTinForContours, dPel_isopsis)
            End If
            Dim myDXFfile2016 As New DxfDocument

            Dim GenLayer As New Tables.Layer("Lorlefen Isoiptosis Grammes")
            Dim IsoiptosisLayer As New Tables.Layer("Lorlefen Isoiptosis Keimeno")
            IsoiptosisLayer.Color = AciColor.FromCadIndex(40)
            GenLayer.Color = AciColor.FromCadIndex(30)
            ' Each smoothing pass (NUDeksomalinsiGrammis times) replaces every segment with points
            ' at 1/4 and 3/4 along it, so segment (0,0)-(4,0) yields (1,0) and (3,0). An open
            ' curve of n vertices becomes 2(n-1)+2 vertices per pass.
            If NUDeksomalinsiGrammis.Value > 0 Then
                For Each crvIsoipsis As scPolyLine In arrayOfEntity
                    Dim listOfNewPoints As New List(Of scPoint2d)
                    Dim pointsToTransform As New scPoint2d
                    Dim pointsToTransformT1 As New scPoint2d
                    Dim pointsToTransformT4 As New scPoint2d
                    Dim pointsToTransformNEW As New scPoint2d
                    For i = 1 To NUDeksomalinsiGrammis.Value
                        ' A curve is treated as open when its first and last vertices differ in x
                        ' or y; its original start point is kept so the smoothed line still begins
                        ' at the same place.
                        If Not (crvIsoipsis.Vertices(0).x = crvIsoipsis.Vertices(crvIsoipsis.Vertices.Count - 1).x And crvIsoipsis.Vertices(0).y = crvIsoipsis.Vertices(crvIsoipsis.Vertices.Count - 1).y) Then
                            listOfNewPoints.Add(crvIsoipsis.Vertices.Item(0))
                        End If
                        For j = 0 To crvIsoipsis.Vertices.Count - 2
                            pointsToTransform = crvIsoipsis.Vertices.Item(j)
                            pointsToTransformT1 = crvIsoipsis.Vertices.Item(j + 1)

                            pointsToTransformT4.x = pointsToTransform.x * 0.75 + pointsToTransformT1.x * 0.25
                            pointsToTransformT4.y = pointsToTransform.y * 0.75 + pointsToTransformT1.y * 0.25
                            listOfNewPoints.Add(pointsToTransformT4)
                            pointsToTransformNEW.x = pointsToTransform.x * 0.25 + pointsToTransformT1.x * 0.75
                            pointsToTransformNEW.y = pointsToTransform.y * 0.25 + pointsToTransformT1.y * 0.75
                            listOfNewPoints.Add(pointsToTransformNEW)
                        Next
                        ' Open curves keep their original end vertex; closed curves are closed
                        ' again by repeating the first new point, because the cut corners no
                        ' longer touch the original closing vertex.
                        If Not (crvIsoipsis.Vertices(0).x = crvIsoipsis.Vertices(crvIsoipsis.Vertices.Count - 1).x And crvIsoipsis.Vertices(0).y = crvIsoipsis.Vertices(crvIsoipsis.Vertices.Count - 1).y) Then
                            listOfNewPoints.Add(crvIsoipsis.Vertices.Item(crvIsoipsis.Vertices.Count - 1))
                        Else
                            listOfNewPoints.Add(listOfNewPoints(0))
                        End If
                        ' The polyline's own vertex list is overwritten, so the next pass smooths
                        ' the result of the previous one.
                        crvIsoipsis.Vertices.Clear()
                        For Each pnt As scPoint2d In listOfNewPoints
                            crvIsoipsis.Vertices.Add(pnt)
                        Next
                        listOfNewPoints.Clear()
                    Next


                Next
            End If

            For Each crvIsoipsis As scPolyLine In arrayOfEntity
                Dim n_Curve As New Entities.LwPolyline
                For Each pnttransforContur As scPoint2d In crvIsoipsis.Vertices
                    Dim newVectorX1 As New Entities.LwPolylineVertex
                    Dim pointsNewVectorX1 As New Vector2
                    pointsNewVectorX1.X = pnttransforContur.x
                    pointsNewVectorX1.Y = pnttransforContur.y
                    newVectorX1.Position = pointsNewVectorX1
                    n_Curve.Vertexes.Add(newVectorX1)
                Next
                Dim bais As Double = crvIsoipsis.Elevation
                ' TextBox4 holds 5 times the interval. With interval 1 it holds 5: elevation 15
                ' gives IEEERemainder 0 and goes to GenLayer, while 17 gives 2 (17 - 5*3) and goes
                ' to IsoiptosisLayer. Rounding to 5 decimals lets floating error such as 1E-12
                ' count as zero.
                Dim remainder As Double = System.Math.IEEERemainder(bais, TextBox4.Text)
                Dim round2 As Double = Math.Round(remainder, 5)
                If round2 = 0 Then
                    n_Curve.Layer = GenLayer
                Else
                    n_Curve.Layer = IsoiptosisLayer
                End If
                ' The DXF polyline keeps only 2D vertices, so the contour height is carried by its
                ' elevation.
                n_Curve.Elevation = crvIsoipsis.Elevation


                myDXFfile2016.AddEntity(n_Curve)
            Next

            ' Saving must finish before CAD opens the file; the configured sleep adds a wait
            ' before the load command.
            Dim DxfFilePath As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()
            myDXFfile2016.Save(DxfFilePath)
            Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)
            Try
                cadCommands.LoadDxfTodWG_File(DxfFilePath)
            Catch ex As Exception
                ShowMessage(textbox_print_minimenu_general, "")
                Me.Close()
                Exit Sub
            End Try

            ShowMessage(textbox_print_minimenu_general, "")
            Me.Close()


        Catch ex As Exception
            ShowMessage(textbox_print_minimenu_general, "")
            Me.Close()
        End Try

    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs)
        Try
            Me.Close()
            cadCommands.unloadCadApp()
        Catch ex As Exception
            Exit Sub
        End Try
        Me.Close()
    End Sub

    Private Sub Label6_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub NUD_isodiastasi_ValueChanged(sender As Object, e As EventArgs) Handles NUD_isodiastasi.ValueChanged
        Try
            ' TextBox4 is kept at five times the contour interval, set on both value change and
            ' click.
            TextBox4.Text = NUD_isodiastasi.Value * 5
        Catch ex As Exception

        End Try
    End Sub

    Private Sub NUD_isodiastasi_Click(sender As Object, e As EventArgs) Handles NUD_isodiastasi.Click
        Try
            TextBox4.Text = NUD_isodiastasi.Value * 5
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles Label4.Click

    End Sub

    Private Sub Label6_Click_1(sender As Object, e As EventArgs)

    End Sub
End Class
