' Computes settlement-induced damage for buildings, extruded structures and utility lines over the
' excavation stages, then turns wall strains into repair-cost estimates. The top-level entry
' builds one settlement terrain model per stage into ndtmSETTL, runs buildings, then extruded
' structures, then utilities against that shared list, and clears it at the end, so anything that
' reads ndtmSETTL must run between those two points. For every item, wall result records (one per
' wall, each holding per-stage results) are generated first. They are then filled from a design
' section, from global stage settlements or from 3D finite-element results, and a critical summary
' is set afterwards. Large sets of extruded structures are split into index ranges and run on
' threads that report through shared lists, with retry passes and a serial fallback. Analysis
' settings round-trip through a delimited text form and through XML.
Imports DEEPEX2014.MOD_BuildingDamage
Imports DEEPEX2014.MOD_BuildingDamageCostProfile
Imports DEEPEX2014.MOD_Buildings

Namespace DEEPEX2014
Module MOD_BuildingDamageCalculator

    ''' <summary>
    ''' Shared calculator instance; the utility-only entry points copy its DamageMethods into a
    ''' fresh calculator of their own.
    ''' </summary>
    Public BuildingDamageCalc As New BuildingDamageCalculator
    ''' <summary>
    ''' Shown by every batch entry point when Enable_BuildingDamage is False and at least one item
    ''' has a nonzero DamageAnalysisMode; the batch then returns without computing or resetting
    ''' anything.
    ''' </summary>
    Public Enablbldg_Warng As String = "Building damage assessment module not activated. Please contact Northwind Geotechnics for additional purchase"

    ''' <summary>
    ''' Holds the damage-analysis settings plus the per-run terrain list, and drives wall
    ''' generation, settlement assignment and cost roll-up for buildings, extruded structures and
    ''' utilities.
    ''' </summary>
    Public Class BuildingDamageCalculator
        ''' <summary>
        ''' Side codes for the edges of the building footing grid, used by the continuous-wall
        ''' routines; SetIndividualExtWall maps wall Load_Index 0..3 to them in another order (0
        ''' bottom, 1 left, 2 top, 3 right).
        ''' </summary>
        Public Const LOC_LEFT = 0
        Public Const LOC_BOT = 1
        Public Const LOC_RIGHT = 2
        Public Const LOC_TOP = 3

        ''' <summary>
        ''' Passed as the segment length to SetAll for every wall result;
        ''' SetWallDamageResultsForExtrudedStructure takes a local copy of it before generating
        ''' walls.
        ''' </summary>
        Public DL1 As Double = 0.5 'length of unit for continuous damage (m) used for cracking decrease
        ''' <summary>
        ''' -100 acts as a sentinel: the individual-wall routines filter by floor Level_N only when
        ''' this value is greater than -100, so the default keeps every level.
        ''' </summary>
        Public SelectOnlyFloorLevel As Integer = -100  'only this level will be calculated. 
        ''' <summary>
        ''' Passed unchanged as the last argument to every settlement routine on the wall results.
        ''' </summary>
        Public EXP1 As Double = 2.0
        Public RatMaxCrack As Double = 2 / 3
        ''' <summary>
        ''' The constructor seeds this with methods 0 and 1; FromString and ReadXML replace its
        ''' contents.
        ''' </summary>
        Public DamageMethods As New List(Of Integer)
        Public THETAdist As Double = 60 '60 degrees based on Boscardin and Cording
        Public GlobalSettlementOptions As New GlobalSettlementAnalysisOption
        Public ndtmSETTL As New List(Of ValriLix.Dtm.sDtm)
        ''' <summary>
        ''' Threading is used only when this is True and at least 50 items are to be processed.
        ''' </summary>
        Public UseMultithread As Boolean = True
        ''' <summary>
        ''' When True, the extruded-structure settlement routines evaluate only the last entry of
        ''' the wall result list and replace earlier Nothing entries with empty results.
        ''' </summary>
        Public ExamineOnlyLastStageForStructures As Boolean

        ''' <summary>
        ''' Default damage methods are 0 and 1.
        ''' </summary>
        Public Sub New()
            Me.DamageMethods.Add(0)
            Me.DamageMethods.Add(1)
        End Sub
        ''' <summary>
        ''' Builds the per-stage terrain models once, so that buildings, extruded structures and
        ''' utilities all search the same initialised surfaces, and discards them afterwards.
        ''' </summary>
        Public Sub CalculateAllBuildingsAndStructures(ByRef B As List(Of Building), ByRef DS() As DesignSection, ByRef G As GlobalSettlements, ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef EXT As List(Of MOD_ExtrudedStructure.ExtrudedStructure), ByRef P3 As Project3D_Deep)
            Me.ndtmSETTL.Clear()
            For index As Integer = 0 To G.StageSettl.Count - 1
                Me.ndtmSETTL.Add(G.StageSettl(index).ReturnDTM)
                ' A stage without a terrain model still takes its slot as Nothing; only real
                ' models get their search structures initialised.
                If Me.ndtmSETTL(index) IsNot Nothing Then
                    Me.ndtmSETTL(index).InitializeSearches()
                End If
            Next index
            ' Buildings, extruded structures and utilities read ndtmSETTL, so all three must run
            ' before the Clear below.
            Me.CalculateAllBuildings(B, DS, G, WP, P3, Me.ndtmSETTL)
            Me.CalculateAllExtrudedStructures(EXT, DS, G, WP, P3, Me.ndtmSETTL)
            Me.CalculateForUtilities(P3, G)
            ' The models are released here; later calls that need them must rebuild them, as
            ' CalculateAllUtilitiesRegenNDTM does.
            Me.ndtmSETTL.Clear()
        End Sub
        ''' <summary>
        ''' FEM3D variant: the settlements come from the 3D results held by P3, so no stage terrain
        ''' models are built.
        ''' </summary>
        Public Sub CalculateAllBuildingsAndStructuresFEM3D(ByRef B As List(Of Building), ByRef DS() As DesignSection, ByRef G As GlobalSettlements, ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef EXT As List(Of MOD_ExtrudedStructure.ExtrudedStructure), ByRef P3 As Project3D_Deep)
            Me.CalculateAllBuildingsFEM3D(B, P3)
            Me.CalculateAllExtrudedStructuresFEM3D(EXT, P3)
            Me.CalculateForUtilitiesFEM3D(P3, G)
        End Sub


        ''' <summary>
        ''' Resets every building's wall results and summary, and regenerates the wall list (sized
        ''' for nST stages) only for mode-4 buildings; no settlements or damage are computed here.
        ''' </summary>
        Public Sub SetDamageResultsForAllBuildings(ByRef B As List(Of Building), ByRef nST As Integer)
            ' Template summary whose four damage indices are set to -1 rather than 0; every
            ' building's summary is reset to a clone of it.
            Dim EMP As New Building_SettlementDamage

            EMP.DamageIndex_Hogging = -1
            EMP.DamageIndex_Cr = -1
            EMP.DamageIndexMax = -1
            EMP.DamageIndex_BoscardinCording = -1
            ' Licence check first: if any building asks for analysis while the module is disabled,
            ' the method returns before any building is reset.
            If Not Enable_BuildingDamage Then
                For I = 0 To B.Count - 1
                    If B(I).DamageAnalysisMode <> 0 Then
                        MsgBox(Enablbldg_Warng, MsgBoxStyle.OkOnly, MyProgName & ":  Module not active")
                        Exit Sub
                    End If
                Next
            End If

            For Each MYB In B
                MYB.WallDamageResults.Clear()
                MYB.WallDamageSummary = EMP.Clone
                ' Only mode-4 buildings get a new wall list; buildings in every other mode are
                ' left with an empty one.
                If MYB.DamageAnalysisMode = 4 Then
                    SetWallDamageResultsForBuilding(MYB, MYB.WallDamageResults, nST)
                End If

            Next
        End Sub
        ''' <summary>
        ''' Resets every building's results and summary, then computes all stages for each building
        ''' with a nonzero DamageAnalysisMode; mode-0 buildings end with an empty wall list and the
        ''' -1 template summary.
        ''' </summary>
        Public Sub CalculateAllBuildings(ByRef B As List(Of Building), ByRef DS() As DesignSection, ByRef G As GlobalSettlements, ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef P3 As Project3D_Deep, ByRef ndtm As List(Of ValriLix.Dtm.sDtm))
            Dim EMP As New Building_SettlementDamage

            EMP.DamageIndex_Hogging = -1
            EMP.DamageIndex_Cr = -1
            EMP.DamageIndexMax = -1
            EMP.DamageIndex_BoscardinCording = -1

            If Not Enable_BuildingDamage Then
                For I = 0 To B.Count - 1
                    If B(I).DamageAnalysisMode <> 0 Then
                        MsgBox(Enablbldg_Warng, MsgBoxStyle.OkOnly, MyProgName & ":  Module not active")
                        Exit Sub
                    End If
                Next
            End If


            For I = 0 To B.Count - 1
                B(I).WallDamageResults.Clear()
                B(I).WallDamageSummary = EMP.Clone
                ' Mode 0 means no analysis; the reset above still applies so that stale results do
                ' not survive.
                If B(I).DamageAnalysisMode <> 0 Then
                    CalculateBuildingDamageAllStages(B(I), B(I).WallDamageResults, DS, G, WP, P3, ndtm)
                End If
            Next

        End Sub
        ''' <summary>
        ''' Chooses the settlement source by mode: 1 uses the building's own design section, 2 uses
        ''' the global stage settlements. Any other mode computes nothing, but the critical summary
        ''' is still refreshed.
        ''' </summary>
        Public Sub CalculateBuildingDamageAllStages(ByRef B As Building, ByRef RES As List(Of BuildingWallSettlementResults), ByRef DS() As DesignSection, ByRef G As GlobalSettlements, ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef P3 As Project3D_Deep, ByRef ndtm As List(Of ValriLix.Dtm.sDtm))
            Select Case B.DamageAnalysisMode
                Case 1
                    ' Clamps the index to the last design section; for example, with three
                    ' sections (upper bound 2) a DSindex of 5 becomes 2, and the building keeps
                    ' the clamped value.
                    B.DSindex = Math.Min(DS.GetUpperBound(0), B.DSindex)
                    ' An uncalculated design section leaves the wall list untouched, so the
                    ' summary below is taken from whatever it already holds.
                    If DS(B.DSindex).IsCalculated Then
                        CalculateBuildingDamageAllStagesDesignSection(B, RES, DS(B.DSindex), Me.DamageMethods)
                    End If

                Case 2
                    CalculateBuildingDamageAllStagesGlobal(B, G, RES, DS, WP, P3, ndtm)

            End Select
            ' Derives the building-level critical summary from the wall results.
            B.SetCriticalBuildingDamageSummary()
        End Sub
        ''' <summary>
        ''' Global mode: walls are sized to the largest stage count among the design sections, since
        ''' global settlements cover every section.
        ''' </summary>
        Public Sub CalculateBuildingDamageAllStagesGlobal(ByRef B As Building, ByRef G As GlobalSettlements, ByRef RES As List(Of BuildingWallSettlementResults), ByRef DS() As DesignSection, ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef P3 As Project3D_Deep, ByRef ndtm As List(Of ValriLix.Dtm.sDtm))
            Dim nST As Integer = DSmaxStages(DS)
            Dim MyM As New List(Of Integer)
            ' The callee receives a copy of DamageMethods through ByRef rather than the
            ' calculator's own list.
            MyM.AddRange(Me.DamageMethods)
            SetWallDamageResultsForBuilding(B, RES, nST)
            Call SetSettlementsDamageFromGlobal(B, RES, G, DS, WP, MyM, P3, ndtm)
        End Sub
        ''' <summary>
        ''' Design-section mode: the wall results are sized to that section's stage count and filled
        ''' from its settlement and horizontal-displacement profiles.
        ''' </summary>
        Public Sub CalculateBuildingDamageAllStagesDesignSection(ByRef B As Building, ByRef RES As List(Of BuildingWallSettlementResults), ByRef DS As DesignSection, ByRef DamageMethods1 As List(Of Integer))
            Dim nST As Integer = DS.GetNumberOfStages

            SetWallDamageResultsForBuilding(B, RES, nST)
            Call SetSettlementAndDHbasedOnDS(B, DS, RES, DamageMethods1)
        End Sub
        ''' <summary>
        ''' FEM3D path for buildings. Unlike CalculateAllBuildings, it resets only the summary, not
        ''' WallDamageResults, so the existing wall lists can be re-assessed.
        ''' </summary>
        Public Sub CalculateAllBuildingsFEM3D(ByRef B As List(Of Building), ByRef P3 As Project3D_Deep)
            Dim EMP As New Building_SettlementDamage

            EMP.DamageIndex_Hogging = -1
            EMP.DamageIndex_Cr = -1
            EMP.DamageIndexMax = -1
            EMP.DamageIndex_BoscardinCording = -1
            If Not Enable_BuildingDamage Then
                For I = 0 To B.Count - 1
                    If B(I).DamageAnalysisMode <> 0 Then
                        MsgBox(Enablbldg_Warng, MsgBoxStyle.OkOnly, MyProgName & ":  Module not active")
                        Exit Sub
                    End If
                Next
            End If


            For I = 0 To B.Count - 1
                B(I).WallDamageSummary = EMP.Clone
                If B(I).DamageAnalysisMode <> 0 Then
                    Dim isCalcd As Boolean = False
                    ' Only mode 1 with a calculated design section is recomputed from that
                    ' section; every other nonzero mode falls through to assessment only.
                    If B(I).DamageAnalysisMode = 1 Then
                        B(I).DSindex = Math.Min(P3.DesignSections.GetUpperBound(0), B(I).DSindex)
                        If P3.DesignSections(B(I).DSindex).IsCalculated Then
                            isCalcd = True
                        End If
                    End If
                    ' Reuses the stage settlements already stored in the wall results and re-runs
                    ' only the damage assessment for each stage.
                    If Not isCalcd Then

                        PerformDamageAssesmentOnlyAllStages(B(I), B(I).WallDamageResults, P3.GeneralInfo)
                        B(I).SetCriticalBuildingDamageSummary()
                    Else
                        CalculateBuildingDamageAllStagesDesignSection(B(I), B(I).WallDamageResults, P3.DesignSections(B(I).DSindex), Me.DamageMethods)
                        B(I).SetCriticalBuildingDamageSummary()
                    End If

                End If
            Next

        End Sub

        ''' <summary>
        ''' Rebuilds the wall list in a fixed order: continuous exterior walls, continuous basement
        ''' walls, individual exterior walls, then individual interior walls. Each record is sized
        ''' for nST stages.
        ''' </summary>
        Public Sub SetWallDamageResultsForBuilding(ByRef B As Building, ByRef RES As List(Of BuildingWallSettlementResults), ByVal nST As Integer, Optional ByVal ResetStageResults As Boolean = False)
            RES.Clear()
            SetContinuousExtWalls(B, RES, nST)
            SetContinuousExtBasementWalls(B, RES, nST)
            SetIndividualExtWalls(B, RES, nST, SelectOnlyFloorLevel)
            SetIndividualIntWalls(B, RES, nST, SelectOnlyFloorLevel)

            ' Optional pass that re-applies each stage result's x values from its parent wall
            ' record after the list is rebuilt.
            If ResetStageResults Then
                For Each MYRES As BuildingWallSettlementResults In RES
                    For Each mystage As BuildingWallStageSettlement In MYRES.RES
                        MYRES.SetStageResultXvals(mystage)
                    Next
                Next
            End If

        End Sub
        ''' <summary>
        ''' Adds one wall record for each side flagged as continuous, in the order bottom, left,
        ''' right, top.
        ''' </summary>
        Public Sub SetContinuousExtWalls(ByRef B As Building, ByRef RES As List(Of BuildingWallSettlementResults), ByRef nST As Integer)
            If Not B.HasExteriorWalls Then Exit Sub
            Dim myRES As BuildingWallSettlementResults

            If B.ExteriorWallBottom_Continuous Then
                myRES = New BuildingWallSettlementResults
                SetExtWallContinuous(B, LOC_BOT, myRES, nST)
                RES.Add(myRES)
            End If
            If B.ExteriorWallLeft_Continuous Then
                myRES = New BuildingWallSettlementResults
                SetExtWallContinuous(B, LOC_LEFT, myRES, nST)
                RES.Add(myRES)
            End If
            If B.ExteriorWallRight_Continuous Then
                myRES = New BuildingWallSettlementResults
                SetExtWallContinuous(B, LOC_RIGHT, myRES, nST)
                RES.Add(myRES)
            End If
            If B.ExteriorWallTop_Continuous Then
                myRES = New BuildingWallSettlementResults
                SetExtWallContinuous(B, LOC_TOP, myRES, nST)
                RES.Add(myRES)
            End If
        End Sub
        ''' <summary>
        ''' Basement walls are added on exactly the sides that are not continuous exterior walls,
        ''' because a continuous exterior wall on a side already includes the basement height (see
        ''' SetExtWallContinuous).
        ''' </summary>
        Public Sub SetContinuousExtBasementWalls(ByRef B As Building, ByRef RES As List(Of BuildingWallSettlementResults), ByRef nST As Integer)
            If Not B.HasBasementWalls Then Exit Sub
            Dim myRES As BuildingWallSettlementResults
            If Not B.ExteriorWallBottom_Continuous Then
                myRES = New BuildingWallSettlementResults
                SetExtWallContinuous(B, LOC_BOT, myRES, nST, True)
                RES.Add(myRES)
            End If
            If Not B.ExteriorWallLeft_Continuous Then
                myRES = New BuildingWallSettlementResults
                SetExtWallContinuous(B, LOC_LEFT, myRES, nST, True)
                RES.Add(myRES)
            End If
            If Not B.ExteriorWallRight_Continuous Then
                myRES = New BuildingWallSettlementResults
                SetExtWallContinuous(B, LOC_RIGHT, myRES, nST, True)
                RES.Add(myRES)
            End If
            If Not B.ExteriorWallTop_Continuous Then
                myRES = New BuildingWallSettlementResults
                SetExtWallContinuous(B, LOC_TOP, myRES, nST, True)
                RES.Add(myRES)
            End If
        End Sub
        ''' <summary>
        ''' Builds a wall record that runs along one edge of the footing grid B.Foot; the corner
        ''' indices picked for LOC set its end points.
        ''' </summary>
        Public Sub SetExtWallContinuous(ByRef B As Building, ByRef LOC As Integer, ByRef RES As BuildingWallSettlementResults, ByRef nST As Integer, Optional ByVal SetOnlyBasementWalls As Boolean = False)
            Dim nN As Integer = B.Foot.GetUpperBound(0)
            Dim nM As Integer = B.Foot.GetUpperBound(1)
            ' Wall height: for H = 10 and Hb = 3, a building with basement walls gets 13 for a
            ' full-height wall, and a basement-only wall gets 3.
            Dim Hwall As Double = B.H
            If B.HasBasementWalls Then Hwall += B.Hb
            If SetOnlyBasementWalls Then Hwall = B.Hb

            Dim DESCR As String = ""
            Dim IN1, IN2, JN1, JN2 As Integer
            ' Corners by side: left runs from (nN,0) to (nN,nM), bottom from (nN,0) to (0,0),
            ' right from (0,0) to (0,nM), top from (nN,nM) to (0,nM).
            Select Case LOC
                Case LOC_LEFT
                    IN1 = nN
                    IN2 = nN
                    JN1 = 0
                    JN2 = nM
                    DESCR = "Left side continuous exterior wall"
                Case LOC_BOT
                    IN1 = nN
                    IN2 = 0
                    JN1 = 0
                    JN2 = 0
                    DESCR = "Bottom side continuous exterior wall"
                Case LOC_RIGHT
                    IN1 = 0
                    IN2 = 0
                    JN1 = 0
                    JN2 = nM
                    DESCR = "Right side continuous exterior wall"
                Case LOC_TOP
                    IN1 = nN
                    IN2 = 0
                    JN1 = nM
                    JN2 = nM
                    DESCR = "Top side continuous exterior wall"
            End Select
            ' Basement-only records reuse the side description with "exterior" swapped for
            ' "basement".
            If SetOnlyBasementWalls Then
                DESCR = DESCR.Replace("exterior", "basement")
            End If

            Dim X1, Y1, X2, Y2, Z As Double
            X1 = B.Foot(IN1, JN1).x
            Y1 = B.Foot(IN1, JN1).y
            X2 = B.Foot(IN2, JN2).x
            Y2 = B.Foot(IN2, JN2).y
            ' Elevation is taken from the first z value of the starting footing node.
            Z = B.Foot(IN1, JN1).z(0)
            ' Plan length between the two corners; for example, corners (0,0) and (12,5) give 13.
            Dim LL As Double = Math.Sqrt((X1 - X2) ^ 2 + (Y1 - Y2) ^ 2)
            ' SetAll creates the per-stage results along the wall, using DL1 as the segment
            ' length.
            RES.SetAll(nST, DL1, X1, Y1, X2, Y2, Z, Hwall)
            RES.HwallCLEAR = Hwall
            RES.LwallCLEAR = LL
            RES.Describe = DESCR
            ' Continuous walls are typed as load bearing (1) and as exterior (location type 1),
            ' and they take their material criteria from the building's exterior wall definition.
            RES.LoadBearingType = 1
            RES.IsLocationType = 1
            RES.WallType = B.ExteriorWall.Type
            RES.MatCritIndex = B.ExteriorWall.MatCritIndex
            RES.eCrit = B.ExteriorWall.eCrit

        End Sub
        ''' <summary>
        ''' Individual exterior walls are considered only on sides that are not continuous, so a
        ''' side is never modelled twice; with all four sides continuous, the method returns early.
        ''' </summary>
        Public Sub SetIndividualExtWalls(ByRef B As Building, ByRef RES As List(Of BuildingWallSettlementResults), ByRef nST As Integer, Optional ByVal SelectOnlyLevel As Integer = -100)
            If Not B.HasExteriorWalls Then Exit Sub
            Dim LOC_Include As New List(Of Integer)
            If Not B.ExteriorWallLeft_Continuous Then LOC_Include.Add(LOC_LEFT)
            If Not B.ExteriorWallRight_Continuous Then LOC_Include.Add(LOC_RIGHT)
            If Not B.ExteriorWallTop_Continuous Then LOC_Include.Add(LOC_TOP)
            If Not B.ExteriorWallBottom_Continuous Then LOC_Include.Add(LOC_BOT)
            If LOC_Include.Count = 0 Then Exit Sub
            ' Only walls whose IsLocationType is 1 (exterior) are passed on; interior walls are
            ' handled by SetIndividualIntWalls.
            For Each W In B.Walls
                If W.IsLocationType = 1 Then
                    Call SetIndividualExtWall(B, W, RES, nST, LOC_Include, SelectOnlyLevel)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Adds one record for each interior wall (location type 0), subject to the same optional
        ''' floor-level filter.
        ''' </summary>
        Public Sub SetIndividualIntWalls(ByRef B As Building, ByRef RES As List(Of BuildingWallSettlementResults), ByRef nST As Integer, Optional ByRef SelectOnlyLevel As Integer = -100)
            If Not B.HasInteriorWalls Then Exit Sub
            For Each W In B.Walls
                If W.IsLocationType = 0 Then
                    Call SetIndividualInteriorWall(B, W, RES, nST, SelectOnlyLevel)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Builds a record for one exterior wall between two consecutive corners of its floor
        ''' panel, shortened by the column size and with a clear height below the slab and beam.
        ''' </summary>
        Public Sub SetIndividualExtWall(ByRef B As Building, ByRef W As BuildingWall, ByRef RES2 As List(Of BuildingWallSettlementResults), ByRef nST As Integer, ByRef LOC_Include As List(Of Integer), Optional ByVal SelectOnlyLevel As Integer = -100)
            If W.IsLocationType <> 1 Then Exit Sub
            Dim LOC As Integer
            ' Maps the wall's edge index to a side code, so that the side can be checked against
            ' the allowed list.
            Select Case W.Load_Index
                Case 0 : LOC = LOC_BOT
                Case 1 : LOC = LOC_LEFT
                Case 2 : LOC = LOC_TOP
                Case 3 : LOC = LOC_RIGHT
            End Select
            If Not LOC_Include.Contains(LOC) Then Exit Sub
            Dim I As Integer = W.Load_I
            Dim J As Integer = W.Load_J
            Dim K As Integer = W.Load_K
            ' Floor filter: the panel at (Load_I, Load_J, Load_K) must match the selected Level_N
            ' when a level other than the -100 sentinel is set.
            If SelectOnlyLevel > -100 Then
                If Not B.Floors(I, J, K).Level_N = SelectOnlyLevel Then
                    Exit Sub
                End If
            End If

            Dim X1, Y1, X2, Y2, Z As Double
            Dim IJ, JJ As Integer
            ' The wall runs from panel corner Load_Index to the next corner, wrapping from 3 back
            ' to 0, so edge 3 joins corners 3 and 0.
            IJ = W.Load_Index
            JJ = IJ + 1
            If W.Load_Index = 3 Then JJ = 0
            Dim Rco As Double
            ' Column size deducted from the wall length: the radius for circular columns,
            ' otherwise bx for edges 0 and 2 and by for edges 1 and 3.
            If B.ColSec.IsCircular Then
                Rco = B.ColSec.r
            Else
                Select Case W.Load_Index
                    Case 0 : Rco = B.ColSec.bx
                    Case 2 : Rco = B.ColSec.bx
                    Case 1 : Rco = B.ColSec.by
                    Case 3 : Rco = B.ColSec.by
                End Select
            End If

            X1 = B.Floors(I, J, K).X(IJ)
            Y1 = B.Floors(I, J, K).Y(IJ)
            X2 = B.Floors(I, J, K).X(JJ)
            Y2 = B.Floors(I, J, K).Y(JJ)
            Z = B.Floors(I, J, K).Z
            Dim myRES As New BuildingWallSettlementResults

            Dim ll As Double = Math.Sqrt((X1 - X2) ^ 2 + (Y1 - Y2) ^ 2)
            ' SetAll uses the full wall height W.H; the clear height below is stored separately.
            myRES.SetAll(nST, DL1, X1, Y1, X2, Y2, Z, W.H)
            ' Clear height example: W.H = 3.5 with slab T = 0.2 gives 3.3, and beams with by = 0.5
            ' reduce it to 2.8.
            myRES.HwallCLEAR = W.H - B.Floors(I, J, K).T
            If B.HasBeams Then
                myRES.HwallCLEAR -= B.BeamSec.by

            End If
            ' Clear length example: corners 6 apart with Rco = 0.4 give 5.6.
            myRES.LwallCLEAR = ll - Rco
            myRES.WallType = W.Type
            myRES.eCrit = B.ExteriorWall.eCrit
            myRES.MatCritIndex = B.ExteriorWall.MatCritIndex
            ' Floor numbers count from the first level above the basements: K = 2 with nBasement =
            ' 2 is shown as floor 1.
            myRES.Describe = "Exterior wall at floor " & K - B.nBasement + 1 & " El. " & Math.Round(W.zb, 3) & ", (" & Math.Round(X1, 3) & ", " & Math.Round(Y1, 3) & " to " & Math.Round(X2, 3) & "," & Math.Round(Y2, 3) & ")"

            RES2.Add(myRES)

        End Sub
        ''' <summary>
        ''' Same geometry as SetIndividualExtWall, but without the side filter and with the interior
        ''' wall's material criteria.
        ''' </summary>
        Public Sub SetIndividualInteriorWall(ByRef B As Building, ByRef W As BuildingWall, ByRef RES2 As List(Of BuildingWallSettlementResults), ByRef nST As Integer, Optional ByVal SelectOnlyLevel As Integer = -100)
            If W.IsLocationType <> 0 Then Exit Sub
            Dim I As Integer = W.Load_I
            Dim J As Integer = W.Load_J
            Dim K As Integer = W.Load_K
            If SelectOnlyLevel > -100 Then
                If Not B.Floors(I, J, K).Level_N = SelectOnlyLevel Then
                    Exit Sub
                End If
            End If
            Dim X1, Y1, X2, Y2, Z As Double
            Dim IJ, JJ As Integer
            IJ = W.Load_Index
            JJ = IJ + 1
            If W.Load_Index = 3 Then JJ = 0
            Dim Rco As Double
            If B.ColSec.IsCircular Then
                Rco = B.ColSec.r
            Else
                Select Case W.Load_Index
                    Case 0 : Rco = B.ColSec.bx
                    Case 2 : Rco = B.ColSec.bx
                    Case 1 : Rco = B.ColSec.by
                    Case 3 : Rco = B.ColSec.by
                End Select
            End If

            X1 = B.Floors(I, J, K).X(IJ)
            Y1 = B.Floors(I, J, K).Y(IJ)
            X2 = B.Floors(I, J, K).X(JJ)
            Y2 = B.Floors(I, J, K).Y(JJ)
            Z = B.Floors(I, J, K).Z
            Dim myRES As New BuildingWallSettlementResults

            Dim ll As Double = Math.Sqrt((X1 - X2) ^ 2 + (Y1 - Y2) ^ 2)
            myRES.SetAll(nST, DL1, X1, Y1, X2, Y2, Z, W.H)
            myRES.HwallCLEAR = W.H - B.Floors(I, J, K).T
            If B.HasBeams Then
                myRES.HwallCLEAR -= B.BeamSec.by
            End If
            myRES.LwallCLEAR = ll - Rco
            myRES.WallType = W.Type
            myRES.Describe = "Interior wall at floor " & K - B.nBasement + 1 & " El. " & Math.Round(W.zb, 3) & ", (" & Math.Round(X1, 3) & ", " & Math.Round(Y1, 3) & " to " & Math.Round(X2, 3) & "," & Math.Round(Y2, 3) & ")"

            ' Interior walls take MatCritIndex and eCrit from B.InteriorWall, not from the
            ' exterior wall definition.
            myRES.MatCritIndex = B.InteriorWall.MatCritIndex
            myRES.eCrit = B.InteriorWall.eCrit

            RES2.Add(myRES)

        End Sub

        ''' <summary>
        ''' Fills every wall record from one design section; the distribution angle is converted
        ''' from degrees to radians, so 60 degrees becomes about 1.047.
        ''' </summary>
        Public Sub SetSettlementAndDHbasedOnDS(ByRef B As Building, ByRef DS As DesignSection, ByRef RES As List(Of BuildingWallSettlementResults), ByRef DamageMethods As List(Of Integer))
            Dim DIST As Double = GlobalSettlementOptions.ReturnDistributionAngleForDX
            Dim BETA As Double = DIST * Math.PI / 180
            For I = 0 To RES.Count - 1
                Call RES(I).SetSettlementAndDHbasedOnDS(B, DS, DamageMethods, BETA, Me.EXP1)
            Next
        End Sub

        ''' <summary>
        ''' Fills every wall record from the global stage settlements, looked up through the
        ''' per-stage terrain models in ndtm.
        ''' </summary>
        Public Sub SetSettlementsDamageFromGlobal(ByRef B As Building, ByRef RES As List(Of BuildingWallSettlementResults), ByRef G As GlobalSettlements, ByRef DS() As DesignSection, ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef DamageMethods As List(Of Integer), ByRef P3 As Project3D_Deep, ByRef ndtm As List(Of ValriLix.Dtm.sDtm))
            Dim DIST As Double = GlobalSettlementOptions.ReturnDistributionAngleForDX
            Dim BETA As Double = DIST * Math.PI / 180
            For I = 0 To RES.Count - 1
                If RES(I) IsNot Nothing Then
                    ' Project information is always taken from the first design section, DS(0).
                    Call RES(I).SetSettlementAndDXFromGlobalStageSettlement(B, G, DS(0).ProjectInfo, BETA, WP, DS, DamageMethods, P3, ndtm, True, Me.EXP1)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Re-runs only the damage assessment on every stage result already stored, without
        ''' changing any settlement.
        ''' </summary>
        Public Sub PerformDamageAssesmentOnlyAllStages(ByRef B As Building, ByRef RES As List(Of BuildingWallSettlementResults), ByRef MyI As MODprojectInfo.ProjectInformation)
            For j = 0 To RES.Count - 1
                If RES(j) IsNot Nothing Then
                    ' The assessment type depends on the wall and the building, so it is found
                    ' once per wall and reused for all of its stages.
                    Dim MyDType As Integer = RES(j).GetBuildingWallDamageAssesmentType(B)
                    For i = 0 To RES(j).RES.Count - 1
                        ' Uses the calculator's own DamageMethods list.
                        Call RES(j).PerformDamageAssesment(MyDType, RES(j).RES(i), MyI, DamageMethods)
                    Next
                End If
            Next
        End Sub

        ''' <summary>
        ''' Returns the largest stage count among design sections that are not linked to another
        ''' section; DS(0) seeds the value whether linked or not, and a single-section array returns
        ''' DS(0)'s count.
        ''' </summary>
        Private Function DSmaxStages(ByRef DS() As DesignSection) As Integer
            DSmaxStages = DS(0).GetNumberOfStages
            If DS.GetUpperBound(0) > 0 Then
                For I = 0 To DS.GetUpperBound(0)
                    If Not DS(I).LinkToDesignSection Then
                        DSmaxStages = Math.Max(DS(I).GetNumberOfStages, DSmaxStages)
                    End If


                Next
            End If

        End Function

        ''' <summary>
        ''' Text form: DL1, SelectOnlyFloorLevel, EXP1, THETAdist and RatMaxCrack joined by DIVS and
        ''' ending with a line break, then the method count minus one, then one method per line.
        ''' Methods {0,1} are written as "1", "0", "1".
        ''' </summary>
        Public Function ToString(ByRef DIVS As String, ByRef MyVER As Double) As String
            Dim SS As String
            SS = Me.DL1 & DIVS
            SS &= Me.SelectOnlyFloorLevel & DIVS
            SS &= Me.EXP1 & DIVS
            SS &= Me.THETAdist & DIVS
            SS &= Me.RatMaxCrack & vbCrLf

            Dim I As Integer
            ' The count is stored minus one, so an empty list is written as -1 and no method lines
            ' follow.
            Dim nDMeth As Integer = Me.DamageMethods.Count - 1
            SS &= nDMeth & vbCrLf
            If nDMeth >= 0 Then
                For I = 0 To nDMeth
                    SS &= Me.DamageMethods(I) & vbCrLf
                Next
            End If


            ToString = SS

        End Function
        ''' <summary>
        ''' Reads fields in the same order ToString writes them, advancing n through e. Only these
        ''' fields are in the text form; UseMultithread, the global options and
        ''' ExamineOnlyLastStageForStructures are carried only by the XML form.
        ''' </summary>
        Public Sub FromString(ByRef e As String, ByRef MyVER As Double, ByRef DIVS As String, ByRef n As Integer)
            Dim I, J As Integer
            Dim EMP As Double
            Me.DL1 = GetTextToCharNew(e, n, DIVS)
            Me.SelectOnlyFloorLevel = GetTextToCharNew(e, n, DIVS)
            Me.EXP1 = GetTextToCharNew(e, n, DIVS)
            Me.THETAdist = GetTextToCharNew(e, n, DIVS)
            Me.RatMaxCrack = GetTextToCharNew(e, n, vbCrLf)
            ' J is the last method index; -1 leaves DamageMethods empty after the Clear.
            J = GetTextToCharNew(e, n, vbCrLf)
            Me.DamageMethods.Clear()
            If J >= 0 Then
                For I = 0 To J
                    EMP = GetTextToCharNew(e, n, vbCrLf)
                    Me.DamageMethods.Add(EMP)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Writes the settings as child elements of one GENNAME element tagged with an ID
        ''' attribute; the global settlement options are nested through their own writer.
        ''' </summary>
        Public Sub WriteToXML(ByRef wn As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            Dim tempstr As String = "Opts"
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("DL1", Me.DL1)
            wn.WriteElementString("SelectOnlyFloorLevel", Me.SelectOnlyFloorLevel)
            wn.WriteElementString("EXP1", Me.EXP1)
            wn.WriteElementString("RatMaxCrack", Me.RatMaxCrack)
            WriteIntegerListToXML(wn, "DamageMethods", Me.DamageMethods, "list")
            wn.WriteElementString("THETAdist", Me.THETAdist)
            wn.WriteElementString("UseMultithread", Me.UseMultithread)
            Me.GlobalSettlementOptions.WriteToXML(wn, tempstr, "GlobalSettlementOptions")
            wn.WriteElementString("ExamineOnlyLastStageForStructures", Me.ExamineOnlyLastStageForStructures)
            wn.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Reads child elements by name in any order; names it does not know are ignored, and a
        ''' missing element leaves its field unchanged.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As System.Xml.XmlNodeList)
            Dim S As String
            For Each cn1 As System.Xml.XmlNode In wn
                S = cn1.LocalName
                Select Case S
                    Case "DL1"
                        ' InnerText is converted implicitly to the field's type, so a malformed
                        ' number raises a conversion error.
                        Me.DL1 = cn1.InnerText
                    Case "SelectOnlyFloorLevel"
                        Me.SelectOnlyFloorLevel = cn1.InnerText
                    Case "EXP1"
                        Me.EXP1 = cn1.InnerText
                    Case "RatMaxCrack"
                        Me.RatMaxCrack = cn1.InnerText
                    Case "DamageMethods"
                        ReadIntegerListFromXML(cn1, Me.DamageMethods)
                    Case "THETAdist"
                        Me.THETAdist = cn1.InnerText
                    Case "GlobalSettlementOptions"
                        Me.GlobalSettlementOptions.ReadXML(cn1.ChildNodes)
                    Case "UseMultithread"
                        Me.UseMultithread = cn1.InnerText
                    Case "ExamineOnlyLastStageForStructures"
                        Me.ExamineOnlyLastStageForStructures = cn1.InnerText
                End Select
            Next
        End Sub

#Region "Extruded Structures"

        ''' <summary>
        ''' Computes all extruded structures, serially for small sets or on threads otherwise, and
        ''' always finishes with the cost roll-up.
        ''' </summary>
        Public Sub CalculateAllExtrudedStructures(ByRef B As List(Of MOD_ExtrudedStructure.ExtrudedStructure), ByRef DS() As DesignSection, ByRef G As GlobalSettlements, ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef P3 As Project3D_Deep, ByRef ndtm As List(Of ValriLix.Dtm.sDtm))
            Dim EMP As New Building_SettlementDamage()

            EMP.DamageIndex_Hogging = -1
            EMP.DamageIndex_Cr = -1
            EMP.DamageIndexMax = -1
            EMP.DamageIndex_BoscardinCording = -1
            If Not Enable_BuildingDamage Then
                For I = 0 To B.Count - 1
                    If B(I).DamageAnalysisMode <> 0 Then
                        MsgBox(Enablbldg_Warng, MsgBoxStyle.OkOnly, MyProgName & ":  Module not active")
                        Exit Sub
                    End If
                Next
            End If

            ' Fewer than 50 structures, or threading switched off, gives a plain loop.
            If B.Count < 50 Or Not Me.UseMultithread Then
                For I = 0 To B.Count - 1
                    B(I).WallDamageResults.Clear()
                    B(I).WallDamageSummary = EMP.Clone
                    If B(I).DamageAnalysisMode <> 0 Then
                        CalculateExtrudedStructureDamageAllStages(B(I), B(I).WallDamageResults, DS, G, WP, P3, ndtm, I)
                    End If
                Next
            Else
                Dim tmpp As Double
                ' First threaded pass over every structure whose DamageAnalysisMode is greater
                ' than 0; afterwards, Calculated holds those that finished.
                ExtrudedStructuresThreadedIncluded(P3, Nothing, True)
                tmpp = BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc.Count - BuildingDamageCalculatorWithThreads.Calculated.Count
                ' More than 20 left over triggers a threaded pass on the leftovers only; for
                ' example, 100 queued with 75 done leaves 25, so a retry runs. This is attempted
                ' at most twice.
                If tmpp > 20 Then
                    Dim SubListEXTRirr As New List(Of Integer)
                    For Each ind As Integer In BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc
                        If Not BuildingDamageCalculatorWithThreads.Calculated.Contains(ind) Then
                            SubListEXTRirr.Add(ind)
                        End If
                    Next
                    ExtrudedStructuresThreadedIncluded(P3, SubListEXTRirr, False)
                    tmpp = BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc.Count - BuildingDamageCalculatorWithThreads.Calculated.Count
                End If
                If tmpp > 20 Then
                    Dim SubListEXTRirr As New List(Of Integer)
                    For Each ind As Integer In BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc
                        If Not BuildingDamageCalculatorWithThreads.Calculated.Contains(ind) Then
                            SubListEXTRirr.Add(ind)
                        End If
                    Next
                    ExtrudedStructuresThreadedIncluded(P3, SubListEXTRirr, False)
                    tmpp = BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc.Count - BuildingDamageCalculatorWithThreads.Calculated.Count
                End If

                ' Still more than 30 left: the user decides whether to finish them serially.
                If tmpp > 30 Then
                    Dim yn As String = tmpp & " structures were not evaluated in threading. Would you like to calculate them without threading?"
                    Dim AN As MsgBoxResult = MsgBox(yn, vbYesNo, MyProgName & ": Potentially long calculations")
                    ' Declining clears Calculated and jumps straight to the cost calculation, so
                    ' the leftover structures keep whatever results they held before.
                    If AN = MsgBoxResult.No Then
                        BuildingDamageCalculatorWithThreads.Calculated.Clear()
                        GoTo EXTT
                    End If
                End If
                ' Serial fallback for every queued structure that no thread recorded as
                ' calculated, including those that raised errors.
                If BuildingDamageCalculatorWithThreads.Calculated.Count <> BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc.Count Then
                    For Each ind As Integer In BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc
                        If Not BuildingDamageCalculatorWithThreads.Calculated.Contains(ind) Then
                            B(ind).WallDamageResults.Clear()
                            B(ind).WallDamageSummary = EMP.Clone
                            If B(ind).DamageAnalysisMode <> 0 Then
                                CalculateExtrudedStructureDamageAllStages(B(ind), B(ind).WallDamageResults, DS, G, WP, P3, ndtm, ind)
                            End If

                        End If
                    Next
                End If

                ' Cleared so the next threaded run starts with no completions recorded.
                BuildingDamageCalculatorWithThreads.Calculated.Clear()


            End If


EXTT:
            ' Costs are always recalculated, whether the threaded work was finished or skipped.
            Me.CalculateDamageCostsAllBuildings(B, P3)
        End Sub

        ''' <summary>
        ''' Splits the queued structure indices into contiguous ranges, starts one thread per range,
        ''' blocks until progress stops or completes, then aborts the threads. Callers pass either a
        ''' full reset or an explicit leftover list.
        ''' </summary>
        Public Sub ExtrudedStructuresThreadedIncluded(ByRef P3 As Project3D_Deep, ByRef LEXT As List(Of Integer), ByVal OptResetEXTR As Boolean, Optional ByVal ImportFEM3D As Boolean = False)
            ' Thread descriptors from any earlier run are discarded.
            BuildDamageThreaders.Clear()
            If OptResetEXTR Then
                BuildingDamageCalculatorWithThreads.SetExtrudedStrs(P3)
            Else
                BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc.Clear()
                BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc.AddRange(LEXT)
            End If

            BuildingDamageCalculatorWithThreads.ErrorCalc.Clear()
            BuildingDamageCalculatorWithThreads.Calculated.Clear()

            If BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc.Count = 0 Then Exit Sub
            Dim nStrucProc As Integer = Environment.ProcessorCount
            ' Thread count is limited to one per 25 structures: 200 structures on 8 processors
            ' give min(8, 8) = 8; 60 structures give 2.4, stored as 2; fewer than 13 give 0, which
            ' is raised to 1.
            nStrucProc = Math.Min(nStrucProc, BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc.Count / 25)
            If nStrucProc < 1 Then nStrucProc = 1
            ' Range stride example: 200 structures over 8 threads give 200 / 8 + 1 = 26, so the
            ' ranges are 0-26, 27-53 and so on, with the last clamped to index 199.
            Dim step1 As Integer = BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc.Count / nStrucProc + 1
            Dim buildingTasks As List(Of Threading.Thread)
            buildingTasks = New List(Of Threading.Thread)
            ' iEX1 and iEX2 are the module-level range handed to each new thread, which copies
            ' them when it starts.
            iEX1 = 0 'first building to be calculated
            If ImportFEM3D Then
                ' The loop may run one more time than nStrucProc, but it stops as soon as the
                ' start index passes the end of the queue.
                For I As Integer = 0 To nStrucProc
                    If iEX1 >= BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc.Count Then Exit For
                    iEX2 = Math.Min(iEX1 + step1, BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc.Count - 1)
                    BuildDamageThreaders.Add(New BuildingDamageCalculatorWithThreads With {.i1 = iEX1, .i2 = iEX2})
                    ' This branch runs CalculateExtrStructureForThread, which passes True as the
                    ' FEM3D-import flag; the other branch's body passes False.
                    buildingTasks.Add(New Threading.Thread(New Threading.ThreadStart(AddressOf CalculateExtrStructureForThread)))
                    buildingTasks(I).Priority = Threading.ThreadPriority.Highest

                    buildingTasks(I).Start()
                    ' The pause gives the started thread time to copy iEX1 and iEX2 before they
                    ' are advanced for the next range.
                    ModMain.wait(0.1)
                    iEX1 = iEX2 + 1
                Next
            Else
                For I As Integer = 0 To nStrucProc
                    If iEX1 >= BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc.Count Then Exit For
                    iEX2 = Math.Min(iEX1 + step1, BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc.Count - 1)
                    BuildDamageThreaders.Add(New BuildingDamageCalculatorWithThreads With {.i1 = iEX1, .i2 = iEX2})
                    buildingTasks.Add(New Threading.Thread(New Threading.ThreadStart(AddressOf CalculateExtrStructureForThreadFEM3D)))
                    buildingTasks(I).Priority = Threading.ThreadPriority.Highest

                    buildingTasks(I).Start()
                    ModMain.wait(0.1)
                    iEX1 = iEX2 + 1
                Next
            End If


            ' Blocks in a polling loop until every queued structure is recorded, progress stalls
            ' or the user abandons.
            CheckForThreadCalcsToFinish()

            ' Waits on the shared completion flag, which the progress check sets on every exit
            ' path.
            Do Until FRM_CalcProgress.CalcCompleted
                ModMain.wait(1)
                Application.DoEvents()
            Loop
            ' Stops any thread still running, for example one whose structures stalled past the
            ' idle limit.
            For I As Integer = 0 To buildingTasks.Count - 1
                buildingTasks(I).Abort()
            Next
        End Sub
        ''' <summary>
        ''' Thread body: processes the queue positions from iEX1 to iEX2 as copied at start. Each
        ''' structure is computed on the global project objects and recorded under a lock.
        ''' </summary>
        Public Sub CalculateExtrStructureForThread()
            Dim J As Integer
            Dim nI1 As Integer = iEX1
            Dim nI2 As Integer = iEX2
            For I As Integer = nI1 To nI2
                ' J stays -1 if reading the queue entry itself fails, so ErrorCalc can receive -1
                ' as well as structure indices.
                J = -1
                Try
                    Dim K As Integer = BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc(I)
                    J = K
                    Call CalculateExtrStructureBase1(Project3D.ExtrudedStructures(K), Project3D.DesignSections, GlobalSettlements3D, Project3D.WallPerimeters, Project3D, Me.ndtmSETTL, K, True)
                    ' List is not thread-safe, so additions from concurrent workers are serialised
                    ' on the list object.
                    SyncLock BuildingDamageCalculatorWithThreads.Calculated
                        BuildingDamageCalculatorWithThreads.Calculated.Add(K)
                    End SyncLock
                Catch ex As Exception
                    SyncLock BuildingDamageCalculatorWithThreads.ErrorCalc
                        BuildingDamageCalculatorWithThreads.ErrorCalc.Add(J)
                    End SyncLock
                End Try

            Next
        End Sub

        ''' <summary>
        ''' Same as CalculateExtrStructureForThread, but it passes False as the FEM3D-import flag.
        ''' </summary>
        Public Sub CalculateExtrStructureForThreadFEM3D()
            Dim J As Integer
            Dim nI1 As Integer = iEX1
            Dim nI2 As Integer = iEX2
            For I As Integer = nI1 To nI2
                J = -1
                Try
                    Dim K As Integer = BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc(I)
                    J = K
                    Call CalculateExtrStructureBase1(Project3D.ExtrudedStructures(K), Project3D.DesignSections, GlobalSettlements3D, Project3D.WallPerimeters, Project3D, Me.ndtmSETTL, K, False)
                    SyncLock BuildingDamageCalculatorWithThreads.Calculated
                        BuildingDamageCalculatorWithThreads.Calculated.Add(K)
                    End SyncLock
                Catch ex As Exception
                    SyncLock BuildingDamageCalculatorWithThreads.ErrorCalc
                        BuildingDamageCalculatorWithThreads.ErrorCalc.Add(J)
                    End SyncLock
                End Try

            Next
        End Sub
        ''' <summary>
        ''' Processes one range as copied from iEX1 and iEX2 and returns True once done.
        ''' </summary>
        Public Function CalculateExtrStructureForTaskAsync() As Object
            Dim nI1 As Integer = iEX1
            Dim nI2 As Integer = iEX2
            Call CalculateExtrStructure(Project3D.ExtrudedStructures, Project3D.DesignSections, GlobalSettlements3D, Project3D.WallPerimeters, Project3D, Me.ndtmSETTL, nI1, nI2)
            Return True
        End Function

        ''' <summary>
        ''' Unlike the thread bodies, i1 and i2 index the structure list directly, not the queue; i2
        ''' is clamped to the last structure.
        ''' </summary>
        Public Sub CalculateExtrStructure(ByRef B As List(Of MOD_ExtrudedStructure.ExtrudedStructure), ByRef DS() As DesignSection, ByRef G As GlobalSettlements, ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef P3 As Project3D_Deep, ByRef ndtm As List(Of ValriLix.Dtm.sDtm), ByRef i1 As Integer, ByRef i2 As Integer)
            Dim EMP As New Building_SettlementDamage()

            EMP.DamageIndex_Hogging = -1
            EMP.DamageIndex_Cr = -1
            EMP.DamageIndexMax = -1
            EMP.DamageIndex_BoscardinCording = -1

            For I = i1 To Math.Min(i2, B.Count - 1)
                B(I).WallDamageResults.Clear()
                B(I).WallDamageSummary = EMP.Clone
                If B(I).DamageAnalysisMode <> 0 Then
                    CalculateExtrudedStructureDamageAllStages(B(I), B(I).WallDamageResults, DS, G, WP, P3, ndtm, I)
                End If
                ' Every structure in range is recorded as calculated, including mode-0 ones that
                ' were only reset.
                BuildingDamageCalculatorWithThreads.Calculated.Add(I)
            Next

        End Sub
        ''' <summary>
        ''' Resets one structure's results and summary, then computes all stages if its mode is
        ''' nonzero; used by the thread bodies, which need one structure per call.
        ''' </summary>
        Public Sub CalculateExtrStructureBase1(ByRef B As MOD_ExtrudedStructure.ExtrudedStructure, ByRef DS() As DesignSection, ByRef G As GlobalSettlements, ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef P3 As Project3D_Deep, ByRef ndtm As List(Of ValriLix.Dtm.sDtm), ByRef BuildingIndx As Integer, ByRef ImportFEM3D As Boolean)
            Dim EMP As New Building_SettlementDamage()

            EMP.DamageIndex_Hogging = -1
            EMP.DamageIndex_Cr = -1
            EMP.DamageIndexMax = -1
            EMP.DamageIndex_BoscardinCording = -1


            B.WallDamageResults.Clear()
            B.WallDamageSummary = EMP.Clone
            If B.DamageAnalysisMode <> 0 Then
                CalculateExtrudedStructureDamageAllStages(B, B.WallDamageResults, DS, G, WP, P3, ndtm, BuildingIndx, ImportFEM3D)
            End If

        End Sub
        ''' <summary>
        ''' Resets the shared progress counters and flags and then polls; the dialog instance is
        ''' only invalidated and closed by the poll.
        ''' </summary>
        Public Sub CheckForThreadCalcsToFinish()

            FRM_CalcProgress.CurrentItems = 0
            FRM_CalcProgress.InitialItems = BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc.Count
            FRM_CalcProgress.AbandonCalc = False
            FRM_CalcProgress.CalcCompleted = False
            Dim tmpFRM As New FRM_CalcProgress

            Call CheckExtrudedCalcProgress(tmpFRM)
        End Sub
        ''' <summary>
        ''' Polls once per second until every queued structure is recorded, the user abandons, or
        ''' 120 consecutive seconds pass with no new completion; it returns True in every case.
        ''' </summary>
        Public Function CheckExtrudedCalcProgress(ByRef tempFRM As FRM_CalcProgress) As Boolean
            Dim nTotal As Integer = BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc.Count
            Dim nDone As Integer
            Dim MaxIdleSeconds As Double = 120
            Dim IdleSeconds As Double = 0
            ' nDone starts at 0, so an empty queue skips the loop at once.
            Do While nDone < nTotal
                ModMain.wait(1)
                nDone = BuildingDamageCalculatorWithThreads.Calculated.Count
                ' Any change in the completed count resets the idle timer and repaints the dialog.
                If Not FRM_CalcProgress.CurrentItems = nDone Then
                    FRM_CalcProgress.CurrentItems = nDone
                    IdleSeconds = 0
                    If tempFRM IsNot Nothing Then tempFRM.Invalidate()
                    Application.DoEvents()
                Else
                    IdleSeconds += 1
                    ' After 120 idle seconds the run is declared complete, and the caller then
                    ' aborts the remaining threads.
                    If IdleSeconds > MaxIdleSeconds Then
                        FRM_CalcProgress.CalcCompleted = True
                        Exit Do
                    End If
                End If
                If FRM_CalcProgress.AbandonCalc Then
                    Exit Do
                End If
            Loop
            ' Set on every exit path, so the caller's wait loop ends.
            FRM_CalcProgress.CalcCompleted = True
            If tempFRM IsNot Nothing Then tempFRM.Close()
            Return True
        End Function

        ''' <summary>
        ''' Computes one structure on request, with the same licence check and reset as the batch
        ''' path.
        ''' </summary>
        Public Sub CalculateSingleExtrudedStructure(ByRef B As MOD_ExtrudedStructure.ExtrudedStructure, ByRef DS() As DesignSection, ByRef G As GlobalSettlements, ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef P3 As Project3D_Deep, ByRef nDTM As List(Of ValriLix.Dtm.sDtm), ByRef BuildingIndx As Integer)
            Dim EMP As New Building_SettlementDamage()

            EMP.DamageIndex_Hogging = -1
            EMP.DamageIndex_Cr = -1
            EMP.DamageIndexMax = -1
            EMP.DamageIndex_BoscardinCording = -1
            If Not Enable_BuildingDamage Then
                If B.DamageAnalysisMode <> 0 Then
                    MsgBox(Enablbldg_Warng, MsgBoxStyle.OkOnly, MyProgName & ":  Module not active")
                    Exit Sub
                End If
            End If

            B.WallDamageResults.Clear()
            B.WallDamageSummary = EMP.Clone
            If B.DamageAnalysisMode <> 0 Then
                CalculateExtrudedStructureDamageAllStages(B, B.WallDamageResults, DS, G, WP, P3, nDTM, BuildingIndx)
            End If

        End Sub
        ''' <summary>
        ''' Mode 1 uses the structure's design section; modes 2 and 3 use global stage settlements
        ''' through the full and quick routines; mode 4 uses FEM3D results. The critical summary is
        ''' refreshed afterwards.
        ''' </summary>
        Public Sub CalculateExtrudedStructureDamageAllStages(ByRef B As MOD_ExtrudedStructure.ExtrudedStructure, ByRef RES As List(Of BuildingWallSettlementResults), ByRef DS() As DesignSection, ByRef G As GlobalSettlements, ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef P3 As Project3D_Deep, ByRef nDTM As List(Of ValriLix.Dtm.sDtm), ByRef BuildingIndx As Integer, Optional ByVal ImportFEM3Dresults As Boolean = False)
            Select Case B.DamageAnalysisMode
                Case 1
                    B.DSindex = Math.Min(DS.GetUpperBound(0), B.DSindex)
                    If DS(B.DSindex).IsCalculated Then
                        CalculateExtrudedStructureDamageAllStagesDesignSection(B, RES, DS(B.DSindex), Me.DamageMethods, BuildingIndx)
                    End If
                Case 2
                    ' Without global stage settlements, modes 2 and 3 return early and the
                    ' critical summary is not refreshed.
                    If G.StageSettl Is Nothing Then Exit Sub
                    CalculateExtrudedStructureDamageAllStagesGlobal(B, G, RES, DS, WP, P3, nDTM, 2, BuildingIndx)
                Case 3
                    If G.StageSettl Is Nothing Then Exit Sub
                    CalculateExtrudedStructureDamageAllStagesGlobal(B, G, RES, DS, WP, P3, nDTM, 3, BuildingIndx)
                Case 4
                    ' The ImportFEM3Dresults flag decides whether the wall list is regenerated
                    ' before the FEM3D values are read.
                    CalculateExtrudedStructureDamageAllStagesFEM3D(B, RES, P3, 4, BuildingIndx, ImportFEM3Dresults)
            End Select
            B.SetCriticalBuildingDamageSummary()
        End Sub

        ''' <summary>
        ''' Walls are sized to the largest design-section stage count; MyMethod (2 or 3) picks the
        ''' full or quick global routine.
        ''' </summary>
        Public Sub CalculateExtrudedStructureDamageAllStagesGlobal(ByRef B As MOD_ExtrudedStructure.ExtrudedStructure, ByRef G As GlobalSettlements, ByRef RES As List(Of BuildingWallSettlementResults), ByRef DS() As DesignSection, ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef P3 As Project3D_Deep, ByRef nDTM As List(Of ValriLix.Dtm.sDtm), ByRef MyMethod As Integer, ByRef BuildingIndx As Integer)
            Dim nST As Integer = DSmaxStages(DS)
            SetWallDamageResultsForExtrudedStructure(B, RES, nST, BuildingIndx)
            Call SetSettlementsDamageFromGlobal_ExtrudedStructure(B, RES, G, DS, WP, Me.DamageMethods, P3, nDTM, MyMethod)
        End Sub

        ''' <summary>
        ''' Walls are sized to this design section's stage count and filled from its profiles.
        ''' </summary>
        Public Sub CalculateExtrudedStructureDamageAllStagesDesignSection(ByRef B As MOD_ExtrudedStructure.ExtrudedStructure, ByRef RES As List(Of BuildingWallSettlementResults), ByRef DS As DesignSection, ByVal DamageMethods1 As List(Of Integer), ByRef BuildingIndx As Integer)
            Dim nST As Integer = DS.GetNumberOfStages
            SetWallDamageResultsForExtrudedStructure(B, RES, nST, BuildingIndx)
            Call SetSettlementAndDHbasedOnDS_ExtrudedStructure(B, DS, RES, DamageMethods1)
        End Sub
        ''' <summary>
        ''' Same degree-to-radian conversion as the building routine, plus the last-entry-only
        ''' option.
        ''' </summary>
        Public Sub SetSettlementAndDHbasedOnDS_ExtrudedStructure(ByRef B As MOD_ExtrudedStructure.ExtrudedStructure, ByRef DS As DesignSection, ByRef RES As List(Of BuildingWallSettlementResults), ByRef DamageMethods1 As List(Of Integer))
            Dim DIST As Double = GlobalSettlementOptions.ReturnDistributionAngleForDX
            Dim BETA As Double = DIST * Math.PI / 180
            Dim istart As Integer = 0
            ' With the option set, only the final wall record is evaluated, and earlier Nothing
            ' entries become empty records so later readers find no Nothing.
            If Me.ExamineOnlyLastStageForStructures Then
                istart = RES.Count - 1
                For ii As Integer = 0 To istart - 1
                    If RES(ii) Is Nothing Then
                        RES(ii) = New BuildingWallSettlementResults()
                    End If
                Next
            End If
            For I = istart To RES.Count - 1
                Call RES(I).SetSettlementAndDHbasedOnDS(B, DS, DamageMethods1, BETA, Me.EXP1)
            Next
        End Sub
        ''' <summary>
        ''' Fills the wall records by method: 2 for full global settlements, 3 for quick global
        ''' settlements, 4 for FEM3D results. Any other method leaves the records unchanged.
        ''' </summary>
        Public Sub SetSettlementsDamageFromGlobal_ExtrudedStructure(ByRef B As MOD_ExtrudedStructure.ExtrudedStructure, ByRef RES As List(Of BuildingWallSettlementResults), ByRef G As GlobalSettlements, ByRef DS() As DesignSection, ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef DamageMethods1 As List(Of Integer), ByRef P3 As Project3D_Deep, ByRef nDTM As List(Of ValriLix.Dtm.sDtm), ByVal MyMethod As Integer, Optional ByVal ImportFEMresultsAgain As Boolean = False)
            Dim DIST As Double = GlobalSettlementOptions.ReturnDistributionAngleForDX
            Dim BETA As Double = DIST * Math.PI / 180
            ' Project information comes from the first design section for every method.
            Dim AT As MODprojectInfo.ProjectInformation = DS(0).ProjectInfo
            Dim istart As Integer = 0
            If Me.ExamineOnlyLastStageForStructures Then
                istart = RES.Count - 1
                For ii As Integer = 0 To istart - 1
                    If RES(ii) Is Nothing Then
                        RES(ii) = New BuildingWallSettlementResults()
                    End If
                Next
            End If
            Select Case MyMethod
                Case 2
                    For I = istart To RES.Count - 1
                        If I > RES.Count - 1 Then Exit For
                        ' A Nothing record is replaced before use so the call below always has an
                        ' object.
                        If RES(I) Is Nothing Then RES(I) = New BuildingWallSettlementResults

                        Call RES(I).SetSettlementAndDXFromGlobalStageSettlement(B, G, AT, BETA, WP, DS, DamageMethods1, P3, nDTM, True, Me.EXP1)
                    Next
                Case 3
                    For I = istart To RES.Count - 1
                        If I > RES.Count - 1 Then Exit For
                        If RES(I) Is Nothing Then RES(I) = New BuildingWallSettlementResults

                        Call RES(I).SetSettlementAndDXFromGlobalStageSettlementQuick(B, G, AT, BETA, WP, DS, DamageMethods1, P3, nDTM, True, Me.EXP1)
                    Next
                Case 4
                    ' FEM3D values are read only when the project holds FEM3D results, and only
                    ' for indices that the systematic 3D model reports as calculated.
                    If P3.HasFEM3Dresults() Then
                        For I = istart To RES.Count - 1
                            If I > RES.Count - 1 Then Exit For
                            If RES(I) Is Nothing Then RES(I) = New BuildingWallSettlementResults
                            If P3.systematic3d.IsCalculated(I) Then
                                Call RES(I).SetSettlementAndDXFromFEM3D(B, AT, DamageMethods1, P3, ImportFEMresultsAgain)
                            End If
                        Next
                    End If
            End Select

        End Sub
        ''' <summary>
        ''' Creates one record per wall in wall order, so RES(WI) is the record for the WI-th wall,
        ''' and tags it with the wall's FEM3D footing ID.
        ''' </summary>
        Public Sub SetWallDamageResultsForExtrudedStructure(ByRef B As MOD_ExtrudedStructure.ExtrudedStructure, ByRef RES As List(Of BuildingWallSettlementResults), ByVal nST As Integer, ByVal BuildingIndex As Integer)
            RES.Clear()
            Dim WI As Integer = -1
            Dim DL1 As Double = Me.DL1
            For Each W In B.Walls
                WI = WI + 1
                ' A negative WallHeight means the top elevation is derived from the structure's
                ' vertical projection and triangles before the record is generated.
                If W.WallHeight < 0 Then
                    W.TopEL = W.GetTopEL(B.VertProj, B.Triangles)
                End If
                RES.Add(BuildingDamageGeneratorForExtrudedStructures.GenerateForExtrudedWall(W, nST, DL1, WI))
                RES(WI).FEMTAG = B.ReturnFEM3DwallFootingID(BuildingIndex, WI)
            Next
        End Sub

        ''' <summary>
        ''' FEM3D batch for extruded structures: the serial path handles modes 4 and above; large
        ''' sets go through the threaded path, and costs are recalculated at the end.
        ''' </summary>
        Public Sub CalculateAllExtrudedStructuresFEM3D(ByRef B As List(Of MOD_ExtrudedStructure.ExtrudedStructure), ByRef P3 As Project3D_Deep)
            Dim EMP As New Building_SettlementDamage

            EMP.DamageIndex_Hogging = -1
            EMP.DamageIndex_Cr = -1
            EMP.DamageIndexMax = -1
            EMP.DamageIndex_BoscardinCording = -1
            If Not Enable_BuildingDamage Then
                For I = 0 To B.Count - 1
                    If B(I).DamageAnalysisMode <> 0 Then
                        MsgBox(Enablbldg_Warng, MsgBoxStyle.OkOnly, MyProgName & ":  Module not active")
                        Exit Sub
                    End If
                Next
            End If

            ' Method code 4 selects FEM3D results in
            ' SetSettlementsDamageFromGlobal_ExtrudedStructure.
            Dim nCalcPres As Integer = 4
            If B.Count < 50 Or Not Me.UseMultithread Then
                For I = 0 To B.Count - 1
                    B(I).WallDamageResults.Clear()
                    B(I).WallDamageSummary = EMP.Clone
                    If B(I).DamageAnalysisMode >= 4 Then
                        ' Called with the default import flag True, so the wall list is not
                        ' regenerated inside.
                        Call CalculateExtrudedStructureDamageAllStagesFEM3D(B(I), B(I).WallDamageResults, P3, nCalcPres, I)
                    End If
                Next
            Else
                Dim tmpp As Double
                ' The import flag is left at its default False, so the threads run the body that
                ' passes False and each structure's wall list is regenerated before FEM3D values
                ' are read.
                ExtrudedStructuresThreadedIncluded(P3, Nothing, True)
                tmpp = BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc.Count - BuildingDamageCalculatorWithThreads.Calculated.Count
                If tmpp > 20 Then
                    Dim SubListEXTRirr As New List(Of Integer)
                    For Each ind As Integer In BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc
                        If Not BuildingDamageCalculatorWithThreads.Calculated.Contains(ind) Then
                            SubListEXTRirr.Add(ind)
                        End If
                    Next
                    ExtrudedStructuresThreadedIncluded(P3, SubListEXTRirr, False)
                    tmpp = BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc.Count - BuildingDamageCalculatorWithThreads.Calculated.Count
                End If
                If tmpp > 20 Then
                    Dim SubListEXTRirr As New List(Of Integer)
                    For Each ind As Integer In BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc
                        If Not BuildingDamageCalculatorWithThreads.Calculated.Contains(ind) Then
                            SubListEXTRirr.Add(ind)
                        End If
                    Next
                    ExtrudedStructuresThreadedIncluded(P3, SubListEXTRirr, False)
                    tmpp = BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc.Count - BuildingDamageCalculatorWithThreads.Calculated.Count
                End If

                If tmpp > 30 Then
                    Dim yn As String = tmpp & " structures were not evaluated in threading. Would you like to calculate them without threading?"
                    Dim AN As MsgBoxResult = MsgBox(yn, vbYesNo, MyProgName & ": Potentially long calculations")
                    If AN = MsgBoxResult.No Then
                        BuildingDamageCalculatorWithThreads.Calculated.Clear()
                        GoTo EXTT
                    End If
                End If
                If BuildingDamageCalculatorWithThreads.Calculated.Count <> BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc.Count Then
                    For Each ind As Integer In BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc
                        If Not BuildingDamageCalculatorWithThreads.Calculated.Contains(ind) Then
                            B(ind).WallDamageResults.Clear()
                            B(ind).WallDamageSummary = EMP.Clone
                            If B(ind).DamageAnalysisMode >= 4 Then
                                ' Serial fallback passes Nothing for the global settlements and
                                ' terrain models; only mode 4 reaches a branch below that does not
                                ' need them.
                                Call CalculateExtrudedStructureDamageAllStages(B(ind), B(ind).WallDamageResults, P3.DesignSections, Nothing, P3.WallPerimeters, P3, Nothing, ind)
                            End If
                        End If
                    Next
                End If

                BuildingDamageCalculatorWithThreads.Calculated.Clear()
            End If

EXTT:
            Me.CalculateDamageCostsAllBuildings(B, P3)
        End Sub

        ''' <summary>
        ''' Reads FEM3D results into the wall records, sized to the project's largest stage count;
        ''' when ImportFEMresults is True, the existing wall list is kept as it is.
        ''' </summary>
        Public Sub CalculateExtrudedStructureDamageAllStagesFEM3D(ByRef B As MOD_ExtrudedStructure.ExtrudedStructure, ByRef RES As List(Of BuildingWallSettlementResults), ByRef P3 As Project3D_Deep, ByRef MyMethod As Integer, ByRef BuildingIndx As Integer, Optional ByVal ImportFEMresults As Boolean = True)
            Dim nST As Integer = P3.MaxNumberOfStages
            If Not ImportFEMresults Then
                SetWallDamageResultsForExtrudedStructure(B, RES, nST, BuildingIndx)
            End If

            Call SetSettlementsDamageFromGlobal_ExtrudedStructure(B, RES, Nothing, P3.DesignSections, P3.WallPerimeters, Me.DamageMethods, P3, Nothing, MyMethod, ImportFEMresults)
        End Sub
        ''' <summary>
        ''' Runs only when cost analysis is enabled; for each analysed structure it prices every
        ''' wall stage from the cost profile and builds per-stage totals. The project summary is
        ''' then set even if the profile tag matched nothing.
        ''' </summary>
        Public Sub CalculateDamageCostsAllBuildings(ByRef B As List(Of MOD_ExtrudedStructure.ExtrudedStructure), ByRef P3 As Project3D_Deep)
            Dim iCostProf As Integer
            Dim maxStg As Integer = 0
            If P3.BuildingDamageCostAnalysis.AnalysisMode > 0 Then
                Dim BDCP As BuildingDamageCostProfile = P3.GetBuildingDamageCostProfileByTag(P3.BuildingDamageCostAnalysis.ProfileTag)
                If BDCP IsNot Nothing Then
                    For I = 0 To B.Count - 1
                        iCostProf = 0
                        If B(I).DamageAnalysisMode > 0 Then
                            CalculateDamageCostsPerAreaForList(BDCP, B(I).WallDamageResults)
                            Dim nStages As Integer
                            ' The stage count is the highest stage index of the first wall record;
                            ' a structure without walls makes the lookup throw and falls back to
                            ' the design-section maximum.
                            Try
                                nStages = B(I).WallDamageResults(0).RES.Count - 1
                            Catch ex As Exception
                                nStages = DSmaxStages(P3.DesignSections)
                            End Try

                            ' maxStg sets how many per-stage project summaries are produced later.
                            maxStg = Math.Max(nStages, maxStg)
                            CalculateDamageCostExtrudedStructureAllStages(B(I), nStages)
                        End If
                    Next
                End If

                SetBuildingDamageSummaryForProject(B, P3, maxStg)
            End If

        End Sub
        ''' <summary>
        ''' Prices every stage of every wall record in the list.
        ''' </summary>
        Public Shared Sub CalculateDamageCostsPerAreaForList(ByRef C As BuildingDamageCostProfile, ByRef RES As List(Of BuildingWallSettlementResults))
            For Each W In RES
                CalculateDamageCostsPerArea(C, W)
            Next
        End Sub
        Public Shared Sub SetMaxDamageCosts(ByRef B As Building)
            B.WallDamageSummary.TotalCostAverageMax = 0
            B.WallDamageSummary.TotalCost95percentMax = 0
            For Each W In B.WallDamageResults

            Next
        End Sub
        ''' <summary>
        ''' For each stage with nonzero tensile strain, scales the strain by the ratio of average to
        ''' maximum angular distortion, reads the cost curve at that strain and multiplies by the
        ''' property cost per unit area. Stages with zero strain keep their existing unit costs.
        ''' </summary>
        Public Shared Sub CalculateDamageCostsPerArea(ByRef C As BuildingDamageCostProfile, ByRef RES As BuildingWallSettlementResults)
            For j = 0 To RES.RES.Count - 1
                Dim eTOT As Double = RES.RES(j).SettleDamage.eT
                If eTOT <> 0 Then
                    ' Scaling example: eT = 0.003, gammaAve = 0.001 and gammaMax = 0.002 give
                    ' 0.003 x 0.5 = 0.0015; if either gamma is zero the strain is used as it is.
                    If RES.RES(j).SettleDamage.gammaMax <> 0 And RES.RES(j).SettleDamage.gammaAve <> 0 Then
                        eTOT *= Math.Abs(RES.RES(j).SettleDamage.gammaAve / RES.RES(j).SettleDamage.gammaMax)
                    End If
                    Dim MyCost As BuildingDamageCost = C.ReturnAverageAndTotalCostProfileAtStrainValue(Math.Abs(eTOT))
                    SetDamageUnitCosts(RES.RES(j).SettleDamage, MyCost.COST_AVERAGE * C.GeneralPropertyCostPerUnitArea, MyCost.COST_95_PERCENT * C.GeneralPropertyCostPerUnitArea)
                End If
            Next

        End Sub
        Public Shared Sub PassValueToDouble(ByRef v As Double, ByRef ValToSet As Double)
            v = ValToSet
        End Sub
        ''' <summary>
        ''' Stores both unit costs, replacing NaN with 0 so that later sums stay finite.
        ''' </summary>
        Public Shared Sub SetDamageUnitCosts(ByRef v As Building_SettlementDamage, ByRef cAVE As Double, ByRef c95 As Double)
            v.UnitAreaCost95percent = c95
            v.UnitAreaCostAverage = cAVE
            If Double.IsNaN(v.UnitAreaCost95percent) Then
                v.UnitAreaCost95percent = 0
            End If
            If Double.IsNaN(v.UnitAreaCostAverage) Then
                v.UnitAreaCostAverage = 0
            End If
        End Sub
        ''' <summary>
        ''' Rebuilds the project summary: it sums total costs, takes element-wise maxima of strains
        ''' and indices, and averages unit costs over structures with a positive cost. It then
        ''' builds stage summaries 0 to nST.
        ''' </summary>
        Public Sub SetBuildingDamageSummaryForProject(ByRef BL As List(Of MOD_ExtrudedStructure.ExtrudedStructure), ByRef P3 As Project3D_Deep, ByRef nST As Integer)
            P3.BuildingDamageSummary = New Building_SettlementDamage
            P3.BuildingDamageSummaryStage.Clear()
            P3.BuildingDamageMaxForView = New BuildingDamageCost
            P3.BuildingDamageSummary.DZmax = 0
            With P3.BuildingDamageSummary
                Dim n As Integer
                For Each E As MOD_ExtrudedStructure.ExtrudedStructure In BL
                    ' A structure whose maximum average cost is NaN is left out of every sum and
                    ' maximum.
                    If Not Double.IsNaN(E.WallDamageSummary.TotalCostAverageMax) Then
                        .TotalCostAverageMax += E.WallDamageSummary.TotalCostAverageMax
                        .TotalCost95percentMax += E.WallDamageSummary.TotalCost95percentMax
                        PassMaxToBuildingSettelementDamage(P3.BuildingDamageSummary, E.WallDamageSummary)
                        P3.BuildingDamageSummary.DZmax = Math.Max(P3.BuildingDamageSummary.DZmax, E.WallDamageSummary.DZmax)
                        ' Only structures with a positive cost count toward the unit-cost average
                        ' and the view maxima.
                        If E.WallDamageSummary.TotalCostAverageMax > 0 Then
                            If Not Double.IsNaN(E.WallDamageSummary.UnitAreaCostAverage) Then
                                n += 1
                                .UnitAreaCost95percent += E.WallDamageSummary.UnitAreaCost95percent
                                .UnitAreaCostAverage += E.WallDamageSummary.UnitAreaCostAverage
                                P3.BuildingDamageMaxForView.COST_AVERAGE = Math.Max(E.WallDamageSummary.UnitAreaCostAverage, P3.BuildingDamageMaxForView.COST_AVERAGE)
                                P3.BuildingDamageMaxForView.COST_95_PERCENT = Math.Max(E.WallDamageSummary.UnitAreaCost95percent, P3.BuildingDamageMaxForView.COST_95_PERCENT)
                                P3.BuildingDamageMaxForView.TOTAL_AVERAGE_COST = Math.Max(E.WallDamageSummary.TotalCostAverageMax, P3.BuildingDamageMaxForView.TOTAL_AVERAGE_COST)
                                P3.BuildingDamageMaxForView.TOTAL_95_COST = Math.Max(E.WallDamageSummary.TotalCost95percentMax, P3.BuildingDamageMaxForView.TOTAL_95_COST)
                            End If
                        End If
                    End If
                Next
                ' Average example: two contributing structures with unit costs 40 and 60 give (40
                ' + 60) x 1/2 = 50.
                If n > 0 Then
                    .UnitAreaCostAverage *= 1 / (n)
                    .UnitAreaCost95percent *= 1 / (n)
                End If
                ' One summary per stage index from 0 to nST, so nST + 1 entries are added.
                For I = 0 To nST
                    Dim EMP As New Building_SettlementDamage
                    n = 0
                    For Each E As MOD_ExtrudedStructure.ExtrudedStructure In BL
                        Dim ii As Integer = E.DamageStageCosts.Count - 1
                        ' A structure with fewer stages contributes its last stage; for example,
                        ' with three stage costs, stage 5 reads index 2.
                        ii = Math.Min(ii, I)
                        If ii >= 0 Then
                            If Not Double.IsNaN(E.DamageStageCosts(ii).TOTAL_AVERAGE_COST) Then
                                EMP.TotalCost95percentMax += E.DamageStageCosts(ii).TOTAL_95_COST
                                EMP.TotalCostAverageMax += E.DamageStageCosts(ii).TOTAL_AVERAGE_COST

                                If E.DamageStageCosts(ii).TOTAL_AVERAGE_COST > 0 Then
                                    n += 1

                                    EMP.UnitAreaCost95percent += E.DamageStageCosts(ii).COST_95_PERCENT
                                    EMP.UnitAreaCostAverage += E.DamageStageCosts(ii).COST_AVERAGE
                                End If

                            End If
                        End If
                    Next E
                    If n > 0 Then
                        EMP.UnitAreaCostAverage *= 1 / n
                        EMP.UnitAreaCost95percent *= 1 / n
                    End If
                    P3.BuildingDamageSummaryStage.Add(EMP)
                Next I
            End With
            ' If no structure produced a unit cost, all four view maxima are set to 100 instead of
            ' being left at zero.
            If P3.BuildingDamageMaxForView.COST_AVERAGE = 0 Then
                P3.BuildingDamageMaxForView.COST_AVERAGE = 100
                P3.BuildingDamageMaxForView.COST_95_PERCENT = 100
                P3.BuildingDamageMaxForView.TOTAL_95_COST = 100
                P3.BuildingDamageMaxForView.TOTAL_AVERAGE_COST = 100
            End If

        End Sub
        ''' <summary>
        ''' Raises each strain, crack, index and distortion field of o to the larger of o and B, so
        ''' repeated calls give the element-wise maximum over all summaries passed in.
        ''' </summary>
        Public Shared Sub PassMaxToBuildingSettelementDamage(ByRef o As Building_SettlementDamage, ByRef B As Building_SettlementDamage)
            o.eH = Math.Max(o.eH, B.eH)
            o.eM = Math.Max(o.eM, B.eM)
            o.eT = Math.Max(o.eT, B.eT)
            o.eP = Math.Max(o.eP, B.eP)
            o.CrPmax = Math.Max(o.CrPmax, B.CrPmax)
            o.CrTmax = Math.Max(o.CrTmax, B.CrTmax)
            o.Ct = Math.Max(o.Ct, B.Ct)
            o.DamageIndexMax = Math.Max(o.DamageIndexMax, B.DamageIndexMax)
            o.DamageIndex_BoscardinCording = Math.Max(o.DamageIndex_BoscardinCording, B.DamageIndex_BoscardinCording)
            o.DamageIndex_Cr = Math.Max(o.DamageIndex_Cr, B.DamageIndex_Cr)
            o.DamageIndex_Hogging = Math.Max(o.DamageIndex_Hogging, B.DamageIndex_Hogging)
            o.gammaAve = Math.Max(o.gammaAve, B.gammaAve)
            o.gammaMax = Math.Max(o.gammaMax, B.gammaMax)
            o.Beta = Math.Max(o.Beta, B.Beta)
        End Sub
        ''' <summary>
        ''' Computes a cost for each stage from 0 to nST, keeps the largest totals in the summary
        ''' and derives unit costs by dividing those maxima by the estimated floor area.
        ''' </summary>
        Public Shared Sub CalculateDamageCostExtrudedStructureAllStages(ByRef E As MOD_ExtrudedStructure.ExtrudedStructure, ByRef nST As Integer)
            E.DamageStageCosts.Clear()
            Dim AreaEST As Double = E.ReturnTotalEstimatedBuildingFloorArea
            Dim AreaBase As Double = E.ReturnBaseArea
            Dim MyDmgCost As BuildingDamageCost
            E.WallDamageSummary.TotalCost95percentMax = 0
            E.WallDamageSummary.TotalCostAverageMax = 0
            For MyS = 0 To nST
                MyDmgCost = CalculateDamageCostExtrudedStructureAtStage(E, MyS, AreaEST)
                E.WallDamageSummary.TotalCostAverageMax = Math.Max(E.WallDamageSummary.TotalCostAverageMax, MyDmgCost.TOTAL_AVERAGE_COST)
                E.WallDamageSummary.TotalCost95percentMax = Math.Max(E.WallDamageSummary.TotalCost95percentMax, MyDmgCost.TOTAL_95_COST)
                E.DamageStageCosts.Add(MyDmgCost)
            Next
            ' With no positive floor area, the summary's unit costs are not updated.
            If AreaEST > 0 Then
                E.WallDamageSummary.UnitAreaCostAverage = E.WallDamageSummary.TotalCostAverageMax / AreaEST
                E.WallDamageSummary.UnitAreaCost95percent = E.WallDamageSummary.TotalCost95percentMax / AreaEST
            End If



        End Sub
        ''' <summary>
        ''' Averages the wall unit costs for one stage, weighting each wall by its footing area Bx x
        ''' By, and multiplies the average by the total floor area to give totals.
        ''' </summary>
        Public Shared Function CalculateDamageCostExtrudedStructureAtStage(ByRef E As MOD_ExtrudedStructure.ExtrudedStructure, ByRef MyN As Integer, ByRef TotalFloorArea As Double) As BuildingDamageCost
            Dim AreaEST As Double
            Dim EMPAREA As Double
            Dim returnC As New BuildingDamageCost
            For Each MYRES In E.WallDamageResults
                Try
                    ' A wall whose index or stage is out of range throws and is skipped, so it
                    ' adds neither cost nor area.
                    Dim MyW As MOD_ExtrudedStructure.ExtrudedWall = E.Walls(MYRES.Index)
                    EMPAREA = MyW.Foot.Bx * MyW.Foot.By
                    returnC.COST_AVERAGE += MYRES.RES(MyN).SettleDamage.UnitAreaCostAverage * EMPAREA
                    returnC.COST_95_PERCENT += MYRES.RES(MyN).SettleDamage.UnitAreaCost95percent * EMPAREA
                    AreaEST += EMPAREA
                Catch ex As Exception

                End Try
            Next
            ' Weighting example: wall A with area 2 and cost 100 and wall B with area 1 and cost
            ' 40 give (200 + 40) / 3 = 80; with a floor area of 500 the total is 40000.
            If AreaEST > 0 Then
                returnC.COST_AVERAGE *= 1 / AreaEST
                returnC.COST_95_PERCENT *= 1 / AreaEST
            End If
            returnC.TOTAL_95_COST = returnC.COST_95_PERCENT * TotalFloorArea
            returnC.TOTAL_AVERAGE_COST = returnC.COST_AVERAGE * TotalFloorArea
            Return returnC
        End Function
#End Region
#Region "utilities..."
        ''' <summary>
        ''' Runs one utility line on a fresh calculator that copies only DamageMethods from the
        ''' shared instance, so it has its own terrain list; any error is shown in a message box.
        ''' </summary>
        Public Shared Sub CalcOnlyOneUtilityLine(ByRef G As GlobalSettlements, ByRef P3 As Project3D_Deep, ByRef u As SubwayAlignment, Optional ByVal getFEM3D As Boolean = False)

            Try
                Dim tmpc As New BuildingDamageCalculator
                tmpc.DamageMethods.Clear()
                tmpc.DamageMethods.AddRange(BuildingDamageCalc.DamageMethods)
                tmpc.CalculateOnlyOneUtilityLineBase(G, P3, u, getFEM3D)
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ":  Error in damage assesment")
            End Try
        End Sub
        ''' <summary>
        ''' Builds the stage terrain models, evaluates the single line and clears the models again.
        ''' </summary>
        Public Sub CalculateOnlyOneUtilityLineBase(ByRef G As GlobalSettlements, ByRef P3 As Project3D_Deep, ByRef u As SubwayAlignment, ByVal getFEM3D As Boolean)
            Me.ndtmSETTL.Clear()
            For index As Integer = 0 To G.StageSettl.Count - 1
                Me.ndtmSETTL.Add(G.StageSettl(index).ReturnDTM)
                If Me.ndtmSETTL(index) IsNot Nothing Then
                    Me.ndtmSETTL(index).InitializeSearches()
                End If
            Next index
            MOD_UtilityDamageCalculator.UtilityDamageCalculator.GenerateAndCalculateForOneUtility(P3, G, ndtmSETTL, u, False, getFEM3D)
            Me.ndtmSETTL.Clear()
        End Sub
        ''' <summary>
        ''' Runs every utility line on a fresh calculator, in the same way as the single-line entry,
        ''' and reports any error in a message box.
        ''' </summary>
        Public Shared Sub CalcOnlyForAllUtilityLine(ByRef G As GlobalSettlements, ByRef P3 As Project3D_Deep, ByVal getFEM3D As Boolean)
            Try
                Dim tmpc As New BuildingDamageCalculator
                tmpc.DamageMethods.Clear()
                tmpc.DamageMethods.AddRange(BuildingDamageCalc.DamageMethods)
                tmpc.CalculateOnlyForAllUtilityLinesBase(G, P3, getFEM3D)
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ":  Error in damage assesment")
            End Try
        End Sub
        Public Sub CalculateOnlyForAllUtilityLinesBase(ByRef G As GlobalSettlements, ByRef P3 As Project3D_Deep, ByVal getFEM3D As Boolean)
            Me.ndtmSETTL.Clear()
            For index As Integer = 0 To G.StageSettl.Count - 1
                Me.ndtmSETTL.Add(G.StageSettl(index).ReturnDTM)
                If Me.ndtmSETTL(index) IsNot Nothing Then
                    Me.ndtmSETTL(index).InitializeSearches()
                End If
            Next index
            ' The project's maximum utility results are reset before the lines are evaluated one
            ' by one.
            P3.MaxUtilityDamageResults = New MOD_LineResults3d.MaxUtilityDamageResult
            For Each u In P3.UtilityLines
                MOD_UtilityDamageCalculator.UtilityDamageCalculator.GenerateAndCalculateForOneUtility(P3, G, ndtmSETTL, u, True, getFEM3D)
            Next
            Me.ndtmSETTL.Clear()
        End Sub
        ''' <summary>
        ''' Requires ndtmSETTL to be filled already; it uses the threaded utility calculator only
        ''' for 50 or more lines with threading on.
        ''' </summary>
        Public Sub CalculateForUtilities(ByRef P3 As Project3D_Deep, ByRef G As GlobalSettlements)
            If P3.UtilityLines.Count < 50 Or Not Me.UseMultithread Then
                MOD_UtilityDamageCalculator.UtilityDamageCalculator.GenerateAndCalculateForAllUtils(P3, G, Me.ndtmSETTL)
            Else
                Dim UTCAL As New MOD_UtilityDamageCalculator.UtilityDamageCalculator
                UTCAL.GenerateAndCalculateForAllUtilsWithThreads(P3, G, ndtmSETTL)
            End If
        End Sub
        ''' <summary>
        ''' Standalone utility run: rebuilds the terrain models that CalculateForUtilities needs,
        ''' then clears them.
        ''' </summary>
        Public Sub CalculateAllUtilitiesRegenNDTM(ByRef P3 As Project3D_Deep, ByRef G As GlobalSettlements)
            Me.ndtmSETTL.Clear()
            For index As Integer = 0 To G.StageSettl.Count - 1
                Me.ndtmSETTL.Add(G.StageSettl(index).ReturnDTM)
                If Me.ndtmSETTL(index) IsNot Nothing Then
                    Me.ndtmSETTL(index).InitializeSearches()
                End If
            Next index
            CalculateForUtilities(P3, G)
            Me.ndtmSETTL.Clear()
        End Sub
        ''' <summary>
        ''' FEM3D utility run: it needs no terrain models and uses the same 50-line threading
        ''' threshold.
        ''' </summary>
        Public Sub CalculateForUtilitiesFEM3D(ByRef P3 As Project3D_Deep, ByRef G As GlobalSettlements)
            If P3.UtilityLines.Count < 50 Or Not Me.UseMultithread Then
                MOD_UtilityDamageCalculator.UtilityDamageCalculator.GenerateAndCalculateForAllUtilsFEM3D(P3)
            Else
                Dim UTCAL As New MOD_UtilityDamageCalculator.UtilityDamageCalculator
                UTCAL.GenerateAndCalculateForAllUtilsWithThreadsFEM3D(P3)
            End If
        End Sub
