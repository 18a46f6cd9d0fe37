Imports DEEPEX2014

''' <summary>
''' Calculator and soil code steps: the Peck stiff clay 50% limit, Hoek-Brown strength in
''' tension, the ASCE 7 0.6D + 0.7E case, the crane live load factor of the deep foundation
''' factor table, the HK 2021 pipe shear area, segmental joint profiles and the soil nail save.
''' </summary>
Public Class CalculatorAndSoilCodeTests

    <Fact>
    Public Sub PeckFiftyPercentZoneStartsHalfTheBottomTriangleAboveTheBase()
        ' stiff clay: gH 40, c 25 (ratio 1.6), m 1 gives pa1 = 40; H 10, top triangle 1, bottom 4:
        ' pFrac 40/4 = 10, the 50% zone begins 2 above the base, so Hcur 9 gives 40 - 10 x 1 = 30
        Dim S As New ModMain.SoilSpring
        S.c = {25.0} : S.Fr = {0.0} : S.SoilIndex = {0}
        Dim Soils As New List(Of MODsoils.Soil) From {New MODsoils.Soil With {.SoilType = 1}}
        Dim MyI As New MODprojectInfo.ProjectInformation
        Dim X As MOD_XmlResults.MyXML_Result = Nothing
        Dim Echo As String = ""
        Dim PA As Double = MOD_DeepCalculator.PpeckFHWA(S, 0, 40.0, 9.0, 10.0, 0.0, 1.0, True, Echo, "", 1.0, 0.0, False, X,
                                                        1.0, 4.0, 0.0, Soils, MyI, 40.0, 0)
        Assert.Equal(30.0, PA, 9)
    End Sub

    <Fact>
    Public Sub HoekBrownRockBeyondItsTensileLimitHasNoStrength()
        ' sn -50 with sci 100, mb 1, s 0.01: the first guess raises -0.24 to 0.5, so s3 is NaN;
        ' the rock keeps neither cohesion nor friction (not NaN)
        Dim FR, c As Double
        MOD_HoekBrown.HoekBrownConverter.SetMohrCoulombFromS3(FR, c, 0.5, 1.0, 0.01, 100.0, -50.0, 10.0)
        Assert.Equal(0.0, c)
        Assert.Equal(0.0, FR)
    End Sub

    <Fact>
    Public Sub AsceReducedDeadLoadPlusEarthquakeKeepsItsSeismicFactor()
        ' case 60 is "10. 0.6D + 0.7EQ"
        Dim s As New MOD_SoilCodes.SoilCodeCase
        MOD_SoilCodes.SetASCE7_SpecificCaseFactors(s, 60, False)
        Assert.Equal(0.7, s.FS_EQ.ValMax, 9)
        Assert.Equal(0.7, s.F_EQ, 9)
    End Sub

    <Fact>
    Public Sub DeepFoundationFactorTableShowsTheCraneLiveLoadFactor()
        ' all factors shown; type 38 (crane live load) takes FS_CRANE_LL 1.6 / 0, not the 1.2 / 0
        ' of FS_CRANE_DL that the crane dead load row (39) shows
        MOD_LoadTypes.LoadType.ResetLoadTypeDescriptions(MOD_LoadTypes.LoadType.LoadType_Describe)
        Dim SC As New MOD_SoilCodes.SoilCodeCase With {.RiskBasedMethodForPileCapacity = 1}
        SC.FS_CRANE_LL.SetValues(1.6, 0.0)
        SC.FS_CRANE_DL.SetValues(1.2, 0.0)
        Dim s(,) As String = Nothing
        MOD_SoilCodes.GenerateSoilCodeCaseTableVerticalAASHTO_DeepFND(s, SC, False, "", True, New MOD_LoadGroup.LoadGroup, 0, Nothing, 0, 0, False)
        Dim name As String = MOD_LoadTypes.LoadType.LoadType_Describe(MOD_SoilCodes.ASCE7_22_5A)
        Dim row As Integer = Enumerable.Range(0, s.GetLength(1)).First(Function(r) s(0, r) = name)
        Assert.Equal("1.6" & vbTab & "0", s(1, row))
    End Sub

    <Fact>
    Public Sub HkPipeShearAreaIsTwoAOverPi()
        Dim S As New MOD_SteelBeams.SteelBeam
        S.Type = MOD_SteelBeamCalculator.SECTION_INDEX.Pipe : S.A = 100
        Dim MyI As New MODprojectInfo.ProjectInformation With {.RoundA = 2}
        Dim Av As Double = New MOD_SteelBeamCalculator.SteelBeamCalculator().HK2021_ShearArea_Avx(S, New MOD_XmlResults.MyXML_Result, MyI)
        Assert.Equal(200 / Math.PI, Av, 9)
    End Sub

    Private Shared Function JointX(J As MOD_SegmentalLining.SegmentalJoint, WS As List(Of MOD_RC_Slab.Node3D)) As Double()
        Return MOD_DrawDeepEX2D.DrawDeepEX2D.GenerateSegmentalJointPath(J, 1.0, False, 0.0, 0.0, 0.0, 1.0, False, WS).
            Select(Function(n) Math.Round(n.X, 9)).ToArray()
    End Function

    Private Shared Function SquareJoint(type As Integer) As MOD_SegmentalLining.SegmentalJoint
        Return New MOD_SegmentalLining.SegmentalJoint With {.TYPE = type, .Internal_t = 0.05, .Internal_hr = 0.1,
            .Internal_slant = 0.05, .External_t = 0.1, .External_hr = 0.2, .External_slantIn = 0.05, .rConvex = 10}
    End Function

    <Fact>
    Public Sub NormalJointHasTheSameProfileAsAPinJoint()
        Dim WS As New List(Of MOD_RC_Slab.Node3D)
        Dim Pin As Double() = JointX(SquareJoint(MOD_SegmentalLining.JointType.Pin), WS)
        Assert.Equal({-0.5, -0.4, -0.35, 0.25, 0.3, 0.5}, Pin)
        Assert.Equal(Pin, JointX(SquareJoint(MOD_SegmentalLining.JointType.Normal), WS))
    End Sub

    <Fact>
    Public Sub ConvexJointWaterstopFollowsTheInsertedArcNodes()
        ' external groove from 0.1: foot 0.1, top 0.15 to 0.35, out 0.4; the nine arc nodes go in
        ' before the foot, and the waterstop closes back over 0.35 and 0.15
        Dim J As MOD_SegmentalLining.SegmentalJoint = SquareJoint(MOD_SegmentalLining.JointType.Convex)
        J.External_JointIsInternal = True : J.External_slantOut = 0.05 : J.External_hst = 0.1 : J.External_tOUT = 0.02
        Dim WS As New List(Of MOD_RC_Slab.Node3D)
        JointX(J, WS)
        Assert.Equal({0.1, 0.15, 0.35, 0.4, 0.35, 0.15}, WS.Select(Function(n) Math.Round(n.X, 9)).ToArray())
    End Sub

    <Fact>
    Public Sub NailWithAShortCapacityLossFlagListStillSavesEveryStage()
        Dim N As New MOD_SlopeStabl.SoilNail
        N.RedimInputParameters(2)
        N.UseCapacityLoss = {True}
        Dim SB As New System.Text.StringBuilder
        Using W = Xml.XmlWriter.Create(SB)
            N.WriteToXML(W, "0")
        End Using
        Dim D As New Xml.XmlDocument
        D.LoadXml(SB.ToString())
        Dim Stages = D.GetElementsByTagName("StageData")
        Assert.Equal(3, Stages.Count)
        Assert.Equal({"True", "False", "False"}, Stages.Cast(Of Xml.XmlNode).Select(Function(e) e("UseCapacityLoss").InnerText).ToArray())
    End Sub

End Class
