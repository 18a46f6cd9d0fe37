' Validates the wizard's numeric text boxes and keeps dependent controls in step with the user's
' choices. Each Validating handler follows the same pattern: it runs a shared number check,
' converts the box text late-bound, and applies its own range rule. Any exception cancels the
' focus change and shows its message through ErrorProvider1. Checkbox and combo handlers show or
' hide the related group boxes and panels. The three wall buttons open the crack-strain profile
' dialog and store the chosen index on the matching wall object.
Imports DEEPEX2014.MathUtils
Imports DEEPEX2014.MOD_Buildings
Imports DEEPEX2014.MOD_Graphics
Namespace DEEPEX2014
Partial Public Class FRM_BuildingWiz
    Inherits System.Windows.Forms.Form

    'Wall objects

    Private Sub TXT_nF_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_nFLbase.Validating, TXT_nFL.Validating
        ' Any failure raises an exception that the Catch turns into a cancelled focus change and a
        ' message. This includes the helper check, non-numeric text failing the Double conversion,
        ' or the range rule. Zero floors is accepted.
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            If value < 0 Then Throw New Exception("Numnber of floors must be 0 or greater")
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Widths need no extra rule here. The positive check and the Double conversion are the only
    ''' tests.
    ''' </summary>
    Private Sub TXT_Xwidth_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Xwidth.Validating, TXT_Ywidth.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim value As Double = sender.Text
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Column counts have a floor of 2 on top of the positive check. For example, 1 or 1.5 is
    ''' rejected, while 2 passes.
    ''' </summary>
    Private Sub TXT_nCOL_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_nCOLx.Validating, TXT_nCOLy.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim value As Double = sender.Text
            ' The comparison is on the Double value, so a fractional count such as 2.5 still
            ' passes this rule.
            If value < 2 Then Throw New Exception("Number of columns must be 2 or greater")
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Dead and live loads share one handler for superstructure and basement boxes. Zero is allowed
    ''' despite the message wording, because only negatives throw.
    ''' </summary>
    Private Sub TXT_LL_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_DLsup.Validating, TXT_LLsup.Validating, TXT_DLbas.Validating, TXT_LLbas.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            If value < 0 Then Throw New Exception("Load must be greater than 0")
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Floor and base slab thicknesses rely only on the positive-number helper and the conversion.
    ''' </summary>
    Private Sub TXT_Tfloor_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_FloorT.Validating, TXT_FloorTbas.Validating, TXT_BaseSlabT.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim value As Double = sender.Text
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Beam widths and column section sizes, including the radius box, share the positive-number
    ''' rule.
    ''' </summary>
    Private Sub TXT_FLB_Bx_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_FLB_Bx.Validating, TXT_FLB_By.Validating, TXT_ColSec_Bx.Validating, TXT_ColSec_By.Validating, TXT_ColSec_R.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim value As Double = sender.Text
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Section areas and densities for columns, beams and the three wall types accept zero. Only
    ''' values below 0 are rejected.
    ''' </summary>
    Private Sub TXT_A_DENS_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_FLB_A.Validating, TXT_GRB_A.Validating, TXT_ColSec_A.Validating, TXT_COL_DENS.Validating, TXT_FLB_DENS.Validating, TXT_WB_Dens.Validating, TXT_WI_Dens.Validating, TXT_WS_Dens.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            If value < 0 Then Throw New Exception("Value must be greater than 0")
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Footing plan dimensions use the general number check plus a non-negative rule, so zero is
    ''' accepted.
    ''' </summary>
    Private Sub TXT_FootBX_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_FootBx.Validating, TXT_FootBy.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            If value < 0 Then Throw New Exception("Value must be greater than 0")
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A zero footing thickness passes, matching the message's "greater or equal to 0".
    ''' </summary>
    Private Sub TXT_FootT_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_FootT.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            If value < 0 Then Throw New Exception("Footing thickness must be greater or equal to 0")
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Grade beam widths follow the same non-negative rule as the footing sizes.
    ''' </summary>
    Private Sub TXT_GRB_Bx_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_GRB_Bx.Validating, TXT_GRB_By.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            If value < 0 Then Throw New Exception("Value must be greater than 0")
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A wall thickness of 0 is allowed for superstructure, basement and interior walls.
    ''' </summary>
    Private Sub TXT_WALL_T_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Twall_SUP.Validating, TXT_Twall_BAS.Validating, TXT_Twall_INT.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            If value < 0 Then Throw New Exception("Wall thickness must be 0 or greater")
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opening percentages are bounded inclusively. For example, 0 and 100 pass, while -1 or 100.5
    ''' throw.
    ''' </summary>
    Private Sub TXT_PERCENT_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_WI_PerOpen.Validating, TXT_WS_PerOpen.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            If value < 0 Or value > 100 Then Throw New Exception("Percentage must be between 0 and 100")
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only the angle box clears its error entry here once validation succeeds. The other handlers
    ''' only set errors.
    ''' </summary>
    Private Sub TXT_THETA_Validated(sender As Object, e As System.EventArgs) Handles TXT_Theta.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub TXT_THETA_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Theta.Validating
        Try
            ValidateNumber(sender)
            ' Converting the text to Integer rounds it using Visual Basic's round-half-to-even
            ' rule. For example, "44.5" becomes 44 and "45.5" becomes 46.
            Dim deg As Integer = sender.Text
            ' The rounded value is written back, so the box shows the integer that the range check
            ' actually tests.
            sender.text = deg ' ROUNDING
            Dim Min As Integer = -90
            Dim Max As Integer = 90
            Dim msg As String
            ' The bounds are inclusive: -90 and 90 pass, while 91 is rejected.
            If deg < Min Or deg > Max Then
                msg = "Please use angle between -90 and 90 degrees"
                Throw New Exception(msg)
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    Private Sub InitFormLocale()
        ' The module name is given explicitly. An unqualified call would resolve to this same
        ' private method and recurse without end.
        Call MOD_Localization.InitFormLocale(Me)

    End Sub


    ''' <summary>
    ''' Only index 1 shows the damage-state selector. Index 0, any other index, or -1 when nothing
    ''' is selected hides it.
    ''' </summary>
    Private Sub CBX_DamageMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DamageMode.SelectedIndexChanged
        Dim binary As Boolean = False
        If CBX_DamageMode.SelectedIndex = 1 Then
            binary = True
        End If
        Me.CBX_DSindex.Visible = binary
    End Sub

    ''' <summary>
    ''' Each wall checkbox shows that wall type's critical-strain group only while it is checked.
    ''' </summary>
    Private Sub CHK_Walls_Basement_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Walls_Basement.CheckedChanged
        GRB_basementCrit.Visible = CHK_Walls_Basement.Checked
    End Sub

    Private Sub CHK_Walls_ExteriorSup_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Walls_ExteriorSup.CheckedChanged
        GRB_ExteriorCrit.Visible = CHK_Walls_ExteriorSup.Checked
    End Sub

    Private Sub CHK_Walls_Interior_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Walls_Interior.CheckedChanged
        GRB_InteriorCrit.Visible = CHK_Walls_Interior.Checked
    End Sub

    ''' <summary>
    ''' The wall's current index seeds the dialog. The wall is reassigned from the local only when
    ''' getVals returns True, so a cancelled dialog leaves the stored index unchanged.
    ''' </summary>
    Private Sub BTN_BaseCrit_Select_Click(sender As Object, e As EventArgs) Handles BTN_BaseCrit_Select.Click
        Dim crackProfIndex As Integer = BasWall.MatCritIndex
        Dim frmStr As New FRM_CriticalCrackStrainProfile(crackProfIndex)
        If frmStr.getVals Then
            BasWall.MatCritIndex = crackProfIndex
        End If
    End Sub
    ''' <summary>
    ''' Same flow as the basement button, applied to ExtWall.
    ''' </summary>
    Private Sub BTN_ExtCrit_Select_Click(sender As Object, e As EventArgs) Handles BTN_ExtCrit_Select.Click
        Dim crackProfIndex As Integer = ExtWall.MatCritIndex
        Dim frmStr As New FRM_CriticalCrackStrainProfile(crackProfIndex)
        If frmStr.getVals Then
            ExtWall.MatCritIndex = crackProfIndex
        End If
    End Sub
    ''' <summary>
    ''' Same flow again, applied to IntWall.
    ''' </summary>
    Private Sub BTN_InteriorCrit_Click(sender As Object, e As EventArgs) Handles BTN_InteriorCrit.Click
        Dim crackProfIndex As Integer = IntWall.MatCritIndex
        Dim frmStr As New FRM_CriticalCrackStrainProfile(crackProfIndex)
        If frmStr.getVals Then
            IntWall.MatCritIndex = crackProfIndex
        End If
    End Sub
    ''' <summary>
    ''' Voice output is switched off for this form when it loads. It is switched back on by the
    ''' VisibleChanged handler below.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        MOD_DeepSpeech.VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Hiding the form, including closing it, restores the voice flag. Becoming visible leaves
        ' the flag as it is.
        If Not Visible Then
            MOD_DeepSpeech.VoiceOffForForm = False
        End If
    End Sub

    ''' <summary>
    ''' The footing dimension panel is shown only when no mat foundation is used, so this toggle is
    ''' inverted.
    ''' </summary>
    Private Sub CHK_UseMatFoundation_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseMatFoundation.CheckedChanged
        PAN_FOOTDIM.Visible = Not CHK_UseMatFoundation.Checked
    End Sub

    ''' <summary>
    ''' The pile panel is shown only while piles are selected.
    ''' </summary>
    Private Sub CHK_UsePiles_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UsePiles.CheckedChanged
        PAN_PILES.Visible = CHK_UsePiles.Checked
    End Sub
End Class
End Namespace
