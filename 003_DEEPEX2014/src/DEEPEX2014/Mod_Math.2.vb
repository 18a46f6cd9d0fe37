' Shared numeric helpers for lists and arrays, curve fitting and 2D intersection. Array routines
' grow, shrink or refill arrays through ReDim and ReDim Preserve, which swaps in a new array
' object, so callers must pass the variable ByRef to see the result. Several helpers wrap their
' work in an empty Catch, so bad input gives a -1 index or a partly finished array rather than an
' error. VectorLineSegmentIntersect builds on LinesIntersect to cast a ray from a node against a
' segment, and the quadratic, cubic and logarithmic routines fit or solve curves through given
' points.
Imports Microsoft.VisualBasic.FileIO
Imports System.Collections.Generic
Imports Microsoft.VisualBasic.Devices
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.Data
Imports System.Drawing.Drawing2D
Imports Newtonsoft.Json
Imports ZedGraph
Imports GMap.NET.MapProviders
Imports GMap.NET
Imports Clipper2Lib

Namespace DEEPEX2014
Partial Module Mod_Math
    ''' <summary>
    ''' Returns the index of the largest value, or -1 when AA is Nothing or empty, because reading
    ''' Item(0) throws and the Catch leaves iPTmax at -1. The strict &gt; keeps the first of tied
    ''' maxima: {3,7,7,2} gives 1.
    ''' </summary>
    Public Function List_FindMaxPoint(ByRef AA As List(Of Double)) As Integer
        Dim i As Integer
        Dim maX As Double
        Dim iPTmax As Integer = -1
        Try
            maX = AA.Item(0)
            iPTmax = 0
            For i = 0 To AA.Count - 1
                If AA.Item(i) > maX Then
                    iPTmax = i
                    maX = AA.Item(i)
                End If
            Next
        Catch ex As Exception
        End Try
        Return iPTmax
    End Function
    ''' <summary>
    ''' Mirror of List_FindMaxPoint for the smallest value: -1 on Nothing or empty, and the first
    ''' index wins among ties, so {4,1,1} gives 1.
    ''' </summary>
    Public Function List_FindMinPoint(ByRef AA As List(Of Double)) As Integer
        Dim i As Integer
        Dim maX As Double
        Dim iPTmax As Integer = -1
        Try
            maX = AA.Item(0)
            iPTmax = 0
            For i = 0 To AA.Count - 1
                If AA.Item(i) < maX Then
                    iPTmax = i
                    maX = AA.Item(i)
                End If
            Next
        Catch ex As Exception
        End Try
        Return iPTmax
    End Function
    ''' <summary>
    ''' A is reset to Nothing first, so a Nothing list leaves the caller with no array. An empty
    ''' list gives nCount = -1, and ReDim A(-1) makes a zero-length array.
    ''' </summary>
    Public Sub List_CopyToArray(ByRef L As List(Of Double), ByRef A As Double())
        Dim nCount As Integer
        A = Nothing
        If L Is Nothing Then Exit Sub
        nCount = L.Count - 1
        ReDim A(nCount)
        For i = 0 To nCount
            A(i) = L(i)
        Next
    End Sub
    ''' <summary>
    ''' Grows VAL by one slot and shifts the tail right so VALins lands at iIns. Example: {10,20,30}
    ''' with 15 at 1 shifts 30 to slot 3 and 20 to slot 2, giving {10,15,20,30}. An iIns equal to
    ''' the old length appends. A negative iIns returns before any change.
    ''' </summary>
    Public Sub Array_InsertPoint(ByRef VAL As Double(), ByRef VALins As Double, ByRef iIns As Integer)
        Dim iMax, i As Integer
        Try
            ' Read before the iIns check, so a Nothing VAL throws here into the empty Catch and
            ' nothing happens.
            iMax = VAL.GetUpperBound(0)
            If iIns < 0 Then Exit Sub
            iMax += 1
            ReDim Preserve VAL(iMax)
            ' Copies from the end backwards so no value is overwritten before it has moved.
            For i = iMax To iIns + 1 Step -1
                VAL(i) = VAL(i - 1)
            Next
            VAL(iIns) = VALins
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Scales every element in place; a Nothing or empty list is left alone.
    ''' </summary>
    Public Sub ListMultiplyByVal(ByRef L As List(Of Double), ByRef m As Double)
        If L Is Nothing Then Exit Sub
        If L.Count = 0 Then Exit Sub
        For i = 0 To L.Count - 1
            L(i) *= m
        Next
    End Sub
    Public Sub ListAddVal(ByRef L As List(Of Double), ByRef ValToAdd As Double)
        If L Is Nothing Then Exit Sub
        If L.Count = 0 Then Exit Sub
        For i = 0 To L.Count - 1
            L(i) += ValToAdd
        Next
    End Sub
    ''' <summary>
    ''' Nothing and empty lists both give 0.
    ''' </summary>
    Public Function ListSum(ByRef L As List(Of Double)) As Double
        Dim SUMM As Double
        If L Is Nothing Then
            Return 0
        Else
            SUMM = 0
            For i = 0 To L.Count - 1
                SUMM += L.Item(i)
            Next
            Return SUMM
        End If
    End Function
    Public Function ListSumABS(ByRef L As List(Of Double)) As Double
        Dim SUMM As Double
        If L Is Nothing Then
            Return 0
        Else
            SUMM = 0
            For i = 0 To L.Count - 1
                SUMM += Math.Abs(L.Item(i))
            Next
            Return SUMM
        End If
    End Function
    ''' <summary>
    ''' Integer overload of the insert above, with the same shifting and the same limits on iIns.
    ''' </summary>
    Public Sub Array_InsertPoint(ByRef VAL As Integer(), ByRef VALins As Integer, ByRef iIns As Integer)
        Dim iMax, i As Integer
        Try
            iMax = VAL.GetUpperBound(0)
            If iIns < 0 Then Exit Sub
            iMax += 1
            ReDim Preserve VAL(iMax)
            For i = iMax To iIns + 1 Step -1
                VAL(i) = VAL(i - 1)
            Next
            VAL(iIns) = VALins
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' String overload of the same insert; new slots start as Nothing until the shift fills them.
    ''' </summary>
    Public Sub Array_InsertPoint(ByRef VAL As String(), ByRef VALins As String, ByRef iIns As Integer)
        Dim iMax, i As Integer
        Try
            iMax = VAL.GetUpperBound(0)
            If iIns < 0 Then Exit Sub
            iMax += 1
            ReDim Preserve VAL(iMax)
            For i = iMax To iIns + 1 Step -1
                VAL(i) = VAL(i - 1)
            Next
            VAL(iIns) = VALins
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Boolean overload of the same insert.
    ''' </summary>
    Public Sub Array_InsertPoint(ByRef VAL As Boolean(), ByRef VALins As Boolean, ByRef iIns As Integer)
        Dim iMax, i As Integer
        Try
            iMax = VAL.GetUpperBound(0)
            If iIns < 0 Then Exit Sub
            iMax += 1
            ReDim Preserve VAL(iMax)
            For i = iMax To iIns + 1 Step -1
                VAL(i) = VAL(i - 1)
            Next
            VAL(iIns) = VALins
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes A1 down the first index of A2 at second index nRow. A2's first dimension must be at
    ''' least as long as A1, or the copy stops part way when the index error is swallowed.
    ''' </summary>
    Public Sub Array_TransferSingleRowToDoubleArray(ByRef A1() As Object, ByRef A2(,) As Object, ByVal nRow As Integer)
        Dim i, iMax As Integer
        Try
            iMax = A1.GetUpperBound(0)
            For i = 0 To iMax
                A2(i, nRow) = A1(i)
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Double overload of the same column copy into A2.
    ''' </summary>
    Public Sub Array_TransferSingleRowToDoubleArray(ByRef A1() As Double, ByRef A2(,) As Double, ByVal nRow As Integer)
        Dim i, iMax As Integer
        Try
            iMax = A1.GetUpperBound(0)
            For i = 0 To iMax
                A2(i, nRow) = A1(i)
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Reverse of the transfer above: A1 is resized to A2's first dimension and filled from second
    ''' index nX.
    ''' </summary>
    Public Sub Array_TransferDoubleRowToSingle(ByRef A2(,) As Double, ByRef A1() As Double, ByVal nX As Integer)
        Dim i, iMax As Integer
        Try
            iMax = A2.GetUpperBound(0)
            ReDim A1(iMax)
            For i = 0 To iMax
                A1(i) = A2(i, nX)
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Boolean overload of the column read; A1 is rebuilt to A2's first dimension before filling.
    ''' </summary>
    Public Sub Array_TransferBoolean2RowToSingle(ByRef A2(,) As Boolean, ByRef A1() As Boolean, ByVal nX As Integer)
        Dim i, iMax As Integer
        Try
            iMax = A2.GetUpperBound(0)
            ReDim A1(iMax)
            For i = 0 To iMax
                A1(i) = A2(i, nX)
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Deletes second-index position nJdelete: each row shifts its later entries left by one, then
    ''' the last second-index slot is dropped. Only the last dimension can change under ReDim
    ''' Preserve, which is why the removal is along the second index.
    ''' </summary>
    Public Sub Array2by2_RemoveJitem(ByRef AA(,) As Boolean, ByVal nJdelete As Integer)
        Dim i, j As Integer
        Dim iMaxJ, iMaxI As Integer
        Try
            iMaxI = AA.GetUpperBound(0)
            iMaxJ = AA.GetUpperBound(1)
            For i = 0 To iMaxI
                For j = nJdelete To iMaxJ - 1
                    AA(i, j) = AA(i, j + 1)
                Next
            Next
            ReDim Preserve AA(iMaxI, iMaxJ - 1)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Double overload of the same column removal.
    ''' </summary>
    Public Sub Array2by2_RemoveJitem(ByRef AA(,) As Double, ByVal nJdelete As Integer)
        Dim i, j As Integer
        Dim iMaxJ, iMaxI As Integer
        Try
            iMaxI = AA.GetUpperBound(0)
            iMaxJ = AA.GetUpperBound(1)
            For i = 0 To iMaxI
                For j = nJdelete To iMaxJ - 1
                    AA(i, j) = AA(i, j + 1)
                Next
            Next
            ReDim Preserve AA(iMaxI, iMaxJ - 1)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' In-place exchange sort: for each i, later elements are compared to position i and the pair
    ''' goes to SwapValues when out of order. Cost grows with the square of the length. An empty
    ''' array has upper bound -1, so the loops do not run.
    ''' </summary>
    Public Sub Array_Sort(ByRef VAL As Double(), ByVal DescendingB As Boolean)
        Dim i, ii As Integer
        Dim iMax As Integer
        iMax = VAL.GetUpperBound(0)
        If iMax = 0 Then Exit Sub
        If DescendingB Then
            For i = 0 To iMax - 1
                For ii = i + 1 To iMax
                    If VAL(i) < VAL(ii) Then
                        SwapValues(VAL(i), VAL(ii))
                    End If
                Next
            Next
        Else
            For i = 0 To iMax - 1
                For ii = i + 1 To iMax
                    If VAL(i) > VAL(ii) Then
                        SwapValues(VAL(i), VAL(ii))
                    End If
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' Compacts unique values to the front through Array_removeDuplicates and trims the array by
    ''' the count it returns. Example: {1,2,1,3} gives count 1, then ReDim Preserve arr(2) leaves
    ''' {1,2,3}, keeping first occurrences in their order.
    ''' </summary>
    Public Sub Array_removeDuplicate(ByRef arr As Double())
        Dim i As Integer
        Dim imax As Integer
        If arr Is Nothing Then Exit Sub

        imax = arr.GetUpperBound(0)
        i = Array_removeDuplicates(arr)
        If i > 0 Then     ' Were there any items removed from the list?
            ' Then create a new, smaller array...
            ReDim Preserve arr(imax - i)
        End If
    End Sub
    ''' <summary>
    ''' Hashtable of values already seen; each repeat bumps j, and each later unique value is moved
    ''' back j slots. Vacated slots get -1000011 written into them. Returns how many repeats were
    ''' found, which is how many trailing slots the caller may drop.
    ''' </summary>
    Public Function Array_removeDuplicates(ByVal arr As Array) As Integer
        Dim d As New System.Collections.Hashtable(arr.Length * 2)
        Dim x As Integer
        Dim j As Integer
        For x = 0 To arr.Length - 1
            Dim o As Object = arr.GetValue(x)
            If d.Contains(o) Then
                arr.SetValue(-1000011, x)
                j += 1
            Else
                d.Add(o, -1000011)
                If j > 0 Then
                    arr.SetValue(o, x - j)
                    arr.SetValue(-1000011, x)
                End If
            End If
        Next
        Return j
    End Function
    ''' <summary>
    ''' Sorting first makes equal items adjacent; items are compared by their ToString text. The
    ''' list ends up sorted, not in its original order.
    ''' </summary>
    Public Sub ArrayList_RemoveDuplicates(ByRef arr As ArrayList)
        Dim i As Integer
        Dim imax As Integer
        arr.Sort()
        imax = arr.Count
        ' Walks backwards so RemoveAt does not shift an item that has not been checked yet.
        For i = imax - 1 To 1 Step -1
            If arr(i).ToString = arr(i - 1).ToString Then arr.RemoveAt(i)
        Next
    End Sub
    ''' <summary>
    ''' Drops the first iTrim elements in place: {5,6,7,8} with iTrim 2 becomes {7,8}. An iTrim of
    ''' zero or less, or past the last index, leaves the array alone, so the array never becomes
    ''' empty here. Any error jumps to L0 and ends the routine.
    ''' </summary>
    Public Sub Array_TrimStart(ByRef A() As Double, ByRef iTrim As Integer)
        On Error GoTo L0
        Dim i As Integer
        If iTrim <= 0 Then Exit Sub
        If iTrim > A.GetUpperBound(0) Then Exit Sub

        For i = iTrim To A.GetUpperBound(0)
            A(i - iTrim) = A(i)
        Next

        ReDim Preserve A(A.GetUpperBound(0) - iTrim)
L0:
    End Sub
    ''' <summary>
    ''' Same exchange sort as Array_Sort, but each exchange in VAL is repeated in VAL2. Parallel
    ''' data such as original indexes therefore follows its key; VAL2 must be at least as long as
    ''' VAL.
    ''' </summary>
    Public Sub Array_Sort_With2ndArray(ByRef VAL As Double(), ByRef VAL2 As Integer(), ByVal DescendingB As Boolean)
        Dim i, ii As Integer
        Dim iMax As Integer
        iMax = VAL.GetUpperBound(0)
        If iMax = 0 Then Exit Sub
        If DescendingB Then
            For i = 0 To iMax - 1
                For ii = i + 1 To iMax
                    If VAL(i) < VAL(ii) Then
                        SwapValues(VAL(i), VAL(ii))
                        SwapValues(VAL2(i), VAL2(ii))
                    End If
                Next
            Next
        Else
            For i = 0 To iMax - 1
                For ii = i + 1 To iMax
                    If VAL(i) > VAL(ii) Then
                        SwapValues(VAL(i), VAL(ii))
                        SwapValues(VAL2(i), VAL2(ii))
                    End If
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' Inserts Xins into a monotonic array where it falls strictly between two neighbours.
    ''' Direction comes from comparing the end values. A value at or beyond either end, a value
    ''' equal to an existing entry, or equal end values leave X unchanged. Example: {0,10,20} with 5
    ''' gives {0,5,10,20}.
    ''' </summary>
    Public Sub InsertXpointInArray(ByRef X() As Double, ByRef Xins As Double)
        Dim iMax, i As Integer
        If X Is Nothing Then Exit Sub
        iMax = X.GetUpperBound(0)
        If iMax = 0 Then Exit Sub
        If X(0) < X(iMax) Then
            If Xins <= X(0) Then Exit Sub
            If Xins >= X(iMax) Then Exit Sub
            ' After an insert, iMax is stale but the next comparison meets Xins itself, which
            ' fails the strict test, so only one copy goes in.
            For i = 0 To iMax - 1
                If Xins > X(i) And Xins < X(i + 1) Then
                    Array_InsertPoint(X, Xins, i + 1)
                End If
            Next
        ElseIf X(0) > X(iMax) Then
            If Xins >= X(0) Then Exit Sub
            If Xins <= X(iMax) Then Exit Sub
            For i = 0 To iMax - 1
                If Xins < X(i) And Xins > X(i + 1) Then
                    Array_InsertPoint(X, Xins, i + 1)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Inserts a new Dpoint built from PT's X and Y at position i by passing through a List and
    ''' back to an array. A Nothing or empty L becomes a one-point array and i is ignored.
    ''' </summary>
    Public Sub InsertDpointInArray(ByVal PT As Dpoint, ByRef L() As Dpoint, ByRef i As Integer)
        Dim LL As New List(Of Dpoint)
        Dim jMax As Integer = -1
        If L IsNot Nothing Then jMax = L.GetUpperBound(0)
        If jMax >= 0 Then
            DpointArrayCopyToList(L, LL)
            LL.Insert(i, New Dpoint With {.X = PT.X, .Y = PT.Y})
        Else
            LL.Add(New Dpoint With {.X = PT.X, .Y = PT.Y})
        End If
        DpointListCopyToArray(LL, L)
    End Sub
    ''' <summary>
    ''' Returns copies of the points from the start up to the first point with the greatest X; every
    ''' point after it is dropped. Points between with smaller X are kept, so X values 0,2,5,3,6,1
    ''' keep the first five. An empty list returns an empty list.
    ''' </summary>
    Public Function RemoveXReversalsFromPath(ByRef ptList As List(Of Dpoint)) As List(Of Dpoint)
        Dim LL As New List(Of Dpoint)
        Dim i, nMax As Integer
        Dim maX As Double
        Dim IMAX As Integer
        If ptList.Count > 0 Then LL.Add(New Dpoint With {.X = ptList(0).X, .Y = ptList(0).Y})
        maX = Double.MinValue
        IMAX = -1
        For i = 0 To ptList.Count - 1
            If ptList(i).X > maX Then
                maX = ptList(i).X
                IMAX = i
            End If
        Next
        nMax = IMAX

        ' Starts at 1 because point 0 was already added above.
        For i = 1 To nMax
            LL.Add(New Dpoint With {.X = ptList(i).X, .Y = ptList(i).Y})
        Next
        Return LL

    End Function
#Region "Array Sums"
    ''' <summary>
    ''' A Nothing array sums to 0.
    ''' </summary>
    Public Function ArraySum(ByRef x() As Double) As Double
        Dim i, nMax As Integer
        Dim sumX As Double
        If x Is Nothing Then Return 0
        nMax = x.GetUpperBound(0)
        For i = 0 To nMax
            sumX += x(i)
        Next
        Return sumX
    End Function
    Public Function ArraySumABS(ByRef x() As Double) As Double
        Dim i, nMax As Integer
        Dim sumX As Double
        If x Is Nothing Then Return 0
        nMax = x.GetUpperBound(0)
        For i = 0 To nMax
            sumX += Math.Abs(x(i))
        Next
        Return sumX
    End Function
