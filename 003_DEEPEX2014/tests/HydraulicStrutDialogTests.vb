Imports DEEPEX2014

''' <summary>
''' The strut capacity envelope dialog, the inclinometer moment list and the hydraulic strut editor's
''' length box, each opened as its caller opens it on a new project made by the program's start
''' (FormHandlersTests).
''' </summary>
Public Class HydraulicStrutDialogTests

    Public Sub New()
        Dim start As New FormHandlersTests()
    End Sub

    <Fact>
    Public Sub CapacityEnvelopeWithEveryRowDeletedIsEmptyOnOk()
        ' a two-point profile; the user deletes both rows and presses OK: no points are left
        ' (the old length and capacity entries stayed)
        Dim args As Object() = {New MOD_HydraulicStruts.StrutCapacityEnvelopeProfile With {.Name = "ULT 1", .P = {2000.0, 2000.0}, .L = {0.0, 5.0}}}
        FormHandlersTests.OpenDialog("FRM_HydStrutCapEnvelope",
            Sub(f)
                Dim g = CType(FormHandlersTests.M(f, "DGV"), DataGridView)
                For i = g.Rows.Count - 1 To 0 Step -1
                    If Not g.Rows(i).IsNewRow Then g.Rows.RemoveAt(i)
                Next
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
            End Sub, args)
        Dim S = CType(args(0), MOD_HydraulicStruts.StrutCapacityEnvelopeProfile)
        Assert.Empty(S.P)
        Assert.Empty(S.L)
    End Sub

    <Fact>
    Public Sub CapacityEnvelopeSavedEmptyOpensWithNoRows()
        ' a profile saved with no rows reads back with P and L as Nothing; it opens with an empty grid
        Dim args As Object() = {New MOD_HydraulicStruts.StrutCapacityEnvelopeProfile With {.Name = "ULT 1"}}
        Dim rows As Integer = -1
        FormHandlersTests.OpenDialog("FRM_HydStrutCapEnvelope",
            Sub(f)
                Dim g = CType(FormHandlersTests.M(f, "DGV"), DataGridView)
                rows = g.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow)
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNCancel"))
            End Sub, args)
        Assert.Equal(0, rows)
    End Sub

    <Fact>
    Public Sub CancelLeavesTheCallersUnnamedMomentResultsUnnamed()
        ' one moment result with no name; the list shows "1" and Cancel is pressed: the caller's
        ' result keeps its empty name (the default name was written into the caller's object)
        Dim R As New MOD_InclinometerMomentConnector.InclinometerMomentResult With {.INCL_NAME = ""}
        Dim L As New List(Of MOD_InclinometerMomentConnector.InclinometerMomentResult) From {R}
        Dim P3 = MOD_3D_Project.Project3D
        Dim shown As String = Nothing
        FormHandlersTests.OpenDialog("FRM_InclinometerMomentCalc",
            Sub(f)
                shown = CStr(CType(FormHandlersTests.M(f, "LST_INCL"), ListBox).Items(0))
            End Sub, New MOD_InclinoViewer.Saite, L, P3.DesignSections(0), P3)
        Assert.Equal("1", shown)
        Assert.Equal("", R.INCL_NAME)
    End Sub

    <Fact>
    Public Sub HydraulicStrutEditorStoresTheTypedHydraulicsLength()
        ' one project strut; the editor opens on it, 2.5 is typed as the hydraulics length and OK
        ' is pressed: the strut has that length and its area is unchanged (the editor threw at
        ' opening, and the length box stored into the area)
        Dim P3 = MOD_3D_Project.Project3D
        Dim H As New MOD_HydraulicStruts.HydraulicStrut(True, P3.GeneralInfo, P3.Steel, True)
        Dim A0 = H.Ahydraulics
        P3.HydraulicStruts = New List(Of MOD_HydraulicStruts.HydraulicStrut) From {H}
        ModMain.IsCalculated = False
        Dim valid As Boolean
        FormHandlersTests.OpenDialog("FRM_HydraulicStruts",
            Sub(f)
                Dim t = CType(FormHandlersTests.M(f, "TXT_Lhydraulics"), Control)
                valid = FormHandlersTests.Enter(t, "2.5")
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
            End Sub, 0)
        Assert.True(valid)
        Assert.Equal(1, P3.HydraulicStruts.Count)
        Assert.Equal(2.5, P3.HydraulicStruts(0).Lhydraulics)
        Assert.Equal(A0, P3.HydraulicStruts(0).Ahydraulics)
    End Sub

    <Fact>
    Public Sub AfterResultsTheHydraulicStrutsOwnAreaIsNoChange()
        ' results exist; the editor opens on a hydraulic strut of area 123.4 and 123.4 is typed in
        ' its area box: no reset is asked and the entry stands (it was compared with the ordinary
        ' strut section of the same index, so it asked, and the harness's Cancel refused it)
        Dim P3 = MOD_3D_Project.Project3D
        Dim H As New MOD_HydraulicStruts.HydraulicStrut(True, P3.GeneralInfo, P3.Steel, True)
        H.MainStrutSection.BM.A = 123.4
        P3.HydraulicStruts = New List(Of MOD_HydraulicStruts.HydraulicStrut) From {H}
        Dim valid As Boolean
        ModMain.IsCalculated = True
        Try
            FormHandlersTests.OpenDialog("FRM_HydraulicStruts",
                Sub(f) valid = FormHandlersTests.Enter(CType(FormHandlersTests.M(f, "TXT_Afix"), Control), "123.4"), 0)
        Finally
            ModMain.IsCalculated = False
        End Try
        Assert.True(valid)
        Assert.Empty(FormHandlersTests.Boxes)
    End Sub

End Class
