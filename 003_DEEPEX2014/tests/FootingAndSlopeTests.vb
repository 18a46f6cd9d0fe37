Imports DEEPEX2014
Imports DEEPEX2014.MOD_SlopeStabl

''' <summary>
''' Footing piles and pile caps: the lateral group reduction of each pile and its share of the
''' footing's lateral load, the cap's shell grid through the pile heads; the axial responses of a
''' helical pile's plate and shaft; a slope's factor of safety and the thrust a wall must give
''' to hold a sliding wedge.
''' </summary>
Public Class FootingAndSlopeTests

    <Fact>
    Public Sub TrailingPilesOfAFootingTakeTheLargerReduction()
        ' Three piles D 0.5 in a row at 1.5 m (3 D), load toward +X; ratios as the footing analysis
        ' (side 0.1, front 0.25, back 0.67, none beyond 6 D). At 3 D the reduction is scaled by
        ' (6 D - 3 D) / (5 D) = 0.6: leading pile 1 - 0.25 x 0.6 = 0.85, trailing pile
        ' 1 - 0.67 x 0.6 = 0.598, middle pile 0.85 x 0.598 = 0.5083 (the piles 6 D apart don't count).
        Dim MyI As New MODprojectInfo.ProjectInformation
        MyI.ConvDX = 1
        ' a new anchor sets up its concrete section from the rebar table the program loads at start
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        Dim HA() As Helical_Anchor = {New Helical_Anchor}
        HA(0).Dp = 0.5
        Dim L As New List(Of FootingPile)
        For Each x In {0.0, 1.5, 3.0}
            Dim p As New FootingPile
            p.MyPile.MyPile.isHelical = True : p.MyPile.MyPile.Index = 0 : p.MyPile.MyPile.X = x
            L.Add(p)
        Next
        Dim FC As New MOD_FootingCalculator.FootingCalculator
        Dim PRED(2) As MOD_FootingCalculator.PYred
        For i = 0 To 2
            PRED(i) = New MOD_FootingCalculator.PYred
            PRED(i).Pred.Add(FC.CalculateInteractionEffectBetweenPileAndPileList(L(i).MyPile.MyPile, L, i, 0.0, 6.0, 0.1, 0.25, 0.67, MyI, HA, Nothing))
        Next
        Assert.InRange(PRED(0).GetFactor(0), 0.598 - 0.000001, 0.598 + 0.000001)
        Assert.InRange(PRED(1).GetFactor(0), 0.5083 - 0.000001, 0.5083 + 0.000001)
        Assert.InRange(PRED(2).GetFactor(0), 0.85 - 0.000001, 0.85 + 0.000001)
        ' the leading pile's share of the lateral load: 0.85 / (0.598 + 0.5083 + 0.85) = 0.434494
        Assert.InRange(MOD_FootingCalculator.PYred.GetShareOfLoad(PRED, 0, 2), 0.434494 - 0.000001, 0.434494 + 0.000001)
    End Sub

    <Fact>
    Public Sub PileCapGridRunsThroughEveryPileHead()
        ' Cap 6 x 4 with piles at (+-1.5, +-1): x lines -3, -1.5, 1.5, 3, no gap over 6/4 = 1.5
        ' -> -3, -1.5, 0, 1.5, 3; y lines -2, -1, 1, 2, no gap over 1 -> -2, -1, 0, 1, 2.
        ' The head at (1.5, 1) is node 1000001 + 3 x 5 + 3 = 1000019.
        Dim G As New MOD_PyPile.Pilegroup
        Dim xc As New List(Of Single) From {-1.5F, 1.5F, -1.5F, 1.5F}
        Dim yc As New List(Of Single) From {-1.0F, -1.0F, 1.0F, 1.0F}
        G.DefineSlabandPiles(6.0, 4.0, 1.0, 30000000.0, 0.2, New List(Of MOD_PyPile.PyPile), xc, yc)
        Assert.Equal(New Double() {-3, -1.5, 0, 1.5, 3}, G.slab.gx.ToArray)
        Assert.Equal(New Double() {-2, -1, 0, 1, 2}, G.slab.gy.ToArray)
        Assert.Equal(1000019, G.slab.getNode(xc(3), yc(3)))
    End Sub

    <Fact>
    Public Sub HelicalPlateAndShaftAxialResponses()
        ' Plate D 1 (A = pi/4), E 10000, v 0.3, Pult 110, Rf 0.9: at P = 110/11 = 10,
        ' q = 12.7324, y = pi/4 q/E D (1 - v^2) 0.85 / (1 - 0.9 x 10/110) = 0.00084243;
        ' the last point is Pult at no less than D/4 = 0.25.
        Dim PR As New HelicPlateResults
        PR.D = 1 : PR.Ah = Math.PI / 4
        PR.MySL = {New MODsoils.Soil With {.v = 0.3}}
        PR.Esoil = {10000.0} : PR.V_SVE = {0.0} : PR.CAPGEOULT = {110.0} : PR.CAPGEOULT_TENS = {0.0}
        Dim HS As New Helical_Analysis_Settings With {.Settlement_EXP_Rf = 0.9}
        Dim PY As New PYresponse
        Dim PAC As New MOD_PileSettlementAnalysis.PileAnalysisCalculator
        PAC.SetPlatePYresponse(0, PY, PR, HS, 1.0, 1.0, 1.0, 1.0, 2.0, True, 1, False)
        Assert.Equal(10.0, PY.P(10), 9)
        Assert.InRange(PY.y(10), 0.00084243 - 0.00000001, 0.00084243 + 0.00000001)
        Assert.Equal(110.0, PY.P(PY.P.GetUpperBound(0)), 9)
        Assert.Equal(0.25, PY.y(PY.y.GetUpperBound(0)), 9)

        ' Shaft A 2 in2 over 10 ft with a welded pipe (A 3, Dp 5, Tp 0.25) and its infill (Ec 4000)
        ' near the head: EA = 29000 (2 + 3) + 4000 (pi/4 4.5^2 - 2) = 200617.3 kips; k = EA / 120 in
        Dim MyI As New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 1)
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        Dim H As New Helical_Anchor
        H.A = 2 : H.Dp = 2 : H.Ec = 4000 : H.HasExternalPipe = True
        H.ExternalPipe.A = 3 : H.ExternalPipe.Dp = 5 : H.ExternalPipe.Tp = 0.25
        Dim HP As New Helical_Pile With {.Lexternal = 5}
        Dim k As Double = MOD_PileSettlementAnalysis.PileAnalysisCalculator.Kaxial_Shaft(0, H, 10.0, HS, MyI, False, False, 2.0, HP, Nothing)
        Assert.InRange(k, 1671.81 - 0.01, 1671.81 + 0.01)
    End Sub

    ''' <summary>
    ''' A vertical cut 10 high in one soil (left ground at 0 for x &lt; 0, right ground at 10),
    ''' dry, no wall at this stage, with the search settings a new section gets.
    ''' </summary>
    Friend Shared Function Cut(ByVal c As Double, ByVal phi As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef SS As SlopeSearch, ByRef Bor As MOD_BoringClass.Boring, ByRef SL As List(Of MODsoils.Soil)) As MOD_DesignSectionClass.DesignSection
        P3 = New MOD_3D_Project.Project3D_Deep
        ReDim P3.WallSections(0) : P3.WallSections(0) = New MOD_Walls.Wall
        MOD_3D_Project.Project3D = P3
        SL = New List(Of MODsoils.Soil) From {New MODsoils.Soil, New MODsoils.Soil}
        SL(1).FR = phi : SL(1).gt = 20 : SL(1).gd = 20 : SL(1).c = c
        Bor = New MOD_BoringClass.Boring
        Bor.MyLayers(1).EL = 10 : Bor.MyLayers(1).LayerIndx = 1
        P3.Borings.Add(Bor)
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.ProjectInfo = New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(DS.ProjectInfo, 2)
        DS.Staging.Add(New MOD_StageHolders.StageHolder)
        Dim ST As New MOD_StageClass.Stage
        ST.SurfaceL = {New Dpoint With {.X = -50, .Y = 0}, New Dpoint With {.X = 0, .Y = 0}}
        ST.SurfaceR = {New Dpoint With {.X = 0, .Y = 10}, New Dpoint With {.X = 50, .Y = 10}}
        ST.Water.Z = -100
        ST.BaseWallIsActive = False
        DS.Staging(0).S.Add(ST)
        SS = New SlopeSearch
        DefaultSlopeSearch(SS, DS)
        ' the Morgenstern-Price settings that the project reader gives a section without them
        SS.MP_FSinitial = 1 : SS.MP_mEXP = 1 : SS.MP_vEXP = 1 : SS.MP_LamdaZero = 0
        DS.SlopeSR = {SS}
        Return DS
    End Function

    <Fact>
    Public Sub SlopeCaseGivesTheBishopFactorOfACut()
        ' Clay c 100, phi 0, g 20; circle centred on the top edge (0, 10), R 10, from the toe to
        ' (10, 10), sliding toward -X: 10 slices 1 wide on the chords of the arc. With phi 0
        ' Bishop's factor is c Sum(L) / Sum(W sin a) = 100 x 15.661323 / 654.175908 = 2.394054
        ' (the exact arc would give 0.4712 c / g = 2.356).
        Dim keep As MOD_3D_Project.Project3D_Deep = MOD_3D_Project.Project3D
        Try
            Dim P3 As MOD_3D_Project.Project3D_Deep = Nothing, SS As SlopeSearch, Bor As MOD_BoringClass.Boring = Nothing, SL As List(Of MODsoils.Soil) = Nothing
            Dim DS = Cut(100, 0, P3, SS, Bor, SL)
            Dim S As New SlidingSurface
            Dim Xg() As Double = {-50, 0, 0, 50}, Zg() As Double = {0, 0, 10, 10}
            Dim r As Integer = S.AnalyzeSlopeStabilityCase(0, DS, New General_SoilCode(0), 1, Bor, SL, SS, New SlopePoint With {.X = 0, .Y = 10}, 10.0, 0, 0, Xg, Zg, False,
                New Dpoint, New Dpoint, 0.0, 0.0, Nothing, False, 0.0, 0.0, 1.0, False, New Dpoint, False, False, Nothing, False, P3.WallSections, P3)
            Assert.Equal(1, r)
            Assert.InRange(S.FSrot, 2.394054 - 0.000001, 2.394054 + 0.000001)
        Finally
            MOD_3D_Project.Project3D = keep
        End Try
    End Sub

    <Fact>
    Public Sub WallThrustHoldsTheCoulombWedge()
        ' Sand phi 30, c 0, g 20, behind a smooth wall at x = 0 (the cut's face), plane from the toe
        ' at 45 + phi/2 = 60 deg: W = 20 x 10^2 / (2 tan 60) = 577.35, F = W tan(60 - 30) = 333.33
        ' (Rankine 0.5 x 20 x 10^2 / 3). With no wall force the wedge is far below FS 1.
        Dim keep As MOD_3D_Project.Project3D_Deep = MOD_3D_Project.Project3D
        Try
            Dim P3 As MOD_3D_Project.Project3D_Deep = Nothing, SS As SlopeSearch, Bor As MOD_BoringClass.Boring = Nothing, SL As List(Of MODsoils.Soil) = Nothing
            Dim DS = Cut(0, 30, P3, SS, Bor, SL)
            Dim Plane As New SurfaceLine
            Plane.GenerateFromDpoints({New Dpoint With {.X = 0, .Y = 0}, New Dpoint With {.X = 10 / Math.Sqrt(3), .Y = 10}})
            Dim Xg() As Double = {-50, 0, 0, 50}, Zg() As Double = {0, 0, 10, 10}
            Dim FZ, FW, ZW As Double
            Dim S As New SlidingSurface
            Dim F As Double = S.CustomSurface_HorizontalForce(True, True, 0.0, 0, DS, New General_SoilCode(0), Bor, SL, SS, New SlopePoint, 10.0, 0, 0, Xg, Zg, False, Plane, False, 0.0, 0.0,
                False, False, False, FZ, FW, ZW, False, False, False, 0.0, False, 0.0, 1.0, False, P3)
            Assert.InRange(F, 333.333 - 0.05, 333.333 + 0.05)
            Assert.Equal(0.0, FW)
        Finally
            MOD_3D_Project.Project3D = keep
        End Try
    End Sub

    ''' <summary>
    ''' The SOE wizard's project in metric units, made on a new project of the program's start: a
    ''' 12 m wall (2.5 to -9.5), sand g 18.84, phi 30, c 0, a 5 m cut in stage 1, water at 0
    ''' behind the wall and -2.5 in front; the slope analysis turned on for stage 1 as the ribbon's
    ''' check box does (each wall's stage), then the calculation Calc All runs.
    ''' </summary>
    Private Shared Function WizardCutCalculated() As MOD_DesignSectionClass.DesignSection
        Dim start As New FormHandlersTests()
        ModMain.EnableSlopeItems = True
        FormHandlersTests.OpenDialog("FRM_UnitsChange",
            Sub(f)
                FormHandlersTests.M(f, "RB_Metric").Checked = True
                FormHandlersTests.M(f, "BTN_Previous").PerformClick()
            End Sub, MOD_3D_Project.Project3D.GeneralInfo.UnitSystem)
        FormHandlersTests.OpenDialog("FRM_Wizard",
            Sub(f)
                ' the cantilever type, as the full edition's gallery picks it
                f.GetType.GetMethod("ChangeProblemTypeParameters", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(f, {FRM_Wizard.ProblemType_Cantilever})
                FormHandlersTests.M(f, "TXT_D").Text = "5"
                FormHandlersTests.M(f, "TXT_Hwall").Text = "12"
                ' Next through its pages to the project it builds
                For i = 0 To 8
                    If Not f.Visible Then Exit For
                    FormHandlersTests.M(f, "BTN_Next").PerformClick()
                Next
            End Sub, 0)
        Dim P3 = MOD_3D_Project.Project3D
        Dim DS = P3.DesignSections(0)
        Assert.Equal(-2.5, DS.Staging(0).S(1).SurfaceR(0).Y)
        For i = 0 To DS.GetNumberOfWalls
            DS.Staging(i).S(1).AnalyzeSlopeStability = True
        Next
        MOD_DeepCalculator.DeepCalculator.CalculateALLnew(P3, Nothing, DS, New TextBox, New TextBox, 0, New ProgressBar, 0, New FormMainNew(0), True, False)
        Return DS
    End Function

    <Fact>
    Public Sub WizardCutGetsItsGlobalFactorFromCalcAll()
        ' By hand (Bishop, circles under the wall tip that leave on the ground): dry 3.95 (centre
        ' (0, 5), R 14.5), hydrostatic water on both sides 2.16; the program's flow round the wall
        ' lies between them.
        Dim ST = WizardCutCalculated().Staging(0).S(1)
        Assert.True(ST.SlopeStabIsCalculated)
        Assert.InRange(ST.SLPcrit.FSrot, 2.16, 3.95)
    End Sub

    <Fact>
    Public Sub WizardCutGetsItsBasalFactorFromCalcAll()
        ' The basic basal method, FS = (5.7 S + u + s'v) / (sv + q) at the subgrade (-2.5): in front
        ' u = s'v = 0; sv behind = 18.84 x 5 = 94.2; S = tan 30 x the mean s'v of both wall faces
        ' over 5 m below the subgrade, with hydrostatic water (69.2 + 8.84 d + 8.84 d) / 2 averaged
        ' over d = 0..5 -> 56.7, S = 32.7: FS = 5.7 x 32.7 / 94.2 = 1.98.
        Dim ST = WizardCutCalculated().Staging(0).S(1)
        Assert.True(ST.FS_BasalIsCalculated)
        Assert.InRange(ST.FS_BasalStability, 1.8, 2.2)
    End Sub

    <Fact>
    Public Sub SurfacePointMovesDownAVerticalCutFace()
        ' Ground from (-50, 10) to the top of a vertical face at x = 0, down to (0, 0), then to
        ' (50, 0). A point 4 down the face, moved 1 along the ground, ends 5 down it: (0, 5).
        Dim S As New SlidingSurface
        Dim Xg() As Double = {-50, 0, 0, 50}, Zg() As Double = {10, 10, 0, 0}
        Dim P As New Dpoint With {.X = 0, .Y = 6}
        Assert.True(S.AUTO_MovePointAlongSurfaceLine(P, Xg, Zg, 1.0))
        Assert.Equal(0.0, P.X, 9)
        Assert.Equal(5.0, P.Y, 9)
    End Sub
    <Fact>
    Public Sub TurnedFootingCrossedByAWallLineIsWithinItsZone()
        ' Footing 4 x 1 at the origin turned 90 deg: corners (+-0.5, +-2). The wall line y = 1.8
        ' with a strip of +-0.1 holds no corner but crosses the outline.
        Dim F As New MOD_Footings.Footing(False)
        F.Bx = 4 : F.By = 1 : F.THETA = 90 : F.z = {0.0}
        Assert.True(F.IsWithinZone(0.0, 1.8, 0.0, 0.1, 0.1))
    End Sub

    <Fact>
    Public Sub BuriedPointLoadStressScalesWithTheInverseSquareOfSize()
        ' Mindlin's vertical stress under a point load: every term goes as 1/length^2, so doubling
        ' the load depth and the point's offset and depth quarters the stress.
        Dim s1 As Double = MOD_Footings.Point_Load_Mindlin_Sz_3D(100.0, 0.0, 0.0, 0.0, -1.0, 1.0, 0.0, -3.0, 0.3, 0.0)
        Dim s2 As Double = MOD_Footings.Point_Load_Mindlin_Sz_3D(100.0, 0.0, 0.0, 0.0, -2.0, 2.0, 0.0, -6.0, 0.3, 0.0)
        Assert.NotEqual(0.0, s1)
        Assert.Equal(s1 / 4, s2, 9)
    End Sub

    <Fact>
    Public Sub FootingUnitChangeConvertsItsAreaLoadOnce()
        ' A pressure factor of 2 takes an area load of 10 to 20.
        Dim F As New MOD_Footings.Footing(False)
        F.IsActive = {True} : F.z = {0.0} : F.P = {0.0} : F.Mx = {0.0} : F.Myy = {0.0} : F.Vx = {0.0} : F.Vy = {0.0}
        Dim A As New MOD_AreaLoad.AreaLoad
        A.Load(0).q = 10
        F.MyAreaLoads.Add(A)
        Dim U As New ModMain.UnitConversion
        U.L = 1 : U.F = 1 : U.M = 1 : U.S = 2
        F.modifyunits(U, False)
        Assert.Equal(20.0, A.Load(0).q, 9)
    End Sub

    <Fact>
    Public Sub LineThroughTwoFootingCornersMeetsItTwice()
        ' Square 2 x 2 at the origin, line at 45 deg through it: the corners (-1, -1) and (1, 1),
        ' the second found on both edges that meet there.
        Dim F As New MOD_Footings.Footing(False)
        F.Shape = ShapeEnum.Rectilinear : F.Bx = 2 : F.By = 2
        Dim L As List(Of MOD_RC_Slab.Node3D) = F.ReturnListOfInterectionsAlongLinePath(New NODE, Math.PI / 4)
        Assert.Equal(2, L.Count)
    End Sub

    <Fact>
    Public Sub SideViewCutThroughAFootingCornerLeavesAnEmptyPathWithoutError()
        ' Square 2 x 2 turned 45 deg, cut at the height of its top corner: a single crossing.
        Dim F As New MOD_Footings.Footing(False)
        F.Shape = ShapeEnum.Rectilinear : F.Bx = 2 : F.By = 2 : F.THETA = 45 : F.T = 1 : F.z = {0.0}
        Dim X1() As Double = Nothing, Y1() As Double = Nothing
        F.GeneratePathPTS(X1, Y1, True)
        Dim yView As Double = Y1.Max
        Dim G As New MODgraphs.GraphSetting With {.Xmin = -5, .Ymax = 5, .ScaleX = 10, .ScaleY = 10}
        Dim MyI As MODprojectInfo.ProjectInformation = Nothing
        Dim DS As MOD_DesignSectionClass.DesignSection = Nothing
        F.GenerateDetectionPathSideView(0, yView, G, 0, 0, 0, MyI, DS, 1.0)
        Assert.Equal(0, F.DetectPath.GRP.PointCount)
    End Sub

    <Fact>
    Public Sub CircularFootingKeepsItsShapeThroughTheTextFile()
        Dim F As New MOD_Footings.Footing(False)
        F.Name = "F1" : F.Shape = MOD_Footings.Footing.Shape_CIRC : F.Bx = 2 : F.By = 2
        F.AverageLoad = {False} : F.IsActive = {True} : F.TreatAsPointLoad = {False}
        F.z = {0.0} : F.P = {100.0} : F.Vx = {0.0} : F.Vy = {0.0} : F.Mx = {0.0} : F.Myy = {0.0}
        Dim S As String = ""
        F.FootingToString(S, "|", 12.0)
        Dim F2 As New MOD_Footings.Footing(False)
        F2.StringToFooting(S, 0, 12.0, "|")
        Assert.Equal(MOD_Footings.Footing.Shape_CIRC, F2.Shape)
        Assert.Equal(100.0, F2.P(0), 9)
    End Sub
End Class
