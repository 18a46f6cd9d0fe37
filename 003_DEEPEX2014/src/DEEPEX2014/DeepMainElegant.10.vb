' Handles the design-section commands on the main form: adding blank, copied or linked sections,
' deleting a section, copying one section's settings onto another, opening a tabbed view per
' section, and reacting to list selection. The add and delete paths call MyBackUp.BackUpProject
' before touching Project3D.DesignSections, while paste backs up only after the user confirms.
' After a change the code refreshes LST_Sections and TREE_ALL. Shared state is the DesignSections
' array, the current index nDesignSection, tabFormHash (each tab page mapped to its FormMainNew),
' CopyDesignSectionIndex and the MyTabsAreUpdatingNow flag. Tabs are tied to sections by comparing
' tab text with the section name, and most steps sit in Try blocks that swallow errors so later
' refresh steps still run.
Namespace DEEPEX2014
    Partial Public Class DeepMainElegant
        Inherits Form

        Friend WithEvents AddAsNewSectionToolStripMenuItem As ToolStripMenuItem
        Friend WithEvents CopySectionToolStripMenuItem As ToolStripMenuItem
        Friend WithEvents PasteSectionToolStripMenuItem As ToolStripMenuItem

        ''' <summary>
        ''' Passing -1 makes addNewDesignSection take the plain add path. addNewDesignSection has
        ''' already created and selected a tab named after the new section, so the AddNewViewForDS
        ''' call below finds that tab by name and only selects it.
        ''' </summary>
        Private Sub MNU_Section_Add_Click(sender As Object, e As EventArgs) Handles MNU_Section_Add.Click
            MyBackUp.BackUpProject(Project3D, 1, Nothing)
            addNewDesignSection(-1)
            updateSectionListImages()

            AddNewViewForDS(Project3D.DesignSections.GetUpperBound(0))
        End Sub

        ''' <summary>
        ''' Success is detected by comparing the array's upper bound before and after the add rather
        ''' than by a return value. For example, growing from 2 to 3 builds a FormMainNew for index
        ''' 3 and its tab, then selects index 3 in the list. If the add throws or adds nothing, the
        ''' bounds stay equal and no tab, list or selection change is made, though the tree is still
        ''' refreshed.
        ''' </summary>
        Private Sub addNewDesignSection(nBaseDSOptional As Integer)
            Dim nBEFORE, nAFTER As Integer
            Try
                nBEFORE = Project3D.DesignSections.GetUpperBound(0)
                If nBaseDSOptional < 0 Then
                    MOD_DesignSections.ADD_DesignSection(Project3D.DesignSections, False, Project3D)
                Else
                    MOD_DesignSections.ADD_DesignSection(Project3D.DesignSections, nBaseDSOptional, True, True, Project3D)
                End If
            Catch ex As Exception

            End Try
            Try
                nAFTER = Project3D.DesignSections.GetUpperBound(0)
                If nAFTER > nBEFORE Then
                    Dim newf As New FormMainNew(nAFTER)
                    ' The tab text is the section name, and later lookups in the view and delete
                    ' paths match tabs by this text.
                    Dim NewDesignSectionTab As New Elegant.Ui.TabPage(Project3D.DesignSections(nAFTER).Name)
                    NewDesignSectionTab.Controls.Add(newf)
                    newf.Dock = DockStyle.Fill
                    TabControlDesignSection.TabPages.Add(NewDesignSectionTab)
                    TabControlDesignSection.SelectTab(NewDesignSectionTab)
                    Project3D.DesignSections(nAFTER).TabContainer = NewDesignSectionTab
                    ' tabFormHash lets deleteDesignSection reach each tab's form to re-index its
                    ' nSectionCur.
                    tabFormHash.Add(NewDesignSectionTab, newf)
                End If
            Catch ex As Exception

            End Try
            Try
                If nAFTER > nBEFORE Then
                    ' The list is rebuilt first so that index nAFTER exists when it is selected.
                    Update_DesignSectionElegant(LST_Sections, Project3D.DesignSections, Project3D)
                    LST_Sections.SelectedIndices.Clear()
                    LST_Sections.SelectedIndices.Add(nAFTER)
                    nDesignSection = nAFTER
                End If
            Catch ex As Exception

            End Try
            Try
                Update_TreeALL(TREE_ALL, False, 0, True)
            Catch ex As Exception

            End Try
        End Sub
        Private Sub MNU_Section_AddAsNew_Click(sender As Object, e As EventArgs) Handles MNU_Sections_AddAsNew.Click
            ' Clamping -1 (nothing selected) to 0 makes section 0 the base, so the copy-based add
            ' overload is always used here.
            Dim nDSBase As Integer = Math.Max(nDesignSection, 0)
            MyBackUp.BackUpProject(Project3D, 1, Nothing)
            addNewDesignSection(nDSBase)
            AddNewViewForDS(Project3D.DesignSections.GetUpperBound(0))
            updateSectionListImages()
        End Sub
        Private Sub MNU_Section_AddAsNewLinkedSection_Click(sender As Object, e As EventArgs) Handles MNU_AddNewLinkedSectionToolStripMenuItem.Click
            Dim nDSBase As Integer = Math.Max(nDesignSection, 0)
            MyBackUp.BackUpProject(Project3D, 1, Nothing)
            addNewDesignSection(nDSBase)
            ' These flags are read from the base section and passed with the base index so the
            ' section at the top of the array takes the base's analysis settings and a link to it.
            Dim bUseSprings As Boolean = Project3D.DesignSections(nDSBase).UseSprings
            Dim bUseConventional As Boolean = Project3D.DesignSections(nDSBase).UseConventional
            Dim nDSLast = Project3D.DesignSections.GetUpperBound(0)
            DesignSection_ApplyDifferentAnalysisSettingsAndLink(Project3D.DesignSections(nDSLast), nDSBase, bUseSprings, bUseConventional)
            AddNewViewForDS(Project3D.DesignSections.GetUpperBound(0))
            updateSectionListImages()
        End Sub
        ''' <summary>
        ''' This removes the Slected DeepEx Design Section and updates the TREE_ALL node.
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub deleteDesignSection()
            ' Here e is the index being deleted, c counts sections linked to it (from -1 for
            ' none), and d collects their indices.
            Dim i, N0, A, B, c, e, NN0 As Integer
            Dim d() As Integer
            Dim bLinkToDS, bDoNotLinkType As Boolean
            Dim strmsg As String = ""
            Dim strmsg2 As String = ""
            Dim strmsg3 As String = ""
            ' The backup is taken before the confirmation prompt, so it happens even when the user
            ' answers No.
            MyBackUp.BackUpProject(Project3D, 1, Nothing)

            Try
                e = nDesignSection
                strmsg3 = lstr(5000)
                strmsg = lstr(5011) & vbNewLine
                strmsg = strmsg & nDesignSection & ": " & Project3D.DesignSections(nDesignSection).Name & vbNewLine
                strmsg = strmsg & lstr(5012)
                A = MsgBox(strmsg, vbYesNo, strmsg3)
                c = -1
                If A = vbYes Then
                    ''check that no other Design Sections is linked to the main view of this design section
                    B = Project3D.DesignSections.GetUpperBound(0)
                    ' With only one section (B = 0) this block is skipped, so the last remaining
                    ' section is never deleted.
                    If B > 0 Then
                        Try
                            ' For example, if sections 2 and 4 link to section 1 and section 1 is
                            ' being deleted, d becomes {2, 4} and c becomes 1.
                            For i = 0 To B
                                If (i <> nDesignSection) Then
                                    If (Project3D.DesignSections(i).LinkToDesignSection = True) And (Project3D.DesignSections(i).LinkIndex = nDesignSection) Then
                                        c = c + 1
                                        ReDim Preserve d(c)
                                        d(c) = i
                                    End If
                                End If
                            Next i
                        Catch ex As Exception
                        End Try
                        ' Any linking section blocks the deletion. The message lists each one, and
                        ' Exit Sub leaves before the list and tree refresh at the end.
                        If c >= 0 Then ' there is a design section linked to this main design section then exit
                            For i = 0 To c
                                strmsg2 = strmsg2 & d(i) & ": Name: " & Project3D.DesignSections(d(i)).Name & vbNewLine
                            Next i
                            ' Language 1 uses inline Italian text; every other language takes its
                            ' strings from lstr.
                            If LangNumber = 1 Then
                                strmsg3 = "Attenzione: non è possibile eliminare la design section"
                                strmsg = "non è possibile eliminare la design section corrente perchè le seguenti design section sono collegate a" & vbNewLine
                                strmsg = strmsg & "sono collegate a essa" & vbNewLine
                                strmsg = strmsg & strmsg2
                            Else
                                strmsg3 = lstr(5289)
                                strmsg = lstr(5290) & vbNewLine
                                strmsg = strmsg & lstr(5291) & vbNewLine
                                strmsg = strmsg & strmsg2
                            End If
                            MsgBox(strmsg, MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly, strmsg3)
                            Exit Sub
                        Else
                            Try
                                ' The page whose text equals the section name is dropped from both
                                ' tabFormHash and the tab control.
                                For Each tb As TabPage In TabControlDesignSection.TabPages
                                    If tb.Text = Project3D.DesignSections(e).Name Then
                                        tabFormHash.Remove(tb)
                                        TabControlDesignSection.TabPages.Remove(tb)
                                    End If
                                Next
                            Catch ex As Exception
                            End Try
                            N0 = e
                            ' Deleting the last section needs no shifting: the array is shortened,
                            ' the model deletion is called with index B, and the selection returns
                            ' to 0.
                            If N0 = B Then
                                ReDim Preserve Project3D.DesignSections(B - 1)
                                Call Project3D_Deep.DeleteDesignSection(B, Project3D.WallPerimeters, Project3D)

                                LST_Sections.SelectedIndices.Clear()
                                LST_Sections.SelectedIndices.Add(0)
                            Else ' delete a nootmal design section
                                ' Each later section is copied down one slot. Its link fields are
                                ' read before the copy and written onto the target afterwards, so
                                ' they do not depend on what Copy_DesignSection transfers.
                                For i = N0 To B - 1
                                    With Project3D.DesignSections(i + 1)
                                        bLinkToDS = .LinkToDesignSection
                                        bDoNotLinkType = .DoNotLinkAnalysisType
                                        c = .LinkIndex
                                    End With
                                    Project3D.DesignSections(i + 1).Copy_DesignSection(Project3D.DesignSections(i), True, True, True, True, True, True, True, True, True, True, False, False, True, Project3D)

                                    Project3D.DesignSections(i).LinkToDesignSection = bLinkToDS
                                    Project3D.DesignSections(i).DoNotLinkAnalysisType = bDoNotLinkType
                                    Project3D.DesignSections(i).LinkIndex = c
                                    ' Links to sections above the deleted one shift down with
                                    ' them. For example, deleting 1 when section 3 links to 2
                                    ' moves it to slot 2 with LinkIndex 1. A link that becomes
                                    ' negative or points at its own slot is cleared to 0.
                                    If Project3D.DesignSections(i).LinkIndex > e Then Project3D.DesignSections(i).LinkIndex -= 1
                                    If Project3D.DesignSections(i).LinkIndex < 0 Or Project3D.DesignSections(i).LinkIndex = i Then
                                        Project3D.DesignSections(i).LinkToDesignSection = 0
                                        Project3D.DesignSections(i).LinkIndex = 0
                                    End If
                                Next i
                                ReDim Preserve Project3D.DesignSections(B - 1)
                                LST_Sections.SelectedIndices.Clear()
                                ' Since e < B here, this selects slot e, which now holds the
                                ' section that followed the deleted one.
                                LST_Sections.SelectedIndices.Add(Math.Min(B - 1, e))
                                Project3D_Deep.DeleteDesignSection(N0, Project3D.WallPerimeters, Project3D)
                            End If
                            Try
                                For i = 0 To TabControlDesignSection.TabPages.Count - 1
                                    ' Open views bound to indices above e are decremented so they
                                    ' keep showing the same section after the shift, with 0 as the
                                    ' floor. A view bound to e itself was removed by name above.
                                    NN0 = tabFormHash(TabControlDesignSection.TabPages(i)).nSectionCur
                                    If NN0 > e Then
                                        tabFormHash(TabControlDesignSection.TabPages(i)).nSectionCur = Math.Max(0, NN0 - 1)
                                    End If
                                Next i
                            Catch ex As Exception
                            End Try

                        End If ' Not linked to any design section
                    End If
                End If ' message Box yes
            Catch ex As Exception
            End Try
            ' These refreshes run after a completed or declined deletion, and after any error
            ' swallowed above.
            Try
                Update_DesignSectionElegant(LST_Sections, Project3D.DesignSections, Project3D)
            Catch ex As Exception
            End Try

            Try
                Update_TreeALL(TREE_ALL, False, 0, True)
            Catch ex As Exception
            End Try
        End Sub

        Private Sub MNU_Section_DEL_Click(sender As Object, e As EventArgs) Handles MNU_Section_DEL.Click
            deleteDesignSection()
            updateSectionListImages()
        End Sub

        ''' <summary>
        ''' This opens a view for the current nDesignSection. Unlike addNewDesignSection it does not
        ''' store the tab in TabContainer, and it docks the form after the tab is added.
        ''' </summary>
        Private Sub newDesignSectionView()
            Try
                Dim newf As New FormMainNew(nDesignSection)
                Dim NewDesignSectionTab As New Elegant.Ui.TabPage(Project3D.DesignSections(nDesignSection).Name)
                NewDesignSectionTab.Controls.Add(newf)
                TabControlDesignSection.TabPages.Add(NewDesignSectionTab)
                TabControlDesignSection.SelectTab(NewDesignSectionTab)
                newf.Dock = DockStyle.Fill
                newf.Refresh()
                tabFormHash.Add(NewDesignSectionTab, newf)
            Catch ex As Exception

            End Try
        End Sub

        Private Sub newDesignSectionView(nDES As Integer)
            Try
                Dim newf As New FormMainNew(nDES)
                Dim NewDesignSectionTab As New Elegant.Ui.TabPage(Project3D.DesignSections(nDES).Name)
                NewDesignSectionTab.Controls.Add(newf)
                TabControlDesignSection.TabPages.Add(NewDesignSectionTab)
                TabControlDesignSection.SelectTab(NewDesignSectionTab)
                newf.Dock = DockStyle.Fill
                newf.Refresh()
                tabFormHash.Add(NewDesignSectionTab, newf)
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' The menu item, the button and a list double-click share this handler. Exit Try skips
        ''' creating a new view when a tab with the section's name exists, but still falls through
        ''' to lowering MyTabsAreUpdatingNow.
        ''' </summary>
        Private Sub MNU_Section_VIEW_Click(sender As Object, e As EventArgs) Handles MNU_Section_VIEW.Click, btnDesignSectionView.Click, LST_Sections.DoubleClick
            MyTabsAreUpdatingNow = True
            If nDesignSection >= 0 Then
                Try
                    Dim str As String = Project3D.DesignSections(nDesignSection).Name
                    Dim N As Integer = -1
                    For Each tp As TabPage In TabControlDesignSection.TabPages
                        N = N + 1
                        If tp.Text = str Then
                            tp.Focus()
                            ' N counts the tab's position during the loop, so SelectTab gets the
                            ' index of the matching page.
                            TabControlDesignSection.SelectTab(N)
                            Exit Try
                        End If
                    Next
                    newDesignSectionView()
                Catch ex As Exception
                End Try


            End If
            MyTabsAreUpdatingNow = False

        End Sub
        ''' <summary>
        ''' This uses the same name search as the view handler but for an explicit index and without
        ''' touching MyTabsAreUpdatingNow. A negative index does nothing.
        ''' </summary>
        Private Sub AddNewViewForDS(nDES As Integer)
            If nDES >= 0 Then
                Try
                    Dim str As String = Project3D.DesignSections(nDES).Name
                    Dim N As Integer = -1
                    For Each tp As TabPage In TabControlDesignSection.TabPages
                        N = N + 1
                        If tp.Text = str Then
                            tp.Focus()
                            TabControlDesignSection.SelectTab(N)
                            Exit Sub
                        End If
                    Next
                    newDesignSectionView(nDES)
                Catch ex As Exception
                End Try


            End If
        End Sub
        ''' <summary>
        ''' This mirrors addNewDesignSection but calls the three-argument ADD_DesignSection with the
        ''' unclamped nDesignSection as base. It does not call AddNewViewForDS or
        ''' updateSectionListImages.
        ''' </summary>
        Private Sub AddAsNewSectionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddAsNewSectionToolStripMenuItem.Click
            MyBackUp.BackUpProject(Project3D, 1, Nothing)
            Dim Nfirst As Integer
            Dim NLast As Integer
            Try
                Nfirst = Project3D.DesignSections.GetUpperBound(0)
                Call ADD_DesignSection(Project3D.DesignSections, nDesignSection, Project3D)
            Catch ex As Exception

            End Try

            Try
                NLast = Project3D.DesignSections.GetUpperBound(0)
                If NLast > Nfirst Then
                    Dim newf As New FormMainNew(NLast)
                    Dim NewDesignSectionTab As New Elegant.Ui.TabPage(Project3D.DesignSections(NLast).Name)
                    NewDesignSectionTab.Controls.Add(newf)
                    newf.Dock = DockStyle.Fill
                    TabControlDesignSection.TabPages.Add(NewDesignSectionTab)
                    TabControlDesignSection.SelectTab(NewDesignSectionTab)
                    Project3D.DesignSections(NLast).TabContainer = NewDesignSectionTab
                    tabFormHash.Add(NewDesignSectionTab, newf)
                End If
            Catch ex As Exception

            End Try
            Try
                If NLast > Nfirst Then
                    Update_DesignSectionElegant(LST_Sections, Project3D.DesignSections, Project3D)
                    LST_Sections.SelectedIndices.Clear()
                    LST_Sections.SelectedIndices.Add(NLast)
                    nDesignSection = NLast

                End If
            Catch ex As Exception

            End Try
            Try
                Update_TreeALL(TREE_ALL, False, 0, True)
            Catch ex As Exception

            End Try


        End Sub
        ''' <summary>
        ''' Copy only records an index. Math.Max keeps the larger of the selected row and
        ''' nDesignSection; for example, selected 1 with nDesignSection 3 gives 3. With no selection
        ''' the stored value can be -1, which the paste range check rejects.
        ''' </summary>
        Private Sub CopySectionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopySectionToolStripMenuItem.Click
            Try
                If LST_Sections.SelectedIndices.Count > 0 Then
                    CopyDesignSectionIndex = Math.Max(LST_Sections.SelectedIndices(0), nDesignSection)
                Else

                    CopyDesignSectionIndex = Math.Max(-1, nDesignSection)
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' The target is ModMain.nDesignSection. Paste needs a source that is in range and
        ''' different from the target, and only a Yes answer proceeds; No and Cancel do nothing.
        ''' </summary>
        Private Sub PasteSectionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteSectionToolStripMenuItem.Click
            Dim N0 As Integer = ModMain.nDesignSection
            Dim N1 As Integer
            Dim str As String
            Try
                If CopyDesignSectionIndex >= 0 And CopyDesignSectionIndex <= Project3D.DesignSections.GetUpperBound(0) Then
                    If CopyDesignSectionIndex <> N0 Then
                        str = lstr(5013) & vbNewLine
                        str = str & lstr(5014) & vbNewLine
                        str = str & lstr(5015)
                        N1 = MsgBox(str, MsgBoxStyle.YesNoCancel, lstr(5016))
                        If N1 = vbYes Then
                            MyBackUp.BackUpProject(Project3D, 1, Nothing)
                            Try
                                ' The target's name is saved and reassigned after the copy, so it
                                ' keeps its own name while taking the source's data.
                                str = Project3D.DesignSections(N0).Name
                                Project3D.DesignSections(CopyDesignSectionIndex).Copy_DesignSection(Project3D.DesignSections(N0), True, True, True, True, True, True, True, True, True, True, False, True, True, Project3D)
                                Project3D.DesignSections(N0).Name = str
                            Catch ex As Exception

                            End Try
                            Try
                                Update_TreeALL(TREE_ALL, False, 0, True)
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                End If


            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' The current section follows the first selected row. When nothing is selected,
        ''' SelectedIndices(0) throws, so nDesignSection becomes 0 and N0 keeps its default 0. The
        ''' updates below then run for section 0.
        ''' </summary>
        Private Sub LST_Sections_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_Sections.SelectedIndexChanged

            MyTabsAreUpdatingNow = True
            Dim N0 As Integer
            Try
                nDesignSection = Math.Max(LST_Sections.SelectedIndices(0), 0)
                N0 = nDesignSection
                Dim S As Integer = Project3D.DesignSections(N0).StageCur
            Catch ex As Exception
                nDesignSection = 0

            End Try
            If N0 >= 0 Then
                Try
                    UPDATE_CHK_UseWALL(Project3D.DesignSections(N0))
                Catch ex As Exception

                End Try
                Try
                    Update_CALC_TOOL_TabsGen(Project3D.DesignSections(N0).StageCur)
                Catch ex As Exception

                End Try

                Try

                    ' Refreshes the design-section GUI with the section and the stage selected by
                    ' its StageCur.
                    UpdateNewGUIdesignSection(Project3D.DesignSections(N0),
                                              Project3D.DesignSections(N0).Stages(Project3D.DesignSections(N0).StageCur))
                    MyTabsAreUpdatingNow = True
                Catch ex As Exception

                End Try
            End If
            ' The flag is lowered at the end even though the update step sets it again.
            MyTabsAreUpdatingNow = False
        End Sub
    End Class
End Namespace
