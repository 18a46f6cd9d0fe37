' Serializes one soil code case (its factors of safety, option flags and max/min load factor
' pairs) into an XmlWriter as a single SoilCodeCase element. WriteSoilCodeCaseToXML opens that
' element and tags it with the caller's ID. It writes the scalar settings as text child elements,
' passes the recommendation block to WriteFSrequirementsToXML, and hands each paired load factor
' to WriteAASHTOLoadFactorToXML. One writer is passed by reference through every call and must sit
' where an element may start. The element names and their sequence define the XML produced, so
' adding or renaming a property means editing the matching call here.
Imports DEEPEX.USMath
Imports System.Xml
Imports DEEPEX2014.NodeComponents
Imports System.Runtime.Serialization.Formatters.Binary

Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    ''' <summary>
    ''' Emits the whole case in one pass and reads S without changing it. The ByRef parameters are
    ''' never reassigned, so the caller's variables stay as they were.
    ''' </summary>
    Public Sub WriteSoilCodeCaseToXML(ByRef w As XmlWriter, ByRef S As SoilCodeCase, ByRef ID As String)
        ' Each WriteStartElement here is closed by a matching WriteEndElement, so nesting stays
        ' balanced when the routine finishes normally. There is no Try/Finally, though, so an
        ' exception partway through leaves SoilCodeCase open in the writer.
        w.WriteStartElement("SoilCodeCase")
        ' XmlWriter accepts attributes only before any child content is written, so the ID
        ' attribute has to come directly after the start tag.
        w.WriteAttributeString("ID", ID)
        ' Properties that are not strings are turned into text by Visual Basic's implicit
        ' conversion. Booleans become True/False, and numbers are formatted with the current
        ' culture.
        w.WriteElementString("Name", S.Name)
        w.WriteElementString("Description", S.Description)
        w.WriteElementString("F_Fr", S.F_Fr)
        w.WriteElementString("F_C", S.F_C)
        w.WriteElementString("F_Su", S.F_Su)
        w.WriteElementString("F_LV", S.F_LV)
        w.WriteElementString("F_LP", S.F_LP)
        w.WriteElementString("F_LVfavor", S.F_LVfavor)
        w.WriteElementString("F_LPfavor", S.F_LPfavor)
        w.WriteElementString("F_EQ", S.F_EQ)
        w.WriteElementString("F_ANCH_T", S.F_ANCH_T)
        w.WriteElementString("F_ANCH_P", S.F_ANCH_P)
        w.WriteElementString("F_Wall", S.F_Wall)
        w.WriteElementString("F_gSTAB", S.F_gSTAB)
        w.WriteElementString("F_gDSTAB", S.F_gDSTAB)
        w.WriteElementString("F_RES", S.F_RES)
        w.WriteElementString("F_WaterDR", S.F_WaterDR)
        w.WriteElementString("F_WaterRES", S.F_WaterRES)
        w.WriteElementString("F_HYDgSTAB", S.F_HYDgSTAB)
        w.WriteElementString("F_HYDgDST", S.F_HYDgDST)
        w.WriteElementString("F_DriveEarth", S.F_DriveEarth)
        ' From here on the flags are written next to the values they switch on, for example
        ' UseWallFS before the wall-related factors.
        w.WriteElementString("UseWallFS", S.UseWallFS)
        w.WriteElementString("UseGlobalMultiplierInParatie", S.UseGlobalMultiplierInParatie)
        w.WriteElementString("UseGlobalMultiplierInLEM", S.UseGlobalMultiplierInLEM)
        w.WriteElementString("FEM_GlobalMultiplierMode", S.FEM_GlobalMultiplierMode)
        w.WriteElementString("FS_EffectActionsLEM", S.FS_EffectActionsLEM)
        w.WriteElementString("AllowFSgeoUSER", S.AllowFSgeoUSER)
        w.WriteElementString("IsService", S.IsService)
        w.WriteElementString("F_Qskin", S.F_Qskin)
        w.WriteElementString("F_QskinNails", S.F_QskinNails)
        w.WriteElementString("F_QskinNailsTests", S.F_QskinNailsTests)
        w.WriteElementString("F_FrNailM", S.F_FrNailM)
        w.WriteElementString("F_CnailM", S.F_CnailM)
        w.WriteElementString("F_SuNailM", S.F_SuNailM)
        w.WriteElementString("F_PL", S.F_PL)
        w.WriteElementString("F_EksB", S.F_EksB)
        w.WriteElementString("RcombPiles", S.RcombPiles)
        w.WriteElementString("RcombHelical", S.RcombHelical)
        w.WriteElementString("F_Slope", S.F_Slope)
        w.WriteElementString("F_Bearing", S.F_Bearing)
        w.WriteElementString("F_Sliding", S.F_Sliding)
        w.WriteElementString("F_BearingMSE", S.F_BearingMSE)

        ' The gravity-wall group starts with its enabling flag and then writes the wall and
        ' backfill factors, each for bearing and for sliding.
        w.WriteElementString("UseCustomGravityWallFactors", S.UseCustomGravityWallFactors)
        w.WriteElementString("F_gWall_Bearing", S.F_gWall_Bearing)
        w.WriteElementString("F_gWall_Sliding", S.F_gWall_Sliding)
        w.WriteElementString("F_gBackFill_Bearing", S.F_gBackFill_Bearing)
        w.WriteElementString("F_gBackFill_Sliding", S.F_gBackFill_Sliding)

        ' The slope usage flags and the linked slope case are written as plain values, and nothing
        ' here checks whether they are consistent with each other.
        w.WriteElementString("UseOnlyInSlope", S.UseOnlyInSlope)
        w.WriteElementString("UseInSlope", S.UseInSlope)
        w.WriteElementString("LinkCaseToSpecificSlopeCase", S.LinkCaseToSpecificSlopeCase)
        w.WriteElementString("SlopeLinkCase", S.SlopeLinkCase)
        w.WriteElementString("UseFS_STR_Nails", S.UseFS_STR_Nails)
        w.WriteElementString("FS_STR_NAILS", S.FS_STR_NAILS)

        ' Each custom drive factor is preceded by its own Use flag, and the value is written
        ' whether the flag is on or off.
        w.WriteElementString("UseCustomFS_DriveActive", S.UseCustomFS_DriveActive)
        w.WriteElementString("FS_DriveActive", S.FS_DriveActive)
        w.WriteElementString("UseCustomFS_DriveAtRest", S.UseCustomFS_DriveAtRest)
        w.WriteElementString("FS_DriveAtRest", S.FS_DriveAtRest)
        ' slope Factors of Safety
        w.WriteElementString("HasFSslopeRequirements", S.HasFSslopeRequirements)
        ' The six minimum slope factor elements carry their category index in the name, running
        ' from 0 (general) to 5 (extreme water).
        w.WriteElementString("FS_SlopeMinRequired_0General", S.FS_SlopeMinRequired_0General)
        w.WriteElementString("FS_SlopeMinRequired_1Excavate", S.FS_SlopeMinRequired_1Excavate)
        w.WriteElementString("FS_SlopeMinRequired_2Temporary", S.FS_SlopeMinRequired_2Temporary)
        w.WriteElementString("FS_SlopeMinRequired_3Permanent", S.FS_SlopeMinRequired_3Permanent)
        w.WriteElementString("FS_SlopeMinRequired_4ExtremeEQK", S.FS_SlopeMinRequired_4ExtremeEQK)
        w.WriteElementString("FS_SlopeMinRequired_5ExtremeWater", S.FS_SlopeMinRequired_5ExtremeWater)
        w.WriteElementString("UseSoilReinf_FS", S.UseSoilReinf_FS)
        w.WriteElementString("FS_SteelStrip_Static", S.FS_SteelStrip_Static)
        w.WriteElementString("FS_SteelStrip_Eq", S.FS_SteelStrip_Eq)
        w.WriteElementString("FS_SteelGrid_Static", S.FS_SteelGrid_Static)
        w.WriteElementString("FS_SteelGrid_Eq", S.FS_SteelGrid_Eq)
        w.WriteElementString("FS_Geosynthetics_Static", S.FS_Geosynthetics_Static)
        w.WriteElementString("FS_Geosynthetics_Eq", S.FS_Geosynthetics_Eq)
        w.WriteElementString("DivideRatEnd", S.DivideRatEnd)
        w.WriteElementString("UseFS_STR_SoinNailFacing", S.UseFS_STR_SoinNailFacing)
        w.WriteElementString("FS_STR_SoilNailFacing", S.FS_STR_SoilNailFacing)
        w.WriteElementString("FS_STR_SoilNailFacingPermanent", S.FS_STR_SoilNailFacingPermanent)
        w.WriteElementString("DoNotUseNetWaterMethod", S.DoNotUseNetWaterMethod)
        w.WriteElementString("UseSlopeFactorForTiebackShear", S.UseSlopeFactorForTiebackShear)
        w.WriteElementString("SlopeFactorForTiebackShear", S.SlopeFactorForTiebackShear)
        w.WriteElementString("IgnoreNormalTiebackAtWall", S.IgnoreNormalTiebackAtWall)

        ' The flag is written first, and the requirement block follows whatever the flag's value,
        ' under the element name FSrequirementsToXML receives as "FSrecommend".
        w.WriteElementString("HasFSrecommendations", S.HasFSrecommendations)
        WriteFSrequirementsToXML(w, S.FSrecommend, "FSrecommend", "min vals")
        'general 1
        w.WriteElementString("UseExtendedAASHTOdefinitions", S.UseExtendedAASHTOdefinitions)
        w.WriteElementString("HasExtendedBS_6349_definitions", S.HasExtendedBS_6349_definitions)

        ' Example: if FS_DeadLoad has ValMax 1.25 and ValMin 0.9, the output is <FS_DeadLoad
        ' ID="factors"><ValMax>1.25</ValMax><ValMin>0.9</ValMin></FS_DeadLoad>.
        WriteAASHTOLoadFactorToXML(w, S.FS_DeadLoad, "FS_DeadLoad")
        WriteAASHTOLoadFactorToXML(w, S.FS_LiveLoad, "FS_LiveLoad")
        WriteAASHTOLoadFactorToXML(w, S.FS_EQ, "FS_EQ")
        'general 2
        WriteAASHTOLoadFactorToXML(w, S.FS_CR, "FS_CR")
        WriteAASHTOLoadFactorToXML(w, S.FS_DW, "FS_DW")
        WriteAASHTOLoadFactorToXML(w, S.FS_DDRAG, "FS_DDRAG")
        WriteAASHTOLoadFactorToXML(w, S.FS_EH, "FS_EH")
        WriteAASHTOLoadFactorToXML(w, S.FS_EL, "FS_EL")
        WriteAASHTOLoadFactorToXML(w, S.FS_ES, "FS_ES")
        WriteAASHTOLoadFactorToXML(w, S.FS_EV, "FS_EV")
        WriteAASHTOLoadFactorToXML(w, S.FS_PS, "FS_PS")
        WriteAASHTOLoadFactorToXML(w, S.FS_SH, "FS_SH")
        'general 3
        WriteAASHTOLoadFactorToXML(w, S.FS_BR, "FS_BR")
        WriteAASHTOLoadFactorToXML(w, S.FS_CE, "FS_CE")
        WriteAASHTOLoadFactorToXML(w, S.FS_CT, "FS_CT")
        WriteAASHTOLoadFactorToXML(w, S.FS_CV, "FS_CV")
        WriteAASHTOLoadFactorToXML(w, S.FS_FR, "FS_FR")
        WriteAASHTOLoadFactorToXML(w, S.FS_IC, "FC_IC")
        WriteAASHTOLoadFactorToXML(w, S.FS_IM, "FS_IM")
        WriteAASHTOLoadFactorToXML(w, S.FS_LS, "FS_LS")
        WriteAASHTOLoadFactorToXML(w, S.FS_PL, "FS_PL")
        WriteAASHTOLoadFactorToXML(w, S.FS_SE, "FS_SE")
        WriteAASHTOLoadFactorToXML(w, S.FS_TG, "FS_TG")
        WriteAASHTOLoadFactorToXML(w, S.FS_TU, "FS_TU")
        WriteAASHTOLoadFactorToXML(w, S.FS_WA, "FS_WA")
        WriteAASHTOLoadFactorToXML(w, S.FS_WL, "FS_WL")
        WriteAASHTOLoadFactorToXML(w, S.FS_WS, "FS_WS")

        w.WriteElementString("HasExtendedBS_6349_definitions", S.HasExtendedBS_6349_definitions)
        WriteAASHTOLoadFactorToXML(w, S.FS_WT, "FS_WT")
        WriteAASHTOLoadFactorToXML(w, S.FS_WV, "FS_WV")

        ' The FA group uses suffixes T, C, L and B, and each suffix is written as its own paired
        ' element.
        WriteAASHTOLoadFactorToXML(w, S.FS_FA_T, "FS_FA_T")
        WriteAASHTOLoadFactorToXML(w, S.FS_FA_C, "FS_FA_C")
        WriteAASHTOLoadFactorToXML(w, S.FS_FA_L, "FS_FA_L")
        WriteAASHTOLoadFactorToXML(w, S.FS_FA_B, "FS_FA_B")

        WriteAASHTOLoadFactorToXML(w, S.FS_BT_D, "FS_BT_D")

        WriteAASHTOLoadFactorToXML(w, S.FS_MR, "FS_MR")
        WriteAASHTOLoadFactorToXML(w, S.FS_MR_E, "FS_MR_E")
        WriteAASHTOLoadFactorToXML(w, S.FS_TH, "FS_TH")
        WriteAASHTOLoadFactorToXML(w, S.FS_SNOW, "FS_SNOW")
        WriteAASHTOLoadFactorToXML(w, S.FS_CRANE_DL, "FS_CRANE_DL")
        WriteAASHTOLoadFactorToXML(w, S.FS_CRANE_LL, "FS_CRANE_LL")
        ' The geotechnical reinforcement factors are scalars, unlike the paired load factors
        ' around them, so they go through WriteElementString directly.
        w.WriteElementString("UseSoilReinf_FS_GEO", S.UseSoilReinf_FS_GEO)
        w.WriteElementString("FS_SoilReinforcementGeo", S.FS_SoilReinforcementGeo)
        w.WriteElementString("FS_SoilReinforcementGeo_EQ", S.FS_SoilReinforcementGeo_EQ)
        ' The accidental factor is written as a pair even when its flag is off, so the element is
        ' always present in the output.
        w.WriteElementString("HasAccidentalEC7", S.HasAccidentalEC7)
        WriteAASHTOLoadFactorToXML(w, S.FS_AccidentalEC7, "FS_ACCIDENTALEC7")

        ' The coastal and non-coastal flood factors share the single HasFloodFactor flag.
        w.WriteElementString("HasFloodFactor", S.HasFloodFactor)
        WriteAASHTOLoadFactorToXML(w, S.FS_FLOOD_COASTAL, "FS_FLOOD_COASTAL")
        WriteAASHTOLoadFactorToXML(w, S.FS_FLOOD_NONCOASTAL, "FS_FLOOD_NONCOASTAL")

        ' Overstress is a single value that HasOverstress gates, and both are always emitted.
        w.WriteElementString("HasOverstress", S.HasOverstress)
        w.WriteElementString("Overstress", S.Overstress)

        w.WriteElementString("RiskBasedMethodForPileCapacity", S.RiskBasedMethodForPileCapacity)

        ' The AS1170 group writes ten paired elements after its flag. Each tag matches its
        ' property name exactly.
        w.WriteElementString("HasAS1170Factors", S.HasAS1170Factors)
        WriteAASHTOLoadFactorToXML(w, S.FS_AS1170_FLOORS_DISTRIBUTED, "FS_AS1170_FLOORS_DISTRIBUTED")
        WriteAASHTOLoadFactorToXML(w, S.FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER, "FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER")
        WriteAASHTOLoadFactorToXML(w, S.FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT, "FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT")
        WriteAASHTOLoadFactorToXML(w, S.FS_AS1170_ROOFS_DISTRIBUTED_OTHER, "FS_AS1170_ROOFS_DISTRIBUTED_OTHER")
        WriteAASHTOLoadFactorToXML(w, S.FS_AS1170_FLOORS_CONCENTRATED, "FS_AS1170_FLOORS_CONCENTRATED")
        WriteAASHTOLoadFactorToXML(w, S.FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC, "FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC")
        WriteAASHTOLoadFactorToXML(w, S.FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT, "FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT")
        WriteAASHTOLoadFactorToXML(w, S.FS_AS1170_ROOFS_CONCENTRATED_OTHER, "FS_AS1170_ROOFS_CONCENTRATED_OTHER")
        WriteAASHTOLoadFactorToXML(w, S.FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES, "FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES")
        WriteAASHTOLoadFactorToXML(w, S.FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT, "FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT")
        ' This closes SoilCodeCase and leaves the writer positioned after it, so the caller can
        ' write the next case or a sibling element.
        w.WriteEndElement() 'SoilCodeCase
    End Sub


    ''' <summary>
    ''' Writes one max/min factor pair as an element named by GENNAME. It is used both for the
    ''' AASHTO factors and for other code families such as AS1170 and flood.
    ''' </summary>
    Public Sub WriteAASHTOLoadFactorToXML(ByRef w As XmlWriter, ByRef F As AASHTO_LoadFactor, ByRef GENNAME As String)
        ' Every pair element carries the same fixed ID attribute, "factors", which sets pair
        ' elements apart from the case's own caller-supplied ID.
        w.WriteStartElement(GENNAME) : w.WriteAttributeString("ID", "factors")
        ' ValMax is always written before ValMin, so any consumer that reads them in order sees
        ' that sequence.
        w.WriteElementString("ValMax", F.ValMax)
        w.WriteElementString("ValMin", F.ValMin)
        ' This closes the GENNAME element, so a call adds exactly one complete element and leaves
        ' the writer's nesting depth unchanged.
        w.WriteEndElement()
    End Sub
End Module
End Namespace
