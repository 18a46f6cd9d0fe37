' Each test builds one load, stage list or design section on its own, calls a single routine and
' checks one result, so no test depends on another's state or order.
Imports DEEPEX2014

''' <summary>
''' Moment and prescribed loads of a section as the solver input and the stage list use them.
''' </summary>
Public Class ParatieStageLoadTests

    <Fact>
    Public Sub CopiedMomentLoadKeepsItsX()
        Dim L As New MOD_PARATIE.MomentLoad
        ReDim L.IsActive(1), L.IsFavorable(1), L.M(1)
        L.X = 4.5
        L.Z = -2
        Dim L2 As MOD_PARATIE.MomentLoad = Nothing
        L.Copy(L2)
        Assert.Equal(4.5, L2.X)
    End Sub

    <Fact>
    Public Sub StandardizedFactorOfUnfavorablePermanentMomentLoadIsDividedByDriveEarth()
        Dim L As New MOD_PARATIE.MomentLoad
        ReDim L.IsActive(0), L.IsFavorable(0), L.M(0)
        L.IsPerm = True
        L.IsFavorable(0) = False
        Dim C As New MOD_SoilCodes.SoilCodeCase
        C.F_LP = 1.5
        C.F_DriveEarth = 1.25
        ' The expected factor 1.2 is F_LP 1.5 divided by F_DriveEarth 1.25, compared to 10
        ' decimals.
        Assert.Equal(1.2, L.ReturnLoadFactor(0, C, True), 10)
    End Sub

    <Fact>
    Public Sub AddedStageGivesEveryPrescribedLoadAFlag()
        Dim P As New List(Of MOD_PrescribedConditions.PrescribedLoad)
        MOD_PrescribedConditions.PrescribedLoad.Add_PrescribedLoad(P, 10, 0, 0, -2, 0, 1, 0, 2)
        MOD_PrescribedConditions.PrescribedLoad.Add_PrescribedLoad(P, 20, 0, 0, -4, 0, 1, 1, 2)
        MOD_PrescribedConditions.PrescribedLoad.AddStage_PrescribedLoads(P)
        ' Both upper bounds are compared as one array, so a wrong length on either load fails the
        ' test.
        Assert.Equal({3, 3}, {P(0).IsActive.GetUpperBound(0), P(1).IsActive.GetUpperBound(0)})
    End Sub

    <Fact>
    Public Sub OneSlaveSupportActiveInAStageIsASlaveElement()
        Dim DS As New MOD_DesignSectionClass.DesignSection
        Dim R As New MOD_Supports.Support
        ' The support is inactive in stage 0 and active only in stage 1, so one active stage is
        ' enough.
        R.IsSlave = True : R.IsActive = {False, True}
        DS.Supports.Add(R)
        Assert.True(MOD_PARATIE.SlaveElementsExist(DS))
    End Sub
End Class
