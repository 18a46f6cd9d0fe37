' Holds the wave-load analysis options for one case as integer option codes, doubles and flags,
' with named constants giving the meaning of each code. The Return functions turn the selected
' codes into display text, and ModifyUnits rescales the length-type fields between unit systems.
' Clone makes an independent copy, and WriteToXml writes the same values as child elements of one
' element tagged with an ID. A field added to the class has to be added to Clone and WriteToXml as
' well, or copies and saved files will silently keep its default.
Imports DeepEx2014.MOD_WavePressures.WaveAnalysisSettings
Imports DeepEx2014.MOD_XmlResults
Imports DeepEx2014.MODprojectInfo
Imports DeepExCloud
Imports Elegant.Ui
Imports System.Xml
Imports DeepEx2014.ModMain
Namespace DEEPEX2014
Partial Public Module MOD_WavePressures
    ''' <summary>
    ''' Declared in a Module, so it is shared: one value serves every caller in the program, and it
    ''' starts as True.
    ''' </summary>
    Public EnableQuayModule As Boolean = True

    Partial Public Class WaveAnalysisSettings
        ''' <summary>
        ''' Holds one of the DesignMethod_ codes below; ReturnDesignMethod turns it into a label and
        ''' gives an empty string for a code it has no case for.
        ''' </summary>
        Public DesignMethod As Integer
        Public Const DesignMethod_Ignored = 0
        Public Const DesignMethod_SainFlou = 1
        Public Const DesignMethod_Leidraad_Kustwerken_2003 = 2
        Public Const DesignMethod_CEM_2002 = 3
        Public Const DesignMethod_SainFlou_Simplified = 4
        Public Const DesignMethod_Miche = 5
        Public Const DesignMethod_Goda = 6
        Public Const DesignMethod_ModifiedGoda = 7
        Public Const DesignMethod_Allsop = 8
        Public Const DesignMethod_PROVERBS = 9
        Public Const DesignMethod_Cuomo_2010 = 10
        Public Const DesignMethod_ASCE_7_16 = 11
        Public Const DesignMethod_ASCE_7_22 = 12
        Public Const DesignMethod_Camfield = 15

        'seaward
        Public DesignMethod_Seaward As Integer = 1
        ''' <summary>
        ''' A new instance starts with DesignMethod_Seaward = 1, which is SainFlou (McConnell), not
        ''' the option named Default.
        ''' </summary>
        Public Const DesignMethod_Seaward_Default As Integer = 0
        Public Const DesignMethod_Seaward_SainFlouMcConnell As Integer = 1

        ''' <summary>
        ''' Each of these two flags is copied by Clone and written to XML on its own, whatever the
        ''' other holds.
        ''' </summary>
        Public LowWaveBaseAssumeUplift As Boolean
        Public LowWaveBaseUplift_UseLandwardValue As Boolean

        Public BETA As Double
        Public Hdesign As Double
        ''' <summary>
        ''' The default of 1 is Hdesign_Leidraad; ReturnHDesign uses this code only to choose the
        ''' label printed in front of the computed height.
        ''' </summary>
        Public Hdesign_Option As Integer = 1 'Hs for Leidraad

        ''' <summary>
        ''' ReturnHDesign's labels for these codes show factors of 2.2 on Hs (Leidraad), 1.8 on H1_3
        ''' (Goda) and 1.5 on Hs (ASCE 7-22); code 0 is labelled as a user value.
        ''' </summary>
        Public Const Hdesign_User = 0
        Public Const Hdesign_Leidraad = 1
        Public Const Hdesign_Goda = 2
        Public Const Hdesign_Hs = 3
        Public Const Hdesign_ASCE722 = 4


        ''' <summary>
        ''' The wave heights from here to Hmo, and L below, are the fields ModifyUnits rescales; the
        ''' periods and Duration are left in their own units.
        ''' </summary>
        Public Hs As Double = 3
        Public Hsi As Double = 3
        Public H As Double = 3
        Public ho As Double = 1
        Public H1_3 As Double
        Public H1_10 As Double
        Public Hmo As Double = 0.7
        ''' <summary>
        ''' An Integer, so Clone and the XML keep a whole count of waves; the default is 1000.
        ''' </summary>
        Public k As Integer = 1000 'Include up to this number of waves
        Public Duration As Double = 6
        Public Tp As Double = 9
        Public T1_3 As Double = 8
        Public Tavg As Double = 7
        Public Tloc As Double = 6
        Public L As Double = 100
        ''' <summary>
        ''' The default of 0 is WaveLengthMethod_User; the other codes carry the same names as the
        ''' period fields above.
        ''' </summary>
        Public WaveLengthMethod As Integer = 0
        Public Const WaveLengthMethod_User = 0
        Public Const WaveLengthMethod_Tpeak = 1
        Public Const WaveLengthMethod_T1_3 = 2
        Public Const WaveLengthMethod_Tavg = 3
        Public Const WaveLengthMethod_Tloc = 4

        ''' <summary>
        ''' Side takes the Side_ codes; 0 (Auto) is the default and 3 covers both sides.
        ''' </summary>
        Public Side As Integer = 0 'auto 
        Public Const Side_Auto = 0
        Public Const Side_Left = 1
        Public Const Side_Right = 2
        Public Const Side_Both = 3

        ''' <summary>
        ''' These take WaveType_Lower (0) or WaveType_Higher (1); a new instance has the left side
        ''' higher and the right side lower. ReturnWaveSideDescription gives their labels.
        ''' </summary>
        Public WaveType As Integer = 0
        Public WaveTypeLeft As Integer = 1
        Public WaveTypeRight As Integer = 0

        Public Const WaveType_Lower = 0
        Public Const WaveType_Higher = 1

        'methods
        Public Goda_l1 As Double = 1
        Public Goda_l2 As Double = 1
        Public Goda_l3 As Double = 1

        ''' <summary>
        ''' For this option and RubbleMoundReductions, code 0 means the effect is ignored.
        ''' </summary>
        Public BrokenTopOption As Integer
        Public Const BrokenTopIgnored = 0
        Public Const BrokenTop_Takahashi_Hosoyamada = 1


        Public RubbleMoundReductions As Integer = 0
        Public Const RubbleMount_Ignored = 0
        Public Const RubbleMount_Takasashi_1990 = 1

        'low wave base
        Public UseLowWaveAdjustment As Boolean = False
        ''' <summary>
        ''' This factor is stored, copied and saved even while UseLowWaveAdjustment is False, so a
        ''' value entered earlier survives switching the flag off.
        ''' </summary>
        Public lowWaveAdjust As Double = 0.5
        Public Cr As Double = 1

        ''' <summary>
        ''' The default of 0 is OverTop_Ignore; codes 2 to 7 are the numbered overtopping equations.
        ''' </summary>
        Public EuroTopEquation As Integer = 0
        Public Const OverTop_Ignore = 0
        Public Const OverTopEQ_EurOtop = 1
        Public Const OverTopEq_6_49 = 2
        Public Const OverTopEq_6_50 = 3
        Public Const OverTopEq_6_51 = 4
        Public Const OverTopEq_6_52 = 5
        Public Const OverTopEq_6_53 = 6
        Public Const OverTopEq_6_54 = 7

        'low crested structures
        Public InfluenceOfForeshore As Integer

        ''' <summary>
        ''' InfluenceOfForeshore starts at 0, which is ForeShore_Auto.
        ''' </summary>
        Public Const ForeShore_Auto = 0
        Public Const ForeShore_Include = 1
        Public Const ForeShore_Ignore = 2

        'asce 7
        Public Cp As Double = 2.8
        Public ASCE7_RISK_CATEGORY As Integer
        Public Const ASCE_WAVE_METHOD_1_BreakingWaves As Integer = 0
        Public Const ASCE_WAVE_METHOD_2_FLOODHAZARARDSTUDY As Integer = 1
        Public Const ASCE_WAVE_METHOD_3_NUMERICALMODEL As Integer = 2
        Public Const ASCE_WAVE_METHOD_4_PHYSICALMODEL As Integer = 3
        ''' <summary>
        ''' Saved to XML as True or False, like the other Boolean fields.
        ''' </summary>
        Public isASCEbreakingWave As Boolean = False 'Breaking waves

        'thus part is for PROVERBs
        Public Surface_Rough_Describe As Integer = 0

        'wave runup settings 
        Public WaveRunUpMethod As Integer = 2
        ''' <summary>
        ''' WaveRunUpMethod starts at 2, which is WaveRunUp_Method_TAW_2002a in the run-up method
        ''' list further down.
        ''' </summary>
        Public WaveRunUp_Rough_Equation As Integer = 0
        Public RoughnessCoefficientMethod As Integer = 0
        Public RoughnessUser As Double = 1


        ''' <summary>
        ''' The default of 0 selects WaveRunup_Impact_Pedersen.
        ''' </summary>
        Public WaveRunup_ImpactEquation As Integer
        Public Const WaveRunup_Impact_Pedersen = 0
        Public Const WaveRunup_Impact_Martins_1991 = 1

        'For the martins method
        Public Const WaveRunup_MartinsMode_Impact As Integer = 0
        ''' <summary>
        ''' These three codes are the values WaveRunup_MartinsMode can take; the default of 0 is the
        ''' impact mode.
        ''' </summary>
        Public Const WaveRunup_MartinsMode_Pulsating As Integer = 1
        Public Const WaveRunup_MartinsMode_Percent As Integer = 2

        'Now for the martins method, there are different options set as ints
        Public WaveRunup_MartinsMode As Integer = 0 'all parts as impact

        'set the puslating percent on one side, but is doubled if both sides are used
        Public WaveRunup_MartinsMode_PulsatingPercent As Double = 0

        '[deepex 6.1]
        Public Const SlopeSurface_Smooth = 0
        Public Const SlopeSurface_Rough = 1


        Public Const WaveRunUp_Method_Ahrens_1981 = 0
        Public Const WaveRunUp_Method_Allsop_1985 = 1
        Public Const WaveRunUp_Method_TAW_2002a = 2
        Public Const WaveRunUp_Method_RoughSlopesExplicit = 3
        Public Const WaverRunUp_Method_ShipInduced_PIANC_1997 = 4

        Public Const WaveRunUp_Rough_TAW = 0
        Public Const WaveRunUp_Rough_VanDerMeer_Stan = 1
        Public Const WaveRunUp_RoughMethod_Hunt = 2
        Public Const WaveRunUp_Rough_Battjes = 3

        Public Const RoughnessCoefficient_General = 0
        Public Const RoughnessCoefficient_TAW_2002 = 1
        Public Const RoughnessCoefficient_User = 2


        Public Const Surface_Rough_NotDefined = 0
        Public Const Surface_Rough_Concrete = 1
        Public Const Surface_Rough_PlacedStone = 2
        Public Const Surface_Rough_RockArmor_OneLayer = 3
        Public Const Surface_Rough_RockArmor_UpTwoLayers = 4
        Public Const Surface_Rough_RockArmor_ThreeLayersPLus = 5
        Public Const Surface_Rough_PorousSlopes = 6
        ''' <summary>
        ''' A fraction rather than a percentage number: the default 0.1 is stored as written and
        ''' copied and saved unchanged.
        ''' </summary>
        Public nPercentWaveRunup As Double = 0.1

        'deeepex6.1 For OWA armor layer
        Public ArmorType As Integer = 0
        ''' <summary>
        ''' The armour codes start at 1, while ArmorType itself starts at 0.
        ''' </summary>
        Public Const ArmorTypeBlock As Integer = 1
        Public Const ArmorTypeTripods As Integer = 2
        Public Const ArmorTypRocks As Integer = 3
        Public Const ArmorTypRipRap As Integer = 4
        Public Const ArmorTypQuarriedRock As Integer = 5
        Public Const ArmorTypTetrapod As Integer = 6


        Public WaveTranmissionMethod As Integer = 0
        Public Const WaveTranmissionEQ_AUTO As Integer = 1
        Public Const WaveTransmissionEQ_Simplified As Integer = 2
        Public Const WaveTransmissionEQ_SmallWavesLargeFreeboards_Ahrens_1987 As Integer = 3
        Public Const WaveTransmissionEQ_SmoothLowCrestedStructures As Integer = 4
        Public Const WaveTransmissionEQ_RubbleMound_LowCrestedStructures As Integer = 5

        Public WaveFlowThroughMethod As Integer = 0
        Public Const WaveFlowThrough_Ignore As Integer = 0
        Public Const WaveFlowThrough_RockManual As Integer = 1
        ''' <summary>
        ''' The default adjustment factor of 0.7 is kept alongside WaveFlowThroughMethod, whose
        ''' default of 0 is WaveFlowThrough_Ignore.
        ''' </summary>
        Public WaveFlowThroughAdjustFactor As Double = 0.7

        Public WaveDamageAssesment As Integer = 0
        Public Const WaveDamageAssessment_Automatic As Integer = 1
        Public Const WaveDamageAssesment_Hudson_1969 As Integer = 2
        Public Const WaveDamageAssesment_VanDerMeer_1988b As Integer = 3
        Public Const WaveDamageAssesment_VanDerMeer_1998b_DeepWater As Integer = 4
        Public Const WaveDamageAssesment_VanGent_2004 As Integer = 5
        ''' <summary>
        ''' Stored as a percentage number, so the default 5 means five percent, unlike
        ''' nPercentWaveRunup above.
        ''' </summary>
        Public WaveDamageAcceptablePercent As Double = 5

        ''' <summary>
        ''' Code 1 is the user-defined mode. WaveDamage_CPLuser and WaveDamage_CsUser are copied and
        ''' saved whatever mode is selected.
        ''' </summary>
        Public WaveDamage_CPL_MODE As Integer = 0
        Public Const WaveDamage_CPLMODE_UserDef As Integer = 1
        Public WaveDamage_CPLuser As Double = 8.4
        Public WaveDamage_CsUser As Double = 1.4

        ''' <summary>
        ''' The default of 1 is RunDownMethod_Thompson_Shuttler.
        ''' </summary>
        Public WaveRunDownEquation As Integer = 1
        Public Const RunDownMethod_StraightSmoothSlopes As Integer = 0
        Public Const RunDownMethod_Thompson_Shuttler As Integer = 1
        Public Const RunDownMethod_VanDerMeer_1988b As Integer = 2

        Public WaveReflectionEquation As Integer = 0
        Public Const WaveReflection_Postma As Integer = 1
        Public Const WaveReflection_SeeligAhrens As Integer = 2
        Public Const WaveReflection_Batje As Integer = 3



        ''' <summary>
        ''' Maps DesignMethod to a report label. The two ASCE cases append ReturnASCE7CAT, so code
        ''' 11 with risk category 1 gives "ASCE 7-16, Cat. II". Any code with no case falls through
        ''' to an empty string.
        ''' </summary>
        Public Function ReturnDesignMethod() As String
            Select Case DesignMethod
                Case DesignMethod_Ignored
                    Return "Ignored"
                Case DesignMethod_SainFlou
                    Return "Sainflou"
                Case DesignMethod_Leidraad_Kustwerken_2003
                    Return "Leidraad (2003)"
                Case DesignMethod_CEM_2002
                    Return "CEM 2002"
                Case DesignMethod_SainFlou_Simplified
                    Return "Sainflou alt Eq."
                Case DesignMethod_Miche
                    Return "Miche"
                Case DesignMethod_Goda
                    Return "Goda"
                Case DesignMethod_ModifiedGoda
                    Return "Modified Goda (1994)"
                Case DesignMethod_Allsop
                    Return "Allsop (impact waves)"
                Case DesignMethod_PROVERBS
                    Return "PROVERBS (auto select)"
                Case DesignMethod_Cuomo_2010
                    Return "Cuomo 2010 (impact waves)"
                Case DesignMethod_ASCE_7_16
                    Return "ASCE 7-16, " + ReturnASCE7CAT()
                Case DesignMethod_ASCE_7_22
                    Return "ASCE 7-22, " + ReturnASCE7CAT()
                ' For the run-up design method, the label comes from the selected run-up method's
                ' own description rather than from a fixed text.
                Case DesignMethod_WaveRunup
                    Return ReturnWaveRunUpMethodDescribe()
            End Select
            Return ""
        End Function
        ''' <summary>
        ''' Only codes 0 and 1 have labels; any other value gives an empty string.
        ''' </summary>
        Public Function ReturnDesignMethod_Seaward() As String
            Select Case DesignMethod_Seaward
                Case DesignMethod_Seaward_Default
                    Return "Default"
                Case DesignMethod_Seaward_SainFlouMcConnell
                    Return "SainFlou (McConnell)"
            End Select
            Return ""
        End Function
        Public Function ReturnHDesign() As String
            ' The incident height is computed before the run-up check, so Return_Hinc runs even
            ' when its result is not used below.
            Dim Myh As Double = Return_Hinc(Nothing, Nothing)
            ' In run-up mode the raw Hs and Hmo are shown instead, each rounded to 3 decimals; the
            ' defaults give "Hs = 3, Hmo= 0.7".
            If DesignMethod = WaveAnalysisSettings.DesignMethod_WaveRunup Then
                Return "Hs = " + CStr(Math.Round(Hs, 3)) + ", Hmo= " + CStr(Math.Round(Hmo, 3))
            End If
            Dim output As String
            ' If Hdesign_Option matches none of the five codes, output stays Nothing. VB treats
            ' Nothing as an empty string when concatenating, so only the number is returned.
            Select Case Hdesign_Option
                Case Hdesign_User
                    output = "User ="
                Case Hdesign_Leidraad
                    output = "Leidraad 2.2 Hs= "
                Case Hdesign_Goda
                    output = "Goda 1.8 H1_3= "
                Case Hdesign_Hs
                    output = "Use Hs= "
                Case Hdesign_ASCE722
                    output = "ASCE7-22 1.5 Hs= "
            End Select
            ' The height is rounded to 3 decimals and converted by CStr with the current culture,
            ' so 6.6004 becomes "6.6" on a culture that uses a dot.
            Return output + CStr(Math.Round(Myh, 3))
        End Function
        ''' <summary>
        ''' Risk category 2 gives "Cat. III"; a value outside 0 to 4 gives an empty string.
        ''' </summary>
        Public Function ReturnASCE7CAT() As String
            Select Case ASCE7_RISK_CATEGORY
                Case 0
                    Return "Cat. I"
                Case 1
                    Return "Cat. II"
                Case 2
                    Return "Cat. III"
                Case 3
                    Return "Cat. IV"
                Case 4
                    ' Code 4 reports the pressure coefficient Cp, rounded to 3 decimals, in place
                    ' of a category name.
                    Return ", Cp= " + CStr(Math.Round(Cp, 3))
            End Select
            Return ""
        End Function
        ''' <summary>
        ''' The argument is compared with the WaveType constants, so pass WaveType, WaveTypeLeft or
        ''' WaveTypeRight, not a Side code. It is ByRef but never changed.
        ''' </summary>
        Public Function ReturnWaveSideDescription(ByRef MySide As Integer) As String
            Select Case MySide
                Case WaveType_Lower
                    Return "Lower wave (reduce u)"
                Case WaveType_Higher
                    Return "Higher wave"
            End Select
            Return ""
        End Function
        ''' <summary>
        ''' Multiplies the nine length fields by U.L. If DoRound is True, it then rounds each one to
        ''' U.rL decimals. With U.L = 2 and U.rL = 1, an Hs of 3.14 becomes 6.28 and then 6.3.
        ''' Periods, Duration, BETA and all factors are left unchanged. Each call applies the factor
        ''' again, so converting back needs the reciprocal factor, and a rounded round trip may not
        ''' give back the starting values.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByVal DoRound As Boolean)
            Hdesign *= U.L
            H *= U.L
            ho *= U.L
            H1_10 *= U.L
            H1_3 *= U.L
            Hs *= U.L
            Hsi *= U.L
            Hmo *= U.L
            L *= U.L
            If DoRound Then
                Hdesign = Math.Round(Hdesign, U.rL)
                H = Math.Round(H, U.rL)
                ho = Math.Round(ho, U.rL)
                H1_10 = Math.Round(H1_10, U.rL)
                H1_3 = Math.Round(H1_3, U.rL)
                Hs = Math.Round(Hs, U.rL)
                Hsi = Math.Round(Hsi, U.rL)
                Hmo = Math.Round(Hmo, U.rL)
                L = Math.Round(L, U.rL)
            End If
        End Sub
        ''' <summary>
        ''' Copies every field declared above one by one into a new instance. All of them are
        ''' Integer, Double or Boolean values, so the copy can be edited without affecting this
        ''' object.
        ''' </summary>
        Public Function Clone() As WaveAnalysisSettings
            Dim W As New WaveAnalysisSettings
            W.DesignMethod = DesignMethod
            W.DesignMethod_Seaward = DesignMethod_Seaward
            W.LowWaveBaseAssumeUplift = LowWaveBaseAssumeUplift
            W.LowWaveBaseUplift_UseLandwardValue = LowWaveBaseUplift_UseLandwardValue
            W.BETA = BETA
            W.Hdesign = Hdesign
            W.Hdesign_Option = Hdesign_Option

            W.Hs = Hs
            W.H = H
            W.ho = ho
            W.H1_3 = H1_3

            W.H1_10 = H1_10
            W.Hsi = Hsi

            W.k = k
            W.Duration = Duration
            W.Hmo = Hmo

            W.Tp = Tp
            W.T1_3 = T1_3
            W.Tavg = Tavg
            W.Tloc = Tloc
            W.L = L
            W.WaveLengthMethod = WaveLengthMethod
            W.Side = Side
            W.WaveType = WaveType
            W.WaveTypeLeft = WaveTypeLeft
            W.WaveTypeRight = WaveTypeRight
            W.Goda_l1 = Goda_l1
            W.Goda_l2 = Goda_l2
            W.Goda_l3 = Goda_l3
            W.BrokenTopOption = BrokenTopOption
            W.RubbleMoundReductions = RubbleMoundReductions

            W.UseLowWaveAdjustment = UseLowWaveAdjustment
            W.lowWaveAdjust = lowWaveAdjust


            W.Cr = Cr
            W.EuroTopEquation = EuroTopEquation

            W.InfluenceOfForeshore = InfluenceOfForeshore

            W.Cp = Cp
            W.ASCE7_RISK_CATEGORY = ASCE7_RISK_CATEGORY

            W.isASCEbreakingWave = isASCEbreakingWave

            W.Surface_Rough_Describe = Surface_Rough_Describe
            W.WaveRunUpMethod = WaveRunUpMethod

            W.WaveRunup_ImpactEquation = WaveRunup_ImpactEquation
            W.WaveRunup_MartinsMode = WaveRunup_MartinsMode
            W.WaveRunup_MartinsMode_PulsatingPercent = WaveRunup_MartinsMode_PulsatingPercent
            W.WaveRunUp_Rough_Equation = WaveRunUp_Rough_Equation

            W.RoughnessCoefficientMethod = RoughnessCoefficientMethod
            W.RoughnessUser = RoughnessUser
            W.nPercentWaveRunup = nPercentWaveRunup

            W.ArmorType = ArmorType
            W.WaveTranmissionMethod = WaveTranmissionMethod

            W.WaveFlowThroughMethod = WaveFlowThroughMethod
            W.WaveFlowThroughAdjustFactor = WaveFlowThroughAdjustFactor
            W.WaveDamageAssesment = WaveDamageAssesment
            W.WaveDamageAcceptablePercent = WaveDamageAcceptablePercent

            W.WaveDamage_CPLuser = WaveDamage_CPLuser
            W.WaveDamage_CPL_MODE = WaveDamage_CPL_MODE
            W.WaveDamage_CsUser = WaveDamage_CsUser
            W.WaveRunDownEquation = WaveRunDownEquation
            W.WaveReflectionEquation = WaveReflectionEquation

            Return W
        End Function
        ''' <summary>
        ''' Appends one WaveAnalysisSettings element to a writer the caller owns and has positioned.
        ''' Each number or Boolean is passed to WriteElementString and turned into text by VB's
        ''' implicit conversion, so decimals follow the current culture and Booleans become True or
        ''' False.
        ''' </summary>
        Public Sub WriteToXml(ByRef w As XmlWriter, ByRef ID As String)
            'Save some parameters to xml
            w.WriteStartElement("WaveAnalysisSettings")
            ' The ID attribute is what tells apart several settings blocks written into the same
            ' document.
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("DesignMethod", DesignMethod)

            w.WriteElementString("DesignMethod_Seaward", DesignMethod_Seaward)
            w.WriteElementString("LowWaveBaseAssumeUplift", LowWaveBaseAssumeUplift) 'True/False
            w.WriteElementString("LowWaveBaseUplift_UseLandwardValue", LowWaveBaseUplift_UseLandwardValue) 'True/false

            w.WriteElementString("BETA", BETA)
            w.WriteElementString("Hdesign", Hdesign)
            w.WriteElementString("Hdesign_Option", Hdesign_Option)
            w.WriteElementString("Hs", Hs)
            w.WriteElementString("Hsi", Hsi)

            w.WriteElementString("H", H)
            w.WriteElementString("ho", ho)
            w.WriteElementString("H1_3", H1_3)
            w.WriteElementString("H1_10", H1_10)
            w.WriteElementString("Hmo", Hmo)

            w.WriteElementString("k", k)
            w.WriteElementString("Duration", Duration)
            w.WriteElementString("Tp", Tp)
            w.WriteElementString("T1_3", T1_3)
            w.WriteElementString("Tavg", Tavg)
            w.WriteElementString("Tloc", Tloc)

            w.WriteElementString("L", L)
            w.WriteElementString("WaveLengthMethod", WaveLengthMethod)
            w.WriteElementString("Side", Side)
            w.WriteElementString("WaveType", WaveType)

            w.WriteElementString("WaveTypeLeft", WaveTypeLeft)
            w.WriteElementString("WaveTypeRight", WaveTypeRight)
            w.WriteElementString("Goda_l1", Goda_l1)

            w.WriteElementString("Goda_l2", Goda_l2)
            w.WriteElementString("Goda_l3", Goda_l3)
            w.WriteElementString("BrokenTopOption", BrokenTopOption)
            w.WriteElementString("RubbleMoundReductions", RubbleMoundReductions)

            w.WriteElementString("UseLowWaveAdjustment", UseLowWaveAdjustment)
            w.WriteElementString("lowWaveAdjust", lowWaveAdjust)
            w.WriteElementString("Cr", Cr)

            w.WriteElementString("EuroTopEquation", EuroTopEquation)

            ' The element name spells "ForeShore" with a capital S, unlike the field. XML names
            ' are case-sensitive, so any reader must match this spelling exactly.
            w.WriteElementString("InfluenceOfForeShore", InfluenceOfForeshore)

            w.WriteElementString("Cp", Cp) 'asce
            w.WriteElementString("ASCE7_RISK_CATEGORY", ASCE7_RISK_CATEGORY) 'asce
            w.WriteElementString("isASCEbreakingWave", isASCEbreakingWave) '[Wave breaking or floodhazard]

            'wave run up savings
            w.WriteElementString("Surface_Rough_Describe", Surface_Rough_Describe)
            w.WriteElementString("WaveRunUpMethod", WaveRunUpMethod) 'first set of drop downs
            w.WriteElementString("WaveRunUp_Rough_Equation", WaveRunUp_Rough_Equation)

            w.WriteElementString("RoughnessCoefficientMethod", RoughnessCoefficientMethod)

            w.WriteElementString("RoughnessUser", RoughnessUser)
            w.WriteElementString("nPercentWaveRunup", nPercentWaveRunup)
            w.WriteElementString("ArmorType", ArmorType)
            w.WriteElementString("WaveRunup_ImpactEquation", WaveRunup_ImpactEquation)
            w.WriteElementString("WaveRunup_MartinsMode", WaveRunup_MartinsMode)
            w.WriteElementString("WaveRunup_MartinsMode_PulsatingPercent", WaveRunup_MartinsMode_PulsatingPercent)
            'wave tranmission settings
            w.WriteElementString("WaveTranmissionMethod", WaveTranmissionMethod) 'first set of drop downss


            w.WriteElementString("WaveFlowThroughMethod", WaveFlowThroughMethod) 'flowthrough drop down
            w.WriteElementString("WaveFlowThroughAdjustFactor", WaveFlowThroughAdjustFactor)

            w.WriteElementString("WaveDamageAssesment", WaveDamageAssesment) 'this is the dropdown
            w.WriteElementString("WaveDamageAcceptablePercent", WaveDamageAcceptablePercent)

            w.WriteElementString("WaveDamage_CPLuser", WaveDamage_CPLuser) 'user defined count
            w.WriteElementString("WaveDamage_CPL_MODE", WaveDamage_CPL_MODE) 'user defined count

            w.WriteElementString("WaveDamage_CsUser", WaveDamage_CsUser)

            w.WriteElementString("WaveRunDownEquation", WaveRunDownEquation) 'wave dropdowns
            w.WriteElementString("WaveReflectionEquation", WaveReflectionEquation) 'wave dropdowns

            ' Closes the WaveAnalysisSettings element, so every child element has to be written
            ' before this call.
            w.WriteEndElement()
        End Sub


    End Class

End Module
End Namespace
