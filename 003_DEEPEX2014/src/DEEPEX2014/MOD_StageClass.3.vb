' Serializes one construction stage into a delimited text record. StageToString appends each field
' of S to e as text, with DIVS between fields on a line and vbCrLf ending each line, in a fixed
' order that a loader must follow exactly. MyVER selects the layout: each If block adds fields
' only for targets at or above its threshold, and a few fields change form with the version. While
' writing, it repairs S so every table and sub-object it writes exists: blank strings get
' placeholders, and empty or missing pressure tables become one-point tables at the top of the
' first stage's wall. Missing helper objects are created before they write themselves.
Option Explicit On
Imports DEEPEX2014.MOD_WallClass

Namespace DEEPEX2014
Partial Module MOD_StageClass

    Partial Public Class Stage

        ''' <summary>
        ''' Appends one stage record to e in a fixed field order, so any reader must consume fields
        ''' in exactly this order and with the same version gates. Besides writing, it changes S: it
        ''' fills blank names and soil types, empty pressure tables, Nothing sub-objects and, for
        ''' older targets, Drive_KaKoRat.
        ''' </summary>
        Public Sub StageToString(ByRef e As String, ByRef S As Stage, ByRef DIVS As String, ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal MyVER As Double, ByRef OptDoNotWriteLastNewLine As Boolean)

            ' All flags start False, and each Select block below sets at most one flag in its
            ' group. A method or option choice is therefore stored as a row of one-hot True/False
            ' tokens instead of its enum value.
            Dim isDT As Boolean, isDH As Boolean, isDE As Boolean, isDPM As Boolean, isKEDRIV As Boolean, isKDSO As Boolean, isKREDE As Boolean, isKEDRESIS As Boolean, isKEODRESISC As Boolean, isKRASO As Boolean, y1 As Boolean, y2 As Boolean, y3 As Boolean, y4 As Boolean, y5 As Boolean, y6 As Boolean, XXX As Boolean, ZZKA As Boolean, AUTOAC As Boolean, y0 As Boolean, EYIST As Boolean
            Dim DN As String, i As Integer, j As Integer


            ' Drive methods not listed here, such as NEAT_WALL, leave every drive flag False; the
            ' enum itself is written only from 12.19. Example: ADAPTIVE_APPARENT sets y5, which
            ' appears only in the 11.03 block further down.
            Select Case S.Drive_PressureMethod
                Case DriveMethods.ACTIVE_BROMS : isDH = True
                Case DriveMethods.ACTIVE_LADE_KRIEGSMANN : isDE = True
                Case DriveMethods.CERCHAR : isKDSO = True
                Case DriveMethods.EDDWALL_MP : isKEDRIV = True
                Case DriveMethods.ADAPTIVE_APPARENT : y5 = True
                Case DriveMethods.EDwall_CLAY_AGS : isDT = True
                Case DriveMethods.ACTIVE_LADE_KRIEGSMANN_REV : isDPM = True
                Case DriveMethods.TWOSTEPS_EQS : y4 = True
            End Select

            ' EXCAVATION_ONLY_EXTRAP and ZERO_BELOW_LAST_DEFINED both leave y1 and y2 False. The
            ' two can only be told apart through the raw value written from 11.13.
            Select Case S.DriveType_PressuresBelowGrade
                Case PRESSURE_EXTRAP_TYPES.EXCAVATION_ONLY_EXTRAP
                Case PRESSURE_EXTRAP_TYPES.HORIZONTAL_EXTRAP_FROM_BASE : y1 = True
                Case PRESSURE_EXTRAP_TYPES.NONBINDING_PRESS_TO_ZERO : y2 = True
                Case PRESSURE_EXTRAP_TYPES.ZERO_BELOW_LAST_DEFINED

            End Select

            ' A blank name is replaced by a single space so the name line is never empty, and this
            ' replacement stays in S after the call.
            If (MyVER >= 8.02) Then
                If S.Name = "" Then S.Name = " "
                e &= S.Name & vbCrLf
                ' isDT is the EDwall_CLAY_AGS drive flag; it shares this line with mClay, and the
                ' line exists only in 8.02+ layouts.
                e &= isDT & DIVS & S.mClay & vbCrLf
            End If
            ' From here to FlowNetIsCalculated is one DIVS-separated line whose field positions
            ' are fixed. Booleans and numbers become text through VB's implicit conversion, which
            ' follows the current culture, so a reader has to parse with matching settings.
            e &= S.Converge & DIVS
            e &= DS.UseConventional & DIVS
            e &= DS.UseSprings & DIVS
            e &= DS.UseFE & DIVS
            e &= isDH & DIVS
            e &= isDE & DIVS
            e &= isDPM & DIVS
            e &= isKEDRIV & DIVS
            e &= S.Drive_Ka_Mult & DIVS
            e &= S.Drive_Ka_Htri & DIVS

            ' Resisting methods use the same one-hot pattern. isKEDRESIS (NEAT_WALL) is written
            ' only from 11.06 and y6 only from 11.05, while the full enum appears from 12.83.
            Select Case S.Resist_PressureMethod
                Case RESIST_METHODS.ACTIVE_LADE_KRIEGSMANN : isKREDE = True
                Case RESIST_METHODS.KEDRESIS_NAVY : isKEODRESISC = True
                Case RESIST_METHODS.KRASO : isKRASO = True
                Case RESIST_METHODS.NEAT_WALL : isKEDRESIS = True
                Case RESIST_METHODS.USER_DEFINED_PRESSURES : y6 = True
                Case RESIST_METHODS.PARASOIL_EXTP : y3 = True
            End Select
            ' This line carries y3 (PARASOIL_EXTP) but not the other resisting flags, which come
            ' later under their own version gates.
            e &= isKEODRESISC & DIVS
            e &= isKREDE & DIVS
            e &= isKRASO & DIVS
            e &= S.Resist_Ko_M & DIVS
            e &= y3 & DIVS
            e &= S.Resist_KpDIV & DIVS

            e &= S.UseWallFRA & DIVS
            e &= S.UseWallFRP & DIVS
            e &= S.FreeEarth & DIVS
            e &= S.FixedEarth & DIVS
            e &= S.Multi_Auto & DIVS
            e &= S.Multi_Fixed & DIVS
            e &= S.Mutli_PreviousDx & DIVS
            e &= S.UseWallAxial & DIVS
            e &= S.UseWallFS & DIVS
            e &= S.FS_STR_Wall & DIVS
            e &= S.Use_FS_PAS & DIVS
            e &= S.Use_FS_ROT & DIVS
            e &= S.Use_FS_Embed & DIVS
            e &= S.HasFailed & DIVS
            e &= S.ReqToe & DIVS
            e &= S.FlowNetIsCalculated & vbCrLf
            e &= S.Drive_Ka_HtriBot & DIVS & S.Multi_DistributeF & vbCrLf

            ' Start and end dates are written as OLE Automation day numbers (doubles), not as
            ' formatted date text, so they are read back as numbers and converted.
            DN = S.Stage_StartDate.ToOADate
            e &= S.Stage_StartDate.ToOADate & DIVS
            e &= S.Stage_EndDate.ToOADate & DIVS
            e &= S.Stage_Overlap & DIVS
            e &= S.Stage_Duration & vbCrLf
            e &= S.UseCost & vbCrLf

            e &= S.EQ_ax & DIVS
            e &= S.EQ_ay & DIVS
            e &= S.EQ_CodeIndex & DIVS
            e &= S.EQ_Method & DIVS
            e &= S.EQ_B & DIVS
            e &= S.EQ_Use & vbCrLf
            e &= S.EQ_Hexc & vbCrLf
            e &= S.Clough_Calculate & DIVS & S.Calculate_BasalFS & vbCrLf

            ' The upper bound, not the count, is written, and the reader loops from 0 to it; three
            ' points write 2 followed by three X/Y lines. No Try surrounds these loops, so
            ' SurfaceL and SurfaceR must be non-Nothing arrays.
            i = S.SurfaceL.GetUpperBound(0)
            e &= i & vbCrLf
            For j = 0 To i
                e &= S.SurfaceL(j).X & DIVS & S.SurfaceL(j).Y & vbCrLf
            Next j
            i = S.SurfaceR.GetUpperBound(0)
            e &= i & vbCrLf

            For j = 0 To i
                e &= S.SurfaceR(j).X & DIVS & S.SurfaceR(j).Y & vbCrLf
            Next j

            e &= S.UseAutoSchedule & vbCrLf

            ' y4 marks TWOSTEPS_EQS, but the two reduction factors are written whatever the drive
            ' method is.
            e &= y4 & DIVS & S.Drive_TwoStep_RM1 & DIVS & S.Drive_TwoStep_RM2 & vbCrLf

            ' isKDSO (CERCHAR) shares this line with the two below-grade extrapolation flags.
            e &= isKDSO & DIVS & y1 & DIVS & y2 & vbCrLf
            If (MyVER >= 11.13) Then
                e &= S.DriveType_PressuresBelowGrade & vbCrLf
            End If

            ' A table with points writes its upper bound and its Y/P pairs, then jumps past the
            ' default. If Y is Nothing, GetUpperBound throws and the exception is swallowed; if Y
            ' is empty, i is -1. Both cases fall through to the default below.
            Try
                i = S.DR_PRESS.Y.GetUpperBound(0)
                If i >= 0 Then
                    e &= i & vbCrLf
                    For j = 0 To i
                        e &= S.DR_PRESS.Y(j) & DIVS & S.DR_PRESS.P(j) & vbCrLf
                    Next j
                    GoTo LINEMADE_D
                End If
            Catch ex As Exception
            End Try

            ' The default is a one-point table at DS.Staging(0).MyWall.Top. ReDim Preserve keeps
            ' any existing first P value, or the element default for a new array, and S keeps this
            ' table. This path needs DS to have a first stage with a wall.
            ReDim Preserve S.DR_PRESS.Y(0)
            S.DR_PRESS.Y(0) = DS.Staging(0).MyWall.Top
            ReDim Preserve S.DR_PRESS.P(0)
            i = 0
            e &= i & vbCrLf
            e &= S.DR_PRESS.Y(0) & DIVS & S.DR_PRESS.P(0) & vbCrLf

