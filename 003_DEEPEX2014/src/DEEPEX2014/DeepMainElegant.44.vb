' Ribbon and menu handlers for the main form that tie the active code mode and the
' service-concrete toggle to which controls are enabled or visible and to the state of each design
' section. Code-mode enabling reads the per-mode rule in MOD_SoilCodes.GeneralCodeModes. The
' display toggles write shared drawing flags in MOD_DrawDeepEX2D and then call refreshViews. The
' service-concrete toggle changes one parent design section or all of them in
' Project3D.DesignSections, resets their results, updates the cracking group, and re-examines
' section links before redrawing.
Imports System.Xml.Serialization
Imports DeepExLinkCsharp
Imports System.Data.OleDb
Imports ElegantRibbonMenus.MOD_ElegantControls
Imports DevExpress.XtraPrinting.BarCode
Imports GMap.NET.MapProviders
Imports DevExpress.XtraBars
Imports Elegant.Ui
Imports Magick
Imports System.Deployment.Application
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports MathNet.Numerics
Imports DevExpress.XtraExport.Helpers
Imports DevExpress.XtraPrinting.Native

Namespace DEEPEX2014

Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each flag is assigned straight to an Enabled property, so True enables its control. With
    ''' UseCodeMode set, both ribbon groups are disabled and the add items follow the mode's
    ''' AllowUserToDeleteAddDS. Otherwise both groups are enabled and the add items stay True.
    ''' </summary>
    Private Sub EnableSetCodeModeItems(ByVal UseCodeMode, ByVal CodeModeIndex)
        '-------------------------
        Dim bDisableDesignApproachEtc As Boolean = False
        Dim bDisableSectionAdd As Boolean = False
        Dim bDisableSectionDelete As Boolean = True
        '-------------------------
        Try
            If UseCodeMode = True Then
                bDisableDesignApproachEtc = False
                bDisableSectionAdd = False
                ' If CodeModeIndex is out of range, the exception is swallowed after the two
                ' groups were already set to False, so the add items keep their initial True.
                bDisableSectionDelete = MOD_SoilCodes.GeneralCodeModes(CodeModeIndex).AllowUserToDeleteAddDS

            Else
                bDisableDesignApproachEtc = True
                bDisableSectionAdd = True
            End If
        Catch ex As Exception

        End Try
        '------------------------
        Me.RibbonGroup29.Enabled = bDisableDesignApproachEtc

        Me.RibbonGroup54.Enabled = bDisableSectionAdd

        '-------------------------
        MNU_Section_Add.Enabled = bDisableSectionDelete
        MNU_Sections_AddAsNew.Enabled = bDisableSectionDelete
        '-------------------------
        btnDesignSectionAdd.Enabled = bDisableSectionDelete
        ' Deleting a section stays enabled in every mode.
        MNU_Section_DEL.Enabled = True
    End Sub

    ''' <summary>
    ''' Stores the pressed state in a shared drawing flag, then redraws so the moment capacity
    ''' appears or disappears at once.
    ''' </summary>
    Private Sub TOG_ShowMcap_PressedChanged(sender As Object, e As EventArgs) Handles TOG_ShowMcap.Click
        MOD_DrawDeepEX2D.Show_CapacityM = TOG_ShowMcap.Pressed
        refreshViews()
    End Sub

    Private Sub TOG_ShowVcap_PressedChanged(sender As Object, e As EventArgs) Handles TOG_ShowVcap.Click
        MOD_DrawDeepEX2D.Show_CapacityV = TOG_ShowVcap.Pressed
        refreshViews()

    End Sub

    ''' <summary>
    ''' Applies the pressed state of the toggle to the parent design section, or to all sections if
    ''' the user answers Yes.
    ''' </summary>
    Private Sub TOG_ConsiderServiceConc_Clicked(sender As Object, e As EventArgs) Handles TOG_ConsiderServiceConc.Click
        Dim nT_active = -1
        Dim i, nD, tempDown, tempup As Integer
        Dim tempB As Boolean
        Dim msg As String
        Dim response As MsgBoxResult
        Dim DoAll As Boolean

        Try
            nD = nDesignSection
            ' Edits go to the parent of the selected section, not the selected section itself.
            nD = GetMyDSparent(Project3D.DesignSections, nD)
            tempup = Project3D.DesignSections.GetUpperBound(0)
            tempB = TOG_ConsiderServiceConc.Pressed
            Dim tempitem As Integer = 0
            '----------in case the user changes this on the first DS, allow to propagate all..
            msg = lstr(5188)
            response = MsgBox(msg, MsgBoxStyle.YesNo, lstr(5189))
            If response = MsgBoxResult.Yes Then
                DoAll = True
            End If
            '----------------
            If DoAll Then
                tempdown = 0
                ' The loop runs up to tempup, so nD keeps the parent section for the cracking check
                ' and ExamineAllLinks below.

            Else
                ' With four sections and parent 2, Yes loops over 0 to 3, while No loops over 2 to
                ' 2 only.
                tempdown = nD
                tempup = nD
            End If
            For i = tempdown To tempup
                '-----------
                Project3D.DesignSections(i).UseServiceConcreteCodeIfApplicable = tempB
                ' Results are reset because they no longer match the changed concrete setting.
                Call ResetCalculatedDesignSection(Project3D.DesignSections(i), False)

            Next

            ' The cracking group is shown only when the toggle is on and the parent's concrete
            ' code enables cracking parameters.
            If tempB Then
                GROUP_Cracking.Visible = ConcreteCodes(Project3D.DesignSections(nD).ConcCodeIndex).EnableCrackingParameters
            Else
                GROUP_Cracking.Visible = False
            End If
            '-----------
        Catch ex As Exception

        End Try
        ' Runs outside the Try, so links are re-examined and the views redrawn even if the loop
        ' failed partway.
        ExamineAllLinks(nD, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Uses the same visibility rule as the toggle handler for any section. If nD is out of range,
    ''' the swallowed exception leaves the visibility unchanged.
    ''' </summary>
    Private Sub EnableCrackingBox(ByRef nD As Integer, ByRef tempB As Boolean)
        Try
            If tempB Then
                GROUP_Cracking.Visible = ConcreteCodes(Project3D.DesignSections(nD).ConcCodeIndex).EnableCrackingParameters
            Else
                GROUP_Cracking.Visible = False
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class

End Namespace
