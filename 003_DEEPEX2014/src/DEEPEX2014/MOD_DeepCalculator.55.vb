' Computes fixed-end moments for wall spans between two nodes from per-node distributed loads and
' point loads, shifts a moment array so its end values match given fixed-end moments, and
' evaluates the rotational safety factor of embedment about the lowest support. The span routines
' integrate each element's linear (trapezoidal) load in closed form and add point loads with the
' classic P·a·b²/L² terms. The FX_M1 path stacks rectangle and triangle primitives, while the N
' variants integrate polynomials directly. The safety-factor routine places side pressures, sums
' moments down to a toe index, and then walks candidate toe nodes to find where resisting reaches
' driving.
Imports System.Math


Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' Passes every argument unchanged to FEM_Solution_Fixed, moving P3 to the front and adding
    ''' True as the final argument; what that flag selects is decided inside FEM_Solution_Fixed.
    ''' </summary>
    Public Sub FEM_Solution_WMATA(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByRef MySP As List(Of Support), ByRef MyGWT As GroundWaterStageData, ByRef MyB As Boring, ByVal DR_Side As Integer, ByVal RS_Side As Integer, ByRef MyU As Integer, ByVal Windex As Integer,
                                ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef EchoString As String, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result,
                                ByVal FSeffectActions As Double, ByRef MySoils As List(Of Soil), ByRef Winst As WallInstance, ByRef P3 As Project3D_Deep)
        FEM_Solution_Fixed(P3, MyN, MyW, MyST, MySP, MyGWT, MyB, DR_Side, RS_Side, MyU, Windex, DS,
                                        TempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, EchoString, MySpaceS, OptRecordXML, MyXML,
                                        FSeffectActions, MySoils, Winst, True)
    End Sub


    ''' <summary>
    ''' Returns the negated fixed-end moment at the upper node nStart of span nStart..nFinish. Each
    ''' element i carries a trapezoid from wj(i) at its upper node to wi(i+1) at its lower node, and
    ''' each lower node carries point load QL(i+1).
    ''' </summary>
    Public Function FX_M1(ByVal MyN As Integer, ByVal wi() As Double, ByVal wj() As Double, ByVal QL() As Double,
                      ByVal nStart As Integer, ByVal nFinish As Integer, ByRef MyW As WallResults, ByRef Winst As WallInstance) As Double
        Dim M1 As Double = 0.0
        Dim M2 As Double = 0.0
        Dim i As Integer
        Dim Z1, Z2, L, Z, W, q1, q2, M1b, M2b, WY, Wnext As Double

        'first the contribution of the distributed loads
        M1 = 0.0
        ' On an inclined wall every vertical distance measured from EL(nStart) is multiplied by f,
        ' the reciprocal of ReturnWallInclinedCosSine, so lengths run along the wall; a vertical
        ' wall keeps f = 1.
        Dim f As Double = 1.0
        If Winst.WallIsInclined = True Then f = 1 / ReturnWallInclinedCosSine(Winst)

        L = f * (MyW.RES.EL(nStart) - MyW.RES.EL(nFinish))
        For i = nStart To nFinish - 1
            If Winst.WallIsInclined = True Then
                ' Positions are stretched about EL(nStart), which stays fixed. For example,
                ' EL(nStart)=100, EL(nFinish)=90 and f=1.25 give y3=87.5 and L=12.5.
                Dim y3 As Double = MyW.RES.EL(nStart) - (MyW.RES.EL(nStart) - MyW.RES.EL(nFinish)) * f
                Z1 = MyW.RES.EL(nStart) - (MyW.RES.EL(nStart) - MyW.RES.EL(i)) * f
                Z2 = MyW.RES.EL(nStart) - (MyW.RES.EL(nStart) - MyW.RES.EL(i + 1)) * f
                W = wj(i)
                Wnext = wi(i + 1)
                Try
                    ' A zero-length element adds nothing; it is also skipped because the triangle
                    ' split divides by X2 − X1.
                    If Z2 = Z1 Then
                        M1b = 0.0
                    Else
                        M1b = DEEPEX2014.FX_M_TRAPEZOID_RIGHT(W, Wnext, Z1, Z2, y3, MyW.RES.EL(nStart))
                    End If
                Catch ex As Exception
                    M1b = 0.0
                End Try

            Else
                Z1 = MyW.RES.EL(i)
                Z2 = MyW.RES.EL(i + 1)
                W = wj(i)
                Wnext = wi(i + 1)
                Try
                    If Z2 = Z1 Then
                        M1b = 0.0
                    Else
                        ' The bottom elevation is passed as XL and the top as XR, so distances run
                        ' up from nFinish and the moment returned is the one at nStart.
                        M1b = DEEPEX2014.FX_M_TRAPEZOID_RIGHT(W, Wnext, Z1, Z2, MyW.RES.EL(nFinish), MyW.RES.EL(nStart))
                    End If
                Catch ex As Exception
                    M1b = 0
                End Try
            End If
            M1 += M1b

        Next

        'calculate M2
        M2 = 0.0
        For i = nStart To nFinish - 1
            ' Z is the depth of the loaded node below nStart. The term is P·Z·(L−Z)²/L²; for
            ' example QL=5, Z=3, L=10 adds 5·49·3/100 = 7.35.
            Z = f * (MyW.RES.EL(nStart) - MyW.RES.EL(i + 1))
            q1 = L - Z
            M2 += QL(i + 1) * q1 * q1 * Z / (L ^ 2)
        Next

        'add the two components
        M1 += M2
        ' Both parts are accumulated positive and negated together, so the caller receives the
        ' top-end moment with the opposite sign to FX_M2.
        FX_M1 = -M1
    End Function


    ''' <summary>
    ''' Fixed-end moment at the lower node nFinish, returned positive. Elevations are used directly
    ''' here, with no inclination scaling.
    ''' </summary>
    Public Function FX_M2(ByVal MyN As Integer, ByVal wi() As Double, ByVal wj() As Double, ByVal QL() As Double,
                          ByVal nStart As Integer, ByVal nFinish As Integer, ByRef MyW As WallResults) As Double
        Dim M1 As Double = 0.0
        Dim M2 As Double = 0.0

        Dim i As Integer
        Dim Z1, Z2, L, Z, W, q1, q2, M1b, M2b, WY, Wnext As Double

        'first the contribution of the distributed loads
        M1 = 0.0
        L = MyW.RES.EL(nStart) - MyW.RES.EL(nFinish)
        Dim m As Double
        Dim B, A, C As Double

        For i = nStart To nFinish - 1
            Z1 = MyW.RES.EL(nStart) - MyW.RES.EL(i)
            Z2 = MyW.RES.EL(nStart) - MyW.RES.EL(i + 1)
            W = wj(i)
            Wnext = wi(i + 1)
            Try
                If Z2 = Z1 Then
                    M1b = 0.0
                Else
                    ' The load on the element is w(z) = W + m(z − Z1). Integrating w(z)·z²·(L − z)
                    ' gives A·z³ + B·z⁴ + C·z⁵, which is evaluated between Z1 and Z2 and divided
                    ' by L². For a check, a uniform load of 1 over the full span L=10 gives (−2500
                    ' + 3333.3)/100 = 8.33 = wL²/12.
                    m = (Wnext - W) / (Z2 - Z1)
                    C = -m / 5.0
                    B = (L * m + m * Z1 - W) / 4.0
                    A = (W * L - L * m * Z1) / 3.0
                    M1b = C * (Z2 ^ 5 - Z1 ^ 5) + B * (Z2 ^ 4 - Z1 ^ 4) + A * (Z2 ^ 3 - Z1 ^ 3)
                    M1b /= L ^ 2
                End If
            Catch ex As Exception
                M1b = 0.0
            End Try
            M1 += M1b
        Next

        'calculate M2
        M2 = 0.0

        For i = nStart To nFinish - 1
            Z = MyW.RES.EL(nStart) - MyW.RES.EL(i + 1)
            q1 = L - Z
            ' A point load at depth Z adds P·Z²·(L−Z)/L², the far-end counterpart of the term used
            ' in FX_M1.
            M2 += QL(i + 1) * q1 * Z * Z / (L ^ 2)
        Next

        'add the two components
        M1 += M2
        FX_M2 = M1
    End Function


    ''' <summary>
    ''' Moment from a relative end displacement, 6·EI·Δ/L², after dividing DX by 12 and EI by 144.
    ''' For example, EI=144000 and DX=1.2 with L=10 give −6·1000·0.1/100 = −6.
    ''' </summary>
    Public Function FM_DX(ByVal EI As Double, ByVal L As Double, ByVal DX As Double, ByVal Top As Boolean)

        Dim f As Integer = 1
        DX /= 12

        '144*EI in k-inch2 converted to k-sqft
        EI /= 144.0
        ' Either value of Top gives f = −1, so the returned value has the same sign for both ends.
        If Top = True Then
            f = -1
        Else
            f = -1
        End If
        FM_DX = f * 6 * EI * DX / (L ^ 2)
    End Function


    ''' <summary>
    ''' Same top-end quantity as FX_M1 for a vertical wall, obtained by integrating z·(L−z)²/L²
    ''' against the load. The upper-node intensity of each element comes from W2 and the lower-node
    ''' intensity from W1. The sum is returned negative.
    ''' </summary>
    Public Function FX_M1N(ByVal MyN As Integer, ByRef W1() As Double, ByRef W2() As Double, ByRef QL() As Double,
                                   ByVal nStart As Integer, ByVal nFinish As Integer, ByRef MyW As WallResults) As Double

        'QL() = point loads at the nodes between nStart and nFinish
        'the distributed loads are described by W1 (top of segment) and W2 (bottom of segment)
        'the contribution of each load is calculated by Castigliano as Sum(Q(i) (dM(i)/dQres)


        Dim i As Double
        Dim M1, M2, Z, Z1, Z2, a, b, L As Double
        Dim m, M1b, M2b, W, WJ As Double

        FX_M1N = 0.0

        'By Castigliano dZ/d(qres ) = Sum (Q(i)*dM(i)/d(qres) )

        M1 = 0.0
        M2 = 0.0
        Dim L1, L2, L3, L4 As Double
        Dim W11, W22, Denom1, L11, L22, Nd, L44, L33 As Double

        ' A span with no positive height returns 0 without reading any loads.
        L = MyW.RES.EL(nStart) - MyW.RES.EL(nFinish)
        If L <= 0 Then
            Exit Function
        End If


        ' Each pass handles the element from node i−1 down to node i, so QL(nStart) is never
        ' included and QL(nFinish) contributes zero because b = 0 there.
        For i = nStart + 1 To nFinish
            Z1 = MyW.RES.EL(nStart) - MyW.RES.EL(i - 1)
            Z2 = MyW.RES.EL(nStart) - MyW.RES.EL(i)
            Denom1 = Z2 - Z1

            ' An element with zero length skips only its distributed part; the point load at node
            ' i is still added below.
            If Denom1 > 0 Then
                WJ = W2(i - 1)

                ' L1 − L2 is the integral of z(1 − z/L)² from Z1 to Z2, the influence of a unit
                ' uniform load. It is weighted by the upper-node intensity WJ.
                L1 = Z2 * Z2 / 2.0 - 2.0 * Z2 * Z2 * Z2 / (3.0 * L) + Z2 * Z2 * Z2 * Z2 / (4.0 * L * L)
                L2 = Z1 ^ 2 / 2.0 - 2.0 * Z1 ^ 3 / (3.0 * L) + Z1 ^ 4 / (4.0 * L * L)
                M1 -= WJ * (L1 - L2)
                L22 = W1(i)
                W22 = W2(i - 1)
                Denom1 = Z2 - Z1

                ' L11 is the slope of intensity along the element; it scales the linear part (z −
                ' Z1)·z(1 − z/L)², integrated as L3 − L4 minus Z1·(L44 − L33).
                L11 = (L22 - W22) / Denom1

                L3 = Z2 ^ 3 / 3.0 - 2.0 * Z2 ^ 4 / (4.0 * L) + Z2 ^ 5 / (5.0 * L * L)
                L4 = Z1 ^ 3 / 3.0 - 2.0 * Z1 ^ 4 / (4.0 * L) + Z1 ^ 5 / (5.0 * L * L)
                L44 = Z1 * (Z2 ^ 2 / 2.0 - 2.0 * Z2 ^ 3 / (3.0 * L) + Z2 ^ 4 / (4.0 * L * L))
                L33 = Z1 * (Z1 ^ 2 / 2.0 - 2.0 * Z1 ^ 3 / (3.0 * L) + Z1 ^ 4 / (4.0 * L * L))
                M2 -= L11 * L3 - L11 * L4 - (L11 * L44 - L11 * L33)

            End If

            ' With a = Z2/L and b = (L−Z2)/L, QL·a·b²·L equals P·Z2·(L−Z2)²/L².
            a = Z2 / L
            b = (L - Z2) / L

            L3 = QL(i) * a * b * b * L
            M1 -= L3
        Next

        FX_M1N = M1 + M2

    End Function

    ''' <summary>
    ''' Bottom-end counterpart of FX_M1N. It integrates z²(L−z)/L² against the same per-element
    ''' loads, uses the same W2-upper and W1-lower convention, and returns a positive sum.
    ''' </summary>
    Public Function FX_M2N(ByVal MyN As Integer, ByRef W1() As Double, ByRef W2() As Double, ByRef QL() As Double,
                                      ByVal nStart As Integer, ByVal nFinish As Integer, ByRef MyW As WallResults) As Double

        Dim i As Double
        Dim M1, M2, Z, Z1, Z2, a, b, L As Double
        Dim m, M1b, M2b, W, WJ As Double

        FX_M2N = 0.0

        'By Castigliano dZ/d(qres ) = Sum (Q(i)*dM(i)/d(qres) )

        M1 = 0.0
        M2 = 0.0
        Dim L1, L2, L3, L4, L5, L6, L7, L8 As Double
        Dim W11, W22, Denom1, L11, L22 As Double

        L = MyW.RES.EL(nStart) - MyW.RES.EL(nFinish)
        If L <= 0 Then
            Exit Function
        End If


        For i = nStart + 1 To nFinish
            Z1 = MyW.RES.EL(nStart) - MyW.RES.EL(i - 1)
            Z2 = MyW.RES.EL(nStart) - MyW.RES.EL(i)
            Denom1 = Z2 - Z1

            If Denom1 > 0 Then
                WJ = W2(i - 1)
                L22 = W1(i)
                W22 = W2(i - 1)
                Denom1 = Z2 - Z1
                Dim b1, a1, b2, a2, b11, ad1, ad2 As Double

                L11 = (L22 - W22) / Denom1

                ' The uniform part is the integral of WJ·(L·z² − z³)/L² between Z1 and Z2.
                L1 = WJ * (L * Z2 ^ 3 / 3 - Z2 ^ 4 / 4) / (L * L)
                L2 = WJ * (L * Z1 ^ 3 / 3 - Z1 ^ 4 / 4) / (L * L)
                M1 -= L1 - L2

                ' The linear part integrates L11·(z − Z1)(L·z² − z³)/L², which expands to −z⁴ +
                ' (L+Z1)z³ − Z1·L·z².
                L3 = L11 / (L * L) * (-Z2 ^ 5 / 5 + (L + Z1) * Z2 ^ 4 / 4 - Z1 * L * Z2 ^ 3 / 3)
                L4 = L11 / (L * L) * (-Z1 ^ 5 / 5 + (L + Z1) * Z1 ^ 4 / 4 - Z1 * L * Z1 ^ 3 / 3)
                M2 += L3 - L4
            End If

            a = Z2 / L
            b = (L - Z2) / L

            ' QL·a²·b·L equals P·Z2²·(L−Z2)/L², so a point at the top node (Z2 = 0) adds nothing.
            L3 = QL(i) * a * a * b * L
            M1 -= L3
        Next

        ' M1 was built by subtraction and M2 by addition, so negating M1 makes both positive.
        FX_M2N = -M1 + M2

    End Function

    ''' <summary>
    ''' Splits the element load into a rectangle of intensity w1 over X1..X2 and a triangle rising
    ''' from zero at X1 to w2 − w1 at X2. It sums their moments at XR, and any exception yields 0.
    ''' </summary>
    Public Function FX_M_TRAPEZOID_RIGHT(ByRef w1 As Double, ByRef w2 As Double, ByRef X1 As Double, ByRef X2 As Double,
                                         ByRef XL As Double, ByRef XR As Double) As Double

        'given a trapezoidal load on a span
        'finds the moment at R as the sum of a rectangular and a triangular part
        '
        'a  w2  R
        '\ \     \
        ' \  \  x  \
        '  \   \   \
        '   \    \   \
        '    \x1  \x2  \
        '_____\___\___\  =XR

        'force Fmf = forcerect + forcetriangle
        Dim ForceRect, ForceTriangle, wt As Double
        FX_M_TRAPEZOID_RIGHT = 0.0

        Try

            ForceRect = FX_M_RECT_SEGMENT_RIGHT(w1, X1, X2, XL, XR)
            wt = w2 - w1
            ForceTriangle = FX_M_TRIANGLE_SEGMENT_RIGHT(wt, X1, X2, XL, XR)
            FX_M_TRAPEZOID_RIGHT = ForceRect + ForceTriangle
        Catch ex As Exception
            FX_M_TRAPEZOID_RIGHT = 0.0
        End Try

    End Function
    ''' <summary>
    ''' Treats the rectangle over the element as the difference of two rectangles starting at XL,
    ''' with lengths U1 and U2. With w=1, L=10, U1=10 and U2=0, it returns 10000/1200 = 8.33 =
    ''' wL²/12.
    ''' </summary>
    Public Function FX_M_RECT_SEGMENT_RIGHT(ByRef w As Double, ByRef X1 As Double, ByRef X2 As Double, ByRef XL As Double, ByRef XR As Double) As Double

        Dim L As Double
        L = XR - XL
        Dim U1, U2 As Double
        Try
            U1 = X1 - XL
            U2 = X2 - XL
            FX_M_RECT_SEGMENT_RIGHT = (w / (12.0 * L ^ 2)) * (U1 ^ 3.0 * (4 * L - 3 * U1) - (U2 ^ 3.0) * (4.0 * L - 3.0 * U2))
        Catch ex As Exception
            FX_M_RECT_SEGMENT_RIGHT = 0.0
        End Try
    End Function
    ''' <summary>
    ''' Builds a ramp that is zero at X1 and w at X2 by superposition of loads that all start at XL,
    ''' because the primitives below only accept loads anchored at the left end.
    ''' </summary>
    Public Function FX_M_TRIANGLE_SEGMENT_RIGHT(ByRef w As Double, ByRef X1 As Double, ByRef X2 As Double, ByRef XL As Double, ByRef XR As Double) As Double

        Dim F1, F2, F3, F4 As Double
        Dim L, U1, U2, K, K1, Ka, Ka1 As Double
        L = XR - XL
        Try

            U2 = X2 - XL

            'K and Ka are the distances from the left end to X1 and X2 in ratio to L

            K = (X1 - XL) / L
            Ka = (X2 - XL) / L

            ' K1 is the ramp's intensity extended back to XL. X2 must differ from X1, otherwise
            ' the division yields a non-finite value rather than an exception.
            K1 = (XL - X1) * w / (X2 - X1)   'load at XL
            F1 = FX_M_TRIANGLE_R(K1, K, L)

            F2 = FX_M_RECT_R(w, U2, L)
            Ka1 = K1 - w
            F3 = FX_M_TRIANGLE_R(Ka1, Ka, L)

            ' The ramp from K1 at XL to zero at X1 (F1) minus the part over XL..X2 leaves only the
            ' element's ramp. That removed part is a rectangle of w (F2) plus a triangle of K1 − w
            ' (F3).
            FX_M_TRIANGLE_SEGMENT_RIGHT = F1 - F2 - F3

        Catch ex As Exception
            FX_M_TRIANGLE_SEGMENT_RIGHT = 0.0
        End Try

    End Function

    ''' <summary>
    ''' Used here for a triangle with intensity w at the left end tapering to zero at k·L. With k =
    ''' 1 it gives w·L²/30.
    ''' </summary>
    Public Function FX_M_TRIANGLE_R(ByRef w As Double, ByRef k As Double, ByRef L As Double) As Double

        'moment at R caused by a triangular load of intensity w
        'k is the loaded distance in ratio to L

        Try
            FX_M_TRIANGLE_R = w * k ^ 3 * (L ^ 2 / 60) * (5.0 - 3.0 * k)

        Catch ex As Exception
            FX_M_TRIANGLE_R = 0.0
        End Try
    End Function


    ''' <summary>
    ''' Rectangle starting at the left end; with a = L it reduces to w·L²/12.
    ''' </summary>
    Public Function FX_M_RECT_R(ByRef w As Double, ByRef a As Double, ByRef L As Double) As Double

        'moment at R caused by a rectangular load of intensity w over the distance a

        Try
            FX_M_RECT_R = (w * a ^ 3 * (4.0 * L - 3.0 * a) / (12.0 * L ^ 2))


        Catch ex As Exception
            FX_M_RECT_R = 0.0
        End Try
    End Function



    ''' <summary>
    ''' Order matters: the first loop shifts the whole span by a constant so that M1(iST) = −FEMtop,
    ''' and the correction for the bottom is measured only after that shift.
    ''' </summary>
    Public Sub Recorrect_Fixed_FEM_M(ByRef M1() As Double, ByRef MyW As WallResults, ByRef iST As Integer, ByRef iFN As Integer, ByRef FEMtop As Double, ByRef FEMbot As Double)
        'this routine assures that the moments at the ends are equal to the fixed end moments
        Dim i As Integer
        Dim Mtotal, FEM As Double

        ' For example, FEMtop=5, FEMbot=8, M1(iST)=2 and M1(iFN)=−1 give a shift of −7, making the
        ' ends −5 and −8. FEM is then 16, which lifts the bottom to 8 and a mid-depth node by 8.
        Mtotal = -FEMtop - M1(iST)
        For i = iST To iFN
            M1(i) = M1(i) + Mtotal
        Next
        '------------------------------------------------
        FEM = FEMbot - M1(iFN)
        ' The added amount grows linearly with depth from zero at iST to FEM at iFN, so the top
        ' value set by the first loop is kept. When iST equals iFN, only the constant shift
        ' applies.
        For i = iFN To iST Step -1
            If iST <> iFN Then
                M1(i) = M1(i) + FEM * (MyW.RES.EL(iST) - MyW.RES.EL(i)) / (MyW.RES.EL(iST) - MyW.RES.EL(iFN))
            End If
        Next
    End Sub


    ''' <summary>
    ''' Chooses the net-pressure or gross-pressure evaluation by ST.Use_FS_ROT_NETMETHOD. Both
    ''' receive the same arguments and return the safety factor, filling ReqToe, Mdrive and Mresist.
    ''' </summary>
    Public Function FS_Toe_MULTI(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef ST As Stage, ByVal DR_Side As Integer, ByVal i_SP As Integer, ByRef QL() As Double, ByVal Elpass1 As Double, ByRef ReqToe As Double,
                                 ByRef WaterFDR As Double, ByRef WaterFRES As Double, ByRef UseNetWaterMethodB As Boolean, ByRef Mdrive As Double, ByRef Mresist As Double, ByRef MtopDR As Double, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef OptReportXML As Boolean, ByRef MyXML As MyXML_Result,
                                 ByRef UseTotalMethodB As Boolean, ByRef MyWinst As WallInstance, ByRef MyI As ProjectInformation,
                                 Optional ByVal AdditionalResistingMoment As Double = 0.0) As Double
        Dim ElPass As Double = Elpass1
        ' Min keeps the lower of the two elevations when the wall instance sets its own ELpass.
        If MyWinst.UseElPass = True Then
            ElPass = Min(ElPass, MyWinst.ELpass)
        End If
        Dim tempFS As Double
        '****************************************************************************************************
        'IF ST.Use_FS_ROT_NETMETHOD = true the Towhata and Leung 
        '"Net pressure method" for evaluating FSrot


        'else use the gross pressure method


        If ST.Use_FS_ROT_NETMETHOD = True Then
            tempFS = FS_Toe_MULTI_NETPRESSURES(MyN, MyW, ST, DR_Side,
                                                 i_SP, QL, ElPass, ReqToe, WaterFDR, WaterFRES, UseNetWaterMethodB, Mdrive, Mresist, MtopDR, tempECHO, MySpaceS,
                                                 OptReportXML, MyXML, UseTotalMethodB, MyWinst, MyI, AdditionalResistingMoment)
        Else

            tempFS = FS_Toe_MULTI_GROSSMETHOD(MyN, MyW, ST, DR_Side,
                                                 i_SP, QL, ElPass, ReqToe, WaterFDR, WaterFRES, UseNetWaterMethodB, Mdrive, Mresist, MtopDR, tempECHO, MySpaceS,
                                                 OptReportXML, MyXML, UseTotalMethodB, MyWinst, MyI, AdditionalResistingMoment)
        End If

        Return tempFS

    End Function


    ''' <summary>
    ''' Returns the rotational safety factor Mresist/Mdrive about node i_SP. Mdrive and Mresist are
    ''' returned by reference, report text is appended to tempECHO, and the same moments are stored
    ''' per candidate toe node.
    ''' </summary>
    Public Function FS_Toe_MULTI_GROSSMETHOD(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef ST As Stage, ByVal DR_Side As Integer, ByVal i_SP As Integer, ByRef QL() As Double, ByVal Elpass As Double, ByRef ReqToe As Double,
                                 ByRef WaterFDR As Double, ByRef WaterFRES As Double, ByRef UseNetWaterMethodB As Boolean, ByRef Mdrive As Double, ByRef Mresist As Double, ByRef MtopDR As Double, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef OptReportXML As Boolean, ByRef MyXML As MyXML_Result,
                                ByRef UseTotalMethodB As Boolean, ByRef MyWinst As WallInstance, ByRef MyI As ProjectInformation,
 Optional ByVal AdditionalResistingMoment As Double = 0.0) As Double

        '"Gross pressure method" for evaluating FSrot

        'all moments are taken about the lowest support i_SP, the driving moment above it (MtopDR) is added


        'returns the rotational safety factor
        'ReqToe returns the wall embedment required for FSrot = 1.0 (-1 if not found)
        '-----------------------------------------------

        Dim M1, M2, MR1, Mtotal, MrpTOP, MrpBOT As Double
        Dim F1Top, F1Bot, F2Top, F2Bot, Mtop, Mbot As Double
        Dim Mrd As Double = 0
        M1 = 0.0
        Dim i As Integer
        Dim FSrot As Double

        'MyW.RES.MdrTOE and MyW.RES.MresTOE store the driving and resisting moments about the lowest support
        'for each possible toe elevation below the excavation

        Dim nel As Integer = MyW.Nd

        ' The arrays are sized from MyW.Nd before nel is narrowed to the node at
        ' ST.WallBottomActive, so QL must hold at least nel + 1 entries.
        Dim SidePres1(nel), SidePresDRw(nel), SidePresRES1(nel), SidePresRESw(nel), QLpos(nel), QLneg(nel) As Double
        Dim M1DR As Double
        'moments are examined down to the active wall bottom
        nel = Find_iAtEL(MyW, ST.WallBottomActive)

        If OptReportXML = True Then
            MyXML.Add_SimpleText(" ")
        End If

        ' With the driving side at −1, positive point loads act with the driving pressures and
        ' negative ones with the resisting pressures. The else branch mirrors the loads and sign
        ' arguments.
        If DR_Side = -1 Then
            Place_SidePres(MyN, MyW, SidePres1, SidePresDRw,
Elpass, DR_Side, DR_Side, WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalMethodB)

            Place_SidePresRES(MyN, MyW, SidePresRES1,
SidePresRESw, Elpass, 1, DR_Side, WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalMethodB)

            For i = 0 To nel
                QLpos(i) = Max(QL(i), 0)
                QLneg(i) = Min(QL(i), 0)
            Next

            M1DR = Mbot_about_iTOE(i_SP, nel, MyW, QLpos, SidePres1, SidePresDRw, 0.0, -1, MyWinst)

            M1DR = Math.Abs(M1DR)


            M1 = Mbot_about_iTOE(i_SP, nel, MyW, QLneg, SidePresRES1, SidePresRESw, 0.0,
                                 1, MyWinst)
        Else
            Place_SidePres(MyN, MyW, SidePres1, SidePresDRw,
Elpass, DR_Side, DR_Side, WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalMethodB)

            Place_SidePresRES(MyN, MyW, SidePresRES1,
SidePresRESw, Elpass, -1, DR_Side, WaterFDR, WaterFRES, UseNetWaterMethodB, UseTotalMethodB)

            For i = 0 To nel
                QLpos(i) = Max(QL(i), 0)
                QLneg(i) = Min(QL(i), 0)
            Next
            M1DR = Mbot_about_iTOE(i_SP, nel, MyW, QLneg, SidePres1, SidePresDRw, 0.0,
                                   1, MyWinst)

            M1DR = Math.Abs(M1DR)

            M1 = Mbot_about_iTOE(i_SP, nel, MyW, QLpos, SidePresRES1, SidePresRESw, 0.0,
                                 -1, MyWinst)
        End If


        ' Both moments are compared as magnitudes, so the sign convention of Mbot_about_iTOE does
        ' not affect the ratio.
        M1 = Math.Abs(M1)

        '***********************************************************************
        Dim Cn, Z1 As Double

        Try
            ' Only the driving side adds MtopDR from above the pivot. AdditionalResistingMoment is
            ' added as a magnitude whatever its sign.
            Mdrive = M1DR + MtopDR
            Mresist = M1 + Math.Abs(AdditionalResistingMoment)
            tempECHO &= MySpaceS & "* Calculate wall embedment safety factor based on Driving / Resisting moments" & vbNewLine

            tempECHO &= MySpaceS & "* Moments summarized about point (lowest support) at Elevation ELtop = " &
                Math.Round(MyW.RES.EL(i_SP), 3) & MyI.UnitL & vbNewLine

            tempECHO &= MySpaceS & "*                                       to bottom Elevation ELbottom = " &
                        Math.Round(MyW.RES.EL(nel), 3) & MyI.UnitL & vbNewLine


            tempECHO &= MySpaceS & "*                            Driving moment below pivot point Mdrive = " &
                        Math.Round(M1DR, 3) & MyI.UnitM & vbNewLine
            tempECHO &= MySpaceS & "*                      Resisting moment about pivot point Mresisting = " &
                        Math.Round(M1, 3) & MyI.UnitM & vbNewLine

            If OptReportXML = True Then
                MyXML.Add_SimpleText("Calculate wall embedment safety factor based on driving and resisting moments about pivot point El. " &
                        Math.Round(MyW.RES.EL(i_SP), 3) & MyI.UnitL)
                MyXML.Add_SimpleEqual("Moments examined to base elevation of EL", "bottom",
                        Math.Round(MyW.RES.EL(nel), 3), MyI.UnitL)
                MyXML.Add_SimpleEqual("M", "dr", Math.Round(M1DR, MyI.RoundM), MyI.UnitM & " (driving moment below pivot point)")
                MyXML.Add_SimpleEqual("M", "res", Math.Round(M1, MyI.RoundM), MyI.UnitM & " (resisting moment below pivot point)")
                MyXML.Add_SimpleEqual("M", "dr.top", Math.Round(MtopDR, MyI.RoundM), MyI.UnitM & "(moment above pivot point)")
                MyXML.Add_TwoParameterAdd("M", "drive", "M", "dr", "M", "dr.top", Math.Round(Mdrive, MyI.RoundM), MyI.UnitM & " (total driving moment)")
                If AdditionalResistingMoment <> 0 Then
                    MyXML.Add_SimpleEqual("M", "res.base", Math.Round(Math.Abs(AdditionalResistingMoment), MyI.RoundM), MyI.UnitM & " (base resistance moment)")
                    MyXML.Add_TwoParameterAdd("M", "res.total", "M", "res", "M", "res.base", Math.Round(Mresist, MyI.RoundM), MyI.UnitM & " (total resisting moment)")
                End If
            End If

            ' The test is on M1DR, not on Mdrive. A zero driving moment below the pivot sets FS to
            ' 1000 whether or not the resisting moment is zero.
            If M1DR <> 0 Then

                FSrot = Math.Abs(Mresist / Mdrive)

                tempECHO &= MySpaceS & "*    Moment based wall embedment safety factor FSrotation = Mres/Mdr = " & Math.Round(FSrot, 3) & vbNewLine
                If OptReportXML = True Then MyXML.Add_TwoParameterFraction("FS", "rotation", "M", If(AdditionalResistingMoment <> 0, "res.total", "res"), "M", "drive", Math.Round(FSrot, 3), " (rotational safety factor)")
            ElseIf M1DR = 0 And M1 <> 0 Then
                FSrot = 1000
                tempECHO &= MySpaceS & "*    Driving moment is zero set safety factor to 1000 so that this stage does not become critical." & vbNewLine
                If OptReportXML = True Then MyXML.Add_SimpleEqual("Set FS", "rotation", "1000", " since driving moment is zero")
            Else
                FSrot = 1000
                tempECHO &= MySpaceS & "*    Driving moment is zero and resisting moment is zero. Safety factor cannot be calculated." & vbNewLine
                If OptReportXML = True Then MyXML.Add_SimpleEqual("Set FS", "rotation", "1000", " since driving and resisting moments are zero.")
            End If

        Catch ex As Exception

        End Try


        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'search the toe elevation where the rotational safety factor reaches 1.0
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If FSrot > 0 Then

            ' iBASE records the toe index used for this stage's moments.
            MyW.RES.iBASE(MyN) = nel
            Dim iFS1, iMax As Integer
            Dim RotFS As Double
            Dim CurMresTOE As Double = 0.0
            Dim CurdrTOE As Double = 0.0
            ' Candidate toes run from the excavation node iExc(MyN) down to nel, recomputing both
            ' moments with each candidate as the bottom index.
            For iFS1 = MyW.RES.iExc(MyN) To nel


                If DR_Side = -1 Then
                    M1DR = Mbot_about_iTOE(i_SP, iFS1, MyW, QLpos, SidePres1, SidePresDRw, 0.0, -1, MyWinst)
                    M1DR = Math.Abs(M1DR)
                    M1 = Mbot_about_iTOE(i_SP, iFS1, MyW, QLneg, SidePresRES1, SidePresRESw, 0.0, 1, MyWinst)
                    M1 = Math.Abs(M1)
                Else
                    M1DR = Mbot_about_iTOE(i_SP, iFS1, MyW, QLneg, SidePres1, SidePresDRw, 0.0, 1, MyWinst)
                    M1DR = Math.Abs(M1DR)
                    M1 = Mbot_about_iTOE(i_SP, iFS1, MyW, QLpos, SidePresRES1, SidePresRESw, 0.0, -1, MyWinst)
                    M1 = Math.Abs(M1)

                End If

                Try
                    If M1DR <> 0 Then
                        RotFS = M1 / M1DR
                    ElseIf M1DR = 0 And M1 <> 0 Then
                        RotFS = 1000
                    Else
                        RotFS = 1000

                    End If
                Catch ex As Exception

                End Try

                ' Rows are written only up to the first candidate where RotFS reaches 1.0, because
                ' the loop exits there.
                MyW.RES.MresTOE(iFS1, MyN) = M1
                MyW.RES.MdrTOE(iFS1, MyN) = M1DR


                'when FSrot is >= 1.0 
                If RotFS >= 1.0 Then
                    ' ReqToe is the depth from the excavation node to the candidate. It stays
                    ' un-interpolated when this is the first candidate or the previous driving
                    ' moment was zero.
                    ReqToe = MyW.RES.EL(MyW.RES.iExc(MyN)) - MyW.RES.EL(iFS1)

                    ' Find_VALinBetweenX receives the previous ratio with its depth and the
                    ' current ratio with its depth, and 1.0 as the target ratio.
                    If CurdrTOE <> 0 And iFS1 > 0 Then  'pervious values exist use this index

                        Z1 = MyW.RES.EL(MyW.RES.iExc(MyN)) - MyW.RES.EL(iFS1 - 1)  'pervious Z value corresponding to MdrTOE and MREStoe
                        Cn = CurMresTOE / CurdrTOE 'Set Cn to ratio of previous MresTOE / MdrTOE
                        'interpolate corresponding toe elevation for FS = 1.0

                        ReqToe = Find_VALinBetweenX(1.0, Cn, Z1, RotFS, ReqToe)
                    End If

                    tempECHO &= MySpaceS & "* Required wall embedment for FSrotation determined iteratively, at Elevation.FS1 = " &
                        Math.Round(MyW.RES.EL(iFS1), 3) & MyI.UnitL & vbNewLine

                    tempECHO &= MySpaceS & "*   Where Moment.res = " &
                            Math.Round(M1, 3) & MyI.UnitM & ">= Moment.drive = " & Math.Round(M1DR, 3) & MyI.UnitM & vbNewLine


                    If OptReportXML = True Then
                        MyXML.Add_SimpleEqual("EL", "FS.rot=1.0", Math.Round(MyW.RES.EL(iFS1), 3),
                                 MyI.UnitL & " (determined by iteration), with:")
                        MyXML.Add_SimpleEqual("M", "dr.FS1", Math.Round(M1DR, MyI.RoundM), MyI.UnitM & " (driving moment below pivot point)")
                        MyXML.Add_SimpleEqual("M", "res.FS1", Math.Round(M1, MyI.RoundM), MyI.UnitM & " (resisting moment below pivot point)")
                        MyXML.Add_SimpleEqual("L", "toe.FSrot=1.0", Math.Round(ReqToe, 3), MyI.UnitL & " (approximate required wall embedment for FSrotation=1.0)")
                    End If

                    Exit For
                End If

                ' The moments saved here become the previous pair for the next candidate's
                ' interpolation.
                CurMresTOE = M1
                CurdrTOE = M1DR

            Next
            ' RotFS stays 0 if the loop never runs, so an empty search range also gives ReqToe =
            ' −1.
            If RotFS < 1.0 Then
                ReqToe = -1.0
                If OptReportXML = True Then
                    MyXML.Add_SimpleText("Required wall embedment for FSrotation=1 not found.")
                End If
            End If
        End If
        ' FSrot is still 0 if an exception occurred before it was set; in that case the toe search
        ' was skipped as well.
        Return FSrot
    End Function
End Module
End Namespace
