Imports DEEPEX2014

''' <summary>
''' The wall section copy's stiffness ratios and the secant pile arching check's geometry and
''' report, each run on plain input through the program's own routines.
''' </summary>
Public Class WallCopyAndSecantArchingTests

    <Fact>
    Public Sub CopiedWallSectionKeepsItsOwnI2Ratio()
        ' source wall with I2 ratio 7 and I12 ratio 3: the copy has I2 ratio 7 (it was 3, the I12 ratio)
        Dim W1 As New MOD_Walls.Wall
        W1.FEM3D_RATIOI2 = 7
        W1.FEM3D_RATIOI12 = 3
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        W1.Diaphragm = {New MOD_ConcreteSections.ConcreteSection(0)}
        Dim W2 As MOD_Walls.Wall = Nothing
        MOD_Walls.CopyWallSection(W1, W2, True)
        Assert.Equal(7.0, W2.FEM3D_RATIOI2)
        Assert.Equal(3.0, W2.FEM3D_RATIOI12)
    End Sub

    Private Shared Function ArchingReport() As String
        ' reinforced secant piles, diameter 0.8 m at 1.0 m spacing, metric (kN, cm: ConvDX 0.01),
        ' no stages, the report written to a scratch file
        Dim MyW As New MOD_Walls.Wall
        MyW.UseReinforcement = True
        MyW.W = 0.8 : MyW.S = 1.0 : MyW.Fc = 30
        Dim DS As New MOD_DesignSectionClass.DesignSection
        MODprojectInfo.ResetProjectInfo(DS.ProjectInfo, 2)
        DS.Staging.Add(New MOD_StageHolders.StageHolder)
        MOD_UnitConversions.SetNewUnitConversions(MOD_UnitConversions.UnitConvert)
        MOD_ConcreteCode.SetDefaultConcreteCodes()
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        ReDim P3.Concrete(0)
        P3.Concrete(0).Fc = 30
        Dim path As String = IO.Path.GetTempFileName()
        Dim SW As New MOD_ScratchWriter.ScratchWriter(FreeFile()) With {.DestinationFile = path}
        Try
            SW.StartFile()
            MOD_Walls.SecantPile_Wall_CheckArching(MyW, DS, New MOD_WallResults.WallResults, SW, P3, 0)
            SW.CloseFile()
            Return IO.File.ReadAllText(path)
        Finally
            IO.File.Delete(path)
        End Try
    End Function

    <Fact>
    Public Sub ReinforcedSecantPileArchStartsAtThePileIntersection()
        ' intersection angle acos(0.5/0.8) = 51.3 deg: y1 = -0.4 sin(a) = -0.312 m
        ' (it was -0.003, the diameter in m converted again from cm)
        Dim r As String = ArchingReport()
        Assert.Contains("y1= - radius sin(alpha) = -0.312m", r)
    End Sub

    <Fact>
    Public Sub ArchingReportWritesEachOutsideRadiusOnItsOwnLine()
        ' Ro.1 once; Ro.2 and Ro each on a line of their own
        ' (Ro.1 was written twice, with Ro.2 and Ro run on after it)
        Dim lines = ArchingReport().Split({vbCrLf, vbLf}, StringSplitOptions.None)
        Assert.Single(lines, Function(l) l.Contains("Ro.1 ="))
        Assert.Single(lines, Function(l) l.TrimStart().StartsWith("Outside arch radius from pile intersects Ro.2"))
        Assert.Single(lines, Function(l) l.TrimStart().StartsWith("Outside radius determined as Ro = Min"))
    End Sub
End Class
