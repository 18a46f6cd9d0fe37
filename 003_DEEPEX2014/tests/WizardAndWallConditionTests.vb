Imports DEEPEX2014

''' <summary>
''' The quay-wall edition's wizard builds the wall type picked in its gallery, and a wall condition
''' set for the second wall of a section lands on that wall, on a new project made by the start.
''' </summary>
Public Class WizardAndWallConditionTests
    ''' <summary>A new project made by the program's start, as the forms' handler tests make it.</summary>
    Public Sub New()
        Dim start As New FormHandlersTests()
    End Sub

    <Fact>
    Public Sub QuayWallGalleryShowsTheKeptTypesAndThePickedOneIsTheTypeBuilt()
        Assert.True(ModMain.VersionIsQuayWallOnly)
        Dim picked As New List(Of String)
        FormHandlersTests.OpenDialog("FRM_Wizard",
            Sub(f)
                Dim gallery As Control = FormHandlersTests.M(f, "GAL_PROB_TYPE")
                For Each b In gallery.Controls.OfType(Of CheckBox).ToList
                    ' a click on the item's button, as the user's
                    GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(b, {EventArgs.Empty})
                    picked.Add(b.Text & "=" & CInt(FormHandlersTests.M(f, "MyProblemType")))
                Next
            End Sub, 0)
        Assert.Equal({"Caisson walls=" & FRM_Wizard.ProblemType_QuayWall,
                      "Slanted segmental block wall=" & FRM_Wizard.ProblemType_QuayWallSegmental,
                      "Quay wall with slanted base blocks=16",
                      "Caisson wave breaker=" & FRM_Wizard.ProblemType_QuayWall_WaveBarrier,
                      "Breawater with crown wall=" & FRM_Wizard.ProblemType_BreakwaterWall}, picked)
    End Sub

    <Fact>
    Public Sub TrafficBarrierDefaultsAreInTheProjectsUnits()
        ' the wizard's barrier height, base and stickup: 10, 8 and 3 ft in US units, 3, 2.2 and 1 m in metric
        Dim shown As New List(Of String)
        Dim read = Sub(f As Object) shown.Add(String.Join(" ", {"TXT_BarrierH", "TXT_BarrierBase", "TXT_BarrierStickup"}.Select(Function(n) CStr(FormHandlersTests.M(f, n).Text))))
        FormHandlersTests.OpenDialog("FRM_Wizard", read, 0)
        FormHandlersTests.OpenDialog("FRM_UnitsChange",
            Sub(f)
                FormHandlersTests.M(f, "RB_Metric").Checked = True
                FormHandlersTests.M(f, "BTN_Previous").PerformClick()
            End Sub, MOD_3D_Project.Project3D.GeneralInfo.UnitSystem)
        FormHandlersTests.OpenDialog("FRM_Wizard", read, 0)
        Assert.Equal({"10 8 3", "3 2.2 1"}, shown)
    End Sub

    <Fact>
    Public Sub SecondWallConditionIsSetOnTheSecondWall()
        Dim DS = MOD_3D_Project.Project3D.DesignSections
        DS(0).Staging.Add(DS(0).Staging(0).Clone)
        Dim before = DS(0).Staging(0).S(0).WallConditions
        Assert.NotEqual(2, before)
        ' the wall 2 toggles hand wall index 1, stage 0 and the toggle's condition, asking nothing
        DeepCommandCenter.ApplyWallConditionDS(DS, 0, 1, 0, 2, False, False, False, False)
        Assert.Equal(2, DS(0).Staging(1).S(0).WallConditions)
        Assert.Equal(before, DS(0).Staging(0).S(0).WallConditions)
    End Sub
End Class
