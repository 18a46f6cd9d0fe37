Imports DEEPEX2014

''' <summary>
''' The wall section and lining dialogs that took a bad value, lost a name or refused a named
''' pick, the section reinforcement dialog's bar counts, and the FE soil form that read a decimal
''' comma as a thousands separator or wrote another model's value.
''' </summary>
Public Class WallSectionAndLiningDialogTests

    <Fact>
    Public Sub WaterSpacingWithTextIsRefusedAndConcreteEffectAbove100Too()
        Dim start As New FormHandlersTests()
        FormHandlersTests.OpenDialog("FRM_linings",
            Sub(f)
                Assert.False(FormHandlersTests.Enter(FormHandlersTests.M(f, "TXT_Swater"), "abc"))
                Assert.False(FormHandlersTests.Enter(FormHandlersTests.M(f, "TXT_ConcIeffect"), "150"))
            End Sub, False, 0, False)
    End Sub

    <Fact>
    Public Sub TeeFlangeThickerThanTheDepthRaisesTheDepthItKeeps()
        Dim start As New FormHandlersTests()
        FormHandlersTests.OpenDialog("FRM_linings",
            Sub(f)
                Dim D = FormHandlersTests.M(f, "MyW1")(CInt(FormHandlersTests.M(f, "nLST"))).Diaphragm(0)
                D.Type = ConcSecType.Tee
                Assert.True(FormHandlersTests.Enter(FormHandlersTests.M(f, "TXT_tf"), CStr(D.H + 1)))
                Assert.True(D.H > D.Tf, D.H & " <= " & D.Tf)
            End Sub, False, 0, False)
    End Sub

    <Fact>
    Public Sub LiningTypeChangeKeepsTheNameAndTheSectionPages()
        Dim start As New FormHandlersTests()
        Dim T = GetType(DeepMainElegant).Assembly.GetType("DEEPEX2014.FRM_liningSections")
        Dim F2 As Form = Activator.CreateInstance(T, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance, Nothing, {0}, Nothing)
        F2.Show()
        Try
            Dim M = Function(n As String) FormHandlersTests.M(F2, n)
            Dim G = M("GAL_Linings"), i As Integer = M("LST").SelectedIndex
            Assert.True(FormHandlersTests.Enter(M("TXT_Name"), "Crown"))
            G.SelectedItem = G.Items(5)
            Assert.Equal("Crown", CStr(M("liningstemp")(i).name))
            ' the corrugated sheet keeps only its page; any other type brings all pages back
            Dim pages As Integer = M("TABCL_sections").TabPages.Count
            G.SelectedItem = G.Items(9)
            G.SelectedItem = G.Items(0)
            Assert.Equal(pages, CInt(M("TABCL_sections").TabPages.Count))
        Finally
            F2.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SteelRibLaggingPicksAreKeptWithoutANumberMessage()
        ' a steel rib lining: a timber, a lagging position and an unbraced length option picked and
        ' left are kept in the lining, and no "Use numerical value." message shows (their texts are names)
        Dim start As New FormHandlersTests()
        Dim T = GetType(DeepMainElegant).Assembly.GetType("DEEPEX2014.FRM_liningSections")
        Dim F2 As Form = Activator.CreateInstance(T, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance, Nothing, {0}, Nothing)
        F2.Show()
        FormHandlersTests.Boxes.Clear()
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        Try
            Dim M = Function(n As String) FormHandlersTests.M(F2, n)
            ' the selected lining made a steel rib lining (the lagging boxes are filled at the start)
            Dim Lin As New steelRibClassLining("Ribs")
            M("liningstemp")(CInt(M("LST").SelectedIndex)) = Lin
            For Each pick In {("CBX_MatTimber", 3), ("CBX_LagPos", 1), ("CBX_LengthRib", 1)}
                Dim cb As ComboBox = M(pick.Item1)
                Assert.True(FormHandlersTests.Enter(cb, CStr(cb.Items(pick.Item2))))
                Assert.Equal(pick.Item2, cb.SelectedIndex)
            Next
            Assert.Empty(FormHandlersTests.Boxes)
            Assert.Equal({3, 1, 1}, {CInt(Lin.lag.TimberMat_Index), CInt(Lin.LagPosition), CInt(Lin.UnbracedLengthType)})
            ' a concrete lining with ribs: the rib steel picked by its name is kept as its index
            Dim RCL As New reinforcedConcreteLining("Ribbed")
            M("liningstemp")(CInt(M("LST").SelectedIndex)) = RCL
            Dim rm As ComboBox = M("CBX_ribMat")
            Assert.True(FormHandlersTests.Enter(rm, CStr(rm.Items(1))))
            Assert.Equal(1, RCL.steelribid)
        Finally
            closer.Dispose()
            F2.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SmallStrainMaterialLineCarriesItsOwnFailureRatio()
        ' the small-strain model with its failure ratio set to 0.7 (the hardening model's box keeps
        ' the soil's 0.9): the drained and undrained lines written for the engine carry 0.7
        Dim start As New FormHandlersTests()
        Dim soils = FormHandlersTests.M(New SoilData(0, 1, False), "MySoils")
        FormHandlersTests.OpenDialog("FRM_femSoilMaterials",
            Sub(f)
                FormHandlersTests.M(f, "CHK_useAutomaticModel").Checked = False
                FormHandlersTests.M(f, "CBX_modeltype").SelectedIndex = 3
                FormHandlersTests.M(f, "TXT_HSSMALL_RF").Text = "0.7"
                FormHandlersTests.M(f, "TXT_HSSMALL_SU").Text = "1"
                Dim ms As New IO.MemoryStream
                Using w As New IO.StreamWriter(ms)
                    f.GetType.GetMethod("recordMaterial").Invoke(f, {False, w})
                    f.GetType.GetMethod("recordMaterial").Invoke(f, {True, w})
                End Using
                Dim lines = Text.Encoding.UTF8.GetString(ms.ToArray).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Assert.StartsWith("HardeningSmallOpt", lines(0))
                Assert.EndsWith(" 0.7 drained ", lines(0))
                Assert.Contains(" 0.7 undrained ", lines(1))
            End Sub, 1, soils, MOD_3D_Project.Project3D.DesignSections(0))
    End Sub

    <Fact>
    Public Sub TailingsValueWithDecimalCommaIsReadAsTyped()
        Dim start As New FormHandlersTests()
        Dim soils = FormHandlersTests.M(New SoilData(0, 1, False), "MySoils")
        FormHandlersTests.OpenDialog("FRM_femSoilMaterials",
            Sub(f)
                Dim was = Threading.Thread.CurrentThread.CurrentCulture
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
                Try
                    Dim s = soils(1)
                    FormHandlersTests.M(f, "TXT_Lamda_CSL").Text = "0,05"
                    f.GetType.GetMethod("LoadTailingsParametersFromForm").Invoke(f, {s})
                    Assert.Equal(0.05, CDbl(s.TailingValues.lambda), 9)
                Finally
                    Threading.Thread.CurrentThread.CurrentCulture = was
                End Try
            End Sub, 1, soils, MOD_3D_Project.Project3D.DesignSections(0))
    End Sub

    <Fact>
    Public Sub BarCountsTypedInTheReinforcementDialogSetTheLayerAreas()
        ' layers of 2 bars; 4 top and 3 bottom bars typed and confirmed: each layer's steel area is
        ' its new count times the bar area (it kept 2 bars' area)
        Dim start As New FormHandlersTests()
        Dim bar = MOD_Concrete.Rebars.First(Function(r) r.Ast > 0)
        Dim sec As New MOD_ConcreteSections.ConcreteSection(0)
        For Each L In {sec.RStop(0), sec.RSbot(0)}
            L.R = bar : L.N = 2 : L.Ast = 2 * bar.Ast
        Next
        FormHandlersTests.OpenDialog("FRM_UserConcreteSection",
            Sub(f)
                Assert.True(FormHandlersTests.Enter(FormHandlersTests.M(f, "TXT_NRtop"), "4"))
                Assert.True(FormHandlersTests.Enter(FormHandlersTests.M(f, "TXT_NRbot"), "3"))
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
            End Sub, 0, 0, sec, True)
        Assert.Equal(4.0, sec.RStop(0).N)
        Assert.Equal(Math.Round(4 * bar.Ast, 3), sec.RStop(0).Ast, 6)
        Assert.Equal(Math.Round(3 * bar.Ast, 3), sec.RSbot(0).Ast, 6)
    End Sub
End Class
