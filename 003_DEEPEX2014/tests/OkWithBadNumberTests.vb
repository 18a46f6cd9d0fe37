' Each test opens one of the program's dialogs through FormHandlersTests.OpenDialog, types a bad
' or empty value into a box found by FormHandlersTests.M, and clicks OK inside the callback. It
' then checks that the stored value is unchanged, that the form is still visible, or that an
' "Invalid Value" text reached FormHandlersTests.Boxes. Every test creates a FormHandlersTests
' before opening its dialog. Tests that change shared lists or flags of the project or its modules
' put them back in a Finally, so later tests see the starting state.
Imports DEEPEX2014

''' <summary>
''' Dialogs whose OK with a bad number crashed or half-copied, and the 3D surface reset that did not
''' open for a surface with no user levels.
''' </summary>
Public Class OkWithBadNumberTests

    <Fact>
    Public Sub RedesignOkWithBadHiddenTextLeavesTheSectionAsItWas()
        ' Dplus is copied before the hidden Dmax box: "abc" there must not leave Dplus half-copied
        Dim start As New FormHandlersTests()
        ' The value is read before the dialog opens so the assertion after OK compares against the
        ' untouched section.
        Dim before As Double = MOD_3D_Project.Project3D.DesignSections(0).DEEP_RED.WL_SP_Dplus
        FormHandlersTests.OpenDialog("FRM_RedesignOptions",
            Sub(f)
                ' The typed value differs from the stored one by 3, so a Dplus copied before the
                ' bad Dmax would make the equality below fail.
                FormHandlersTests.M(f, "TXT_RED_Dplus").Text = CStr(before + 3)
                FormHandlersTests.M(f, "TXT_RED_Dmax").Text = "abc"
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
            End Sub, 0)
        Assert.Equal(before, MOD_3D_Project.Project3D.DesignSections(0).DEEP_RED.WL_SP_Dplus)
        ' The refusal must also have been shown as a message box, not just skipped silently.
        Assert.Contains(FormHandlersTests.Boxes, Function(b) b.Contains("Invalid Value"))
    End Sub

    <Fact>
    Public Sub RidershipFaresOkWithTextKeepsTheDialogOpen()
        Dim start As New FormHandlersTests()
        FormHandlersTests.OpenDialog("FRM_RidershipResponseHolder",
            Sub(f)
                FormHandlersTests.M(f, "TXT_FareDaily").Text = "abc"
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
                ' This runs inside the callback, after the click; a still-visible form means OK
                ' did not close the dialog.
                Assert.True(CType(f, Form).Visible)
            End Sub, New RiderShipResponseProfileCostHolder)
    End Sub

    <Fact>
    Public Sub FootingFactorOkWithTextKeepsTheSectionFactor()
        Dim start As New FormHandlersTests()
        Dim before As Double = MOD_3D_Project.Project3D.DesignSections(0).SOEfactorOnFootingPiles
        FormHandlersTests.OpenDialog("FRM_SOE_FOOTING_INTERACT",
            Sub(f)
                FormHandlersTests.M(f, "TXT_Factor").Text = "abc"
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
            End Sub, 0)
        Assert.Equal(before, MOD_3D_Project.Project3D.DesignSections(0).SOEfactorOnFootingPiles)
    End Sub

    <Fact>
    Public Sub FootingFactorOkWithTextStopsOnlyWhileTheOptionIsOn()
        Dim start As New FormHandlersTests()
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        Dim before As Double = DS.SOEfactorOnFootingPiles
        Dim kept As Boolean = DS.ConsiderSOEeffectOnFootingPiles
        Try
            ' Both settings of the option are tried, and the section factor must stay unchanged in
            ' each.
            For Each useIt As Boolean In {True, False}
                ' The callback compares visibility against this value: refused and open with the
                ' option on, closed with it off.
                Dim optionOn As Boolean = useIt
                DS.ConsiderSOEeffectOnFootingPiles = optionOn
                FormHandlersTests.OpenDialog("FRM_SOE_FOOTING_INTERACT",
                    Sub(f)
                        FormHandlersTests.M(f, "TXT_Factor").Text = "abc"
                        FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
                        Assert.Equal(optionOn, CType(f, Form).Visible)
                    End Sub, 0)
                Assert.Equal(before, DS.SOEfactorOnFootingPiles)
            Next
        Finally
            ' The flag is restored so later tests that share the design section see its starting
            ' value.
            DS.ConsiderSOEeffectOnFootingPiles = kept
        End Try
    End Sub

    <Fact>
    Public Sub SurfaceResetOpensForASurfaceWithoutUserLevels()
        Dim start As New FormHandlersTests()
        Dim P = MOD_3D_Project.Project3D
        ' An empty Zuser array is the "no user levels" case the dialog must still open for.
        P.Surfaces3D.Add(New MOD_Surfaces3D.Surface3D With {.Name = "S", .Zuser = New Double() {}})
        P.WallPerimeters.Add(New MOD_WallPerimeters.WallPerimeter(False, P))
        Dim opened As Boolean = False
        Try
            ' The callback only runs once the dialog is shown, so opened becoming True proves it
            ' opened.
            FormHandlersTests.OpenDialog("FRM_ResetSurface3DfromAnchors", Sub(f) opened = True)
        Finally
            ' Clear empties both lists entirely, not just the entries added above.
            P.Surfaces3D.Clear()
            P.WallPerimeters.Clear()
        End Try
        Assert.True(opened)
    End Sub

    <Fact>
    Public Sub GifSettingsOkWithTextKeepsEverySize()
        ' height 1000 and width "abc": the dialog stays open and the height is not taken alone
        Dim start As New FormHandlersTests()
        ' GIF_Image_Height is shared, so the check below sees any height the dialog wrote before
        ' refusing.
        Dim before As Integer = MOD_DrawDeepEX2D.DrawDeepEX2D.GIF_Image_Height
        FormHandlersTests.OpenDialog("FRM_GIF_SETTINGS",
            Sub(f)
                ' The height is raised by 100 so that taking it alone, while the width is refused,
                ' would show in the final check.
                FormHandlersTests.M(f, "TXT_Height").Text = CStr(before + 100)
                FormHandlersTests.M(f, "TXT_Width").Text = "abc"
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
                Assert.True(CType(f, Form).Visible)
            End Sub)
        Assert.Equal(before, MOD_DrawDeepEX2D.DrawDeepEX2D.GIF_Image_Height)
    End Sub

    <Fact>
    Public Sub GraphContainerOkWithAnEmptyDateKeepsTheGraph()
        ' x typed as 7 and the first date left empty: OK is refused and the graph keeps its x
        Dim start As New FormHandlersTests()
        Dim g As New MOD_GraphContainer.GraphContainer
        FormHandlersTests.OpenDialog("FRM_GraphContainer",
            Sub(f)
                FormHandlersTests.M(f, "TXT_x").Text = "7"
                FormHandlersTests.M(f, "TXT_Date1").Text = ""
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTN_Ok"))
                Assert.True(CType(f, Form).Visible)
            End Sub, g, MOD_3D_Project.Project3D.GeneralInfo)
        ' The graph's x must still be the 0.0 it was created with, not the 7 typed.
        Assert.Equal(0.0, g.x)
    End Sub

    <Fact>
    Public Sub SoilPlanViewOkWithAnEmptyElevationKeepsTheMap()
        ' a set with one result, the bottom elevation cleared and OK pressed: the map keeps its soil
        ' type and elevations (the conversion threw out of the form after the soil type was written)
        Dim start As New FormHandlersTests()
        Dim S As New MOD_SoilStatisticalSettings.SoilEstimationSet With {.Name = "S"}
        S.RES.Add(New MOD_SoilStatisticalSettings.SoilEstimateResultsGroup With {.Name = "phi", .TypeParameter = 0})
        ' The set is added to the module's shared list, and the Finally removes it again.
        MOD_SoilStatisticalSettings.SoilEstimationSets.Add(S)
        Dim map As New MOD_SoilStatPlanMap.SoilStatPlanMap With {.ELTOP = 10, .ELBOT = -20, .SOILTYPE = 0}
        Try
            FormHandlersTests.OpenDialog("FRM_STATVIEWPLAN",
                Sub(f)
                    ' Clearing the bottom elevation leaves nothing to convert, and the map's ELBOT
                    ' of -20 must survive.
                    FormHandlersTests.M(f, "TXT_ELBOT").Text = ""
                    FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
                End Sub, map)
        Finally
            MOD_SoilStatisticalSettings.SoilEstimationSets.Remove(S)
        End Try
        Assert.Equal(-20.0, map.ELBOT)
        Assert.Contains(FormHandlersTests.Boxes, Function(b) b.Contains("Invalid Value"))
    End Sub

End Class
