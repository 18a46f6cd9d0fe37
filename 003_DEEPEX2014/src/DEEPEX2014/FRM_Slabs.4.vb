' Event handlers for a slab-editing form that keep the slab record MySL1(i) in step with the text
' boxes, where i is the row selected in LST_Slabs. Each Validating handler checks the entry, and
' on failure cancels the focus change and shows the message through ErrorProvider1. The matching
' Validated handler runs only when Validating was not cancelled. It clears that error, writes the
' text into the record, derives dependent fields and refreshes the boxes that show them. Most
' geometry, material and rebar handlers end by calling Calc_SlabCapacities on the record and
' swallow any exception it raises, so an accepted entry is never rolled back.
Namespace DEEPEX2014
Partial Public Class FRM_Slabs
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stores the new depth H and rebuilds the section by slab type. For Type 0 the flange takes
    ''' the whole depth, with area A = Bf·H and Ixx = Bf·H³/12. For example, Bf = 1000 and H = 200
    ''' give A = 200000 and Ixx = 666666666.67. For Type 1 only Tf and Tw are adjusted, and the A
    ''' and Ixx already held are redisplayed.
    ''' </summary>
    Private Sub TXT_D_Validated(sender As Object, e As EventArgs) Handles TXT_D.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myValue As String = sender.text
        Dim nslabs As Integer
        nslabs = Me.LST_Slabs.SelectedIndex
        ' The text is converted implicitly to the numeric field, so it relies on TXT_D_Validating
        ' having accepted it.
        MySL1(nslabs).H = sender.Text 'in mm
        If MySL1(nslabs).Type = 0 Then
            MySL1(nslabs).Tf = MySL1(nslabs).H
            MySL1(nslabs).Tw = 0
            MySL1(nslabs).A = Math.Round(MySL1(nslabs).Bf * MySL1(nslabs).H, 2) 'in mm2
            MySL1(nslabs).Ixx = Math.Round(MySL1(nslabs).Bf * Math.Pow(MySL1(nslabs).H, 3) / 12, 2)
            Me.TXT_Afix.Text = MySL1(nslabs).A
            ' Weight per length is the area times ConvDX squared times the unit weight g of the
            ' concrete material chosen by ConcMatIndex, then rounded to 3 decimals.
            MySL1(nslabs).W = MySL1(nslabs).A * Project3D.GeneralInfo.ConvDX ^ 2 * Project3D.Concrete(MySL1(nslabs).ConcMatIndex).g 'in KN/m
            MySL1(nslabs).W = Math.Round(MySL1(nslabs).W, 3)
            Me.TXT_Wload.Text = MySL1(nslabs).W
        End If
        If MySL1(nslabs).Type = 1 Then
            ' The single-line If runs both statements when it fires: a depth smaller than the
            ' flange pulls Tf down to H. Tw is overwritten on the next step anyway, so H = 150
            ' with Tf = 200 ends with Tf = 150 and Tw = 0.
            If MySL1(nslabs).H < MySL1(nslabs).Tf Then MySL1(nslabs).Tf = MySL1(nslabs).H : MySL1(nslabs).Tw = 0

            ' Web depth is whatever the flange leaves, e.g. H = 300 and Tf = 120 give Tw = 180.
            MySL1(nslabs).Tw = MySL1(nslabs).H - MySL1(nslabs).Tf

        End If
        Me.TXT_tf.Text = MySL1(nslabs).Tf
        Me.TXT_Ixx.Text = MySL1(nslabs).Ixx
        Me.TXT_Afix.Text = MySL1(nslabs).A
        Try : Calc_SlabCapacities(MySL1(nslabs), nslabs) : Catch ex As Exception : End Try
    End Sub
    ''' <summary>
    ''' Cancelling keeps focus in TXT_D until ValidatePositiveNumber accepts the text, which keeps
    ''' the Validated handler from storing a rejected value.
    ''' </summary>
    Private Sub TXT_D_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_D.Validating

        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores Fc and derives the modulus E from it through ConcreteE, then recalculates capacities.
    ''' </summary>
    Private Sub TXT_Fc_Validated(sender As Object, e As EventArgs) Handles CBX_Fc.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myValue As String = sender.text
        Dim nslabs As Integer
        nslabs = Me.LST_Slabs.SelectedIndex
        MySL1(nslabs).Fc = sender.Text
        MySL1(nslabs).E = ConcreteE(MySL1(nslabs).Fc) 'in EU
        ' For UnitSystem 1, E is rounded to a whole number. Other systems below 2 keep the
        ' unrounded value from the step above.
        If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then
            MySL1(nslabs).E = Math.Round(ConcreteE(MySL1(nslabs).Fc), 0)
        End If
        If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2 Then
            ' For UnitSystem 2 and above, Fc is scaled by 0.145 before ConcreteE and the result is
            ' divided by 0.145, so E comes back in the same scale as Fc.
            MySL1(nslabs).E = Math.Round(ConcreteE(MySL1(nslabs).Fc * 0.145) / 0.145, 0)
        End If
        Try
            Me.TXT_E.Text = MySL1(nslabs).E
            Calc_SlabCapacities(MySL1(nslabs), nslabs)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' ValidatePositiveNumber signals a bad entry by throwing, and the message it carries is shown
    ''' beside the combo box.
    ''' </summary>
    Private Sub TXT_Fc_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CBX_Fc.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the yield value typed or chosen in CBX_fy and recomputes capacities. It does not
    ''' check the combo box's list.
    ''' </summary>
    Private Sub TXT_Fy_Validated(sender As Object, e As EventArgs) Handles CBX_fy.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myValue As String = sender.text
        Dim nslabs As Integer
        nslabs = Me.LST_Slabs.SelectedIndex
        MySL1(nslabs).Fy = sender.Text 'in EU
        Try
            Calc_SlabCapacities(MySL1(nslabs), nslabs)
        Catch ex As Exception
        End Try

    End Sub
    Private Sub TXT_Fy_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CBX_fy.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Keeps Fall no greater than Fmax by raising Fmax when needed. For example, Fall = 25 with
    ''' Fmax = 20 lifts Fmax to 25 and updates TXT_Fmax. This is the reverse of the Fmax handler,
    ''' which lowers Fall instead.
    ''' </summary>
    Private Sub TXT_Fall_Validated(sender As Object, e As EventArgs) Handles TXT_Fall.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myValue As String = sender.text
        Dim nslabs As Integer
        nslabs = Me.LST_Slabs.SelectedIndex
        MySL1(nslabs).Fall = sender.Text
        Try
            If MySL1(nslabs).Fall > MySL1(nslabs).Fmax Then
                MySL1(nslabs).Fmax = MySL1(nslabs).Fall
                Me.TXT_Fmax.Text = MySL1(nslabs).Fmax
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TXT_Fall_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Fall.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Fmax_Validated(sender As Object, e As EventArgs) Handles TXT_Fmax.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myValue As String = sender.text
        Dim nslabs As Integer
        nslabs = Me.LST_Slabs.SelectedIndex
        MySL1(nslabs).Fmax = sender.Text
        Try
            ' Lowering Fmax below Fall cuts Fall to 67% of its old value, rounded to 2 decimals,
            ' but never above Fmax.
            ' For example, Fall = 20 and Fmax = 15 give Fall = 13.4.
            If MySL1(nslabs).Fall > MySL1(nslabs).Fmax Then
                MySL1(nslabs).Fall = Math.Min(Math.Round(MySL1(nslabs).Fall * 0.67, 2), MySL1(nslabs).Fmax)
                Me.TXT_Fall.Text = MySL1(nslabs).Fall
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TXT_Fmax_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Fmax.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Lets the user override E directly. No capacity recalculation follows, and a later change of
    ''' Fc replaces this value.
    ''' </summary>
    Private Sub TXT_E_Validated(sender As Object, e As EventArgs) Handles TXT_E.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myValue As String = sender.text
        Dim nslabs As Integer
        nslabs = Me.LST_Slabs.SelectedIndex
        MySL1(nslabs).E = sender.Text
    End Sub
    Private Sub TXT_E_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_E.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Direct override of Ixx. For a Type 0 slab the next depth change recomputes it from Bf and H.
    ''' </summary>
    Private Sub TXT_Ixx_Validated(sender As Object, e As EventArgs) Handles TXT_Ixx.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myValue As String = sender.text
        Dim nslabs As Integer
        nslabs = Me.LST_Slabs.SelectedIndex
        MySL1(nslabs).Ixx = sender.Text
    End Sub
    Private Sub TXT_Ixx_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Ixx.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the flange thickness and reconciles it with depth H. For Type 0 the typed value is
    ''' discarded and Tf is reset to H. For Type 1 a flange thicker than the slab raises H to match,
    ''' the opposite of the depth handler, which lowers Tf. TXT_D is then refreshed.
    ''' </summary>
    Private Sub TXT_tf_Validated(sender As Object, e As EventArgs) Handles TXT_tf.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myValue As String = sender.text
        Dim nslabs As Integer
        nslabs = Me.LST_Slabs.SelectedIndex
        MySL1(nslabs).Tf = sender.Text 'in mm
        If MySL1(nslabs).Type = 0 Then
            MySL1(nslabs).Tf = MySL1(nslabs).H
            MySL1(nslabs).Tw = 0
        End If
        If MySL1(nslabs).Type = 1 Then
            If MySL1(nslabs).H < MySL1(nslabs).Tf Then
                MySL1(nslabs).H = MySL1(nslabs).Tf
                MySL1(nslabs).Tw = 0
            End If
            ' For Type 1, H = 250 and Tf = 100 give Tw = 150. Had Tf been 300, H would first
            ' become 300 and Tw would be 0.
            MySL1(nslabs).Tw = MySL1(nslabs).H - MySL1(nslabs).Tf
        End If
        Me.TXT_D.Text = MySL1(nslabs).H 'in mm
        Try : Calc_SlabCapacities(MySL1(nslabs), nslabs) : Catch ex As Exception : End Try

    End Sub
    Private Sub TXT_tf_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_tf.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Stores Mmax only; nothing else is derived from it here.
    ''' </summary>
    Private Sub TXT_Mmax_Validated(sender As Object, e As EventArgs) Handles TXT_Mmax.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myValue As String = sender.text
        Dim nslabs As Integer
        nslabs = Me.LST_Slabs.SelectedIndex
        MySL1(nslabs).Mmax = sender.Text
    End Sub
    Private Sub TXT_Mmax_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Mmax.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Int keeps the whole part of the bar count, so 3.7 becomes 3. Steel area is count times the
    ''' single-bar area of the chosen rebar, rounded to 3 decimals. For example, 5 bars of 201.062
    ''' give 1005.31.
    ''' </summary>
    Private Sub TXT_NRBot_Validated(sender As Object, e As EventArgs) Handles TXT_NRbot.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myValue As String = sender.text
        Dim nslabs As Integer
        nslabs = Me.LST_Slabs.SelectedIndex
        MySL1(nslabs).RSbot(0).N = Int(sender.Text)
        Try
            ' Inside a Try so that a slab with no rebar chosen in RSbot(0).R leaves TXT_AsBot
            ' unchanged instead of aborting the handler.
            MySL1(nslabs).RSbot(0).Ast = Math.Round(MySL1(nslabs).RSbot(0).N * MySL1(nslabs).RSbot(0).R.Ast, 3)
            Me.TXT_AsBot.Text = MySL1(nslabs).RSbot(0).Ast
        Catch ex As Exception
        End Try
        Try
            Calc_SlabCapacities(MySL1(nslabs), nslabs)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TXT_NRbot_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_NRbot.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Top-layer counterpart of the bottom-bar count handler, working on RStop(0) and TXT_AsTop.
    ''' </summary>
    Private Sub TXT_NRTop_Validated(sender As Object, e As EventArgs) Handles TXT_NRtop.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myValue As String = sender.text
        Dim nslabs As Integer
        nslabs = Me.LST_Slabs.SelectedIndex
        MySL1(nslabs).RStop(0).N = Int(sender.Text)
        Try
            MySL1(nslabs).RStop(0).Ast = Math.Round(MySL1(nslabs).RStop(0).N * MySL1(nslabs).RStop(0).R.Ast, 3)
            Me.TXT_AsTop.Text = MySL1(nslabs).RStop(0).Ast
        Catch ex As Exception
        End Try
        Try
            Calc_SlabCapacities(MySL1(nslabs), nslabs)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TXT_NRTop_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_NRtop.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the rebar named in the combo box in Rebars. It recomputes the layer area with the
    ''' bar count already stored, so changing the bar size keeps the count.
    ''' </summary>
    Private Sub CBX_RBot_Validated(sender As Object, e As EventArgs) Handles CBX_Rbot.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myValue As String = sender.text
        Dim nslabs As Integer
        nslabs = Me.LST_Slabs.SelectedIndex
        Try
            MySL1(nslabs).RSbot(0).R = RebarFrom(Rebars, myValue)
            MySL1(nslabs).RSbot(0).Ast = Math.Round(MySL1(nslabs).RSbot(0).N * MySL1(nslabs).RSbot(0).R.Ast, 3)
            Me.TXT_AsBot.Text = MySL1(nslabs).RSbot(0).Ast
        Catch ex As Exception
        End Try
        Try
            Calc_SlabCapacities(MySL1(nslabs), nslabs)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Accepts the text only if it matches one of the combo box items, ignoring case. A match
    ''' leaves the handler early. Otherwise the thrown exception is caught just below to cancel the
    ''' focus change and show the message.
    ''' </summary>
    Private Sub CBX_Rbot_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CBX_Rbot.Validating
        Try
            Dim i, nmax As Integer
            Dim myText, aux As String

            myText = sender.Text

            nmax = CBX_Rbot.Items.Count() - 1
            For i = 0 To nmax
                aux = CBX_Rbot.Items.Item(i)
                If (StrComp(myText, aux, vbTextCompare)) = 0 Then
                    Exit Sub
                End If
            Next
            myText = "Rebar Designation is not available." & vbCrLf
            myText = myText & "Enter Appropriate Rebar Designation."
            Throw New Exception(myText)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same lookup as the bottom-bar handler, applied to the top layer RStop(0).
    ''' </summary>
    Private Sub CBX_RTop_Validated(sender As Object, e As EventArgs) Handles CBX_Rtop.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myValue As String = sender.text
        Dim nslabs As Integer
        nslabs = Me.LST_Slabs.SelectedIndex
        Try
            MySL1(nslabs).RStop(0).R = RebarFrom(Rebars, myValue)
            MySL1(nslabs).RStop(0).Ast = Math.Round(MySL1(nslabs).RStop(0).N * MySL1(nslabs).RStop(0).R.Ast, 3)
            Me.TXT_AsTop.Text = MySL1(nslabs).RStop(0).Ast
        Catch ex As Exception
        End Try
        Try
            Calc_SlabCapacities(MySL1(nslabs), nslabs)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same item check as CBX_Rbot_Validating, run against the items of CBX_Rtop.
    ''' </summary>
    Private Sub CBX_RTop_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CBX_Rtop.Validating
        Try
            Dim i, nmax As Integer
            Dim myText, aux As String

            myText = sender.Text

            nmax = CBX_Rtop.Items.Count() - 1
            For i = 0 To nmax
                aux = CBX_Rtop.Items.Item(i)
                If (StrComp(myText, aux, vbTextCompare)) = 0 Then
                    Exit Sub
                End If
            Next
            myText = "Rebar Designation is not available." & vbCrLf
            myText = myText & "Enter Appropriate Rebar Designation."
            Throw New Exception(myText)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a colour picker pre-set to the button's current colour. It then copies the dialog
    ''' colour to the button and to the selected slab's MyColor, so both always hold the same
    ''' colour.
    ''' </summary>
    Private Sub BTN_FreeColor_Click(sender As Object, e As EventArgs) Handles BTN_FreeColor.Click

        Dim MyFrmBrush As New ColorDialog()
        Dim nSl As Integer
        nSl = LST_Slabs.SelectedIndex

        ' Disables the custom-colour section of the dialog.
        MyFrmBrush.AllowFullOpen = False
        MyFrmBrush.ShowHelp = True
        MyFrmBrush.Color = BTN_FreeColor.BackColor
        MyFrmBrush.ShowDialog()
        BTN_FreeColor.BackColor = MyFrmBrush.Color
        MySL1(nSl).MyColor = BTN_FreeColor.BackColor

    End Sub

    ''' <summary>
    ''' Handles a pick from the CBX_Fc list, as distinct from typed text. When the text matches no
    ''' item the index is -1, so Fc and E are left alone but capacities are still recalculated.
    ''' </summary>
    Private Sub CBX_Fc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Fc.SelectedIndexChanged
        Dim nSl As Integer
        Dim Fc As Double
        Dim myIndex As Integer

        nSl = LST_Slabs.SelectedIndex
        myIndex = CBX_Fc.SelectedIndex

        If myIndex >= 0 Then

            ' Uses the same unit-system rounding as TXT_Fc_Validated. When UnitSystem is below 1,
            ' neither branch runs and Fc is not stored here.
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then
                Try
                    Fc = CBX_Fc.SelectedItem
                    MySL1(nSl).Fc = Fc
                    MySL1(nSl).E = Math.Round(ConcreteE(MySL1(nSl).Fc), 0)
                    TXT_E.Text = MySL1(nSl).E
                Catch ex As Exception
                End Try
            End If
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2 Then
                Try
                    Fc = CBX_Fc.SelectedItem
                    MySL1(nSl).Fc = Fc
                    MySL1(nSl).E = Math.Round(ConcreteE(MySL1(nSl).Fc * 0.145) / 0.145, 0)
                    TXT_E.Text = MySL1(nSl).E
                Catch ex As Exception
                End Try
            End If
        End If
        Try
            Calc_SlabCapacities(MySL1(nSl), nSl)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Stores Fy only when an item is actually selected. Capacities are recalculated in every case,
    ''' using whatever Fy the record already holds.
    ''' </summary>
    Private Sub CBX_fy_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_fy.SelectedIndexChanged
        Dim nSl As Integer
        Dim myIndex As Integer

        nSl = LST_Slabs.SelectedIndex
        myIndex = CBX_fy.SelectedIndex

        If myIndex >= 0 Then
            MySL1(nSl).Fy = sender.Text

        End If
        Try
            Calc_SlabCapacities(MySL1(nSl), nSl)
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
