' Resets a Stage's analysis options to their defaults for one design section: driving and
' resisting pressure methods, earthquake, settlement, wedge, slope stability, reporting and
' scheduling. The single method reads the project unit system and the wall at index iWall of
' DS.Staging. From these it converts unit-dependent defaults and anchors four two-point pressure
' profiles to that wall's top and bottom. It also replaces several helper calculators with new
' instances built from the project info. Callers must supply a DS whose Staging holds an assigned
' wall at iWall.
Imports DEEPEX2014.ModMain
Imports DEEPEX2014
Imports IO = System.IO
Imports Microsoft.VisualBasic

Namespace DEEPEX2014
Partial Module MOD_StageClass


    Partial Public Class Stage

        ''' <summary>
        ''' DS and n are passed ByRef but neither is reassigned here. n only offsets the stage
        ''' dates, and iWall defaults to the first staging entry.
        ''' </summary>
        Sub SetDefaultStageMethods(ByRef DS As DesignSection, ByRef n As Integer, Optional iWall As Integer = 0)
            ' After the clear, MultCode holds exactly one default MultCodeUse entry.
            MultCode.Clear() : MultCode.Add(New MultCodeUse)
            CustomSlopeSurface.Clear()
            Drive_KaKoRat = 0.5
            Drive_PressureMethod = 0
            Drive_Ka_Mult = 1.3
            Drive_Ka_Htri = 25
            Drive_AdaptiveApparent_UsePeckForSu = True
            ' English units take the two-step values directly. Other systems scale fixed constants
            ' by the ratio of the English S factor to the current system's S factor.
            If DS.ProjectInfo.UnitSystem = eUnitSystem.English Then
                Drive_TwoStep_RM1 = 2.4 / 100
                Drive_TwoStep_RM2 = 1.2 / 100
            Else
                ' UnitConvert is indexed by UnitSystem - 1 here but by the English enum value
                ' directly for the numerator. The scaled values are rounded to two decimals, so a
                ' ratio of 1 gives 3.77 and 1.89.
                Dim Us As Double = UnitConvert(eUnitSystem.English).S / UnitConvert(DS.ProjectInfo.UnitSystem - 1).S
                Drive_TwoStep_RM1 = Math.Round(3.771653543307086 * Us, 2)
                Drive_TwoStep_RM2 = Math.Round(1.885826771653543 * Us, 2)
            End If
            DriveType_PressuresBelowGrade = 0

            CALTRANS_Settings.AssumeNegativeDisplacementAtBase = False
            CALTRANS_Settings.mTopStrut = 1.15
            CALTRANS_Settings.MultiplyTopStrutForce = False
            CALTRANS_Settings.NegPercentDX = 15

            ' Each of the four profiles (driving, resisting, left and right) gets two points, from
            ' the wall top down to top minus wall length L. The new P arrays hold zeros. For
            ' example, Top 0 and L 30 give Y = {0, -30}.
            DR_PRESS.Y = New Double(1) {}
            DR_PRESS.P = New Double(1) {}
            DR_PRESS.Y(0) = DS.Staging(iWall).MyWall.Top
            DR_PRESS.Y(1) = DS.Staging(iWall).MyWall.Top - DS.Staging(iWall).MyWall.L
            RES_PRESS.Y = New Double(1) {}
            RES_PRESS.P = New Double(1) {}
            RES_PRESS.Y(0) = DS.Staging(iWall).MyWall.Top
            RES_PRESS.Y(1) = DS.Staging(iWall).MyWall.Top - DS.Staging(iWall).MyWall.L
            UPRESSL.Y = New Double(1) {}
            UPRESSL.P = New Double(1) {}
            UPRESSL.Y(0) = DS.Staging(iWall).MyWall.Top
            UPRESSL.Y(1) = DS.Staging(iWall).MyWall.Top - DS.Staging(iWall).MyWall.L
            UPRESSR.Y = New Double(1) {}
            UPRESSR.P = New Double(1) {}
            UPRESSR.Y(0) = DS.Staging(iWall).MyWall.Top
            UPRESSR.Y(1) = DS.Staging(iWall).MyWall.Top - DS.Staging(iWall).MyWall.L

            Resist_PressureMethod = 1
            Resist_Ko_M = 1.5
            Resist_KpDIV = 1.5
            RESIST_KP_EQUATION_DFR = 1

            Resist_IgnorePassiveForEmbedmentDepth = False
            ' The depth defaults to 0.5 and becomes 2 only when the project uses English units.
            Resist_IgnorePasssiveDepth = 0.5
            If DS.ProjectInfo.UnitSystem = eUnitSystem.English Then
                Resist_IgnorePasssiveDepth = 2
            End If

            ' The defaults select the free earth method and leave fixed earth and Rowe's moment
            ' reduction off.
            FreeEarth = True
            FixedEarth = False
            UseRowesMomentReduction = False

            Multi_Auto = False
            Multi_Fixed = True
            Mutli_PreviousDx = False

            Use_FS_PAS = True
            Use_FS_ROT = True
            Use_FS_Embed = True

            UseWallFRA = False
            UseWallFRP = False
            UseWallKaC = False
            UseWallKpC = False
            UseWallAxial = False

            UseWallFS = True
            FS_STR_Wall = 1.5

            AnalyzeSlopeStability = False
            SlopeStabIsCalculated = False


            EQ_Use = False
            EQ_ax = 0
            EQ_ay = 0
            EQ_Method = EnumEQ_METHOD.NoEarthQuake
            EQ_CodeIndex = 0
            EQ_B = 3 / 4
            EQ_St = 1
            Clough_Calculate = True
            Calculate_BasalFS = True
            mElasticLoads = 1
            SETTL_Calc = True
            SETTL_nD = 20
            SETTL_iFP = 4.5
            SETTL_Spring_Clough = False
            SETTL_DcminF = 0.35     'percent below minimum Factored Passive to get 45% change in k
            SETTL_DsF = 1.4         'Ds multiplier to get imposed displacement due to cantilever
            SETTL_RAT_CANT = 1
            SETTL_RAT_SUP_INPLACE = 0.85
            SETTL_RAT_SUP_REMOVED = 1.1
            mClay = 0.3

            ' Each stage is pushed 30 days per n from today and lasts 30 days with no overlap. For
            ' example, n = 2 starts 60 days from today and ends 90 days from today.
            Stage_StartDate = Today.Date.AddDays(30 * n) : Stage_Duration = 30 : Stage_EndDate = Stage_StartDate.AddDays(30) : Stage_Overlap = 0

            EQ_Fo = 0
            EQ_R = 1
            EQ_Gamma = 1
            EQ_S = 1

            EQ_DXallowDes = 0
            EQ_aHbase = 0
            EQ_aMax = 0
            EQ_vMax = 0
            EQ_VmaxByAmax = 0
            EQ_Tc = 0
            EQ_kFlag = 0
            EQ_Kv_DH = 0
            EQ_Kv_UH = 0
            EQ_ZS = 0
            EQ_Ubot = 0
            EQ_Utop = 0
            EQ_Zbot = 0
            EQ_Ztop = 0

            EQ_UseCodeAx = False
            EQ_SoilType = "None"
            EQ_WallIsRigid = False
            EQ_ITA_alpha = 0
            EQ_ITA_Us = 0
            EQ_ITA_beta = 0
            EQ_UseCustomHwall = False
            EQ_UseWallInertia = False

            IncludeInReport = True
            UseNetWaterForceMethod = True

            UndrainedAnalysis = EnumUndrainedAnalysis.ALL

            UseMaxPassivePressure = False
            PassiveMaxPressure = 3

            PARATIE_UseConventionalFS = False

            STRIP_UseParatie = True
            STRIP_BETA = 45

            WedgeSettings.UseWedgeOptimization = True
            WedgeSettings.Wedge_ForceACT = False
            WedgeSettings.Wedge_ForcePAS = False
            WedgeSettings.SmoothPassivePressures = False
            WedgeSettings.WEDGE_ADJUST_FOR_LIMITS = True
            WedgeSettings.Wedge_ACT_DX = 1 / 4
            WedgeSettings.Wedge_PAS_DX = 1 / 4
            WedgeSettings.Wedge_ACTmax = 1.25
            WedgeSettings.Wedge_ACTmin = 3 / 4
            WedgeSettings.Wedge_PASmax = 1.25
            WedgeSettings.Wedge_PASmin = 3 / 4

            WedgeSettings.WedgeAnalysisType = EnumWedgePass.Both
            WedgeSettings.UseDistributionAngleActive = False
            WedgeSettings.THETA = 45

            TiebackSTRmode = 0 '0=uses percent of yield, 1= use max force
            FS_TiebackSTR = 0.6
            UseDifferentCenterWaterEL = False

            IncludeWallFrictionForClays = False
            IncludeInReport = True

            SlopeCharacterize = 0

            FSslopeMinSuggested = -1

            ' Any exception thrown while building the sliding surface is swallowed, so SlopeSur
            ' keeps its prior value and the remaining defaults are still applied.
            Try
                SlopeSur = New SlidingSurface ' MOD_SlopeStabl.SlidingSurface
            Catch ex As Exception
            End Try
            EQ_UseCustomTrapezoid = False
            ' The trapezoid top defaults to two thirds, about 66.67 percent.
            EQ_TrapTopPercent = 100 * 2 / 3
            ' Active and passive calculators share the project info and differ only in the Boolean
            ' flag, False for ActiveCFS and True for PassiveCFS.
            ActiveCFS = New MOD_SlopeActivePassive.ActivePassivePressureCalculator(DS.ProjectInfo, False)
            PassiveCFS = New MOD_SlopeActivePassive.ActivePassivePressureCalculator(DS.ProjectInfo, True)
            ArchingSettingsNL = New MOD_ArchingLEM.ArchingEquationsLEM
            ' The corrosion settings and the tunnel options below are both initialized for the
            ' project's unit system, so unit-dependent values stay consistent with the two-step
            ' and passive-depth defaults above.
            SheetPileCorrosionSettings = New MOD_SheetPileCorrosion.SheetPileCorrosion(DS.ProjectInfo.UnitSystem)


            UsePassiveInteractionFactor = False
            DeadManInteractionFactor = 1


            TunnelOpts.SetDefault(DS.ProjectInfo.UnitSystem)
            LimitCantileverShear = False
            ShearLimitCantileveFactor = 4

            FS_RES_HeelBlocks = 2


        End Sub



    End Class


End Module
End Namespace
