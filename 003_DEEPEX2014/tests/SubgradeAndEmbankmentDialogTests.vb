Imports DEEPEX2014

''' <summary>
''' The subgrade modulus estimate and what the embankment template and the extruded structure
''' dialogs keep on OK, each opened as its caller opens it.
''' </summary>
Public Class SubgradeAndEmbankmentDialogTests
    ''' <summary>A new project made by the program's start, as the forms' handler tests make it.</summary>
    Public Sub New()
        Dim start As New FormHandlersTests()
    End Sub

    <Fact>
    Public Sub SubgradeModulusEstimateDividesByTheDisplacementInMetres()
        ' SI units, friction angle 30, no cohesion, reference displacement 1 cm:
        ' (0.2 * 30^2 - 30 + 0) / 0.01 = 15000 (it was 150, divided by the untouched 1)
        MOD_3D_Project.Project3D.GeneralInfo.UnitSystem = 2
        Dim form As FRM_EstimateSubgradeModulus = Nothing
        FormHandlersTests.OpenDialog("FRM_EstimateSubgradeModulus",
            Sub(f)
                form = f
                CType(FormHandlersTests.M(f, "TXT_vb"), TextBox).Text = "1"
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTN_EST"))
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTN_Accept"))
            End Sub, 30.0, 0.0)
        Assert.True(form.GetVals)
        Assert.Equal(15000, form.mVal, 6)
    End Sub

    <Fact>
    Public Sub SubgradeModulusAcceptWithEmptyResultReturnsNoValue()
        ' the user clears the result box and presses Accept: the dialog returns no value
        ' (it threw on the conversion of the empty box)
        Dim form As FRM_EstimateSubgradeModulus = Nothing
        FormHandlersTests.OpenDialog("FRM_EstimateSubgradeModulus",
            Sub(f)
                form = f
                CType(FormHandlersTests.M(f, "TXT_m"), TextBox).Text = ""
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTN_Accept"))
            End Sub, 30.0, 0.0)
        Assert.False(form.GetVals)
        Assert.Equal(-1, form.mVal)
    End Sub

    <Fact>
    Public Sub EmbankmentStoneColumnSpacingIsKeptOnOk()
        ' the user changes only the stone column spacing to 5 (it stayed as the template had it)
        Dim args As Object() = {New MOD_EmbankmentTemplate.EmbankmentTemplate, True}
        FormHandlersTests.OpenDialog("FRM_EmbankmentTemplate",
            Sub(f)
                CType(FormHandlersTests.M(f, "TXT_STC_SPACEH"), TextBox).Text = "5"
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
            End Sub, args)
        Assert.Equal(5.0, CType(args(0), MOD_EmbankmentTemplate.EmbankmentTemplate).STONEC_SPACING)
    End Sub

    <Fact>
    Public Sub ExtrudedStructureTypedScoresAreKeptOnOk()
        ' the user types an overall score of 3.5 and an initial damage score of 1.5 and presses OK
        ' without the edit or limits buttons (both were lost)
        Dim args As Object() = {New MOD_ExtrudedStructure.ExtrudedStructure With {.BaseEL = 0, .TopEL = 30}, 0}
        FormHandlersTests.OpenDialog("FRM_ExtrudedStructure",
            Sub(f)
                CType(FormHandlersTests.M(f, "TXT_OverallScore"), TextBox).Text = "3.5"
                CType(FormHandlersTests.M(f, "TXT_InitialScore"), TextBox).Text = "1.5"
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
            End Sub, args)
        Dim E = CType(args(0), MOD_ExtrudedStructure.ExtrudedStructure)
        Assert.Equal(3.5, E.CategoryScore.OverallScore)
        Assert.Equal(1.5, E.CategoryScore.InitialDamageScore)
    End Sub
End Class
