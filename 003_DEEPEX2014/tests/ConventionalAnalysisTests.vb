Imports DEEPEX2014

''' <summary>
''' The conventional (limit-equilibrium) analysis of File > New's project as Calc All runs it
''' (DeepCalculator.CalculateALLnew), with the wall installed in the first stage and the loads and
''' methods a user picks; checked against the hand formulas.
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
End Class
