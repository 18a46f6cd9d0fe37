Namespace DEEPEX2014
Public Class FRM_HDD_Summary
    ''' <summary>
    ''' True until the individual-results grid is first filled, so only the first
    ''' GenerateGridFromString call for DGV_IND gets True as its third argument.
    ''' </summary>
    Private UpdateHR As Boolean = True
    ''' <summary>
    ''' The same one-shot flag, used for the detailed grid DGV_DETAILED.
    ''' </summary>
    Private UpdateHR2 As Boolean = True
    Private L1 As List(Of HYDfractureStageResultHolder)
    Friend Sub New(ByRef L As List(Of HYDfractureStageResultHolder), ByVal is3D As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Starting at -1 numbers the first entry 0, so each combo box position equals the item's
        ' index in L (and later L1).
        Dim inN As Integer = -1
        For Each HRI In L
            inN += 1
            CBX.Items.Add(CStr(inN) + ": " + HRI.ItemName)
            CBX_L2.Items.Add(CStr(inN) + ": " + HRI.ItemName)
        Next
        ' Set before any SelectedIndex change below, because those changes run handlers that index
        ' into L1.
        L1 = L
        If (L.Count > 0) Then
            CBX.SelectedIndex = 0
            CBX_L2.SelectedIndex = 0
            ' Selecting CBX_L2 has just filled CBX_STAGE through its handler, so choosing stage 0
            ' fills the detailed grid at once.
            If (CBX_STAGE.Items.Count > 0) Then
                CBX_STAGE.SelectedIndex = 0
            End If
        End If
        updateSummary(L)
        ' Shown modally, so the constructor returns only after the dialog closes; BTNOk hides the
        ' form rather than disposing it.
        Me.ShowDialog()
    End Sub

    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click
        Me.Hide()
    End Sub

    Private Sub updateSummary(ByRef L As List(Of HYDfractureStageResultHolder))

        Dim sout(,) As String = DEEPEX2014.HYDfractureStageResultHolder.GenerateSummaryTableForList(L,
                                                                                                    Project3D.GeneralInfo)

        GenerateGridFromString(DGV_SUMMARY, sout, True, True)
        DGV_SUMMARY.ReadOnly = True

    End Sub

    Private Sub CBX_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBX.SelectedIndexChanged

        Dim ind As Integer = CBX.SelectedIndex
        ' SelectedIndex is -1 when nothing is selected.
        If (ind < 0) Then Exit Sub
        updateInd(L1(ind))


    End Sub

    Private Sub updateInd(ByRef o As DEEPEX2014.HYDfractureStageResultHolder)

        Dim sout(,) As String = o.GenerateAllRes(Project3D.GeneralInfo)
        GenerateGridFromString(DGV_IND, sout, UpdateHR, True)
        UpdateHR = False
        DGV_IND.ReadOnly = True

    End Sub

    Private Sub UpdateDetTable(ByRef o As DEEPEX2014.HydFractureStageResults)

        Dim sout(,) As String = o.GenerateAllPointTableComplete(Project3D.GeneralInfo)
        GenerateGridFromString(DGV_DETAILED, sout, UpdateHR2, True)
        UpdateHR2 = False
        DGV_DETAILED.ReadOnly = True
    End Sub

    Private Sub CBX_L2_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBX_L2.SelectedIndexChanged

        Dim ind As Integer = CBX_L2.SelectedIndex
        If (ind < 0) Then
            CBX_STAGE.Items.Clear()
        Else
            CBX_STAGE.Items.Clear()
            ' Stage positions follow RES order, so the stage index used later indexes RES
            ' directly; the label shows MyN, not the position.
            For Each hyds In L1(ind).RES
                CBX_STAGE.Items.Add("Stage " + CStr(hyds.MyN))
            Next
        End If

    End Sub

    Private Sub CBX_STAGE_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBX_STAGE.SelectedIndexChanged

        ' Both indices are checked because either combo box can have no selection while its list
        ' is rebuilt.
        Dim ind As Integer = CBX_L2.SelectedIndex
        If (ind < 0) Then
            DGV_DETAILED.Rows.Clear()
        Else
            Dim stgind As Integer = CBX_STAGE.SelectedIndex
            If (stgind < 0) Then
                DGV_DETAILED.Rows.Clear()
            Else
                UpdateDetTable(L1(ind).RES(stgind))
            End If
        End If

    End Sub
End Class
End Namespace
