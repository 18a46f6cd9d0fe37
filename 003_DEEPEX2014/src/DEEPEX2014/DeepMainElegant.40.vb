' Ribbon click handlers on the main form that change design-section settings or build linked
' design sections from a load-combination code. The largest handler takes a code index, or a list
' of indexes to choose from, from the button's Tag. It then creates or reuses one linked design
' section per non-slope case of that code, optionally sets slope cases and general code modes, and
' rebuilds the section list, tree and tab views. The steel-code handlers write fixed code indexes
' into every entry of Project3D.DesignSections, relabel the ribbon drop, reset all sections and
' refresh. Most steps sit in their own Try with an empty Catch, so a failure ends only that block
' without a message.
Option Strict Off

Imports System.Windows.Forms
Imports Elegant.Ui

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

#Region "Events"


    ''' <summary>
    ''' Opens the below-grade user slope dialog for the parent of the current design section, at the
    ''' current section's active stage, with a wall choice taken from CHK_UseWall. Links are
    ''' re-examined and views refreshed only when the dialog reports changes.
    ''' </summary>
    Private Sub BTN_DR_UserPressureBelowGrade_Edit_Click(sender As Object, e As EventArgs) Handles BTN_DR_UserPressureBelowGrade_Edit.Click
        Dim ttl As String
        If LangNumber = 1 Then ttl = "User active slope method" Else ttl = "User active slope method"
        Dim DSi, DS_wall, nStage, wallNo As Integer
        Dim val As Integer
        val = -1
        Try
            DSi = nDesignSection
            ' The dialog edits the index GetMyDSparent returns, while nStage is still read from
            ' nDesignSection itself.
            DSi = GetMyDSparent(Project3D.DesignSections, DSi)
            nStage = Project3D.DesignSections(nDesignSection).StageCur
            wallNo = 0
            wallNo = CHK_UseWall.SelectedIndex
            ' SelectedIndex is -1 when nothing is selected; clamping sends wall 0 in that case.
            wallNo = Math.Max(wallNo, 0)
            If CHK_UseWall.Items.Count > 1 Then
                ' With at least two wall entries and both of the first two checked, -1 is passed
                ' to the dialog instead of a single wall index.
                If CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then wallNo = -1
            End If
            Dim m8 As New FRM_Drive_UserSlopesBelowGrade(DSi, nStage, wallNo)
            ' GetVals returning True is the only path that re-runs ExamineAllLinks on the edited
            ' section and redraws views.
            If (m8.GetVals) Then
                ExamineAllLinks(DSi, Project3D.DesignSections)
                refreshViews()
            End If

        Catch ex As Exception

        End Try
        ' Outside the Try, so the form repaints even when the dialog or relinking throws.
        Me.Invalidate()
    End Sub


    ''' <summary>
    ''' Applies the NYC DEP below-subgrade setting through the menu item's handler, then shows it on
    ''' the ribbon drop as its Tag followed by the label.
    ''' </summary>
    Private Sub BTN_BelowExcNYCDEP_Click(sender As Object, e As EventArgs) Handles BTN_BelowExcNYCDEP.Click
        Dim str As String = "NYC DEP"
        TLSTR_BS_NYCDEPToolStripMenuItem_Click()
        RibbonDrop_DR_BelowSub.Text = RibbonDrop_DR_BelowSub.Tag & " " & str
        Try
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Shared by every load-combination code button; each button's Tag holds either one SoilCodes
    ''' index or a comma-separated list of them.
    ''' </summary>
    Private Sub BTN_SCODES_GEN_EUR07_Click(sender As Object, e As EventArgs) _
       Handles BTN_SCODES_GEN_EUR07.Click, BTN_SCODES_GEN_DM08.Click, BTN_SCODES_GEN_XP94.Click, BTN_SCODES_GEN_GR.Click, BTN_SCODES_GEN_DIN.Click, BTN_SCODES_GEN_AASHTO2010.Click, BTN_SCODES_GEN_EUR_DA1.Click, BTN_SCODES_GEN_PEN_DOT.Click, BTN_AASHTO_GSBTW2.Click, BTN_AASHTO_GFRP2.Click, BTN_SCODES_GEN_BS_6349.Click, BTN_LC_CAN_NR24.Click, BTN_LC_CAN_NR24_28_CRANES.Click, BTN_LC_CAN_S16_9_LOW.Click, BTN_LC_CAN_S16_9_TYP.Click, BTN_LC_CAN_S16_9_HIGH.Click, BTN_SCODES_BS_97_ACCIDENTAL.Click, BTN_SCODES_GEN_BS_EC7.Click, BTN_SCODES_GEN_BS_EC7_DA1_AND_ACCIDENTAL.Click, BTN_SCODES_GEN_AASHTO9TH_EXTEND.Click, BTN_SCODES_PAS8610_2016.Click, BTN_SCODES_AREAMA_2019.Click, BTN_SCODES_ASCE7_22_LRFD.Click, BTN_SCODES_AASHTO9TH_SEPARATEWIND.Click, BTN_HK_2020_GFM.Click, BTN_HK_2020_PFM.Click, BTN_SCODES_EC7_23_CC1.Click, BTN_SCODES_EC7_23_CC2.Click, BTN_SCODES_EC7_23_CC3.Click, BTN_SCODES_GEN_CALTRANS_12b.Click, BTN_SCODES_GEN_CALTRANS_12_MOD_B.Click, BTN_CALTRANS_2019_8TH.Click, BTN_CALTRANS_2019_8TH_ABUTMENTS.Click, BTN_SCODE_USACE_EM1110_2_2104_TableE1.Click, BTN_SCODE_USACE_EM1110_2_2104_TableE2.Click, BTN_SCODE_USACE_EM1110_2_2104_TableE3.Click, BTN_SCODES_GEN_CN3_2.Click, BTN_SCODES_GEN_CN2_2.Click, BTN_SCODES_GEN_CN1_2.Click, BTN_SCODES_SWEDEN_EC7_1997.Click
        Dim DSi, I, iblw, SC, nummods As Integer, NEWIND As Integer

        Dim ohsc As Integer = nDesignSection
        Dim SN As String, st As String
        Dim ohscStart As Integer = ohsc
        ' Upper bound taken before any section is added, so it marks where newly appended sections
        ' will start.
        Dim prevDSsc As Integer = Project3D.DesignSections.GetUpperBound(0)
        Dim DSi2, iCase As Integer, SoilCaseNoSlopes As Boolean
        Dim SoilCaseNoSlopesNum As Integer
        Dim nnum, num As Integer
        Dim modsArr As Integer()
        Dim LinkCase As Integer()

        Dim b2spe As Boolean()
        Try
            SN = sender.tag

            ' For a Tag such as "3, 7", spaces are removed, the parts become indexes 3 and 7, and
            ' the names of SoilCodes(3) and SoilCodes(7) are listed for the user. The first index
            ' is kept unless the list dialog returns a non-negative selection.
            If SN.Contains(",") Then
                SN = SN.Replace(" ", "")
                Dim splSN As String()
                splSN = SN.Split(",")
                Dim codeIndexes As New List(Of Integer)
                Dim t As New List(Of String)
                Dim i23, nup As Integer
                nup = splSN.GetUpperBound(0)
                Dim mi As Integer
                mi = 0
                While mi <= nup
                    codeIndexes.Add(splSN(mi))
                    t.Add(SoilCodes(codeIndexes(mi)).Name)
                    mi += 1
                End While
                SC = codeIndexes(0)
                Dim a As New FRM_ListSelect(t, "Select from available code configurations", 0)
                If Not a.SelectIndx < 0 Then
                    SC = codeIndexes(a.SelectIndx)
                End If

            Else
                ' Single-index Tag; the late-bound Tag converts implicitly under Option Strict
                ' Off.
                SC = sender.Tag
            End If
            Try
                ' When the current section is itself linked, the message is shown and the Throw
                ' leaves only this Try; its empty Catch absorbs it and the handler carries on.
                If Project3D.DesignSections(ohsc).LinkToDesignSection Then

                    SN = lstr(5170) & Project3D.DesignSections(ohsc).LinkIndex & ":" & Project3D.DesignSections(Project3D. _
                             DesignSections(ohsc).LinkIndex).Name & vbNewLine
                    SN &= lstr(5171)
                    MsgBox(SN, , lstr(5172))
                    Throw New Exception
                End If
            Catch ex As Exception
            End Try
            ' Re-reads the linked section's name. If that lookup throws, the Catch shows a
            ' different message and detaches the current section by clearing its link flag and
            ' setting LinkIndex to 0.
            Try
                If Project3D.DesignSections(ohsc).LinkToDesignSection Then

                    SN = lstr(5170) & Project3D.DesignSections(ohsc).LinkIndex & ":" & Project3D.DesignSections(Project3D. _
                             DesignSections(ohsc).LinkIndex).Name & vbNewLine
                    SN &= lstr(5171)
                End If
            Catch ex2 As Exception
                SN = lstr(5173) & Project3D.DesignSections(ohsc).LinkIndex & vbNewLine
                SN &= lstr(5174) & vbNewLine
                MsgBox(SN, , lstr(5175))
                Project3D.DesignSections(ohsc).LinkToDesignSection = False
                Project3D.DesignSections(ohsc).LinkIndex = 0
            End Try
            nnum = -1
            ' Upper bound of the code's cases; the loop below visits cases 0 through nummods.
            nummods = SoilCodes(SC).S.Count - 1

            'cons
            Dim ci, sci As Integer
            ' -1 stays as the consequence index when the code has no factors, the user answers No,
            ' or the dialog is cancelled. It is still written to every section built below.
            sci = -1
            ' Asks only when the factor list exists and is non-empty. A confirmed choice is also
            ' stored on the current section immediately.
            If Not SoilCodes(SC).ConsequenceFactors Is Nothing Then
                If SoilCodes(SC).ConsequenceFactors.Count > 0 Then
                    SN = "Load combination code has consequence/importance factors. Would you like to select the appropriate now?"
                    If MsgBox(SN, vbYesNo, MyProgName & ": Selection") = MsgBoxResult.Yes Then
                        Dim a As New FRM_ConsequenceFactors(SoilCodes(SC).ConsequenceFactors, sci, SoilCodes(SC).ConsequenceFactorType)
                        If a.GetVals Then
                            sci = a.val
                            Project3D.DesignSections(ohsc).ConsequenceIndex = sci
                        End If
                    End If
                End If
            End If

            ' One pass per case. Cases marked UseOnlyInSlope get no design section; only the last
            ' such case index is remembered for the slope prompt after the loop.
            For I = 0 To nummods
                If Not SoilCodes(SC).S(I).UseOnlyInSlope Then
                    DSi = prevDSsc + 1 + I
                    iCase = -1

                    ' A non-negative result names an existing linked section already tied to this
                    ' code and case, which is reused instead of appending a new one.
                    iCase = ReturnLinkedDSindexWithSameSoilCode(Project3D.DesignSections, nDesignSection, SC, I)

                    DSi2 = DSi
                    If iCase < 0 Then
                        'create New design section
                        ADD_DesignSection(Project3D.DesignSections, ohsc, True, True, Project3D)
                        ' ADD_DesignSection appends, so the new section is at the upper bound. For
                        ' example, with sections 0 to 4 before the click, the first new one is 5.
                        DSi2 = Project3D.DesignSections.GetUpperBound(0)
                        Project3D.DesignSections(DSi2).ConsequenceIndex = sci
                        Project3D.DesignSections(DSi2).DoNotLinkAnalysisType = False
                    Else

                        'old case
                        DSi = iCase
                        ' A reused section is first refreshed from the current section's data with
                        ' the given copy flags, then the code case is applied again below.
                        Project3D.DesignSections(nDesignSection).Copy_DesignSection(Project3D.DesignSections(DSi), True, True, True, True, True, True, False, False, False, False, False, False, True, Project3D)
                        Project3D.DesignSections(DSi).DoNotLinkAnalysisType = False
                        Project3D.DesignSections(DSi).ConsequenceIndex = sci
                        DSi2 = DSi

                    End If



                    ohsc = ohscStart
                    Project3D.DesignSections(DSi2).AnalisysCodeSelection(SC, I, 6, True, False)
                    Project3D.DesignSections(ohsc).ConsequenceIndex = sci


                    ohsc = ohscStart
                    nnum += 1
                    ' The three parallel arrays grow by one per built section. nnum ends at the
                    ' last index, or stays -1 when every case is slope-only.
                    ReDim Preserve modsArr(nnum), b2spe(nnum), LinkCase(nnum)
                    modsArr(nnum) = DSi2
                    b2spe(nnum) = SoilCodes(SC).S(I).LinkCaseToSpecificSlopeCase
                    LinkCase(nnum) = SoilCodes(SC).S(I).SlopeLinkCase

                    ' Name format is "<source index>: <code name>: <case name>", e.g. "0: "
                    ' followed by the code and case names.
                    Project3D.DesignSections(DSi2).Name = CStr(ohsc) & ": " & SoilCodes(SC).Name & ": " & SoilCodes(SC).S(I).Name

                    Project3D.DesignSections(DSi2).BoringIndex = Project3D.DesignSections(DSi2).BoringIndex
                    Project3D.DesignSections(DSi2).LinkToDesignSection = True
                    ' Every built section links back to the section the command started from.
                    Project3D.DesignSections(DSi2).LinkIndex = ohsc

                Else

                    SoilCaseNoSlopes = True
                    SoilCaseNoSlopesNum = I
                End If
            Next


            ' Offered only when at least one slope-only case exists and at least one section was
            ' built.
            If SoilCaseNoSlopes And nnum >= 0 Then
                st = lstr(5176)
                SN = lstr(5177) & vbNewLine
                SN &= lstr(5178) & vbNewLine
                SN &= lstr(5179) & SoilCodes(SC).Name & lstr(5180) & SoilCodes(SC).S(SoilCaseNoSlopesNum).Name & ")"
                If MsgBox(SN, vbYesNo, st) = vbYes Then
                    For I = 0 To nnum

                        ' Each built section's first slope entry is switched to this code. It uses
                        ' the remembered slope-only case, or the case's own SlopeLinkCase when
                        ' LinkCaseToSpecificSlopeCase is set.
                        Project3D.DesignSections(modsArr(I)).SlopeSR(0).SoilCode_Index = SC
                        Project3D.DesignSections(modsArr(I)).SlopeSR(0).UseCustomSoilCode = True
                        If Not b2spe(I) Then
                            Project3D.DesignSections(modsArr(I)).SlopeSR(0).SoilCode_Case = SoilCaseNoSlopesNum
                        Else
                            Project3D.DesignSections(modsArr(I)).SlopeSR(0).UseCustomSoilCode = True
                            Project3D.DesignSections(modsArr(I)).SlopeSR(0).SoilCode_Case = LinkCase(I)
                        End If


                        ' Applies tieback shear factors for whichever slope case was just chosen,
                        ' so this must follow the case assignment.
                        Project3D.DesignSections(modsArr(I)).SlopeApplySlopeCaseTiebackShearFactors(Project3D.DesignSections( _
modsArr(I)).SlopeSR(0).SoilCode_Case, False)


                    Next
                End If
            End If


            'general Code Modes
            If SoilCodes(SC).HasGeneralCodeMode And nnum >= 0 Then
                ' Consistency is checked only against the last built section. On confirmation,
                ' settings go to every design section in the project, not only the new ones.
                Dim vv As Integer
                vv = SoilCodes(SC).GeneralCodeMode

                Dim DSTL As String
                SN = ""
                SN = lstr(5181) & vbNewLine
                SN &= lstr(5182) & vbNewLine

                If GeneralCodeModes(vv).ExamineDSconsistentWithCodeMode(Project3D.DesignSections(modsArr(nnum)), SN) Then
                    st = lstr(5183)
                    If MsgBox(SN, vbYesNo, st) = vbYes Then
                        For I = 0 To Project3D.DesignSections.GetUpperBound(0)
                            ' Each section also has its calculated results reset, since its code
                            ' settings changed.
                            Project3D.DesignSections(I).PassStructuralCodeSettingsToDS(SoilCodes(SC).GeneralCodeMode, True, -1, Project3D)
                            ResetCalculatedDesignSection(Project3D.DesignSections(I), False)
                        Next

                    End If

                End If

            End If

            Try
                ' Cached tab forms and pages are dropped before the list, GUI and tree are
                ' rebuilt. Each rebuild step has its own Try, so one failing does not stop the
                ' next.
                tabFormHash.Clear()
                TabControlDesignSection.TabPages.Clear()
            Catch exTP As Exception

            End Try

            Try
                Update_DesignSectionElegant(LST_Sections, Project3D.DesignSections, Project3D)
            Catch ex3 As Exception
            End Try
            Try
                ' The GUI is refreshed from section 0 and its first stage, whatever section
                ' started the command.
                UpdateNewGUIdesignSection(Project3D.DesignSections(0), Project3D.DesignSections(0).Staging(0).S(0))

            Catch ex5 As Exception

            End Try
            Try
                Update_TreeALL(TREE_ALL, True, 0, False)
            Catch ex4 As Exception
            End Try

            Try
                ' Pages are cleared again after the tree update, then a view is opened only for
                ' the starting section; the loop runs once.
                TabControlDesignSection.TabPages.Clear()
            Catch ex5 As Exception

            End Try
            Try
                For DSi = ohsc To ohsc
                    newDesignSectionView(DSi)
                Next DSi
            Catch
            End Try
            Try
                ' Restores the current section to the starting one; the list selection is set to
                ' its first row.
                nDesignSection = ohsc
                LST_Sections.SelectedIndices.Clear()
                LST_Sections.SelectedIndices.Add(0)
            Catch ex45 As Exception

            End Try
        Catch ex As Exception
        End Try


    End Sub
#End Region

    ''' <summary>
    ''' Writes steel code index 5 into all four steel-code fields of every design section, then
    ''' labels the ribbon drop with that code's name.
    ''' </summary>
    Private Sub RBTM_ALL_EC3_2007_Click(sender As Object, e As EventArgs) Handles RBTM_ALL_EC3_2007.Click
        Dim i As Integer, val As Integer = 5, val2 As Integer = 5, st As String = RBTM_ALL_EC3_2007.Text
        Try
            For i = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(i).MySteelCode = val
                Project3D.DesignSections(i).MySupportSteelCodeALL = val
                Project3D.DesignSections(i).MySupportSteelCodeULT = val2
                Project3D.DesignSections(i).SteelCodeIndex = val
            Next i
            st = SteelCodes(val).Name
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag.ToString & " " & st
        Catch ex As Exception

        End Try

        ' Reset and refresh run outside the Try, so they happen even if the loop or label update
        ' fails.
        Project3D.ResetALLDesignSections()
        refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The only handler here whose ULT support code, index 2, differs from the main steel code
    ''' index 0.
    ''' </summary>
    Private Sub RBTM_ALL_ASD9_Click(sender As Object, e As EventArgs) Handles RBTM_ALL_ASD9.Click
        Dim i As Integer, val As Integer = 0, val2 As Integer = 2, st As String = RBTM_ALL_ASD9.Text
        Try
            ' Same per-section loop as the other steel-code handlers, covering indexes 0 through
            ' the upper bound.
            For i = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(i).MySteelCode = val
                Project3D.DesignSections(i).MySupportSteelCodeALL = val
                Project3D.DesignSections(i).MySupportSteelCodeULT = val2
                Project3D.DesignSections(i).SteelCodeIndex = val
            Next i
            st = SteelCodes(val).Name
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag.ToString & " " & st
        Catch ex As Exception

        End Try

        Project3D.ResetALLDesignSections()
        refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Same pattern with index 6 for all four fields.
    ''' </summary>
    Private Sub RBTM_ALL_LRFD13th_Click(sender As Object, e As EventArgs) Handles RBTM_ALL_LRFD13th.Click
        Dim i As Integer, val As Integer = 6, val2 As Integer = 6, st As String = RBTM_ALL_LRFD13th.Text
        Try
            For i = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(i).MySteelCode = val
                Project3D.DesignSections(i).MySupportSteelCodeALL = val
                Project3D.DesignSections(i).MySupportSteelCodeULT = val2
                Project3D.DesignSections(i).SteelCodeIndex = val
            Next i
            st = SteelCodes(val).Name
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag.ToString & " " & st
        Catch ex As Exception

        End Try

        Project3D.ResetALLDesignSections()
        refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Same pattern with index 7 for all four fields.
    ''' </summary>
    Private Sub RBTM_ALL_Italian_UNI_Click(sender As Object, e As EventArgs) Handles RBTM_ALL_Italian_UNI.Click
        Dim i As Integer, val As Integer = 7, val2 As Integer = 7, st As String = RBTM_ALL_Italian_UNI.Text
        Try
            For i = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(i).MySteelCode = val
                Project3D.DesignSections(i).MySupportSteelCodeALL = val
                Project3D.DesignSections(i).MySupportSteelCodeULT = val2
                Project3D.DesignSections(i).SteelCodeIndex = val
            Next i
            st = SteelCodes(val).Name
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag.ToString & " " & st
        Catch ex As Exception

        End Try

        Project3D.ResetALLDesignSections()
        refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Same pattern with index 8 for all four fields.
    ''' </summary>
    Private Sub RBTM_ALL_BS_Steel_Click(sender As Object, e As EventArgs) Handles RBTM_ALL_BS_Steel.Click
        Dim i As Integer, val As Integer = 8, val2 As Integer = 8, st As String = RBTM_ALL_BS_Steel.Text
        Try
            For i = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(i).MySteelCode = val
                Project3D.DesignSections(i).MySupportSteelCodeALL = val
                Project3D.DesignSections(i).MySupportSteelCodeULT = val2
                Project3D.DesignSections(i).SteelCodeIndex = val
            Next i
            st = SteelCodes(val).Name
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag.ToString & " " & st
        Catch ex As Exception

        End Try

        Project3D.ResetALLDesignSections()
        refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Same pattern with index 9 for all four fields.
    ''' </summary>
    Private Sub RBTM_ALLother_EC3_1993_Click(sender As Object, e As EventArgs) Handles RBTM_ALLother_EC3_1993.Click
        Dim i As Integer, val As Integer = 9, val2 As Integer = 9, st As String = RBTM_ALLother_EC3_1993.Text
        Try
            For i = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(i).MySteelCode = val
                Project3D.DesignSections(i).MySupportSteelCodeALL = val
                Project3D.DesignSections(i).MySupportSteelCodeULT = val2
                Project3D.DesignSections(i).SteelCodeIndex = val
            Next i
            st = SteelCodes(val).Name
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag.ToString & " " & st
        Catch ex As Exception

        End Try

        Project3D.ResetALLDesignSections()
        refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Same pattern with index 2 for all four fields.
    ''' </summary>
    Private Sub RBTM_ALLother_LRFD2nd_Click(sender As Object, e As EventArgs) Handles RBTM_ALLother_LRFD2nd.Click
        Dim i As Integer, val As Integer = 2, val2 As Integer = 2, st As String = RBTM_ALLother_LRFD2nd.Text
        Try
            For i = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(i).MySteelCode = val
                Project3D.DesignSections(i).MySupportSteelCodeALL = val
                Project3D.DesignSections(i).MySupportSteelCodeULT = val2
                Project3D.DesignSections(i).SteelCodeIndex = val
            Next i
            st = SteelCodes(val).Name
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag.ToString & " " & st
        Catch ex As Exception

        End Try

        Project3D.ResetALLDesignSections()
        refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Same pattern with index 1 for all four fields.
    ''' </summary>
    Private Sub RBTM_ALLother_LRFD2000_Click(sender As Object, e As EventArgs) Handles RBTM_ALLother_LRFD2000.Click
        Dim i As Integer, val As Integer = 1, val2 As Integer = 1, st As String = RBTM_ALLother_LRFD2000.Text
        Try
            For i = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(i).MySteelCode = val
                Project3D.DesignSections(i).MySupportSteelCodeALL = val
                Project3D.DesignSections(i).MySupportSteelCodeULT = val2
                Project3D.DesignSections(i).SteelCodeIndex = val
            Next i

            ' The label uses the name stored in SteelCodes at the applied index, not the button
            ' text assigned at declaration.
            st = SteelCodes(val).Name
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag.ToString & " " & st
        Catch ex As Exception

        End Try

        Project3D.ResetALLDesignSections()
        refreshViews()
        Me.Invalidate()
    End Sub
End Class
End Namespace
