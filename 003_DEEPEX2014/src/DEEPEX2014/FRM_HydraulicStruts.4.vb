' These handlers edit the main strut and pipe section of the strut selected in LST_Struts, whose
' SelectedIndex is used as the position of that strut's record in MyST1. Each text box has a
' Validating handler that checks the entry and may ask before changing it, and a Validated handler
' that clears the error and writes the text into the record. WinForms raises Validated only when
' Validating was not cancelled, so a rejected entry never reaches MyST1. Once IsCalculated is set,
' changing a stored section value first asks MSG_ResetCalculation whether to give up the results.
' The length and modulus boxes instead offer to replace values above a recommended maximum.
Option Explicit On
Imports DEEPEX2014.MOD_HydraulicStruts
Imports System.ComponentModel

Namespace DEEPEX2014
Partial Public Class FRM_HydraulicStruts
    Inherits System.Windows.Forms.Form

#Region "Main Strut"

    Private Sub TXT_Syy_Validated(sender As Object, e As EventArgs) Handles TXT_Syy.Validated
        ' Validating has passed by now, so any error icon left from an earlier failed attempt is
        ' cleared before the value is stored.
        ErrorProvider1.SetError(sender, "")
        Dim Sstr As String = sender.text
        Dim i As Integer
        ' The list position doubles as the index into MyST1, so the list items and the MyST1
        ' entries must stay in the same order.
        i = LST_Struts.SelectedIndex
        ' sender is typed Object, so the text is converted late-bound to the field's type when it
        ' is assigned.
        MyST1(i).MainStrutSection.BM.Syy = sender.Text
    End Sub
    Private Sub TXT_Syy_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Syy.Validating
        Dim PROJ_SUpdate As Boolean
        Try
            ' An exception raised here, or by converting the text to Double below, is caught
            ' further down: the edit is cancelled and the message is shown on the box.
            ValidatePositiveNumber(sender)
            ' Once results are calculated, the entered value is compared with the selected
            ' hydraulic strut in MyST1, which holds the project's own hydraulic struts.
            If IsCalculated = True Then
                Dim Index As Integer = LST_Struts.SelectedIndex
                ' The prompt is compared against the stored value, not the earlier text. Typing
                ' "120.0" over a stored 120 converts to 120, so no prompt appears.
                Dim OldValue As Double = MyST1(Index).MainStrutSection.BM.Syy
                Dim NewValue As Double = sender.text
                If OldValue <> NewValue Then
                    ' Declining the prompt cancels the change, and focus stays in the box.
                    PROJ_SUpdate = MSG_ResetCalculation()
                    If Not PROJ_SUpdate Then
                        e.Cancel = True
                        Exit Sub
                    Else
                        ' After the user accepts, the flag is cleared, so later edits in any box
                        ' on this form skip the prompt until IsCalculated is set again.
                        IsCalculated = False
                        For i = 0 To LST_Struts.Items.Count - 1
                        Next i
                    End If
                End If
            End If

        Catch ex As Exception
            ' Cancelling keeps focus in the box and stops Validated from running, so MyST1 keeps
            ' its previous value.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_tf_Validated(sender As Object, e As EventArgs) Handles TXT_tf.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Sstr As String = sender.text
        Dim i As Integer
        i = LST_Struts.SelectedIndex
        MyST1(i).MainStrutSection.BM.tf = sender.Text
    End Sub
    Private Sub TXT_tf_Validating(sender As Object, e As CancelEventArgs) Handles TXT_tf.Validating
        Dim PROJ_SUpdate As Boolean
        Try
            ValidatePositiveNumber(sender)

            ' The flange value follows the same check-then-confirm pattern as Syy, against its own
            ' field.
            If IsCalculated = True Then
                Dim Index As Integer = LST_Struts.SelectedIndex
                Dim OldValue As Double = MyST1(Index).MainStrutSection.BM.tf
                Dim NewValue As Double = sender.text
                If OldValue <> NewValue Then
                    PROJ_SUpdate = MSG_ResetCalculation()
                    If Not PROJ_SUpdate Then
                        e.Cancel = True
                        Exit Sub
                    Else
                        IsCalculated = False
                        For i = 0 To LST_Struts.Items.Count - 1
                        Next i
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
        Dim Sstr As String = sender.text
        Dim i As Integer
        i = LST_Struts.SelectedIndex
        ' The one text box feeds both tw and tP. Keeping them equal means the Validating check
        ' matches whichever field it reads.
        MyST1(i).MainStrutSection.BM.tw = sender.Text
        MyST1(i).MainStrutSection.BM.tP = sender.Text

    End Sub
    Private Sub TXT_tW_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Tw.Validating
        Dim PROJ_SUpdate As Boolean
        Try
            ValidatePositiveNumber(sender)

            If IsCalculated = True Then
                Dim Index As Integer = LST_Struts.SelectedIndex
                Dim OldValue As Double
                ' For sections of Type 1 the stored thickness is read from tP, and from tw
                ' otherwise. Both hold the same number after TXT_Tw_Validated.
                If MyST1(Index).MainStrutSection.BM.Type = 1 Then
                    OldValue = MyST1(Index).MainStrutSection.BM.tP
                Else
                    OldValue = MyST1(Index).MainStrutSection.BM.tw
                End If

                Dim NewValue As Double = sender.text
                If OldValue <> NewValue Then
                    PROJ_SUpdate = MSG_ResetCalculation()
                    If Not PROJ_SUpdate Then
                        e.Cancel = True
                        Exit Sub
                    Else
                        IsCalculated = False
                        For i = 0 To LST_Struts.Items.Count - 1
                        Next i
                    End If
                End If
            End If


        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub BTN_FreeColor_Click(sender As Object, e As EventArgs) Handles BTN_FreeColor.Click
        ' The dialog is local and disposed below. The button's back colour is the shown value of
        ' the strut colour.
        Dim f As New ColorDialog
        Dim i As Integer = LST_Struts.SelectedIndex

        f.AllowFullOpen = True
        f.ShowHelp = True
        f.Color = BTN_FreeColor.BackColor
        f.AnyColor = True
        ' The result of ShowDialog is not checked. Whatever f.Color holds afterwards is copied to
        ' the button and then to the record.
        f.ShowDialog()
        BTN_FreeColor.BackColor = f.Color
        f.Dispose()
        ' The record's colour is copied from the button after the dialog is disposed. Color is a
        ' value type, so disposing the dialog does not affect it.
        MyST1(i).MainStrutSection.MyColor = BTN_FreeColor.BackColor
    End Sub
    Private Sub TXT_Zxx_Validated(sender As Object, e As EventArgs) Handles TXT_Zxx.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Sstr As String = sender.text
        Dim i As Integer
        i = LST_Struts.SelectedIndex
        MyST1(i).MainStrutSection.BM.Zxx = sender.Text
    End Sub
    Private Sub TXT_Zxx_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Zxx.Validating
        Dim PROJ_SUpdate As Boolean
        Try
            ValidatePositiveNumber(sender)
            ' Zxx uses the same confirm-before-reset rule as the other section properties.
            If IsCalculated = True Then
                Dim Index As Integer = LST_Struts.SelectedIndex
                Dim OldValue As Double = MyST1(Index).MainStrutSection.BM.Zxx
                Dim NewValue As Double = sender.text
                If OldValue <> NewValue Then
                    PROJ_SUpdate = MSG_ResetCalculation()
                    If Not PROJ_SUpdate Then
                        e.Cancel = True
                        Exit Sub
                    Else
                        IsCalculated = False
                        For i = 0 To LST_Struts.Items.Count - 1
                        Next i
                    End If
                End If
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Zyy_Validated(sender As Object, e As EventArgs) Handles TXT_Zyy.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Sstr As String = sender.text
        Dim i As Integer
        i = LST_Struts.SelectedIndex
        MyST1(i).MainStrutSection.BM.Zyy = sender.Text
    End Sub
    Private Sub TXT_Zyy_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Zyy.Validating
        Dim PROJ_SUpdate As Boolean
        Try
            ValidatePositiveNumber(sender)

            ' Zyy follows the same pattern. A cancelled prompt leaves both the text box and MyST1
            ' untouched.
            If IsCalculated = True Then
                Dim Index As Integer = LST_Struts.SelectedIndex
                Dim OldValue As Double = MyST1(Index).MainStrutSection.BM.Zyy
                Dim NewValue As Double = sender.text
                If OldValue <> NewValue Then
                    PROJ_SUpdate = MSG_ResetCalculation()
                    If Not PROJ_SUpdate Then
                        e.Cancel = True
                        Exit Sub
                    Else
                        IsCalculated = False
                        For i = 0 To LST_Struts.Items.Count - 1
                        Next i
                    End If
                End If
            End If


        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' J's Validated handler comes further down, after the hydraulic-unit checkbox handler.
    ''' </summary>
    Private Sub TXT_J_Validating(sender As Object, e As CancelEventArgs) Handles TXT_J.Validating
        Dim PROJ_SUpdate As Boolean
        Try
            ValidatePositiveNumber(sender)
            If IsCalculated = True Then
                Dim Index As Integer = LST_Struts.SelectedIndex
                Dim OldValue As Double = MyST1(Index).MainStrutSection.BM.J
                Dim NewValue As Double = sender.text
                If OldValue <> NewValue Then
                    PROJ_SUpdate = MSG_ResetCalculation()
                    If Not PROJ_SUpdate Then
                        e.Cancel = True
                        Exit Sub
                    Else
                        IsCalculated = False
                        For i = 0 To LST_Struts.Items.Count - 1
                        Next i
                    End If
                End If
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_W_Validated(sender As Object, e As EventArgs) Handles TXT_W.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Sstr As String = sender.text
        Dim i As Integer
        i = LST_Struts.SelectedIndex
        MyST1(i).MainStrutSection.BM.W = sender.Text
    End Sub
    Private Sub TXT_W_Validating(sender As Object, e As CancelEventArgs) Handles TXT_W.Validating
        Dim PROJ_SUpdate As Boolean
        Try
            ValidatePositiveNumber(sender)
            ' W follows the same pattern. Its stored value is written by TXT_W_Validated only
            ' after this handler passes.
            If IsCalculated = True Then
                Dim Index As Integer = LST_Struts.SelectedIndex
                Dim OldValue As Double = MyST1(Index).MainStrutSection.BM.W
                Dim NewValue As Double = sender.text
                If OldValue <> NewValue Then
                    PROJ_SUpdate = MSG_ResetCalculation()
                    If Not PROJ_SUpdate Then
                        e.Cancel = True
                        Exit Sub
                    Else
                        IsCalculated = False
                        For i = 0 To LST_Struts.Items.Count - 1
                        Next i
                    End If
                End If
            End If


        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub CHK_HasHydraulicUnit_Click(sender As Object, e As EventArgs) Handles CHK_HasHydraulicUnit.Click
        Dim index As Integer = LST_Struts.SelectedIndex
        ' For a standard auto-checking CheckBox the checked state flips before Click is raised, so
        ' the new state is stored.
        MyST1(index).UseJack = CHK_HasHydraulicUnit.Checked

    End Sub
    Private Sub TXT_J_Validated(sender As Object, e As EventArgs) Handles TXT_J.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Sstr As String = sender.text
        Dim i As Integer
        i = LST_Struts.SelectedIndex
        MyST1(i).MainStrutSection.BM.J = sender.Text
    End Sub
    Private Sub TXT_Lcon_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Lcon.Validating
        ' The recommended maximum is 3 by default and 1 when UnitSystem is above 1. For example,
        ' typing 4 under UnitSystem 1 exceeds 3 and triggers the prompt.
        Dim Max As Double = 3
        Try
            ValidatePositiveNumber(sender)
            If Project3D.GeneralInfo.UnitSystem > 1 Then Max = 1
            Dim Sstr As Double = sender.text
            If Sstr > Max Then
                Dim ss As String = "General values are smaller than " & Max & Project3D.GeneralInfo.UnitL
                ss = ss & "Do you want to use Lcon= " & Max & Project3D.GeneralInfo.UnitL & "?"
                ' Answering Yes replaces the text with the maximum. Answering No keeps the larger
                ' value, and the edit is still accepted because e.Cancel is not set.
                If MsgBox(ss, MsgBoxStyle.YesNo, MyProgName & ":  Recommendation") = vbYes Then sender.text = Max
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Lcon_Validated(sender As Object, e As EventArgs) Handles TXT_Lcon.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Sstr As String = sender.text
        Dim i As Integer
        i = LST_Struts.SelectedIndex
        ' Lconnect receives whatever text remains after Validating, possibly the maximum
        ' substituted by the prompt.
        MyST1(i).Lconnect = sender.Text

    End Sub
    Private Sub TXT_LhydUnit_Validating(sender As Object, e As CancelEventArgs) Handles TXT_LhydUnit.Validating
        ' The upper recommendation is 7, or 2 when UnitSystem is above 1. The lower bound comes
        ' from the TXT_Lhydraulics box.
        Dim Max As Double = 7
        Try
            ValidatePositiveNumber(sender)
            ' If TXT_Lhydraulics does not hold a number, this conversion throws. The Catch then
            ' cancels the edit and shows the error on this box, not on TXT_Lhydraulics.
            Dim LhydUnit As Double = TXT_Lhydraulics.Text
            If Project3D.GeneralInfo.UnitSystem > 1 Then Max = 2
            ' Both checks below use this value as typed, not any text substituted by the first
            ' prompt.
            Dim Sstr As Double = sender.text
            If Sstr > Max Then
                Dim ss As String = "General values are smaller than " & Max & Project3D.GeneralInfo.UnitL
                ss = ss & "Do you want to use L= " & Max & Project3D.GeneralInfo.UnitL & "?"
                If MsgBox(ss, MsgBoxStyle.YesNo, MyProgName & ":  Recommendation") = vbYes Then sender.text = Max
            End If
            ' Unlike the maximum check, this one gives no choice. With TXT_Lhydraulics at 3 and 2
            ' typed, the message is shown and the text is forced to 3.
            If Sstr < LhydUnit Then
                Dim ss As String = "Length of unit must be greater than hydraulics under compression " & LhydUnit & Project3D.GeneralInfo.UnitL
                ss = ss & "Do you want to use L= " & LhydUnit & Project3D.GeneralInfo.UnitL & "?"
                MsgBox(ss, MsgBoxStyle.OkOnly, MyProgName & ":  Recommendation")
                sender.text = LhydUnit
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_LhydUnit_Validated(sender As Object, e As EventArgs) Handles TXT_LhydUnit.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Sstr As String = sender.text
        Dim i As Integer
        i = LST_Struts.SelectedIndex
        ' LHydraulicUnit receives the final text, including any substitution made during
        ' Validating.
        MyST1(i).LHydraulicUnit = sender.Text
    End Sub

    Private Sub TXT_Efluid_Validated(sender As Object, e As EventArgs) Handles TXT_Efluid.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Sstr As String = sender.text
        Dim i As Integer
        i = LST_Struts.SelectedIndex
        ' Efluid is stored only after Validating, so any recommended value the user accepted is
        ' what gets saved.
        MyST1(i).Efluid = sender.Text
    End Sub

    Private Sub TXT_Efluid_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Efluid.Validating
        Try
            ValidatePositiveNumber(sender)
            ' The cap is one percent of the first steel's modulus. An E of 200000 gives a
            ' recommended maximum of 2000 in UnitE.
            Dim Max As Double = Project3D.Steel(0).E * 0.01
            Dim Sstr As Double = sender.text
            If Sstr > Max Then
                Dim ss As String = "General values are smaller than 1% Esteel =" & Max & Project3D.GeneralInfo.UnitE
                ss = ss & "Do you want to use Efluid= " & Max & Project3D.GeneralInfo.UnitE & "?"
                ss += "Consult with strut manufacturer for exact values!"
                ' As with the lengths, declining keeps the typed value and does not cancel the
                ' edit.
                If MsgBox(ss, MsgBoxStyle.YesNo, MyProgName & ":  Recommendation") = vbYes Then sender.text = Max
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


#End Region
#Region "Pipe section"
    ''' <summary>
    ''' Choosing an item from the list only calls PipeSectionEnter. Unlike the Enter-key path, it
    ''' does not write BM.Section here.
    ''' </summary>
    Private Sub CBX_Pipe_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Pipe.SelectedIndexChanged

        Dim Section As String = CBX_Pipe.SelectedItem
        PipeSectionEnter(Section)

    End Sub
    Private Sub CBX_Pipe_keypressed(Sender As Object, e As KeyPressEventArgs) Handles CBX_Pipe.KeyPress
        ' KeyPress fires before the key reaches the text, so Section is the current text without
        ' the character being typed, here uppercased.
        Dim Section As String = Sender.text
        Section = Section.ToUpper
        ' A typed comma is suppressed by e.Handled. Any commas already in the text are removed,
        ' and the box is rewritten in upper case.
        If e.KeyChar = "," Then
            Section = Section.Replace(",", "")
            Sender.Text = Section
            e.Handled = True
        ElseIf e.KeyChar = ChrW(13) Then
            Dim Index As Integer = LST_Struts.SelectedIndex
            MyST1(Index).MainStrutSection.BM.Section = Section
            CBX_Pipe.Text = Section
            PipeSectionEnter(Section)

        Else
            ' Any other key passes through unchanged. The uppercased copy is discarded, so the box
            ' keeps the case the user types.
            Section = Section
        End If
    End Sub
#End Region
End Class
End Namespace
