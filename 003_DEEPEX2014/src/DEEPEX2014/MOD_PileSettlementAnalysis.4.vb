Imports System.Math
Imports MathNet.Numerics.Statistics
Imports DEEPEX2014.MODsoils
Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis
    Partial Public Class PileAnalysisCalculator

        ''' <summary>
        ''' Sweeps penetration below the free length, stores capacities per depth in RES, then trims
        ''' SP to the shallowest depth whose compression and tension capacities cover the design
        ''' loads.
        ''' </summary>
        Public Sub CalculateSupportCapacityDepthAnalysisNH(ByRef tempSoils As List(Of Soil), ByRef SP As Helical_Pile, ByRef DepthMax As Double, ByRef DSTEP As Double, ByRef RES As HelicalPileResults, ByRef HA As Helical_Analysis_Settings, ByRef DS1 As DesignSection, ByRef MyAxLoads As LoadGroup, ByRef OptionLimitSVEtopOfPile As Boolean, ByRef P3 As Project3D_Deep)
            'claculates the support capacity for different available pile to soil penetration. Basically follows the same logic as the single penetration depth
            'In this procedure, we need to trim the pile around the soil interface such that all the following cases are included:
            '   1- L2 = 0
            '       a) L1 = surface 
            '       b) L1 = 0 (trimmed at a fixition layer
            '   2- L2 > 0 starting with smallest value and incrementing L2 by increment DSTEP
            '   3- L1 > 0. L2 = 0 because L1 is applied such that this scenario is only possible if we either apply L1>0 and L2=0 or L1=0 and L2=0

            Dim tmpLi As New List(Of Lsection)
            Dim LSTEP As New List(Of Integer)
            Dim LSTEP_CONTROL As New List(Of Integer)
            Dim LSTEP_LIMIT As New List(Of Boolean)
            Dim nST As Integer = RES.IsActive.GetUpperBound(0)
            Dim L1 As Double
            Dim l As Integer

            ' Trimming always starts from these clones, so each depth step cuts the original
            ' section list rather than the result of the previous cut.
            For n = 1 To SP.Li.Count
                tmpLi.Add(SP.Li(n - 1).clone)
            Next
            L1 = SP.Lfree
            Dim L2 As Double
            L2 = SP.Lfix

            'select the number of active points at each step of L2
            'We need a helper subroutine that receives the designsection, and lsection and DEFINES THE CORRECT PILE
            'used for lateral stability.

            'DEFINE ACCURATE DEPTHS FOR CAPACITY
            'call the capacity routine

            'DEPTHMAX We need to get the pile length and add the free length until depth max is reached
            'UPDATE L1 =PILE.LFREE
            Dim LLIMIT As Double
            ' Penetration range below the free length. Example: DepthMax 30 and Lfree 5 give 25; a
            ' free length deeper than DepthMax gives 0, so only Ls = 0 is analysed.
            LLIMIT = Math.Max(DepthMax - L1, 0)
            'This is based on distance from surface towards the soil. A negative value means "greater depth"
            'a positive value means "shallower depth", Zerro is reserved for lfree=0 only.
            'now instead of just starting from zero for the depth, we need to increase the depth from the lowest value to the highest value
            'based on L2+Lfree
            'It's basically the lift portion OR THE DRIVE PORTION
            RES.FdepthCOMP = Nothing
            RES.FdepthCOMP_ULT = Nothing
            RES.FdepthTEN = Nothing
            RES.Zdepth = Nothing

            'reset the stratas to check cases where helix is in lower strata NORMALLY, in the upper layer without YP
            Dim JSP As Integer = SP.IsActive.GetUpperBound(0)

            ' Sized to the stress point upper bound of SP. It is passed as the strata argument
            ' during the sweep; RES.MyXML is passed only when the chosen depth is re-run.
            Dim DUMMY_STRATA(JSP) As MyXML_Result


            Dim counter As Integer = -1
            ' With settlement optimisation on, each depth also runs settlement and the P-y check;
            ' otherwise only capacities are stored.
            If HA.Settlement_UseForOptimization = True Then
                'This is the case when we keep a margin of error
                For Ls = 0 To LLIMIT Step DSTEP
                    If SP.PileInstallMethod = 2 Then
                        ' Install method 2 keeps the bottom of the pile and measures up from the
                        ' toe; every other method cuts from the head down.
                        TrimPileTolInverse(tmpLi, SP, L1, Ls)
                    Else
                        TrimPileToL2(tmpLi, SP, L1, Ls)
                    End If
                    SP.Lfix = Ls
                    'perform the capacity analysis for each pile penetration
                    CalculateCapacitiesBase(DS1, P3.HelicalAnchors, P3.Borings(DS1.BoringIndex), tempSoils, DUMMY_STRATA, SP, RES, nST, HA, OptionLimitSVEtopOfPile, P3)
                    counter = counter + 1
                    ' ReDim Preserve on an array set to Nothing above creates it, so these arrays
                    ' grow in step and share the index counter.
                    ReDim Preserve RES.FdepthCOMP(counter)
                    ReDim Preserve RES.FdepthCOMP_ULT(counter)
                    ReDim Preserve RES.FdepthTEN(counter)
                    ReDim Preserve RES.FdepthTEN_ULT(counter)
                    ReDim Preserve RES.Zdepth(counter)
                    ' Zdepth is total length from the pile head: free length plus penetration.
                    RES.Zdepth(counter) = L1 + Ls
                    RES.FdepthCOMP(counter) = Array_FindMin(RES.PallGEO)
                    RES.FdepthCOMP_ULT(counter) = Array_FindMin(RES.PultGEO)
                    RES.FdepthTEN(counter) = Array_FindMin(RES.PallGEOtension)
                    RES.FdepthTEN_ULT(counter) = Array_FindMin(RES.PultGEOtension)

                    'we might limit the applied design loads by the capacity of the pile. This can be done after
                    'calculating the capacities by counter into account the buckling capacity and all the other
                    'relevant factors

                    'calculate settlement at the current penetration depth using LS
                    PerformSettlementAnalysis(tempSoils, SP, DS1, HA, RES, P3.Concrete, P3.RebarSteel, P3.Borings, P3.HelicalAnchors, P3.NonHelicalSections, P3.Timber)
                    SettlementAnalysis_PassCriticalValuesToDS(RES, HA)
                    SetStressRatios_PYresponseList(DS1, RES, MyAxLoads)
                    Dim MyPminEpile As Double
                    ' Reset before each call; when the call returns True, the compression capacity
                    ' at this depth is capped by it.
                    MyPminEpile = 0
                    If PYresponseList_CriticalPallGEO(DS1, MyPminEpile, RES, MyAxLoads) = True Then
                        'we need to take into account the PLS to calculate the values when we apply the e bending stress directly from the PLS
                        'but for now, let's just apply the normal loads
                        RES.FdepthCOMP(counter) = Min(RES.FdepthCOMP(counter), MyPminEpile)
                    End If
                    'the results go in stress ratios, MAXp11 values and then we can calculate the external loads on each section and formulate the SAP file
                Next

                'run for L2 to ensure the section L1=0 and L2= Ldrive is run
                l = RES.Zdepth.GetUpperBound(0)
                ' Adds one run at exactly LLIMIT when stepping fell short, e.g. after 24 with
                ' LLIMIT 25. l is not updated by this extra run.
                If RES.Zdepth(l) < L1 + LLIMIT Then
                    'if we live before ending the loop at zero, then calculate the capacity at zero
                    If SP.PileInstallMethod = 2 Then
                        TrimPileTolInverse(tmpLi, SP, L1, LLIMIT)
                    Else
                        TrimPileToL2(tmpLi, SP, L1, LLIMIT)
                    End If
                    SP.Lfix = LLIMIT
                    CalculateCapacitiesBase(DS1, P3.HelicalAnchors, P3.Borings(DS1.BoringIndex), tempSoils, DUMMY_STRATA, SP, RES, nST, HA, OptionLimitSVEtopOfPile, P3)

                    PerformSettlementAnalysis(tempSoils, SP, DS1, HA, RES, P3.Concrete, P3.RebarSteel, P3.Borings, P3.HelicalAnchors, P3.NonHelicalSections, P3.Timber)
                    SettlementAnalysis_PassCriticalValuesToDS(RES, HA)
                    SetStressRatios_PYresponseList(DS1, RES, MyAxLoads)

                    counter = counter + 1
                    ReDim Preserve RES.FdepthCOMP(counter)
                    ReDim Preserve RES.FdepthCOMP_ULT(counter)
                    ReDim Preserve RES.FdepthTEN(counter)
                    ReDim Preserve RES.FdepthTEN_ULT(counter)
                    ReDim Preserve RES.Zdepth(counter)
                    RES.Zdepth(counter) = LLIMIT + L1
                    RES.FdepthCOMP(counter) = Array_FindMin(RES.PallGEO)
                    RES.FdepthCOMP_ULT(counter) = Array_FindMin(RES.PultGEO)
                    RES.FdepthTEN(counter) = Array_FindMin(RES.PallGEOtension)
                    RES.FdepthTEN_ULT(counter) = Array_FindMin(RES.PultGEOtension)
                    Dim MyPminEpile As Double
                    MyPminEpile = 0
                    If PYresponseList_CriticalPallGEO(DS1, MyPminEpile, RES, MyAxLoads) = True Then
                        'we need to take into account the PLS to calculate the values when we apply the e bending stress directly from the PLS
                        'but for now, let's just apply the normal loads
                        RES.FdepthCOMP(counter) = Min(RES.FdepthCOMP(counter), MyPminEpile)
                    End If
                End If
            Else


                'This is the case when we optimize based on the loads. Here, we begin with L2=0, and until the loads are enough for both tension and compression, we keep going. We reset the flag after each
                'penetration depth condition to ALL ACTIVE, and we only change the inactive flag if the pile capacity is overcome, otherwise it will be in failure so we don't need to re-run. We go until we
                'reach the maximum LLIMIT, there is no reason to keep going since it will only grow more as depth increases
                'NOTE THAT THE JSTEP INCREASE IS ALSO FUNCTION OF THE DEPTH, THIS IS BECAUSE WE WANT TO LIMIT THE MAX DEPTH ON EACH JSTEP TO EXACTLY L1+L2+STEP(J) BUT WHEN IT EXCEEDS
                'IT WILL GO BEYOND THE MAXIMUM
                For Ls = 0 To LLIMIT Step DSTEP
                    If SP.PileInstallMethod = 2 Then
                        TrimPileTolInverse(tmpLi, SP, L1, Ls)
                    Else
                        TrimPileToL2(tmpLi, SP, L1, Ls)
                    End If
                    SP.Lfix = Ls
                    'perform the capacity analysis for each pile penetration
                    CalculateCapacitiesBase(DS1, P3.HelicalAnchors, P3.Borings(DS1.BoringIndex), tempSoils, DUMMY_STRATA, SP, RES, nST, HA, OptionLimitSVEtopOfPile, P3)
                    counter = counter + 1
                    ReDim Preserve RES.FdepthCOMP(counter)
                    ReDim Preserve RES.FdepthCOMP_ULT(counter)
                    ReDim Preserve RES.FdepthTEN(counter)
                    ReDim Preserve RES.FdepthTEN_ULT(counter)
                    ReDim Preserve RES.Zdepth(counter)
                    RES.Zdepth(counter) = L1 + Ls
                    RES.FdepthCOMP(counter) = Array_FindMin(RES.PallGEO)
                    RES.FdepthCOMP_ULT(counter) = Array_FindMin(RES.PultGEO)
                    RES.FdepthTEN(counter) = Array_FindMin(RES.PallGEOtension)
                    RES.FdepthTEN_ULT(counter) = Array_FindMin(RES.PultGEOtension)

                Next

                'run for Ls to ensure the section L1=0 and L2= Ldrive is run
                l = RES.Zdepth.GetUpperBound(0)
                If RES.Zdepth(l) < L1 + LLIMIT Then
                    'if not, then run for Ls to ensure the section L1=0 and L2= Ldrive is run

                    If SP.PileInstallMethod = 2 Then
                        TrimPileTolInverse(tmpLi, SP, L1, LLIMIT)
                    Else
                        TrimPileToL2(tmpLi, SP, L1, LLIMIT)
                    End If
                    SP.Lfix = LLIMIT
                    CalculateCapacitiesBase(DS1, P3.HelicalAnchors, P3.Borings(DS1.BoringIndex), tempSoils, DUMMY_STRATA, SP, RES, nST, HA, OptionLimitSVEtopOfPile, P3)

                    counter = counter + 1
                    ReDim Preserve RES.FdepthCOMP(counter)
                    ReDim Preserve RES.FdepthCOMP_ULT(counter)
                    ReDim Preserve RES.FdepthTEN(counter)
                    ReDim Preserve RES.FdepthTEN_ULT(counter)
                    ReDim Preserve RES.Zdepth(counter)
                    RES.Zdepth(counter) = LLIMIT + L1
                    RES.FdepthCOMP(counter) = Array_FindMin(RES.PallGEO)
                    RES.FdepthCOMP_ULT(counter) = Array_FindMin(RES.PultGEO)
                    RES.FdepthTEN(counter) = Array_FindMin(RES.PallGEOtension)
                    RES.FdepthTEN_ULT(counter) = Array_FindMin(RES.PultGEOtension)
                End If
            End If
            'at this moment, we're ready to determine the last point at which the available capacity in compression is greater than the demand

            Dim RFc As Double = Array_FindMax(MyAxLoads.TotalLoadZcomp)
            ' Tension loads are negative, so the lowest value is the largest pull. Example: loads
            ' of -40 and 10 give RFt = 40; all non-negative loads give 0. Compression demand below
            ' 0 also clamps to 0.
            Dim RFt As Double = Array_FindMin(MyAxLoads.TotalLoadZtension)
            If RFc < 0 Then RFc = 0
            If RFt > 0 Then
                RFt = 0
            Else
                RFt = Abs(RFt)
            End If
            ' Zdepth grows with counter, so the first index passing both checks is the shallowest
            ' adequate depth among all stored depths. The loop reuses counter.
            For counter = 0 To RES.Zdepth.GetUpperBound(0)

                If RES.FdepthCOMP(counter) >= RFc And RES.FdepthTEN(counter) >= RFt Then
                    'THIS IS not an IF FOR EACH DEPTH, BUT AN IF TO FIND THE INTERSECTION DEPTH BETWEEN DEMAND AND CAPACITY
                    '   ANd we can get K1 for now, just to test
                    'if this depth and preceding depth are not among the compatible depths in COMPATIBLE stack.
                    SP.Lfix = RES.Zdepth(counter) - L1
                    If SP.PileInstallMethod = 2 Then
                        TrimPileTolInverse(tmpLi, SP, L1, RES.Zdepth(counter) - L1)
                    Else
                        TrimPileToL2(tmpLi, SP, L1, RES.Zdepth(counter) - L1)
                    End If
                    CalculateCapacitiesBase(DS1, P3.HelicalAnchors, P3.Borings(DS1.BoringIndex), tempSoils, RES.MyXML, SP, RES, nST, HA, OptionLimitSVEtopOfPile, P3)

                    'Update all facts for valid and invalid system going forward this sort of overrides previous stuff, but just get it going
                    Dim Tcompa As Double
                    Tcompa = Array_FindMin(RES.PallGEOtension)
                    ' Stops at the first qualifying depth whose allowable tension is positive;
                    ' otherwise keeps scanning deeper. If nothing stops it, SP and RES keep the
                    ' state of the last analysis run.
                    If Tcompa > 0 Then
                        GoTo NEXTPROCEDURE
                    End If
                End If
            Next
NEXTPROCEDURE:
        End Sub
        'trims the pile so that the free length = L1 and the fixed new length =L2
        'improve with a more advanced structure for a list of L sections
        Public Sub TrimPileToL2(ByRef originalLi As List(Of Lsection), ByRef pile As Helical_Pile, L1 As Single, L2 As Single)
            ' Rebuilds pile.Li so it ends exactly at L1 + L2. Sections ending at or above the
            ' target are kept, the first one crossing it is cut, and a list shorter than the
            ' target has its last section stretched. Example: 0-5, 5-12, 12-20 with target 9 gives
            ' 0-5, 5-9; with target 25 it gives 0-5, 5-12, 12-25. An empty list leaves pile.Li
            ' empty. L1 and L2 arrive as Single.
            pile.Li.Clear()
            Dim count As Integer = originalLi.Count
            For N = 1 To count
                ' The last section is always ended at the target, even when it stops short of it.
                If N = originalLi.Count Then
                    If originalLi((N - 1)).Lf <= L1 + L2 Then
                        Dim LS3 As New Lsection(3, 0)
                        LS3.Li = originalLi((N - 1)).Li
                        LS3.dL = L1 + L2 - originalLi((N - 1)).Li
                        LS3.Lf = L1 + L2
                        LS3.NonHelicalIndex = originalLi(N - 1).NonHelicalIndex
                        LS3.IsTampered = originalLi(N - 1).IsTampered
                        LS3.PreviousSection = originalLi(N - 1).PreviousSection
                        pile.Li.Add(LS3)
                        Exit For
                    End If
                End If
                If originalLi((N - 1)).Lf <= L1 + L2 Then
                    pile.Li.Add(originalLi(N - 1))
                Else
                    Dim LS2 As New Lsection(3, 0)
                    LS2.Li = originalLi((N - 1)).Li
                    LS2.dL = L1 + L2 - originalLi((N - 1)).Li
                    LS2.Lf = L1 + L2
                    LS2.NonHelicalIndex = originalLi(N - 1).NonHelicalIndex
                    LS2.IsTampered = originalLi(N - 1).IsTampered
                    LS2.PreviousSection = originalLi(N - 1).PreviousSection
                    pile.Li.Add(LS2)
                    Exit For
                End If
            Next
        End Sub
        ''' <summary>
        ''' Keeps the bottom L1 + L2 of the pile, measured up from the toe, with positions
        ''' renumbered from 0. Needs a non-empty list, because the last entry is read first.
        ''' Sections must be contiguous, each Li equal to the previous Lf.
        ''' </summary>
        Public Sub TrimPileTolInverse(ByRef originalLi As List(Of Lsection), ByRef pile As Helical_Pile, L1 As Single, L2 As Single)
            pile.Li.Clear()
            Dim count As Integer = originalLi.Count

            'we want to trim it from the toe up, so with Pile-driven, there's nothing to trim
            If L1 + L2 >= originalLi((count - 1)).Lf Then
                For n = 1 To originalLi.Count
                    If n = 1 Then
                        'if its the first one, then we need to set 
                        Dim Ls As New Lsection(3, 0)
                        Ls.Li = originalLi(n - 1).Li
                        Ls.dL = L1 + L2 - originalLi((count - 1)).Lf + originalLi((n - 1)).dL
                        Ls.Lf = L1 + L2 - originalLi((count - 1)).Lf + originalLi((n - 1)).Lf
                        Ls.NonHelicalIndex = originalLi(n - 1).NonHelicalIndex
                        Ls.IsTampered = originalLi(n - 1).IsTampered
                        Ls.PreviousSection = originalLi(n - 1).PreviousSection
                        pile.Li.Add(Ls)
                    Else
                        Dim Ls As New Lsection(3, 0)
                        Ls.Li = L1 + L2 - originalLi((count - 1)).Lf + originalLi((n - 1)).Li
                        Ls.dL = L1 + L2 - originalLi((count - 1)).Lf + originalLi((n - 1)).dL
                        Ls.Lf = L1 + L2 - originalLi((count - 1)).Lf + originalLi((n - 1)).Lf
                        Ls.NonHelicalIndex = originalLi(n - 1).NonHelicalIndex
                        Ls.IsTampered = originalLi(n - 1).IsTampered
                        Ls.PreviousSection = originalLi(n - 1).PreviousSection
                        pile.Li.Add(Ls)
                    End If
                Next
            Else
                'the second component is zero, therefore no need to trim for tampered sections and the abstract is taken out
                For N = 1 To originalLi.Count
                    ' A section is kept when its bottom lies within the target distance of the
                    ' toe. The first kept section straddles the cut and restarts at 0. Example:
                    ' 0-5, 5-12, 12-20 with target 10 gives 0-2, 2-10.
                    If originalLi((count - 1)).Lf - originalLi(N - 1).Lf < L1 + L2 Then
                        If originalLi((count - 1)).Lf - originalLi(N - 1).Li >= L1 + L2 Then
                            ' A straddling tampered section is split in two. The upper piece takes
                            ' the NonHelicalIndex of the originalLi entry at index
                            ' PreviousSection.
                            If originalLi(N - 1).IsTampered Then
                                Dim Ls As New Lsection(3, 0)
                                Ls.Li = 0
                                Ls.dL = 0.1 * (L1 + L2 - (originalLi((count - 1)).Lf - originalLi((N - 1)).Lf))
                                Ls.Lf = 0.1 * (L1 + L2 - (originalLi((count - 1)).Lf - originalLi((N - 1)).Lf))
                                Ls.NonHelicalIndex = originalLi(originalLi((N - 1)).PreviousSection).NonHelicalIndex
                                Ls.IsTampered = False
                                Ls.PreviousSection = 0
                                pile.Li.Add(Ls)

                                Ls = New Lsection(3, 0)
                                Ls.Li = 0.1 * (L1 + L2 - (originalLi((count - 1)).Lf - originalLi((N - 1)).Lf))
                                Ls.dL = 0.9 * (L1 + L2 - (originalLi((count - 1)).Lf - originalLi((N - 1)).Lf))
                                Ls.Lf = L1 + L2 - (originalLi((count - 1)).Lf - originalLi((N - 1)).Lf)
                                Ls.NonHelicalIndex = originalLi(N - 1).NonHelicalIndex
                                Ls.IsTampered = originalLi(N - 1).IsTampered
                                Ls.PreviousSection = originalLi(N - 1).PreviousSection
                                pile.Li.Add(Ls)
                            Else
                                Dim Ls As New Lsection(3, 0)
                                Ls.Li = 0
                                Ls.dL = L1 + L2 - (originalLi((count - 1)).Lf - originalLi((N - 1)).Lf)
                                Ls.Lf = L1 + L2 - (originalLi((count - 1)).Lf - originalLi((N - 1)).Lf)
                                Ls.NonHelicalIndex = originalLi(N - 1).NonHelicalIndex
                                Ls.IsTampered = originalLi(N - 1).IsTampered
                                Ls.PreviousSection = originalLi(N - 1).PreviousSection
                                pile.Li.Add(Ls)
                            End If
                        Else
                            Dim Ls As New Lsection(3, 0)
                            ' Relies on the straddling section having been added already, which
                            ' holds only for contiguous sections.
                            Ls.Li = pile.Li(pile.Li.Count - 1).Lf   'previous value of the final Pile depth after truncation
                            Ls.dL = originalLi(N - 1).dL    'original length of the section
                            Ls.Lf = pile.Li(pile.Li.Count - 1).Lf + originalLi(N - 1).dL
                            Ls.NonHelicalIndex = originalLi(N - 1).NonHelicalIndex
                            Ls.IsTampered = originalLi(N - 1).IsTampered
                            Ls.PreviousSection = originalLi(N - 1).PreviousSection
                            pile.Li.Add(Ls)
                        End If
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Fills RES.Lunbraced for every index 0 to nST inclusive, so it needs at least nST + 1
        ''' entries.
        ''' </summary>
        Public Sub CalculateUnbracedLengths(ByRef DS As DesignSection, ByRef nST As Integer, ByRef SP As Helical_Pile, ByRef RES As HelicalPileResults)
            'Calculates perpendicular distance of the pile center from the surface upslope of the pile forall plates
            'calculates the shaft internal includes custom length from start of pile to earth projected upslope.
            For J = 0 To nST
                DetermineIntersectionpointOfPileWithSurface(DS, J, SP, RES)
            Next

        End Sub


        Public Sub DetermineIntersectionpointOfPileWithSurface(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef SP As Helical_Pile, ByRef RES As HelicalPileResults)

            ' Any error before the label jumps to it with DIST_TO_INT as far as computed, so the
            ' result may rest on the custom part only.
            On Error GoTo line
            Dim COndition As Boolean
            Dim Xsurf() As Double
            Dim Zsurf() As Double
            DS.SetGroundSurfaceArray(MyN, Xsurf, Zsurf, True)
            Dim DIST_TO_INT As Double
            Dim MyAng As Double
            ' The line runs from the pile point opposite to SP.Angle (in degrees), expressed as
            ' slope m = tan(angle + 180°).
            MyAng = (SP.Angle + 180) * PI / 180
            Dim Mym As Double = Tan(MyAng)
            Dim Xint As Double
            Dim Zint As Double
            ' First tries with the last argument True, then with False. If both fail, the distance
            ' stays 0.
            COndition = Find_Line_SurfaceIntersection(SP.X, SP.Z, Mym, Xint, Zint, Xsurf, Zsurf, True)
            If COndition = False Then
                COndition = Find_Line_SurfaceIntersection(SP.X, SP.Z, Mym, Xint, Zint, Xsurf, Zsurf, False)
            End If

            Xint = Math.Round(Xint, 8)
            Zint = Math.Round(Zint, 8)
            If COndition = True Then
                DIST_TO_INT = Math.Sqrt((SP.X - Xint) ^ 2 + (SP.Z - Zint) ^ 2)
            End If
