' Event handlers for the quick-calculation options form: most keep dependent inputs shown, hidden
' or enabled in step with the checkbox, radio button or combo box that governs them. A few open
' other editors (soil codes, a layer line, soil pressures) and dispose of each one once its
' constructor returns. The soil-code editor path copies the global UserSoilCodes list into
' parallel arrays and hands them to FRM_SoilCodes. If that dialog reports acceptance, it rebuilds
' UserSoilCodes and resets the code assignment of every stage in the project. Form_loading and
' Form_VisibleChanged share the VoiceOffForForm flag: it is set on load and cleared when the form
' is hidden.
Imports DEEPEX2014.FX_soil_tests
Imports DeepExLibNet.ModBorings
Imports DeepExLibNet.MOD_ParsIni

Namespace DEEPEX2014
Partial Public Class FRM_QuickCalcOptions
    Inherits System.Windows.Forms.Form

#Region "VARIABLES"


#End Region
#Region "events"

    ''' <summary>
    ''' Only the checked state is handled: the case controls and the edit button are shown, and both
    ''' combos are locked so codes are picked through the editor. Unchecking this button changes
    ''' nothing here, so other handlers must hide these controls.
    ''' </summary>
    Private Sub RB_Code_Multi_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Code_Multi.CheckedChanged, RB_Code_Multi.Click
        If (RB_Code_Multi.Checked = True) Then
            LAB_SoilCase.Visible = True
            CBX_SoilCodeCase.Visible = True
            CBX_SoilCodeCase.Enabled = False
            CBX_SoilCode.Enabled = False

            RBTN_SCODES_EDIT.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Refills the case combo with the case names of the selected entry in SoilCodes and selects
    ''' the first one. If nothing is selected (index -1) or the code has no cases, the indexing or
    ''' the SelectedIndex = 0 assignment throws, and the Catch leaves the combo cleared or partly
    ''' filled.
    ''' </summary>
    Private Sub CBX_SoilCode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SoilCode.SelectedIndexChanged
        Dim i As Integer
        Dim I_CODE As Integer
        I_CODE = CBX_SoilCode.SelectedIndex

        Try
            CBX_SoilCodeCase.Items.Clear()
            For i = 0 To SoilCodes(I_CODE).S.Count - 1
                CBX_SoilCodeCase.Items.Add(SoilCodes(I_CODE).S(i).Name)
            Next
            CBX_SoilCodeCase.SelectedIndex = 0
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Edits the user soil codes through FRM_SoilCodes using one value per code, taken from its
    ''' first case S(0) only. Other cases are not shown to the dialog, and on acceptance each code
    ''' is rebuilt with a single case.
    ''' </summary>
    Private Sub RBTN_SCODES_EDIT_Click(sender As Object, e As EventArgs) Handles RBTN_SCODES_EDIT.Click
        Dim i As Integer
        Dim temp_SC_Name() As String
        Dim temp_Case_Name() As String
        Dim temp_FHWA_Friction As Double()
        Dim temp_FHWA_C As Double()
        Dim temp_FHWA_Su As Double()
        Dim temp_FHWAWallFriction As Double()
        Dim temp_ANCHOR_T As Double()
        Dim temp_ANCHOR_P As Double()
        Dim temp_LVProfile As Double()
        Dim temp_LPProfile As Double()
        Dim temp_RESTProfile As Double()
        Dim temp_ADAPT_Profile_gStab As Double()
        Dim temp_ADAPT_Profile_gDStab As Double()
        Dim temp_ADAPT_RIST_Profile As Double()
        Dim temp_DRIVEEarthProfile As Double()
        Dim temp_ADAPT_WATER_D As Double()
        Dim temp_ADAPT_WATER_R As Double()

        Dim temp_ADAPT_Profile_gHYDDStab As Double()
        Dim temp_ADAPT_Profile_gHYDStab As Double()

        Dim temp_HYD_Multi_Paratie As Boolean()
        Dim nCodes As Integer
        ' With an empty UserSoilCodes, nCodes is -1, the arrays are created empty and no loop body
        ' runs.
        nCodes = UserSoilCodes.Count - 1
        Dim n_USER_SoilCode = New General_SoilCode(nCodes) {}
        Dim USER_SoilCode_mult = New Boolean(nCodes) {}
        For i = 0 To nCodes
            n_USER_SoilCode(i) = New General_SoilCode(0)
            n_USER_SoilCode(i) = UserSoilCodes(i).Clone
            ' The per-code multiplier flags come from the current stage of section nDES: from
            ' StagesR when the right wall is in use, otherwise from Stages.
            If (Project3D.DesignSections(ModMain.nDesignSection).UseRightWall = False) Then
                USER_SoilCode_mult(i) = Project3D.DesignSections(nDES).Stages(Project3D.DesignSections(nDES).StageCur).Mult_Codes(i)
            Else
                USER_SoilCode_mult(i) = Project3D.DesignSections(nDES).StagesR(Project3D.DesignSections(nDES).StageCur).Mult_Codes(i)
            End If
        Next

        ' The dialog receives this separate copy of the flags, so any edits made there stay out of
        ' USER_SoilCode_mult until they are copied back on acceptance.
        Dim USER_SoilCode_mult_TEMP = New Boolean(USER_SoilCode_mult.GetUpperBound(0)) {}
        For i = 0 To USER_SoilCode_mult.GetUpperBound(0)
            USER_SoilCode_mult_TEMP(i) = USER_SoilCode_mult(i)
        Next
        Dim nMultiCods = n_USER_SoilCode.GetUpperBound(0)
        ReDim temp_SC_Name(nMultiCods)
        ReDim temp_Case_Name(nMultiCods)
        ReDim temp_FHWA_Friction(nMultiCods)
        ReDim temp_FHWA_C(nMultiCods)
        ReDim temp_FHWA_Su(nMultiCods)
        ReDim temp_FHWAWallFriction(nMultiCods)
        ReDim temp_ANCHOR_T(nMultiCods)
        ReDim temp_ANCHOR_P(nMultiCods)
        ReDim temp_LVProfile(nMultiCods)
        ReDim temp_LPProfile(nMultiCods)
        ReDim temp_RESTProfile(nMultiCods)
        ReDim temp_ADAPT_Profile_gStab(nMultiCods)
        ReDim temp_ADAPT_Profile_gDStab(nMultiCods)
        ReDim temp_ADAPT_RIST_Profile(nMultiCods)
        ReDim temp_DRIVEEarthProfile(nMultiCods)
        ReDim temp_ADAPT_WATER_D(nMultiCods)
        ReDim temp_ADAPT_WATER_R(nMultiCods)
        ReDim temp_HYD_Multi_Paratie(nMultiCods)
        ReDim temp_ADAPT_Profile_gHYDDStab(nMultiCods)
        ReDim temp_ADAPT_Profile_gHYDStab(nMultiCods)

        Dim ApplyNewSoilCode As Boolean = False
        For i = 0 To nMultiCods
            temp_SC_Name(i) = n_USER_SoilCode(i).Name
            temp_Case_Name(i) = n_USER_SoilCode(i).S(0).Name
            temp_FHWA_Friction(i) = n_USER_SoilCode(i).S(0).F_Fr
            temp_FHWA_C(i) = n_USER_SoilCode(i).S(0).F_C
            temp_FHWA_Su(i) = n_USER_SoilCode(i).S(0).F_Su
            temp_FHWAWallFriction(i) = n_USER_SoilCode(i).S(0).F_Wall
            temp_ANCHOR_T(i) = n_USER_SoilCode(i).S(0).F_ANCH_T
            temp_ANCHOR_P(i) = n_USER_SoilCode(i).S(0).F_ANCH_P
            temp_LVProfile(i) = n_USER_SoilCode(i).S(0).F_LV
            temp_LPProfile(i) = n_USER_SoilCode(i).S(0).F_LP
            temp_RESTProfile(i) = n_USER_SoilCode(i).S(0).F_EQ
            ' The gStab/gDStab names are crossed against the F_gDSTAB/F_gSTAB fields. The
            ' write-back below crosses them the same way, so each value returns to the field it
            ' came from.
            temp_ADAPT_Profile_gStab(i) = n_USER_SoilCode(i).S(0).F_gDSTAB
            temp_ADAPT_Profile_gDStab(i) = n_USER_SoilCode(i).S(0).F_gSTAB
            temp_ADAPT_RIST_Profile(i) = n_USER_SoilCode(i).S(0).F_RES
            temp_DRIVEEarthProfile(i) = n_USER_SoilCode(i).S(0).F_DriveEarth
            temp_ADAPT_WATER_D(i) = n_USER_SoilCode(i).S(0).F_WaterDR
            temp_ADAPT_WATER_R(i) = n_USER_SoilCode(i).S(0).F_WaterRES

            temp_ADAPT_Profile_gHYDDStab(i) = n_USER_SoilCode(i).S(0).F_HYDgDST
            temp_ADAPT_Profile_gHYDStab(i) = n_USER_SoilCode(i).S(0).F_HYDgSTAB

            temp_HYD_Multi_Paratie(i) = n_USER_SoilCode(i).S(0).UseGlobalMultiplierInParatie


        Next
        Dim frm_SOIL_CODES As FRM_SoilCodes
        ' The dialog runs inside its constructor. ApplyNewSoilCode and the arrays are read
        ' afterwards, so they only reflect the user's edits if the constructor receives them
        ' ByRef.
        frm_SOIL_CODES = New FRM_SoilCodes(USER_SoilCode_mult_TEMP, temp_SC_Name, temp_Case_Name,
                                           temp_FHWA_Friction, temp_FHWA_C, temp_FHWA_Su, temp_FHWAWallFriction, temp_ANCHOR_T, temp_ANCHOR_P,
                                           temp_LVProfile, temp_LPProfile, temp_RESTProfile, ApplyNewSoilCode,
                                           temp_ADAPT_Profile_gDStab, temp_ADAPT_Profile_gStab, temp_ADAPT_RIST_Profile,
                                           temp_ADAPT_WATER_D, temp_ADAPT_WATER_R, temp_ADAPT_Profile_gHYDStab, temp_ADAPT_Profile_gHYDDStab, temp_DRIVEEarthProfile, temp_HYD_Multi_Paratie)
        Try
            If (ApplyNewSoilCode = True) Then
                ' The count is re-read from temp_SC_Name, so the rebuilt list follows the array
                ' returned by the dialog, which may hold more or fewer codes than before.
                nMultiCods = temp_SC_Name.GetUpperBound(0)
                ReDim n_USER_SoilCode(nMultiCods)
                ReDim USER_SoilCode_mult(nMultiCods)
                ' UserSoilCodes is replaced wholesale. Each entry is a clone of a freshly built
                ' code with one case, so no reference to n_USER_SoilCode is kept.
                UserSoilCodes.Clear()
                For i = 0 To nMultiCods
                    n_USER_SoilCode(i) = New General_SoilCode(0)
                    ' ResetCases(0) leaves exactly one case, which S(0) then fills from the edited
                    ' arrays.
                    n_USER_SoilCode(i).ResetCases(0)
                    USER_SoilCode_mult(i) = USER_SoilCode_mult_TEMP(i)
                    n_USER_SoilCode(i).Name = temp_SC_Name(i)
                    n_USER_SoilCode(i).S(0).Name = temp_Case_Name(i)

                    n_USER_SoilCode(i).S(0).F_ANCH_P = temp_ANCHOR_P(i)
                    n_USER_SoilCode(i).S(0).F_ANCH_T = temp_ANCHOR_T(i)
                    n_USER_SoilCode(i).S(0).F_C = temp_FHWA_C(i)
                    n_USER_SoilCode(i).S(0).F_EQ = temp_RESTProfile(i)
                    n_USER_SoilCode(i).S(0).F_Fr = temp_FHWA_Friction(i)
                    n_USER_SoilCode(i).S(0).F_LP = temp_LPProfile(i)
                    n_USER_SoilCode(i).S(0).F_LV = temp_LVProfile(i)
                    n_USER_SoilCode(i).S(0).F_Su = temp_FHWA_Su(i)
                    n_USER_SoilCode(i).S(0).F_Wall = temp_FHWAWallFriction(i)

                    n_USER_SoilCode(i).S(0).F_gDSTAB = temp_ADAPT_Profile_gStab(i)
                    n_USER_SoilCode(i).S(0).F_gSTAB = temp_ADAPT_Profile_gDStab(i)
                    n_USER_SoilCode(i).S(0).F_RES = temp_ADAPT_RIST_Profile(i)
                    n_USER_SoilCode(i).S(0).F_DriveEarth = temp_DRIVEEarthProfile(i)
                    n_USER_SoilCode(i).S(0).F_WaterDR = temp_ADAPT_WATER_D(i)
                    n_USER_SoilCode(i).S(0).F_WaterRES = temp_ADAPT_WATER_R(i)


                    n_USER_SoilCode(i).S(0).F_HYDgDST = temp_ADAPT_Profile_gHYDDStab(i)
                    n_USER_SoilCode(i).S(0).F_HYDgSTAB = temp_ADAPT_Profile_gHYDStab(i)

                    n_USER_SoilCode(i).S(0).UseGlobalMultiplierInParatie = temp_HYD_Multi_Paratie(i)

                    UserSoilCodes.Add(n_USER_SoilCode(i).Clone)

                Next
                Dim j, k As Integer
                ' Because code indices may have shifted, every stage of every wall in every design
                ' section is reset to a single MultCode entry that uses user code 0. Both inner
                ' bounds are inclusive of GetNumberOfWalls and GetNumberOfStages.
                For j = 0 To Project3D.DesignSections.GetUpperBound(0)
                    For k = 0 To Project3D.DesignSections(j).GetNumberOfWalls
                        For i = 0 To Project3D.DesignSections(j).GetNumberOfStages
                            Project3D.DesignSections(j).Staging(k).S(i).MultCode.Clear()
                            Dim newMultCode As MultCodeUse
                            newMultCode = New MultCodeUse
                            newMultCode.UseCode = True
                            newMultCode.UserCodeIndex = 0
                            Project3D.DesignSections(j).Staging(k).S(i).MultCode.Add(newMultCode)
                        Next
                    Next
                Next


            End If
        Catch ex As Exception

        End Try
        ' The dialog is disposed whether or not the changes were applied.
        Try
            frm_SOIL_CODES.Dispose()
        Catch ex As Exception

        End Try

    End Sub
    Private Sub CHK_SolveUntilStage_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_SolveUntilStage.CheckedChanged
        CBX_SolveUntilStage.Enabled = CHK_SolveUntilStage.Checked
    End Sub
    ''' <summary>
    ''' Applies the localized texts to this form through the shared localization module.
    ''' </summary>
    Private Sub InitFormLocale()

        MOD_Localization.InitFormLocale(Me)

    End Sub
    Private Sub CHK_LimitPassive_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_LimitPassive.CheckedChanged
        TXT_PassiveMaxPressure.Enabled = CHK_LimitPassive.Checked
    End Sub

    Private Sub CHK_UserDrivingSide_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UserDrivingSide.CheckedChanged
        CBX_ProblemType.Visible = CHK_UserDrivingSide.Checked
        CBX_ProblemType.Enabled = CHK_UserDrivingSide.Checked
    End Sub
    ''' <summary>
    ''' Opens the surface-line editor on the layer line selected in CBX_LayerLines for section nDES.
    ''' With no selection the index is -1 and the lookup throws, so the Catch skips the editor.
    ''' </summary>
    Private Sub BTN_LayerLinesModify_Click(sender As Object, e As EventArgs) Handles BTN_LayerLinesModify.Click
        Try
            Dim I_LINE As Integer = CBX_LayerLines.SelectedIndex
            Dim FRM_SLINE As FRM_EditSurfaceLine
            ' The editor is shown within its constructor and disposed straight after, so any edits
            ' must be written into the passed LayerLines entry by the editor itself.
            FRM_SLINE = New FRM_EditSurfaceLine(Project3D.DesignSections(nDES).LayerLines(I_LINE), Project3D.DesignSections(nDES), nDES, 0)
            FRM_SLINE.Dispose()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' A user-set trapezoid pressure (Btrap) and the Ka-based trapezoid input are mutually
    ''' exclusive: exactly one of the two inputs and its label is visible at a time.
    ''' </summary>
    Private Sub CHK_Drive_TrapSetPressure_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Drive_TrapSetPressure.CheckedChanged
        Label49.Visible = CHK_Drive_TrapSetPressure.Checked
        TXT_Btrap.Visible = CHK_Drive_TrapSetPressure.Checked

        If (CHK_Drive_TrapSetPressure.Checked = True) Then
            TXT_KaTrapezoid.Visible = False
            Label1.Visible = False
        Else
            TXT_KaTrapezoid.Visible = True
            Label1.Visible = True
        End If

    End Sub
    ''' <summary>
    ''' Same exclusivity for FHWA: the Btrap value box shows when checked, and the PAN_FHWA2 panel
    ''' shows otherwise.
    ''' </summary>
    Private Sub CHK_Drive_FHWASetPressure_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Drive_FHWASetPressure.CheckedChanged
        TXT_BtrapFHWA.Visible = CHK_Drive_FHWASetPressure.Checked
        If (CHK_Drive_FHWASetPressure.Checked = True) Then
            PAN_FHWA2.Visible = False
        Else
            PAN_FHWA2.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Both height labels show "x Hsup" only for index 1. Index 0, any other index and no selection
    ''' (-1) keep the default "x Hexc".
    ''' </summary>
    Private Sub CBX_Adaptive_Method_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Adaptive_HMethod.SelectedIndexChanged
        Dim sTXT As String
        sTXT = "x Hexc"
        Select Case CBX_Adaptive_HMethod.SelectedIndex
            Case 0
            Case 1
                sTXT = "x Hsup"
        End Select
        LAB_ADAP_HBOT.Text = sTXT
        LAB_ADAP_HTOP.Text = sTXT

    End Sub
    Private Sub CBX_Adaptive_Method_SelectedValChanged(sender As Object, e As EventArgs) Handles CBX_Adaptive_HMethod.SelectedValueChanged
        Dim nVal As Double
        nVal = 0
    End Sub
    ''' <summary>
    ''' Each apparent-pressure method shows exactly one of its four inputs and hides the rest. Index
    ''' 0 shows the mKa panel, 1 the soil-pressure edit button, 2 the mH panel and 3 the Ka/Ko
    ''' panel. Any other index leaves visibility as it was.
    ''' </summary>
    Private Sub CBX_Apparent_Method_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Apparent_Method.SelectedIndexChanged
        Select Case (CBX_Apparent_Method.SelectedIndex)
            Case 0
                PAN_Adapt_mKa.Visible = True

                BTN_EditSoilPress.Visible = False
                PAN_AdaptDR_mH.Visible = False
                PAN_AdaptKaKo.Visible = False

            Case 1
                PAN_Adapt_mKa.Visible = False

                BTN_EditSoilPress.Visible = True
                PAN_AdaptDR_mH.Visible = False
                PAN_AdaptKaKo.Visible = False
            Case 2
                PAN_Adapt_mKa.Visible = False

                BTN_EditSoilPress.Visible = False

                PAN_AdaptDR_mH.Visible = True
                PAN_AdaptKaKo.Visible = False
            Case 3
                PAN_Adapt_mKa.Visible = False

                BTN_EditSoilPress.Visible = False
                PAN_AdaptDR_mH.Visible = False

                PAN_AdaptKaKo.Visible = True
        End Select

    End Sub
    ''' <summary>
    ''' Opens the soil-pressure editor with all three constructor arguments at zero and disposes of
    ''' it once its constructor returns.
    ''' </summary>
    Private Sub BTN_EditSoilPress_Click(sender As Object, e As EventArgs) Handles BTN_EditSoilPress.Click
        Dim FRM_ADAPT_Editor As FRM_Hsoil_EasyEditor
        Dim i As Integer = 0
        Dim h As Integer = 0
        Dim j As Integer = 0
        FRM_ADAPT_Editor = New FRM_Hsoil_EasyEditor(i, h, j)
        FRM_ADAPT_Editor.Dispose()
    End Sub
    ''' <summary>
    ''' VoiceOffForForm is set while the form is loaded and cleared in Form_VisibleChanged when the
    ''' form is hidden, so the flag spans the time the form is on screen.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub

    Private Sub CHK_FWHA_AddWaterToThrust_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_FWHA_AddWaterToThrust.CheckedChanged
        CHK_FHWA_MultWATER.Visible = CHK_FWHA_AddWaterToThrust.Checked
    End Sub

    Private Sub CHK_Toe_UseFSrot_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Toe_UseFSrot.CheckedChanged
        PAN_FS_ROT_WALL.Visible = CHK_Toe_UseFSrot.Checked
    End Sub

    ''' <summary>
    ''' Index 0 hides both option panels, 1 shows only PAN_FS_ROT_WALL_OPT and 2 shows only
    ''' PAN_FS_ROT_WALLM. Other indices leave both panels unchanged.
    ''' </summary>
    Private Sub CBX_FS_ROT_WALL_OPTION_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_FS_ROT_WALL_OPTION.SelectedIndexChanged
        Select Case CBX_FS_ROT_WALL_OPTION.SelectedIndex
            Case 0
                PAN_FS_ROT_WALL_OPT.Visible = False
                PAN_FS_ROT_WALLM.Visible = False
            Case 1
                PAN_FS_ROT_WALL_OPT.Visible = True
                PAN_FS_ROT_WALLM.Visible = False
            Case 2
                PAN_FS_ROT_WALL_OPT.Visible = False
                PAN_FS_ROT_WALLM.Visible = True
        End Select

    End Sub
    Private Sub CHK_BasalFS_Circular_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_BasalFS_Circular.CheckedChanged
        GRB_CIRC_BASAL.Visible = CHK_BasalFS_Circular.Checked
    End Sub

#End Region

End Class
End Namespace
