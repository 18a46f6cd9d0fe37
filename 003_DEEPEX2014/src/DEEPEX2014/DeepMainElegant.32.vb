' Ribbon and split-button handlers on the main form choose the pressure, seismic, settlement, toe
' safety-factor and elastic-load procedure for the current design section, stage and wall. Each
' handler reads the stage from StageCur and the wall from the CHK_UseWall selection, and clamps
' both to zero or above; most also resolve the parent section through GetMyDSparent. Methods with
' a built-in solver are mapped to an integer code that is handed to RaiseQuickCalculationOptions.
' Manual methods call MyBackUp.BackUpProject with the linked sections and then open a dedicated
' dialog that works on the shared Project3D data. Afterwards the pressure handlers call
' ExamineAllLinks, unless a dialog's getter returned False, and every handler redraws the views.
Imports DeepEx2014.DeepExControls
Imports DeepEx2014.InfoModule

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits Form

#Region "DESIGN METHODS RIBBON TOOLSTRIP - DRIVE, RESIST, EQ, AND PRESSURE METHODS"


    'Raised when the user elects to change the procedure for computing DRIVE pressures
    Private Sub RibbonDrop_Drive_Click(sender As Object, ByVal e As EventArgs) Handles RibbonDrop_Drive.ButtonClick

        ' Stays -1 unless the stored method maps to a quick-calculation code, and -1 at the end
        ' brings up a message box instead of an options window. Dialog-based branches also leave
        ' it at -1, but they leave the Try early with Exit Try, so they never reach that test.
        Dim nQcalc As Integer = -1 'Corresponds to a quick calculation type to be initiated after all the methods are set
        Dim nWall As Integer = -1 'This corresponds to which wall the user is currently examining
        ' Method lookups use the parent section returned by GetMyDSparent, so a linked child
        ' section reads and edits its parent's settings.
        Dim nDS As Integer = nDesignSection 'Points to the design section being displayed/manipulated
        nDS = GetMyDSparent(Project3D.DesignSections, nDS) 'Force to parent design section
        ' The stage index is read from the section on display (nDesignSection), not from the
        ' parent nDS resolved above. The Math.Max below lifts a negative StageCur, for example -1,
        ' to stage 0.
        Dim nSTage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        Dim ChangeMade As Boolean = False
        nSTage = Math.Max(nSTage, 0)

        'Identify the current wall being displayed to the user (thier choice in the checklistbox)
        Try
            ' SelectedIndex is -1 when no row is selected, and the clamp below turns that into 0,
            ' the composite entry. An index above GetNumberOfWalls is pulled down to it, so index
            ' 3 with 2 walls becomes 2. An exception leaves nWall at -1, which also ends up as 0.
            nWall = Me.CHK_UseWall.SelectedIndex
            If nWall > Project3D.DesignSections(nDS).GetNumberOfWalls Then nWall = Project3D.DesignSections(nDS).GetNumberOfWalls

        Catch ex As Exception

        End Try
        nWall = Math.Max(nWall, 0)

        'Go through and choose the method and change it
        Try

            ' Wall 0 reads the method from the section-level Stages list, while walls 1 and up
            ' read it from Staging(nWall).S, so each wall can hold its own method per stage.
            If nWall = 0 Then
                'Number of walls is 1 for every method other than EAB and the manual 2 step method:
                'ALL CASE IS FOR WALL ZERO (COMPOSITE?) ONLY:
                If Project3D.DesignSections(nDS).Stages(nSTage).Drive_PressureMethod = _
                    uc_DriveResistList.DriveMethods.Drive_Meyersof Then
                    ' Built-in drive methods only choose a code: Drive_Meyersof 0,
                    ' Drive_TerzagiPeck 1, Drive_Broms 2, Drive_Clayhs 3, Drive_UserLoads 25 and
                    ' Drive_Vammen 26. The code is passed to RaiseQuickCalculationOptions after
                    ' the If chain ends.
                    nQcalc = 0
                ElseIf Project3D.DesignSections(nDS).Stages(nSTage).Drive_PressureMethod = _
                        uc_DriveResistList.DriveMethods.Drive_TerzagiPeck Then
                    nQcalc = 1
                ElseIf Project3D.DesignSections(nDS).Stages(nSTage).Drive_PressureMethod = _
                        uc_DriveResistList.DriveMethods.Drive_Broms Then
                    nQcalc = 2
                ElseIf Project3D.DesignSections(nDS).Stages(nSTage).Drive_PressureMethod = _
                        uc_DriveResistList.DriveMethods.Drive_Clayhs Then
                    nQcalc = 3
                ElseIf Project3D.DesignSections(nDS).Stages(nSTage).Drive_PressureMethod = _
                        uc_DriveResistList.DriveMethods.Drive_UserLoads Then
                    nQcalc = 25
                ElseIf Project3D.DesignSections(nDS).Stages(nSTage).Drive_PressureMethod = _
                        uc_DriveResistList.DriveMethods.Drive_Vammen Then
                    nQcalc = 26
                ElseIf Project3D.DesignSections(nDS).Stages(nSTage).Drive_PressureMethod = _
                        uc_DriveResistList.DriveMethods.DriveMode_CustomLoads Then
                    ' BackUpProject is called with the list of sections linked to nDS before the
                    ' dialog is constructed, so it runs whether or not the dialog later reports a
                    ' change.
                    MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDS))
                    Dim Frm4 As New FRM_CustomPressures(nSTage, nDS, nWall)
                    ' If GetValues returns False, GoTo jumps past ExamineAllLinks straight to the
                    ' redraw. If it returns True, Exit Try skips the quick-calculation block but
                    ' still reaches ExamineAllLinks.
                    If Not Frm4.GetValues Then GoTo SkipLinkCheck
                    ChangeMade = True
                    Exit Try

                ElseIf Project3D.DesignSections(nDS).Stages(nSTage).Drive_PressureMethod = _
                        uc_DriveResistList.DriveMethods.DriveMode_KaKo Then
                    MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDS))
                    Dim Frm5 As New FRM_Drive_KaKo(nSTage, nDS, nWall)
                    If Not Frm5.GetVals Then GoTo SkipLinkCheck
                    ChangeMade = True
                    Exit Try

                ElseIf Project3D.DesignSections(nDS).Stages(nSTage).Drive_PressureMethod = _
                        uc_DriveResistList.DriveMethods.DriveMode_SelberHamp Then

                    MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDS))
                    ' SelberHamp reuses FRM_Drive_KaKo, and the extra True argument is the only
                    ' difference from the KaKo branch.
                    Dim Frm5 As New FRM_Drive_KaKo(nSTage, nDS, nWall, True)
                    If Not Frm5.GetVals Then GoTo SkipLinkCheck
                    ChangeMade = True
                    Exit Try

                ElseIf Project3D.DesignSections(nDS).Stages(nSTage).Drive_PressureMethod = _
                        uc_DriveResistList.DriveMethods.DriveMode_ManualEAB Then
                    'Exception!!!! Set wall to -1 so the method applies to all walls here:
                    If Me.CHK_UseWall.Items.Count > 1 Then
                        ' When the list has at least two rows and rows 0 and 1 are both checked,
                        ' nWall becomes -1 and the dialog receives it to apply the method to all
                        ' walls. The Items.Count guard keeps GetItemCheckState(1) from being asked
                        ' about a row that does not exist.
                        If Me.CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And _
                            Me.CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then
                            nWall = -1
                        End If
                    End If
                    MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDS))
                    Dim Frm6 As New FRM_EAB_METHODS(nDS, nSTage, nWall)
                    If Not Frm6.getVals Then GoTo SkipLinkCheck
                    ChangeMade = True
                    Exit Try

                ElseIf Project3D.DesignSections(nDS).Stages(nSTage).Drive_PressureMethod = _
                        uc_DriveResistList.DriveMethods.DriveMode_StepTwo Then
                    'Exception!!!! Set wall to -1 so the method applies to all walls here:
                    If Me.CHK_UseWall.Items.Count > 1 Then
                        If Me.CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And _
                            Me.CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then
                            nWall = -1
                        End If
                    End If
                    MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDS))
                    Dim Frm6 As New FRM_TwoStepManual(nDS, nSTage, nWall)
                    If Not Frm6.getVals Then GoTo SkipLinkCheck
                    ChangeMade = True
                    Exit Try

                ElseIf Project3D.DesignSections(nDS).Stages(nSTage).Drive_PressureMethod = _
                       uc_DriveResistList.DriveMethods.DriveMode_GW_FromFile Then
                    ' This method and RifluxSmall below both leave nQcalc at -1, so control falls
                    ' through to the message box after the chain.
                    nQcalc = -1 'DEPRECIATED AND WILL NO LONGER BE USED IN THIS METHOD CALL (ALSO SEE CASE 15)
                ElseIf Project3D.DesignSections(nDS).Stages(nSTage).Drive_PressureMethod = _
                       uc_DriveResistList.DriveMethods.DriveMode_RifluxSmall Then
                    nQcalc = -1 'IN ORDER TO AUTOMATICALLY REACH THIS METHOD YOU MUST USE RESIST
                ElseIf Project3D.DesignSections(nDS).Stages(nSTage).Drive_PressureMethod = uc_DriveResistList.DriveMethods.DriveMode_ManualEABorThreeStep_Trapezoidal Then
                    'Exception!!!! Set wall to -1 so the method applies to all walls here:
                    If Me.CHK_UseWall.Items.Count > 1 Then
                        If Me.CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And Me.CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then
                            nWall = -1
                        End If
                    End If
                    MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDS))
                    Dim Frm6 As New FRM_Schnabel_Opts(nDS, nSTage, nWall)
                    If Not Frm6.getVals Then GoTo SkipLinkCheck
                    ChangeMade = True
                    Exit Try

                ElseIf Project3D.DesignSections(nDS).Stages(nSTage).Drive_PressureMethod = uc_DriveResistList.DriveMethods.DriveMode_SpectalFillSlope Then
                    'Exception!!!! Set wall to -1 so the method applies to all walls here:
                    If Me.CHK_UseWall.Items.Count > 1 Then
                        If Me.CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And Me.CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then
                            nWall = -1
                        End If
                    End If
                    MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDS))
                    ' Unlike the other dialogs, FRM_SoilReinfAnalysisOpts receives the section
                    ' object itself rather than its index nDS.
                    Dim frmx As New FRM_SoilReinfAnalysisOpts(Project3D.DesignSections(nDS), nSTage, nWall)
                    If Not frmx.GetVals Then GoTo SkipLinkCheck
                    ChangeMade = True
                    Exit Try

                ElseIf Project3D.DesignSections(nDS).Stages(nSTage).Drive_PressureMethod = uc_DriveResistList.DriveMethods.DriveMode_PureFluidPressures Then
                    'Exception!!!! Set wall to -1 so the method applies to all walls here:
                    If Me.CHK_UseWall.Items.Count > 1 Then
                        If Me.CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And Me.CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then
                            nWall = -1
                        End If
                    End If
                    MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDS))
                    Dim Frmx As New FRM_DriveFluidPressures(nDS, nSTage, nWall)
                    If Not Frmx.GetVALS Then GoTo SkipLinkCheck
                    ChangeMade = True
                    Exit Try
                End If

            ElseIf nWall >= 1 Then

                ' For a specific wall the same method-to-code mapping is repeated against that
                ' wall's own stage list, Staging(nWall).S(nSTage).
                If Project3D.DesignSections(nDS).Staging(nWall).S(nSTage).Drive_PressureMethod = _
                   uc_DriveResistList.DriveMethods.Drive_Meyersof Then
                    nQcalc = 0
                ElseIf Project3D.DesignSections(nDS).Staging(nWall).S(nSTage).Drive_PressureMethod = _
                        uc_DriveResistList.DriveMethods.Drive_TerzagiPeck Then
                    nQcalc = 1
                ElseIf Project3D.DesignSections(nDS).Staging(nWall).S(nSTage).Drive_PressureMethod = _
                        uc_DriveResistList.DriveMethods.Drive_Broms Then
                    nQcalc = 2
                ElseIf Project3D.DesignSections(nDS).Staging(nWall).S(nSTage).Drive_PressureMethod = _
                        uc_DriveResistList.DriveMethods.Drive_Clayhs Then
                    nQcalc = 3

                ElseIf Project3D.DesignSections(nDS).Staging(nWall).S(nSTage).Drive_PressureMethod = _
                        uc_DriveResistList.DriveMethods.Drive_UserLoads Then
                    nQcalc = 25
                ElseIf Project3D.DesignSections(nDS).Staging(nWall).S(nSTage).Drive_PressureMethod = _
                        uc_DriveResistList.DriveMethods.Drive_Vammen Then
                    nQcalc = 26

                ElseIf Project3D.DesignSections(nDS).Staging(nWall).S(nSTage).Drive_PressureMethod = _
                        uc_DriveResistList.DriveMethods.DriveMode_CustomLoads Then
                    ' The dialog receives the positive wall index, so its edits are made on that
                    ' wall's staging rather than the composite.
                    MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDS))
                    Dim Frm4 As New FRM_CustomPressures(nSTage, nDS, nWall)
                    If Not Frm4.GetValues Then GoTo SkipLinkCheck
                    ChangeMade = True
                    Exit Try

                ElseIf Project3D.DesignSections(nDS).Staging(nWall).S(nSTage).Drive_PressureMethod = _
                        uc_DriveResistList.DriveMethods.DriveMode_KaKo Then
                    MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDS))
                    Dim Frm5 As New FRM_Drive_KaKo(nSTage, nDS, nWall)
                    If Not Frm5.GetVals Then GoTo SkipLinkCheck
                    ChangeMade = True
                    Exit Try

                ElseIf Project3D.DesignSections(nDS).Staging(nWall).S(nSTage).Drive_PressureMethod = _
                        uc_DriveResistList.DriveMethods.DriveMode_SelberHamp Then
                    MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDS))
                    Dim Frm5 As New FRM_Drive_KaKo(nSTage, nDS, nWall, True)
                    If Not Frm5.GetVals Then GoTo SkipLinkCheck
                    ChangeMade = True
                    Exit Try

                ElseIf Project3D.DesignSections(nDS).Staging(nWall).S(nSTage).Drive_PressureMethod = _
                        uc_DriveResistList.DriveMethods.DriveMode_ManualEAB Then
                    'Exception!!!! Set wall to -1 so the method applies to all walls here:
                    If Me.CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And _
                        Me.CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then
                        nWall = -1
                    End If
                    MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDS))
                    Dim Frm6 As New FRM_EAB_METHODS(nDS, nSTage, nWall)
                    If Not Frm6.getVals Then GoTo SkipLinkCheck
                    ChangeMade = True
                    Exit Try

                ElseIf Project3D.DesignSections(nDS).Staging(nWall).S(nSTage).Drive_PressureMethod = _
                        uc_DriveResistList.DriveMethods.DriveMode_StepTwo Then
                    'Exception!!!! Set wall to -1 so the method applies to all walls here:
                    If Me.CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And _
                        Me.CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then
                        nWall = -1
                    End If
                    MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDS))
                    Dim Frm6 As New FRM_TwoStepManual(nDS, nSTage, nWall)
                    If Not Frm6.getVals Then GoTo SkipLinkCheck
                    ChangeMade = True
                    Exit Try

                ElseIf Project3D.DesignSections(nDS).Staging(nWall).S(nSTage).Drive_PressureMethod = _
                       uc_DriveResistList.DriveMethods.DriveMode_GW_FromFile Then
                    ' As in the wall-0 chain, these two methods give -1 and end in the message
                    ' box.
                    nQcalc = -1 'DEPRECIATED
                ElseIf Project3D.DesignSections(nDS).Staging(nWall).S(nSTage).Drive_PressureMethod = _
                       uc_DriveResistList.DriveMethods.DriveMode_RifluxSmall Then
                    nQcalc = -1 ' IN ORDER TO USE THIS METHOD WITHIN DRIVE YOU MUST SELECT A RISTOL FILE
                ElseIf Project3D.DesignSections(nDS).Staging(nWall).S(nSTage).Drive_PressureMethod = uc_DriveResistList.DriveMethods.DriveMode_ManualEABorThreeStep_Trapezoidal Then
                    'Exception!!!! Set wall to -1 so the method applies to all walls here:
                    If Me.CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And Me.CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then
                        nWall = -1
                    End If
                    MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDS))
                    Dim Frm6 As New FRM_Schnabel_Opts(nDS, nSTage, nWall)
                    If Not Frm6.getVals Then GoTo SkipLinkCheck
                    ChangeMade = True
                    Exit Try

                ElseIf Project3D.DesignSections(nDS).Staging(nWall).S(nSTage).Drive_PressureMethod = uc_DriveResistList.DriveMethods.DriveMode_SpectalFillSlope Then
                    'Exception!!!! Set wall to -1 so the method applies to all walls here:
                    If Me.CHK_UseWall.Items.Count > 1 Then
                        If Me.CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And Me.CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then
                            nWall = -1
                        End If
                    End If
                    MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDS))
                    Dim frmx As New FRM_SoilReinfAnalysisOpts(Project3D.DesignSections(nDS), nSTage, nWall)
                    If Not frmx.GetVals Then GoTo SkipLinkCheck
                    ChangeMade = True
                    Exit Try

                ElseIf Project3D.DesignSections(nDS).Staging(nWall).S(nSTage).Drive_PressureMethod = uc_DriveResistList.DriveMethods.DriveMode_PureFluidPressures Then
                    'Exception!!!! Set wall to -1 so the method applies to all walls here:
                    If Me.CHK_UseWall.Items.Count > 1 Then
                        If Me.CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And Me.CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then
                            nWall = -1
                        End If
                    End If
                    MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDS))
                    Dim Frmx As New FRM_DriveFluidPressures(nDS, nSTage, nWall)
                    If Not Frmx.GetVALS Then GoTo SkipLinkCheck
                    ChangeMade = True
                    Exit Try
                End If
            End If

            'Call the quick drive computation if necessary
            If Not nQcalc < 0 Then
                ' Exceptions from the options routine are swallowed here, so they neither reach
                ' the outer message box nor stop the link check that follows.
                Try
                    RaiseQuickCalculationOptions(nQcalc)
                Catch ex As Exception
                End Try
            Else
                ' A negative code means the stored method has no options window reachable from
                ' here. The message text and the caption are both fetched through lstr.
                Dim msg1 As String = lstr(5000)
                Dim msg2 As String = lstr(5134)
                MsgBox(msg2, MsgBoxStyle.OkOnly, msg1)
            End If
            If Not nQcalc < 0 Then
                ' Only a non-negative code marks a change on this path. The dialog branches set
                ' ChangeMade themselves before leaving the Try.
                ChangeMade = True
            End If

        Catch ex As Exception
            ' Any other failure during the dispatch is shown with the exception text. Execution
            ' then continues to ExamineAllLinks, because the Catch does not return.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, lstr(5000))
        End Try

        'Do something to make sure everything is marked as un-linked.
        ExamineAllLinks(nDS, Project3D.DesignSections)

