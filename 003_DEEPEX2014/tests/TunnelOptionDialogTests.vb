' Each test opens a tunnel dialog through the FormHandlersTests helpers, types a bad value,
' presses OK and then checks that nothing wrong was accepted. Depending on the test, that means
' the form is still visible, the edited object is unchanged, or the project options hold their
' reset defaults.
Imports DEEPEX2014

''' <summary>
''' Tunnel dialogs whose OK with a bad number crashed after closing, and the tunnel analysis boxes
''' whose reset value was stored a hundred times too small.
''' </summary>
Public Class TunnelOptionDialogTests

    <Fact>
    Public Sub TunnelDataOptionsOkWithTextKeepsTheDialogOpen()
        ' The helper instance is created before OpenDialog so that the shared project state is set
        ' up before the dialog reads from it.
        Dim start As New FormHandlersTests()
        FormHandlersTests.OpenDialog("FRM_TunnelDataOptions",
            Sub(f)
                FormHandlersTests.M(f, "TXT_MinOffset").Text = "abc"
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
                ' A form that is still visible after OK shows that the bad entry was refused
                ' rather than the form closing.
                Assert.True(CType(f, Form).Visible)
            End Sub, MOD_3D_Project.Project3D.TunnelData)
    End Sub

    <Fact>
    Public Sub TunnelCostOkWithAnEmptyFactorKeepsTheDialogOpen()
        Dim start As New FormHandlersTests()
        FormHandlersTests.OpenDialog("FRM_TunnelCostEstimation",
            Sub(f)
                FormHandlersTests.M(f, "TXT_CostGEO").Text = ""
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
                Assert.True(CType(f, Form).Visible)
            End Sub, MOD_3D_Project.Project3D.TunnelCostOptions)
    End Sub

    <Fact>
    Public Sub TunnelInstallTemplateOkWithTextLeavesTheTemplateAsItWas()
        Dim start As New FormHandlersTests()
        ' The template is passed to the dialog, so a name of B here would show that OK wrote part
        ' of the edit despite the bad segment count.
        Dim T As New TunnelInstallTemplate(True) With {.Name = "A"}
        FormHandlersTests.OpenDialog("FRM_TunnelInstallTemplate",
            Sub(f)
                FormHandlersTests.M(f, "TXT_NAME").Text = "B"
                FormHandlersTests.M(f, "TXT_TBM_SEGMENTS").Text = "abc"
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
            End Sub, T)
        Assert.Equal("A", T.Name)
    End Sub

    <Fact>
    Public Sub TunnelAnalysisResetValuesAreStoredAsTheDefaults()
        Dim start As New FormHandlersTests()
        ' O is read before the dialog opens, so the asserts only pass if the dialog writes into
        ' this same options object.
        Dim O = MOD_3D_Project.Project3D.DesignSections(ModMain.nDesignSection).NLtunnelOptions
        FormHandlersTests.OpenDialog("FRM_TunnelAnalysisOpts",
            Sub(f)
                FormHandlersTests.Enter(FormHandlersTests.M(f, "TXT_tensionPerc"), "-5")
                FormHandlersTests.Enter(FormHandlersTests.M(f, "TXT_tangFactor"), "abc")
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
            End Sub)
        ' Both refused entries must leave the defaults 0.1 and 0.333, compared to six decimal
        ' places.
        Assert.Equal(0.1, O.TensionStrengthPercentage, 6)
        Assert.Equal(0.333, O.TangentSpringFactor, 6)
    End Sub

End Class
