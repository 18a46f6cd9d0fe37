' Form event handlers that react to the wizard's choices of pressure method, analysis type, wall
' style and tiering by showing or hiding panels and filling in default values. They also build the
' tier table and set up a retaining wall for quay and gravity problems. Both tier buttons fill
' DGV_Tiers through UpdateDGVtierRow. WizardSetupQuayProblem reads the form's text boxes and may
' clone and resize the wall section picked in CBX_RT_WALL. It then copies that section into the
' first stage's wall. The handlers share Project3D, MyProblemType, nDesignSection, Tbase and
' Tstem.
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_3D_Project
Imports dx2014Utils
Imports DEEPEX2014.MOD_DesignSectionClass

Namespace DEEPEX2014
Partial Public Class FRM_Wizard
Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each branch only sets flags and combo values, and the three panel visibilities are applied
    ''' once after the Select. Show2key and ShowCustomApp start False and showPressureArea starts
    ''' True. So indices 0–3 and any index not listed hide both option panels and show the
    ''' resistance-pressure area.
    ''' </summary>
    Private Sub CBX_Classical_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Classical.SelectedIndexChanged

        Dim Show2key As Boolean
        Dim ShowCustomApp As Boolean
        Dim showPressureArea As Boolean = True

        Select Case CBX_Classical.SelectedIndex

            Case 0, 1, 2, 3 'cantilever or rankine coulomb

            Case 4, 6 'EAB

                Show2key = True
                ' If the user answers No, the current beam-support choice stays as it is, and the
                ' two-key panel is still shown.
                If CBX_LEM_BeamSupportAnalysis.SelectedIndex <> 0 Then 'not blum

                    Dim str As String = "German EAB document is typically applied with Blum's method." &
                                        "In some cases/stages though, Blum results in unrealistic or negative support reactions." &
                                        " Would you like to use Blum's wall analysis method?"

                    Dim resp As MsgBoxResult = MsgBox(str, MsgBoxStyle.YesNo, MyProgName & ":  EAB methods")

                    If resp = MsgBoxResult.Yes Then

                        CBX_LEM_BeamSupportAnalysis.SelectedIndex = 0

                    End If

                End If

            ' Offers to switch the beam analysis to index 6. It then applies the remaining
            ' defaults whatever the answer: two-step surcharge, the WMATA surcharge on
            ' GeneralInfo, a toe safety factor of 1.2, distribution index 6, and a hidden
            ' resistance-pressure panel.
            Case 7

                If CBX_LEM_BeamSupportAnalysis.SelectedIndex <> 6 Then 'not WMATA
                    Dim str As String = "WMATA pressures methods are typically applied with a continuous beam method fixed at subgrade" &
                                        "In some cases/stages though this might result in unrealistic or negative support reactions." &
                                        " Would you like to use the WMATA wall analysis method?"
                    Dim resp As MsgBoxResult = MsgBox(str, MsgBoxStyle.YesNo, MyProgName & ":  WMATA methods")
                    If (resp = MsgBoxResult.Yes) Then
                        CBX_LEM_BeamSupportAnalysis.SelectedIndex = 6
                    End If
                End If
                RB_Q_twoStep.Checked = True

                SetSurchargeWMATA(Project3D.GeneralInfo)

                ' The numeric literal is implicitly converted to the text "1.2".
                TXT_ToeMinFS.Text = 1.2
                TXT_ToeMinFS_CANT.Text = 1.2

                CBX_DistributionApproach.SelectedIndex = 6
                showPressureArea = False

            ' Unlike case 7, no prompt is shown here and surcharge is switched off.
            Case 8

                RB_Q_doNotUse.Checked = True
                TXT_ToeMinFS.Text = 1.3
                TXT_ToeMinFS_CANT.Text = 1.3
                CBX_DistributionApproach.SelectedIndex = 7


            ' All three combos are forced without asking the user.
            Case 10 ' schroeder

                CBX_LEM_BeamSupportAnalysis.SelectedIndex = 5
                CBX_MIN_PRESSURE_TYPE.SelectedIndex = 7
                CBX_DistributionApproach.SelectedIndex = 0

            Case 13

                ShowCustomApp = True
                ' The custom panel is moved onto the two-key panel's spot. Show2key is False here,
                ' so only one of the two panels is visible at that location.
                PAN_CUSTOM_APP_H.Location = PAN_AdaptKaKo.Location
                Show2key = False

        End Select

        PAN_AdaptKaKo.Visible = Show2key
        PAN_CUSTOM_APP_H.Visible = ShowCustomApp
        PAN_RESIST_PRESSURES.Visible = showPressureArea

    End Sub

    Private Sub CHK_IsHYD_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub RB_FEM_CheckedChanged(sender As Object, e As EventArgs) Handles RB_FEM.CheckedChanged

        ' Unchecking FEM re-enables only GroupBox4. This handler never re-enables
        ' GRB_ClassicalMethods.
        If RB_FEM.Checked Then
            GRB_ClassicalMethods.Enabled = False
            GroupBox4.Enabled = False
        Else
            GroupBox4.Enabled = True
        End If

    End Sub

    Private Sub RB_SegmentedWall_CheckedChanged(sender As Object, e As EventArgs) Handles RB_SegmentedWall.CheckedChanged

        GRB_Segmented.Visible = RB_SegmentedWall.Checked
        ' EFG_SUP2 is hidden when segmented is checked but is not reshown here when it is
        ' unchecked.
        If RB_SegmentedWall.Checked Then EFG_SUP2.Visible = False

        ' The tieback panel depends only on the problem type, not on the check state: it is hidden
        ' only for type 9.
        If MyProblemType = 9 Then
            PAN_SEG_TIEBACKS.Visible = False
        Else
            PAN_SEG_TIEBACKS.Visible = True
        End If

    End Sub


    ''' <summary>
    ''' Default metric values are excavation 16, embedment 2, offset 1.5, step 3.5 and first 2.5.
    ''' The English values are 50, 6, 5, 10 and 8.
    ''' </summary>
    Private Sub BTN_AddTier_Click(sender As Object, e As EventArgs) Handles BTN_AddTier.Click

        Dim defexc = 16.0
        Dim defemb = 2.0
        Dim defstp = 3.5
        Dim def1st = 2.5
        Dim defoff = 1.5

        If Project3D.GeneralInfo.UnitSystem = eUnitSystem.English Then
            defexc = 50.0
            defemb = 6.0
            def1st = 8.0
            defstp = 10.0
            defoff = 5
        End If

        DGV_Tiers.Rows.Add()
        ' The row just added is taken to be the grid's last row.
        Dim r As Integer = DGV_Tiers.Rows.Count - 1
        UpdateDGVtierRow(DGV_Tiers, r, defexc, defemb, defoff, defstp, def1st)

    End Sub

    ''' <summary>
    ''' Writes one tier into row i. The columns are excavation, embedment, offset, first value and
    ''' step value, in that order, which differs from the parameter order. The ByRef arguments are
    ''' only read.
    ''' </summary>
    Private Sub UpdateDGVtierRow(ByRef D As DataGridView, ByRef i As Integer, ByRef valExc As Double,
                                 ByRef valEmb As Double, ByRef xOff As Double, ByRef valStp As Double, ByRef val1st As Double)

        D.Item(0, i).Value = valExc
        D.Item(1, i).Value = valEmb
        D.Item(2, i).Value = xOff
        D.Item(3, i).Value = val1st
        D.Item(4, i).Value = valStp

    End Sub

    ''' <summary>
    ''' Splits the available depth in TXT_D into tiers of the default length and gives any remainder
    ''' to the last tier. Non-numeric text in TXT_D makes the implicit Double conversion throw.
    ''' </summary>
    Private Sub BTN_TIERS_AUTO_GEN_Click(sender As Object, e As EventArgs) Handles BTN_TIERS_AUTO_GEN.Click

        DGV_Tiers.Rows.Clear()

        Dim Davail As Double = TXT_D.Text
        Dim Dft = 16.0
        Dim Dinc = 2.0
        Dim toe1 = 3.5
        Dim toeN = 2.5
        Dim df1 = 1.5

        If Project3D.GeneralInfo.UnitSystem = eUnitSystem.English Then
            Dft = 50.0
            Dinc = 6
            toeN = 8
            toe1 = 10.0
            df1 = 5
        End If

        ' CInt rounds to nearest with ties to even, and Max guarantees at least one row. Metric
        ' example: 40/16=2.5 gives 2 rows, 45/16≈2.81 gives 3 rows.
        Dim nRows As Integer = CInt(Math.Max(Davail / Dft, 1))
        Dim Ltiers As New List(Of Double)
        Dim Ttiers As New List(Of Double)
        Dim T As Double
        Dim L As Double

        For i = 0 To nRows - 1
            Ltiers.Add(Dft)
            T = T + Dft
            Ttiers.Add(T)
        Next

        ' Walks back from the deepest tier. A tier whose running total passes the depth is
        ' shortened to the remainder if the tier above it ends short of the depth; otherwise it is
        ' removed. For 45 with totals 16, 32, 48, the last tier becomes 45−32=13.
        For i = Ltiers.Count - 1 To 0 Step -1
            If Ttiers(i) > Davail Then
                If i > 0 Then
                    If Ttiers(i - 1) < Davail Then
                        Dim lastTier = Davail - Ttiers(i - 1)
                        Ltiers(i) = lastTier
                        Exit For
                    Else
                        Ltiers.RemoveAt(i)
                        Ttiers.RemoveAt(i)
                    End If
                End If
            End If
        Next
        ' If the tiers end short of the depth, the rest is appended as a new tier. For 40 with
        ' totals 16 and 32, a tier of 8 is added, giving 16, 16, 8.
        L = Ttiers(Ttiers.Count - 1)
        If L < Davail Then
            Ltiers.Add(Davail - L)
        End If

        ' A single tier always spans the full depth. For example, a depth of 10 turns the lone 16
        ' into 10.
        If Ltiers.Count = 1 Then
            Ltiers(0) = Davail
        End If

        For i = 0 To Ltiers.Count - 1
            DGV_Tiers.Rows.Add()

            ' toe1 lands in the step column and toeN in the first column, which matches the order
            ' used by BTN_AddTier_Click.
            UpdateDGVtierRow(DGV_Tiers, i, Ltiers(i), Dinc, df1, toe1, toeN)
        Next

    End Sub

    Private Sub RB_TIERED_CheckedChanged(sender As Object, e As EventArgs) Handles RB_TIERED.CheckedChanged
        GRB_TIERS.Visible = RB_TIERED.Checked
    End Sub

    ''' <summary>
    ''' The precast options group takes the segmented group's place on the form.
    ''' </summary>
    Private Sub RB_MSE_CheckedChanged(sender As Object, e As EventArgs) Handles RB_MSE_Opts.CheckedChanged

        GRB_MSE_OPTS_PRECAST.Location = GRB_Segmented.Location
        GRB_MSE_OPTS_PRECAST.Visible = RB_MSE_Opts.Checked

        ' The boring is looked up at the combo index plus one, and its first layer's elevation
        ' becomes the initial ground level. With no selection, the index -1 gives boring 0.
        Dim iBO = CBX_Borings.SelectedIndex + 1
        TXT_InitialGroundEL.Text = Project3D.Borings(iBO).MyLayers(1).EL

    End Sub

    ''' <summary>
    ''' Sets up the retaining-wall section for the current design section and then links the first
    ''' stage's wall to it. Sizing happens only when the form height differs from the section height
    ''' and the user agrees.
    ''' </summary>
    Private Sub WizardSetupQuayProblem(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)

        Dim iPA, icore As Integer
        iPA = (CBX_RT_WALL.SelectedIndex)
        ' With no selection, SelectedIndex is -1, so the first section is used.
        If iPA < 0 Then iPA = 0
        icore = MOD_DesignSections.GetMyDSparent(P3.DesignSections, nDesignSection)
        Dim ndsWithRTWallPick = DesignSection.NumberOfParentDSusingSameRTwall(P3.DesignSections, icore, iPA)
        ' When other parent design sections already use the picked wall, a copy is appended and
        ' used instead. The edits below then do not change their wall. Because + binds tighter
        ' than &, three existing sections give the name "Quaywall & 4".
        If ndsWithRTWallPick > 0 Then

            Dim x As New MOD_RT_WALL.RT_Wall

            MOD_RT_WALL.Copy_RT_Wall(P3.RT_WallSections(iPA), x)
            x.Name = "Quaywall & " & P3.RT_WallSections.Count + 1
            P3.RT_WallSections.Add(x)
            iPA = P3.RT_WallSections.Count - 1

        End If

        Dim hForm As Double = TXT_Hwall.Text
        Dim hWall = P3.RT_WallSections(iPA).H
        If hForm <> hWall Then
            Dim sA = "Gravity wall height different than form value. Would you like to automatically have us size the gravity wall?"
            Dim resp As MsgBoxResult = MsgBox(sA, MsgBoxStyle.YesNo, MyProgName & ":  Gravity wall size")

            If resp = MsgBoxResult.Yes Then
                Select Case MyProblemType

                    ' Cantilever sizing example, metric with H=10: B=Round(8)=8, Tt=Th=Xs=1.5,
                    ' Ys=10−1.5=8.5, and Ts=8−2×1.5=5.
                    Case ProblemType_QuayWall, 19
                        P3.RT_WallSections(iPA).H = hForm
                        P3.RT_WallSections(iPA).Type = MOD_RT_WALL.PreCastWallShapes.Cantilever
                        P3.RT_WallSections(iPA).B = Math.Round(0.8 * hForm, 0)

                        If DS.ProjectInfo.UnitSystem = eUnitSystem.English Then
                            P3.RT_WallSections(iPA).Tt = 5
                            P3.RT_WallSections(iPA).Th = 5
                        Else
                            P3.RT_WallSections(iPA).Tt = 1.5
                            P3.RT_WallSections(iPA).Th = 1.5
                        End If

                        P3.RT_WallSections(iPA).Xs = P3.RT_WallSections(iPA).Tt

                        P3.RT_WallSections(iPA).Ys = P3.RT_WallSections(iPA).H - P3.RT_WallSections(iPA).Tt
                        P3.RT_WallSections(iPA).UseStem = True
                        P3.RT_WallSections(iPA).UseToe = True
                        P3.RT_WallSections(iPA).UseHeel = True
                        P3.RT_WallSections(iPA).Ts = Math.Round(P3.RT_WallSections(iPA).B - 2 * P3.RT_WallSections(iPA).Xs, 3)

                    ' Segmental blocks come from the form, with the offset scaled by ConvLD. The
                    ' wall height is never less than the depth D.
                    Case 15

                        Dim Blk As New MOD_SegmentalBlock.SegmentalBlock
                        Blk.gamma = P3.Concrete(0).g
                        Blk.h = TXT_BlockH.Text
                        Blk.b = TXT_BlockWidth.Text
                        Blk.Btop = Blk.b
                        Blk.Offset = TXT_BlockOffset.Text
                        Blk.Offset *= Project3D.GeneralInfo.ConvLD
                        Dim d As Double = TXT_D.Text
                        P3.RT_WallSections(iPA).H = TXT_Hwall.Text
                        P3.RT_WallSections(iPA).H = Math.Max(P3.RT_WallSections(iPA).H, d)
                        P3.RT_WallSections(iPA).AutoGenBlockList(Blk, True)
                        P3.RT_WallSections(iPA).GeneralType = MOD_RT_WALL.CustomWallTypes.Segmental
                        P3.RT_WallSections(iPA).Type = ProblemType_QuayWall

                    Case 16
                        Dim Blk As New MOD_SegmentalBlock.SegmentalBlock
                        Blk.gamma = P3.Concrete(0).g
                        Blk.h = TXT_BlockH.Text
                        Blk.b = TXT_BlockWidth.Text
                        Blk.Btop = Blk.b
                        Blk.Offset = TXT_BlockOffset.Text
                        Blk.Offset *= Project3D.GeneralInfo.ConvLD
                        Dim d As Double = TXT_D.Text
                        P3.RT_WallSections(iPA).H = TXT_Hwall.Text
                        P3.RT_WallSections(iPA).H = Math.Max(P3.RT_WallSections(iPA).H, d)
                        Dim Dblktop As Double = TXT_BLOCK_TOP.Text
                        ' The top-block value is capped at half the block width. For example, b=2
                        ' with an input of 1.5 gives 1.0.
                        If Dblktop > 0.5 * Blk.b Then Dblktop = 0.5 * Blk.b
                        P3.RT_WallSections(iPA).AutoGenBlockListPeiraeus(Blk, DS.ProjectInfo, Dblktop)
                        P3.RT_WallSections(iPA).GeneralType = MOD_RT_WALL.CustomWallTypes.Segmental
                        P3.RT_WallSections(iPA).Type = ProblemType_QuayWall

                    ' Same as the cantilever sizing, except that positive Tbase and Tstem values
                    ' override the base and stem thicknesses.
                    Case ProblemType_GravityWall

                        P3.RT_WallSections(iPA).H = hForm
                        P3.RT_WallSections(iPA).Type = MOD_RT_WALL.PreCastWallShapes.Cantilever
                        P3.RT_WallSections(iPA).B = Math.Round(0.8 * hForm, 0)

                        If DS.ProjectInfo.UnitSystem = eUnitSystem.English Then
                            P3.RT_WallSections(iPA).Tt = 5
                            P3.RT_WallSections(iPA).Th = 5
                        Else
                            P3.RT_WallSections(iPA).Tt = 1.5
                            P3.RT_WallSections(iPA).Th = 1.5
                        End If

                        If Tbase > 0.0 Then
                            P3.RT_WallSections(iPA).Tt = Tbase
                            P3.RT_WallSections(iPA).Th = Tbase
                        End If

                        P3.RT_WallSections(iPA).Xs = P3.RT_WallSections(iPA).Tt

                        P3.RT_WallSections(iPA).Ys = P3.RT_WallSections(iPA).H - P3.RT_WallSections(iPA).Tt
                        P3.RT_WallSections(iPA).UseStem = True
                        P3.RT_WallSections(iPA).UseToe = True
                        P3.RT_WallSections(iPA).UseHeel = True
                        P3.RT_WallSections(iPA).Ts = Math.Round(P3.RT_WallSections(iPA).B - 2 * P3.RT_WallSections(iPA).Xs, 3)
                        If Tstem > 0.0 Then P3.RT_WallSections(iPA).Ts = Tstem

                    ' Types 17 and 18 change no dimensions, but the path and reinforcement below
                    ' are still recomputed for them.
                    Case 17, 18

                End Select

                ' These two steps run only when the user accepted resizing, and they run after any
                ' dimension change.
                MOD_RT_WALL.Set_RT_WallPath(P3.RT_WallSections(iPA), DS.Staging(0).MyWall, DS.ProjectInfo, P3)
                P3.RT_WallSections(iPA).SetAllReinforcementAndSelectBar(DS.ProjectInfo)
            End If

        End If

        ' The first stage's wall length follows the section height, whether or not that height was
        ' resized. Base friction is set to 66% and adhesion to 50%.
        DS.Staging(0).MyWall.Top = TXT_Top.Text
        DS.Staging(0).MyWall.L = P3.RT_WallSections(iPA).H
        DS.Staging(0).MyWall.BaseDeltaPercent = 66.0
        DS.Staging(0).MyWall.adhesionPer = 50.0
        DS.Staging(0).MyWall.UseRT_Wall = True
        DS.Staging(0).MyWall.MyRT_WallIndex = iPA

        DS.Staging(0).MyWall.DFrictionType = MOD_StageHolders.Structure.TanRelationships.PhiR

        ' The stage holds its own copy of the section, and its path is recomputed against the
        ' stage wall.
        MOD_RT_WALL.Copy_RT_Wall(P3.RT_WallSections(iPA), DS.Staging(0).RT_Wal)
        MOD_RT_WALL.Set_RT_WallPath(DS.Staging(0).RT_Wal, DS.Staging(0).MyWall, DS.ProjectInfo, P3)

        Dim AAA As Double = P3.RT_WallSections(iPA).B
        ' Custom line mode, and the custom lines built with it, are used for every problem type
        ' except the gravity wall.
        DS.UseCustomLineMode = True
        If MyProblemType = ProblemType_GravityWall Then DS.UseCustomLineMode = False

        If MyProblemType <> ProblemType_GravityWall Then
            Wiz_Quay_CustomLines(DS, P3)
        End If

        ' Wall friction is applied last, after the stage wall and its wall copy are fully set.
        DS.Staging(0).ApplyWallFrictionUse(True, True)

    End Sub

End Class
End Namespace
