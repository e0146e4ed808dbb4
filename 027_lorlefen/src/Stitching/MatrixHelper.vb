' Provides dense matrix routines over zero-based Double arrays, where UBound gives the last index,
' so an n taken from UBound means an (n+1)-square matrix. Inverse, Determinant and SolveLinear
' copy their input and factor it with LuDecompose, then either read pivots or call LuSolve.
' LuDecompose never moves data; it records row and column permutations in rowOrder and colOrder,
' which LuSolve and Determinant must use to index the compact result. Multiply, Transpose and
' Subtract work entry by entry, and two helpers render matrices and vectors as text.
Imports lorlefen
Namespace Global.Stitching
Module MatrixHelper
'【功能】：显示矩阵
    Public Function MatrixToString(ByVal matrix(,) As System.Double) As System.String
        Dim sb As New System.Text.StringBuilder() ' 使用StringBuilder提高拼接性能
        Dim row As Integer
        Dim rows As Integer = UBound(matrix, 1) + 1
        Dim cols As Integer = UBound(matrix, 2) + 1 ' 2D数组获取列数用UBound(arr, 2)
        Dim col As Integer

        For row = 0 To rows - 1
            If row > 0 Then sb.AppendLine()
            For col = 0 To cols - 1
                If col > 0 Then sb.Append(" ") ' 列之间用空格分隔
                sb.Append(matrix(row, col).ToString()) ' 格式化浮点数显示
            Next col
        Next row
        Return sb.ToString()
    End Function
'【功能】：显示矩阵
    Public Function VectorToString(ByVal vector() As System.Double) As System.String
        Dim sb As New System.Text.StringBuilder()
        For Each item As Double In vector
            sb.AppendLine(item.ToString()) ' 每个元素后换行
        Next
        Return sb.ToString()
    End Function
'【功能】：求一个方阵的逆矩阵.
    Public Function Inverse(ByVal matrix(,) As System.Double) As System.Double(,)
        If UBound(matrix, 1) <> UBound(matrix, 2) Then
            Throw New System.Exception("矩阵[a]不是方阵，不存在逆矩阵！")
        End If
        Dim col As Integer
        Dim n As Integer = UBound(matrix, 1)
        Dim lu As System.Double(,)   ' A的副本的L-U分解的紧凑型矩阵
        Dim result(n, n) As System.Double
        Dim unitVector(n) As System.Double
        Dim solution(n) As System.Double
        Dim swapCount As Integer
        Dim rowOrder(n) As Integer
        Dim colOrder(n) As Integer
        Dim row As Integer

        lu = CType(matrix.Clone(), System.Double(,))

        lu = LuDecompose(lu, rowOrder, colOrder, swapCount)
        ' Column col of the inverse solves A x = e_col, so one factorisation serves all n+1
        ' solves.
        For col = 0 To n
            unitVector(col) = 1 ' 设置求逆的单位向量
            LuSolve(lu, unitVector, solution, rowOrder, colOrder)
            For row = 0 To n    ' 解Ax = e得到A的逆矩阵的第i列
                result(row, col) = solution(row)
                ' LuSolve's forward pass writes into unitVector, so every entry, not just the 1
                ' set above, is zeroed before the next column.
                unitVector(row) = 0
            Next
        Next
        Return result
    End Function
'【功能】：求一个方阵行列式的值.（本函数不适合在循环或者迭代中使用）
    Public Function Determinant(ByVal matrix(,) As System.Double) As System.Double
        Dim result As System.Double
        If UBound(matrix, 1) <> UBound(matrix, 2) Then
            Throw New System.Exception("矩阵[a]不是方阵，不存在行列式！")
        End If
        ' swapCount must start at zero because LuDecompose only increments it.
        Dim swapCount As Integer
        Dim n As Integer = UBound(matrix, 1)
        Dim lu(,) As System.Double
        ReDim lu(n, n)
        Array.Copy(CType(matrix, Array), lu, matrix.Length) ' 行列式是写表达式, 不会对a()进行修改.而且行列式值的求解比较少单独进行
        Dim rowOrder(n) As Integer, colOrder(n) As Integer
        Dim i As Integer
        lu = LuDecompose(lu, rowOrder, colOrder, swapCount)
        ' The pivots are read through rowOrder and colOrder because the factor keeps rows and
        ' columns in their original slots.
        result = 1   ' 连乘各主元
        For i = 0 To n
            result = result * lu(rowOrder(i), colOrder(i))
        Next
        ' Each row or column exchange flips the sign. For [[0,1],[1,0]] the first pivot is taken
        ' at row 0, column 1, which counts one column swap; both pivots are 1, so the result is
        ' -1.
        Return CType(((-1.0) ^ (CType(swapCount, System.Double))) * result, System.Double)
    End Function
