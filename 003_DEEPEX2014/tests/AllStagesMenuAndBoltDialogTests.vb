' Each test first builds a FormHandlersTests, which sets up the shared project these tests read
' through MOD_3D_Project.Project3D. The tests then call the form handlers by reflection, or
' through FormHandlersTests' helpers, as a user's click or key press would.
Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' The drawing's All Stages menu for a support element, its BETAWALL command, and two dialogs whose
''' OK with a bad number crashed or half-copied.
''' </summary>
Public Class AllStagesMenuAndBoltDialogTests
    ''' <summary>
    ''' Instance is included because the handlers called below are instance members, and NonPublic
    ''' lets GetMethod find them if they are private.
    ''' </summary>
    Private Const BF As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    <Fact>
    Public Sub AllStagesActivateTurnsASupportElementOnInEarlierStagesToo()
        Dim start As New FormHandlersTests()
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        DS.AddStage(MOD_3D_Project.Project3D, "")
        DS.Nstages = DS.GetNumberOfStages()
        Dim SE As New MOD_SupportElement.SupportElement
        ' Running 0 To Nstages gives Nstages + 1 entries, one for every stage including stage 0;
        ' with 2 stages there are 3.
        For i = 0 To DS.Nstages
            SE.StageInput.Add(New MOD_SupportElement.SupportElementStageParameters)
        Next
        DS.SupportElements.Add(SE)
        ' With the current stage set to the last one, every other entry is an earlier stage, and
        ' the assertion checks those too.
        DS.StageCur = DS.Nstages
        Dim host As New Form
        Dim f As New FormMainNew(0)
        host.Controls.Add(f)
        f.CurrentSupportElement = DS.SupportElements.Count - 1
        Try
            GetType(FormMainNew).GetMethod("ActivateAllStages_Click", BF).Invoke(f, {Nothing, EventArgs.Empty})
        Finally
            ' Disposing the host also disposes f, which was added to its controls.
            host.Dispose()
            ' The element is removed so the shared design section goes back to how it was for the
            ' other tests.
            DS.SupportElements.Remove(SE)
        End Try
        Assert.All(SE.StageInput, Sub(s) Assert.True(s.IsActive))
    End Sub

    <Fact>
    Public Sub BetawallWithoutAValueDoesNotThrowFromTheCommandLine()
        Dim start As New FormHandlersTests()
        Dim f As New FormMainNew(0)
        Try
            CType(FormHandlersTests.M(f, "MTXT_Command"), Control).Text = "BETAWALL"
            ' Enter in the command box runs the command without a value after it.
            GetType(FormMainNew).GetMethod("MTXT_COMMAND_KD", BF).Invoke(f, {FormHandlersTests.M(f, "MTXT_Command"), New KeyEventArgs(Keys.Enter)})
        Finally
            f.Dispose()
        End Try
        Assert.False(MOD_3D_Project.Project3D.DesignSections(0).Staging(0).MyWall.WallIsInclined)
    End Sub

    <Fact>
    Public Sub BoltOkWithTextKeepsTheBoltAsItWas()
        Dim start As New FormHandlersTests()
        Dim B As New MOD_Bolts.Bolt With {.Ast = 2.5, .Diam = 1}
        FormHandlersTests.OpenDialog("FRM_Bolt",
            Sub(f)
                FormHandlersTests.M(f, "TXT_BoltArea").Text = "3"
                FormHandlersTests.M(f, "TXT_BoltFu").Text = "abc"
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
                ' The dialog staying visible shows that OK refused the text "abc".
                Assert.True(CType(f, Form).Visible)
            End Sub, B)
        Assert.Equal(2.5, B.Ast)
    End Sub

    <Fact>
    Public Sub FemPropertiesOkWithTextLeavesThePropertiesAsTheyWere()
        Dim start As New FormHandlersTests()
        Dim P As New FEM3D_Model_properties With {.Xmin = -10}
        Dim f As New FRM_projectProperties3DFEM(P)
        Try
            FormHandlersTests.M(f, "txt_xmin").Text = "-20"
            FormHandlersTests.M(f, "txt_ymin").Text = "abc"
            FormHandlersTests.Click(FormHandlersTests.M(f, "BTN_ok"))
        Finally
            f.Dispose()
        End Try
        Assert.Equal(-10.0, P.Xmin)
    End Sub

End Class
