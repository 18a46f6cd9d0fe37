Imports System.Threading.Tasks
Imports DEEPEX2014
Imports DEEPEX2014.MOD_SlopeStabl

''' <summary>
''' Slope stability stage settings and custom slip surfaces as they are kept with the stages, and
''' the slab bookkeeping around them: the stages at which a 3D slab is active, the slabs used by
''' the design sections, and the preferred slab reinforcement as it is saved and read back.
''' </summary>
Public Class SlopeStabilityTests

    <Fact>
    Public Sub DeletingAStageKeepsTheSettingsOfTheNextStage()
        ' Settings for stages 1, 2 and 3; stage 1 is deleted: its entry goes, stages 2 and 3
        ' become 1 and 2.
        Dim L As New List(Of MOD_SlopeStabilityStage.SlopeStabilityStageAssumptions)
        For n = 1 To 3
            L.Add(New MOD_SlopeStabilityStage.SlopeStabilityStageAssumptions With {.StageNumber = n})
        Next
        MOD_SlopeStabilityStage.SlopeStabilityStageAssumptions.DeleteStage(1, L)
        Assert.Equal({1, 2}, L.Select(Function(M) M.StageNumber).ToArray())
    End Sub

    <Fact>
    Public Sub ReadingCustomSurfacesReplacesThoseAStageAlreadyHolds()
        ' Stage 1 holds one surface (0,0)-(5,-3)-(10,0); the block written from it is read back
        ' into the same section: stage 1 holds that one surface again, not two.
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.Staging.Add(New MOD_StageHolders.StageHolder)
        DS.Staging(0).S.Add(New MOD_StageClass.Stage)
        DS.Staging(0).S.Add(New MOD_StageClass.Stage)
        Dim SL As New ModBorings.SurfaceLine("Slip 1")
        SL.PT = {New Dpoint With {.X = 0, .Y = 0}, New Dpoint With {.X = 5, .Y = -3}, New Dpoint With {.X = 10, .Y = 0}}
        SL.ResetPropertyNamesIndexST(0)
        DS.Staging(0).S(1).CustomSlopeSurface.Add(SL)
        Dim DIVS As String = vbTab, MyVER As Double = 12.5
        Dim e As String = MOD_SlopeStabl.CustomSlopeSurfacesToString(DS, DIVS, MyVER)
        Dim n As Integer = 0
        MOD_SlopeStabl.StringToCustumSlopeSurfaces(e, n, DS, DIVS, MyVER)
        Assert.Equal(1, DS.Staging(0).S(1).CustomSlopeSurface.Count)
        Assert.Equal(-3.0, DS.Staging(0).S(1).CustomSlopeSurface(0).PT(1).Y, 9)
    End Sub

    <Fact>
    Public Sub FirstActiveStageOfASlabNeverActiveIsMinusOneBeyondItsStoredStages()
        ' Active at neither of its two stored stages, asked up to stage 5: no active stage, -1,
        ' and the search ends.
        Dim S As New MOD_Slabs3D.Slab3D
        S.IsActive = {False, False}
        Dim search = Task.Run(Function() S.GetFirstActiveStage(5))
        Assert.True(search.Wait(10000), "the search does not end")
        Assert.Equal(-1, search.Result)
    End Sub

    <Fact>
    Public Sub UsedSlabsLeaveOutASupportWithNoSlab()
        ' Two slab supports (type 3), one on slab 2 and one with no slab (-1): only slab 2 is used.
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.Supports.Add(New MOD_Supports.Support With {.Type = 3, .Index = 2})
        DS.Supports.Add(New MOD_Supports.Support With {.Type = 3, .Index = -1})
        Dim Iused() As Integer = Nothing
        Assert.True(MOD_Slabs.UsedSlabsInAllDesignSections({DS}, Iused))
        Assert.Equal({2}, Iused)
    End Sub

    <Fact>
    Public Sub PreferredSlabReinforcementKeepsItsPileCapSettingsThroughSaveAndOpen()
        ' Written with UseSameOnAll False, pile cap strip mode 2 and user width 1.5, then read into
        ' fresh settings: the same three values come back.
        Dim P As New MOD_SlabStrip.SlabPreferredReinforcementSets
        P.UseSameOnAll = False : P.PileCapStripMode = 2 : P.PileCapWidthUser = 1.5
        Dim sb As New System.Text.StringBuilder
        Using w = System.Xml.XmlWriter.Create(sb)
            P.WriteToXML(w, "0")
        End Using
        Dim doc As New System.Xml.XmlDocument
        doc.LoadXml(sb.ToString())
        Dim Q As New MOD_SlabStrip.SlabPreferredReinforcementSets
        Q.UseSameOnAll = True
        Q.ReadXML(doc.DocumentElement.ChildNodes)
        Assert.False(Q.UseSameOnAll)
        Assert.Equal(2, Q.PileCapStripMode)
        Assert.Equal(1.5, Q.PileCapWidthUser, 9)
    End Sub

    <Fact>
    Public Sub TensionCrackMovesTheRightEndToTheCrackDepth()
        ' Ground at 10; surface (1,0) (2,2) (3,4) (4,6) (5,8) (6,9), 10 8 6 4 2 1 deep. A 3 deep
        ' crack at the right end: the surface ends where it is 3 deep, halfway from (4,6) to (5,8).
        Dim keep As MOD_3D_Project.Project3D_Deep = MOD_3D_Project.Project3D
        Try
            Dim P3 As MOD_3D_Project.Project3D_Deep = Nothing, SS As SlopeSearch = Nothing, Bor As MOD_BoringClass.Boring = Nothing, SL As List(Of MODsoils.Soil) = Nothing
            Dim DS = FootingAndSlopeTests.Cut(100, 0, P3, SS, Bor, SL)
            SS.UseTensionCrack = True : SS.Crack_Auto = False : SS.Crack_Depth = 3
            Dim Xs() As Double = {1, 2, 3, 4, 5, 6}, Ys() As Double = {0, 2, 4, 6, 8, 9}
            TensionCrack_AdjustSurface(Xs, Ys, DS, New General_SoilCode(0), Bor, 0, SL, SS, 1, False, False, P3)
            Assert.Equal({1.0, 2.0, 3.0, 4.0, 4.5}, Xs)
            Assert.Equal({0.0, 2.0, 4.0, 6.0, 7.0}, Ys)
        Finally
            MOD_3D_Project.Project3D = keep
        End Try
    End Sub

    <Fact>
    Public Sub AutomaticTensionCrackIsTwoCOverGammaSqrtKa()
        ' c 10, phi 30, g 20: z = 2 c tan(45 + phi/2) / g = tan 60 = 1.732. Surface (1,10) (2,9)
        ' (3,7) (4,5) under ground at 10, 0 1 3 5 deep: it now starts 1.732 deep on (2,9)-(3,7).
        Dim keep As MOD_3D_Project.Project3D_Deep = MOD_3D_Project.Project3D
        Try
            Dim P3 As MOD_3D_Project.Project3D_Deep = Nothing, SS As SlopeSearch = Nothing, Bor As MOD_BoringClass.Boring = Nothing, SL As List(Of MODsoils.Soil) = Nothing
            Dim DS = FootingAndSlopeTests.Cut(10, 30, P3, SS, Bor, SL)
            SS.UseTensionCrack = True : SS.Crack_Auto = True
            Dim Xs() As Double = {1, 2, 3, 4}, Ys() As Double = {10, 9, 7, 5}
            TensionCrack_AdjustSurface(Xs, Ys, DS, New General_SoilCode(0), Bor, 0, SL, SS, -1, False, False, P3)
            Assert.Equal(3, Xs.Length)
            Assert.Equal(10 - Math.Sqrt(3), Ys(0), 6)
            Assert.Equal(2 + (Math.Sqrt(3) - 1) / 2, Xs(0), 6)
        Finally
            MOD_3D_Project.Project3D = keep
        End Try
    End Sub

    <Fact>
    Public Sub VerticalBuriedStripLoadsASliceOnlyOverItsPartInside()
        ' Slice 4..6, top 0, base -5; a vertical strip at x = 5 from 10 down to -10 at 10 all
        ' along crosses the whole slice: 5 x 10 = 50.
        Dim SUR As New MOD_StripSurcharges.Surcharge With {.IsSurface = False, .X1 = 5, .X2 = 5}
        SUR.Q.Add(New MOD_StripSurcharges.SurchargeStageParameters With {.IsActive = True, .qZ1 = 10, .qZ2 = 10, .Z1 = 10, .Z2 = -10})
        Dim DS As MOD_DesignSectionClass.DesignSection = Nothing, P3 As MOD_3D_Project.Project3D_Deep = Nothing
        Dim q1, q2 As Double
        Assert.Equal(50.0, New SlidingSurface().Qy_StripLoad(0, SUR, 4.0, -5.0, 6.0, -5.0, 0.0, 0.0, DS, q1, q2, 1.0, P3), 9)
    End Sub

    <Fact>
    Public Sub BuriedLineLoadJustAboveTheSlipSurfaceTurnsTheMass()
        ' Ground at 10; one slice 1..3 with its base at 9.6; a line load Px 10 at (2, 9.8) lies in
        ' the sliding mass: its moment about SLP.Y = 20 is 10 x (20 - 9.8) = 102.
        Dim keep As MOD_3D_Project.Project3D_Deep = MOD_3D_Project.Project3D
        Try
            Dim P3 As MOD_3D_Project.Project3D_Deep = Nothing, SS As SlopeSearch = Nothing, Bor As MOD_BoringClass.Boring = Nothing, SL As List(Of MODsoils.Soil) = Nothing
            Dim DS = FootingAndSlopeTests.Cut(100, 0, P3, SS, Bor, SL)
            Dim S As New SlidingSurface
            S.Slices = {New SlopeSlice(0) With {.Xs1 = 1, .Xs2 = 3, .Zs1 = 9.6, .Zs2 = 9.6, .DX = 2}}
            Dim L As New MOD_LineLoads.LineLoad With {.X = 2, .IsActive = {True}, .Z = {9.8}, .Px = {10.0}, .Pz = {0.0}}
            Assert.Equal(102.0, S.MQx_LineLoad(0, L, S, New SlopePoint With {.X = 0, .Y = 20}, DS, 1.0, P3), 9)
        Finally
            MOD_3D_Project.Project3D = keep
        End Try
    End Sub

    <Fact>
    Public Sub HorizontalStripLoadTurningLikeADownwardLoadIsUnfavorable()
        ' Check point (0,0), sliding side 1. A strip x 2..4 at z 1 pushing toward -X (Qx -10) turns
        ' about the point as a downward load left of it does, which is unfavorable: LF 1.5, not 0.9.
        ' the load type names the program sets at its start
        If MOD_LoadTypes.LoadType.LoadType_Describe Is Nothing Then MOD_LoadTypes.LoadType.ResetLoadTypeDescriptions(MOD_LoadTypes.LoadType.LoadType_Describe)
        Dim UC As New General_SoilCode(0)
        UC.S(0).F_LV = 1.5 : UC.S(0).F_LVfavor = 0.9 : UC.S(0).F_LP = 1.5 : UC.S(0).F_LPfavor = 0.9
        Dim SUR As New MOD_StripSurcharges.Surcharge With {.IsSurface = True, .X1 = 2, .X2 = 4}
        SUR.Q.Add(New MOD_StripSurcharges.SurchargeStageParameters With {.IsActive = True, .qX1 = -10, .qX2 = -10, .Z1 = 1, .Z2 = 1})
        Dim DS As New MOD_DesignSectionClass.DesignSection
        Dim Echo As String = ""
        Assert.Equal(1.5, New SlidingSurface().LoadFactorSlope_StripSurcharge(0, SUR, 0, True, DS, UC, 0, Echo, 1, False, 1.0, 0.0, 0.0), 9)
    End Sub

    <Fact>
    Public Sub CopyingASurfaceWithoutSlicesLeavesNoStaleSlices()
        ' The target held a slice from an earlier surface; the surface copied to it has none.
        Dim target As New SlidingSurface
        target.Slices = {New SlopeSlice(0)}
        Call New SlidingSurface().CopySlicesTo(target)
        Assert.Null(target.Slices)
    End Sub

    <Fact>
    Public Sub FlatSliceBaseCarriesItsNormalForceVertically()
        ' Base angle 0: the normal force 100 acts straight up and the base shear 30 across.
        Assert.Equal(100.0, New SlidingSurface().SUM_BaseFY(100.0, 30.0, 0.0), 9)
    End Sub
End Class
