' Provides a linear soil-spring model for walls. SetUp_WallLinearSprings goes through every stage
' and node of a wall's four spring arrays and has SetUp_LinearSpring derive kLinP and kLinA from
' Sv, gT and fDM7. Spring_R_Linear turns a displacement measured from dX0 into a reaction: it
' interpolates stress between So and Sp or between So and Sa, and width between bA and bP, then
' scales by LY. Spring_DX_Linear inverts the same curve to get a displacement from a reaction.
' Both set ReleaseSpring when the end of the curve is reached.
Namespace DEEPEX2014
Module MOD_SpringMethods

    ''' <summary>
    ''' Returns the reaction for a displacement dx measured from dX0. A movement with the same sign
    ''' as dxPOS takes the first branch, using Sp, kLinP and bP; the opposite sign uses Sa, kLinA
    ''' and bA. If IsActive is False, Rtmp and bACTIVE stay 0, so the result is 0.
    ''' </summary>
    Public Function Spring_R_Linear(ByRef SP As ModMain.SoilSpring,
                                     ByVal MyN As Integer,
                                     ByRef dx As Double,
                                     ByRef dxPOS As Integer,
                                    ByRef dX0 As Double,
                                    ByRef LY As Double,
                                     ByRef ReleaseSpring As Boolean) As Double

        Dim SZERO As Double
        Dim SACTIVE As Double
        Dim lb_OverdX As Double
        Dim bACTIVE As Double
        Dim UX As Double
        Dim Rtmp As Double
        Dim sPRIME_O As Double

        UX = Math.Abs(dx - dX0)

        ReleaseSpring = False
        If SP.IsActive(MyN) = True Then

            If (dx - dX0) / dxPOS >= 0 Then

                '   Left Side
                SACTIVE = SP.Sp(MyN)
                lb_OverdX = SP.kLinP(MyN)
                ' SZERO is the movement over which stress climbs from So to Sp at slope kLinP, and
                ' bACTIVE moves from bA to bP over the same span. Example: So 2, Sp 10 and kLinP 4
                ' give SZERO 2. With UX 1 the stress is 6, and with bA 1 and bP 3 the width is 2,
                ' so with LY 1 the reaction is 12.
                SZERO = (SACTIVE - SP.So(MyN)) / lb_OverdX
                bACTIVE = SP.bA(MyN) + (SP.bP(MyN) - SP.bA(MyN)) * UX / SZERO

                bACTIVE = Math.Min(bACTIVE, SP.bP(MyN))

                If UX < SZERO Then
                    ReleaseSpring = False
                    Rtmp = SP.So(MyN) + (SP.Sp(MyN) - SP.So(MyN)) * UX / SZERO
                Else
                    ' Past SZERO the stress stays at Sp, and ReleaseSpring tells the caller that
                    ' the limit is reached.
                    ReleaseSpring = True
                    Rtmp = SACTIVE
                End If

                Rtmp = Math.Min(Rtmp, SP.Sp(MyN))
            Else
                '   RIGHT SIDE
                SACTIVE = SP.Sa(MyN)
                lb_OverdX = SP.kLinA(MyN)
                bACTIVE = SP.bA(MyN)

                ' Abs keeps SZERO positive whichever of Sa and So is larger. Stress falls linearly
                ' from So toward Sa and is clamped at Sa. Example: So 5, Sa 1 and kLinA 2 give
                ' SZERO 2, and UX 1 gives a stress of 3.
                SZERO = Math.Abs(SACTIVE - SP.So(MyN)) / lb_OverdX

                sPRIME_O = 1
                If UX < SZERO Then
                    Rtmp = SP.So(MyN) - (SP.So(MyN) - SP.Sa(MyN)) * UX / SZERO
                Else
                    ReleaseSpring = True
                    Rtmp = SACTIVE
                End If

                Rtmp = Math.Max(Rtmp, SP.Sa(MyN))
            End If

        End If

        Spring_R_Linear = Rtmp * bACTIVE * LY
    End Function
    ''' <summary>
    ''' Inverse of Spring_R_Linear: it takes a reaction R, with RPOS giving its sign, and returns
    ''' dX0 plus the matching movement in the dxPOS direction. Te, TORSTRESS0 and TORSTRESSP are the
    ''' reactions at stresses Sa, So and Sp, with widths bA, bA and bP.
    ''' </summary>
    Public Function Spring_DX_Linear(ByRef SP As ModMain.SoilSpring,
                             ByVal MyN As Integer,
                             ByRef R As Double,
                             ByRef dxPOS As Integer,
                             ByRef RPOS As Integer,
                             ByRef dX0 As Double,
                             ByRef LY As Double,
                             ByRef ReleaseSpring As Boolean) As Double

        Dim TOTALDEFL As Double
        ReleaseSpring = False
        Dim SZERO As Double
        Dim Te As Double
        Dim TORSTRESS0 As Double
        Dim TORSTRESSP As Double
        Dim LPROBE As Double
        Dim K_LPROBE_SQ As Double
        Dim LTC As Double
        Dim R1 As Double
        Dim R2 As Double
        Dim RTMP As Double

        Te = SP.Sa(MyN) * LY * SP.bA(MyN)
        TORSTRESS0 = SP.So(MyN) * LY * SP.bA(MyN)
        TORSTRESSP = SP.Sp(MyN) * LY * SP.bP(MyN)
        If SP.IsActive(MyN) = True Then

            If RPOS >= 0 Then
                RTMP = R
            Else
                RTMP = -R
            End If

            ' Below Te or above TORSTRESSP the reaction is out of range. ReleaseSpring is set and
            ' TOTALDEFL stays 0, so the result is dX0; an inactive spring also returns dX0.
            If RTMP < Te Then
                RTMP = Te
                ReleaseSpring = True
            ElseIf RTMP >= Te And RTMP < TORSTRESS0 Then
                ' Linear inverse of the segment from Sa to So, which gives a negative movement.
                ' Example: So 5, bA 1, LY 1, kLinA 2 and a reaction of 3 give -1, matching the
                ' forward example.
                TOTALDEFL = -(TORSTRESS0 - RTMP) / (SP.bA(MyN) * LY) / SP.kLinA(MyN)
            ElseIf RTMP >= TORSTRESS0 And RTMP <= TORSTRESSP Then
                SZERO = (SP.Sp(MyN) - SP.So(MyN)) / SP.kLinP(MyN)

                Dim IsRealSol As Boolean = False

                ' Stress and width both grow linearly with the movement x, so (So·SZERO +
                ' (Sp−So)x)(bA·SZERO + (bP−bA)x) = SZERO²·R/LY. These lines hold that quadratic's
                ' coefficients. Example: So 2, Sp 10, kLinP 4, bA 1, bP 3, LY 1 and R 12 give 16x²
                ' + 24x − 40 = 0, with roots 1 and −2.5.
                LPROBE = (SP.Sp(MyN) - SP.So(MyN)) * (SP.bP(MyN) - SP.bA(MyN))  'Coeff of x**2
                LTC = SZERO * (SP.So(MyN) * (SP.bP(MyN) - SP.bA(MyN)) + _
                                (SP.Sp(MyN) - SP.So(MyN)) * SP.bA(MyN))  ' Coeff of  x
                K_LPROBE_SQ = SZERO * SZERO * (SP.So(MyN) * SP.bA(MyN) - RTMP / LY)
                IsRealSol = Mod_Math.Solve_Quadratic(R1, R2, LPROBE, LTC, K_LPROBE_SQ)

                If IsRealSol = True Then
                    ' The larger root is taken, which is 1 in the example and matches
                    ' Spring_R_Linear. With no real root, TOTALDEFL stays 0.
                    TOTALDEFL = Math.Max(R1, R2)
                End If

            ElseIf RTMP >= TORSTRESSP Then
                RTMP = TORSTRESSP
                ReleaseSpring = True
            End If
        End If
        Spring_DX_Linear = dX0 + TOTALDEFL * dxPOS
    End Function

    ''' <summary>
    ''' Runs SetUp_LinearSpring on all four spring arrays for every stage index up to the upper
    ''' bound of SpLJ(0).So and every node from 0 to Nd. An mAP of 1 makes kLinA equal kLinP.
    ''' </summary>
    Public Sub SetUp_WallLinearSprings(ByRef myW As MOD_WallResults.WallResults, myN As Integer, UseZeroStage As Boolean)
        Dim nS As Integer
        Dim k As Integer
        Dim NMAX As Integer
        Dim mAP As Double = 1.0
        NMAX = myW.Nd
        Dim DXCONVERT As Double = 12
        Dim KMAX As Integer
        KMAX = myW.SpLJ(0).So.GetUpperBound(0)

        For nS = 0 To KMAX

            For k = 0 To NMAX

                SetUp_LinearSpring(myW.SpLI(k), nS, UseZeroStage, mAP, DXCONVERT)
                SetUp_LinearSpring(myW.SpLJ(k), nS, UseZeroStage, mAP, DXCONVERT)
                SetUp_LinearSpring(myW.SpRI(k), nS, UseZeroStage, mAP, DXCONVERT)
                SetUp_LinearSpring(myW.SpRJ(k), nS, UseZeroStage, mAP, DXCONVERT)


            Next
        Next
    End Sub
    ''' <summary>
    ''' kLinP is fDM7 × RQ / gT at stage MyN. With UseZeroStage, RQ is the largest Sv over indices 0
    ''' to So's upper bound; otherwise it is Sv at MyN. Example: Sv values 3, 8 and 5, gT 2 and fDM7
    ''' 10 give RQ 8 and kLinP 40. Both spring functions read the kLinP and kLinA written here.
    ''' </summary>
    Public Sub SetUp_LinearSpring(ByRef SP As ModMain.SoilSpring, ByVal MyN As Integer,
                                  ByVal UseZeroStage As Boolean, mAP As Double, DXCONVERT As Double)

        Dim RQ As Double
        Dim nS As Integer
        Dim nX As Integer
        nX = SP.So.GetUpperBound(0)
        If UseZeroStage = True Then
            RQ = SP.Sv(0)
            For nS = 0 To nX
                RQ = Math.Max(RQ, SP.Sv(nS))
            Next
        Else
            RQ = SP.Sv(MyN)
        End If
        Dim P_N As Double = RQ / SP.gT(MyN)
        SP.kLinP(MyN) = SP.fDM7 * P_N
        SP.kLinA(MyN) = SP.kLinP(MyN) * mAP
    End Sub
    Public Sub SolveBeam_SpringLinear(ByRef myW As MOD_Walls.Wall, myN As Integer)

    End Sub

End Module
End Namespace
