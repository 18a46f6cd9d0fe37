' Validation handlers on the linings form copy edited text box and combo values into the wall held
' in MyW1(nLST) and refresh the section figures derived from them. Most Validating handlers run
' MOD_DesignSections.ValidatePositiveNumber and, when it throws, cancel the focus change and show
' the message through ErrorProvider1, so WinForms raises the matching Validated handler only for
' text that passed. Validated handlers clear the error and store the value; the wall-width handler
' also recomputes diaphragm area, inertia and the water and active spacings for the wall type
' picked by the radio buttons, then repaints with Invalidate. Steel designations go through
' ScanAndUpdateSoldierPileDesignation, and CBX_SteelSection and CBX_SoldierPile1 are then set to
' the same text.
Imports DEEPEX.Multiwall
Imports DEEPEX.Windows.APIs
Imports DEEPEX2014.DEEPEX_Section_Functions
Imports DEEPEX_Toolbar_Functions
Imports DeepExCloud

Namespace DEEPEX2014
Partial Public Class FRM_linings
    Inherits System.Windows.Forms.Form
    ' Shapes of a pile wall's concrete diaphragm (ConcreteSection.Type codes) that the size
    ' update tells apart: the plain section, and the circular one sized through the pipe formula.
    Private Enum enumType
        ''' <summary>
        ''' The members take the ConcreteSection constants as their values, so Diaphragm(N1).Type
        ''' can be compared with them directly.
        ''' </summary>
        Rectangle = ConcreteSection.Section_Type_Rectangular
        Pipe = ConcreteSection.Section_Type_Circular
    End Enum


#Region "START"
#Region "Form"
#End Region

#Region "Tools"


#End Region
#End Region

#Region "LIMITING textbox values"


