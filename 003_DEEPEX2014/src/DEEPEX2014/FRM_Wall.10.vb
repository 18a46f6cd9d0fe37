' Handles the wall editor's events for user beam rows, wall type selection, rebar and pipe
' options, and it recomputes steel pipe section properties. Everything works on the shared MyW1
' wall array, indexed by nLST or LST.SelectedIndex, and on project data in P3 (conversion factors,
' materials, unit systems). The grid handlers keep column 2 (inertia) and column 5 (thickness)
' consistent through the rectangular-section formula. The thread checkbox handlers call
' UpdateMyPipeProp, which fills MyW1(nLST).Beam and then pushes it to the soldier pile form.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_SteelBeams

Namespace DEEPEX2014
Partial Public Class FRM_Wall
    Inherits System.Windows.Forms.Form

#Region "TypeID"
    ''' <summary>
    ''' Used by CHK_Plain_CheckedChanged as ImageList1 indices when plain concrete is chosen on a
    ''' reinforced soldier, secant or tangent pile.
    ''' </summary>
    Public Const WALL_TYPE_SecantPile_Steel_Pipes_Filled As Integer = 10
    Public Const WALL_TYPE_SecantPile_UnreinforcedConcrete As Integer = 11
    Public Const WALL_TYPE_SecantPile_Steel_DoubleChannels As Integer = 12
    ' Wall class codes past FRM_linings' 0-39, as the layout code of this form uses them.
    Public Const WALL_TYPE_SP_RECT As Integer = 40
    Public Const WALL_TYPE_VinylSheetPile As Integer = 41
    Public Const WALL_TYPE_SP_TIMBER_RECT As Integer = 42
    Public Const WALL_TYPE_CORRUGATED_SHEET As Integer = 43
