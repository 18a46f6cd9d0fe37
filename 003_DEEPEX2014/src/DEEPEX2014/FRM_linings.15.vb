' Turns the lining form's inputs into stored section data for the wall selected in LST, held in
' MyW1(nLST). Grid rows feed user beams, check boxes set wall flags, and pipe designation text is
' parsed into a diameter and a thickness. UpdateMyPipeProp or UpdateMyPipePropWCoreBeam then fills
' MyW1(nLST).Beam, and UpdateSoldierPileForm shows the result. Every routine reads and writes the
' shared MyW1, nLST, Project3D and nDesignSection, so nLST must point at the intended wall before
' any of them runs. Many steps sit in empty Try blocks, so bad text usually leaves the earlier
' values in place.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports DEEPEX2014.ModFEM
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.ModStability
Imports DEEPEX2014.ModLateralLoads
Imports DEEPEX2014.MOD_3D_Project
Imports DevExpress.XtraEditors
Imports Newtonsoft.Json


Namespace DEEPEX2014
Partial Public Class FRM_linings
    Inherits System.Windows.Forms.Form


    Private Sub AddRowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddRowToolStripMenuItem.Click
        ' The row is added in its own Try, so a failure here does not stop the default values
        ' below from being filled into the last row.
        Try : DGR1.Rows.Add() : Catch ex As Exception : End Try
        Try
            Dim ii As Int32 = DGR1.Rows.Count - 1
            DGR1(1, ii).Value = "0: " & Project3D.UserMat(0).Name
            DGR1(5, ii).Value = 1
            Dim UserI As Double
            Dim tempDW As Double = 0 : Double.TryParse(TXT_Swall.Text, tempDW)
            ' The moment of inertia is thickness times ConvLD to the fourth power over 12. For
            ' example, a thickness of 2 with ConvLD = 1 gives 2/12 = 0.1667, shown as 0.167.
            UserI = tempDW * Project3D.GeneralInfo.ConvLD * (Project3D.GeneralInfo.ConvLD ^ 3) / 12 'thick*distance^2/12
            DGR1(2, ii).Value = Math.Round(UserI, 3)

            ' The UserBeams array is grown so its top index matches the new grid row, keeping the
            ' grid rows and the stored beams in step by index.
            ReDim Preserve MyW1(nLST).UserBeams(ii)
            MyW1(nLST).UserBeams(ii).t = 1
            MyW1(nLST).UserBeams(ii).I = Math.Round(UserI, 3)
            MyW1(nLST).UserBeams(ii).UserMatIndex = 0 'seleziono il primo materiale utente
            ' The new beam takes its Ztop from the row above. With a single row, ii - 1 is -1 and
            ' raises, and the Catch leaves Ztop at its default.
            MyW1(nLST).UserBeams(ii).Ztop = MyW1(nLST).UserBeams(ii - 1).Ztop
        Catch ex As Exception

        End Try
    End Sub


    Private Sub CHK_Plain_CheckedChanged(ByVal UsePlainConc As Boolean)
        Dim NewUsePlain As Boolean = UsePlainConc
        Dim NewUseMultipleReinforcement As Boolean = MyW1(nLST).UseMultipleSlabs
        ' WType encodes the selected wall style: 0 for soldier pile, 2 for secant, 3 for tangent,
        ' and -1 when none of these is checked.
        Dim WType As Integer = -1
        If RB_SoldierPile.Checked Then WType = 0
        If RB_SecantPile.Checked Then WType = 2
        If RB_TangentPile.Checked Then WType = 3
        If WType = 0 Or WType = 2 Or WType = 3 Then
            If MyW1(nLST).UseReinforcement = True Then
                If UsePlainConc = True Then
                    Dim tempB As Boolean = False 'Reinforcement inputs
                    Dim tempBbot As Boolean = False
                    EnableRebars(tempB, tempBbot)
                    ' Plain concrete disables all rebar inputs and also forces the
                    ' multiple-reinforcement tab to be hidden further down.
                    NewUseMultipleReinforcement = False
                Else
                    Dim tempB As Boolean = True
                    Dim tempBbot As Boolean = False
                    EnableRebars(tempB, tempBbot)
                End If
            End If
        ElseIf WType = 4 Then
        Else
            ' Wall types other than 0, 2, 3 and 4 never show the multiple-reinforcement tab.
            NewUseMultipleReinforcement = False
        End If

        Dim WallTypeIndex As Integer = -1
        Select Case WType
            Case 0
                WallTypeIndex = 0
                ' The Else binds to the inner If. With reinforcement, index 9 is used for
                ' reinforced and the named constant for plain; without reinforcement the index
                ' stays 0. Cases 2 and 3 follow the same pattern.
                If MyW1(nLST).UseReinforcement = True Then If UsePlainConc = False Then WallTypeIndex = 9 Else WallTypeIndex = WALL_TYPE_SecantPile_Steel_Pipes_Filled
            Case 2
                WallTypeIndex = 2
                If MyW1(nLST).UseReinforcement = True Then If UsePlainConc = False Then WallTypeIndex = 7 Else WallTypeIndex = WALL_TYPE_SecantPile_UnreinforcedConcrete
            Case 3
                WallTypeIndex = 3
                If MyW1(nLST).UseReinforcement = True Then If UsePlainConc = False Then WallTypeIndex = 8 Else WallTypeIndex = WALL_TYPE_SecantPile_Steel_DoubleChannels
        End Select

        ' WallTypeIndex stays -1 when no pile radio button is checked, which leaves the preview
        ' image unchanged.
        If WallTypeIndex >= 0 Then PBX_WallType.Image = ImageList1.Images.Item(WallTypeIndex)

        Try
            ' nLST is re-read from the list, and Math.Max maps "no selection" (-1) to the first
            ' wall. The lines above still used the earlier nLST.
            nLST = Math.Max(LST.SelectedIndex, 0)
            MyW1(nLST).UsePlainConcrete = UsePlainConc
            Enable_Materials(MyW1(nLST))
        Catch ex As Exception

        End Try

        ' The tab page is only removed or added when needed, so repeated calls never add a
        ' duplicate page.
        If NewUseMultipleReinforcement = False Then
            If TabControl2.TabPages.Contains(TabPageMultipleReinforcement) Then TabControl2.TabPages.Remove(TabPageMultipleReinforcement)
        Else
            If Not TabControl2.TabPages.Contains(TabPageMultipleReinforcement) Then TabControl2.TabPages.Add(TabPageMultipleReinforcement)
        End If
    End Sub

    Private Sub CHK_FillConc_Validated(sender As Object, e As EventArgs) Handles CHK_FillConc.Validated
        MyW1(nLST).FillWConcrete = CHK_FillConc.Checked
    End Sub

    Private Sub CHK_IsSpiral_Click(sender As Object, e As EventArgs) Handles CHK_IsSpiral.Click
        Try
            MyW1(nLST).Diaphragm(0).IsSpiral = CHK_IsSpiral.Checked
            UpdateMyWallForm(MyW1(nLST), Project3D)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CHK_UseCover_Click(sender As Object, e As EventArgs) Handles CHK_UseCover.Click
        Try
            MyW1(nLST).UseCover = CHK_UseCover.Checked
            UpdateMyWallForm(MyW1(nLST), Project3D)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' tempB controls the top bars, vertical bars and spiral option, while tempBbot controls the
    ''' bottom bars, horizontal spacing and flange width. The two panels are switched on here but
    ''' never switched off.
    ''' </summary>
    Private Sub EnableRebars(ByRef tempB As Boolean, ByRef tempBbot As Boolean)
        TXT_NRtop.Enabled = tempB  'Reinforcement inputs
        CBX_Rtop.Enabled = tempB
        TXT_AsTop.Enabled = tempB
        TXT_Ctop.Enabled = tempB
        TXT_NRbot.Enabled = tempBbot
        CBX_Rbot.Enabled = tempBbot
        TXT_AsBot.Enabled = tempBbot
        TXT_Cbot.Enabled = tempBbot
        CBX_Rv.Enabled = tempB  'Reinforcement inputs
        TXT_RV_As.Enabled = tempB
        TXT_RV_sH.Enabled = tempBbot
        TXT_RV_sV.Enabled = tempB
        TXT_Bf.Enabled = tempBbot
        CHK_IsSpiral.Enabled = tempB  'Reinforcement inputs
        If tempBbot = True Then PAN_ConcreteRect.Enabled = True
        If tempBbot = True Then Panel_RightReinforcement.Enabled = True
    End Sub

    ''' <summary>
    ''' The section is only recomputed when the check box state differs from the stored flag. The
    ''' flag is stored first, so a later Validated or Click event for the same change finds no
    ''' difference.
    ''' </summary>
    Private Sub CHK_UseThread_Validating(sender As Object, e As EventArgs) Handles CHK_ThreadPipeRed.Validating
        If MyW1(nLST).Beam.Type = 1 Then 'CHS Pipe
            If MyW1(nLST).UsePipeThread <> CHK_ThreadPipeRed.Checked Then
                MyW1(nLST).UsePipeThread = CHK_ThreadPipeRed.Checked
                Dim DrawChart As Integer
                ' The prompt is shown in Italian when LangNumber is 1 and in English otherwise.
                ' The answer is compared with vbYes.
                If LangNumber = 1 Then DrawChart = MsgBox("Si desidera ricalcolare le proprietà strutturali della sezione?", vbYesNo, MyProgName & ":  Avviso") Else DrawChart = MsgBox("Would you like to recalculate structural properties?", vbYesNo, MyProgName & ": Warning")

                If DrawChart = vbYes Then
                    Try
                        ' CDbl raises on empty or non-numeric text, and the Catch then skips the
                        ' recalculation, leaving the old beam properties.
                        Dim D1 = CDbl(TXT_Dsp.Text)
                        Dim T1 = CDbl(TXT_TwSP.Text)
                        Dim EffectConc = CDbl(TXT_ConcIeffect.Text)
                        UpdateMyPipeProp(D1, T1, CHK_FillConc.Checked, EffectConc)
                    Catch ex As Exception

                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' This is also wired to Click. When the flag already matches the check box, the else branch
    ''' recomputes the pipe properties without asking.
    ''' </summary>
    Private Sub CHK_UseThread_Validated(sender As Object, e As EventArgs) Handles CHK_ThreadPipeRed.Validated, CHK_ThreadPipeRed.Click
        If MyW1(nLST).Beam.Type = 1 Then 'CHS Pipe
            If MyW1(nLST).UsePipeThread <> CHK_ThreadPipeRed.Checked Then
                MyW1(nLST).UsePipeThread = CHK_ThreadPipeRed.Checked
                Dim DrawChart As Integer
                If LangNumber = 1 Then DrawChart = MsgBox("Si desidera ricalcolare le proprietà strutturali della sezione?", vbYesNo, MyProgName & ":  Avviso") Else DrawChart = MsgBox("Would you like to recalculate structural properties?", vbYesNo, MyProgName & ": Warning")

                If DrawChart = vbYes Then
                    Try
                        Dim D1 = CDbl(TXT_Dsp.Text)
                        Dim T1 = CDbl(TXT_TwSP.Text)
                        Dim EffectConc = CDbl(TXT_ConcIeffect.Text)
                        UpdateMyPipeProp(D1, T1, CHK_FillConc.Checked, EffectConc)
                    Catch ex As Exception

                    End Try
                End If
            Else
                Try
                    Dim D1 = CDbl(TXT_Dsp.Text)
                    Dim T1 = CDbl(TXT_TwSP.Text)
                    Dim EffectConc = CDbl(TXT_ConcIeffect.Text)
                    UpdateMyPipeProp(D1, T1, CHK_FillConc.Checked, EffectConc)
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    Private Sub EnableBeam(ByVal BoolBeam As Boolean, ByVal BoolPipe As Boolean)
        TXT_Bf.Enabled = BoolBeam
        TXT_kSP.Enabled = BoolBeam
        TXT_rTSP.Enabled = BoolBeam
        TXT_tf.Enabled = BoolBeam
    End Sub

    Public Sub UpdateMyPipeProp(D1 As Double, T1 As Double, FillWConcrete As Boolean, ConcEffect As Double)
        Dim Eff As Double = 1.0
        ' The thread reduction is a percentage, so 80 in TXT_ThreadReduce gives Eff = 0.8. This
        ' factor scales Sxx, A, Z, J and the gyration radii, but not the stored Ixx.
        If CHK_ThreadPipeRed.Checked = True Then Eff = CDbl(TXT_ThreadReduce.Text) / 100

        Try
            ' The concrete and steel moduli are refreshed from the selected material indices. If
            ' an index is out of range, the previous Econc and Esteel values are kept.
            MyW1(nLST).Econc = Project3D.Concrete(MyW1(nLST).ConcMatIndex).E
            MyW1(nLST).Esteel = Project3D.Steel(MyW1(nLST).SteelMatIndex).E
        Catch ex As Exception
        End Try

        MyW1(nLST).Beam.Type = 1 'Pipe Section
        MyW1(nLST).Beam.IsCustom = False 'Pipe Section
        MyW1(nLST).Beam.D = D1
        ' For a round pipe, the flange width, wall and flange thicknesses, and k all collapse to
        ' D1 and T1.
        MyW1(nLST).Beam.bf = D1
        MyW1(nLST).Beam.tP = T1
        MyW1(nLST).Beam.tw = T1
        MyW1(nLST).Beam.tf = T1
        MyW1(nLST).Beam.k = T1
        MyW1(nLST).Beam.Ixx = PipeI(D1, T1, Project3D.GeneralInfo.RoundDX)
        MyW1(nLST).Beam.Sxx = PipeSxx(D1, T1, Project3D.GeneralInfo.RoundDX) * Eff

        If FillWConcrete Then
            ' The inner concrete core is turned into an equivalent steel inertia by the percentage
            ' ConcEffect and the ratio Econc/Esteel. For example, D1 = 10 and T1 = 0.5 give
            ' 9^4·π/64 = 322.06; with 50% and a ratio of 0.125 this becomes 20.13.
            Dim Iconc As Double = PI * (D1 - 2 * T1) ^ 4 / 64 '4-4
            Iconc = Iconc * (ConcEffect / 100) * MyW1(nLST).Econc / MyW1(nLST).Esteel
            Dim Icover As Double = 0.0
            If MyW1(nLST).UseCover = True Then
                ' The cover ring counts only when the wall width, converted by ConvLD, is larger
                ' than the pipe diameter. Its inertia is the annulus between that width and D1.
                If MyW1(nLST).W * Project3D.GeneralInfo.ConvLD > D1 Then
                    Dim tempD As Double = MyW1(nLST).W * Project3D.GeneralInfo.ConvLD
                    Icover = PI * (Math.Max(tempD ^ 4 - D1 ^ 4, 0)) / 64
                    Icover = Icover * (ConcEffect / 100) * MyW1(nLST).Econc / MyW1(nLST).Esteel
                End If
            End If
            MyW1(nLST).Beam.Ixx = MyW1(nLST).Beam.Ixx + Iconc + Icover
        End If

        ' A circular section is symmetric, so the y-axis values copy the x-axis values.
        MyW1(nLST).Beam.Iyy = MyW1(nLST).Beam.Ixx
        MyW1(nLST).Beam.Syy = MyW1(nLST).Beam.Sxx
        MyW1(nLST).Beam.A = PipeA(D1, T1, Project3D.GeneralInfo.RoundDX) * Eff
        If FillWConcrete Then '4-4
            ' The core area is also scaled by Econc/Esteel, but not by ConcEffect. The total is
            ' rounded to 2 decimals only when the pipe is filled.
            Dim Aconc As Double = PI * (D1 - 2 * T1) ^ 2 / 4 '4-4
            Aconc = Aconc * MyW1(nLST).Econc / MyW1(nLST).Esteel
            MyW1(nLST).Beam.A += Aconc
            MyW1(nLST).Beam.A = Math.Round(MyW1(nLST).Beam.A, 2)
        End If

        MyW1(nLST).Beam.rX = Math.Round(Radius_Gyration(MyW1(nLST).Beam.Ixx * Eff, MyW1(nLST).Beam.A), Project3D.GeneralInfo.RoundDX)
        MyW1(nLST).Beam.rY = Math.Round(Radius_Gyration(MyW1(nLST).Beam.Iyy * Eff, MyW1(nLST).Beam.A), Project3D.GeneralInfo.RoundDX)
        MyW1(nLST).Beam.Zxx = PipeZ(D1, T1, Project3D.GeneralInfo.RoundDX) * Eff
        MyW1(nLST).Beam.Zyy = PipeZ(D1, T1, Project3D.GeneralInfo.RoundDX) * Eff
        MyW1(nLST).Beam.J = PipeJ(D1, T1, Project3D.GeneralInfo.RoundDX) * Eff 'valore approssimato
        MyW1(nLST).Beam.Cw = 1
        ' The area in square inches over 144 gives square feet, and times 490 gives pounds per
        ' foot. For example, A = 10 gives 34.03.
        MyW1(nLST).Beam.W = MyW1(nLST).Beam.A / 144 * 490 'Acciaio kg/m3 = 7755 --> kip/in3 = 7755 * 10e-6 * 2204 / 1728 = 0.49 --> Lb/in3 = 0.49 * 2.24 = 490
        ' For unit systems 2 and above, the weight is rescaled through the area and weight factors
        ' of UnitConvert, then rounded to UnitConvert(1).rW decimals.
        If Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem >= 2 Then
            MyW1(nLST).Beam.W *= (UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).A / UnitConvert(0).A)
            MyW1(nLST).Beam.W *= (UnitConvert(0).W / UnitConvert(Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem - 1).W)
            MyW1(nLST).Beam.W = Math.Round(MyW1(nLST).Beam.W, UnitConvert(1).rW)
        End If

        Dim nFrom = Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem
        ' Both ends of the converter use the design section's unit system before
        ' ModifyUnits_SteelBeam is applied to the beam.
        Dim CV As UnitConversion = DetermineUnitConvertor(UnitConvert(nFrom - 1), UnitConvert(nFrom - 1))
        ModifyUnits_SteelBeam(MyW1(nLST).Beam, CV, True)

        UpdateSoldierPileForm(MyW1(nLST).Beam)
    End Sub

    ''' <summary>
    ''' This builds a composite section: a steel pipe plus the core section CB. Each property is the
    ''' pipe value, reduced by Eff, plus the matching CB value.
    ''' </summary>
    Private Sub UpdateMyPipePropWCoreBeam(D1 As Double, T1 As Double, FillWConcrete As Boolean, CB As SteelBeam)
        Dim Eff As Double = 1.0
        If CHK_ThreadPipeRed.Checked = True Then Eff = CDbl(TXT_ThreadReduce.Text) / 100

        Try
            MyW1(nLST).Econc = Project3D.Concrete(MyW1(nLST).ConcMatIndex).E
            MyW1(nLST).Esteel = Project3D.Steel(MyW1(nLST).SteelMatIndex).E
        Catch ex As Exception
        End Try

        MyW1(nLST).Beam.Type = 1 'Pipe Section
        MyW1(nLST).Beam.IsCustom = False 'Pipe Section
        MyW1(nLST).Beam.D = D1
        MyW1(nLST).Beam.tP = T1
        MyW1(nLST).Beam.tw = T1
        MyW1(nLST).Beam.tf = T1
        MyW1(nLST).Beam.k = T1
        MyW1(nLST).Beam.Ixx = PipeI(D1, T1, Project3D.GeneralInfo.RoundIX) + CB.Ixx
        MyW1(nLST).Beam.Iyy = PipeI(D1, T1, Project3D.GeneralInfo.RoundIX) + CB.Iyy
        MyW1(nLST).Beam.Sxx = (PipeI(D1, T1, Project3D.GeneralInfo.RoundSX) * Eff + CB.Ixx) / (0.5 * D1) 'valore approssimato
        MyW1(nLST).Beam.Syy = (PipeI(D1, T1, Project3D.GeneralInfo.RoundSX) * Eff + CB.Iyy) / (0.5 * D1)
        MyW1(nLST).Beam.Sxx = Math.Round(MyW1(nLST).Beam.Sxx, Project3D.GeneralInfo.RoundSX)
        MyW1(nLST).Beam.Syy = Math.Round(MyW1(nLST).Beam.Syy, Project3D.GeneralInfo.RoundSX)
        MyW1(nLST).Beam.A = PipeA(D1, T1, Project3D.GeneralInfo.RoundA) * Eff + CB.A
        If FillWConcrete Then '4-4
            ' The core steel area CB.A is taken out of the concrete area so the space it fills is
            ' not counted twice.
            Dim Aconc As Double = PI * (D1 - 2 * T1) ^ 2 / 4 - CB.A '4-4
            Aconc = Aconc * MyW1(nLST).Econc / MyW1(nLST).Esteel
            MyW1(nLST).Beam.A += Aconc
            MyW1(nLST).Beam.A = Math.Round(MyW1(nLST).Beam.A, 2)
        End If
        ' The core inertia is removed, Eff is applied to the pipe part only, and the core is added
        ' back before computing the gyration radius.
        MyW1(nLST).Beam.rX = Math.Round(Radius_Gyration((MyW1(nLST).Beam.Ixx - CB.Ixx) * Eff + CB.Ixx, MyW1(nLST).Beam.A), Project3D.GeneralInfo.RoundDX)
        MyW1(nLST).Beam.rY = Math.Round(Radius_Gyration((MyW1(nLST).Beam.Iyy - CB.Iyy) * Eff + CB.Iyy, MyW1(nLST).Beam.A), Project3D.GeneralInfo.RoundDX)
        MyW1(nLST).Beam.Zxx = Math.Round(PipeZ(D1, T1, Project3D.GeneralInfo.RoundDX) * Eff + CB.Zxx, Project3D.GeneralInfo.RoundSX)
        MyW1(nLST).Beam.Zyy = Math.Round(PipeZ(D1, T1, Project3D.GeneralInfo.RoundDX) * Eff + CB.Zyy, Project3D.GeneralInfo.RoundSX)
        MyW1(nLST).Beam.J = PipeJ(D1, T1, Project3D.GeneralInfo.RoundIX + 1) * Eff + CB.J 'valore approssimato
        MyW1(nLST).Beam.Cw = 1 + CB.Cw
        MyW1(nLST).Beam.W = MyW1(nLST).Beam.A / 144 * 490 'Ferro kg/m3 = 7800 --> kip/in3
        If Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem >= 2 Then
            ' This differs from UpdateMyPipeProp: the weight here uses the single factor
            ' UnitConvert(1).W for any unit system of 2 or above.
            MyW1(nLST).Beam.W *= UnitConvert(1).W
            MyW1(nLST).Beam.W = Math.Round(MyW1(nLST).Beam.W, UnitConvert(1).rW)
        End If

        UpdateSoldierPileForm(MyW1(nLST).Beam)
    End Sub

    Private Sub PipeSectionEnter(ByVal PipeDesignation As String, ByVal FillConcB As Boolean)
        Dim PD As String = ""
        Dim BeamDesignation As String
        Dim Wd As String
        Dim Wt As String
        Dim Lw As Int32
        Dim ChLast As String = vbCrLf
        ' The designation is upper-cased, trailing spaces are trimmed, and vbCrLf is appended as
        ' an end marker for the parsing below. Lw counts those two marker characters.
        BeamDesignation = PipeDesignation.ToUpper
        BeamDesignation = BeamDesignation.TrimEnd(" ") + vbCrLf
        Lw = BeamDesignation.Length
        ' Wd holds the first two characters, the prefix that picks PM or PP parsing.
        Wd = BeamDesignation(0) + BeamDesignation(1)
        If BeamDesignation.Contains(")") Then
            Dim i1 = BeamDesignation.IndexOf("(")
            Dim i2 = BeamDesignation.IndexOf(")")
            Dim Diff = i2 - i1 + 2
            ' This removes a parenthesized suffix together with the character before "(". For
            ' example, "PM100X5 (S275)" gives i1 = 8 and i2 = 13, so 7 characters are removed from
            ' index 7, leaving "PM100X5".
            If i1 > 0 AndAlso i2 > i1 Then BeamDesignation = BeamDesignation.Remove(i1 - 1, Diff)
        End If
        Dim CoreBeam As New SteelBeam
        Dim CoreName = ""
        Dim HasCoreBeam = False
        Dim nplus As Int32 = -1
        nplus = PipeDesignation.IndexOf("+")
        If nplus > 0 And nplus < Lw - 4 Then
            ' The core name is the text after "+". For example, "PM100X5+HE100A" has Lw = 16 and
            ' nplus = 7, giving Substring(8, 6) = "HE100A".
            CoreName = PipeDesignation.Substring(nplus + 1, Lw - 1 - nplus - 2)
            Try
                PD = BeamDesignation(nplus + 1) + BeamDesignation(nplus + 2)
                HasCoreBeam = True
            Catch ex As Exception
                HasCoreBeam = False
            End Try
            ' A core that is itself a PM or PP pipe goes through the three-argument
            ' PipeSectionEnter. Any other core name is looked up with GetSteelBeamFromDataBaseNew,
            ' and a failure clears HasCoreBeam.
            If StrComp(PD, "PM", CompareMethod.Text) = 0 Or StrComp(PD, "PP", CompareMethod.Text) = 0 Then
                CoreName = BeamDesignation.Substring(nplus + 1, Lw - 1 - nplus - 1)
                Try
                    PipeSectionEnter(CoreName, False, CoreBeam)
                Catch ex As Exception
                    HasCoreBeam = False
                End Try
            Else
                Try
                    GetSteelBeamFromDataBaseNew(CoreName, CoreBeam, ReadMetricSteelMemberDatabase, Project3D.GeneralInfo.UnitSystem, True)
                    HasCoreBeam = True
                Catch ex As Exception
                    HasCoreBeam = False
                End Try
            End If
        End If
        ' With a core beam, the thickness text ends at "+" instead of at the line-end marker.
        If HasCoreBeam Then ChLast = "+"

        ' The prefix sets where the diameter starts: 2 for PM, 3 for CHS, 6 for GB-SSP and 1 for
        ' Ø.
        If StrComp(Wd, "PM", CompareMethod.Text) = 0 Or BeamDesignation.StartsWith("CHS") Or BeamDesignation.StartsWith("Ø") Or BeamDesignation.StartsWith("GB-SSP") Then   'Section PM
            Dim i0 As Int32
            i0 = 2
            If BeamDesignation.StartsWith("CHS") Then i0 = 3
            If BeamDesignation.StartsWith("GB-SSP") Then i0 = 6
            If BeamDesignation.StartsWith("Ø") Then i0 = 1
            Wd = GetTextToChar(BeamDesignation.ToUpper, i0, Lw, "X", True)
            Dim D1 As Double
            Try
                D1 = CDbl(Wd)
            Catch ex As Exception
                GoTo lkipt
            End Try

            ' i0 moves past the diameter digits and the "X". For "PM100X5", Wd = "100" and i0
            ' becomes 6, where the thickness "5" starts.
            i0 += Wd.Length + 1

            Dim T1 As Double
            Wt = GetTextToChar(BeamDesignation, i0, Lw, ChLast, True)
            Try
                T1 = CDbl(Wt)
            Catch ex As Exception
                GoTo lkipt
            End Try
            ' A wall thicker than half the diameter is rejected, and the properties are left
            ' unchanged.
            If T1 > D1 / 2 Then GoTo lkipt

            ' PM values are read as millimetres. Unit system 1 divides by 25.4 (100 gives 3.937).
            ' Other systems divide by 10 and then scale with the Dx factors.
            If Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem = 1 Then
                D1 /= 25.4
                T1 /= 25.4
            Else
                D1 = (D1 / 10) * UnitConvert(1).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
                T1 = (T1 / 10) * UnitConvert(1).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
            End If

            'Aggiorno le proprietà
            Dim EffectConc As Double = CDbl(TXT_ConcIeffect.Text)
            If HasCoreBeam = False Then
                UpdateMyPipeProp(D1, T1, MyW1(nLST).FillWConcrete, EffectConc)
            Else
                ' Any composite section is treated as concrete-filled, and the stored
                ' FillWConcrete flag is overwritten.
                MyW1(nLST).FillWConcrete = True
                UpdateMyPipePropWCoreBeam(D1, T1, MyW1(nLST).FillWConcrete, CoreBeam)
            End If

        ElseIf StrComp(Wd, "PP", CompareMethod.Text) = 0 Then 'Section PP
            Dim i0 As Int32
            i0 = 2
            Wd = GetTextToChar(BeamDesignation, i0, Lw, "X", True)
            Dim D1 As Double
            Try
                D1 = CDbl(Wd)
            Catch ex As Exception
                GoTo lkipt
            End Try

            i0 += Wd.Length + 1

            Dim T1 As Double
            Wt = GetTextToChar(BeamDesignation, i0, Lw, ChLast, True)
            Try
                T1 = CDbl(Wt)
            Catch ex As Exception
                GoTo lkipt
            End Try
            If T1 > D1 / 2 Then GoTo lkipt

            ' PP values are taken as given for unit system 1 and are only rescaled through the
            ' UnitConvert(0) Dx factor otherwise.
            If Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem > 1 Then
                D1 = D1 * UnitConvert(0).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
                T1 = T1 * UnitConvert(0).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
            Else
            End If

            'Aggiorno le proprietà
            Dim EffectConc As Double = CDbl(TXT_ConcIeffect.Text)
            If HasCoreBeam = False Then
                UpdateMyPipeProp(D1, T1, MyW1(nLST).FillWConcrete, EffectConc)
            Else
                MyW1(nLST).FillWConcrete = True
                UpdateMyPipePropWCoreBeam(D1, T1, MyW1(nLST).FillWConcrete, CoreBeam)
            End If
        Else
            GoTo lkipt
        End If

        MyW1(nLST).Beam.Name = PipeDesignation
        Dim nFrom = Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem
        ' The maximum and allowable forces are 0.9 and 0.6 times A·Fy, scaled by ConvAE and ConvE
        ' and rounded to one decimal.
        MyW1(nLST).Beam.Fmax = Math.Round(0.9 * MyW1(nLST).Beam.A * MyW1(nLST).Beam.Fy * Project3D.GeneralInfo.ConvAE * Project3D.GeneralInfo.ConvE, 1)
        MyW1(nLST).Beam.Fall = Math.Round(0.6 * MyW1(nLST).Beam.A * MyW1(nLST).Beam.Fy * Project3D.GeneralInfo.ConvAE * Project3D.GeneralInfo.ConvE, 1)
        UpdateSoldierPileForm(MyW1(nLST).Beam) 'Aggiorno i vari grid relativi alla sezione di tale questa pila

' Every failed parse jumps here, so Section always records the typed designation, while Name and
' the forces are set only after a successful parse.
lkipt:
        MyW1(nLST).Beam.Section = PipeDesignation
    End Sub

End Class
End Namespace
