' Checks the welds that join a strut to a beam and sizes their layout. WeldCheck compares the weld
' stress against an allowable stress chosen by DesignCode, under one of three WeldDesignMode
' options. In automatic mode it tries fillet sizes in steps and, if none passes, falls back to a
' full-penetration layout with an optional web weld. DetermineStrutWeldSizes and its HSS variant
' work out where each numbered weld sits relative to the beam or base plate, and turn off any weld
' that falls outside it. All three subs share state through C's twelve weld flags (SetUseWelds)
' and through the weld lengths and text warnings held in RES.
Imports System.Math
Imports Clipper2Lib

Namespace DEEPEX2014
Partial Module MOD_SteelConnectionCalculator
    Partial Public Class SteelConnectionCalculator
        ''' <summary>
        ''' Reports through RES: the stress ratio, the OK flag, the stress, the allowable stress and
        ''' a running minimum weld size; every path also adds text warnings.
        ''' </summary>
        Private Sub WeldCheck(ByRef C As SteelConnection, ByRef RES As SteelConnectionResults, ByRef myL As BeamLoad)
            Dim stress As Double, fa As Double, fy As Double

            ' Must run first, because the Select below reads the RES.WeldStrength values that
            ' WeldStrength fills.
            Call WeldStrength(C, RES)

            ' fa is the allowable weld stress. Codes 2 to 4 multiply by 0.707, and code 3 also
            ' divides by 1.5. Code 1 takes faWelds as it is, and any other code leaves fa at 0.
            Select Case DesignCode
                Case 1 '   ASD
                    fy = RES.WeldStrength.faWeldsL
                    fa = RES.WeldStrength.faWelds
                Case 2 '   LRFD
                    fy = RES.WeldStrength.fyWeldsL * 0.707
                    fa = RES.WeldStrengthStrut.fyWelds * 0.707
                Case 3 '   AISC93  ASD
                    fy = RES.WeldStrength.fyWeldsL * 0.707 / 1.5
                    fa = RES.WeldStrengthStrut.fyWelds * 0.707 / 1.5
                Case 4 '   LFRD
                    fy = RES.WeldStrength.fyWeldsL * 0.707
                    fa = RES.WeldStrengthStrut.fyWelds * 0.707
            End Select

            Select Case WeldDesignMode
                Case 1  'AutoDesigned
                    C.WeldsAreUsed = True
                    RES.TextWarnings.Add("WELD DESIGN: Weld Size Design is Automatic. ")
                    ' Tries 3/16 up to 12/16 in 1/16 steps, ten sizes in all. Sixteenths are exact
                    ' binary fractions, so the 0.75 bound is reached exactly. The first size that
                    ' passes jumps straight to WeldOK with C.tWelds still set to that size.
                    C.tWelds = 3 / 16
                    Do
                        Call DetermineWeldProperties(C, C.tWelds, RES)
                        stress = StressInWelds(C.tWelds, RES, myL, C)
                        RES.Twelds = C.tWelds

                        If stress <= fa Then
                            C.WeldType = "Fillet"
                            GoTo WeldOK
                        End If

                        C.tWelds = C.tWelds + 1 / 16
                    Loop While C.tWelds <= 0.75

                    'Design for Full PEN welds
                    For i = 1 To 12
                        C.SetUseWelds(i, False)
                    Next
                    ' Every flag has just been cleared, so the full-penetration trial uses only
                    ' welds 1 and 7.
                    C.SetUseWelds(1, True)
                    C.SetUseWelds(7, True)

                    ' Weld properties are computed with the depth reduced by both flanges, for
                    ' example 12 - 2*0.5 = 11. The user's depth is put back right after the stress
                    ' is found, because later steps read C.Strut.D and HsUser.
                    Dim HsUser As Double = C.Strut.D
                    C.Strut.D = C.Strut.D - 2 * C.Strut.tf

                    ' A full-penetration weld is sized by the flange thickness rather than by a
                    ' fillet leg.
                    C.tWelds = C.Strut.tf
                    C.WeldType = "FULL PEN"

                    Call DetermineWeldProperties(C, C.tWelds, RES)
                    stress = StressInWelds(C.tWelds, RES, myL, C)
                    C.Strut.D = HsUser


                    ' Removes the 0.707 throat factor, so the full-penetration check compares
                    ' against the unreduced allowable.
                    fa = fa / 0.707

                    If stress <= fa Then
                        C.WeldType = "FULL PEN"

                        C.Strut.D = HsUser

                    Else
                        'Increase moment of inertia due to plates
                        RES.Ixwelds = RES.Ixwelds + 1 / 12 * C.Strut.tw * C.Strut.T ^ 3 / Cos(Pi * C.StrutAngleAA * CInt(C.UseStrutAngleAA) / 180)
                        ' Ixwelds has just been increased by tw*T^3/12 divided by the cosine of
                        ' the strut angle, which accounts for the web. The section modulus is then
                        ' taken over the user's full depth, not the reduced one.
                        RES.Sxwelds = RES.Ixwelds / HsUser

                        ' Adds weld 10. Its length is the sloped web length scaled by tw/tf, so it
                        ' counts as length at flange thickness. For example, T=10, tw=0.3 and
                        ' tf=0.5 add 6.
                        C.SetUseWelds(10, True)
                        RES.WeldsLength = RES.WeldsLength + C.Strut.T / Cos(Pi * C.StrutAngleAA * CInt(C.UseStrutAngleAA) / 180) * C.Strut.tw / C.Strut.tf

                        ' If the check passes, control leaves the Select and reaches WeldOK
                        ' through the label order.
                        stress = StressInWelds(C.Strut.tf, RES, myL, C)
                        If stress > fa Then GoTo WeldNotOK
                    End If
                ' The user's C.tWelds is checked once, with no resizing.
                Case 2  'UserDefined
                    C.WeldsAreUsed = True

                    RES.TextWarnings.Add("WELD DESIGN: User has defined Weld Size. ")
                    C.WeldType = "FILLET"


                    Call DetermineWeldProperties(C, C.tWelds, RES)
                    stress = StressInWelds(C.tWelds, RES, myL, C)
                    RES.Twelds = C.tWelds

                    If stress > fa Then GoTo WeldNotOK

                ' The stress is still 0 here, so the reported ratio is 0.
                Case 3  'NOT DESIGNED
                    C.WeldsAreUsed = False
                    GoTo WeldOK

            End Select

