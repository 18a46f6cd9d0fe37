Imports System.Reflection
Imports DEEPEX2014
Imports Xunit.Abstractions

''' <summary>
''' The program's own forms opened as their callers open them: the inputs set as the caller sets
''' them, the controls acted on, the result read back as the caller reads it.
''' </summary>
Public Class FormsTests
    Private ReadOnly Out As ITestOutputHelper

    Public Sub New(o As ITestOutputHelper)
        Out = o
    End Sub

    ''' <summary>A control (or other Friend member) of a form, as the form's own code reaches it.</summary>
    Private Shared Function Ctl(Of T)(f As Object, name As String) As T
        Return CType(f.GetType.GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(f), T)
    End Function

    ''' <summary>Runs act on the first open form of type T once a dialog's own loop runs.</summary>
    Private Shared Function OnDialog(Of T As Form)(act As Action(Of T)) As Timer
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                Dim f = Application.OpenForms.OfType(Of T).FirstOrDefault
                                If f Is Nothing OrElse Not f.Visible Then Return
                                tm.Stop()
                                act(f)
                            End Sub
        tm.Start()
        Return tm
    End Function

    <Fact>
    Public Sub ColorSelectorReturnsTheColourPicked()
        ' FRM_DXFsettings: initialColor is the layer's colour, selectedColor is read on OK
        Dim dlg As New DLG_ColorSelector
        Dim sel = Ctl(Of ACIColorSelector)(dlg, "SColorSelector")
        sel.initialColor = 7
        Dim tm = OnDialog(Of DLG_ColorSelector)(
            Sub(d)
                ' a click on the cell of colour 30 (row 1, column 5 of the 24-wide grid)
                Dim click As New MouseEventArgs(MouseButtons.Left, 1, 5 * 15 + 8, 1 * 15 + 8, 0)
                GetType(Control).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(sel, {click})
                Ctl(Of Button)(d, "BTN_OK").PerformClick()
            End Sub)
        Dim res = dlg.ShowDialog()
        tm.Dispose()
        Assert.Equal(DialogResult.OK, res)
        Assert.Equal(30, sel.selectedColor)
        dlg.Dispose()
    End Sub

    <Fact>
    Public Sub NodesGridEditsTheNodesHandedIn()
        ' FRM_Wizard_Quay: New FRM_Nodes(UserNodes) edits the wizard's points in place
        Dim N0 As New MOD_NodeClass.NODE(True) With {.Name = "A", .X = 1, .Y = 2, .Z = 3}
        Dim L As New List(Of MOD_NodeClass.NODE) From {N0}
        Dim tm = OnDialog(Of FRM_Nodes)(
            Sub(d)
                Dim g = Ctl(Of DataGridView)(d, "DGR")
                g.Rows(0).Cells(1).Value = 12.5
                g.Rows.Add("B", 4, 5, 6)
                Ctl(Of Button)(d, "BTNOk").PerformClick()
            End Sub)
        Dim F As New FRM_Nodes(L)
        tm.Dispose()
        Assert.True(F.GetValues)
        Assert.Equal(2, L.Count)
        Assert.Equal(12.5, L(0).X)
        Assert.Equal(N0.TAG, L(0).TAG)
        Assert.Equal("B", L(1).Name)
        Assert.Equal(6.0, L(1).Z)
        Assert.NotNull(L(1).TAG)
        F.Dispose()
    End Sub

    <Fact>
    Public Sub SurchargeGridEditsTheProjectsGridAndRegeneratesItsPoints()
        ' the 3D tree: New FRM_SurchargeGrid(k) edits Project3D.SurchargeGrids
        Dim G As New MOD_Surcharges.SurchargeGrid With {.Name = "G1", .nX = 2, .nY = 2, .DX = 1, .DY = 1}
        MOD_3D_Project.Project3D = New MOD_3D_Project.Project3D_Deep
        MOD_3D_Project.Project3D.SurchargeGrids = {G}
        Dim tm = OnDialog(Of FRM_SurchargeGrid)(
            Sub(d)
                Dim g2 = Ctl(Of DataGridView)(d, "DGR")
                g2(1, 1).Value = "5"    ' Xo
                g2(1, 6).Value = "3"    ' nX
                Ctl(Of Button)(d, "BTN_OK").PerformClick()
            End Sub)
        Dim F As New FRM_SurchargeGrid(0)
        tm.Dispose()
        Assert.True(F.GetValues)
        Assert.Equal(5.0, G.Xo)
        Assert.Equal(3, G.nX)
        Assert.Equal(8.0, G.x(3, 0))
        F.Dispose()
    End Sub

    <Fact>
    Public Sub AddedSurchargeGridSpansItsSpacing()
        ' the ribbon's "add grid": SurchargeGrid_Add(U, stage, stages, Z, X1 = 2, Y1 = 3, DX = 5, DY = 5, nX = 1, nY = 1)
        ' -> the far corner (1, 1) at (2 + 5, 3 + 5) = (7, 8)
        Dim U() As MOD_Surcharges.SurchargeGrid = Nothing
        MOD_Surcharges.SurchargeGrid_Add(U, 0, 2, 0.0, 2.0, 3.0, 5.0, 5.0, 1.0, 1.0)
        Assert.Equal(7.0, U(0).x(1, 1))
        Assert.Equal(8.0, U(0).y(1, 1))
    End Sub

    <Fact>
    Public Sub ChangeCommandAddsTheSoilChangeChosenFromTheMenu()
        ' FormMainNew: MNU_Change_FR opens New FRM_ChangeCommand(4, DS, StageCur, -2) for a friction change
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        MOD_3D_Project.Project3D = P3
        P3.Soils.Add(New MODsoils.Soil With {.Name = "Sand"})
        P3.Soils.Add(New MODsoils.Soil With {.Name = "Clay"})
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.Staging.Add(New MOD_StageHolders.StageHolder)
        For i = 0 To 2
            DS.Staging(0).S.Add(New MOD_StageClass.Stage)
        Next
        P3.DesignSections = {DS}
        Dim tm = OnDialog(Of FRM_ChangeCommand)(
            Sub(d)
                Dim g = Ctl(Of DataGridView)(d, "DGR")
                g(0, 0).Value = "1: Clay"
                g(2, 0).Value = "22"
                Ctl(Of Button)(d, "BTN_OK").PerformClick()
            End Sub)
        Dim F As New FRM_ChangeCommand(4, 0, 1, -2)
        tm.Dispose()
        Assert.Single(DS.Soil_Changes)
        Dim SC = DS.Soil_Changes(0)
        Assert.Equal(1, SC.Soil_Index)
        Assert.Equal(4, SC.VAR)
        Assert.Equal(22.0, SC.VAL)
        Assert.Equal(1, SC.nACT)
        Assert.Equal(DS.GetNumberOfStages, SC.nFIN)
        F.Dispose()
    End Sub

    <Fact>
    Public Sub PileProfileSettingsLabelTheSafetyFactorsAndStoreTheStructuralCodeChosen()
        ' Analysis > Edit Pile Profile: New FRM_PileAnalysisSettings(profile, name, n) shows the dialog; OK writes back
        MOD_3D_Project.Project3D = New MOD_3D_Project.Project3D_Deep
        SetUpPILEstrCodes(PileSTRCodes, 1)
        Dim P As New PileAnalysisProfile(New MODprojectInfo.ProjectInformation) With {.Name = "Drilled"}
        Dim Shown As String = Nothing
        Dim Edit = Sub(d As FRM_PileAnalysisSettings, shaft As String, bearing As String, code As Integer)
                       ' the safety factors' labels shown in their group, the boxes within it, and the method list
                       Dim G = Ctl(Of GroupBox)(d, "GroupBox7"), Methods = Ctl(Of Elegant.Ui.ComboBox)(d, "CBX_PileSTRmethod")
                       Shown = String.Join(",", G.Controls.OfType(Of Label).Where(Function(L) L.Visible).OrderBy(Function(L) L.Top).Select(Function(L) L.Text)) &
                               " inside=" & G.Controls.Cast(Of Control).All(Function(C) C.Right <= G.ClientSize.Width) &
                               " items=" & Methods.Items.Count & ":" & CStr(Methods.Items.Cast(Of Object).FirstOrDefault()) & " selected=" & Methods.SelectedIndex
                       If shaft IsNot Nothing Then Ctl(Of TextBox)(d, "TXT_FS_Shaft").Text = shaft : Ctl(Of TextBox)(d, "TXT_FS_Bearing").Text = bearing
                       If code >= 0 Then Methods.SelectedIndex = code
                       Ctl(Of Button)(d, "BTNOk").PerformClick()
                   End Sub
        Dim tm = OnDialog(Of FRM_PileAnalysisSettings)(Sub(d) Edit(d, "2.5", "2.75", 2))
        Dim F As New FRM_PileAnalysisSettings(P, P.Name, 0)
        tm.Dispose()
        Assert.Equal("Safety Factor Shaft,Safety Factor Bearing inside=True items=" & (PileSTRCodes.Count + 1) & ":Default settings selected=1", Shown)
        Assert.Equal({2.5, 2.75, 1.0}, {P.H.FS_HelicalShaft, P.H.FS_HelicalBearing, CDbl(P.H.PileSTRcode)})
        ' opened again: the code chosen is selected, and OK without a change keeps it
        tm = OnDialog(Of FRM_PileAnalysisSettings)(Sub(d) Edit(d, Nothing, Nothing, -1))
        F = New FRM_PileAnalysisSettings(P, P.Name, 0)
        tm.Dispose()
        Assert.EndsWith(" selected=2", Shown)
        Assert.Equal(1, P.H.PileSTRcode)
    End Sub

    <Fact>
    Public Sub SteelGradePickedGivesItsYieldStress()
        ' FRM_SteelBeam: valFy > 0 goes into TXT_Fy
        MOD_3D_Project.Project3D = New MOD_3D_Project.Project3D_Deep
        MOD_3D_Project.Project3D.GeneralInfo.UnitFy = "ksi"
        Dim tm = OnDialog(Of FRM_SteelBeam_Mat)(
            Sub(d)
                Dim l = Ctl(Of ListView)(d, "LST")
                l.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "ASTM A992").Selected = True
                Ctl(Of Button)(d, "BTN_OK").PerformClick()
            End Sub)
        Dim F As New FRM_SteelBeam_Mat
        tm.Dispose()
        Assert.Equal(50.0, F.valFy)   ' 345 MPa
        F.Dispose()
    End Sub

    <Fact>
    Public Sub LicenceModeChosenIsHandedBackAndTheCodeDialogsAreRefused()
        ' FRM_RemoteDX: GetVals and val of New FRM_LicenseMethod(mode)
        Dim tm = OnDialog(Of FRM_LicenseMethod)(
            Sub(d)
                Ctl(Of RadioButton)(d, "RB_USB_NET").Checked = True
                Ctl(Of Button)(d, "BTN_OK").PerformClick()
            End Sub)
        Dim F As New FRM_LicenseMethod(1)   ' USB
        tm.Dispose()
        Assert.True(F.GetVals)
        Assert.Equal(2, F.val)   ' network USB, the mode the callers then check the network for
        F.Dispose()

        ' what is typed goes to the licence library, which is not here: the code is refused
        Dim mb = FormHandlersTests.CloseMessageBoxes()
        For Each D As Form In {New FormInputActCode, CType(New FormAuthRequest, Form)}
            D.Show()
            Ctl(Of TextBox)(D, "TXT_Code").Text = "1234-5678"
            Ctl(Of Button)(D, "BTN_OK").PerformClick()
            Assert.False(CBool(D.GetType.GetField("Accepted").GetValue(D)))
            Assert.NotEqual(0, CInt(D.GetType.GetField("ResultCode").GetValue(D)))
            D.Dispose()
        Next
        mb.Dispose()
    End Sub

    <Fact>
    Public Sub WaleAndStrutEditorsHandBackTheEditedComponentsOnACopy()
        ' FRM_3DWaleSegment / FRM_3DStruts: ShowDialog, on OK refWLS / refSTRU3D is copied back
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        MOD_3D_Project.Project3D = P3
        Dim W As New MOD_Wales3D.WaleSegment(False, P3) With {.Name = "W1"}
        W.HYDcomponents.Add(New HYDwaleComponent With {.Type = HYDwaleComponent.HYDWALECOMP_MAIN, .Length = 3})
        Dim FW As New FRM_3DWaleEdit(W, Nothing)
        Dim tm = OnDialog(Of FRM_3DWaleEdit)(
            Sub(d)
                Dim g = Ctl(Of DataGridView)(d, "DGR")
                g(1, 0).Value = 4.5
                g.Rows.Add("Hydraulic", 0.5, 0.1, False)
                Ctl(Of Button)(d, "BTN_OK").PerformClick()
            End Sub)
        Assert.Equal(DialogResult.OK, FW.ShowDialog())
        tm.Dispose()
        Assert.Equal(3.0, W.HYDcomponents(0).Length)
        Assert.Equal(2, FW.refWLS.HYDcomponents.Count)
        Assert.Equal(4.5, FW.refWLS.HYDcomponents(0).Length)
        Assert.Equal(HYDwaleComponent.HYDWALECOMP_HYDRAULIC, FW.refWLS.HYDcomponents(1).Type)
        FW.Dispose()

        Dim S As New Strut3DD(False, P3) With {.Name = "S1"}
        S.HYDcomponents.Add(New HYDstrutComponent With {.Type = HYDstrutComponent.HYDSTRUTCOMP_MAIN, .Length = 6})
        Dim FS As New FRM_3DStrutEdit(S, Nothing)
        tm = OnDialog(Of FRM_3DStrutEdit)(
            Sub(d)
                Ctl(Of DataGridView)(d, "DGR")(0, 0).Value = "Transition"
                Ctl(Of Button)(d, "BTN_OK").PerformClick()
            End Sub)
        Assert.Equal(DialogResult.OK, FS.ShowDialog())
        tm.Dispose()
        Assert.Equal(HYDstrutComponent.HYDSTRUTCOMP_MAIN, S.HYDcomponents(0).Type)
        Assert.Equal(HYDstrutComponent.HYDSTRUTCOMP_TRANSITION, FS.refSTRU3D.HYDcomponents(0).Type)
        Assert.Equal(6.0, FS.refSTRU3D.HYDcomponents(0).Length)
        FS.Dispose()
    End Sub

    <Fact>
    Public Sub SteadyStateWaterSetsTheStagesFlowBoundaries()
        ' the 3D FEM ribbon: New FRM_SteadyStateWater3DFEM(Project3D.FEM3d_stageproperties, StageNumber)
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        MOD_3D_Project.Project3D = P3
        Dim F As New FRM_SteadyStateWater3DFEM(P3.FEM3d_stageproperties, 0)
        Dim tm = OnDialog(Of FRM_SteadyStateWater3DFEM)(
            Sub(d)
                Ctl(Of ComboBox)(d, "CBX_Water").SelectedIndex = 1
                Ctl(Of DataGridView)(d, "DGR")(1, 4).Value = "Closed"
                Ctl(Of Button)(d, "BTN_OK").PerformClick()
            End Sub)
        Assert.Equal(DialogResult.OK, F.ShowDialog())
        tm.Dispose()
        Dim P = P3.FEM3d_stageproperties(0)
        Assert.Equal(1, P.WaterAnalysis)
        Assert.Equal(1, P.FlowBoundary_Zmin)
        Assert.Equal(0, P.FlowBoundary_Xmin)
        F.Dispose()
    End Sub

    <Fact>
    Public Sub SoilStratigraphyStoresTheChosenLayering()
        ' the 3D FEM ribbon: New FRM_FEM3D_soilStratigraphy, ShowDialog; Project3D.SoilStratigraphy3DFEM takes the choice
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        MOD_3D_Project.Project3D = P3
        Dim F As New FRM_FEM3D_soilStratigraphy
        Dim tm = OnDialog(Of FRM_FEM3D_soilStratigraphy)(
            Sub(d)
                Ctl(Of RadioButton)(d, "RB_Volumes").Checked = True
                Ctl(Of NumericUpDown)(d, "NUM_Extrapolation").Value = 3
                Ctl(Of Button)(d, "BTN_OK").PerformClick()
            End Sub)
        Assert.Equal(DialogResult.OK, F.ShowDialog())
        tm.Dispose()
        Assert.Equal(SoilStratigraphy3DFEM.StratigraphyType_Volumes, P3.SoilStratigraphy3DFEM.StratigraphyType)
        Assert.Equal(3, P3.SoilStratigraphy3DFEM.ExtrapolationType)
        F.Dispose()
    End Sub

    <Fact>
    Public Sub BatchTestListsTheProjectFilesOfTheFolder()
        ' the main window puts it in a tab page; Browse starts at the folder typed
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath, "batchtest_" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(dir)
        For Each n In {"a.DEEP", "a.QUAY", "a.RETEX", "b.txt"}
            IO.File.WriteAllText(IO.Path.Combine(dir, n), "")
        Next
        ' the project files of the edition built (ModMain.VersionIsQuayWallOnly, ...)
        Dim want = If(VersionIsQuayWallOnly, "a.QUAY", If(VersionIsMSEWALLOnly, "a.RETEX", "a.DEEP"))
        Dim host As New Form
        Dim B As New FRM_BatchTestUserWindow With {.Dock = DockStyle.Fill}
        host.Controls.Add(B)
        host.Show()
        Ctl(Of TextBox)(B, "TXT_Folder").Text = dir
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each f In Application.OpenForms.Cast(Of Form).ToList
                                    If f.Modal Then f.DialogResult = DialogResult.OK
                                Next
                            End Sub
        tm.Start()
        Ctl(Of Button)(B, "BTN_Browse").PerformClick()
        tm.Dispose()
        Dim files = Ctl(Of CheckedListBox)(B, "LST_Files")
        Assert.Equal({want}, files.CheckedItems.Cast(Of String).ToArray)
        Ctl(Of Button)(B, "BTN_Run").PerformClick()
        Assert.Contains("main window", Ctl(Of TextBox)(B, "TXT_Log").Text)
        host.Dispose()
        IO.Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub ReactionLabelsShowTheSupportForcesPerSpacing()
        ' encapDesignSection's pressure view: sup.renderSupportReactions(prj, Me, indx, False, cutOfPosX, False),
        ' arrows of one length (proportional arrows off, the default), labels |FxST| / S = 120 / 2 = 60 and
        ' |FxEND| / S = 80 / 2 = 40
        Dim sup As New MOD_Supports.Support With {.Type = 0, .IsActive = {True}, .FxST = {120.0}, .FxEND = {-80.0}, .S = 2, .WallIndexEnd = 1}
        Dim P As New CalnotoCad.classProject("view 1")
        Dim EDS As New CalnotoCad.encapDesignSection(New MOD_DesignSectionClass.DesignSection, Nothing)
        Dim B = New CalnotoCad.encapSupport(sup).renderSupportReactions(P, EDS, 0, False, 0, False)
        Dim labels = B.entities.OfType(Of CalnotoCad.sTextType).Select(Function(t) t.text.Split(" "c)(0)).ToArray
        Assert.Equal({String.Format("{0:0.00}", 60.0), String.Format("{0:0.00}", 40.0)}, labels)
    End Sub

    <Fact>
    Public Sub ATimberStrutIsDrawnWithItsTimberSection()
        ' encapDesignSection draws each support by sup.render(myBlck, Me, indx, ...): a strut of timber
        ' section type (2), index 0 of the timber struts, 0.3 deep, in a project with no hydraulic
        ' strut; its side view is 0.3 deep (it was looked up in the hydraulic struts and threw)
        Dim sup As New MOD_Supports.Support With {.Type = 1, .StrutSectionType = 2, .Index = 0, .IsActive = {True}, .Lfree = 10, .WaleBeamIndex = -1, .WaleBeamIndexEnd = -1}
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.ProjectInfo.ConvDX = 1
        Dim refs As New CalnotoCad.globalArrayReferenceClass(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                                             New List(Of MOD_BoringClass.Boring), Nothing, New List(Of MOD_HydraulicStruts.HydraulicStrut), Nothing, "",
                                                             New List(Of MOD_TimberSections.TimberSection) From {New MOD_TimberSections.TimberSection(0.3, 0.2)})
        Dim blck As New CalnotoCad.classEntitiesCollection
        Call New CalnotoCad.encapSupport(sup).render(blck, New CalnotoCad.encapDesignSection(DS, refs), 0, False, 0, False, Nothing)
        ' the strut runs along the block's y axis, 10 long, its depth across it
        Dim xs = blck.simpleBlocks.SelectMany(Function(b) b.entities).OfType(Of CalnotoCad.slineType).SelectMany(Function(l) l.vertex.Select(Function(v) v.x)).ToArray
        Assert.Equal(0.3, xs.Max - xs.Min, 6)
    End Sub

    <Fact>
    Public Sub LayerMarkedOffInALayerFileIsImportedOff()
        ' FRM_DXFsettings' Import: New classEntitiesCollection, importLayersFromFileToCollection(file); the
        ' state column holds ON or OFF, as the Export writes it (sLayerClass.toString)
        Dim f = IO.Path.GetTempFileName
        IO.File.WriteAllText(f, "# layers" & vbLf & "A, A, 1, Continuous, ON, 0" & vbLf & "B, B, 2, Continuous, OFF, 0" & vbLf)
        Dim L = New CalnotoCad.classEntitiesCollection().importLayersFromFileToCollection(f)
        IO.File.Delete(f)
        Assert.True(CType(L("A"), CalnotoCad.sLayerClass).isLayerON)
        Assert.False(CType(L("B"), CalnotoCad.sLayerClass).isLayerON)
    End Sub

    <Fact>
    Public Sub DxfTemplatePickedIsSetUpAndUsedByTheOpenTab()
        ' FRM_DXFview: init with the four drawing projects and the open tab, ShowDialog; the settings are read after
        Dim folder = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\" & TemporaryFilesDirectory & "DXFtemplates"   ' GetDeepEXDocumentsFolder
        IO.Directory.CreateDirectory(folder)
        Dim tpl = IO.Path.Combine(folder, "formstest_" & Guid.NewGuid.ToString("N").Substring(0, 8) & ".dxf")
        IO.File.WriteAllText(tpl, "0" & vbLf & "EOF" & vbLf)
        Dim P As New CalnotoCad.classProject("view 1")
        Dim F As New FRM_DXFtemplates
        F.init(P, Nothing, Nothing, Nothing, 0, False)
        Dim tm = OnDialog(Of FRM_DXFtemplates)(
            Sub(d)
                Dim l = Ctl(Of ListBox)(d, "LST")
                l.SelectedItem = IO.Path.GetFileName(tpl)
                Ctl(Of Button)(d, "BTN_Use").PerformClick()
                Ctl(Of Button)(d, "BTN_OK").PerformClick()
            End Sub)
        Assert.Equal(DialogResult.OK, F.ShowDialog())
        tm.Dispose()
        Dim S As Object = P.GetType.GetField("settings", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(P)
        Assert.True(S.settingUseTemplate)
        Assert.Equal(IO.Path.GetFileNameWithoutExtension(tpl), S.settingTemplateName)
        Assert.True(IO.File.Exists(tpl & ".xml"))   ' set up: its settings saved beside it
        F.Dispose()
        IO.File.Delete(tpl & ".xml")
        IO.File.Delete(tpl)
    End Sub

    <Fact>
    Public Sub SoilTypedAsTextIsReadByTheVoiceCommandTableIntoANewSoil()
        ' FRM_Wizard: New FRM_SoilsFromTextDescribe(True); Generate hands each line to DeepSpeech's
        ' word table and the command centre ("create soil ..." with a soil type, from/until elevations)
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        MOD_3D_Project.Project3D = P3
        P3.GeneralInfo.UnitSystem = 1
        P3.Soils.Add(New MODsoils.Soil(False) With {.Name = "s0"})
        P3.Soils.Add(New MODsoils.Soil(False) With {.Name = "s1"})
        P3.Borings.Add(New MOD_BoringClass.Boring)
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.ProjectInfo.UnitSystem = 1
        DS.Staging.Add(New MOD_StageHolders.StageHolder)
        DS.Staging(0).S.Add(New MOD_StageClass.Stage)
        P3.DesignSections = {DS}
        nDesignSection = 0
        MOD_DeepSpeech.DeepSpeech = New MOD_DeepSpeech.DeepSpeechClass
        ' the unit conversions, as the program's start sets them (SetNewUnitConversions(UnitConvert))
        Dim UC = GetType(DLG_ColorSelector).Assembly.GetType("DEEPEX2014.MOD_UnitConversions")
        Dim args = {UC.GetField("UnitConvert").GetValue(Nothing)}
        UC.GetMethod("SetNewUnitConversions").Invoke(Nothing, args)
        UC.GetField("UnitConvert").SetValue(Nothing, args(0))
        Dim tm = OnDialog(Of FRM_SoilsFromTextDescribe)(
            Sub(d)
                Ctl(Of TextBox)(d, "TXT").Text = "medium dense sand from 10 to 4"
                Ctl(Of Button)(d, "BTN_Generate").PerformClick()
            End Sub)
        Dim F As New FRM_SoilsFromTextDescribe(True)
        tm.Dispose()
        Assert.Equal(3, P3.Soils.Count)
        Assert.Equal(0, P3.Soils(2).SoilType)   ' sand
        Assert.True(P3.Soils(2).nSPT > 4)
        F.Dispose()
    End Sub

    ''' <summary>
    ''' Every form and user control of the program with a parameterless constructor is built;
    ''' only a missing or unreadable resource counts (no .resx embedded under the name the form asks for, or a
    ''' key the designer code reads missing from it or not of the type it reads). Dialogs that constructors show are closed.
    ''' </summary>
    <Fact>
    Public Sub NoFormFailsToOpenForAMissingResource()
        Dim closer As New Timer With {.Interval = 150}
        AddHandler closer.Tick, Sub()
                                    For Each f In Application.OpenForms.Cast(Of Form).ToList
                                        If f.Modal Then f.DialogResult = DialogResult.Cancel
                                    Next
                                End Sub
        closer.Start()
        Dim failed As New List(Of String)
        Dim n As Integer = 0
        Dim types = GetType(DLG_ColorSelector).Assembly.GetTypes().Where(
            Function(t) Not t.IsAbstract AndAlso Not t.ContainsGenericParameters AndAlso
                (GetType(Form).IsAssignableFrom(t) OrElse GetType(UserControl).IsAssignableFrom(t)) AndAlso
                t.GetConstructor(Type.EmptyTypes) IsNot Nothing).OrderBy(Function(t) t.FullName).ToList
        For Each t In types
            Dim c As Control = Nothing
            Try
                c = CType(Activator.CreateInstance(t), Control)
                n += 1
            Catch ex As Exception
                Dim e As Exception = If(TypeOf ex Is TargetInvocationException AndAlso ex.InnerException IsNot Nothing, ex.InnerException, ex)
                Out.WriteLine(t.FullName & ": " & e.GetType.Name & ": " & e.Message & " @ " & Left(e.StackTrace, 400))
                If IsMissingResource(e) Then failed.Add(t.FullName & ": " & e.Message)
            End Try
            Try
                If c IsNot Nothing Then c.Dispose()
            Catch ex As Exception
            End Try
        Next
        closer.Dispose()
        Out.WriteLine(n & " of " & types.Count & " built")
        Assert.True(failed.Count = 0, "missing resources: " & String.Join("; ", failed))
    End Sub

    ''' <summary>
    ''' No .resx under the asked name throws MissingManifestResourceException; under Mono a key missing
    ''' from it gives Nothing, which the designer code's Items.AddRange refuses (ArgumentNullException);
    ''' a placeholder of another type than the designer code casts it to fails the cast (InvalidCastException);
    ''' one whose data the reader or the ImageList can't take (a bad image, a stream with fewer images
    ''' than the keys set on it) throws an ArgumentException or IndexOutOfRangeException from there.
    ''' </summary>
    Private Shared Function IsMissingResource(e As Exception) As Boolean
        While e IsNot Nothing
            If TypeOf e Is Resources.MissingManifestResourceException Then Return True
            Dim frames = If(New Diagnostics.StackTrace(e).GetFrames, {}).Where(Function(fr) fr.GetMethod?.DeclaringType IsNot Nothing).ToList
            Dim own = frames.FirstOrDefault(Function(fr) fr.GetMethod.DeclaringType.Assembly Is GetType(DLG_ColorSelector).Assembly)
            If own IsNot Nothing AndAlso own.GetMethod.Name.StartsWith("InitializeComponent") Then
                If TypeOf e Is ArgumentNullException OrElse TypeOf e Is InvalidCastException Then Return True
                If (TypeOf e Is ArgumentException OrElse TypeOf e Is IndexOutOfRangeException) AndAlso frames.Any(
                    Function(fr) fr.GetMethod.DeclaringType.FullName.StartsWith("System.Resources.") OrElse
                        fr.GetMethod.DeclaringType.FullName.StartsWith("System.Windows.Forms.ImageList") OrElse
                        fr.GetMethod.DeclaringType Is GetType(ComponentModel.ComponentResourceManager)) Then Return True
            End If
            e = e.InnerException
        End While
        Return False
    End Function
End Class
