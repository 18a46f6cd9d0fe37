' Edits the section and material properties of the strut selected in LST_Struts. Each text box has
' two handlers. The Validating handler calls ValidatePositiveNumber. Once results exist
' (IsCalculated), it compares the new value with the one in Project3D.Struts and asks
' MSG_ResetCalculation before accepting a change. The Validated handler then writes the accepted
' text into the working array MyST1 at the same list index. Area and Fy edits recompute the
' maximum and allowed forces and show them in TXT_Fmax and TXT_Fall, while edits to those two
' boxes keep Fall from exceeding Fmax.
Imports System.ComponentModel
Imports System.Math
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Public Class FRM_Struts
    Inherits System.Windows.Forms.Form

#Region "Beam Dimensions"

    ''' <summary>
    ''' Wired to TXT_Afix. Validated only fires when Validating did not cancel, so the text has
    ''' already passed ValidatePositiveNumber here.
    ''' </summary>
    Private Sub TXT_Afree_Validated(sender As Object, e As EventArgs) Handles TXT_Afix.Validated
        ' Clears any error icon that an earlier failed Validating left on this box.
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        ' The selected list row indexes both MyST1 and Project3D.Struts, so both arrays must keep
        ' the list's order.
        Dim nIndex As Integer = LST_Struts.SelectedIndex
        ' A list row must be selected, because a SelectedIndex of -1 would put this index out of
        ' range. The text reaches BM.A through an implicit late-bound conversion.
        MyST1(nIndex).BM.A = sender.Text

        ' The area is stored before this block, so it stays in MyST1 even when the force
        ' calculation or the box refresh below throws.
        Try

            ' Maximum force is 0.9·A·Fy and allowed force is 0.6·A·Fy, rounded to one place. For
            ' example, A = 100 and Fy = 250 give Fmax = 22500 and Fall = 15000.
            MyST1(nIndex).Fmax = Math.Round(0.9 * MyST1(nIndex).BM.A * MyST1(nIndex).BM.Fy, 1)
            MyST1(nIndex).Fall = Math.Round(0.6 * MyST1(nIndex).BM.A * MyST1(nIndex).BM.Fy, 1)

            ' For unit systems 2 and above, both values are recomputed with ConvAE and overwrite
            ' the ones above. Here they are rounded to two places.
            If Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem >= 2 Then
                ' ConvAE scales both results. For example, A = 100, Fy = 250 and ConvAE = 0.5 give
                ' Fmax = 11250 and Fall = 7500. The unit system is read from the design section at
                ' nDesignSection.
                MyST1(nIndex).Fmax = 0.9 * MyST1(nIndex).BM.A * MyST1(nIndex).BM.Fy * Project3D.GeneralInfo.ConvAE
                MyST1(nIndex).Fall = 0.6 * MyST1(nIndex).BM.A * MyST1(nIndex).BM.Fy * Project3D.GeneralInfo.ConvAE
                MyST1(nIndex).Fall = Math.Round(MyST1(nIndex).Fall, 2)
                MyST1(nIndex).Fmax = Math.Round(MyST1(nIndex).Fmax, 2)
            End If
            ' Setting Text in code raises no Validating or Validated event, so the Fmax/Fall
            ' handlers below do not run for these values.
            TXT_Fmax.Text = MyST1(nIndex).Fmax
            ' The boxes receive the rounded values, so what the user sees matches what MyST1
            ' holds.
            TXT_Fall.Text = MyST1(nIndex).Fall

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Gatekeeper for area edits. Cancelling here keeps focus in the box and skips
    ''' TXT_Afree_Validated, so MyST1 and the force boxes stay as they were.
    ''' </summary>
    Private Sub TXT_Afree_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Afix.Validating
        Dim CalculateMsg As Boolean
        Try
            ' Any exception raised by this check or by the later text conversion ends in the Catch
            ' below, which cancels the edit and shows the message on the box.
            ValidatePositiveNumber(sender)

            ' The old and new values are compared only once results exist. Before that, any
            ' positive number is accepted.
            If IsCalculated Then
                Dim nIndex As Integer = LST_Struts.SelectedIndex
                ' The old value comes from Project3D.Struts, not MyST1, so the comparison is
                ' against the project's stored area rather than against any edit already made in
                ' MyST1.
                Dim nOLD As Double = Project3D.Struts(nIndex).BM.A
                ' A conversion failure here is caught below and shown on the box, with focus kept
                ' in it.
                Dim nNew As Double = sender.text
                ' This is an exact Double comparison, so "100" and "100.0" count as unchanged.
                If nOLD <> nNew Then
                    ' The current IsCalculated flag is passed in, and the Boolean answer alone
                    ' decides whether the new value is accepted.
                    CalculateMsg = MSG_ResetCalculation(IsCalculated)
                    If CalculateMsg = False Then
                        ' Cancelling keeps focus in the box and skips the Validated handler, so
                        ' MyST1 is not updated.
                        e.Cancel = True
                    Else
                        ' Once cleared, later edits in any of these boxes skip the prompt until
                        ' IsCalculated is set to True again.
                        IsCalculated = False
                        For i = 0 To LST_Struts.Items.Count - 1

                        Next
                    End If
                End If

            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the accepted D. For type 1 it may also clear tP, which the shared thickness box
    ''' TXT_Tw writes.
    ''' </summary>
    Private Sub TXT_D_Validated(sender As Object, e As EventArgs) Handles TXT_D.Validated
        ErrorProvider1.SetError(sender, "")
        Dim strTemp As String = sender.text
        Dim nIndex As Integer = LST_Struts.SelectedIndex
        MyST1(nIndex).BM.D = sender.Text
        ' For type 1, tP is cleared when D is less than twice tP. For example, D = 10 and tP = 6
        ' set tP to 0.
        If MyST1(nIndex).BM.Type = 1 Then
            ' The comparison is strict, so D exactly equal to 2·tP keeps tP. For example, D = 12
            ' and tP = 6 leave tP at 6.
            If MyST1(nIndex).BM.D < 2 * MyST1(nIndex).BM.tP Then
                MyST1(nIndex).BM.tP = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same accept-or-prompt sequence as the area box, comparing against the D stored
    ''' in Project3D.Struts.
    ''' </summary>
    Private Sub TXT_D_Validating(sender As Object, e As CancelEventArgs) Handles TXT_D.Validating
        Dim CalculateMsg As Boolean
        Try
            ValidatePositiveNumber(sender)

            If IsCalculated Then
                Dim nIndex As Integer = LST_Struts.SelectedIndex
                Dim nOLD As Double = Project3D.Struts(nIndex).BM.D
                Dim nNew As Double = sender.text
                ' An unchanged value leaves IsCalculated alone, so typing the same D again never
                ' prompts.
                If nOLD <> nNew Then
                    CalculateMsg = MSG_ResetCalculation(IsCalculated)
                    If CalculateMsg = False Then
                        e.Cancel = True
                    Else
                        IsCalculated = False
                        For i = 0 To LST_Struts.Items.Count - 1

                        Next
                    End If
                End If

            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the forces as the area handler does, but rounds the converted values to three
    ''' places instead of two, so the same inputs can show different decimals depending on which box
    ''' was edited last.
    ''' </summary>
    Private Sub TXT_Fy_Validated(sender As Object, e As EventArgs) Handles TXT_Fy.Validated
        ErrorProvider1.SetError(sender, "")
        Dim strTemp As String = sender.text
        Dim nIndex As Integer = LST_Struts.SelectedIndex
        ' Fy is stored before the Try, so it is kept even when the recalculation or
        ' UpdateStrutForm throws.
        MyST1(nIndex).BM.Fy = sender.Text
        Try

            MyST1(nIndex).Fmax = Math.Round(0.9 * MyST1(nIndex).BM.A * MyST1(nIndex).BM.Fy, 1)
            MyST1(nIndex).Fall = Math.Round(0.6 * MyST1(nIndex).BM.A * MyST1(nIndex).BM.Fy, 1)

            If Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem >= 2 Then
                ' For unit systems 2 and above, the values are recomputed with ConvAE and rounded
                ' to three places, replacing the one-place results.
                MyST1(nIndex).Fmax = Math.Round(0.9 * MyST1(nIndex).BM.A * MyST1(nIndex).BM.Fy * Project3D.GeneralInfo.ConvAE, 3)
                MyST1(nIndex).Fall = Math.Round(0.6 * MyST1(nIndex).BM.A * MyST1(nIndex).BM.Fy * Project3D.GeneralInfo.ConvAE, 3)
            End If
            TXT_Fmax.Text = MyST1(nIndex).Fmax
            TXT_Fall.Text = MyST1(nIndex).Fall
            ' Called only after an Fy change, once both force boxes hold the new values.
            UpdateStrutForm(MyST1(nIndex))

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same check-and-prompt sequence as the other properties, but for the Fy held in
    ''' Project3D.Struts.
    ''' </summary>
    Private Sub TXT_Fy_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Fy.Validating
        Try
            ValidatePositiveNumber(sender)

            If IsCalculated Then
                Dim nIndex As Integer = LST_Struts.SelectedIndex
                Dim nOLD As Double = Project3D.Struts(nIndex).BM.Fy
                Dim nNew As Double = sender.text
                If nOLD <> nNew Then
                    Dim CalculateMsg As Boolean
                    ' The user is asked whether to discard the existing results. A False answer
                    ' cancels the edit and keeps the old Fy.
                    CalculateMsg = MSG_ResetCalculation(IsCalculated)

                    If CalculateMsg = False Then
                        e.Cancel = True
                    Else
                        IsCalculated = False
                        For i = 0 To LST_Struts.Items.Count - 1

                        Next
                    End If
                End If

            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fall is taken as typed. Its Validating handler does no IsCalculated check, so editing the
    ''' allowed force never asks to discard results.
    ''' </summary>
    Private Sub TXT_Fall_Validated(sender As Object, e As EventArgs) Handles TXT_Fall.Validated
        ErrorProvider1.SetError(sender, "")
        Dim strTemp As String = sender.text
        Dim nIndex As Integer = LST_Struts.SelectedIndex
        MyST1(nIndex).Fall = sender.Text
        Try

            ' An allowed force above the maximum raises the maximum to match, so Fall never ends
            ' above Fmax after this edit.
            If MyST1(nIndex).Fall > MyST1(nIndex).Fmax Then
                ' For example, Fall = 200 with Fmax = 150 raises Fmax to 200. Setting
                ' TXT_Fmax.Text in code does not run TXT_Fmax_Validated, so no scaling back
                ' follows.
                MyST1(nIndex).Fmax = MyST1(nIndex).Fall
                TXT_Fmax.Text = MyST1(nIndex).Fmax
            End If

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Only positivity is checked. Results are neither compared nor reset for this box.
    ''' </summary>
    Private Sub TXT_Fall_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Fall.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fmax is taken as typed. As with Fall, a change here does not touch IsCalculated.
    ''' </summary>
    Private Sub TXT_Fmax_Validated(sender As Object, e As EventArgs) Handles TXT_Fmax.Validated
        ErrorProvider1.SetError(sender, "")
        Dim strTemp As String = sender.text
        Dim nIndex As Integer = LST_Struts.SelectedIndex
        MyST1(nIndex).Fmax = sender.Text
        Try

            ' When Fmax is lowered below Fall, Fall is scaled from the new Fmax. For example,
            ' Fall = 150 and Fmax = 120 give Fall = 80.4.
            If MyST1(nIndex).Fall > MyST1(nIndex).Fmax Then
                ' The 0.67 factor is close to the 0.6/0.9 ratio used in the area and Fy formulas,
                ' so the reduced Fall is near what those formulas would give. It is rounded to two
                ' places.
                MyST1(nIndex).Fall = Math.Round(MyST1(nIndex).Fmax * 0.67, 2)
                ' Writing the box in code raises no Validated event, so TXT_Fall_Validated does
                ' not run and the two handlers cannot trigger each other.
                TXT_Fall.Text = MyST1(nIndex).Fall
            End If

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Only positivity is checked, as for Fall.
    ''' </summary>
    Private Sub TXT_Fmax_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Fmax.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' E is stored without any derived update. Forces and other fields stay as they were.
    ''' </summary>
    Private Sub TXT_E_Validated(sender As Object, e As EventArgs) Handles TXT_E.Validated
        ErrorProvider1.SetError(sender, "")
        Dim strTemp As String = sender.text
        Dim nIndex As Integer = LST_Struts.SelectedIndex
        MyST1(nIndex).BM.E = sender.Text
    End Sub
    ''' <summary>
    ''' Prompts to reset results only when the new E differs exactly from the E stored in
    ''' Project3D.Struts.
    ''' </summary>
    Private Sub TXT_E_Validating(sender As Object, e As CancelEventArgs) Handles TXT_E.Validating
        Dim CalculateMsg As Boolean
        Try
            ValidatePositiveNumber(sender)

            If IsCalculated Then
                Dim nIndex As Integer = LST_Struts.SelectedIndex
                Dim nOLD As Double = Project3D.Struts(nIndex).BM.E
                Dim nNew As Double = sender.text
                If nOLD <> nNew Then
                    CalculateMsg = MSG_ResetCalculation(IsCalculated)
                    If CalculateMsg = False Then
                        e.Cancel = True
                    Else
                        IsCalculated = False
                        For i = 0 To LST_Struts.Items.Count - 1

                        Next
                    End If
                End If

            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Ixx is stored directly. Nothing else is recalculated.
    ''' </summary>
    Private Sub TXT_Ixx_Validated(sender As Object, e As EventArgs) Handles TXT_Ixx.Validated
        ErrorProvider1.SetError(sender, "")
        Dim strTemp As String = sender.text
        Dim nIndex As Integer = LST_Struts.SelectedIndex
        MyST1(nIndex).BM.Ixx = sender.Text
    End Sub
    ''' <summary>
    ''' Same check-and-prompt sequence, applied to Ixx.
    ''' </summary>
    Private Sub TXT_Ixx_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Ixx.Validating
        Dim CalculateMsg As Boolean
        Try
            ValidatePositiveNumber(sender)

            If IsCalculated Then
                Dim nIndex As Integer = LST_Struts.SelectedIndex
                Dim nOLD As Double = Project3D.Struts(nIndex).BM.Ixx
                Dim nNew As Double = sender.text
                If nOLD <> nNew Then
                    CalculateMsg = MSG_ResetCalculation(IsCalculated)
                    If CalculateMsg = False Then
                        e.Cancel = True
                    Else
                        IsCalculated = False
                        For i = 0 To LST_Struts.Items.Count - 1

                        Next
                    End If
                End If

            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Iyy is stored directly. Nothing else is recalculated.
    ''' </summary>
    Private Sub TXT_Iyy_Validated(sender As Object, e As EventArgs) Handles TXT_Iyy.Validated
        ErrorProvider1.SetError(sender, "")
        Dim strTemp As String = sender.text
        Dim nIndex As Integer = LST_Struts.SelectedIndex
        MyST1(nIndex).BM.Iyy = sender.Text
    End Sub
    ''' <summary>
    ''' Same check-and-prompt sequence, applied to Iyy.
    ''' </summary>
    Private Sub TXT_Iyy_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Iyy.Validating
        Dim CalculateMsg As Boolean
        Try
            ValidatePositiveNumber(sender)

            If IsCalculated Then
                Dim nIndex As Integer = LST_Struts.SelectedIndex
                Dim nOLD As Double = Project3D.Struts(nIndex).BM.Iyy
                Dim nNew As Double = sender.text
                If nOLD <> nNew Then
                    CalculateMsg = MSG_ResetCalculation(IsCalculated)
                    If CalculateMsg = False Then
                        e.Cancel = True
                    Else
                        IsCalculated = False
                        For i = 0 To LST_Struts.Items.Count - 1

                        Next
                    End If
                End If

            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' k is stored directly in BM.k. Nothing else is recalculated.
    ''' </summary>
    Private Sub TXT_k_Validated(sender As Object, e As EventArgs) Handles TXT_k.Validated
        ErrorProvider1.SetError(sender, "")
        Dim strTemp As String = sender.text
        Dim nIndex As Integer = LST_Struts.SelectedIndex
        MyST1(nIndex).BM.k = sender.Text

    End Sub
    ''' <summary>
    ''' Same check-and-prompt sequence, applied to k.
    ''' </summary>
    Private Sub TXT_k_Validating(sender As Object, e As CancelEventArgs) Handles TXT_k.Validating
        Dim CalculateMsg As Boolean
        Try
            ValidatePositiveNumber(sender)

            If IsCalculated Then
                Dim nIndex As Integer = LST_Struts.SelectedIndex
                Dim nOLD As Double = Project3D.Struts(nIndex).BM.k
                Dim nNew As Double = sender.text
                If nOLD <> nNew Then
                    CalculateMsg = MSG_ResetCalculation(IsCalculated)
                    If CalculateMsg = False Then
                        e.Cancel = True
                    Else
                        IsCalculated = False
                        For i = 0 To LST_Struts.Items.Count - 1

                        Next
                    End If
                End If

            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sxx is stored directly. Nothing else is recalculated.
    ''' </summary>
    Private Sub TXT_Sxx_Validated(sender As Object, e As EventArgs) Handles TXT_Sxx.Validated
        ErrorProvider1.SetError(sender, "")
        Dim strTemp As String = sender.text
        Dim nIndex As Integer = LST_Struts.SelectedIndex
        MyST1(nIndex).BM.Sxx = sender.Text

    End Sub
    ''' <summary>
    ''' Same check-and-prompt sequence, applied to Sxx.
    ''' </summary>
    Private Sub TXT_Sxx_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Sxx.Validating
        Dim CalculateMsg As Boolean
        Try
            ValidatePositiveNumber(sender)

            If IsCalculated Then
                Dim nIndex As Integer = LST_Struts.SelectedIndex
                Dim nOLD As Double = Project3D.Struts(nIndex).BM.Sxx
                Dim nNew As Double = sender.text
                If nOLD <> nNew Then
                    CalculateMsg = MSG_ResetCalculation(IsCalculated)
                    If CalculateMsg = False Then
                        e.Cancel = True
                    Else
                        IsCalculated = False
                        For i = 0 To LST_Struts.Items.Count - 1

                        Next
                    End If
                End If

            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Syy is stored directly. Nothing else is recalculated.
    ''' </summary>
    Private Sub TXT_Syy_Validated(sender As Object, e As EventArgs) Handles TXT_Syy.Validated
        ErrorProvider1.SetError(sender, "")
        Dim strTemp As String = sender.text
        Dim nIndex As Integer = LST_Struts.SelectedIndex
        MyST1(nIndex).BM.Syy = sender.Text

    End Sub
    ''' <summary>
    ''' Same check-and-prompt sequence, applied to Syy.
    ''' </summary>
    Private Sub TXT_Syy_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Syy.Validating
        Dim CalculateMsg As Boolean
        Try
            ValidatePositiveNumber(sender)

            If IsCalculated Then
                Dim nIndex As Integer = LST_Struts.SelectedIndex
                Dim nOLD As Double = Project3D.Struts(nIndex).BM.Syy
                Dim nNew As Double = sender.text
                If nOLD <> nNew Then
                    CalculateMsg = MSG_ResetCalculation(IsCalculated)
                    If CalculateMsg = False Then
                        e.Cancel = True
                    Else
                        IsCalculated = False
                        For i = 0 To LST_Struts.Items.Count - 1

                        Next
                    End If
                End If

            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' tf is stored directly. Nothing else is recalculated.
    ''' </summary>
    Private Sub TXT_tf_Validated(sender As Object, e As EventArgs) Handles TXT_tf.Validated
        ErrorProvider1.SetError(sender, "")
        Dim strTemp As String = sender.text
        Dim nIndex As Integer = LST_Struts.SelectedIndex
        MyST1(nIndex).BM.tf = sender.Text

    End Sub
    ''' <summary>
    ''' Same check-and-prompt sequence, applied to tf.
    ''' </summary>
    Private Sub TXT_tf_Validating(sender As Object, e As CancelEventArgs) Handles TXT_tf.Validating
        Dim CalculateMsg As Boolean
        Try
            ValidatePositiveNumber(sender)

            If IsCalculated Then
                Dim nIndex As Integer = LST_Struts.SelectedIndex
                Dim nOLD As Double = Project3D.Struts(nIndex).BM.tf
                Dim nNew As Double = sender.text
                If nOLD <> nNew Then
                    CalculateMsg = MSG_ResetCalculation(IsCalculated)
                    If CalculateMsg = False Then
                        e.Cancel = True
                    Else
                        IsCalculated = False
                        For i = 0 To LST_Struts.Items.Count - 1

                        Next
                    End If
                End If

            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_tW_Validated(sender As Object, e As EventArgs) Handles TXT_Tw.Validated
        ErrorProvider1.SetError(sender, "")
        Dim strTemp As String = sender.text
        Dim nIndex As Integer = LST_Struts.SelectedIndex
        ' The one box feeds both tw and tP. Validating compares against tP for type 1 and tw
        ' otherwise, so both must stay equal after the edit.
        MyST1(nIndex).BM.tw = sender.Text
        ' For type 1, a later D edit can still zero tP through TXT_D_Validated while tw keeps the
        ' typed value.
        MyST1(nIndex).BM.tP = sender.Text
    End Sub
    ''' <summary>
    ''' The old value is chosen by type, so for type 1 a change to tw alone would not count as a
    ''' change here.
    ''' </summary>
    Private Sub TXT_tW_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Tw.Validating
        Dim CalculateMsg As Boolean
        Try
            ValidatePositiveNumber(sender)

            If IsCalculated Then
                Dim nIndex As Integer = LST_Struts.SelectedIndex

                Dim nOLD As Double
                ' Type 1 keeps this thickness in tP; other types keep it in tw.
                If Project3D.Struts(nIndex).BM.Type = 1 Then
                    nOLD = Project3D.Struts(nIndex).BM.tP
                Else
                    nOLD = Project3D.Struts(nIndex).BM.tw

                End If
                Dim nNew As Double = sender.text
                ' For example, type 1 with tP = 8 and tw = 10: typing 10 prompts, while typing 8
                ' does not.
                If nOLD <> nNew Then
                    CalculateMsg = MSG_ResetCalculation(IsCalculated)
                    If CalculateMsg = False Then
                        e.Cancel = True
                    Else
                        IsCalculated = False
                        For i = 0 To LST_Struts.Items.Count - 1

                        Next
                    End If
                End If

            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub



    ''' <summary>
    ''' Picks the strut's display colour and stores it on the working copy.
    ''' </summary>
    Private Sub BTN_FreeColor_Click(sender As Object, e As EventArgs) Handles BTN_FreeColor.Click
        ' The dialog is created on each click and released below once its colour has been read.
        Dim MyColorDialog As New ColorDialog
        Dim nIndex As Integer = LST_Struts.SelectedIndex
        ' Only the basic palette is offered, with no custom-colour section.
        MyColorDialog.AllowFullOpen = False
        ' This shows the dialog's Help button.
        MyColorDialog.ShowHelp = True
        ' The dialog starts on the current colour. Because the ShowDialog result is not checked,
        ' Cancel returns this same colour and nothing changes.
        MyColorDialog.Color = BTN_FreeColor.BackColor
        '    Change the Color property to the dialog box.
        MyColorDialog.ShowDialog()
        ' The button's BackColor doubles as the stored colour, so it is the starting point the
        ' next time the dialog opens.
        BTN_FreeColor.BackColor = MyColorDialog.Color
        MyColorDialog.Dispose()
        ' The colour goes only to the working copy in MyST1. IsCalculated is not touched, so
        ' changing colour never prompts for a reset.
        MyST1(nIndex).MyColor = BTN_FreeColor.BackColor

    End Sub

    ''' <summary>
    ''' Zxx is written straight into BM.Zxx. No forces or other fields depend on it in these
    ''' handlers.
    ''' </summary>
    Private Sub TXT_Zxx_Validated(sender As Object, e As EventArgs) Handles TXT_Zxx.Validated
        ErrorProvider1.SetError(sender, "")
        Dim strTemp As String = sender.text
        Dim nIndex As Integer = LST_Struts.SelectedIndex
        MyST1(nIndex).BM.Zxx = sender.Text

    End Sub

#End Region


End Class
End Namespace
