Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' What the user enters in the breakwater wizard, the area load dialog, the bench slope boxes, the
''' anchor-to-beam transfer and the wall segment editor reaches the data it edits.
''' </summary>
Public Class WizardAndDialogEntryTests
    Private Const BF As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ''' <summary>A new project made by the program's start, as the forms' handler tests make it.</summary>
    Public Sub New()
        Dim start As New FormHandlersTests()
    End Sub

    Private Shared Sub Click(c As Object)
        GetType(Control).GetMethod("OnClick", BF).Invoke(c, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub BreakwaterFilterThicknessAndWallOffAreKeptOnOk()
        ' a template without a crown wall; the user only changes the filter layer thickness
        Dim args As Object() = {MOD_3D_Project.Project3D, New MOD_EmbankmentTemplate.EmbankmentTemplate With {.UseRTwall = False}}
        FormHandlersTests.OpenDialog("FRM_BreakwaterWizard",
            Sub(f)
                CType(FormHandlersTests.M(f, "TXT_FilterT"), TextBox).Text = "0.8"
                Click(FormHandlersTests.M(f, "BTNOk"))
            End Sub, args)
        Dim o = CType(args(1), MOD_EmbankmentTemplate.EmbankmentTemplate)
        Assert.Equal(0.8, o.FilterLayer.Thickness)
        Assert.False(o.UseRTwall)
    End Sub

    <Fact>
    Public Sub AreaLoadWithNoStageKeepsThePressureForAllStages()
        ' an area load whose stage list is empty, same load for all stages
        Dim LA As New MOD_AreaLoad.AreaLoad(-1)
        Assert.Equal(0, LA.Load.Count)
        FormHandlersTests.OpenDialog("FRM_AreaLoad",
            Sub(f)
                CType(FormHandlersTests.M(f, "TXT_q"), TextBox).Text = "12.5"
                Click(FormHandlersTests.M(f, "BTNOk"))
            End Sub, LA, 0, False, "", False)
        Assert.Equal(12.5, LA.Load(0).q)
    End Sub

    <Fact>
    Public Sub BenchSlopeSteeperThan70DegreesIsClampedTo70AtTheGivenH()
        Using f = InputDialogTests.Build(Of FRM_Bench)()
            Dim H = CType(FormHandlersTests.M(f, "TXT_H1"), TextBox), V = CType(FormHandlersTests.M(f, "TXT_V1"), TextBox)
            ' V/H = 5 is about 79 degrees; with H = 2 the 70 degree limit gives V = 2 tan 70
            H.Text = "2"
            V.Text = "10"
            GetType(Control).GetMethod("OnValidated", BF).Invoke(H, {EventArgs.Empty})
            Assert.Equal(2 * Math.Tan(70 * Math.PI / 180), CDbl(V.Text), 6)
        End Using
    End Sub

    <Fact>
    Public Sub AnchorPassedToBeamWithUltimateStrengthSetsAllowableForceAndFlange()
        ' answers Yes (ultimate strength) to the question the transfer asks
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                For Each box In Application.OpenForms.Cast(Of Form).ToList
                                    If box.GetType.Assembly Is GetType(FRM_Bench).Assembly OrElse Not box.Visible Then Continue For
                                    For Each b In box.Controls.OfType(Of Button)
                                        If b.Text.Replace("&", "") = "Yes" Then b.PerformClick() : Return
                                    Next
                                Next
                            End Sub
        Using f = InputDialogTests.Build(Of FRM_AnchorDataBase)()
            f.Dout = 40 : f.Di = 20 : f.Anet = 942 : f.Tult = 500 : f.Tyield = 400 : f.Fult = 800 : f.Fy = 640
            f.MyName = "Bar 40"
            Dim TB As Object = New MOD_SteelBeams.SteelBeam
            tm.Start()
            Try
                f.PassToBeam(TB)
            Finally
                tm.Dispose()
            End Try
            Dim B = CType(TB, MOD_SteelBeams.SteelBeam)
            Assert.Equal(500.0, B.Fmax)
            Assert.Equal(Math.Round(MOD_3D_Project.Project3D.Tiebacks(0).AllSTR * 500, MOD_3D_Project.Project3D.GeneralInfo.RoundF), B.Fall)
            Assert.True(B.Fall > 0)
            Assert.Equal(10.0, B.tf)
        End Using
    End Sub

    <Fact>
    Public Sub WallSegmentConnectionFixityChosenInTheEditorIsKeptOnOk()
        Using f = InputDialogTests.Build(Of FRM_3dWallSegment)()
            ' start: free to rotate, end: fixed rotation
            CType(FormHandlersTests.M(f, "CBX_CON_StartFIX"), ComboBox).SelectedIndex = 2
            CType(FormHandlersTests.M(f, "CBX_CON_EndFIX"), ComboBox).SelectedIndex = 1
            Dim WP As New MOD_WallPerimeters.WallPerimeter(False, MOD_3D_Project.Project3D)
            WP.SEGS.Add(New MOD_WallPerimeters.WallSegment("T"))
            Dim args As Object() = {WP.SEGS(0), WP}
            f.GetType.GetMethod("GetMyForm", BF).Invoke(f, args)
            Dim W = CType(args(0), MOD_WallPerimeters.WallSegment)
            Assert.Equal(2, CInt(W.FEMConnectStart.TYPE))
            Assert.Equal(1, CInt(W.FEMConnectEND.TYPE))
        End Using
    End Sub
End Class
