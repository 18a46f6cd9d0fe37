Namespace DEEPEX2014
Module MOD_DM7_Calcs
    Public Class DM72_Calculations
        ''' <summary>
        ''' Angles are handled in degrees below; with IsRad set, both FR and BETAfromHOR are
        ''' converted first.
        ''' </summary>
        Function Adjust_Kp_InclinedWall(ByRef KpInit As Double, ByRef FR As Double, ByRef BETAfromHOR As Double, ByRef IsRad As Boolean) As Double
            ' this function can not be used for calculating the Kp for Imaginary wall at elevation 0.0. this wall is defined by FR and Delta and BETAfromHOR=90-Delta they are all the same.-
            ' ByRef KpInit As Double, ByRef FR As Double, BETAfromHOR = 90-DELTA.
            Dim B As Double = BETAfromHOR ' 90.0 - BetaFromVERT
            Dim FRdeg As Double = FR

            If (IsRad) Then
                FRdeg = FRdeg * (180.0 / Math.PI)
                B = B * (180.0 / Math.PI)
            End If
            ' Example: a wall 80 degrees from horizontal gives BetaFromVert = 10.
            Dim BetaFromVert As Double = 90.0 - B
            Adjust_Kp_InclinedWall = Adjust_Kp_InclinedWall_Base(KpInit, FRdeg, BetaFromVert)
        End Function
        Function Adjust_Kp_InclinedWall_Base(ByRef KpInit As Double, ByRef FRdeg As Double, ByRef BETAfromVert As Double) As Double
            Dim KpForHorizSurf As Double =
                DM7KpInclinedFig5_Zero(FRdeg)
            Dim RevisedKp As Double = Caquot_Kp_InclinedWall_HorizontalSurface(FRdeg, BETAfromVert)
            ' KpInit is scaled by the ratio of the inclined-wall curve to the vertical-wall curve
            ' at the same friction angle. At BetaFromVert 0 the spline node uses the same curve as
            ' the denominator.
            Adjust_Kp_InclinedWall_Base = KpInit * RevisedKp / KpForHorizSurf
        End Function
        Function Caquot_Kp_InclinedWall_HorizontalSurface(ByRef FRdeg As Double, ByRef BETAfromVert As Double) As Double
            ' this Kp is calculated as per FELLENIUS 2017. However this reflects the combine effect of beta and delta of fellenuis.
            ' The notaion used by Fellenius 2017 for the Kp equations has been refined as stated below.
            ' As per his notation BETA in this corresponds to DELTA on the wall in his paper. While his DELTA is 0 for a flat wall.
            ' therefore, DELTA above refers to angle on the inclined wall from surface according ot felleinus 2017 (his BETA).
            ' And his BETA in this corresponds to DELTA for inclined wall. While his DELTA corresponds to slope of inclined wall from vert. line.
            ' The reason formaur as above is that the wall of caquot and kerisel refer to an inclined wall with horizongtal surface.

            ' this function, Caquot_Kp_InclinedWall_HorizontalSurface, using the provided [notation in the paper will calculated KpCorrection FOR FLAT CASE. Simply this funcyion
            '       ESTIMATES A VALUE SUCH THAT Kp(fig5-delta=0)*CorrectionFACTPR= Kp_compute.


            Dim BETAfromVert1 As Double = BETAfromVert
            ' Inclinations outside -30 to 40 take the value at the nearest end node instead of
            ' extrapolating.
            BETAfromVert1 = System.Math.Max(BETAfromVert1, -30.0)
            BETAfromVert1 = System.Math.Min(BETAfromVert1, 40.0)  ' limits of the Splines 
            ' Node order must match the Case order in DM7KpInclined_BASE.
            Dim BU() As Double = {-30.0, -20.0, -10.0, 0.0, 10.0, 20.0, 30.0, 40.0}
            Dim FY(7) As Double, i As Integer, S As Splines
            For i = 0 To 7
                FY(i) = DM7KpInclined_BASE(i, FRdeg)
            Next
            ' The spline is rebuilt on every call because its node values depend on FRdeg.
            S = New Splines(BU, FY)
            Caquot_Kp_InclinedWall_HorizontalSurface = S.SplineValue(BETAfromVert1)
        End Function
        Private Function DM7KpInclined_BASE(ByRef i As Integer, ByRef FRdeg As Double) As Double
            ' An index outside 0 to 7 returns 0.
            Select Case i
                Case 0 : DM7KpInclined_BASE = DM7KpInclinedFig5_Minus30(FRdeg) ' BETAfromVert=-30
                Case 1 : DM7KpInclined_BASE = DM7KpInclinedFig5_Minus20(FRdeg) ' BETAfromVert=-20
                Case 2 : DM7KpInclined_BASE = DM7KpInclinedFig5_Minus10(FRdeg) ' BETAfromVert=-10
                Case 3 : DM7KpInclined_BASE = DM7KpInclinedFig5_Zero(FRdeg) ' BETAfromVert=0
                Case 4 : DM7KpInclined_BASE = DM7KpInclinedFig5_Plus10(FRdeg) ' BETAfromVert=10
                Case 5 : DM7KpInclined_BASE = DM7KpInclinedFig5_Plus20(FRdeg) ' BETAfromVert=20
                Case 6 : DM7KpInclined_BASE = DM7KpInclinedFig5_Plus30(FRdeg) ' BETAfromVert=30
                Case 7 : DM7KpInclined_BASE = DM7KpInclinedFig5_Plus40(FRdeg) ' BETAfromVert=40
            End Select
        End Function
        Function DM7KpInclinedFig5_Minus30(ByRef Fr As Double) As Double
            Dim x As Double = Fr
            ' Quartic fits in the friction angle in degrees, stored scaled by 10^4. For the
            ' vertical curve, FR = 0 gives 1.0791 and FR = 30 gives 64747.5 / 10^4 = 6.47.
            DM7KpInclinedFig5_Minus30 = ((((0.2651 * Math.Pow(x, 4)) - (8.5436 * Math.Pow(x, 3)) + (156.13 * Math.Pow(x, 2)) - (181.59 * x) + 10387)))
            DM7KpInclinedFig5_Minus30 = DM7KpInclinedFig5_Minus30 / (10 ^ 4)
        End Function
        Function DM7KpInclinedFig5_Minus20(ByRef Fr As Double) As Double
            Dim x As Double = Fr
            DM7KpInclinedFig5_Minus20 = ((((0.258 * Math.Pow(x, 4)) - (10.148 * Math.Pow(x, 3)) + (186.37 * Math.Pow(x, 2)) - (332.6 * x) + 10511)))
            DM7KpInclinedFig5_Minus20 = DM7KpInclinedFig5_Minus20 / (10 ^ 4)
        End Function
        Function DM7KpInclinedFig5_Minus10(ByRef Fr As Double) As Double
            Dim x As Double = Fr
            DM7KpInclinedFig5_Minus10 = ((((0.2047 * Math.Pow(x, 4)) - (8.3853 * Math.Pow(x, 3)) + (153.95 * Math.Pow(x, 2)) - (175.56 * x) + 10432)))
            DM7KpInclinedFig5_Minus10 = DM7KpInclinedFig5_Minus10 / (10 ^ 4)
        End Function
        Function DM7KpInclinedFig5_Zero(ByRef Fr As Double) As Double
            Dim x As Double = Fr
            DM7KpInclinedFig5_Zero = ((((0.1799 * Math.Pow(x, 4)) - (8.6506 * Math.Pow(x, 3)) + (172.17 * Math.Pow(x, 2)) - (438.31 * x) + 10791)))
            DM7KpInclinedFig5_Zero = DM7KpInclinedFig5_Zero / (10 ^ 4)
        End Function
        Function DM7KpInclinedFig5_Plus10(ByRef Fr As Double) As Double
            Dim x As Double = Fr
            DM7KpInclinedFig5_Plus10 = ((((0.1448 * Math.Pow(x, 4)) - (7.973 * Math.Pow(x, 3)) + (172.25 * Math.Pow(x, 2)) - (642.02 * x) + 11119)))
            DM7KpInclinedFig5_Plus10 = DM7KpInclinedFig5_Plus10 / (10 ^ 4)
        End Function
        Function DM7KpInclinedFig5_Plus20(ByRef Fr As Double) As Double
            Dim x As Double = Fr
            DM7KpInclinedFig5_Plus20 = ((((0.1016 * Math.Pow(x, 4)) - (6.236 * Math.Pow(x, 3)) + (149.82 * Math.Pow(x, 2)) - (760.68 * x) + 11180)))
            DM7KpInclinedFig5_Plus20 = DM7KpInclinedFig5_Plus20 / (10 ^ 4)
        End Function
        Function DM7KpInclinedFig5_Plus30(ByRef Fr As Double) As Double
            Dim x As Double = Fr
            DM7KpInclinedFig5_Plus30 = ((((0.043 * Math.Pow(x, 4)) - (2.4879 * Math.Pow(x, 3)) + (65.779 * Math.Pow(x, 2)) - (325.61 * x) + 10484)))
            DM7KpInclinedFig5_Plus30 = DM7KpInclinedFig5_Plus30 / (10 ^ 4)
        End Function
        Function DM7KpInclinedFig5_Plus40(ByRef Fr As Double) As Double
            Dim x As Double = Fr
            DM7KpInclinedFig5_Plus40 = ((((0.0298 * Math.Pow(x, 4)) - (2.0816 * Math.Pow(x, 3)) + (63.516 * Math.Pow(x, 2)) - (513.79 * x) + 10135)))
            DM7KpInclinedFig5_Plus40 = DM7KpInclinedFig5_Plus40 / (10 ^ 4)
        End Function

    End Class
End Module
End Namespace
