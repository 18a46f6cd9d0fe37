' Fills a SoilCodeCase from one XML element by walking that element's direct children and matching
' each child's local name against a fixed list of tags. Plain settings are copied from the child's
' inner text into the field of the same name, relying on Visual Basic's implicit conversion to the
' field's type. Grouped settings go to ReadFSrequirementsXML and ReadAASHTOLoadFactorToXML, which
' fill the nested member passed to them. Only the three soil reinforcement geo settings are reset
' before the loop, so every other field keeps whatever S already held when the XML has no matching
' child.
Imports DeepEx2014.MOD_SoilCodes
Imports System.Xml
Imports Newtonsoft.Json
Imports DeepEx.usrFunctions
Imports System.Reflection

Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    ''' <summary>
    ''' wn is the element that holds one code case, and S is the target. S is passed ByRef, so the
    ''' caller sees every assignment whether SoilCodeCase is a structure or a class. Nothing is
    ''' returned, and no validation is done beyond what the conversions themselves enforce.
    ''' </summary>
    Public Sub ReadSoilCodeCaseXML(ByRef wn As XmlNode, ByRef S As SoilCodeCase)
        ' These three defaults are set before any child is read, so a later matching element still
        ' overrides them. If the XML has no UseSoilReinf_FS_GEO or FS_SoilReinforcementGeo
        ' element, S ends with the flag off and both multipliers at 1.0, instead of values left
        ' over from an earlier use of S.
        S.UseSoilReinf_FS_GEO = False
        S.FS_SoilReinforcementGeo = 1.0#
        S.FS_SoilReinforcementGeo_EQ = 1.0#
        ' Only direct children are visited, and their order does not matter. If the same tag
        ' appears twice, the later one wins because it simply overwrites the field. Nested
        ' elements are reached only through the helper calls below.
        For Each wc As XmlNode In wn.ChildNodes
            ' LocalName drops any namespace prefix, so a prefixed tag such as x:Name still matches
            ' the plain "Name" case.
            Dim name As String = wc.LocalName
            ' There is no Case Else, so an element whose name is not listed here is skipped
            ' without error. The tag strings must stay exactly as written, because saved files are
            ' matched against this literal text.
            Select Case name
                Case "Name"
                    S.Name = wc.InnerText
                Case "Description"
                    S.Description = wc.InnerText
                Case "F_Fr"
                    ' For fields that are not strings, InnerText is converted implicitly on
                    ' assignment. Text that cannot be converted to the field's type, including an
                    ' empty element, throws and ends the read partway, leaving the fields assigned
                    ' so far in place.
                    S.F_Fr = wc.InnerText
                Case "F_C"
                    S.F_C = wc.InnerText
                Case "F_Su"
                    S.F_Su = wc.InnerText
                Case "F_LV"
                    S.F_LV = wc.InnerText
                Case "F_LP"
                    S.F_LP = wc.InnerText
                Case "F_LVfavor"
                    S.F_LVfavor = wc.InnerText
                Case "F_LPfavor"
                    S.F_LPfavor = wc.InnerText
                Case "F_EQ"
                    S.F_EQ = wc.InnerText
                Case "F_ANCH_T"
                    S.F_ANCH_T = wc.InnerText
                Case "F_ANCH_P"
                    S.F_ANCH_P = wc.InnerText
                Case "F_Wall"
                    S.F_Wall = wc.InnerText
                Case "F_gSTAB"
                    S.F_gSTAB = wc.InnerText
                Case "F_gDSTAB"
                    S.F_gDSTAB = wc.InnerText
                Case "F_RES"
                    S.F_RES = wc.InnerText
                Case "F_WaterDR"
                    S.F_WaterDR = wc.InnerText
                Case "F_WaterRES"
                    S.F_WaterRES = wc.InnerText
                Case "F_HYDgSTAB"
                    S.F_HYDgSTAB = wc.InnerText
                Case "F_HYDgDST"
                    S.F_HYDgDST = wc.InnerText
                Case "F_DriveEarth"
                    S.F_DriveEarth = wc.InnerText
                Case "UseWallFS"
                    ' Flag elements take the same path as numbers: text such as "True" or "False"
                    ' is converted to the flag's type by the implicit conversion, and anything
                    ' unrecognised throws.
                    S.UseWallFS = wc.InnerText
                Case "UseGlobalMultiplierInParatie"
                    S.UseGlobalMultiplierInParatie = wc.InnerText
                Case "UseGlobalMultiplierInLEM"
                    S.UseGlobalMultiplierInLEM = wc.InnerText
                Case "FEM_GlobalMultiplierMode"
                    S.FEM_GlobalMultiplierMode = wc.InnerText
                Case "FS_EffectActionsLEM"
                    S.FS_EffectActionsLEM = wc.InnerText
                Case "AllowFSgeoUSER"
                    S.AllowFSgeoUSER = wc.InnerText
                Case "IsService"
                    S.IsService = wc.InnerText
                Case "F_Qskin"
                    S.F_Qskin = wc.InnerText
                Case "F_QskinNails"
                    S.F_QskinNails = wc.InnerText
                Case "F_QskinNailsTests"
                    S.F_QskinNailsTests = wc.InnerText
                Case "F_FrNailM"
                    S.F_FrNailM = wc.InnerText
                Case "F_CnailM"
                    S.F_CnailM = wc.InnerText
                Case "F_SuNailM"
                    S.F_SuNailM = wc.InnerText
                Case "F_PL"
                    S.F_PL = wc.InnerText
                Case "F_EksB"
                    S.F_EksB = wc.InnerText
                Case "RcombPiles"
                    S.RcombPiles = wc.InnerText
                Case "RcombHelical"
                    S.RcombHelical = wc.InnerText
                Case "F_Slope"
                    S.F_Slope = wc.InnerText
                Case "F_Bearing"
                    S.F_Bearing = wc.InnerText
                Case "F_BearingMSE"
                    S.F_BearingMSE = wc.InnerText
                Case "F_Sliding"
                    S.F_Sliding = wc.InnerText
                Case "UseCustomGravityWallFactors"
                    S.UseCustomGravityWallFactors = wc.InnerText
                Case "F_gWall_Bearing"
                    S.F_gWall_Bearing = wc.InnerText
                Case "F_gWall_Sliding"
                    S.F_gWall_Sliding = wc.InnerText
                Case "F_gBackFill_Bearing"
                    S.F_gBackFill_Bearing = wc.InnerText
                Case "F_gBackFill_Sliding"
                    S.F_gBackFill_Sliding = wc.InnerText
                Case "UseOnlyInSlope"
                    S.UseOnlyInSlope = wc.InnerText
                Case "UseInSlope"
                    S.UseInSlope = wc.InnerText
                Case "LinkCaseToSpecificSlopeCase"
                    S.LinkCaseToSpecificSlopeCase = wc.InnerText
                Case "SlopeLinkCase"
                    S.SlopeLinkCase = wc.InnerText
                Case "UseFS_STR_Nails"
                    S.UseFS_STR_Nails = wc.InnerText
                Case "FS_STR_NAILS"
                    S.FS_STR_NAILS = wc.InnerText
                Case "UseCustomFS_DriveActive"
                    S.UseCustomFS_DriveActive = wc.InnerText
                Case "FS_DriveActive"
                    S.FS_DriveActive = wc.InnerText
                Case "UseCustomFS_DriveAtRest"
                    S.UseCustomFS_DriveAtRest = wc.InnerText
                Case "FS_DriveAtRest"
                    S.FS_DriveAtRest = wc.InnerText
                Case "HasFSslopeRequirements"
                    ' The HasFSslopeRequirements flag and the six minimum slope factors that
                    ' follow are read independently. A file can carry the factors with the flag
                    ' off, and this reader stores both as given.
                    S.HasFSslopeRequirements = wc.InnerText
                Case "FS_SlopeMinRequired_0General"
                    S.FS_SlopeMinRequired_0General = wc.InnerText
                Case "FS_SlopeMinRequired_1Excavate"
                    S.FS_SlopeMinRequired_1Excavate = wc.InnerText
                Case "FS_SlopeMinRequired_2Temporary"
                    S.FS_SlopeMinRequired_2Temporary = wc.InnerText
                Case "FS_SlopeMinRequired_3Permanent"
                    S.FS_SlopeMinRequired_3Permanent = wc.InnerText
                Case "FS_SlopeMinRequired_4ExtremeEQK"
                    S.FS_SlopeMinRequired_4ExtremeEQK = wc.InnerText
                Case "FS_SlopeMinRequired_5ExtremeWater"
                    S.FS_SlopeMinRequired_5ExtremeWater = wc.InnerText
                Case "UseSoilReinf_FS"
                    ' The UseSoilReinf_FS flag and the six steel strip, steel grid and
                    ' geosynthetics factors below are stored without any check that they agree
                    ' with each other.
                    S.UseSoilReinf_FS = wc.InnerText
                Case "FS_SteelStrip_Static"
                    S.FS_SteelStrip_Static = wc.InnerText
                Case "FS_SteelStrip_Eq"
                    S.FS_SteelStrip_Eq = wc.InnerText
                Case "FS_SteelGrid_Static"
                    S.FS_SteelGrid_Static = wc.InnerText
                Case "FS_SteelGrid_Eq"
                    S.FS_SteelGrid_Eq = wc.InnerText
                Case "FS_Geosynthetics_Static"
                    S.FS_Geosynthetics_Static = wc.InnerText
                Case "FS_Geosynthetics_Eq"
                    S.FS_Geosynthetics_Eq = wc.InnerText
                Case "DivideRatEnd"
                    S.DivideRatEnd = wc.InnerText
                ' The tag text here matches the field name exactly as spelled, so renaming either
                ' one means files saved with the old spelling are no longer read into this field.
                Case "UseFS_STR_SoinNailFacing"
                    S.UseFS_STR_SoinNailFacing = wc.InnerText
                Case "FS_STR_SoilNailFacing"
                    S.FS_STR_SoilNailFacing = wc.InnerText
                Case "FS_STR_SoilNailFacingPermanent"
                    S.FS_STR_SoilNailFacingPermanent = wc.InnerText
                Case "DoNotUseNetWaterMethod"
                    S.DoNotUseNetWaterMethod = wc.InnerText
                Case "UseSlopeFactorForTiebackShear"
                    S.UseSlopeFactorForTiebackShear = wc.InnerText
                Case "SlopeFactorForTiebackShear"
                    S.SlopeFactorForTiebackShear = wc.InnerText
                Case "IgnoreNormalTiebackAtWall"
                    S.IgnoreNormalTiebackAtWall = wc.InnerText
                Case "HasFSrecommendations"
                    S.HasFSrecommendations = wc.InnerText
                Case "FSrecommend"
                    ' Unlike the load factor cases, this one passes the child list of the
                    ' FSrecommend element rather than the element itself. ReadFSrequirementsXML
                    ' therefore sees the individual requirement nodes and fills S.FSrecommend from
                    ' them.
                    ReadFSrequirementsXML(wc.ChildNodes, S.FSrecommend)
                Case "UseExtendedAASHTOdefinitions"
                    ' This flag and HasExtendedBS_6349_definitions are only stored here. The
                    ' factor groups below are read whenever their elements exist, whatever these
                    ' flags say.
                    S.UseExtendedAASHTOdefinitions = wc.InnerText
                Case "HasExtendedBS_6349_definitions"
                    S.HasExtendedBS_6349_definitions = wc.InnerText
                Case "FS_DeadLoad"
                    ' Each composite load factor is a nested element, so the whole node goes to
                    ' ReadAASHTOLoadFactorToXML, which fills the given member of S. The same
                    ' helper handles every group from here on, including the accidental, flood and
                    ' AS1170 groups.
                    ReadAASHTOLoadFactorToXML(wc, S.FS_DeadLoad)
                Case "FS_LiveLoad"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_LiveLoad)
                Case "FS_EQ"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_EQ)
                Case "FS_CR"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_CR)
                Case "FS_DW"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_DW)
                Case "FS_DDRAG"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_DDRAG)
                Case "FS_EH"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_EH)
                Case "FS_EL"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_EL)
                Case "FS_ES"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_ES)
                Case "FS_EV"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_EV)
                Case "FS_PS"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_PS)
                Case "FS_SH"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_SH)
                Case "FS_BR"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_BR)
                Case "FS_CE"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_CE)
                Case "FS_CT"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_CT)
                Case "FS_CV"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_CV)
                Case "FS_FR"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_FR)
                Case "FC_IC"
                    ' The tag matched here is FC_IC while the target field is FS_IC. Because
                    ' matching uses the literal string, an element written as FS_IC falls through
                    ' unread and leaves S.FS_IC unchanged.
                    ReadAASHTOLoadFactorToXML(wc, S.FS_IC)
                Case "FS_IM"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_IM)
                Case "FS_LS"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_LS)
                Case "FS_PL"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_PL)
                Case "FS_SE"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_SE)
                Case "FS_TG"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_TG)
                Case "FS_TU"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_TU)
                Case "FS_WA"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_WA)
                Case "FS_WL"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_WL)
                Case "FS_WS"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_WS)
                Case "FS_WT"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_WT)
                Case "FS_WV"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_WV)
                Case "FS_FA_T"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_FA_T)
                Case "FS_FA_C"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_FA_C)
                Case "FS_FA_L"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_FA_L)
                Case "FS_FA_B"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_FA_B)
                Case "FS_BT_D"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_BT_D)
                Case "FS_MR"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_MR)
                Case "FS_MR_E"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_MR_E)
                Case "FS_TH"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_TH)
                Case "FS_SNOW"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_SNOW)
                Case "FS_CRANE_DL"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_CRANE_DL)
                Case "FS_CRANE_LL"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_CRANE_LL)
                Case "UseSoilReinf_FS_GEO"
                    ' This overrides the False default set before the loop. When the element is
                    ' absent, the default stays in force.
                    S.UseSoilReinf_FS_GEO = wc.InnerText
                Case "FS_SoilReinforcementGeo"
                    ' Both geo reinforcement factors fall back to the 1.0 set before the loop when
                    ' their elements are missing. For example, a file holding only
                    ' FS_SoilReinforcementGeo = 1.3 ends with 1.3 here and 1.0 for the EQ factor.
                    S.FS_SoilReinforcementGeo = wc.InnerText
                Case "FS_SoilReinforcementGeo_EQ"
                    S.FS_SoilReinforcementGeo_EQ = wc.InnerText
                Case "HasAccidentalEC7"
                    S.HasAccidentalEC7 = wc.InnerText
                Case "FS_ACCIDENTALEC7"
                    ' The tag is all upper case while the field uses mixed case, so the saved
                    ' element must be written as FS_ACCIDENTALEC7 to reach this branch.
                    ReadAASHTOLoadFactorToXML(wc, S.FS_AccidentalEC7)
                Case "HasFloodFactor"
                    ' The flood flag and the coastal and non-coastal flood factors are read
                    ' separately. The factors are filled whenever their elements appear, whatever
                    ' the flag says.
                    S.HasFloodFactor = wc.InnerText
                Case "FS_FLOOD_COASTAL"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_FLOOD_COASTAL)
                Case "FS_FLOOD_NONCOASTAL"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_FLOOD_NONCOASTAL)
                Case "HasOverstress"
                    S.HasOverstress = wc.InnerText
                Case "Overstress"
                    ' The Overstress value is stored whether or not HasOverstress is present or
                    ' true. Anything that uses it must check the flag itself.
                    S.Overstress = wc.InnerText
                Case "RiskBasedMethodForPileCapacity"
                    S.RiskBasedMethodForPileCapacity = wc.InnerText
                Case "HasAS1170Factors"
                    S.HasAS1170Factors = wc.InnerText
                Case "FS_AS1170_FLOORS_DISTRIBUTED"
                    ' The AS1170 factor groups from here to the end of the list are each delegated
                    ' to ReadAASHTOLoadFactorToXML. A group whose element is missing keeps its
                    ' earlier value in S, because nothing resets it before the loop.
                    ReadAASHTOLoadFactorToXML(wc, S.FS_AS1170_FLOORS_DISTRIBUTED)
                Case "FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER)
                Case "FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT)
                Case "FS_AS1170_ROOFS_DISTRIBUTED_OTHER"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_AS1170_ROOFS_DISTRIBUTED_OTHER)
                Case "FS_AS1170_FLOORS_CONCENTRATED"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_AS1170_FLOORS_CONCENTRATED)
                Case "FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC)
                Case "FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT)
                Case "FS_AS1170_ROOFS_CONCENTRATED_OTHER"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_AS1170_ROOFS_CONCENTRATED_OTHER)
                Case "FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES)
                Case "FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT"
                    ReadAASHTOLoadFactorToXML(wc, S.FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT)
            End Select
        Next
    End Sub

End Module
End Namespace
