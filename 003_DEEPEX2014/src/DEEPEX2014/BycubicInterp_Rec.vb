' Fits a bicubic surface z = [x³ x² x 1]·F·[y³ y² y 1]ᵀ through sixteen mesh points on a
' four-by-four grid of distinct x and y values, then evaluates it and splits it into triangles.
' The constructor runs the fit. It collects the distinct coordinates into Xvals and Yvals, sorts
' them, takes the bounds from their ends and solves the coefficient matrix into Fun. Get_Z_for_XY
' and GenTrianglesfromGrid read Fun and the bounds, so their results only mean something after a
' point list has been fitted.
Imports dxSectionTriangulator
Imports MathNet.Numerics
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double

Namespace DEEPEX2014
Public Class BycubicInterp_Rec

    Public Xmin As Double
    Public Xmax As Double
    Public Ymin As Double
    Public Ymax As Double

    Public Xvals As New List(Of Double)
    Public Yvals As New List(Of Double)

    ''' <summary>
    ''' Coefficient matrix: the row index runs over the powers of x from 3 down to 0, and the column
    ''' index over the powers of y in the same way.
    ''' </summary>
    Public Fun As New DenseMatrix(4, 4)

    ''' <summary>
    ''' GenTrianglesfromGrid appends to this list and nothing in this class clears it, so repeated
    ''' calls accumulate triangles.
    ''' </summary>
    Public GenTriangles As New List(Of surfaceTriangle)

    Sub New()

    End Sub
    Sub New(ByRef MeshPoints As List(Of surfacePoint))
        CreateFunctionForSquare(MeshPoints)

    End Sub
    ''' <summary>
    ''' Relies on Xvals and Yvals already being sorted ascending, so the first and last entries are
    ''' the extremes.
    ''' </summary>
    Private Sub GetMinMaxVars()
        Xmin = Xvals(0)
        Xmax = Xvals(Xvals.Count - 1)
        Ymin = Yvals(0)
        Ymax = Yvals(Yvals.Count - 1)
    End Sub
    Function IsInRec(ByRef X As Double, ByRef Y As Double) As Boolean
        ' Bounds are inclusive, so points on the rectangle's edges count as inside.
        If Xmin <= X And Xmax >= X And Ymin <= Y And Ymax >= Y Then Return True Else Return False
    End Function
    Function Get_Z_for_XY(ByRef X As Double, ByRef Y As Double)
        If Xmin <= X And Xmax >= X And Ymin <= Y And Ymax >= Y Then
            Dim Xs As New DenseVector({X * X * X, X * X, X, 1})
            Dim Ys As New DenseVector({Y * Y * Y, Y * Y, Y, 1})
            ' The x-power row times Fun gives a vector whose dot product with the y powers is the
            ' height. At a node (Xvals(i), Yvals(k)) the Vandermonde factors cancel, so the fitted
            ' z comes back exactly.
            Dim Z As Double = Xs * Fun * Ys

            Return Z
        Else
            ' Outside the fitted rectangle no extrapolation is attempted and Nothing is returned.
            Return Nothing
        End If
    End Function
    Sub GenTrianglesfromGrid(ByRef NumberOfSquares As Integer)
        ' Index 3 is the last of the four sorted values, so the grid spans the whole fitted
        ' rectangle.
        Dim GridX As List(Of Double) = GenerateGrid(Xvals(0), Xvals(3), NumberOfSquares)
        Dim GridY As List(Of Double) = GenerateGrid(Yvals(0), Yvals(3), NumberOfSquares)

        Dim GridsPoints As New List(Of surfacePoint)
        For i = 0 To GridX.Count - 1
            For k = 0 To GridY.Count - 1
                GridsPoints.Add(New surfacePoint(i + k, GridX(i), GridY(k), Get_Z_for_XY(GridX(i), GridY(k))))
                ' Only nodes off the last row and column start a cell, which gives
                ' NumberOfSquares² cells.
                If i < GridX.Count - 1 And k < GridY.Count - 1 Then
                    Dim P1 As New surfacePoint(0, GridX(i), GridY(k), Get_Z_for_XY(GridX(i), GridY(k)))
                    Dim P2 As New surfacePoint(0, GridX(i + 1), GridY(k), Get_Z_for_XY(GridX(i + 1), GridY(k)))
                    Dim P3 As New surfacePoint(0, GridX(i), GridY(k + 1), Get_Z_for_XY(GridX(i), GridY(k + 1)))
                    Dim P4 As New surfacePoint(0, GridX(i + 1), GridY(k + 1), Get_Z_for_XY(GridX(i + 1), GridY(k + 1)))

                    ' Each cell is split along its P2–P3 diagonal into two triangles that share
                    ' that edge.
                    Dim TRG1 As New surfaceTriangle(0, P1, P2, P3)

                    Dim TRG2 As New surfaceTriangle(1, P2, P4, P3)

                    GenTriangles.Add(TRG1)
                    GenTriangles.Add(TRG2)

                End If
            Next
        Next


    End Sub

    Private Sub CreateFunctionForSquare(ByRef MeshPoints As List(Of surfacePoint))
        Xvals.Clear()
        Yvals.Clear()
        ' Exact equality decides whether a coordinate is new, so values that differ only by
        ' rounding become separate grid lines.
        For i = 0 To MeshPoints.Count - 1
            For k = 0 To Xvals.Count - 1
                If Xvals(k) = MeshPoints(i).x Then GoTo GoToNextX
            Next
            Xvals.Add(MeshPoints(i).x)
