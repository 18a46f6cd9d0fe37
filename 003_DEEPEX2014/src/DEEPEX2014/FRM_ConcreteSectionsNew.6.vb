' Event handlers for a form that edits concrete sections. Each input control checks its text in a
' Validating handler and writes the parsed value into the MyC1 record at the index selected in
' LST_ConcreteSections. The matching Validated handler clears the ErrorProvider1 marker and calls
' ResetDetailedSection so the detailed section is rebuilt before redrawing. When a check fails,
' the handler sets e.Cancel and shows the exception message beside the control, so focus stays
' there until the input is valid. Selecting a list entry loads that section into the form and
' recomputes the drawing scale.
Imports System.ComponentModel
Namespace DEEPEX2014


Partial Public Class FRM_ConcreteSectionsNew
    Inherits System.Windows.Forms.Form
#Region " EVENTS Handles"
    ''' <summary>
    ''' Empty text is replaced by "0" and accepted at once. Any other text that IsNumeric rejects
    ''' throws, and every caller turns the throw into a cancelled validation with the message shown.
    ''' sender is typed Object, so .Text is resolved late, at run time.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then sender.Text = "0" : Exit Sub
        Dim MyText As String
        MyText = sender.Text
        Dim Res As Boolean = IsNumeric(MyText)
        If Res = False Then Throw New Exception("Enter a numeric value")
    End Sub
    Private Sub TXT_Theta_Validated(sender As Object, e As EventArgs) Handles TXT_Theta.Validated
        ErrorProvider1.SetError(sender, "")
        ResetDetailedSection(LST_ConcreteSections.SelectedIndex)
    End Sub

    Private Sub TXT_Theta_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Theta.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            Dim v = CDbl(TXT_Theta.Text)

            ' The angle is taken in degrees and turned into its cotangent. For example, 45 gives
            ' tan 1 and cot 1, while 30 gives about 1.732. An input of 0 divides by a zero
            ' tangent, which yields Double infinity rather than an exception.
            Dim cot_v = 1 / Math.Tan(v * Math.PI / 180)
            Lbl_cot_theta.Text = "= " & CStr(Math.Round(cot_v, 3))

            ' Both values are rounded to 3 decimals before comparing. The limit comes from the
            ' concrete code of DesignSections(0), not from the selected section. Going over the
            ' limit only shows a warning: the angle is still stored and validation is not
            ' cancelled.
            If Math.Round(cot_v, 3) > Math.Round(ConcreteCodes(Project3D.DesignSections(0).ConcCodeIndex).cot_th, 3) Then
                MsgBox(lstr(99) & vbCrLf & " Value= " & CStr(Math.Round(cot_v, 3)) & "> max: " & CStr(Math.Round(ConcreteCodes(Project3D.DesignSections(0).ConcCodeIndex).cot_th, 3)), 0, lstr(20))
            End If

            MyC1(LST_ConcreteSections.SelectedIndex).Theta = v

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        Try
            ErrorProvider1.SetError(sender, "")
            ' The record name and the list entry text are updated together so the list matches the
            ' data. Any exception here is swallowed.
            MyC1(LST_ConcreteSections.SelectedIndex).Name = sender.Text
            LST_ConcreteSections.Items(LST_ConcreteSections.SelectedIndex) = sender.Text

            Exit Sub
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' This one handler serves both TXT_Din and TXT_D, because each needs only a reset after its
    ''' own Validating has stored the value.
    ''' </summary>
    Private Sub TXT_D_Validated(sender As Object, e As EventArgs) Handles TXT_Din.Validated, TXT_D.Validated
        ErrorProvider1.SetError(sender, "")
        ResetDetailedSection(LST_ConcreteSections.SelectedIndex)

    End Sub
    Private Sub TXT_D_Validating(sender As Object, e As CancelEventArgs) Handles TXT_D.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            Dim v = CDbl(TXT_D.Text)

            MyC1(LST_ConcreteSections.SelectedIndex).H = v

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Din_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Din.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            Dim v = CDbl(TXT_Din.Text)

            MyC1(LST_ConcreteSections.SelectedIndex).Dinside = v

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Bw_Validated(sender As Object, e As EventArgs) Handles TXT_Bw.Validated
        ErrorProvider1.SetError(sender, "")
        ResetDetailedSection(LST_ConcreteSections.SelectedIndex)
    End Sub
    Private Sub TXT_Bw_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Bw.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            Dim v = CDbl(TXT_Bw.Text)
            ' For a rectangular section, the width is written to both Bf and Tw, so the flange and
            ' web widths stay equal. Other section types take it as web width only, and TXT_Bf
            ' sets the flange separately.
            If MyC1(LST_ConcreteSections.SelectedIndex).Type = MOD_ConcreteSections.ConcreteSection.Section_Type_Rectangular Then
                MyC1(LST_ConcreteSections.SelectedIndex).Bf = v
                MyC1(LST_ConcreteSections.SelectedIndex).Tw = v
            Else
                MyC1(LST_ConcreteSections.SelectedIndex).Tw = v
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Bf_Validated(sender As Object, e As EventArgs) Handles TXT_Bf.Validated
        ErrorProvider1.SetError(sender, "")
        ResetDetailedSection(LST_ConcreteSections.SelectedIndex)
    End Sub
    Private Sub TXT_BfValidating(sender As Object, e As CancelEventArgs) Handles TXT_Bf.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            Dim v = CDbl(TXT_Bf.Text)
            MyC1(LST_ConcreteSections.SelectedIndex).Bf = v

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_tf_Validated(sender As Object, e As EventArgs) Handles TXT_tf.Validated
        ErrorProvider1.SetError(sender, "")

        ResetDetailedSection(LST_ConcreteSections.SelectedIndex)
    End Sub
    Private Sub TXT_tf_Validating(sender As Object, e As CancelEventArgs) Handles TXT_tf.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            Dim v = CDbl(TXT_tf.Text)
            MyC1(LST_ConcreteSections.SelectedIndex).Tf = v

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_R_Validated(sender As Object, e As EventArgs) Handles TXT_R.Validated
        ErrorProvider1.SetError(sender, "")

        ResetDetailedSection(LST_ConcreteSections.SelectedIndex)
    End Sub
    Private Sub TXT_R_Validating(sender As Object, e As CancelEventArgs) Handles TXT_R.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            Dim v = CDbl(TXT_R.Text)
            ' TXT_R writes the same H field that TXT_D writes.
            MyC1(LST_ConcreteSections.SelectedIndex).H = v

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_C_Validated(sender As Object, e As EventArgs) Handles TXT_C.Validated
        ErrorProvider1.SetError(sender, "")

        ResetDetailedSection(LST_ConcreteSections.SelectedIndex)
    End Sub
    Private Sub TXT_C_Validating(sender As Object, e As CancelEventArgs) Handles TXT_C.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            Dim v = CDbl(TXT_C.Text)
            ' One cover value is copied into the first layer on all four sides, so top, bottom,
            ' left and right always share the same cover after this edit.
            MyC1(LST_ConcreteSections.SelectedIndex).RStop(0).C = v
            MyC1(LST_ConcreteSections.SelectedIndex).RSbot(0).C = v
            MyC1(LST_ConcreteSections.SelectedIndex).RSleft(0).C = v
            MyC1(LST_ConcreteSections.SelectedIndex).RSright(0).C = v
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub LST_ConcreteSections_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_ConcreteSections.SelectedIndexChanged
        Try
            Dim i = LST_ConcreteSections.SelectedIndex
            ' With no selection the index is -1, so the form is not refilled. DetailSec(-1) then
            ' throws, the empty Catch absorbs it, and the invalidations after the Try still run.
            If i >= 0 Then UpdateMyWaleForm(MyC1(i))

            ' The scale is fitted to PIC_Draw1's current height and width, so the drawing of the
            ' newly selected section fits the picture box.
            SCL = DetailSec(i).SetDrawScale(0, 0, PIC_Draw1.Height, PIC_Draw1.Width, LocalInfo)
            Me.Invalidate()

        Catch ex As Exception

        End Try
        Me.Invalidate()
        PIC_Draw1.Invalidate()
    End Sub

