' Each test opens a dialog by name through FormHandlersTests.OpenDialog, with a callback that
' fills in controls and presses OK, and then checks the object it handed to the dialog. The
' element and warning tests enter non-numeric text, so the form must stay visible and the object
' keep its values. The wave test clicks grid column 7 of row 0 and needs Hs to equal a nonzero
' H1_3.
Imports DEEPEX2014

''' <summary>
''' A wall element OK with a text elevation that crashed half-written, warning levels saved as zero
''' from text, and the wave picker's inflated significant height.
''' </summary>
Public Class WallElementWarningAndWaveTests

    <Fact>
    Public Sub WallElementOkWithTextElevationKeepsTheDialogOpen()
        ' The instance is never used again; only its construction matters here.
        Dim start As New FormHandlersTests()
        Dim el As New MOD_WallPerimeters.WallElement3D With {.Name = "E1"}
        FormHandlersTests.OpenDialog("FRM_WallElement3D",
            Sub(f)
                FormHandlersTests.M(f, "TXT_Name").Text = "E2"
                FormHandlersTests.M(f, "TXT_BOT").Text = "abc"
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
                ' Visibility is checked inside the callback, while the refused form is still open.
                Assert.True(CType(f, Form).Visible)
            End Sub, el, New MOD_WallPerimeters.WallSegment(" "))
        ' The name typed as E2 must not reach the element when OK is refused.
        Assert.Equal("E1", el.Name)
    End Sub

    <Fact>
    Public Sub WarningLevelOkWithTextThresholdKeepsTheLevels()
        Dim start As New FormHandlersTests()
        Dim W(0) As WarningLevel
        W(0) = New WarningLevel With {.MaxDX = 15, .MaxDXperday = 2, .Describe = "L1"}
        ' The check later reads args(0), so it sees whichever array the dialog leaves in that
        ' slot.
        Dim args As Object() = {W, True}
        FormHandlersTests.OpenDialog("FRM_WarningLevels",
            Sub(f)
                CType(FormHandlersTests.M(f, "DGV"), DataGridView)(0, 0).Value = "abc"
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTN_Ok"))
                Assert.True(CType(f, Form).Visible)
            End Sub, args)
        Assert.Equal(15.0, CType(args(0), WarningLevel())(0).MaxDX)
    End Sub

    <Fact>
    Public Sub WaveSelectionSetsHsEqualToH13()
        Dim start As New FormHandlersTests()
        Dim ws As New WaveAnalysisSettings
        FormHandlersTests.OpenDialog("FRM_WaveSelection",
            Sub(f)
                ' The click handler is not public, so it is called through reflection with the
                ' event arguments for column 7, row 0.
                f.GetType.GetMethod("DGV_CellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                    Invoke(f, {f, New DataGridViewCellEventArgs(7, 0)})
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
            End Sub, ws)
        ' A nonzero H1_3 shows that the click chose a wave; Hs must then take that same value.
        Assert.NotEqual(0.0, ws.H1_3)
        Assert.Equal(ws.H1_3, ws.Hs)
    End Sub

End Class
