' Modal dialog that edits a subway station position optimization settings object in place. The
' constructor fills the unit labels and controls from the object, blocks in ShowDialog, and copies
' the controls back only when OK was pressed. The subway line list puts a "Not selected" entry at
' index 0, so combo indices sit one above project subway line indices in both directions.
Namespace DEEPEX2014
Public Class FRM_SubwayOptimizer
    ''' <summary>
    ''' Stays False unless OK is clicked, so Cancel or closing the window leaves the object
    ''' unchanged.
    ''' </summary>
    Public GetVals As Boolean
    Friend Sub New(ByRef o As MOD_SubwayAlignmentOptimization.SubwayPositionOptimization)
        InitializeComponent()
        UpdateMyUnits(Project3D.GeneralInfo)
        UpdateFRM(o)
        ' ShowDialog returns once a button handler hides the form.
        Me.ShowDialog()
        If GetVals Then
            GetFRM(o)
        End If
    End Sub

    Private Sub CHK_LimitConstructionCost_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_LimitConstructionCost.CheckedChanged
        Me.PAN_MAX_CONSTRUCTION_COST.Visible = CHK_LimitConstructionCost.Checked
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        ' Hiding rather than closing ends ShowDialog while the controls keep their values for
        ' GetFRM to read.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub


    Private Sub UpdateFRM(ByRef o As MOD_SubwayAlignmentOptimization.SubwayPositionOptimization)
        Me.CBX_SubwayLine.Items.Add("Not selected")
        Dim c As Integer = -1
        For Each SubA As MOD_SubwayAlignment.SubwayAlignment In Project3D.SubwayLines
            c += 1
            Me.CBX_SubwayLine.Items.Add(c & ": " & SubA.Name)
        Next
        ' Example: a line at project index 2 maps to combo index 3, and an index of -1 selects
        ' "Not selected".
        Dim selidx As Integer = MOD_SubwayAlignment.SubwayAlignment.ReturnIndexFromTag(Project3D.SubwayLines, o.TAG_SUBWAY_ALIGNMENT)
        Me.CBX_SubwayLine.SelectedIndex = selidx + 1
        Me.CBX_OptType.SelectedIndex = o.OptimizationType
        Me.TXT_FactorConstructionCost.Text = o.Factor_Construction_Cost
        Me.TXT_FactorDamage.Text = o.Factor_DamageCost
        Me.TXT_FactorOP.Text = o.Factor_LongTermOperational
        Me.TXT_FactorServiceLev.Text = o.Factor_Service_Level_Improvement
        Me.TXT_Length.Text = o.StationLength
        Me.TXT_Width.Text = o.StationWidth
        Me.TXT_MaxConstructionCost.Text = o.MaxConstructionCost
        Me.CHK_LimitConstructionCost.Checked = o.LimitConstructionCost
        Me.TXT_MaxDistance.Text = o.MaxDistanceBetweenStations
        Me.TXT_MinDistance.Text = o.MinDistanceBetweenStations

    End Sub
    Private Sub UpdateMyUnits(ByRef MyI As MODprojectInfo.ProjectInformation)
        Me.LAB_L1.Text = MyI.UnitL
        Me.LAB_L2.Text = MyI.UnitL
        Me.LAB_L3.Text = MyI.UnitL
        Me.LAB_L4.Text = MyI.UnitL
        ' The currency label comes from the first project cost entry only.
        Me.LAB_CUR1.Text = Project3D.DEEP_COST(0).CUR.DES
    End Sub
    Private Sub GetFRM(ByRef o As MOD_SubwayAlignmentOptimization.SubwayPositionOptimization)

        ' Subtracting one undoes the "Not selected" offset, so combo index 0 gives -1 and clears
        ' the tag to an empty string.
        Dim selidx As Integer = Me.CBX_SubwayLine.SelectedIndex - 1
        If selidx >= 0 Then
            o.TAG_SUBWAY_ALIGNMENT = Project3D.SubwayLines(selidx).TAG
        Else
            o.TAG_SUBWAY_ALIGNMENT = ""
        End If
        ' The optimization type is stored as the raw combo index, matching how UpdateFRM selects
        ' it.
        o.OptimizationType = Me.CBX_OptType.SelectedIndex
        o.Factor_Construction_Cost = Me.TXT_FactorConstructionCost.Text
        o.Factor_DamageCost = Me.TXT_FactorDamage.Text
        o.Factor_LongTermOperational = Me.TXT_FactorOP.Text
        o.Factor_Service_Level_Improvement = Me.TXT_FactorServiceLev.Text
        o.StationLength = Me.TXT_Length.Text
        o.StationWidth = Me.TXT_Width.Text
        o.MaxConstructionCost = Me.TXT_MaxConstructionCost.Text
        o.LimitConstructionCost = Me.CHK_LimitConstructionCost.Checked
        o.MaxDistanceBetweenStations = Me.TXT_MaxDistance.Text
        o.MinDistanceBetweenStations = Me.TXT_MinDistance.Text

    End Sub

End Class
End Namespace
