' Edits an embankment template in a modal dialog. The constructor fills the soil and wall lists
' and the unit labels from Project3D, loads the template into the controls through UpdateFRM, and
' shows the form. It writes the controls back through GetFRM only when OK has set GetVals. Stone
' column and soil reinforcement settings are held in the form's own stc1 and soilr, which their
' sub-forms edit and which reach the template only in GetFRM. Checkbox and combo handlers show or
' hide panels to match the chosen options, and leaving the tracks box can widen the top width.
Imports DEEPEX2014.MOD_SoilReinforcement
Imports DEEPEX2014.MOD_EmbankmentTemplate
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_StoneColumn

Namespace DEEPEX2014
Public Class FRM_EmbankmentTemplate
    ''' <summary>
    ''' Set only by OK, and only after every numeric box passes AllNumeric; Cancel leaves it False,
    ''' so the template is not written.
    ''' </summary>
    Public GetVals As Boolean
    Dim stc1 As StoneColumn = New StoneColumn
    Dim soilr As SoilReinforcement = New SoilReinforcement

    Friend Sub New(ByRef o As EmbankmentTemplate, Optional ByVal ShowName As Boolean = True)
        InitializeComponent()
        UpdateWallList(CBX_WallSection, Project3D.WallSections)
        ' Soils is read from index 1, so combo item k stands for Soils(k + 1); UpdateFRM and
        ' GetFRM shift SOIL_INDEX by one to match, e.g. SOIL_INDEX 3 selects item 2.
        For i = 1 To Project3D.Soils.Count - 1
            Call Me.CBX_SOIL_TYPE.Items.Add(Project3D.Soils(i).Name)
        Next i
        LAB_L2.Text = Project3D.GeneralInfo.UnitL
        LAB_L3.Text = Project3D.GeneralInfo.UnitL
        LAB_L4.Text = Project3D.GeneralInfo.UnitL
        LAB_L6.Text = Project3D.GeneralInfo.UnitL
        LAB_L8.Text = LAB_L2.Text
        LAB_L7.Text = LAB_L2.Text
        LAB_S1.Text = Project3D.GeneralInfo.UnitS
        ' The working stone column and reinforcement objects are filled before the form is shown,
        ' since the edit buttons hand them to their sub-forms.
        stc1 = o.STC.clone
        PAN_NAME.Visible = ShowName
        o.SoilReinf.Copy(o.SoilReinf, soilr)
        UpdateFRM(o)
        ' ShowDialog blocks until OK or Cancel hides the form, so GetVals is read only after the
        ' user has finished.
        Me.ShowDialog()
        If Me.GetVals Then GetFRM(o)
    End Sub
    ''' <summary>
    ''' Items are added in array order after clearing, so combo index i names W(i), which lets
    ''' WallSectionIndex be used directly as SelectedIndex.
    ''' </summary>
    Private Sub UpdateWallList(ByRef c As ComboBox, ByRef W As MOD_Walls.Wall())
        c.Items.Clear()
        For Each w1 In W
            c.Items.Add(w1.Name)
        Next
    End Sub
    Private Sub UpdateFRM(ByRef o As EmbankmentTemplate)
        TXT_Name.Text = o.NAME
        TXT_EL.Text = o.TOP_EL
        TXT_SLOPE_L_H.Text = o.SLOPE_LEFT_H
        TXT_SLOPE_L_V.Text = o.SLOPE_LEFT_V
        TXT_SLOPE_R_H.Text = o.SLOPE_RIGHT_H
        TXT_SLOPE_R_V.Text = o.SLOPE_RIGHT_V
        TXT_Width.Text = o.TOP_WIDTH
        CBX_SOIL_TYPE.SelectedIndex = o.SOIL_INDEX - 1
        TXT_Stickup.Text = o.WallTopEL
        TXT_EmbedBelow.Text = o.WallEmbedBelowBase
        ' Setting Checked raises the matching CheckedChanged handler when the value changes, which
        ' shows or hides the related panels; the surcharge selection below does the same for its
        ' panels.
        CHK_SpecifyStickUpEL.Checked = o.UseStickUpElevation
        CHK_UseWall.Checked = o.UseWall
        CBX_WallSection.SelectedIndex = o.WallSectionIndex
        CHK_UseStoneColumns.Checked = o.UseStoneColumns
        TXT_STC_SPACEH.Text = o.STONEC_SPACING
        TXT_SOILR_SPACE.Text = o.SoilReinfSpacingV
        CHK_UseGeotextiles.Checked = o.UseGeotextiles
        CHK_SOILR_ALL_STAGES.Checked = o.IncludeAllSoilRstages
        TXT_SOILR_SPACE.Text = o.SoilReinfSpacingV
        CBX_SURCHARGE.SelectedIndex = o.SurchargeType
        TXT_QSUR.Text = o.qSur
        TXT_Tracks.Text = o.NoTracks
    End Sub
    Private Sub GetFRM(ByRef o As EmbankmentTemplate)
        o.NAME = TXT_Name.Text
        ' An empty or non-numeric box would make CDbl throw, so OK does not close the form until
        ' every numeric box holds a number.
        o.TOP_EL = CDbl(TXT_EL.Text)
        o.SLOPE_LEFT_H = CDbl(TXT_SLOPE_L_H.Text)
        o.SLOPE_LEFT_V = CDbl(TXT_SLOPE_L_V.Text)
        o.SLOPE_RIGHT_H = CDbl(TXT_SLOPE_R_H.Text)
        o.SLOPE_RIGHT_V = CDbl(TXT_SLOPE_R_V.Text)
        o.TOP_WIDTH = CDbl(TXT_Width.Text)
        o.SOIL_INDEX = CBX_SOIL_TYPE.SelectedIndex + 1
        o.WallTopEL = CDbl(TXT_Stickup.Text)
        o.WallEmbedBelowBase = CDbl(TXT_EmbedBelow.Text)
        o.UseStickUpElevation = CHK_SpecifyStickUpEL.Checked
        o.UseWall = CHK_UseWall.Checked
        o.WallSectionIndex = CBX_WallSection.SelectedIndex
        o.UseStoneColumns = CHK_UseStoneColumns.Checked
        o.STONEC_SPACING = CDbl(TXT_STC_SPACEH.Text)
        o.UseGeotextiles = CHK_UseGeotextiles.Checked
        o.IncludeAllSoilRstages = CHK_SOILR_ALL_STAGES.Checked
        o.SoilReinfSpacingV = CDbl(TXT_SOILR_SPACE.Text)
        If Not stc1 Is Nothing Then o.STC = stc1.clone
        If Not soilr Is Nothing Then soilr.Copy(soilr, o.SoilReinf)
        o.SurchargeType = CBX_SURCHARGE.SelectedIndex
        o.qSur = CDbl(TXT_QSUR.Text)
        ' CInt rounds a decimal that AllNumeric lets through, e.g. 2.5 becomes 2 by banker's
        ' rounding.
        o.NoTracks = CInt(TXT_Tracks.Text)
    End Sub

    Private Function AllNumeric() As Boolean
        For Each t As TextBox In New TextBox() {TXT_EL, TXT_SLOPE_L_H, TXT_SLOPE_L_V, TXT_SLOPE_R_H, TXT_SLOPE_R_V, TXT_Width, TXT_Stickup, TXT_EmbedBelow, TXT_STC_SPACEH, TXT_SOILR_SPACE, TXT_QSUR, TXT_Tracks}
            If Not IsNumeric(t.Text) Then Return False
        Next
        Return True
    End Function

    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click
        If Not AllNumeric() Then
            MessageBox.Show("Please enter a number in every numeric box.")
            Return
        End If
        Me.GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As System.Object, e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub CHK_SpecifyStickUpEL_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_SpecifyStickUpEL.CheckedChanged
        Me.PAN_STICKUP.Visible = Me.CHK_SpecifyStickUpEL.Checked
        Me.PAN_Wall_Stick.Visible = Me.CHK_SpecifyStickUpEL.Checked
    End Sub

    Private Sub CHK_UseWall_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_UseWall.CheckedChanged
        Me.PAN_WALL_5.Visible = CHK_UseWall.Checked
        Me.PAN_WALL.Visible = CHK_UseWall.Checked
        Me.PAN_WALL3.Visible = CHK_UseWall.Checked
        ' The surcharge panel is shown only when no wall is used, so the wall and surcharge inputs
        ' are never visible together.
        Me.PAN_SURCHARGE.Visible = Not (CHK_UseWall.Checked)
    End Sub

    Private Sub BTN_EDIT_WALL_Click(sender As System.Object, e As System.EventArgs) Handles BTN_EDIT_WALL.Click
        Dim DoOpen As Boolean
        Dim ind As Integer = CBX_WallSection.SelectedIndex
        Dim oldUb As Integer = Project3D.WallSections.GetUpperBound(0)
        ' The list is rebuilt only if DoOpen is True after FRM_Wall is created.
        Dim F As New FRM_Wall(False, CBX_WallSection.SelectedIndex, DoOpen, True)
        If DoOpen Then
            UpdateWallList(CBX_WallSection, Project3D.WallSections)
            Dim Ii As Integer = Project3D.WallSections.GetUpperBound(0)
            ' A bound past the old bound is taken as a newly added section and selected. For
            ' example, with old bound 2 and bound 3, index 3 is chosen. Otherwise the previous
            ' selection is kept.
            If Ii > oldUb Then
                CBX_WallSection.SelectedIndex = Ii
            Else
                ' Math.Min keeps the index in range if sections were removed, e.g. a previous
                ' index 4 with bound 2 selects 2.
                CBX_WallSection.SelectedIndex = Math.Min(ind, Ii)
            End If
        End If
    End Sub

    Private Sub CHK_UseStoneColumns_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_UseStoneColumns.CheckedChanged
        PAN_STC_1.Visible = CHK_UseStoneColumns.Checked
        PAN_STC_2.Visible = CHK_UseStoneColumns.Checked
    End Sub

    Private Sub BTN_SPC_EDIT_Click(sender As System.Object, e As System.EventArgs) Handles BTN_SPC_EDIT.Click
        Dim F As New FRM_StoneColumn(stc1, Project3D.GeneralInfo)
    End Sub

    Private Sub CHK_UseStoneColumns_Click(sender As System.Object, e As System.EventArgs) Handles CHK_UseStoneColumns.Click
        ' Opens the stone column editor as soon as the box is ticked while stc1.L is still zero.
        ' Using Click rather than CheckedChanged keeps this from running when UpdateFRM sets the
        ' box.
        If stc1.L = 0 And CHK_UseStoneColumns.Checked Then
            Dim F As New FRM_StoneColumn(stc1, Project3D.GeneralInfo)
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles BTN_SOILR_EDIT.Click
        Dim DoShow As Boolean
        ' The editor works on soilr, which reaches the template only through GetFRM after OK.
        Dim F As New FRM_Soil_Reinforcement(soilr, DoShow)
    End Sub

    Private Sub CHK_UseGeotextiles_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_UseGeotextiles.CheckedChanged
        Dim Val As Boolean = CHK_UseGeotextiles.Checked
        Me.PAN_GR0.Visible = Val
        Me.PAN_GR_1.Visible = Val
        Me.PAN_GR2.Visible = Val
        Me.PAN_GR3.Visible = Val
        Me.PAN_GR4.Visible = Val
    End Sub

    Private Sub CBX_SURCHARGE_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBX_SURCHARGE.SelectedIndexChanged
        ' All three panels are hidden first so that switching types never leaves a panel from the
        ' previous choice visible; index 0 shows none of them.
        Me.PAN_SUR2.Visible = False
        Me.PAN_SUR3.Visible = False
        Me.PAN_SUR4.Visible = False
        Select Case CBX_SURCHARGE.SelectedIndex
            Case 0
            Case 1
                Me.PAN_SUR2.Visible = True
                Me.PAN_SUR3.Visible = True
            Case 2
                Me.PAN_SUR2.Visible = True
                Me.PAN_SUR4.Visible = True
        End Select
    End Sub

    Private Sub TXT_TrainTracksValidated(sender As Object, e As System.EventArgs) Handles TXT_Tracks.Validated
        Try
            ' Track width is 6.0 when UnitSystem is 1 or less and 1.8 above that.
            Dim trackW As Double = 6.0#
            If Project3D.GeneralInfo.UnitSystem > 1 Then
                trackW = 1.8
            End If
            Dim Wtop As Double = CDbl(TXT_Width.Text)
            Dim i As Integer = CInt(TXT_Tracks.Text)
            ' The required width is one more track than the count: with 2 tracks of width 6.0, d
            ' is 18, so a top width of 15 is raised to 18 while 20 is left alone.
            Dim d As Double = trackW * i + trackW
            If d > Wtop Then
                TXT_Width.Text = d
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
