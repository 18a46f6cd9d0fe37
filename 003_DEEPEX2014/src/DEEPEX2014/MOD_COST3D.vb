' Computes staged 3D construction costs for a deep excavation model and lays them out as string
' tables for grids. COST3D_Calculator.Calculate3Dcosts sizes COST3D_MODEL.MyCost to one StageCost
' per stage. For each stage it gathers quantities for walls, walers, struts, tiebacks and
' excavation volumes, prices them with the installation and material multipliers, and adds running
' excavation totals and tunnel costs. The Pass_* methods of COST3D_MODEL read MyCost and the
' project's first COST entry to fill each table, so they show results only after a calculation.
' The module-level Cost3D instance is shared state: the calculator reads its slab and strut depth
' factors through MOD_COST3D.Cost3D, and they are saved, loaded and unit-converted with the
' project.
Namespace DEEPEX2014
Module MOD_COST3D
    ''' <summary>
    ''' The single shared model instance. CalculateStrutsCost, CostCalc_Slabs and
    ''' CostCalc_BasementWalls read the depth factors through this field, not through the
    ''' COST3D_MODEL argument given to Calculate3Dcosts, so the factors apply only when both refer
    ''' to the same object.
    ''' </summary>
    Public Cost3D As New COST3D_MODEL
    ''' <summary>
    ''' Holds the per-stage cost results and the depth-factor settings, and turns the results into
    ''' two-dimensional string tables for the grids.
    ''' </summary>
    Public Class COST3D_MODEL
        ''' <summary>
        ''' One StageCost per stage, indexed from 0 to the highest stage found by MaxNoOfStages;
        ''' Calculate3Dcosts rebuilds it on each run.
        ''' </summary>
        Public MyCost() As StageCost
        ''' <summary>
        ''' Calculate3Dcosts sets this to False at its start and to True only after every stage
        ''' finishes, so an error partway leaves it False and the excavation table then shows N/C
        ''' for each stage.
        ''' </summary>
        Public IsCalculated As Boolean
        ''' <summary>
        ''' Depth-dependent multipliers on slab and basement-wall installation costs, used only when
        ''' their Use flag is set; the strut set below plays the same role for strut installation.
        ''' </summary>
        Public SlabDepthFactors As New SizeFactor
        Public StrutDepthFactors As New SizeFactor

        ''' <summary>
        ''' Fills the six cost grids. Each call clears and rebuilds only its own grid, and all of
        ''' them draw on MyCost and on the first COST entry of P3.
        ''' </summary>
        Public Sub Pass_AllCostTables(ByRef Dsum As DataGridView, ByRef Dwall As DataGridView, ByRef Dsup As DataGridView, ByRef Dwales As DataGridView, ByRef Dwater As DataGridView, ByRef Dexc As DataGridView, ByRef P3 As Project3D_Deep)
            Pass_Cost_SummaryToGrid(Dsum, False, P3)
            Pass_Cost_WallSummaryToGrid(Dwall, False, P3)
            Pass_Cost_SupportsToGrid(Dsup, P3)
            Pass_Cost_DewateringSummaryToGrid(Dwater, P3)
            Pass_Cost_ExcavationToGrid(Dexc, False, P3)
            Pass_Cost_WalerBeamsGrid(Dwales, False, P3)
        End Sub
        Public Sub Pass_Cost_SummaryToGrid(ByRef D As DataGridView, ByRef UseShortDES As Boolean, ByRef P3 As Project3D_Deep)
            ' On Error Resume Next skips any failing statement and carries on, so a missing MyCost
            ' or a failed table build still reaches GenerateGridFromString with whatever S holds,
            ' and no error is raised to the caller.
            On Error Resume Next
            ' Columns are cleared as well as rows because each table sets its own column count
            ' from the number of stages.
            D.Rows.Clear()
            D.Columns.Clear()
            Dim S(,) As String
            ' Projects with utility networks get the layout that has the extra tunnel-cost field;
            ' all others get the plain summary.
            If P3.UtilityNetworks.Count = 0 Then
                Cost_PrepareSummaryTable(S, P3.DEEP_COST(0), UseShortDES, P3.GeneralInfo)
            Else
                Cost_PrepareSummaryTableWithTunnels(S, P3.DEEP_COST(0), UseShortDES, P3.GeneralInfo)
            End If
            GenerateGridFromString(D, S, True)
        End Sub
        Public Sub Pass_Cost_WallSummaryToGrid(ByRef D As DataGridView, ByRef UseShortDES As Boolean, ByRef P3 As Project3D_Deep)
            On Error Resume Next
            D.Rows.Clear()
            D.Columns.Clear()
            Dim S(,) As String
            Dim N As Integer = MyCost.GetUpperBound(0)
            Cost_PrepareWallCostTableDetailed(S, P3.DEEP_COST(0), P3.GeneralInfo, UseShortDES)
            GenerateGridFromString(D, S, True)
            D.RowHeadersWidth = 200
        End Sub
        Public Sub Pass_Cost_SupportsToGrid(ByRef D As DataGridView, ByRef P3 As Project3D_Deep)
            On Error Resume Next
            D.Rows.Clear()
            D.Columns.Clear()
            Dim S(,) As String
            Dim N As Integer = MyCost.GetUpperBound(0)
            ' The support and dewatering tables are passed the last stage index and that stage's
            ' StageCost, that is, the values after all stages.
            Cost_PrepareSupportCostTable(S, N, MyCost(N), P3.DEEP_COST(0), P3.GeneralInfo)
            GenerateGridFromString(D, S, True)
            D.RowHeadersWidth = 200
        End Sub
        Public Sub Pass_Cost_ExcavationToGrid(ByRef D As DataGridView, ByVal OptShortDes As Boolean, ByRef P3 As Project3D_Deep)
            On Error Resume Next
            D.Rows.Clear()
            D.Columns.Clear()
            Dim S(,) As String
            Dim N As Integer = MyCost.GetUpperBound(0)
            Cost_PrepareExcavationCostTableAllStages(S, P3.DEEP_COST(0), P3.GeneralInfo, OptShortDes)
            GenerateGridFromString(D, S, True)
        End Sub
        Public Sub Pass_Cost_DewateringSummaryToGrid(ByRef D As DataGridView, ByRef P3 As Project3D_Deep)
            On Error Resume Next
            D.Rows.Clear()
            D.Columns.Clear()
            Dim S(,) As String
            Dim N As Integer = MyCost.GetUpperBound(0)
            Cost_PrepareDewaterCostTable(S, N, MyCost(N), P3.DEEP_COST(0), P3.GeneralInfo)
            GenerateGridFromString(D, S, True)
            D.RowHeadersWidth = 200
        End Sub
        Public Sub Pass_Cost_WalerBeamsGrid(ByRef D As DataGridView, ByVal OptShortDes As Boolean, ByRef P3 As Project3D_Deep)
            On Error Resume Next
            D.Rows.Clear()
            D.Columns.Clear()
            Dim S(,) As String
            Cost_PrepareWalerCostTableAllStages(S, P3.DEEP_COST(0), P3.GeneralInfo, OptShortDes)
            GenerateGridFromString(D, S, True)
        End Sub

        Public Sub Cost_PrepareSummaryTable(ByRef S(,) As String, ByRef C As COST, ByRef UseShortDES As Boolean, ByRef MyI As ProjectInformation)
            Dim I As Integer
            Dim N As Integer = MyCost.GetUpperBound(0)
            ReDim S(9, N + 1)
            S(0, 0) = "Stage"
            If UseShortDES = False Then
                S(1, 0) = "Total cost " & C.CUR.DES
                S(2, 0) = "Wall cost " & C.CUR.DES
                S(3, 0) = "Tieback cost " & C.CUR.DES
                S(4, 0) = "Strut cost " & C.CUR.DES
                S(5, 0) = "Slab cost " & C.CUR.DES
                S(6, 0) = "Wale cost " & C.CUR.DES
                S(7, 0) = "Excavation cost " & C.CUR.DES
                S(8, 0) = "Dewatering cost " & C.CUR.DES
                ' The labels append a literal 2 to the length unit to mark area, while the stage
                ' values in field 9 append ^2.
                S(9, 0) = "Cost index " & C.CUR.DES & "/" & MyI.UnitL & "2"
            Else
                S(1, 0) = "Total " & C.CUR.DES
                S(2, 0) = "Wall " & C.CUR.DES
                S(3, 0) = "Tiebacks " & C.CUR.DES
                S(4, 0) = "Struts " & C.CUR.DES
                S(5, 0) = "Slab " & C.CUR.DES
                S(6, 0) = "Walers " & C.CUR.DES
                S(7, 0) = "Excavate " & C.CUR.DES
                S(8, 0) = "Dewater" & C.CUR.DES
                S(9, 0) = C.CUR.DES & "/" & MyI.UnitL & "2"
            End If
            For I = 0 To N
                Dim K As Integer = I + 1
                S(0, K) = "Stage " & I
                ' C_Total already includes the stage's tunnel cost, which Calculate3Dcosts adds
                ' after the stage loop, whereas C_TotalPerExcA was computed before that addition.
                S(1, K) = Math.Round(MyCost(I).C_Total, 0)
                S(2, K) = Math.Round(MyCost(I).Cwall, 0)
                S(3, K) = Math.Round(MyCost(I).Ctb, 0)
                S(4, K) = Math.Round(MyCost(I).Cstruts, 0)
                S(5, K) = Math.Round(MyCost(I).Cslabs, 0)
                S(6, K) = Math.Round(MyCost(I).Cwales, 0)
                S(7, K) = Math.Round(MyCost(I).CexcT, 0)
                S(8, K) = Math.Round(MyCost(I).Cwtr_T, 0)
                S(9, K) = Math.Round(MyCost(I).C_TotalPerExcA, 1) & "/" & MyI.UnitL & "^2"
            Next
        End Sub
        ''' <summary>
        ''' Same layout as Cost_PrepareSummaryTable, except that a tunnel-cost field is inserted at
        ''' index 2 and every later field moves down one place, giving eleven fields.
        ''' </summary>
        Public Sub Cost_PrepareSummaryTableWithTunnels(ByRef S(,) As String, ByRef C As COST, ByRef UseShortDES As Boolean, ByRef MyI As ProjectInformation)
            Dim I As Integer
            Dim N As Integer = MyCost.GetUpperBound(0)
            ReDim S(10, N + 1)
            S(0, 0) = "Stage"
            If UseShortDES = False Then
                S(1, 0) = "Total cost " & C.CUR.DES
                S(2, 0) = "Tunnel cost " & C.CUR.DES
                S(3, 0) = "Wall cost " & C.CUR.DES
                S(4, 0) = "Tieback cost " & C.CUR.DES
                S(5, 0) = "Strut cost " & C.CUR.DES
                S(6, 0) = "Slab cost " & C.CUR.DES
                S(7, 0) = "Wale cost " & C.CUR.DES
                S(8, 0) = "Excavation cost " & C.CUR.DES
                S(9, 0) = "Dewatering cost " & C.CUR.DES
                S(10, 0) = "SOE Cost" & C.CUR.DES & "/" & MyI.UnitL & "2"
            Else
                S(1, 0) = "Total " & C.CUR.DES
                S(2, 0) = "Tunnels " & C.CUR.DES
                S(3, 0) = "Wall " & C.CUR.DES
                S(4, 0) = "Tiebacks " & C.CUR.DES
                S(5, 0) = "Struts " & C.CUR.DES
                S(6, 0) = "Slab " & C.CUR.DES
                S(7, 0) = "Walers " & C.CUR.DES
                S(8, 0) = "Excavate " & C.CUR.DES
                S(9, 0) = "Dewater" & C.CUR.DES
                S(10, 0) = C.CUR.DES & "/" & MyI.UnitL & "2"
            End If
            For I = 0 To N
                Dim K As Integer = I + 1
                S(0, K) = "Stage " & I
                S(1, K) = Math.Round(MyCost(I).C_Total, 0)
                S(2, K) = System.Math.Round(MyCost(I).CostTunnels, 0)
                S(3, K) = Math.Round(MyCost(I).Cwall, 0)
                S(4, K) = Math.Round(MyCost(I).Ctb, 0)
                S(5, K) = Math.Round(MyCost(I).Cstruts, 0)
                S(6, K) = Math.Round(MyCost(I).Cslabs, 0)
                S(7, K) = Math.Round(MyCost(I).Cwales, 0)
                S(8, K) = Math.Round(MyCost(I).CexcT, 0)
                S(9, K) = Math.Round(MyCost(I).Cwtr_T, 0)
                S(10, K) = Math.Round(MyCost(I).C_TotalPerExcA, 1) & "/" & MyI.UnitL & "^2"
            Next
        End Sub
        Public Sub Cost_PrepareWallCostTableDetailed(ByRef S(,) As String, ByRef C As COST, ByRef MyI As ProjectInformation, ByRef OptUseShortDES As Boolean)
            Dim I As Integer
            Dim N As Integer = MyCost.GetUpperBound(0)
            ReDim S(32, N + 2)
            Dim cost_des As String = "(" & C.CUR.DES & ")"
            Dim ConcreteV_DES, RebarWeight_DES, SheetWeight_DES, LaggingA_DES As String
            Dim Steel_Pile_Length_Des As String
            ' UnitSystem 1 selects the imperial unit labels; every other value falls to the metric
            ' ones.
            Select Case MyI.UnitSystem
                Case 1
                    LaggingA_DES = "(ft2)"
                    ConcreteV_DES = "(C.Y.)"
                    SheetWeight_DES = "(ft3)"
                    Steel_Pile_Length_Des = "(ft)"
                    RebarWeight_DES = "(Tons)"
                Case Else
                    LaggingA_DES = "(m2)"
                    ConcreteV_DES = "(m3)"
                    SheetWeight_DES = "(m3)"
                    Steel_Pile_Length_Des = "(m)"
                    RebarWeight_DES = "(Tons)"
            End Select
            I = 0
            S(0, I) = " "
            If OptUseShortDES = False Then
                S(1, I) = "Total wall cost"
                S(2, I) = "Total MAT cost"
                S(3, I) = "Total INST cost"
                S(4, I) = "Steel pile length"
                S(5, I) = "Steel pile weight"
                S(6, I) = "Steel MAT cost"
                S(7, I) = "Steel INST cost"
                S(8, I) = "Steel TOTAL cost"
                S(9, I) = "Concrete volume"
                S(10, I) = "Concrete MAT cost"
                S(11, I) = "Concrete INST cost"
                S(12, I) = "Concrete total cost"
                S(13, I) = "Lagging area"
                S(14, I) = "Lagging material cost"
                S(15, I) = "Lagging install cost"
                S(16, I) = "Lagging total cost"
                S(17, I) = "Sheet pile weight"
                S(18, I) = "Sheet pile MAT cost"
                S(19, I) = "Sheet pile INST cost"
                S(20, I) = "Sheet pile TOTAL cost"
                S(21, I) = "Rebar weight"
                S(22, I) = "Rebar MAT cost"
                S(23, I) = "Rebar INST cost"
                S(24, I) = "Rebar TOTAL cost"
                S(25, I) = "Trench soil volume"
                S(26, I) = "Trench soil cost"
                S(27, I) = "Trench rock volume"
                S(28, I) = "Trench rock cost"
                S(29, I) = "Tremie concrete volume"
                S(30, I) = "Tremie MAT cost"
                S(31, I) = "Tremie INST cost"
                S(32, I) = "Tremie TOTAL cost"
            Else
                S(1, I) = "Total"
                S(2, I) = "Total MAT"
                S(3, I) = "Total INST"
                S(4, I) = "Steel L"
                S(5, I) = "Steel W"
                S(6, I) = "Steel MAT"
                S(7, I) = "Steel INST"
                S(8, I) = "Steel TOTAL"
                S(9, I) = "Conc. C"
                S(10, I) = "Conc. MAT"
                S(11, I) = "Conc.INST "
                S(12, I) = "Conc. TOTAL"
                S(13, I) = "Lagging A"
                S(14, I) = "Lagging MAT"
                S(15, I) = "Lagging INST"
                S(16, I) = "Lagging TOTAL"
                S(17, I) = "Sheets W"
                S(18, I) = "Sheets MAT"
                S(19, I) = "Sheets INST"
                S(20, I) = "Sheets TOTAL"
                S(21, I) = "Rebar W"
                S(22, I) = "Rebar MAT"
                S(23, I) = "Rebar INST"
                S(24, I) = "Rebar TOTAL"
                S(25, I) = "Trench soil V"
                S(26, I) = "Trench soil"
                S(27, I) = "Trench rock V"
                S(28, I) = "Trench rock "
                S(29, I) = "Tremie conc. V"
                S(30, I) = "Tremie MAT"
                S(31, I) = "Tremie INST"
                S(32, I) = "Tremie TOTAL"
            End If
            ' Column 1 pairs each field with its unit: cost fields get the currency in
            ' parentheses, and quantity fields get the unit chosen above.
            I = 1
            S(0, I) = "Stage"
            S(1, I) = cost_des
            S(2, I) = cost_des
            S(3, I) = cost_des
            S(4, I) = Steel_Pile_Length_Des
            S(5, I) = RebarWeight_DES
            S(6, I) = cost_des
            S(7, I) = cost_des
            S(8, I) = cost_des
            S(9, I) = ConcreteV_DES
            S(10, I) = cost_des
            S(11, I) = cost_des
            S(12, I) = cost_des
            S(13, I) = LaggingA_DES
            S(14, I) = cost_des
            S(15, I) = cost_des
            S(16, I) = cost_des
            S(17, I) = RebarWeight_DES
            S(18, I) = cost_des
            S(19, I) = cost_des
            S(20, I) = cost_des
            S(21, I) = RebarWeight_DES
            S(22, I) = cost_des
            S(23, I) = cost_des
            S(24, I) = cost_des
            S(25, I) = ConcreteV_DES
            S(26, I) = cost_des
            S(27, I) = ConcreteV_DES
            S(28, I) = cost_des
            S(29, I) = ConcreteV_DES
            S(30, I) = cost_des
            S(31, I) = cost_des
            S(32, I) = cost_des
            For I = 0 To MyCost.GetUpperBound(0)
                Dim K As Integer = I + 2
                S(0, K) = "Stage " & I
                S(1, K) = Math.Round(MyCost(I).Cwall, 0)
                S(2, K) = Math.Round(MyCost(I).Cwall_MAT, 0)
                S(3, K) = Math.Round(MyCost(I).Cwall_INST, 0)

                S(4, K) = Math.Round(MyCost(I).Qwall_Steel_L, 1)
                S(5, K) = Math.Round(MyCost(I).Qwall_Steel_W, 1)
                S(6, K) = Math.Round(MyCost(I).Cwall_MAT_Steel, 1)
                S(7, K) = Math.Round(MyCost(I).Cwall_INST_Steel, 1)
                S(8, K) = Math.Round(MyCost(I).Cwall_MAT_Steel + MyCost(I).Cwall_INST_Steel, 1)

                S(9, K) = Math.Round(MyCost(I).Qwall_Conc_V, 1)
                S(10, K) = Math.Round(MyCost(I).Cwall_MAT_Conc, 1)
                S(11, K) = Math.Round(MyCost(I).Cwall_INST_Conc, 1)
                S(12, K) = Math.Round(MyCost(I).Cwall_MAT_Conc + MyCost(I).Cwall_INST_Conc, 1)

                S(13, K) = Math.Round(MyCost(I).Qwall_Lagging_A, 1)
                S(14, K) = Math.Round(MyCost(I).Cwall_MAT_Lagging, 0)
                S(15, K) = Math.Round(MyCost(I).Cwall_INST_Lagging, 1)
                S(16, K) = Math.Round(MyCost(I).Cwall_MAT_Lagging + MyCost(I).Cwall_INST_Lagging, 1)

                S(17, K) = Math.Round(MyCost(I).Qwall_Sheet_W, 1)
                S(18, K) = Math.Round(MyCost(I).Cwall_MAT_Sheet, 0)
                S(19, K) = Math.Round(MyCost(I).Cwall_INST_Sheet, 0)
                S(20, K) = Math.Round(MyCost(I).Cwall_MAT_Sheet + MyCost(I).Cwall_INST_Sheet, 1)

                S(21, K) = Math.Round(MyCost(I).Qwall_Rebar_W, 1)
                S(22, K) = Math.Round(MyCost(I).Cwall_MAT_Rebar, 0)
                S(23, K) = Math.Round(MyCost(I).Cwall_INST_Rebar, 0)
                S(24, K) = Math.Round(MyCost(I).Cwall_MAT_Rebar + MyCost(I).Cwall_INST_Rebar, 1)

                S(25, K) = Math.Round(MyCost(I).Qwall_Tremie_Vsoil, 1)
                S(26, K) = Math.Round(MyCost(I).Cwall_INST_TrenchSoil, 0)

                S(27, K) = Math.Round(MyCost(I).Qwall_Tremie_Vrock, 1)
                S(28, K) = Math.Round(MyCost(I).Cwall_INST_TrenchRock, 0)

                S(29, K) = Math.Round(MyCost(I).Qwall_Tremie_V, 1)
                S(30, K) = Math.Round(MyCost(I).Cwall_MAT_Tremie, 0)
                S(31, K) = Math.Round(MyCost(I).Cwall_INST_Tremie, 1)
                S(32, K) = Math.Round(MyCost(I).Cwall_MAT_Tremie + MyCost(I).Cwall_INST_Tremie, 0)

            Next I
        End Sub
        ''' <summary>
        ''' Builds the excavation table. Column 0 holds the labels, stages fill columns 1 to N+1,
        ''' and a Totals column sits at N+2, so S is (22, N+2).
        ''' </summary>
        Public Sub Cost_PrepareExcavationCostTableAllStages(ByRef S(,) As String, ByRef C As COST, ByRef MyI As ProjectInformation, ByRef OptShortDes As Boolean)
            Dim I As Integer
            Dim N As Integer = MyCost.GetUpperBound(0)
            ReDim S(22, N + 2)
            Dim Vol_Unit As String
            Dim cost_des As String = " (" & C.CUR.DES & ")"
            Select Case MyI.UnitSystem
                Case 1
                    Vol_Unit = " (CY)"
                Case Else
                    Vol_Unit = " (m3)"
            End Select
            ' 1-Description
            S(0, 0) = "Stage"
            If OptShortDes = False Then
                S(1, 0) = "Cumulative cost"
                S(2, 0) = "Total stage cost"
                S(3, 0) = "Excavated soil" & Vol_Unit
                S(4, 0) = "Excavated rock" & Vol_Unit
                S(5, 0) = "Backfill " & Vol_Unit
                S(6, 0) = "Excavated soil cost" & cost_des
                S(7, 0) = "Total excavated soil cost" & cost_des
                S(8, 0) = "Excavated rock cost" & cost_des
                S(9, 0) = "Total excavated rock cost" & cost_des
                S(10, 0) = "Backfill cost" & cost_des
                S(11, 0) = "Backfill material" & cost_des
                S(12, 0) = "Backfill installation" & cost_des
                S(13, 0) = "Total backfill cost" & cost_des

                S(14, 0) = "Soil compaction volume" & Vol_Unit
                S(15, 0) = "Soil compaction cost" & cost_des
                S(16, 0) = "Total compaction cost" & cost_des

                S(17, 0) = "Contaminated soil " & Vol_Unit
                S(18, 0) = "Contaminated soil cost" & cost_des
                S(19, 0) = "Total contaminated soil cost" & cost_des

                S(20, 0) = "Hauling volume" & Vol_Unit
                S(21, 0) = "Hauling cost" & cost_des
                S(22, 0) = "Total hauling cost" & cost_des
            Else
                S(1, 0) = "Cumulative"
                S(2, 0) = "Stage"
                S(3, 0) = "Soil exc" & Vol_Unit
                S(4, 0) = "Rock exc" & Vol_Unit
                S(5, 0) = "Backfill " & Vol_Unit
                S(6, 0) = "Soil cost" & cost_des
                S(7, 0) = "Total soil" & cost_des
                S(8, 0) = "Rock cost" & cost_des
                S(9, 0) = "Total rock cost" & cost_des
                S(10, 0) = "Backfill" & cost_des
                S(11, 0) = "Back. MAT" & cost_des
                S(12, 0) = "Back. LAB" & cost_des
                S(13, 0) = "Back. TOTAL" & cost_des

                S(14, 0) = "Comp. V" & Vol_Unit
                S(15, 0) = "Comp. " & cost_des
                S(16, 0) = "Comp. TOT" & cost_des

                S(17, 0) = "Contam. V" & Vol_Unit
                S(18, 0) = "Contam.  " & cost_des
                S(19, 0) = "Contam. TOT" & cost_des

                S(20, 0) = "Haul V" & Vol_Unit
                S(21, 0) = "Haul " & cost_des
                S(22, 0) = "Haul TOT" & cost_des
            End If
            For I = 0 To N
                Dim K As Integer = I + 1
                S(0, K) = "Stage " & I
                ' When no calculation has completed, every field of every stage shows N/C instead
                ' of numbers; the Totals column below is still filled from MyCost.
                If IsCalculated = True Then
                    S(1, K) = Math.Round(MyCost(I).CexcT, 0)
                    S(2, K) = Math.Round(MyCost(I).Cexc, 0)
                    S(3, K) = Math.Round(MyCost(I).Vexc_Soil, 1)
                    S(4, K) = Math.Round(MyCost(I).Vexc_Rock, 1)
                    S(5, K) = Math.Round(MyCost(I).Vexc_Back, 1)
                    S(6, K) = Math.Round(MyCost(I).Cexc_Soil, 1)
                    S(7, K) = Math.Round(MyCost(I).Cexc_SoilT, 1)
                    S(8, K) = Math.Round(MyCost(I).Cexc_Rock, 1)
                    S(9, K) = Math.Round(MyCost(I).Cexc_RockT, 1)
                    S(10, K) = Math.Round(MyCost(I).Cexc_Back, 1)
                    S(11, K) = Math.Round(MyCost(I).Cexc_BackM, 1)
                    S(12, K) = Math.Round(MyCost(I).Cexc_BackI, 1)
                    S(13, K) = Math.Round(MyCost(I).Cexc_BackT, 1)

                    S(14, K) = Math.Round(MyCost(I).Vexc_Comp, 1)
                    S(15, K) = Math.Round(MyCost(I).Cexc_Comp, 1)
                    S(16, K) = Math.Round(MyCost(I).Cexc_CompT, 1)

                    S(17, K) = Math.Round(MyCost(I).Vexc_Cont, 1)
                    S(18, K) = Math.Round(MyCost(I).Cexc_Cont, 1)
                    S(19, K) = Math.Round(MyCost(I).Cexc_ContT, 1)

                    S(20, K) = Math.Round(MyCost(I).Vexc_Haul, 1)
                    S(21, K) = Math.Round(MyCost(I).Cexc_Haul, 1)
                    S(22, K) = Math.Round(MyCost(I).Cexc_HaulT, 1)

                Else
                    Dim L As Integer
                    For L = 1 To S.GetUpperBound(0)
                        S(L, K) = "N/C"
                    Next
                End If
            Next I
            ' Totals has one slot per field of S. Index 0 is never filled and is not shown.
            Dim Totals() As Object
            ReDim Totals(S.GetUpperBound(0))
            ' Fields that already hold running totals (1, 7, 9, 13, 16, 19, 22) take the last
            ' stage's value, because summing them over the stages would count earlier stages
            ' again. Example: stage costs of 10, 20 and 5 give CexcT values of 10, 30 and 35, so
            ' the total shown is 35, not 75.
            I = N
            Totals(1) = MyCost(I).CexcT
            Totals(7) = MyCost(I).Cexc_SoilT
            Totals(9) = MyCost(I).Cexc_RockT
            Totals(13) = MyCost(I).Cexc_BackT
            Totals(16) = MyCost(I).Cexc_CompT
            Totals(19) = MyCost(I).Cexc_ContT
            Totals(22) = MyCost(I).Cexc_HaulT
            ' Per-stage fields are summed across all stages to give their totals.
            For I = 0 To N
                Totals(2) += MyCost(I).Cexc
                Totals(3) += MyCost(I).Vexc_Soil
                Totals(4) += MyCost(I).Vexc_Rock
                Totals(5) += MyCost(I).Vexc_Back
                Totals(6) += MyCost(I).Cexc_Soil
                Totals(8) += MyCost(I).Cexc_Rock
                Totals(10) += MyCost(I).Cexc_Back
                Totals(11) += MyCost(I).Cexc_BackM
                Totals(12) += MyCost(I).Cexc_BackI
                Totals(14) += MyCost(I).Vexc_Comp
                Totals(15) += MyCost(I).Cexc_Comp
                Totals(17) += MyCost(I).Vexc_Cont
                Totals(18) += MyCost(I).Cexc_Cont
                Totals(20) += MyCost(I).Vexc_Haul
                Totals(21) += MyCost(I).Cexc_Haul
            Next
            ' The totals go in column N+2. After that, N is reused as the field counter, so it no
            ' longer holds the stage count once this loop has run.
            I = N + 2
            S(0, I) = "Totals"
            For N = 1 To S.GetUpperBound(0)
                S(N, I) = Math.Round(Totals(N), 0)
            Next
        End Sub
        ''' <summary>
        ''' Builds the waler table with the same label row, unit row and stage columns as the wall
        ''' table, with stages starting in column 2, but with only seven fields.
        ''' </summary>
        Public Sub Cost_PrepareWalerCostTableAllStages(ByRef S(,) As String, ByRef C As COST, ByRef MyI As ProjectInformation, ByRef OptShortDes As Boolean)
            Dim I As Integer
            Dim N As Integer = MyCost.GetUpperBound(0)
            ReDim S(6, N + 2)
            Dim ConcreteV_DES, SheetWeight_DES, LaggingA_DES As String
            Dim Steel_Pile_Length_Des, SteelPileWeight_DES As String
            Dim COST_DES As String = "(" & C.CUR.DES & ")"

            Select Case MyI.UnitSystem
                Case 1
                    LaggingA_DES = "(ft2)"
                    ConcreteV_DES = "(CY)"
                    SheetWeight_DES = "(ft3)"
                    Steel_Pile_Length_Des = "(ft)"
                    SteelPileWeight_DES = "(Tons)"
                Case Else
                    LaggingA_DES = "(m2)"
                    ConcreteV_DES = "(m3)"
                    SheetWeight_DES = "(m3)"
                    Steel_Pile_Length_Des = "(m)"
                    SteelPileWeight_DES = "(Tons)"
            End Select
            I = 0
            S(0, I) = " "
            S(1, I) = "Total cost"
            S(2, I) = "Material"
            S(3, I) = "Installation"
            S(4, I) = "Steel weight"
            S(5, I) = "Conc. volume"
            S(6, I) = "Rebar weight"

            I = 1
            S(0, I) = "Stage"
            S(1, I) = COST_DES
            S(2, I) = COST_DES
            S(3, I) = COST_DES
            S(4, I) = SteelPileWeight_DES
            S(5, I) = ConcreteV_DES
            S(6, I) = SteelPileWeight_DES
            For I = 0 To N
                Dim K As Integer = I + 2
                S(0, K) = "Stage " & I
                S(1, K) = Math.Round(MyCost(I).Cwales, 0)
                S(2, K) = Math.Round(MyCost(I).Cwales_MAT, 0)
                S(3, K) = Math.Round(MyCost(I).Cwales_INST, 0)
                S(4, K) = Math.Round(MyCost(I).Qwales_W, 1)
                S(5, K) = Math.Round(MyCost(I).Qwales_Vconc, 1)
                S(6, K) = Math.Round(MyCost(I).Qwales_Rebar, 0)
            Next
        End Sub
        ''' <summary>
        ''' Writes an element named GENNAME with an ID attribute that wraps both depth-factor sets;
        ''' ReadXML expects to be given the child nodes of that element.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            If SlabDepthFactors IsNot Nothing Then SlabDepthFactors.WriteToXML(w, "Opts", "SlabDepthFactors")
            If StrutDepthFactors IsNot Nothing Then StrutDepthFactors.WriteToXML(w, "Opts", "StrutDepthFactors")
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Matches child nodes by local name, using the same names passed to SizeFactor.WriteToXML,
        ''' and skips any other node. Both factor objects are created where they are declared.
        ''' </summary>
        Sub ReadXML(ByRef wn As System.Xml.XmlNodeList)
            For Each xNode As System.Xml.XmlNode In wn
                Select Case xNode.LocalName
                    Case "SlabDepthFactors"
                        SlabDepthFactors.ReadXML(xNode.ChildNodes)
                    Case "StrutDepthFactors"
                        StrutDepthFactors.ReadXML(xNode.ChildNodes)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Forwards the unit conversion and rounding choice to each factor set that exists.
        ''' </summary>
        Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            If SlabDepthFactors IsNot Nothing Then SlabDepthFactors.ModifyUnits(U, DoRound)
            If StrutDepthFactors IsNot Nothing Then StrutDepthFactors.ModifyUnits(U, DoRound)
        End Sub
    End Class
    ''' <summary>
    ''' Fills a COST3D_MODEL stage by stage from a Project3D_Deep and a COST price set.
    ''' </summary>
    Public Class COST3D_Calculator
        ''' <summary>
        ''' Runs every stage in ascending order. The order matters because Add_ExcavationCostTotals
        ''' builds each stage's running totals from the previous stage, which must already be final.
        ''' Any error jumps to L0, which leaves IsCalculated False.
        ''' </summary>
        Sub Calculate3Dcosts(ByRef C3 As COST3D_MODEL, ByRef C As COST, ByRef P3 As Project3D_Deep)
            On Error GoTo L0
            Dim I As Integer
            C3.IsCalculated = False
            Dim MaxNStages As Integer = MaxNoOfStages(P3)
            ' ReDim without Preserve discards earlier results. An upper bound of MaxNStages gives
            ' MaxNStages + 1 stages, stage 0 included.
            ReDim C3.MyCost(MaxNStages)
            Dim CTunnels As Double
            C.C_TUNNELS = 0.0#
            For I = 0 To MaxNStages
                Calculate3DCost(I, C3.MyCost, C, P3)
                ' The cost index is taken here, before the next loop adds tunnel costs, so it is
                ' based on a C_Total that excludes tunnels.
                C3.MyCost(I).C_TotalPerExcA = Calculate_CodeIndexStage(I, P3.Surfaces3D, P3.Perimeters3D, P3.NODES, P3.NODES_VAR, C3)
            Next
            ' C_TUNNELS records the largest single-stage tunnel cost, not the sum: stage tunnel
            ' costs of 100, 250 and 250 give 250. Each stage's C_Total, by contrast, gets its own
            ' tunnel cost added.
            For I = 0 To MaxNStages
                CTunnels = Math.Max(CTunnels, C3.MyCost(I).CostTunnels)
                C3.MyCost(I).C_Total += C3.MyCost(I).CostTunnels
            Next
            C.C_TUNNELS = CTunnels
            C3.IsCalculated = True
L0:
        End Sub
        ''' <summary>
        ''' Computes one stage. Errors in the quantity and cost steps and errors in the tunnel step
        ''' are caught separately and shown in a message box, so a tunnel failure does not lose the
        ''' stage's other costs and the stage loop goes on.
        ''' </summary>
        Sub Calculate3DCost(ByRef MyN As Integer, ByRef SC() As StageCost, ByRef C As COST, ByRef P3 As Project3D_Deep)
            Try
                CalculateAllQuantities(MyN, SC(MyN), C, P3)
                CalculateCostsBasedOnQuantities(MyN, SC(MyN), C, P3)
                ' Recomputes running excavation totals across the whole array. Stages after MyN
                ' still hold default values and are recomputed when their own turn comes.
                Add_ExcavationCostTotals(SC)
                COST_ADD_TOTAL(SC(MyN), C)
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ":  3D Cost Error")
            End Try
            Try
                ' Tunnel cost is computed only when an analysis type above 0 is chosen; otherwise
                ' CostTunnels keeps its default.
                If P3.TunnelCostOptions.AnalysisType > 0 Then
                    SC(MyN).CostTunnels = Tunnel3DCostCalculator.StageCostTunnels3D(MyN, P3)
                End If
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ":  3D Cost Error for Tunnels")
            End Try
        End Sub
        ''' <summary>
        ''' Collects every quantity for stage MyN into SC. Excavation volumes are first measured
        ''' from the initial level, then the previous stage's volumes are subtracted, so SC ends up
        ''' holding only this stage's increment.
        ''' </summary>
        Sub CalculateAllQuantities(ByRef MyN As Integer, ByRef SC As StageCost, ByRef C As COST, ByRef P3 As Project3D_Deep)
            Dim Minst, Mmat As Double
            ' The wall step receives Minst and Mmat because wall costs are priced as each segment
            ' is measured; the other elements are priced later, in
            ' CalculateCostsBasedOnQuantities.
            COST_SetInstallationMaterialFactors(C, Minst, Mmat)
            CalculateWallQuantities(MyN, SC, Minst, Mmat, P3)
            CalculateWalerSegmentsQuantities(MyN, SC, P3)
            CalculateStrutsQuantities(MyN, SC, P3)
            Add_TiebackQuantities(MyN, SC, C, P3)
            ' Every surface's volumes use the boring of the first design section.
            SetExcavationVolumes(MyN, SC, C, P3.Borings(P3.DesignSections(0).BoringIndex), P3)
            ' Stage 0 measures from Zuser(0) down to itself, so its volumes are zero, and stage 1
            ' therefore needs no subtraction. From stage 2 on, a fresh StageCost for stage MyN-1
            ' is filled and subtracted; for example, 600 at stage 2 minus 400 at stage 1 leaves
            ' 200.
            If MyN > 1 Then
                Dim PrvStage As New StageCost
                SetExcavationVolumes(MyN - 1, PrvStage, C, P3.Borings(P3.DesignSections(0).BoringIndex), P3)
                Calculate_SubtractExcavationVolumesCost(PrvStage, SC)
            End If
        End Sub
        ''' <summary>
        ''' Prices the quantities already in SC, using the same installation and material
        ''' multipliers as the quantity step.
        ''' </summary>
        Sub CalculateCostsBasedOnQuantities(ByRef MyN As Integer, ByRef SC As StageCost, ByRef C As COST, ByRef P3 As Project3D_Deep)
            Dim Minst, Mmat As Double
            COST_SetInstallationMaterialFactors(C, Minst, Mmat)
            Calculate_WaleCost(Minst, Mmat, SC, C)
            If P3.Struts3D IsNot Nothing Then CalculateStrutsCost(MyN, SC, C, P3.Struts3D, Minst, Mmat, P3)
            Add_TiebackCosts(SC, Minst, Mmat)
            CostCalc_Slabs(Minst, Mmat, P3.Slabs3D, SC, C, MyN, P3.GeneralInfo, P3)
            ' Basement walls add to the slab fields, so they must run after CostCalc_Slabs, which
            ' sets those fields.
            If P3.BasementWalls.Count > 0 Then CostCalc_BasementWalls(Minst, Mmat, P3.BasementWalls, SC, C, MyN, P3.GeneralInfo, P3)
            Dim ExcavationDepthFactor As Double = 1.0
            Dim TotalStrutExcavationFactor As Double
            ' IwpPER is 0, so only the first wall perimeter's strut density feeds the excavation
            ' factor. The depth factor comes from the first Type 1 surface.
            TotalStrutExcavationFactor = StrutExcavationFactor_WallPerimeter(MyN, P3.Surfaces3D, P3.Struts3D, P3.WaleSegments, P3.WallPerimeters, 0, P3.Perimeters3D, P3.NODES, P3.NODES_VAR, C, P3)
            ExcavationDepthFactor = ReturnExcavationDepthFactor(MyN, C, P3.Surfaces3D)
            Calculate_ExcavationCost(SC, Minst, Mmat, ExcavationDepthFactor, C, TotalStrutExcavationFactor)
            ' Dewatering is priced only when it is included in the price set.
            If C.C_WTR.Include Then Calculate_DewateringCosts(Minst, Mmat, MyN, SC, C, P3.DesignSections, P3)
        End Sub
        Function MaxNoOfStages(ByRef P3 As Project3D_Deep) As Integer
            MaxNoOfStages = MaxNoOfStages(P3.WaleSegments, P3.Anchors3D, P3.Struts3D, P3.Surfaces3D, P3.WallPerimeters)
        End Function
        ''' <summary>
        ''' Returns the highest upper bound among the stage arrays of anchors, struts, excavation
        ''' surfaces, waler segments and wall perimeters. Missing lists are skipped, and a model
        ''' where all are empty gives 0. Example: anchors with bound 3 and a surface with Zuser
        ''' bound 5 give 5, so six stages are computed.
        ''' </summary>
        Function MaxNoOfStages(ByRef WL3 As List(Of WaleSegment), ByRef A3 As List(Of Anchor3D), ByRef ST3 As List(Of Strut3DD), ByRef SUR3 As List(Of Surface3D), ByRef WALL3 As List(Of WallPerimeter)) As Integer
            Dim I, NMAX As Integer
            If A3 IsNot Nothing Then
                For I = 0 To A3.Count - 1
                    NMAX = Math.Max(NMAX, A3(I).IsActive.GetUpperBound(0))
                Next
            End If
            If ST3 IsNot Nothing Then
                For I = 0 To ST3.Count - 1
                    NMAX = Math.Max(NMAX, ST3(I).IsActive.GetUpperBound(0))
                Next
            End If
            If SUR3 IsNot Nothing Then
                For I = 0 To SUR3.Count - 1
                    ' Surfaces use the bound of Zuser rather than that of IsActive.
                    NMAX = Math.Max(NMAX, SUR3(I).Zuser.GetUpperBound(0))
                Next
            End If
            If WL3 IsNot Nothing Then
                For I = 0 To WL3.Count - 1
                    NMAX = Math.Max(NMAX, WL3(I).IsActive.GetUpperBound(0))
                Next
            End If
            If WALL3 IsNot Nothing Then
                For I = 0 To WALL3.Count - 1
                    NMAX = Math.Max(NMAX, WALL3(I).IsActive.GetUpperBound(0))
                Next
            End If
            MaxNoOfStages = NMAX
        End Function
        Sub CalculateWallQuantities(ByRef MyN As Integer, ByRef SC As StageCost, ByRef Minst As Double, ByRef Mmat As Double, ByRef P3 As Project3D_Deep)
            CalculateWallQuantities(MyN, SC, P3.DEEP_COST(0), P3.WallPerimeters, P3.Borings, P3.DesignSections, P3.WallSections, P3.NODES, P3.NODES_VAR, Minst, Mmat, P3)
        End Sub
        Sub CalculateWallQuantities(ByRef MyN As Integer, ByRef SC As StageCost, ByRef C As COST, ByRef WP As List(Of WallPerimeter), ByRef B As List(Of Boring), ByRef DS() As DesignSection, ByRef WALLSECS() As Wall, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef Minst As Double, ByRef Mmat As Double, ByRef P3 As Project3D_Deep)
            Dim I As Integer
            For I = 0 To WP.Count - 1
                CalculateWallPerimeterQuantities(MyN, WP(I), SC, C, B, DS, WALLSECS, NN, NV, Minst, Mmat, P3)
            Next
        End Sub
        ''' <summary>
        ''' A perimeter counts only if it is active at the stage itself, clamped to its IsActive
        ''' bound; unlike walers and struts, activity at an earlier stage is not enough. The test
        ''' does not depend on M2, so all segments of a perimeter are counted or skipped together.
        ''' </summary>
        Sub CalculateWallPerimeterQuantities(ByRef MyN1 As Integer, ByRef WP As WallPerimeter, ByRef SC As StageCost, ByRef C As COST, ByRef B As List(Of Boring), ByRef DS() As DesignSection, ByRef WALLSECS() As Wall, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef Minst As Double, ByRef Mmat As Double, ByRef P3 As Project3D_Deep)
            Dim M2 As Integer ' SEGS of WP
            Dim MN As Integer
            MN = Math.Min(MyN1, WP.IsActive.GetUpperBound(0))
            For M2 = 0 To WP.SEGS.Count - 1
                If WP.IsActive(MN) Then
                    CalculateWallQuantitiesWallSegment(MN, WP, WP.SEGS(M2), SC, C, B, DS, WALLSECS, NN, NV, Minst, Mmat, P3)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Measures and prices one wall segment. A segment with UseCustomDS overrides the
        ''' perimeter's design-section and wall indexes. The wall length comes from the
        ''' design-section wall, while the segment's plan length is measured from its end nodes.
        ''' </summary>
        Private Sub CalculateWallQuantitiesWallSegment(ByRef MyN1 As Integer, ByRef WP As WallPerimeter, ByRef WS As WallSegment, ByRef SC As StageCost, ByRef C As COST, ByRef B As List(Of Boring), ByRef DS() As DesignSection, ByRef WALLSECS() As Wall, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef Minst As Double, ByRef Mmat As Double, ByRef P3 As Project3D_Deep)
            Dim DSIND, WALLid, BIND As Integer
            Dim MyN As Integer
            Dim WallLength, WallSegmentLength As Double
            DSIND = WP.DS_Index
            WALLid = WP.W_Index
            If WS.UseCustomDS Then
                DSIND = WS.DSindex
                WALLid = WS.WallIndex
            End If
            ' The stage is clamped both to the design section's stage count and to the length of
            ' its Staging(0) stage list.
            MyN = Math.Min(MyN1, DS(DSIND).GetNumberOfStages())
            MyN = Math.Min(MyN, DS(DSIND).Staging(0).S.Count - 1)
            If MyN > DS(DSIND).Staging(0).S.Count - 1 Then MyN = DS(DSIND).Staging(0).S.Count - 1
            WallLength = DS(DSIND).MyWall(WALLid).L
            WallSegmentLength = ReturnWallSegmentLength(WS, NN, NV)

            ' WALLIDX indexes WALLSECS through the design section's MyWallIndex, while WALLid
            ' indexes the design section's own walls.
            Dim WALLIDX As Integer = DS(DSIND).MyWallIndex(WALLid)
            BIND = DS(DSIND).BoringIndex
            Dim Hexc As Double = 0.0#
            ' If the lagging height cannot be computed, Hexc stays 0 and the segment is still
            ' measured.
            Try
                Hexc = COST_CalculateLaggingHeight(MyN, DS(DSIND).Staging(WALLid).Wres, DS(DSIND).Staging(WALLid).S(MyN))
            Catch ex As Exception
            End Try

            Dim ITEMS As List(Of DeepExLink.WallItemDx) = WS.GetItemList(P3)
            Dim ITEMCOUNT As Integer = ITEMS.Count
            Dim I As Integer
            Dim SCW As StageCost
            Dim SCI As StageCost

            ' A segment using a single section, or one with exactly one item, is measured as one
            ' wall. Otherwise each item is measured and priced on its own and added into SC.
            If WS.Items.useSingleSection Or ITEMCOUNT = 1 Then
                Calculate_Wall_Quantities(WALLSECS(WALLIDX), SCW, C, B(BIND), False, P3.GeneralInfo, Hexc, Nothing, WallLength, False, True, WallSegmentLength, DS(DSIND).MyWall(WALLid), P3)
                CalculateIndividualWallCosts(Minst, Mmat, WALLSECS(WALLIDX), C, SCW, P3.GeneralInfo, Nothing, False, DS(DSIND).MyWall(WALLid).L)
                COST_Add_WallQuantities(SC, SCW)
                COST_Add_WallStageCost(SC, SCW)
            Else
                For I = 0 To ITEMS.Count - 1
                    Dim SectionTAG As String = ITEMS(I).GetSectionTag
                    Dim LOC As DeepExLink.Vertex = ITEMS(I).Transform.Position
                    ' A tag that is not found gives a negative index, which falls back to wall
                    ' section 0.
                    Dim SectionIndex As Integer = GetWallSectionIndexByTag(P3.WallSections, SectionTAG)
                    SectionIndex = Math.Max(SectionIndex, 0)
                    Dim ItemWall As New Wall
                    ' Each item works on its own new Wall filled by CopyWallSection, so
                    ' item-specific values are kept apart from those of other items.
                    CopyWallSection(P3.WallSections(SectionIndex), ItemWall, True, True, True)
                    Dim ItemLen As Double = ITEMS(I).GetDimensions.z
                    Dim ItemTop As Double = ITEMS(I).Dimension.x
                    Dim isDoublePile As Boolean = False
                    Dim ItemBot As Double = ITEMS(I).Dimension.y
                    Dim ItemTemplateIndex As Integer = ITEMS(I).GetTemplateIndex
                    ' A template index above 0 marks the item as a double pile, and that flag is
                    ' passed in the OptConsiderAsSecondary position.
                    If ItemTemplateIndex > 0 Then isDoublePile = True
                    ' Dimension.x and Dimension.y are passed in the ItemHorSpacing and WallTop
                    ' positions of Calculate_WallItem_Quantities.
                    Calculate_WallItem_Quantities(ItemWall, SCI, C, B(BIND), P3.GeneralInfo, Hexc, Nothing, ItemLen, isDoublePile, ItemTop, ItemBot, P3)
                    CalculateIndividualWallCosts(Minst, Mmat, ItemWall, C, SCI, P3.GeneralInfo, Nothing, False, ItemLen)
                    COST_Add_WallQuantities(SC, SCI)
                    COST_Add_WallStageCost(SC, SCI)
                Next
            End If
        End Sub
        ''' <summary>
        ''' Plan distance between the segment's two end nodes; each end reads from NODES_VAR when
        ''' its IsVar flag is set and from NODES otherwise. Example: ends at (0, 0) and (3, 4) give
        ''' 5.
        ''' </summary>
        Private Function ReturnWallSegmentLength(ByRef SEGS As WallSegment, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR)) As Double
            Dim X1, X2, Y1, Y2 As Double
            If Not SEGS.IsVar1 Then
                X1 = NN(SEGS.N1).X
                Y1 = NN(SEGS.N1).Y
            Else
                X1 = NV(SEGS.N1).X
                Y1 = NV(SEGS.N1).Y
            End If
            If Not SEGS.IsVar2 Then
                X2 = NN(SEGS.N2).X
                Y2 = NN(SEGS.N2).Y
            Else
                X2 = NV(SEGS.N2).X
                Y2 = NV(SEGS.N2).Y
            End If
            Dim WallSegmentLength As Double = Math.Sqrt((X2 - X1) ^ 2 + (Y2 - Y1) ^ 2)
            Return WallSegmentLength
        End Function
        Sub CalculateWalerSegmentsQuantities(ByRef MyN1 As Integer, ByRef SC As StageCost, ByRef P3 As Project3D_Deep)
            CalculateWalerSegmentsQuantities(MyN1, SC, P3.WaleSegments, P3.WaleSections, P3)
        End Sub
        ''' <summary>
        ''' A waler segment counts once it has been active at any stage up to MyN, so a waler
        ''' removed later keeps its quantities in later stages.
        ''' </summary>
        Sub CalculateWalerSegmentsQuantities(ByRef MyN1 As Integer, ByRef SC As StageCost, ByRef WS As List(Of WaleSegment), ByRef WSEC As List(Of WaleSection), ByRef P3 As Project3D_Deep)
            Dim I, MyN As Integer
            If WS Is Nothing Then Exit Sub
            For I = 0 To WS.Count - 1
                MyN = MyN1
                MyN = Math.Min(MyN, WS(I).IsActive.GetUpperBound(0))
                If IsActiveUpToStage(WS(I).IsActive, MyN) Then CalculateWalerSegmentQuantities(SC, WS(I), WSEC, P3)
            Next
        End Sub
        ''' <summary>
        ''' Only waler section type 0 contributes quantities; other types add nothing here.
        ''' </summary>
        Sub CalculateWalerSegmentQuantities(ByRef SC As StageCost, ByRef WS As WaleSegment, ByRef WSEC As List(Of WaleSection), ByRef P3 As Project3D_Deep)
            Dim WalerId As Integer = WS.WL_Index
            Dim WalerLength As Double
            WalerLength = WS.ReturnLength(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True)
            If WS.WalerSectionType = 0 Then
                Calculate_WaleBeamQuantities(WSEC(WalerId), SC, P3.GeneralInfo, True, WalerLength)
            End If
        End Sub
        Private Sub CalculateStrutsQuantities(ByRef MyN1 As Integer, ByRef SC As StageCost, ByRef P3 As Project3D_Deep)
            CalculateStrutsQuantities(MyN1, SC, P3.Struts3D, P3)
        End Sub
        ''' <summary>
        ''' Struts follow the same rule as walers: any activity up to MyN adds the strut's weight to
        ''' Qstr_W.
        ''' </summary>
        Private Sub CalculateStrutsQuantities(ByRef MyN1 As Integer, ByRef SC As StageCost, ByRef ST3 As List(Of Strut3DD), ByRef P3 As Project3D_Deep)
            Dim I, MyN As Integer
            If ST3 Is Nothing Then Exit Sub
            For I = 0 To ST3.Count - 1
                MyN = MyN1
                MyN = Math.Min(MyN, ST3(I).IsActive.GetUpperBound(0))
                If IsActiveUpToStage(ST3(I).IsActive, MyN) Then
                    SC.Qstr_W += ST3(I).Return_Weight(P3)
                End If
            Next
        End Sub
        ''' <summary>
        ''' True when IsActive is set at any stage from 0 to MyN, clamped to the array bound; False
        ''' for a missing or empty array. Example: {False, True, False} gives True with MyN 2 and
        ''' False with MyN 0.
        ''' </summary>
        Function IsActiveUpToStage(ByRef IsActive() As Boolean, ByRef MyN As Integer) As Boolean
            Dim J As Integer
            If IsActive Is Nothing Then Return False
            If IsActive.GetUpperBound(0) < 0 Then Return False
            For J = 0 To Math.Min(IsActive.GetUpperBound(0), MyN)
                If IsActive(J) Then
                    Return True
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' Prices all struts installed by stage MyN: weight times a steel unit cost gives material,
        ''' weight times C_STR.INST gives installation, and Mmat and Minst then scale the totals.
        ''' Example: weight 2, unit cost 1000, INST 400 and a depth factor of 1.2 give 2000 material
        ''' and 960 installation before the multipliers.
        ''' </summary>
        Private Sub CalculateStrutsCost(ByRef MyN1 As Integer, ByRef STC As StageCost, ByRef C As COST, ByRef ST3 As List(Of Strut3DD), ByRef Minst As Double, ByRef Mmat As Double, ByRef P3 As Project3D_Deep)
            Dim C_MAT As Double
            Dim C_INST As Double
            Dim C_MAT_TOT As Double = 0.0#
            Dim C_INST_TOT As Double = 0.0#
            Dim SHAPE_STEEL_UNIT_COST As Double
            Dim STRUT_PIPE_STEEL_UNIT_WT As Double
            Dim I As Integer

            Dim N As Integer = ST3.Count - 1
            Dim MyN As Integer
            ' DFACTOR rescales the Fy threshold of 42 to the project's units; in unit system 1 it
            ' is 1, so the threshold is used as written.
            Dim DFACTOR As Double = MOD_UnitConversions.UnitConvert(0).fc / MOD_UnitConversions.UnitConvert(P3.GeneralInfo.UnitSystem - 1).fc
            If P3.GeneralInfo.UnitSystem = 1 Then DFACTOR = 1.0
            Dim SFACTOR As Double = 1
            If MOD_COST3D.Cost3D.StrutDepthFactors.Use = False Then
                For I = 0 To N
                    MyN = Math.Min(MyN1, ST3(I).IsActive.GetUpperBound(0))
                    If IsActiveUpToStage(ST3(I).IsActive, MyN) Then
                        SFACTOR = 1.0#
                        ' Section type 0 picks between the two steel prices by its strut section's
                        ' Fy; every other type uses Steel_C_50.
                        If ST3(I).StrutSectionType = 0 Then
                            If P3.Struts(ST3(I).SP_Index).BM.Fy < 42 * DFACTOR Then
                                SHAPE_STEEL_UNIT_COST = C.C_STR.Steel_C_36
                            Else
                                SHAPE_STEEL_UNIT_COST = C.C_STR.Steel_C_50
                            End If
                        Else
                            SHAPE_STEEL_UNIT_COST = C.C_STR.Steel_C_50
                        End If
                        STRUT_PIPE_STEEL_UNIT_WT = ST3(I).Return_Weight(P3)
                        C_MAT = STRUT_PIPE_STEEL_UNIT_WT * SHAPE_STEEL_UNIT_COST
                        C_INST = STRUT_PIPE_STEEL_UNIT_WT * C.C_STR.INST
                        C_MAT_TOT += C_MAT
                        C_INST_TOT += C_INST
                    End If
                Next
            Else
                Dim StrutDepth As Double
                For I = 0 To N
                    MyN = Math.Min(MyN1, ST3(I).IsActive.GetUpperBound(0))
                    If IsActiveUpToStage(ST3(I).IsActive, MyN) Then
                        SFACTOR = 1.0#
                        ' The depth factor is looked up from the strut's depth below ground and
                        ' scales installation only; material cost does not depend on depth.
                        StrutDepth = ST3(I).GetDepthFromGround(P3)
                        SFACTOR = Cost3D.StrutDepthFactors.ReturnValue(StrutDepth)
                        If ST3(I).StrutSectionType = 0 Then
                            If P3.Struts(ST3(I).SP_Index).BM.Fy < 42 * DFACTOR Then
                                SHAPE_STEEL_UNIT_COST = C.C_STR.Steel_C_36
                            Else
                                SHAPE_STEEL_UNIT_COST = C.C_STR.Steel_C_50
                            End If
                        Else
                            SHAPE_STEEL_UNIT_COST = C.C_STR.Steel_C_50
                        End If
                        STRUT_PIPE_STEEL_UNIT_WT = ST3(I).Return_Weight(P3)
                        C_MAT = STRUT_PIPE_STEEL_UNIT_WT * SHAPE_STEEL_UNIT_COST
                        C_INST = STRUT_PIPE_STEEL_UNIT_WT * C.C_STR.INST * SFACTOR

                        C_MAT_TOT += C_MAT
                        C_INST_TOT += C_INST
                    End If
                Next
            End If

            STC.Cstr_INST = C_INST_TOT * Minst
            STC.Cstr_MAT = C_MAT_TOT * Mmat
            STC.Cstruts = STC.Cstr_MAT + STC.Cstr_INST
        End Sub
        ''' <summary>
        ''' Never returns below 1. It returns 1 when there are no wall perimeters or when no surface
        ''' shares the outline of perimeter IwpPER; otherwise it converts strut length per excavated
        ''' area at this stage into a cost factor.
        ''' </summary>
        Private Function StrutExcavationFactor_WallPerimeter(ByRef MyN1 As Integer, ByRef SUR3 As List(Of Surface3D), ByRef S3 As List(Of Strut3DD), ByRef WL3 As List(Of WaleSegment), ByRef WP3 As List(Of WallPerimeter), ByRef IwpPER As Integer, ByRef PER3 As List(Of Perimeter3D), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef C As COST, ByRef P3 As Project3D_Deep) As Double
            Dim TotalStrutExcavationFactor As Double = 1.0#
            If WP3.Count = 0 Then Return TotalStrutExcavationFactor
            Dim J, ISUR, ISURMIN, PerID As Integer
            Dim ZEX As Double
            Dim ExcavatedArea, StrutLengthPerSurfaceArea As Double

            PerID = WP3(IwpPER).PER_Index
            ISUR = -1
            ISUR = ReturnSurfacePerimeterIndex(WP3(IwpPER), SUR3)
            If ISUR < 0 Then Return TotalStrutExcavationFactor
            ExcavatedArea = Surface3Darea(SUR3(ISUR), PER3, NN, NV)
            ' ISURMIN is the previous stage and J the current one, both clamped to the bound of
            ' Zuser.
            ISURMIN = Math.Min(SUR3(ISUR).Zuser.GetUpperBound(0), Math.Max(MyN1 - 1, 0))
            J = Math.Min(SUR3(ISUR).Zuser.GetUpperBound(0), MyN1)
            ZEX = SUR3(ISUR).Zuser(ISURMIN) - SUR3(ISUR).Zuser(J)
            StrutLengthPerSurfaceArea = StrutDensityAtCurrentLevel(J, S3, WL3, WP3, ExcavatedArea, IwpPER, P3)
            TotalStrutExcavationFactor = StrutExcavationCostFactorEquation(C, StrutLengthPerSurfaceArea, P3.GeneralInfo)
            TotalStrutExcavationFactor = Math.Max(TotalStrutExcavationFactor, 1.0#)
            Return TotalStrutExcavationFactor
        End Function
        ''' <summary>
        ''' Sums the net lengths of struts active at stage MyN1 on perimeter iPER whose elevation
        ''' lies within HexcBefore of the lowest waler level, then divides by Aexc. Example: a
        ''' lowest level of -10 with the 5.0 band counts struts from -15 to -5. Returns 0 when there
        ''' are no struts or Aexc is not above 0.
        ''' </summary>
        Private Function StrutDensityAtCurrentLevel(ByRef MyN1 As Integer, ByRef S3 As List(Of Strut3DD), ByRef WL3 As List(Of WaleSegment), ByRef WP3 As List(Of WallPerimeter), ByVal Aexc As Double, ByRef iPER As Integer, ByRef P3 As Project3D_Deep) As Double
            If S3 Is Nothing Then Exit Function
            Dim I, J, PID As Integer
            Dim ELevStrut, MinEl, MaxEl As Double
            Dim ELstrut1 As Double = Project3D_Deep.Return_3D_LowestLevel_iPER(MyN1, WL3, iPER)
            Dim HexcBefore As Double = 5.0#
            ' The band is 5.0 unless UnitSystem is above 1, in which case it is 1.5.
            If P3.GeneralInfo.UnitSystem > 1 Then HexcBefore = 1.5#
            Dim StrutLength As Double
            MaxEl = ELstrut1 + HexcBefore
            MinEl = ELstrut1 - HexcBefore
            For I = 0 To S3.Count - 1
                J = Math.Min(MyN1, S3(I).IsActive.GetUpperBound(0))
                If S3(I).IsActive(J) Then
                    PID = S3(I).ReturnWallPerimeterIndex(WL3, WP3)
                    If PID = iPER Then
                        ELevStrut = S3(I).ReturnMyElevation(P3.NODES, WL3, S3)
                        If ELevStrut >= MinEl And ELevStrut <= MaxEl Then
                            StrutLength += S3(I).Return_NetLength(P3.NODES, P3.GeneralInfo, 0.0#, 0.0#, False, WL3, P3)
                        End If
                    End If
                End If
            Next
            If Aexc > 0 Then
                StrutDensityAtCurrentLevel = StrutLength / Aexc
            End If
        End Function
        ''' <summary>
        ''' Exponential in strut density: F_Struts × 0.2625 × e^(27.189 × width). At width 0 this
        ''' gives 0.2625 × F_Struts, which the caller raises to 1 when it falls below 1. For
        ''' UnitSystem above 1 the width is first multiplied by 0.3048.
        ''' </summary>
        Private Function StrutExcavationCostFactorEquation(ByRef DC As COST, ByRef EQ_WIDTH As Double, ByRef MyI As ProjectInformation) As Double
            Dim EQWIDTH_ACT As Double = EQ_WIDTH
            If MyI.UnitSystem > 1 Then EQWIDTH_ACT *= 0.3048
            StrutExcavationCostFactorEquation = DC.C_EXC.F_Struts * 0.2625 * Math.Exp(27.189 * EQWIDTH_ACT)
        End Function

        Private Sub Add_TiebackQuantities(ByRef MyN1 As Integer, ByRef SC As StageCost, ByRef C As COST, ByRef P3 As Project3D_Deep)
            Add_TiebackQuantities(MyN1, SC, C, P3.Anchors3D, P3.Tiebacks, P3.Borings, P3.DesignSections, P3.WallPerimeters, P3.WaleSegments, P3)
        End Sub
        ''' <summary>
        ''' Adds quantities for anchors installed by stage MyN1. The boring defaults to that of
        ''' design section 0. An anchor on wale 1 is traced from wale segment to wall perimeter to
        ''' wall segment, honouring a custom design section, to pick the boring under it.
        ''' </summary>
        Private Sub Add_TiebackQuantities(ByRef MyN1 As Integer, ByRef SC As StageCost, ByRef C As COST, ByRef A3 As List(Of Anchor3D), ByRef TB() As Tieback, ByRef B As List(Of Boring), ByRef DS() As DesignSection, ByRef WP As List(Of WallPerimeter), ByRef WSG As List(Of WaleSegment), ByRef P3 As Project3D_Deep)
            If A3 Is Nothing Then Exit Sub
            Dim I, W1, MyN, WS1, DS1, BID As Integer
            For I = 0 To A3.Count - 1
                MyN = Math.Min(MyN1, A3(I).IsActive.GetUpperBound(0))
                If IsActiveUpToStage(A3(I).IsActive, MyN) Then
                    BID = DS(0).BoringIndex
                    If A3(I).UseWale1 Then
                        W1 = WSG(A3(I).WS_Index1).WP_Index
                        WS1 = WSG(A3(I).WS_Index1).WS_Index
                        DS1 = WP(W1).DS_Index
                        If WP(W1).SEGS(WS1).UseCustomDS Then DS1 = WP(W1).SEGS(WS1).DSindex
                        BID = DS(DS1).BoringIndex
                    End If
                    A3(I).Cost_AddQuantities(TB(A3(I).TB_Index), P3.GeneralInfo, SC, C, B(BID), True, P3)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Scales the tieback component costs in place by the installation and material
        ''' multipliers, then rebuilds the subtotals. Because it works in place, calling it twice
        ''' for one stage would apply the multipliers twice.
        ''' </summary>
        Private Sub Add_TiebackCosts(ByRef STC As StageCost, ByRef Minst As Double, ByRef Mmat As Double)
            STC.Ctb_INST_Grout *= Minst
            STC.CTB_INST_Rock *= Minst
            STC.Ctb_INST_Soil *= Minst
            STC.Ctb_MAT_Grout *= Mmat
            STC.Ctb_MAT_Header *= Mmat
            STC.Ctb_MAT_Steel *= Mmat
            STC.Ctb_INST = STC.Ctb_INST_Grout + STC.CTB_INST_Rock + STC.Ctb_INST_Soil
            STC.Ctb_MAT = STC.Ctb_MAT_Grout + STC.Ctb_MAT_Header + STC.Ctb_MAT_Steel
            STC.Ctb = STC.Ctb_MAT + STC.Ctb_INST
        End Sub

        Sub SetExcavationVolumes(ByRef MyN As Integer, ByRef STC As StageCost, ByRef C As COST, ByRef B As Boring, ByRef P3 As Project3D_Deep)
            SetExcavationVolumes(MyN, STC, C, B, P3.Surfaces3D, P3.Perimeters3D, P3.NODES, P3.NODES_VAR, P3)
        End Sub
        ''' <summary>
        ''' Only surfaces of Type 1 contribute, and their volumes add into STC.
        ''' </summary>
        Sub SetExcavationVolumes(ByRef MyN As Integer, ByRef STC As StageCost, ByRef C As COST, ByRef B As Boring, ByRef S3 As List(Of Surface3D), ByRef PER As List(Of Perimeter3D), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef P3 As Project3D_Deep)
            Dim I As Integer
            If S3.Count = 0 Then Exit Sub
            For I = 0 To S3.Count - 1
                If S3(I).Type = 1 Then AddExcavationVolumes(MyN, S3(I), PER, NN, NV, B, STC, C, P3)
            Next
        End Sub
        ''' <summary>
        ''' Volumes for one surface at stage MyN. EV1 is the volume down to the deepest level
        ''' reached by this stage, and CUT is the part above the current level, counted as backfill.
        ''' Example: Zuser of {0, -6, -4} and area 100 at stage 2 give EV1 600, a current volume of
        ''' 400 and CUT 200.
        ''' </summary>
        Sub AddExcavationVolumes(ByRef MyN As Integer, ByRef S3 As Surface3D, ByRef PER As List(Of Perimeter3D), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef B As Boring, ByRef STC As StageCost, ByRef C As COST, ByRef P3 As Project3D_Deep)
            Dim EV1, Vex, VROCK As Double
            EV1 = ExcavationVolumeMax(MyN, S3, PER, NN, NV)
            Dim CUT As Double = EV1 - ExcavationVolume(MyN, S3, PER, NN, NV)
            CUT = Math.Max(CUT, 0.0#)
            VROCK = Math.Max(VOL_Rock(MyN, B, S3, PER, NN, NV, P3), 0.0#)
            ' Rock is taken out of EV1 so that soil and rock are not counted twice; both are
            ' floored at 0.
            EV1 = EV1 - VROCK
            EV1 = Math.Max(EV1, 0.0#)
            ' Haul volume is soil plus rock swollen by VOL_EXP percent: 500 with VOL_EXP 20 gives
            ' 600.
            Vex = (EV1 + VROCK) * (1.0# + C.C_EXC.VOL_EXP / 100.0#)
            Dim COMP As Double
            ' The compaction volume equals the backfill only when Use_Mcompact is set; otherwise
            ' it stays 0.
            If C.C_EXC.Use_Mcompact Then
                COMP = CUT
            End If
            Dim CON As Double
            Select Case C.C_EXC.ContaminationType
                Case 0 ' no contamination
                    CON = 0.0#
                Case 1 ' request total
                    CON = EV1 + VROCK
                ' Type 2 leaves CON at 0 in this method.
                Case 2 ' user volume
                Case 3 ' user percentage
                    CON = (EV1 + VROCK) * C.C_EXC.CP / 100
            End Select
            ' In unit system 1 every volume is divided by 27, matching the CY labels in the
            ' tables.
            If P3.GeneralInfo.UnitSystem = 1 Then
                Dim FACTOR As Double = 1.0# / 27.0#
                EV1 *= FACTOR
                VROCK *= FACTOR
                Vex *= FACTOR
                CUT *= FACTOR
                COMP *= FACTOR
                CON *= FACTOR
            End If
            STC.Vexc_Back += CUT
            STC.Vexc_Comp += COMP
            STC.Vexc_Cont += CON
            STC.Vexc_Soil += EV1
            STC.Vexc_Rock += VROCK
            STC.Vexc_Haul += Vex
        End Sub
        ''' <summary>
        ''' Area times the depth from Zuser(0) to the current level. The stage index is clamped with
        ''' the bound of IsActive but used to index Zuser.
        ''' </summary>
        Function ExcavationVolume(ByRef MyN1 As Integer, ByRef S3 As Surface3D, ByRef PER As List(Of Perimeter3D), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR)) As Double
            Dim J As Integer
            Dim L, Ar, VolS As Double
            J = Math.Min(MyN1, S3.IsActive.GetUpperBound(0))
            L = S3.Zuser(0) - S3.Zuser(J)

            Ar = Surface3Darea(S3, PER, NN, NV)
            VolS = Ar * L
            Return VolS
        End Function
        ''' <summary>
        ''' Like ExcavationVolume, but it uses the lowest Zuser from stage 0 to J, so a later rise
        ''' of the surface does not shrink it.
        ''' </summary>
        Function ExcavationVolumeMax(ByRef MyN1 As Integer, ByRef S3 As Surface3D, ByRef PER As List(Of Perimeter3D), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR)) As Double
            Dim I, J As Integer
            Dim L, Ar, VolS As Double
            J = Math.Min(MyN1, S3.IsActive.GetUpperBound(0))

            Dim ZMIN As Double = S3.Zuser(J)
            For I = 0 To J
                ZMIN = Math.Min(ZMIN, S3.Zuser(I))
            Next

            L = S3.Zuser(0) - ZMIN

            Ar = Surface3Darea(S3, PER, NN, NV)
            VolS = Ar * L
            Return VolS
        End Function

        ''' <summary>
        ''' Rock volume between the ground and the deepest level reached so far, floored at 0. Here
        ''' the stage is clamped with the bound of Zuser.
        ''' </summary>
        Function VOL_Rock(ByRef MyN1 As Integer, ByRef B As Boring, ByRef S3 As Surface3D, ByRef PER As List(Of Perimeter3D), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef P3 As Project3D_Deep) As Double
            Dim I As Integer
            Dim J As Integer = Math.Min(MyN1, S3.Zuser.GetUpperBound(0))
            Dim ZMIN As Double = S3.Zuser(J)
            For I = 0 To J
                ZMIN = Math.Min(ZMIN, S3.Zuser(I))
            Next
            Dim Lrock As Double = LrockToZ(B, S3.Zuser(0), ZMIN, P3)
            Dim A As Double = Surface3Darea(S3, PER, NN, NV)
            VOL_Rock = Math.Max((A * Lrock), 0.0#)
        End Function
        ''' <summary>
        ''' The same rock volume, computed for a given top level, base level and area.
        ''' </summary>
        Function VOL_RockUser(ByRef B As Boring, ByRef ELground As Double, ByRef ELbase As Double, ByRef MyA As Double, ByRef P3 As Project3D_Deep) As Double
            Dim Lrock As Double = LrockToZ(B, ELground, ELbase, P3)
            VOL_RockUser = Math.Max((MyA * Lrock), 0.0#)
        End Function
        ''' <summary>
        ''' Returns the last layer index from 0 to Nlayers whose EL lies above Z, or 1 when no layer
        ''' does.
        ''' </summary>
        Private Function iLayer(ByRef MyB As Boring, ByRef Z As Double) As Integer
            Dim L As Integer = 1
            Dim I As Integer
            For I = 0 To MyB.Nlayers
                If Z < MyB.MyLayers(I).EL Then L = I
            Next I
            iLayer = L
        End Function
        Private Function LrockToZ(ByRef b As Boring, ByRef Ztop As Double, ByRef Zbot As Double, ByRef P3 As Project3D_Deep) As Double
            Dim LRT, LRB, LROCK, ELTOP As Double
            Dim I, N As Integer
            For I = 1 To b.Nlayers
                If P3.Soils(b.MyLayers(I).LayerIndx).SoilType = 5 Then GoTo HASROCK
            Next I
            GoTo NOROCK
HASROCK:
            ' With a single layer, the whole depth counts as rock if that layer is rock.
            If b.Nlayers = 1 Then
                If P3.Soils(b.MyLayers(1).LayerIndx).SoilType = 5 Then LROCK = Ztop - Zbot
            Else
                N = b.Nlayers
                ELTOP = b.MyLayers(1).EL
                For I = 1 To N - 1
                    If P3.Soils(b.MyLayers(I).LayerIndx).SoilType = 5 Then
                        If Zbot <= b.MyLayers(I + 1).EL Then
                            LRB += b.MyLayers(I).EL - b.MyLayers(I + 1).EL
                        ElseIf Zbot > b.MyLayers(I + 1).EL And Zbot < b.MyLayers(I).EL Then
                            LRB += b.MyLayers(I).EL - Zbot
                            ' The layer holding Zbot is the last one that can contribute, so the
                            ' scan stops there and skips the check of the last layer.
                            GoTo BOTDONE
                        End If
                    End If
                Next I
                ' The last layer has no lower boundary, so only its part above Zbot counts.
                If P3.Soils(b.MyLayers(N).LayerIndx).SoilType = 5 Then
                    If Zbot < b.MyLayers(N).EL Then LRB += b.MyLayers(N).EL - Zbot
                End If
BOTDONE:
                For I = 1 To N - 1
                    If P3.Soils(b.MyLayers(I).LayerIndx).SoilType = 5 Then
                        If Ztop <= b.MyLayers(I + 1).EL Then
                            LRT += b.MyLayers(I).EL - b.MyLayers(I + 1).EL
                        ElseIf Ztop > b.MyLayers(I + 1).EL And Ztop < b.MyLayers(I).EL Then
                            LRT += b.MyLayers(I).EL - Ztop
                            GoTo TOPDONE
                        End If
                    End If
                Next I
                If P3.Soils(b.MyLayers(N).LayerIndx).SoilType = 5 Then
                    If Ztop < b.MyLayers(N).EL Then LRT += b.MyLayers(N).EL - Ztop
                End If
TOPDONE:
                LROCK = LRB - LRT
            End If
' With no rock layer, LROCK keeps its initial 0.
NOROCK:     LrockToZ = LROCK
        End Function
        ''' <summary>
        ''' The area is 0 unless the surface uses a perimeter.
        ''' </summary>
        Function Surface3Darea(ByRef S3 As Surface3D, ByRef PER As List(Of Perimeter3D), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR)) As Double
            If S3.UsePerimeter Then Surface3Darea = Perimeter_Area(PER(S3.iPER), NN, NV)
        End Function
        ''' <summary>
        ''' Collects the plan coordinates of each perimeter point, from NODES_VAR or NODES according
        ''' to IsVAR, and passes them to Region_Area.
        ''' </summary>
        Function Perimeter_Area(ByRef PER As Perimeter3D, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR)) As Double
            Dim I As Integer
            Dim NUM As Integer = PER.PTS.Count - 1
            Dim MX(NUM), MY(NUM) As Double
            Dim Ar As Double
            For I = 0 To NUM
                If PER.IsVAR(I) Then
                    MX(I) = NV(PER.N1(I)).X
                    MY(I) = NV(PER.N1(I)).Y
                Else
                    MX(I) = NN(PER.N1(I)).X
                    MY(I) = NN(PER.N1(I)).Y
                End If
            Next
            Ar = Region_Area(MX, MY, True)
            Perimeter_Area = Ar
        End Function
        ''' <summary>
        ''' Prices the volumes in STC. The depth factor tempF scales labour for backfill,
        ''' compaction, soil and rock; the strut factor FexcavationUnder scales only soil and rock;
        ''' hauling gets only Minst. Contamination adds volume × (MC − 1), never negative: 100 with
        ''' a multiplier of 1.5 gives 50.
        ''' </summary>
        Sub Calculate_ExcavationCost(ByRef STC As StageCost, ByRef Minst As Double, ByRef Mmat As Double, ByRef tempF As Double, ByRef C As COST, ByRef FexcavationUnder As Double)
            STC.Cexc_BackI = Minst * tempF * C.C_EXC.B_L * STC.Vexc_Back
            STC.Cexc_BackM = Mmat * C.C_EXC.B_M * STC.Vexc_Back
            STC.Cexc_Back = STC.Cexc_BackI + STC.Cexc_BackM
            STC.Cexc_Comp = Minst * tempF * C.C_EXC.C_L * STC.Vexc_Comp
            STC.Cexc_Soil = Minst * tempF * C.C_EXC.S_L * STC.Vexc_Soil * FexcavationUnder
            STC.Cexc_Rock = Minst * tempF * C.C_EXC.R_L * STC.Vexc_Rock * FexcavationUnder
            STC.Cexc_Cont = STC.Vexc_Cont * Math.Max((C.C_EXC.MC(C.C_EXC.ContaminationM) - 1.0#), 0.0#)
            STC.Cexc_Haul = Minst * C.C_EXC.H_E * STC.Vexc_Haul
            STC.Cexc = STC.Cexc_Back + STC.Cexc_Comp + STC.Cexc_Soil + STC.Cexc_Rock + STC.Cexc_Cont + STC.Cexc_Haul
        End Sub
        ''' <summary>
        ''' Recomputes the running totals over every stage in order, so each stage's T fields equal
        ''' its own cost plus the previous stage's totals.
        ''' </summary>
        Private Sub Add_ExcavationCostTotals(ByRef STC() As StageCost)
            If STC Is Nothing Then Exit Sub
            Dim I As Integer
            Dim N As Integer = STC.GetUpperBound(0)
            ' Stage 0 has no predecessor, so an empty stage is passed as the previous stage. Its
            ' totals become its own cost.
            Add_ExcavationCostTotals(New StageCost, STC(0))
            If N > 0 Then
                For I = 1 To N
                    Add_ExcavationCostTotals(STC(I - 1), STC(I))
                Next
            End If
        End Sub
        ''' <summary>
        ''' Example: a Cexc_Haul of 4 on top of a previous Cexc_HaulT of 9 gives 13.
        ''' </summary>
        Private Sub Add_ExcavationCostTotals(ByRef STC1 As StageCost, ByRef STC2 As StageCost)
            STC2.Cexc_BackMT = STC2.Cexc_BackM + STC1.Cexc_BackMT
            STC2.Cexc_BackIT = STC2.Cexc_BackI + STC1.Cexc_BackIT
            STC2.Cexc_BackT = STC2.Cexc_Back + STC1.Cexc_BackT
            STC2.Cexc_CompT = STC2.Cexc_Comp + STC1.Cexc_CompT
            STC2.Cexc_SoilT = STC2.Cexc_Soil + STC1.Cexc_SoilT
            STC2.Cexc_RockT = STC2.Cexc_Rock + STC1.Cexc_RockT
            STC2.Cexc_ContT = STC2.Cexc_Cont + STC1.Cexc_ContT
            STC2.Cexc_HaulT = STC2.Cexc_Haul + STC1.Cexc_HaulT
            STC2.CexcT = STC2.Cexc + STC1.CexcT
        End Sub
        Private Sub Calculate_SubtractExcavationVolumeCosts(ByRef STC() As StageCost)
            If STC Is Nothing Then Exit Sub
            Dim N As Integer = STC.GetUpperBound(0)
            If N = 0 Then Exit Sub
            Dim I As Integer
            For I = N To -1 Step -1
                Calculate_SubtractExcavationVolumesCost(STC(I - 1), STC(I))
            Next
        End Sub
        ''' <summary>
        ''' Turns cumulative volumes into a stage increment by subtracting the previous stage's
        ''' volumes field by field. Costs are left alone because they are priced afterwards, from
        ''' these volumes.
        ''' </summary>
        Private Sub Calculate_SubtractExcavationVolumesCost(ByRef STC1 As StageCost, ByRef STC2 As StageCost)
            STC2.Vexc_Back += -STC1.Vexc_Back
            STC2.Vexc_Comp += -STC1.Vexc_Comp
            STC2.Vexc_Cont += -STC1.Vexc_Cont
            STC2.Vexc_Soil += -STC1.Vexc_Soil
            STC2.Vexc_Rock += -STC1.Vexc_Rock
            STC2.Vexc_Haul += -STC1.Vexc_Haul
        End Sub
        ''' <summary>
        ''' Returns 1 in every case.
        ''' </summary>
        Private Function ReturnExcavationTypeFactor(ByRef MyN1 As Integer, ByRef C As COST, ByRef S3() As Strut3DD, ByRef SL3() As Slab3D, ByRef SUR3() As Surface3D) As Double
            Dim TotalExcTypeSUmFactor As Double = 1.0#
            If SUR3 Is Nothing Then Return TotalExcTypeSUmFactor
            Return TotalExcTypeSUmFactor
        End Function

        ''' <summary>
        ''' Returns F_Struts when any strut is active at this stage and F_Struts exceeds 1;
        ''' otherwise it returns 1.
        ''' </summary>
        Private Function ReturnExcavationTypeFactor(ByRef MyN1 As Integer, ByRef C As COST, ByRef S3() As Strut3DD, ByRef SL3() As Slab3D, ByRef SUR3 As Surface3D) As Double
            Dim F, FS, FSL As Double
            F = 1.0#
            FS = 1.0#
            FSL = 1.0#
            ' TRY IF STRUTS ARE UNDER NOT FULLY OPEN EXCAVATION
            If ExcavationUnderStruts(MyN1, SUR3, S3) Then
                FS = C.C_EXC.F_Struts
                F = Math.Max(F, FS)
            End If
            Return F
        End Function
        ''' <summary>
        ''' Reduces to Struts3DareActive; the surface is not consulted.
        ''' </summary>
        Private Function ExcavationUnderStruts(ByRef MyN1 As Integer, ByRef SUR3 As Surface3D, ByRef S3() As Strut3DD) As Boolean
            Dim E As Boolean = Struts3DareActive(MyN1, S3)
            If E = False Then Exit Function
            ExcavationUnderStruts = E
        End Function
        ''' <summary>
        ''' True as soon as one strut is active at exactly its clamped stage; a missing array gives
        ''' False.
        ''' </summary>
        Private Function Struts3DareActive(ByRef MyN1 As Integer, ByRef S3() As Strut3DD) As Boolean
            Dim I As Integer
            Dim ID As Integer
            If S3 Is Nothing Then Exit Function
            For I = 0 To S3.GetUpperBound(0)
                ID = Math.Min(MyN1, S3(I).IsActive.GetUpperBound(0))
                If S3(I).IsActive(ID) Then
                    Struts3DareActive = True
                    Exit Function
                End If
            Next
        End Function
        ''' <summary>
        ''' Index of the first Type 1 surface, or -1 when there is none.
        ''' </summary>
        Function ReturnExcavationSurfaceIndex(ByRef SUR3 As List(Of Surface3D)) As Integer
            Dim I As Integer
            Dim MyI As Integer = -1
            For I = 0 To SUR3.Count - 1
                If SUR3(I).Type = 1 Then
                    MyI = I
                    Exit For
                End If
            Next
            Return MyI
        End Function
        Private Function ReturnExcavationDepthFactor(ByRef MyN1 As Integer, ByRef C As COST, ByRef SUR3 As List(Of Surface3D)) As Double
            Dim I As Integer
            Dim F As Double
            F = 1.0#
            I = ReturnExcavationSurfaceIndex(SUR3)
            If I < 0 Then Return F
            Return ReturnExcavationDepthFactor(MyN1, C, SUR3(I))
        End Function
        ''' <summary>
        ''' When size factors are on, F = f × (depth / ST_D)^m, with the depth measured from
        ''' Zuser(0). Example: f 1, depth 10, ST_D 5 and m 0.5 give about 1.41. A result of 0 or
        ''' less, as at depth 0, reverts to 1.
        ''' </summary>
        Private Function ReturnExcavationDepthFactor(ByRef MyN1 As Integer, ByRef C As COST, ByRef SUR3 As Surface3D) As Double
            Dim F, ZSUR1, ZSUR As Double
            F = 1.0#
            ZSUR1 = SUR3.Zuser(0) ' INITIAL EXCAVATION LEVEL
            Dim K As Integer = Math.Min(MyN1, SUR3.IsActive.GetUpperBound(0))
            If C.C_EXC.Use_Sizefactors = True Then
                ZSUR = ZSUR1 - SUR3.Zuser(K)
                F = C.C_EXC.f * (ZSUR / C.C_EXC.ST_D) ^ C.C_EXC.m
                If F <= 0.0# Then F = 1.0#
            End If
            Return F
        End Function
        ''' <summary>
        ''' First wall perimeter whose perimeter index matches the surface's, or -1 when none
        ''' matches or the list is missing.
        ''' </summary>
        Function ReturnWallPerimeterIndex(ByRef SUR3 As Surface3D, ByRef WP As List(Of WallPerimeter)) As Integer
            Dim I As Integer
            Dim E As Integer = -1
            If WP Is Nothing Then Return E
            Dim PerID As Integer = SUR3.iPER
            For I = 0 To WP.Count - 1
                If WP(I).PER_Index = PerID Then
                    E = I
                    Exit For
                End If
            Next
            Return E
        End Function
        ''' <summary>
        ''' The reverse lookup: the first surface on the wall perimeter's outline, or -1.
        ''' </summary>
        Function ReturnSurfacePerimeterIndex(ByRef WP As WallPerimeter, ByRef SUR3 As List(Of Surface3D)) As Integer
            Dim I As Integer
            Dim E As Integer = -1
            If WP Is Nothing Then Return E
            Dim PerID As Integer = WP.PER_Index
            For I = 0 To SUR3.Count - 1
                If SUR3(I).iPER = PerID Then
                    E = I
                    Exit For
                End If
            Next
            Return E
        End Function

        ''' <summary>
        ''' Side area of the excavation: the depth between Zuser(0) and the stage level, times the
        ''' perimeter length. On an error, control jumps to L0 while one of the two factors is still
        ''' 0, so the result is 0.
        ''' </summary>
        Function ReturnExcavationSideArea(ByRef SUR3 As Surface3D, ByRef PER As List(Of Perimeter3D), ByRef MyN1 As Integer, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR)) As Double
            On Error GoTo L0
            Dim ZTOP, ZBOT, LPER As Double
            ReturnExcavationSideArea = 0.0#
            Dim J As Integer = Math.Min(MyN1, SUR3.IsActive.GetUpperBound(0))
            ZTOP = SUR3.Zuser(0)
            ZBOT = SUR3.Zuser(J)
            ZBOT = Math.Abs(ZTOP - ZBOT)

            LPER = PER(SUR3.iPER).ReturnLength(NN, NV)

L0:         ReturnExcavationSideArea = ZBOT * LPER
        End Function
        ''' <summary>
        ''' Cost per unit of excavation side area: the stage's C_Total divided by the summed side
        ''' areas of Type 1 surfaces. Example: 50000 with depth 5 and perimeter 100 gives an area of
        ''' 500 and an index of 100. Returns 0 with no surfaces, no perimeters or zero area.
        ''' </summary>
        Function Calculate_CodeIndexStage(ByRef MyN As Integer, ByRef SUR3 As List(Of Surface3D), ByRef PER As List(Of Perimeter3D), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef C3 As COST3D_MODEL) As Double
            If SUR3.Count = 0 Then Exit Function
            If PER Is Nothing Then GoTo L0
            Dim L As Double = 0.0#
            Dim I As Integer
            For I = 0 To SUR3.Count - 1
                If SUR3(I).Type = 1 Then L += ReturnExcavationSideArea(SUR3(I), PER, MyN, NN, NV)
            Next I
            If L > 0 Then Calculate_CodeIndexStage = C3.MyCost(MyN).C_Total / L
L0:
        End Function
        ''' <summary>
        ''' Loops over the surfaces from index 1, skipping index 0, and prices each one tied to a
        ''' wall perimeter. The first such surface sets the stage's dewatering fields and later ones
        ''' add to them, through the BS flag. Nothing is done without an excavation surface.
        ''' </summary>
        Private Sub Calculate_DewateringCosts(ByRef Minst As Double, ByRef Mmat As Double, ByVal MyN1 As Integer, ByRef STC As StageCost, ByRef C As COST, ByRef DS() As DesignSection, ByRef P3 As Project3D_Deep)
            Dim E As Integer = ReturnExcavationSurfaceIndex(P3.Surfaces3D)
            If E < 0 Then Exit Sub
            Dim I As Integer
            Dim W As Integer
            Dim BS As Boolean = False
            For I = 0 To P3.Surfaces3D.Count - 1
                If I > 0 Then
                    W = ReturnWallPerimeterIndex(P3.Surfaces3D(I), P3.WallPerimeters)
                    If W >= 0 Then
                        Calculate_DewateringCosts(Minst, Mmat, MyN1, STC, C, DS, P3.Surfaces3D(I), P3.Perimeters3D, P3.NODES, P3.NODES_VAR, P3.WallPerimeters(W), BS)
                        BS = True
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Decides whether one surface needs dewatering at this stage and, if so, calls the set or
        ''' add variant.
        ''' </summary>
        Private Sub Calculate_DewateringCosts(ByRef Minst As Double, ByRef Mmat As Double, ByVal MyN1 As Integer, ByRef STC As StageCost, ByRef C As COST, ByRef DS() As DesignSection, ByRef SUR3D As Surface3D, ByRef PER As List(Of Perimeter3D), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As WallPerimeter, ByVal OptAddCosts As Boolean)
            ' NEEDS TO ACCOUNT FOR A WALL THAT DOES NOT EXTEND TO THE BOTTOM BUT REACHES SUFFICIENT 
            ' DEPTH WITH SLURRY MEMBRANES, AND DOES NOT USE GROUNDWATER
            Dim ELwat1, ELwat2 As Double
            Dim MyID As Integer = SUR3D.iPER
            Dim SURAR As Double = Surface3Darea(SUR3D, PER, NN, NV)
            Dim TotalStages As Integer = DS(WP.DS_Index).GetNumberOfStages
            Dim IDS As Integer = WP.W_Index
            Dim MyN As Integer = Math.Min(MyN1, SUR3D.Zuser.GetUpperBound(0))
            Dim ELExc1 As Double = SUR3D.Zuser(0)
            MyN = Math.Min(MyN1, DS(WP.DS_Index).GetNumberOfStages)
            ' The drainage side is read from the design section's last stage. A side of 0 becomes
            ' -1, or becomes 1 when the first SurfaceR point lies above GetSurfaceELleft.
            Dim DrainageTPSide As Integer = DS(WP.DS_Index).Staging(IDS).S(TotalStages).DR_Side
            If DrainageTPSide = 0 Then
                DrainageTPSide = -1
                Dim WallTop, FirstPointZ As Double
                WallTop = DS(WP.DS_Index).Staging(IDS).S(TotalStages).GetSurfaceELleft
                FirstPointZ = DS(WP.DS_Index).Staging(IDS).S(TotalStages).SurfaceR(0).Y
                If FirstPointZ > WallTop Then DrainageTPSide = 1
            End If
            ' Side -1 reads Water.Zexc and side 1 reads Water.Z. Any other side leaves both levels
            ' at 0, so the test below fails and nothing is priced.
            If DrainageTPSide = -1 Then
                ELwat1 = DS(WP.DS_Index).Staging(IDS).S(0).Water.Zexc
                ELwat2 = DS(WP.DS_Index).Staging(IDS).S(MyN).Water.Zexc
            ElseIf DrainageTPSide = 1 Then
                ELwat1 = DS(WP.DS_Index).Staging(IDS).S(0).Water.Z
                ELwat2 = DS(WP.DS_Index).Staging(IDS).S(MyN).Water.Z
            End If
            ' Dewatering applies only when the stage water level is at or below the initial
            ' excavation level and lower than at stage 0.
            If ELwat2 <= ELExc1 And ELwat2 < ELwat1 Then
                If OptAddCosts = False Then
                    Calculate_DewateringCosts(Minst, Mmat, MyN, STC, C, DS(WP.DS_Index).Staging(IDS).S, SURAR)
                Else
                    Calculate_DewateringCostsAdd(Minst, Mmat, MyN, STC, C, DS(WP.DS_Index).Staging(IDS).S, SURAR)
                End If
            End If
        End Sub
        ''' <summary>
        ''' Set variant: overwrites the dewatering fields of STC with the costs for one area. Wells
        ''' number area / spacing² unless a user count is given, and their length is count ×
        ''' Wells_ST_D. Example: area 400 with spacing 10 gives 4 wells.
        ''' </summary>
        Private Sub Calculate_DewateringCosts(ByRef Minst As Double, ByRef Mmat As Double, ByVal MyN As Integer, ByRef STC As StageCost, ByRef C As COST, ByRef ST As List(Of Stage), ByRef AdewaterALL As Double)
            Dim NWIDE1, NWIDE, NPUMPS, ACNPUMPS, Tstage, ACNWIDE, Acwells_I, Acwell_MAT As Double
            Dim BC As Integer
            Dim PWcDEPT, facta As Double

            NWIDE1 = 0.0#

            If C.C_WTR.Include_wells Then
                If C.C_WTR.Wells_User Then
                    NWIDE = C.C_WTR.Wells_Nuser
                Else
                    facta = 1.0#
                    NWIDE1 = AdewaterALL / C.C_WTR.Wells_SP ^ 2
                    NWIDE = NWIDE1
                End If
            End If

            PWcDEPT = 0.0#
            ACNWIDE = NWIDE * C.C_WTR.Wells_ST_D
            Acwell_MAT = Mmat * ACNWIDE * C.C_WTR.Wells_MAT
            Acwells_I = Minst * ACNWIDE * C.C_WTR.Wells_INST

            Dim CosTot_Wells As Double = Acwell_MAT + Acwells_I
            If C.C_WTR.Include_Pumps Then
                If C.C_WTR.Pumps_User Then
                    NPUMPS = C.C_WTR.Pumps_Nuser
                    ACNPUMPS = NPUMPS
                Else
                    ' Example: 4 wells at Pumps_Nwell 3 give 1.33, raised to 2 pumps and a PWcDEPT
                    ' of 6.
                    NPUMPS = NWIDE / C.C_WTR.Pumps_Nwell
                    If NWIDE > 0 Then
                        ' When wells exist, the pump count from the division is kept, with a
                        ' minimum of 1. It is then rounded up: assigning to the
                        ' Integer BC rounds the value, any difference flags a fraction, and Int(x
                        ' + 1) gives the ceiling. So 4.3 becomes 5.
                        NPUMPS = Math.Max(NPUMPS, 1.0#)
                        BC = NPUMPS
                        If BC <> NPUMPS Then NPUMPS = Int(NPUMPS + 1)
                    End If
                    PWcDEPT = NPUMPS * C.C_WTR.Pumps_Nwell
                    ' Even with no wells, one pump is charged for the stage duration.
                    ACNPUMPS = Math.Max(NPUMPS, 1.0#)
                    If ACNPUMPS > 0 Then
                        BC = ACNPUMPS
                        If BC <> ACNPUMPS Then ACNPUMPS = Int(ACNPUMPS + 1)
                    End If
                End If
            End If

            Dim AcStageD As Double
            '1-Stage duration
            Select Case C.TimeType
                Case 0 'per stage
                    AcStageD = C.TimePerStage
                Case 1 'total
                    AcStageD = C.TimeTotal / Tstage
                Case 2 'unequal
                    ' Case 2 uses this stage's duration, or the last listed stage's duration when
                    ' MyN lies beyond the list.
                    Dim MN As Integer = Math.Min(MyN, ST.Count - 1)
                    AcStageD = ST(MN).Stage_Duration
            End Select
            ' Pump installation scales with duration: 2 pumps over 10 time units at a unit price
            ' of 50 with Minst 1 give 1000.
            Dim Acdt_P_I As Double = AcStageD * ACNPUMPS * Minst * C.C_WTR.Pumps_INST
            STC.Time_Dewater = AcStageD
            STC.WTR_Lwells = ACNWIDE
            STC.WTR_nPumps = NPUMPS
            STC.WTR_nPumpsACT = ACNPUMPS
            STC.WTR_nWells = NWIDE
            STC.WTR_nWellsACT = PWcDEPT
            STC.Cwtr_Wells_INST = Acwells_I
            STC.Cwtr_Wells_MAT = Acwell_MAT
            STC.Cwtr_Pumps_I = Acdt_P_I
            STC.Cwtr_Pumps_IT = STC.Cwtr_Pumps_I
            STC.Cwtr = STC.Cwtr_Wells_INST + STC.Cwtr_Wells_MAT + STC.Cwtr_Pumps_I
            STC.Cwtr_T = STC.Cwtr
        End Sub

        ''' <summary>
        ''' Add variant: the same well and pump counts, but every quantity and cost is added to STC,
        ''' and pump time is the cumulative duration up to MyN. Unlike the set variant, a surface
        ''' without wells gets no pump charge, because the minimum of one pump applies only when
        ''' PWcDEPT is above 0.
        ''' </summary>
        Private Sub Calculate_DewateringCostsAdd(ByRef Minst As Double, ByRef Mmat As Double, ByVal MyN As Integer, ByRef STC As StageCost, ByRef C As COST, ByRef ST As List(Of Stage), ByRef AdewaterALL As Double)
            Dim NWIDE1, NWIDE, NPUMPS, ACNPUMPS, Tstage, ACNWIDE, Acwells_I, Acwell_MAT As Double
            Dim BC As Integer
            Dim PWcDEPT, facta As Double

            NWIDE1 = 0.0#

            If C.C_WTR.Include_wells Then
                If C.C_WTR.Wells_User Then
                    NWIDE = C.C_WTR.Wells_Nuser
                Else
                    facta = 1.0#
                    NWIDE1 = AdewaterALL / C.C_WTR.Wells_SP ^ 2
                    NWIDE = NWIDE1
                End If
            End If

            ACNWIDE = NWIDE * C.C_WTR.Wells_ST_D
            Acwell_MAT = Mmat * ACNWIDE * C.C_WTR.Wells_MAT
            Acwells_I = Minst * ACNWIDE * C.C_WTR.Wells_INST
            Dim CosTot_Wells As Double = Acwell_MAT + Acwells_I
            If C.C_WTR.Include_Pumps Then
                If C.C_WTR.Pumps_User Then
                    NPUMPS = C.C_WTR.Pumps_Nuser
                    ACNPUMPS = NPUMPS
                Else
                    NPUMPS = NWIDE / C.C_WTR.Pumps_Nwell
                    If NWIDE > 0 Then
                        NPUMPS = Math.Max(NPUMPS, 1.0#)
                        BC = NPUMPS
                        If BC <> NPUMPS Then NPUMPS = Int(NPUMPS + 1)
                    End If
                    ACNPUMPS = NPUMPS
                    PWcDEPT = C.C_WTR.Pumps_Nwell * ACNPUMPS
                    If PWcDEPT > 0 Then
                        ACNPUMPS = Math.Max(ACNPUMPS, 1.0#)
                        BC = ACNPUMPS
                        If BC <> NPUMPS Then ACNPUMPS = Int(ACNPUMPS + 1)
                    End If
                End If
            End If

            Dim AcStageD As Double
            '1-Stage duration
            Select Case C.TimeType
                Case 0 'per stage
                    ' Per-stage time times the stage number: 5 per stage at stage 3 gives 15.
                    AcStageD = C.TimePerStage * MyN
                Case 1 'total
                    AcStageD = C.TimeTotal / Tstage
                Case 2 'unequal
                    Dim MN As Integer = Math.Min(MyN, ST.Count - 1)
                    Dim II As Integer
                    ' Sums the listed durations and repeats the last one for stages beyond the
                    ' list: {2, 3} at stage 3 gives 2 + 3 + 3 + 3 = 11.
                    For II = 0 To MN
                        AcStageD += ST(II).Stage_Duration
                    Next
                    If MyN > MN Then
                        For II = MN + 1 To MyN
                            AcStageD += ST(MN).Stage_Duration
                        Next
                    End If
            End Select
            Dim Acdt_P_I As Double = AcStageD * ACNPUMPS * Minst * C.C_WTR.Pumps_INST
            STC.Time_Dewater += AcStageD
            STC.WTR_Lwells += ACNWIDE
            STC.WTR_nPumps += NPUMPS
            STC.WTR_nPumpsACT += ACNPUMPS
            STC.WTR_nWells += NWIDE
            STC.WTR_nWellsACT += PWcDEPT
            STC.Cwtr_Wells_INST += Acwells_I
            STC.Cwtr_Wells_MAT += Acwell_MAT

            ' Cwtr_Pumps_I holds only this surface's pump cost, while Cwtr_Pumps_IT and Cwtr
            ' accumulate across surfaces.
            STC.Cwtr_Pumps_I = Acdt_P_I
            STC.Cwtr_Pumps_IT += STC.Cwtr_Pumps_I
            STC.Cwtr += Acwells_I + Acwell_MAT + STC.Cwtr_Pumps_I
            STC.Cwtr_T = STC.Cwtr
        End Sub

        ''' <summary>
        ''' Each Select on WallType sets only the lengths, areas and volumes that apply to that type
        ''' and leaves the rest at 0. Weights follow area × length × CUBEW × BARWEIGHT.
        ''' </summary>
        Sub Calculate_WallItem_Quantities(ByRef W As Wall, ByRef SC As StageCost, ByRef C As COST, ByRef B As Boring, ByRef MyI As ProjectInformation, ByRef Hexc As Double, ByRef R As RT_Wall, ByRef WallLength As Double, ByVal OptConsiderAsSecondary As Boolean, ByRef ItemHorSpacing As Double, ByRef WallTop As Double, ByRef P3 As Project3D_Deep)
            ' returns wall item quantities

            Dim I1 As Integer = MyI.UnitSystem
            Dim RSL, RAL As Double
            Dim Hcutting As Double
            Dim I, J As Integer
            Dim CONV As Double = MyI.ConvLD
            ' CONV2, the square of ConvDX, is applied to every section area before it is
            ' multiplied by a length.
            Dim CONV2 As Double = MyI.ConvDX ^ 2
            Dim BARWEIGHT, CUBEW As Double
            ' CUBEW and BARWEIGHT are set as a pair per unit system, and unit system 1 uses the
            ' second pair.
            BARWEIGHT = 0.001
            CUBEW = 7850
            If MyI.UnitSystem = 1 Then
                BARWEIGHT = 0.0005
                CUBEW = 490
            End If
            Dim StripLength, StripArea As Double
            StripLength = 0.0#
            StripArea = 0.0#

            ' DEFINE L FOR STEEL AND STRIP AREA FOR SHEET PILES
            Select Case W.WallType
                ' Type 0 counts the pile length, and counts steel length only when reinforcement
                ' is off. It is the only type that takes the lagging height.
                Case 0
                    RSL = WallLength
                    If Not W.UseReinforcement Then RAL = WallLength Else RAL = 0.0#
                    Hcutting = Hexc    ' DEFINE LAGGING HEIGHT FOR EACH STAGE

                ' Types 1 and 8 measure sheet strip area and length instead of steel.
                Case 1, 8
                    RAL = 0.0#
                    StripArea = WallLength
                    StripLength = WallLength
                Case 2
                    RSL = WallLength
                    If Not W.UseReinforcement Then RAL = WallLength Else RAL = 0.0#
                    If OptConsiderAsSecondary Then RAL = 0.0#
                Case 3
                    RSL = WallLength
                    If Not W.UseReinforcement Then RAL = WallLength Else RAL = 0.0#
                Case 4
                    RAL = 0.0#
                Case 5
                    RSL = WallLength
                    RAL = WallLength
                Case 6
                Case 7
                    RAL = 0.0#
            End Select
            ' WEIGHT OF CHANNELS FOR STEEL PILES
            SC.Qwall_Lagging_A = Hcutting
            SC.Qwall_Steel_L = RAL
            SC.Qwall_Lpile = RSL
            ' Example: RAL 10 and a beam area of 0.01 after CONV2 give 0.1 × CUBEW × BARWEIGHT; a
            ' double channel doubles this.
            Dim WCH As Double = (RAL * W.Beam.A * CONV2) * CUBEW * BARWEIGHT
            If W.UseDoubleChannel Then WCH = WCH * 2
            SC.Qwall_Steel_W = WCH

            ' WEIGHT OF SHEET PILES
            WCH = (W.Sheet.A * StripArea * CONV2) * CUBEW * BARWEIGHT
            ' Type 8 swaps in the combined sheet section, and type 9 the box sheet's equivalent
            ' section.
            If W.WallType = 8 Then WCH = (W.CombinedSheet.A * StripArea * CONV2) * CUBEW * BARWEIGHT

            If W.WallType = 9 Then WCH = (W.MyBoxSheet.SheetEquivalent.A * StripArea * CONV2) * CUBEW * BARWEIGHT

            SC.Qwall_Sheet_W = WCH
            Dim RawConc_V As Double
            Dim RawTremie_V As Double = 0.0#
            Dim RawTremie_Vrock As Double = 0.0#
            Dim RawTremie_Vsoil As Double = 0.0#
            Dim RawRebar_W As Double

            ' Concrete volume
            Select Case W.WallType
                Case 0  ' C.I.P.
                    ' Without reinforcement, type 0 gets concrete only when SP_Type is 1, or when
                    ' W exceeds the beam depth times ConvDX, compared at two decimals.
                    If Not W.UseReinforcement Then
                        If C.C_WALL.SP_Type = 0 Then
                            RawConc_V = 0.0#
                        ElseIf C.C_WALL.SP_Type = 1 Then
                            RawConc_V = Math.PI * ((W.W ^ 2) / 4) * WallLength
                        End If
                        If Math.Round(W.W, 2) > Math.Round(W.Beam.D * P3.GeneralInfo.ConvDX, 2) Then
                            RawConc_V = Math.PI * ((W.W ^ 2) / 4) * WallLength
                        End If
                    Else
                        RawConc_V = Math.PI * ((W.W ^ 2) / 4) * WallLength
                        ' With reinforcement, the volume is divided by the spacing S.
                        RawConc_V = RawConc_V * (1 / (W.S))
                    End If
                Case 1, 8
                    RawConc_V = 0.0#
                Case 2
                    RawConc_V = Math.PI * ((W.W ^ 2) / 4) * WallLength

                    ' A secondary item uses Secant_EmptyPile_Size when its empty pile is marked as
                    ' different.
                    If OptConsiderAsSecondary Then
                        If W.Secant_EmptyPile_Different Then
                            RawConc_V = Math.PI * ((W.Secant_EmptyPile_Size ^ 2) / 4) * WallLength
                        End If
                    End If
                Case 3
                    RawConc_V = Math.PI * ((W.W ^ 2) / 4) * WallLength
                Case 4
                    RawConc_V = 0.0#
                    ' Type 4 tremie volume is length × W × ItemHorSpacing, and classes 29 and 30
                    ' use the diaphragm section area instead. The rock part comes from
                    ' L_ROCK_WALLitem between WallTop and WallTop − WallLength, and the soil part
                    ' is the remainder.
                    RawTremie_V = WallLength * (W.W) * ItemHorSpacing
                    Dim LROCK As Double = L_ROCK_WALLitem(B, MyI, WallTop, WallTop - WallLength, P3)
                    RawTremie_Vrock = W.W * LROCK * ItemHorSpacing
                    If W.WallTypeClassIndex = 29 Or W.WallTypeClassIndex = 30 Then
                        RawTremie_V = WallLength * W.Diaphragm(0).A * (MyI.ConvDX ^ 2)
                        RawTremie_Vrock = LROCK * W.Diaphragm(0).A * (MyI.ConvDX ^ 2)
                    End If
                    RawTremie_Vsoil = RawTremie_V - RawTremie_Vrock
                Case 5
                    RawTremie_V = WallLength * W.W
                    Dim LROCK As Double = L_ROCK_WALLitem(B, MyI, WallTop, WallTop - WallLength, P3)
                    RawTremie_Vrock = W.W * LROCK
                    RawTremie_Vsoil = RawTremie_V - RawTremie_Vrock
                Case 7 ' RestsLoadTransfer
                    Try
                        RawConc_V = Region_Area(R.x, R.y, True)
                    Catch ex As Exception
                    End Try
            End Select
            ' END VOLUME CALCULATION

            ' APPLY WALL OVER CUT FACTOR
            RawConc_V *= (1.0# + C.C_WALL.SW_Over / 100.0#)
            RawTremie_V *= (1.0# + C.C_WALL.SW_Over / 100.0#)
            RawTremie_Vsoil *= (1.0# + C.C_WALL.SW_Over / 100.0#)
            RawTremie_Vrock *= (1.0# + C.C_WALL.SW_Over / 100.0#)
            ' Unit system 1 divides the volumes by 27, as in the excavation volumes.
            Select Case I1
                Case 1
                    RawConc_V = RawConc_V * (1.0# / 27.0#)
                    RawTremie_V = RawTremie_V * (1.0# / 27.0#)
                    RawTremie_Vrock = RawTremie_Vrock * (1.0# / 27.0#)
                    RawTremie_Vsoil = RawTremie_Vsoil * (1.0# / 27.0#)
                Case 2
            End Select

            ' IF SECONDARY PILE WALL NO TREMIE VOLUMES
            If OptConsiderAsSecondary Then
                RawTremie_V = 0.0#
                RawTremie_Vrock = 0.0#
                RawTremie_Vsoil = 0.0#
            End If
            SC.Qwall_Conc_V = RawConc_V
            SC.Qwall_Tremie_V = RawTremie_V
            SC.Qwall_Tremie_Vrock = RawTremie_Vrock
            SC.Qwall_Tremie_Vsoil = RawTremie_Vsoil
            ' WALL REBARS

            Dim Lrebar, RawRebar_A As Double
            ' The rebar length starts at the wall length, and type 7 adds the length of each used
            ' rebar line to it.
            Lrebar = WallLength
            RawRebar_A = 0.0#
            Select Case W.WallType
                ' Types 0, 2 and 3 use the top steel area of the first diaphragm times Mties,
                ' unless reinforcement is off or the wall is plain concrete.
                Case 0
                    If Not W.UseReinforcement Then
                        RawRebar_A = 0.0#
                    Else
                        If Not W.UsePlainConcrete Then
                            RawRebar_A = W.Diaphragm(0).RStop(0).Ast * C.C_SLB.Mties
                        Else
                            RawRebar_A = 0.0#
                        End If
                    End If

                Case 1, 8
                    RawRebar_A = 0.0#
                Case 2
                    If Not W.UseReinforcement Then
                        RawRebar_A = 0.0#
                    Else
                        If Not W.UsePlainConcrete Then
                            RawRebar_A = W.Diaphragm(0).RStop(0).Ast * C.C_SLB.Mties
                        Else
                            RawRebar_A = 0.0#
                        End If
                    End If
                    ' Secondary items carry no rebar, except classes 34 and 35, which use the
                    ' secondary pile's steel.
                    If OptConsiderAsSecondary Then
                        RawRebar_A = 0.0#
                        If W.WallTypeClassIndex = 34 Or W.WallTypeClassIndex = 35 Then RawRebar_A = W.SecondaryPile.RStop(0).Ast * C.C_SLB.Mties
                    End If
                Case 3
                    If Not W.UseReinforcement Then
                        RawRebar_A = 0.0#
                    Else
                        If Not W.UsePlainConcrete Then
                            RawRebar_A = W.Diaphragm(0).RStop(0).Ast * C.C_SLB.Mties
                        Else
                            RawRebar_A = 0.0#
                        End If
                    End If
                Case 4
                    ' Type 4 sums the bottom and top steel and divides by the spacing S.
                    RawRebar_A = (W.Diaphragm(0).RSbot(0).Ast + W.Diaphragm(0).RStop(0).Ast) * C.C_SLB.Mties
                    RawRebar_A = RawRebar_A / W.S
                Case 5
                    RawRebar_A = 0.0#
                Case 7
                    Try
                        ' Type 7 adds Ast × CONV / spacing for each used set. A zero spacing skips
                        ' the area but still adds the line length. Any error keeps whatever area
                        ' and length were gathered up to that point.
                        For I = 0 To R.RebarSets.Count - 1
                            If R.REB_Use(I) Then
                                If R.REB_S(I) <> 0 Then RawRebar_A += R.REB_Ast(I) * CONV / R.REB_S(I)
                                J = R.RL(I).xp.GetUpperBound(0)
                                Lrebar += Math.Sqrt((R.RL(I).xp(J) - R.RL(I).xp(0)) ^ 2 + (R.RL(I).yp(J) - R.RL(I).yp(0)) ^ 2)
                            End If
                        Next
                        ' AVERAGE VERTICAL ARMOURING AREA PER REBAR LAYER
                        RawRebar_A += R.REB_ShrinkAS / Lrebar
                    Catch ex As Exception
                    End Try
            End Select
            RawRebar_A *= CONV2
            ' Example: an area of 0.002 after CONV2 over a length of 10 gives 0.02 × CUBEW ×
            ' BARWEIGHT.
            RawRebar_W = RawRebar_A * Lrebar * CUBEW * BARWEIGHT
            SC.Qwall_Rebar_W = RawRebar_W
            ' END REBAR

        End Sub

        ''' <summary>
        ''' Prices the slabs installed by stage MyN from each slab's rebar weight and concrete
        ''' volume. Installation is scaled by Mtop when the method is not conventional, and by each
        ''' slab's depth factor when depth factors are on; material is never depth-scaled. Any
        ''' exception resets every slab field to 0.
        ''' </summary>
        Public Sub CostCalc_Slabs(ByVal Minst As Double, ByVal Mmat As Double, ByRef SP As List(Of Slab3D), ByRef STC As StageCost, ByRef C As COST, ByRef MyN As Integer, ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep)
            If SP.Count = 0 Then Exit Sub
            Dim CUBEW As Double = 7.85
            Dim NACTIVE As Integer
            Dim I1 As Integer = MyI.UnitSystem
            If I1 = 1 Then CUBEW = 0.245
            Dim I As Integer
            Dim Active() As Integer
            Dim A() As Double
            Dim Apernode(), RebarW() As Double
            Dim Acrebw As Double
            Dim FconBar As Double
            Dim tempfactor As Double
            Dim VconP() As Double
            Dim AcVcon As Double
            Try
                NACTIVE = SP.Count - 1
                ReDim Active(NACTIVE) ' 1-IS ACTIVE THIS STAGE
                ReDim A(NACTIVE) ' 2-AREA
                For I = 0 To NACTIVE
                    ' Active holds 1 or 0 so it can be multiplied in as a mask, and a slab
                    ' installed at any earlier stage stays active.
                    If IsActiveUpToStage(SP(I).IsActive, MyN) Then Active(I) = 1
                Next
                ReDim Apernode(NACTIVE)
                ReDim RebarW(NACTIVE)
                FconBar = CUBEW * (MyI.ConvDX ^ 2)
                Acrebw = 0.0#
                For I = 0 To NACTIVE
                    If Active(I) > 0 Then
                        A(I) = SP(I).GetArea(P3)
                        ' Steel area per unit width is twice the bottom plus top Ast, divided by
                        ' the width Bf × ConvDX. Multiplied by the slab area, Mties and FconBar,
                        ' it gives the weight.
                        Apernode(I) = (P3.Slabs(SP(I).SL_Index).RSbot(0).Ast + P3.Slabs(SP(I).SL_Index).RStop(0).Ast) * 2 / (P3.Slabs(SP(I).SL_Index).Bf * P3.GeneralInfo.ConvDX)
                        RebarW(I) = Apernode(I) * A(I) * C.C_SLB.Mties * FconBar
                        RebarW(I) *= Active(I)
                        Acrebw += RebarW(I)
                    End If
                Next
                ReDim VconP(NACTIVE)
                Dim VConCVF As Double = 1.0#
                If I1 = 1 Then
                    VConCVF = 27
                End If
                ' In unit system 1 the volumes are divided by 27.
                tempfactor = 1.0# / VConCVF
                For I = 0 To NACTIVE
                    If Active(I) > 0 Then
                        VconP(I) = SP(I).GetVolume(P3) * tempfactor
                        VconP(I) *= Active(I)
                        AcVcon += VconP(I)
                    End If
                Next
                STC.Qslab_Vconc = AcVcon
                STC.Qslab_Wrebar = Acrebw

                ' Without depth factors, the total volume and total weight are priced in one step.
                If MOD_COST3D.Cost3D.SlabDepthFactors.Use = False Then
                    If Not C.C_SLB.Conventional Then
                        STC.Cslab_INST_Conc = AcVcon * C.C_SLB.C_INST * C.C_SLB.Mtop * Minst
                        STC.Cslab_INST_Rebar = Acrebw * C.C_SLB.R_INST * C.C_SLB.Mtop * Minst
                    Else
                        STC.Cslab_INST_Conc = AcVcon * C.C_SLB.C_INST * Minst
                        STC.Cslab_INST_Rebar = Acrebw * C.C_SLB.R_INST * Minst
                    End If
                Else
                    Dim CC_IN As Double
                    Dim CR_IN As Double
                    If Not C.C_SLB.Conventional Then
                        CC_IN = C.C_SLB.C_INST * C.C_SLB.Mtop * Minst
                        CR_IN = C.C_SLB.R_INST * C.C_SLB.Mtop * Minst
                    Else
                        CC_IN = C.C_SLB.C_INST * Minst
                        CR_IN = C.C_SLB.R_INST * Minst
                    End If
                    ' With depth factors, each slab is priced on its own and added into the
                    ' installation fields, which rely on starting at 0 for the stage.
                    For I = 0 To NACTIVE
                        If Active(I) > 0 Then
                            Dim SLABFACTOR As Double
                            Dim WallBot, ZBot As Double
                            SLABFACTOR = 1.0#
                            ' The reference level is the ground of the slab's design section when
                            ' RelateToDS is set, and otherwise the elevation of node 0 of its
                            ' perimeter; a negative index leaves it at 0.
                            If SP(I).RelateToDS Then
                                If SP(I).DS_Index >= 0 Then
                                    WallBot = P3.DesignSections(SP(I).DS_Index).GetGroundLevel(0, 0)
                                End If
                            Else
                                If SP(I).PER_Index >= 0 Then
                                    WallBot = P3.Perimeters3D(SP(I).PER_Index).ReturnElevationAtNode(0, P3)
                                End If
                            End If
                            ' Example: a reference level of 0 and a slab Z of -8 give a depth of 8
                            ' for the factor lookup.
                            ZBot = WallBot - SP(I).Z
                            SLABFACTOR = Cost3D.SlabDepthFactors.ReturnValue(ZBot)

                            STC.Cslab_INST_Conc += VconP(I) * SLABFACTOR * CC_IN
                            STC.Cslab_INST_Rebar += RebarW(I) * SLABFACTOR * CR_IN
                        End If
                    Next
                End If

                ' Material cost is always priced on the totals, with Mmat.
                STC.Cslab_MAT_Conc = AcVcon * C.C_SLB.C_MAT * Mmat
                STC.Cslab_MAT_Rebar = Acrebw * C.C_SLB.R_MAT * Mmat
                STC.Cslab_INST = STC.Cslab_INST_Conc + STC.Cslab_INST_Rebar
                STC.Cslab_MAT = STC.Cslab_MAT_Conc + STC.Cslab_MAT_Rebar
                STC.Cslabs = STC.Cslab_MAT + STC.Cslab_INST
            Catch ex As Exception
                STC.Qslab_Vconc = 0.0#
                STC.Qslab_Wrebar = 0.0#
                STC.Cslab_INST_Conc = 0.0#
                STC.Cslab_INST_Rebar = 0.0#
                STC.Cslab_MAT_Conc = 0.0#
                STC.Cslab_MAT_Rebar = 0.0#
                If Not C.C_SLB.Conventional Then
                    STC.Cslab_INST_Conc = 0.0#
                    STC.Cslab_INST_Rebar = 0.0#
                End If
                STC.Cslab_INST = 0.0#
                STC.Cslab_MAT = 0.0#
                STC.Cslabs = 0.0#
            End Try

        End Sub

        ''' <summary>
        ''' Prices basement walls into the slab fields, adding to what CostCalc_Slabs stored. Unlike
        ''' slabs, a wall counts only if it is active at exactly MyN. Rebar weight is taken as 0.01
        ''' of the concrete volume times Mties and CUBEW, computed before the volume is divided by
        ''' 27 in unit system 1.
        ''' </summary>
        Public Sub CostCalc_BasementWalls(ByVal Minst As Double, ByVal Mmat As Double, ByRef SP As List(Of BasementWall), ByRef STC As StageCost, ByRef C As COST, ByRef MyN As Integer, ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep)
            If SP.Count = 0 Then Exit Sub
            Dim CUBEW As Double = 7.85
            Dim NACTIVE As Integer
            Dim I1 As Integer = MyI.UnitSystem
            If I1 = 1 Then CUBEW = 0.245
            Dim I As Integer
            Dim Active() As Integer
            Dim A() As Double
            Dim Apernode(), RebarW() As Double
            Dim Acrebw As Double
            Dim FconBar As Double
            Dim tempfactor As Double
            Dim VconP() As Double
            Dim AcVcon As Double
            Dim SLABFACTOR As Double
            Try
                NACTIVE = SP.Count - 1
                ReDim Active(NACTIVE) ' 1-IS ACTIVE THIS STAGE
                ReDim A(NACTIVE)
                For I = 0 To NACTIVE
                    If SP(I).IsActive(MyN) Then Active(I) = 1
                Next
                ReDim Apernode(NACTIVE)
                ReDim RebarW(NACTIVE)
                FconBar = CUBEW
                ReDim VconP(NACTIVE)
                Dim VConCVF As Double = 1.0#
                If I1 = 1 Then
                    VConCVF = 27
                End If
                tempfactor = 1.0# / VConCVF
                For I = 0 To NACTIVE
                    If Active(I) > 0 Then
                        VconP(I) = SP(I).GetVolume
                        VconP(I) *= Active(I)
                        RebarW(I) = 0.01 * VconP(I) * C.C_SLB.Mties * FconBar
                        VconP(I) *= tempfactor
                        AcVcon += VconP(I)
                        Acrebw += RebarW(I)
                    End If
                Next
                ' With no active volume, the slab fields are left unchanged.
                If AcVcon = 0.0# Then Exit Sub
                STC.Qslab_Vconc += AcVcon
                STC.Qslab_Wrebar += Acrebw

                If MOD_COST3D.Cost3D.SlabDepthFactors.Use = False Then
                    If Not C.C_SLB.Conventional Then
                        STC.Cslab_INST_Conc += AcVcon * C.C_SLB.C_INST * C.C_SLB.Mtop * Minst
                        STC.Cslab_INST_Rebar += Acrebw * C.C_SLB.R_INST * C.C_SLB.Mtop * Minst
                    Else
                        STC.Cslab_INST_Conc += AcVcon * C.C_SLB.C_INST * Minst
                        STC.Cslab_INST_Rebar += Acrebw * C.C_SLB.R_INST * Minst
                    End If
                Else
                    Dim CC_IN As Double
                    Dim CR_IN As Double
                    If Not C.C_SLB.Conventional Then
                        CC_IN = C.C_SLB.C_INST * C.C_SLB.Mtop * Minst
                        CR_IN = C.C_SLB.R_INST * C.C_SLB.Mtop * Minst
                    Else
                        CC_IN = C.C_SLB.C_INST * Minst
                        CR_IN = C.C_SLB.R_INST * Minst
                    End If

                    For I = 0 To NACTIVE
                        If Active(I) > 0 Then
                            SLABFACTOR = 1.0#
                            Dim WPNDEX As Integer = -1
                            Dim WallBot, ZBot As Double
                            ' The reference level is the ground of the design section of the wall
                            ' perimeter that holds the segment with this wall's tag; an unknown
                            ' tag leaves it at 0. Depth is measured to the wall's mid-height,
                            ' (ZTOP + ZBASE) / 2.
                            Dim WPSEG As MOD_WallPerimeters.WallSegment = P3.GetWallSegmentByTag(SP(I).WallSegmentTag, WPNDEX)
                            If WPNDEX >= 0 Then
                                Dim DInd As Integer = P3.WallPerimeters(WPNDEX).DS_Index
                                WallBot = P3.DesignSections(DInd).GetGroundLevel(0, 0)
                            End If
                            ZBot = WallBot - (SP(I).ZTOP + SP(I).ZBASE) * 0.5
                            SLABFACTOR = Cost3D.SlabDepthFactors.ReturnValue(ZBot)

                            STC.Cslab_INST_Conc += VconP(I) * SLABFACTOR * CC_IN
                            STC.Cslab_INST_Rebar += RebarW(I) * SLABFACTOR * CR_IN
                        End If
                    Next
                End If

                STC.Cslab_MAT_Conc += AcVcon * C.C_SLB.C_MAT * Mmat
                STC.Cslab_MAT_Rebar += Acrebw * C.C_SLB.R_MAT * Mmat
                STC.Cslab_INST = STC.Cslab_INST_Conc + STC.Cslab_INST_Rebar
                STC.Cslab_MAT = STC.Cslab_MAT_Conc + STC.Cslab_MAT_Rebar
                STC.Cslabs = STC.Cslab_MAT + STC.Cslab_INST
            Catch ex As Exception
                STC.Qslab_Vconc = 0.0#
                STC.Qslab_Wrebar = 0.0#
                STC.Cslab_INST_Conc = 0.0#
                STC.Cslab_INST_Rebar = 0.0#
                STC.Cslab_MAT_Conc = 0.0#
                STC.Cslab_MAT_Rebar = 0.0#
                If Not C.C_SLB.Conventional Then
                    STC.Cslab_INST_Conc = 0.0#
                    STC.Cslab_INST_Rebar = 0.0#
                End If
                STC.Cslab_INST = 0.0#
                STC.Cslab_MAT = 0.0#
                STC.Cslabs = 0.0#
            End Try
        End Sub
    End Class
End Module
End Namespace