' This label is reached by normal fall-through and by the GoTo from a dialog whose getter returned
' False. Either way the views are refreshed and the form repainted.
SkipLinkCheck:
        refreshViews()
        Invalidate()
    End Sub

    'Raised when the user elects to change the procedure for computing passive/resist pressures
    Private Sub RibbonDrop_Resist_Click(sender As Object, ByVal e As EventArgs) Handles RibbonDrop_Resist.ButtonClick

        ' Works like the drive handler, but the built-in resist methods map to 4, 10 and 13, and
        ' the manual methods jump to UpdateDesignSection instead of using Exit Try.
        Dim nQcalc As Integer = -1
        Dim nWall As Integer = -1
        Dim nDS As Integer = nDesignSection
        nDS = GetMyDSparent(Project3D.DesignSections, nDS)
        Dim nSTage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        nSTage = Math.Max(nSTage, 0)

        'Identify the current wall if composite is no longer being displayed
        Try
            nWall = Me.CHK_UseWall.SelectedIndex
            If nWall > Project3D.DesignSections(nDS).GetNumberOfWalls Then nWall = Project3D.DesignSections(nDS).GetNumberOfWalls
        Catch ex As Exception
        End Try
        ' As in the drive handler, a missing selection or an exception ends as wall 0, the
        ' composite.
        nWall = Math.Max(nWall, 0)

        'Go through and choose the method and change it
        Try


            ' Only nWall values 0 and 1 have branches here. A wall index of 2 or more, or a method
            ' outside the ones listed, leaves nQcalc at -1 and ends in the message box.
            If nWall = 0 Then
                'Number of walls is 1 for every method other than EAB and the manual 2 step method:
                'ALL CASE IS FOR WALL ZERO (COMPOSITE?) ONLY:
                If Project3D.DesignSections(nDS).Stages(nSTage).Resist_PressureMethod = _
                    uc_DriveResistList.ResistMethods.Resist_Meyersof Then

                    nQcalc = 4
                ElseIf Project3D.DesignSections(nDS).Stages(nSTage).Resist_PressureMethod = _
                        uc_DriveResistList.ResistMethods.Resist_Clayhs Then

                    nQcalc = 10
                ElseIf Project3D.DesignSections(nDS).Stages(nSTage).Resist_PressureMethod = _
                        uc_DriveResistList.ResistMethods.Resist_Brinch_Hansen Then

                    nQcalc = 13
                ElseIf Project3D.DesignSections(nDS).Stages(nSTage).Resist_PressureMethod = _
                        uc_DriveResistList.ResistMethods.Resist_UserArray Then
                    'Manual Loads
                    nQcalc = 61
                    ' The backup is made before the resist-mode FRM_CustomPressures opens. The
                    ' trailing True passed to the dialog is what distinguishes it from the drive
                    ' call.
                    MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDS))
                    Dim Frm4 As New FRM_CustomPressures(nSTage, nDS, nWall, True)
                    If Not Frm4.GetValues Then GoTo SkipLinkCheck
                    ' nQcalc was set to 61 above, but this GoTo goes straight to
                    ' UpdateDesignSection, so RaiseQuickCalculationOptions is not called for
                    ' manual resist loads.
                    GoTo UpdateDesignSection

                ElseIf Project3D.DesignSections(nDS).Stages(nSTage).Resist_PressureMethod = _
                        uc_DriveResistList.ResistMethods.DriveMode_ManualEAB Then
                    'Manual Loads
                    nQcalc = 62
                    ' The two list rows are checked only when the section uses a right wall.
                    ' Otherwise nWall stays 0 and the dialog edits the composite.
                    If Project3D.DesignSections(nDS).UseRightWall Then
                        'Exception!!!! Set wall to -1 so the method applies to all walls here:
                        If Me.CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And _
                            Me.CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then
                            nWall = -1
                        End If
                    End If
                    MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDS))
                    Dim Frm4 As New FRM_Resist_PassiveSlopeOptions(nDS, nSTage, nWall)
                    If Not Frm4.GetVals Then GoTo SkipLinkCheck
                    ' If nWall was set to -1 above, it matches neither update branch at
                    ' UpdateDesignSection, so UpdateNewGUIdesignSection is not called for the
                    ' all-walls case.
                    GoTo UpdateDesignSection

                End If

            ElseIf nWall = 1 Then

                ' This branch always reads Staging(1) directly rather than Staging(nWall), because
                ' it is entered only when nWall is 1.
                If Project3D.DesignSections(nDS).Staging(1).S(nSTage).Resist_PressureMethod = _
              uc_DriveResistList.ResistMethods.Resist_Meyersof Then
                    nQcalc = 4

                ElseIf Project3D.DesignSections(nDS).Staging(1).S(nSTage).Resist_PressureMethod = _
                        uc_DriveResistList.ResistMethods.Resist_Clayhs Then
                    nQcalc = 10

                ElseIf Project3D.DesignSections(nDS).Staging(1).S(nSTage).Resist_PressureMethod = _
                        uc_DriveResistList.ResistMethods.Resist_Brinch_Hansen Then
                    nQcalc = 13

                ElseIf Project3D.DesignSections(nDS).Staging(1).S(nSTage).Resist_PressureMethod = _
                        uc_DriveResistList.ResistMethods.Resist_UserArray Then
                    'Manual Loads
                    nQcalc = 61
                    MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDS))
                    Dim Frm4 As New FRM_CustomPressures(nSTage, nDS, nWall, True)
                    If Not Frm4.GetValues Then GoTo SkipLinkCheck
                    GoTo UpdateDesignSection

                ElseIf Project3D.DesignSections(nDS).Staging(1).S(nSTage).Resist_PressureMethod = _
                        uc_DriveResistList.ResistMethods.DriveMode_ManualEAB Then
                    'Manual Loads
                    nQcalc = 62
                    MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDS))
                    ' The wall-1 branch has no all-walls check, so the dialog always receives
                    ' nWall equal to 1 here.
                    Dim Frm4 As New FRM_Resist_PassiveSlopeOptions(nDS, nSTage, nWall)
                    If Not Frm4.GetVals Then GoTo SkipLinkCheck
                    GoTo UpdateDesignSection

                End If

            End If
            ' In automatic thrust mode the Brinch Hansen code is cleared. For example, with
            ' ThrustModeAuto True and Resist_Brinch_Hansen stored, nQcalc becomes -1 and the
            ' message appears instead of the options.
            If ThrustModeAuto Then
                If nQcalc = 13 Then nQcalc = -1
            End If

            'Call the quick drive computation if necessary
            If Not nQcalc < 0 Then
                Try
                    RaiseQuickCalculationOptions(nQcalc)
                Catch ex As Exception
                End Try
