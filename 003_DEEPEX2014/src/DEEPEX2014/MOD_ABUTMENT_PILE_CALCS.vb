Namespace DEEPEX2014
Module MOD_ABUTMENT_PILE_CALCS

    ''' <summary>
    ''' Builds abutment P-y curves from pile groups, distributes wall base loads to individual
    ''' piles, adds embankment surcharge to piles, and updates checks and wall deflections. Stages
    ''' are indexed from 0 to nStages inclusive throughout.
    ''' </summary>
    Public Class AbutmentPileCalculator
        ''' <summary>
        ''' Runs a pile analysis for each pile with group reduction and returns one combined
        ''' abutment P-y curve per stage. RES is replaced. With no piles it returns Nothing and RES
        ''' stays Nothing.
        ''' </summary>
        Public Function ReturnPYresponseAbutmentPushOverAllStages(ByRef P3 As Project3D_Deep, ByRef F As RT_WALL, ByRef nStages As Integer, ByRef RES() As HelicalPileResults, ByRef DS As DesignSection, ByRef DSindex As Integer, ByRef MySoils As List(Of soil), ByRef MyS As StageHolder, Optional ByVal ConsiderEffectOfSOEonPiles As Boolean = False) As PYresponse()
            RES = Nothing

            Dim nStageDS As Integer = DS.GetNumberOfStages()
            Dim MaxPileN As Integer = F.Piles.Count - 1

            If MaxPileN < 0 Then Return Nothing

            Dim MxAtSectLeft() As Double
            Dim MxAtSectRight() As Double
            PileAnalysisCalculator.CalculateNHsectionMNenvelopes(DS, MxAtSectLeft, MxAtSectRight, P3, False)
            ReDim RES(MaxPileN)
            Dim PRED(MaxPileN) As PYred
            ' These four group-interaction ratios are repeated in the two analysis methods below
            ' and must match.
            Dim RATIO_S As Double = 0.1
            Dim RATIO_f As Double = 0.25
            Dim RATIO_b As Double = 0.67
            Dim RATIO_D As Double = 6.0
            'need to run a pile interaction analysis and determine the pile group effect on one pile from the other piles.
            'need to add load at center of pile group due to combined stiffness of the pile group
            For I = 0 To F.Piles.Count - 1
                PRED(I) = New PYred
                PRED(I).Pred = GenerateLateralInteractionListForPilesAllStages(F, nStages, I, RATIO_D, RATIO_S, RATIO_f, RATIO_b, DS.ProjectInfo, MyS, P3.HelicalAnchors, P3.NonHelicalSections)
            Next
            Dim PY(nStages) As PYresponse
            'determine the reduction in the PY response for each pile based upon pile numbers.
            For I = 0 To F.Piles.Count - 1
                'for each stage create a combined load to include the effect of pile interaction (ie increase from piel group effects
                Dim LG As New LoadGroup
                LG.AddLoad(nStages)
                RES(I) = New HelicalPileResults
                RES(I).Redim_ResultsNstages(nStages, False, F.Piles(I).MyPile.MyPile.GetNPlates)
                F.Piles(I).MyPile.MyPile.Redim_InputDataNstages(nStages, True)
                For J = 0 To nStages
                    F.Piles(I).MyPile.MyPile.IsActive(J) = MyS.S(J).BaseWallIsActive
                    If MyS.S(J).BaseWallIsActive Then
                        RES(I).IsActive(J) = True
                        Dim mItemp As Double = 1.0
                        'Find percent of original load based upon changes to PID
                        Dim PercentLoadOriginal As Double = PYred.GetShareOfLoad(PRED, J, I)
                        ' The group load is scaled by the pile's share relative to an even split.
                        ' Example: with 4 piles a share of 0.25 leaves FX unchanged, and a share
                        ' of 0.3 multiplies it by 1.2.
                        LG.MyLoads(0).VAL(J).FX *= (MaxPileN + 1) * PercentLoadOriginal * mItemp
                    End If
                Next
                LG.CalculateAllLoadsAllStages(DS, -1)
                LG.Z = F.Piles(I).MyPile.Z
                RES(I).Redim_ResultsNstages(nStages, False, F.Piles(I).MyPile.MyPile.GetNPlates)
                For J = 0 To nStages
                    RES(I).IsActive(J) = MyS.S(J).BaseWallIsActive
                    ' A unit axial force is set for every stage here. Real axial loads are applied
                    ' later in AnalyzeAbutmentPilesRT.
                    RES(I).Fx(J) = 1
                Next
                'each load is combined together off of the main foundation
                Dim AnalysisProfile As PileAnalysisProfile = PileAnalysisProfile.ReturnApplicableAnalysisProfile(F.Piles(I).MyPile.MyPile.PileInstallMethod, PileAnalysisProfiles, DS.ProjectInfo)
                AnalysisProfile.H.LateralAssume.AnalysisType = AnalysisTypes.Full_SoilStructureInteraction
                AnalysisProfile.H.LateralAssume.HeadIsFixedForRotation = F.PilesAreFixed
                AnalysisProfile.H.LateralAssume.SetDefaultDX(DS.ProjectInfo)
                AnalysisProfile.H.PerformSettlementAnalysis = True
                Dim PAC As New PileAnalysisCalculator
                Dim PileBoring As Boring = DS.BoringAtX(F.Piles(I).MyPile.X, 0, MySoils, P3.Borings, P3, False)
                Try
                    ' A failing pile is reported in a message box and the loop goes on to the next
                    ' pile.
                    PAC.Analyze(P3, MySoils, DS, F.Piles(I).MyPile.MyPile, AnalysisProfile.H, RES(I), PileBoring, LG, Nothing, True, False, PRED(I).Pred)
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try
            Next
            For I = 0 To nStages
                PY(I) = CombinePileStiffnessToAbutmentPY(I, RES, F.Piles)
            Next
            Return PY
        End Function
        Public Function GenerateLateralInteractionListForPilesAllStages(ByRef F As RT_WALL, ByRef nStages As Integer, ByRef iPile As Integer, ByRef RATIO_D As Double, ByRef RED_SIDE As Double, ByRef RED_FRONT As Double, ByRef RED_BACK As Double, ByRef MyI As ProjectInformation, ByRef MyS As StageHolder, ByRef HelicalAnchors() As Helical_Anchor, ByRef NonHelicalSections As List(Of Object)) As List(Of Double)
            Dim PredList As New List(Of Double)
            For I = 0 To nStages
                Dim PredFactor As Double = GenerateLateralInteractionFactorForPilesAtStage(F, I, iPile, RATIO_D, RED_SIDE, RED_FRONT, RED_BACK, MyI, MyS, HelicalAnchors, NonHelicalSections)
                PredList.Add(PredFactor)
            Next
            Return PredList
        End Function
        Public Function GenerateLateralInteractionFactorForPilesAtStage(ByRef F As RT_WALL, ByRef MyN1 As Integer, ByRef iPile As Integer, ByRef RATIO_D As Double, ByRef RED_SIDE As Double, ByRef RED_FRONT As Double, ByRef RED_BACK As Double, ByRef MyI As ProjectInformation, ByRef MyS As StageHolder, ByRef HelicalAnchors() As Helical_Anchor, ByRef NonHelicalSections As List(Of Object)) As Double
            With MyS.S(MyN1)
                ' An inactive stage gets a factor of 1.
                If .BaseWallIsActive = False Then Return 1
                ' A side of 0 is replaced by 1 so the angle is taken from a nonzero x.
                Dim XDS As Double = 0 - .DR_Side : If XDS = 0.0 Then XDS = 1
                Dim BETAq As Double = FindAnglefromX(XDS, 0.0, 0, 0)
                Dim FC As New FootingCalculator
                GenerateLateralInteractionFactorForPilesAtStage = FC.CalculateInteractionEffectBetweenPileAndPileList(F.Piles(iPile).MyPile.MyPile, F.Piles, iPile, BETAq, RATIO_D, RED_SIDE, RED_FRONT, RED_BACK, MyI, HelicalAnchors, NonHelicalSections)
            End With
        End Function
        Public Function CombinePileStiffnessToAbutmentPY(ByRef MyN As Integer, ByRef RES() As HelicalPileResults, ByRef PIL As List(Of FootingPile)) As PYresponse
            Dim I As Integer, J As Integer
            ' Returns Nothing if no pile results exist.
            If RES Is Nothing Then Return Nothing
            Dim PY As New PYresponse
            ' The first pile's curve sets the deflection grid for the combined curve. All other
            ' piles are read at the same indices.
            Dim nY As Integer = RES(0).LateralPY(MyN).PY.GetUpperBound(0)
            ReDim PY.P(nY), PY.y(nY)
            For I = 0 To nY
                'get the total load on the foundation and determine the center of load applied to the pile group
                PY.y(I) = RES(0).LateralPY(MyN).PY(I).DX
            Next
            For J = 0 To RES.GetUpperBound(0)
                For I = 0 To nY
                    ' Lateral pile forces are projected by sin(angle). A vertical pile (90°) adds
                    ' its full force and a battered pile adds less. Every pile's curve must have
                    ' at least nY + 1 points.
                    PY.P(I) += RES(J).LateralPY(MyN).PY(I).Fx * Math.Sin(RAD(PIL(J).MyPile.Angle))
                Next
            Next
            'don't include the top axial force because it makes no sense - that is the axial force in the pile itself.
            For PN = 0 To PIL.Count - 1
                ' Vertical piles are skipped here because cos 90° adds no axial share to
                ' horizontal movement.
                If PIL(PN).MyPile.Angle = 90 Then Continue For
                'get the y reduction factor
                Dim yGr As Double = RES(PN).PYresponse(MyN).y(RES(PN).PYresponse(MyN).y.GetUpperBound(0))
                Dim Fr As Double = RES(PN).PYresponse(MyN).P(RES(PN).PYresponse(MyN).y.GetUpperBound(0))
                ' The loop starts at 1, so the first point of the combined curve carries only the
                ' lateral sum from above and no axial contribution.
                For I = 1 To nY
                    Dim yTgI = PY.y(I) 'this is the abutment reference y value.
                    ' A battered pile has to move farther along its own axis to match the
                    ' abutment's horizontal displacement. Example: at 60° (cos 0.5) an abutment y
                    ' of 0.01 reads the pile curve at 0.02, and the force found there is added at
                    ' half its value.
                    Dim yult = yTgI / Math.Abs(Math.Cos(RAD(PIL(PN).MyPile.Angle)))
                    Dim FR2 As Double = RES(PN).ReturnPatY(RES(PN).PYresponse(MyN), yult)
                    PY.P(I) += FR2 * Math.Abs(Math.Cos(RAD(PIL(PN).MyPile.Angle)))
                Next
            Next
            Return PY
        End Function
        ''' <summary>
        ''' Applies the abutment displacement from the combined P-y curve back to each pile as
        ''' lateral load. It pairs this with the axial loads from the wall base and reanalyses every
        ''' pile. PYresp and RES must already hold results for every stage.
        ''' </summary>
        Public Sub AnalyzeAbutmentPilesRT(ByRef F As RT_WALL, ByRef RES() As HelicalPileResults, ByRef PYresp() As PYresponse, ByRef DS As DesignSection, ByRef DSindex As Integer, ByRef MySoils As List(Of soil), ByRef MyS As StageHolder, ByRef P3 As Project3D_Deep)
            Dim nStageDS As Integer = DS.GetNumberOfStages()
            Dim nStages As Integer = DS.GetNumberOfStages()
            Dim MaxPileN As Integer = F.Piles.Count - 1 : If MaxPileN < 0 Then Return
            Dim RATIO_S As Double = 0.1
            Dim RATIO_f As Double = 0.25
            Dim RATIO_b As Double = 0.67
            Dim RATIO_D As Double = 6.0

            Dim PRED(MaxPileN) As PYred
            'need to run a pile interaction analysis and determine the pile group effect on one pile from the other piles.
            'need to add load at center of pile group due to combined stiffness of the pile group
            For I = 0 To F.Piles.Count - 1
                PRED(I) = New PYred
                PRED(I).Pred = GenerateLateralInteractionListForPilesAllStages(F, nStageDS, I, RATIO_D, RATIO_S, RATIO_f, RATIO_b, DS.ProjectInfo, MyS, P3.HelicalAnchors, P3.NonHelicalSections)
            Next
            Dim DX(nStages) As Double
            Dim DXtrans(nStages) As Double
            Dim DXact(nStages) As Boolean
            Dim LoadVx(MaxPileN, nStages) As Double
            Dim LoadFx(MaxPileN, nStages) As Double
            For Cstag = 0 To nStages
                If MyS.S(Cstag).BaseWallIsActive Then
                    ' This is the net horizontal force on the abutment at this stage, driving
                    ' minus resisting. It is read back as a displacement from the abutment P-y
                    ' curve.
                    DXtrans(Cstag) = F.FXdr(Cstag) - F.FXres(Cstag) 'this is the displacement of the abutment at stage I
                    ' DX(Cstag) is written only when the lookup succeeds. Otherwise LoadVx stays 0
                    ' for every pile at this stage.
                    DXact(Cstag) = Find_VALatX(PYresp(Cstag).P, PYresp(Cstag).y, DXtrans(Cstag), DX(Cstag), 0)
                    If DXact(Cstag) Then
                        'shift the deflections NOT the load by the DX value
                        Try
                            For JJ = 0 To MyS.Wres.RES.EL.GetUpperBound(0)
                                ' Only deflections move. The loads on the wall stay as they were.
                                MyS.Wres.dx(JJ, Cstag) += DX(Cstag)
                            Next
                        Catch ex As Exception

                        End Try

                        For jpile = 0 To MaxPileN
                            If F.Piles(jpile).MyPile.Angle <> 90 Then
                                ' Cos(angle − π/2) equals sin(angle), so the abutment displacement
                                ' is projected onto the pile's lateral direction. Example: at 75°
                                ' the pile sees about 0.966 of DX.
                                LoadVx(jpile, Cstag) = HelicalPileResults.FindLateralForceAtDX(RES(jpile).LateralPY(Cstag).PY, DX(Cstag) * Math.Cos(RAD(F.Piles(jpile).MyPile.Angle) - Math.PI / 2))
                            Else
                                LoadVx(jpile, Cstag) = HelicalPileResults.FindLateralForceAtDX(RES(jpile).LateralPY(Cstag).PY, DX(Cstag))
                            End If
                        Next
                    End If
                End If
            Next
            'calculate the axial loads on the piles 
            LoadFx = CalculateAxialLoadsOnPilesArray(F, nStages, MyS.MyWall, DS.ProjectInfo, MyS)

            'calculate the axial load on each pile and set them into the LoadFx loads
            For J = 0 To F.Piles.Count - 1

                Dim LG As New LoadGroup
                LG.AddLoad(nStageDS)
                RES(J) = New HelicalPileResults
                RES(J).Redim_ResultsNstages(nStageDS, False, F.Piles(J).MyPile.MyPile.GetNPlates)
                F.Piles(J).MyPile.MyPile.Redim_InputDataNstages(nStageDS, True)
                For I = 0 To nStageDS
                    F.Piles(J).MyPile.MyPile.IsActive(I) = MyS.S(I).BaseWallIsActive
                    If MyS.S(I).BaseWallIsActive Then
                        RES(J).IsActive(I) = True
                        LG.MyLoads(0).VAL(I).FX = LoadVx(J, I)
                        LG.MyLoads(0).VAL(I).FY = LoadFx(J, I)
                    End If
                Next
                LG.CalculateAllLoadsAllStages(DS, -1)
                LG.Z = F.Piles(J).MyPile.Z
                RES(J).Redim_ResultsNstages(nStageDS, False, F.Piles(J).MyPile.MyPile.GetNPlates)
                For I = 0 To nStageDS
                    RES(J).IsActive(I) = MyS.S(I).BaseWallIsActive
                    RES(J).Fx(I) = LoadFx(J, I)
                    ' Tension is stored as the negative part only. Example: −12 stays −12, and a
                    ' compression of 30 becomes 0.
                    RES(J).FxTension(I) = Math.Min(LoadFx(J, I), 0)
                    RES(J).LoadVx(I) = LoadVx(J, I)
                Next
                'each load is combined together off of the main foundation
                Dim AnalysisProfile As PileAnalysisProfile = PileAnalysisProfile.ReturnApplicableAnalysisProfile(F.Piles(J).MyPile.MyPile.PileInstallMethod, PileAnalysisProfiles, DS.ProjectInfo)
                AnalysisProfile.H.LateralAssume.AnalysisType = AnalysisTypes.Full_UseMobz_UseIp
                AnalysisProfile.H.LateralAssume.HeadIsFixedForRotation = F.PilesAreFixed
                AnalysisProfile.H.LateralAssume.SetDefaultDX(DS.ProjectInfo)
                AnalysisProfile.H.PerformSettlementAnalysis = True
                Dim PAC As New PileAnalysisCalculator
                Dim PileBoring As Boring = DS.BoringAtX(F.Piles(J).MyPile.X, 0, MySoils, P3.Borings, P3, False)
                Try
                    PAC.Analyze(P3, MySoils, DS, F.Piles(J).MyPile.MyPile, AnalysisProfile.H, RES(J), PileBoring, LG, Nothing, True, False, PRED(J).Pred)
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Does the full group analysis. It runs settlement per pile, adds embankment loading, runs
        ''' the group P-y analysis for each active stage, and then does structural checks.
        ''' </summary>
        Public Sub AnalyzeAbutmentPilesComplete(ByRef F As RT_WALL, ByRef RES() As HelicalPileResults, ByRef PYresp() As PYresponse, ByRef DS As DesignSection, ByRef DSindex As Integer, ByRef MySoils As List(Of soil), ByRef MyS As StageHolder, ByRef P3 As Project3D_Deep)
            Dim nStageDS As Integer = DS.GetNumberOfStages()
            Dim MxAtSectLeft() As Double
            Dim MxAtSectRight() As Double
            PileAnalysisCalculator.CalculateNHsectionMNenvelopes(DS, MxAtSectLeft, MxAtSectRight, P3, False)

            RES = Nothing
            Dim nStages As Integer = DS.GetNumberOfStages()
            Dim MaxPileN As Integer = F.Piles.Count - 1 : If MaxPileN < 0 Then Return
            ReDim RES(MaxPileN)
            Dim RATIO_S As Double = 0.1
            Dim RATIO_f As Double = 0.25
            Dim RATIO_b As Double = 0.67
            Dim RATIO_D As Double = 6.0
            Dim PRED(MaxPileN) As PYred

            'need to run a pile interaction analysis and determine the pile group effect on one pile from the other piles.
            'need to add load at center of pile group due to combined stiffness of the pile group
            For I = 0 To F.Piles.Count - 1
                PRED(I) = New PYred
                PRED(I).Pred = GenerateLateralInteractionListForPilesAllStages(F, nStages, I, RATIO_D, RATIO_S, RATIO_f, RATIO_b, DS.ProjectInfo, MyS, P3.HelicalAnchors, P3.NonHelicalSections)
            Next

            Dim HA As New List(Of Helical_Analysis_Settings)
            Dim LTRAP As New List(Of TrapLoadGroup)
            Dim LG As New List(Of LoadGroup)
            Dim P4 As New List(Of Helical_Pile)
            For I = 0 To F.Piles.Count - 1 'pile numbers
                ' An install method of 0 is changed to 1 before the profile lookup. This changes
                ' the input pile itself.
                If F.Piles(I).MyPile.MyPile.PileInstallMethod = 0 Then F.Piles(I).MyPile.MyPile.PileInstallMethod = 1
                Dim AnalysisProfile As PileAnalysisProfile = PileAnalysisProfile.ReturnApplicableAnalysisProfile(F.Piles(I).MyPile.MyPile.PileInstallMethod, PileAnalysisProfiles, DS.ProjectInfo)
                ' If no profile matches, a copy of the first profile is used.
                If AnalysisProfile Is Nothing Then PileAnalysisProfiles(0).Copy(AnalysisProfile, DS.ProjectInfo)
                AnalysisProfile.H.LateralAssume.AnalysisType = AnalysisTypes.Full_UseMobz_UseIp
                AnalysisProfile.H.LateralAssume.HeadIsFixedForRotation = F.PilesAreFixed
                AnalysisProfile.H.LateralAssume.SetDefaultDX(DS.ProjectInfo)
                AnalysisProfile.H.PerformSettlementAnalysis = True
                LG.Add(New LoadGroup)
                LG(I).AddLoad(nStages)
                LG(I).CalculateAllLoadsAllStages(DS, -1)
                LTRAP.Add(New TrapLoadGroup)
                Dim P3x As New Helical_Pile
                Helical_Pile.CopySupport(F.Piles(I).MyPile.MyPile, P3x, True, True) 'copy all attributes of the subject pile into Py
                For J As Integer = 0 To P3x.Li.Count - 1
                    ' The same value is set on every pass, so Z changes only when Li has at least
                    ' one entry.
                    P3x.Z = -F.H 'set this to the bottom of the wall - this is the largest possible embedment.
                Next
                P4.Add(P3x)
                HA.Add(AnalysisProfile.H)
                RES(I) = New HelicalPileResults
                'Redim to structural plates
                RES(I).Redim_ResultsNstages(nStages, False, F.Piles(I).MyPile.MyPile.GetNPlates)
                For J = 0 To nStages
                    RES(I).IsActive(J) = MyS.S(J).BaseWallIsActive
                Next
                F.Piles(I).MyPile.MyPile.Redim_InputDataNstages(nStages, True)
            Next
            'relative stiffness of the footing/pile group/and soils. This requires the pile group stiffness to be calculated from the individual pile load/deflcation relationships.
            Dim PileSettlementCalculator As New PileAnalysisCalculator
            'piles are installed in pilegroup locations...uses many pile PY deflection responses to assess foundation response to adjacent loads.
            EnableLateralPileAnalysis = False
            For I = 0 To F.Piles.Count - 1 'pile numbers
                PileSettlementCalculator.Analyze(P3, MySoils, DS, F.Piles(I).MyPile.MyPile, HA(I), RES(I), DS.BoringAtX(F.Piles(I).MyPile.X, 0, MySoils, P3.Borings, P3, False), LG(I), LTRAP(I), True, False, PRED(I).Pred)
                If F.Piles(I).MyPile.IsHelical Then PileSettlementCalculator.SetPlatePYspringsHelicalTensionAllStages(MySoils, F.Piles(I).MyPile.MyPile, DS, HA(I), RES(I), P3.Borings, P3.HelicalAnchors)
                For II = 0 To nStages
                    RES(I).Redim_LateralStageResults(RES(I).LateralPY(II), HA(I))
                Next
            Next
            EnableLateralPileAnalysis = True
            If DS.EmbankmentEffectOnPiles >= 0 Then
                LateralPressuresDueToEmbankmentOnPiles(F, DS, nWINDEX, MySoils, LTRAP, RES, P3)
            End If
            For Cstage As Integer = 0 To nStages
                If MyS.S(Cstage).BaseWallIsActive Then
                    ' A nonzero return marks the stage as not calculated. Inactive stages keep
                    ' their earlier IsCalculated value.
                    If PileSettlementCalculator.PerformPYAnalysisPilegroup(MyS, F, Cstage, 0, False, DS, P4, HA, RES, LG, LTRAP, PRED, P3) <> 0 Then
                        MyS.S(Cstage).IsCalculated = False
                    Else
                        MyS.S(Cstage).IsCalculated = True
                    End If
                End If
            Next
            ' This runs last and ends by shifting main-wall deflections through
            ' SetMainWallDisplacement.
            CalculatePileCapsAndChecksAllStages(F, DS, HA, MyS, MxAtSectLeft, MxAtSectRight, P3)
        End Sub
        '*******************************************************************
        '*******************************************************************
        '********** returns the x side distance to the pile centroid********
        '********* local distance used Sum(Fi*Di) = DT * FT ****************
        '*******************************************************************
        Public Function AbutmentFindPileLocalCentroidXX(ByRef F As RT_WALL, ByRef MyN As Integer, ReportedSettlY As Double) As Double
            Dim MM As Double = 0.0, LL As Double = 0.0
            Dim PF As Double
            For Pile = 0 To F.Piles.Count - 1
                'for each pile find the interpolated force at the y value (based self weight settlements)
                'include self weight of pile and projected settlement values
                PF = HelicalPileResults.FindForceAtY(F.MyResults.PileRES(Pile).PYresponse(MyN), ReportedSettlY / Math.Abs(Math.Sin(RAD(F.Piles(Pile).MyPile.Angle))))
                LL += PF * Math.Abs(Math.Sin(RAD(F.Piles(Pile).MyPile.Angle)))
                MM += PF * Math.Abs(Math.Sin(RAD(F.Piles(Pile).MyPile.Angle))) * F.Piles(Pile).localX
            Next
            ' This returns 0 when the force moment is 0, including when there are no piles.
            If MM <> 0.0 Then Return MM / LL
            Return 0.0
        End Function
        '*******************************************************************
        '*******************************************************************
        '********** returns the y side distance to the pile centroid********
        '********* local distance used Sum(Fi*Di) = DT * FT ****************
        '*******************************************************************
        Public Function AbutmentFindPileLocalCentroidYY(ByRef F As RT_WALL, ByRef MyN As Integer, ReportedSettlY As Double) As Double
            Dim MM As Double = 0.0, LL As Double = 0.0
            Dim PF As Double
            For Pile = 0 To F.Piles.Count - 1
                'for each pile find the interpolated force at the y value (based self weight settlements)
                'include self weight of pile and projected settlement values
                PF = HelicalPileResults.FindForceAtY(F.MyResults.PileRES(Pile).PYresponse(MyN), ReportedSettlY)
                LL += PF
                MM += PF * F.Piles(Pile).localY
            Next
            If MM <> 0.0 Then Return MM / LL
            Return 0.0
        End Function
        Public Function CalculateAxialLoadsOnPilesArray(ByRef F As RT_WALL, ByRef nStages As Integer, ByRef MyW As WallInstance, ByRef MyI As ProjectInformation, ByRef MyS As StageHolder) As Double(,)
            Dim MaxPileN As Integer = F.Piles.Count - 1
            Dim LoadFz(MaxPileN, nStages) As Double
            'calculate the axial load on each pile and set them into the LoadFx loads
            For I = 0 To nStages
                If MyS.S(I).BaseWallIsActive Then
                    Dim LCx As List(Of Double) = CalculateAxialLoadsOnPiles(F, MyS.MyWall, MyI, I)
                    For ipile = 0 To F.Piles.Count - 1
                        LoadFz(ipile, I) = LCx(ipile)
                    Next
                End If
            Next
            Return LoadFz
        End Function
        '******************************************************************************
        '******************************************************************************
        '*****sets the wall axial forces to the piles from the main foundation*********
        '******************************************************************************
        '******************************************************************************
        '*********MYn IS THE STAGE NUMBER**********************************************
        Public Function CalculateAxialLoadsOnPiles(ByRef F As RT_WALL, ByRef MyW As WallInstance, ByRef MyI As ProjectInformation, ByRef MyN As Integer) As List(Of Double)
            ' Rt is passed as the reference settlement at which pile forces are read. For
            ' UnitSystem above 1 it becomes 1.0 converted by the unit factor.
            Dim Rt As Double = 3 / 8
            Dim MyXX As Double = F.MyResults.Mnet(MyN)
            Dim Nx As Double = F.MyResults.Nbase(MyN)
            Dim Nb As Double = 0.0
            Dim BW As Double = F.ReturnWallBase(0.0)
            Dim AtWall As Double = MyW.X - F.Xs + BW
            Dim RTn As Double
            If MyI.UnitSystem > 1 Then
                Rt = 1.0
                ' Inside this block UnitSystem is above 1, so this test always passes.
                If MyI.UnitSystem <> 1 Then
                    Dim MyU1 As UnitConversion = DetermineUnitConvertor(UnitConvert(1), UnitConvert(MyI.UnitSystem - 1))
                    Rt *= MyU1.Dx
                End If
            End If
            Dim LCx As New List(Of Double) 'calculate the vertical load at each pile location along the local x center of mass
            If Nx <> 0.0 Then
                'move the X membrane
                RTn = AtWall - MyXX / Nx 'from zero wall location
                MyXX = Nx * (RTn - (AtWall - BW / 2))
            Else
                ' With no axial load the resultant is placed at the base centre and no moment is
                ' passed on.
                RTn = MyW.X - F.Xs + BW / 2
                MyXX = 0.0
            End If
            'wall effect is at set location on the wall.
            'place roughly from the pile cap side of the pile deflection tangent and on back of the backwall at D/2
            ', consider the axial load/moment.due to backfill
            LCx = CalculateAxialLoadsOnPiles(F, MyN, MyW.X, Rt, MyXX, Nx)
            Return LCx
        End Function
        ' ******************************************************************************
        '*****sets the wall axial forces to the piles from the main foundation*********
        '******************************************************************************
        ' ******************************************************************************
        '*********MYn IS THE STAGE NUMBER**********************************************
        Public Function CalculateAxialLoadsOnPiles(ByRef F As RT_WALL, ByRef MyN As Integer, ByRef WallX As Double, ByRef ReportedSettlY As Double, ByRef MxxNETbase As Double, ByRef Pnet As Double) As List(Of Double)
            Dim LocX As Double, LocY As Double
            Dim PIL_LCx As New List(Of Double)
            Dim WallCTR As Double
            Dim PIL_Axial As New List(Of Double)
            Dim WLocal As Double = (WallX - F.Xs)
            WallCTR = WLocal + F.ReturnWallBase(0.0) / 2.0
            Dim SxPnet As Double = 0.0
            Dim SD2 As Double = 0.0 'SIGMA of the x distance terms
            Dim MD1 As Double = 0.0 'SIGMA of the y distance terms
            Dim F1 As Double, DX As Double 'calculate pile axial load distribution for case 1
            For m = 0 To F.Piles.Count - 1
                Dim FXs As Double = HelicalPileResults.FindForceAtY(F.MyResults.PileRES(m).PYresponse(MyN), ReportedSettlY / Math.Sin(RAD(F.Piles(m).MyPile.Angle)))
                If F.Piles(m).MyPile.Angle <> 90.0 Then
                    'find the load in tension on the pile at a given deflection
                    DX = ReportedSettlY * Math.Abs(Math.Cos(RAD(F.Piles(m).MyPile.Angle)))
                    ' The lateral force is read at the horizontal component of the reference
                    ' settlement.
                    F1 = HelicalPileResults.FindLateralForceAtDX(F.MyResults.PileRES(m).LateralPY(MyN).PY, DX)
                End If
                PIL_LCx.Add(FXs)
                SxPnet += FXs * Math.Sin(RAD(F.Piles(m).MyPile.Angle))
            Next
            ' LocX is shifted to global x to match localX + WallX below. LocY stays local.
            LocX = AbutmentFindPileLocalCentroidXX(F, MyN, ReportedSettlY) + WallX
            LocY = AbutmentFindPileLocalCentroidYY(F, MyN, ReportedSettlY)
            'sum of Pile Moments    Sum(Fi * Bi) = Mt
            For m = 0 To F.Piles.Count - 1
                ' SD2 and MD1 are stiffness-weighted second moments about the centroid. They must
                ' be nonzero, which needs piles spread in x and in y. A zero here divides by zero
                ' below and gives NaN or infinity in double arithmetic.
                SD2 += Math.Abs(F.Piles(m).localX + WallX - LocX) ^ 2 * Math.Abs(PIL_LCx(m) * Math.Sin(RAD(F.Piles(m).MyPile.Angle)))
                MD1 += Math.Abs(F.Piles(m).localY - LocY) ^ 2 * Math.Abs(PIL_LCx(m) * Math.Sin(RAD(F.Piles(m).MyPile.Angle)))
            Next
            Dim Fznet As Double, ETdist As Double
            Fznet = Pnet * LocY  'global y axial load on pile group
            ' This is the moment on the group: the net load times its eccentricity from the wall
            ' base centre, plus the base moment.
            ETdist = Pnet * (LocX - WallCTR) + MxxNETbase 'given the axial load on the pile group what is the moment
            'find the sigma of Fi*Di = ETdist/SD2 and use that to distribute the loads based upon distance from the global centroid
            For m = 0 To F.Piles.Count - 1
                ' Each pile takes a share of Pnet in proportion to its vertical force at the
                ' reference settlement, plus a moment share weighted the same way, as in P/n plus
                ' or minus M·x/Σx² with stiffness weights. Example: two equal vertical piles at ±1
                ' from the centroid, Pnet 100, ETdist 20: the base shares are 50 each, SD2 is 2k,
                ' and the moment terms are ±10, giving 60 and 40.
                Dim PileLoad As Double = Pnet * PIL_LCx(m) * Math.Sin(RAD(F.Piles(m).MyPile.Angle)) / SxPnet 'move over to the vertical axis without another sum
                PileLoad += ETdist * (F.Piles(m).localX + WallX - LocX) * Math.Abs(PIL_LCx(m) * Math.Sin(RAD(F.Piles(m).MyPile.Angle))) / SD2
                'determine the load contribution from the moment FZ*YD
                PileLoad += Fznet * (F.Piles(m).localY - LocY) * Math.Abs(PIL_LCx(m) * Math.Sin(RAD(F.Piles(m).MyPile.Angle)) / MD1)
                'convert to axial load
                PileLoad = PileLoad / Math.Abs(Math.Sin(RAD(F.Piles(m).MyPile.Angle)))
                PIL_Axial.Add(PileLoad)
            Next
            Return PIL_Axial
        End Function
        '*********************************************************************************
        '*********************************************************************************
        '********RESETS THE SAFETY ALL STAGES*********************************************
        '*********************************************************************************
        '*********************************************************************************
        Public Sub ResetRTWallBearingPressuresAndSafetyFactors(ByRef F As RT_WALL, ByRef S As StageHolder)
            For I = 0 To F.MyResults.FSbear.GetUpperBound(0)
                F.MyResults.FSbear(I) = ResetRTWallBearingPressuresAndSafetyFactors(F, I)
                S.S(I).ToeFSrot = 100
                S.S(I).ToeFSpas = 100
                S.S(I).ToeFS = F.MyResults.FSbear(I)
                F.MyResults.FSbear_BC(I) = F.MyResults.FSbear(I)
                S.S(I).FS_Bearing = F.MyResults.FSbear(I)
                S.S(I).ReqToe = 0.0
                ' A factor below 1, meaning some check ratio above 1, marks the stage as failed.
                If F.MyResults.FSbear(I) < 1 Then S.S(I).HasFailed = True Else S.S(I).HasFailed = False

                For J = 0 To F.RL.GetUpperBound(0) 'row numbers
                    If F.RL(J).IsAtBot IsNot Nothing Then
                        For ColJ As Integer = 0 To F.RL(J).IsAtBot.GetUpperBound(0)
                            ' Only points flagged IsAtBot are zeroed. Other rows keep their
                            ' pressures.
                            If F.RL(J).IsAtBot(ColJ) Then
                                'set all the structural and soil pressures (added backfill load) = 0.
                                F.RL(J).sy(ColJ, I) = 0.0 'only set at the abutment location not the Wall location
                                F.RL(J).st(ColJ, I) = 0.0
                                F.RL(J).sve(ColJ, I) = 0.0
                            End If
                        Next
                    End If
                Next
            Next
        End Sub
        '********************************************************************************
        '********************************************************************************
        Public Function ResetRTWallBearingPressuresAndSafetyFactors(ByRef F As RT_WALL, ByRef MyN As Integer) As Double
            Dim TVec As Double = 100.0
            'find the maximum bearing pressure
            Dim SigmaV As Double
            For Pile = 0 To F.Piles.Count - 1
                SigmaV = Math.Max(SigmaV, F.MyResults.PileRES(Pile).StressCheckGEOcomp(MyN))
                SigmaV = Math.Max(SigmaV, F.MyResults.PileRES(Pile).StressCheckGEOtension(MyN))
                SigmaV = Math.Max(SigmaV, F.MyResults.PileRES(Pile).StressCheckSTRcomp(MyN))
                SigmaV = Math.Max(SigmaV, F.MyResults.PileRES(Pile).StressCheckSTRtension(MyN))
            Next
            ' The safety factor is the inverse of the worst check ratio, for example 0.8 gives
            ' 1.25. It stays 100 when no ratio is positive, because SigmaV starts at 0 and
            ' negative ratios never raise it.
            If SigmaV > 0.0 Then TVec = 1 / SigmaV
            Return TVec
        End Function
        '********************************************************************************
        '********************************************************************************
        Public Sub CalculatePileCapsAndChecksAllStages(ByRef F As RT_WALL, ByRef DS As DesignSection, ByRef HA As List(Of Helical_Analysis_Settings), ByRef MyS As StageHolder, ByRef MPls() As Double, ByRef MPl() As Double, ByRef P3 As Project3D_Deep)
            'assumes that the deadload items are existing for the system
            Dim PS As New PileAnalysisCalculator
            'calculate the non helical pile section capacity
            'needs to determine which stress point type (1, 2, 3, 4, 5) is applicable for the Master Pile.
            Dim nStages As Integer = DS.GetNumberOfStages()
            Dim ULTRA As Boolean = False
            ' ULTRA is worked out only in mode 1. Once any stage uses a non-service code it stays
            ' True and applies to every stage's load.
            If DS.PileAbutmentPileMODE = DesignSection.PileAbutmentPileMODE_ULT Then
                'lateral pile group mode does the load based upon the Pile Capacity
                For Cstage As Integer = 0 To nStages
                    Dim nCD As New General_SoilCode
                    Dim UC As Integer = DS.Return_UserCodeIndex
                    If DS.Staging(0).S(Cstage).SoilCode_Use Or DS.Staging(0).S(Cstage).MultCode.Count > 0 Then
                        Reset_SoilCode(nCD)
                        DS.Return_TempUserCode(Cstage, UC, nCD)
                        If nCD.S(0).IsService = False Then ULTRA = True
                    End If
                Next
            End If
            For PileN As Integer = 0 To F.Piles.Count - 1
                Dim LG As New LoadGroup : LG.AddLoad(nStages) 'non trapazoidal loading is required here.
                LG.ResizeResults(nStages)
                For Cstage As Integer = 0 To nStages
                    If MyS.S(Cstage).BaseWallIsActive Then
                        'just pass the maximum loading to the pile cap.
                        LG.MyLoads(0).LoadIsULT = ULTRA
                        ' Only the axial force at the first stress point is passed to the pile
                        ' cap.
                        LG.MyLoads(0).VAL(Cstage).FZ = F.MyResults.PileRES(PileN).StressPoints(Cstage).PYpileRES(0).Paxial
                    End If
                Next
                LG.CalculateAllLoadsAllStages(DS, -1)
                For Cstage As Integer = 0 To nStages
                    If MyS.S(Cstage).BaseWallIsActive Then
                        PS.CalculateStructuralCapacityWithCodesStressPoints(Cstage, F.Piles(PileN).MyPile.MyPile, DS, P3.HelicalAnchors, F.MyResults.PileRES(PileN).StressPoints(Cstage), HA(PileN), F.MyResults.PileRES(PileN), LG, False, MPls, MPl, P3)
                        F.MyResults.PileRES(PileN).DetermineCriticalStructuralCheck(Cstage)
                    End If
                Next
                PS.CalculateRatiosAndPassLoads(LG, F.MyResults.PileRES(PileN).MyXML, DS, True, F.Piles(PileN).MyPile.MyPile, F.MyResults.PileRES(PileN), HA(PileN))
                PS.SetStressRatios_PYresponseList(DS, F.MyResults.PileRES(PileN), LG)
                F.MyResults.PileRES(PileN).DetermineCriticalLoadsAndStages()
                F.MyResults.PileRES(PileN).SetMaxMinValuesFromAllStages()
            Next
            SetMainWallDisplacement(MyS, DS, F)
        End Sub
        Public Sub SetMainWallDisplacement(ByRef MyS As StageHolder, ByRef DS As DesignSection, ByRef F As RT_WALL)
            Dim nStages As Integer = DS.GetNumberOfStages
            'Update main wall deflections
            'adjust main wall deflection xi to the pile cap 
            For Cstage As Integer = 0 To nStages
                If MyS.S(Cstage).BaseWallIsActive Then
                    'cumulative pile cap deflection based upon the sum of the pile cap settlement of the left side pile plus static soil strain components.
                    'need to determine the moment about the piles and associated deflections
                    'get the average deflection of the pile group and then move on.
                    Dim cStageSlabDeflect As Double = F.MyResults.PileRES(0).StressPoints(Cstage).PYpileRES(0).DX ' from the w=f(x) information only - b/c it is taken from th wIn file this is distinctly NOT iterated....and will result in incorrect sigmaYY strains
                    ' The first pile's cap deflection is added at every elevation of the main
                    ' wall, and only for stages flagged as calculated.
                    If DS.Staging(0).S(Cstage).IsCalculated Then
                        'shift the deflections NOT the load by the DX value
                        Try
                            For JJ = 0 To MyS.Wres.RES.EL.GetUpperBound(0)
                                ' Deflections are added, not replaced, so each call shifts the
                                ' wall again.
                                MyS.Wres.dx(JJ, Cstage) += cStageSlabDeflect
                            Next
                        Catch ex As Exception

                        End Try

                    End If
                End If
            Next
        End Sub
        Public Sub LateralPressuresDueToEmbankmentOnPiles(ByRef F As RT_WALL, ByRef DS As DesignSection, ByRef iW As Integer, ByRef MySoils As List(Of soil), ByRef LTRAP As List(Of TrapLoadGroup), ByRef HRES() As HelicalPileResults, ByRef P3 As Project3D_Deep)
            'also need to identify the embankment side to it
            Dim PLGIV As New List(Of Integer)
            Dim INFL As Double = 2.0
            Dim DrSide As Integer = -1
            ' DrSide ends as the side of the last active stage with a nonzero DR_Side. It stays −1
            ' when no stage has backfill, which selects the left-side handling.
            For I = 0 To DS.GetNumberOfStages
                If Not DS.Staging(iW).S(I).BaseWallIsActive Then Continue For
                If DS.Staging(iW).S(I).DR_Side = 0 Then Continue For 'no surcharge or backfill on the abutment or wall
                DrSide = DS.Staging(iW).S(I).DR_Side
            Next

            PLGIV = GeneratePileListForEmbankmentEffects(F, DrSide, DS.ProjectInfo, P3.HelicalAnchors, P3.NonHelicalSections, INFL)
            For I = 0 To PLGIV.Count - 1
                Dim TRAPLG As New List(Of BasicLoadTrap)
                Dim PMainIndex As Integer = PLGIV(I)
                TRAPLG = GenerateTrapLoadsForPile(F.Piles(PMainIndex), iW, DS, HRES(PMainIndex))
                LTRAP(PMainIndex).myLoads.AddRange(TRAPLG)
                'calculate load effect for each load
            Next
            Dim DIVw As Double = 2.0
            Dim myB As New Boring(False, False)
            P3.Borings(DS.BoringIndex).CopyTo(myB, False, False)
            For Stage As Integer = 0 To DS.GetNumberOfStages
                If Not DS.Staging(iW).S(Stage).BaseWallIsActive Then Continue For
                Dim MySurcharges As New List(Of Surcharge)
                'Generate surcharge load intensity rule
                Dim MaxLF As Double = 1.0
                Dim MySurchargesEmbankment As List(Of Surcharge) = GenerateListOfEmbankmentSurcharges(Stage, F, DrSide, DS.Staging(iW).S(Stage), DS.Staging(iW).MyWall, DS, myB, MySoils, MaxLF, P3)
                If MySurchargesEmbankment.Count < 0 Then Continue For
                Dim Vo1 As Double = F.y(0)
                'calculate the effect of the vertical load on the piles; consider the piles on the equivalent area concept
                For iP As Integer = 0 To PLGIV.Count - 1 'each pile at each stage length
                    Dim pileN As Integer = PLGIV(iP)
                    Dim PileLength As Double = F.Piles(pileN).MyPile.MyPile.GetLength
                    Dim VloadP As Double = 0.0, VloadF As Double = 0.0 'reset total load of each pile
                    Dim MyIp As New Dpoint, MiF As New Dpoint
                    Dim i1 As Integer = 0
                    Dim ZL As Double = 0.0
                    Dim ZLF As Double = 0.0
                    'find the size of the trap loads
                    For LTRAP_N As Integer = 0 To LTRAP(pileN).myLoads.Count - 1
                        VloadP = LTRAP(pileN).myLoads(LTRAP_N).Li(Stage)
                        'find the locations where x-sect at the elevations
                        ZL = F.Piles(pileN).MyPile.Z - LTRAP(pileN).myLoads(LTRAP_N).Li(Stage) * Math.Sin(RAD(F.Piles(pileN).MyPile.Angle))
                        i1 = Find_iAtEL(HRES(pileN).StressPoints(Stage).Z, ZL)
                        ' An index of 0 or less skips this load end, so the first stress point
                        ' never receives embankment force.
                        If i1 > 0 Then
                            Dim VSURC = HRES(pileN).StressPoints(Stage).SL(i1).v
                            'find the location of the load transfer to the soil (ie at the pile centroid)
                            MyIp.X = HRES(pileN).StressPoints(Stage).X(i1)
                            MyIp.Y = HRES(pileN).StressPoints(Stage).Z(i1)
                            For Jj As Integer = 0 To MySurchargesEmbankment.Count - 1
                                'now find the surcharge load at the soil location and convert to lateral load
                                Dim TFORCE As Double = 0.0
                                ' The strip-load result is scaled by shaft diameter, unit
                                ' conversion and INFL. With INFL at 2 the loaded width is twice
                                ' the shaft diameter.
                                TFORCE = SH_StripLoad_ForceTreatAsSurfaceLoad(MySurchargesEmbankment(Jj), Stage, MyIp, VSURC, DS, PileLength, Vo1) * HRES(pileN).StressPoints(Stage).D_Shaft(i1) * DS.ProjectInfo.ConvDX * INFL
                                ' Forces are added to whatever Qxs already holds and are summed
                                ' over all embankment surcharges. LTRAP must start empty for this
                                ' stage.
                                LTRAP(pileN).myLoads(LTRAP_N).Qxs(Stage) += TFORCE
                            Next
                        End If
                        VloadF = LTRAP(pileN).myLoads(LTRAP_N).Lf(Stage)
                        'find the locations where x-sect at the elevations
                        ZLF = F.Piles(pileN).MyPile.Z - VloadF * Math.Sin(RAD(F.Piles(pileN).MyPile.Angle))
                        i1 = Find_iAtEL(HRES(pileN).StressPoints(Stage).Z, ZLF)
                        'find the location of the load transfer to the soil (ie at the pile centroid)
                        If i1 > 0 Then
                            Dim VSURC = HRES(pileN).StressPoints(Stage).SL(i1).v
                            'find the location of the load transfer to the soil (ie at the pile centroid)
                            MiF.X = HRES(pileN).StressPoints(Stage).X(i1)
                            MiF.Y = HRES(pileN).StressPoints(Stage).Z(i1)
                            For Jj As Integer = 0 To MySurchargesEmbankment.Count - 1
                                'now find the surcharge load at the soil location and convert to lateral load
                                Dim TFORCEF As Double = 0.0
                                TFORCEF = SH_StripLoad_ForceTreatAsSurfaceLoad(MySurchargesEmbankment(Jj), Stage, MiF, VSURC, DS, PileLength, Vo1) * HRES(pileN).StressPoints(Stage).D_Shaft(i1) * DS.ProjectInfo.ConvDX * INFL
                                LTRAP(pileN).myLoads(LTRAP_N).Qxf(Stage) += TFORCEF
                            Next
                        End If
                    Next
                Next
            Next

            For I = 0 To PLGIV.Count - 1
                Dim PMainIndex As Integer = PLGIV(I)
                ' Trap loads are recalculated only after every Qxs and Qxf has been filled.
                LTRAP(PMainIndex).CalculateAllLoadsAllStages(DS)

            Next
            '***********************************************************
            '****calculate the trapzoidal loading effect from embankment surcharge***
            '***********************************************************
            'makes a list of all of the piles on one (same) or both sides of the wall (opposite)
            'list all of the trapazoidal surcharges from the retaining wall and determine the Q load applied to the base of each pile
            'based upon the location along the length and at the base of the pile.
            '*****************************************************************************************
            '*****************************************************************************************
        End Sub
        'List the Piles to be T2M2 factored and which will be acted upon by the embankment loading underneath the Wall
        Public Function GeneratePileListForEmbankmentEffects(ByRef F As RT_WALL, ByRef DR_SIDE As Integer, ByRef MyI As ProjectInformation, ByRef HelicalAnchors() As Helical_Anchor, ByRef NonHelicalSections As List(Of Object), Optional InfluenceFactor As Double = 2.0) As List(Of Integer)
            ' Returns the original indices of piles exposed to embankment loading, in sorted order
            ' along the driving side.
            Dim PLG As New List(Of Integer)
            Dim PLG_X As New List(Of Double)
            Dim PLG_Y As New List(Of Double)
            Dim PLG_D As New List(Of Double)
            Dim Nj As Integer = -1, Xp As Double, Yp As Double
            Dim P As FootingPile
            'make all of the pile into a list, if the pile falls under another pile then remove it from the list or skip the T2M2 test.
            For Each P In F.Piles
                Nj += 1
                PLG.Add(Nj)
                PLG_X.Add(P.MyPile.X)
                PLG_Y.Add(P.MyPile.Y)
                PLG_D.Add(P.MyPile.MyPile.GetDiameterBasic(0, MyI, HelicalAnchors, NonHelicalSections))
            Next
            'if DR_Side is ve then remove the greater ve X piles from the list
            Dim nMax As Integer, J As Integer
            ' A DR_SIDE of 0 is handled like a negative side. Piles are sorted by ascending X with
            ' all four lists swapped together, so PLG keeps the original pile indices.
            If DR_SIDE <= 0 Then
                For I = 0 To PLG_X.Count - 2
                    J = I + 1
                    For M = J To PLG_X.Count - 1
                        If PLG_X(I) > PLG_X(M) Then
                            SwapValues(PLG_X(I), PLG_X(M))
                            SwapValues(PLG(I), PLG(M))
                            SwapValues(PLG_D(I), PLG_D(M))
                            SwapValues(PLG_Y(I), PLG_Y(M))
                        End If
                    Next M
                Next
                nMax = PLG.Count - 1
                For I = 0 To PLG.Count - 2
                    If I > nMax Then Exit For
                    ' This is a band of ±D·InfluenceFactor/2 around the pile's Y. Example: D 0.3
                    ' with factor 2 gives ±0.3. A later pile farther along X whose Y falls in the
                    ' band is removed, leaving only the first pile of each band in the list.
                    Xp = PLG_Y(I) - PLG_D(I) * InfluenceFactor / 2
                    Yp = PLG_Y(I) + PLG_D(I) * InfluenceFactor / 2
                    For M = PLG.Count - 1 To I + 1 Step -1
                        If PLG_X(M) > PLG_X(I) Then
                            If PLG_Y(M) <= Yp And PLG_Y(M) >= Xp Then 'if the interposing pile is above or equal to the bottom of the primary pile
                                PLG_X.RemoveAt(M) : PLG_D.RemoveAt(M) : PLG_Y.RemoveAt(M) : PLG.RemoveAt(M)
                                nMax = PLG.Count - 1
                            End If
                        End If
                    Next
                Next I
            Else
                'if DR_Side is ve then remove the less ve X piles from the list
                For I = 0 To PLG_X.Count - 2
                    J = I + 1
                    For M = J To PLG_X.Count - 1
                        ' The mirror case: the sort is descending by X, and piles with smaller X
                        ' that fall inside the band are removed.
                        If PLG_X(I) < PLG_X(M) Then
                            SwapValues(PLG_X(I), PLG_X(M))
                            SwapValues(PLG(I), PLG(M))
                            SwapValues(PLG_D(I), PLG_D(M))
                            SwapValues(PLG_Y(I), PLG_Y(M))
                        End If
                    Next M
                Next
                nMax = PLG.Count - 1
                For I = 0 To PLG.Count - 2
                    If I > nMax Then Exit For
                    Xp = PLG_Y(I) - PLG_D(I) * InfluenceFactor / 2
                    Yp = PLG_Y(I) + PLG_D(I) * InfluenceFactor / 2
                    For M = PLG.Count - 1 To I + 1 Step -1
                        If PLG_X(M) < PLG_X(I) Then
                            If PLG_Y(M) <= Yp And PLG_Y(M) >= Xp Then 'if the interposing pile is above or equal to the bottom of the primary pile
                                PLG_X.RemoveAt(M) : PLG_D.RemoveAt(M) : PLG_Y.RemoveAt(M) : PLG.RemoveAt(M)
                                nMax = PLG.Count - 1
                            End If
                        End If
                    Next
                Next I
            End If
            Return PLG
        End Function
        Public Function GenerateListOfEmbankmentSurcharges(ByRef MyN As Integer, ByRef F As RT_WALL, ByRef DR_Side As Integer, ByRef ST As Stage, ByRef MyW As WallInstance, ByRef DS As DesignSection, ByRef MyB As Boring, ByRef MySoils As List(Of soil), ByRef MyLF As Double, ByRef P3 As Project3D_Deep) As List(Of Surcharge)
            Dim MySurcharges As New List(Of Surcharge), Yg As Double, YsG As Double, dQa As Double, dQb As Double, SVEa As Double, SVEb As Double
            Dim Wdepth As Double
            'Generate surcharge load intensity rule
            Dim nLL As Integer
            Dim XSL As Double = F.x(0) 'predicted (as built) wall toe location (relative to origin)
            Dim Wl As Double, Wr As Double
            ST.GetLeftRightWaterElev(Wl, Wr, MyW.X)
            If DR_Side <= 0 Then
                'not considering the effect of the wall slope on the geowall location.
                nLL = ST.SurfaceL.GetUpperBound(0)
                Yg = F.y(0)
                YsG = Wl
            Else
                nLL = ST.SurfaceL.GetUpperBound(0)
                ' On the right, the base elevation is raised by the base width times the wall
                ' slope, and the cut-off moves from the toe to the heel.
                Yg = F.y(0) + F.ReturnWallBase(RAD(MyW.BetaWall)) * Math.Tan(RAD(MyW.BetaWall))
                nLL = ST.SurfaceR.GetUpperBound(0)
                YsG = Wr
                XSL = F.x(0) + F.ReturnWallBase(RAD(MyW.BetaWall))
            End If
            If DR_Side <= 0 Then
                For I = 0 To nLL - 1
                    Dim Y1 As Double = ST.SurfaceL(I).Y, Y2 As Double = ST.SurfaceL(I + 1).Y, XL As Double = ST.SurfaceL(I).X, XR As Double = ST.SurfaceL(I + 1).X
                    ' A left-side segment is used when either end lies left of the toe. It is
                    ' clipped at the toe and kept only if either end rises above the base
                    ' elevation.
                    If XL < XSL Or XR < XSL Then
                        If XR > XSL Then XR = XSL
                        If Y1 = Y2 And Y1 = Yg Then Continue For
                        If Y1 > Yg Or Y2 > Yg Then
                            'For the case where the water is on the Right side
                            Wdepth = MODwater.Water_EL(MyN, XL, DS, Nothing, DS.Staging(0).S(MyN))
                            SVEa = MODwater.Water_UatXYZ(0, DS, XL, Wdepth, Yg, DS.ProjectInfo)
                            dQa = SVE(P3.Slabs, MyN, XL, Yg, Wdepth, SVEa, ST, MyB, MyW, True, DS.ProjectInfo.UnitSystem, MySoils, DS, False, DS.UseCustomLineMode, MOD_SoilCodes.SoilCodes(0), False, P3)
                            Wdepth = MODwater.Water_EL(MyN, XR, DS, Nothing, DS.Staging(0).S(MyN))
                            SVEb = MODwater.Water_UatXYZ(0, DS, XR, Wdepth, Yg, DS.ProjectInfo)
                            dQb = SVE(P3.Slabs, MyN, XR, Yg, Wdepth, SVEb, ST, MyB, MyW, True, DS.ProjectInfo.UnitSystem, MySoils, DS, False, DS.UseCustomLineMode, MOD_SoilCodes.SoilCodes(0), False, P3)
                            ' There is one surcharge per surface segment, with end pressures from
                            ' SVE at base elevation. It is active only at stage MyN.
                            Dim Q As New Surcharge
                            Q.RedimStages(DS.GetNumberOfStages)
                            Q.SetActive(MyN, True)
                            Q.X1 = XL
                            Q.X2 = XR
                            Q.Q(MyN).qZ1 = dQa : Q.Q(MyN).qZ2 = dQb
                            Q.Type = 0
                            Q.Name = "Embankment"
                            MySurcharges.Add(Q)
                        End If
                    End If
                Next
            Else
                For I = 0 To nLL - 1
                    Dim Y1 As Double = ST.SurfaceR(I).Y, Y2 As Double = ST.SurfaceR(I + 1).Y, XL As Double = ST.SurfaceR(I).X, XR As Double = ST.SurfaceR(I + 1).X
                    If XL > XSL Or XR > XSL Then
                        If XL < XSL Then XL = XSL
                        If Y1 = Y2 And Y1 = Yg Then Continue For
                        ' Unlike the left side, a right-side segment needs both ends at or above
                        ' the base elevation.
                        If Y1 >= Yg And Y2 >= Yg Then
                            'For the case where the water is on the Right side
                            Wdepth = MODwater.Water_EL(MyN, XL, DS, Nothing, DS.Staging(0).S(MyN))
                            SVEa = MODwater.Water_UatXYZ(0, DS, XL, Wdepth, Yg, DS.ProjectInfo)
                            dQa = SVE(P3.Slabs, MyN, XL, Yg, Wdepth, SVEa, ST, MyB, MyW, True, DS.ProjectInfo.UnitSystem, MySoils, DS, False, DS.UseCustomLineMode, MOD_SoilCodes.SoilCodes(0), False, P3)
                            Wdepth = MODwater.Water_EL(MyN, XR, DS, Nothing, DS.Staging(0).S(MyN))
                            SVEb = MODwater.Water_UatXYZ(0, DS, XR, Wdepth, Yg, DS.ProjectInfo)
                            dQb = SVE(P3.Slabs, MyN, XR, Yg, Wdepth, SVEb, ST, MyB, MyW, True, DS.ProjectInfo.UnitSystem, MySoils, DS, False, DS.UseCustomLineMode, MOD_SoilCodes.SoilCodes(0), False, P3)
                            Dim Q As New Surcharge
                            Q.RedimStages(DS.GetNumberOfStages)
                            Q.SetActive(MyN, True)
                            Q.X1 = XL
                            Q.X2 = XR
                            Q.Q(MyN).qZ1 = dQa : Q.Q(MyN).qZ2 = dQb
                            Q.Type = 0
                            Q.Name = "Embankment"
                            MySurcharges.Add(Q)
                        End If
                    End If
                Next
            End If
            Return MySurcharges
        End Function
        Public Function GenerateTrapLoadsForPile(ByRef p As FootingPile, ByRef iW As Integer, ByRef DS As DesignSection, ByRef HRES As HelicalPileResults) As List(Of BasicLoadTrap)
            'determine a trapazoidal load effect from the Embankment Loadings.
            Dim ActiveStageN As Integer = 0 '1st active stage no with a buildling loading
            ' ActiveStageN stays 0 when no stage is active.
            For Cstage As Integer = 0 To DS.GetNumberOfStages
                If DS.Staging(iW).S(Cstage).BaseWallIsActive Then ActiveStageN = Cstage : Exit For
            Next
            'establish the division size
            Dim DIV As Double = 3.0
            ' DIV is the target segment length along the pile, and it depends on the unit system.
            If DS.ProjectInfo.UnitSystem > 1 Then DIV = 1.0
            Dim TRAPLG As New List(Of BasicLoadTrap)
            TRAPLG = SetTrapLoadsAlongPile(p, ActiveStageN, HRES, DIV, DS.GetNumberOfStages)
            Return TRAPLG
        End Function
        '****************************************************************
        '****************************************************************
        ' Sets a trap load for each half of the loading divSize.
        '****************************************************************
        '****************************************************************
        Public Function SetTrapLoadsAlongPile(ByRef p As FootingPile, ByRef MyN As Integer, ByRef h As HelicalPileResults, ByRef DIV As Double, ByRef nST As Integer) As List(Of BasicLoadTrap)
            Dim plength As Double = p.MyPile.GetLength
            Dim I1 As Integer = plength / DIV
            Dim L1 As Double, L2 As Double
            Dim TRApLOADS As New List(Of BasicLoadTrap)
            Dim SS As Integer = h.StressPoints(MyN).X.GetUpperBound(0)
            ' This converts the segment count into a step in stress points. Example: length 30
            ' with DIV 3 gives 10 segments, and 100 stress points give a step of 10. "/" divides
            ' as floating point and the result is rounded to the nearest integer. A pile shorter
            ' than DIV/2 gives a segment count of 0, and the division then overflows Integer and
            ' throws.
            I1 = SS / I1
            I1 = Math.Max(I1, 1)
            ' The pile must have at least one step's worth of stress points. Otherwise no segment
            ' is made and the TRApLOADS(SS) line below indexes −1 and throws.
            For I = 0 To SS - I1 Step I1
                Dim MyBlt As New BasicLoadTrap
                MyBlt.ResetStages(nST)
                ' Li and Lf are straight-line distances from the first stress point, not lengths
                ' summed along a curved path.
                L1 = Math.Sqrt((h.StressPoints(MyN).X(0) - h.StressPoints(MyN).X(I)) ^ 2 + (h.StressPoints(MyN).Z(0) - h.StressPoints(MyN).Z(I)) ^ 2)
                L2 = Math.Sqrt((h.StressPoints(MyN).X(0) - h.StressPoints(MyN).X(I + I1)) ^ 2 + (h.StressPoints(MyN).Z(0) - h.StressPoints(MyN).Z(I + I1)) ^ 2)
                ArraySetVal(MyBlt.Li, L1)
                ArraySetVal(MyBlt.Lf, L2)
                ArraySetVal(MyBlt.IsActive, -1)
                MyBlt.IsPermanent = True
                MyBlt.Type = 0
                MyBlt.IsSameAllStages = False
                TRApLOADS.Add(MyBlt)
            Next
            SS = TRApLOADS.Count - 1
            ' The last segment is stretched to the full pile length. This covers the stress points
            ' past the last whole step. Example: with 100 points and a step of 30, segments end at
            ' point 90 and the final Lf becomes plength.
            ArraySetVal(TRApLOADS(SS).Lf, plength)
            Return TRApLOADS
        End Function
    End Class
End Module
End Namespace