#End Region



    End Class

#Region "2 Threads Classes"
    ''' <summary>
    ''' One descriptor per started thread, holding the queue range it was given; cleared at the
    ''' start of each threaded run.
    ''' </summary>
    Public BuildDamageThreaders As New List(Of BuildingDamageCalculatorWithThreads)

    ''' <summary>
    ''' Per-thread range holder plus the shared lists through which threads and the coordinating
    ''' code exchange work and results.
    ''' </summary>
    Public Class BuildingDamageCalculatorWithThreads
        Public i1 As Integer
        Public i2 As Integer
        ''' <summary>
        ''' Queue of structure indices to process; the threads index into this list by position.
        ''' </summary>
        Public Shared ExtrudedStructuresToCalc As New List(Of Integer)
        ''' <summary>
        ''' Indices completed by the threads; the progress poll counts it and the callers use it to
        ''' find leftovers.
        ''' </summary>
        Public Shared Calculated As New List(Of Integer)
        ''' <summary>
        ''' Indices, or -1, of structures whose computation threw on a thread.
        ''' </summary>
        Public Shared ErrorCalc As New List(Of Integer)
        ''' <summary>
        ''' Queues every extruded structure whose DamageAnalysisMode is greater than 0, in list
        ''' order.
        ''' </summary>
        Public Shared Sub SetExtrudedStrs(ByRef P3 As Project3D_Deep)
            ExtrudedStructuresToCalc.Clear()
            For jj = 0 To P3.ExtrudedStructures.Count - 1
                If P3.ExtrudedStructures(jj).DamageAnalysisMode > 0 Then
                    ExtrudedStructuresToCalc.Add(jj)
                End If
            Next
        End Sub

    End Class
    ''' <summary>
    ''' Current start and end of the range being handed to the next thread; each thread copies them
    ''' when it begins.
    ''' </summary>
    Public iEX1, iEX2 As Integer


#End Region
End Module
End Namespace
