' Fits plane coordinate transformations between two matched point sets and applies them to further
' points. omoiotitas fits a four-parameter similarity and afinikos a six-parameter affine map.
' Each class takes start and end points as flat lists of alternating x and y values, centers the
' start points on their mean, and solves the coefficients by least squares. It puts the
' translation at the mean of the end points and records per-point residuals with their RMS. A fit
' must run before a transform, because the transform reads the means and parameters that the fit
' stores in fields; amesosMetasximatismos runs both in one call and appends the results to a
' string list.
Option Explicit On

Imports System.Collections.Generic
''' <summary>
''' A container for the two transformation classes; its constructor only calls Protector.Initialize,
''' as the nested constructors also do.
''' </summary>
Public Class Class_metasximatismoi2
    Public Sub New()
        Protector.Initialize()
    End Sub

    ''' <summary>
    ''' Similarity fit computed as xr = a*(x - meanXs) + b*(y - meanYs) + Tx and yr = -b*(x -
    ''' meanXs) + a*(y - meanYs) + Ty, so one scale-and-rotation pair (a, b) serves both axes.
    ''' </summary>
    Public Class omoiotitas
        ' variables to be calculated
        Private a_param As Double      ' a
        Private b_param As Double      ' b
        ''' <summary>
        ''' Tx and Ty end up as the means of the end points rather than a shift of the raw origin,
        ''' because a and b are applied to start coordinates already centered on their mean.
        ''' </summary>
        Private tx_param As Double     ' Tx
        Private ty_param As Double     ' Ty

        ' xr = a * xi + b * yi + Tx
        ' yr = - b * xi + a * yi + Ty

        ' μέσες τιμές πηγής
        Private meanXs As Double      ' Xs_Mean
        ''' <summary>
        ''' calculateTransformedCoords subtracts this mean from every point it maps, so it must come
        ''' from the same fit as a and b.
        ''' </summary>
        Private meanYs As Double      ' Ys_Mean

        ' Rms error των υπολοίπων
        Private rmsX As Double      ' Xrms_
        ''' <summary>
        ''' Root mean square of the residuals per axis; x residuals 3 and -1 over two points give
        ''' sqrt((9 + 1) / 2) ≈ 2.236.
        ''' </summary>
        Private rmsY As Double      ' Yrms_

        ' xr, yr, Xi, Yi
        Private startCoords As List(Of Double)
        ''' <summary>
        ''' Both lists hold points as x0, y0, x1, y1, ...; the end value at the same index as a
        ''' start value is its match, so the end list needs at least as many values as the start
        ''' list.
        ''' </summary>
        Private endCoords As List(Of Double)

        Private coordsToTrans As List(Of Double)
        ''' <summary>
        ''' transCoords is the very list handed out by TransformedCoords and amesosMetasximatismos;
        ''' it is cleared and refilled in place, so a reference a caller kept shows each new result.
        ''' </summary>
        Private transCoords As List(Of Double)

        ''' <summary>
        ''' Residuals per point as dx, dy pairs, each computed minus observed, in start-point order.
        ''' </summary>
        Private dxdyList As List(Of Double)
        ''' <summary>
        ''' With the lists left empty, the fit loops run zero times and each mean becomes 0 / 0,
        ''' which is NaN for Double rather than an exception.
        ''' </summary>
        Public Sub New()
            Protector.Initialize()

            startCoords = New List(Of Double)
            endCoords = New List(Of Double)

            coordsToTrans = New List(Of Double)
            transCoords = New List(Of Double)

            dxdyList = New List(Of Double)
        End Sub
        ' properties
        Public ReadOnly Property dx_dy_ As List(Of Double)
            Get
                ' The internal list itself, so its contents change on the next fit.
                Return dxdyList     '  dx_dy_List
            End Get
        End Property

        Public ReadOnly Property Xrms_ As Double
            Get
                Return rmsX
            End Get
        End Property
        Public ReadOnly Property Yrms_ As Double
            Get
                Return rmsY
            End Get
        End Property
        Public ReadOnly Property a_ As Double
            Get
                Return a_param
            End Get
        End Property
        Public ReadOnly Property b_ As Double
            Get
                Return b_param
            End Get
        End Property
        Public ReadOnly Property tx_ As Double
            Get
                Return tx_param
            End Get
        End Property
        Public ReadOnly Property ty_ As Double
            Get
                Return ty_param
            End Get
        End Property

        ' methods for the array input paramteres

        ' coordinate points to calculate the transformation
        Public Sub StartCoordsCalculation(StartCoordsCalculation As List(Of Double))
            ' The list held before is dropped, not emptied, so a list handed in earlier stays
            ' intact. The new list is stored by reference, not copied.
            Me.startCoords = StartCoordsCalculation
        End Sub

        ' the tranformation points of the calculation
        Public Sub EndCoordsCalculation(EndCoordsCalculation As List(Of Double))
            ' Stored by reference like the start list; the translation averages all of it, while
            ' a, b and the residuals read only the indices the start list reaches.
            Me.endCoords = EndCoordsCalculation
        End Sub

        ' coords to be transformed
        Public Sub CoordsToTransform(CoordsToTransform As List(Of Double))
            ' to be transformed coords
            ' calculate_parameteres replaces this list, so set it after fitting, not before.
            Me.coordsToTrans = CoordsToTransform
        End Sub

        ' transformed coordinates
        Public Sub TransformedCoords(ByRef TransformedCoords As List(Of Double))
            ' Hands back the internal result list, not a copy; calculateTransformedCoords clears
            ' it before refilling.
            TransformedCoords = Me.transCoords
        End Sub

        ' calculates the means xs, ys of the start points
        Private Sub calcStartMeans()
            If Protector.eWVHxdvdya(2276) Then
                Return
            End If

            ' calculates the input means xs,ys

            Me.meanXs = 0
            Me.meanYs = 0
            ' Step 2 walks one point per pass; an odd count makes i + 1 run past the end and the
            ' indexer throws.
            For i As Integer = 0 To Me.startCoords.Count - 1 Step 2
                Me.meanXs += Me.startCoords(i)
                Me.meanYs += Me.startCoords(i + 1)
            Next
            ' Count / 2 is the number of points; VB's / yields a Double, so an empty list gives
            ' NaN rather than a divide exception.
            Me.meanXs /= (Me.startCoords.Count() / 2)
            Me.meanYs /= (Me.startCoords.Count() / 2)

        End Sub

        ' calculates the parameter a
        Private Sub calcParamA()
            If Not Protector.eWVHxdvdya(2280) Then
                Return
            End If

            ' calculates the parameter a

            Dim a As Double
            Dim b As Double

            Me.a_param = 0
            For i As Integer = 0 To Me.startCoords.Count() - 1 Step 2
                Dim x_ As Double = Me.startCoords(i)
                Dim y_ As Double = Me.startCoords(i + 1)
                Dim xr_ As Double = Me.endCoords(i)
                Dim yr_ As Double = Me.endCoords(i + 1)
                Dim dx As Double = x_ - Me.meanXs
                Dim dy As Double = y_ - Me.meanYs
                ' a = Σ(dx*xr + dy*yr) / Σ(dx² + dy²) with centered start values and raw end
                ' values; raw end values are enough because the centered dx and dy each sum to
                ' zero, so the end means cancel.
                a += (dx * xr_ + dy * yr_)
                b += (dx ^ 2 + dy ^ 2)
            Next
            ' Example: starts (0,0),(2,0) give mean (1,0), dx -1 and 1, dy 0; ends (5,5),(5,7)
            ' give a = (-5 + 5) / 2 = 0. If all start points coincide the denominator is 0 and a
            ' is NaN or infinite.
            Me.a_param = a / b
        End Sub

        ' calculates the parameter b
        Private Sub calcParamB()
            If Not Protector.eWVHxdvdya(2284) Then
                Return
            End If

            ' calculates the parameter b

            Dim a As Double
            Dim b As Double

            Me.b_param = 0
            For i As Integer = 0 To Me.startCoords.Count() - 1 Step 2
                Dim x_ As Double = Me.startCoords(i)
                Dim y_ As Double = Me.startCoords(i + 1)
                Dim xr_ As Double = Me.endCoords(i)
                Dim yr_ As Double = Me.endCoords(i + 1)
                Dim dx As Double = x_ - Me.meanXs
                Dim dy As Double = y_ - Me.meanYs
                a += (dy * xr_ - dx * yr_)
                b += (dx ^ 2 + dy ^ 2)
            Next
            ' b = Σ(dy*xr - dx*yr) / Σ(dx² + dy²); the same example gives (0 + 5 + 0 - 7) / 2 =
            ' -1, which with a = 0 is a quarter turn.
            Me.b_param = a / b
        End Sub


        ' calculates the means xr,yr of the end points
        Private Sub calcEndMeans()
            If Protector.eWVHxdvdya(2288) Then
                Return
            End If

            ' calculates the input means xr,yr

            Me.tx_param = 0
            Me.ty_param = 0
            For i As Integer = 0 To Me.endCoords.Count() - 1 Step 2
                Me.tx_param += Me.endCoords(i)
                Me.ty_param += Me.endCoords(i + 1)
            Next
            Me.tx_param /= (Me.endCoords.Count() / 2)
            Me.ty_param /= (Me.endCoords.Count() / 2)
        End Sub

        ' returns the coords mean
        Private Function coordsMean(coords_pin As List(Of Double)) As Double()
            If Protector.eWVHxdvdya(2292) Then
                Return Nothing
            End If

            ' calculates the input means

            Dim coords_means(1) As Double
            Dim i As Integer
            Dim p_mean_x As Double
            Dim p_mean_y As Double

            For i = 0 To coords_pin.Count() - 1 Step 2
                p_mean_x += coords_pin(i)
                p_mean_y += coords_pin(i + 1)
            Next
            p_mean_x /= (coords_pin.Count() / 2)
            p_mean_y /= (coords_pin.Count() / 2)

            ' Element 0 is the x mean and element 1 the y mean; callers unpack them in that order.
            coords_means(0) = p_mean_x
            coords_means(1) = p_mean_y
            Return coords_means
        End Function

        ' calculates Xrms_, Yrms_ residuals
        Private Sub calcResiduals()
            If Not Protector.eWVHxdvdya(2296) Then
                Return
            End If

            ' calculates the residuals Xrms_, Yrms_

            Dim sum_dX As Double
            Dim sum_dY As Double

            Me.rmsX = 0.0
            Me.rmsY = 0.0

            Me.dxdyList.Clear()

            ' Re-applies the fitted parameters to every start point, centered as in
            ' calculateTransformedCoords, so the residuals describe the same mapping later
            ' transforms use.
            Dim calcCoords As New List(Of Double)
            Dim coords_means(1) As Double
            ' Recomputes the start means from the same list calcStartMeans used, so the values
            ' agree with meanXs and meanYs.
            coords_means = coordsMean(Me.startCoords)
            Dim Xs_mean As Double = coords_means(0)
            Dim Ys_mean As Double = coords_means(1)
            Dim x_ As Double
            Dim y_ As Double
            Dim xr_ As Double
            Dim yr_ As Double
            For i As Integer = 0 To Me.startCoords.Count() - 1 Step 2
                x_ = Me.startCoords(i) - Xs_mean
                y_ = Me.startCoords(i + 1) - Ys_mean
                xr_ = Me.a_param * x_ + Me.b_param * y_ + Me.tx_param
                yr_ = -Me.b_param * x_ + Me.a_param * y_ + Me.ty_param
                calcCoords.Add(xr_)
                calcCoords.Add(yr_)
            Next

            For i As Integer = 0 To calcCoords.Count - 1 Step 2
                ' Computed minus observed: computed 5.2 against observed 5 gives dx = 0.2, which
                ' is stored and its square summed.
                Dim dx As Double = calcCoords(i) - Me.endCoords(i)
                Dim dy As Double = calcCoords(i + 1) - Me.endCoords(i + 1)
                sum_dX += dx ^ 2
                sum_dY += dy ^ 2
                Me.dxdyList.Add(dx)
                Me.dxdyList.Add(dy)
            Next

            ' Divides by the end point count, which equals the start point count when the lists
            ' match pair for pair.
            Me.rmsX = Math.Sqrt(sum_dX / (Me.endCoords.Count / 2))
            Me.rmsY = Math.Sqrt(sum_dY / (Me.endCoords.Count / 2))

        End Sub


        ' calculates the parameters 
        Public Sub calculate_parameteres()
            If Not Protector.eWVHxdvdya(2300) Then
                Return
            End If

            ' Every result is zeroed first, so a step that returns early leaves zeros instead of
            ' the previous fit's values.
            Me.a_param = 0
            Me.b_param = 0
            Me.tx_param = 0
            Me.ty_param = 0

            ' calculates the transformation parameteres a_, b_, tx_, ty_ 
            ' for "N" pairs of points x_, y_, xr_, yr_
            Me.meanXs = 0.0
            Me.meanYs = 0.0
            Me.rmsX = 0.0
            Me.rmsY = 0.0
            Me.coordsToTrans = New List(Of Double)
            ' Cleared in place, so a list a caller obtained earlier is empty until the next
            ' transform.
            Me.transCoords.Clear()
            Me.dxdyList.Clear()
            ' calculates the means of the input x_,y_, xr_, yr_
            ' meanx, meany
            calcStartMeans()

            ' Order matters: a and b need the start means, and calcResiduals needs a, b, Tx and Ty
            ' all set, so it runs last.
            calcParamA()
            calcParamB()
            calcEndMeans()

            calcResiduals()
        End Sub

        ' calculates the transformed coordinates
        Public Sub calculateTransformedCoords()
            If Protector.eWVHxdvdya(2304) Then
                Return
            End If

            ' Points are centered on the fitted start mean, not on the mean of the list being
            ' transformed, so a point maps the same way whatever else the list holds.
            Me.transCoords.Clear()
            For i As Integer = 0 To Me.coordsToTrans.Count - 1 Step 2
                Dim x_ As Double = Me.coordsToTrans(i) - Me.meanXs
                Dim y_ As Double = Me.coordsToTrans(i + 1) - Me.meanYs
                Dim xr_ As Double = Me.a_param * x_ + Me.b_param * y_ + Me.tx_param
                Dim yr_ As Double = -Me.b_param * x_ + Me.a_param * y_ + Me.ty_param
                Me.transCoords.Add(xr_)
                Me.transCoords.Add(yr_)
            Next
        End Sub

        ''' <summary>
        ''' Stores the start and end lists by reference, fits, appends RMS values and parameters to
        ''' params, then transforms CoordsToTransform and returns the internal result list. params
        ''' must already exist since entries are appended with Add, and existing entries are kept.
        ''' </summary>
        Public Sub amesosMetasximatismos(ByVal StartCoordsCalculation As List(Of Double), ByVal EndCoordsCalculation As List(Of Double),
                                          ByVal CoordsToTransform As List(Of Double), ByRef TransformedCoords As List(Of Double),
                                          ByRef params As List(Of String))

            If Not Protector.eWVHxdvdya(2308) Then
                Return
            End If

            Me.startCoords = StartCoordsCalculation

            Me.endCoords = EndCoordsCalculation

            Me.a_param = 0
            Me.b_param = 0
            Me.tx_param = 0
            Me.ty_param = 0

            Me.meanXs = 0.0
            Me.meanYs = 0.0
            Me.rmsX = 0.0
            Me.rmsY = 0.0

            ' The points to transform are set only after the fit, because calculate_parameteres
            ' replaces coordsToTrans with a new empty list.
            Me.coordsToTrans = New List(Of Double)
            Me.transCoords.Clear()
            Me.dxdyList.Clear()

            calculate_parameteres()


            ' Each entry joins a string from Protector.ekyHrWWdEQ to the value with &, which
            ' formats the Double by the current culture; the order is rmsX, rmsY, a, b, Tx, Ty.
            params.Add(Protector.ekyHrWWdEQ(329078) & Me.rmsX)
            params.Add(Protector.ekyHrWWdEQ(329092) & Me.rmsY)
            params.Add(Protector.ekyHrWWdEQ(329106) & Me.a_param)
            params.Add(Protector.ekyHrWWdEQ(329114) & Me.b_param)
            params.Add(Protector.ekyHrWWdEQ(329122) & Me.tx_param)
            params.Add(Protector.ekyHrWWdEQ(329132) & Me.ty_param)

            Me.coordsToTrans = CoordsToTransform
            calculateTransformedCoords()
            ' The caller's variable now refers to transCoords itself, so a later transform on this
            ' object overwrites what it holds.
            TransformedCoords = Me.transCoords

        End Sub


    End Class
    ''' <summary>
    ''' Affine fit computed as xr = a1*dx + b1*dy + Tx and yr = a2*dx + b2*dy + Ty with dx, dy the
    ''' start point minus its mean, giving each axis its own two coefficients so scale and shear can
    ''' differ per axis.
    ''' </summary>
    Public Class afinikos
        ' variables to be calculated
        Private a1_param As Double      ' a1_
        Private b1_param As Double      ' b1_
        Private a2_param As Double      ' a2_
        Private b2_param As Double      ' b2_
        Private tx_param As Double      ' Tx
        ''' <summary>
        ''' As in omoiotitas, Tx and Ty become the end-point means because the start points are
        ''' centered.
        ''' </summary>
        Private ty_param As Double      ' Ty

        ' xr = a1 * xi + b1 * yi + Tx
        ' yr = a2 * xi + b2 * yi + Ty

        ' μέσες τιμές πηγής
        Private meanXs As Double      ' Xs_Mean
        Private meanYs As Double      ' Ys_Mean

        ' Rms error των υπολοίπων
        Private rmsX As Double      ' Xrms_
        Private rmsY As Double      ' Yrms_

        ' xr, yr, Xi, Yi
        Private startCoords As List(Of Double)

        Private endCoords As List(Of Double)

        Private coordsToTrans As List(Of Double)
        Private transCoords As List(Of Double)

        ''' <summary>
        ''' Residuals per point as dx, dy pairs, computed minus observed.
        ''' </summary>
        Private dxdyList As List(Of Double)

        Public Sub New()
            Protector.Initialize()

            Me.startCoords = New List(Of Double)
            Me.endCoords = New List(Of Double)

            Me.coordsToTrans = New List(Of Double)
            Me.transCoords = New List(Of Double)

            Me.dxdyList = New List(Of Double)

        End Sub

        ' methods for the array input parameters

        ' coordinate points to calculate the transformation
        Public Sub StartCoordsCalculation(StartCoordsCalculation As List(Of Double))
            ' Stored by reference; later edits to the caller's list change what the next fit
            ' reads.
            Me.startCoords = StartCoordsCalculation
        End Sub

        ' the tranformation points of the calculation
        Public Sub EndCoordsCalculation(EndCoordsCalculation As List(Of Double))
            Me.endCoords = EndCoordsCalculation
        End Sub

        ' points to be transformed
        Public Sub CoordsToTransform(CoordsToTransform As List(Of Double))
            Me.coordsToTrans = CoordsToTransform
        End Sub

        ' transformed coordinates
        Public Sub TransformedCoords(ByRef TransformedCoords As List(Of Double))
            ' Returns the internal result list, which the next transform clears and refills.
            TransformedCoords = Me.transCoords
        End Sub

        ' properties
        Public ReadOnly Property dx_dy_ As List(Of Double)
            Get
                ' The internal list, replaced in content by each fit.
                Return dxdyList     '  dx_dy_List
            End Get
        End Property
        Public ReadOnly Property Xrms_ As Double
            Get
                Return rmsX
            End Get
        End Property
        Public ReadOnly Property Yrms_ As Double
            Get
                Return rmsY
            End Get
        End Property
        Public ReadOnly Property a1_ As Double
            Get
                Return a1_param
            End Get
        End Property
        Public ReadOnly Property b1_ As Double
            Get
                Return b1_param
            End Get
        End Property
        Public ReadOnly Property tx_ As Double
            Get
                Return tx_param
            End Get
        End Property
        Public ReadOnly Property ty_ As Double
            Get
                Return ty_param
            End Get
        End Property
        Public ReadOnly Property a2_ As Double
            Get
                Return a2_param
            End Get
        End Property
        Public ReadOnly Property b2_ As Double
            Get
                Return b2_param
            End Get
        End Property

        ' calculate the means xs, ys
        Private Sub calcStartMeans()

            If Protector.eWVHxdvdya(2312) Then
                Return
            End If

            meanXs = 0
            meanYs = 0

            ' Step 2 walks one point per pass; an odd count throws at i + 1.
            For i As Integer = 0 To Me.startCoords.Count - 1 Step 2
                meanXs += Me.startCoords(i)
                meanYs += Me.startCoords(i + 1)
            Next
            ' An empty start list makes these 0 / 0, i.e. NaN.
            meanXs /= (Me.startCoords.Count / 2)
            meanYs /= (Me.startCoords.Count / 2)
        End Sub

        ' returns the coords mean
        Private Function coordsMean(coords_pin As List(Of Double)) As Double()
            If Protector.eWVHxdvdya(2316) Then
                Return Nothing
            End If

            ' calculates the input means

            Dim coords_means(1) As Double
            Dim i As Integer
            Dim p_mean_x As Double
            Dim p_mean_y As Double

            For i = 0 To coords_pin.Count() - 1 Step 2
                p_mean_x += coords_pin(i)
                p_mean_y += coords_pin(i + 1)
            Next
            p_mean_x /= (coords_pin.Count() / 2)
            p_mean_y /= (coords_pin.Count() / 2)

            coords_means(0) = p_mean_x
            coords_means(1) = p_mean_y
            Return coords_means
        End Function

        ' calculates the parameteres
        Public Sub calculate_parameters()
            If Protector.eWVHxdvdya(2320) Then
                Return
            End If

            a1_param = 0
            a2_param = 0
            b1_param = 0
            b2_param = 0
            tx_param = 0
            ty_param = 0
            meanXs = 0
            meanYs = 0
            rmsX = 0
            rmsY = 0

            ' Unlike omoiotitas, this method performs the whole fit inline: centering,
            ' normal-equation sums, the four coefficients, translation and residuals.
            Me.coordsToTrans = New List(Of Double)
            Me.transCoords.Clear()
            Me.dxdyList.Clear()

            ' One centered value per point, so index k here matches indices 2k and 2k + 1 in the
            ' flat lists.
            Dim dxList As New List(Of Double)
            Dim dyList As New List(Of Double)

            calcStartMeans()

            Dim sum_dy_2 As Double
            Dim sum_dx_2 As Double
            Dim sum_dx_dxr As Double
            Dim sum_dy_dyr As Double
            Dim sum_dx_dy As Double
            Dim sum_dx_dyr As Double
            Dim sum_dy_dxr As Double
            Dim i As Integer
            For i = 0 To Me.startCoords.Count - 1 Step 2
                Dim dx As Double = Me.startCoords(i) - meanXs
                Dim dy As Double = Me.startCoords(i + 1) - meanYs
                dxList.Add(dx)
                dyList.Add(dy)
            Next

            ' sum_dy_2, sum_dx_2 and sum_dx_dy are the entries of the 2×2 normal matrix of the
            ' centered start points.
            For i = 0 To dyList.Count - 1
                sum_dy_2 += dyList(i) ^ 2
            Next
            For i = 0 To dxList.Count - 1
                sum_dx_2 += dxList(i) ^ 2
            Next

            For i = 0 To Me.endCoords.Count - 1 Step 2
                ' i is even, so i / 2 (a Double in VB) is a whole number and converts to the exact
                ' point index; an end list longer than the start list would index past dxList.
                sum_dx_dxr += dxList(i / 2) * Me.endCoords(i)
            Next
            For i = 0 To dxList.Count - 1
                sum_dx_dy += dxList(i) * dyList(i)
            Next

            ' This sum pairs each dy with endCoords(i), the end x value; sum_dx_dyr and sum_dy_dxr
            ' below use endCoords(i + 1), the end y value.
            For i = 0 To Me.endCoords.Count - 1 Step 2
                sum_dy_dyr += dyList(i / 2) * Me.endCoords(i)
            Next
            ' Cramer's rule on the 2×2 normal equations; the shared denominator is zero when the
            ' start points lie on one line, e.g. (0,0),(1,1),(2,2) give 2*2 - 2² = 0, and all four
            ' coefficients become NaN or infinite.
            a1_param = (sum_dy_2 * sum_dx_dxr - sum_dx_dy * sum_dy_dyr) / (sum_dx_2 * sum_dy_2 - sum_dx_dy ^ 2)

            For i = 0 To Me.endCoords.Count - 1 Step 2
                sum_dx_dyr += dxList(i / 2) * Me.endCoords(i + 1)
            Next

            For i = 0 To Me.endCoords.Count - 1 Step 2
                sum_dy_dxr += dyList(i / 2) * Me.endCoords(i + 1)
            Next

            a2_param = (sum_dy_2 * sum_dx_dyr - sum_dx_dy * sum_dy_dxr) / (sum_dx_2 * sum_dy_2 - sum_dx_dy ^ 2)

            b1_param = (sum_dx_2 * sum_dy_dyr - sum_dx_dy * sum_dx_dxr) / (sum_dx_2 * sum_dy_2 - sum_dx_dy ^ 2)
            b2_param = (sum_dx_2 * sum_dy_dxr - sum_dx_dy * sum_dx_dyr) / (sum_dx_2 * sum_dy_2 - sum_dx_dy ^ 2)

            ' Translation is the plain mean of the end points, valid because the coefficients act
            ' on centered start values.
            For i = 0 To Me.endCoords.Count - 1 Step 2
                tx_param += Me.endCoords(i)
                ty_param += Me.endCoords(i + 1)
            Next
            tx_param /= (Me.endCoords.Count() / 2)
            ty_param /= (Me.endCoords.Count() / 2)


            ' calculation of the Xrms_ and  Yrms_
            Dim dxrList As New List(Of Double)
            Dim coords_means(1) As Double
            ' Same start means as calcStartMeans, read into locals.
            coords_means = coordsMean(Me.startCoords)
            Dim Xs_mean As Double = coords_means(0)
            Dim Ys_mean As Double = coords_means(1)
            For i = 0 To Me.startCoords.Count - 1 Step 2
                Dim dxx As Double = Me.startCoords(i) - Xs_mean
                Dim dyy As Double = Me.startCoords(i + 1) - Ys_mean
                Dim xr_ As Double = Me.a1_param * dxx + Me.b1_param * dyy + Me.tx_param
                Dim yr_ As Double = Me.a2_param * dxx + Me.b2_param * dyy + Me.ty_param
                dxrList.Add(xr_)
                dxrList.Add(yr_)
            Next

            Dim sq_sum_dx_res As Double
            Dim sq_sum_dy_res As Double

            For i = 0 To dxrList.Count - 1 Step 2
                ' Computed minus observed, as in omoiotitas; both go into dxdyList as a pair.
                Dim dX As Double = dxrList(i) - Me.endCoords(i)
                Dim dY As Double = dxrList(i + 1) - Me.endCoords(i + 1)
                sq_sum_dx_res += dX ^ 2
                sq_sum_dy_res += dY ^ 2
                Me.dxdyList.Add(dX)
                Me.dxdyList.Add(dY)
            Next

            ' Averaged over the end point count before the square root.
            rmsX = Math.Sqrt(sq_sum_dx_res / (Me.endCoords.Count / 2))
            rmsY = Math.Sqrt(sq_sum_dy_res / (Me.endCoords.Count / 2))
        End Sub

        ' calculate the new transformed coordinates from the transformation parameters
        Public Sub calculate_transformed_coords()
            If Not Protector.eWVHxdvdya(2324) Then
                Return
            End If

            ' Points are centered on the fitted meanXs and meanYs, so a fit must have run first.
            Me.transCoords.Clear()
            For i As Integer = 0 To Me.coordsToTrans.Count() - 1 Step 2
                Dim dx As Double = Me.coordsToTrans(i) - meanXs
                Dim dy As Double = Me.coordsToTrans(i + 1) - meanYs
                Dim xr_ As Double = a1_param * dx + b1_param * dy + tx_param
                Dim yr_ As Double = a2_param * dx + b2_param * dy + ty_param
                Me.transCoords.Add(xr_)
                Me.transCoords.Add(yr_)
            Next
        End Sub

        ''' <summary>
        ''' Same sequence as in omoiotitas: store inputs by reference, fit, append eight results to
        ''' params, then transform and return the internal list.
        ''' </summary>
        Public Sub amesosMetasximatismos(ByVal StartCoordsCalculation As List(Of Double), ByVal EndCoordsCalculation As List(Of Double),
                                         ByVal CoordsToTransform As List(Of Double), ByRef TransformedCoords As List(Of Double),
                                         ByRef params As List(Of String))

            If Protector.eWVHxdvdya(2328) Then
                Return
            End If

            Me.startCoords = StartCoordsCalculation

            Me.endCoords = EndCoordsCalculation

            ' Set again after the fit, because calculate_parameters replaces coordsToTrans with a
            ' new empty list.
            Me.coordsToTrans = New List(Of Double)
            Me.transCoords.Clear()
            Me.dxdyList.Clear()

            calculate_parameters()


            ' Entry order is rmsX, rmsY, a1, a2, b1, b2, Tx, Ty, each after a string from
            ' Protector.ekyHrWWdEQ.
            params.Add(Protector.ekyHrWWdEQ(329142) & Me.rmsX)
            params.Add(Protector.ekyHrWWdEQ(329156) & Me.rmsY)
            params.Add(Protector.ekyHrWWdEQ(329170) & Me.a1_param)
            params.Add(Protector.ekyHrWWdEQ(329180) & Me.a2_param)
            params.Add(Protector.ekyHrWWdEQ(329190) & Me.b1_param)
            params.Add(Protector.ekyHrWWdEQ(329200) & Me.b2_param)
            params.Add(Protector.ekyHrWWdEQ(329210) & Me.tx_param)
            params.Add(Protector.ekyHrWWdEQ(329220) & Me.ty_param)

            Me.coordsToTrans = CoordsToTransform
            calculate_transformed_coords()
            ' The caller receives transCoords itself, not a copy.
            TransformedCoords = Me.transCoords

        End Sub

    End Class

End Class
