''' <summary>
''' Provides dense linear-algebra helpers on 1-based arrays: a Cholesky factorisation that keeps a
''' running log-determinant, wrappers that return its factor rearranged, triangular and
''' transpose-aware matrix-vector products, and builders that expand two to four value lists into
''' every product combination with index labels. CholeskyFactor is the core routine, and
''' CholeskyAndCompose and CholeskyTransposed call it and then reshape its upper factor. Most
''' routines size their outputs with ReDim to the counts given, so index 0 of each result is unused.
''' The routines keep no state between calls.
''' </summary>
Module MatrixRoutines
    '------------------------------------------------------------------------------------------
    Public Sub CholeskyAndCompose(ByRef n As Integer, ByRef matrix(,) As Double, ByRef product(,) As Double, ByRef factor(,) As Double, ByRef tolerance As Double)
        Dim logdet As Double = Nothing
        Dim sign As Double = Nothing
        Dim jerror As Integer = Nothing
        ' The upper factor goes straight into the caller's factor array, while the sign,
        ' log-determinant and error code land in locals and are not returned.
        CholeskyFactor(n, matrix, factor, tolerance, sign, logdet, jerror)
        ' product receives what MatrixPrinter.Transpose builds from the upper factor with both
        ' dimensions set to n.
        MatrixPrinter.Transpose(n, n, factor, product)
    End Sub
    '----------------------------------------------------------------------------------------
    Public Sub CholeskyTransposed(ByRef n As Integer, ByRef matrix(,) As Double, ByRef lower(,) As Double, ByRef tolerance As Double, ByRef sign As Double, ByRef logDet As Double, ByRef errorCode As Integer)
        Dim row As Integer, col As Integer, upper(,) As Double
        ' With n of zero or less, lower is not reallocated and keeps whatever the caller passed
        ' in.
        If n <= 0 Then Exit Sub
        CholeskyFactor(n, matrix, upper, tolerance, sign, logDet, errorCode)
        ' lower is reallocated before the error check, so a failed factorisation still hands back
        ' an all-zero n-by-n array.
        ReDim lower(n, n)
        If (errorCode <> 0) Then Exit Sub
        ' Mirrors each upper-triangle entry across the diagonal, so lower holds the lower factor
        ' and its strict upper part stays zero.
        For row = 1 To n
            For col = row To n
                lower(col, row) = upper(row, col)
            Next col
        Next row
    End Sub
    '--------------------------------------------------------------------------------------------------------
    Public Sub CholeskyFactor(ByRef n As Integer, ByRef matrix(,) As Double, ByRef upper(,) As Double, ByRef tolerance As Double, ByRef sign As Double, ByRef logDet As Double, ByRef errorCode As Integer)
        Dim row As Integer, col As Integer, inner As Integer
        Dim minPivot() As Double, pivot As Double
        Dim sum As Double
        ' ReDim zero-fills upper, so a row skipped for a small pivot stays zero and adds nothing
        ' to the inner sums of later rows.
        ReDim upper(n, n)
        errorCode = 0
        ' logDet accumulates the log of each accepted pivot, which equals the log of the
        ' determinant when every pivot is accepted.
        logDet = 0.0#
        If n > 0 Then
            If n = 1 Then
                If matrix(1, 1) > 0.0# Then
                    sign = Math.Sign(matrix(1, 1))
                    logDet = Math.Log(matrix(1, 1))
                    upper(1, 1) = Math.Sqrt(Math.Abs(matrix(1, 1)))
                    Exit Sub
                End If
                ' errorCode becomes 1 only here, for a non-positive 1x1 entry; larger matrices
                ' never set it and instead drop weak pivots.
                errorCode = 1
                logDet = 0.0#
                sign = Math.Sign(matrix(1, 1))
                Exit Sub
            Else
                ReDim minPivot(n)
                '-------------------------------------------------------------------------------------------------
                For row = 1 To n
                    If (matrix(row, row) < tolerance) Then
                        minPivot(row) = tolerance
                    Else
                        minPivot(row) = tolerance * matrix(row, row)
                    End If
                Next row
                '-----------------------------------------------------------------------------------
                pivot = matrix(1, 1)
                ' A first pivot at or below its threshold leaves row 1 of upper zero and logDet
                ' unchanged, and only its sign is recorded.
                If pivot <= minPivot(1) Then
                    If pivot >= 0.0# Then
                        sign = 1.0#
                    Else
                        sign = -1.0#
                    End If
                    For col = 1 To n
                        upper(1, col) = 0.0#
                    Next col
                Else
                    logDet = logDet + Math.Log(pivot)
                    If pivot >= 0.0# Then
                        sign = 1.0#
                    Else
                        sign = -1.0#
                    End If
                    upper(1, 1) = Math.Sqrt(Math.Abs(pivot))
                    ' The first row of the factor is the first matrix row divided by the square
                    ' root of the first pivot.
                    For col = 2 To n
                        upper(1, col) = matrix(1, col) / upper(1, 1)
                    Next col
                End If
                For row = 2 To n
                    sum = matrix(row, row)
                    ' The raw diagonal is tested before the subtraction, so a row whose diagonal
                    ' is already below its threshold is skipped without computing its reduced
                    ' pivot.
                    If sum > minPivot(row) Then
                        For inner = 1 To row - 1
                            sum = sum - upper(inner, row) * upper(inner, row)
                        Next inner
                        ' The reduced pivot must still clear the threshold. For [[4,2],[2,5]], row
                        ' 1 gives upper(1,2)=1, so row 2 has sum 5-1=4 and logDet becomes log 4 +
                        ' log 4 = log 16, which matches the determinant 20-4.
                        If sum > minPivot(row) Then
                            logDet = logDet + Math.Log(sum)
                            If sum < 0.0# Then
                                sign = -sign
                            End If
                            upper(row, row) = Math.Sqrt(Math.Abs(sum))
                            ' Only entries on or above the diagonal of matrix are read, so its
                            ' lower triangle is ignored for n greater than 1.
                            For col = row + 1 To n
                                sum = matrix(row, col)
                                For inner = 1 To row - 1
                                    sum = sum - upper(inner, row) * upper(inner, col)
                                Next inner
                                upper(row, col) = sum / upper(row, row)
                            Next col
                        Else
                            ' A rejected row still flips the sign when its pivot is negative, and
                            ' its row in upper stays zero.
                            If sum < 0.0# Then sign = -sign
                        End If
                    Else
                        If sum < 0.0# Then sign = -sign
                    End If
                Next row
            End If
        End If
    End Sub
    '----------------------------------------------------------------------------------------
    Public Sub ExpandProductGrid4(ByRef count1 As Integer, ByRef values1() As Double, ByRef count2 As Integer, ByRef values2() As Double, ByRef count3 As Integer, ByRef values3() As Double, ByRef count4 As Integer, ByRef values4() As Double, ByRef totalCount As Integer, ByRef products() As Double, ByRef labels() As String)
        Dim i2 As Integer, i1 As Integer, value1 As Double, value2 As Double, value3 As Double
        Dim index As Integer, i3 As Integer, i4 As Integer
        ' A zero count gives a total of zero; the loops then never run and each output holds only
        ' its unused index 0.
        totalCount = count1 * count2 * count3 * count4
        ReDim products(totalCount)
        ReDim labels(totalCount)
        index = 0
        ' The last list varies fastest. With counts 2,1,3,1, entry 4 is the first value of list 1
        ' at position 2 times the first entries of the other lists.
        For i1 = 1 To count1
            value1 = values1(i1)
            For i2 = 1 To count2
                value2 = values2(i2)
                For i3 = 1 To count3
                    value3 = values3(i3)
                    For i4 = 1 To count4
                        index = index + 1
                        products(index) = value1 * value2 * value3 * values4(i4)
                        ' Labels list only the 1-based positions of lists with more than one
                        ' value, joined by resource string 39637. With counts 2,1,3,1, entry 4
                        ' gets "2", the separator, then "1".
                        If count1 > 1 Then labels(index) = CStr(i1)
                        If count2 > 1 Then
                            ' Len of the fresh, unset label is 0, so the first included position
                            ' is written without a leading separator; if every count is 1, the
                            ' label stays Nothing.
                            If Len(labels(index)) > 0 Then
                                labels(index) = labels(index) & StringTable.GetResourceString(39637) & CStr(i2)
                            Else
                                labels(index) = CStr(i2)
                            End If
                        End If
                        If count3 > 1 Then
                            If Len(labels(index)) > 0 Then
                                labels(index) = labels(index) & StringTable.GetResourceString(39637) & CStr(i3)
                            Else
                                labels(index) = CStr(i3)
                            End If
                        End If
                        If count4 > 1 Then
                            If Len(labels(index)) > 0 Then
                                labels(index) = labels(index) & StringTable.GetResourceString(39637) & CStr(i4)
                            Else
                                labels(index) = CStr(i4)
                            End If
                        End If
                    Next i4
                Next i3
            Next i2
        Next i1
    End Sub
    '---------------------------------------------------------------------------------------
    Public Sub ExpandProductGrid2(ByRef count1 As Integer, ByRef values1() As Double, ByRef count2 As Integer, ByRef values2() As Double, ByRef totalCount As Integer, ByRef products() As Double, ByRef labels() As String)
        Dim value1 As Double
        Dim i1 As Integer, i2 As Integer, index As Integer

        totalCount = count1 * count2
        ReDim products(totalCount)
        ReDim labels(totalCount)
        index = 0

        For i1 = 1 To count1

            value1 = values1(i1)

            For i2 = 1 To count2
                index = index + 1
                products(index) = value1 * values2(i2)
                ' Unlike the four-list version, both positions always appear in the label, even
                ' when a count is 1.
                labels(index) = CStr(i1) & StringTable.GetResourceString(39637) & CStr(i2)
            Next i2
        Next i1
    End Sub
    '---------------------------------------------------------------------------------------
    Public Sub ExpandProductGrid3(ByRef count1 As Integer, ByRef values1() As Double, ByRef count2 As Integer, ByRef values2() As Double, ByRef count3 As Integer, ByRef values3() As Double, ByRef totalCount As Integer, ByRef products() As Double, ByRef labels() As String)
        Dim value1 As Double, value2 As Double
        Dim i1 As Integer, i2 As Integer, i3 As Integer, index As Integer

        totalCount = count1 * count2 * count3
        ReDim products(totalCount)
        ReDim labels(totalCount)
        index = 0

        For i1 = 1 To count1

            value1 = values1(i1)

            For i2 = 1 To count2

                value2 = values2(i2)

                For i3 = 1 To count3

                    index = index + 1
                    products(index) = value1 * value2 * values3(i3)
                    ' All three positions always appear, each pair joined by resource string
                    ' 39637.
                    labels(index) = CStr(i1) & StringTable.GetResourceString(39637) & CStr(i2) & StringTable.GetResourceString(39637) & CStr(i3)
                Next i3
            Next i2
        Next i1
    End Sub
    '----------------------------------------------------------------------------------------
    Public Sub MultiplyMatrixVector(ByRef n As Integer, ByRef matrix(,) As Double, ByRef vector() As Double, ByRef result() As Double)
        If n < 1 Then Exit Sub
        Dim row As Integer
        Dim col As Integer

        ' ReDim zero-fills result, so the sums below start from 0; with n below 1, result is left
        ' untouched.
        ReDim result(n)
        For row = 1 To n
            ' Only entries on or below the diagonal are used, so the product treats matrix as
            ' lower triangular and ignores its upper part.
            For col = 1 To row
                result(row) = result(row) + matrix(row, col) * vector(col)
            Next col
        Next row

    End Sub
    '------------------------------------------------------------------------------------------
    Public Sub SparseTransposeMultiply(ByRef mode As Integer, ByRef rows As Integer, ByRef cols As Integer, ByRef vector() As Double, ByRef matrix(,) As Double, ByRef resultCount As Integer, ByRef result() As Double)
        Dim outer As Integer, nonZero() As Integer, index As Integer, item As Integer, nonZeroCount As Integer, sum As Double
        ' Mode 0 multiplies the transpose of matrix by a vector of length rows; any other mode
        ' multiplies matrix itself by a vector of length cols.
        If mode = 0 Then
            resultCount = cols
            ReDim result(resultCount)
            ReDim nonZero(rows)
            nonZeroCount = 0
            ' Positions of nonzero vector entries are gathered once and then reused for every
            ' output entry. For vector (0,3,0), only position 2 is kept, and each result is
            ' matrix(2,outer) times 3.
            For index = 1 To rows
                If vector(index) <> 0.0# Then
                    nonZeroCount = nonZeroCount + 1
                    nonZero(nonZeroCount) = index
                End If
            Next index
            For outer = 1 To cols
                sum = 0.0#
                For item = 1 To nonZeroCount
                    index = nonZero(item)
                    sum = sum + matrix(index, outer) * vector(index)
                Next item
                result(outer) = sum
            Next outer
        Else
            ' The same skip-zeros scheme runs over columns, with result(outer) as the dot product
            ' of matrix row outer and the vector.
            resultCount = rows
            ReDim result(resultCount)
            ReDim nonZero(cols)
            nonZeroCount = 0
            For index = 1 To cols
                If vector(index) <> 0.0# Then
                    nonZeroCount = nonZeroCount + 1
                    nonZero(nonZeroCount) = index
                End If
            Next index
            For outer = 1 To rows
                sum = 0.0#
                For item = 1 To nonZeroCount
                    index = nonZero(item)
                    sum = sum + matrix(outer, index) * vector(index)
                Next item
                result(outer) = sum
            Next outer
        End If
    End Sub

End Module
