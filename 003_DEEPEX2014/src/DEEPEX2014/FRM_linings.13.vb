' Lining inputs on this form are handled in pairs: a Validating handler rejects bad text, sets
' e.Cancel to keep focus in the control and shows the message through ErrorProvider1, and a
' Validated handler clears that message, writes the value into the current wall MyW1(nLST) and
' repaints. WinForms raises Validated only when Validating was not cancelled, so the Validated
' handlers convert text to numbers directly. They also keep spacing rules on the shared wall:
' Swater stays at or below Sact, and Sact and Spass are held to the wall spacing S. Rebar edits go
' to section Diaphragm(0) and its first top or bottom bar set.
Imports System.ComponentModel
Imports DEEPEX2014.MOD_Walls

Namespace DEEPEX2014
Partial Public Class FRM_linings
    Inherits Form

    ''' <summary>
    ''' Any exception from ValidatePositiveNumber cancels leaving the bottom-bar count box, and its
    ''' message is shown beside the control.
    ''' </summary>
    Private Sub TXT_NRbot_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_NRbot.Validating

        Try
            MOD_DesignSections.ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            ' Cancelling keeps focus here, so no Validated handler runs for this control until the
            ' text passes.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Int truncates the typed count, so "3.7" is stored as 3 bars. The steel area is the count
    ''' times the single-bar area R.Ast, rounded to 3 places: 4 bars of 0.31 give 1.24. If computing
    ''' the area fails, the error is swallowed, and N stays stored while Ast and TXT_AsTop keep
    ''' their old values.
    ''' </summary>
    Private Sub TXT_NRTop_Validated(sender As Object, e As System.EventArgs) Handles TXT_NRtop.Validated

        ' Clearing with an empty string removes any message left by an earlier failed validation.
        ErrorProvider1.SetError(sender, "")

        Dim d3 As String = sender.text
        Dim diaph As Integer

        ' Only the first diaphragm section is edited, and within it only the first top bar set
        ' RStop(0).
        diaph = 0

        MyW1(nLST).Diaphragm(diaph).RStop(0).N = Int(sender.Text)
        Try
            MyW1(nLST).Diaphragm(diaph).RStop(0).Ast = Math.Round(MyW1(nLST).Diaphragm(diaph).RStop(0).N * MyW1(nLST).Diaphragm(diaph).RStop(0).R.Ast, 3)
            TXT_AsTop.Text = MyW1(nLST).Diaphragm(diaph).RStop(0).Ast
        Catch

        End Try

        ' Invalidate makes the form repaint, so its drawing reflects the new value.
        Me.Invalidate()

    End Sub

    Private Sub TXT_NRTop_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_NRtop.Validating

        Try
            MOD_DesignSections.ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
            Exit Sub
        End Try

        Exit Sub

    End Sub

    ''' <summary>
    ''' The typed designation is looked up in MOD_Concrete.Rebars, and the area is recomputed from
    ''' the existing bar count. It is rounded to GeneralInfo.RoundA digits. Any failure in the
    ''' lookup or arithmetic is swallowed and leaves TXT_AsBot unchanged.
    ''' </summary>
    Private Sub CBX_RBot_Validated(sender As Object, e As System.EventArgs) Handles CBX_Rbot.Validated

        ErrorProvider1.SetError(sender, "")

        Dim diaph As Integer
        Dim d3 As String = sender.text

        diaph = 0

        Try
            MyW1(nLST).Diaphragm(diaph).RSbot(0).R = MOD_Concrete.RebarFrom(MOD_Concrete.Rebars, d3)
            MyW1(nLST).Diaphragm(diaph).RSbot(0).Ast = Math.Round(MyW1(nLST).Diaphragm(diaph).RSbot(0).N * MyW1(nLST).Diaphragm(diaph).RSbot(0).R.Ast, MOD_3D_Project.Project3D.GeneralInfo.RoundA)
            TXT_AsBot.Text = MyW1(nLST).Diaphragm(diaph).RSbot(0).Ast
        Catch

        End Try

        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Text typed into the combo must match one of its items. The comparison ignores case
    ''' (CompareMethod.Text), so "#5" and "#5 " differ but "n5" matches "N5". A mismatch is thrown
    ''' as a two-line message, which the Catch turns into a cancel and an error icon.
    ''' </summary>
    Private Sub CBX_Rbot_Validating(sender As Object, e As CancelEventArgs) Handles CBX_Rbot.Validating
        ' http://asp.net-informations.com/error-provider/vb/total-solution

        Try
            Dim Z_Rebar As String = sender.Text
            Dim AM As Integer = CBX_Rbot.Items.Count - 1
            Dim I As Integer
            Dim Found As Boolean = False
            ' 0 + +AM is just AM. With an empty item list AM is -1, the loop never runs, and every
            ' text is rejected.
            For I = 0 To 0 + +AM
                If StrComp(Z_Rebar, CBX_Rbot.Items(I), CompareMethod.Text) = 0 Then
                    Found = True
                    Exit For
                End If
            Next

            If Not Found Then
                Z_Rebar = "Rebar Designation is not available." & vbCrLf
                Z_Rebar = Z_Rebar & "Enter Appropriate Rebar Designation."
                Throw New Exception(Z_Rebar)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
            Exit Sub
        End Try

        Exit Sub
    End Sub

    ''' <summary>
    ''' The designation is applied only when SelectedIndex is not negative. N is re-read from
    ''' TXT_NRtop, so the area uses the count currently in that box. There is no Try here, so a
    ''' failed lookup or conversion is not swallowed.
    ''' </summary>
    Private Sub CBX_RTop_Validated(sender As Object, e As System.EventArgs) Handles CBX_Rtop.Validated

        ErrorProvider1.SetError(sender, "")

        Dim diaph As Integer
        Dim d2 As Integer = CBX_Rtop.SelectedIndex
        Dim d3 As String = sender.Text

        diaph = 0

        If d2 >= 0 Then
            MyW1(nLST).Diaphragm(diaph).RStop(0).R = MOD_Concrete.RebarFrom(MOD_Concrete.Rebars, d3)
            MyW1(nLST).Diaphragm(diaph).RStop(0).N = Int(TXT_NRtop.Text)
            MyW1(nLST).Diaphragm(diaph).RStop(0).Ast = Math.Round(MyW1(nLST).Diaphragm(diaph).RStop(0).R.Ast * MyW1(nLST).Diaphragm(diaph).RStop(0).N, MOD_3D_Project.Project3D.GeneralInfo.RoundA)
            TXT_AsTop.Text = MyW1(nLST).Diaphragm(diaph).RStop(0).Ast
        End If
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' This uses the same case-insensitive item check as the bottom combo, and each item is
    ''' converted to a String before comparing.
    ''' </summary>
    Private Sub CBX_RTop_Validating(sender As Object, e As CancelEventArgs) Handles CBX_Rtop.Validating

        Try

            Dim Z_Rebar As String = sender.Text

            Dim AM As Integer = CBX_Rtop.Items.Count - 1
            Dim I As Integer
            Dim Found As Boolean
            Found = False

            For I = 0 To 0 + AM
                Dim AZ As String = CBX_Rtop.Items(I)
                If StrComp(Z_Rebar, AZ, CompareMethod.Text) = 0 Then
                    Found = True
                    Exit For
                End If
            Next

            If Not Found Then
                Z_Rebar = "Rebar Designation is not available." & vbCrLf
                Z_Rebar = Z_Rebar & "Enter Appropriate Rebar Designation."
                Throw New Exception(Z_Rebar)
                Exit Sub
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
            Exit Sub
        End Try
        Exit Sub

    End Sub

    ''' <summary>
    ''' After storing Sact, water spacing is capped at it. With Swater 6 and a new Sact of 4, both
    ''' the wall and TXT_Swater end up with 4.
    ''' </summary>
    Private Sub TXT_Sact_Validated(sender As Object, e As System.EventArgs) Handles TXT_Sact.Validated

        ErrorProvider1.SetError(sender, "")

        Dim d2 As String = sender.Text

        MyW1(nLST).Sact = sender.Text
        MyW1(nLST).Swater = Math.Min(MyW1(nLST).Swater, MyW1(nLST).Sact)
        TXT_Swater.Text = MyW1(nLST).Swater
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Active spacing may not exceed the wall spacing typed in TXT_Swall. A larger value produces a
    ''' message box and also cancels validation with the same text.
    ''' </summary>
    Private Sub TXT_Sact_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Sact.Validating

        Dim myuc As String
        Dim LocSact As Double
        Dim LocS As Double
        Try

            MOD_DesignSections.ValidatePositiveNumber(sender.text)

            LocSact = sender.Text
            LocS = TXT_Swall.Text
            If LocSact > LocS Then
                myuc = "The maximum active spacing below subgrade must be <= " & LocS & " " & myuc
                MsgBox(myuc, , "DEEP Warning:")
                Throw New Exception(myuc)
                Exit Sub
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
            Exit Sub
        End Try

        Exit Sub

    End Sub

    ''' <summary>
    ''' The value is stored as typed; the limit against TXT_Swall is enforced only in the Validating
    ''' handler.
    ''' </summary>
    Private Sub TXT_Spas_Validated(sender As Object, e As System.EventArgs) Handles TXT_Spas.Validated

        ErrorProvider1.SetError(sender, "")

        Dim d3 As String = sender.text

        MyW1(nLST).Spass = sender.Text

        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Passive spacing is checked against the TXT_Swall text in the same way as active spacing.
    ''' </summary>
    Private Sub TXT_Spas_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Spas.Validating

        Dim myuc As String
        Dim LocSpass As Double
        Dim LocS As Double
        Try

            MOD_DesignSections.ValidatePositiveNumber(sender.text)

            LocSpass = sender.Text
            LocS = TXT_Swall.Text
            If LocSpass > LocS Then
                myuc = "The maximum passive spacing below subgrade must be <= " & LocS & " " & myuc
                MsgBox(myuc, , "DEEP Warning:")
                Throw New Exception(myuc)
                Exit Sub
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' The typed water spacing is clipped to the stored Sact, and the box is rewritten. Entering 9
    ''' with Sact 5 leaves 5 both in the box and on the wall.
    ''' </summary>
    Private Sub TXT_Swater_Validated(sender As Object, e As System.EventArgs) Handles TXT_Swater.Validated

        ErrorProvider1.SetError(sender, "")

        Dim d2 As String = sender.Text

        MyW1(nLST).Swater = sender.Text
        MyW1(nLST).Swater = Math.Min(MyW1(nLST).Swater, MyW1(nLST).Sact)
        TXT_Swater.Text = MyW1(nLST).Swater
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' The limit here is the text in TXT_Sact, not the stored Sact value.
    ''' </summary>
    Private Sub TXT_Swater_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Swater.Validating

        Dim myuc As String
        Dim LocSwater As Double
        Dim LocS As Double
        Try

            MOD_DesignSections.ValidatePositiveNumber(sender.text)

            LocSwater = sender.Text
            LocS = TXT_Sact.Text
            If LocSwater > LocS Then
                myuc = "The maximum active spacing below subgrade must be <= Sactive= " & LocS & " " & myuc
                MsgBox(myuc, , "DEEP Warning:")
                Throw New Exception(myuc)
                Exit Sub
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' When the wall spacing S changes, geometry is recomputed according to the selected wall type,
    ''' and the dependent spacings are carried along. The old spacings are captured first so the
    ''' handler can tell whether Sact or Spass were equal to the old S, and should therefore follow
    ''' the new one.
    ''' </summary>
    Private Sub TXT_Swall_Validated(sender As Object, e As System.EventArgs) Handles TXT_Swall.Validated

        ErrorProvider1.SetError(sender, "")

        Dim d2 As String = sender.text
        Dim NewSwall As Double
        Dim NewBf As Double
        Dim SoldSwall As Double
        Dim SoldSActive As Double
        Dim SoldSPassive As Double
        Dim SoldSwater As Double
        Dim I As Integer
        Dim EqualActive As Boolean = False
        Dim EqualPassive As Boolean = False

        NewSwall = sender.Text

        SoldSwall = MyW1(nLST).S 'The space that is about to get modified. 
        SoldSActive = MyW1(nLST).Sact
        SoldSPassive = MyW1(nLST).Spass
        SoldSwater = MyW1(nLST).Swater

        If SoldSActive = SoldSwall Then EqualActive = True
        If SoldSPassive = SoldSwall Then EqualPassive = True

        ' An unchanged spacing only triggers a repaint; no dependent values are touched.
        If NewSwall = MyW1(nLST).S Then
            Me.Invalidate()
            Exit Sub
        End If

        MyW1(nLST).S = NewSwall

        ' Lengths are scaled by 12 by default. When UnitSystem is 2 or more, ConvLD from the
        ' project settings is used instead.
        Dim emul As Double = 12
        If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem >= 2 Then emul = MOD_3D_Project.Project3D.GeneralInfo.ConvLD

        ' For a secant pile using both plain concrete and reinforcement, the area and Ixx of the
        ' overlapping circles are recomputed. These use the scaled diameter W and spacing S,
        ' rounded to 1 place.
        If RB_SecantPile.Checked Then
            If MyW1(nLST).UsePlainConcrete And MyW1(nLST).UseReinforcement Then
                Dim LV_NewDiameter, LV_NewSpace As Double
                LV_NewDiameter = MyW1(nLST).W * emul
                LV_NewSpace = MyW1(nLST).S * emul

                Dim Atot, Ixx, Iyy, D As Double
                Mod_Math.SecantCirclesProperties(LV_NewDiameter, LV_NewSpace, Atot, Iyy, Ixx)
                MyW1(nLST).Diaphragm(0).A = Math.Round(Atot, 1)
                MyW1(nLST).Diaphragm(0).Ixx = Math.Round(Ixx, 1)

                TXT_D.Text = Math.Round(LV_NewDiameter, 2)
                TXT_Afix.Text = Math.Round(Atot, 1)
                TXT_Ixx.Text = Math.Round(Ixx, 1)
            End If
        End If


        ' Spacings that matched the old S follow the new one. Example: old S 8, Sact 8, Swater 7,
        ' Spass 6, new S 10 gives Sact 10 and Swater 10, while Spass stays 6.
        If RB_SecantPile.Checked Or RB_SheetPile.Checked Or RB_DiaphragmWall.Checked Or RB_SPTCWall.Checked Then

            If EqualActive Then
                MyW1(nLST).Sact = MyW1(nLST).S
                MyW1(nLST).Swater = MyW1(nLST).Sact
            Else
                If SoldSwall = MyW1(nLST).S Then
                    MyW1(nLST).Sact = MyW1(nLST).S
                Else
                    ' Otherwise active spacing is capped, and water spacing with it. With Sact 5, a
                    ' new S of 4 gives 4, while a new S of 10 keeps 5.
                    MyW1(nLST).Sact = Math.Min(MyW1(nLST).S, MyW1(nLST).Sact)
                    MyW1(nLST).Swater = Math.Min(MyW1(nLST).Swater, MyW1(nLST).Sact)
                End If
            End If

            If EqualPassive Then
                MyW1(nLST).Spass = MyW1(nLST).S
            Else
                If SoldSwall = MyW1(nLST).Spass Then
                    MyW1(nLST).Spass = MyW1(nLST).S
                Else
                    ' Passive spacing follows the same cap.
                    MyW1(nLST).Spass = Math.Min(MyW1(nLST).S, MyW1(nLST).Spass)
                End If
            End If
        End If

        ' For soldier and tangent piles the spacings are only capped, never raised. With Spass 6
        ' and a new S of 4, Spass becomes 4.
        If RB_SoldierPile.Checked Or RB_TangentPile.Checked Then
            'If the Swall gets below Sact, then Sact = Swall 
            'If the Swall gets below Spass, then Spass = Swall 

            MyW1(nLST).Spass = Math.Min(MyW1(nLST).Spass, MyW1(nLST).S)
            MyW1(nLST).Sact = Math.Min(MyW1(nLST).Sact, MyW1(nLST).S)

        End If

        If RB_DiaphragmWall.Checked Then

            '1. We need to check if Bf is modified 
            NewBf = MyW1(nLST).S * emul

            ' Flange width is S scaled to section units: S 2.5 with emul 12 gives Bf 30. For
            ' sections whose Type is not 0, the web Tw is limited to 90% of Bf, so at most 27.
            ' Each changed section has its properties recomputed.
            For I = 0 To MyW1(nLST).Diaphragm.GetUpperBound(0)

                ' The unrounded NewBf is compared to the stored, rounded Bf, so a section can be
                ' updated again even when the rounded width is the same.
                If Not (MyW1(nLST).Diaphragm(I).Bf = NewBf) Then

                    MyW1(nLST).Diaphragm(I).Bf = Math.Round(NewBf, MOD_3D_Project.Project3D.GeneralInfo.RoundDX)
                    If Not MyW1(nLST).Diaphragm(I).Type = 0 Then
                        MyW1(nLST).Diaphragm(I).Tw = Math.Min(0.9 * MyW1(nLST).Diaphragm(I).Bf, MyW1(nLST).Diaphragm(I).Tw)
                    Else
                        ' Keeps Bw = Bf for TSections
                        MyW1(nLST).Diaphragm(I).Tw = MyW1(nLST).Diaphragm(I).Bf
                    End If
                    MyW1(nLST).Diaphragm(I).Update_Section_PropertiesWall(MyW1(nLST).W, MyW1(nLST).S, True, MOD_3D_Project.Project3D.GeneralInfo)

                    ' The textboxes always show section 0, even while later sections are being
                    ' updated.
                    TXT_Bf.Text = MyW1(nLST).Diaphragm(0).Bf
                    TXT_Bw.Text = MyW1(nLST).Diaphragm(0).Tw
                    TXT_Afix.Text = MyW1(nLST).Diaphragm(0).A
                    TXT_Ixx.Text = MyW1(nLST).Diaphragm(0).Ixx
                End If
            Next
        End If
        ' The spacing boxes are refreshed from the wall, because the branches above may have
        ' changed Sact, Spass or Swater.
        TXT_Sact.Text = MyW1(nLST).Sact
        TXT_Spas.Text = MyW1(nLST).Spass
        TXT_Swater.Text = MyW1(nLST).Swater

        ' For custom beams, each beam's thickness is reset so that a rectangle of width S has the
        ' same I: t = (12·I·ConvDX^4 / S)^(1/3). With I 1000, ConvDX 1 and S 8 this gives the cube
        ' root of 1500, about 11.447. Any error is swallowed before the form is refreshed from the
        ' wall.
        If RB_Custom.Checked Then
            'we modify the planar angles based on the U values if previously existed.
            Try

                Dim LV_tamid As Double
                Dim SD As Integer = MyW1(nLST).UserBeams.GetUpperBound(0)


                For I = 0 To SD
                    LV_tamid = (12 * MyW1(nLST).UserBeams(I).I * MOD_3D_Project.Project3D.GeneralInfo.ConvDX ^ 4 / MyW1(nLST).S) ^ 0.3333333333333333
                    MyW1(nLST).UserBeams(I).t = Math.Round(LV_tamid, 3)
                Next

            Catch ex As Exception

            End Try
            UpdateMyWallForm(MyW1(nLST), MOD_3D_Project.Project3D)
        End If

        Me.Invalidate()

        Exit Sub

    End Sub

    ''' <summary>
    ''' Only the positive-number check and the two conversions to Double can cancel here. Any
    ''' exception they raise goes to the same Catch.
    ''' </summary>
    Private Sub TXT_Swall_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Swall.Validating

        Dim NewSwall As Double
        Dim SoldSwall As Double
        Dim SoldSActive As Double
        Dim SoldSPassive As Double
        Try

            MOD_DesignSections.ValidatePositiveNumber(sender.text)

            NewSwall = sender.Text
            SoldSwall = TXT_Swall.Text 'The space that is about to get modified. 
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' The horizontal spacing is stored on section 0 as typed; its check is the shared Validating
    ''' handler below.
    ''' </summary>
    Private Sub TXT_RVsH_Validated(sender As Object, e As System.EventArgs) Handles TXT_RV_sH.Validated
        ' Here comes the code for the horizontal part. 
        ErrorProvider1.SetError(sender, "")
        Dim d2 As String = sender.text
        Dim diaph As Integer
        diaph = 0
        MyW1(nLST).Diaphragm(diaph).Sh = sender.Text
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' The vertical spacing is stored on section 0 in the same way.
    ''' </summary>
    Private Sub TXT_RVsV_Validated(sender As Object, e As System.EventArgs) Handles TXT_RV_sV.Validated
        ErrorProvider1.SetError(sender, "")
        Dim d2 As String = sender.text
        Dim diaph As Integer
        diaph = 0
        MyW1(nLST).Diaphragm(diaph).Sv = sender.Text
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' One handler validates both the horizontal and vertical spacing boxes, because it is wired to
    ''' both Validating events.
    ''' </summary>
    Private Sub TXT_RVsH_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RV_sV.Validating, TXT_RV_sH.Validating
        Try
            MOD_DesignSections.ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' The bar diameter is derived from the stored area using A = πD²/4, so D = sqrt(4A/π). An area
    ''' of 0.785398 gives a diameter of about 1.0.
    ''' </summary>
    Private Sub TXT_RV_As_Validated(sender As Object, e As System.EventArgs) Handles TXT_RV_As.Validated
        ErrorProvider1.SetError(sender, "")
        Dim D2 As String = sender.text
        Dim Db As Double

        MyW1(nLST).Diaphragm(0).Rv.Ast = sender.Text
        '  Now compute the diameter. 
        Db = Math.Sqrt(4 * MyW1(nLST).Diaphragm(0).Rv.Ast / Math.PI)
        MyW1(nLST).Diaphragm(0).Rv.D = Db
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' ValidateNumber receives the control itself rather than its text. Afterwards only negative
    ''' values are rejected, so zero passes.
    ''' </summary>
    Private Sub TXT_RV_As_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RV_As.Validating
        Try

            MOD_DesignSections.ValidateNumber(sender)

            Dim a As Double = sender.Text
            Dim LocalAs As Double = 0.0

            If a < 0 Then
                Dim myuc As String = "Vertical shear reinforcement spacing must be greater than 0."
                MsgBox(myuc, , "DEEP Warning:")
                Throw New Exception(myuc)
                Exit Sub
            End If


        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
            Exit Sub
        End Try


    End Sub

    ''' <summary>
    ''' The thread reduction value is stored on the wall by implicit conversion of the text, and the
    ''' form is repainted.
    ''' </summary>
    Private Sub TXT_ThreadRed_Validated(sender As Object, e As System.EventArgs) Handles TXT_ThreadReduce.Validated
        ErrorProvider1.SetError(sender, "")

        Dim d2 As String = sender.text
        Dim diaph As Integer = 0

        MyW1(nLST).ThreadReduce = sender.Text
        Me.Invalidate()
    End Sub


End Class
End Namespace
