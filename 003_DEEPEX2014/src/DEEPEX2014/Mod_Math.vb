' Shared numeric and array helpers: Greek-letter and symbol strings for labels, a text search for
' a dagger mark, parity tests, point-list offsetting, and overload families that remove, copy,
' reverse, scale, shift and summarize arrays and lists of Double, Integer, Boolean, String, Point,
' Color and Dpoint elements. The removers and copiers resize the caller's array through ByRef and
' ReDim, so callers see a new, shorter or trimmed array in their own variable. The index-list form
' of Array_RemoveItems is built on Array_RemoveItem, and Array_ReverseOrder is built on
' Array_Copy. Helpers wrapped in Try blocks swallow every exception, so bad input there leaves the
' target unchanged or partly changed and functions return their default of 0; helpers without Try
' let exceptions reach the caller.
Option Explicit On
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Module Mod_Math

    ''' <summary>
    ''' These symbols are public mutable fields, not constants, so any code can reassign them and
    ''' every later use sees the new text.
    ''' </summary>
    Public GREEK_Lamda As String = "λ"
    Public GREEK_PHI As String = "Φ"
    Public GREEK_PSI As String = "ψ"
    Public GREEK_Sigma As String = "σ"
    Public GREEK_Sigma_CAP As String = "Σ"
    Public GREEK_PI As String = "π"
    Public GREEK_ALPHA As String = "α"
    Public GREEK_BETA As String = "β"
    Public GREEK_GAMMA As String = "γ"
    Public GREEK_DELTA As String = "δ"
    Public GREEK_DELTA_CAP As String = "Δ"
    Public GREEK_Epsilon As String = "ε"
    Public GREEK_THETA As String = "θ"
    Public GREEK_Xi As String = "ξ"
    Public GREEK_M As String = "μ"
    Public GREEK_TAU As String = "τ"
    Public GREEK_omega As String = "ω"
    Public DAGGER_SYMBOL As String = "†"
    ''' <summary>
    ''' Chr converts 177 through the current ANSI code page, so the resulting character depends on
    ''' system settings, unlike the literal symbols above.
    ''' </summary>
    Public PLUS_MINUS As String = Chr(177)

    ''' <summary>
    ''' Returns the first dagger at or after n; only when no dagger exists from n onward does it
    ''' look for a question mark followed by CR LF, so a later dagger wins over an earlier
    ''' question-mark pair. Returns -1 when neither is found; an n past the end of the text raises
    ''' from IndexOf, as nothing here catches it.
    ''' </summary>
    Public Function IndexOfGetDaggerSymbol(ByRef InputText As String, ByRef n As Integer) As Integer
        Dim i As Integer
        i = InputText.IndexOf(DAGGER_SYMBOL, n)
        If i >= 0 Then Return i
        i = InputText.IndexOf("?" & vbCrLf, n)
        If i >= 0 Then Return i
        Return -1
    End Function

    ''' <summary>
    ''' VAL / 2 is a Double that is rounded back into an Integer with banker's rounding; for any odd
    ''' VAL the half result rounds to a neighbour whose double misses VAL by one. Example: 7 / 2 =
    ''' 3.5 rounds to 4, and 4 * 2 = 8 is not 7, so False; 6 / 2 = 3 and 3 * 2 = 6, so True.
    ''' </summary>
    Public Function IsEven(ByRef VAL As Integer) As Boolean
        Dim VAL_D As Integer
        VAL_D = VAL / 2
        If VAL_D * 2 = VAL Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Same halving test as IsEven with the results swapped, so each integer is exactly one of even
    ''' or odd.
    ''' </summary>
    Public Function IsOdd(ByRef VAL As Integer) As Boolean
        Dim VAL_D As Integer
        VAL_D = VAL / 2
        If VAL_D * 2 = VAL Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Point is a structure, so the For Each variable is a copy and cannot be changed in place; the
    ''' shifted points go into a new list that then replaces the contents of the same list object,
    ''' so every holder of that list sees the offset. Example: (2, 5) with val 3 becomes (5, 8).
    ''' </summary>
    Public Sub AddValueToPointList(ByRef v As List(Of Point), ByRef val As Integer)
        Dim TMPV As New List(Of Point)
        For Each p As Point In v
            Dim p1 As New Point
            p1.X = p.X + val
            p1.Y = p.Y + val
            TMPV.Add(p1)
        Next
        v.Clear()
        v.AddRange(TMPV)
    End Sub

    ''' <summary>
    ''' Removes element nRemove by shifting later elements down one place and shrinking with ReDim
    ''' Preserve, so indexes after it drop by one. Example: {10, 20, 30} with nRemove 1 copies 30
    ''' into slot 1 and trims to {10, 30}. An index outside 0 to the upper bound changes nothing,
    ''' and a Nothing array raises inside the Try and is ignored.
    ''' </summary>
    Public Sub Array_RemoveItem(ByRef AA() As Double, ByRef nRemove As Integer)
        Try
            Dim i As Integer
            Dim nup As Integer
            nup = AA.GetUpperBound(0)
            ' Removing the last element needs no shifting; when it is also the only element the
            ' array becomes Nothing rather than empty, so callers must test for Nothing
            ' afterwards.
            If nup = nRemove Then
                If nup = 0 Then
                    AA = Nothing
                Else
                    ' The guard keeps ReDim away from a negative bound, which would occur when an
                    ' empty array, upper bound -1, is passed with nRemove -1.
                    If nup >= 1 Then ReDim Preserve AA(0 To nup - 1)
                End If
            ElseIf nRemove >= 0 And nRemove < nup And nup >= 0 Then
                For i = nRemove To nup - 1
                    AA(i) = AA(i + 1)
                Next i
                ReDim Preserve AA(0 To nup - 1)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same shift-and-shrink removal as the Double overload, for Boolean arrays.
    ''' </summary>
    Public Sub Array_RemoveItem(ByRef AA() As Boolean, ByRef nRemove As Integer)
        Try
            Dim i As Integer
            Dim nup As Integer
            nup = AA.GetUpperBound(0)
            If nup = nRemove Then
                If nup = 0 Then
                    AA = Nothing
                Else
                    If nup >= 1 Then ReDim Preserve AA(0 To nup - 1)
                End If
            ElseIf nRemove >= 0 And nRemove < nup And nup >= 0 Then
                For i = nRemove To nup - 1
                    AA(i) = AA(i + 1)
                Next i
                ReDim Preserve AA(0 To nup - 1)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same shift-and-shrink removal for Integer arrays, with the same Nothing result when the only
    ''' element is removed.
    ''' </summary>
    Public Sub Array_RemoveItem(ByRef AA() As Integer, ByRef nRemove As Integer)
        Try
            Dim i As Integer
            Dim nup As Integer
            nup = AA.GetUpperBound(0)
            If nup = nRemove Then
                If nup = 0 Then
                    AA = Nothing
                Else
                    If nup >= 1 Then ReDim Preserve AA(0 To nup - 1)
                End If
            ElseIf nRemove >= 0 And nRemove < nup And nup >= 0 Then
                For i = nRemove To nup - 1
                    AA(i) = AA(i + 1)
                Next i
                ReDim Preserve AA(0 To nup - 1)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The shift copies string references, so the final ReDim Preserve drops only the duplicated
    ''' last reference.
    ''' </summary>
    Public Sub Array_RemoveItem(ByRef AA() As String, ByRef nRemove As Integer)
        Try
            Dim i As Integer
            Dim nup As Integer
            nup = AA.GetUpperBound(0)
            If nup = nRemove Then
                If nup = 0 Then
                    AA = Nothing
                Else
                    If nup >= 1 Then ReDim Preserve AA(0 To nup - 1)
                End If
            ElseIf nRemove >= 0 And nRemove < nup And nup >= 0 Then
                For i = nRemove To nup - 1
                    AA(i) = AA(i + 1)
                Next i
                ReDim Preserve AA(0 To nup - 1)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same shift-and-shrink removal for Dpoint arrays; out-of-range indexes leave the array as it
    ''' was.
    ''' </summary>
    Public Sub Array_RemoveItem(ByRef AA() As Dpoint, ByRef nRemove As Integer)
        Try
            Dim i As Integer
            Dim nup As Integer
            nup = AA.GetUpperBound(0)
            If nup = nRemove Then
                If nup = 0 Then
                    AA = Nothing
                Else
                    If nup >= 1 Then ReDim Preserve AA(0 To nup - 1)
                End If
            ElseIf nRemove >= 0 And nRemove < nup And nup >= 0 Then
                For i = nRemove To nup - 1
                    AA(i) = AA(i + 1)
                Next i
                ReDim Preserve AA(0 To nup - 1)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Removes several indexes at once. The indexes are copied before sorting so the caller's
    ''' nRemove array, passed ByRef, keeps its order. Removal then runs from the largest index down
    ''' because each removal shifts everything after it: removing {0, 2} from {a, b, c, d} takes c
    ''' first giving {a, b, d}, then a giving {b, d}; in ascending order index 2 would already point
    ''' at d.
    ''' </summary>
    Public Sub Array_RemoveItems(ByRef AA() As Double, ByRef nRemove() As Integer)
        Try

            Dim i As Integer
            Dim nRemoveA() As Integer
            Dim j As Integer
            Dim nUB1 As Integer
            nUB1 = nRemove.GetUpperBound(0)
            ReDim nRemoveA(0 To nUB1)
            For i = 0 To nUB1
                nRemoveA(i) = nRemove(i)
            Next
            Array.Sort(nRemoveA)

            ' A repeated index removes two different elements, because the element shifted into
            ' that slot is removed on the second pass: {1, 1} on {a, b, c} leaves {a}.
            For j = nUB1 To 0 Step -1
                Array_RemoveItem(AA, nRemoveA(j))
            Next j
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Boolean version of the sorted, highest-first multiple removal.
    ''' </summary>
    Public Sub Array_RemoveItems(ByRef AA() As Boolean, ByRef nRemove() As Integer)
        Try

            Dim i As Integer
            Dim nRemoveA() As Integer
            Dim j As Integer
            Dim nUB1 As Integer
            nUB1 = nRemove.GetUpperBound(0)
            ReDim nRemoveA(0 To nUB1)
            For i = 0 To nUB1
                nRemoveA(i) = nRemove(i)
            Next
            Array.Sort(nRemoveA)

            For j = nUB1 To 0 Step -1
                Array_RemoveItem(AA, nRemoveA(j))
            Next j
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Integer version of the sorted, highest-first multiple removal; an empty nRemove array leaves
    ''' AA unchanged.
    ''' </summary>
    Public Sub Array_RemoveItems(ByRef AA() As Integer, ByRef nRemove() As Integer)
        Try

            Dim i As Integer
            Dim nRemoveA() As Integer
            Dim j As Integer
            Dim nUB1 As Integer
            nUB1 = nRemove.GetUpperBound(0)
            ReDim nRemoveA(0 To nUB1)
            For i = 0 To nUB1
                nRemoveA(i) = nRemove(i)
            Next
            Array.Sort(nRemoveA)

            For j = nUB1 To 0 Step -1
                Array_RemoveItem(AA, nRemoveA(j))
            Next j
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same shift-and-shrink removal for Point arrays.
    ''' </summary>
    Public Sub Array_RemoveItem(ByRef AA() As Point, ByRef nRemove As Integer)
        Try
            Dim i As Integer
            Dim nup As Integer
            nup = AA.GetUpperBound(0)
            If nup = nRemove Then
                If nup = 0 Then
                    AA = Nothing
                Else
                    If nup >= 1 Then ReDim Preserve AA(0 To nup - 1)
                End If
            ElseIf nRemove >= 0 And nRemove < nup And nup >= 0 Then
                For i = nRemove To nup - 1
                    AA(i) = AA(i + 1)
                Next i
                ReDim Preserve AA(0 To nup - 1)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same shift-and-shrink removal for Color arrays.
    ''' </summary>
    Public Sub Array_RemoveItem(ByRef AA() As Color, ByRef nRemove As Integer)
        Try
            Dim i As Integer
            Dim nup As Integer
            nup = AA.GetUpperBound(0)
            If nup = nRemove Then
                If nup = 0 Then
                    AA = Nothing
                Else
                    If nup >= 1 Then ReDim Preserve AA(0 To nup - 1)
                End If
            ElseIf nRemove >= 0 And nRemove < nup And nup >= 0 Then
                For i = nRemove To nup - 1
                    AA(i) = AA(i + 1)
                Next i
                ReDim Preserve AA(0 To nup - 1)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Removes the leading elements at indexes 0 through nEraseStart and moves the rest to the
    ''' front. Example: five items with nEraseStart 1 copies items 2, 3, 4 into slots 0, 1, 2 and
    ''' trims to three. When nEraseStart reaches the last index everything goes and AA becomes
    ''' Nothing. There is no Try here, so a Nothing array raises to the caller.
    ''' </summary>
    Public Sub Array_RemoveItems(ByRef AA() As Double, ByRef nEraseStart As Integer)
        Dim i As Integer
        Dim kk As Integer
        Dim nup As Integer
        nup = AA.GetUpperBound(0)
        If nEraseStart >= nup Then
            Erase AA
            Return
        End If
        Dim nnn As Integer
        For i = 0 To nup - nEraseStart - 1
            kk = i + nEraseStart + 1
            AA(i) = AA(kk)
        Next
        ' nnn is the new upper bound: the original count nup + 1, minus the nEraseStart + 1
        ' removed items, minus one.
        nnn = nup - nEraseStart - 1
        ReDim Preserve AA(0 To nnn)
    End Sub
    ''' <summary>
    ''' Reverses in place: the array object stays the one the caller holds, refilled from a snapshot
    ''' so that values are not overwritten before they are read. Example: {1, 2, 3} is snapshotted,
    ''' then AA(0) = 3, AA(1) = 2, AA(2) = 1. Passing -1 as the limit makes Array_Copy copy every
    ''' element.
    ''' </summary>
    Public Sub Array_ReverseOrder(ByRef AA() As Integer)
        If AA Is Nothing Then Return
        Dim i As Integer
        Dim nup As Integer = AA.GetUpperBound(0)
        Dim nu2() As Integer
        Dim j As Integer = nup
        ReDim nu2(0 To nup)
        Array_Copy(AA, nu2, -1)
        For i = 0 To nup
            j = nup - i
            AA(i) = nu2(j)
        Next
    End Sub
    ''' <summary>
    ''' Same snapshot-and-write-back reversal for Double arrays; -1.0 again disables the copy limit.
    ''' </summary>
    Public Sub Array_ReverseOrder(ByRef AA() As Double)
        If AA Is Nothing Then Return
        Dim i As Integer
        Dim nup As Integer = AA.GetUpperBound(0)
        Dim nu2() As Double
        Dim j As Integer = nup
        ReDim nu2(0 To nup)
        Array_Copy(AA, nu2, -1.0)
        For i = 0 To nup
            j = nup - i
            AA(i) = nu2(j)
        Next
    End Sub
    ''' <summary>
    ''' Boolean version; the limit -1.0 selects the Boolean Array_Copy overload and copies every
    ''' element.
    ''' </summary>
    Public Sub Array_ReverseOrder(ByRef AA() As Boolean)
        If AA Is Nothing Then Return
        Dim i As Integer
        Dim nup As Integer = AA.GetUpperBound(0)
        Dim nu2() As Boolean
        Dim j As Integer = nup
        ReDim nu2(0 To nup)
        Array_Copy(AA, nu2, -1.0)
        For i = 0 To nup
            j = nup - i
            AA(i) = nu2(j)
        Next
    End Sub
    ''' <summary>
    ''' Copies every row of AA into a freshly allocated BB; a positive nJmax is the last column
    ''' index kept, so nJmax 2 on a five-column array keeps columns 0 to 2. Zero or a negative value
    ''' copies all columns, so column 0 alone cannot be requested. BB's previous contents are
    ''' discarded, and if AA is Nothing the exception is swallowed and BB is left as it was.
    ''' </summary>
    Public Sub Array_Copy(ByRef AA(,) As Double, ByRef BB(,) As Double, ByVal nJmax As Double)
        Try
            Dim i, j, i2, j2 As Integer
            i2 = AA.GetUpperBound(0)
            j2 = AA.GetUpperBound(1)
            ' Math.Min takes its Double overload here, and the result is converted back to
            ' Integer, so a fractional nJmax is rounded.
            If nJmax > 0 Then j2 = Math.Min(j2, nJmax)
            ReDim BB(0 To i2, 0 To j2)
            For i = 0 To i2
                For j = 0 To j2
                    BB(i, j) = AA(i, j)
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Full copy of both dimensions into a new BB with no column limit; on failure BB is left
    ''' unchanged.
    ''' </summary>
    Public Sub Array_Copy(ByRef AA(,) As Double, ByRef BB(,) As Double)
        Try
            Dim i, j, i2, j2 As Integer

            i2 = AA.GetUpperBound(0)
            j2 = AA.GetUpperBound(1)
            ReDim BB(0 To i2, 0 To j2)
            For i = 0 To i2
                For j = 0 To j2
                    BB(i, j) = AA(i, j)
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' An empty AA, upper bound -1, gives an empty BB and a zero-length copy; a Nothing AA raises
    ''' inside the Try and BB keeps its old value.
    ''' </summary>
    Public Sub Array_Copy(ByRef AA() As Double, ByRef BB() As Double)
        Try
            Dim i1 As Integer
            i1 = AA.GetUpperBound(0)
            ReDim BB(0 To i1)
            ' The items are copied into the new array made by ReDim, so BB and AA stay independent.
            Array.Copy(AA, BB, i1 + 1)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' One-dimensional copy where a positive nJmax is the last index copied, so BB holds at most
    ''' nJmax + 1 items; zero or below copies all.
    ''' </summary>
    Public Sub Array_Copy(ByRef AA() As Boolean, ByRef BB() As Boolean, ByVal nJmax As Double)
        Try

            Dim i, i2 As Integer
            i2 = AA.GetUpperBound(0)
            If nJmax > 0 Then i2 = Math.Min(i2, nJmax)
            ReDim BB(0 To i2)
            For i = 0 To i2
                BB(i) = AA(i)
            Next
        Catch ex As Exception

        End Try
    End Sub
    Public Sub Array_Copy(ByRef AA() As Double, ByRef BB() As Double, ByVal nJmax As Double)
        ' Returning before the Try leaves BB untouched when AA is Nothing, the same outcome the
        ' other overloads reach through their Catch.
        If IsNothing(AA) = True Then Return
        Try

            Dim i, i2 As Integer
            i2 = AA.GetUpperBound(0)
            If nJmax > 0 Then i2 = Math.Min(i2, nJmax)
            ReDim BB(0 To i2)
            For i = 0 To i2
                BB(i) = AA(i)
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Integer version of the limited copy; Array_ReverseOrder passes -1 so all items are copied.
    ''' </summary>
    Public Sub Array_Copy(ByRef AA() As Integer, ByRef BB() As Integer, ByVal nJmax As Integer)
        Try

            Dim i, i2 As Integer

            i2 = AA.GetUpperBound(0)
            If nJmax > 0 Then i2 = Math.Min(i2, nJmax)
            ReDim BB(0 To i2)
            For i = 0 To i2
                BB(i) = AA(i)
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Two-dimensional Integer copy with the same column limit as the Double one: all rows, and
    ''' columns 0 to nJmax when nJmax is positive.
    ''' </summary>
    Public Sub Array_Copy(ByRef AA(,) As Integer, ByRef BB(,) As Integer, ByVal nJmax As Double)
        Try
            Dim i, j, i2, j2 As Integer
            i2 = AA.GetUpperBound(0)
            j2 = AA.GetUpperBound(1)
            If nJmax > 0 Then j2 = Math.Min(j2, nJmax)
            ReDim BB(0 To i2, 0 To j2)
            For i = 0 To i2
                For j = 0 To j2
                    BB(i, j) = AA(i, j)
                Next
            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Copies X and Y field by field into the elements that ReDim creates in BB, with the same
    ''' index limit as the other one-dimensional copies.
    ''' </summary>
    Public Sub Array_Copy(ByRef AA() As Dpoint, ByRef BB() As Dpoint, ByVal nJmax As Double)
        Try

            Dim i, i2 As Integer

            i2 = AA.GetUpperBound(0)
            If nJmax > 0 Then i2 = Math.Min(i2, nJmax)
            ReDim BB(0 To i2)
            For i = 0 To i2
                BB(i).X = AA(i).X
                BB(i).Y = AA(i).Y
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Scales every element in place; a Nothing array is ignored through the Catch.
    ''' </summary>
    Public Sub Array_Multiply(ByRef AA() As Double, ByVal m As Double)
        Try
            Dim i1, i2 As Integer
            i2 = AA.GetUpperBound(0)
            For i1 = 0 To i2
                AA(i1) *= m
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Scales every cell in place; the column-outer loop order does not affect the result since
    ''' each cell is multiplied once.
    ''' </summary>
    Public Sub ArrayDouble_Multiply(ByRef AA(,) As Double, ByRef m As Double)
        Try
            Dim i, j, i2, j2 As Integer
            i2 = AA.GetUpperBound(0)
            j2 = AA.GetUpperBound(1)
            For j = 0 To j2
                For i = 0 To i2
                    AA(i, j) *= m
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Adds m to every element in place; a Nothing array is ignored.
    ''' </summary>
    Public Sub Array_AddVal(ByRef AA() As Double, ByVal m As Double)
        Try
            Dim i1, i2 As Integer
            i2 = AA.GetUpperBound(0)
            For i1 = 0 To i2
                AA(i1) += m
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' If an addition overflows and raises, the Catch swallows it, leaving earlier items already
    ''' shifted and later ones unchanged.
    ''' </summary>
    Public Sub Array_AddVal(ByRef AA() As Integer, ByVal m As Integer)
        Try
            Dim i1, i2 As Integer
            i2 = AA.GetUpperBound(0)
            For i1 = 0 To i2
                AA(i1) += m
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Seeds with AA(0) and takes Math.Min over every element. An empty or Nothing array raises
    ''' inside the Try, so the function returns Double's default 0, which cannot be told apart from
    ''' a real minimum of 0.
    ''' </summary>
    Public Function Array_FindMin(ByRef AA() As Double) As Double
        Try
            Dim i As Integer
            Array_FindMin = AA(0)
            For i = 0 To AA.GetUpperBound(0)
                Array_FindMin = Math.Min(Array_FindMin, AA(i))
            Next
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Minimum over indexes i1 to the end. i1 is ByRef and is first clamped to the upper bound, and
    ''' the clamped value is written back to the caller's variable. Example: {5, 1, 7, 3} with i1 2
    ''' gives min(7, 3) = 3; with i1 10 the caller's i1 becomes 3 and the result is 3. A negative i1
    ''' makes AA(i1) raise, so the result is 0.
    ''' </summary>
    Public Function Array_FindMin(ByRef AA() As Double, ByRef i1 As Integer) As Double
        Try
            Dim i As Integer
            i1 = Math.Min(i1, AA.GetUpperBound(0))
            Array_FindMin = AA(i1)
            For i = Math.Max(0, i1) To AA.GetUpperBound(0)
                Array_FindMin = Math.Min(Array_FindMin, AA(i))
            Next
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Minimum of column MyN down all rows; a column outside the array yields 0 through the Catch.
    ''' </summary>
    Public Function Array_FindMin(ByRef AA(,) As Double, ByRef MyN As Integer) As Double
        Try
            Dim i As Integer
            Array_FindMin = AA(0, MyN)
            For i = 0 To AA.GetUpperBound(0)
                Array_FindMin = Math.Min(Array_FindMin, AA(i, MyN))
            Next
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Maximum over all elements, seeded with AA(0); empty or Nothing input yields 0.
    ''' </summary>
    Public Function Array_FindMax(ByRef AA() As Double) As Double
        Try
            Dim i As Integer
            Array_FindMax = AA(0)
            For i = 0 To AA.GetUpperBound(0)
                Array_FindMax = Math.Max(Array_FindMax, AA(i))
            Next
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Both branches return 0 when the array is empty or j is beyond the last column, since the
    ''' out-of-range read is caught before any value is assigned.
    ''' </summary>
    Public Function Array_FindMax(ByRef AA(,) As Double, ByRef j As Integer) As Double
        'Returns max for a specific column j; if j < 0 then returns max of all
        Try
            Dim i As Integer
            If j >= 0 Then
                Array_FindMax = AA(0, j)
                For i = 0 To AA.GetUpperBound(0)
                    Array_FindMax = Math.Max(Array_FindMax, AA(i, j))
                Next
            Else
                Array_FindMax = AA(0, 0)
                For jCol As Integer = 0 To AA.GetUpperBound(1)
                    For i = 0 To AA.GetUpperBound(0)
                        Array_FindMax = Math.Max(Array_FindMax, AA(i, jCol))
                    Next
                Next
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Returns the largest magnitude as a positive number even though the seed is the signed AA(0):
    ''' Math.Abs(AA(0)) is at least AA(0), so the seed is replaced on the first pass. Example: {-9,
    ''' 2} seeds -9, then Max(-9, 9) = 9 and Max(9, 2) = 9.
    ''' </summary>
    Public Function Array_FindMaxABS(ByRef AA() As Double) As Double
        Try
            Dim i As Integer
            Array_FindMaxABS = AA(0)
            For i = 0 To AA.GetUpperBound(0)
                Array_FindMaxABS = Math.Max(Array_FindMaxABS, Math.Abs(AA(i)))
            Next
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Returns the index of the largest value; the strict greater-than keeps the earliest index on
    ''' ties, so {3, 8, 8} gives 1. The result is preset to -1 and becomes 0 only after AA(0) is
    ''' read, so an empty or Nothing array returns -1.
    ''' </summary>
    Public Function Array_FindMaxPoint(ByRef AA() As Double) As Integer
        Dim i As Integer
        Dim m As Double
        Array_FindMaxPoint = -1
        Try
            m = AA(0)
            Array_FindMaxPoint = 0
            For i = 0 To AA.GetUpperBound(0)
                If AA(i) > m Then
                    Array_FindMaxPoint = i
                    m = AA(i)
                End If
            Next
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Mirror of Array_FindMaxPoint using less-than, returning the first index of the smallest
    ''' value, or -1 when AA(0) cannot be read.
    ''' </summary>
    Public Function Array_FindMinPoint(ByRef AA() As Double) As Integer
        Dim i As Integer
        Dim m As Double
        Array_FindMinPoint = -1
        Try

            m = AA(0)
            Array_FindMinPoint = 0
            For i = 0 To AA.GetUpperBound(0)
                If AA(i) < m Then
                    Array_FindMinPoint = i
                    m = AA(i)
                End If
            Next
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Row index of the largest value in column j, earliest on ties; -1 when the array is empty or
    ''' Nothing or j is outside the columns, because AA(0, j) raises before the result is set to 0.
    ''' </summary>
    Public Function DoubleArray_FindMaxPoint(ByRef AA(,) As Double, ByRef j As Integer) As Integer
        Dim i As Integer
        Dim m As Double
        DoubleArray_FindMaxPoint = -1
        Try

            m = AA(0, j)
            DoubleArray_FindMaxPoint = 0
            For i = 0 To AA.GetUpperBound(0)
                If AA(i, j) > m Then
                    DoubleArray_FindMaxPoint = i
                    m = AA(i, j)
                End If
            Next
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Row index of the smallest value in column j, with the same tie and -1 rules as
    ''' DoubleArray_FindMaxPoint.
    ''' </summary>
    Public Function DoubleArray_FindMinPoint(ByRef AA(,) As Double, ByRef j As Integer) As Integer
        Dim i As Integer
        Dim m As Double
        DoubleArray_FindMinPoint = -1
        Try

            m = AA(0, j)
            DoubleArray_FindMinPoint = 0
            For i = 0 To AA.GetUpperBound(0)
                If AA(i, j) < m Then
                    DoubleArray_FindMinPoint = i
                    m = AA(i, j)
                End If
            Next
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Sums the elements and multiplies by the reciprocal of the count; / is floating-point
    ''' division, so 1 / 3 is 0.333 and not 0. An empty array gives 0 times Infinity, which is NaN,
    ''' while a Nothing array raises inside the Try and returns 0.
    ''' </summary>
    Public Function Array_FindAverage(ByRef AA() As Double) As Double
        Dim i As Integer

        Try

            For i = 0 To AA.GetUpperBound(0)
                Array_FindAverage += AA(i)
            Next

            Array_FindAverage *= 1 / (AA.GetUpperBound(0) + 1)
        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Multiplies all elements and takes the count-th root with Math.Pow. Example: {2, 8} gives 16
    ''' ^ (1 / 2) = 4. A negative product with more than one element gives NaN from Math.Pow, and an
    ''' empty or Nothing array returns 0 through the Catch.
    ''' </summary>
    Public Function Array_FindGeometricAverage(ByRef AA() As Double) As Double
        Dim i As Integer

        Try
            Array_FindGeometricAverage = AA(0)
            For i = 1 To AA.GetUpperBound(0)
                Array_FindGeometricAverage *= AA(i)
            Next

            Array_FindGeometricAverage = Math.Pow(Array_FindGeometricAverage, 1 / (AA.GetUpperBound(0) + 1))
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' A negative j averages the whole array and a j beyond the end is clamped. Example: {2, 4, 6,
    ''' 8} with j 1 gives (2 + 4) / 2 = 3; with j 10 it gives 5. An empty array returns 0, and with
    ''' no Try a Nothing array raises to the caller.
    ''' </summary>
    Public Function Array_FindAverage(ByRef AA() As Double, ByRef j As Integer) As Double
        'Finds average up to index j
        Dim i As Integer
        Dim j2 As Integer
        Array_FindAverage = Nothing
        If AA.GetUpperBound(0) < 0 Then Return Nothing
        j2 = AA.GetUpperBound(0)
        If j >= 0 Then
            j2 = Math.Min(j2, j)
        End If
        For i = 0 To j2
            Array_FindAverage += AA(i)
        Next

        Return Array_FindAverage / (j2 + 1)

    End Function
    ''' <summary>
    ''' Average of all list items; an empty list returns Nothing, which as a Double is 0.
    ''' </summary>
    Public Function List_FindAverage(ByRef AA As List(Of Double)) As Double
        Dim i As Integer
        Dim j2 As Integer
        List_FindAverage = Nothing
        If AA.Count < 1 Then Return Nothing
        j2 = AA.Count - 1


        For i = 0 To j2
            List_FindAverage += AA(i)
        Next

        Return List_FindAverage / (j2 + 1)

    End Function
    ''' <summary>
    ''' Averages items i1 through i2 inclusive, counting them as it goes. Example: {1, 2, 3, 4} with
    ''' 1 and 2 gives (2 + 3) / 2 = 2.5. When i2 is below i1 nothing is added and 0 / 0 gives NaN;
    ''' an index outside the list raises, as there is no Try.
    ''' </summary>
    Public Function List_FindAverage(ByRef AA As List(Of Double), i1 As Integer, i2 As Integer) As Double
        Dim i As Integer
        Dim nCount As Integer
        List_FindAverage = Nothing
        If AA.Count < 1 Then Return Nothing

        For i = i1 To i2
            List_FindAverage += AA(i)
            nCount += 1
        Next

        Return List_FindAverage / (nCount)

    End Function
    ''' <summary>
    ''' Largest list value, or 0 for an empty list; the loop rechecks item 0, which does not change
    ''' the result.
    ''' </summary>
    Public Function List_FindMAX(ByRef AA As List(Of Double)) As Double
        Dim i As Integer

        List_FindMAX = Nothing
        If AA.Count < 1 Then Return Nothing
        List_FindMAX = AA(0)
        For i = 0 To AA.Count - 1
            List_FindMAX = Math.Max(List_FindMAX, AA(i))
        Next

    End Function

    ''' <summary>
    ''' Smallest list value, or 0 for an empty list.
    ''' </summary>
    Public Function List_FindMIN(ByRef AA As List(Of Double)) As Double
        Dim i As Integer
        List_FindMIN = Nothing
        If AA.Count < 1 Then Return Nothing
        List_FindMIN = AA(0)
        For i = 0 To AA.Count - 1
            List_FindMIN = Math.Min(List_FindMIN, AA(i))
        Next

    End Function
    ''' <summary>
    ''' Integer list version; Math.Max uses its Double overload here, so the maximum comes back as a
    ''' Double, with 0 for an empty list.
    ''' </summary>
    Public Function List_FindMAX(ByRef AA As List(Of Integer)) As Double
        Dim i As Integer

        List_FindMAX = Nothing
        If AA.Count < 1 Then Return Nothing
        List_FindMAX = AA(0)
        For i = 0 To AA.Count - 1
            List_FindMAX = Math.Max(List_FindMAX, AA(i))
        Next

    End Function

End Module
End Namespace
