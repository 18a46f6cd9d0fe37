Option Strict Off

Imports GeometryLibNET3D

Namespace DEEPEX2014
Partial Module MOD_COST


    ''' <summary>
    ''' Costs one stage, MyN, for the design section. Base wall quantities and cost go into
    ''' ST(MyN).Cost_S. Each extra wall section K is costed in DS.Staging(K).S(MyN).Cost_S and then
    ''' added into DS.Staging(0).S(MyN).Cost_S. Non-wall items follow last.
    ''' </summary>
    Public Sub Calculate_StageCost(ByVal MyN As Integer, _
                                   ByRef ST As List(Of Stage), _
                                   ByRef SP As List(Of Support), _
                                   ByRef GWT As GroundWater, _
                                   ByRef B As Boring, _
                                   ByRef C As COST, _
                                   ByRef MyI As ProjectInformation, _
                                   ByRef DS As DesignSection, _
                                   ByRef OptUseUserLength As Boolean, _
                                   ByRef UserLength As Double, _
                                   ByRef P3 As Project3D_Deep, _
                                   ByRef MyStruts() As Strut, _
                                   ByRef MyTiebacks() As Tieback)


        'Track the deepest point of excavation
        Dim MaxExc As Double
        Dim MaxExcK As Double
        Dim NStages As Integer = ST.Count - 1
        Dim N As Integer

        Dim Minst As Double
        Dim MMat As Double

        ' Minst and MMat are filled here once and then passed to every cost routine of this stage,
        ' so this call must come before any of them.
        COST_SetInstallationMaterialFactors(C, Minst, MMat)


        'retreive the deepest excavation level for the current stage at the base wall section:
        For N = 0 To MyN
            ' MaxExc keeps the largest depth below the wall top over stages 0 to MyN, so a later,
            ' shallower stage does not reduce it. Example: wall top 0 and levels -3, -6, -4 give
            ' depths 3, 6 and 4, so MaxExc is 6. It starts at 0, so it stays 0 if every level is
            ' at or above the wall top.
            MaxExc = System.Math.Max(MaxExc, DS.Staging(0).MyWall.Top - DS.Staging(0).S(N).GetExcavationLevel)
        Next


        '########################################################################################
        'Calculate the cost per meter for the base wall
        '########################################################################################
        'retrieve the wall section at the base wall section number (0)
        'both the base wall and the primary tiebacks are assigned to the base wall
        If DS.BaseWallIsActive(0, MyN) Then
            'we only calculate base wall quantities using the start wall
            Calculate_Wall_Quantities(DS.GetWallSection(0, P3), _
                                      ST(MyN).Cost_S, _
                                      C, _
                                      B, _
                                      C.Use_Length, _
                                      MyI, _
                                      MaxExc, _
                                      DS.Staging(0).RT_Wal, _
                                      DS.Staging(0).MyWall.L, _
                                      False, _
                                      OptUseUserLength, _
                                      UserLength, _
                                      DS.Staging(0).MyWall, _
                                      P3)
            'active length is soley dependent on the base wall:
            CostCalc_Wall(Minst, MMat,
               DS.GetWallSection(0, P3), _
               C, _
               ST(MyN).Cost_S, _
               ST, _
               MyN, _
               B, _
               MyI, _
               DS.Staging(0).RT_Wal, _
               False, _
               OptUseUserLength, UserLength, _
               DS.Staging(0).Wres, _
               DS.Staging(0).MyWall.L, _
               DS.Staging(0).MyWall, _
               P3)
        End If


        '########################################################################################
        'Calculate cost per meter of excavation and wall = addtional mobilization cost
        '########################################################################################
        'retrieve the wall section using the wall index (used for cases when
        'there are different wall types in the staging)
        'each subsequent wall is added to the base wall (0)

        'Calculate cost by section:
        'loop through all sections and calculate the quantities (linear and area):
        If DS.GetNumberOfWalls > 0 Then
            ' Index 0 is the base wall handled above, so the loop runs 1 to GetNumberOfWalls
            ' inclusive. Staging must therefore hold GetNumberOfWalls + 1 entries.
            For K As Integer = 1 To DS.GetNumberOfWalls

                MaxExcK = 0
                For N = 0 To MyN
                    ' MaxExcK is reset for each section, so section K uses the deepest value over
                    ' its own stages, measured from its own wall top. Levels are read through
                    ' iExc(N), which holds an index into EL, not a level.
                    MaxExcK = Math.Max(MaxExcK, DS.Staging(K).MyWall.Top - DS.Staging(K).Wres.RES.EL(DS.Staging(K).Wres.RES.iExc(N)))
                Next

                If DS.BaseWallIsActive(K, MyN) Then
                    'only the first wall receives active earth pressure, the second wall section is added as RT_surc_walx:
                    Calculate_Wall_Quantities(DS.GetWallSection(K, P3), _
                                              DS.Staging(K).S(MyN).Cost_S, _
                                              C, _
                                              B, _
                                              C.Use_Length, _
                                              MyI, _
                                              MaxExcK, _
                                              DS.Staging(1).RT_Wal, _
                                              DS.Staging(1).MyWall.L, _
                                              False, _
                                              OptUseUserLength, _
                                              UserLength, _
                                              DS.Staging(K).MyWall, _
                                              P3)
                End If

                'then add all the quantities to the quantities in wall zero:
                COST_Add_WallQuantities(DS.Staging(0).S(MyN).Cost_S, DS.Staging(K).S(MyN).Cost_S)

                'Cost in RES arrays:
                CostCalc_Wall(Minst, MMat, _
                   DS.GetWallSection(K, P3), _
                   C, _
                   DS.Staging(K).S(MyN).Cost_S, _
                   DS.Staging(K).S, _
                   MyN, _
                   B, _
                   MyI, _
                   DS.Staging(1).RT_Wal, _
                   False, _
                   OptUseUserLength, UserLength, _
                   DS.Staging(K).Wres, _
                   DS.Staging(K).MyWall.L, _
                   DS.Staging(K).MyWall, _
                   P3)
                ' This merge runs after CostCalc_Wall for section K, so the cost added to wall
                ' zero includes what was just computed for that section.
                COST_Add_WallStageCost(DS.Staging(0).S(MyN).Cost_S, DS.Staging(K).S(MyN).Cost_S)
            Next
        End If


        'write the total wall cost to staging for the purpose of optimization:
        Cost_AddAllWallElements(DS, MyN, C, DS.Staging(0).S(MyN).Cost_S, Minst, MMat, B, MyI, OptUseUserLength, UserLength, P3)

        ' Runs after every wall section has been merged, so the wall totals are complete before
        ' the stage total is formed.
        Calculate_NonWallStagesCostAndAddTotal(MyN, ST, SP, GWT, B, C, MyI, DS, OptUseUserLength, UserLength, P3, Minst, MMat, MyStruts, MyTiebacks)

    End Sub


    ''' <summary>
    ''' Same as the overload above, except the caller supplies WallSec0. It is used for the base
    ''' wall and for every section whose MyWallIndex equals the base wall's, in place of
    ''' DS.GetWallSection.
    ''' </summary>
    Public Sub Calculate_StageCost(ByVal MyN As Integer, _
                                   ByRef ST As List(Of Stage), _
                                   ByRef SP As List(Of Support), _
                                   ByRef GWT As GroundWater, _
                                   ByRef B As Boring, _
                                   ByRef C As COST, _
                                   ByRef MyI As ProjectInformation, _
                                   ByRef DS As DesignSection, _
                                   ByRef OptUseUserLength As Boolean, _
                                   ByRef UserLength As Double, _
                                   ByRef P3 As Project3D_Deep, _
                                   ByRef MyStruts() As Strut, _
                                   ByRef MyTiebacks() As Tieback, _
                                   ByRef WallSec0 As Wall)


        'Track the deepest point of excavation
        Dim MaxExc As Double
        Dim MaxExcK As Double
        Dim NStages As Integer = ST.Count - 1
        Dim N As Integer

        Dim Minst As Double
        Dim MMat As Double

        ' Must come before any cost routine below, as in the first overload.
        COST_SetInstallationMaterialFactors(C, Minst, MMat)


        'retreive the deepest excavation level for the current stage at the base wall section:
        For N = 0 To MyN
            ' Deepest excavation over stages 0 to MyN, as in the first overload.
            MaxExc = System.Math.Max(MaxExc, DS.Staging(0).MyWall.Top - DS.Staging(0).S(N).GetExcavationLevel)
        Next


        '########################################################################################
        'Calculate the cost per meter for the base wall
        '########################################################################################
        'retrieve the wall section at the base wall section number (0)
        'both the base wall and the primary tiebacks are assigned to the base wall
        If DS.BaseWallIsActive(0, MyN) Then
            'we only calculate base wall quantities using the start wall
            Calculate_Wall_Quantities(WallSec0, _
                                      ST(MyN).Cost_S, _
                                      C, _
                                      B, _
                                      C.Use_Length, _
                                      MyI, _
                                      MaxExc, _
                                      DS.Staging(0).RT_Wal, _
                                      DS.Staging(0).MyWall.L, _
                                      False, _
                                      OptUseUserLength, _
                                      UserLength, _
                                      DS.Staging(0).MyWall, _
                                      P3)
            'active length is soley dependent on the base wall:
            CostCalc_Wall(Minst, MMat,
               WallSec0, _
               C, _
               ST(MyN).Cost_S, _
               ST, _
               MyN, _
               B, _
               MyI, _
               DS.Staging(0).RT_Wal, _
               False, _
               OptUseUserLength, UserLength, _
               DS.Staging(0).Wres, _
               DS.Staging(0).MyWall.L, _
               DS.Staging(0).MyWall, _
               P3)
        End If


        '########################################################################################
        'Calculate cost per meter of excavation and wall = addtional mobilization cost
        '########################################################################################
        'retrieve the wall section using the wall index (used for cases when
        'there are different wall types in the staging)
        'each subsequent wall is added to the base wall (0)

        'Calculate cost by section:
        'loop through all sections and calculate the quantities (linear and area):
        If DS.GetNumberOfWalls > 0 Then
            ' Index 0 is the base wall, so sections run 1 to GetNumberOfWalls inclusive.
            For K As Integer = 1 To DS.GetNumberOfWalls

                MaxExcK = 0
                For N = 0 To MyN
                    ' MaxExcK is reset for each section and measured from its own wall top.
                    MaxExcK = Math.Max(MaxExcK, DS.Staging(K).MyWall.Top - DS.Staging(K).Wres.RES.EL(DS.Staging(K).Wres.RES.iExc(N)))
                Next


                'only the first wall receives active earth pressure, the second wall section is added as RT_surc_walx:
                'update 20141120
                If DS.MyWall(K).MyWallIndex = DS.MyWall(0).MyWallIndex Then
                    'when the wall indices are identical:
                    If DS.BaseWallIsActive(K, MyN) Then
                        ' This section shares the base wall index, so it is costed with WallSec0.
                        ' Any change the caller made to the base wall applies here too.
                        Calculate_Wall_Quantities(WallSec0, _
                                                  DS.Staging(K).S(MyN).Cost_S, _
                                                  C, _
                                                  B, _
                                                  C.Use_Length, _
                                                  MyI, _
                                                  MaxExcK, _
                                                  DS.Staging(1).RT_Wal, _
                                                  DS.Staging(1).MyWall.L, _
                                                  False, _
                                                  OptUseUserLength, _
                                                  UserLength, _
                                                  DS.Staging(K).MyWall, _
                                                  P3)
                        'then add all the quantities to the quantities in wall zero:
                        COST_Add_WallQuantities(DS.Staging(0).S(MyN).Cost_S, DS.Staging(K).S(MyN).Cost_S)
                        ' Runs after the quantities merge, using the same WallSec0 as the
                        ' quantities above.
                        CostCalc_Wall(Minst, MMat, _
                           WallSec0, _
                           C, _
                           DS.Staging(K).S(MyN).Cost_S, _
                           DS.Staging(K).S, _
                           MyN, _
                           B, _
                           MyI, _
                           DS.Staging(1).RT_Wal, _
                           False, _
                           OptUseUserLength, UserLength, _
                           DS.Staging(K).Wres, _
                           DS.Staging(K).MyWall.L, _
                           DS.Staging(K).MyWall, _
                           P3)
                    End If
                Else
                    ' A section with a different wall index takes its own wall from
                    ' DS.GetWallSection(K, P3). In this overload the quantities merge happens only
                    ' when the section is active, in both branches.
                    If DS.BaseWallIsActive(K, MyN) Then
                        'only the first wall receives active earth pressure, the second wall section is added as RT_surc_walx:
                        Calculate_Wall_Quantities(DS.GetWallSection(K, P3), _
                                                  DS.Staging(K).S(MyN).Cost_S, _
                                                  C, _
                                                  B, _
                                                  C.Use_Length, _
                                                  MyI, _
                                                  MaxExcK, _
                                                  DS.Staging(1).RT_Wal, _
                                                  DS.Staging(1).MyWall.L, _
                                                  False, _
                                                  OptUseUserLength, _
                                                  UserLength, _
                                                  DS.Staging(K).MyWall, _
                                                  P3)
                        'then add all the quantities to the quantities in wall zero:
                        COST_Add_WallQuantities(DS.Staging(0).S(MyN).Cost_S, DS.Staging(K).S(MyN).Cost_S)
                        CostCalc_Wall(Minst, MMat, _
                           DS.GetWallSection(K, P3), _
                           C, _
                           DS.Staging(K).S(MyN).Cost_S, _
                           DS.Staging(K).S, _
                           MyN, _
                           B, _
                           MyI, _
                           DS.Staging(1).RT_Wal, _
                           False, _
                           OptUseUserLength, UserLength, _
                           DS.Staging(K).Wres, _
                           DS.Staging(K).MyWall.L, _
                           DS.Staging(K).MyWall, _
                           P3)
                    End If
                End If

                'Cost in RES arrays:
                COST_Add_WallStageCost(DS.Staging(0).S(MyN).Cost_S, DS.Staging(K).S(MyN).Cost_S)
            Next
        End If


        'write the total wall cost to staging for the purpose of optimization:
        Cost_AddAllWallElements(DS, MyN, C, DS.Staging(0).S(MyN).Cost_S, Minst, MMat, B, MyI, OptUseUserLength, UserLength, P3)


        ' Runs after all wall sections have been merged into wall zero.
        Calculate_NonWallStagesCostAndAddTotal(MyN, ST, SP, GWT, B, C, MyI, DS, OptUseUserLength, UserLength, P3, Minst, MMat, MyStruts, MyTiebacks)

    End Sub


    ''' <summary>
    ''' Adds tiebacks, struts, wales, wale beams, slabs, excavation and dewatering to the stage MyN
    ''' cost. It then totals the stage and divides by gross excavated area. Minst and MMat must
    ''' already be set by the caller.
    ''' </summary>
    Public Sub Calculate_NonWallStagesCostAndAddTotal(ByVal MyN As Integer, _
                                   ByRef ST As List(Of Stage), _
                                   ByRef SP As List(Of Support), _
                                   ByRef GWT As GroundWater, _
                                   ByRef B As Boring, _
                                   ByRef C As COST, _
                                   ByRef MyI As ProjectInformation, _
                                   ByRef DS As DesignSection, _
                                   ByRef OptUseUserLength As Boolean, _
                                   ByRef UserLength As Double, _
                                   ByRef P3 As Project3D_Deep, _
                                   ByRef Minst As Double, _
                                   ByRef MMat As Double, _
                                   ByRef MyStruts() As Strut, _
                                   ByRef MyTiebacks() As Tieback)


        '########################################################################################
        'Calculate the cost per meter for the secondary tiebacks
        '########################################################################################
        Calculate_TiebackCost(Minst, _
                              MMat, _
                              MyN, _
                              ST(MyN).Cost_S, _
                              ST(MyN), _
                              SP, _
                              B, _
                              C, _
                              MyI, _
                              P3)


        Dim NewCostSt As COST = Nothing

        Calculate_StrutCost_SumStrutQuantities(Minst, MMat, MyN, ST(MyN).Cost_S, C, SP, MyStruts, MyI, P3)

        '########################################################################################
        'Calculate the cost per meter for each wale
        '########################################################################################
        'wale quantities go to Staging(MyN).Cost_S.WL_No etc,
        Calculate_WaleQuantities(ST(MyN).Cost_S, C, SP, MyN, MyI, DS)

        'Calculate the unit cost for the wales. Note that
        'the global wale cost CostSt(0).C_Wale_T and .C_Wale_Tcr is independent
        'of which borehole is chosen as key boring
        Calculate_WaleCost(Minst, MMat, ST(MyN).Cost_S, C)

        'copy the cost of the wale beams to the current stage
        Calculate_WaleBeamQuantitiesCosts(DS, ST(MyN).Cost_S, C, MyN, MyI, Minst, MMat, P3)

        '########################################################################################
        'Calculate the cost per meter for the slabs
        '########################################################################################
        CostCalc_Slabs(Minst, MMat, SP, ST(MyN).Cost_S, C, MyN, MyI, P3)


        '########################################################################################
        'Calculate the unit cost for EXCAVATION for the current stage
        '########################################################################################
        'Note that "C" is the cost of the current borehole which means
        'excavation may be determined relative to the wall section (see sub Cost_Exc)
        'At minimum, two stages are needed to determine quantities
        If MyN = 0 Then
            ' Stage 0 has no earlier stage, so the current index is passed as both the current and
            ' the previous stage.
            Calc_Exc_COST(Minst, MMat, MyN, MyN, ST(MyN).Cost_S, C, ST, DS.Staging(0).MyWall, B, MyI, False, P3)
        ElseIf MyN > 0 Then
            ' From stage 1 on, excavation is measured against the previous stage MyN - 1. A
            ' negative MyN takes neither branch, and no excavation cost is computed.
            Dim Mnew As Integer = MyN - 1
            Calc_Exc_COST(Minst, MMat, MyN, Mnew, ST(MyN).Cost_S, C, ST, DS.Staging(0).MyWall, B, MyI, False, P3)
        End If


        ' Extra sections use their own stage lists and the flag True. Their excavation is added
        ' into DS.Staging(0).S(MyN).Cost_S. It reaches ST(MyN) only when the caller passed
        ' DS.Staging(0).S as ST.
        If DS.GetNumberOfWalls > 0 Then
            For K As Integer = 1 To DS.GetNumberOfWalls
                If MyN = 0 Then
                    Calc_Exc_COST(Minst, MMat, MyN, MyN, DS.Staging(K).S(MyN).Cost_S, C, DS.Staging(K).S, DS.Staging(K).MyWall, B, MyI, True, P3)
                ElseIf MyN > 0 Then
                    Dim Mnew As Integer = MyN - 1
                    Calc_Exc_COST(Minst, MMat, MyN, Mnew, DS.Staging(K).S(MyN).Cost_S, C, DS.Staging(K).S, DS.Staging(K).MyWall, B, MyI, True, P3)
                End If
                ' Each volume has a plain field and a T field, and both are summed. A field not
                ' listed here is not merged into wall zero.
                DS.Staging(0).S(MyN).Cost_S.Vexc_Back += DS.Staging(K).S(MyN).Cost_S.Vexc_Back
                DS.Staging(0).S(MyN).Cost_S.Vexc_BackT += DS.Staging(K).S(MyN).Cost_S.Vexc_BackT
                DS.Staging(0).S(MyN).Cost_S.Vexc_Comp += DS.Staging(K).S(MyN).Cost_S.Vexc_Comp
                DS.Staging(0).S(MyN).Cost_S.Vexc_CompT += DS.Staging(K).S(MyN).Cost_S.Vexc_CompT
                DS.Staging(0).S(MyN).Cost_S.Vexc_Cont += DS.Staging(K).S(MyN).Cost_S.Vexc_Cont
                DS.Staging(0).S(MyN).Cost_S.Vexc_ContT += DS.Staging(K).S(MyN).Cost_S.Vexc_ContT
                DS.Staging(0).S(MyN).Cost_S.Vexc_Haul += DS.Staging(K).S(MyN).Cost_S.Vexc_Haul
                DS.Staging(0).S(MyN).Cost_S.Vexc_HaulT += DS.Staging(K).S(MyN).Cost_S.Vexc_HaulT
                DS.Staging(0).S(MyN).Cost_S.Vexc_Rock += DS.Staging(K).S(MyN).Cost_S.Vexc_Rock
                DS.Staging(0).S(MyN).Cost_S.Vexc_RockT += DS.Staging(K).S(MyN).Cost_S.Vexc_RockT
                DS.Staging(0).S(MyN).Cost_S.Vexc_Soil += DS.Staging(K).S(MyN).Cost_S.Vexc_Soil
                DS.Staging(0).S(MyN).Cost_S.Vexc_SoilT += DS.Staging(K).S(MyN).Cost_S.Vexc_SoilT

                ' Excavation costs are merged field by field, in the same way as the volumes
                ' above.
                DS.Staging(0).S(MyN).Cost_S.Cexc += DS.Staging(K).S(MyN).Cost_S.Cexc
                DS.Staging(0).S(MyN).Cost_S.Cexc_Back += DS.Staging(K).S(MyN).Cost_S.Cexc_Back
                DS.Staging(0).S(MyN).Cost_S.Cexc_BackT += DS.Staging(K).S(MyN).Cost_S.Cexc_BackT
                DS.Staging(0).S(MyN).Cost_S.Cexc_Comp += DS.Staging(K).S(MyN).Cost_S.Cexc_Comp
                DS.Staging(0).S(MyN).Cost_S.Cexc_CompT += DS.Staging(K).S(MyN).Cost_S.Cexc_CompT
                DS.Staging(0).S(MyN).Cost_S.Cexc_Cont += DS.Staging(K).S(MyN).Cost_S.Cexc_Cont
                DS.Staging(0).S(MyN).Cost_S.Cexc_ContT += DS.Staging(K).S(MyN).Cost_S.Cexc_ContT
                DS.Staging(0).S(MyN).Cost_S.Cexc_Haul += DS.Staging(K).S(MyN).Cost_S.Cexc_Haul
                DS.Staging(0).S(MyN).Cost_S.Cexc_HaulT += DS.Staging(K).S(MyN).Cost_S.Cexc_HaulT
                DS.Staging(0).S(MyN).Cost_S.Cexc_Rock += DS.Staging(K).S(MyN).Cost_S.Cexc_Rock
                DS.Staging(0).S(MyN).Cost_S.Cexc_RockT += DS.Staging(K).S(MyN).Cost_S.Cexc_RockT
                DS.Staging(0).S(MyN).Cost_S.Cexc_Soil += DS.Staging(K).S(MyN).Cost_S.Cexc_Soil
                DS.Staging(0).S(MyN).Cost_S.Cexc_SoilT += DS.Staging(K).S(MyN).Cost_S.Cexc_SoilT

                ' The combined excavation total CexcT is summed separately from its parts.
                DS.Staging(0).S(MyN).Cost_S.CexcT += DS.Staging(K).S(MyN).Cost_S.CexcT
            Next
        End If


        '########################################################################################
        'Calculate the cost per meter for groundwater pumping
        '########################################################################################
        If MyN = 0 Then
            ' Stage 0 has no earlier stage, so the current index is passed twice, as for
            ' excavation.
            Calculate_DewateringCosts(Minst, MMat, DS.Staging(0).MyWall, MyN, MyN, ST(MyN).Cost_S, C, ST, False)
        ElseIf MyN > 0 Then
            Dim Mnew As Integer = MyN - 1
            ' From stage 1 on, dewatering is measured against stage MyN - 1.
            Calculate_DewateringCosts(Minst, MMat, DS.Staging(0).MyWall, MyN, Mnew, ST(MyN).Cost_S, C, ST, False)
        End If

        If DS.GetNumberOfWalls > 0 Then
            For K As Integer = 1 To DS.GetNumberOfWalls
                If MyN = 0 Then
                    Calculate_DewateringCosts(Minst, MMat, DS.Staging(K).MyWall, MyN, MyN, DS.Staging(K).S(MyN).Cost_S, C, DS.Staging(K).S, False)
                ElseIf MyN > 0 Then
                    Dim Mnew As Integer = MyN - 1
                    Calculate_DewateringCosts(Minst, MMat, DS.Staging(K).MyWall, MyN, Mnew, DS.Staging(K).S(MyN).Cost_S, C, DS.Staging(K).S, False)
                End If
                ' Unlike excavation, dewatering from the extra sections is added straight into
                ' ST(MyN).Cost_S.
                ST(MyN).Cost_S.A_Dewater += DS.Staging(K).S(MyN).Cost_S.A_Dewater

                ' Every dewatering cost field is added into ST(MyN).Cost_S, together with the
                ' dewatering area above.
                ST(MyN).Cost_S.Cwtr += DS.Staging(K).S(MyN).Cost_S.Cwtr
                ST(MyN).Cost_S.Cwtr_Pumps_I += DS.Staging(K).S(MyN).Cost_S.Cwtr_Pumps_I
                ST(MyN).Cost_S.Cwtr_Pumps_IT += DS.Staging(K).S(MyN).Cost_S.Cwtr_Pumps_IT
                ST(MyN).Cost_S.Cwtr_T += DS.Staging(K).S(MyN).Cost_S.Cwtr_T
                ST(MyN).Cost_S.Cwtr_Wells_INST += DS.Staging(K).S(MyN).Cost_S.Cwtr_Wells_INST
                ST(MyN).Cost_S.Cwtr_Wells_MAT += DS.Staging(K).S(MyN).Cost_S.Cwtr_Wells_MAT
            Next
        End If


        '########################################################################################
        'ADD UP TOTAL COST for the stage being analyzed
        '########################################################################################
        COST_ADD_TOTAL(ST(MyN).Cost_S, C)

        'calculate the cost per GROSS area of excavation
        Dim L As Double
        ' Any exception while forming the ratio sets it to 0 instead of stopping the stage. Double
        ' division does not throw, so if C.Exc_L is 0 the result is Infinity or NaN, not 0.
        Try
            ' With Use_Length off, L stays 1 and the ratio is per unit length of wall.
            L = 1
            If C.Use_Length = True Then L = C.Exc_L
            ' A is the height from the active wall top down to the stage excavation level.
            Dim A As Double = ST(MyN).WallTopActive - DesignSection.GetExcavationLevel(ST(MyN))
            ' A is clamped to at least 1, so a shallow, zero or negative depth cannot inflate the
            ' ratio or flip its sign. Example: C_Total 12000, Exc_L 20 and depth 6 give 12000 /
            ' (20 * 6) = 100. A depth of 0.4 with L 1 gives 12000 / 1 = 12000.
            A = Math.Max(A, 1.0)
            ST(MyN).Cost_S.C_TotalPerExcA = (ST(MyN).Cost_S.C_Total / (L * A))
        Catch ex As Exception
            ST(MyN).Cost_S.C_TotalPerExcA = 0
        End Try

    End Sub


    ''' <summary>
    ''' Costs every stage of the design section with a caller-supplied base wall Wsec0. It uses the
    ''' key boring DS.BoringIndex and the cost set P3.DEEP_COST(0), with the user length turned off
    ''' (False and 0.0).
    ''' </summary>
    Public Sub CalculateDScostDefinedWsec(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep, ByRef Wsec0 As Wall, ByRef MyStruts() As Strut, ByRef MyTiebacks() As Tieback)

        ' GetNumberOfStages is an inclusive upper bound here, so stage indices run 0 to
        ' GetNumberOfStages.
        For J As Integer = 0 To DS.GetNumberOfStages

            'calculate the wall areas and volumes using the cost function:
            'This function depends somewhat on which borehole is chosen to represent the cost case
            'since excavation is implied in volume

            Calculate_StageCostDefinedWallSection0(J, DS.Staging(0).S, DS.Supports, DS.Staging(0).Water, P3.Borings(DS.BoringIndex), P3.DEEP_COST(0), DS.ProjectInfo, DS, False, 0.0, P3, Wsec0, MyStruts, MyTiebacks)

            ' The flag is set only after the stage call returns, so a stage whose call throws is
            ' not marked as calculated.
            DS.Staging(0).S(J).CostIsCalculated = True
        Next J

    End Sub

End Module
End Namespace
