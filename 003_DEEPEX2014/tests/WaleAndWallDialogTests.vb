Imports DEEPEX2014

''' <summary>
''' The wale section and wale support dialogs, and the wall dialog's spacing and thread reduction
''' boxes.
''' </summary>
Public Class WaleAndWallDialogTests

    <Fact>
    Public Sub WaleSectionsDeletingTheFirstSectionTwiceDoesNotThrow()
        Dim start As New FormHandlersTests()
        Dim W = MOD_3D_Project.Project3D.WaleSections
        W.Add(W(0).Clone)
        W.Add(W(0).Clone)
        FormHandlersTests.OpenDialog("FRM_WaleSections",
            Sub(f)
                Dim L = CType(FormHandlersTests.M(f, "LST_Wales"), ListBox)
                L.SelectedIndex = 0
                FormHandlersTests.Click(FormHandlersTests.M(f, "RBTN_Delete1"))
                FormHandlersTests.Click(FormHandlersTests.M(f, "RBTN_Delete1"))
                Assert.Equal(1, L.Items.Count)
            End Sub, 0)
    End Sub

    <Fact>
    Public Sub WaleConcreteModulusFollowsTheStrengthInTheProjectUnits()
        ' a concrete wale: the 4 ksi material picked in US units gives the material's own E (3605 ksi);
        ' 30 MPa picked in SI units gives 25927 MPa (ConcreteE takes ksi)
        Dim start As New FormHandlersTests()
        Dim P3 = MOD_3D_Project.Project3D
        FormHandlersTests.OpenDialog("FRM_WaleSections",
            Sub(f)
                CType(FormHandlersTests.M(f, "CBX_ConcMat"), ComboBox).SelectedIndex = 1
                Assert.Equal(P3.Concrete(1).E, CDbl(FormHandlersTests.M(f, "WS")(0).SL.E))
            End Sub, 0)
        P3.GeneralInfo.UnitSystem = 2
        P3.DesignSections(0).MyInfo.UnitSystem = 2
        Try
            FormHandlersTests.OpenDialog("FRM_WaleSections",
                Sub(f)
                    Dim fc = CType(FormHandlersTests.M(f, "CBX_Fc"), ComboBox)
                    fc.SelectedIndex = fc.Items.IndexOf(30)
                    Assert.Equal(25927.0, CDbl(FormHandlersTests.M(f, "WS")(0).SL.E))
                End Sub, 0)
        Finally
            start = New FormHandlersTests()
        End Try
    End Sub

    <Fact>
    Public Sub WaleSupportTickingHydraulicWithoutHydraulicWalersDoesNotThrow()
        Dim start As New FormHandlersTests()
        Assert.Empty(MOD_3D_Project.Project3D.HydraulicWalers)
        FormHandlersTests.OpenDialog("FRM_WaleSupport",
            Sub(f)
                FormHandlersTests.Click(FormHandlersTests.M(f, "CHK_UseHydraulic"))
                Assert.True(CType(FormHandlersTests.M(f, "CHK_UseHydraulic"), CheckBox).Checked)
                Assert.False(CBool(FormHandlersTests.M(f, "IsUpdating")))
            End Sub, 0)
    End Sub

    <Fact>
    Public Sub HydraulicWalerEditsAreDroppedOnCancel()
        ' one project waler; its clear spacing and first standard length are changed and the
        ' dialog is cancelled: the project's waler keeps both (the edits went into it directly)
        Dim start As New FormHandlersTests()
        Dim P3 = MOD_3D_Project.Project3D
        Dim H As New MOD_HydraulicWales.HydraulicWale(P3.GeneralInfo.UnitSystem, False) With {.Cclear = 2}
        Dim L0 = H.STDL(0)
        P3.HydraulicWalers.Add(H)
        FormHandlersTests.OpenDialog("FRM_HydraulicWaler",
            Sub(f)
                Assert.True(FormHandlersTests.Enter(FormHandlersTests.M(f, "TXT_C"), "7"))
                Assert.True(FormHandlersTests.Enter(FormHandlersTests.M(f, "TXT_Lstandard"), "9"))
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNCancel"))
            End Sub, 0)
        Assert.Equal(2.0, P3.HydraulicWalers(0).Cclear)
        Assert.Equal(L0, P3.HydraulicWalers(0).STDL(0))
    End Sub

    <Fact>
    Public Sub HydraulicWalerFirstOneIsMadeInTheDialog()
        ' a project with no hydraulic waler: the dialog opens on row 0 as the ribbon button asks, and
        ' the waler typed there and confirmed is the project's (selecting row 0 of the empty list threw)
        Dim start As New FormHandlersTests()
        Dim P3 = MOD_3D_Project.Project3D
        P3.HydraulicWalers.Clear()
        FormHandlersTests.OpenDialog("FRM_HydraulicWaler",
            Sub(f)
                Assert.True(FormHandlersTests.Enter(FormHandlersTests.M(f, "TXT_HYD_Lmax"), "12.5"))
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
            End Sub, 0)
        Dim made = P3.HydraulicWalers.ToList()
        P3.HydraulicWalers.Clear()
        Assert.Equal(12.5, Assert.Single(made).HYD_Lmax)
    End Sub

    <Fact>
    Public Sub WallWaterSpacingWithTextIsRefused()
        Dim start As New FormHandlersTests()
        FormHandlersTests.OpenDialog("FRM_Wall",
            Sub(f)
                Assert.False(FormHandlersTests.Enter(FormHandlersTests.M(f, "TXT_Swater"), "abc"))
            End Sub, False, 0, False, True)
    End Sub

    <Fact>
    Public Sub WallThreadReductionAbove100IsRefused()
        Dim start As New FormHandlersTests()
        FormHandlersTests.OpenDialog("FRM_Wall",
            Sub(f)
                Dim W = FormHandlersTests.M(f, "MyW1")(CInt(FormHandlersTests.M(f, "nLST")))
                Dim before As Double = W.ThreadReduce
                Assert.False(FormHandlersTests.Enter(FormHandlersTests.M(f, "TXT_ThreadReduce"), "150"))
                Assert.Equal(before, CDbl(W.ThreadReduce))
            End Sub, False, 0, False, True)
    End Sub
End Class
