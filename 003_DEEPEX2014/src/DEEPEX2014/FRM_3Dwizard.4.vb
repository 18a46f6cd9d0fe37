' Edits the strut section chosen in the strut combo box, opening the hydraulic or ordinary strut
' editor according to a checkbox, and shows the custom strut-location panel while hiding the
' 45-degree option.
Imports System.Windows.Forms
Imports MOD_MODEL_READ_INFO
Imports MOD_OPENGL

Namespace DEEPEX2014
Partial Public Class FRM_3Dwizard
    Inherits System.Windows.Forms.Form

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles BTN_EditStrutSec.Click
        Dim k As Integer = CBX_STRUT_USER.SelectedIndex
        ' No selection gives -1, so editing then starts at the first section.
        k = Math.Max(k, 0)
        If CHK_UseHydraulicStrut.Checked Then
            Dim FRM_EDIT_STRUT As New FRM_HydraulicStruts(k)
            If FRM_EDIT_STRUT.GetVals Then
                UpdateSTRlist(True, CBX_STRUT_USER)
                ' Clamping keeps the index valid if fewer sections remain, e.g. k=3 with two left
                ' selects 1.
                CBX_STRUT_USER.SelectedIndex = Math.Min(k, P3.HydraulicStruts.Count - 1)
            End If
        Else
            Dim FRM_Strut_setup As New FRM_Struts(k, False)
            If FRM_Strut_setup.GetValues Then
                UpdateSTRlist(False, CBX_STRUT_USER)
                CBX_STRUT_USER.SelectedIndex = Math.Min(k, P3.Struts.GetUpperBound(0))
            End If
        End If
    End Sub

    Private Sub CHK_DefineStrutLocs_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_DefineStrutLocs.CheckedChanged
        PAN_CUSTOM_DX_DY_STRUT.Visible = CHK_DefineStrutLocs.Checked
        CHK_Force45DegStruts.Visible = Not PAN_CUSTOM_DX_DY_STRUT.Visible
    End Sub

End Class
End Namespace
