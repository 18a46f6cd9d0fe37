Imports DEEPEX2014

''' <summary>
''' The quay-wall edition's wizard builds its slanted segmental block wall (metric, the wizard's
''' defaults, the wall sized by the wizard) on a new project of the start, and Calc All
''' (DeepCalculator.CalculateALLnew) checks the wall and each block in every stage.
''' </summary>
Public Class BlockQuayWallTests

    <Fact>
    Public Sub SegmentalBlockWallIsCheckedInEveryStageWithItsBlocks()
        Dim start As New FormHandlersTests()
        ModMain.Enable_RT_Wall = True
        LoadType.ResetLoadTypeDescriptions(LoadType.LoadType_Describe)
        LoadKpLineValues(LineOfTextButteeKp)
        FormHandlersTests.OpenDialog("FRM_UnitsChange",
            Sub(f)
                FormHandlersTests.M(f, "RB_Metric").Checked = True
                FormHandlersTests.M(f, "BTN_Previous").PerformClick()
            End Sub, MOD_3D_Project.Project3D.GeneralInfo.UnitSystem)
        ' The wizard as the user takes it: the gallery's block wall, Next through its pages, Yes to
        ' its offer to size the wall; its other questions are closed.
        Dim failure As Exception = Nothing
        Dim user As New Timer With {.Interval = 50}, boxes As New Timer With {.Interval = 50}
        AddHandler user.Tick,
            Sub()
                Dim f = Application.OpenForms.OfType(Of FRM_Wizard).FirstOrDefault(Function(x) x.Visible)
                If f Is Nothing Then Return
                user.Stop()
                Try
                    Dim gallery As Control = FormHandlersTests.M(f, "GAL_PROB_TYPE")
                    Dim b = gallery.Controls.OfType(Of CheckBox).First(Function(c) c.Text = "Slanted segmental block wall")
                    GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(b, {EventArgs.Empty})
                    For i = 0 To 8
                        If Not f.Visible Then Exit For
                        CType(FormHandlersTests.M(f, "BTN_Next"), Button).PerformClick()
                    Next
                Catch ex As Exception
                    failure = ex
                End Try
                If f.Visible Then f.Close()
            End Sub
        AddHandler boxes.Tick,
            Sub()
                For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso x.GetType.Assembly IsNot GetType(FRM_Wizard).Assembly).ToList
                    Dim yes = f.Controls.OfType(Of Button).FirstOrDefault(Function(c) c.Text.Replace("&", "") = "Yes")
                    If f.Text.EndsWith("Gravity wall size") AndAlso yes IsNot Nothing Then yes.PerformClick() Else f.Close()
                Next
            End Sub
        user.Start() : boxes.Start()
        Try
            Dim wizard As New FRM_Wizard(0)
        Finally
            user.Dispose() : boxes.Dispose()
        End Try
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)

        Dim P3 = MOD_3D_Project.Project3D
        Dim DS = P3.DesignSections(0)
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        Try
            DeepCalculator.CalculateALLnew(P3, Nothing, DS, New TextBox, New TextBox, 0, New ProgressBar, 0, New FormMainNew(0), True, False)
        Finally
            closer.Dispose()
        End Try
        Dim RT = DS.Staging(0).RT_Wal, R = RT.MyResults
        ' every stage: the wall, 132 m2 of blocks at 23.5728 kN/m3, and the joint above each block
        For n = 1 To DS.GetNumberOfStages
            Dim S = DS.Staging(0).S(n)
            Assert.Equal(132 * 23.5728, R.Wwall(n), 3)
            Assert.Equal(R.FXres(n) / R.FxDR(n), S.ToeFSpas, 6)
            Assert.Equal(R.MresTotal(n) / R.Mdr(n), S.ToeFSrot, 6)
            For b = 1 To RT.Blocks.Count - 1
                Assert.InRange(RT.MyBlockResults(b).RES(n).FSslide, S.ToeFSpas, 100)
            Next
        Next

        ' Stage 1 by hand: the 8 m base at -14 (toe x 10.25), land water at 0, sea at -1.5, sea
        ' bed -12.5, water 10.4 kN/m3. Sliding: base friction N tan(0.66 x 30), the sea's 10.4 x
        ' 12.5^2 / 2 in front; behind, the strip of 15 kPa 1 to 7 m from the wall drives with
        ' q / pi (beta - sin beta cos 2 alpha) over the 16.5 m face.
        Assert.Equal(R.Nbase(1) * Math.Tan(0.66 * 30 * Math.PI / 180), R.FXresKey(1), 3)
        Assert.Equal(812.5, R.FXres_Water(1), 1)
        Assert.Equal(26.84, R.FxDR(1) - R.FXdr_SoilX(1) - R.FXdr_Water(1), 1)
        ' Overturning: the weight at its centroid, x 690 / 132 (nine 8 x 1.8 m blocks centred at 6.25
        ' to 4.25, the 0.3 m cap at 4); the uplift, 130 kPa over 8 m plus a 15.6 kPa triangle
        ' toward the land, (14 + 12.5) / 2 x 8 x 10.4 in all
        Assert.Equal(132 * 23.5728 * (10.25 - 690 / 132), R.MresW(1), 2)
        Assert.Equal(1102.4, R.Fuplift_water(1), 3)
        Assert.Equal(130 * 8 * 4 + 15.6 * 8 / 2 * 16 / 3, R.Mdrive_WaterY(1), 1)
    End Sub
End Class
