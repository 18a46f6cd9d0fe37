' Computes wall and total costs for one excavation stage of a design section that may hold several
' parallel wall sections, then shows stage costs as a text block, a summary table and a graph.
' Calculate_StageCostDefinedWallSection0 builds the installation and material multipliers once. It
' prices the base wall (section 0), then prices each parallel section j into that section's own
' stage cost and adds it into section 0's stage cost. It then hands the totals to the
' all-wall-elements and non-wall routines. The multiplier formula appears four times
' (COST_SetInstallationMaterialFactors, COST_ADD_TOTAL, Get_Minst, Get_Mmat), so a change to one
' must be made in all. The output routines only read the fields in each stage's Cost_S.
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_Struts
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_Tiebacks
Imports DEEPEX2014.MOD_Walls

Namespace DEEPEX2014
Partial Module MOD_COST
    ''' <summary>
    ''' Prices stage MyN. Section 0's design depth is the deepest excavation seen in stages 0..MyN,
    ''' measured down from the wall top. Example: top 100 with excavation levels 97, 94, 95 gives
    ''' depths 3, 6, 5, so MyDepth0 = 6. The depth never shrinks at a later stage. Quantities and
    ''' cost for section 0 go into ST(MyN).Cost_S. The sums over parallel sections build up in
    ''' DS.Staging(0).S(MyN).Cost_S.
    ''' </summary>
    Public Sub Calculate_StageCostDefinedWallSection0(ByVal MyN As Integer, ByRef ST As List(Of Stage), ByRef SP As List(Of Support), ByRef GWT As MODwater.GroundWater, ByRef B As MOD_BoringClass.Boring, ByRef C As COST, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef OptUseUserLength As Boolean, ByRef UserLength As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef Wsec0 As MOD_Walls.Wall, ByRef Mystruts() As MOD_Struts.Strut, ByRef MyTiebacks() As MOD_Tiebacks.Tieback)
        Dim i As Integer
        Dim n As Integer
        Dim MyDepth0 As Double
        Dim MyDepth1 As Double
        Dim Minst As Double
        Dim Mmat As Double
        ' The multipliers are worked out once here and reused by every wall cost call below and by
        ' the non-wall routine, so all items in the stage carry the same city, global and markup
        ' factors.
        Call COST_SetInstallationMaterialFactors(C, Minst, Mmat)
        n = ST.Count - 1
        ' MyDepth0 starts at 0, so the result is never negative even if an excavation level lies
        ' above the wall top.
        For i = 0 To MyN
            MyDepth0 = Math.Max(MyDepth0, DS.Staging(0).MyWall.Top - DS.Staging(0).S(i).GetExcavationLevel())
        Next

        ' Section 0 gets quantities and costs for this stage only while its base wall is active at
        ' stage MyN.
        If DS.BaseWallIsActive(0, MyN) Then
            Call Calculate_Wall_Quantities(Wsec0, ST(MyN).Cost_S, C, B, C.Use_Length, MyI, MyDepth0, DS.Staging(0).RT_Wal, DS.Staging(0).MyWall.L,
                False, OptUseUserLength, UserLength, DS.Staging(0).MyWall, P3)
            CostCalc_Wall(Minst, Mmat, Wsec0, C, ST(MyN).Cost_S, ST, MyN, B, MyI, DS.Staging(0).RT_Wal, False, OptUseUserLength, UserLength, DS.Staging(0).Wres, DS.Staging(0).MyWall.L, DS.Staging(0).MyWall, P3)
        End If
        'ADDING WALL COSTS FOR ALL PARALLEL WALL SECTIONS IF THEY EXISTS:
        If DS.GetNumberOfWalls() > 0 Then
            For j As Integer = 1 To DS.GetNumberOfWalls()
                ' Reset for each section so one section's depth does not carry into the next.
                MyDepth1 = 0
                For i = 0 To MyN
                    ' Each parallel section reads its own results: iExc(i) gives the index of
                    ' stage i's excavation level within that section's EL array.
                    MyDepth1 = Math.Max(MyDepth1, DS.Staging(j).MyWall.Top - DS.Staging(j).Wres.RES.EL(DS.Staging(j).Wres.RES.iExc(i)))
                Next

                ' Only active sections get fresh quantities here. The quantity and cost
                ' accumulation into section 0 further down runs for every j, active or not.
                If DS.BaseWallIsActive(j, MyN) Then
                    ' A section that uses the same wall type as the base reuses Wsec0. Any other
                    ' section fetches its own wall definition from DS.
                    If DS.MyWall(j).MyWallIndex = DS.MyWall(0).MyWallIndex Then
                        Call Calculate_Wall_Quantities(Wsec0, DS.Staging(j).S(MyN).Cost_S, C, B, C.Use_Length, MyI, MyDepth1, DS.Staging(1).RT_Wal, DS.Staging(1).MyWall.L,
                            False, OptUseUserLength, UserLength, DS.Staging(j).MyWall, P3)
                    Else
                        Dim MYWALL2 As MOD_Walls.Wall = DS.GetWallSection(j, P3)
                        Call Calculate_Wall_Quantities(MYWALL2, DS.Staging(j).S(MyN).Cost_S, C, B, C.Use_Length, MyI, MyDepth1, DS.Staging(1).RT_Wal, DS.Staging(1).MyWall.L,
                            False, OptUseUserLength, UserLength, DS.Staging(j).MyWall, P3)
                    End If

                End If
                'ADD WALL STAGE QUANTITIES TO ALL PARALLEL WALL SECTIONS:
                Call COST_Add_WallQuantities(DS.Staging(0).S(MyN).Cost_S, DS.Staging(j).S(MyN).Cost_S)
                '--------------------------------------------------------------------------------------------------------------------
                'ADDING THE TOTAL STAGE COST FOR ALL PARALLEL WALL SECTIONS
                If DS.MyWall(j).MyWallIndex = DS.MyWall(0).MyWallIndex Then
                    'ADD WALL COSTS FOR THE BASE WALL SECTION INSIDE
                    CostCalc_Wall(Minst, Mmat, Wsec0, C, DS.Staging(j).S(MyN).Cost_S, DS.Staging(j).S, MyN, B, MyI, DS.Staging(1).RT_Wal, False, OptUseUserLength, UserLength, DS.Staging(j).Wres, DS.Staging(j).MyWall.L, DS.Staging(j).MyWall, P3)
                Else
                    'ADD COST FOR WALLS:
                    Dim MYWALL2 As MOD_Walls.Wall = DS.GetWallSection(j, P3)
                    ' Prices section j into its own stage cost with the shared multipliers, before
                    ' that cost is added into section 0's totals.
                    CostCalc_Wall(Minst, Mmat, MYWALL2, C, DS.Staging(j).S(MyN).Cost_S, DS.Staging(j).S, MyN, B, MyI, DS.Staging(1).RT_Wal, False, OptUseUserLength, UserLength, DS.Staging(j).Wres, DS.Staging(j).MyWall.L, DS.Staging(j).MyWall, P3)
                End If
                ' After the last j, section 0's stage cost holds the wall quantities and wall
                ' costs summed over all sections. Cost_AddAllWallElements then works from that
                ' sum.
                Call COST_Add_WallStageCost(DS.Staging(0).S(MyN).Cost_S, DS.Staging(j).S(MyN).Cost_S)
            Next
        End If
        'ADD ALL PARALLEL WALL ELEMENTS TO EACH OTHER
        Call Cost_AddAllWallElements(DS, MyN, C, DS.Staging(0).S(MyN).Cost_S, Minst, Mmat, B, MyI, OptUseUserLength, UserLength, P3)
        'calculate quantities of non-wall stages as well.
        Call Calculate_NonWallStagesCostAndAddTotal(MyN, ST, SP, GWT, B, C, MyI, DS, OptUseUserLength, UserLength, P3, Minst, Mmat, Mystruts, MyTiebacks)
    End Sub
    ''' <summary>
    ''' City indices are percentages, so they are divided by 100. Markups are added together, not
    ''' compounded. Example: M_Inst 105, M_mat 98, M_Global 1.1, contingency 10 and overhead 5 give
    ''' Minst = 1.05 × 1.1 × 1.15 = 1.32825 and Mmat = 0.98 × 1.1 × 1.15 = 1.2397. With Use_total_M
    ''' set, both multipliers start from M_Tot.
    ''' </summary>
    Public Sub COST_SetInstallationMaterialFactors(ByRef C As COST, ByRef Minst As Double, ByRef Mmat As Double)
        If C.Use_total_M Then
            Minst = C.CityCST.M_Tot / 100
            Mmat = C.CityCST.M_Tot / 100
        Else
            Minst = C.CityCST.M_Inst / 100
            Mmat = C.CityCST.M_mat / 100
        End If
        If C.Include_MGlobal Then
            Minst = Minst * C.M_Global
            Mmat = Mmat * C.M_Global
        End If
        ' MCX starts at 0. With no markup switched on, the final factor is exactly 1.
        Dim MCX As Double
        If C.Include_Cont Then MCX = MCX + C.P_Cont
        If C.Include_MOB Then MCX = MCX + C.P_MOB
        If C.Include_Over Then MCX = MCX + C.P_Over
        MCX = 1 + MCX / 100
        Minst = Minst * MCX
        Mmat = Mmat * MCX
    End Sub
    ''' <summary>
    ''' Adds each wall quantity field of COST_TO_ADD into COST_1 in place. COST_TO_ADD is only read.
    ''' </summary>
    Public Sub COST_Add_WallQuantities(ByRef COST_1 As StageCost, ByRef COST_TO_ADD As StageCost)
        COST_1.Qwall_Conc_V += COST_TO_ADD.Qwall_Conc_V
        COST_1.Qwall_Lagging_A += COST_TO_ADD.Qwall_Lagging_A
        COST_1.Qwall_Rebar_W += COST_TO_ADD.Qwall_Rebar_W
        COST_1.Qwall_Sheet_A += COST_TO_ADD.Qwall_Sheet_A
        COST_1.Qwall_Sheet_L += COST_TO_ADD.Qwall_Sheet_L
        COST_1.Qwall_Sheet_W += COST_TO_ADD.Qwall_Sheet_W
        COST_1.Qwall_Steel_L += COST_TO_ADD.Qwall_Steel_L
        COST_1.Qwall_Steel_W += COST_TO_ADD.Qwall_Steel_W
        COST_1.Qwall_Tremie_V += COST_TO_ADD.Qwall_Tremie_V
        COST_1.Qwall_Tremie_Vrock += COST_TO_ADD.Qwall_Tremie_Vrock
        COST_1.Qwall_Tremie_Vsoil += COST_TO_ADD.Qwall_Tremie_Vsoil
    End Sub
    ''' <summary>
    ''' Adds the wall cost fields of COST_TO_ADD into COST_1 in place, covering the installation and
    ''' material breakdowns and mobilization. Pairs with COST_Add_WallQuantities so quantities and
    ''' costs stay summed over the same sections.
    ''' </summary>
    Public Sub COST_Add_WallStageCost(ByRef COST_1 As StageCost, ByRef COST_TO_ADD As StageCost)
        COST_1.Cwall += COST_TO_ADD.Cwall
        COST_1.Cwall_INST += COST_TO_ADD.Cwall_INST
        COST_1.Cwall_INST_Conc += COST_TO_ADD.Cwall_INST_Conc
        COST_1.Cwall_INST_Lagging += COST_TO_ADD.Cwall_INST_Lagging
        COST_1.Cwall_INST_Rebar += COST_TO_ADD.Cwall_INST_Rebar
        COST_1.Cwall_INST_Sheet += COST_TO_ADD.Cwall_INST_Sheet
        COST_1.Cwall_INST_Steel += COST_TO_ADD.Cwall_INST_Steel
        COST_1.Cwall_INST_Tremie += COST_TO_ADD.Cwall_INST_Tremie
        COST_1.Cwall_INST_Trench += COST_TO_ADD.Cwall_INST_Trench
        COST_1.Cwall_INST_TrenchRock += COST_TO_ADD.Cwall_INST_TrenchRock
        COST_1.Cwall_INST_TrenchSoil += COST_TO_ADD.Cwall_INST_TrenchSoil
        COST_1.Cwall_MAT += COST_TO_ADD.Cwall_MAT
        COST_1.Cwall_MAT_Conc += COST_TO_ADD.Cwall_MAT_Conc
        COST_1.Cwall_MAT_Lagging += COST_TO_ADD.Cwall_MAT_Lagging
        COST_1.Cwall_MAT_Rebar += COST_TO_ADD.Cwall_MAT_Rebar
        COST_1.Cwall_MAT_Sheet += COST_TO_ADD.Cwall_MAT_Sheet
        COST_1.Cwall_MAT_Steel += COST_TO_ADD.Cwall_MAT_Steel
        COST_1.Cwall_MAT_Tremie += COST_TO_ADD.Cwall_MAT_Tremie
        COST_1.Cwall_MOB += COST_TO_ADD.Cwall_MOB
    End Sub
    ''' <summary>
    ''' Sets the stage total and splits the markups back out. Example: components summing to 115000
    ''' with contingency 10 and overhead 5 give MCT = 1.15, C_TotalBasic = 100000, C_Cont = 10000,
    ''' C_Over = 5000 and C_Mob = 0.
    ''' </summary>
    Public Sub COST_ADD_TOTAL(ByRef STC As StageCost, ByRef C As COST)

        Dim Minst As Double
        Dim Mmat As Double
        If C.Use_total_M Then
            Minst = C.CityCST.M_Tot / 100
            Mmat = C.CityCST.M_Tot / 100
        Else
            Minst = C.CityCST.M_Inst / 100
            Mmat = C.CityCST.M_mat / 100
        End If
        If C.Include_MGlobal Then
            Minst = Minst * C.M_Global
            Mmat = Mmat * C.M_Global
        End If
        Dim MC_Over As Double
        Dim MC_Mob As Double
        Dim MC_Cont As Double
        Dim MCT As Double
        If C.Include_Cont Then MC_Cont = C.P_Cont
        If C.Include_MOB Then MC_Mob += C.P_MOB
        If C.Include_Over Then MC_Over += C.P_Over
        MCT = 1 + (MC_Cont + MC_Mob + MC_Over) / 100
        Minst = Minst * MCT
        Mmat = Mmat * MCT

        ' C_Total is rebuilt from the component costs each time, not added onto. The component
        ' fields must already be filled for this stage.
        STC.C_Total = STC.Cwall
        STC.C_Total += STC.Ctb
        STC.C_Total += STC.Cstruts
        STC.C_Total += STC.Cslabs
        STC.C_Total += STC.CexcT
        STC.C_Total += STC.Cwtr_T
        ' Dividing by the same combined markup factor used in the multipliers gives the pre-markup
        ' base that each markup share is taken from.
        STC.C_TotalBasic = STC.C_Total / MCT
        STC.C_Over = MC_Over / 100 * STC.C_TotalBasic
        STC.C_Mob = MC_Mob / 100 * STC.C_TotalBasic
        STC.C_Cont = MC_Cont / 100 * STC.C_TotalBasic
    End Sub
    ''' <summary>
    ''' Returns the same installation multiplier that COST_SetInstallationMaterialFactors builds,
    ''' for callers that need it alone.
    ''' </summary>
    Public Function Get_Minst(ByRef C As COST) As Double
        ' The starting value 1 is always replaced by the computed multiplier at the end.
        Get_Minst = 1
        Dim Minst As Double
        If C.Use_total_M Then
            Minst = C.CityCST.M_Tot / 100
        Else
            Minst = C.CityCST.M_Inst / 100
        End If
        If C.Include_MGlobal Then
            Minst = Minst * C.M_Global
        End If
        Dim MC_Over As Double
        Dim MC_Mob As Double
        Dim MC_Cont As Double
        Dim MCT As Double
        If C.Include_Cont Then MC_Cont = C.P_Cont
        If C.Include_MOB Then MC_Mob += C.P_MOB
        If C.Include_Over Then MC_Over += C.P_Over
        MCT = 1 + (MC_Cont + MC_Mob + MC_Over) / 100
        Minst = Minst * MCT
        Get_Minst = Minst
    End Function
    ''' <summary>
    ''' Material counterpart of Get_Minst. It uses M_mat unless the total city index is selected.
    ''' </summary>
    Public Function Get_Mmat(ByRef C As COST) As Double
        Get_Mmat = 1
        Dim Mmat As Double
        If C.Use_total_M Then
            Mmat = C.CityCST.M_Tot / 100
        Else
            Mmat = C.CityCST.M_mat / 100
        End If
        If C.Include_MGlobal Then
            Mmat = Mmat * C.M_Global
        End If
        Dim MC_Over As Double
        Dim MC_Mob As Double
        Dim MC_Cont As Double
        Dim MCT As Double
        If C.Include_Cont Then MC_Cont = C.P_Cont
        If C.Include_MOB Then MC_Mob += C.P_MOB
        If C.Include_Over Then MC_Over += C.P_Over
        MCT = 1 + (MC_Cont + MC_Mob + MC_Over) / 100
        Mmat = Mmat * MCT
        Get_Mmat = Mmat
    End Function
    ''' <summary>
    ''' Draws a text block of stage costs at the given position. Amounts are rounded to whole
    ''' currency units and the cost index to one decimal per unit area. The currency label comes
    ''' from the project's first DEEP_COST entry, not from the stage.
    ''' </summary>
    Public Sub DRAW_COST_ESTIMATION(ByRef ST As Stage, ByRef g As System.Drawing.Graphics, ByRef xLOC As Integer, ByRef Yloc As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim MyPenTo As System.Drawing.Pen
        MyPenTo = New System.Drawing.Pen(Color.Black)
        MyPenTo.Width = 1
        Dim MyFont As New System.Drawing.Font("Arial", 8, FontStyle.Regular)
        Dim MyBrush As New System.Drawing.SolidBrush(Color.Black)
        Dim MyBrush_blue As New System.Drawing.SolidBrush(Color.Black)
        Dim MyS As String
        Dim myCUR As String = P3.DEEP_COST(0).CUR.DES
        ' A stage whose cost has not been calculated gets a single placeholder line instead of
        ' zero amounts.
        If ST.CostIsCalculated Then
            MyS = "TOTAL COST ESTIMATES " & vbCrLf
            MyS += "Total Cost: " & myCUR & CStr(Math.Round(ST.Cost_S.C_Total, 0)) & vbCrLf
            MyS += "Wall Cost: " & myCUR & CStr(Math.Round(ST.Cost_S.Cwall, 0)) & vbCrLf
            MyS += "Tieback Cost: " & myCUR & CStr(Math.Round(ST.Cost_S.Ctb, 0)) & vbCrLf
            MyS += "Strut Cost: " & myCUR & CStr(Math.Round(ST.Cost_S.Cstruts, 0)) & vbCrLf
            MyS += "Slab Cost: " & myCUR & CStr(Math.Round(ST.Cost_S.Cslabs, 0)) & vbCrLf
            MyS += "Wale Cost: " & myCUR & CStr(Math.Round(ST.Cost_S.Cwales, 0)) & vbCrLf
            MyS += "Excavation Cost: " & myCUR & CStr(Math.Round(ST.Cost_S.CexcT, 0)) & vbCrLf
            MyS += "Dewater Cost: " & myCUR & CStr(Math.Round(ST.Cost_S.Cwtr_T, 0)) & vbCrLf
            MyS += "Cost index: " & myCUR & CStr(Math.Round(ST.Cost_S.C_TotalPerExcA, 1)) & "/" & P3.GeneralInfo.UnitL & "^2"
        Else
            MyS = "STAGE COST NOT ESTIMATED"
        End If
        ' The drawing objects are disposed right after the one DrawString call, since they are
        ' created anew on every call.
        g.DrawString(MyS, MyFont, MyBrush, xLOC, Yloc)
        MyPenTo.Dispose()
        MyFont.Dispose()
        MyBrush.Dispose()
        MyBrush_blue.Dispose()
    End Sub
    ''' <summary>
    ''' Fills S(row, column): rows 0 to 9 are the categories, column 0 holds the labels and column
    ''' i+1 holds stage i. ReDim discards whatever S held. Example: three stages give S(9, 3). An
    ''' empty stage list gives only the label column.
    ''' </summary>
    Public Sub Cost_PrepareSummaryTable(ByRef S As String(,), ByRef ST As List(Of Stage), ByRef C As COST, ByRef UseShortDES As Boolean, ByRef MyI As MODprojectInfo.ProjectInformation)
        Dim i As Integer
        Dim n As Integer = ST.Count - 1
        ReDim S(9, n + 1)
        S(0, 0) = "Stage"
        ' The short labels drop the word "cost". The last row becomes just currency per squared
        ' length unit.
        If UseShortDES = False Then
            S(1, 0) = "Total cost " & C.CUR.DES
            S(2, 0) = "Wall cost " & C.CUR.DES
            S(3, 0) = "Tieback cost " & C.CUR.DES
            S(4, 0) = "Strut cost " & C.CUR.DES
            S(5, 0) = "Slab cost " & C.CUR.DES
            S(6, 0) = "Wale cost " & C.CUR.DES
            S(7, 0) = "Excavation cost " & C.CUR.DES
            S(8, 0) = "Dewatering cost " & C.CUR.DES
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

        Dim MYC As Integer
        For i = 0 To n
            MYC = i + 1
            S(0, MYC) = ST(i).Name
            S(1, MYC) = CStr(Math.Round(ST(i).Cost_S.C_Total, 0))
            S(2, MYC) = CStr(Math.Round(ST(i).Cost_S.Cwall, 0))
            S(3, MYC) = CStr(Math.Round(ST(i).Cost_S.Ctb, 0))
            S(4, MYC) = CStr(Math.Round(ST(i).Cost_S.Cstruts, 0))
            S(5, MYC) = CStr(Math.Round(ST(i).Cost_S.Cslabs, 0))
            S(6, MYC) = CStr(Math.Round(ST(i).Cost_S.Cwales, 0))
            S(7, MYC) = CStr(Math.Round(ST(i).Cost_S.CexcT, 0))
            S(8, MYC) = CStr(Math.Round(ST(i).Cost_S.Cwtr_T, 0))
            ' Only the cost index cell carries a unit suffix. The other cells are bare rounded
            ' numbers.
            S(9, MYC) = CStr(Math.Round(ST(i).Cost_S.C_TotalPerExcA, 1)) & "/" & MyI.UnitL & "^2"
        Next
    End Sub
    ''' <summary>
    ''' Plots five series against stage index: total cost, wall cost, support cost, dewatering cost
    ''' and excavation cost. The axis is scaled from the last stage's total.
    ''' </summary>
    Public Sub Draw_TotalCostGraph_vs_STage(ByRef g As System.Drawing.Graphics, ByRef ST As List(Of Stage), ByRef C As COST, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef Xsp As Integer, ByRef Ysp As Integer, ByRef MyI As MODprojectInfo.ProjectInformation)
        Dim i As Integer
        Dim n As Integer = ST.Count - 1
        Dim Xdata_STAGE(n) As Double
        Dim Ydata_TCOST(4, n) As Double
        Dim MyDataSeries() As MODgraphs.DataSeriesSettings
        Dim MyPen As System.Drawing.Pen
        Dim MyGraphData As MODgraphs.GraphSetting
        Dim DData As Double

        For i = 0 To n
            Xdata_STAGE(i) = i
            Ydata_TCOST(0, i) = ST(i).Cost_S.C_Total
            Ydata_TCOST(1, i) = ST(i).Cost_S.Cwall
            ' The support series is the sum of tieback, strut and slab costs.
            DData = ST(i).Cost_S.Ctb
            DData = DData + ST(i).Cost_S.Cstruts
            DData = DData + ST(i).Cost_S.Cslabs
            Ydata_TCOST(2, i) = DData
            Ydata_TCOST(3, i) = ST(i).Cost_S.Cwtr_T
            Ydata_TCOST(4, i) = ST(i).Cost_S.CexcT
        Next
        ReDim MyDataSeries(4)
        'define the pen......
        MyPen = New Pen(Color.Black)
        MyPen.Color = Color.Black
        MyPen.Width = 1
        For i = 0 To 4
            MyDataSeries(i).MarkSize = 7
            ' Series index i doubles as the marker style, so each series has its own marker.
            MyDataSeries(i).MarkStyle = i
            MyDataSeries(i).MyPen = New Pen(Color.Black)
            ' nData is the last index, not the count. DrawDataSeries receives the same n.
            MyDataSeries(i).nData = n
            MyDataSeries(i).MyPen.Width = 2
            MyDataSeries(i).ShowYvalues = True
            MyDataSeries(i).ShowXvalues = False
            MyDataSeries(i).AutoLine = True
            MyDataSeries(i).BackColor = System.Drawing.Color.Yellow
            MyDataSeries(i).UseBackColor = True
        Next
        MyDataSeries(0).MyPen.Width = 3
        MyDataSeries(0).ForeColor = Color.Black
        MyDataSeries(1).ForeColor = Color.Gray
        MyDataSeries(2).ForeColor = Color.Red
        MyDataSeries(3).ForeColor = Color.Blue
        MyDataSeries(4).ForeColor = Color.Brown
        MyDataSeries(0).Title = "Total stage cost"
        MyDataSeries(1).Title = "Wall cost"
        MyDataSeries(2).Title = "Total support cost"
        MyDataSeries(3).Title = "Total dewatering cost"
        MyDataSeries(4).Title = "Total excavation cost"
        MyDataSeries(0).MyPen.Color = Color.Black
        MyDataSeries(1).MyPen.Color = Color.Gray
        MyDataSeries(2).MyPen.Color = Color.Red
        MyDataSeries(3).MyPen.Color = Color.Blue
        MyDataSeries(4).MyPen.Color = Color.Brown
        Dim DBS As Double
        Try
            MyGraphData.ReverseY = True
            MyGraphData.ReverseX = False
            MyGraphData.CrossX_Y = 0
            MyGraphData.CrossY_X = 0
            MyGraphData.LegendLocate = 0
            MyGraphData.MajorGridPenX = New Pen(Color.Black)
            MyGraphData.MinorGridPenY = New Pen(Color.LightGray)
            MyGraphData.MajorGridPenY = New Pen(Color.Black)
            MyGraphData.MinorGridPenX = New Pen(Color.LightGray)
            MyGraphData.MajorGridPenX.Color = Color.DarkGray
            MyGraphData.MajorGridPenY.Color = Color.DarkGray
            MyGraphData.MajorGridX = 1
            MyGraphData.MinorGridPenX.Color = Color.LightGray
            MyGraphData.MinorGridPenY.Color = Color.LightGray
            MyGraphData.MinorGridX = 1
            MyGraphData.TickSizeX = 10
            MyGraphData.TickSizeY = 10
            MyGraphData.ShowLegend = True
            MyGraphData.UseAutoScale = True
            MyGraphData.UseMajorGridX = True
            MyGraphData.UseMajorGridY = True
            MyGraphData.UseMinorGridY = True
            MyGraphData.UseMinorTickY = False
            MyGraphData.UseMinorGridX = False
            MyGraphData.UseMinorTickY = False
            MyGraphData.XaxisPen = New Pen(Color.Black)
            MyGraphData.YaxisPen = New Pen(Color.Black)
            MyGraphData.XaxisPen.Color = Color.Black
            MyGraphData.YaxisPen.Color = Color.Black
            ' Xmax = n + 1 leaves one unit of space past the last stage.
            MyGraphData.Xmax = n + 1
            MyGraphData.Xmin = 0
            MyGraphData.Xtitle = "Stage Number"
            Try
                MyGraphData.Ytitle = CStr(C.CUR.DES.ToString)
            Catch ex As Exception
                MyGraphData.Ytitle = " "
            End Try
            MyGraphData.Ymin = 0
            ' Initial Ymax is the last stage total truncated to tens, for example 12345 becomes
            ' 12340. The decade scaling below replaces it whenever a step is found.
            MyGraphData.Ymax = Int((Ydata_TCOST(0, n)) / 10) * 10
            'SET AUTOSCALE
            DData = Ydata_TCOST(0, n)
            If DData >= 0 And DData <= 100 Then DBS = 10.0
            If DData > 100 And DData <= 1000 Then DBS = 100.0
            If DData > 1000 And DData <= 10000 Then DBS = 1000.0
            If DData > 10000 And DData <= 100000 Then DBS = 10000.0
            If DData > 100000 And DData <= 1000000 Then DBS = 100000.0
            If DData > 1000000 And DData <= 10000000 Then DBS = 1000000.0
            If DData > 10000000 And DData <= 100000000 Then DBS = 10000000.0
            ' DBS stays 0 for a negative total or one above 1e8. The grid then falls back to a
            ' tenth of the truncated Ymax.
            If DBS > 0 Then
                MyGraphData.Ymax = Math.Round(DData / DBS + 1, 0) * DBS
                MyGraphData.MajorGridY = DBS
                MyGraphData.MinorGridY = DBS / 2
            Else
                MyGraphData.MajorGridY = MyGraphData.Ymax / 10
                MyGraphData.MinorGridY = MyGraphData.MajorGridY / 2
            End If
            ' Keeps the vertical axis from having zero height.
            If MyGraphData.Ymax = 0 Then
                MyGraphData.Ymax = 100
            End If

            ' Errors from scaling and from drawing the axes are swallowed so the series and legend
            ' can still be drawn.
            Try
                Call SetDrawingScales(MyGraphData, MyWidth, MyHeight, Xsp, Ysp)
            Catch ex As Exception
            End Try
            Try
                ' The plot origin offset (120, 100) must match the one given to DrawDataSeries and
                ' DrawLegend.
                Call DrawGraphAxes(g, (120), (100), MyGraphData, MyFontMedium, MyFontMedium)
            Catch ex As Exception
            End Try
            ' YG copies one row of the two-dimensional cost array because DrawDataSeries takes a
            ' one-dimensional series.
            Dim YG(n) As Double
            Dim J As Integer
            Dim MyS As String
            For i = 0 To 4
                For J = 0 To n
                    YG(J) = Ydata_TCOST(i, J)
                Next
                Call DrawDataSeries(g, (120), (100), MyDataSeries(i), MyGraphData, Xdata_STAGE, YG, n, MyFontMedium)
            Next
            Call DrawLegend(g, 120, 100, MyGraphData, MyDataSeries, MyWidth, MyHeight)
            MyS = "COST ESTIMATION SUMMARY VS. EXCAVATION STAGE"
            Dim MyFontP As Drawing.Font
            Dim MyFontm As Drawing.Font
            Dim MyBrushText As Drawing.SolidBrush
            MyFontP = New Drawing.Font("Arial", 14, FontStyle.Bold)
            MyFontm = New Drawing.Font("Arial", 10, FontStyle.Bold)
            MyBrushText = New Drawing.SolidBrush(Color.Black)
            ' The title is roughly centred by estimating 6 pixels per character. The smaller
            ' subtitle below uses 3.5.
            g.DrawString(MyS, MyFontP, MyBrushText, CSng(MyXo + MyWidth / 2 - MyS.Length * 6), CSng(10))

            MyS = "PROJECT: " & MyI.Name
            MyS = MyS & " , City: " & C.CityCST.City & ""
            MyS = MyS & " , State: " & C.StateDes & ""
            g.DrawString(MyS, MyFontm, MyBrushText, CSng(MyXo + MyWidth / 2 - MyS.Length * 3.5), CSng(30))
            MyFontP.Dispose()
            MyFontm.Dispose()
            MyBrushText.Dispose()
            ' The grid and axis pens are created inside the Try, so they are disposed inside it as
            ' well.
            MyGraphData.MajorGridPenX.Dispose()
            MyGraphData.MinorGridPenY.Dispose()
            MyGraphData.MajorGridPenY.Dispose()
            MyGraphData.MinorGridPenX.Dispose()
            MyGraphData.XaxisPen.Dispose()
            MyGraphData.YaxisPen.Dispose()
        Catch ex As Exception
        End Try
        ' The general pen and the series pens were created before the Try, so they are disposed
        ' outside it and are released even when drawing throws.
        MyPen.Dispose()
        For i = 0 To 4
            MyDataSeries(i).MyPen.Dispose()
        Next
    End Sub

End Module
End Namespace