LINEMADE_D:
            e &= S.UndrainedAnalysis & vbCrLf
            e &= S.SoilCode_Use & DIVS & S.SoilCode_Index & DIVS & S.SoilCode_Case & vbCrLf
            ' Clough_Factors starts the settlement line only for 8.0741+, so the field count of
            ' this line depends on the target version.
            If (MyVER >= 8.0741) Then
                e &= S.Clough_Factors & DIVS
            End If
            e &= S.SETTL_Calc & DIVS
            e &= S.SETTL_DcminF & DIVS
            e &= S.SETTL_DsF & DIVS
            e &= S.SETTL_nD & DIVS
            e &= S.SETTL_iFP & DIVS
            e &= S.SETTL_Spring_Clough & vbCrLf
            If (MyVER >= 9.055) Then
                e &= S.SETTL_SupportsArePermanent & vbCrLf
            End If

            ' The left and right water-pressure tables use the same write-or-default pattern as
            ' DR_PRESS. Each has its own label, so the jump for one table never skips the other.
            Try
                i = S.UPRESSL.Y.GetUpperBound(0)
                If i >= 0 Then
                    e &= i & vbCrLf
                    For j = 0 To i
                        e &= S.UPRESSL.Y(j) & DIVS & S.UPRESSL.P(j) & vbCrLf
                    Next j
                    GoTo LINEMADE_EL
                End If
            Catch ex As Exception
            End Try
            ReDim Preserve S.UPRESSL.Y(0)
            S.UPRESSL.Y(0) = DS.Staging(0).MyWall.Top
            ReDim Preserve S.UPRESSL.P(0)
            i = 0
            e &= i & vbCrLf
            e &= S.UPRESSL.Y(0) & DIVS & S.UPRESSL.P(0) & vbCrLf
