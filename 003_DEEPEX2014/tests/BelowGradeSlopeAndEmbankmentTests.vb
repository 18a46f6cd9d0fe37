Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' A below-grade slope form on a third wall, the adaptive pressure ratio left non-numeric and an
''' embankment point typed as text, each on a new project made by the program's start
''' (FormHandlersTests).
''' </summary>
Public Class BelowGradeSlopeAndEmbankmentTests
    Private Const BF As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    Public Sub New()
        Dim start As New FormHandlersTests
    End Sub

    <Fact>
    Public Sub SlopesFormOnTheThirdWallShowsAndKeepsThatWallsValues()
        ' walls with starting pressures 10, 20 and 30, the form opened on wall 2 and OK pressed: it
        ' shows 30 and wall 2 keeps 30 (it showed wall 0's 10 and wrote it into wall 2)
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        DS.UseRightWall = True
        While DS.Staging.Count < 3
            DS.Staging.Add(DS.Staging(0).Clone())
        End While
        For w = 0 To 2
            DS.Staging(w).S(0).Drive_ActiveSlopeSettingsBelowGrade.PressureStart = 10 * (w + 1)
        Next
        Dim shown As String = Nothing
        FormHandlersTests.OpenDialog("FRM_Drive_UserSlopesBelowGrade",
            Sub(f)
                shown = FormHandlersTests.M(f, "TXT_Po").Text
                f.GetType.GetMethod("BTNOk_Click", BF).Invoke(f, {Nothing, EventArgs.Empty})
            End Sub, 0, 0, 2)
        Assert.Equal("30", shown)
        Assert.Equal(30.0, CDbl(DS.Staging(2).S(0).Drive_ActiveSlopeSettingsBelowGrade.PressureStart))
        Assert.Equal(10.0, CDbl(DS.Staging(0).S(0).Drive_ActiveSlopeSettingsBelowGrade.PressureStart))
    End Sub

    <Fact>
    Public Sub NonNumericRatioIsRefusedAtOkAndChangesNoStage()
        ' the adaptive item picked with ratio "abc" and OK pressed: the form stays open and no stage
        ' changes (the conversion threw after the dialog, with earlier stages already written)
        Dim ST = MOD_3D_Project.Project3D.DesignSections(0).Staging(0).S(0)
        Dim method = ST.Drive_PressureMethod
        Dim ratio = ST.Drive_KaKoRat
        Dim stillShown As Boolean
        FormHandlersTests.OpenDialog("FRM_EAB_METHODS",
            Sub(f)
                FormHandlersTests.M(f, "ComboBox1").SelectedIndex = 1
                FormHandlersTests.M(f, "TXT_RatKaKo").Text = "abc"
                f.GetType.GetMethod("BTNOk_Click", BF).Invoke(f, {Nothing, EventArgs.Empty})
                stillShown = f.Visible
            End Sub, 0, 0, 0)
        Assert.True(stillShown)
        Assert.Equal(method, ST.Drive_PressureMethod)
        Assert.Equal(ratio, ST.Drive_KaKoRat)
    End Sub

    <Fact>
    Public Sub EmbankmentPointTypedAsTextKeepsItsValue()
        ' X typed as "abc" and the cell left: the cell gets its 5 back; "7.5" is then taken (the
        ' conversion threw out of the grid's handler)
        Dim o As New MOD_UtilityLines.UtilityNetwork(False)
        Dim seg As New MOD_UtilityLines.ItemLineSegment(False)
        Dim p As New MOD_UtilityLines.ItemLinePoint(False)
        p.N1.x = 5
        seg.Items.Add(p)
        o.Items.Add(seg)
        FormHandlersTests.OpenDialog("FRM_Embankment3D",
            Sub(f)
                Dim g As DataGridView = FormHandlersTests.M(f, "DGV")
                Dim leave = Sub() GetType(DataGridView).GetMethod("OnCellValidated", BF).Invoke(g, {New DataGridViewCellEventArgs(1, 0)})
                g.Item(1, 0).Value = "abc"
                leave()
                Assert.Equal(5.0, CDbl(g.Item(1, 0).Value))
                g.Item(1, 0).Value = "7.5"
                leave()
                Assert.Equal(7.5, CType(FormHandlersTests.M(f, "u"), MOD_UtilityLines.UtilityNetwork).Items(0).Items(0).N1.x, 9)
            End Sub, o)
    End Sub

    <Fact>
    Public Sub EmbankmentSectionPickedIsTheOneKept()
        ' line on section E1, section E2 picked and OK pressed: the line the caller gets is on E2
        Dim T = MOD_3D_Project.Project3D.EmbankmentTemplates
        Dim E1 As New MOD_EmbankmentTemplate.EmbankmentTemplate With {.NAME = "E1", .TAG = "E1"}
        Dim E2 As New MOD_EmbankmentTemplate.EmbankmentTemplate With {.NAME = "E2", .TAG = "E2"}
        T.AddRange({E1, E2})
        Dim o As New MOD_UtilityLines.UtilityNetwork(False)
        o.Items.Add(New MOD_UtilityLines.ItemLineSegment(False) With {.SECTION_TAG = "E1"})
        Dim args As Object() = {o}
        Try
            FormHandlersTests.OpenDialog("FRM_Embankment3D",
                Sub(f)
                    FormHandlersTests.M(f, "CBX_SECTION").SelectedIndex = 1
                    FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
                End Sub, args)
        Finally
            T.Remove(E1)
            T.Remove(E2)
        End Try
        Assert.Equal("E2", CType(args(0), MOD_UtilityLines.UtilityNetwork).Items(0).SECTION_TAG)
    End Sub

End Class
