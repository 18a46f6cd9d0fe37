' Modal dialog for editing the support-spacing and tieback-angle ranges of an optimizer record
' passed by reference. The constructor loads the record's fields and the project's length unit
' into the controls, then blocks on ShowDialog. Only if OK set GetVals are the control values read
' back into the record. The two combo boxes' change handlers enable or disable the group boxes
' holding the range inputs.
Namespace DEEPEX2014
Public Class FRM_SupportSpacing_Opt
    Public GetVals As Boolean

    Sub New(ByRef o As Object)

        InitializeComponent()
        Dim MyOptimizerData As MOD_ModelOptimizer.SupportOptimizeVariation = o
        UpdateFRM(MyOptimizerData, Project3D.GeneralInfo)
        o = MyOptimizerData
        ' ShowDialog returns once either button calls Hide; GetVals is then True only if OK was
        ' pressed.
        Me.ShowDialog()
        If GetVals = True Then
            MyOptimizerData = o
            Me.GetFRM(MyOptimizerData)
            o = MyOptimizerData
        End If

    End Sub

    Private Sub UpdateFRM(ByRef o As MOD_ModelOptimizer.SupportOptimizeVariation, ByRef MyI As MODprojectInfo.ProjectInformation)
        ' Assigning SelectedIndex can raise the SelectedIndexChanged handlers below, so the group
        ' boxes' enabled state follows the loaded types.
        Me.CBX_TIEBACK_TYPE.SelectedIndex = o.HorSpacingType
        Me.TXT_TB_SPACE_MAX.Text = o.HOR_SpacingMax
        Me.TXT_TB_SPACE_MIN.Text = o.HOR_SpacingMin
        Me.TXT_TB_STEP.Text = o.HOR_SpacingInterval
        Me.TXT_SP_SPACE_MAX.Text = o.HOR_SpacingMaxStruts
        Me.TXT_SP_SPACE_MIN.Text = o.HOR_SpacingMinStruts
        Me.TXT_SP_STEP.Text = o.HOR_SpacingIntervalStruts

        Me.CBX_TB_ANGLE.SelectedIndex = o.TiebackAngleType
        Me.TXT_TB_ANGLE_MAX.Text = o.TB_ANGLE_MAX
        Me.TXT_TB_ANGLE_MIN.Text = o.TB_ANGLE_MIN
        Me.TXT_TB_ANGLE_STEP.Text = o.TB_ANGLE_STEP

        ' The same project length unit labels all six length inputs.
        Me.LAB_L1.Text = MyI.UnitL
        Me.LAB_L2.Text = MyI.UnitL
        Me.LAB_L3.Text = MyI.UnitL
        Me.LAB_L4.Text = MyI.UnitL
        Me.LAB_L5.Text = MyI.UnitL
        Me.LAB_L6.Text = MyI.UnitL


    End Sub

    Private Sub GetFRM(ByRef o As MOD_ModelOptimizer.SupportOptimizeVariation)
        o.HorSpacingType = Me.CBX_TIEBACK_TYPE.SelectedIndex
        ' Text that is not numeric is skipped, so that field keeps the value it had before the
        ' dialog opened.
        If IsNumeric(Me.TXT_TB_SPACE_MAX.Text) Then o.HOR_SpacingMax = Me.TXT_TB_SPACE_MAX.Text
        If IsNumeric(Me.TXT_TB_SPACE_MIN.Text) Then o.HOR_SpacingMin = Me.TXT_TB_SPACE_MIN.Text
        If IsNumeric(Me.TXT_TB_STEP.Text) Then o.HOR_SpacingInterval = Me.TXT_TB_STEP.Text

        If IsNumeric(Me.TXT_SP_SPACE_MAX.Text) Then o.HOR_SpacingMaxStruts = Me.TXT_SP_SPACE_MAX.Text
        If IsNumeric(Me.TXT_SP_SPACE_MIN.Text) Then o.HOR_SpacingMinStruts = Me.TXT_SP_SPACE_MIN.Text
        If IsNumeric(Me.TXT_SP_STEP.Text) Then o.HOR_SpacingIntervalStruts = Me.TXT_SP_STEP.Text

        o.TiebackAngleType = Me.CBX_TB_ANGLE.SelectedIndex
        If IsNumeric(Me.TXT_TB_ANGLE_MAX.Text) Then o.TB_ANGLE_MAX = Me.TXT_TB_ANGLE_MAX.Text
        If IsNumeric(Me.TXT_TB_ANGLE_MIN.Text) Then o.TB_ANGLE_MIN = Me.TXT_TB_ANGLE_MIN.Text
        If IsNumeric(Me.TXT_TB_ANGLE_STEP.Text) Then o.TB_ANGLE_STEP = Me.TXT_TB_ANGLE_STEP.Text


    End Sub

    Private Sub CBX_TIEBACK_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TIEBACK_TYPE.SelectedIndexChanged
        ' Only index 2 enables both spacing groups; index 0 or 1, for example, disables them.
        If Me.CBX_TIEBACK_TYPE.SelectedIndex = 2 Then
            Me.GRB_TB.Enabled = True
            Me.GRB_SP.Enabled = True
        Else
            Me.GRB_TB.Enabled = False
            Me.GRB_SP.Enabled = False
        End If
    End Sub

    Private Sub CBX_TB_ANGLE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TB_ANGLE.SelectedIndexChanged
        ' Index 0 disables the angle range; any higher index enables it.
        If Me.CBX_TB_ANGLE.SelectedIndex > 0 Then
            Me.GRB_TB_ANGLE.Enabled = True
        Else
            Me.GRB_TB_ANGLE.Enabled = False
        End If
    End Sub

    Private Sub BTN_OK1_Click(sender As Object, e As EventArgs) Handles BTN_OK1.Click
        ' GetVals must be set before Hide so the constructor sees it when ShowDialog returns.
        Me.GetVals = True
        Me.Hide()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' GetVals stays False, so nothing is read back into the record.
        Me.Hide()
    End Sub
End Class
End Namespace
