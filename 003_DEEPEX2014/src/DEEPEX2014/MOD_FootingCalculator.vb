Namespace DEEPEX2014
Public Module MOD_FootingCalculator
    ''' <summary>
    ''' Piles under footings: the group analysis of every pile of a footing (its share of the
    ''' footing loads, reduced by the neighbouring piles), and the loads the piles pass to a wall.
    ''' </summary>
    Public Class FootingCalculator
        ''' <summary>
        ''' Analyses every pile of footing F for stages 0..nStages into RES (one entry per pile): each pile
        ''' takes the footing's vertical load and moments evenly and its lateral load (the part the cap does
        ''' not take) by its group share. With ConsiderSOE the stresses are not limited to the pile top, so
        ''' the ground changes of the excavation reach the piles.
        ''' </summary>
        Public Sub AnalyzeAllPiles(ByRef P3 As Project3D_Deep, ByRef F As Footing, ByVal nStages As Integer, ByRef RES() As HelicalPileResults, ByRef DS As DesignSection, ByRef DSindex As Integer, ByRef MySoils As List(Of Soil), ByVal ConsiderSOE As Boolean)
            Dim MaxPileN As Integer = F.Piles.Count - 1
            If MaxPileN < 0 Then Exit Sub
            ReDim RES(MaxPileN)
            Dim PRED(MaxPileN) As PYred
            ' Same group-interaction ratios as the abutment piles.
            Dim RATIO_S As Double = 0.1, RATIO_f As Double = 0.25, RATIO_b As Double = 0.67, RATIO_D As Double = 6.0
            Dim nF As Integer = F.IsActive.GetUpperBound(0)
            For I = 0 To MaxPileN
                PRED(I) = New PYred
                For J = 0 To nStages
                    Dim k As Integer = Math.Min(J, nF)
                    Dim BETAq As Double = 0
                    If F.Vx(k) <> 0 Or F.Vy(k) <> 0 Then BETAq = FindAnglefromX(F.Vx(k), F.Vy(k), 0, 0)
                    PRED(I).Pred.Add(CalculateInteractionEffectBetweenPileAndPileList(F.Piles(I).MyPile.MyPile, F.Piles, I, BETAq, RATIO_D, RATIO_S, RATIO_f, RATIO_b, DS.ProjectInfo, P3.HelicalAnchors, P3.NonHelicalSections))
                Next
            Next
            Dim nP As Integer = MaxPileN + 1
            Dim LatShare As Double = 1 - F.PileCapLatLoadSharePercent / 100
            For I = 0 To MaxPileN
                Dim SP As Helical_Pile = F.Piles(I).MyPile.MyPile
                Dim LG As New LoadGroup
                LG.AddLoad(nStages)
                RES(I) = New HelicalPileResults
                SP.Redim_InputDataNstages(nStages, True)
                For J = 0 To nStages
                    Dim k As Integer = Math.Min(J, nF)
                    SP.IsActive(J) = F.IsActive(k)
                    If Not F.IsActive(k) Then Continue For
                    Dim share As Double = nP * PYred.GetShareOfLoad(PRED, J, I)
                    With LG.MyLoads(0).VAL(J)
                        .FZ = F.P(k) / nP
                        .FX = F.Vx(k) * LatShare / nP * share
                        .FY = F.Vy(k) * LatShare / nP * share
                        .Mxx = F.Mx(k) / nP
                        .Myy = F.Myy(k) / nP
                    End With
                Next
                LG.CalculateAllLoadsAllStages(DS, -1)
                LG.Z = SP.Z
                RES(I).Redim_ResultsNstages(nStages, False, SP.GetNPlates)
                For J = 0 To nStages
                    Dim k As Integer = Math.Min(J, nF)
                    RES(I).IsActive(J) = F.IsActive(k)
                    RES(I).Fx(J) = F.P(k) / nP
                Next
                Dim AnalysisProfile As PileAnalysisProfile = PileAnalysisProfile.ReturnApplicableAnalysisProfile(SP.PileInstallMethod, PileAnalysisProfiles, DS.ProjectInfo)
                AnalysisProfile.H.LateralAssume.AnalysisType = AnalysisTypes.Full_SoilStructureInteraction
                AnalysisProfile.H.LateralAssume.HeadIsFixedForRotation = F.PilesAreFixed
                AnalysisProfile.H.LateralAssume.SetDefaultDX(DS.ProjectInfo)
                AnalysisProfile.H.PerformSettlementAnalysis = True
                Dim PAC As New PileAnalysisCalculator
                Dim PileBoring As Boring = DS.BoringAtX(SP.X, 0, MySoils, P3.Borings, P3, False)
                Try
                    PAC.Analyze(P3, MySoils, DS, SP, AnalysisProfile.H, RES(I), PileBoring, LG, Nothing, Not ConsiderSOE, False, PRED(I).Pred)
                Catch ex As Exception
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Lateral p-multiplier of pile iPile from the other piles for a load at angle BETAq (rad, plan):
        ''' a pile with a neighbour within RATIO_D diameters behind it in the load direction (iPile
        ''' leads) takes RED_FRONT off, one with a neighbour ahead of it (iPile trails in its shadow)
        ''' RED_BACK, one with a neighbour beside it RED_SIDE; the reduction falls linearly from a
        ''' spacing of one diameter to none at RATIO_D diameters, and the reductions multiply.
        ''' </summary>
        Public Function CalculateInteractionEffectBetweenPileAndPileList(ByRef P As Helical_Pile, ByRef L As List(Of FootingPile), ByVal iPile As Integer, ByVal BETAq As Double, ByVal RATIO_D As Double, ByVal RED_SIDE As Double, ByVal RED_FRONT As Double, ByVal RED_BACK As Double, ByRef MyI As ProjectInformation, ByRef HelicalAnchors() As Helical_Anchor, ByRef NonHelicalSections As List(Of Object)) As Double
            Dim D As Double = 0
            Try
                D = P.GetDiameterBasic(0, MyI, HelicalAnchors, NonHelicalSections)
            Catch ex As Exception
            End Try
            If D <= 0 Or RATIO_D <= 1 Then Return 1
            Dim m As Double = 1
            For j = 0 To L.Count - 1
                If j = iPile Then Continue For
                Dim Q As Helical_Pile = L(j).MyPile.MyPile
                Dim dx As Double = Q.X - P.X, dy As Double = Q.Y - P.Y
                Dim s As Double = Math.Sqrt(dx ^ 2 + dy ^ 2)
                If s >= RATIO_D * D Then Continue For
                Dim c As Double = 1
                If s > 0 Then c = (dx * Math.Cos(BETAq) + dy * Math.Sin(BETAq)) / s
                Dim red As Double = RED_SIDE
                If c >= 0.7071 Then
                    red = RED_BACK
                ElseIf c <= -0.7071 Then
                    red = RED_FRONT
                End If
                red *= Math.Min(1, (RATIO_D * D - s) / ((RATIO_D - 1) * D))
                m *= Math.Max(0, 1 - red)
            Next
            Return m
        End Function

        ''' <summary>The piles of footing FT pass their shed axial loads and shears to the wall (as the abutment piles do).</summary>
        Public Sub ConsiderFootingWithPilesOnWall(ByRef FT As Footing, ByRef MyW As WallResults, ByRef ST As Stage, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef MyFTindex As Integer, ByRef Windex As Integer, ByRef MySoils As List(Of Soil), ByRef MyWi As WallInstance, ByRef OptConsiderWallList As Boolean, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)
            Dim resI As Integer = DS.Results.GetFootingResultIndex(MyFTindex)
            If resI < 0 Then Exit Sub
            Dim PR() As HelicalPileResults = DS.Results.FootPileRes(resI).PileRes
            If PR Is Nothing Then Exit Sub
            For i = 0 To Math.Min(FT.Piles.Count - 1, PR.GetUpperBound(0))
                If PR(i) Is Nothing OrElse PR(i).StressPoints Is Nothing OrElse PR(i).StressPoints.GetUpperBound(0) < MyN Then Continue For
                DeepCalculator.CalculatePileEffectOnWall(MyW, ST, MyN, DS, tempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, Windex, MySoils, MyWi, PR(i), MyN, FT.Piles(i).MyPile.MyPile, MyScratch, P3)
                DeepCalculator.CalculateLateralPileEffectOnWall(MyW, ST, MyN, DS, tempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, Windex, MySoils, MyWi, PR(i), MyN, FT.Piles(i).MyPile.MyPile, P3)
            Next
        End Sub

        ''' <summary>
        ''' Index of the pile's ground-surface stress point at stage MyNpile: the last point before the
        ''' effective vertical stress starts to build up (0 when it does from the top), -1 when none.
        ''' </summary>
        Public Shared Function FindIsurPile(ByRef RES As HelicalPileResults, ByVal MyNpile As Integer) As Integer
            If RES.StressPoints Is Nothing OrElse RES.StressPoints.GetUpperBound(0) < MyNpile Then Return -1
            Dim S As StressPoint = RES.StressPoints(MyNpile)
            If S.Z Is Nothing Or S.SVeff Is Nothing Then Return -1
            For i = 0 To Math.Min(S.Z.GetUpperBound(0), S.SVeff.GetUpperBound(0))
                If S.SVeff(i) > 0 Then Return Math.Max(i - 1, 0)
            Next
            Return -1
        End Function
    End Class
    ''' <summary>
    ''' Group reduction of one pile's lateral (p-y) response: Pred(stage) is the p-multiplier the
    ''' neighbouring piles leave to this pile (1 = no reduction).
    ''' </summary>
    Public Class PYred
        Public Pred As New List(Of Double)

        ''' <summary>
        ''' Share of the group's lateral load that pile iPile takes at stage iST: its multiplier over
        ''' the sum of all piles' multipliers (even split when none is known). E.g. multipliers
        ''' 1, 0.5, 0.5 give the first pile 0.5.
        ''' </summary>
        Public Shared Function GetShareOfLoad(ByRef P() As PYred, ByVal iST As Integer, ByVal iPile As Integer) As Double
            Dim n As Integer = 0
            Dim sum As Double = 0
            For Each r In P
                If r Is Nothing Then Continue For
                n += 1
                sum += r.GetFactor(iST)
            Next
            If n = 0 Then Return 0
            If sum <= 0 OrElse P(iPile) Is Nothing Then Return 1 / n
            Return P(iPile).GetFactor(iST) / sum
        End Function
        ''' <summary>The multiplier at stage iST; the last one beyond the list, 1 for an empty list.</summary>
        Public Function GetFactor(ByVal iST As Integer) As Double
            If Pred Is Nothing OrElse Pred.Count = 0 Then Return 1
            Return Pred(Math.Max(0, Math.Min(iST, Pred.Count - 1)))
        End Function
    End Class
End Module
End Namespace
