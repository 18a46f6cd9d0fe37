' Lets the user edit the current wall, MyW1(nLST): the first diaphragm section's geometry and
' rebar, and the wall's active, passive, water and overall spacings. Each control has a pair of
' handlers. The Validating handler checks the text and, on any exception, sets e.Cancel so focus
' stays on the control and shows the message through ErrorProvider1. The Validated handler runs
' only after that check passes. It clears the error, writes the value into MyW1(nLST), recomputes
' the values that depend on it, shows them in the other text boxes, and calls Invalidate to
' repaint. Values come from a late-bound sender.Text, so strings are converted to numbers
' implicitly.
Option Explicit On

Namespace DEEPEX2014
Partial Public Class FRM_Wall
    Inherits System.Windows.Forms.Form

#Region "Designer Elements"
    ''' <summary>
    ''' These controls are declared WithEvents so the Handles clauses below, such as
    ''' TXT_Sact.Validating and CBX_Rbot.Validated, can attach to their events.
    ''' </summary>
    WithEvents RB_SheetPile As Elegant.Ui.RadioButton
    WithEvents TXT_Sact As Elegant.Ui.TextBox
    WithEvents CBX_Rbot As Elegant.Ui.ComboBox
    WithEvents TXT_Bf As Elegant.Ui.TextBox
#End Region

