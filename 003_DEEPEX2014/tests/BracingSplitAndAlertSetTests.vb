' Runs unit checks on four separate pieces of the library, each building its inputs by hand and
' asserting on the result. A bracing line is split at a distance along it. A settlement-damage
' record is put through the Boscardin-Cording category. An alert limit set is queried and then
' written to a temporary file and read back. A building beam is written to a delimited string and
' parsed again.
Imports DEEPEX2014

''' <summary>
''' Splitting a bracing line, the Boscardin-Cording category past the curves, alert sets with total
''' and horizontal limits, and reading a building beam back.
''' </summary>
Public Class BracingSplitAndAlertSetTests

    <Fact>
    Public Sub SplittingABracingLineKeepsEachPointOfBothPieces()
        ' The points sit at 0, 2, 6 and 8, so the cut at 4 falls between existing points; both
        ' expected arrays need the cut point added to each piece.
        Dim BL As New MOD_BracingLine3D.BracingLine3D
        For Each x In {0.0, 2.0, 6.0, 8.0}
            BL.PT.Add(New NODE With {.X = x, .Z = 10})
        Next
        ' cut at 4: the first piece runs 0, 2, 4 and the rest, shifted back by 4, also 0, 2, 4
        Dim parts = BL.SplitBracingLine(4.0)
        Assert.Equal(New Double() {0, 2, 4}, parts(0).PT.Select(Function(p) p.X).ToArray())
        Assert.Equal(New Double() {0, 2, 4}, parts(1).PT.Select(Function(p) p.X).ToArray())
    End Sub

    <Fact>
    Public Sub DistortionPastTheSevereCurveIsSevereEvenWithoutStrain()
        Dim M As New MOD_BuildingDamage.BuildingDamageAssessmentMethods
        Dim methods As New List(Of Integer) From {MOD_BuildingDamage.BuildingDamageAssessmentMethods.DAMAGEMETHOD_BOSCARDIN_CORDING}
        ' With eH at 0, only the distortion values can raise the category above negligible.
        Dim R As New MOD_BuildingDamage.Building_SettlementDamage With {.eH = 0, .Beta = 0.01, .gammaMax = 0.01}
        M.SetDamageCategories(R, New MODprojectInfo.ProjectInformation, methods)
        Assert.Equal(MOD_BuildingDamage.BuildingDamageAssessmentMethods.DAMAGECATEGORY_SEVERE, R.DamageIndex_BoscardinCording)
        ' a small distortion inside every curve stays negligible
        R = New MOD_BuildingDamage.Building_SettlementDamage With {.eH = 0, .Beta = 0.0005, .gammaMax = 0.0005}
        M.SetDamageCategories(R, New MODprojectInfo.ProjectInformation, methods)
        Assert.Equal(MOD_BuildingDamage.BuildingDamageAssessmentMethods.DAMAGECATEGORY_NEGLIGIBLE, R.DamageIndex_BoscardinCording)
    End Sub

    <Fact>
    Public Sub AlertSetUsesItsTotalLimitsAndKeepsHorizontalLimitsThroughItsFile()
        Dim S As New MOD_BuildingClassification.BuildingDamageActionLevelLimitSet(True)
        S.SetAttikoMetroStandardSets(20.0, 1 / 700.0)
        ' LIMITS is zero-based, so index 2 is the level that ReturnAlertMaxLevelTopo reports as 3.
        S.LIMITS(2).TotalDisplacementLimits.IsActive = True
        S.LIMITS(2).TotalDisplacementLimits.SetValues(10, 1000)
        ' These horizontal values differ from the standard set's, so the read-back below shows
        ' they went through the file.
        S.LIMITS(1).HorizontalLimits.IsActive = True
        S.LIMITS(1).HorizontalLimits.SetValues(4, 5)
        ' 6 aside and 8 down: 10 in total reaches the third category's total limit
        Assert.Equal(3, S.ReturnAlertMaxLevelTopo(6.0, 0.0, -8.0))

        Dim f = IO.Path.GetTempFileName()
        Try
            MOD_BuildingClassification.BuildingDamageActionLevelLimitSet.WriteFile(f, "List", New List(Of MOD_BuildingClassification.BuildingDamageActionLevelLimitSet) From {S})
            Dim L As New List(Of MOD_BuildingClassification.BuildingDamageActionLevelLimitSet)
            MOD_BuildingClassification.BuildingDamageActionLevelLimitSet.ReadFile(f, L)
            Assert.True(L(0).LIMITS(1).HorizontalLimits.IsActive)
            Assert.Equal(4.0, L(0).LIMITS(1).HorizontalLimits.ValMin)
            Assert.Equal(5.0, L(0).LIMITS(1).HorizontalLimits.ValMax)
        Finally
            IO.File.Delete(f)
        End Try
    End Sub

    <Fact>
    Public Sub ABuildingBeamReadsBackItsEndCoordinates()
        Dim B As New MOD_Buildings.BuildingBeam With {.X1 = 1, .Y1 = 2, .Z1 = 3, .X2 = 4, .Y2 = 5, .Z2 = 6, .W = 0.3}
        B.Redim_ForStages(0, 0)
        Dim e As String = ""
        ' The writer appends to e with the same separator and value 9.0 that the reader is given
        ' below.
        B.ToString(e, ",", 9.0)
        Dim R As New MOD_Buildings.BuildingBeam
        Dim n As Integer = 0
        R.String_ToBuildingBeam(e, n, ",", 9.0)
        Assert.Equal(4.0, R.X2)
        Assert.Equal(5.0, R.Y2)
        Assert.Equal(6.0, R.Z2)
        ' n ends at the string's length only if the reader consumed every field the writer
        ' produced.
        Assert.Equal(e.Length, n)
    End Sub

End Class
