' Holds part of the wall-section form's code: it shows or hides the editing panels and tab pages
' for the selected wall type, auto-sizes wall depth and spacings, loads the material lists, and
' handles the OK, Cancel and name-edit events. EnableWallTypeParameters reads the list selection
' into nLST, and later handlers use that index to address MyW1. AutoDimensionWall writes the sizes
' into the Wall passed by reference and into the spacing text boxes, then always ends by calling
' EnablePassiveStools. BTNOk_Click and BTNCancel_Click only hide the form; BTNOk_Click records
' acceptance in GetValues and may clear the calculated flags.
Namespace DEEPEX2014
Partial Public Class FRM_linings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns the soldier-pile (MySP), sheet-pile (MySH), reinforcement (MyR), box-sheet and
    ''' combined flags into enabled group boxes, visible panels and a matching set of TabControl2
    ''' pages. HasMultipleR and the wall's own settings decide whether the multiple-reinforcement
    ''' page appears. MyW is read for the panel choices, while MyW1(nLST) is read for the later tab
    ''' and secant choices.
    ''' </summary>
    Private Sub EnableWallTypeParameters(ByVal MySP As Boolean, ByVal MySH As Boolean, ByVal MyR As Boolean, ByVal HasMultipleR As Boolean,
                                         ByVal IsCombined As Boolean, ByRef MyW As MOD_Walls.Wall, ByVal IsBoxSH As Boolean)
        Dim FlgMore As Boolean = False

        ' Timber-pile walls never get the soldier-pile controls, whatever the caller passed.
        If MyW.WallTypeClassIndex = WALL_TYPE_TimberPiles Then MySP = False

        GRB_SoldierPiles2.Enabled = MySP
        GRB_SoldierPiles.Enabled = MySP
        CBX_SoldierPile1.Enabled = MySP
        ' The second soldier-pile group box is editable only in manual-edit mode and only when
        ' soldier piles apply, which overrides the assignment just above.
        If CHK_ManualEdit.Checked Then
            If MySP = True Then GRB_SoldierPiles.Enabled = True
        Else
            GRB_SoldierPiles.Enabled = False
        End If


        GRB_Rebar1.Enabled = MyR
        GRB_Rebar2.Enabled = MyR
        EfgGroupBox7.Enabled = MyR
        EfgGroupBox8.Enabled = MyR


        GRB_SheetPiles1.Enabled = MySH
        GRB_SheetPiles.Enabled = MySH

        ' Only when reinforcement applies: wall types 0, 2 and 3 hide the right-reinforcement
        ' panel, and type 0 shows it again when the first diaphragm has Type 0. Type 4 always
        ' shows it and shows the T panel for class index 1 or 2. Any other wall type leaves these
        ' panels as they were.
        If MyR Then
            If MyW.WallType = 0 Or MyW.WallType = 2 Or MyW.WallType = 3 Then
                Panel_RightReinforcement.Visible = False
                If MyW.WallType = 0 Then
                    If MyW.Diaphragm(0).Type = 0 Then
                        Panel_RightReinforcement.Visible = True
                        PAN_ConcreteRect.Enabled = True
                        ' Makes the rectangular concrete panel and the rebar inputs usable for
                        ' this wall.
                        EnableRebars(True, True)
                    End If
                End If
                PAN_Sh.Visible = False

            ElseIf MyW.WallType = 4 Then ''SHEET
                Panel_RightReinforcement.Visible = True
                PAN_Sh.Visible = True
                If MyW.WallTypeClassIndex = 2 Or MyW.WallTypeClassIndex = 1 Then
                    PAN_Tpanel.Visible = True
                Else
                    PAN_Tpanel.Visible = False
                End If
            End If
        End If

        ' Takes the drawing page out first so that it can be appended again as the last tab after
        ' the other pages are added. The empty Catch ignores any error from the removal.
        Try
            TabControl2.TabPages.Remove(TabPageDraw)
            TabControl2.TabPages.Remove(TabPageDraw)
        Catch ex As Exception

        End Try

        ' Each optional page is added only if absent and removed only if present, so repeated
        ' calls never duplicate a page. Pages added here go in at the end, in the order of these
        ' blocks.
        If MySP = True Then
            If Not TabControl2.TabPages.Contains(TabPageSP) Then
                TabControl2.TabPages.Add(TabPageSP)
            End If
        Else
            If TabControl2.TabPages.Contains(TabPageSP) Then
                TabControl2.TabPages.Remove(TabPageSP)
            End If
        End If

        If MySH = True Then
            If Not TabControl2.TabPages.Contains(TabPageSheet) Then
                TabControl2.TabPages.Add(TabPageSheet)

            End If
        Else
            If TabControl2.TabPages.Contains(TabPageSheet) Then
                TabControl2.TabPages.Remove(TabPageSheet)
            End If
        End If
        PAN_SheetPile.Visible = MySH
        ' Box sheet piles have their own tab and panel, both driven by IsBoxSH alone.
        If IsBoxSH = True Then
            If Not TabControl2.TabPages.Contains(TabBoxSheetPiles) Then
                TabControl2.TabPages.Add(TabBoxSheetPiles)
            End If
        Else
            If TabControl2.TabPages.Contains(TabBoxSheetPiles) Then
                TabControl2.TabPages.Remove(TabBoxSheetPiles)
            End If
        End If
        PAN_BoxSheets.Visible = IsBoxSH

        If MyR = True Then
            If Not TabControl2.TabPages.Contains(TabPageConc) Then
                TabControl2.TabPages.Add(TabPageConc)
            End If
        Else
            If TabControl2.TabPages.Contains(TabPageConc) Then
                TabControl2.TabPages.Remove(TabPageConc)
            End If
        End If

        If MyR = False Then
            If TabControl2.TabPages.Contains(TabPageMultipleReinforcement) Then
                TabControl2.TabPages.Remove(TabPageMultipleReinforcement)
            End If
        Else
            ' Updates the shared nLST index from the list box. It is only refreshed on this
            ' branch, but MyW1(nLST) is read again further down on every call.
            nLST = LST.SelectedIndex
            ' For wall type 4, multiple reinforcement needs HasMultipleR and the page not already
            ' being present. For other reinforced walls, the wall must also not use plain
            ' concrete.
            If MyW1(nLST).WallType = 4 Then
                If HasMultipleR = True Then
                    If Not TabControl2.TabPages.Contains(TabPageMultipleReinforcement) Then
                        FlgMore = True
                    End If
                End If
            ElseIf MyR = True And MyW1(nLST).UsePlainConcrete = False Then
                If HasMultipleR = True Then
                    FlgMore = True
                End If
            End If
        End If

        If FlgMore Then
            If Not TabControl2.TabPages.Contains(TabPageMultipleReinforcement) Then
                TabControl2.TabPages.Add(TabPageMultipleReinforcement)
            End If
        Else
            If TabControl2.TabPages.Contains(TabPageMultipleReinforcement) Then
                TabControl2.TabPages.Remove(TabPageMultipleReinforcement)
            End If
        End If

        If IsCombined = True Then
            If Not TabControl2.TabPages.Contains(TabPage_Combined) Then
                TabControl2.TabPages.Add(TabPage_Combined)
            End If
        Else
            If TabControl2.TabPages.Contains(TabPage_Combined) Then
                TabControl2.TabPages.Remove(TabPage_Combined)
            End If
        End If

        ' Appends the drawing page unconditionally, so it always follows the optional pages.
        TabControl2.TabPages.Add(TabPageDraw)


        CHK_CutWallFace.Visible = False
        ' The secant options appear only for type 2. The cut-wall-face checkbox appears only for
        ' unreinforced secant walls and stays hidden otherwise, because it was reset just above.
        If MyW1(nLST).WallType = 2 Then '' Secant
            GRB_Secant_Advanced.Visible = True
            If MyW1(nLST).UseReinforcement = False Then
                CHK_CutWallFace.Visible = True
            End If
        Else
            GRB_Secant_Advanced.Visible = False
        End If

        ' Both code-check menu items are shown only for wall type 0.
        If MyW.WallType = 0 Then
            ChineseCodeToolStripMenuItem.Visible = True
            ChineseCodeSactSwallToolStripMenuItem.Visible = True
        Else
            ChineseCodeToolStripMenuItem.Visible = False
            ChineseCodeSactSwallToolStripMenuItem.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Derives the wall depth W and the spacings S, Sact, Spass and Swater for wall kind n in MyW,
    ''' using one rule set for unit system 1 and another for unit systems 2 and up. Wall types 8 and
    ''' 9 then override the spacings. All values are rounded to 3 decimals and copied into the text
    ''' boxes. Any n without a Case, and unit systems below 1, leave W and the spacings as they were
    ''' apart from that final rounding and display.
    ''' </summary>
    Private Sub AutoDimensionWall(ByVal n As Integer, ByRef MyW As MOD_Walls.Wall, ByRef AskAutoDimensionSpacingB As Boolean)
        Dim msg As String
        Dim Myans As MsgBoxResult

        If InitVals = True Then Exit Sub   ''Provvisorio
        Dim AskSpacing As Boolean = True

        ' When AskAutoDimensionSpacingB is set, the user is asked first, in Italian if LangNumber
        ' is 1 and in English otherwise. Answering No jumps to L0, which skips every size change,
        ' the rounding and the text-box update, but still runs EnablePassiveStools.
        If AskAutoDimensionSpacingB = True Then
            If LangNumber <> 1 Then
                msg = "Would you like to change the basic wall spacing?" & vbNewLine
                msg = msg & "(Spacing S, Passive spacing Spass, active Sact)"
                Myans = MsgBox(msg, vbYesNo, "Option: Autodimension spacing?")
                If Myans = MsgBoxResult.No Then
                    AskSpacing = False
                    GoTo L0
                End If
            Else
                msg = "Si desidera aggiornare la spaziatura della paratia?" & vbNewLine
                msg = msg & "(S, larghezza zona spinta passiva, larghezza zona spinta attiva)"
                Myans = MsgBox(msg, vbYesNo, "Opzione: aggiornamento automatico spaziatura paratia")
                If Myans = MsgBoxResult.No Then
                    AskSpacing = False
                    GoTo L0
                End If
            End If
        End If

        With MyW


            Dim ConvX As Double
            ' ConvX divides section dimensions into the wall's length unit.
            ConvX = Project3D.GeneralInfo.ConvLD

            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then ''"cm/daN/kPa," then

                Select Case n
                    Case 0 ''"HP beam"

                        ' Unreinforced case: for non-Type-1 beams, S is raised to 1.2 × bf/ConvX
                        ' if it is below bf/ConvX, and Sact is the flange width, or two flanges
                        ' plus ChannelOffset for a Type 3 double channel. Spass is capped at three
                        ' times Sact; for example S = 6 and Sact = 1.2 give Spass = 3.6.
                        If Not .UseReinforcement Then

                            .W = Math.Round(.Beam.D / 12.0#, 3)

                            If Not .Beam.Type = 1 Then ''NOT IPN
                                If .S < .Beam.bf / ConvX Then .S = Math.Round(.Beam.bf / ConvX * 1.2, 3)
                                If .Beam.Type = 3 And .UseDoubleChannel = True Then
                                    .Sact = Math.Round((2.0# * .Beam.bf + .ChannelOffset) / ConvX, 3)
                                Else
                                    .Sact = Math.Round(.Beam.bf / ConvX, 3)
                                End If
                            Else
                                .S = Math.Max(.W, .S)
                                .Sact = .W  'In AUTODIMENSION Sact = Sheet Web
                            End If
                            .Swater = .Sact
                            .Spass = Math.Min(.S, .Sact * 3.0#)
                        Else
                            .W = Math.Round(.Diaphragm(0).ReturnSectionDepth / 12.0#, 3)
                            If .Diaphragm(0).Type = 0 Then
                                .Sact = .Diaphragm(0).Bf * Project3D.GeneralInfo.ConvDX
                            Else
                                .Sact = .W
                            End If
                            .Swater = .Sact
                            If .S < 1.5 Then .S = 6.0#
                            .Spass = Math.Min(.S, .Sact * 3.0#)

                        End If

                    Case 1 ''"Sheet pile"
                        .W = Math.Round(.Sheet.h / 12.0#, 2)
                        .S = 1.0#
                        .Sact = 1.0#
                        .Spass = 1.0#
                        .Swater = 1.0#

                    Case 2 ''"Circular pile"
                        If Not .UseReinforcement Then
                            ' W is the diagonal of D and bf plus 3, divided by 12. S = 2W − 1 with
                            ' a floor of 1; for example W = 1.5 gives S = 2.0. The reinforced
                            ' branch reuses the W already stored.
                            .W = Math.Round(((.Beam.D ^ 2.0# + .Beam.bf ^ 2.0#) ^ 0.5 + 3.0#) / 12, 3)
                            .S = 2.0# * .W - 1.0#  '' MODIFIED
                            .S = Math.Max(.S, 1.0#)
                            .Sact = .S '' MODIFIED
                            .Spass = .S '' MODIFIED
                        Else
                            .S = .W * 2.0# - 1.0#
                            .Sact = .S '' MODIFIED
                            .Spass = .S '' MODIFIED
                        End If

                        .Swater = .S
                    Case 3 ''  Rec.
                        If Not .UseReinforcement Then
                            .W = Math.Round(((.Beam.D ^ 2.0# + .Beam.bf ^ 2.0#) ^ 0.5 + 3.0#) / 12.0#, 2)
                            .S = .W
                            .Sact = .S '' MODIFIED
                            .Spass = .W
                        Else
                            .S = .W
                            .Sact = .W
                            .Spass = .W
                        End If

                        .Swater = .W

                    ' Spacing equals the first diaphragm's Bf, scaled the same way as its height
                    ' H.
                    Case 4
                        .W = Math.Round(.Diaphragm(0).H / 12.0#, 2)
                        .S = Math.Round(.Diaphragm(0).Bf / 12.0#, 3)
                        .Spass = .S
                        .Sact = .S '' MODIFIED
                        .Swater = .S

                    Case 5
                        .W = Math.Round(.Diaphragm(0).H / 12.0#, 2)
                        ' W is the larger of the diaphragm height and the beam diagonal plus 3.
                        ' The diaphragm's H is then raised so it is never less than the resulting
                        ' W converted back.
                        .W = Math.Max(.W, Math.Round(((.Beam.D ^ 2.0# + .Beam.bf ^ 2.0#) ^ 0.5 + 3.0#) / 12.0#, 2))
                        .Diaphragm(0).H = Math.Max(Math.Round(.W * 12.0#, 1), .Diaphragm(0).H)
                        .S = .S
                        ' Only a spacing below 1.5 is replaced, by 3W capped at 5.
                        If .S < 1.5 Then .S = Math.Min(5.0#, Math.Round(3.0# * .W, 2))
                        .Spass = .S
                        .Sact = .S '' MODIFIED
                        .Swater = .S

                    Case 7 ' 'Combined
                        .S = 1.0#
                        .Sact = 1.0#
                        .Spass = 1.0#
                        .Swater = 1.0#
                End Select
            End If

            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2 Then ''"m/kN/kPa," then

                Select Case n
                    Case 0 ''"HP beam"

                        If Not .UseReinforcement Then
                            .W = Math.Round(.Beam.D / ConvX, 2)
                            If Not .Beam.Type = 1 Then ''NOT IPN
                                If .S < .Beam.bf / ConvX Then .S = Math.Round(.Beam.bf / ConvX * 1.2, 2)
                                If .Beam.Type = 3 And .UseDoubleChannel = True Then
                                    .Sact = Math.Round((2.0# * .Beam.bf + .ChannelOffset) / ConvX, 2)
                                Else
                                    .Sact = Math.Round(.Beam.bf / ConvX, 2)
                                End If
                            Else
                                .S = Math.Max(.W, .S)
                                .Sact = .W  'In AUTODIMENSION Sact = Sheet Web
                            End If
                            .Swater = .Sact
                            .Spass = Math.Min(.S, .Sact * 3.0#)
                        Else
                            .W = Math.Round(.Diaphragm(0).ReturnSectionDepth() / ConvX, 3)
                            If .Diaphragm(0).Type = 0 Then
                                .Sact = .Diaphragm(0).Bf * Project3D.GeneralInfo.ConvDX
                            Else
                                .Sact = .W
                            End If
                            .Swater = .Sact
                            If .S < 1.5 Then .S = 6.0#
                            .Spass = Math.Min(.S, .Sact * 3.0#)

                        End If

                    Case 1 ''"Sheet pile"
                        .W = Math.Round(.Sheet.h / ConvX, 2)
                        .S = 1.0#
                        .Sact = 1.0#
                        .Spass = 1.0#
                        .Swater = 1.0#

                    ' Here S = 2W − 0.25 rounded to one decimal. For example, with ConvX = 100, D
                    ' = 60 and bf = 0: W = (60 + 3)/100 = 0.63, S = 1.26 − 0.25 = 1.01, which
                    ' rounds to 1.0.
                    Case 2 ''"Circular pile"
                        If Not .UseReinforcement Then
                            .W = Math.Round(((.Beam.D ^ 2.0# + .Beam.bf ^ 2.0#) ^ 0.5 + 3.0#) / ConvX, 2)
                            .S = 2.0# * .W - 0.25
                            .S = Math.Round(.S, 1)
                            .Sact = .S
                            .Spass = .S
                        Else
                            .S = .W * 2 - 0.25
                            .S = Math.Round(.S, 1)
                            .Sact = .S
                            .Spass = .S
                        End If
                        .Swater = .S

                    Case 3    ' 'Rec. beam
                        If Not .UseReinforcement Then
                            .W = Math.Round(((.Beam.D ^ 2.0# + .Beam.bf ^ 2.0#) ^ 0.5 + 3.0#) / ConvX, 2)
                            .S = .W
                            .Sact = .S
                            .Spass = .W
                        Else
                            .S = .W
                            .Sact = .W
                            .Spass = .W

                        End If
                        .Swater = .S

                    Case 4
                        .W = Math.Round(.Diaphragm(0).H / ConvX, 2)
                        .S = Math.Round(.Diaphragm(0).Bf / ConvX, 3)
                        .Spass = .S
                        .Sact = .S
                        .Swater = .S


                    Case 5   ''MULTIPLE ANCHORS

                        .W = Math.Round(.Diaphragm(0).H / ConvX, 2)
                        .W = Math.Max(.W, Math.Round(((.Beam.D ^ 2 + .Beam.bf ^ 2) ^ 0.5 + 3.0#) / ConvX, 2))
                        .Diaphragm(0).H = Math.Max(Math.Round(.W * ConvX, 1), .Diaphragm(0).H)

                        .S = .S
                        ' Swater follows S, as in the other cases.
                        If .S < 0.3 Then .S = Math.Min(1.5, Math.Round(3.0# * .W, 2))
                        .Spass = .S
                        .Sact = .S
                        .Swater = .S
                    Case 7 ' 'Combined
                        .S = 1.0#
                        .Sact = 1.0#
                        .Spass = 1.0#
                        .Swater = 1.0#
                End Select
            End If
            ' Wall type 8 overrides any spacing set above. S is the beam width (bf for HP, D for
            ' Type 1) plus two Sheet.b plus twice BulkCorr, or twice bf + Sheet.b + BulkCorr for
            ' double channels, converted with ConvDX. W is the beam depth.
            If .WallType = 8 Then
                Dim BulkCorr As Double ''For unit conversion


                ' BulkCorr is twice the Dx factor of UnitConvert(1) divided by the Dx factor for
                ' the project's own unit system.
                BulkCorr = UnitConvert(1).Dx * 2 / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx

                Select Case .Beam.Type
                    Case 0 ''HP Section
                        If .UseDoubleChannel = False Then
                            .S = (.Beam.bf + 2.0# * .Sheet.b + 2.0# * BulkCorr) * Project3D.GeneralInfo.ConvDX
                        Else
                            .S = 2.0# * (.Beam.bf + .Sheet.b + BulkCorr) * Project3D.GeneralInfo.ConvDX
                        End If
                    Case 1
                        .S = (.Beam.D + .Sheet.b * 2.0# + 2.0# * BulkCorr) * Project3D.GeneralInfo.ConvDX

                End Select

                .W = Math.Round(.Beam.D * Project3D.GeneralInfo.ConvDX, 3)

                .Spass = .S
                .Sact = .S
                .Swater = .S
            End If

            ' Wall type 9 takes its depth from the box sheet's equivalent sheet height and uses
            ' unit spacings.
            If .WallType = 9 Then ''BOX SHEET PILE GROUP WALL
                .W = Math.Round(.MyBoxSheet.SheetEquivalent.h * Project3D.GeneralInfo.ConvDX, 3)

                .S = 1.0#
                .Spass = .S
                .Sact = .S
                .Swater = .S
            End If
            ' The final rounding to 3 decimals applies to every path that reaches here, and the
            ' text boxes show the rounded values.
            .S = Math.Round(.S, 3)
            .Spass = Math.Round(.Spass, 3)
            .Sact = Math.Round(.Sact, 3)
            .Swater = Math.Round(.Swater, 3)
            TXT_Sact.Text = .Sact
            TXT_Swall.Text = .S
            TXT_Spas.Text = .Spass
            TXT_Swater.Text = .Swater
            TXT_Dwall.Text = .W
        End With
L0:

        ' Runs on both the normal and the declined path, so the passive controls always follow the
        ' current wall state.
        EnablePassiveStools(MyW)    ''Abilita Sari
    End Sub
    ''' <summary>
    ''' Sets GetValues so the accepted edits are marked for use. If results already exist, the user
    ''' must confirm with OK (MsgBox value 1), which also clears the form's and the current stage's
    ''' calculated flags. On Cancel, GetValues is not set. The form is hidden either way, so its
    ''' instance and field values stay available.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        Dim msg As String
        Dim Myans As Integer
        If IsCalculated = True Then
            If LangNumber = 1 Then
                msg = "Questa azione cancellerà i risultati dell' analisi precedente." & vbNewLine
                msg = msg & "Si desidera procedere?"
                Myans = MsgBox(msg, vbOKCancel, MyProgName & ":  Avviso")
            Else
                msg = "This action will reset project results." & vbNewLine
                msg = msg & "Do you want to proceed?"
                Myans = MsgBox(msg, vbOKCancel, MyProgName & ": WARNING")
            End If
            If Myans = 1 Then
                GetValues = True
                IsCalculated = False
                Project3D.DesignSections(nSectionCur).Stages(StageCur).IsCalculated = False
            End If


        Else
            GetValues = True
        End If
        Hide()
    End Sub
    ''' <summary>
    ''' Hides without setting GetValues, so the edits are not marked as accepted.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Hide()
    End Sub
    ''' <summary>
    ''' Refills the material combo boxes from project P3 and the GFRP list. Each list has its own
    ''' Try, so a failure in one leaves the others filled.
    ''' </summary>
    Private Sub UpdateMaterials1(ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim i As Integer

        Try
            UpdateMaterialList(CBX_ConcMat, P3.Concrete)

        Catch ex As Exception

        End Try
        Try
            UpdateMaterialList(CBX_UnreinforcedPiles, P3.Concrete)
            ' Puts a fixed first entry in front of the concrete names, which shifts every concrete
            ' material in this combo down by one index.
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
            ' The user-material list is cleared first. If filling it fails part way, it keeps only
            ' the entries added before the error. Each entry is prefixed with its array index.
            User_Mat.Items.Clear()
            For i = 0 To P3.UserMat.GetUpperBound(0)
                User_Mat.Items.Add(CStr(i) & ": " & P3.UserMat(i).Name)
            Next
        Catch ex As Exception

        End Try

        Try
            CBX_GFRP.Items.Clear()

            For Each t As MOD_GFRP_Material.GFRP_Material In GFRP_Materials
                CBX_GFRP.Items.Add(t.Name)
            Next

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Clears any validation error on the name box and then stores its text as the current wall's
    ''' name. An empty name becomes a single space, so the stored name and the matching list item
    ''' are never empty.
    ''' </summary>
    Private Sub TXT_Name_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(sender, "")
        Dim myName As String = sender.text
        If myName = "" Then myName = " "
        MyW1(nLST).Name = myName
        ' Keeps the list box entry at nLST in step with the renamed wall. This relies on nLST
        ' still pointing at the wall being edited.
        LST.Items(nLST) = MyW1(nLST).Name
    End Sub




End Class

End Namespace