#Region "Diaphragm Data"

    ''' <summary>
    ''' Only diaphragm index 0 is edited here. The typed flange value is stored first. The section
    ''' type then decides whether that value is kept or replaced.
    ''' </summary>
    Private Sub TXT_tf_Validated(sender As Object, e As System.EventArgs) Handles TXT_tf.Validated
        ErrorProvider1.SetError(DirectCast(sender, System.Windows.Forms.Control), "")
        Dim newValue As String = CStr(sender.text)
        Dim mat As Integer
        mat = 0
        MyW1(nLST).Diaphragm(mat).Tf = sender.Text
        ' For type 0, the typed Tf is overwritten with H and Tw is overwritten with Bf, so the
        ' entry has no lasting effect on those fields.
        If MyW1(nLST).Diaphragm(mat).Type = 0 Then
            'trapezoidal
            MyW1(nLST).Diaphragm(mat).Tf = MyW1(nLST).Diaphragm(mat).H
            MyW1(nLST).Diaphragm(mat).Tw = MyW1(nLST).Diaphragm(mat).Bf
        End If
        ' For types 1 and 2, H is kept strictly larger than Tf. For example, with Tf = 10 and H =
        ' 8, H becomes 11, rounded to RoundDX decimals.
        If MyW1(nLST).Diaphragm(mat).Type = 1 Or MyW1(nLST).Diaphragm(mat).Type = 2 Then
            'rectangular
            If MyW1(nLST).Diaphragm(mat).H <= MyW1(nLST).Diaphragm(mat).Tf Then
                MyW1(nLST).Diaphragm(mat).H = Math.Round(MyW1(nLST).Diaphragm(mat).Tf * 1.1, P3.GeneralInfo.RoundDX)
            End If
        End If
        ' This runs after H, Tf and Tw are final. A, Ixx and H are then read back so the text
        ' boxes match the section object.
        MyW1(nLST).Diaphragm(mat).Update_Section_PropertiesWall(MyW1(nLST).W, MyW1(nLST).S, True, P3.GeneralInfo)
        TXT_D.Text = CStr(MyW1(nLST).Diaphragm(mat).H)
        TXT_Afix.Text = CStr(MyW1(nLST).Diaphragm(mat).A)
        TXT_Ixx.Text = CStr(MyW1(nLST).Diaphragm(mat).Ixx)
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Only the positive-number check is applied. Any exception it throws cancels the focus change
    ''' and becomes the error text.
    ''' </summary>
    Private Sub TXT_tf_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_tf.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(DirectCast(sender, System.Windows.Forms.Control), ex.Message)
        End Try
    End Sub


    Private Sub TXT_NRBot_Validated(sender As Object, e As System.EventArgs) Handles TXT_NRbot.Validated
        ErrorProvider1.SetError(DirectCast(sender, System.Windows.Forms.Control), "")
        Dim newValue As String = CStr(sender.text)
        Dim mat As Integer
        mat = 0
        ' Int drops the fraction toward negative infinity, so "4.7" stores 4 bars.
        MyW1(nLST).Diaphragm(mat).RSbot(0).N = Int(sender.Text)
        Try
            ' The total steel area is the bar count times one bar's area, rounded to 3 decimals.
            ' For example, 4 × 0.31 = 1.24. Any exception here is swallowed, and TXT_AsBot then
            ' keeps its old text while N is already saved.
            MyW1(nLST).Diaphragm(mat).RSbot(0).Ast = Math.Round(MyW1(nLST).Diaphragm(mat).RSbot(0).N * MyW1(nLST).Diaphragm(mat).RSbot(0).R.Ast, 3)
            TXT_AsBot.Text = CStr(MyW1(nLST).Diaphragm(mat).RSbot(0).Ast)
        Catch
        End Try

        Me.Invalidate()
    End Sub

    Private Sub TXT_NRbot_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_NRbot.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(DirectCast(sender, System.Windows.Forms.Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_NRTop_Validated(sender As Object, e As System.EventArgs) Handles TXT_NRtop.Validated
        ErrorProvider1.SetError(DirectCast(sender, System.Windows.Forms.Control), "")
        Dim newValue As String = CStr(sender.text)
        Dim mat As Integer
        mat = 0
        ' Top-bar count, truncated with Int the same way as the bottom count.
        MyW1(nLST).Diaphragm(mat).RStop(0).N = Int(sender.Text)
        Try
            ' The top steel area is recomputed the same way: N times the bar area, rounded to 3
            ' decimals, with failures swallowed.
            MyW1(nLST).Diaphragm(mat).RStop(0).Ast = Math.Round(MyW1(nLST).Diaphragm(mat).RStop(0).N * MyW1(nLST).Diaphragm(mat).RStop(0).R.Ast, 3)
            TXT_AsTop.Text = CStr(MyW1(nLST).Diaphragm(mat).RStop(0).Ast)
        Catch
        End Try

        Me.Invalidate()
    End Sub

    Private Sub TXT_NRTop_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_NRtop.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(DirectCast(sender, System.Windows.Forms.Control), ex.Message)
        End Try
    End Sub

    Private Sub CBX_RBot_Validated(sender As Object, e As System.EventArgs) Handles CBX_Rbot.Validated
        ErrorProvider1.SetError(DirectCast(sender, System.Windows.Forms.Control), "")
        Dim newValue As String = CStr(sender.text)
        Dim mat As Integer = 0
        Try
            ' The rebar returned by RebarFrom for the typed designation replaces R. Ast is
            ' recomputed from the already stored N and rounded to RoundA decimals. If anything
            ' throws, both the area and the text box are left as they were.
            MyW1(nLST).Diaphragm(mat).RSbot(0).R = RebarFrom(Rebars, newValue)
            MyW1(nLST).Diaphragm(mat).RSbot(0).Ast = Math.Round(MyW1(nLST).Diaphragm(mat).RSbot(0).N * MyW1(nLST).Diaphragm(mat).RSbot(0).R.Ast, P3.GeneralInfo.RoundA)
            TXT_AsBot.Text = CStr(MyW1(nLST).Diaphragm(mat).RSbot(0).Ast)
        Catch
        End Try
        Me.Invalidate()
    End Sub

    Private Sub CBX_Rbot_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CBX_Rbot.Validating
        Try
            Dim bar As Integer
            Dim sval As String
            sval = CStr(sender.Text)
            ' StrComp with CompareMethod.Text matches case-insensitively. When nothing matches,
            ' the For loop ends with bar equal to Items.Count.
            For bar = 0 To (CBX_Rbot.Items.Count - 1)
                If StrComp(sval, CStr(CBX_Rbot.Items(bar)), CompareMethod.Text) = 0 Then
                    Exit For
                End If
            Next
            ' return a message just once
            If bar > CBX_Rbot.Items.Count - 1 Then
                sval = "Rebar Designation is not available." + Chr(13) + Chr(10)
                sval = sval + "Enter Appropriate Rebar Designation."
                Throw New Exception(sval)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(DirectCast(sender, System.Windows.Forms.Control), ex.Message)
        End Try

    End Sub

    Private Sub CBX_RTop_Validated(sender As Object, e As System.EventArgs) Handles CBX_Rtop.Validated
        ErrorProvider1.SetError(DirectCast(sender, System.Windows.Forms.Control), "")
        Dim mat As Integer = 0
        ' SelectedIndex is -1 when the text does not correspond to a selected list entry. In that
        ' case nothing is stored, and only the repaint happens.
        Dim bar As Integer = CBX_Rtop.SelectedIndex
        Dim newValue As String = CStr(sender.text)

        If bar >= 0 Then
            MyW1(nLST).Diaphragm(mat).RStop(0).R = RebarFrom(Rebars, newValue)
            ' N is re-read from TXT_NRtop rather than taken from the stored value. CDbl followed
            ' by Int turns "3.9" into 3.
            MyW1(nLST).Diaphragm(mat).RStop(0).N = Int(CDbl(TXT_NRtop.Text))
            MyW1(nLST).Diaphragm(mat).RStop(0).Ast = Math.Round(MyW1(nLST).Diaphragm(mat).RStop(0).R.Ast * MyW1(nLST).Diaphragm(mat).RStop(0).N, P3.GeneralInfo.RoundA)
            TXT_AsTop.Text = CStr(MyW1(nLST).Diaphragm(mat).RStop(0).Ast)
        End If
        Me.Invalidate()
    End Sub

    Private Sub CBX_RTop_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CBX_Rtop.Validating
        Try
            Dim bar As Integer
            Dim sval As String
            Dim astr As String
            sval = CStr(sender.Text)
            ' This check works the same way as the bottom-bar check. Any designation not found in
            ' CBX_Rtop.Items, compared case-insensitively, is rejected.
            For bar = 0 To (CBX_Rtop.Items.Count - 1)
                astr = CStr(CBX_Rtop.Items(bar))
                If StrComp(sval, astr, CompareMethod.Text) = 0 Then
                    Exit For
                End If
            Next
            ' return a message just once
            If bar > CBX_Rtop.Items.Count - 1 Then
                sval = "Rebar Designation is not available." + Chr(13) + Chr(10)
                sval = sval + "Enter Appropriate Rebar Designation."
                Throw New Exception(sval)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(DirectCast(sender, System.Windows.Forms.Control), ex.Message)
        End Try

    End Sub
#End Region

#Region "Sact Spass Wall Dia events"

    Private Sub TXT_Sact_Validated(sender As Object, e As System.EventArgs) Handles TXT_Sact.Validated
        ErrorProvider1.SetError(DirectCast(sender, System.Windows.Forms.Control), "")
        Dim newValue As String = CStr(sender.text)
        ' The water spacing is kept at or below the active spacing. For example, Sact = 6 with
        ' Swater = 8 lowers Swater to 6, and the box shows the new value.
        MyW1(nLST).Sact = CDbl(sender.Text)
        MyW1(nLST).Swater = Math.Min(MyW1(nLST).Swater, MyW1(nLST).Sact)
        TXT_Swater.Text = CStr(MyW1(nLST).Swater)
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The active spacing may not exceed the value currently in TXT_Swall. The user first sees a
    ''' message box, and then the same text appears in the ErrorProvider because of the rethrow.
    ''' </summary>
    Private Sub TXT_Sact_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Sact.Validating
        Try
            ValidatePositiveNumber(sender.text)
            Dim valinfo As Double = CDbl(sender.Text)
            Dim valmax As Double = CDbl(TXT_Swall.Text)
            If valinfo > valmax Then
                Dim sunit As String
                Dim sval As String
                sval = "The maximum active spacing below subgrade must be <= " + CStr(valmax) + " " + sunit
                MsgBox(sval, MsgBoxStyle.OkOnly, "DEEP Warning:")
                Throw New Exception(sval)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(DirectCast(sender, System.Windows.Forms.Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_Spas_Validated(sender As Object, e As System.EventArgs) Handles TXT_Spas.Validated
        ErrorProvider1.SetError(DirectCast(sender, System.Windows.Forms.Control), "")
        Dim newValue As String = CStr(sender.text)
        ' Stored as entered. The upper limit against TXT_Swall is enforced only in
        ' TXT_Spas_Validating.
        MyW1(nLST).Spass = CDbl(sender.Text)
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Same bound as the active spacing: the passive spacing must be at or below the value in
    ''' TXT_Swall.
    ''' </summary>
    Private Sub TXT_Spas_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Spas.Validating
        Try
            ValidatePositiveNumber(sender.text)
            Dim valinfo As Double = CDbl(sender.Text)
            Dim valmax As Double = CDbl(TXT_Swall.Text)
            If valinfo > valmax Then
                Dim sunit As String
                Dim sval As String
                sval = "The maximum passive spacing below subgrade must be <= " + CStr(valmax) + " " + sunit
                MsgBox(sval, MsgBoxStyle.OkOnly, "DEEP Warning:")
                Throw New Exception(sval)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(DirectCast(sender, System.Windows.Forms.Control), ex.Message)
        End Try
    End Sub
    Private Sub TXT_Swater_Validated(sender As Object, e As System.EventArgs) Handles TXT_Swater.Validated

        ErrorProvider1.SetError(DirectCast(sender, System.Windows.Forms.Control), "")
        Dim newValue As String = CStr(sender.text)
        ' The value is clamped again after storing, against MyW1(nLST).Sact rather than the text
        ' in TXT_Sact. The box is rewritten with the clamped value.
        MyW1(nLST).Swater = CDbl(sender.Text)
        MyW1(nLST).Swater = Math.Min(MyW1(nLST).Swater, MyW1(nLST).Sact)
        TXT_Swater.Text = CStr(MyW1(nLST).Swater)
        Me.Invalidate()
    End Sub

    Private Sub TXT_Swater_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Swater.Validating

        Try
            Dim sunit As String = ""
            Dim sval As String = ""
            ValidatePositiveNumber(sender.text)
            Dim valinfo As Double = CDbl(sender.Text)
            ' The limit here is the text in TXT_Sact, not the overall wall spacing.
            Dim valmax As Double = CDbl(TXT_Sact.Text)
            If valinfo > valmax Then
                sval = "The maximum active spacing below subgrade must be <= Sactive= " + CStr(valmax) + " " + sunit
                MsgBox(sval, MsgBoxStyle.OkOnly, "DEEP Warning:")
                Throw New Exception(sval)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(DirectCast(sender, System.Windows.Forms.Control), ex.Message)
        End Try
    End Sub


    Private Sub TXT_Swall_Validated(sender As Object, e As System.EventArgs) Handles TXT_Swall.Validated
        ErrorProvider1.SetError(DirectCast(sender, System.Windows.Forms.Control), "")
        Dim mat As Integer
        Dim newValue As String = CStr(sender.text)
        ' The old spacings are captured before S changes. They record whether Sact and Spass were
        ' equal to the wall spacing, so those values can follow the new S.
        Dim sall As Double = CDbl(sender.Text)
        Dim sw0 As Double = MyW1(nLST).S
        Dim sact0 As Double = MyW1(nLST).Sact
        Dim spas0 As Double = MyW1(nLST).Spass
        Dim swat0 As Double = MyW1(nLST).Swater
        Dim getsact As Boolean = False
        Dim getspass As Boolean = False
        If sact0 = sw0 Then getsact = True
        If spas0 = sw0 Then getspass = True
        ' If the entry equals the current S, nothing is recomputed and only a repaint happens.
        If sall = MyW1(nLST).S Then
            Me.Invalidate()
            Exit Sub
        End If
        MyW1(nLST).S = sall
        Dim constantS As Double = 12
        Dim Area As Double
        Dim ER As Double
        Dim I As Double
        Dim breakercm As Double
        Dim chact As Double
        ' constantS multiplies W and S before they are passed to section routines. It defaults to
        ' 12 and is replaced by ConvLD when UnitSystem is 2 or more.
        If P3.GeneralInfo.UnitSystem >= 2 Then
            constantS = P3.GeneralInfo.ConvLD
        End If
        If RB_SecantPile.Checked Then
            'update for secant pile walls
            If MyW1(nLST).UsePlainConcrete And MyW1(nLST).UseReinforcement Then
                breakercm = MyW1(nLST).W * constantS
                chact = MyW1(nLST).S * constantS 'spacing conversion
                SecantCirclesProperties(breakercm, chact, Area, ER, I)
                MyW1(nLST).Diaphragm(0).A = Math.Round(Area, 1)
                MyW1(nLST).Diaphragm(0).Ixx = Math.Round(I, 1)
                TXT_D.Text = CStr(Math.Round(breakercm, 2))
                TXT_Afix.Text = CStr(Math.Round(Area, 1))
                TXT_Ixx.Text = CStr(Math.Round(I, 1))
            End If
        End If
        If RB_SecantPile.Checked Or RB_SheetPile.Checked Or RB_DiaphragmWall.Checked Or RB_SPTCWall.Checked Then
            ' If Sact equalled the old S, Sact and Swater both follow the new S. For example, with
            ' old S = 8 and Sact = 8, changing S to 10 gives Sact = 10 and Swater = 10.
            If getsact = True Then
                MyW1(nLST).Sact = MyW1(nLST).S
                MyW1(nLST).Swater = MyW1(nLST).Sact
            Else
                If sw0 = MyW1(nLST).S Then
                    MyW1(nLST).Sact = MyW1(nLST).S
                Else
                    ' Otherwise Sact is only capped. With old S = 8 and Sact = 6, a new S of 5
                    ' gives Sact = 5, while a new S of 10 leaves it at 6.
                    MyW1(nLST).Sact = Math.Min(MyW1(nLST).S, MyW1(nLST).Sact)
                End If
                MyW1(nLST).Swater = Math.Min(MyW1(nLST).Swater, MyW1(nLST).Sact)
            End If
            ' The passive spacing follows the same rule: it tracks S if it was equal to the old S,
            ' and otherwise it is capped at the new S.
            If getspass Then
                MyW1(nLST).Spass = MyW1(nLST).S
            Else
                If sw0 = MyW1(nLST).Spass Then
                    MyW1(nLST).Spass = MyW1(nLST).S
                Else
                    MyW1(nLST).Spass = Math.Min(MyW1(nLST).S, MyW1(nLST).Spass)
                End If
            End If
        End If
        ' For these wall types the spacings are only lowered to fit the new S and never raised.
        ' For example, S from 8 to 10 with Sact = 8 keeps Sact = 8.
        If RB_SoldierPile.Checked Or RB_TangentPile.Checked Then
            MyW1(nLST).Spass = Math.Min(MyW1(nLST).Spass, MyW1(nLST).S)
            MyW1(nLST).Sact = Math.Min(MyW1(nLST).Sact, MyW1(nLST).S)
            MyW1(nLST).Swater = Math.Min(MyW1(nLST).Swater, MyW1(nLST).Sact)
        End If
        If RB_DiaphragmWall.Checked Then
            'Code for diaphragm wall
            'update Bf the maximum entry
            chact = MyW1(nLST).S * constantS
            ' Every diaphragm section whose flange width differs from the scaled spacing is reset
            ' to that width, rounded to RoundDX decimals.
            For mat = 0 To MyW1(nLST).Diaphragm.GetUpperBound(0)
                If MyW1(nLST).Diaphragm(mat).Bf <> chact Then
                    MyW1(nLST).Diaphragm(mat).Bf = Math.Round(chact, P3.GeneralInfo.RoundDX)
                    If MyW1(nLST).Diaphragm(mat).Type <> 0 Then
                        ' For non-type-0 sections, the web is capped at 90% of the new flange. For
                        ' example, with Bf = 100 and Tw = 95, Tw becomes 90. Type 0 sections get
                        ' Tw equal to Bf.
                        MyW1(nLST).Diaphragm(mat).Tw = Math.Min(0.9 * MyW1(nLST).Diaphragm(mat).Bf, MyW1(nLST).Diaphragm(mat).Tw)
                    Else
                        'Trapezoidal
                        MyW1(nLST).Diaphragm(mat).Tw = MyW1(nLST).Diaphragm(mat).Bf
                    End If
                    MyW1(nLST).Diaphragm(mat).Update_Section_PropertiesWall(MyW1(nLST).W, MyW1(nLST).S, True, P3.GeneralInfo)
                    ' The boxes always show section 0, even while other sections are being updated
                    ' in the loop.
                    TXT_Bf.Text = CStr(MyW1(nLST).Diaphragm(0).Bf)
                    TXT_Bw.Text = CStr(MyW1(nLST).Diaphragm(0).Tw)
                    TXT_Afix.Text = CStr(MyW1(nLST).Diaphragm(0).A)
                    TXT_Ixx.Text = CStr(MyW1(nLST).Diaphragm(0).Ixx)
                End If
            Next

        End If
        ' All three spacing boxes are refreshed after every branch, so they show any values that
        ' were capped or followed S.
        TXT_Sact.Text = CStr(MyW1(nLST).Sact)
        TXT_Spas.Text = CStr(MyW1(nLST).Spass)
        TXT_Swater.Text = CStr(MyW1(nLST).Swater)
        If RB_Custom.Checked Then
            'Code for customized I section
            'update the distances t
            Try
                For mat = 0 To MyW1(nLST).UserBeams.GetUpperBound(0)
                    chact = ((12 * MyW1(nLST).UserBeams(mat).I * P3.GeneralInfo.ConvDX ^ 4 / MyW1(nLST).S) ^ (1 / 3))
                    MyW1(nLST).UserBeams(mat).t = Math.Round(chact, 3)
                Next
            Catch ex As Exception

            End Try
            UpdateMyWallForm(MyW1(nLST), P3)
        End If
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Only the positive-number check and the numeric conversion can reject this entry; no upper
    ''' bound is applied to the wall spacing.
    ''' </summary>
    Private Sub TXT_Swall_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Swall.Validating
        Try
            ValidatePositiveNumber(sender.text)
            Dim valinfo As Double = CDbl(sender.Text)
            Dim valmax As Double = CDbl(TXT_Swall.Text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(DirectCast(sender, System.Windows.Forms.Control), ex.Message)
        End Try
    End Sub
#End Region

#Region "Section reinforcement Events Shear"
    Private Sub TXT_RVsH_Validated(sender As Object, e As System.EventArgs) Handles TXT_RV_sH.Validated
        ErrorProvider1.SetError(DirectCast(sender, System.Windows.Forms.Control), "")
        Dim newValue As String = CStr(sender.text)
        Dim mat As Integer
        mat = 0
        ' Only diaphragm section 0 receives the horizontal value. CDbl throws on text that is not
        ' numeric.
        MyW1(nLST).Diaphragm(mat).Sh = CDbl(sender.Text)
        Me.Invalidate()

    End Sub
    Private Sub TXT_RVsV_Validated(sender As Object, e As System.EventArgs) Handles TXT_RV_sV.Validated
        ErrorProvider1.SetError(DirectCast(sender, System.Windows.Forms.Control), "")
        Dim newValue As String = CStr(sender.text)
        Dim mat As Integer
        mat = 0
        ' The vertical value is stored on section 0 in the same way as the horizontal one.
        MyW1(nLST).Diaphragm(mat).Sv = CDbl(sender.Text)
        Me.Invalidate()
    End Sub
#End Region

End Class
End Namespace
