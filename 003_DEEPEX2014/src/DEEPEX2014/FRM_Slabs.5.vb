' Event handlers on the slab form that validate user edits and apply them to the slab selected in
' LST_Slabs, whose records are held in MySL1. Each text box follows the Windows Forms order: its
' Validating handler checks the text, and on failure cancels and shows the message through
' ErrorProvider1. Only after a value is accepted does its Validated handler clear the error and,
' for the slab-bound boxes, write the value into the slab record, usually followed by
' Calc_SlabCapacities with its errors swallowed. The TXT_RED_* handlers check spacing and
' thickness entries against limits that depend on the unit system of design section nSectionCur,
' rejecting some values and offering to replace others through Yes/No boxes. Combo box handlers
' swap the chosen rebar and recompute the layer's Ast before recalculating.
Imports System.Math
Imports System.ComponentModel
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Public Class FRM_Slabs
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Validated runs only after TXT_Cbot_Validating left e.Cancel False, so the text here has
    ''' already passed ValidatePositiveNumber. The handler clears any earlier error icon, copies the
    ''' value into C of the first bottom entry RSbot(0) of the slab selected in LST_Slabs, and
    ''' recomputes capacities.
    ''' </summary>
    Private Sub TXT_CBot_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Cbot.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Str As String = sender.text
        Dim nIndex As Integer = Me.LST_Slabs.SelectedIndex
        ' The text is converted implicitly to the type of C, and only index 0 of RSbot is edited
        ' from this box.
        MySL1(nIndex).RSbot(0).C = sender.Text
        Try
        Catch ex As Exception

        End Try
        ' Calc_SlabCapacities receives both the slab and its list index. Any exception it raises
        ' is swallowed, so a failed recalculation never blocks leaving the text box, and the new
        ' value stays stored.
        Try
            Call Calc_SlabCapacities(MySL1(nIndex), nIndex)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shared by TXT_Sbot and TXT_Cbot. A non-positive or non-numeric entry makes
    ''' ValidatePositiveNumber throw, and the catch cancels validation and shows the exception
    ''' message beside the control, which keeps the Validated handler from running.
    ''' </summary>
    Private Sub TXT_Cbot_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Sbot.Validating, TXT_Cbot.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Top counterpart of TXT_CBot_Validated: it writes the accepted value into C of RStop(0) and
    ''' recomputes the selected slab's capacities, ignoring recalculation errors.
    ''' </summary>
    Private Sub TXT_CTop_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Ctop.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Str As String = sender.text
        Dim nIndex As Integer = Me.LST_Slabs.SelectedIndex
        MySL1(nIndex).RStop(0).C = sender.Text
        Try
            Call Calc_SlabCapacities(MySL1(nIndex), nIndex)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Applies the same positive-number rule to TXT_Stop and TXT_Ctop. Cancelling here normally
    ''' keeps the focus in the box until a valid value is typed.
    ''' </summary>
    Private Sub TXT_CTop_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Stop.Validating, TXT_Ctop.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the new Bf. For FreeForm slabs it also rebuilds A, Ixx and W as for a solid rectangle
    ''' Bf by H and refreshes their text boxes, then recomputes capacities.
    ''' </summary>
    Private Sub TXT_Bf_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Bf.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Str As String = sender.text
        Dim nIndex As Integer = Me.LST_Slabs.SelectedIndex
        MySL1(nIndex).Bf = sender.Text
        If MySL1(nIndex).Type = SectionType.FreeForm Then
            MySL1(nIndex).Tw = MySL1(nIndex).Bf
            MySL1(nIndex).Tf = MySL1(nIndex).H
            MySL1(nIndex).Tw = 0
            ' Uses the rectangle formulas Bf*H and Bf*H^3/12, each rounded to 2 decimals. For
            ' example, Bf = 100 and H = 20 give A = 2000 and Ixx = 100 × 8000 / 12 = 66666.67.
            MySL1(nIndex).A = Round(MySL1(nIndex).Bf * MySL1(nIndex).H, 2)
            MySL1(nIndex).Ixx = Round(MySL1(nIndex).Bf * MySL1(nIndex).H ^ 3 / 12, 2)

            TXT_Afix.Text = MySL1(nIndex).A
            TXT_Ixx.Text = MySL1(nIndex).Ixx
            ' W is A scaled by the square of Project3D.GeneralInfo.ConvDX and by g of the concrete
            ' material at ConcMatIndex. It is rounded to 3 decimals before it is displayed.
            MySL1(nIndex).W = MySL1(nIndex).A * Project3D.GeneralInfo.ConvDX ^ 2 * Project3D.Concrete(MySL1(nIndex).ConcMatIndex).g

            MySL1(nIndex).W = Round(MySL1(nIndex).W, 3)
            TXT_Wload.Text = MySL1(nIndex).W

            ' In spacing mode, Ast of each layer is Bf divided by that layer's Space, so a new
            ' width changes both layers. For example, Bf = 100 and Space = 20 give Ast = 5. Errors
            ' here are swallowed, so the width and the section values above still stand.
            If CHK_UseSpacing.Checked Then
                Try
                    MySL1(nIndex).RStop(0).Ast = Round(MySL1(nIndex).Bf / MySL1(nIndex).RStop(0).Space, 5)
                    MySL1(nIndex).RSbot(0).Ast = Round(MySL1(nIndex).Bf / MySL1(nIndex).RSbot(0).Space, 5)
                    TXT_AsTop.Text = MySL1(nIndex).RStop(0).Ast
                    TXT_AsBot.Text = MySL1(nIndex).RSbot(0).Ast
                Catch ex As Exception

                End Try
            End If
        End If
        ' This runs for every section type, so a slab that is not FreeForm only gets Bf changed
        ' before recalculation.
        Try
            Call Calc_SlabCapacities(MySL1(nIndex), nIndex)
        Catch ex As Exception
        End Try


    End Sub

    Private Sub TXT_Bf_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Bf.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the error icon only. The accepted spacing remains in the text box and is not written
    ''' to any slab here.
    ''' </summary>
    Private Sub TXT_RED_Smax_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_RED_Smax.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Str As String = sender.text

    End Sub

    ''' <summary>
    ''' Checks the maximum spacing in three steps: it must be a positive number, it must not be
    ''' below the current TXT_RED_Smin value, and it is then compared with a typical range chosen by
    ''' the unit system of design section nSectionCur. Only the first two steps reject the entry;
    ''' the range check just offers to replace the text.
    ''' </summary>
    Private Sub TXT_RED_Smax_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_RED_Smax.Validating
        Dim Myval2, Myval1 As Double
        Dim MyMsg, Units As String
        Dim MyHighlimit, MyLowerLimit As Double
        Units = ""
        Try
            ValidatePositiveNumber(sender)
            Myval1 = sender.text
            Myval2 = TXT_RED_Smin.Text
            ' On this rejection path the message is shown in a box and then thrown, so the catch
            ' cancels validation and shows the same text on the error icon.
            If Myval1 < Myval2 Then
                MyMsg = "Maximum tieback length must be greater than minimum length"
                Beep()
                MsgBox(MyMsg, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Throw New System.Exception(MyMsg)
            End If

            'the minimum rebar spacing 
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = MOD_3D_Project.enumUnitSystem.English Then
                MyHighlimit = 12
                MyLowerLimit = 4
                Units = "inches"
            End If
            ' Any unit system at or after Metric in the enum uses the centimetre limits.
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= MOD_3D_Project.enumUnitSystem.Metric Then
                MyHighlimit = 30
                MyLowerLimit = 1.5
                Units = "cm"
            End If


            Dim nDum As Integer
            ' An out-of-range value is kept as typed unless the user answers Yes, in which case
            ' the text is replaced by the limit before Validated runs. For example, 40 in metric
            ' offers 30. Myval1 keeps the typed value, but the high and low checks cannot both
            ' fire because the high limit exceeds the low one.
            If Myval1 > MyHighlimit Then
                MyMsg = "Typical rebar spacing is smaller than " & MyHighlimit & " " & Units & vbCrLf
                MyMsg = MyMsg & "Do you want to use " & MyHighlimit & " " & Units & "?"
                nDum = MsgBox(MyMsg, vbYesNo, MyProgName & ": Non typical value")
                If nDum = vbYes Then
                    sender.text = MyHighlimit
                End If
            End If
            If Myval1 < MyLowerLimit Then
                MyMsg = "Typical rebar spacing is greater than " & MyLowerLimit & " " & Units & vbCrLf
                MyMsg = MyMsg & "Do you want to use " & MyLowerLimit & " " & Units & "?"
                nDum = MsgBox(MyMsg, vbYesNo, MyProgName & ": Non typical value")
                If nDum = vbYes Then
                    sender.text = MyLowerLimit
                End If
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_RED_Smin_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_RED_Smin.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Str As String = sender.text

    End Sub

    ''' <summary>
    ''' Mirrors the maximum-spacing check. It rejects a minimum above TXT_RED_Smax, then applies the
    ''' same typical ranges, 4–12 inches or 1.5–30 cm, as offers rather than errors.
    ''' </summary>
    Private Sub TXT_RED_Smin_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_RED_Smin.Validating
        Dim Myval2, Myval1 As Double
        Dim MyMsg, Units As String
        Dim MyHighlimit, MyLowerLimit As Double
        Units = ""
        Try
            ValidatePositiveNumber(sender)
            Myval1 = sender.text
            Myval2 = TXT_RED_Smax.Text
            If Myval1 > Myval2 Then
                MyMsg = "Minimum rebar spacing must be smaller than maximum spacing"
                Beep()
                MsgBox(MyMsg, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Throw New System.Exception(MyMsg)
            End If

            'the minimum rebar spacing 
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = MOD_3D_Project.enumUnitSystem.English Then
                MyHighlimit = 12
                MyLowerLimit = 4
                Units = "inches"
            End If
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= MOD_3D_Project.enumUnitSystem.Metric Then
                MyHighlimit = 30
                MyLowerLimit = 1.5
                Units = "cm"
            End If


            Dim nDum As Integer
            If Myval1 > MyHighlimit Then
                MyMsg = "Typical rebar spacing is smaller than " & MyHighlimit & " " & Units & vbCrLf
                MyMsg = MyMsg & "Do you want to use " & MyHighlimit & " " & Units & "?"
                nDum = MsgBox(MyMsg, vbYesNo, MyProgName & ": Non typical value")
                If nDum = vbYes Then
                    sender.text = MyHighlimit
                End If
            End If
            If Myval1 < MyLowerLimit Then
                MyMsg = "Typical rebar spacing is greater than " & MyLowerLimit & " " & Units & vbCrLf
                MyMsg = MyMsg & "Do you want to use " & MyLowerLimit & " " & Units & "?"
                nDum = MsgBox(MyMsg, vbYesNo, MyProgName & ": Non typical value")
                If nDum = vbYes Then
                    sender.text = MyLowerLimit
                End If
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_RED_DS_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_RED_DS.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Str As String = sender.text

    End Sub

    ''' <summary>
    ''' The spacing increase may not exceed the gap between the current maximum and minimum
    ''' spacings. For example, Smax = 30 and Smin = 10 give DSmax = 20, so 25 is rejected, while 15
    ''' passes this test and moves on to the recommended-range prompt.
    ''' </summary>
    Private Sub TXT_RED_DS_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_RED_DS.Validating
        'this value has to be positive
        Dim DSmax, Myval As Double
        Dim MyMsg, Units As String
        Dim MyHighlimit, MyLowerLimit As Double
        Units = ""
        Try
            ValidatePositiveNumber(sender)
            Myval = sender.text
            Dim SminMax As Double = TXT_RED_Smax.Text
            Dim SminMin As Double = TXT_RED_Smin.Text
            DSmax = SminMax - SminMin
            If Myval > DSmax Then
                MyMsg = "Maximum rebar spacing increase must be smaller than" & DSmax
                Beep()
                MsgBox(MyMsg, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Throw New System.Exception(MyMsg)
            End If

            ' Recommended increases are 0.5–3 in or 1–10 cm; values outside this range only
            ' trigger the Yes/No offer.
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = MOD_3D_Project.enumUnitSystem.English Then
                MyHighlimit = 3
                MyLowerLimit = 0.5
                Units = "in"
            End If
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= MOD_3D_Project.enumUnitSystem.Metric Then
                MyHighlimit = 10
                MyLowerLimit = 1
                Units = "cm"
            End If


            Dim nDum As Integer
            If Myval > MyHighlimit Then
                MyMsg = "Recommended rebar spacing increases must be smaller than " & MyHighlimit & " " & Units & vbCrLf
                MyMsg = MyMsg & "Do you want to use " & MyHighlimit & " " & Units & "?"
                nDum = MsgBox(MyMsg, vbYesNo, MyProgName & ": Non typical value")
                If nDum = vbYes Then
                    sender.text = MyHighlimit
                End If
            End If
            If Myval < MyLowerLimit Then
                MyMsg = "Recommended rebar spacing increases must be greater than " & MyLowerLimit & " " & Units & vbCrLf
                MyMsg = MyMsg & "Do you want to use " & MyLowerLimit & " " & Units & "?"
                nDum = MsgBox(MyMsg, vbYesNo, MyProgName & ": Non typical value")
                If nDum = vbYes Then
                    sender.text = MyLowerLimit
                End If
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_RED_Dmax_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_RED_Dmax.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Str As String = sender.text

    End Sub

    ''' <summary>
    ''' Only positivity is enforced for the maximum slab thickness. The typical range of 8–72 inches
    ''' or 20–200 cm leads to a Yes/No offer to substitute the nearer limit.
    ''' </summary>
    Private Sub TXT_RED_Dmax_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_RED_Dmax.Validating

        'this value has to be positive
        Dim Myval As Double
        Dim MyMsg, Units As String
        Dim MyHighlimit, MyLowerLimit As Double
        Units = ""
        Try
            ValidatePositiveNumber(sender)
            Myval = sender.text

            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = MOD_3D_Project.enumUnitSystem.English Then
                MyHighlimit = 72
                MyLowerLimit = 8
                Units = "inches"
            End If
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= MOD_3D_Project.enumUnitSystem.Metric Then
                MyHighlimit = 200
                MyLowerLimit = 20
                Units = "cm"
            End If


            Dim nDum As Integer
            If Myval > MyHighlimit Then
                MyMsg = "Typical maximum slab thicnkess is smaller than " & MyHighlimit & " " & Units & vbCrLf
                MyMsg = MyMsg & "Do you want to use " & MyHighlimit & " " & Units & "?"
                nDum = MsgBox(MyMsg, vbYesNo, MyProgName & ": Non typical value")
                If nDum = vbYes Then
                    sender.text = MyHighlimit
                End If
            End If
            If Myval < MyLowerLimit Then
                MyMsg = "Typical slab thickness is greater than " & MyLowerLimit & " " & Units & vbCrLf
                MyMsg = MyMsg & "Do you want to use " & MyLowerLimit & " " & Units & "?"
                nDum = MsgBox(MyMsg, vbYesNo, MyProgName & ": Non typical value")
                If nDum = vbYes Then
                    sender.text = MyLowerLimit
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_RED_DSslab_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_RED_DSslab.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Str As String = sender.text

    End Sub

    ''' <summary>
    ''' Uses two tiers of limits. Hard limits of 0.25–12 in or 0.5–30 cm reject the entry, and
    ''' narrower recommended limits of 0.5–3 in or 1–10 cm only offer a replacement. For example, 5
    ''' in passes the hard check and then prompts to use 3.
    ''' </summary>
    Private Sub TXT_RED_DSslab_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_RED_DSslab.Validating
        'this value has to be positive
        Dim MyHighLimit, MyLowLimit, Myval As Double
        Dim MyMsg As String
        Dim MyHighlimitDS, MyLowerLimitDS As Double
        Dim Units As String = ""
        Try
            ValidatePositiveNumber(sender)
            Myval = sender.Text

            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = MOD_3D_Project.enumUnitSystem.English Then
                MyHighLimit = 12
                MyLowLimit = 0.25
                MyHighlimitDS = 3
                MyLowerLimitDS = 0.5
                Units = "in"
            End If
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= MOD_3D_Project.enumUnitSystem.Metric Then
                MyHighLimit = 30
                MyLowLimit = 0.5
                MyHighlimitDS = 10
                MyLowerLimitDS = 1
                Units = "cm"
            End If
            If Myval > MyHighLimit Then
                MyMsg = "Maximum slab thickness increase must be smaller than " & MyHighLimit
                Beep()
                MsgBox(MyMsg, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Throw New System.Exception(MyMsg)
            End If
            If Myval < MyLowLimit Then
                MyMsg = "Minimum slab thickness spacing increase must be smaller than" & MyLowLimit
                Beep()
                MsgBox(MyMsg, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Throw New System.Exception(MyMsg)
            End If

            Dim nDum As Integer
            If Myval > MyHighlimitDS Then
                MyMsg = "Recommended slab thickness spacing increases must be smaller than " & MyHighlimitDS & " " & Units & vbCrLf
                MyMsg = MyMsg & "Do you want to use " & MyHighlimitDS & " " & Units & "?"
                nDum = MsgBox(MyMsg, vbYesNo, MyProgName & ": Non typical value")
                If nDum = vbYes Then
                    sender.text = MyHighlimitDS
                End If
            End If
            If Myval < MyLowerLimitDS Then
                MyMsg = "Recommended slab thickness increases must be greater than " & MyLowerLimitDS & " " & Units & vbCrLf
                MyMsg = MyMsg & "Do you want to use " & MyLowerLimitDS & " " & Units & "?"
                nDum = MsgBox(MyMsg, vbYesNo, MyProgName & ": Non typical value")
                If nDum = vbYes Then
                    sender.text = MyLowerLimitDS
                End If
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores W of the selected slab. The conversion sits in a Try, so a failed assignment leaves W
    ''' unchanged and shows no error. No capacity recalculation follows.
    ''' </summary>
    Private Sub TXT_Wload_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Wload.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Str As String = sender.text
        Dim nIndex As Integer = LST_Slabs.SelectedIndex
        Try
            MySL1(nIndex).W = sender.Text
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Accepts any number but clamps negatives to zero and writes the clamped value back, so
    ''' Validated stores 0 for an entry of -5.
    ''' </summary>
    Private Sub TXT_Wload_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Wload.Validating
        Try
            ValidateNumber(sender)
            Dim Myval As Double = sender.text
            If Myval < 0 Then Myval = 0
            TXT_Wload.Text = Myval
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on any selection change, including ones made in code. Index -1, meaning nothing is
    ''' selected, is ignored, and the name comparison skips the work when the chosen bar already
    ''' matches the stored one.
    ''' </summary>
    Private Sub CBX_Rtop_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_Rtop.SelectedIndexChanged
        Dim nIndex As Integer = Me.LST_Slabs.SelectedIndex
        Dim nTopCBoxn As Integer = CBX_Rtop.SelectedIndex
        Dim Str As String = CBX_Rtop.SelectedItem
        If nTopCBoxn >= 0 And Str <> MySL1(nIndex).RStop(0).R.Name Then
            ' The bar is looked up by its display name in MOD_Concrete.Rebars.
            MySL1(nIndex).RStop(0).R = MOD_Concrete.RebarFrom(MOD_Concrete.Rebars, Str)
            If CHK_UseSpacing.Checked Then
                ' Spacing mode uses Bf / Space as in TXT_Bf_Validated. Otherwise Ast is the bar's
                ' own Ast times the count N, for example 0.79 × 4 = 3.16, rounded to 6 decimals.
                MySL1(nIndex).RStop(0).Ast = Round(MySL1(nIndex).Bf / MySL1(nIndex).RStop(0).Space, 5)
            Else
                MySL1(nIndex).RStop(0).Ast = Round(MySL1(nIndex).RStop(0).R.Ast * MySL1(nIndex).RStop(0).N, 6)
            End If
            TXT_AsTop.Text = MySL1(nIndex).RStop(0).Ast
            Try
                Call Calc_SlabCapacities(MySL1(nIndex), nIndex)
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Bottom counterpart of the top bar handler: it updates RSbot(0) and TXT_AsBot, then
    ''' recomputes capacities with errors swallowed.
    ''' </summary>
    Private Sub CBX_Rbot_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_Rbot.SelectedIndexChanged
        Dim nIndex As Integer = Me.LST_Slabs.SelectedIndex
        Dim nBotCBoxn As Integer = CBX_Rbot.SelectedIndex
        Dim Str As String = CBX_Rbot.SelectedItem
        If nBotCBoxn >= 0 And Str <> MySL1(nIndex).RSbot(0).R.Name Then
            MySL1(nIndex).RSbot(0).R = MOD_Concrete.RebarFrom(MOD_Concrete.Rebars, Str)
            If CHK_UseSpacing.Checked Then
                MySL1(nIndex).RSbot(0).Ast = Round(MySL1(nIndex).Bf / MySL1(nIndex).RSbot(0).Space, 5)
            Else
                MySL1(nIndex).RSbot(0).Ast = Round(MySL1(nIndex).RSbot(0).R.Ast * MySL1(nIndex).RSbot(0).N, 6)
            End If

            TXT_AsBot.Text = MySL1(nIndex).RSbot(0).Ast
            Try
                Call Calc_SlabCapacities(MySL1(nIndex), nIndex)
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Stores the chosen bar as Rv and shows its Ast. Unlike the top and bottom handlers, it does
    ''' not compare names or recompute capacities.
    ''' </summary>
    Private Sub CBX_Rv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_Rv.SelectedIndexChanged
        Dim nIndex As Integer = Me.LST_Slabs.SelectedIndex
        Dim nCbox As Integer = CBX_Rv.SelectedIndex
        Dim Str As String = CBX_Rv.SelectedItem
        If nCbox < 0 Then Exit Sub
        MySL1(nIndex).Rv = MOD_Concrete.RebarFrom(MOD_Concrete.Rebars, Str)
        TXT_RV_As.Text = MySL1(nIndex).Rv.Ast

    End Sub


End Class
End Namespace
