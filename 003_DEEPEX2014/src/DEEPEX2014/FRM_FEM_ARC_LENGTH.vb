' A modal dialog for editing a stage's finite element solver settings, including arc-length
' control, substep size and tolerance, analysis type, algorithm and iteration limits. The editing
' constructor fills the controls from one stage of the parent design section. It then blocks on
' ShowDialog. Only when OK was pressed does it copy the controls back into every staging list of
' that section, over the chosen stage range. The other constructor only builds the form and passes
' it with the given XML document and node to AddControlFormToXml.
Imports DEEPEX2014.MOD_StageClass
Namespace DEEPEX2014
Public Class FRM_FEM_ARC_LENGTH
    Public GetVals As Boolean
    Public MyStageIndex As Integer
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New(ByRef DS_index As Integer, ByRef MyN As Integer, ByRef changeToDyna As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()


        ' Stage lists and values are always read from the parent section's first staging list, so
        ' combo box indices refer to that list.
        Dim DS_parent As Integer = GetMyDSparent(Project3D.DesignSections, DS_index)
        MyStageIndex = MyN
        UpdateStageListComboBox(Project3D.DesignSections(DS_parent).Staging(0).S, CBX_ApplyStage)
        UpdateStageListComboBox(Project3D.DesignSections(DS_parent).Staging(0).S, CBX_Stage1)
        UpdateStageListComboBox(Project3D.DesignSections(DS_parent).Staging(0).S, CBX_Stage2)
        UpdateMyFRM(Project3D.DesignSections(DS_parent), MyN)
        CBX_ApplyStage.SelectedIndex = MyStageIndex
        CBX_Stage1.SelectedIndex = 0
        ' Defaults the range to run from the first stage to the index GetNumberOfStages returns.
        CBX_Stage2.SelectedIndex = Project3D.DesignSections(DS_parent).GetNumberOfStages()

        If changeToDyna Then
            CBX_AnalysisType.SelectedIndex = 3
        End If

        ' Blocks until OK or Cancel hides the form, so the write-back below runs after the user
        ' has finished.
        ShowDialog()

        If GetVals Then
            GetForm(Project3D.DesignSections(DS_parent))
        End If

    End Sub
    Private Sub InitFormLocale()
        ' Any localization failure is swallowed, so the form still opens with its designer text.
        Try
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception
            Return
        End Try
    End Sub
    Private Sub UpdateMyFRM(ByRef DS As DesignSection, ByRef MyN As Integer)

        UpdateMyFRM(DS.Staging(0).S(MyN))

    End Sub
    ''' <summary>
    ''' Setting the combo box indices fires their change handlers, so panel visibility follows the
    ''' loaded stage. The substep check at the end then sets the iteration fields' enabled state
    ''' from the stage's own constant.
    ''' </summary>
    Private Sub UpdateMyFRM(ByRef ST As Stage)
        CHK_ArcLength.Checked = ST.UseArcLengthControl
        TXT_InitialSubstepIncrement.Text = ST.FE_InitialSubStepIncrement
        TXT_SubstepRelativeTol.Text = ST.FE_SubStepRelativeTolerance
        CBX_AnalysisType.SelectedIndex = ST.AnalysisType
        TXT_dynaDt.Text = ST.dynaDt
        TXT_dynaN.Text = ST.dynaN
        TXT_consolidationDT.Text = ST.Stage_Duration
        CHK_combineAlgos.Checked = ST.combineAlgos
        CBX_Algorithm.SelectedIndex = ST.Algorithm
        CBX_substepmethod.SelectedIndex = ST.substepMethod
        TXT_DesiredMaxIt.Text = ST.desired_max_it
        TXT_DesiredMinIt.Text = ST.desired_min_it
        TXT_MaxIt.Text = ST.max_iterations
        TXT_overRelaxation.Text = ST.over_relaxation
        If CBX_substepmethod.SelectedIndex = ST.substepMethod_onlyDecrease Then
            TXT_DesiredMaxIt.Enabled = False
            TXT_DesiredMinIt.Enabled = False
        Else
            TXT_DesiredMaxIt.Enabled = True
            TXT_DesiredMinIt.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Text box values are assigned as they stand, so any conversion to the stage fields' types
    ''' happens here.
    ''' </summary>
    Private Sub GetForm(ByRef ST As Stage)
        ST.UseArcLengthControl = CHK_ArcLength.Checked
        ST.FE_SubStepRelativeTolerance = TXT_SubstepRelativeTol.Text
        ST.FE_InitialSubStepIncrement = TXT_InitialSubstepIncrement.Text
        ST.AnalysisType = CBX_AnalysisType.SelectedIndex
        ST.dynaDt = TXT_dynaDt.Text
        ST.dynaN = TXT_dynaN.Text
        ST.Stage_Duration = TXT_consolidationDT.Text
        ST.combineAlgos = CHK_combineAlgos.Checked
        ST.Algorithm = CBX_Algorithm.SelectedIndex
        ST.substepMethod = CBX_substepmethod.SelectedIndex
        ST.desired_max_it = TXT_DesiredMaxIt.Text
        ST.desired_min_it = TXT_DesiredMinIt.Text
        ST.max_iterations = TXT_MaxIt.Text
        ST.over_relaxation = TXT_overRelaxation.Text

        ' Type 3 (dynamic) matches no branch and keeps both flags as they were; only 0, 1 and 2
        ' set them.
        If ST.AnalysisType = 2 Then
            ST.PerformStrengthReductionAnalysis = True
            ST.PerformConsolidation = False
        ElseIf ST.AnalysisType = 1 Then
            ST.PerformStrengthReductionAnalysis = False
            ST.PerformConsolidation = True
        ElseIf ST.AnalysisType = 0 Then
            ST.PerformStrengthReductionAnalysis = False
            ST.PerformConsolidation = False
        End If
    End Sub
    ''' <summary>
    ''' Default range is the whole list. A single-stage choice narrows it to one index, and a
    ''' from–to choice uses the two combo boxes. For example, 2 and 4 update stages 2, 3 and 4,
    ''' while a start after the end updates nothing.
    ''' </summary>
    Private Sub GetForm(ByRef ST As List(Of Stage))
        Dim Ct1 As Integer = 0
        Dim Ct2 As Integer = ST.Count - 1
        If RB_Apply_ToStage.Checked Then
            Ct1 = CBX_ApplyStage.SelectedIndex
            Ct2 = Ct1
        End If
        If RB_Apply_FromStageToStage.Checked Then
            Ct1 = CBX_Stage1.SelectedIndex
            Ct2 = CBX_Stage2.SelectedIndex
        End If
        For i As Integer = Ct1 To Ct2
            GetForm(ST(i))
        Next
    End Sub
    Private Sub GetForm(ByRef DS As DesignSection)
        ' The bound is inclusive, and the same stage range is applied to each staging list in
        ' turn.
        For i As Integer = 0 To DS.GetNumberOfWalls()
            GetForm(DS.Staging(i).S)
        Next
    End Sub
    Private Sub RB_Apply_ToStage_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Apply_ToStage.CheckedChanged
        CBX_ApplyStage.Enabled = RB_Apply_ToStage.Checked
    End Sub
    Private Sub RB_Apply_FromStageToStage_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Apply_FromStageToStage.CheckedChanged
        PAN_ApplyToStages.Enabled = RB_Apply_FromStageToStage.Checked
    End Sub
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' Hiding ends ShowDialog; the flag is what tells the constructor to save the values.
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        ' GetVals stays False, so the constructor writes nothing back.
        Me.Hide()
    End Sub

    Sub Form_loading(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' The flag is set on load and cleared only once the form becomes hidden.
        VoiceOffForForm = True
    End Sub
    Sub Form_VisibleChanged(sender As System.Object, e As System.EventArgs) Handles MyBase.VisibleChanged
        If Not Me.Visible Then
            VoiceOffForForm = False
        End If
    End Sub

    Private Sub CBX_AnalysisType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_AnalysisType.SelectedIndexChanged
        ' Indices 0 and 2 hide both panels, 1 shows the consolidation duration, and 3 shows the
        ' dynamic time step and count.
        If CBX_AnalysisType.SelectedIndex = 0 Then
            Pnl_consolidation.Visible = False
            Pnl_dynamic.Visible = False
        ElseIf CBX_AnalysisType.SelectedIndex = 1 Then
            Pnl_consolidation.Visible = True
            Pnl_dynamic.Visible = False
        ElseIf CBX_AnalysisType.SelectedIndex = 2 Then
            Pnl_consolidation.Visible = False
            Pnl_dynamic.Visible = False
        ElseIf CBX_AnalysisType.SelectedIndex = 3 Then
            Pnl_consolidation.Visible = False
            Pnl_dynamic.Visible = True
        End If
    End Sub
    Friend Sub CBX_substepmethod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_substepmethod.SelectedIndexChanged
        ' Method 0 disables the desired min and max iteration fields; every other method enables
        ' them.
        If CBX_substepmethod.SelectedIndex = 0 Then
            TXT_DesiredMaxIt.Enabled = False
            TXT_DesiredMinIt.Enabled = False
        Else
            TXT_DesiredMaxIt.Enabled = True
            TXT_DesiredMinIt.Enabled = True
        End If
    End Sub
End Class
End Namespace
