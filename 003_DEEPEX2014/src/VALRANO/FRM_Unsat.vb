' Runs a modal dialog that edits an unsaturated-soil parameter object passed in by reference. The
' constructor loads the object into the controls, blocks on ShowDialog, and writes the controls
' back to the object and to HasUnsat only if OK was pressed. Numeric boxes are read with
' Double.TryParse, so text that fails to parse leaves the stored value as it was. The defaults
' button fills the controls from a fresh object, and the caller's object changes only through a
' later OK. Change handlers show or hide the groups for the selected curve model and for the user
' permeability table.
Namespace DEEPEX2014
Public Class FRM_Unsat
    ''' <summary>
    ''' Set only by OK, so Cancel or closing the window leaves it False and the caller's values
    ''' untouched.
    ''' </summary>
    Public GetVals As Boolean
    Public MySoilType As Integer
    Public MyPHI As Double
    Friend Sub New(ByRef o As MOD_UnsaturatedParameters.UnsatParameters, ByRef HasUnsat As Boolean, ByRef SoilType As Integer, ByRef PHI As Double)

        InitializeComponent()
        UpdateMyUnits(MOD_3D_Project.Project3d.GeneralInfo)
        CHK_HasUnsat.Checked = HasUnsat
        ' Soil type and PHI are kept only so the defaults button can rebuild parameters later.
        MySoilType = SoilType
        MyPHI = PHI

        UpdateFRM(o)

        ' Both OK and Cancel only hide the form, which ends ShowDialog and lets the code below
        ' run.
        Me.ShowDialog()
        If GetVals Then
            HasUnsat = CHK_HasUnsat.Checked
            GetFRM(o)
        End If


    End Sub

    Private Sub CHK_HasUnsat_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_HasUnsat.CheckedChanged
        GRB_2.Enabled = CHK_HasUnsat.Checked
        GRB3.Visible = CHK_HasUnsat.Checked
    End Sub
    Private Sub UpdateMyUnits(ByRef MyI As MODprojectInfo.ProjectInformation)

        LAB_VGa.Text = "1/" + MyI.UnitS
        LAB_S1.Text = MyI.UnitS
        LAB_S2.Text = MyI.UnitS
        LAB_S3.Text = MyI.UnitS
        LAB_S4.Text = MyI.UnitS

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub CBX_SWCCmodel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SWCCmodel.SelectedIndexChanged
        Dim v(4) As Boolean
        ' Selection -1 leaves every flag False and hides all groups. Index 4 also raises flag 0,
        ' so it shows GRB_VG and GRB_VG_MOD together.
        If CBX_SWCCmodel.SelectedIndex >= 0 Then v(CBX_SWCCmodel.SelectedIndex) = True
        If v(4) Then v(0) = True
        GRB_VG.Visible = v(0)
        GRB_FX.Visible = v(1)
        GRB_SP.Visible = v(2)
        GRB_BC.Visible = v(3)
        GRB_VG_MOD.Visible = v(4)
        ' Docking each model group to fill makes whichever one is visible take the same space.
        GRB_VG.Dock = DockStyle.Fill
        GRB_FX.Dock = DockStyle.Fill
        GRB_SP.Dock = DockStyle.Fill
        GRB_BC.Dock = DockStyle.Fill
    End Sub


    Private Sub UpdateFRM(ByRef o As MOD_UnsaturatedParameters.UnsatParameters)

        TXT_PHIb.Text = o.PhiB
        TXT_PermTurtosity.Text = o.PermTortuosity
        TXT_Ss.Text = o.Ss
        TXT_sr.Text = o.Sres

        TXT_bc_a.Text = o.BC_Psi_AEV
        TXT_bc_lamda.Text = o.BC_Lambda

        TXT_fx_a.Text = o.FX_a
        TXT_fx_m.Text = o.FX_m
        TXT_fx_n.Text = o.FX_n

        TXT_SP_lamda.Text = o.SP_Lambda
        TXT_SP_PsiR.Text = o.SP_PsiR

        TXT_vb_m.Text = o.VG_m
        TXT_VG_alpha.Text = o.VG_Alpha
        TXT_vg_n.Text = o.VG_n

        ' Assigning SelectedIndex raises SelectedIndexChanged, which updates the visible model
        ' groups.
        CBX_SWCCmodel.SelectedIndex = o.SWCCModel
        CBX_PermeabilityModel.SelectedIndex = o.PermeabilityModel


        CBX_HysteresisModel.SelectedIndex = o.HysteresisModel

        TXT_MaxSuction.Text = o.MaxSuctionLimit


        TXT_MVG_Lamda.Text = o.MVG_Lambda
        TXT_MVG_P0_Prime.Text = o.MVG_P0_Prime
        TXT_MVG_Se0_prime.Text = o.MVG_Se0_Prime

        CHK_UserPermeabilities.Checked = o.UseUserDefinedPermeabilities
        UpdateDGV(DGV, o)

    End Sub

    Private Sub GetFRM(ByRef o As MOD_UnsaturatedParameters.UnsatParameters)
        Dim v As Double
        ' TryParse follows the current culture's number format. A blank or bad entry fails and
        ' keeps the old value.
        If Double.TryParse(TXT_PHIb.Text, v) Then o.PhiB = v
        If Double.TryParse(TXT_PermTurtosity.Text, v) Then o.PermTortuosity = v
        If Double.TryParse(TXT_Ss.Text, v) Then o.Ss = v
        If Double.TryParse(TXT_sr.Text, v) Then o.Sres = v

        If Double.TryParse(TXT_bc_a.Text, v) Then o.BC_Psi_AEV = v
        If Double.TryParse(TXT_bc_lamda.Text, v) Then o.BC_Lambda = v

        If Double.TryParse(TXT_fx_a.Text, v) Then o.FX_a = v
        If Double.TryParse(TXT_fx_m.Text, v) Then o.FX_m = v
        If Double.TryParse(TXT_fx_n.Text, v) Then o.FX_n = v

        If Double.TryParse(TXT_SP_lamda.Text, v) Then o.SP_Lambda = v
        If Double.TryParse(TXT_SP_PsiR.Text, v) Then o.SP_PsiR = v

        If Double.TryParse(TXT_vb_m.Text, v) Then o.VG_m = v
        If Double.TryParse(TXT_VG_alpha.Text, v) Then o.VG_Alpha = v
        If Double.TryParse(TXT_vg_n.Text, v) Then o.VG_n = v

        ' Index -1 means nothing is selected, so the stored model stays as it was.
        If CBX_SWCCmodel.SelectedIndex >= 0 Then o.SWCCModel = CBX_SWCCmodel.SelectedIndex
        If CBX_PermeabilityModel.SelectedIndex >= 0 Then o.PermeabilityModel = CBX_PermeabilityModel.SelectedIndex

        If CBX_HysteresisModel.SelectedIndex >= 0 Then o.HysteresisModel = CBX_HysteresisModel.SelectedIndex


        If Double.TryParse(TXT_MaxSuction.Text, v) Then o.MaxSuctionLimit = v


        If Double.TryParse(TXT_MVG_Lamda.Text, v) Then o.MVG_Lambda = v
        If Double.TryParse(TXT_MVG_P0_Prime.Text, v) Then o.MVG_P0_Prime = v
        If Double.TryParse(TXT_MVG_Se0_prime.Text, v) Then o.MVG_Se0_Prime = v

        o.UseUserDefinedPermeabilities = CHK_UserPermeabilities.Checked
        GetDGV(DGV, o)

    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim o As New MOD_UnsaturatedParameters.UnsatParameters
        ' Defaults go into a new object and only refresh the controls. GetFRM copies them into the
        ' caller's object only after OK.
        o.SetDefaultParameters(MySoilType, MOD_3D_Project.Project3d.GeneralInfo.UnitSystem, MyPHI)
        UpdateFRM(o)

    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
    Private Sub UpdateDGV(ByRef D As DataGridView, ByRef o As MOD_UnsaturatedParameters.UnsatParameters)
        D.Rows.Clear()
        ' i follows the row just added: it starts at -1 so the first point lands in row 0.
        Dim i As Integer = -1
        For Each p As ModMain.Dpoint In o.UserPermeabilities
            D.Rows.Add()
            i += 1
            D(0, i).Value = p.X
            D(1, i).Value = p.Y
        Next
    End Sub
    Private Sub GetDGV(ByRef D As DataGridView, ByRef o As MOD_UnsaturatedParameters.UnsatParameters)
        ' The list is rebuilt from the grid. The blank new-entry row is skipped, and any row where
        ' either cell fails to parse is dropped. For example, a row with "abc" as X is lost.
        o.UserPermeabilities.Clear()
        For i As Integer = 0 To D.Rows.Count - 1
            If D.Rows(i).IsNewRow = False Then
                Dim p As New ModMain.Dpoint
                If Double.TryParse(Convert.ToString(D(0, i).Value), p.X) Then
                    If Double.TryParse(Convert.ToString(D(1, i).Value), p.Y) Then
                        o.UserPermeabilities.Add(p)
                    End If
                End If
            End If
        Next
    End Sub

    Private Sub CHK_UserPermeabilities_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UserPermeabilities.CheckedChanged

        GRB_UserPerm.Visible = CHK_UserPermeabilities.Checked

        If CHK_UserPermeabilities.Checked Then
            ' With the combo box at X 200 and width 150, the form becomes 450 plus the table
            ' group's width, making room for the table beside it.
            Me.Width = CBX_SWCCmodel.Location.X + CBX_SWCCmodel.Width + 100 + GRB_UserPerm.Width
        Else
            Me.Width = CBX_SWCCmodel.Location.X + CBX_SWCCmodel.Width + 100
        End If

    End Sub
End Class
End Namespace