LINEMADE_EL:
            Try
                i = S.UPRESSR.Y.GetUpperBound(0)
                If i >= 0 Then
                    e &= i & vbCrLf
                    For j = 0 To i
                        e &= S.UPRESSR.Y(j) & DIVS & S.UPRESSR.P(j) & vbCrLf
                    Next j
                    GoTo LINEMADE_ER
                End If
            Catch ex As Exception
            End Try
            ReDim Preserve S.UPRESSR.Y(0)
            S.UPRESSR.Y(0) = DS.Staging(0).MyWall.Top
            ReDim Preserve S.UPRESSR.P(0)
            i = 0
            e &= i & vbCrLf
            e &= S.UPRESSR.Y(0) & DIVS & S.UPRESSR.P(0) & vbCrLf
LINEMADE_ER:

            e &= S.EQ_Ru & DIVS & S.EQ_Ubot & DIVS & S.EQ_Utop & DIVS & S.EQ_Zbot & DIVS & S.EQ_Ztop & vbCrLf
            e &= S.STRIP_UseParatie & DIVS & S.STRIP_BETA & vbCrLf

            ' The upper index written is MultCode.Count - 1, and Mult_Codes entries 0 through that
            ' index follow, one per line. An empty MultCode writes -1 and no code lines.
            i = S.MultCode.Count - 1
            e &= S.UseMultipleCodes & DIVS & i & vbCrLf
            For j = 0 To i
                e &= S.Mult_Codes(j) & vbCrLf
            Next j
            e &= S.mElasticLoads & vbCrLf

            ' These wall-friction flags are spread across versions: ZZKA (TOWNSEND_DELFT) from
            ' 8.093, AUTOAC (COULOMB) from 8.095, XXX (STRAUSS) from 8.139, and the enum itself
            ' from 17.1. NO_CORRECTION sets none of them.
            Select Case S.RESIST_KP_EQUATION_DFR
                Case DFR_CORRECTION.STRAUSS : XXX = True
                Case DFR_CORRECTION.TOWNSEND_DELFT : ZZKA = True
                Case DFR_CORRECTION.COULOMB : AUTOAC = True
                Case DFR_CORRECTION.NO_CORRECTION
            End Select
            ' Each block from here has its own minimum version, and a target writes every block
            ' whose threshold it reaches. The blocks are not in rising threshold order (11.16 and
            ' 12.54 sit before 8.164), so a reader must follow this textual order, not the numeric
            ' one.
            If (MyVER >= 8.092) Then
                e &= S.Use_Zcut & DIVS & S.Zcut & vbCrLf
            End If
            If (MyVER >= 8.093) Then
                e &= ZZKA & vbCrLf
            End If
            If (MyVER >= 8.095) Then
                e &= S.EQ_UseCodeAx & vbCrLf
                e &= AUTOAC & vbCrLf
                e &= S.EQ_AutoDisplacement & DIVS
                e &= S.EQ_aHbase & DIVS
                e &= S.EQ_S & DIVS
                e &= S.EQ_R & DIVS
                e &= S.EQ_Gamma & DIVS
                e &= S.EQ_kH & DIVS
                e &= S.EQ_Kv_UH & DIVS
                e &= S.EQ_Kv_DH & DIVS
                e &= S.EQ_ZS & DIVS
                e &= S.EQ_DXallowDes & DIVS
                e &= S.EQ_VmaxByAmax & DIVS
                e &= S.EQ_aMax & DIVS
                e &= S.EQ_Tc & DIVS
                e &= S.EQ_Fo & DIVS
                e &= S.EQ_vMax & vbCrLf
            End If

            If (MyVER >= 8.096) Then
                ' A blank earthquake soil type is stored back into S as "None" before it is
                ' written.
                If S.EQ_SoilType = "" Then S.EQ_SoilType = "None"
                e &= S.EQ_SoilType & vbCrLf
            End If
            If (MyVER >= 8.097) Then
                e &= S.EQ_St & vbCrLf
            End If
            If (MyVER >= 8.103) Then
                e &= S.UseNetWaterForceMethod & vbCrLf
            End If
            If (MyVER >= 8.104) Then
                e &= S.Use50PerCentLimitStiffProfiles & vbCrLf
            End If
            If (MyVER >= 8.107) Then
                e &= S.EQ_WallIsRigid & DIVS
                e &= S.EQ_Rmethod & DIVS
                e &= S.EQ_ITA_alpha & DIVS
                e &= S.EQ_ITA_beta & DIVS
                e &= S.EQ_ITA_Us & vbCrLf

                e &= S.EQ_UseWallInertia & DIVS
                e &= S.EQ_UseCustomHwall & DIVS
                e &= S.EQ_Hwall & vbCrLf

            End If
            If (MyVER >= 8.109) Then
                e &= S.IncludeInReport & vbCrLf
            End If
            If (MyVER >= 8.112) Then
                e &= S.Use_UserTiebackGEOFS & DIVS & S.FS_TiebackGEO & vbCrLf
            End If
            If (MyVER >= 8.123) Then
                e &= S.UseElasticityRigidityEquations & DIVS & S.UseMaxPassivePressure & DIVS & S.PassiveMaxPressure & vbCrLf
            End If
            If (MyVER >= 8.124) Then
                e &= S.EQ_kFlag & vbCrLf
            End If

            If (MyVER >= 8.129) Then
                e &= S.PARATIE_UseConventionalFS & vbCrLf
            End If
            If (MyVER >= 8.135) Then
                e &= S.SETTL_RAT_CANT & DIVS
                e &= S.SETTL_RAT_SUP_INPLACE & DIVS
                e &= S.SETTL_RAT_SUP_REMOVED & vbCrLf
            End If
            If (MyVER >= 8.138) Then
                e &= S.UseLongTermConditions & vbCrLf
            End If
            If (MyVER >= 8.139) Then
                e &= XXX & vbCrLf
            End If
            If (MyVER >= 8.142) Then
                e &= S.WedgeSettings.UseWedgeOptimization & vbCrLf
            End If
            If (MyVER >= 8.145) Then
                e &= S.UseWallKaC & DIVS
                e &= S.UseWallKpC & vbCrLf
            End If
            If (MyVER >= 8.163) Then

                e &= S.WedgeSettings.Wedge_ForceACT & DIVS
                e &= S.WedgeSettings.Wedge_ForcePAS & DIVS
                e &= S.WedgeSettings.Wedge_ACT_DX & DIVS
                e &= S.WedgeSettings.Wedge_ACTmax & DIVS
                e &= S.WedgeSettings.Wedge_ACTmin & DIVS

                e &= S.WedgeSettings.Wedge_PAS_DX & DIVS
                e &= S.WedgeSettings.Wedge_PASmax & DIVS
                e &= S.WedgeSettings.Wedge_PASmin & vbCrLf
            End If
            If (MyVER >= 11.16) Then
                e &= S.WedgeSettings.WedgeAnalysisType & vbCrLf
            End If
            If (MyVER >= 12.24) Then
                e &= S.WedgeSettings.UsePressureRatingMethod & vbCrLf
            End If
            If (MyVER >= 12.54) Then
                e &= S.WedgeSettings.UseDistributionAngleActive & vbCrLf
                e &= S.WedgeSettings.THETA & vbCrLf
            End If

            If (MyVER >= 8.164) Then
                e &= S.UseDifferentCenterWaterEL & vbCrLf
            End If
            ' This line has no version gate, so every target gets it between the 8.164 and 8.187
            ' blocks.
            e &= S.OptionStoreIntermediateSlopes & vbCrLf
            If (MyVER >= 8.187) Then
                e &= S.IncludeWallFrictionForClays & vbCrLf
            End If
            If (MyVER >= 8.19) Then
                e &= S.SlopeCharacterize & DIVS & S.FSslopeMinSuggested & vbCrLf
            End If
            ' y0 is True only when TiebackSTRmode equals 1, so any other mode writes False here;
            ' the mode itself is written from 12.72.
            If (S.TiebackSTRmode = 1) Then
                y0 = True
            End If
            If (MyVER >= 9.05) Then
                e &= y0 & DIVS & S.FS_TiebackSTR & vbCrLf
            End If

            ' Targets from 9.052 to 11.01 get a flag that is True for SUPPORTED_WALL_BEAM or
            ' TRIAL_EMBED_BEAM_CHECK. From 11.02 the beam type gets its own line further down. A
            ' target between the two, such as 11.015, writes neither form.
            If (MyVER >= 9.052 And MyVER <= 11.01) Then
                If S.WallBeamAnalysisType = WALLBEAM_TYPE.SUPPORTED_WALL_BEAM Or S.WallBeamAnalysisType = WALLBEAM_TYPE.TRIAL_EMBED_BEAM_CHECK Then
                    EYIST = True
                End If
                e &= S.Calculate_AxialGEO & DIVS & EYIST & vbCrLf
            ElseIf (MyVER >= 11.02) Then
                e &= S.Calculate_AxialGEO & vbCrLf
            End If
            ' SlopeSur is only created here when missing; this method writes nothing from it.
            If (S.SlopeSur Is Nothing) Then S.SlopeSur = New SlidingSurface()

            If (MyVER >= 10.003) Then
                e &= S.EQ_UseCustomTrapezoid & DIVS & S.EQ_TrapTopPercent & vbCrLf
            End If
            If (MyVER >= 10.101) Then
                e &= S.Drive_KaTrap_UseHdefinition & vbCrLf
            End If
            If (MyVER >= 10.102) Then
                e &= S.WedgeSettings.WEDGE_ADJUST_FOR_LIMITS & vbCrLf
            End If

            If (MyVER >= 11.006) Then
                e &= S.EQ_HydroDynamic_UsePressures & vbCrLf

                e &= S.EQ_IgnoreFreeWaterHydrodynamic & vbCrLf

            End If
            If (MyVER >= 11.02) Then
                ' Targets up to 11.09 get the beam type clamped to at most 2 in the record, and
                ' S keeps its own value.
                If (MyVER <= 11.09) Then
                    e &= Math.Min(S.WallBeamAnalysisType, 2) & vbCrLf
                Else
                    e &= S.WallBeamAnalysisType & vbCrLf
                End If
                e &= S.WallBeam_NegativeMomentPercent & vbCrLf
            End If
            ' y5 is the ADAPTIVE_APPARENT drive flag and leads the adaptive-apparent line that
            ' holds its triangle type and support heights.
            If (MyVER >= 11.03) Then
                e &= y5 & DIVS
                e &= S.Drive_AdaptiveApparent_HtriangType & DIVS
                e &= S.Drive_AdaptiveApparent_HsupBot & DIVS
                e &= S.Drive_AdaptiveApparent_HsupTop & vbCrLf
                e &= S.Drive_AdaptiveApparent_PressureMethod & vbCrLf
                e &= S.Drive_AdaptiveApparent_mKa & vbCrLf
            End If

            If (MyVER >= 11.19) Then
                e &= S.Drive_AdaptiveApparent_UsePeckForSu & vbCrLf
            End If
            If (MyVER >= 12.32) Then
                e &= S.Drive_AdaptiveApparent_mHthrust & vbCrLf
            End If
            If (MyVER >= 11.05) Then
                e &= S.Resist_IgnorePassiveForEmbedmentDepth & DIVS & S.Resist_IgnorePasssiveDepth & vbCrLf
                e &= y6 & vbCrLf

                ' The resisting-pressure table follows the DR_PRESS pattern. Its label sits inside
                ' the version block, so older targets skip both the table and the default, and
                ' RES_PRESS is left untouched.
                Try
                    i = S.RES_PRESS.Y.GetUpperBound(0)
                    If i >= 0 Then
                        e &= i & vbCrLf
                        For j = 0 To i
                            e &= S.RES_PRESS.Y(j) & DIVS & S.RES_PRESS.P(j) & vbCrLf
                        Next j
                        GoTo LINEMADE_U
                    End If
                Catch ex As Exception
                End Try

                ReDim Preserve S.RES_PRESS.Y(0)
                S.RES_PRESS.Y(0) = DS.Staging(0).MyWall.Top
                ReDim Preserve S.RES_PRESS.P(0)
                i = 0
                e &= i & vbCrLf
                e &= S.RES_PRESS.Y(0) & DIVS & S.RES_PRESS.P(0) & vbCrLf

