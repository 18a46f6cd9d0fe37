' Ribbon and list handlers of the main form that change the shared Project3D model and then bring
' the screen back in line with it. Most handlers follow the same order. They resolve the working
' design section, save an undo snapshot with MyBackUp.BackUpProject under a category number, then
' open an editor form or change the model directly. After that they rebuild TREE_ALL through
' Update_TreeALL for a given node group, call refreshViews and invalidate the form. Each refresh
' step sits in its own empty Try/Catch, so one failing step does not stop the later ones. The unit
' handler also converts every design section and reloads rebars and warnings for the new system.
Option Explicit On
Imports Elegant.Ui
Imports DEEPEX2014.MOD_Structures
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Warnings
Imports DEEPEX2014.MOD_UNDO
Imports DEEPEX2014.MOD_DXFreader
Imports DeepExCloud

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form


    Private Sub listMeasurementUnits_SelectionChanged(sender As System.Object, e As System.EventArgs) Handles listMeasurementUnits.SelectedValueChanged
        ' While LangIsUpdating is set, selection changes in the list are ignored, so no conversion
        ' prompt or refresh runs during that phase.
        If LangIsUpdating Then Exit Sub
        Dim DesignSection, i, LayerCur As Integer, WaterCur As Integer, WARNS As List(Of MOD_Warnings.Warning)
        Dim response As Integer, MyMsg As String

        DesignSection = nDesignSection
        ' The conversion and scratch file work on the parent section from GetMyDSparent, while the
        ' unit comparison and the final GUI update read nDesignSection itself.
        DesignSection = GetMyDSparent(Project3D.DesignSections, DesignSection)

        ' i is the 1-based unit system matching the 0-based list index, e.g. SelectedIndex 1 gives
        ' i = 2.
        i = listMeasurementUnits.SelectedIndex + 1
        If listMeasurementUnits.SelectedIndex < 0 Then
            ' With no selection, the list is reset to the project's unit system; Math.Max keeps
            ' the index at 0 when UnitSystem is 0 or less.
            listMeasurementUnits.SelectedIndex = Math.Max(Project3D.GeneralInfo.UnitSystem - 1, 0)
            Exit Sub
        End If

        Try
            ' Conversion runs only when the chosen system differs from the current section's;
            ' choosing the same entry goes straight to the refresh steps.
            If Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem <> i Then
                MyMsg = lstr(5056) & vbNewLine
                MyMsg = MyMsg & lstr(5057)
                response = MsgBox(MyMsg, vbYesNo, lstr(5058))
                If response <> vbYes Then
                    ' On any answer but Yes, the list is put back on the section's current unit
                    ' system and nothing is converted.
                    listMeasurementUnits.SelectedIndex = Math.Max(Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem - 1, 0)
                    Exit Sub
                Else
                    Dim MyWriter As New ScratchWriter
                    ' The scratch file is opened for the parent section before RedimALLParameters
                    ' writes to it. Errors in the redim are swallowed so CloseFile below always
                    ' runs.
                    MyWriter.StartFile(DesignSection)
                    Try
                        Dim SC As General_SoilCode
                        SC = UserSoilCodes.Item(0)
                        RedimALLParameters(SC, Project3D.DesignSections(DesignSection), _
                                           Project3D.DesignSections(DesignSection).UseCustomLineMode, False, False, MyWriter, Project3D)
                        ' RedimALLParameters works on the local SC, which is then stored back as
                        ' the first user soil code.
                        UserSoilCodes.Item(0) = SC
                    Catch ex As Exception

                    End Try

                    MyWriter.CloseFile()
                    ' Both unit arguments are 0-based (old = section UnitSystem - 1, new = i - 1),
                    ' so going from system 1 to 2 passes 0 and 1. The conversion is applied to all
                    ' design sections.
                    ModifyUnitsNew(Project3D.DesignSections(DesignSection).MyInfo.UnitSystem - 1, i - 1, UnitConvert, True, Project3D.DesignSections, True, Project3D)

                    ' Rebars are rebuilt from the section's UnitSystem as it stands after
                    ' ModifyUnitsNew, and warnings are reloaded for the new system i.
                    SetUpAllDefaultRebars(Rebars, Project3D.DesignSections(DesignSection).MyInfo.UnitSystem)
                    Warning.LoadWarnings(LangNumber, StandardWarnings, i, UnitConvert)

                    ' Only when the first unit system is chosen is the user offered SetUSmaterials
                    ' for concrete, rebar steel and steel.
                    If i = 1 Then
                        MyMsg = lstr(5059)
                        response = MsgBox(MyMsg, vbYesNo, lstr(5060))
                        If response = vbYes Then
                            SetUSmaterials(Project3D.Concrete, Project3D.RebarSteel, Project3D.Steel, Project3D)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
        Try
            Update_DesignSectionElegant(LST_Sections, Project3D.DesignSections, Project3D)
        Catch ex1 As Exception
        End Try
        ' Link checking is skipped while a batch runs or a file is being opened.
        If Not BatchIsRunningB And Not FileIsBeingOpened Then ExamineAllLinks(DesignSection, Project3D.DesignSections)
        Me.Invalidate()
        UpdateNewGUIdesignSection(Project3D.DesignSections(nDesignSection), Project3D.DesignSections(nDesignSection).Stages(Project3D.DesignSections(nDesignSection).StageCur))

    End Sub

    Private Sub btnSecondWall_Click(sender As System.Object, e As System.EventArgs) Handles MNU_UseRightWall.ButtonClick
        Dim DesignSection, i, NumWalls, StageCur As Integer, UseWall2 As Boolean, MyMsg As String
        Dim response As Integer
        Dim MyDialog As FRM_QuickWall, DummyBoolean, MakeNonConvex As Boolean

        DesignSection = nDesignSection
        DesignSection = GetMyDSparent(Project3D.DesignSections, DesignSection)

        ' The undo snapshot (category 1) covers the design sections linked to the current one,
        ' since adding or removing a wall changes them.
        MyBackUp.BackUpProject(Project3D, 1, MOD_DesignSectionClass.DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDesignSection))

        UseWall2 = False
        ' GetNumberOfWalls counts walls beyond the first, so any value above 0 means a right wall
        ' exists and the button deletes instead of adds.
        If Project3D.DesignSections(DesignSection).GetNumberOfWalls > 0 Then UseWall2 = True
        If Not UseWall2 Then
            MNU_UseRightWall.Text = "Del right wall"
            If LangNumber = 1 Then MNU_UseRightWall.Text = "Elim 2a par"
            Project3D.DesignSections(DesignSection).UseRightWall = True
            Try
                DeepCommandCenter.ADD_WALL_TO_RIGHT(Project3D.DesignSections(DesignSection), Project3D)
                ' After adding the right wall, calculated results of the first staging are reset
                ' from stage 0 onward.
                ResetCalculated(Project3D.DesignSections(DesignSection).Staging(0).S, 0, True)
            Catch ex As Exception

            End Try
            Try
                UPDATE_CHK_UseWALL(Project3D.DesignSections(DesignSection))
            Catch ex As Exception
            End Try

            MakeNonConvex = True
            Try
                MyMsg = "Would you like to edit the right most wall now?"
                response = MsgBox(MyMsg, vbYesNo, MyProgName & ":  Option")
                If response = vbYes Then
                    NumWalls = Project3D.DesignSections(DesignSection).GetNumberOfWalls
                    ' NumWalls, read after the addition, is the index of the new right-most wall
                    ' opened in the quick wall editor.
                    MyDialog = New FRM_QuickWall(DesignSection, NumWalls, False, False)
                End If
            Catch ex As Exception

            End Try
            Try
                StageCur = Project3D.DesignSections(nDesignSection).StageCur
                ' The center text boxes show the right surface's first point elevation and wall
                ' 0's excavation water level for the current stage.
                RTXT_SurfaceEL_Center.Text = Project3D.DesignSections(DesignSection).Staging(0).S(StageCur).SurfaceR(0).Y
                RTXT_Water_Center.Text = Project3D.DesignSections(DesignSection).Water(0, StageCur).Zexc
            Catch ex As Exception

            End Try
        Else

            If Project3D.DesignSections(DesignSection).GetNumberOfWalls > 0 Then
                MyMsg = lstr(5061) & vbNewLine
                MyMsg = MyMsg & lstr(5057)
                response = MsgBox(MyMsg, vbYesNo, Me.Tag & lstr(5000))
                ' Answering No leaves the walls and the button text unchanged.
                If response <> vbYes Then
                Else
                    ' With exactly one extra wall, it is removed through Remove2ndWall and the
                    ' button returns to adding. With more, only the last wall is deleted and the
                    ' button keeps its delete text because walls remain.
                    If Project3D.DesignSections(DesignSection).GetNumberOfWalls = 1 Then
                        MNU_UseRightWall.Text = "Add Wall"
                        If LangNumber = 1 Then MNU_UseRightWall.Text = "Agg par"
                        Project3D.DesignSections(DesignSection).UseRightWall = False
                        Project3D.DesignSections(DesignSection).Remove2ndWall(DesignSection, Project3D)
                    Else
                        MNU_UseRightWall.Text = "Del right wall"
                        If LangNumber = 1 Then MNU_UseRightWall.Text = "Elim 2a par"
                        DeepCommandCenter.DELETE_WALL(Project3D.DesignSections(DesignSection).GetNumberOfWalls, _
                                                       Project3D.DesignSections(DesignSection), DesignSection, Project3D)
                    End If
                    Try
                        UPDATE_CHK_UseWALL(Project3D.DesignSections(DesignSection))
                    Catch ex As Exception
                    End Try
                End If
            End If

        End If

        ' The wall count is read again after the add or delete, so visibility follows the model
        ' and not the branch taken.
        UseWall2 = Project3D.DesignSections(DesignSection).GetNumberOfWalls > 0
        Try
            RTXT_SurfaceEL_Center.Visible = UseWall2
            RTXT_Water_Center.Visible = UseWall2
            RTXT_Wall2_D.Visible = UseWall2
            RTXT_SurfaceEL_Center.Enabled = UseWall2
            RTXT_Water_Center.Enabled = UseWall2

            RibbonDrop_Drive_FrictionMode2.Visible = UseWall2
            RibbonDrop_RES_FrictionMode2.Visible = UseWall2
            ' The wall friction panel is widened from 200 to 305 to fit the second wall's friction
            ' drop-downs.
            If UseWall2 Then
                RibbonGroupPanel_WallFriction.Width = 305
            Else
                RibbonGroupPanel_WallFriction.Width = 200
            End If
        Catch ex As Exception

        End Try

        UpdateBitmapsNow(Project3D.DesignSections, False, DesignSection)
        btnEditWall2B.Visible = UseWall2
        ExamineAllLinks(DesignSection, Project3D.DesignSections)
        Try
            UpdateNewGUIdesignSection(Project3D.DesignSections(nDesignSection), Project3D.DesignSections(nDesignSection).Stages(Project3D.DesignSections(nDesignSection).StageCur))
        Catch ex As Exception
        End Try
        Try
            Update_TreeALL(TREE_ALL, False, 0, True)
        Catch ex As Exception
        End Try
        refreshViews()
        Me.Invalidate()

    End Sub

    Private Sub btnSoilTypes_Click(sender As System.Object, e As System.EventArgs) Handles btnSoilTypes2.ButtonClick
        ' Soil changes are saved under undo category 11. The dialog is modal, and the tree refresh
        ' targets node group 2.
        MyBackUp.BackUpProject(Project3D, 11, Nothing)
        Dim MyDialog As New SoilData(nDesignSection, 1, False)
        MyDialog.ShowDialog()
        MyDialog.Dispose()
        Try
            Update_TreeALL(TREE_ALL, False, 2, True)
        Catch ex As Exception
        End Try

        refreshViews()
        Me.Invalidate()

    End Sub

    Private Sub RibbonButton2_Click(sender As Object, e As EventArgs) Handles BTN_EditStruts2.Click
        Dim LastStrut As Integer
        LastStrut = Project3D.Struts.GetUpperBound(0)

        ' Strut edits are saved under undo category 3. The tree refresh uses node group 4, shared
        ' with hydraulic struts.
        MyBackUp.BackUpProject(Project3D, 3, Nothing)
        Dim MyDialog As New FRM_Struts(0, False)
        MyDialog.Dispose()

        Try
            Update_TreeALL(TREE_ALL, False, 4, True)
        Catch ex As Exception
        End Try
        Me.Invalidate()
    End Sub
    Private Sub BTN_HydStruts_Click(sender As System.Object, e As System.EventArgs) Handles BTN_HydStruts.Click
        ' Hydraulic strut edits use undo category 12 but refresh the same tree group 4 as ordinary
        ' struts.
        MyBackUp.BackUpProject(Project3D, 12, Nothing)
        Dim MyDialog As New FRM_HydraulicStruts(0)
        MyDialog.Dispose()
        Try
            Update_TreeALL(TREE_ALL, False, 4, True)
        Catch ex As Exception
        End Try
        Me.Invalidate()
    End Sub
    Private Sub btnSlabs_Click(sender As System.Object, e As System.EventArgs) Handles BTN_EditSlabs2.Click

        Dim LastStrut As Integer
        LastStrut = Project3D.Slabs.GetUpperBound(0)

        ' Slab edits are saved under undo category 5 and refresh tree group 5.
        MyBackUp.BackUpProject(Project3D, 5, Nothing)

        Dim MyDialog As New FRM_Slabs(nDesignSection, 0, False)
        MyDialog.Dispose()

        Try
            Update_TreeALL(TREE_ALL, False, 5, True)
        Catch ex As Exception
        End Try
        Me.Invalidate()

    End Sub

    Private Sub btnAnchors_Click(sender As System.Object, e As System.EventArgs) Handles BTN_EditTiebacks2.Click

        Dim LastStrut As Integer
        LastStrut = Project3D.Tiebacks.GetUpperBound(0)

        MyBackUp.BackUpProject(Project3D, 4, Nothing)

        ' The tieback form receives the upper bound of Project3D.Tiebacks as its first argument.
        ' Undo category is 4 and the tree group is 3.
        Dim MyDialog As New FRM_Tiebacks(LastStrut, nDesignSection, 0)
        MyDialog.Dispose()

        Try
            Update_TreeALL(TREE_ALL, False, 3, True)
        Catch ex As Exception
        End Try
        Me.Invalidate()


    End Sub

    Private Sub btnWalls_Click(sender As System.Object, e As System.EventArgs) Handles BTN_EditWall2.Click

        Dim TestValue As Boolean
        Dim WS, WS2, Wn, WA, WB As Integer
        Try
            MyBackUp.BackUpProject(Project3D, 2, Nothing)
            ' In the quay-wall-only version, TestValue comes from the RT wall list's GetVals.
            ' Otherwise it is passed to FRM_Wall, and it stays False if nothing sets it.
            If VersionIsQuayWallOnly Then
                Dim MyEditor As New FRM_RT_WALL_LIST
                TestValue = MyEditor.GetVals
            Else
                Dim MyEditor As New FRM_Wall(False, 0, TestValue, True)
            End If

            Try
                For WS = 0 To Project3D.DesignSections.GetUpperBound(0)
                    ' Wn runs from 0 up to GetNumberOfWalls inclusive, because that count excludes
                    ' wall 0. A value of 1 visits walls 0 and 1.
                    For Wn = 0 To Project3D.DesignSections(WS).GetNumberOfWalls
                        ' Standard walls are re-examined only when TestValue is True. RT walls are
                        ' handled only in the quay-wall-only version, whatever TestValue is.
                        If Not Project3D.DesignSections(WS).UseRT_Wall(Wn) And TestValue Then
                            WA = Project3D.DesignSections(WS).GetNumberOfStages
                            ' The wall's section index is clamped to the last wall section so that
                            ' a shortened list cannot leave it out of range. An index of 5 with
                            ' upper bound 3 becomes 3.
                            WB = Math.Min(Project3D.DesignSections(WS).MyWallIndex(Wn), Project3D.WallSections.GetUpperBound(0))
                            Project3D.DesignSections(WS).Staging(Wn).MyWall.MyWallIndex = WB
                            Project3D.DesignSections(WS).ExamineWallItems(Project3D.DesignSections(WS).Staging(Wn).MyWall, Wn, Project3D.DesignSections(WS).Staging(Wn).MyWall.X, False, TestValue, Project3D, WS)
                            ' Stages are rechecked after each wall examination so they match the
                            ' wall's updated items.
                            Recheck_Stages(Project3D.DesignSections(WS).ProjectInfo, Project3D.DesignSections(WS), Project3D)
                        ElseIf Project3D.DesignSections(WS).UseRT_Wall(Wn) Then
                            If VersionIsQuayWallOnly Then
                                WA = Project3D.DesignSections(WS).GetNumberOfStages
                                ' The RT wall index is clamped the same way, using Count - 1 of
                                ' the RT wall list.
                                WB = Math.Min(Project3D.DesignSections(WS).MyRT_WallIndex(Wn), Project3D.RT_WallSections.Count - 1)
                                Project3D.DesignSections(WS).Staging(Wn).MyWall.MyRT_WallIndex = WB
                                Project3D.DesignSections(WS).ExamineWallItems(Project3D.DesignSections(WS).Staging(Wn).MyWall, Wn, Project3D.DesignSections(WS).Staging(Wn).MyWall.X, False, TestValue, Project3D, WS)
                                Recheck_Stages(Project3D.DesignSections(WS).ProjectInfo, Project3D.DesignSections(WS), Project3D)
                            End If


                        End If
                    Next
                Next
            Catch ex As Exception

            End Try
            Try
                ' The wall tree refresh uses node group 22 and runs even if the loop above failed.
                Update_TreeALL(TREE_ALL, False, 22, True)
            Catch ex As Exception
            End Try
        Catch ex As Exception

        End Try
        Me.Invalidate()
    End Sub

    Private Sub btnMaterials_Click(sender As System.Object, e As System.EventArgs) Handles btnMaterialConcrete.Click, BTN_EditMaterials2.Click
        ' The second argument picks the material kind. Here both concrete buttons pass 1; the
        ' other handlers pass 2 for reinforcement, 0 for steel, 4 for timber and 3 for user
        ' materials.
        Dim MyMat As New FRM_StructuralMaterials(0, 1, False)

        Try
            ' Material handlers take no undo snapshot and call Update_TreeALL with True and node
            ' group 24.
            Update_TreeALL(TREE_ALL, True, 24, True)
        Catch ex As Exception
        End Try
        refreshViews()
        Me.Invalidate()
    End Sub

    Private Sub btnReinforcementSteel_Click(sender As System.Object, e As System.EventArgs) Handles btnReinforcementSteel.Click
        Dim MyMat As New FRM_StructuralMaterials(0, 2, False)
        Try
            Update_TreeALL(TREE_ALL, True, 24, True)
        Catch ex As Exception
        End Try
        Me.Invalidate()
    End Sub

    Private Sub btnSteel_Click(sender As System.Object, e As System.EventArgs) Handles btnSteel.Click
        Dim MyMat As New FRM_StructuralMaterials(0, 0, False)
        Try
            Update_TreeALL(TREE_ALL, True, 24, True)
        Catch ex As Exception
        End Try
        Me.Invalidate()
    End Sub

    Private Sub btnTimber_Click(sender As System.Object, e As System.EventArgs) Handles btnMaterialTimber.Click
        Dim MyMat As New FRM_StructuralMaterials(0, 4, False)
        Try
            Update_TreeALL(TREE_ALL, True, 24, True)
        Catch ex As Exception
        End Try
        Me.Invalidate()
    End Sub

    Private Sub btnUserMat_Click(sender As System.Object, e As System.EventArgs) Handles btnMaterialUser.Click
        Dim MyMat As New FRM_StructuralMaterials(0, 3, False)
        Try
            Update_TreeALL(TREE_ALL, True, 24, True)
        Catch ex As Exception
        End Try
        Me.Invalidate()
    End Sub
    Private Sub btnBorings_Click(sender As System.Object, e As System.EventArgs) Handles RBTN_EditBoring2.ButtonClick
        Dim MSG As String
        Dim MSG2 As String
        Dim DS, i, Check As Integer

        ' Boring edits are saved under undo category 6 before the layer editor opens for the
        ' section's boring.
        MyBackUp.BackUpProject(Project3D, 6, Nothing)

        Dim MyData As New LayerData(Project3D.DesignSections(nDesignSection).BoringIndex, nDesignSection, True, True)

        ' The 3D model is updated with code 11 only when GetVals reports that the user accepted
        ' the changes.
        If MyData.GetVals Then Project3D.update3DFEM(11)

        Try
            Update_TreeALL(TREE_ALL, False, 1, True)
        Catch ex As Exception
        End Try

        Try
            ' BoringIndex is 1-based while the list is 0-based, so boring 1 is reselected at index
            ' 0 after the list is rebuilt.
            i = Project3D.DesignSections(nDesignSection).BoringIndex - 1
            Update_BoringListElegant(ListBoringDS, Project3D.Borings)
            ListBoringDS.SelectedIndex = i
        Catch ex As Exception
        End Try

        refreshViews()
        Me.Invalidate()

    End Sub

    Private Sub btnWater_Click(sender As System.Object, e As System.EventArgs)

    End Sub
End Class
End Namespace