'【功能】：求解n阶线性方程组.（本函数不适合在循环或者迭代中使用）
    Public Function SolveLinear(ByVal matrix(,) As System.Double, ByVal rhs() As System.Double) As System.Double()
        Dim n As Integer = UBound(matrix, 1)
        If UBound(matrix, 2) <> n Or UBound(rhs, 1) <> n Then
            Throw New System.Exception("输入数据不是n阶方阵和n阶向量,无对应解向量x!")
        End If
        Dim swapCount As Integer
        Dim lu(n, n) As Double
        Dim rhsCopy(n) As Double
        Dim solution(n) As Double
        Dim rowOrder(n) As Integer
        Dim colOrder(n) As Integer

        Array.Copy(CType(matrix, Array), lu, matrix.Length)
        ' The right-hand side is copied because LuSolve overwrites the vector it is given, which
        ' leaves the caller's rhs unchanged.
        Array.Copy(CType(rhs, Array), rhsCopy, rhs.Length)
        lu = LuDecompose(lu, rowOrder, colOrder, swapCount)
        LuSolve(lu, rhsCopy, solution, rowOrder, colOrder)
        Return solution
    End Function
'【功能】：构造线性方程组系数矩阵的L-U分解的紧凑矩阵Array.
#Region "构造线性方程组系数矩阵的L-U分解的紧凑矩阵Array"
    ''' <summary>
    ''' Returns a copy holding U on and above the pivots and the negated elimination multipliers
    ''' below them, all at positions rowOrder(i), colOrder(j). rowOrder and colOrder are reallocated
    ''' here, and swapCount is only incremented, never reset.
    ''' </summary>
    Private Function LuDecompose(ByVal matrix(,) As System.Double, ByRef rowOrder() As Integer, ByRef colOrder() As Integer, ByRef swapCount As Integer) As System.Double(,)
        Dim j, k, i, rowIdx, colIdx, pivotRow, pivotCol As Integer
        Dim lastPivot As System.Double
        Dim maxRatio As System.Double
        Dim ratio As System.Double
        Dim n As Integer = UBound(matrix, 1)
        Dim lu As System.Double(,)
        ReDim lu(n, n)
        ' Each row's sum of absolute values scales the pivot candidates; an all-zero row is
        ' rejected at once as singular.
        Dim rowSum(n) As System.Double
        ReDim rowOrder(n)
        ReDim colOrder(n)
        Array.Copy(CType(matrix, System.Array), lu, matrix.Length)
        For k = 0 To n
            rowOrder(k) = k
            colOrder(k) = k
            For j = 0 To n
                rowSum(k) = rowSum(k) + System.Math.Abs(lu(k, j))
            Next
            If rowSum(k) = 0 Then Throw New System.Exception("系数矩阵奇异！")
        Next
        For k = 0 To n - 1   ' k循环：主循环（共n-1步，或直到出错停止）
            maxRatio = 0.0 ' 选主元，即确定ik和jk
            ' Pivoting is complete and scaled: among the unprocessed rows and columns, the entry
            ' with the largest |a| divided by its row's sum wins, and ties keep the first found.
            ' For rows [2, 8] (sum 10) and [5, 1] (sum 6) the ratios are 0.2, 0.8, 0.83 and 0.17,
            ' so 5 at row 1, column 0 is chosen.
            For i = k To n   ' 遍历A的第k行至第n行
                rowIdx = rowOrder(i)
                For j = k To n   ' 遍历A的第k列至第n列
                    colIdx = colOrder(j)
                    ratio = Math.Abs(lu(rowIdx, colIdx)) / rowSum(rowIdx)
                    If ratio > maxRatio Then
                        maxRatio = ratio
                        pivotRow = i
                        pivotCol = j
                    End If
                Next
            Next

            If maxRatio = 0.0 Then Throw New System.Exception("A为奇异矩阵！")
            ' From the third step on, a pivot ratio below 1e-16 times the previous one counts as
            ' near-singular; the first two steps are checked only for an exact zero.
            If k > 1 Then If maxRatio < 1.0E-16 * lastPivot Then Throw New System.Exception("系数矩阵接近奇异！")
            lastPivot = maxRatio
            ' Only the permutation entries are exchanged, and each exchange bumps swapCount, which
            ' Determinant turns into the sign.
            If rowOrder(k) <> rowOrder(pivotRow) Then  ' 交换行
                swapCount = swapCount + 1
                Swap(rowOrder(k), rowOrder(pivotRow))
            End If
            If colOrder(k) <> colOrder(pivotCol) Then  ' 交换列
                swapCount = swapCount + 1
                Swap(colOrder(k), colOrder(pivotCol))
            End If
            colIdx = colOrder(k)
            rowIdx = rowOrder(k)
            ' The multiplier is stored negated in the eliminated slot, so the update below adds
            ' rather than subtracts, and LuSolve's forward pass adds the same stored values.
            For i = k + 1 To n
                pivotRow = rowOrder(i)
                ' Ak(ik,j)=Ak(ik,j)/Ak(ik,jk)
                lu(pivotRow, colIdx) = ((-1) * lu(pivotRow, colIdx)) / lu(rowIdx, colIdx)
                For j = k + 1 To n
                    pivotCol = colOrder(j)
                    ' Ak(i, j) = Ak-1(i, j) - Ak-1(i, jk)* Ak-1(ik, j)
                    lu(pivotRow, pivotCol) = lu(pivotRow, pivotCol) + lu(pivotRow, colIdx) * lu(rowIdx, pivotCol)
                Next
            Next
        Next

        ' The main loop stops before the last pivot, so that pivot gets the same zero and
        ' near-singular checks here.
        If lu(rowOrder(n), colOrder(n)) = 0.0 Then Throw New System.Exception("A为奇异矩阵！")
        If (System.Math.Abs(lu(rowOrder(n), colOrder(n))) / rowSum(rowOrder(n)) < 1.0E-16 * lastPivot) Then Throw New System.Exception("系数矩阵接近奇异！")
        Return lu
    End Function
    Private Sub Swap(ByRef first As Integer, ByRef second As Integer)
        Dim temp As Integer
        temp = first
        first = second
        second = temp
    End Sub
    ''' <summary>
    ''' rhs is changed in place through the array reference, and result must already have n+1
    ''' entries. The forward pass applies the stored multipliers in pivot order. Back substitution
    ''' then runs from the last pivot and places each value at result(colOrder(r)), which undoes the
    ''' column permutation.
    ''' </summary>
    Private Sub LuSolve(ByVal lu(,) As System.Double, ByVal rhs() As System.Double, ByVal result() As System.Double, ByRef rowOrder() As Integer, ByRef colOrder() As Integer)
        Dim k, r, rowIdx, colIdx As Integer
        Dim n As Integer = UBound(lu, 1)
        For k = 0 To n - 1
            colIdx = colOrder(k)
            For r = k + 1 To n   ' x(ik) = x(ik) - rk(ik, jk)*x(jk)
                rowIdx = rowOrder(r)
                rhs(rowIdx) = rhs(rowIdx) + lu(rowIdx, colIdx) * rhs(rowOrder(k))
            Next
        Next
        For r = n To 0 Step -1
            ' ik法求解B*x = y
            colIdx = colOrder(r)
            rowIdx = rowOrder(r)
            ' x=A-1*y
            result(colIdx) = rhs(rowIdx)
            For k = r + 1 To n   ' xj = xj - bij*xj
                result(colIdx) = result(colIdx) - lu(rowIdx, colOrder(k)) * result(colOrder(k))
            Next
            result(colIdx) = result(colIdx) / lu(rowIdx, colIdx)
        Next
    End Sub
#End Region
'【功能】：矩阵乘法:c=a*b,若维数不相等,则抛出异常
    Public Function Multiply(ByVal left(,) As System.Double, ByVal right(,) As System.Double) As System.Double(,)
        ' The inner bounds must match: a 2 by 3 times a 3 by 4 gives a 2 by 4 product, whose
        ' entries start at zero on allocation so the inner loop can accumulate.
        If UBound(left, 2) <> UBound(right, 1) Then
            Throw New System.Exception("输入的两矩阵维数不正确,不能计算矩阵乘法！")
        End If
        Dim product(UBound(left, 1), UBound(right, 2)) As Double
        Dim i, j, k As Integer
        For i = 0 To UBound(left, 1)
            For j = 0 To UBound(right, 2)
                For k = 0 To UBound(left, 2)
                    product(i, j) = product(i, j) + left(i, k) * right(k, j)
                Next
            Next
        Next
        Return product
    End Function
    ''' <summary>
    ''' The result has the input's bounds swapped, so a 2 by 3 matrix becomes 3 by 2.
    ''' </summary>
    Public Function Transpose(ByVal matrix(,) As System.Double) As System.Double(,)
        Dim result(UBound(matrix, 2), UBound(matrix, 1)) As Double
        Dim i, j, rowMax, colMax As Integer
        rowMax = UBound(matrix, 1)
        For i = 0 To rowMax
            colMax = UBound(matrix, 2)
            For j = 0 To colMax
                result(j, i) = matrix(i, j)
            Next
        Next
        Return result
    End Function
    ''' <summary>
    ''' Both bounds must match exactly, and the difference is taken entry by entry.
    ''' </summary>
    Public Function Subtract(ByVal left(,) As System.Double, ByVal right(,) As System.Double) As System.Double(,)
        If UBound(left, 1) <> UBound(right, 1) Or UBound(left, 2) <> UBound(right, 2) Then
            Throw New System.Exception("输入的两矩阵维数不相等,不能相减！")
        End If
        Dim result(UBound(left, 1), UBound(left, 2)) As Double
        Dim i, j, rowMax, colMax As Integer
        rowMax = UBound(left, 1)
        For i = 0 To rowMax
            colMax = UBound(left, 2)
            For j = 0 To colMax
                result(i, j) = left(i, j) - right(i, j)
            Next
        Next
        Return result
    End Function
End Module
End Namespace
