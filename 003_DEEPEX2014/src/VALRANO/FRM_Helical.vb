' Edits the properties of helical anchors held in the array Htemp, which the user picks in
' LST_Tiebacks, and of one helix plate of that anchor picked by nPlate. Each text box has two
' WinForms events. The Validating handler checks the typed number and, if a check throws, sets
' e.Cancel so focus stays in the box and Validated does not run. The Validated handler clears the
' error icon and writes the text into the selected anchor or plate. Validating may rewrite the box
' text with a recommended value, and Validated then stores whatever the box holds. The new-anchor
' button grows Htemp by one and selects the added entry.
Imports DEEPEX2014.MOD_Helical
Imports RenveVo.MyMath
Imports TopoMark.MapProjections
Imports DEEPEX2014.MOD_Section_Common
Imports rtnNetwork.Enumerations
Imports MathNet.Numerics.LinearAlgebra.Double
Imports DEEPEX2014.RenveVoCSharp
Imports RenveVo

Namespace DEEPEX2014
Partial Public Class FRM_Helical
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Clearing the ErrorProvider message first removes any icon left by an earlier rejected entry
    ''' in this box.
    ''' </summary>
    Private Sub TXT_eC_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Ec.Validated
        ErrorProvider1.SetError(sender, "")
        Dim TXT As String = sender.text
        ' SelectedIndex is used directly as the Htemp index, so the list items and the array
        ' entries must stay in the same order.
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        ' sender is an Object, so .Text is resolved at run time, and the string is converted to
        ' the field's type by Visual Basic's implicit conversion.
        Htemp(i).Ec = sender.Text
    End Sub

    Private Sub TXT_Zxx_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Zxx.Validated
        ErrorProvider1.SetError(sender, "")
        Dim TXT As String = sender.text
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        Htemp(i).Zxx = sender.Text
    End Sub

    Private Sub TXT_J_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_J.Validated
        ErrorProvider1.SetError(sender, "")
        Dim TXT As String = sender.text
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        Dim Jtemp As Double = Htemp(i).J
        Htemp(i).J = sender.Text
        ' The old J is kept so the prompt only appears when the stored value really changed, not
        ' each time the box loses focus.
        If Jtemp <> Htemp(i).J Then
            Dim MSG As String = "Torsional moment of inertia changed. Re-evaluate torsional capacities?"
            If MsgBox(MSG, MsgBoxStyle.YesNo, "Option: Evaluate property?") = MsgBoxResult.Yes Then
            End If
        End If
    End Sub
    Private Sub TXT_r_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_rX.Validated

        ErrorProvider1.SetError(sender, "")
        Dim TXT As String = sender.text
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        Htemp(i).r = sender.Text
    End Sub
    ''' <summary>
    ''' The elastic torque box stores its value in the anchor's Ty field.
    ''' </summary>
    Private Sub TXT_Telastic_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Telastic.Validated

        ErrorProvider1.SetError(sender, "")
        Dim TXT As String = sender.text
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        Dim n As Double = Htemp(i).Ty
        Htemp(i).Ty = sender.Text
    End Sub
    ''' <summary>
    ''' One handler checks both the elastic and the plastic torque boxes; a thrown exception becomes
    ''' the box's error text.
    ''' </summary>
    Private Sub TXT_Ty_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Telastic.Validating, TXT_Tplastic.Validating
        Try

            Dim i As Integer = LST_Tiebacks.SelectedIndex
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            ' Cancelling keeps focus in the box and stops the matching Validated handler, so a
            ' rejected entry never reaches Htemp.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Tplastic_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Tplastic.Validated
        ErrorProvider1.SetError(sender, "")
        Dim TXT As String = sender.text
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        Dim Tplastic As Double = Htemp(i).Tplastic
        Htemp(i).Tplastic = sender.Text
    End Sub
    ''' <summary>
    ''' The box is named for shaft capacity and its value is stored in the anchor's Qshaft field.
    ''' </summary>
    Private Sub TXT_Qtension_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Qshaft.Validated
        ErrorProvider1.SetError(sender, "")
        Dim TXT As String = sender.text
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        Dim Qtension As Double = Htemp(i).Qshaft
        Htemp(i).Qshaft = sender.Text

    End Sub

    ''' <summary>
    ''' One positive-number check is shared by four capacity boxes, so a rule change here affects
    ''' all of them.
    ''' </summary>
    Private Sub TXT_Qshaft_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Qshaft.Validating, TXT_Qs.Validating, TXT_Qut.Validating, TXT_QyMechanical.Validating
        Try
            Dim i As Integer = LST_Tiebacks.SelectedIndex
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Qs_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Qs.Validated
        ErrorProvider1.SetError(sender, "")
        Dim TXT As String = sender.text
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        ' Qs is stored on the current plate nPlate, not on the anchor itself, unlike the other
        ' capacities in this group.
        Htemp(i).MyPlates(nPlate).Qs = sender.Text

    End Sub
    Private Sub TXT_Qut_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Qut.Validated
        ErrorProvider1.SetError(sender, "")
        Dim TXT As String = sender.text
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        Dim Qtension As Double = Htemp(i).QuT
        Htemp(i).QuT = sender.Text

    End Sub
    Private Sub TXT_QyMechanical_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_QyMechanical.Validated
        ErrorProvider1.SetError(sender, "")
        Dim TXT As String = sender.text
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        Htemp(i).QyMechanical = sender.Text

    End Sub


    Private Sub TXT_Dhelix_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Dhelix.Validated
        ErrorProvider1.SetError(sender, "")
        Dim TXT As String = sender.text
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        Dim old As Double = Htemp(i).MyPlates(nPlate).Dh
        Htemp(i).MyPlates(nPlate).Dh = sender.Text

        ' The recalculation is only offered when the diameter actually differs from the stored
        ' one.
        If old <> Htemp(i).MyPlates(nPlate).Dh Then
            Dim MSG As String = "Helix diameter changed. Would you like to recalculate the shaft area and other properties?"
            If MsgBox(MSG, MsgBoxStyle.YesNo, "Option: Evaluate property?") = MsgBoxResult.Yes Then
                ' The effective helix area is the ring between helix and shaft,
                ' π/4·ConvDX²·(Dh²−Dp²). For example, Dh=10, Dp=3 and ConvDX=1 give π/4·91 ≈
                ' 71.47.
                Htemp(i).MyPlates(nPlate).AhelixEffective = Math.PI / 4 * (Project3D.GeneralInfo.ConvDX ^ 2 * (Htemp(i).MyPlates(nPlate).Dh ^ 2 - Htemp(i).Dp ^ 2))
                ' The area is rounded to one decimal more than RoundA, plus two more when
                ' UnitSystem is above 1. With RoundA=2 that gives 3 decimals, or 5.
                Dim rr As Integer = Project3D.GeneralInfo.RoundA + 1
                If Project3D.GeneralInfo.UnitSystem > 1 Then rr += 2
                Htemp(i).MyPlates(nPlate).AhelixEffective = Math.Round(Htemp(i).MyPlates(nPlate).AhelixEffective, rr)
                ' The computed area is written back to TXT_Aeffect so that box's own Validated
                ' handler keeps the same value when it is next validated.
                TXT_Aeffect.Text = Htemp(i).MyPlates(nPlate).AhelixEffective
            End If

        End If
    End Sub

    Private Sub TXT_Dhelix_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Dhelix.Validating
        Try

            Dim i As Integer = LST_Tiebacks.SelectedIndex
            ' The bounds handed to ValidateNumber scale with the shaft diameter Dp. With Dp=3 they
            ' are 3.3 to 600, in the UnitD length unit.
            ValidateNumber(sender, 1.1 * Htemp(i).Dp, 200 * Htemp(i).Dp, Project3D.GeneralInfo.UnitD)

        Catch ex As Exception

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The new pitch is written straight to the current plate with no follow-up prompt.
    ''' </summary>
    Private Sub TXT_Pitch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Pitch.Validated
        ErrorProvider1.SetError(sender, "")
        Dim TXT As String = sender.text
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        Dim old As Double = Htemp(i).MyPlates(nPlate).Pitch
        Htemp(i).MyPlates(nPlate).Pitch = sender.Text
    End Sub

    Private Sub TXT_pitch_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Pitch.Validating

        Try
            Dim i As Integer = LST_Tiebacks.SelectedIndex
            ' The pitch bounds run from 0 to twice the current plate's helix diameter. Dh=10 gives
            ' 0 to 20.
            ValidateNumber(sender, 0, 2 * Htemp(i).MyPlates(nPlate).Dh, Project3D.GeneralInfo.UnitD)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Spacing S belongs to the current plate nPlate.
    ''' </summary>
    Private Sub TXT_s_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_S.Validated
        ErrorProvider1.SetError(sender, "")
        Dim TXT As String = sender.text
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        Dim old As Double = Htemp(i).MyPlates(nPlate).S
        Htemp(i).MyPlates(nPlate).S = sender.Text
    End Sub
    ''' <summary>
    ''' Spacing outside the recommended range is not rejected. The user is only offered the limit
    ''' value, and refusing keeps the typed number.
    ''' </summary>
    Private Sub TXT_s_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_S.Validating

        Try
            Dim i As Integer = LST_Tiebacks.SelectedIndex
            Dim HsUP As Double = 10
            Dim HsLow As Double = 2.5
            ' Defaults 2.5 to 10 apply when UnitSystem is 1 or less. Otherwise 0.8 to 4 are used
            ' and scaled by the ratio of the UnitConvert length factors.
            If Project3D.GeneralInfo.UnitSystem > 1 Then
                HsLow = 0.8
                HsUP = 4
                ' The scale factor is UnitConvert(1).L divided by UnitConvert(UnitSystem−1).L, so
                ' both limits change by the same ratio.
                HsLow *= UnitConvert(1).L / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).L
                HsUP *= UnitConvert(1).L / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).L
            End If
            ValidatePositiveNumber(sender)

            ' The text is read again after ValidatePositiveNumber, so a non-numeric entry has
            ' already thrown and been turned into an error.
            Dim Hs As Double = sender.text
            Dim MSGs As String
            ' If the user accepts, the box text is replaced, and the Validated handler then stores
            ' the replaced limit.
            If HsUP < Hs Then
                MSGs = "Max recommended helix spacing is " & HsUP & " " & Project3D.GeneralInfo.UnitL & vbCrLf
                MSGs &= "Would you like to use this value?"
                If MsgBox(MSGs, MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1, "Recommendation: Possible unreasonable value") = MsgBoxResult.Yes Then
                    sender.text = HsUP
                End If

            End If
            ' The lower check still compares the originally typed value. Because HsLow is below
            ' HsUP, at most one of the two prompts can appear.
            If HsLow > Hs Then
                MSGs = "Min recommended helix spacing is " & HsLow & " " & Project3D.GeneralInfo.UnitL & vbCrLf
                MSGs &= "Would you like to use this value?"
                If MsgBox(MSGs, MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1, "Recommendation: Possible unreasonable value") = MsgBoxResult.Yes Then
                    sender.text = HsLow
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The typed effective area overwrites any value computed from the helix diameter.
    ''' </summary>
    Private Sub TXT_Ahelix_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Aeffect.Validated
        ErrorProvider1.SetError(sender, "")
        Dim TXT As String = sender.text
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        Htemp(i).MyPlates(nPlate).AhelixEffective = sender.Text

    End Sub
    Private Sub TXT_Ahelix_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Aeffect.Validating

        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The box named for end offset stores its value in the anchor's InitialOffset field.
    ''' </summary>
    Private Sub TXT_EndOffset_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_InitialOffset.Validated
        ErrorProvider1.SetError(sender, "")
        Dim TXT As String = sender.text
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        Dim old As Double = Htemp(i).InitialOffset
        Htemp(i).InitialOffset = sender.Text
    End Sub
    ''' <summary>
    ''' This uses the same offer-the-limit pattern as the spacing check. The range is 0.5 to 2, or
    ''' 0.12 to 0.6 scaled by the unit ratio when UnitSystem is above 1.
    ''' </summary>
    Private Sub TXT_EndOffset_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_InitialOffset.Validating

        Try
            Dim i As Integer = LST_Tiebacks.SelectedIndex
            Dim HsUP As Double = 2
            Dim HsLow As Double = 0.5
            If Project3D.GeneralInfo.UnitSystem > 1 Then
                HsLow = 0.12
                HsUP = 0.6
                HsLow *= UnitConvert(1).L / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).L
                HsUP *= UnitConvert(1).L / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).L
            End If
            ValidatePositiveNumber(sender)
            Dim Hs As Double = sender.text
            Dim MSGs As String
            If HsUP < Hs Then
                MSGs = "Max recommended end offset  is " & HsUP & " " & Project3D.GeneralInfo.UnitL & vbCrLf
                MSGs &= "Would you like to use this value?"
                If MsgBox(MSGs, MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1, "Recommendation: Possible unreasonable value") = MsgBoxResult.Yes Then
                    sender.text = HsUP
                End If

            End If
            If HsLow > Hs Then
                MSGs = "Min recommended end offset is " & HsLow & " " & Project3D.GeneralInfo.UnitL & vbCrLf
                MSGs &= "Would you like to use this value?"
                If MsgBox(MSGs, MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1, "Recommendation: Possible unreasonable value") = MsgBoxResult.Yes Then
                    sender.text = HsLow

                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Nhelix receives the box text, which the Validating handler below may already have replaced
    ''' with 6 or 1.
    ''' </summary>
    Private Sub TXT_nHelix_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Nhelix.Validated
        ErrorProvider1.SetError(sender, "")
        Dim TXT As String = sender.text
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        Dim old As Double = Htemp(i).Nhelix
        Htemp(i).Nhelix = sender.Text
    End Sub
    ''' <summary>
    ''' The plate count is limited to between 1 and 6. Above 6 the user is asked, while below 1 the
    ''' value is forced without asking.
    ''' </summary>
    Private Sub TXT_nHelix_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Nhelix.Validating

        Try
            Dim i As Integer = LST_Tiebacks.SelectedIndex
            Dim HsUP As Double = 6
            Dim HsLow As Double = 1

            ValidatePositiveNumber(sender)
            ' Assigning the text to an Integer rounds it to a whole number, so 6.4 becomes 6 and
            ' passes, while 7 triggers the prompt.
            Dim Hs As Integer = sender.text
            Hs = Math.Round(Hs, 0)
            Dim MSGs As String
            If HsUP < Hs Then
                MSGs = "It is strongly recommended not to use more than " & HsUP & " helix plates." & vbCrLf
                MSGs &= "Would you like to use this value?"
                If MsgBox(MSGs, MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1, "Recommendation: Possible unreasonable value") = MsgBoxResult.Yes Then
                    sender.text = HsUP
                End If

            End If
            ' A count that rounds to 0, such as 0.3, is reset to 1 after a warning, because at
            ' least one plate is required.
            If HsLow > Hs Then
                MSGs = "You must use atleast one helix plate"
                MsgBox(MSGs, MsgBoxStyle.OkOnly, "Warning unreasonable value")
                sender.text = HsLow
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The torque rating is stored on the anchor after the shared positive-number check passes.
    ''' </summary>
    Private Sub TXT_TorqueRating_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_TorqueRating.Validated
        ErrorProvider1.SetError(sender, "")
        Dim TXT As String = sender.text
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        Dim old As Double = Htemp(i).TorqueRating
        Htemp(i).TorqueRating = sender.Text
    End Sub

    Private Sub TXT_TorqueRating_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_TorqueRating.Validating

        Try
            Dim i As Integer = LST_Tiebacks.SelectedIndex
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' kT is stored on the anchor after the same positive-number check.
    ''' </summary>
    Private Sub TXT_kT_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Kt.Validated
        ErrorProvider1.SetError(sender, "")
        Dim TXT As String = sender.text
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        Dim old As Double = Htemp(i).kT
        Htemp(i).kT = sender.Text
    End Sub

    Private Sub TXT_kT_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Kt.Validating

        Try
            Dim i As Integer = LST_Tiebacks.SelectedIndex
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The new anchor starts as a copy of the last one, so the user only edits what differs.
    ''' </summary>
    Private Sub BTNNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_New1.Click
        Try
            ' N is the current upper bound; after the increment it is the index of the slot being
            ' added.
            Dim N As Integer = Htemp.GetUpperBound(0)
            N = N + 1
            ' ReDim Preserve keeps the existing anchors and adds one empty slot at the end.
            ReDim Preserve Htemp(N)
            Htemp(N) = New Helical_Anchor
            Dim NewAnchor As New Helical_Anchor
            ' NewAnchor only serves to call Copy, which receives the previous last anchor and the
            ' freshly created one.
            NewAnchor.Copy(Htemp(N - 1), Htemp(N))
            ' The name is set after Copy so the copied data does not replace it. It is 1-based, so
            ' index 2 becomes "Helical 3".
            Htemp(N).Name = "Helical " & N + 1
            LST_Tiebacks.Items.Add(Htemp(N).Name)
            ' Selecting the new index keeps LST_Tiebacks.SelectedIndex aligned with the added
            ' Htemp entry for the handlers above. Any exception ends the handler with no message.
            LST_Tiebacks.SelectedIndex = N
        Catch ex As Exception

        End Try

    End Sub

End Class
End Namespace
