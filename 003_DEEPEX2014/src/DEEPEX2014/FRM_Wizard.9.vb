' Validates the wizard's numeric inputs, fills unit captions and default dimensions for the chosen
' unit system, moves between the wizard's tab pages, and finally builds the design-section model.
' Each Validating handler runs a number check and then a range check. On any exception it cancels
' the focus change and shows the message through ErrorProvider1, and the matching Validated
' handler clears that error once the value passes. Next on the last tab calls
' GenerateMyWizardModel, then ExamineAllLinks, then hides the form. Leaving tab 1 with problem
' type 5 first runs the deadman wall-length check.
Imports DeepEx
Imports DeepEX2014.ModMain
Namespace DEEPEX2014
Partial Public Class FRM_Wizard
    Inherits System.Windows.Forms.Form
#Region "MAIN WINDOW ITEMS"
    ''' <summary>
    ''' Checks the support count. A negative value throws, and the Catch turns that into a cancelled
    ''' focus change plus an error icon. A value outside Nmin to Nmax instead asks whether to snap
    ''' to the nearer bound; answering No keeps the entry and does not cancel.
    ''' </summary>
    Private Sub TXT_NSup_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Nsupports.Validating
        Dim L_width As Double
        Dim Abutment As Boolean = True
        Try
            ' If ValidateNumber throws, the Catch below cancels the edit before the Text is
            ' converted.
            MOD_DesignSections.ValidateNumber(sender)

            Dim Nmin As Double = 0
            Dim Nmax As Double = 10
            Dim Nstr As String = " supports "
            ' sender is typed Object, so Text is read by late binding and converted to Double
            ' implicitly.
            Dim Ntotal As Double = sender.Text
            Dim Ncurr As Double = Math.Min(Nmax, Math.Round(L_width / 2, 2))
            Dim MyStr As String
            ' The message box is shown before the throw, so the same text appears in the dialog
            ' and then on the error icon.
            If Ntotal < 0 Then 'we allow zero
                MyStr = "Number of supports  must be greater than 0."
                MsgBox(MyStr, , "DEEP Warning:")
                Throw New System.Exception(MyStr)
            End If
            If Abutment Then
                If Ntotal < Nmin Or Ntotal > Nmax Then
                    MyStr = "Most excavation have between " & Nmin & " " & Nstr & " and " & Nmax & " " & Nstr
                    MyStr = MyStr & vbCrLf
                    ' Example: entering 14 gives Ntotal > Nmax = 10, so the prompt offers 10 and
                    ' Ncurr becomes 10; Yes writes 10 back into the box.
                    If Ntotal > Nmax Then
                        MyStr = MyStr & "Do you want to use " & Nmax & " " & Nstr & " ?"
                        Ncurr = Nmax
                    Else
                        MyStr = MyStr & "Do you want to use " & Nmin & " " & Nstr & " ?"
                        Ncurr = Nmin
                    End If
                    ' Setting Text does not raise Validating by itself, so the replaced value is
                    ' checked again only the next time the box loses focus.
                    Dim Ans As Integer = MsgBox(MyStr, MsgBoxStyle.YesNo, "DEEP Warning:")
                    If Ans = MsgBoxResult.Yes Then sender.Text = Ncurr
                End If
            End If
        Catch ex As Exception
            ' Cancelling keeps focus in the box until the entry passes.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the icon set by TXT_q_Validating once a surcharge value has passed; the three
    ''' surcharge boxes share this handler.
    ''' </summary>
    Private Sub TXT_q_Validated(sender As Object, e As EventArgs) Handles TXT_q1.Validated, TXT_q2.Validated, TXT_Qtriang.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
    End Sub
    ''' <summary>
    ''' The two-step and triangular surcharge boxes share this check.
    ''' </summary>
    Private Sub TXT_q_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_q1.Validating, TXT_q2.Validating, TXT_Qtriang.Validating
        'Type-specific validation
        Dim qmin As Double
        Dim MyU As String
        Try
            MOD_DesignSections.ValidateNumber(sender)
            Dim q As Double = sender.Text
            ' UnitSystem 1 labels the limit in ksf and any other value in kPa; the minimum is 0 in
            ' both, so only the message unit differs.
            If Project3D.GeneralInfo.UnitSystem = 1 Then
                qmin = 0 : MyU = "ksf"
            Else
                qmin = 0 : MyU = "kPa"
            End If
            ' Example: -2 in kPa mode gives "The minimum surcharge must be >= 0 kPa", shown first
            ' in a dialog and then on the error icon.
            If q < qmin Then
                Dim ErrStr As String = "The minimum surcharge must be >= " & qmin & " " & MyU
                MsgBox(ErrStr, , "DEEP Warning:")
                Throw New System.Exception(ErrStr)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Lq_Validated(sender As Object, e As EventArgs) Handles TXT_LQ1.Validated, TXT_LQ_Triang.Validated, TXT_LQ2.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
    End Sub
    ''' <summary>
    ''' The load length boxes only need a non-empty, numeric, non-negative value, which
    ''' ValidatePositiveNumber checks.
    ''' </summary>
    Private Sub TXT_Lq_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_LQ1.Validating, TXT_LQ_Triang.Validating, TXT_LQ2.Validating
        'Type-specific validation
        Try
            ValidatePositiveNumber(sender)
            Dim q As Double = sender.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds every unit caption for unit system MyU, then overwrites the geometry, mooring and
    ''' block boxes with defaults for that system, so values typed before a unit switch are
    ''' replaced.
    ''' </summary>
    Private Sub Me_Convert_Units(ByVal MyU As Integer)
        Dim MyInfo0 As ProjectInformation
        ' MyInfo0 is a local structure filled by ResetProjectInfo, and it serves here only as the
        ' source of the unit strings.
        MODprojectInfo.ResetProjectInfo(MyInfo0, MyU)
        LAB_L1.Text = MyInfo0.UnitL
        LAB_L2.Text = MyInfo0.UnitL
        LAB_L3.Text = MyInfo0.UnitL
        LAB_L4.Text = MyInfo0.UnitL
        LAB_L5.Text = MyInfo0.UnitL
        LAB_L6.Text = MyInfo0.UnitL
        LAB_L7.Text = MyInfo0.UnitL
        LAB_L8.Text = MyInfo0.UnitL
        LAB_L9.Text = MyInfo0.UnitL
        LAB_L10.Text = MyInfo0.UnitL
        LAB_L11.Text = MyInfo0.UnitL
        LAB_L12.Text = MyInfo0.UnitL
        LAB_L13.Text = MyInfo0.UnitL
        LAB_L14.Text = MyInfo0.UnitL
        LAB_L15.Text = MyInfo0.UnitL
        LAB_L16.Text = MyInfo0.UnitL

        LAB_L19.Text = MyInfo0.UnitL
        LAB_L20.Text = MyInfo0.UnitL
        LAB_L21.Text = MyInfo0.UnitL

        LAB_L40.Text = MyInfo0.UnitL
        LAB_L41.Text = MyInfo0.UnitL
        LAB_L42.Text = MyInfo0.UnitL
        LAB_L46.Text = MyInfo0.UnitL
        LAB_L50.Text = MyInfo0.UnitL
        LAB_L51.Text = MyInfo0.UnitL
        LAB_L52.Text = MyInfo0.UnitL
        LAB_L54.Text = MyInfo0.UnitL
        LAB_L59.Text = MyInfo0.UnitL
        LAB_DX40.Text = MyInfo0.UnitD
        LAB_DX41.Text = MyInfo0.UnitD
        ' This caption joins the force unit and the D unit with a slash.
        LAB_SP1.Text = MyInfo0.UnitF & "/" & MyInfo0.UnitD


        LAB_Q1.Text = MyInfo0.UnitS
        LAB_Q2.Text = MyInfo0.UnitS
        LAB_Q3.Text = MyInfo0.UnitS
        LAB_Q4.Text = MyInfo0.UnitS
        Label37.Text = MyInfo0.UnitL

        LAB_L60.Text = MyInfo0.UnitL
        LAB_L61.Text = MyInfo0.UnitL
        LAB_L62.Text = MyInfo0.UnitL
        LAB_L63.Text = MyInfo0.UnitL
        LAB_L64.Text = MyInfo0.UnitL
        LAB_L65.Text = MyInfo0.UnitL
        LAB_L66.Text = MyInfo0.UnitL
        LAB_L70.Text = MyInfo0.UnitL
        LAB_L71.Text = MyInfo0.UnitL
        LAB_L72.Text = MyInfo0.UnitL
        LAB_L73.Text = MyInfo0.UnitL
        LAB_L73.Text = MyInfo0.UnitL
        LAB_L101.Text = MyInfo0.UnitL
        LAB_L102.Text = MyInfo0.UnitL
        LAB_L103.Text = MyInfo0.UnitL
        LAB_L104.Text = MyInfo0.UnitL

        ' The water-level captions take UnitWL rather than UnitL.
        LAB_WL1.Text = MyInfo0.UnitWL
        LAB_WL2.Text = MyInfo0.UnitWL
        LAB_WL3.Text = MyInfo0.UnitWL


        ' MyU = 1 loads one default set and any other value loads the second set. Some boxes take
        ' ProblemType_ constants rather than literals, so what they show depends on those
        ' constants.
        If MyU = 1 Then
            TXT_L1.Text = ProblemType_BreakwaterWall
            TXT_L2.Text = ProblemType_QuayWallSegmental
            TXT_L3.Text = ProblemType_QuayWallSegmental
            TXT_L4.Text = 30
            TXT_BASE_GROUND_EL.Text = -60
            TXT_h1.Text = ProblemType_TopDown
            TXT_Mooring_Load_Normal.Text = 6
            TXT_Mooring_Load_HighWave.Text = 4
            TXT_Mooring_Load_EQK.Text = 3

            TXT_TIDAL.Text = 5
            TXT_D.Text = 45
            TXT_Hwall.Text = 50
            TXT_BlockWidth.Text = ProblemType_3D_ArbitaryPerimeter
            TXT_BlockH.Text = 6
            TXT_BlockOffset.Text = 0.5

            TXT_BLOCK_TOP.Text = 8

            TXT_QuayHexc.Text = 6
            TXT_QuayBaseExtend.Text = ProblemType_SegmentedUnderpin
            TXT_QuayHapr.Text = 8
            TXT_QuayApronExtend.Text = ProblemType_TopDown

        Else
            TXT_L1.text = 8
            TXT_L2.Text = 5
            TXT_L3.Text = 5
            TXT_L4.Text = ProblemType_TopDown
            TXT_BASE_GROUND_EL.Text = -18
            TXT_h1.Text = 3

            TXT_Mooring_Load_Normal.Text = 80
            TXT_Mooring_Load_HighWave.Text = 60
            TXT_Mooring_Load_EQK.Text = 40

            TXT_TIDAL.Text = 1.5
            TXT_D.Text = ProblemType_QuayWallSegmental
            TXT_Hwall.Text = 16.5
            TXT_BlockWidth.Text = 8
            TXT_BlockH.Text = 1.8
            TXT_BlockOffset.Text = 0.25

            TXT_BLOCK_TOP.Text = 4

            TXT_QuayHexc.Text = 2
            TXT_QuayBaseExtend.Text = 4
            TXT_QuayHapr.Text = 2.5
            TXT_QuayApronExtend.Text = 3.5
        End If
        ' LAB_DX10 is set after the defaults, whichever unit system was chosen.
        LAB_DX10.Text = MyInfo0.UnitD

    End Sub

#End Region

    ''' <summary>
    ''' Enables the two-step surcharge and length boxes only while this option is checked. It has no
    ''' Handles clause, so it runs only if attached with AddHandler.
    ''' </summary>
    Private Sub RB_Q_twoStep_CheckedChanged(sender As Object, e As EventArgs)
        If sender.checked = True Then
            TXT_q1.Enabled = True
            TXT_q2.Enabled = True
            TXT_LQ1.Enabled = True
            TXT_LQ2.Enabled = True
        Else
            TXT_q1.Enabled = False
            TXT_q2.Enabled = False
            TXT_LQ1.Enabled = False
            TXT_LQ2.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Enables the triangular surcharge and its length box only while this option is checked. As
    ''' with the two-step handler, there is no Handles clause.
    ''' </summary>
    Private Sub RB_Q_triangular_CheckedChanged(sender As Object, e As EventArgs)
        If sender.checked = True Then
            TXT_Qtriang.Enabled = True
            TXT_LQ_Triang.Enabled = True
        Else
            TXT_Qtriang.Enabled = False
            TXT_LQ_Triang.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Advances one tab per click. On the last tab the same button acts as OK and builds the model
    ''' instead of moving on.
    ''' </summary>
    Private Sub BTN_Next_Click(sender As Object, e As EventArgs) Handles BTN_Next.Click
        Dim iPage As Integer = TBC_Wizard.SelectedIndex
        ' The last-tab test comes first, so with seven tabs, index 6 finishes the wizard before
        ' the fixed-index cases are tested.
        If iPage = TBC_Wizard.TabPages.Count - 1 Then
            BTN_Previous.Visible = True
            BTN_Next.Text = "OK"
            ' The model is generated before the links are examined. The form is only hidden, not
            ' closed, so its controls keep their values.
            GenerateMyWizardModel()
            MOD_DesignSections.ExamineAllLinks(nSectionCur, MOD_3D_Project.Project3D.DesignSections)
            Me.Hide()
            Exit Sub
        ElseIf iPage = 0 Then
            BTN_Previous.Visible = True
            If LangNumber = 1 Then
                BTN_Next.Text = "Successivo"
            Else
                BTN_Next.Text = "Next"
            End If
            TBC_Wizard.SelectedIndex = 1
        ElseIf iPage = 1 Then
            ' For problem type 5, a failed deadman check keeps the user on tab 1. The check may
            ' already have rewritten the wall lengths if the user accepted its offer.
            If MyProblemType = 5 Then
                'examine
                If Not ExamineDeadManReasonableSettings() Then Exit Sub
            End If
            BTN_Previous.Visible = True
            If LangNumber = 1 Then
                BTN_Next.Text = "Successivo"
            Else
                BTN_Next.Text = "Next"
            End If
            TBC_Wizard.SelectedIndex = 2
        ElseIf iPage = 2 Then
            BTN_Previous.Visible = True
            If LangNumber = 1 Then
                BTN_Next.Text = "Successivo"
            Else
                BTN_Next.Text = "Next"
            End If
            TBC_Wizard.SelectedIndex = 3
        ElseIf iPage = 3 Then
            BTN_Previous.Visible = True
            If LangNumber = 1 Then
                BTN_Next.Text = "Successivo"
            Else
                BTN_Next.Text = "Next"
            End If
            TBC_Wizard.SelectedIndex = 4
        ElseIf iPage = 4 Then
            BTN_Previous.Visible = True
            If LangNumber = 1 Then
                BTN_Next.Text = "Successivo"
            Else
                BTN_Next.Text = "Next"
            End If
            TBC_Wizard.SelectedIndex = 5
        ElseIf iPage = TBC_Wizard.TabPages.Count - 2 Then
            BTN_Previous.Visible = True
            BTN_Next.Text = "Next"
            TBC_Wizard.SelectedIndex = TBC_Wizard.TabPages.Count - 1
        Else
            BTN_Previous.Visible = True
            If LangNumber = 1 Then
                BTN_Next.Text = "Successivo"
            Else
                BTN_Next.Text = "Next"
            End If
            TBC_Wizard.SelectedIndex = TBC_Wizard.SelectedIndex + 1
        End If

    End Sub
    ''' <summary>
    ''' Steps back one tab for indexes 1 through 6; index 0 has no case, so the click does nothing
    ''' there.
    ''' </summary>
    Private Sub BTN_Previous_Click(sender As Object, e As EventArgs) Handles BTN_Previous.Click
        Select Case TBC_Wizard.SelectedIndex
            Case 1
                ' Going back to the first tab hides Previous, since there is nowhere further back
                ' to go.
                BTN_Previous.Visible = False
                If LangNumber = 1 Then
                    BTN_Next.Text = "Successivo"
                Else
                    BTN_Next.Text = "Next"
                End If
                TBC_Wizard.SelectedIndex = 0
            Case 2
                BTN_Previous.Visible = True
                If LangNumber = 1 Then
                    BTN_Next.Text = "Successivo"
                Else
                    BTN_Next.Text = "Next"
                End If
                TBC_Wizard.SelectedIndex = 1
            Case 3
                BTN_Previous.Visible = True
                If LangNumber = 1 Then
                    BTN_Next.Text = "Successivo"
                Else
                    BTN_Next.Text = "Next"
                End If
                TBC_Wizard.SelectedIndex = 2
            Case 4
                BTN_Previous.Visible = True
                If LangNumber = 1 Then
                    BTN_Next.Text = "Successivo"
                Else
                    BTN_Next.Text = "Next"
                End If
                TBC_Wizard.SelectedIndex = 3
            Case 5
                BTN_Previous.Visible = True
                If LangNumber = 1 Then
                    BTN_Next.Text = "Successivo"
                Else
                    BTN_Next.Text = "Next"
                End If
                TBC_Wizard.SelectedIndex = 4
            Case 6
                BTN_Previous.Visible = True
                BTN_Next.Text = "OK"
                TBC_Wizard.SelectedIndex = 5
        End Select
    End Sub
    ''' <summary>
    ''' Checks that the two wall lengths suit a deadman layout and, if not, offers replacements. It
    ''' returns False whenever the entered lengths failed, even when the user accepted the
    ''' replacements, so Next must be pressed again to pass.
    ''' </summary>
    Private Function ExamineDeadManReasonableSettings() As Boolean
        Dim Reasonable As Boolean = True
        Dim H1min, H1 As Double
        Dim ad As Double = 15
        H1min = 30
        H1 = TXT_D.Text
        ' UnitSystem 1 uses a minimum of 30 with a margin of 15; any higher value uses 10 and 5.
        If Project3D.GeneralInfo.UnitSystem > 1 Then
            H1min = 10
            ad = 5
        End If
        ' Example in unit system 1: D = 20 gives 20 + 15 = 35, then Max(35, 30 + 15) = 45. So
        ' TXT_Hwall2 must be at least 45 and TXT_Hwall at least 30.
        H1 += ad
        H1 = Math.Max(H1, H1min + ad)
        Dim H1w, H2w As Double
        H1w = TXT_Hwall.Text
        H2w = TXT_Hwall2.Text
        ' Either shortfall triggers the prompt, and the proposed lengths are exactly these two
        ' minimums.
        If H1w < H1min Or H2w < H1 Then
            Reasonable = False
            Dim s As String = "Dimensions do not appear to be reasonable for a deadman type wall. Would you like DeepEX to select wall lengths?" & vbCrLf
            s += "We will set deadman wall length H1= " & Math.Round(H1min, 3) & Project3D.GeneralInfo.UnitL & vbCrLf
            s += "and the front wall length H2= " & Math.Round(H1, 3) & Project3D.GeneralInfo.UnitL
            If MsgBox(s, MsgBoxStyle.YesNo, MyProgName & ":  Unreasonable dimensions") = MsgBoxResult.Yes Then
                TXT_Hwall.Text = H1min
                TXT_Hwall2.Text = H1
            End If
        End If
        Return Reasonable
    End Function
    ''' <summary>
    ''' Setting SelectedIndex in the button handlers raises this event afterwards. The captions
    ''' set here, in the selected language, are therefore the ones left showing.
    ''' </summary>
    Private Sub TBC_Wizard_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TBC_Wizard.SelectedIndexChanged
        ' Captions are reset from the index alone, so any route to a tab, including clicking its
        ' header, ends with the same button state.
        Select Case TBC_Wizard.SelectedIndex
            Case 0
                BTN_Previous.Visible = False
                BTN_Next.Text = If(LangNumber = 1, "Successivo", "Next")
            Case 1 To 5
                BTN_Previous.Visible = True
                BTN_Next.Text = If(LangNumber = 1, "Successivo", "Next")
            Case 6
                BTN_Previous.Visible = True
                BTN_Next.Text = "Ok"
        End Select
    End Sub
    ''' <summary>
    ''' Builds the current design section's model. It clears the section's soil changes and
    ''' prescribed loads, sets UseSprings and UseFE from the analysis radio buttons, and passes the
    ''' section, its staging and its info to Launch_Wizard_Model.
    ''' </summary>
    Public Sub GenerateMyWizardModel()
        Dim MyU1 = MOD_3D_Project.Project3D.GeneralInfo.UnitSystem
        Dim UnitConv As UnitConversion
        ' A converter is set only when the unit system differs from MyUnitSystem0. Both systems
        ' are reduced by one before being passed to UnitConvert.
        If MyUnitSystem0 <> MyU1 Then
            UnitConv = MOD_UnitConversions.DetermineUnitConvertor(MOD_UnitConversions.UnitConvert(MyUnitSystem0 - 1), MOD_UnitConversions.UnitConvert(MyU1 - 1))
        End If
        MOD_3D_Project.Project3D.DesignSections(nSectionCur).Soil_Changes.Clear()
        MOD_3D_Project.Project3D.DesignSections(nSectionCur).PrescribedLoads.Clear()
        Dim CreateRigidModel As Boolean
        Dim CreateSpringModel As Boolean
        ' With both analyses chosen, UseSprings is set True here and then False by the next block,
        ' while both Create flags stay True.
        If RB_Paratie.Checked = True Or RB_AnalysisBoth.Checked = True Then
            MOD_3D_Project.Project3D.DesignSections(nSectionCur).UseSprings = True
            CreateSpringModel = True
        End If
        If RB_Conventional.Checked = True Or RB_AnalysisBoth.Checked = True Then
            MOD_3D_Project.Project3D.DesignSections(nSectionCur).UseSprings = False
            CreateRigidModel = True
        End If
        Dim CreateFEModel As Boolean
        ' FEM clears UseSprings and sets UseFE; this method only ever sets UseFE to True.
        If RB_FEM.Checked Then
            MOD_3D_Project.Project3D.DesignSections(nSectionCur).UseSprings = False
            MOD_3D_Project.Project3D.DesignSections(nSectionCur).UseFE = True
            CreateFEModel = True
        End If
        Launch_Wizard_Model(Me, MyW1, MOD_3D_Project.Project3D.DesignSections(nSectionCur).Staging,
                        MOD_3D_Project.Project3D.DesignSections(nSectionCur).MyInfo, MOD_3D_Project.Project3D.DesignSections(nSectionCur), nSectionCur, CreateRigidModel, CreateSpringModel, CreateFEModel, MOD_3D_Project.Project3D)
    End Sub
    ''' <summary>
    ''' Runs three checks in order: empty, non-numeric, negative. The first failure throws, and its
    ''' message becomes the error text.
    ''' </summary>
    Private Sub ValidatePositiveNumber(sender As System.Object)
        If sender.Text.Length = 0 Then Throw New System.Exception("This is a required field")
        If Not IsNumeric(sender.Text) Then Throw New System.Exception("Enter a numeric value")
        ' The sign test keeps the fraction, so -0.4 is rejected.
        If CDbl(sender.Text) < 0 Then Throw New System.Exception("Enter a positive value")
    End Sub

    ''' <summary>
    ''' Clears the duration box's error icon once its value has passed validation.
    ''' </summary>
    Private Sub TXT_DUR_Validated(sender As Object, e As EventArgs) Handles TXT_DUR.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
        Dim DurU As Double
        Try
        Catch ex As Exception
        End Try
    End Sub


End Class
End Namespace
