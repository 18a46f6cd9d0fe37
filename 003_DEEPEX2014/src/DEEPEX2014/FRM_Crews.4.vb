' Checks and stores the text boxes of the crews form. Each box's Validating handler tests its text
' and, on a bad value, sets e.Cancel and shows the message through ErrorProvider1, which keeps
' focus in the box. The matching Validated handler, which WinForms raises only when validation was
' not cancelled, clears that error and, where a write appears here, copies the text into
' MyT.Crews(nGEN).SubCrews(nSUB) at index nCREW. The shared form fields nGEN, nSUB and nCREW
' select the crew being edited, and TREE_CREWS mirrors the crew name. Some range checks only
' advise: they offer a recommended value in a Yes/No box and keep the typed value if the user
' declines.
Namespace DEEPEX2014
Partial Public Class FRM_Crews
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reports problems by throwing an Exception whose message is meant for the user, not by
    ''' returning a flag. Callers run it inside their Try so the message lands on ErrorProvider1.
    ''' sender is late-bound, so any control with a Text property works.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)
        ' Empty text fails before the numeric test, so a blank box shows "required" rather than
        ' "numeric".
        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        End If
        Dim y As Long
        Dim outputString As String = sender.Text
        Dim num As Boolean = IsNumeric(outputString)
        If (num = False) Then
            Throw New Exception("Enter a numeric value")
        End If
        If (num = True) Then
            ' Assigning to a Long rounds to the nearest whole number, with halves going to even.
            ' So -0.4 becomes 0 and passes, and 2.5 becomes 2. Text beyond the Long range raises
            ' an OverflowException that the caller's Try turns into the error text. The callers'
            ' own Double comparisons see the unrounded value.
            y = sender.Text
            If y < 0 Then
                Throw New Exception("Enter a positive value")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only after TXT_CrewName passed validation. It updates both the model and the tree node
    ''' so the tree label follows the edited name.
    ''' </summary>
    Private Sub TXT_Name_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_CrewName.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Name As String = sender.text
        Try
            ' A negative nGEN skips the write, leaving the model and tree untouched.
            If (nGEN >= 0) Then
                ' Model and tree are addressed by the same three indices, so the tree's node
                ' nesting has to line up with the Crews/SubCrews/Crews arrays. Any exception here,
                ' such as an index past the end, is swallowed and the edit is simply not stored.
                MyT.Crews(nGEN).SubCrews(nSUB).Crews(nCREW).Name = sender.Text
                TREE_CREWS.Nodes(nGEN).Nodes(nSUB).Nodes(nCREW).Text = sender.Text
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Never rejects the box. A blank name is replaced by one space, so the stored name is never an
    ''' empty string. The catch is reached only if reading or writing Text fails.
    ''' </summary>
    Private Sub TXT_Name_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_CrewName.Validating
        Try
            Dim val As String = sender.text
            If (val = "") Then sender.text = " "
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the name box, but only the model's ID is written; the tree is not touched.
    ''' </summary>
    Private Sub TXT_ID_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_ID.Validated
        ErrorProvider1.SetError(sender, "")
        Dim ID As String = sender.text

        Try
            If (nGEN >= 0) Then
                MyT.Crews(nGEN).SubCrews(nSUB).Crews(nCREW).ID = sender.Text
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Blank IDs become a single space, as with the name.
    ''' </summary>
    Private Sub TXT_ID_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_ID.Validating
        Try
            Dim val As String = sender.text
            If (val = "") Then sender.text = " "
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the description into the selected crew; exceptions are ignored as in the other write
    ''' handlers.
    ''' </summary>
    Private Sub TXT_DES_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_DES.Validated
        ErrorProvider1.SetError(sender, "")
        Dim DES As String = sender.text

        Try
            If (nGEN >= 0) Then
                MyT.Crews(nGEN).SubCrews(nSUB).Crews(nCREW).DES = sender.Text
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Blank descriptions become a single space, so this box never cancels focus on empty input.
    ''' </summary>
    Private Sub TXT_DES_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_DES.Validating
        Try
            Dim DES As String = sender.text
            If (DES = "") Then sender.text = " "
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_nCREWS_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_Ncrews.Validated
        ErrorProvider1.SetError(sender, "")
        Dim n1 As String = sender.text

        Try
            If (nGEN >= 0) Then
                ' Int truncates downward, so "3.7" is stored as 3. The count goes into the
                ' subcrew's Ncrews array at nCREW, not onto the crew object itself.
                MyT.Crews(nGEN).SubCrews(nSUB).Ncrews(nCREW) = Int(sender.Text)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Accepts numbers of at least 1. For example, "0.5" rounds to 0 and passes
    ''' ValidatePositiveNumber, then fails the test below. "1.5" passes, and the Validated handler
    ''' stores 1.
    ''' </summary>
    Private Sub TXT_nCREWS_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Ncrews.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim val As Double = sender.text
            If val < 1 Then
                Throw New Exception("Number of crews must be >= 1")
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_PROD_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_Prod.Validated
        ErrorProvider1.SetError(sender, "")
        Dim PROD As String = sender.text

        Try
            If (nGEN >= 0) Then
                MyT.Crews(nGEN).SubCrews(nSUB).Crews(nCREW).PROD = sender.Text
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Production must be numeric and not negative. The Double test below catches small negatives
    ''' such as -0.4 that the Long rounding lets through.
    ''' </summary>
    Private Sub TXT_PROD_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Prod.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim val As Double = sender.text
            If val < 0 Then
                Throw New Exception("Value must be greater or equal to zero")
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the text into the selected crew's MAT; a negative nGEN or a bad index leaves it
    ''' unchanged.
    ''' </summary>
    Private Sub TXT_MAT_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_MAT.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MAT As String = sender.text

        Try
            If (nGEN >= 0) Then
                MyT.Crews(nGEN).SubCrews(nSUB).Crews(nCREW).MAT = sender.Text
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Uses ValidateNumber, then applies its own sign test on the Double value.
    ''' </summary>
    Private Sub TXT_MAT_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_MAT.Validating
        Try
            ValidateNumber(sender)
            Dim val As Double = sender.text
            If val < 0 Then
                Throw New Exception("Value must be greater or equal to zero")
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same write pattern as MAT, targeting INST.
    ''' </summary>
    Private Sub TXT_INST_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_INST.Validated
        ErrorProvider1.SetError(sender, "")
        Dim INST As String = sender.text

        Try
            If (nGEN >= 0) Then
                MyT.Crews(nGEN).SubCrews(nSUB).Crews(nCREW).INST = sender.Text
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as TXT_MAT: numeric and zero or more.
    ''' </summary>
    Private Sub TXT_INST_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_INST.Validating
        Try
            ValidateNumber(sender)
            Dim val As Double = sender.text
            If val < 0 Then
                Throw New Exception("Value must be greater or equal to zero")
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only clears the error. The regular shift count is not written to MyT by this handler.
    ''' </summary>
    Private Sub TXT_Nreg_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_Shift_Reg.Validated
        ErrorProvider1.SetError(sender, "")
        Dim n1 As String = sender.text
    End Sub

    ''' <summary>
    ''' Shared by the regular, Saturday and Sunday shift boxes. It checks the sender's own range
    ''' first, then the total over all three boxes.
    ''' </summary>
    Private Sub TXT_Nreg_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Shift_Reg.Validating, TXT_Shift_Sat.Validating, TXT_Shift_SUN.Validating
        Try
            ValidateNumber(sender)
            Dim n1 As Double = sender.text
            Dim n2, n3 As Double
            If n1 < 0 Then
                Throw New Exception("Number of 8 hours shifts must be greater or equal to zero")
            End If
            ' The test is "> 3", so 0 through 3 inclusive pass.
            If n1 > 3 Then
                Throw New Exception("Number of 8 hours shifts must be less than 3")
            End If
            ' The total always uses the regular box. It uses the Saturday and Sunday boxes only
            ' when their checkboxes are ticked; otherwise n2 and n3 stay 0. Example: Reg 0, Sat 2
            ' with CHK_SAT_WORK unticked and Sun 0 gives a total of 0, which is rejected. If
            ' another box holds non-numeric text, CDbl throws and the error appears on the sender.
            Dim a As Double = CDbl(TXT_Shift_Reg.Text)
            If CHK_SAT_WORK.Checked = True Then n2 = CDbl(TXT_Shift_Sat.Text)
            If CHK_SUN_WORK.Checked = True Then n3 = CDbl(TXT_Shift_SUN.Text)
            Dim n0 As Double = a + n2 + n3
            If n0 <= 0 Then
                Throw New Exception("Total number of shifts must be greater than 0")
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Twelve boxes share this handler, and it only clears their error icon. Their values are not
    ''' stored here.
    ''' </summary>
    Private Sub TXT_VAR_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_W_E0.Validated, TXT_W_E1.Validated, TXT_EX_E1.Validated, TXT_EX_E0.Validated, TXT_SUP_E1.Validated, TXT_SUP_E0.Validated, TXT_Over_Reg.Validated, TXT_Over_SAT.Validated, TXT_Over_SUN.Validated, TXT_EFF_3RD.Validated, TXT_EFF_2ND.Validated, TXT_EFF_WKND.Validated
        ErrorProvider1.SetError(sender, "")
        Dim n1 As String = sender.text
    End Sub

    ''' <summary>
    ''' Overtime factors must be numeric and zero or more. The 1 to 2 range below is advisory only.
    ''' </summary>
    Private Sub TXT_OVER_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Over_Reg.Validating, TXT_Over_SAT.Validating, TXT_Over_SUN.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim val As Double = sender.text
            Dim S As String
            Dim S1 As Integer
            If val < 0 Then
                Throw New Exception("Number of 8 hours shifts must be greater or equal to zero")
            End If
            ' Example: 2.5 brings up the prompt, and Yes puts 2 in the box. No keeps 2.5 and
            ' validation still succeeds. val is not re-read after the replacement, so the new text
            ' is not rechecked. The two ranges cannot both apply, so at most one prompt appears.
            If val > 2 Then
                S = "Typical overtime factors are smaller than 2." + Chr(13) + Chr(10)
                S = S + "Do you want to use 2?"
                S1 = MsgBox(S, MsgBoxStyle.YesNo, MyProgName + ": RECOMMENDED VALUES")
                If S1 = MsgBoxResult.Yes Then sender.text = 2
            End If
            If val < 1 Then
                S = "Typical overtime factors are greater or equal to 1." + Chr(13) + Chr(10)
                S = S + "Do you want to use 1?"
                S1 = MsgBox(S, MsgBoxStyle.YesNo, MyProgName + ": RECOMMENDED VALUES")
                If S1 = MsgBoxResult.Yes Then sender.text = 1
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Efficiency is a percentage. Negatives are rejected, and values outside 25 to 100 trigger an
    ''' advisory prompt in the same way as the overtime factors.
    ''' </summary>
    Private Sub TXT_EFF_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_EFF_3RD.Validating, TXT_EFF_2ND.Validating, TXT_EFF_WKND.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim val As Double = sender.text
            Dim S As String
            Dim S1 As Integer
            If val < 0 Then
                Throw New Exception("Efficiency must be greater or equal to zero")
            End If
            If val > 100 Then
                S = "Typical shift efficiency are smaller or equal to 100%." + Chr(13) + Chr(10)
                S = S + "Do you want to use 100%"
                S1 = MsgBox(S, MsgBoxStyle.YesNo, MyProgName + ": RECOMMENDED VALUES")
                ' Accepting sets the box to 100; declining keeps the typed value, and focus is
                ' released.
                If S1 = MsgBoxResult.Yes Then sender.text = 100
            End If
            If val < 25 Then
                S = "Typical efficiency factors are greater than 25%." + Chr(13) + Chr(10)
                S = S + "Do you want to use 25%?"
                S1 = MsgBox(S, MsgBoxStyle.YesNo, MyProgName + ": RECOMMENDED VALUES")
                If S1 = MsgBoxResult.Yes Then sender.text = 25
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the zero-efficiency area against two limits. It may not exceed the paired TXT_W_E1
    ''' value (an error), and it is compared with a recommended minimum that depends on the unit
    ''' system (a prompt).
    ''' </summary>
    Private Sub TXT_W_E0_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_W_E0.Validating
        Dim Awfe0 As Double
        Dim ValName As String = ""
        Dim S As String
        Dim S1 As Integer
        Dim A0, A1 As Double

        ' Unit system 1 gives a recommended minimum of 500 ft^2; any other value gives 50 m^2.
        Select Case Project3D.GeneralInfo.UnitSystem
            Case 1
                A0 = 500.0
                ValName = "ft^2"
            Case Else
                A0 = 50.0
                ValName = "m^2"
        End Select

        Try
            ' The partner box is read before this box is checked. Non-numeric partner text makes
            ' the conversion throw, and that conversion message is shown on this box.
            A1 = TXT_W_E1.Text
            ValidateNumber(sender)
            Awfe0 = sender.text


            If Awfe0 < 0 Then
                Throw New Exception("Area per crew must be greater or equal to zero")
            End If
            ' Example in metric with E1 = 200: E0 = 250 is rejected with "smaller than 200 m^2".
            ' E0 = 30 passes this test, then triggers the prompt to use 50. The comparison uses
            ' the partner's text at this moment, so editing E1 later does not recheck E0.
            If Awfe0 > A1 Then
                S = "Area of zero crew effciency must be smaller than " + CStr(A1) + " " + ValName + Chr(13) + Chr(10)
                Throw New Exception(S)
            End If

            If Awfe0 < A0 Then
                S = "Recommended min. area per crew is " + CStr(A0) + " " + ValName + Chr(13) + Chr(10)
                S = S + "Do you want to use 100%"
                S1 = MsgBox(S, MsgBoxStyle.YesNo, MyProgName + ": RECOMMENDED VALUES")
                If S1 = MsgBoxResult.Yes Then sender.text = A0
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Same checks as TXT_W_E0_Validating, applied to the EX pair with TXT_EX_E1 as the upper
    ''' bound.
    ''' </summary>
    Private Sub TXT_EXC_E0_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_EX_E0.Validating
        Dim Awfe0 As Double
        Dim ValName As String = ""
        Dim S As String
        Dim S1 As Integer
        Dim A0, A1 As Double
        Select Case Project3D.GeneralInfo.UnitSystem
            Case 1
                A0 = 500.0
                ValName = "ft^2"
            Case Else
                A0 = 50.0
                ValName = "m^2"
        End Select

        Try
            A1 = TXT_EX_E1.Text
            ValidateNumber(sender)
            Awfe0 = sender.text


            If Awfe0 < 0 Then
                Throw New Exception("Area per crew must be greater or equal to zero")
            End If
            If Awfe0 > A1 Then
                S = "Area of zero crew effciency must be smaller than " + CStr(A1) + " " + ValName + Chr(13) + Chr(10)
                Throw New Exception(S)
            End If

            If Awfe0 < A0 Then
                S = "Recommended min. area per crew is " + CStr(A0) + " " + ValName + Chr(13) + Chr(10)
                S = S + "Do you want to use 100%"
                S1 = MsgBox(S, MsgBoxStyle.YesNo, MyProgName + ": RECOMMENDED VALUES")
                If S1 = MsgBoxResult.Yes Then sender.text = A0
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Same checks again for the SUP pair, bounded by TXT_SUP_E1.
    ''' </summary>
    Private Sub TXT_SUP_E0_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_SUP_E0.Validating
        Dim Awfe0 As Double
        Dim ValName As String = ""
        Dim S As String
        Dim S1 As Integer
        Dim A0, A1 As Double
        Select Case Project3D.GeneralInfo.UnitSystem
            Case 1
                A0 = 500.0
                ValName = "ft^2"
            Case Else
                A0 = 50.0
                ValName = "m^2"
        End Select

        Try
            A1 = TXT_SUP_E1.Text
            ValidateNumber(sender)
            Awfe0 = sender.text


            If Awfe0 < 0 Then
                Throw New Exception("Area per crew must be greater or equal to zero")
            End If
            If Awfe0 > A1 Then
                S = "Area of zero crew effciency must be smaller than " + CStr(A1) + " " + ValName + Chr(13) + Chr(10)
                Throw New Exception(S)
            End If

            If Awfe0 < A0 Then
                S = "Recommended min. area per crew is " + CStr(A0) + " " + ValName + Chr(13) + Chr(10)
                S = S + "Do you want to use 100%"
                S1 = MsgBox(S, MsgBoxStyle.YesNo, MyProgName + ": RECOMMENDED VALUES")
                If S1 = MsgBoxResult.Yes Then sender.text = A0
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of the E0 check with roles swapped. Here A1 is the unit-based recommended minimum,
    ''' and A0 is read from TXT_W_E0 as the lower bound.
    ''' </summary>
    Private Sub TXT_W_E1_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_W_E1.Validating
        Dim Awfe0 As Double
        Dim ValName As String = ""
        Dim S As String
        Dim S1 As Integer
        Dim A0, A1 As Double
        Select Case Project3D.GeneralInfo.UnitSystem
            Case 1
                A1 = 500.0
                ValName = "ft^2"
            Case Else
                A1 = 50.0
                ValName = "m^2"
        End Select

        Try
            A0 = TXT_W_E0.Text
            ValidateNumber(sender)
            Awfe0 = sender.text
            If Awfe0 < 0 Then
                Throw New Exception("Area per crew must be greater or equal to zero")
            End If
            ' E1 may equal E0 but not fall below it. Example: E0 = 80 and E1 = 60 is rejected.
            If Awfe0 < A0 Then
                S = "Area of 100% crew efficiency must be greater than " + CStr(A0) + " " + ValName + Chr(13) + Chr(10)
                Throw New Exception(S)
            End If
            ' Example in metric: E0 = 20 and E1 = 40 passes the bound test, then prompts to use
            ' 50. Yes writes 50 into the box without rechecking it.
            If Awfe0 < A1 Then
                S = "Recommended min. area per crew is " + CStr(A1) + " " + ValName + Chr(13) + Chr(10)
                S = S + "Do you want to use 100%"
                S1 = MsgBox(S, MsgBoxStyle.YesNo, MyProgName + ": RECOMMENDED VALUES")
                If S1 = MsgBoxResult.Yes Then sender.text = A1
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)

        End Try
    End Sub

End Class
End Namespace
