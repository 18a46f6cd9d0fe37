' Handlers for the input controls of a form that edits the entry of the WS array chosen in
' LST_Wales. Each Validating handler checks the control's text and, on failure, cancels the focus
' change and shows the message through ErrorProvider1. WinForms raises Validated only when
' Validating was not cancelled. So each Validated handler can clear the error, convert the text
' into the selected WS entry, recompute dependent values such as bar area or E, and call
' Invalidate to repaint. Choosing a different entry in LST_Wales reloads every control through
' UpdateMyWaleForm.
Namespace DEEPEX2014
Partial Public Class FRM_WaleSections
    Inherits System.Windows.Forms.Form

#Region "Data Input"
    ''' <summary>
    ''' Int rounds the count down, so "3.9" becomes 3. nLbot is reset to 0 and Ast becomes N times
    ''' R.Ast rounded to 3 digits; for example, N = 4 and R.Ast = 0.31 give 1.24. Any error in that
    ''' product is swallowed, leaving Ast and TXT_AsBot as they were.
    ''' </summary>
    Private Sub TXT_NRBot_Validated(sender As Object, e As System.EventArgs) Handles TXT_NRbot.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myval As String = sender.text
        Dim j As Integer = LST_Wales.SelectedIndex

        WS(j).SL.RSbot(0).N = Int(sender.Text)
        WS(j).SL.nLbot = 0
        Try
            WS(j).SL.RSbot(0).Ast = Math.Round(WS(j).SL.RSbot(0).N * (WS(j).SL.RSbot(0).R.Ast), 3)
            TXT_AsBot.Text = WS(j).SL.RSbot(0).Ast
        Catch : End Try
        Invalidate()
    End Sub
    ''' <summary>
    ''' Passing this check is what lets TXT_NRbot.Validated run and write the count.
    ''' </summary>
    Private Sub TXT_NRbot_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_NRbot.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors the bottom-bar handler for RStop and nLtop: the count is rounded down by Int, and
    ''' Ast is N times R.Ast rounded to 3 digits.
    ''' </summary>
    Private Sub TXT_NRTop_Validated(sender As Object, e As System.EventArgs) Handles TXT_NRtop.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myval As String = sender.text
        Dim j As Integer = LST_Wales.SelectedIndex

        WS(j).SL.RStop(0).N = Int(sender.Text)
        WS(j).SL.nLtop = 0
        Try
            WS(j).SL.RStop(0).Ast = Math.Round(WS(j).SL.RStop(0).N * (WS(j).SL.RStop(0).R.Ast), 3)
            TXT_AsTop.Text = WS(j).SL.RStop(0).Ast
        Catch : End Try
        Invalidate()
    End Sub
    Private Sub TXT_NRTop_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_NRtop.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the typed designation with RebarFrom and recomputes Ast with the stored N. The
    ''' number of digits comes from Project3D.GeneralInfo.RoundA.
    ''' </summary>
    Private Sub CBX_RBot_Validated(sender As Object, e As System.EventArgs) Handles CBX_Rbot.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myval As String = sender.text
        Dim j As Integer = LST_Wales.SelectedIndex

        Try
            WS(j).SL.RSbot(0).R = RebarFrom(Rebars, myval)
            WS(j).SL.RSbot(0).Ast = Math.Round(WS(j).SL.RSbot(0).N * (WS(j).SL.RSbot(0).R.Ast), Project3D.GeneralInfo.RoundA)
            TXT_AsBot.Text = WS(j).SL.RSbot(0).Ast
        Catch : End Try
        Invalidate()
    End Sub
    ''' <summary>
    ''' Accepts the text only if it matches a combo item under case-insensitive comparison. Exit Try
    ''' leaves the block before the Throw, so a match sets no error.
    ''' </summary>
    Private Sub CBX_Rbot_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CBX_Rbot.Validating
        Try
            Dim i As Integer
            Dim myval As String = sender.Text

            For i = 0 To CBX_Rbot.Items.Count - 1
                If StrComp(myval, CBX_Rbot.Items(i), CompareMethod.Text) = 0 Then Exit Try
            Next

            ' The vbCrLf splits the message shown by ErrorProvider1 onto two lines.
            myval = "Rebar Designation is not available." + vbCrLf
            myval = myval + "Enter Appropriate Rebar Designation."
            Throw New Exception(myval)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same lookup as the bottom combo, here for RStop, with Ast rounded to 3 digits.
    ''' </summary>
    Private Sub CBX_RTop_Validated(sender As Object, e As System.EventArgs) Handles CBX_Rtop.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myval As String = sender.text
        Dim j As Integer = LST_Wales.SelectedIndex

        Try
            WS(j).SL.RStop(0).R = RebarFrom(Rebars, myval)
            WS(j).SL.RStop(0).Ast = Math.Round(WS(j).SL.RStop(0).N * WS(j).SL.RStop(0).R.Ast, 3)
            TXT_AsTop.Text = WS(j).SL.RStop(0).Ast
        Catch ex As Exception
        End Try
        Invalidate()
    End Sub
    ''' <summary>
    ''' The same case-insensitive membership test as CBX_Rbot_Validating, applied to CBX_Rtop's
    ''' items.
    ''' </summary>
    Private Sub CBX_RTop_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CBX_Rtop.Validating
        Try
            Dim i As Integer
            Dim myStr As String
            Dim myval As String = sender.Text

            For i = 0 To CBX_Rtop.Items.Count - 1
                myStr = CBX_Rtop.Items(i)
                If StrComp(myval, myStr, CompareMethod.Text) = 0 Then Exit Try
            Next
            myval = "Rebar Designation is not available." + vbCrLf
            myval = myval + "Enter Appropriate Rebar Designation."
            Throw New Exception(myval)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Acts only when a wale is selected (i &gt;= 0). The unit system is read from
    ''' Project3D.DesignSections(0) and decides which ConcreteE conversion fills SL.E.
    ''' </summary>
    Private Sub CBX_Fc_Validated(sender As Object, e As System.EventArgs) Handles CBX_Fc.Validated
        ErrorProvider1.SetError(sender, "")
        Dim i As Integer
        Dim myval As String = sender.text
        Dim myFC As Double
        i = LST_Wales.SelectedIndex
        ' The text is converted implicitly to Double; Validating has already checked it with
        ' ValidatePositiveNumber.
        myFC = sender.Text

        If i >= 0 Then
            ' The SI branch scales MPa by 0.145 before ConcreteE and divides the result back,
            ' rounding E to a whole number.
            If Project3D.DesignSections(0).MyInfo.UnitSystem = US.SI Then
                WS(i).SL.Fc = myFC
                WS(i).SL.E = Math.Round(ConcreteE(WS(i).SL.Fc * (0.145)) / (0.145), 0)
            End If
            If Project3D.DesignSections(0).MyInfo.UnitSystem = US.USC Then
                WS(i).SL.Fc = myFC
                ' ConcreteE takes ksi, so US units pass Fc unchanged; SI passes MPa × 0.145 and
                ' divides the result by 0.145. For example, Fc = 4 ksi gives E = 3605 ksi.
                WS(i).SL.E = Math.Round(ConcreteE(WS(i).SL.Fc), 0)
            End If
            ' Copies SL.Fc to the entry's own Fc so both fields hold the same strength.
            WS(i).Fc = WS(i).SL.Fc
        End If
        Invalidate()
    End Sub
    Private Sub CBX_Fc_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CBX_Fc.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Converts the text into SL.Fy and mirrors it into FyRebar. Any conversion error is swallowed,
    ''' leaving both values as they were.
    ''' </summary>
    Private Sub CBX_FyRebar_Validated(sender As Object, e As System.EventArgs) Handles CBX_fyRebar.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myval As String = sender.text
        Dim j As Integer = LST_Wales.SelectedIndex
        Invalidate()
        Try
            WS(j).SL.Fy = sender.Text()
            WS(j).FyRebar = WS(j).SL.Fy
        Catch
        End Try
    End Sub
    Private Sub CBX_FyRebar_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CBX_fyRebar.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Repeats CBX_Fc_Validated when a value is picked from the list, so the strength and E update
    ''' without leaving the combo. Any error in the update is swallowed.
    ''' </summary>
    Private Sub CBX_Fc_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_Fc.SelectedIndexChanged
        Dim j As Integer = LST_Wales.SelectedIndex
        Dim i As Integer = CBX_Fc.SelectedIndex
        Dim myFC As Double
        If i >= 0 Then
            Try
                myFC = CBX_Fc.SelectedItem
                If Project3D.DesignSections(0).MyInfo.UnitSystem = US.SI Then
                    WS(j).SL.Fc = myFC
                    WS(j).SL.E = Math.Round(ConcreteE(WS(j).SL.Fc * (0.145)) / (0.145), 0)
                End If
                If Project3D.DesignSections(0).MyInfo.UnitSystem = US.USC Then
                    WS(j).SL.Fc = myFC
                    WS(j).SL.E = Math.Round(ConcreteE(WS(j).SL.Fc), 0)
                End If
                WS(j).Fc = WS(j).SL.Fc
            Catch ex As Exception
            End Try
        End If
        Invalidate()
    End Sub
    ''' <summary>
    ''' Needs both a picked item and a selected wale. After a selection change the combo's Text
    ''' holds the picked item, which is converted into SL.Fy and copied to FyRebar.
    ''' </summary>
    Private Sub CBX_fyRebar_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_fyRebar.SelectedIndexChanged
        Dim j As Integer = LST_Wales.SelectedIndex
        Dim i As Integer = CBX_fyRebar.SelectedIndex
        If i >= 0 And j >= 0 Then
            WS(j).SL.Fy = sender.Text()
            WS(j).FyRebar = WS(j).SL.Fy
        End If
        Invalidate()
    End Sub

    ''' <summary>
    ''' Stores the horizontal spacing by implicit conversion of the checked text.
    ''' </summary>
    Private Sub TXT_RVsH_Validated(sender As Object, e As System.EventArgs) Handles TXT_RV_sH.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myval As String = sender.text
        Dim j As Integer = LST_Wales.SelectedIndex

        WS(j).SL.Sh = sender.Text()
        Invalidate()
    End Sub
    ''' <summary>
    ''' Stores the vertical spacing the same way as TXT_RVsH_Validated.
    ''' </summary>
    Private Sub TXT_RVsV_Validated(sender As Object, e As System.EventArgs) Handles TXT_RV_sV.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myval As String = sender.text
        Dim j As Integer = LST_Wales.SelectedIndex

        WS(j).SL.Sv = sender.Text()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Shared by both spacing boxes, so TXT_RV_sH and TXT_RV_sV get the same positive-number check.
    ''' </summary>
    Private Sub TXT_RVsH_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_RV_sH.Validating, TXT_RV_sV.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the typed area in Rv.Ast and derives Rv.D from A = πD²/4. For example, Ast = 0.20
    ''' gives D = √(0.8/π) ≈ 0.505.
    ''' </summary>
    Private Sub TXT_RV_As_Validated(sender As Object, e As System.EventArgs) Handles TXT_RV_As.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myval As String = sender.text
        Dim j As Integer = LST_Wales.SelectedIndex
        Dim myD As Double
        WS(j).SL.Rv.Ast = sender.Text()
        myD = Math.Sqrt(4 * WS(j).SL.Rv.Ast / Math.PI)
        WS(j).SL.Rv.D = myD
        Invalidate()
    End Sub
    ''' <summary>
    ''' ValidateNumber runs first, then negative values are rejected with both a message box and the
    ''' error icon. Zero is accepted.
    ''' </summary>
    Private Sub TXT_RV_As_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_RV_As.Validating
        Try
            Dim myStr As String
            ValidateNumber(sender)
            Dim myNumber As Double = sender.Text()
            Dim myVal As Double = 0.0
            If myNumber < 0 Then
                myStr = "Vertical shear reinforcement spacing must be greater than 0."
                MsgBox(myStr, vbOKOnly, "DEEP Warning:")
                Throw New Exception(myStr)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The count is rounded down and raised to at least 1. For example, "0.5" gives Int 0, Max
    ''' lifts it to 1, and the box is rewritten to show 1.
    ''' </summary>
    Private Sub TXT_Nbeams_Validated(sender As Object, e As System.EventArgs) Handles TXT_Nbeams.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myval As String = sender.text
        Dim j As Integer = LST_Wales.SelectedIndex
        WS(j).nBeams = Math.Max(Int(sender.Text()), 1)
        sender.text = WS(j).nBeams
        Invalidate()
    End Sub
    Private Sub TXT_Nbeams_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Nbeams.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the text in Cclear by implicit conversion; TXT_C_Validating allows 0 and above.
    ''' </summary>
    Private Sub TXT_C_Validated(sender As Object, e As System.EventArgs) Handles TXT_C.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myval As String = sender.text
        Dim j As Integer = LST_Wales.SelectedIndex

        WS(j).Cclear = sender.text
        Invalidate()
    End Sub
    ''' <summary>
    ''' Unlike the positive-number checks, zero passes here; only negative values are rejected.
    ''' </summary>
    Private Sub TXT_C_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_C.Validating
        Try
            ValidateNumber(sender)
            Dim myNumber As Double = sender.text
            If myNumber < 0 Then Throw New Exception("Value must be 0 or greater.")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Refills the form from the newly selected entry. Nothing is loaded when the selection is
    ''' cleared (index -1), and any error while loading is swallowed.
    ''' </summary>
    Private Sub LST_Wales_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles LST_Wales.SelectedIndexChanged
        Try
            Dim i As Integer = LST_Wales.SelectedIndex
            If i >= 0 Then UpdateMyWaleForm(WS(i))
            Invalidate()
        Catch ex As Exception

        End Try

    End Sub


    Private Sub TXT_AngleB_Validated(sender As Object, e As System.EventArgs) Handles TXT_AngleB.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myval As String = sender.text
        Dim j As Integer = LST_Wales.SelectedIndex

        WS(j).Beta = sender.Text()
        Invalidate()
    End Sub
    ''' <summary>
    ''' Accepts any number from -360 to 360 inclusive, so 360 passes and 360.5 fails.
    ''' </summary>
    Private Sub TXT_AngleB_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_AngleB.Validating
        Dim myNumber As Double
        Try
            ValidateNumber(sender)
            myNumber = sender.Text
            If myNumber > 360 Or myNumber < -360 Then Throw New Exception("Angle must be between -360 and 360 degrees")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Checks the name against every list item except the entry's own index j, ignoring case. A
    ''' duplicate only sets the error text, because Validated cannot cancel. Otherwise the name is
    ''' written to the list item, the text box and the entry's Name.
    ''' </summary>
    Private Sub TXT_name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(sender, "")
        Dim j As Integer
        Dim i As Integer
        Dim myval As String = sender.text
        j = LST_Wales.SelectedIndex
        Try
            For i = 0 To LST_Wales.Items.Count - 1
                If StrComp(myval, LST_Wales.Items(i), CompareMethod.Text) = 0 And i <> j Then Throw New Exception("This section name already exists. Enter another name.")
            Next

            LST_Wales.Items.Item(j) = myval
            ' Setting SelectedIndex back to j after replacing the item keeps the renamed entry
            ' selected.
            LST_Wales.SelectedIndex = j
            TXT_Name.Text = myval
            WS(j).Name = myval
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Raises both names to upper case and compares every list item except the selected one at
    ''' index j. The loop runs from 1 to nSections and reads item i - 1.
    ''' </summary>
    Private Sub TXT_name_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Name.Validating
        Dim nSections As Integer = LST_Wales.Items.Count
        Dim i As Integer
        Dim j As Integer = LST_Wales.SelectedIndex
        Try
            Dim myName As String = sender.Text
            Dim myOtherName As String
            For i = 1 To nSections
                myOtherName = LST_Wales.Items(i - 1)
                If StrComp(myName.ToUpper, myOtherName.ToUpper, CompareMethod.Text) = 0 And (Not j = i - 1) Then Throw New Exception("Section name must be unique.")
            Next

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the picked bar from the list and reads the count again from TXT_NRtop. Ast is then
    ''' recomputed as R.Ast times N, rounded to 3 digits, so a new bar size with the current count
    ''' updates the area at once.
    ''' </summary>
    Private Sub CBX_Rtop_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Rtop.SelectedIndexChanged
        Dim j As Integer = LST_Wales.SelectedIndex
        Dim i As Integer = CBX_Rtop.SelectedIndex
        Dim myItem As String = CBX_Rtop.SelectedItem
        If i >= 0 Then
            WS(j).SL.RStop(0).R = RebarFrom(Rebars, myItem)
            WS(j).SL.RStop(0).N = TXT_NRtop.Text()
            WS(j).SL.RStop(0).Ast = Math.Round(WS(j).SL.RStop(0).R.Ast * WS(j).SL.RStop(0).N, 3)
            TXT_AsTop.Text = WS(j).SL.RStop(0).Ast
        End If
    End Sub
    ''' <summary>
    ''' The bottom-bar counterpart: the count comes from TXT_NRbot and the area goes to TXT_AsBot.
    ''' </summary>
    Private Sub CBX_Rbot_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Rbot.SelectedIndexChanged
        Dim j As Integer = LST_Wales.SelectedIndex
        Dim i As Integer = CBX_Rbot.SelectedIndex
        Dim myItem As String = CBX_Rbot.SelectedItem
        If i >= 0 Then
            WS(j).SL.RSbot(0).R = RebarFrom(Rebars, myItem)
            WS(j).SL.RSbot(0).N = TXT_NRbot.Text()
            WS(j).SL.RSbot(0).Ast = Math.Round(WS(j).SL.RSbot(0).R.Ast * WS(j).SL.RSbot(0).N, 3)
            TXT_AsBot.Text = WS(j).SL.RSbot(0).Ast
        End If
    End Sub


    ''' <summary>
    ''' Copies the picked bar into SL.Rv. For USC projects only, Rv.Ast is scaled by
    ''' UnitConvert(1).A and rounded to UnitConvert(1).rA digits before it is shown in TXT_RV_As.
    ''' </summary>
    Private Sub CBX_Rv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Rv.SelectedIndexChanged
        Dim j As Integer = LST_Wales.SelectedIndex
        Dim i As Integer = CBX_Rv.SelectedIndex
        Dim myItem As String = CBX_Rv.SelectedItem
        If i >= 0 Then
            WS(j).SL.Rv = RebarFrom(Rebars, myItem)
            If Project3D.DesignSections(0).MyInfo.UnitSystem = US.USC Then
                WS(j).SL.Rv.Ast *= UnitConvert(1).A
                WS(j).SL.Rv.Ast = Math.Round(WS(j).SL.Rv.Ast, UnitConvert(1).rA)
            End If
            TXT_RV_As.Text = WS(j).SL.Rv.Ast
        End If
    End Sub

#End Region

End Class
End Namespace
