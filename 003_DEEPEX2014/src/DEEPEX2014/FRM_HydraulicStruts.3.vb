' Windows Forms validation handlers that copy the values typed into the strut property boxes into
' the MyST1 entry selected in LST_Struts. Each Validating handler calls ValidatePositiveNumber,
' and any exception it raises cancels the focus change and shows its message through
' ErrorProvider1; Validated runs only when Validating did not cancel, and it clears that error and
' writes the text into the strut. The handlers for the area, D, E, Ixx, Iyy, k and Sxx boxes also
' guard existing results: when IsCalculated is set and the value changed, MSG_ResetCalculation
' must return True before the edit is accepted. Edits to the area or the yield stress recompute
' MainStrutSection.Fmax and Fall as 0.9 and 0.6 of A·Fy, scaled by Project3D.GeneralInfo.ConvAE
' when the design section's UnitSystem is 2 or more.
Imports System.ComponentModel
Imports System.Math

Namespace DEEPEX2014
Partial Public Class FRM_HydraulicStruts
    Inherits System.Windows.Forms.Form

    Private Sub TXT_Apiston_Validated(sender As Object, e As EventArgs) Handles TXT_Apiston.Validated
        ' Clears any message left by an earlier failed Validating, so the error icon goes away
        ' once the text is accepted.
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim J As Integer
        Dim objtxt3 As String = sender.text
        ' The list position is used directly as the MyST1 index, so the order of LST_Struts items
        ' must match the order of MyST1, and a strut must be selected.
        J = LST_Struts.SelectedIndex
        ' sender is typed Object, so .Text is resolved late-bound at run time, and the string is
        ' converted on assignment to whatever type the field has, using the current culture.
        MyST1(J).Ahydraulics = sender.Text
    End Sub

    Private Sub TXT_Apiston_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Apiston.Validating
        Try
            ' Any exception that escapes here, whatever its source, sets e.Cancel, which keeps
            ' focus in the box and stops Validated from writing the value into MyST1.
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_Lhydraulics_Validated(sender As Object, e As EventArgs) Handles TXT_Lhydraulics.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim J As Integer
        Dim objtxt3 As String = sender.text
        J = LST_Struts.SelectedIndex
        MyST1(J).Lhydraulics = sender.Text
    End Sub

    Private Sub TXT_Lhydraulics_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Lhydraulics.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_Afree_Validated(sender As Object, e As EventArgs) Handles TXT_Afix.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim J As Integer
        Dim objtxt3 As String = sender.text
        J = LST_Struts.SelectedIndex
        ' The area is written before the Try because both capacities below read BM.A back from the
        ' strut.
        MyST1(J).MainStrutSection.BM.A = sender.Text
        Try
            ' Worked example with A = 100 and Fy = 235: Fmax = 0.9·100·235 = 21150 and Fall =
            ' 0.6·100·235 = 14100, each rounded to one decimal.
            MyST1(J).MainStrutSection.Fmax = Round(0.9 * MyST1(J).MainStrutSection.BM.A * MyST1(J).MainStrutSection.BM.Fy, 1)
            MyST1(J).MainStrutSection.Fall = Round(0.6 * MyST1(J).MainStrutSection.BM.A * MyST1(J).MainStrutSection.BM.Fy, 1)
            ' For UnitSystem 2 and above, both values are recomputed with the ConvAE factor and
            ' rounded to two decimals, replacing the values set just above.
            If Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem >= 2 Then
                ' If anything in this block throws, the Catch below swallows it, so A stays stored
                ' even when Fmax and Fall were not updated.
                MyST1(J).MainStrutSection.Fmax = 0.9 * MyST1(J).MainStrutSection.BM.A * MyST1(J).MainStrutSection.BM.Fy * Project3D.GeneralInfo.ConvAE
                MyST1(J).MainStrutSection.Fall = 0.6 * MyST1(J).MainStrutSection.BM.A * MyST1(J).MainStrutSection.BM.Fy * Project3D.GeneralInfo.ConvAE
                MyST1(J).MainStrutSection.Fall = Round(MyST1(J).MainStrutSection.Fall, 2)
                MyST1(J).MainStrutSection.Fmax = Round(MyST1(J).MainStrutSection.Fmax, 2)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_Afree_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Afix.Validating
        Dim Answer As Boolean
        Try
            ValidatePositiveNumber(sender)
            ' Once results exist, a value that differs from the selected hydraulic strut's stored
            ' one asks to reset the results. MyST1 holds the project's own hydraulic struts (and
            ' the added ones), and Validated has not yet written the new value.
            If IsCalculated = True Then
                ' K is the same list index that Validated will later write to, so the comparison
                ' is made against the strut about to change.
                Dim K As Integer = LST_Struts.SelectedIndex
                Dim d1 As Double = MyST1(K).MainStrutSection.BM.A
                ' Converting the text to Double throws for non-numeric input, and the Catch turns
                ' that into a cancel with the conversion message.
                Dim d2 As Double = sender.text
                ' The comparison is on converted Doubles, so retyping an equal value such as
                ' "100.0" for a stored 100 does not prompt.
                If d1 <> d2 Then
                    ' Answer holds the user's reply. Declining cancels the edit, and accepting
                    ' clears IsCalculated.
                    Answer = MSG_ResetCalculation()
                    If Not Answer Then
                        e.Cancel = True
                    Else
                        IsCalculated = False
                        For I = 0 To LST_Struts.Items.Count - 1
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_Bf_Validated(sender As Object, e As EventArgs) Handles TXT_Bf.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim J As Integer
        Dim objtxt3 As String = sender.text
        J = LST_Struts.SelectedIndex
        MyST1(J).MainStrutSection.BM.bf = sender.Text
    End Sub

    Private Sub TXT_Bf_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Bf.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_rx_Validated(sender As Object, e As EventArgs) Handles TXT_rX.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim J As Integer
        Dim objtxt3 As String = sender.text
        J = LST_Struts.SelectedIndex
        MyST1(J).MainStrutSection.BM.rX = sender.Text
    End Sub

    Private Sub TXT_ry_Validated(sender As Object, e As EventArgs) Handles TXT_rY.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim J As Integer
        Dim objtxt3 As String = sender.text
        J = LST_Struts.SelectedIndex
        MyST1(J).MainStrutSection.BM.rY = sender.Text
    End Sub

    Private Sub TXT_rx_Validating(sender As Object, e As CancelEventArgs) Handles TXT_rX.Validating, TXT_rY.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_D_Validated(sender As Object, e As EventArgs) Handles TXT_D.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim J As Integer
        Dim objtxt3 As String = sender.text
        J = LST_Struts.SelectedIndex
        MyST1(J).MainStrutSection.BM.D = sender.Text
        If MyST1(J).MainStrutSection.BM.Type = enumStructureType.CHSHollow Then
            ' A circular hollow section cannot have a wall thicker than half its diameter. With D
            ' = 100 and tP = 60, 100 < 120 and tP becomes 0. With tP = 50, 100 < 100 is false and
            ' tP is kept.
            If MyST1(J).MainStrutSection.BM.D < 2 * MyST1(J).MainStrutSection.BM.tP Then
                MyST1(J).MainStrutSection.BM.tP = 0
            End If
        End If
    End Sub
    Private Sub TXT_D_Validating(sender As Object, e As CancelEventArgs) Handles TXT_D.Validating
        Dim Answer As Boolean
        Try
            ValidatePositiveNumber(sender)
            If IsCalculated = True Then
                Dim K As Integer = LST_Struts.SelectedIndex
                ' The same reset guard as for the area, applied to the diameter D.
                Dim d1 As Double = MyST1(K).MainStrutSection.BM.D
                Dim d2 As Double = sender.text
                If d1 <> d2 Then
                    Answer = MSG_ResetCalculation()
                    If Not Answer Then
                        e.Cancel = True
                    Else
                        IsCalculated = False
                        For I = 0 To LST_Struts.Items.Count - 1
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_Dhyd_Validated(sender As Object, e As EventArgs) Handles TXT_Dhyd.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim J As Integer
        Dim objtxt3 As String = sender.text
        J = LST_Struts.SelectedIndex
        ' TXT_Dhyd and TXT_DhydInner write their text straight into the strut's own fields, not
        ' into MainStrutSection.
        MyST1(J).Dhydraulic = sender.Text
    End Sub

    Private Sub TXT_DhydInner_Validated(sender As Object, e As EventArgs) Handles TXT_DhydInner.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim J As Integer
        Dim objtxt3 As String = sender.text
        J = LST_Struts.SelectedIndex
        MyST1(J).DhydInner = sender.Text
    End Sub

    Private Sub TXT_Fy_Validated(sender As Object, e As EventArgs) Handles TXT_Fy.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim J As Integer
        Dim objtxt3 As String = sender.text
        J = LST_Struts.SelectedIndex
        ' The yield stress is stored twice, in the section's BM and in the strut's FySteel, so
        ' that both always hold the typed value.
        MyST1(J).MainStrutSection.BM.Fy = sender.Text
        MyST1(J).FySteel = sender.text
        Try
            ' Worked example with A = 50 and Fy = 355: Fmax = 15975 and Fall = 10650.
            MyST1(J).MainStrutSection.Fmax = Round(0.9 * MyST1(J).MainStrutSection.BM.A * MyST1(J).MainStrutSection.BM.Fy, 1)
            MyST1(J).MainStrutSection.Fall = Round(0.6 * MyST1(J).MainStrutSection.BM.A * MyST1(J).MainStrutSection.BM.Fy, 1)
            If Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem >= 2 Then
                ' In this branch the ConvAE-scaled values are rounded to three decimals.
                MyST1(J).MainStrutSection.Fmax = Round(0.9 * MyST1(J).MainStrutSection.BM.A * MyST1(J).MainStrutSection.BM.Fy * Project3D.GeneralInfo.ConvAE, 3)
                MyST1(J).MainStrutSection.Fall = Round(0.6 * MyST1(J).MainStrutSection.BM.A * MyST1(J).MainStrutSection.BM.Fy * Project3D.GeneralInfo.ConvAE, 3)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_Fy_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Fy.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_Fall_Validated(sender As Object, e As EventArgs) Handles TXT_Fall.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim J As Integer
        Dim objtxt3 As String = sender.text
        J = LST_Struts.SelectedIndex
        ' The typed allowable value goes to both MainStrutSection.Fall and the strut's Pall.
        MyST1(J).MainStrutSection.Fall = sender.Text
        MyST1(J).Pall = sender.text
        Try
            ' Keeps the maximum at least equal to the allowable value. With Fall = 500 and Fmax =
            ' 400, Fmax becomes 500. Pyield is raised against Pall in the same way.
            If MyST1(J).MainStrutSection.Fall > MyST1(J).MainStrutSection.Fmax Then
                MyST1(J).MainStrutSection.Fmax = MyST1(J).MainStrutSection.Fall
            End If
            If MyST1(J).Pall > MyST1(J).Pyield Then
                MyST1(J).Pyield = MyST1(J).Pall
            End If
        Catch e1 As Exception
        End Try
    End Sub
    Private Sub TXT_Fall_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Fall.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_Fmax_Validated(sender As Object, e As EventArgs) Handles TXT_Fmax.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim J As Integer
        Dim objtxt3 As String = sender.text
        J = LST_Struts.SelectedIndex
        ' This box sets the strut's Pyield. MainStrutSection.Fmax is not changed here.
        MyST1(J).Pyield = sender.Text
        Try
            ' A yield load below the current Pall pulls Pall down to 0.67 of it, rounded to two
            ' decimals. With Pyield = 300 and Pall = 400, Pall becomes 201.
            If MyST1(J).Pyield < MyST1(J).Pall Then
                MyST1(J).Pall = Round(MyST1(J).Pyield * 0.67, 2)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_Fmax_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Fmax.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_E_Validated(sender As Object, e As EventArgs) Handles TXT_E.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim J As Integer
        Dim objtxt3 As String = sender.text
        J = LST_Struts.SelectedIndex
        MyST1(J).MainStrutSection.BM.E = sender.Text
    End Sub

    Private Sub TXT_E_Validating(sender As Object, e As CancelEventArgs) Handles TXT_E.Validating
        Dim Answer As Boolean
        Try
            ' The same reset guard as for the area, applied to the elastic modulus E.
            ValidatePositiveNumber(sender)
            If IsCalculated = True Then
                Dim K As Integer = LST_Struts.SelectedIndex
                Dim d1 As Double = MyST1(K).MainStrutSection.BM.E
                Dim d2 As Double = sender.text
                If d1 <> d2 Then
                    Answer = MSG_ResetCalculation()
                    If Not Answer Then
                        e.Cancel = True
                    Else
                        IsCalculated = False
                        For I = 0 To LST_Struts.Items.Count - 1
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_Ixx_Validated(sender As Object, e As EventArgs) Handles TXT_Ixx.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim J As Integer
        Dim objtxt3 As String = sender.text
        J = LST_Struts.SelectedIndex
        MyST1(J).MainStrutSection.BM.Ixx = sender.Text
    End Sub

    Private Sub TXT_Ixx_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Ixx.Validating
        Dim Answer As Boolean
        Try
            ' The same reset guard, applied to Ixx.
            ValidatePositiveNumber(sender)
            If IsCalculated = True Then
                Dim K As Integer = LST_Struts.SelectedIndex
                Dim d1 As Double = MyST1(K).MainStrutSection.BM.Ixx
                Dim d2 As Double = sender.text
                If d1 <> d2 Then
                    Answer = MSG_ResetCalculation()
                    If Not Answer Then
                        e.Cancel = True
                    Else
                        IsCalculated = False
                        For I = 0 To LST_Struts.Items.Count - 1
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_Iyy_Validated(sender As Object, e As EventArgs) Handles TXT_Iyy.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim J As Integer
        Dim objtxt3 As String = sender.text
        J = LST_Struts.SelectedIndex
        MyST1(J).MainStrutSection.BM.Iyy = sender.Text
    End Sub

    Private Sub TXT_Iyy_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Iyy.Validating
        Dim Answer As Boolean
        Try
            ' The same reset guard, applied to Iyy.
            ValidatePositiveNumber(sender)
            If IsCalculated = True Then
                Dim K As Integer = LST_Struts.SelectedIndex
                Dim d1 As Double = MyST1(K).MainStrutSection.BM.Iyy
                Dim d2 As Double = sender.text
                If d1 <> d2 Then
                    Answer = MSG_ResetCalculation()
                    If Not Answer Then
                        e.Cancel = True
                    Else
                        IsCalculated = False
                        For I = 0 To LST_Struts.Items.Count - 1
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_k_Validated(sender As Object, e As EventArgs) Handles TXT_k.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim J As Integer
        Dim objtxt3 As String = sender.text
        J = LST_Struts.SelectedIndex
        MyST1(J).MainStrutSection.BM.k = sender.Text
    End Sub

    Private Sub TXT_k_Validating(sender As Object, e As CancelEventArgs) Handles TXT_k.Validating
        Dim Answer As Boolean
        Try
            ' The same reset guard, applied to k.
            ValidatePositiveNumber(sender)
            If IsCalculated = True Then
                Dim K As Integer = LST_Struts.SelectedIndex
                Dim d1 As Double = MyST1(K).MainStrutSection.BM.k
                Dim d2 As Double = sender.text
                If d1 <> d2 Then
                    Answer = MSG_ResetCalculation()
                    If Not Answer Then
                        e.Cancel = True
                    Else
                        IsCalculated = False
                        For I = 0 To LST_Struts.Items.Count - 1
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_Sxx_Validated(sender As Object, e As EventArgs) Handles TXT_Sxx.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim J As Integer
        Dim objtxt3 As String = sender.text
        J = LST_Struts.SelectedIndex
        MyST1(J).MainStrutSection.BM.Sxx = sender.Text
    End Sub

    Private Sub TXT_Sxx_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Sxx.Validating
        Dim Answer As Boolean
        Try
            ' The same reset guard, applied to Sxx.
            ValidatePositiveNumber(sender)
            If IsCalculated = True Then
                Dim K As Integer = LST_Struts.SelectedIndex
                Dim d1 As Double = MyST1(K).MainStrutSection.BM.Sxx
                Dim d2 As Double = sender.text
                If d1 <> d2 Then
                    Answer = MSG_ResetCalculation()
                    If Not Answer Then
                        e.Cancel = True
                    Else
                        IsCalculated = False
                        For I = 0 To LST_Struts.Items.Count - 1
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Asks, in the program's language, before discarding results. Only OK returns True, and then
    ''' IsCalculated and every stage's flag are cleared.
    ''' </summary>
    Private Function MSG_ResetCalculation() As Boolean
        Dim msg As String
        ' The result starts as False, so when IsCalculated is already False the function returns
        ' False without showing any dialog.
        MSG_ResetCalculation = False
        If IsCalculated Then
            ' A LangNumber of 1 selects the Italian text and title, and any other value selects
            ' English.
            If LangNumber = 1 Then
                msg = "Questa azione cancellerà i risultati dell' analisi precedente." & vbCrLf
                msg = msg & "Si desidera procedere?"
                Beep()
                ' Only the OK button gives True. Cancel, or closing the box, gives False.
                MSG_ResetCalculation = (MsgBox(msg, MsgBoxStyle.OkCancel, MyProgName & ":  Avviso") = MsgBoxResult.Ok)
            Else
                msg = "This action will reset project results." & vbCrLf
                msg = msg & "Do you want to proceed?"
                Beep()
                MSG_ResetCalculation = (MsgBox(msg, MsgBoxStyle.OkCancel, MyProgName & ": WARNING") = MsgBoxResult.Ok)
            End If
            If MSG_ResetCalculation Then
                IsCalculated = False
                ' The For bound is inclusive, so indices 0 through GetNumberOfStages() are
                ' visited, and Staging(0).S must hold at least that many entries plus one.
                For itmp As Integer = 0 To Project3D.DesignSections(nDesignSection).GetNumberOfStages()
                    Project3D.DesignSections(nDesignSection).Staging(0).S(itmp).IsCalculated = False
                Next
            End If
        End If
    End Function

End Class
End Namespace
