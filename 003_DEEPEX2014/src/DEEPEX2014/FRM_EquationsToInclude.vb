' Runs a modal dialog that edits which equation groups a report includes. The constructor copies
' three option flags into checkboxes, shows the form, and on OK writes them back to the passed
' options and, when "apply to all" is ticked, to each design section's options.
Option Explicit On

Namespace DEEPEX2014
Public Class FRM_EquationsToInclude

    Public GetVals As Boolean

    Friend Sub New(ByRef ds As MOD_Reports.DeepEXequationOptions)
        ' This call is required by the designer.
        InitializeComponent()
        'update form
        updateFRM(ds)
        ' ShowDialog blocks until a button hides the form; on Cancel or a close, GetVals stays
        ' False, so nothing is written back.
        Me.ShowDialog()
        If GetVals Then
            GetFRM(ds)
            If CHK_ApplyToALL.Checked Then
                Dim d As MOD_DesignSectionClass.DesignSection
                For Each d In Project3D.DesignSections
                    GetFRM(d.EquationInclude)
                Next
            End If
        End If

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' Set before hiding, so the constructor sees it when ShowDialog returns.
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click

        Me.Hide()

    End Sub

    Private Sub updateFRM(ByRef o As MOD_Reports.DeepEXequationOptions)

        CHK_IncludePreliminaryKaKP.Checked = o.IncludePreliminaryKaKpEquations
        CHK_CloughSettlements.Checked = o.IncludeCloughEquations
        CHK_BasalFS.Checked = o.IncludeBasalFScalculations

    End Sub

    Private Sub GetFRM(ByRef o As MOD_Reports.DeepEXequationOptions)

        o.IncludePreliminaryKaKpEquations = CHK_IncludePreliminaryKaKP.Checked
        o.IncludeCloughEquations = CHK_CloughSettlements.Checked
        o.IncludeBasalFScalculations = CHK_BasalFS.Checked

    End Sub

End Class
End Namespace
