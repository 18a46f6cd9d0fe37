' Event handlers for the wall editing form. They check spacing and offset text boxes, turn
' context-menu picks into spacing values for the edited wall, and show or hide panels and menu
' items to suit the wall type. Most handlers read and write MyW1(nLST), so nLST must already index
' the wall being edited. Spacing menu items carry their multiplier in Tag; the multiplier is
' applied to a width taken from the wall or its beam, capped at S, rounded to three decimals and
' echoed in the text box. Picking a gallery wall type copies that type's settings into the wall,
' may re-dimension it, and then refreshes the form.
Imports System.Math
Imports System.Linq
Imports DEEPEX2014

Namespace DEEPEX2014
Partial Public Class FRM_Wall
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rejects negative or non-numeric pile offsets. Any exception, from ValidateNumber or from the
    ''' late-bound Text-to-Double conversion, sets e.Cancel so focus stays in the box, and its
    ''' message is shown through ErrorProvider1.
    ''' </summary>
    Private Sub TXT_PileOffset_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_PileOffset.Validating
        Try
            ValidateNumber(sender)
            Dim tmp As Double = sender.Text   'convert to double
            If tmp < 0.0 Then Throw New Exception("Value must be zero or positive") Else Dim tmp2 As Double = TXT_PileOffset.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub CHK_TreatAsSlab_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_TreatAsSlab.CheckedChanged
    End Sub

    ''' <summary>
    ''' Runs only after the Validating handler below lets the value through, so the text is known to
    ''' be a non-negative number here. The error icon is cleared first because a previous failed
    ''' attempt may have set it.
    ''' </summary>
    Private Sub TXT_Channel_s_Validated(sender As Object, e As System.EventArgs) Handles TXT_Channels_s.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyKey As String = sender.text
        Dim cTemp As Double = sender.Text  'convert value for s channel type.
        Dim p As Double = MyW1(nLST).ChannelOffset
        ' The offset is written only when it differs from the stored value. Invalidate is still
        ' called in every case, so the form repaints with the current channel geometry.
        If cTemp = MyW1(nLST).ChannelOffset Then
        Else
            MyW1(nLST).ChannelOffset = cTemp
        End If
        Invalidate()
    End Sub

    ''' <summary>
    ''' Same check as the pile offset: a negative or unparsable channel offset cancels validation
    ''' and shows the message beside the box.
    ''' </summary>
    Private Sub TXT_Channel_S_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Channels_s.Validating
        Try
            ValidateNumber(sender)
            Dim tmp As Double = sender.Text   'convert to double
            If tmp < 0.0 Then Throw New Exception("Value must be zero or positive") Else Dim tmp2 As Double = TXT_Channels_s.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Beam.Type becomes 3 when IsChannel is truthy and 0 otherwise. When channel mode is on, the
    ''' offset controls follow the wall's double-channel flag. When it is off, every channel-related
    ''' control is hidden.
    ''' </summary>
    Private Sub CHK_IsChannel_Click(ByVal IsChannel As Object)
        If IsChannel Then
            MyW1(nLST).Beam.Type = 3
            EnableDoubleChannelItems(MyW1(nLST).UseDoubleChannel)
        Else
            MyW1(nLST).Beam.Type = 0
            EnableChannelItems(False)
        End If
        Invalidate()
    End Sub

    ''' <summary>
    ''' Click stores the choice on the wall and repaints. CheckedChanged, just below, only toggles
    ''' the offset controls, so a programmatic change to Checked updates the controls without
    ''' touching the wall.
    ''' </summary>
    Private Sub CHK_UseDoubleChannel_Click(sender As Object, e As EventArgs) Handles CHK_UseDoubleChannel.Click
        MyW1(nLST).UseDoubleChannel = CHK_UseDoubleChannel.Checked
        Invalidate()
    End Sub
    Private Sub CHK_UseDoubleChannel_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseDoubleChannel.CheckedChanged
        EnableDoubleChannelItems(CHK_UseDoubleChannel.Checked)
    End Sub
    ''' <summary>
    ''' Shows or hides the double-channel checkbox and the channel offset box with its labels.
    ''' EnableDoubleChannelItems does the same except for the checkbox, so the checkbox stays
    ''' reachable while its dependent inputs are hidden.
    ''' </summary>
    Public Sub EnableChannelItems(ByRef tempB As Boolean)
        Me.CHK_UseDoubleChannel.Visible = tempB
        Me.TXT_Channels_s.Visible = tempB
        Me.LAB_DX50.Visible = tempB
        Me.Label78.Visible = tempB
    End Sub
    Public Sub EnableDoubleChannelItems(ByRef tempB As Boolean)
        Me.TXT_Channels_s.Visible = tempB
        Me.LAB_DX50.Visible = tempB
        Me.Label78.Visible = tempB
    End Sub

    Private Sub CHK_SP_ClaysIgnore_Click(sender As Object, e As EventArgs) Handles CHK_SP_ClaysIgnore.Click
        Try
            ' nLST is refreshed from the list selection before writing. With no selection,
            ' SelectedIndex is -1 and the indexing fails; the empty Catch then discards the click
            ' without any message.
            nLST = LST.SelectedIndex
            MyW1(nLST).SP_ClaysIgnore = CHK_SP_ClaysIgnore.Checked
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Shared by several passive-spacing menu items, each carrying a multiplier in Tag. A negative
    ''' Tag sets Spass to S directly. Otherwise the multiplier is applied to W, or to
    ''' Diaphragm(0).Bf converted by ConvDX when the wall is reinforced and Diaphragm(0).Type is 0.
    ''' Example: Tag 2.5, W 0.6, S 2.0 gives 1.5, below S, so Spass becomes 1.5.
    ''' </summary>
    Private Sub SpassiveSWallToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SpassiveSWallToolStripMenuItem.Click, Spassive3XDSWallToolStripMenuItem.Click, Spassive25DSwallToolStripMenuItem.Click, Spassive20DSwallToolStripMenuItem.Click
        Try
            Dim CURSpas As Double = MyW1(nLST).Spass
            Dim CURS As Double = MyW1(nLST).S
            Dim NewSpas As Double = CURSpas
            Dim tempD As Double
            tempD = sender.Tag
            If tempD < 0.0 Then
                NewSpas = CURS
            Else
                Dim tempW As Double = MyW1(nLST).W
                If MyW1(nLST).UseReinforcement Then
                    If MyW1(nLST).Diaphragm(0).Type = 0 Then tempW = MyW1(nLST).Diaphragm(0).Bf * P3.GeneralInfo.ConvDX
                End If
                NewSpas = tempD * tempW
                NewSpas = Min(NewSpas, CURS)
            End If
            ' Rounding to three decimals happens after the cap, and the text box shows the stored
            ' rounded value, not the raw product.
            MyW1(nLST).Spass = Math.Round(NewSpas, 3)
            TXT_Spas.Text = MyW1(nLST).Spass
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Chooses which spacing menu items are visible from WallType. tempBD covers the S-wall and
    ''' Sact multiples, tempBF the flange-based multiples, and tempB the "Sact equals Spass" item. A
    ''' WallType outside 0–5 and 7 leaves all three False, so every listed item is hidden.
    ''' </summary>
    Private Sub EnablePassiveStools(ByRef MyW As MOD_Walls.Wall)
        Dim tempBD As Boolean, tempB As Boolean, tempBF As Boolean
        Select Case MyW.WallType
            Case 0
                ' For WallType 0, reinforcement decides between S-wall multiples and flange
                ' multiples. Timber class indexes keep the flange items hidden. An unreinforced
                ' drilled soldier pile is switched to the S-wall set, as if it were reinforced.
                tempBD = MyW.UseReinforcement
                tempBF = Not tempBD : tempB = True
                If MyW.WallTypeClassIndex = WALL_TYPE_TimberPiles Or MyW.WallTypeClassIndex = WALL_TYPE_SP_TIMBER_RECT Then
                    tempB = True : tempBF = False
                Else
                    If MyW.UseReinforcement = False Then
                        If MyW.SoldierPileIsDrilled = True Then tempBD = True : tempBF = Not tempBD : tempB = True
                    End If
                End If
            Case 3, 5, 7
                tempBD = True : tempBF = False : tempB = True
            Case 1, 2, 4
                tempB = True : tempBD = False : tempBF = False

        End Select
        EnablePassiveStools(tempBD, tempB, tempBF)
    End Sub
    Private Sub EnablePassiveStools(ByVal tempBD As Boolean, ByVal tempB As Boolean, ByVal tempBF As Boolean)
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
    ''' Tag -1 sets Sact to S and Tag -2 copies Spass. Any other Tag multiplies W and is capped at
    ''' S. Because the whole line is a single-line If, the colon-joined Min belongs to the final
    ''' Else branch only. Example: Tag 1.5, W 0.8, S 1.0 gives 1.2, which is capped to 1.0.
    ''' </summary>
    Private Sub Sact_Swall_Click(sender As Object, e As EventArgs) Handles Sact_Swall.Click, Sact_10Swall.Click, Sact_15Swall.Click, Sact_20Swall.Click, Sact_25Swall.Click, Sact_30Swall.Click, Sact_Spass.Click
        Try
            Dim CURSpas As Double = MyW1(nLST).Spass
            Dim CURSact As Double = MyW1(nLST).Sact
            Dim CURS As Double = MyW1(nLST).S
            Dim tempD As Double
            Dim NewSact As Double = CURSact
            tempD = sender.Tag
            If tempD = -1 Then NewSact = CURS Else If tempD = -2 Then NewSact = CURSpas Else NewSact = tempD * MyW1(nLST).W : NewSact = Min(NewSact, CURS)
            MyW1(nLST).Sact = Math.Round(NewSact, 3)
            TXT_Sact.Text = MyW1(nLST).Sact
        Catch ex As Exception
        End Try
    End Sub
    Private Sub BTN_Spass_Click(sender As Object, e As EventArgs) Handles BTN_Spass.Click
        Dim p As Point
        ' The popup position is the sum of the Left/Top offsets of each nested container plus
        ' WALL_TYPE_CUSTOM, relative to the form passed to Show. Moving the button into a
        ' different container requires changing this chain. Button2 and Button3 below use the same
        ' pattern.
        p.X = TabControl2.Left + Panel4.Left + EfgGroupBox5.Left + Me.BTN_Spass.Left + WALL_TYPE_CUSTOM
        p.Y = TabControl2.Top + Panel4.Top + EfgGroupBox5.Top + Me.BTN_Spass.Top + WALL_TYPE_CUSTOM
        CNTM_Spass.Show(Me, p.X, p.Y)
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim p As Point
        p.X = TabControl2.Left + Panel4.Left + EfgGroupBox5.Left + Me.Button2.Left + WALL_TYPE_CUSTOM
        p.Y = TabControl2.Top + Panel4.Top + EfgGroupBox5.Top + Me.Button2.Top + WALL_TYPE_CUSTOM
        CNTM_Sact.Show(Me, p.X, p.Y)
    End Sub
    ''' <summary>
    ''' Flange-based active spacing. The base width is bf × ConvDX, rounded to RoundDX. For a double
    ''' channel it is (2 × bf + ChannelOffset) × ConvDX; otherwise Beam.Type 1 uses D instead of bf.
    ''' Example: bf 0.1, offset 0.05, ConvDX 1 gives 0.25, and a Tag of 2 yields 0.5 unless S is
    ''' smaller. The first read of Sact is overwritten by this base width.
    ''' </summary>
    Private Sub Sactive10BfSWallToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Sactive10BfSWallToolStripMenuItem.Click, Sactive20BfSwallToolStripMenuItem.Click, Sactive30BfSwallToolStripMenuItem.Click
        Try
            Dim CURSpas As Double = MyW1(nLST).Spass
            Dim CURSact As Double = MyW1(nLST).Sact
            Dim CURS As Double = MyW1(nLST).S
            Dim tempD As Double
            Dim NewSact As Double = CURSact
            tempD = sender.Tag
            CURSact = Math.Round(MyW1(nLST).Beam.bf * P3.GeneralInfo.ConvDX, P3.GeneralInfo.RoundDX)
            If MyW1(nLST).UseDoubleChannel Then
                CURSact = Math.Round((2 * MyW1(nLST).Beam.bf + MyW1(nLST).ChannelOffset) * P3.GeneralInfo.ConvDX, P3.GeneralInfo.RoundDX)
            Else
                If MyW1(nLST).Beam.Type = 1 Then CURSact = Math.Round(MyW1(nLST).Beam.D * P3.GeneralInfo.ConvDX, P3.GeneralInfo.RoundDX)
            End If
            NewSact = tempD * CURSact : NewSact = Min(NewSact, CURS)
            MyW1(nLST).Sact = Math.Round(NewSact, 3)
            TXT_Sact.Text = MyW1(nLST).Sact
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same base-width rule as the active handler above, but the result is stored in Spass and
    ''' shown in TXT_Spas. The local named CURSact holds the flange width here, not Sact.
    ''' </summary>
    Private Sub Spassive30BfSwallToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Spassive30BfSwallToolStripMenuItem.Click, Spassive25BfSwallToolStripMenuItem.Click, Spassive20BfSwallToolStripMenuItem.Click, Spassive10BfSwallToolStripMenuItem.Click
        Try
            Dim CURSpas As Double = MyW1(nLST).Spass
            Dim CURSact As Double = MyW1(nLST).Sact
            Dim CURS As Double = MyW1(nLST).S
            Dim tempD As Double
            Dim NewSpas As Double = CURSpas
            tempD = sender.Tag
            CURSact = Math.Round(MyW1(nLST).Beam.bf * P3.GeneralInfo.ConvDX, P3.GeneralInfo.RoundDX)
            If MyW1(nLST).UseDoubleChannel Then
                CURSact = Math.Round((2 * MyW1(nLST).Beam.bf + MyW1(nLST).ChannelOffset) * P3.GeneralInfo.ConvDX, P3.GeneralInfo.RoundDX)
            Else
                If MyW1(nLST).Beam.Type = 1 Then CURSact = Math.Round(MyW1(nLST).Beam.D * P3.GeneralInfo.ConvDX, P3.GeneralInfo.RoundDX)
            End If
            NewSpas = tempD * CURSact : NewSpas = Min(NewSpas, CURS)
            MyW1(nLST).Spass = Math.Round(NewSpas, 3)
            TXT_Spas.Text = MyW1(nLST).Spass
        Catch ex As Exception
        End Try
    End Sub
    Private Sub BTN_WhatIs_Spas_Click(sender As Object, e As EventArgs) Handles BTN_WhatIs_Spas.Click
        Dim tempF As FRM_Wall_HelpPassiveWidths
        tempF = New FRM_Wall_HelpPassiveWidths()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim p As Point
        p.X = TabControl2.Left + Panel4.Left + EfgGroupBox5.Left + Me.Button3.Left + WALL_TYPE_CUSTOM
        p.Y = TabControl2.Top + Panel4.Top + EfgGroupBox5.Top + Me.Button3.Top + WALL_TYPE_CUSTOM
        CNTM_Swater.Show(Me, p.X, p.Y)
    End Sub
    ''' <summary>
    ''' Sets Swater from the beam flange when the wall is unreinforced: D for Beam.Type 1, and for
    ''' Beam.Type 3 either bf or, with a double channel, 2 × bf + ChannelOffset. Reinforced walls
    ''' copy W instead. The colon-joined double-channel test runs only inside the Type 3 branch.
    ''' Unlike the other spacing values, this one is rounded to two decimals.
    ''' </summary>
    Private Sub FlangeSizeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FlangeSizeToolStripMenuItem.Click
        Dim tempW As Double = MyW1(nLST).W, tempWW As Double
        If MyW1(nLST).UseReinforcement = False Then
            tempWW = MyW1(nLST).Beam.bf * P3.GeneralInfo.ConvDX
            If MyW1(nLST).Beam.Type = 1 Then tempWW = MyW1(nLST).Beam.D * P3.GeneralInfo.ConvDX
            If MyW1(nLST).Beam.Type = 3 Then tempWW = MyW1(nLST).Beam.bf * P3.GeneralInfo.ConvDX : If MyW1(nLST).UseDoubleChannel Then tempWW = (2 * MyW1(nLST).Beam.bf + MyW1(nLST).ChannelOffset) * P3.GeneralInfo.ConvDX
            MyW1(nLST).Swater = Math.Round(tempWW, 2)
        Else
            MyW1(nLST).Swater = MyW1(nLST).W
        End If
        TXT_Swater.Text = MyW1(nLST).Swater
    End Sub
    Private Sub PileDiameterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PileDiameterToolStripMenuItem.Click
        MyW1(nLST).Swater = MyW1(nLST).W
        TXT_Swater.Text = MyW1(nLST).Swater
    End Sub
    Private Sub WallSpacingcontinuousWallsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WallSpacingcontinuousWallsToolStripMenuItem.Click
        MyW1(nLST).Swater = MyW1(nLST).S
        TXT_Swater.Text = MyW1(nLST).Swater
    End Sub
    Private Sub GAL_SoldierPiles_PopupMaximumItemsInRowCountChanged(sender As Object, e As EventArgs) Handles GAL_SoldierPiles.PopupMaximumItemsInRowCountChanged
    End Sub
    ''' <summary>
    ''' The selected gallery item is matched by tooltip text against WtypeDES, and only the first
    ''' match is processed. A negative list selection is clamped to wall 0. InitVals is True while
    ''' the wall is rewritten and is reset after the Try, so it is cleared even when an exception is
    ''' swallowed.
    ''' </summary>
    Private Sub GAL_WallType_SelectedItemChanged(sender As Object, e As Elegant.Ui.GallerySelectedItemChangedEventArgs) Handles GAL_SoldierPiles.SelectedItemChanged
        Dim tempRefreshComboSections As Boolean
        Try
            Dim MyKEY As String = sender.SelectedItem.TooltipText.ToString
            Dim MyCATEGORY As String = sender.SelectedItem.CategoryName.ToString()
            For i As Integer = 0 To WtypeDES.GetUpperBound(0)
                If MyKEY = WtypeDES(i) Then
                    Dim wtemp As Integer = i
                    Dim vv As Integer = LST.SelectedIndex : vv = Math.Max(vv, 0)
                    ' The flag is taken before PassSettingsToWall overwrites WallType. Once
                    ' settings are copied, the old value is gone, and whether to auto-dimension
                    ' could no longer be decided.
                    If MyW1(vv).WallType <> Wtypes1(wtemp).WallType Then tempRefreshComboSections = True
                    Wtypes1(wtemp).PassSettingsToWall(MyW1(vv), P3.GeneralInfo)
                    MyW1(vv).WallTypeClassIndex = wtemp : InitVals = True
                    ' Combined sheet-pile classes, including index 46, reload the section combo
                    ' for the chosen class and manufacturer. Each shows a language-dependent
                    ' warning and forces the refresh path. Index 46 also recomputes its concrete
                    ' area from the external pipe.
                    If MyW1(vv).WallTypeClassIndex = WALL_TYPE_Combined_DoubleBeam Or MyW1(vv).WallTypeClassIndex = WALL_TYPE_Combined_PipePile Or MyW1(vv).WallTypeClassIndex = WALL_TYPE_Combined_SingleBeam Or MyW1(vv).WallTypeClassIndex = 46 Then
                        Dim tempCAP As String
                        PopulateCombinedSheetPileList(CBX_CMB_Section, MyW1(vv).WallTypeClassIndex, CBX_COMB_MAN.Text)
                        If MyW1(vv).WallTypeClassIndex = 46 Then MyW1(vv).ResetConcreteAreaFromExternalPipe()
                        MyKEY = "It is strongly recommended to updated the combined wall properties from one of the available sections, or from other supplier exact specifications." : tempCAP = MyProgName & ":  Warning"
                        If LangNumber = 1 Then MyKEY = "Si raccomanda di modificare le proprietà delle palancole combinate dalla finestra di definizione delle sezioni" : tempCAP = MyProgName & ":  Avviso"
                        MsgBox(MyKEY, MsgBoxStyle.OkOnly, tempCAP)
                        tempRefreshComboSections = True
                    End If
                    UpdateBoxSheets(MyW1(vv))
                    If tempRefreshComboSections = True Then
                        Dim ACT_val As String
                        ' Before auto-dimensioning, walls using rebar material with concrete
                        ' effectiveness below 70% get a Yes/No prompt offering 70%. Answering No
                        ' keeps the current value.
                        If Wtypes1(wtemp).UsesRebarMAT Then
                            If MyW1(vv).ConcreteEffectI < 70 Then
                                ACT_val = "Concrete section effectiveness is set at " & Math.Round(MyW1(vv).ConcreteEffectI, 2) & "%. Would you like to set it at 70% for stiffness calculations?"
                                If MsgBox(ACT_val, MsgBoxStyle.YesNo, MyProgName & ": Section Ixx calculations") = MsgBoxResult.Yes Then MyW1(vv).ConcreteEffectI = 70
                            End If
                        End If
                        AutoDimensionWall(Wtypes1(wtemp).WallType, MyW1(vv), False)
                    End If
                    ' Called after settings and dimensions are final, so the form shows the
                    ' updated wall. The preview image is indexed by WallTypeClassIndex, which
                    ' assumes the gallery items are in the same order as Wtypes1.
                    UpdateMyWallForm(MyW1(vv), P3)
                    Me.PBX_WallType.Image = Me.GAL_SoldierPiles.Items(MyW1(vv).WallTypeClassIndex).Image
                    Me.TXT_WallType.Text = Wtypes1(wtemp).Describe
                    If Wtypes1(wtemp).UsesSteelBeam And Wtypes1(wtemp).IsSteelPipe() Then
                        ' A steel-pipe type with no positive wall thickness is marked custom. The
                        ' form then selects the custom pipe option, opens the steel tab and
                        ' focuses the thickness box so the user enters a value.
                        If MyW1(vv).Beam.tP <= 0.0 Then
                            MyW1(vv).PipeIsCustom = True
                            Me.RB_PipeType_0.Checked = True
                            Me.TabControl2.SelectTab(Me.TabPageSP)
                            Me.TXT_Pipe_Tp.Focus()
                        End If
                    End If
                    If MyW1(vv).WallType = 8 Then
                        Me.TabControl2.SelectTab(Me.TabPage_Combined)
                    End If
                    Exit For
                End If
            Next i
        Catch tempBLAH As Exception
        End Try
        InitVals = False
    End Sub
    Private Sub GAL_WallType_ItemClick(sender As Object, e As Elegant.Ui.GalleryItemClickEventArgs) Handles GAL_SoldierPiles.ItemClick
        Dim WallClassKey As String
        Dim CATEGORY As String
        Dim N As Integer = Me.LST.SelectedIndex
        Try
            WallClassKey = e.Item.TooltipText.ToString
            CATEGORY = e.Item.CategoryName.ToString
            For i As Integer = 0 To Me.GAL_SoldierPiles.Items.Count - 1
                If WallClassKey = Me.GAL_SoldierPiles.Items(i).TooltipText.ToString Then
                    i = i
                    Exit For
                End If
            Next i
        Catch ex As Exception
        End Try
    End Sub
    Private Sub UpdateBoxSheets(ByRef MyW As MOD_Walls.Wall)
        Try
            ' Only the two box-sheet classes reload their list: 1 selects the double-U set and 0
            ' the Z set. Database read errors are reported in a message box instead of
            ' propagating.
            If MyW.WallTypeClassIndex = WALL_TYPE_BoxSheet_DoubleU Or MyW.WallTypeClassIndex = WALL_TYPE_BoxSheet_Z Then
                Dim tempBS As Integer = 0
                If MyW.WallTypeClassIndex = WALL_TYPE_BoxSheet_DoubleU Then tempBS = 1
                UpdateBoxSheetLists(tempBS)
            End If
        Catch errr As Exception
            MsgBox(errr.ToString, MsgBoxStyle.OkOnly, MyProgName & ":  Error reading box sheet pile database.")
        End Try

    End Sub
    ''' <summary>
    ''' BST fills the hidden-source combo CBX_BoxSheets1, and its items are then copied into
    ''' CBX_BoxSheet. Clearing first keeps repeated type changes from stacking duplicate entries.
    ''' </summary>
    Private Sub UpdateBoxSheetLists(ByRef MyTYP As Integer)
        Dim BST As New MOD_BoxSheetPiles.BoxSheetPile
        BST.PopulateList(CBX_BoxSheets1, True, MyTYP)
        CBX_BoxSheet.Items.Clear()
        For i As Integer = 0 To Me.CBX_BoxSheets1.Items.Count - 1
            Me.CBX_BoxSheet.Items.Add(Me.CBX_BoxSheets1.Items(i))
        Next i
    End Sub
    Private Sub ShowHidePanelsAndItemsFromWallClass(ByRef W As MOD_WallTypeClass.WallTypeClass, ByRef wSEC As MOD_Walls.Wall)
        Try
            ' Material groups follow the wall class. For rebar classes, the GFRP and steel-rebar
            ' panels are mutually exclusive based on the wall's UseGFRP. GRB_Conc2 stays visible
            ' if either concrete or rebar material is used, while the concrete combo is enabled
            ' only for concrete material.
            Me.PAN_ConcreteMat.Visible = W.UsesConcreteMAT
            If W.UsesRebarMAT Then
                Me.PAN_GFRP.Visible = wSEC.UseGFRP
                Me.PAN_RebarMAT.Visible = Not wSEC.UseGFRP
            Else
                Me.PAN_RebarMAT.Visible = False
                Me.PAN_GFRP.Visible = False
            End If
            Me.PAN_PRESTRESS_TYPE.Visible = W.UsesRebarMAT
            Me.GRB_Steel2.Visible = W.UsesSteelMAT
            Me.PAN_CONC_UNREINFORCED.Visible = W.UsesUnreinforcedPileConcrete
            If W.UsesConcreteMAT = False And W.UsesRebarMAT = False Then
                Me.GRB_Conc2.Visible = False
            Else : Me.GRB_Conc2.Visible = True
            End If
            Me.CBX_ConcMat.Enabled = W.UsesConcreteMAT

            ' Custom classes hide the standard section group and move the user-beam group to the
            ' top-left corner of its container.
            If W.IsCustom Then
                Me.EfgGroupBox6.Visible = False
                Me.GRB_UserBeams.Left = 5 : Me.GRB_UserBeams.Top = 5
            Else
                Me.EfgGroupBox6.Visible = True
            End If
            If W.IsReinforcedConcrete Then
                ' Section type 0 hides the T panel and shows the rectangular and
                ' right-reinforcement panels. Types 1 and 2 show the T panel as well. Type 4 hides
                ' the rectangular and right-reinforcement panels. Any other value leaves these
                ' panels as they were.
                Select Case W.ConcreteSectionType
                    Case 0 'Rectangular Section
                        Me.PAN_Tpanel.Visible = False : Me.PAN_Tpanel.Enabled = False : Me.TXT_Bf.Enabled = True
                        Me.PAN_ConcreteRect.Visible = True : Me.PAN_ConcreteRect.Enabled = True
                        Me.Panel_RightReinforcement.Visible = True : Me.Panel_RightReinforcement.Enabled = True
                    Case 2 'inverted T
                        Me.PAN_ConcreteRect.Visible = True : Me.PAN_ConcreteRect.Enabled = True
                        Me.PAN_Tpanel.Visible = True : Me.PAN_Tpanel.Enabled = True
                    Case 1 'Normal T
                        Me.PAN_ConcreteRect.Visible = True : Me.PAN_ConcreteRect.Enabled = True
                        Me.PAN_Tpanel.Visible = True : Me.PAN_Tpanel.Enabled = True
                    Case 4 'precast,...
                        Me.PAN_ConcreteRect.Visible = False : Me.Panel_RightReinforcement.Visible = False
                End Select
            Else
                Me.PAN_ConcreteRect.Visible = False
            End If
            Me.GRB_PileOffset.Visible = W.EnableOffsetPiles 'show offset grb if possible
            Me.GRB_PileOffset.Enabled = W.EnableOffsetPiles
            Me.CHK_UsePileOffset.Enabled = W.EnableOffsetPiles
            Me.CHK_FillConc.Visible = W.ShowFillWithConcrete : Me.CHK_FillConc.Enabled = W.EnableFillWithConcrete
            Me.GRB_PipeConcreteEffective.Visible = W.ShowConcreteEffective
            ' The pipe cover panel needs both a steel-pipe class and FillWithConcrete; the second
            ' line overrides the first when the pipe is not filled.
            Me.PAN_SPcover.Visible = W.IsSteelPipe()
            If W.FillWithConcrete = False Then Me.PAN_SPcover.Visible = False
            Me.PAN_SheetPile.Visible = W.IsSheetPile
            Me.PAN_SteelBeam.Visible = W.UsesSteelBeam
            Me.PBX_WallType.Image = Me.GAL_SoldierPiles.Items(W.ImageIndex).Image
            Me.GRB_PipeConcreteEffective.Visible = W.ShowConcreteEffective
            If W.UsesSteelBeam = True Then
                Me.PICB_Steel_Ibeam.Visible = W.IsSteelBeam
                Me.PICB_Steel_Channel.Visible = W.IsSteelChannel
                Me.PICB_Steel_Pipe.Visible = W.IsSteelPipe
                Me.CHK_PipesIncludeConcreteCap.Visible = False
                If W.IsSteelPipe Then
                    Me.GRB_PipeOptions.Visible = True
                    Me.GRB_SteelBeamSec.Visible = False
                    Me.CHK_PipesIncludeConcreteCap.Visible = W.ShowConcreteEffective
                    If W.ShowFillWithConcrete = False Then Me.CHK_PipesIncludeConcreteCap.Visible = False

                Else
                    Me.GRB_SteelBeamSec.Visible = True
                    Me.GRB_PipeOptions.Visible = False
                    Me.CBX_SteelSection.Enabled = True
                    Me.CBX_SoldierPile1.Enabled = True
                End If
                ' Double-channel options follow the class for channel types. For other beam
                ' classes they follow the wall's own UseDoubleChannel flag, so a wall flagged
                ' earlier still shows the group. Non-steel walls hide it outright.
                If W.IsSteelChannel Then
                    Me.GRB_DoubleChannelOptions.Visible = W.IsDoubleSteelChannel
                Else
                    If wSEC.UseDoubleChannel Then
                        Me.GRB_DoubleChannelOptions.Visible = True
                    Else
                        Me.GRB_DoubleChannelOptions.Visible = False
                    End If
                End If
                If W.WallType = 2 Or W.WallType = 3 Then Me.CHK_UseCover.Visible = True Else Me.CHK_UseCover.Visible = False
            Else
                Me.GRB_PipeOptions.Visible = False
                Me.GRB_DoubleChannelOptions.Visible = False
            End If
            Me.EfgGroupBox9.Visible = W.EnableSoldierPileEffects
            ' Plain-concrete classes hide the rebar groups, and other reinforced classes show
            ' them. Non-reinforced classes leave these groups unchanged. The empty Catch means a
            ' failure part way through leaves the earlier visibility changes in place.
            If W.IsReinforcedConcrete Then
                If W.IsPlainConcrete Then
                    Me.GRB_Rebar1.Visible = False : EfgGroupBox7.Visible = False : EfgGroupBox8.Visible = False
                Else
                    Me.GRB_Rebar1.Visible = True : EfgGroupBox7.Visible = True : EfgGroupBox8.Visible = True
                End If

            End If

            Me.GRB_VinylSheet.Visible = W.IsVinylSheet
        Catch ex As Exception
        End Try


    End Sub

End Class
End Namespace
