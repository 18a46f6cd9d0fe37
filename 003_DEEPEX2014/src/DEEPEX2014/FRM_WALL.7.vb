' Validates and stores the section dimensions of the selected wall's diaphragm that the user types
' into this form's text boxes. Each text box has two handlers. The Validating handler runs
' ValidatePositiveNumber and cancels the focus change if it throws. The Validated handler then
' writes the value into diaphragm 0 of MyW1(nLST), works out the dependent section properties,
' refreshes the linked boxes and calls Invalidate so the form redraws. All handlers share MyW1,
' nLST and P3, so both must be set before any box can be edited.
Option Explicit On
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_ConcreteDetailSection
Imports DEEPEX2014.MOD_3D_Project
Namespace DEEPEX2014
Partial Public Class FRM_Wall
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walls edited by this form, indexed by nLST in the text-box handlers.
    ''' </summary>
    Dim MyW1() As Wall
    ''' <summary>
    ''' Index into MyW1 of the wall whose diaphragm every Validated handler writes to.
    ''' </summary>
    Dim nLST As Integer
    ''' <summary>
    ''' Passed unchanged to every AutoDimensionWall call made from these handlers.
    ''' </summary>
    Dim AskAutoDimensionSpacingB As Boolean
    ''' <summary>
    ''' Project data that supplies the unit conversions (ConvDX, ConvLD), rounding digits and
    ''' concrete and rebar materials used below.
    ''' </summary>
    Dim P3 As MOD_3D_Project.Project3D_Deep

    ''' <summary>
    ''' Stores the area, then derives Fmax = 0.85·Fc·A and Fall = 0.5·Fc·A, each rounded to a whole
    ''' number; for example Fc = 4 and A = 100 give Fmax 340 and Fall 200.
    ''' </summary>
    Private Sub TXT_Afix_Validated(sender As Object, e As EventArgs) Handles TXT_Afix.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Stemp As String
        Dim Rtemp As Integer
        Stemp = sender.text
        Rtemp = 0

        ' The implicit conversion from text only runs after Validating accepted the value, because
        ' a cancelled Validating stops Validated from firing.
        MyW1(nLST).Diaphragm(Rtemp).A = sender.Text
        Try
            MyW1(nLST).Diaphragm(Rtemp).Fmax = Math.Round(0.85 * MyW1(nLST).Diaphragm(Rtemp).Fc * MyW1(nLST).Diaphragm(Rtemp).A)
            MyW1(nLST).Diaphragm(Rtemp).Fall = Math.Round(0.5 * MyW1(nLST).Diaphragm(Rtemp).Fc * MyW1(nLST).Diaphragm(Rtemp).A)
        Catch ex As Exception

        End Try
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Any exception from ValidatePositiveNumber keeps focus in the box and shows its message
    ''' through ErrorProvider1; the Validated handler clears that message.
    ''' </summary>
    Private Sub TXT_Afix_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Afix.Validating
        Try
            MOD_DesignSections.ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the bottom reinforcement area into the first bottom layer RSbot(0); nothing else is
    ''' derived from it here.
    ''' </summary>
    Private Sub TXT_AsBot_Validated(sender As Object, e As EventArgs) Handles TXT_AsBot.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Stemp As String
        Dim Rtemp As Integer
        Stemp = sender.text
        Rtemp = 0
        MyW1(nLST).Diaphragm(Rtemp).RSbot(0).Ast = sender.Text
        Try

        Catch ex As Exception

        End Try
        Me.Invalidate()
    End Sub

    Private Sub TXT_Asbot_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_AsBot.Validating
        Try
            MOD_DesignSections.ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the top reinforcement area into the first top layer RStop(0); nothing else is derived
    ''' from it here.
    ''' </summary>
    Private Sub TXT_AsTop_Validated(sender As Object, e As EventArgs) Handles TXT_AsTop.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Stemp As String
        Dim Rtemp As Integer
        Stemp = sender.text
        Rtemp = 0
        MyW1(nLST).Diaphragm(Rtemp).RStop(0).Ast = sender.Text
        Try

        Catch ex As Exception

        End Try
        Me.Invalidate()
    End Sub

    Private Sub TXT_AsTop_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_AsTop.Validating
        Try
            MOD_DesignSections.ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the flange width, keeps the web thickness consistent with it, recomputes area and Ixx
    ''' from depth and width, and optionally re-sizes the wall spacing.
    ''' </summary>
    Private Sub TXT_Bf_Validated(sender As Object, e As EventArgs) Handles TXT_Bf.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Stemp As String
        Dim Rtemp As Integer
        Stemp = sender.text
        Rtemp = 0

        MyW1(nLST).Diaphragm(Rtemp).Bf = sender.Text
        ' For element types 1 and 2 the web is capped at 90% of the flange, so Bf = 10 with Tw =
        ' 12 gives Tw = 9; any other type gets Tw equal to Bf.
        If (MyW1(nLST).Diaphragm(Rtemp).Type = 1) Or (MyW1(nLST).Diaphragm(Rtemp).Type = 2) Then
            MyW1(nLST).Diaphragm(Rtemp).Tw = Math.Min(MyW1(nLST).Diaphragm(Rtemp).Tw, MyW1(nLST).Diaphragm(Rtemp).Bf * 0.9)
        Else
            MyW1(nLST).Diaphragm(Rtemp).Tw = MyW1(nLST).Diaphragm(Rtemp).Bf
        End If
        ' Depth and width are scaled by ConvDX before being passed to the section update, which
        ' refreshes A, Ixx and Tf read back just below.
        MyW1(nLST).Diaphragm(Rtemp).Update_Section_PropertiesWall(MyW1(nLST).Diaphragm(Rtemp).H * P3.GeneralInfo.ConvDX, MyW1(nLST).Diaphragm(Rtemp).Bf * P3.GeneralInfo.ConvDX, True, P3.GeneralInfo)

        TXT_Afix.text = MyW1(nLST).Diaphragm(Rtemp).A
        TXT_Ixx.Text = MyW1(nLST).Diaphragm(Rtemp).Ixx
        TXT_Bw.Text = MyW1(nLST).Diaphragm(Rtemp).Tw
        TXT_tf.Text = MyW1(nLST).Diaphragm(Rtemp).Tf
        ' Auto-dimensioning runs only after the section is updated, so the new spacings S, Spass,
        ' Sact and Swater are based on the new width.
        If CHK_AutoDimension.Checked Then
            AutoDimensionWall(MyW1(nLST).WallType, MyW1(nLST), AskAutoDimensionSpacingB)
            TXT_Swall.Text = MyW1(nLST).S
            TXT_Spas.Text = MyW1(nLST).Spass
            TXT_Swall.Text = MyW1(nLST).S
            TXT_Sact.Text = MyW1(nLST).Sact
            TXT_Swater.Text = MyW1(nLST).Swater
        End If
        MOD_DesignSections.PassMultipleDiaphragmProperties(MyW1(nLST))
        Me.Invalidate()
    End Sub

    Private Sub TXT_Bf_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Bf.Validating
        Try
            MOD_DesignSections.ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the web thickness and adjusts the flange to stay at least as wide, then recomputes the
    ''' section properties as the flange handler does.
    ''' </summary>
    Private Sub TXT_Bw_Validated(sender As Object, e As EventArgs) Handles TXT_Bw.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Stemp As String
        Dim Rtemp As Integer
        Stemp = sender.text
        Rtemp = 0
        MyW1(nLST).Diaphragm(Rtemp).Tw = sender.Text
        If MyW1(nLST).Diaphragm(Rtemp).Type = 0 Then ''Solid Element
            MyW1(nLST).Diaphragm(Rtemp).Bf = MyW1(nLST).Diaphragm(Rtemp).Tw
        End If
        If (MyW1(nLST).Diaphragm(Rtemp).Type = 1) Or (MyW1(nLST).Diaphragm(Rtemp).Type = 2) Then
            ' For types 1 and 2 the flange must be at least 1.05 times the web, so Tw = 10 with Bf
            ' = 8 gives Bf = 10.5.
            MyW1(nLST).Diaphragm(Rtemp).Bf = Math.Max(MyW1(nLST).Diaphragm(Rtemp).Tw * 1.05, MyW1(nLST).Diaphragm(Rtemp).Bf)
        End If
        MyW1(nLST).Diaphragm(Rtemp).Update_Section_PropertiesWall(MyW1(nLST).Diaphragm(Rtemp).H * P3.GeneralInfo.ConvDX, MyW1(nLST).Diaphragm(Rtemp).Bf * P3.GeneralInfo.ConvDX, True, P3.GeneralInfo)

        TXT_Afix.Text = MyW1(nLST).Diaphragm(Rtemp).A
        TXT_Ixx.Text = MyW1(nLST).Diaphragm(Rtemp).Ixx
        TXT_Bf.Text = MyW1(nLST).Diaphragm(Rtemp).Bf
        TXT_tf.Text = MyW1(nLST).Diaphragm(Rtemp).Tf
        If CHK_AutoDimension.Checked Then
            ' S and Spass are first reset to the converted flange width, rounded to 2 decimals, so
            ' AutoDimensionWall starts from the element width.
            MyW1(nLST).S = Math.Round(MyW1(nLST).Diaphragm(Rtemp).Bf * P3.GeneralInfo.ConvDX, 2)
            MyW1(nLST).Spass = Math.Round(MyW1(nLST).Diaphragm(Rtemp).Bf * P3.GeneralInfo.ConvDX, 2)
            AutoDimensionWall(MyW1(nLST).WallType, MyW1(nLST), AskAutoDimensionSpacingB)
        End If
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Computes Ixx once from diaphragm 0 with Return_Ixx and copies it to every diaphragm; does
    ''' nothing when the wall has no diaphragm array.
    ''' </summary>
    Private Sub Update_DiaphragmIxx(ByRef MyW As Wall)
        If MyW.Diaphragm IsNot Nothing Then
            Dim IX1 As Double
            IX1 = MyW.Diaphragm(0).Return_Ixx(True, P3.GeneralInfo)
            For i As Integer = 0 To MyW.Diaphragm.GetUpperBound(0)
                MyW.Diaphragm(i).Ixx = IX1
            Next
            TXT_Ixx.Text = IX1
        End If
    End Sub

    Private Sub TXT_Bw_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Bw.Validating
        Try
            MOD_DesignSections.ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the cover of the first top reinforcement layer; no other values depend on it here.
    ''' </summary>
    Private Sub TXT_CTop_Validated(sender As Object, e As EventArgs) Handles TXT_Ctop.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Stemp As String
        Dim Rtemp As Integer
        Stemp = sender.text
        Rtemp = 0
        MyW1(nLST).Diaphragm(Rtemp).RStop(0).C = sender.Text
        Try

        Catch ex As Exception

        End Try
        Me.Invalidate()

    End Sub
    Private Sub TXT_CTop_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Ctop.Validating
        Try
            MOD_DesignSections.ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the cover of the first bottom reinforcement layer; no other values depend on it here.
    ''' </summary>
    Private Sub TXT_Cbot_Validated(sender As Object, e As EventArgs) Handles TXT_Cbot.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Stemp As String
        Dim Rtemp As Integer
        Stemp = sender.text
        Rtemp = 0
        MyW1(nLST).Diaphragm(Rtemp).RSbot(0).C = sender.Text
        Try

        Catch ex As Exception

        End Try
        Me.Invalidate()

    End Sub

    Private Sub TXT_Cbot_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Cbot.Validating
        Try
            MOD_DesignSections.ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the element depth H and rederives the wall thickness W, area and Ixx, choosing the
    ''' formulas from wall type, element type and the concrete flags.
    ''' </summary>
    Private Sub TXT_D_Validated(sender As Object, e As EventArgs) Handles TXT_D.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Stemp As String
        Dim Rtemp As Integer
        Stemp = sender.text
        Dim Ddiaphr As Double, Dwall As Double
        Dim SecArea As Double, SecValue As Double, SecIxx As Double
        ' The length conversion defaults to 12 and is replaced by ConvLD when UnitSystem is 2 or
        ' higher.
        Dim ConvL As Double = 12
        If P3.GeneralInfo.UnitSystem >= 2 Then
            ConvL = P3.GeneralInfo.ConvLD
        End If

        Rtemp = 0
        MyW1(nLST).Diaphragm(Rtemp).H = sender.Text

        ' Wall types 0, 2 and 3 using reinforcement or plain concrete are treated as cast-in-place
        ' concrete; all other walls take the Else branch.
        If ((MyW1(nLST).WallType = 0) Or (MyW1(nLST).WallType = 2) Or (MyW1(nLST).WallType = 3)) And (MyW1(nLST).UseReinforcement Or MyW1(nLST).UsePlainConcrete) Then 'C.I.P. concrete
            Rtemp = 0
            ' Type 4 without plain concrete is a circle of diameter H, so with H = 24 and ConvL =
            ' 12: W = 2, A = π·24²/4 ≈ 452.39, Ixx = π·24⁴/64 ≈ 16286.0.
            If (MyW1(nLST).Diaphragm(Rtemp).Type = 4) And Not MyW1(nLST).UsePlainConcrete Then
                MyW1(nLST).W = MyW1(nLST).Diaphragm(Rtemp).H / ConvL
                MyW1(nLST).Diaphragm(Rtemp).Bf = MyW1(nLST).Diaphragm(Rtemp).H
                MyW1(nLST).Diaphragm(Rtemp).Tw = MyW1(nLST).Diaphragm(Rtemp).Bf
                MyW1(nLST).Diaphragm(Rtemp).A = 3.141592653589793 * MyW1(nLST).Diaphragm(Rtemp).H ^ 2 / 4
                MyW1(nLST).Diaphragm(Rtemp).Ixx = 3.141592653589793 * MyW1(nLST).Diaphragm(Rtemp).H ^ 4 / 64
                TXT_Afix.Text = Math.Round(MyW1(nLST).Diaphragm(Rtemp).A, 2)
                TXT_Ixx.Text = Math.Round(MyW1(nLST).Diaphragm(Rtemp).Ixx, 1)
                TXT_D.Text = Math.Round(MyW1(nLST).Diaphragm(Rtemp).H, 3)
            ElseIf MyW1(nLST).UsePlainConcrete Then
                MyW1(nLST).W = MyW1(nLST).Diaphragm(Rtemp).H / ConvL
                Ddiaphr = MyW1(nLST).W * ConvL
                Dwall = MyW1(nLST).S * ConvL
                SecantCirclesProperties(Ddiaphr, Dwall, SecArea, SecValue, SecIxx)
                MyW1(nLST).Diaphragm(0).A = Math.Round(SecArea, 1)
                MyW1(nLST).Diaphragm(0).Ixx = Math.Round(SecIxx, 1)
                TXT_Afix.Text = Math.Round(SecArea, 1)
                TXT_Ixx.Text = Math.Round(SecIxx, 1)
            End If
            TXT_Dwall.Text = Math.Round(MyW1(nLST).W, 3)
        Else
            ' A solid element is a rectangle Bf wide and H deep, so Bf = 12 and H = 24 give A =
            ' 288 and Ixx = 12·24³/12 = 13824.
            If MyW1(nLST).Diaphragm(Rtemp).Type = 0 Then 'Solid Element
                MyW1(nLST).Diaphragm(Rtemp).Bf = MyW1(nLST).Diaphragm(Rtemp).Bf
                MyW1(nLST).Diaphragm(Rtemp).Tw = MyW1(nLST).Diaphragm(Rtemp).Bf
                MyW1(nLST).Diaphragm(Rtemp).A = MyW1(nLST).Diaphragm(Rtemp).Bf * MyW1(nLST).Diaphragm(Rtemp).H
                MyW1(nLST).Diaphragm(Rtemp).Ixx = MyW1(nLST).Diaphragm(Rtemp).Bf * MyW1(nLST).Diaphragm(Rtemp).H ^ 3 / 12
                TXT_Afix.Text = MyW1(nLST).Diaphragm(Rtemp).A
                TXT_Ixx.Text = MyW1(nLST).Diaphragm(Rtemp).Ixx
                MyW1(nLST).W = Math.Round(MyW1(nLST).Diaphragm(Rtemp).H * P3.GeneralInfo.ConvDX, 3)
                TXT_Dwall.Text = MyW1(nLST).W
            End If
            If (MyW1(nLST).Diaphragm(Rtemp).Type = 1) Or (MyW1(nLST).Diaphragm(Rtemp).Type = 2) Then
                ' The flange thickness must not exceed the depth; for example H = 1 and Tf = 1.2
                ' reset Tf to 0.9, rounded to RoundDX digits.
                If MyW1(nLST).Diaphragm(Rtemp).H < MyW1(nLST).Diaphragm(Rtemp).Tf Then
                    MyW1(nLST).Diaphragm(Rtemp).Tf = Math.Round(0.9 * MyW1(nLST).Diaphragm(Rtemp).H, P3.GeneralInfo.RoundDX)
                    TXT_tf.Text = MyW1(nLST).Diaphragm(Rtemp).Tf
                End If
                MyW1(nLST).W = Math.Round(MyW1(nLST).Diaphragm(Rtemp).H * P3.GeneralInfo.ConvDX, 3)
                ' Here the section update receives the converted W and the current spacing S, not
                ' H and Bf as in the width handlers.
                MyW1(nLST).Diaphragm(0).Update_Section_PropertiesWall(MyW1(nLST).W, MyW1(nLST).S, True, P3.GeneralInfo)
                TXT_Dwall.Text = MyW1(nLST).W
                TXT_Afix.Text = MyW1(nLST).Diaphragm(Rtemp).A
                TXT_Ixx.Text = MyW1(nLST).Diaphragm(Rtemp).Ixx
            End If
            TXT_tf.Text = MyW1(nLST).Diaphragm(Rtemp).Tf
        End If
        ' Runs after every branch, so it always sees the final properties of diaphragm 0.
        MOD_DesignSections.PassMultipleDiaphragmProperties(MyW1(nLST))
        If CHK_AutoDimension.Checked Then
            AutoDimensionWall(MyW1(nLST).WallType, MyW1(nLST), AskAutoDimensionSpacingB)
        End If

        ' The secondary pile is set only after auto-dimensioning, so it takes the settled section
        ' sizes.
        If MyW1(nLST).WallType = 2 Then    'Pile configuration, create secondary pile
            SetSecondaryPileSection(MyW1(nLST), P3.GeneralInfo)
        End If

        Me.Invalidate()
    End Sub

    Private Sub TXT_D_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_D.Validating
        Try
            MOD_DesignSections.ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub BTN_RecalcIXx(sender As Object, e As EventArgs) Handles BTN_Recalc_Conc_Ixx.Click
        RecalcConcIxx(P3)
    End Sub
    ''' <summary>
    ''' Rebuilds Ixx of every diaphragm as an effective cracked stiffness divided by the concrete
    ''' modulus; needs an item selected in LST, since it indexes MyW1 by LST.SelectedIndex rather
    ''' than nLST.
    ''' </summary>
    Private Sub RecalcConcIxx(ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim rtemp As Integer
        rtemp = LST.SelectedIndex
        Dim Ec As Double
        Dim E As Double
        Ec = P3.Concrete(MyW1(rtemp).ConcMatIndex).E
        ' ConcreteEffectI is a percentage, so a value of 70 gives the factor 0.7 passed to getEI.
        E = MyW1(rtemp).ConcreteEffectI / 100
        Dim AddSteelReinforcementB As Boolean
        AddSteelReinforcementB = CHK_AddReinforcementEI.Checked
        For i As Integer = 0 To MyW1(rtemp).Diaphragm.GetUpperBound(0)
            ' A new detailed section is built for each diaphragm, so no result carries over from
            ' one element to the next.
            Dim DetailSectionTemp As New MOD_ConcreteDetailSection.ConcreteDetailedSection
            MyW1(rtemp).Diaphragm(i).Fcd = P3.Concrete(MyW1(rtemp).ConcMatIndex).Fc
            ' The rebar strength comes from diaphragm 0's rebar material for every diaphragm.
            MyW1(rtemp).Diaphragm(i).Fyd = P3.RebarSteel(MyW1(rtemp).Diaphragm(0).RebarMatIndex).Fb
            DetailSectionTemp.SetFromConcreteSection(MyW1(rtemp).Diaphragm(i), 0.0#, True, True, False, 0, False, 2, P3.Concrete, P3.RebarSteel, P3.GeneralInfo)
            ' Dividing EI by Ec gives an equivalent Ixx; for example EI 3.5e9 with Ec 3.5e6 gives
            ' 1000, then rounded to RoundIX digits.
            MyW1(rtemp).Diaphragm(i).Ixx = DetailSectionTemp.getEI(P3, 0, E, AddSteelReinforcementB) / Ec
            MyW1(rtemp).Diaphragm(i).Ixx = Math.Round(MyW1(rtemp).Diaphragm(i).Ixx, P3.GeneralInfo.RoundIX)
        Next
        TXT_Ixx.Text = MyW1(rtemp).Diaphragm(0).Ixx
    End Sub
    ''' <summary>
    ''' Overrides Ixx of diaphragm 0 only, with nothing derived from it; a later change to depth,
    ''' flange or web recomputes Ixx and replaces this value.
    ''' </summary>
    Private Sub TXT_Ixx_Validated(sender As Object, e As EventArgs) Handles TXT_Ixx.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Stemp As String
        Dim Rtemp As Integer
        Stemp = sender.text
        Rtemp = 0
        MyW1(nLST).Diaphragm(Rtemp).Ixx = sender.Text

        Me.Invalidate()
    End Sub
    Private Sub TXT_Ixx_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Ixx.Validating
        Try
            MOD_DesignSections.ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

End Class
End Namespace
