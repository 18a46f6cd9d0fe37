' Handles the wall-type radio buttons and rebar combo boxes of the linings form, keeping the wall
' record MyW1(nLST) and the form's controls in step. The rebar handlers take the chosen bar from
' Rebars by name through RebarFrom and store it in the first diaphragm's top, bottom or shear
' entry. The top and bottom handlers also recompute the steel area and show it in a text box. Each
' wall-type handler does its work when its button becomes checked: it adds or removes the lagging
' tab page, hides or shows the user beam group and sets the PBX_WallType image. It then calls the
' shared helpers EnablePassiveStools, EnableWallTypeParameters, SHEAR_REINF_ENABLE and
' EnableRebars to enable the inputs for that wall type. Flags on the wall record
' (UseReinforcement, UsePlainConcrete, FillWConcrete, UseMultipleSlabs, Beam.Type,
' Diaphragm(0).Type) are read at event time, so they must hold their current values before a radio
' button is toggled.
Imports Elegant.Ui
Imports MathNet.Numerics.Integration.DoubleExponentialTransformation

Namespace DEEPEX2014
Partial Public Class FRM_linings
    Inherits System.Windows.Forms.Form





    '***************************WALL TYPES INDEX NUMBERS********************************************************
    '************************************************************************************************************

    Private Sub CBX_Rtop_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBX_Rtop.SelectedIndexChanged

        ' The diaphragm index is fixed at 0, so only the first diaphragm's first top layer
        ' RStop(0) is edited.
        Dim i As Integer = 0
        Dim II As Integer = Me.CBX_Rtop.SelectedIndex
        Dim tempStr As String = Me.CBX_Rtop.SelectedItem

        ' Skips the update when nothing is selected (index -1) or the selected name equals the
        ' stored bar's name, so reselecting the same bar leaves count and area alone. And does not
        ' short-circuit, so RStop(0).R.Name is read even when nothing is selected.
        If (II >= 0 And tempStr <> Me.MyW1(nLST).Diaphragm(i).RStop(0).R.Name) Then

            ' Replaces the stored bar with the entry that RebarFrom returns for the selected name
            ' from the Rebars list.
            Me.MyW1(nLST).Diaphragm(i).RStop(0).R = RebarFrom(Rebars, tempStr)

            Try
                ' CDbl throws InvalidCastException on text it cannot convert. The empty Catch
                ' swallows it, so the area below uses the previous count.
                Me.MyW1(nLST).Diaphragm(i).RStop(0).N = CDbl(Me.TXT_NRtop.Text)
            Catch ex As InvalidCastException
            End Try

            ' Steel area is single-bar area times bar count, rounded to RoundA digits. For
            ' example, a bar of 2.01 with count 5 gives 10.05. A blank or non-numeric count
            ' keeps the stored count.
            Me.MyW1(nLST).Diaphragm(i).RStop(0).Ast = Math.Round(Me.MyW1(nLST).Diaphragm(i).RStop(0).R.Ast * Me.MyW1(nLST).Diaphragm(i).RStop(0).N, Project3D.GeneralInfo.RoundA)
            ' The Double is implicitly converted to text, so the box shows the rounded area just
            ' stored.
            Me.TXT_AsTop.Text = Me.MyW1(nLST).Diaphragm(i).RStop(0).Ast

        End If

    End Sub

    ''' <summary>
    ''' Mirrors the top-layer handler for the bottom layer RSbot(0), reading its count from
    ''' TXT_NRbot and writing the area to TXT_AsBot.
    ''' </summary>
    Private Sub CBX_Rbot_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBX_Rbot.SelectedIndexChanged

        Dim i As Integer = 0
        Dim II As Integer = Me.CBX_Rbot.SelectedIndex
        Dim tempStr As String = Me.CBX_Rbot.SelectedItem

        ' The same guard as the top handler: no selection, or the same bar name, changes nothing.
        If (II >= 0 And tempStr <> Me.MyW1(nLST).Diaphragm(i).RSbot(0).R.Name) Then

            Me.MyW1(nLST).Diaphragm(i).RSbot(0).R = RebarFrom(Rebars, tempStr)

            Try
                ' A count that CDbl cannot convert leaves the stored N unchanged.
                Me.MyW1(nLST).Diaphragm(i).RSbot(0).N = CDbl(Me.TXT_NRbot.Text)
            Catch ex As InvalidCastException
            End Try

            ' Area is bar area times count, rounded to RoundA digits. For example, a bar area of
            ' 3.14 with count 4 gives 12.56.
            Me.MyW1(nLST).Diaphragm(i).RSbot(0).Ast = Math.Round(Me.MyW1(nLST).Diaphragm(i).RSbot(0).R.Ast * Me.MyW1(nLST).Diaphragm(i).RSbot(0).N, Project3D.GeneralInfo.RoundA)
            Me.TXT_AsBot.Text = Me.MyW1(nLST).Diaphragm(i).RSbot(0).Ast

        End If

    End Sub

    ''' <summary>
    ''' Shear bar selection: unlike the top and bottom handlers, no count is applied, so the area
    ''' shown is that of one bar.
    ''' </summary>
    Private Sub CBX_Rv_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBX_Rv.SelectedIndexChanged

        Dim i As Integer = 0
        Dim II As Integer = Me.CBX_Rv.SelectedIndex
        Dim tempStr As String = Me.CBX_Rv.SelectedItem

        ' An index of -1 means nothing is selected, so the stored bar is left untouched.
        If (II < 0) Then Exit Sub

        ' A single-space item stands for no shear bar. Instead of a lookup, the existing Rv object
        ' has its name set to a space and D and Ast set to 0, so the area box then shows 0.
        If (tempStr <> " ") Then

            Me.MyW1(nLST).Diaphragm(i).Rv = RebarFrom(Rebars, tempStr)

        Else

            Me.MyW1(nLST).Diaphragm(i).Rv.Name = " "
            Me.MyW1(nLST).Diaphragm(i).Rv.D = 0.0
            Me.MyW1(nLST).Diaphragm(i).Rv.Ast = 0.0

        End If
        ' Runs in both branches, so the area box always reflects Rv after the change.
        Me.TXT_RV_As.Text = Me.MyW1(nLST).Diaphragm(i).Rv.Ast
    End Sub

    ''' <summary>
    ''' Toggles the shear-reinforcement controls together: the bar combo, area, vertical spacing and
    ''' spiral check box. TXT_RV_sH is not included, and the diaphragm handler enables it on its
    ''' own.
    ''' </summary>
    Public Sub SHEAR_REINF_ENABLE(ByRef tempB As Boolean)
        Me.CBX_Rv.Enabled = tempB
        Me.TXT_RV_As.Enabled = tempB
        Me.TXT_RV_sV.Enabled = tempB
        Me.CHK_IsSpiral.Enabled = tempB
    End Sub

    Public Sub RB_SoldierPile_CheckChanged(sender As System.Object, e As System.EventArgs) Handles RB_SoldierPile.CheckedChanged
        Dim i As Integer = Me.MyW1(nLST).WallType

        ' CheckedChanged fires both when the button is checked and when it is unchecked. Work
        ' under this test runs only on checking. The lagging tab is added only if absent, because
        ' the other wall types remove it.
        If sender.Checked = True Then

            If Not (Me.TabControl2.TabPages.Contains(Me.TabPage_Lag)) Then
                Me.TabControl2.TabPages.Add(Me.TabPage_Lag)
            End If

            Me.GRB_UserBeams.Enabled = False
            Me.GRB_UserBeams.Visible = False
            Me.GRB_PileOffset.Enabled = True
            ' The third argument is the inverse of the first, both taken from UseReinforcement.
            EnablePassiveStools(Me.MyW1(nLST).UseReinforcement, True, (Not Me.MyW1(nLST).UseReinforcement))
        End If

        If sender.checked = True Then
            Me.CBX_SoldierPile1.Visible = True
            Me.CBX_SheetPile1A.Visible = True
            Me.PBX_WallType.Visible = True

            Me.PBX_WallType.Show()

            Me.CBX_SoldierPile1.Enabled = True
            Me.CBX_SheetPile1A.Enabled = False

            If Not Me.MyW1(nLST).UseReinforcement Then
                Me.CBX_SoldierPile1.Enabled = True
            End If
            EnableWallTypeParameters(True, False, False, Me.MyW1(nLST).UseMultipleSlabs, False, Me.MyW1(nLST), False)
            Me.TXT_Lb.Enabled = True
            Me.BTN_Edit_RT_Wall.Enabled = False
            Me.BTN_Edit_RT_Wall.Visible = False
        End If

        ' The image choice from here on is outside the Checked tests, so it also runs when this
        ' button is unchecked. Unreinforced walls start with image 0, which is replaced when
        ' Beam.Type is 1. Reinforced walls get image 9, or the named filled-pipe constant when
        ' UsePlainConcrete is set.
        If Not Me.MyW1(nLST).UseReinforcement Then PBX_WallType.Image = ImageList1.Images(0)
        If Me.MyW1(nLST).UseReinforcement Then
            If Not Me.MyW1(nLST).UsePlainConcrete Then
                Me.PBX_WallType.Image = ImageList1.Images(9)
            Else
                Me.PBX_WallType.Image = ImageList1.Images(WALL_TYPE_SecantPile_Steel_Pipes_Filled)
            End If
        Else
            If Me.MyW1(nLST).Beam.Type = 1 Then '****ONLY for Soldier Pile type 1****************
                If Not Me.MyW1(nLST).FillWConcrete Then
                    Me.PBX_WallType.Image = ImageList1.Images(WALL_TYPE_SecantPile_Steel_SingleChannel)
                Else
                    Me.PBX_WallType.Image = ImageList1.Images(WALL_TYPE_TangentPile_ReinforcedConcrete)
                End If
            End If
        End If

        ' For a reinforced wall, the call at the next If runs after this one, so the
        ' reinforced-concrete parameter settings are applied last.
        If Me.RB_SoldierPile.Checked Then
            EnableWallTypeParameters(True, False, False, Me.MyW1(nLST).UseMultipleSlabs, False, Me.MyW1(nLST), False)
        End If

        If Me.MyW1(nLST).UseReinforcement Then
            EnableWallTypeParameters(False, False, True, Me.MyW1(nLST).UseMultipleSlabs, False, Me.MyW1(nLST), False)
        End If

        ' Shear-reinforcement controls follow UseReinforcement whether or not the button is
        ' checked.
        SHEAR_REINF_ENABLE(Me.MyW1(nLST).UseReinforcement)


        ' Sets rebar inputs when the button is checked. Plain concrete disables all rebar inputs.
        ' Reinforced walls with Diaphragm(0).Type 0 enable both rebar groups, the rectangle panel,
        ' TXT_Bf and the right reinforcement panel. Any other type enables only the first group
        ' and keeps TXT_Bf disabled.
        If sender.Checked = True Then
            If (Me.MyW1(nLST).UseReinforcement Or Me.MyW1(nLST).UsePlainConcrete) Then
                Me.TXT_Bf.Enabled = False
                If Me.MyW1(nLST).UsePlainConcrete Then
                    EnableRebars(False, False)
                    Me.TXT_Bf.Enabled = False
                Else
                    If Me.MyW1(nLST).Diaphragm(0).Type = 0 Then
                        EnableRebars(True, True)
                        Me.PAN_ConcreteRect.Enabled = True
                        Me.TXT_Bf.Enabled = True
                        Me.Panel_RightReinforcement.Enabled = True
                    Else
                        EnableRebars(True, False)
                        Me.TXT_Bf.Enabled = False
                    End If
                    SHEAR_REINF_ENABLE(Me.MyW1(nLST).UseReinforcement)
                End If
            End If
        End If
        ' Asks the form to repaint after the image and enable states change.
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Sheet pile: sets the side picture to ImageList2 image 1, removes the lagging tab and hides
    ''' the user beam group.
    ''' </summary>
    Private Sub RB_SheetPile_CheckChanged(sender As System.Object, e As System.EventArgs) Handles RB_SheetPile.CheckedChanged

        If sender.Checked = True Then
            Me.PictureBox3.Image = Me.ImageList2.Images(1)
            If (Me.TabControl2.TabPages.Contains(Me.TabPage_Lag)) Then
                Me.TabControl2.TabPages.Remove(Me.TabPage_Lag)
            End If

            Me.GRB_UserBeams.Enabled = False
            Me.GRB_UserBeams.Visible = False

            EnablePassiveStools(False, True, False)
        End If

        If sender.checked = True Then
            ' The empty Catch swallows any exception, so a failure partway leaves the controls
            ' only partly updated.
            Try
                Me.PBX_WallType.Show()

                Me.CBX_SoldierPile1.Enabled = False
                Me.CBX_SheetPile1A.Enabled = True

                Me.PBX_WallType.Image = Me.ImageList1.Images(1)

                ' Only the sheet-pile flag is True here, and CBX_SheetPile1A is the only section
                ' combo enabled.
                EnableWallTypeParameters(False, True, False, Me.MyW1(nLST).UseMultipleSlabs, False, Me.MyW1(nLST), False)

                Me.BTN_Edit_RT_Wall.Enabled = False
                Me.BTN_Edit_RT_Wall.Visible = False

                Dim temB As Boolean = False

                ' Shear reinforcement is always disabled for sheet piles.
                SHEAR_REINF_ENABLE(temB)


            Catch ex As Exception
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Timber sheet: both section combos are disabled and no image is assigned to PBX_WallType.
    ''' Enable_Materials is called with the wall record after the parameters are set.
    ''' </summary>
    Private Sub RB_TimberSheetPile_CheckChanged(sender As System.Object, e As System.EventArgs) Handles RB_TimberSheet.CheckedChanged

        If sender.Checked = True Then
            If (Me.TabControl2.TabPages.Contains(Me.TabPage_Lag)) Then
                Me.TabControl2.TabPages.Remove(Me.TabPage_Lag)
            End If
            Me.GRB_UserBeams.Enabled = False
            Me.GRB_UserBeams.Visible = False
            EnablePassiveStools(False, True, False)
        End If

        If sender.checked = True Then
            Try
                Me.PBX_WallType.Show()
                Me.CBX_SoldierPile1.Enabled = False

                Me.CBX_SheetPile1A.Enabled = False

                EnableWallTypeParameters(False, False, False, Me.MyW1(nLST).UseMultipleSlabs, False, Me.MyW1(nLST), False)
                Enable_Materials(Me.MyW1(nLST))
                Me.BTN_Edit_RT_Wall.Enabled = False
                Me.BTN_Edit_RT_Wall.Visible = False

                Dim temB As Boolean = False

                SHEAR_REINF_ENABLE(temB)
            Catch ex As Exception
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Secant pile: DefaultSecStatus stays True unless UseReinforcement is set. It decides whether
    ''' the steel-section combos are enabled, whether image 2 is shown and which
    ''' EnableWallTypeParameters call runs.
    ''' </summary>
    Private Sub RB_SecantPile_CheckChanged(sender As System.Object, e As System.EventArgs) Handles RB_SecantPile.CheckedChanged
        Dim DefaultSecStatus As Boolean = True
        Dim i As Integer = Me.MyW1(nLST).WallType

        If sender.Checked = True Then
            Me.PictureBox3.Image = Me.ImageList2.Images(1)
            If Me.TabControl2.TabPages.Contains(Me.TabPage_Lag) Then Me.TabControl2.TabPages.Remove(Me.TabPage_Lag)

            Me.GRB_UserBeams.Enabled = False
            Me.GRB_UserBeams.Visible = False
            Me.GRB_PileOffset.Enabled = False

            EnablePassiveStools(False, True, False)

        End If

        If sender.checked = True Then
            Try
                Me.PBX_WallType.Show()
                If Me.MyW1(nLST).UseReinforcement Then DefaultSecStatus = False
                Me.CBX_SoldierPile1.Enabled = DefaultSecStatus
                Me.CBX_SteelSection.Enabled = DefaultSecStatus

                Me.CBX_SheetPile1A.Enabled = False
                If DefaultSecStatus Then Me.PBX_WallType.Image = Me.ImageList1.Images(2)
                ' Reinforced walls replace the image: image 7 for reinforced concrete, or the
                ' named unreinforced constant when UsePlainConcrete is set.
                If Me.MyW1(nLST).UseReinforcement Then
                    If Not Me.MyW1(nLST).UsePlainConcrete Then
                        Me.PBX_WallType.Image = Me.ImageList1.Images(7)
                    Else
                        Me.PBX_WallType.Image = Me.ImageList1.Images(WALL_TYPE_SecantPile_UnreinforcedConcrete)
                    End If
                End If
                ' On the steel-section path this handler passes False for the multiple-slabs
                ' argument, where the reinforced path passes UseMultipleSlabs.
                If DefaultSecStatus Then EnableWallTypeParameters(True, False, False, False, False, Me.MyW1(nLST), False)
                If Not DefaultSecStatus Then EnableWallTypeParameters(False, False, True, Me.MyW1(nLST).UseMultipleSlabs, False, Me.MyW1(nLST), False)
                Me.BTN_Edit_RT_Wall.Enabled = False
                Me.BTN_Edit_RT_Wall.Visible = False
                SHEAR_REINF_ENABLE(Me.MyW1(nLST).UseReinforcement)
                If Me.MyW1(nLST).UseReinforcement Then
                    Me.TXT_Bf.Enabled = False
                End If
                ' Plain concrete disables all rebar inputs. Otherwise only the first rebar group
                ' is enabled. TXT_Bf ends up disabled in both cases.
                If (Me.MyW1(nLST).UseReinforcement Or Me.MyW1(nLST).UsePlainConcrete) Then
                    If Me.MyW1(nLST).UsePlainConcrete Then
                        EnableRebars(False, False)
                    Else
                        EnableRebars(True, False)
                        SHEAR_REINF_ENABLE(Me.MyW1(nLST).UseReinforcement)
                    End If
                    Me.TXT_Bf.Enabled = False
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Tangent pile: follows the secant handler's pattern with images 3 and 8. Here the pile offset
    ''' group is enabled, EnablePassiveStools gets True as its first argument, and UseMultipleSlabs
    ''' is passed on both paths.
    ''' </summary>
    Private Sub RB_TangentPile_CheckChanged(sender As System.Object, e As System.EventArgs) Handles RB_TangentPile.CheckedChanged

        Dim DefaultSecStatus As Boolean = True
        Dim i As Integer = Me.MyW1(nLST).WallType

        If sender.Checked = True Then
            Me.PictureBox3.Image = Me.ImageList2.Images(1)
            If (Me.TabControl2.TabPages.Contains(Me.TabPage_Lag)) Then
                Me.TabControl2.TabPages.Remove(Me.TabPage_Lag)
            End If
            Me.GRB_UserBeams.Enabled = False
            Me.GRB_UserBeams.Visible = False
            Me.GRB_PileOffset.Enabled = True
            EnablePassiveStools(True, True, False)
        End If

        If sender.checked = True Then
            Me.CBX_SoldierPile1.Visible = True
            Me.CBX_SheetPile1A.Visible = True
            Me.PBX_WallType.Visible = True
            Try
                Me.PBX_WallType.Show()
                If Me.MyW1(nLST).UseReinforcement Then DefaultSecStatus = False
                Me.CBX_SoldierPile1.Enabled = DefaultSecStatus
                Me.CBX_SteelSection.Enabled = DefaultSecStatus
                Me.CBX_SheetPile1A.Enabled = False
                If DefaultSecStatus Then Me.PBX_WallType.Image = Me.ImageList1.Images(3)
                ' For example, with UseReinforcement True and UsePlainConcrete False,
                ' DefaultSecStatus is False, both section combos are disabled and image 8 is
                ' shown.
                If Not DefaultSecStatus Then
                    If Not Me.MyW1(nLST).UsePlainConcrete Then
                        Me.PBX_WallType.Image = Me.ImageList1.Images(8)
                    Else
                        Me.PBX_WallType.Image = Me.ImageList1.Images(WALL_TYPE_SecantPile_Steel_DoubleChannels)
                    End If
                End If
                If DefaultSecStatus Then EnableWallTypeParameters(True, False, False, Me.MyW1(nLST).UseMultipleSlabs, False, Me.MyW1(nLST), False)
                If Not DefaultSecStatus Then EnableWallTypeParameters(False, False, True, Me.MyW1(nLST).UseMultipleSlabs, False, Me.MyW1(nLST), False)
                Me.BTN_Edit_RT_Wall.Enabled = False
                Me.BTN_Edit_RT_Wall.Visible = False

                SHEAR_REINF_ENABLE(Me.MyW1(nLST).UseReinforcement)

                If Me.MyW1(nLST).UseReinforcement Then Me.TXT_Bf.Enabled = False
                If (Me.MyW1(nLST).UseReinforcement Or Me.MyW1(nLST).UsePlainConcrete) Then
                    If Me.MyW1(nLST).UsePlainConcrete Then
                        EnableRebars(False, False)
                    Else
                        EnableRebars(True, False)
                        SHEAR_REINF_ENABLE(Me.MyW1(nLST).UseReinforcement)
                    End If
                    Me.TXT_Bf.Enabled = False
                End If
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Diaphragm wall: sets the side picture to ImageList2 image 0 and the wall picture to image 4.
    ''' It passes True only as the third parameter flag.
    ''' </summary>
    Private Sub RB_DiaphragmWall_CheckChanged(sender As System.Object, e As System.EventArgs) Handles RB_DiaphragmWall.CheckedChanged

        If sender.Checked = True Then
            If (Me.TabControl2.TabPages.Contains(Me.TabPage_Lag)) Then
                Me.TabControl2.TabPages.Remove(Me.TabPage_Lag)
            End If
            Me.GRB_UserBeams.Enabled = False
            Me.GRB_UserBeams.Visible = False
            Me.GRB_PileOffset.Enabled = False
            Me.PictureBox3.Image = Me.ImageList2.Images(0)
            EnablePassiveStools(False, True, False)
        End If

        If sender.checked = True Then
            Me.CBX_SoldierPile1.Visible = True
            Me.CBX_SheetPile1A.Visible = True
            Me.PBX_WallType.Visible = True

            Try
                Me.PBX_WallType.Show()
                Me.CBX_SoldierPile1.Enabled = False
                Me.CBX_SheetPile1A.Enabled = False
                Me.PBX_WallType.Image = Me.ImageList1.Images(4)
                EnableWallTypeParameters(False, False, True, Me.MyW1(nLST).UseMultipleSlabs, False, Me.MyW1(nLST), False)
                Dim temB As Boolean = False
                ' Shear controls are disabled here, but several are re-enabled after the Try.
                SHEAR_REINF_ENABLE(temB)
            Catch ex As Exception
            End Try
            ' These steps run outside the Try, so they apply even if the block above throws. They
            ' re-enable the bottom rebar, shear bar, area and both spacing boxes and TXT_Bf after
            ' the shear helper switched them off. CHK_IsSpiral stays disabled.
            Me.TXT_Lb.Enabled = False
            Me.BTN_Edit_RT_Wall.Enabled = False
            Me.BTN_Edit_RT_Wall.Visible = False

            Me.CBX_Rbot.Enabled = True

            Me.TXT_NRbot.Enabled = True

            Me.TXT_AsBot.Enabled = True

            Me.TXT_Cbot.Enabled = True

            Me.CBX_Rv.Enabled = True

            Me.TXT_RV_As.Enabled = True

            Me.TXT_RV_sH.Enabled = True

            Me.TXT_RV_sV.Enabled = True

            Me.TXT_Bf.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' SPTC wall: shows image 5, enables only the soldier-pile combo and turns shear reinforcement
    ''' off.
    ''' </summary>
    Private Sub RB_SPTCWall_CheckChanged(sender As System.Object, e As System.EventArgs) Handles RB_SPTCWall.CheckedChanged

        If sender.checked = True Then
            Me.PictureBox3.Image = Me.ImageList2.Images(1)

            Me.GRB_UserBeams.Enabled = False
            Me.GRB_UserBeams.Visible = False

            If Me.TabControl2.TabPages.Contains(Me.TabPage_Lag) Then
                Me.TabControl2.TabPages.Remove(Me.TabPage_Lag)
            End If
            Me.PBX_WallType.Visible = True
            Me.CBX_SoldierPile1.Visible = True
            Me.CBX_SheetPile1A.Visible = True
            Me.GRB_PileOffset.Enabled = False

            EnablePassiveStools(False, True, False)

            Try
                Me.CBX_SoldierPile1.Enabled = True

                Me.CBX_SheetPile1A.Enabled = False

                Me.PBX_WallType.Show()
                Me.PBX_WallType.Image = Me.ImageList1.Images(5)

                EnableWallTypeParameters(True, False, False, Me.MyW1(nLST).UseMultipleSlabs, False, Me.MyW1(nLST), False)

                SHEAR_REINF_ENABLE(False)

                Me.BTN_Edit_RT_Wall.Enabled = False
                Me.BTN_Edit_RT_Wall.Visible = False

            Catch ex As Exception
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Custom wall: this is the only handler with an Else. When unchecked it hides the user beam
    ''' group again, and when checked it hides the wall picture and disables both section combos. It
    ''' passes False for every EnableWallTypeParameters flag.
    ''' </summary>
    Private Sub RB_Custom_CheckChanged(sender As System.Object, e As System.EventArgs) Handles RB_Custom.CheckedChanged

        If sender.checked = True Then
            If (Me.TabControl2.TabPages.Contains(Me.TabPage_Lag)) Then
                Me.TabControl2.TabPages.Remove(Me.TabPage_Lag)
            End If


            Me.PictureBox3.Image = Me.ImageList2.Images(0)
            Try
                Me.PBX_WallType.Hide()

                Me.CBX_SoldierPile1.Enabled = False

                Me.CBX_SheetPile1A.Enabled = False

                Me.GRB_PileOffset.Enabled = False
                EnableWallTypeParameters(False, False, False, False, False, Me.MyW1(nLST), False)
                SHEAR_REINF_ENABLE(False)

                EnablePassiveStools(True, True, False)

            Catch ex As Exception
            End Try
            Me.BTN_Edit_RT_Wall.Enabled = False
            Me.BTN_Edit_RT_Wall.Visible = False
            ' Set after the Try so the user beam group appears even if a call inside the block
            ' throws.
            Me.GRB_UserBeams.Visible = True
            Me.GRB_UserBeams.Enabled = True
        Else
            Me.GRB_UserBeams.Enabled = False
            Me.GRB_UserBeams.Visible = False
        End If

    End Sub

    Private Sub RB_CombinedSheetPile_CheckChanged(sender As System.Object, e As System.EventArgs) Handles RB_CombinedWall.CheckedChanged

        ' On Error Resume Next skips any failing statement and carries on with the next, so later
        ' steps still run after an error.
        On Error Resume Next

        ' WallType is read before the Checked test because it gives the image index below.
        Dim i As Integer = Me.MyW1(nLST).WallType

        If sender.Checked = True Then

            Me.PictureBox3.Image = Me.ImageList2.Images(1)

            If Me.TabControl2.TabPages.Contains(Me.TabPage_Lag) Then
                Me.TabControl2.TabPages.Remove(Me.TabPage_Lag)
            End If

            Me.GRB_UserBeams.Enabled = False
            Me.GRB_UserBeams.Visible = False

            EnablePassiveStools(False, True, False)

            Me.PBX_WallType.Show()
            Me.CBX_SoldierPile1.Enabled = True
            Me.CBX_SheetPile1A.Enabled = True
            ' The image index is WallType minus 16. For example, WallType 18 selects Images(2).
            Me.PBX_WallType.Image = Me.ImageList1.Images(i - 16)

            ' This is the only call in this code that passes True for both the steel and sheet
            ' flags and for the fifth argument, matching the two section combos enabled above.
            EnableWallTypeParameters(True, True, False, Me.MyW1(nLST).UseMultipleSlabs, True, Me.MyW1(nLST), False)

            ' Refills CBX_CMB_Section from the wall's WallTypeClassIndex and the text currently in
            ' CBX_COMB_MAN.
            MOD_SheetPiles.PopulateCombinedSheetPileList(Me.CBX_CMB_Section, Me.MyW1(nLST).WallTypeClassIndex, Me.CBX_COMB_MAN.Text)
            Me.BTN_Edit_RT_Wall.Enabled = False
            Me.BTN_Edit_RT_Wall.Visible = False

            Dim tempB As Boolean = False
            SHEAR_REINF_ENABLE(tempB)

        End If
    End Sub

    ''' <summary>
    ''' Box sheet pile: follows the combined handler but leaves the soldier-pile combo disabled. It
    ''' passes True only as the last EnableWallTypeParameters argument.
    ''' </summary>
    Private Sub RB_BoxSheetPile_CheckChanged(sender As System.Object, e As System.EventArgs) Handles RB_BoxSheetPile.CheckedChanged

        On Error Resume Next
        Dim i As Integer = Me.MyW1(nLST).WallType

        If sender.Checked = True Then

            Me.PictureBox3.Image = Me.ImageList2.Images(1)
            If (Me.TabControl2.TabPages.Contains(Me.TabPage_Lag)) Then
                Me.TabControl2.TabPages.Remove(Me.TabPage_Lag)
            End If

            Me.GRB_UserBeams.Enabled = False
            Me.GRB_UserBeams.Visible = False

            EnablePassiveStools(False, True, False)

            Me.PBX_WallType.Show()

            Me.CBX_SoldierPile1.Enabled = False

            Me.CBX_SheetPile1A.Enabled = True

            ' Uses the same WallType minus 16 image index as the combined handler.
            Me.PBX_WallType.Image = Me.ImageList1.Images(i - 16)

            EnableWallTypeParameters(False, False, False, Me.MyW1(nLST).UseMultipleSlabs, False, Me.MyW1(nLST), True)
            MOD_SheetPiles.PopulateCombinedSheetPileList(Me.CBX_CMB_Section, Me.MyW1(nLST).WallTypeClassIndex, Me.CBX_COMB_MAN.Text)
            Me.BTN_Edit_RT_Wall.Enabled = False
            Me.BTN_Edit_RT_Wall.Visible = False

            Dim tempB As Boolean = False
            SHEAR_REINF_ENABLE(tempB)

        End If
    End Sub


End Class
End Namespace