#Region "Wall"

    ''' <summary>
    ''' Stores the new wall width W and rebuilds the first diaphragm section for the checked wall
    ''' type, then refreshes dependent wall data. The Validating handler has already rejected text
    ''' that is not a positive number, so the implicit String-to-Double conversions below do not see
    ''' bad input.
    ''' </summary>
    Private Sub TXT_Dwall_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_Dwall.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim Value1 As String
        Value1 = sender.text

        ' Set only when the width really changes. It is read only in the channel-beam branch, to
        ' decide whether to offer a property recalculation.
        Dim UseReinfBeam As Boolean = False
        ' Width-to-section factor: 12 by default, replaced by ConvLD when the unit system is 2 or
        ' higher. For example, W = 2 with the default factor gives H = 24.
        Dim RoundDaCalc As Double = 12
        If Project3D.GeneralInfo.UnitSystem >= 2 Then
            RoundDaCalc = Project3D.GeneralInfo.ConvLD
        End If
        Dim ValInput As Double
        ValInput = sender.text

        ' This must run before W is overwritten below, otherwise the comparison would always be
        ' equal.
        If ValInput <> MyW1(nLST).W Then UseReinfBeam = True

        MyW1(nLST).W = sender.Text
        ' Diaphragm wall: H is W scaled by ConvLD and rounded to RoundDX places.
        ' Update_Section_PropertiesWall then derives A and Ixx from W and S, and the boxes show
        ' the stored results, so TXT_D ends with H rather than W.
        If Me.RB_DiaphragmWall.Checked Then
            Me.TXT_D.Text = MyW1(nLST).W
            Dim N1 As Integer = 0
            MyW1(nLST).Diaphragm(N1).H = Math.Round(MyW1(nLST).W * Project3D.GeneralInfo.ConvLD, Project3D.GeneralInfo.RoundDX)
            MyW1(nLST).Diaphragm(N1).Update_Section_PropertiesWall(MyW1(nLST).W, MyW1(nLST).S, True, Project3D.GeneralInfo)

            Me.TXT_Afix.Text = MyW1(nLST).Diaphragm(N1).A
            Me.TXT_Ixx.Text = MyW1(nLST).Diaphragm(N1).Ixx
            Me.TXT_D.Text = MyW1(nLST).Diaphragm(N1).H
        End If

        ' Pile walls: a reinforced section is rebuilt from the width, while the else branch
        ' handles a steel beam.
        If (Me.RB_SecantPile.Checked = True) Or (Me.RB_TangentPile.Checked = True) Or (Me.RB_SoldierPile.Checked = True) Then
            If MyW1(nLST).UseReinforcement = True Then
                Me.TXT_D.Text = MyW1(nLST).W
                ' Water spacing is the smaller of width and S, and Sact is clamped into [Swater,
                ' S]. For example, W = 0.6, S = 0.8 and Sact = 0.5 gives Swater = 0.6 and Sact =
                ' 0.6. When W > S, both become S.
                MyW1(nLST).Swater = Math.Min(MyW1(nLST).W, MyW1(nLST).S)
                MyW1(nLST).Sact = Math.Max(MyW1(nLST).Sact, MyW1(nLST).Swater)
                MyW1(nLST).Sact = Math.Min(MyW1(nLST).Sact, MyW1(nLST).S)
                Me.TXT_Swater.Text = MyW1(nLST).Swater
                Me.TXT_Sact.Text = MyW1(nLST).Sact
                Dim N1 As Integer = 0

                If MyW1(nLST).UsePlainConcrete = False Then
                    ' The Rectangle-coded section is set up as a solid circle of diameter H, with
                    ' Bf = H and Tw = 0. For example, H = 24 gives A = π·576/4 ≈ 452.39 and Ixx =
                    ' π·331776/64 ≈ 16286.02. The stored values are not rounded.
                    If MyW1(nLST).Diaphragm(N1).Type = enumType.Rectangle Then
                        MyW1(nLST).Diaphragm(N1).H = MyW1(nLST).W * RoundDaCalc
                        ' Tests the current design section's own unit system, not GeneralInfo.
                        ' When it is 2 or higher, H uses ConvLD whatever factor was picked above.
                        If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2 Then
                            MyW1(nLST).Diaphragm(N1).H = MyW1(nLST).W * Project3D.GeneralInfo.ConvLD
                        End If
                        MyW1(nLST).Diaphragm(N1).Bf = MyW1(nLST).Diaphragm(N1).H
                        MyW1(nLST).Diaphragm(N1).Tw = 0
                        MyW1(nLST).Diaphragm(N1).A = Math.PI * (MyW1(nLST).Diaphragm(N1).H ^ 2) / 4.0
                        MyW1(nLST).Diaphragm(N1).Ixx = Math.PI * (MyW1(nLST).Diaphragm(N1).H ^ 4) / 64.0
                        Me.TXT_Afix.Text = MyW1(nLST).Diaphragm(N1).A
                        Me.TXT_Ixx.Text = MyW1(nLST).Diaphragm(N1).Ixx
                        Me.TXT_D.Text = MyW1(nLST).Diaphragm(N1).H
                    ElseIf MyW1(nLST).Diaphragm(N1).Type = enumType.Pipe Then
                        ' The circular code uses the factor without the design-section check. A is
                        ' rounded to RoundA places, and Ixx comes from PipeI with the diameter,
                        ' half the diameter and RoundIX as arguments.
                        MyW1(nLST).Diaphragm(N1).H = MyW1(nLST).W * RoundDaCalc
                        MyW1(nLST).Diaphragm(N1).A = Math.Round(Math.PI * (MyW1(nLST).Diaphragm(N1).H ^ 2) / 4.0, Project3D.GeneralInfo.RoundA)
                        MyW1(nLST).Diaphragm(N1).Ixx = PipeI(MyW1(nLST).Diaphragm(N1).H, MyW1(nLST).Diaphragm(N1).H * 0.5, Project3D.GeneralInfo.RoundIX)

                        Me.TXT_Afix.Text = MyW1(nLST).Diaphragm(N1).A
                        Me.TXT_Ixx.Text = MyW1(nLST).Diaphragm(N1).Ixx
                        Me.TXT_D.Text = MyW1(nLST).Diaphragm(N1).H
                    End If
                Else

                    ' Plain concrete: the same solid-circle formulas apply unless the wall is a
                    ' secant pile. Only the displayed values are rounded to 2 decimals; the stored
                    ' ones keep full precision.
                    If MyW1(nLST).Diaphragm(N1).Type = enumType.Rectangle And Me.RB_SecantPile.Checked = False Then
                        MyW1(nLST).Diaphragm(N1).H = MyW1(nLST).W * RoundDaCalc
                        If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2 Then
                            MyW1(nLST).Diaphragm(N1).H = MyW1(nLST).W * Project3D.GeneralInfo.ConvLD
                        End If
                        MyW1(nLST).Diaphragm(N1).Bf = MyW1(nLST).Diaphragm(N1).H
                        MyW1(nLST).Diaphragm(N1).Tw = 0
                        MyW1(nLST).Diaphragm(N1).A = Math.PI * (MyW1(nLST).Diaphragm(N1).H ^ 2) / 4.0
                        MyW1(nLST).Diaphragm(N1).Ixx = Math.PI * (MyW1(nLST).Diaphragm(N1).H ^ 4) / 64.0
                        Me.TXT_Afix.Text = Math.Round(MyW1(nLST).Diaphragm(N1).A, 2)
                        Me.TXT_Ixx.Text = Math.Round(MyW1(nLST).Diaphragm(N1).Ixx, 2)
                        Me.TXT_D.Text = Math.Round(MyW1(nLST).Diaphragm(N1).H, 2)
                    ElseIf Me.RB_SecantPile.Checked = True Then
                        ' Secant piles: width and spacing are both scaled by the factor and passed
                        ' to SecantCirclesProperties, which fills A1, A2 and Ixx1. A and Ixx are
                        ' stored rounded to 1 decimal, and TXT_D shows the scaled width.
                        Dim C1, C2, A1, A2, Ixx1 As Double
                        C1 = MyW1(nLST).W * RoundDaCalc
                        C2 = MyW1(nLST).S * RoundDaCalc
                        SecantCirclesProperties(C1, C2, A1, A2, Ixx1)
                        MyW1(nLST).Diaphragm(0).A = Math.Round(A1, 1)
                        MyW1(nLST).Diaphragm(0).Ixx = Math.Round(Ixx1, 1)
                        Me.TXT_D.Text = Math.Round(C1, 2)
                        Me.TXT_Afix.Text = Math.Round(A1, 1)
                        Me.TXT_Ixx.Text = Math.Round(Ixx1, 1)
                    End If

                End If

            Else 'REINFORCED BEAM!
                ' Steel beam path: only a channel with the concrete-fill box checked is handled
                ' here. Other beam types keep their current properties.
                If (MyW1(nLST).Beam.Type = MOD_SteelBeams.SteelBeam.enumSteelSectionType.STEELBEAM_CHANNEL) And (Me.CHK_FillConc.Checked = True) Then

                    ' The question is asked only when the width changed, in English or, when
                    ' LangNumber is 1, Italian.
                    If UseReinfBeam Then
                        Dim MsgText As String = "Would you like to recalculate structural properties?"
                        Dim MsgTitle As String = MyProgName + ":  Warning"
                        If LangNumber = 1 Then
                            MsgText = "Si desidera ricalcolare le proprietà strutturali della sezione?"
                            MsgTitle = MyProgName + ":  Avviso"
                        End If

                        If MsgBox(MsgText, MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1, MsgTitle) = MsgBoxResult.Yes Then

                            ' Reads the tube diameter, wall thickness and effective concrete
                            ' inertia from their boxes for UpdateMyPipeProp. Any conversion or
                            ' update exception is swallowed, and the beam keeps its previous
                            ' properties.
                            Try

                                Dim DiaConcTube, TwConctube, ConcIeffect As Double
                                DiaConcTube = CType(Me.TXT_Dsp.Text, Double)
                                TwConctube = CType(Me.TXT_TwSP.Text, Double)
                                ConcIeffect = CType(Me.TXT_ConcIeffect.Text, Double)
                                UpdateMyPipeProp(DiaConcTube, TwConctube,
                                   CType(Me.CHK_FillConc.Checked, Boolean), ConcIeffect)

                            Catch EX As Exception
                            End Try
                        End If
                    End If

                    ' Compares the beam depth converted back by the factor with W, both at 3
                    ' decimals. For example, D = 24 and factor 12 give 2.000, so W = 2 leaves the
                    ' spacings alone. On a mismatch, Swater becomes W and Sact is clamped into
                    ' [Swater, S].
                    If (System.Math.Round((MyW1(nLST).Beam.D / RoundDaCalc), 3) <> System.Math.Round(MyW1(nLST).W, 3)) Then
                        MyW1(nLST).Swater = MyW1(nLST).W
                        MyW1(nLST).Sact = Math.Max(MyW1(nLST).Sact, MyW1(nLST).Swater)
                        MyW1(nLST).Sact = Math.Min(MyW1(nLST).Sact, MyW1(nLST).S)
                        Me.TXT_Swater.Text = MyW1(nLST).Swater
                        Me.TXT_Sact.Text = MyW1(nLST).Sact
                    End If
                End If
            End If
            ' Runs after both branches for secant piles and overrides any Swater set above: W when
            ' W < S/2, otherwise S. For example, S = 1.0 gives 0.4 for W = 0.4 and 1.0 for W =
            ' 0.6. TXT_Sact is not refreshed here.
            If Me.RB_SecantPile.Checked = True Then
                If MyW1(nLST).W < 0.5 * MyW1(nLST).S Then
                    MyW1(nLST).Swater = MyW1(nLST).W
                Else : MyW1(nLST).Swater = MyW1(nLST).S
                End If

                Me.TXT_Swater.Text = MyW1(nLST).Swater
            End If
        End If 'Soldier pile 


        ' These steps run for every wall type: a SORETAN wall refreshes its secondary pile
        ' section, then diaphragm properties and the soldier-pile concrete cover are propagated
        ' from the updated wall.
        If MyW1(nLST).WallType = enumWallType.SORETAN Then
            MOD_Walls.SetSecondaryPileSection(MyW1(nLST), Project3D.GeneralInfo)
        End If

        MOD_DesignSections.PassMultipleDiaphragmProperties(MyW1(nLST))
        UpdateConcreteCoverSoldierPile(MyW1(nLST))

        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Shared by TXT_Dwall and TXT_SP_Clays_M. A thrown message is shown next to the box, and
    ''' Cancel keeps focus there.
    ''' </summary>
    Private Sub TXT_Dwall_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Dwall.Validating, TXT_SP_Clays_M.Validating

        Try
            MOD_DesignSections.ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_SP_ClaysM_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_SP_Clays_M.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim Value1 As String
        Value1 = sender.text

        ' Assigned without extra checks; the shared Validating handler has already required a
        ' positive number.
        MyW1(nLST).SP_ClaysM = sender.Text

    End Sub


