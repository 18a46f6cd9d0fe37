Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' Slips in the program's own code that gave a wrong result, each run as the program's caller
''' runs it.
''' </summary>
Public Class SlipTests

    <Fact>
    Public Sub RockBoltDrawNodesKeepTheirElevations()
        ' Bolts between (0,0,-10) and (10,0,-10), normals +Y, spacing 2: the first bolt starts
        ' at (1, 0, -10) and runs 3 + 2 along +Y. Its draw nodes are its start, fixed-start and
        ' end points, at elevation -10 (not at their Y).
        Dim itm As New ItemLineSegment(False)
        Dim nV As New MOD_RC_Slab.Node3D(0, 1, 0)
        Dim iST As Integer = 0, TB As Integer = 0, MyN As Integer = 0, nST As Integer = 1
        Dim BL = itm.GenerateRockBoltsBetweenNodesWithDirection(New MOD_RC_Slab.Node3D(0, 0, -10), New MOD_RC_Slab.Node3D(10, 0, -10), nV, nV, 2.0, iST, 3.0, 2.0, TB, MyN, nST, 0.0)
        Dim B = BL(0)
        Assert.Equal({-10.0, -10.0, -10.0}, B.DrawNodes.Select(Function(n) Math.Round(n.Z, 6)).ToArray)
        Assert.Equal(5.0, B.DrawNodes(2).Y, 6)
    End Sub

    Private Shared Function LinePoint(x As Double, y As Double, z As Double) As ItemLinePoint
        Dim p As New ItemLinePoint(False)
        For Each f In {"x", "y", "z"}
            GetType(sNodeCl).GetField(f, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(p.N1, If(f = "x", x, If(f = "y", y, z)))
        Next
        Return p
    End Function

    <Fact>
    Public Sub PlanMenuAddsTheTunnelSettlementOnce()
        ' The plan's "Calc settlements" on a tunnel line (D = 6 at z = -10, VL 1 %): a surface
        ' point at z = 10 over its middle settles Smax = 0.011280 (as TunnelSettlementTests).
        Dim old3D = Project3D, oldGS = GlobalSettlements3D
        Try
            Project3D = New Project3D_Deep With {.StageNumber = 1}
            Project3D.TunnelSections.Add(New TunnelSection(False) With {.Tag = "T1", .SHAPE_TYPE = 0, .r = 3})
            Dim itm As New ItemLineSegment(False) With {.SECTION_TAG = "T1"}
            itm.Items.Add(LinePoint(0, 0, -10))
            itm.Items.Add(LinePoint(200, 0, -10))
            itm.StageProperties.Add(New ItemStageProperties With {.MyN = 0, .UseVolumeLoss = True, .VolumeLossPercent = 1})
            Dim un As New UtilityNetwork(False)
            un.Items.Add(itm)
            Project3D.UtilityNetworks.Add(un)
            GlobalSettlements3D = New GlobalSettlements
            For i = 0 To 1 : GlobalSettlements3D.StageSettl.Add(New StageGlobalSettlement) : Next
            GlobalSettlements3D.StageSettl(1).pointList.Add(New SettlementPoint With {.x = 100, .y = 0, .z = 10})

            Dim f = Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(FRM_DrawPlanNew))
            Dim det As New DetectionCollection
            det.valUtils.Add(0)
            GetType(FRM_DrawPlanNew).GetField("objDetected", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, det)
            GetType(FRM_DrawPlanNew).GetMethod("MNU_TUN_SETTL_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, EventArgs.Empty})

            Assert.InRange(GlobalSettlements3D.StageSettl(1).pointList(0).DV, 0.01127, 0.01129)
        Finally
            Project3D = old3D : GlobalSettlements3D = oldGS
        End Try
    End Sub

    <Fact>
    Public Sub SandSpringOfABatterPileIsTheSameOnEveryCall()
        ' A pile battered 10 degrees in Reese sand: the 3D model records each node's spring with
        ' one call; two nodes at the same depth get the same curve.
        Dim s As New SandReese
        s.inputSandReese(10, 0, -10, 30, 0, 18, False, 100000)
        Dim P1(), U1(), P2(), U2() As Object
        s.MaterialRecorderDeepFEM(P1, U1, 1, -5.0, 0.6, 1.0, 10.0)
        s.MaterialRecorderDeepFEM(P2, U2, 2, -5.0, 0.6, 1.0, 10.0)
        Assert.Equal(U1, U2)
        Assert.Equal(P1, P2)
    End Sub

    <Fact>
    Public Sub SlopeCriterionMetOnTheFirstLoadStepGivesTheFirstPoint()
        ' A pile response already steeper than the criterion's slope (0.025) on its first step:
        ' 0.05 then 0.1 per unit load. The acceptance test reads the first point, load 0.
        Dim PS As New PileSettlementAcceptance With {.IsUltimateCriterion = True, .DefineFromSlope = True, .mSlope = 0.025}
        Dim PYr As New PYresponse With {.P = {0, 10, 20}, .y = {0, 0.5, 1.5}}
        Dim yU, Pu As Double
        Assert.True(PS.FindPYatSlope(PYr, PS.mSlope, yU, Pu))
        Assert.Equal(0.0, Pu)
        Assert.Equal(0.0, yU)
    End Sub

    <Fact>
    Public Sub SlabStripAlongXTakesTheSlabMomentInX()
        ' One 6-node triangle (0,0), (2,0), (0,2) as four shells with M11 = 10 and M22 = 0 at
        ' stage 0. A strip along x takes M11 in full (as the pile cap mesh strip takes Mxx), not
        ' the M22 that is zero.
        Dim p As Double(,) = {{0, 0}, {2, 0}, {0, 2}, {1, 0}, {1, 1}, {0, 1}}
        Dim mesh As New Gmsh3D
        For i = 0 To 5 : mesh.nodes.Add(New FEnode3D(i + 1, p(i, 0), p(i, 1), 0, 3)) : Next
        mesh.TriangleQuadElements.Add(New FEquadTriangle3D(mesh.nodes(0), mesh.nodes(1), mesh.nodes(2), mesh.nodes(3), mesh.nodes(4), mesh.nodes(5)))
        Dim per = mesh.nodes.Take(3).Select(Function(n) New FEnode3D(0, n.x, n.y, 0, 6)).ToList
        Dim S As New FEslab3D("S", per, 0.3, 30000000.0, 0.2, 0, 0, {True}, False, {1.0, 0, 0}, {0, 1.0, 0})
        Dim nid As Integer = 0, eid As Integer = 0
        S.ConstructModel(mesh, New List(Of FEnode3D), nid, eid, 0.001)
        Dim stresses(4, 33) As Double
        For e = 0 To 3
            For g = 0 To 3 : stresses(e, 1 + 8 * g + 3) = 10 : Next
        Next
        S.Import(stresses, 0)
        Dim R As New FEpilegroup3D(False) With {.slab = S}
        Dim o As New MOD_SlabStrip.SlabStripResults
        o.Reset(1)
        o.x = {0.2, 1.0} : o.y = {0.3, 0.3}
        GetType(FEpilegroup3D).Assembly.GetType("DEEPEX2014.MOD_SlabStripGenerator+SlabStripGenerator").GetMethod("GetSlabStripSegmentMomentFE").Invoke(Nothing, {o, R, 0})
        Assert.Equal(10.0, Math.Abs(o.Mxx(0)), 6)
        Assert.Equal(10.0, Math.Abs(o.Mxx(1)), 6)
    End Sub

    <Fact>
    Public Sub SainflouSetUpFallsWithWaterDepth()
        ' Sainflou, Hinc = 4.4 (2.2 x Hs 2), L = 40, d = 12: ho = (pi Hinc^2 / L) coth(2 pi d / L)
        ' = 1.592, and the low-wave pressure pg (Hinc - ho) = 10 x 2.808 = 28.08 is positive.
        Dim W As New MOD_WavePressures.WaveAnalysisSettings
        Dim ho = W.Return_ho(1, 4.4, 12.0, 2.0, 40.0, Nothing, 12.0, Nothing)
        Assert.Equal(Math.PI * 4.4 ^ 2 / 40 / Math.Tanh(2 * Math.PI * 12 / 40), ho, 9)
        Assert.Equal(1.592, ho, 3)
        Assert.Equal(28.08, W.SainFlou_p3(10.0, ho, 4.4, 2, Nothing, Nothing, "o"), 2)
    End Sub

    <Fact>
    Public Sub SummaryKeepsSupportsNumberedBeyondTheStages()
        ' One calculated stage and two supports active in it: the summary's largest reaction is
        ' the second support's 300 (the stage list is not read at the support's number).
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.Staging.Add(New MOD_StageHolders.StageHolder)
        DS.Staging(0).S.Add(New MOD_StageClass.Stage With {.IsCalculated = True})
        For Each r In {100.0, 300.0}
            DS.Supports.Add(New MOD_Supports.Support With {.IsActive = {True}, .Rmax = r})
        Next
        Dim G As New GlobalResults
        G.CheckSupportR(G, DS, 0)
        Assert.Equal(300.0, G.SupportR.MaxVal)
        Assert.Equal(1, G.SupportR.IndexMAX)
    End Sub

    <Fact>
    Public Sub SummaryResetForgetsTheStageOfTheLastRun()
        ' A result recorded at stage 2, then reset and given a support reaction, which records no
        ' stage: its stage is unknown (-1), not the 2 of the run before.
        Dim LR As New LocalResult(0, "Support Reaction")
        LR.IsActive = True
        LR.CheckResult(LR, 50.0, -20.0, 0, 0, 0, True, 2, 2, True)
        LR.ResetResults("")
        LR.IsActive = True
        LR.CheckResult(LR, 80.0, -10.0, 0, 0, 1, True, -1, -1, True)
        Assert.Equal(-1, LR.STindexMAX)
        Assert.Equal(-1, LR.STindexABS)
    End Sub

    <Fact>
    Public Sub HelicalPileReportsItsSettlement()
        ' Stage 0 moves -0.01 and -0.02, stage 1 +0.001 and -0.03: the pile settles -0.03 over
        ' all stages, and -0.02 in stage 0.
        Dim R As New HelicalPileResults
        R.Redim_ResultsNstages(1, False, 1)
        ReDim R.StressPoints(1)
        R.StressPoints(0).PYpileRES = {New PYpileResult With {.DZ = -0.01}, New PYpileResult With {.DZ = -0.02}}
        R.StressPoints(1).PYpileRES = {New PYpileResult With {.DZ = 0.001}, New PYpileResult With {.DZ = -0.03}}
        R.SetMaxMinValuesFromAllStages()
        Assert.Equal(-0.03, R.GetReportDZ(), 9)
        Assert.Equal(-0.02, R.GetReportDZ(0), 9)
    End Sub

    <Fact>
    Public Sub HelicalPileGovernsByItsCompressionRatio()
        ' Stage 0: compression ratio 0.5 (total 0.9); stage 1: compression 0.6 (total 0.7). The
        ' governing compression stage is 1, with ratio 0.6 and load 72.
        Dim R As New HelicalPileResults
        R.Redim_ResultsNstages(1, False, 1)
        R.IsActive = {True, True}
        R.StressCheckGEOcomp = {0.5, 0.6}
        R.StressCheckGEO = {0.9, 0.7}
        R.PallGEO = {100.0, 120.0}
        R.Fx = {50.0, 72.0}
        R.DetermineCriticalLoadsAndStages()
        Assert.Equal(1, R.iCritComp)
        Assert.Equal(0.6, R.RATmaxCompression, 9)
        Assert.Equal(72.0, R.FmaxComp, 9)
    End Sub

    <Fact>
    Public Sub HelicalPileEnvelopeTableTakesALaterStageWithMoreNodes()
        ' Stage 0 has two nodes, stage 1 three: the envelope over both stages is +20 / -5 at the
        ' head nodes of stage 0.
        Dim R As New HelicalPileResults
        R.IsActive = {True, True}
        ReDim R.StressPoints(1)
        R.StressPoints(0).Z = {0.0, -1.0}
        R.StressPoints(0).PYpileRES = {New PYpileResult With {.MTOP_XX = 10}, New PYpileResult With {.MBOT_XX = -5}}
        R.StressPoints(1).Z = {0.0, -1.0, -2.0}
        R.StressPoints(1).PYpileRES = {New PYpileResult With {.MTOP_XX = 20}, New PYpileResult, New PYpileResult}
        Dim MyI As New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 2)
        Dim S = R.GenerateEnvelopeCustomTable(0, 1, MyI, False, Nothing)
        Assert.Equal(20.0, CDbl(S(2, 2)))
        Assert.Equal(-5.0, CDbl(S(1, 3)))
    End Sub

    <Fact>
    Public Sub HollowSquareShaftTakesItsElasticModulus()
        ' Hollow square shaft 10 wide, wall 1: I = (10^4 - 8^4) / 12 = 492, S = I / 5 = 98.4.
        Dim old3D = Project3D
        Try
            Project3D = New Project3D_Deep
            MODprojectInfo.ResetProjectInfo(Project3D.GeneralInfo, 2)
            If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
            Dim H As New Helical_Anchor With {.SectionType = 2, .Dp = 10, .Tp = 1}
            H.RecalculateBasicProperties()
            Assert.Equal(98.4, H.Sxx, 6)
        Finally
            Project3D = old3D
        End Try
    End Sub

    <Fact>
    Public Sub HydraulicStrutConvertsItsConnectorLength()
        ' A connector 0.55 m long in a project switched to feet (3.28084 ft a metre).
        Dim H As New HydraulicStrut(False) With {.Lconnect = 0.55}
        Dim U As New ModMain.UnitConversion With {.L = 3.28084}
        H.ModifyUnits(U, False)
        Assert.Equal(0.55 * 3.28084, H.Lconnect, 9)
    End Sub

    <Fact>
    Public Sub WalerCopyCarriesItsJackAndJoint()
        ' The waler form loads a jack from the database into a copy and copies it back: the jack's
        ' designation, the joint type and the joint's shear capacities go with it.
        Dim old3D = Project3D
        Try
            Project3D = New Project3D_Deep
            ReDim Project3D.Steel(0)
            Dim A As New HydraulicWale(2, False) With {.JackDesignation = "HW-150", .JointMain_Type = 2, .SpecifyJointShearCap = True, .VCAP_JOINT_ALL = 150, .VCAP_JOINT_ULT = 225}
            Dim B As New HydraulicWale(2, False)
            A.Copy(B, False)
            Assert.Equal("HW-150", B.JackDesignation)
            Assert.Equal(2, B.JointMain_Type)
            Assert.True(B.SpecifyJointShearCap)
            Assert.Equal({150.0, 225.0}, {B.VCAP_JOINT_ALL, B.VCAP_JOINT_ULT})
        Finally
            Project3D = old3D
        End Try
    End Sub

    <Fact>
    Public Sub GraphContainerKeepsItsStartTimeAndCurveWidth()
        ' A monitoring graph from 5 March 2024 18:00 with a curve 3 wide, saved and read back.
        Dim G As New GraphContainer With {.MyDate1 = New Date(2024, 3, 5, 18, 0, 0), .MyDate2 = New Date(2024, 4, 1)}
        Dim c As New correlationControl.GraphCurve("A", Drawing.Color.Red, {0.0, 1.0}, {0.0, 2.0})
        c.Width = 3
        G.Curves.Add(c)
        Dim sb As New Text.StringBuilder
        Using w = Xml.XmlWriter.Create(sb)
            w.WriteStartElement("GRAPHS")
            G.WriteToXML(w, "0")
            w.WriteEndElement()
        End Using
        Dim doc As New Xml.XmlDocument
        doc.LoadXml(sb.ToString)
        Dim L As List(Of GraphContainer) = Nothing
        GraphContainer.ReadXMLlist(doc.DocumentElement.ChildNodes, L)
        Assert.Equal(New Date(2024, 3, 5, 18, 0, 0), L(0).MyDate1)
        Assert.Equal(3.0F, L(0).Curves(0).Width)
    End Sub

    <Fact>
    Public Sub GraphContainerLast180And365DaysCoverTheirDays()
        ' A monitoring graph set in its dialog to "Last 180 days", then to "Last 365 days": the
        ' window starts that many days before the day it ends on.
        Dim start As New FormHandlersTests()
        Dim d As New Date(2024, 6, 30)
        For Each days In {180, 365}
            Dim G As New GraphContainer
            FormHandlersTests.OpenDialog("FRM_GraphContainer",
                Sub(f)
                    Dim cbx = CType(FormHandlersTests.M(f, "CBX_TimeType"), ComboBox)
                    cbx.SelectedIndex = cbx.Items.IndexOf("Last " & days & " days")
                    FormHandlersTests.Click(FormHandlersTests.M(f, "BTN_Ok"))
                End Sub, G, MOD_3D_Project.Project3D.GeneralInfo)
            Assert.Equal(d.AddDays(-days), G.GetStartDate(d, d))
        Next
    End Sub

    <Fact>
    Public Sub SmallStrainStiffnessOnLevelGround()
        ' Level ground (0) on both sides, the wall active over 10 and a settlement of 0.03: strain
        ' 4/3 x 0.03 / 10 = 0.004, so an HS-small soil (Go 100000, g70 0.0002, v 0.3) has
        ' E = 2 x 100000 / (1 + 0.375 x 0.004 / 0.0002) x 1.3 = 30588.2.
        Dim ST As New MOD_StageClass.Stage With {.SETTL_Max = 0.03, .WallTopActive = 10, .WallBottomActive = 0}
        ST.SurfaceL = {New Dpoint With {.X = -50, .Y = 0}, New Dpoint With {.X = 0, .Y = 0}}
        ST.SurfaceR = {New Dpoint With {.X = 0, .Y = 0}, New Dpoint With {.X = 50, .Y = 0}}
        Dim MyI As New MODprojectInfo.ProjectInformation With {.ConvDX = 1}
        Dim SL As New List(Of MODsoils.Soil) From {New MODsoils.Soil, New MODsoils.Soil With {.SpringType = 3, .Go = 100000, .g70 = 0.0002, .v = 0.3, .E = 10000}}
        Dim E() As Double = Nothing
        Dim HS As New HSsmall_Calculator
        HS.SetStageEsoils(ST, MyI, E, SL)
        Assert.Equal(30588.2, E(1), 1)
    End Sub
End Class
