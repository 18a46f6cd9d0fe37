' Builds a fixed table of general code modes and pushes the chosen mode's settings into design
' sections, their stages and the project's tiebacks. SetDefault fills one GeneralCodeMode per
' array index with code indices, safety factors and soil-code flags picked by that index.
' UpdateList shows the entry names in the same index order, so a list position maps straight back
' to an entry. CodeModeCanBeApplied checks that the design-section links suit a soil-code mode.
' PassCodeSettings may generate soil-code sections for a lone base section and then calls
' PassStructuralCodeSettingsToAllDS, which applies PassStructuralCodeSettings to every section and
' recomputes tieback capacities from the codes just written to section 0. Most failures in these
' routines are caught and dropped without notice.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.MOD_RipRapClass
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    Partial Public Class GeneralCodeMode


        ''' <summary>
        ''' Rebuilds GC with one fresh GeneralCodeMode per index. Each Case block sets the local
        ''' working values and writes some fields straight onto GC(i). The shared block after End
        ''' Select then copies the locals into GC(i). Any field that neither step sets keeps
        ''' whatever New GeneralCodeMode gives it. GC is ByRef, so the caller gets the resized
        ''' array.
        ''' </summary>
        Public Sub SetDefault(ByRef GC() As GeneralCodeMode)
            Dim Wall_CodeIndex As Integer
            Dim Supp_ULT_STEEL_CodeIndex As Integer
            Dim Supp_ALL_STEEL_CodeIndex As Integer
            Dim Supp_ALL_CONC_CodeIndex As Integer
            Dim FS_ULT As Double
            ' Every listed Case reassigns this local. The tieback factors an entry actually keeps
            ' come only from the per-case GC(i).FS_TiebackSTR lines, because the shared block
            ' after End Select does not copy this local.
            Dim FS_TiebackSTR As Double = 0.6
            Dim FS_TiebackSTRhighstrength As Double = FS_TiebackSTR
            Dim FS_GEO As Double
            Dim FS_ULTservice As Double
            ' Copied to GC(i).Members_DES, which PassStructuralCodeSettings later writes to
            ' DS.SizeStandard.
            Dim Members_DES As Integer
            Dim UsesSoilCode As Boolean
            ' Index into SoilCodes, stored as CodeIndex_Soil. PassCodeSettings uses it to name the
            ' code in its prompt and to pick the cases to generate.
            Dim SoilCodeIndex As Integer
            Dim Notes As String = ""
            Dim Use_CustomCode As Boolean = False

            ' Gives the array CANADIAN_CASE_5_CRANE entries, with upper bound one less. The loop
            ' replaces every slot with a new object, so nothing preserved from before survives.
            ' Case labels at or above that count are never reached.
            ReDim Preserve GC(CANADIAN_CASE_5_CRANE - 1)
            ' The locals are not reset between iterations. An index in range with no matching Case
            ' therefore gets the previous index's local values copied into its new entry.
            For i As Integer = 0 To GC.GetUpperBound(0)
                GC(i) = New GeneralCodeMode
                ' The Case labels are not in numeric order (12, 13 and 16 appear before 6). Select
                ' matches by value, so only the label decides which block an index gets, not where
                ' the block sits.
                Select Case i

                    Case 0
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        Notes = "Eurocode 2007 (ULS Parts 2, 3, 7)"
                        ' Case 0 is a partial-factor setup: FS_ULT and FS_ULTservice are 1 and
                        ' FS_GEO is 1.35. Soil code 2 is in use, the toe minimum is 1.05, and
                        ' users may not add or delete design sections.
                        Wall_CodeIndex = 1
                        Supp_ULT_STEEL_CodeIndex = 5
                        Supp_ALL_STEEL_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        Supp_ALL_CONC_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        FS_ULT = 1
                        ' Math.Round to 3 places gives 0.87. Every case that takes this factor
                        ' from the same literal rounds it the same way.
                        FS_TiebackSTR = Math.Round(0.8695652173913044, 3)
                        Members_DES = 2
                        UsesSoilCode = True
                        SoilCodeIndex = 2
                        ' AllowUserToDeleteAddDS has no local declaration here, so this writes the
                        ' member of the instance SetDefault runs on. The shared block after End
                        ' Select copies it into GC(i), so that instance ends up holding the value
                        ' of the last index processed.
                        AllowUserToDeleteAddDS = False
                        FS_GEO = 1.35
                        Use_CustomCode = True
                        FS_ULTservice = 1
                        GC(i).FS_MinClassicToe = 1.05
                        GC(i).Use_CustomFSallSTRtiebacks = True
                        ' Both the normal and the high-strength tieback factor get 0.87 here.
                        ' These direct writes are the only route by which tieback factors reach
                        ' the entry.
                        GC(i).FS_TiebackSTR = FS_TiebackSTR
                        GC(i).FS_TiebackSTRhighstrength = FS_TiebackSTR
                        GC(i).CodeIndex_Timber = 1
                        GC(i).PreferredBearingCapEquation = 3

                    Case 1
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                        Notes = "USA - ASD (1989)"
                        ' Case 1 has no soil code, FS_ULT and FS_ULTservice of 1.6, FS_GEO 2 and a
                        ' toe minimum of 1.5. It uses separate steel and concrete support code
                        ' constants.
                        Wall_CodeIndex = AREMA_GROUP_I
                        Supp_ULT_STEEL_CodeIndex = ASCE7_22_4A
                        Supp_ALL_STEEL_CodeIndex = ASCE7_22_4A
                        ' Cases 1, 10 and 20 are the listed cases that give this concrete support
                        ' local a different value from the steel support locals.
                        Supp_ALL_CONC_CodeIndex = ASCE7_22_3A
                        FS_ULT = 1.6
                        FS_TiebackSTR = 0.6
                        Members_DES = 1
                        UsesSoilCode = False
                        SoilCodeIndex = 0
                        AllowUserToDeleteAddDS = True
                        FS_GEO = 2
                        Use_CustomCode = False
                        FS_ULTservice = 1.6
                        GC(i).FS_MinClassicToe = 1.5
                        GC(i).Use_CustomFSallSTRtiebacks = True
                        GC(i).FS_TiebackSTR = FS_TiebackSTR
                        GC(i).FS_TiebackSTRhighstrength = FS_TiebackSTR
                    Case 2
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                        Notes = "USA - LRFD (Service)"
                        ' Case 2 uses case 1's factors, but all three support locals share one
                        ' index. The stored tieback factors split into 0.65 normal and 0.6
                        ' high-strength, and the cantilever toe minimum and timber code are set as
                        ' well.
                        Wall_CodeIndex = AREMA_GROUP_I
                        Supp_ULT_STEEL_CodeIndex = ASCE7_22_3A
                        Supp_ALL_STEEL_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        Supp_ALL_CONC_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        FS_ULT = 1.6
                        FS_TiebackSTR = 0.6
                        Members_DES = 1
                        UsesSoilCode = False
                        SoilCodeIndex = 0
                        AllowUserToDeleteAddDS = True
                        FS_GEO = 2
                        Use_CustomCode = False
                        FS_ULTservice = 1.6
                        GC(i).FS_MinClassicToe = 1.5
                        GC(i).FS_MinClassicToeCantilever = 1.5
                        GC(i).Use_CustomFSallSTRtiebacks = True
                        GC(i).FS_TiebackSTR = 0.65
                        GC(i).FS_TiebackSTRhighstrength = 0.6
                        GC(i).CodeIndex_Timber = 1
                    Case 3
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                        Notes = "ITALIAN Norm. 2008 (ULS)"
                        ' Case 3 follows the case 0 pattern with its own wall code, support code
                        ' 12, soil code 3 and a cantilever toe minimum of 1.2.
                        Wall_CodeIndex = AREMA_GROUP_VII
                        Supp_ULT_STEEL_CodeIndex = 12
                        Supp_ALL_STEEL_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        Supp_ALL_CONC_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        FS_ULT = 1
                        FS_TiebackSTR = Math.Round(0.8695652173913044, 3)
                        Members_DES = 2
                        UsesSoilCode = True
                        SoilCodeIndex = 3
                        AllowUserToDeleteAddDS = False
                        FS_GEO = 1.35
                        Use_CustomCode = True
                        FS_ULTservice = 1
                        GC(i).FS_MinClassicToe = 1.05
                        GC(i).FS_MinClassicToeCantilever = 1.2
                        GC(i).Use_CustomFSallSTRtiebacks = True
                        GC(i).FS_TiebackSTR = FS_TiebackSTR
                        GC(i).FS_TiebackSTRhighstrength = FS_TiebackSTR
                        GC(i).CodeIndex_Timber = 1
                        GC(i).PreferredBearingCapEquation = 3

                    Case 4
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        Notes = "USA - AASHTO 2010 8th edition bridge design manual"
                        ' Case 4 uses unit factors: FS_ULT, FS_GEO and FS_ULTservice are all 1,
                        ' and the tieback local is 0.8. It is the only listed case that sets
                        ' HasFS_GeoCustomRecommendations True and fills the recommendation lists.
                        Wall_CodeIndex = AREMA_GROUP_I
                        Supp_ULT_STEEL_CodeIndex = ASCE7_22_3A
                        Supp_ALL_STEEL_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        Supp_ALL_CONC_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        FS_ULT = 1
                        FS_TiebackSTR = 0.8
                        Members_DES = 1
                        UsesSoilCode = False
                        SoilCodeIndex = 0
                        AllowUserToDeleteAddDS = True
                        FS_GEO = 1
                        Use_CustomCode = False
                        FS_ULTservice = 1
                        GC(i).HasFS_GeoCustomRecommendations = True
                        ' Both arrays get 4 slots (indices 0 to 3) and are filled in pairs, so
                        ' FS_GeoDescribe(k) is the text for FS_GeoRecommend(k).
                        ReDim GC(i).FS_GeoRecommend(4 - 1)
                        ReDim GC(i).FS_GeoDescribe(4 - 1)
                        GC(i).FS_GeoRecommend(0) = 1
                        GC(i).FS_GeoDescribe(0) = "For ground anchors that are tested to their ultimate load."
                        ' Rounding to 3 places gives 1.538. The next two values become 1.429 and
                        ' 2.
                        GC(i).FS_GeoRecommend(1) = Math.Round(1.5384615384615383, 3)
                        GC(i).FS_GeoDescribe(1) = "For ground anchors in cohesionless soils with presumptive ultimate bond values (preliminary design)."
                        GC(i).FS_GeoRecommend(2) = Math.Round(1.4285714285714286, 3)
                        GC(i).FS_GeoDescribe(2) = "For ground anchors in cohesive soils with presumptive ultimate bond values (preliminary design)."
                        GC(i).FS_GeoRecommend(3) = Math.Round(2.0, 3)
                        GC(i).FS_GeoDescribe(3) = "For ground anchors in rocks with presumptive ultimate bond values (preliminary design)."
                        GC(i).FS_MinClassicToe = 1.05
                        GC(i).FS_MinClassicToeCantilever = 1.2
                        GC(i).Use_CustomFSallSTRtiebacks = True
                        GC(i).FS_TiebackSTR = FS_TiebackSTR
                        GC(i).FS_TiebackSTRhighstrength = FS_TiebackSTR
                        GC(i).CodeIndex_Timber = 1

                    Case 5
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        Notes = "Eurocode 2007 (ULS Parts 2, 3, 7), but with FS=1.5"
                        ' Case 5 keeps case 0's steel code index 5 and the 0.87 local, but turns
                        ' the soil code off. It uses FS_GEO 2, service factor 1.5 and toe minimums
                        ' of 1.5. The stored tieback factors are 0.65 and 0.6, not the local.
                        Wall_CodeIndex = 22
                        Supp_ULT_STEEL_CodeIndex = 5
                        Supp_ALL_STEEL_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        Supp_ALL_CONC_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        FS_ULT = 1
                        FS_TiebackSTR = Math.Round(0.8695652173913044, 3)
                        Members_DES = 2
                        UsesSoilCode = False
                        ' CodeIndex_Soil ends up 2 even though UsesSoilCode is False, so
                        ' PassCodeSettings will not generate soil-code sections for this entry.
                        SoilCodeIndex = 2
                        AllowUserToDeleteAddDS = False
                        FS_GEO = 2
                        Use_CustomCode = True
                        FS_ULTservice = 1.5
                        GC(i).FS_MinClassicToe = 1.5
                        GC(i).FS_MinClassicToeCantilever = 1.5
                        GC(i).Use_CustomFSallSTRtiebacks = True
                        GC(i).FS_TiebackSTR = 0.65
                        GC(i).FS_TiebackSTRhighstrength = 0.6
                        GC(i).CodeIndex_Timber = 1

                    Case 12
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                        Notes = "BS5950 2000 with FS=1.5"
                        ' Case 12 uses 1.5 for FS_ULT, FS_ULTservice and both toe minimums, with
                        ' FS_GEO 2, no soil code and stored tieback factors of 0.65 and 0.6.
                        Wall_CodeIndex = 22
                        Supp_ULT_STEEL_CodeIndex = AREMA_GROUP_IA
                        Supp_ALL_STEEL_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        Supp_ALL_CONC_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        FS_ULT = 1.5
                        FS_TiebackSTR = 0.6
                        Members_DES = 2 'alllimit
                        UsesSoilCode = False
                        SoilCodeIndex = 0
                        AllowUserToDeleteAddDS = True
                        FS_GEO = 2
                        Use_CustomCode = True
                        FS_ULTservice = 1.5
                        GC(i).FS_MinClassicToe = 1.5
                        GC(i).FS_MinClassicToeCantilever = 1.5
                        GC(i).Use_CustomFSallSTRtiebacks = True
                        GC(i).FS_TiebackSTR = 0.65
                        GC(i).FS_TiebackSTRhighstrength = 0.6
                        GC(i).CodeIndex_Timber = 1
                        GC(i).PreferredBearingCapEquation = 3

                    Case 13
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                        Notes = "AS/NZ Australian Concrete"
                        ' Case 13 repeats case 12's factors with different wall and support code
                        ' constants.
                        Wall_CodeIndex = AREMA_GROUP_IA
                        Supp_ULT_STEEL_CodeIndex = AREMA_GROUP_II
                        Supp_ALL_STEEL_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        Supp_ALL_CONC_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        FS_ULT = 1.5
                        FS_TiebackSTR = 0.6
                        Members_DES = 2
                        UsesSoilCode = False
                        SoilCodeIndex = 0
                        AllowUserToDeleteAddDS = True
                        FS_GEO = 2
                        Use_CustomCode = True
                        FS_ULTservice = 1.5
                        GC(i).FS_MinClassicToe = 1.5
                        GC(i).FS_MinClassicToeCantilever = 1.5
                        GC(i).Use_CustomFSallSTRtiebacks = True
                        GC(i).FS_TiebackSTR = 0.65
                        GC(i).FS_TiebackSTRhighstrength = 0.6
                        GC(i).CodeIndex_Timber = 1
                        GC(i).PreferredBearingCapEquation = 3
                    Case 16
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                        Notes = "AS/NZ Australian Piling AS2159-2009"
                        ' Case 16: FS_ULT rounds 1.1111... to 1.111, FS_GEO is 1.1 and the tieback
                        ' factors are 0.9 and 0.8. It is the only listed case that sets
                        ' RiskAnalysisMethod, and it leaves the cantilever toe minimum and timber
                        ' code at class defaults.
                        Wall_CodeIndex = AREMA_GROUP_IA
                        Supp_ULT_STEEL_CodeIndex = AREMA_GROUP_II
                        Supp_ALL_STEEL_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        Supp_ALL_CONC_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        FS_ULT = Math.Round(1.1111111111111112, 3)
                        FS_TiebackSTR = 0.9
                        Members_DES = 2
                        UsesSoilCode = False
                        SoilCodeIndex = 0
                        AllowUserToDeleteAddDS = True
                        FS_GEO = 1.1
                        Use_CustomCode = False
                        FS_ULTservice = 1
                        GC(i).FS_MinClassicToe = 1
                        GC(i).Use_CustomFSallSTRtiebacks = True
                        GC(i).FS_TiebackSTR = 0.9
                        GC(i).FS_TiebackSTRhighstrength = 0.8
                        GC(i).RiskAnalysisMethod = 1


                    Case 6
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        Notes = "DIN EC7 (ULS Parts 2, 3, 7)"
                        ' Case 6 follows the case 0 pattern with soil code 6. It writes no tieback
                        ' fields onto GC(i), so Use_CustomFSallSTRtiebacks and both tieback
                        ' factors keep their class defaults.
                        Wall_CodeIndex = 2
                        Supp_ULT_STEEL_CodeIndex = 21
                        Supp_ALL_STEEL_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        Supp_ALL_CONC_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        FS_ULT = 1
                        FS_TiebackSTR = Math.Round(0.8695652173913044, 3)
                        Members_DES = 2
                        UsesSoilCode = True
                        SoilCodeIndex = 6
                        AllowUserToDeleteAddDS = False
                        FS_GEO = 1.35
                        Use_CustomCode = True
                        FS_ULTservice = 1
                        GC(i).FS_MinClassicToe = 1.05
                        GC(i).FS_MinClassicToeCantilever = 1.2
                        GC(i).CodeIndex_Timber = 1
                        GC(i).PreferredBearingCapEquation = 3

                    Case 7
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        Notes = "BS-EN (ULS Parts 2, 3, 7)"
                        ' Case 7 follows the case 0 pattern with support code 15 and soil code 8,
                        ' and stores 0.87 for both tieback factors.
                        Wall_CodeIndex = 22
                        Supp_ULT_STEEL_CodeIndex = 15
                        Supp_ALL_STEEL_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        Supp_ALL_CONC_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        FS_ULT = 1
                        FS_TiebackSTR = Math.Round(0.8695652173913044, 3)
                        Members_DES = 2
                        UsesSoilCode = True
                        SoilCodeIndex = 8
                        AllowUserToDeleteAddDS = False
                        FS_GEO = 1.35
                        Use_CustomCode = True
                        FS_ULTservice = 1
                        GC(i).FS_MinClassicToe = 1.05
                        GC(i).FS_MinClassicToeCantilever = 1.2
                        GC(i).Use_CustomFSallSTRtiebacks = True
                        GC(i).FS_TiebackSTR = FS_TiebackSTR
                        GC(i).FS_TiebackSTRhighstrength = FS_TiebackSTR
                        GC(i).CodeIndex_Timber = 1
                        GC(i).PreferredBearingCapEquation = 3

                    Case 8
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        Notes = "GR-EC7 (ULS Parts 2, 3, 7)"
                        Wall_CodeIndex = 21
                        ' CANADIAN_CASE_5_CRANE, the constant that sizes the whole array, is also
                        ' used here as the steel support code index.
                        Supp_ULT_STEEL_CodeIndex = CANADIAN_CASE_5_CRANE
                        Supp_ALL_STEEL_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        Supp_ALL_CONC_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        FS_ULT = 1
                        FS_TiebackSTR = Math.Round(0.8695652173913044, 3)
                        Members_DES = 2
                        UsesSoilCode = True
                        SoilCodeIndex = 4
                        AllowUserToDeleteAddDS = False
                        FS_GEO = 1.35
                        Use_CustomCode = True
                        FS_ULTservice = 1
                        GC(i).FS_MinClassicToe = 1.05
                        GC(i).FS_MinClassicToeCantilever = 1.2
                        GC(i).Use_CustomFSallSTRtiebacks = True
                        GC(i).FS_TiebackSTR = FS_TiebackSTR
                        GC(i).FS_TiebackSTRhighstrength = FS_TiebackSTR
                        GC(i).CodeIndex_Timber = 1
                        GC(i).PreferredBearingCapEquation = 3

                    Case 9
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        Notes = "XP EC7 (ULS Parts 2, 3, 7)"
                        ' Case 9 is like case 6, with wall code 4 and soil code 5, and likewise
                        ' sets no tieback fields on GC(i).
                        Wall_CodeIndex = 4
                        Supp_ULT_STEEL_CodeIndex = 5
                        Supp_ALL_STEEL_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        Supp_ALL_CONC_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        FS_ULT = 1
                        FS_TiebackSTR = Math.Round(0.8695652173913044, 3)
                        Members_DES = 2
                        UsesSoilCode = True
                        SoilCodeIndex = 5
                        AllowUserToDeleteAddDS = False
                        FS_GEO = 1.35
                        Use_CustomCode = True
                        FS_ULTservice = 1
                        GC(i).FS_MinClassicToe = 1.05
                        GC(i).FS_MinClassicToeCantilever = 1.2
                        GC(i).CodeIndex_Timber = 1
                        GC(i).PreferredBearingCapEquation = 3

                    Case 10
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                        Notes = "USA - AISC 360-22 (Service)"
                        ' Case 10 repeats case 1's locals and also sets the cantilever toe minimum
                        ' and timber code 0.
                        Wall_CodeIndex = AREMA_GROUP_I
                        'http://www.steeltools.info/index.php/HTML/AISC-360-10-ASCE7-05
                        Supp_ULT_STEEL_CodeIndex = ASCE7_22_4A
                        Supp_ALL_STEEL_CodeIndex = ASCE7_22_4A
                        Supp_ALL_CONC_CodeIndex = ASCE7_22_3A
                        FS_ULT = 1.6
                        FS_TiebackSTR = 0.6
                        Members_DES = 1
                        UsesSoilCode = False
                        SoilCodeIndex = 0
                        AllowUserToDeleteAddDS = True
                        FS_GEO = 2
                        Use_CustomCode = False
                        FS_ULTservice = 1.6
                        GC(i).FS_MinClassicToe = 1.5
                        GC(i).FS_MinClassicToeCantilever = 1.5
                        GC(i).Use_CustomFSallSTRtiebacks = True
                        GC(i).FS_TiebackSTR = FS_TiebackSTR
                        GC(i).FS_TiebackSTRhighstrength = FS_TiebackSTR
                        GC(i).CodeIndex_Timber = 0
                    Case 11
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                        Notes = "China CN (Level 1)"
                        ' Cases 11, 14 and 15 share every value except the soil code (12, 13, 14)
                        ' and FS_GEO (1.8, 1.6, 1.4). Each uses Members_DES 5, keeps
                        ' AllowUserToDeleteAddDS True and ends with SetCNCodeModeProp.
                        Wall_CodeIndex = CANADIAN_CASE_6_CRANE
                        Supp_ULT_STEEL_CodeIndex = AREMA_GROUP_III
                        Supp_ALL_STEEL_CodeIndex = AREMA_GROUP_III 'http://www.shahinsteel.com/Download/mastara8.htm
                        Supp_ALL_CONC_CodeIndex = AREMA_GROUP_III
                        FS_ULT = 1.1
                        FS_TiebackSTR = 0.71
                        Members_DES = 5
                        UsesSoilCode = True
                        SoilCodeIndex = 12
                        AllowUserToDeleteAddDS = True
                        FS_GEO = 1.8
                        Use_CustomCode = False
                        FS_ULTservice = 1.1
                        GC(i).FS_MinClassicToe = 1.2
                        GC(i).FS_MinClassicToeCantilever = 1.2
                        GC(i).Use_CustomFSallSTRtiebacks = True
                        GC(i).FS_TiebackSTR = FS_TiebackSTR
                        GC(i).FS_TiebackSTRhighstrength = FS_TiebackSTR
                        GC(i).CodeIndex_Timber = 0
                        ' SetCNCodeModeProp runs after this block's direct writes but before the
                        ' shared copy after End Select. Any field that both touch ends with the
                        ' shared block's value.
                        Call SetCNCodeModeProp(GC(i))

                    Case 14
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                        Notes = "China CN (Level 2)"
                        Wall_CodeIndex = CANADIAN_CASE_6_CRANE
                        Supp_ULT_STEEL_CodeIndex = AREMA_GROUP_III
                        Supp_ALL_STEEL_CodeIndex = AREMA_GROUP_III
                        Supp_ALL_CONC_CodeIndex = AREMA_GROUP_III
                        FS_ULT = 1.1
                        FS_TiebackSTR = 0.71
                        Members_DES = 5
                        UsesSoilCode = True
                        SoilCodeIndex = 13
                        AllowUserToDeleteAddDS = True
                        FS_GEO = 1.6
                        Use_CustomCode = False
                        FS_ULTservice = 1.1
                        GC(i).FS_MinClassicToe = 1.2
                        GC(i).FS_MinClassicToeCantilever = 1.2
                        GC(i).Use_CustomFSallSTRtiebacks = True
                        GC(i).FS_TiebackSTR = FS_TiebackSTR
                        GC(i).FS_TiebackSTRhighstrength = FS_TiebackSTR
                        GC(i).CodeIndex_Timber = 0
                        Call SetCNCodeModeProp(GC(i))

                    Case 15
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                        Notes = "China CN (Level 3)"
                        Wall_CodeIndex = CANADIAN_CASE_6_CRANE
                        Supp_ULT_STEEL_CodeIndex = AREMA_GROUP_III
                        Supp_ALL_STEEL_CodeIndex = AREMA_GROUP_III
                        Supp_ALL_CONC_CodeIndex = AREMA_GROUP_III
                        FS_ULT = 1.1
                        FS_TiebackSTR = 0.71
                        Members_DES = 5
                        UsesSoilCode = True
                        SoilCodeIndex = 14
                        AllowUserToDeleteAddDS = True
                        FS_GEO = 1.4
                        Use_CustomCode = False
                        FS_ULTservice = 1.1
                        GC(i).FS_MinClassicToe = 1.2
                        GC(i).FS_MinClassicToeCantilever = 1.2
                        GC(i).Use_CustomFSallSTRtiebacks = True
                        GC(i).FS_TiebackSTR = FS_TiebackSTR
                        GC(i).FS_TiebackSTRhighstrength = FS_TiebackSTR
                        GC(i).CodeIndex_Timber = 0
                        Call SetCNCodeModeProp(GC(i))

                    Case 18 'http://www.mdmcgroup.com/repository/IS800_2007__and_SP.pdf
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                        Notes = "IS800: 2007 with FS=1.5"
                        ' Case 18 follows the case 12 pattern: factors of 1.5, FS_GEO 2, no soil
                        ' code, and stored tieback factors of 0.65 and 0.6.
                        Wall_CodeIndex = AREMA_GROUP_III
                        Supp_ULT_STEEL_CodeIndex = AREMA_GROUP_IX
                        Supp_ALL_STEEL_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        Supp_ALL_CONC_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        FS_ULT = 1.5
                        FS_TiebackSTR = 0.6
                        Members_DES = 2
                        UsesSoilCode = False
                        SoilCodeIndex = 0
                        AllowUserToDeleteAddDS = True
                        FS_GEO = 2
                        Use_CustomCode = True
                        FS_ULTservice = 1.5
                        GC(i).FS_MinClassicToe = 1.5
                        GC(i).FS_MinClassicToeCantilever = 1.5
                        GC(i).Use_CustomFSallSTRtiebacks = True
                        GC(i).FS_TiebackSTR = 0.65
                        GC(i).FS_TiebackSTRhighstrength = 0.6
                        GC(i).CodeIndex_Timber = 1
                        GC(i).PreferredBearingCapEquation = 3

                    Case 19
                        Notes = "Canadian CSA S6:19 bridge design manual"
                        ' Case 19 writes only HasFS_GeoCustomRecommendations directly. Toe
                        ' minimums, tieback fields and timber code stay at class defaults.
                        Wall_CodeIndex = AREMA_GROUP_IV
                        Supp_ULT_STEEL_CodeIndex = AREMA_GROUP_VIII
                        Supp_ALL_STEEL_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        Supp_ALL_CONC_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        FS_ULT = 1
                        FS_TiebackSTR = 0.8
                        Members_DES = 1
                        UsesSoilCode = False
                        SoilCodeIndex = 0
                        AllowUserToDeleteAddDS = True
                        FS_GEO = 1
                        Use_CustomCode = False
                        FS_ULTservice = 1
                        GC(i).HasFS_GeoCustomRecommendations = False

                    Case 20 'http://www.arema.org/files/library/2013_Manual_for_Railway_Engineering/15/15-2-2.pdf
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        Notes = "AREMA SERVICE"
                        ' Case 20 has FS_ULT 1.8 with a lower service factor of 1.6. Its tieback
                        ' local is 0.5, but the stored factors are 0.65 and 0.6.
                        Wall_CodeIndex = AREMA_GROUP_V
                        Supp_ULT_STEEL_CodeIndex = ASCE7_22_2A
                        Supp_ALL_STEEL_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        Supp_ALL_CONC_CodeIndex = AREMA_GROUP_IV
                        FS_ULT = 1.8
                        FS_TiebackSTR = 0.5
                        Members_DES = 1
                        UsesSoilCode = False
                        SoilCodeIndex = 0
                        AllowUserToDeleteAddDS = True
                        FS_GEO = 2
                        Use_CustomCode = False
                        FS_ULTservice = 1.6
                        GC(i).FS_MinClassicToe = 1.5
                        GC(i).FS_MinClassicToeCantilever = 1.5
                        GC(i).Use_CustomFSallSTRtiebacks = True
                        GC(i).FS_TiebackSTR = 0.65
                        GC(i).FS_TiebackSTRhighstrength = 0.6
                        GC(i).CodeIndex_Timber = 1

                    Case 21 'http://www.arema.org/files/library/2013_Manual_for_Railway_Engineering/15/15-2-2.pdf
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        Notes = "AREMA LRFD"
                        ' Case 21 uses unit factors like case 4, with toe minimums of 1 and 1.2
                        ' and stored tieback factors of 0.9 and 0.8.
                        Wall_CodeIndex = AREMA_GROUP_V
                        Supp_ULT_STEEL_CodeIndex = AREMA_GROUP_IV
                        Supp_ALL_STEEL_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        Supp_ALL_CONC_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        FS_ULT = 1
                        FS_TiebackSTR = 0.5
                        Members_DES = 1
                        UsesSoilCode = False
                        SoilCodeIndex = 0
                        AllowUserToDeleteAddDS = True
                        FS_GEO = 1
                        Use_CustomCode = False
                        FS_ULTservice = 1
                        GC(i).FS_MinClassicToe = 1
                        GC(i).FS_MinClassicToeCantilever = 1.2
                        GC(i).Use_CustomFSallSTRtiebacks = True
                        GC(i).FS_TiebackSTR = 0.9
                        GC(i).FS_TiebackSTRhighstrength = 0.8
                        GC(i).CodeIndex_Timber = 1

                    Case 22
                        Notes = "Singapore EC7"
                        ' Case 22 matches case 5's factors: soil code off but CodeIndex_Soil still
                        ' 2, service factor 1.5, FS_GEO 2. It has a different wall code constant.
                        Wall_CodeIndex = AREMA_GROUP_VI
                        Supp_ULT_STEEL_CodeIndex = 5
                        Supp_ALL_STEEL_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        Supp_ALL_CONC_CodeIndex = Supp_ULT_STEEL_CodeIndex
                        FS_ULT = 1
                        FS_TiebackSTR = Math.Round(0.8695652173913044, 3)
                        Members_DES = 2
                        UsesSoilCode = False
                        SoilCodeIndex = 2
                        AllowUserToDeleteAddDS = False
                        FS_GEO = 2
                        Use_CustomCode = True
                        FS_ULTservice = 1.5
                        GC(i).FS_MinClassicToe = 1.5
                        GC(i).FS_MinClassicToeCantilever = 1.5
                        GC(i).Use_CustomFSallSTRtiebacks = True
                        GC(i).FS_TiebackSTR = 0.65
                        GC(i).FS_TiebackSTRhighstrength = 0.6
                        GC(i).CodeIndex_Timber = 1

                End Select

                ' This shared copy runs for every index, matched or not. The concrete wall code
                ' and both concrete support codes all take Wall_CodeIndex.
                GC(i).CodeIndex_Wall_CONC = Wall_CodeIndex
                GC(i).CodeIndex_SupportALL_CONC = Wall_CodeIndex
                GC(i).CodeIndex_SupportULT_CONC = Wall_CodeIndex
                GC(i).CodeIndex_Wall_STEEL = Supp_ULT_STEEL_CodeIndex
                GC(i).CodeIndex_SupportALL_STEEL = Supp_ALL_STEEL_CodeIndex
                GC(i).CodeIndex_SupportULT_STEEL = Supp_ALL_CONC_CodeIndex
                GC(i).Members_DES = Members_DES
                GC(i).UsesSoilCode = UsesSoilCode
                GC(i).CodeIndex_Soil = SoilCodeIndex
                GC(i).FS_GEO = FS_GEO

                GC(i).FS_ULT = FS_ULT
                GC(i).FS_ULTservice = FS_ULTservice
                ' UpdateList displays this name, so list row i is entry GC(i).
                GC(i).name = Notes
                GC(i).AllowUserToDeleteAddDS = AllowUserToDeleteAddDS
                ' Set True for every entry. PassStructuralCodeSettings copies it into
                ' DS.UseServiceConcreteCodeIfApplicable.
                GC(i).ApplyConcreteServiceCodeB = True

            Next i


        End Sub


        ''' <summary>
        ''' sender is late-bound and only needs an Items collection with Clear and Add, such as a
        ''' combo box or list box. Names go in index order, so the selected index equals the GC
        ''' index. Each step swallows its errors: a failed Clear still lets the adds run, and a
        ''' failure partway through adding leaves the list partly filled.
        ''' </summary>
        Public Sub UpdateList(ByRef sender As System.Object, ByRef GC() As GeneralCodeMode)

            Try
                sender.Items.Clear()
            Catch ex As Exception

            End Try

            Try
                For i As Integer = 0 To GC.GetUpperBound(0)
                    sender.Items.Add(GC(i).name)
                Next i
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Returns False when a soil-code mode cannot be applied to the current section links,
        ''' optionally telling the user why. A mode without a soil code, or a single section, always
        ''' passes. Otherwise section 0 must be unlinked, and every later section must be linked
        ''' with LinkIndex 0. The first failing section ends the check.
        ''' </summary>
        Public Function CodeModeCanBeApplied(ByRef DS() As DesignSection, ByRef GC As GeneralCodeMode, ByRef ShowMessageB As Boolean) As Boolean
            Dim i As Integer
            Dim Notes As String
            ' Set first, so each early exit returns True unless a check below sets False. An
            ' exception swallowed by the Catch also leaves True.
            CodeModeCanBeApplied = True
            If GC.UsesSoilCode = False Then
                CodeModeCanBeApplied = True
                Exit Function
            End If
            Try
                ' An upper bound of 0 means only the base section exists, so there are no links to
                ' check.
                If DS.GetUpperBound(0) = 0 Then
                    CodeModeCanBeApplied = True
                    Exit Function
                End If
                ' The base section must be the unlinked root that the others point to.
                If DS(0).LinkToDesignSection = True Then
                    If ShowMessageB Then
                        Notes = "This code mode cannot be fully applied because the first" + vbNewLine
                        Notes = Notes + "design section must not be linked to another design section."
                        MsgBox(Notes, MsgBoxStyle.OkOnly, "Warning: Code mode")
                    End If
                    CodeModeCanBeApplied = False
                    Exit Function
                End If

                ' Example: sections 0 (unlinked), 1 (linked, LinkIndex 0) and 2 (linked, LinkIndex
                ' 1). Section 1 passes, and section 2 fails at the LinkIndex test with a message
                ' naming section 2.
                For i = 1 To DS.GetUpperBound(0)
                    If DS(i).LinkToDesignSection = False Then
                        If ShowMessageB Then
                            Notes = "This code mode cannot be fully applied because design section " & i & ": " & DS(i).Name & vbNewLine
                            Notes = Notes + "must be linked to the base design section (0)." + vbNewLine
                            Notes = Notes + "Change in local design section information dialog."
                            MsgBox(Notes, MsgBoxStyle.OkOnly, "Warning: Code mode")
                        End If
                        CodeModeCanBeApplied = False
                        Exit Function
                    End If
                    ' Being linked to some section other than 0 fails with the same message as
                    ' being unlinked.
                    If DS(i).LinkIndex <> 0 Then
                        If ShowMessageB Then
                            Notes = "This code mode cannot be fully applied because design section " & i & ": " & DS(i).Name & vbNewLine
                            Notes = Notes + "must be linked to the base design section (0)." + vbNewLine
                            Notes = Notes + "Change in local design section information dialog."
                            MsgBox(Notes, MsgBoxStyle.OkOnly, "Warning: Code mode")
                        End If
                        CodeModeCanBeApplied = False
                        Exit Function
                    End If
                Next i
                CodeModeCanBeApplied = True
            Catch ex As Exception

            End Try

        End Function

        ''' <summary>
        ''' Offers to generate all soil-code design sections when the project has only the base
        ''' section, then always applies the structural codes and tieback factors to every section.
        ''' Any exception in this sequence is swallowed, and any step after the throw is skipped.
        ''' </summary>
        Public Sub PassCodeSettings(ByRef DS() As DesignSection, ByRef AskForNewDS As Boolean, ByRef GC As GeneralCodeMode, ByRef P3 As Project3D_Deep)
            Dim GenerateAllcodesB As Boolean = False
            Dim Nds As Integer = DS.GetUpperBound(0)
            Try ' Only for single base DS

                ' Generation only applies when DS holds exactly one section. With more sections,
                ' only the structural pass below runs.
                If Nds = 0 Then

                    If GC.UsesSoilCode Then

                        ' When IsBasicSPW is True, the generation step is skipped entirely.
                        If IsBasicSPW = False Then

                            ' AskForNewDS True puts the choice to the user with a Yes/No prompt.
                            ' False generates without asking.
                            If AskForNewDS Then
                                Dim Notes As String
                                Notes = "You are running the program in Fixed Code Mode, this code requires a number of ULS cases to be examined." + vbNewLine
                                Notes = Notes + "It is recommended that you allow the program to generate all ULS cases" + vbNewLine
                                ' SoilCodes is indexed by CodeIndex_Soil. An index outside
                                ' SoilCodes throws here, and the Catch then skips the structural
                                ' pass as well.
                                Notes = Notes + "for Code: " & SoilCodes(GC.CodeIndex_Soil).Name & vbNewLine
                                Notes = Notes + "Would you like to generate all the related design sections automatically?"

                                If MsgBox(Notes, MsgBoxStyle.YesNo, "Warning: Recommendation") = MsgBoxResult.Yes Then
                                    GenerateAllcodesB = True
                                End If

                            Else
                                GenerateAllcodesB = True
                            End If

                            ' Generation, when it happens, runs before the structural pass below.
                            ' The pass therefore acts on whatever DS holds after generation,
                            ' starting from base section 0.
                            If GenerateAllcodesB Then
                                Call GenerateAllSoilCodeCases(DS, 0, GC.CodeIndex_Soil, P3)
                            End If


                        End If
                    End If   'UsesSoilCode=True 
                End If   'Only for single base DS


                ''''''''''''STRUCTURAL CODES'''''''''''''''
                'Find all base DS's and change the structural codes
                Call PassStructuralCodeSettingsToAllDS(GC, DS, P3)


            Catch ex As Exception

            End Try


        End Sub

        ''' <summary>
        ''' Writes GC's structural codes into every section, then resets each tieback's geotechnical
        ''' factor and recomputes its Fmax and Fall. Those capacities use the support steel codes
        ''' just written to DS(0), so the section loop must come first.
        ''' </summary>
        Public Sub PassStructuralCodeSettingsToAllDS(ByRef GC As GeneralCodeMode, ByRef DS() As DesignSection, ByRef P3 As Project3D_Deep)
            Dim i As Integer
            Try
                ' An exception in one section stops the loop. Sections before it keep their new
                ' settings, and later ones keep their old settings.
                For i = 0 To DS.GetUpperBound(0)
                    Call PassStructuralCodeSettings(GC, DS(i))
                Next i

            Catch ex As Exception

            End Try

            ' The threshold starts at 120 and is multiplied by UnitConvert(UnitF).E divided by the
            ' E factor at index UnitSystem - 1 of section 0's project info. The Fy test below
            ' compares against this scaled value.
            Dim Fmax_120MPa As Double = 120
            Fmax_120MPa *= MOD_UnitConversions.UnitConvert(EngUnitenum.UnitF).E / MOD_UnitConversions.UnitConvert(DS(0).ProjectInfo.UnitSystem - 1).E

            Try
                ' An exception partway through stops the remaining tiebacks. Those already
                ' processed keep their new values.
                For i = 0 To P3.Tiebacks.GetUpperBound(0)
                    P3.Tiebacks(i).FSgeo = GC.FS_GEO
                    ' AllSTR comes from section 0's allowable steel support code. A tieback whose
                    ' Fy exceeds the threshold uses that code's RtbFULT instead of Rtb.
                    P3.Tiebacks(i).AllSTR = SteelCodes(DS(0).MySupportSteelCodeALL).Rtb
                    If P3.Tiebacks(i).Fy > Fmax_120MPa Then
                        P3.Tiebacks(i).AllSTR = SteelCodes(DS(0).MySupportSteelCodeALL).RtbFULT
                    End If

                    ' Fmax is computed with the ULT support code's Rtb and Fall with the AllSTR
                    ' just chosen, both through TiebackFmax and rounded to 2 places. For example,
                    ' a raw 123.456 becomes 123.46.
                    P3.Tiebacks(i).Fmax = Math.Round(TiebackFmax(P3.Tiebacks(i), DS(0).ProjectInfo, SteelCodes(DS(0).MySupportSteelCodeULT).Rtb), 2)
                    P3.Tiebacks(i).Fall = Math.Round(TiebackFmax(P3.Tiebacks(i), DS(0).ProjectInfo, P3.Tiebacks(i).AllSTR), 2)

                Next i
            Catch ex As Exception

            End Try

        End Sub


        ''' <summary>
        ''' Copies one mode's code indices and flags into a section, sets per-stage wall and tieback
        ''' geotechnical factors on the left wall and, if present, the right wall, then sets the
        ''' sizing standard and calls SetOtherCodeSettings.
        ''' </summary>
        Public Sub PassStructuralCodeSettings(ByRef GC As GeneralCodeMode, ByRef DS As DesignSection)
            ' The wall steel index goes into both SteelCodeIndex and MySteelCode.
            DS.SteelCodeIndex = GC.CodeIndex_Wall_STEEL
            DS.MySteelCode = GC.CodeIndex_Wall_STEEL
            DS.ConcCodeIndex = GC.CodeIndex_Wall_CONC
            DS.TimberCodeIndex = GC.CodeIndex_Timber

            DS.MySupportConcCodeALL = GC.CodeIndex_SupportALL_CONC
            DS.MySupportConcCodeULT = GC.CodeIndex_SupportULT_CONC

            DS.MySupportSteelCodeALL = GC.CodeIndex_SupportALL_STEEL
            DS.MySupportSteelCodeULT = GC.CodeIndex_SupportULT_STEEL
            DS.UseServiceConcreteCodeIfApplicable = GC.ApplyConcreteServiceCodeB

            Try

                Dim Nst As Integer = DS.GetNumberOfStages()
                ' Both crack-width limits come from the concrete code at
                ' CodeIndex_SupportALL_CONC.
                DS.Crack_AllowWidth_LongTerm = ConcreteCodes(GC.CodeIndex_SupportALL_CONC).Crack_AllowWidth_LongTerm
                DS.Crack_AllowWidth_ShortTerm = ConcreteCodes(GC.CodeIndex_SupportALL_CONC).Crack_AllowWidth_ShortTerm
                ' Runs from 0 through the value GetNumberOfStages returns, inclusive. Each stage
                ' first gets the mode's FS_ULTservice as its wall factor.
                For i As Integer = 0 To DS.GetNumberOfStages()
                    DS.Staging(0).S(i).UseWallFS = True
                    DS.Staging(0).S(i).FS_STR_Wall = GC.FS_ULTservice

                    ' A stage tied to a soil-code case replaces that factor with the case's F_Wall
                    ' when the case has UseWallFS. For example, with FS_ULTservice 1.5 and a case
                    ' with UseWallFS True and F_Wall 1.2, the stage ends with 1.2.
                    If DS.Staging(0).S(i).SoilCode_Use Then
                        Dim k As Integer = DS.Staging(0).S(i).SoilCode_Index
                        Dim j As Integer = DS.Staging(0).S(i).SoilCode_Case
                        If SoilCodes(k).S(j).UseWallFS Then
                            DS.Staging(0).S(i).UseWallFS = True
                            DS.Staging(0).S(i).FS_STR_Wall = SoilCodes(k).S(j).F_Wall
                        End If
                    End If
                    ' Every stage, with or without a soil code, gets the mode's FS_GEO as its user
                    ' tieback geotechnical factor.
                    DS.Staging(0).S(i).Use_UserTiebackGEOFS = True
                    DS.Staging(0).S(i).FS_TiebackGEO = GC.FS_GEO

                    ' Right-wall staging at index 1 copies the left wall's final factor, including
                    ' any soil-code override, so both walls match stage by stage.
                    If DS.UseRightWall Then
                        DS.Staging(1).S(i).UseWallFS = True
                        DS.Staging(1).S(i).FS_STR_Wall = DS.Staging(0).S(i).FS_STR_Wall
                        DS.Staging(1).S(i).Use_UserTiebackGEOFS = True
                        DS.Staging(1).S(i).FS_TiebackGEO = GC.FS_GEO
                    End If
                Next i
            Catch ex As Exception
            End Try


            ' This runs after the Try, so a failure in the stage loop still sets SizeStandard and
            ' calls SetOtherCodeSettings.
            DS.SizeStandard = GC.Members_DES
            Call SetOtherCodeSettings(GC, DS)

        End Sub

    End Class


End Module

End Namespace
