' Event handlers on the main form copy design options from checkboxes and text boxes into the
' design section that GetMyDSparent resolves from the current section nDesignSection. Almost every
' handler follows the same path: resolve the parent index, write the value, swallow any exception,
' then call ExamineAllLinks, refreshViews and Invalidate so linked sections and views reflect the
' change. Per-stage settings ask in a message box whether to apply to every stage from 0 through
' GetNumberOfStages or only to the current stage. Numeric boxes clamp the typed value, write it
' back, and restore the stored value when the text cannot be converted. Enter in a KeyDown handler
' routes to the matching validation handler.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_3D_Project


Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

#Region " MOD 5 "
    ''' <summary>
    ''' Builds the redesign options form for the parent section and disposes it as soon as the
    ''' constructor returns; the form is not shown from this method.
    ''' </summary>
    Private Sub RBTN_OptimizeOptions_Click(sender As Object, e As EventArgs) Handles RBTN_OptimizeOptions.Click
        Dim FRM As FRM_RedesignOptions
        Dim Ntemp As Integer
        Ntemp = nDesignSection
        ' Settings are stored on the parent section, so edits made while a child section is
        ' current land on the shared parent.
        Ntemp = GetMyDSparent(Project3D.DesignSections, Ntemp)
        Try
            FRM = New FRM_RedesignOptions(Ntemp)
            Try
                FRM.Dispose()
            Catch errx As Exception
            End Try
        Catch ex As Exception
        End Try
        ' Runs whether or not the form could be built, so links, views and painting are refreshed
        ' in every case.
        ExamineAllLinks(Ntemp, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Handles both Click and Validated, so the flag may be written twice; this is harmless because
    ''' each call only copies the Checked state.
    ''' </summary>
    Private Sub CHK_Optimize_Wall_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_Optimize_Wall.Click, CHK_Optimize_Wall.Validated

        Dim Ntemp As Integer
        Ntemp = nDesignSection
        Ntemp = GetMyDSparent(Project3D.DesignSections, Ntemp)

        Try


            Project3D.DesignSections(Ntemp).Auto_Redesign_Wall = CHK_Optimize_Wall.Checked

        Catch ex As System.Exception
        End Try
        ExamineAllLinks(Ntemp, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub

    Private Sub CHK_Optimize_Supports_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_Optimize_Supports.Click, CHK_Optimize_Supports.Validated
        Dim Ntemp As Integer
        Ntemp = nDesignSection
        Ntemp = GetMyDSparent(Project3D.DesignSections, Ntemp)
        Try

            Project3D.DesignSections(Ntemp).Auto_Redesign_Supports = CHK_Optimize_Supports.Checked
        Catch ex As System.Exception
        End Try
        ExamineAllLinks(Ntemp, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Checking the box turns on automatic toe redesign and also makes DEEP_RED use the toe safety
    ''' factor, so the two flags always match.
    ''' </summary>
    Private Sub CHK_Toe_AutoDesign_Click(sender As Object, e As EventArgs) Handles CHK_Toe_AutoDesign.Click, CHK_Toe_AutoDesign.Validated
        Dim Ntemp As Integer
        Ntemp = nDesignSection
        Ntemp = GetMyDSparent(Project3D.DesignSections, Ntemp)
        Try

            Project3D.DesignSections(Ntemp).Auto_Redesign_Toe = CHK_Toe_AutoDesign.Checked
            Project3D.DesignSections(Ntemp).DEEP_RED.Use_Toe_FS = CHK_Toe_AutoDesign.Checked
        Catch ex As System.Exception
        End Try
        ExamineAllLinks(Ntemp, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Only the visibility of the three toe inputs changes here; the stored values are written by
    ''' the Click handler.
    ''' </summary>
    Private Sub CHK_Toe_AutoDesign_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Toe_AutoDesign.CheckedChanged
        TXT_ToeMinFS.Visible = CHK_Toe_AutoDesign.Checked
        TXT_ToeMinFS_CANT.Visible = CHK_Toe_AutoDesign.Checked
        RTXT_TOE_DL.Visible = CHK_Toe_AutoDesign.Checked
    End Sub

    ''' <summary>
    ''' Wired to Click despite its name. The stage index is read from the current section
    ''' nDesignSection, while the values are written to the parent Ntemp.
    ''' </summary>
    Private Sub CHK_Use_WallFS_Validated(sender As Object, e As EventArgs) Handles CHK_Use_WallFS.Click
        Dim md As Integer = -1
        Dim Ntemp As Integer
        Try
            Dim SCnt As Integer
            Dim CurStage As Integer
            Dim S As Integer
            Dim EStage As Integer
            Ntemp = nDesignSection
            Ntemp = GetMyDSparent(Project3D.DesignSections, Ntemp)
            CurStage = Project3D.DesignSections(nDesignSection).StageCur
            Dim Line_Index As Integer = 0
            Line_Index = CHK_UseWall.SelectedIndex
            Line_Index = Math.Max(Line_Index, 0)
            If CHK_UseWall.Items.Count > 1 Then
                If CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then
                    Line_Index = 2
                End If
            End If

            Dim MSGstr As String
            Dim Tstr As String
            MSGstr = lstr(5000)
            Tstr = lstr(5122) & vbCrLf
            Tstr += lstr(5123)
            ' Yes applies the flag from stage 0 through GetNumberOfStages inclusive; No touches
            ' only the current stage. With the current stage at 3 and No, the loop runs 3 to 3;
            ' with Yes and 5 stages, it runs 0 to 5.
            md = MsgBox(Tstr, MsgBoxStyle.YesNo, MSGstr)
            S = Project3D.DesignSections(nDesignSection).StageCur
            EStage = S

            If md = vbYes Then
                S = 0
                EStage = Project3D.DesignSections(Ntemp).GetNumberOfStages()
            End If
            Try
                For SCnt = S To EStage
                    ' When the section has walls, staging sets 0 and 1 both receive the flag;
                    ' otherwise only set 0 is written. An out-of-range stage stops the loop in the
                    ' inner Try, but the refresh below still runs.
                    If Project3D.DesignSections(Ntemp).GetNumberOfWalls() > 0 Then
                        Project3D.DesignSections(Ntemp).Staging(0).S(SCnt).UseWallFS = CHK_Use_WallFS.Checked
                        Project3D.DesignSections(Ntemp).Staging(1).S(SCnt).UseWallFS = CHK_Use_WallFS.Checked
                    Else
                        Project3D.DesignSections(Ntemp).Staging(0).S(SCnt).UseWallFS = CHK_Use_WallFS.Checked
                    End If
                Next
            Catch ex As System.Exception

            End Try
        Catch ex As System.Exception

        End Try
        ExamineAllLinks(Ntemp, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub

    Private Sub CHK_Use_WallFS_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Use_WallFS.CheckedChanged
        Try
            ' The strength factor box is editable only while the use-wall-FS option is checked.
            RTXT_Wall_STR_FS.Enabled = CHK_Use_WallFS.Checked
        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub RTXT_WallFS_Validated(sender As Object, e As EventArgs) Handles RTXT_Wall_STR_FS.Validated, RTXT_Wall_STR_FS.LostFocus
        Dim md As Integer = -1
        Dim Ntemp As Integer
        Dim CurStage As Integer
        Try
            ' The flag is raised around the message box below because the dialog takes focus,
            ' which fires LostFocus again; without the guard a second prompt would open inside the
            ' first. This early exit also skips the refresh.
            If SpecialTXTboxIsValidating Then Exit Sub
            Dim SCnt As Integer
            Dim S As Integer
            Dim EStage As Integer
            Ntemp = nDesignSection
            Ntemp = GetMyDSparent(Project3D.DesignSections, Ntemp)
            CurStage = Project3D.DesignSections(nDesignSection).StageCur
            Dim Line_Index As Integer = 0
            Line_Index = CHK_UseWall.SelectedIndex
            Line_Index = Math.Max(Line_Index, 0)

            ' With Option Strict Off the text converts implicitly to Double; non-numeric text
            ' throws, and the outer Catch puts back the stored current-stage value, or 1 if that
            ' read also fails.
            Dim v As Double = RTXT_Wall_STR_FS.Text
            ' A factor below 1 is raised to 1, so typing 0.8 stores and displays 1.
            v = Math.Max(v, 1)

            Dim cval As Double = Project3D.DesignSections(Ntemp).Stages(CurStage).FS_STR_Wall
            ' An unchanged value exits before the prompt. When Validated and LostFocus both fire
            ' for one edit, the second call finds the value already stored and does not ask again.
            If cval = v Then Exit Sub
            ' Shows the clamped value so the box matches what is about to be stored.
            RTXT_Wall_STR_FS.Text = v
            If CHK_UseWall.Items.Count > 1 Then
                If CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then
                    Line_Index = 2
                End If
            End If

            Dim MSGstr As String
            Dim Tstr As String
            MSGstr = lstr(5000)
            Tstr = lstr(5122) & vbCrLf
            Tstr += lstr(123)
            SpecialTXTboxIsValidating = True
            md = MsgBox(Tstr, MsgBoxStyle.YesNo, MSGstr)
            S = Project3D.DesignSections(nDesignSection).StageCur
            EStage = S
            SpecialTXTboxIsValidating = False
            If md = vbYes Then
                S = 0
                EStage = Project3D.DesignSections(Ntemp).GetNumberOfStages()
            End If
            Try
                For SCnt = S To EStage
                    If Project3D.DesignSections(Ntemp).GetNumberOfWalls() > 0 Then
                        Project3D.DesignSections(Ntemp).Staging(0).S(SCnt).FS_STR_Wall = v
                        Project3D.DesignSections(Ntemp).Staging(1).S(SCnt).FS_STR_Wall = v
                    Else

                        Project3D.DesignSections(Ntemp).Staging(0).S(SCnt).FS_STR_Wall = v
                    End If
                Next
            Catch ex As System.Exception

            End Try
        Catch ex As System.Exception
            Try
                RTXT_Wall_STR_FS.Text = Project3D.DesignSections(Ntemp).Stages(CurStage).FS_STR_Wall
            Catch exv As System.Exception
                RTXT_Wall_STR_FS.Text = 1
            End Try
        End Try
        ExamineAllLinks(Ntemp, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Key value 13 is Enter, which applies the value without leaving the box. Nothing is passed as
    ''' the event argument because the validation handler does not read it.
    ''' </summary>
    Private Sub RTXT_WallFS_KeyPressed(sender As Object, e As KeyEventArgs) Handles RTXT_Wall_STR_FS.KeyDown
        Try
            Dim TemPchar As String
            TemPchar = e.KeyValue.ToString
            If TemPchar = "13" Then
                Call RTXT_WallFS_Validated(sender, Nothing)
            End If
        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub TXT_ToeMinFS_CANT_KeyPressed(sender As Object, e As KeyEventArgs) Handles TXT_ToeMinFS_CANT.KeyDown
        Try
            Dim TemPchar As String
            TemPchar = e.KeyValue.ToString
            If TemPchar = "13" Then
                Call TXT_ToeMinFS_CANT_Validated(sender, Nothing)
            End If
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Stores the cantilever toe safety factor on the parent section's DEEP_RED with a minimum of
    ''' 1. On success ExamineAllLinks runs both inside the Try and after it. The fallback text is
    ''' read from the current section, not from the parent that was written.
    ''' </summary>
    Private Sub TXT_ToeMinFS_CANT_Validated(sender As Object, e As EventArgs) Handles TXT_ToeMinFS_CANT.Validated, TXT_ToeMinFS_CANT.LostFocus
        Dim md As Integer = -1
        Dim Ntemp As Integer
        Try
            Dim CurStage As Integer
            Ntemp = nDesignSection
            CurStage = Project3D.DesignSections(nDesignSection).StageCur
            Ntemp = GetMyDSparent(Project3D.DesignSections, Ntemp)

            Dim Line_Index As Integer = 0
            Line_Index = CHK_UseWall.SelectedIndex
            Line_Index = Math.Max(Line_Index, 0)


            ' Non-numeric text throws here, so nothing is stored and the Catch restores the
            ' displayed value.
            Dim v As Double = TXT_ToeMinFS_CANT.Text
            v = Math.Max(v, 1)
            Project3D.DesignSections(Ntemp).DEEP_RED.Toe_FS_Cantilever = v
            TXT_ToeMinFS_CANT.Text = v

            ExamineAllLinks(Ntemp, Project3D.DesignSections)
        Catch ex As System.Exception
            Try
                TXT_ToeMinFS_CANT.Text = Project3D.DesignSections(nDesignSection).DEEP_RED.Toe_FS_Cantilever
            Catch exv As System.Exception
                TXT_ToeMinFS_CANT.Text = 1
            End Try
        End Try
        ExamineAllLinks(Ntemp, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Same flow as the cantilever handler, for DEEP_RED.Toe_FS: convert, floor at 1, store on the
    ''' parent, echo back, and restore from the current section on failure.
    ''' </summary>
    Private Sub TXT_ToeMinFS_Validated(sender As Object, e As EventArgs) Handles TXT_ToeMinFS.Validated, TXT_ToeMinFS.LostFocus
        Dim md As Integer = -1
        Dim Ntemp As Integer
        Try
            Dim CurStage As Integer
            Ntemp = nDesignSection
            CurStage = Project3D.DesignSections(nDesignSection).StageCur
            Ntemp = GetMyDSparent(Project3D.DesignSections, Ntemp)

            Dim Line_Index As Integer = 0
            Line_Index = CHK_UseWall.SelectedIndex
            Line_Index = Math.Max(Line_Index, 0)


            Dim v As Double = TXT_ToeMinFS.Text
            v = Math.Max(v, 1)
            Project3D.DesignSections(Ntemp).DEEP_RED.Toe_FS = v
            TXT_ToeMinFS.Text = v

            ExamineAllLinks(Ntemp, Project3D.DesignSections)
        Catch ex As System.Exception
            Try
                TXT_ToeMinFS.Text = Project3D.DesignSections(nDesignSection).DEEP_RED.Toe_FS
            Catch exv As System.Exception
                TXT_ToeMinFS.Text = 1
            End Try
        End Try
        ExamineAllLinks(Ntemp, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub

    Private Sub RTXT_ToeMinFS_KeyPressed(sender As Object, e As KeyEventArgs) Handles TXT_ToeMinFS.KeyDown
        Try
            Dim TemPchar As String
            TemPchar = e.KeyValue.ToString
            If TemPchar = "13" Then
                Call TXT_ToeMinFS_Validated(sender, Nothing)
            End If
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Stores the toe length on the parent's DEEP_RED. The unit-system floor is 0.5 when UnitSystem
    ''' is 1 and 0.25 otherwise.
    ''' </summary>
    Private Sub TXT_ToeDL_Validated(sender As Object, e As EventArgs) Handles RTXT_TOE_DL.Validated, RTXT_TOE_DL.LostFocus
        Dim md As Integer = -1
        Dim Ntemp As Integer
        Try
            Dim CurStage As Integer
            Ntemp = nDesignSection
            CurStage = Project3D.DesignSections(nDesignSection).StageCur
            Ntemp = GetMyDSparent(Project3D.DesignSections, Ntemp)

            Dim Line_Index As Integer = 0
            Line_Index = CHK_UseWall.SelectedIndex
            Line_Index = Math.Max(Line_Index, 0)


            Dim v As Double = RTXT_TOE_DL.Text
            If Project3D.GeneralInfo.UnitSystem = 1 Then
                v = Math.Max(v, 0.5)
            Else
                v = Math.Max(v, 0.25)
            End If
            ' This second floor applies to both unit systems, so the stored minimum is 0.5 either
            ' way. For example, 0.3 in the second unit system passes the 0.25 floor unchanged and
            ' then becomes 0.5.
            v = Math.Max(v, 0.5)
            Project3D.DesignSections(Ntemp).DEEP_RED.Toe_DL = v
            RTXT_TOE_DL.Text = v

            ExamineAllLinks(Ntemp, Project3D.DesignSections)
        Catch ex As System.Exception
            Try
                RTXT_TOE_DL.Text = Project3D.DesignSections(nDesignSection).DEEP_RED.Toe_DL
            Catch exv As System.Exception
                RTXT_TOE_DL.Text = 1
            End Try
        End Try
        ExamineAllLinks(Ntemp, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Enter triggers the same validation as leaving the toe length box.
    ''' </summary>
    Private Sub TXT_ToeDL_KeyPressed(sender As Object, e As KeyEventArgs) Handles RTXT_TOE_DL.KeyDown
        Try
            Dim TemPchar As String
            TemPchar = e.KeyValue.ToString
            If TemPchar = "13" Then
                Call TXT_ToeDL_Validated(sender, Nothing)
            End If
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Hands the parent section's main steel code, both support steel codes and the parent index to
    ''' the design codes form, then disposes it after construction.
    ''' </summary>
    Private Sub RBTN_StructuralCodes_Click(sender As Object, e As EventArgs) Handles BTN_CodeAdvanced.Click
        Dim nTmp As Integer
        nTmp = nDesignSection
        nTmp = GetMyDSparent(Project3D.DesignSections, nTmp)
        Dim FRM As FRM_DesignCodes
        With Project3D.DesignSections(nTmp)
            ' The With block ends before the Try, so an exception in the form's constructor is not
            ' caught here.
            FRM = New FRM_DesignCodes(.MySteelCode, .MySupportSteelCodeALL, .MySupportSteelCodeULT, nTmp)
        End With
        Try
            FRM.Dispose()
        Catch ex As System.Exception
        End Try
        ExamineAllLinks(nTmp, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Handles Click and Validated, so the stage prompt can appear on a click and again when the
    ''' box is validated. The English prompt adds a line about axial wall load being included in
    ''' capacity; the Italian one does not.
    ''' </summary>
    Private Sub CHK_IncludeAxial_Clicked(sender As Object, e As EventArgs) Handles CHK_IncludeAxial.Validated, CHK_IncludeAxial.Click
        Dim S As Integer
        Dim STemp As Integer
        Dim ETemp As Integer
        Dim Ntemp As Integer
        Ntemp = nDesignSection
        Ntemp = GetMyDSparent(Project3D.DesignSections, Ntemp)
        Dim Tmg As String
        If LangNumber = 1 Then
            Tmg = "Si desidera applicare questa impostazione a tutte le fasi?" & vbCrLf
        Else
            Tmg = "Would you like to apply these settings to all stages?" & vbCrLf
            Tmg = Tmg & "(Axial wall load will be included in capacity)?"
        End If
        Try
            Dim v As Integer
            v = MsgBox(Tmg, vbYesNo, lstr(5124))
            If v = vbYes Then
                STemp = 0
                ETemp = Project3D.DesignSections(Ntemp).GetNumberOfStages

            Else
                STemp = Project3D.DesignSections(nDesignSection).StageCur
                ETemp = STemp
            End If
            ' The right wall's staging set 1 is updated only when UseRightWall is set; set 0 is
            ' always written for the chosen stage range.
            For S = STemp To ETemp
                Project3D.DesignSections(Ntemp).Staging(0).S(S).UseWallAxial = CHK_IncludeAxial.Checked
                If Project3D.DesignSections(Ntemp).UseRightWall Then
                    Project3D.DesignSections(Ntemp).Staging(1).S(S).UseWallAxial = CHK_IncludeAxial.Checked
                End If
            Next
        Catch ex As System.Exception
        End Try
        ExamineAllLinks(Ntemp, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub

    ''' <summary>
    ''' A click also runs CHK_IncludeAxial_Clicked. This handler writes only the current stage of
    ''' staging set 0, which matches what the other handler sets for that stage.
    ''' </summary>
    Private Sub CHK_IncludeAxial_CheckChanged(sender As Object, e As EventArgs) Handles CHK_IncludeAxial.Click
        Dim Ntemp As Integer
        Ntemp = nDesignSection
        Ntemp = GetMyDSparent(Project3D.DesignSections, Ntemp)

        Try
            Dim CurStage As Integer
            CurStage = Project3D.DesignSections(nDesignSection).StageCur
            Project3D.DesignSections(Ntemp).Staging(0).S(CurStage).UseWallAxial = CHK_IncludeAxial.Checked
        Catch ex As System.Exception
        End Try
        ExamineAllLinks(Ntemp, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Skipped while MyTabsAreUpdatingNow is set, so filling the tabs from code does not count as a
    ''' user edit or create a backup.
    ''' </summary>
    Private Sub RTXT_SURFACE_L_Validated(sender As Object, e As EventArgs) Handles RTXT_SurfaceEL_EL.Validated
        If MyTabsAreUpdatingNow Then Exit Sub
        Dim md As Integer = -1
        Dim Ntemp As Integer
        Dim CurStage As Integer
        Dim LayerCnt As Integer
        Dim IsLeftSide As Boolean
        IsLeftSide = True
        Try
            Ntemp = nDesignSection
            Ntemp = GetMyDSparent(Project3D.DesignSections, Ntemp)
            CurStage = Project3D.DesignSections(nDesignSection).StageCur

            Dim Line_Index As Integer = 0
            Line_Index = 0
            Line_Index = Math.Max(Line_Index, 0)

            Dim cval As Double
            ' The upper bound points at the last point of the left surface. With three points,
            ' indices 0 to 2, LayerCnt is 2, and that point's Y is compared with the typed value.
            LayerCnt = Project3D.DesignSections(Ntemp).Stages(CurStage).SurfaceL.GetUpperBound(0)
            Dim v As Double = RTXT_SurfaceEL_EL.Value
            cval = Project3D.DesignSections(Ntemp).Stages(CurStage).SurfaceL(LayerCnt).Y
            ' An unchanged level exits before the backup, so focus changes without an edit add no
            ' undo entry.
            If cval = v Then Exit Sub
            'write back up (for undo)
            MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, Ntemp))
            ' The surface change goes through DeepCommandCenters so the parent section and the
            ' project are updated together for the current stage; the stage assumptions tree is
            ' then rebuilt, and a failure there is ignored.
            DeepCommandCenters.SetSurfaceLevelLeft(Project3D.DesignSections(Ntemp), v, CurStage, Project3D)
            Try
                Update_GenTreeStageAssumptions(Ntemp, CurStage, Project3D.DesignSections, TREE_ALL, Project3D)
            Catch ex As System.Exception
            End Try
        Catch ex As System.Exception
        End Try
        ' Water texts, links and views are refreshed even if the change above failed part way.
        UpdateWaterTexts(Project3D.DesignSections(Ntemp), CurStage)
        ExamineAllLinks(Ntemp, Project3D.DesignSections)
        refreshViews()
        Invalidate()

    End Sub

    ''' <summary>
    ''' Enter applies the left surface level and then moves focus to the right surface box for the
    ''' next entry. Any error here is shown to the user rather than swallowed.
    ''' </summary>
    Private Sub RTXT_Surface_L_KeyPressed(sender As Object, e As KeyEventArgs) Handles RTXT_SurfaceEL_EL.KeyDown
        Try
            Dim TemPchar As String
            TemPchar = e.KeyValue.ToString
            If TemPchar = "13" Then
                Call RTXT_SURFACE_L_Validated(sender, Nothing)
                RTXT_SurfaceEL_R.Focus()
            End If
        Catch ex As System.Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
#End Region

End Class
End Namespace
