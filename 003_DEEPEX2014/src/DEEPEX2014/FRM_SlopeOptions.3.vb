' Checks the slope-options text boxes through WinForms Validating/Validated event pairs. Each
' Validating handler first calls one of two shared checks. ValidatePositiveNumber is used where a
' blank, non-numeric or negative value is rejected, and ValidateNumber where a blank becomes "0".
' The handler then applies its own field limits, sometimes offering a recommended value in a
' Yes/No box. Any exception inside a handler's Try is caught there: it sets e.Cancel so focus
' stays on the box, and shows the message through ErrorProvider1. The matching Validated handler
' runs only after validation succeeds and clears that error text.
Imports System.ComponentModel

Namespace DEEPEX2014
Partial Public Class FRM_SlopeOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reports failure by throwing an exception whose message is shown to the user, not by a return
    ''' value; callers catch it to cancel validation. Zero passes because the sign test is strictly
    ''' less than zero. sender is late-bound, so any control with a Text property can be passed.
    ''' </summary>
    Private Sub ValidatePositiveNumber(sender As Object)

        If sender.Text.Length = 0 Then Throw New Exception("This is a required field")

        Dim txt As String = sender.Text
        Dim IsNumber As Boolean = IsNumeric(txt)
        If Not IsNumber Then Throw New Exception("Enter a numeric value")

        If IsNumber Then
            ' Converting to Long rounds the value and throws OverflowException for numbers outside
            ' the Long range; that exception reaches the caller's Catch like the others.
            Dim nDiv As Long = sender.Text
            If CDbl(sender.Text) < 0 Then
                Throw New Exception("Enter a positive value")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Unlike ValidatePositiveNumber, a blank box is filled with "0" instead of rejected, and
    ''' negative numbers pass, so callers that need a sign limit must test it themselves.
    ''' </summary>
    Private Sub ValidateNumber(sender As Object)

        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else

            Dim txt As String = sender.Text
            Dim IsNumber As Boolean = IsNumeric(txt)
            If Not IsNumber Then Throw New Exception("Enter a numeric value")
        End If
    End Sub

#Region "help"
    ''' <summary>
    ''' Validated is raised only when Validating was not cancelled, so the text here has already
    ''' passed ValidatePositiveNumber.
    ''' </summary>
    Private Sub TXT_nMAX_Validated(sender As Object, e As System.EventArgs) Handles TXT_nMAX.Validated
        ErrorProvider1.SetError(sender, "")
        Dim ndiv As Integer = Int(sender.Text)
        Me.TXT_nMAX.Text = sender.TExt
    End Sub

    ''' <summary>
    ''' Values under 100 only trigger a warning, and a floor of 2 is enforced afterwards whatever
    ''' the answer. For example, 50 with No stays 50, 50 with Yes becomes 100, and 1 with No becomes
    ''' 2.
    ''' </summary>
    Private Sub TXT_NMAX_Validating(sender As Object, e As CancelEventArgs) Handles TXT_nMAX.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim n As Double = sender.Text

            If n < 100 Then
                Dim msg As String = "NOTE: Minimum recommended iterations 100" & vbCrLf
                msg = msg & "Do you want to use 100?"
                Dim ans As Integer = MsgBox(msg, MsgBoxStyle.YesNo)
                If (ans = vbYes) Then sender.Text = 100
            End If

            ' Text is read again here because a Yes answer above may already have replaced it.
            If CDbl(sender.Text) < 2 Then sender.TExt = 2
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub
    Private Sub TXT_TOL_Validated(sender As Object, e As System.EventArgs) Handles TXT_CONV.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Only values above 1 prompt; anything from 0 to 1 passes silently, and answering No keeps the
    ''' larger value.
    ''' </summary>
    Private Sub TXT_TOL_Validating(sender As Object, e As CancelEventArgs) Handles TXT_CONV.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim n As Double = sender.Text

            If n > 1 Then
                Dim msg As String = "NOTE: Minimum recommended tolerance is 1%" & vbCrLf
                msg = msg & "Do you want to use 1%?"
                Dim ans As Integer = MsgBox(msg, MsgBoxStyle.YesNo, MyProgName & ": WARNING")
                If (ans = vbYes) Then sender.Text = 1
            End If
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub
    Private Sub TXT_DX_Validated(sender As Object, e As System.EventArgs) Handles TXT_DX.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' The recommended maximum depends on the project unit system: 5 when UnitSystem is 0,
    ''' otherwise 1.5. For example, with UnitSystem 0, entering 6 offers 5 and entering 4 passes
    ''' silently. It is a warning only, so No keeps 6.
    ''' </summary>
    Private Sub TXT_DX_Validating(sender As Object, e As CancelEventArgs) Handles TXT_DX.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim n As Double = sender.Text
            Dim RecommendedMax As Double
            If Project3D.GeneralInfo.UnitSystem = 0 Then
                RecommendedMax = 5
            Else
                RecommendedMax = 1.5
            End If

            If n > RecommendedMax Then
                Dim msg As String = "NOTE: Maximum recommended slice width is " & RecommendedMax & vbCrLf
                msg = msg & "Do you want to use " & RecommendedMax & "?"
                Dim ans As Integer = MsgBox(msg, MsgBoxStyle.YesNo, MyProgName & ": WARNING")
                If (ans = vbYes) Then sender.Text = RecommendedMax
            End If
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_Nmin_Validated(sender As Object, e As System.EventArgs) Handles TXT_Nmin.Validated
        ErrorProvider1.SetError(sender, "")
        Dim ndiv As Integer = Int(sender.Text)
        Me.TXT_Nmin.Text = sender.TExt
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the iteration box, with a recommendation of 10 and a hard floor
    ''' of 2. For example, 5 with No stays 5, and 1 with No becomes 2.
    ''' </summary>
    Private Sub TXT_Nmin_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Nmin.Validating
        Dim n As Double
        Dim nrec As Double = 10
        Try
            ValidatePositiveNumber(sender)
            n = sender.Text

            If n < nrec Then
                Dim msg As String = "NOTE: Mimimum recommended number of slices is " & nrec & vbCrLf
                msg = msg & "Do you want to use " & nrec & "?"
                Dim ans As Integer = MsgBox(msg, MsgBoxStyle.YesNo, MyProgName & ": WARNING")
                If (ans = vbYes) Then sender.Text = nrec
            End If
            If CDbl(sender.Text) < 2 Then sender.Text = 2
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_LEFT_Validated(sender As Object, e As System.EventArgs) Handles TXT_Left.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' The right box's text is converted before the Try block, so an exception from that conversion
    ''' is not handled by this Catch.
    ''' </summary>
    Private Sub TXT_LEFT_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Left.Validating
        Dim xR As Double = TXT_Right.Text
        Try
            ValidateNumber(sender)
            Dim x As Double = sender.Text
            ' Exact Double equality is tested, so 3 and 3.0001 count as different points.
            If (x = xR) Then
                Dim msg As String = "NOTE: Same coordinate as right point"
                Dim bans As Integer = MsgBox(msg, MsgBoxStyle.OkOnly, MyProgName & ": WARNING")
                ' Throwing after the OK box sends the same text to the Catch, which cancels
                ' validation and shows it beside the box as well.
                Throw New Exception(msg)
            End If
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub
    Private Sub TXT_RIGHT_Validated(sender As Object, e As System.EventArgs) Handles TXT_Right.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Mirrors the left-box check with the roles swapped; the left box is read before the Try for
    ''' the same comparison.
    ''' </summary>
    Private Sub TXT_RIGHT_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Right.Validating
        Dim xL As Double = TXT_Left.Text
        Try
            ValidateNumber(sender)
            Dim x As Double = sender.Text
            If (x = xL) Then
                Dim msg As String = "NOTE: Same coordinate as left point"
                Dim bans As Integer = MsgBox(msg, MsgBoxStyle.OkOnly, MyProgName & ": WARNING")
                Throw New Exception(msg)
            End If
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_BOT_Validated(sender As Object, e As System.EventArgs) Handles TXT_Bottom.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Same equal-coordinate rule as left/right, applied vertically against the top box.
    ''' </summary>
    Private Sub TXT_BOT_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Bottom.Validating
        Dim yT As Double = TXT_Top.Text
        Try
            ValidateNumber(sender)
            Dim y As Double = sender.Text
            If (y = yT) Then
                Dim msg As String = "NOTE: Same coordinate as top point"
                Dim bans As Integer = MsgBox(msg, MsgBoxStyle.OkOnly, MyProgName & ": WARNING")
                Throw New Exception(msg)
            End If
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub
    Private Sub TXT_TOP_Validated(sender As Object, e As System.EventArgs) Handles TXT_Top.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Mirror of the bottom-box check, comparing against the bottom box's current text.
    ''' </summary>
    Private Sub TXT_TOP_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Top.Validating
        Dim yB As Double = TXT_Bottom.Text
        Try
            ValidateNumber(sender)
            Dim y As Double = sender.Text
            If (y = yB) Then
                Dim msg As String = "NOTE: Same coordinate as bottom point"
                Dim bans As Integer = MsgBox(msg, MsgBoxStyle.OkOnly, MyProgName & ": WARNING")
                Throw New Exception(msg)
            End If
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub
    ''' <summary>
    ''' One handler serves both X step boxes and copies the validated text into both, keeping them
    ''' equal whichever one was edited. Setting Text from code does not raise Validating on the
    ''' other box, because that event follows focus changes.
    ''' </summary>
    Private Sub TXT_nX_Validated(sender As Object, e As System.EventArgs) Handles TXT_Xstep1.Validated, TXT_Xstep.Validated
        ErrorProvider1.SetError(sender, "")
        Dim ndiv As Integer = Int(sender.Text)
        Me.TXT_Xstep.Text = sender.TExt
        Me.TXT_Xstep1.Text = sender.TExt
    End Sub
    Private Sub TXT_NX_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Xstep1.Validating, TXT_Xstep.Validating
        Try

            ValidatePositiveNumber(sender)
            Dim n As Double = sender.Text


            ' Negative values are already rejected above, so this only lifts fractions below one,
            ' such as 0 or 0.5, to 1.
            If n < 1 Then
                sender.TExt = 1
            End If
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the two Y step boxes equal in the same way as the X pair.
    ''' </summary>
    Private Sub TXT_nY_Validated(sender As Object, e As System.EventArgs) Handles TXT_Ystep1.Validated, TXT_Ystep.Validated
        ErrorProvider1.SetError(sender, "")
        Dim ndiv As Integer = Int(sender.Text)
        Me.TXT_Ystep.Text = sender.TExt
        Me.TXT_Ystep1.Text = sender.TExt
    End Sub
    ''' <summary>
    ''' Same rule as the X steps: non-negative, with anything below 1 raised to 1.
    ''' </summary>
    Private Sub TXT_ny_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Ystep1.Validating, TXT_Ystep.Validating
        Try

            ValidatePositiveNumber(sender)
            Dim n As Double = sender.Text

            If n < 1 Then
                sender.TExt = 1
            End If
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_nR_Validated(sender As Object, e As System.EventArgs) Handles TXT_nR.Validated
        ErrorProvider1.SetError(sender, "")
        Dim ndiv As Integer = Int(sender.Text)
        Me.TXT_nR.Text = sender.TExt
    End Sub
    ''' <summary>
    ''' A value such as 0.4 becomes 1; blank or negative input is rejected by
    ''' ValidatePositiveNumber.
    ''' </summary>
    Private Sub TXT_nR_Validating(sender As Object, e As CancelEventArgs) Handles TXT_nR.Validating
        Dim n As Double


        Try

            ValidatePositiveNumber(sender)

            n = sender.Text


            If n < 1 Then
                sender.TExt = 1
            End If
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_RfromWall_Validated(sender As Object, e As System.EventArgs) Handles TXT_RFromYwall.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' ValidateNumber lets negatives through, so the explicit minimum of 0 rejects them here with a
    ''' message box and the error icon. A blank box becomes "0" and passes.
    ''' </summary>
    Private Sub TXT_RfromWall_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RFromYwall.Validating
        Dim RfromWall As Double
        Dim minRfromWall As Double = 0
        Try
            ValidateNumber(sender)
            RfromWall = sender.Text
            If RfromWall < minRfromWall Then
                Dim msg As String = "NOTE: dimension must be >= " & minRfromWall
                Dim bans As Integer = MsgBox(msg, MsgBoxStyle.OkOnly, MyProgName & ": WARNING")
                Throw New Exception(msg)
            End If

        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub
    Private Sub TXT_RfromSUB_Validated(sender As Object, e As System.EventArgs) Handles TXT_RfromSub.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Unlike the wall offset, a blank box is rejected here rather than set to 0, because
    ''' ValidatePositiveNumber is used.
    ''' </summary>
    Private Sub TXT_RfromSub_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RfromSub.Validating
        Dim RfromSub As Double
        Dim minRfromSub As Double = 0
        Try
            ValidatePositiveNumber(sender)
            RfromSub = sender.Text

        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub
    Private Sub TXT_Rf_fromRsPlus_Validated(sender As Object, e As System.EventArgs) Handles TXT_Rf_RsPlus.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' Same rule as the wall offset: blank becomes 0, and negatives get an OK box and then a
    ''' cancelled validation.
    ''' </summary>
    Private Sub TXT_Rf_fromRsPlus_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Rf_RsPlus.Validating
        Dim rf_fromRsPlus As Double
        Dim minRf As Double = 0
        Try
            ValidateNumber(sender)
            rf_fromRsPlus = sender.Text
            If rf_fromRsPlus < minRf Then
                Dim msg As String = "NOTE: dimension must be >= " & minRf
                Dim bans As Integer = MsgBox(msg, MsgBoxStyle.OkOnly, MyProgName & ": WARNING")
                Throw New Exception(msg)
            End If

        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_Rf_toEL_Validated(sender As Object, e As System.EventArgs) Handles TXT_Rf_toEL.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Only the numeric check applies, so negative values are accepted and a blank becomes 0.
    ''' </summary>
    Private Sub TXT_Rf_toEL_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Rf_toEL.Validating
        Dim rf_toEL As Double
        Dim minRf_toEL As Double = 0
        Try
            ValidateNumber(sender)
            rf_toEL = sender.Text
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub
    Private Sub TXT_Aact_Validated(sender As Object, e As System.EventArgs) Handles TXT_Apas.Validated, TXT_Aact.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Shared by the passive and active angle boxes. A value outside 10 to 80 offers 30, but the
    ''' exception is thrown whatever the answer, so validation is still cancelled. For example, 85
    ''' with Yes sets the text to 30 and keeps focus with the error shown; leaving the box again
    ''' then validates 30 cleanly.
    ''' </summary>
    Private Sub TXT_Aact_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Apas.Validating, TXT_Aact.Validating
        Dim Anglemax As Double = 80
        Dim Anglemin As Double = 10
        Try
            ValidatePositiveNumber(sender)
            Dim Angle As Double = sender.text
            If Angle > Anglemax Or Angle < Anglemin Then
                Dim msg As String = "NOTE: angle must be between " & Anglemax & " and " & Anglemin & " deg." & vbCrLf
                msg += "Do you want to use " & 30 & "deg?"
                Dim ans As Integer = MsgBox(msg, MsgBoxStyle.YesNo, MyProgName & ": WARNING")
                If (ans = vbYes) Then sender.Text = 30
                Throw New Exception(msg)
            End If
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the error once the vertical division box has validated and writes the box's text back
    ''' unchanged.
    ''' </summary>
    Private Sub TXT_nVERDIV_Validated(sender As Object, e As System.EventArgs) Handles TXT_VER_nDiv.Validated
        ErrorProvider1.SetError(sender, "")
        Dim ndiv As Integer = Int(sender.Text)
        Me.TXT_VER_nDiv.Text = sender.TExt
    End Sub
#End Region


End Class
End Namespace
