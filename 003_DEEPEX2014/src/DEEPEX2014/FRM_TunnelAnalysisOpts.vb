' A modal dialog that edits the nonlinear tunnel analysis options of the design section picked by
' ModMain.nDesignSection. The constructor loads the stored values into the controls, shows the
' form, and writes them back only if GetVals is True. The OK handler sets that flag before hiding
' the form. Fractions appear as percentages: loading multiplies by 100 and saving divides by 100.
Imports Elegant.Ui
Namespace DEEPEX2014
Public Class FRM_TunnelAnalysisOpts

    ''' <summary>
    ''' Stays False unless OK is clicked, so Cancel or closing the dialog leaves the project options
    ''' untouched.
    ''' </summary>
    Public GetVals As Boolean


    Friend Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        LoadOptions()
        ' ShowDialog blocks until the form is hidden, so the write-back below runs after the user
        ' is done, still inside New.
        Me.ShowDialog()
        If GetVals = True Then
            ParseOptions()
        End If


    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()

    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click

        Me.Hide()
    End Sub
    Public Sub LoadOptions()
        Me.CHK_uniformStress.Checked = MOD_3D_Project.Project3D.DesignSections(ModMain.nDesignSection).NLtunnelOptions.uniformStress
        Me.CHK_AllowStressRelease.Checked = MOD_3D_Project.Project3D.DesignSections(ModMain.nDesignSection).NLtunnelOptions.allowStressRelaxation
        ' A stored 0.333 shows as 33.3.
        Me.TXT_tangFactor.Text = MOD_3D_Project.Project3D.DesignSections(ModMain.nDesignSection).NLtunnelOptions.TangentSpringFactor * 100
        Me.TXT_tensionPerc.Text = MOD_3D_Project.Project3D.DesignSections(ModMain.nDesignSection).NLtunnelOptions.TensionStrengthPercentage * 100
        ' Applies the same visibility rule as the CheckedChanged handler to the loaded state.
        If Me.CHK_AllowStressRelease.Checked = True Then
            Pnl_relaxation.Visible = True
        Else
            Pnl_relaxation.Visible = False
        End If

    End Sub

    Public Sub ParseOptions()
        MOD_3D_Project.Project3D.DesignSections(ModMain.nDesignSection).NLtunnelOptions.uniformStress = Me.CHK_uniformStress.Checked
        MOD_3D_Project.Project3D.DesignSections(ModMain.nDesignSection).NLtunnelOptions.allowStressRelaxation = Me.CHK_AllowStressRelease.Checked
        ' The text is converted implicitly, so "10" becomes 0.1.
        MOD_3D_Project.Project3D.DesignSections(ModMain.nDesignSection).NLtunnelOptions.TangentSpringFactor = Me.TXT_tangFactor.Text / 100
        MOD_3D_Project.Project3D.DesignSections(ModMain.nDesignSection).NLtunnelOptions.TensionStrengthPercentage = Me.TXT_tensionPerc.Text / 100

    End Sub

    Private Sub TXT_tangFactor_TextChanged(sender As Object, e As EventArgs) Handles TXT_tangFactor.Validated
        If IsNumeric(TXT_tangFactor.Text) = True Then
            ' Zero passes; only negative values are reset.
            If TXT_tangFactor.Text < 0 Then
                MsgBox("Add a positive Numeric Value!", vbCritical)
                ' The reset value is in the box's percent units: 33.3 is stored as 0.333.
                TXT_tangFactor.Text = 33.3
            End If
        Else
            MsgBox("Add a positive Numeric Value!", vbCritical)
            TXT_tangFactor.Text = 33.3
        End If

    End Sub

    Private Sub TXT_tension_TextChanged(sender As Object, e As EventArgs) Handles TXT_tensionPerc.Validated
        If IsNumeric(TXT_tensionPerc.Text) = True Then
            If TXT_tensionPerc.Text < 0 Then
                MsgBox("Add a positive Numeric Value!", vbCritical)
                ' This reset value is stored as 0.1 on save.
                TXT_tensionPerc.Text = 10
            End If
        Else
            MsgBox("Add a positive Numeric Value!", vbCritical)
            TXT_tensionPerc.Text = 10
        End If

    End Sub

    Private Sub CHK_AllowStressRelease_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_AllowStressRelease.CheckedChanged
        If Me.CHK_AllowStressRelease.Checked = True Then
            Pnl_relaxation.Visible = True
        Else
            Pnl_relaxation.Visible = False
        End If
    End Sub
End Class
End Namespace
