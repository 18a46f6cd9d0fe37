' Reads factor-of-safety options and max/min load factors from XML nodes, scales the resistance
' factors of a soil code case by a phi value, and defines the soil-code data holders.
' ReadFSrequirementsXML walks a node list and hands each recognised element to ReadFSoptionXML,
' which fills one option's IsAvailable and FSval. ReadAASHTOLoadFactorToXML fills one load
' factor's ValMax and ValMin. General_SoilCode owns a list of SoilCodeCase entries plus pile and
' consequence factor lists, and its Clone copies each of them element by element.
' SoilCodeCaseAdjustPHIresistances changes a case in place, so every call compounds on earlier
' ones.
Namespace DEEPEX2014
Partial Module MOD_SoilCodes


    ''' <summary>
    ''' Matches child elements by LocalName, so namespace prefixes are ignored. Unknown elements are
    ''' skipped, a missing element leaves the field as it was, and a repeated element overwrites the
    ''' earlier value. InnerText is assigned directly, so the string is converted implicitly to the
    ''' field's type, and text that the type can't accept throws at run time.
    ''' </summary>
    Public Sub ReadAASHTOLoadFactorToXML(ByRef wn As Xml.XmlNode, ByRef F As AASHTO_LoadFactor)

        For Each nd As Xml.XmlNode In wn.ChildNodes
            Select Case nd.LocalName

                Case "ValMax" : F.ValMax = nd.InnerText
                Case "ValMin" : F.ValMin = nd.InnerText


            End Select
        Next

    End Sub

    ''' <summary>
    ''' Takes a node list rather than a parent node, so the caller chooses which siblings are
    ''' scanned. Each element name picks the FS_Requirements member to fill, and names not listed
    ''' here are ignored.
    ''' </summary>
    Public Sub ReadFSrequirementsXML(ByRef wn As Xml.XmlNodeList, ByRef FS As FS_Requirements)

        For Each nd As Xml.XmlNode In wn
            Select Case nd.LocalName

                Case "FS_toe" : ReadFSoptionXML(nd, FS.FS_toe)
                Case "FS_toe_Length" : ReadFSoptionXML(nd, FS.FS_toe_Length)

                Case "FS_toe_Rotation" : ReadFSoptionXML(nd, FS.FS_toe_Rotation)
                Case "FS_toe_Passive" : ReadFSoptionXML(nd, FS.FS_toe_Passive)
                Case "FS_toe_Cantilever" : ReadFSoptionXML(nd, FS.FS_toe_Cantilever)
                Case "FS_toe_Circular" : ReadFSoptionXML(nd, FS.FS_toe_Circular)

                Case "FS_Basal" : ReadFSoptionXML(nd, FS.FS_Basal)
                Case "FS_Basal_Prandtl" : ReadFSoptionXML(nd, FS.FS_Basal_Prandtl)

                Case "FS_Basal_PrandtlCN" : ReadFSoptionXML(nd, FS.FS_Basal_PrandtlCN)
                Case "FS_Basal_Circular" : ReadFSoptionXML(nd, FS.FS_Basal_Circular)

                Case "FS_HYD" : ReadFSoptionXML(nd, FS.FS_HYD)

            End Select
        Next

    End Sub

    ''' <summary>
    ''' Same pattern as the load-factor reader. Only IsAvailable and FSval are read, and an element
    ''' that is absent leaves the matching field unchanged.
    ''' </summary>
    Public Sub ReadFSoptionXML(ByRef wn As Xml.XmlNode, ByRef FS As FS_option)

        For Each nd As Xml.XmlNode In wn.ChildNodes
            Select Case nd.LocalName

                Case "IsAvailable" : FS.IsAvailable = nd.InnerText
                Case "FSval" : FS.FSval = nd.InnerText


            End Select
        Next

    End Sub


    ''' <summary>
    ''' Dividing by phi: Kf is the reciprocal, so for phi = 0.8, Kf = 1.25 and an F_Fr of 1.0
    ''' becomes 1.25. A phi of 0 gives an infinite Kf, which turns factors to Infinity, or NaN where
    ''' the factor was 0. Load factors such as F_LV, F_LP, F_EQ and the favourable variants are not
    ''' touched. Calling this twice on the same case applies the scaling twice.
    ''' </summary>
    Public Sub SoilCodeCaseAdjustPHIresistances(ByRef s As SoilCodeCase, ByRef phi As Double)
        Dim Kf As Double = 1 / phi
        s.F_Fr = s.F_Fr * Kf
        s.F_C = s.F_C * Kf
        s.F_Su = s.F_Su * Kf

        s.F_ANCH_T = s.F_ANCH_T * Kf
        s.F_ANCH_P = s.F_ANCH_P * Kf


        s.F_Wall = s.F_Wall * Kf

        s.F_RES = s.F_RES * Kf


        s.F_Qskin = s.F_Qskin * Kf


        s.F_QskinNails = s.F_QskinNails * Kf

        s.F_QskinNailsTests = s.F_QskinNailsTests * Kf

        s.F_FrNailM = s.F_FrNailM * Kf

        s.F_CnailM = s.F_CnailM * Kf

        s.F_SuNailM = s.F_SuNailM * Kf


        s.F_PL = s.F_PL * Kf


        s.F_EksB = s.F_EksB * Kf

        s.F_Slope = s.F_Slope * Kf

        s.F_Bearing = s.F_Bearing * Kf

        s.F_Sliding = s.F_Sliding * Kf

        s.F_BearingMSE = s.F_BearingMSE * Kf

        'CHeck first if value should go up (1) or Down(-1)
        s.FS_SlopeMinRequired_0General = s.FS_SlopeMinRequired_0General * Kf

        s.FS_SlopeMinRequired_1Excavate = s.FS_SlopeMinRequired_1Excavate * Kf

        s.FS_SlopeMinRequired_2Temporary = s.FS_SlopeMinRequired_2Temporary * Kf

        s.FS_SlopeMinRequired_3Permanent = s.FS_SlopeMinRequired_3Permanent * Kf


        s.FS_SlopeMinRequired_4ExtremeEQK = s.FS_SlopeMinRequired_4ExtremeEQK * Kf


        s.FS_SlopeMinRequired_5ExtremeWater = s.FS_SlopeMinRequired_5ExtremeWater * Kf

        ' The reinforcement factors are multiplied by phi, not by Kf, so they move the opposite
        ' way. With phi = 0.8, an FS_SteelStrip_Static of 1.0 becomes 0.8.
        s.FS_SteelStrip_Static = s.FS_SteelStrip_Static * phi

        s.FS_SteelStrip_Eq = s.FS_SteelStrip_Eq * phi

        s.FS_SteelGrid_Static = s.FS_SteelGrid_Static * phi

        s.FS_SteelGrid_Eq = s.FS_SteelGrid_Eq * phi


        s.FS_Geosynthetics_Static = s.FS_Geosynthetics_Static * phi
        s.FS_Geosynthetics_Eq = s.FS_Geosynthetics_Eq * phi

        s.UseSoilReinf_FS_GEO = -s.UseSoilReinf_FS_GEO * phi
        s.FS_SoilReinforcementGeo = s.FS_SoilReinforcementGeo * phi
        s.FS_SoilReinforcementGeo_EQ = s.FS_SoilReinforcementGeo_EQ * phi


        ' Soil nail facing factors go back to the 1/phi direction, whatever the value of
        ' UseFS_STR_SoinNailFacing.
        s.FS_STR_SoilNailFacing = s.FS_STR_SoilNailFacing * Kf
        s.FS_STR_SoilNailFacingPermanent = s.FS_STR_SoilNailFacingPermanent * Kf


    End Sub


    ''' <summary>
    ''' Holds one named soil code. S carries its design cases, and the pile lists carry per-case
    ''' resistance factors. The Has flags say which optional groups are in use.
    ''' </summary>
    Public Class General_SoilCode
        Public Name As String
        Public S As New List(Of SoilCodeCase)
        Public PileR As New List(Of PileResistanceFactors)
        Public HasAASHTOdefs As Boolean
        Public PileR_AASHTO As New List(Of Pile_ResistaceFactorsAASHTO)
        Public HasGeneralCodeMode As Boolean
        Public GeneralCodeMode As Integer
        ''' <summary>
        ''' Defaults to Consequence_Resistances. The constants below are compile-time values, so
        ''' declaring them after this field is fine.
        ''' </summary>
        Public ConsequenceFactorType As Integer = Consequence_Resistances

        ''' <summary>
        ''' The three codes that ConsequenceFactorType is compared against, numbered 0 to 2.
        ''' </summary>
        Public Const Consequence_Resistances As Integer = 0
        Public Const Consequence_Loads As Integer = 1
        Public Const Consequence_LoadsAndDriveEarth As Integer = 2

        Public ConsequenceFactors As New List(Of ConsequenceFactor)

        Public HasEC72023PileSettings As Boolean = False
        Public PileFactorsEC7_2023 As New List(Of EC7_PileResistanceFactorSet)
        Public PileFactorsGammaRD As New EC7_GammaRD_Piles


        Public Sub New()


        End Sub
        ''' <summary>
        ''' A negative count leaves S empty. Any other count goes to ResetCases, so the case list
        ''' ends up one longer than nCASES.
        ''' </summary>
        Public Sub New(ByRef nCASES As Integer)
            If nCASES < 0 Then Exit Sub
            Me.ResetCases(nCASES)
        End Sub
        ''' <summary>
        ''' The loop runs from 0 to n inclusive, so n = 2 gives three fresh cases and n = -1 gives
        ''' an empty list. Existing cases are dropped first, which loses any values they held.
        ''' </summary>
        Public Sub ResetCases(ByRef n As Integer)
            Me.S.Clear()
            For i As Integer = 0 To n
                Me.S.Add(New SoilCodeCase)
            Next
        End Sub

        ''' <summary>
        ''' Like ResetCases, this builds n + 1 entries, each constructed with nFactors. The earlier
        ''' entries are cleared.
        ''' </summary>
        Public Sub RedimPileResistanceCases(n As Integer, ByRef nFactors As Integer)

            Me.PileR.Clear()
            For i As Integer = 0 To n
                PileR.Add(New PileResistanceFactors(nFactors))
            Next
        End Sub

        ''' <summary>
        ''' Inside the With block, unqualified S, PileR and PileR_AASHTO refer to this instance's
        ''' lists, while the dotted forms refer to the new copy. Swapping them would copy an empty
        ''' list or append to the source. Each element is copied through its own Clone, so editing
        ''' the copy's cases leaves this object's cases alone.
        ''' </summary>
        Public Function Clone() As General_SoilCode

            Dim SC As New General_SoilCode
            With SC
                .Name = Name
                .HasAASHTOdefs = Me.HasAASHTOdefs
                .HasGeneralCodeMode = Me.HasGeneralCodeMode

                .GeneralCodeMode = Me.GeneralCodeMode
                .ConsequenceFactorType = Me.ConsequenceFactorType
                For Each s2 As SoilCodeCase In S
                    .S.Add(s2.Clone)
                Next
                For Each p As PileResistanceFactors In PileR
                    .PileR.Add(p.Clone)
                Next
                For Each a As Pile_ResistaceFactorsAASHTO In PileR_AASHTO
                    .PileR_AASHTO.Add(a.Clone)
                Next

                For Each c As ConsequenceFactor In Me.ConsequenceFactors
                    .ConsequenceFactors.Add(c.Clone)
                Next
                SC.HasEC72023PileSettings = Me.HasEC72023PileSettings
                For Each a2 As EC7_PileResistanceFactorSet In Me.PileFactorsEC7_2023
                    SC.PileFactorsEC7_2023.Add(a2.Clone)
                Next

                ' Replaces the freshly constructed EC7_GammaRD_Piles in the copy with a clone of
                ' this one.
                SC.PileFactorsGammaRD = PileFactorsGammaRD.Clone

            End With
            Return SC
        End Function


    End Class

    ''' <summary>
    ''' A named phi value, kept in General_SoilCode.ConsequenceFactors and copied by Clone.
    ''' </summary>
    Public Class ConsequenceFactor
        Public Name As String
        Public PhiFactor As Double

        Public Sub New()

        End Sub
        Public Function Clone() As ConsequenceFactor
            Dim F As New ConsequenceFactor
            With F
                .Name = Me.Name
                .PhiFactor = Me.PhiFactor
            End With
            Return F
        End Function

        ''' <summary>
        ''' Returns an empty list, not Nothing, when L is Nothing. Each element is cloned, so the
        ''' result shares no ConsequenceFactor objects with L.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of ConsequenceFactor)) As List(Of ConsequenceFactor)
            Dim F As New List(Of ConsequenceFactor)
            If L Is Nothing Then Return F
            For Each fi As ConsequenceFactor In L
                F.Add(fi.Clone)

            Next
            Return F
        End Function
    End Class

    Partial Public Class SoilCodeCase
        ''' <summary>
        ''' Description of the case; it takes no part in the factor arithmetic shown here.
        ''' </summary>
        Public Name As String
        Public Description As String
        ''' <summary>
        ''' F_Fr, F_C and F_Su are among the factors that SoilCodeCaseAdjustPHIresistances
        ''' multiplies by 1/phi.
        ''' </summary>
        Public F_Fr As Double 'friction soil
        Public F_C As Double
        Public F_Su As Double

        ''' <summary>
        ''' Load factors, which the phi adjustment leaves unchanged.
        ''' </summary>
        Public F_LV As Double 'vertical loads
        Public F_LP As Double 'horizontal (parallel with the wall )



        Public F_LVfavor As Double 'vertical loads
        Public F_LPfavor As Double 'horizontal (parallel with the wall )


        Public F_EQ As Double ' EQ loads (usually 70%)

        Public F_ANCH_T As Double 'USED FOR CONSOLIDATION RESISTANCE
        Public F_ANCH_P As Double 'TEMP PERMANENT


        Public F_Wall As Double 'for D-wall
        Public F_gSTAB As Double 'advised but can NOT BE SMALLER than 1.05
        Public F_gDSTAB As Double 'destabilizing moment ( SF RECOMMENANDS MIN 1.1)

        Public F_RES As Double 'for any concrete element

        Public F_WaterDR As Double
        Public F_WaterRES As Double

        Public F_HYDgSTAB As Double
        Public F_HYDgDST As Double

        Public F_DriveEarth As Double

        ''' <summary>
        ''' Switches that choose how the factors are applied elsewhere. None of them is read by the
        ''' routines shown here.
        ''' </summary>
        Public UseWallFS As Boolean
        Public UseGlobalMultiplierInParatie As Boolean
        Public UseGlobalMultiplierInLEM As Boolean
        Public FEM_GlobalMultiplierMode As Integer
        Public FS_EffectActionsLEM As Double
        Public AllowFSgeoUSER As Boolean
        Public IsService As Boolean

        Public F_Qskin As Double  'CAISSON SKIN RESISTANCE (GEOTECHNICAL)!!

        Public F_QskinNails As Double   'NAIL SKIN RESISTANCE F_Qskin FR
        Public F_QskinNailsTests As Double   'NAIL SKIN RESISTANCE F_Qskin FR

        'new case for nails
        Public F_FrNailM As Double
        Public F_CnailM As Double
        Public F_SuNailM As Double


        Public F_PL As Double 'NAIL PULLOUT RESISTANCE (geotechnical)

        ' STEIFFNESS
        Public F_EksB As Double

        ''' <summary>
        ''' Integer selectors, not factors, so the phi scaling does not apply to them.
        ''' </summary>
        Public RcombPiles As Integer
        Public RcombHelical As Integer

        Public F_Slope As Double
        Public F_Bearing As Double
        Public F_BearingMSE As Double
        Public F_Sliding As Double

        Public UseCustomGravityWallFactors As Boolean
        Public F_gWall_Bearing As Double
        Public F_gWall_Sliding As Double


        Public F_gBackFill_Bearing As Double
        Public F_gBackFill_Sliding As Double

        Public UseOnlyInSlope As Boolean
        Public UseInSlope As Boolean

        Public LinkCaseToSpecificSlopeCase As Boolean
        Public SlopeLinkCase As Integer

        Public UseFS_STR_Nails As Boolean
        Public FS_STR_NAILS As Double

        Public UseCustomFS_DriveActive As Boolean
        Public FS_DriveActive As Double

        Public UseCustomFS_DriveAtRest As Boolean
        Public FS_DriveAtRest As Double

        ''' <summary>
        ''' The six minimum slope FS values below are all divided by phi during adjustment, whether
        ''' or not this flag is set.
        ''' </summary>
        Public HasFSslopeRequirements As Boolean
        Public FS_SlopeMinRequired_0General As Double
        Public FS_SlopeMinRequired_1Excavate As Double
        Public FS_SlopeMinRequired_2Temporary As Double
        Public FS_SlopeMinRequired_3Permanent As Double
        Public FS_SlopeMinRequired_4ExtremeEQK As Double
        Public FS_SlopeMinRequired_5ExtremeWater As Double

        '/// PHI REINFORCEMENTS
        Public UseSoilReinf_FS As Boolean
        ''' <summary>
        ''' Static and earthquake pairs for each reinforcement type. These are multiplied by phi,
        ''' not divided by it.
        ''' </summary>
        Public FS_SteelStrip_Static As Double
        Public FS_SteelStrip_Eq As Double

        Public FS_SteelGrid_Static As Double
        Public FS_SteelGrid_Eq As Double

        Public FS_Geosynthetics_Static As Double
        Public FS_Geosynthetics_Eq As Double

        ''' <summary>
        ''' Declared Boolean, yet SoilCodeCaseAdjustPHIresistances applies arithmetic to it, so its
        ''' stored value after adjustment depends on implicit Boolean and number conversion.
        ''' </summary>
        Public UseSoilReinf_FS_GEO As Boolean '25 to seperate calc for geo grids in design reports!
        Public FS_SoilReinforcementGeo As Double  'I-10 (soil reinforcement (tension rup or pull out)=  PHy             1.2
        Public FS_SoilReinforcementGeo_EQ As Double '+eq

        Public DivideRatEnd As Boolean
        '//////////////////////////////
        'special case for soil nail wall steps shear 20130520
        Public UseFS_STR_SoinNailFacing As Boolean

        Public FS_STR_SoilNailFacing As Double
        Public FS_STR_SoilNailFacingPermanent As Double

        '///////////////////////////
        Public DoNotUseNetWaterMethod As Boolean
        Public UseSlopeFactorForTiebackShear As Boolean
        Public SlopeFactorForTiebackShear As Double
        Public IgnoreNormalTiebackAtWall As Boolean

        'not implemented for service state
        Public HasFSrecommendations As Boolean
        ''' <summary>
        ''' Has the FS_Requirements type that ReadFSrequirementsXML fills, one FS_option per
        ''' recognised element name.
        ''' </summary>
        Public FSrecommend As FS_Requirements

        Public UseExtendedAASHTOdefinitions As Boolean

        ''' <summary>
        ''' Each AASHTO_LoadFactor carries ValMax and ValMin, the two fields
        ''' ReadAASHTOLoadFactorToXML reads. None of these load factors is changed by the phi
        ''' adjustment.
        ''' </summary>
        Public FS_DeadLoad As AASHTO_LoadFactor
        Public FS_LiveLoad As AASHTO_LoadFactor
        Public FS_EQ As AASHTO_LoadFactor
        Public FS_CR As AASHTO_LoadFactor
        Public FS_DW As AASHTO_LoadFactor
        Public FS_DDRAG As AASHTO_LoadFactor

        Public FS_EH As AASHTO_LoadFactor
        Public FS_EL As AASHTO_LoadFactor
        Public FS_ES As AASHTO_LoadFactor
        Public FS_EV As AASHTO_LoadFactor
        Public FS_PS As AASHTO_LoadFactor
        Public FS_SH As AASHTO_LoadFactor

        Public FS_BR As AASHTO_LoadFactor
        Public FS_CE As AASHTO_LoadFactor
        Public FS_CT As AASHTO_LoadFactor
        Public FS_CV As AASHTO_LoadFactor
        Public FS_FR As AASHTO_LoadFactor
        Public FS_IC As AASHTO_LoadFactor 'Ice loa

        Public FS_IM As AASHTO_LoadFactor
        Public FS_LS As AASHTO_LoadFactor
        Public FS_PL As AASHTO_LoadFactor

        Public FS_SE As AASHTO_LoadFactor

        Public FS_TG As AASHTO_LoadFactor
        Public FS_TU As AASHTO_LoadFactor
        Public FS_WA As AASHTO_LoadFactor


        Public FS_WL As AASHTO_LoadFactor
        Public FS_WS As AASHTO_LoadFactor

        ''' <summary>
        ''' This flag and the ones that follow gate groups of extra AASHTO_LoadFactor fields that
        ''' share the same max/min layout.
        ''' </summary>
        Public HasExtendedBS_6349_definitions As Boolean
        Public FS_WT As AASHTO_LoadFactor
        Public FS_WV As AASHTO_LoadFactor

        Public FS_FA_T As AASHTO_LoadFactor
        Public FS_FA_C As AASHTO_LoadFactor
        Public FS_FA_L As AASHTO_LoadFactor
        Public FS_FA_B As AASHTO_LoadFactor

        Public FS_BT_D As AASHTO_LoadFactor
        Public FS_MR As AASHTO_LoadFactor
        Public FS_MR_E As AASHTO_LoadFactor
        Public FS_TH As AASHTO_LoadFactor
        Public FS_SNOW As AASHTO_LoadFactor
        Public FS_CRANE_LL As AASHTO_LoadFactor
        Public FS_CRANE_DL As AASHTO_LoadFactor
        Public UseActiveFactorBelowExcavation As Boolean
        Public HasAdditionalPHIforNonRedundantPiles As Boolean
        ''' <summary>
        ''' Kept as its own value. The phi adjustment does not scale it, so it is not folded into
        ''' the other resistance factors.
        ''' </summary>
        Public PHI_NON_REDUNDANT_PILES As Double 'additional safety factor for single piles 0.9

        'see 6349
        Public FS_ICA As AASHTO_LoadFactor
        Public FS_BL As AASHTO_LoadFactor

        Public HasAccidentalEC7 As Boolean
        Public FS_AccidentalEC7 As AASHTO_LoadFactor

        Public HasFloodFactor As Boolean
        Public FS_FLOOD_COASTAL As AASHTO_LoadFactor
        Public FS_FLOOD_NONCOASTAL As AASHTO_LoadFactor
        Public HasOverstress As Boolean
        Public Overstress As Double


        ''' <summary>
        ''' An integer mode selector for pile capacity, stored as a plain code with no scaling.
        ''' </summary>
        Public RiskBasedMethodForPileCapacity As Integer

        ''' <summary>
        ''' The AS1170 group reuses the AASHTO_LoadFactor max/min pair for each live-load and flood
        ''' category.
        ''' </summary>
        Public HasAS1170Factors As Boolean
        Public FS_AS1170_FLOORS_DISTRIBUTED As AASHTO_LoadFactor
        Public FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER As AASHTO_LoadFactor

        Public FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT As AASHTO_LoadFactor
        Public FS_AS1170_ROOFS_DISTRIBUTED_OTHER As AASHTO_LoadFactor

        Public FS_AS1170_FLOORS_CONCENTRATED As AASHTO_LoadFactor
        Public FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC As AASHTO_LoadFactor

        Public FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT As AASHTO_LoadFactor
        Public FS_AS1170_ROOFS_CONCENTRATED_OTHER As AASHTO_LoadFactor
        Public FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES As AASHTO_LoadFactor

        Public FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT As AASHTO_LoadFactor
        Public FS_AS1170_Flp_WellDefined As AASHTO_LoadFactor
        Public FS_AS1170_Flp_NotWellDefined As AASHTO_LoadFactor

        'flood
        Public FS_AS1170_FPND As AASHTO_LoadFactor
        Public FS_AS1170_FeU As AASHTO_LoadFactor
        Public FS_AS1170_Fe As AASHTO_LoadFactor

        'also see AASHTO_LoadFactor ..new class

    End Class

End Module
End Namespace