#End Region
#Region "Beam"
    ''' <summary>
    ''' Shared by both steel combos. DES and Name both receive the typed text. An assignment failure
    ''' is only shown as an error, because Validated cannot cancel the focus change.
    ''' </summary>
    Private Sub CBX_STEELSECTION_Validated(sender As Object, e As System.EventArgs) Handles CBX_SteelSection.Validated, CBX_SoldierPile1.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim Value1 As String
        Value1 = sender.text
        Dim My_Design As String = Value1
        Try
            MyW1(nLST).Beam.DES = My_Design
            MyW1(nLST).Beam.Name = My_Design
        Catch ex As Exception
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
        Me.Invalidate()
    End Sub
    Private Sub CBX_STEELSECTION_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
        Handles CBX_SteelSection.Validating, CBX_SoldierPile1.Validating
        Dim N1 As Integer = 0
        Dim Other As Integer = 0
        Try
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub CBX_STEELSECTION_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles _
        CBX_SteelSection.KeyDown, CBX_SoldierPile1.KeyDown, CBX_Pipe.KeyDown
        ' Acts only on key value 13 (Enter). It rescans the designation, copies the text to both
        ' steel combos and updates the concrete cover. Any exception is swallowed, leaving the
        ' combos as typed.
        If e.KeyValue.ToString = "13" Then
            Try
                Dim Value1 As String
                Value1 = sender.text
                ScanAndUpdateSoldierPileDesignation(Value1, sender)
                Me.CBX_SteelSection.Text = Value1
                Me.CBX_SoldierPile1.Text = Value1
                Dim nSel As Integer = Me.LST.SelectedIndex
                UpdateConcreteCoverSoldierPile(MyW1(nLST))

            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Applies the designation typed in CBX_Pipe the same way the Enter key does, including the
    ''' concrete-cover update.
    ''' </summary>
    Private Sub CBX_STEELPipe_Apply(sender As Object, e As System.EventArgs) Handles BTN_Pipe_ApplySection.Click
        Try
            Dim Value1 As String
            Value1 = Me.CBX_Pipe.Text
            ScanAndUpdateSoldierPileDesignation(Value1, sender)
            Me.CBX_SteelSection.Text = Value1
            Me.CBX_SoldierPile1.Text = Value1
            Dim nSel As Integer = Me.LST.SelectedIndex
            UpdateConcreteCoverSoldierPile(MyW1(nLST))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reloads from CBX_SteelSection. Unlike the pipe apply, it does not update the concrete cover.
    ''' </summary>
    Private Sub CBX_BEam_Apply(sender As Object, e As System.EventArgs) Handles BTN_Beam_Reload.Click
        Try
            Dim Value1 As String
            Value1 = Me.CBX_SteelSection.Text
            ScanAndUpdateSoldierPileDesignation(Value1, sender)
            Me.CBX_SteelSection.Text = Value1
            Me.CBX_SoldierPile1.Text = Value1
            Dim nSel As Integer = Me.LST.SelectedIndex
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_Asp_Validated(sender As Object, e As System.EventArgs) Handles TXT_Asp.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim Value1 As String
        Value1 = sender.text
        ' Implicit String-to-Double assignment; Validating has already required a positive number.
        MyW1(nLST).Beam.A = sender.Text

        Try

        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_Asp_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Asp.Validating
        Try
            MOD_DesignSections.ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Bfsp_Validated(sender As Object, e As System.EventArgs) Handles TXT_Bfsp.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim Value1 As String
        Value1 = sender.text

        ' The flange width feeds automatic sizing: when CHK_AutoDimension is checked,
        ' AutoDimensionWall re-sizes the wall with the AskAutoDimensionSpacingB setting.
        MyW1(nLST).Beam.bf = sender.Text
        If Me.CHK_AutoDimension.Checked Then
            AutoDimensionWall(MyW1(nLST).WallType, MyW1(nLST), AskAutoDimensionSpacingB)
        End If
        Me.Invalidate()
    End Sub

    Private Sub TXT_BFsp_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Bfsp.Validating
        Try
            MOD_DesignSections.ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Dsp_Validated(sender As Object, e As System.EventArgs) Handles TXT_Dsp.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim Value1 As String
        Value1 = sender.text

        ' The depth is mirrored into TXT_Pipe_OD so both boxes agree. It can also trigger
        ' auto-dimensioning like the flange width.
        MyW1(nLST).Beam.D = sender.Text
        Me.TXT_Pipe_OD.Text = MyW1(nLST).Beam.D
        If Me.CHK_AutoDimension.Checked Then
            AutoDimensionWall(MyW1(nLST).WallType, MyW1(nLST), AskAutoDimensionSpacingB)
        End If

        Me.Invalidate()
    End Sub
    Private Sub TXT_Dsp_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Dsp.Validating
        Try
            MOD_DesignSections.ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Carries no Handles clause, so it runs only where attached with AddHandler. The same holds
    ''' for the three steel-property handlers that follow.
    ''' </summary>
    Private Sub TXT_ESteel_Validated(sender As Object, e As System.EventArgs)
        Me.ErrorProvider1.SetError(sender, "")
        Dim Value1 As String
        Value1 = sender.text

        MyW1(nLST).Esteel = sender.Text

        Try

        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_ESTeel_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Try
            MOD_DesignSections.ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub CBX_FySteel_Validated(sender As Object, e As System.EventArgs)
        Me.ErrorProvider1.SetError(sender, "")
        Dim Value1 As String
        Value1 = sender.text

        ' Stores the yield strength straight from the text; its Validating partner requires a
        ' positive number.
        MyW1(nLST).FySteel = sender.Text
        Try

        Catch ex As Exception
        End Try
    End Sub
    Private Sub CBX_FySTeel_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Try
            MOD_DesignSections.ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_IxxSP_Validated(sender As Object, e As System.EventArgs) Handles TXT_IxxSP.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim Value1 As String
        Value1 = sender.text

        ' Beam inertias are stored as typed and nothing is recomputed; the Validating handlers
        ' require positive numbers.
        MyW1(nLST).Beam.Ixx = sender.Text

    End Sub

    Private Sub TXT_IxxSP_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_IxxSP.Validating
        Try
            MOD_DesignSections.ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_IyySP_Validated(sender As Object, e As System.EventArgs) Handles TXT_IyySP.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim Value1 As String
        Value1 = sender.text

        MyW1(nLST).Beam.Iyy = sender.Text
    End Sub

    Private Sub TXT_IyySP_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_IyySP.Validating
        Try
            MOD_DesignSections.ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_kSP_Validated(sender As Object, e As System.EventArgs) Handles TXT_kSP.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim Value1 As String
        Value1 = sender.text

        ' Stores k and repaints. No Validating handler for TXT_kSP is declared here, so the text
        ' is converted as entered.
        MyW1(nLST).Beam.k = sender.Text
        Me.Invalidate()

    End Sub

#End Region

#End Region

End Class
End Namespace
