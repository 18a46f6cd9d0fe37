' Holds one design case's partial factors and picks the one to apply for a given load. The
' constructor creates every AASHTO_LoadFactor object so that Clone, the Return functions and the
' AS1170 setter can call Clone, ValMax, ValMin and SetValues on them without a null check. Clone
' copies scalar settings directly and takes a Clone of each factor object. The Return functions
' start from a basic scalar factor and let later flags override it, with the flood or custom
' gravity-wall settings applied last. Set_AS_1170_DistributedAndConcentratedFactors fills the
' AS1170 floor, roof and machine factors from a type code and then passes F_LV to
' MultiplyAS1170_TimesFactor.
Imports DEEPEX2014.MODELS.JSON
Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    Partial Class SoilCodeCase
        ''' <summary>
        ''' Builds a fresh factor object for each load-factor member before anything reads it. Clone
        ''' calls .Clone on these members and the Return functions read .ValMax and .ValMin, so a
        ''' member left as Nothing would throw a NullReferenceException there. The members assigned
        ''' here include the AS1170 ones that Set_AS_1170_DistributedAndConcentratedFactors later
        ''' fills with SetValues.
        ''' </summary>
        Public Sub New()
            ' FSrecommend is an FS_Requirements object, not a load factor, but Clone still calls
            ' its own Clone, so it also has to exist from construction.
            FSrecommend = New FS_Requirements
            FS_DeadLoad = New AASHTO_LoadFactor
            FS_LiveLoad = New AASHTO_LoadFactor
            FS_EQ = New AASHTO_LoadFactor
            FS_CR = New AASHTO_LoadFactor
            FS_DW = New AASHTO_LoadFactor
            FS_DDRAG = New AASHTO_LoadFactor
            FS_EH = New AASHTO_LoadFactor
            FS_EL = New AASHTO_LoadFactor
            FS_ES = New AASHTO_LoadFactor
            FS_EV = New AASHTO_LoadFactor
            FS_PS = New AASHTO_LoadFactor
            FS_SH = New AASHTO_LoadFactor
            FS_BR = New AASHTO_LoadFactor
            FS_CE = New AASHTO_LoadFactor
            FS_CT = New AASHTO_LoadFactor
            FS_CV = New AASHTO_LoadFactor
            FS_FR = New AASHTO_LoadFactor
            FS_IC = New AASHTO_LoadFactor
            FS_IM = New AASHTO_LoadFactor
            FS_LS = New AASHTO_LoadFactor
            FS_PL = New AASHTO_LoadFactor
            FS_SE = New AASHTO_LoadFactor
            FS_TG = New AASHTO_LoadFactor
            FS_TU = New AASHTO_LoadFactor
            FS_WA = New AASHTO_LoadFactor
            FS_WL = New AASHTO_LoadFactor
            FS_WS = New AASHTO_LoadFactor
            FS_WT = New AASHTO_LoadFactor
            FS_WV = New AASHTO_LoadFactor
            FS_FA_T = New AASHTO_LoadFactor
            FS_FA_C = New AASHTO_LoadFactor
            FS_FA_L = New AASHTO_LoadFactor
            FS_FA_B = New AASHTO_LoadFactor
            FS_BT_D = New AASHTO_LoadFactor
            FS_MR = New AASHTO_LoadFactor
            FS_MR_E = New AASHTO_LoadFactor
            FS_TH = New AASHTO_LoadFactor
            FS_SNOW = New AASHTO_LoadFactor
            FS_CRANE_LL = New AASHTO_LoadFactor
            FS_CRANE_DL = New AASHTO_LoadFactor
            FS_ICA = New AASHTO_LoadFactor
            FS_BL = New AASHTO_LoadFactor
            FS_AccidentalEC7 = New AASHTO_LoadFactor
            FS_FLOOD_COASTAL = New AASHTO_LoadFactor
            FS_FLOOD_NONCOASTAL = New AASHTO_LoadFactor
            ' Overstress starts disabled. Its stored value is 1.0 and the risk-based pile method
            ' code is 0 until the case is configured.
            HasOverstress = False
            Overstress = 1.0
            RiskBasedMethodForPileCapacity = 0
            ' The AS1170 flag stays False until Set_AS_1170_DistributedAndConcentratedFactors runs
            ' with a type code from 0 to 3. The AS1170 objects below are allocated anyway, so that
            ' method can call SetValues on them.
            HasAS1170Factors = False
            FS_AS1170_FLOORS_DISTRIBUTED = New AASHTO_LoadFactor
            FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER = New AASHTO_LoadFactor
            FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT = New AASHTO_LoadFactor
            FS_AS1170_ROOFS_DISTRIBUTED_OTHER = New AASHTO_LoadFactor
            FS_AS1170_FLOORS_CONCENTRATED = New AASHTO_LoadFactor
            FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC = New AASHTO_LoadFactor
            FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT = New AASHTO_LoadFactor
            FS_AS1170_ROOFS_CONCENTRATED_OTHER = New AASHTO_LoadFactor
            FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES = New AASHTO_LoadFactor
            FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT = New AASHTO_LoadFactor
            FS_AS1170_Flp_WellDefined = New AASHTO_LoadFactor
            FS_AS1170_Flp_NotWellDefined = New AASHTO_LoadFactor
            FS_AS1170_FPND = New AASHTO_LoadFactor
            FS_AS1170_FeU = New AASHTO_LoadFactor
            FS_AS1170_Fe = New AASHTO_LoadFactor
        End Sub

        ''' <summary>
        ''' Creates the copy through the constructor, so it starts with its own factor objects. It
        ''' then overwrites the fields listed in the With block. Plain values such as Name, F_LV or
        ''' Overstress are assigned as they are. Each factor object is replaced by the result of its
        ''' own Clone instead of the original reference, so editing a factor through the copy goes
        ''' through a different reference than the source case.
        ''' </summary>
        Public Function Clone() As SoilCodeCase
            Dim NewCase As New SoilCodeCase

            With NewCase
                .Name = Name
                .Description = Description
                .F_Fr = F_Fr
                .F_C = F_C
                .F_Su = F_Su
                .F_LV = F_LV
                .F_LP = F_LP
                .F_LVfavor = F_LVfavor
                .F_LPfavor = F_LPfavor
                .F_EQ = F_EQ
                .F_ANCH_T = F_ANCH_T
                .F_ANCH_P = F_ANCH_P
                .F_Wall = F_Wall
                .F_gSTAB = F_gSTAB
                .F_gDSTAB = F_gDSTAB
                .F_RES = F_RES
                .F_WaterDR = F_WaterDR
                .F_WaterRES = F_WaterRES
                .F_HYDgSTAB = F_HYDgSTAB
                .F_HYDgDST = F_HYDgDST
                .F_DriveEarth = F_DriveEarth
                .UseWallFS = UseWallFS
                .UseGlobalMultiplierInParatie = UseGlobalMultiplierInParatie
                .UseGlobalMultiplierInLEM = UseGlobalMultiplierInLEM
                .FEM_GlobalMultiplierMode = FEM_GlobalMultiplierMode
                .FS_EffectActionsLEM = FS_EffectActionsLEM
                .AllowFSgeoUSER = AllowFSgeoUSER
                .IsService = IsService
                .F_Qskin = F_Qskin
                .F_QskinNails = F_QskinNails
                .F_QskinNailsTests = F_QskinNailsTests
                .F_FrNailM = F_FrNailM
                .F_CnailM = F_CnailM
                .F_SuNailM = F_SuNailM
                .F_PL = F_PL
                .F_EksB = F_EksB
                .RcombPiles = RcombPiles
                .RcombHelical = RcombHelical
                .F_Slope = F_Slope
                .F_Bearing = F_Bearing
                .F_BearingMSE = F_BearingMSE
                .F_Sliding = F_Sliding
                .UseCustomGravityWallFactors = UseCustomGravityWallFactors
                .F_gWall_Bearing = F_gWall_Bearing
                .F_gWall_Sliding = F_gWall_Sliding
                .F_gBackFill_Bearing = F_gBackFill_Bearing
                .F_gBackFill_Sliding = F_gBackFill_Sliding
                .UseOnlyInSlope = UseOnlyInSlope
                .UseInSlope = UseInSlope
                .LinkCaseToSpecificSlopeCase = LinkCaseToSpecificSlopeCase
                .SlopeLinkCase = SlopeLinkCase
                .UseFS_STR_Nails = UseFS_STR_Nails
                .FS_STR_NAILS = FS_STR_NAILS
                .UseCustomFS_DriveActive = UseCustomFS_DriveActive
                .FS_DriveActive = FS_DriveActive
                .UseCustomFS_DriveAtRest = UseCustomFS_DriveAtRest
                .FS_DriveAtRest = FS_DriveAtRest
                .HasFSslopeRequirements = HasFSslopeRequirements
                .FS_SlopeMinRequired_0General = FS_SlopeMinRequired_0General
                .FS_SlopeMinRequired_1Excavate = FS_SlopeMinRequired_1Excavate
                .FS_SlopeMinRequired_2Temporary = FS_SlopeMinRequired_2Temporary
                .FS_SlopeMinRequired_3Permanent = FS_SlopeMinRequired_3Permanent
                .FS_SlopeMinRequired_4ExtremeEQK = FS_SlopeMinRequired_4ExtremeEQK
                .FS_SlopeMinRequired_5ExtremeWater = FS_SlopeMinRequired_5ExtremeWater
                .UseSoilReinf_FS = UseSoilReinf_FS
                .FS_SteelStrip_Static = FS_SteelStrip_Static
                .FS_SteelStrip_Eq = FS_SteelStrip_Eq
                .FS_SteelGrid_Static = FS_SteelGrid_Static
                .FS_SteelGrid_Eq = FS_SteelGrid_Eq
                .FS_Geosynthetics_Static = FS_Geosynthetics_Static
                .FS_Geosynthetics_Eq = FS_Geosynthetics_Eq
                .UseSoilReinf_FS_GEO = UseSoilReinf_FS_GEO
                .FS_SoilReinforcementGeo = FS_SoilReinforcementGeo
                .FS_SoilReinforcementGeo_EQ = FS_SoilReinforcementGeo_EQ
                .DivideRatEnd = DivideRatEnd
                .UseFS_STR_SoinNailFacing = UseFS_STR_SoinNailFacing
                .FS_STR_SoilNailFacing = FS_STR_SoilNailFacing
                .FS_STR_SoilNailFacingPermanent = FS_STR_SoilNailFacingPermanent
                .DoNotUseNetWaterMethod = DoNotUseNetWaterMethod
                .UseSlopeFactorForTiebackShear = UseSlopeFactorForTiebackShear
                .SlopeFactorForTiebackShear = SlopeFactorForTiebackShear
                .IgnoreNormalTiebackAtWall = IgnoreNormalTiebackAtWall
                .HasFSrecommendations = HasFSrecommendations
                ' FSrecommend is cloned rather than shared, like the load factors that follow.
                .FSrecommend = FSrecommend.Clone
                .UseExtendedAASHTOdefinitions = UseExtendedAASHTOdefinitions
                .FS_DeadLoad = FS_DeadLoad.Clone
                .FS_LiveLoad = FS_LiveLoad.Clone
                .FS_EQ = FS_EQ.Clone
                .FS_CR = FS_CR.Clone
                .FS_DW = FS_DW.Clone
                .FS_DDRAG = FS_DDRAG.Clone
                .FS_EH = FS_EH.Clone
                .FS_EL = FS_EL.Clone
                .FS_ES = FS_ES.Clone
                .FS_EV = FS_EV.Clone
                .FS_PS = FS_PS.Clone
                .FS_SH = FS_SH.Clone
                .FS_BR = FS_BR.Clone
                .FS_CE = FS_CE.Clone
                .FS_CT = FS_CT.Clone
                .FS_CV = FS_CV.Clone
                .FS_FR = FS_FR.Clone
                .FS_IC = FS_IC.Clone
                .FS_IM = FS_IM.Clone
                .FS_LS = FS_LS.Clone
                .FS_PL = FS_PL.Clone
                .FS_SE = FS_SE.Clone
                .FS_TG = FS_TG.Clone
                .FS_TU = FS_TU.Clone
                .FS_WA = FS_WA.Clone
                .FS_WL = FS_WL.Clone
                .FS_WS = FS_WS.Clone
                ' This flag sits among the factor clones but is a plain value. It decides whether
                ' FS_WV takes part in the water and wave factor choices below.
                .HasExtendedBS_6349_definitions = HasExtendedBS_6349_definitions
                .FS_WT = FS_WT.Clone
                .FS_WV = FS_WV.Clone
                .FS_FA_T = FS_FA_T.Clone
                .FS_FA_C = FS_FA_C.Clone
                .FS_FA_L = FS_FA_L.Clone
                .FS_FA_B = FS_FA_B.Clone
                .FS_BT_D = FS_BT_D.Clone
                .FS_MR = FS_MR.Clone
                .FS_MR_E = FS_MR_E.Clone
                .FS_TH = FS_TH.Clone
                .FS_SNOW = FS_SNOW.Clone
                .FS_CRANE_LL = FS_CRANE_LL.Clone
                .FS_CRANE_DL = FS_CRANE_DL.Clone
                .UseActiveFactorBelowExcavation = UseActiveFactorBelowExcavation
                ' This flag and PHI_NON_REDUNDANT_PILES are copied as values, between the cloned
                ' factor objects.
                .HasAdditionalPHIforNonRedundantPiles = HasAdditionalPHIforNonRedundantPiles
                .PHI_NON_REDUNDANT_PILES = PHI_NON_REDUNDANT_PILES
                .FS_ICA = FS_ICA.Clone
                .FS_BL = FS_BL.Clone
                .HasAccidentalEC7 = HasAccidentalEC7
                .FS_AccidentalEC7 = FS_AccidentalEC7.Clone
                .HasFloodFactor = HasFloodFactor
                .FS_FLOOD_COASTAL = FS_FLOOD_COASTAL.Clone
                .FS_FLOOD_NONCOASTAL = FS_FLOOD_NONCOASTAL.Clone
                ' Copies the overstress and pile-capacity settings that the constructor defaulted,
                ' so a clone keeps any value set after construction.
                .HasOverstress = HasOverstress
                .Overstress = Overstress
                .RiskBasedMethodForPileCapacity = RiskBasedMethodForPileCapacity
                .HasAS1170Factors = HasAS1170Factors
                ' The AS1170 objects are cloned after their flag, so a copied case keeps whatever
                ' Set_AS_1170_DistributedAndConcentratedFactors last put into them.
                .FS_AS1170_FLOORS_DISTRIBUTED = FS_AS1170_FLOORS_DISTRIBUTED.Clone
                .FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER = FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER.Clone
                .FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT = FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT.Clone
                .FS_AS1170_ROOFS_DISTRIBUTED_OTHER = FS_AS1170_ROOFS_DISTRIBUTED_OTHER.Clone
                .FS_AS1170_FLOORS_CONCENTRATED = FS_AS1170_FLOORS_CONCENTRATED.Clone
                .FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC = FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC.Clone
                .FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT = FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT.Clone
                .FS_AS1170_ROOFS_CONCENTRATED_OTHER = FS_AS1170_ROOFS_CONCENTRATED_OTHER.Clone
                .FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES = FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES.Clone
                .FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT = FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT.Clone
            End With

            Return NewCase
        End Function
        ''' <summary>
        ''' Returns the factor for driving (unfavourable) water on a flood wall, using ValMax
        ''' throughout. It starts from F_WaterDR. The AASHTO flag replaces that with FS_WA.ValMax.
        ''' The BS 6349 flag then uses FS_WV.ValMax, either alone or as the larger of the two when
        ''' AASHTO is also on. Example: F_WaterDR 1.0, FS_WA max 1.35, FS_WV max 1.5 with both flags
        ''' set gives 1.5. IsCoastal is passed ByRef but never assigned here.
        ''' </summary>
        Public Function ReturnFloodWallFactor(ByRef IsCoastal As Boolean, Optional TreatAsFloodLoad As Boolean = True) As Double
            ReturnFloodWallFactor = Me.F_WaterDR
            If Me.UseExtendedAASHTOdefinitions Then
                ReturnFloodWallFactor = Me.FS_WA.ValMax
            End If

            If Me.HasExtendedBS_6349_definitions Then
                If Not Me.UseExtendedAASHTOdefinitions Then
                    ReturnFloodWallFactor = Me.FS_WV.ValMax
                Else
                    ReturnFloodWallFactor = Math.Max(ReturnFloodWallFactor, Me.FS_WV.ValMax)
                End If
            End If
            ' The flood step comes last and discards every earlier result. With HasFloodFactor set
            ' and TreatAsFloodLoad left at its default True, the 1.5 above becomes
            ' FS_FLOOD_COASTAL.ValMax or FS_FLOOD_NONCOASTAL.ValMax. And evaluates both operands,
            ' which is harmless here because both are plain Booleans.
            If Me.HasFloodFactor And TreatAsFloodLoad Then
                If IsCoastal Then
                    ReturnFloodWallFactor = Me.FS_FLOOD_COASTAL.ValMax
                Else
                    ReturnFloodWallFactor = Me.FS_FLOOD_NONCOASTAL.ValMax
                End If
            End If
        End Function
        ''' <summary>
        ''' Resisting counterpart of ReturnFloodWallFactor. It follows the same order but starts
        ''' from F_WaterRES and reads ValMin from each factor object. The flood step again overrides
        ''' everything when HasFloodFactor and TreatAsFloodLoad are both True.
        ''' </summary>
        Public Function ReturnFloodWallFactorResisting(ByRef IsCoastal As Boolean, Optional TreatAsFloodLoad As Boolean = True) As Double
            ReturnFloodWallFactorResisting = Me.F_WaterRES

            If Me.UseExtendedAASHTOdefinitions Then
                ReturnFloodWallFactorResisting = Me.FS_WA.ValMin
            End If

            If Me.HasExtendedBS_6349_definitions Then
                If Not Me.UseExtendedAASHTOdefinitions Then
                    ReturnFloodWallFactorResisting = Me.FS_WV.ValMin
                Else
                    ' When both standards are active, the larger of the two minimums wins.
                    ' Example: FS_WA min 0.9 and FS_WV min 1.0 gives 1.0.
                    ReturnFloodWallFactorResisting = Math.Max(ReturnFloodWallFactorResisting, Me.FS_WV.ValMin)
                End If
            End If

            If Me.HasFloodFactor And TreatAsFloodLoad Then
                If IsCoastal Then
                    ReturnFloodWallFactorResisting = Me.FS_FLOOD_COASTAL.ValMin
                Else
                    ReturnFloodWallFactorResisting = Me.FS_FLOOD_NONCOASTAL.ValMin
                End If

            End If

        End Function

        ''' <summary>
        '''Returns the Design Wave Factor for Unfavorable load (ACTION EFFECT)
        ''' </summary>
        ''' <returns></returns>
        Public Function ReturnWaveFactorUnfavorable(Optional TreatAsFloodLoad As Boolean = False, Optional IsCoastal As Boolean = True) As Double
            'Normal Water/wave
            ReturnWaveFactorUnfavorable = Me.F_WaterDR


            ' Without the flood step, this reaches the same value as ReturnFloodWallFactor:
            ' FS_WA.ValMax for AASHTO, FS_WV.ValMax for BS 6349 alone, or the larger of both when
            ' both flags are set. Unlike ReturnFloodWallFactor, TreatAsFloodLoad defaults to False
            ' here, so callers get the plain water or wave factor unless they ask for flood
            ' treatment.
            If Me.UseExtendedAASHTOdefinitions Then

                ReturnWaveFactorUnfavorable = Me.FS_WA.ValMax

                If Me.HasExtendedBS_6349_definitions Then
                    ReturnWaveFactorUnfavorable = Math.Max(ReturnWaveFactorUnfavorable, Me.FS_WV.ValMax)
                End If
            Else
                If Me.HasExtendedBS_6349_definitions Then
                    ReturnWaveFactorUnfavorable = Me.FS_WV.ValMax

                End If
            End If
            'Flood case
            If TreatAsFloodLoad Then
                ' Flood treatment needs both the caller's request and HasFloodFactor. It then
                ' delegates to ReturnFloodWallFactor, whose own TreatAsFloodLoad defaults to True,
                ' so the result is the coastal or non-coastal flood ValMax. IsCoastal defaults to
                ' True, so an omitted argument selects FS_FLOOD_COASTAL.
                If Me.HasFloodFactor Then
                    ReturnWaveFactorUnfavorable = Me.ReturnFloodWallFactor(IsCoastal)
                End If
            End If
        End Function

        ''' <summary>
        ''' Returns the Design Wave Factor for Favorable load (RESISTANCE EFFECT)
        ''' </summary>
        ''' <returns></returns>
        Public Function ReturnWaveFactorFavorable(Optional TreatAsFloodLoad As Boolean = False, Optional IsCoastal As Boolean = True) As Double
            'Normal Water/wave
            ReturnWaveFactorFavorable = Me.F_WaterRES

            ' Favourable (resisting) version, reading ValMin. When both standards are active,
            ' FS_WV.ValMin simply replaces the FS_WA value here instead of being compared with
            ' Math.Max. Example: FS_WA min 0.9 and FS_WV min 0.8 returns 0.8 from this function,
            ' while ReturnFloodWallFactorResisting returns 0.9 for the same case when no flood
            ' factor applies.
            If Me.UseExtendedAASHTOdefinitions Then

                ReturnWaveFactorFavorable = Me.FS_WA.ValMin

                If Me.HasExtendedBS_6349_definitions Then
                    ReturnWaveFactorFavorable = Me.FS_WV.ValMin
                End If
            Else
                If Me.HasExtendedBS_6349_definitions Then
                    ReturnWaveFactorFavorable = Me.FS_WV.ValMin

                End If
            End If
            'Flood case
            If TreatAsFloodLoad Then
                ' As in the unfavourable version, a flood request with HasFloodFactor set
                ' delegates to ReturnFloodWallFactorResisting with its TreatAsFloodLoad default of
                ' True. That returns FS_FLOOD_COASTAL.ValMin or FS_FLOOD_NONCOASTAL.ValMin, and
                ' IsCoastal defaults to True.
                If Me.HasFloodFactor Then
                    ReturnWaveFactorFavorable = Me.ReturnFloodWallFactorResisting(IsCoastal)
                End If
            End If
        End Function
        ''' <summary>
        ''' Backfill factor, checked in increasing priority: F_LP, then FS_EV.ValMax when AASHTO
        ''' definitions are on, then F_gBackFill_Bearing when custom gravity-wall factors are on.
        ''' Example: F_LP 1.35, FS_EV max 1.5 and custom factors on with F_gBackFill_Bearing 1.0
        ''' returns 1.0. F_gBackFill_Sliding is not consulted here.
        ''' </summary>
        Public Function ReturnBackFillFactor() As Double
            ReturnBackFillFactor = Me.F_LP
            If Me.UseExtendedAASHTOdefinitions Then
                ReturnBackFillFactor = Me.FS_EV.ValMax
            End If
            If Me.UseCustomGravityWallFactors = True Then
                ReturnBackFillFactor = Me.F_gBackFill_Bearing
            End If
        End Function
        ''' <summary>
        ''' Same priority chain for the wall's own weight: F_LP, then FS_DeadLoad.ValMax under
        ''' AASHTO, then F_gWall_Bearing when custom gravity-wall factors are on, which overrides
        ''' both. F_gWall_Sliding is not used by this function.
        ''' </summary>
        Public Function ReturnGravityWallFactor() As Double
            ReturnGravityWallFactor = Me.F_LP
            If Me.UseExtendedAASHTOdefinitions Then
                ReturnGravityWallFactor = Me.FS_DeadLoad.ValMax
            End If
            If Me.UseCustomGravityWallFactors = True Then
                ReturnGravityWallFactor = Me.F_gWall_Bearing
            End If
        End Function
        ''' <summary>
        ''' Fills the ten AS1170 floor, roof, concentrated-load and machine-tare factors for type
        ''' codes 0 to 3 and marks the case as having AS1170 factors. Every SetValues call passes 0
        ''' as its second argument. Whatever the code, the branch ends by passing F_LV to
        ''' MultiplyAS1170_TimesFactor. FACTOR_TYPE is ByRef but only read. The Flp, FPND, FeU and
        ''' Fe members are not set by this method.
        ''' </summary>
        Public Sub Set_AS_1170_DistributedAndConcentratedFactors(ByRef FACTOR_TYPE As Integer)

            ' The flag is set before the Select, so codes 0 to 3 leave it True. The Case Else
            ' branch turns it back off.
            Me.HasAS1170Factors = True
            Select Case FACTOR_TYPE
                ' Type 0 values: distributed floor, used-roof and other-roof factors are 1 - 0.3 =
                ' 0.7, and every other member in the list is 1.0.
                Case 0
                    Me.FS_AS1170_FLOORS_DISTRIBUTED.SetValues(1 - 0.3, 0.0)
                    Me.FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER.SetValues(1.0, 0)
                    Me.FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT.SetValues(1.0 - 0.3, 0)
                    Me.FS_AS1170_ROOFS_DISTRIBUTED_OTHER.SetValues(1.0 - 0.3, 0)

                    Me.FS_AS1170_FLOORS_CONCENTRATED.SetValues(1.0, 0)
                    Me.FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC.SetValues(1.0, 0)
                    Me.FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT.SetValues(1.0, 0)
                    Me.FS_AS1170_ROOFS_CONCENTRATED_OTHER.SetValues(1.0, 0)
                    Me.FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES.SetValues(1.0, 0)
                    Me.FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT.SetValues(1.0, 0)
                    Call Me.MultiplyAS1170_TimesFactor(Me.F_LV)
                ' Type 1 values: distributed floor and used-roof factors are 1 - 0.6 = 0.4.
                ' Storage floors and concentrated floor and used-roof loads are 1 - 0.4 = 0.6, and
                ' domestic concentrated floors are 0.4. Other roofs and balustrades drop to 0, and
                ' machine tare stays at 1.0.
                Case 1
                    Me.FS_AS1170_FLOORS_DISTRIBUTED.SetValues(1 - 0.6, 0.0)
                    Me.FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER.SetValues(1.0 - 0.4, 0)
                    Me.FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT.SetValues(1.0 - 0.6, 0)
                    Me.FS_AS1170_ROOFS_DISTRIBUTED_OTHER.SetValues(0, 0)

                    Me.FS_AS1170_FLOORS_CONCENTRATED.SetValues(1.0 - 0.4, 0)
                    Me.FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC.SetValues(1.0 - 0.6, 0)
                    Me.FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT.SetValues(1.0 - 0.4, 0)
                    Me.FS_AS1170_ROOFS_CONCENTRATED_OTHER.SetValues(0, 0)
                    Me.FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES.SetValues(0, 0)
                    Me.FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT.SetValues(1.0, 0)
                    Call Me.MultiplyAS1170_TimesFactor(Me.F_LV)
                ' Type 2 matches type 1 except for two members: concentrated floors fall from 0.6
                ' to 1 - 0.6 = 0.4, and machine tare rises to 1.0 + 0.2 = 1.2. A is declared
                ' inside each Case block, so this A and the one in type 3 do not clash.
                Case 2
                    Dim A As Double = 1 - 0.6
                    Me.FS_AS1170_FLOORS_DISTRIBUTED.SetValues(A, 0.0)
                    Me.FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER.SetValues(1.0 - 0.4, 0)
                    Me.FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT.SetValues(A, 0)
                    Me.FS_AS1170_ROOFS_DISTRIBUTED_OTHER.SetValues(0, 0)

                    Me.FS_AS1170_FLOORS_CONCENTRATED.SetValues(1.0 - 0.6, 0)
                    Me.FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC.SetValues(1.0 - 0.6, 0)
                    Me.FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT.SetValues(1.0 - 0.4, 0)
                    Me.FS_AS1170_ROOFS_CONCENTRATED_OTHER.SetValues(0, 0)
                    Me.FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES.SetValues(0, 0)
                    Me.FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT.SetValues(1.0 + 0.2, 0)
                    Call Me.MultiplyAS1170_TimesFactor(Me.F_LV)
                ' Type 3 values: 0.3 for distributed floors and used roofs and for concentrated
                ' floors, domestic floors and used roofs. Storage floors are 1 - 0.4 = 0.6,
                ' machine tare is 1.0, and other roofs and balustrades are 0.
                Case 3
                    Dim A As Double = 0.3
                    Me.FS_AS1170_FLOORS_DISTRIBUTED.SetValues(A, 0.0)
                    Me.FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER.SetValues(1.0 - 0.4, 0)
                    Me.FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT.SetValues(A, 0)
                    Me.FS_AS1170_ROOFS_DISTRIBUTED_OTHER.SetValues(0, 0)

                    Me.FS_AS1170_FLOORS_CONCENTRATED.SetValues(0.3, 0)
                    Me.FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC.SetValues(0.3, 0)
                    Me.FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT.SetValues(0.3, 0)
                    Me.FS_AS1170_ROOFS_CONCENTRATED_OTHER.SetValues(0, 0)
                    Me.FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES.SetValues(0, 0)
                    Me.FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT.SetValues(1.0, 0)
                    Call Me.MultiplyAS1170_TimesFactor(Me.F_LV)
                ' Any other code, for example -1 or 4, clears the AS1170 flag and fills the
                ' members from the case's own factors. Nine members get F_LV, and only machine
                ' tare gets F_LP. The values are read into locals first, and
                ' MultiplyAS1170_TimesFactor is still called with F_LV afterwards.
                Case Else
                    Me.HasAS1170Factors = False
                    Dim Flv As Double = Me.F_LV
                    Dim Fvp As Double = Me.F_LP
                    Me.FS_AS1170_FLOORS_DISTRIBUTED.SetValues(Flv, 0)
                    Me.FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER.SetValues(Flv, 0)
                    Me.FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT.SetValues(Flv, 0)
                    Me.FS_AS1170_ROOFS_DISTRIBUTED_OTHER.SetValues(Flv, 0)

                    Me.FS_AS1170_FLOORS_CONCENTRATED.SetValues(Flv, 0)
                    Me.FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC.SetValues(Flv, 0)
                    Me.FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT.SetValues(Flv, 0)
                    Me.FS_AS1170_ROOFS_CONCENTRATED_OTHER.SetValues(Flv, 0)
                    Me.FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES.SetValues(Flv, 0)
                    Me.FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT.SetValues(Fvp, 0)
                    Call Me.MultiplyAS1170_TimesFactor(Me.F_LV)

            End Select


        End Sub

    End Class

End Module
End Namespace
