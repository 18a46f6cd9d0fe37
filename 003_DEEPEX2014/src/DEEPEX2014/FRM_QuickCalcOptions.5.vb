' Checks the numeric text boxes on the quick-calculation options form through WinForms Validating
' events. Each handler runs a shared number check, converts the text to Double and tests it
' against a range. A failure sets e.Cancel, which keeps focus in the box, and shows the message
' through ErrorProvider1; the Validated handlers clear that message once a value passes. Some
' handlers offer a recommended value instead of rejecting.
Imports System.ComponentModel

Namespace DEEPEX2014
Partial Public Class FRM_QuickCalcOptions
    Inherits System.Windows.Forms.Form

    Private Sub TXT_Confidence_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Confidence.Validating
        Dim msg As String
        Dim min_val As Double = 1.0 'Degree
        Dim max_val As Double = 100.0 'Degree

        Try
            ValidateNumber(sender)

            ' The implicit conversion of Text to Double throws on non-numeric text, which lands in
            ' the Catch and cancels.
            Dim val As Double = sender.Text
            ' The lower bound is exclusive and the upper inclusive, so 1 is rejected and 100
            ' accepted.
            If val <= min_val Or val > max_val Then
                msg = "NOTE: Confidence level must be between " & min_val & " deg " & max_val & " deg"
                MsgBox(msg, MsgBoxStyle.OkOnly, "WARNING: INVALID VALUE")
                ' Throwing routes every failure through the one Catch that cancels and sets the
                ' error text.
                Throw New Exception(msg)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Paratie_Niter_Validated(sender As Object, e As EventArgs) Handles TXT_Paratie_Niter.Validated
        ' Empties the error text once validation has passed, removing the icon.
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub TXT_Paratie_Niter_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Paratie_Niter.Validating
        Dim min_val As Double = 1.0
        Dim max_val As Double = 400.0

        Try
            ValidateNumber(sender)

            Dim val As Double = sender.Text

            ' Answering Yes updates both the box and val, so the range check below tests 20;
            ' answering No to 10 still passes, since 1 < 10 <= 400.
            If val < 20 Then
                Dim txtMessage As String = "Warning: It is recommended to have use " & vbCrLf
                txtMessage += "atleast 20 iterations." & vbCrLf
                txtMessage += "Would you like to use 20?"
                Dim ans As Integer = MsgBox(txtMessage, MsgBoxStyle.YesNo, "Note: Recommended min value")
                If ans = vbYes Then
                    TXT_Paratie_Niter.Text = 20
                    val = 20
                End If
            End If

            If val <= min_val Or val > max_val Then
                Dim msg As String = "NOTE: Maximum number of iterations must be between " & min_val & " and " & max_val
                MsgBox(msg, MsgBoxStyle.OkOnly, "WARNING: INVALID VALUE")
                Throw New Exception(msg)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    Private Sub TXT_DELTAZ_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Delta.Validating
        Try
            ValidatePositiveNumber(sender)

            Dim val As Double = sender.Text
            Dim best_value, min_val, max_val As Double

            ' A UnitSystem below 2 gets a range of 0.25 to 2 with 1.0 suggested; otherwise it is
            ' 0.25 to 1 with 0.5 suggested.
            If (Project3D.GeneralInfo.UnitSystem < 2) Then
                min_val = 0.25
                max_val = 2D
                best_value = 1.0
            Else
                min_val = 0.25
                max_val = 1D
                best_value = 0.5
            End If

            ' An out-of-range value only prompts and is never cancelled, so entering 3 and
            ' answering No keeps 3.
            If val < min_val Or val > max_val Then
                Dim msg As String = "Recommended mesh density (also used to subdivide the wall) " & vbCrLf
                msg += "is between " & min_val & " " & Project3D.GeneralInfo.UnitL & " and " & max_val & " " & Project3D.GeneralInfo.UnitL & vbCrLf
                msg += "Would you like to use " & best_value & " " & Project3D.GeneralInfo.UnitL & "?"
                Dim ans As Integer = MsgBox(msg, MsgBoxStyle.YesNo, "Warning: Possible unreasonable value")

                If ans = vbYes Then
                    TXT_Delta.Text = best_value
                End If
            End If

        Catch ex As Exception
            ' Only a failed positive-number check or conversion reaches here, and no error text is
            ' set.
            e.Cancel = True

        End Try
    End Sub

    Private Sub TXT_MaxPassive_Validated(sender As Object, e As EventArgs) Handles TXT_PassiveMaxPressure.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub TXT_MaxPassive_Validating(sender As Object, e As CancelEventArgs) Handles TXT_PassiveMaxPressure.Validating
        Try
            ValidateNumber(sender)

            Dim val As Double = sender.Text
            ' Zero is accepted; only negative values are rejected.
            If val < 0 Then
                Dim msg As String = "Max passive pressure must be greater than zero." & vbCrLf
                Throw New Exception(msg)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

End Class
End Namespace
