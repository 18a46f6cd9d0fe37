' Turns a wall's geometry and section data into quantities, then prices those quantities as
' material and installation costs on a StageCost. CostCalc_Wall first gets a lagging height from
' the stage. It then calls Calculate_Wall_Quantities to fill the Qwall_ fields and
' CalculateIndividualWallCosts to turn them into Cwall_ fields. The costing step reads only the
' quantities already stored on the StageCost, so the quantity call must come first. For wall
' elements, Cost_AddAllWallElements prices each active element into a fresh StageCost, and
' AddStageCostsForWallToOverAllCosts adds it to the running total. L_ROCK_WALL and L_ROCK_WALLitem
' measure how much wall length lies in rock layers of a boring, which splits trench volume between
' rock and soil.
#Region "Imports"

Imports DEEPEX2014.MOD_GLOBAL_PARAMETERS
Imports DEEPEX2014.Geometry
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_Soils

#End Region

Namespace DEEPEX2014
Partial Module MOD_COST


#Region "WALLS"

    ''' <summary>
    ''' Fills the Qwall_ quantity fields of SC for one wall. WallLength is the wall's vertical
    ''' length, LL is the run along the excavation (1, C.Exc_L or UserLength), and Hexc is the
    ''' lagging height. Each quantity is first built per unit run and then scaled by LL. Wall type 6
    ''' matches a case with no body, so its beam length, pile length, lagging and rebar all stay
    ''' zero.
    ''' </summary>
    Public Sub Calculate_Wall_Quantities(ByRef W As Wall,
                                         ByRef SC As StageCost,
                                         ByRef C As COST,
                                         ByRef B As Boring,
                                         ByRef PerLength As Boolean,
                                         ByRef MyI As ProjectInformation,
                                         ByRef Hexc As Double,
                                         ByRef R As RT_Wall,
                                         ByRef WallLength As Double,
                                         ByVal OptConsiderAsSecondary As Boolean,
                                         ByRef OptUseUserLength As Boolean,
                                         ByRef UserLength As Double,
                                         ByRef Wi As WallInstance,
                                         ByRef P3 As Project3D_Deep)
        Dim UnitSystem As Integer = MyI.UnitSystem
        'IMPERIAL (1) SI (2) UNIT SYSTEMS
        Dim TotalVolume, Llength As Double
        Dim Abbot As Double = 0
        Dim I, J As Integer
        Dim ConvLD As Double = (MyI.ConvLD) 'Feet to meter
        Dim ConvDX2 As Double = (MyI.ConvDX) ^ 2 'INCH2 TO MM2
        ' MASS_STEEL * UW_Steel is the weight factor applied to every steel volume below: 7850 /
        ' 1000 = 7.85 in SI, and 490 * 0.5 / 1000 = 0.245 when UnitSystem is 1.
        Dim UW_Steel As Double = 1 / 1000
        Dim MASS_STEEL = 7850
        If MyI.UnitSystem = 1 Then
            UW_Steel = 0.5 / 1000
            MASS_STEEL = 490
        End If

        Dim A_SP_LAG, A_SHP As Double
        Dim L_SHP As Double

        A_SHP = 0
        L_SHP = 0
        Dim LL As Double = 1

        ' Llength is the total beam steel length and Abbot the total pile length, both per unit
        ' run before LL is applied; for example WallLength 10 with spacing W.S 2.5 gives 4.
        ' Reinforced piles carry no beam, so Llength is 0 while Abbot still counts the pile.
        Select Case W.WallType

            Case 0 'SOLDIER PILE
                Abbot = WallLength / W.S
                If W.UseReinforcement = False Then
                    Llength = WallLength / W.S
                Else
                    Llength = 0
                End If
                A_SP_LAG = Hexc


            Case 7 'REGION
                Llength = 0

            Case 1, 8, 9 'SHEET PILE
                Llength = 0
                A_SHP = WallLength
                L_SHP = WallLength

            Case 2 'SCP
                ' Type 2 counts two piles per spacing, so both its pile length here and its
                ' concrete volume below are doubled.
                Abbot = 2 * WallLength / W.S
                If W.UseReinforcement = False Then
                    Llength = WallLength / W.S
                Else
                    Llength = 0
                End If

            Case 3 'SCP
                Abbot = WallLength / W.S
                If W.UseReinforcement = False Then
                    Llength = WallLength / W.S
                Else
                    Llength = 0
                End If

            Case 4 'SLURRY WALL
                Llength = 0

            Case 5 'CONC WELL
                Abbot = WallLength / W.S
                Llength = WallLength / W.S

            Case 6 'COMBINED WALL -GET THE VALUES FOR THE INDIVIDUAL COMPONENT

        End Select

        'transfer units
        If PerLength Then LL = C.Exc_L
        ' The user length is applied after the per-length setting, so it takes priority over
        ' C.Exc_L.
        If OptUseUserLength = True Then
            LL = UserLength
        End If
        Llength *= LL

        Abbot *= LL
        L_SHP *= LL
        A_SP_LAG *= LL
        ' The lagging area is Hexc times LL, and it is nonzero only for soldier piles because only
        ' case 0 sets A_SP_LAG.
        SC.Qwall_Lagging_A = A_SP_LAG
        'QUANTITIES
        SC.Qwall_Steel_L = Llength
        SC.Qwall_Lpile = Abbot

        'converted units for weight
        TotalVolume = Llength * W.Beam.A * ConvDX2 * MASS_STEEL * UW_Steel
        ' Beam weight is total beam length × section area × ConvDX2 × weight factor, and a double
        ' channel doubles it.
        If W.UseDoubleChannel Then
            TotalVolume *= 2
        End If

        SC.Qwall_Steel_W = TotalVolume


        ' Sheet weight uses W.Sheet.A, and types 8 and 9 overwrite it with the combined or
        ' box-equivalent sheet area. For other types A_SHP is 0, so the result is 0.
        TotalVolume = W.Sheet.A * A_SHP * LL * ConvDX2 * MASS_STEEL * UW_Steel

        If W.WallType = 8 Then '
            TotalVolume = W.CombinedSheet.A * A_SHP * LL * ConvDX2 * MASS_STEEL * UW_Steel
        End If
        If W.WallType = 9 Then
            TotalVolume = W.MyBoxSheet.SheetEquivalent.A * A_SHP * LL * ConvDX2 * MASS_STEEL * UW_Steel
        End If

        SC.Qwall_Sheet_W = TotalVolume

        Dim ADia As Double
        Dim PWAllA As Double = 0
        Dim PWAllTrench_R, PWallTrench_S As Double
        PWallTrench_S = 0
        PWAllTrench_R = 0

        ' ADia is concrete volume per unit run, computed as circle area π·W²/4 times WallLength
        ' divided by spacing; for example W 0.6, WallLength 10 and S 2 give 0.2827 × 10 / 2 ≈
        ' 1.41. Types 4 and 5 instead set PWAllA = WallLength × thickness W. ADia stays 0 for
        ' cases that never assign it, including type 5.
        Select Case W.WallType
            Case 0
                If W.UseReinforcement = False Then
                    If C.C_WALL.SP_Type = 0 Then 'W-section
                        ADia = 0
                    ElseIf C.C_WALL.SP_Type = 1 Then ' round pile
                        ADia = Math.PI * (W.W ^ 2 / 4) * WallLength
                        ADia *= 1 / W.S
                    End If
                    ' A soldier pile whose drilled diameter W.W exceeds the beam depth is counted
                    ' as concrete-encased whatever SP_Type says. Both values are compared after
                    ' conversion with ConvDX and rounding to 2 decimals.
                    If Math.Round(W.W, 2) > Math.Round(W.Beam.D * P3.GeneralInfo.ConvDX, 2) Then ' the used beam is the largest
                        ADia = Math.PI * (W.W ^ 2 / 4) * WallLength
                        ADia *= 1 / W.S
                    End If
                Else ' this is a reinforcement pile using reinforcing circular concrete piles
                    ADia = Math.PI * (W.W ^ 2 / 4) * WallLength
                    ADia *= 1 / W.S
                End If

            Case 1, 8
                ADia = 0
            Case 2 'CSP
                ADia = Math.PI * (W.W ^ 2 / 4) * WallLength
                ADia *= 2 / W.S
            Case 3 'SCP
                ADia = Math.PI * (W.W ^ 2 / 4) * WallLength
                ADia *= 1 / W.S

            Case 4 'S.W
                ADia = 0 '
                PWAllA = WallLength * W.W

                ' The rock part of the trench is the rock length from L_ROCK_WALL times the
                ' thickness, and the soil part is the remainder. For example W 0.8, WallLength 12
                ' and 5 of rock give 9.6 total, 4.0 rock and 5.6 soil.
                TotalVolume = L_ROCK_WALL(Wi, B, MyI, P3)
                PWAllTrench_R = W.W * TotalVolume  'ALLOCATION OF VOLUMES
                PWallTrench_S = PWAllA - PWAllTrench_R

            Case 5 'CPW
                PWAllA = WallLength * W.W

                TotalVolume = L_ROCK_WALL(Wi, B, MyI, P3)
                PWAllTrench_R = W.W * TotalVolume  'ALLOCATION OF VOLUMES
                PWallTrench_S = PWAllA - PWAllTrench_R

            Case 7 'REGION

                Try
                    ' The region's concrete area comes from its outline points, and any exception
                    ' leaves ADia at its default of 0.
                    TotalVolume = Mod_Math.Region_Area(R.x, R.y, True) 'mm2
                    ADia = TotalVolume
                Catch ex As Exception

                End Try

        End Select
        'adjust for per foot width
        ADia *= LL
        ' Every concrete and trench volume is scaled by LL and then by the overexcavation
        ' percentage; for example SW_Over 10 makes each one 1.1 times larger.
        PWAllA *= LL
        PWAllTrench_R *= LL
        PWallTrench_S *= LL
        '
        '
        'CORRECT VOLUME'Add the Overexcavation factor
        ADia *= (1 + C.C_WALL.SW_Over / 100)
        PWAllA *= (1 + C.C_WALL.SW_Over / 100)
        PWallTrench_S *= (1 + C.C_WALL.SW_Over / 100)
        PWAllTrench_R *= (1 + C.C_WALL.SW_Over / 100)
        ' With UnitSystem 1 the volumes are divided by 27 (cubic feet per cubic yard), and SI
        ' volumes are left unchanged.
        Select Case UnitSystem
            Case 1
                ADia *= (1 / 27)
                PWAllA *= (1 / 27)
                PWAllTrench_R *= 1 / 27
                PWallTrench_S *= (1 / 27)
            Case 2

        End Select
        'IF OPTION OBSTRUCTION IS selected, then don't account for the concrete square cells
        If OptConsiderAsSecondary Then
            ' For a secondary wall only the tremie and trench volumes are cleared, while the pile
            ' concrete volume ADia is kept.
            PWAllA = 0
            PWAllTrench_R = 0
            PWallTrench_S = 0

        End If


        SC.Qwall_Conc_V = ADia
        SC.Qwall_Tremie_V = PWAllA
        SC.Qwall_Tremie_Vrock = PWAllTrench_R
        SC.Qwall_Tremie_Vsoil = PWallTrench_S

        'Calculate rebar available
        'STATIC REINFORCEMENT
        Dim A0, A_BREL, RebarLength As Double
        ' RebarLength starts at the wall length, and A_BREL holds the rebar area per unit run.
        RebarLength = WallLength
        A0 = 0
        Select Case W.WallType

            Case 0 'SOLDIER PILE

                If W.UseReinforcement = False Then

                    A_BREL = 0
                Else
                    If W.UsePlainConcrete = False Then
                        ' A reinforced pile that is not plain concrete takes the top Ast of the
                        ' first diaphragm section, times C_SLB.Mties.
                        A_BREL = W.Diaphragm(0).RStop(0).Ast * C.C_SLB.Mties
                    Else
                        A_BREL = 0
                    End If
                End If

            Case 1, 8 'SHEET PILE

                A_BREL = 0
            Case 2 '

                If W.UseReinforcement = False Then
                    A_BREL = 0
                Else
                    If W.UsePlainConcrete = False Then
                        A_BREL = W.Diaphragm(0).RStop(0).Ast * C.C_SLB.Mties
                    Else
                        A_BREL = 0
                    End If
                End If


            Case 3 'SCP

                If W.UseReinforcement = False Then

                    A_BREL = 0
                Else
                    If W.UsePlainConcrete = False Then
                        A_BREL = W.Diaphragm(0).RStop(0).Ast * C.C_SLB.Mties
                    Else
                        A_BREL = 0
                    End If
                End If


            Case 4 'SLURRY WALL

                ' For a slurry wall the top and bottom Ast are added, multiplied by
                ' SW_RebarMatMultiplier, and divided by the spacing W.S.
                A_BREL = (W.Diaphragm(0).RSbot(0).Ast + W.Diaphragm(0).RStop(0).Ast) * C.C_WALL.SW_RebarMatMultiplier
                A_BREL = A_BREL / (W.S)

            Case 5 'CONC WELL

                A_BREL = 0

            Case 7 'REGION
                Try
                    ' For region walls, each used rebar set adds Ast × ConvLD / spacing, and a
                    ' zero spacing adds nothing. Each used set also lengthens RebarLength by the
                    ' straight distance between its first and last points; for example (0,0) to
                    ' (3,4) adds 5. The shrinkage steel REB_ShrinkAS is then spread over the final
                    ' RebarLength, and an exception keeps the sums made so far.
                    For I = 0 To R.RebarSets.Count - 1
                        If R.REB_Use(I) Then
                            If R.REB_S(I) <> 0 Then
                                A_BREL += (R.REB_Ast(I) * ConvLD / R.REB_S(I))
                            End If
                            'jlast point
                            J = R.RL(I).xp.GetUpperBound(0)
                            RebarLength += Math.Sqrt((R.RL(I).xp(J) - R.RL(I).xp(0)) ^ 2 + (R.RL(I).yp(J) - R.RL(I).yp(0)) ^ 2)
                        End If
                    Next
                    A_BREL += R.REB_ShrinkAS / RebarLength
                Catch ex As Exception

                End Try

        End Select

        ' Rebar weight is area × ConvDX2 × RebarLength × LL × weight factor.
        A_BREL *= ConvDX2
        'Tranform to mass
        A0 = A_BREL * RebarLength * LL * MASS_STEEL * UW_Steel
        SC.Qwall_Rebar_W = A0

    End Sub
    ''' <summary>
    ''' Returns the part of wall W, from W.Top down to W.Top - W.L, that lies in boring layers whose
    ''' soil type is 5. Layers are indexed from 1, and layer K spans from its EL down to the next
    ''' layer's EL, with the last layer reaching down to MyI.Bottom. One test handles a layer that
    ''' straddles the wall top and the other a layer whose top lies inside the wall. Both stop at
    ''' the layer bottom or the wall bottom, whichever is higher; for example Top 0, L 10 and rock
    ''' from -4 to -15 give -4 - max(-15, -10) = 6. A boring with no layers returns 0.
    ''' </summary>
    Public Function L_ROCK_WALL(ByRef W As WallInstance, ByRef B As Boring, ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep) As Double

        Dim N, K As Integer
        Dim yicheck, yiCHECK1, LROCK As Double

        LROCK = 0
        N = B.Nlayers '
        ' A single layer is handled exactly like the last layer, running from its EL down to
        ' MyI.Bottom.
        If N = 1 Then
            K = 1
            If P3.Soils(B.MyLayers(K).LayerIndx).SoilType = 5 Then
                yicheck = B.MyLayers(K).EL
                yiCHECK1 = MyI.Bottom
                If yicheck >= W.Top And yiCHECK1 < W.Top Then
                    LROCK = LROCK + (W.Top - Math.Max(yiCHECK1, (W.Top - W.L)))
                End If
                If yicheck < W.Top And yicheck > (W.Top - W.L) Then
                    LROCK = LROCK + (yicheck - Math.Max(yiCHECK1, (W.Top - W.L)))
                End If
            End If
        End If
        '

        If N > 1 Then
            For K = 1 To N - 1
                ' A layer lying wholly above the wall top, or wholly at or below the wall bottom,
                ' passes neither test and adds nothing.
                If P3.Soils(B.MyLayers(K).LayerIndx).SoilType = 5 Then
                    yicheck = B.MyLayers(K).EL
                    yiCHECK1 = B.MyLayers(K + 1).EL
                    If yicheck >= W.Top And yiCHECK1 < W.Top Then
                        LROCK = LROCK + (W.Top - Math.Max(yiCHECK1, W.Top - W.L))
                    End If
                    If yicheck < W.Top And yicheck > (W.Top - W.L) Then
                        LROCK = LROCK + (yicheck - Math.Max(yiCHECK1, (W.Top - W.L)))
                    End If
                End If
            Next
            K = N
            If P3.Soils(B.MyLayers(K).LayerIndx).SoilType = 5 Then
                yicheck = B.MyLayers(K).EL
                yiCHECK1 = MyI.Bottom
                If yicheck >= W.Top And yiCHECK1 < W.Top Then
                    LROCK = LROCK + (W.Top - Math.Max(yiCHECK1, (W.Top - W.L)))
                End If
                If yicheck < W.Top And yicheck > (W.Top - W.L) Then
                    LROCK = LROCK + (yicheck - Math.Max(yiCHECK1, (W.Top - W.L)))
                End If
            End If

        End If

        Return LROCK
    End Function
    ''' <summary>
    ''' Uses the same rock-overlap measure as L_ROCK_WALL, but for explicit top and bottom
    ''' elevations instead of a wall instance; for example Wtop 5, Wbot -5 and a rock layer from 10
    ''' down to 0 give 5 - max(0, -5) = 5.
    ''' </summary>
    Public Function L_ROCK_WALLitem(ByRef B As Boring, ByRef MyI As ProjectInformation, ByRef Wtop As Double, ByRef Wbot As Double, ByRef P3 As Project3D_Deep) As Double

        Dim N, K As Integer
        Dim yicheck, yiCHECK1, LROCK As Double

        LROCK = 0
        N = B.Nlayers '
        If N = 1 Then
            K = 1
            If P3.Soils(B.MyLayers(K).LayerIndx).SoilType = 5 Then
                yicheck = B.MyLayers(K).EL
                yiCHECK1 = MyI.Bottom
                If yicheck >= Wtop And yiCHECK1 < Wtop Then
                    LROCK = LROCK + (Wtop - Math.Max(yiCHECK1, Wbot))
                End If
                If yicheck < Wtop And yicheck > Wbot Then
                    LROCK = LROCK + (yicheck - Math.Max(yiCHECK1, Wbot))
                End If
            End If
        End If
        '
        If N > 1 Then
            For K = 1 To N - 1
                If P3.Soils(B.MyLayers(K).LayerIndx).SoilType = 5 Then
                    '
                    yicheck = B.MyLayers(K).EL
                    yiCHECK1 = B.MyLayers(K + 1).EL
                    If yicheck >= Wtop And yiCHECK1 < Wtop Then
                        LROCK = LROCK + (Wtop - Math.Max(yiCHECK1, Wbot))
                    End If
                    If yicheck < Wtop And yicheck > Wbot Then
                        LROCK = LROCK + (yicheck - Math.Max(yiCHECK1, Wbot))
                    End If
                    '
                End If
            Next
            K = N
            If P3.Soils(B.MyLayers(K).LayerIndx).SoilType = 5 Then
                yicheck = B.MyLayers(K).EL
                yiCHECK1 = MyI.Bottom
                If yicheck >= Wtop And yiCHECK1 < Wtop Then
                    LROCK = LROCK + (Wtop - Math.Max(yiCHECK1, Wbot))
                End If
                If yicheck < Wtop And yicheck > Wbot Then
                    LROCK = LROCK + (yicheck - Math.Max(yiCHECK1, Wbot))
                End If
            End If

        End If

        Return LROCK

    End Function
    ''' <summary>
    ''' Costs a wall for stage MyN: it takes the lagging height from that stage, computes quantities
    ''' with C.Use_Length deciding the per-length scaling, and then prices them. The costing length
    ''' is UserLength when OptUseUserLength is set, matching the LL chosen inside
    ''' Calculate_Wall_Quantities.
    ''' </summary>
    Public Sub CostCalc_Wall(ByVal Minst As Double,
                             ByVal Mmat As Double,
                             ByRef W As Wall,
                             ByRef C As COST,
                             ByRef SC As StageCost,
                             ByRef ST As List(Of Stage),
                             ByRef MyN As Integer,
                             ByRef B As Boring,
                             ByRef myI As ProjectInformation,
                             ByRef R As RT_Wall,
                             ByRef OptConsiderAsSecondary As Boolean,
                             ByRef OptUseUserLength As Boolean,
                             ByRef UserLength As Double,
                             ByRef Wres As WallResults, ByRef WallLength As Double, ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep)

        Dim LaggingHeight As Double
        Dim Length As Double
        LaggingHeight = COST_CalculateLaggingHeight(MyN, Wres, ST(MyN))
        Calculate_Wall_Quantities(W, SC, C, B, C.Use_Length, myI, LaggingHeight, R, WallLength, OptConsiderAsSecondary, OptUseUserLength, UserLength, MyWi, P3)


        Length = WallLength

        If OptUseUserLength Then
            Length = UserLength
        End If
        CalculateIndividualWallCosts(Minst, Mmat, W, C, SC, myI, R, OptConsiderAsSecondary, Length)

    End Sub
    ''' <summary>
    ''' Prices the quantities already stored on SC, with Mmat scaling the material costs and Minst
    ''' the installation costs. WallLength here is used only for the size factors.
    ''' </summary>
    Public Sub CalculateIndividualWallCosts(
        ByVal Minst As Double,
        ByVal Mmat As Double,
        ByRef W As Wall,
        ByRef C As COST,
        ByRef SC As StageCost,
        ByRef myI As ProjectInformation,
        ByRef R As RT_Wall,
        ByRef OptWallIsSecondary As Boolean,
        ByRef WallLength As Double)

        'transform to dollars
        Dim M_Obstruct As Double
        Dim PCost As Double
        Dim Section_Diameter As Double
        Dim Cost As Double
        Dim SectionSize_Exponent As Double
        Dim Section_Factor_LIMIT_MAX_1 As Double

        SectionSize_Exponent = C.C_WALL.m
        Section_Factor_LIMIT_MAX_1 = C.C_WALL.f
        ' Convstress rescales the 42 threshold into the current stress units, and it is exactly 1
        ' when UnitSystem is 1.
        Dim Convstress As Double = MOD_UnitConversions.UnitConvert(0).E / MOD_UnitConversions.UnitConvert(myI.UnitSystem - 1).E
        Select Case myI.UnitSystem
            Case 1

                ' Steel with a yield strength up to 42 is priced at Steel_C_36, and anything above
                ' at Steel_C_50.
                If W.FySteel <= (42) Then
                    Cost = C.C_STR.Steel_C_36
                Else
                    Cost = (C.C_STR.Steel_C_50)
                End If

            Case Else
                If W.FySteel <= (42 * Convstress) Then
                    Cost = C.C_STR.Steel_C_36
                Else
                    Cost = (C.C_STR.Steel_C_50)
                End If
        End Select


        'convert to SC
        SC.Cwall_MAT_Steel = SC.Qwall_Steel_W * Cost
        SC.Cwall_MAT_Steel *= (Mmat)
        SC.Cwall_MAT_Sheet = SC.Qwall_Sheet_W * C.C_WALL.SHP_MAT(C.C_WALL.SHP_Type)

        SC.Cwall_MAT_Sheet *= Mmat
        SC.Cwall_MAT_Conc = (SC.Qwall_Conc_V * C.C_SLB.C_MAT)
        SC.Cwall_MAT_Conc *= Mmat
        SC.Cwall_MAT_Tremie = (SC.Qwall_Tremie_V * C.C_WALL.SW_Tremie_MAT)
        SC.Cwall_MAT_Rebar = (SC.Qwall_Rebar_W * C.C_SLB.R_MAT)
        SC.Cwall_MAT_Lagging = (SC.Qwall_Lagging_A * C.C_WALL.SP_Lagging_M)
        SC.Cwall_MAT_Lagging *= (Mmat)
        'INSTALLATION COSTS
        M_Obstruct = 1

        ' A secondary wall prices steel by weight at the general structural install rate and
        ' concrete at the slab install rate. It skips the obstruction multiplier, the per-type
        ' rates and the steel size factor. A main wall prices installation per installed length by
        ' type, and types other than 0, 2 and 3 get no steel installation cost.
        If OptWallIsSecondary Then
            'STEEL VOLUME
            Cost = SC.Qwall_Steel_W * (C.C_STR.INST)
            'CONCRETE COSTS
            SC.Cwall_INST_Conc = SC.Qwall_Conc_V * C.C_SLB.C_INST
        Else
            If C.C_WALL.Use_M_Obstruct Then
                M_Obstruct = C.C_WALL.M_Obstruct
            End If

            If W.WallType = 0 Then
                If W.UseReinforcement = False Then
                    Cost = SC.Qwall_Steel_L * C.C_WALL.SP_INST(C.C_WALL.SP_Type)
                Else ' this is a reinforced pile
                    Cost = SC.Qwall_Lpile * C.C_WALL.SP_INST(1)

                End If

            ElseIf W.WallType = 2 Then
                If W.UseReinforcement = False Then
                    Cost = SC.Qwall_Steel_L * C.C_WALL.SCP_INST(1)

                Else ' this is a reinforced pile
                    Cost = (SC.Qwall_Lpile * C.C_WALL.SCP_INST(1))

                End If

            ElseIf W.WallType = 3 Then
                If W.UseReinforcement = False Then
                    Cost = SC.Qwall_Steel_L * C.C_WALL.SCP_INST(0)


                Else ' this is a reinforced pile
                    Cost = (SC.Qwall_Lpile * C.C_WALL.SCP_INST(0))

                End If

            Else 'do nothing for all the other types

                Cost = 0

            End If
        End If
        SC.Cwall_INST_Steel = Cost

        ' The size factor is PCost = f × (D / standard D)^m; for example f 1, m 0.5, Beam.D 24 and
        ' SP_ST_D 12 give about 1.41. Types 2 and 3 first multiply W.W by 12 or 100 depending on
        ' the unit system. DoNotAllowLessThan1 raises the result to at least 1.
        If C.C_WALL.Use_SizeFactors = True And OptWallIsSecondary = False Then
            Select Case W.WallType
                Case 0 'soldier pile: use web depth:
                    Section_Diameter = W.Beam.D
                    PCost = Section_Factor_LIMIT_MAX_1 * (Section_Diameter / C.C_WALL.SP_ST_D) ^ (SectionSize_Exponent)


                Case 1 'combined shoring pile: use length
                    Section_Diameter = WallLength
                    PCost = Section_Factor_LIMIT_MAX_1 * (Section_Diameter / C.C_WALL.SHP_ST_D) ^ SectionSize_Exponent

                Case 2
                    If myI.UnitSystem = 1 Then Section_Diameter = W.W * 12
                    If myI.UnitSystem = 2 Then Section_Diameter = W.W * 100

                    PCost = Section_Factor_LIMIT_MAX_1 * (Section_Diameter / C.C_WALL.SCP_ST_D) ^ (SectionSize_Exponent)

                Case 3
                    If myI.UnitSystem = 1 Then Section_Diameter = W.W * 12
                    If myI.UnitSystem = 2 Then Section_Diameter = W.W * 100

                    PCost = Section_Factor_LIMIT_MAX_1 * (Section_Diameter / C.C_WALL.SCP_ST_D) ^ (SectionSize_Exponent)

                Case 4 'sheet pile: use length
                    Section_Diameter = WallLength
                    PCost = Section_Factor_LIMIT_MAX_1 * (Section_Diameter / C.C_WALL.SW_ST_D) ^ SectionSize_Exponent

                Case 5 'sheet pile: use length
                    Section_Diameter = WallLength
                    PCost = Section_Factor_LIMIT_MAX_1 * (Section_Diameter / C.C_WALL.SW_ST_D) ^ SectionSize_Exponent

                Case 7
                    Section_Diameter = WallLength
                    PCost = Section_Factor_LIMIT_MAX_1 * (Section_Diameter / C.C_WALL.SW_ST_D) ^ SectionSize_Exponent

            End Select
            If C.C_WALL.DoNotAllowLessThan1 Then
                PCost = Math.Max(1, PCost)
            End If
            SC.Cwall_INST_Steel *= PCost
        End If

        SC.Cwall_INST_Steel *= (Minst * M_Obstruct)

        ' For main soldier piles that have concrete, concrete installation uses the tremie rate
        ' times Minst and replaces whatever SC held.
        If W.WallType = 0 And (OptWallIsSecondary = False) Then
            If SC.Qwall_Conc_V > 0 Then
                SC.Cwall_INST_Conc = SC.Qwall_Conc_V * Minst * C.C_WALL.SW_Tremie_INST
            End If
        End If

        ' Sheet installation gets its size factor against SHP_ST_D and the obstruction multiplier
        ' even for secondary walls.
        SC.Cwall_INST_Sheet = SC.Qwall_Sheet_W * C.C_WALL.SHP_INST(C.C_WALL.SHP_Type)
        If C.C_WALL.Use_SizeFactors Then
            Section_Diameter = WallLength

            PCost = Section_Factor_LIMIT_MAX_1 * (Section_Diameter / C.C_WALL.SHP_ST_D) ^ (SectionSize_Exponent)
            If C.C_WALL.DoNotAllowLessThan1 Then
                PCost = Math.Max(1, PCost)
            End If
            SC.Cwall_INST_Sheet *= PCost
        End If
        SC.Cwall_INST_Sheet *= (Minst * M_Obstruct)

        ' Rebar installation on a main wall is scaled by SW_M_R and by a size factor against
        ' SW_ST_D, while a secondary wall uses the base rate only.
        If OptWallIsSecondary = False Then
            SC.Cwall_INST_Rebar = (SC.Qwall_Rebar_W * C.C_SLB.R_INST) * C.C_WALL.SW_M_R
        Else
            SC.Cwall_INST_Rebar = (SC.Qwall_Rebar_W * C.C_SLB.R_INST)
        End If
        If C.C_WALL.Use_SizeFactors And OptWallIsSecondary = False Then
            Section_Diameter = WallLength
            PCost = Section_Factor_LIMIT_MAX_1 * (Section_Diameter / C.C_WALL.SW_ST_D) ^ (SectionSize_Exponent)
            If C.C_WALL.DoNotAllowLessThan1 Then
                PCost = Math.Max(1, PCost)
            End If
            SC.Cwall_INST_Rebar *= (PCost)
        End If
        '
        SC.Cwall_INST_Rebar *= Minst
        '

        SC.Cwall_INST_TrenchRock = (SC.Qwall_Tremie_Vrock * C.C_WALL.SW_Trench_ROCK)
        SC.Cwall_INST_TrenchSoil = (SC.Qwall_Tremie_Vsoil * C.C_WALL.SW_Trench_SOIL)

        ' The rock and soil trench costs share one size factor, then each is multiplied by Minst
        ' and the obstruction multiplier, and their sum becomes Cwall_INST_Trench.
        If C.C_WALL.Use_SizeFactors Then
            Section_Diameter = WallLength
            PCost = Section_Factor_LIMIT_MAX_1 * (Section_Diameter / C.C_WALL.SW_ST_D) ^ (SectionSize_Exponent)
            If C.C_WALL.DoNotAllowLessThan1 Then
                PCost = Math.Max(1, PCost)
            End If
            SC.Cwall_INST_TrenchRock *= PCost
            SC.Cwall_INST_TrenchSoil *= PCost
        End If

        SC.Cwall_INST_Tremie = (SC.Qwall_Tremie_V * C.C_WALL.SW_Tremie_INST) * Minst

        SC.Cwall_INST_TrenchRock *= (Minst * M_Obstruct)
        SC.Cwall_INST_TrenchSoil *= (Minst * M_Obstruct)

        SC.Cwall_INST_Trench = SC.Cwall_INST_TrenchRock + SC.Cwall_INST_TrenchSoil
        SC.Cwall_INST_Lagging = (SC.Qwall_Lagging_A * C.C_WALL.SP_Lagging_I)
        SC.Cwall_INST_Lagging *= (Minst)
        'Calculate total capital costs and add it up
        Cost = SC.Cwall_MAT_Steel + SC.Cwall_MAT_Conc + SC.Cwall_MAT_Rebar + SC.Cwall_MAT_Sheet + SC.Cwall_MAT_Tremie + SC.Cwall_MAT_Lagging
        SC.Cwall_MAT = Cost
        Cost = SC.Cwall_INST_Steel + SC.Cwall_INST_Rebar + SC.Cwall_INST_Sheet + SC.Cwall_INST_Trench + SC.Cwall_INST_Lagging + SC.Cwall_INST_Tremie + SC.Cwall_INST_Conc
        SC.Cwall_INST = Cost
        ' The wall total is the material sum plus the installation sum, each built from the
        ' component fields set above.
        SC.Cwall = SC.Cwall_MAT + SC.Cwall_INST
    End Sub
    ''' <summary>
    ''' Prices one wall element for stage MyN into a fresh StageCost and adds it to SC, and returns
    ''' early if the element is inactive or its WallIndex differs from Windex. The section comes
    ''' from WallSections at WallProperty(MyN) and the length is Top - Bottom. The lagging height is
    ''' 0, so no lagging is counted.
    ''' </summary>
    Public Sub StageCost_WallElement(ByVal Minst As Double,
                                     ByVal Mmat As Double,
                                     ByRef W As WallElement,
                                     ByRef C As COST,
                                     ByRef SC As StageCost,
                                     ByRef ST As List(Of Stage),
                                     ByRef MyN As Integer,
                                     ByRef B As Boring,
                                     ByRef myI As ProjectInformation,
                                     ByRef Windex As Integer, ByRef DS As DesignSection, ByRef OptUseUserLength As Boolean,
                                     ByRef UserLength As Double, ByRef P3 As Project3D_Deep)

        If Not W.IsActive(MyN) Then Exit Sub
        If W.WallIndex <> Windex Then Exit Sub

        Dim LaggingHeight As Double
        Dim OptConsiderAsSecondary As Boolean
        Dim _SC As New StageCost
        'need to verify if this wall is `secondary because of obstruction`   or because of its intended structural strength
        'If the wall properties are different than the BID Params.ExcavationFEMWallIndex then consider it as a secondary element, else, consider it as the main structural element
        OptConsiderAsSecondary = W.IsSecondaryElement(DS, P3.WallSections)
        LaggingHeight = 0
        ' Quantities must be computed before costing because CalculateIndividualWallCosts reads
        ' the Qwall_ fields of _SC.
        Calculate_Wall_Quantities(P3.WallSections(W.WallProperty(MyN)), _SC, C, B, C.Use_Length, myI, LaggingHeight, P3.RT_WallSections(0), W.Top - W.Bottom, OptConsiderAsSecondary, OptUseUserLength, UserLength, DS.Staging(Windex).MyWall, P3)
        CalculateIndividualWallCosts(Minst, Mmat, P3.WallSections(W.WallProperty(MyN)), C, _SC, myI, P3.RT_WallSections(0), OptConsiderAsSecondary, W.Top - W.Bottom)
        'AddStagecostsforwalltotalcost sc
        AddStageCostsForWallToOverAllCosts(SC, _SC)

    End Sub
    ''' <summary>
    ''' Adds every quantity and cost field of C into SC, so SC accumulates across walls. Because the
    ''' MAT, INST and overall totals are summed as well, SC.Cwall stays equal to Cwall_MAT +
    ''' Cwall_INST whenever it was before.
    ''' </summary>
    Public Sub AddStageCostsForWallToOverAllCosts(ByRef SC As StageCost, ByRef C As StageCost)
        'leave costs in original units
        'accumulate costs
        SC.Qwall_Lagging_A += C.Qwall_Lagging_A
        SC.Qwall_Steel_L += C.Qwall_Steel_L
        SC.Qwall_Lpile += C.Qwall_Lpile
        'QUANTITIES
        SC.Qwall_Steel_W += C.Qwall_Steel_W
        SC.Qwall_Sheet_W += C.Qwall_Sheet_W
        SC.Qwall_Conc_V += C.Qwall_Conc_V
        SC.Qwall_Tremie_V += C.Qwall_Tremie_V
        SC.Qwall_Tremie_Vrock += C.Qwall_Tremie_Vrock
        SC.Qwall_Tremie_Vsoil += C.Qwall_Tremie_Vsoil
        SC.Qwall_Rebar_W += C.Qwall_Rebar_W

        'concvert into costs

        SC.Cwall_MAT_Steel += C.Cwall_MAT_Steel
        SC.Cwall_MAT_Sheet += C.Cwall_MAT_Sheet
        SC.Cwall_MAT_Conc += C.Cwall_MAT_Conc

        SC.Cwall_MAT_Tremie += C.Cwall_MAT_Tremie

        SC.Cwall_MAT_Rebar += C.Cwall_MAT_Rebar

        SC.Cwall_MAT_Lagging += C.Cwall_MAT_Lagging


        SC.Cwall_INST_Steel += C.Cwall_INST_Steel
        SC.Cwall_INST_Sheet += C.Cwall_INST_Sheet
        SC.Cwall_INST_Rebar += C.Cwall_INST_Rebar
        SC.Cwall_INST_TrenchRock += C.Cwall_INST_TrenchRock
        SC.Cwall_INST_TrenchSoil += C.Cwall_INST_TrenchSoil
        SC.Cwall_INST_Tremie += C.Cwall_INST_Tremie
        SC.Cwall_INST_Trench += C.Cwall_INST_Trench
        SC.Cwall_INST_Lagging += C.Cwall_INST_Lagging
        SC.Cwall_INST_Conc += C.Cwall_INST_Conc
        'Calculate total capital costs and add it up

        SC.Cwall_MAT += C.Cwall_MAT
        SC.Cwall_INST += C.Cwall_INST
        SC.Cwall += C.Cwall
    End Sub
    ''' <summary>
    ''' Sums the costs of every wall element active at stage MyN into SC. Each element passes its
    ''' own WallIndex, so the index check in StageCost_WallElement always passes.
    ''' </summary>
    Public Sub Cost_AddAllWallElements(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef C As COST, ByRef SC As StageCost, ByVal Minst As Double, ByVal Mmat As Double, ByRef B As Boring, ByRef MyI As ProjectInformation, ByRef OptUseUserLength As Boolean, ByRef UserLength As Double, ByRef P3 As Project3D_Deep)


        If DS.WallElements.Count = 0 Then Exit Sub
        For I As Integer = 0 To DS.WallElements.Count - 1
            If DS.WallElements(I).IsActive(MyN) Then
                StageCost_WallElement(Minst, Mmat, DS.WallElements(I), C, SC, DS.Staging(0).S, MyN, B, MyI, DS.WallElements(I).WallIndex, DS, OptUseUserLength, UserLength, P3)
            End If
        Next


    End Sub
    ''' <summary>
    ''' The lagging height runs from the active wall top down to the stage excavation level and is
    ''' never negative. For example a top of 10 with level 2 gives 8, and level 12 gives 10 - 10 =
    ''' 0.
    ''' </summary>
    Public Function COST_CalculateLaggingHeight(ByRef MyN1 As Integer, ByRef W As WallResults, ByRef ST As Stage) As Double
        Dim EL_Cut_Before As Double
        Dim LaggingHeight As Double

        EL_Cut_Before = ST.GetExcavationLevel
        LaggingHeight = ST.WallTopActive - Math.Min(ST.WallTopActive, EL_Cut_Before)

        Return LaggingHeight

    End Function


#End Region

End Module
End Namespace
