Imports DEEPEX2014

''' <summary>
''' The stone column form at stage 0, the steel beam form's rotation, the steel strips form with no
''' strip selected and the steel grid's strength cell, each on a new project made by the start.
''' </summary>
Public Class StoneColumnAndSteelFormTests

    Public Sub New()
        Dim start As New FormHandlersTests()
    End Sub

    <Fact>
    Public Sub StoneColumnAddedAtStageZeroStaysActiveOnOk()
        ' a new column active from stage 0, OK pressed without touching the box: still active
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        Dim N As Integer = DS.GetNumberOfStages()
        Dim SC As New MOD_StoneColumn.StoneColumn
        SC.SetDefault(DS.ProjectInfo.UnitSystem)
        SC.MyZone.ResetActive(N)
        SC.MyZone.SetActive(True, 0, N)
        FormHandlersTests.OpenDialog("FRM_StoneColumn",
            Sub(f) FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk")), SC, DS, 0)
        Assert.True(SC.MyZone.IsActive(0))
    End Sub

    <Fact>
    Public Sub SteelBeamKeepsItsCustomAndVerticalRotationOnOk()
        ' not flat at 45 degrees reopens as custom, at 0 as vertical: OK keeps 45 and 0
        For Each angle In {45.0, 0.0}
            Dim args As Object() = {New MOD_SteelBeams.SteelBeam With {.Rotation = angle}, True, True, True, False}
            FormHandlersTests.OpenDialog("FRM_SteelBeam",
                Sub(f) FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk")), args)
            Dim BM As MOD_SteelBeams.SteelBeam = args(0)
            Assert.False(BM.IsFlat)
            Assert.Equal(angle, BM.Rotation)
        Next
    End Sub

    <Fact>
    Public Sub SteelStripFieldLeftWithNoStripSelectedIsIgnored()
        ' one strip, an initial index out of range: no row selected; leaving b or St does not throw
        MOD_3D_Project.Project3D.SteelStrips.Clear()
        MOD_3D_Project.Project3D.SteelStrips.Add(New MOD_Geogrids.SteelStrip)
        Try
            FormHandlersTests.OpenDialog("FRM_Steelgrids",
                Sub(f)
                    Assert.Equal(-1, CType(FormHandlersTests.M(f, "LST_Geosynthetics"), ListBox).SelectedIndex)
                    Assert.True(FormHandlersTests.Enter(FormHandlersTests.M(f, "Txt_b"), "2"))
                    Assert.True(FormHandlersTests.Enter(FormHandlersTests.M(f, "TXT_St"), "3"))
                End Sub, 0, 0, 5)
        Finally
            MOD_3D_Project.Project3D.SteelStrips.Clear()
        End Try
    End Sub

    <Fact>
    Public Sub SteelGridShowsTheStrengthValue()
        ' the strength cell holds Ft(0), a number, not the array of strengths per thickness
        FormHandlersTests.OpenDialog("FRM_StructuralMaterials",
            Sub(f)
                Dim cell = CType(FormHandlersTests.M(f, "DGR_Steel"), DataGridView).Item(1, 0).Value
                Assert.Equal(CDbl(FormHandlersTests.M(f, "Msteel")(0).Ft(0)), Assert.IsType(Of Double)(cell))
            End Sub, 0, 0, False, True)
    End Sub
End Class
