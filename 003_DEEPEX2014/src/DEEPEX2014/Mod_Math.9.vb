' Geometry helpers for planes, vectors and 2D point paths. Plane holds a point and a direction (i,
' j, k) and can shift itself or rebuild as a vertical plane through two nodes. Plane3D stores the
' normal and constant of a plane through three nodes. The module functions cut a polyline at an
' intersection, lift points that lie below a baseline, and round coordinates in place. No state is
' shared between them.
Option Explicit On
Imports System.Math
Imports DEEPEX2014.MOD_NodeClass
Namespace DEEPEX2014
Partial Module Mod_Math


    Public Class Plane
        Public Name As String
        Public x As Double
        Public y As Double
        Public z As Double
        Public i As Double
        Public j As Double
        Public k As Double


        ''' <summary>
        ''' Moves the point along (i, j, k) by OFF. The shift equals OFF only when (i, j, k) has
        ''' unit length. For example, i=0.6, j=0.8 and OFF=5 add 3 to x and 4 to y.
        ''' </summary>
        Public Sub ParallelOffset(OFF)
            x += i * OFF
            y += j * OFF
            z += k * OFF
        End Sub


        ''' <summary>
        ''' k is set to 0, so the direction stays horizontal. If the angle lookup throws, the
        ''' exception is swallowed: x, y and z have already moved to N1, but i and j keep their old
        ''' values.
        ''' </summary>
        Public Sub SetVerticalFromTwoPoints(N1 As NODE, N2 As NODE)
            x = N1.X
            y = N1.Y
            z = N1.Z

            k = 0
            Try
                'takes the angle that the 2 points create
                Dim angle As Double = FindAnglefromX(N2.X, N2.Y, N1.X, N1.Y)

                'Adjust by -90 degrees in order to have the vertical
                angle += -PI / 2
                'create the i j  direction cosines from the adjusted angle
                i = Cos(angle)
                j = Sin(angle)
            Catch ex As Exception

            End Try
        End Sub
    End Class

    Public Class VectorOperations
        ''' <summary>
        ''' Divides the cross product by its length. If v1 and v2 are parallel, the length is 0 and
        ''' every component becomes NaN.
        ''' </summary>
        Public Shared Function GetNormalUnitVector(v1() As Double, v2() As Double) As Double()
            Dim CrossProduct() As Double = LinearAlgebra3D.crossproduct3D(v1, v2)
            Dim modulus As Double = Math.Sqrt(LinearAlgebra3D.dotproduct3D(CrossProduct, CrossProduct))
            Dim NormalUnit() As Double = {CrossProduct(0) / modulus, CrossProduct(1) / modulus, CrossProduct(2) / modulus}
            Return NormalUnit
        End Function
    End Class


    Public Class Plane3D
        Public Property N1 As Node3D
        Public Property N2 As Node3D
        Public Property N3 As Node3D
        Public Property Normal As Node3D
        Public Property D As Double

        ''' <summary>
        ''' Normal is not normalised; its length is twice the triangle's area. D makes Normal·P + D
        ''' equal 0 for every point P on the plane. For example, (0,0,0), (1,0,0), (0,1,0) give
        ''' Normal (0,0,1) and D 0. Three collinear nodes give a zero normal.
        ''' </summary>
        Public Sub New(node1 As Node3D, node2 As Node3D, node3 As Node3D)
            Me.N1 = node1.Clone
            Me.N2 = node2.Clone
            Me.N3 = node3.Clone

            ' Vektorer for to linjer i planet
            Dim v1 As New Node3D(node2.X - node1.X, node2.Y - node1.Y, node2.Z - node1.Z)
            Dim v2 As New Node3D(node3.X - node1.X, node3.Y - node1.Y, node3.Z - node1.Z)

            ' Kryssproduktet av v1 og v2 gir normalvektoren for planet
            Me.Normal = New Node3D(v1.Y * v2.Z - v1.Z * v2.Y, v1.Z * v2.X - v1.X * v2.Z, v1.X * v2.Y - v1.Y * v2.X)

            ' D - konstant
            Me.D = -(Me.Normal.X * node1.X + Me.Normal.Y * node1.Y + Me.Normal.Z * node1.Z)
        End Sub
    End Class

    Public Structure IntersectionInfo
        Public Point As Dpoint
        Public PathPosition As Double
        Public CutSegmentIndex As Integer
    End Structure

    ''' <summary>
    ''' The segment index is Floor(PathPosition); CutSegmentIndex is not read. For example,
    ''' PathPosition 2.4 with cutOnLeft gives the cut point followed by points 3 to the end;
    ''' otherwise it gives points 0 to 2 followed by the cut point.
    ''' </summary>
    Public Function BuildCutPath(originalPath As List(Of Dpoint), cuttingIntersection As IntersectionInfo, cutOnLeft As Boolean) As List(Of Dpoint)
        Dim cutPath As New List(Of Dpoint)
        Dim cutSegmentIndex As Double = cuttingIntersection.PathPosition
        Dim cutPoint As Dpoint = cuttingIntersection.Point

        ' Trim start geometri
        If cutOnLeft Then
            ' 1. Add the cut point first (start of new path)
            cutPath.Add(cutPoint)

            ' 2. Add all points after the cut segment
            For i As Integer = CInt(Math.Floor(cutSegmentIndex) + 1) To originalPath.Count - 1
                cutPath.Add(originalPath(i))
            Next
        Else
            ' Slice til poenget
            For i As Integer = 0 To CInt(Math.Floor(cutSegmentIndex))
                cutPath.Add(originalPath(i))
            Next
            cutPath.Add(cutPoint)
        End If
        ' Return done path
        Return cutPath
    End Function

    ''' <summary>
    ''' Raises each point to the baseline's Y at the same X when the point lies below it. For
    ''' example, (5,1) under a baseline at Y=3 becomes (5,3). Points with no baseline value are kept
    ''' unchanged. When the guard fails, the input list itself is returned rather than a new one.
    ''' </summary>
    Public Function AdjustPathPointsToBaseline(dpPath As List(Of Dpoint), BaseLine As List(Of Dpoint)) As List(Of Dpoint)
        If dpPath Is Nothing OrElse dpPath.Count = 0 OrElse BaseLine Is Nothing OrElse BaseLine.Count < 2 Then
            Return dpPath
        End If


        Dim adjustedPath As New List(Of Dpoint)
        Dim StartIndex As Integer = 0

        For idx As Integer = 0 To dpPath.Count - 1
            Dim pt As Dpoint = dpPath(idx)
            ' Hent Y på BaseLine ved samme X
            Dim baseYAtX As Double = 0
            ' StartIndex is passed on every call, so the lookup can continue from an earlier
            ' position when points are ordered by X.
            Dim foundBase As Boolean = Find_VALatX(BaseLine, pt.X, baseYAtX, StartIndex)

            If foundBase Then
                If pt.Y < baseYAtX Then
                    ' Korrigerer Y
                    Dim corrected As New Dpoint() With {.X = pt.X, .Y = baseYAtX}
                    adjustedPath.Add(corrected)
                Else
                    adjustedPath.Add(pt)
                End If
            Else
                ' Hvis ingen base funnet, behold punktet
                adjustedPath.Add(pt)
            End If
        Next

        Return adjustedPath
    End Function

    ''' <summary>
    ''' Replaces each element with a new Dpoint holding only the rounded X and Y. Math.Round rounds
    ''' midpoints to even, so 2.5 with iR=0 gives 2.
    ''' </summary>
    Public Sub RoundCoordinatesDpoint(ByRef L() As ModMain.Dpoint, ByVal iR As Integer)
        If L Is Nothing Then Exit Sub
        If L.GetUpperBound(0) < 0 Then Exit Sub
        Dim i As Integer
        For i = 0 To L.GetUpperBound(0)
            L(i) = New Dpoint() With {
                .X = Math.Round(L(i).X, iR),
                .Y = Math.Round(L(i).Y, iR)
            }
        Next
    End Sub

    ''' <summary>
    ''' Same rounding as the array overload, applied to each list element in place.
    ''' </summary>
    Public Sub RoundCoordinatesDpoint(ByRef L As List(Of ModMain.Dpoint), ByVal iR As Integer)
        If L Is Nothing Then Exit Sub
        If L.Count = 0 Then Exit Sub
        Dim i As Integer
        For i = 0 To L.Count - 1
            L(i) = New Dpoint() With {
                .X = Math.Round(L(i).X, iR),
                .Y = Math.Round(L(i).Y, iR)
            }
        Next
    End Sub


End Module

End Namespace
