Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' Forms opened as their callers open them: a value the user enters is kept, a header shows its own
''' column, a filled pipe with a core member is read.
''' </summary>
Public Class FormEntryTests
    ''' <summary>A new project made by the program's start, as the forms' handler tests make it.</summary>
    Public Sub New()
        Dim start As New FormHandlersTests()
    End Sub

    <Fact>
    Public Sub SubwayDesignLifeIsKeptOnOk()
        Dim holder As New MOD_SubwayOperationalCost.SubwayOperationalCostHolder
        Dim args As Object() = {holder}
        FormHandlersTests.OpenDialog("FRM_SubwayOperationGeneral",
            Sub(f)
                CType(FormHandlersTests.M(f, "TXT_DesignLife"), TextBox).Text = "75"
                Dim ok = CType(FormHandlersTests.M(f, "BTNOk"), Button)
                GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ok, {EventArgs.Empty})
            End Sub, args)
        ' the caller's holder is replaced on OK and keeps the typed design life
        Assert.Equal(75.0, CType(args(0), MOD_SubwayOperationalCost.SubwayOperationalCostHolder).DesignLifeYears)
    End Sub

    <Fact>
    Public Sub SteelGridStrengthHeaderIsItsOwn()
        Using f = InputDialogTests.Build(Of FRM_SteelGridDatabase)()
            f.UpdateUnits()
            Dim h2 = f.DGV.Columns(2).HeaderText, h4 = f.DGV.Columns(4).HeaderText
            ' column 4 keeps its own header, not column 2's with a second unit
            Assert.False(h4.StartsWith(h2), h4)
        End Using
    End Sub

    <Fact>
    Public Sub FilledPipeWithPipeCoreIsRead()
        FormHandlersTests.OpenDialog("FRM_Wall",
            Sub(f)
                ' the "(FILLED)" note is cut from the designation before the core member is read
                f.GetType.GetMethod("PipeSectionEnter", BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(String), GetType(Boolean)}, Nothing).Invoke(f, {"PM406X12+PM168X7 (FILLED)", True})
            End Sub, False, 0, False, True)
    End Sub
End Class
