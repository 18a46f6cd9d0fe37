' Validates the numeric text boxes of the quick-calculation options form. Each box has a
' Validating handler that runs one of two shared checks and then its own range rule, and a
' Validated handler that clears the error. ValidatePositiveNumber is for required non-negative
' values, and ValidateNumber is for optional values that default to 0. A failed check throws, and
' the shared Catch pattern sets e.Cancel so focus stays in the box, then shows the message through
' ErrorProvider1. Some boxes only recommend a range and offer a replacement through MsgBox. The
' two stage boxes bound each other and the current design section's stage count.
Namespace DEEPEX2014
Partial Public Class FRM_QuickCalcOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Throws with a user-facing message instead of returning a flag, so each Validating handler's
    ''' Catch can show the text on the box. sender is late-bound and only its Text property is used.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)

        ' Unlike ValidateNumber, an empty box is an error here and is not replaced by a default.
        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        End If
        Dim nTemp As Double
        Dim bText As String = CStr(sender.Text)
        Dim bval As Boolean = IsNumeric(bText)
        If bval = False Then
            Throw New Exception("Enter a numeric value")
        Else
            ' Only the sign is checked, on the value converted to Double.
            nTemp = CDbl(sender.Text)
            ' Zero passes and only negatives fail, so "0" is accepted and "-0.1" is rejected.
            If nTemp < 0 Then Throw New Exception("Enter a positive value")
        End If
    End Sub

    ''' <summary>
    ''' Accepts any numeric text with no sign or range check, leaving limits to each caller. An
    ''' empty box counts as valid.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)

        If sender.Text.Length = 0 Then
            ' Writing "0" back lets the caller's following CDbl read 0 and shows the default in
            ' the box.
            sender.Text = "0"
        Else
            Dim bText As String = CStr(sender.Text)
            Dim bval As Boolean = IsNumeric(bText)
            If bval = False Then
                Throw New Exception("Enter a numeric value")
            Else
            End If
        End If
    End Sub

    ''' <summary>
    ''' WinForms raises Validated only when Validating was not cancelled, so this removes an error
    ''' icon left by an earlier failed attempt.
    ''' </summary>
    Private Sub TXT_Pr1_Validated(sender As Object, e As EventArgs) Handles TXT_Pr1.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' First stage number. It must be a non-negative whole number, no larger than TXT_Pr2 or the
    ''' section's stage count.
    ''' </summary>
    Private Sub TXT_Pr1_Validating(ByVal sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Pr1.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim nTemp As Integer
            ' CInt rounds to the nearest integer, with halves going to the even value, so "2.5"
            ' becomes 2 and "3.5" becomes 4. The next line writes the rounded value back into the
            ' box.
            nTemp = CInt(sender.Text)
            sender.Text = nTemp
            Dim mText As String
            Dim nMax As Integer
            ' Reads the other stage box directly, so if TXT_Pr2 does not hold an integer, CInt
            ' throws and that conversion message is shown on this box instead.
            nMax = CInt(TXT_Pr2.Text)
            ' The upper bound is the smaller of the second stage box and the section's stage count.
            ' For example, with TXT_Pr2 = 3 and 5 stages, Pr1 may be 0 to 3.
            nMax = Math.Min(nMax, MOD_3D_Project.Project3D.DesignSections(nDesignSection).GetNumberOfStages())
            Dim nMin As Integer = 0
            If nTemp < nMin Or nTemp > nMax Then
                mText = "Enter a stage between " & CStr(nMin) & " and " & CStr(nMax)
                Throw New Exception(mText)
            End If
        Catch ex As Exception
            ' Catches both the range message thrown above and any conversion exception, and keeps
            ' focus in the box.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Pr2_Validated(sender As Object, e As EventArgs) Handles TXT_Pr2.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Second stage number. It mirrors the first-stage check, with the lower bound taken from
    ''' TXT_Pr1 and the upper bound from the section's stage count.
    ''' </summary>
    Private Sub TXT_Pr2_Validating(ByVal sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Pr2.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim nTemp As Integer
            nTemp = CInt(sender.Text)
            sender.Text = nTemp
            Dim mText As String
            Dim nMax As Integer
            ' nDesignSection selects which design section of the 3D project supplies the stage
            ' count.
            nMax = MOD_3D_Project.Project3D.DesignSections(nDesignSection).GetNumberOfStages()
            Dim nMin As Integer
            nMin = CInt(TXT_Pr1.Text)
            ' Clamps the lower bound at 0. For example, with TXT_Pr1 = 2 and 5 stages, this box
            ' accepts 2 to 5.
            nMin = Math.Max(0, nMin)
            If nTemp < nMin Or nTemp > nMax Then
                mText = "Enter a stage between " & CStr(nMin) & " and " & CStr(nMax)
                Throw New Exception(mText)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Besides clearing the error, keeps the two triangular percentages from reaching 100 in total
    ''' by lowering TXT_HtriangBot.
    ''' </summary>
    Private Sub TXT_KaTrapezoid_Validated(sender As Object, e As EventArgs) Handles TXT_KaTrapezoid.Validated
        ErrorProvider1.SetError(sender, "")

        'UPDATE OTHER TEXT BOX
        Dim dKaTrianglePercentage1 As Double
        Dim dKaTrianglePercentage2 As Double
        dKaTrianglePercentage1 = CDbl(TXT_HtriangKa.Text)
        dKaTrianglePercentage2 = CDbl(TXT_HtriangBot.Text)
        Dim dSumTriangularKaPercentage As Double
        ' Example: HtriangKa = 70 and HtriangBot = 40 give 110, so HtriangBot becomes 30. A sum of
        ' exactly 100 also enters the branch but leaves the value unchanged.
        dSumTriangularKaPercentage = dKaTrianglePercentage1 + dKaTrianglePercentage2
        If dSumTriangularKaPercentage >= 100 Then
            Dim dNew As Double
            dNew = 100 - dKaTrianglePercentage1
            Me.TXT_HtriangBot.Text = CStr(dNew)
        End If
    End Sub

    ''' <summary>
    ''' Empty input becomes 0 through ValidateNumber, and negatives are rejected.
    ''' </summary>
    Private Sub TXT_KaTrapezoid_Validating(ByVal sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_KaTrapezoid.Validating
        Try
            ValidateNumber(sender)
            Dim nTemp As Double
            nTemp = CDbl(sender.Text)
            ' The non-negative rule applies only while either trapezoid box is enabled. Otherwise
            ' any numeric value passes.
            If TXT_KaTrapezoid.Enabled Or TXT_KaTrapezoid2.Enabled Then
                If nTemp < 0 Then Throw New Exception("Trapezoidal factor must be greater than 0")
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the error, then lowers TXT_HtriangKa itself when the two percentages reach 100. For
    ''' example, HtriangKa = 70 and HtriangBot = 40 give HtriangKa = 60.
    ''' </summary>
    Private Sub TXT_HtriangKa_Validated(sender As Object, e As EventArgs) Handles TXT_HtriangKa.Validated
        ErrorProvider1.SetError(sender, "")


        'UPDATE OTHER TEXT BOX

        Dim dKaTrianglePercentage1 As Double
        Dim dKaTrianglePercentage2 As Double
        dKaTrianglePercentage1 = CDbl(TXT_HtriangKa.Text)
        dKaTrianglePercentage2 = CDbl(TXT_HtriangBot.Text)
        Dim dSumTriangularKaPercentage As Double
        dSumTriangularKaPercentage = dKaTrianglePercentage1 + dKaTrianglePercentage2
        If dSumTriangularKaPercentage >= 100 Then
            Dim dNew As Double
            dNew = 100 - dKaTrianglePercentage2
            Me.TXT_HtriangKa.Text = CStr(dNew)
        End If
    End Sub

    ''' <summary>
    ''' A percentage of excavation height, limited to 0 through 100 inclusive.
    ''' </summary>
    Private Sub TXT_HtriangKa_Validating(ByVal sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_HtriangKa.Validating
        Try
            ValidateNumber(sender)
            Dim nTemp As Double
            nTemp = CDbl(sender.Text)
            ' When TXT_HtriangKa is disabled, any numeric value is accepted.
            If TXT_HtriangKa.Enabled Then
                If nTemp < 0 Or nTemp > 100 Then
                    Dim s As String
                    s = "Triangular section of pressures must be " & vbCrLf
                    s = s & "0 and 100 % of excavation height."
                    Throw New Exception(s)
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_HtriangBot_Validated(sender As Object, e As EventArgs) Handles TXT_HtriangBot.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Same 0–100 rule as TXT_HtriangKa. It is enabled by TXT_HtriangKa's state, not by this box's
    ''' own state.
    ''' </summary>
    Private Sub TXT_HtriangBot_Validating(ByVal sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_HtriangBot.Validating
        Try
            ValidateNumber(sender)
            Dim nTemp As Double
            nTemp = CDbl(sender.Text)
            If TXT_HtriangKa.Enabled Then
                If nTemp < 0 Or nTemp > 100 Then
                    Dim s As String
                    s = "Triangular section of pressures must be " & vbCrLf
                    s = s & "0 and 100 % of excavation height."
                    Throw New Exception(s)
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_mCLAY_Validated(sender As Object, e As EventArgs) Handles TXT_mClays.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Rejects zero and negatives outright, and offers 0.2 for small positive values instead of
    ''' rejecting them.
    ''' </summary>
    Private Sub TXT_mCLAY_Validating(ByVal sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_mClays.Validating
        Try
            ValidateNumber(sender)


            Dim nTemp As Double
            nTemp = CDbl(sender.Text)
            If TXT_mClays.Enabled Then
                If nTemp <= 0 Then
                    Dim s As String
                    s = "Clay pressure multiplier for g x h x m " & vbCrLf
                    s = s & "must be greater than 0"
                    Throw New Exception(s)
                End If

                ' Example: 0.1 passes the first check and reaches this prompt. Answering No keeps
                ' 0.1, and Yes replaces it with 0.2.
                If nTemp <= 0.2 Then
                    Dim s As String
                    Dim nAnswer As Integer
                    s = "Clay pressure multiplier for g x h x m " & vbCrLf
                    s = s & "is typically between 0.2 and 0.4" & vbCrLf
                    s = s & "Would you like to use 0.2?"
                    ' MsgBox returns a MsgBoxResult, compared here with vbYes. Text set inside
                    ' Validating is not validated again.
                    nAnswer = MsgBox(s, MsgBoxStyle.YesNo, MyProgName & ": Recommendation")
                    If nAnswer = vbYes Then Me.TXT_mClays.Text = CStr(0.2)
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Negatives are rejected only while TXT_mClays is enabled. Otherwise any numeric value passes.
    ''' </summary>
    Private Sub TXT_RM1_Validating(ByVal sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Drive_TwoStep_RM1.Validating
        Try
            ValidateNumber(sender)
            Dim nTemp As Double
            nTemp = CDbl(sender.Text)
            If TXT_mClays.Enabled Then
                If nTemp < 0 Then
                    Dim s As String
                    s = "Multiplier must be 0 or greater"
                    Throw New Exception(s)
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_KoPass_Validated(sender As Object, e As EventArgs) Handles TXT_KoPass.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Negatives are rejected while the box is enabled, and zero is accepted.
    ''' </summary>
    Private Sub TXT_KoPass_Validating(ByVal sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_KoPass.Validating
        Try
            ValidateNumber(sender)
            Dim nTemp As Double
            nTemp = CDbl(sender.Text)
            If TXT_KoPass.Enabled Then
                If nTemp < 0 Then
                    Dim s As String
                    s = "Factor must be greater than 0"
                    Throw New Exception(s)
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_KpDIV_Validated(sender As Object, e As EventArgs) Handles TXT_KpDiv.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' While TXT_KoPass is enabled, values below 1 are rejected. For example, 0.9 fails and 1
    ''' passes.
    ''' </summary>
    Private Sub TXT_KpDIV_Validating(ByVal sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_KpDiv.Validating
        Try
            ValidateNumber(sender)
            Dim nTemp As Double
            nTemp = CDbl(sender.Text)
            If TXT_KoPass.Enabled Then
                If nTemp < 1 Then
                    Dim s As String
                    s = "Factor must be greater equal than 1"
                    Throw New Exception(s)
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves both seismic pressure boxes, and sender identifies which box gets the
    ''' icon cleared.
    ''' </summary>
    Private Sub TXT_EQ_P_Validated(sender As Object, e As EventArgs) Handles TXT_EQ_Ptop.Validated, TXT_EQ_Pbot.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Shared by the top and bottom seismic pressure boxes. Empty becomes 0, and only negatives
    ''' fail.
    ''' </summary>
    Private Sub TXT_EQ_P_Validating(ByVal sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_EQ_Ptop.Validating, TXT_EQ_Pbot.Validating
        Try
            ValidateNumber(sender)
            Dim nTemp As Double
            nTemp = CDbl(sender.Text)
            If nTemp < 0 Then Throw New Exception("Seismic pressure must be 0 or greater")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_EQ_Ru_Validated(sender As Object, e As EventArgs) Handles TXT_EQ_Ru.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Empty becomes 0, and only negatives fail. There is no upper limit.
    ''' </summary>
    Private Sub TXT_EQ_Ru_Validating(ByVal sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_EQ_Ru.Validating
        Try
            ValidateNumber(sender)
            Dim nTemp As Double
            nTemp = CDbl(sender.Text)
            If nTemp < 0 Then Throw New Exception("Ru must be 0 or greater")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_SettleDc_Validated(sender As Object, e As EventArgs) Handles TXT_SETTL_DcminF.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Only an empty, non-numeric or negative value cancels. Values outside 0.25–0.5 only trigger
    ''' an offer to replace them.
    ''' </summary>
    Private Sub TXT_SettleDc_Validating(ByVal sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_SETTL_DcminF.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim dTemp As Double
            dTemp = CDbl(sender.Text)
            If dTemp < 0.25 Then
                Dim s As String
                Dim nResult As Integer
                s = "Concave settlement factor" & vbCrLf
                s = s & "recommended >= 0.25." & vbCrLf
                s = s & "Would you like to use 0.25?"
                nResult = MsgBox(s, MsgBoxStyle.YesNo, "Warning: Recommendation")
                If nResult = vbYes Then Me.TXT_SETTL_DcminF.Text = "0.25"
            End If
            ' Tests the original dTemp rather than the possibly replaced text. Since a value
            ' cannot be both below 0.25 and above 0.5, at most one prompt appears.
            If dTemp > 0.5 Then
                Dim s As String
                Dim nResult As Integer
                s = "Concave settlement factor" & vbCrLf
                s = s & "recommended <= 0.50." & vbCrLf
                s = s & "Would you like to use 0.50?"
                nResult = MsgBox(s, MsgBoxStyle.YesNo, "Warning: Recommendation")
                If nResult = vbYes Then Me.TXT_SETTL_DcminF.Text = "0.5"
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_SettleDF_Validated(sender As Object, e As EventArgs) Handles TXT_SETTL_DsF.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Recommended range is 1.2 to 1.5. Values outside it prompt for the nearer bound, and
    ''' answering No keeps the entry.
    ''' </summary>
    Private Sub TXT_SettleDF_Validating(ByVal sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_SETTL_DsF.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim dTemp As Double
            dTemp = CDbl(sender.Text)
            If dTemp < 1.2 Then
                Dim s As String
                Dim nResult As Integer
                s = "Sprandel settlement factor" & vbCrLf
                s = s & "recommended >= 1.2" & vbCrLf
                s = s & "Would you like to use 1.2?"
                nResult = MsgBox(s, MsgBoxStyle.YesNo, "Warning: Recommendation")
                If nResult = vbYes Then Me.TXT_SETTL_DsF.Text = "1.2"
            End If
            If dTemp > 1.5 Then
                Dim s As String
                Dim nResult As Integer
                s = "Sprandel settlement factor" & vbCrLf
                s = s & "recommended <= 1.50." & vbCrLf
                s = s & "Would you like to use 1.50?"
                nResult = MsgBox(s, MsgBoxStyle.YesNo, "Warning: Recommendation")
                If nResult = vbYes Then Me.TXT_SETTL_DsF.Text = "1.5"
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_SettleiFP_Validated(sender As Object, e As EventArgs) Handles TXT_SETTL_iFP.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Recommended range is 4 to 5 inclusive. For example, 3 offers 4, 6 offers 5, and 4.5 passes
    ''' silently.
    ''' </summary>
    Private Sub TXT_SettleiFP_Validating(ByVal sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_SETTL_iFP.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim dTemp As Double = CDbl(sender.Text)
            If dTemp < 4 Then
                Dim s As String
                Dim nResult As Integer
                s = "Inflection point settlement factor" & vbCrLf
                s = s & "recommended >= 4" & vbCrLf
                s = s & "Would you like to use 4?"
                nResult = MsgBox(s, MsgBoxStyle.YesNo, "Warning: Recommendation")
                If nResult = vbYes Then Me.TXT_SETTL_iFP.Text = CStr(4)
            End If
            If dTemp > 5 Then
                Dim s As String
                Dim nResult As Integer
                s = "Inflection point settlement factor" & vbCrLf
                s = s & "recommended <= 5." & vbCrLf
                s = s & "Would you like to use 5?"
                nResult = MsgBox(s, MsgBoxStyle.YesNo, "Warning: Recommendation")
                If nResult = vbYes Then Me.TXT_SETTL_iFP.Text = CStr(5)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_SettleND_Validated(sender As Object, e As EventArgs) Handles TXT_SETTL_nD.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Recommended range is 5 to 30. Fractional values pass ValidatePositiveNumber, so 7.5 is
    ''' accepted without a prompt.
    ''' </summary>
    Private Sub TXT_SettleND_Validating(ByVal sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_SETTL_nD.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim dTemp As Double
            dTemp = CDbl(sender.Text)
            If dTemp < 5 Then
                Dim s As String
                Dim nResult As Integer
                s = "Number of settelement points" & vbCrLf
                s = s & "recommended >= 5" & vbCrLf
                s = s & "Would you like to use 5?"
                nResult = MsgBox(s, MsgBoxStyle.YesNo, "Warning: Recommendation")
                If nResult = vbYes Then Me.TXT_SETTL_nD.Text = CStr(5)
            End If
            If dTemp > 30 Then
                Dim s As String
                Dim nResult As Integer
                s = "Number of settelement points" & vbCrLf
                s = s & "recommended <= 30" & vbCrLf
                s = s & "Would you like to use 30"
                nResult = MsgBox(s, MsgBoxStyle.YesNo, "Warning: Recommendation")
                If nResult = vbYes Then Me.TXT_SETTL_nD.Text = CStr(30)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_mElastic_Validated(sender As Object, e As EventArgs) Handles TXT_mElastic.Validated
        ErrorProvider1.SetError(sender, "")
        TXT_mElastic.Text = sender.text
    End Sub

    ''' <summary>
    ''' Values below 0.5 are rejected. Values from 0.5 up to but not including 1.5 offer 1.5, and
    ''' anything from 1.5 up passes silently. For example, 1.2 prompts, and answering No keeps 1.2.
    ''' </summary>
    Private Sub TXT_mElastic_Validating(ByVal sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_mElastic.Validating
        Try
            ValidateNumber(sender)
            Dim nTemp As Double
            nTemp = CDbl(sender.Text)
            If nTemp < 0.5 Then
                Dim s As String
                s = "Multiplier of must be greater than 0.5." & vbCrLf
                Throw New Exception(s)
            End If
            If nTemp < 1.5 Then
                Dim s As String
                Dim nAnswer As Integer
                s = "Typical multipliers are between 1 and 2." & vbCrLf
                s = s & "Conservative assumtpions use 2." & vbCrLf
                s = s & "Would you like to use 1.5?"
                nAnswer = MsgBox(s, MsgBoxStyle.YesNo, MyProgName & ": Recommended Values")
                If nAnswer = vbYes Then TXT_mElastic.Text = CStr(1.5)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Angle_Validated(sender As Object, e As EventArgs) Handles TXT_STRIP_BETA.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Accepts angles greater than 1 and up to 89 degrees, so 1 is rejected and 89 is accepted.
    ''' </summary>
    Private Sub TXT_Angle_Validating(ByVal sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_STRIP_BETA.Validating
        Dim dAngle As Double
        Dim sText As String
        Dim tMinAngle As Double = 1
        Dim tMaxAngle As Double = 89

        Try
            ValidateNumber(sender)
            dAngle = CDbl(sender.Text)

            If dAngle <= tMinAngle Or dAngle > tMaxAngle Then
                sText = "NOTE: Angle has to be between " & CStr(tMinAngle) & " deg " & CStr(tMaxAngle) & " deg"
                ' The limit is shown both as a modal message box and as the ErrorProvider icon set
                ' in the Catch.
                MsgBox(sText, MsgBoxStyle.OkOnly, "WARNING: INVALID ANGLE")
                Throw New Exception(sText)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only clears the error icon. No Validating rule for this box appears in this class.
    ''' </summary>
    Private Sub TXT_Confidence_Validated(sender As Object, e As EventArgs) Handles TXT_Confidence.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
End Class
End Namespace
