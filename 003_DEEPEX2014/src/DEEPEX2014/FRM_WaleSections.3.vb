' Keeps the selected wale's section properties in step with the form's edit controls. Each control
' has a Validating handler that calls ValidatePositiveNumber and blocks focus change with an
' ErrorProvider message if that throws. WinForms raises Validated only when Validating was not
' cancelled, so each matching Validated handler can clear the error and store the text into WS at
' LST_Wales.SelectedIndex. For Type 0 sections, some handlers also derive area, inertia and
' forces, and write the results back into other boxes. Each Validated handler ends with Invalidate
' so the form repaints from the updated WS entry.
Imports System.ComponentModel

Namespace DEEPEX2014
Partial Public Class FRM_WaleSections
    Inherits System.Windows.Forms.Form

#Region "User Interface Events"

    ''' <summary>
    ''' Stores the accepted text as the BM area of the wale currently selected in LST_Wales; the
    ''' other BM handlers below follow the same clear-error, index, assign, repaint sequence.
    ''' </summary>
    Private Sub TXT_Asp_Validated(sender As Object, e As EventArgs) Handles TXT_Asp.Validated
        Me.ErrorProvider1.SetError(sender, "")
        ' sender is typed Object, so .text and .Text are late-bound and resolved at run time,
        ' which the language only allows with Option Strict Off.
        Dim text As String = sender.text
        Dim n As Integer
        ' The list selection is the only link between the text boxes and WS, so a wale must be
        ' selected before editing; SelectedIndex is -1 when nothing is selected.
        n = Me.LST_Wales.SelectedIndex
        ' The string is converted implicitly to the field's type; because Validating has already
        ' passed, the text is expected to parse as a positive number.
        WS(n).BM.A = sender.Text
        Try

        Catch
        End Try
        ' Repaints the whole form so any drawing based on WS reflects the new value.
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Runs before Validated; if ValidatePositiveNumber throws, cancelling keeps focus in the box
    ''' and shows the exception message beside it until a later Validated clears it.
    ''' </summary>
    Private Sub TXT_Asp_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Asp.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_Bfsp_Validated(sender As Object, e As EventArgs) Handles TXT_Bfsp.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text
        Dim n As Integer
        n = Me.LST_Wales.SelectedIndex
        WS(n).BM.bf = sender.Text
        Me.Invalidate()
    End Sub

    Private Sub TXT_BFsp_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Bfsp.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_Dsp_Validated(sender As Object, e As EventArgs) Handles TXT_Dsp.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text
        Dim n As Integer
        n = Me.LST_Wales.SelectedIndex
        WS(n).BM.D = sender.Text
        Me.Invalidate()
    End Sub

    Private Sub TXT_Dsp_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Dsp.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' FySteel is stored on the wale entry itself, not under BM, even though it is edited alongside
    ''' the BM values.
    ''' </summary>
    Private Sub CBX_FySteel_Validated(sender As Object, e As EventArgs) Handles CBX_FySteel.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text
        Dim n As Integer
        n = Me.LST_Wales.SelectedIndex
        WS(n).FySteel = sender.Text
        Try

        Catch
        End Try
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The combo box is held to the same positive-number check as the text boxes, so a typed or
    ''' chosen value that fails it cannot be committed.
    ''' </summary>
    Private Sub CBX_FySTeel_Validating(sender As Object, e As CancelEventArgs) Handles CBX_FySteel.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_IxxSP_Validated(sender As Object, e As EventArgs) Handles TXT_IxxSP.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text
        Dim n As Integer
        n = Me.LST_Wales.SelectedIndex
        WS(n).BM.Ixx = sender.Text

        Me.Invalidate()
    End Sub

    Private Sub TXT_IxxSP_Validating(sender As Object, e As CancelEventArgs) Handles TXT_IxxSP.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_IyySP_Validated(sender As Object, e As EventArgs) Handles TXT_IyySP.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text
        Dim n As Integer
        n = Me.LST_Wales.SelectedIndex
        WS(n).BM.Iyy = sender.Text
        Me.Invalidate()
    End Sub

    Private Sub TXT_IyySP_Validating(sender As Object, e As CancelEventArgs) Handles TXT_IyySP.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_kSP_Validated(sender As Object, e As EventArgs) Handles TXT_kSP.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text
        Dim n As Integer
        n = Me.LST_Wales.SelectedIndex
        WS(n).BM.k = sender.Text
        Me.Invalidate()
    End Sub

    Private Sub TXT_kSP_Validating(sender As Object, e As CancelEventArgs) Handles TXT_kSP.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_SxxSP_Validated(sender As Object, e As EventArgs) Handles TXT_SxxSP.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text
        Dim n As Integer
        n = Me.LST_Wales.SelectedIndex
        WS(n).BM.Sxx = sender.Text
        Me.Invalidate()
    End Sub

    Private Sub TXT_SxxSP_Validating(sender As Object, e As CancelEventArgs) Handles TXT_SxxSP.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_SyySP_Validated(sender As Object, e As EventArgs) Handles TXT_SyySP.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text
        Dim n As Integer
        n = Me.LST_Wales.SelectedIndex
        WS(n).BM.Syy = sender.Text
        Me.Invalidate()
    End Sub

    Private Sub TXT_SyySP_Validating(sender As Object, e As CancelEventArgs) Handles TXT_SyySP.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_tfSP_Validated(sender As Object, e As EventArgs) Handles TXT_tfSP.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text
        Dim n As Integer

        n = Me.LST_Wales.SelectedIndex

        WS(n).BM.tf = sender.Text

        Me.Invalidate()
    End Sub

    Private Sub TXT_tfSP_Validating(sender As Object, e As CancelEventArgs) Handles TXT_tfSP.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_tWSP_Validated(sender As Object, e As EventArgs) Handles TXT_TwSP.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text

        Dim n As Integer

        n = Me.LST_Wales.SelectedIndex
        WS(n).BM.tw = sender.Text

        Me.Invalidate()
    End Sub

    Private Sub TXT_tWSP_Validating(sender As Object, e As CancelEventArgs) Handles TXT_TwSP.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores a directly typed SL area and recomputes both forces from it, regardless of SL.Type.
    ''' </summary>
    Private Sub TXT_Afix_Validated(sender As Object, e As EventArgs) Handles TXT_Afix.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text

        Dim n As Integer

        n = Me.LST_Wales.SelectedIndex
        ' Setting TXT_Afix.Text from the Bf or D handlers does not raise this event, so those
        ' handlers recompute Fmax and Fall themselves for Type 0.
        WS(n).SL.A = sender.Text
        ' Any exception in the force calculation is swallowed, leaving Fmax and Fall at their
        ' previous values while A keeps the new one.
        Try
            ' Math.Round defaults to rounding half to even, so with Fc = 30 and A = 2000, Fmax =
            ' 51000 and Fall = 30000, while an exact 2.5 would round to 2.
            WS(n).SL.Fmax = Math.Round(0.85 * WS(n).SL.Fc * WS(n).SL.A)
            WS(n).SL.Fall = Math.Round(0.5 * WS(n).SL.Fc * WS(n).SL.A)
        Catch ex As Exception

        End Try
        Me.Invalidate()
    End Sub

    Private Sub TXT_Afix_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Afix.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only the first entry of RSbot is edited from this form; any other entries are left as they
    ''' are.
    ''' </summary>
    Private Sub TXT_AsBot_Validated(sender As Object, e As EventArgs) Handles TXT_AsBot.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text

        Dim n As Integer

        n = Me.LST_Wales.SelectedIndex
        WS(n).SL.RSbot(0).Ast = sender.Text
        Me.Invalidate()
    End Sub

    Private Sub TXT_Asbot_Validating(sender As Object, e As CancelEventArgs) Handles TXT_AsBot.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' As with the bottom steel, only element 0 of RStop receives the typed value.
    ''' </summary>
    Private Sub TXT_AsTop_Validated(sender As Object, e As EventArgs) Handles TXT_AsTop.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text

        Dim n As Integer

        n = Me.LST_Wales.SelectedIndex
        WS(n).SL.RStop(0).Ast = sender.Text
        Try

        Catch
        End Try
        Me.Invalidate()
    End Sub

    Private Sub TXT_AsTop_Validating(sender As Object, e As CancelEventArgs) Handles TXT_AsTop.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Changing the width of a Type 0 section updates the whole rectangle: area, second moment of
    ''' area and both forces.
    ''' </summary>
    Private Sub TXT_Bf_Validated(sender As Object, e As EventArgs) Handles TXT_Bf.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text
        Dim n As Integer

        n = Me.LST_Wales.SelectedIndex
        WS(n).SL.Bf = sender.Text
        If WS(n).SL.Type = 0 Then
            ' With Bf = 300 and H = 600, A = 180000 and Ixx = 300 × 600³ / 12 = 5.4e9.
            WS(n).SL.A = WS(n).SL.Bf * WS(n).SL.H
            WS(n).SL.Ixx = WS(n).SL.Bf * (WS(n).SL.H) ^ 3 / 12
            WS(n).SL.Fmax = Math.Round(0.85 * WS(n).SL.Fc * WS(n).SL.A)
            WS(n).SL.Fall = Math.Round(0.5 * WS(n).SL.Fc * WS(n).SL.A)
            ' Writing Text in code does not raise Validated on these boxes, so the derived A and
            ' Ixx do not pass through their own handlers again.
            TXT_Afix.Text = WS(n).SL.A
            TXT_Ixx.Text = WS(n).SL.Ixx
        End If

        ' Refreshes the tf box for every section type, not only Type 0.
        TXT_tf.Text = WS(n).SL.Tf

        Me.Invalidate()
    End Sub

    Private Sub TXT_Bf_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Bf.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The value from TXT_Bw is stored as SL.Tw, and the tf box is then refreshed from SL.Tf.
    ''' </summary>
    Private Sub TXT_Bw_Validated(sender As Object, e As EventArgs) Handles TXT_Bw.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text
        Dim n As Integer

        n = Me.LST_Wales.SelectedIndex
        WS(n).SL.Tw = sender.Text

        TXT_tf.Text = WS(n).SL.Tf

        Me.Invalidate()
    End Sub

    Private Sub TXT_Bw_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Bw.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Cbot and Ctop each write element 0 of their reinforcement list but share one Validating
    ''' handler below.
    ''' </summary>
    Private Sub TXT_Cbot_Validated(sender As Object, e As EventArgs) Handles TXT_Cbot.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim n As Integer
        n = Me.LST_Wales.SelectedIndex
        WS(n).SL.RSbot(0).C = sender.Text
        Me.Invalidate()
    End Sub

    Private Sub TXT_Ctop_Validated(sender As Object, e As EventArgs) Handles TXT_Ctop.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim n As Integer
        n = Me.LST_Wales.SelectedIndex
        WS(n).SL.RStop(0).C = sender.Text
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Handles both cover boxes, using the sender to decide which control receives the error.
    ''' </summary>
    Private Sub TXT_CtopBot_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Cbot.Validating, TXT_Ctop.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the Bf handler with the depth as the changing input; unlike that handler, it leaves
    ''' TXT_tf untouched.
    ''' </summary>
    Private Sub TXT_D_Validated(sender As Object, e As EventArgs) Handles TXT_D.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text
        Dim n As Integer

        n = Me.LST_Wales.SelectedIndex
        ' The D box feeds SL.H, the height used by the Type 0 area and inertia formulas.
        WS(n).SL.H = sender.Text
        If WS(n).SL.Type = 0 Then
            WS(n).SL.A = WS(n).SL.Bf * WS(n).SL.H
            WS(n).SL.Ixx = WS(n).SL.Bf * (WS(n).SL.H) ^ 3 / 12
            WS(n).SL.Fmax = Math.Round(0.85 * WS(n).SL.Fc * WS(n).SL.A)
            WS(n).SL.Fall = Math.Round(0.5 * WS(n).SL.Fc * WS(n).SL.A)
            TXT_Afix.Text = WS(n).SL.A
            TXT_Ixx.Text = WS(n).SL.Ixx

        End If

        Me.Invalidate()
    End Sub

    Private Sub TXT_D_Validating(sender As Object, e As CancelEventArgs) Handles TXT_D.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A typed Ixx overrides the value derived from Bf and H until the next Bf or D edit on a Type
    ''' 0 section recomputes it.
    ''' </summary>
    Private Sub TXT_Ixx_Validated(sender As Object, e As EventArgs) Handles TXT_Ixx.Validated

        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text

        Dim n As Integer

        n = Me.LST_Wales.SelectedIndex
        WS(n).SL.Ixx = sender.Text

        Me.Invalidate()
    End Sub

    Private Sub TXT_Ixx_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Ixx.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores Tf, then makes Tf, Tw and H consistent for the section type before showing H again.
    ''' </summary>
    Private Sub TXT_tf_Validated(sender As Object, e As EventArgs) Handles TXT_tf.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text

        Dim n As Integer
        n = Me.LST_Wales.SelectedIndex
        WS(n).SL.Tf = sender.Text
        ' For Type 0, the typed Tf is discarded: Tf is forced to equal H and Tw becomes 0.
        If WS(n).SL.Type = 0 Then
            WS(n).SL.Tf = WS(n).SL.H
            WS(n).SL.Tw = 0
        End If
        If WS(n).SL.Type = 1 Then
            ' If the entered Tf exceeds the current height, H is raised to match, so Tw can never
            ' go negative.
            If WS(n).SL.H < WS(n).SL.Tf Then
                WS(n).SL.H = WS(n).SL.Tf
                WS(n).SL.Tw = 0
            End If
            ' With H = 600 and Tf = 150, Tw = 450; with H = 100 and Tf = 150, H becomes 150 and Tw
            ' = 0.
            WS(n).SL.Tw = WS(n).SL.H - WS(n).SL.Tf
        End If
        ' Shows H in the D box, since the Type 1 branch may have raised it.
        TXT_D.Text = WS(n).SL.H
        Me.Invalidate()
    End Sub

    Private Sub TXT_tf_Validating(sender As Object, e As CancelEventArgs) Handles TXT_tf.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

#End Region
End Class
End Namespace