GoToNextX:
            For k = 0 To Yvals.Count - 1
                If Yvals(k) = MeshPoints(i).y Then GoTo GoToNextY
            Next
            Yvals.Add(MeshPoints(i).y)
GoToNextY:
        Next
        ShortVariables(Xvals)
        ShortVariables(Yvals)
        GetMinMaxVars()

        ' Createtable builds the Vandermonde matrix with one row per sorted value. Inverting it
        ' needs four distinct values, and more than four would overrun the 4×4 matrix.
        Dim Wan As DenseMatrix = Createtable(Xvals).Inverse
        Dim Wam As DenseMatrix = Createtable(Yvals).Transpose.Inverse
        Dim ZW As DenseMatrix = CreateZtable(MeshPoints, Xvals, Yvals)
        ' With Z(i,k) the height at (x_i, y_k), F = Vx⁻¹·Z·(Vyᵀ)⁻¹ makes Vx·F·Vyᵀ equal Z, which
        ' is the interpolation condition at all sixteen nodes.
        Dim F As DenseMatrix = Wan * ZW * Wam

        Fun = F

    End Sub
    Private Function CreateZtable(ByRef MeshPoints As List(Of surfacePoint), ByRef Xvals As List(Of Double), ByRef Yvals As List(Of Double))
        Dim ZW As New DenseMatrix(4, 4)

        For i = 0 To Xvals.Count - 1
            For k = 0 To Yvals.Count - 1
                For p = 0 To MeshPoints.Count - 1
                    ' A node with no matching mesh point keeps a height of 0, and a duplicated
                    ' node takes the z of the last matching point.
                    If Xvals(i) = MeshPoints(p).x And MeshPoints(p).y = Yvals(k) Then
                        ZW(i, k) = MeshPoints(p).z
                    End If
                Next
            Next
        Next
        Return ZW
    End Function
    Private Function Createtable(ByRef Values As List(Of Double)) As DenseMatrix
        Dim Wm As New DenseMatrix(4, 4)

        For i = 0 To Values.Count - 1
            Dim X As Double = Values(i)
            Wm(i, 0) = X * X * X
            Wm(i, 1) = X * X
            Wm(i, 2) = X
            Wm(i, 3) = 1
        Next
        Return Wm
    End Function

    Private Sub ShortVariables(ByRef ListToShort As List(Of Double))
        Dim TemVal As Double
        ' For each position, any later smaller element is swapped in, which leaves the list
        ' ascending. For example, 3,1,2 becomes 1,3,2 and then 1,2,3.
        For i = 0 To ListToShort.Count - 1
            For k = i To ListToShort.Count - 1
                If ListToShort(k) < ListToShort(i) Then
                    TemVal = ListToShort(i)
                    ListToShort(i) = ListToShort(k)
                    ListToShort(k) = TemVal
                End If
            Next
        Next
    End Sub


    Private Function GenerateGrid(ByRef GridMinValue As Double, ByRef GridMaxValue As Double, ByRef NumberOfSquares As Double) As List(Of Double)
        ' For example, min 0, max 10 and 4 squares give a step of 2.5 and the nodes 0, 2.5, 5,
        ' 7.5, 10.
        Dim Length As Double = (GridMaxValue - GridMinValue) / NumberOfSquares
        Dim GridValues As New List(Of Double)
        For i As Integer = 0 To NumberOfSquares
            ' The last node is set to the maximum itself so accumulated rounding cannot push it
            ' past the edge, where Get_Z_for_XY would reject it.
            GridValues.Add(If(i = NumberOfSquares, GridMaxValue, GridMinValue + Length * i))
        Next
        Return GridValues
    End Function
End Class
End Namespace
