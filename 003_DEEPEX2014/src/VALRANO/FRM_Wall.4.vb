' Event handlers for the wall editing form: each handler copies what the user typed into the wall
' record MyW1(nLST) and refreshes the dependent fields. The index nLST is shared with the list box
' LST. Validating handlers call ValidatePositiveNumber; if it throws, they cancel the focus change
' and show the message in ErrorProvider1. Validated handlers run only after validation succeeds.
' They clear that error, write the value, recompute derived section data, and call Invalidate to
' repaint. UpdateMaterials1 fills the material combo boxes from the project's material arrays and
' from the module-level GFRP list.
Imports Networker.Data.IO
Imports DEEPEX2014.MOD_DesignSections
Imports DEEPEX2014.MOD_Beam
Imports DEEPEX2014.MOD_Materials
Imports System.ComponentModel
Imports Networker
Imports System.Text.Json
Imports System.Text.Json.Serialization

Imports DEEPEX2014.MOD_GFRP_Material
Imports System.Runtime.InteropServices

Imports System.Net.Http.Headers
Imports GMap.NET

Namespace DEEPEX2014
Partial Public Class FRM_Wall
    Inherits System.Windows.Forms.Form

#Region "Private Sub Subroutines"
    ''' <summary>
    ''' Each list is filled inside its own Try, so a failure in one list (for example, a material
    ''' array that is Nothing) leaves that combo box as it is and the remaining lists are still
    ''' filled. Exceptions are swallowed silently.
    ''' </summary>
    Private Sub UpdateMaterials1(ByRef P3 As Project3D_Deep)
        Dim nmat As Integer
        Try
            UpdateMaterialList(CBX_ConcMat, P3.Concrete)
        Catch ex As Exception
        End Try
        Try
            UpdateMaterialList(CBX_UnreinforcedPiles, P3.Concrete)
            ' The entry is inserted after the fill, so concrete material j sits at index j+1 here
            ' but at index j in CBX_ConcMat, and index 0 means "same as reinforced piles".
            CBX_UnreinforcedPiles.Items.Insert(0, "Same as reinforced piles")
        Catch ex As Exception
        End Try
        Try
            UpdateMaterialList(CBX_SteelMat, P3.Steel)
        Catch ex As Exception
        End Try
        Try
            UpdateMaterialList(CBX_RebarMat, P3.RebarSteel)
        Catch ex As Exception
        End Try
        Try
            UpdateMaterialList(CBX_Timber, P3.Timber)
        Catch ex As Exception
        End Try
        Try
            UpdateMaterialList(CBX_TimberMAT, P3.Timber)
        Catch ex As Exception
        End Try
        Try
            User_Mat.Items.Clear()
            ' GetUpperBound gives the last index, so the loop covers every element. Each item is
            ' the array index, a colon and the name, so the item position matches the UserMat
            ' index.
            nmat = P3.UserMat.GetUpperBound(0)
            For j As Integer = 0 To nmat
                User_Mat.Items.Add(j & ": " & P3.UserMat(j).Name)
            Next
        Catch ex As Exception
        End Try
        Try
            CBX_GFRP.Items.Clear()
            ' The GFRP list comes from the module-level GFRP_Materials collection, not from the
            ' project P3.
            For Each X In MOD_GFRP_Material.GFRP_Materials
                CBX_GFRP.Items.Add(X.Name)
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_Name_Validated(sender As Object, e As System.EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sVal As String = sender.text
        ' An empty name is replaced by a single space before it is stored, and the entry at the
        ' same index in LST is rewritten to match.
        If sVal = "" Then sVal = " "
        MyW1(nLST).Name = sVal
        LST.Items(nLST) = MyW1(nLST).Name
    End Sub

    Private Sub TXT_Dwall_Validated(sender As Object, e As System.EventArgs) Handles TXT_Dwall.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sVal As String = sender.text
        Dim a, b, B1, A1, J As Double
        Dim isnew As Boolean = False
        Dim nf As Integer
        ' The factor from W to section dimensions is 12 when UnitSystem is below 2, and ConvLD
        ' otherwise.
        Dim nsP1 As Double = 12
        If P3.GeneralInfo.UnitSystem >= 2 Then
            nsP1 = P3.GeneralInfo.ConvLD
        End If
        Dim tmpv As Double = sender.text
        ' W is compared before it is overwritten, so isnew is True only when the value actually
        ' changed; it gates the recalculation prompt further down.
        If tmpv <> MyW1(nLST).W Then isnew = True
        MyW1(nLST).W = sender.Text
        If RB_DiaphragmWall.Checked Then
            TXT_D.Text = MyW1(nLST).W
            nf = 0
            ' For a diaphragm wall, H is W times ConvLD rounded to RoundDX.
            ' Update_Section_PropertiesWall then recomputes the section, and the boxes show the
            ' resulting A, Ixx and H.
            MyW1(nLST).Diaphragm(nf).H = Math.Round(MyW1(nLST).W * P3.GeneralInfo.ConvLD, P3.GeneralInfo.RoundDX)
            MyW1(nLST).Diaphragm(nf).Update_Section_PropertiesWall(MyW1(nLST).W, MyW1(nLST).S, True, P3.GeneralInfo)
            TXT_Afix.Text = MyW1(nLST).Diaphragm(nf).A
            TXT_Ixx.Text = MyW1(nLST).Diaphragm(nf).Ixx
            TXT_D.Text = MyW1(nLST).Diaphragm(nf).H
        End If
        If RB_SecantPile.Checked Or RB_TangentPile.Checked Or RB_SoldierPile.Checked Then
            If MyW1(nLST).UseReinforcement Then
                TXT_D.Text = MyW1(nLST).W
                ' Swater is capped at min(W, S) and Sact is clamped into [Swater, S]. For example,
                ' W=0.8, S=1.0 and Sact=0.5 gives Swater=0.8 and Sact=0.8, while Sact=1.2 would
                ' become 1.0.
                MyW1(nLST).Swater = Math.Min(MyW1(nLST).W, MyW1(nLST).S)
                MyW1(nLST).Sact = Math.Max(MyW1(nLST).Sact, MyW1(nLST).Swater)
                MyW1(nLST).Sact = Math.Min(MyW1(nLST).Sact, MyW1(nLST).S)
                TXT_Swater.Text = MyW1(nLST).Swater
                TXT_Sact.Text = MyW1(nLST).Sact
                nf = 0
                If Not MyW1(nLST).UsePlainConcrete Then
                    ' Type 0 is treated as a solid circle: Bf equals H, Tw is zero, A=πH²/4 and
                    ' Ixx=πH⁴/64. For H=12 that gives A≈113.1 and Ixx≈1017.9.
                    If MyW1(nLST).Diaphragm(nf).Type = 0 Then
                        MyW1(nLST).Diaphragm(nf).H = MyW1(nLST).W * nsP1
                        ' This test uses the current design section's unit system, whereas nsP1
                        ' was chosen from the general unit system, so the override only changes H
                        ' when the two systems disagree.
                        If P3.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2 Then
                            MyW1(nLST).Diaphragm(nf).H = MyW1(nLST).W * P3.GeneralInfo.ConvLD
                        End If
                        MyW1(nLST).Diaphragm(nf).Bf = MyW1(nLST).Diaphragm(nf).H
                        MyW1(nLST).Diaphragm(nf).Tw = 0
                        MyW1(nLST).Diaphragm(nf).A = Math.PI * MyW1(nLST).Diaphragm(nf).H ^ 2 / 4
                        MyW1(nLST).Diaphragm(nf).Ixx = Math.PI * MyW1(nLST).Diaphragm(nf).H ^ 4 / 64
                        TXT_Afix.Text = MyW1(nLST).Diaphragm(nf).A
                        TXT_Ixx.Text = MyW1(nLST).Diaphragm(nf).Ixx
                        TXT_D.Text = MyW1(nLST).Diaphragm(nf).H
                    ElseIf MyW1(nLST).Diaphragm(nf).Type = 4 Then
                        MyW1(nLST).Diaphragm(nf).H = MyW1(nLST).W * nsP1
                        MyW1(nLST).Diaphragm(nf).A = Math.Round(Math.PI * MyW1(nLST).Diaphragm(nf).H ^ 2 / 4, P3.GeneralInfo.RoundA)
                        MyW1(nLST).Diaphragm(nf).Ixx = PipeI(MyW1(nLST).Diaphragm(nf).H, MyW1(nLST).Diaphragm(nf).H * 0.5, P3.GeneralInfo.RoundIX)
                        TXT_Afix.Text = MyW1(nLST).Diaphragm(nf).A
                        TXT_Ixx.Text = MyW1(nLST).Diaphragm(nf).Ixx
                        TXT_D.Text = MyW1(nLST).Diaphragm(nf).H
                    End If
                Else
                    ' For plain concrete, secant piles are excluded here and take the branch
                    ' below. The other pile types use the same circle formulas, but the boxes show
                    ' values rounded to two decimals.
                    If MyW1(nLST).Diaphragm(nf).Type = 0 And Not RB_SecantPile.Checked Then
                        MyW1(nLST).Diaphragm(nf).H = MyW1(nLST).W * nsP1
                        If P3.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2 Then
                            MyW1(nLST).Diaphragm(nf).H = MyW1(nLST).W * P3.GeneralInfo.ConvLD
                        End If
                        MyW1(nLST).Diaphragm(nf).Bf = MyW1(nLST).Diaphragm(nf).H
                        MyW1(nLST).Diaphragm(nf).Tw = 0
                        MyW1(nLST).Diaphragm(nf).A = Math.PI * MyW1(nLST).Diaphragm(nf).H ^ 2 / 4
                        MyW1(nLST).Diaphragm(nf).Ixx = Math.PI * MyW1(nLST).Diaphragm(nf).H ^ 4 / 64
                        TXT_Afix.Text = Math.Round(MyW1(nLST).Diaphragm(nf).A, 2)
                        TXT_Ixx.Text = Math.Round(MyW1(nLST).Diaphragm(nf).Ixx, 2)
                        TXT_D.Text = Math.Round(MyW1(nLST).Diaphragm(nf).H, 2)
                    ElseIf RB_SecantPile.Checked Then
                        ' Secant diameter and spacing are both scaled by nsP1 before
                        ' SecantCirclesProperties is called. Afterwards, a and J are stored
                        ' rounded to one decimal as A and Ixx; b is not read again.
                        Dim ddi As Double = MyW1(nLST).W * nsP1
                        Dim si As Double = MyW1(nLST).S * nsP1
                        SecantCirclesProperties(ddi, si, a, b, J)
                        MyW1(nLST).Diaphragm(0).A = Math.Round(a, 1)
                        MyW1(nLST).Diaphragm(0).Ixx = Math.Round(J, 1)
                        TXT_D.Text = Math.Round(ddi, 2)
                        TXT_Afix.Text = Math.Round(a, 1)
                        TXT_Ixx.Text = Math.Round(J, 1)
                    End If
                End If
            Else
                ' Without reinforcement, a Beam of Type 1 with the concrete-fill box checked
                ' offers to rebuild the pipe properties, but only when W changed. The prompt is in
                ' Italian when LangNumber is 1.
                If MyW1(nLST).Beam.Type = 1 And CHK_FillConc.Checked Then
                    If isnew Then
                        Dim msg As String = "Would you like to recalculate structural properties?"
                        Dim caption As String = MyProgName & ":  Warning"
                        If LangNumber = 1 Then
                            msg = "Si desidera ricalcolare le proprietà strutturali della sezione?"
                            caption = MyProgName & ":  Avviso"
                        End If
                        If MsgBox(msg, vbYesNo, caption) = vbYes Then
                            ' The three text boxes are converted implicitly to Double; any
                            ' conversion or update error is swallowed and the old properties stay.
                            Try
                                Dim Dsp As Double = Me.TXT_Dsp.Text
                                Dim Tw1I As Double = Me.TXT_TwSP.Text
                                Dim ConcI As Double = Me.TXT_ConcIeffect.Text
                                UpdateMyPipeProp(Dsp, Tw1I, CHK_FillConc.Checked, ConcI)
                            Catch ex As Exception
                            End Try
                        End If

                    End If
                    ' The beam depth is scaled back by nsP1 and compared with W at three decimals.
                    ' For example, D=24 with nsP1=12 matches W=2.0 and changes nothing. On a
                    ' mismatch, Swater is reset to W and Sact is re-clamped into [Swater, S].
                    If Math.Round(MyW1(nLST).Beam.D / nsP1, 3) <> Math.Round(MyW1(nLST).W, 3) Then
                        MyW1(nLST).Swater = MyW1(nLST).W
                        MyW1(nLST).Sact = Math.Max(MyW1(nLST).Sact, MyW1(nLST).Swater)
                        MyW1(nLST).Sact = Math.Min(MyW1(nLST).Sact, MyW1(nLST).S)
                        TXT_Swater.Text = MyW1(nLST).Swater
                        TXT_Sact.Text = MyW1(nLST).Sact
                    End If
                End If
            End If
            ' This runs after the branches above, so for secant piles it overrides Swater again:
            ' W=0.4, S=1.0 gives Swater=0.4, while W=0.6, S=1.0 gives Swater=1.0. Sact is not
            ' re-clamped after this.
            If RB_SecantPile.Checked Then
                If MyW1(nLST).W < 0.5 * MyW1(nLST).S Then
                    MyW1(nLST).Swater = MyW1(nLST).W
                Else
                    MyW1(nLST).Swater = MyW1(nLST).S
                End If
                TXT_Swater.Text = MyW1(nLST).Swater
            End If
        End If
        ' A secondary pile section is set only for WallType 2; the two calls below run for every
        ' wall type.
        If MyW1(nLST).WallType = 2 Then
            SetSecondaryPileSection(MyW1(nLST), P3.GeneralInfo)
        End If
        PassMultipleDiaphragmProperties(MyW1(nLST))
        UpdateConcreteCoverSoldierPile(MyW1(nLST))
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Both TXT_Dwall and TXT_SP_Clays_M share this check, so neither Validated handler runs on a
    ''' value the check rejects.
    ''' </summary>
    Private Sub TXT_Dwall_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Dwall.Validating, TXT_SP_Clays_M.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_SP_ClaysM_Validated(sender As Object, e As System.EventArgs) Handles TXT_SP_Clays_M.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sVal As String = sender.text
        ' The text is converted implicitly on assignment; the positivity check already ran in the
        ' shared Validating handler.
        MyW1(nLST).SP_ClaysM = sender.Text
    End Sub


    ''' <summary>
    ''' The same text becomes both the designation DES and the Name. An error during assignment is
    ''' shown in ErrorProvider1 but does not cancel the focus change.
    ''' </summary>
    Private Sub CBX_STEELSECTION_Validated(sender As Object, e As System.EventArgs) Handles CBX_SteelSection.Validated, CBX_SoldierPile1.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sVal As String = sender.text
        Try
            MyW1(nLST).Beam.DES = sVal
            MyW1(nLST).Beam.Name = sVal
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
        Me.Invalidate()
    End Sub

    Private Sub CBX_STEELSECTION_Validating(sender As Object, e As CancelEventArgs) Handles CBX_SteelSection.Validating, CBX_SoldierPile1.Validating
        Try
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub CBX_STEELSECTION_KeyDown(sender As Object, e As KeyEventArgs) Handles CBX_SteelSection.KeyDown, CBX_SoldierPile1.KeyDown, CBX_Pipe.KeyDown
        ' Key value 13 is Enter, which commits the typed designation. The text is then mirrored
        ' into both steel combo boxes so they show the same section, and the soldier-pile concrete
        ' cover is refreshed.
        If e.KeyValue.ToString = "13" Then
            Try
                Dim sV As String = sender.text
                Dim Res As String
                ScanAndUpdateSoldierPileDesignation(sV, sender)
                CBX_SteelSection.Text = sV
                CBX_SoldierPile1.Text = sV
                Dim pos1 As Integer = LST.SelectedIndex
                UpdateConcreteCoverSoldierPile(MyW1(nLST))
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads the designation from CBX_Pipe rather than from the sender, passes the button itself to
    ''' ScanAndUpdateSoldierPileDesignation, and copies the text into both steel section combo
    ''' boxes.
    ''' </summary>
    Private Sub CBX_STEELPipe_Apply(sender As Object, e As EventArgs) Handles BTN_Pipe_ApplySection.Click
        Try
            Dim sV As String = CBX_Pipe.Text
            Dim Res As String
            ScanAndUpdateSoldierPileDesignation(sV, sender)
            CBX_SteelSection.Text = sV
            CBX_SoldierPile1.Text = sV
            Dim pos1 As Integer = LST.SelectedIndex
            UpdateConcreteCoverSoldierPile(MyW1(nLST))
        Catch tes As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Re-applies the text in CBX_SteelSection. Unlike the Enter key and the pipe button, it does
    ''' not refresh the soldier-pile concrete cover.
    ''' </summary>
    Private Sub CBX_BEam_Apply(sender As Object, e As EventArgs) Handles BTN_Beam_Reload.Click
        Try
            Dim sV As String = CBX_SteelSection.Text
            Dim Res As String
            ScanAndUpdateSoldierPileDesignation(sV, sender)
            CBX_SteelSection.Text = sV
            CBX_SoldierPile1.Text = sV
            Dim pos1 As Integer = LST.SelectedIndex
        Catch tes As Exception
        End Try
    End Sub

    Private Sub TXT_Asp_Validated(sender As Object, e As System.EventArgs) Handles TXT_Asp.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sVal As String = sender.text
        ' The text is converted implicitly into the beam's area.
        MyW1(nLST).Beam.A = sender.Text
        Try
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_Asp_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Asp.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Bfsp_Validated(sender As Object, e As System.EventArgs) Handles TXT_Bfsp.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sVal As String = sender.text
        MyW1(nLST).Beam.bf = sender.Text
        ' With auto-dimensioning checked, a flange width change re-runs AutoDimensionWall for the
        ' current wall type, using the AskAutoDimensionSpacingB setting.
        If CHK_AutoDimension.Checked Then
            AutoDimensionWall(MyW1(nLST).WallType, MyW1(nLST), AskAutoDimensionSpacingB)
        End If
        Me.Invalidate()
    End Sub

    Private Sub TXT_BFsp_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Bfsp.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Dsp_Validated(sender As Object, e As System.EventArgs) Handles TXT_Dsp.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sVal As String = sender.text
        ' The depth is also mirrored into the pipe outer diameter box, so the pipe tab shows the
        ' same value before auto-dimensioning and the repaint.
        MyW1(nLST).Beam.D = sender.Text
        TXT_Pipe_OD.Text = MyW1(nLST).Beam.D
        If CHK_AutoDimension.Checked Then
            AutoDimensionWall(MyW1(nLST).WallType, MyW1(nLST), AskAutoDimensionSpacingB)
        End If
        Me.Invalidate()
    End Sub

    Private Sub TXT_Dsp_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Dsp.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_ESteel_Validated(sender As Object, e As System.EventArgs)
        ErrorProvider1.SetError(sender, "")
        Dim sVal As String = sender.text
        ' The text is converted implicitly into the wall's steel modulus Esteel.
        MyW1(nLST).Esteel = sender.Text
        Try
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_ESTeel_Validating(sender As Object, e As CancelEventArgs)
        Try
            ' Same positivity check as the other numeric boxes; a rejected value keeps focus in
            ' the box with the message shown.
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub CBX_FySteel_Validated(sender As Object, e As System.EventArgs)
        ErrorProvider1.SetError(sender, "")
        Dim sVal As String = sender.text
        ' The combo box text is converted implicitly into the wall's FySteel value.
        MyW1(nLST).FySteel = sender.Text
        Try
        Catch ex As Exception
        End Try
    End Sub

#End Region


End Class
End Namespace
