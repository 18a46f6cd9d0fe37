Imports DEEPEX2014

''' <summary>
''' The conventional (limit-equilibrium) analysis of File > New's project as Calc All runs it
''' (DeepCalculator.CalculateALLnew), with the wall installed in the first stage and the loads and
''' methods a user picks (German EAB's trapezoid between Ka and Ko among them); checked against the
''' hand formulas.
''' </summary>
Public Class ConventionalAnalysisTests

    ''' <summary>The program's start (as the main window's), a new project, the wall active in stage 0.</summary>
    Private Shared Function NewSection() As DesignSection
        Dim start As New FormHandlersTests()
        LoadType.ResetLoadTypeDescriptions(LoadType.LoadType_Describe)
        LoadKpLineValues(LineOfTextButteeKp)
        Dim DS = Project3D.DesignSections(0)
        DS.UseConventional = True
        DS.Staging(0).S(0).BaseWallIsActive = True
        Return DS
    End Function

    Private Shared Sub CalcAll(DS As DesignSection)
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        Try
            DeepCalculator.CalculateALLnew(Project3D, Nothing, DS, Nothing, Nothing, 0, Nothing, 0, Nothing, False, False, False)
        Finally
            closer.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub StripSurchargeBehindTheWallPushesOnIt()
        Dim DS = NewSection()
        Dim W = DS.Staging(0).MyWall
        Dim top = DS.Staging(0).S(0).SurfaceL(0).Y
        ' a strip of q = 15 from 1 to 7 behind the wall, as the wizard places it
        DeepCommandCenter.AddNewSurfaceSurcharge(DS.Surcharges, W.X - 7, top, W.X - 1, top, 15.0, 0.0, DS, 0)
        CalcAll(DS)
        Dim R = DS.Staging(0).Wres
        Dim i = Array.IndexOf(R.RES.EL, top - 3)
        Assert.True(i > 0)
        ' flexible wall, 3 below the surface: q/pi (beta - sin beta cos 2 alpha)
        Dim a1 = Math.Atan(1 / 3.0), a2 = Math.Atan(7 / 3.0)
        Dim beta = a2 - a1, alpha = (a1 + a2) / 2
        Dim hand = 15 / Math.PI * (beta - Math.Sin(beta) * Math.Cos(2 * alpha))
        Assert.InRange(hand, 3.73, 3.74)
        Assert.InRange(R.QpresI(i, 0), hand * 0.99, hand * 1.01)
        Assert.InRange(R.QpresJ(i, 0), hand * 0.99, hand * 1.01)
    End Sub

    <Fact>
    Public Sub LineLoadReportSamplesThePressureAppliedWhereItIsLargest()
        ' File > New's wall after Calc All; a line load 3 right of the wall, 2 below the top (Melan:
        ' the pressure depends on Poisson's ratio), each node's element ends with v 0.2 (I) and 0.45
        ' (J), as where two layers meet: the report's sample (with the sign of a load on the right) is
        ' the pressure applied at the node where it is largest, for the horizontal-only pass of a
        ' horizontal load and for a vertical load (it took the other end's ratio)
        Dim DS = NewSection()
        CalcAll(DS)
        Dim ST = DS.Staging(0).S(0)
        Dim W = DS.Staging(0).MyWall
        Dim R = DS.Staging(0).Wres
        For i = 0 To R.Nd
            R.nPoissonI(i) = 0.2
            R.nPoissonJ(i) = 0.45
        Next
        For Each horizontalOnly In {True, False}
            Dim L As New MOD_LineLoads.LineLoad With {.IsActive = {True}, .IsSurface = False, .X = W.X + W.W + 3, .Z = {ST.SurfaceR(0).Y - 2},
                                                       .Px = {If(horizontalOnly, 10.0, 0.0)}, .Pz = {If(horizontalOnly, 0.0, 10.0)}}
            Dim xml As New MOD_XmlResults.MyXML_Result
            MOD_DeepCalculator.Reset_Surcharges(0, R)
            If horizontalOnly Then
                MOD_DeepCalculator.Calculate_LineSurchargeOnlyHorizontalBase(0, R, ST, 0, DS, New MOD_SoilCodes.General_SoilCode(0), 0, "", 1, False, 1.0, False, xml, 0, Nothing, Nothing, W, Nothing, L, 0, 1.0, Nothing, Project3D)
            Else
                MOD_DeepCalculator.Calculate_LineSurcharge(0, R, ST, 0, DS, New MOD_SoilCodes.General_SoilCode(0), 0, "", 1, False, 1.0, False, xml, 0, Nothing, Nothing, W, Nothing, L, 0, 1.0, Nothing, Project3D)
            End If
            Dim applied = 0.0
            For i = 0 To R.Nd
                If Math.Abs(R.QpresI(i, 0)) > Math.Abs(applied) Then applied = R.QpresI(i, 0)
                If Math.Abs(R.QpresJ(i, 0)) > Math.Abs(applied) Then applied = R.QpresJ(i, 0)
            Next
            Assert.True(applied < -0.1)
            Dim row = xml.MyRow.Single(Function(t) t.Contains("applied on left direction"))
            Dim reported = Double.Parse(Text.RegularExpressions.Regex.Match(row, "v='= (-?[0-9.]+)").Groups(1).Value, Globalization.CultureInfo.InvariantCulture)
            Assert.Equal(applied, reported, 3)
        Next
    End Sub

    <Fact>
    Public Sub CaquotKeriselTableGivesThePassiveCoefficient()
        ' File > New's stages take Kp from the Caquot-Kerisel table (TXTdata\TABBUTEE_Table.TXT);
        ' the user switches wall friction on (as the ribbon's Caquot item does) at half the soil's
        ' friction angle: phi 30, delta/phi 0.5
        Dim DS = NewSection()
        Assert.Equal(1, DS.Staging(0).S(0).RESIST_KP_EQUATION_DFR)
        DeepCommandCenters.Update_Calc_CommandNewDS(DS, 0, 12, True, 0, True, False, 0, 0)
        Dim W = DS.Staging(0).MyWall
        W.DFrictionType = 1
        W.DFRP = 50
        CalcAll(DS)
        Dim R = DS.Staging(0).Wres
        Dim j = R.Nd \ 2
        Assert.Equal(30.0, R.SpRI(j).Fr(0) * 180 / Math.PI, 6)
        ' NAVFAC DM-7.02 Fig. 7: Kp(delta = phi) = Rankine Kp / R(0), times R(0.5); 0.746 and
        ' 0.467 for phi 30; its horizontal part, times cos 15
        Dim hand = 3.0 * 0.746 / 0.467 * Math.Cos(15 * Math.PI / 180)
        Assert.InRange(R.SpRI(j).Sp(0) / R.SvR(j, 0), hand * 0.999, hand * 1.001)
    End Sub
    <Fact>
    Public Sub KaMultiplierPassiveSlopeAndKpDividedOpenTheirFormsAndGiveTheHandMoments()
        ' File > New's dry sand (120 pcf, phi 30: Ka 1/3, Kp 3) cut 12 ft in a second stage; each
        ' Conventional-tab command sets the stage's method through the command center, and the Drive /
        ' Resist button's body opens the method's form when the stage holds the code it compares with
        Dim DS = NewSection()
        DeepCommandCenter.AddStageDS(DS, Project3D)
        DeepCommandCenter.ExcavateRight(DS, 12.0, 1, Project3D)
        Dim ST = DS.Staging(0).S(1)
        ST.BaseWallIsActive = True
        ST.Water.Z = -100 : ST.Water.Zexc = -100
        Dim Command = Sub(nB As Integer) DeepCommandCenters.Update_Calc_CommandNewDS(DS, 1, nB, True, 0, False, False, 0, 0)
        Dim Moment = Function() As Double
                         CalcAll(DS)
                         Return Math.Max(Math.Abs(DS.Staging(0).Wres.RES.MmaxP), Math.Abs(DS.Staging(0).Wres.RES.MmaxN))
                     End Function
        ' free cantilever: the moment at the depth z below the cut where the active push on 12 + z
        ' equals the passive resistance on z
        Dim Hand = Function(Ka As Double, Kp As Double) As Double
                       Dim z = 12 * Math.Sqrt(Ka) / (Math.Sqrt(Kp) - Math.Sqrt(Ka))
                       Return 0.12 / 6 * (Ka * (12 + z) ^ 3 - Kp * z ^ 3)
                   End Function
        ' Ka Multiplier: the LF form ("Driving from ka x LF"), LF 1.2 given
        Command(75)
        Assert.Equal(CInt(uc_DriveResistList.DriveMethods.DriveMode_SelberHamp), ST.Drive_PressureMethod)
        ST.Drive_Ka_Mult = 1.2
        Assert.InRange(Moment(), Hand(1.2 / 3, 3) * 0.997, Hand(1.2 / 3, 3) * 1.003)
        ' Ka and Ko: its form ("Ka + m(Ko - Ka)"), m 0.5 given; File > New's Ko 0.5
        Command(70)
        Assert.Equal(CInt(uc_DriveResistList.DriveMethods.DriveMode_KaKo), ST.Drive_PressureMethod)
        ST.Drive_KaKoRat = 0.5
        Assert.InRange(Moment(), Hand(5 / 12, 3) * 0.997, Hand(5 / 12, 3) * 1.003)
        ' Ka again, Passive Slope: its options form, a slope of 0.24 k/ft3 given
        Command(0)
        Command(62)
        Assert.Equal(CInt(uc_DriveResistList.ResistMethods.DriveMode_ManualEAB), ST.Resist_PressureMethod)
        ST.RES_PassiveSlopeSettings.PassiveSlope = 0.24
        ST.RES_PassiveSlopeSettings.PassiveSlopeBelowGWT = 0.24
        Assert.InRange(Moment(), Hand(1 / 3, 2) * 0.997, Hand(1 / 3, 2) * 1.003)
        ' Kp Divided: Kp / the FS the stage shows
        Command(11)
        Assert.Equal(LEMmethods.Resist_KpMult, ST.Resist_PressureMethod)
        Assert.InRange(Moment(), Hand(1 / 3, 3 / ST.Resist_KpDIV) * 0.997, Hand(1 / 3, 3 / ST.Resist_KpDIV) * 1.003)
        ' German EAB, Schnabel 1982 and MSE: the code each button sets opens its form in the Drive body
        Dim Forms = {uc_DriveResistList.DriveMethods.DriveMode_ManualEAB, uc_DriveResistList.DriveMethods.DriveMode_ManualEABorThreeStep_Trapezoidal, uc_DriveResistList.DriveMethods.DriveMode_SpectalFillSlope}
        For i = 0 To 2
            DeepCommandCenter.Apply_CalculationMethod({1078, 1082, 1083}(i), DS, 0, 1, 1)
            Assert.Equal(CInt(Forms(i)), ST.Drive_PressureMethod)
        Next
    End Sub
    <Fact>
    Public Sub SlurryTrenchPanelHoldsAboveTheWaterTable()
        ' File > New's project (ft, kips; sand phi 30, 120 pcf, K0 0.5) with the water 10 ft below the
        ' trench top; the trench dialog's new case (50 ft deep, slurry 70 pcf 2 ft down, panel 18 ft,
        ' 2 ft steps), analysed as BTN_AnalyzeTrench does
        Dim start As New FormHandlersTests()
        Dim DS = Project3D.DesignSections(0)
        DS.Staging(0).S(0).Water.Z = -10
        ReDim MOD_SlurryTrench.SLcomb(0)
        MOD_SlurryTrench.SLcomb(0) = New MOD_SlurryTrench.SlurryCombination
        MOD_SlurryTrench.SLcomb(0).ResetSlurryCombination(MOD_SlurryTrench.SLcomb(0), DS, 0, 0, Project3D)
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        Try
            Call New MOD_SlurryTrench.SlurryCombination().AnalyzeTrenchStabilityT(MOD_SlurryTrench.SLcomb, Project3D.DesignSections, Project3D)
        Finally
            closer.Dispose()
        End Try
        Dim SL = MOD_SlurryTrench.SLcomb(0)
        Assert.True(SL.SLcombIsCalculated)
        For i = 1 To SL.nD
            Assert.True(SL.FSpanel(i) > 0, "FS at " & SL.EL(i))
        Next
        ' by hand at 20 ft, on the critical plane 30 degrees from the vertical (kips, ft)
        Dim k = Array.IndexOf(SL.EL, -20.0)
        Assert.Equal(30, SL.ThetaPanel(k))
        Dim t = Math.Tan(Math.PI / 6), H = 20.0, L = 18.0
        Dim W = L * 0.12 * H * H * t / 2
        Dim Pub = (H - 10) ^ 2 * 0.0624 / 2 / Math.Cos(Math.PI / 6) * L
        Dim slurry = 0.07 * (H - 2) ^ 2 / 2 * L
        Dim dx = Pub * Math.Cos(Math.PI / 6) - slurry
        Dim Qn = (W - Pub / 2 - dx / t) / (0.5 + Math.Cos(Math.PI / 6) / t)
        Dim Pline = (dx + Qn * Math.Cos(Math.PI / 6)) / 0.5
        ' side friction: K0 sigma'v (capped at its value 16 ft down, the panel length less 2 ft) on
        ' each 2 ft strip of the wedge's side, times tan phi
        Dim sides = 0.0
        For z = 2 To 20 Step 2
            Dim sv = Math.Min(0.12 * z - 0.0624 * Math.Max(z - 10, 0), 0.12 * 16 - 0.0624 * 6)
            sides += 0.5 * sv * ((H - z + 2) + (H - z)) * t / 2 * 2 * t
        Next
        Dim hand = (2 * sides + Qn * t) / Pline
        Assert.InRange(hand, 1.69, 1.70)
        Assert.InRange(SL.FSpanel(k), hand * 0.999, hand * 1.001)
    End Sub
    <Fact>
    Public Sub GermanEabBetweenKaAndKoPlacesTheStagesTrapezoid()
        ' File > New's dry sand cut 12 ft in a second stage with a strut 1 ft down, driven by German
        ' EAB with pressures between Ka and Ko (method 3) and top and bottom ramps of 0.25 H (3 ft):
        ' the pressure rises from 0 at the top to its full value 3 ft down (the ramps were lost: a
        ' rectangle of F / H = 0.3)
        Dim DS = NewSection()
        DeepCommandCenter.AddStageDS(DS, Project3D)
        DeepCommandCenter.ExcavateRight(DS, 12.0, 1, Project3D)
        Dim ST = DS.Staging(0).S(1)
        ST.BaseWallIsActive = True
        ST.Water.Z = -100 : ST.Water.Zexc = -100
        DeepCommandCenter.AddStrut(Project3D, DS, 0, 1, 0, 1.0, True, False)
        DeepCommandCenter.Apply_CalculationMethod(1078, DS, 0, 1, 1)
        ST.Drive_AdaptiveApparent_PressureMethod = 3
        ST.Drive_KaKoRat = 0.5
        ST.Drive_AdaptiveApparent_HtriangType = 0
        ST.Drive_AdaptiveApparent_HsupTop = 0.25
        ST.Drive_AdaptiveApparent_HsupBot = 0.25
        CalcAll(DS)
        Dim R = DS.Staging(0).Wres
        Dim top = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
        Dim P = Function(depth As Double) R.SpLI(Array.IndexOf(R.RES.EL, top - depth)).R(1)
        ' F = 0.5 x 0.12 x 12^2 x (Ka + Ko) / 2 = 3.6 (Ka 1/3, Ko 0.5); q = 2F / (2H - 3 - 3) = 0.4
        Assert.Equal(0.4, P(6), 3)
        Assert.Equal(0.2, P(1.5), 3)
    End Sub
End Class