#End Region

    ''' <summary>
    ''' Cell values arrive as text and are converted implicitly, so non-numeric input throws and is
    ''' caught below. Column 2 (I) and column 5 (thickness t) drive each other: with Sw1=1 and both
    ''' factors 1, entering I=1 gives t=12^(1/3)≈2.289, and entering t=2.289 gives I≈1.0.
    ''' </summary>
    Private Sub DGR_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGR1.CellValidated
        Dim I1 As Integer
        Dim M1, CFixtype As Integer
        Dim [Ctype] As Double
        Dim Sw1, Stemp As Double
        Dim i, j, NR As Integer

        ' Wall spacing is read before the Try, so both conversions divide or multiply by this
        ' value.
        Sw1 = TXT_Swall.Text
        M1 = DGR1.CurrentCell.ColumnIndex
        i = DGR1.CurrentCell.RowIndex
        NR = DGR1.Rows.Count - 1

        Try
            Dim SS1 As String
            SS1 = DGR1.Item(M1, i).Value

            ' Column 0 is only parsed, so a bad entry raises the warning. Column 1 (material) is
            ' accepted without checks.
            Select Case M1
                Case 0
                    [Ctype] = SS1
                Case 1
                Case 2
                    [Ctype] = SS1
                    If [Ctype] <= 0 Then Throw New System.Exception("Value must be positive")
                    ' The cube root of 12·I·ConvDX⁴/Sw1 inverts I = Sw·t³/12. ConvDX is applied
                    ' here and ConvLD in column 5.
                    Stemp = (12 * [Ctype] * (P3.GeneralInfo.ConvDX ^ 4) / Sw1) ^ (1 / 3)
                    Stemp = Math.Round(Stemp, 3)
                    DGR1.Item(5, i).Value = Math.Round(Stemp, 3)
                Case 3
                    ' Maps end release text to codes None=0, Shear=1, Moment=2, All=3. Any other
                    ' text leaves CFixtype at its default 0.
                    Select Case SS1
                        Case "None"
                            CFixtype = 0
                        Case "Shear"
                            CFixtype = 1
                        Case "Moment"
                            CFixtype = 2
                        Case "All"
                            CFixtype = 3
                    End Select
                    ' The release goes straight into the selected wall's user beam for this row,
                    ' not through GetWall.
                    MyW1(LST.SelectedIndex).UserBeams(i).ERC1 = CFixtype

                Case 4
                    ' Same mapping as column 3, stored as the second end release ERC2.
                    SS1 = DGR1.Item(4, i).Value
                    Select Case SS1
                        Case "None"
                            CFixtype = 0
                        Case "Shear"
                            CFixtype = 1
                        Case "Moment"
                            CFixtype = 2
                        Case "All"
                            CFixtype = 3
                    End Select
                    MyW1(LST.SelectedIndex).UserBeams(i).ERC2 = CFixtype

                Case 5
                    [Ctype] = SS1
                    If [Ctype] <= 0 Then Throw New System.Exception("Value must be positive")
                    ' I = Sw·ConvLD·(t·ConvLD)³/12, the rectangular-section inertia for a strip as
                    ' wide as the wall spacing.
                    Stemp = Sw1 * P3.GeneralInfo.ConvLD * ([Ctype] * P3.GeneralInfo.ConvLD) ^ 3 / 12
                    DGR1.Item(2, i).Value = Math.Round(Stemp, 3)
            End Select
        Catch ex As Exception
            MsgBox("Values not allowed", , MyProgName + ": Warning")
            ' Only the inertia column is reset, to 1. A rejected value in any other column stays
            ' in the grid.
            If M1 = 2 Then
                DGR1.Item(M1, i).Value = 1
            End If
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' After the grid finishes validation, the selected wall, its index and P3 are handed to
    ''' GetWall. Any failure, such as no selection giving index -1, is ignored.
    ''' </summary>
    Private Sub DGR_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGR1.Validated
        Dim L1 As Integer
        Try
            L1 = LST.SelectedIndex
            GetWall(MyW1(L1), L1, P3)
        Catch ex As Exception
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Adding the row may fail on its own. The defaults below are still attempted on the last row.
    ''' </summary>
    Private Sub AddRowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddRowToolStripMenuItem.Click
        Try
            DGR1.Rows.Add()
        Catch ex As Exception
        End Try

        Try
            Dim L2 As Integer, Sw1, ConvLD As Double, ICol As Double
            L2 = DGR1.Rows.Count - 1
            DGR1.Item(1, L2).Value = "0: " + P3.UserMat(0).Name
            DGR1.Item(5, L2).Value = 1
            Sw1 = TXT_Swall.Text
            ConvLD = P3.GeneralInfo.ConvLD
            ICol = Sw1 * ConvLD * (1 * ConvLD) ^ 3 / 12

            DGR1.Item(2, L2).Value = CType(Math.Round(ICol, 3), Double)
            ' UserBeams is grown so its upper bound equals the new row index. Existing entries are
            ' preserved.
            ReDim Preserve MyW1(nLST).UserBeams(L2)
            MyW1(nLST).UserBeams(L2).t = CType(1, Double)
            MyW1(nLST).UserBeams(L2).I = CType(Math.Round(ICol, 3), Double)
            MyW1(nLST).UserBeams(L2).UserMatIndex = 0
            ' Ztop is copied from the row above. When the new row is the first one, L2-1 is -1,
            ' this throws, and the catch ends the method after the other fields are set.
            MyW1(nLST).UserBeams(L2).Ztop = MyW1(nLST).UserBeams(L2 - 1).Ztop
        Catch ex As Exception
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Called with the plain concrete choice rather than wired to an event. It picks the wall type
    ''' image, enables or disables rebar inputs, and shows or hides the multiple reinforcement tab.
    ''' </summary>
    Private Sub CHK_Plain_CheckedChanged(ByVal UsePlainConc As Boolean)

        Dim b1 As Boolean = UsePlainConc
        ' This still reads the wall at the old nLST, because nLST is refreshed from the list only
        ' further down.
        Dim bMultipleSlabs As Boolean = MyW1(nLST).UseMultipleSlabs

        '0 - SOLDIER PILE
        '1 - GIRDER
        '2 - SECANT PILE
        '3 - TANGENT PILE
        '4 - DIAPHRGM WALL
        Dim WT As Integer = -1

        ' Later radio buttons override earlier ones. WT stays -1 if none of the three is checked,
        ' which leads to clearing bMultipleSlabs.
        If Me.RB_SoldierPile.Checked Then WT = 0
        If Me.RB_SecantPile.Checked Then WT = 2
        If Me.RB_TangentPile.Checked Then WT = 3

        If WT = 0 Or WT = 2 Or WT = 3 Then
            If MyW1(nLST).UseReinforcement Then
                ' Plain concrete disables both top and bottom rebar inputs and forces the multiple
                ' reinforcement tab off. Otherwise only the top group is enabled.
                If UsePlainConc Then
                    Dim B_Enable = False, B_EnableBot = False
                    EnableRebars(B_Enable, B_EnableBot)
                    bMultipleSlabs = False
                Else
                    Dim B_Enable = True, B_EnableBot = False
                    EnableRebars(B_Enable, B_EnableBot)
                End If
            End If

        ElseIf WT = 4 Then
        Else
            bMultipleSlabs = False
        End If


        ' Without reinforcement the base image is used: 0, 2 or 3. With reinforcement, concrete
        ' gives 9, 7 or 8, and plain concrete gives 10, 11 or 12. For example, a reinforced secant
        ' pile with plain concrete shows image 11.
        Dim WallTypeID As Integer = -1
        Select Case WT
            Case 0 'Soldier pile
                WallTypeID = 0
                If MyW1(nLST).UseReinforcement Then
                    If Not UsePlainConc Then
                        WallTypeID = 9
                    Else
                        WallTypeID = WALL_TYPE_SecantPile_Steel_Pipes_Filled
                    End If
                End If

            Case 2 ' Secant pile
                WallTypeID = 2
                If MyW1(nLST).UseReinforcement Then
                    If Not UsePlainConc Then
                        WallTypeID = 7
                    Else
                        WallTypeID = WALL_TYPE_SecantPile_UnreinforcedConcrete
                    End If
                End If

            Case 3 ' TangentPile
                WallTypeID = 3
                If MyW1(nLST).UseReinforcement Then
                    If Not UsePlainConc Then
                        WallTypeID = 8
                    Else
                        WallTypeID = WALL_TYPE_SecantPile_Steel_DoubleChannels
                    End If
                End If

        End Select

        ' When no pile type is checked, the current picture is left in place.
        If WallTypeID >= 0 Then Me.PBX_WallType.Image = Me.ImageList1.Images(WallTypeID)

        Try
            ' A list with no selection (-1) is clamped to wall 0. Any error in the material
            ' refresh is swallowed.
            nLST = Math.Max(LST.SelectedIndex, 0)
            MyW1(nLST).UsePlainConcrete = UsePlainConc
            Enable_Materials(MyW1(nLST))
        Catch ex As Exception
        End Try


        ' The Contains checks keep repeated calls from adding the page twice or removing a page
        ' that is absent.
        If Not bMultipleSlabs Then
            If Me.TabControl2.TabPages.Contains(Me.TabPageMultipleReinforcement) Then
                Me.TabControl2.TabPages.Remove(Me.TabPageMultipleReinforcement)
            End If
        Else
            If Not Me.TabControl2.TabPages.Contains(Me.TabPageMultipleReinforcement) Then
                Me.TabControl2.TabPages.Add(Me.TabPageMultipleReinforcement)

            End If
        End If

    End Sub
    Private Sub CHK_FillConc_Validated(sender As Object, e As EventArgs) Handles CHK_FillConc.Validated
        ' Only the flag is stored. Pipe properties are not recomputed until UpdateMyPipeProp runs
        ' again.
        MyW1(nLST).FillWConcrete = CType(CHK_FillConc.Checked, Boolean)
    End Sub

    Private Sub CHK_IsSpiral_Click(sender As Object, e As EventArgs) Handles CHK_IsSpiral.Click
        Try
            ' Only the first diaphragm entry holds the spiral flag. The whole form is then
            ' refreshed from the wall, and errors such as an empty Diaphragm array are ignored.
            MyW1(nLST).Diaphragm(0).IsSpiral = CHK_IsSpiral.Checked
            UpdateMyWallForm(MyW1(nLST), P3)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CHK_UseCover_Click(sender As Object, e As EventArgs) Handles CHK_UseCover.Click
        Try
            ' Stores the cover flag and refreshes the form. UpdateMyPipeProp reads UseCover when
            ' it adds cover concrete inertia.
            MyW1(nLST).UseCover = CHK_UseCover.Checked
            UpdateMyWallForm(MyW1(nLST), P3)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' tempB controls top bars, vertical bars, vertical spacing and the spiral option. tempBBot
    ''' controls bottom bars, horizontal spacing and Bf.
    ''' </summary>
    Private Sub EnableRebars(ByRef tempB As Boolean, ByRef tempBBot As Boolean)

        TXT_NRtop.Enabled = tempB
        CBX_Rtop.Enabled = tempB
        TXT_AsTop.Enabled = tempB
        TXT_Ctop.Enabled = tempB

        TXT_NRbot.Enabled = tempBBot
        CBX_Rbot.Enabled = tempBBot
        TXT_AsBot.Enabled = tempBBot
        TXT_Cbot.Enabled = tempBBot
        CBX_Rv.Enabled = tempB
        TXT_RV_As.Enabled = tempB
        TXT_RV_sH.Enabled = tempBBot
        TXT_RV_sV.Enabled = tempB
        TXT_Bf.Enabled = tempBBot

        CHK_IsSpiral.Enabled = tempB

        ' These panels are only ever switched on here. A false tempBBot does not disable them.
        If tempBBot Then
            PAN_ConcreteRect.Enabled = True
            Panel_RightReinforcement.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Runs on both Click and Validated, and only for pipe beams (Type 1, as set by
    ''' UpdateMyPipeProp). When the flag changed, it stores it and asks before recalculating
    ''' (Italian when LangNumber=1). When it already matches, for example after Click or Validating
    ''' stored it, it recalculates without asking.
    ''' </summary>
    Private Sub CHK_UseThread_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_ThreadPipeRed.Validated, CHK_ThreadPipeRed.Click
        If MyW1(nLST).Beam.Type <> 1 Then Exit Sub

        If MyW1(nLST).UsePipeThread <> CHK_ThreadPipeRed.Checked Then
            MyW1(nLST).UsePipeThread = CHK_ThreadPipeRed.Checked
            Dim Answ As Integer
            If LangNumber = 1 Then
                Answ = MsgBox("Si desidera ricalcolare le proprietà strutturali della sezione?", MsgBoxStyle.YesNo, MyProgName + ":  Avviso")
            Else
                Answ = MsgBox("Would you like to recalculate structural properties?", MsgBoxStyle.YesNo, MyProgName + ": Warning")
            End If

            If Answ = vbYes Then
                Try
                    ' Diameter, wall thickness and concrete effectiveness come from the text
                    ' boxes. A parse failure ends the handler silently.
                    Dim dsp As Double = TXT_Dsp.Text
                    Dim Twsp As Double = TXT_TwSP.Text
                    Dim ConcEffect As Double = TXT_ConcIeffect.Text
                    UpdateMyPipeProp(dsp, Twsp, CHK_FillConc.Checked, ConcEffect)
                Catch ex As Exception
                    Exit Sub
                End Try
            End If

        Else
            Try
                Dim dsp As Double = TXT_Dsp.Text
                Dim Twsp As Double = TXT_TwSP.Text
                Dim ConcEffect As Double = TXT_ConcIeffect.Text
                UpdateMyPipeProp(dsp, Twsp, CHK_FillConc.Checked, ConcEffect)
            Catch ex As Exception
                Exit Sub
            End Try

        End If

    End Sub


    ''' <summary>
    ''' Same change-and-ask step as the Validated handler. Validating fires first, so once it stores
    ''' the flag the Validated handler takes its no-prompt branch.
    ''' </summary>
    Private Sub CHK_UseThread_Validating(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_ThreadPipeRed.Validating

        If MyW1(nLST).Beam.Type <> 1 Then Exit Sub
        If MyW1(nLST).UsePipeThread <> CHK_ThreadPipeRed.Checked Then
            MyW1(nLST).UsePipeThread = CHK_ThreadPipeRed.Checked
            Dim Azero As Integer
            If LangNumber = 1 Then
                Azero = MsgBox("Si desidera ricalcolare le proprietà strutturali della sezione?", MsgBoxStyle.YesNo, MyProgName + ":  Avviso")
            Else
                Azero = MsgBox("Would you like to recalculate structural properties?", MsgBoxStyle.YesNo, MyProgName + ": Warning")
            End If

            If Azero = vbYes Then
                Try
                    Dim dsp As Double = TXT_Dsp.Text
                    Dim Twsp As Double = TXT_TwSP.Text
                    Dim ConcEffect As Double = TXT_ConcIeffect.Text
                    UpdateMyPipeProp(dsp, Twsp, CHK_FillConc.Checked, ConcEffect)
                Catch ex As Exception
                    Exit Sub
                End Try
            End If

        End If
    End Sub


    ''' <summary>
    ''' Only BoolBeam is applied, to the flange and fillet inputs.
    ''' </summary>
    Private Sub EnableBeam(ByVal BoolBeam As Boolean, ByVal BoolPipe As Boolean)
        TXT_Bf.Enabled = BoolBeam
        TXT_kSP.Enabled = BoolBeam
        TXT_rTSP.Enabled = BoolBeam
        TXT_tf.Enabled = BoolBeam
    End Sub

    ''' <summary>
    ''' Rebuilds MyW1(nLST).Beam as a round tube of outer diameter D1 and wall T1. A thread
    ''' reduction factor scales Sxx, A, Z and J, and concrete fill adds area and inertia transformed
    ''' by the modular ratio Econc/Esteel.
    ''' </summary>
    Public Sub UpdateMyPipeProp(ByVal D1 As Double, ByVal T1 As Double, ByVal FillWConcrete As Boolean, ByVal ConcEffect As Double)
        Dim Anew As Double
        Dim PerCent As Double = 1
        Dim RoundAdj As Integer
        Dim UnitID As Integer, UnitConv As UnitConversion

        ' Reduction is a percentage: 80 in TXT_ThreadReduce gives PerCent = 0.8.
        If Me.CHK_ThreadPipeRed.Checked Then PerCent = CType(TXT_ThreadReduce.Text, Double) / 100

        ' If a material index is invalid, the previous moduli are kept.
        Try
            MyW1(nLST).Econc = P3.Concrete(MyW1(nLST).ConcMatIndex).E
            MyW1(nLST).Esteel = P3.Steel(MyW1(nLST).SteelMatIndex).E
        Catch ex As Exception
        End Try

        ' Type 1 marks the beam as a pipe, which the thread handlers test. All plate dimensions
        ' are set to D1 or T1.
        MyW1(nLST).Beam.Type = 1
        MyW1(nLST).Beam.IsCustom = False
        MyW1(nLST).Beam.D = D1
        MyW1(nLST).Beam.bf = D1
        MyW1(nLST).Beam.tP = T1
        MyW1(nLST).Beam.tw = T1
        MyW1(nLST).Beam.tf = T1
        MyW1(nLST).Beam.k = T1

        'Tube Section (American Properties)
        MyW1(nLST).Beam.Ixx = PipeI(D1, T1, P3.GeneralInfo.RoundDX)
        ' Sxx is fixed here from the steel tube only, before any concrete inertia is added to Ixx.
        MyW1(nLST).Beam.Sxx = PipeSxx(D1, T1, P3.GeneralInfo.RoundDX) * PerCent

        RoundAdj = 0
        ' If Ixx rounds to 0 at RoundDX decimals, the steel values are recomputed with 3 more
        ' decimals. RoundAdj then also applies to Z and J.
        If MyW1(nLST).Beam.Ixx = 0 Then 'U.S. Units
            RoundAdj = 3
            MyW1(nLST).Beam.Ixx = PipeI(D1, T1, P3.GeneralInfo.RoundDX + RoundAdj)
            MyW1(nLST).Beam.Sxx = PipeSxx(D1, T1, P3.GeneralInfo.RoundDX + RoundAdj) * PerCent
        End If

        '***************************** Concernete Filling *****************************
        If FillWConcrete Then
            Dim Inew As Double = 0
            Dim Inew2 As Double = 0
            Dim Rin As Double

            ' Core inertia π·d⁴/64 with d = D1-2·T1, scaled by ConcEffect percent and
            ' Econc/Esteel. For D1=10, T1=0.5: d=9 gives ≈322.1, and at 50% with a ratio of 0.1 it
            ' gives ≈16.1.
            Inew = Math.PI * (D1 - 2 * T1) ^ 4 / 64 'Only concrete between diameter
            Inew = Inew * (ConcEffect / 100) * MyW1(nLST).Econc / MyW1(nLST).Esteel

            If MyW1(nLST).UseCover Then
                ' The cover ring counts only when W·ConvLD exceeds D1. Math.Max keeps the
                ' difference non-negative.
                If MyW1(nLST).W * P3.GeneralInfo.ConvLD > D1 Then
                    Rin = MyW1(nLST).W * P3.GeneralInfo.ConvLD
                    Inew2 = Math.Max((Rin ^ 4 - D1 ^ 4), 0) * Math.PI / 64 'Concrete between concrete diameter and D1
                    Inew2 = Inew2 * (ConcEffect / 100) * MyW1(nLST).Econc / MyW1(nLST).Esteel
                End If
            End If

            ' Iyy is copied after this, so both axes include the concrete.
            MyW1(nLST).Beam.Ixx = MyW1(nLST).Beam.Ixx + Inew + Inew2
        End If
        '***************************************************************

        MyW1(nLST).Beam.Iyy = MyW1(nLST).Beam.Ixx
        MyW1(nLST).Beam.Syy = MyW1(nLST).Beam.Sxx

        ' PipeA is the steel area reduced by PerCent. The fill area below is scaled by the modular
        ' ratio only, not ConcEffect.
        MyW1(nLST).Beam.A = PipeA(D1, T1, P3.GeneralInfo.RoundDX) * PerCent

        '***************************** Concernete Filling *****************************
        If FillWConcrete Then
            Anew = Math.PI * (D1 - 2 * T1) ^ 2 / 4 'Only concrete between diameter
            Anew = Anew * MyW1(nLST).Econc / MyW1(nLST).Esteel
            MyW1(nLST).Beam.A = MyW1(nLST).Beam.A + Anew
            MyW1(nLST).Beam.A = Math.Round(MyW1(nLST).Beam.A, 2)
        End If
        '***************************************************************

        MyW1(nLST).Beam.rX = Math.Round(Radius_Gyration(MyW1(nLST).Beam.Ixx * PerCent, MyW1(nLST).Beam.A), P3.GeneralInfo.RoundDX)
        MyW1(nLST).Beam.rY = Math.Round(Radius_Gyration(MyW1(nLST).Beam.Iyy * PerCent, MyW1(nLST).Beam.A), P3.GeneralInfo.RoundDX)
        MyW1(nLST).Beam.Zxx = PipeZ(D1, T1, P3.GeneralInfo.RoundDX + RoundAdj) * PerCent
        MyW1(nLST).Beam.Zyy = PipeZ(D1, T1, P3.GeneralInfo.RoundDX + RoundAdj) * PerCent

        MyW1(nLST).Beam.J = PipeJ(D1, T1, P3.GeneralInfo.RoundDX + RoundAdj) * PerCent
        MyW1(nLST).Beam.Cw = 1
        ' Weight per length is proportional to A through fixed factors, so concrete fill raises it
        ' too.
        MyW1(nLST).Beam.W = MyW1(nLST).Beam.A / 144 * 490

        ' For design-section unit systems 2 and above, the weight is rescaled by UnitConvert area
        ' and weight ratios and rounded to UnitConvert(1).rW decimals.
        If P3.DesignSections(nDesignSection).MyInfo.UnitSystem >= 2 Then
            MyW1(nLST).Beam.W = MyW1(nLST).Beam.W * (UnitConvert(P3.GeneralInfo.UnitSystem - 1).A / UnitConvert(0).A)
            MyW1(nLST).Beam.W = MyW1(nLST).Beam.W * (UnitConvert(0).W / UnitConvert(P3.DesignSections(nDesignSection).MyInfo.UnitSystem - 1).W)
            MyW1(nLST).Beam.W = Math.Round(MyW1(nLST).Beam.W, UnitConvert(1).rW)
        End If

        UnitID = P3.DesignSections(nDesignSection).MyInfo.UnitSystem

        ' The convertor is built with the design section's unit entry on both sides, and
        ' ModifyUnits_SteelBeam applies it to the beam.
        UnitConv = DetermineUnitConvertor(UnitConvert(UnitID - 1), UnitConvert(UnitID - 1))
        ModifyUnits_SteelBeam(MyW1(nLST).Beam, UnitConv, True)

        UpdateSoldierPileForm(MyW1(nLST).Beam)

    End Sub
    ''' <summary>
    ''' Same tube build as UpdateMyPipeProp but with a core beam CB inside. CB's I, A, Z, J and Cw
    ''' are added, and bf is not set here.
    ''' </summary>
    Private Sub UpdateMyPipePropWCoreBeam(ByVal D1 As Double, ByVal T1 As Double, _
                            ByVal FillWConcrete As Boolean,
                            ByVal CB As MOD_SteelBeams.SteelBeam)
        Dim Anew, Inew As Double
        Dim PerCent As Double = 1

        If Me.CHK_ThreadPipeRed.Checked Then PerCent = CType(TXT_ThreadReduce.Text, Double) / 100

        Try
            MyW1(nLST).Econc = P3.Concrete(MyW1(nLST).ConcMatIndex).E
            MyW1(nLST).Esteel = P3.Steel(MyW1(nLST).SteelMatIndex).E
        Catch ex As Exception
        End Try

        MyW1(nLST).Beam.Type = 1
        MyW1(nLST).Beam.IsCustom = False
        MyW1(nLST).Beam.D = D1
        MyW1(nLST).Beam.tP = T1
        MyW1(nLST).Beam.tw = T1
        MyW1(nLST).Beam.tf = T1
        MyW1(nLST).Beam.k = T1

        'Tube Section (American Properties)
        MyW1(nLST).Beam.Ixx = PipeI(D1, T1, P3.GeneralInfo.RoundIX) + CB.Ixx
        MyW1(nLST).Beam.Iyy = PipeI(D1, T1, P3.GeneralInfo.RoundIX) + CB.Iyy

        ' Section modulus is the combined inertia over the outer radius. With pipe I=100,
        ' PerCent=1, CB.Ixx=20 and D1=10: (100+20)/5 = 24.
        MyW1(nLST).Beam.Sxx = Math.Round((PipeI(D1, T1, P3.GeneralInfo.RoundSX) * PerCent + CB.Ixx) / (0.5 * D1), P3.GeneralInfo.RoundSX)
        MyW1(nLST).Beam.Syy = Math.Round((PipeI(D1, T1, P3.GeneralInfo.RoundSX) * PerCent + CB.Iyy) / (0.5 * D1), P3.GeneralInfo.RoundSX)

        MyW1(nLST).Beam.A = PipeA(D1, T1, P3.GeneralInfo.RoundA) * PerCent + CB.A

        '***************************** Concrete Filling *****************************
        If FillWConcrete Then
            ' The core beam area is subtracted so concrete fills only the space around CB. No
            ' concrete inertia is added in this method.
            Anew = Math.PI * (D1 - 2 * T1) ^ 2 / 4 - CB.A 'Only concrete between diameter
            Anew = Anew * MyW1(nLST).Econc / MyW1(nLST).Esteel
            MyW1(nLST).Beam.A = MyW1(nLST).Beam.A + Anew
            MyW1(nLST).Beam.A = Math.Round(MyW1(nLST).Beam.A, 2)
        End If
        '***************************************************************

        MyW1(nLST).Beam.rX = Math.Round(Radius_Gyration(PipeI(D1, T1, P3.GeneralInfo.RoundIX) * PerCent + CB.Ixx, MyW1(nLST).Beam.A), P3.GeneralInfo.RoundDX)
        MyW1(nLST).Beam.rY = Math.Round(Radius_Gyration(PipeI(D1, T1, P3.GeneralInfo.RoundIX) * PerCent + CB.Iyy, MyW1(nLST).Beam.A), P3.GeneralInfo.RoundDX)
        MyW1(nLST).Beam.Zxx = Math.Round(PipeZ(D1, T1, P3.GeneralInfo.RoundDX) * PerCent + CB.Zxx, P3.GeneralInfo.RoundSX)
        MyW1(nLST).Beam.Zyy = Math.Round(PipeZ(D1, T1, P3.GeneralInfo.RoundDX) * PerCent + CB.Zyy, P3.GeneralInfo.RoundSX)

        MyW1(nLST).Beam.J = PipeJ(D1, T1, P3.GeneralInfo.RoundIX + 1) * PerCent + CB.J
        MyW1(nLST).Beam.Cw = 1 + CB.Cw

        MyW1(nLST).Beam.W = MyW1(nLST).Beam.A / 144 * 490
        If P3.DesignSections(nDesignSection).MyInfo.UnitSystem >= 2 Then
            ' Weight is scaled by UnitConvert(1).W alone. No ModifyUnits_SteelBeam call follows
            ' here.
            MyW1(nLST).Beam.W = MyW1(nLST).Beam.W * UnitConvert(1).W
            MyW1(nLST).Beam.W = Math.Round(MyW1(nLST).Beam.W, UnitConvert(1).rW)
        End If

        UpdateSoldierPileForm(MyW1(nLST).Beam)
    End Sub

End Class
End Namespace
