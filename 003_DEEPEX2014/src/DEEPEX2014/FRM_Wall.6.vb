' Drives the wall-type part of the wall editing form and sizes the selected wall from its section.
' Each wall-type radio handler resets shared controls and sets the wall-type picture. It then
' passes flags to EnableWallTypeParameters, which rebuilds the set of tab pages and panels from
' those flags and from the wall's WallType and WallTypeClassIndex. AutoDimensionWall derives width
' W and spacings S, Sact, Spass and Swater from beam, sheet, diaphragm or corrugated dimensions
' and writes them to the text boxes, using ResizeDrilledSoldierPileWithBeams for drilled soldier
' piles. The handlers share the MyW1 array indexed by nLST, the project P3 and flags such as
' InitVals, IsCalculated and GetValues; OK and Cancel only hide the form.
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_TimberWalls
Imports DeepEx2
Imports DeepExLinkCsharp


Namespace DEEPEX2014
Partial Public Class FRM_Wall
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Fires both when the button is checked and when it is unchecked; only the checked branch
    ''' changes anything.
    ''' </summary>
    Private Sub RB_CombinedSheetPile_CheckChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_CombinedWall.CheckedChanged
        ' Any failing statement below is skipped and the next one still runs, so a bad image index
        ' or a failed list fill does not stop the remaining control updates.
        On Error Resume Next
        Dim MyWallType As Integer
        ' The image index below is this value minus 16, so WallType 18 shows image 2 of
        ' ImageList1.
        MyWallType = MyW1(nLST).WallType
        If sender.Checked = True Then

            PictureBox3.Image = (ImageList2.Images(1))

            ' Checking Contains first keeps the removal harmless when the handler runs again with
            ' the tab already gone.
            If (TabControl2.TabPages.Contains(TabPage_Lag)) Then
                TabControl2.TabPages.Remove(TabPage_Lag)
            End If

            GRB_UserBeams.Enabled = False
            GRB_UserBeams.Visible = False
            EnablePassiveStools(False, True, False)
            PBX_WallType.Show()
            CBX_SoldierPile1.Enabled = True
            CBX_SheetPile1A.Enabled = True
            PBX_WallType.Image = (ImageList1.Images(MyWallType - 16))
            Dim oka As Boolean
            oka = False
            ' Passing True for class index 46 matches the override inside
            ' EnableWallTypeParameters, which forces reinforcement on for that index anyway.
            If MyW1(nLST).WallTypeClassIndex = 46 Then oka = True
            ' Soldier piles, sheet piles and the combined tab are enabled; reinforcement depends
            ' on the class index and the multiple-slab setting comes from the selected wall.
            EnableWallTypeParameters(True, True, oka, MyW1(nLST).UseMultipleSlabs, True, MyW1(nLST))
            ' The section list depends on both the wall's class index and the manufacturer text
            ' currently in CBX_COMB_MAN.
            PopulateCombinedSheetPileList(CBX_CMB_Section, MyW1(nLST).WallTypeClassIndex, CBX_COMB_MAN.Text)
            BTN_Edit_RT_Wall.Enabled = False
            BTN_Edit_RT_Wall.Visible = False
            SHEAR_REINF_ENABLE(False)
        End If
    End Sub
    Private Sub RB_BoxSheetPile_CheckChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_BoxSheetPile.CheckedChanged
        ' Same error handling as the combined handler: failing steps are skipped, not reported.
        On Error Resume Next
        Dim MyWallType As Integer
        MyWallType = MyW1(nLST).WallType
        If sender.Checked = True Then

            PictureBox3.Image = (ImageList2.Images(1))

            If (TabControl2.TabPages.Contains(TabPage_Lag)) Then
                TabControl2.TabPages.Remove(TabPage_Lag)
            End If

            GRB_UserBeams.Enabled = False
            GRB_UserBeams.Visible = False
            EnablePassiveStools(False, True, False)
            PBX_WallType.Show()
            CBX_SoldierPile1.Enabled = False
            CBX_SheetPile1A.Enabled = True
            PBX_WallType.Image = (ImageList1.Images(MyWallType - 16))
            ' Only the sheet-pile and box-sheet flags matter here: soldier piles and the combined
            ' tab are off, and reinforcement is off unless class index 46 forces it on.
            EnableWallTypeParameters(False, False, False, MyW1(nLST).UseMultipleSlabs, False, MyW1(nLST), True)
            PopulateCombinedSheetPileList(CBX_CMB_Section, MyW1(nLST).WallTypeClassIndex, CBX_COMB_MAN.Text)
            BTN_Edit_RT_Wall.Enabled = False
            BTN_Edit_RT_Wall.Visible = False
            SHEAR_REINF_ENABLE(False)
        End If
    End Sub
    ''' <summary>
    ''' Has no On Error; the first block runs unguarded, while the control updates below sit in a
    ''' Try whose empty Catch discards any exception.
    ''' </summary>
    Private Sub RB_CorrugatedSheet_CheckChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_CorrugatedSheet.CheckedChanged
        If (sender.Checked = True) Then
            If (TabControl2.TabPages.Contains(TabPage_Lag)) Then
                TabControl2.TabPages.Remove(TabPage_Lag)
            End If

            GRB_UserBeams.Enabled = False
            GRB_UserBeams.Visible = False
            EnablePassiveStools(False, True, False)
        End If
        If sender.checked = True Then
            Try
                PBX_WallType.Show()
                CBX_SoldierPile1.Enabled = False
                CBX_SheetPile1A.Enabled = False
                ' The corrugated choice always shows image 1, not an index derived from WallType.
                PBX_WallType.Image = (ImageList1.Images(1))
                ' Only the sheet-pile flag is True, so soldier-pile, reinforcement, combined and
                ' box-sheet pages are all taken out.
                EnableWallTypeParameters(False, True, False, MyW1(nLST).UseMultipleSlabs, False, MyW1(nLST))
                BTN_Edit_RT_Wall.Enabled = False
                BTN_Edit_RT_Wall.Visible = False
                SHEAR_REINF_ENABLE(False)
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' MySP, MySH and MyR switch soldier-pile, sheet-pile and reinforcement controls; HasMultipleR,
    ''' IsCombined and IsBoxSH govern their tabs. Each tab is added if missing or removed if
    ''' present, so repeated calls give no duplicates. MyW is passed ByRef but only read here.
    ''' </summary>
    Private Sub EnableWallTypeParameters(ByVal MySP As Boolean, ByVal MySH As Boolean, ByVal MyR As Boolean, ByVal HasMultipleR As Boolean, ByVal IsCombined As Boolean, ByRef MyW As Wall, Optional ByVal IsBoxSH As Boolean = False)
        Dim insertM As Boolean
        insertM = False
        ' Timber pile walls never get soldier-pile controls, whatever the caller passed.
        If MyW.WallTypeClassIndex = WALL_TYPE_TimberPiles Then MySP = False
        GRB_SoldierPiles2.Enabled = MySP
        GRB_SoldierPiles.Enabled = MySP
        ' Class index 46 always gets reinforcement controls, whatever the caller passed.
        If MyW.WallTypeClassIndex = 46 Then MyR = True
        CBX_SoldierPile1.Enabled = MySP
        ' GRB_SoldierPiles was set to MySP above; here it stays enabled only if manual editing is
        ' also checked.
        If CHK_ManualEdit.Checked Then
            If MySP Then GRB_SoldierPiles.Enabled = True
        Else
            GRB_SoldierPiles.Enabled = False
        End If
        GRB_Rebar1.Enabled = MyR
        GRB_Rebar2.Enabled = MyR
        EfgGroupBox7.Enabled = MyR
        EfgGroupBox8.Enabled = MyR

        GRB_SheetPiles1.Enabled = MySH
        GRB_SheetPiles.Enabled = MySH

        ' Reinforcement panels: WallType 0, 2 and 3 hide the right panel unless WallType is 0 with
        ' Diaphragm(0).Type 0, and WallType 4 shows the right and sheet panels, the T panel only
        ' for class index 1 or 2. Other WallTypes leave the panels as they were.
        If MyR Then
            If (MyW.WallType = 0 Or MyW.WallType = 2 Or MyW.WallType = 3) Then
                Panel_RightReinforcement.Visible = False
                If (MyW.WallType = 0) Then
                    If (MyW.Diaphragm(0).Type = 0) Then
                        Panel_RightReinforcement.Visible = True
                        PAN_ConcreteRect.Enabled = True
                        EnableRebars(True, True)
                    End If
                End If
                PAN_Sh.Visible = False
            ElseIf MyW.WallType = 4 Then
                Panel_RightReinforcement.Visible = True
                PAN_Sh.Visible = True
                If (MyW.WallTypeClassIndex = 2 Or MyW.WallTypeClassIndex = 1) Then
                    PAN_Tpanel.Visible = True
                Else
                    PAN_Tpanel.Visible = False
                End If
                If (MyW.WallTypeClassIndex = 0) Then
                    ' For class index 0 a single-layer diaphragm hides the right-face
                    ' reinforcement panel.
                    Panel_RightReinforcement.Visible = Not MyW.Diaphragm(0).UseSingleLayer
                End If
            End If
        End If
        ' The drawing and 3D tabs are taken out here and appended again at the end, so they stay
        ' after every tab added in between; errors from the removal are discarded.
        Try
            TabControl2.TabPages.Remove(TabPageDraw)
            TabControl2.TabPages.Remove(TabPageDraw)
        Catch ex As Exception
        End Try
        Try
            TabControl2.TabPages.Remove(TAB_FEM3D)
        Catch ex As Exception
        End Try
        ' Each of the following tab blocks follows its flag: add when wanted and absent, remove
        ' when unwanted and present.
        If MySP Then
            If Not (TabControl2.TabPages.Contains(TabPageSP)) Then
                TabControl2.TabPages.Add(TabPageSP)
            End If
        Else
            If (TabControl2.TabPages.Contains(TabPageSP)) Then
                TabControl2.TabPages.Remove(TabPageSP)
            End If
        End If
        If MySH Then
            If Not (TabControl2.TabPages.Contains(TabPageSheet)) Then
                TabControl2.TabPages.Add(TabPageSheet)
            End If
        Else
            If (TabControl2.TabPages.Contains(TabPageSheet)) Then
                TabControl2.TabPages.Remove(TabPageSheet)
            End If
        End If
        ' The sheet-pile panel follows MySH directly, independent of the tab.
        PAN_SheetPile.Visible = MySH
        If IsBoxSH Then
            If Not (TabControl2.TabPages.Contains(TabBoxSheetPiles)) Then
                TabControl2.TabPages.Add(TabBoxSheetPiles)
            End If
        Else
            If (TabControl2.TabPages.Contains(TabBoxSheetPiles)) Then
                TabControl2.TabPages.Remove(TabBoxSheetPiles)
            End If
        End If
        PAN_BoxSheets.Visible = IsBoxSH

        If MyR Then
            If Not (TabControl2.TabPages.Contains(TabPageConc)) Then
                TabControl2.TabPages.Add(TabPageConc)
            End If
        Else
            If (TabControl2.TabPages.Contains(TabPageConc)) Then
                TabControl2.TabPages.Remove(TabPageConc)
            End If
        End If
        ' The multiple-reinforcement tab needs both MyR and HasMultipleR; for WallType other than
        ' 4 it also needs UsePlainConcrete False.
        If Not MyR Then
            ' Cancella anche Tab MULTIPLE 
            If (TabControl2.TabPages.Contains(TabPageMultipleReinforcement)) Then
                TabControl2.TabPages.Remove(TabPageMultipleReinforcement)
            End If
        Else
            ' nLST is refreshed from the list selection, so the MyW1(nLST) reads below use the
            ' selected list entry rather than the MyW argument.
            nLST = LST.SelectedIndex
            If MyW1(nLST).WallType <> 4 Then
                If (MyR And MyW1(nLST).UsePlainConcrete = False) Then
                    If (HasMultipleR) Then
                        insertM = True
                    Else
                    End If
                Else
                End If
            Else
                If HasMultipleR Then
                    If Not (TabControl2.TabPages.Contains(TabPageMultipleReinforcement)) Then
                        insertM = True
                    End If
                Else
                End If
            End If
        End If

        ' insertM decides the tab's presence in a single place after the rules above.
        If insertM = True Then
            If Not (TabControl2.TabPages.Contains(TabPageMultipleReinforcement)) Then
                TabControl2.TabPages.Add(TabPageMultipleReinforcement)
            End If
        Else
            If (TabControl2.TabPages.Contains(TabPageMultipleReinforcement)) Then
                TabControl2.TabPages.Remove(TabPageMultipleReinforcement)
            End If
        End If

        If IsCombined Then
            If Not (TabControl2.TabPages.Contains(TabPage_Combined)) Then
                TabControl2.TabPages.Add(TabPage_Combined)
            End If
        Else
            If (TabControl2.TabPages.Contains(TabPage_Combined)) Then
                TabControl2.TabPages.Remove(TabPage_Combined)
            End If
        End If

        ' These two Add calls do not check Contains and rely on the removals at the start of the
        ' tab handling.
        TabControl2.TabPages.Add(TAB_FEM3D)
        TabControl2.TabPages.Add(TabPageDraw)
        CHK_CutWallFace.Visible = False
        ' Secant-pile options show only for WallType 2, and the cut-face option only when that
        ' wall has no reinforcement.
        If (MyW1(nLST).WallType = 2) Then
            GRB_Secant_Advanced.Visible = True
            If (MyW1(nLST).UseReinforcement = False) Then CHK_CutWallFace.Visible = True
        Else
            GRB_Secant_Advanced.Visible = False
        End If


        ' The two code-check menu items appear only for WallType 0.
        If MyW.WallType = 0 Then
            ChineseCodeToolStripMenuItem.Visible = True
            ChineseCodeSactSwallToolStripMenuItem.Visible = True
        Else
            ChineseCodeToolStripMenuItem.Visible = False
            ChineseCodeSactSwallToolStripMenuItem.Visible = False
        End If
        ' Vinyl sheet controls and the plain sheet panel are mutually exclusive, both driven by
        ' the wall-type table entry for the class index.
        GRB_VinylSheet.Visible = Wtypes1(MyW.WallTypeClassIndex).IsVinylSheet
        PAN_VINYLCBX2.Visible = GRB_VinylSheet.Visible
        PAN_SHEET2.Visible = Not GRB_VinylSheet.Visible

        ' A corrugated-sheet wall type swaps the sheet-pile group for the corrugated group.
        If Wtypes1(MyW.WallTypeClassIndex).HasCorrugatedSheet Then
            GRB_SheetPiles.Visible = False
            GRB_Corrugated.Visible = True
        Else
            GRB_SheetPiles.Visible = True
            GRB_Corrugated.Visible = False
        End If
        PAN_COR_NAME.Visible = GRB_Corrugated.Visible
        ' When the corrugated name panel shows, both the vinyl combo panel and the plain sheet
        ' panel are hidden, overriding the vinyl setting above.
        If PAN_COR_NAME.Visible Then
            PAN_VINYLCBX2.Visible = False
            PAN_SHEET2.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' n selects the sizing rule, while the WallType 8 and 9 blocks after the unit-system blocks
    ''' key on MyW.WallType and can overwrite the result. UnitSystem 1 divides section sizes by 12,
    ''' UnitSystem 2 and above by ConvLD, and a UnitSystem below 1 runs neither block. Values of n
    ''' with no Case leave the wall unchanged.
    ''' </summary>
    Private Sub AutoDimensionWall(ByVal n As Integer, ByRef MyW As Wall, ByRef AskAutoDimensionSpacingB As Boolean)
        Dim XC As Double
        Dim UserInput1 As MsgBoxResult
        Dim txtask As String
        Dim DoWorkB As Boolean
        ' Nothing is recalculated while the form is being initialised, not even the passive-zone
        ' update at the end.
        If InitVals Then Exit Sub
        DoWorkB = True
        ' When asked, answering No jumps straight to the passive-zone update and keeps all current
        ' spacings and text boxes.
        If AskAutoDimensionSpacingB Then
            Dim MyZZZ As String
            ' LangNumber 1 selects the Italian text; every other value gets English.
            If LangNumber <> 1 Then
                txtask = "Would you like to change the basic wall spacing?" & vbCrLf
                txtask = txtask & "(Spacing S, Passive spacing Spass, active Sact)"
                MyZZZ = "Option: Autodimension spacing?"
                UserInput1 = MsgBox(txtask, MsgBoxStyle.YesNo, MyZZZ)
                If UserInput1 = MsgBoxResult.No Then
                    DoWorkB = False
                    GoTo skipAutodimension
                End If
            Else
                txtask = "Si desidera aggiornare la spaziatura della paratia?" & vbCrLf
                txtask = txtask & "(S, larghezza zona spinta passiva, larghezza zona spinta attiva)"
                MyZZZ = "Opzione: aggiornamento automatico spaziatura paratia"
                UserInput1 = MsgBox(txtask, MsgBoxStyle.YesNo, MyZZZ)
                If UserInput1 = MsgBoxResult.No Then
                    DoWorkB = False
                    GoTo skipAutodimension
                End If
            End If
        End If

        XC = P3.GeneralInfo.ConvLD
        If (P3.DesignSections(nSectionCur).MyInfo.UnitSystem = 1) Then
            Select Case n
                Case 0
                    If MyW.UseReinforcement = False Then
                        If MyW.SoldierPileIsDrilled = False Then
                            MyW.W = Math.Round(MyW.Beam.D / 12.0#, 3)
                            If Not (MyW.Beam.Type = 1) Then
                                ' The spacing is raised only when it is narrower than the flange:
                                ' with bf/XC = 0.667 and S = 0.5, S becomes 0.8, Sact 0.667, Spass
                                ' min(2.0, 0.8) = 0.8 and Swater 0.667.
                                If MyW.S < MyW.Beam.bf / XC Then
                                    MyW.S = Math.Round(MyW.Beam.bf / XC * 1.2, 3)
                                End If
                                ' Back-to-back channels (beam type 0 or 3 with UseDoubleChannel)
                                ' bear over two flanges plus the gap ChannelOffset.
                                If (MyW.Beam.Type = 3 And MyW.UseDoubleChannel) Then
                                    MyW.Sact = Math.Round((2 * MyW.Beam.bf + MyW.ChannelOffset) / XC, 3)
                                ElseIf (MyW.Beam.Type = 0 And MyW.UseDoubleChannel) Then
                                    MyW.Sact = Math.Round((2 * MyW.Beam.bf + MyW.ChannelOffset) / XC, 3)
                                Else
                                    MyW.Sact = Math.Round(MyW.Beam.bf / XC, 3)
                                End If
                                MyW.Spass = Math.Min(MyW.Sact * 3, MyW.S)
                                MyW.Swater = Math.Min(MyW.Sact, MyW.S)
                            Else
                                MyW.S = Math.Max(MyW.W, MyW.S)
                                MyW.Sact = MyW.W
                                MyW.Spass = Math.Min(MyW.Sact * 3, MyW.S)
                                MyW.Swater = Math.Min(MyW.Sact, MyW.S)
                            End If
                        Else
                            ResizeDrilledSoldierPileWithBeams(MyW)
                        End If
                    Else
                        ' A reinforced soldier pile takes its width from the first diaphragm
                        ' section; S below 1.5 is reset to 6.
                        MyW.W = Math.Round(MyW.Diaphragm(0).ReturnSectionDepth / 12.0#, 3)
                        If (MyW.Diaphragm(0).Type = 0) Then
                            MyW.Sact = MyW.Diaphragm(0).Bf * P3.GeneralInfo.ConvDX
                        Else
                            MyW.Sact = MyW.W
                        End If
                        MyW.Swater = MyW.Sact
                        If (MyW.S < 1.5) Then
                            MyW.S = 6.0#
                        End If
                        MyW.Spass = Math.Min(MyW.S, MyW.Sact * 3)
                    End If
                ' Sheet walls (n 1 or 11) are sized per unit length, so every spacing is 1.
                Case 1, 11
                    MyW.W = Math.Round(MyW.Sheet.h / 12, 2)
                    MyW.S = 1
                    MyW.Sact = 1
                    MyW.Spass = 1
                    MyW.Swater = 1
                Case 12
                    ' Corrugated sheets scale by ConvDX of the 3D project, not by 12 or ConvLD; a
                    ' zero sheet length falls back to S = 1 so spacings never stay zero.
                    MyW.W = Math.Round(MyW.CorrugatedSheet.h * MOD_3D_Project.Project3D.GeneralInfo.ConvDX, 2)
                    MyW.S = Math.Round(MyW.CorrugatedSheet.L * MOD_3D_Project.Project3D.GeneralInfo.ConvDX, 3)
                    If (MyW.S = 0.0) Then MyW.S = 1.0
                    MyW.Sact = MyW.S
                    MyW.Spass = MyW.S
                    MyW.Swater = MyW.S
                Case 2
                    If MyW.UseReinforcement = False Then
                        ' W is the diagonal of the beam's D by bf rectangle plus 3, divided by 12:
                        ' D = 12 and bf = 8 give (14.422 + 3) / 12 = 1.452, so S = 2 × 1.452 − 1 =
                        ' 1.904, kept at least 1.
                        MyW.W = Math.Round((Math.Pow(Math.Pow(MyW.Beam.D, 2) + Math.Pow(MyW.Beam.bf, 2), 0.5) + 3) / 12.0#, 3)
                        If MyW.UseDoubleChannel Then MyW.W = Math.Round((Math.Pow(Math.Pow(2 * MyW.Beam.D + MyW.ChannelOffset, 2) + Math.Pow(MyW.Beam.bf, 2), 0.5) + 3) / XC, 2)
                        MyW.S = 2 * MyW.W - 1
                        MyW.S = Math.Max(MyW.S, 1.0#)
                        MyW.Sact = MyW.S
                        MyW.Spass = MyW.S
                    Else
                        ' With reinforcement the current W is kept and only the spacings follow
                        ' from it.
                        MyW.S = MyW.W * 2 - 1
                        MyW.Sact = MyW.S
                        MyW.Spass = MyW.S
                    End If
                    MyW.Swater = MyW.S
                Case 3
                    If MyW.UseReinforcement = False Then
                        ' Same diagonal width as n = 2, but here the spacing equals W.
                        MyW.W = Math.Round((Math.Pow(Math.Pow(MyW.Beam.D, 2) + Math.Pow(MyW.Beam.bf, 2), 0.5) + 3) / 12.0#, 2)
                        MyW.S = MyW.W
                        MyW.Sact = MyW.S
                        MyW.Spass = MyW.W
                    Else

                        MyW.S = MyW.W
                        MyW.Sact = MyW.W
                        MyW.Spass = MyW.W
                    End If
                    MyW.Swater = MyW.W
                Case 4
                    ' Diaphragm-based sizing: W from H and the spacing from the flange width Bf.
                    MyW.W = Math.Round(MyW.Diaphragm(0).H / 12.0#, 2)
                    MyW.S = Math.Round(MyW.Diaphragm(0).Bf / 12.0#, 3)
                    MyW.Spass = MyW.S
                    MyW.Sact = MyW.S
                    MyW.Swater = MyW.S
                Case 5
                    MyW.W = Math.Round(MyW.Diaphragm(0).H / 12.0#, 2)
                    ' W is the larger of the diaphragm depth and the beam diagonal, and the
                    ' diaphragm H is then raised to match W, never lowered.
                    MyW.W = Math.Max(MyW.W, Math.Round((Math.Pow(Math.Pow(MyW.Beam.D, 2) + Math.Pow(MyW.Beam.bf, 2), 0.5) + 3) / 12.0#, 2))
                    MyW.Diaphragm(0).H = Math.Max(Math.Round(MyW.W * 12, 1), MyW.Diaphragm(0).H)
                    MyW.S = MyW.S
                    ' A spacing under 1.5 becomes 3W capped at 5: W = 1.2 gives S = 3.6.
                    If (MyW.S < 1.5) Then MyW.S = Math.Min(5.0#, Math.Round(3 * MyW.W, 2))
                    MyW.Spass = MyW.S
                    MyW.Sact = MyW.S
                    MyW.Swater = MyW.S
                Case 7
                    ' n = 7 resets only the spacings to 1 and leaves W unchanged.
                    MyW.S = 1
                    MyW.Sact = 1
                    MyW.Spass = 1
                    MyW.Swater = 1
            End Select
        End If
        ' Same rules as above with ConvLD in place of 12; some roundings use 2 decimals and the n
        ' = 5 threshold and cap are 0.3 and 1.5.
        If (P3.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2) Then
            Select Case n
                Case 0
                    If MyW.UseReinforcement = False Then
                        If MyW.SoldierPileIsDrilled = False Then
                            MyW.W = Math.Round(MyW.Beam.D / XC, 2)
                            If Not (MyW.Beam.Type = 1) Then
                                If MyW.S < MyW.Beam.bf / XC Then
                                    MyW.S = Math.Round(MyW.Beam.bf / XC * 1.2, 2)
                                End If
                                If ((MyW.Beam.Type = 3 Or MyW.Beam.Type = 0) And MyW.UseDoubleChannel) Then
                                    MyW.Sact = Math.Round((2 * MyW.Beam.bf + MyW.ChannelOffset) / XC, 2)
                                Else
                                    MyW.Sact = Math.Round(MyW.Beam.bf / XC, 2)
                                End If
                            Else
                                MyW.S = Math.Max(MyW.W, MyW.S)
                                MyW.Sact = MyW.W
                            End If
                            MyW.Swater = MyW.Sact
                            MyW.Spass = Math.Min(MyW.S, MyW.Sact * 3)
                        Else
                            ResizeDrilledSoldierPileWithBeams(MyW)
                        End If
                    Else
                        MyW.W = Math.Round(MyW.Diaphragm(0).ReturnSectionDepth / XC, 3)
                        If (MyW.Diaphragm(0).Type = 0) Then
                            MyW.Sact = MyW.Diaphragm(0).Bf * P3.GeneralInfo.ConvDX
                        Else
                            MyW.Sact = MyW.W
                        End If
                        MyW.Swater = MyW.Sact
                        If (MyW.S < 1.5) Then
                            MyW.S = 6.0#
                        End If
                        MyW.Spass = Math.Min(MyW.S, MyW.Sact * 3)
                    End If
                Case 1, 11
                    MyW.W = Math.Round(MyW.Sheet.h / XC, 2)
                    MyW.S = 1
                    MyW.Sact = 1
                    MyW.Spass = 1
                    MyW.Swater = 1
                Case 12
                    MyW.W = Math.Round(MyW.CorrugatedSheet.h * MOD_3D_Project.Project3D.GeneralInfo.ConvDX, 2)
                    MyW.S = Math.Round(MyW.CorrugatedSheet.L * MOD_3D_Project.Project3D.GeneralInfo.ConvDX, 3)
                    If (MyW.S = 0.0) Then MyW.S = 1.0
                    MyW.Sact = MyW.S
                    MyW.Spass = MyW.S
                    MyW.Swater = MyW.S
                Case 2
                    If MyW.UseReinforcement = False Then
                        MyW.W = Math.Round((Math.Pow(Math.Pow(MyW.Beam.D, 2) + Math.Pow(MyW.Beam.bf, 2), 0.5) + 3) / XC, 2)
                        If MyW.UseDoubleChannel Then MyW.W = Math.Round((Math.Pow(Math.Pow(2 * MyW.Beam.D + MyW.ChannelOffset, 2) + Math.Pow(MyW.Beam.bf, 2), 0.5) + 3) / XC, 2)
                        ' In this unit system the overlap is 0.25 and S is rounded to one decimal:
                        ' W = 0.5 gives 0.75, rounded to 0.8.
                        MyW.S = 2 * MyW.W - 0.25
                        MyW.S = Math.Round(MyW.S, 1)
                        MyW.Sact = MyW.S
                        MyW.Spass = MyW.S
                    Else
                        MyW.S = MyW.W * 2 - 0.25
                        MyW.S = Math.Round(MyW.S, 1)
                        MyW.Sact = MyW.S
                        MyW.Spass = MyW.S
                    End If
                    MyW.Swater = MyW.S
                Case 3
                    If MyW.UseReinforcement = False Then
                        MyW.W = Math.Round((Math.Pow(Math.Pow(MyW.Beam.D, 2) + Math.Pow(MyW.Beam.bf, 2), 0.5) + 3) / XC, 2)
                        MyW.S = MyW.W
                        MyW.Sact = MyW.S
                        MyW.Spass = MyW.W
                    Else

                        MyW.S = MyW.W
                        MyW.Sact = MyW.W
                        MyW.Spass = MyW.W
                    End If
                    MyW.Swater = MyW.S
                Case 4
                    MyW.W = Math.Round(MyW.Diaphragm(0).H / XC, 2)
                    MyW.S = Math.Round(MyW.Diaphragm(0).Bf / XC, 3)
                    MyW.Spass = MyW.S
                    MyW.Sact = MyW.S
                    MyW.Swater = MyW.S
                Case 5
                    MyW.W = Math.Round(MyW.Diaphragm(0).H / XC, 2)
                    MyW.W = Math.Max(MyW.W, Math.Round((Math.Pow(Math.Pow(MyW.Beam.D, 2) + Math.Pow(MyW.Beam.bf, 2), 0.5) + 3) / XC, 2))
                    MyW.Diaphragm(0).H = Math.Max(Math.Round(MyW.W * XC, 1), MyW.Diaphragm(0).H)
                    MyW.S = MyW.S
                    If (MyW.S < 0.3) Then MyW.S = Math.Min(1.5, Math.Round(3 * MyW.W, 2))
                    MyW.Spass = MyW.S
                    MyW.Sact = MyW.S
                    MyW.Swater = MyW.S

                Case 7
                    MyW.S = 1
                    MyW.Sact = 1
                    MyW.Spass = 1
                    MyW.Swater = 1
            End Select
        End If
        ' WallType 8 spacing is the beam flange (or depth for beam type 1) plus two sheet widths
        ' plus two DD0 margins, converted by ConvDX; double channels double flange, sheet and
        ' margin. Other beam types leave S as it was.
        If MyW.WallType = 8 Then
            ' DD0 rescales twice the unit-1 Dx into the project's unit system through the
            ' UnitConvert table.
            Dim DD0 As Double = (2.0# * UnitConvert(1).Dx) / UnitConvert(P3.GeneralInfo.UnitSystem - 1).Dx
            Select Case MyW.Beam.Type
                Case 0
                    If MyW.UseDoubleChannel = False Then
                        MyW.S = (MyW.Beam.bf + 2.0# * MyW.Sheet.b + 2.0# * DD0) * P3.GeneralInfo.ConvDX
                    Else
                        MyW.S = 2.0# * (MyW.Beam.bf + MyW.Sheet.b + DD0) * P3.GeneralInfo.ConvDX
                    End If
                Case 1
                    MyW.S = (MyW.Beam.D + MyW.Sheet.b * 2.0# + 2.0# * DD0) * P3.GeneralInfo.ConvDX
            End Select
            MyW.W = Math.Round(MyW.Beam.D * P3.GeneralInfo.ConvDX, 3)
            MyW.Spass = MyW.S
            MyW.Sact = MyW.S
            MyW.Swater = MyW.S
        End If
        ' WallType 9 takes W from the box sheet's equivalent sheet height and uses unit spacings.
        If MyW.WallType = 9 Then
            MyW.W = Math.Round(MyW.MyBoxSheet.SheetEquivalent.h * P3.GeneralInfo.ConvDX, 3)
            MyW.S = 1
            MyW.Spass = MyW.S
            MyW.Sact = MyW.S
            MyW.Swater = MyW.S
        End If
        ' All four spacings are rounded to 3 decimals after every branch.
        MyW.S = Math.Round(MyW.S, 3)
        MyW.Spass = Math.Round(MyW.Spass, 3)
        MyW.Sact = Math.Round(MyW.Sact, 3)
        MyW.Swater = Math.Round(MyW.Swater, 3)
        ' The text boxes receive the Doubles through implicit conversion to strings.
        TXT_Sact.Text = MyW.Sact
        TXT_Swall.Text = MyW.S
        TXT_Spas.Text = MyW.Spass
        TXT_Swater.Text = MyW.Swater
        TXT_Dwall.Text = MyW.W
' Both the completed and the skipped paths end by updating the passive-zone controls for the wall.
skipAutodimension:
        EnablePassiveStools(MyW)
    End Sub
    ''' <summary>
    ''' Only ever enlarges W: when the pile width is smaller than the diagonal of the beam section
    ''' it is replaced by a preferred drill diameter for that diagonal, and the spacings are
    ''' re-derived from the new W.
    ''' </summary>
    Private Sub ResizeDrilledSoldierPileWithBeams(ByRef MyW As Wall)
        Dim XC, BW, BH, DM As Double

        ' This reads ConvLD from Project3D, while AutoDimensionWall reads it from P3.
        XC = Project3D.GeneralInfo.ConvLD

        ' Double channels widen the bounding rectangle to two flanges plus ChannelOffset, as in
        ' AutoDimensionWall.
        If MyW.Beam.Type = 3 And MyW.UseDoubleChannel Then
            BW = (2 * MyW.Beam.bf + MyW.ChannelOffset) / XC
        ElseIf MyW.Beam.Type = 0 And MyW.UseDoubleChannel Then
            BW = (2 * MyW.Beam.bf + MyW.ChannelOffset) / XC
        Else
            BW = MyW.Beam.bf / XC
        End If

        BH = MyW.Beam.D / XC
        ' Diagonal of the beam rectangle: BH = 0.3 and BW = 0.4 give DM = 0.5, so a W of 0.45 is
        ' replaced.
        DM = Math.Sqrt(BH ^ 2 + BW ^ 2)

        If MyW.W < DM Then
            Dim np As Double
            np = Wall.ReturnPreferredDrillDiameter(DM, Project3D.GeneralInfo.UnitSystem)
            MyW.W = Math.Round(np, 3)
            ' Sact is capped by S, and Spass and Swater follow the same rules as for driven piles.
            MyW.Sact = Math.Min(MyW.W, MyW.S)
            MyW.Spass = Math.Min(MyW.Sact * 3, MyW.S)
            MyW.Swater = Math.Min(MyW.Sact, MyW.S)
        End If

    End Sub
    ''' <summary>
    ''' When results exist, pressing OK clears them only if the user confirms; GetValues marks that
    ''' the entered values should be taken.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        '-----------------------------------------------------------------------------
        '--------------check for possible results "delete"----------------------------
        '-----------------------------------------------------------------------------
        Dim txt As String
        Dim U As Integer
        ' Without calculated results nothing is lost, so values are accepted without asking.
        If (IsCalculated) Then
            If LangNumber = 1 Then
                txt = "Questa azione cancellerà i risultati dell' analisi precedente." & vbCrLf
                txt = txt & "Si desidera procedere?"
                U = MsgBox(txt, MsgBoxStyle.OkCancel, MyProgName & ":  Avviso")
            Else
                txt = "This action will reset project results." & vbCrLf
                txt = txt & "Do you want to proceed?"
                U = MsgBox(txt, MsgBoxStyle.OkCancel, MyProgName & ": WARNING")
            End If
            ' Choosing Cancel in the message box still hides the form, but GetValues and both
            ' calculated flags keep their previous values.
            If U = MsgBoxResult.Ok Then
                GetValues = True
                IsCalculated = False
                ' The current stage's flag is cleared together with the form's IsCalculated flag.
                P3.DesignSections(nSectionCur).Stages(StageCur).IsCalculated = False
            End If
        Else
            GetValues = True
        End If
        ' The form is hidden, not closed, so its controls and values stay available afterwards.
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Hides the form without setting GetValues, so the entered values are not marked for taking.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

End Class
End Namespace
