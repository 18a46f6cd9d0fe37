Imports DEEPEX2014

''' <summary>
''' A new timber material, the strut transition's OK with an empty box, the struts' delete with no
''' strut selected and their area edit after a calculation, each on its form opened as its caller
''' opens it on a new project.
''' </summary>
Public Class TimberAndStrutDialogTests

    <Fact>
    Public Sub NewTimberMaterialKeepsItsOwnTensionStrength()
        ' New on the timber tab, then 123 typed as the new entry's tension strength: the previous
        ' timber keeps its own value
        Dim start As New FormHandlersTests()
        FormHandlersTests.OpenDialog("FRM_StructuralMaterials",
            Sub(f)
                FormHandlersTests.M(f, "TabCon").SelectedIndex = CInt(enuMaterialType.StructuralWood)
                Dim i As Integer = CType(FormHandlersTests.M(f, "Mwood"), Array).Length
                Dim before As Double = FormHandlersTests.M(f, "Mwood")(i - 1).Ft(0)
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNNew"))
                Assert.Equal(i, CInt(FormHandlersTests.M(f, "LST_WOOD").SelectedIndex))
                Assert.True(FormHandlersTests.Enter(FormHandlersTests.M(f, "TXT_W_Ftu"), "123"))
                Assert.Equal(123.0, CDbl(FormHandlersTests.M(f, "Mwood")(i).Ft(0)))
                Assert.Equal(before, CDbl(FormHandlersTests.M(f, "Mwood")(i - 1).Ft(0)))
            End Sub, 0, 4, False, False)
    End Sub

    <Fact>
    Public Sub TransitionOkWithAnEmptyLengthKeepsTheDialogOpen()
        ' the length box cleared and OK pressed: a message, no crash, and the transition unchanged
        Dim start As New FormHandlersTests()
        Dim T As Object = New MOD_HydraulicStruts.StrutTransition With {.ShapeType = 1, .L = 5, .ID = "T1"}
        FormHandlersTests.OpenDialog("FRM_StrutTransition",
            Sub(f)
                FormHandlersTests.Enter(FormHandlersTests.M(f, "TXT_L"), "")
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
                Assert.True(f.Visible)
            End Sub, T)
        Assert.Equal(1, FormHandlersTests.Boxes.Count)
        Assert.Equal(5.0, CType(T, MOD_HydraulicStruts.StrutTransition).L)
    End Sub

    <Fact>
    Public Sub StrutDeleteWithNoStrutSelectedDeletesNothing()
        ' two struts, none selected, delete pressed: both stay
        Dim start As New FormHandlersTests()
        FormHandlersTests.OpenDialog("FRM_Struts",
            Sub(f)
                FormHandlersTests.Click(FormHandlersTests.M(f, "RBTN_New1"))
                Dim lst As ListBox = FormHandlersTests.M(f, "LST_Struts")
                Dim n = lst.Items.Count
                lst.SelectedIndex = -1
                FormHandlersTests.Click(FormHandlersTests.M(f, "RBTN_Delete1"))
                Assert.Equal(n, lst.Items.Count)
                Assert.Equal(n, CType(FormHandlersTests.M(f, "MyST1"), Array).Length)
            End Sub, 0, False)
    End Sub

    <Fact>
    Public Sub StrutAreaEditAfterCalculationAsksTheUser()
        ' results exist and the area of strut 0 is changed: the user is asked whether to reset them
        Dim start As New FormHandlersTests()
        ModMain.IsCalculated = True
        Try
            FormHandlersTests.OpenDialog("FRM_Struts",
                Sub(f)
                    FormHandlersTests.M(f, "LST_Struts").SelectedIndex = 0
                    Dim A As Double = MOD_3D_Project.Project3D.Struts(0).BM.A
                    FormHandlersTests.Enter(FormHandlersTests.M(f, "TXT_Afix"), CStr(A + 1))
                End Sub, 0, False)
        Finally
            ModMain.IsCalculated = False
        End Try
        Assert.Equal(1, FormHandlersTests.Boxes.Count)
    End Sub

End Class
