' Prepares the quick-calculation options dialog to show one option page, chosen by the form-level
' value OptionSelect1, and fills that page from the stored settings. Update_CalcForm first maps
' the page number to one of 21 visibility flags and decides whether the stage-range controls are
' forced or locked. It then shows only the flagged group box and moves every group onto the
' trapezoid group's location. Last, it copies values from the stage MyST and from
' Project3D.DesignSections(nDES) into the controls. It also reads the shared globals Project3D,
' LangNumber, SoilCodes and NL_ENGINE_PREFERENCE.
Imports DEEPEX2014.MOD_PARATIE
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_StageClass.Stage
Imports DEEPEX2014.MOD_MAIN
Imports MathNet.Numerics

Imports DeepEx.ModMain
Imports ZedGraph
Imports DEEPEX2014.MOD_PARATIE.Point
Imports System.Reflection.Emit
Imports DEEPEX2014.MOD_SoilCodes
Imports Networker
Imports System.Windows
Imports MathNet.Numerics.Integration
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double

Imports Elegant.Ui

Namespace DEEPEX2014
Partial Public Class FRM_QuickCalcOptions
    Inherits Form
    ''' <summary>
    ''' The option pages, as the OptionSelect numbers callers pass (6 settlement, 7/8 the PARATIE
    ''' pair, 19 basal, 25 adaptive drive pressure), in the order this form lists them.
    ''' </summary>
    Public Enum SECTION_OPTIONS
        Section_Option_TrapezoidPressureOptions = 0
        Section_Option_PeckFHWA = 1
        Section_Option_FHWA_HEXC = 2
        Section_Option_2StepPress = 3
        Section_Option_PassiveFS = 4
        Section_Option_User_EQ_Input = 5
        Section_Option_Settlement = 6
        Section_Option_Paratie_Coefficients = 7
        Section_Option_Paratie_Elastic = 8
        Section_Option_Statistical = 9
        Section_Option_Paratie_ActPass_Code = 10
        Section_Option_Paratie_Project_OPTIONS = 11
        Section_Option_Caquot_Reduction = 12
        Section_Option_Passive_Equation = 13
        Section_Option_User_EQ_Pressures = 14
        Section_Option_SLOPE_STABILITY_CODES = 15
        Section_Option_KPLimit = 16
        Section_Option_WedgeSettings = 17
        Section_Slope_Design_Approaches = 18
        Section_BasalFS_Option = 19
        Section_Option_FS_TOE = 21
        Section_Option_AdvancedNonLinear = 22
        Section_Option_SLOPE_STABILITY_LAYERLINES = 23
        Section_Option_NEGATIVE_MOMENTS = 24
        ''' <summary>
        ''' Listed after 24 but valued 20; OptionSelect1 is compared against the explicit values, so
        ''' the listing order has no effect.
        ''' </summary>
        Section_Option_OpenSees = 20
        Drive_Pressure_Adaptive = 25
        FHWA_PECK_CLAY = 26
    End Enum
    ' Pages the analysis-type button opens. Both open the Paratie page, the one page holding the
    ' mesh size (TXT_Delta); for spring sections the toe FS then comes from that analysis.
    Public Enum nCALC
        ''' <summary>
        ''' Both members equal 11, so a comparison against either one is true for both and cannot
        ''' tell the two analysis requests apart.
        ''' </summary>
        QCalc_DeltaMesh = SECTION_OPTIONS.Section_Option_Paratie_Project_OPTIONS
        QCalc_DeltaMesh_AndFS = SECTION_OPTIONS.Section_Option_Paratie_Project_OPTIONS
    End Enum
    ' The option pages by number (An = page n of SECTION_OPTIONS), as the OK handler selects them.
    Public Enum MenuItem
        ''' <summary>
        ''' An has the same number as SECTION_OPTIONS page n, so A20 is the OpenSees page even
        ''' though that member is declared out of order there.
        ''' </summary>
        A0 = 0
        A1 = 1
        A2 = 2
        A3 = 3
        A4 = 4
        A5 = 5
        A6 = 6
        A7 = 7
        A8 = 8
        A9 = 9
        A10 = 10
        A11 = 11
        A12 = 12
        A13 = 13
        A14 = 14
        A15 = 15
        A16 = 16
        A17 = 17
        A18 = 18
        A19 = 19
        A20 = 20
        A21 = 21
        A22 = 22
        A23 = 23
        A24 = 24
        A25 = 25
        A26 = 26
    End Enum

    ''' <summary>
    ''' nDES indexes Project3D.DesignSections and supplies the section-wide settings; MyST supplies
    ''' the stage-level values that fill most controls.
    ''' </summary>
    Private Sub Update_CalcForm(ByVal MyST As MOD_StageClass.Stage, ByVal nDES As Integer, ByVal MyN As Integer)
        ' Holds 21 flags, indexes 0 to 20; a flag number is a group-box slot, not a page number,
        ' so the Settlement page (6) raises flag 5 and Basal (19) raises flag 15.
        Dim DoVisibleOption(20) As Boolean
        Dim i As Integer
        Dim ToggleEnabled As Boolean = True
        Dim ToggleChecked As Boolean = False

        ' Clears every flag, so only the groups raised by the Select below end up visible and
        ' enabled.
        For i = 0 To DoVisibleOption.GetUpperBound(0)
            DoVisibleOption(i) = False
        Next

        ' ToggleChecked forces the all-stages radio button on; ToggleEnabled False later locks the
        ' stage-range controls and the box that holds them.
        Select Case OptionSelect1
            Case SECTION_OPTIONS.Section_Option_TrapezoidPressureOptions
                DoVisibleOption(0) = True
            Case SECTION_OPTIONS.Section_Option_PeckFHWA
                DoVisibleOption(1) = True
            ' Shares the Peck/FHWA group (flag 1) and also shows PAN_FHWA_HEXC; no other branch
            ' here changes that panel's visibility.
            Case SECTION_OPTIONS.Section_Option_FHWA_HEXC
                DoVisibleOption(1) = True
                PAN_FHWA_HEXC.Visible = True
            Case SECTION_OPTIONS.Section_Option_2StepPress
                DoVisibleOption(2) = True
            Case SECTION_OPTIONS.Section_Option_PassiveFS
                DoVisibleOption(3) = True
            Case SECTION_OPTIONS.Section_Option_User_EQ_Input
                DoVisibleOption(4) = True
            Case SECTION_OPTIONS.Section_Option_Settlement
                DoVisibleOption(5) = True
            ' Both PARATIE pages show the same pair of groups (flags 6 and 7), apply to all
            ' stages, and lock the stage choice.
            Case SECTION_OPTIONS.Section_Option_Paratie_Coefficients, SECTION_OPTIONS.Section_Option_Paratie_Elastic
                DoVisibleOption(6) = True
                DoVisibleOption(7) = True
                ToggleChecked = True
                DoVisibleOption(7) = True
                ToggleEnabled = False
            Case SECTION_OPTIONS.Section_Option_Statistical
                DoVisibleOption(8) = True
            Case SECTION_OPTIONS.Section_Option_Paratie_ActPass_Code
                DoVisibleOption(3) = True
            ' The disabled stage box stays disabled at the end, because ToggleEnabled is False for
            ' these two pages and the final step copies it into EfgGroupBox2.Enabled.
            Case SECTION_OPTIONS.Section_Option_Paratie_Project_OPTIONS, SECTION_OPTIONS.Section_Option_OpenSees
                EfgGroupBox2.Enabled = False
                ToggleEnabled = False
                RB_PrestAll.Checked = True
                DoVisibleOption(9) = True
            Case SECTION_OPTIONS.Section_Option_Caquot_Reduction
                DoVisibleOption(10) = True
            Case SECTION_OPTIONS.Section_Option_Passive_Equation
                DoVisibleOption(11) = True
            Case SECTION_OPTIONS.Section_Option_User_EQ_Pressures
                DoVisibleOption(4) = True
            Case SECTION_OPTIONS.Section_Option_SLOPE_STABILITY_CODES
                DoVisibleOption(12) = True
                ToggleChecked = True
            Case SECTION_OPTIONS.Section_Option_KPLimit
                DoVisibleOption(13) = True
            Case SECTION_OPTIONS.Section_Option_WedgeSettings
                DoVisibleOption(14) = True
                RB_PrestAll.Checked = True
            Case SECTION_OPTIONS.Section_Slope_Design_Approaches
                DoVisibleOption(12) = True
                ToggleChecked = True
                ' LangNumber 1 selects the Italian caption; any other value gets the English one.
                If LangNumber = 1 Then
                    EfgGroup13_SCODES.Text = "Approcci normativi"
                Else
                    EfgGroup13_SCODES.Text = "Slope stability Design Approach"
                End If

                ' Reuses the slope-code group (flag 12) with one code case forced: the "no code"
                ' choice and the stage from/to inputs are hidden, so only the all-stages choice is
                ' left.
                RB_Code_No.Visible = False
                RB_Code_OneCase.Checked = True
                RB_PrestFromTo.Visible = False
                RB_PrestThisStage.Visible = False
                TXT_Pr1.Visible = False
                TXT_Pr2.Visible = False
                Label17.Visible = False

            Case SECTION_OPTIONS.Section_BasalFS_Option
                DoVisibleOption(15) = True
            Case SECTION_OPTIONS.Section_Option_FS_TOE
                DoVisibleOption(16) = True
            Case SECTION_OPTIONS.Section_Option_AdvancedNonLinear
                DoVisibleOption(17) = True
                ToggleChecked = True
                ToggleEnabled = False
            Case SECTION_OPTIONS.Section_Option_SLOPE_STABILITY_LAYERLINES
                DoVisibleOption(18) = True
                ToggleChecked = True
                ToggleEnabled = False

                'Imposta layerlines 
                Try
                    ' An empty layer-line list is thrown on purpose, so it takes the same Catch
                    ' path as a bad soil index and leaves the combo disabled.
                    If Project3D.DesignSections(nDES).LayerLines.Count = 0 Then Throw New Exception
                    For i = 0 To Project3D.DesignSections(nDES).LayerLines.Count - 1
                        ' Each item reads "index: soil name", with the name looked up through the
                        ' layer line's Index into Project3D.Soils.
                        Me.CBX_LayerLines.Items.Add(CStr(i) + ": " + Project3D.Soils(Project3D.DesignSections(nDES).LayerLines(i).Index).Name)
                    Next
                    Me.CBX_LayerLines.Enabled = True
                    Me.CBX_LayerLines.SelectedIndex = 0
                Catch ex As Exception
                    Me.CBX_LayerLines.Enabled = False
                End Try

            Case SECTION_OPTIONS.Section_Option_NEGATIVE_MOMENTS
                DoVisibleOption(19) = True
            Case SECTION_OPTIONS.Drive_Pressure_Adaptive
                DoVisibleOption(20) = True
            Case SECTION_OPTIONS.FHWA_PECK_CLAY
                DoVisibleOption(1) = True

                TXT_KaTrapezoid2.Visible = False

        End Select

        ' OPZIONI PRESSIONE 
        If ToggleChecked Then RB_PrestAll.Checked = ToggleChecked

        ' 0 
        EfgGroup0_TrapezoidPressureOptions.Enabled = DoVisibleOption(0)
        ' Group 0 is the anchor: every later group is moved to its Location, so all pages share
        ' one spot and only the flagged one is visible there.
        EfgGroup0_TrapezoidPressureOptions.Visible = DoVisibleOption(0)

        ' 1
        EfgGroup1_PeckFHWA.Enabled = DoVisibleOption(1)
        EfgGroup1_PeckFHWA.Visible = DoVisibleOption(1)
        EfgGroup1_PeckFHWA.Location = EfgGroup0_TrapezoidPressureOptions.Location

        ' 2  
        EfgGroup3_TwoStepPress.Enabled = DoVisibleOption(2)
        EfgGroup3_TwoStepPress.Visible = DoVisibleOption(2)
        EfgGroup3_TwoStepPress.Location = EfgGroup0_TrapezoidPressureOptions.Location

        ' 3  
        EfgGroup4_PassiveFS.Enabled = DoVisibleOption(3)
        EfgGroup4_PassiveFS.Visible = DoVisibleOption(3)
        EfgGroup4_PassiveFS.Location = EfgGroup0_TrapezoidPressureOptions.Location

        ' 4    
        EfgGroup5_UserEQ.Enabled = DoVisibleOption(4)
        EfgGroup5_UserEQ.Visible = DoVisibleOption(4)
        EfgGroup5_UserEQ.Location = EfgGroup0_TrapezoidPressureOptions.Location

        ' 5 
        EfgGroup6_Settlement.Enabled = DoVisibleOption(5)
        EfgGroup6_Settlement.Visible = DoVisibleOption(5)
        EfgGroup6_Settlement.Location = EfgGroup0_TrapezoidPressureOptions.Location
        ' The settlement group sets the layout. The stage box goes 5 px below it, OK and Cancel go
        ' 5 px below that, and the form height is the Cancel bottom plus 50. For example, a group
        ' at Y 10 with height 300 puts the stage box at 315.
        If DoVisibleOption(5) Then
            EfgGroupBox2.Top = EfgGroup6_Settlement.Location.Y + EfgGroup6_Settlement.Height + 5
            Me.RBTN_OK_.Top = EfgGroupBox2.Top + EfgGroupBox2.Height + 5
            Me.RBTN_Cancel_.Top = Me.RBTN_OK_.Top
            Me.Height = Me.RBTN_Cancel_.Top + Me.RBTN_Cancel_.Height + 50
        End If

        ' 6   
        EfgGroup7_ElasticM.Enabled = DoVisibleOption(6)
        EfgGroup7_ElasticM.Visible = DoVisibleOption(6)

        ' 7 
        EfgGroup8_ParatieElastic.Enabled = DoVisibleOption(7)
        EfgGroup8_ParatieElastic.Visible = DoVisibleOption(7)
        ' Follows flag 6 only; the Select always raises flags 6 and 7 together, so the frame
        ' appears exactly when its two inner groups do.
        GRB_7_8.Visible = DoVisibleOption(6)
        GRB_7_8.Location = EfgGroup0_TrapezoidPressureOptions.Location

        ' 8 
        EfgGroup9_StatisticalOpt.Enabled = DoVisibleOption(8)
        EfgGroup9_StatisticalOpt.Visible = DoVisibleOption(8)
        EfgGroup9_StatisticalOpt.Location = EfgGroup0_TrapezoidPressureOptions.Location

        '9
        EfgGroup10_Paratie.Enabled = DoVisibleOption(9)
        EfgGroup10_Paratie.Visible = DoVisibleOption(9)
        EfgGroup10_Paratie.Location = EfgGroup0_TrapezoidPressureOptions.Location
        ' Adds the project length unit in parentheses to the mesh-size label on every call, for
        ' every page.
        LAB_Delta.Text = LAB_Delta.Text + " (" + Project3D.GeneralInfo.UnitL + ")"

        ' Only provisional: the last block sets this box's Enabled again from ToggleEnabled.
        EfgGroupBox2.Enabled = False


        ' On the Paratie page the stage box goes 10 px below the group and the buttons 10 px below
        ' the box; unlike the settlement case, the form height is left unchanged.
        If DoVisibleOption(9) Then
            EfgGroupBox2.Top = EfgGroup10_Paratie.Top + 10 + EfgGroup10_Paratie.Height
            Me.RBTN_OK_.Top = EfgGroupBox2.Top + EfgGroupBox2.Height + 10
            Me.RBTN_Cancel_.Top = Me.RBTN_OK_.Top
        End If

        '10
        EfgGroup11_Caquot.Enabled = DoVisibleOption(10)
        EfgGroup11_Caquot.Visible = DoVisibleOption(10)
        EfgGroup11_Caquot.Location = EfgGroup0_TrapezoidPressureOptions.Location

        '11
        EfgGroup12_Kp.Enabled = DoVisibleOption(11)
        EfgGroup12_Kp.Visible = DoVisibleOption(11)
        EfgGroup12_Kp.Location = EfgGroup0_TrapezoidPressureOptions.Location

        '12
        EfgGroup13_SCODES.Enabled = DoVisibleOption(12)
        EfgGroup13_SCODES.Visible = DoVisibleOption(12)
        EfgGroup13_SCODES.Location = EfgGroup0_TrapezoidPressureOptions.Location

        '13
        EFGgroup14_PassiveLimit.Enabled = DoVisibleOption(13)
        EFGgroup14_PassiveLimit.Visible = DoVisibleOption(13)
        EFGgroup14_PassiveLimit.Location = EfgGroup0_TrapezoidPressureOptions.Location

        '14
        GRB_15_Wedge.Enabled = DoVisibleOption(14)
        GRB_15_Wedge.Visible = DoVisibleOption(14)
        GRB_15_Wedge.Location = EfgGroup0_TrapezoidPressureOptions.Location

        '15
        Group_Basal.Enabled = DoVisibleOption(15)
        Group_Basal.Visible = DoVisibleOption(15)
        Group_Basal.Location = EfgGroup0_TrapezoidPressureOptions.Location

        '16
        GRB16_ToeFS.Enabled = DoVisibleOption(16)
        GRB16_ToeFS.Visible = DoVisibleOption(16)
        GRB16_ToeFS.Location = EfgGroup0_TrapezoidPressureOptions.Location

        '17
        GRB17_AdvancedNL.Enabled = DoVisibleOption(17)
        GRB17_AdvancedNL.Visible = DoVisibleOption(17)
        GRB17_AdvancedNL.Location = EfgGroup0_TrapezoidPressureOptions.Location

        '18
        GRB18.Enabled = DoVisibleOption(18)
        GRB18.Visible = DoVisibleOption(18)
        GRB18.Location = EfgGroup0_TrapezoidPressureOptions.Location

        '19
        GRB_19_NEG_MOMENTS.Enabled = DoVisibleOption(19)
        GRB_19_NEG_MOMENTS.Visible = DoVisibleOption(19)
        GRB_19_NEG_MOMENTS.Location = EfgGroup0_TrapezoidPressureOptions.Location

        ' STATS
        Me.TXT_STAT_nIter.Text = Project3D.DesignSections(nDES).STAT_nITER
        Me.TXT_Confidence.Text = Project3D.DesignSections(nDES).STAT_Confidence
        Me.CHK_STAT_AutoSTRConfidence.Checked = Project3D.DesignSections(nDES).STAT_AutoSTRconfidence


        ' PARATIE
        TXT_Paratie_Niter.Text = Project3D.DesignSections(nDES).PARATIE_Iterations
        TXT_Delta.Text = Project3D.DesignSections(nDES).PARATIE_Mesh

        CHK_ControlESP.Checked = Project3D.DesignSections(nDES).ControlESP

        'PARATIE NL TYPE
        CBX_NL_ANALYSIS_TYPE.SelectedIndex = Project3D.DesignSections(nDES).NL_ANALYSIS_TYPE

        TXT_WallBeam_NegativeMoment.Text = MyST.WallBeam_NegativeMomentPercent

        CHK_FHWA_UseFSrot.Checked = MyST.FHWA_UseRotationalFS_ForBasal
        CHK_FWHA_AddWaterToThrust.Checked = MyST.FHWA_UseWaterThrustInTrapezoid
        CHK_FHWA_MultWATER.Checked = MyST.FHWA_MultiplyWaterByKaMult

        ' Drive_PressureMethod codes 0, 1, 2, 4 and 5 disable the trapezoid Ka and triangle-height
        ' inputs, and 3 enables them. Codes 6 and 14 retitle the Peck/FHWA group, and any other
        ' code keeps the enabled state set in the designer.
        If MyST.Drive_PressureMethod = 0 Then
            TXT_KaTrapezoid.Enabled = False
            TXT_HtriangKa.Enabled = False
            TXT_HtriangBot.Enabled = False
        End If

        If MyST.Drive_PressureMethod = 1 Then
            TXT_KaTrapezoid.Enabled = False
            TXT_HtriangKa.Enabled = False
            TXT_HtriangBot.Enabled = False
        End If

        If MyST.Drive_PressureMethod = 3 Then
            TXT_KaTrapezoid.Enabled = True
            TXT_HtriangKa.Enabled = True
            TXT_HtriangBot.Enabled = True
        End If

        If MyST.Drive_PressureMethod = 5 Then
            TXT_KaTrapezoid.Enabled = False
            TXT_HtriangKa.Enabled = False
            TXT_HtriangBot.Enabled = False
        End If

        ' Method 2 alone also enables the clay m input and hides Label5 with the second Ka
        ' multiplier box.
        If MyST.Drive_PressureMethod = 2 Then
            TXT_KaTrapezoid.Enabled = False
            TXT_mClays.Enabled = True
            TXT_HtriangKa.Enabled = False
            TXT_HtriangBot.Enabled = False

            Label5.Visible = False
            TXT_KaTrapezoid2.Visible = False

        End If
        If MyST.Drive_PressureMethod = 4 Then
            TXT_KaTrapezoid.Enabled = False
            TXT_HtriangKa.Enabled = False
            TXT_HtriangBot.Enabled = False
        End If

        ' Method 6 turns the Peck/FHWA group into an FHWA page. It hides the triangle heights and
        ' the trapezoid checkbox, and loads the FHWA checkbox and breadth from
        ' Drive_KaTrap_UseHdefinition and Drive_TwoStep_RM1, the same fields method 3 shows in its
        ' own controls.
        If MyST.Drive_PressureMethod = 6 Then

            EfgGroup1_PeckFHWA.Text = "FHWA - Pressure Options"
            TXT_mClays.Enabled = True
            TXT_KaTrapezoid2.Enabled = True
            TXT_HtriangKa.Enabled = False
            TXT_HtriangBot.Enabled = False
            TXT_HtriangKa.Visible = False
            TXT_HtriangBot.Visible = False
            CHK_Drive_TrapSetPressure.Visible = False
            Label2.Visible = False
            Label3.Visible = False
            LAB_FHWAnote.Visible = True

            CHK_Drive_FHWASetPressure.Checked = MyST.Drive_KaTrap_UseHdefinition
            TXT_BtrapFHWA.Text = MyST.Drive_TwoStep_RM1


        End If


        ' Method 14 repeats method 6 but also hides the FHWA set-pressure checkbox and the breadth
        ' box, and disables the second Ka multiplier; the hidden controls are still filled.
        If MyST.Drive_PressureMethod = 14 Then ' AASHTO GSBTW2

            EfgGroup1_PeckFHWA.Text = "AASHTO GSBTW2 - Pressure Options"

            TXT_mClays.Enabled = True
            TXT_KaTrapezoid2.Enabled = False
            TXT_HtriangKa.Enabled = False
            TXT_HtriangBot.Enabled = False
            TXT_HtriangKa.Visible = False
            TXT_HtriangBot.Visible = False
            CHK_Drive_TrapSetPressure.Visible = False
            Label2.Visible = False
            Label3.Visible = False
            Label5.Visible = False
            LAB_FHWAnote.Visible = True
            CHK_Drive_FHWASetPressure.Visible = False

            CHK_Drive_FHWASetPressure.Checked = MyST.Drive_KaTrap_UseHdefinition
            TXT_BtrapFHWA.Text = MyST.Drive_TwoStep_RM1
            TXT_BtrapFHWA.Visible = False


        End If

        ' Both multiplier boxes show the same Drive_Ka_Mult; which one the user sees depends on
        ' the method branches above and on the FHWA_PECK_CLAY page.
        TXT_KaTrapezoid.Text = MyST.Drive_Ka_Mult
        TXT_KaTrapezoid2.Text = MyST.Drive_Ka_Mult

        TXT_mClays.Text = MyST.mClay
        TXT_HtriangKa.Text = MyST.Drive_Ka_Htri

        TXT_HtriangBot.Text = MyST.Drive_Ka_HtriBot
        TXT_Drive_TwoStep_RM1.Text = MyST.Drive_TwoStep_RM1
        TXT_Drive_TwoStep_RM2.Text = MyST.Drive_TwoStep_RM2

        Me.CHK_Use50PercentLimit.Checked = MyST.Use50PerCentLimitStiffProfiles

        ' Only the trapezoid method fills its own checkbox and breadth, from the same two fields
        ' the FHWA branches use.
        If MyST.Drive_PressureMethod = 3 Then
            CHK_Drive_TrapSetPressure.Checked = MyST.Drive_KaTrap_UseHdefinition
            TXT_Btrap.Text = MyST.Drive_TwoStep_RM1
        End If

        ' The adaptive controls are filled only for method 7. The combo indexes come straight from
        ' the stored integers, and the Ka/Ko ratio is loaded again for every method further down.
        If MyST.Drive_PressureMethod = 7 Then
            CBX_Adaptive_HMethod.SelectedIndex = MyST.Drive_AdaptiveApparent_HtriangType
            CBX_Apparent_Method.SelectedIndex = MyST.Drive_AdaptiveApparent_PressureMethod

            TXT_Adapt_Htop.Text = MyST.Drive_AdaptiveApparent_HsupTop
            TXT_Adapt_Hbot.Text = MyST.Drive_AdaptiveApparent_HsupBot
            TXT_Adapt_mKA.Text = MyST.Drive_AdaptiveApparent_mKa

            CHK_Adapt_UseSuPeck.Checked = MyST.Drive_AdaptiveApparent_UsePeckForSu

            TXT_DriveAdapt_mH2.Text = MyST.Drive_AdaptiveApparent_mHthrust

            TXT_RatKaKo.Text = MyST.Drive_KaKoRat

        End If

        ' RESISTING SIDE 
        If MyST.Resist_PressureMethod = 0 Then
        End If


        If MyST.Resist_PressureMethod = 0 Then
        End If


        ' Resisting method 2 shows the Ko multiplier and 3 shows the Kp divisor, so one input pair
        ' is visible at a time; other codes leave both as designed.
        If MyST.Resist_PressureMethod = 2 Then
            TXT_KoPass.Enabled = True
            TXT_KpDiv.Enabled = False
            TXT_KoPass.Visible = True
            TXT_KpDiv.Visible = False
            LAB_KoMult.Visible = True
            LAB_KpFS.Visible = False

            TXT_KoPass.Text = MyST.Resist_Ko_M
        End If

        If MyST.Resist_PressureMethod = 3 Then
            TXT_KoPass.Enabled = False
            TXT_KpDiv.Enabled = True
            TXT_KoPass.Visible = False
            TXT_KpDiv.Visible = True
            LAB_KoMult.Visible = False
            LAB_KpFS.Visible = True

            TXT_KpDiv.Text = MyST.Resist_KpDIV
        End If


        If MyST.FixedEarth Then
        End If

        If MyST.FreeEarth Then
        End If

        If MyST.Multi_Auto Then
        End If

        If MyST.Multi_Fixed Then
        End If

        If MyST.Mutli_PreviousDx Then
        End If

        If MyST.Multi_DistributeF Then
        End If

        'end of RESISTING SIDE 

        TXT_EQ_Ptop.Text = MyST.EQ_Utop
        TXT_EQ_Pbot.Text = MyST.EQ_Ubot
        TXT_EQ_Ztop.Text = MyST.EQ_Ztop
        TXT_EQ_Zbot.Text = MyST.EQ_Zbot
        TXT_EQ_Ru.Text = MyST.EQ_Ru

        ' A flag of 1 selects pervious and 0 impervious; any other value leaves both radio buttons
        ' in their designer state.
        If MyST.EQ_kFlag = 1 Then
            RB_EQ_Pervious.Checked = True
        ElseIf MyST.EQ_kFlag = 0 Then
            RB_EQ_Impervious.Checked = True
        End If

        ' The excess Ru and permeability inputs appear only for spring (elastoplastic) sections,
        ' and the group is retitled for that use.
        If OptionSelect1 = SECTION_OPTIONS.Section_Option_User_EQ_Input Then
            LAB_EQ_BEF2.Visible = Project3D.DesignSections(nDES).UseSprings
            LAB_EQ_ExcessRu.Visible = Project3D.DesignSections(nDES).UseSprings
            TXT_EQ_Ru.Visible = Project3D.DesignSections(nDES).UseSprings
            RB_EQ_Impervious.Visible = Project3D.DesignSections(nDES).UseSprings
            RB_EQ_Pervious.Visible = Project3D.DesignSections(nDES).UseSprings

            EfgGroup5_UserEQ.Text = "Elastoplastic Seismic Options"
            If LangNumber = 1 Then EfgGroup5_UserEQ.Text = "Opzioni Sismiche Elastoplastiche"
        End If

        If OptionSelect1 = SECTION_OPTIONS.Section_Option_Caquot_Reduction Then
            ' In RESIST_KP_EQUATION_DFR, code 2 marks the Caquot reduction; every other code
            ' clears the checkbox.
            If MyST.RESIST_KP_EQUATION_DFR = 2 Then
                CHK_KpCaquotEquation.Checked = True
            Else
                CHK_KpCaquotEquation.Checked = False
            End If
        End If

        If OptionSelect1 = SECTION_OPTIONS.Section_Option_Passive_Equation Then

            ' Without wall friction Rankine is always chosen. With friction, code 3 selects
            ' Lancelotta, 0 Coulomb and 1 Caquot, while code 2 matches but selects nothing.
            If MyST.UseWallFRP = False Then
                RB_Kp_Rankine.Checked = True
            Else

                Select Case MyST.RESIST_KP_EQUATION_DFR
                    Case 3
                        RB_Kp_Lancelotta.Checked = True
                    Case 2
                    Case 0
                        RB_Kp_Coulomb.Checked = True
                    Case 1
                        RB_KpCaquot.Checked = True
                End Select

            End If

        End If

        If OptionSelect1 = SECTION_OPTIONS.Section_Option_Paratie_Project_OPTIONS Then
            TXT_Delta.Text = Project3D.DesignSections(nDES).PARATIE_Mesh
            TXT_Paratie_Niter.Text = Project3D.DesignSections(nDES).PARATIE_Iterations
            CHK_SolveUntilStage.Checked = Project3D.DesignSections(nDES).OptionSolveUntilStage

            ' The stage count is used as an inclusive upper bound over Staging(0).S, so a count of
            ' 3 adds items 0 to 3. Any indexing or selection failure is swallowed, leaving the
            ' list as far as it got.
            Try
                Dim z As Integer = Project3D.DesignSections(nDES).GetNumberOfStages()
                For i = 0 To z
                    CBX_SolveUntilStage.Items.Add(CStr(i) + ": " + Project3D.DesignSections(nDES).Staging(0).S(i).Name)
                Next

                CBX_SolveUntilStage.SelectedIndex = Project3D.DesignSections(nDES).OptionSolveUntilStageNumber

            Catch ex As Exception

            End Try


            Try
                CHK_UserDrivingSide.Checked = Project3D.DesignSections(nDES).UserDrivingSide
                ' ProblemType is used as a combo index, first to copy the item's text and then to
                ' select it; a bad index is swallowed by the Catch.
                CBX_ProblemType.Text = CBX_ProblemType.Items(Project3D.DesignSections(nDES).ProblemType).ToString()
                CBX_ProblemType.SelectedIndex = Project3D.DesignSections(nDES).ProblemType

            Catch ex As Exception

            End Try

        End If


        If OptionSelect1 = SECTION_OPTIONS.Section_Option_SLOPE_STABILITY_CODES Then



            ' The code list comes from the global SoilCodes array in array order, so a stored
            ' SoilCode_Index counts positions in that array.
            Dim z As Integer = SoilCodes.GetUpperBound(0)
            For i = 0 To z
                CBX_SoilCode.Items.Add(SoilCodes(i).Name)
            Next


            ' Index 0 is selected first, then the stored index replaces it.
            CBX_SoilCode.SelectedIndex = 0

            CBX_SoilCode.SelectedIndex = MyST.SoilCode_Index
            CBX_SoilCodeCase.SelectedIndex = MyST.SoilCode_Case

            ' Multiple codes take precedence over one code, and one code over none, so only one
            ' radio button ends up set.
            If MyST.UseMultipleCodes Then
                RB_Code_Multi.Checked = True
            Else
                If MyST.SoilCode_Use Then
                    RB_Code_OneCase.Checked = True
                Else
                    RB_Code_No.Checked = True
                End If
            End If


        End If


        ' Design approaches are read from the section's first SlopeSR entry, not from MyST, and
        ' the multi-code choice is hidden.
        If OptionSelect1 = SECTION_OPTIONS.Section_Slope_Design_Approaches Then
            Dim z As Integer = SoilCodes.GetUpperBound(0)
            For i = 0 To z
                CBX_SoilCode.Items.Add(SoilCodes(i).Name)
            Next

            CBX_SoilCode.SelectedIndex = 0
            CBX_SoilCode.SelectedIndex = Project3D.DesignSections(nDES).SlopeSR(0).SoilCode_Index
            CBX_SoilCodeCase.SelectedIndex = Project3D.DesignSections(nDES).SlopeSR(0).SoilCode_Case
            RB_Code_Multi.Visible = False
        End If


        ' Filled for every page, like the statistics and PARATIE fields.
        CHK_UseActualKaKp.Checked = Project3D.DesignSections(nDES).UseActualKpEquationsInParatie

        If OptionSelect1 = SECTION_OPTIONS.Section_Option_KPLimit Then

            CHK_LimitPassive.Checked = MyST.UseMaxPassivePressure
            TXT_PassiveMaxPressure.Text = MyST.PassiveMaxPressure

        End If

        If OptionSelect1 = SECTION_OPTIONS.Section_Option_WedgeSettings Then

            CHK_ForceWedge.Checked = MyST.WedgeSettings.Wedge_ForcePAS
            CHK_Wedge_ACT.Checked = MyST.WedgeSettings.Wedge_ForceACT
            CHK_OptimizeWedge.Checked = MyST.WedgeSettings.UseWedgeOptimization

            TXT_WactMAX.Text = MyST.WedgeSettings.Wedge_ACTmax
            TXT_WactMIN.Text = MyST.WedgeSettings.Wedge_ACTmin

            TXT_WpassMax.Text = MyST.WedgeSettings.Wedge_PASmax
            TXT_WpassMIN.Text = MyST.WedgeSettings.Wedge_PASmin

        End If

        ' Each listed basal method checks its own box: 0 standard, 1 PrandtlCN, 2 circular, 3
        ' Prandtl. Boxes are never cleared here, so several can be checked at once.
        If OptionSelect1 = SECTION_OPTIONS.Section_BasalFS_Option Then

            CHK_BasalFS.Checked = MyST.Calculate_BasalFS

            For k As Integer = 0 To MyST.BasalFS_Methods.Count - 1

                Select Case MyST.BasalFS_Methods(k).BasalFS_equation
                    Case 0
                        CHK_BasalFS_Standard.Checked = True
                    Case 1
                        CHK_Basal_PrandtlCN.Checked = True
                    Case 3
                        CHK_Basal_Prandtl.Checked = True
                    Case 2
                        CHK_BasalFS_Circular.Checked = True
                End Select
            Next

            CHK_Clough.Checked = MyST.Clough_Calculate
            CBX_CIRC_SLOPE_METHOD.SelectedIndex = MyST.CircularFS_SlopeMethod
        End If

        ' The OpenSees page reuses the Paratie group but hides the mesh, iteration and stage
        ' controls, leaving only driving side and problem type.
        If OptionSelect1 = SECTION_OPTIONS.Section_Option_OpenSees Then

            EfgGroup10_Paratie.Text = "Select excavation sides"
            If LangNumber = 1 Then EfgGroup10_Paratie.Text = "Tipologia problema - Opzioni"

            TXT_Delta.Visible = False
            TXT_Paratie_Niter.Visible = False
            CHK_SolveUntilStage.Visible = False
            Label13.Visible = False
            Label17.Visible = False
            Label15.Visible = False
            LAB_Delta.Visible = False
            CHK_ControlESP.Visible = False
            CHK_UseActualKaKp.Visible = False
            CBX_SolveUntilStage.Visible = False

            Try
                CHK_UserDrivingSide.Checked = Project3D.DesignSections(nDES).UserDrivingSide
                CBX_ProblemType.Text = CBX_ProblemType.Items(Project3D.DesignSections(nDES).ProblemType).ToString()
                CBX_ProblemType.SelectedIndex = Project3D.DesignSections(nDES).ProblemType
            Catch ex As Exception

            End Try

        End If

        If OptionSelect1 = SECTION_OPTIONS.Section_Option_FS_TOE Then

            CHK_Toe_UseFSpass.Checked = MyST.Use_FS_PAS
            CHK_Toe_UseFSrot.Checked = MyST.Use_FS_ROT
            CHK_Toe_UseLength.Checked = MyST.Use_FS_Embed
            CBX_FS_ROT_WALL_OPTION.SelectedIndex = MyST.FS_ROT_WALL_CAPACITY_OPTION
            CBX_FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION.SelectedIndex = MyST.FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION
            TXT_FS_ROT_mRES_USER.Text = MyST.UserWallMCAP
            ' The label shows the project moment unit beside the user wall capacity input.
            LAB_M1.Text = Project3D.GeneralInfo.UnitM

        End If


        If OptionSelect1 = SECTION_OPTIONS.Section_Option_AdvancedNonLinear Then

            ' The checkbox shows OptionNoTension as stored, and the engine combo shows the global
            ' preference rather than a section value.
            CHK_AllowTension.Checked = Project3D.DesignSections(nDES).OptionNoTension
            CBX_NL_ENGINE.SelectedIndex = NL_ENGINE_PREFERENCE
        End If

        ' The adaptive group is not part of the shared layout block, so it is placed and sized
        ' here. The form is resized around it and made 25 px wider than the group.
        If OptionSelect1 = SECTION_OPTIONS.Drive_Pressure_Adaptive Then
            GRB_Drive_Adaptive.Enabled = DoVisibleOption(20)
            GRB_Drive_Adaptive.Visible = DoVisibleOption(20)
            GRB_Drive_Adaptive.Location = EfgGroup0_TrapezoidPressureOptions.Location

            EfgGroupBox2.Top = GRB_Drive_Adaptive.Location.Y + GRB_Drive_Adaptive.Height + 5
            Me.RBTN_OK_.Top = EfgGroupBox2.Top + EfgGroupBox2.Height + 5
            Me.RBTN_Cancel_.Top = Me.RBTN_OK_.Top
            Me.Height = Me.RBTN_Cancel_.Top + Me.RBTN_Cancel_.Height + 50
            Me.Width = GRB_Drive_Adaptive.Width + 25
        End If

        ' Loaded for every page, so this value is set even when method 7 did not run.
        TXT_RatKaKo.Text = MyST.Drive_KaKoRat

        CHK_SETTL_SpringClough.Checked = MyST.SETTL_Spring_Clough
        CHK_SupportsArePermanent.Checked = MyST.SETTL_SupportsArePermanent
        TXT_SETTL_nD.Text = MyST.SETTL_nD
        TXT_SETTL_DcminF.Text = MyST.SETTL_DcminF
        TXT_SETTL_DsF.Text = MyST.SETTL_DsF
        TXT_SETTL_iFP.Text = MyST.SETTL_iFP

        SETTL_RAT_CANT.Text = MyST.SETTL_RAT_CANT
        SETTL_RAT_SUP_INPLACE.Text = MyST.SETTL_RAT_SUP_INPLACE
        SETTL_RAT_SUP_REMOVED.Text = MyST.SETTL_RAT_SUP_REMOVED

        'STRIP METHOD
        CHK_STRIP_Paratie.Checked = MyST.STRIP_UseParatie
        ' Math.Max turns a negative stored approach into index 0; for example -1 selects the first
        ' item.
        CBX_DistributionApproach.SelectedIndex = Math.Max(Project3D.DesignSections(nDES).OptUseDistributionSurchargeApproachLEM, 0)

        TXT_STRIP_BETA.Text = MyST.STRIP_BETA

        TXT_mElastic.Text = MyST.mElasticLoads

        'RIGIDITA PARATIE
        Me.CHK_UseWallRigidity.Checked = MyST.UseElasticityRigidityEquations

        ' ToggleEnabled is False only on the PARATIE coefficient and elastic pages, the
        ' project-options and OpenSees pages, advanced nonlinear and layer lines. On those pages
        ' the stage-range controls and their box are locked, overriding the provisional disable
        ' above.
        RB_PrestAll.Enabled = ToggleEnabled
        RB_PrestFromTo.Enabled = ToggleEnabled
        TXT_Pr1.Enabled = ToggleEnabled
        TXT_Pr2.Enabled = ToggleEnabled
        EfgGroupBox2.Enabled = ToggleEnabled

        ' Filled for every page; the stored method number is used directly as the combo index.
        CBX_FHWA_PECK_SOFT_CLAY_GH.SelectedIndex = MyST.FHWA_PECK_SOFT_CLAY_METHOD

    End Sub

End Class
End Namespace