LINEMADE_U:
            End If
            If (MyVER >= 11.06) Then
                e &= isKEDRESIS & vbCrLf
                e &= S.RES_PassiveSlopeSettings.DepthToStart & DIVS
                e &= S.RES_PassiveSlopeSettings.PressureStart & DIVS
                e &= S.RES_PassiveSlopeSettings.PassiveSlope & DIVS
                e &= S.RES_PassiveSlopeSettings.PassiveSlopeBelowGWT & vbCrLf
            End If
            If (MyVER >= 11.13) Then
                e &= S.Drive_ActiveSlopeSettingsBelowGrade.PressureStart & DIVS
                e &= S.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope & DIVS
                e &= S.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT & vbCrLf
            End If
            If (MyVER >= 12.32) Then
                e &= S.Drive_ActiveSlopeSettingsBelowGrade.UseH & DIVS
                e &= S.Drive_ActiveSlopeSettingsBelowGrade.mH & vbCrLf

            End If
            If (MyVER >= 11.14) Then
                e &= S.CALTRANS_Settings.AssumeNegativeDisplacementAtBase & DIVS
                e &= S.CALTRANS_Settings.mTopStrut & DIVS
                e &= S.CALTRANS_Settings.MultiplyTopStrutForce & DIVS
                e &= S.CALTRANS_Settings.NegPercentDX & vbCrLf

                ' This nested gate extends the CALTRANS line with two more fields only when the
                ' target is also at least 12.65.
                If (MyVER >= 12.65) Then
                    e &= S.CALTRANS_Settings.OptModifyWL2 & DIVS
                    e &= S.CALTRANS_Settings.WLbyVAL & vbCrLf
                End If
            End If
            If (MyVER >= 11.17) Then
                e &= S.CALTRANS_Settings.UseCantileverDeflectionMethod & DIVS
                e &= S.CALTRANS_Settings.DoFixDepthPercent & vbCrLf
            End If

            ' Each calculator is created if missing, then appends whatever its ToString returns
            ' for this version, and that text must be read back at exactly this point. The
            ' argument order differs between helpers: DIVS comes first here, MyVER first for
            ' ArchingSettingsNL and SheetPileCorrosionSettings.
            If (MyVER >= 11.16) Then
                If S.ActiveCFS Is Nothing Then S.ActiveCFS = New ActivePassivePressureCalculator()
                e &= S.ActiveCFS.ToString(DIVS, MyVER)

                If S.PassiveCFS Is Nothing Then S.PassiveCFS = New ActivePassivePressureCalculator()
                e &= S.PassiveCFS.ToString(DIVS, MyVER)
            End If
            If (MyVER >= 12.05) Then
                If S.ArchingSettingsNL Is Nothing Then S.ArchingSettingsNL = New ArchingEquationsLEM()
                e &= S.ArchingSettingsNL.ToString(MyVER, DIVS)
            End If
            If (MyVER >= 12.07) Then

                e &= S.UseRowesMomentReduction & vbCrLf
            End If

            If (MyVER >= 12.08) Then
                e &= S.SheetPileCorrosionSettings.ToString(MyVER, DIVS)
            End If
            ' For targets from 12.19 up to but not including 12.2, NEAT_WALL is written as
            ' ACTIVE_BROMS. Only the local dp changes; S keeps NEAT_WALL.
            If (MyVER >= 12.19) Then
                Dim dp = S.Drive_PressureMethod
                If MyVER < 12.2 Then
                    If S.Drive_PressureMethod = DriveMethods.NEAT_WALL Then dp = DriveMethods.ACTIVE_BROMS
                End If
                e &= dp & vbCrLf
            End If
            ' Targets below 12.2 have no KaKo ratio field, and S.Drive_KaKoRat is set to 0.5
            ' instead, so saving to an older layout changes the stage in memory.
            If (MyVER >= 12.2) Then
                e &= S.Drive_KaKoRat & vbCrLf
            Else
                S.Drive_KaKoRat = 1 / 2.0
            End If

            If (MyVER >= 12.25) Then
                ' The earthquake pressure table uses the same write-or-default pattern, limited to
                ' 12.25+ targets.
                Try
                    i = S.EQ_Press.Y.GetUpperBound(0)
                    If i >= 0 Then
                        e &= i & vbCrLf
                        For j = 0 To i
                            e &= S.EQ_Press.Y(j) & DIVS & S.EQ_Press.P(j) & vbCrLf
                        Next j
                        GoTo LINEMADE_DPT
                    End If
                Catch ex As Exception
                End Try

                ReDim Preserve S.EQ_Press.Y(0)
                S.EQ_Press.Y(0) = DS.Staging(0).MyWall.Top
                ReDim Preserve S.EQ_Press.P(0)
                i = 0
                e &= i & vbCrLf
                e &= S.EQ_Press.Y(0) & DIVS & S.EQ_Press.P(0) & vbCrLf