' This label sits inside the non-negative branch. The manual branches reach it by GoTo from within
' the same outer Try, which skips the quick-calculation call.
UpdateDesignSection:
                Try

                    If nWall = 0 Then
                        ' The GUI is updated from the stage object that matches the chosen wall:
                        ' the section-level stage for wall 0, Staging(1) for wall 1.
                        UpdateNewGUIdesignSection(Project3D.DesignSections(nDS), Project3D.DesignSections(nDS).Stages(nSTage))
                    ElseIf nWall = 1 Then
                        UpdateNewGUIdesignSection(Project3D.DesignSections(nDS), Project3D.DesignSections(nDS).Staging(1).S(nSTage))
                    End If
                Catch ex As Exception

                End Try

            Else
                Dim msg1 As String = lstr(5000)
                ' The resist path shows a different lstr entry from the drive handler's message.
                Dim msg2 As String = lstr(5304)
                MsgBox(msg2, MsgBoxStyle.OkOnly, msg1)
            End If

        Catch ex As Exception
            ' As in the drive handler, the error is shown and execution then goes on to
            ' ExamineAllLinks.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, lstr(5000))
        End Try

        'Do something to make sure everything is marked as un-linked.
        ExamineAllLinks(nDS, Project3D.DesignSections)

SkipLinkCheck:
        refreshViews()
        Invalidate()
    End Sub

    'Raised when the user elects to change the procedure for computing EQ seismic pressures
    Private Sub RibbonDrop_EQ_Press_Click(sender As Object, ByVal e As EventArgs) Handles RBTN_EQ_EditParatie.Click
        ' Seismic pressure options need no method lookup, no backup and no dialog here. Everything
        ' is delegated to the quick-calculation routine.
        Dim nQcalc As Integer = -1
        Dim nWall As Integer = -1
        Dim nDS As Integer = nDesignSection
        Dim nSTage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        nSTage = Math.Max(nSTage, 0)
        ' The parent is resolved only after StageCur was read, so the stage still comes from the
        ' displayed section nDesignSection.
        nDS = GetMyDSparent(Project3D.DesignSections, nDS)

        'Identify the current wall if composite is no longer the one on display
        Try
            nWall = Me.CHK_UseWall.SelectedIndex
            If nWall > Project3D.DesignSections(nDS).GetNumberOfWalls Then nWall = Project3D.DesignSections(nDS).GetNumberOfWalls
        Catch ex As Exception
        End Try
        nWall = Math.Max(nWall, 0)
        ' The code is always 5, whatever drive or resist method is stored, so the guard below
        ' always passes.
        nQcalc = 5

        'Compute the EQ Earth Pressures
        If Not nQcalc < 0 Then
            Try
                ' Any exception is swallowed, and the link check and redraw below still run.
                RaiseQuickCalculationOptions(nQcalc)
            Catch ex As Exception
            End Try
        End If

        'Do something to make sure everything is marked as un-linked.
        ExamineAllLinks(nDS, Project3D.DesignSections)

        ' No GoTo target exists in this handler, so the redraw always follows ExamineAllLinks.
        refreshViews()
        Invalidate()
    End Sub

