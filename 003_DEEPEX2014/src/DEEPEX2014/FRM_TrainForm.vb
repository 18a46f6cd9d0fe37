' A modal dialog edits a train track surcharge load for one design section. The second constructor
' copies the caller's load into the working copy T, fills the controls and the track grid from it,
' and shows the dialog. If OK was pressed, GetFRM writes the control and grid values back into the
' caller's object and recomputes the embankment base points. Preset buttons change only T and then
' refresh the grid or the whole form, so their effect reaches the caller only through the
' controls.
Imports System.Windows.Forms
Namespace DEEPEX2014
Public Class FRM_TrainForm
    ''' <summary>
    ''' Set to True only by the OK button. It stays False on Cancel or on closing the window, so the
    ''' caller's load is left unchanged.
    ''' </summary>
    Public getVals As Boolean
    ''' <summary>
    ''' Working copy that the form and the preset buttons edit. The caller's object is written only
    ''' in GetFRM.
    ''' </summary>
    Dim T As New MOD_TrainLoads.TrainTrackLoad

    ''' <summary>
    ''' This constructor only localizes the form and registers its controls under the given XML
    ''' node. It neither loads a load nor shows the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        MOD_Localization.InitFormLocale(Me)
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub
    Public Sub New(ByRef T1 As Object, ByRef nDES1 As Integer)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        MOD_Localization.InitFormLocale(Me)
        With Project3D
            Dim nDESpar As Integer = MOD_DesignSections.GetMyDSparent(.DesignSections, nDES1)
            ' Copying first means edits made on a cancelled dialog never touch T1.
            T1.CopyTo(T)
            UpdateForm(T)
            ' Blocks until OK or Cancel hides the form. The controls still hold their values
            ' afterwards.
            Me.ShowDialog()
            If getVals Then
                GetFRM(T1, .DesignSections(nDES1), Project3D)

            End If
        End With
    End Sub
    Private Sub UpdateForm(ByRef T As MOD_TrainLoads.TrainTrackLoad)
        TXT_EL.Text = T.EL
        TXT_X.Text = T.x
        TXT_Width.Text = T.Embank_TopWidth
        TXT_gamma.Text = T.gammaBallast
        TXT_Slope.Text = T.Embank_SlopeHtoV
        CHK_HasEmbankment.Checked = T.HasEmbankment

        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = Project3D.GeneralInfo.UnitL
        LAB_L3.Text = Project3D.GeneralInfo.UnitL
        LAB_G1.Text = Project3D.GeneralInfo.UnitDS

        TXT_AddLoadFactor.Text = T.LoadFactorArema
        ' The stored integers are used directly as list positions, so the combo item order must
        ' match the load type values.
        CBX_TrainLoadType.SelectedIndex = T.TrainLoadType
        CBX_EmbankmentLoadType.SelectedIndex = T.EmbankmentLoadType
        CHK_DistTrackLoad.Checked = T.EmbankTrain_DistributeToBase

        UpdateTrainTrackGrid(DGV, T)
    End Sub

    ''' <summary>
    ''' Text values are converted implicitly to the property types. The base points are recomputed
    ''' last, so they use the new geometry and tracks.
    ''' </summary>
    Private Sub GetFRM(ByRef T As MOD_TrainLoads.TrainTrackLoad, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As Project3D_Deep)
        T.EL = TXT_EL.Text
        T.HasEmbankment = CHK_HasEmbankment.Checked
        T.x = TXT_X.Text
        T.Embank_TopWidth = TXT_Width.Text
        T.gammaBallast = TXT_gamma.Text
        T.Embank_SlopeHtoV = TXT_Slope.Text
        T.HasEmbankment = CHK_HasEmbankment.Checked
        T.LoadFactorArema = TXT_AddLoadFactor.Text
        T.TrainLoadType = CBX_TrainLoadType.SelectedIndex
        T.EmbankmentLoadType = CBX_EmbankmentLoadType.SelectedIndex
        T.EmbankTrain_DistributeToBase = CHK_DistTrackLoad.Checked
        ' Replaces the caller's track list with one entry per grid row.
        GetTrainGrid(DGV, T)

        T.SetEmbankmentBasePTSallStages(DS, P3)
    End Sub

    Private Sub CHK_HasEmbankment_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_HasEmbankment.CheckedChanged
        ' Only hides the group. Its values are still written back by GetFRM.
        GRB_EMBANKMENT.Visible = CHK_HasEmbankment.Checked
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        getVals = True
        ' Hide instead of Close, so ShowDialog returns with the controls intact for GetFRM.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
    Private Sub UpdateTrainTrackGrid(ByRef D As DataGridView,
                              ByRef T As MOD_TrainLoads.TrainTrackLoad)
        D.Rows.Clear()
        If T.Trains.Count = 0 Then
            Exit Sub
        End If
        For i = 0 To T.Trains.Count - 1
            D.Rows.Add()
            UpdateTrainTrackRow(D, T.Trains(i), i)
        Next

    End Sub
    Private Sub UpdateTrainTrackRow(ByRef D As DataGridView,
                              ByRef T As MOD_TrainLoads.TrainTracks, ByRef i As Integer)
        ' Column layout: 0 position, 1 absolute flag as 1 or 0, 2 width, 3 force, 4 designation.
        ' GetTrainGrid reads the same layout.
        D.Item(0, i).Value = T.x
        If T.xIsAbsolute Then
            D.Item(1, i).Value = 1
        Else
            D.Item(1, i).Value = 0
        End If
        D.Item(2, i).Value = T.w
        D.Item(3, i).Value = T.F
        D.Item(4, i).Value = T.TrainDesignation
    End Sub
    Private Sub GetTrainGrid(ByRef D As DataGridView,
                             ByRef T2 As MOD_TrainLoads.TrainTrackLoad)
        Dim T As MOD_TrainLoads.TrainTracks
        T2.Trains.Clear()
        For i As Integer = 0 To D.Rows.Count - 1
            T = New MOD_TrainLoads.TrainTracks
            T.x = D.Item(0, i).Value
            T.xIsAbsolute = False
            ' Only a cell value equal to 1 marks the position as absolute. A value of 0 or any
            ' other value leaves it relative.
            If D.Item(1, i).Value = 1 Then
                T.xIsAbsolute = True
            End If
            T.w = D.Item(2, i).Value
            T.F = D.Item(3, i).Value
            ' Every track gets the tag of the first train section, so Project3D.TrainSections must
            ' hold at least one item.
            T.TrainSectionTag = Project3D.TrainSections.Item(0).TAG 'the first train must be the E80 is no designation is provided
            T.TrainDesignation = D.Item(4, i).Value
            T2.Trains.Add(T)
        Next

    End Sub

    Private Sub BTN_AddTrack_Click(sender As Object, e As EventArgs) Handles BTN_AddTrack.Click
        Dim T2 As New MOD_TrainLoads.TrainTracks
        T2 = MOD_TrainLoads.TrainTracks.E80(Project3D.GeneralInfo)
        ' The new track goes into T and onto the last grid row. Only the grid row is read back on
        ' OK.
        T.Trains.Add(T2)
        DGV.Rows.Add()
        Dim N As Integer = DGV.Rows.Count - 1
        UpdateTrainTrackRow(DGV, T2, N)
    End Sub

    Private Sub BTN_SET_E80_Click(sender As Object, e As EventArgs) Handles BTN_SET_E80.Click
        ' The preset replaces T's tracks. Only the grid is refreshed because the other fields are
        ' left as they were.
        T.SetE80(Project3D.GeneralInfo)
        UpdateTrainTrackGrid(DGV, T)
    End Sub

    Private Sub BTN_SET_CTA_Normal_Click(sender As Object, e As EventArgs) Handles BTN_CTA_NORMAL.Click
        T.SetCTAnormal(Project3D.GeneralInfo)
        UpdateTrainTrackGrid(DGV, T)
    End Sub

    Private Sub BTN_SET_CTA_Crane_Click(sender As Object, e As EventArgs) Handles BTN_CTA_Single_Crane.Click
        T.SetCTA_Crane(Project3D.GeneralInfo)
        UpdateTrainTrackGrid(DGV, T)
    End Sub

    Private Sub BTN_SetStandardSingleTrack_Click(sender As Object, e As EventArgs) Handles BTN_SetStandardSingleTrack.Click
        ' This preset also sets the non-grid fields, so the whole form is refreshed.
        T.SetDefaultSingleTrack(Project3D.GeneralInfo)
        UpdateForm(T)
    End Sub

    Private Sub CBX_TrainLoadType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TrainLoadType.SelectedIndexChanged
        ' Only train load type index 4 shows the additional load factor panel.
        If CBX_TrainLoadType.SelectedIndex = 4 Then
            PAN_LOAD_ADD.Visible = True
        Else
            PAN_LOAD_ADD.Visible = False
        End If
    End Sub

    Private Sub BTN_CTA_SetTwoTracks_Click(sender As Object, e As EventArgs) Handles BTN_CTA_SetTwoTracks.Click
        T.SetDefaultCTADoubleTrackWithEmbankment(Project3D.GeneralInfo)
        UpdateForm(T)
    End Sub
End Class
End Namespace
