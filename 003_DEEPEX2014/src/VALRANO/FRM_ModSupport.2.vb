' Validates the support-editing form's text boxes and switches its controls when a tieback is
' chosen. The Validating handlers parse the box text and throw on bad input. Their Catch blocks
' cancel the focus change and show the message through ErrorProvider1, and the matching Validated
' handler clears that message once the value passes. Several handlers also offer a typical value
' in a Yes/No box and write it back. The limits depend on shared state: the current section's unit
' system and stage count, the selected support type and the helical-anchor setting. Option Strict
' Off lets the handlers read sender.Text by late binding and convert strings to numbers
' implicitly.
Option Strict Off
'Created 4/25/07

Imports MathNet.Numerics
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.MOD_Cloud_Compute
Imports netDxf

Namespace DEEPEX2014
Partial Public Class FRM_ModSupport
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Checks the tieback free length. A typical minimum is proposed only when the support type
    ''' combo is at index 0: 15 in English units, 5 otherwise. Example: in English units the user
    ''' types 10 and answers Yes, so the box becomes 15. Answering No leaves 10, and that value is
    ''' still accepted.
    ''' </summary>
    Private Sub TXT_Lfree_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Lfree.Validating
        Try
            ValidatePositiveNumber(sender)

            ' The implicit String-to-Double conversion throws on non-numeric text, and that
            ' exception lands in the Catch like a failed range check.
            Dim MyVal As Double = sender.text
            Dim MyMsg As String
            Dim MyStyle As Integer
            Dim Response As Integer
            Dim MyTitle As String

            'MOD 11/15/2019 INITIALIZE CORRECT MY TITLE
            MyTitle = MyProgName & ":  Warning"
            ' LangNumber 1 switches both the dialog title and the message text to Italian.
            If LangNumber = 1 Then
                MyTitle = MyProgName & ":  Avviso"
            End If
            'end mod
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = UnitType.English Then
                'MOD 11/15/2019 CHANGED TS TO CBX_SupportType
                If MyVal < 15 And CBX_SupportType.SelectedIndex = 0 Then
                    MyMsg = "NOTE: Typical Tieback free lengths >= 15 ft " & vbCrLf
                    MyMsg = MyMsg & "Do you want to use 15 ft?"
                    If LangNumber = 1 Then
                        MyMsg = "Normalmente la lunghezza del trefolo è >= 15 ft." & vbCrLf
                        MyMsg = MyMsg & "Si vuole impostare 15 ft ?"
                    End If
                    MyStyle = MsgBoxStyle.YesNo
                    Response = MsgBox(MyMsg, MyStyle, MyTitle)
                    If Response = MsgBoxResult.Yes Then
                        ' The integer is written back as the text "15". Validation then completes
                        ' without cancelling, so the proposed value is what the box holds
                        ' afterwards.
                        sender.Text = 15
                    Else
                        ' nothing... leave as is.
                    End If
                End If
            Else
                ' The metric branch uses the same rule with a 5 m threshold. Example: 3 typed,
                ' then Yes, sets the box to 5.
                If MyVal < 5 And CBX_SupportType.SelectedIndex = 0 Then
                    MyMsg = "NOTE: Typical Tieback free lengths >= 5 m " & vbCrLf
                    MyMsg = MyMsg & "Do you want to use 5 m?"
                    If LangNumber = 1 Then
                        MyMsg = "Normalmente la lunghezza del trefolo è >= 5 m." & vbCrLf
                        MyMsg = MyMsg & "Si vuole impostare 5 m ?"
                    End If

                    MyStyle = MsgBoxStyle.YesNo
                    Response = MsgBox(MyMsg, MyStyle, MyTitle)
                    If Response = MsgBoxResult.Yes Then
                        sender.Text = 5
                    Else
                        'nothing... leave as is.
                    End If
                End If

            End If
        Catch exc As Exception
            ' Cancelling keeps focus in the box until an acceptable value is typed. The icon
            ' message stays until the Validated handler clears it.
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Validated fires only when Validating did not cancel, so the error text is cleared only after
    ''' the fixed length has been accepted.
    ''' </summary>
    Private Sub TXT_Lfix_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Lfix.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Checks the tieback fixed length with the same thresholds and prompts as the free length: 15
    ''' ft in English units, 5 m otherwise, and only for support type index 0.
    ''' </summary>
    Private Sub TXT_Lfix_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Lfix.Validating
        Try
            ValidatePositiveNumber(sender)

            Dim MyVal As Double = sender.text
            Dim MyMsg As String
            Dim MyStyle As Integer
            Dim Response As Integer
            Dim MyTitle As String

            'MOD 11/15/2019 INITIALIZE CORRECT MY TITLE
            MyTitle = MyProgName & ":  Warning"
            If LangNumber = 1 Then
                MyTitle = MyProgName & ":  Avviso"
            End If
            'end mod
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = UnitType.English Then
                'MOD 11/15/2019 CHANGED TS to CBX_SupportType ()
                If MyVal < 15 And CBX_SupportType.SelectedIndex = 0 Then
                    ' Unlike the free-length handler, this branch has no comment flagging the
                    ' switch to CBX_SupportType, but the test is the same.
                    MyMsg = "NOTE: Typical Tieback fixed lengths >= 15 ft " & vbCrLf
                    MyMsg = MyMsg & "Do you want to use 15 ft?"
                    If LangNumber = 1 Then
                        MyMsg = "Normalmente la lunghezza del bulbo è >= 15 ft" & vbCrLf
                        MyMsg = MyMsg & "Si vuole impostare 15 ft ?"
                    End If
                    MyStyle = MsgBoxStyle.YesNo
                    Response = MsgBox(MyMsg, MyStyle)
                    If Response = MsgBoxResult.Yes Then
                        sender.Text = 15
                    Else
                        'nothing...
                    End If
                End If
            Else
                'MOD 11/15/2019 CHANGED TS TO CBX_SupportType
                If MyVal < 5 And CBX_SupportType.SelectedIndex = 0 Then
                    MyMsg = "NOTE: Typical Tieback fixed lengths >= 5 m " & vbCrLf
                    MyMsg = MyMsg & "Do you want to use 5 m?"
                    If LangNumber = 1 Then
                        MyMsg = "Normalmente la lunghezza del bulbo è >= 5 m." & vbCrLf
                        MyMsg = MyMsg & "Si vuole impostare 5 m ?"
                    End If
                    MyStyle = MsgBoxStyle.YesNo
                    Response = MsgBox(MyMsg, MyStyle)
                    If Response = MsgBoxResult.Yes Then
                        sender.Text = 5
                    Else
                        'nothing...
                    End If
                End If
            End If

        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' One Validated handler serves the three stiffness boxes, matching the shared Validating
    ''' handler below.
    ''' </summary>
    Private Sub TXT_K_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_ELPL_Stiff.Validated, TXT_K.Validated, TXT_Krot.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Shared by TXT_ELPL_Stiff, TXT_K and TXT_Krot. Zero is accepted and any negative value is
    ''' rejected. Example: "-1" raises "0 or positive number required." on whichever box sent it.
    ''' </summary>
    Private Sub TXT_K_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_ELPL_Stiff.Validating, TXT_K.Validating, TXT_Krot.Validating
        Try
            ValidateNumber(sender)
            ' The conversion throws on text that ValidateNumber let through but that cannot become
            ' a Double, and this also routes to the Catch.
            Dim MyVal As Double = sender.text
            If MyVal < 0 Then
                Throw New Exception("0 or positive number required.")
            End If
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_Prestress_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Prestress.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' No range check follows, so any number that converts is accepted. Non-numeric text still
    ''' fails in the conversion.
    ''' </summary>
    Private Sub TXT_Prestress_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Prestress.Validating
        Try
            ValidateNumber(sender) 'Prestress may be negative, or positive.

            Dim MyVal As Double = sender.text
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_Pr1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Pr1.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Pr1 and Pr2 bound each other: Pr1 can be at most Pr2, and Pr2 must be at least Pr1.
    ''' Validating one box does not re-run the other box's check.
    ''' </summary>
    Private Sub TXT_Pr1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Pr1.Validating
        Try
            'Prestress stage to start stress increase
            ValidatePositiveNumber(sender)   'Must be a positive number
            ' Converting the text to Integer rounds it, with halves going to the even number.
            ' Example: "2.6" becomes 3 and "2.5" becomes 2. The rounded value is written back so
            ' the box shows what was accepted.
            Dim MyVal As Integer = sender.text
            sender.Text = MyVal 'round to integer
            Dim nUpperLimit As Integer
            nUpperLimit = CInt(TXT_Pr2.Text)
            ' Pr1's upper bound is the smaller of Pr2 and the section's stage count. Example: Pr2 =
            ' 3 and Nstages = 6 accepts Pr1 from 0 to 3. CInt of a non-numeric Pr2 throws, so the
            ' error is shown on Pr1.
            nUpperLimit = Math.Min(nUpperLimit, Project3D.DesignSections(nSectionCur).Nstages)
            Dim nLowerLimit As Integer
            nLowerLimit = 0
            Dim MyMsg As String
            ' The range is inclusive at both ends. Example: with an upper limit of 3, the value 3
            ' passes and 4 raises "Enter a stage between 0 and 3".
            If MyVal < nLowerLimit Or MyVal > nUpperLimit Then
                MyMsg = "Enter a stage between " & nLowerLimit & " and " & nUpperLimit
                Throw New Exception(MyMsg)
            End If

        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_Pr2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Pr2.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Validates the prestress end stage. The upper limit is the section's stage count and the
    ''' lower limit is the current Pr1 value, never below 0.
    ''' </summary>
    Private Sub TXT_Pr2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Pr2.Validating
        Try
            'Prestress stage to start stress increase
            ValidatePositiveNumber(sender)   'Must be a positive number
            Dim MyVal As Integer = sender.text
            sender.Text = MyVal 'round to integer
            Dim nUpperLimit As Integer
            nUpperLimit = Project3D.DesignSections(nSectionCur).Nstages
            Dim nLowerLimit As Integer
            ' A non-numeric Pr1 makes CInt throw, so the error appears on Pr2. Example: Pr1 = 2
            ' and Nstages = 6 accept Pr2 from 2 to 6.
            nLowerLimit = CInt(TXT_Pr1.Text)
            nLowerLimit = Math.Max(0, nLowerLimit)
            Dim MyMsg As String
            If MyVal < nLowerLimit Or MyVal > nUpperLimit Then
                MyMsg = "Enter a stage between " & nLowerLimit & " and " & nUpperLimit
                Throw New Exception(MyMsg)
            End If

        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_LuH_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_LuH.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Only positivity is required. The conversion that follows also rejects text that is not a
    ''' Double.
    ''' </summary>
    Private Sub TXT_LuH_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_LuH.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim MyVal As Double = sender.text
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_LuV_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_LuV.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Same positive-number rule as the horizontal length box.
    ''' </summary>
    Private Sub TXT_LuV_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_LuV.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim MyVal As Double = sender.text
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_Angle_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Angle.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub


    ''' <summary>
    ''' Validates the support angle in degrees. Out-of-range values are rejected. For supports that
    ''' are not elements, angles that are exactly vertical are rejected (unless the wall uses
    ''' UseRT_Wall), and near-vertical angles need confirmation.
    ''' </summary>
    Private Sub TXT_Angle_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Angle.Validating
        Dim MyVal As Double
        Dim MyMsg As String
        Dim Response As Integer
        ' The default range is -269 to 360. When IsSupportElement is set, the lower limit widens
        ' to -360 and all vertical checks below are skipped.
        Dim nMin As Double = -269
        Dim nMax As Double = 360
        If IsSupportElement Then 'IF ELEMENT STRUT, ANGLE CAN BE NEGATIVE
            nMin = -360
        End If
        Try
            ValidateNumber(sender)
            MyVal = sender.text
            ' Out-of-range values show a dialog and then throw, so the user sees both the message
            ' box and the ErrorProvider icon.
            If MyVal < nMin Or MyVal > nMax Then
                MyMsg = "NOTE: Angle has to be between " & nMin & " deg " & nMax & " deg"
                MsgBox(MyMsg, , MyProgName & ": INVALID ANGLE")
                Throw New Exception(MyMsg)
            End If
            If Not IsSupportElement Then
                ' The wall is found through the support at MySPindexNew and its WallIndex. When
                ' that wall has UseRT_Wall set, exact vertical angles are allowed but still get
                ' the near-vertical prompt.
                If Not Project3D.DesignSections(nSectionCur).MyWall(Project3D.DesignSections(nSectionCur).Supports(MySPindexNew).WallIndex).UseRT_Wall Then
                    ' -270 is not tested here because the -269 lower limit already rejects it for
                    ' non-element supports.
                    If MyVal = 90 Or MyVal = 270 Or MyVal = -90 Then
                        MyMsg = "NOTE: Support is vertical!"
                        MsgBox(MyMsg, , MyProgName & ": INVALID ANGLE")
                        Throw New Exception(MyMsg)
                    End If
                End If
                ' The bands are open, so 80 and 100 themselves pass silently. Example: 85 opens an
                ' OK/Cancel box. Cancel throws and keeps focus in the box, while OK keeps 85.
                If MyVal < 100 And MyVal > 80 Then
                    MyMsg = "NOTE: Support is nearly vertical!" & vbCrLf
                    MyMsg = MyMsg & "Do you want to keep this value?"
                    Response = MsgBox(MyMsg, MsgBoxStyle.OkCancel, MyProgName & ": NEAR VERTICAL ANGLE")
                    If Response <> MsgBoxResult.Ok Then
                        Throw New Exception("NEAR VERTICAL ANGLE")
                    End If
                End If

                ' This is the mirror band below zero. Example: -95 asks for confirmation and -80
                ' does not.
                If MyVal > -100 And MyVal < -80 Then
                    MyMsg = "NOTE: Support is nearly vertical!" & vbCrLf
                    MyMsg = MyMsg & "Do you want to keep this value?"
                    Response = MsgBox(MyMsg, MsgBoxStyle.OkCancel, MyProgName & ": NEAR VERTICAL ANGLE")
                    If Response <> MsgBoxResult.Ok Then
                        Throw New Exception("NEAR VERTICAL ANGLE")
                    End If
                End If

                ' Covers angles near 270. Example: 265 prompts, while 270 itself is rejected above
                ' unless the wall uses UseRT_Wall.
                If MyVal < 280 And MyVal > 260 Then
                    MyMsg = "NOTE: Support is nearly vertical!" & vbCrLf
                    MyMsg = MyMsg & "Do you want to keep this value?"
                    Response = MsgBox(MyMsg, MsgBoxStyle.OkCancel, MyProgName & ": NEAR VERTICAL ANGLE")
                    If Response <> MsgBoxResult.Ok Then
                        Throw New Exception("NEAR VERTICAL ANGLE")
                    End If
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Rfix_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Rfix.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Validates the effective percentage of the fixed length. Negative values are rejected. Values
    ''' outside the typical 25 to 100 band are accepted, but the user is offered the nearer bound.
    ''' </summary>
    Private Sub TXT_Rfix_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Rfix.Validating
        Dim MyVal As Double
        Dim MyMsg As String
        Dim RFIXSTD As Double = 25
        Dim Rmin As Double = 0
        Dim RFIXMAX As Double = 100
        Dim Response As Integer
        Dim MyTitle = "Warning: Invalid Value" 'initialization added 11/16/2019
        Try
            ValidateNumber(sender)
            MyVal = sender.Text
            ' MyVal is read once, so the two checks below both test the typed value. Their ranges
            ' do not overlap, so at most one prompt appears.
            If MyVal < Rmin Then
                MyMsg = "Note: effective percent of fixed length must be >" & Rmin & " % of Lfix"
                MsgBox(MyMsg, , MyTitle)
                Throw New Exception(MyMsg)
            End If
            ' Example: 150 typed, then Yes, sets the box to 100. No keeps 150.
            If MyVal > RFIXMAX Then
                MyMsg = "Typical effectiveness values between " & RFIXSTD & "% and " & RFIXMAX & vbCrLf
                MyMsg = MyMsg & "Would you like to use " & RFIXMAX & "%?"
                Response = MsgBox(MyMsg, MsgBoxStyle.YesNo, "Note: Possible unreasonable values")
                If Response = MsgBoxResult.Yes Then
                    sender.text = RFIXMAX
                End If
            End If

            ' Example: 10 typed, then Yes, sets the box to 25. A typed 0 passes the negative check
            ' and reaches this prompt.
            If MyVal < RFIXSTD Then
                MyMsg = "Typical effectiveness values between " & RFIXSTD & "% and " & RFIXMAX & vbCrLf
                MyMsg = MyMsg & "Would you like to use " & RFIXSTD & "%?"
                Response = MsgBox(MyMsg, MsgBoxStyle.YesNo, "Note: Possible unreasonable values")
                If Response = MsgBoxResult.Yes Then
                    sender.text = RFIXSTD
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try


    End Sub


    ''' <summary>
    ''' One Validated handler clears errors for both the slab live-load box and the thermal box.
    ''' </summary>
    Private Sub TXT_wL_e_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_LLslab.Validated, TXT_ThermalE.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' The slab live-load box accepts any number, including negatives.
    ''' </summary>
    Private Sub TXT_wL_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_LLslab.Validating
        Try
            ValidateNumber(sender)
            Dim MyVal As Double = sender.Text
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The thermal box also accepts any number. Its handler is separate but has the same body as
    ''' the slab live-load handler.
    ''' </summary>
    Private Sub TXT_thermal_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_ThermalE.Validating
        Try
            ValidateNumber(sender)
            Dim MyVal As Double = sender.Text
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub
    ''' <summary>
    ''' When the support is active, the prestress group is enabled unless the support type is at
    ''' index 4, in which case its state is left as it was.
    ''' </summary>
    Private Sub CHK_Active_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_Active.CheckedChanged
        If Me.CHK_Active.Checked Then
            'MOD 11/15/2019 CHANGED ts TO CBX_SupportType.SELECTED INDEX
            If CBX_SupportType.SelectedIndex = 4 Then

            Else
                GRB_PrestressOptions.Enabled = True
                GRB_PrestressOptions.Enabled = True
            End If
        Else
            GRB_PrestressOptions.Enabled = False
            GRB_PrestressOptions.Enabled = False
            ' Unchecking AdjustPrestress fires its CheckedChanged handler, which disables
            ' TXT_Prestress, so deactivating also locks the prestress value.
            CHK_AdjustPrestress.Checked = False

        End If
    End Sub

    ''' <summary>
    ''' Keeps the prestress box editable exactly when adjustment is checked.
    ''' </summary>
    Private Sub CHK_AdjustPrestress_CheckedChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_AdjustPrestress.CheckedChanged
        If CHK_AdjustPrestress.Checked Then
            TXT_Prestress.Enabled = True
        Else
            TXT_Prestress.Enabled = False
        End If
    End Sub
#Region "Types of Support of Walls with Different Radio Buttons"
#Region "RB_Tiebacks"
    ''' <summary>
    ''' Called with the tieback radio state rather than wired to an event. When checked, it fills
    ''' CBX_Index with anchor names, restores the selection, sets the X position from the wall and
    ''' enables the tieback inputs. When unchecked, it hides the helical and section-type controls.
    ''' </summary>
    Private Sub RB_Tieback_CheckedChanged(ByVal IsChecked As Boolean)
        If IsChecked Then
            Dim nsecCur As Integer
            nsecCur = nSectionCur
            ' A negative current section index is clamped to 0, so the section lookups below
            ' always use a valid index.
            If nsecCur < 0 Then
                nsecCur = 0
            End If
            'MOD 11/15/2019 ADDED HIDING OF THE OLD 'GRB_TEMPERATURE' WINDOWS ELEMENT.
            GRB_Temperature.Visible = False


            ' The list is cleared first so that repeated calls do not add the names twice.
            CBX_Index.Items.Clear()
            If Project3D.DesignSections(nsecCur).ShapeType = GeoShape.arch Then
                PAN_AngB.Visible = True
            End If
            If EnableHelicalAnchors Then
                CHK_IsHelical.Enabled = True
            Else
                CHK_IsHelical.Enabled = False
            End If

            ShowStrutSlabBoxes(False, False, False, False)
            EfgGroupBox10.Visible = False
            Dim Index As Integer
            Dim MyName As String
            Dim ntb As Integer
            Try
                ' The names come from Tiebacks unless helical anchors are enabled and
                ' CHK_IsHelical is checked, in which case they come from HelicalAnchors.
                If Not EnableHelicalAnchors Then
                    Index = Project3D.Tiebacks.GetUpperBound(0)
                    For ntb = 0 To Index
                        CBX_Index.Items.Add(Project3D.Tiebacks(ntb).Name)
                    Next
                Else
                    If CHK_IsHelical.Checked Then
                        Index = Project3D.HelicalAnchors.GetUpperBound(0)
                        For ntb = 0 To Index
                            CBX_Index.Items.Add(Project3D.HelicalAnchors(ntb).Name)
                        Next
                    Else
                        Index = Project3D.Tiebacks.GetUpperBound(0)
                        For ntb = 0 To Index
                            MyName = Project3D.Tiebacks(ntb).Name

                            ' Blank names are replaced in the project data itself, not just in the
                            ' list. Example: an unnamed tieback at index 2 becomes "Anchor 2".
                            If MyName = "" Then
                                Project3D.Tiebacks(ntb).Name = "Anchor " & ntb
                            End If
                            CBX_Index.Items.Add(Project3D.Tiebacks(ntb).Name)
                        Next
                    End If
                    CHK_IsHelical.Visible = True
                End If
                ' Tiebacks.GetUpperBound(0) is -1 when the array is empty, and an empty list is
                ' left without a selection. A MySPIndex past the end of the list falls back to
                ' the first entry.
                If MySPIndex <= Index Then
                    CBX_Index.SelectedIndex = MySPIndex
                ElseIf CBX_Index.Items.Count > 0 Then
                    CBX_Index.SelectedIndex = 0
                End If

                Call EnableGRBoxes(False)
                ' X is set to the right face of the support's wall, its X plus w. When WallIndex
                ' is negative, TXT_X keeps its current text.
                If MySP.WallIndex >= 0 Then
                    TXT_X.Text = Project3D.DesignSections(nsecCur).Staging(MySP.WallIndex).MyWall.X + Project3D.DesignSections(nsecCur).Staging(MySP.WallIndex).MyWall.w
                Else
                    'nothing; X = zero; leave as is.
                End If
                ' If an exception occurs anywhere in this Try, the rest of the block is skipped
                ' without any message. The steps after End Try still run.
                TXT_Lfix.Enabled = True
                TXT_Lfree.Enabled = True
                CBX_Index.Enabled = True
                CHK_NonLinear.Enabled = False
                TXT_Angle.Enabled = True
                TXT_LLslab.Enabled = False
                GRB_Unbraced.Enabled = False
                CHK_UserUnbraced.Checked = False
                CHK_UserUnbraced.Enabled = False
                TXT_LLslab.Enabled = False
                TXT_K.Enabled = False
                RBTN_EditSection.Enabled = True
                GRB_PrestressOptions.Enabled = True

                ' Rfix applies only to spring or FE analysis, so its panel follows those two
                ' flags.
                If Project3D.DesignSections(nsecCur).UseSprings Or Project3D.DesignSections(nsecCur).UseFE Then
                    PAN_Rfix.Visible = True
                Else
                    PAN_Rfix.Visible = False
                End If

            Catch ex As Exception
                'do nothing
            End Try
            CHK_AutoLength.Enabled = False
            GroupBox1.Enabled = False 'from tiebacks

            ' With a right wall and both wall indices set, the panel is hidden when the tieback
            ' spans two different walls and shown when both ends are on the same wall.
            If Project3D.DesignSections(nsecCur).UseSprings Or Project3D.DesignSections(ModMain.nDesignSection).UseFE Then
                If Project3D.DesignSections(nsecCur).UseRightWall Then
                    If MySP.WallIndexEnd >= 0 And MySP.WallIndex >= 0 Then
                        If Not MySP.WallIndex = MySP.WallIndexEnd Then
                            PAN_Rfix.Visible = False
                        Else
                            PAN_Rfix.Visible = True
                        End If
                    Else
                        PAN_Rfix.Visible = True
                    End If
                End If
            End If


            ' The moment-connection dropdown mirrors the slab stiffness box, so both end up
            ' disabled for tiebacks.
            SLAB_EffectI.Enabled = False
            DRP_MomentConnect.Enabled = SLAB_EffectI.Enabled
            DisableNotApplicableItemsForTwoWalls(0, MySP) 'tieback, compression strut, moment

            ' The stiffness panel shows for spring analysis. The FE flag, read from the section at
            ' ModMain.nDesignSection, can also force it visible.
            PAN_StiffnessOptions.Visible = Project3D.DesignSections(nsecCur).UseSprings
            If Project3D.DesignSections(ModMain.nDesignSection).UseFE Then
                PAN_StiffnessOptions.Visible = True
            End If
        Else
            ' Unchecking the tieback hides the helical option and the section-type combo. Other
            ' controls are left for the newly selected support type to set.
            CHK_IsHelical.Enabled = False
            CHK_IsHelical.Visible = False
            CBX_SectionType.Visible = False
        End If
    End Sub
#End Region
#End Region
End Class
End Namespace
