' Trims vertical and horizontal 2D segments against axis-aligned rectangles and returns the pieces
' that lie outside them. RectBlock2d holds a rectangle's bounds.
' Split2DLine.CutLineFromHorizontalBlock cuts one segment by one rectangle and returns zero, one
' or two pieces. CutLineFromHorizontalBlocks applies every rectangle in turn to the growing list
' of pieces. Work is always done on clones, so the segment it is called on is never changed.
Imports System.Math

Namespace DEEPEX2014
Module MOD_DXF_ELEVATION_TOOLS

    Public Class RectBlock2d
        Public xLeft, xRight, yTOP, yBOT As Double

        ''' <summary>
        ''' Returns Nothing for Nothing input and an empty list for an empty one. Each element is
        ''' converted to RectBlock2d as it is added, so any element of another type throws.
        ''' </summary>
        Shared Function ConvertFromOBJ(ByRef OBJ As List(Of Object)) As List(Of RectBlock2d)
            If OBJ Is Nothing Then Return Nothing

            Dim res As New List(Of RectBlock2d)
            For i = 0 To OBJ.Count - 1
                res.Add(OBJ(i))
            Next

            Return res
        End Function

    End Class

    Public Class Split2DLine
        Public x1, y1, x2, y2 As Double

        ''' <summary>
        ''' Starts from a copy of this segment and cuts each piece in the list by rectangle k. This
        ''' produces every part of the segment that lies outside all the rectangles.
        ''' </summary>
        Function CutLineFromHorizontalBlocks(ByRef R As List(Of RectBlock2d)) As List(Of Split2DLine)
            Dim ret As New List(Of Split2DLine)
            Dim c As Split2DLine, li As Double

            ret.Add(Clone)
            If R Is Nothing Then
                Return ret
            ElseIf R.Count = 0 Then
                Return ret
            End If


            For k = 0 To R.Count - 1
' Whenever the list changes shape (a piece removed, or split into several), the scan over pieces
' starts again from index 0 for the same rectangle. Pieces already processed are tested again, but
' a piece lying outside the rectangle comes back unchanged, so the scan finishes.
restartK:
                For i = 0 To ret.Count - 1
                    Dim LRES As New List(Of Split2DLine)
                    c = ret(i)
                    LRES = c.CutLineFromHorizontalBlock(R(k))
                    ' An empty result means the rectangle covers the whole piece.
                    If LRES.Count = 0 Then
                        ret.RemoveAt(i)
                        GoTo restartK
                    ElseIf LRES.Count = 1 Then
                        ret(i) = LRES(0).Clone
                    Else
                        ' A split piece is replaced by its two parts at the end of the list. The
                        ' rescan then checks those parts against the same rectangle.
                        ret.RemoveAt(i)
                        ret.AddRange(LRES)
                        GoTo restartK
                    End If
                Next
            Next

            Return ret


        End Function

        Function Clone() As Split2DLine
            Dim ret As New Split2DLine
            ret.x1 = x1
            ret.x2 = x2
            ret.y1 = y1
            ret.y2 = y2
            Return ret
        End Function

        ''' <summary>
        ''' The result list starts with an unchanged clone. Every early Return hands back that uncut
        ''' copy.
        ''' </summary>
        Function CutLineFromHorizontalBlock(ByRef R As RectBlock2d) As List(Of Split2DLine)
            Dim ret As New List(Of Split2DLine), c As Split2DLine, li As Double

            ret.Add(Clone)

            ' A vertical segment is cut only when its x lies strictly between xLeft and xRight. A
            ' segment lying on an edge is left whole.
            If x1 = x2 Then 'VERTICAL

                If Min(x1, x2) <= R.xLeft Then Return ret
                If Max(x1, x2) >= R.xRight Then Return ret
                If Max(y1, y2) <= R.yBOT Then Return ret
                If Min(y1, y2) >= R.yTOP Then Return ret

                ' The segment is fully covered, so it is removed entirely.
                If Max(y1, y2) <= R.yTOP And Min(y1, y2) >= R.yBOT Then

                    ret.RemoveAt(0)

                    Return ret

                End If
            Else 'HORIZONTAL 

                ' For a horizontal segment the tests are not strict: a segment touching an edge
                ' still goes on to be cut. A segment with any point above yTOP or below yBOT is
                ' returned uncut.
                If Min(x1, x2) > R.xRight Then Return ret
                If Max(x1, x2) < R.xLeft Then Return ret
                If Max(y1, y2) > R.yTOP Then Return ret
                If Min(y1, y2) < R.yBOT Then Return ret

                If Min(x1, x2) >= R.xLeft And Max(x1, x2) <= R.xRight Then

                    ret.RemoveAt(0)

                    Return ret

                End If

            End If

            ' Example, top to bottom: x=5, y from 10 to 0, against xLeft 0, xRight 10, yTOP 8,
            ' yBOT 2. This gives the pieces 10..8 and 2..0.
            If y1 > y2 Then

                If y1 > R.yTOP And y2 < R.yBOT Then
                    ret(0).y2 = R.yTOP
                    ret.Add(Clone)
                    ret(1).y1 = R.yBOT
                    ret(1).y2 = y2

                    Return ret

                End If

                ' Partial overlap: the end that lies inside the rectangle is moved to the edge it
                ' crosses. For example, y from 5 to 0 against yTOP 8 and yBOT 2 becomes 5..2.
                If y1 <= R.yTOP And y1 > R.yBOT Then
                    ret(0).y1 = R.yBOT
                Else
                    ret(0).y2 = R.yTOP
                End If

            ElseIf y1 < y2 Then

                If y2 > R.yTOP And y1 < R.yBOT Then
                    ret(0).y1 = R.yTOP
                    ret.Add(Clone)
                    ret(1).y2 = R.yBOT
                    ret(1).y1 = y1

                    Return ret

                End If

                If y2 <= R.yTOP And y2 > R.yBOT Then
                    ret(0).y2 = R.yBOT
                Else
                    ret(0).y1 = R.yTOP
                End If

            Else

                ' HORIZONTAL

                If x1 > x2 Then
                    ' The same split for a segment running right to left. For example, x from 10
                    ' to 0 against xLeft 3 and xRight 6 gives 10..6 and 3..0.
                    If x2 < R.xLeft And x1 > R.xRight Then
                        ret(0).x2 = R.xRight
                        ret.Add(Clone)
                        ret(1).x1 = R.xLeft
                        ret(1).x2 = x2
                    ElseIf x1 > R.xRight Then
                        ret(0).x2 = R.xRight
                    Else
                        ret(0).x1 = R.xLeft
                    End If

                    Return ret

                End If

                ' Example: y=5, x from 0 to 10, against xLeft 3 and xRight 6. This gives 0..3 and
                ' 6..10.
                If x1 < R.xLeft And x2 > R.xRight Then
                    ' From here on, the split and trims for horizontal lines treat x1 as the left
                    ' end and x2 as the right end.
                    ret(0).x2 = R.xLeft
                    ret.Add(Clone)
                    ret(1).x1 = R.xRight
                    ret(1).x2 = x2

                    Return ret

                End If

                ' Only one end is covered. If the left end is outside, the right end is pulled
                ' back to xLeft; otherwise the left end is pushed to xRight.
                If x1 < R.xLeft And x2 >= R.xLeft Then
                    ret(0).x2 = R.xLeft
                Else
                    ret(0).x1 = R.xRight
                End If

            End If

            Return ret

        End Function

    End Class

End Module
End Namespace
