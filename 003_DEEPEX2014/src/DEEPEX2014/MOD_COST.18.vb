Option Strict Off
Imports System.Math
Namespace DEEPEX2014
''' <summary>
''' Members of a Module are shared and visible anywhere in DEEPEX2014 without qualification, so the
''' structure names below must stay unique within the namespace.
''' </summary>
Module MOD_COST
    'COST Calculate
    Public Function Cost_SummaryAssumptionsString(ByRef C As COST, ByRef MyI As MODprojectInfo.ProjectInformation) As String
        ' Assigning to the function name starts a new string on every call, so notes never carry
        ' over between estimates. The first five lines are always written, and every line ends
        ' with vbCrLf, so the result always ends with a line break.
        Cost_SummaryAssumptionsString = "Cost estimation notes: " & vbCrLf
        Cost_SummaryAssumptionsString += "Cost estimation is is approximate, actual costs will vary depending on many factors" & vbCrLf
        Cost_SummaryAssumptionsString += "INST= Installation cost that includes labor and equipment" & vbCrLf
        Cost_SummaryAssumptionsString += "MAT= Material costs, i.e. steel, reinforcement, concrete, etc." & vbCrLf
        Cost_SummaryAssumptionsString += "HAUL= Hauling costs, for transporting excavation soils" & vbCrLf
        ' P_MOB holds a percentage, not a fraction: 5.5 prints as "5.5%". Concatenating a Double
        ' with & uses the current culture, so the decimal separator can be a comma.
        If C.Include_MOB = True Then Cost_SummaryAssumptionsString += "Cost estimate includes mobilization at " & C.P_MOB & "%" & vbCrLf
        If C.Include_Over = True Then Cost_SummaryAssumptionsString += "Cost estimate includes overhead and profit at " & C.P_Over & "%" & vbCrLf
        If C.Include_Cont = True Then Cost_SummaryAssumptionsString += "Cost estimate includes contigency at " & C.P_Cont & "%" & vbCrLf
        ' M_Global is printed as a bare multiplier. At 1.0 it leaves costs unchanged.
        If C.Include_MGlobal = True Then Cost_SummaryAssumptionsString += "Global cost multiplier used at m= " & C.M_Global & vbCrLf
        If C.Use_Length = True Then
            ' Math.Round to 3 decimals uses the .NET default of round-half-to-even, so 12.34567
            ' shows as 12.346. The unit is appended with no space, and a UnitL of Nothing
            ' concatenates as an empty string.
            Cost_SummaryAssumptionsString += "Cost estimate performed for model length L= " & Math.Round(C.Exc_L, 3) & MyI.UnitL & vbCrLf
            Cost_SummaryAssumptionsString += "Length used for supports Lsupports= " & Math.Round(C.Exc_Lsup, 3) & MyI.UnitL & vbCrLf
            Cost_SummaryAssumptionsString += "Length used for excavation perimeter Lper= " & Math.Round(C.Exc_PER, 3) & MyI.UnitL & vbCrLf
        Else
            ' With Use_Length False, Exc_L, Exc_Lsup and Exc_PER are not reported at all, and the
            ' note states the costs per single unit of model length.
            Cost_SummaryAssumptionsString += "Costs reported per 1" & MyI.UnitL & " of model" & vbCrLf
        End If
    End Function

    ''' <summary>
    ''' Value type: assigning a COST or passing it ByVal copies every field. The arrays inside the
    ''' nested cost structures, such as SP_INST in C_WALL, are references, so copies share those
    ''' arrays.
    ''' </summary>
    Public Structure COST
        'block costs
        Dim Include_MOB As Boolean 'mobilization
        Dim Include_Over As Boolean 'overhead and profit
        Dim Include_Cont As Boolean 'contigency
        Dim Include_MGlobal As Boolean 'multiply by global value

        'cost factors
        Dim P_MOB As Double 'mobilization cost% (as x.xx percentages)
        Dim P_Over As Double 'overhead and profit cost% (as x.xx percentages)
        Dim P_Cont As Double 'contigency cost% (as x.xx percentages)
        Dim M_Global As Double 'global multiplier (at 1.0, does nothing)
        Dim Use_total_M As Boolean 'use total m (instead of M_global which is now not used) ' added 2/4/2025

        'units for cost
        Dim UnitSystem As Integer 'US or intl
        Dim Currency_AutoConvert As Boolean 'automatically convert currency according to country and city to USD, in the view it will be USD
        'cost style
        Dim Use_Length As Boolean
        ''' <summary>
        ''' Exc_L, Exc_PER and Exc_Lsup appear in the notes only when Use_Length is True.
        ''' </summary>
        Dim Exc_L As Double 'total length of model (for the excavation)
        Dim Exc_PER As Double 'perimeter of the model (for excavations)
        Dim Exc_Lsup As Double 'total length of supports (for the supports)
        ''' <summary>
        ''' Only the value 0 (weeks) is documented here.
        ''' </summary>
        Dim TimeType As Integer '0=weeks
        Dim TimePerStage As Double 'time to complete each stage [weeks]
        Dim TimeTotal As Double 'total time in weeks = avg time per stage * # stages ?
        ''' <summary>
        ''' Holds the city multipliers used for this estimate, alongside the CountryDes and StateDes
        ''' text.
        ''' </summary>
        Dim CityCST As CityCost
        Dim CountryDes As String
        Dim StateDes As String
        Dim CUR As Currency 'current chosen currency
        'element costs
        Dim C_WALL As WallCost
        Dim C_TB As TiebackCost
        Dim C_STR As StrutCost
        Dim C_SLB As SlabCost
        Dim C_WALE As WaleCost
        Dim C_EXC As ExcavationCost
        Dim C_WTR As DewaterCost
        Dim C_TUNNELS As Double 'cost of tunnels
    End Structure

    ''' <summary>
    ''' Regional multipliers. Use_Mtot chooses M_Tot in place of the separate install, labor and
    ''' material multipliers.
    ''' </summary>
    Structure CityCost
        ''' <summary>
        ''' An Integer flag, 0 or 1, rather than a Boolean, so compare it against the numbers.
        ''' </summary>
        Dim Type As Integer '(0) no, (1)=yes;
        'multipliers
        Dim M_Inst As Double 'install
        Dim M_lab As Double 'labor
        Dim M_mat As Double 'materials
        Dim M_Tot As Double 'total cost multiplier of only this city
        Dim Use_Mtot As Boolean ' use the total instead of individual ones
        Dim ZIP1 As String
        Dim ZIP2 As String
        Dim City As String
    End Structure

    ''' <summary>
    ''' Regional lookup tree: each CountryCost holds StateCost entries, and each StateCost holds
    ''' CityCost entries. These arrays are Nothing until they are sized, so check them before
    ''' reading a length or an index.
    ''' </summary>
    Structure CountryCost
        Dim Name As String
        Dim States() As StateCost
    End Structure

    Structure Currency
        Dim DES As String
        Dim Countries() As Integer
        Dim CONV As Double
    End Structure

    Structure DewaterCost
        Dim Include As Boolean 'includes dewatering cost
        Dim Include_Pumps As Boolean 'includes cost of pumps
        Dim Include_wells As Boolean 'includes cost of wells
        Dim Wells_INST As Double 'cost of installation fr wells (raw)
        Dim Wells_MAT As Double
        Dim Wells_Nuser As Integer
        Dim Wells_SP As Double
        Dim Wells_User As Boolean
        Dim Wells_ST_D As Double
        Dim Pumps_INST As Double 'cost of installation fr wells (raw)
        Dim Pumps_Nwell As Integer
        Dim Pumps_Nuser As Integer
        Dim Pumps_User As Boolean
    End Structure

    Structure ExcavationCost
        'soil params
        Dim S_L As Double '=1/Bo, Coeff of expansion for soil
        Dim R_L As Double '"=1/Br, Coeff of expansion for rock
        'backfill params [no longer used, force backfill]
        Dim B_L As Double '=1/B, Coeff of expansion for backfill
        Dim B_M As Double '=mean backfill, dimensionless value
        Dim H_E As Double '=heave factor, "flat amount" [no longer used]
        Dim C_L As Double '=1/C, Coeff of expansion for compacted backfill
        Dim C_M As Double '=compaction factor, larger=more compact [no longer used]
        Dim Use_Exc_Mult As Boolean 'uses global to change excavation quantities
        Dim Exc_Mult As Double 'global to change excavation quantities
        'update from deepex 7.5----------------------------------------------------
        Dim VOL_EXP As Double 'added [7.5] .. the volume of material that is swelling from excavation
        Dim Use_Mcompact As Boolean 'flag use M compacted or the difference between in situ backfill
        'update from deepex 7.5----------------------------------------------------
        'cost stuff
        Dim Use_Sizefactors 'whether to use size factors
        Dim f As Double 'f parameter for size factor
        Dim m As Double 'm parameter for size factor
        Dim ST_D As Double '(for excavation with depth)
        ' Contamination
        Dim ContaminationType As Integer '0=no, 1=% exc, 2=layer
        Dim D1 As Double ' Contaminated layer top depth
        Dim D2 As Double ' Contaminated layer bottom depth
        Dim CP As Double  ' % of soil that is contaminated
        ''' <summary>
        ''' 0 leaves costs unchanged, 1 applies a multiplier, and 2 adds actual costs.
        ''' </summary>
        Dim ContaminationM As Integer '0 = no impact on costs, 1= add cost with cost multiplier; 2 add actual costs
        ''' <summary>
        ''' Nothing until ReDim. Size it before indexing.
        ''' </summary>
        Dim MC() As Double ' cost multiplier array for haul
        Dim F_Struts As Double ' fraction of struts
        Dim F_TopDown As Double 'fraction of top-down construction (removed)
    End Structure

    Structure SlabCost
        Dim R_MAT As Double 'cost of reinforcement base material
        Dim C_MAT As Double 'cost of concrete base material
        Dim Mties As Double 'multiplier for ties
        Dim R_INST As Double
        Dim C_INST As Double
        Dim Mtop As Double
        'update from deepex 7.5----------------------------------------------------
        Dim Conventional As Boolean 'flag use conventional construction or not
        Dim SW_M As Double 'multiplier for "self-weight"
        'update from deepex 7.5----------------------------------------------------
    End Structure

    Public Structure StageCost
        Dim C_Total As Double 'total cost [dollars]
        Dim C_TotalPerExcA As Double 'total cost [dollars] normalized with excavation area and length (only at end of construction)
        Dim C_TotalBasic As Double 'total basic cost [dollars]
        Dim C_Over As Double 'overhead and profit cost of total cost of model
        Dim C_Cont As Double 'contigency cost of total cost of model
        Dim C_Mob As Double 'mobilization cost of total cost of model

        'wall cost fractions--------------------------------------------------------
        Dim Cwall As Double 'Total cost of WALL [0] [dollars]
        Dim Cwall_MAT As Double 'cost of materials of total cost of wall [0] [dollars]
        Dim Cwall_INST As Double 'cost of installation of total cost of wall [0] [dollars]
        Dim Cwall_MOB As Double 'cost of mob costs of total cost of wall [0] [dollars]

        'quantities
        Dim Qwall_Conc_V As Double 'volume of concreted used in sheetpile or secant [0] [vol based on geometry not used in cost]
        Dim Qwall_Lagging_A As Double 'area of lagging used [0]
        Dim Qwall_Tremie_V As Double 'volume of tremie concrete used in sheetpile straight toe [0] [vol based on geometry not used in cost]
        Dim Qwall_Tremie_Vsoil As Double 'volume of tremie concrete in soil [0] [vol based on geometry not used in cost]
        Dim Qwall_Tremie_Vrock As Double 'volume of tremie concrete in rock [0] [vol based on geometry not used in cost]
        Dim Qwall_Rebar_W As Double 'weight of rebar in reinforced concrete secant pile[0] [vol based on geometry not used in cost]
        Dim Qwall_Lpile As Double 'length of drilled elements [0] [ft], Secant, intermediate pile or other specified
        Dim Qwall_Steel_W As Double 'weight of steel used [0] [lb], Secant, intermediate pile or other specified
        Dim Qwall_Steel_L As Double 'length of steel used [0] [ln.ft], Sheets or other specified
        Dim Qwall_Sheet_L As Double 'length of sheetpile used [0] [ln.ft]
        Dim Qwall_Sheet_W As Double 'weight of sheetpile used [0] [lb]
        Dim Qwall_Sheet_A As Double 'area of sheetpile used [0] [ft2]

        'subcost materials
        Dim Cwall_MAT_Conc As Double 'reinforced concrete pile material costs [dollars], Secant
        Dim Cwall_MAT_Tremie As Double 'reinforced concrete tremie material costs [dollars], SCP
        Dim Cwall_MAT_Steel As Double 'steel tremie material costs [dollars], Sheetpiles
        Dim Cwall_MAT_Rebar As Double 'steel rebar material costs [dollars]
        Dim Cwall_MAT_Sheet As Double 'sheetpile material costs [dollars] Sheetpiles
        Dim Cwall_MAT_Lagging As Double 'lagging material costs [dollars] Sheetpiles/Soldier

        'subcost installation
        Dim Cwall_INST_Conc As Double 'installation of concrete [dollars], Secant, SCP
        Dim Cwall_INST_Tremie As Double 'installation of tremie concrete [dollars], Sheetpiles
        Dim Cwall_INST_Trench As Double ' installation of trenchs for tremie concrete
        Dim Cwall_INST_Steel As Double 'installation of steel or other drilled element [dollars]
        Dim Cwall_INST_Rebar As Double 'installation of rebar [dollars]
        Dim Cwall_INST_TrenchRock As Double 'installation of trenching in rock for tremie concrete [dollars]
        Dim Cwall_INST_TrenchSoil As Double 'installation of trenching in soil for tremie concrete [dollars]
        Dim Cwall_INST_Sheet As Double 'installation of sheetpile [dollars]
        Dim Cwall_INST_Lagging As Double 'installation of lagging, sheetpile [dollars], and soldier
        '--------------------------------------------------------------------------

        'tieback cost fractions-----------------------------------------------------
        'costs
        Dim Ctb As Double 'total cost of installation of tiebacks
        Dim Ctb_INST As Double ' installation costs, raw (fry)
        Dim Ctb_MAT As Double ' material costs, raw(fry)
        Dim Ctb_INST_Soil As Double ' installation in soil costs
        Dim CTB_INST_Rock As Double ' installation in rock costs
        Dim Ctb_MAT_Steel As Double ' cost of steel
        Dim Ctb_MAT_Grout As Double ' cost of grout materials
        Dim Ctb_INST_Grout As Double ' cost of grout installation
        Dim Ctb_MAT_Header As Double ' material cost of header and anchorage
        'quanittites
        Dim Qtb_Nheader As Double 'number of heads installed
        Dim Qtb_Wsteel As Double ' weight of steel used
        Dim Qtb_Lsoil As Double ' total length of strand used in soil
        Dim Qtb_Lrock As Double ' total length of strand used in rock
        Dim Qtb_Vgrout As Double ' total volume of grout used
        ''' <summary>
        ''' The documented slots run from 0 to 4, so size this array with at least five elements
        ''' before writing to it.
        ''' </summary>
        Dim TB_N() As Double '0=ini, 1=control, 2=soil, 3=rock, 4=mid
        '--------------------------------------------------------------------------
        'strut cost fractions-------------------------------------------------------
        Dim Cstruts As Double 'total cost of installation and material of struts
        Dim Cstr_INST As Double ' costs of struts, raw
        Dim Cstr_MAT As Double 'cons of steel
        Dim Qstr_W As Double 'weight of steel installed
        Dim Qstr_Wtimber As Double
        ''' <summary>
        ''' Nothing until sized. A StageCost copy shares this array with the original.
        ''' </summary>
        Dim Strut_N() As Double 'number of struts installed [0]
        '--------------------------------------------------------------------------
        'slab cost fractions--------------------------------------------------------
        Dim Cslabs As Double 'total cost of installation material of stiffeners (only Secant Walls and Soldiers)
        'subcosts
        Dim Cslab_MAT_Conc As Double ' raw concrete material costs
        Dim Cslab_MAT_Rebar As Double 'raw rebar material costs
        Dim Cslab_INST As Double ' total cost of installation

        Dim Cslab_MAT As Double 'total cost of installation material
        Dim Cslab_INST_Rebar As Double 'cost of installation of rebar
        Dim Cslab_INST_Conc As Double 'cost of installation of concrete
        Dim Qslab_Vconc As Double 'volume of concrete used
        Dim Qslab_Wrebar As Double ' weight of rebar used
        '--------------------------------------------------------------------------
        'wale cost fractions-------------------------------------------------------
        Dim Cwales As Double 'total cost of installation and material of wales
        Dim Cwales_MAT As Double ' raw costs of material
        Dim Cwales_INST As Double ' raw cost of installation
        Dim Qwales_W As Double 'raw weight of wales
        Dim Qwales_Vconc As Double 'total volume of concrete used to fill wales
        Dim Qwales_Rebar As Double 'total weight of rebar in wales
        Dim Lwales As Double 'length of wales used
        '--------------------------------------------------------------------------
        'excavation cost fractions
        Dim CexcT As Double 'total cost of excavation
        Dim Cexc_SoilT As Double 'total cost of excavated intact soil
        Dim Cexc_BackT As Double 'total cost of backfill
        Dim Cexc_BackMT As Double 'total cost of backfill material
        Dim Cexc_BackIT As Double 'total cost of backfill installation
        Dim Cexc_CompT As Double 'total cost of extra compaction
        Dim Cexc_RockT As Double ' total cost of rock
        Dim Cexc_ContT As Double 'total cost of contaminant
        Dim Cexc_HaulT As Double 'total cost of hauling excavated materials
        Dim Cexc As Double 'total cost of excavation
        Dim Cexc_Soil As Double 'total cost of excavated intact soil
        Dim Cexc_Back As Double 'total cost of backfill
        Dim Cexc_BackM As Double 'total cost of backfill material
        Dim Cexc_BackI As Double 'total cost of backfill installation
        Dim Cexc_Comp As Double 'total cost of extra compaction
        Dim Cexc_Rock As Double ' total cost of rock
        Dim Cexc_Cont As Double 'total cost of contaminant
        Dim Cexc_Haul As Double 'total cost of hauling excavated materials
        Dim Vexc_Soil As Double 'total volume of excavated soil
        Dim Vexc_Back As Double 'total volume of soil replaced by backfill
        Dim Vexc_Comp As Double 'total volume of soil which magnitude increased due to compaction
        Dim Vexc_Rock As Double 'total volume of rock
        Dim Vexc_Cont As Double 'total volume of excavated contaminated soil
        Dim Vexc_Haul As Double 'total volume which volume is increasing as a consequence of hauling (only)
        Dim Vexc_SoilT As Double 'total volume of excavated soil
        Dim Vexc_BackT As Double 'total volume of soil replaced by backfill
        Dim Vexc_CompT As Double 'total volume of soil which magnitude increased due to compaction
        Dim Vexc_RockT As Double 'total volume of rock
        Dim Vexc_ContT As Double 'total volume of excavated contaminated soil
        Dim Vexc_HaulT As Double 'total volume which volume is increasing as a consequence of hauling (only)

        'Dewatering
        Dim Cwtr As Double 'total cost of dewatering
        Dim Cwtr_T As Double 'total cost of dewatering
        Dim Time_Dewater As Double ' (days to complete wells)
        Dim A_Dewater As Double 'area of dewatering
        Dim WTR_nWells As Double 'number of wells
        Dim WTR_nWellsACT As Double 'number of wells
        Dim WTR_nPumps As Double 'number of pumps
        Dim WTR_nPumpsACT As Double 'number of pumps
        Dim WTR_Lwells As Double 'length of well drilling
        Dim Cwtr_Wells_MAT As Double 'material
        Dim Cwtr_Wells_INST As Double 'installation
        Dim Cwtr_Pumps_I As Double 'cost of water pumps / day [pumps number only]
        Dim Cwtr_Pumps_IT As Double 'total cost of water pumps
        Dim CostTunnels As Double 'cost of tunnels
    End Structure

    Structure StateCost
        Dim Name As String
        Dim Cities() As CityCost
    End Structure

    Structure StrutCost
        ''' <summary>
        ''' Prices are for one reference section and length. The 50 ksi price is described as
        ''' equivalent to the 36 ksi one.
        ''' </summary>
        Dim Steel_C_36 As Double ' cost of W14x90 (36') [dollars]
        Dim Steel_C_50 As Double '(equivalent to 36)
        ''' <summary>
        ''' Per its comment, this covers the whole project length L, normalized by L.
        ''' </summary>
        Dim INST As Double ' cost of installation of W14x90 (36') per er [dollars],  for entire project length L (normalized by L)
    End Structure

    Structure TiebackCost
        ''' <summary>
        ''' S_Type selects which material applies in Strand_MAT and SC.
        ''' </summary>
        Dim S_Type As Integer '0= Bars , (1)=Strands;
        Dim Use_M_Obstruct As Boolean
        Dim M_Obstruct As Double 'multiplier for "u"
        'use the selected elements from below for the selected type
        Dim SC() As Double 'bar cost as this multiplier* pi*(ST_D/2)^2 from tieback selections
        Dim R_Type As Integer '(0) straight (DEFAULT), (1)=Jet grout, (2) Permeation grout
        ''' <summary>
        ''' Nothing until sized. Index it by the R_Type choice only after checking its length.
        ''' </summary>
        Dim RC() As Double 'cost of installation for one meter be m
        Dim Use_Header As Boolean 'include header cost
        Dim Header As Double 'cost of header pipes per rods
        'cost stuff
        Dim UseSizeFactors As Boolean ' whether or not to use size factors
        Dim f As Double 'f parameter
        Dim m As Double 'm parameter
        Dim ST_D As Double 'diameter of strand or other,
        ''' <summary>
        ''' Index 0 is unbonded and index 1 is bonded, so the array needs at least two elements.
        ''' </summary>
        Dim Strand_MAT() As Double 'material cost [x] of strand/bar per meter, (0) unbonded, (1) bonded depends on selection of s_type above
        Dim grout_MAT As Double 'grout cost [/m3]
        Dim grout_INST As Double 'grout cost for installing w/ straight casing [/m3]
        Dim grout_Over As Double 'grout cost for installing w/ permeation casing [/m3]
    End Structure

    Structure WaleCost
        Dim Include As Boolean 'include cost of wales with supports
        ''' <summary>
        ''' A per-foot price p corresponds to p/0.3048 per meter. For example, 30 per ft is about
        ''' 98.43 per m.
        ''' </summary>
        Dim Cost_MAT_36 As Double 'cost of 36 ksi for a wale [x] per linear feet (will be converted to meters and multiplied by length)
        Dim Cost_MAT_50 As Double 'cost of 50 ksi for a wale [x] per linear feet (will be converted to meters and multiplied by length)
        Dim INST As Double 'cost of wale installation with strutes, [x] per linear feet (will be converted to meters and multiplied by length)
        Dim Use_Assume_Weight As Boolean 'use the assume weight instead of calculating the weight, basically uses and assumed section modulus to choose one
        ''' <summary>
        ''' The unit of W_User follows the unit system in use, per foot or per meter, so change it
        ''' together with UnitSystem.
        ''' </summary>
        Dim W_User As Double 'weight per unit length [/ft] or [/m] based on units used
    End Structure

    Structure WallCost
        'sheetpile
        Dim SP_Type As Integer ' selected sheetpile type
        ''' <summary>
        ''' SP_INST, SCP_INST, SHP_INST and SHP_MAT are arrays declared with the suffix on the type.
        ''' They are Nothing until assigned and are shared when a WallCost is copied.
        ''' </summary>
        Dim SP_INST As Double() 'cost of sheetpiling per EI
        Dim SP_Lagging_I As Double 'cost of lagging per area for installation (material not needed because it should be part of the sheetpiles)
        Dim SP_Lagging_M As Double 'cost of lagging per area for water
        'cost stuff
        Dim SP_ST_D As Double 'diameter for sheetpiles

        'secants
        Dim SCP_Type As Integer 'selection for different secants, replaced by dxf
        Dim SCP_INST As Double() ' cost multiplier for the raw drilling cost
        Dim SCP_ST_D As Double 'selected diameter for secant piles

        'soldiers
        Dim SHP_Type As Integer 'selection type for soldier piles, replaced with dtf
        Dim SHP_INST As Double() 'installation cost
        Dim SHP_MAT As Double() 'material cost only (maybe change these functions to in place)
        'cost stuff
        Dim SHP_ST_D As Double 'selected diameter

        'tremie-----------
        Dim SW_Trench_SOIL As Double 'cost of trench for tremie in soil
        Dim SW_Trench_ROCK As Double 'cost of trench for tremie in rock
        Dim SW_Tremie_MAT As Double 'cost of tremie material, same for rock and soil
        Dim SW_Tremie_INST As Double 'cost of installation of tremie, basically blND TREMIES
        Dim SW_ST_D As Double ' selected diameter, used for selection of pipe/casing size for ground anchor installations
        '-----------------
        Dim SW_Over As Double 'cost of over excavating to anchorage depth, because DEEPEX is imprecise..
        Dim SW_M_R As Double 'multiplier for rebar
        Dim SW_RebarMatMultiplier As Double 'regular inch per ft rebar unit
        'obstructions
        Dim Use_M_Obstruct As Boolean
        ''' <summary>
        ''' M_Obstruct applies only together with Use_M_Obstruct. The same pair also exists in
        ''' TiebackCost, so each element carries its own setting.
        ''' </summary>
        Dim M_Obstruct As Double 'multiplier cost for obstructions
        Dim f As Double 'f parameter for size factor
        Dim m As Double 'm paramater for size facotr
        Dim Use_SizeFactors As Boolean ' use the size factors to calculate the cost, this is no longer used
        Dim DoNotAllowLessThan1 As Boolean
    End Structure

End Module
End Namespace
