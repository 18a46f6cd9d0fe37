Imports DEEPEX2014

''' <summary>
''' Design sections of File > New's project: the spring Kp of a stage whose friction angle is given
''' in degrees, the per-stage rows of the soil code table and the progress bar sized to 100.
''' </summary>
Public Class SpringKpAndSoilCodeTableTests

    <Fact>
    Public Sub SpringKpWithTheAngleInDegreesIsScaledByRankineOfThatAngle()
        ' 30 deg given in degrees: the spring Kp 3 is scaled by Kp / Rankine Kp(30 deg) = Kp / 3.
        Dim start As New FormHandlersTests()
        Dim DS = Project3D.DesignSections(0)
        Dim ST = DS.Staging(0).S(0), W = DS.Staging(0).MyWall
        Dim KpL, KpR, KpLs, KpRs As Double, okL, okR As Boolean
        Dim fr = 30.0, frBase = 30.0, Ks = 3.0
        MOD_DesignSections.Determine_KpStage(fr, False, ST, W, KpL, KpR, okL, okR, True, Ks, frBase, MOD_SoilCodes.SoilCodes(0), False)
        Assert.True(okR)
        fr = 30.0 : frBase = 30.0
        MOD_DesignSections.Determine_KpStage(fr, False, ST, W, KpLs, KpRs, okL, okR, True, Ks, frBase, MOD_SoilCodes.SoilCodes(0), True)
        Assert.Equal(Ks * KpR / 3.0, KpRs, 6)
    End Sub

    <Fact>
    Public Sub SoilCodeTableRowsPerStageKeepEachStagesCode()
        ' stage 0 without a soil code (-1, Service), stage 1 with code 0 case 0: one row per stage
        Dim start As New FormHandlersTests()
        Dim DS = Project3D.DesignSections(0)
        While DS.Staging(0).S.Count < 2
            DS.Staging(0).S.Add(New MOD_StageClass.Stage)
        End While
        For Each st In DS.Staging(0).S
            st.UseMultipleCodes = False
            st.SoilCode_Use = False
        Next
        DS.Staging(0).S(1).SoilCode_Use = True
        DS.Staging(0).S(1).SoilCode_Index = 0
        DS.Staging(0).S(1).SoilCode_Case = 0
        Dim S(,) As String = Nothing, code() As Integer = Nothing, cas() As Integer = Nothing, iD() As Integer = Nothing, iSt() As Integer = Nothing
        MOD_DesignSections.GenerateSoilCodeTableAllDesignSections({DS}, S, False, code, cas, iD, iSt)
        Assert.Equal(0, iSt(0))
        Assert.Equal(-1, code(0))
        Assert.Equal(-1, cas(0))
        Assert.Equal(0, code(1))
    End Sub

    <Fact>
    Public Sub ProgressBarSizedTo100StepsByAHundredthOfTheCountedTotal()
        ' a spring analysis counts 8 steps: each is 100 / 8 of the bar
        Dim start As New FormHandlersTests()
        Dim DS = Project3D.DesignSections(0)
        DS.UseConventional = False
        DS.UseSprings = True
        Dim inc As Double, maxV As Integer
        MOD_DesignSections.DetermineProgressBarValue({DS}, 0, inc, maxV, True)
        Assert.Equal(100, maxV)
        Assert.Equal(12.5, inc, 6)
    End Sub

End Class
