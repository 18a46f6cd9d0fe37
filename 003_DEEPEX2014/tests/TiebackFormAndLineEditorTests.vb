Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' The tieback form's Fall box and its pipe designations, and the line editor's segment length box.
''' </summary>
Public Class TiebackFormAndLineEditorTests

    <Fact>
    Public Sub TiebackFallBoxSetsTheAllowableLoad()
        ' 50 typed in the Fall box lands in Fall, not in FallGEO
        Dim start As New FormHandlersTests()
        Dim fall As Double = -1
        FormHandlersTests.OpenDialog("FRM_Tiebacks",
            Sub(f)
                Assert.True(FormHandlersTests.Enter(FormHandlersTests.M(f, "TXT_Fall"), "50"), "TXT_Fall")
                Dim i = CInt(CType(FormHandlersTests.M(f, "LST_Tiebacks"), ListBox).SelectedIndex)
                fall = CDbl(FormHandlersTests.M(f, "MyTB1")(Math.Max(i, 0)).Fall)
            End Sub, 0, 0, 0)
        Assert.Equal(50.0, fall)
    End Sub

    <Fact>
    Public Sub PipeDesignationKeepsTheDiameterBeforeItsParentheses()
        ' "PM 114.3(X)X6" is the pipe "PM 114.3X6": the same diameter, not 114
        Dim start As New FormHandlersTests()
        Dim plain As Double, withNote As Double
        FormHandlersTests.OpenDialog("FRM_Tiebacks",
            Sub(f)
                Dim Enter = Sub(des As String) f.GetType().GetMethod("PipeSectionEnter", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {des})
                Dim i = Math.Max(CType(FormHandlersTests.M(f, "LST_Tiebacks"), ListBox).SelectedIndex, 0)
                Enter("PM 114.3X6")
                plain = CDbl(FormHandlersTests.M(f, "MyTB1")(i).Dstrand)
                Enter("PM 114.3(X)X6")
                withNote = CDbl(FormHandlersTests.M(f, "MyTB1")(i).Dstrand)
            End Sub, 0, 0, 0)
        Assert.True(plain > 0)
        Assert.Equal(plain, withNote)
    End Sub

    <Fact>
    Public Sub EmptySegmentLengthDoesNotLoseTheLineEdit()
        ' OK with the segment length box empty: the editor returns instead of throwing, and the
        ' length is 0 (automatic step), not -1, which the damage sampling never finishes
        Dim start As New FormHandlersTests()
        Dim args As Object() = {New MOD_SubwayAlignment.SubwayAlignment With {.Name = "L1"}, -1}
        FormHandlersTests.OpenDialog("FRM_SubwayLineEditor",
            Sub(f)
                CType(FormHandlersTests.M(f, "TXT_Name"), TextBox).Text = "L2"
                CType(FormHandlersTests.M(f, "TXT_SegmentLength"), TextBox).Text = ""
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
            End Sub, args)
        Assert.Equal("L2", CType(args(0), MOD_SubwayAlignment.SubwayAlignment).Name)
        Assert.Equal(0.0, CType(args(0), MOD_SubwayAlignment.SubwayAlignment).SegmentTypLength)
    End Sub

End Class
