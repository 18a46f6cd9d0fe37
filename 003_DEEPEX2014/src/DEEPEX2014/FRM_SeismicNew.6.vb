' Drives a seismic input dialog: it computes DM-08 design accelerations, updates the soil site
' factor S when the soil class changes, shows or hides controls for the chosen code and method,
' validates text inputs, and hides the form on OK or Cancel. The handlers share state through the
' form's controls. TXT_EQ_S, TXT_AxBase, TXT_EQ_Fo and TXT_EQ_B are written by some handlers and
' read by others, and CHK_EQ_UseCodeAx gates the code-based paths. LST_EQ_Code index 1 selects the
' DM-08 branch throughout. A soil class change may rewrite S, but it never recomputes
' accelerations, so the user must press Calculate afterwards.
Namespace DEEPEX2014
Partial Public Class FRM_SeismicNew
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The base acceleration is reduced by the product of the a and b factors, with that product
    ''' clamped below at 0.2: AxOut = round(Abase·S·S*·I·max(a·b, 0.2), 3). R is the reduction ratio
    ''' Abase·S·S*·I / AxOut. Example: Abase 0.2, S 1.2, S* 1, I 1, a 0.5, b 0.6 gives a·b 0.3,
    ''' AxOut 0.072 and R 0.24/0.072 = 3.333. Any exception jumps to the outer catch, which leaves
    ''' the remaining outputs unwritten.
    ''' </summary>
    Private Sub BTN_R_DM08_ITA_Calc_Clicked(sender As Object, e As System.EventArgs) Handles BTN_R_DM08_Calculate.Click

        Dim Us As Double
        Dim Hwall As Double
        Dim Ax As Double
        Dim Ay As Double
        Dim errormessage As String
        Dim errorchk As Integer

        Dim aFa As Double
        Dim bFb As Double
        Dim ITA_soiltype As String

        Dim Abase As Double
        Dim S As Double
        Dim S_star As Double
        Dim IAS0 As Double
        Dim VmaxOverAmaxRatio As Double
        Dim AxOut As Double
        Dim AyOut As Double
        Dim R As Double
        Try

            Hwall = CDbl(TXT_Hwall.Text)
            Us = CDbl(TXT_ITA_Us.Text)
            ITA_soiltype = LST_EQ_SoilClass.SelectedItem


            ' A zero displacement sets errorchk and throws, so the outer catch moves focus to the
            ' displacement box. Parse failures leave errorchk at 0 and exit without focusing
            ' anything.
            If Us = 0 Then
                errorchk = 1
                errormessage = "You must specify a design displacement first" & vbCrLf
                errormessage = errormessage & "in order to use the Italian 08 equations."
                MsgBox(errormessage, vbOKOnly, "Warning: Data Missing")
                Throw New Exception

            End If

            ' If either factor calculation fails, it falls back to 1.0. With both at 1.0, a·b = 1
            ' and no reduction is applied.
            Try
                aFa = DM08_EQ_a(Hwall, Project3D.GeneralInfo.UnitSystem, ITA_soiltype)
            Catch ex As Exception
                aFa = 1.0
            End Try

            Try
                bFb = DM08_EQ_b(Us, Project3D.GeneralInfo.UnitSystem)
            Catch ex As Exception
                bFb = 1.0
            End Try

            ' Beta is reset to 1 before any further input is parsed, so it stays 1 even if a later
            ' CDbl fails.
            TXT_EQ_B.Text = 1

            Abase = CDbl(TXT_AxBase.Text)
            S = CDbl(TXT_EQ_S.Text)
            S_star = CDbl(TXT_EQ_St.Text)
            IAS0 = CDbl(TXT_EQ_I.Text)

            Ax = CDbl(TXT_Ax.Text)
            Ay = CDbl(TXT_Ay.Text)

            ' The vertical/horizontal ratio is taken from the current Ay and Ax before they are
            ' overwritten. Example: Ax 0.3 and Ay 0.15 give 0.5, so a new AxOut of 0.072 gives
            ' AyOut 0.036. A zero Ax makes the new Ay equal to the new Ax.
            If Ax <> 0 Then
                VmaxOverAmaxRatio = Ay / Ax
            Else
                VmaxOverAmaxRatio = 1.0
            End If

            ' handle divide by zero exception

            AxOut = Math.Round(Abase * S * S_star * Math.Max(bFb * aFa, 0.2) * IAS0, 3)
            AyOut = AxOut * VmaxOverAmaxRatio

            ' An AxOut that rounds to 0 would divide by zero, so R falls back to 1.0. Because
            ' AxOut is already rounded to three places, R only approximates 1/max(a·b, 0.2).
            Try
                If AxOut = 0 Then Throw New DivideByZeroException()
                R = Math.Round(Abase * S * S_star * IAS0 / AxOut, 3)
            Catch ex As Exception
                R = 1.0
            End Try

            TXT_EQ_R.Text = R

            ' Ay is rounded only after being scaled from the already rounded AxOut.
            AyOut = Math.Round(AyOut, 3)
            TXT_Ax.Text = AxOut
            TXT_Ay.Text = AyOut

            TXT_ITA_bFactor.Text = Math.Round(bFb, 3)
            TXT_ITA_aFactor.Text = Math.Round(aFa, 3)

        Catch ex As Exception ' general catch

            If errorchk = 1 Then
                TXT_ITA_Us.Focus()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Acts only when code-based accelerations are checked and IsUpdatingB is False, and only for a
    ''' class index above 0. After the user confirms, S comes from the Tag of the matching category
    ''' control when no code is selected (index -1). For code index 1, the DM-08 site-factor
    ''' calculation runs instead. Other code indices change nothing but still show the recalculation
    ''' notice. Exceptions are swallowed.
    ''' </summary>
    Private Sub LST_EQ_SoilClass_SelectedValueChanged(sender As Object, e As System.EventArgs) Handles LST_EQ_SoilClass.SelectedValueChanged


        Dim msg As String
        Dim msgTitle As String

        Dim catindex As String
        Dim codeindex As String
        Dim S_newvalue As Double

        Try

            If CHK_EQ_UseCodeAx.Checked = True And IsUpdatingB = False Then

                ' The selected index is held as a string and converted back for the numeric
                ' comparisons below.
                catindex = LST_EQ_SoilClass.SelectedIndex

                If CDbl(catindex) > 0 Then

                    If LangNumber = 1 Then
                        msgTitle = "Avviso: Aggiornare la categoria del sottosuolo?"
                        msg = "La categoria del sottosuolo è cambiata." & vbCrLf
                        msg = msg & "Si desidera aggiornare automaticamente il fattore S?"

                    Else
                        msgTitle = "Warning: Update Soil Site Factor?"
                        msg = "Soil type class changed." & vbCrLf
                        msg = msg & "Would you like to automatically update the S factor?"
                    End If

                    If MsgBox(msg, vbYesNo, msgTitle) = vbYes Then

                        codeindex = LST_EQ_Code.SelectedIndex

                        Select Case codeindex

                            Case Is = -1

                                ' An index above 6 matches no case, so S_newvalue keeps its
                                ' default 0 and 0 is written to TXT_EQ_S.
                                Select Case catindex

                                    Case Is = 1 'A
                                        S_newvalue = CDbl(S_CatA.Tag)
                                    Case Is = 2 'B
                                        S_newvalue = CDbl(S_CatB.Tag)
                                    Case Is = 3 'C
                                        S_newvalue = CDbl(S_CatC.Tag)
                                    Case Is = 4 'D
                                        S_newvalue = CDbl(S_CatD.Tag)
                                    Case Is = 5 'E
                                        S_newvalue = CDbl(S_CatE.Tag)
                                    Case Is = 6 'F
                                        S_newvalue = CDbl(S_catF.Tag)

                                End Select 'catindex
                                TXT_EQ_S.Text = S_newvalue

                            Case Is = 1 ' ita2008 site specific spectra

                                ' Reuses the click handler by calling it directly with a new
                                ' EventArgs. That handler repeats the checkbox and code-index
                                ' checks itself.
                                Dim ea As New EventArgs
                                S_CatOtherOptions_Click(Me.S_CatOtherOptions, ea)

                        End Select




                        ' Only S is changed here; the accelerations are left as they were, hence
                        ' the prompt to recalculate.
                        If LangNumber = 1 Then

                            msgTitle = "Avviso: Ricalcolo accelerazioni"
                            msg = "Ricalcolare manualmente le accelerazioni di progetto"


                        Else

                            msg = "Please recalculate your design accelerations manually."
                            msgTitle = "Warning: Recalculate accelerations"

                        End If

                        MsgBox(msg, vbOKOnly, msgTitle)

                    End If

                End If

            Else
                ' if checkbox not checked, don't check soil type
            End If


        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Sets control visibility and Zone tags for code option n: 0 is user pressures, 1 is DM-08 and
    ''' 2 is user pressures. Every enable flag starts False and only case 1 sets any, so the
    ''' category controls A–F and Zone1–Zone5 are always hidden after this call. Only the DM-08 case
    ''' shows the other-options control, ZoneOther and the Fo field. Labels switch to Italian when
    ''' LangNumber is 1.
    ''' </summary>
    Public Sub CodeOptionsChanged1(ByVal n As Integer)

        'Kind of an older way to do this, but it gets the job done of resetting the enabled things around:
        ' index 0 = user
        ' index 1 = from code spectra

        Dim ErrorMessage As String

        Dim UseUserPressures As Boolean
        Dim UseItalianCode As Boolean

        Dim enableA As Boolean    'Rock or hard soil, compact soil, etc to the left of the pressures
        Dim enableB As Boolean
        Dim enableC As Boolean
        Dim enableD As Boolean
        Dim enableE As Boolean
        Dim enableF As Boolean
        Dim enableOther As Boolean

        Dim S_label As String = ""
        Dim bAdjust As Double = 1

        Dim enableZone1 As Boolean
        Dim enableZone2 As Boolean
        Dim enableZone3 As Boolean
        Dim enableZone4 As Boolean
        Dim enableZone5 As Boolean
        Dim enableZoneOther As Boolean

        Dim S0value As Double
        Dim S1value As Double
        Dim S2value As Double
        Dim S3value As Double
        Dim S4value As Double

        Dim Radio2Name As String = ""
        Dim enableFo As Boolean

        Try
            S_label = "Other options"
            Radio2Name = "Other options"

            Select Case n

                Case Is = 0
                    'user own pressures
                    UseUserPressures = True
                Case Is = 1
                    'Italian DM-08
                    UseItalianCode = True
                    enableOther = True
                    S_label = "Calculate from ITA DM-08, Table 3.2V"
                    enableZoneOther = True
                    Radio2Name = "From ITA DM-08 Seimic net"
                    If LangNumber = 1 Then
                        S_label = "Calcola da ITA DM-08, Tabella 3.2V"
                        Radio2Name = "Da ITA DM-08, Reticolo Sismico"
                    End If
                    S0value = 0.35
                    S1value = 0.25
                    S2value = 0.15
                    S3value = 0.05
                    enableFo = True
                    ' A non-numeric Beta throws here and skips the rest of the Try. The flags
                    ' already set above still take effect below, because the control updates run
                    ' after the Try.
                    bAdjust = CDbl(TXT_EQ_B.Text)
                    ' Beta is forced to 1 only when it differs from 1, code-based accelerations
                    ' are checked and code index 1 is selected.
                    If bAdjust <> 1 And CHK_EQ_UseCodeAx.Checked = True Then
                        If CHK_EQ_UseCodeAx.Checked = True And LST_EQ_Code.SelectedIndex = 1 Then
                            ErrorMessage = "Warning: Italian Code used. Beta Semirigid changed to 1"
                            If LangNumber = 1 Then
                                ErrorMessage = "Attenzione: Normativa Italiana in uso. Beta = 1" & vbCrLf
                            End If
                            MsgBox(ErrorMessage, vbOKOnly, "Warning: Code Value Change")
                            TXT_EQ_B.Text = 1
                        End If

                    End If
                Case Is = 2
                    'no code for liquefaction at 30 degrees
                    UseUserPressures = True
            End Select

        Catch ex As Exception

        End Try


        ' These updates sit outside the Try, so they run even when the option code above threw.
        ZoneOther.Visible = enableZoneOther
        ZoneOther.Enabled = enableZoneOther
        ZoneOther.Text = Radio2Name

        ' Each Zone stores its value in Tag. These are 0.35/0.25/0.15/0.05 for DM-08 and 0
        ' otherwise, and S4value is never assigned, so Zone5.Tag is always 0.
        Zone1.Tag = S0value
        Zone2.Tag = S1value
        Zone3.Tag = S2value
        Zone4.Tag = S3value
        Zone5.Tag = S4value

        S_CatA.Enabled = enableA
        S_CatA.Visible = enableA
        S_CatB.Enabled = enableB
        S_CatB.Visible = enableB
        S_CatC.Enabled = enableC
        S_CatC.Visible = enableC
        S_CatD.Enabled = enableD
        S_CatD.Visible = enableD
        S_CatE.Enabled = enableE
        S_CatE.Visible = enableE
        S_catF.Enabled = enableF
        S_catF.Visible = enableF

        S_CatOtherOptions.Visible = enableOther
        S_CatOtherOptions.Enabled = enableOther
        S_CatOtherOptions.Text = S_label ' string set above

        Zone1.Visible = enableZone1
        Zone1.Enabled = enableZone1
        Zone2.Visible = enableZone2
        Zone2.Enabled = enableZone2
        Zone3.Visible = enableZone3
        Zone3.Enabled = enableZone3
        Zone4.Visible = enableZone4
        Zone4.Enabled = enableZone4
        Zone5.Visible = enableZone5
        Zone5.Enabled = enableZone5

        LAB_Fo.Visible = enableFo
        TXT_EQ_Fo.Visible = enableFo

    End Sub

    ''' <summary>
    ''' Runs only with code-based accelerations checked. AxBase and Fo must parse, or a message is
    ''' shown and nothing changes. For code index 1, S is computed by DM08_EQ_SsFactor from the soil
    ''' class text, Fo and AxBase, and written rounded to 3 places. Any failure there leaves
    ''' TXT_EQ_S untouched.
    ''' </summary>
    Private Sub S_CatOtherOptions_Click(sender As Object, e As System.EventArgs) Handles S_CatOtherOptions.Click
        'This is the click event of the ita2008 option on the siteclass dropdown
        ' it's currently labeled "Calculate from ITA2008, Table 3.2V"
        Dim AxBase As Double
        Dim Fo As Double
        Dim ItalianSiteFactor As Double
        Dim ita_soiltype As String
        Dim CurrentCode As Integer

        If CHK_EQ_UseCodeAx.Checked = True Then


            Try
                AxBase = CDbl(TXT_AxBase.Text)
                Fo = CDbl(TXT_EQ_Fo.Text)
            Catch ex As Exception
                MsgBox("All factors must be specified as numeric values.", vbOKOnly, "Warning: Equation Cannot be Used.")
                Exit Sub
            End Try
            CurrentCode = LST_EQ_Code.SelectedIndex

            Select Case CurrentCode

                Case Is = 1
                    'Italian DM 08 construction code
                    Try
                        ita_soiltype = LST_EQ_SoilClass.Text

                        ItalianSiteFactor = DM08_EQ_SsFactor(ita_soiltype, Fo, AxBase)

                        TXT_EQ_S.Text = Math.Round(ItalianSiteFactor, 3)

                    Catch ex As Exception
                    End Try

            End Select

        End If

    End Sub

    ''' <summary>
    ''' The form is hidden rather than closed, so the caller can still read its values; GetValues =
    ''' True marks them as accepted.
    ''' </summary>
    Private Sub BTN_ok_Click(sender As System.Object, e As System.EventArgs) Handles BTN_ok.Click
        GetValues = True
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Cancel hides without setting GetValues, so the flag keeps whatever value it already had.
    ''' </summary>
    Private Sub BTN_cancel_Click(sender As System.Object, e As System.EventArgs) Handles BTN_cancel.Click
        Me.Hide()

    End Sub


    ''' <summary>
    ''' Localizes the form, then passes each item of every context menu with the form's Name so the
    ''' items are looked up under this form.
    ''' </summary>
    Private Sub InitFormLocale()

        MOD_Localization.InitFormLocale(Me)

        For Each tsi As ToolStripItem In CNTM_Abase.Items
            InitToolMenuItem(tsi, Name)
        Next

        For Each tsi As ToolStripItem In CNTM_Importance.Items
            InitToolMenuItem(tsi, Name)
        Next

        For Each tsi As ToolStripItem In CNTM_R.Items
            InitToolMenuItem(tsi, Name)
        Next

        For Each tsi As ToolStripItem In CNTM_S.Items
            InitToolMenuItem(tsi, Name)
        Next

        For Each tsi As ToolStripItem In CNTM_Stopo.Items
            InitToolMenuItem(tsi, Name)
        Next

        For Each tsi As ToolStripItem In CNTM_VmaxByAmax.Items
            InitToolMenuItem(tsi, Name)
        Next

        For Each tsi As ToolStripItem In ContextMenuStrip1.Items
            InitToolMenuItem(tsi, Name)
        Next

    End Sub

    ''' <summary>
    ''' Ru must be numeric and lie in 0–1, with both ends allowed. On failure, the full exception
    ''' text goes to the error provider and e.Cancel keeps focus in the box until it is corrected.
    ''' </summary>
    Private Sub TXT_EQ_RU_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_EQ_Ru.Validating
        'check for valid double
        ' check for value between (and including) 0 and 1

        Try

            ValidateNumber(TXT_EQ_Ru, 0.0, 1.0, " ")

        Catch ex As Exception

            ErrorProvider1.SetError(sender, ex.ToString)
            e.Cancel = True

            Exit Sub  ' quit

        End Try
    End Sub

    Private Sub TXT_EQ_RU_Validated(sender As Object, e As System.EventArgs) Handles TXT_EQ_Ru.Validated
        ' it is valid now so clear error message provider
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub CHK_EQ_UseCustomTrapezoi_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_EQ_UseCustomTrapezoi.CheckedChanged
        Panel_TrapValues.Visible = CHK_EQ_UseCustomTrapezoi.Checked

    End Sub

    Private Sub TXT_EQ_TopTrap_Validated(sender As Object, e As System.EventArgs) Handles TXT_EQ_TrapezoidTop.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' After the numeric check, the value must be a percentage in 0–100 inclusive. An out-of-range
    ''' value shows a message and throws, so the catch reuses that same text. Example: 120 produces
    ''' "NOTE: 0% &lt;= value &lt;= 100%".
    ''' </summary>
    Private Sub TXT_EQ_TopTrap_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_EQ_TrapezoidTop.Validating
        Dim txt_tt As Double
        Dim ErrMsg As String
        Dim minv As Double = 0.0
        Dim MAXV As Double = 100.0
        Try

            ValidateNumber(sender)

            txt_tt = CDbl(sender.Text)

            If txt_tt < minv Or txt_tt > MAXV Then
                'not a percentage between minv and MAXV
                ErrMsg = "NOTE: " & minv & "% <= value <= " & MAXV & "%"
                MsgBox(ErrMsg, vbOKOnly, MyProgName & ":  INVALID percentage")
                Throw New Exception(ErrMsg)
            End If

        Catch ex As Exception

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

            Exit Sub

        End Try

    End Sub
    ''' <summary>
    ''' Opens the custom-pressure editor for stage max(MyWindex, 0). When the edit is accepted and
    ''' MyWindex is negative, stage 0's pressure profile for step Nst is copied into stage 1. Y and
    ''' P are resized to stage 0's upper bound first, so a bound of 4 copies 5 points.
    ''' </summary>
    Private Sub BTN_Edit_CustomPress_Click(sender As System.Object, e As System.EventArgs) Handles BTN_Edit_CustomPress.Click
        Dim dindex As Integer = Math.Max(MyWindex, 0)

        Dim F As New FRM_CustomPressures(Nst, MyDSnumber, dindex, True, True)

        If F.GetValues = True Then
            If MyWindex < 0 Then
                With Project3D.DesignSections(MyDSnumber)
                    Dim i As Integer
                    Dim Ndata As Integer = .Staging(0).S(Nst).EQ_Press.Y.GetUpperBound(0)
                    ReDim Preserve .Staging(1).S(Nst).EQ_Press.Y(Ndata), .Staging(1).S(Nst).EQ_Press.P(Ndata)
                    For i = 0 To Ndata
                        .Staging(1).S(Nst).EQ_Press.Y(i) = .Staging(0).S(Nst).EQ_Press.Y(i)
                        .Staging(1).S(Nst).EQ_Press.P(i) = .Staging(0).S(Nst).EQ_Press.P(i)
                    Next i
                End With

            End If

        End If

    End Sub

    ''' <summary>
    ''' Marks VoiceOffForForm as soon as the form loads; VisibleChanged keeps it in step afterwards.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load


        VoiceOffForForm = True


    End Sub

    ''' <summary>
    ''' Maps the method index to panel visibility and calls that method's setup routine. Index 4
    ''' shows nothing and calls nothing, 3 and 6 both use the manual routine, and 8 shows the
    ''' trapezoid group without any setup call. Any other index hides all four panels.
    ''' </summary>
    Private Sub CBX_Method_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Method.SelectedIndexChanged
        Dim Panel5enable As Boolean = False 'SemiRigid
        Dim GRB_TrapezoidalPressuresEnable As Boolean = False 'Trapezoidal Results
        Dim BTN_Edit_CustomPressEnable As Boolean = False
        Dim EFG7_UserEQEnable As Boolean = False 'Custom Results

        Select Case CBX_Method.SelectedIndex
            Case 0
                Panel5enable = True
                RB_SemiRigid_CheckedChanged()
            Case 1
                RB_RichardsShi_CheckedChanged()
            Case 2
                RB_BuildingCode_CheckedChanged()
            Case 3
                EFG7_UserEQEnable = True
                RB_WoodManual_CheckedChanged()
            Case 4

            Case 5
                GRB_TrapezoidalPressuresEnable = True
                RB_MononobeOkabe_CheckedChanged()
            Case 6
                EFG7_UserEQEnable = True
                RB_WoodManual_CheckedChanged()
            Case 7
                BTN_Edit_CustomPressEnable = True
                RB_UserEQ()
            Case 8
                GRB_TrapezoidalPressuresEnable = True

        End Select
        Panel5.Visible = Panel5enable

        GRB_TrapezoidalPressures.Visible = GRB_TrapezoidalPressuresEnable

        BTN_Edit_CustomPress.Visible = BTN_Edit_CustomPressEnable

        EFG7_UserEQ.Visible = EFG7_UserEQEnable
    End Sub
    ''' <summary>
    ''' VoiceOffForForm follows visibility, so hiding the form on OK or Cancel clears it.
    ''' </summary>
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        Else
            VoiceOffForForm = True
        End If
    End Sub

End Class
End Namespace
