' Estimates ground-movement damage to utility lines and draws the results on a plan view. Each
' examined utility alignment is resampled into evenly spaced nodes, one node set per construction
' stage. The nodes get displacements from the stage settlement surfaces, or keep the displacements
' already on them on the FEM3D paths. Axial and shear strains are then derived, spikes are
' smoothed, nodes are graded against the project's damage profiles, and costs are integrated along
' the line, with each line folded into P3.MaxUtilityDamageResults through PassToMaxFromOtherNode
' and summed totals. The threaded entry points split P3.LineDisplacementResults into index slices
' whose workers append finished indices to the shared
' BuildingDamageCalculatorWithThreads.Calculated list; the caller polls that list, computes any
' index missing from it, then sums.
Namespace DEEPEX2014
Module MOD_UtilityDamageCalculator

    Public UtilityDamageThreaders As List(Of MOD_BuildingDamageCalculator.BuildingDamageCalculatorWithThreads) = New List(Of MOD_BuildingDamageCalculator.BuildingDamageCalculatorWithThreads)

    ''' <summary>
    ''' Holds the calculation pipeline. Shared members work only on the arguments they receive. The
    ''' threaded entry points and worker subs are instance members because the settlement workers
    ''' read the DTM list stored in ndtmSETTL on the same instance.
    ''' </summary>
    Public Class UtilityDamageCalculator

        ''' <summary>
        ''' Per-stage settlement DTMs saved by GenerateAndCalculateForAllUtilsWithThreads before it
        ''' starts any worker, since the worker entry point receives only its slice bounds; entry k
        ''' must be the DTM for settlement stage k.
        ''' </summary>
        Public ndtmSETTL As List(Of ValriLix.Dtm.sDtm) = New List(Of ValriLix.Dtm.sDtm)


        ''' <summary>
        ''' Serial path for settlement-surface results: rebuilds every examined utility's node sets
        ''' from scratch, then runs displacements, strains, categories and costs line by line. The
        ''' result list is cleared first, so any earlier results in it are discarded.
        ''' </summary>
        Public Shared Sub GenerateAndCalculateForAllUtils(ByRef P3 As Project3D_Deep, ByRef G As GlobalSettlements, ByRef nDTM As List(Of ValriLix.Dtm.sDtm))
            P3.LineDisplacementResults.Clear()
            P3.MaxUtilityDamageResults = New MOD_LineResults3d.MaxUtilityDamageResult

            ' Default spacing between sampled nodes, 5.0, or 1.5 when UnitSystem is above 1. It is
            ' used only for a utility whose SegmentTypLength is 0 and is written back onto that
            ' utility, so later runs keep it.
            Dim DLalerted = 5.0

            If (P3.GeneralInfo.UnitSystem > 1) Then
                DLalerted = 1.5
            End If

            ' Highest stage index, one less than the number of settlement stages; the stage loops
            ' below run 0 To Nst inclusive, so three settlement stages give Nst = 2 and stages 0,
            ' 1 and 2.
            Dim Nst = G.StageSettl.Count - 1
            Dim i = -1
            P3.MaxUtilityDamageResults.MaxDamageLengthProduct = 0

            Dim ToBeCalculated As List(Of Integer) = New List(Of Integer)
            For Each u In P3.UtilityLines
                i += 1

                ' A blank tag is replaced before the result is created, because TAG_OWNER copies
                ' it and the worker paths find a result's utility by that tag.
                If (u.TAG = "") Then
                    u.TAG = P3.GetNextUtilityQuickTemplateTag
                End If

                If (u.ExamineDisplacements) Then
                    Dim NewLRES As LineResults3d = New LineResults3d
                    If u.SegmentTypLength = 0 Then
                        u.SegmentTypLength = DLalerted
                    End If
                    ' The SubwayAlignment overload adds one node set per stage 0 To Nst, skipping
                    ' any stage whose path has fewer than two points; the object constructed on
                    ' the line above is replaced here.
                    NewLRES = GenerateResultsForUtilityItemLineAllStages(u, u.SegmentTypLength, Nst)
                    NewLRES.OWNER_TYPE = 0
                    NewLRES.OwnerNameRef = u.Name
                    NewLRES.TAG_OWNER = u.TAG
                    NewLRES.TAG_OWNER2 = u.DamageProfileTag
                    ' Index1 holds the utility's position in UtilityLines, not the position of the
                    ' result in its own list.
                    NewLRES.MyRef.Index1 = i
                    NewLRES.DiamDX = u.DiameterDX
                    NewLRES.MAT_TYPE = u.MAT_TYPE
                    P3.LineDisplacementResults.Add(NewLRES)
                    ToBeCalculated.Add(i)
                End If
            Next
            i = -1
            ' This value is passed into the getFEM3D parameter below, so False selects the branch
            ' that samples the stage DTMs for displacements.
            Dim OptAddDamageLproduct = False
            ' The result list was cleared and filled in step with ToBeCalculated above, so
            ' position i here pairs with utility ToBeCalculated(i).
            For Each u In P3.LineDisplacementResults
                i += 1
                CalculateDisplacementsOnLineResults3D_AllStages(u, Nst, nDTM, G, P3.GeneralInfo, OptAddDamageLproduct, P3)

                ' Grading runs only after the displacement routine has computed strains on every
                ' stage, since it reads the strain and displacement fields of each node.
                SetDamageCategoriesOneUtility(P3, u.MAT_TYPE, u, u.DiamDX, u.TAG_OWNER2, P3.UtilityLines(ToBeCalculated(i)).PercentCondition)

                ' Merged into the project-level MaxResults by PassToMaxFromOtherNode, while the
                ' fields below are plain sums over lines.
                MOD_LineResults3d.NodeResult3DSET.PassToMaxFromOtherNode(P3.MaxUtilityDamageResults.MaxResults, u.MaxResults)


                P3.MaxUtilityDamageResults.MaxDamageLengthProduct += u.MaxDamageLengthProduct
                ' Costs read each node's CategoryScore, so this must follow
                ' SetDamageCategoriesOneUtility; it zeroes the line's cost totals before refilling
                ' them, so the sums below see this run's values only.
                CalculateDamageCostsForOneUtility(P3, P3.UtilityLines(ToBeCalculated(i)), u)

                P3.MaxUtilityDamageResults.MaxDamageCost += u.MaxDamageCost
                P3.MaxUtilityDamageResults.MaxReplacementCost += u.MaxReplacementCost
                P3.MaxUtilityDamageResults.MaxDisruptionCost += u.MaxDisruptionCost


            Next
        End Sub
        ''' <summary>
        ''' FEM3D serial path: node sets already in P3.LineDisplacementResults keep their positions
        ''' and displacements; this only refreshes owner data, recomputes strains, grades, costs and
        ''' sums. Unlike the settlement path it does not clear the list, and it treats stages 0 To
        ''' P3.MaxNumberOfStages.
        ''' </summary>
        Public Shared Sub GenerateAndCalculateForAllUtilsFEM3D(ByRef P3 As Project3D_Deep)
            P3.MaxUtilityDamageResults = New MOD_LineResults3d.MaxUtilityDamageResult

            Dim DLalerted = 5.0

            If (P3.GeneralInfo.UnitSystem > 1) Then
                DLalerted = 1.5
            End If

            Dim Nst = P3.MaxNumberOfStages
            Dim i = -1
            P3.MaxUtilityDamageResults.MaxDamageLengthProduct = 0

            Dim ToBeCalculated As List(Of Integer) = New List(Of Integer)
            For Each u In P3.UtilityLines
                i += 1

                If (u.TAG = "") Then
                    u.TAG = P3.GetNextUtilityQuickTemplateTag
                End If

                If (u.ExamineDisplacements) Then
                    ' Only utilities that already own a result by tag are listed. The pairing
                    ' below is by position, so the result list must hold exactly one result per
                    ' listed utility, in UtilityLines order; with more results than listed
                    ' utilities ToBeCalculated(i) runs out of range.
                    If LineResults3d.ReturnFromTagOwner(u.TAG, P3.LineDisplacementResults) IsNot Nothing Then
                        ToBeCalculated.Add(i)
                    End If
                End If
            Next
            i = -1
            Dim OptAddDamageLproduct = True
            For Each u In P3.LineDisplacementResults
                i += 1
                Dim iU = ToBeCalculated(i)
                Dim U0 As MOD_SubwayAlignment.SubwayAlignment = P3.UtilityLines(iU)
                If U0.SegmentTypLength = 0 Then
                    U0.SegmentTypLength = DLalerted
                End If

                ' Owner data is refreshed from the current utility so a changed diameter, material
                ' or profile tag takes effect in grading and costing without rebuilding the nodes.
                u.OWNER_TYPE = 0
                u.OwnerNameRef = U0.Name
                u.TAG_OWNER = U0.TAG
                u.TAG_OWNER2 = U0.DamageProfileTag
                u.MyRef.Index1 = ToBeCalculated(i)
                u.DiamDX = U0.DiameterDX
                u.MAT_TYPE = U0.MAT_TYPE

                ' Recomputes strains per stage from the displacements the nodes already carry; no
                ' DTM is sampled on this path.
                CalculateDamageOnLineResults3D_FEM_AllStages(u, Nst, P3.GeneralInfo, P3)

                SetDamageCategoriesOneUtility(P3, u.MAT_TYPE, u, u.DiamDX, u.TAG_OWNER2, P3.UtilityLines(ToBeCalculated(i)).PercentCondition)
                ' SetMax is called here because the FEM stage routine, unlike
                ' CalculateDisplacementsOnLineResults3D_AllStages, does not refresh the line
                ' maxima itself.
                u.SetMax()
                MOD_LineResults3d.NodeResult3DSET.PassToMaxFromOtherNode(P3.MaxUtilityDamageResults.MaxResults, u.MaxResults)


                P3.MaxUtilityDamageResults.MaxDamageLengthProduct += u.MaxDamageLengthProduct
                CalculateDamageCostsForOneUtility(P3, P3.UtilityLines(ToBeCalculated(i)), u)

                P3.MaxUtilityDamageResults.MaxDamageCost += u.MaxDamageCost
                P3.MaxUtilityDamageResults.MaxReplacementCost += u.MaxReplacementCost
                P3.MaxUtilityDamageResults.MaxDisruptionCost += u.MaxDisruptionCost


            Next
        End Sub

        ''' <summary>
        ''' Threaded FEM3D path: builds the same utility list as the serial FEM path, splits
        ''' P3.LineDisplacementResults into index slices for worker threads, waits for them through
        ''' the progress poll, computes any index the workers did not record, then sums totals over
        ''' every result once.
        ''' </summary>
        Public Sub GenerateAndCalculateForAllUtilsWithThreadsFEM3D(ByRef P3 As Project3D_Deep)
            P3.MaxUtilityDamageResults = New MOD_LineResults3d.MaxUtilityDamageResult

            Dim DLalerted = 5.0

            If (P3.GeneralInfo.UnitSystem > 1) Then
                DLalerted = 1.5
            End If

            Dim Nst = P3.MaxNumberOfStages
            Dim i = -1
            P3.MaxUtilityDamageResults.MaxDamageLengthProduct = 0

            Dim ToBeCalculated As List(Of Integer) = New List(Of Integer)
            For Each u In P3.UtilityLines
                i += 1

                If (u.TAG = "") Then
                    u.TAG = P3.GetNextUtilityQuickTemplateTag
                End If

                If (u.ExamineDisplacements) Then
                    If LineResults3d.ReturnFromTagOwner(u.TAG, P3.LineDisplacementResults) IsNot Nothing Then
                        ToBeCalculated.Add(i)
                    End If
                End If
            Next

            ' Resets state shared with MOD_BuildingDamageCalculator: the slice records, the
            ' structure list whose count becomes the progress target, and the Calculated index
            ' list the workers append to.
            MOD_BuildingDamageCalculator.BuildDamageThreaders.Clear()
            BuildingDamageCalculatorWithThreads.SetExtrudedStrs(P3)
            MOD_BuildingDamageCalculator.BuildingDamageCalculatorWithThreads.Calculated.Clear()

            ' Worker count is the lesser of the processor count and Count / 25, rounded to Integer
            ' and raised to at least 1. With 8 processors and 130 results, 5.2 gives 5 workers and
            ' ConstItems = CInt(130 / 5 + 1) = 27; with 10 results, 0.4 rounds to 0 and becomes 1
            ' worker.
            Dim ProcCounter = Environment.ProcessorCount
            With P3.LineDisplacementResults
                ProcCounter = Math.Min(ProcCounter, .Count / 25)
                If ProcCounter < 1 Then ProcCounter = 1
                Dim ConstItems As Integer = CInt(.Count / ProcCounter + 1)
                Dim ThreadList As List(Of System.Threading.Thread) = New List(Of System.Threading.Thread)
                MOD_BuildingDamageCalculator.iEX1 = 0
                For iX = 0 To ProcCounter
                    If MOD_BuildingDamageCalculator.iEX1 >= .Count Then
                        Exit For
                    End If
                    ' Slice ends are inclusive, so a slice spans ConstItems + 1 indices, clamped
                    ' to the last index. With 130 results and ConstItems 27 the slices are 0-27,
                    ' 28-55, 56-83, 84-111 and 112-129, and the next pass exits because iEX1 has
                    ' reached 130.
                    MOD_BuildingDamageCalculator.iEX2 = Math.Min(MOD_BuildingDamageCalculator.iEX1 + ConstItems, .Count - 1)
                    MOD_BuildingDamageCalculator.BuildDamageThreaders.Add(New BuildingDamageCalculatorWithThreads With {.i1 = MOD_BuildingDamageCalculator.iEX1, .i2 = MOD_BuildingDamageCalculator.iEX2})
                    ' The bounds are copied into loop locals so each lambda captures its own
                    ' slice; capturing iEX1 and iEX2 would let a thread read values already
                    ' advanced for the next slice.
                    Dim s1 As Integer = MOD_BuildingDamageCalculator.iEX1
                    Dim s2 As Integer = MOD_BuildingDamageCalculator.iEX2
                    ThreadList.Add(New System.Threading.Thread(Sub() CalculateUtilityListForThreadFEM3D(s1, s2)))
                    ThreadList.Item(iX).Priority = System.Threading.ThreadPriority.Highest
                    ThreadList.Item(iX).Start()
                    ModMain.wait(0.1)
                    MOD_BuildingDamageCalculator.iEX1 = MOD_BuildingDamageCalculator.iEX2 + 1
                Next
                ' Blocks, polling Calculated.Count, until the target is reached, progress stalls
                ' or the user abandons; CalcCompleted is set on every exit from that poll, so the
                ' loop below ends at once.
                CheckForThreadCalcsToFinish()
                Do Until FRM_CalcProgress.CalcCompleted
                    ModMain.wait(1)
                    Application.DoEvents()
                Loop
                ' Once polling has ended, any worker still running is aborted; indices it had not
                ' yet recorded in Calculated are then computed by the loop below.
                For iX = 0 To ThreadList.Count - 1
                    ThreadList(iX).Abort()
                Next
            End With


            Dim OptAddDamageLproduct = False
            ' Catch-up on the calling thread for every index missing from Calculated, such as
            ' those of a stalled or aborted worker. The utility comes from ToBeCalculated here,
            ' whereas the workers look it up by TAG_OWNER.
            If BuildingDamageCalculatorWithThreads.Calculated.Count <> P3.LineDisplacementResults.Count Then
                For iX = 0 To P3.LineDisplacementResults.Count - 1
                    If Not BuildingDamageCalculatorWithThreads.Calculated.Contains(iX) Then

                        CalculateDamageOnLineResults3D_FEM_AllStages(P3.LineDisplacementResults(iX), Nst, P3.GeneralInfo, P3)
                        Dim U1 = P3.UtilityLines(ToBeCalculated(iX))
                        SetDamageCategoriesOneUtility(P3, P3.LineDisplacementResults(iX).MAT_TYPE, P3.LineDisplacementResults(iX), P3.LineDisplacementResults(iX).DiamDX, U1.DamageProfileTag, U1.PercentCondition)
                        P3.LineDisplacementResults(iX).SetMax()


                        MOD_LineResults3d.NodeResult3DSET.PassToMaxFromOtherNode(P3.MaxUtilityDamageResults.MaxResults, P3.LineDisplacementResults(iX).MaxResults)

                        CalculateDamageCostsForOneUtility(P3, U1, P3.LineDisplacementResults(iX))

                    End If
                Next

            End If
            ' Totals are built in one pass over every result after workers and catch-up have both
            ' run, so each line is summed once whichever thread computed it.
            Dim i0 = -1
            For Each u In P3.LineDisplacementResults
                i0 += 1
                MOD_LineResults3d.NodeResult3DSET.PassToMaxFromOtherNode(P3.MaxUtilityDamageResults.MaxResults, u.MaxResults)
                P3.MaxUtilityDamageResults.MaxDamageLengthProduct += u.MaxDamageLengthProduct
                P3.MaxUtilityDamageResults.MaxDamageCost += u.MaxDamageCost
                P3.MaxUtilityDamageResults.MaxReplacementCost += u.MaxReplacementCost
                P3.MaxUtilityDamageResults.MaxDisruptionCost += u.MaxDisruptionCost


            Next
            ' Cleared so a later threaded run, and its progress poll, does not count indices from
            ' this run.
            BuildingDamageCalculatorWithThreads.Calculated.Clear()

        End Sub

        ''' <summary>
        ''' Threaded settlement path: regenerates node sets as GenerateAndCalculateForAllUtils does,
        ''' then hands index slices to workers that run displacements, grading and costs, with the
        ''' same polling, catch-up and summing as the threaded FEM3D path.
        ''' </summary>
        Public Sub GenerateAndCalculateForAllUtilsWithThreads(ByRef P3 As Project3D_Deep, ByRef G As GlobalSettlements, ByRef nDTM As List(Of ValriLix.Dtm.sDtm))
            ' Stored before any worker starts, since CalculateUtilityListForThread reads the DTMs
            ' from this field.
            ndtmSETTL = nDTM
            P3.LineDisplacementResults.Clear()
            P3.MaxUtilityDamageResults = New MOD_LineResults3d.MaxUtilityDamageResult

            Dim DLalerted = 5.0

            If (P3.GeneralInfo.UnitSystem > 1) Then
                DLalerted = 1.5
            End If

            Dim Nst = G.StageSettl.Count - 1
            Dim i = -1
            P3.MaxUtilityDamageResults.MaxDamageLengthProduct = 0

            Dim ToBeCalculated As List(Of Integer) = New List(Of Integer)
            For Each u In P3.UtilityLines
                i += 1

                If (u.TAG = "") Then
                    u.TAG = P3.GetNextUtilityQuickTemplateTag
                End If

                If (u.ExamineDisplacements) Then
                    Dim NewLRES As LineResults3d = New LineResults3d
                    If u.SegmentTypLength = 0 Then
                        u.SegmentTypLength = DLalerted
                    End If
                    NewLRES = GenerateResultsForUtilityItemLineAllStages(u, u.SegmentTypLength, Nst)
                    NewLRES.OWNER_TYPE = 0
                    NewLRES.OwnerNameRef = u.Name
                    NewLRES.TAG_OWNER = u.TAG
                    NewLRES.TAG_OWNER2 = u.DamageProfileTag
                    NewLRES.MyRef.Index1 = i
                    NewLRES.DiamDX = u.DiameterDX
                    NewLRES.MAT_TYPE = u.MAT_TYPE
                    P3.LineDisplacementResults.Add(NewLRES)
                    ToBeCalculated.Add(i)
                End If
            Next

            MOD_BuildingDamageCalculator.BuildDamageThreaders.Clear()
            BuildingDamageCalculatorWithThreads.SetExtrudedStrs(P3)
            MOD_BuildingDamageCalculator.BuildingDamageCalculatorWithThreads.Calculated.Clear()

            Dim ProcCounter = Environment.ProcessorCount
            With P3.LineDisplacementResults
                ProcCounter = Math.Min(ProcCounter, .Count / 25)
                If ProcCounter < 1 Then ProcCounter = 1
                Dim ConstItems As Integer = CInt(.Count / ProcCounter + 1)
                Dim ThreadList As List(Of System.Threading.Thread) = New List(Of System.Threading.Thread)
                MOD_BuildingDamageCalculator.iEX1 = 0
                For iX = 0 To ProcCounter
                    If MOD_BuildingDamageCalculator.iEX1 >= .Count Then
                        Exit For
                    End If
                    MOD_BuildingDamageCalculator.iEX2 = Math.Min(MOD_BuildingDamageCalculator.iEX1 + ConstItems, .Count - 1)
                    MOD_BuildingDamageCalculator.BuildDamageThreaders.Add(New BuildingDamageCalculatorWithThreads With {.i1 = MOD_BuildingDamageCalculator.iEX1, .i2 = MOD_BuildingDamageCalculator.iEX2})
                    Dim s1 As Integer = MOD_BuildingDamageCalculator.iEX1
                    Dim s2 As Integer = MOD_BuildingDamageCalculator.iEX2
                    ' The worker reads Project3D and GlobalSettlements3D, so P3 and G must be
                    ' those same objects for the slices to index this result list and these
                    ' stages.
                    ThreadList.Add(New System.Threading.Thread(Sub() CalculateUtilityListForThread(s1, s2)))
                    ThreadList.Item(iX).Priority = System.Threading.ThreadPriority.Highest
                    ThreadList.Item(iX).Start()
                    ModMain.wait(0.1)
                    MOD_BuildingDamageCalculator.iEX1 = MOD_BuildingDamageCalculator.iEX2 + 1
                Next
                CheckForThreadCalcsToFinish()
                Do Until FRM_CalcProgress.CalcCompleted
                    ModMain.wait(1)
                    Application.DoEvents()
                Loop
                For iX = 0 To ThreadList.Count - 1
                    ThreadList(iX).Abort()
                Next
            End With


            Dim OptAddDamageLproduct = False
            If BuildingDamageCalculatorWithThreads.Calculated.Count <> P3.LineDisplacementResults.Count Then
                For iX = 0 To P3.LineDisplacementResults.Count - 1
                    If Not BuildingDamageCalculatorWithThreads.Calculated.Contains(iX) Then

                        CalculateDisplacementsOnLineResults3D_AllStages(P3.LineDisplacementResults(iX), Nst, nDTM, G, P3.GeneralInfo, OptAddDamageLproduct, P3)
                        Dim U1 = P3.UtilityLines(ToBeCalculated(iX))
                        SetDamageCategoriesOneUtility(P3, P3.LineDisplacementResults(iX).MAT_TYPE, P3.LineDisplacementResults(iX), P3.LineDisplacementResults(iX).DiamDX, U1.DamageProfileTag, U1.PercentCondition)


                        MOD_LineResults3d.NodeResult3DSET.PassToMaxFromOtherNode(P3.MaxUtilityDamageResults.MaxResults, P3.LineDisplacementResults(iX).MaxResults)

                        CalculateDamageCostsForOneUtility(P3, U1, P3.LineDisplacementResults(iX))

                    End If
                Next

            End If
            Dim i0 = -1
            For Each u In P3.LineDisplacementResults
                i0 += 1
                MOD_LineResults3d.NodeResult3DSET.PassToMaxFromOtherNode(P3.MaxUtilityDamageResults.MaxResults, u.MaxResults)
                P3.MaxUtilityDamageResults.MaxDamageLengthProduct += u.MaxDamageLengthProduct
                P3.MaxUtilityDamageResults.MaxDamageCost += u.MaxDamageCost
                P3.MaxUtilityDamageResults.MaxReplacementCost += u.MaxReplacementCost
                P3.MaxUtilityDamageResults.MaxDisruptionCost += u.MaxDisruptionCost


            Next
            BuildingDamageCalculatorWithThreads.Calculated.Clear()
        End Sub

        ''' <summary>
        ''' Recomputes one utility and merges it into the project maxima; its sums join the project
        ''' totals only when OptAddDamageLproduct is True. With GetFEM3D True, Nst keeps its default
        ''' of 0, so a newly created result gets only a stage 0 node set and at most stage 0 is
        ''' processed.
        ''' </summary>
        Public Shared Sub GenerateAndCalculateForOneUtility(ByRef P3 As Project3D_Deep, ByRef G As GlobalSettlements, ByRef nDTM As List(Of ValriLix.Dtm.sDtm), ByRef o As MOD_SubwayAlignment.SubwayAlignment, OptAddDamageLproduct As Boolean, ByRef GetFEM3D As Boolean)

            Dim Nst As Integer
            If Not GetFEM3D Then
                Nst = G.StageSettl.Count - 1
            End If

            Dim DF As LineResults3d = GenerateLineItemResultsForOneUtility(P3, o, Nst)
            ' GetFEM3D, not OptAddDamageLproduct, chooses here between sampling the DTMs and
            ' keeping node displacements as they are.
            CalculateDisplacementsOnLineResults3D_AllStages(DF, Nst, nDTM, G, P3.GeneralInfo, GetFEM3D, P3)
            SetDamageCategoriesOneUtility(P3, DF.MAT_TYPE, DF, DF.DiamDX, o.DamageProfileTag, o.PercentCondition)

            NodeResult3DSET.PassToMaxFromOtherNode(P3.MaxUtilityDamageResults.MaxResults, DF.MaxResults)


            CalculateDamageCostsForOneUtility(P3, o, DF)

            If OptAddDamageLproduct Then
                P3.MaxUtilityDamageResults.MaxDamageLengthProduct += DF.MaxDamageLengthProduct
                P3.MaxUtilityDamageResults.MaxDamageCost += DF.MaxDamageCost
                P3.MaxUtilityDamageResults.MaxReplacementCost += DF.MaxReplacementCost
                P3.MaxUtilityDamageResults.MaxDisruptionCost += DF.MaxDisruptionCost
            End If

        End Sub

        ''' <summary>
        ''' Returns the utility's result, creating and appending it when no result carries the
        ''' utility's tag, or rebuilding each of its node sets when one does. The default spacing
        ''' here is 10.0, or 3.0 when UnitSystem is above 1, unlike 5.0 and 1.5 in the bulk paths.
        ''' The lookup runs before a blank tag is replaced, so it searches with the tag as it stood
        ''' on entry.
        ''' </summary>
        Public Shared Function GenerateLineItemResultsForOneUtility(ByRef P3 As Project3D_Deep, ByRef o As MOD_SubwayAlignment.SubwayAlignment, Nst As Integer) As LineResults3d
            Dim iLs = LineResults3d.ReturnFromTagOwner(o.TAG, P3.LineDisplacementResults)


            If o.TAG = "" Then
                o.TAG = P3.GetNextUtilityQuickTemplateTag
            End If

            Dim IsNew As Boolean
            If iLs Is Nothing Then
                iLs = New LineResults3d

                Dim DLalerted = 10.0

                If (P3.GeneralInfo.UnitSystem > 1) Then
                    DLalerted = 3.0
                End If

                If o.SegmentTypLength = 0 Then
                    o.SegmentTypLength = DLalerted
                End If
                iLs = GenerateResultsForUtilityItemLineAllStages(o, o.SegmentTypLength, Nst)
                iLs.OWNER_TYPE = 0
                iLs.OwnerNameRef = o.Name
                iLs.TAG_OWNER = o.TAG
                iLs.TAG_OWNER2 = o.DamageProfileTag
                iLs.DiamDX = o.DiameterDX
                iLs.MAT_TYPE = o.MAT_TYPE
                ' Index1 is 0 for a result created here, whatever the utility's position in
                ' UtilityLines.
                iLs.MyRef.Index1 = 0

                IsNew = True
            Else

                Dim DLalerted = 10.0

                If (P3.GeneralInfo.UnitSystem > 1) Then
                    DLalerted = 3.0
                End If

                If o.SegmentTypLength = 0 Then
                    o.SegmentTypLength = DLalerted
                End If

                iLs.DiamDX = o.DiameterDX
                iLs.TAG_OWNER2 = o.DamageProfileTag
                iLs.TAG_OWNER = o.TAG

                ' Each stored set is replaced by freshly sampled nodes, dropping its
                ' displacements, strains and scores; position iX is passed as the stage number, so
                ' the rebuilt set's StageIndex becomes iX.
                For iX = 0 To iLs.RES.Count - 1
                    iLs.RES(iX) = GenerateResultsForSubwayLine(o, o.SegmentTypLength, iX)
                Next
            End If

            ' Only a newly created result is appended to the project list.
            If IsNew Then P3.LineDisplacementResults.Add(iLs)


            Return iLs
        End Function

        ''' <summary>
        ''' ItemLineSegment overload: stages where IsActive is False get no set, so a position in
        ''' RES need not equal a stage number; each set records its own StageIndex.
        ''' </summary>
        Public Shared Function GenerateResultsForUtilityItemLineAllStages(ByRef u As MOD_UtilityLines.ItemLineSegment, ByRef DL As Double, ByRef nST As Integer) As MOD_LineResults3d.LineResults3d
            Dim LRS As LineResults3d = New LineResults3d
            For I1 = 0 To nST
                If u.IsActive(I1) Then
                    Dim NewR = GenerateResultsForUtilityItemLine(u, DL, I1)
                    If NewR IsNot Nothing Then LRS.RES.Add(NewR)
                End If
            Next
            Return LRS
        End Function

        ''' <summary>
        ''' Samples the segment's node list for stage iST; the result is Nothing when that list is
        ''' missing or has fewer than two nodes.
        ''' </summary>
        Public Shared Function GenerateResultsForUtilityItemLine(ByRef u As MOD_UtilityLines.ItemLineSegment, ByRef DL As Double, ByRef iST As Integer) As MOD_LineResults3d.NodeResult3DSET
            Dim PT = u.ReturnNodeList

            Dim Rs = GenerateResultsForUtilityItemLineNodeList(PT, DL, iST)

            Return Rs
        End Function

        ''' <summary>
        ''' Each stage gets its own separately built node set along the same path, so displacements
        ''' and strains stored on one stage's nodes do not touch another's. A stage whose path
        ''' yields Nothing is skipped, which moves later sets to lower positions.
        ''' </summary>
        Public Shared Function GenerateResultsForUtilityItemLineAllStages(ByRef u As MOD_SubwayAlignment.SubwayAlignment, ByRef DL As Double, ByRef nST As Integer) As MOD_LineResults3d.LineResults3d
            Dim LRS As LineResults3d = New LineResults3d
            For I1 = 0 To nST
                Dim NewR = GenerateResultsForSubwayLine(u, DL, I1)
                If NewR IsNot Nothing Then LRS.RES.Add(NewR)

            Next
            Return LRS

        End Function
        ''' <summary>
        ''' Samples the full path points returned by GenerateFullPathPointListWithElevations(0.0)
        ''' for stage iST.
        ''' </summary>
        Public Shared Function GenerateResultsForSubwayLine(ByRef u As MOD_SubwayAlignment.SubwayAlignment, ByRef DL As Double, ByRef iST As Integer) As MOD_LineResults3d.NodeResult3DSET

            With u
                Dim PT As List(Of Node3D) = .GenerateFullPathPointListWithElevations(0.0)

                Dim Rs = GenerateResultsForUtilityItemLineNodeList(PT, DL, iST)

                Return Rs
            End With
        End Function
        ''' <summary>
        ''' Resamples a polyline at spacing DL measured from the start of each segment. A segment
        ''' contributes its start vertex and interior points at DL, 2·DL and so on strictly below
        ''' its length; its end vertex is left to the next segment, and the polyline's final vertex
        ''' is not sampled. A segment 12 long with DL 5 gives nodes at 0, 5 and 10; one 10 long
        ''' gives 0 and 5. DL must be positive; callers replace a zero SegmentTypLength with a
        ''' default first.
        ''' </summary>
        Public Shared Function GenerateResultsForUtilityItemLineNodeList(ByRef PT As List(Of Node3D), ByRef DL As Double, ByRef iST As Integer) As MOD_LineResults3d.NodeResult3DSET
            If PT Is Nothing Then Return Nothing


            If PT.Count <= 1 Then Return Nothing
            Dim Rs As MOD_LineResults3d.NodeResult3DSET = New MOD_LineResults3d.NodeResult3DSET



            For I1 = 0 To PT.Count - 2
                Dim D = Node_Distance(PT(I1), PT(I1 + 1))
                Dim DiS = D
                ' A zero-length segment, from duplicate vertices, still adds its start vertex at
                ' J1 = 0, so the next segment's start gives a second node at the same position.
                For J1 = 0 To DiS Step DL

                    Dim RNew As NodeResult3d = Nothing
                    If J1 = 0 Then
                        RNew = New NodeResult3d
                        RNew.POS = PT(I1).Clone
                    Else
                        If J1 < D Then
                            RNew = New NodeResult3d
                            Dim no As New Node3D
                            ' Fills no with the point for offset J1 between this segment's two
                            ' vertices.
                            Find_NodeBetweenNodes3D(PT(I1), PT(I1 + 1), J1, no, True)
                            RNew.POS = no.Clone
                        End If

                    End If
                    If Not RNew Is Nothing Then Rs.RES.Add(RNew)

                Next
            Next

            ' Tags the set with its stage so stage lookups and the ItemLineSegment overload, which
            ' skips inactive stages, stay consistent.
            Rs.StageIndex = iST

            Return Rs

        End Function

        ''' <summary>
        ''' Runs the per-stage calculation for stages 0 To the smaller of nST and the last
        ''' settlement stage, so nDTM(iST) and G.StageSettl(iST) are read only for existing
        ''' settlement stages; nDTM must hold a DTM for each of them. SetMax runs once after all
        ''' stages so line maxima cover every stage.
        ''' </summary>
        Public Shared Sub CalculateDisplacementsOnLineResults3D_AllStages(ByRef o As MOD_LineResults3d.LineResults3d, ByRef nST As Integer, ByRef nDTM As List(Of ValriLix.Dtm.sDtm), ByRef G As GlobalSettlements, ByRef MyI As MODprojectInfo.ProjectInformation, getFEM3D As Boolean, ByRef P3 As Project3D_Deep)
            Dim nstt = nST
            nstt = Math.Min(nST, G.StageSettl.Count - 1)

            For iST = 0 To nstt
                CalculateDisplacementsOnLineResults3D(o, iST, nDTM(iST), G, MyI, getFEM3D, P3)
            Next
            o.SetMax()
        End Sub

        ''' <summary>
        ''' Fills displacements for one stage, then computes strains. With getFEM3D False each node
        ''' samples the stage DTM; with True the nodes keep the displacements they carry and only
        ''' strains are recomputed. A stage with no set is left untouched.
        ''' </summary>
        Public Shared Sub CalculateDisplacementsOnLineResults3D(ByRef o As MOD_LineResults3d.LineResults3d, ByRef MyN As Integer, ByRef nDTM As ValriLix.Dtm.sDtm, ByRef G As GlobalSettlements, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef getFEM3D As Boolean, ByRef P3 As Project3D_Deep)
            Dim rs = o.ReturnSetOnStage(MyN)
            If MyN = 13 Then
                MyN = MyN
            End If
            If rs Is Nothing Then Exit Sub


            If Not getFEM3D Then
                ' Walks backwards because nodes outside the DTM are removed in place; removing
                ' from the end keeps the indices still to be visited valid.
                For iP = rs.RES.Count - 1 To 0 Step -1
                    Dim n = rs.RES(iP)
                    Dim nFIND As ValriLix.Dtm.sDtmVertexL = New ValriLix.Dtm.sDtmVertexL
                    nFIND.x = n.POS.X
                    nFIND.y = n.POS.Y
                    Dim TS = nDTM.FindTriangleContainingPointInRange(nFIND, True, nDTM.VertexSearchRange)


                    If Not TS Is Nothing Then
                        If TS.Count > 0 Then

                            ' The DTM's interpolated z at the node, from the first triangle found,
                            ' is taken directly as the vertical displacement.
                            Dim ElZ0 = nDTM.InterpolatePointElevationInTriangle(nFIND.x, nFIND.y, TS(0).id)
                            n.Displacement.Z = ElZ0

                            ' Triangle vertex ids v0, v1 and v2 index the same stage's settlement
                            ' pointList, so the DTM must be built from that pointList in order;
                            ' SetDXDY derives the horizontal movement at the node from these three
                            ' points.
                            Dim P1 = G.StageSettl(MyN).pointList(TS(0).v0)
                            Dim P2 = G.StageSettl(MyN).pointList(TS(0).v1)
                            Dim Pt3 = G.StageSettl(MyN).pointList(TS(0).v2)

                            Dim DX, DY As Double
                            MOD_BuildingDamage.BuildingWallSettlementResults.SetDXDY(P1, P2, Pt3, n.POS.X, n.POS.Y, DX, DY)

                            n.Displacement.X = DX
                            n.Displacement.Y = DY

                            ' Plan and total movement magnitudes: DX 3, DY 4 and Z 12 give Dxy 5
                            ' and Dxyz 13.
                            n.Dxy = Math.Sqrt(Math.Pow(n.Displacement.X, 2) + Math.Pow(n.Displacement.Y, 2))
                            n.Dxyz = Math.Sqrt(Math.Pow(n.Dxy, 2) + Math.Pow(n.Displacement.Z, 2))

                            ' Direction is set only for a nonzero plan move, so a node that does
                            ' not move sideways keeps its prior DIR.
                            If n.Dxy <> 0 Then
                                n.DIR = FindAnglefromX(n.Displacement.X, n.Displacement.Y, 0, 0)
                            End If
                        Else
                            'NO DAMAGE AS NOT SET IS Not ON MAP
                            rs.RES.RemoveAt(iP)
                        End If
                    Else
                        'NO DAMAGE AS NOT SET IS Not ON MAP
                        rs.RES.RemoveAt(iP)
                    End If

                Next

            Else

            End If

            ' Runs on the nodes that remain, so where nodes were removed the neighbours left on
            ' either side are treated as adjacent across the wider gap.
            CalculateStrainsEtc(rs, MyI)


        End Sub
        ''' <summary>
        ''' FEM3D counterpart of the all-stage routine: recomputes strains on stages 0 To the
        ''' smaller of nST and P3.MaxNumberOfStages, without sampling DTMs and without refreshing
        ''' line maxima, so callers run SetMax afterwards.
        ''' </summary>
        Public Shared Sub CalculateDamageOnLineResults3D_FEM_AllStages(ByRef o As LineResults3d, ByRef nST As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef P3 As Project3D_Deep)
            Dim nstt = Math.Min(nST, P3.MaxNumberOfStages)

            For iST = 0 To nstt
                CalculateDamageOnLineResults3D_FEM(o, iST, MyI, P3)
            Next
        End Sub
        ''' <summary>
        ''' Recomputes strains for one stage from the displacements already on its nodes.
        ''' </summary>
        Public Shared Sub CalculateDamageOnLineResults3D_FEM(ByRef o As LineResults3d, ByRef MyN As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef P3 As Project3D_Deep)
            Dim rs = o.ReturnSetOnStage(MyN)
            If MyN = 13 Then
                MyN = MyN
            End If


            CalculateStrainsEtc(rs, MyI)

        End Sub

        ''' <summary>
        ''' Smoothing must follow both strain passes because it rewrites their values, and
        ''' SetMaxResults comes last so the stage maxima reflect the smoothed strains.
        ''' </summary>
        Public Shared Sub CalculateStrainsEtc(ByRef r As NodeResult3DSET, ByRef MyI As MODprojectInfo.ProjectInformation)
            ComputeAxialStrains(r, MyI)
            ComputeShearStrains(r, MyI)
            CorrectSpikeData(r, MyI)
            r.SetMaxResults()
        End Sub
        ''' <summary>
        ''' Axial strain for each pair of consecutive nodes is the change from original to displaced
        ''' length over the original length, stored on the later node; the first node keeps its
        ''' prior value. L0 = 5.0 and L1 = 5.002 give StrainAxial 0.0004, stretching positive and
        ''' shortening negative, and AxialDX 0.002 times ConvLD. Fewer than two nodes leaves the set
        ''' unchanged.
        ''' </summary>
        Public Shared Sub ComputeAxialStrains(ByRef r As NodeResult3DSET, ByRef MyI As MODprojectInfo.ProjectInformation)
            If r.RES Is Nothing Then Exit Sub
            If r.RES.Count <= 1 Then Exit Sub
            For I1 = 1 To r.RES.Count - 1
                Dim n1 = r.RES(I1 - 1)
                Dim n2 = r.RES(I1)
                Dim D1 = n1.ReturnDisplacedNode(MyI)
                Dim D2 = n2.ReturnDisplacedNode(MyI)
                Dim L0 = Node_Distance(n1.POS, n2.POS)
                Dim L1 = Node_Distance(D1, D2)
                If L1 < L0 Then
                    I1 = I1
                End If
                n2.StrainAxial = (L1 - L0) / L0
                n2.AxialDX = (L1 - L0) * MyI.ConvLD
                If n2.AxialDX < 0 Then
                    I1 = I1
                End If
            Next
        End Sub
        ''' <summary>
        ''' Two shear measures per interior node. The vertical one interpolates the neighbours' Z
        ''' displacements at the node's distance along the displaced line, scales by ConvDX and
        ''' divides by the distance to the previous node. The horizontal one projects each node's
        ''' plan movement onto the angle from ReturnThetaIntermediate and takes the slope of that
        ''' component over plan chainage. First and last nodes get neither, and fewer than three
        ''' nodes leaves the set unchanged.
        ''' </summary>
        Public Shared Sub ComputeShearStrains(ByRef r As NodeResult3DSET, ByRef MyI As MODprojectInfo.ProjectInformation)
            If r.RES Is Nothing Then Exit Sub
            If r.RES.Count <= 2 Then Exit Sub

            For I1 = 1 To r.RES.Count - 2
                Dim n1 = r.RES(I1 - 1)
                Dim n2 = r.RES(I1)
                Dim n3 = r.RES(I1 + 1)

                Dim D1 = n1.ReturnDisplacedNode(MyI)
                Dim D2 = n2.ReturnDisplacedNode(MyI)
                Dim D3 = n3.ReturnDisplacedNode(MyI)

                Dim L1 = Node_Distance(D1, D2)
                Dim L2 = Node_Distance(D2, D3)

                Dim Zi = Find_VALinBetweenX(L1, 0.0, n1.Displacement.Z, L1 + L2, n3.Displacement.Z)
                Zi *= MyI.ConvDX
                If L1 > 0 Then
                    n2.ShearStrainZ = Math.Abs(Zi / L1)
                End If
            Next

            ' Displaced node positions, from which ReturnThetaIntermediate returns one angle per
            ' node.
            Dim PZ As List(Of Node3D) = New List(Of Node3D)
            For iP = 0 To r.RES.Count - 1
                Dim R0 = r.RES(iP)
                Dim pD = R0.ReturnDisplacedNode(MyI)
                PZ.Add(pD)
            Next
            Dim ThetaI As List(Of Double) = New List(Of Double)
            ThetaI = ReturnThetaIntermediate(PZ)

            Dim dHI As List(Of Double) = New List(Of Double)
            Dim XXL As List(Of Double) = New List(Of Double)
            Dim Tdef As Double
            For X1 = 0 To r.RES.Count - 1
                ' Component of the plan movement along the node's angle: Dxy 0.02 with 60 degrees
                ' between that angle and DIR gives 0.01. DIR and these angles both come from
                ' FindAnglefromX, so they share one convention.
                Tdef = ThetaI(X1) - r.RES(X1).DIR
                dHI.Add(r.RES(X1).Dxy * Math.Cos(Tdef))
            Next
            ' Cumulative plan distance along the displaced nodes, starting at 0 for node 0, so
            ' XXL(k) is the chainage of node k.
            XXL.Add(0)
            For X1 = 1 To r.RES.Count - 1
                Dim R1 = r.RES(X1 - 1)
                Dim R2 = r.RES(X1)
                Dim P1 = R1.ReturnDisplacedNode(MyI)
                Dim P2 = R2.ReturnDisplacedNode(MyI)
                XXL.Add(Mod_Math.Node_DistancePlan(P1, P2) + XXL(X1 - 1))
            Next


            ' For each interior node the neighbours' components are interpolated at its chainage,
            ' scaled by ConvDX and divided by the plan length back to the previous node; a zero
            ' length leaves ShearStrainH as it was.
            For X1 = 1 To XXL.Count - 2
                Dim dH = Find_VALinBetweenX(XXL(X1), XXL(X1 - 1), dHI(X1 - 1), XXL(X1 + 1), dHI(X1 + 1))

                dH *= MyI.ConvDX
                Dim LDX = XXL(X1) - XXL(X1 - 1)
                If LDX > 0 Then
                    r.RES(X1).ShearStrainH = dH / LDX

                End If

                If Double.IsNaN(r.RES(X1).ShearStrainH) Then
                    X1 = X1
                End If

                ' Combined shear is the root sum of squares: 0.003 and 0.004 give 0.005.
                r.RES(X1).ShearStrainCOMB = Math.Sqrt(Math.Pow(r.RES(X1).ShearStrainZ, 2) + Math.Pow(r.RES(X1).ShearStrainH, 2))


            Next

        End Sub
        ''' <summary>
        ''' Replaces isolated spikes in both shear strains and the axial strain using two neighbours
        ''' on each side, so only nodes 2 To Count - 3 are touched and a set of fewer than five
        ''' nodes is left as is. Work is in place from the start, so a node's left neighbours are
        ''' already smoothed when it is checked, and the combined shear is recomputed from the
        ''' smoothed parts.
        ''' </summary>
        Public Shared Sub CorrectSpikeData(r As NodeResult3DSET, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim i, Calerror As Integer
            ' Ratio tolerance handed to IndividualPointSmooth for every check.
            Calerror = 10
            For i = 2 To r.RES.Count - 3
                r.RES(i).ShearStrainZ = CDbl(IndividualPointSmooth(r.RES(i - 2).ShearStrainZ, r.RES(i - 1).ShearStrainZ, r.RES(i).ShearStrainZ, r.RES(i + 1).ShearStrainZ, r.RES(i + 2).ShearStrainZ, Calerror))

                r.RES(i).ShearStrainH = CDbl(IndividualPointSmooth(r.RES(i - 2).ShearStrainH, r.RES(i - 1).ShearStrainH, r.RES(i).ShearStrainH, r.RES(i + 1).ShearStrainH, r.RES(i + 2).ShearStrainH, Calerror))
                r.RES(i).ShearStrainCOMB = Math.Sqrt(Math.Pow(r.RES(i).ShearStrainZ, 2) + Math.Pow(r.RES(i).ShearStrainH, 2))
                r.RES(i).StrainAxial = CDbl(IndividualPointSmooth(r.RES(i - 2).StrainAxial, r.RES(i - 1).StrainAxial, r.RES(i).StrainAxial, r.RES(i + 1).StrainAxial, r.RES(i + 2).StrainAxial, Calerror))

            Next

        End Sub
        ''' <summary>
        ''' Checks the middle of five values. DiS is the mean of the outer steps |R1 - R2| and |R4 -
        ''' R5|. R3 is replaced when its step from R2 is more than Calerror times DiS or less than
        ''' DiS / Calerror, provided the outer steps are within a factor Calerror of each other; the
        ''' new value is R2 plus or minus DiS on R3's side. With 1, 2, 50, 4, 5 and Calerror 10, DiS
        ''' is 1, the step 48 exceeds 10, and R3 becomes 3. When R1 equals R2 and R4 equals R5
        ''' nothing changes, since 0 &gt; 0 fails.
        ''' </summary>
        Public Shared Function IndividualPointSmooth(ByRef R1 As Double, ByRef R2 As Double, ByRef R3 As Double, ByRef R4 As Double, ByRef R5 As Double, ByRef Calerror As Integer)
            Dim DiS, DiD1, Dif2 As Double
            DiS = 0
            DiD1 = 0
            Dif2 = 0

            DiD1 = Math.Abs(R1 - R2)
            Dif2 = Math.Abs(R4 - R5)
            DiS = (DiD1 + Dif2) / 2

            If (Math.Abs(R2 - R3) > (DiS * Calerror) Or (Math.Abs(R2 - R3) < (DiS / Calerror))) And DiD1 < (Dif2 * Calerror) And (DiD1 > (Dif2 / Calerror)) Then
                If (R3 > R2) Then
                    R3 = R2 + DiS
                ElseIf R3 < R2 Then
                    R3 = R2 - DiS
                Else
                    R3 = R2
                End If
            End If
            Return R3
        End Function
        ''' <summary>
        ''' Three-node form that returns the angle computed for the middle node.
        ''' </summary>
        Public Shared Function ReturnThetaIntermediate(ByRef n1 As Node3D, ByRef n2 As Node3D, ByRef n3 As Node3D) As Double
            Dim TI As List(Of Double) = New List(Of Double)
            Dim nX As List(Of Node3D) = New List(Of Node3D)
            nX.Add(n1)
            nX.Add(n2)
            nX.Add(n3)
            TI = ReturnThetaIntermediate(nX)
            Return TI(1)
        End Function
        ''' <summary>
        ''' Returns one angle per node of a polyline, kept within 0 To 2π. Each segment's bearing
        ''' from FindAnglefromX is wrapped to 0 To 2π and turned by subtracting π/2, giving a
        ''' normal. End nodes take their own segment's normal, and each interior node takes the
        ''' previous normal plus half of GetAngleFromVectors applied to the two adjacent normals. A
        ''' straight line with bearing 0 gives normals of 3π/2.
        ''' </summary>
        Public Shared Function ReturnThetaIntermediate(ByRef N1 As List(Of Node3D)) As List(Of Double)
            Dim Alpha As List(Of Double) = New List(Of Double)
            Dim Alpha1 As Double
            Dim i As Integer = -1
            For i = 0 To N1.Count - 2
                Alpha1 = FindAnglefromX(N1(i + 1).X, N1(i + 1).Y, N1(i).X, N1(i).Y)
                If Alpha1 < 0 Then
                    Alpha1 += 2 * Math.PI
                End If
                Alpha.Add(Alpha1)
            Next
            ' Repeats the last bearing so Alpha has one entry per node.
            Alpha.Add(Alpha1)

            Dim GAMa As List(Of Double) = New List(Of Double)
            Dim GAMa0 As List(Of Double) = New List(Of Double)

            Dim GA1 As Double
            GA1 = -Math.PI / 2
            For i = 0 To Alpha.Count - 1
                Alpha1 = Alpha(i) + GA1
                If Alpha1 < 0 Then
                    Alpha1 += Math.PI * 2
                End If
                GAMa0.Add(Alpha1)
            Next

            GAMa.Add(GAMa0(0))
            For i = 1 To GAMa0.Count - 2
                Dim i1 = i - 1
                Dim newG = GetAngleFromVectors(GAMa0(i1), GAMa0(i))
                Alpha1 = newG
                Dim THETA = GAMa0(i1) + 0.5 * Alpha1


                If THETA < 0 Then
                    THETA += 2 * Math.PI


                End If
                ' Keeps the interior angle within 0 To 2π after adding half the turn.
                If THETA > 2 * Math.PI Then THETA -= 2 * Math.PI

                GAMa.Add(THETA)
            Next
            i = GAMa0.Count - 1
            GAMa.Add(GAMa0(i))
            Return GAMa
        End Function

        ''' <summary>
        ''' Picks the damage profiles for one line: the profile whose tag matches dmgProfTag, or
        ''' when none matches, every profile for the material type. Scores are reset to 0, then each
        ''' diameter-applicable sub-profile raises node scores by maximum, so a node ends with its
        ''' highest category over all of them. When no profile is found it exits before the reset,
        ''' leaving earlier scores in place.
        ''' </summary>
        Public Shared Sub SetDamageCategoriesOneUtility(ByRef P3 As Project3D_Deep, ByRef MAT_TYPE As Integer, ByRef rl As MOD_LineResults3d.LineResults3d, ByRef DiamDX As Double, dmgProfTag As String, Optional ConditionPercent As Double = 100)

            Dim dmgProf As List(Of MOD_UtilityDamageClassification.UtilityDamageClassification)
            Dim iTAG = MOD_UtilityDamageClassification.UtilityDamageClassification.ReturnIndexFromTag(P3.UtilityDamageProfiles, dmgProfTag)


            If iTAG < 0 Then
                dmgProf = MOD_UtilityDamageClassification.UtilityDamageClassification.ReturnFromMaterialType(P3.UtilityDamageProfiles, MAT_TYPE)
            Else
                dmgProf = New List(Of MOD_UtilityDamageClassification.UtilityDamageClassification)
                dmgProf.Add(P3.UtilityDamageProfiles(iTAG))
            End If


            If dmgProf Is Nothing Then Exit Sub
            If dmgProf.Count = 0 Then Exit Sub
            If rl Is Nothing Then Exit Sub

            rl.ResetCategorieScoreToVal(0.0)
            For Each o0 In dmgProf
                Dim DiamProfile = o0.ReturnApplicableProfile(DiamDX)
                If DiamProfile IsNot Nothing Then
                    For Each v In DiamProfile
                        SetDamageCategories(v, rl, P3.GeneralInfo, ConditionPercent)
                    Next
                End If
            Next

            ' The damage length is refreshed only after every profile has been applied.
            rl.SetMaxDamageLength()
        End Sub

        ''' <summary>
        ''' Grades every stage set in o.RES against one profile, then lifts the line's maximum score
        ''' and each set's damage-length product, keeping the larger of the stored and newly
        ''' integrated values.
        ''' </summary>
        Public Shared Sub SetDamageCategories(ByRef v As MOD_UtilityDamageClassification.UtilityDamageProfile, ByRef o As MOD_LineResults3d.LineResults3d, ByRef MyI As MODprojectInfo.ProjectInformation, Optional ConditionPercent As Double = 100)
            If o.RES Is Nothing Then Exit Sub
            If o.RES.Count = 0 Then Exit Sub

            ' Each RES position is passed as the stage number to look up, which lines up when sets
            ' are stored one per stage from 0, as the SubwayAlignment generator does when no stage
            ' is skipped.
            For iSt = 0 To o.RES.Count - 1
                SetDamageCategories(v, o, iSt, ConditionPercent)

                o.MaxResults.CategoryScore = Math.Max(o.MaxResults.CategoryScore, o.RES(iSt).MaxResults.CategoryScore)

                o.RES(iSt).DamageLengthProduct = Math.Max(o.RES(iSt).DamageLengthProduct, CalculateDamageScoreLengthProduct(o.RES(iSt), MyI))

            Next
        End Sub

        ''' <summary>
        ''' Raises each node's score to this profile's category when higher, and the stage maximum
        ''' with it; scores only rise here, which is why the caller resets them before applying
        ''' profiles.
        ''' </summary>
        Public Shared Sub SetDamageCategories(ByRef v As MOD_UtilityDamageClassification.UtilityDamageProfile, ByRef o As MOD_LineResults3d.LineResults3d, ByRef MyN As Integer, Optional ConditionPercent As Double = 100)

            Dim rs = o.ReturnSetOnStage(MyN)


            For Each r In rs.RES
                r.CategoryScore = Math.Max(r.CategoryScore, GetCategoryDamageNodeResult3D(r, v, ConditionPercent))
                rs.MaxResults.CategoryScore = Math.Max(rs.MaxResults.CategoryScore, r.CategoryScore)
            Next

        End Sub

        ''' <summary>
        ''' Splits the axial strain into a tensile part, 0 or more, and a compressive part, 0 or
        ''' less, clips negative AxialDX to 0, and passes these with vertical and plan movement,
        ''' combined shear and the condition percentage to the profile. StrainAxial -0.001 passes 0
        ''' and -0.001.
        ''' </summary>
        Public Shared Function GetCategoryDamageNodeResult3D(ByRef n As MOD_LineResults3d.NodeResult3d, ByRef v As MOD_UtilityDamageClassification.UtilityDamageProfile, Optional ConditionPercent As Double = 100) As Double
            Dim S0 = v

            Return S0.ReturnMaxCategory(Math.Max(n.StrainAxial, 0.0), Math.Min(n.StrainAxial, 0.0), Math.Max(0.0, n.AxialDX), n.Displacement.Z, n.Dxy, n.ShearStrainCOMB, ConditionPercent)
        End Function

        ''' <summary>
        ''' Trapezoidal integral of category score along original node positions: two nodes 5 apart
        ''' scoring 1 and 3 give 5 × 0.5 × (1 + 3) = 10. Fewer than two nodes returns 0.
        ''' </summary>
        Public Shared Function CalculateDamageScoreLengthProduct(ByRef r As NodeResult3DSET, ByRef MyI As MODprojectInfo.ProjectInformation) As Double

            If r.RES Is Nothing Then Exit Function
            If r.RES.Count <= 1 Then Exit Function
            For I1 = 1 To r.RES.Count - 1
                Dim n1 = r.RES(I1 - 1)
                Dim n2 = r.RES(I1)
                Dim L0 = Node_Distance(n1.POS, n2.POS)
                CalculateDamageScoreLengthProduct += L0 * 0.5 * (r.RES(I1 - 1).CategoryScore + r.RES(I1).CategoryScore)

            Next

        End Function
        ''' <summary>
        ''' Costs one line: the three totals are zeroed first, so no cost profile, or none matching
        ''' the utility's material and subtype, leaves them at 0. Otherwise each stage set is costed
        ''' and its amounts are added, so the totals sum over all stages.
        ''' </summary>
        Public Shared Sub CalculateDamageCostsForOneUtility(ByRef P3 As Project3D_Deep, ByRef o As MOD_SubwayAlignment.SubwayAlignment, ByRef LR As LineResults3d)
            LR.MaxDamageCost = 0
            LR.MaxDisruptionCost = 0
            LR.MaxReplacementCost = 0

            If P3.UtilityCostProfiles Is Nothing Then Exit Sub
            If P3.UtilityCostProfiles.Count = 0 Then Exit Sub

            Dim ApplicableProfileList As List(Of MOD_UtilityDamageClassification.UtilityDamageCost) = MOD_UtilityDamageClassification.UtilityDamageCost.ReturnApplicableProfileList(P3.UtilityCostProfiles, o.MAT_TYPE, o.UTILITY_SUBTYPE)

            If ApplicableProfileList Is Nothing Then Exit Sub
            If ApplicableProfileList.Count = 0 Then Exit Sub

            For Each r In LR.RES

                CalculateDamageCosts(r, ApplicableProfileList, o)

                LR.MaxDamageCost += r.DamageCost
                LR.MaxDisruptionCost += r.DisruptionCost
                LR.MaxReplacementCost += r.DamageReplacementCost


            Next
        End Sub

        ''' <summary>
        ''' Costs one stage set. A node's damage cost is the highest replacement cost over the
        ''' matching profiles for the utility's diameter, depth and score; where the score exceeds a
        ''' profile's MinDamageCategoryForRepair the node also takes a replacement cost and a
        ''' disruption cost of that times DisruptionCostMult. Node values are then integrated along
        ''' original positions by trapezoid.
        ''' </summary>
        Public Shared Sub CalculateDamageCosts(ByRef r As NodeResult3DSET, ByRef PL As List(Of MOD_UtilityDamageClassification.UtilityDamageCost), ByRef u As MOD_SubwayAlignment.SubwayAlignment)

            r.DamageCost = 0
            r.DamageReplacementCost = 0
            r.DisruptionCost = 0

            Dim DISRUP_cost As List(Of Double) = New List(Of Double)
            Dim D0 As Double
            For Each R0 In r.RES
                R0.DamageCost = 0
                R0.DamageReplacementCost = 0

                DISRUP_cost.Add(0)
            Next
            ' GroundEL minus Point.Z of the first alignment point, clipped at 0, used for every
            ' node: 10 and 7 give 3.
            D0 = Math.Max(u.Points(0).GroundEL - u.Points(0).Point.Z, 0)

            For Each PR In PL
                Dim iNode = -1
                For Each R0 In r.RES
                    iNode += 1
                    R0.DamageCost = Math.Max(R0.DamageCost, PR.ReturnReplacementCost(u.DiameterDX, D0, R0.CategoryScore))

                    If R0.CategoryScore > PR.MinDamageCategoryForRepair Then
                        ' DamageCost is already the running maximum over the profiles checked so
                        ' far, so replacement cost follows it only for profiles past their repair
                        ' threshold.
                        R0.DamageReplacementCost = Math.Max(R0.DamageReplacementCost, R0.DamageCost)
                        DISRUP_cost(iNode) = Math.Max(DISRUP_cost(iNode), R0.DamageReplacementCost * PR.DisruptionCostMult)

                    End If
                Next

            Next

            ' An interval counts only when its later node has a nonzero damage cost. Nodes 5 apart
            ' with 100 and 300 add 5 × 0.5 × 400 = 1000 to DamageCost.
            For iX = 1 To r.RES.Count - 1
                If r.RES(iX).DamageCost > 0 Then
                    Dim LDX = Node_Distance(r.RES(iX).POS, r.RES(iX - 1).POS)
                    r.DamageCost += LDX * 0.5 * (r.RES(iX).DamageCost + r.RES(iX - 1).DamageCost)
                    r.DamageReplacementCost += LDX * 0.5 * (r.RES(iX).DamageReplacementCost + r.RES(iX - 1).DamageReplacementCost)
                    r.DisruptionCost += LDX * 0.5 * (DISRUP_cost(iX) + DISRUP_cost(iX - 1))
                End If
            Next
        End Sub



        ''' <summary>
        ''' Worker entry point for GenerateAndCalculateForAllUtilsWithThreads: runs CalculateUtilList
        ''' on the slice i1..i2. It works on the global Project3D and GlobalSettlements3D, not on
        ''' the caller's arguments.
        ''' </summary>
        Sub CalculateUtilityListForThread(ByVal i1 As Integer, ByVal i2 As Integer)
            CalculateUtilList(Project3D.LineDisplacementResults, GlobalSettlements3D, Project3D, ndtmSETTL, i1, i2)

        End Sub
        ''' <summary>
        ''' Worker body for one slice: displacements and strains, then grading and costs when a
        ''' utility with the result's TAG_OWNER is found. The slice end is clamped to the list, and
        ''' each finished index is appended to the shared Calculated list, which the progress poll
        ''' counts and the catch-up loop checks.
        ''' </summary>
        Sub CalculateUtilList(ByRef VRES As List(Of LineResults3d), ByRef G As GlobalSettlements, ByRef P3 As Project3D_Deep, ByRef ndtm As List(Of ValriLix.Dtm.sDtm), ByRef i1 As Integer, ByRef i2 As Integer)
            Dim BD = New MOD_BuildingDamage.Building_SettlementDamage
            BD.DamageIndex_Hogging = -1
            BD.DamageIndex_Cr = -1
            BD.DamageIndexMax = -1
            BD.DamageIndex_BoscardinCording = -1

            Dim Nst = G.StageSettl.Count - 1

            Dim OptAddDamageLproduct = False
            For iX = i1 To Math.Min(i2, VRES.Count - 1)
                CalculateDisplacementsOnLineResults3D_AllStages(VRES(iX), Nst, ndtm, G, P3.GeneralInfo, OptAddDamageLproduct, P3)

                Dim ut As MOD_SubwayAlignment.SubwayAlignment = MOD_SubwayAlignment.SubwayAlignment.ReturnFromTag(P3.UtilityLines, VRES(iX).TAG_OWNER)
                If ut IsNot Nothing Then
                    SetDamageCategoriesOneUtility(P3, VRES(iX).MAT_TYPE, VRES(iX), VRES(iX).DiamDX, VRES(iX).TAG_OWNER2, ut.PercentCondition)
                    CalculateDamageCostsForOneUtility(P3, ut, VRES(iX))

                End If

                ' Recorded even when no utility matched, so the catch-up loop does not redo it.
                BuildingDamageCalculatorWithThreads.Calculated.Add(iX)
            Next

        End Sub

        ''' <summary>
        ''' Resets the shared progress fields on FRM_CalcProgress, with the target set to the number
        ''' of entries in ExtrudedStructuresToCalc, then blocks in the poll below.
        ''' </summary>
        Public Sub CheckForThreadCalcsToFinish()

            FRM_CalcProgress.CurrentItems = 0
            FRM_CalcProgress.InitialItems = BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc.Count
            FRM_CalcProgress.AbandonCalc = False
            FRM_CalcProgress.CalcCompleted = False

            Dim tempFRM As New FRM_CalcProgress

            CheckExtrudedCalcProgress(tempFRM)


        End Sub
        ''' <summary>
        ''' Polls Calculated.Count after each wait. A change updates CurrentItems, resets the stall
        ''' counter and repaints; more than 120 polls in a row without change, AbandonCalc, or
        ''' reaching Ntrs ends the loop. Every exit sets CalcCompleted and closes the form, and the
        ''' result is True in every case.
        ''' </summary>
        Public Function CheckExtrudedCalcProgress(ByRef tempFRM As FRM_CalcProgress) As Boolean
            Dim Ntrs = BuildingDamageCalculatorWithThreads.ExtrudedStructuresToCalc.Count

            Dim ix As Integer

            Dim nTimesXMax = 120.0
            Dim TimesX = 0.0
            While ix < Ntrs
                ModMain.wait(1.0)

                ix = BuildingDamageCalculatorWithThreads.Calculated.Count

                If FRM_CalcProgress.CurrentItems <> ix Then
                    FRM_CalcProgress.CurrentItems = ix
                    TimesX = 0.0
                    If tempFRM IsNot Nothing Then tempFRM.Invalidate()
                    Application.DoEvents()
                Else
                    TimesX += 1
                    If TimesX > nTimesXMax Then
                        FRM_CalcProgress.CalcCompleted = True
                        Exit While
                    End If

                End If
                If FRM_CalcProgress.AbandonCalc Then
                    Exit While
                End If
            End While

            FRM_CalcProgress.CalcCompleted = True
            If tempFRM IsNot Nothing Then tempFRM.Close()
            Return True
        End Function

        ''' <summary>
        ''' FEM3D worker entry point: runs CalculateUtilListFEM3D on slice i1..i2 of the global
        ''' Project3D results, not on the caller's argument.
        ''' </summary>
        Sub CalculateUtilityListForThreadFEM3D(ByVal i1 As Integer, ByVal i2 As Integer)
            CalculateUtilListFEM3D(Project3D.LineDisplacementResults, Project3D, i1, i2)

        End Sub
        ''' <summary>
        ''' FEM3D worker body: recomputes strains on every stage, grades and costs when the owning
        ''' utility is found by tag, refreshes line maxima in either case, and records the index in
        ''' Calculated.
        ''' </summary>
        Sub CalculateUtilListFEM3D(ByRef VRES As List(Of LineResults3d), ByRef P3 As Project3D_Deep, ByRef i1 As Integer, ByRef i2 As Integer)
            Dim BD = New MOD_BuildingDamage.Building_SettlementDamage
            BD.DamageIndex_Hogging = -1
            BD.DamageIndex_Cr = -1
            BD.DamageIndexMax = -1
            BD.DamageIndex_BoscardinCording = -1

            Dim Nst = P3.MaxNumberOfStages

            Dim OptAddDamageLproduct = False
            For iX = i1 To Math.Min(i2, VRES.Count - 1)
                CalculateDamageOnLineResults3D_FEM_AllStages(VRES(iX), Nst, P3.GeneralInfo, P3)

                Dim ut As MOD_SubwayAlignment.SubwayAlignment = MOD_SubwayAlignment.SubwayAlignment.ReturnFromTag(P3.UtilityLines, VRES(iX).TAG_OWNER)
                If ut IsNot Nothing Then
                    SetDamageCategoriesOneUtility(P3, VRES(iX).MAT_TYPE, VRES(iX), VRES(iX).DiamDX, VRES(iX).TAG_OWNER2, ut.PercentCondition)

                End If
                VRES(iX).SetMax()
                If ut IsNot Nothing Then CalculateDamageCostsForOneUtility(P3, ut, VRES(iX))
                BuildingDamageCalculatorWithThreads.Calculated.Add(iX)
            Next

        End Sub


    End Class

    ''' <summary>
    ''' Plan-view rendering of computed results for one stage. World to screen is x = MyXo + (X -
    ''' Xmin) * ScaleX and y = MyYo + (Ymax - Y) * ScaleY, so y grows downward on screen. The list
    ''' forms pick each line's set for stage MyN and skip lines without one.
    ''' </summary>
    Public Class UtilityDamageDrawing

        ''' <summary>
        ''' Draws movement arrows for every line's set on stage MyN.
        ''' </summary>
        Public Shared Sub DrawSettlementPointsDXY_Arrow(ByRef L As List(Of LineResults3d), ByRef MyN As Integer, ByRef g As Drawing.Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, Optional CheckLims As Boolean = False)
            If L Is Nothing Then Exit Sub
            If L.Count = 0 Then Exit Sub
            For Each L0 In L
                Dim R = L0.ReturnSetOnStage(MyN)
                If R IsNot Nothing Then DrawSettlementPointsDXY_Arrow(R, g, MyG, MyXo, MyYo, CheckLims)
            Next
        End Sub

        ''' <summary>
        ''' Arrows at nodes inside the view rectangle with Dxy above 0.01, coloured by Dxy /
        ''' MaxDHshow. Show_MinMax must be on, and with CheckLims ScaleX must also exceed 3.
        ''' </summary>
        Public Shared Sub DrawSettlementPointsDXY_Arrow(ByRef RES As NodeResult3DSET, ByRef g As Drawing.Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, Optional CheckLims As Boolean = False)
            If RES Is Nothing Then Exit Sub
            If RES.RES Is Nothing Then Exit Sub

            Dim Lmaxx As Double = 6.0
            If Project3D.GeneralInfo.UnitSystem > 1 Then
                Lmaxx = 3.0
            End If

            ' Pixels per unit of movement, so a movement equal to MaxDHshow draws Lmaxx world
            ' units long: Lmaxx 6, ScaleX 2 and MaxDHshow 0.05 give 240, and Dxy 0.025 gives an
            ' arrow of 6 pixels.
            Dim ConstDraw = Lmaxx * MyG.ScaleX / (GlobalSettlementMaxMin.MaxDHshow)

            If Not CheckLims Then
                If Show_MinMax Then
                    For I1 = 0 To RES.RES.Count - 1
                        If MyG.Xmin <= RES.RES(I1).POS.X And RES.RES(I1).POS.X <= MyG.Xmax And RES.RES(I1).POS.Y <= MyG.Ymax And RES.RES(I1).POS.Y >= MyG.Ymin Then
                            If RES.RES(I1).Dxy > 0.01 Then
                                ' Screen y is flipped, so Ymax maps to MyYo.
                                Dim xc As Single = MyXo + (RES.RES(I1).POS.X - MyG.Xmin) * MyG.ScaleX
                                Dim yc As Single = MyYo + (MyG.Ymax - RES.RES(I1).POS.Y) * MyG.ScaleY
                                Dim BB = RES.RES(I1).Dxy / (GlobalSettlementMaxMin.MaxDHshow)
                                Dim colx = interpolatedColor(BB)
                                Dim D1 As Integer


                                D1 = ConstDraw * RES.RES(I1).Dxy


                                Draw_Arrow_From(g, 5, xc, yc, D1, RES.RES(I1).DIR, Math.Round(RES.RES(I1).Dxy, 3), True, New Drawing.Pen(colx), MyFontSmall)
                            End If
                        End If
                    Next
                End If
            Else
                If Show_MinMax And MyG.ScaleX > 3 Then
                    For I1 = 0 To RES.RES.Count - 1
                        If MyG.Xmin <= RES.RES(I1).POS.X And RES.RES(I1).POS.X <= MyG.Xmax And RES.RES(I1).POS.Y <= MyG.Ymax And RES.RES(I1).POS.Y >= MyG.Ymin Then
                            If RES.RES(I1).Dxy > 0.01 Then
                                Dim xc As Single = MyXo + (RES.RES(I1).POS.X - MyG.Xmin) * MyG.ScaleX
                                Dim yc As Single = MyYo + (MyG.Ymax - RES.RES(I1).POS.Y) * MyG.ScaleY
                                Dim BB = RES.RES(I1).Dxy / (GlobalSettlementMaxMin.MaxDHshow)
                                Dim colx = interpolatedColor(BB)
                                Dim D1 As Integer


                                D1 = ConstDraw * RES.RES(I1).Dxy


                                Draw_Arrow_From(g, 5, xc, yc, D1, RES.RES(I1).DIR, Math.Round(RES.RES(I1).Dxy, 3), True, New Drawing.Pen(colx), MyFontSmall)
                            End If
                        End If
                    Next
                End If

            End If


        End Sub

        ''' <summary>
        ''' Draws each line's set on stage MyN as a polyline coloured by vertical displacement.
        ''' </summary>
        Public Shared Sub DrawSettlements_Coloring(ByRef L As List(Of LineResults3d), ByRef MyN As Integer, ByRef g As Drawing.Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, Optional CheckLims As Boolean = False)
            If L Is Nothing Then Exit Sub
            If L.Count = 0 Then Exit Sub
            For Each L0 In L
                Dim R = L0.ReturnSetOnStage(MyN)
                If R IsNot Nothing Then DrawSettlementPointsDZ(R, g, MyG, MyXo, MyYo, CheckLims)
            Next
        End Sub
        ''' <summary>
        ''' Nothing is drawn when RES.RES holds no node. The polyline starts at node 0 even when it lies
        ''' outside the view, and joins only nodes inside the view with Dxy above 0.01, so skipped
        ''' nodes are bridged by a straight segment.
        ''' </summary>
        Public Shared Sub DrawSettlementPointsDZ(ByRef RES As NodeResult3DSET, ByRef g As Drawing.Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, Optional CheckLims As Boolean = False)
            If RES Is Nothing Then Exit Sub
            If RES.RES Is Nothing Then Exit Sub

            Dim Lmaxx As Double = 6.0
            If Project3D.GeneralInfo.UnitSystem > 1 Then
                Lmaxx = 3.0
            End If

            Dim ConstDraw = Lmaxx * MyG.ScaleX / (GlobalSettlements3D.MaxDV)
            If RES.RES.Count = 0 Then Exit Sub

            Dim I1 = 0
            Dim xPREC, YPREC As Single
            xPREC = MyXo + (RES.RES(I1).POS.X - MyG.Xmin) * MyG.ScaleX
            YPREC = MyYo + (MyG.Ymax - RES.RES(I1).POS.Y) * MyG.ScaleY

            For I1 = 1 To RES.RES.Count - 1
                If MyG.Xmin <= RES.RES(I1).POS.X And RES.RES(I1).POS.X <= MyG.Xmax And RES.RES(I1).POS.Y <= MyG.Ymax And RES.RES(I1).POS.Y >= MyG.Ymin Then
                    If RES.RES(I1).Dxy > 0.01 Then
                        Dim xC As Single = MyXo + (RES.RES(I1).POS.X - MyG.Xmin) * MyG.ScaleX
                        Dim yC As Single = MyYo + (MyG.Ymax - RES.RES(I1).POS.Y) * MyG.ScaleY
                        ' Colour follows vertical displacement, while the test above that decides
                        ' whether a node is joined uses plan movement Dxy.
                        Dim BB = RES.RES(I1).Displacement.Z / (GlobalSettlementMaxMin.MaxDHshow)
                        Dim colx = interpolatedColor(BB)

                        Dim MyTPen As Pen = New Pen(colx, 2)
                        g.DrawLine(MyTPen, xPREC, YPREC, xC, yC)
                        MyTPen.Dispose()
                        xPREC = xC
                        YPREC = yC

                    End If
                End If
            Next
            ' Labels are drawn when Show_MinMax is on, and with CheckLims only when ScaleX also
            ' exceeds 3; they go at every node, 3 pixels right of it, without the view-rectangle
            ' test used for the line.
            Dim LimsOK As Boolean
            If CheckLims Then
                If Show_MinMax And MyG.ScaleX > 3 Then
                    For I1 = 0 To RES.RES.Count - 1
                        LimsOK = True
                    Next

                End If
            Else
                If Show_MinMax Then
                    LimsOK = True
                End If
            End If
            If LimsOK Then
                For I1 = 0 To RES.RES.Count - 1

                    Dim xC As Single = MyXo + (RES.RES(I1).POS.X - MyG.Xmin) * MyG.ScaleX + 3
                    Dim yC As Single = MyYo + (MyG.Ymax - RES.RES(I1).POS.Y) * MyG.ScaleY
                    Dim BB = RES.RES(I1).Displacement.Z / GlobalSettlementMaxMin.MaxDHshow
                    Dim colx = interpolatedColor(BB)
                    Dim MyBrush As SolidBrush = New SolidBrush(colx)

                    ' The label is rounded to RoundDX decimal places.
                    g.DrawString(Math.Round(RES.RES(I1).Displacement.Z, Project3D.GeneralInfo.RoundDX), MyFontSmall, MyBrush, xC, yC)
                    MyBrush.Dispose()
                Next
            End If


        End Sub

        Public Shared Sub DrawAxialStrains_Coloring(ByRef L As List(Of LineResults3d), ByRef MyN As Integer, ByRef g As Drawing.Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, Optional CheckLims As Boolean = False)
            If L Is Nothing Then Exit Sub
            If L.Count = 0 Then Exit Sub
            For Each L0 In L
                Dim R = L0.ReturnSetOnStage(MyN)
                If R IsNot Nothing Then DrawAxialStrainPoints(R, g, MyG, MyXo, MyYo, CheckLims)
            Next
        End Sub
        ''' <summary>
        ''' Axial strain polyline: the colour ratio is strain over 0.003, so 0.0015 maps to 0.5, and
        ''' labels show percent, 0.0015 as 0.15%.
        ''' </summary>
        Public Shared Sub DrawAxialStrainPoints(ByRef RES As NodeResult3DSET, ByRef g As Drawing.Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, Optional CheckLims As Boolean = False)
            If RES Is Nothing Then Exit Sub
            If RES.RES Is Nothing Then Exit Sub
            If RES.RES.Count = 0 Then Exit Sub

            Dim Lmaxx As Double = 6.0

            Dim maxStrain As Double = 0.003

            Dim I1 = 0
            Dim xPREC, YPREC As Single
            xPREC = MyXo + (RES.RES(I1).POS.X - MyG.Xmin) * MyG.ScaleX
            YPREC = MyYo + (MyG.Ymax - RES.RES(I1).POS.Y) * MyG.ScaleY

            For I1 = 1 To RES.RES.Count - 1
                If MyG.Xmin <= RES.RES(I1).POS.X And RES.RES(I1).POS.X <= MyG.Xmax And RES.RES(I1).POS.Y <= MyG.Ymax And RES.RES(I1).POS.Y >= MyG.Ymin Then
                    If RES.RES(I1).Dxy > 0.01 Then
                        Dim xC As Single = MyXo + (RES.RES(I1).POS.X - MyG.Xmin) * MyG.ScaleX
                        Dim yC As Single = MyYo + (MyG.Ymax - RES.RES(I1).POS.Y) * MyG.ScaleY
                        Dim BB = RES.RES(I1).StrainAxial / maxStrain
                        Dim colx = interpolatedColor(BB)

                        Dim MyTPen As Pen = New Pen(colx, 2)
                        g.DrawLine(MyTPen, xPREC, YPREC, xC, yC)
                        MyTPen.Dispose()
                        xPREC = xC
                        YPREC = yC

                    End If
                End If
            Next
            Dim LimsOK As Boolean
            If CheckLims Then
                If Show_MinMax And MyG.ScaleX > 3 Then
                    For I1 = 0 To RES.RES.Count - 1
                        LimsOK = True
                    Next

                End If
            Else
                If Show_MinMax Then
                    LimsOK = True
                End If
            End If


            If LimsOK Then
                For I1 = 0 To RES.RES.Count - 1

                    Dim xC As Single = MyXo + (RES.RES(I1).POS.X - MyG.Xmin) * MyG.ScaleX + 3
                    Dim yC As Single = MyYo + (MyG.Ymax - RES.RES(I1).POS.Y) * MyG.ScaleY
                    Dim BB = RES.RES(I1).StrainAxial / maxStrain
                    Dim colx = interpolatedColor(BB)
                    Dim MyBrush As SolidBrush = New SolidBrush(colx)
                    g.DrawString(Math.Round(RES.RES(I1).StrainAxial * 100, 3) & "%", MyFontSmall, MyBrush, xC, yC)
                    MyBrush.Dispose()
                Next
            End If


        End Sub
        ''' <summary>
        ''' Draws each line's set on stage MyN coloured by vertical shear strain.
        ''' </summary>
        Public Shared Sub DrawShearStrainsV_Coloring(ByRef L As List(Of LineResults3d), ByRef MyN As Integer, ByRef g As Drawing.Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, Optional CheckLims As Boolean = False)
            If L Is Nothing Then Exit Sub
            If L.Count = 0 Then Exit Sub
            For Each L0 In L
                Dim R = L0.ReturnSetOnStage(MyN)
                If R IsNot Nothing Then DrawShearStrainVPoints(R, g, MyG, MyXo, MyYo, CheckLims)
            Next
        End Sub
        ''' <summary>
        ''' Same drawing as the axial form, with ShearStrainZ over 0.003 for colour and as a percent
        ''' label.
        ''' </summary>
        Public Shared Sub DrawShearStrainVPoints(ByRef RES As NodeResult3DSET, ByRef g As Drawing.Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, Optional CheckLims As Boolean = False)
            If RES Is Nothing Then Exit Sub
            If RES.RES Is Nothing Then Exit Sub
            If RES.RES.Count = 0 Then Exit Sub

            Dim Lmaxx As Double = 6.0

            Dim maxStrain As Double = 0.003

            Dim I1 = 0
            Dim xPREC, YPREC As Single
            xPREC = MyXo + (RES.RES(I1).POS.X - MyG.Xmin) * MyG.ScaleX
            YPREC = MyYo + (MyG.Ymax - RES.RES(I1).POS.Y) * MyG.ScaleY

            For I1 = 1 To RES.RES.Count - 1
                If MyG.Xmin <= RES.RES(I1).POS.X And RES.RES(I1).POS.X <= MyG.Xmax And RES.RES(I1).POS.Y <= MyG.Ymax And RES.RES(I1).POS.Y >= MyG.Ymin Then
                    If RES.RES(I1).Dxy > 0.01 Then
                        Dim xC As Single = MyXo + (RES.RES(I1).POS.X - MyG.Xmin) * MyG.ScaleX
                        Dim yC As Single = MyYo + (MyG.Ymax - RES.RES(I1).POS.Y) * MyG.ScaleY
                        Dim BB = RES.RES(I1).ShearStrainZ / maxStrain
                        Dim colx = interpolatedColor(BB)

                        Dim MyTPen As Pen = New Pen(colx, 2)
                        g.DrawLine(MyTPen, xPREC, YPREC, xC, yC)
                        MyTPen.Dispose()
                        xPREC = xC
                        YPREC = yC

                    End If
                End If
            Next
            Dim LimsOK As Boolean
            If CheckLims Then
                If Show_MinMax And MyG.ScaleX > 3 Then
                    For I1 = 0 To RES.RES.Count - 1
                        LimsOK = True
                    Next

                End If
            Else
                If Show_MinMax Then
                    LimsOK = True
                End If
            End If


            If LimsOK Then
                For I1 = 0 To RES.RES.Count - 1

                    Dim xC As Single = MyXo + (RES.RES(I1).POS.X - MyG.Xmin) * MyG.ScaleX + 3
                    Dim yC As Single = MyYo + (MyG.Ymax - RES.RES(I1).POS.Y) * MyG.ScaleY
                    Dim BB = RES.RES(I1).ShearStrainZ / maxStrain
                    Dim colx = interpolatedColor(BB)
                    Dim MyBrush As SolidBrush = New SolidBrush(colx)
                    g.DrawString(Math.Round(RES.RES(I1).ShearStrainZ * 100, 3) & "%", MyFontSmall, MyBrush, xC, yC)
                    MyBrush.Dispose()
                Next
            End If


        End Sub
        ''' <summary>
        ''' Draws each line's set on stage MyN coloured by horizontal shear strain.
        ''' </summary>
        Public Shared Sub DrawShearStrainsH_Coloring(ByRef L As List(Of LineResults3d), ByRef MyN As Integer, ByRef g As Drawing.Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, Optional CheckLims As Boolean = False)
            If L Is Nothing Then Exit Sub
            If L.Count = 0 Then Exit Sub
            For Each L0 In L
                Dim R = L0.ReturnSetOnStage(MyN)
                If R IsNot Nothing Then DrawShearStrainHPoints(R, g, MyG, MyXo, MyYo, CheckLims)
            Next
        End Sub
        ''' <summary>
        ''' Same drawing as the axial form, with ShearStrainH over 0.003 for colour and as a percent
        ''' label.
        ''' </summary>
        Public Shared Sub DrawShearStrainHPoints(ByRef RES As NodeResult3DSET, ByRef g As Drawing.Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, Optional CheckLims As Boolean = False)
            If RES Is Nothing Then Exit Sub
            If RES.RES Is Nothing Then Exit Sub
            If RES.RES.Count = 0 Then Exit Sub

            Dim Lmaxx As Double = 6.0

            Dim maxStrain As Double = 0.003

            Dim I1 = 0
            Dim xPREC, YPREC As Single
            xPREC = MyXo + (RES.RES(I1).POS.X - MyG.Xmin) * MyG.ScaleX
            YPREC = MyYo + (MyG.Ymax - RES.RES(I1).POS.Y) * MyG.ScaleY

            For I1 = 1 To RES.RES.Count - 1
                If MyG.Xmin <= RES.RES(I1).POS.X And RES.RES(I1).POS.X <= MyG.Xmax And RES.RES(I1).POS.Y <= MyG.Ymax And RES.RES(I1).POS.Y >= MyG.Ymin Then
                    If RES.RES(I1).Dxy > 0.01 Then
                        Dim xC As Single = MyXo + (RES.RES(I1).POS.X - MyG.Xmin) * MyG.ScaleX
                        Dim yC As Single = MyYo + (MyG.Ymax - RES.RES(I1).POS.Y) * MyG.ScaleY
                        Dim BB = RES.RES(I1).ShearStrainH / maxStrain
                        Dim colx = interpolatedColor(BB)

                        Dim MyTPen As Pen = New Pen(colx, 2)
                        g.DrawLine(MyTPen, xPREC, YPREC, xC, yC)
                        MyTPen.Dispose()
                        xPREC = xC
                        YPREC = yC

                    End If
                End If
            Next
            Dim LimsOK As Boolean
            If CheckLims Then
                If Show_MinMax And MyG.ScaleX > 3 Then
                    For I1 = 0 To RES.RES.Count - 1
                        LimsOK = True
                    Next

                End If
            Else
                If Show_MinMax Then
                    LimsOK = True
                End If
            End If


            If LimsOK Then
                For I1 = 0 To RES.RES.Count - 1

                    Dim xC As Single = MyXo + (RES.RES(I1).POS.X - MyG.Xmin) * MyG.ScaleX + 3
                    Dim yC As Single = MyYo + (MyG.Ymax - RES.RES(I1).POS.Y) * MyG.ScaleY
                    Dim BB = RES.RES(I1).ShearStrainH / maxStrain
                    Dim colx = interpolatedColor(BB)
                    Dim MyBrush As SolidBrush = New SolidBrush(colx)
                    g.DrawString(Math.Round(RES.RES(I1).ShearStrainH * 100, 3) & "%", MyFontSmall, MyBrush, xC, yC)
                    MyBrush.Dispose()
                Next
            End If


        End Sub

        ''' <summary>
        ''' Draws each line's set on stage MyN coloured by combined shear strain.
        ''' </summary>
        Public Shared Sub DrawShearStrainsC_Coloring(ByRef L As List(Of LineResults3d), ByRef MyN As Integer, ByRef g As Drawing.Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, Optional CheckLims As Boolean = False)
            If L Is Nothing Then Exit Sub
            If L.Count = 0 Then Exit Sub
            For Each L0 In L
                Dim R = L0.ReturnSetOnStage(MyN)
                If R IsNot Nothing Then DrawShearStrainCPoints(R, g, MyG, MyXo, MyYo, CheckLims)
            Next
        End Sub
        ''' <summary>
        ''' Same drawing as the axial form, with ShearStrainCOMB over 0.003 for colour and as a
        ''' percent label.
        ''' </summary>
        Public Shared Sub DrawShearStrainCPoints(ByRef RES As NodeResult3DSET, ByRef g As Drawing.Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, Optional CheckLims As Boolean = False)
            If RES Is Nothing Then Exit Sub
            If RES.RES Is Nothing Then Exit Sub
            If RES.RES.Count = 0 Then Exit Sub

            Dim maxStrain As Double = 0.003

            Dim I1 = 0
            Dim xPREC, YPREC As Single
            xPREC = MyXo + (RES.RES(I1).POS.X - MyG.Xmin) * MyG.ScaleX
            YPREC = MyYo + (MyG.Ymax - RES.RES(I1).POS.Y) * MyG.ScaleY

            For I1 = 1 To RES.RES.Count - 1
                If MyG.Xmin <= RES.RES(I1).POS.X And RES.RES(I1).POS.X <= MyG.Xmax And RES.RES(I1).POS.Y <= MyG.Ymax And RES.RES(I1).POS.Y >= MyG.Ymin Then
                    If RES.RES(I1).Dxy > 0.01 Then
                        Dim xC As Single = MyXo + (RES.RES(I1).POS.X - MyG.Xmin) * MyG.ScaleX
                        Dim yC As Single = MyYo + (MyG.Ymax - RES.RES(I1).POS.Y) * MyG.ScaleY
                        Dim BB = RES.RES(I1).ShearStrainCOMB / maxStrain
                        Dim colx = interpolatedColor(BB)

                        Dim MyTPen As Pen = New Pen(colx, 2)
                        g.DrawLine(MyTPen, xPREC, YPREC, xC, yC)
                        MyTPen.Dispose()
                        xPREC = xC
                        YPREC = yC

                    End If
                End If
            Next
            Dim LimsOK As Boolean
            If CheckLims Then
                If Show_MinMax And MyG.ScaleX > 3 Then
                    For I1 = 0 To RES.RES.Count - 1
                        LimsOK = True
                    Next

                End If
            Else
                If Show_MinMax Then
                    LimsOK = True
                End If
            End If


            If LimsOK Then
                For I1 = 0 To RES.RES.Count - 1

                    Dim xC As Single = MyXo + (RES.RES(I1).POS.X - MyG.Xmin) * MyG.ScaleX + 3
                    Dim yC As Single = MyYo + (MyG.Ymax - RES.RES(I1).POS.Y) * MyG.ScaleY
                    Dim BB = RES.RES(I1).ShearStrainCOMB / maxStrain
                    Dim colx = interpolatedColor(BB)
                    Dim MyBrush As SolidBrush = New SolidBrush(colx)
                    g.DrawString(Math.Round(RES.RES(I1).ShearStrainCOMB * 100, 3) & "%", MyFontSmall, MyBrush, xC, yC)
                    MyBrush.Dispose()
                Next
            End If


        End Sub

        ''' <summary>
        ''' The line width comes from the utility diameter, DiamDX times ConvDX, in world units.
        ''' </summary>
        Public Shared Sub DamageScorePoints_Coloring(ByRef L As List(Of LineResults3d), ByRef MyN As Integer, ByRef g As Drawing.Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, Optional CheckLims As Boolean = False)
            If L Is Nothing Then Exit Sub
            If L.Count = 0 Then Exit Sub
            For Each L0 In L
                Dim R = L0.ReturnSetOnStage(MyN)
                Dim DiamL = L0.DiamDX * MyI.ConvDX
                If R IsNot Nothing Then DrawDamageScorePoints(R, g, MyG, MyXo, MyYo, DiamL, CheckLims)
            Next
        End Sub
        ''' <summary>
        ''' Damage-score polyline: nodes are joined when inside the view and scoring above 0,
        ''' coloured by score / 3 so 1.5 maps to 0.5, and labelled with one decimal. Width is
        ''' diameter times ScaleX but at least 2 pixels: 0.6 at ScaleX 10 draws 6 pixels.
        ''' </summary>
        Public Shared Sub DrawDamageScorePoints(ByRef RES As NodeResult3DSET, ByRef g As Drawing.Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef DiamL As Double, Optional CheckLims As Boolean = False)
            If RES Is Nothing Then Exit Sub
            If RES.RES Is Nothing Then Exit Sub
            If RES.RES.Count = 0 Then Exit Sub

            Dim MaxDamageScore1 As Double = 3

            Dim I1 = 0
            Dim xPREC, YPREC As Single
            xPREC = MyXo + (RES.RES(I1).POS.X - MyG.Xmin) * MyG.ScaleX
            YPREC = MyYo + (MyG.Ymax - RES.RES(I1).POS.Y) * MyG.ScaleY

            Dim MyWidth As Double = Math.Max(2, DiamL * MyG.ScaleX)

            For I1 = 1 To RES.RES.Count - 1
                If MyG.Xmin <= RES.RES(I1).POS.X And RES.RES(I1).POS.X <= MyG.Xmax And RES.RES(I1).POS.Y <= MyG.Ymax And RES.RES(I1).POS.Y >= MyG.Ymin Then
                    If RES.RES(I1).CategoryScore > 0.0 Then
                        Dim xC As Single = MyXo + (RES.RES(I1).POS.X - MyG.Xmin) * MyG.ScaleX
                        Dim yC As Single = MyYo + (MyG.Ymax - RES.RES(I1).POS.Y) * MyG.ScaleY
                        Dim BB = RES.RES(I1).CategoryScore / MaxDamageScore1
                        Dim colx = interpolatedColor(BB)

                        Dim MyTPen As Pen = New Pen(colx, MyWidth)

                        g.DrawLine(MyTPen, xPREC, YPREC, xC, yC)
                        MyTPen.Dispose()
                        xPREC = xC
                        YPREC = yC

                    End If
                End If
            Next
            Dim LimsOK As Boolean
            If CheckLims Then
                If Show_MinMax And MyG.ScaleX > 3 Then
                    For I1 = 0 To RES.RES.Count - 1
                        LimsOK = True
                    Next

                End If
            Else
                If Show_MinMax Then
                    LimsOK = True
                End If
            End If


            If LimsOK Then
                For I1 = 0 To RES.RES.Count - 1

                    Dim xC As Single = MyXo + (RES.RES(I1).POS.X - MyG.Xmin) * MyG.ScaleX + 3
                    Dim yC As Single = MyYo + (MyG.Ymax - RES.RES(I1).POS.Y) * MyG.ScaleY
                    Dim BB = RES.RES(I1).CategoryScore / MaxDamageScore1
                    Dim colx = interpolatedColor(BB)
                    Dim MyBrush As SolidBrush = New SolidBrush(colx)
                    g.DrawString(Math.Round(RES.RES(I1).CategoryScore, 1), MyFontSmall, MyBrush, xC, yC)
                    MyBrush.Dispose()
                Next
            End If


        End Sub

    End Class
End Module
End Namespace
