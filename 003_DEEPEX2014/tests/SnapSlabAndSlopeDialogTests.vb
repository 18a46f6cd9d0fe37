Imports DEEPEX2014

''' <summary>
''' The snap box's sign check, the slab section editor after a delete and the slope search's 3D
''' Yplus box, each dialog opened as its caller opens it.
''' </summary>
Public Class SnapSlabAndSlopeDialogTests
    ''' <summary>A new project made by the program's start, as the forms' handler tests make it.</summary>
    Public Sub New()
        Dim start As New FormHandlersTests()
    End Sub

    <Fact>
    Public Sub SnapRejectsANegativeFraction()
        ' -0.4 was rounded to 0 before the sign test and passed
        Dim passed As Boolean = True
        FormHandlersTests.OpenDialog("FRM_Snap",
            Sub(f) passed = FormHandlersTests.Enter(FormHandlersTests.M(f, "TXT_Snap"), "-0.4"), 1.0)
        Assert.False(passed)
    End Sub

    Private Shared Sub SlabSections(ParamArray names As String())
        MOD_ConcreteElements.Sections_Slabs = names.Select(Function(n) New MOD_RC_Slab.Slab_Section With {.Name = n}).ToArray()
    End Sub

    <Fact>
    Public Sub SlabSectionOkAfterADeleteKeepsTheFirstSection()
        ' B is shown and deleted, then OK: A keeps its name (it took B's from the form)
        SlabSections("A", "B")
        FormHandlersTests.OpenDialog("FRM_SlabSections",
            Sub(f)
                FormHandlersTests.Click(FormHandlersTests.M(f, "RBTN_Delete1"))
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
            End Sub, 1)
        Assert.Equal({"A"}, MOD_ConcreteElements.Sections_Slabs.Select(Function(s) s.Name).ToArray())
    End Sub

    <Fact>
    Public Sub SlabSectionSecondDeleteWithNothingSelectedKeepsTheRest()
        ' C is shown and deleted, which leaves no row selected; the second delete threw on index -1
        SlabSections("A", "B", "C")
        Dim left As Integer = -1
        FormHandlersTests.OpenDialog("FRM_SlabSections",
            Sub(f)
                FormHandlersTests.Click(FormHandlersTests.M(f, "RBTN_Delete1"))
                FormHandlersTests.Click(FormHandlersTests.M(f, "RBTN_Delete1"))
                left = CType(FormHandlersTests.M(f, "MyC1"), Array).Length
            End Sub, 2)
        Assert.Equal(2, left)
    End Sub

    <Fact>
    Public Sub SlopeSearchYplusSameAsYminIsRejected()
        ' the check was hooked to the bottom box, so the 3D Yplus box took any value
        Dim passed As Boolean = True
        FormHandlersTests.OpenDialog("FRM_SlopeOptions",
            Sub(f) passed = FormHandlersTests.Enter(FormHandlersTests.M(f, "TXT_3D_Yplus"), FormHandlersTests.M(f, "TXT_3D_Ymin").Text),
            MOD_3D_Project.Project3D.DesignSections(0).SlopeSR(0), 0)
        Assert.False(passed)
    End Sub

End Class