line:
            ' The custom length is added before the factor. Example: distance 2.0, LuV 0.5 and
            ' kUnbraced 2.1 give (2.0 + 0.5) × 2.1 = 5.25.
            If SP.UseCustomUnbraced = True Then DIST_TO_INT = DIST_TO_INT + SP.LuV

            DIST_TO_INT = DIST_TO_INT * SP.kUnbraced
            RES.Lunbraced(MyN) = DIST_TO_INT


        End Sub

        Public Sub CalculateUnbracedLengths3D(ByRef P3 As Project3D_Deep, ByRef nST As Integer, ByRef SP As Helical_Pile, ByRef RES As HelicalPileResults)
            'Calculates perpendicular distance of the pile center from the surface upslope of the pile forall plates
            'calculates the shaft internal includes custom length from start of pile to earth projected upslope.
            For J = 0 To nST
                DetermineIntersectionpointOfPileWithSurface3D(P3, J, SP, RES)
            Next

        End Sub


        Public Sub DetermineIntersectionpointOfPileWithSurface3D(ByRef P3 As Project3D_Deep, ByRef MyN As Integer, ByRef SP As Helical_Pile, ByRef RES As HelicalPileResults)

            On Error GoTo line
            Dim COndition As Boolean


            Dim DIST_TO_INT As Double


            Dim Xint As Double
            Dim Zint As Double
            COndition = True
            'here is the biggest advantage of the 3D model, the surface elevation at exact 
            Xint = SP.X
            Zint = P3.GetSurfaceElevation(SP.X, SP.Y, MyN)

            Xint = Math.Round(Xint, 8)
            Zint = Math.Round(Zint, 8)
            If COndition = True Then
                DIST_TO_INT = Math.Sqrt((SP.X - Xint) ^ 2 + (SP.Z - Zint) ^ 2)
            End If
