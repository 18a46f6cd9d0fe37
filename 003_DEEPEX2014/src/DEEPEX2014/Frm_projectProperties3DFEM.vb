' A dialog for editing a 3D finite-element model's property object. The constructor sets unit
' labels from Project3D and copies each property into its control. OK checks the numeric fields,
' writes the values back into the same object, has it adjust its mesh factors, and replaces
' Project3D.systematic3d. Cancel closes without writing anything, because edits exist only in the
' controls until OK copies them over.
Namespace DEEPEX2014
Public Class FRM_projectProperties3DFEM
    Dim FEM3dpropertiesREF As FEM3D_Model_properties
    Sub New(ByRef FEM3dproperties As FEM3D_Model_properties)

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale(Me)
        ' Add any initialization after the InitializeComponent() call.
        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = Project3D.GeneralInfo.UnitL
        LAB_L3.Text = Project3D.GeneralInfo.UnitL
        LAB_L4.Text = Project3D.GeneralInfo.UnitL
        LAB_L5.Text = Project3D.GeneralInfo.UnitL
        LAB_L6.Text = Project3D.GeneralInfo.UnitL
        LAB_c1.Text = Project3D.GeneralInfo.UnitC

        ' The reference is kept so that OK writes into the caller's own object rather than into a
        ' copy.
        FEM3dpropertiesREF = FEM3dproperties
        txt_xmin.Text = FEM3dproperties.Xmin 'xmin
        txt_ymin.Text = FEM3dproperties.Ymin ' ymin
        txt_zmin.Text = FEM3dproperties.Zmin 'zmin
        txt_xmax.Text = FEM3dproperties.Xmax 'xmax
        txt_ymax.Text = FEM3dproperties.Ymax 'ymax
        ' The stored integer is used directly as the index, so it must fall within the combo box's
        ' item range or the assignment throws.
        CBX_Coarse.SelectedIndex = FEM3dproperties.FE_MeshDiscritization3D
        CHK_userdefinedmesh.Checked = FEM3dproperties.FE_UserdefinedMesh3D
        WriteTextBox(FEM3dproperties.FE_soilmesh3D, TXT_soilsize, 0, False)

        CHK_UseMinC.Checked = FEM3dpropertiesREF.UseMinimumCohesion
        TXT_minC.Text = FEM3dpropertiesREF.MinCohesion
        ''2.0 New version of HardeningSoilModel
        CBX_HS_MODEL.SelectedIndex = FEM3dproperties.FE_HardeningSoil_Solution
        CHK_KoImposed.Checked = FEM3dproperties.FEMenableK0Conditions
        CHK_WallsAsSinglePanel.Checked = FEM3dproperties.ModelWallSegmentsAsSingleItems
    End Sub

    Private Sub BTN_ok_Click(sender As Object, e As EventArgs) Handles BTN_ok.Click
        ' If any of these six fields is not numeric, that field gets focus and the method returns
        ' before any property is written, so a bad entry never leaves the object half-updated.
        For Each t As Control In New Control() {txt_xmin, txt_ymin, txt_zmin, txt_xmax, txt_ymax, TXT_minC}
            If Not IsNumeric(t.Text) Then t.Focus() : Exit Sub
        Next
        FEM3dpropertiesREF.Xmin = txt_xmin.Text
        FEM3dpropertiesREF.Ymin = txt_ymin.Text
        FEM3dpropertiesREF.Zmin = txt_zmin.Text
        FEM3dpropertiesREF.Xmax = txt_xmax.Text
        FEM3dpropertiesREF.Ymax = txt_ymax.Text
        FEM3dpropertiesREF.FE_MeshDiscritization3D = CBX_Coarse.SelectedIndex
        FEM3dpropertiesREF.FE_UserdefinedMesh3D = CHK_userdefinedmesh.Checked
        ' The soil mesh size is not part of the check above, so a non-numeric entry keeps the
        ' previous value instead of blocking OK.
        If IsNumeric(TXT_soilsize.Text) Then FEM3dpropertiesREF.FE_soilmesh3D = TXT_soilsize.Text
        ' This call comes after the mesh mode and size are assigned, so it sees the new values.
        FEM3dpropertiesREF.AdjustAutomaticMeshFactors()
        FEM3dpropertiesREF.FE_HardeningSoil_Solution = CBX_HS_MODEL.SelectedIndex
        FEM3dpropertiesREF.FEMenableK0Conditions = CHK_KoImposed.Checked
        FEM3dpropertiesREF.UseMinimumCohesion = CHK_UseMinC.Checked
        FEM3dpropertiesREF.MinCohesion = TXT_minC.Text
        ' A new model object replaces the previous one, and its post-processing type is reset to
        ' 0.
        Project3D.systematic3d = New systematicFEMmodel3D(Project3D, False, False)
        Project3D.systematic3d.PostProcesstype = 0
        FEM3dpropertiesREF.ModelWallSegmentsAsSingleItems = CHK_WallsAsSinglePanel.Checked
        Me.Close()
    End Sub
    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.Close()
    End Sub


    Private Sub CHK_userdefinedmesh_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_userdefinedmesh.CheckedChanged
        ' The two mesh modes exclude each other: the user-defined size panel is enabled only when
        ' the preset combo is disabled.
        PAN_MESH_REF.Enabled = CHK_userdefinedmesh.Checked
        CBX_Coarse.Enabled = Not CHK_userdefinedmesh.Checked
    End Sub

    Private Sub CHK_UseMinC_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseMinC.CheckedChanged
        ' This only shows or hides the group, so OK still requires TXT_minC to be numeric and
        ' saves it even when hidden.
        GRB_MIN_C.Visible = CHK_UseMinC.Checked
    End Sub
End Class
End Namespace
