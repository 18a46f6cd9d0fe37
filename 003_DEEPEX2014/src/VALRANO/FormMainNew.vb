' Builds the main editing control for one design section of the shared Project3D model. The
' constructor records the section index and then does everything else against that section in a
' fixed order: it sets menu captions and visibility, and seeds temporary wall, heel-block,
' stone-column and tunnel objects with defaults. It then rebuilds the stage tabs, selects the last
' stage, and finally draws and shows the control. Module-level fields such as nSectionCur,
' UpdateTabStagesNow and SpaceTyp carry state between this constructor and the drawing and menu
' code. Dispose releases the designer's component container.
#Region "Imports"

Imports System.Drawing.Drawing2D
Imports OpenTK
Imports OpenTK.Graphics
Imports OpenTK.Graphics.GL
Imports OpenTK.Graphics.OpenGL
Imports System.Math
Imports MOD_HelpFunctions
Imports MOD_3D_Project
Imports MOD_2D_Section
Imports MOD_GEO_Translations
Imports MOD_DesignSectionClass
Imports MOD_Tunnels

#End Region

Namespace DEEPEX2014
Partial Public Class FormMainNew
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "
    Public Sub New(ByVal nS1 As Integer)
        MyBase.New()
        InitializeComponent()
        ' This must be assigned before any Project3D.DesignSections(nSectionCur) lookup below,
        ' because every later section access depends on it.
        nSectionCur = nS1

        ' Runs straight after InitializeComponent, so the listed menu items already carry Name
        ' values before the localisation calls that follow.
        SetMissingNamesToToolstrip()

        InitFormLocale()


        MNU_ConnectSupportToOtherWall.Text = "Connect support to other wall"
        MNU_connectToOtherWall2.Text = "Connect support to other wall"

        MNU_ConnectSupportToOtherWall.Visible = True


        MNU_WaterEditWaterLevelsToolStripMenuItem.Text = ("Edit water levels")
        MNU_WaterMatchLevelForAllStagesToolStripMenuItem.Text = ("Match water levels for all stages")

        MNU_Rstat1.Text = ("Statistical analysis results")

        MNU_Rstat1.Visible = True

        MNU_STAT_WALL_RES.Text = ("Statistical analysis results")
        MNU_STAT_WALL_M2.Text = ("Moment results")
        MNU_STAT_WALL_V2.Text = ("Shear results")
        MNU_STAT_WALL_DX.Text = ("Displacement results")
        MNU_STAT_FS_BASAL.Text = ("Basal stability results")
        MNU_STAT_FS_EMBED.Text = ("FS wall embedment.L")
        MNU_STAT_FS_PASSIVE.Text = ("FS wall embedment passive")
        MNU_STAT_FS_ROT.Text = ("FS wall embedment rotation")
        MNU_STAT_FS_SLOPE.Text = ("FS slope stability")

        ToolTip1.Active = True


        ' A 25 ms interval gives about 40 timer ticks per second.
        MyTimer.Interval = 25


        tempSoilNail.IsActive(0) = True

        ' These series defaults go to the section indexed by nDesignSection, which this
        ' constructor does not assign.
        Call DefaultDataSeriesSettings(Project3D.DesignSections(nDesignSection).SurfaceSettings, Color.Black)
        Call DefaultDataSeriesSettings(Project3D.DesignSections(nDesignSection).WaterSettings, Color.Blue)


        ' ReDim with upper bound 3 creates four elements, indices 0 to 3, and discards any earlier
        ' contents.
        ReDim PointSelectX(3)
        ReDim PointSelectY(3)

        ' The flag is raised only around the Update_TBstages call. Because its exception is
        ' swallowed, the reset below still runs even if the tab rebuild fails.
        UpdateTabStagesNow = True

        Try
            Call Update_TBstages(Project3D.DesignSections(nSectionCur), TBC_Stages)
        Catch ex As Exception

        End Try



        UpdateTabStagesNow = False

        Project3D.DesignSections(nSectionCur).UpdateDetectionPathsNow = True

        Try
            ' This selects the last stage: with five stages in Staging(0).S, Count - 1 gives
            ' StageCur = 4, and the tab control shows the same index. If Staging has no entries,
            ' the exception is caught and both values stay as they were.
            Project3D.DesignSections(nSectionCur).StageCur = Project3D.DesignSections(nSectionCur).Staging(0).S.Count - 1
            TBC_Stages.SelectedIndex = Project3D.DesignSections(nSectionCur).StageCur
        Catch ex As Exception

        End Try

        Try

        Catch ex As Exception

        End Try

        Try
            ' The control's caption becomes the section name. A failed lookup leaves the previous
            ' caption.
            Me.Text = Project3D.DesignSections(nSectionCur).Name
        Catch ex As Exception

        End Try

        tempWallElement = New WallElement("new", 0, 0, Project3D.DesignSections(nSectionCur), 0, 0, -10)

        tempHeelBlock = New HeelBlock(False)
        ' ResetStages(0) comes before activation, so stage 0 is marked active on the freshly reset
        ' stage data.
        tempHeelBlock.ResetStages(0)
        tempHeelBlock.IsActive(0) = True
        tempHeelBlock.SetDefault(Project3D.GeneralInfo)

        tempStoneColumn.SetDefault(Project3D.GeneralInfo.UnitSystem)

        ' The stone column's zone gets a single stage-properties entry for stage 0, with OCR 1 and
        ' soil index 1.
        Dim SP As New SoilZoneStageProperties
        SP.MyStage = 0
        SP.OCR = 1
        SP.SoilIndex = 1
        tempStoneColumn.MyZone.StageProperties.Add(SP)

        MTXT_Command.Top = StatusStrip1.Location.Y + 3
        MTXT_Command.Width = Me.Width - 25

        ' The second assignment decides the final position: the command box sits 3 pixels below
        ' the status strip's top edge and is 25 pixels narrower than the control.
        MTXT_Command.Top = StatusStrip1.Top + 3

        Project3D.DesignSections(nSectionCur).UpdateBitmapsNow = True
        WhatCalledMe = "0: Initial FormMain_New.vb . NEW EVENT"

        ' Unit systems above 1 switch SpaceTyp to 3.
        If Project3D.GeneralInfo.UnitSystem > 1 Then SpaceTyp = 3

        ' When tunnel sections exist, the first one is cloned as the template; otherwise the
        ' existing template is reset to project defaults.
        If Project3D.TunnelSections.Count > 0 Then tempTunnelSec = Project3D.TunnelSections(0).Clone(False) Else tempTunnelSec.SetDefault(Project3D.GeneralInfo)
        ' set tags for menu items
        Gen_Act.Tag = 1
        ' The tags 1 to 9 give each generic activate/deactivate/edit menu item a number that a
        ' shared handler can read. The delete item carries SEL_ITEM_PRESCRIBED instead.
        Gen_Deact.Tag = 2
        Gen_Edit1.Tag = 3
        Gen_FromAct.Tag = 4
        Gen_FromDeact.Tag = 5
        Gen_BeforeAct.Tag = 6
        Gen_BeforeDeact.Tag = 7
        Gen_AllAct.Tag = 8
        Gen_AllDeact.Tag = 9
        MNUItem_Delete.Tag = SEL_ITEM_PRESCRIBED

        ' The From, Before and All variants reuse the plain Activate and Deactivate captions,
        ' presumably because they appear under submenus that supply the context.
        Gen_FromAct.Text = Gen_Act.Text
        Gen_FromDeact.Text = Gen_Deact.Text
        Gen_BeforeAct.Text = Gen_Act.Text
        Gen_BeforeDeact.Text = Gen_Deact.Text
        Gen_AllAct.Text = Gen_Act.Text
        Gen_AllDeact.Text = Gen_Deact.Text


        MNUItem_Delete.Text = "Delete item"

        Call PassLanguageToMenus()

        Try
            ' Drawing and showing happen last, once the section, stages and templates are ready.
            ' Any failure is reported in a message box titled with localised string 5311.
            Call DrawRoutines123()
            Me.Show()
        Catch ex As Exception
            MsgBox(ex.ToString, 0, lstr(5311))
        End Try

    End Sub

    ''' <summary>
    ''' Assigns a Name to each listed menu item so that code looking items up by name can find them.
    ''' It also sets three captions that the constructor sets again later.
    ''' </summary>
    Private Sub SetMissingNamesToToolstrip()

        MenuItem1.Name = "MenuItem1"
        MenuItem2.Name = "MenuItem2"
        MenuItem3.Name = "MenuItem3"
        MenuItem4.Name = "MenuItem4"
        ActivateSupport.Name = "ActivateSupport"
        DeactivateSupport.Name = "DeactivateSupport"
        EditSupport.Name = "EditSupport"
        PrestressSupport.Name = "PrestressSupport"
        Menu6.Name = "Menu6"
        Menu7.Name = "Menu7"
        ActivateFromStage.Name = "ActivateFromStage"
        DeactivateFromStage.Name = "DeactivateFromStage"
        ActivateBeforeStage.Name = "ActivateBeforeStage"
        DeactivateBeforeStage.Name = "DeactivateBeforeStage"
        ActivateAllStages.Name = "ActivateAllStages"
        DeactivateAllStages.Name = "DeactivateAllStages"
        Menu8.Name = "Menu8"
        EditBoring.Name = "EditBoring"
        MenuItem16.Name = "MenuItem16"
        SUR_Activate.Name = "SUR_Activate"
        SUR_Deactivate.Name = "SUR_Deactivate"
        SUR_Edit.Name = "SUR_Edit"
        SUR_Fr.Name = "SUR_Fr"
        SUR_FromActivate.Name = "SUR_FromActivate"
        SUR_FromDeactivate.Name = "SUR_FromDeactivate"
        SUR_Before.Name = "SUR_Before"
        SUR_BeforeActivate.Name = "SUR_BeforeActivate"
        SUR_BeforeDeactivate.Name = "SUR_BeforeDeactivate"
        SUR_AllActivate.Name = "SUR_AllActivate"
        SUR_AllDeactivate.Name = "SUR_AllDeactivate"
        LineL_Act.Name = "LineL_Act"
        LineL_Deact.Name = "LineL_Deact"
        LineL_Edit.Name = "LineL_Edit"
        LineL_from.Name = "LineL_from"
        LineL_fromAct.Name = "LineL_fromAct"
        LineL_fromDeact.Name = "LineL_fromDeact"
        MenuItem12.Name = "MenuItem12"
        LineL_beforeAct.Name = "LineL_beforeAct"
        LineL_beforeDeact.Name = "LineL_beforeDeact"
        LineL_AllDeact.Name = "LineL_AllDeact"
        LineL_All.Name = "LineL_All"
        LineL_AllAct.Name = "LineL_AllAct"
        MNU_SetLeftEL.Name = "MNU_SetLeftEL"
        MNU_SetRightEL.Name = "MNU_SetRightEL"
        MNU_ResetGlb_Level.Name = "MNU_ResetGlb_Level"
        MenuItem5.Name = "MenuItem5"
        MNU_LeftBench.Name = "MNU_LeftBench"
        MNU_RightBench.Name = "MNU_RightBench"
        MNU_LeftSlope.Name = "MNU_LeftSlope"
        MNU_RightSlope.Name = "MNU_RightSlope"
        Foot_Activate.Name = "Foot_Activate"
        Foot_Deactivate.Name = "Foot_Deactivate"
        Foot_Edit.Name = "Foot_Edit"
        Foot_Fr.Name = "Foot_Fr"
        MenuItem14.Name = "MenuItem14"
        MenuItem18.Name = "MenuItem18"
        Foot_FromActivate.Name = "Foot_FromActivate"
        Foot_FromDeactivate.Name = "Foot_FromDeactivate"
        Foot_BeforeActivate.Name = "Foot_BeforeActivate"
        Foot_BeforeDeactivate.Name = "Foot_BeforeDeactivate"
        Foot_AllActivate.Name = "Foot_AllActivate"
        Foot_AllDeactivate.Name = "Foot_AllDeactivate"
        MenuItem9.Name = "MenuItem9"
        MNU_AddSoilChanges.Name = "MNU_AddSoilChanges"
        MNU_CopyScreen.Name = "MNU_CopyScreen"
        Gen_Act.Name = "Gen_Act"
        Gen_Deact.Name = "Gen_Deact"
        Gen_Edit1.Name = "Gen_Edit1"
        MenuItem10.Name = "MenuItem10"
        MenuItem15.Name = "MenuItem15"
        MenuItem20.Name = "MenuItem20"
        MNUItem_Delete.Text = "Delete item"
        MNU_ConnectSupportToOtherWall.Text = "Connect support to other wall"
        MNU_connectToOtherWall2.Text = "Connect support to other wall"
    End Sub

    'UserControl1 overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are disposed only when disposing is True. The base Dispose is called in every
        ' case.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region


#Region "Menus"


#End Region

End Class
End Namespace
