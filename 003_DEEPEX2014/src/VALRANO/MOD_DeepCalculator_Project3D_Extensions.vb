' Sets spring resistances along the left or right side of a wall for one stage, taken from passive
' pressure, at-rest pressure or a blend of the two. It also fills in fitted inclinometer
' displacements where they are missing, and sums the vertical stress at one point from buildings,
' footings, point loads, vehicles and extruded structures. It runs pile settlement analyses for
' support element groups, in parallel batches of ten for large groups, and scales support element
' results by a soil-code factor. All members are shared and write their results into the objects
' passed to them.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    Partial Public Class DeepCalculator
        Public Shared Sub Resist_Kp(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByVal MySide As Integer, ByRef Itop As Integer, ByRef Ibot As Integer)

            Dim I As Integer

            If MySide = -1 Then
                'Kp Left

                'Below Footing Base
                I = Itop
                MyW.SpLJ(I).R(MyN) = Math.Abs(MyW.SpLJ(I).Sp(MyN) * CInt(MyW.SpLJ(I).IsActive(MyN)))

                'Between
                For I = Itop + 1 To Ibot - 1
                    ' When Ibot = Itop + 1 this loop does not run, and only the two boundary
                    ' springs are set.
                    MyW.SpLI(I).R(MyN) = Math.Abs(MyW.SpLI(I).Sp(MyN) * CInt(MyW.SpLI(I).IsActive(MyN)))
                    MyW.SpLJ(I).R(MyN) = Math.Abs(MyW.SpLJ(I).Sp(MyN) * CInt(MyW.SpLJ(I).IsActive(MyN)))
                Next I

                'BelowBase

                I = Ibot
                MyW.SpLI(I).R(MyN) = Math.Abs(MyW.SpLI(I).Sp(MyN) * CInt(MyW.SpLI(I).IsActive(MyN)))
                ' The J spring of the last node Nd is forced to zero whatever Ibot is, so nothing
                ' resists below the wall tip.
                MyW.SpLJ(MyW.Nd).R(MyN) = 0.0#

            End If

            If MySide = 1 Then
                'Kp Right

                'Below Footing Base
                I = Itop
                MyW.SpRJ(I).R(MyN) = Math.Abs(MyW.SpRJ(I).Sp(MyN) * CInt(MyW.SpRJ(I).IsActive(MyN)))

                'Between
                For I = Itop + 1 To Ibot - 1
                    MyW.SpRI(I).R(MyN) = Math.Abs(MyW.SpRI(I).Sp(MyN) * CInt(MyW.SpRI(I).IsActive(MyN)))
                    MyW.SpRJ(I).R(MyN) = Math.Abs(MyW.SpRJ(I).Sp(MyN) * CInt(MyW.SpRJ(I).IsActive(MyN)))
                Next I

                'BelowBase

                I = Ibot
                MyW.SpRI(I).R(MyN) = Math.Abs(MyW.SpRI(I).Sp(MyN) * CInt(MyW.SpRI(I).IsActive(MyN)))
                MyW.SpRJ(MyW.Nd).R(MyN) = 0.0#

            End If

        End Sub

        ''' <summary>
        ''' Same side selection as Resist_Kp, but every node from 0 to Nd gets both springs: R = |So
        ''' × CInt(IsActive) × MyMult|. Because of Abs, the sign of MyMult does not matter. For
        ''' example, So = 10 active with MyMult = 0.5 gives 5.
        ''' </summary>
        Public Shared Sub Resist_Ko(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByVal MyMult As Double, ByVal MySide As Integer)

            Dim I As Integer

            If MySide = -1 Then
                'Ko Left

                For I = 0 To MyW.Nd
                    MyW.SpLI(I).R(MyN) = Math.Abs(MyW.SpLI(I).So(MyN) * CInt(MyW.SpLI(I).IsActive(MyN)) * MyMult)
                    MyW.SpLJ(I).R(MyN) = Math.Abs(MyW.SpLJ(I).So(MyN) * CInt(MyW.SpLJ(I).IsActive(MyN)) * MyMult)
                Next I

                ' Cleared after the loop, so the value the loop just wrote for this spring is
                ' overwritten.
                MyW.SpLJ(MyW.Nd).R(MyN) = 0.0#

            End If

            If MySide = 1 Then
                'Ko Right

                For I = 0 To MyW.Nd
                    MyW.SpRI(I).R(MyN) = Math.Abs(MyW.SpRI(I).So(MyN) * CInt(MyW.SpRI(I).IsActive(MyN)) * MyMult)
                    MyW.SpRJ(I).R(MyN) = Math.Abs(MyW.SpRJ(I).So(MyN) * CInt(MyW.SpRJ(I).IsActive(MyN)) * MyMult)
                Next I

                MyW.SpRJ(MyW.Nd).R(MyN) = 0.0#

            End If

        End Sub

        ''' <summary>
        ''' Blends the at-rest and passive values linearly: R = |So + RAT_KpKo × (Sp − So)|, masked
        ''' by IsActive. RAT_KpKo = 0 gives So and 1 gives Sp. For example, So = 10, Sp = 30 and
        ''' RAT_KpKo = 0.25 give 10 + 0.25 × 20 = 15. RAT_KpKo is passed ByRef but only read.
        ''' </summary>
        Public Shared Sub Resist_KoKp(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByVal MySide As Integer, ByRef RAT_KpKo As Double)

            Dim I As Integer

            If MySide = -1 Then
                'Kp Left

                For I = 0 To MyW.Nd
                    MyW.SpLI(I).R(MyN) = Math.Abs((MyW.SpLI(I).So(MyN) + (RAT_KpKo * (MyW.SpLI(I).Sp(MyN) - MyW.SpLI(I).So(MyN)))) * CInt(MyW.SpLI(I).IsActive(MyN)))
                    MyW.SpLJ(I).R(MyN) = Math.Abs((MyW.SpLJ(I).So(MyN) + (RAT_KpKo * (MyW.SpLJ(I).Sp(MyN) - MyW.SpLJ(I).So(MyN)))) * CInt(MyW.SpLJ(I).IsActive(MyN)))
                Next I

                MyW.SpLJ(MyW.Nd).R(MyN) = 0.0#

            End If

            If MySide = 1 Then
                'Kp Right

                For I = 0 To MyW.Nd
                    MyW.SpRI(I).R(MyN) = Math.Abs((MyW.SpRI(I).So(MyN) + (RAT_KpKo * (MyW.SpRI(I).Sp(MyN) - MyW.SpRI(I).So(MyN)))) * CInt(MyW.SpRI(I).IsActive(MyN)))
                    MyW.SpRJ(I).R(MyN) = Math.Abs((MyW.SpRJ(I).So(MyN) + (RAT_KpKo * (MyW.SpRJ(I).Sp(MyN) - MyW.SpRJ(I).So(MyN)))) * CInt(MyW.SpRJ(I).IsActive(MyN)))
                Next I

                MyW.SpRJ(MyW.Nd).R(MyN) = 0.0#

            End If

        End Sub

        ''' <summary>
        ''' Fitting type 3 is the default, and type 2 is used when the global Project3D unit system
        ''' is above 1, not DS's own setting. Both loops run inclusive up to the counts returned by
        ''' DS. Only stages that have inclinometer DX but no fitted DX yet are processed, so data
        ''' fitted earlier is never recomputed. The DX must be passed to the fitted store before
        ''' fitted DX and moments are calculated from it.
        ''' </summary>
        Public Shared Sub CalculateMissingFittedDXinclino(ByRef DS As MOD_DesignSectionClass.DesignSection)

            Dim InclinoDXFittingType As Integer = 3
            If Project3D.GeneralInfo.UnitSystem > 1 Then InclinoDXFittingType = 2

            For MyStage As Integer = 0 To DS.GetNumberOfStages
                For MyWallIndex As Integer = 0 To DS.GetNumberOfWalls
                    If DS.Staging(MyWallIndex).S(MyStage).HasInclinoDX Then

                        If Not DS.Staging(MyWallIndex).S(MyStage).InclinoRead.HasFittedDX Then

                            DS.Staging(MyWallIndex).S(MyStage).InclinoRead.PassDXtoDXfitted(InclinoDXFittingType, DS.ProjectInfo)
                            DS.Staging(MyWallIndex).S(MyStage).InclinoRead.CalculateFittedDxAndMoments()

                        End If

                    End If

                Next MyWallIndex
            Next MyStage

        End Sub

        ''' <summary>
        ''' Uses a zero angle, so the radian value passed on is 0. It takes the buildings and
        ''' footings from P3 itself, no standard factor and a factor of 1.
        ''' </summary>
        Public Shared Function Calculate_SZ3D_AtPointQuickProject3D(ByRef MyN As Integer, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef v As Double, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef qPERMcalculated As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double

            Dim Theta As Double = 0.0#

            Dim DeltaRad As Double = Mod_Math.RAD(Theta)

            Return Calculate_SZ3D_AtPointP3(MyN, P3.Buildings, P3.Footings, x, y, z, v, tempUserCode, qPERMcalculated, P3, DeltaRad, False, 1.0#)

        End Function

        ''' <summary>
        ''' Returns 0 at once when P3 has no 3D loads. Load factors F_LV (variable) and F_LP
        ''' (permanent) come from the first entry of the soil code. qPERMcalculated is only ever
        ''' ORed, never cleared: it turns True when buildings or footings add a nonzero stress, and
        ''' stays True if it came in True.
        ''' </summary>
        Public Shared Function Calculate_SZ3D_AtPointP3(ByRef MyN As Integer, ByRef BL As List(Of MOD_Buildings.Building), ByRef FT As List(Of MOD_Footings.Footing), ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef v As Double, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef qPERMcalculated As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef THETArad As Double, Optional UseStandardFactorB As Boolean = False, Optional StandardFactor As Double = 1.0) As Double

            If Not P3.Has3DLoads Then Return 0.0#

            Dim MyStage As Integer = 0

            Dim qBLD As Double = 0
            Dim qFND As Double = 0
            Dim F0 As Double = 0
            Dim Fdw As Double = 0
            Dim qNAT As Double = 0
            Dim F_LP_loc As Double = 0
            Dim qSUR As Double = 0

            Dim F_LV As Double
            Dim F_LP As Double

            F_LV = tempUserCode.S(0).F_LV
            F_LP = tempUserCode.S(0).F_LP


            'Buildings: Perm
            'Buildings: Temp
            'Buildings: Seis
            Try


                ' An exception from any building discards the whole building sum, including
                ' buildings already added, not just the failing one.
                For Each BLL As MOD_Buildings.Building In P3.Buildings
                    Dim dQBLD As Double = MOD_Buildings.CalculateSZ3D(MyN, BLL, x, y, z, v, tempUserCode, P3)
                    qBLD += dQBLD
                Next

            Catch ex As Exception
                qBLD = 0.0#
            End Try

            qPERMcalculated = qPERMcalculated Or (qBLD <> 0.0#)

            'Footings
            'Footings: Perm
            'Footings: Temp
            'Footings: Seis
            Try
                For Each FtItem As MOD_Footings.Footing In P3.Footings
                    ' Footings are all evaluated with the variable factor F_LV. A failure zeroes
                    ' the footing total in the same way as for buildings.
                    Dim dQFND As Double = MOD_Footings.Footing_Sz3D(FtItem, MyN, x, y, z, v, 0.0#, P3, F_LV)
                    qFND += dQFND
                Next
            Catch ex As Exception
                qFND = 0.0#
            End Try

            qPERMcalculated = qPERMcalculated Or (qFND <> 0.0#)

            'SurcPointLoad Perm
            'SurcPointLoad Temp

            If P3.PointLoads IsNot Nothing Then

                For Each pl As MOD_Surcharges.PointLoad In P3.PointLoads

                    ' Permanent point loads use F_LP and all others use F_LV. Unlike buildings and
                    ' footings, point loads and vehicles are not wrapped in Try, so their
                    ' exceptions reach the caller.
                    Dim FpointLoad As Double = F_LV
                    If pl.IsPerm Then FpointLoad = F_LP

                    qSUR += MOD_Surcharges.CALC_PointLoadQz(MyN, x, y, z, v, pl, FpointLoad)

                Next pl

            End If

            qNAT = 0.0#

            'Vehicles Perm,Temp
            If P3.Vehicles IsNot Nothing Then

                For Each vh As MOD_Surcharges.Vehicle In P3.Vehicles
                    If vh IsNot Nothing Then

                        ' Nothing entries in the vehicle list are skipped. Every vehicle uses the
                        ' variable factor F_LV.
                        Dim vFac As Double = MOD_Surcharges.Vehicle_surchargeArrayQZPOINT(MyN, x, y, z, v, vh, F_LV)
                        qNAT += vFac

                    End If
                Next

            End If

            ' The return value is set here and the extruded-structure stress is added to it at the
            ' end.
            Calculate_SZ3D_AtPointP3 = qBLD + qFND + F0 + Fdw + F_LP_loc + qSUR + qNAT


            'Extruded structures
            Dim qExtruded As Double = 0.0#

            ' An exception here is swallowed without resetting qExtruded, so structures summed
            ' before the failure still count.
            Try

                If P3.ExtrudedStructures.Count > 0 Then
                    'Perm+temp+membrane
                    For Each ES As MOD_ExtrudedStructure.ExtrudedStructure In P3.ExtrudedStructures

                        ' Search half-width is the depth of the point below the structure base,
                        ' but at least 2. For example, BaseEL 0 and z = -5 give a box x ± 5, y ±
                        ' 5. z = -1 gives a depth of 1, so the minimum 2 is used.
                        Dim SearchRad As Double = Math.Max(ES.BaseEL - z, 2.0#)
                        Dim Ymax As Double = y + SearchRad
                        Dim Ymin As Double = y - SearchRad
                        Dim Xmin As Double = x - SearchRad
                        Dim Xmax As Double = x + SearchRad

                        If ES.IsWithinBoxLimits(Xmin, Xmax, Ymin, Ymax) Then

                            If ES.IsActive(MyN) Then

                                ' Stage index 0 is always passed as the stage here, while MyN
                                ' selects which structures are active.
                                qExtruded += ES.CalculateSurchargeOnPointVerticalP3(MyN, tempUserCode, MyStage, " ", UseStandardFactorB, StandardFactor, P3.Soils, Nothing, P3, x, y, z, -1.0#, v)

                            End If

                        End If

                    Next

                End If

            Catch ex As Exception

            End Try

            Calculate_SZ3D_AtPointP3 += qExtruded

        End Function

        ''' <summary>
        ''' Returns without work when there are no groups or no piles in them. One calculator is
        ''' prepared and shared across groups. Soils are copied once and reused by every serial run.
        ''' </summary>
        Public Shared Sub SupportElementGroupsPerformCapFEM3D(ByRef P3 As MOD_3D_Project.Project3D_Deep)

            If P3.SupportElementGroups Is Nothing Then Exit Sub
            If P3.SupportElementGroups.Count = 0 Then Exit Sub

            'Find Piles and pier and others

            If Not P3.HasPilesInSupportElementGroups Then Exit Sub

            Dim analyzePile As New MOD_PileSettlementAnalysis.PileAnalysisCalculator
            analyzePile.OptpasFromFEM3DEEPEX = True

            For SectionN As Integer = 1 To P3.NonHelicalSections.Count

                ' Section types 3 and 4 are parametrized with the first design section's concrete
                ' code. This must happen before the MPL values are set on the next line, which
                ' reads from the sections.
                If P3.NonHelicalSections(SectionN - 1).SectionType = 3 Or
                P3.NonHelicalSections(SectionN - 1).SectionType = 4 Then

                    P3.NonHelicalSections(SectionN - 1).ParametrizationConcreteDetailedSection(P3.DesignSections(0).ConcCodeIndex, True)

                End If

            Next SectionN
            analyzePile.SetMPlsForNonHelicalSections(P3.DesignSections(0))

            Dim tempSoils As List(Of MODsoils.Soil) = Nothing
            MODsoils.Soil.CopyArray(P3.Soils, tempSoils, False, False)

            ' Stays False, so the parallel path is chosen only by a group having more than 10
            ' piles.
            Dim UseMultiTask As Boolean = False

            Dim MySupportElementGroup As MOD_SupportElementGroup.SupportElementGroup
            For Each MySupportElementGroup In P3.SupportElementGroups

                'Use multi-task
                If MySupportElementGroup.GetNumberOfPiles > 10 Or UseMultiTask Then
                    'multi-task

                    SupportElementGroupPerformPileCAPFEM3D(P3, MySupportElementGroup, analyzePile, tempSoils, True)

                Else

                    SupportElementGroupPerformPileCAPFEM3D(P3, MySupportElementGroup, analyzePile, tempSoils, False)

                End If

            Next MySupportElementGroup

        End Sub

        ''' <summary>
        ''' The calculator's two MPL arrays are copied before either path runs. The parallel path
        ''' hands these copies to every batch instead of the shared calculator.
        ''' </summary>
        Public Shared Sub SupportElementGroupPerformPileCAPFEM3D(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef g As MOD_SupportElementGroup.SupportElementGroup, ByRef C As MOD_PileSettlementAnalysis.PileAnalysisCalculator, ByRef MySoils As List(Of MODsoils.Soil), ByVal UseMultiTask As Boolean)

            Dim _MPLwithConc() As Double
            Dim _MPLwithoutConcrete() As Double

            Mod_Math.Array_Copy(C.MPLwithoutConcrete, _MPLwithoutConcrete)
            Mod_Math.Array_Copy(C.MPLwithConc, _MPLwithConc)

            If UseMultiTask = False Then
                SupportElementListPilePerformPileCAPFEM3D(P3, g.Items, C, MySoils)

            Else

                Dim otasks As New List(Of Task)

                ' Items are cut into batches of Ntx = 10. For example, 23 items give xx = 22 and
                ' batches 0–9, 10–19 and 20–22, so three tasks run.
                Dim xx As Integer = g.Items.Count - 1
                Dim Ntx As Integer = 10

                For t As Integer = 0 To xx Step Ntx

                    ' L is declared inside the loop, so each lambda captures its own list rather
                    ' than the last one built.
                    Dim L As New List(Of MOD_SupportElement.SupportElement)

                    Dim T1 As Integer = Math.Min(t + Ntx - 1, xx)

                    For j As Integer = t To T1
                        L.Add(g.Items(j))
                    Next

                    ' This overload reads the global Project3D rather than the P3 argument.
                    otasks.Add(Task.Run(Sub() SupportElementListPilePerformPileCAPFEM3D(L, _MPLwithoutConcrete, _MPLwithConc)))

                Next
                ' Blocks until every batch finishes. A failure in any task reaches the caller
                ' wrapped in an AggregateException.
                Task.WaitAll(otasks.ToArray)

            End If


        End Sub

        ''' <summary>
        ''' Only elements of Type 4 are analyzed. An install method of 0 is treated as mode 1 when
        ''' picking the analysis profile. The profile is set for settlement analysis, with lateral
        ''' analysis type -1 and head rotation fixity taken from the pile. The soil boring at the
        ''' pile's X, Y is looked up, and results are written into each element's MyRes through the
        ''' shared calculator C.
        ''' </summary>
        Public Shared Sub SupportElementListPilePerformPileCAPFEM3D(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef L As List(Of MOD_SupportElement.SupportElement), ByRef C As MOD_PileSettlementAnalysis.PileAnalysisCalculator, ByRef MySoils As List(Of MODsoils.Soil))

            Dim APsa As MOD_PIleAnalysisProfile.PileAnalysisProfile

            For Each SE As MOD_SupportElement.SupportElement In L
                If SE.Type = 4 Then
                    'Analyze Settlement vs. load

                    Dim AMode As Integer = SE.MyPile.MyPile.MyPile.PileInstallMethod
                    If SE.MyPile.MyPile.MyPile.PileInstallMethod = 0 Then AMode = 1

                    APsa = MOD_PIleAnalysisProfile.PileAnalysisProfile.ReturnApplicableAnalysisProfile(AMode, MOD_PIleAnalysisProfile.PileAnalysisProfiles, P3.GeneralInfo)

                    APsa.H.LateralAssume.AnalysisType = -1
                    APsa.H.LateralAssume.HeadIsFixedForRotation = SE.MyPile.PileIsFixed
                    APsa.H.LateralAssume.SetDefaultDX(P3.GeneralInfo)
                    APsa.H.PerformSettlementAnalysis = True

                    Dim MyMine As MOD_BoringClass.Boring = P3.GetBoringAtFEM3D(SE.MyPile.MyPile.X, SE.MyPile.MyPile.Y, 0)
                    C.Analyze(P3, MySoils, P3.DesignSections(0), SE.MyPile.MyPile.MyPile, APsa.H, SE.MyRes, MyMine, Nothing, Nothing, True, False, Nothing)

                End If

            Next

        End Sub

        Public Shared Sub SupportElementListPilePerformPileCAPFEM3D(ByRef L As List(Of MOD_SupportElement.SupportElement), ByRef MplNoConc() As Double, ByRef MplsCONC() As Double)

            Dim APsa As MOD_PIleAnalysisProfile.PileAnalysisProfile
            Dim tempSoils As List(Of MODsoils.Soil) = Nothing
            Dim C As MOD_PileSettlementAnalysis.PileAnalysisCalculator

            ' Any exception ends this batch's loop and is raised again to the waiting caller.
            ' Elements after the failing one in this list keep whatever results they had before.
            Try

                ' Each batch builds its own soil copy and its own calculator, loaded with the MPL
                ' arrays. This way parallel batches do not share either object.
                MODsoils.Soil.CopyArray(Project3D.Soils, tempSoils, False, False)


                C = New MOD_PileSettlementAnalysis.PileAnalysisCalculator()
                Mod_Math.Array_Copy(MplsCONC, C.MPLwithConc)
                Mod_Math.Array_Copy(MplNoConc, C.MPLwithoutConcrete)
                C.OptpasFromFEM3DEEPEX = True

                For Each SE As MOD_SupportElement.SupportElement In L
                    If SE.Type = 4 Then
                        'Analyze Settlement vs. load

                        Dim AMode As Integer = SE.MyPile.MyPile.MyPile.PileInstallMethod
                        If SE.MyPile.MyPile.MyPile.PileInstallMethod = 0 Then AMode = 1

                        APsa = MOD_PIleAnalysisProfile.PileAnalysisProfile.ReturnApplicableAnalysisProfile(AMode, MOD_PIleAnalysisProfile.PileAnalysisProfiles, Project3D.GeneralInfo)

                        APsa.H.LateralAssume.AnalysisType = -1
                        APsa.H.LateralAssume.HeadIsFixedForRotation = SE.MyPile.PileIsFixed
                        APsa.H.LateralAssume.SetDefaultDX(Project3D.GeneralInfo)
                        APsa.H.PerformSettlementAnalysis = True

                        Dim MyMine As MOD_BoringClass.Boring = Project3D.GetBoringAtFEM3D(SE.MyPile.MyPile.X, SE.MyPile.MyPile.Y, 0)
                        C.Analyze(Project3D, tempSoils, Project3D.DesignSections(0), SE.MyPile.MyPile.MyPile, APsa.H, SE.MyRes, MyMine, Nothing, Nothing, True, False, Nothing)

                    End If

                Next SE

            Catch ex As Exception
                Throw
            End Try

        End Sub

        ''' <summary>
        ''' The current soil code index is looked up once and then used for every support element of
        ''' DS.
        ''' </summary>
        Public Shared Sub AmplifySupportElementResultsDueToFactors(ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal UseStandardFactorB As Boolean)

            Dim SoilCodeIndex As Integer = DS.Return_CurrentUserSoilCode()

            For Each SE As MOD_SupportElement.SupportElement In DS.SupportElements

                AmplifySupportElementResultsDueToFactors(DS, SoilCodeIndex, UseStandardFactorB, SE)

            Next

        End Sub

        ''' <summary>
        ''' For each stage where the element is active, that stage's soil code is fetched. When
        ''' UseStandardFactorB is set, the moment, shear and axial results are multiplied by its
        ''' F_DriveEarth factor. A factor of exactly 1 is skipped, and nothing changes when
        ''' UseStandardFactorB is False.
        ''' </summary>
        Public Shared Sub AmplifySupportElementResultsDueToFactors(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef UserSoilCodeIndex1 As Integer, ByVal UseStandardFactorB As Boolean, ByRef T As MOD_SupportElement.SupportElement)

            For StageN As Integer = 0 To DS.GetNumberOfStages

                If T.IsActive(StageN) Then

                    Dim userCode As New MOD_SoilCodes.General_SoilCode
                    DS.Return_TempUserCode(StageN, UserSoilCodeIndex1, userCode)
                    Dim getStraticFactor As Double = 1.0

                    If UseStandardFactorB Then getStraticFactor = userCode.S(0).F_DriveEarth

                    If UseStandardFactorB And getStraticFactor <> 1.0# Then
                        'Amplifies moment, shear and axial results
                        T.AmplifyMomentShearAxialResults(StageN, getStraticFactor)


                    End If

                End If

            Next StageN

        End Sub

    End Class

End Module
End Namespace
