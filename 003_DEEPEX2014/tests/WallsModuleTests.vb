Imports DEEPEX2014

''' <summary>
''' Wall section routines of MOD_Walls: stiffness and capacity formulas, unbraced lengths, the
''' sheet pile optimiser, T-section bars and the old-version wall record.
''' </summary>
Public Class WallsModuleTests

    <Fact>
    Public Sub CorrugatedHoopBucklingUsesTheTensileStrengthInTheParabola()
        ' AASHTO: fc = Fu - Fu^2/(48E) (k S/r)^2 below (r/k) sqrt(24E/Fu); E 29000, fy 33, Fu 45,
        ' k 0.22 (corrugation over 15 degrees), S = 2 x 250 = 500, r = 1: 45 - 17.60 = 27.40
        Dim MyI As New MODprojectInfo.ProjectInformation With {.ConvLD = 1, .ConvFY = 1}
        Dim Fc As Double = MOD_Walls.Hoop_BucklingLoadAASHTO(29000, 1, 250, MyI, 30, 33, 1, 45)
        Assert.Equal(45 - 45 ^ 2 / (48 * 29000) * (0.22 * 500) ^ 2, Fc, 9)
    End Sub

    <Fact>
    Public Sub CrackedSecantInertiaTakesTheSteelAtItsSquaredDistance()
        ' web as wide as the flange (cw = 0): 10 x^2 + 20 x - 100 = 0, x = sqrt(11) - 1;
        ' Icr = Ixx + Ast (D/2 - x)^2 + Beff x^3/3
        Dim x As Double = Math.Sqrt(11) - 1
        Dim Icr As Double = MOD_Walls.ICrack_SecantWall(100, 10, 1, 1, 50, 5, 1, 29000, 2900)
        Assert.Equal(50 + 5 * (5 - x) ^ 2 + 100 * x ^ 3 / 3, Icr, 9)
    End Sub

    <Fact>
    Public Sub SecantPileElementAddsToTheBaseWallStiffness()
        ' base EI 100 at every node; a double channel secant element (E 2, Ixx 10) over nodes 2-4
        ' with the add flag gives 120 there and leaves the other nodes alone
        Dim W As New MOD_WallResults.WallResults
        W.RedimWallResults(0, 6)
        For i = 0 To 6
            W.EI(i, 0) = 100
        Next
        Dim Sec As New MOD_Walls.Wall With {.WallType = 2, .UseReinforcement = False, .Esteel = 2}
        Sec.Beam.Type = 1 : Sec.Beam.Ixx = 10
        Dim M(6) As Double
        MOD_Walls.SetUpSecantPileEI(W, 0, M, 2, 4, 1, New MODprojectInfo.ProjectInformation, Sec, Nothing, True)
        Assert.Equal({100.0, 100.0, 120.0, 120.0, 120.0, 100.0, 100.0}, Enumerable.Range(0, 7).Select(Function(i) W.EI(i, 0)).ToArray())
    End Sub

    <Fact>
    Public Sub SheetPlasticModulusIsScaledBySpacing()
        ' spacing 2: the equivalent beam doubles Sxx and the plastic modulus alike, whether the
        ' catalogue gives Zxx or it is computed from the sheet
        Dim MyI As New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 1)
        Dim Sh As New MOD_SheetPiles.SheetPile With {.A = 10, .b = 24, .h = 15, .Tf = 0.5, .Tw = 0.5, .Ixx = 250, .Sxx = 33, .Zxx = 40, .Shape = "Z", .Alpha = 55}
        Assert.Equal(80.0, MOD_Walls.ReturnEquivalentBeamFromSheetPile(Sh, 29000, 50, 2, MyI, True).Zxx, 9)
        Sh.Zxx = 0
        Assert.Equal(2 * MOD_SheetPiles.SheetPilePlasticSectionModulus(Sh, MyI), MOD_Walls.ReturnEquivalentBeamFromSheetPile(Sh, 29000, 50, 2, MyI, True).Zxx, 9)
    End Sub

    <Fact>
    Public Sub ContinuousWallNodesBelowExcavationAllGetTheirLengths()
        ' 11 nodes (EL 0 to -10), a support at -2, excavation at node 5: every node below it gets
        ' Lux 1 and Lb LbBelowExcavation, not only the last one
        Dim W As New MOD_WallResults.WallResults
        W.RES.RedimResults(0, 10)
        For i = 0 To 10
            W.RES.EL(i) = -i
        Next
        W.RES.iExc(0) = 5
        Dim SP As New List(Of MOD_Supports.Support) From {New MOD_Supports.Support With {.Z = -2, .IsActive = {True}}}
        Dim ST As New MOD_StageClass.Stage With {.SurfaceL = {New ModMain.Dpoint With {.Y = 0}}, .SurfaceR = {New ModMain.Dpoint With {.Y = -5}}}
        Dim U As New MOD_Walls.WallUnbracedLengthTemporary
        U.SetFromWallResultsContinuousWall(W.RES, SP, 0, 0, ST, 0.5, 0.01)
        Assert.Equal({1.0, 1.0, 1.0, 1.0, 1.0}, U.Lux.Skip(6).ToArray())
        Assert.Equal({0.5, 0.5, 0.5, 0.5, 0.5}, U.Lb.Skip(6).ToArray())
    End Sub

    <Fact>
    Public Sub SheetPileOptimiserTriesTheLastSheetOfTheList()
        ' a weak sheet first and a strong one last: only the last passes, and it must be found
        Dim C() As MOD_SteelCodes.Steel_Code = Nothing
        MOD_SteelCodes.Set_SteelDesign_Codes(C)
        Dim MyI As New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 1)
        Dim Sheets As New List(Of MOD_SheetPiles.SheetPile) From {
            New MOD_SheetPiles.SheetPile With {.Designation = "WEAK", .Manufacturer = "M", .A = 1, .b = 24, .h = 5, .Tf = 0.1, .Tw = 0.1, .Ixx = 2, .Sxx = 1, .W = 5},
            New MOD_SheetPiles.SheetPile With {.Designation = "STRONG", .Manufacturer = "M", .A = 30, .b = 24, .h = 20, .Tf = 0.8, .Tw = 0.8, .Ixx = 5000, .Sxx = 500, .W = 90}}
        Dim Wsec As New MOD_Walls.Wall With {.Esteel = 29000, .FySteel = 50, .S = 1}
        Dim Sh As New MOD_SheetPiles.SheetPile With {.Designation = "WEAK", .Manufacturer = "M"}
        Dim L As New MOD_Loads.BeamLoad With {.Mx = 20}
        Dim B As New MOD_SteelBeams.Beam_Check With {.Lx = 1, .Kx = 1, .Ky = 1, .Cb = 1, .CmX = 1, .CmY = 1}
        Dim Log As String = ""
        Assert.True(MOD_Walls.Optimize_Sheet_Pile(Wsec, Sh, L, B, Log, C(0), False, 1, 0, MyI, Sheets))
        Assert.Equal("STRONG", Sh.Designation)
    End Sub

    <Fact>
    Public Sub InvertedTSectionAddsNoSecondWebLayerOverSeveralTopLayers()
        ' web on top with two bar layers, one flange layer below: the second web layer option
        ' adds nothing, so 3 layers remain
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        Dim SL As New MOD_ConcreteSections.ConcreteSection
        SL.H = 40 : SL.Tw = 12 : SL.Bf = 30 : SL.Tf = 8
        SL.RStop = {New MOD_ConcreteSections.ReinforcementSet With {.C = 2, .N = 2}, New MOD_ConcreteSections.ReinforcementSet With {.C = 5, .N = 2}}
        SL.RSbot = {New MOD_ConcreteSections.ReinforcementSet With {.C = 2, .N = 4}}
        SL.Tsection_UseWeb2ndLayer = True
        MOD_Walls.ConcreteInvertedTsection_DetermineUserBarsFromWall(SL)
        Assert.Equal(3, SL.UserRebars.Count)
    End Sub

    <Fact>
    Public Sub OldVersionWallRecordKeepsItsSlab()
        ' a save in format 8.1 (one slab, no count line) writes the wall's own slab and keeps it
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        Dim Slab As New MOD_ConcreteSections.ConcreteSection With {.Name = "SLAB A"}
        Dim W As New MOD_Walls.Wall With {.Name = "W1", .Diaphragm = {Slab}}
        Dim e As String = ""
        MOD_Walls.WallToString(e, W, "~", 8.1, New MOD_WallTemplate.WallInstance, Nothing)
        Assert.Same(Slab, W.Diaphragm(0))
        Assert.Contains("SLAB A", e)
    End Sub

End Class
