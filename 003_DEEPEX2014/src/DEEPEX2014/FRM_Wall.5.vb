' Handles the wall-type radio buttons and the diaphragm rebar combo boxes on the wall form. All of
' it reads and writes the current wall MyW1(nLST). Each wall-type handler does its work only when
' its sender becomes checked. It swaps the lagging tab, the user-beam group and the pile-offset
' group, picks a picture from ImageList1, and then calls EnableWallTypeParameters,
' EnablePassiveStools and SHEAR_REINF_ENABLE to set which inputs are editable. The rebar handlers
' look up the chosen bar by name with RebarFrom over Rebars. They store it on diaphragm 0 and
' recompute the total area as one bar's area times the bar count, rounded to GeneralInfo.RoundA
' places.
Imports DEEPEX2014.MOD_General
Imports DEEPEX2014.MOD_Deepex7
Imports DEEPEX2014.P3
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_Language
Imports DEEPEX2014.MOD_Partial_Factors
Imports DEEPEX2014.DParser
Imports DEEPEX2014.MOD_UserBeam
Imports DEEPEX2014.MOD_MultyLayers
Imports DEEPEX2014.MOD_RevitAPI

Namespace DEEPEX2014
Partial Public Class FRM_Wall
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Copies the section properties of MyBM into their text boxes through implicit conversion to
    ''' text. D fills both the depth box and the pipe outer-diameter box, so those two always show
    ''' the same value.
    ''' </summary>
    Private Sub UpdateSoldierPileForm(ByVal MyBM As SteelBeam)

        Dim s As String
        s = " "

        TXT_Asp.Text = MyBM.A
        TXT_Bfsp.Text = MyBM.Bf
        TXT_CwSP.Text = MyBM.Cw
        TXT_Dsp.Text = MyBM.D
        TXT_tfSP.Text = MyBM.tf
        TXT_TwSP.Text = MyBM.tw
        TXT_SxxSP.Text = MyBM.Sxx
        TXT_SyySP.Text = MyBM.Syy
        TXT_IxxSP.Text = MyBM.Ixx
        TXT_IyySP.Text = MyBM.Iyy
        TXT_kSP.Text = MyBM.k
        TXT_ZxxSP.Text = MyBM.Zxx
        TXT_ZyySP.Text = MyBM.Zyy
        TXT_JSP.Text = MyBM.J
        TXT_WSP.Text = MyBM.W
        TXT_Pipe_OD.Text = MyBM.D
        TXT_Pipe_Tp.Text = MyBM.tP
        TXT_rXSP.Text = MyBM.rX
        TXT_rYSP.Text = MyBM.rY
        TXT_rTSP.Text = MyBM.rT

        ' This box is set from the current wall MyW1(nLST), not from MyBM, so the wall must
        ' already hold the intended FillWConcrete value when this runs.
        CHK_FillConc.Checked = MyW1(nLST).FillWConcrete


    End Sub

    ''' <summary>
    ''' Updates top layer 0 of diaphragm 0. It acts only when something is selected and the chosen
    ''' name differs from the stored bar's name, so picking the same bar again leaves N and Ast as
    ''' they were.
    ''' </summary>
    Private Sub CBX_Rtop_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_Rtop.SelectedIndexChanged

        Dim NewRtop As String
        Dim nD As Integer: nD = 0


        Dim ind As Integer
        ind = CBX_Rtop.SelectedIndex
        NewRtop = CBX_Rtop.SelectedItem

        If ind >= 0 And NewRtop <> MyW1(nLST).Diaphragm(nD).RStop(0).R.Name Then
            MyW1(nLST).Diaphragm(nD).RStop(0).R = RebarFrom(Rebars, NewRtop)

            ' CDbl raises an exception on non-numeric text, and Int rounds down, so "4.7" gives 4.
            ' For example, a bar with Ast 3.14 and N 4 gives 12.56, then rounded to
            ' GeneralInfo.RoundA decimals.
            MyW1(nLST).Diaphragm(nD).RStop(0).N = Int(CDbl(TXT_NRtop.Text))
            MyW1(nLST).Diaphragm(nD).RStop(0).Ast = Math.Round(MyW1(nLST).Diaphragm(nD).RStop(0).R.Ast * MyW1(nLST).Diaphragm(nD).RStop(0).N, GeneralInfo.RoundA)
            ' The box shows the rounded total for all N bars, not the area of one bar.
            TXT_AsTop.Text = MyW1(nLST).Diaphragm(nD).RStop(0).Ast
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the top-bar handler for bottom layer 0 of diaphragm 0, taking the bar count from
    ''' TXT_NRbot. The same rule applies: a reselected identical name changes nothing.
    ''' </summary>
    Private Sub CBX_Rbot_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_Rbot.SelectedIndexChanged
        Dim NewRbot As String
        Dim nD As Integer = 0
        Dim ind As Integer
        ind = CBX_Rbot.SelectedIndex
        NewRbot = CBX_Rbot.SelectedItem
        If ind >= 0 And NewRbot <> MyW1(nLST).Diaphragm(nD).RSbot(0).R.Name Then
            MyW1(nLST).Diaphragm(nD).RSbot(0).R = RebarFrom(Rebars, NewRbot)
            ' Same conversion as for the top bars: non-numeric text throws, and fractions round
            ' down before the area is multiplied.
            MyW1(nLST).Diaphragm(nD).RSbot(0).N = Int(CDbl(TXT_NRbot.Text))
            MyW1(nLST).Diaphragm(nD).RSbot(0).Ast = Math.Round(MyW1(nLST).Diaphragm(nD).RSbot(0).R.Ast * MyW1(nLST).Diaphragm(nD).RSbot(0).N, GeneralInfo.RoundA)
            TXT_AsBot.Text = MyW1(nLST).Diaphragm(nD).RSbot(0).Ast
        End If


    End Sub

    ''' <summary>
    ''' Sets the single shear/vertical bar of diaphragm 0. There is no count here, so only the one
    ''' bar's area is shown. Any selection of a real name triggers a lookup, even if it matches the
    ''' current bar.
    ''' </summary>
    Private Sub CBX_Rv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_Rv.SelectedIndexChanged
        Dim nD As Integer = 0
        Dim ind As Integer
        Dim RV As String
        ind = CBX_Rv.SelectedIndex
        RV = CBX_Rv.SelectedItem
        If ind >= 0 Then
            ' An item made of a single space means "no shear bar". Instead of a lookup, the bar's
            ' name, diameter and area are zeroed in place on the existing Rv, which makes
            ' TXT_RV_As read 0.
            If RV <> " " Then
                MyW1(nLST).Diaphragm(nD).Rv = RebarFrom(Rebars, RV)

            Else
                MyW1(nLST).Diaphragm(nD).Rv.Name = " "
                MyW1(nLST).Diaphragm(nD).Rv.D = 0
                MyW1(nLST).Diaphragm(nD).Rv.Ast = 0
            End If

            TXT_RV_As.Text = MyW1(nLST).Diaphragm(nD).Rv.Ast

        End If


    End Sub
    ''' <summary>
    ''' Switches the shear bar combo, its area, its vertical spacing and the spiral check box
    ''' together. The argument is only read, so passing it ByRef never changes the caller's value.
    ''' TXT_RV_sH is not part of this group.
    ''' </summary>
    Sub SHEAR_REINF_ENABLE(ByRef tempB As Boolean)


        CBX_Rv.Enabled = tempB
        TXT_RV_As.Enabled = tempB
        TXT_RV_sV.Enabled = tempB
        CHK_IsSpiral.Enabled = tempB

    End Sub
    ''' <summary>
    ''' Soldier-pile handler. Unlike the others, the image choice and the shear toggling below run
    ''' whether the button is being checked or unchecked.
    ''' </summary>
    Public Sub RB_SoldierPile_CheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_SoldierPile.CheckedChanged

        Dim prev = MyW1(nLST).WallType

        If sender.Checked = True Then
            If TabControl2.TabPages.Contains(TabPage_Lag) = False Then TabControl2.TabPages.Add(TabPage_Lag)

            GRB_UserBeams.Enabled = False
            GRB_UserBeams.Visible = False

            GRB_PileOffset.Enabled = True
            ' Passive inputs follow the reinforcement flag: its value goes first, and its inverse
            ' goes third.
            EnablePassiveStools(MyW1(nLST).UseReinforcement, True, Not MyW1(nLST).UseReinforcement)

        End If

        If sender.checked = True Then
            CBX_SoldierPile1.Visible = True
            CBX_SheetPile1A.Visible = True
            PBX_WallType.Visible = True
            PBX_WallType.Show()
            CBX_SoldierPile1.Enabled = True
            CBX_SheetPile1A.Enabled = False
            If Not MyW1(nLST).UseReinforcement Then CBX_SoldierPile1.Enabled = True

            EnableWallTypeParameters(True, False, False, MyW1(nLST).UseMultipleSlabs, False, MyW1(nLST), False)
            TXT_Lb.Enabled = True
            BTN_Edit_RT_Wall.Enabled = False
            BTN_Edit_RT_Wall.Visible = False

        End If
        ' The image is chosen in layers. Unreinforced walls first get image 0, and then an SPTCG
        ' profile overrides it with the single-channel or tangent-pile constant depending on
        ' FillWConcrete. Reinforced walls get image 9, or the filled-pipe constant when the
        ' concrete is plain.
        If MyW1(nLST).UseReinforcement = False Then
            PBX_WallType.Image = ImageList1.Images(0)
        End If
        If MyW1(nLST).UseReinforcement Then
            If MyW1(nLST).UsePlainConcrete = False Then
                PBX_WallType.Image = ImageList1.Images(9)
            Else
                PBX_WallType.Image = ImageList1.Images(Me.WALL_TYPE_SecantPile_Steel_Pipes_Filled)
            End If
        Else
            If MyW1(nLST).Beam.Type = Profile_Types.SPTCG Then
                If MyW1(nLST).FillWConcrete = False Then
                    PBX_WallType.Image = ImageList1.Images(WALL_TYPE_SecantPile_Steel_SingleChannel)
                Else
                    PBX_WallType.Image = ImageList1.Images(WALL_TYPE_TangentPile_ReinforcedConcrete)
                End If

            End If
        End If
        ' When the wall is reinforced, the second call below runs after this one with the concrete
        ' flag instead of the steel flag, so the concrete profile is what remains in effect.
        If RB_SoldierPile.Checked = True Then EnableWallTypeParameters(True, False, False, MyW1(nLST).UseMultipleSlabs, False, MyW1(nLST), False)

        If MyW1(nLST).UseReinforcement Then EnableWallTypeParameters(False, False, True, MyW1(nLST).UseMultipleSlabs, False, MyW1(nLST), False)


        ' Runs on uncheck too, so the shear controls always end up following UseReinforcement
        ' after this handler.
        SHEAR_REINF_ENABLE(MyW1(nLST).UseReinforcement)
        If sender.Checked = True Then
            ' Chooses which rebar inputs stay open. Plain concrete closes both rebar groups and
            ' the width box. A rectangular RC diaphragm opens both rebar groups, the rectangular
            ' concrete panel, the width and the right reinforcement panel. Any other diaphragm
            ' type opens only the first rebar group and keeps the width closed.
            If MyW1(nLST).UseReinforcement = True Or MyW1(nLST).UsePlainConcrete Then

                TXT_Bf.Enabled = False

                If MyW1(nLST).UsePlainConcrete Then
                    Dim tempB As Boolean
                    Dim tempBB As Boolean
                    tempB = False
                    tempBB = False

                    EnableRebars(tempB, tempBB)
                    TXT_Bf.Enabled = False
                Else

                    If MyW1(nLST).Diaphragm(0).Type = Diaphragm_Types.RC_Rectangular Then

                        Dim tempB As Boolean
                        Dim tempBB As Boolean
                        tempB = True
                        tempBB = True

                        EnableRebars(tempB, tempBB)
                        PAN_ConcreteRect.Enabled = True

                        TXT_Bf.Enabled = True
                        Panel_RightReinforcement.Enabled = True


                    Else
                        Dim tempB As Boolean
                        Dim tempBB As Boolean
                        tempB = True
                        tempBB = False

                        EnableRebars(tempB, tempBB)
                        TXT_Bf.Enabled = False



                    End If


                    SHEAR_REINF_ENABLE(MyW1(nLST).UseReinforcement)

                End If
            End If

        End If
        ' Forces a repaint so the new image and panel states are drawn.
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Sheet-pile handler: removes the lagging tab, hides user beams, enables only the sheet-pile
    ''' combo, shows image 1 and selects the sheet-pile parameter set. Shear reinforcement is
    ''' switched off.
    ''' </summary>
    Private Sub RB_SheetPile_CheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_SheetPile.CheckedChanged

        If sender.Checked = True Then


            PictureBox3.Image = ImageList2.Images(1)
            If TabControl2.TabPages.Contains(TabPage_Lag) = True Then TabControl2.TabPages.Remove(TabPage_Lag)
            GRB_UserBeams.Enabled = False
            GRB_UserBeams.Visible = False
            EnablePassiveStools(False, True, False)

        End If

        If sender.checked = True Then

            ' Any exception inside this block is swallowed, so a failure part way leaves the
            ' remaining controls in whatever state the previous wall type left them.
            Try
                PBX_WallType.Show()
                CBX_SoldierPile1.Enabled = False
                CBX_SheetPile1A.Enabled = True

                PBX_WallType.Image = ImageList1.Images(1)

                EnableWallTypeParameters(False, True, False, MyW1(nLST).UseMultipleSlabs, False, MyW1(nLST), False)

                BTN_Edit_RT_Wall.Enabled = False
                BTN_Edit_RT_Wall.Visible = False
                SHEAR_REINF_ENABLE(False)
            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Timber sheet handler. It sets no picture, so PBX_WallType keeps the image from the
    ''' previously chosen type. Both profile combos are disabled and all three type flags are false.
    ''' Enable_Materials then sets the material inputs from the current wall.
    ''' </summary>
    Private Sub RB_TimberSheetPile_CheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_TimberSheet.CheckedChanged

        If sender.Checked = True Then

            If TabControl2.TabPages.Contains(TabPage_Lag) = True Then TabControl2.TabPages.Remove(TabPage_Lag)
            GRB_UserBeams.Enabled = False
            GRB_UserBeams.Visible = False
            EnablePassiveStools(False, True, False)
        End If

        If sender.checked = True Then
            Try
                PBX_WallType.Show()
                CBX_SoldierPile1.Enabled = False
                CBX_SheetPile1A.Enabled = False
                EnableWallTypeParameters(False, False, False, MyW1(nLST).UseMultipleSlabs, False, MyW1(nLST), False)
                Enable_Materials(MyW1(nLST))

                BTN_Edit_RT_Wall.Enabled = False
                BTN_Edit_RT_Wall.Visible = False
                SHEAR_REINF_ENABLE(False)
            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Vinyl handler: matches the sheet-pile handler, including image 1 and the sheet-pile
    ''' parameter set, except that PictureBox3 is left unchanged.
    ''' </summary>
    Private Sub RB_VinylPile_CheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_VinylSheet.CheckedChanged
        If sender.Checked = True Then

            If TabControl2.TabPages.Contains(TabPage_Lag) = True Then TabControl2.TabPages.Remove(TabPage_Lag)
            GRB_UserBeams.Enabled = False
            GRB_UserBeams.Visible = False
            EnablePassiveStools(False, True, False)
        End If

        If sender.checked = True Then
            Try
                PBX_WallType.Show()
                CBX_SoldierPile1.Enabled = False
                CBX_SheetPile1A.Enabled = True

                PBX_WallType.Image = ImageList1.Images(1)

                EnableWallTypeParameters(False, True, False, MyW1(nLST).UseMultipleSlabs, False, MyW1(nLST), False)

                BTN_Edit_RT_Wall.Enabled = False
                BTN_Edit_RT_Wall.Visible = False
                SHEAR_REINF_ENABLE(False)


            Catch ex As Exception

            End Try

        End If

    End Sub


    ''' <summary>
    ''' Secant-pile handler. tempB is True for steel piles and False once the wall uses
    ''' reinforcement. It decides whether the steel combos open, which image shows (2 for steel, 7
    ''' for reinforced, the unreinforced constant for plain concrete), and whether the steel or
    ''' concrete parameter set is enabled.
    ''' </summary>
    Private Sub RB_SecantPile_CheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_SecantPile.CheckedChanged
        Dim tempB As Boolean = True
        Dim prev = MyW1(nLST).WallType
        If sender.Checked = True Then


            PictureBox3.Image = ImageList2.Images(1)
            If TabControl2.TabPages.Contains(TabPage_Lag) = True Then TabControl2.TabPages.Remove(TabPage_Lag)
            GRB_UserBeams.Enabled = False
            GRB_UserBeams.Visible = False
            GRB_PileOffset.Enabled = False
            EnablePassiveStools(False, True, False)
        End If

        If sender.checked = True Then

            Try
                PBX_WallType.Show()
                If MyW1(nLST).UseReinforcement = True Then tempB = False

                CBX_SoldierPile1.Enabled = tempB
                CBX_SteelSection.Enabled = tempB
                CBX_SheetPile1A.Enabled = False
                If tempB Then PBX_WallType.Image = ImageList1.Images(2)
                If MyW1(nLST).UseReinforcement = True Then

                    If MyW1(nLST).UsePlainConcrete = False Then
                        PBX_WallType.Image = ImageList1.Images(7)
                    Else
                        PBX_WallType.Image = ImageList1.Images(Me.WALL_TYPE_SecantPile_UnreinforcedConcrete)
                    End If


                End If
                If tempB Then
                    ' The steel branch passes False for multiple slabs instead of the wall's
                    ' UseMultipleSlabs, unlike the concrete branch.
                    EnableWallTypeParameters(True, False, False, False, False, MyW1(nLST), False)
                Else
                    EnableWallTypeParameters(False, False, True, MyW1(nLST).UseMultipleSlabs, False, MyW1(nLST), False)
                End If
                BTN_Edit_RT_Wall.Enabled = False
                BTN_Edit_RT_Wall.Visible = False

                SHEAR_REINF_ENABLE(MyW1(nLST).UseReinforcement)
                If MyW1(nLST).UseReinforcement Then TXT_Bf.Enabled = False


                ' Plain concrete closes both rebar groups. Reinforced concrete passes (True,
                ' False) by position, opening the first group only, whatever the local names
                ' suggest. The width box is closed in both cases.
                If MyW1(nLST).UseReinforcement = True Or MyW1(nLST).UsePlainConcrete Then

                    If MyW1(nLST).UsePlainConcrete Then
                        Dim tempB1, tempB2 As Boolean
                        tempB1 = False
                        tempB2 = False

                        EnableRebars(tempB1, tempB2)

                    Else
                        Dim tempB1, tempB2 As Boolean
                        tempB2 = True
                        tempB1 = False
                        EnableRebars(tempB2, tempB1)


                        SHEAR_REINF_ENABLE(MyW1(nLST).UseReinforcement)
                    End If
                    TXT_Bf.Enabled = False
                End If

            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Tangent-pile handler: same logic as the secant handler, with images 3 (steel), 8
    ''' (reinforced) or the double-channel constant (plain concrete). It also enables the pile
    ''' offset and calls EnablePassiveStools with True first, and both branches pass the wall's
    ''' UseMultipleSlabs.
    ''' </summary>
    Private Sub RB_TangentPile_CheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_TangentPile.CheckedChanged

        Dim tempB As Boolean = True
        Dim prev = MyW1(nLST).WallType
        If sender.Checked = True Then


            PictureBox3.Image = ImageList2.Images(1)
            If TabControl2.TabPages.Contains(TabPage_Lag) = True Then TabControl2.TabPages.Remove(TabPage_Lag)
            GRB_UserBeams.Enabled = False
            GRB_UserBeams.Visible = False

            GRB_PileOffset.Enabled = True
            EnablePassiveStools(True, True, False)

        End If

        If sender.checked = True Then
            CBX_SoldierPile1.Visible = True

            CBX_SheetPile1A.Visible = True

            PBX_WallType.Visible = True
            Try
                PBX_WallType.Show()
                If MyW1(nLST).UseReinforcement = True Then tempB = False
                CBX_SoldierPile1.Enabled = tempB
                CBX_SteelSection.Enabled = tempB
                CBX_SheetPile1A.Enabled = False
                If tempB Then PBX_WallType.Image = ImageList1.Images(3)
                If tempB = False Then

                    If MyW1(nLST).UsePlainConcrete = False Then
                        PBX_WallType.Image = ImageList1.Images(8)
                    Else
                        PBX_WallType.Image = ImageList1.Images(Me.WALL_TYPE_SecantPile_Steel_DoubleChannels)
                    End If

                End If


                If tempB Then
                    EnableWallTypeParameters(True, False, False, MyW1(nLST).UseMultipleSlabs, False, MyW1(nLST), False)
                Else
                    EnableWallTypeParameters(False, False, True, MyW1(nLST).UseMultipleSlabs, False, MyW1(nLST), False)
                End If
                BTN_Edit_RT_Wall.Enabled = False
                BTN_Edit_RT_Wall.Visible = False
                SHEAR_REINF_ENABLE(MyW1(nLST).UseReinforcement)
                If MyW1(nLST).UseReinforcement Then TXT_Bf.Enabled = False

                ' Same rebar rule as for secant piles: plain concrete closes both groups,
                ' reinforced opens only the first, and the width stays closed.
                If MyW1(nLST).UseReinforcement = True Or MyW1(nLST).UsePlainConcrete Then

                    If MyW1(nLST).UsePlainConcrete Then
                        Dim tempB1, tempB2 As Boolean
                        tempB1 = False
                        tempB2 = False

                        EnableRebars(tempB1, tempB2)

                    Else
                        Dim tempB1, tempB2 As Boolean
                        tempB2 = True
                        tempB1 = False
                        EnableRebars(tempB2, tempB1)
                        SHEAR_REINF_ENABLE(MyW1(nLST).UseReinforcement)


                    End If
                    TXT_Bf.Enabled = False
                End If
            Catch ex As Exception

            End Try


        End If


    End Sub

    ''' <summary>
    ''' Diaphragm-wall handler: shows image 4 and the concrete parameter set, and sets PictureBox3
    ''' to its first image.
    ''' </summary>
    Private Sub RB_DiaphragmWall_CheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_DiaphragmWall.CheckedChanged

        If sender.Checked = True Then
            If TabControl2.TabPages.Contains(TabPage_Lag) = True Then TabControl2.TabPages.Remove(TabPage_Lag)
            GRB_UserBeams.Enabled = False
            GRB_UserBeams.Visible = False
            GRB_PileOffset.Enabled = False
            PictureBox3.Image = ImageList2.Images(0)
            EnablePassiveStools(False, True, False)
        End If

        If sender.checked = True Then
            CBX_SoldierPile1.Visible = True
            CBX_SheetPile1A.Visible = True
            PBX_WallType.Visible = True
            Try
                PBX_WallType.Show()
                CBX_SoldierPile1.Enabled = False
                CBX_SheetPile1A.Enabled = False
                PBX_WallType.Image = ImageList1.Images(4)
                EnableWallTypeParameters(False, False, True, MyW1(nLST).UseMultipleSlabs, False, MyW1(nLST), False)
                ' The shear controls are turned off here, but the lines after the Try turn the
                ' shear combo, its area and both spacings back on. The net result is that only the
                ' spiral check box stays disabled.
                SHEAR_REINF_ENABLE(False)
            Catch ex As Exception

            End Try
            ' These run outside the Try, so they take effect even if a step above failed. They
            ' open the bottom rebar inputs, the shear inputs and the width, and close TXT_Lb.
            TXT_Lb.Enabled = False
            BTN_Edit_RT_Wall.Enabled = False
            BTN_Edit_RT_Wall.Visible = False
            CBX_Rbot.Enabled = True
            TXT_NRbot.Enabled = True
            TXT_AsBot.Enabled = True
            TXT_Cbot.Enabled = True
            CBX_Rv.Enabled = True
            TXT_RV_As.Enabled = True
            TXT_RV_sH.Enabled = True
            TXT_RV_sV.Enabled = True
            TXT_Bf.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' SPTC wall handler: opens only the soldier-pile combo, shows image 5, selects the steel
    ''' parameter set, disables the pile offset and turns the shear controls off.
    ''' </summary>
    Private Sub RB_SPTCWall_CheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_SPTCWall.CheckedChanged

        If sender.checked = True Then
            PictureBox3.Image = ImageList2.Images(1)
            GRB_UserBeams.Enabled = False
            GRB_UserBeams.Visible = False
            If TabControl2.TabPages.Contains(TabPage_Lag) = True Then TabControl2.TabPages.Remove(TabPage_Lag)
            PBX_WallType.Visible = True
            CBX_SoldierPile1.Visible = True
            CBX_SheetPile1A.Visible = True


            GRB_PileOffset.Enabled = False
            EnablePassiveStools(False, True, False)
            Try
                CBX_SoldierPile1.Enabled = True
                CBX_SheetPile1A.Enabled = False
                PBX_WallType.Show()
                PBX_WallType.Image = ImageList1.Images(5)
                EnableWallTypeParameters(True, False, False, MyW1(nLST).UseMultipleSlabs, False, MyW1(nLST), False)
                SHEAR_REINF_ENABLE(False)
                BTN_Edit_RT_Wall.Enabled = False
                BTN_Edit_RT_Wall.Visible = False
            Catch ex As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Custom handler. It hides the wall picture and clears every type flag so none of the built-in
    ''' parameter sets apply, then shows the user-beam group for a user-defined section.
    ''' </summary>
    Private Sub RB_Custom_CheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Custom.CheckedChanged

        If sender.checked = True Then
            If TabControl2.TabPages.Contains(TabPage_Lag) = True Then TabControl2.TabPages.Remove(TabPage_Lag)


            PictureBox3.Image = ImageList2.Images(0)
            Try
                PBX_WallType.Hide()
                CBX_SoldierPile1.Enabled = False
                CBX_SheetPile1A.Enabled = False
                GRB_PileOffset.Enabled = False
                EnableWallTypeParameters(False, False, False, False, False, MyW1(nLST), False)
                SHEAR_REINF_ENABLE(False)
                EnablePassiveStools(True, True, False)

            Catch ex As Exception

            End Try

            ' Placed after the Try so the edit button is hidden and the user-beam group is shown
            ' even if an earlier step throws.
            BTN_Edit_RT_Wall.Enabled = False
            BTN_Edit_RT_Wall.Visible = False

            GRB_UserBeams.Visible = True
            GRB_UserBeams.Enabled = True

        Else

            ' This is the only handler here that acts on uncheck. Leaving Custom always hides the
            ' user-beam group, whichever type is chosen next.
            GRB_UserBeams.Enabled = False
            GRB_UserBeams.Visible = False

        End If


    End Sub

End Class
End Namespace
