' Copies the settings of one design section (DS) and one stage (S) onto the ribbon controls of the
' main form, so the toggles, check boxes, text fields and drop-down captions show the current
' model state. A single long routine does it, working through the ribbon group by group. The stage
' index SN is clamped first and used for every DS.Stages(SN), DS.Staging(n).S(SN) and DS.Water(n,
' SN) lookup that follows. The form-level flag MyTabsAreUpdatingNow stays True from the first
' statement to the last, and the surface and water fields get BeginInit and EndInit calls around
' the whole update. Many steps sit in their own empty Try/Catch, so a failing lookup leaves that
' control as it was and the update goes on with the next group.
Option Explicit On
Imports System.Math
Imports Elegant.Ui
Imports OpenTK
Imports OpenTK.Input
Imports OpenTK.Graphics.OpenGL

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' DS and S are both passed ByRef. DS is written to in two places: the clamped
    ''' LoadCombinationIndex, and whatever ThrustMode_ApplySettingsToDS stores. S is only read. S is
    ''' used apart from DS.Stages(SN), and nothing here checks that they are the same stage object,
    ''' so some stage options come from S and others from DS.Stages(SN).
    ''' </summary>
    Private Sub UpdateNewGUIdesignSection(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef S As MOD_StageClass.Stage)

        ' The flag stays True until the last statement of the method. Any new early Exit Sub would
        ' leave it set.
        MyTabsAreUpdatingNow = True

        ' Update Stage

        RTXT_SurfaceEL_EL.BeginInit()
        ' There are nine BeginInit calls, some on the same control twice, and the EndInit block
        ' near the end makes the same nine calls. Keep the two lists matched when adding or
        ' removing a field.
        RTXT_SurfaceEL_Center.BeginInit()
        RTXT_SurfaceEL_R.BeginInit()
        RTXT_SurfaceEL_EL.BeginInit()
        RTXT_SurfaceEL_Center.BeginInit()
        RTXT_SurfaceEL_R.BeginInit()
        RTXT_Water_Center.BeginInit()
        RTXT_Water_Left.BeginInit()
        RTXT_Water_Right.BeginInit()

        ' The activation group is hidden every time this runs, whatever the design section holds.
        RibbonGroup_ACT.Visible = False

        TOG_EnableMultiThread.Pressed = EnableThreading

        ' This line can only show the user-graph group. When EnableCustomUserGraphs is False, the
        ' group keeps whatever visibility it already had.
        If EnableCustomUserGraphs Then Group_UserGraphs.Visible = True

        ' UPDATE OTHER STUFF
        Try
            ' If updating the wall check box fails, the exception is swallowed and the rest of the
            ' ribbon is still refreshed.
            Call UPDATE_CHK_UseWALL(DS)
        Catch ex As Exception

        End Try

        Try
            ' UnitSystem counts from 1, so it is shifted by one to index the list. For example,
            ' UnitSystem = 2 shows the text of item 1. An out-of-range value throws, and the list
            ' text is left unchanged.
            listMeasurementUnits.Text = listMeasurementUnits.Items(DS.ProjectInfo.UnitSystem - 1).ToString
        Catch ex As Exception

        End Try
        ' Update stage
        Dim SN As Integer
        Try
            ' The stored current stage is clamped between 0 and GetNumberOfStages. For example,
            ' StageCur = -3 gives SN = 0, and StageCur = 12 with GetNumberOfStages = 5 gives SN =
            ' 5. Any exception here falls back to stage 0.
            SN = DS.StageCur
            SN = Min(SN, DS.GetNumberOfStages)
            SN = Max(SN, 0)
        Catch ex As Exception
            SN = 0 ' stage 0 always exist
        End Try
        ' The code-mode items are driven by the form-level UseCodeMode and CodeModeIndex, not by
        ' DS.
        Call EnableSetCodeModeItems(UseCodeMode, CodeModeIndex)

        ' Axisymmetric items are enabled or disabled from DS before the stage-specific controls
        ' below are filled in.
        Call EnableDisableAxissymetricAnalysisItems(DS)

        ' Update available tiebacks/soil nails

        If DS.SoilNails.Count = 0 Then
            ' The slope-nail button group appears only when the section has at least one soil
            ' nail.
            ButtonGroupSlopeNailsQ.Visible = False
        Else
            ButtonGroupSlopeNailsQ.Visible = True
        End If

        ' Update permessi su slope

        If EnableSlopeItems And RibbonGroup22.Enabled = False Then
            ' RibbonGroup22.Enabled is used as the record of the current slope-item state.
            ' EnableSlopeStabItems is therefore called only when that state differs from
            ' EnableSlopeItems.
            Call EnableSlopeStabItems(True)
        ElseIf EnableSlopeItems = False And RibbonGroup22.Enabled = True Then
            Call EnableSlopeStabItems(False)
        End If

        ' Update limited version options
        If EnableLimitedVersion Then
            ' In the limited version, these three groups are switched off. This method has no
            ' branch that switches them back on.
            RibbonGroup17.Enabled = False
            RibbonGroup18.Enabled = False
            Group_GEO_OPT.Enabled = False
        End If

        ' update viasibility of PARATIE options
        If HideParatiePanel Then
            ' The raw-data group for the elastoplastic analysis follows HideParatiePanel in both
            ' directions.
            RibbonGroupBefRawData.Visible = False
        Else
            RibbonGroupBefRawData.Visible = True
        End If

        ' update custom layers property
        TOG_customLayers.Pressed = DS.UseCustomLineMode

        ' update intermediate slope property $

        TOG_StoreIntermediateSurfaces.Pressed = DS.Stages(SN).OptionStoreIntermediateSlopes

        ' Drawing a custom layer line is possible only while custom line mode is on, matching the
        ' pressed state of TOG_customLayers above.
        TOG_DrawCustomLayerLine.Enabled = DS.UseCustomLineMode

        ' update cnmethod
        TOG_CNmethodStiffness.Pressed = DS.UseCNmethodForSupportStiffness

        ' update slurry trench panel visibility
        RibbonGroup24.Visible = EnableTrench

        ' update PILES panel visibility
        RibbonGroup_PileSettings.Visible = EnablePiles

        'update BTIMP import button visibiliy
        BTN_ImportABIM.Visible = EnableABIMimport
        ' The ABIM import button and this structural standard item share one visibility flag.
        RBTM_STR_Standard_4.Visible = EnableABIMimport

        TOG_NoWalls.Pressed = DS.DontUseWalls
        If DS.DontUseWalls Then
            ' With no walls, the conventional ribbons are turned off whatever DS.UseConventional
            ' says. Otherwise they follow that setting.
            Call EnableConventionalRibbons(False, DS)
        Else
            Call EnableConventionalRibbons(DS.UseConventional, DS)
        End If
        ' This runs before the stage values below are read, so anything it stores into DS for
        ' stage SN is what the later controls show. It is passed the global thrust mode and the
        ' global Ka/Kp methods.
        Call MOD_DesignSections.ThrustMode_ApplySettingsToDS(DS, ThrustModeAuto, ThrustUserMode, [Global_KaMethod], [Global_KpMethod], True, SN)
        If VersionRelease = False Then
            ' Non-release builds always show the language editor group, even if ShowLanguageEditor
            ' was False.
            ShowLanguageEditor = True
        End If

        RibbonGroup7.Visible = ShowLanguageEditor

        Try
            ' The list index and the Borings array use different bases. For example, BoringIndex =
            ' 2 selects list item 1 and takes its text from Borings(2). A bad index throws and
            ' both assignments after the failure point are skipped.
            ListBoringDS.SelectedIndex = DS.BoringIndex - 1
            ListBoringDS.Text = Project3D.Borings(DS.BoringIndex).Name
        Catch ex As Exception

        End Try

        TOG_UpdateSu.Pressed = DS.UpdateSuAtEveryStage

        Try
            Dim N As Integer
            ' The left elevation field shows the Y of the last point of the stage's left surface,
            ' rounded to 3 decimals (for example, 12.34567 shows as 12.346).
            N = DS.Stages(SN).SurfaceL.GetUpperBound(0)
            RTXT_SurfaceEL_EL.Value = Round(DS.Stages(SN).SurfaceL(N).Y, 3)
        Catch ex As Exception

        End Try

        Try
            ' The left water field uses the Z level of water record 0. The right and center fields
            ' below use Zexc instead.
            RTXT_Water_Left.Value = Round(DS.Water(0, SN).Z, 3)
        Catch ex As Exception

        End Try

        If DS.DontUseWalls Then
            ' Without walls, the wall editor and the right-side surface and water fields are
            ' hidden. With walls they are shown again here, so the state never sticks from a
            ' previous section.
            editEditWall1.Visible = False
            RTXT_SurfaceEL_R.Visible = False
            RTXT_Water_Right.Visible = False
        Else
            editEditWall1.Visible = True
            RTXT_SurfaceEL_R.Visible = True
            RTXT_Water_Right.Visible = True
        End If

        ' The two labels copy the visibility of the fields they caption, so they must be set after
        ' those fields.
        Me.Label2.Visible = RTXT_SurfaceEL_EL.Visible
        LAB_W_R.Visible = RTXT_Water_Right.Visible

        ' This branch covers any case without a working right wall: the flag is off, there are no
        ' walls, or walls are disabled. The ElseIf below is reached only when UseRightWall is
        ' True, walls exist and walls are enabled.
        If DS.UseRightWall = False Or DS.GetNumberOfWalls = 0 Or DS.DontUseWalls Then
            MNU_UseRightWall.Text = "Add right wall"
            ' LangNumber = 1 selects the alternative-language captions throughout this method. Any
            ' other value keeps the English ones.
            If LangNumber = 1 Then MNU_UseRightWall.Text = "Agg 2a par"

            ' With a single wall, the second-wall edit button and the right waler toggle are
            ' hidden, and the center elevation and water fields are disabled and hidden.
            btnEditWall2B.Visible = False
            TOG_AddRightWallbeam.Visible = False

            RTXT_SurfaceEL_Center.Enabled = False
            LAB_CenterEL.Visible = False
            RTXT_SurfaceEL_Center.Visible = False
            RTXT_Water_Center.Enabled = False
            RTXT_Water_Center.Visible = False
            LAB_W_C.Visible = False

            Try
                ' With one wall, the right elevation field shows the first point of the stage's
                ' right surface, and the right water field shows Zexc of water record 0.
                RTXT_SurfaceEL_R.Value = Round(DS.Stages(SN).SurfaceR(0).Y, 3)
            Catch ex As Exception

            End Try

            Try
                ' Water record 0 gives the excavation-side level when there is only one wall.
                RTXT_Water_Right.Value = Round(DS.Water(0, SN).Zexc, 3)
            Catch ex As Exception

            End Try

            ' Panel9 is shown only in the two-wall layout.
            Panel9.Visible = False
        ElseIf DS.UseRightWall Then

            ' The menu item becomes the remove action while a right wall exists.
            MNU_UseRightWall.Text = "Del right Wall"
            If LangNumber = 1 Then MNU_UseRightWall.Text = "Elim 2a par"
            btnEditWall2B.Visible = True
            ' The button grows by 30 pixels per wall plus one. For example, 2 walls gives a height
            ' of 90.
            btnEditWall2B.Height = 30 * (DS.GetNumberOfWalls + 1)
            TOG_AddRightWallbeam.Enabled = True

            ' With two walls, the center fields become visible and editable.
            RTXT_SurfaceEL_Center.Enabled = True
            LAB_CenterEL.Visible = True
            RTXT_SurfaceEL_Center.Visible = True
            RTXT_Water_Center.Enabled = True
            RTXT_Water_Center.Visible = True
            LAB_W_C.Visible = True

            Try
                ' In the two-wall layout, the first right-surface point of the left wall's stage
                ' goes to the center field. The right field takes the same point from wall 2's own
                ' stage data, Staging(1).S(SN).
                RTXT_SurfaceEL_Center.Value = Round(DS.Stages(SN).SurfaceR(0).Y, 3)
            Catch ex As Exception

            End Try

            Try
                RTXT_SurfaceEL_R.Value = Round(DS.Staging(1).S(SN).SurfaceR(0).Y, 3)
            Catch ex As Exception

            End Try

            Try
                ' The water levels follow the same split as the surface: Zexc of record 0 goes to
                ' the center field and Zexc of record 1 goes to the right field.
                RTXT_Water_Center.Value = Round(DS.Water(0, SN).Zexc, 3)
            Catch ex As Exception

            End Try

            Try
                RTXT_Water_Right.Value = Round(DS.Water(1, SN).Zexc, 3)
            Catch ex As Exception

            End Try
            Panel9.Visible = True
        End If
        ' These two visibilities follow UseRightWall alone. The TOG_AddRightWallbeam visibility
        ' set in the branch above is overwritten here.
        TOG_AddRightWallbeam.Visible = DS.UseRightWall
        BTN_ImpactLoads.Visible = DS.UseRightWall
        ' Impact loads can be edited only under conventional analysis. The button is visible only
        ' with a right wall.
        If DS.UseConventional Then
            BTN_ImpactLoads.Enabled = True
        Else
            BTN_ImpactLoads.Enabled = False
        End If

        If DS.DontUseWalls Then
            ' The support drawing buttons are enabled or disabled as a set, following whether
            ' walls are used.
            EnableDisableDrawSupportButtons(False)
        Else
            EnableDisableDrawSupportButtons(True)
        End If

        Try
            Dim ST As String
            ST = " "
            ' Water modes 1 to 8 copy the matching menu item's icon onto the drop-down and pick a
            ' short caption. Any other mode keeps the previous icon and a blank caption. Modes 5
            ' to 8 have English captions only.
            Select Case DS.Water(0, SN).Mode

                Case 1

                    RibbonDrop_WaterMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Water_Hydrostatic.LargeImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_WaterMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Water_Hydrostatic.SmallImages.GetImage(RibbonGroupState.Normal))
                    If LangNumber = 1 Then ST = "Idr." Else ST = "Hyd."
                Case 2
                    RibbonDrop_WaterMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Water_SimpleFlow.LargeImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_WaterMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Water_SimpleFlow.SmallImages.GetImage(RibbonGroupState.Normal))
                    If LangNumber = 1 Then ST = "1D" Else ST = "Simple"
                Case 3
                    RibbonDrop_WaterMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Water_Flownet.LargeImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_WaterMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Water_Flownet.SmallImages.GetImage(RibbonGroupState.Normal))
                    If LangNumber = 1 Then ST = "2D." Else ST = "Flownet"
                Case 4
                    RibbonDrop_WaterMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Water_UserMode.LargeImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_WaterMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Water_UserMode.SmallImages.GetImage(RibbonGroupState.Normal))
                    If LangNumber = 1 Then ST = "Tab." Else ST = "User"
                Case 5
                    ' For this case and the three after it, the small image is set before the
                    ' large one. The order has no effect on the result.
                    ST = "Balanced"
                    RibbonDrop_WaterMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Water_Balance.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_WaterMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Water_Balance.LargeImages.GetImage(RibbonGroupState.Normal))
                Case 6
                    ST = "Balanced + Wall T"
                    RibbonDrop_WaterMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Water_BalanceThick.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_WaterMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Water_BalanceThick.LargeImages.GetImage(RibbonGroupState.Normal))
                Case 7
                    ST = "Unconfined"
                    RibbonDrop_WaterMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Water_UnconfinedFlow.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_WaterMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Water_UnconfinedFlow.LargeImages.GetImage(RibbonGroupState.Normal))
                Case 8
                    ST = "Transient"
                    RibbonDrop_WaterMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Water_Transient.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_WaterMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Water_Transient.LargeImages.GetImage(RibbonGroupState.Normal))

            End Select
            ' The caption is the drop-down's Tag, then a space, then the mode text. For example,
            ' mode 2 in English appends " Simple".
            RibbonDrop_WaterMode.Text = RibbonDrop_WaterMode.Tag & " " & ST
            ' The lining toggle reads water record 0 only, even in the two-wall layout.
            TOG_UseWaterLiner.Pressed = DS.Water(0, SN).UseLining
        Catch ex As Exception

        End Try

        ' Net water pressures are a stage setting taken from DS.Stages(SN), not from S.
        TOG_NetWaterPressures.Pressed = DS.Stages(SN).UseNetWaterForceMethod

        ' update load combinations 

        Try
            ' With no load-combination table, the check box is cleared, the panel is disabled and
            ' the combo shows "None". The Catch below applies the same three defaults.
            If LoadCombinations Is Nothing Then
                Me.CHK_UseLC.Checked = False
                PANEL_LoadComb.Enabled = False
                CBX_LoadCombs.Text = "None"
            Else

                Dim LC_UBOUND As Integer
                ' For an empty array GetUpperBound returns -1. The Min below then yields -1, and
                ' the combo is left without a selection.
                LC_UBOUND = LoadCombinations.GetUpperBound(0)
                CHK_UseLC.Checked = DS.UseLoadCombination
                ' The combo is enabled only when combinations are in use and at least one exists.
                ' This line never disables it.
                If DS.UseLoadCombination And (LC_UBOUND >= 0) Then CBX_LoadCombs.Enabled = True
                CBX_LoadCombs.SelectedIndex = Min(LC_UBOUND, DS.LoadCombinationIndex)

                ' The clamped index is written back into DS. For example, 3 combinations (upper
                ' bound 2) with a stored index of 5 store 2.
                DS.LoadCombinationIndex = Min(LC_UBOUND, DS.LoadCombinationIndex)

            End If
        Catch ex As Exception

            ' Any failure in the block above, such as an out-of-range SelectedIndex, drops to the
            ' same "no combinations" display.
            Me.CHK_UseLC.Checked = False
            PANEL_LoadComb.Enabled = False

            CBX_LoadCombs.Text = "None"
        End Try

        Me.CHK_UseSoilBond.Checked = DS.UseSoilBonds

        Dim VX As String
        ' Update autoTiebacks. The base text is shown when AutoTiebackMethod is none of the
        ' listed methods.
        VX = AutoTiebackMethodText(DS.AutoTiebackMethod)
        ' There is no Try here, so RDROP_AutoTB.Tag must be set. ToString on a Nothing Tag would
        ' throw out of the whole method.
        RDROP_AutoTB.Text = RDROP_AutoTB.Tag.ToString & " " & VX

        ' The auto-schedule and cost check boxes are stage options, read from DS.Stages(SN).
        Me.CHK_Schedule_Use.Checked = DS.Stages(SN).UseAutoSchedule

        Me.CHK_Cost_Calc.Checked = DS.Stages(SN).UseCost

        ' Update 3D

        Me.TOG_UsePlasticModulusSheetPiles.Pressed = Project3D.UsePlasticSectionModulusForSheetPiles

        ' Update application factors for FOS

        RTXT_Wall_STR_FS.Text = DS.Stages(SN).FS_STR_Wall
        ' The user wall FS check box is filled here. Its enabled state is decided later by the
        ' soil-code block.
        CHK_Use_WallFS.Checked = DS.Stages(SN).UseWallFS

        ' The three tunnel factors come from the project-wide Project3D data, not from the design
        ' section.
        TXT_FS_GasketTunnel.Text = Project3D.TunnelData.LoadFactorForGasketSealChecks
        TXT_FS_Panel_hanging.Text = Project3D.TunnelData.LoadFactorForSegmentalLiningHanging
        TXT_TBM_ConcretePHI.Text = Project3D.TunnelData.ReduceConcreteForTBMinstallCheck

        ' The toe values are copied as text. The two toe fields are editable only while the toe FS
        ' option is on, and the auto-design check box mirrors the same flag.
        RTXT_TOE_DL.Text = DS.DEEP_RED.Toe_DL
        TXT_ToeMinFS.Text = DS.DEEP_RED.Toe_FS
        TXT_ToeMinFS_CANT.Text = DS.DEEP_RED.Toe_FS_Cantilever

        RTXT_TOE_DL.Enabled = DS.DEEP_RED.Use_Toe_FS
        TXT_ToeMinFS.Enabled = DS.DEEP_RED.Use_Toe_FS
        CHK_Toe_AutoDesign.Checked = DS.DEEP_RED.Use_Toe_FS

        CHK_UseZcut.Checked = DS.Stages(SN).Use_Zcut

        ' The Zcut field shows its value always but can be edited only when Use_Zcut is set.
        TXT_Zcut.Text = DS.Stages(SN).Zcut
        TXT_Zcut.Enabled = DS.Stages(SN).Use_Zcut

        CHK_UseParatieConventionalFS.Checked = DS.Stages(SN).PARATIE_UseConventionalFS

        CHK_CalculateGEOaxial.Checked = DS.Stages(SN).Calculate_AxialGEO
        TOG_TOE_FS_UseTipResistance.Pressed = DS.Stages(SN).UseBaseResistanceInToeFS

        Select Case DS.Stages(SN).MSE_Sliding_METHOD
            ' For this selection and the bearing one below, only the matching toggle is pressed.
            ' Values outside the listed cases press none, and no toggle is released here.
            Case MSE_SLIDING_METHOD.FHWA
                TOG_MSE_SLIDE_0.Pressed = True
            Case MSE_SLIDING_METHOD.NCMA
                TOG_MSE_SLIDE_1.Pressed = True
        End Select

        Select Case DS.Stages(SN).MSE_Bearing_METHOD
            Case MSE_BEARING_METHOD.NCMA_LONG
                TOG_MSE_BEARING_0.Pressed = True
            Case MSE_BEARING_METHOD.NCMA_SHORT
                TOG_MSE_BEARING_1.Pressed = True
        End Select

        ' The gravity bearing toggle reads a DS.Stages(SN) setting, while the other gravity-wall
        ' options further down come from S.
        TOG_GRAVITY_AVERAGE_BEARING_STRESS.Pressed = DS.Stages(SN).GRAV_BEARING_AVERAGE_MULT_SUPPORTS

        Dim STX As String
        ' MySteelCode 0 to 9 picks the caption of the matching steel-code menu item. The drop-down
        ' text itself is taken from the SteelCodes list just below.
        Select Case DS.MySteelCode
            Case 0
                STX = RBTM_ALL_ASD9.Text
            Case 1
                STX = RBTM_ALLother_LRFD2000.Text
            Case 2
                STX = RBTM_ALLother_LRFD2nd.Text
            Case 3
                STX = RBTM_ALLother_AASHTO_ASD.Text
            Case 4
                STX = RBTM_ALLother_AASHTO_ULT00.Text
            Case 5
                STX = RBTM_ALL_EC3_2007.Text
            Case 6
                STX = RBTM_ALL_LRFD13th.Text
            Case 7
                STX = RBTM_ALL_Italian_UNI.Text
            Case 8
                STX = RBTM_ALL_BS_Steel.Text
            Case 9
                STX = RBTM_ALLother_EC3_1993.Text
        End Select

        Try
            ' The Tag and the code name are joined with no space in between. An index outside
            ' SteelCodes throws, and the old caption stays.
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag.ToString & SteelCodes(DS.MySteelCode).Name
        Catch ex As Exception

        End Try
        ' ConcCodeIndex 0 to 5 picks a concrete menu caption. As with steel, the displayed text
        ' comes from ConcreteCodes(DS.ConcCodeIndex).Name.
        Select Case DS.ConcCodeIndex
            Case 0
                STX = RBTM_CONC_ACI2002.Text
            Case 1
                STX = RBTM_CONC_ACI2008.Text
            Case 2
                STX = RBTM_CONC_E207.Text
            Case 3
                STX = RBTM_CONC_EC2_1993.Text
            Case 4
                STX = RBTM_CONC_ITA2000_ULT.Text
            Case 5
                STX = RBTM_CONC_ITA2000_ALL.Text
        End Select
        Try
            ' A ConcCodeIndex outside ConcreteCodes throws here and is caught. The later cracking
            ' line reads ConcreteCodes with the same index outside any Try.
            RBTN_CONC_Code.Text = RBTN_CONC_Code.Tag.ToString & ConcreteCodes(DS.ConcCodeIndex).Name
        Catch ex As Exception

        End Try

        TOG_ConsiderServiceConc.Pressed = DS.UseServiceConcreteCodeIfApplicable

        BTN_DoNotPerformWallSTR.Pressed = DS.DoNotPerformStructuralDesign
        BTN_HighSeismicCriteria.Pressed = DS.ExamineHighSeismicReinfRequire
        TOG_UseSteelForSecantShear.Pressed = DS.UseOnlySteelForSecantPileShearCheck

        Select Case DS.SizeStandard
            Case 0

                If LangNumber = 1 Then
                    STX = "Tutti (US, EUR)"
                Else
                    STX = "All (US, EUR)"
                End If
            Case 1
                If LangNumber = 1 Then
                    STX = "US"
                Else
                    STX = "US Sizes"
                End If
                ' When the Canadian database is loaded, size standard 1 shows "CAN" in either
                ' language.
                If ReadCanadianSteelMemberDatabase = True Then
                    STX = "CAN"
                End If

            Case 2
                If LangNumber = 1 Then
                    STX = "EUR"
                Else
                    STX = "EUR Sizes"
                End If

            Case 3
                If LangNumber = 1 Then
                    STX = "UB"
                Else
                    STX = "UB System"
                End If

            Case 4
                If LangNumber = 1 Then
                    STX = "KR"
                Else
                    STX = "South Korean"
                End If

            Case 5
                If LangNumber = 1 Then
                    STX = "CN"
                Else
                    STX = "China"
                End If

            Case 6
                If LangNumber = 1 Then
                    STX = "AU"
                Else
                    STX = "Australia"
                End If

        End Select

        ' The size-standard text is joined to the Tag without a separator.
        RDROP_STR_Standard.Text = RDROP_STR_Standard.Tag.ToString & STX

        CHK_UseLongTerm.Checked = DS.Stages(SN).UseLongTermConditions

        TXT_CrackLongTerm.Text = DS.Crack_AllowWidth_LongTerm
        TXT_CrackShortTerm.Text = DS.Crack_AllowWidth_ShortTerm
        ' The cracking group is shown only when both the concrete code enables cracking parameters
        ' and the service concrete code option is on. The second test can only hide the group.
        GROUP_Cracking.Visible = ConcreteCodes(DS.ConcCodeIndex).EnableCrackingParameters
        If DS.UseServiceConcreteCodeIfApplicable = False Then
            GROUP_Cracking.Visible = False
        End If
        ' The tieback structural mode buttons are updated by a helper from the stage value.
        Call UpdateTiebackSTRstatus(DS.Stages(SN).TiebackSTRmode)

        ' nWINDEX chooses which wall's stage data feeds the axial and tieback-GEO controls: 0
        ' reads DS.Stages(SN), 1 reads Staging(1).S(SN). Any other value leaves these controls
        ' unchanged.
        If nWINDEX = 0 Then
            CHK_IncludeAxial.Checked = DS.Stages(SN).UseWallAxial
        ElseIf nWINDEX = 1 Then
            CHK_IncludeAxial.Checked = DS.Staging(1).S(SN).UseWallAxial
        End If

        If nWINDEX = 0 Then
            CHK_Use_Custom_FS_TBGEO.Checked = DS.Stages(SN).Use_UserTiebackGEOFS
            TXT_Tieback_FS_Geo.Text = DS.Stages(SN).FS_TiebackGEO
            ' The GEO FS field can be edited only while its custom-FS check box is set.
            TXT_Tieback_FS_Geo.Enabled = DS.Stages(SN).Use_UserTiebackGEOFS

        ElseIf nWINDEX = 1 Then
            CHK_Use_Custom_FS_TBGEO.Checked = DS.Staging(1).S(SN).Use_UserTiebackGEOFS
            TXT_Tieback_FS_Geo.Text = DS.Staging(1).S(SN).FS_TiebackGEO
            TXT_Tieback_FS_Geo.Enabled = DS.Staging(1).S(SN).Use_UserTiebackGEOFS
        End If

        ' The tieback structural FS always comes from DS.Stages(SN), whichever wall nWINDEX
        ' selects.
        TXT_Tieback_FS_STR.Text = DS.Stages(SN).FS_TiebackSTR

        TOG_IGNORE_SUP_ELEMENTS.Pressed = DS.IgnoreSupportElementChecks

        ' update direction presusre belkow grade

        Select Case DS.Stages(SN).DriveType_PressuresBelowGrade
            ' This first pass sets the caption from the chosen item's Tag and only the small
            ' image. The block after the support model redoes this drop-down from S, and when S
            ' matches a case its text and both images replace these.
            Case DRIVE_TYP_BELOW_EXC.NORMAL
                RibbonDrop_DR_BelowSub.Text = RBTM_DR_Below_Normal.Tag
                RibbonDrop_DR_BelowSub.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_DR_Below_Normal.SmallImages.GetImage(RibbonGroupState.Normal))
            Case DRIVE_TYP_BELOW_EXC.ACTIVE
                RibbonDrop_DR_BelowSub.Text = RBTM_DR_Below_Ka.Tag
                RibbonDrop_DR_BelowSub.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_DR_Below_Ka.SmallImages.GetImage(RibbonGroupState.Normal))
            Case DRIVE_TYP_BELOW_EXC.ZERO
                RibbonDrop_DR_BelowSub.Text = RBTM_DR_Below_Zero.Tag
                RibbonDrop_DR_BelowSub.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_DR_Below_Zero.SmallImages.GetImage(RibbonGroupState.Normal))
            Case DRIVE_TYP_BELOW_EXC.USER_SLOPEandPRES
                RibbonDrop_DR_BelowSub.Text = RBTM_DR_Below_UserSlopes.Tag
                RibbonDrop_DR_BelowSub.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_DR_Below_UserSlopes.SmallImages.GetImage(RibbonGroupState.Normal))
        End Select
        ' Both MSE factors are stage settings. The GEO factor sits one level deeper, in
        ' SoilReinforcementOpts.
        TXT_MSE_PHI_STR.Text = DS.Stages(SN).PHI_MSE_REINF_STR
        TXT_MSE_FS_GEO.Text = DS.Stages(SN).SoilReinforcementOpts.FS_GEO

        ' update lem/stefel/both
        Call EnableDisableLEMVERSIONONLY()

        Try
            ' The five flag tests are mutually exclusive, so at most one sets the icon and the
            ' text. For example, Conventional and Springs both True match the combined case
            ' whatever UseFE is. Conventional True, Springs False and FE True gives LEM+FEM.
            If DS.UseConventional = True And DS.UseSprings = False And DS.UseFE = False Then
                RibbonDrop_AnalysisType.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Analysis_Conventional.SmallImages.GetImage(RibbonGroupState.Normal))
                RibbonDrop_AnalysisType.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Analysis_Conventional.LargeImages.GetImage(RibbonGroupState.Normal))
                If LangNumber = 1 Then
                    STX = "Eq.Limite"
                Else
                    STX = "Limit equilibrium"
                End If
            End If
            If DS.UseConventional = False And DS.UseSprings = True Then
                RibbonDrop_AnalysisType.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Analysis_Paratie.SmallImages.GetImage(RibbonGroupState.Normal))
                RibbonDrop_AnalysisType.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Analysis_Paratie.LargeImages.GetImage(RibbonGroupState.Normal))
                If LangNumber = 1 Then
                    STX = "NL"
                Else
                    STX = "Elastoplastic"
                End If
            End If
            If DS.UseConventional = True And DS.UseSprings = True Then
                RibbonDrop_AnalysisType.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Analysis_Both.SmallImages.GetImage(RibbonGroupState.Normal))
                RibbonDrop_AnalysisType.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Analysis_Both.LargeImages.GetImage(RibbonGroupState.Normal))
                If LangNumber = 1 Then
                    STX = "Eq.Limite+NL"
                Else
                    STX = "LEM - Elastoplastic"
                End If
            End If
            If DS.UseConventional = True And DS.UseSprings = False And DS.UseFE = True Then
                RibbonDrop_AnalysisType.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Analysis_FEM_LEM.SmallImages.GetImage(RibbonGroupState.Normal))
                RibbonDrop_AnalysisType.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Analysis_FEM_LEM.LargeImages.GetImage(RibbonGroupState.Normal))
                If LangNumber = 1 Then
                    STX = "LEM+FEM"
                Else
                    STX = "LEM+FEM"
                End If
            End If
            If DS.UseConventional = False And DS.UseSprings = False And DS.UseFE = True Then
                RibbonDrop_AnalysisType.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Analysis_FEM.SmallImages.GetImage(RibbonGroupState.Normal))
                RibbonDrop_AnalysisType.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Analysis_FEM.LargeImages.GetImage(RibbonGroupState.Normal))
                If LangNumber = 1 Then
                    STX = "FEM"
                Else
                    STX = "Finite Elements"
                End If
            End If
        Catch ex As Exception

        End Try

        ' The Tag, a space and the analysis name make the caption. This line is outside the Try
        ' and always runs.
        STX = RibbonDrop_AnalysisType.Tag.ToString & " " & STX
        RibbonDrop_AnalysisType.Text = STX

        Try
            ' The mesh value and the length unit are in one Try, so a failure on the mesh line
            ' also skips the unit label.
            TXT_DeltaZ.Text = DS.PARATIE_Mesh
            LAB_L2.Text = DS.ProjectInfo.UnitL
        Catch ex As Exception

        End Try

        TOG_FEM_PERFORM_C_PHI.Pressed = S.PerformStrengthReductionAnalysis
        TOG_ANALYSIS_STATISTICAL.Pressed = DS.STAT_Use
        Try
            LAB_L5.Text = DS.ProjectInfo.UnitL
            ' The toe FS toggles, basal FS, Clough and settlement settings are read from S. A
            ' failure on any one skips the rest of this Try, including the slope code label.
            TOG_ToeFS_Rotation.Pressed = S.Use_FS_ROT
            TOG_FS_ROT_NETMETHOD.Pressed = S.Use_FS_ROT_NETMETHOD
            TOG_ToeFS_Length.Pressed = S.Use_FS_Embed
            TOG_ToeFS_passive.Pressed = S.Use_FS_PAS

            ' update embed setting
            TOG_FS_embed_Circ.Pressed = S.Use_FS_Circular

            'update FS_TIP_MODE
            TOG_FS_TIP_WEDGE.Pressed = S.Use_FS_TipWedge

            TOG_UseAxialFSgeotechForOpt.Pressed = S.Use_FS_AxialGeotech_ForOpt
            TOG_FS_HYD_WalLEmbed.Pressed = S.USE_FS_HYD_ForOpt

            TOG_BasalFS.Pressed = S.Calculate_BasalFS

            TOG_Clough.Pressed = S.Clough_Calculate
            TOG_CloughUseMod.Pressed = S.Clough_Factors

            TOG_Settle_Calc.Pressed = S.SETTL_Calc

            ' Tunnel settlement options are read from wall 0's stage data, Staging(0).S(SN),
            ' rather than from S.
            TOG_Tunnel_Settlement.Pressed = DS.Staging(0).S(SN).TunnelOpts.PerformAnalysis

            TOG_Tunnel_Settlement_Consolidation.Pressed = DS.Staging(0).S(SN).TunnelOpts.IncludeConsolidation

            CHK_UseSlopeCode.Checked = DS.SlopeSR(0).UseCustomSoilCode

            Dim CODE_NAME As String
            CODE_NAME = ""
            ' The slope code label shows "IndexName-CaseName" when a single custom soil code is
            ' used. For example, a code named A whose selected case is named B gives "A-B". It
            ' shows "N/A" with no custom code and "User" when the stage uses multiple codes.
            If DS.Stages(SN).UseMultipleCodes = False Then
                If DS.SlopeSR(0).UseCustomSoilCode = True Then
                    CODE_NAME = SoilCodes(DS.SlopeSR(0).SoilCode_Index).Name & "-"
                    CODE_NAME = CODE_NAME & SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).Name
                Else
                    CODE_NAME = "N/A"
                End If
            Else
                CODE_NAME = "User"
            End If

            CHK_Slope_Use.Checked = DS.Stages(SN).AnalyzeSlopeStability
            ' LAB_SlopeCode's Tag works as the fixed prefix and the code name is appended
            ' directly.
            LAB_SlopeCode.Text = LAB_SlopeCode.Tag & CODE_NAME

        Catch ex As Exception

        End Try

        ' mse wall settings
        Select Case S.GravityWallSupportMoments
            ' Support-moment mode presses one of three toggles. As with the other toggle selects,
            ' the others are not released here.
            Case MSE_WALL_SUP_MOMENTS.NONE
                TOG_GRV_SUP_0.Pressed = True
            Case MSE_WALL_SUP_MOMENTS.APPLY
                TOG_GRV_SUP_1.Pressed = True
            Case MSE_WALL_SUP_MOMENTS.K0andKa
                TOG_GRV_SUP_2.Pressed = True
        End Select

        TOG_GRAV_HIGH_FS_ROT.Pressed = S.GRAV_BEARING_NREACT_AT_CENTER_LARGE_FS_ROT

        Select Case S.Bearing_Capacity_Equation
            ' The bearing-capacity equation presses the toggle for one of four methods. Other
            ' values press nothing.
            Case MOD_Stages.LEMmethods.Ng_Vesic_1973
                TOG_BC_Vesic_1973.Pressed = True
            Case MOD_Stages.LEMmethods.Ng_Meyerhof_1963
                TOG_BC_Meyerhoff_1963.Pressed = True
            Case MOD_Stages.LEMmethods.Ng_Hansen_1970
                TOG_BC_HANSEN_1970.Pressed = True
            Case MOD_Stages.LEMmethods.Ng_EC7_1996
                TOG_BC_EC7.Pressed = True
        End Select

        TOG_RT_BC_IncludeMsoilRESX.Pressed = S.IncludeRTsoilRESM
        TOG_DAMAGE_COST_DO_NOT_PERFORM.Checked = S.UseCustomFSpiles

        TXT_FS_Bearing.Text = S.FS_PILE_BEARING
        TXT_FS_Shaft.Text = S.FS_PILE_SHAFT
        Try
            ' SelectedIndex is shifted by one against PileSTRcode, so a code of -1 selects item 0
            ' and 0 selects item 1.
            TOG_UTL_CONTOURS_NO.SelectedIndex = S.PileSTRcode + 1
        Catch ex As Exception

        End Try

        ' Update other slope options

        Dim UBOUND As Integer

        ' Despite its name, UBOUND holds the index of the slope-assumption object for stage SN, or
        ' a negative value when the stage has none.
        UBOUND = MOD_SlopeStabilityStage.SlopeStabilityStageAssumptions.GetObjectIndexFromStageNumber(DS.SlopeStageAssumptions, SN)

        ' With no stage-specific assumptions, the default set SlopeSR(0) fills the slope options.
        ' The same choice is made again near the end with the same index.
        If UBOUND < 0 Then
            Call UpdateGUI_SlopeOptions(DS.SlopeSR(0))
        Else
            Call UpdateGUI_SlopeOptions(DS.SlopeStageAssumptions(UBOUND).SlopeSR)
        End If

        ' Update slope characterization
        Select Case DS.Stages(SN).SlopeCharacterize
            ' Slope characterization 0 to 5 presses one of six toggles.
            Case 0
                TOG_SLOPE_CHAR_0.Pressed = True
            Case 1
                TOG_SLOPE_CHAR_1.Pressed = True
            Case 2
                TOG_SLOPE_CHAR_2.Pressed = True
            Case 3
                TOG_SLOPE_CHAR_3.Pressed = True
            Case 4
                TOG_SLOPE_CHAR_4.Pressed = True
            Case 5
                TOG_SLOPE_CHAR_5.Pressed = True
        End Select

        TOG_SLP_USERAUTOSTART.Pressed = DS.Stages(SN).UseSlopeAutoSearchStartSurface

        Try
            ' When seismic use is off, the seismic fields and panels 2 to 5 are disabled. The
            ' method cases below re-enable panel 4 only while EQ_Use is True.
            If S.EQ_Use = False Then
                RTXT_EQ_Ax.Enabled = False
                RTXT_EQ_Az.Enabled = False
                RibbonGroupPanel_EQ2.Enabled = False
                RibbonGroupPanel_EQ3.Enabled = False
                RibbonGroupPanel_EQ4.Enabled = False
                RibbonGroupPanel_EQ5.Enabled = False
            Else
                RTXT_EQ_Ax.Enabled = True
                RTXT_EQ_Az.Enabled = True
                RibbonGroupPanel_EQ2.Enabled = True
                RibbonGroupPanel_EQ3.Enabled = True
                RibbonGroupPanel_EQ4.Enabled = True
                RibbonGroupPanel_EQ5.Enabled = True
            End If
            CHK_UseSeismic.Checked = S.EQ_Use
            RTXT_EQ_Ax.Value = S.EQ_ax
            RTXT_EQ_Az.Value = S.EQ_ay
            RTXT_EQ_B.Text = S.EQ_B
            CHK_EQ_FromHexc.Checked = S.EQ_Hexc

            TOG_EQ_ActiveCFS.Pressed = S.EQ_UseAutoActiveSearchFX_EQ

            TOG_EQ_MO_TO_ROCK.Pressed = S.EQ_MO_TO_ROCK

            ' The two-wall seismic drop-down is shown only with a right wall. Its mode 0/1/2 means
            ' auto, left or right, and presses that toggle and takes its caption.
            DRP_EQ_Mode_TwoWalls.Visible = DS.UseRightWall

            Dim StrSeismicMode As String

            StrSeismicMode = ""
            Select Case DS.EQ_SeismicModeTwoWalls
                Case 0
                    StrSeismicMode = TOG_EQ_2_AUTO.Text
                    TOG_EQ_2_AUTO.Pressed = True
                Case 1
                    StrSeismicMode = TOG_EQ_2_LEFT.Text
                    TOG_EQ_2_LEFT.Pressed = True
                Case 2
                    StrSeismicMode = TOG_EQ_2RIGHT.Text
                    TOG_EQ_2RIGHT.Pressed = True
            End Select
            DRP_EQ_Mode_TwoWalls.Text = DRP_EQ_Mode_TwoWalls.Tag.ToString & " " & StrSeismicMode

            Dim strText As String
            strText = ""

            ' A rigid wall overrides EQ_Method and always shows the Wood caption. For a non-rigid
            ' wall, the method decides whether the B field and the "from excavation height" check
            ' box are editable.
            If S.EQ_WallIsRigid = False Then
                Select Case S.EQ_Method
                    Case 0
                        If LangNumber = 1 Then
                            strText = "Semirigido"
                        Else
                            strText = "Semirigid"
                        End If
                        ' Only the semirigid and Richards methods, 0 and 1, leave the B field
                        ' editable. The user method, 3, also disables the height check box.
                        RTXT_EQ_B.Enabled = True
                        CHK_EQ_FromHexc.Enabled = True
                        If S.EQ_Use = True Then RibbonGroupPanel_EQ4.Enabled = True
                    Case 1
                        If LangNumber = 1 Then
                            strText = "Richards-shi"
                        Else
                            strText = "Richards-shi"
                        End If
                        RTXT_EQ_B.Enabled = True

                        RTXT_EQ_B.Enabled = True
                        CHK_EQ_FromHexc.Enabled = True
                        If S.EQ_Use = True Then RibbonGroupPanel_EQ4.Enabled = True

                    Case 3
                        If LangNumber = 1 Then
                            strText = "Utente"
                        Else
                            strText = "User"
                        End If

                        RTXT_EQ_B.Enabled = False
                        RTXT_EQ_B.Enabled = False
                        CHK_EQ_FromHexc.Enabled = False
                        If S.EQ_Use = True Then RibbonGroupPanel_EQ4.Enabled = True

                    Case 4
                        If LangNumber = 1 Then
                            strText = "Auto"
                        Else
                            strText = "Wood, Auto"
                        End If
                        RTXT_EQ_B.Enabled = False

                        RTXT_EQ_B.Enabled = False
                        CHK_EQ_FromHexc.Enabled = True
                        If S.EQ_Use = True Then RibbonGroupPanel_EQ4.Enabled = True
                    Case 5
                        If LangNumber = 1 Then
                            strText = "MO"
                        Else
                            strText = "Mononobe-Okabe"
                        End If
                        RTXT_EQ_B.Enabled = False

                        RTXT_EQ_B.Enabled = False
                        CHK_EQ_FromHexc.Enabled = True
                        If S.EQ_Use = True Then RibbonGroupPanel_EQ4.Enabled = True

                    Case 6
                        If LangNumber = 1 Then
                            strText = "Auto+Utente"
                        Else
                            strText = "Wood, Manual"
                        End If
                        RTXT_EQ_B.Enabled = False

                        RTXT_EQ_B.Enabled = False
                        CHK_EQ_FromHexc.Enabled = True
                        If S.EQ_Use = True Then RibbonGroupPanel_EQ4.Enabled = True

                End Select

            Else
                ' In the rigid case the B field is locked and the height option stays available.
                If LangNumber = 1 Then
                    strText = "Wood"
                Else
                    strText = "Rigid (Wood)"
                End If
                RTXT_EQ_B.Enabled = False

                RTXT_EQ_B.Enabled = False
                CHK_EQ_FromHexc.Enabled = True
                If S.EQ_Use = True Then RibbonGroupPanel_EQ4.Enabled = True
            End If

            If LangNumber = 1 Then
                RibbonDrop_EQ_Method.Text = "Metodo: " & strText
            Else
                RibbonDrop_EQ_Method.Text = "Method: " & strText
            End If

            ' Time-history options can be opened only when the FEM seismic type is not
            ' pseudostatic.
            If S.EQanalysisType = EQ_ANALYSIS_TYPE.PSEUDOSTATIC Then
                BTN_FEM_Seismic_Mode.Text = "FEM Seismic method: Pseudostatic"
                BTN_FEM_THoptions.Enabled = False
            Else
                BTN_FEM_Seismic_Mode.Text = "FEM Seismic method: Time History"
                BTN_FEM_THoptions.Enabled = True
            End If

            strText = ""
            ' EQ_kFlag 1 means pervious and 0 impervious. Any other value falls to the EC8
            ' automatic caption.
            If S.EQ_kFlag = 1 Then
                If LangNumber = 1 Then
                    strText = "Permeabile"
                Else
                    strText = "Pervious"
                End If
            ElseIf S.EQ_kFlag = 0 Then
                If LangNumber = 1 Then
                    strText = "Impervio"
                Else
                    strText = "Impervious"
                End If
            Else
                If LangNumber = 1 Then
                    strText = "EC8"
                Else
                    strText = "Auto EC8."
                End If
            End If

            ' The water-condition button caption is the Tag, a space and the chosen word.
            RBTN_EQ_PAR_Water.Text = RBTN_EQ_PAR_Water.Tag.ToString() & " " & strText

        Catch ex As Exception

        End Try

        ' The tidal and flood-load toggles read S.Water directly, outside any Try.
        TOG_TIDAL.Pressed = S.Water.IsTidal
        TOG_WAVE_ISFLOODING.Pressed = S.Water.WavesAreFloodLoads
        TOG_FLOW_ISFLOODING.Pressed = S.Water.WaterFlowAreFloodLoads

        Dim STR_PROBLEM As String

        STR_PROBLEM = " "
        ' With the driving side not user-set, only the Auto toggle stays pressed. Otherwise
        ' ProblemType 0 to 3 presses exactly one toggle, releases the other four and copies that
        ' toggle's small image onto the drop-down.
        If DS.UserDrivingSide = False Then
            If LangNumber = 1 Then
                STR_PROBLEM = "Auto"
            Else
                STR_PROBLEM = "Auto drive"
            End If
            TOG_ProblemType_0.Pressed = False
            TOG_ProblemType_1.Pressed = False
            TOG_ProblemType_2.Pressed = False
            TOG_ProblemType_3.Pressed = False
            TOG_ProblemType_Auto.Pressed = True
            DRP_ProblemType.SmallImages.SetImage(RibbonGroupState.Normal, TOG_ProblemType_Auto.SmallImages.GetImage(RibbonGroupState.Normal))
        Else
            Select Case DS.ProblemType
                Case 0
                    If LangNumber = 1 Then
                        STR_PROBLEM = "Scavo centrale"
                    Else
                        STR_PROBLEM = "Facing walls"
                    End If

                    TOG_ProblemType_Auto.Pressed = False
                    TOG_ProblemType_1.Pressed = False
                    TOG_ProblemType_2.Pressed = False
                    TOG_ProblemType_3.Pressed = False

                    TOG_ProblemType_0.Pressed = True
                    DRP_ProblemType.SmallImages.SetImage(RibbonGroupState.Normal, TOG_ProblemType_0.SmallImages.GetImage(RibbonGroupState.Normal))

                Case 1
                    If LangNumber = 1 Then
                        STR_PROBLEM = "Cofferdam"
                    Else
                        STR_PROBLEM = "Bin type walls"
                    End If
                    TOG_ProblemType_Auto.Pressed = False
                    TOG_ProblemType_0.Pressed = False
                    TOG_ProblemType_2.Pressed = False
                    TOG_ProblemType_3.Pressed = False

                    TOG_ProblemType_1.Pressed = True

                    DRP_ProblemType.SmallImages.SetImage(RibbonGroupState.Normal, TOG_ProblemType_1.SmallImages.GetImage(RibbonGroupState.Normal))
                Case 2
                    If LangNumber = 1 Then
                        STR_PROBLEM = "Scavo sx"
                    Else
                        STR_PROBLEM = "Excavation left"
                    End If
                    TOG_ProblemType_Auto.Pressed = False
                    TOG_ProblemType_0.Pressed = False
                    TOG_ProblemType_1.Pressed = False
                    TOG_ProblemType_3.Pressed = False

                    TOG_ProblemType_2.Pressed = True

                    DRP_ProblemType.SmallImages.SetImage(RibbonGroupState.Normal, TOG_ProblemType_2.SmallImages.GetImage(RibbonGroupState.Normal))
                Case 3
                    If LangNumber = 1 Then
                        STR_PROBLEM = "Scavo dx"
                    Else
                        STR_PROBLEM = "Excavation right"
                    End If
                    TOG_ProblemType_Auto.Pressed = False
                    TOG_ProblemType_0.Pressed = False
                    TOG_ProblemType_1.Pressed = False
                    TOG_ProblemType_2.Pressed = False
                    TOG_ProblemType_3.Pressed = True

                    DRP_ProblemType.SmallImages.SetImage(RibbonGroupState.Normal, TOG_ProblemType_3.SmallImages.GetImage(RibbonGroupState.Normal))
            End Select
        End If
        ' For a ProblemType outside 0 to 3, the caption keeps its initial single space.
        DRP_ProblemType.Text = STR_PROBLEM

        ' The group is re-enabled first so that a disabled state left from an earlier update does
        ' not persist. The soil-code test below can then switch it off again.
        RibbonGroup5.Enabled = True

        Dim SoilCode_Name As String
        Try
            SoilCode_Name = ""
            ' Without a soil code, the label shows "Service" and the user wall FS check box is
            ' enabled. Its value field is editable only while the box is checked.
            If DS.Stages(SN).SoilCode_Use = False Then
                SoilCode_Name = "Service"
                CHK_Use_WallFS.Enabled = True
                RTXT_Wall_STR_FS.Enabled = CHK_Use_WallFS.Checked
            Else
                If DS.Stages(SN).UseMultipleCodes = False Then
                    SoilCode_Name = SoilCodes(DS.Stages(SN).SoilCode_Index).Name & "-"
                    SoilCode_Name = SoilCode_Name & SoilCodes(DS.Stages(SN).SoilCode_Index).S(DS.Stages(SN).SoilCode_Case).Name
                    ' A code case that prescribes its own wall FS locks both wall FS controls.
                    If SoilCodes(DS.Stages(SN).SoilCode_Index).S(DS.Stages(SN).SoilCode_Case).UseWallFS = True Then
                        CHK_Use_WallFS.Enabled = False
                        RTXT_Wall_STR_FS.Enabled = False
                    End If

                    ' A code case that does not allow user geotechnical FS disables the whole
                    ' RibbonGroup5.
                    If SoilCodes(DS.Stages(SN).SoilCode_Index).S(DS.Stages(SN).SoilCode_Case).AllowFSgeoUSER = False Then
                        RibbonGroup5.Enabled = False

                    End If

                Else
                    SoilCode_Name = "User"
                    If LangNumber = 1 Then SoilCode_Name = "Utente"
                End If

            End If
            ' Multiple codes always show "User" or its alternative-language text, even when
            ' SoilCode_Use is False and the name was "Service".
            If DS.Stages(SN).UseMultipleCodes Then
                SoilCode_Name = "User"
                If LangNumber = 1 Then SoilCode_Name = "Utente"
            End If
        Catch ex As Exception

        End Try
        ' There is no Try here, so LABEL_SOILCODE.Tag must be set. If the block above failed
        ' early, the name is whatever was assigned before the failure.
        SoilCode_Name = LABEL_SOILCODE.Tag.ToString & SoilCode_Name
        LABEL_SOILCODE.Text = SoilCode_Name

        Try
            STR_PROBLEM = ""

            ' The drainage mode copies the matching menu icon. The total-stress case has an
            ' English caption only.
            Select Case DS.Stages(SN).UndrainedAnalysis
                Case MOD_SoilCodes.DRAIN_OPTIONS.Drained
                    RibbonDrop_DrainedMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Drained_Drained.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_DrainedMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Drained_Drained.LargeImages.GetImage(RibbonGroupState.Normal))

                    If LangNumber = 1 Then
                        STR_PROBLEM = "Drenato"

                    Else
                        STR_PROBLEM = "Drained"

                    End If
                Case MOD_SoilCodes.DRAIN_OPTIONS.Undrained
                    RibbonDrop_DrainedMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Drained_Undrained.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_DrainedMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Drained_Undrained.LargeImages.GetImage(RibbonGroupState.Normal))
                    If LangNumber = 1 Then
                        STR_PROBLEM = "Non drenato"
                    Else
                        STR_PROBLEM = "Undrained"
                    End If
                Case MOD_SoilCodes.DRAIN_OPTIONS.Use_soil_Tab
                    RibbonDrop_DrainedMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Drained_SelectUndrained.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_DrainedMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Drained_SelectUndrained.LargeImages.GetImage(RibbonGroupState.Normal))
                    If LangNumber = 1 Then
                        STR_PROBLEM = "Dati terreno"
                    Else
                        STR_PROBLEM = "Default"
                    End If
                Case MOD_SoilCodes.DRAIN_OPTIONS.c_phi_TOTAL_STRESS
                    RibbonDrop_DrainedMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Drained_TOTALSTRESS.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_DrainedMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Drained_TOTALSTRESS.LargeImages.GetImage(RibbonGroupState.Normal))

                    STR_PROBLEM = "Total stress"
            End Select
        Catch ex As Exception

        End Try

        ' Unknown drainage values still produce the Tag followed by a space and an empty caption.
        RibbonDrop_DrainedMode.Text = RibbonDrop_DrainedMode.Tag.ToString() & " " & STR_PROBLEM

        STR_PROBLEM = ""

        Try
            ' The Ka case is handled by this If, ahead of the Select, which has no Ka branch. Both
            ' parts write the same drop-down, so a method appears once.
            If S.Drive_PressureMethod = MOD_PRESSURE_TRACE.PRES_METHODS.Ka Then
                RibbonDrop_Drive.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Drive_Ka.SmallImages.GetImage(RibbonGroupState.Normal))
                RibbonDrop_Drive.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Drive_Ka.LargeImages.GetImage(RibbonGroupState.Normal))
                If LangNumber = 1 Then
                    STR_PROBLEM = "Attiva"
                Else
                    STR_PROBLEM = "Active"
                End If
            End If
            ' Each drive pressure method copies small and large icons from its menu item. Methods
            ' without their own text translation show the English caption in both languages.
            Select Case S.Drive_PressureMethod

                Case MOD_PRESSURE_TRACE.PRES_METHODS.Ka_Ko
                    RibbonDrop_Drive.SmallImages.SetImage(RibbonGroupState.Normal, BTN_Drive_KaKo.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Drive.LargeImages.SetImage(RibbonGroupState.Normal, BTN_Drive_KaKo.LargeImages.GetImage(RibbonGroupState.Normal))

                    STR_PROBLEM = "Ka-Ko"
                Case MOD_PRESSURE_TRACE.PRES_METHODS.Multiply_Ka_by_loadF
                    RibbonDrop_Drive.SmallImages.SetImage(RibbonGroupState.Normal, BTN_DRIVE_KaMULT.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Drive.LargeImages.SetImage(RibbonGroupState.Normal, BTN_DRIVE_KaMULT.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "Ka x LF"
                Case MOD_PRESSURE_TRACE.PRES_METHODS.Ko
                    RibbonDrop_Drive.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Drive_Ko.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Drive.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Drive_Ko.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "At-rest"
                    If LangNumber = 1 Then STR_PROBLEM = "Ko"
                Case MOD_PRESSURE_TRACE.PRES_METHODS.FHWA
                    RibbonDrop_Drive.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Drive_Peck.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Drive.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Drive_Peck.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "Peck"
                Case MOD_PRESSURE_TRACE.PRES_METHODS.FHWA_2012
                    RibbonDrop_Drive.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Drive_FHWA.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Drive.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Drive_FHWA.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "FHWA"
                Case MOD_PRESSURE_TRACE.PRES_METHODS.CALTRANS_2017
                    RibbonDrop_Drive.SmallImages.SetImage(RibbonGroupState.Normal, BTN_DriveCTA.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Drive.LargeImages.SetImage(RibbonGroupState.Normal, BTN_DriveCTA.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "CTA 2017"
                Case MOD_PRESSURE_TRACE.PRES_METHODS.AASHTO_2015
                    RibbonDrop_Drive.SmallImages.SetImage(RibbonGroupState.Normal, BTN_Drive_AASHTO.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Drive.LargeImages.SetImage(RibbonGroupState.Normal, BTN_Drive_AASHTO.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "AASHTO GSBTW2"

                Case MOD_PRESSURE_TRACE.PRES_METHODS.TRAP
                    RibbonDrop_Drive.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Drive_CustomTrap.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Drive.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Drive_CustomTrap.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "Trapezoid"
                    If LangNumber = 1 Then STR_PROBLEM = "Trapezoidale"
                Case MOD_PRESSURE_TRACE.PRES_METHODS.RECT_2_step
                    RibbonDrop_Drive.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Drive_TwoStep.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Drive.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Drive_TwoStep.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "2step Rect"
                    If LangNumber = 1 Then STR_PROBLEM = "Rett. 2 step"
                Case MOD_PRESSURE_TRACE.PRES_METHODS.RECT_2_step_user

                    RibbonDrop_Drive.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Drive_TwoStepUser.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Drive.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Drive_TwoStepUser.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "2step Rect-user"
                    If LangNumber = 1 Then STR_PROBLEM = "Rett. 2 step"
                Case MOD_PRESSURE_TRACE.PRES_METHODS.USER
                    RibbonDrop_Drive.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Drive_User.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Drive.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Drive_User.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "User"
                    If LangNumber = 1 Then STR_PROBLEM = "Utente"
                Case MOD_PRESSURE_TRACE.PRES_METHODS.ADAPTIVE_APPARENT_PRESSURE
                    RibbonDrop_Drive.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Drive_AdaptiveApparent.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Drive.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Drive_AdaptiveApparent.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "Adaptive apparent"
                Case MOD_PRESSURE_TRACE.PRES_METHODS.GERMAN_EAB
                    RibbonDrop_Drive.SmallImages.SetImage(RibbonGroupState.Normal, BTN_Drive_GermanEAB.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Drive.LargeImages.SetImage(RibbonGroupState.Normal, BTN_Drive_GermanEAB.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "EAB"

                Case MOD_PRESSURE_TRACE.PRES_METHODS.WMATA
                    RibbonDrop_Drive.SmallImages.SetImage(RibbonGroupState.Normal, BTN_Drive_WMATA.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Drive.LargeImages.SetImage(RibbonGroupState.Normal, BTN_Drive_WMATA.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "WMATA"
                Case MOD_PRESSURE_TRACE.PRES_METHODS.NYC_DEP
                    RibbonDrop_Drive.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Drive_NYC_DEP.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Drive.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Drive_NYC_DEP.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "NYC-DEP"
                Case MOD_PRESSURE_TRACE.PRES_METHODS.SCHNABEL_1982
                    RibbonDrop_Drive.SmallImages.SetImage(RibbonGroupState.Normal, BTN_Drive_Schnabel1982.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Drive.LargeImages.SetImage(RibbonGroupState.Normal, BTN_Drive_Schnabel1982.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "Schabel 1982"
                Case MOD_PRESSURE_TRACE.PRES_METHODS.NCMA
                    RibbonDrop_Drive.SmallImages.SetImage(RibbonGroupState.Normal, BTN_DriveMSE.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Drive.LargeImages.SetImage(RibbonGroupState.Normal, BTN_DriveMSE.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "MSE"
                Case MOD_PRESSURE_TRACE.PRES_METHODS.FLUID
                    RibbonDrop_Drive.SmallImages.SetImage(RibbonGroupState.Normal, RBTN_DriveFluidPressures.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Drive.LargeImages.SetImage(RibbonGroupState.Normal, RBTN_DriveFluidPressures.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "Fluid"
            End Select
            ' The drive caption is the Tag, a space and the method name. For example, the
            ' FHWA_2012 case gives Tag & " FHWA".
            RibbonDrop_Drive.Text = RibbonDrop_Drive.Tag.ToString & " " & STR_PROBLEM

            ' This toggle and the friction caption are stage options from DS.Stages(SN), while the
            ' pressure methods above come from S.
            TOG_TreatWallAsLagging.Pressed = DS.Stages(SN).WallModelAsLaggingBetweenWalers

            STR_PROBLEM = ""
            ' Drive-side wall friction for wall 1 is either off or Coulomb. There is no other
            ' option here.
            If DS.Stages(SN).UseWallFRA = False Then
                RibbonDrop_Drive_FrictionMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_DR_D_No.SmallImages.GetImage(RibbonGroupState.Normal))
                RibbonDrop_Drive_FrictionMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_DR_D_No.LargeImages.GetImage(RibbonGroupState.Normal))
                STR_PROBLEM = "No friction"
                If LangNumber = 1 Then STR_PROBLEM = "No attrito"
            Else

                RibbonDrop_Drive_FrictionMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_DR_D_Coulomb.SmallImages.GetImage(RibbonGroupState.Normal))
                RibbonDrop_Drive_FrictionMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_DR_D_Coulomb.LargeImages.GetImage(RibbonGroupState.Normal))
                STR_PROBLEM = "Coulomb"
            End If

            RibbonDrop_Drive_FrictionMode.Text = RibbonDrop_Drive_FrictionMode.Tag.ToString & " " & STR_PROBLEM
            ' Wedge optimization is read from S.WedgeSettings.
            TOG_OptimizeWedge.Pressed = S.WedgeSettings.UseWedgeOptimization

            ' DFrictionType 0 writes 0 into both friction fields and locks them. Type 1 shows DFRP
            ' and DFR_AP, type 2 shows DFR and DFR_A, and both unlock the fields.
            Select Case DS.Staging(0).MyWall.DFrictionType

                Case 0 ' --No Friction
                    RibbonDrop_Wall1_D.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_WALL1_D_No.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Wall1_D.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_WALL1_D_No.LargeImages.GetImage(RibbonGroupState.Normal))
                    RTXT_Wall1_D.Text = 0
                    RTXT_Wall1_D.Enabled = False
                    RTXT_Wall1_Ddrive.Text = 0
                    RTXT_Wall1_Ddrive.Enabled = False

                Case 1
                    RibbonDrop_Wall1_D.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_WALL1_D_PerCent.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Wall1_D.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_WALL1_D_PerCent.LargeImages.GetImage(RibbonGroupState.Normal))
                    RTXT_Wall1_D.Text = DS.Staging(0).MyWall.DFRP
                    RTXT_Wall1_D.Enabled = True
                    RTXT_Wall1_Ddrive.Text = DS.Staging(0).MyWall.DFR_AP
                    RTXT_Wall1_Ddrive.Enabled = True

                Case 2
                    RibbonDrop_Wall1_D.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_WALL1_D_SetD.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Wall1_D.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_WALL1_D_SetD.LargeImages.GetImage(RibbonGroupState.Normal))
                    RTXT_Wall1_D.Text = DS.Staging(0).MyWall.DFR
                    RTXT_Wall1_D.Enabled = True
                    RTXT_Wall1_Ddrive.Text = DS.Staging(0).MyWall.DFR_A
                    RTXT_Wall1_Ddrive.Enabled = True
            End Select
            ' The separate drive-side delta field is visible only when the wall uses a different
            ' active delta.
            TOG_WallDeltaDifferentDrive1.Pressed = DS.Staging(0).MyWall.OptUseDifferentActiveDelta
            RTXT_Wall1_Ddrive.Visible = DS.Staging(0).MyWall.OptUseDifferentActiveDelta

            ' Panel layout depends on the thrust mode. With manual thrust, the panel is 65 by 60
            ' with a separate label and no inline labels. With auto thrust, it is 40 by 80 with
            ' inline "Drive" and "Resist" labels. Without a separate drive delta, it shrinks to 30
            ' by 60.
            If DS.Staging(0).MyWall.OptUseDifferentActiveDelta Then
                If ThrustModeAuto = False Then
                    PAN_WALL_DELTA_DRIVE1.Height = 65
                    LAB_WALL1_DELTA.Visible = True
                    RTXT_Wall1_Ddrive.LabelText = ""
                    RTXT_Wall1_D.LabelText = ""
                    PAN_WALL_DELTA_DRIVE1.Width = 60
                Else
                    PAN_WALL_DELTA_DRIVE1.Height = 40
                    LAB_WALL1_DELTA.Visible = False
                    RTXT_Wall1_Ddrive.LabelText = "Drive"
                    RTXT_Wall1_D.LabelText = "Resist"
                    PAN_WALL_DELTA_DRIVE1.Width = 80
                End If

            Else
                RTXT_Wall1_D.LabelText = ""
                LAB_WALL1_DELTA.Visible = False
                PAN_WALL_DELTA_DRIVE1.Height = 30
                PAN_WALL_DELTA_DRIVE1.Width = 60

            End If

            TOG_FR_OnClays1.Pressed = DS.Stages(SN).IncludeWallFrictionForClays
            ' The beam analysis type copies the caption of the matching menu button onto the
            ' drop-down. Unlisted types leave the caption unchanged.
            Select Case DS.Stages(SN).WallBeamAnalysisType
                Case BEAM_ANALYSIS_TYPE.BEAM_ON_ELASTIC_SP

                    DRP_BEAM_LEM.Text = BTN_LEM_Blum.Text

                Case BEAM_ANALYSIS_TYPE.BEAM_ON_ELASTIC_SP_fhwa
                    DRP_BEAM_LEM.Text = BTN_LEM_FHWA.Text

                Case BEAM_ANALYSIS_TYPE.SIMPLE_SPAN_NEG
                    DRP_BEAM_LEM.Text = BTN_LEM_SIMPLE_SPAN_NEG.Text

                Case BEAM_ANALYSIS_TYPE.CONT_SPAN_NEG
                    DRP_BEAM_LEM.Text = BTN_LEM_CT_SHORING_MANUAL.Text

            End Select

            ' The second-wall delta panel follows UseRightWall alone, while its contents below
            ' also need at least one wall.
            PAN_WALL_DELTA_DRIVE2.Visible = DS.UseRightWall

            ' For an Integer count, ">= 1" here and "> 0" further down select the same cases.
            If DS.UseRightWall And DS.GetNumberOfWalls >= 1 Then
                RibbonDrop_Wall2_D.Visible = True
                RTXT_Wall2_D.Visible = True

                RibbonDrop_RES_FrictionMode2.Visible = True
                RibbonDrop_Drive_FrictionMode2.Visible = True

                ' Wall 2 reuses wall 1's menu icons but reads its friction values from
                ' Staging(1).MyWall, with the same 0/1/2 meaning.
                Select Case DS.Staging(1).MyWall.DFrictionType
                    Case 0 ' --No Friction
                        RibbonDrop_Wall2_D.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_WALL1_D_No.SmallImages.GetImage(RibbonGroupState.Normal))
                        RibbonDrop_Wall2_D.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_WALL1_D_No.LargeImages.GetImage(RibbonGroupState.Normal))
                        RTXT_Wall2_D.Text = 0
                        RTXT_Wall2_D.Enabled = False
                        RTXT_Wall2_Drive.Text = 0
                        RTXT_Wall2_Drive.Enabled = False
                    Case 1
                        RibbonDrop_Wall2_D.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_WALL1_D_PerCent.SmallImages.GetImage(RibbonGroupState.Normal))
                        RibbonDrop_Wall2_D.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_WALL1_D_PerCent.LargeImages.GetImage(RibbonGroupState.Normal))
                        RTXT_Wall2_D.Text = DS.Staging(1).MyWall.DFRP
                        RTXT_Wall2_D.Enabled = True
                        RTXT_Wall2_Drive.Text = DS.Staging(1).MyWall.DFR_AP
                        RTXT_Wall2_Drive.Enabled = True

                    Case 2
                        RibbonDrop_Wall2_D.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_WALL1_D_SetD.SmallImages.GetImage(RibbonGroupState.Normal))
                        RibbonDrop_Wall2_D.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_WALL1_D_SetD.LargeImages.GetImage(RibbonGroupState.Normal))
                        RTXT_Wall2_D.Text = DS.Staging(1).MyWall.DFR
                        RTXT_Wall2_D.Enabled = True
                        RTXT_Wall2_Drive.Text = DS.Staging(1).MyWall.DFR_A
                        RTXT_Wall2_Drive.Enabled = True
                End Select

                TOG_WallDeltaDifferentDrive2.Pressed = DS.Staging(1).MyWall.OptUseDifferentActiveDelta
                RTXT_Wall2_Drive.Visible = DS.Staging(1).MyWall.OptUseDifferentActiveDelta

                ' Wall 2 uses the same three layout sizes as wall 1, keyed on its own
                ' OptUseDifferentActiveDelta.
                If DS.Staging(1).MyWall.OptUseDifferentActiveDelta Then
                    If ThrustModeAuto = False Then
                        PAN_WALL_DELTA_DRIVE2.Height = 65
                        LAB_WALL2_DELTA.Visible = True
                        RTXT_Wall2_Drive.LabelText = ""
                        RTXT_Wall2_D.LabelText = ""
                        PAN_WALL_DELTA_DRIVE2.Width = 60

                    Else
                        PAN_WALL_DELTA_DRIVE2.Height = 40
                        LAB_WALL2_DELTA.Visible = False
                        RTXT_Wall2_Drive.LabelText = "Drive"
                        RTXT_Wall2_D.LabelText = "Resist"
                        PAN_WALL_DELTA_DRIVE2.Width = 80
                    End If

                Else
                    RTXT_Wall2_D.LabelText = ""
                    LAB_WALL2_DELTA.Visible = False
                    PAN_WALL_DELTA_DRIVE2.Height = 30
                    PAN_WALL_DELTA_DRIVE2.Width = 60

                End If

                STR_PROBLEM = ""
                ' Wall 2's drive-side friction flag is read from its own stage data,
                ' Staging(1).S(SN).
                If DS.Staging(1).S(SN).UseWallFRA = False Then
                    RibbonDrop_Drive_FrictionMode2.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_DR_D_No.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Drive_FrictionMode2.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_DR_D_No.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "No friction"
                    If LangNumber = 1 Then STR_PROBLEM = "No attrito"
                Else

                    RibbonDrop_Drive_FrictionMode2.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_DR_D_Coulomb.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Drive_FrictionMode2.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_DR_D_Coulomb.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "Coulomb"
                End If

                RibbonDrop_Drive_FrictionMode2.Text = RibbonDrop_Drive_FrictionMode2.Tag.ToString & " " & STR_PROBLEM

                ' The friction panel is widened to 305 pixels for two walls and narrowed to 200
                ' for one.
                RibbonGroupPanel_WallFriction.Width = 305
                TOG_FR_OnClays2.Pressed = DS.Staging(1).S(SN).IncludeWallFrictionForClays
            Else
                RibbonDrop_Wall2_D.Visible = False
                RTXT_Wall2_D.Visible = False

                RibbonDrop_RES_FrictionMode2.Visible = False
                RibbonDrop_Drive_FrictionMode2.Visible = False
                RibbonGroupPanel_WallFriction.Width = 200
            End If

            STR_PROBLEM = ""
            ' Resist methods copy the matching icon. The USER and PassiveSlope cases use the same
            ' caption in both languages.
            Select Case S.Resist_PressureMethod
                Case MOD_PRESSURE_TRACE.RESIST_METHODS.Kp

                    RibbonDrop_Resist.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_RES_Kp.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Resist.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_RES_Kp.LargeImages.GetImage(RibbonGroupState.Normal))
                    If LangNumber = 1 Then STR_PROBLEM = "Kp" Else STR_PROBLEM = "Passive"
                Case MOD_PRESSURE_TRACE.RESIST_METHODS.Ko
                    RibbonDrop_Resist.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_RES_Ko.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Resist.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_RES_Ko.LargeImages.GetImage(RibbonGroupState.Normal))
                    If LangNumber = 1 Then STR_PROBLEM = "Ko" Else STR_PROBLEM = "At-rest"
                Case MOD_PRESSURE_TRACE.RESIST_METHODS.Multiply_Ko_by_loadF
                    RibbonDrop_Resist.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_RES_KoMult.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Resist.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_RES_KoMult.LargeImages.GetImage(RibbonGroupState.Normal))
                    If LangNumber = 1 Then STR_PROBLEM = "Ko x F" Else STR_PROBLEM = "At-rest x M"
                Case MOD_PRESSURE_TRACE.RESIST_METHODS.Kp_Against_LF
                    'Cantilever, Free - earth
                    RibbonDrop_Resist.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_RES_KpDivide.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Resist.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_RES_KpDivide.LargeImages.GetImage(RibbonGroupState.Normal))
                    If LangNumber = 1 Then STR_PROBLEM = "Kp/FS" Else STR_PROBLEM = "Passive/FS"
                Case MOD_PRESSURE_TRACE.RESIST_METHODS.USER
                    RibbonDrop_Resist.SmallImages.SetImage(RibbonGroupState.Normal, RBTN_Kp_USER.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Resist.LargeImages.SetImage(RibbonGroupState.Normal, RBTN_Kp_USER.LargeImages.GetImage(RibbonGroupState.Normal))
                    If LangNumber = 1 Then STR_PROBLEM = "User" Else STR_PROBLEM = "User"
                Case MOD_PRESSURE_TRACE.RESIST_METHODS.PassiveSlope
                    RibbonDrop_Resist.SmallImages.SetImage(RibbonGroupState.Normal, BTN_Resist_PassiveSlope.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_Resist.LargeImages.SetImage(RibbonGroupState.Normal, BTN_Resist_PassiveSlope.LargeImages.GetImage(RibbonGroupState.Normal))
                    If LangNumber = 1 Then STR_PROBLEM = "User press. slopes" Else STR_PROBLEM = "User press. slopes"

            End Select
            RibbonDrop_Resist.Text = RibbonDrop_Resist.Tag.ToString & " " & STR_PROBLEM

            STR_PROBLEM = ""
            ' With resist-side friction on, the caption and icon name the Kp equation chosen for
            ' the stage. Unlisted equations keep the previous icon and an empty caption.
            If DS.Stages(SN).UseWallFRP = False Then
                RibbonDrop_RES_FrictionMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_Ignore.SmallImages.GetImage(RibbonGroupState.Normal))
                RibbonDrop_RES_FrictionMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_Ignore.LargeImages.GetImage(RibbonGroupState.Normal))
                STR_PROBLEM = "No friction"
                If LangNumber = 1 Then STR_PROBLEM = "No attrito"
            Else

                Select Case DS.Stages(SN).RESIST_KP_EQUATION_DFR
                    Case MOD_kp_Rankine_etc.KP_Coulomb_Theory.CAQUOT_1936
                        RibbonDrop_RES_FrictionMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_Caquot.SmallImages.GetImage(RibbonGroupState.Normal))
                        RibbonDrop_RES_FrictionMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_Caquot.LargeImages.GetImage(RibbonGroupState.Normal))
                        STR_PROBLEM = "Caquot"
                    Case MOD_kp_Rankine_etc.KP_Coulomb_Theory.LANCELLOTTA
                        RibbonDrop_RES_FrictionMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_RED_D_Lancellotta.SmallImages.GetImage(RibbonGroupState.Normal))
                        RibbonDrop_RES_FrictionMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_RED_D_Lancellotta.LargeImages.GetImage(RibbonGroupState.Normal))
                        STR_PROBLEM = "Lancellotta"
                    Case MOD_kp_Rankine_etc.KP_Coulomb_Theory.NAVFAC_DM72
                        RibbonDrop_RES_FrictionMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_DM72.SmallImages.GetImage(RibbonGroupState.Normal))
                        RibbonDrop_RES_FrictionMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_DM72.LargeImages.GetImage(RibbonGroupState.Normal))
                        STR_PROBLEM = "NAVFAC DM7.2"
                    Case MOD_kp_Rankine_etc.KP_Coulomb_Theory.ORIGINAL_COULOMB
                        RibbonDrop_RES_FrictionMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_Coulomb.SmallImages.GetImage(RibbonGroupState.Normal))
                        RibbonDrop_RES_FrictionMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_Coulomb.LargeImages.GetImage(RibbonGroupState.Normal))
                        STR_PROBLEM = "Coulomb"
                    Case MOD_kp_Rankine_etc.KP_Coulomb_Theory.AS_IS_EC7
                        RibbonDrop_RES_FrictionMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_EC7.SmallImages.GetImage(RibbonGroupState.Normal))
                        RibbonDrop_RES_FrictionMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_EC7.LargeImages.GetImage(RibbonGroupState.Normal))
                        STR_PROBLEM = "EC7 Analytical"
                    Case MOD_kp_Rankine_etc.KP_Coulomb_Theory.EC7_Orr
                        RibbonDrop_RES_FrictionMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_EC7_Orr.SmallImages.GetImage(RibbonGroupState.Normal))
                        RibbonDrop_RES_FrictionMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_EC7_Orr.LargeImages.GetImage(RibbonGroupState.Normal))
                        STR_PROBLEM = "EC7-Orr"
                    ' The Das variant of Coulomb reuses the plain Coulomb icon and differs only in
                    ' its caption.
                    Case MOD_kp_Rankine_etc.KP_Coulomb_Theory.ORIGINAL_COULOMB_DAS
                        RibbonDrop_RES_FrictionMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_Coulomb.SmallImages.GetImage(RibbonGroupState.Normal))
                        RibbonDrop_RES_FrictionMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_Coulomb.LargeImages.GetImage(RibbonGroupState.Normal))
                        STR_PROBLEM = "Coulomb-Das"

                End Select
            End If
            RibbonDrop_RES_FrictionMode.Text = RibbonDrop_RES_FrictionMode.Tag.ToString & " " & STR_PROBLEM

            ' The Ka/Kp cohesion toggles for wall 1 come from DS.Stages(SN). Wall 2's come from
            ' Staging(1).S(SN) below.
            TOG_KaC1.Pressed = DS.Stages(SN).UseWallKaC
            TOG_KpC1.Pressed = DS.Stages(SN).UseWallKpC
            If DS.UseRightWall And DS.GetNumberOfWalls > 0 Then

                STR_PROBLEM = ""

                If DS.Staging(1).S(SN).UseWallFRP = False Then

                    RibbonDrop_RES_FrictionMode2.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_Ignore.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_RES_FrictionMode2.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_Ignore.LargeImages.GetImage(RibbonGroupState.Normal))

                    STR_PROBLEM = "No friction"
                    If LangNumber = 1 Then STR_PROBLEM = "No attrito"

                Else

                    Select Case DS.Staging(1).S(SN).RESIST_KP_EQUATION_DFR
                        Case MOD_kp_Rankine_etc.KP_Coulomb_Theory.CAQUOT_1936

                            RibbonDrop_RES_FrictionMode2.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_Caquot.SmallImages.GetImage(RibbonGroupState.Normal))
                            RibbonDrop_RES_FrictionMode2.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_Caquot.LargeImages.GetImage(RibbonGroupState.Normal))
                            STR_PROBLEM = "Caquot"

                        Case MOD_kp_Rankine_etc.KP_Coulomb_Theory.LANCELLOTTA

                            RibbonDrop_RES_FrictionMode2.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_RED_D_Lancellotta.SmallImages.GetImage(RibbonGroupState.Normal))
                            RibbonDrop_RES_FrictionMode2.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_RED_D_Lancellotta.LargeImages.GetImage(RibbonGroupState.Normal))
                            STR_PROBLEM = "Lancellotta"
                        Case MOD_kp_Rankine_etc.KP_Coulomb_Theory.NAVFAC_DM72
                            ' For wall 2, the DM7.2, EC7 and EC7-Orr cases use separate icons from
                            ' wall 1. The other cases share wall 1's icons.
                            RibbonDrop_RES_FrictionMode2.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D2_DM72.SmallImages.GetImage(RibbonGroupState.Normal))
                            RibbonDrop_RES_FrictionMode2.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D2_DM72.LargeImages.GetImage(RibbonGroupState.Normal))
                            STR_PROBLEM = "NAVFAC DM7.2"
                        Case MOD_kp_Rankine_etc.KP_Coulomb_Theory.ORIGINAL_COULOMB
                            RibbonDrop_RES_FrictionMode2.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_Coulomb.SmallImages.GetImage(RibbonGroupState.Normal))
                            RibbonDrop_RES_FrictionMode2.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_Coulomb.LargeImages.GetImage(RibbonGroupState.Normal))
                            STR_PROBLEM = "Coulomb"
                        Case MOD_kp_Rankine_etc.KP_Coulomb_Theory.AS_IS_EC7
                            RibbonDrop_RES_FrictionMode2.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_EC72.SmallImages.GetImage(RibbonGroupState.Normal))
                            RibbonDrop_RES_FrictionMode2.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_EC72.LargeImages.GetImage(RibbonGroupState.Normal))
                            STR_PROBLEM = "EC7 Analytical"
                        Case MOD_kp_Rankine_etc.KP_Coulomb_Theory.EC7_Orr
                            RibbonDrop_RES_FrictionMode2.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_EC7_Orr2.SmallImages.GetImage(RibbonGroupState.Normal))
                            RibbonDrop_RES_FrictionMode2.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_EC7_Orr2.LargeImages.GetImage(RibbonGroupState.Normal))
                            STR_PROBLEM = "EC7-Orr"
                        Case MOD_kp_Rankine_etc.KP_Coulomb_Theory.ORIGINAL_COULOMB_DAS
                            RibbonDrop_RES_FrictionMode2.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_Coulomb.SmallImages.GetImage(RibbonGroupState.Normal))
                            RibbonDrop_RES_FrictionMode2.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_RES_D_Coulomb.LargeImages.GetImage(RibbonGroupState.Normal))
                            STR_PROBLEM = "Coulomb-Das"

                    End Select
                End If
                RibbonDrop_RES_FrictionMode2.Text = RibbonDrop_RES_FrictionMode2.Tag.ToString & " " & STR_PROBLEM

                TOG_KaC2.Pressed = DS.Staging(1).S(SN).UseWallKaC

                TOG_KpC2.Pressed = DS.Staging(1).S(SN).UseWallKpC
            End If
        Catch ex As Exception

        End Try

        ' The Boolean flags are assigned 1 and 0, which convert to True and False. By default, the
        ' wall delta is shown and the drive/resist friction drop-downs are hidden.
        Dim SHOWDRIVEDELTA As Boolean
        Dim SHOWWALL1DELTA As Boolean

        SHOWWALL1DELTA = 1
        SHOWDRIVEDELTA = 0

        ' Manual thrust mode 0 shows the friction drop-downs unless a global Ka/Kp method is in
        ' use. Mode 1 hides the wall delta instead. Auto thrust keeps the defaults.
        If ThrustModeAuto = False Then
            Select Case ThrustUserMode
                Case 0
                    SHOWDRIVEDELTA = 1
                    If Use_GlobalKaKpMethod = True Then SHOWDRIVEDELTA = 0
                    SPLT_THRUST.LargeImages.SetImage(RibbonGroupState.Normal, BTN_Thrust_Man0.LargeImages.GetImage(RibbonGroupState.Normal))
                    SPLT_THRUST.SmallImages.SetImage(RibbonGroupState.Normal, BTN_Thrust_Man0.SmallImages.GetImage(RibbonGroupState.Normal))

                    TOG_THRUST_USER.Pressed = True
                Case 1
                    SHOWWALL1DELTA = 0
                    SPLT_THRUST.LargeImages.SetImage(RibbonGroupState.Normal, BTN_Thrust_Man1.LargeImages.GetImage(RibbonGroupState.Normal))
                    SPLT_THRUST.SmallImages.SetImage(RibbonGroupState.Normal, BTN_Thrust_Man1.SmallImages.GetImage(RibbonGroupState.Normal))
                    TOG_THRUST_MANUAL.Pressed = True

            End Select
        Else
            SPLT_THRUST.LargeImages.SetImage(RibbonGroupState.Normal, BTN_ThrustAuto.LargeImages.GetImage(RibbonGroupState.Normal))
            SPLT_THRUST.SmallImages.SetImage(RibbonGroupState.Normal, BTN_ThrustAuto.SmallImages.GetImage(RibbonGroupState.Normal))
            TOG_THRUST_AUTO.Pressed = True
        End If

        ' These visibilities run after the wall friction block, so they override what that block
        ' set for the same controls.
        RibbonDrop_Wall1_D.Visible = SHOWWALL1DELTA
        RTXT_Wall1_D.Visible = SHOWWALL1DELTA
        Separator5.Visible = SHOWWALL1DELTA
        ' This toggle is always hidden here. Its pressed state is still written further down.
        TOG_UseActualKaKPinParatie.Visible = False
        RibbonDrop_Drive_FrictionMode.Visible = SHOWDRIVEDELTA
        RibbonDrop_RES_FrictionMode.Visible = SHOWDRIVEDELTA
        Label10.Visible = SHOWDRIVEDELTA
        Label15.Visible = SHOWDRIVEDELTA
        Separator63.Visible = SHOWDRIVEDELTA

        ' Wall 2's friction and delta controls follow the same two flags only when a right wall
        ' exists. Otherwise its friction drop-downs are hidden and its delta controls keep what
        ' the friction block set.
        If DS.UseRightWall Then

            RibbonDrop_Drive_FrictionMode2.Visible = SHOWDRIVEDELTA
            RibbonDrop_RES_FrictionMode2.Visible = SHOWDRIVEDELTA

            Separator4.Visible = SHOWWALL1DELTA
            RibbonDrop_Wall2_D.Visible = SHOWWALL1DELTA
            RTXT_Wall2_D.Visible = SHOWWALL1DELTA
        Else
            RibbonDrop_Drive_FrictionMode2.Visible = False
            RibbonDrop_RES_FrictionMode2.Visible = False
        End If

        Try
            STR_PROBLEM = ""

            ' Multi_DistributeF picks tributary distribution of support forces, and False picks
            ' the beam model for the caption and icon.
            If S.Multi_DistributeF = False Then
                RibbonDrop_SupportModel.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_SupportMode_Normal.SmallImages.GetImage(RibbonGroupState.Normal))

                RibbonDrop_SupportModel.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_SupportMode_Normal.LargeImages.GetImage(RibbonGroupState.Normal))
                STR_PROBLEM = "Beam"
            Else

                RibbonDrop_SupportModel.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_SupportMode_Trib.SmallImages.GetImage(RibbonGroupState.Normal))

                RibbonDrop_SupportModel.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_SupportMode_Trib.LargeImages.GetImage(RibbonGroupState.Normal))

                STR_PROBLEM = "Tributary"

            End If

            RibbonDrop_SupportModel.Text = RibbonDrop_SupportModel.Tag.ToString & " " & STR_PROBLEM
        Catch e As Exception

        End Try

        Try
            ' This second pass over the below-grade drop-down uses S rather than DS.Stages(SN).
            ' When S matches a case, it replaces the Tag-based caption and the small image set
            ' earlier and adds the large image.
            Select Case S.DriveType_PressuresBelowGrade
                Case DRIVE_TYP_BELOW_EXC.ACTIVE
                    RibbonDrop_DR_BelowSub.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_DR_Below_Ka.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_DR_BelowSub.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_DR_Below_Ka.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "Active"
                    If LangNumber = 1 Then STR_PROBLEM = "Attiva"
                Case DRIVE_TYP_BELOW_EXC.ZERO
                    RibbonDrop_DR_BelowSub.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_DR_Below_Zero.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_DR_BelowSub.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_DR_Below_Zero.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "Zero"
                    If LangNumber = 1 Then STR_PROBLEM = "Zero"
                Case DRIVE_TYP_BELOW_EXC.NORMAL
                    RibbonDrop_DR_BelowSub.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_DR_Below_Normal.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_DR_BelowSub.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_DR_Below_Normal.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "Normal"
                    If LangNumber = 1 Then STR_PROBLEM = "Normale"

                Case DRIVE_TYP_BELOW_EXC.USER_SLOPEandPRES
                    RibbonDrop_DR_BelowSub.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_DR_Below_UserSlopes.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_DR_BelowSub.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_DR_Below_UserSlopes.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "User pressure and slope"

                Case DRIVE_TYP_BELOW_EXC.NYC_DEP
                    RibbonDrop_DR_BelowSub.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, BTN_BelowExcNYCDEP.SmallImages.GetImage(RibbonGroupState.Normal))
                    RibbonDrop_DR_BelowSub.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, BTN_BelowExcNYCDEP.LargeImages.GetImage(RibbonGroupState.Normal))
                    STR_PROBLEM = "NYC DEP"

            End Select

            ' Here the Tag and the text are joined without a space, unlike most captions in this
            ' method.
            RibbonDrop_DR_BelowSub.Text = RibbonDrop_DR_BelowSub.Tag & STR_PROBLEM
        Catch ex As Exception

        End Try

        Try
            STR_PROBLEM = ""
            ' Free-earth is tested first, so it wins if both flags are set. With neither set, the
            ' caption is the Tag and a space.
            If S.FreeEarth Then
                RibbonDropDown_Cantilever.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_CANT_Free.SmallImages.GetImage(RibbonGroupState.Normal))
                RibbonDropDown_Cantilever.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_CANT_Free.LargeImages.GetImage(RibbonGroupState.Normal))
                STR_PROBLEM = "Free-earth"
                If LangNumber = 1 Then STR_PROBLEM = "Free-earth"
            ElseIf S.FixedEarth Then
                RibbonDropDown_Cantilever.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_CANT_Fixed.SmallImages.GetImage(RibbonGroupState.Normal))
                RibbonDropDown_Cantilever.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_CANT_Fixed.LargeImages.GetImage(RibbonGroupState.Normal))
                STR_PROBLEM = "Fixed-earth"
                If LangNumber = 1 Then STR_PROBLEM = "Fixed-earth"
            End If
            RibbonDropDown_Cantilever.Text = RibbonDropDown_Cantilever.Tag.ToString & " " & STR_PROBLEM
        Catch ex As Exception

        End Try

        ' Rowe's reduction, the deflection method and the shear limit come from S, while the four
        ' toggles after them read DS.
        TOG_UseRowesMethod.Pressed = S.UseRowesMomentReduction
        TOG_CANT_CALTRANS.Pressed = S.CALTRANS_Settings.UseCantileverDeflectionMethod

        TOG_LimitCantileverShear.Pressed = S.LimitCantileverShear
        TOG_UseActualKaKPinParatie.Pressed = DS.UseActualKpEquationsInParatie
        TOG_AdjustKoWithFR.Pressed = DS.Auto_SoikKo_Paratie
        TOG_AllowSlaveTension.Pressed = DS.OptionNoTension
        TOG_IgnoreHoopAction.Pressed = DS.IgnoreWallHoopAction

        ' The arching icon is picked from the yes or no menu item by
        ' S.ArchingSettingsNL.ConsiderArching.
        Dim bln As Boolean = S.ArchingSettingsNL.ConsiderArching

        If bln = False Then
            SPLT_NL_Arching.SmallImages.SetImage(RibbonGroupState.Normal, TOG_NL_ARCH_NO.SmallImages.GetImage(RibbonGroupState.Normal))
            SPLT_NL_Arching.LargeImages.SetImage(RibbonGroupState.Normal, TOG_NL_ARCH_NO.LargeImages.GetImage(RibbonGroupState.Normal))
        ElseIf bln = True Then
            SPLT_NL_Arching.SmallImages.SetImage(RibbonGroupState.Normal, TOG_NL_ARCH_YES.SmallImages.GetImage(RibbonGroupState.Normal))
            SPLT_NL_Arching.LargeImages.SetImage(RibbonGroupState.Normal, TOG_NL_ARCH_YES.LargeImages.GetImage(RibbonGroupState.Normal))
        End If
        TOG_Drive_Use3D.Pressed = S.Drive_Use3D
        TOG_3D_PassWedge.Pressed = S.RES_Use3D

        Try
            CHK_Paratie_CopyToDirectory.Checked = DS.CopyParatieDirectory

        Catch ex As Exception

        End Try

        ' These EndInit calls match the BeginInit calls at the start one for one and in the same
        ' order.
        RTXT_SurfaceEL_EL.EndInit()
        RTXT_SurfaceEL_Center.EndInit()
        RTXT_SurfaceEL_R.EndInit()
        RTXT_SurfaceEL_EL.EndInit()
        RTXT_SurfaceEL_Center.EndInit()
        RTXT_SurfaceEL_R.EndInit()
        RTXT_Water_Center.EndInit()
        RTXT_Water_Left.EndInit()
        RTXT_Water_Right.EndInit()

        ' The 1:1 zoom toggle mirrors the section's equal-scales setting.
        If DS.GlobalXY.SameScales Then
            TOG_Zoom1to1.Pressed = True
        Else
            TOG_Zoom1to1.Pressed = False
        End If
        ' The right-wall menu item is re-enabled on every update.
        MNU_UseRightWall.Enabled = True

        Try

            ' The table-position toggles are touched only in custom line mode, and positions 0 to
            ' 3 press one of four toggles.
            If DS.UseCustomLineMode Then

                Select Case DS.CustomSoilLineTablePosition
                    Case 0
                        TOG_CF_TAB_0.Pressed = True
                    Case 1
                        TOG_CF_TAB_1.Pressed = True
                    Case 2
                        TOG_CF_TAB_2.Pressed = True
                    Case 3
                        TOG_CF_TAB_3.Pressed = True
                End Select

            End If
        Catch ex As Exception

        End Try

        ' The axis elevation value is always loaded, but its field is shown only when the custom
        ' axis position is on.
        NUM_ResultAxesZ.Value = DS.CustomAxisElevationDifference

        TOG_CustomResultAxisPos.Pressed = DS.UseCustomResultAxisElevation

        NUM_ResultAxesZ.Visible = DS.UseCustomResultAxisElevation

        GRB_BatchOptions.Visible = Show_BatchOptions

        ' The slope ribbon, cost group and FEM analysis items follow the form-level permissions
        ' each time, in both directions.
        RibbonSlope.Enabled = EnableSlopeItems
        RibbonGroup58.Enabled = EnableCostItems

        RBTM_Analysis_FEM.Enabled = Enable_FEM
        RBTM_Analysis_FEM_LEM.Enabled = Enable_FEM

        ' The result tabs are examined for the same design section and clamped stage used
        ' throughout.
        Call ExamineResultTabItems(DS, SN)

        ' Wall conditions press one of three toggles for wall 1. Wall 2's toggles are touched only
        ' with a right wall.
        Select Case DS.Stages(SN).WallConditions
            Case WALL_CONDITION.GENERAL
                TOG_Wall1_General.Pressed = True
            Case WALL_CONDITION.TEMPORARY
                TOG_Wall1_Temporary.Pressed = True
            Case WALL_CONDITION.PERMANENT
                TOG_Wall1_Permanent.Pressed = True
        End Select

        If DS.UseRightWall And DS.GetNumberOfWalls > 0 Then

            Select Case DS.Staging(1).S(SN).WallConditions
                Case WALL_CONDITION.GENERAL
                    TOG_Wall2_General.Pressed = True
                Case WALL_CONDITION.TEMPORARY
                    TOG_Wall2_Temporary.Pressed = True
                Case WALL_CONDITION.PERMANENT
                    TOG_Wall2_Permanent.Pressed = True
            End Select
        End If

        ' Update partial consolidation
        TOG_PartialConsolidation.Pressed = DS.Staging(0).S(SN).PerformConsolidation

        ' The automatic-search drawing group and the manual slope drawing group are shown one at a
        ' time, following SlopeSR(0).AUTO_Use.
        RGROUP_DRAW_AUTO2.Visible = DS.SlopeSR(0).AUTO_Use
        Ribbon_SLP_Draw.Visible = Not DS.SlopeSR(0).AUTO_Use

        ' Update surface view options
        Select Case MOD_3D_Project.Project3D_Deep.SurfaceContourView
            Case 0
                TOG_SURFACEEL_DO_NOTSHOW.Pressed = True
            Case 1
                TOG_SURFACEEL_SHADED_CONTOURS.Pressed = True
            Case 2
                TOG_SURFACEEL_CONTOURS_ONLY.Pressed = True
            Case 3
                TOG_SURFACEEL_SHADES_CONTOURS.Pressed = True
        End Select
        ' Surface view settings come from the project-wide 3D data. Contour view 0 to 3 presses
        ' one of four toggles.
        TOG_SURFACEEL_POINTS.Pressed = MOD_3D_Project.Project3D_Deep.SurfaceViewPoints

        TOG_DS_ForceKaFactorAASHTO.Pressed = DS.UseActiveFactorBelowExcavation

        ' This helper runs after most controls are filled, so anything it changes sees the updated
        ' ribbon.
        Call updateDynamicPropertieS()

        ' The seismic check box is set again after updateDynamicPropertieS, so whatever that call
        ' did to it, it ends matching S.EQ_Use.
        CHK_UseSeismic.Checked = S.EQ_Use

        ' Displacement reset is read from wall 0's stage data. The two FEM 3D toggles read
        ' project-wide settings.
        TOG_FEM_RESET_DISPLACEMENTS.Pressed = DS.Staging(0).S(SN).FE_resetdisps
        TOG_FEMadjustWalers.Pressed = MOD_3D_Project.Project3D.FEM3D_AdjustWalerMomentsForShearDifferences
        TOG_FEM3D_VIEWMAXSCALES.Pressed = MOD_3D_Project.Project3D.FEM3D_modelproperties.ViewMaxScalesAllStages

        ' The slope options are loaded again with the same index as before: a negative index uses
        ' SlopeSR(0), and otherwise the stage's own assumption set.
        If UBOUND < 0 Then
            Call UpdateGUI_SlopeOptions(DS.SlopeSR(0))
        Else
            Call UpdateGUI_SlopeOptions(DS.SlopeStageAssumptions(UBOUND).SlopeSR)
        End If

        ' Only the two listed export types change the toggle. Other values leave it as it was.
        Select Case MOD_BIM_JSON_Export.ExportDeepEX3DtoJSONBIM.ExcavationExportType
            Case MOD_EXC_GSS_TYPE.DO_NOT_EXPORT_EXCAVATION
                TOG_BIM_ExportGroundSurfaceAsSLAB.Pressed = False
            Case MOD_EXC_GSS_TYPE.EXPORT_AS_GSS

                TOG_BIM_ExportGroundSurfaceAsSLAB.Pressed = True
        End Select

        ' The flag is lowered only after every control has been written, the last statement in the
        ' method.
        MyTabsAreUpdatingNow = False

    End Sub

End Class
End Namespace