line:
            If SP.UseCustomUnbraced = True Then DIST_TO_INT = DIST_TO_INT + SP.LuV

            DIST_TO_INT = DIST_TO_INT * SP.kUnbraced
            RES.Lunbraced(MyN) = DIST_TO_INT


        End Sub
        ''' <summary>
        ''' Required torque = capacity / torque factor for diameter H.Dp. Example: 200 with a factor
        ''' of 10 gives 20. A factor of 0 gives Infinity rather than an error.
        ''' </summary>
        Public Function CalculateTorqueInstallation(ByRef MyN As Integer, ByRef H As Helical_Anchor, ByRef DS As DesignSection, ByRef SP As StressPoint, ByRef HP As Helical_Pile, ByRef HA As Helical_Analysis_Settings, ByRef RES As HelicalPileResults) As Double
            'This subrountine will determine the torque required for the installation of a helical anchor based on empirical data
            'This will be used to ensure GEO compliance and optimize the pitch increasing/decreasing it. Primarily Used in NonHelical pile.
            'but also for Helical
            Dim PCapacity As Double
            ' Grouted shafts use the shaft-limited capacity; otherwise the ultimate geotechnical
            ' capacity at MyN is used.
            If HP.ShaftIsGrouted Then
                PCapacity = CapacityForTorqueInstallation(MyN, H, DS, SP, RES, HP)  'allows to calculate the PT capacity ONLY for shaft (inverted cone method) as needed for torque
            Else
                PCapacity = RES.PultGEO(MyN)
            End If
            Dim Tk As Double
            Tk = -1
            Tk = TorqueInstallationProfiles(HA.TorqueFactorProfile).ReturnTorqueInstallationFactor(H.Dp)
            CalculateTorqueInstallation = PCapacity / Tk
        End Function
        ''' <summary>
        ''' Returns Object, since there is no As clause: the smaller of the individual-plate and
        ''' cylinder mechanisms. It clears RES.Zdepth and RES.Ztorque, so depth-analysis results in
        ''' RES are gone after a call. Needs at least one plate.
        ''' </summary>
        Public Function CapacityForTorqueInstallation(ByRef MyN As Integer, ByRef H As Helical_Anchor, ByRef DS As DesignSection, ByRef SP As StressPoint, ByRef RES As HelicalPileResults, ByRef HP As Helical_Pile)
            RES.TorqueIsCalculated = False
            RES.Ztorque = Nothing
            RES.Zdepth = Nothing


            Dim PskinShaft As Double
            Dim PcylinderShaft As Double

            Dim PCBBShaft As Double = Return_ShaftForTorqueGEO(H, DS, SP)
            Dim PPlates As Double
            Dim PTIP4IT As Double
            For J = 0 To RES.MyPlates.GetUpperBound(0)
                PPlates += RES.MyPlates(J).CAPGEOULT(MyN)
            Next

            ' Individual plates: all plates plus the full shaft plus the tip.
            PTIP4IT = PPlates + PCBBShaft + RES.MyTipPlate.CAPGEOULT(MyN)
            Dim Lplate As Integer
            Dim Lcyl As Double
            Dim pcyl As Double
            Lplate = RES.MyPlates.GetUpperBound(0)
            ' Cylinder mechanism: the shaft counts only out to the straight-line distance from the
            ' first stress point to the last plate, plus cylinder shear, the first plate and the
            ' tip.
            Lcyl = Sqrt((RES.MyPlates(Lplate).X - SP.X(0)) ^ 2 + (RES.MyPlates(Lplate).Z - SP.Z(0)) ^ 2)
            pcyl = Return_ShaftForTorqueGEO(H, DS, SP, Lcyl, HP)
            PcylinderShaft = RES.FXcylinderGEO_ULT(MyN) + RES.MyPlates(0).CAPGEOULT(MyN) + pcyl + RES.MyTipPlate.CAPGEOULT(MyN)
            CapacityForTorqueInstallation = Min(PcylinderShaft, PTIP4IT)


        End Function
        ''' <summary>
        ''' Trapezoidal integration of tf_shaftForTorque along the stress-point polyline. Example:
        ''' points 2 apart with values 10 and 14 sum to 2 × (10 + 14) / 2 = 24. Fewer than two points
        ''' return 0. As in the overload, the sum is multiplied by the shaft perimeter π·dto.
        ''' </summary>
        Public Function Return_ShaftForTorqueGEO(ByRef H As Helical_Anchor, ByRef DS As DesignSection, ByRef SP As StressPoint) As Double
            'determines the capacity of a helical pile shaft based on structural capacity only, geotechnical capacity of the shaft is included in other subroutines for the shaft embedment is crucial here
            'Friction on the shaft matters on both Sides of the collar/helix and when installing grout only on the LHS (below) since stiffening the inside of the cage
            'will only affect the area INSIDE the pilot rod, the rest of the HLW
            'is in contact with soil. So only for the "straight-rod-like" LHS including bottommost coupling we have a grouted inside.
            'It's not as easy as assuming it's almost 50% below the plate zero.

            Dim DIST, cylteta, PcompCapULT As Double
            Dim PtanCap As Double
            Dim dto As Double = H.Dp * DS.ProjectInfo.ConvDX

            For J = 1 To SP.X.GetUpperBound(0)
                DIST = Sqrt((SP.X(J) - SP.X(J - 1)) ^ 2 + (SP.Z(J) - SP.Z(J - 1)) ^ 2)
                PtanCap = DIST * (SP.tf_shaftForTorque(J) + SP.tf_shaftForTorque(J - 1)) * 0.5
                Return_ShaftForTorqueGEO += PtanCap

            Next
            Return_ShaftForTorqueGEO = Return_ShaftForTorqueGEO * dto * PI
        End Function
        ''' <summary>
        ''' Same integration, stopped at the first point farther than Llimit in a straight line from
        ''' SP(0), then scaled by the shaft perimeter π·dto, where dto = H.Dp × ConvDX. Example: a
        ''' sum of 24 with dto 0.3 gives about 22.6.
        ''' </summary>
        Public Function Return_ShaftForTorqueGEO(ByRef H As Helical_Anchor, ByRef DS As DesignSection, ByRef SP As StressPoint, ByRef Llimit As Double, ByRef HP As Helical_Pile) As Double
            'determines the capacity of a helical pile shaft based on structural capacity only, geotechnical capacity of the shaft is included in other subroutines for the shaft embedment is crucial here
            'Friction on the shaft matters on both Sides of the collar/helix and when installing grout only on the LHS (below) since stiffening the inside of the cage
            'will only affect the area INSIDE the pilot rod, the rest of the HLW
            'is in contact with soil. So only for the "straight-rod-like" LHS including bottommost coupling we have a grouted inside.
            'It's not as easy as assuming it's almost 50% below the plate zero.

            Dim DIST, cylteta, PcompCapULT As Double
            Dim PtanCap As Double
            Dim dto As Double = H.Dp * DS.ProjectInfo.ConvDX
            Dim UseLimit As Boolean = True
            Dim DISTCYL As Double
            ' Grouted shafts with ShaftGroutLimitLength take the second branch; both branches
            ' still stop at Llimit.
            If HP.ShaftIsGrouted Then
                If HP.ShaftGroutLimitLength Then
                    UseLimit = False
                End If
            End If

            If UseLimit Then

                'for j = 1 to the gitererator of points in the distance to the vertical coordinate from the pile location.
                For J = 1 To SP.X.GetUpperBound(0)
                    DISTCYL = Sqrt((SP.X(0) - SP.X(J)) ^ 2 + (SP.Z(0) - SP.Z(J)) ^ 2)
                    If DISTCYL > Llimit Then
                        Exit For
                    End If
                    DIST = Sqrt((SP.X(J) - SP.X(J - 1)) ^ 2 + (SP.Z(J) - SP.Z(J - 1)) ^ 2)
                    PtanCap = DIST * (SP.tf_shaftForTorque(J) + SP.tf_shaftForTorque(J - 1)) * 0.5
                    Return_ShaftForTorqueGEO += PtanCap
                Next
                Return_ShaftForTorqueGEO = Return_ShaftForTorqueGEO * dto * PI
            Else
                Dim dto_N1 As Double
                Dim dto_N As Double = dto
                dto_N1 = dto
                For J = 1 To SP.X.GetUpperBound(0)
                    DISTCYL = Sqrt((SP.X(0) - SP.X(J)) ^ 2 + (SP.Z(0) - SP.Z(J)) ^ 2)
                    If DISTCYL > Llimit Then
                        Exit For
                    End If
                    DIST = Sqrt((SP.X(J) - SP.X(J - 1)) ^ 2 + (SP.Z(J) - SP.Z(J - 1)) ^ 2)
                    ' Perimeter comes from the mean of the end diameters; dto_N and dto_N1 both
                    ' stay dto, so each segment gets π·dto as in the first branch.
                    PtanCap = DIST * (SP.tf_shaftForTorque(J) + SP.tf_shaftForTorque(J - 1)) * 0.5 * (dto_N1 + dto_N) * PI / 2
                    dto_N = dto_N1
                    Return_ShaftForTorqueGEO += PtanCap
                Next
            End If

        End Function
    End Class
End Module
End Namespace