#End Region

#Region "SETTLEMENTS AND TOE FS METHODS/OPTIONS CONTROLS..."
    'Specifies settlement options
    Private Sub CHK_Settle_Options_Click(sender As Object, e As EventArgs) Handles SPLT_Settlements.ButtonClick
        'Code to optionally compute settlements
        Dim nQcalc As Integer = -1
        ' The settlement and toe handlers count walls on nDesignSection directly, without
        ' resolving a parent section first.
        Dim nWall As Integer = -1
        Dim nStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        nStage = Math.Max(nStage, 0)

        'Identify the current wall if composite is no longer the one on display
        Try
            nWall = Me.CHK_UseWall.SelectedIndex
            If nWall > Project3D.DesignSections(nDesignSection).GetNumberOfWalls Then nWall = Project3D.DesignSections(nDesignSection).GetNumberOfWalls
        Catch ex As Exception
        End Try
        nWall = Math.Max(nWall, 0)

        ' Settlement options use code 6. This handler makes no ExamineAllLinks call, and its
        ' redraw sits inside the guard, which code 6 always passes.
        nQcalc = 6

        'Call the quick drive computation if necessary
        If Not nQcalc < 0 Then
            Try
                ' Errors are swallowed. The redraw that follows is outside the Try, so it still
                ' runs after a failure.
                RaiseQuickCalculationOptions(nQcalc)
            Catch ex As Exception
            End Try
            refreshViews()
            Invalidate()
        End If

    End Sub

    'Specifies the method for computing the FS at the toe of the structure
    Private Sub SPLT_ToeFS_Options_Click(sender As Object, e As EventArgs) Handles SPLT_ToeFS.ButtonClick, BTN_FS_ROT_ADVANCED.Click
        ' This handler is wired to both SPLT_ToeFS and BTN_FS_ROT_ADVANCED, so both controls
        ' arrive here and use code 21.
        Dim nQcalc As Integer = -1
        Dim nWall As Integer = -1
        Dim nStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        nStage = Math.Max(nStage, 0)

        'Identify the current wall if composite is no longer the one on display
        Try
            nWall = Me.CHK_UseWall.SelectedIndex
            If nWall > Project3D.DesignSections(nDesignSection).GetNumberOfWalls Then nWall = Project3D.DesignSections(nDesignSection).GetNumberOfWalls
        Catch ex As Exception
        End Try
        nWall = Math.Max(nWall, 0)

        ' Code 21 selects the toe safety-factor options in RaiseQuickCalculationOptions.
        nQcalc = 21

        'Call the quick drive computation if necessary
        If Not nQcalc < 0 Then
            Try
                RaiseQuickCalculationOptions(nQcalc)
                ' The redraw is inside the Try, so an exception from the options call skips
                ' refreshViews and Invalidate for this handler.
                refreshViews()
                Invalidate()
            Catch ex As Exception
            End Try

        End If

    End Sub

    'Raised when the user desires to change the manner in which soil elastic resistance is computed
    Private Sub RBTN_ElasticLoadOoptions_Click(sender As Object, ByVal e As System.EventArgs) Handles RBTN_ElasticLoadOoptions2.Click
        Dim nDS As Integer = nDesignSection
        ' The parent section is used for the wall count, while StageCur is still read from the
        ' displayed section.
        nDS = GetMyDSparent(Project3D.DesignSections, nDS)
        Dim nQcalc As Integer = -1
        Dim nWall As Integer = -1
        Dim nStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        nStage = Math.Max(nStage, 0)

        'Identify the current wall if composite is no longer the one on display
        Try
            nWall = Me.CHK_UseWall.SelectedIndex
            If nWall > Project3D.DesignSections(nDS).GetNumberOfWalls Then nWall = Project3D.DesignSections(nDS).GetNumberOfWalls
        Catch ex As Exception
        End Try
        nWall = Math.Max(nWall, 0)

        'Code to define the manner in which soil elastic loads are computed
        nQcalc = 7

        'Call the quick drive computation if necessary
        If Not nQcalc < 0 Then
            Try
                ' Code 7 goes to RaiseQuickCalculationOptions. The redraw below runs even if that
                ' call throws, because the Catch is empty and sits before it.
                RaiseQuickCalculationOptions(nQcalc)
            Catch ex As Exception
            End Try
        End If

        ' No ExamineAllLinks call precedes this redraw, unlike the drive, resist and seismic
        ' handlers.
        refreshViews()
        Invalidate()

    End Sub
#End Region


End Class
End Namespace
