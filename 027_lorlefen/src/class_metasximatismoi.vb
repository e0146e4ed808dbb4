''' <summary>
''' Fits plane coordinate transformations between two point sets by least squares. omoiotitas fits a
''' four-parameter similarity and afinikos a six-parameter affine. Both take control points as flat
''' lists of interleaved x, y values and center the start points on their centroid. They then solve
''' for the parameters and pass the control points back through the fit to store per-point residuals
''' and per-axis RMS. Other points are later reduced by the same centroid and transformed with the
''' stored parameters, so the fit method, which resets all shared state, must run before any
''' transformation call.
''' </summary>
Public Class Class_metasximatismoi
    ''' <summary>
    ''' Similarity fit: X = a*xr + b*yr + tx and Y = -b*xr + a*yr + ty, where xr, yr are start
    ''' coordinates minus the start centroid. Both coordinate lists hold x, y pairs in the same
    ''' point order, so an odd count fails on the (i + 1) index.
    ''' </summary>
    Public Class omoiotitas
        Public start_calc_coords As New List(Of Double)
        Public end_calc_coords As New List(Of Double)
        Public coords_to_transform As New List(Of Double)
        Public transformed_coords As New List(Of Double)
        ''' <summary>
        ''' Residuals of the control points, stored as transformed minus end value, x then y for
        ''' each point.
        ''' </summary>
        Public dx_dy As New List(Of Double)
        ''' <summary>
        ''' Start centroid set by the fit and kept so that later points are reduced by the same
        ''' values as the control points.
        ''' </summary>
        Private xlocmean As Double
        Private ylocmean As Double
        Public a As Double
        Public b As Double
        Public tx As Double
        Public ty As Double
        Public Xrms As Double
        Public Yrms As Double

        ''' <summary>
        ''' Transforms each control point with the fitted parameters, stores its x and y residuals
        ''' in dx_dy, and sets Xrms and Yrms to the square root of the mean squared residual per
        ''' axis, dividing by the point count.
        ''' </summary>
        Private Sub calc_statistics()
            Dim transformed_coords_list As New List(Of Double)
            Dim mean_coords(1) As Double
            Dim xmean_end As Double
            Dim ymean_end As Double
            Dim xtran As Double
            Dim ytran As Double
            Dim x_residuals As Double
            Dim y_residuals As Double
            Dim tranx As Double
            Dim trany As Double
            Dim XresSq As Double
            Dim YresSq As Double
            ' The mean here is taken over start_calc_coords, so it equals xlocmean and ylocmean
            ' and the control points are reduced exactly as in the fit.
            mean_coords = calculate_mean_coords(start_calc_coords)
            xmean_end = mean_coords(0)
            ymean_end = mean_coords(1)
            For i As Integer = 0 To start_calc_coords.Count - 1 Step 2
                xtran = start_calc_coords(i) - xmean_end
                ytran = start_calc_coords(i + 1) - ymean_end
                tranx = a * xtran + b * ytran + tx
                trany = -b * xtran + a * ytran + ty
                transformed_coords_list.Add(tranx)
                transformed_coords_list.Add(trany)
            Next
            For i As Integer = 0 To transformed_coords_list.Count - 1 Step 2
                ' end_calc_coords is read at the same indexes as the start list, so it must hold
                ' at least as many values.
                x_residuals = transformed_coords_list(i) - end_calc_coords(i)
                y_residuals = transformed_coords_list(i + 1) - end_calc_coords(i + 1)
                XresSq = XresSq + (x_residuals) ^ 2
                YresSq = YresSq + (y_residuals) ^ 2
                dx_dy.Add(x_residuals)
                dx_dy.Add(y_residuals)
            Next
            ' Count / 2 is floating division giving the point count; with two points whose x
            ' residuals are 0.3 and 0.4, Xrms = Sqrt(0.25 / 2) ≈ 0.354.
            Xrms = Math.Sqrt(XresSq / (end_calc_coords.Count / 2))
            Yrms = Math.Sqrt(YresSq / (end_calc_coords.Count / 2))
        End Sub

        ''' <summary>
        ''' Reduces each point in coords_to_transform by the stored start centroid, applies the
        ''' fitted parameters and appends the result to transformed_coords. Only
        ''' calculate_parameteres empties that list, so repeated calls accumulate. The fit must run
        ''' first and coords_to_transform must be filled after it, because the fit clears that list.
        ''' </summary>
        Public Sub calculate_transformed_coords()
            Dim xtran As Double
            Dim ytran As Double
            Dim tranx As Double
            Dim trany As Double
            For i As Integer = 0 To coords_to_transform.Count - 1 Step 2
                xtran = coords_to_transform(i) - xlocmean
                ytran = coords_to_transform(i + 1) - ylocmean
                tranx = a * xtran + b * ytran + tx
                trany = -b * xtran + a * ytran + ty
                transformed_coords.Add(tranx)
                transformed_coords.Add(trany)
            Next
        End Sub
        ''' <summary>
        ''' Averages the x and y values of an interleaved list; an empty list gives 0 / 0, which is
        ''' NaN for Double.
        ''' </summary>
        Private Function calculate_mean_coords(coords_pin As List(Of Double)) As Double()
            Dim mean_coords(1) As Double
            Dim xmean As Double
            Dim ymean As Double

            For i As Integer = 0 To coords_pin.Count - 1 Step 2
                xmean = xmean + coords_pin(i)
                ymean = ymean + coords_pin(i + 1)
            Next
            xmean = xmean / (coords_pin.Count / 2)
            ymean = ymean / (coords_pin.Count / 2)
            mean_coords(0) = xmean
            mean_coords(1) = ymean
            Return mean_coords
        End Function
        ''' <summary>
        ''' Runs the fit in a fixed order: the centroid first, since a and b use reduced
        ''' coordinates, then a, b and the translations, and finally the residuals, which need all
        ''' four parameters. Zeroing is required because the helpers add to the fields rather than
        ''' assign them. Example: start (0,0),(2,0) and end (10,10),(10,12) give centroid (1,0), a =
        ''' 0, b = -1, tx = 10, ty = 11 and zero residuals.
        ''' </summary>
        Public Sub calculate_parameteres()
            a = 0
            b = 0
            tx = 0
            ty = 0
            xlocmean = 0
            ylocmean = 0
            Xrms = 0
            Yrms = 0
            ' Because this clears coords_to_transform and the output lists, points to transform
            ' must be added after this call.
            coords_to_transform.Clear()
            transformed_coords.Clear()
            dx_dy.Clear()
            calculate_location_means()
            calculate_a_numerator_denominator()
            calculate_b_numerator()
            calculate_translations()
            calc_statistics()
        End Sub
        Private Sub calculate_location_means()
            For i As Integer = 0 To start_calc_coords.Count - 1 Step 2
                xlocmean = xlocmean + start_calc_coords(i)
                ylocmean = ylocmean + start_calc_coords(i + 1)
            Next
            xlocmean = xlocmean / (start_calc_coords.Count / 2)
            ylocmean = ylocmean / (start_calc_coords.Count / 2)
        End Sub
        ''' <summary>
        ''' Least-squares term a = Σ(xr·X + yr·Y) / Σ(xr² + yr²). Because xr and yr each sum to
        ''' zero, the end coordinates need no centering: their mean drops out of the sums. If all
        ''' start points are identical the denominator is 0 and a becomes NaN.
        ''' </summary>
        Private Sub calculate_a_numerator_denominator()
            Dim xnum As Double
            Dim xden As Double
            Dim xloc As Double
            Dim yloc As Double
            Dim xend As Double
            Dim yend As Double
            Dim xreduced As Double
            Dim yreduced As Double
            For i As Integer = 0 To start_calc_coords.Count - 1 Step 2
                xloc = start_calc_coords(i)
                yloc = start_calc_coords(i + 1)
                xend = end_calc_coords(i)
                yend = end_calc_coords(i + 1)
                xreduced = xloc - xlocmean
                yreduced = yloc - ylocmean
                xnum = xnum + (xreduced * xend) + (yreduced * yend)
                xden = xden + (xreduced) ^ 2 + (yreduced) ^ 2
            Next
            a = xnum / xden
        End Sub

        ''' <summary>
        ''' b = Σ(yr·X − xr·Y) / Σ(xr² + yr²), with signs matching the -b in the Y equation; for
        ''' reduced start (−1,0),(1,0) and end (10,10),(10,12) the numerator is 10 − 12 = −2, so b =
        ''' −1.
        ''' </summary>
        Private Sub calculate_b_numerator()
            Dim ynum As Double
            Dim xden As Double
            Dim xloc As Double
            Dim yloc As Double
            Dim xend As Double
            Dim yend As Double
            Dim xreduced As Double
            Dim yreduced As Double
            For i As Integer = 0 To start_calc_coords.Count - 1 Step 2
                xloc = start_calc_coords(i)
                yloc = start_calc_coords(i + 1)
                xend = end_calc_coords(i)
                yend = end_calc_coords(i + 1)
                xreduced = xloc - xlocmean
                yreduced = yloc - ylocmean
                ynum = ynum + (yreduced * xend) - (xreduced * yend)
                xden = xden + (xreduced) ^ 2 + (yreduced) ^ 2
            Next
            b = ynum / xden
        End Sub
        ''' <summary>
        ''' With centered start points the least-squares translation reduces to the end centroid, so
        ''' tx and ty are plain means of the end x and y values.
        ''' </summary>
        Private Sub calculate_translations()
            For i As Integer = 0 To end_calc_coords.Count - 1 Step 2
                tx = tx + end_calc_coords(i)
                ty = ty + end_calc_coords(i + 1)
            Next
            tx = tx / (end_calc_coords.Count / 2)
            ty = ty / (end_calc_coords.Count / 2)
        End Sub
        ''' <summary>
        ''' Builds labeled text lines by string concatenation, which converts each Double using the
        ''' current culture.
        ''' </summary>
        Public Function calculatedParameters() As List(Of String)
            Dim info_list As New List(Of String)
            info_list.Add("A = " & a)
            info_list.Add("B = " & b)
            info_list.Add("tx = " & tx)
            info_list.Add("ty = " & ty)
            info_list.Add("Xrms = " & Xrms)
            info_list.Add("Yrms = " & Yrms)
            Return info_list
        End Function
    End Class
    ''' <summary>
    ''' Affine fit: X = a1*xr + b1*yr + tx and Y = a2*xr + b2*yr + ty, with xr, yr the start
    ''' coordinates less their centroid, so each axis gets its own two coefficients.
    ''' </summary>
    Public Class afinikos
        Public start_calc_coords As New List(Of Double)
        Public end_calc_coords As New List(Of Double)
        Public coords_to_transform As New List(Of Double)
        Public transformed_coords As New List(Of Double)
        Public dx_dy As New List(Of Double)
        Private xlocmean As Double
        Private ylocmean As Double
        Public a1 As Double
        Public a2 As Double
        Public b1 As Double
        Public b2 As Double
        Public tx As Double
        Public ty As Double
        Public Xrms As Double
        Public Yrms As Double

        Private Sub calculate_location_means()
            For i As Integer = 0 To start_calc_coords.Count - 1 Step 2
                xlocmean = xlocmean + start_calc_coords(i)
                ylocmean = ylocmean + start_calc_coords(i + 1)
            Next
            xlocmean = xlocmean / (start_calc_coords.Count / 2)
            ylocmean = ylocmean / (start_calc_coords.Count / 2)
        End Sub

        Private Function calculate_mean_coords(coords_pin As List(Of Double)) As Double()
            Dim mean_coords(1) As Double
            Dim xmean As Double
            Dim ymean As Double

            For i As Integer = 0 To coords_pin.Count - 1 Step 2
                xmean = xmean + coords_pin(i)
                ymean = ymean + coords_pin(i + 1)
            Next
            xmean = xmean / (coords_pin.Count / 2)
            ymean = ymean / (coords_pin.Count / 2)
            mean_coords(0) = xmean
            mean_coords(1) = ymean
            Return mean_coords
        End Function
        ''' <summary>
        ''' Solves the centered normal equations by Cramer's rule with the shared determinant D =
        ''' Σxr²·Σyr² − (Σxr·yr)², then computes translations, residuals and RMS inline, as the
        ''' similarity fit does. If all start points lie on one line, D is 0 and the coefficients
        ''' come out infinite or NaN. It clears coords_to_transform and the output lists, so it must
        ''' run before any transformation.
        ''' </summary>
        Public Sub calculate_parameters()
            a1 = 0
            a2 = 0
            b1 = 0
            b2 = 0
            tx = 0
            ty = 0
            xlocmean = 0
            ylocmean = 0
            Xrms = 0
            Yrms = 0
            coords_to_transform.Clear()
            transformed_coords.Clear()
            dx_dy.Clear()
            ' Reduced values are kept per point, so index k in these lists matches the pair 2k,
            ' 2k+1 in the coordinate lists.
            Dim xreduced_list As New List(Of Double)
            Dim yreduced_list As New List(Of Double)

            calculate_location_means()
            For i As Integer = 0 To start_calc_coords.Count - 1 Step 2
                Dim xreduced As Double = start_calc_coords(i) - xlocmean
                Dim yreduced As Double = start_calc_coords(i + 1) - ylocmean
                xreduced_list.Add(xreduced)
                yreduced_list.Add(yreduced)
            Next
            Dim sumY2 As Double = 0
            For i As Integer = 0 To yreduced_list.Count - 1
                sumY2 = sumY2 + (yreduced_list(i)) ^ 2
            Next
            Dim sumX2 As Double = 0
            For i As Integer = 0 To xreduced_list.Count - 1
                sumX2 = sumX2 + (xreduced_list(i)) ^ 2
            Next
            ' Sum of xr times end X. Since i is even, i / 2 is an exact whole number and selects
            ' that point's reduced value.
            Dim sumX1Y1 As Double = 0
            For i As Integer = 0 To end_calc_coords.Count - 1 Step 2
                sumX1Y1 = sumX1Y1 + (xreduced_list(i / 2) * end_calc_coords(i))
            Next
            Dim sumX_Y As Double = 0
            For i As Integer = 0 To xreduced_list.Count - 1
                sumX_Y = sumX_Y + (xreduced_list(i) * yreduced_list(i))
            Next
            ' Sum of yr times end X. Together with the earlier sums this forms the X system [Σxr²
            ' Σxr·yr; Σxr·yr Σyr²]·[a1; b1] = [Σxr·X; Σyr·X].
            Dim sumY2X1 As Double = 0
            For i As Integer = 0 To end_calc_coords.Count - 1 Step 2
                sumY2X1 = sumY2X1 + (yreduced_list(i / 2) * end_calc_coords(i))
            Next
            a1 = ((sumY2 * sumX1Y1) - (sumX_Y * sumY2X1)) / (sumX2 * sumY2 - (sumX_Y) ^ 2)
            ' Sums of xr and yr against end Y form the right-hand side for a2 and b2, which are
            ' solved with the same matrix.
            Dim sumX1Y2 As Double = 0
            For i As Integer = 0 To end_calc_coords.Count - 1 Step 2
                sumX1Y2 = sumX1Y2 + (xreduced_list(i / 2) * end_calc_coords(i + 1))
            Next
            Dim sumY2Y2 As Double = 0
            For i As Integer = 0 To end_calc_coords.Count - 1 Step 2
                sumY2Y2 = sumY2Y2 + (yreduced_list(i / 2) * end_calc_coords(i + 1))
            Next
            a2 = ((sumY2 * sumX1Y2) - (sumX_Y * sumY2Y2)) / (sumX2 * sumY2 - (sumX_Y) ^ 2)
            ' b1 and b2 are the second Cramer solutions: the determinant of the matrix with its
            ' second column replaced by the right-hand side, divided by D.
            b1 = ((sumX2 * sumY2X1) - (sumX_Y * sumX1Y1)) / (sumX2 * sumY2 - (sumX_Y) ^ 2)
            b2 = ((sumX2 * sumY2Y2) - (sumX_Y * sumX1Y2)) / (sumX2 * sumY2 - (sumX_Y) ^ 2)

            ' Because the start points are centered, the translations equal the end centroid, as
            ' in the similarity fit.
            For i As Integer = 0 To end_calc_coords.Count - 1 Step 2
                tx = tx + end_calc_coords(i)
                ty = ty + end_calc_coords(i + 1)
            Next
            tx = tx / (end_calc_coords.Count / 2)
            ty = ty / (end_calc_coords.Count / 2)
            'calncuate statistics
            Dim transformed_coords_list As New List(Of Double)
            Dim mean_coords(1) As Double
            Dim xmean_end As Double
            Dim ymean_end As Double
            Dim xtran As Double
            Dim ytran As Double
            Dim x_residuals As Double
            Dim y_residuals As Double
            Dim tranx As Double
            Dim trany As Double
            Dim XresSq As Double
            Dim YresSq As Double
            mean_coords = calculate_mean_coords(start_calc_coords)
            xmean_end = mean_coords(0)
            ymean_end = mean_coords(1)
            ' Uses the same centroid as the fit, since the mean is again taken over
            ' start_calc_coords.
            For i As Integer = 0 To start_calc_coords.Count - 1 Step 2
                xtran = start_calc_coords(i) - xmean_end
                ytran = start_calc_coords(i + 1) - ymean_end
                tranx = a1 * xtran + b1 * ytran + tx
                trany = a2 * xtran + b2 * ytran + ty
                transformed_coords_list.Add(tranx)
                transformed_coords_list.Add(trany)
            Next
            For i As Integer = 0 To transformed_coords_list.Count - 1 Step 2
                x_residuals = transformed_coords_list(i) - end_calc_coords(i)
                y_residuals = transformed_coords_list(i + 1) - end_calc_coords(i + 1)
                XresSq = XresSq + (x_residuals) ^ 2
                YresSq = YresSq + (y_residuals) ^ 2
                dx_dy.Add(x_residuals)
                dx_dy.Add(y_residuals)
            Next
            ' Per-axis RMS divides by the point count; for example, four points whose squared x
            ' residuals sum to 1 give Xrms = 0.5.
            Xrms = Math.Sqrt(XresSq / (end_calc_coords.Count / 2))
            Yrms = Math.Sqrt(YresSq / (end_calc_coords.Count / 2))
        End Sub

        ''' <summary>
        ''' Transforms the list passed in rather than the coords_to_transform field. Each point is
        ''' reduced by the fitted centroid and appended to transformed_coords, which only
        ''' calculate_parameters empties.
        ''' </summary>
        Public Sub calculate_transformed_coords(coords_to_transform2 As List(Of Double))
            Dim xtran As Double
            Dim ytran As Double
            Dim tranx As Double
            Dim trany As Double
            For i As Integer = 0 To coords_to_transform2.Count - 1 Step 2
                xtran = coords_to_transform2(i) - xlocmean
                ytran = coords_to_transform2(i + 1) - ylocmean
                tranx = a1 * xtran + b1 * ytran + tx
                trany = a2 * xtran + b2 * ytran + ty
                transformed_coords.Add(tranx)
                transformed_coords.Add(trany)
            Next
        End Sub
        ''' <summary>
        ''' Returns the six parameters followed by the two RMS values as labeled text lines, in a
        ''' fixed order.
        ''' </summary>
        Public Function calculatedParameters() As List(Of String)
            Dim info_list As New List(Of String)
            info_list.Add("A1 = " & a1)
            info_list.Add("A2 = " & a2)
            info_list.Add("B1 = " & b1)
            info_list.Add("B2 = " & b2)
            info_list.Add("tx = " & tx)
            info_list.Add("ty = " & ty)
            info_list.Add("Xrms = " & Xrms)
            info_list.Add("Yrms = " & Yrms)
            Return info_list
        End Function

    End Class


End Class
