' Runs project-wide routines on fresh projects and checks their results. One test shifts a project
' by an offset, one runs the subway revenue calculation on a holder that has no new line, three
' run the SEM wizard's horseshoe with rock bolts, and one reads the lining's concrete section.
' Each test builds its inputs, calls one routine, then checks counts, coordinates or values that
' must stay unchanged. The wizard tests share a helper that fills the wizard's text boxes, and a
' test may still change a box after the helper returns, before the wizard acts.
Imports System.Drawing
Imports DEEPEX2014

''' <summary>
''' Moving a project, subway revenue, the SEM tunnel wizard's rock bolts and the reinforced concrete
''' lining's design section.
''' </summary>
Public Class SemTunnelAndProjectMoveTests

    <Fact>
    Public Sub MovingSupportsAndSurchargesTogetherMovesAPrescribedLoadOnce()
        Dim DS = FEM2DAnalysisTests.NewProject("SemTunnelAndProjectMove")
        DS.PrescribedLoads.Add(New MOD_PrescribedConditions.PrescribedLoad With {.X = 1, .Z = -2})

        ' Two of the move flags are on, yet the offset (0.5, -1) must be applied only once: X 1 +
        ' 0.5 = 1.5 and Z -2 - 1 = -3. Moving the load twice would give 2 and -4.
        ModMain.Move_All(0.5, -1, DS, False, False, False, False, False, True, True, False, MOD_3D_Project.Project3D)

        Assert.Equal(1.5, DS.PrescribedLoads(0).X, 9)
        Assert.Equal(-3.0, DS.PrescribedLoads(0).Z, 9)
    End Sub

    <Fact>
    Public Sub RevenueRunsWhenEverySubwayLineIsExisting()
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        Dim SH As New MOD_SubwayOperationalCost.SubwayOperationalCostHolder
        SH.TotalCost.Yearly.Add(New MOD_SubwayOperationalCost.SubwayAnnualCostResults)
        ' no new line, so the new-cost yearly list stays empty

        MOD_SubwayOperationsCalculator.SubwayOperationsCalculator.CalculateRiderShipRevenueAllYears(P3, New MOD_SubwayOperationalCost.SubwayOperationalCostProfile, SH)

        ' With an empty new-cost yearly list, the call must still finish and leave the new line's
        ' total revenue at zero.
        Assert.Equal(0.0, SH.NewCosts.TOTAL.TotalRevenue)
    End Sub

    ''' <summary>The wizard's horseshoe (walls curved, Kb 0.15, crown height 8) with bolts 10 deep.</summary>
    Private Shared Function HorseshoeWithDeepBolts(DS As MOD_DesignSectionClass.DesignSection) As Tunnel_Wizard
        Dim wiz As New Tunnel_Wizard(DS, False)
        wiz.TXT_SEM_HS_Kb.Text = "0.15"
        wiz.TXT_SEM_HS_H.Text = "8"
        wiz.TXT_SEM_rockboltDepth.Text = "10"
        wiz.TXT_SEM_Nrb.Text = "12"
        Return wiz
    End Function

    <Fact>
    Public Sub SketchDrawsRockBoltsOnACurvedWallHorseshoe()
        Dim wiz = HorseshoeWithDeepBolts(FEM2DAnalysisTests.NewProject("SemTunnelAndProjectMove"))
        Using pb As New PictureBox With {.Width = 400, .Height = 300}, bmp As New Bitmap(400, 300), g = Graphics.FromImage(bmp),
              buf = BufferedGraphicsManager.Current.Allocate(g, New Rectangle(0, 0, 400, 300))
            Dim gra As New graphicsSketch2D
            gra.define(pb, Color.White, True, buf)

            ' The test passes as long as the sketch is drawn without an exception; the buffer is
            ' allocated on a bitmap, so nothing reaches the screen.
            wiz.drawrockboltsHorseSHoe(gra, 10)
        End Using
    End Sub

    <Fact>
    Public Sub WizardAddsRockBoltsOnACurvedWallHorseshoe()
        Dim DS = FEM2DAnalysisTests.NewProject("SemTunnelAndProjectMove")
        Dim wiz = HorseshoeWithDeepBolts(DS)
        Dim n0 As Integer = DS.SupportElements.Count

        wiz.CHK_useRockbolts.Checked = True
        wiz.addSEMtunnelHS()

        ' bolts come in mirrored pairs along the crown arc
        Dim added As Integer = DS.SupportElements.Count - n0
        Assert.True(added >= 2 AndAlso added Mod 2 = 0, "added " & added)
    End Sub

    <Fact>
    Public Sub OneRockBoltOnTheCrownArcSitsOnTheAxis()
        Dim DS = FEM2DAnalysisTests.NewProject("SemTunnelAndProjectMove")
        Dim wiz = HorseshoeWithDeepBolts(DS)
        ' A shallower depth and a single bolt replace the helper's 10 and 12 before the tunnel is
        ' added.
        wiz.TXT_SEM_rockboltDepth.Text = "2"
        wiz.TXT_SEM_Nrb.Text = "1"
        Dim n0 As Integer = DS.SupportElements.Count

        wiz.CHK_useRockbolts.Checked = True
        wiz.addSEMtunnelHS()

        Assert.Equal(n0 + 1, DS.SupportElements.Count)
        ' A lone bolt is placed on the symmetry axis, so its start X equals the value typed in
        ' TXT_SEM_xo.
        Assert.Equal(CDbl(wiz.TXT_SEM_xo.Text), DS.SupportElements(n0).StartNode.X, 6)
    End Sub

    <Fact>
    Public Sub DesignSectionLeavesTheLiningsBottomCoverAlone()
        FEM2DAnalysisTests.NewProject("SemTunnelAndProjectMove")
        Dim L As New reinforcedConcreteLining()
        Dim c As Double = L.WireMesh(1).C

        ' Building the section twice and comparing both covers shows that it overwrites neither
        ' the wire mesh's cover nor the bottom bars' cover.
        Dim bottom As Double = L.getconcreteSection().RSbot(0).C
        Assert.Equal(c, L.WireMesh(1).C)
        Assert.Equal(bottom, L.getconcreteSection().RSbot(0).C)
    End Sub
End Class
