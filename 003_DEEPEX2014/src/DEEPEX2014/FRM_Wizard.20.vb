' Reconfigures the wizard when the problem type changes, and handles the buttons that open editors
' for soils, borings, struts and hydraulic walers. ChangeProblemTypeParameters works in two
' passes. First, a Select on the incoming type sets local visibility flags, a layout code and a
' support index, and sometimes rewrites the type itself. Second, a Select on that layout code adds
' or removes tab pages, after which the flags are pushed onto panels. The editor handlers refill
' combo boxes from Project3D collections once a dialog reports success. Load and VisibleChanged
' set MOD_DeepSpeech.VoiceOffForForm while the form is open and clear it when the form is hidden.
Imports DEEPEX2014.Deep_Wizard.Wizard_Library
Imports MathNet.Numerics.Statistics.StreamingExtensions

Imports netDxf.Tables
Imports Clipper2Lib
Imports DeepEx2014.ModUtils
Imports DEEPEX2014.MOD_Wales3D


Namespace DEEPEX2014
Partial Public Class FRM_Wizard
    Inherits Form

    ''' <summary>
    ''' PTYPE is ByRef, so when cases 11, 17 and 18 rewrite it, the caller also sees the rewritten
    ''' type. The same rewritten value is stored in MyProblemType before the final per-type Select
    ''' reads it.
    ''' </summary>
    Private Sub ChangeProblemTypeParameters(ByRef PTYPE As Integer)
        ' AL drives GRB_SUPPORT_DIMENSIONS at the end. It starts True and is cleared only for the
        ' shaft, quay and retaining-wall cases.
        Dim AL As Boolean = True
        Dim ShowHwall2B As Boolean = True
        Dim NL As Boolean = False
        ' NWC picks the tab layout in the second Select: 0 half model, 1 right side, 2 circular
        ' shaft, 3 cantilever half model, 4 quay and retaining walls. Cases that never set it,
        ' such as 0, 12, 17 and 24, keep layout 0.
        Dim NWC As Integer = 0
        ' A value of -1 means the support combo is left alone. Any value of zero or more is
        ' written to CBX_Support near the end, and CBX_Index is then reset to its first item.
        Dim nStrutO As Integer = -1
        ' Each JGTV flag starts False and later sets one panel's visibility. JGTV1 and JGTV2 are
        ' reused after the panels are set, holding IsQuayWall for the quay-soil panel and the
        ' mooring group.
        Dim JGTV1 As Boolean
        Dim JGTV2 As Boolean
        Dim JGTV3 As Boolean
        Dim JGTV4 As Boolean
        Dim JGTV5 As Boolean
        Dim JGTV6 As Boolean
        Dim JGTV7 As Boolean
        Dim JGTV8 As Boolean
        Dim JGTV9 As Boolean
        Dim JGTV10 As Boolean
        Dim IsQuayWall As Boolean
        Dim JGTV12 As Boolean
        Dim JGTV13 As Boolean
        Dim JGTV14 As Boolean

        CBX_WallSections.Visible = True
        ' ST holds a Boolean and sets GRB_StrutOpt.Visible. Only the quay and retaining-wall cases
        ' set it to False.
        Dim ST As Object = True
        ' JGTV11 sets Panel6.Visible, and only the two MSE cases clear it.
        Dim JGTV11 As Boolean = True
        BTN_EDIT_3DPOINTS.Visible = False
        Dim JGTV15 As Boolean = False

        ' Both panels are made visible before the Select because only case 25 hides them; without
        ' this reset they would stay hidden after switching away from case 25.
        PAN_QUAY_L4_m4.Visible = True
        PAN_TIDAL_WATER_DIF.Visible = True

        Select Case PTYPE
            Case 0, 12, 13
                nStrutO = 0
                JGTV1 = True
                JGTV2 = True
                JGTV3 = True
                JGTV5 = True
                JGTV6 = True
            Case 24
                TXT_Angle.Text = ProblemType_TopDown

                nStrutO = 0
                JGTV1 = True
                JGTV2 = True
                JGTV3 = True
                JGTV5 = True
                JGTV6 = True
            ' The MSE precast-panel case rewrites PTYPE to its named constant. It sets NL, which
            ' shows the traffic panel, and shows the reinforcement-step panel instead of the
            ' block-offset panel.
            Case 18
                JGTV1 = False
                JGTV2 = False
                JGTV3 = True
                JGTV5 = False
                JGTV6 = False
                PTYPE = ProblemType_MSE_PrecastPanels
                JGTV7 = True
                JGTV11 = False
                PAN_MSE_R_STEP.Visible = True
                PAN_MSE_BLOCK_OFF.Visible = False
                NL = True
            Case 17
                JGTV1 = False
                JGTV2 = False
                JGTV3 = True
                JGTV5 = False
                JGTV6 = False
                PTYPE = ProblemType_MSE_BlockWall
                JGTV7 = True
                JGTV11 = False
                ' The starting MSE block dimensions depend on whether the length unit label reads
                ' "m". Metric gets 1, 1 and 0.5 for panel height, spacing and embedment; other
                ' units get 3, 3 and 2.
                If LAB_L1.Text = "m" Then
                    TXT_MSE_PanelH.Text = 1
                    TXT_MSE_R_SPACE.Text = 1
                    TXT_MSE_Embed.Text = 0.5
                    TXT_MSE_BlockOffset.Text = ProblemType_TopDown
                    TXT_MSE_BlockWidth.Text = 1
                Else
                    TXT_MSE_PanelH.Text = 3
                    TXT_MSE_R_SPACE.Text = 3
                    TXT_MSE_Embed.Text = 2
                    TXT_MSE_BlockOffset.Text = 3
                    TXT_MSE_BlockWidth.Text = 3
                End If

                PAN_MSE_R_STEP.Visible = False
                PAN_MSE_BLOCK_OFF.Visible = True

            Case 1
                NWC = 1
                nStrutO = 0
                JGTV1 = True
                JGTV2 = True
                JGTV3 = True
                JGTV5 = True
                JGTV6 = True
            Case 2, 20
                NWC = 1
                nStrutO = 1
                JGTV2 = True
                JGTV6 = True
            Case 21
                NWC = 1
                nStrutO = 1
                JGTV2 = True
                JGTV6 = True
                JGTV7 = True
                ShowHwall2B = False
                ' Cases 21 and 22 set the classical method and beam-support choices. Checking
                ' RB_Q_doNotUse turns off the surcharge, and its handler also clears the surcharge
                ' picture.
                CBX_Classical.SelectedIndex = ProblemType_SegmentedUnderpin
                CBX_LEM_BeamSupportAnalysis.SelectedIndex = 0
                RB_Q_doNotUse.Checked = True
            Case 22
                NWC = 1
                nStrutO = 1
                JGTV2 = True
                JGTV6 = True
                JGTV7 = True
                ShowHwall2B = False
                CBX_Classical.SelectedIndex = ProblemType_SegmentedUnderpin
                CBX_LEM_BeamSupportAnalysis.SelectedIndex = 0
                RB_Q_doNotUse.Checked = True

                ' Case 22 repeats case 21 and additionally shows the hydraulic waler panel, the B2
                ' panel and the splay setup group.
                JGTV10 = True
                JGTV2 = True
                JGTV6 = True
                JGTV9 = True
                JGTV15 = True


            Case 3
                NWC = 0
                nStrutO = 2
                JGTV1 = True
                JGTV2 = True
                JGTV6 = True
                JGTV4 = True
            Case 4
                NWC = 0
                nStrutO = 2
                JGTV1 = True
                JGTV2 = True
                JGTV6 = True
                JGTV4 = True
            Case 5
                NWC = 1
                nStrutO = 0
                JGTV2 = True
                JGTV6 = True
                JGTV7 = True
                JGTV8 = True
            Case 6
                NWC = 1
                nStrutO = 0
                JGTV2 = True
                JGTV6 = True
            Case 7
                NWC = 0
                nStrutO = 6
                JGTV6 = True
                JGTV9 = True
                JGTV10 = True
            Case 8
                NWC = 1
                nStrutO = 1
                JGTV10 = True
                JGTV2 = True
                JGTV6 = True
                JGTV9 = True
                JGTV15 = True
            Case 9
                NWC = 2
                nStrutO = 0
                AL = False
                ' The text is converted to Double implicitly. The width is replaced only while it
                ' still holds 100 (unit system 1) or 25, so any other value the user typed is
                ' kept.
                Dim BW As Double = TXT_B.Text
                If Project3D.GeneralInfo.UnitSystem = 1 Then
                    If BW = 100 Then
                        TXT_B.Text = ProblemType_3D_ArbitaryPerimeter
                    End If
                Else
                    If BW = 25 Then
                        TXT_B.Text = 7
                    End If
                End If
            Case 10
                NWC = 1
                nStrutO = 3
                JGTV2 = True
                JGTV6 = True
            Case 11
                ' Case 11 is stored as type 0 but receives layout 3: half model, cantilever, no
                ' shaft tab.
                NWC = 3
                PTYPE = 0
            Case 14, 19
                NWC = 4
                AL = False
                ' Quay-wall cases put the groundwater level at 0. They choose the top elevation
                ' from the unit label and later hide the classical methods group.
                IsQuayWall = True
                TXT_GWT.Text = 0
                If LAB_L1.Text = "m" Then
                    TXT_Top.Text = 2.5
                Else
                    TXT_Top.Text = ProblemType_TopDown
                End If
                JGTV12 = True
                ST = False
            Case 25
                NWC = 4
                AL = False
                IsQuayWall = True
                TXT_GWT.Text = 0
                If LAB_L1.Text = "m" Then
                    TXT_Top.Text = ProblemType_TopDown
                    ' In metric, case 25 puts the initial and base ground elevations at -10; other
                    ' units use -30.
                    TXT_InitialGroundEL.Text = -10
                    TXT_BASE_GROUND_EL.Text = -10
                Else
                    TXT_Top.Text = ProblemType_QuayWallSegmental
                    TXT_InitialGroundEL.Text = -30
                    TXT_BASE_GROUND_EL.Text = -30

                End If
                TXT_GWT.Text = 0

                JGTV12 = True
                ST = False
                ' Case 25 hides these two panels, which were made visible before the Select.
                PAN_QUAY_L4_m4.Visible = False
                PAN_TIDAL_WATER_DIF.Visible = False
                RB_Q_doNotUse.Checked = True

            Case 15
                NWC = 4
                AL = False
                IsQuayWall = True
                TXT_GWT.Text = 0
                If LAB_L1.Text = "m" Then
                    TXT_Top.Text = 2.5
                Else
                    TXT_Top.Text = ProblemType_TopDown
                End If
                JGTV12 = True
                JGTV13 = True
                ST = False
            Case 16
                NWC = 4
                AL = False
                IsQuayWall = True
                TXT_GWT.Text = 0
                If LAB_L1.Text = "m" Then
                    TXT_Top.Text = 2.5
                Else
                    TXT_Top.Text = ProblemType_TopDown
                End If
                JGTV12 = True
                JGTV13 = True
                JGTV14 = True
                ST = False
            Case 23
                NWC = 4
                AL = False
                ' Case 23 is not a quay wall, but JGTV12 still shows the retaining-wall panel and
                ' triggers the section drawing at the end.
                IsQuayWall = False
                Dim iR As Integer

                ' The section combo is filled from Project3D.RT_WallSections only the first time,
                ' while it is still empty. Later calls keep the user's selection.
                If CBX_RT_WALL.Items.Count = 0 Then
                    For K As Integer = 0 To Project3D.RT_WallSections.Count - 1
                        CBX_RT_WALL.Items.Add(Project3D.RT_WallSections(K).Name)
                    Next
                    CBX_RT_WALL.SelectedIndex = 0
                End If
                iR = CBX_RT_WALL.SelectedIndex
                ' The wall dimensions come from the selected section. D = H - Tt and B =
                ' Round(H*4); for example, H = 5 and Tt = 0.6 give D = 4.4 and B = 20.
                TXT_Hwall.Text = Project3D.RT_WallSections(iR).H
                TXT_D.Text = Project3D.RT_WallSections(iR).H - Project3D.RT_WallSections(iR).Tt
                TXT_B.Text = Math.Round(Project3D.RT_WallSections(iR).H * 4, 0)
                JGTV12 = True
                ST = False
                RB_Cantilever.Checked = True
                If TBC_Wizard.TabPages.Contains(TabPage4) Then
                    TBC_Wizard.TabPages.Remove(TabPage4)
                End If

        End Select

        If IsQuayWall Then
            GRB_ClassicalMethods.Visible = False
        End If
        If PTYPE = ProblemType_3D_ArbitaryPerimeter Then

            BTN_EDIT_3DPOINTS.Visible = True
        End If


        PAN_MSE_TRAFFIC.Visible = NL
        ' This second Select sets the tab layout. Here PTYPE already holds any rewritten value,
        ' which matters for the MSE check below.
        Select Case NWC
            Case 0
                CHK_ModelHalf.Checked = True
                EnableCircularShaftItems(False)

                If TBC_Wizard.TabPages.Contains(TabPage3) Then
                    TBC_Wizard.TabPages.Remove(TabPage3)
                End If
                ' An MSE block wall drops TabPage6. Every other layout-0 type makes sure TabPage6
                ' is present.
                If PTYPE = ProblemType_MSE_BlockWall Then
                    If TBC_Wizard.TabPages.Contains(TabPage6) Then
                        TBC_Wizard.TabPages.Remove(TabPage6)
                    End If
                Else
                    If Not TBC_Wizard.TabPages.Contains(TabPage6) Then
                        TBC_Wizard.TabPages.Add(TabPage6)
                    End If
                End If
            Case 1
                CHK_UseRight.Checked = True
                EnableCircularShaftItems(False)


                If TBC_Wizard.TabPages.Contains(TabPage3) Then
                    TBC_Wizard.TabPages.Remove(TabPage3)
                End If
                ' Type 5 drops TabPage4. Otherwise, if TabPage4 is missing, the tabs are rebuilt
                ' from scratch, because TabPages.Add only appends and cannot restore the fixed
                ' page order.
                If PTYPE = 5 Then
                    If TBC_Wizard.TabPages.Contains(TabPage4) Then
                        TBC_Wizard.TabPages.Remove(TabPage4)
                    End If
                Else
                    If Not TBC_Wizard.TabPages.Contains(TabPage4) Then
                        TBC_Wizard.TabPages.Clear()
                        TBC_Wizard.TabPages.Add(TabPage1)
                        TBC_Wizard.TabPages.Add(TabPage2)
                        TBC_Wizard.TabPages.Add(TabPageSoils)
                        If Not TBC_Wizard.TabPages.Contains(TabPage6) Then
                            TBC_Wizard.TabPages.Add(TabPage6)
                        End If
                        TBC_Wizard.TabPages.Add(TabPage4)
                        TBC_Wizard.TabPages.Add(TabPage5)
                        TBC_Wizard.TabPages.Add(TabPage7)
                        TBC_Wizard.SelectedTab = TabPage2

                    End If
                End If

            ' The circular shaft rebuild inserts TabPage3 before TabPage4. It only runs when the
            ' shaft tab is missing, so an existing tab order is left alone.
            Case 2 'CIRCULAR SHAFT
                RB_CircularShaft.Checked = True
                EnableCircularShaftItems(True)
                If Not TBC_Wizard.TabPages.Contains(TabPage3) Then
                    TBC_Wizard.TabPages.Clear()
                    TBC_Wizard.TabPages.Add(TabPage1)
                    TBC_Wizard.TabPages.Add(TabPage2)
                    TBC_Wizard.TabPages.Add(TabPageSoils)
                    If Not TBC_Wizard.TabPages.Contains(TabPage6) Then
                        TBC_Wizard.TabPages.Add(TabPage6)
                    End If
                    TBC_Wizard.TabPages.Add(TabPage3)
                    TBC_Wizard.TabPages.Add(TabPage4)
                    TBC_Wizard.TabPages.Add(TabPage5)
                    TBC_Wizard.TabPages.Add(TabPage7)
                    TBC_Wizard.SelectedTab = TabPage2
                End If
            Case 3
                CHK_ModelHalf.Checked = True
                RB_Cantilever.Checked = True
                EnableCircularShaftItems(False)
                If TBC_Wizard.TabPages.Contains(TabPage3) Then
                    TBC_Wizard.TabPages.Remove(TabPage3)
                End If
                If Not TBC_Wizard.TabPages.Contains(TabPage6) Then
                    TBC_Wizard.TabPages.Add(TabPage6)
                End If

            ' Quay and retaining walls have neither the shaft tab nor TabPage4, but always have
            ' TabPage6.
            Case 4
                If TBC_Wizard.TabPages.Contains(TabPage3) Then
                    TBC_Wizard.TabPages.Remove(TabPage3)
                End If
                If TBC_Wizard.TabPages.Contains(TabPage4) Then
                    TBC_Wizard.TabPages.Remove(TabPage4)
                End If
                If Not TBC_Wizard.TabPages.Contains(TabPage6) Then
                    TBC_Wizard.TabPages.Add(TabPage6)
                End If

        End Select

        ' The stored type is read by the Select below and by other wizard code. For cases 11, 17
        ' and 18 it differs from the number the caller passed in.
        MyProblemType = PTYPE

        ' A support index of zero or more (0, 1, 2, 3 or 6 here) selects the support type, and the
        ' section index returns to the first entry.
        If nStrutO >= 0 Then
            CBX_Support.SelectedIndex = nStrutO
            CBX_Index.SelectedIndex = 0
        End If
        ' The local flags are pushed onto the panels in one block. Flags that no case set stay
        ' False and hide their panels.
        PAN_HYD_WALERS.Visible = JGTV10
        GRB_SUPPORT_DIMENSIONS.Visible = AL
        GRB_Angles.Visible = JGTV1
        PAN_HORIZONTAL_SPACING.Visible = JGTV2
        PAN_LFIX.Visible = JGTV3
        CHK_RakersToSamePoint.Visible = JGTV4
        GRB_FREE_LENGTH.Visible = JGTV5
        GRB_SUP_SECTIONS.Visible = JGTV6
        PAN_Hwall2.Visible = JGTV7
        PAN_TIEROD_ELEV.Visible = JGTV8
        PAN_B2.Visible = JGTV9
        PAN_BLOCKS.Visible = JGTV13
        PAN_GRV_TOP.Visible = JGTV14
        Panel6.Visible = JGTV11
        GRB_SPLAY_SETUP.Visible = JGTV15
        PAN_SUP_STAGES.Enabled = True
        RB_TIERED.Visible = False
        ' Panel8 is shown only when the build is not limited to quay walls or MSE walls. This
        ' method never hides it.
        If Not VersionIsQuayWallOnly And Not VersionIsMSEWALLOnly Then
            Panel8.Visible = True
        End If
        PAN_QUAY_EMB1.Visible = True
        ' From here on, JGTV1 and JGTV2 mean "quay wall". Case 25 below clears them again.
        JGTV1 = IsQuayWall
        JGTV2 = IsQuayWall
        BTN_EditBreakwater.Visible = False
        ' These final adjustments go by the stored type. Segmented, MSE, top-down and tiered types
        ' disable the support-stage panel and hide EFG_SUP2.
        Select Case MyProblemType
            Case 12
                RB_SegmentedWall.Checked = True
                PAN_SUP_STAGES.Enabled = False
                EFG_SUP2.Visible = False
                RB_SegmentedWall.Checked = True
            Case 18
                RB_SegmentedWall.Checked = False
                PAN_SUP_STAGES.Enabled = False
                EFG_SUP2.Visible = False
                RB_MSE_Opts.Checked = True
            Case 24
                RB_SegmentedWall.Checked = True
                PAN_SUP_STAGES.Enabled = False
                EFG_SUP2.Visible = False
                RB_SegmentedWall.Checked = True
                CHK_UseSoilNails.Checked = True
            ' The MSE types clear the segmented option and select the MSE options button instead.
            Case 17
                RB_SegmentedWall.Checked = False
                PAN_SUP_STAGES.Enabled = False
                EFG_SUP2.Visible = False
                RB_MSE_Opts.Checked = True
            Case 13
                RB_TIERED.Checked = True
                RB_TIERED.Visible = True
                PAN_SUP_STAGES.Enabled = False
                EFG_SUP2.Visible = False


            ' Case 19 hides the first quay embedment panel and writes L4 according to the project
            ' unit system.
            Case 19

                PAN_QUAY_EMB1.Visible = False
                Select Case Project3D.GeneralInfo.UnitSystem
                    Case 1
                        TXT_L4.Text = ProblemType_TopDown
                    Case Else
                        TXT_L4.Text = 3
                End Select

            Case 25
                PAN_QUAY_EMB1.Visible = False
                Select Case Project3D.GeneralInfo.UnitSystem
                    Case 1
                        TXT_L4.Text = ProblemType_TopDown
                    Case Else
                        TXT_L4.Text = 3
                End Select

                ' For case 25, clearing JGTV1 and JGTV2 hides the quay soil panel and the mooring
                ' loads. Panel6 is hidden and the breakwater editor button is shown.
                JGTV1 = False


                Panel6.Visible = False
                BTN_EditBreakwater.Visible = True
                JGTV2 = False


        End Select


        GRB_StrutOpt.Visible = ST
        PAN_QUAY.Visible = IsQuayWall
        PAN_RT_WALL.Visible = JGTV12
        PAN_QUAY_SOILS.Visible = JGTV1
        CBX_WallSections.Visible = Not JGTV12
        PAN_Hwall2B.Visible = ShowHwall2B
        GRB_Mooring_Loads.Visible = JGTV2

        ' The wall section preview is redrawn only for quay walls and retaining-wall sections.
        If IsQuayWall Or JGTV12 Then
            DrawWallSec()
        End If

    End Sub

    Private Sub BTN_EDIT_SOIL_TYPES_Click(sender As Object, e As EventArgs) Handles BTN_EDIT_SOIL_TYPES.Click
        ' Opens the soil data dialog modally for the current design section.
        Dim frm_SoilData As SoilData = New SoilData(nDesignSection, 0, False)
        frm_SoilData.ShowDialog()

    End Sub

    Private Sub BTN_BORINGS_Click(sender As Object, e As EventArgs) Handles BTN_BORINGS.Click
        Dim MSG As String
        Dim iB As Integer = 1
        ' Borings are indexed from 1. A combo with no selection gives 0, which Math.Max raises to
        ' boring 1.
        iB = CBX_Borings.SelectedIndex + 1
        iB = Math.Max(iB, 1)
        Dim nDS As Integer = nDesignSection
        ' TXT_Top is converted to Double implicitly and becomes the layer top elevation for a
        ' single-layer boring.
        Dim BE As Double = TXT_Top.Text
        Dim LD As LayerData

        ' In the Italian prompt branch, both the elevation reset and the layer editor run only
        ' after a Yes answer.
        If LangNumber = 1 Then
            MSG = "Si desidera aggiornare la stratigrafia?"
            If MsgBox(MSG, MsgBoxStyle.YesNo, MyProgName & ":  Avviso") = MsgBoxResult.Yes Then
                ' Only a boring with exactly one layer has that layer's elevation set to the wall
                ' top. Multi-layer borings keep their elevations.
                If Project3D.Borings.Item(iB).Nlayers = 1 Then Project3D.Borings.Item(iB).MyLayers(1).EL = BE
                LD = New LayerData(iB, nDS, True, True)
                If LD.GetVals Then
                    Update_BoringListElegant(CBX_Borings, Project3D.Borings)
                    CBX_Borings.SelectedIndex = 0
                End If
            End If

        Else

            ' In this branch, only the single-layer elevation reset depends on the answer. The
            ' layer editor opens after either answer.
            MSG = "Would you like to readjust the soil layer elevations?"
            If MsgBox(MSG, MsgBoxStyle.YesNo, "Option: Adjust Boring?") = MsgBoxResult.Yes Then


                If Project3D.Borings.Item(iB).Nlayers = 1 Then Project3D.Borings.Item(iB).MyLayers(1).EL = BE
            End If
            LD = New LayerData(iB, nDS, True, True)
            ' After the layer editor reports success, the boring list is refreshed and the first
            ' boring is selected.
            If LD.GetVals Then
                Update_BoringListElegant(CBX_Borings, Project3D.Borings)
                CBX_Borings.SelectedIndex = 0
            End If

        End If



        ' Soil lists are refreshed on every path, including when the user declines.
        UpdateAllSoilsLists()


    End Sub

    Private Sub CBX_StrutType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_StrutType.SelectedIndexChanged
        ' Changing the strut type refills CBX_Index with that type's sections and passes in the
        ' current index.
        UpdateStrutSections(CBX_StrutType.SelectedIndex, CBX_Index, CBX_Index.SelectedIndex)
    End Sub


    Private Sub RB_Q_doNotUse_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Q_doNotUse.CheckedChanged
        If RB_Q_doNotUse.Checked = True Then
            ' Only the picture is cleared when surcharge is switched off. Checking another option
            ' does not restore it here.
            PBX_Surcharge.Image = Nothing
        End If
    End Sub
    Private Sub CBX_DistributionApproach_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DistributionApproach.SelectedIndexChanged
        Dim UseStripBeta As Boolean = False
        ' Distribution approaches 1 and 2 use the strip beta input. The picture is taken from
        ' IMGL_SUR at the same index as the selected approach.
        Select Case CBX_DistributionApproach.SelectedIndex
            Case 1
                UseStripBeta = True
            Case 2
                UseStripBeta = True
        End Select

        PAN_STRIP_BETA.Visible = UseStripBeta
        PBX_SUR_MODEL.Image = IMGL_SUR.Images.Item(CBX_DistributionApproach.SelectedIndex)

    End Sub
    Private Sub BTN_EditHYDwale_Click(sender As Object, e As EventArgs) Handles BTN_EditHYDwale.Click
        Dim iM As Integer = 0
        Dim FH As FRM_HydraulicWaler = New FRM_HydraulicWaler(iM)
        ' Only when the waler dialog reports success is its selection stored in nHYDselect and
        ' Project3D.WaleSegments regenerated.
        If FH.GetValues Then

            nHYDselect = FH.nSelected
            Dim A As WaleSegment = New WaleSegment(False, Nothing)
            A.AutoGenerateHYDwale(Project3D.WaleSegments, Project3D)



        End If

    End Sub

    Private Sub BTN_EditSTR_Click(sender As Object, e As EventArgs) Handles BTN_EditSTR.Click
        Dim NN As Integer = CBX_Index.SelectedIndex
        Dim a As Integer
        Dim b As Integer

        ' Strut type 0 edits the Project3D.Struts array, type 1 the hydraulic strut list and type
        ' 2 the timber sections. Each case refills CBX_Index the same way.
        Select Case CBX_StrutType.SelectedIndex

            Case 1
                ' The index is clamped to the last hydraulic strut, so the editor opens on an
                ' existing entry.
                NN = Math.Min(NN, Project3D.HydraulicStruts.Count - 1)
                Dim FS As FRM_HydraulicStruts = New FRM_HydraulicStruts(NN)
                If FS.GetVals Then
                    CBX_Index.Items.Clear()
                    b = Project3D.HydraulicStruts.Count - 1
                    For a = 0 To b
                        CBX_Index.Items.Add(Project3D.HydraulicStruts.Item(a).Name)
                    Next
                    ' The editor may have removed entries. The old selection is kept if it is
                    ' still within the new count; otherwise the first entry is selected.
                    If NN <= b Then
                        CBX_Index.SelectedIndex = NN
                    Else
                        CBX_Index.SelectedIndex = 0
                    End If
                End If
            Case 0

                ' Project3D.Struts is an array, so its last index comes from GetUpperBound(0)
                ' rather than Count.
                NN = Math.Min(NN, Project3D.Struts.GetUpperBound(0))
                Dim FS As FRM_Struts = New FRM_Struts(NN, False)

                If FS.GetValues Then
                    CBX_Index.Items.Clear()
                    b = Project3D.Struts.GetUpperBound(0)
                    For a = 0 To b
                        CBX_Index.Items.Add(Project3D.Struts(a).Name)
                    Next
                    If NN <= b Then
                        CBX_Index.SelectedIndex = NN
                    Else
                        CBX_Index.SelectedIndex = 0
                    End If
                    ' Steel struts also feed the splay combo, which is refreshed from index 0
                    ' after editing.
                    UpdateStrutSections(0, CBX_SPLAYS, 0)

                End If
            Case 2

                ' NN is clamped to the last timber section, but the timber dialog receives the
                ' whole collection and a title rather than the index.
                NN = Math.Min(NN, Project3D.TimberStrutSections.Count - 1)
                Dim FS As FRM_TimberSection = New FRM_TimberSection(Project3D.TimberStrutSections, "Timber strut sections")

                If FS.GetVals Then
                    CBX_Index.Items.Clear()
                    b = Project3D.TimberStrutSections.Count - 1
                    For a = 0 To b
                        CBX_Index.Items.Add(Project3D.TimberStrutSections.Item(a).Name)
                    Next
                    If NN <= b Then
                        CBX_Index.SelectedIndex = NN
                    Else
                        CBX_Index.SelectedIndex = 0
                    End If

                End If

        End Select


    End Sub

    Private Sub CHK_DefineSoilsFromText_Clicked(sender As Object, e As EventArgs) Handles CHK_DefineSoilsFromText.Click

        ' The erase choice and the description text are copied into EraseExistSoils and
        ' TextSoilsDescribe right after the dialog is constructed.
        Dim FFS As FRM_SoilsFromTextDescribe = New FRM_SoilsFromTextDescribe(True)
        EraseExistSoils = FFS.EraseExistSoilsB
        TextSoilsDescribe = FFS.TXT.Text

    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Voice output is switched off for the whole time the wizard is loaded.
        MOD_DeepSpeech.VoiceOffForForm = True
    End Sub


    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Hiding the form turns voice output back on. Showing the form again does not switch it
        ' off.
        If Not Visible Then
            MOD_DeepSpeech.VoiceOffForForm = False
        End If


    End Sub



End Class
End Namespace
