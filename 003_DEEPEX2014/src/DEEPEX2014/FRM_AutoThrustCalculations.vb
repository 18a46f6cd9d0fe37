' A modal dialog for editing one stage's wedge settings and its active and passive thrust search
' settings, and for copying the result to a chosen range of stages and walls. The stage-based
' constructor fills the stage combos, loads one stage into the controls through UpdateMyFRM and
' then blocks on ShowDialog. If OK was pressed, the GetForm overloads write the controls back:
' first choosing the walls, then the stage range, then each Stage. The change handlers only toggle
' which panels are visible. The XML constructor only initialises and localises the form, then
' passes it to AddControlFormToXml.
Imports System.Xml

Namespace DEEPEX2014
Public Class FRM_AutoThrustCalculations

    ''' <summary>
    ''' Stays 0 unless OK sets it to -1. Cancel, or closing the window, leaves 0, so the check after
    ''' ShowDialog skips writing any stage.
    ''' </summary>
    Public GetVals As Integer

    ''' <summary>
    ''' Builds the form only to pass it to AddControlFormToXml. No stage data is loaded and the
    ''' dialog is never shown.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub


    ''' <summary>
    ''' All of the work, including writing results back, happens inside this constructor after the
    ''' modal dialog closes.
    ''' </summary>
    Public Sub New(ByRef DS_index As Integer, ByRef MyN As Integer, ByRef MyWallIndex As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        With Project3D
            ' Every later read and write uses the design section at A, which GetMyDSparent
            ' resolves from DS_index.
            Dim A As Integer = GetMyDSparent(.DesignSections, DS_index)

            MyStageIndex = MyN

            ' All three stage lists are built from the first wall's stage list (Staging(0)), even
            ' when a right wall is being edited.
            UpdateStageListComboBox(.DesignSections(A).Staging(0).S, CBX_ApplyStage)

            UpdateStageListComboBox(.DesignSections(A).Staging(0).S, CBX_Stage1)
            UpdateStageListComboBox(.DesignSections(A).Staging(0).S, CBX_Stage2)

            ' Loads the initial control values from a single stage, MyN, on the wall chosen by
            ' MyWallIndex.
            UpdateMyFRM(.DesignSections(A), MyN, MyWallIndex)
            LAB_L1.Text = Project3D.GeneralInfo.UnitL
            LAB_L2.Text = Project3D.GeneralInfo.UnitL
            LAB_L3.Text = Project3D.GeneralInfo.UnitL
            LAB_L4.Text = Project3D.GeneralInfo.UnitL
            LAB_L5.Text = Project3D.GeneralInfo.UnitL
            LAB_L6.Text = Project3D.GeneralInfo.UnitL

            CBX_ApplyStage.SelectedIndex = MyStageIndex
            CBX_Stage1.SelectedIndex = 0
            ' By default the range runs from the first entry up to the index returned by
            ' GetNumberOfStages.
            CBX_Stage2.SelectedIndex = .DesignSections(A).GetNumberOfStages
            ' This runs after UpdateMyFRM, so it overrides the loaded stage values. Checking the
            ' box fires its CheckedChanged handler, which shows PAN_THETA.
            If IsBasicSPW Then
                CBX_WedgeAnalysisType.Enabled = False
                CHK_UseDistributionAngleAct.Checked = True
                CHK_UseDistributionAngleAct.Enabled = False
            End If
            ' Blocks until OK or Cancel calls Hide, which ends the modal loop.
            Me.ShowDialog()
            ' In VB any nonzero Integer is True, so GetVals = -1 triggers the write-back.
            If GetVals Then GetForm(.DesignSections(A), MyWallIndex)
        End With

    End Sub

#Region "Form set up"

    ''' <summary>
    ''' Any localisation failure is swallowed, and the form keeps its designer text.
    ''' </summary>
    Private Sub InitFormLocale()
        Try
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Update form"

    ''' <summary>
    ''' Example: with UseRightWall True and Windex 1, the values come from Staging(1).S(MyN). Any
    ''' other Windex, or UseRightWall False, reads from Staging(0).
    ''' </summary>
    Private Sub UpdateMyFRM(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef Windex As Integer)

        If Not DS.UseRightWall Then
            UpdateMyFRM(DS.Staging(0).S(MyN))
        Else

            If Windex = 1 Then
                UpdateMyFRM(DS.Staging(1).S(MyN))
            Else
                UpdateMyFRM(DS.Staging(0).S(MyN))
            End If

        End If

    End Sub

    ''' <summary>
    ''' Mirrors GetForm(Stage). Setting SelectedIndex and Checked fires the change handlers, so
    ''' panel visibility follows the loaded values.
    ''' </summary>
    Private Sub UpdateMyFRM(ByRef MyST As Stage)
        With MyST
            CHK_ForceWedge.Checked = .WedgeSettings.Wedge_ForcePAS
            CHK_Wedge_ACT.Checked = .WedgeSettings.Wedge_ForceACT
            CHK_OptimizeWedge.Checked = .WedgeSettings.UseWedgeOptimization
            TXT_WactMAX.Text = CStr(.WedgeSettings.Wedge_ACTmax)
            TXT_WactMIN.Text = CStr(.WedgeSettings.Wedge_ACTmin)
            TXT_WpassMax.Text = CStr(.WedgeSettings.Wedge_PASmax)
            TXT_WpassMIN.Text = CStr(.WedgeSettings.Wedge_PASmin)

            CHK_UseActiveSmoothing.Checked = .WedgeSettings.UseActivePressureSmoothing
            CHK_Act_RemoveExtremes.Checked = .WedgeSettings.SmoothingErrorValue
            TXT_ActErrorLimit.Text = CStr(.WedgeSettings.SmoothingError)

            TXT_AutoKa_Dxi.Text = CStr(.ActiveCFS.DXstart)
            TXT_AutoKa_DXtol.Text = CStr(.ActiveCFS.DXtol)
            TXT_AutoKa_Np.Text = CStr(.ActiveCFS.nP)
            TXT_AutoKa_XmaxM.Text = CStr(.ActiveCFS.mMax)
            TXT_AUTOKa_Xmin_M.Text = CStr(.ActiveCFS.mMin)

            TXT_AutoKa_DZ.Text = CStr(.ActiveCFS.DZ)
            TXT_StepIncrement.Text = CStr(.ActiveCFS.StepIncrement)
            CBX_IncrementType.SelectedIndex = .ActiveCFS.InitialIncrementType

            CBX_CulmansApproach.SelectedIndex = .WedgeSettings.CulmansApproach
            CBX_SmoothingActive.SelectedIndex = .ActiveCFS.SmoothingMethod

            TXT_AutoKp_Dxi.Text = CStr(.PassiveCFS.DXstart)
            TXT_AutoKp_DXtol.Text = CStr(.PassiveCFS.DXtol)
            TXT_AutoKp_Np.Text = CStr(.PassiveCFS.nP)
            TXT_AutoKp_XmaxM.Text = CStr(.PassiveCFS.mMax)
            TXT_AUTOKp_Xmin_M.Text = CStr(.PassiveCFS.mMin)
            TXT_AutoKp_DZ.Text = CStr(.PassiveCFS.DZ)
            ' Its handler calls the distribution-angle handler, and the line setting that checkbox
            ' below then fires it again with the final checkbox value.
            CBX_WedgeAnalysisType.SelectedIndex = .WedgeSettings.WedgeAnalysisType
            CHK_UseRatingMethod.Checked = .WedgeSettings.UsePressureRatingMethod
            CHK_IncludeNailsInAct.Checked = .ActiveCFS.IncludeNailsInRes
            CHK_IncludeNailsInPass.Checked = .PassiveCFS.IncludeNailsInRes
            CHK_UseDistributionAngleAct.Checked = .WedgeSettings.UseDistributionAngleActive
            TXT_THETA.Text = CStr(.WedgeSettings.THETA)

            ' Only the passive search algorithm is read, but GetForm writes this one combo to both
            ' ActiveCFS and PassiveCFS.
            CBX_SearchAlgo.SelectedIndex = .PassiveCFS.SearchAlgorithm
            CBX_SmoothingPassive.SelectedIndex = .PassiveCFS.SmoothingMethod
            CHK_SmoothPassivePressures.Checked = .WedgeSettings.SmoothPassivePressures


        End With

    End Sub

