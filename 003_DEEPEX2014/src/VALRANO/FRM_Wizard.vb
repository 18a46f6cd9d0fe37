' Sets up the support-definition controls of the wizard form. Picking a support type in
' CBX_Support calls a setup routine for that type, then decides which panels, group boxes and
' buttons are shown. Each numeric text box has two handlers: a Validating handler checks the entry
' and a Validated handler clears its ErrorProvider message. Most Validating handlers parse the
' text, take feet limits under FPS and metre limits otherwise, throw on hard violations and offer
' the nearest typical bound on soft ones. A thrown exception cancels the event, which keeps focus
' on the box and shows the message through ErrorProvider1. Some checks read a sibling box (h
' against TXT_h2, D1 against TXT_CantD), so the order in which the user fills them decides which
' check fires.
Imports System.ComponentModel
Imports System.Data.OleDb


Namespace DEEPEX2014
Partial Public Class FRM_Wizard
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Configures the form for the support type at index 6 of CBX_Support. It shows image 7 of
    ''' ImageList_Structures2, enables the index combo, disables the angle and K inputs, and hides
    ''' the setback, raker, second-group and strut-option controls. Any exception, such as an image
    ''' index outside the list, is swallowed, so the form can be left partly reconfigured.
    ''' </summary>
    Private Sub RB_WALER_SUPPORT_CheckedChanged()
        Try
            PBX_Supports.Image = ImageList_Structures2.Images(7)
            CBX_Index.Enabled = True

            TXT_Angle.Enabled = False
            TXT_AngleB.Enabled = False
            TXT_K.Enabled = False
            TXT_Lb.Visible = False


            LAB_Setback.Text = "Bench Setback"
            LAB_Setback.Visible = False
            PBX_Tie_Setback.Visible = False


            CHK_RakersToSamePoint.Visible = False

            GRB_2.Visible = False

            GRB_StrutOpt.Visible = False

            If Project3D.GeneralInfo.UnitSystem = MOD_3D_Project.EnuInputUnitsSystem.FPS Then
                TXT_S.Text = 1
            Else
                TXT_S.Text = 1
            End If
            ' Rebuilds the list in WaleSupports order, so each item's position equals its index in
            ' WaleSupports. Each entry joins the index and the name with no separator; for
            ' example, index 2 named "W1" appears as "2W1".
            CBX_Index.Items.Clear()
            For i = 0 To WaleSupports.Count - 1
                CBX_Index.Items.Add(i & WaleSupports(i).Name)
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on each selection change. It first calls the setup routine for the chosen type, then
    ''' sets five visibility flags from the index and applies them together at the end. Flags that a
    ''' case does not set keep their Boolean default of False. A selection of -1 matches no case, so
    ''' every panel listed below is hidden.
    ''' </summary>
    Private Sub CBX_Supports_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CBX_Support.SelectedIndexChanged

        Dim id As Integer = CBX_Support.SelectedIndex
        Dim FreeL, BackL, hasLength, STROPT, isLfixF As Boolean
        isLfixF = False
        ' Example: index 0 shows PAN_FREE_L, PAN_LFIX, PAN_Tiebacks, PAN_LB and GRB_2 and hides
        ' the strut options. Index 2 shows PAN_LB and the strut options only. Indexes 3, 4 and 5
        ' show none of these controls, because hasLength is not applied to any of them.
        Select Case id

            Case 0
                RB_Tieback_CheckedChanged()
                FreeL = True
                BackL = True
                hasLength = True
                isLfixF = True

            Case 1
                RB_Strut_CheckedChanged()
                LAB_Lxif.Text = "L"
                hasLength = True
                isLfixF = True
                STROPT = True

                ' When CHK_UseRight is checked, the fixed-length panel stays hidden for this type
                ' even though the line above turned it on.
                If CHK_UseRight.Checked = True Then isLfixF = False

            Case 2
                RB_Raker_CheckedChanged()
                BackL = True
                hasLength = True
                STROPT = True

            Case 3
                RB_Slab_CheckedChanged()
                LAB_Lxif.Text = "L"
                hasLength = True

            Case 4
                RB_Fixed_CheckedChanged()

            Case 5
                RB_Spring_CheckedChanged()
            Case 6
                FreeL = False
                BackL = False
                hasLength = False
                isLfixF = False
                RB_WALER_SUPPORT_CheckedChanged()
        End Select

        ' Runs after the per-type routine, so these assignments override any visibility that
        ' routine set for the same controls, GRB_2 included.
        PAN_FREE_L.Visible = FreeL
        PAN_LFIX.Visible = isLfixF
        PAN_Tiebacks.Visible = FreeL
        PAN_LB.Visible = BackL
        GRB_2.Visible = FreeL
        GRB_StrutOpt.Visible = STROPT
        BTN_EditSTR.Visible = STROPT

    End Sub

    ''' <summary>
    ''' Keeps exactly one of two inputs enabled: the number of supports when the box is checked, or
    ''' the vertical spacing TXT_h otherwise. sender is late-bound, so a sender without a Checked
    ''' property fails at run time.
    ''' </summary>
    Private Sub CHK_EquallySpace_CheckedChanged(sender As System.Object, e As System.EventArgs)


        If sender.Checked = True Then
            TXT_Nsupports.Enabled = True
            TXT_h.Enabled = False
        Else
            TXT_Nsupports.Enabled = False
            TXT_h.Enabled = True
        End If

    End Sub


    ''' <summary>
    ''' A Validated event fires only after Validating finishes without cancelling, so clearing here
    ''' removes the message left by an earlier failed attempt.
    ''' </summary>
    Private Sub TXT_LB_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_Lb.Validated

        ErrorProvider1.SetError(sender, "")
        Dim sOut As String = sender.text

    End Sub
    ''' <summary>
    ''' Rejects widths below 4 ft under FPS or 1 m otherwise. A value exactly equal to the minimum
    ''' passes, because the test is strictly less than. For example, 0.8 in metric shows the
    ''' warning, then the throw reaches the catch, which cancels the event and attaches the same
    ''' text to the box.
    ''' </summary>
    Private Sub TXT_LB_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Lb.Validating

        Try
            ValidatePositiveNumber(sender)

            Dim val As Double = CDbl(sender.Text)

            Dim MinL As Double

            Dim unit As String
            If Project3D.GeneralInfo.UnitSystem = MOD_3D_Project.EnuInputUnitsSystem.FPS Then
                MinL = 4.0
                unit = "ft"
            Else
                MinL = 1
                unit = "m"
            End If

            If val < MinL Then

                Dim msg As String = "The minimum excavation width must be greater than " & MinL & " " & unit
                MsgBox(msg, vbOKOnly, "DEEP Warning:")
                ' The throw is what blocks the value; the message box alone would let it through.
                Throw (New System.Exception(msg))
            End If


        Catch ex As System.Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    Private Sub TXT_Lfix_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_Lfix.Validated

        ErrorProvider1.SetError(sender, "")

    End Sub
    ''' <summary>
    ''' Apart from a failed parse, this check only advises and never cancels. The prompt appears
    ''' only when CBX_Support is on index 0 and the length is short. The unit system comes from the
    ''' current design section, DesignSections(nSectionCur), not from the project's general info
    ''' used by the other handlers.
    ''' </summary>
    Private Sub TXT_Lfix_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Lfix.Validating

        Try
            ValidatePositiveNumber(sender)
            Dim val As Double = CDbl(sender.Text)
            Dim msg, ttl As String
            ttl = MyProgName & ":  Warning"
            ' LangNumber 1 switches both the title and the message text to Italian.
            If LangNumber = 1 Then ttl = MyProgName & ":  Avviso"

            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = MOD_3D_Project.EnuInputUnitsSystem.FPS Then
                If val < 15 And CBX_Support.SelectedIndex = 0 Then
                    msg = "NOTE: Typical Tieback fixed lengths >= 15 ft " & vbCrLf
                    msg &= "Do you want to use 15 ft?"
                    If LangNumber = 1 Then
                        msg = "Normalmente la lunghezza del bulbo è >= 15 ft" & vbCrLf
                        msg &= "Si vuole impostare 15 ft?"
                    End If
                    Dim ans As Integer = MsgBox(msg, vbYesNo, ttl)
                    If ans = vbYes Then
                        sender.Text = ProblemType_QuayWallSegmental
                    End If
                End If
            Else
                If val < 5 And CBX_Support.SelectedIndex = 0 Then
                    msg = "NOTE: Typical Tieback fixed lengths >= 5 m " & vbCrLf
                    msg &= "Do you want to use 5 m?"

                    If LangNumber = 1 Then
                        msg = "Normalmente la lunghezza del bulbo è >= 5 m" & vbCrLf
                        msg &= "Si vuole impostare 5 m?"
                    End If
                    Dim ans As Integer = MsgBox(msg, vbYesNo, ttl)
                    If ans = vbYes Then
                        ' Text set inside Validating is the value that is kept; the new text is
                        ' not validated again in this pass.
                        sender.Text = 5
                    End If

                End If
            End If

        Catch ex As System.Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Angle_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_Angle.Validated

        ErrorProvider1.SetError(sender, "")

    End Sub
    ''' <summary>
    ''' Inclusive hard range of 0 to 65 degrees: 65 passes and 65.1 is rejected through the throw
    ''' and catch.
    ''' </summary>
    Private Sub TXT_Angle_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Angle.Validating
        Dim val As Double
        Dim msg As String
        Dim AngleMin As Double = 0.0
        Dim AngleMax As Double = 65.0

        Try
            ValidateNumber(sender)
            val = CDbl(sender.Text)
            If val < AngleMin Or val > AngleMax Then
                msg = "NOTE: Angle has to be between " & AngleMin & " deg " & AngleMax & " deg"
                MsgBox(msg, vbOKOnly, MyProgName & ": INVALID ANGLE")
                Throw (New System.Exception(msg))
            End If

        Catch ex As System.Exception

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub


    Private Sub TXT_AngleB_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_AngleB.Validated

        ErrorProvider1.SetError(sender, "")

    End Sub
    ''' <summary>
    ''' Same pattern as TXT_Angle, with an upper bound of 60 degrees instead of 65.
    ''' </summary>
    Private Sub TXT_AngleB_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_AngleB.Validating
        Dim val As Double
        Dim msg As String
        Dim AngleMin As Double = 0.0
        Dim AngleMax As Double = 60.0

        Try
            ValidateNumber(sender)
            val = CDbl(sender.Text)
            If val < AngleMin Or val > AngleMax Then
                msg = "NOTE: Angle has to be between " & AngleMin & " deg " & AngleMax & " deg"
                MsgBox(msg, vbOKOnly, MyProgName & ": INVALID ANGLE")
                Throw (New System.Exception(msg))
            End If

        Catch ex As System.Exception

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub



    Private Sub TXT_S_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_S.Validated

        ErrorProvider1.SetError(sender, "")
        Dim sOut As String = sender.text

    End Sub
    ''' <summary>
    ''' The range prompt applies only to index 0 (tieback) and index 1 (strut). For other types doit
    ''' stays False and only the positive-number check applies. A value out of range offers the
    ''' bound it crossed. For example, a metric strut spacing of 8 is above 7, so the prompt offers
    ''' 7 m; Yes rewrites the box to 7 and No keeps 8.
    ''' </summary>
    Private Sub TXT_S_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_S.Validating

        Dim val As Double
        Dim valmax As Double
        Dim MinS As Double
        Dim MaxS As Double
        Dim unit As String
        Dim msg As String
        Dim ans As Integer
        Dim doit As Boolean = False
        Dim suptype As String
        Try
            ValidatePositiveNumber(sender)
            val = CDbl(sender.Text)

            If CBX_Support.SelectedIndex = 0 Then
                suptype = "Tieback"
                doit = True
                If Project3D.GeneralInfo.UnitSystem = MOD_3D_Project.EnuInputUnitsSystem.FPS Then
                    MinS = 3.0
                    MaxS = 12
                    unit = "ft"
                Else
                    MinS = 1.0
                    unit = "m"
                    MaxS = 4.0
                End If
            End If

            If CBX_Support.SelectedIndex = 1 Then
                suptype = "Strut"
                doit = True

                If Project3D.GeneralInfo.UnitSystem = MOD_3D_Project.EnuInputUnitsSystem.FPS Then
                    MinS = 8.0
                    MaxS = 25
                    unit = "ft"
                Else
                    MinS = 2.0
                    unit = "m"
                    MaxS = 7
                End If
            End If


            If doit = True Then
                If val < MinS Or val > MaxS Then

                    msg = "Typical " & suptype & " spacing is between " & MinS & " " & unit & " and " & MaxS & " " & unit
                    msg = msg + vbCrLf
                    ' Both bounds are inclusive; a value equal to MinS or MaxS gets no prompt.
                    If val > MaxS Then
                        msg = msg + "Do you want to use " & MaxS & " " & unit & " ?"
                        valmax = MaxS
                    Else
                        msg = msg + "Do you want to use " & MinS & " " & unit & " ?"
                        valmax = MinS
                    End If


                    ans = MsgBox(msg, vbYesNo, "DEEP Warning:")
                    If ans = vbYes Then
                        sender.Text = valmax
                    End If
                End If

            End If
        Catch ex As System.Exception

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub



    Private Sub TXT_K_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_K.Validated

        ErrorProvider1.SetError(sender, "")

    End Sub
    Private Sub TXT_K_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_K.Validating

        Try
            ValidatePositiveNumber(sender)

            Dim val As Double = CDbl(sender.Text)

        Catch ex As System.Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Keeps the first support level within the cantilever depth. If TXT_D1 is greater than the
    ''' newly accepted depth, D1 is reset to 90% of the depth, rounded to two decimals. For example,
    ''' depth 3 with D1 at 3.5 gives 2.7. There is no Try block, so non-numeric text in TXT_D1
    ''' raises from CDbl here.
    ''' </summary>
    Private Sub TXT_CantD_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_CantD.Validated

        ErrorProvider1.SetError(sender, "")
        Dim sOut As String = sender.text
        Dim cantD As Double = sender.text
        Dim cantD1 As Double = CDbl(TXT_D1.Text)
        If cantD1 > cantD Then
            cantD = Math.Round(0.9 * cantD, 2)

            TXT_D1.Text = CStr(cantD)

        End If
    End Sub
    ''' <summary>
    ''' doit is always True here, so every parsed value is range-checked against 3–12 ft or 1–4 m.
    ''' Only a parse failure cancels; an out-of-range depth just prompts.
    ''' </summary>
    Private Sub TXT_CantD_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_CantD.Validating

        Dim val As Double
        Dim valmax As Double
        Dim MinS As Double
        Dim MaxS As Double
        Dim unit As String
        Dim msg As String
        Dim ans As Integer
        Dim doit As Boolean = True
        Try
            ValidateNumber(sender)
            If Project3D.GeneralInfo.UnitSystem = MOD_3D_Project.EnuInputUnitsSystem.FPS Then
                MinS = 3.0
                MaxS = 12
                unit = "ft"
            Else
                MinS = 1.0
                unit = "m"
                MaxS = 4.0
            End If
            val = CDbl(sender.Text)
            If doit = True Then
                If val < MinS Or val > MaxS Then
                    msg = "Typical cantilever excavation is between " & MinS & " " & unit & " and " & MaxS & " " & unit
                    msg = msg + vbCrLf
                    If val > MaxS Then
                        msg = msg + "Do you want to use " & MaxS & " " & unit & " ?"
                        valmax = MaxS
                    Else
                        msg = msg + "Do you want to use " & MinS & " " & unit & " ?"
                        valmax = MinS
                    End If
                    ans = MsgBox(msg, vbYesNo, "DEEP Warning:")
                    If ans = vbYes Then
                        sender.Text = valmax
                    End If
                End If

            End If
        Catch ex As System.Exception

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub


    Private Sub TXT_D1_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_D1.Validated

        ErrorProvider1.SetError(sender, "")
        Dim sOut As String = sender.text
        Dim cantD As Double = sender.text
        Dim cantD1 As Double = CDbl(TXT_D1.Text)
        If cantD1 > cantD Then
            cantD = Math.Round(0.9 * cantD, 2)

            TXT_D1.Text = CStr(cantD)

        End If


    End Sub
    ''' <summary>
    ''' The hard rule runs first: D1 greater than TXT_CantD throws and cancels, while an equal value
    ''' passes. Non-numeric text in TXT_CantD also lands in the catch and cancels this box. The soft
    ''' range prompt runs only after the hard rule; for example, metric D1 0.5 with CantD 2 offers 1
    ''' m.
    ''' </summary>
    Private Sub TXT_D1_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_D1.Validating

        Dim val As Double
        Dim valmax As Double
        Dim MinS As Double
        Dim MaxS As Double
        Dim unit As String
        Dim msg As String
        Dim ans As Integer
        Dim doit As Boolean = True
        Try
            ValidatePositiveNumber(sender)
            If Project3D.GeneralInfo.UnitSystem = MOD_3D_Project.EnuInputUnitsSystem.FPS Then
                MinS = 3.0
                MaxS = 12
                unit = "ft"
            Else
                MinS = 1.0
                unit = "m"
                MaxS = 4.0
            End If
            val = CDbl(sender.Text)
            Dim cantD As Double = CDbl(TXT_CantD.Text)
            If val > cantD Then
                msg = "First Support level can not be below cantilever excavation of " & cantD & " " & unit
                MsgBox(msg, vbOKOnly, "DEEP Warning:")
                Throw (New System.Exception(msg))
            End If
            If doit = True Then
                If val < MinS Or val > MaxS Then
                    msg = "Typical  first support " & MinS & " " & unit & " and " & MaxS & " " & unit
                    msg = msg + vbCrLf
                    If val > MaxS Then
                        msg = msg + "Do you want to use " & MaxS & " " & unit & " ?"
                        valmax = MaxS
                    Else
                        msg = msg + "Do you want to use " & MinS & " " & unit & " ?"
                        valmax = MinS
                    End If
                    ans = MsgBox(msg, vbYesNo, "DEEP Warning:")
                    If ans = vbYes Then
                        sender.Text = valmax
                    End If
                End If
            End If
        Catch ex As System.Exception

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub


    Private Sub TXT_h_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_h.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sOut As String = sender.text
        Dim h As Double = sender.text

    End Sub
    ''' <summary>
    ''' Hard rule: the vertical spacing must not be below the value in TXT_h2. Only TXT_h2 is read,
    ''' not TXT_h2B or TXT_h2c. After that comes the soft range of 6–15 ft or 2–5 m. For example,
    ''' metric h 6 with h2 0.5 passes the hard rule and offers 5 m.
    ''' </summary>
    Private Sub TXT_h_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_h.Validating

        Dim val As Double
        Dim valmax As Double
        Dim MinS As Double
        Dim MaxS As Double
        Dim unit As String
        Dim msg As String
        Dim ans As Integer
        Dim doit As Boolean = True
        Try
            ValidateNumber(sender)
            If Project3D.GeneralInfo.UnitSystem = MOD_3D_Project.EnuInputUnitsSystem.FPS Then
                MinS = 6.0
                MaxS = 15
                unit = "ft"
            Else
                MinS = 2.0
                unit = "m"
                MaxS = 5.0
            End If
            val = CDbl(sender.Text)
            ' Non-numeric text in TXT_h2 makes CDbl throw, which cancels validation of this box,
            ' not of TXT_h2.
            Dim h2 = CDbl(TXT_h2.Text)
            If val < h2 Then
                msg = "Support vertical spacing can not be smaller than h2 " & h2 & " " & unit
                MsgBox(msg, vbOKOnly, "DEEP Warning:")
                Throw (New System.Exception(msg))
            End If
            If doit = True Then
                If val < MinS Or val > MaxS Then
                    msg = "Typical vertical support spacing is between " & MinS & " " & unit & " and " & MaxS & " " & unit
                    msg = msg + vbCrLf
                    If val > MaxS Then
                        msg = msg + "Do you want to use " & MaxS & " " & unit & " ?"
                        valmax = MaxS
                    Else
                        msg = msg + "Do you want to use " & MinS & " " & unit & " ?"
                        valmax = MinS
                    End If
                    ans = MsgBox(msg, vbYesNo, "DEEP Warning:")
                    If ans = vbYes Then
                        sender.Text = valmax
                    End If
                End If

            End If
        Catch ex As System.Exception

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Handles TXT_h2, TXT_h2B and TXT_h2c; because it clears by sender, each box clears only its
    ''' own error.
    ''' </summary>
    Private Sub TXT_h2_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_h2.Validated, TXT_h2B.Validated, TXT_h2c.Validated

        ErrorProvider1.SetError(sender, "")
        Dim sOut As String = sender.text
        Dim h2 As Double = sender.text

        Dim h As Double = CDbl(TXT_h2.Text)


    End Sub

    ''' <summary>
    ''' Handles the same three boxes as the Validated handler above. Their hard cap depends on
    ''' TXT_h, so a non-numeric TXT_h cancels validation of whichever box is being checked.
    ''' </summary>
    Private Sub TXT_h2_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_h2.Validating, TXT_h2B.Validating, TXT_h2c.Validating

        Dim val, valmax, MinS, MaxS, MaxHeigsubg As Double
        Dim unit, msg As String
        Dim ans As Integer
        Dim doit As Boolean = True
        Try
            ValidateNumber(sender)
            If Project3D.GeneralInfo.UnitSystem = MOD_3D_Project.EnuInputUnitsSystem.FPS Then
                MinS = 0.0
                MaxS = 4.0
                unit = "ft"
            Else
                MinS = 0.0
                unit = "m"
                MaxS = 1.0
            End If
            val = CDbl(sender.Text)
            Dim h As Double = CDbl(TXT_h.Text)
            ' The hard cap is the smaller of MaxS and half of h, rounded to two decimals. For
            ' example, in metric h = 1.5 gives min(1, 0.75) = 0.75, so 0.9 is rejected; with h = 3
            ' the cap is 1.
            MaxHeigsubg = Math.Min(MaxS, Math.Round(h / 2.0, 2))
            If val > MaxHeigsubg Then

                msg = "Temporary subgrade can not be greaten than  " & MaxHeigsubg & " " & unit
                MsgBox(msg, vbOKOnly, MyProgName & ":  Warning:")
                Throw (New System.Exception(msg))
            End If
            If doit = True Then
                ' A negative entry reaches this prompt below MinS and is offered 0.
                If val < MinS Or val > MaxS Then
                    msg = "Temporary subgrade is between " & MinS & " " & unit & " and " & MaxS & " " & unit
                    msg = msg + vbCrLf
                    If val > MaxS Then
                        msg = msg + "Do you want to use " & MaxS & " " & unit & " ?"
                        valmax = MaxS
                    Else
                        msg = msg + "Do you want to use " & MinS & " " & unit & " ?"
                        valmax = MinS
                    End If
                    ans = MsgBox(msg, vbYesNo, MyProgName & ":  Warning:")
                    If ans = vbYes Then
                        sender.Text = valmax
                    End If
                End If

            End If
        Catch ex As System.Exception

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Truncates the count with Int, which rounds toward negative infinity: 3.7 becomes 3 and -2.5
    ''' becomes -3. There is no Try block, so non-numeric text raises on the conversion to Double.
    ''' </summary>
    Private Sub TXT_Nsup_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_Nsupports.Validated

        ErrorProvider1.SetError(sender, "")
        Dim sOut As String = sender.text
        Dim nOut As Double = sender.text
        sender.Text = Int(nOut)
    End Sub


End Class
End Namespace
