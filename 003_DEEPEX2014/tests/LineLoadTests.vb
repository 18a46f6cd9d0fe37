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