' This is floating-point division, so fa = 0 gives NaN or infinity rather than an exception. The
' guard at WeldFinal protects only TweldsMin.
WeldOK:
            RES.WeldsStressRatio = System.Math.Round(stress / fa, 3)
            RES.WeldsOK = True
            RES.TextWarnings.Add(C.WeldType & " Welds Are Used. Weld Size: " & C.tWelds & " in.")
            RES.TextWarnings.Add("WELD DESIGN: Strut Welds are adequate. Weld Stress Ratio =" & RES.WeldsStressRatio)
            GoTo WeldFinal

WeldNotOK:

            RES.WeldsStressRatio = System.Math.Round(stress / fa, 3)
            RES.WeldsOK = False
            RES.TextWarnings.Add(C.WeldType & " Welds Are Used. Weld Size: " & C.tWelds & " in.")
            RES.TextWarnings.Add("WARNING: WELD DESIGN: Strut Welds are NOT adequate. Weld Stress Ratio =" & RES.WeldsStressRatio)

' Both outcomes end here.
WeldFinal:
            RES.WeldsStress = System.Math.Round(stress, 3)
            RES.WeldsStressMax = System.Math.Round(fa, 3)
            ' Scales the weld size by the stress ratio and keeps the larger of that and any
            ' earlier value. For example, a 0.25 in weld at stress 12 against an allowable of 16
            ' gives 0.1875.
            If RES.WeldsStressMax > 0.0 Then RES.TweldsMin = System.Math.Max(RES.TweldsMin, C.tWelds * Abs(RES.WeldsStress) / RES.WeldsStressMax)

        End Sub

        ''' <summary>
        ''' Finds the offset of each numbered weld from the strut centroid in two directions. DP is
        ''' one direction and DPt the other, and index 0 of both arrays is unused. Each offset is
        ''' compared with the half-extents DPx and DPy of the base plate or beam. Welds that fall
        ''' outside are turned off, and the final lengths are written to RES.
        ''' </summary>
        Private Sub DetermineStrutWeldSizes(ByRef C As SteelConnection, ByRef RES As SteelConnectionResults)

            Dim DPx As Double
            Dim DPy As Double
            Dim DP(8) As Double
            Dim DPt(8) As Double
            Dim i As Integer
            Dim LW As Double, LF As Double

            Dim St As Double, Bm As Double
            ' If the flags are Booleans, CInt gives -1 or 0. Cosine is even, so each factor is
            ' either the cosine of the angle or 1, and dividing by it lengthens sloped weld runs.
            St = Cos(CInt(C.UseStrutAngleAA) * C.StrutAngleAA * Pi / 180)
            Bm = Cos(CInt(C.UseStrutAngleBB) * C.StrutAngleBB * Pi / 180)

            ' In any mode other than 1 or 2, LW and LF stay 0.
            Select Case C.WeldLengthMode

                Case 1   'Based on Strut Geometry
                    LW = C.Strut.bf / Bm
                    LF = C.Strut.T / St

                Case 2   'Based on Strength

                    LW = C.Strut.bf / Bm
                    LF = C.Strut.T / St
                    ' Mode 2 caps the lengths with the values already in RES. This sub overwrites
                    ' those values at its end, so a repeated call caps with the previous result.
                    LW = Min(LW, RES.LweldWeb)
                    LF = Min(LF, RES.LweldFlange)

            End Select

            'Determine Distance from Vert Weld centroid to Column
            Select Case C.StrutAlignment
                ' Alignment 2 swaps the two axes. Without a base plate, the axis along the strut
                ' gets its sloped length plus 10. In any other alignment DPx and DPy stay 0, so
                ' the checks below turn off welds.
                Case 1
                    If C.BasePlateExists Then
                        DPx = C.BasePlate.W / 2
                        DPy = C.BasePlate.B / 2
                    Else
                        DPx = C.Strut.D / St + 10
                        DPy = C.Beam.bf / 2
                    End If

                Case 2
                    If C.BasePlateExists Then
                        DPx = C.BasePlate.B / 2
                        DPy = C.BasePlate.W / 2
                    Else
                        DPy = C.Strut.bf / Bm + 10
                        DPx = C.Beam.bf / 2
                    End If
            End Select

            'Determine Weld  Distances
            'y-distance from strut cg
            DP(1) = 0
            ' Both arrays use the same weld indices 1 to 8. Equal entries share a row or column.
            ' For example, D=12, tf=0.5 and St=1 give DP(3)=5.75 and DP(6)=6.
            DP(2) = LF / 2

            DP(3) = (C.Strut.D - C.Strut.tf) / (2 * St)
            DP(4) = DP(3)
            DP(5) = DP(3)

            DP(6) = C.Strut.D / (2 * St)
            DP(7) = DP(6)
            DP(8) = DP(6)

            DPt(1) = C.Strut.tw / (2 * Bm)
            DPt(2) = DPt(1)
            DPt(3) = DPt(1)

            DPt(4) = LW / 2
            DPt(5) = C.Strut.bf / (2 * Bm)
            DPt(6) = DPt(5)
            DPt(7) = DPt(4)

            DPt(8) = 0

            ' If even the web's half-thickness lies outside the beam, every weld is turned off.
            ' The sub carries on, but later notes appear only for flags that are still set, so no
            ' further notes are added.
            If DPt(1) > DPy Then
                For i = 1 To 12  'weld do not intersect with beam
                    C.SetUseWelds(i, False)
                Next
                RES.TextWarnings.Add("WARNING: STRUT WELDS DO NOT INTERSECT WITH BEAM. CONNECTION UNSTABLE.")
            End If


            ' Clamps the flange weld run to the beam width. For example, bf=8 with DPy=3 gives
            ' DPt(7)=3, and the flange length becomes 6 at the end.
            If DPt(7) > DPy Then
                RES.LweldFlange = DPy * 2
                DPt(4) = DPy / 2
                DPt(7) = DPy
            End If

            ' Side flange welds 2, 6, 8 and 12 are turned off when the flange edge lies beyond
            ' DPy. The note is added only if one of them was set.
            If DPt(6) > DPy Then
                If C.UseWelds(2) Or C.UseWelds(6) Or C.UseWelds(8) Or C.UseWelds(12) Then RES.TextWarnings.Add("NOTE: Side Flange Welds are automatically deselected.")
                C.SetUseWelds(2, False)
                C.SetUseWelds(6, False)
                C.SetUseWelds(8, False)
                C.SetUseWelds(12, False)
            End If

            ' Inner flange welds 3, 5, 9 and 11 are turned off the same way.
            If DPt(3) > DPy Then
                If C.UseWelds(3) Or C.UseWelds(5) Or C.UseWelds(9) Or C.UseWelds(11) Then RES.TextWarnings.Add("NOTE: Inner Flange Welds are automatically deselected.")
                C.SetUseWelds(3, False)
                C.SetUseWelds(5, False)
                C.SetUseWelds(9, False)
                C.SetUseWelds(11, False)
            End If

            ' When the inner flange line lies beyond DPx, only welds 4 and 10 are left on.
            ' LweldWeb set here is replaced at the end by 2*DP(2), which has just been capped at
            ' DPx.
            If DP(3) > DPx Then
                RES.LweldWeb = 2 * DPx
                DP(2) = Min(DP(2), DPx)

                For i = 1 To 12 'Flanges Deselected due to weld g
                    ' Adding 1 inside the For loop skips indices 4 and 10 when searching for a set
                    ' flag.
                    If i = 4 Or i = 10 Then i = i + 1
                    If C.UseWelds(i) Then
                        RES.TextWarnings.Add("NOTE: All Flange Welds are automatically deselected.")
                        ' Setting the counter to 12 ends the loop, so the note is added once at
                        ' most.
                        i = 12
                    End If
                Next
                C.SetUseWelds(1, False)
                C.SetUseWelds(2, False)
                C.SetUseWelds(3, False)
                C.SetUseWelds(5, False)
                C.SetUseWelds(6, False)
                C.SetUseWelds(7, False)
                C.SetUseWelds(8, False)
                C.SetUseWelds(9, False)
                C.SetUseWelds(11, False)
                C.SetUseWelds(12, False)
            Else

                If DP(3) > DPx Then
                    For i = 1 To 12 'Flanges Deselected due to weld g
                        If i = 4 Or i = 11 Then i = i + 1
                        If C.UseWelds(i) Then
                            RES.TextWarnings.Add("NOTE: All Flange Welds are automatically deselected.")
                            i = 12
                        End If
                    Next
                    C.SetUseWelds(1, False)
                    C.SetUseWelds(2, False)
                    C.SetUseWelds(3, False)
                    C.SetUseWelds(5, False)
                    C.SetUseWelds(6, False)
                    C.SetUseWelds(7, False)
                    C.SetUseWelds(8, False)
                    C.SetUseWelds(9, False)
                    C.SetUseWelds(11, False)
                    C.SetUseWelds(12, False)
                Else

                    ' Side flange welds 2, 6, 8 and 12 are turned off when the outer flange line
                    ' lies beyond DPx.
                    If DP(6) > DPx Or DP(5) > DPx Then
                        If C.UseWelds(2) Or C.UseWelds(6) Or C.UseWelds(8) Or C.UseWelds(12) Then RES.TextWarnings.Add("NOTE: All Side Flange Welds are automatically deselected.")
                        C.SetUseWelds(2, False)
                        C.SetUseWelds(6, False)
                        C.SetUseWelds(8, False)
                        C.SetUseWelds(12, False)
                    End If

                    ' Outer welds 1 and 7 are turned off on the same test.
                    If DP(7) > DPx Then
                        If C.UseWelds(7) Or C.UseWelds(1) Then RES.TextWarnings.Add("NOTE: Outer Flange Welds are automatically deselected.")
                        C.SetUseWelds(1, False)
                        C.SetUseWelds(7, False)
                    End If

                End If
            End If

            ' The final lengths come from the clamped half-distances and replace any earlier value
            ' in RES.
            RES.LweldFlange = DPt(7) * 2
            RES.LweldWeb = DP(2) * 2

        End Sub


        ''' <summary>
        ''' Same steps as DetermineStrutWeldSizes, except that the weld lengths and the fallback
        ''' support extents are reduced by multiples of the wall thickness tP. The offsets
        ''' themselves still use D, tf, tw and bf unchanged.
        ''' </summary>
        Private Sub DetermineStrutWeldSizesHSS(ByRef C As SteelConnection, ByRef RES As SteelConnectionResults)

            Dim DPx As Double
            Dim DPy As Double
            Dim DP(8) As Double
            Dim DPt(8) As Double
            Dim i As Integer
            Dim LW As Double, LF As Double

            Dim St As Double, Bm As Double
            St = Cos(CInt(C.UseStrutAngleAA) * C.StrutAngleAA * Pi / 180)
            Bm = Cos(CInt(C.UseStrutAngleBB) * C.StrutAngleBB * Pi / 180)

            Select Case C.WeldLengthMode

                Case 1   'Based on Strut Geometry
                    ' Six wall thicknesses come off each side length. For example, bf=8 and
                    ' tP=0.25 give LW=6.5 when Bm=1.
                    LW = (C.Strut.bf - 6 * C.Strut.tP) / Bm
                    LF = (C.Strut.D - 6 * C.Strut.tP) / St

                Case 2   'Based on Strength
                    LW = (C.Strut.bf - 6 * C.Strut.tP) / Bm
                    LF = (C.Strut.D - 6 * C.Strut.tP) / St
                    LW = Min(LW, RES.LweldWeb)
                    LF = Min(LF, RES.LweldFlange)

            End Select

            'Determine Distance from Vert Weld centroid to Column
            Select Case C.StrutAlignment
                Case 1
                    If C.BasePlateExists Then
                        DPx = C.BasePlate.W / 2
                        DPy = C.BasePlate.B / 2
                    Else
                        ' Without a base plate, the beam width is reduced by 3*tP before halving.
                        DPx = (C.Strut.D - 6 * C.Strut.tP) / St + 10
                        DPy = (C.Beam.bf - 3 * C.Strut.tP) / 2
                    End If

                Case 2
                    If C.BasePlateExists Then
                        DPx = C.BasePlate.B / 2
                        DPy = C.BasePlate.W / 2
                    Else
                        DPy = (C.Strut.bf - 6 * C.Strut.tP) / Bm + 10
                        DPx = (C.Beam.bf - 3 * C.Strut.tP) / 2
                    End If

            End Select

            'Determine Weld  Distances
            'y-distance from strut cg
            DP(1) = 0
            DP(2) = LF / 2

            DP(3) = (C.Strut.D - C.Strut.tf) / (2 * St)
            DP(4) = DP(3)
            DP(5) = DP(3)

            DP(6) = C.Strut.D / (2 * St)
            DP(7) = DP(6)
            DP(8) = DP(6)

            DPt(1) = C.Strut.tw / (2 * Bm)
            DPt(2) = DPt(1)
            DPt(3) = DPt(1)
            DPt(4) = LW / 2
            DPt(5) = C.Strut.bf / (2 * Bm)
            DPt(6) = DPt(5)
            DPt(7) = DPt(4)
            DPt(8) = 0

            ' The deselection checks and their order match the non-HSS version.
            If DPt(1) > DPy Then
                For i = 1 To 12  'weld do not intersect with beam
                    C.SetUseWelds(i, False)
                Next
                RES.TextWarnings.Add("WARNING: STRUT WELDS DO NOT INTERSECT WITH BEAM. CONNECTION UNSTABLE.")
            End If


            If DPt(7) > DPy Then
                RES.LweldFlange = DPy * 2
                DPt(4) = DPy / 2
                DPt(7) = DPy
            End If

            If DPt(6) > DPy Then
                If C.UseWelds(2) Or C.UseWelds(6) Or C.UseWelds(8) Or C.UseWelds(12) Then RES.TextWarnings.Add("NOTE: Side Flange Welds are automatically deselected.")
                C.SetUseWelds(2, False)
                C.SetUseWelds(6, False)
                C.SetUseWelds(8, False)
                C.SetUseWelds(12, False)
            End If

            If DPt(3) > DPy Then
                If C.UseWelds(3) Or C.UseWelds(5) Or C.UseWelds(9) Or C.UseWelds(11) Then RES.TextWarnings.Add("NOTE: Inner Flange Welds are automatically deselected.")
                C.SetUseWelds(3, False)
                C.SetUseWelds(5, False)
                C.SetUseWelds(9, False)
                C.SetUseWelds(11, False)
            End If

            If DP(3) > DPx Then
                RES.LweldWeb = 2 * DPx
                DP(2) = Min(DP(2), DPx)

                For i = 1 To 12 'Flanges Deselected due to weld g
                    If i = 4 Or i = 10 Then i = i + 1
                    If C.UseWelds(i) Then
                        RES.TextWarnings.Add("NOTE: All Flange Welds are automatically deselected.")
                        i = 12
                    End If
                Next
                C.SetUseWelds(1, False)
                C.SetUseWelds(2, False)
                C.SetUseWelds(3, False)
                C.SetUseWelds(5, False)
                C.SetUseWelds(6, False)
                C.SetUseWelds(7, False)
                C.SetUseWelds(8, False)
                C.SetUseWelds(9, False)
                C.SetUseWelds(11, False)
                C.SetUseWelds(12, False)
            Else

                If DP(3) > DPx Then
                    For i = 1 To 12 'Flanges Deselected due to weld g
                        If i = 4 Or i = 11 Then i = i + 1
                        If C.UseWelds(i) Then
                            RES.TextWarnings.Add("NOTE: All Flange Welds are automatically deselected.")
                            i = 12
                        End If
                    Next
                    C.SetUseWelds(1, False)
                    C.SetUseWelds(2, False)
                    C.SetUseWelds(3, False)
                    C.SetUseWelds(5, False)
                    C.SetUseWelds(6, False)
                    C.SetUseWelds(7, False)
                    C.SetUseWelds(8, False)
                    C.SetUseWelds(9, False)
                    C.SetUseWelds(11, False)
                    C.SetUseWelds(12, False)
                Else

                    If DP(6) > DPx Or DP(5) > DPx Then
                        If C.UseWelds(2) Or C.UseWelds(6) Or C.UseWelds(8) Or C.UseWelds(12) Then RES.TextWarnings.Add("NOTE: All Side Flange Welds are automatically deselected.")
                        C.SetUseWelds(2, False)
                        C.SetUseWelds(6, False)
                        C.SetUseWelds(8, False)
                        C.SetUseWelds(12, False)
                    End If

                    If DP(7) > DPx Then
                        If C.UseWelds(7) Or C.UseWelds(1) Then RES.TextWarnings.Add("NOTE: Outer Flange Welds are automatically deselected.")
                        C.SetUseWelds(1, False)
                        C.SetUseWelds(7, False)
                    End If

                End If
            End If

            ' As in the non-HSS version, these values replace whatever earlier code stored in RES.
            RES.LweldFlange = DPt(7) * 2
            RES.LweldWeb = DP(2) * 2

        End Sub

    End Class

End Module
End Namespace
