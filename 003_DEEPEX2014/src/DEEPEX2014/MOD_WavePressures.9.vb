' Computes the wave runup height on one water side of a stage, and picks the design wave height
' that the runup ratio is scaled by. WaveRunupCalculateGeneral sets gravity and Tm-1,0, gets the
' berm dimensions, checks the water depth at the surface edge and works out three wave steepness
' values. With a berm, it iterates on the runup, because the equivalent slope and the berm terms
' depend on the runup itself. Without a berm, it evaluates the main slope once. Results come back
' as the return value and through the ByRef arguments, and each step is logged to MyXML when one
' is supplied.
Imports System.IO.Path
Namespace DEEPEX2014
Partial Module MOD_WavePressures


    Partial Public Class WaveAnalysisSettings


        ''' <summary>
        ''' Returns the runup in project length units, or 0 when the water does not reach above the
        ''' surface edge. berm_dim and Tm1_0 are always written before that check; alphaSurface and
        ''' the three breaker outputs are only written when a runup is computed.
        ''' </summary>
        Public Function WaveRunupCalculateGeneral(ByRef ST As Stage, ByRef DS As DesignSection, ByRef MyWaveSide As Integer, ByRef berm_dim As BermResult, ByRef Tm1_0 As Double, ByRef MyXML As MyXML_Result, ByRef xi_p_calc As Double, ByRef alphaSurface As Double, ByRef xi_m1_Calc As Double, ByRef xi_m_calc As Double, ByRef Som_Calc As Double) As Double
            Dim temp As Boolean
            Dim g As Double = 9.81
            ' UnitSystem 1 turns g into feet per second squared: 9.81 × 3.2808 ≈ 32.19.
            If (DS.ProjectInfo.UnitSystem = 1) Then g = g * 3.280839895013123
            ' Tm-1,0 is approximated from the peak period, so Tp = 11 s gives 10 s.
            Tm1_0 = Tp / 1.1
            If MyXML IsNot Nothing Then MyXML.Add_FractionSimple("T", "m1_0", "T", "p", "1.1", "", CStr(Math.Round(Tm1_0, 3)), "sec approximate")
            'Get berm dimensions, etc for water side
            ' Any exception here is passed on to the caller, so no runup is computed from an
            ' unset berm_dim.
            berm_dim = WaveRunUpSetBermDimensions(ST, g, MyWaveSide, Hmo, Tm1_0, DS.ProjectInfo, MyXML)
            ' Starting runup guess for the berm iteration, and the fixed runup passed to the ratio
            ' when there is no berm; for example, Hmo = 2 gives 3.
            Dim R_start As Double = 1.5 * Hmo
            Dim D As Double = 0 'water depth
            Dim elev_water_left As Double = ST.Water.Z
            Dim elev_water_right As Double = ST.Water.Zexc
            ' The left and right elevations start from Water.Z and Water.Zexc and go through
            ' GetLeftRightWaterElev before the depth is taken.
            ST.GetLeftRightWaterElev(elev_water_left, elev_water_right, ST.GetSurfaceELleftX)
            Select Case MyWaveSide
                Case CROSSSECTION_WATER_SIDE.WATER_SIDE_LEFT
                    ' Left-side depth is measured at the first point of the left surface.
                    D = elev_water_left - ST.SurfaceL(0).Y  'water depth
                    If MyXML IsNot Nothing Then
                        MyXML.Add_TwoParameterSubtract("Water depth H", "s_water", "EL", "water.Left", "EL", "surface.L", CStr(Math.Round(D, 3)), DS.ProjectInfo.UnitL)
                    End If
                Case CROSSSECTION_WATER_SIDE.WATER_SIDE_RIGHT
                    ' Right-side depth is measured at the last point of the right surface.
                    D = elev_water_right - ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).Y  'water depth
                    If MyXML IsNot Nothing Then
                        MyXML.Add_TwoParameterSubtract("Water depth H", "s_water", "EL", "water.Right", "EL", "surface.R", CStr(Math.Round(D, 3)), DS.ProjectInfo.UnitL)
                    End If
            End Select
            ' A zero or negative depth ends the calculation with 0 runup, whether or not logging
            ' is active.
            If (D <= 0) Then
                If MyXML IsNot Nothing Then
                    MyXML.Add_SimpleText("Water is below surface at edge, wave runup calculations cannot be performed.")
                    Return 0
                Else
                    Return 0
                End If

            End If
            ' Lm holds H, not a wavelength; it is passed as the Hi argument of
            ' WaveRunUp_GetBaseDesignHeight.
            Dim Lm As Double = H
            Dim Hi As Double = Hs  'Need to determine THIS value
            ' This starting value is replaced in both branches before it is used.
            Dim xi_H_calc As Double = Tp
            Dim xi_hm_calc As Double = 0
            Dim xi_Lw_calc As Double = 0
            Dim rn As Double = nPercentWaveRunup
            Dim y As Double = ReturnPorosityFromArmorType(ArmorType)
            If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("H", "i", Math.Round(Lm, 3), DS.ProjectInfo.UnitL & " set to wave height H")
            If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("H", "s.wave", Math.Round(Hs, 3), DS.ProjectInfo.UnitL & " set to wave height Hs")
            If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("n", "Exceed%", Math.Round(rn, 3), "% percent exceedence")
            If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("p", "armor", Math.Round(y, 3), "armor porosity")

            ' Arguments map by position, so Hi (equal to Hs) lands in the Hs parameter and Lm
            ' (equal to H) lands in the Hi parameter.
            Dim Hs_deep_diked = WaveRunUp_GetBaseDesignHeight(WaveRunUpMethod, Hi, Hmo, Lm, MyXML)

            Dim So As Double = WaveSteepness_So(Hs, Tp, g, MyXML, "op", "p", "s.wave")
            Dim Som As Double = WaveSteepness_Som(Hs, Tavg, g, MyXML, "om", "m", "s.wave")
            ' The Hmo/Tm1_0 steepness is computed without logging, because Nothing is passed for
            ' the result log.
            Dim Som1_0 As Double = WaveSteepness_Som1_0(Hmo, Tm1_0, g, Nothing, "om1_0", "m1_0", "m0")

            Som_Calc = Som

            ' At most 8 passes, accepted once the runup residual is within 2% of the current
            ' guess.
            Dim iterations As Integer = 8
            Dim tol As Double = 0.02 'Tolerance for acceptance of R change between iterations

            If berm_dim.HasBerm Then
                If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Iterative procedure performed to establish equivalent berm dimensions for wave runup etc.")
                'Iterative configuration for recently discovered BermBreaker parameter being based on R
                'This Uses a simple Secant root finding method to solve for the R
                Dim r_curr As Double = R_start
                ' With r_prev equal to r_curr and f_prev at 0, the first pass cannot form a secant
                ' step and falls back to substitution.
                Dim r_prev As Double = r_curr
                Dim f_prev As Double = 0.0
                For it As Integer = 1 To iterations
                    If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Iteration " & it & " for determining equivalent berm angle and runup:")
                    Dim myWaterProfile() As Dpoint = Nothing
                    Dim elev_water_interest As Double = 0
                    ' Negative side values use the left surface and Water.Z; any other value uses
                    ' the right surface and Water.Zexc.
                    If MyWaveSide < 0 Then
                        myWaterProfile = ST.SurfaceL
                        elev_water_interest = ST.Water.Z
                    Else
                        myWaterProfile = ST.SurfaceR
                        elev_water_interest = ST.Water.Zexc
                    End If
                    ' Slope length, berm factor and equivalent slope all depend on r_curr, which
                    ' is why the runup has to be iterated.
                    Dim l_wate As Double = ComputeLslope_TAW(myWaterProfile, elev_water_interest, Hmo, r_curr, berm_dim.B_eff, MyWaveSide, MyXML, DS.ProjectInfo)
                    Dim l_berm As Double = ComputeLberm_TAW(myWaterProfile, elev_water_interest, Hmo, MyWaveSide, MyXML, DS.ProjectInfo)
                    Dim y2 As Double = (WaveRunUp_gamma_Berm(berm_dim, l_berm, Hmo, r_curr, MyXML, DS.ProjectInfo))
                    Dim alph As Double = WaveRunUp_EquivalentTanAlpha(Hmo, r_curr, l_wate, berm_dim.B_eff, MyXML)
                    ' The helper returns a tangent; Atan turns it into an angle in radians for the
                    ' breaker parameters.
                    alph = Math.Atan(alph)
                    If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual(GREEK_ALPHA, "equivalent", Math.Round(alph, 3), " radians")
                    xi_H_calc = BreakerParameter(alph, So, MyXML, "p")
                    xi_hm_calc = BreakerParameter_m(alph, Som, MyXML, "m")
                    xi_Lw_calc = BreakerParameter_m1_0(alph, Som1_0, MyXML, "m1_0")

                    Dim p_exceed As Double = WaveRunupRatioCalculate(berm_dim, WaveRunUpMethod, Surface_Rough_Describe, xi_H_calc, xi_hm_calc, xi_Lw_calc, temp, WaveRunUp_Rough_Equation, rn, y, RoughnessCoefficientMethod, Me, ST, g, MyWaveSide, Tm1_0, r_curr, MyXML, DS.ProjectInfo)
                    Dim runup_calc As Double = p_exceed * Hs_deep_diked

                    ' F is the residual between the guessed and the computed runup; its root is a
                    ' self-consistent runup.
                    Dim F As Double = r_curr - runup_calc
                    alphaSurface = alph


                    ' Relative test; Max keeps a zero guess from dividing by zero. For example,
                    ' r_curr = 3.0 and runup = 2.95 give 0.05/3 ≈ 0.017, which converges.
                    If (Math.Abs(F) / Math.Max(r_curr, 0.000000001)) < tol Then
                        alphaSurface = alph
                        If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("R", "u", Math.Round(runup_calc, 3), DS.ProjectInfo.UnitL & " from berm iteration convergence")
                        xi_p_calc = xi_H_calc
                        xi_m1_Calc = xi_Lw_calc
                        xi_m_calc = xi_hm_calc
                        Return runup_calc
                    End If

                    'Secant Method update for next iteration
                    Dim r_next As Double
                    ' The secant step needs a previous residual that differs from the current one.
                    ' Otherwise, halfway substitution toward the computed runup is used.
                    If it > 1 AndAlso Math.Abs(F - f_prev) > 0.000000000001 Then
                        r_next = r_curr - F * (r_curr - r_prev) / (F - f_prev)
                        ' Damping toward the computed runup. For example, r_prev = 3, f_prev =
                        ' 0.5, r_curr = 2.5 and F = 0.2 give a secant value of 2.167; blending it
                        ' with runup 2.3 gives 2.207.
                        r_next = 0.7 * r_next + 0.3 * runup_calc
                    Else
                        'Otherwise try Successive Substitution
                        r_next = 0.5 * r_curr + 0.5 * runup_calc
                    End If

                    'Safety update
                    If r_next <= 0 Then
                        ' A non-positive guess restarts at 20% of the design height, never below
                        ' 0.1.
                        r_next = Math.Max(0.2 * Hs_deep_diked, 0.1) 'Safety update
                    End If

                    'Update
                    r_prev = r_curr
                    f_prev = F
                    r_curr = r_next
                Next
                ' On non-convergence, the value returned is the last updated guess, not the last
                ' computed runup, and the breaker outputs come from the final pass.
                If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("R", "u", Math.Round(r_curr, 3), DS.ProjectInfo.UnitL & " after " & iterations & " iterations with non-convergence")
                xi_p_calc = xi_H_calc
                xi_m1_Calc = xi_Lw_calc
                xi_m_calc = xi_hm_calc
                Return r_curr
            Else
                ' AlphaMain is used in radians here; DEG converts it only for the log.
                Dim alph As Double = berm_dim.AlphaMain
                If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("Wave runup for surface with single slope angle: a", "sur", Math.Round(DEG(alph), 3), " deg")
                xi_H_calc = BreakerParameter(alph, So, MyXML, "p")
                xi_hm_calc = BreakerParameter_m(alph, Som, MyXML, "m")
                xi_Lw_calc = BreakerParameter_m1_0(alph, Som1_0, MyXML, "m1_0")
                alphaSurface = alph
                ' With no berm, the fixed starting guess R_start is the runup supplied to the
                ' ratio.
                Dim p_exceed As Double = WaveRunupRatioCalculate(berm_dim, WaveRunUpMethod, Surface_Rough_Describe, xi_H_calc, xi_hm_calc, xi_Lw_calc, temp, WaveRunUp_Rough_Equation, rn, y, RoughnessCoefficientMethod, Me, ST, g, MyWaveSide, Tm1_0, R_start, MyXML, DS.ProjectInfo)
                Dim runup_calc As Double = p_exceed * Hs_deep_diked
                If MyXML IsNot Nothing Then MyXML.Add_TwoParameterMultiply("R", "u", "ru", "rat", "H", "des", CStr(Math.Round(runup_calc, 3)), DS.ProjectInfo.UnitL)
                xi_p_calc = xi_H_calc
                xi_m1_Calc = xi_Lw_calc
                xi_m_calc = xi_hm_calc
                Return runup_calc
            End If
        End Function

        ''' <summary>
        ''' Selects the design height by method: TAW 2002a uses Hmo, the Roman et al. 2020 case uses
        ''' Hi, and every other method, including unknown ones, uses Hs. The default case writes no
        ''' log entry.
        ''' </summary>
        Public Shared Function WaveRunUp_GetBaseDesignHeight(ByRef WaveRunUpMethod As Integer, ByRef Hs As Double, ByRef Hmo As Double, ByRef Hi As Double, ByRef myxml As MyXML_Result) As Double
            Select Case WaveRunUpMethod
                Case WAVEPRESSURE_WAVERUNUPMETHOD.WaveRunUpAhrens1981
                    If myxml IsNot Nothing Then myxml.Add_TwoParameterMultiply("H", "des", " ", "", "H", "s", Math.Round(Hs, 3), " according to Ahrens 1981")
                    Return Hs
                Case WAVEPRESSURE_WAVERUNUPMETHOD.WaveRunUpAllsop1981
                    If myxml IsNot Nothing Then myxml.Add_TwoParameterMultiply("H", "des", " ", "", "H", "s", Math.Round(Hs, 3), " according to Allsop 1981")
                    Return Hs
                Case WAVEPRESSURE_WAVERUNUPMETHOD.WaveRunup_TAW2002a
                    If myxml IsNot Nothing Then myxml.Add_TwoParameterMultiply("H", "des", " ", "", "H", "mo", Math.Round(Hmo, 3), " according to TAW 2002a")
                    Return Hmo
                Case WAVEPRESSURE_WAVERUNUPMETHOD.WaveRunUpRock
                    If myxml IsNot Nothing Then myxml.Add_TwoParameterMultiply("H", "des", " ", "", "H", "s", Math.Round(Hs, 3), " according to Rock manual for rough slopes-explicit equations")
                    Return Hs
                Case WAVEPRESSURE_WAVERUNUPMETHOD.WaveRunup_RomanEtAl2020
                    If myxml IsNot Nothing Then myxml.Add_TwoParameterMultiply("H", "des", " ", "", "H", "i", Math.Round(Hi, 3), " according to Pianc 1997")
                    Return Hi
                Case Else
                    Return Hs
            End Select
        End Function

    End Class


End Module
End Namespace