#End Region
    ''' <summary>
    ''' CInt rounds to the nearest integer, and halves go to the even neighbour, so 2.5 stores 2 and
    ''' 3.5 stores 4.
    ''' </summary>
    Public Sub ArraySetVal(ByRef v() As Integer, val As Double)
        Dim i, iMax As Integer
        If v Is Nothing Then Exit Sub
        iMax = v.GetUpperBound(0)
        For i = 0 To iMax
            v(i) = CInt(val)
        Next
    End Sub
    Public Sub ArraySetVal(ByRef v() As Double, val As Double)
        Dim i, iMax As Integer
        If v Is Nothing Then Exit Sub
        iMax = v.GetUpperBound(0)
        For i = 0 To iMax
            v(i) = val
        Next
    End Sub
    ''' <summary>
    ''' Any non-zero val stores True; zero stores False.
    ''' </summary>
    Public Sub ArraySetVal(ByRef v() As Boolean, val As Double)
        Dim i, iMax As Integer
        If v Is Nothing Then Exit Sub
        iMax = v.GetUpperBound(0)
        For i = 0 To iMax
            v(i) = val <> 0
        Next
    End Sub
    ''' <summary>
    ''' Fills every cell of a two-dimensional array; Nothing is ignored.
    ''' </summary>
    Public Sub DoubleArraySetVal(ByRef v(,) As Double, val As Double)
        Dim i, ii, iMax, IImax As Integer
        If v Is Nothing Then Exit Sub
        iMax = v.GetUpperBound(0)
        For i = 0 To iMax
            IImax = v.GetUpperBound(1)
            For ii = 0 To IImax
                v(i, ii) = val
            Next
        Next
    End Sub
    ''' <summary>
    ''' Sorts ascending and then removes adjacent equal values, so the result is sorted and unique.
    ''' Walking backwards keeps RemoveAt from skipping entries.
    ''' </summary>
    Public Sub ListRemoveDuplicates(ByRef Source As List(Of Double))
        Dim i As Integer
        Source.Sort()
        For i = Source.Count - 1 To 1 Step -1
            If Source.Item(i) = Source.Item(i - 1) Then Source.RemoveAt(i)
        Next
    End Sub
    Public Sub ListRemoveDuplicates(ByRef Source As List(Of Integer))
        Dim i As Integer
        Source.Sort()
        For i = Source.Count - 1 To 1 Step -1
            If Source.Item(i) = Source.Item(i - 1) Then Source.RemoveAt(i)
        Next
    End Sub
    ''' <summary>
    ''' String overload; the result is left in the list's default sort order.
    ''' </summary>
    Public Sub ListRemoveDuplicates(ByRef Source As List(Of String))
        Dim i As Integer
        Source.Sort()
        For i = Source.Count - 1 To 1 Step -1
            If Source.Item(i) = Source.Item(i - 1) Then Source.RemoveAt(i)
        Next
    End Sub
    ''' <summary>
    ''' Unlike the overloads above there is no sort, so only consecutive repeated points are removed
    ''' and path order is kept. {A,A,B,A} becomes {A,B,A}.
    ''' </summary>
    Public Sub ListRemoveDuplicates(ByRef Source As List(Of Dpoint))
        Dim i As Integer
        For i = Source.Count - 1 To 1 Step -1
            If Source.Item(i).X = Source.Item(i - 1).X And Source.Item(i).Y = Source.Item(i - 1).Y Then
                Source.RemoveAt(i)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Removes every later vertex whose x and y match an earlier one after rounding both to 5
    ''' decimals, keeping the first occurrence and the original order. The cost grows with the
    ''' square of the count.
    ''' </summary>
    Public Sub ListRemoveDuplicates(ByRef Source As List(Of DeepExLink.Vertex))
        Dim i, ii As Integer
        Dim XX, YY As Double
        For i = 0 To Source.Count - 2
            XX = Math.Round(Source(i).x, 5)
            YY = Math.Round(Source(i).y, 5)
            For ii = Source.Count - 1 To i + 1 Step -1
                If XX = Math.Round(Source(ii).x, 5) And YY = Math.Round(Source(ii).y, 5) Then
                    Source.RemoveAt(ii)
                End If
            Next
            ' The For bound was taken from the starting count; removals shrink the list, so this
            ' stops the outer loop once i reaches the new last index.
            If i = Source.Count - 1 Then Exit Sub
        Next
    End Sub

    ''' <summary>
    ''' Lists every index whose value equals val. With iR of zero or more, both sides are first
    ''' rounded to iR decimals: {1.234,1.236,2} with val 1.24 and iR 1 rounds to 1.2, 1.2, 2 against
    ''' 1.2 and returns {0,1}.
    ''' </summary>
    Public Function ListSameValueIndexes(ByRef source As List(Of Double), ByRef val As Double, Optional iR As Integer = -1) As List(Of Integer)
        Dim L As New List(Of Integer)
        If source.Count = 0 Then Return L
        If iR < 0 Then
            For i = 0 To source.Count - 1
                If source(i) = val Then
                    L.Add(i)
                End If
            Next
        Else
            For i = 0 To source.Count - 1
                If Math.Round(source(i), iR) = Math.Round(val, iR) Then
                    L.Add(i)
                End If
            Next
        End If
        Return L
    End Function

    ''' <summary>
    ''' Returns -1 for Nothing, an empty array or an array with no True entry.
    ''' </summary>
    Public Function BooleanArrayReturnFirstTrue(ByRef L() As Boolean) As Integer
        Dim i, imax As Integer
        If L Is Nothing Then Return -1
        If L.GetUpperBound(0) < 0 Then
            Return -1
        Else
            imax = L.GetUpperBound(0)
            For i = 0 To imax
                If L(i) Then Return i
            Next
        End If
        Return -1
    End Function
    ''' <summary>
    ''' Strictly positive only, so zeros are skipped; -1 when none is found.
    ''' </summary>
    Public Function ArrayFind1stPositiveIndex(ByRef L() As Double) As Integer
        Dim i, iMax As Integer
        iMax = L.GetUpperBound(0)
        For i = 0 To iMax
            If L(i) > 0 Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Parabola y = a x² + b x + c through three points. Subtracting the second point's equation
    ''' from the other two removes c, which gives a; b and c then follow by back substitution.
    ''' Example: (0,1),(1,2),(2,5) gives a = 1, b = 0, c = 1. Repeated x values make a denominator
    ''' zero and give non-finite Double results.
    ''' </summary>
    Public Sub QUADRATIC_Fit(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByRef a As Double, ByRef b As Double, ByRef c As Double)
        a = ((y1 - y2) * (x3 - x2) - (y3 - y2) * (x1 - x2)) / ((x1 ^ 2 - x2 ^ 2) * (x3 - x2) - (x3 ^ 2 - x2 ^ 2) * (x1 - x2))
        b = (y1 - y2 - a * (x1 ^ 2 - x2 ^ 2)) / (x1 - x2)
        c = y1 - a * x1 ^ 2 - b * x1
        Exit Sub
    End Sub

    ''' <summary>
    ''' Steps from xL toward xR in increments of DX and returns the first root of a·x³+b·x²+c·x+d.
    ''' An exact zero at a step end is returned as is; on a sign change the root is taken by
    ''' straight-line interpolation across that step. Example: x³−2 on [1,2] with DX 0.5 gives 1 +
    ''' 1/4.75 ≈ 1.2105. HasSOL stays False and the result 0 when no change is found.
    ''' </summary>
    Public Function CUBIC_Bisect(ByVal xL As Double, ByVal xR As Double, ByVal DX As Double, ByVal a As Double, ByVal b As Double, ByVal c As Double, ByVal d As Double, ByRef HasSOL As Boolean) As Double
        Dim i, i2, fi, fi2, mi As Double
        CUBIC_Bisect = 0 : HasSOL = False
        For i = xL To xR Step DX
            i2 = i + DX
            fi = a * (i) ^ 3 + b * (i) ^ 2 + c * (i) + d
            fi2 = a * (i2) ^ 3 + b * (i2) ^ 2 + c * (i2) + d
            If fi = 0 Then
                CUBIC_Bisect = i
                HasSOL = True
                Exit For
            ElseIf fi2 = 0 Then
                CUBIC_Bisect = i2
                HasSOL = True
                Exit For
            ElseIf fi < 0 And fi2 > 0 Then
                ' Slope of the chord over the step; the chord's zero crossing is i − fi/mi.
                mi = (fi2 - fi) / DX
                CUBIC_Bisect = i - fi / mi
                HasSOL = True
                Exit For
            ElseIf fi2 < 0 And fi > 0 Then
                mi = (fi2 - fi) / DX
                CUBIC_Bisect = i - fi / mi
                HasSOL = True
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' X1 takes the root with +√ and X2 the root with −√. Example: a=1, b=−3, c=2 gives X1=2, X2=1.
    ''' A negative discriminant returns False and leaves X1 and X2 untouched. An a of zero divides
    ''' by zero, giving non-finite roots.
    ''' </summary>
    Public Function Solve_Quadratic(ByRef X1 As Double, ByRef X2 As Double, ByVal a As Double, ByVal b As Double, ByVal c As Double) As Boolean
        Dim Sq2 As Double
        Solve_Quadratic = False
        Sq2 = b ^ 2 - 4 * a * c
        If Sq2 < 0 Then
            Solve_Quadratic = False
        Else
            Solve_Quadratic = True
            X1 = (-b + Math.Sqrt(Sq2)) / (2 * a)
            X2 = (-b - Math.Sqrt(Sq2)) / (2 * a)
        End If
    End Function
    ''' <summary>
    ''' Solves a and c of y = a·ln(b + x) + c through two points for a given b; note the argument
    ''' order y, x. Example: b=0, (1,0) and (e,1) give a=1, c=0. Log of a non-positive argument
    ''' gives NaN or negative infinity rather than an exception, so True can come back with
    ''' non-finite a and c.
    ''' </summary>
    Public Function LN1_FIT(ByRef y1 As Double, ByRef x1 As Double, ByRef y2 As Double, ByRef x2 As Double, ByRef a As Double, ByRef c As Double, ByRef b As Double) As Boolean
        Dim A1, C1 As Double
        LN1_FIT = False
        Try
            A1 = (y2 - y1) / (Log(b + x2) - Log(b + x1))
            C1 = y1 - A1 * Log(b + x1)
            a = A1
            c = C1
            LN1_FIT = True
        Catch

        End Try
    End Function
    ''' <summary>
    ''' Inverts the curve above: x = exp((y − c)/a) − b. With a=1, b=0, c=0 and Y=1, X is e. X is
    ''' written only on success.
    ''' </summary>
    Public Function LN1_X_AT_Y(ByRef a As Double, ByRef b As Double, ByRef c As Double, ByRef X As Double, ByRef Y As Double) As Boolean
        Dim X1 As Double
        LN1_X_AT_Y = False
        Try
            X1 = Exp((Y - c) / a) - b
            X = X1
            LN1_X_AT_Y = True
        Catch

        End Try
    End Function

    Public Function LineLength(ByRef X1 As Double, ByRef Y1 As Double, ByRef X2 As Double, ByRef Y2 As Double) As Double
        LineLength = Math.Sqrt((X1 - X2) ^ 2 + (Y1 - Y2) ^ 2)
    End Function
    ''' <summary>
    ''' Crosses the infinite line through (X0,Y0) with slope m against the segment P1–P2. Xc and Yc
    ''' receive the crossing and may be overwritten even when False is returned.
    ''' </summary>
    Public Function LinesIntersect(ByVal X0 As Double, ByVal Y0 As Double, ByVal m As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByRef Xc As Double, ByRef Yc As Double) As Boolean
        Dim m2 As Double
        'POINT AND SLOPE (X0,Y0,M) AND LINE SEGMENT P1 & P2 - FIND INTERSECTION POINT
        If m = 0 Then
            ' For a flat line, a non-flat segment that spans Y0 is crossed at Y0 and Xc is
            ' interpolated along it. Other cases fall through to the general solution.
            If Y0 <= Math.Max(y1, y2) And Y0 >= Math.Min(y1, y2) Then
                If y1 <> y2 Then
                    Yc = Y0
                    If x2 <> x1 Then
                        Xc = x1 + ((Yc - y1) * (x2 - x1)) / (y2 - y1)
                    Else
                        Xc = x1
                    End If
                    Return True
                End If
            End If
        End If
        If x1 <> x2 Then
            m2 = (y2 - y1) / (x2 - x1)
            ' Setting Y0 + m(x − X0) equal to y1 + m2(x − x1) and solving for x. Example: the line
            ' through (0,0) with slope 1 and the segment (2,0)–(0,2), where m2 = −1, give Xc = 1
            ' and Yc = 1. Parallel slopes make m2 − m zero, and the non-finite Xc fails the range
            ' test below.
            Xc = (Y0 - y1 - m * X0 + m2 * x1) / (m2 - m)
            Yc = y1 + m2 * (Xc - x1)
            ' Only the x extent is checked, which is enough because the point already lies on the
            ' segment's line.
            If Xc >= Math.Min(x1, x2) And Xc <= Math.Max(x1, x2) Then
                ' For a near-zero slope, Yc is snapped to Y0 so rounding does not move it off the
                ' line.
                If Math.Round(m, 10) = 0 Then Yc = Y0
                Return True
            End If
        Else
            ' For a vertical segment, x is fixed and the hit is accepted only inside the segment's
            ' y range.
            Xc = x1
            Yc = Y0 + m * (Xc - X0)
            If Yc >= Math.Min(y1, y2) And Yc <= Math.Max(y1, y2) Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Casts a ray from NC at angRAD and reports where it meets segment N1–N2, writing the point
    ''' into Nint. The vertical branch runs only when Math.Cos returns exactly zero; near-vertical
    ''' angles take the tangent branch with a large slope.
    ''' </summary>
    Public Function VectorLineSegmentIntersect(ByRef NC As NODE, ByRef angRAD As Double, ByRef N1 As NODE, ByRef N2 As NODE, ByRef Nint As NODE, Optional OptLookOnlyThisDir As Boolean = True) As Boolean
        Dim FOUND_INTERSECT As Boolean
        Dim M, angTest As Double
        Dim Y1 As Double
        Dim VERTICAL As Boolean = False
        M = Math.Cos(angRAD)
        If M = 0 Then VERTICAL = True
        If VERTICAL Then
            ' The segment must span NC.X; its endpoints are passed to Find_VALinBetweenX with the
            ' smaller X first to get Y at NC.X. A vertical segment returns False.
            If NC.X <= Math.Max(N1.X, N2.X) And NC.X >= Math.Min(N1.X, N2.X) Then
                If N1.X < N2.X Then
                    Y1 = DEEPEX2014.Find_VALinBetweenX(NC.X, N1.X, N1.Y, N2.X, N2.Y)
                ElseIf N1.X > N2.X Then
                    Y1 = Find_VALinBetweenX(NC.X, N2.X, N2.Y, N1.X, N1.Y)
                Else
                    Return False
                End If
                ' Sine gives the ray's sense: upward needs a hit above NC and downward one below.
                ' A hit exactly at NC.Y is not counted.
                If Math.Sin(angRAD) > 0 Then
                    If Y1 > NC.Y Then
                        Nint.X = NC.X
                        Nint.Y = Y1
                        Return True
                    End If
                Else
                    If Y1 < NC.Y Then
                        Nint.X = NC.X
                        Nint.Y = Y1
                        Return True
                    End If
                End If
            End If
        Else
            M = Math.Tan(angRAD)
            FOUND_INTERSECT = LinesIntersect(NC.X, NC.Y, M, N1.X, N1.Y, N2.X, N2.Y, Nint.X, Nint.Y)
            If FOUND_INTERSECT Then
                ' The line crossing may lie behind NC, so the direction from NC to the hit is
                ' compared with angRAD. Cosines and sines rounded to one decimal must match, or
                ' only their absolute values when OptLookOnlyThisDir is False, which accepts hits
                ' on either side.
                angTest = FindAnglefromX(NC, Nint)
                If OptLookOnlyThisDir Then
                    If Math.Round(Math.Cos(angTest), 1) = Math.Round(Math.Cos(angRAD), 1) And Math.Round(Math.Sin(angTest), 1) = Math.Round(Math.Sin(angRAD), 1) Then
                        Return True
                    End If
                Else
                    If Math.Round(Math.Abs(Math.Cos(angTest)), 1) = Math.Round(Math.Abs(Math.Cos(angRAD)), 1) And Math.Round(Math.Abs(Math.Sin(angTest)), 1) = Math.Round(Math.Abs(Math.Sin(angRAD)), 1) Then
                        Return True
                    End If
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Node3D overload with identical logic; only X and Y are read or written, so Nint's other
    ''' coordinates are left as they were.
    ''' </summary>
    Public Function VectorLineSegmentIntersect(ByRef NC As Node3D, ByRef angRAD As Double, ByRef N1 As Node3D, ByRef N2 As Node3D, ByRef Nint As Node3D, Optional OptLookOnlyThisDir As Boolean = True) As Boolean
        Dim FOUND_INTERSECT As Boolean
        Dim M, angTest As Double
        Dim Y1 As Double
        Dim VERTICAL As Boolean = False
        M = Math.Cos(angRAD)
        If M = 0 Then VERTICAL = True
        If VERTICAL Then
            If NC.X <= Math.Max(N1.X, N2.X) And NC.X >= Math.Min(N1.X, N2.X) Then
                If N1.X < N2.X Then
                    Y1 = DEEPEX2014.Find_VALinBetweenX(NC.X, N1.X, N1.Y, N2.X, N2.Y)
                ElseIf N1.X > N2.X Then
                    Y1 = Find_VALinBetweenX(NC.X, N2.X, N2.Y, N1.X, N1.Y)
                Else
                    Return False
                End If
                ' Same direction test as the NODE overload: upward rays need Y1 above NC.Y and
                ' downward rays below it, strictly.
                If Math.Sin(angRAD) > 0 Then
                    If Y1 > NC.Y Then
                        Nint.X = NC.X
                        Nint.Y = Y1
                        Return True
                    End If
                Else
                    If Y1 < NC.Y Then
                        Nint.X = NC.X
                        Nint.Y = Y1
                        Return True
                    End If
                End If
            End If
        Else
            M = Math.Tan(angRAD)
            FOUND_INTERSECT = LinesIntersect(NC.X, NC.Y, M, N1.X, N1.Y, N2.X, N2.Y, Nint.X, Nint.Y)
            If FOUND_INTERSECT Then
                ' Direction check as in the NODE overload, with one-decimal rounding as the
                ' tolerance.
                angTest = FindAnglefromX(NC, Nint)
                If OptLookOnlyThisDir Then
                    If Math.Round(Math.Cos(angTest), 1) = Math.Round(Math.Cos(angRAD), 1) And Math.Round(Math.Sin(angTest), 1) = Math.Round(Math.Sin(angRAD), 1) Then
                        Return True
                    End If
                Else
                    If Math.Round(Math.Abs(Math.Cos(angTest)), 1) = Math.Round(Math.Abs(Math.Cos(angRAD)), 1) And Math.Round(Math.Abs(Math.Sin(angTest)), 1) = Math.Round(Math.Abs(Math.Sin(angRAD)), 1) Then
                        Return True
                    End If
                End If
            End If
        End If
        Return False
    End Function

End Module
End Namespace