LINEMADE_DPT:
            End If
            If (MyVER >= 12.26) Then
                e &= S.Drive_Use3D & DIVS & S.RES_Use3D & vbCrLf
            End If
            If (MyVER >= 12.27) Then
                e &= S.Drive_3DUseSimpleWedge & vbCrLf
            End If
            If (MyVER >= 12.61) Then

                ' Only the first basal method's equation is written here, with "-1" when the list
                ' is empty. The full list follows from 12.85.
                If S.BasalFS_Methods.Count > 0 Then
                    e &= S.BasalFS_Methods(0).BasalFS_equation & vbCrLf
                Else
                    e &= "-1" & vbCrLf
                End If


            End If
            If (MyVER >= 12.72) Then
                e &= S.TiebackSTRmode & vbCrLf
            End If
            If (MyVER >= 12.78) Then
                e &= S.Use_FS_Circular & vbCrLf
            End If
            If (MyVER >= 12.8) Then
                e &= S.CircularFS_SlopeMethod & vbCrLf
            End If
            If (MyVER >= 12.83) Then
                e &= S.Resist_PressureMethod & vbCrLf
            End If
            If (MyVER >= 12.85) Then
                ' This writes the upper index and then each method's own text; an empty list
                ' writes -1 and nothing more.
                Dim lc = S.BasalFS_Methods.Count - 1
                e &= lc & vbCrLf
                If lc >= 0 Then
                    For lx = 0 To lc
                        e &= S.BasalFS_Methods(lx).ToString(DIVS, MyVER)
                    Next
                End If
            End If
            If (MyVER >= 17.02) Then
                e &= S.UseBaseResistanceInToeFS & vbCrLf
            End If
            If (MyVER >= 17.06) Then
                e &= S.IncludeWallWeight & vbCrLf
            End If
            If (MyVER >= 17.1) Then
                e &= S.RESIST_KP_EQUATION_DFR & vbCrLf
                e &= S.Use_FS_TipWedge & vbCrLf
            End If
            If (MyVER >= 17.19) Then
                e &= S.UsePassiveInteractionFactor & DIVS & S.DeadManInteractionFactor & vbCrLf
            End If
            If (MyVER >= 17.21) Then
                e &= S.EQ_UseAutoActiveSearchFX_EQ & vbCrLf
            End If

            If (MyVER >= 17.22) Then
                e &= S.UseSlopeAutoSearchStartSurface & vbCrLf
                e &= S.SlopeAutoSearchStart.ToString(DIVS, MyVER)
            End If

            If (MyVER >= 17.23) Then

                e &= S.EQ_MO_TO_ROCK & vbCrLf
            End If
            If (MyVER >= 17.24) Then
                ' From here on several values are read without the S. prefix, so they come from
                ' the object or scope the call runs in, not from the S argument. They can match S
                ' only when the method is called on S itself.
                e &= MinPressureOpts.ToString(MyVER, DIVS)
            End If
            If (MyVER >= 18.09) Then
                e &= Use_FS_ROT_NETMETHOD & vbCrLf
            End If
            If (MyVER >= 18.1) Then
                e &= RES_UsePassiveSofteningCohesion & vbCrLf
                e &= RES_PassiveSofteningDepth & vbCrLf
            End If

            ' The roller list has no version gate, so every target gets it; RollerListToString is
            ' given MyVER and DIVS to build its text.
            e &= RollerLoad.RollerListToString(RollerCompact, MyVER, DIVS)

            If (MyVER >= 19.03) Then
                e &= UseArcLengthControl & DIVS & UseCustomFEtolerance & DIVS & FE_ConvergeTolerance & vbCrLf
            End If

            If (MyVER >= 19.08) Then
                e &= FE_InitialSubStepIncrement & DIVS & FE_SubStepRelativeTolerance & vbCrLf
            End If

            If (MyVER >= 19.1) Then
                e &= Drive_TwoStep_PERCENT & vbCrLf
            End If

            If (MyVER >= 19.12) Then
                e &= WallConditions & vbCrLf
            End If

            If (MyVER >= 19.21) Then
                e &= PerformConsolidation & vbCrLf
            End If

            If (MyVER >= 20.1) Then
                ' The wave settings are written as an XML string, followed by a line holding
                ' Mod_Math.DAGGER_SYMBOL. A reader must consume through that line before the next
                ' field.
                e &= WaveSettings.WriteXMLstring & vbCrLf
                e &= Mod_Math.DAGGER_SYMBOL & vbCrLf
            End If

            If (MyVER >= 20.15) Then
                e &= Bearing_Capacity_Equation & vbCrLf
            End If

            If (MyVER >= 20.18) Then
                e &= UseCustomFSpiles & vbCrLf
                e &= FS_PILE_SHAFT & vbCrLf
                e &= FS_PILE_BEARING & vbCrLf
                e &= PileSTRcode & vbCrLf
            End If

            ' Targets from 11.05 close the record with a fixed trailer line, while older targets
            ' end with no trailer. When OptDoNotWriteLastNewLine is True the trailer's line break
            ' is left off, so the caller decides what follows the last record.
            If (MyVER >= 11.05) Then
                e &= "End of stage data"
                If (Not OptDoNotWriteLastNewLine) Then
                    e &= vbCrLf
                End If
            End If

        End Sub


    End Class

End Module
End Namespace
