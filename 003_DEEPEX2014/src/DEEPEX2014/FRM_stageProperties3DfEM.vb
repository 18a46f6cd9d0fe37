' Dialog for editing solver settings on a list of stage property objects that it shares with the
' caller. The constructor fills three stage pickers with entries 0 through MaxNumberOfStages, then
' loads the chosen stage's values into the controls. OK copies the control values into one stage,
' a range of stages or every stage, depending on the radio buttons, and then closes. Cancel only
' closes. The minimum cohesion settings live on the model rather than on a stage, so they are read
' and written alongside the stage values.
Namespace DEEPEX2014
Public Class FRM_stageProperties3DfEM
    ''' <summary>
    ''' Holds the caller's list, so GetForm writes into the caller's stage objects when OK is
    ''' pressed.
    ''' </summary>
    Public StagePropsref As List(Of FEM3D_Stage_properties)
    Public MyStageIndex As Integer


    Public Sub New(ByRef StageProps As List(Of FEM3D_Stage_properties), ByRef Stg As Integer, ByRef changeToDyna As Boolean)


        ' llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        MyStageIndex = Stg

        StagePropsref = StageProps

        UpdateStageListComboBox(CBX_ApplyStage)
        UpdateStageListComboBox(CBX_Stage1)
        UpdateStageListComboBox(CBX_Stage2)

        ' Stg must be a valid index into StageProps. The stage is loaded before the pickers get
        ' their indexes.
        UpdateMyFRM(StageProps(Stg))

        CBX_ApplyStage.SelectedIndex = MyStageIndex

        CBX_Stage1.SelectedIndex = 0
        ' The picker lists 0 through MaxNumberOfStages inclusive, so this index selects its last
        ' entry.
        CBX_Stage2.SelectedIndex = Project3D.MaxNumberOfStages


        ' Overrides the loaded analysis type with index 3, time history. The change event then
        ' shows the dynamic panel.
        If changeToDyna = True Then
            CBX_AnalysisType.SelectedIndex = 3

        End If


    End Sub

    Sub UpdateStageListComboBox(ByRef CBX As ComboBox)

        CBX.Items.Clear()

        Dim i As Integer

        Dim mx As Integer = Project3D.MaxNumberOfStages()

        ' Inclusive bounds: with mx = 4 the list holds five items, "0: Stage" through "4: Stage".
        For i = 0 To mx
            Dim st As String = ""
            If st = "" Then
                st = CStr(i) & ": " & "Stage"
            End If

            CBX.Items.Add(st)
        Next i


    End Sub

    Private Sub UpdateMyFRM(ByRef ST As FEM3D_Stage_properties)

        'GENERAL PROPERTIES
        Me.CHK_ArcLength.Checked = ST.UseArcLengthControl

        Me.TXT_InitialSubstepIncrement.Text = ST.FE_InitialSubStepIncrement

        Me.TXT_SubstepRelativeTol.Text = ST.FE_SubStepRelativeTolerance

        'FEM PARAMETERS

        Me.CBX_AnalysisType.SelectedIndex = ST.AnalysisType

        Me.TXT_dynaDt.Text = ST.dynaDt
        Me.TXT_dynaN.Text = ST.dynaN
        Me.TXT_consolidationDT.Text = ST.Cons_Duration

        Me.CHK_combineAlgos.Checked = ST.combineAlgos
        Me.CBX_Algorithm.SelectedIndex = ST.Algorithm
        Me.CBX_substepmethod.SelectedIndex = ST.substepMethod
        Me.TXT_DesiredMaxIt.Text = ST.desired_max_it
        Me.TXT_DesiredMinIt.Text = ST.desired_min_it
        Me.TXT_MaxIt.Text = ST.max_iterations
        Me.TXT_overRelaxation.Text = ST.over_relaxation

        ' The two desired-iteration boxes are disabled when the loaded method equals the stage's
        ' substepMethod_onlyDecrease value.
        If CBX_substepmethod.SelectedIndex = ST.substepMethod_onlyDecrease Then
            TXT_DesiredMaxIt.Enabled = False
            TXT_DesiredMinIt.Enabled = False
        Else
            TXT_DesiredMaxIt.Enabled = True
            TXT_DesiredMinIt.Enabled = True
        End If

        ' These come from the model-wide properties, not from ST, so every stage shows the same
        ' values.
        CHK_UseMinC.Checked = Project3D.FEM3D_modelproperties.UseMinimumCohesion
        TXT_minC.Text = Project3D.FEM3D_modelproperties.MinCohesion
        LAB_c1.Text = Project3D.GeneralInfo.UnitC

    End Sub

    Private Sub GetForm(ByRef ST As FEM3D_Stage_properties)

        'GENERAL PROPERTIES
        ST.UseArcLengthControl = Me.CHK_ArcLength.Checked

        ST.FE_SubStepRelativeTolerance = Me.TXT_SubstepRelativeTol.Text

        ST.FE_InitialSubStepIncrement = tXt_InitialSubstepIncrement.Text

        'FEM PARAMETERS

        ST.AnalysisType = CBX_AnalysisType.SelectedIndex

        ST.dynaDt = Me.TXT_dynaDt.Text
        ST.dynaN = Me.TXT_dynaN.Text
        ST.Cons_Duration = Me.TXT_consolidationDT.Text

        ST.combineAlgos = CHK_combineAlgos.Checked
        ST.Algorithm = Me.CBX_Algorithm.SelectedIndex
        ST.substepMethod = CBX_substepmethod.SelectedIndex
        ST.desired_max_it = TXT_DesiredMaxIt.Text
        ST.desired_min_it = TXT_DesiredMinIt.Text
        ST.max_iterations = TXT_MaxIt.Text
        ST.over_relaxation = TXT_overRelaxation.Text

        ' Runs once per stage in the range loop. Each pass writes the same control values, so the
        ' model ends with the form's settings.
        Project3D.FEM3D_modelproperties.UseMinimumCohesion = CHK_UseMinC.Checked
        Project3D.FEM3D_modelproperties.MinCohesion = TXT_minC.Text
        Project3D.GeneralInfo.UnitC = LAB_c1.Text


    End Sub

    Private Sub GetForm(ByRef ST As List(Of FEM3D_Stage_properties))

        Dim i1 As Integer = 0
        ' With neither radio button checked, the default range covers the whole list.
        Dim i2 As Integer = ST.Count - 1

        If RB_Apply_ToStage.Checked = True Then
            i1 = CBX_ApplyStage.SelectedIndex
            i2 = i1
        End If

        ' For example, Stage1 = 2 and Stage2 = 5 write stages 2, 3, 4 and 5. If Stage1 is greater
        ' than Stage2, the loop writes nothing. Stage2 must stay below ST.Count.
        If RB_Apply_FromStageToStage.Checked = True Then
            i1 = CBX_Stage1.SelectedIndex
            i2 = CBX_Stage2.SelectedIndex
        End If


        For i As Integer = i1 To i2
            GetForm(ST(i))
        Next


    End Sub


    Private Sub RB_Apply_ToStage_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Apply_ToStage.CheckedChanged
        CBX_ApplyStage.Enabled = RB_Apply_ToStage.Checked
    End Sub

    Private Sub RB_Apply_FromStageToStage_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Apply_FromStageToStage.CheckedChanged
        PAN_ApplyToStages.Enabled = RB_Apply_FromStageToStage.Checked
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load


        ' The flag is set while the form is loaded and cleared again in Form_VisibleChanged once
        ' it is hidden.
        VoiceOffForForm = True

    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged

        If Me.Visible = False Then
            VoiceOffForForm = False

        End If

    End Sub

    Private Sub CBX_AnalysisType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_AnalysisType.SelectedIndexChanged


        ' Only consolidation (1) and time history (3) have their own panels. Plastic (0) and c-phi
        ' reduction (2) hide both panels.
        If CBX_AnalysisType.SelectedIndex = 0 Then 'PLASTIC


            Pnl_consolidation.Visible = False
            Pnl_dynamic.Visible = False

        ElseIf CBX_AnalysisType.SelectedIndex = 1 Then ' CONSOLIDATION

            Pnl_consolidation.Visible = True
            Pnl_dynamic.Visible = False

        ElseIf CBX_AnalysisType.SelectedIndex = 2 Then ' C-PHI REDUCTION

            Pnl_consolidation.Visible = False
            Pnl_dynamic.Visible = False

        ElseIf CBX_AnalysisType.SelectedIndex = 3 Then ' TIME HISTORY

            Pnl_consolidation.Visible = False
            Pnl_dynamic.Visible = True

        End If

    End Sub

    Friend Sub CBX_substepmethod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_substepmethod.SelectedIndexChanged
        ' Index 0 disables the desired max and min iteration boxes, and any other index enables
        ' them.
        If CBX_substepmethod.SelectedIndex = 0 Then
            TXT_DesiredMaxIt.Enabled = False
            TXT_DesiredMinIt.Enabled = False

        Else
            TXT_DesiredMaxIt.Enabled = True
            TXT_DesiredMinIt.Enabled = True
        End If
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click

        Me.Close()

    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        ' Copies the form into the selected stages before closing. Closing alone, as Cancel does,
        ' leaves the list unchanged.
        GetForm(StagePropsref)
        Me.Close()

    End Sub

    Private Sub CHK_UseMinC_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseMinC.CheckedChanged

        ' Also fires when UpdateMyFRM sets the checkbox, so the group box matches the loaded model
        ' value.
        GRB_MIN_C.Visible = CHK_UseMinC.Checked

    End Sub
End Class

End Namespace
