' Turns per-pile, per-stage analysis results of a pile-capped footing into envelopes and printable
' tables. CalculatePileCapSummary walks every stage index of a Footing and every pile in it. It
' folds each pile's reported extremes into one overall summary and into one summary per stage, and
' copies the cap mesh extremes for each stage. It then calls SetPileCapOverallAxialCapacity, which
' sums pile capacities into group capacities per stage and keeps the governing values over active
' stages. GenerateStageSummary and GenerateStageOveralGroupCapacity read the per-stage summaries
' back as string grids, so CalculatePileCapSummary must run before them.
Imports DEEPEX2014.MOD_Footings
Imports DEEPEX2014.MOD_HelicalPileResults
Imports DEEPEX2014.MOD_LineLoading
Imports DEEPEX2014.MOD_UnitsSummary
Imports DEEPEX2014.MOD_XmlResults

Namespace DEEPEX2014
Partial Public Module MOD_PileCapResults


    Partial Public Class PileCapResults
        ''' <summary>
        ''' One entry per stage index once Reset has run; Reset(nST) gives indices 0 through nST.
        ''' </summary>
        Public RES() As LateralPileStagePYresults
        ''' <summary>
        ''' Envelope over all stages and piles, rebuilt by CalculatePileCapSummary; lateral
        ''' displacements, moments and shears are stored as magnitudes.
        ''' </summary>
        Public PileCapPileSummary As FootingPileSummary
        ''' <summary>
        ''' Per-stage envelopes indexed like F.IsActive; both generator functions read it, so
        ''' CalculatePileCapSummary must size it before they are called.
        ''' </summary>
        Public StageCapSummary() As FootingPileSummary
        ''' <summary>
        ''' Governing group capacities and reaction extremes across active stages, filled by
        ''' SetPileCapOverallAxialCapacity through the footing's RES.
        ''' </summary>
        Public CapSummaryResults As New PileCapCriticalResults
        Public WaveResults As New List(Of WaveResult)
        Public MyXML As New List(Of MyXML_Result)

        ''' <summary>
        ''' Cleared by Reset but not refilled there, unlike WaveResults and MyXML.
        ''' </summary>
        Public WaveUpliftRunTime As New List(Of LinearLoad)
        ''' <summary>
        ''' Prepares storage for nST + 1 stages (indices 0 to nST). RES is reallocated and earlier
        ''' entries are lost. WaveResults and MyXML each get exactly nST + 1 fresh items, so index i
        ''' matches stage i; for nST = 2 each list ends with three items.
        ''' </summary>
        Public Sub Reset(ByRef nST As Integer)
            ReDim RES(nST)
            WaveResults.Clear()
            WaveUpliftRunTime.Clear()
            MyXML.Clear()

            For i = 0 To nST
                WaveResults.Add(New WaveResult)
                MyXML.Add(New MyXML_Result)
            Next


        End Sub


        ''' <summary>
        ''' Builds the envelopes for footing F. For each stage index from 0 to the upper bound of
        ''' F.IsActive, active or not, and for each pile, it asks the pile for the min and max of a
        ''' quantity in that stage through the two scratch locals. It then folds the result into
        ''' both the overall summary and that stage's summary.
        ''' </summary>
        Public Sub CalculatePileCapSummary(ByRef F As Footing)

            ' The overall fields restart at zero before the envelope is folded in; the Math.Max
            ' folds below only ever raise them, so zero is also their floor.
            PileCapPileSummary.Vxmax = 0
            PileCapPileSummary.Vymax = 0
            PileCapPileSummary.Mxmax = 0
            PileCapPileSummary.Mymax = 0
            PileCapPileSummary.Mmax = 0
            PileCapPileSummary.Dxmax = 0
            PileCapPileSummary.Dymax = 0
            PileCapPileSummary.Dzmax = 0
            PileCapPileSummary.Dzmin = 0
            PileCapPileSummary.Vmax = 0
            PileCapPileSummary.Mmax = 0
            PileCapPileSummary.Dmax = 0


            PileCapPileSummary.Pmax = 0
            PileCapPileSummary.Pmin = 0

            ' n is the last stage index, so StageCapSummary gets n + 1 entries; ReDim replaces the
            ' previous per-stage summaries, so each stage envelope starts from default values on
            ' every call.
            Dim n = F.IsActive.GetUpperBound(0)
            ReDim StageCapSummary(n)

            Dim Dx1, Dx2, Dy1, Dy2, Mx1, Mx2, My1, My2, Mmax, Vx1, Vx2, Vy1, Vy2 As Double
            Dim Pmax, Pmin As Double
            For i2 = 0 To n
                For Each fpil In F.Piles

                    ' Magnitudes are compared, so a pile swinging from -12 to +8 contributes 12 to
                    ' Dxmax.
                    fpil.MyPile.ReturnMaxMinDX(i2, Dx1, Dx2, fpil.MyPile.MyRes.StressPoints(i2))
                    PileCapPileSummary.Dxmax = Math.Max(PileCapPileSummary.Dxmax, Math.Max(Math.Abs(Dx1), Math.Abs(Dx2)))
                    StageCapSummary(i2).Dxmax = Math.Max(StageCapSummary(i2).Dxmax, Math.Max(Math.Abs(Dx1), Math.Abs(Dx2)))


                    fpil.MyPile.ReturnMaxMinDy(i2, Dy1, Dy2, fpil.MyPile.MyRes.StressPoints(i2))
                    PileCapPileSummary.Dymax = Math.Max(PileCapPileSummary.Dymax, Math.Max(Math.Abs(Dy1), Math.Abs(Dy2)))
                    StageCapSummary(i2).Dymax = Math.Max(StageCapSummary(i2).Dymax, Math.Max(Math.Abs(Dy1), Math.Abs(Dy2)))

                    ' Called with False here and again with True further down; the False results
                    ' feed Mxmax and Mymax, while the True results feed MxMaxCap and MyMaxCap.
                    fpil.MyPile.ReturnMaxMinMomentXXbase(i2, Mx1, Mx2, fpil.MyPile.MyRes.StressPoints(i2), False)
                    PileCapPileSummary.Mxmax = Math.Max(PileCapPileSummary.Mxmax, Math.Max(Math.Abs(Mx1), Math.Abs(Mx2)))
                    StageCapSummary(i2).Mxmax = Math.Max(StageCapSummary(i2).Mxmax, Math.Max(Math.Abs(Mx1), Math.Abs(Mx2)))

                    ' The combined moment comes back as a single value and is folded in without
                    ' Math.Abs, unlike the directional moments.
                    fpil.MyPile.ReturnMaxMomentXXComb(i2, Mmax, fpil.MyPile.MyRes.StressPoints(i2))
                    PileCapPileSummary.Mmax = Math.Max(PileCapPileSummary.Mmax, Mmax)
                    StageCapSummary(i2).Mmax = Math.Max(StageCapSummary(i2).Mmax, Mmax)


                    fpil.MyPile.ReturnMaxMinMomentYY(i2, My1, My2, fpil.MyPile.MyRes.StressPoints(i2), False)
                    PileCapPileSummary.Mymax = Math.Max(PileCapPileSummary.Mymax, Math.Max(Math.Abs(My1), Math.Abs(My2)))
                    StageCapSummary(i2).Mymax = Math.Max(StageCapSummary(i2).Mymax, Math.Max(Math.Abs(My1), Math.Abs(My2)))


                    fpil.MyPile.ReturnMaxMinMomentXXbase(i2, Mx1, Mx2, fpil.MyPile.MyRes.StressPoints(i2), True)
                    PileCapPileSummary.MxMaxCap = Math.Max(PileCapPileSummary.MxMaxCap, Math.Max(Math.Abs(Mx1), Math.Abs(Mx2)))
                    StageCapSummary(i2).MxMaxCap = Math.Max(StageCapSummary(i2).MxMaxCap, Math.Max(Math.Abs(Mx1), Math.Abs(Mx2)))

                    fpil.MyPile.ReturnMaxMinMomentYY(i2, My1, My2, fpil.MyPile.MyRes.StressPoints(i2), True)
                    PileCapPileSummary.MyMaxCap = Math.Max(PileCapPileSummary.MyMaxCap, Math.Max(Math.Abs(My1), Math.Abs(My2)))
                    StageCapSummary(i2).MyMaxCap = Math.Max(StageCapSummary(i2).MyMaxCap, Math.Max(Math.Abs(My1), Math.Abs(My2)))


                    fpil.MyPile.ReturnMaxMinShear(i2, Vx1, Vx2, fpil.MyPile.MyRes.StressPoints(i2), False)
                    PileCapPileSummary.Vxmax = Math.Max(PileCapPileSummary.Vxmax, Math.Max(Math.Abs(Vx1), Math.Abs(Vx2)))
                    StageCapSummary(i2).Vxmax = Math.Max(StageCapSummary(i2).Vxmax, Math.Max(Math.Abs(Vx1), Math.Abs(Vx2)))


                    fpil.MyPile.ReturnMaxMinShearYY(i2, Vy1, Vy2, fpil.MyPile.MyRes.StressPoints(i2))
                    PileCapPileSummary.Vymax = Math.Max(PileCapPileSummary.Vymax, Math.Max(Math.Abs(Vy1), Math.Abs(Vy2)))
                    StageCapSummary(i2).Vymax = Math.Max(StageCapSummary(i2).Vymax, Math.Max(Math.Abs(Vy1), Math.Abs(Vy2)))

                    ' The overall Pmax takes the larger magnitude of both axial extremes, so
                    ' outputs 40 and -55 give 55. The stage fields keep signs, and because a stage
                    ' starts at zero its Pmax never drops below 0 and its Pmin never rises above
                    ' 0.
                    fpil.MyPile.ReturnMaxMinP(i2, Pmax, Pmin, fpil.MyPile.MyRes.StressPoints(i2), False)
                    PileCapPileSummary.Pmax = Math.Max(PileCapPileSummary.Pmax, Math.Max(Math.Abs(Pmax), Math.Abs(Pmin)))
                    StageCapSummary(i2).Pmax = Math.Max(StageCapSummary(i2).Pmax, Pmin)
                    StageCapSummary(i2).Pmin = Math.Min(StageCapSummary(i2).Pmin, Pmax)


                    ' Vertical movement is read, signed, from the first PY result of the pile's
                    ' stress points for the stage. The stage range starts at zero, so Dzmin ≤ 0 ≤
                    ' Dzmax, and the overall range is widened from the stage range after each
                    ' pile.
                    StageCapSummary(i2).Dzmin = Math.Min(StageCapSummary(i2).Dzmin, fpil.MyPile.MyRes.StressPoints(i2).PYpileRES(0).DZ)
                    StageCapSummary(i2).Dzmax = Math.Max(StageCapSummary(i2).Dzmax, fpil.MyPile.MyRes.StressPoints(i2).PYpileRES(0).DZ)
                    PileCapPileSummary.Dzmax = Math.Max(PileCapPileSummary.Dzmax, StageCapSummary(i2).Dzmax)
                    PileCapPileSummary.Dzmin = Math.Min(PileCapPileSummary.Dzmin, StageCapSummary(i2).Dzmin)
                Next




                ' Cap plate results for the stage come straight from F.CapMeshResults, which needs
                ' an entry for every stage index up to n; m11 and q1 go to the XX fields, and m22
                ' and q2 go to the YY fields.
                StageCapSummary(i2).Cap_MmaxXX = F.CapMeshResults(i2).m11max
                StageCapSummary(i2).Cap_MminXX = F.CapMeshResults(i2).m11min
                StageCapSummary(i2).Cap_MmaxYY = F.CapMeshResults(i2).m22max
                StageCapSummary(i2).Cap_MminYY = F.CapMeshResults(i2).m22min

                StageCapSummary(i2).Cap_VmaxXX = F.CapMeshResults(i2).q1max
                StageCapSummary(i2).Cap_VminXX = F.CapMeshResults(i2).q1min
                StageCapSummary(i2).Cap_VmaxYY = F.CapMeshResults(i2).q2max
                StageCapSummary(i2).Cap_VminYY = F.CapMeshResults(i2).q2min

                StageCapSummary(i2).Cap_Dmax = F.CapMeshResults(i2).Dmax
                StageCapSummary(i2).Cap_DxMax = F.CapMeshResults(i2).Dxmax
                StageCapSummary(i2).Cap_DxMin = F.CapMeshResults(i2).Dxmin

                StageCapSummary(i2).Cap_DyMax = F.CapMeshResults(i2).Dymax
                StageCapSummary(i2).Cap_DyMin = F.CapMeshResults(i2).Dymin


                PileCapPileSummary.Dmax = Math.Max(PileCapPileSummary.Dmax, StageCapSummary(i2).Dmax)
            Next

            ' Each overall resultant is the larger of the two directions, so Vxmax 30 and Vymax 45
            ' give Vmax 45; Mmax also keeps the combined moment when it exceeds both directional
            ' maxima.
            PileCapPileSummary.Vmax = Math.Max(PileCapPileSummary.Vxmax, PileCapPileSummary.Vymax)
            PileCapPileSummary.Mmax = Math.Max(PileCapPileSummary.Mmax, Math.Max(PileCapPileSummary.Mxmax, PileCapPileSummary.Mymax))
            PileCapPileSummary.MmaxCAP = Math.Max(PileCapPileSummary.MxMaxCap, PileCapPileSummary.MyMaxCap)

            ' Dmax covers lateral displacement only; vertical movement stays in Dzmax and Dzmin.
            PileCapPileSummary.Dmax = Math.Max(PileCapPileSummary.Dxmax, PileCapPileSummary.Dymax)
            ' Pmax is floored at 1, so a footing whose piles report no axial force still shows 1
            ' rather than 0.
            PileCapPileSummary.Pmax = Math.Max(PileCapPileSummary.Pmax, 1)

            ' Runs last because it reads and writes StageCapSummary entries through F.RES, which
            ' this method has just sized when F.RES is this object.
            SetPileCapOverallAxialCapacity(F)

        End Sub

        ''' <summary>
        ''' Computes each stage's group axial capacities, then keeps, over active stages only, the
        ''' smallest value of every capacity and the extreme compression and tension reactions in
        ''' CapSummaryResults. Every stage index is recomputed, but an inactive stage leaves the
        ''' envelope untouched; with no active stage everything stays zero and SetRDESCOMP stays
        ''' False.
        ''' </summary>
        Public Sub SetPileCapOverallAxialCapacity(ByRef FT As Footing)
            FT.RES.CapSummaryResults.Cap_RDES_COMP = 0
            FT.RES.CapSummaryResults.Cap_RDES_TENS = 0
            FT.RES.CapSummaryResults.Cap_RGEO_DES = 0
            FT.RES.CapSummaryResults.Cap_RGEO_DES_TENS = 0
            FT.RES.CapSummaryResults.CAP_RGEO_ULT = 0
            FT.RES.CapSummaryResults.Cap_RGEO_ULT_TENS = 0
            FT.RES.CapSummaryResults.Cap_RULT_COMP = 0
            FT.RES.CapSummaryResults.Cap_RULT_TENS = 0
            FT.RES.CapSummaryResults.FreactionCompMax = 0
            FT.RES.CapSummaryResults.FreactionTensMax = 0
            FT.RES.CapSummaryResults.SetRDESCOMP = False

            For nST = 0 To FT.IsActive.GetUpperBound(0)
                ' Each stage is recalculated before the activity check, so inactive stages still
                ' get their own capacity rows for the tables.
                SetPileCapOverallAxialCapacity(FT, nST, FT.RES)
                If FT.IsActive(nST) Then
                    ' The first active stage seeds the envelope, because a Math.Min against the
                    ' zero start would otherwise pin every positive capacity at zero. For
                    ' capacities 500, 450 and 600 in three active stages the result goes 500, then
                    ' 450, then 450.
                    If Not FT.RES.CapSummaryResults.SetRDESCOMP Then
                        FT.RES.CapSummaryResults.SetRDESCOMP = True
                        FT.RES.CapSummaryResults.Cap_RDES_COMP = FT.RES.StageCapSummary(nST).Cap_RDES_COMP
                        FT.RES.CapSummaryResults.Cap_RDES_TENS = FT.RES.StageCapSummary(nST).Cap_RDES_TENS
                        FT.RES.CapSummaryResults.Cap_RGEO_DES = FT.RES.StageCapSummary(nST).Cap_RGEO_DES
                        FT.RES.CapSummaryResults.Cap_RGEO_DES_TENS = FT.RES.StageCapSummary(nST).Cap_RGEO_DES_TENS
                        FT.RES.CapSummaryResults.CAP_RGEO_ULT = FT.RES.StageCapSummary(nST).CAP_RGEO_ULT
                        FT.RES.CapSummaryResults.Cap_RGEO_ULT_TENS = FT.RES.StageCapSummary(nST).Cap_RGEO_ULT_TENS
                        FT.RES.CapSummaryResults.Cap_RULT_COMP = FT.RES.StageCapSummary(nST).Cap_RULT_COMP
                        FT.RES.CapSummaryResults.Cap_RULT_TENS = FT.RES.StageCapSummary(nST).Cap_RULT_TENS

                        ' Reactions are split by sign and the seed is clamped at zero, so stage
                        ' reactions 120, -30 and 80 leave FreactionCompMax at 120 and
                        ' FreactionTensMax at -30.
                        FT.RES.CapSummaryResults.FreactionCompMax = Math.Max(FT.RES.StageCapSummary(nST).Freactions, 0)
                        FT.RES.CapSummaryResults.FreactionTensMax = Math.Min(FT.RES.StageCapSummary(nST).Freactions, 0)


                    End If
                    ' On the seeding stage these comparisons leave the values unchanged; on later
                    ' stages they keep the smallest, governing capacity.
                    FT.RES.CapSummaryResults.Cap_RDES_COMP = Math.Min(FT.RES.CapSummaryResults.Cap_RDES_COMP, FT.RES.StageCapSummary(nST).Cap_RDES_COMP)
                    FT.RES.CapSummaryResults.Cap_RDES_TENS = Math.Min(FT.RES.CapSummaryResults.Cap_RDES_TENS, FT.RES.StageCapSummary(nST).Cap_RDES_TENS)
                    FT.RES.CapSummaryResults.Cap_RGEO_DES = Math.Min(FT.RES.CapSummaryResults.Cap_RGEO_DES, FT.RES.StageCapSummary(nST).Cap_RGEO_DES)
                    FT.RES.CapSummaryResults.Cap_RGEO_DES_TENS = Math.Min(FT.RES.CapSummaryResults.Cap_RGEO_DES_TENS, FT.RES.StageCapSummary(nST).Cap_RGEO_DES_TENS)
                    FT.RES.CapSummaryResults.CAP_RGEO_ULT = Math.Min(FT.RES.CapSummaryResults.CAP_RGEO_ULT, FT.RES.StageCapSummary(nST).CAP_RGEO_ULT)
                    FT.RES.CapSummaryResults.Cap_RGEO_ULT_TENS = Math.Min(FT.RES.CapSummaryResults.Cap_RGEO_ULT_TENS, FT.RES.StageCapSummary(nST).Cap_RGEO_ULT_TENS)
                    FT.RES.CapSummaryResults.Cap_RULT_COMP = Math.Min(FT.RES.CapSummaryResults.Cap_RULT_COMP, FT.RES.StageCapSummary(nST).Cap_RULT_COMP)
                    FT.RES.CapSummaryResults.Cap_RULT_TENS = Math.Min(FT.RES.CapSummaryResults.Cap_RULT_TENS, FT.RES.StageCapSummary(nST).Cap_RULT_TENS)

                    FT.RES.CapSummaryResults.FreactionCompMax = Math.Max(FT.RES.CapSummaryResults.FreactionCompMax, FT.RES.StageCapSummary(nST).Freactions)
                    FT.RES.CapSummaryResults.FreactionTensMax = Math.Min(FT.RES.CapSummaryResults.FreactionTensMax, FT.RES.StageCapSummary(nST).Freactions)


                End If
            Next


        End Sub
        ''' <summary>
        ''' Sums, for stage MyN, every pile's capacities and reaction, each multiplied by the sine
        ''' of the pile Angle passed through RAD. With factors 1 and 0.5 and Pall of 100 on both
        ''' piles, Cap_RDES_COMP is 150; with no piles every total stays zero. Writes into RES,
        ''' which can differ from this instance, and needs RES.StageCapSummary and each pile's
        ''' result arrays to reach index MyN.
        ''' </summary>
        Public Sub SetPileCapOverallAxialCapacity(ByRef FT As Footing, ByRef MyN As Integer, ByRef RES As PileCapResults)
            ' Totals are zeroed first because the loop accumulates with +=; without this, a
            ' repeated call would add onto old sums.
            RES.StageCapSummary(MyN).Cap_RDES_COMP = 0
            RES.StageCapSummary(MyN).Cap_RDES_TENS = 0
            RES.StageCapSummary(MyN).Cap_RGEO_DES = 0
            RES.StageCapSummary(MyN).Cap_RGEO_DES_TENS = 0
            RES.StageCapSummary(MyN).CAP_RGEO_ULT = 0
            RES.StageCapSummary(MyN).Cap_RGEO_ULT_TENS = 0
            RES.StageCapSummary(MyN).Cap_RULT_COMP = 0
            RES.StageCapSummary(MyN).Cap_RULT_TENS = 0
            RES.StageCapSummary(MyN).Freactions = 0
            Dim phi As Double
            For Each P1 In FT.Piles
                ' One factor per pile, applied alike to design, geotechnical and ultimate values
                ' in both compression and tension and to the reaction Fx.
                phi = Math.Sin(RAD(P1.MyPile.Angle))
                RES.StageCapSummary(MyN).Cap_RDES_COMP += P1.MyPile.MyRes.Pall(MyN) * phi
                RES.StageCapSummary(MyN).Cap_RDES_TENS += P1.MyPile.MyRes.PallTension(MyN) * phi
                RES.StageCapSummary(MyN).Cap_RGEO_DES += P1.MyPile.MyRes.PallGEO(MyN) * phi
                RES.StageCapSummary(MyN).Cap_RGEO_DES_TENS += P1.MyPile.MyRes.PallGEOtension(MyN) * phi
                RES.StageCapSummary(MyN).CAP_RGEO_ULT += P1.MyPile.MyRes.PultGEO(MyN) * phi
                RES.StageCapSummary(MyN).Cap_RGEO_ULT_TENS += P1.MyPile.MyRes.PultGEOtension(MyN) * phi
                RES.StageCapSummary(MyN).Cap_RULT_COMP += P1.MyPile.MyRes.Pult(MyN) * phi
                RES.StageCapSummary(MyN).Cap_RULT_TENS += P1.MyPile.MyRes.PultTension(MyN) * phi
                RES.StageCapSummary(MyN).Freactions += P1.MyPile.MyRes.Fx(MyN) * phi

            Next

        End Sub

        ''' <summary>
        ''' Builds a string grid of the per-stage envelopes, with the first index as the column (0
        ''' to 17) and the second as the row. Rows are sized for the stages plus one header row, so
        ''' two header rows use every row, while one header row or none leaves the last row Nothing.
        ''' For three stages and two header rows, dim2 = 4: rows 0 and 1 hold headers and rows 2 to
        ''' 4 hold the stages.
        ''' </summary>
        Public Function GenerateStageSummary(ByVal OptAddHeaders As Boolean, ByRef MyI As ProjectInformation, ByVal OptUseTwoHeaderRows As Boolean) As String(,)
            Dim M(,) As String
            Dim Mxmax1 = StageCapSummary.GetUpperBound(0)
            Dim dim2 = Mxmax1 + 1
            If OptAddHeaders Then dim2 += 1
            ReDim M(17, dim2)
            ' Rx is the last filled row; it starts at -1 so the first increment lands on row 0.
            Dim Rx = -1
            If OptAddHeaders Then
                Rx += 1
                ' Two-row headers put the group (Stage, Pile or Cap) on the first row and the
                ' quantity with its unit on the second; the single-row form joins both into one
                ' label.
                If OptUseTwoHeaderRows Then


                    M(0, Rx) = "Stage"
                    M(1, Rx) = "Pile"
                    M(2, Rx) = "Pile"
                    M(3, Rx) = "Pile"
                    M(4, Rx) = "Pile"
                    M(5, Rx) = "Pile"
                    M(6, Rx) = "Pile"
                    M(7, Rx) = "Pile"
                    M(8, Rx) = "Pile"
                    M(9, Rx) = "Pile"
                    M(10, Rx) = "Pile"
                    M(11, Rx) = "Pile"
                    M(12, Rx) = "Cap"
                    M(13, Rx) = "Cap"
                    M(14, Rx) = "Cap"
                    M(15, Rx) = "Cap"
                    M(16, Rx) = "Cap"
                    M(17, Rx) = "Cap"

                    Rx += 1
                    M(0, Rx) = "Number"
                    M(1, Rx) = "Mmax (" & MyI.UnitM & ")"
                    M(2, Rx) = "Mmax.xx (" & MyI.UnitM & ")"
                    M(3, Rx) = "Mmax.yy (" & MyI.UnitM & ")"
                    M(4, Rx) = "Vmax.xx (" & MyI.UnitF & ")"
                    M(5, Rx) = "Vmax.yy (" & MyI.UnitF & ")"
                    M(6, Rx) = "Pmax (" & MyI.UnitF & ")"
                    M(7, Rx) = "Pmin (" & MyI.UnitF & ")"
                    M(8, Rx) = GREEK_DELTA & ".x (" & MyI.UnitD & ")"
                    M(9, Rx) = GREEK_DELTA & ".y (" & MyI.UnitD & ")"
                    M(10, Rx) = GREEK_DELTA & "max.z (" & MyI.UnitD & ")"
                    M(11, Rx) = GREEK_DELTA & "min.z (" & MyI.UnitD & ")"

                    ' Cap columns are per unit length, shown as the moment or force unit over the
                    ' length unit.
                    M(12, Rx) = "Mmax.xx (" & MyI.UnitM & "/" & MyI.UnitL & ")"
                    M(13, Rx) = "Mmax.yy (" & MyI.UnitM & "/" & MyI.UnitL & ")"
                    M(14, Rx) = "Mmin.xx (" & MyI.UnitM & "/" & MyI.UnitL & ")"
                    M(15, Rx) = "Mmin.yy (" & MyI.UnitM & "/" & MyI.UnitL & ")"
                    M(16, Rx) = "Vmax.xx (" & MyI.UnitF & "/" & MyI.UnitL & ")"
                    M(17, Rx) = "Vmax.yy (" & MyI.UnitF & "/" & MyI.UnitL & ")"
                Else
                    M(0, Rx) = "Stage"
                    M(1, Rx) = "Pile" & " Mmax (" & MyI.UnitM & ")"
                    M(2, Rx) = "Pile Mmax.xx (" & MyI.UnitM & ")"
                    M(3, Rx) = "Pile Mmax.yy (" & MyI.UnitM & ")"
                    M(4, Rx) = "Pile Vmax.xx (" & MyI.UnitF & ")"
                    M(5, Rx) = "Pile Vmax.yy (" & MyI.UnitF & ")"
                    M(6, Rx) = "Pile Pmax (" & MyI.UnitF & ")"
                    M(7, Rx) = "Pile Pmin (" & MyI.UnitF & ")"
                    M(8, Rx) = "Pile " & GREEK_DELTA & ".x (" & MyI.UnitD & ")"
                    M(9, Rx) = "Pile " & GREEK_DELTA & ".y (" & MyI.UnitD & ")"
                    M(10, Rx) = "Pile " & GREEK_DELTA & "max.z (" & MyI.UnitD & ")"
                    M(11, Rx) = "Pile " & GREEK_DELTA & "min.z (" & MyI.UnitD & ")"

                    M(12, Rx) = "Cap Mmax.xx (" & MyI.UnitM & "/" & MyI.UnitL & ")"
                    M(13, Rx) = "Cap Mmax.yy (" & MyI.UnitM & "/" & MyI.UnitL & ")"
                    M(14, Rx) = "Cap Mmin.xx (" & MyI.UnitM & "/" & MyI.UnitL & ")"
                    M(15, Rx) = "Cap Mmin.yy (" & MyI.UnitM & "/" & MyI.UnitL & ")"
                    M(16, Rx) = "Cap Vmax.xx (" & MyI.UnitF & "/" & MyI.UnitL & ")"
                    M(17, Rx) = "Cap Vmax.yy (" & MyI.UnitF & "/" & MyI.UnitL & ")"
                End If
            End If

            ' Numbers are assigned into a String array, so each rounded value is converted to text
            ' implicitly; column 0 is the stage index, not the stage name.
            For i = 0 To Mxmax1
                Rx += 1
                M(0, Rx) = i
                ' Pile moments round to RoundM places, forces to RoundF and displacements to
                ' RoundDX, all taken from MyI.
                M(1, Rx) = Math.Round(StageCapSummary(i).Mmax, MyI.RoundM)
                M(2, Rx) = Math.Round(StageCapSummary(i).Mxmax, MyI.RoundM)
                M(3, Rx) = Math.Round(StageCapSummary(i).Mymax, MyI.RoundM)
                M(4, Rx) = Math.Round(StageCapSummary(i).Vxmax, MyI.RoundF)
                M(5, Rx) = Math.Round(StageCapSummary(i).Vymax, MyI.RoundF)

                M(6, Rx) = Math.Round(StageCapSummary(i).Pmax, MyI.RoundF)
                M(7, Rx) = Math.Round(StageCapSummary(i).Pmin, MyI.RoundF)
                M(8, Rx) = Math.Round(StageCapSummary(i).Dxmax, MyI.RoundDX)
                M(9, Rx) = Math.Round(StageCapSummary(i).Dymax, MyI.RoundDX)
                M(10, Rx) = Math.Round(StageCapSummary(i).Dzmax, MyI.RoundDX)
                M(11, Rx) = Math.Round(StageCapSummary(i).Dzmin, MyI.RoundDX)


                ' Column order matches the headers: maximum XX, maximum YY, minimum XX, minimum
                ' YY, then the two shear maxima.
                M(12, Rx) = Math.Round(StageCapSummary(i).Cap_MmaxXX, MyI.RoundF)
                M(13, Rx) = Math.Round(StageCapSummary(i).Cap_MmaxYY, MyI.RoundF)
                M(14, Rx) = Math.Round(StageCapSummary(i).Cap_MminXX, MyI.RoundF)
                M(15, Rx) = Math.Round(StageCapSummary(i).Cap_MminYY, MyI.RoundF)

                M(16, Rx) = Math.Round(StageCapSummary(i).Cap_VmaxXX, MyI.RoundF)
                M(17, Rx) = Math.Round(StageCapSummary(i).Cap_VmaxYY, MyI.RoundF)

            Next

            Return M
        End Function


        ''' <summary>
        ''' Builds the per-stage group capacity table with ten columns. When headers are requested
        ''' they always take two rows, so every row is filled; without headers the last row stays
        ''' Nothing. Stage labels come from DS.Stages, which needs at least as many entries as
        ''' StageCapSummary.
        ''' </summary>
        Public Function GenerateStageOveralGroupCapacity(ByVal OptAddHeaders As Boolean, ByRef MyI As ProjectInformation, ByRef DS As DesignSection) As String(,)
            Dim M(,) As String
            Dim Mxmax1 = StageCapSummary.GetUpperBound(0)
            Dim dim2 = Mxmax1 + 1
            If OptAddHeaders Then dim2 += 1
            ReDim M(9, dim2)
            Dim Rx = -1
            If OptAddHeaders Then
                Rx += 1
                ' Headers pair up across the two rows: Axial over Load, and Compression or Tension
                ' over the design (des) and ultimate (ult) values.
                M(0, Rx) = "Stage"
                M(1, Rx) = "Axial"
                M(2, Rx) = "Compression"
                M(3, Rx) = "Tension"
                M(4, Rx) = "Compression"
                M(5, Rx) = "Tension"
                M(6, Rx) = "Pile"
                M(7, Rx) = "Pile"
                M(8, Rx) = "Pile"
                M(9, Rx) = "Pile"

                Rx += 1
                M(0, Rx) = "Number"
                M(1, Rx) = "Load (" & MyI.UnitF & ")"
                M(2, Rx) = "P.des.C (" & MyI.UnitF & ")"
                M(3, Rx) = "P.des.T (" & MyI.UnitF & ")"
                M(4, Rx) = "P.ult.C (" & MyI.UnitF & ")"
                M(5, Rx) = "P.ult.T (" & MyI.UnitF & ")"

                M(6, Rx) = GREEK_DELTA & ".x (" & MyI.UnitD & ")"
                M(7, Rx) = GREEK_DELTA & ".y (" & MyI.UnitD & ")"
                M(8, Rx) = GREEK_DELTA & "max.z (" & MyI.UnitD & ")"
                M(9, Rx) = GREEK_DELTA & "min.z (" & MyI.UnitD & ")"
            End If

            For i = 0 To Mxmax1
                Rx += 1
                M(0, Rx) = DS.Stages(i).Name
                ' Column 1 is the summed, angle-factored pile reaction from
                ' SetPileCapOverallAxialCapacity, so it holds a value only after that method has
                ' run for the stage; columns 2 to 5 are the group capacities from the same pass.
                M(1, Rx) = Math.Round(StageCapSummary(i).Freactions, MyI.RoundM)
                M(2, Rx) = Math.Round(StageCapSummary(i).Cap_RDES_COMP, MyI.RoundM)
                M(3, Rx) = Math.Round(StageCapSummary(i).Cap_RDES_TENS, MyI.RoundF)
                M(4, Rx) = Math.Round(StageCapSummary(i).Cap_RULT_COMP, MyI.RoundF)
                M(5, Rx) = Math.Round(StageCapSummary(i).Cap_RULT_TENS, MyI.RoundF)

                ' Displacement columns repeat the pile envelope that CalculatePileCapSummary built
                ' for the same stage.
                M(6, Rx) = Math.Round(StageCapSummary(i).Dxmax, MyI.RoundDX)
                M(7, Rx) = Math.Round(StageCapSummary(i).Dymax, MyI.RoundDX)
                M(8, Rx) = Math.Round(StageCapSummary(i).Dzmax, MyI.RoundDX)
                M(9, Rx) = Math.Round(StageCapSummary(i).Dzmin, MyI.RoundDX)
            Next
            Return M
        End Function

    End Class
End Module
End Namespace
