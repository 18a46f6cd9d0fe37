' Handlers on the main form that change wall friction settings on the root design section and then
' refresh the project. The resistance-friction routines find the root section and current stage,
' and can ask whether to apply to all stages. They then send one or two numbered commands to
' DeepCommandCenters.Update_Calc_CommandNewDS, rebuild the stage tree, re-examine links and
' redraw. The text-box handlers clamp a typed friction value in Validating and store it in
' Validated into wall data chosen by DFrictionType, then reapply thrust settings, examine links
' and refresh. Pressing Enter runs Validating and then Validated directly, so the clamped text is
' what gets stored.
Imports System.Threading.Thread
Imports System.Math
Imports DEEPEX2014.MOD_DesignSections
Imports DEEPEX2014.MOD_RandD_Functions
Imports Elegant.Ui
Imports GeometryLibNet


Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Always shows the all-stages question and sends only command 12. ApplyToAllStagesB and nW1
    ''' are ByRef, so the caller sees the user's answer and any change Update_Calc_CommandNewDS
    ''' makes to nW1.
    ''' </summary>
    Private Sub TLSTR_ResFriction_Click(ByVal tempB As Boolean, ByRef nW1 As Integer, ByRef ApplyToAllStagesB As Boolean)
        Dim nPS, nS As Integer
        Dim nCmd As Integer = 12
        ' Any failure inside this block is swallowed, but ExamineAllLinks and refreshViews below
        ' still run, using whatever nPS held when the failure happened (0 if it failed before the
        ' first assignment).
        Try
            nPS = nDesignSection
            ' The command goes to the root section, but the stage number nS is read from the
            ' section currently selected. That means a child's StageCur is applied to its parent.
            nPS = GetMyDSparent(Project3D.DesignSections, nPS, True)
            nS = Project3D.DesignSections(nDesignSection).StageCur

            ' ask the user if he/she wants to apply all stages
            If MsgBox(Reports.lstr(5092), MsgBoxStyle.YesNo, Reports.lstr(5000)) = MsgBoxResult.Yes Then
                ' A Yes answer only ever sets the flag to True. A No answer leaves the incoming
                ' value unchanged, so a True passed in by the caller stays True.
                ApplyToAllStagesB = True
            End If

            nCmd = 12
            ' Arguments after the stage are the command number, tempB, 0, the all-stages flag,
            ' False and nW1 ByRef. The same layout is used by every handler here except the
            ' CoulombDAS one.
            DeepCommandCenters.Update_Calc_CommandNewDS(Project3D.DesignSections(nPS), nS, nCmd,
                                                        tempB, 0, ApplyToAllStagesB, False, nW1, 0)
            Try ' the move to stage where that updates the Tree might not exist in certain modes
                Update_GenTreeStageAssumptions(nPS, nS, Project3D.DesignSections, TREE_ALL, Project3D)
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
        'Finally, analyze the links within the project design section and update with proper changes
        ExamineAllLinks(nPS, Project3D.DesignSections)
        refreshViews()
    End Sub


    ''' <summary>
    ''' Same flow as TLSTR_ResFriction_Click, but the question is asked only when AskAgainB is True,
    ''' so a caller can reuse an earlier answer. Command 29 is sent first, and command 12 follows
    ''' only when tempB is True. Unlike TLSTR_ResFriction_Click, GetMyDSparent is called without the
    ''' third argument.
    ''' </summary>
    Private Sub TLSTR_ResFrictionCaquot_Click(ByVal tempB As Boolean, ByRef nW1 As Integer, ByRef AskAgainB As Boolean, ByRef ApplyToAllStagesB As Boolean)
        Dim nPS, nS, nCmd2 As Integer
        Dim nCmd1 As Integer = -1
        Try
            nPS = nDesignSection
            nPS = GetMyDSparent(Project3D.DesignSections, nPS)
            nS = Project3D.DesignSections(nDesignSection).StageCur
            ' ask the user if he/she wants to apply all stages
            If AskAgainB Then
                If MsgBox(Reports.lstr(5092), MsgBoxStyle.YesNo, Reports.lstr(5000)) = MsgBoxResult.Yes Then
                    ApplyToAllStagesB = True
                End If
            End If
            ' The method-specific command must go before command 12. When tempB is False only this
            ' command is sent.
            nCmd1 = 29
            DeepCommandCenters.Update_Calc_CommandNewDS(Project3D.DesignSections(nPS), nS, nCmd1,
                                                         tempB, 0, ApplyToAllStagesB, False, nW1, 0)
            nCmd2 = -1
            ' nCmd2 stays -1 and is never sent when tempB is False.
            If tempB = True Then
                nCmd2 = 12
                DeepCommandCenters.Update_Calc_CommandNewDS(Project3D.DesignSections(nPS), nS, nCmd2,
                                                             tempB, 0, ApplyToAllStagesB, False, nW1, 0)
            End If
            Try
                Update_GenTreeStageAssumptions(nPS, nS, Project3D.DesignSections, TREE_ALL, Project3D)
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
        'Finally, analyze the links within the project design section and update with proper changes
        MOD_DesignSections.ExamineAllLinks(nPS, Project3D.DesignSections)
        refreshViews()
    End Sub

    ''' <summary>
    ''' Identical to the Caquot handler except that the first command is 30.
    ''' </summary>
    Private Sub TLSTR_ResFrictionLancellotta_Click(ByVal tempB As Boolean, ByRef nW1 As Integer, ByRef AskAgainB As Boolean, ByRef ApplyToAllStagesB As Boolean)
        Dim nPS, nS, nCmd2 As Integer
        Dim nCmd1 As Integer = -1
        Try
            nPS = nDesignSection
            nPS = GetMyDSparent(Project3D.DesignSections, nPS)
            nS = Project3D.DesignSections(nDesignSection).StageCur
            ' ask the user if he/she wants to apply all stages
            If AskAgainB Then
                If MsgBox(Reports.lstr(5092), MsgBoxStyle.YesNo, Reports.lstr(5000)) = MsgBoxResult.Yes Then
                    ApplyToAllStagesB = True
                End If
            End If
            ' Command 30 is sent first, then command 12 if tempB is True.
            nCmd1 = 30
            DeepCommandCenters.Update_Calc_CommandNewDS(Project3D.DesignSections(nPS), nS, nCmd1,
                                                        tempB, 0, ApplyToAllStagesB, False, nW1, 0)
            nCmd2 = -1
            If tempB = True Then
                nCmd2 = 12
                DeepCommandCenters.Update_Calc_CommandNewDS(Project3D.DesignSections(nPS), nS, nCmd2,
                                                        tempB, 0, ApplyToAllStagesB, False, nW1, 0)
            End If
            Try
                Update_GenTreeStageAssumptions(nPS, nS, Project3D.DesignSections, TREE_ALL, Project3D)
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
        'Finally, analyze the links within the project design section and update with proper changes
        ExamineAllLinks(nPS, Project3D.DesignSections)
        refreshViews()
    End Sub

    ''' <summary>
    ''' Identical to the Caquot handler except that the first command is 78.
    ''' </summary>
    Private Sub TLSTR_ResFrictionDM72_Click(ByVal tempB As Boolean, ByRef nW1 As Integer, ByRef AskAgainB As Boolean, ByRef ApplyToAllStagesB As Boolean)
        Dim nPS, nS, nCmd2 As Integer
        Dim nCmd1 As Integer = -1
        Try
            nPS = nDesignSection
            nPS = GetMyDSparent(Project3D.DesignSections, nPS)
            nS = Project3D.DesignSections(nDesignSection).StageCur
            ' ask the user if he/she wants to apply all stages
            If AskAgainB Then
                If MsgBox(Reports.lstr(5092), MsgBoxStyle.YesNo, Reports.lstr(5000)) = MsgBoxResult.Yes Then
                    ApplyToAllStagesB = True
                End If
            End If
            ' Command 78 is sent first, then command 12 if tempB is True.
            nCmd1 = 78
            DeepCommandCenters.Update_Calc_CommandNewDS(Project3D.DesignSections(nPS), nS, nCmd1,
                                                         tempB, 0, ApplyToAllStagesB, False, nW1, 0)
            nCmd2 = -1
            If tempB = True Then
                nCmd2 = 12
                DeepCommandCenters.Update_Calc_CommandNewDS(Project3D.DesignSections(nPS), nS, nCmd2,
                                                        tempB, 0, ApplyToAllStagesB, False, nW1, 0)
            End If
            Try
                Update_GenTreeStageAssumptions(nPS, nS, Project3D.DesignSections, TREE_ALL, Project3D)
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
        'Finally, analyze the links within the project design section and update with proper changes
        ExamineAllLinks(nPS, Project3D.DesignSections)
        refreshViews()
    End Sub

    ''' <summary>
    ''' The first command number is not fixed here: the caller supplies it in nB. Command 12 then
    ''' follows when tempB is True, as in the other method handlers.
    ''' </summary>
    Private Sub TLSTR_ResFrictionEC7_Click(ByVal tempB As Boolean, ByRef nW1 As Integer, ByRef AskAgainB As Boolean, ByRef ApplyToAllStagesB As Boolean, ByRef nB As Integer)
        Dim nPS, nS As Integer
        Dim nCmd1 As Integer
        Try
            nPS = nDesignSection
            nPS = GetMyDSparent(Project3D.DesignSections, nPS)
            nS = Project3D.DesignSections(nDesignSection).StageCur
            ' ask the user if he/she wants to apply all stages
            If AskAgainB Then
                If MsgBox(Reports.lstr(5092), MsgBoxStyle.YesNo, Reports.lstr(5000)) = MsgBoxResult.Yes Then
                    ApplyToAllStagesB = True
                End If
            End If
            ' nB is sent as-is, with no range check. Whatever the caller passes reaches the
            ' command center.
            DeepCommandCenters.Update_Calc_CommandNewDS(Project3D.DesignSections(nPS), nS, nB,
                                                     tempB, 0, ApplyToAllStagesB, False, nW1, 0)
            nCmd1 = -1
            If tempB = True Then
                nCmd1 = 12
                DeepCommandCenters.Update_Calc_CommandNewDS(Project3D.DesignSections(nPS), nS, nCmd1,
                                                     tempB, 0, ApplyToAllStagesB, False, nW1, 0)
            End If
            Try
                Update_GenTreeStageAssumptions(nPS, nS, Project3D.DesignSections, TREE_ALL, Project3D)
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
        'Finally, analyze the links within the project design section and update with proper changes
        ExamineAllLinks(nPS, Project3D.DesignSections)
        refreshViews()
    End Sub

    ''' <summary>
    ''' Same two-step flow with command 84. Unlike the other handlers, nW1 is also passed as the
    ''' fifth argument, where the others pass 0.
    ''' </summary>
    Private Sub TLSTR_ResFrictionCoulombDAS_Click(ByVal tempB As Boolean, ByRef nW1 As Integer, ByRef AskAgainB As Boolean, ByRef ApplyToAllStagesB As Boolean)
        Dim nPS, nS, nCmd2 As Integer
        Dim nCmd1 As Integer = -1
        Try
            nPS = nDesignSection
            nPS = GetMyDSparent(Project3D.DesignSections, nPS)
            nS = Project3D.DesignSections(nDesignSection).StageCur
            ' ask the user if he/she wants to apply all stages
            If AskAgainB Then
                If MsgBox(Reports.lstr(5092), MsgBoxStyle.YesNo, Reports.lstr(5000)) = MsgBoxResult.Yes Then
                    ApplyToAllStagesB = True
                End If
            End If
            nCmd1 = 84
            ' nW1 appears twice here, once by value in the fifth position and once ByRef as the
            ' eighth argument.
            DeepCommandCenters.Update_Calc_CommandNewDS(Project3D.DesignSections(nPS), nS, nCmd1,
                                                      tempB, nW1, ApplyToAllStagesB, False, nW1, 0)
            nCmd2 = -1
            If tempB = True Then
                nCmd2 = 12
                DeepCommandCenters.Update_Calc_CommandNewDS(Project3D.DesignSections(nPS), nS, nCmd2,
                                                         tempB, nW1, ApplyToAllStagesB, False, nW1, 0)
            End If
            Try
                Update_GenTreeStageAssumptions(nPS, nS, Project3D.DesignSections, TREE_ALL, Project3D)
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
        'Finally, analyze the links within the project design section and update with proper changes
        ExamineAllLinks(nPS, Project3D.DesignSections)
        refreshViews()
    End Sub

    ''' <summary>
    ''' KeyValue 13 is the Enter key. Validating runs first to clamp the text box into range, then
    ''' Validated stores the clamped text. Reversing the order would store an unclamped value. Other
    ''' keys do nothing.
    ''' </summary>
    Private Sub RTXT_WALL1_D_KeyPressed(sender As Object, e As KeyEventArgs) Handles RTXT_Wall1_D.KeyDown
        Try
            If e.KeyValue.ToString = "13" Then
                Dim temps As String
                temps = RTXT_Wall1_D.Text
                RTXT_WALl1_D_Validating(sender, Nothing)
                RTXT_WALl1_D_Validated(sender, Nothing)
            Else
            End If
        Catch ex As Exception

        End Try
    End Sub
    'RTXT_Wall1_Ddrive
    Private Sub RTXT_WALL1_Ddrive_KeyPressed(sender As Object, e As KeyEventArgs)
        Try
            ' Enter triggers the Ddrive pair. No Validating handler for Ddrive appears in this
            ' file, so any range check depends on that routine.
            If e.KeyValue.ToString = "13" Then
                Dim temps As String
                temps = RTXT_Wall1_Ddrive.Text
                RTXT_WALl1_Ddrive_Validating(sender, Nothing)
                RTXT_WALl1_Ddrive_Validated(sender, Nothing)
            Else
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Enter runs the wall 2 Validating and Validated routines in that order, passing Nothing as
    ''' the event data.
    ''' </summary>
    Private Sub RTXT_WALL2_D_KeyPressed(sender As Object, e As KeyEventArgs) Handles RTXT_Wall2_D.KeyDown
        Try
            If e.KeyValue.ToString = "13" Then
                RTXT_WALl2_D_Validating(sender, Nothing)
                RTXT_WALl2_D_Validated(sender, Nothing)
            Else
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' This is bound to RTXT_Wall2_Drive.KeyDown and forwards Enter to the wall 2 Ddrive routines.
    ''' </summary>
    Private Sub RTXT_WALL2_Ddrive_KeyPressed(sender As Object, e As KeyEventArgs) Handles RTXT_Wall2_Drive.KeyDown
        Try
            If e.KeyValue.ToString = "13" Then
                RTXT_WALl2_Ddrive_Validating(sender, Nothing)
                RTXT_WALl2_Ddrive_Validated(sender, Nothing)
            Else
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This is bound to both Validated and LostFocus, so leaving the box can run it twice. Each run
    ''' writes the same value and repeats the thrust, link and view refresh. Only the Staging(0)
    ''' wall of the root section is changed.
    ''' </summary>
    Private Sub RTXT_WALl1_D_Validated(sender As Object, e As EventArgs) Handles RTXT_Wall1_D.Validated, RTXT_Wall1_D.LostFocus
        Dim djd As Double
        Dim ndstemp As Integer = nDesignSection
        'Make the change only for the root element
        ndstemp = GetMyDSparent(Project3D.DesignSections, ndstemp, True)
        Try
            ' The text is converted implicitly to Double. Non-numeric text throws, nothing is
            ' stored, and the thrust reapply, link check and redraw below still run.
            djd = RTXT_Wall1_D.Text
            Select Case Project3D.DesignSections(ndstemp).Staging(0).MyWall.DFrictionType
                Case 1
                    'Diaphragm wall, friction angle in PERCENT
                    Dim oldvaltemp As Double = djd
                    ' The value may be altered by the call. When it differs from what was typed,
                    ' both the text box and the stored DFRP use the adjusted value.
                    ReturnAdjustedValueToPercentage(oldvaltemp)
                    'Set the correct value. If it is different, then change the text box text
                    If oldvaltemp <> djd Then
                        ' sender is late-bound here, so this only works when the sender exposes a
                        ' Text property. The Enter-key path passes the text box itself.
                        sender.Text = oldvaltemp
                        djd = oldvaltemp
                    End If
                    Project3D.DesignSections(ndstemp).Staging(0).MyWall.DFRP = djd
                ' Type 2 stores the angle in DFR without adjustment, because Validating already
                ' limited it to 0..80. Any other DFrictionType stores nothing.
                Case 2
                    'Diaphragm wall, friction angle 
                    Project3D.DesignSections(ndstemp).Staging(0).MyWall.DFR = djd
            End Select
        Catch ex As Exception

        End Try
        Try
            ' Thrust settings are recomputed from the global Ka/Kp methods after the wall value
            ' changes. This has its own Try, so a failure here does not stop the link examination.
            ThrustMode_ApplySettingsToDS(Project3D.DesignSections(ndstemp), ThrustModeAuto, ThrustUserMode, Global_KaMethod, Global_KpMethod, False, 0)
        Catch ex As Exception

        End Try
        MOD_DesignSections.ExamineAllLinks(ndstemp, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' This is the Ddrive counterpart, bound only to LostFocus. It writes DFR_AP (type 1) or DFR_A
    ''' (type 2) on Staging(0). GetMyDSparent is called without the third argument, unlike the D
    ''' handler.
    ''' </summary>
    Private Sub RTXT_WALl1_Ddrive_Validated(sender As Object, e As EventArgs) Handles RTXT_Wall1_Ddrive.LostFocus
        Dim djd As Double
        Dim ndstemp As Integer = nDesignSection
        'Make the change only for the root element
        ndstemp = GetMyDSparent(Project3D.DesignSections, ndstemp)
        Try
            djd = RTXT_Wall1_Ddrive.Text
            Select Case Project3D.DesignSections(ndstemp).Staging(0).MyWall.DFrictionType
                Case 1
                    'Diaphragm wall, friction angle in PERCENT
                    Dim oldvaltemp As Double = djd
                    ReturnAdjustedValueToPercentage(oldvaltemp)
                    'Set the correct value. If it is different, then change the text box text
                    If oldvaltemp <> djd Then
                        sender.Text = oldvaltemp
                        djd = oldvaltemp
                    End If
                    Project3D.DesignSections(ndstemp).Staging(0).MyWall.DFR_AP = djd
                Case 2
                    'Diaphragm wall, friction angle 
                    Project3D.DesignSections(ndstemp).Staging(0).MyWall.DFR_A = djd
            End Select
        Catch ex As Exception

        End Try
        Try
            ThrustMode_ApplySettingsToDS(Project3D.DesignSections(ndstemp), ThrustModeAuto, ThrustUserMode, Global_KaMethod, Global_KpMethod, False, 0)
        Catch ex As Exception

        End Try
        MOD_DesignSections.ExamineAllLinks(ndstemp, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Wall 2 values go to every stage index returned by GenerateWallListForSecondWall rather than
    ''' to Staging(0). If the list is empty, nothing is stored.
    ''' </summary>
    Private Sub RTXT_WALl2_D_Validated(sender As Object, e As EventArgs) Handles RTXT_Wall2_D.Validated
        Dim txtval As Double
        Dim ndstemp As Integer = nDesignSection
        'Make the change only for the root element
        ndstemp = GetMyDSparent(Project3D.DesignSections, ndstemp, True)
        Dim saved_newvaltemp As Double
        Dim savedB As Boolean = False
        Try
            txtval = RTXT_Wall2_D.Text
            ' Each entry in the list is a stage index into Staging of the root section.
            Dim arlist As List(Of Integer) = GenerateWallListForSecondWall()
            For kn = 0 To arlist.Count - 1
                Dim nni As Integer = arlist.Item(kn)
                Select Case Project3D.DesignSections(ndstemp).Staging(nni).MyWall.DFrictionType
                    Case 1
                        'Diaphragm wall, friction angle in PERCENT
                        If Not savedB Then
                            savedB = True
                            Dim newvaltemp As Double = txtval
                            ReturnAdjustedValueToPercentage(newvaltemp)
                            'Set the correct value. If it is different, then change the text box text
                            If newvaltemp <> txtval Then
                                ' txtval itself changes here. As a result, type-2 stages later in
                                ' the list receive the adjusted value. For example, with list
                                ' [1,3] where stage 1 is type 2 and stage 3 is type 1, stage 1
                                ' gets the raw text and stage 3 gets the adjusted value. If the
                                ' order is reversed, both get the adjusted value.
                                sender.Text = newvaltemp
                                txtval = newvaltemp
                            End If
                            saved_newvaltemp = txtval
                        Else
                            ' This keeps every type-1 stage on the same value once the first one
                            ' has been adjusted.
                            txtval = saved_newvaltemp
                        End If
                        Project3D.DesignSections(ndstemp).Staging(nni).MyWall.DFRP = txtval
                    Case 2
                        'Diaphragm wall, friction angle 
                        Project3D.DesignSections(ndstemp).Staging(nni).MyWall.DFR = txtval
                End Select
            Next
            Try
                ' Here the thrust reapply sits inside the outer Try. A failed text conversion
                ' therefore skips it, unlike the wall 1 handlers, but links and views are still
                ' refreshed.
                ThrustMode_ApplySettingsToDS(Project3D.DesignSections(ndstemp), ThrustModeAuto, ThrustUserMode, Global_KaMethod, Global_KpMethod, False, 0)
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try

        MOD_DesignSections.ExamineAllLinks(ndstemp, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' This mirrors the wall 2 D handler but writes DFR_AP for type 1 and DFR_A for type 2. It runs
    ''' on the Validated event of RTXT_Wall2_Drive.
    ''' </summary>
    Private Sub RTXT_WALl2_Ddrive_Validated(sender As Object, e As EventArgs) Handles RTXT_Wall2_Drive.Validated
        Dim txtval As Double
        Dim ndstemp As Integer = nDesignSection
        'Make the change only for the root element
        ndstemp = GetMyDSparent(Project3D.DesignSections, ndstemp, True)
        Dim saved_newvaltemp As Double
        Dim savedB As Boolean = False
        Try
            txtval = RTXT_Wall2_Drive.Text
            ' The same stage list as wall 2 D is used, so both wall 2 fields update the same
            ' stages.
            Dim arlist As List(Of Integer) = GenerateWallListForSecondWall()
            For kn = 0 To arlist.Count - 1
                Dim nni As Integer = arlist.Item(kn)
                Select Case Project3D.DesignSections(ndstemp).Staging(nni).MyWall.DFrictionType
                    Case 1
                        'Diaphragm wall, friction angle in PERCENT
                        If Not savedB Then
                            savedB = True
                            Dim newvaltemp As Double = txtval
                            ReturnAdjustedValueToPercentage(newvaltemp)
                            'Set the correct value. If it is different, then change the text box text
                            If newvaltemp <> txtval Then
                                sender.Text = newvaltemp
                                txtval = newvaltemp
                            End If
                            saved_newvaltemp = txtval
                        Else
                            txtval = saved_newvaltemp
                        End If
                        ' The same rule applies: one adjustment, reused for every type-1 stage in
                        ' the list.
                        Project3D.DesignSections(ndstemp).Staging(nni).MyWall.DFR_AP = txtval
                    Case 2
                        'Diaphragm wall, friction angle 
                        Project3D.DesignSections(ndstemp).Staging(nni).MyWall.DFR_A = txtval
                End Select
            Next
            Try
                ThrustMode_ApplySettingsToDS(Project3D.DesignSections(ndstemp), ThrustModeAuto, ThrustUserMode, Global_KaMethod, Global_KpMethod, False, 0)

            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try

        MOD_DesignSections.ExamineAllLinks(ndstemp, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Limits the typed value for wall 1 before Validated stores it. Type 1 is limited to 0..100
    ''' and type 2 to 0..80. For example, 95 with type 2 becomes 80, and -5 becomes 0. For any other
    ''' type both limits stay 0, so every number becomes 0.
    ''' </summary>
    Private Sub RTXT_WALl1_D_Validating(sender As Object, e As EventArgs) Handles RTXT_Wall1_D.Validating
        Dim ndstemp As Integer = nDesignSection
        'Make the change only for the root element
        ndstemp = GetMyDSparent(Project3D.DesignSections, ndstemp, True)
        Dim oldval As Double
        Dim newval As Double
        Dim upper_limit, lower_limit As Double

        Try
            Select Case Project3D.DesignSections(ndstemp).Staging(0).MyWall.DFrictionType
                Case 1
                    'Diaphragm wall, friction angle in PERCENT
                    oldval = Project3D.DesignSections(ndstemp).Staging(0).MyWall.DFRP
                    lower_limit = 0
                    upper_limit = 100
                Case 2
                    'Diaphragm wall, friction angle 
                    oldval = Project3D.DesignSections(ndstemp).Staging(0).MyWall.DFR
                    lower_limit = 0
                    upper_limit = 80
            End Select
            ' Non-numeric text throws here, and the catch puts back the currently stored value.
            ' That value is 0 if the friction type was neither 1 nor 2 or the lookup itself
            ' failed.
            newval = RTXT_Wall1_D.Text
            newval = Math.Max(newval, lower_limit)
            newval = Math.Min(newval, upper_limit)
            ' The clamped number is written back to the box so that Validated reads the limited
            ' value, not what was typed.
            RTXT_Wall1_D.Text = newval
        Catch ex As Exception
            RTXT_Wall1_D.Text = oldval
        End Try

    End Sub
End Class
End Namespace
