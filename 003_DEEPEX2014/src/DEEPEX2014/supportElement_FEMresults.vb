' Holds force, moment, reaction and displacement results for one support element at a set of
' points, kept twice: sparse node values in the _fem arrays and a denser set in the plain arrays.
' calculateDenseResults builds the dense set by placing evenly spaced points between consecutive
' _fem nodes and filling each quantity through the ...or lookup methods. Those methods locate a
' point by its x-z distance from the first point and interpolate between the bracketing _fem
' nodes. The get methods without the or suffix do the same lookup against the dense arrays, and
' the Mmax-style functions scan the dense arrays for extremes. redimOriginalResults and
' calcLiOriginal must run, and the _fem arrays be filled, before calculateDenseResults;
' ReverseMomentsShears and MultMomentsShears then change the dense values in place.
Namespace DEEPEX2014
Public Class supportElement_FEMresults
    ''' <summary>
    ''' Project settings supplied by the constructor; in this class only getDzor reads it, for its
    ''' ConvDX and ConvLD factors.
    ''' </summary>
    Friend ProjectInfo As MODprojectInfo.ProjectInformation
    ''' <summary>
    ''' Coordinates of the dense points; x and z drive every distance lookup, while y is only
    ''' interpolated and stored.
    ''' </summary>
    Public x() As Double
    Public y() As Double
    Public z() As Double
    ''' <summary>
    ''' Distance of each dense point from point 0 in the x-z plane, filled by calcLi; the lookups
    ''' expect it to rise from one index to the next.
    ''' </summary>
    Public Li() As Double
    Public dx() As Double
    Public dy() As Double
    Public dz() As Double
    ''' <summary>
    ''' Each t/b pair holds a top and a bottom value at a point, so a node can carry a jump; the
    ''' between-node cases of the lookups give both outputs one value.
    ''' </summary>
    Public Mt() As Double
    Public Mb() As Double
    Public Qt() As Double
    Public Qb() As Double
    Public Nt() As Double
    Public Nb() As Double
    ''' <summary>
    ''' The Y-suffixed arrays hold a second set of moments and shears; MultMomentsShears scales
    ''' them, but ReverseMomentsShears leaves them unchanged.
    ''' </summary>
    Public MtY() As Double
    Public MbY() As Double
    Public QtY() As Double
    Public QbY() As Double
    ''' <summary>
    ''' Ryt and Ryb are negated by ReverseMomentsShears but are not scaled by MultMomentsShears.
    ''' </summary>
    Public Ryt() As Double
    Public Ryb() As Double
    Public Rxt() As Double
    Public Rxb() As Double
    Public Rfx() As Double
    Public Rfy() As Double
    ''' <summary>
    ''' Constant rate applied between nodes: shear changes linearly with it and moment quadratically
    ''' in getQ, getM, getQor, getQory, getMor and getMorY. It stays 0 unless a caller sets it.
    ''' </summary>
    Public wo As Double
    'ORIGINAL RESULTS
    Public x_fem() As Double
    ''' <summary>
    ''' The _fem arrays are the sparse node results that calculateDenseResults and the ...or methods
    ''' read, so they must be filled before either runs.
    ''' </summary>
    Public y_fem() As Double
    Public z_fem() As Double
    Public Li_fem() As Double
    Public dx_fem() As Double
    Public dz_fem() As Double
    ''' <summary>
    ''' Node rotations, read only as the slope terms of the cubic interpolation in getDzor and
    ''' getDzorSplines.
    ''' </summary>
    Public ry_fem() As Double
    Public Mt_fem() As Double
    Public Mb_fem() As Double
    Public Qt_fem() As Double
    Public Qb_fem() As Double
    Public Nt_fem() As Double
    Public Nb_fem() As Double
    Public Ryt_fem() As Double
    Public Ryb_fem() As Double
    Public Rxt_fem() As Double
    Public Rxb_fem() As Double
    Public Rfx_fem() As Double
    Public Rfy_fem() As Double
    Public dy_fem() As Double
    Public Mty_fem() As Double
    Public Mby_fem() As Double
    Public Qty_fem() As Double
    Public Qby_fem() As Double

    Friend Sub New(ByVal ProjectInfo As MODprojectInfo.ProjectInformation)
        Me.ProjectInfo = ProjectInfo
    End Sub
    ''' <summary>
    ''' Allocates every dense array with nf entries, indices 0 to nf-1, discarding earlier contents
    ''' and leaving zeros; nf is untyped, so nf - 1 is evaluated at run time.
    ''' </summary>
    Public Sub redimResults(ByVal nf)
        ReDim x(nf - 1), y(nf - 1), z(nf - 1), dx(nf - 1), dy(nf - 1), dz(nf - 1), Li(nf - 1), _
        Mt(nf - 1), Mb(nf - 1), Qt(nf - 1), Qb(nf - 1), _
        Nt(nf - 1), Nb(nf - 1), Ryt(nf - 1), Ryb(nf - 1), _
        Rxt(nf - 1), Rxb(nf - 1), Rfx(nf - 1), Rfy(nf - 1), _
        MtY(nf - 1), MbY(nf - 1), QtY(nf - 1), QbY(nf - 1)

    End Sub

    Public Sub calcLi()
        'calcola ascissa curvilinee a partire dalla coordinate
        Dim i As Integer
        ' Li(0) keeps the zero from ReDim. Every other entry is the straight distance from point
        ' 0, not a sum of segment lengths: with point 0 at (0,0) and point 1 at (3,4), Li(1) = 5.
        For i = 1 To x.GetUpperBound(0)
            Li(i) = System.Math.Sqrt((x(i) - x(0)) ^ 2 + (z(i) - (z(0))) ^ 2)
        Next
    End Sub
    Public Sub ReverseMomentsShears()
        ' Only Mt is tested for Nothing, so Mb, Qt, Qb, Ryt and Ryb must be allocated whenever Mt
        ' is. Each value is negated in place, so a second call restores the first.
        If Mt Is Nothing Then Exit Sub
        For i = 0 To x.GetUpperBound(0)
            Mt(i) = Mt(i) * -1
            Mb(i) = Mb(i) * -1
            Qt(i) = Qt(i) * -1
            Qb(i) = Qb(i) * -1
            Ryb(i) = Ryb(i) * -1
            Ryt(i) = Ryt(i) * -1
        Next
    End Sub
    ''' <summary>
    ''' Scales both moment and shear sets and both axial arrays in place; FS 1.5 turns an Mt of 10
    ''' into 15. Reactions and displacements keep their values, and FS itself is left unchanged.
    ''' </summary>
    Public Sub MultMomentsShears(ByRef FS As Double)
        If Mt Is Nothing Then Exit Sub
        For i = 0 To x.GetUpperBound(0)
            Mt(i) = Mt(i) * FS
            Mb(i) = Mb(i) * FS
            Qt(i) = Qt(i) * FS
            Qb(i) = Qb(i) * FS
            MtY(i) = MtY(i) * FS
            MbY(i) = MbY(i) * FS
            QtY(i) = QtY(i) * FS
            QbY(i) = QbY(i) * FS
            Nt(i) = Nt(i) * FS
            Nb(i) = Nb(i) * FS
        Next
    End Sub
    Public Sub CalculateReactionPressurefromForce()
    End Sub
    ''' <summary>
    ''' Finds the segment of the dense Li that holds the point's distance from point 0 and returns
    ''' dx there. A match at either end node returns that node's value, and a point strictly inside
    ''' is interpolated linearly: Li 2 and 4 with dx 10 and 20 at distance 3 gives 10 + (1/2)*10 =
    ''' 15. If no segment matches, dxa keeps its value on entry.
    ''' </summary>
    Public Sub getDx(ByRef dxa As Double, ByRef xo As Double, ByRef zo As Double)
        'TROVO Li CORRIPONDENTE A XO ZO'
        'TROVO LI CORRISPONDE ALLE II RIPETA (LI E LI_2)
        'ALL'INTERNO
        'DXA=A*DXJ+(1-A)*DXJ_2
        Dim Li_current As Double
        Li_current = System.Math.Sqrt((xo - x(0)) ^ 2 + (zo - z(0)) ^ 2)
        For i = 0 To x.GetUpperBound(0) - 1
            ' Rounding both sides to 6 decimals lets a point within rounding of a node count as
            ' the node rather than fall into the interior branch.
            If System.Math.Round(Li_current, 6) = System.Math.Round(Li(i), 6) Then
                dxa = dx(i)
                Exit For
            ElseIf System.Math.Round(Li_current, 6) > System.Math.Round(Li(i), 6) And System.Math.Round(Li_current, 6) < System.Math.Round(Li(i + 1), 6) Then
                dxa = dx(i) + (Li_current - Li(i)) / (Li(i + 1) - Li(i)) * (dx(i + 1) - dx(i))
                Exit For
            ElseIf System.Math.Round(Li_current, 6) = System.Math.Round(Li(i + 1), 6) Then
                dxa = dx(i + 1)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same lookup and linear interpolation as getDx, applied to dz.
    ''' </summary>
    Public Sub getDz(ByRef dza As Double, ByRef xo As Double, ByRef zo As Double)
        Dim Li_current As Double
        Li_current = System.Math.Sqrt((xo - x(0)) ^ 2 + (zo - z(0)) ^ 2)
        For i = 0 To x.GetUpperBound(0) - 1
            If System.Math.Round(Li_current, 6) = System.Math.Round(Li(i), 6) Then
                dza = dz(i)
                Exit For
            ElseIf System.Math.Round(Li_current, 6) > System.Math.Round(Li(i), 6) And System.Math.Round(Li_current, 6) < System.Math.Round(Li(i + 1), 6) Then
                dza = dz(i) + (Li_current - Li(i)) / (Li(i + 1) - Li(i)) * (dz(i + 1) - dz(i))
                Exit For
            ElseIf System.Math.Round(Li_current, 6) = System.Math.Round(Li(i + 1), 6) Then
                dza = dz(i + 1)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' A node match returns that node's top and bottom axial values; inside a segment both outputs
    ''' take Nt of the left node, so N is held constant between nodes.
    ''' </summary>
    Public Sub getN(ByRef Ntop As Double, ByRef Nbot As Double, ByRef xo As Double, ByRef zo As Double)
        'SPLINES?
        Dim Li_current As Double
        Li_current = System.Math.Sqrt((xo - x(0)) ^ 2 + (zo - z(0)) ^ 2)
        For i = 0 To x.GetUpperBound(0) - 1
            If System.Math.Round(Li_current, 6) = System.Math.Round(Li(i), 6) Then
                Ntop = Nt(i)
                Nbot = Nb(i)
                Exit For
            ElseIf System.Math.Round(Li_current, 6) > System.Math.Round(Li(i), 6) And System.Math.Round(Li_current, 6) < System.Math.Round(Li(i + 1), 6) Then
                Ntop = Nt(i)
                Nbot = Nt(i)
                Exit For
            ElseIf System.Math.Round(Li_current, 6) = System.Math.Round(Li(i + 1), 6) Then
                Ntop = Nt(i + 1)
                Nbot = Nb(i + 1)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns one value: Rxt of the node at a left-end match, Rxb of the node at a right-end
    ''' match, and inside a segment a straight line from Rxt(i) to Rxb(i+1).
    ''' </summary>
    Public Sub getHreaction(ByRef Hreaction As Double, ByRef xo As Double, ByRef zo As Double)
        'SPLINES?
        Dim Li_current As Double
        Li_current = System.Math.Sqrt((xo - x(0)) ^ 2 + (zo - z(0)) ^ 2)
        For i = 0 To x.GetUpperBound(0) - 1
            If System.Math.Round(Li_current, 6) = System.Math.Round(Li(i), 6) Then
                Hreaction = Rxt(i)
                Exit For
            ElseIf System.Math.Round(Li_current, 6) > System.Math.Round(Li(i), 6) And System.Math.Round(Li_current, 6) < System.Math.Round(Li(i + 1), 6) Then
                Hreaction = Rxt(i) + (Li_current - Li(i)) / (Li(i + 1) - Li(i)) * (Rxb(i + 1) - Rxt(i))
                Exit For
            ElseIf System.Math.Round(Li_current, 6) = System.Math.Round(Li(i + 1), 6) Then
                Hreaction = Rxb(i + 1)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Inside a segment shear starts at the left node's top value and grows by wo per unit
    ''' distance: Qt 2, wo 1 and 1.5 past the node gives 3.5, which both outputs receive.
    ''' </summary>
    Public Sub getQ(ByRef Qtop As Double, ByRef Qbot As Double, ByRef xo As Double, ByRef zo As Double)
        'SPLINES?
        Dim Li_current As Double
        Li_current = System.Math.Sqrt((xo - x(0)) ^ 2 + (zo - z(0)) ^ 2)
        For i = 0 To x.GetUpperBound(0) - 1
            If System.Math.Round(Li_current, 6) = System.Math.Round(Li(i), 6) Then
                Qtop = Qt(i)
                Qbot = Qb(i)
                Exit For
            ElseIf System.Math.Round(Li_current, 6) > System.Math.Round(Li(i), 6) And System.Math.Round(Li_current, 6) < System.Math.Round(Li(i + 1), 6) Then
                Qtop = Qt(i) + (wo * (Li_current - Li(i)))
                Qbot = Qtop
                Exit For
            ElseIf System.Math.Round(Li_current, 6) = System.Math.Round(Li(i + 1), 6) Then
                Qtop = Qt(i + 1)
                Qbot = Qb(i + 1)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Inside a segment the moment is Mt(i) - Qt(i)*d - wo*d^2/2, with d the distance past node i:
    ''' Mt 10, Qt 2, wo 1 and d 1 give 7.5.
    ''' </summary>
    Public Sub getM(ByRef mtop As Double, ByRef mbot As Double, ByRef xo As Double, ByRef zo As Double)
        'SPLINES?
        Dim Li_Current As Double
        Li_Current = System.Math.Sqrt((xo - x(0)) ^ 2 + (zo - z(0)) ^ 2)
        For i = 0 To x.GetUpperBound(0) - 1
            If System.Math.Round(Li_Current, 6) = System.Math.Round(Li(i), 6) Then
                mtop = Mt(i)
                mbot = Mb(i)
                Exit For
            ElseIf System.Math.Round(Li_Current, 6) > System.Math.Round(Li(i), 6) And System.Math.Round(Li_Current, 6) < System.Math.Round(Li(i + 1), 6) Then
                mtop = Mt(i) - (Qt(i) * (Li_Current - Li(i))) - (wo * (Li_Current - Li(i)) ^ 2) / 2
                mbot = mtop

                Exit For
            ElseIf System.Math.Round(Li_Current, 6) = System.Math.Round(Li(i + 1), 6) Then
                mtop = Mt(i + 1)
                mbot = Mb(i + 1)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Inside a segment the top values of both nodes are interpolated linearly and both outputs get
    ''' the result; node matches keep that node's separate top and bottom values.
    ''' </summary>
    Public Sub getReactionY(ByRef rtop As Double, ByRef rbot As Double, ByRef xo As Double, ByRef zo As Double)
        'SPLINES?
        Dim Li_current As Double
        Li_current = System.Math.Sqrt((xo - x(0)) ^ 2 + (zo - z(0)) ^ 2)
        For i = 0 To x.GetUpperBound(0) - 1
            If System.Math.Round(Li_current, 6) = System.Math.Round(Li(i), 6) Then
                rtop = Ryt(i)
                rbot = Ryb(i)
                Exit For
            ElseIf System.Math.Round(Li_current, 6) > System.Math.Round(Li(i), 6) And System.Math.Round(Li_current, 6) < System.Math.Round(Li(i + 1), 6) Then
                rtop = Ryt(i) + (Li_current - Li(i)) / (Li(i + 1) - Li(i)) * (Ryt(i + 1) - Ryt(i))
                rbot = rtop
                Exit For
            ElseIf System.Math.Round(Li_current, 6) = System.Math.Round(Li(i + 1), 6) Then
                rtop = Ryt(i + 1)
                rbot = Ryb(i + 1)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Scans Mt and then Mb for the largest value, starting from -10000000. When nothing exceeds
    ''' that start, including when both arrays are empty (upper bound -1), it returns 0. No return
    ''' type is declared, so the result is an Object.
    ''' </summary>
    Public Function Mmax()
        Dim valmax As Double = -10000000
        For i = 0 To Mt.GetUpperBound(0)
            valmax = System.Math.Max(valmax, Mt(i))
        Next
        For i = 0 To Mb.GetUpperBound(0)
            valmax = System.Math.Max(valmax, Mb(i))
        Next
        If valmax = -10000000 Then
            Return 0
        Else
            Return valmax
        End If
    End Function
    ''' <summary>
    ''' Mirror of Mmax over Mt and Mb, starting from 10000000 and returning 0 when nothing falls
    ''' below it.
    ''' </summary>
    Public Function Mmin()
        Dim valmin As Double = 10000000
        For i = 0 To Mt.GetUpperBound(0)
            valmin = System.Math.Min(valmin, Mt(i))
        Next
        For i = 0 To Mb.GetUpperBound(0)
            valmin = System.Math.Min(valmin, Mb(i))
        Next
        If valmin = 10000000 Then
            Return 0
        Else
            Return valmin
        End If
    End Function
    ''' <summary>
    ''' Same scan as Mmax, over the shears Qt and Qb.
    ''' </summary>
    Public Function Vmax()
        Dim valmax As Double = -10000000
        For i = 0 To Qt.GetUpperBound(0)
            valmax = System.Math.Max(valmax, Qt(i))
        Next
        For i = 0 To Qb.GetUpperBound(0)
            valmax = System.Math.Max(valmax, Qb(i))
        Next
        If valmax = -10000000 Then
            Return 0
        Else
            Return valmax
        End If
    End Function
    ''' <summary>
    ''' Smallest shear over Qt and Qb, or 0 when none is below 10000000.
    ''' </summary>
    Public Function Vmin()
        Dim valmin As Double = 10000000
        For i = 0 To Qt.GetUpperBound(0)
            valmin = System.Math.Min(valmin, Qt(i))
        Next
        For i = 0 To Qb.GetUpperBound(0)
            valmin = System.Math.Min(valmin, Qb(i))
        Next
        If valmin = 10000000 Then
            Return 0
        Else
            Return valmin
        End If
    End Function
    ''' <summary>
    ''' Largest axial value over Nt and Nb, or 0 when none exceeds -10000000.
    ''' </summary>
    Public Function Nmax()
        Dim valmax As Double = -10000000
        For i = 0 To Nt.GetUpperBound(0)
            valmax = System.Math.Max(valmax, Nt(i))
        Next
        For i = 0 To Nb.GetUpperBound(0)
            valmax = System.Math.Max(valmax, Nb(i))
        Next
        If valmax = -10000000 Then
            Return 0
        Else
            Return valmax
        End If
    End Function
    ''' <summary>
    ''' Smallest axial value over Nt and Nb, or 0 when none is below 10000000.
    ''' </summary>
    Public Function Nmin()
        Dim valmin As Double = 10000000
        For i = 0 To Nt.GetUpperBound(0)
            valmin = System.Math.Min(valmin, Nt(i))
        Next
        For i = 0 To Nb.GetUpperBound(0)
            valmin = System.Math.Min(valmin, Nb(i))
        Next
        If valmin = 10000000 Then
            Return 0
        Else
            Return valmin
        End If
    End Function

    ''' <summary>
    ''' Scans the single dx array; an empty array or values all at or below -10000000 give 0.
    ''' </summary>
    Public Function Dxmax()
        Dim valmax As Double = -10000000
        For i = 0 To dx.GetUpperBound(0)
            valmax = System.Math.Max(valmax, dx(i))
        Next
        If valmax = -10000000 Then
            Return 0
        Else
            Return valmax
        End If
    End Function
    ''' <summary>
    ''' Smallest dx, or 0 when empty or when nothing falls below 10000000.
    ''' </summary>
    Public Function Dxmin()
        Dim valmin As Double = 10000000
        For i = 0 To dx.GetUpperBound(0)
            valmin = System.Math.Min(valmin, dx(i))
        Next
        If valmin = 10000000 Then
            Return 0
        Else
            Return valmin
        End If
    End Function
    ''' <summary>
    ''' Largest dz, with the same 0 fallback as Dxmax.
    ''' </summary>
    Public Function Dzmax()
        Dim valmax As Double = -10000000
        For i = 0 To dz.GetUpperBound(0)
            valmax = System.Math.Max(valmax, dz(i))
        Next
        If valmax = -10000000 Then
            Return 0
        Else
            Return valmax
        End If
    End Function
    ''' <summary>
    ''' Smallest dz, with the same 0 fallback as Dxmin.
    ''' </summary>
    Public Function Dzmin()
        Dim valmin As Double = 10000000
        For i = 0 To dz.GetUpperBound(0)
            valmin = System.Math.Min(valmin, dz(i))
        Next
        If valmin = 10000000 Then
            Return 0
        Else
            Return valmin
        End If
    End Function
    'ORIGINAL METHODS
    Public Sub redimOriginalResults(ByVal nf)
        'RESULTS
        ReDim x_fem(nf - 1), y_fem(nf - 1), z_fem(nf - 1), dx_fem(nf - 1), dz_fem(nf - 1), ry_fem(nf - 1), Li_fem(nf - 1), _
       Mt_fem(nf - 1), Mb_fem(nf - 1), Qt_fem(nf - 1), Qb_fem(nf - 1), _
       Nt_fem(nf - 1), Nb_fem(nf - 1), Ryt_fem(nf - 1), Ryb_fem(nf - 1), _
       Rxt_fem(nf - 1), Rxb_fem(nf - 1), Rfx_fem(nf - 1), Rfy_fem(nf - 1), dy_fem(nf - 1), _
       Mty_fem(nf - 1), Mby_fem(nf - 1), Qty_fem(nf - 1), Qby_fem(nf - 1)
    End Sub
    ''' <summary>
    ''' This distance is taken in the x-z plane, as in calcLi. Li_fem(0) keeps the zero from ReDim.
    ''' </summary>
    Public Sub calcLiOriginal()
        'calcola ascissa curvilinee a partire dalla coordinate
        Dim i As Integer
        ' Li_fem must be filled before calculateDenseResults, since every ...or lookup compares
        ' distances against it.
        For i = 1 To x_fem.GetUpperBound(0)
            Li_fem(i) = System.Math.Sqrt((x_fem(i) - x_fem(0)) ^ 2 + (z_fem(i) - (z_fem(0))) ^ 2)
        Next
    End Sub
    ''' <summary>
    ''' Builds nSteps points per _fem segment. With 3 _fem nodes (upper bound 2) and n = 4, the
    ''' dense arrays get 2*4+1 = 9 entries, indices 0 to 8, and point 4 lands exactly on _fem node
    ''' 1. CInt rounds n half to even, so 2.5 becomes 2.
    ''' </summary>
    Public Sub calculateDenseResults(ByVal n)
        'CALCOLA I RISULTATI INTERPOLANDO FRA RISULTATI SPARSI
        Dim nSteps As Integer = CInt(n)
        Dim i As Integer
        Dim j As Integer
        ' Redimensions every dense array and discards earlier dense results; the _fem arrays are
        ' not touched.
        redimResults(x_fem.GetUpperBound(0) * nSteps + 1)

        ' Point 0 copies _fem node 0, so distances later measured from x(0), z(0) are on the same
        ' base as Li_fem.
        x(0) = x_fem(0)
        y(0) = y_fem(0)
        z(0) = z_fem(0)
        Dim count As Integer = 1
        For i = 0 To x_fem.GetUpperBound(0) - 1
            ' j runs from 1 to nSteps, so each segment writes its end node at j = nSteps, and its
            ' start node is already written by the previous segment or as point 0; no point is
            ' written twice.
            For j = 1 To nSteps
                x(count) = x_fem(i) + ((x_fem(i + 1) - x_fem(i)) * j / nSteps)
                z(count) = z_fem(i) + ((z_fem(i + 1) - z_fem(i)) * j / nSteps)
                y(count) = y_fem(i) + ((y_fem(i + 1) - y_fem(i)) * j / nSteps)
                count += 1
            Next
        Next
        ' Fills the dense Li for later getDx-style lookups; the ...or calls below compute their
        ' own distance from x(i) and z(i) and compare it with Li_fem.
        calcLi()
        For i = 0 To x.GetUpperBound(0)
            ' Array elements are passed ByRef, so each call writes straight into Nt(i), Mt(i) and
            ' so on; a point that matches no segment keeps the zero from ReDim.
            getNor(Nt(i), Nb(i), x(i), z(i))
            getMor(Mt(i), Mb(i), x(i), z(i))
            getQor(Qt(i), Qb(i), x(i), z(i))
            getDxor(dx(i), x(i), z(i))
            getDzor(dz(i), x(i), z(i))
            getReactionYor(Ryt(i), Ryb(i), x(i), z(i))
            getMorY(MtY(i), MbY(i), x(i), z(i))
            getQory(QtY(i), QbY(i), x(i), z(i))
            getDyor(dy(i), x(i), z(i))
        Next

    End Sub
    ''' <summary>
    ''' Same lookup as getDx, but the distance is compared with Li_fem and the result taken from
    ''' dx_fem; the distance is still measured from the dense x(0), z(0), which
    ''' calculateDenseResults sets to the first _fem node.
    ''' </summary>
    Public Sub getDxor(ByRef dxa As Double, ByRef xo As Double, ByRef zo As Double)
        'TROVO Li CORRIPONDENTE A XO ZO'
        'TROVO LI CORRISPONDE ALLE II RIPETA (LI E LI_2)
        'ALL'INTERNO
        'DXA=A*DXJ+(1-A)*DXJ_2
        Dim Li_current As Double
        Li_current = System.Math.Sqrt((xo - x(0)) ^ 2 + (zo - z(0)) ^ 2)
        For i = 0 To x.GetUpperBound(0) - 1
            If System.Math.Round(Li_current, 6) = System.Math.Round(Li_fem(i), 6) Then
                dxa = dx_fem(i)
                Exit For
            ElseIf System.Math.Round(Li_current, 6) > System.Math.Round(Li_fem(i), 6) And System.Math.Round(Li_current, 6) < System.Math.Round(Li_fem(i + 1), 6) Then
                dxa = dx_fem(i) + (Li_current - Li_fem(i)) / (Li_fem(i + 1) - Li_fem(i)) * (dx_fem(i + 1) - dx_fem(i))
                Exit For
            ElseIf System.Math.Round(Li_current, 6) = System.Math.Round(Li_fem(i + 1), 6) Then
                dxa = dx_fem(i + 1)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Linear lookup of dy_fem, following the same steps as getDxor.
    ''' </summary>
    Public Sub getDyor(ByRef dya As Double, ByRef xo As Double, ByRef zo As Double)
        Dim Li_current As Double
        Li_current = System.Math.Sqrt((xo - x(0)) ^ 2 + (zo - z(0)) ^ 2)
        For i = 0 To x.GetUpperBound(0) - 1
            If System.Math.Round(Li_current, 6) = System.Math.Round(Li_fem(i), 6) Then
                dya = dy_fem(i)
                Exit For
            ElseIf System.Math.Round(Li_current, 6) > System.Math.Round(Li_fem(i), 6) And System.Math.Round(Li_current, 6) < System.Math.Round(Li_fem(i + 1), 6) Then
                dya = dy_fem(i) + (Li_current - Li_fem(i)) / (Li_fem(i + 1) - Li_fem(i)) * (dy_fem(i + 1) - dy_fem(i))
                Exit For
            ElseIf System.Math.Round(Li_current, 6) = System.Math.Round(Li_fem(i + 1), 6) Then
                dya = dy_fem(i + 1)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Between nodes dz is built from cubic Hermite shape functions using dz_fem at both ends and
    ''' ry_fem as end slopes, so the curve is smooth across nodes; node matches return dz_fem as
    ''' stored.
    ''' </summary>
    Public Sub getDzor(ByRef dza As Double, ByRef xo As Double, ByRef zo As Double)
        Dim Li_current As Double
        Li_current = System.Math.Sqrt((xo - x(0)) ^ 2 + (zo - z(0)) ^ 2)
        For i = 0 To x.GetUpperBound(0) - 1
            If System.Math.Round(Li_current, 6) = System.Math.Round(Li_fem(i), 6) Then
                dza = dz_fem(i)
                Exit For
            ElseIf System.Math.Round(Li_current, 6) > System.Math.Round(Li_fem(i), 6) And System.Math.Round(Li_current, 6) < System.Math.Round(Li_fem(i + 1), 6) Then
                'TROVARE L'INTEPOLAZIONE SPLINES UTILIZZANDO dz e RY_fem
                Dim l As Double
                Dim L_curr As Double
                ' l is the segment length and L_curr the distance past node i; the strict bracket
                ' test above keeps l above zero, so the divisions by l^3 are defined.
                l = Li_fem(i + 1) - Li_fem(i)
                L_curr = Li_current - Li_fem(i)
                Dim v0 As Double
                Dim v1 As Double
                Dim v2 As Double
                Dim v3 As Double
                ' At L_curr = 0 the weights are 1, 0, 0, 0 and at L_curr = l they are 0, 0, 1, 0,
                ' so the curve meets dz_fem at both ends; at the midpoint they are 0.5, l/8, 0.5
                ' and -l/8.
                v0 = (2 * L_curr ^ 3 - 3 * L_curr ^ 2 * l + l ^ 3) / l ^ 3
                v1 = (L_curr ^ 3 * l - 2 * L_curr ^ 2 * l ^ 2 + L_curr * l ^ 3) / l ^ 3
                v2 = (-2 * L_curr ^ 3 + 3 * L_curr ^ 2 * l) / l ^ 3
                v3 = (L_curr ^ 3 * l - L_curr ^ 2 * l ^ 2) / l ^ 3
                'TRASFORMARE IN COORDINATE GLOBALI CONSIDERANDO UNA DEFORMATA TANGENTE
                dza = (v0 * dz_fem(i) * ProjectInfo.ConvDX + v1 * ry_fem(i) + v2 * dz_fem(i + 1) * ProjectInfo.ConvDX + v3 * ry_fem(i + 1)) * ProjectInfo.ConvLD
                Exit For
            ElseIf System.Math.Round(Li_current, 6) = System.Math.Round(Li_fem(i + 1), 6) Then
                dza = dz_fem(i + 1)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same cubic Hermite interpolation as getDzor without the ProjectInfo factors; the weights are
    ''' held in a Single array, so they carry single precision before being combined with the Double
    ''' displacements.
    ''' </summary>
    Public Sub getDzorSplines(ByRef dza As Double, ByRef xo As Double, ByRef zo As Double)
        Dim Li_current As Double
        Dim V(0 To 3) As Single
        Li_current = System.Math.Sqrt((xo - x(0)) ^ 2 + (zo - z(0)) ^ 2)
        For i = 0 To x.GetUpperBound(0) - 1
            If System.Math.Round(Li_current, 6) = System.Math.Round(Li_fem(i), 6) Then
                dza = dz_fem(i)
                Exit For
            ElseIf System.Math.Round(Li_current, 6) > System.Math.Round(Li_fem(i), 6) And System.Math.Round(Li_current, 6) < System.Math.Round(Li_fem(i + 1), 6) Then
                dza = dz_fem(i) + (Li_current - Li_fem(i)) / (Li_fem(i + 1) - Li_fem(i)) * (dz_fem(i + 1) - dz_fem(i))
                Dim t As Double
                Dim l As Double
                t = Li_current - Li_fem(i)
                l = Li_fem(i + 1) - Li_fem(i)
                V(0) = (2 * t ^ 3 - 3 * t ^ 2 * l + l ^ 3) / l ^ 3
                V(1) = (t ^ 3 * l - 2 * t ^ 2 * l ^ 2 + t * l ^ 3) / l ^ 3
                V(2) = (-2 * t ^ 3 + 3 * t ^ 2 * l) / l ^ 3
                V(3) = (t ^ 3 * l - t ^ 2 * l ^ 2) / l ^ 3
                dza = V(0) * dz_fem(i) + V(1) * ry_fem(i) + V(2) * dz_fem(i + 1) + V(3) * ry_fem(i + 1)
                Exit For
            ElseIf System.Math.Round(Li_current, 6) = System.Math.Round(Li_fem(i + 1), 6) Then
                dza = dz_fem(i + 1)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' A node match returns that _fem node's top and bottom axial values; inside a segment both
    ''' outputs take Nt_fem of the left node.
    ''' </summary>
    Public Sub getNor(ByRef Ntop As Double, ByRef Nbot As Double, ByRef xo As Double, ByRef zo As Double)
        'SPLINES?
        Dim Li_current As Double
        Li_current = System.Math.Sqrt((xo - x(0)) ^ 2 + (zo - z(0)) ^ 2)
        For i = 0 To x.GetUpperBound(0) - 1
            If System.Math.Round(Li_current, 6) = System.Math.Round(Li_fem(i), 6) Then
                Ntop = Nt_fem(i)
                Nbot = Nb_fem(i)
                Exit For
            ElseIf System.Math.Round(Li_current, 6) > System.Math.Round(Li_fem(i), 6) And System.Math.Round(Li_current, 6) < System.Math.Round(Li_fem(i + 1), 6) Then
                Ntop = Nt_fem(i)
                Nbot = Nt_fem(i)
                Exit For
            ElseIf System.Math.Round(Li_current, 6) = System.Math.Round(Li_fem(i + 1), 6) Then
                Ntop = Nt_fem(i + 1)
                Nbot = Nb_fem(i + 1)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Inside a segment shear falls from the left node's top value by wo per unit distance: Qt_fem
    ''' 2, wo 1 and 0.5 past the node gives 1.5.
    ''' </summary>
    Public Sub getQor(ByRef Qtop As Double, ByRef Qbot As Double, ByRef xo As Double, ByRef zo As Double)
        'SPLINES?
        Dim Li_current As Double
        Li_current = System.Math.Sqrt((xo - x(0)) ^ 2 + (zo - z(0)) ^ 2)
        For i = 0 To x.GetUpperBound(0) - 1
            If System.Math.Round(Li_current, 6) = System.Math.Round(Li_fem(i), 6) Then
                Qtop = Qt_fem(i)
                Qbot = Qb_fem(i)
                Exit For
            ElseIf System.Math.Round(Li_current, 6) > System.Math.Round(Li_fem(i), 6) And System.Math.Round(Li_current, 6) < System.Math.Round(Li_fem(i + 1), 6) Then
                Qtop = Qt_fem(i) - wo * (Li_current - Li_fem(i))
                Qbot = Qtop
                Exit For
            ElseIf System.Math.Round(Li_current, 6) = System.Math.Round(Li_fem(i + 1), 6) Then
                Qtop = Qt_fem(i + 1)
                Qbot = Qb_fem(i + 1)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same falling-shear rule as getQor, applied to the Y shears and using the same wo.
    ''' </summary>
    Public Sub getQory(ByRef Qtop As Double, ByRef Qbot As Double, ByRef xo As Double, ByRef zo As Double)
        Dim Li_current As Double
        Li_current = System.Math.Sqrt((xo - x(0)) ^ 2 + (zo - z(0)) ^ 2)
        For i = 0 To x.GetUpperBound(0) - 1
            If System.Math.Round(Li_current, 6) = System.Math.Round(Li_fem(i), 6) Then
                Qtop = Qty_fem(i)
                Qbot = Qby_fem(i)
                Exit For
            ElseIf System.Math.Round(Li_current, 6) > System.Math.Round(Li_fem(i), 6) And System.Math.Round(Li_current, 6) < System.Math.Round(Li_fem(i + 1), 6) Then
                Qtop = Qty_fem(i) - wo * (Li_current - Li_fem(i))
                Qbot = Qtop
                Exit For
            ElseIf System.Math.Round(Li_current, 6) = System.Math.Round(Li_fem(i + 1), 6) Then
                Qtop = Qty_fem(i + 1)
                Qbot = Qby_fem(i + 1)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Inside a segment the moment is Mt_fem(i) - Qt_fem(i)*d + wo*d^2/2: Mt_fem 10, Qt_fem 2, wo 1
    ''' and d 1 give 8.5. Its slope along d is minus the shear from getQor.
    ''' </summary>
    Public Sub getMor(ByRef mtop As Double, ByRef mbot As Double, ByRef xo As Double, ByRef zo As Double)
        'SPLINES?
        Dim Li_Current As Double
        Li_Current = System.Math.Sqrt((xo - x(0)) ^ 2 + (zo - z(0)) ^ 2)
        For i = 0 To x.GetUpperBound(0) - 1
            If System.Math.Round(Li_Current, 6) = System.Math.Round(Li_fem(i), 6) Then
                mtop = Mt_fem(i)
                mbot = Mb_fem(i)
                Exit For
            ElseIf System.Math.Round(Li_Current, 6) > System.Math.Round(Li_fem(i), 6) And System.Math.Round(Li_Current, 6) < System.Math.Round(Li_fem(i + 1), 6) Then
                mtop = Mt_fem(i) - Qt_fem(i) * (Li_Current - Li_fem(i)) + wo * (Li_Current - Li_fem(i)) ^ 2 / 2
                mbot = mtop
                Exit For
            ElseIf System.Math.Round(Li_Current, 6) = System.Math.Round(Li_fem(i + 1), 6) Then
                mtop = Mt_fem(i + 1)
                mbot = Mb_fem(i + 1)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same quadratic moment rule as getMor, built from Mty_fem and Qty_fem and sharing the same
    ''' wo.
    ''' </summary>
    Public Sub getMorY(ByRef mtop As Double, ByRef mbot As Double, ByRef xo As Double, ByRef zo As Double)
        'SPLINES?
        Dim Li_Current As Double
        Li_Current = System.Math.Sqrt((xo - x(0)) ^ 2 + (zo - z(0)) ^ 2)
        For i = 0 To x.GetUpperBound(0) - 1
            If System.Math.Round(Li_Current, 6) = System.Math.Round(Li_fem(i), 6) Then
                mtop = Mty_fem(i)
                mbot = Mby_fem(i)
                Exit For
            ElseIf System.Math.Round(Li_Current, 6) > System.Math.Round(Li_fem(i), 6) And System.Math.Round(Li_Current, 6) < System.Math.Round(Li_fem(i + 1), 6) Then
                mtop = Mty_fem(i) - Qty_fem(i) * (Li_Current - Li_fem(i)) + wo * (Li_Current - Li_fem(i)) ^ 2 / 2
                mbot = mtop
                Exit For
            ElseIf System.Math.Round(Li_Current, 6) = System.Math.Round(Li_fem(i + 1), 6) Then
                mtop = Mty_fem(i + 1)
                mbot = Mby_fem(i + 1)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Interpolates the top reactions of the two _fem nodes linearly inside a segment; node matches
    ''' return that node's own top and bottom values.
    ''' </summary>
    Public Sub getReactionYor(ByRef rtop As Double, ByRef rbot As Double, ByRef xo As Double, ByRef zo As Double)
        'SPLINES?
        Dim Li_current As Double
        Li_current = System.Math.Sqrt((xo - x(0)) ^ 2 + (zo - z(0)) ^ 2)
        For i = 0 To x.GetUpperBound(0) - 1
            If System.Math.Round(Li_current, 6) = System.Math.Round(Li_fem(i), 6) Then
                rtop = Ryt_fem(i)
                rbot = Ryb_fem(i)
                Exit For
            ElseIf System.Math.Round(Li_current, 6) > System.Math.Round(Li_fem(i), 6) And System.Math.Round(Li_current, 6) < System.Math.Round(Li_fem(i + 1), 6) Then
                rtop = Ryt_fem(i) + (Li_current - Li_fem(i)) / (Li_fem(i + 1) - Li_fem(i)) * (Ryt_fem(i + 1) - Ryt_fem(i))
                rbot = rtop
                Exit For
            ElseIf System.Math.Round(Li_current, 6) = System.Math.Round(Li_fem(i + 1), 6) Then
                rtop = Ryt_fem(i + 1)
                rbot = Ryb_fem(i + 1)
                Exit For
            End If
        Next
    End Sub
End Class
End Namespace
