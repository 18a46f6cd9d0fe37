Imports DEEPEX2014
Imports DEEPEX2014.MOD_UtilityDamageClassification

''' <summary>
''' The flat-roofed horseshoe the tunnel dialog builds on OK, the load combination boxes read back
''' into the case, the joint rotation unit switch, and the utility section showing the last HDPE
''' material.
''' </summary>
Public Class TunnelAndUtilityDialogTests

    <Fact>
    Public Sub TunnelDialogOkGivesAFlatRoofedHorseshoeAFiniteOutline()
        Dim start As New FormHandlersTests()
        Dim L As New List(Of MOD_Tunnels.TunnelSection) From {
            New MOD_Tunnels.TunnelSection(False) With {.SHAPE_TYPE = MOD_Tunnels.TunnelSection.SHAPE_HORSESHOE, .Name = "T", .b = 6, .H = 1, .r = 1}}
        Dim render As Timer = Nothing
        FormHandlersTests.OpenDialog("FRM_TunnelSec",
            Sub(f)
                ' the wall and crown heights typed in the boxes beside their labels
                Dim beside = Function(label As String) CType(FormHandlersTests.M(f, label), Control).Parent.Controls.OfType(Of TextBox)().Single()
                FormHandlersTests.Enter(beside("Label46"), "4")
                FormHandlersTests.Enter(beside("Label44"), "0")
                ' one tick draws the lining along the flat roof
                render = CType(FormHandlersTests.M(f, "RenderTimer"), Timer)
                f.GetType.GetMethod("RenderTimer_Tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {render, EventArgs.Empty})
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
            End Sub, L, -1)
        ' closing the dialog stops its render timer, which would otherwise draw on the disposed form
        Assert.False(render.Enabled)
        Assert.Equal({4.0, 0.0}, {L(0).H, L(0).r})
        For Each n In L(0).GenericSection.ControlableSegmentsEx(0).actualsegment.n
            Assert.False(Double.IsNaN(n.y) Or Double.IsInfinity(n.x) Or Double.IsInfinity(n.y))
            Assert.InRange(n.y, 0, 4)
        Next
        ' the lining region a tunnel instance gets from the section, the flat roof included
        Dim fx As New List(Of Double), fy As New List(Of Double)
        L(0).GenericSection.getexSegmentIds(0, 0, 0, 0, fx, fy)
        Assert.DoesNotContain(fx.Concat(fy), Function(v) Double.IsNaN(v) Or Double.IsInfinity(v))
    End Sub

    <Fact>
    Public Sub LoadCombinationOkStoresTheEditedSlopeMinimumAndRecommendations()
        Dim start As New FormHandlersTests()
        Dim s As New MOD_SoilCodes.SoilCodeCase
        Dim want As Boolean = Not s.HasFSrecommendations
        FormHandlersTests.OpenDialog("FRM_UserLoadComb",
            Sub(f)
                FormHandlersTests.M(f, "TXT_FS_SlopeMinRequired_2Temporary").Text = "1.7"
                CType(FormHandlersTests.M(f, "CHK_HasFSrecommendations"), CheckBox).Checked = want
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
            End Sub, s)
        Assert.Equal(1.7, s.FS_SlopeMinRequired_2Temporary)
        Assert.Equal(want, s.HasFSrecommendations)
    End Sub

    <Fact>
    Public Sub LoadCombinationShowsAndStoresTheConventionalGlobalMultiplier()
        ' a case using the global multiplier in conventional analysis opens with its box ticked and
        ' its factor shown; unticked and confirmed, the case no longer uses it
        Dim start As New FormHandlersTests()
        Dim s As New MOD_SoilCodes.SoilCodeCase With {.UseGlobalMultiplierInLEM = True, .FS_EffectActionsLEM = 1.35}
        FormHandlersTests.OpenDialog("FRM_UserLoadComb",
            Sub(f)
                Dim chk = CType(FormHandlersTests.M(f, "CHK_UseGlobalMultLEM"), CheckBox)
                Assert.True(chk.Checked)
                Assert.True(CType(FormHandlersTests.M(f, "PAN_FS_EffectActionsLEM"), Control).Visible)
                chk.Checked = False
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
            End Sub, s)
        Assert.False(s.UseGlobalMultiplierInLEM)
        Assert.Equal(1.35, s.FS_EffectActionsLEM)
    End Sub

    <Fact>
    Public Sub JointRotationKeepsItsValueWhenTheUnitIsSwitched()
        Dim start As New FormHandlersTests()
        Dim UD As New UtilityDamageClassification(False)
        Dim P As New UtilityDamageProfile
        P.Sets.Add(New UtilityDamageProfileSet With {.CAT = 1})
        P.Sets(0).JointRotation.ValMax = 0.02
        UD.PROFS.Add(P)
        Dim a As Object() = {UD}
        FormHandlersTests.OpenDialog("FRM_UtilityDamageClassification",
            Sub(f)
                CType(FormHandlersTests.M(f, "CHK_DEG"), CheckBox).Checked = False
                FormHandlersTests.Enter(FormHandlersTests.M(f, "DGV"), "")
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
            End Sub, a)
        Assert.Equal(0.02, CType(a(0), UtilityDamageClassification).PROFS(0).Sets(0).JointRotation.ValMax, 5)
    End Sub

    <Fact>
    Public Sub UtilitySectionOpensOnTheLastHdpeMaterial()
        Dim start As New FormHandlersTests()
        Dim M = MOD_3D_Project.Project3D.HPDE_Materials
        If M.Count = 0 Then M.Add(New MOD_HDPE_MATERIALS.HDPE_Material With {.NAME = "PE", .TAG = "PE1"})
        Dim L As New List(Of MOD_UtilitySection.UtilitySection) From {
            New MOD_UtilitySection.UtilitySection(False) With {.TYPE = 1, .MATERIAL_NAME = M.Last.TAG}}
        L(0).BM.Name = "Pipe"
        FormHandlersTests.OpenDialog("FRM_UtilitySections",
            Sub(f)
                Assert.Equal(M.Last.NAME, CType(FormHandlersTests.M(f, "CBX_HDPE_MAT"), ComboBox).Text)
                Assert.True(CType(FormHandlersTests.M(f, "PAN_HDPE"), Control).Visible)
            End Sub, L)
    End Sub
End Class
