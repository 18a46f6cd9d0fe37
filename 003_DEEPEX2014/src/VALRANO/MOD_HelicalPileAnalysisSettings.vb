' Holds the option set for axial capacity, settlement and lateral analysis of helical and
' non-helical piles, where each integer option field is paired with named constants for the codes
' it can hold. Settings get unit-aware defaults from the ProjectInformation constructor, are
' rescaled by ModifyUnits when the unit system changes, are cloned with CopyTo, and are stored by
' WriteToXML and ReadFromXML; each of these hands the lateral part to a nested
' LateralPileAnalysisAssumptions object. RecommendedNHmethods supplies method codes for an
' installation method, and both a checker and an applier call it. The same object also builds
' report rows for a pile section and can prompt for a soil-model change before a P-Y run. Lateral
' P-Y multipliers live in a depth table that is sorted, serialized and looked up by depth.
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_HelicalPileAnalysisSettings

    ''' <summary>
    ''' Every field is public and is read or written directly by callers. An integer option field
    ''' stores one of the Public Const codes declared right after it, so adding a method means
    ''' adding a constant here and handling it wherever that field is tested.
    ''' </summary>
    Public Class Helical_Analysis_Settings

        Public FS_HelicalBearing As Double
        Public FS_HelicalShaft As Double
        ''' <summary>
        ''' The MyI constructor sets DFRP to 50 and DFRC to 66. RecommendedNHmethods overwrites DFRP
        ''' with 66 for every non-helical install method it lists, and it proposes a DFRC of 66 or
        ''' 100.
        ''' </summary>
        Public DFRP As Double
        Public DFRC As Double

        Public UseLimitingEffectiveStress As Boolean
        Public LimitSVE As Double
        Public UseSoilBonds As Boolean
        Public IncludeShaftFriction As Boolean
        Public TorqueRating As Double
        Public UseTorqueRatingMethod As Boolean
        Public ElasticModification As Double
        ''' <summary>
        ''' The MyI constructor and CopyTo both write the members of MyTB one at a time. A new
        ''' member added to it is therefore neither defaulted nor cloned unless both places are
        ''' extended.
        ''' </summary>
        Public MyTB As MOD_Tiebacks.Tieback
        Public UseShaftDisturbanceFactor As Boolean
        ''' <summary>
        ''' The field is spelled ShaftDistrurbanceFactor, but its XML element is
        ''' "ShaftDisturbanceFactor" in both WriteToXML and ReadFromXML. Keep that pairing if either
        ''' side is renamed.
        ''' </summary>
        Public ShaftDistrurbanceFactor As Double
        Public ExamineDesignLife As Boolean
        Public TimeDesign As Double
        Public CorrosionApproach As Integer
        ''' <summary>
        ''' Holds one of the Friction_Method_ codes 0 to 6 below. Return_Friction_Factor treats only
        ''' Friction_Method_Ko differently, and RecommendedNHmethods picks the code per install
        ''' method.
        ''' </summary>
        Public Shaft_Friction_Method As Integer
        Public IncludeTipResistance As Boolean
        Public Const Friction_Method_Ko As Integer = 0
        Public Const Friction_Method_MitchClement As Integer = 1
        Public Const Friction_Method_FHWA8_CFA_N60 As Integer = 2
        Public Const Friction_Method_FHWA_GEC10 As Integer = 3
        Public Const Friction_Method_AASHTO_Norlund As Integer = 4
        Public Const Friction_Method_FHWA8_CFA_Alternative As Integer = 5
        Public Const Friction_Method_FHWA8_DrilledInDisplacement As Integer = 6

        Public OptionLimitBearingDgamma As Boolean
        Public LimitFactorBearingDgamma As Double
        Public ConsiderUnbracedLength As Boolean
        ''' <summary>
        ''' Holds a BearingEq_ code. The MyI constructor starts it at BearingEq_Vesic, and
        ''' ReadFromXML leaves it unchanged unless the file has the element.
        ''' </summary>
        Public BearingCapEquation As Integer
        Public Const BearingEq_Vesic As Integer = 0
        Public Const BearingEq_Hansen As Integer = 1
        Public Const BearingEq_SPT As Integer = 2
        Public Const BearingEq_CPT As Integer = 3

        ''' <summary>
        ''' Holds a BearingCAPFORM_ code. ReadFromXML resets it to BearingCAPFORM_General before
        ''' reading, and RecommendedNHmethods chooses General for helical piles and a driven,
        ''' drilled or CFA formulation otherwise.
        ''' </summary>
        Public BearingCapacityFormulation As Integer
        Public Const BearingCAPFORM_General As Integer = 0
        Public Const BearingCAPFORM_Helicap As Integer = 1
        Public Const BearingCAPFORM_Helicap_CUSTOM As Integer = 2
        Public Const BearingCAPFORM_FHWA_GEC8_CFA As Integer = 3
        Public Const BearingCAPFORM_FHWA_GEC10_DRILLED As Integer = 4
        Public Const BearingCAPFORM_AAHSTO_DRIVEN_Norlund As Integer = 5
        Public Const BearingCAPFORM_USERDEFINED As Integer = 6

        Public IgnoreCylinderFailure As Boolean
        Public PerformDepthAnalysis As Boolean
        ''' <summary>
        ''' This initializer also applies to the parameterless constructor. ReadFromXML later resets
        ''' the value to 1.0, or to 0.5 when UnitSystem is above 1.
        ''' </summary>
        Public DeltaDepth As Double = 1.0
        Public MaxDepth As Double
        Public PerformSettlementAnalysis As Boolean
        Public DefineCapFromSettlement As Boolean
        Public Settlement_Shaft_RM As Double
        Public Settlement_Shaft_EXP As Double
        Public Settlement_Ymax As Double
        Public Settlement_Aeffect As Double
        Public Settlement_IncludeCorrosion As Boolean
        ''' <summary>
        ''' The initializer, the MyI constructor and ReadFromXML all give 0.9, so every construction
        ''' or load path starts from the same value.
        ''' </summary>
        Public Settlement_EXP_Rf As Double = 0.9
        Public Settlement_UseForOptimization As Boolean

        'estimation for missing values 
        Public ConsiderDisturbanceEffects As Boolean
        ''' <summary>
        ''' Holds a SoilFrictionSPT_ code. RecommendedNHmethods proposes
        ''' SoilFrictionSPT_Kullhawy_Chen2007 only for install method 1, and in every other case it
        ''' leaves this field alone.
        ''' </summary>
        Public SoilFrictionFromSPT As Integer
        Public Const SoilFrictionSPT_DoNotUse As Integer = 0
        Public Const SoilFrictionSPT_Perko As Integer = 1
        Public Const SoilFrictionSPT_Ftc As Integer = 2
        Public Const SoilFrictionSPT_Kullhawy_Chen2007 As Integer = 3
        Public Const SoilFrictionSPT_Peck As Integer = 4
        Public Const SoilFrictionSPT_PILOT As Integer = 5
        Public Soil_EstimateE_FromSPT As Boolean
        Public Soil_EstimateSu_FromSPT As Boolean
        Public Soil_EstimateOCR_FromSPT As Boolean
        ''' <summary>
        ''' Holds one of the Soil_Estimate_RQD_ codes. Nothing in these settings sets a default, so
        ''' it stays 0 (Soil_Estimate_RQD_FromSoilData) unless it is loaded or assigned.
        ''' </summary>
        Public Soil_EstimateRQD_FromRecord As Integer
        Public Const Soil_Estimate_RQD_FromSoilData As Integer = 0
        Public Const Soil_Estimate_RQD_FromSPT_LowValue As Integer = 1
        Public Const Soil_Estimate_RQD_FromSPT_ExactValue As Integer = 2

        ''' <summary>
        ''' Holds a CPT_fsSideMethod_ code. The MyI constructor sets CPT_fsSideMethod_Default, and
        ''' CPT_fs_PercentToUpper starts at 25 in both the constructor and ReadFromXML.
        ''' </summary>
        Public CPT_fsSideMethod As Integer
        Public Const CPT_fsSideMethod_Default As Integer = 0
        Public Const CPT_fsSideMethod_LPC As Integer = 1
        Public Const CPT_fsSideMethod_GEC8 As Integer = 2
        Public Const CPT_fsSideMethod_EC7 As Integer = 3
        Public Const CPT_fsSideMethod_LCPC As Integer = 4
        Public Const CPT_fsSideMethod_ElsamiFellenius As Integer = 5
        Public CPT_TipMethod As Integer
        Public CPT_fs_PercentToUpper As Double
        Public CPT_EstTipProperties As Boolean

        ''' <summary>
        ''' Holds a CPT_TipSearch_ code. ReadFromXML resets it to CPT_TipSearch_Default, together
        ''' with the two search distances of 4.0 that follow.
        ''' </summary>
        Public CPT_TipSearchMethod As Integer
        Public CPT_SearchD_aboveTip As Double = 4.0
        Public CPT_SearchD_belowTip As Double = 4.0
        Public CPT_TipUseGeometricAverage As Boolean

        Public Const CPT_TipSearch_Default As Integer = 0
        Public Const CPT_TipSearch_UserDefined As Integer = 1
        Public Const CPT_TipSearch_EslamiFellenius As Integer = 2

        Public Use_AdditionalMultipliersOnShaft As Boolean
        Public MULT_Shaft_Friction As Double
        Public MULT_Shaft_Cohesion As Double
        Public DrilledPile_SteelADH As Double
        ''' <summary>
        ''' Holds a DrilledPile_QrockMethod_ code. Both the MyI constructor and ReadFromXML default
        ''' it to DrilledPile_QrockMethod_FHWA_NCr.
        ''' </summary>
        Public DrilledPile_QRockMethod As Integer
        Public DrilledPile_NcrRock As Double
        Public Const DrilledPile_QrockMethod_Standard As Integer = 0
        Public Const DrilledPile_QrockMethod_FHWA_NCr As Integer = 1

        Public DrilledPile_Cfactor_Rock As Double
        ''' <summary>
        ''' Holds a DrilledPile_MethodSideRock_ code. Both the MyI constructor and ReadFromXML
        ''' default it to DrilledPile_MethodSideRock_Qs.
        ''' </summary>
        Public DrilledPile_MethodSideRock As Integer
        Public Const DrilledPile_MethodSideRock_Standard As Integer = 0
        Public Const DrilledPile_MethodSideRock_Qs As Integer = 1
        Public Const DrilledPile_MethodSideRock_FHWA_Qu As Integer = 2

        ''' <summary>
        ''' Created at declaration, so even the parameterless constructor yields a non-null
        ''' LateralAssume. The MyI constructor and ReadFromXML replace it with one whose deflection
        ''' table matches the unit system.
        ''' </summary>
        Public LateralAssume As LateralPileAnalysisAssumptions = New LateralPileAnalysisAssumptions

        Public PileSTRcode As Integer = 0                         '0=AISC. 1=Eurocode, (-1)=No limit
        Public UseMobAxialForSTRcheckAxial As Boolean
        Public IncludePileWeight As Integer 'changed to integer (after Nov. 2022 with version 23.2.43)
        Public TorqueFactorProfile As Integer
        Public PerformTorqueAnalysis As Boolean

        Public TimberPilesUseCMI As Boolean = False
        Public GroundModelTypeEC7_2023 As Integer = 0 'used to determine if hte design approach uses ULT (0) CHAR (1), FREQ (2) Mod_OP_QPERM (3) QUASI-PERMANENT load combinations
        Public UseUltimateLoadTests As Boolean = False 'used only when options are ULT or CHAR in EC7 design approach
        ''' <summary>
        ''' Only the field initializers run here. Numbers without an initializer stay 0 and Booleans
        ''' stay False, and MyTB keeps whatever its own declaration gives it.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds a fully defaulted settings object. The defaults here differ from those
        ''' ReadFromXML applies for absent elements: for example, DrilledPile_SteelADH is 0.4 here
        ''' against 0.6 there, ConsiderDisturbanceEffects is False against True, and PileSTRcode is
        ''' 0 against -1.
        ''' </summary>
        Public Sub New(ByRef MyI As ProjectInformation)
            UseTorqueRatingMethod = False
            UseSoilBonds = False
            UseTorqueRatingMethod = False
            UseSoilBonds = False
            UseLimitingEffectiveStress = False
            IncludeShaftFriction = False
            UseShaftDisturbanceFactor = False
            ' The factor starts at 1.0 while UseShaftDisturbanceFactor is False.
            ShaftDistrurbanceFactor = 1.0

            CPT_fsSideMethod = CPT_fsSideMethod_Default
            CPT_fs_PercentToUpper = 25.0
            DFRC = 66.0
            DFRP = 50.0
            ' Adhesion and anchor defaults are written into MyTB's members. Clim1, Clim2 and
            ' Pressure are values for UnitSystem 1 and below, and the block further down rescales
            ' them for other systems.
            MyTB.Adhesion_Mode = 0
            MyTB.Cmult = 1.0
            MyTB.Clim1 = 1.0
            MyTB.Clim2 = 2.0
            MyTB.aC1 = 0.8
            MyTB.aC2 = 0.5
            MyTB.UseDFR_mult = True

            MyTB.IsPressured = False
            MyTB.Pressure = 20.0
            MyTB.FSgeo = 2.0
            MyTB.AllSTR = 0.5
            MyTB.UseWire = True
            MyTB.StrandColor = Color.Black
            MyTB.FixColor = Color.LightGray

            ElasticModification = 5.0
            BearingCapEquation = BearingEq_Vesic

            ConsiderDisturbanceEffects = False
            Settlement_Ymax = 2.0
            Settlement_Aeffect = 100.0
            Settlement_IncludeCorrosion = False

            DrilledPile_SteelADH = 0.4
            DrilledPile_NcrRock = 2.5
            DrilledPile_QRockMethod = DrilledPile_QrockMethod_FHWA_NCr
            DrilledPile_MethodSideRock = DrilledPile_MethodSideRock_Qs

            ' For other unit systems, defaults are scaled by the ratio of UnitConvert(1) to
            ' UnitConvert(UnitSystem - 1). With UnitSystem 2 both indices are 1, so the ratio is
            ' 1: Settlement_Ymax becomes 5.0, Clim1 and Clim2 stay 1.0 and 2.0, and Pressure
            ' becomes 20 × 0.001 = 0.02. With UnitSystem 3 the ratio is entry 1 over entry 2.
            If MyI.UnitSystem > 1 Then
                Settlement_Ymax = 5.0 * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
                MyTB.Clim1 *= (UnitConvert(1).S / UnitConvert(MyI.UnitSystem - 1).S)
                MyTB.Clim2 *= (UnitConvert(1).S / UnitConvert(MyI.UnitSystem - 1).S)
                ' Only Clim1 and Clim2 are rounded, to 3 decimals, after scaling. Settlement_Ymax
                ' and Pressure keep their full precision.
                MyTB.Clim1 = Math.Round(MyTB.Clim1, 3)
                MyTB.Clim2 = Math.Round(MyTB.Clim2, 3)
                ' Pressure carries an extra factor of 0.001 on top of the S ratio, unlike Clim1
                ' and Clim2.
                MyTB.Pressure *= (0.001 * UnitConvert(1).S / UnitConvert(MyI.UnitSystem - 1).S)
            End If


            SoilFrictionFromSPT = SoilFrictionSPT_DoNotUse
            Soil_EstimateE_FromSPT = False
            Soil_EstimateSu_FromSPT = False

            Settlement_EXP_Rf = 0.9

            Use_AdditionalMultipliersOnShaft = False
            MULT_Shaft_Cohesion = 1.0
            MULT_Shaft_Friction = 1.0


            ' Replaces the instance created at declaration with one built from MyI, so the DX
            ' table and PYmult defaults are set for the current unit system.
            LateralAssume = New LateralPileAnalysisAssumptions(MyI)

            UseMobAxialForSTRcheckAxial = False

            IncludePileWeight = 0

            ' These settlement defaults come last. Settlement_EXP_Rf is assigned 0.9 again here,
            ' which leaves the earlier value unchanged.
            Settlement_Shaft_EXP = 1.0
            Settlement_Shaft_RM = 4.0
            Settlement_EXP_Rf = 0.9

        End Sub

        ''' <summary>
        ''' Copies field by field into an existing C2, so C2 must not be Nothing. A field added to
        ''' this class is not copied unless it is also added here.
        ''' </summary>
        Public Sub CopyTo(ByRef C2 As Helical_Analysis_Settings,
                          ByRef MyI As ProjectInformation)
            C2.FS_HelicalBearing = FS_HelicalBearing
            C2.FS_HelicalShaft = FS_HelicalShaft

            C2.UseTorqueRatingMethod = UseTorqueRatingMethod
            C2.UseSoilBonds = UseSoilBonds

            C2.UseSoilBonds = UseSoilBonds
            C2.UseLimitingEffectiveStress = UseLimitingEffectiveStress
            C2.LimitSVE = LimitSVE
            C2.IncludeShaftFriction = IncludeShaftFriction
            C2.DFRC = DFRC
            C2.DFRP = DFRP

            C2.MyTB.Adhesion_Mode = MyTB.Adhesion_Mode
            C2.MyTB.Cmult = MyTB.Cmult
            C2.MyTB.Clim1 = MyTB.Clim1
            C2.MyTB.Clim2 = MyTB.Clim2
            C2.MyTB.aC1 = MyTB.aC1
            C2.MyTB.aC2 = MyTB.aC2
            C2.MyTB.UseDFR_mult = MyTB.UseDFR_mult

            C2.MyTB.IsPressured = MyTB.IsPressured
            C2.MyTB.Pressure = MyTB.Pressure
            C2.MyTB.FSgeo = MyTB.FSgeo
            C2.MyTB.AllSTR = MyTB.AllSTR
            C2.MyTB.UseWire = MyTB.UseWire
            C2.MyTB.StrandColor = MyTB.StrandColor
            C2.MyTB.FixColor = MyTB.FixColor

            C2.UseShaftDisturbanceFactor = UseShaftDisturbanceFactor
            C2.ShaftDistrurbanceFactor = ShaftDistrurbanceFactor

            C2.DrilledPile_SteelADH = DrilledPile_SteelADH
            C2.DrilledPile_NcrRock = DrilledPile_NcrRock
            C2.DrilledPile_QRockMethod = DrilledPile_QRockMethod
            C2.DrilledPile_Cfactor_Rock = DrilledPile_Cfactor_Rock
            C2.DrilledPile_MethodSideRock = DrilledPile_MethodSideRock

            C2.ElasticModification = ElasticModification
            C2.ExamineDesignLife = ExamineDesignLife
            C2.TimeDesign = TimeDesign
            C2.CorrosionApproach = CorrosionApproach
            C2.Shaft_Friction_Method = Shaft_Friction_Method
            C2.IncludeTipResistance = IncludeTipResistance

            C2.OptionLimitBearingDgamma = OptionLimitBearingDgamma
            C2.LimitFactorBearingDgamma = LimitFactorBearingDgamma
            C2.BearingCapEquation = BearingCapEquation
            C2.BearingCapacityFormulation = BearingCapacityFormulation
            C2.IgnoreCylinderFailure = IgnoreCylinderFailure
            C2.PerformDepthAnalysis = PerformDepthAnalysis
            C2.DeltaDepth = DeltaDepth
            C2.MaxDepth = MaxDepth
            C2.PerformSettlementAnalysis = PerformSettlementAnalysis
            C2.DefineCapFromSettlement = DefineCapFromSettlement

            C2.Settlement_Shaft_RM = Settlement_Shaft_RM
            C2.Settlement_Shaft_EXP = Settlement_Shaft_EXP
            C2.Settlement_Ymax = Settlement_Ymax
            C2.Settlement_Aeffect = Settlement_Aeffect
            C2.Settlement_IncludeCorrosion = Settlement_IncludeCorrosion
            C2.Settlement_EXP_Rf = Settlement_EXP_Rf
            C2.Settlement_UseForOptimization = Settlement_UseForOptimization

            C2.ConsiderDisturbanceEffects = ConsiderDisturbanceEffects
            C2.SoilFrictionFromSPT = SoilFrictionFromSPT
            C2.Soil_EstimateE_FromSPT = Soil_EstimateE_FromSPT
            C2.Soil_EstimateSu_FromSPT = Soil_EstimateSu_FromSPT
            C2.Soil_EstimateOCR_FromSPT = Soil_EstimateOCR_FromSPT
            C2.Soil_EstimateRQD_FromRecord = Soil_EstimateRQD_FromRecord

            C2.Use_AdditionalMultipliersOnShaft = Use_AdditionalMultipliersOnShaft
            C2.MULT_Shaft_Cohesion = MULT_Shaft_Cohesion
            C2.MULT_Shaft_Friction = MULT_Shaft_Friction

            ' If the source has no lateral settings, one is created on this source object, which
            ' changes the source. LateralAssume.Copy then creates C2's instance through its ByRef
            ' parameter if C2 has none.
            If LateralAssume Is Nothing Then
                LateralAssume = New LateralPileAnalysisAssumptions(MyI)
            End If
            LateralAssume.Copy(C2.LateralAssume)

            C2.PileSTRcode = PileSTRcode
            C2.UseMobAxialForSTRcheckAxial = UseMobAxialForSTRcheckAxial
            C2.IncludePileWeight = IncludePileWeight

            C2.CPT_fsSideMethod = CPT_fsSideMethod
            C2.CPT_fs_PercentToUpper = CPT_fs_PercentToUpper
            C2.CPT_TipMethod = CPT_TipMethod
            C2.CPT_TipSearchMethod = CPT_TipSearchMethod
            C2.CPT_TipUseGeometricAverage = CPT_TipUseGeometricAverage
            C2.CPT_SearchD_aboveTip = CPT_SearchD_aboveTip
            C2.CPT_SearchD_belowTip = CPT_SearchD_belowTip

            C2.TimberPilesUseCMI = TimberPilesUseCMI
            C2.GroundModelTypeEC7_2023 = GroundModelTypeEC7_2023
            C2.TorqueRating = TorqueRating
            C2.TorqueFactorProfile = TorqueFactorProfile
            C2.PerformTorqueAnalysis = PerformTorqueAnalysis
            C2.CPT_EstTipProperties = CPT_EstTipProperties
            C2.UseUltimateLoadTests = UseUltimateLoadTests

        End Sub

        ''' <summary>
        ''' Returns the multiplier applied to shaft friction. Under Friction_Method_Ko it returns
        ''' MyTB.DFRmult, but only when MyTB.UseDFR_mult is True. Every other method code, and Ko
        ''' without the flag, returns 1.0. For example, Shaft_Friction_Method = 4 falls through the
        ''' Select and yields 1.0.
        ''' </summary>
        Public Function Return_Friction_Factor() As Double
            Dim i As Double = 1.0
            Select Case Shaft_Friction_Method
                Case Friction_Method_Ko
                    If (MyTB.UseDFR_mult) Then
                        i = MyTB.DFRmult
                    End If
                Case Friction_Method_MitchClement
                    i = 1.0
            End Select
            Return i
        End Function

        ''' <summary>
        ''' Converts stored values in place using the per-quantity factors in U: torque by M,
        ''' stresses by S, depths by L and settlement by Dx. Calling it twice converts twice, so
        ''' each unit change must call it exactly once.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByRef DoRound As Boolean)
            TorqueRating *= U.M
            ' aC1 and aC2 are reset to the constructor values 0.8 and 0.5 instead of being
            ' multiplied, so any user value is replaced on every unit change.
            MyTB.aC1 = 0.8
            MyTB.aC2 = 0.5
            MyTB.Clim1 *= U.S
            MyTB.Clim2 *= U.S
            LimitSVE *= U.S
            DeltaDepth *= U.L
            MaxDepth *= U.L

            Settlement_Ymax *= U.Dx

            ' Rounding happens after scaling and uses the digit counts carried in U. If U.L were
            ' 0.5 and U.rL were 1, a MaxDepth of 20 would become 10.0. Clim1, Clim2 and LimitSVE
            ' are scaled but not rounded.
            If (DoRound) Then
                TorqueRating = Math.Round(TorqueRating, U.rM)
                DeltaDepth = Math.Round(DeltaDepth, U.rL)
                MaxDepth = Math.Round(MaxDepth, U.rL)
                Settlement_Ymax = Math.Round(Settlement_Ymax, U.rDx)
            End If

            ' The lateral deflection table, report level and P-Y multiplier depths are converted
            ' by the nested object with the same U and DoRound.
            If (LateralAssume IsNot Nothing) Then
                LateralAssume.ModifyUnits(U, DoRound)
            End If

        End Sub
        ''' <summary>
        ''' Writes one "HelicalAnalysisSettings" element tagged with ID. Each value goes through
        ''' implicit conversion to a string, and ReadFromXML converts it back by the same implicit
        ''' rules, so element names here must match the Case strings there.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As XmlWriter, ByRef ID As String)
            x.WriteStartElement("HelicalAnalysisSettings")
            x.WriteAttributeString("ID", ID)
            x.WriteElementString("DFRP", DFRP)
            x.WriteElementString("DFRC", DFRC)
            x.WriteElementString("FS_HelicalBearing", FS_HelicalBearing)
            x.WriteElementString("FS_HelicalShaft", FS_HelicalShaft)
            x.WriteElementString("UseLimitingEffectiveStress", UseLimitingEffectiveStress)
            x.WriteElementString("LimitSVE", LimitSVE)
            x.WriteElementString("UseSoilBonds", UseSoilBonds)
            x.WriteElementString("IncludeShaftFriction", IncludeShaftFriction)
            x.WriteElementString("TorqueRating", TorqueRating)
            x.WriteElementString("UseTorqueRatingMethod", UseTorqueRatingMethod)
            x.WriteElementString("ElasticModification", ElasticModification)
            x.WriteElementString("ExamineDesignLife", ExamineDesignLife)
            x.WriteElementString("TimeDesign", TimeDesign)
            x.WriteElementString("CorrosionApproach", CorrosionApproach)
            x.WriteElementString("Shaft_Friction_Method", Shaft_Friction_Method)
            x.WriteElementString("IncludeTipResistance", IncludeTipResistance)
            x.WriteElementString("OptionLimitBearingDgamma", OptionLimitBearingDgamma)
            x.WriteElementString("LimitFactorBearingDgamma", LimitFactorBearingDgamma)
            x.WriteElementString("BearingCapEquation", BearingCapEquation)
            x.WriteElementString("BearingCapacityFormulation", BearingCapacityFormulation)
            ' IgnoreCylinderFailure is stored under the element name "IgnoreCylinderMode", and
            ' ReadFromXML maps that same name back to it.
            x.WriteElementString("IgnoreCylinderMode", IgnoreCylinderFailure)
            x.WriteElementString("PerformDepthAnalysis", PerformDepthAnalysis)
            x.WriteElementString("DeltaDepth", DeltaDepth)
            x.WriteElementString("MaxDepth", MaxDepth)
            x.WriteElementString("PerformSettlementAnalysis", PerformSettlementAnalysis)
            x.WriteElementString("DefineCapFromSettlement", DefineCapFromSettlement)
            x.WriteElementString("ConsiderDisturbanceEffects", ConsiderDisturbanceEffects)
            x.WriteElementString("Settlement_Shaft_RM", Settlement_Shaft_RM)
            x.WriteElementString("Settlement_Shaft_EXP", Settlement_Shaft_EXP)
            x.WriteElementString("Settlement_Ymax", Settlement_Ymax)
            x.WriteElementString("Settlement_Aeffect", Settlement_Aeffect)
            x.WriteElementString("Settlement_IncludeCorrosion", Settlement_IncludeCorrosion)
            x.WriteElementString("Settlement_EXP_Rf", Settlement_EXP_Rf)
            x.WriteElementString("Settlement_UseForOptimization", Settlement_UseForOptimization)
            x.WriteElementString("UseShaftDisturbanceFactor", UseShaftDisturbanceFactor)
            x.WriteElementString("ShaftDisturbanceFactor", ShaftDistrurbanceFactor)
            x.WriteElementString("SoilFrictionFromSPT", SoilFrictionFromSPT)
            x.WriteElementString("Soil_EstimateE_FromSPT", Soil_EstimateE_FromSPT)
            x.WriteElementString("Soil_EstimateSu_FromSPT", Soil_EstimateSu_FromSPT)
            x.WriteElementString("Soil_EstimateOCR_FromSPT", Soil_EstimateOCR_FromSPT)
            x.WriteElementString("Soil_EstimateRQD_FromRecord ", Soil_EstimateRQD_FromRecord)
            x.WriteElementString("Use_AdditionalMultipliersOnShaft", Use_AdditionalMultipliersOnShaft)
            x.WriteElementString("MULT_Shaft_Friction", MULT_Shaft_Friction)
            x.WriteElementString("MULT_Shaft_Cohesion", MULT_Shaft_Cohesion)
            x.WriteElementString("PileSTRcode", PileSTRcode)
            x.WriteElementString("DrilledPile_SteelADH", DrilledPile_SteelADH)
            x.WriteElementString("DrilledPile_NcrRock", DrilledPile_NcrRock)
            x.WriteElementString("DrilledPile_QRockMethod", DrilledPile_QRockMethod)
            x.WriteElementString("DrilledPile_Cfactor_Rock", DrilledPile_Cfactor_Rock)
            x.WriteElementString("DrilledPile_MethodSideRock", DrilledPile_MethodSideRock)
            x.WriteElementString("UseMobAxialForSTRcheckAxial", UseMobAxialForSTRcheckAxial)
            x.WriteElementString("IncludePileWeight", IncludePileWeight)

            x.WriteElementString("CPT_fsSideMethod", CPT_fsSideMethod)
            x.WriteElementString("CPT_fs_PercentToUpper", CPT_fs_PercentToUpper)
            x.WriteElementString("CPT_EstTipProperties", CPT_EstTipProperties)
            x.WriteElementString("CPT_TipMethod", CPT_TipMethod)
            x.WriteElementString("CPT_TipSearchMethod", CPT_TipSearchMethod)
            x.WriteElementString("CPT_SearchD_aboveTip", CPT_SearchD_aboveTip)
            x.WriteElementString("CPT_SearchD_belowTip", CPT_SearchD_belowTip)
            x.WriteElementString("CPT_TipUseGeometricAverage", CPT_TipUseGeometricAverage)

            x.WriteElementString("TimberPilesUseCMI", TimberPilesUseCMI)
            x.WriteElementString("GroundModelTypeEC7_2023", GroundModelTypeEC7_2023)

            ' The lateral settings are nested inside this element with the same ID, before the
            ' closing tag. Unlike CopyTo and ModifyUnits, this line does not check LateralAssume
            ' for Nothing first.
            LateralAssume.WriteToXML(x, ID)

            x.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Loads settings from the children of a "HelicalAnalysisSettings" node. A chosen subset of
        ''' fields is first reset to defaults, so elements missing from a file get those values,
        ''' while fields outside that subset, such as DFRP, DFRC and MyTB, keep whatever this object
        ''' already held.
        ''' </summary>
        Public Sub ReadFromXML(ByRef xL As XmlNode,
                               ByRef MyI As ProjectInformation)
            IncludeTipResistance = True
            OptionLimitBearingDgamma = False
            LimitFactorBearingDgamma = 2.0
            PerformDepthAnalysis = False
            DefineCapFromSettlement = False
            DeltaDepth = 1.0
            MaxDepth = 20.0

            ' Default depth-analysis spacing and limit depend on the unit system: 1.0 and 20.0 for
            ' UnitSystem 1 and below, and 0.5 and 7.0 above.
            If (MyI.UnitSystem > 1) Then
                DeltaDepth = 0.5
                MaxDepth = 7.0
            End If

            PerformSettlementAnalysis = False
            ConsiderDisturbanceEffects = True
            Settlement_Shaft_RM = 4.0
            Settlement_Shaft_EXP = 1.0
            Settlement_IncludeCorrosion = False

            SoilFrictionFromSPT = SoilFrictionSPT_DoNotUse
            Soil_EstimateE_FromSPT = False
            Soil_EstimateSu_FromSPT = False

            BearingCapacityFormulation = BearingCAPFORM_General
            IgnoreCylinderFailure = False
            Settlement_EXP_Rf = 0.9
            CPT_fs_PercentToUpper = 25

            Use_AdditionalMultipliersOnShaft = False
            MULT_Shaft_Cohesion = 1.0
            MULT_Shaft_Friction = 1.0
            ' A fresh lateral object is built before the loop. A "LateralPileAnalysisSettings"
            ' child then overwrites only the elements it contains, and a file without that child
            ' leaves all the MyI-based defaults in place.
            LateralAssume = New LateralPileAnalysisAssumptions(MyI)

            ' An absent PileSTRcode element gives -1, which the field's own comment calls "No
            ' limit". The MyI constructor instead gives 0.
            PileSTRcode = -1

            DrilledPile_SteelADH = 0.6
            DrilledPile_NcrRock = 2.5
            DrilledPile_QRockMethod = DrilledPile_QrockMethod_FHWA_NCr
            DrilledPile_MethodSideRock = DrilledPile_MethodSideRock_Qs
            DrilledPile_Cfactor_Rock = 0.65
            UseMobAxialForSTRcheckAxial = False

            CPT_TipSearchMethod = CPT_TipSearch_Default
            CPT_SearchD_belowTip = 4.0
            CPT_SearchD_aboveTip = 4.0


            ' Children are matched by local name. Unknown names are ignored, and a repeated name
            ' overwrites the earlier value. A value whose text cannot convert to the field's type
            ' throws out of this method, except in the IncludePileWeight case.
            For Each X As XmlNode In xL.ChildNodes
                Select Case X.LocalName
                    Case "DFRP"
                        DFRP = X.InnerText
                    Case "DFRC"
                        DFRC = X.InnerText
                    Case "FS_HelicalBearing"
                        FS_HelicalBearing = X.InnerText
                    Case "FS_HelicalShaft"
                        FS_HelicalShaft = X.InnerText
                    Case "UseLimitingEffectiveStress"
                        UseLimitingEffectiveStress = X.InnerText
                    Case "LimitSVE"
                        LimitSVE = X.InnerText
                    Case "UseSoilBonds"
                        UseSoilBonds = X.InnerText
                    Case "IncludeShaftFriction"
                        IncludeShaftFriction = X.InnerText
                    Case "TorqueRating"
                        TorqueRating = X.InnerText
                    Case "UseTorqueRatingMethod"
                        UseTorqueRatingMethod = X.InnerText
                    Case "ElasticModification"
                        ElasticModification = X.InnerText
                    Case "ExamineDesignLife"
                        ExamineDesignLife = X.InnerText
                    Case "TimeDesign"
                        TimeDesign = X.InnerText
                    Case "CorrosionApproach"
                        CorrosionApproach = X.InnerText
                    Case "IncludeTipResistance"
                        IncludeTipResistance = X.InnerText
                    Case "OptionLimitBearingDgamma"
                        OptionLimitBearingDgamma = X.InnerText
                    Case "LimitFactorBearingDgamma"
                        LimitFactorBearingDgamma = X.InnerText
                    Case "BearingCapEquation"
                        BearingCapEquation = X.InnerText
                    Case "BearingCapacityFormulation"
                        BearingCapacityFormulation = X.InnerText
                    Case "IgnoreCylinderMode"
                        IgnoreCylinderFailure = X.InnerText
                    Case "PerformDepthAnalysis"
                        PerformDepthAnalysis = X.InnerText
                    Case "DeltaDepth"
                        DeltaDepth = X.InnerText
                    Case "MaxDepth"
                        MaxDepth = X.InnerText
                    ' A "TiebackSection" child is matched and deliberately does nothing, so it is
                    ' neither read nor treated as unknown.
                    Case "TiebackSection"

                    Case "Shaft_Friction_Method"
                        Shaft_Friction_Method = X.InnerText
                    Case "PerformSettlementAnalysis"
                        PerformSettlementAnalysis = X.InnerText
                    Case "DefineCapFromSettlement"
                        DefineCapFromSettlement = X.InnerText
                    Case "ConsiderDisturbanceEffects"
                        ConsiderDisturbanceEffects = X.InnerText
                    Case "Settlement_Shaft_RM"
                        Settlement_Shaft_RM = X.InnerText
                    Case "Settlement_Shaft_EXP"
                        Settlement_Shaft_EXP = X.InnerText
                    Case "Settlement_Ymax"
                        Settlement_Ymax = X.InnerText
                    Case "Settlement_Aeffect"
                        Settlement_Aeffect = X.InnerText
                    Case "Settlement_IncludeCorrosion"
                        Settlement_IncludeCorrosion = X.InnerText
                    Case "Settlement_EXP_Rf"
                        Settlement_EXP_Rf = X.InnerText
                    Case "Settlement_UseForOptimization"
                        Settlement_UseForOptimization = X.InnerText
                    Case "UseShaftDisturbanceFactor"
                        UseShaftDisturbanceFactor = X.InnerText
                    Case "ShaftDisturbanceFactor"
                        ShaftDistrurbanceFactor = X.InnerText
                    Case "SoilFrictionFromSPT"
                        SoilFrictionFromSPT = X.InnerText
                    Case "Soil_EstimateE_FromSPT"
                        Soil_EstimateE_FromSPT = X.InnerText
                    Case "Soil_EstimateSu_FromSPT"
                        Soil_EstimateSu_FromSPT = X.InnerText
                    Case "Soil_EstimateOCR_FromSPT"
                        Soil_EstimateOCR_FromSPT = X.InnerText
                    Case "Soil_EstimateRQD_FromRecord"
                        Soil_EstimateRQD_FromRecord = X.InnerText
                    Case "Use_AdditionalMultipliersOnShaft"
                        Use_AdditionalMultipliersOnShaft = X.InnerText
                    Case "MULT_Shaft_Friction"
                        MULT_Shaft_Friction = X.InnerText
                    Case "MULT_Shaft_Cohesion"
                        MULT_Shaft_Cohesion = X.InnerText
                    Case "PileSTRcode"
                        PileSTRcode = X.InnerText
                    Case "LateralPileAnalysisSettings"
                        ' Reads into the LateralAssume created above. Its own reader changes only
                        ' the fields whose elements are present.
                        LateralAssume.ReadFromXML(X)
                    Case "DrilledPile_SteelADH"
                        DrilledPile_SteelADH = X.InnerText
                    Case "DrilledPile_NcrRock"
                        DrilledPile_NcrRock = X.InnerText
                    Case "DrilledPile_QRockMethod"
                        DrilledPile_QRockMethod = X.InnerText

                    Case "DrilledPile_Cfactor_Rock"
                        DrilledPile_Cfactor_Rock = X.InnerText
                    Case "DrilledPile_MethodSideRock"
                        DrilledPile_MethodSideRock = X.InnerText
                    Case "UseMobAxialForSTRcheckAxial"
                        UseMobAxialForSTRcheckAxial = X.InnerText

                    ' Older files store this value as a Boolean, and newer ones as an integer. The
                    ' integer conversion is tried first, and its failure falls back to the Boolean
                    ' form.
                    Case "IncludePileWeight"
                        Try
                            IncludePileWeight = X.InnerText
                        Catch ex As Exception
                            ' Text such as "True" fails the integer conversion but converts to
                            ' True, which maps to 2. "False" leaves IncludePileWeight at its
                            ' current value, because this reader does not reset it beforehand.
                            Dim boolInput As Boolean = X.InnerText
                            If boolInput Then 'set to true by default changed to integer (after Nov. 2022 with version 23.2.43)
                                IncludePileWeight = 2
                            End If
                        End Try

                    Case "CPT_fsSideMethod"
                        CPT_fsSideMethod = X.InnerText
                    Case "CPT_fs_PercentToUpper"
                        CPT_fs_PercentToUpper = X.InnerText
                    Case "CPT_EstTipProperties"
                        CPT_EstTipProperties = X.InnerText
                    Case "CPT_TipMethod"
                        CPT_TipMethod = X.InnerText

                    Case "CPT_TipSearchMethod"
                        CPT_TipSearchMethod = X.InnerText
                    Case "CPT_SearchD_aboveTip"
                        CPT_SearchD_aboveTip = X.InnerText
                    Case "CPT_SearchD_belowTip"
                        CPT_SearchD_belowTip = X.InnerText
                    Case "CPT_TipUseGeometricAverage"
                        CPT_TipUseGeometricAverage = X.InnerText

                    Case "TimberPilesUseCMI"
                        TimberPilesUseCMI = X.InnerText
                    Case "GroundModelTypeEC7_2023"
                        GroundModelTypeEC7_2023 = X.InnerText

                End Select
            Next

        End Sub

        ''' <summary>
        ''' Appends label and value rows describing a helical section to the string table S. Column
        ''' 0 holds the label and column 1 the value, and i is the last filled row. Each row first
        ''' increments i, so on return i points at the last row written here. The section is looked
        ''' up as HelicalAnchors(H.Index).
        ''' </summary>
        Public Sub UpdateSectionInfoHelical(ByRef MyN As Integer,
                                            ByRef S(,) As String,
                                            ByRef i As Integer,
                                            ByRef H As Helical_Pile,
                                            ByRef HA As Helical_Analysis_Settings, ByRef HelicalAnchors() As Helical_Anchor,
                                            ByRef MyI As ProjectInformation)
            i += 1
            S(0, i) = "Manufacturer"
            Dim UserMAN As String
            Dim hName As String
            ' Each Try replaces a value it cannot read with a placeholder (" ", "Innapropriate
            ' section" or "N/A"), so a bad index or a failing member still produces a row instead
            ' of stopping the report.
            Try
                S(1, i) = HelicalAnchors(H.Index).MAN
            Catch ex As Exception
                S(1, i) = " "
            End Try
            i += 1
            S(0, i) = "Helical pile"
            Try
                S(1, i) = HelicalAnchors(H.Index).Name
            Catch ex As Exception
                S(1, i) = "Innapropriate section"
            End Try
            i += 1
            S(0, i) = "Pile diameter O.D."
            ' The label depends on SectionType: 0 keeps "Pile diameter O.D.", and any other value
            ' relabels the row "Square size D".
            If HelicalAnchors(H.Index).SectionType <> 0 Then
                S(0, i) = "Square size D"
            End If
            Try
                S(1, i) = CStr(Math.Round(HelicalAnchors(H.Index).Dp, MyI.RoundDX)) & " " & MyI.UnitD
            Catch ex As Exception
                S(1, i) = "Innapropriate section"
            End Try
            i += 1
            S(0, i) = "Helical plates"
            Try
                S(1, i) = HelicalAnchors(H.Index).Return_HelixStringSummary(MyI)
            Catch ex As Exception
                S(1, i) = " "
            End Try

            i += 1
            S(0, i) = "Pile steel Area As"
            Try
                S(1, i) = CStr(Math.Round(HelicalAnchors(H.Index).A, MyI.RoundA)) & " " & MyI.UnitA
            Catch ex As Exception
                S(1, i) = "Innapropriate section"
            End Try
            ' The casing row appears only for sections with an external pipe. Diameter and wall
            ' use RoundDX, while the length H.Lexternal is rounded to 3 decimals and has UnitL
            ' appended with no space between.
            If HelicalAnchors(H.Index).HasExternalPipe Then
                i += 1
                S(0, i) = "External casing"
                S(1, i) = CStr(Math.Round(HelicalAnchors(H.Index).ExternalPipe.Dp, MyI.RoundDX)) & " " & MyI.UnitD
                S(1, i) &= " x " & CStr(Math.Round(HelicalAnchors(H.Index).ExternalPipe.Tp, MyI.RoundDX)) & " " & MyI.UnitD
                S(1, i) &= ", L= " & CStr(Math.Round(H.Lexternal, 3)) & MyI.UnitL

            End If
            i += 1
            S(0, i) = "Yield strength shaft"
            Try
                S(1, i) = CStr(Math.Round(HelicalAnchors(H.Index).Qshaft, MyI.RoundF)) & " " & MyI.UnitF
            Catch ex As Exception
                S(1, i) = "N/A"
            End Try

            If HelicalAnchors(H.Index).HasMechanicalConnection Then
                i += 1
                S(0, i) = "Mech. connection strength"
                Try
                    S(1, i) = CStr(Math.Round(HelicalAnchors(H.Index).QyMechanical, MyI.RoundF)) & " " & MyI.UnitF
                Catch ex As Exception
                    S(1, i) = "N/A"
                End Try

            End If

            i += 1
            S(0, i) = "Ultimate strength shaft"
            Try
                S(1, i) = CStr(Math.Round(HelicalAnchors(H.Index).QuT, MyI.RoundF)) & " " & MyI.UnitF
            Catch ex As Exception
                S(1, i) = "N/A"
            End Try

            ' Grout rows appear only for grouted shafts. The Ec row is added only when settlement
            ' analysis is on and SectionType is not 1, so one grouted pile can produce one or two
            ' extra rows.
            If H.ShaftIsGrouted Then
                i += 1
                S(0, i) = "Grout diameter"
                S(1, i) = CStr(Math.Round(H.ShaftGroutDiameter, MyI.RoundDX)) & " " & MyI.UnitD
                If HA.PerformSettlementAnalysis Then
                    If HelicalAnchors(H.Index).SectionType <> 1 Then
                        i += 1
                        S(0, i) = "Grout fill Ec"
                        S(1, i) = CStr(Math.Round(HelicalAnchors(H.Index).Ec, MyI.RoundF)) & " " & MyI.UnitE
                    End If
                End If
            End If

            UserMAN = ""
            hName = ""

            ' One protection row is written when UseProtection is set. ProtectionType 0 shows the
            ' zinc thickness in mils for UnitSystem 1 and in mm otherwise. Types 1 and 2 show
            ' "N/A", and any other type gives an empty label with "N/A".
            If H.UseProtection Then
                i += 1
                UserMAN = "N/A"
                Select Case H.ProtectionType
                    Case 0
                        hName = "Zinc coated"
                        If MyI.UnitSystem = 1 Then
                            UserMAN = CStr(Math.Round(H.Tgalvanize, MyI.RoundDX)) & " mils"
                        Else
                            UserMAN = CStr(Math.Round(H.Tgalvanize, MyI.RoundDX)) & " mm"
                        End If
                    Case 2
                        hName = "Powder coated"

                    Case 1
                        hName = "Bare steel"
                End Select
                S(0, i) = hName
                S(1, i) = UserMAN


            End If

            ' The torque capacity row is always written last and sits outside any Try.
            i += 1
            UserMAN = "N/A"
            S(0, i) = "Torque cap. (yield)"
            S(1, i) = CStr(Math.Round(HelicalAnchors(H.Index).Ty, MyI.RoundM)) & " " & MyI.UnitM


        End Sub
        ''' <summary>
        ''' Appends two rows per shaft segment in H.Li. The first shows "start-end" depths with
        ''' UnitL and quickSummary(0) as the label and the section Name as the value. The second row
        ''' shows quickSummary(2) and quickSummary(3).
        ''' </summary>
        Public Sub UpateSectionInfoNonHelical(ByRef MyN As Integer,
                                              ByRef S(,) As String,
                                              ByRef i As Integer,
                                              ByRef H As Helical_Pile,
                                              ByRef NonHelicalSections As List(Of Object),
                                              ByRef MyI As ProjectInformation)

            Dim MyCount As Integer = H.Li.Count
            For j As Integer = 1 To MyCount
                i += 1
                ' Depths are rounded to 2 decimals and held as Single before text conversion. For
                ' example, a segment from 0 to 12.5 gives the label "0-12.5" followed by UnitL.
                Dim Li As Single = Math.Round(H.Li(j - 1).Li, 2)
                Dim LF As Single = Math.Round(H.Li(j - 1).Lf, 2)
                ' NonHelicalSections holds Object items, so quickSummary and Name are resolved by
                ' late binding at run time. A section type without those members fails here, not
                ' at compile time.
                S(0, i) = CStr(Li) & "-" & CStr(LF) & MyI.UnitL & " " & NonHelicalSections(H.Li(j - 1).NonHelicalIndex).quickSummary(0)
                S(1, i) = NonHelicalSections(H.Li(j - 1).NonHelicalIndex).Name
                i += 1
                S(0, i) = NonHelicalSections(H.Li(j - 1).NonHelicalIndex).quickSummary(2)
                S(1, i) = NonHelicalSections(H.Li(j - 1).NonHelicalIndex).quickSummary(3)
            Next

        End Sub
        ''' <summary>
        ''' Runs only when settlement analysis is enabled. It looks for a soil layer, other than
        ''' SoilType 5, whose Model is not 1, and if it finds one it may ask the user to switch
        ''' those layers to Model 1.
        ''' </summary>
        Public Sub IntegrityTestSoilForPY(ByRef SL() As Soil)
            If Not (PerformSettlementAnalysis) Then
                Exit Sub

            End If
            Dim IncludeNonRockNonLinearElastic As Boolean
            ' The scan starts at index 1, so SL(0) is never examined or changed, and it stops at
            ' the first matching layer.
            For i As Integer = 1 To SL.GetUpperBound(0)
                If SL(i).SoilType <> 5 Then
                    If SL(i).Model <> 1 Then
                        IncludeNonRockNonLinearElastic = True
                        Exit For
                    End If
                End If
            Next

            ' The prompt depends on the shared flags AskElasticityNL and AskElasticityAsked.
            ' Answering No to the second question turns off AskElasticityNL, so later calls skip
            ' the prompt entirely.
            If IncludeNonRockNonLinearElastic And AskElasticityNL Then
                If AskElasticityAsked And Not AskElasticityNL Then
                    Exit Sub
                End If

                Dim strM As String
                strM = "Certain soil types that are not rock use a linear elasticicity soil model. With the exception of soft clays, such a model typically does " &
                       "not produce realistic P-Y response. Would you like to change all such soils to the exponential soil model?"

                ' A Yes sets Model = 1 on every layer from index 1 whose SoilType is not 5,
                ' including layers already at Model 1. The message text describes these as the
                ' non-rock soils and Model 1 as the exponential model.
                If MsgBox(strM, MsgBoxStyle.YesNo, MyProgName & ":  Warning") = MsgBoxResult.Yes Then
                    For i As Integer = 1 To SL.GetUpperBound(0)
                        If SL(i).SoilType <> 5 Then
                            SL(i).Model = 1
                        End If
                    Next
                End If
                ' The flag is set whether the user answered Yes or No to the model change.
                AskElasticityAsked = True


                strM = "Would you like to show this warning again?"

                If MsgBox(strM, MsgBoxStyle.YesNo, MyProgName & ":  Warning") = MsgBoxResult.Yes Then
                    AskElasticityNL = True
                Else
                    AskElasticityNL = False
                End If

            End If


        End Sub

        ''' <summary>
        ''' Returns True only if H already uses every method RecommendedNHmethods proposes for this
        ''' pile kind and install method. It returns False at the first mismatch, checking in this
        ''' order: bearing formulation, shaft friction method, adhesion mode, OCR estimation, SPT
        ''' friction correlation and concrete DFR.
        ''' </summary>
        Public Function RecommendedNHmethodsAreSame(ByRef H As Helical_Analysis_Settings,
                                                    ByRef IsHelicalB As Boolean,
                                                    ByRef MyPileInstallMethod As Integer) As Boolean

            RecommendedNHmethodsAreSame = True

            Dim BCform As Integer
            Dim Cmethod As Integer
            Dim SHmethod As Integer
            Dim SPT_EQ As Integer
            Dim OptEstimateOCRKoSPT As Boolean
            Dim DFRconc As Double

            ' RecommendedNHmethods writes DFRP on this instance, not on H, so for the listed
            ' non-helical methods even this check sets Me.DFRP to 66. Locals that a method code
            ' does not assign keep their starting values of 0, False, -1 and -1.
            RecommendedNHmethods(BCform, Cmethod,
                                 SHmethod, SPT_EQ, OptEstimateOCRKoSPT,
                                 DFRconc, IsHelicalB, MyPileInstallMethod)
            If BCform <> H.BearingCapacityFormulation Then
                RecommendedNHmethodsAreSame = False
                Exit Function
            End If

            If SHmethod <> H.Shaft_Friction_Method Then
                RecommendedNHmethodsAreSame = False
                Exit Function
            End If

            If Cmethod <> H.MyTB.Adhesion_Mode Then
                RecommendedNHmethodsAreSame = False
                Exit Function
            End If

            ' The OCR check is one-way. When the recommendation does not ask for OCR estimation,
            ' H's setting is not compared at all.
            If OptEstimateOCRKoSPT Then
                If Not (H.Soil_EstimateOCR_FromSPT) Then
                    RecommendedNHmethodsAreSame = False
                    Exit Function
                End If
            End If

            ' A value of -1 means no SPT correlation is recommended, so H.SoilFrictionFromSPT is
            ' then not compared. This is always the case for helical piles.
            If SPT_EQ >= 0 Then
                If SPT_EQ <> H.SoilFrictionFromSPT Then
                    RecommendedNHmethodsAreSame = False
                    Exit Function
                End If
            End If

            ' DFRC is compared for exact equality. For install method 1, H needs
            ' BearingCapacityFormulation 4, Shaft_Friction_Method 3, Adhesion_Mode 4, OCR
            ' estimation on, SoilFrictionFromSPT 3 and DFRC 100 to get True, and a DFRC of 99.9
            ' gives False.
            If DFRconc > 0 Then
                If H.DFRC <> DFRconc Then
                    RecommendedNHmethodsAreSame = False
                End If
            End If

        End Function

        ''' <summary>
        ''' Writes the recommended codes into H. Bearing formulation, friction method and adhesion
        ''' mode are always overwritten, while the SPT correlation, OCR flag and DFRC change only
        ''' when a recommendation exists. As in the checker, the DFRP default lands on this
        ''' instance, which is H only when the object passes itself.
        ''' </summary>
        Public Sub ApplyRecommendedNHmethods(ByRef H As Helical_Analysis_Settings,
                                             ByRef IsHelicalB As Boolean,
                                             ByRef MyPileInstallMethod As Integer)
            Dim BCform As Integer
            Dim Cmethod As Integer
            Dim SHmethod As Integer
            Dim SPT_EQ As Integer
            Dim OptEstimateOCRKoSPT As Boolean
            Dim DFRconc As Double

            RecommendedNHmethods(BCform, Cmethod,
                                 SHmethod, SPT_EQ, OptEstimateOCRKoSPT,
                                 DFRconc, IsHelicalB, MyPileInstallMethod)
            H.BearingCapacityFormulation = BCform
            H.Shaft_Friction_Method = SHmethod
            H.MyTB.Adhesion_Mode = Cmethod
            If SPT_EQ >= 0 Then
                H.SoilFrictionFromSPT = SPT_EQ

            End If
            ' The OCR estimate flag is only ever switched on here and never turned off.
            If OptEstimateOCRKoSPT Then
                H.Soil_EstimateOCR_FromSPT = True
            End If
            If DFRconc > 0 Then
                H.DFRC = DFRconc
            End If
        End Sub

        ''' <summary>
        ''' Fills the ByRef outputs with the recommended method codes for a helical pile or for a
        ''' non-helical MyPileInstallMethod. For listed non-helical methods it also sets this
        ''' instance's DFRP to 66.
        ''' </summary>
        Public Sub RecommendedNHmethods(ByRef BCform As Integer,
                                        ByRef Cmethod As Integer,
                                        ByRef SHmethod As Integer,
                                        ByRef SPT_EQ As Integer,
                                        ByRef OptEstimateOCRKoSPT As Boolean,
                                        ByRef DFRconc As Double,
                                        ByRef IsHelicalB As Boolean,
                                        ByRef MyPileInstallMethod As Integer)

            ' -1 in SPT_EQ and DFRconc is the "no recommendation" sentinel that both callers test
            ' before using these values.
            SPT_EQ = -1
            DFRconc = -1
            ' An install method not listed below leaves BCform, Cmethod, SHmethod and
            ' OptEstimateOCRKoSPT at the caller's values, which are 0 and False for the locals in
            ' the two callers shown.
            If Not (IsHelicalB) Then
                Select Case MyPileInstallMethod
                    ' Method 2 is the only case with the AASHTO driven formulation, adhesion mode
                    ' 5 and a proposed DFRC of 66.
                    Case 2

                        BCform = BearingCAPFORM_AAHSTO_DRIVEN_Norlund
                        Cmethod = 5

                        SHmethod = Friction_Method_AASHTO_Norlund

                        DFRconc = 66
                        DFRP = 66

                    ' Method 1 matches methods 3 and 4 but also proposes the SPT_EQ correlation
                    ' and OCR estimation from SPT, which those cases do not.
                    Case 1

                        BCform = BearingCAPFORM_FHWA_GEC10_DRILLED
                        Cmethod = 4
                        SHmethod = Friction_Method_FHWA_GEC10

                        SPT_EQ = SoilFrictionSPT_Kullhawy_Chen2007
                        OptEstimateOCRKoSPT = True

                        DFRconc = 100
                        DFRP = 66
                    ' Methods 5 and 6 share the CFA formulation and adhesion mode 3 and differ
                    ' only in the shaft friction method.
                    Case 5
                        BCform = BearingCAPFORM_FHWA_GEC8_CFA
                        Cmethod = 3

                        SHmethod = Friction_Method_FHWA8_CFA_N60
                        DFRconc = 100

                        DFRP = 66

                    Case 6
                        BCform = BearingCAPFORM_FHWA_GEC8_CFA
                        Cmethod = 3

                        SHmethod = Friction_Method_FHWA8_DrilledInDisplacement

                        DFRconc = 100

                        DFRP = 66


                    ' Methods 3 and 4 give identical recommendations.
                    Case 3
                        BCform = BearingCAPFORM_FHWA_GEC10_DRILLED
                        Cmethod = 4

                        SHmethod = Friction_Method_FHWA_GEC10

                        DFRconc = 100
                        DFRP = 66

                    Case 4
                        BCform = BearingCAPFORM_FHWA_GEC10_DRILLED
                        Cmethod = 4

                        SHmethod = Friction_Method_FHWA_GEC10

                        DFRconc = 100
                        DFRP = 66

                End Select
            Else

                ' Helical piles get the general formulation, adhesion mode 0 and the Mitch-Clement
                ' friction method. The SPT and DFR outputs stay at -1, and DFRP is not touched.
                BCform = BearingCAPFORM_General
                Cmethod = 0
                SHmethod = Friction_Method_MitchClement
            End If

        End Sub

        ''' <summary>
        ''' Replaces the lateral P-Y multiplier table with a two-point constant profile; see
        ''' LateralPileAnalysisAssumptions.SetPYMult.
        ''' </summary>
        Public Sub SetPYMult(ByRef Puser As Double, ByRef Yuser As Double, ByRef MyDepth As Double)
            LateralAssume.SetPYMult(Puser, Yuser, MyDepth)
        End Sub

    End Class

    ''' <summary>
    ''' Used to constain all soil-related assumptions for the lateral element loading module and the STRUCTURAL (finite element) design module
    ''' </summary>
    ''' <remarks></remarks>
    Public Class LateralPileAnalysisAssumptions

        ''' <summary>
        ''' Codes stored in AnalysisType. The MyI constructor selects AnalysisType_SingleLoad.
        ''' </summary>
        Public Const AnalysisType_Ignore As Integer = -1
        Public Const AnalysisType_SingleLoad As Integer = 0
        Public Const AnalysisType_PushOver As Integer = 1
        Public Const AnalysisType_PushOverAtDepth As Integer = 2

        Public IncludePdeltaEffects As Boolean
        Public HeadIsFixedForRotation As Boolean
        Public AnalysisType As Integer
        Public NonLinearPile As Boolean

        Public IsCyclicLoading As Boolean
        Public NoCycles As Integer


        Public UsePYmultipliers As Boolean
        ''' <summary>
        ''' Deflection levels used by the lateral analysis. SetDefaultPY fills 9 levels and
        ''' SetDefaultDX fills 11, and ModifyUnits scales every entry by U.Dx.
        ''' </summary>
        Public DX() As Double

        ''' <summary>
        ''' Depth table of P and y multipliers, one point per depth D. ReturnPYmultsAtDepth expects
        ''' the points in ascending D, which is the order SortPYmult produces.
        ''' </summary>
        Public PYmult() As MOD_HelicalPileResults.LateralPYmult

        Public EstimatePropertiesFromSPTOrCPT As Boolean 'used to determine if we need to infer missing estimates for modulus, phi, su, etc.


        Public ReportAtDXlevel As Boolean
        Public DXreport As Double
        Public IgnoreGeorgiadisCorrect As Boolean
        Public PushoverDOF As Integer = 0

        'allows the user to override the default error tolerances for controlling either static (pushover) or dynamic (frequency or yield) design
        Public UseCustomTolerance As Boolean
        ''' <summary>
        ''' The tolerance value 0.1 is used only when UseCustomTolerance is set, going by its
        ''' comment. Both fields are written to and read from XML.
        ''' </summary>
        Public CustomTolerancePercent As Double = 0.1

        Public DYN_dt As Double = 0.01 ' time step for the Newmark Beta Integration
        Public DYN_N As Integer = 100 'number of itteration cycles

        Public RunEigenAnalysis As Boolean = True
        Public NumModes As Integer = 10
        ''' <summary>
        ''' Periods is not copied, scaled or serialized anywhere in this class.
        ''' </summary>
        Public Periods As New List(Of Double)

        Public MomentDirectionXX As Integer = 1
        Public MomentDirectionYY As Integer = 1

        ''' <summary>
        ''' Leaves DX and PYmult as Nothing and NoCycles at 0. Copy uses this constructor when its
        ''' target is Nothing, then fills the fields it copies.
        ''' </summary>
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Sets the analysis defaults, then builds the deflection table for MyI's unit system and
        ''' the neutral two-point multiplier table.
        ''' </summary>
        Public Sub New(ByRef MyI As ProjectInformation)
            AnalysisType = AnalysisType_SingleLoad
            UsePYmultipliers = False
            NoCycles = 5000
            NonLinearPile = False
            IgnoreGeorgiadisCorrect = False
            EstimatePropertiesFromSPTOrCPT = False
            SetDefaultPY(MyI)
            SetDefaultPYmult()
        End Sub
        ''' <summary>
        ''' Copies into P2, creating it through the ByRef parameter when it is Nothing. Fields not
        ''' listed, such as IncludePdeltaEffects, DXreport, ReportAtDXlevel, the tolerance and
        ''' dynamic settings, and Periods, keep whatever P2 already held.
        ''' </summary>
        Public Sub Copy(ByRef P2 As LateralPileAnalysisAssumptions)
            If P2 Is Nothing Then P2 = New LateralPileAnalysisAssumptions
            P2.HeadIsFixedForRotation = HeadIsFixedForRotation
            P2.AnalysisType = AnalysisType
            P2.IsCyclicLoading = IsCyclicLoading
            P2.NoCycles = NoCycles
            P2.NonLinearPile = NonLinearPile
            P2.UsePYmultipliers = UsePYmultipliers
            P2.EstimatePropertiesFromSPTOrCPT = EstimatePropertiesFromSPTOrCPT
            P2.IgnoreGeorgiadisCorrect = IgnoreGeorgiadisCorrect

            ' The DX table is copied through Mod_Math.Array_Copy, not by sharing the reference.
            Mod_Math.Array_Copy(DX, P2.DX, -1.0)
            P2.MomentDirectionXX = MomentDirectionXX
            P2.MomentDirectionYY = MomentDirectionYY


            ' PYmult is copied into a new array of the same upper bound point by point, so later
            ' edits to either object's table do not reach the other. A source with no table clears
            ' P2's.
            If PYmult Is Nothing Then
                P2.PYmult = Nothing
            Else

                Dim UBpymult As Integer = PYmult.GetUpperBound(0)
                ReDim P2.PYmult(UBpymult)

                For i As Integer = 0 To UBpymult
                    P2.PYmult(i).D = PYmult(i).D
                    P2.PYmult(i).P = PYmult(i).P
                    P2.PYmult(i).y = PYmult(i).y
                Next
            End If

        End Sub

        ''' <summary>
        ''' Resets DX to 9 deflection levels. UnitSystem 1 uses one table, UnitSystem 2 uses the
        ''' second table as written, and systems above 2 scale that second table by the UnitConvert
        ''' ratio.
        ''' </summary>
        Public Sub SetDefaultPY(ByRef MyI As ProjectInformation)
            ReDim DX(8)
            If MyI.UnitSystem = 1 Then
                DX(0) = 0
                DX(1) = 0.125
                DX(2) = 0.25
                DX(3) = 0.375
                DX(4) = 0.5
                DX(5) = 0.75
                DX(6) = 1
                DX(7) = 1.5
                DX(8) = 2

            Else
                DX(0) = 0
                DX(1) = 0.25
                DX(2) = 0.5
                DX(3) = 1.0
                DX(4) = 1.5
                DX(5) = 2
                DX(6) = 2.5
                DX(7) = 3.5
                DX(8) = 5

                ' For UnitSystem 3 each level is multiplied by UnitConvert(1).Dx /
                ' UnitConvert(2).Dx. UnitSystem 2 is skipped because its ratio would be 1.
                If MyI.UnitSystem > 2 Then
                    Dim MyFT As Double = UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
                    For i As Integer = 0 To DX.GetUpperBound(0)
                        DX(i) *= MyFT
                    Next
                End If
            End If

            ' The report level defaults to the fourth entry: 0.375 for UnitSystem 1 and 1.0 for
            ' UnitSystem 2, before scaling. Reporting at that level stays off until a user enables
            ' it.
            DXreport = DX(3)
            ReportAtDXlevel = False

        End Sub

        ''' <summary>
        ''' Scales the deflection levels and DXreport by U.Dx, and the multiplier depths by U.L. The
        ''' P and y multipliers themselves are left unchanged. Rounding follows scaling when DoRound
        ''' is set.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByRef DoRound As Boolean)

            If DX IsNot Nothing Then
                For i As Integer = 0 To DX.GetUpperBound(0)
                    DX(i) *= U.Dx
                Next

                If DoRound Then
                    For i As Integer = 0 To DX.GetUpperBound(0)
                        DX(i) = Math.Round(DX(i), U.rDx)
                    Next
                End If
            End If

            DXreport *= U.Dx
            If DoRound Then
                DXreport = Math.Round(DXreport, U.rDx)
            End If


            ' Only PYmult depths are converted, so the D order is preserved and the table needs no
            ' re-sorting.
            If PYmult IsNot Nothing Then
                For i As Integer = 0 To PYmult.GetUpperBound(0)
                    PYmult(i).D *= U.L
                Next
                If DoRound Then
                    For i As Integer = 0 To PYmult.GetUpperBound(0)
                        PYmult(i).D = Math.Round(PYmult(i).D, U.rL)
                    Next
                End If

            End If

        End Sub

        ''' <summary>
        ''' Writes one "LateralPileAnalysisSettings" element whose children match the Case names in
        ''' ReadFromXML. PushoverDOF, RunEigenAnalysis, NumModes and Periods are not written, so
        ''' they return to their initializers on load.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As XmlWriter, ID As String)
            x.WriteStartElement("LateralPileAnalysisSettings")
            x.WriteAttributeString("ID", ID)
            x.WriteElementString("AnalysisType", AnalysisType)
            x.WriteElementString("HeadIsFixedForRotation", HeadIsFixedForRotation)
            x.WriteElementString("IsCyclicLoading", IsCyclicLoading)
            x.WriteElementString("NoCycles", NoCycles)
            x.WriteElementString("NonLinearPile", NonLinearPile)
            x.WriteElementString("EstimatePropertiesFromSPTorCPT", EstimatePropertiesFromSPTOrCPT)

            ' DX goes through the shared helper WriteDoubleArrayToXM, and ReadFromXML reads it
            ' back with ReadDoubleArrayFromXML under the "DX" case.
            WriteDoubleArrayToXM(x, "DX", DX, "PUSHOVER")

            x.WriteElementString("UsePYmultipliers", UsePYmultipliers)
            x.WriteElementString("ReportAtDXlevel", ReportAtDXlevel)
            x.WriteElementString("DXreport", DXreport)

            x.WriteElementString("IgnoreGeorgiadisCorrect", IgnoreGeorgiadisCorrect)
            x.WriteElementString("IncludePdeltaEffects", IncludePdeltaEffects)

            x.WriteElementString("UseCustomTolerance", UseCustomTolerance)
            x.WriteElementString("CustomTolerancePercent", CustomTolerancePercent)

            x.WriteElementString("DYN_dt", DYN_dt)
            x.WriteElementString("DYN_N", DYN_N)

            x.WriteElementString("MomentDirectionXX", MomentDirectionXX)
            x.WriteElementString("MomentDirectionYY", MomentDirectionYY)

            ' The multiplier table is written as a nested "PYmult" child, which ReadFromXML passes
            ' to ReadPYmultFromXML.
            WritePYmultToXM(x, ID)
            x.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Overwrites only fields whose elements are present. Missing elements keep the current
        ''' values, which the caller has already set to defaults.
        ''' </summary>
        Public Sub ReadFromXML(ByRef w As XmlNode)

            ' Matching is by local name. Unknown elements are skipped, and text that does not
            ' convert to the field's type throws.
            For Each x As XmlNode In w.ChildNodes
                Select Case x.LocalName
                    Case "AnalysisType"
                        AnalysisType = x.InnerText
                    Case "HeadIsFixedForRotation"
                        HeadIsFixedForRotation = x.InnerText
                    Case "IsCyclicLoading"
                        IsCyclicLoading = x.InnerText
                    Case "NoCycles"
                        NoCycles = x.InnerText
                    Case "NonLinearPile"
                        NonLinearPile = x.InnerText
                    Case "EstimatePropertiesFromSPTorCPT"
                        EstimatePropertiesFromSPTOrCPT = x.InnerText
                    Case "DX"
                        ReadDoubleArrayFromXML(x, DX)
                    Case "UsePYmultipliers"
                        UsePYmultipliers = x.InnerText
                    ' A "PYmult" child replaces the whole table, including the defaults
                    ' SetDefaultPYmult set earlier.
                    Case "PYmult"
                        ReadPYmultFromXML(x)
                    Case "ReportAtDXlevel"
                        ReportAtDXlevel = x.InnerText
                    Case "DXreport"
                        DXreport = x.InnerText
                    Case "IgnoreGeorgiadisCorrect"
                        IgnoreGeorgiadisCorrect = x.InnerText
                    Case "IncludePdeltaEffects"
                        IncludePdeltaEffects = x.InnerText
                    Case "UseCustomTolerance"
                        UseCustomTolerance = x.InnerText
                    Case "CustomTolerancePercent"
                        CustomTolerancePercent = x.InnerText
                    Case "DYN_dt"
                        DYN_dt = x.InnerText
                    Case "DYN_N"
                        DYN_N = x.InnerText
                    Case "MomentDirectionXX"
                        MomentDirectionXX = x.InnerText
                    Case "MomentDirectionYY"
                        MomentDirectionYY = x.InnerText
                End Select

            Next

        End Sub

        ''' <summary>
        ''' Two points at depths 0 and 1, both with P = 1.0 and y = 1.0. Every depth therefore looks
        ''' up multipliers of 1.0 until a user table replaces them.
        ''' </summary>
        Public Sub SetDefaultPYmult()
            ReDim PYmult(1)
            PYmult(0).D = 0
            PYmult(0).P = 1.0
            PYmult(0).y = 1.0

            PYmult(1).D = 1
            PYmult(1).P = 1.0
            PYmult(1).y = 1.0
        End Sub

        ''' <summary>
        ''' "Points" stores the upper bound, not the count: two points write Points = 1 followed by
        ''' Point elements with ID 0 and 1. A missing table writes -1 and no Point elements.
        ''' </summary>
        Public Sub WritePYmultToXM(ByRef x As XmlWriter, ByRef ID As String)
            x.WriteStartElement("PYmult")
            x.WriteAttributeString("ID", ID)
            Dim MyN As Integer = -1
            If PYmult IsNot Nothing Then
                MyN = PYmult.GetUpperBound(0)
            End If
            x.WriteElementString("Points", MyN)
            If MyN >= 0 Then
                For i As Integer = 0 To MyN
                    x.WriteStartElement("Point")
                    x.WriteAttributeString("ID", i)
                    x.WriteElementString("D", PYmult(i).D)
                    x.WriteElementString("P", PYmult(i).P)
                    x.WriteElementString("Y", PYmult(i).y)
                    x.WriteEndElement()
                Next
            End If
            x.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Rebuilds PYmult from a "PYmult" node, placing each Point by its ID attribute. A Points
        ''' value of -1 leaves the table as Nothing.
        ''' </summary>
        Public Sub ReadPYmultFromXML(ByRef xL As XmlNode)
            Dim MyN As Integer = -1
            ' The old table is dropped first, so a node whose Points value is below 0 leaves no
            ' multipliers.
            PYmult = Nothing
            For Each X As XmlNode In xL.ChildNodes
                Select Case X.LocalName
                    Case "Points"
                        MyN = CInt(X.InnerText)
                        If MyN >= 0 Then
                            ReDim PYmult(MyN)
                        End If

                    Case "Point"
                        ' Each Point's ID indexes the array sized by Points, so Points must come
                        ' before the Point elements, which is the order WritePYmultToXM produces.
                        ' A repeated ID overwrites the earlier point.
                        Dim ID As Integer = CInt(X.Attributes("ID").InnerText)

                        For Each xi As XmlNode In X.ChildNodes
                            Select Case xi.LocalName
                                Case "D"
                                    PYmult(ID).D = CDbl(xi.InnerText)
                                Case "P"
                                    PYmult(ID).P = CDbl(xi.InnerText)
                                Case "Y"
                                    PYmult(ID).y = CDbl(xi.InnerText)
                            End Select
                        Next

                End Select
            Next

        End Sub

        ''' <summary>
        ''' Sorts PYmult into ascending D, in place. A missing table or a single point returns at
        ''' once.
        ''' </summary>
        Public Sub SortPYmult()
            If PYmult Is Nothing Then Exit Sub
            Dim MyN As Integer = PYmult.GetUpperBound(0)
            If MyN = 0 Then Exit Sub

            Dim i, j As Integer
            ' This is an exchange sort. D, P and y are swapped together so each point stays
            ' intact: depths 5, 0 and 2 end up as 0, 2 and 5, each keeping its own P and y.
            For i = 0 To MyN - 1
                For j = i + 1 To MyN
                    If PYmult(i).D > PYmult(j).D Then
                        SwapValues(PYmult(i).D, PYmult(j).D)
                        SwapValues(PYmult(i).P, PYmult(j).P)
                        SwapValues(PYmult(i).y, PYmult(j).y)
                    End If
                Next
            Next

        End Sub

        ''' <summary>
        ''' Returns the multipliers to apply at MyDepth, with D set to MyDepth. It returns P = 1 and
        ''' y = 1 when multipliers are off or the table is missing. A depth above the first point
        ''' gives the first point's values, and one at or below the last point gives the last
        ''' point's values. Depths in between are computed from the bracketing pair.
        ''' </summary>
        Public Function ReturnPYmultsAtDepth(ByRef MyDepth As Double) As MOD_HelicalPileResults.LateralPYmult
            Dim i As Integer
            Dim myPY As MOD_HelicalPileResults.LateralPYmult
            myPY.D = 0.0
            myPY.P = 1.0
            myPY.y = 1.0

            ' The jumps skip straight to the label, which stamps the depth onto the neutral
            ' result.
            If Not (UsePYmultipliers) Then GoTo PY_WRONG
            If PYmult Is Nothing Then GoTo PY_WRONG
            Dim MyN As Integer = PYmult.GetUpperBound(0)

            ' The first point's values become the fallback for depths shallower than PYmult(0).D,
            ' and for a table with a single point.
            myPY.P = PYmult(0).P
            myPY.y = PYmult(0).y

            If MyN = 0 Then
                GoTo PY_WRONG
            End If

            ' A depth at or past the last point takes the last point's values. The loop below can
            ' still overwrite them when MyDepth equals the last D exactly.
            If MyDepth >= PYmult(MyN).D Then
                myPY.P = PYmult(MyN).P
                myPY.y = PYmult(MyN).y
            End If


            ' The pairs are scanned in table order and none breaks out early, so a depth equal to
            ' an inner point's D matches two pairs and the later pair wins. With D = 0, 3 and 6, a
            ' depth of 4 uses the pair 3–6. Unsorted points leave gaps in this scan, so SortPYmult
            ' must run first.
            For i = 0 To MyN - 1
                If MyDepth >= PYmult(i).D And MyDepth <= PYmult(i + 1).D Then
                    myPY.P = Find_VALinBetweenX(MyDepth, PYmult(i).D, PYmult(i).P, PYmult(i + 1).D, PYmult(i + 1).P)
                    myPY.y = Find_VALinBetweenX(MyDepth, PYmult(i).D, PYmult(i).y, PYmult(i + 1).D, PYmult(i + 1).y)
                End If
            Next

