' Shows a modal dialog for editing the finite-element constitutive model and parameters of one
' soil, and writes the edits back to the caller's list only when the dialog ends with GetVals set.
' The constructor copies the soil list into the soils field, fills every model tab from that soil,
' then picks a tab and a drainage mode before showing the dialog. In automatic mode the tab
' follows the soil's Model value; in manual mode it follows the stored FEMmodel index, which is
' also used as the combo box index. On accept, the visible tab's text boxes and the drainage combo
' are read back into soils(SoilId), and a clone of it replaces the caller's entry.
Imports System.Math

Namespace DEEPEX2014
Partial Class FRM_femSoilMaterials
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' id is used both as SoilId into the copied list and as the index written back into mysoils,
    ''' so both lists must hold this soil at the same position.
    ''' </summary>
    Sub New(ByVal id As Integer, ByRef mysoils As List(Of Soil), ByRef DS As DesignSection)
        InitializeComponent()
        Me.DS = DS
        SoilId = id
        ' Later edits go to the soils field, so mysoils is changed only by the clone assignment
        ' after an accepted dialog.
        Soil.CopyArray(mysoils, soils, True, False)
        ' The checkbox must be set before updateForm, which reads it to choose between the
        ' automatic and manual tab selection.
        Me.CHK_useAutomaticModel.Checked = Not soils(SoilId).userDefinedFEMmodel
        updateForm()
        If VersionRelease Then
            ' Items are removed from the highest index down, so each RemoveAt still points at the
            ' intended entry; removing 8 first would shift the other two down.
            Me.CBX_modeltype.Items.RemoveAt(10)
            Me.CBX_modeltype.Items.RemoveAt(9)
            Me.CBX_modeltype.Items.RemoveAt(8)

        End If
        Me.LBL_soilname.Text = soils(SoilId).Name
        Me.Width = 350
        UpdateUnits(Project3D.GeneralInfo)


        ' ShowDialog blocks until the form closes, so the save code below runs only after the user
        ' has finished.
        Me.ShowDialog()
        If GetVals Then
            updateSoilFromForm()
            ' Only the edited soil is written back; other entries in mysoils keep their original
            ' objects.
            mysoils(id) = soils(id).Clone(True, False)
        End If
    End Sub
    Private Sub FRM_femSoilMaterials_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' A fixed item size of zero width and one pixel height hides the tab headers, so tabs
        ' change only when the code sets SelectedIndex.
        Me.TAB_modelSelection.ItemSize = New Size(0, 1)
        Me.TAB_modelSelection.SizeMode = TabSizeMode.Fixed
    End Sub
    ''' <summary>
    ''' Cohesion and su are shown in the soils' own unit (UnitC: psf in US units), which the material
    ''' lines scale by ConvC to the stress unit (UnitS) of the moduli and pressures.
    ''' </summary>
    Private Sub UpdateUnits(ByRef MyI As ProjectInformation)
        ' LBL_FU32 to LBL_FU38 are the su unit labels that updateDrainageMats hides for non-clay
        ' soils.
        LBL_FU1.Text = MyI.UnitC
        LBL_FU2.Text = MyI.UnitS
        LBL_FU3.Text = MyI.UnitC
        LBL_FU4.Text = MyI.UnitS
        LBL_FU5.Text = MyI.UnitS
        LBL_FU6.Text = MyI.UnitS
        LBL_FU7.Text = MyI.UnitC
        LBL_FU8.Text = MyI.UnitS
        LBL_FU9.Text = MyI.UnitS
        LBL_FU10.Text = MyI.UnitS
        LBL_FU11.Text = MyI.UnitS
        LBL_FU12.Text = MyI.UnitC
        LBL_FU13.Text = MyI.UnitS
        LBL_FU14.Text = MyI.UnitS
        LBL_FU15.Text = MyI.UnitS
        LBL_FU16.Text = MyI.UnitS
        LBL_FU17.Text = MyI.UnitS
        LBL_FU18.Text = MyI.UnitS
        LBL_FU19.Text = MyI.UnitS
        LBL_FU20.Text = MyI.UnitC
        LBL_FU21.Text = MyI.UnitS
        LBL_FU22.Text = MyI.UnitC
        LBL_FU23.Text = MyI.UnitS
        LBL_FU24.Text = MyI.UnitS
        LBL_FU25.Text = MyI.UnitS
        LBL_FU26.Text = MyI.UnitS
        LBL_FU27.Text = MyI.UnitC
        LBL_FU28.Text = MyI.UnitS
        LBL_FU29.Text = MyI.UnitS
        LBL_FU30.Text = MyI.UnitS
        LBL_FU31.Text = MyI.UnitS
        LBL_FU32.Text = MyI.UnitC
        LBL_FU33.Text = MyI.UnitC
        LBL_FU34.Text = MyI.UnitC
        LBL_FU35.Text = MyI.UnitC
        LBL_FU36.Text = MyI.UnitC
        LBL_FU37.Text = MyI.UnitC
        LBL_FU38.Text = MyI.UnitC
        LAB_S1.Text = MyI.UnitS
    End Sub
    ''' <summary>
    ''' Drainage runs last because it enables or disables text boxes that the material loaders and
    ''' tab selection have already filled.
    ''' </summary>
    Sub updateForm()
        updatetests()
        updateAllMats()
        If CHK_useAutomaticModel.Checked Then
            automaticUpdate()
        Else
            manualupdate()
        End If
        Me.updateDrainage()
    End Sub
    Sub updateDrainage()

        ' SoilType 1 is handled as clay; any other type is forced to drained and the combo is
        ' locked.
        If soils(SoilId).SoilType = 1 Then
            If soils(SoilId).IsUndrained Then
                ' Combo index 0 is drained, 1 is undrained type 0 and 2 is undrained type 1; an
                ' undrained soil with any other type keeps the current selection.
                If soils(SoilId).UnDrainedType = 0 Then
                    Me.CBX_drainage.SelectedIndex = 1
                ElseIf soils(SoilId).UnDrainedType = 1 Then
                    Me.CBX_drainage.SelectedIndex = 2
                End If
            Else
                Me.CBX_drainage.SelectedIndex = 0
            End If
            Me.CBX_drainage.Enabled = True
        Else 'in sand, drained
            Me.CBX_drainage.SelectedIndex = 0
            Me.CBX_drainage.Enabled = False
        End If
        If soils(SoilId).SoilType = 1 Then
            ' isA is True for drained clay and for undrained type 0, which enables c and phi. For
            ' undrained type 1 it is False, so only su is editable, for example a clay with
            ' IsUndrained True and UnDrainedType 1.
            updateDrainageMats(True, soils(SoilId).UnDrainedType = 0 Or Not soils(SoilId).IsUndrained)
        Else
            updateDrainageMats(False, True)
        End If
    End Sub
    ''' <summary>
    ''' isA switches each model tab between effective strength inputs (c and phi) and undrained
    ''' strength (su); the Hoek-Brown tab has no such fields and is left as it is.
    ''' </summary>
    Sub updateDrainageMats(ByRef isClay As Boolean, ByVal isA As Boolean)
        Me.TXT_MC_SU.Enabled = Not isA
        Me.TXT_MC_C.Enabled = isA
        Me.TXT_MC_PHI.Enabled = isA
        Me.TXT_MMC_SU.Enabled = Not isA
        Me.TXT_MMC_C.Enabled = isA
        Me.TXT_MMC_PHI.Enabled = isA
        Me.TXT_SH_SU.Enabled = Not isA
        Me.TXT_SH_C.Enabled = isA
        Me.TXT_SH_PHI.Enabled = isA
        Me.TXT_DP_su.Enabled = Not isA
        Me.TXT_DP_C.Enabled = isA
        Me.TXT_DP_PHI.Enabled = isA
        Me.TXT_HSSMALL_SU.Enabled = Not isA
        Me.TXT_HSSMALL_C.Enabled = isA
        Me.TXT_HSSMALL_PHI.Enabled = isA
        Me.TXT_MATSUOKA_SH_SU.Enabled = Not isA
        Me.TXT_MATSUOKA_SH_C.Enabled = isA
        Me.TXT_MATSUOKA_SH_PHI.Enabled = isA
        Me.TXT_SCHANZ_SH_su.Enabled = Not isA
        Me.TXT_SCHANZ_SH_C.Enabled = isA
        Me.TXT_SCHANZ_SH_PHI.Enabled = isA
        ' For non-clay soils the su boxes and their labels are hidden, matching the loaders, which
        ' fill su only when SoilType is 1.
        If Not isClay Then
            Me.TXT_MC_SU.Visible = False
            Me.TXT_MMC_SU.Visible = False
            Me.TXT_SH_SU.Visible = False
            Me.TXT_DP_su.Visible = False
            Me.TXT_HSSMALL_SU.Visible = False
            Me.TXT_MATSUOKA_SH_SU.Visible = False
            Me.TXT_SCHANZ_SH_su.Visible = False
            Me.UN1.Visible = False
            Me.LBL_FU32.Visible = False
            Me.UN2.Visible = False
            Me.LBL_FU33.Visible = False
            Me.UN3.Visible = False
            Me.LBL_FU34.Visible = False
            Me.UN4.Visible = False
            Me.LBL_FU35.Visible = False
            Me.UN5.Visible = False
            Me.LBL_FU36.Visible = False
            Me.UN6.Visible = False
            Me.LBL_FU37.Visible = False
            Me.UN7.Visible = False
            Me.LBL_FU38.Visible = False
        End If
    End Sub
    Sub automaticUpdate()
        ' Tab and combo indices are set together, because the combo index is what
        ' updateSoilFromForm stores as FEMmodel. Models 0 and 3 both map to index 0, 1 maps to 2,
        ' 2 maps to 3, and any other Model leaves the current selection.
        If soils(SoilId).Model = 0 Or soils(SoilId).Model = 3 Then ' mc
            Me.TAB_modelSelection.SelectedIndex = 0
            Me.CBX_modeltype.SelectedIndex = 0
        ElseIf soils(SoilId).Model = 1 Then 'HS
            Me.TAB_modelSelection.SelectedIndex = 2
            Me.CBX_modeltype.SelectedIndex = 2
        ElseIf soils(SoilId).Model = 2 Then
            Me.TAB_modelSelection.SelectedIndex = 3
            Me.CBX_modeltype.SelectedIndex = 3
        End If

    End Sub
    ''' <summary>
    ''' Returns the same index mapping as automaticUpdate without touching the controls; unlisted
    ''' Model values return Nothing.
    ''' </summary>
    Function getAutomaticId()
        If soils(SoilId).Model = 0 Or soils(SoilId).Model = 3 Then ' mc
            Return 0
        ElseIf soils(SoilId).Model = 1 Then 'HS
            Return 2
        ElseIf soils(SoilId).Model = 2 Then
            Return 3
        End If
        Return Nothing
    End Function
    Sub manualupdate()
        ' FEMmodel serves directly as both the tab index and the combo index, so the tab order and
        ' the combo item order must match.
        Me.TAB_modelSelection.SelectedIndex = soils(SoilId).FEMmodel
        Me.CBX_modeltype.SelectedIndex = soils(SoilId).FEMmodel
    End Sub

    Sub updatetests()
        ' The triaxial test inputs are reset to defaults every time the form opens; the confining
        ' pressure default is 100 in imperial units and 2 in metric, and other unit systems keep
        ' the designer text.
        Me.TXT_Triaxial_de1.Text = 0.001
        Me.TXT_Triaxial_N.Text = 70
        If DS.ProjectInfo.UnitSystem = DEEPEX_UNITS.imperial_LbFt Then
            Me.TXT_Triaxial_Pr.Text = 100
        ElseIf DS.ProjectInfo.UnitSystem = DEEPEX_UNITS.metric Then
            Me.TXT_Triaxial_Pr.Text = 2
        End If
    End Sub
    ''' <summary>
    ''' Every tab is filled from the same soil, so shared values such as c, phi, E and v appear
    ''' identical on every model tab.
    ''' </summary>
    Sub updateAllMats()
        loadMCfromSoil()
        loadMMCfromSoil()
        loadHSfromSoil()
        loadHSSMALLfromSoil()
        loadHBfromSoil()
        loadDPfromSoil()
        loadMNfromSoil()
        loadSH1999fromSoil()
        loadTailingsParameters(soils(SoilId))
    End Sub
    Sub loadMCfromSoil()
        Me.TXT_MC_C.Text = soils(SoilId).c
        Me.TXT_MC_PHI.Text = soils(SoilId).FR
        If soils(SoilId).SoilType = 1 Then
            Me.TXT_MC_SU.Text = soils(SoilId).Su
        End If
        Me.TXT_MC_E.Text = soils(SoilId).E
        ' Negative dilatancy is shown as 0, for example −2 appears as 0, and saving writes the
        ' shown value back.
        Me.TXT_MC_PSI.Text = Max(0, soils(SoilId).yAngle)
        Me.TXT_MC_V.Text = soils(SoilId).v
    End Sub
    Sub loadMMCfromSoil()
        Me.TXT_MMC_C.Text = soils(SoilId).c
        Me.TXT_MMC_PHI.Text = soils(SoilId).FR
        If soils(SoilId).SoilType = 1 Then
            Me.TXT_MMC_SU.Text = soils(SoilId).Su
        End If
        Me.TXT_MMC_E.Text = soils(SoilId).E
        Me.TXT_MMC_PSI.Text = Max(0, soils(SoilId).yAngle)
        Me.TXT_MMC_V.Text = soils(SoilId).v
        Me.TXT_MMC_M.Text = soils(SoilId).m
        Me.TXT_MMC_PREF.Text = soils(SoilId).Pref
    End Sub
    Sub loadHSfromSoil()
        Me.TXT_SH_C.Text = soils(SoilId).c
        Me.TXT_SH_PHI.Text = soils(SoilId).FR
        If soils(SoilId).SoilType = 1 Then
            Me.TXT_SH_SU.Text = soils(SoilId).Su
        End If
        Me.TXT_SH_PSI.Text = Max(0, soils(SoilId).yAngle)
        Me.TXT_SH_E50.Text = soils(SoilId).E
        Me.TXT_SH_Eoed.Text = soils(SoilId).Eoed
        ' Eur is shown as E times the ratio rEur, for example E 20000 and rEur 3 give 60000.
        Me.TXT_SH_Eur.Text = soils(SoilId).E * soils(SoilId).rEur
        Me.TXT_SH_Vur.Text = soils(SoilId).v
        Me.TXT_SH_m.Text = soils(SoilId).m

        Me.TXT_SH_pref.Text = soils(SoilId).Pref
        Me.TXT_SH_RF.Text = soils(SoilId).RFhs

    End Sub
    Sub loadMNfromSoil()
        Me.TXT_MATSUOKA_SH_C.Text = soils(SoilId).c
        Me.TXT_MATSUOKA_SH_PHI.Text = soils(SoilId).FR
        If soils(SoilId).SoilType = 1 Then
            Me.TXT_MATSUOKA_SH_SU.Text = soils(SoilId).Su
        End If
        Me.TXT_MATSUOKA_SH_PSI.Text = Max(0, soils(SoilId).yAngle)
        Me.TXT_MATSUOKA_SH_E50.Text = soils(SoilId).E
        Me.TXT_MATSUOKA_SH_Eoed.Text = soils(SoilId).Eoed
        Me.TXT_MATSUOKA_SH_Eur.Text = soils(SoilId).E * soils(SoilId).rEur
        Me.TXT_MATSUOKA_SH_vur.Text = soils(SoilId).v
        Me.TXT_MATSUOKA_SH_m.Text = soils(SoilId).m
        Me.TXT_MATSUOKA_SH_pref.Text = soils(SoilId).Pref
        Me.TXT_MATSUOKA_SH_Rf.Text = soils(SoilId).RFhs

    End Sub
    Sub loadHSSMALLfromSoil()
        Me.TXT_HSSMALL_C.Text = soils(SoilId).c
        Me.TXT_HSSMALL_PHI.Text = soils(SoilId).FR
        If soils(SoilId).SoilType = 1 Then
            Me.TXT_HSSMALL_SU.Text = soils(SoilId).Su
        End If
        Me.TXT_HSSMALL_PSI.Text = Max(0, soils(SoilId).yAngle)
        Me.TXT_HSSMALL_E50.Text = soils(SoilId).E
        Me.TXT_HSSMALL_EOED.Text = soils(SoilId).Eoed
        Me.TXT_HSSMALL_EUR.Text = soils(SoilId).E * soils(SoilId).rEur
        Me.TXT_HSSMALL_VUR.Text = soils(SoilId).v
        Me.TXT_HSSMALL_M.Text = soils(SoilId).m
        Me.TXT_HSSMALL_PREF.Text = soils(SoilId).Pref
        Me.TXT_HSSMALL_RF.Text = soils(SoilId).RFhs
        ' The E0 box shows the soil's Go value and the g7 box shows g70.
        Me.TXT_HSSMALL_E0.Text = soils(SoilId).Go
        Me.TXT_HSSMALL_g7.Text = soils(SoilId).g70
    End Sub
    Sub loadHBfromSoil()
        Me.TXT_HB_sci.Text = soils(SoilId).sci

        Me.TXT_HB_mi.Text = soils(SoilId).mi
        Me.TXT_HB_GSI.Text = soils(SoilId).GSI
        Me.TXT_HB_D.Text = soils(SoilId).Dhb
        Me.TXT_HB_E.Text = soils(SoilId).E
        Me.TXT_HB_psi.Text = Max(0, soils(SoilId).yAngle)
        Me.TXT_HB_v.Text = soils(SoilId).v
    End Sub
    Sub loadDPfromSoil()
        Me.TXT_DP_C.Text = soils(SoilId).c
        Me.TXT_DP_PHI.Text = soils(SoilId).FR
        If soils(SoilId).SoilType = 1 Then
            Me.TXT_DP_su.Text = soils(SoilId).Su
        End If
        Me.TXT_DP_E.Text = soils(SoilId).E
        Me.TXT_DP_PSI.Text = Max(0, soils(SoilId).yAngle)
        Me.TXT_DP_v.Text = soils(SoilId).v
    End Sub
    Sub loadSH1999fromSoil()
        Me.TXT_SCHANZ_SH_C.Text = soils(SoilId).c
        Me.TXT_SCHANZ_SH_PHI.Text = soils(SoilId).FR
        If soils(SoilId).SoilType = 1 Then
            Me.TXT_SCHANZ_SH_su.Text = soils(SoilId).Su
        End If

        Me.TXT_SCHANZ_SH_PSI.Text = Max(0, soils(SoilId).yAngle)
        Me.TXT_SCHANZ_SH_E50.Text = soils(SoilId).E
        Me.TXT_SCHANZ_SH_Eoed.Text = soils(SoilId).Eoed
        Me.TXT_SCHANZ_SH_Eur.Text = soils(SoilId).E * soils(SoilId).rEur
        Me.TXT_SCHANZ_SH_vur.Text = soils(SoilId).v
        Me.TXT_SCHANZ_SH_m.Text = soils(SoilId).m
        Me.TXT_SCHANZ_SH_pref.Text = soils(SoilId).Pref
        Me.TXT_SCHANZ_SH_Rf.Text = soils(SoilId).RFhs
    End Sub

    ''' <summary>
    ''' s is only read here, even though it is passed ByRef.
    ''' </summary>
    Sub loadTailingsParameters(ByRef s As Soil)
        Me.TXT_mcs.Text = s.TailingValues.mcs
        Me.TXT_Lamda_CSL.Text = s.TailingValues.lambda
        Me.TXT_Gamma_cls.Text = s.TailingValues.Gamma
        Me.TXT_Gref_Norsand.Text = s.TailingValues.G1
        Me.TXT_Gexp_Norsand.Text = s.TailingValues.Gexp
        Me.TXT_R_bs.Text = s.TailingValues.R
        Me.TXT_N_Bs.Text = s.TailingValues.N
        Me.TXT_Kappa_BS.Text = s.TailingValues.kappa
        Me.TXT_Kd_BS.Text = s.TailingValues.kd
        Me.TXT_nu_bs.Text = s.TailingValues.nu_bs
        Me.TXT_N_ns.Text = s.TailingValues.N_ns
        Me.TXT_chi_NS.Text = s.TailingValues.chi ' ( NOrsand, dilatancy internal friction angle alternative to bolton model
        Me.TXT_Ha_Norsand.Text = s.TailingValues.Ha
        Me.TXT_Hb_Norsand.Text = s.TailingValues.Hb
        Me.TXT_nu_ns.Text = s.TailingValues.nu_ns
    End Sub

    Sub updateSoilFromForm()
        ' FEMmodel is stored from the combo even in automatic mode, so reopening in manual mode
        ' starts on the tab last shown.
        soils(SoilId).userDefinedFEMmodel = Not Me.CHK_useAutomaticModel.Checked
        soils(SoilId).FEMmodel = CBX_modeltype.SelectedIndex
        ' The save path must match the tab chosen by automaticUpdate or manualupdate, so that
        ' values are read from the boxes the user actually saw.
        If CHK_useAutomaticModel.Checked Then
            automaticSave()
        Else
            manualSave()
        End If
        savedrainage()
    End Sub
    Sub savedrainage()
        ' Drained leaves UnDrainedType unchanged; if nothing is selected, no drainage field is
        ' changed.
        If CBX_drainage.SelectedIndex = 0 Then
            soils(SoilId).IsDrained = True
            soils(SoilId).IsUndrained = False
        ElseIf CBX_drainage.SelectedIndex = 1 Then
            soils(SoilId).IsDrained = False
            soils(SoilId).IsUndrained = True
            soils(SoilId).UnDrainedType = 0
        ElseIf CBX_drainage.SelectedIndex = 2 Then
            soils(SoilId).IsDrained = False
            soils(SoilId).IsUndrained = True
            soils(SoilId).UnDrainedType = 1
        End If
    End Sub
    Sub automaticSave()
        ' The Model mapping matches automaticUpdate: 0 and 3 read the Mohr-Coulomb boxes, 1 the
        ' hardening soil boxes and 2 the small-strain boxes; other values save nothing.
        If soils(SoilId).Model = 0 Or soils(SoilId).Model = 3 Then
            saveMCSoil()
        ElseIf soils(SoilId).Model = 1 Then
            saveHSSoil()
        ElseIf soils(SoilId).Model = 2 Then
            saveHSSMALLSoil()
        End If

    End Sub
    Sub manualSave()
        ' Relies on the relativeModelSelection values matching the combo positions that were just
        ' stored in FEMmodel; an index with no case saves no parameters.
        Select Case soils(SoilId).FEMmodel
            Case relativeModelSelection.Mohr_Coulomb
                saveMCSoil()
            Case relativeModelSelection.Modified_MohrCoulomb
                saveMMCSoil()
            Case relativeModelSelection.HS
                saveHSSoil()
            Case relativeModelSelection.HS_Small
                saveHSSMALLSoil()
            Case relativeModelSelection.Hoek_Brown
                saveHBSoil()
            Case relativeModelSelection.DruckerPrager
                saveDPSoil()
            Case relativeModelSelection.Matsuoaka_Nakai
                saveMNSoil()
            Case relativeModelSelection.Schanz_SH
                saveSH1999soil()
            Case relativeModelSelection.Norsand, relativeModelSelection.NorsandBolton, relativeModelSelection.NorsandNavayogarajah
                ' All three Norsand variants share one tailings parameter set: the boxes are
                ' copied into TailingValues first, then GetFromTailingParameters is called on the
                ' soil.
                LoadTailingsParametersFromForm(soils(SoilId))
                soils(SoilId).GetFromTailingParameters()
        End Select
    End Sub
    Sub saveMCSoil()
        ' su is read only for clay, because its box is hidden for other soil types and would hold
        ' stale text.
        If soils(SoilId).SoilType = 1 Then
            soils(SoilId).Su = Me.TXT_MC_SU.Text
        End If
        ' The text box strings are assigned straight to the soil properties and depend on implicit
        ' conversion from text.
        soils(SoilId).c = Me.TXT_MC_C.Text
        soils(SoilId).FR = Me.TXT_MC_PHI.Text
        soils(SoilId).E = Me.TXT_MC_E.Text
        soils(SoilId).yAngle = Me.TXT_MC_PSI.Text
        soils(SoilId).v = Me.TXT_MC_V.Text

    End Sub
    Sub saveMMCSoil()
        If soils(SoilId).SoilType = 1 Then
            soils(SoilId).Su = Me.TXT_MMC_SU.Text
        End If
        soils(SoilId).c = Me.TXT_MMC_C.Text
        soils(SoilId).FR = Me.TXT_MMC_PHI.Text
        soils(SoilId).E = Me.TXT_MMC_E.Text
        soils(SoilId).yAngle = Me.TXT_MMC_PSI.Text
        soils(SoilId).v = Me.TXT_MMC_V.Text
        ' Besides the Mohr-Coulomb set, the modified model also stores the exponent m and the
        ' reference pressure Pref.
        soils(SoilId).m = Me.TXT_MMC_M.Text
        soils(SoilId).Pref = Me.TXT_MMC_PREF.Text
    End Sub
End Class

End Namespace
