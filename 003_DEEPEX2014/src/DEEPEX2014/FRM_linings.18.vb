' Lets the user edit wall sections on this form: spacing presets, wall type, visible panels and
' pipe geometry. Spacing presets set the active, passive and water widths from context-menu items,
' where each item's Tag holds a multiplier or a code. Choosing a wall type in the gallery copies
' that type's settings into the selected wall, then refreshes the lists, the auto-dimensioning and
' the form panels. Pipe thickness and diameter boxes validate input, rebuild the pipe section and
' redraw. All handlers read and write the wall array MyW1 at the current index, and use
' Project3D.GeneralInfo for unit conversion and rounding.
Imports System
Imports System.Threading.Thread
Imports MathNet.Numerics.LinearAlgebra.Double
Imports Microsoft.Extensions.Logging
Imports Newtonsoft.Json
Imports Networker
Imports MathNet.Numerics
Namespace DEEPEX2014
Partial Public Class FRM_linings
    Inherits Form


    ''' <summary>
    ''' Shows or hides three groups of spacing presets. tempBD controls the spacing presets based on
    ''' wall width, tempBF controls the presets based on flange width, and tempB controls only the
    ''' Sact_Spass item.
    ''' </summary>
    Private Sub EnablePassiveStools(tempBD As Boolean, tempB As Boolean, tempBF As Boolean)
        Spassive20DSwallToolStripMenuItem.Visible = tempBD
        Spassive25DSwallToolStripMenuItem.Visible = tempBD
        Spassive3XDSWallToolStripMenuItem.Visible = tempBD

        Sact_10Swall.Visible = tempBD
        Sact_15Swall.Visible = tempBD
        Sact_20Swall.Visible = tempBD
        Sact_25Swall.Visible = tempBD
        Sact_30Swall.Visible = tempBD

        Sactive10BfSWallToolStripMenuItem.Visible = tempBF
        Sactive20BfSwallToolStripMenuItem.Visible = tempBF
        Sactive30BfSwallToolStripMenuItem.Visible = tempBF
        Spassive10BfSwallToolStripMenuItem.Visible = tempBF
        Spassive20BfSwallToolStripMenuItem.Visible = tempBF
        Spassive25BfSwallToolStripMenuItem.Visible = tempBF
        Spassive30BfSwallToolStripMenuItem.Visible = tempBF

        Sact_Spass.Visible = tempB
    End Sub


    ''' <summary>
    ''' One handler serves every wall-width preset, and the Tag of the clicked item picks the
    ''' result: -1 sets the active width to the total spacing S, -2 copies the passive width, and
    ''' any other number multiplies W and caps the product at S. For example, Tag 2.5 with W = 0.6
    ''' and S = 2.0 gives 1.5, while W = 1.0 gives 2.5, capped to 2.0. A Tag that is not numeric, or
    ''' a bad index, throws; the exception is swallowed and Sact stays as it was.
    ''' </summary>
    Private Sub Sact_Swall_Click(sender As Object, e As EventArgs) Handles Sact_Swall.Click, Sact_10Swall.Click, Sact_15Swall.Click, Sact_20Swall.Click, Sact_25Swall.Click, Sact_30Swall.Click, Sact_Spass.Click
        Try
            Dim Spas = MyW1(nLST).Spass
            Dim Sact = MyW1(nLST).Sact
            Dim Stot = MyW1(nLST).S
            Dim tempW As Double = Sact
            Dim tempmul As Double = CDbl(sender.Tag)
            If tempmul = -1 Then
                tempW = Stot
            ElseIf tempmul = -2 Then
                tempW = Spas
            Else
                tempW = (tempmul * MyW1(nLST).W)
                tempW = Math.Min(tempW, Stot)
            End If
            ' The width is rounded to 3 decimals here, not to RoundDX, so this rounding is
            ' independent of the unit settings.
            MyW1(nLST).Sact = Math.Round(tempW, 3)
            TXT_Sact.Text = MyW1(nLST).Sact
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTN_Spass_Click(sender As Object, e As EventArgs) Handles BTN_Spass.Click
        ' Adds the offsets of the nested containers and the button so the menu opens near the
        ' button; the WALL_TYPE_CUSTOM value is added as an extra offset on both axes.
        Dim tempX As Integer = CType(TabControl2.Left + (Panel4.Left) + EfgGroupBox5.Left + BTN_Spass.Left + WALL_TYPE_CUSTOM, Integer)
        Dim tempY As Integer = CType(TabControl2.Top + (Panel4.Top) + EfgGroupBox5.Top + BTN_Spass.Top + WALL_TYPE_CUSTOM, Integer)
        CNTM_Spass.Show(Me, tempX, tempY)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim tempX As Integer = CType(TabControl2.Left + (Panel4.Left) + EfgGroupBox5.Left + Button2.Left + WALL_TYPE_CUSTOM, Integer)
        Dim tempY As Integer = CType(TabControl2.Top + (Panel4.Top) + EfgGroupBox5.Top + Button2.Top + WALL_TYPE_CUSTOM, Integer)
        CNTM_Sact.Show(Me, tempX, tempY)
    End Sub

    ''' <summary>
    ''' Sets the active width to a multiple of the beam's flange width. The base width is bf
    ''' converted by ConvDX and rounded to RoundDX. For a double channel it is 2*bf + ChannelOffset,
    ''' and for Beam.Type 1 it is D. Tag multiplies the base, and the result is capped at S. For
    ''' example, bf = 0.3, offset 0.1 and Tag 2 give (0.6 + 0.1) * 2 = 1.4, kept only if S is at
    ''' least 1.4.
    ''' </summary>
    Private Sub Sactive10BfSWallToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Sactive10BfSWallToolStripMenuItem.Click, Sactive20BfSwallToolStripMenuItem.Click, Sactive30BfSwallToolStripMenuItem.Click
        Try
            Dim Spas = MyW1(nLST).Spass
            Dim Sact = MyW1(nLST).Sact
            Dim Stot = MyW1(nLST).S
            Dim tempW As Double = Sact
            Dim tempmul As Double = CDbl(sender.Tag)
            ' Sact is reused as the base width from here on; the wall's current active width read
            ' above is discarded.
            Sact = Math.Round(MyW1(nLST).Beam.bf * Project3D.GeneralInfo.ConvDX, Project3D.GeneralInfo.RoundDX)
            If MyW1(nLST).UseDoubleChannel Then
                Sact = Math.Round((2 * MyW1(nLST).Beam.bf + MyW1(nLST).ChannelOffset) * Project3D.GeneralInfo.ConvDX, Project3D.GeneralInfo.RoundDX)
            Else
                If MyW1(nLST).Beam.Type = 1 Then Sact = Math.Round(MyW1(nLST).Beam.D * Project3D.GeneralInfo.ConvDX, Project3D.GeneralInfo.RoundDX)
            End If

            tempW = tempmul * Sact
            tempW = Math.Min(tempW, Stot)
            MyW1(nLST).Sact = Math.Round(tempW, 3)
            TXT_Sact.Text = MyW1(nLST).Sact
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Computes the same flange-based width as the active-width handler above, but stores it as the
    ''' passive width Spass and shows it in TXT_Spas.
    ''' </summary>
    Private Sub Spassive30BfSwallToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Spassive30BfSwallToolStripMenuItem.Click, Spassive25BfSwallToolStripMenuItem.Click, Spassive20BfSwallToolStripMenuItem.Click, Spassive10BfSwallToolStripMenuItem.Click
        Try
            Dim Spas = MyW1(nLST).Spass
            Dim Sact = MyW1(nLST).Sact
            Dim Stot = MyW1(nLST).S
            Dim tempW As Double = Spas
            Dim tempmul As Double = CDbl(sender.Tag)
            Sact = Math.Round(MyW1(nLST).Beam.bf * Project3D.GeneralInfo.ConvDX, Project3D.GeneralInfo.RoundDX)
            If MyW1(nLST).UseDoubleChannel Then
                Sact = Math.Round((2 * MyW1(nLST).Beam.bf + MyW1(nLST).ChannelOffset) * Project3D.GeneralInfo.ConvDX, Project3D.GeneralInfo.RoundDX)
            Else
                If MyW1(nLST).Beam.Type = 1 Then Sact = Math.Round(MyW1(nLST).Beam.D * Project3D.GeneralInfo.ConvDX, Project3D.GeneralInfo.RoundDX)
            End If

            tempW = tempmul * Sact
            tempW = Math.Min(tempW, Stot)
            MyW1(nLST).Spass = Math.Round(tempW, 3)
            TXT_Spas.Text = MyW1(nLST).Spass
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTN_WhatIs_Spas_Click(sender As Object, e As EventArgs) Handles BTN_WhatIs_Spas.Click
        Dim tempFRM As New FRM_Wall_HelpPassiveWidths

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim tempX As Integer = CType(TabControl2.Left + (Panel4.Left) + EfgGroupBox5.Left + Button3.Left + WALL_TYPE_CUSTOM, Integer)
        Dim tempY As Integer = CType(TabControl2.Top + (Panel4.Top) + EfgGroupBox5.Top + Button3.Top + WALL_TYPE_CUSTOM, Integer)
        CNTM_Swater.Show(Me, tempX, tempY)

    End Sub

    ''' <summary>
    ''' Sets the water width from the section size, rounded to 2 decimals. Reinforced walls take the
    ''' wall width W. Otherwise the base is bf: Beam.Type 1 uses D instead, and Type 3 uses bf, or
    ''' 2*bf + ChannelOffset for a double channel. Every value is converted by ConvDX.
    ''' </summary>
    Private Sub FlangeSizeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FlangeSizeToolStripMenuItem.Click
        Dim Sact As Double
        Dim tempOrig As Double = MyW1(nLST).W
        If MyW1(nLST).UseReinforcement = False Then
            Sact = MyW1(nLST).Beam.bf * Project3D.GeneralInfo.ConvDX
            If MyW1(nLST).Beam.Type = 1 Then Sact = MyW1(nLST).Beam.D * Project3D.GeneralInfo.ConvDX
            If MyW1(nLST).Beam.Type = 3 Then
                Sact = MyW1(nLST).Beam.bf * Project3D.GeneralInfo.ConvDX
                If MyW1(nLST).UseDoubleChannel Then Sact = (2 * MyW1(nLST).Beam.bf + MyW1(nLST).ChannelOffset) * Project3D.GeneralInfo.ConvDX
            End If
            MyW1(nLST).Swater = Math.Round(Sact, 2)
        Else
            MyW1(nLST).Swater = MyW1(nLST).W
        End If
        TXT_Swater.Text = MyW1(nLST).Swater

    End Sub
    ''' <summary>
    ''' Water width equal to the wall width W.
    ''' </summary>
    Private Sub PileDiameterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PileDiameterToolStripMenuItem.Click
        MyW1(nLST).Swater = MyW1(nLST).W
        TXT_Swater.Text = MyW1(nLST).Swater
    End Sub

    ''' <summary>
    ''' Water width equal to the total spacing S, for continuous walls.
    ''' </summary>
    Private Sub WallSpacingcontinuousWallsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WallSpacingcontinuousWallsToolStripMenuItem.Click
        MyW1(nLST).Swater = MyW1(nLST).S
        TXT_Swater.Text = MyW1(nLST).Swater
    End Sub


    Private Sub GAL_SoldierPiles_PopupMaximumItemsInRowCountChanged(sender As Object, e As EventArgs) Handles GAL_SoldierPiles.PopupMaximumItemsInRowCountChanged

    End Sub


    ''' <summary>
    ''' Finds the chosen wall type by comparing the item's tooltip with the WtypeDES descriptions,
    ''' then applies that type to the wall selected in LST. The beam is auto-dimensioned again only
    ''' if the wall type actually changed or the new type is a combined wall.
    ''' </summary>
    Private Sub GAL_WallType_SelectedItemChanged(sender As Object, e As Elegant.Ui.GallerySelectedItemChangedEventArgs) Handles GAL_SoldierPiles.SelectedItemChanged
        Dim ResetBeam As Boolean
        Try

            Dim SelItem As String = sender.SelectedItem.TooltipText.ToString ' W.ToolTip
            Dim CatName As String = sender.SelectedItem.CategoryName.ToString 'type

            ' Linear search where the first matching description wins; if none matches, the wall
            ' is left unchanged.
            For i As Integer = 0 To WtypeDES.GetUpperBound(0)
                If SelItem = WtypeDES(i) Then
                    Dim k1 As Integer = i
                    Dim k As Integer = LST.SelectedIndex
                    ' With no list selection, SelectedIndex is -1, so the first wall is used.
                    k = Math.Max(k, 0)
                    ' The compare must run before PassSettingsToWall, which overwrites the wall's
                    ' settings with the type's.
                    If MyW1(k).WallType <> Wtypes1(k1).WallType Then
                        ResetBeam = True
                    End If
                    Wtypes1(k1).PassSettingsToWall(MyW1(k), Project3D.GeneralInfo)
                    MyW1(k).WallTypeClassIndex = k1
                    InitVals = True 'so data are not passed to the input lists

                    If MyW1(k).WallTypeClassIndex = WALL_TYPE_Combined_DoubleBeam _
                        Or MyW1(k).WallTypeClassIndex = WALL_TYPE_Combined_PipePile _
                        Or MyW1(k).WallTypeClassIndex = WALL_TYPE_Combined_SingleBeam Then
                        ' Combined walls get a fresh section list for the manufacturer in
                        ' CBX_COMB_MAN, plus a warning in Italian when LangNumber is 1 and in
                        ' English otherwise.
                        PopulateCombinedSheetPileList(CBX_CMB_Section, MyW1(k).WallTypeClassIndex, CBX_COMB_MAN.Text)
                        Dim tempstr As String = "It is strongly recommended to updated the combined wall properties from one of the available sections, or from other supplier exact specifications."
                        Dim tempstrTitle As String = MyProgName + ":  Warning"
                        If LangNumber = 1 Then
                            tempstr = "Si raccomanda di modificare le proprietà delle palancole combinate dalla finestra di definizione delle sezioni"
                            tempstrTitle = MyProgName + ":  Avviso"
                        End If
                        MsgBox(tempstr, , tempstrTitle)
                        ResetBeam = True
                    End If
                    UpdateBoxSheets(MyW1(k))
                    If ResetBeam Then AutoDimensionWall(Wtypes1(k1).WallType, MyW1(k), False)
                    UpdateMyWallForm(MyW1(k), Project3D)

                    ' WallTypeClassIndex is used as the gallery item index, so the gallery items
                    ' must be in the same order as Wtypes1.
                    PBX_WallType.Image = ((GAL_SoldierPiles.Items(MyW1(k).WallTypeClassIndex))).Image
                    TXT_WallType.Text = Wtypes1(k1).Describe
                    If Wtypes1(k1).UsesSteelBeam And Wtypes1(k1).IsSteelPipe Then
                        ' A pipe type with no thickness yet is switched to manual pipe entry, and
                        ' focus moves to the thickness box so a value is entered first.
                        If MyW1(k).Beam.tP <= 0 Then
                            MyW1(k).PipeIsCustom = True
                            RB_PipeType_0.Checked = True
                            TabControl2.SelectTab(TabPageSP)
                            TXT_Pipe_Tp.Focus()
                        End If
                    End If
                    If MyW1(k).WallType = 8 Then
                        TabControl2.SelectTab(TabPage_Combined)
                    End If
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try

        ' This sits after the Try block, so the flag is cleared even when an exception was
        ' swallowed.
        InitVals = False

    End Sub

    Private Sub GAL_WallType_ItemClick(sender As Object, e As Elegant.Ui.GalleryItemClickEventArgs) Handles GAL_SoldierPiles.ItemClick
        Dim SelItem, CatName As String
        Dim k As Integer = LST.SelectedIndex
        Try
            SelItem = CObj(e.Item).TooltipText.ToString
            CatName = CObj(e.Item).CategoryName.ToString
            For i As Integer = 0 To GAL_SoldierPiles.Items.Count - 1
                If SelItem = GAL_SoldierPiles.Items(i).TooltipText.ToString Then
                    Dim k1 As Integer = i
                    Exit Sub
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only box-sheet wall types reload the box-sheet list: DoubleU uses list type 1 and Z uses
    ''' type 0. Errors here are shown to the user, unlike in the other handlers.
    ''' </summary>
    Private Sub UpdateBoxSheets(ByRef MyW As Wall)
        Try
            If MyW.WallTypeClassIndex = WALL_TYPE_BoxSheet_DoubleU _
                Or MyW.WallTypeClassIndex = WALL_TYPE_BoxSheet_Z Then
                Dim tempTYPE As Integer = 0
                If MyW.WallTypeClassIndex = WALL_TYPE_BoxSheet_DoubleU Then tempTYPE = 1
                UpdateBoxSheetLists(tempTYPE)
            End If
        Catch ex As Exception
            MsgBox(ex.ToString, , MyProgName + ":  Error reading box sheet pile database.")
        End Try
    End Sub

    ''' <summary>
    ''' PopulateList fills CBX_BoxSheets1. Its items are then copied one by one into the cleared
    ''' CBX_BoxSheet, so both combos hold the same entries.
    ''' </summary>
    Private Sub UpdateBoxSheetLists(ByRef MyTYP As Integer)
        Dim tempBOX As New BoxSheetPile
        tempBOX.PopulateList(CBX_BoxSheets1, True, MyTYP)
        CBX_BoxSheet.Items.Clear()
        For i As Integer = 0 To CBX_BoxSheets1.Items.Count - 1
            CBX_BoxSheet.Items.Add(CBX_BoxSheets1.Items(i))
        Next
    End Sub
    ''' <summary>
    ''' Sets which panels are visible, and which are enabled, from the wall-type class flags and the
    ''' wall's own options. Any exception is swallowed, which can leave the panels only partly
    ''' updated.
    ''' </summary>
    Private Sub ShowHidePanelsAndItemsFromWallClass(ByRef W As WallTypeClass, ByRef wSEC As Wall)
        Try
            PAN_ConcreteMat.Visible = W.UsesConcreteMAT
            ' When the type uses rebar, exactly one of the GFRP and steel-rebar panels is shown,
            ' chosen by the wall's UseGFRP.
            If W.UsesRebarMAT Then
                PAN_GFRP.Visible = wSEC.UseGFRP
                PAN_RebarMAT.Visible = Not wSEC.UseGFRP
            Else
                PAN_RebarMAT.Visible = False
                PAN_GFRP.Visible = False
            End If
            PAN_PRESTRESS_TYPE.Visible = W.UsesRebarMAT
            GRB_Steel2.Visible = W.UsesSteelMAT
            PAN_CONC_UNREINFORCED.Visible = W.UsesUnreinforcedPileConcrete

            If Not W.UsesConcreteMAT And Not W.UsesRebarMAT Then
                GRB_Conc2.Visible = False
            Else
                GRB_Conc2.Visible = True
            End If

            ' Custom types hide EfgGroupBox6 and move the user-beam group to the top-left corner
            ' (5, 5) of its container.
            If W.IsCustom Then
                EfgGroupBox6.Visible = False
                GRB_UserBeams.Left = 5
                GRB_UserBeams.Top = 5
            Else
                EfgGroupBox6.Visible = True
            End If
            If W.IsReinforcedConcrete Then
                ' Section type 0 uses only the rectangular panel. Types 1 and 2 show both the
                ' rectangular and the T panels, and type 4 hides the rectangular panel. Any other
                ' value leaves the panels as they were.
                Select Case W.ConcreteSectionType
                    Case 0
                        PAN_Tpanel.Visible = False
                        PAN_Tpanel.Enabled = False
                        TXT_Bf.Enabled = True
                        PAN_ConcreteRect.Visible = True
                        PAN_ConcreteRect.Enabled = True
                        Panel_RightReinforcement.Visible = True
                        Panel_RightReinforcement.Enabled = True
                    Case 2
                        PAN_ConcreteRect.Visible = True
                        PAN_ConcreteRect.Enabled = True
                        PAN_Tpanel.Visible = True
                        PAN_Tpanel.Enabled = True
                    Case 1
                        PAN_ConcreteRect.Visible = True
                        PAN_ConcreteRect.Enabled = True
                        PAN_Tpanel.Visible = True
                        PAN_Tpanel.Enabled = True
                    Case 4
                        PAN_ConcreteRect.Visible = False
                End Select
            Else
                PAN_ConcreteRect.Visible = False
            End If


            GRB_PileOffset.Visible = W.EnableOffsetPiles
            GRB_PileOffset.Enabled = W.EnableOffsetPiles
            CHK_UsePileOffset.Enabled = W.EnableOffsetPiles

            CHK_FillConc.Visible = W.ShowFillWithConcrete
            CHK_FillConc.Enabled = W.EnableFillWithConcrete
            GRB_PipeConcreteEffective.Visible = W.ShowConcreteEffective
            PAN_SPcover.Visible = W.IsSteelPipe
            ' The pipe-cover panel needs both a steel pipe and concrete fill.
            If Not W.FillWithConcrete Then PAN_SPcover.Visible = False
            PAN_SheetPile.Visible = W.IsSheetPile
            PAN_SteelBeam.Visible = W.UsesSteelBeam
            PBX_WallType.Image = ((GAL_SoldierPiles.Items(W.ImageIndex))).Image
            GRB_PipeConcreteEffective.Visible = W.ShowConcreteEffective
            If W.UsesSteelBeam Then
                PICB_Steel_Ibeam.Visible = W.IsSteelBeam
                PICB_Steel_Channel.Visible = W.IsSteelChannel
                PICB_Steel_Pipe.Visible = W.IsSteelPipe
                CHK_PipesIncludeConcreteCap.Visible = False
                If W.IsSteelPipe Then
                    GRB_PipeOptions.Visible = True
                    GRB_SteelBeamSec.Visible = False
                    ' The concrete-cap option for pipes needs both ShowConcreteEffective and
                    ' ShowFillWithConcrete.
                    CHK_PipesIncludeConcreteCap.Visible = W.ShowConcreteEffective
                    If Not W.ShowFillWithConcrete Then CHK_PipesIncludeConcreteCap.Visible = False
                Else
                    GRB_SteelBeamSec.Visible = True
                    GRB_PipeOptions.Visible = False
                    CBX_SteelSection.Enabled = True
                    CBX_SoldierPile1.Enabled = True
                End If
                ' The double-channel options appear only for channel types that are flagged as
                ' double.
                If W.IsSteelChannel Then GRB_DoubleChannelOptions.Visible = W.IsDoubleSteelChannel Else GRB_DoubleChannelOptions.Visible = False
                'fasciare
                If W.WallType = 2 Or W.WallType = 3 Then
                    CHK_UseCover.Visible = True
                Else
                    CHK_UseCover.Visible = False
                End If
            Else
                GRB_PipeOptions.Visible = False
                GRB_DoubleChannelOptions.Visible = False
            End If
            EfgGroupBox9.Visible = W.EnableSoldierPileEffects
            ' Plain concrete hides the three reinforcement groups; non-concrete types leave them
            ' unchanged.
            If W.IsReinforcedConcrete Then
                If W.IsPlainConcrete Then
                    GRB_Rebar1.Visible = False
                    EfgGroupBox7.Visible = False
                    EfgGroupBox8.Visible = False
                Else
                    GRB_Rebar1.Visible = True
                    EfgGroupBox7.Visible = True
                    EfgGroupBox8.Visible = True
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Only steel-pipe types reload the pipe list from the database, filtered by the project's unit
    ''' system, with vbTab passed as the first argument.
    ''' </summary>
    Private Sub UpdateSteelComboFromWallTypeClass(ByRef W As WallTypeClass, ByRef MyI As ProjectInformation)
        If W.UsesSteelBeam = False Then Exit Sub
        If W.IsSteelPipe Then
            UpdatePipeListFromDB(vbTab, CBX_SoldierPile1, MyI.UnitSystem)
        End If
    End Sub

    Private Sub CHK_ThreadPipeRed_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ThreadPipeRed.CheckedChanged
        PAN_PipeThreadReduce.Visible = CHK_ThreadPipeRed.Checked
    End Sub

    ''' <summary>
    ''' This radio pair switches between picking a catalogue pipe and typing the pipe dimensions by
    ''' hand. Only the panel for the active mode is enabled.
    ''' </summary>
    Private Sub RB_PipeType1_CheckedChanged(sender As Object, e As EventArgs) Handles RB_PipeType1.CheckedChanged
        If RB_PipeType1.Checked = True Then
            CBX_Pipe.Enabled = True
            PAN_PipeType0.Enabled = False
            BTN_Pipe_ApplySection.Enabled = True
        End If

    End Sub

    Private Sub RB_PipeType_0_CheckedChanged(sender As Object, e As EventArgs) Handles RB_PipeType_0.CheckedChanged
        If RB_PipeType_0.Checked = True Then
            CBX_Pipe.Enabled = False
            PAN_PipeType0.Enabled = True
            BTN_Pipe_ApplySection.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' The Click handlers, not CheckedChanged, record the choice in PipeIsCustom, so a change made
    ''' in code does not set the flag.
    ''' </summary>
    Private Sub RB_PipeType_0_Click(sender As Object, e As EventArgs) Handles RB_PipeType_0.Click
        If RB_PipeType_0.Checked Then MyW1(nLST).PipeIsCustom = True
    End Sub

    ''' <summary>
    ''' Catalogue pipes cannot be picked while the thickness is exactly 0. In that case the user
    ''' gets a message, the radio goes back to manual entry and focus moves to the diameter box.
    ''' </summary>
    Private Sub RB_PipeType_1_Click(sender As Object, e As EventArgs) Handles RB_PipeType1.Click
        If MyW1(nLST).Beam.tP = 0 Then
            If LangNumber = 1 Then
                MsgBox("Occorre definire uno spessore del palo prima di selezionare una sezione da archivio ", , MyProgName + ":  Avviso")
            Else
                MsgBox("You must define an initial pipe thickness before selecting a default section", , MyProgName + ":  Data required")
            End If
            RB_PipeType_0.Checked = True
            TXT_Pipe_OD.Focus()
        Else
            If RB_PipeType1.Checked Then MyW1(nLST).PipeIsCustom = False
        End If

    End Sub

    ''' <summary>
    ''' Runs only after TXT_tP_Validating accepts the text, and the text is converted to Double
    ''' implicitly. When the thickness changes, a new designation is built from D and tP,
    ''' PipeSectionEnter recomputes the section using the fill-with-concrete choice, the form is
    ''' refreshed and the concrete cover is updated. The form is redrawn in every case.
    ''' </summary>
    Private Sub TXT_tP_Validated(sender As Object, e As EventArgs) Handles TXT_Pipe_Tp.Validated

        ' Clears any error left by an earlier failed validation.
        ErrorProvider1.SetError(CType(sender, System.Windows.Forms.Control), "")
        Dim txt As String = sender.text 'new section name
        Dim tempTP As Double = sender.Text
        Dim tempD = MyW1(nLST).Beam.D
        If tempTP <> MyW1(nLST).Beam.tP Then
            MyW1(nLST).Beam.tP = tempTP

            txt = ConstructPipeDesignation(Project3D.GeneralInfo, tempD, tempTP)

            PipeSectionEnter(txt, CHK_FillConc.Checked, MyW1(nLST).Beam)
            MyW1(nLST).Beam.DES = txt
            UpdateMyWallForm(MyW1(nLST), Project3D)
            UpdateConcreteCoverSoldierPile(MyW1(nLST))
        End If
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Every check throws, and the catch cancels validation, which keeps focus in the box and shows
    ''' the message on ErrorProvider1. The upper limit is half the current diameter: with D = 0.6,
    ''' 0.3 is accepted and 0.35 is rejected.
    ''' </summary>
    Private Sub TXT_tP_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Pipe_Tp.Validating
        Try
            ValidatePositiveNumber(sender.text)
            Dim T2 As Double = MyW1(nLST).Beam.D * 0.5
            Dim X = CDbl(sender.Text)
            If X > T2 Then Throw New Exception("Pipe thickness must be smaller than diameter")
            If X <= 0 Then Throw New Exception("Pipe thickness must > 0 ")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, System.Windows.Forms.Control), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' When the diameter changes, the designation is rebuilt from the new D and the current tP, the
    ''' section is recomputed and the form refreshed. If CHK_AutoDimension is checked, the wall is
    ''' also auto-dimensioned again. The cover update and redraw run even when D is unchanged.
    ''' </summary>
    Private Sub TXT_Pipe_OD_Validated(sender As Object, e As EventArgs) Handles TXT_Pipe_OD.Validated

        ErrorProvider1.SetError(CType(sender, System.Windows.Forms.Control), "")
        Dim txt As String = sender.text 'new section name
        Dim tempD As Double = sender.Text
        Dim TP As Double = MyW1(nLST).Beam.tP
        Dim tempDD = MyW1(nLST).Beam.D
        If tempD <> MyW1(nLST).Beam.D Then
            MyW1(nLST).Beam.D = tempD

            tempDD = tempD
            txt = ConstructPipeDesignation(Project3D.GeneralInfo, tempDD, TP)

            PipeSectionEnter(txt, CHK_FillConc.Checked, MyW1(nLST).Beam)
            MyW1(nLST).Beam.DES = txt
            UpdateMyWallForm(MyW1(nLST), Project3D)
            ' D is assigned from the text again after UpdateMyWallForm, so the wall keeps the
            ' typed diameter whatever the refresh did, and the box shows that value.
            MyW1(nLST).Beam.D = sender.Text
            TXT_Pipe_OD.Text = MyW1(nLST).Beam.D
            If CHK_AutoDimension.Checked Then AutoDimensionWall(MyW1(nLST).WallType, MyW1(nLST), AskAutoDimensionSpacingB)
        End If

        UpdateConcreteCoverSoldierPile(MyW1(nLST))
        Me.Invalidate()
    End Sub


End Class
End Namespace