' Every path ends here, so the returned D is always the requested depth.
PY_WRONG:


            myPY.D = MyDepth
            Return myPY
        End Function

        ''' <summary>
        ''' Replaces the table with two points at depths 0 and MyDepth carrying the same Puser and
        ''' Yuser. With Puser 0.5, Yuser 2.0 and MyDepth 10, any depth of 10 or more returns the
        ''' last point, so P = 0.5 and y = 2.0.
        ''' </summary>
        Public Sub SetPYMult(ByRef Puser As Double, ByRef Yuser As Double, ByRef MyDepth As Double)
            ReDim PYmult(1)

            PYmult(0).D = 0
            PYmult(0).y = Yuser
            PYmult(0).P = Puser

            PYmult(1).D = MyDepth
            PYmult(1).y = Yuser
            PYmult(1).P = Puser

        End Sub

        ''' <summary>
        ''' Resets DX to 11 deflection levels. Unlike SetDefaultPY, it leaves DXreport and
        ''' ReportAtDXlevel unchanged.
        ''' </summary>
        Public Sub SetDefaultDX(ByRef MyI As ProjectInformation)
            ReDim DX(10)
            Select Case MyI.UnitSystem
                Case 1
                    DX = {0.0, 0.1, 0.25, 0.375, 0.5, 0.75, 1.0, 1.5, 2.0, 4, 10}
                Case Else
                    ' For systems other than 1, the second table is multiplied entry by entry by
                    ' MyI.ConvLD, so its final values depend on that project conversion.
                    DX = {0.0, 0.002, 0.005, 0.01, 0.015, 0.02, 0.03, 0.05, 0.07, 0.1, 0.3}
                    For i As Integer = 0 To DX.GetUpperBound(0)
                        DX(i) *= MyI.ConvLD
                    Next

            End Select


        End Sub
    End Class

End Module
End Namespace