#Region "PICTURE SECTION"
    Private Sub RBTN_Rectangular_CheckedChanged(sender As Object, e As EventArgs)
        ' Each section-type option shows its own picture from ImageList1. The circular option uses
        ' image 4 and the G section uses image 3, so the image order is not the same as the button
        ' order.
        PBX_Sections.Image = ImageList1.Images(0)
    End Sub

    Private Sub RBTN_T_Section_CheckedChanged(sender As Object, e As EventArgs)
        PBX_Sections.Image = ImageList1.Images(1)
    End Sub

    Private Sub RBTN_Reversed_T_Section_CheckedChanged(sender As Object, e As EventArgs)
        PBX_Sections.Image = ImageList1.Images(2)
    End Sub

    Private Sub RBTN_Circular_CheckedChanged(sender As Object, e As EventArgs)
        PBX_Sections.Image = ImageList1.Images(4)
    End Sub

    Private Sub RBTN_G_Section_CheckedChanged(sender As Object, e As EventArgs)
        PBX_Sections.Image = ImageList1.Images(3)
    End Sub
#End Region

    Private Sub CBX_ConcMat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ConcMat.SelectedIndexChanged
        ' With On Error Resume Next, a missing selection (index -1) or a material index outside
        ' Project3D.Concrete makes the failing statement be skipped without any message.
        On Error Resume Next
        MyC1(LST_ConcreteSections.SelectedIndex).ConcMatIndex = CBX_ConcMat.SelectedIndex
        ' The displayed strength is read back from the project material the section now points to.
        CBX_Fc.Text = CStr(Project3D.Concrete(MyC1(LST_ConcreteSections.SelectedIndex).ConcMatIndex).Fc)
    End Sub

    Private Sub CBX_RebarMat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_RebarMat.SelectedIndexChanged
        On Error Resume Next
        MyC1(LST_ConcreteSections.SelectedIndex).RebarMatIndex = CBX_RebarMat.SelectedIndex
        ' The same pattern applies to rebar steel: the index is stored first, then the Fb of that
        ' material is shown.
        CBX_fyRebar.Text = CStr(Project3D.RebarSteel(MyC1(LST_ConcreteSections.SelectedIndex).RebarMatIndex).Fb)
    End Sub

    Private Sub CBX_GFRP_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_GFRP.SelectedIndexChanged
        On Error Resume Next
        MyC1(LST_ConcreteSections.SelectedIndex).GFRPmatIndex = CBX_GFRP.SelectedIndex

    End Sub
    Private Sub CBX_RBot_Validated(sender As Object, e As EventArgs) Handles CBX_Rbot.Validated
        ErrorProvider1.SetError(sender, "")
        Dim R As String = sender.text
        Dim section = LST_ConcreteSections.SelectedIndex
        Try
            ' RebarFrom resolves the typed designation into a rebar record. The bar area is
            ' rounded to 3 decimals, and the layer area is the bar count times that area. For
            ' example, 4 bars of 2.011 give 8.044. Lookup errors are swallowed, and the section is
            ' reset anyway.
            MyC1(section).RSbot(0).R = RebarFrom(Rebars, R)
            MyC1(section).RSbot(0).R.Ast = Math.Round(MyC1(section).RSbot(0).R.Ast, 3)
            MyC1(section).RSbot(0).Ast = Math.Round(MyC1(section).RSbot(0).N * MyC1(section).RSbot(0).R.Ast, 3)
        Catch
        End Try
        ResetDetailedSection(LST_ConcreteSections.SelectedIndex)

        Me.Invalidate()
    End Sub
    Private Sub CBX_Rbot_Validating(sender As Object, e As CancelEventArgs) Handles CBX_Rbot.Validating
        Try
            Dim idx As Integer
            Dim r As String = sender.Text
            ' The typed text is compared with each item without regard to case. A match leaves
            ' through Exit Sub with no exception, so validation passes. Having no match falls
            ' through to the throw.
            For idx = 0 To CBX_Rbot.Items.Count - 1
                If StrComp(r, CBX_Rbot.Items(idx), CompareMethod.Text) = 0 Then
                    Exit Sub
                End If
            Next
            r = "Rebar Designation is not available." & vbCrLf
            r = r & "Enter Appropriate Rebar Designation."
            Throw New Exception(r)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub CBX_RTop_Validated(sender As Object, e As EventArgs) Handles _
   CBX_Rtop.Validated
        ErrorProvider1.SetError(sender, "")
        Dim R As String = sender.text
        Dim section = LST_ConcreteSections.SelectedIndex
        Try

            MyC1(section).RStop(0).R = RebarFrom(Rebars, R)
            MyC1(section).RStop(0).R.Ast = Math.Round(MyC1(section).RStop(0).R.Ast, 3)
            MyC1(section).RStop(0).Ast = Math.Round(MyC1(section).RStop(0).N * MyC1(section).RStop(0).R.Ast, 3)
            ' When nWgeneral is 1, the bottom layer copies the top layer's bar, count and total
            ' area, so both faces stay identical.
            If nWgeneral = 1 Then
                MyC1(section).RSbot(0).R = MyC1(section).RStop(0).R
                MyC1(section).RSbot(0).N = MyC1(section).RStop(0).N
                MyC1(section).RSbot(0).Ast = MyC1(section).RStop(0).Ast

            End If
        Catch
        End Try
        ResetDetailedSection(LST_ConcreteSections.SelectedIndex)

        Me.Invalidate()
    End Sub
    Private Sub CBX_RTop_Validating(sender As Object, e As CancelEventArgs) Handles CBX_Rtop.Validating
        Try
            Dim idx As Integer
            Dim r As String = sender.Text
            Dim c As String

            For idx = 0 To CBX_Rtop.Items.Count - 1
                c = CBX_Rtop.Items(idx)

                If StrComp(r, c, CompareMethod.Text) = 0 Then
                    Exit Sub
                End If
            Next
            r = "Rebar Designation is not available." & vbCrLf
            r = r & "Enter Appropriate Rebar Designation."
            Throw New Exception(r)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The stirrup bar is looked up and its area rounded as for the top and bottom bars. No section
    ''' reset follows, only a repaint.
    ''' </summary>
    Private Sub CBX_Rv_Validated(sender As Object, e As EventArgs) Handles CBX_Rv.Validated
        ErrorProvider1.SetError(sender, "")
        Dim R As String = sender.text
        Dim section = LST_ConcreteSections.SelectedIndex
        Try
            MyC1(section).Rv = RebarFrom(Rebars, R)
            MyC1(section).Rv.Ast = Math.Round(MyC1(section).Rv.Ast, 3)
        Catch
        End Try

        Me.Invalidate()
    End Sub

    Private Sub CBX_Rv_Validating(sender As Object, e As CancelEventArgs) Handles CBX_Rv.Validating
        Try
            Dim idx As Integer
            Dim r As String = sender.Text
            Dim c As String

            For idx = 0 To CBX_Rv.Items.Count - 1
                c = CBX_Rtop.Items(idx)

                If StrComp(r, c, CompareMethod.Text) = 0 Then
                    Exit Sub
                End If
            Next
            r = "Rebar Designation is not available." & vbCrLf
            r = r & "Enter Appropriate Rebar Designation."
            Throw New Exception(r)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_RVsH_Validated(sender As Object, e As EventArgs) Handles TXT_RV_sH.Validated
        ErrorProvider1.SetError(sender, "")
        Dim R As String = sender.text
        Dim section = LST_ConcreteSections.SelectedIndex

        ' Spacing text is converted implicitly when it is assigned. The shared Validating handler
        ' has already required a positive number.
        MyC1(section).Sh = sender.text
        Me.Invalidate()
    End Sub
    Private Sub TXT_RVsV_Validated(sender As Object, e As EventArgs) Handles TXT_RV_sV.Validated
        ErrorProvider1.SetError(sender, "")
        Dim R As String = sender.text
        Dim section = LST_ConcreteSections.SelectedIndex

        MyC1(section).Sv = sender.text
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Both spacing boxes share this check. ValidatePositiveNumber throws on bad input, and the
    ''' throw becomes a cancel plus an error marker.
    ''' </summary>
    Private Sub TXT_RVsH_Validating(sender As Object, e As CancelEventArgs) Handles _
       TXT_RV_sH.Validating, TXT_RV_sV.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_RV_As_Validated(sender As Object, e As EventArgs)
        ErrorProvider1.SetError(sender, "")
        Dim R As String = sender.text
        Dim section = LST_ConcreteSections.SelectedIndex
        MyC1(section).Rv.Ast = sender.text
        ' The bar diameter comes back from its area through D = sqrt(4A/π). For example, A =
        ' 3.1416 gives sqrt(4) = 2.
        Dim st = Math.Sqrt(4 * MyC1(section).Rv.Ast / Math.PI)
        MyC1(section).Rv.D = st
        Me.Invalidate()
    End Sub

    Private Sub TXT_RV_As_Validating(sender As Object, e As CancelEventArgs)
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            Dim v As Double = 0
            ' Negative areas are refused with a message box and an error marker, while zero is
            ' accepted. Nothing is stored here, because the Validated handler writes the value.
            If value < 0.0# Then
                Dim str = lstr(21)

                MsgBox(str, 0, lstr(20))
                Throw New Exception(str)
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Nrtop_Validated(sender As Object, e As EventArgs) Handles TXT_NRtop.Validated
        ErrorProvider1.SetError(sender, "")
        Dim R As String = sender.text
        Dim section = LST_ConcreteSections.SelectedIndex
        MyC1(section).RStop(0).N = sender.text
        ' When the bottom rebar panel is hidden, the bottom layer count follows the top count, and
        ' the bottom text box is refreshed to show it.
        If Panel_Rebars_Bot.Visible = False Then
            Try
                MyC1(section).RSbot(0).N = sender.text
                TXT_NRbot.Text = CStr(MyC1(section).RSbot(0).N)
            Catch ex As Exception
            End Try

        End If
        ' Resetting after the count changes keeps the detailed section and its drawing in step
        ' with the new bar numbers.
        ResetDetailedSection(section)

        Me.Invalidate()
    End Sub
#End Region
End Class
End Namespace
