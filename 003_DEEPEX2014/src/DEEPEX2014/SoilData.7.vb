' Event handlers of the soil-data form that edit the selected soil record,
' MySoils(SoilList1.SelectedIndex + 1), so list row 0 maps to soil 1. Sliders, estimate buttons
' and context-menu items each compute or read a value, write it into that record, and then either
' mirror it to a text box or call TransferSoiltoPanel to refresh the panel from the record.
' Menu-driven constants come from each item's Tag, which must hold a number. The Caquot-Kerisel
' and automatic Ka/Kp check boxes are coupled so that the first is on only while the second is on.
' Friction-angle edits pass through Recheck_SoilKlat, using constant-volume and peak angles read
' from their text boxes.
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_3D_PlotSettings

Namespace DEEPEX2014
Partial Public Class SoilData
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checking the Caquot-Kerisel box forces automatic Ka/Kp on, then asks whether to recompute
    ''' coefficients for every soil (Yes), only the selected one (No), or nothing (Cancel). Results
    ''' are rounded to 3 decimals before storage, and the selected soil's values are then shown in
    ''' the text boxes.
    ''' </summary>
    Private Sub CHK_Caquot_KeriselKP_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_Caquot_KeriselKP.Click
        Dim I As Integer
        Dim j0, j1 As Integer
        Dim Message As String = ""
        Dim Ka, KpCV, KpP, CV1 As Double
        Dim Batter As Boolean
        ' Turning this on also turns on the automatic box, which keeps the rule that
        ' Caquot-Kerisel values imply automatic Ka/Kp. CHK_AutoKaKP_Click enforces the other
        ' direction.
        If CHK_Caquot_KeriselKP.Checked = True Then
            CHK_Auto_KaKP.Checked = True
        End If
        If CHK_Auto_KaKP.Checked = True Then
            If CHK_Caquot_KeriselKP.Checked = True Then
                Message = "Would you like to change all soil type kPs " & Chr(13) & Chr(10)
                Message = Message & "according to Caquot-Kerisel values?" & Chr(13) & Chr(10)
                Message = Message & "Select No to change only selected soil."
                Select Case MsgBox(Message, vbYesNoCancel, ModMain.MyProgName & ": Change all soil type kP Values?")
                    Case MsgBoxResult.Yes
                        j0 = 0
                        j1 = MySoils.Count - 1
                    Case MsgBoxResult.No
                        ' No limits the loop to one soil. For example, list row 2 gives j0 = j1 =
                        ' 3, so only MySoils(3) is updated.
                        j0 = SoilList1.SelectedIndex + 1
                        j1 = SoilList1.SelectedIndex + 1
                    Case Else
                        Exit Sub
                End Select
                Dim Fr, Kp, KaP, KpPs, KpCVs As Double
                Dim Fail As Boolean
                For I = j0 To j1
                    Fr = MySoils(I).FR
                    ' SoilType 1 takes its peak Kp from FRpeak. Other types take it from FR. Both
                    ' paths take the constant-volume Ka and Kp from FRcv.
                    If MySoils(I).SoilType = 1 Then
                        Fr = MySoils(I).FRpeak
                        KaP = Rankine_Ka(Fr)
                        KpP = Caquot_Kp(Fr, 0.0, 0.0, False, False)
                        Ka = Rankine_Ka(MySoils(I).FRcv)
                        KpCV = Caquot_Kp(MySoils(I).FRcv, 0.0, 0.0, False, False)
                        MySoils(I).KaCV = Math.Round(Ka, 3)
                        MySoils(I).KpCV = Math.Round(KpCV, 3)
                        MySoils(I).KpP = Math.Round(KpP, 3)
                    Else
                        KaP = Rankine_Ka(Fr)
                        KpP = Caquot_Kp(Fr, 0.0, 0.0, False, False)
                        Ka = Rankine_Ka(MySoils(I).FRcv)
                        KpCV = Caquot_Kp(MySoils(I).FRcv, 0.0, 0.0, False, False)
                        MySoils(I).KaCV = Math.Round(Ka, 3)
                        MySoils(I).KpCV = Math.Round(KpCV, 3)
                        MySoils(I).KpP = Math.Round(KpP, 3)
                    End If
                Next
                ' The text boxes always show the selected soil, even when Yes updated every soil.
                I = SoilList1.SelectedIndex + 1
                TXT_KaCV.Text = MySoils(I).KaCV
                TXT_KaP.Text = MySoils(I).KaP
                TXT_KpCV.Text = MySoils(I).KpCV
                TXT_KpP.Text = MySoils(I).KpP
            End If
        End If
    End Sub

    Private Sub CHK_AutoKaKP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_Auto_KaKP.Click
        ' Clearing automatic Ka/Kp also clears Caquot-Kerisel, since that option depends on it.
        If CHK_Auto_KaKP.Checked = False Then
            CHK_Caquot_KeriselKP.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Estimates E from Poisson's ratio and average Nspt for the current unit system, rounded to 1
    ''' decimal. It stores the result, shows it, and switches to the third tab with the E box
    ''' selected.
    ''' </summary>
    Private Sub BTN_EST_EsandNSPT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_EST_EsandNSPT.Click
        Dim V, Nspt, E1 As Double
        Dim I As Integer
        Try
            ' The implicit string-to-Double conversions throw on blank or non-numeric text, which
            ' lands in the catch and its missing-value message.
            V = TXT_v.Text
            Nspt = TXT_SPTave.Text
            E1 = Math.Round(Soil_EST_E_RandolphNSPT(Nspt, V, Project3D.GeneralInfo.UnitSystem), 1)
            I = SoilList1.SelectedIndex + 1
            MySoils(I).E = E1
            TXT_Eload.Text = E1
            TabControl1.SelectTab(2)
            TXT_Eload.Select()
        Catch ex As Exception
            MsgBox("Nspt (average) must be first specified", vbOKOnly, "Note: Missing Value")
            TXT_Eload.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the Nspt estimate but from cone tip resistance. A failed conversion of either
    ''' text box reports qC as missing.
    ''' </summary>
    Private Sub BTN_EST_Eqc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_EST_Eqc.Click
        Dim V, Qtip, E1 As Double
        Dim I As Integer

        Try
            Qtip = TXT_ConeQtip.Text
            V = TXT_v.Text
            E1 = Math.Round(Soil_EST_E_qC(Qtip, V, Project3D.GeneralInfo.UnitSystem), 1)
            I = SoilList1.SelectedIndex + 1
            MySoils(I).E = E1
            TXT_Eload.Text = E1
            TabControl1.SelectTab(2)
            TXT_Eload.Select()
        Catch ex As Exception
            MsgBox("Qtip = qC must be first specified", vbOKOnly, "Note: Missing Value")
            TXT_Eload.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Each of these soil-description items writes its own Tag, converted to Double, into the
    ''' exponent m of the selected soil and its text box. The code is identical and only the Tag
    ''' differs.
    ''' </summary>
    Private Sub LooseSand05ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LooseSand05ToolStripMenuItem.Click
        Dim I As Integer
        Dim M As Double
        I = SoilList1.SelectedIndex + 1
        M = sender.Tag
        TXT_m.Text = M
        MySoils(I).m = M
    End Sub

    Private Sub MediumSand045ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MediumSand045ToolStripMenuItem.Click
        Dim I As Integer
        Dim M As Double
        I = SoilList1.SelectedIndex + 1
        M = sender.Tag
        TXT_m.Text = M
        MySoils(I).m = M
    End Sub

    Private Sub DenseSand040ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DenseSand040ToolStripMenuItem.Click
        Dim I As Integer
        Dim M As Double
        I = SoilList1.SelectedIndex + 1
        M = sender.Tag
        TXT_m.Text = M
        MySoils(I).m = M
    End Sub

    Private Sub LooseSandAndGravel045ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LooseSandAndGravel045ToolStripMenuItem.Click
        Dim I As Integer
        Dim M As Double
        I = SoilList1.SelectedIndex + 1
        M = sender.Tag
        TXT_m.Text = M
        MySoils(I).m = M
    End Sub

    Private Sub MediumDenseSandAndGravel040ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MediumDenseSandAndGravel040ToolStripMenuItem.Click
        Dim I As Integer
        Dim M As Double
        I = SoilList1.SelectedIndex + 1
        M = sender.Tag
        TXT_m.Text = M
        MySoils(I).m = M
    End Sub

    Private Sub DenseSandAndGravel035ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DenseSandAndGravel035ToolStripMenuItem.Click
        Dim I As Integer
        Dim M As Double
        I = SoilList1.SelectedIndex + 1
        M = sender.Tag
        TXT_m.Text = M
        MySoils(I).m = M
    End Sub

    Private Sub NCClay10ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NCClay10ToolStripMenuItem.Click
        Dim I As Integer
        Dim M As Double
        I = SoilList1.SelectedIndex + 1
        M = sender.Tag
        TXT_m.Text = M
        MySoils(I).m = M
    End Sub

    Private Sub OCClayToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OCClayToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Opens the exponent menu beside the button. The coordinates passed to Show, computed from the
    ''' button's right edge and the group box top plus fixed offsets, decide where it appears.
    ''' </summary>
    Private Sub BTN_EST_exp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_EST_exp.Click
        CNTM_EST_EXP.Left = BTN_EST_exp.Left + BTN_EST_exp.Width
        CNTM_EST_EXP.Top = BTN_EST_exp.Top
        CNTM_EST_EXP.Show(Me, 30 + sender.Left + sender.Width + 95, GRB_Eload.Top + sender.Top + 165)
    End Sub

    ''' <summary>
    ''' Writes the item's Tag as the vertical coefficient Coefv of the selected soil and shows it in
    ''' TXT_AlphaV.
    ''' </summary>
    Private Sub SandAndGravel0ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SandAndGravel0ToolStripMenuItem.Click
        Dim I As Integer
        Dim Coef As Double
        I = SoilList1.SelectedIndex + 1
        Coef = sender.Tag
        TXT_AlphaV.Text = Coef
        MySoils(I).Coefv = Coef
    End Sub

    Private Sub Clays1ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Clays1ToolStripMenuItem.Click
        Dim I As Integer
        Dim Coef As Double
        I = SoilList1.SelectedIndex + 1
        Coef = sender.Tag
        TXT_AlphaV.Text = Coef
        MySoils(I).Coefv = Coef
    End Sub

    ''' <summary>
    ''' Shows the vertical-coefficient menu at the same offset scheme used for the exponent menu.
    ''' </summary>
    Private Sub BTN_EST_AlphaV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_EST_AlphaV.Click
        Dim Lct As Point
        Lct = New System.Drawing.Point
        Lct = Control.MousePosition
        Lct.X = Lct.X - Me.Left
        CNTM_EST_AlphaV.Show(Me, 30 + sender.Left + sender.Width + 95, GRB_Eload.Top + sender.Top + 165)
    End Sub

    Private Sub BTN_EST_AlphaH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_EST_AlphaHN.Click
        CNTM_EST_AlphaH.Show(Me, 30 + sender.Left + sender.Width + 95, GRB_Eload.Top + sender.Top + 165)
    End Sub

    ''' <summary>
    ''' Both horizontal-coefficient items store their Tag in Coefh and echo it to TXT_AlphaH.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        Dim I As Integer
        Dim Coef As Double
        I = SoilList1.SelectedIndex + 1
        Coef = sender.Tag
        TXT_AlphaH.Text = Coef
        MySoils(I).Coefh = Coef
    End Sub

    Private Sub ToolStripMenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        Dim I As Integer
        Dim Coef As Double
        I = SoilList1.SelectedIndex + 1
        Coef = sender.Tag
        TXT_AlphaH.Text = Coef
        MySoils(I).Coefh = Coef
    End Sub

    ''' <summary>
    ''' Moving the Nspt slider re-estimates the selected soil's properties. Each estimate is gated
    ''' by its check box, so unchecked properties keep their current record values, which are loaded
    ''' first as defaults.
    ''' </summary>
    Private Sub TRC_Nspt_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TRC_Nspt.Scroll
        Dim I, UV As Integer
        Dim Nspt, Fr, Ky, EL, SUT, G, V As Double
        ' The unit system is read from the first design section and passed to every estimator.
        UV = MOD_3D_Project.Project3D.DesignSections(0).ProjectInfo.UnitSystem
        I = SoilList1.SelectedIndex + 1
        Ky = MySoils(I).FR
        V = MySoils(I).v
        Nspt = TRC_Nspt.Value
        Fr = MySoils(I).FR
        SUT = MySoils(I).c
        Ky = MySoils(I).Su
        EL = MySoils(I).E
        G = MySoils(I).gt
        'Sand
        If CBX_SoilType.SelectedIndex = 0 Then
            If CHK_TRFR.Checked = True Then
                Fr = Soil_EST_FR_Sand_Nspt(Nspt)
            End If
            Ky = 0
            If CHK_TRE.Checked = True Then
                EL = Soil_EST_E_RandolphNSPT(Nspt, V, UV)
            End If
            If CHK_TRG.Checked = True Then
                G = Soil_EST_GT_Nspt(Nspt, 0, UV)
            End If
            ' Slider Value is Integer, so the Double is rounded on assignment. TrackBar throws if
            ' the value falls outside the slider's Minimum to Maximum range.
            TRC_Fr.Value = Fr
            TRC_Su.Value = Ky
        End If
        If CBX_SoilType.SelectedIndex = 3 Then
            If CHK_TRFR.Checked = True Then
                Fr = Soil_EST_FR_Sand_Nspt(Nspt) + 3
            End If
            Ky = 0
            If CHK_TRE.Checked = True Then
                EL = Soil_EST_E_RandolphNSPT(Nspt, V, UV)
            End If
            If CHK_TRG.Checked = True Then
                G = Soil_EST_GT_Nspt(Nspt, 0, UV)
            End If
            TRC_Fr.Value = Fr
            TRC_Su.Value = Ky
        End If
        'Silt
        If (CBX_SoilType.SelectedIndex = 2) Then
            If CHK_TRFR.Checked = True Then
                Fr = Soil_EST_FR_Sand_Nspt(Nspt) * 0.85
            End If
            If CHK_TRC.Checked = True Then
                SUT = Soil_EST_Su_Nspt(Nspt, UV) * 0.25
            End If
            If CHK_TRE.Checked = True Then
                EL = Soil_EST_E_RandolphNSPT(Nspt, V, UV)
            End If
            If CHK_TRG.Checked = True Then
                ' The second argument to Soil_EST_GT_Nspt is chosen per type: 0 for indices 0 and
                ' 3, 1 for index 2, and 2 for index 1.
                G = Soil_EST_GT_Nspt(Nspt, 1, UV)
            End If
            TRC_Fr.Value = Fr
            TRC_Su.Value = 0
            TRC_C.Value = SUT
        End If
        ' Index 1 updates only Su, E and weight. The friction angle keeps its stored value.
        If CBX_SoilType.SelectedIndex = 1 Then
            If CHK_TRSU.Checked = True Then
                Ky = Soil_EST_Su_Nspt(Nspt, UV)
            End If
            If CHK_TRE.Checked = True Then
                EL = Soil_EST_E_RandolphNSPT(Nspt, V, UV)
            End If
            If CHK_TRG.Checked = True Then
                G = Soil_EST_GT_Nspt(Nspt, 2, UV)
            End If
            TRC_Su.Value = Ky
        End If
        ' Blank or invalid peak and constant-volume text falls back to the current friction angle,
        ' so Recheck_SoilKlat always receives numbers.
        Dim FRP, FRCV As Double
        Try
            FRP = TXT_FRpeak.Text
        Catch ex As Exception
            FRP = Fr
        End Try
        Try
            FRCV = TXT_FRcv.Text
        Catch ex As Exception
            FRCV = Fr
        End Try
        Recheck_SoilKlat(I, Fr, FRCV, FRP)
        ' Stored values are rounded: FR, c and Su to 1 decimal, E to whole units. Dry weight and
        ' the undrained E are kept equal to the total weight and E.
        MySoils(I).FR = Math.Round(Fr, 1)
        MySoils(I).c = Math.Round(SUT, 1)
        MySoils(I).Su = Math.Round(Ky, 1)
        MySoils(I).gt = G
        MySoils(I).gd = G
        MySoils(I).E = Math.Round(EL, 0)
        MySoils(I).Eu = MySoils(I).E
        TransferSoiltoPanel(I)
    End Sub
    Sub Link_Trackbars(ByRef N As Double)

    End Sub

    ''' <summary>
    ''' The weight slider holds integers. Under unit systems 2 and up it stores gt times 10 to keep
    ''' one decimal, so gt 1.9 becomes 19.
    ''' </summary>
    Private Sub Soil_ToTrackbars(ByRef MySL As Soil, ByRef MyU As Integer)
        ' Su, c and FR are set on Integer sliders, so fractional values are rounded, and values
        ' outside a slider's range throw.
        TRC_Su.Value = MySL.Su
        TRC_C.Value = MySL.c
        TRC_Fr.Value = MySL.FR
        Select Case MyU
            Case 1
                TRC_Gt.Value = MySL.gt
            Case Else
                TRC_Gt.Value = MySL.gt * 10
        End Select
    End Sub

    Private Sub TRC_Gt_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TRC_Gt.Scroll
        Dim I As Integer
        Dim UC As Double
        UC = 1

        Try
            ' Unit systems 2 and up read the slider as tenths, so 185 gives 18.5. System 1 reads it
            ' directly.
            Select Case MOD_3D_Project.Project3D.DesignSections(0).ProjectInfo.UnitSystem
                Case 1
                    UC = 1
                Case Else
                    UC = 10
            End Select
            I = SoilList1.SelectedIndex + 1
            ' The result is kept to 2 decimals, and gd is kept equal to gt as in the Nspt handler.
            MySoils(I).gt = Math.Round(TRC_Gt.Value / UC, 2)
            MySoils(I).gd = MySoils(I).gt
        Catch ex As Exception
        End Try
        ' This runs even when the block above failed, because the catch is empty.
        TransferSoiltoPanel(I)
    End Sub

    ''' <summary>
    ''' The slider yields whole degrees. The peak and constant-volume angles fall back to that value
    ''' when their boxes do not parse, before Recheck_SoilKlat and the store.
    ''' </summary>
    Private Sub TRC_Fr_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TRC_Fr.Scroll
        Dim I As Integer
        Dim Fr As Double
        I = SoilList1.SelectedIndex + 1
        Fr = Convert.ToDouble(Math.Round(TRC_Fr.Value, 2))
        Dim FRP, FRCV As Double
        Try
            FRP = TXT_FRpeak.Text
        Catch ex As Exception
            FRP = Fr
        End Try
        Try
            FRCV = TXT_FRcv.Text
        Catch ex As Exception
            FRCV = Fr
        End Try
        Recheck_SoilKlat(I, Fr, FRCV, FRP)
        MySoils(I).FR = Fr
        TransferSoiltoPanel(I)
    End Sub

    Private Sub TRC_C_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TRC_C.Scroll
        Dim I As Integer
        Dim C As Double
        I = SoilList1.SelectedIndex + 1
        ' Unlike the weight slider, c and Su are stored directly from the slider with no unit
        ' scaling.
        C = TRC_C.Value
        MySoils(I).c = C
        TransferSoiltoPanel(I)
    End Sub

    Private Sub TRC_Su_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TRC_Su.Scroll
        Dim I As Integer
        Dim Su As Double
        I = SoilList1.SelectedIndex + 1
        Su = TRC_Su.Value
        MySoils(I).Su = Su
        TransferSoiltoPanel(I)
    End Sub

    ''' <summary>
    ''' Shared by three menu items, each of whose Tag is a divisor Alpha. FR = FRcv + (FRpeak -
    ''' FRcv) / Alpha, rounded to 1 decimal. For example, FRcv 30, FRpeak 36 and Alpha 3 give 32.0.
    ''' </summary>
    Private Sub FRFRcvFRpeakFRcv13ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FRFRcvFRpeakFRcv13ToolStripMenuItem.Click, FRFRcvToolStripMenuItem.Click, FRFRcvFRpeakFRcv15ToolStripMenuItem.Click
        Dim Alpha, FRCV, FRP, FR1 As Double
        Dim E1 As Integer
        Dim Message As String = ""
        Try
            Alpha = sender.Tag
            ' E1 and Message are set before each conversion so the catch can report which box
            ' failed. E1 = 1 focuses the constant-volume box and E1 = 2 the peak box. E1 is then
            ' reused as the soil index.
            E1 = 1
            Message = "Missing Constant Volume Shear friction angle."
            FRCV = TXT_FRcv.Text
            E1 = 2
            Message = "Missing Peak friction angle."
            FRP = TXT_FRpeak.Text
            FR1 = FRCV + (FRP - FRCV) / Alpha
            FR1 = Math.Round(FR1, 1)
            E1 = SoilList1.SelectedIndex + 1
            Recheck_SoilKlat(E1, FR1, FRCV, FRP)
            MySoils(E1).FR = FR1
            TXTfr.Text = FR1
        Catch ex As Exception
            MsgBox(Message, vbOKOnly, "Warning: Missing Parameter")
            If E1 = 1 Then
                TXT_FRcv.Focus()
            End If
            If E1 = 2 Then
                TXT_FRpeak.Focus()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Places the friction-angle menu just right of the button by adding the tab control, group box
    ''' and button offsets. Any exception from Show is ignored.
    ''' </summary>
    Private Sub BTN_FRestimate_Click(sender As System.Object, e As System.EventArgs) Handles BTN_FRestimaten.Click
        Dim P1, P2 As Integer
        P1 = TabControl1.Location.X + sender.location.x + 2 + sender.width
        P2 = TabControl1.Location.Y + GRBSoilData.Location.Y + sender.location.y + 23
        Try

            CNTM_FR_Calc.Show(Me, P1, P2)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTN_FRcv_Estimate_Click(sender As System.Object, e As System.EventArgs) Handles BTN_FRcv_EstimateN.Click
        Dim P1, P2 As Integer
        P1 = TabControl1.Location.X + sender.location.x + GRB_CLAYS_FCV.Location.X + 2 + sender.width
        P2 = TabControl1.Location.Y + GRBSoilData.Location.Y + GRB_CLAYS_FCV.Location.Y + sender.location.y + 23
        ' Clay (type index 1) gets its own constant-volume menu. All other types share the general
        ' estimate menu at the same position.
        If Not CBX_SoilType.SelectedIndex = 1 Then
            Try
                CNTM_FRcv_Estimate.Show(Me, P1, P2)

            Catch ex As Exception

            End Try
        Else
            Try
                CNTM_FrCV_Clay.Show(Me, P1, P2)

            Catch ex As Exception

            End Try
        End If

    End Sub
End Class
End Namespace
