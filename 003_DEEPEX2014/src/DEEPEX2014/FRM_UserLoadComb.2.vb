' Edits one load-combination case of a soil code in a modal dialog. Each constructor builds the
' fixed load-type index groups, fills the controls from the case, and blocks in ShowDialog. It
' writes the edited values back only if the OK button has set GetVals. The second constructor also
' edits cloned copies of the code's pile resistance factor lists and replaces the originals only
' on OK, so leaving the dialog any other way keeps them unchanged. The grid helpers match grid
' rows to a list of load-type indices by position, in both directions.
Imports DEEPEX2014.MOD_SoilCodes

Namespace DEEPEX2014
Partial Public Class FRM_UserLoadComb
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Load-type index groups for the grids: this one holds 0 to 26 plus 41, 28 entries, so 41 also
    ''' appears in OtherLoads1.
    ''' </summary>
    Public AASHTOlist As New List(Of Integer)
    Public BS6349 As New List(Of Integer)
    Public OtherLoads1 As New List(Of Integer)
    ''' <summary>
    ''' Working copies of the pile resistance factors, filled only by the General_SoilCode
    ''' constructor, so the dialog never edits the caller's lists directly.
    ''' </summary>
    Dim PileR As New List(Of MOD_SoilCodes.PileResistanceFactors)
    Dim PileRAASHTO As New List(Of MOD_SoilCodes.Pile_ResistaceFactorsAASHTO)
    ''' <summary>
    ''' InitializeComponent must run before UpdateFRM, because UpdateFRM fills controls that only
    ''' exist after it.
    ''' </summary>
    Friend Sub New(ByRef s As MOD_SoilCodes.SoilCodeCase)
        MyBase.New()
        InitializeComponent()
        InitializeLoadFactorLists()
        UpdateFRM(s)
        ' Returns once BTNOk hides the form or the dialog is otherwise dismissed, and GetVals then
        ' decides whether the case is overwritten.
        ShowDialog()
        If GetVals Then GetFRM(s)
    End Sub
    Friend Sub New(ByRef SC As General_SoilCode, ByRef CaseIndex As Integer)
        MyBase.New()
        InitializeComponent()
        InitializeLoadFactorLists()
        UpdateFRM(SC.S(CaseIndex))

        ' Each factor set is cloned so that edits made in the dialog stay off SC.PileR until OK is
        ' pressed.
        For Each p In SC.PileR
            PileR.Add(p.Clone())
        Next
        UpdateLstPiler(PileR)
        ' The EC7 pile group is made visible only here, since the single-case constructor has no
        ' pile factors to show.
        GRB_PILE_EC7.Visible = True


        For Each p2 In SC.PileR_AASHTO
            PileRAASHTO.Add(p2.Clone())
        Next

        UpdateLstPileAASHTO(PileRAASHTO)
        ShowDialog()
        If GetVals Then
            GetFRM(SC.S(CaseIndex))
            ' On OK the originals are cleared and refilled with fresh clones, so the code's lists
            ' never share objects with this form's working lists.
            SC.PileR.Clear()
            For Each p In PileR
                SC.PileR.Add(p.Clone())
            Next
            SC.PileR_AASHTO.Clear()
            For Each p2 In PileRAASHTO
                SC.PileR_AASHTO.Add(p2.Clone())
            Next

        End If
    End Sub
    ''' <summary>
    ''' Ranges: BS6349 gets 27 to 36 (10 entries) and OtherLoads1 gets 37 to 41 (5 entries).
    ''' </summary>
    Private Sub InitializeLoadFactorLists()
        For i = 0 To 26
            AASHTOlist.Add(i)
        Next
        AASHTOlist.Add(41)
        For i = 27 To 36
            BS6349.Add(i)
        Next
        For i = 37 To 41
            OtherLoads1.Add(i)
        Next
    End Sub

    Private Sub CHK_UseWallFS_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseWallFS.CheckedChanged
        ' Unlike the handlers below, this one toggles Enabled rather than Visible, so the panel
        ' stays on screen but greyed out.
        PAN_WALL_FSSTR.Enabled = CHK_UseWallFS.Checked
    End Sub


    Private Sub CHK_UseCustomFS_DriveActive_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseCustomFS_DriveActive.CheckedChanged
        PAN_FS_DriveActiv.Visible = CHK_UseCustomFS_DriveActive.Checked
    End Sub

    Private Sub CheckBox1FS_DriveAtRest_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_FS_DriveAtRest.CheckedChanged
        PAN_FS_DriveAtRest.Visible = CHK_FS_DriveAtRest.Checked
    End Sub

    Private Sub CHK_UseFS_STR_SoinNailFacing_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseFS_STR_SoinNailFacing.CheckedChanged
        PAN_UseFS_STR_SoinNailFacing.Visible = CHK_UseFS_STR_SoinNailFacing.Checked
    End Sub

    Private Sub CHK_UseSlopeFactorForTiebackShear_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseSlopeFactorForTiebackShear.CheckedChanged
        PAN_SlopeFactorForTiebackShear.Visible = CHK_UseSlopeFactorForTiebackShear.Checked
    End Sub

    Private Sub CHK_HasFSslopeRequirements_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_HasFSslopeRequirements.CheckedChanged
        PAN_FSslopeRequirements.Visible = CHK_HasFSslopeRequirements.Checked
    End Sub

    Private Sub CHK_HasFSrecommendations_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_HasFSrecommendations.CheckedChanged
        PAN_FS_REQUIRE.Visible = CHK_HasFSrecommendations.Checked
    End Sub

    Private Sub CHK_FS_Toe_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_FS_Toe.CheckedChanged
        PAN_FS_TOE.Visible = CHK_FS_Toe.Checked
    End Sub

    Private Sub CHK_FS_Toe_Length_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_FS_Toe_Length.CheckedChanged
        PAN_TOE_FS_Length.Visible = CHK_FS_Toe_Length.Checked
    End Sub
    Private Sub CHK_FS_Toe_Rotation_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_FS_Toe_Rotation.CheckedChanged
        PAN_FS_Toe_Rotation.Visible = CHK_FS_Toe_Rotation.Checked
    End Sub

    Private Sub CHK_FS_toe_Passive_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_FS_toe_Passive.CheckedChanged
        PAN_FS_toe_Passive.Visible = CHK_FS_toe_Passive.Checked
    End Sub

    Private Sub CHK_FS_toe_Cantilever_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_FS_toe_Cantilever.CheckedChanged
        PAN_FS_toe_Cantilever.Visible = CHK_FS_toe_Cantilever.Checked
    End Sub

    Private Sub CHK_FS_toe_Cantilever_L_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_FS_toe_Cantilever_L.CheckedChanged
        PAN_FS_toe_Cantilever_L.Visible = CHK_FS_toe_Cantilever_L.Checked
    End Sub

    Private Sub CHK_FS_toe_Circular_Pressed(sender As Object, e As EventArgs) Handles CHK_FS_toe_Circular.CheckedChanged
        PAN_FS_toe_Circular.Visible = CHK_FS_toe_Circular.Checked
    End Sub

    Private Sub CHK_FS_Basal_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_FS_Basal.CheckedChanged
        PAN_FS_Basal.Visible = CHK_FS_Basal.Checked
    End Sub

    Private Sub CHK_FS_Basal_Prandtl_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_FS_Basal_Prandtl.CheckedChanged
        PAN_FS_Basal_Prandtl.Visible = CHK_FS_Basal_Prandtl.Checked
    End Sub

    Private Sub CHK_FS_Basal_PrandtlCN_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_FS_Basal_PrandtlCN.CheckedChanged
        PAN_FS_Basal_PrandtlCN.Visible = CHK_FS_Basal_PrandtlCN.Checked
    End Sub

    Private Sub CHK_FS_Basal_Circular_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_FS_Basal_Circular.CheckedChanged
        PAN_FS_Basal_Circular.Visible = CHK_FS_Basal_Circular.Checked
    End Sub

    Private Sub CHK_UseCustomGravityWallFactors_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseCustomGravityWallFactors.CheckedChanged
        PAN_CUSTOM_GRAVITY_FACTORS.Visible = CHK_UseCustomGravityWallFactors.Checked
    End Sub

    Private Sub CHK_UseFS_STR_Nails_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseFS_STR_Nails.CheckedChanged
        PAN_UseFS_STR_Nails.Visible = CHK_UseFS_STR_Nails.Checked
    End Sub

    Private Sub CHK_UseSoilReinf_FS_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseSoilReinf_FS.CheckedChanged
        PAN_SoilReinforcement_STR.Visible = CHK_UseSoilReinf_FS.Checked
    End Sub

    Private Sub CHK_UseSoilReinf_FS_GEO_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseSoilReinf_FS_GEO.CheckedChanged
        PAN_SOIL_REINF_GEO.Visible = CHK_UseSoilReinf_FS_GEO.Checked
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' Hide rather than Close ends the ShowDialog call while the form's controls stay readable,
        ' so the constructor can still call GetFRM.
        GetVals = True
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Rebuilds grid D with one row per index in v, in list order: column 0 holds the load-type
    ''' description and columns 1 and 2 hold FG and FEP as they stand after SetSoilCaseLoadFactors.
    ''' </summary>
    Private Sub UpdateDGVAASHTOTYPE(ByRef v As List(Of Integer), ByRef D As DataGridView, ByRef s As SoilCodeCase)
        D.Rows.Clear()
        ' Starts at -1 so the first increment targets row 0, in step with Rows.Add; with
        ' AASHTOlist, rows 0 to 27 are made and row 27 shows type 41.
        Dim cnt As Integer = -1
        For Each l In v
            cnt += 1
            D.Rows.Add()
            D(0, cnt).Value = LoadType.LoadType_Describe(l)
            Dim FG As Double = 0
            Dim FEP As Double = 0
            SetSoilCaseLoadFactors(l, s, FG, FEP, True, True)

            D(1, cnt).Value = FG
            D(2, cnt).Value = FEP

        Next
    End Sub
    ''' <summary>
    ''' Row i is written back to load type v(i), so D must still have the rows in the order
    ''' UpdateDGVAASHTOTYPE gave them for the same list.
    ''' </summary>
    Private Sub GetDGVAASHTOTYPE(ByRef v As List(Of Integer), ByRef D As DataGridView, ByRef S As SoilCodeCase)
        For i = 0 To D.Rows.Count - 1
            ' Nothing assigned to a Double gives 0, and both values are overwritten from the cells
            ' just below.
            Dim FG As Double = Nothing
            Dim FEP As Double = Nothing
            ' The cell value is converted to Double implicitly, so text that is not numeric raises
            ' a conversion error here.
            FG = D(1, i).Value
            FEP = D(2, i).Value
            SetValuesToSoilCaseLoadFactors(v(i), S, FG, FEP)
        Next
    End Sub
End Class
End Namespace
