Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' Main-window commands that store what the user picked or typed, run on the main window's code
''' with only the controls each one reads (the wall list, the edited box or toggle, and the section
''' tabs its refresh reads).
''' </summary>
Public Class MainWindowCommandTests
    Private Const BF As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ''' <summary>The project's one section, with walls + 1 walls of one stage each.</summary>
    Private Shared Function NewSection(walls As Integer) As MOD_DesignSectionClass.DesignSection
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.Staging.Clear()
        For i = 0 To walls
            DS.Staging.Add(New MOD_StageHolders.StageHolder)
            DS.Staging(i).S.Add(New MOD_StageClass.Stage)
        Next
        MOD_3D_Project.Project3D.DesignSections = {DS}
        ModMain.nDesignSection = 0
        Return DS
    End Function

    ''' <summary>The main window with its wall list (one item a wall, those given checked) and the given controls.</summary>
    Private Shared Function MainWindow(walls As Integer, checkedWalls As Integer(), ParamArray controls As Control()) As DeepMainElegant
        Dim W = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(DeepMainElegant)), DeepMainElegant)
        Dim list As New CheckedListBox
        For i = 0 To walls
            list.Items.Add("Wall " & i, checkedWalls.Contains(i))
        Next
        For Each c In controls.Concat({list, New Elegant.Ui.TabControl With {.Name = "TabControlDesignSection"}, New ListView With {.Name = "LST_Sections"}})
            If c Is list Then c.Name = "CHK_UseWall"
            GetType(DeepMainElegant).GetProperty(c.Name, BF).SetValue(W, c)
        Next
        Return W
    End Function

    Private Shared Sub Handle(W As DeepMainElegant, handler As String, sender As Object)
        GetType(DeepMainElegant).GetMethod(handler, BF).Invoke(W, {sender, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub SecondWallFrictionReachesATypeOneWallListedAfterATypeTwoWall()
        ' walls 1 and 2 checked, wall 1 with a set angle (type 2), wall 2 with a percentage (type 1):
        ' 30 typed is stored on both (wall 2 got 0, the value of the first type-1 wall never seen)
        Dim DS = NewSection(2)
        DS.Staging(1).MyWall.DFrictionType = 2
        DS.Staging(2).MyWall.DFrictionType = 1
        Dim box As New Elegant.Ui.TextBox With {.Name = "RTXT_Wall2_D", .Text = "30"}
        Dim W = MainWindow(2, {1, 2}, box)
        Handle(W, "RTXT_WALl2_D_Validated", box)
        Assert.Equal(30.0, DS.Staging(1).MyWall.DFR)
        Assert.Equal(30.0, DS.Staging(2).MyWall.DFRP)
    End Sub

    <Fact>
    Public Sub TipResistanceToggleStoresItsOwnState()
        ' Use Tip Resistance pressed while the passive FS toggle is not: the stage uses the tip
        ' resistance (it took the passive toggle's state, off)
        Dim DS = NewSection(0)
        Dim tip As New Elegant.Ui.ToggleButton With {.Name = "TOG_TOE_FS_UseTipResistance", .Pressed = True}
        Dim passive As New Elegant.Ui.ToggleButton With {.Name = "TOG_ToeFS_passive", .Pressed = False}
        Dim W = MainWindow(0, {0}, tip, passive)
        Handle(W, "TOG_TOE_FS_UseTipResistance_Click", tip)
        Assert.True(DS.Stages(0).UseBaseResistanceInToeFS)
    End Sub

    <Fact>
    Public Sub EraseStageSoilChangesRemovesTwoAdjacentChangesOfTheStage()
        ' File > New's project (its undo backup needs one), with two soil changes of the shown
        ' stage 0 side by side and one of stage 2: only the stage-2 change stays (the second of
        ' the pair was skipped)
        Dim DS = FEM2DAnalysisTests.NewProject("MainWindowCommand")
        ModMain.nDesignSection = 0
        DS.StageCur = 0
        DS.Soil_Changes.Clear()
        For Each act In {0, 0, 2}
            DS.Soil_Changes.Add(New MOD_PARATIE.SOIL_CHANGE With {.nACT = act})
        Next
        Dim W = MainWindow(0, {0}, New TreeView With {.Name = "TREE_ALL"})
        Handle(W, "RBTM_Change_EraseStageAll_Click", Nothing)
        Assert.Equal({2}, DS.Soil_Changes.Select(Function(c) c.nACT).ToArray())
    End Sub

    <Fact>
    Public Sub ToeAutoDesignLeavesTheSupportsRedesignChoice()
        ' supports redesign on, toe auto-design ticked off: the supports stay redesigned and the
        ' toe choice is stored (the supports flag took the toe box's state, off)
        Dim DS = NewSection(0)
        DS.Auto_Redesign_Supports = True
        DS.Auto_Redesign_Toe = True
        Dim box As New Elegant.Ui.CheckBox With {.Name = "CHK_Toe_AutoDesign", .Checked = False}
        Dim W = MainWindow(0, {0}, box)
        Handle(W, "CHK_Toe_AutoDesign_Click", box)
        Assert.True(DS.Auto_Redesign_Supports)
        Assert.False(DS.Auto_Redesign_Toe)
    End Sub

    <Fact>
    Public Sub SaveInTheOldFormatWritesTheOpenProjectsFile()
        ' a.DEEP saved with Save As, then b.DEEP open and saved (old text format): b.DEEP is
        ' written and the project keeps its name (a.DEEP was overwritten and the project renamed)
        FEM2DAnalysisTests.NewProject("FastSave")
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "fastsave" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Dim savedAs = IO.Path.Combine(folder, "a" & FileEXT), opened = IO.Path.Combine(folder, "b" & FileEXT)
        Dim W = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(DeepMainElegant)), DeepMainElegant)
        GetType(DeepMainElegant).GetProperty("SaveFileDialog1", BF).SetValue(W, New SaveFileDialog With {.FileName = savedAs})
        GetType(DeepMainElegant).GetProperty("ProgressBar1", BF).SetValue(W, New ProgressBar)
        MyProjectFilename = opened
        MOD_XML_Save.XML_DeepEX_Save.SaveMode = MOD_XML_Save.XML_DeepEX_Save.SaveMode_TXT
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        Try
            GetType(DeepMainElegant).GetMethod("FastSaveMyFile", BF).Invoke(W, {FreeFile(), MyInputVersion, MOD_3D_Project.Project3D.DesignSections(0)})
        Finally
            closer.Dispose()
            MOD_XML_Save.XML_DeepEX_Save.SaveMode = MOD_XML_Save.XML_DeepEX_Save.SaveMode_XML
        End Try
        Assert.True(IO.File.Exists(opened))
        Assert.False(IO.File.Exists(savedAs))
        Assert.Equal(opened, MyProjectFilename)
        IO.Directory.Delete(folder, True)
    End Sub
End Class
