Imports System.ComponentModel
Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' The handlers written for the forms' events that no code handled, on the opened forms: each form is opened as its caller opens it, on a new
''' project made by the program's own start; a value is typed and validated as WinForms does on a focus
''' change, and read back from the object that the form edits.
''' </summary>
Public Class FormHandlersTests
    Private Const BF As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static
    Private Shared ReadOnly App As Assembly = GetType(DeepMainElegant).Assembly
    Private Shared FoldersSet As Boolean
    ''' <summary>Texts of the message boxes shown while a form of a test was open.</summary>
    Friend Shared ReadOnly Boxes As New List(Of String)

    ''' <summary>
    ''' What the program's start does before a form opens: folders, units, codes, a new project; made for
    ''' each test, as the other test classes (run in any order) change the program's state.
    ''' </summary>
    Public Sub New()
        ModMain.VersionRelease = False
        Dim main = Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(DeepMainElegant))
        Dim CallMain = Sub(n As String, args As Object()) GetType(DeepMainElegant).GetMethod(n, BF).Invoke(main, args)
        ' once only: a second call would put the folder before the solver's folder again
        If Not FoldersSet Then CallMain("SetParentAndOtherDirectories", {})
        FoldersSet = True
        ' the folder above bin, as the start takes it (the runner shadow-copies the assembly)
        Dim dir = IO.Path.GetDirectoryName(New Uri(GetType(FormHandlersTests).Assembly.CodeBase).LocalPath)
        ModMain.ParentDirectory = dir.Substring(0, dir.Length - 3) & "\"
        MOD_WallTypeClass.SetDefaultWallTypeClasses()
        Dim UC = App.GetType("DEEPEX2014.MOD_UnitConversions"), U = UC.GetField("UnitConvert", BF)
        Dim ua = New Object() {U.GetValue(Nothing)}
        UC.GetMethod("SetNewUnitConversions", BF).Invoke(Nothing, ua)
        U.SetValue(Nothing, ua(0))
        MOD_ConcreteCode.SetDefaultConcreteCodes()
        ' the load type names, which the start sets after the unit conversions
        MOD_LoadTypes.LoadType.ResetLoadTypeDescriptions(MOD_LoadTypes.LoadType.LoadType_Describe)
        ' the start passes the field ByRef; through reflection the new array comes back at the end
        Dim P = MOD_3D_Project.Project3D
        P.DesignSections = {New MOD_DesignSectionClass.DesignSection}
        Dim a As Object() = {P.DesignSections, True, False, P}
        Dim closer = CloseMessageBoxes()
        CallMain("CreateNewProject", a)
        closer.Dispose()
        P.DesignSections = a(0)
    End Sub

    ''' <summary>Closes the message boxes a form shows, keeping their texts in Boxes.</summary>
    Friend Shared Function CloseMessageBoxes() As Timer
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                For Each f In Application.OpenForms.Cast(Of Form).ToList
                                    If f.GetType.Assembly IsNot App AndAlso f.Visible Then
                                        Boxes.Add(f.Text & ": " & String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                                        f.Close()
                                    End If
                                Next
                            End Sub
        tm.Start()
        Return tm
    End Function

    ''' <summary>Builds a form as its caller does; act runs on it once its dialog shows, then it is cancelled.</summary>
    Friend Shared Sub OpenDialog(typeName As String, act As Action(Of Object), ParamArray args As Object())
        Dim T = App.GetType("DEEPEX2014." & typeName)
        Dim failure As Exception = Nothing
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                Dim f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.GetType Is T AndAlso x.Visible)
                                If f Is Nothing Then Return
                                tm.Stop()
                                Try
                                    act(f)
                                Catch ex As Exception
                                    failure = ex
                                End Try
                                f.DialogResult = DialogResult.Cancel
                                f.Hide()
                            End Sub
        Boxes.Clear()
        Dim closer = CloseMessageBoxes()
        tm.Start()
        Try
            Activator.CreateInstance(T, BF, Nothing, args, Nothing)
        Finally
            tm.Dispose()
            closer.Dispose()
        End Try
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>A member of a form: a control, a menu item or the data it edits.</summary>
    Friend Shared Function M(o As Object, name As String) As Object
        Dim t As Type = o.GetType
        While t IsNot Nothing
            Dim p = t.GetProperty(name, BF Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return p.GetValue(o)
            Dim fi = t.GetField(name, BF Or BindingFlags.DeclaredOnly)
            If fi IsNot Nothing Then Return fi.GetValue(o)
            t = t.BaseType
        End While
        Throw New MissingMemberException(o.GetType.Name, name)
    End Function

    ''' <summary>Types the text and leaves the box as WinForms does: Validating, then Validated unless cancelled.</summary>
    Friend Shared Function Enter(c As Control, text As String) As Boolean
        c.Text = text
        Dim e As New CancelEventArgs
        GetType(Control).GetMethod("OnValidating", BF).Invoke(c, {e})
        If Not e.Cancel Then GetType(Control).GetMethod("OnValidated", BF).Invoke(c, {EventArgs.Empty})
        Return Not e.Cancel
    End Function

    ''' <summary>A click as the user's: the button may sit on a tab page that is not shown.</summary>
    Friend Shared Sub Click(c As Control)
        GetType(Control).GetMethod("OnClick", BF).Invoke(c, {EventArgs.Empty})
    End Sub

    Private Shared Function ErrorText(f As Object, c As Object) As String
        Return CType(M(f, "ErrorProvider1"), ErrorProvider).GetError(CType(c, Control))
    End Function

    <Fact>
    Public Sub WallSectionValuesLandInTheEditedWall()
        OpenDialog("FRM_Wall",
            Sub(f)
                Dim W = Function() M(f, "MyW1")(CInt(M(f, "nLST")))
                Assert.True(Enter(M(f, "TXT_Asheet"), "12.5"), "TXT_Asheet")
                Assert.Equal(12.5, CDbl(W().Sheet.A))
                Assert.True(Enter(M(f, "TXT_IyySP"), "300"), "TXT_IyySP")
                Assert.Equal(300.0, CDbl(W().Beam.Iyy))
                Assert.True(Enter(M(f, "TXT_FEM3D_RATIOI2"), "7"), "TXT_FEM3D_RATIOI2")
                Assert.Equal(7.0, CDbl(W().FEM3D_RATIOI2))
                Assert.True(Enter(M(f, "TXT_COR_h"), "3.5"), "TXT_COR_h")
                Assert.Equal(3.5, CDbl(W().CorrugatedSheet.h))
                Assert.True(Enter(M(f, "TXT_LxUnbrace2"), "9"), "TXT_LxUnbrace2")
                Assert.Equal(9.0, CDbl(W().LxUnbraced_Subgrade))
                Assert.Equal("9", M(f, "TXT_LxUnbrace1").Text)
                ' a bad value keeps the focus and shows the error, as the sibling boxes do
                Dim bad = M(f, "TXT_IxxSP")
                Assert.False(Enter(bad, "abc"))
                Assert.Equal("Enter a numeric value", ErrorText(f, bad))
                Dim sheet = M(f, "CBX_SheetPileA")
                Assert.False(Enter(sheet, " "))
                Assert.Equal("This is a required field", ErrorText(f, sheet))
                ' the default bolts, and the one picked goes into the corrugated sheet
                Click(M(f, "BTN_BoltDefault"))
                Dim cb = M(f, "CBX_Bolts")
                Assert.True(cb.Items.Count > 1, "bolts")
                cb.SelectedIndex = 1
                Assert.Equal(CStr(cb.SelectedItem), CStr(W().CorrugatedSheet.MyBolt.Name))
                Assert.Equal(CStr(W().CorrugatedSheet.MyBolt.Ast), M(f, "TXT_BoltArea").Text)
            End Sub, False, 0, False, True)
    End Sub

    <Fact>
    Public Sub SoilRockValuesAndEstimatesLandInTheSelectedSoil()
        Boxes.Clear()
        ' under Mono, closing the form validates each of its boxes
        Dim closer = CloseMessageBoxes()
        Dim f As New SoilData(0, 1, False)
        f.Show()
        Try
            Dim S = M(f, "MySoils")(1)
            Assert.True(Enter(M(f, "TXT_HB_GSI"), "55"), "TXT_HB_GSI")
            Assert.Equal(55.0, CDbl(S.GSI))
            Assert.True(Enter(M(f, "TXT_RockQu2"), "120"), "TXT_RockQu2")
            Assert.Equal(120.0, CDbl(S.RockQu))
            Assert.Equal("120", M(f, "TXT_RockQu").Text)
            ' "Sand above water (dense) 225 pci", in a project in US units
            Assert.Equal(1, MOD_3D_Project.Project3D.GeneralInfo.UnitSystem)
            M(f, "SandAboveWaterdense225PciToolStripMenuItem").PerformClick()
            Assert.Equal(225.0, CDbl(S.kReese))
            Assert.Equal("225", M(f, "TXT_Kreese").Text)
            M(f, "SoftClays002ToolStripMenuItem").PerformClick()
            Assert.Equal(0.02, CDbl(S.e50))
            M(f, "CBX_KnownSoil").SelectedIndex = 3
            Assert.Equal(3, CInt(S.KnownSoilType))
            Assert.Empty(Boxes)
        Finally
            f.Close()
            f.Dispose()
            closer.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub RockValuesOfTheSoilShowAgainWhenTheFormIsOpened()
        Dim S = MOD_3D_Project.Project3D.Soils(1)
        S.RQD = 75 : S.Krm = 0.0005 : S.RockQu = 40 : S.Rock_JointsOpen = True : S.qBearingULT = 900
        Dim closer = CloseMessageBoxes()
        Dim f As New SoilData(0, 1, False)
        f.Show()
        Try
            Assert.Equal({"75", "0.0005", "40", "900"}, {"TXT_RQD", "TXT_Krm", "TXT_RockQu", "TXT_qBearingULT"}.Select(Function(n) CStr(M(f, n).Text)))
            Assert.True(M(f, "CHK_JointsOpen").Checked)
            ' a Tab through the box keeps the value
            Dim rqd = M(f, "TXT_RQD")
            Assert.True(Enter(rqd, rqd.Text))
            Assert.Equal(75.0, CDbl(M(f, "MySoils")(1).RQD))
        Finally
            f.Close()
            f.Dispose()
            closer.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub MaterialListsShowTheSelectedMaterialAndStoreItsValues()
        OpenDialog("FRM_StructuralMaterials",
            Sub(f)
                Dim lst = M(f, "LST_STL")
                lst.SelectedIndex = lst.Items.Count - 1
                Dim St = Function() M(f, "Msteel")(lst.SelectedIndex)
                Assert.Equal(CStr(St().Name), M(f, "TXT_S_Name").Text)
                Assert.Equal(CStr(St().E), M(f, "TXT_S_E").Text)
                Assert.True(Enter(M(f, "TXT_S_g"), "0.5"), "TXT_S_g")
                Assert.Equal(0.5, CDbl(St().g))
                Dim reb = M(f, "LST_REB")
                reb.SelectedIndex = 0
                Assert.Equal(CStr(M(f, "Mrebar")(0).Name), M(f, "TXT_R_Name").Text)
                Assert.True(Enter(M(f, "TXT_R_Fy"), "65"), "TXT_R_Fy")
                ' a material is a structure: read it again from the form's list
                Assert.Equal(65.0, CDbl(M(f, "Mrebar")(0).Fb))
                Dim usr = M(f, "LST_User")
                usr.SelectedIndex = 0
                Assert.Equal(CStr(M(f, "Muser")(0).Name), M(f, "TXT_User_Name").Text)
                Dim bad = M(f, "TXT_S_E")
                Assert.False(Enter(bad, "abc"))
                Assert.Equal("Enter a numeric value", ErrorText(f, bad))
            End Sub, 0, 0, False, True)
    End Sub

    <Fact>
    Public Sub LiningValuesLandInTheEditedWallAndCorrugatedSheet()
        OpenDialog("FRM_linings",
            Sub(f)
                Dim W = Function() M(f, "MyW1")(CInt(M(f, "nLST")))
                Assert.True(Enter(M(f, "TXT_Asheet"), "14"), "TXT_Asheet")
                Assert.Equal(14.0, CDbl(W().Sheet.A))
                Assert.True(Enter(M(f, "TXT_LxUnbrace3"), "6"), "TXT_LxUnbrace3")
                Assert.Equal(6.0, CDbl(W().LxUnbraced_Subgrade))
                Dim bad = M(f, "TXT_TwSheet")
                Assert.False(Enter(bad, ""))
                Assert.NotEqual("", ErrorText(f, bad))
            End Sub, False, 0, False)

        Dim T = App.GetType("DEEPEX2014.FRM_liningSections")
        Dim F2 As Form = Activator.CreateInstance(T, BF, Nothing, {0}, Nothing)
        F2.Show()
        Try
            ' the gallery's corrugated sheet item makes the selected lining a corrugated sheet lining
            Dim G = M(F2, "GAL_Linings")
            G.SelectedItem = G.Items(9)
            Dim Lin = M(F2, "liningstemp")(CInt(M(F2, "LST").SelectedIndex))
            Assert.Equal("corrugatedSheetLining", Lin.GetType.Name)
            Assert.True(Enter(M(F2, "TXT_COR_h"), "4.5"))
            Assert.Equal(4.5, CDbl(Lin.MySheet.h))
            ' a bolt picked from the default list goes into the sheet, a value typed after it too
            Click(M(F2, "BTN_BoltDefault"))
            Dim cb = M(F2, "CBX_Bolts")
            cb.SelectedIndex = 2
            Assert.Equal(CStr(cb.SelectedItem), CStr(Lin.MySheet.MyBolt.Name))
            Assert.Equal(CStr(Lin.MySheet.MyBolt.Fu), M(F2, "TXT_BoltFu").Text)
            Assert.True(Enter(M(F2, "TXT_BoltFy"), "92"))
            Assert.Equal(92.0, CDbl(Lin.MySheet.MyBolt.Fy))
        Finally
            F2.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SurveyReadingsShowInTheImportGridUnderTheirHeaders()
        ' a survey file of two readings and a bad line, read by the import's own reader and shown
        ' in the form's grid, whose columns are looked up by the readings' member names
        ' the import works on the open site (a project opened before closes it: MySite Nothing)
        If MySite Is Nothing Then MySite = New Saite()
        Dim csv = IO.Path.GetTempFileName()
        IO.File.WriteAllLines(csv, {"TP1,Wall,2026-01-05,1000.5,2000.25,99.962", "bad line", "TP2,Wall,2026-01-05,1010,2000,99.9"})
        Dim shown As Boolean
        OpenDialog("FRM_TopoMonitoringImport",
            Sub(f)
                Dim D As DataGridView = M(f, "DGV")
                D.DataSource = ValriLix.FileIO.Import.ImportMonitoringCoordFile(csv)
                Assert.Equal(2, D.Rows.Count - If(D.AllowUserToAddRows, 1, 0))
                Assert.Equal("Easting", D.Columns("x").HeaderText)
                Assert.Equal(3, D.Columns("x").DisplayIndex)
                Assert.Equal("1000.5", CStr(D.Rows(0).Cells("x").Value))
                Assert.Equal("Control Point Name", D.Columns("MeasurementSet").HeaderText)
                shown = True
            End Sub)
        IO.File.Delete(csv)
        Assert.True(shown)
    End Sub

    <Fact>
    Public Sub SurveyImportHasValuesForItsCallerOnlyAfterOk()
        ' open and after Cancel the dialog has none (its caller then redraws nothing); after OK it has
        If MySite Is Nothing Then MySite = New Saite()
        Dim cancelled As Object = Nothing, confirmed As Object = Nothing
        OpenDialog("FRM_TopoMonitoringImport",
            Sub(f)
                Assert.False(CBool(M(f, "GetVals")))
                Click(M(f, "BTN_Cancel"))
                cancelled = f
            End Sub)
        Assert.False(CBool(M(cancelled, "GetVals")))
        OpenDialog("FRM_TopoMonitoringImport",
            Sub(f)
                Click(M(f, "BTN_Ok"))
                confirmed = f
            End Sub)
        Assert.True(CBool(M(confirmed, "GetVals")))
    End Sub

    <Fact>
    Public Sub ADeletedCostCategoryRowLeavesTheGridShowingTheProfile()
        OpenDialog("FRM_BuildingDamageCostProfiles",
            Sub(f)
                M(f, "BTN_AddNew").PerformClick()
                Dim P = M(f, "L")(CInt(M(f, "LST").SelectedIndex))
                Dim D As DataGridView = M(f, "DGV")
                Assert.True(P.Items.Count > 2)
                Dim n As Integer = P.Items.Count
                Dim third = P.Items(2).CAT_MIN
                D.Item(0, 0).Value = "typed, not stored"
                ' the user deletes the second row: UserDeletingRow, the row goes, UserDeletedRow
                Dim row = D.Rows(1)
                GetType(DataGridView).GetMethod("OnUserDeletingRow", BF).Invoke(D, {New DataGridViewRowCancelEventArgs(row)})
                D.Rows.Remove(row)
                GetType(DataGridView).GetMethod("OnUserDeletedRow", BF).Invoke(D, {New DataGridViewRowEventArgs(row)})
                Assert.Equal(n - 1, CInt(P.Items.Count))
                Assert.Equal(n - 1, D.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
                ' the grid is filled again from the profile
                Assert.Equal(CStr(P.Items(0).CAT_MIN), CStr(D.Item(0, 0).Value))
                Assert.Equal(CStr(third), CStr(D.Item(0, 1).Value))
            End Sub, MOD_3D_Project.Project3D.BuildingDamageCostProfiles, MOD_3D_Project.Project3D.CounterNextBuildingDamageCostProfile)
    End Sub

    ''' The FE soil material form of Soil Types (its FEM properties button) runs its drained triaxial test
    ''' with part 002's engine and draws q - e1: Mohr-Coulomb, phi 30, c 1000 psf (1 ksf as written),
    ''' from s3 = 10 ksf ends at the failure q = 2 (c cos phi + s3 sin phi) / (1 - sin phi) = 23.4641.
    <Fact>
    Public Sub SoilFormTriaxialTestRunsTheEngineAndDrawsItsCurve()
        ParentDirectory = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..")) & "\"
        IO.File.WriteAllText(ParentDirectory & "usertempfolder.txt", IO.Path.Combine(IO.Path.GetTempPath(), "FEMsoil" & Guid.NewGuid.ToString("N")))
        Try
            ExamineTemporaryFileDirectory()
        Finally
            IO.File.Delete(ParentDirectory & "usertempfolder.txt")
        End Try
        Dim soils = M(New SoilData(0, 1, False), "MySoils")
        OpenDialog("FRM_femSoilMaterials",
            Sub(f)
                M(f, "CHK_useAutomaticModel").Checked = False
                ' the cohesion box is in the soil's psf (written as ksf), the pressure in ksf
                Assert.Equal({"psf", "ksf"}, {M(f, "LBL_FU1").Text, M(f, "LBL_FU6").Text})
                M(f, "CBX_modeltype").SelectedIndex = 0
                For Each v In {"TXT_MC_E 1000", "TXT_MC_V 0.3", "TXT_MC_C 1000", "TXT_MC_PHI 30", "TXT_MC_PSI 0", "TXT_Triaxial_de1 0.001", "TXT_Triaxial_N 40"}
                    M(f, v.Split(" "c)(0)).Text = v.Split(" "c)(1)
                Next
                ' letters for the confining pressure: the box goes back to 0
                Dim pr = M(f, "TXT_Triaxial_Pr")
                Enter(pr, "ten")
                Assert.Equal("0", pr.Text)
                pr.Text = "10"
                Click(M(f, "Button1"))
                Dim q As List(Of Double) = M(f, "Trixialresults").q
                Assert.Equal(40, q.Count)
                Assert.Equal(23.4641, q.Last, 3)
                Assert.Equal(41, M(f, "CVP").GraphControl.GraphPane.CurveList(0).Points.Count)
            End Sub, 1, soils, MOD_3D_Project.Project3D.DesignSections(0))
    End Sub

    <Fact>
    Public Sub MousePressOnTheDrawingStartsAClickOrAPan()
        Dim f As New FormMainNew(0)
        Dim press = Sub(b As MouseButtons) GetType(Control).GetMethod("OnMouseDown", BF).Invoke(f, {New MouseEventArgs(b, 1, 40, 30, 0)})
        GetType(FormMainNew).GetField("Xcur", BF).SetValue(f, 12.0)
        press(MouseButtons.Middle)
        Assert.Equal(12.0, CDbl(M(f, "InitialX")))
        GetType(FormMainNew).GetField("MouseCur", BF).SetValue(f, New Drawing.Point(40, 30))
        press(MouseButtons.Left)
        Assert.Equal(New Drawing.PointF(40, 30), f.PosInit)
        Assert.Equal(12.0, CDbl(M(f, "Object_X")))
        Assert.True(CType(M(f, "MyTimer"), Timer).Enabled)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub ClickOnTheDrawingGivesTheDrawingCommandItsPoint()
        Dim f As New FormMainNew(0)
        Dim LL = MOD_3D_Project.Project3D.DesignSections(0).LineLoads, n = LL.Count
        GetType(FormMainNew).GetField("Xcur", BF).SetValue(f, -15.0)
        GetType(FormMainNew).GetField("Zcur", BF).SetValue(f, 10.0)
        ' AddSurfaceLineLoad pressed: one click behind the wall adds the load there and ends the command
        DeepCommandManager.AddCommand(New DeepCommand("PushAddPointLoad", True))
        GetType(Control).GetMethod("OnMouseDown", BF).Invoke(f, {New MouseEventArgs(MouseButtons.Left, 1, 40, 30, 0)})
        Assert.Equal(n + 1, LL.Count)
        Assert.Equal(-15.0, LL(n).X)
        Assert.False(DeepCommandManager.IsActive("PushAddPointLoad"))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub PrescribedLoadTypedOnTheWallLandsInTheStagesPrescribedLoads()
        ' Prescribed Load pressed: "x z" on the wall in the command line and Enter; its form opens, OK
        Dim f As New FormMainNew(0)
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0), Wall = DS.Staging(0).MyWall, n = DS.PrescribedLoads.Count
        Dim z = Wall.Top - Wall.L / 4
        DeepCommandManager.AddCommand(New DeepCommand("PushAddPrescribed", True))
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each w In Application.OpenForms.OfType(Of FRM_Prescribed)().Where(Function(x) x.Visible).ToList
                                    CType(M(w, "BTNOk"), Button).PerformClick()
                                Next
                            End Sub
        tm.Start()
        CType(M(f, "MTXT_Command"), Control).Text = Wall.X & " " & z
        GetType(FormMainNew).GetMethod("MTXT_COMMAND_KD", BF).Invoke(f, {M(f, "MTXT_Command"), New KeyEventArgs(Keys.Enter)})
        tm.Dispose()
        f.Dispose()
        Assert.Equal(n + 1, DS.PrescribedLoads.Count)
        Assert.Equal(Wall.X + Wall.W / 2, DS.PrescribedLoads(n).X)
        Assert.Equal(z, DS.PrescribedLoads(n).Z)
        Assert.True(DS.PrescribedLoads(n).IsActive(DS.StageCur))
        Assert.False(DeepCommandManager.IsActive("PushAddPrescribed"))
    End Sub

    <Fact>
    Public Sub TheDeleteKeyOverALineLoadErasesItAsEraseDoes()
        Dim f As New FormMainNew(0)
        Dim LL = MOD_3D_Project.Project3D.DesignSections(0).LineLoads
        GetType(FormMainNew).GetField("Xcur", BF).SetValue(f, -15.0)
        GetType(FormMainNew).GetField("Zcur", BF).SetValue(f, 10.0)
        DeepCommandManager.AddCommand(New DeepCommand("PushAddPointLoad", True))
        GetType(Control).GetMethod("OnMouseDown", BF).Invoke(f, {New MouseEventArgs(MouseButtons.Left, 1, 40, 30, 0)})
        Dim n = LL.Count
        GetType(FormMainNew).GetField("Zcur", BF).SetValue(f, LL(n - 1).Z(0))
        ' the main window's Erase command, off; the user answers ERASE in the list of the items under
        ' the cursor and Yes to its question
        DeepCommandManager.AddCommand(New DeepCommand("PushErase", False))
        Dim shown As New List(Of String)
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each w In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).ToList
                                    Dim b = MainWindowRun.Descendants(w).OfType(Of Button).FirstOrDefault(Function(c) c.Text.Replace("&", "") = If(TypeOf w Is FRM_MultipleSelect, "ERASE", "Yes"))
                                    shown.Add(w.Text & ": " & String.Join(" ", MainWindowRun.Descendants(w).OfType(Of ListBox).SelectMany(Function(l) l.Items.Cast(Of Object)())))
                                    If b Is Nothing Then w.Close() Else b.PerformClick()
                                Next
                            End Sub
        tm.Start()
        ' Delete in the empty command line, as the drawing's key handler takes it
        GetType(FormMainNew).GetMethod("MTXT_COMMAND_KD", BF).Invoke(f, {M(f, "MTXT_Command"), New KeyEventArgs(Keys.Delete)})
        tm.Dispose()
        f.Dispose()
        Assert.Equal("Available items to ERASE: Line Load " & (n - 1), shown(0))
        Assert.Equal(n - 1, LL.Count)
        Assert.False(DeepCommandManager.IsActive("PushErase"))
    End Sub

    <Fact>
    Public Sub ACoordinateTypedAsCharactersTakesItsDecimalPoint()
        ' "1", "2", ".", "5" through the character overload of the drawing's number entry
        Dim f As New FormMainNew(0)
        Dim check = GetType(FormMainNew).GetMethod("CheckIfKeyIsNUmber", {GetType(KeyPressEventArgs).MakeByRefType, GetType(Boolean)})
        For Each c In "12.5"
            check.Invoke(f, {New KeyPressEventArgs(c), True})
        Next
        Assert.Equal("12.5", CStr(M(f, "Numberstring")))
        ' Backspace still takes the last character off
        check.Invoke(f, {New KeyPressEventArgs(ChrW(8)), True})
        Assert.Equal("12.", CStr(M(f, "Numberstring")))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub AWallRightClickedInTheDrawingGoesIntoEveryStageFromItsMenu()
        ' File > New's wall is in no stage; a second stage as the Add stage command makes it. A right
        ' click on the drawn wall shows the general menu: All Stages > Activate puts it into both.
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        DS.AddStage(MOD_3D_Project.Project3D, "")
        DS.Nstages = DS.GetNumberOfStages()
        Assert.All(DS.Staging(0).S, Sub(s) Assert.False(s.BaseWallIsActive))
        Dim host As New Form With {.Size = New Drawing.Size(1000, 700)}
        Dim f As New FormMainNew(0) With {.Dock = DockStyle.Fill}
        host.Controls.Add(f)
        host.Show()
        GetType(FormMainNew).GetMethod("DrawRoutines123", BF).Invoke(f, Nothing)
        Dim box = DS.Staging(0).MyWall.DetectPath.GRP.GetBounds()
        GetType(FormMainNew).GetField("MouseCur", BF).SetValue(f, New Drawing.Point(CInt(box.X + box.Width / 2), CInt(box.Y + box.Height / 2)))
        GetType(FormMainNew).GetField("ButtonIsRight", BF).SetValue(f, True)
        ' Mono's menu runs a loop of its own while it shows: the user's choice, then it closes (Hide,
        ' Mono's own)
        Dim menu As ContextMenu = M(f, "GeneralActMenu")
        AddHandler menu.Popup, Sub() f.BeginInvoke(New MethodInvoker(Sub()
                                                     CType(M(f, "Gen_AllAct"), MenuItem).PerformClick()
                                                     GetType(ContextMenu).GetMethod("Hide", BF).Invoke(menu, Nothing)
                                                 End Sub))
        GetType(FormMainNew).GetMethod("DetectMouseIsOver", BF).Invoke(f, {0, False, MOD_3D_Project.Project3D})
        host.Dispose()
        Assert.All(DS.Staging(0).S, Sub(s) Assert.True(s.BaseWallIsActive))
    End Sub

    <Fact>
    Public Sub BoringLayersTypedWithTheKeyboardLandInTheirOwnRows()
        ' Model > EditBoring2 on the new project's boring (one layer): in the new row "-25" Tab, Tab,
        ' "2" Enter; then "50" Tab in the next new row, which the sort puts above the -25 layer: the
        ' cursor stays on that layer's row, so its OCR "4" lands in it. The top layer keeps OCR 1.
        Dim P = MOD_3D_Project.Project3D
        OpenDialog("LayerData",
            Sub(f)
                Dim g As DataGridView = M(f, "DGV")
                Dim Key = Sub(k As Keys)
                              GetType(DataGridView).GetMethod("ProcessDialogKey", BF).Invoke(g, {k})
                              Application.DoEvents()
                          End Sub
                Dim Type = Sub(text As String, k As Keys)
                               g.BeginEdit(True)
                               g.EditingControl.Text = text
                               Key(k)
                           End Sub
                g.Focus()
                g.CurrentCell = g(0, g.NewRowIndex)
                Application.DoEvents()
                Type("-25", Keys.Tab)
                Key(Keys.Tab)
                Type("2", Keys.Enter)
                g.CurrentCell = g(0, g.NewRowIndex)
                Application.DoEvents()
                Type("50", Keys.Tab)
                Assert.Equal(New Drawing.Point(1, 1), g.CurrentCellAddress)
                Key(Keys.Tab)
                Type("4", Keys.Enter)
                Dim rows = Enumerable.Range(0, 3).Select(Function(r) g(0, r).Value & "/" & g(2, r).Value)
                Assert.Equal({P.Borings(1).MyLayers(1).EL & "/1", "50/4", "-25/2"}, rows)
            End Sub, P.DesignSections(0).BoringIndex, 0, True, True)
    End Sub
End Class
