' Computes the design wave pressures on a wall for one stage of a design section. A method number
' selects the formulas: 6 or 7 for Goda or modified Goda, 8 for Allsop, 10 for Cuomo, 11 and 12
' for the ASCE 7 approaches, and any other nonzero number for SainFlou. Method 9 asks
' PROVERBS_METHOD to choose one of these numbers. Results go back through ByRef parameters: peak
' and bottom pressures, wave elevations, and landward and seaward base uplift. Each step is
' written to the MyXML report when one is given, and two class flags applied at the end can
' replace or scale the seaward uplift.
Imports System.Security.Cryptography
Imports ClipperLibXYZ
Imports DEEPEX2014.ModGoodwinHyperbolic
Imports DEEPEX2014.ModMohr
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MODSectionClass
Imports DEEPEX2014.MODstringRoutines
Imports DEEPEX2014.Mod_FieldControls
Imports DEEPEX2014.Mod_FrancisBreakingRoutines
Imports DEEPEX2014.Mod_GeneralCalcs
Imports DEEPEX2014.Mod_Global
Imports DEEPEX2014.Mod_Graphics
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.Mod_Maths
Imports DEEPEX2014.Mod_WaveEq
Imports GeometryLibXYZ
Imports MathNet.Numerics
Imports ModMemory
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports OpenTK
Namespace DEEPEX2014
Partial Module MOD_WavePressures

    Partial Public Class WaveAnalysisSettings
        ''' <summary>
        ''' Fills the ByRef pressure and elevation outputs from class settings such as BETA, Hs,
        ''' Hsi, Hmo, L, Tavg and the wave length method. Any output a branch does not assign keeps
        ''' the caller's value. For example, cases 11 and 12 never set p3_lowWave, EL_3 or
        ''' p2_seaward, and only some branches set pu_base_seaward.
        ''' </summary>
        Public Sub GenerateWavePressureBaseValues(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef Windex As Integer,
                                                  ByRef ELW As Double, ByRef EL_SUR As Double, ByRef MyXML As MyXML_Result,
                                                  ByRef SIDE As Integer, ByRef EL_TOP As Double, ByRef EL_MAX As Double, ByRef ELBOT As Double,
                                                  ByRef p1_max As Double, ByRef p2_bot As Double, ByRef p3_lowWave As Double, ByRef EL_3 As Double,
                                                  ByVal MyDesignMethod As Integer, ByRef p2_seaward As Double, ByRef pu_base As Double,
                                                  ByRef pu_base_seaward As Double, ByRef P3 As Project3D_Deep)

            ' Method 0 leaves before any output is touched, so every ByRef value comes back
            ' unchanged.
            If MyDesignMethod = 0 Then Exit Sub

            ' Stage MyN of staging Windex supplies the wall limits and the ground surface
            ' polylines used below.
            Dim S As Stage = DS.Staging(Windex).S(MyN)
            ELBOT = S.WallBottomActive
            ' When the wall is not an RT wall, the ground surface elevation at the wall replaces
            ' the active wall bottom as the depth datum.
            If DS.Staging(Windex).MyWall.UseRT_Wall = False Then ELBOT = EL_SUR
            Dim EL_WallTopActive As Double = S.WallTopActive

            ' Water depth at the wall, measured down to the chosen bottom. Example: ELW = 5 and
            ' ELBOT = -3 give d = 8.
            Dim d As Double = ELW - ELBOT

            ' The unit weight of water always comes from staging 0, whatever Windex is, scaled by
            ' the project's gravity conversion.
            Dim GammaW As Double = DS.Staging(0).Water.g * DS.ProjectInfo.ConvG
            ' b is later fed to Math.Cos, which expects radians.
            Dim b As Double = RAD(BETA)
            Dim Lwave As Double = ReturnWaveLength(WaveLengthMethod, DS.ProjectInfo, MyXML)

            ' Seaward pressures use their own method number, which starts from the class default.
            Dim MyDesignSeawardMethod As Integer = DesignMethod_Seaward
            '
            ' Options for seaward pressures are only 1=SainFlou or 4=Minikin
            '
            If MyDesignMethod = 9 Then
                ' The method number returned here replaces the caller's choice, and the seaward
                ' method is forced to 1.
                MyDesignMethod = PROVERBS_METHOD(MyN, DS, Windex, ELW, EL_SUR, MyXML, SIDE, P3)
                MyDesignSeawardMethod = 1
                ' A negative result only raises a warning. Execution goes on and reaches Case
                ' Else, the SainFlou branch.
                If MyDesignMethod < 0 Then
                    MsgBox("Wave methods/conditions not applicable", MsgBoxStyle.OkOnly, MyProgName & ":  Warning")
                End If
            End If
            '
            ' Record Values
            '
            If MyXML Is Nothing = False Then
                ' Cases 6 and 7 write to MyXML without a Nothing check, so those paths need a
                ' report object.
                MyXML.Add_SimpleEqual(GREEK_BETA, "", Math.Round(BETA, 3), " deg wall angle")
                MyXML.Add_SimpleEqual("d", "water", Math.Round(d, 3), DS.ProjectInfo.UnitL)
            End If
            Dim d_sing As Double
            Dim X_singular2 As Double, X As Double
            Dim Hb As Double, db As Double
            Dim slope As Double
            Select Case MyDesignMethod
                ' The Goda path first fixes the lambda factors and crest height. It then samples
                ' the ground at a far point and a front point, derives the alpha factors from
                ' those depths, and builds p1, p3, ho and the uplift from them.
                Case 6, 7 '=6 or 7 Goda has LOWER max wave pressure and UPPER resultant force
                    '
                    ' Use LOWER max wave pressure which typically results in higher uplift base pressures 
                    '
                    Select Case MyDesignMethod
                        Case 6
                            MyXML.Add_SimpleText("Calculate wave pressures with Goda method:")
                        Case 7
                            MyXML.Add_SimpleText("Calculate wave pressures with modified Goda method:")
                    End Select
                    Dim Hincident As Double = Return_Hinc(MyXML, DS.ProjectInfo)
                    '
                    ' These are the original values from Goda
                    Dim l1 As Double = Goda_l1
                    Dim l2 As Double = Goda_l2
                    Dim l3 As Double = Goda_l3
                    MyXML.Add_SimpleText("Set initial Goda lamda values.")
                    MyXML.Add_SimpleEqual(GREEK_Lamda, "1", l1, " ")
                    MyXML.Add_SimpleEqual(GREEK_Lamda, "2", l2, " ")
                    MyXML.Add_SimpleEqual(GREEK_Lamda, "3", l3, " ")
                    ' The crest height uses the initial lambda 1, so the rubble-mound changes made
                    ' further down do not affect EL_TOP.
                    Dim nStar_CrownHeight As Double = Goda_nStar(b, l1, Hincident, MyXML)
                    '
                    ' Set far and near distances
                    '
                    Dim Xnear As Double = 2.5
                    Dim Xfar As Double = 5
                    ' Despite its name, this is the depth from the water level down to the surface
                    ' at the wall. It is used only as the depth argument of Goda_a2, while d still
                    ' drives a3 and the Takahashi terms.
                    Dim ELW_ELBOT As Double = ELW - EL_SUR '  dw = water depth
                    Dim GodaDeltaLimits As Double = d
                    ' Check profile for when EL_SUR > ELW to check for exposed flat top rubbble mound
                    ' Goda uses significant wave length
                    '
                    If SIDE = -1 Then
                        X = DS.Staging(Windex).MyWall.X
                        X_singular2 = X
                        X = X - Xnear * Lwave
                        X = Math.Max(X, S.SurfaceL(0).X)
                        ' The front point is offset 5 Hs, not 5 wave lengths, from the wall, and
                        ' it is not clamped. Example: wall X = 0 and Lwave = 20 give X = -50; if
                        ' SurfaceL(0).X = -30, X becomes -30, and Hs = 2 gives X_singular2 = -10.
                        X_singular2 = X_singular2 - Xfar * Hs
                    Else
                        ' On the right, the far point starts at the first right surface point.
                        ' Example: SurfaceR(0).X = 10 and Lwave = 20 give 60, and a right limit of
                        ' 40 clamps it to 40.
                        X = S.SurfaceR(0).X
                        X_singular2 = X
                        X = X + Xnear * Lwave
                        X = Math.Min(X, S.GetRightXLimit)
                        X_singular2 = X_singular2 + Xfar * Hs
                    End If
                    MyXML.Add_SimpleEqual("x", "far", Math.Round(X, 3), DS.ProjectInfo.UnitL & " at far distance (2.5 times wave length)")
                    MyXML.Add_SimpleEqual("x", "front", Math.Round(X_singular2, 3), DS.ProjectInfo.UnitL & " at front berm if present (5 times wave length)")
                    ' Ground elevation at the far point. The water depth there, d_sing, feeds a2,
                    ' the Takahashi terms and the Takahashi lambda 1.
                    Dim Y_far As Double = Y_Surface(MyN, X, DS, P3)
                    MyXML.Add_SimpleEqual("EL", "ground.far", Math.Round(Y_far, 3), DS.ProjectInfo.UnitL & " at xfar")
                    d_sing = ELW - Y_far
                    Dim Y_singular As Double = Y_Surface(MyN, X_singular2, DS, P3)
                    ' Despite the EL prefix, this holds the water depth above the ground at the
                    ' front point, and it drives a1 and a3.
                    Dim EL_singular As Double = ELW - Y_singular
                    MyXML.Add_TwoParameterSubtract(
                        "h", "b", "EL", "w", "EL", "ground.far",
                        Math.Round(d_sing, 3), DS.ProjectInfo.UnitL & " at xfar")

                    ' The rubble-mound case applies when the ground at the wall stands above the
                    ' water while the far ground is still submerged. Only RubbleMoundReductions =
                    ' 1 changes the lambdas.
                    If EL_SUR > ELW And ELW > Y_far Then
                        Select Case RubbleMoundReductions
                            Case 1
                                MyXML.Add_SimpleText("Modify Goda lamda values for Rubble mount according to Takasashi 1990:")
                                '
                                ' Use the d_sing and d_far as ELW is below the front toe of the rubble mound . . .
                                '
                                l1 = RoubleMount_Lamda1_Takahashi(Hincident, d_sing, MyXML)
                                '
                                ' This is used. NOTE the default is 3 for Goda
                                l3 = Goda_l1
                                '
                                ' This is used to zero the second part of the Goda equation. This is because the ELW is below the rubble mound
                                l2 = RoubleMount_Lamda2_Takahashi()
                                '  
                                MyXML.Add_SimpleEqual(GREEK_Lamda, "1", l1, " ")
                                MyXML.Add_SimpleEqual(GREEK_Lamda, "2", l2, " set to zero for method")
                                MyXML.Add_SimpleEqual(GREEK_Lamda, "3", l3, " set to initial lamda 1")
                        End Select
                    End If
                    Dim a1_Goda As Double = Goda_a1(EL_singular, Lwave, MyXML)
                    Dim a2_Goda As Double = Goda_a2(d_sing, Hincident, ELW_ELBOT, MyXML)
                    Dim a3_Goda As Double = Goda_a3(EL_singular, GodaDeltaLimits, Lwave, MyXML)
                    Dim a2_GODA_DOWNSTEPPED As Double = a2_Goda
                    ' The modified Goda method keeps the larger of the Goda alpha 2 and the
                    ' Takahashi downstepped product. That larger value enters p1 only; a2_Goda
                    ' itself is not used again.
                    If MyDesignMethod = 7 Then
                        Dim WidthOfBermSeaward As Double = Return_BermWidthTop(S, SIDE)
                        Dim a_i0 As Double = Takahashi_alpha_i0(Hincident, d)
                        Dim d11 As Double = Takahashi_d11(WidthOfBermSeaward, Lwave, d_sing, d)
                        Dim d1 As Double = Takahashi_d1(d11)
                        Dim d22 As Double = Takahashi_d22(WidthOfBermSeaward, Lwave, d_sing, d)
                        Dim a0_i11 As Double = Takahashi_alpha_i0(d_sing, d)
                        Dim Alpha_I1 As Double = Takahash_alpha_i1(a0_i11, d1)
                        Dim DownsteppedSeaward As Double = Alpha_I1 * a_i0
                        a2_GODA_DOWNSTEPPED = Math.Max(a2_Goda, DownsteppedSeaward)
                    End If
                    '
                    ' Set as d not a.
                    '
                    Dim p1_Goda As Double = Goda_p1(b, l1, a1_Goda, l2, a2_GODA_DOWNSTEPPED, Hincident, GammaW)
                    ' The pressure at the wall base scales p1 by alpha 3. Example: p1 = 50 and a3
                    ' = 0.6 give 30.
                    Dim p3_Goda As Double = a3_Goda * p1_Goda
                    If MyXML Is Nothing = False Then
                        MyXML.Add_TwoParameterMultiply("p", "o", GREEK_ALPHA, "3", "p", "1", Math.Round(p3_Goda, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS)
                    End If

                    ' ho sets EL_MAX and EL_3 below and is fed to SainFlou_p3 for the low-wave
                    ' pressure.
                    Dim ho_Goda As Double = Return_ho(DesignMethod, Hincident, d_sing, H, Lwave, MyXML, d, DS.ProjectInfo)

                    '
                    ' December 2020
                    p3_lowWave = SainFlou_p3(GammaW, ho_Goda, Hincident, MyDesignSeawardMethod, MyXML, DS.ProjectInfo, "o")
                    '
                    ' December 2020
                    ' Resulting bottom pressure uses p1 after modifcation due to depth of wave below rubble mount
                    p2_bot = p3_Goda
                    ' The seaward bottom pressure starts from the Goda base pressure and is shaped
                    ' by the seaward method, which is 1 when method 9 chose Goda.
                    p2_seaward = SailFlou_p2bot_seaward(GammaW, p3_Goda, Hincident, d, Lwave, MyDesignSeawardMethod, MyXML, DS.ProjectInfo, "d")
                    p1_max = p1_Goda
                    ' Example: ELW = 5, n* = 4.5, ho = 0.6 and H = 3 give EL_TOP = 9.5, EL_MAX =
                    ' 5.6 and EL_3 = 2.6.
                    EL_TOP = ELW + nStar_CrownHeight
                    EL_MAX = ELW + ho_Goda
                    EL_3 = ELW - Hincident + ho_Goda
                    ' Uplift at the base. With BETA = 0 the cosine term gives 0.5 × 2 = 1, so
                    ' lambda 3 = 1, a1 = 0.8, a3 = 0.6, unit weight 10 and H = 3 give 14.4.
                    pu_base = 0.5 * (1 + Math.Cos(b)) * l3 * a1_Goda * a3_Goda * GammaW * Hincident
                    '
                    ' NOTE HERE WE ARE ASSUMING THAT THE BASE PRESSURE AS ONE CENTER OF BASE FOR
                    ' ALL VERTICAL UPLIFT PRESSURE BOTH LANDWARD AND SEAWARD ASSUMING SAME ELEVATION
                    ' NOTE THAT p2_bot IS NOT EQUAL TO p3_sainflou etc.
                    '
                    pu_base_seaward = p2_seaward
                    If MyXML Is Nothing = False Then
                        MyXML.Add_SimpleEqual("p", "2.bot", Math.Round(p2_bot, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " bottom pressure")
                        MyXML.Add_SimpleEqual("p", "1.max", Math.Round(p1_max, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " max pressure")
                        MyXML.Add_TwoParameterAdd("EL", "wave.top", "EL", "water", "n", "*", Math.Round(EL_TOP, 3), DS.ProjectInfo.UnitL)
                        MyXML.Add_TwoParameterAdd("EL", "wave.p.max", "EL", "water", "h", "o", Math.Round(EL_MAX, 3), DS.ProjectInfo.UnitL)
                        MyXML.Add_ThreeParameterMerge("EL", "3", "EL", "water", "", "-", "", "h", "d", "", "+", "h", "o", "", "", Math.Round(EL_3, 3), DS.ProjectInfo.UnitL)
                        MyXML.Add_ThreeParameterMerge(
                             "p", "u.base", "0.5 cos(" & GREEK_BETA & ") " & GREEK_Lamda, "3", "", "", "", GREEK_ALPHA & "1 " & GREEK_ALPHA & "3 pg",
                             "water", "", "", "H", "d", "", "", Math.Round(pu_base, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS
                             )
                        MyXML.Add_TwoParameterMultiply("p", "u.base.seaward", " ", "", "p", "2.bot.seaward", Math.Round(pu_base_seaward, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " bottom pressure seaward")
                    End If
                ' Allsop first runs SainFlou to fill the seaward pressure, the low-wave pressure
                ' and EL_3. It then overwrites the landward peak, bottom pressure and elevations
                ' with its own values.
                Case 8 '= 8 Allsop depends on cot(slope) and d little d.  Hmin/Hwave is important in Allsop
                    If MyXML Is Nothing = False Then MyXML.Add_SimpleText("Calculate wave pressures with Allsop towards wall and SainFlou for seaward:")
                    SetSainFlouValues(GammaW, S, DS, MyN,
                                        Windex, Lwave, ELW, d, EL_TOP, EL_MAX,
                                        ELBOT, p1_max, p2_bot, p3_lowWave, EL_3, MyXML,
                                        MyDesignSeawardMethod, p2_seaward, P3)

                    ' SIDE 0 or less takes the first segment of the left surface. Otherwise the
                    ' last right segment is used, with its run ending at the right X limit. Only
                    ' the rise is made absolute.
                    If SIDE <= 0 Then
                        slope = Math.Abs(S.SurfaceL(1).Y - S.SurfaceL(0).Y) / (S.SurfaceL(1).X - S.SurfaceL(0).X)
                    Else
                        slope = Math.Abs(S.SurfaceR(S.SurfaceR.GetUpperBound(0)).Y - S.SurfaceR(S.SurfaceR.GetUpperBound(0) - 1).Y) / (S.GetRightXLimit - S.SurfaceR(S.SurfaceR.GetUpperBound(0) - 1).X)
                    End If
                    If MyXML Is Nothing = False Then MyXML.Add_SimpleEqual("Slope", "surface", Math.Round(slope, 3), " (i.e. Delta EL/Delta X ratio)")
                    ' The total horizontal force uses Hsi, while the crest height below uses the
                    ' incident height from Return_Hinc.
                    Dim Qwh As Double = Qwh_Allsop(slope, GammaW, Hsi, d, MyXML)
                    Dim Hincident As Double = Return_Hinc(MyXML, DS.ProjectInfo)
                    Dim n_star As Double = Goda_nStar(b, Goda_l1, Hincident, MyXML)
                    ' The total force is spread over 0.5 n* + 0.725 d. Example: Qwh = 100, n* = 3
                    ' and d = 4 give p1 = 100 / 4.4 = 22.73 and p2 = 0.45 × 22.73 = 10.23.
                    p1_max = Qwh / (0.5 * n_star + 0.725 * d)
                    EL_TOP = ELW + n_star
                    EL_MAX = ELW
                    p2_bot = 0.45 * p1_max
                    pu_base = p2_bot
                    pu_base_seaward = p2_seaward
                    If MyXML Is Nothing = False Then
                        MyXML.Add_FractionOneByTwo(
                            "p", "1.max", "Q", "wh", "", "0.5 n",
                            "*", "", " + 0.725 d", "water",
                            "", Math.Round(p1_max, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " max pressure"
                            )
                        MyXML.Add_TwoParameterAdd("EL", "wave.top", "EL", "water", "n", "*", Math.Round(EL_TOP, 3), DS.ProjectInfo.UnitL)
                        MyXML.Add_TwoParameterAdd("EL", "wave.p.max", "EL", "water", "0", "", Math.Round(EL_MAX, 3), DS.ProjectInfo.UnitL)
                        MyXML.Add_TwoParameterMultiply("p", "2.bot", "0.45", "", "p", "1.max", Math.Round(p2_bot, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " bottom pressure")
                        MyXML.Add_TwoParameterMultiply("p", "u.base", " ", "", "p", "2.bot", Math.Round(pu_base, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " base pressure")
                        MyXML.Add_TwoParameterMultiply(
                        "p", "u.base.seaward", " ", "", "p", "2.bot.seaward", Math.Round(pu_base_seaward, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " base pressure seaward")
                    End If
                ' Cuomo also runs SainFlou first. If either range check below aborts, the caller
                ' gets those SainFlou values, and the uplift adjustments at the end are skipped.
                Case 10 '= 10 Cuomo method is for 0.5 m - 1.3 m water depth at the wall only
                    If MyXML Is Nothing = False Then MyXML.Add_SimpleText("Calculate impact wave pressures with Cuomo 2010 towards wall, no seaward pressures:")
                    SetSainFlouValues(GammaW, S, DS, MyN,
                                        Windex, Lwave, ELW, d, EL_TOP, EL_MAX, ELBOT,
                                        p1_max, p2_bot, p3_lowWave, EL_3, MyXML,
                                        MyDesignSeawardMethod, p2_seaward, P3)
                    Dim dMaxCuomo As Double = 1.3
                    Dim dMinCuomo As Double = 0.5
                    ' Unit system 1 turns the metre limits into feet. The check uses strict
                    ' limits, so d = 1.3 exactly aborts.
                    If DS.ProjectInfo.UnitSystem = 1 Then
                        dMaxCuomo = dMaxCuomo * 3.280839895013123
                        dMinCuomo = dMinCuomo * 3.280839895013123
                    End If
                    If d >= dMaxCuomo Or d <= dMinCuomo Then
                        If MyXML Is Nothing = False Then
                            MyXML.Add_SimpleEqual("d", "water", Math.Round(d, 3), DS.ProjectInfo.UnitL)
                            MyXML.Add_SimpleText(
                                "Cuomo method is applicable for water depths between 1.3 and 0.5m depth. Method aborted"
                            )
                        End If
                        Exit Sub
                    End If
                    If MyXML Is Nothing = False Then
                        MyXML.Add_SimpleEqual("T", "avg", Math.Round(Tavg, 3), " sec, average wave period")
                    End If
                    Dim Tavg_max As Double = 3.7
                    Dim Tavg_min As Double = 2
                    ' The period limits are open at both ends and are not converted, so Tavg = 2
                    ' aborts.
                    If Tavg <= Tavg_min Or Tavg >= Tavg_max Then
                        If MyXML Is Nothing = False Then
                            MyXML.Add_SimpleText(
                                "Cuomo method is applicable for average wave periods between 2 and 3.7 seconds. Method aborted"
                        )
                        End If
                        Exit Sub
                    End If
                    ' Example: L = 20 and Hmo = 1 give atan(1 / 2.8) = 0.343 and 20 / 2π = 3.183,
                    ' so Hb is about 1.09.
                    Hb = L / (2 * Math.PI) * Math.Atan(Hmo / (0.14 * L)) ' equation 18 page S-313
                    If MyXML Is Nothing = False Then
                        MyXML.Add_SimpleEqual("H", "mo", Math.Round(Hb, 3), DS.ProjectInfo.UnitL)
                        MyXML.Add_OneParameterMergeTwoParameterFraction(
                            "h", "b", "L", "wave", "/(2" & GREEK_PI & ") + ATAN", "H", "mo", "0.14 L", "wave", Math.Round(Hb, 3), DS.ProjectInfo.UnitL
                        )
                    End If
                    ' db receives the total horizontal force, which the report labels Q wh. It is
                    ' multiplied by the lever arm to give the moment.
                    db = Qwh_Cuomo_2010(GammaW, Hb, d, Hmo, L, Cr, MyXML)
                    ' The lever arm simplifies to 0.78 Hmo + 0.34 d. Example: d = 1 and Hmo = 0.5
                    ' give 0.73.
                    Dim dFP As Double = d * (0.78 * Hmo / d + 0.34)
                    Dim ho_Cuomo As Double = 1.5 * Hmo 'Sandler 2018
                    Dim Fwh_Cuomo As Object = dFP * db
                    p2_bot = Hmo * GammaW
                    If MyXML Is Nothing = False Then
                        MyXML.Add_SimpleEqual("L", "arm", "d.water (0.78 Hmo / d.water + 0.34)= " & Math.Round(dFP, 3), DS.ProjectInfo.UnitL & " force location arm")
                        MyXML.Add_TwoParameterMultiply("n", "*", "1.5", "", "H", "mo", Math.Round(ho_Cuomo, 3), DS.ProjectInfo.UnitL)
                        MyXML.Add_TwoParameterMultiply("M", "total", "L", "arm", "Q", "wh", Math.Round(dFP * db, 3), DS.ProjectInfo.UnitM)
                        MyXML.Add_TwoParameterMultiply("p", "2.bot", "H", "mo", "g", "water", Math.Round(p2_bot, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " bottom pressure")
                    End If
                    ' Takes the lever arm, Hmo, the total force, the moment, a height of d + 0.2
                    ' Hmo and ho. p1_max is passed last and is reported afterwards as the peak of
                    ' that trapezoid.
                    TrapezoidalLoadCalc.loadReturn(dFP,
                                               Hmo, db, Fwh_Cuomo, d + 0.2 * Hmo, ho_Cuomo, p1_max)
                    '
                    ' Note, that q = 0.45 gwater*H = 0.45 Goda_p1 * Hoc
                    '
                    EL_TOP = ELW + ho_Cuomo
                    ' This matches the d + 0.2 Hmo height passed to the trapezoid calculation.
                    EL_MAX = ELW + 0.2 * Hmo 'after Grune 1983
                    pu_base = p2_bot
                    If MyXML Is Nothing = False Then
                        MyXML.Add_TwoParameterAdd("EL", "wave.top", "EL", "water", "n", "*", Math.Round(EL_TOP, 3), DS.ProjectInfo.UnitL)
                        MyXML.Add_TwoParameterAdd("EL", "wave.p.max", "EL", "water", "0.2 H", "mo", Math.Round(EL_MAX, 3), DS.ProjectInfo.UnitL)
                        MyXML.Add_SimpleEqual("p", "1.max", Math.Round(p1_max, DS.ProjectInfo.RoundF + 1),
                                              DS.ProjectInfo.UnitS & " from integrating trapezoidal pressures to give Qwh total load and force location")
                        MyXML.Add_TwoParameterMultiply("p", "u.base", " ", "", "p", "2.bot", Math.Round(pu_base, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " base pressure")
                    End If
                ' ASCE 7-16 scales everything from d. Example: d = 2, unit weight 10 and CP = 2
                ' give p1 = 3.2 × 2 × 10 = 64 and p2 = 1.2 × 2 × 10 = 24.
                Case 11
                    EL_TOP = ELW + 1.2 * d
                    EL_MAX = ELW
                    Dim CP As Double = ReturnCP_ASCE7()
                    p1_max = (1.2 + CP) * d * GammaW
                    p2_bot = 1.2 * d * GammaW
                    pu_base = p2_bot
                    If MyXML Is Nothing = False Then
                        MyXML.Add_SimpleText("Calculate wave pressures ASCE 7-16 approach:")
                        MyXML.Add_TwoParameterAdd("EL", "wave.top", "EL", "water", "1.2 d", "water", Math.Round(EL_TOP, 3), DS.ProjectInfo.UnitL)
                        MyXML.Add_TwoParameterAdd("EL", "wave.p.max", "EL", "water", " ", " ", Math.Round(EL_MAX, 3), DS.ProjectInfo.UnitL)
                        MyXML.Add_SimpleEqual("C", "p", Math.Round(CP, 3), " According to ASCE 7-16 Risk category")
                        MyXML.Add_ThreeParameterMerge(
                            "p", "1.max", "(1.2 + C", "p", "", ") (", "", "d", "water", "", "", "g", "water", "", ")", Math.Round(p1_max, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS
                        )
                        MyXML.Add_TwoParameterMultiply("p", "2.bot", "1.2 d", "water", "g", "water", Math.Round(p2_bot, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " bottom pressure")
                        MyXML.Add_TwoParameterMultiply("p", "u.base", " ", "", "p", "2.bot", Math.Round(pu_base, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " base pressure")
                    End If

                Case 12
                    If MyXML Is Nothing = False Then
                        MyXML.Add_SimpleText("Calculate wave pressures ASCE 7-22 Addendum 2 approach:")
                    End If

                    Dim Hincident As Double = Return_Hinc(MyXML, DS.ProjectInfo)
                    EL_TOP = ELW + Hincident
                    EL_MAX = ELW

                    Dim CP As Double = ReturnCP_ASCE7()

                    Dim dWaveLength As Double = L
                    ' The class wave length L is used unless it is zero or a wave length method is
                    ' selected, in which case the ASCE 7-22 wave length is computed from d and Tp.
                    If dWaveLength = 0 Or WaveLengthMethod > 0 Then
                        dWaveLength = WaveLength_ASCE7_22(DS.ProjectInfo, d, Tp)
                    End If

                    If MyXML Is Nothing = False Then
                        MyXML.Add_SimpleEqual("H", "mo", "0", " user must specify water elevations in program")
                    End If

                    Dim alphaIAI As Double = 0
                    ' The impact term is 0.8 for breaking waves and 0 otherwise. It adds directly
                    ' to the factor on Hs.
                    If isASCEbreakingWave Then
                        alphaIAI = 0.8
                        If MyXML Is Nothing = False Then
                            MyXML.Add_SimpleEqual(GREEK_ALPHA, "*", "0.8", " for breaking waves")
                        End If
                    Else
                        If MyXML Is Nothing = False Then
                            MyXML.Add_SimpleEqual(GREEK_ALPHA, "*", "0", " for nonbreaking waves")
                        End If
                    End If

                    ' Example: d / L = 0.1 gives 4πd/L = 1.257 with sinh = 1.614. The ratio is
                    ' 0.778, whose square is 0.606, so with no impact term p1 = (0.6 + 0.303) Hs
                    ' γw = 0.903 Hs γw.
                    p1_max = (0.6 + 0.5 * (4 * Math.PI * d / dWaveLength / Math.Sinh(4 * Math.PI * d / dWaveLength)) ^ 2 + alphaIAI) * Hs * GammaW 'equation 1 page 957
                    ' With d / L = 0.1, cosh(0.628) = 1.204, so p2 is about 0.75 Hs γw.
                    p2_bot = p1_max / (Math.Cosh(2 * Math.PI * d / dWaveLength)) 'equation 2 page 957
                    pu_base = p2_bot

                    If MyXML Is Nothing = False Then
                        MyXML.Add_SimpleText("Calculate wave pressures ASCE 7-22 Addendum 2:")
                        MyXML.Add_TwoParameterAdd("EL", "wave.top", "EL", "water", "n", "*", Math.Round(EL_TOP, 3), DS.ProjectInfo.UnitL)
                        MyXML.Add_TwoParameterAdd("EL", "wave.p.max", "EL", "water", "0.2 H", "mo", Math.Round(EL_MAX, 3), DS.ProjectInfo.UnitL)
                        MyXML.Add_SimpleEqual("C", "p", Math.Round(CP, 3), " According to ASCE 7-16 Risk category")
                        MyXML.Add_SimpleEqual("L", "wave", Math.Round(dWaveLength, 3), DS.ProjectInfo.UnitL)
                        MyXML.Add_SimpleEqual("p", "1.max", "(0.6 + 0.5 ((4 " & GREEK_PI & "  d.water/Lwave) / (sinh(4 " & GREEK_PI & " d.water/Lwave)))^2 + a*) Hs  gwater =" & Math.Round(p1_max, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " EQ. 5.4-9")
                        MyXML.Add_FractionOneByTwo("p", "2.bot", "p", "1.max", "", "cosh(2 " & GREEK_PI & " d", "water", "", "/Lwave)", "", "", Math.Round(p2_bot, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " EQ. 5.4-11")
                        MyXML.Add_TwoParameterMultiply("p", "u.base", " ", "", "p", "2.bot", Math.Round(pu_base, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " base pressure")
                    End If

                Case Else
                    '
                    ' SainFlou and other methods would go here.
                    '
                    If MyXML Is Nothing = False Then
                        MyXML.Add_SimpleText(
                        "Calculate wave pressures with SainFlou approach:"
                        )
                    End If
                    ' This call sets the landward and seaward SainFlou pressures and elevations.
                    ' Unlike the other calls, it passes MyDesignMethod itself where the others
                    ' pass the seaward method.
                    SetSainFlouValues(GammaW, S, DS, MyN, Windex, Lwave,
                                    ELW, d, EL_TOP, EL_MAX, ELBOT, p1_max,
                                    p2_bot, p3_lowWave, EL_3, MyXML, MyDesignMethod, p2_seaward, P3)

                    pu_base = p2_bot
                    pu_base_seaward = p2_seaward
                    If MyXML Is Nothing = False Then
                        MyXML.Add_TwoParameterMultiply("p", "u.base", " ", "", "p", "2.bot", Math.Round(pu_base, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " base pressure")
                        MyXML.Add_TwoParameterMultiply("p", "u.base.seaward", " ", "", "p", "2.bot.seaward", Math.Round(pu_base_seaward, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " base pressure seaward")
                    End If
            End Select
            '
            ' June 2023 add option to use the LANDWARD pu_base_seaward value instead of seaward
            If LowWaveBaseUplift_UseLandwardValue = True Then
                pu_base_seaward = p2_bot
                If MyXML Is Nothing = False Then
                    MyXML.Add_TwoParameterMultiply("p", "u.base.seaward", " ", "", "p", "2.bot", Math.Round(pu_base_seaward, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " use landward value per user selection")
                End If
            End If

            '
            ' December 2020
            If UseLowWaveAdjustment = True Then
                ' Example: a seaward uplift of 20 and lowWaveAdjust = 0.5 give 10.
                pu_base_seaward = pu_base_seaward * lowWaveAdjust
                If MyXML Is Nothing = False Then MyXML.Add_TwoParameterMultiply("p", "u.base.seaward", Math.Round(lowWaveAdjust, 3), "", "p", "u.base.seaward", Math.Round(pu_base_seaward, DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " base pressure for seaward adjusted times user factor.")
            End If

        End Sub

    End Class

End Module
End Namespace