#End Region

#Region "GetForm"

    ''' <summary>
    ''' CDbl and CInt throw on non-numeric text. BTNOk_Click runs FormValuesAreValid first, so a bad
    ''' field blocks OK and no stage is changed.
    ''' </summary>
    Private Sub GetForm(ByRef MyST As Stage)
        '*****************************************
        ' This method collects the data from the FORM 
        ' and saves it into the specified Stage
        '*****************************************
        With MyST

            .WedgeSettings.Wedge_ForcePAS = CHK_ForceWedge.Checked
            .WedgeSettings.Wedge_ForceACT = CHK_Wedge_ACT.Checked
            .WedgeSettings.UseWedgeOptimization = CHK_OptimizeWedge.Checked
            .WedgeSettings.Wedge_ACTmax = CDbl(TXT_WactMAX.Text)
            .WedgeSettings.Wedge_ACTmin = CDbl(TXT_WactMIN.Text)
            .WedgeSettings.Wedge_PASmax = CDbl(TXT_WpassMax.Text)
            .WedgeSettings.Wedge_PASmin = CDbl(TXT_WpassMIN.Text)

            .WedgeSettings.UsePressureRatingMethod = CHK_UseRatingMethod.Checked
            .WedgeSettings.UseActivePressureSmoothing = CHK_UseActiveSmoothing.Checked
            .WedgeSettings.UseActivePressureSmoothing = CHK_UseActiveSmoothing.Checked
            .WedgeSettings.SmoothingErrorValue = CHK_Act_RemoveExtremes.Checked
            .WedgeSettings.SmoothingError = CDbl(TXT_ActErrorLimit.Text)
            .WedgeSettings.CulmansApproach = CBX_CulmansApproach.SelectedIndex
            .WedgeSettings.SmoothPassivePressures = CHK_SmoothPassivePressures.Checked

            .ActiveCFS.DXstart = CDbl(TXT_AutoKa_Dxi.Text)
            .ActiveCFS.DXtol = CDbl(TXT_AutoKa_DXtol.Text)
            .ActiveCFS.nP = CInt(TXT_AutoKa_Np.Text)
            .ActiveCFS.mMax = CDbl(TXT_AutoKa_XmaxM.Text)
            .ActiveCFS.mMin = CDbl(TXT_AUTOKa_Xmin_M.Text)
            .ActiveCFS.DZ = CDbl(TXT_AutoKa_DZ.Text)
            .ActiveCFS.IncludeNailsInRes = CHK_IncludeNailsInAct.Checked
            .ActiveCFS.StepIncrement = CDbl(TXT_StepIncrement.Text)
            .ActiveCFS.InitialIncrementType = CBX_IncrementType.SelectedIndex
            .ActiveCFS.SmoothingMethod = CBX_SmoothingActive.SelectedIndex

            .PassiveCFS.DXstart = CDbl(TXT_AutoKp_Dxi.Text)
            .PassiveCFS.DXtol = CDbl(TXT_AutoKp_DXtol.Text)
            .PassiveCFS.nP = CInt(TXT_AutoKp_Np.Text)
            .PassiveCFS.mMax = CDbl(TXT_AutoKp_XmaxM.Text)
            .PassiveCFS.mMin = CDbl(TXT_AUTOKp_Xmin_M.Text)
            .PassiveCFS.DZ = CDbl(TXT_AutoKp_DZ.Text)
            .PassiveCFS.SmoothingMethod = CBX_SmoothingPassive.SelectedIndex

            .WedgeSettings.WedgeAnalysisType = CBX_WedgeAnalysisType.SelectedIndex
            .PassiveCFS.IncludeNailsInRes = CHK_IncludeNailsInPass.Checked
            .WedgeSettings.UseDistributionAngleActive = CHK_UseDistributionAngleAct.Checked
            .WedgeSettings.THETA = CDbl(TXT_THETA.Text)
            .PassiveCFS.SearchAlgorithm = CBX_SearchAlgo.SelectedIndex
            .ActiveCFS.SearchAlgorithm = CBX_SearchAlgo.SelectedIndex

        End With

    End Sub

    ''' <summary>
    ''' By default every stage from 0 to Count-1 is written. "Apply to stage" narrows the range to
    ''' one index. "From stage to stage" uses both combos, so for example Stage1 = 2 and Stage2 = 4
    ''' writes stages 2, 3 and 4. If the first index is greater than the second, the loop runs zero
    ''' times.
    ''' </summary>
    Private Sub GetForm(ByRef ST As List(Of Stage))
        Dim A As Integer = 0, B As Integer = ST.Count - 1

        If RB_Apply_ToStage.Checked Then
            A = CBX_ApplyStage.SelectedIndex
            B = A
        End If
        If RB_Apply_FromStageToStage.Checked Then
            A = CBX_Stage1.SelectedIndex
            B = CBX_Stage2.SelectedIndex
        End If
        For N As Integer = A To B
            GetForm(ST(N))
        Next N

    End Sub

    ''' <summary>
    ''' Picks which walls receive the stage range. Without a right wall, only Staging(0) is written.
    ''' Otherwise index 0 writes wall 0, index 1 writes wall 1, and index 2 writes both. Any
    ''' negative index writes walls 0 and 1, plus walls 2 through GetNumberOfWalls when there is
    ''' more than one wall. For example, -1 with 4 walls writes Staging 0, 1, 2, 3 and 4.
    ''' </summary>
    Private Sub GetForm(ByRef DS As DesignSection, ByRef MyWallIndex As Integer)
        If Not DS.UseRightWall Then
            GetForm(DS.Staging(0).S)
        Else
            If MyWallIndex <= 0 Or MyWallIndex = 2 Then GetForm(DS.Staging(0).S)
            If MyWallIndex < 0 Or MyWallIndex = 1 Or MyWallIndex = 2 Then GetForm(DS.Staging(1).S)

            If MyWallIndex < 0 And DS.GetNumberOfWalls > 1 Then
                For CI As Integer = 2 To DS.GetNumberOfWalls
                    GetForm(DS.Staging(CI).S)
                Next CI
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Index 0 shows the GRB_2 group with the Culmann approach combo. Index 1 shows GRB_2A and
    ''' GRB_2B with the search algorithm combo.
    ''' </summary>
    Private Sub CBX_WedgeAnalysisType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WedgeAnalysisType.SelectedIndexChanged
        Select Case CBX_WedgeAnalysisType.SelectedIndex
            Case 0
                GRB_2.Visible = True
                GRB_2A.Visible = False
                GRB_2B.Visible = False
                CBX_CulmansApproach.Visible = True
                CBX_SearchAlgo.Visible = False

            Case 1
                GRB_2.Visible = False
                GRB_2B.Visible = True
                GRB_2A.Visible = True
                GRB_2B.BringToFront()
                CBX_CulmansApproach.Visible = False
                CBX_SearchAlgo.Visible = True

        End Select
        ' Must run last, because the distribution-angle handler overrides the visibility of GRB_2
        ' and GRB_2A set above.
        CHK_UseDistributionAngleAct_CheckedChanged(sender, e)
    End Sub

    ''' <summary>
    ''' GetVals is set only after every numeric box converts, so a rejected OK leaves the dialog
    ''' open and GetVals unchanged.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        If Not FormValuesAreValid() Then
            MsgBox("Please enter a number in every numeric field.")
            Return
        End If
        Me.GetVals = -1
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Checks that every numeric box converts the same way GetForm converts it.
    ''' </summary>
    Private Function FormValuesAreValid() As Boolean
        ' Uses the same CDbl and CInt conversions as GetForm and discards the results. Any
        ' conversion exception gives False. Combo selections are not checked.
        Try
            For Each T As Control In New Control() {TXT_WactMAX, TXT_WactMIN, TXT_WpassMax, TXT_WpassMIN,
                    TXT_ActErrorLimit, TXT_AutoKa_Dxi, TXT_AutoKa_DXtol, TXT_AutoKa_XmaxM, TXT_AUTOKa_Xmin_M,
                    TXT_AutoKa_DZ, TXT_StepIncrement, TXT_AutoKp_Dxi, TXT_AutoKp_DXtol, TXT_AutoKp_XmaxM,
                    TXT_AUTOKp_Xmin_M, TXT_AutoKp_DZ, TXT_THETA}
                Dim D As Double = CDbl(T.Text)
            Next
            Dim NA As Integer = CInt(TXT_AutoKa_Np.Text)
            Dim NP As Integer = CInt(TXT_AutoKp_Np.Text)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Hides without touching GetVals, so no stage is written.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()

    End Sub

    Private Sub RB_Apply_ToStage_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Apply_ToStage.CheckedChanged
        CBX_ApplyStage.Enabled = RB_Apply_ToStage.Checked
    End Sub

    Private Sub RB_Apply_FromStageToStage_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Apply_FromStageToStage.CheckedChanged
        PAN_ApplyToStages.Enabled = RB_Apply_FromStageToStage.Checked
    End Sub


    ''' <summary>
    ''' At most one of the three areas is shown. When checked, only PAN_THETA is shown. When
    ''' unchecked, analysis type 0 shows GRB_2, type 1 shows GRB_2A, and any other index, such as
    ''' -1, shows none.
    ''' </summary>
    Private Sub CHK_UseDistributionAngleAct_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseDistributionAngleAct.CheckedChanged
        Dim A, B, C As Boolean
        If CHK_UseDistributionAngleAct.Checked Then
            C = True
        Else

            Select Case CBX_WedgeAnalysisType.SelectedIndex
                Case 0
                    A = True
                Case 1
                    B = True
            End Select
        End If
        GRB_2.Visible = A
        GRB_2A.Visible = B
        PAN_THETA.Visible = C

    End Sub
    ''' <summary>
    ''' VoiceOffForForm is set while the dialog is open and cleared when it is hidden by OK or
    ''' Cancel.
    ''' </summary>
    Public Sub Form_loading(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then
            VoiceOffForForm = False
        End If
    End Sub



    ''' <summary>
    ''' The step increment panel is shown only for increment type index 1.
    ''' </summary>
    Private Sub CB_IncrementType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_IncrementType.SelectedIndexChanged
        If CBX_IncrementType.SelectedIndex = 1 Then
            PAN_STEP_INCREMENT.Visible = True
        Else
            PAN_STEP_INCREMENT.Visible = False
        End If
    End Sub

    Private Sub CHK_Act_RemoveExtremes_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Act_RemoveExtremes.CheckedChanged
        PAN_ErrorCorAct.Visible = CHK_Act_RemoveExtremes.Checked

    End Sub

    Private Sub CHK_UseActiveSmoothing_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseActiveSmoothing.CheckedChanged
        GRB_ACT_SMOOTH.Visible = CHK_UseActiveSmoothing.Checked
    End Sub

    ''' <summary>
    ''' Set by the stage-based constructor and used only to preselect CBX_ApplyStage.
    ''' </summary>
    Private MyStageIndex As Integer

End Class
End Namespace
