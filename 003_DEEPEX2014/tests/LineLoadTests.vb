Imports DEEPEX2014

''' <summary>
''' Line loads of a section and linear loads of the 3D model: copies, stage lists and units.
''' </summary>
Public Class LineLoadTests

    <Fact>
    Public Sub CopiedLineLoadKeepsItsCutOffAboveElevation()
        Dim L As New MOD_LineLoads.LineLoad
        ReDim L.IsActive(1), L.Z(1), L.Px(1), L.Pz(1)
        L.CutOffAboveElevation = True
        Dim L2 As MOD_LineLoads.LineLoad = Nothing
        L.Copy(L2, False)
        Assert.True(L2.CutOffAboveElevation)
    End Sub

    <Fact>
    Public Sub LinearLoadWithoutStagesIsFilledForTheStages()
        ' as read from a file with no stage nodes, then adjusted for a 3-stage model
        Dim L As New MOD_LineLoading.LinearLoad
        L.Load.Clear()
        L.IsSameAllStages = False
        L.AdjustForNumberOfStages(2)
        Assert.Equal(3, L.Load.Count)
    End Sub

    <Fact>
    Public Sub ReportedPressureUsesTheEquationApplied()
        ' a surface line load Pz 10, 3 from the wall, a point 4 below it, wall height 10 (m 0.3, n 0.4):
        ' equation 3 (DB33) applies 4 x 10 x 0.09 x 0.4 / (pi x 10 x 0.25^2) = 0.7334, and the report
        ' now gives it (it gave 0); equation 4 is applied as Terzaghi (2) and now reported so (it was
        ' reported from Boussinesq, 0.3667)
        Dim MyI As New MODprojectInfo.ProjectInformation
        Dim d As Double = 0.0
        Dim Applied = Function(eq As Integer) MOD_DeepCalculator.SH_LineLoad(0.0, 10.0, 0.3, 4.0, 3.0, True, d, 10.0, False, eq, MyI)
        Dim Reported = Function(eq As Integer) MOD_DeepCalculator.SH_LineLoad(0.0, 10.0, 0.3, 4.0, 3.0, True, d, 10.0, False, eq, New MOD_XmlResults.MyXML_Result, MyI)
        Assert.Equal(1.44 / (Math.PI * 0.625), Applied(3), 9)
        Assert.Equal(Applied(3), Reported(3), 9)
        Assert.Equal(Applied(2), Applied(4), 9)
        Assert.Equal(Reported(2), Reported(4), 9)
    End Sub

    <Fact>
    Public Sub LinearLoadElevationsFollowTheLengthUnit()
        Dim L As New MOD_LineLoading.LinearLoad
        L.z1 = -2
        L.z2 = -4
        Dim U As New ModMain.UnitConversion
        U.L = 3.28
        U.S = 1
        L.ModifyUnits(U, False)
        Assert.Equal({-6.56, -13.12}, {L.z1, L.z2})
    End Sub
End Class
