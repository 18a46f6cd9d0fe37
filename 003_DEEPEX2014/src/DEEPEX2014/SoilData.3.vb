' Handles the Validating and Validated events of the soil-property text boxes on this form. Each
' Validating handler checks the typed text with ValidateNumber or ValidatePositiveNumber. Some
' handlers also offer, through a Yes/No box, to swap an out-of-range value for a limit. Any
' exception cancels the focus change and shows its message through ErrorProvider1. Once validation
' passes, the matching Validated handler clears that error and writes the parsed value into the
' MySoils entry for the soil selected in SoilList1. The gt and gd handlers also keep dry unit
' weight no larger than total unit weight, and refresh the TRC_Gt slider and the LAB_GammaB label.
Imports System.ComponentModel

Namespace DEEPEX2014
Partial Public Class SoilData
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Collects the three friction angles and hands them to Recheck_SoilKlat. When the peak or cv
    ''' box does not parse, for example because it holds "Omitted", CDbl throws and that angle falls
    ''' back to fr, so Recheck_SoilKlat always receives three numbers.
    ''' </summary>
    Private Sub TXT_FRpeak_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_FRpeak.Validated
        ErrorProvider1.SetError(sender, "")

        Dim sNewText As String = sender.text
        ' SoilList1 is zero-based while MySoils is addressed from 1, so the first list entry maps
        ' to MySoils(1); with nothing selected, SelectedIndex is -1 and the index becomes 0.
        Dim nSoilList As Integer = SoilList1.SelectedIndex + 1
        Dim fr, frpeak, frcv As Double
        Try
            ' If TXTfr does not parse, fr keeps the Double default of 0, and the peak and cv
            ' fallbacks below then also become 0.
            fr = CDbl(TXTfr.Text)
        Catch myex As Exception
        End Try
        Try
            frpeak = CDbl(TXT_FRpeak.Text)
        Catch myex As Exception
            frpeak = fr
        End Try
        Try
            frcv = CDbl(TXT_FRcv.Text)
        Catch myex As Exception
            frcv = fr
        End Try

        ' Runs after all three parses because the fallbacks depend on fr having been read first.
        Recheck_SoilKlat(nSoilList, fr, frcv, frpeak)
    End Sub

    Private Sub TXT_FRpeak_Validating(sender As Object, e As CancelEventArgs) Handles TXT_FRpeak.Validating
        Try
            Dim sNewText As String = ""
            Dim frpeak, fr As Double

            sNewText = sender.text
            ' Blank input is normalised to the word "Omitted", which the Validated handler cannot
            ' parse, so the peak angle there falls back to fr.
            If sNewText = "" Or sNewText = "Omitted" Then
                sender.text = "Omitted"
            Else
                Call ValidateNumber(sender)
                ' A non-numeric TXTfr makes CDbl throw here, which also rejects this peak entry.
                fr = CDbl(TXTfr.Text)
                frpeak = CDbl(sender.text)
                ' Negative angles are refused, and the message reaches the user through the Catch
                ' block.
                If frpeak < 0 Then Throw New System.Exception("Peak friction angle must be>=0")
            End If
        Catch ex As Exception
            ' Setting Cancel keeps focus in the box, and the Validated event does not fire until
            ' the entry passes.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the new total unit weight. If the dry weight in TXTgd is larger, it is lowered to
    ''' match, for example gt 18 with gd 19 leaves both at 18.
    ''' </summary>
    Private Sub TXTgt_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTgt.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sNewText As String = sender.text
        Dim nSoilList As Integer = SoilList1.SelectedIndex + 1
        ' The text is assigned directly and converted implicitly to the member's type.
        MySoils(nSoilList).gt = sender.Text
        Try
            Dim tb As Double = CDbl(TXTgd.Text)
            ' A non-numeric TXTgd makes CDbl throw, so the clamp is skipped without any message.
            If tb > MySoils(nSoilList).gt Then
                MySoils(nSoilList).gd = MySoils(nSoilList).gt
                TXTgd.Text = MySoils(nSoilList).gd
            End If
        Catch
        End Try
        Try
            ' The slider holds tenths of gt except under unit system 1, as in Soil_ToTrackbars.
            TRC_Gt.Value = MySoils(nSoilList).gt * If(Project3D.DesignSections(0).ProjectInfo.UnitSystem = 1, 1, 10)
        Catch ex As Exception
        End Try
        Try
            ' Shows total unit weight minus the water unit weight of stage 0 in the current design
            ' section, rounded to three decimals; gt 19 and water 9.81 give 9.19.
            LAB_GammaB.Text = Math.Round(MySoils(nSoilList).gt - Project3D.DesignSections(nDesignSection).Staging(0).Water.g, 3)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Warns when gt exceeds a ceiling chosen by soil type and unit system. Under unit system 1 the
    ''' ceiling is 135, or 170 when CBX_SoilType index 5 is selected. From unit system 2 upward, a
    ''' base of 23 (or 26) is scaled by UnitConvert(1).g / UnitConvert(UnitSystem-1).g and rounded
    ''' to one decimal; unit system 2 divides UnitConvert(1).g by itself, giving exactly 23 (or 26).
    ''' </summary>
    Private Sub TXTgt_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXTgt.Validating
        Try
            Call ValidatePositiveNumber(sender)
            Dim myvalue As Double = CDbl(sender.text)
            Dim gamaMax As Double = 135
            Dim sAns As String = ""
            If CBX_SoilType.SelectedIndex <> 5 Then
                If Project3D.GeneralInfo.UnitSystem >= 2 Then
                    gamaMax = 23
                    gamaMax = Math.Round(gamaMax * UnitConvert(1).g / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).g, 1)
                End If
            Else
                gamaMax = 170
                If Project3D.GeneralInfo.UnitSystem >= 2 Then
                    gamaMax = 26
                    gamaMax = Math.Round(gamaMax * UnitConvert(1).g / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).g, 1)
                End If
            End If
            ' The check only warns. Answering No keeps the larger value, and validation still
            ' succeeds.
            If myvalue > gamaMax Then
                sAns = "Possible unreasonable density for soil type" & vbCrLf
                sAns = sAns + "Would you like to use, gt=" & CStr(gamaMax) & " " & Project3D.GeneralInfo.UnitDS + "?"
                Dim TitleAlert As String = "Warning: Possible Unreasonable Value"
                ' LangNumber 1 replaces the message with the Italian text and prefixes the title
                ' with MyProgName.
                If LangNumber = 1 Then
                    sAns = "Il valore inserito potrebbe non essere realistico." & vbCrLf
                    sAns = sAns + "Si vuole utilizzare gt = " & CStr(gamaMax) & " " + Project3D.GeneralInfo.UnitDS + "?"
                    TitleAlert = MyProgName & ":  Avviso"
                End If
                If MsgBox(sAns, MsgBoxStyle.YesNo, TitleAlert) = MsgBoxResult.Yes Then
                    ' The Double ceiling is written back as text, so the Validated handler then
                    ' stores the capped value.
                    sender.text = gamaMax
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the gt handler from the other side. If the dry weight exceeds TXTgt, gt is raised to
    ''' it, for example gd 20 with gt 18 makes gt 20.
    ''' </summary>
    Private Sub TXTgd_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTgd.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sNewText As String = sender.text
        Dim nSoilList As Integer = SoilList1.SelectedIndex + 1
        MySoils(nSoilList).gd = sender.Text
        Try
            Dim tb As Double = CDbl(TXTgt.Text)
            ' The slider and the buoyant-weight label are refreshed only when gt was changed here,
            ' because gd does not affect either of them directly.
            If tb < MySoils(nSoilList).gd Then
                MySoils(nSoilList).gt = MySoils(nSoilList).gd
                TXTgt.Text = MySoils(nSoilList).gd
                Try
                    ' Uses the same scaling as the gt handler: the slider value is gt under unit
                    ' system 1 and gt times ten otherwise. An out-of-range value is dropped by the
                    ' empty Catch.
                    TRC_Gt.Value = MySoils(nSoilList).gt * If(Project3D.DesignSections(0).ProjectInfo.UnitSystem = 1, 1, 10)
                Catch ex As Exception
                End Try
                Try
                    LAB_GammaB.Text = Math.Round(MySoils(nSoilList).gt - Project3D.DesignSections(nDesignSection).Staging(0).Water.g, 3)
                Catch ex As Exception
                End Try
            End If

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same ceilings as TXTgt_Validating, so a dry weight passes exactly when the same
    ''' value would pass as a total weight.
    ''' </summary>
    Private Sub TXTgd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXTgd.Validating
        Try
            Call ValidatePositiveNumber(sender)
            Dim myvalue As Double = CDbl(sender.text)
            Dim gamaMax As Double = 135
            Dim sAns As String = ""
            If CBX_SoilType.SelectedIndex <> 5 Then
                If Project3D.GeneralInfo.UnitSystem >= 2 Then
                    gamaMax = 23
                    gamaMax = Math.Round(gamaMax * UnitConvert(1).g / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).g, 1)
                End If
            Else
                gamaMax = 170
                If Project3D.GeneralInfo.UnitSystem >= 2 Then
                    gamaMax = 26
                    gamaMax = Math.Round(gamaMax * UnitConvert(1).g / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).g, 1)
                End If
            End If
            If myvalue > gamaMax Then
                sAns = "Possible unreasonable density for a soil type" & vbCrLf
                sAns = sAns + "Would you like to use, gd=" & CStr(gamaMax) & " " + Project3D.GeneralInfo.UnitDS + "?"
                Dim TitleAlert As String = "Warning: Possible Unreasonable Value"
                If LangNumber = 1 Then
                    sAns = "Il valore inserito potrebbe non essere realistico." & vbCrLf
                    sAns = sAns + "Si vuole utilizzare gd = " + CStr(gamaMax) + " " + Project3D.GeneralInfo.UnitDS + "?"
                    TitleAlert = MyProgName & ":  Avviso"
                End If
                If MsgBox(sAns, MsgBoxStyle.YesNo, TitleAlert) = MsgBoxResult.Yes Then
                    sender.text = gamaMax
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_kx_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_kx.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sNewText As String = sender.text
        Dim nSoilList As Integer = SoilList1.SelectedIndex + 1
        ' Validated fires only after Validating was not cancelled, so CDbl here receives text that
        ' already passed ValidatePositiveNumber.
        MySoils(nSoilList).Kx = CDbl(sender.Text)
    End Sub

    Private Sub TXT_kx_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_kx.Validating
        Try
            Call ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_ky_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Ky.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sNewText As String = sender.text
        Dim nSoilList As Integer = SoilList1.SelectedIndex + 1
        ' The value from TXT_Ky is kept in the Kz member of the selected soil.
        MySoils(nSoilList).Kz = CDbl(sender.Text)
    End Sub

    Private Sub TXT_ky_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Ky.Validating
        Try
            Call ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Eload_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Eload.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sNewText As String = sender.text
        Dim nSoilList As Integer = SoilList1.SelectedIndex + 1
        MySoils(nSoilList).E = CDbl(sender.Text)
    End Sub

    Private Sub TXT_Eload_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Eload.Validating
        Try
            Call ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Eur_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_rEur.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sNewText As String = sender.text
        Dim nSoilList As Integer = SoilList1.SelectedIndex + 1
        ' The text of TXT_rEur is stored as the soil's rEur.
        MySoils(nSoilList).rEur = CDbl(sender.Text)
    End Sub

    ''' <summary>
    ''' One handler serves both TXT_Eu and TXT_rEur, so both boxes get the same positive-number
    ''' check with no upper limit.
    ''' </summary>
    Private Sub TXT_Eur_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Eu.Validating, TXT_rEur.Validating
        Try
            Call ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Go_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Go.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sNewText As String = sender.text
        Dim nSoilList As Integer = SoilList1.SelectedIndex + 1
        MySoils(nSoilList).Go = CDbl(sender.Text)
    End Sub

    Private Sub TXT_Go_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Go.Validating
        Try
            Call ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_G70_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_g70.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sNewText As String = sender.text
        Dim nSoilList As Integer = SoilList1.SelectedIndex + 1
        MySoils(nSoilList).g70 = CDbl(sender.Text)
    End Sub

    Private Sub TXT_g70_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_g70.Validating
        Try
            Call ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A positive Eu forces Kwu to 0 in both the soil and TXT_Kwu, so the two are not left nonzero
    ''' together. For example Eu 5000 zeroes Kwu, while Eu 0 leaves Kwu unchanged.
    ''' </summary>
    Private Sub TXT_Eu_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_Eu.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sNewText As String = sender.text
        Dim nSoilList As Integer = SoilList1.SelectedIndex + 1
        MySoils(nSoilList).Eu = CDbl(sender.Text)
        If MySoils(nSoilList).Eu > 0 Then
            MySoils(nSoilList).Kwu = 0
            TXT_Kwu.Text = 0
        End If
    End Sub

    Private Sub TXT_Eoed_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Eoed.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sNewText As String = sender.text
        Dim nSoilList As Integer = SoilList1.SelectedIndex + 1
        MySoils(nSoilList).Eoed = CDbl(sender.Text)
    End Sub

    Private Sub TXT_Eoed_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Eoed.Validating
        Try
            Call ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_v_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_v.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sNewText As String = sender.text
        Dim nSoilList As Integer = SoilList1.SelectedIndex + 1
        MySoils(nSoilList).v = CDbl(sender.Text)
    End Sub

    ''' <summary>
    ''' Offers to clamp Poisson's ratio into 0.15 to 0.5. Both tests use the value as typed, and the
    ''' ranges do not overlap, so at most one prompt appears; for example 0.6 offers 0.5, and 0.1
    ''' offers 0.15.
    ''' </summary>
    Private Sub TXT_v_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_v.Validating
        Try
            Call ValidatePositiveNumber(sender)
            Dim myValue As Double = CDbl(sender.text)
            Dim vmax As Double = 0.5
            Dim vmin As Double = 0.15
            Dim sAns As String = ""
            If myValue > vmax Then
                sAns = "Possible unreasonable Poisson Ratio for a soil" & vbCrLf
                sAns = sAns + "Would you like to use, v=" & CStr(vmax) & "?"
                If MsgBox(sAns, MsgBoxStyle.YesNo, "Warning: Possible Unreasonable Value") = MsgBoxResult.Yes Then
                    ' Accepting writes the limit into the box, and the Validated handler then
                    ' stores it. Declining keeps the typed value.
                    sender.text = vmax
                End If
            End If
            If myValue < vmin Then
                sAns = "Possible unreasonable Poisson Ratio for a soil" & vbCrLf
                sAns = sAns + "Would you like to use, v=" & CStr(vmin) & "?"
                If MsgBox(sAns, MsgBoxStyle.YesNo, "Warning: Possible Unreasonable Value") = MsgBoxResult.Yes Then
                    sender.text = vmin
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_vur_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_vur.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sNewText As String = sender.text
        Dim nSoilList As Integer = SoilList1.SelectedIndex + 1
        MySoils(nSoilList).vur = CDbl(sender.Text)
    End Sub

    Private Sub TXT_vur_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_vur.Validating
        Try
            ' Unlike v, the unloading-reloading ratio gets only the positive-number check with no
            ' range prompt.
            Call ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_m_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_m.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sNewText As String = sender.text
        Dim nSoilList As Integer = SoilList1.SelectedIndex + 1
        MySoils(nSoilList).m = CDbl(sender.Text)
    End Sub

    ''' <summary>
    ''' Offers to clamp the exponent into 0.2 to 1 in the same way as Poisson's ratio. For example
    ''' 1.4 offers 1, and 0.1 offers 0.2; declining keeps the typed value.
    ''' </summary>
    Private Sub TXT_m_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_m.Validating
        Try
            Call ValidatePositiveNumber(sender)
            Dim mValue As Double = CDbl(sender.text)
            Dim Mmax As Double = 1
            Dim Mmin As Double = 0.2
            Dim sAns As String = ""
            If mValue > Mmax Then
                sAns = "Possible unreasonable Elastic Exponent a soil" & vbCrLf
                sAns = sAns + "Would you like to use, EXP=" & CStr(Mmax) & "?"
                If MsgBox(sAns, MsgBoxStyle.YesNo, "Warning: Possible Unreasonable Value") = MsgBoxResult.Yes Then
                    sender.text = Mmax
                End If
            End If
            If mValue < Mmin Then
                sAns = "Possible unreasonable Elastic Exponent  for a soil" & vbCrLf
                sAns = sAns + "Would you like to use, EXP=" & CStr(Mmin) & "?"
                If MsgBox(sAns, MsgBoxStyle.YesNo, "Warning: Possible Unreasonable Value") = MsgBoxResult.Yes Then
                    sender.text = Mmin
                End If
            End If
        Catch ex As Exception
            ' Any exception from ValidatePositiveNumber or CDbl ends up here, and the box keeps
            ' focus until the entry is corrected.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
End Class
End Namespace
