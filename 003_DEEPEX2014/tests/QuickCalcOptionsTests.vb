Imports DEEPEX2014

''' <summary>The calculation options dialog's prestress stage range, typed as a user types it.</summary>
Public Class QuickCalcOptionsTests

    <Fact>
    Public Sub AFirstStageAboveTheSecondIsRefused()
        ' three stages (0 to 2), the range to stage 1: a first stage of 2 is refused (the larger of
        ' the second stage and the stage count was the bound, so 2 was taken and the range inverted)
        Dim start As New FormHandlersTests()
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        DS.AddStage(MOD_3D_Project.Project3D, "")
        DS.AddStage(MOD_3D_Project.Project3D, "")
        DS.Nstages = DS.GetNumberOfStages()
        nDesignSection = 0
        FormHandlersTests.OpenDialog("FRM_QuickCalcOptions",
            Sub(f)
                FormHandlersTests.M(f, "TXT_Pr2").Text = "1"
                Assert.False(FormHandlersTests.Enter(FormHandlersTests.M(f, "TXT_Pr1"), "2"))
                Assert.True(FormHandlersTests.Enter(FormHandlersTests.M(f, "TXT_Pr1"), "1"))
            End Sub, 0, -1, 0, 12)
    End Sub

End Class
