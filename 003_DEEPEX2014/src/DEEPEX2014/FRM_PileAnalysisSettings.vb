Namespace DEEPEX2014
Public Class FRM_PileAnalysisSettings
    Public GetVals As Boolean

    ''' <summary>
    ''' Used only to register the form's controls for localization. It neither loads settings nor
    ''' shows the dialog.
    ''' </summary>
    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Apply localization
        MOD_Localization.InitFormLocale(Me)
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)

    End Sub
    ''' <summary>
    ''' Loads the settings into the controls, then blocks in ShowDialog. H is late-bound, and H.H
    ''' must accept a Helical_Analysis_Settings. Values are written back only after OK; Cancel or
    ''' closing the window leaves H.H untouched.
    ''' </summary>
    Public Sub New(ByRef H As Object, ByRef Describe As String, Optional iSelect As Int32 = 0)
        ' This call is required by the designer.
        InitializeComponent()

        ' Apply localization
        MOD_Localization.InitFormLocale(Me)
        TXT_Describe.Text = Describe

        ' Show the current settings
        UpdateNewGUIdesignSection(H.H)

        ' Ask for user input
        Me.ShowDialog()

        ' GetVals is set only by the OK handler, so every other way of closing skips the
        ' write-back.
        If Me.GetVals = True Then
            GetHelicalAnalysisSettings(H.H)
        End If


    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        Me.GetVals = True
        ' Hiding a modal form ends ShowDialog. The constructor then reads the controls, which
        ' still hold the user's entries.
        Me.Hide()
    End Sub
    Private Sub UpdateNewGUIdesignSection(ByRef H As Helical_Analysis_Settings)

        ' Safety factors
        Me.TXT_FS_Shaft.Text = H.FS_HelicalShaft
        Me.TXT_FS_Bearing.Text = H.FS_HelicalBearing

        ' UPDATE INTERFACE
        UpdateHelicalPileAnalysisSettings(H)

    End Sub
    Private Sub UpdateHelicalPileAnalysisSettings(ByRef H As Helical_Analysis_Settings)

        ' Bearing capacity
        Me.CBX_BearingCapacityEQ.SelectedIndex = H.BearingCapEquation                         ' Original: bearing capacity formulation. Vesic or Meyerhof
        Me.CBX_BearingFormula.SelectedIndex = H.BearingCapacityFormulation                    ' This is used in further bearing capacity expressions

        '  4) distrubiance effects
        Me.CHK_Distrubance.Checked = H.ConsiderDisturbanceEffects

        '  5) shaft resistance
        Me.CHK_IncludeShaftResistance.Checked = H.IncludeShaftFriction

        '  6) disturbance factors concrete/steel
        Me.TXT_DFRP.Text = H.DFRP
        Me.TXT_DFRC.Text = H.DFRC

        ' 7.a using additional multipliers on shaft
        Me.CHK_ADD_MULTIPLIERS.Checked = H.Use_AdditionalMultipliersOnShaft
        ' Visibility is set directly because assigning Checked its current value raises no
        ' CheckedChanged, so the handler alone would not sync the panel.
        Me.PANEL_SHAFT_MULTIPLIERS.Visible = H.Use_AdditionalMultipliersOnShaft

        ' a1*(Su) on cohesion
        Me.TXT_MULT_COHESION.Text = H.MULT_Shaft_Cohesion
        ' a2*Ko*tan(r fr) on friction
        Me.TXT_MULT_Friction.Text = H.MULT_Shaft_Friction

        '' 8. c or Su * multiplier
        '' NEW GUI
        ''''''''''''''''''''''''''''''''''
        Me.TXT_Cdens.Text = H.MyTB.Cmult
        ''''''''''''''''''''''''''''''''''

        '' Consider shaft disturbance factor
        Me.CHK_UseShaftDisturb.Checked = H.UseShaftDisturbanceFactor
        ' The text box's visibility follows the checkbox only through its CheckedChanged handler.
        ' That works here because both start unchecked and hidden.
        Me.TXT_ShaftDisturbC.Text = H.ShaftDistrurbanceFactor

        ' 9. Shaft friction reductions 
        Me.CBX_Creductions.SelectedIndex = H.MyTB.Adhesion_Mode                             ' Drilling method or user specified (loose)
        Dim ShowSingleFactor As Boolean
        ' Only mode 1 ("Single Factor") shows the c' factor panel, matching the
        ' SelectedIndexChanged handler. Modes 0, 2 and any other value leave it hidden.
        Select Case H.MyTB.Adhesion_Mode
            Case Is = 0
            Case Is = 1
                ShowSingleFactor = True
            Case Is = 2
        End Select
        Me.PAN_SingleFactorC.Visible = ShowSingleFactor

        ' 10. Side resistance methods
        Me.CBX_CylinderMethod.SelectedIndex = H.Shaft_Friction_Method
        ' 10.a: rock
        Me.CBX_DrilledPile_MethodSideRock.SelectedIndex = H.DrilledPile_MethodSideRock



        '' Design Time ( years)
        ' ''''''''''''''''''''''''''''''''''
        Me.TXT_DesignTime.Text = H.TimeDesign

        '' CORROSION APPROACH
        ''''''''''''''''''''''''''''''''''
        Me.CBX_CORMETHOD.SelectedIndex = H.CorrosionApproach
        ' The design-time panel starts hidden and the checkbox unchecked, so the CheckedChanged
        ' handler keeps them in step.
        Me.CHK_ExamineCorrosion.Checked = H.ExamineDesignLife
        ''''''''''''''''''''''''''''''''''

        ' SETTLEMENT ADVANCED
        ''''''''''''''''''''''''''''''''''
        Me.CHK_PerformSettlement.Checked = H.PerformSettlementAnalysis
        Me.CHK_SETTLE_USEOPT.Checked = H.Settlement_UseForOptimization
        Me.CHK_DefineCapfromPY.Checked = H.DefineCapFromSettlement
        Me.CHK_Settlement_IncludeCorrosion.Checked = H.Settlement_IncludeCorrosion
        ' SETTLEMENT ADVANCED SOIL PARAMETERS
        Me.TXT_Rm.Text = H.Settlement_Shaft_RM
        Me.TXT_Settlement_Aeff.Text = H.Settlement_Aeffect
        Me.TXT_yMax.Text = H.Settlement_Ymax
        ' Shows the project's displacement unit beside yMax. The value in TXT_yMax is taken as
        ' being in that unit.
        LAB_DX1.Text = Project3D.GeneralInfo.UnitD

        ' Structural design code: the same list as the main window's UpdateCBX_PileSTRmethod,
        ' "Default settings" first, then the codes
        Me.CBX_PileSTRmethod.Items.Add("Default settings")
        For I As Integer = 0 To PileSTRCodes.Count - 1
            Me.CBX_PileSTRmethod.Items.Add(PileSTRCodes(I).Decribe)
        Next
        Try
            ' Combo index is the code plus one, so code -1 shows as index 0 and code 2 as index 3.
            ' The save path subtracts one again. Any exception from setting the index is
            ' swallowed, which leaves the previous selection in place.
            Me.CBX_PileSTRmethod.SelectedIndex = Math.Max(H.PileSTRcode + 1, 0)
        Catch ex As Exception
            ' Do nothing
        End Try

        '' Soil estimation from SPT and CPT
        Me.CHK_EST_Esoil_From_SPT.Checked = H.Soil_EstimateE_FromSPT
        Me.CHK_Est_OCR_Ko_SPT.Checked = H.Soil_EstimateOCR_FromSPT
        Me.CHK_EST_SU_From_SPT.Checked = H.Soil_EstimateSu_FromSPT
        Me.CBX_SPT_Friction.SelectedIndex = H.SoilFrictionFromSPT
        Me.CBX_SoilEst_RQD.SelectedIndex = H.Soil_EstimateRQD_FromRecord
        Me.CBX_CPT_SideMethod.SelectedIndex = H.CPT_fsSideMethod
        Me.TXT_CPT_fs_PercentToUpper.Text = H.CPT_fs_PercentToUpper
        Me.CHK_CPT_EstTipProp.Checked = H.CPT_EstTipProperties
        Me.CBX_CPT_TipMethod.SelectedIndex = H.CPT_TipMethod

        '' Concrete
        Me.CHK_UseSoilBondsConcrete.Checked = H.UseSoilBonds

    End Sub
    Private Sub GetHelicalAnalysisSettings(ByRef H As Helical_Analysis_Settings)

        ' Safety factors
        H.FS_HelicalShaft = TXT_FS_Shaft.Text
        H.FS_HelicalBearing = TXT_FS_Bearing.Text


        '  2) Bearing capacity
        H.BearingCapEquation = Me.CBX_BearingCapacityEQ.SelectedIndex              ' Original: bearing capacity formulation. Vesic or Meyerhof
        H.BearingCapacityFormulation = Me.CBX_BearingFormula.SelectedIndex         ' This is used in further bearing capacity expressions

        '  4) distrubiance effects
        H.ConsiderDisturbanceEffects = Me.CHK_Distrubance.Checked

        '  5) shaft resistance
        H.IncludeShaftFriction = Me.CHK_IncludeShaftResistance.Checked

        '  6) disturbance factors concrete/steel
        H.DFRP = Me.TXT_DFRP.Text
        H.DFRC = Me.TXT_DFRC.Text

        ' 7.a) is using additional multipliers on shaft
        H.Use_AdditionalMultipliersOnShaft = Me.CHK_ADD_MULTIPLIERS.Checked

        ' a1*(Su) on cohesion
        H.MULT_Shaft_Cohesion = Me.TXT_MULT_COHESION.Text
        ' a2*Ko*tan(r fr) on friction
        H.MULT_Shaft_Friction = Me.TXT_MULT_Friction.Text

        '' 8. c or Su * multiplier
        ''''''''''''''''''''''''''''''''''
        '  This is the cdens
        H.MyTB.Cmult = TXT_Cdens.Text
        ''''''''''''''''''''''''''''''''''

        ' 9.a Shaft disturbance factor
        H.UseShaftDisturbanceFactor = CHK_UseShaftDisturb.Checked
        H.ShaftDistrurbanceFactor = TXT_ShaftDisturbC.Text

        ' 9. Shaft friction reductions 
        H.MyTB.Adhesion_Mode = CBX_Creductions.SelectedIndex                             ' Drilling method or user specified (loose)

        '  11.i) Side methods cylinder
        H.Shaft_Friction_Method = Me.CBX_CylinderMethod.SelectedIndex                            ' Shaft friction method

        '  11.ii) Side methods drilled piles in rock
        H.DrilledPile_MethodSideRock = Me.CBX_DrilledPile_MethodSideRock.SelectedIndex

        ' Values in hidden panels are still saved, so the last shown design time and method
        ' persist while corrosion is off.
        H.TimeDesign = TXT_DesignTime.Text
        H.CorrosionApproach = CBX_CORMETHOD.SelectedIndex
        H.ExamineDesignLife = CHK_ExamineCorrosion.Checked
        H.PerformSettlementAnalysis = CHK_PerformSettlement.Checked
        H.Settlement_UseForOptimization = CHK_SETTLE_USEOPT.Checked
        H.DefineCapFromSettlement = CHK_DefineCapfromPY.Checked
        H.Settlement_IncludeCorrosion = CHK_Settlement_IncludeCorrosion.Checked

        H.Settlement_Shaft_RM = TXT_Rm.Text
        H.Settlement_Aeffect = TXT_Settlement_Aeff.Text
        H.Settlement_Ymax = TXT_yMax.Text

        ' 10.b: structural : steel, concrete, wood
        H.PileSTRcode = CBX_PileSTRmethod.SelectedIndex - 1
        ''

        '' Other soil parameters
        ''''''''''''''''''''''''''''''''''''''''
        '' FROM SPT
        H.Soil_EstimateE_FromSPT = Me.CHK_EST_Esoil_From_SPT.Checked
        H.Soil_EstimateOCR_FromSPT = Me.CHK_Est_OCR_Ko_SPT.Checked
        H.Soil_EstimateSu_FromSPT = Me.CHK_EST_SU_From_SPT.Checked
        H.SoilFrictionFromSPT = Me.CBX_SPT_Friction.SelectedIndex
        H.Soil_EstimateRQD_FromRecord = Me.CBX_SoilEst_RQD.SelectedIndex

        '' FROM CPT
        H.CPT_fsSideMethod = Me.CBX_CPT_SideMethod.SelectedIndex
        H.CPT_fs_PercentToUpper = Me.TXT_CPT_fs_PercentToUpper.Text
        H.CPT_EstTipProperties = Me.CHK_CPT_EstTipProp.Checked
        H.CPT_TipMethod = Me.CBX_CPT_TipMethod.SelectedIndex

        '' Concrete
        H.UseSoilBonds = CHK_UseSoilBondsConcrete.Checked

    End Sub




    Private Sub CHK_Use_WallFS_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Use_WallFS.CheckedChanged
        ' This value is only shown or hidden here; this form neither loads nor saves it.
        Me.RTXT_Wall_STR_FS.Enabled = Me.CHK_Use_WallFS.Checked
        Me.RTXT_Wall_STR_FS.Visible = Me.CHK_Use_WallFS.Checked
    End Sub

    Private Sub CHK_Use_Custom_FS_TBSTR_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Use_Custom_FS_TBSTR.CheckedChanged
        ' Enabled and Visible change together, so the factor is editable only while the option is
        ' checked.
        Me.TXT_Tieback_FS_STR.Enabled = Me.CHK_Use_Custom_FS_TBSTR.Checked
        Me.TXT_Tieback_FS_STR.Visible = Me.CHK_Use_Custom_FS_TBSTR.Checked
    End Sub
    Private Sub CHK_ADD_MULTIPLIERS_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ADD_MULTIPLIERS.CheckedChanged
        Me.PANEL_SHAFT_MULTIPLIERS.Visible = Me.CHK_ADD_MULTIPLIERS.Checked
    End Sub


    Private Sub CBX_Creductions_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Creductions.SelectedIndexChanged
        ' Index 1 is "Single Factor", the only mode that uses TXT_Cdens.
        If (Me.CBX_Creductions.SelectedIndex = 1) Then
            Me.PAN_SingleFactorC.Visible = True
        Else
            Me.PAN_SingleFactorC.Visible = False
        End If
    End Sub

    Private Sub CBX_Profile_SelectedIndexChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub CHK_ExamineCorrosion_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ExamineCorrosion.CheckedChanged
        Me.PAN_DesignTime.Visible = CHK_ExamineCorrosion.Checked
    End Sub

    Private Sub CHK_UseShaftDisturb_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseShaftDisturb.CheckedChanged
        Me.TXT_ShaftDisturbC.Visible = CHK_UseShaftDisturb.Checked
    End Sub
End Class
End Namespace
