' Click handlers that switch supports, support elements, surcharges, footings and line loads on or
' off over ranges of stages, and open their edit dialogs. Most handlers resolve the parent of the
' selected section with GetMyDSparent, pick the item through shared index fields such as
' CurrentSupport, CurrentSurcharge or CurrentLineLoad, and read the stage from the selected
' section's StageCur. The ranges follow one scheme: the plain variants pass StageCur as both ends,
' "From" passes StageCur to Nstages, "Before" passes 0 to StageCur, and "All" passes 0 to Nstages.
' Items owned by a section are re-linked with ExamineAllLinks on the parent, while project-wide
' footings trigger ResetALLDesignSections. A handler that runs to its end sets UpdateGenTreeNow,
' invalidates the parent form and calls DrawRoutines123, so the view follows the new state.
Option Explicit On
Imports netDxf
Imports netDxf.Header
Imports netDxf.Tables
Imports netDxf.Entities
Imports System.Math
Imports System.Array
Imports MathNet.Numerics
Imports MathNet.Numerics.LinearAlgebra
Imports YPLC_LINKS

Namespace DEEPEX2014
Partial Public Class FormMainNew
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Acts on the selected support, or on the selected support element when there is one. The
    ''' element branch takes priority because the support branch needs CurrentSupportElement below
    ''' 0.
    ''' </summary>
    Private Sub ActivateAllStages_Click(sender As Object, e As EventArgs) Handles ActivateAllStages.Click
        With Project3D
            ' Supports and elements are stored on the parent section, so the index lookups go
            ' through DSParent, while the stage guard reads the selected section nSectionCur.
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)

            ' With no current stage (StageCur below 0) nothing is changed, but the refresh after
            ' End With still runs.
            If Not .DesignSections(nSectionCur).StageCur < 0 Then
                If CurrentSupportElement < 0 And CurrentSupport >= 0 Then
                    ' Nstages of the parent is passed twice, as the end of the range and as the
                    ' last argument, so a section with 5 stages gives the call 0, 5 and 5.
                    ActivateSupportForStages(.DesignSections(DSParent).Supports(CurrentSupport), True, False, 0, .DesignSections(DSParent).Nstages, .DesignSections(DSParent).Nstages)
                ElseIf CurrentSupportElement >= 0 Then
                    ' A support element is switched from stage 0 up to the parent's
                    ' stage count. So "all stages" for an element covers every stage,
                    ' as for a support.
                    .DesignSections(DSParent).SupportElements(CurrentSupportElement).SetActive(0, .DesignSections(DSParent).Nstages, True)
                End If
                ' Any activation change makes earlier results stale, so the calculated flag is
                ' cleared before the links between items are re-examined on the parent section.
                IsCalculated = False
                ExamineAllLinks(DSParent, .DesignSections)
            End If
        End With
        UpdateGenTreeNow = True
        UpdateTreeAll = True
        Me.ParentForm.Invalidate()
        Call DrawRoutines123()

    End Sub
    ''' <summary>
    ''' Mirror of ActivateAllStages_Click with False. It uses the same stage guard, the same
    ''' element-first priority and the same 0 to Nstages range on the parent section.
    ''' </summary>
    Private Sub DeactivateAllStages_Click(sender As Object, e As EventArgs) Handles DeactivateAllStages.Click
        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)

            If Not .DesignSections(nSectionCur).StageCur < 0 Then
                If CurrentSupportElement < 0 And CurrentSupport >= 0 Then
                    ActivateSupportForStages(.DesignSections(DSParent).Supports(CurrentSupport), False, False, 0, .DesignSections(DSParent).Nstages, .DesignSections(DSParent).Nstages)
                ElseIf CurrentSupportElement >= 0 Then
                    .DesignSections(DSParent).SupportElements(CurrentSupportElement).SetActive(0, .DesignSections(DSParent).Nstages, False)
                End If
                IsCalculated = False
                ExamineAllLinks(DSParent, .DesignSections)
            End If
        End With
        UpdateGenTreeNow = True
        UpdateTreeAll = True
        Me.ParentForm.Invalidate()
        Call DrawRoutines123()

    End Sub
    ''' <summary>
    ''' Opens the support editor only when a whole support is selected. When a support element is
    ''' selected the handler changes nothing and only refreshes the tree and the drawing.
    ''' </summary>
    Public Sub EditSupport_Click(sender As System.Object, e As System.EventArgs) Handles EditSupport.Click
        If CurrentSupportElement < 0 And CurrentSupport >= 0 Then
            With Project3D
                Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)

                Dim myform As FRM_ModSupport
                Dim X As Boolean
                Try
                    ' The editor gets the selected section index rather than DSParent, and X,
                    ' which starts False. Any exception while building it is shown in a message
                    ' box instead of propagating.
                    myform = New FRM_ModSupport(CurrentSupport, .DesignSections(nSectionCur).StageCur, nSectionCur, X)
                Catch ex As Exception
                    MsgBox(ex.ToString, , MyProgName & ": ERROR LOADING SUPPORT MENU")

                End Try
            End With
        ElseIf CurrentSupportElement >= 0 Then
        End If
        ' The refresh runs on every path, including when no support or element is selected.
        UpdateGenTreeNow = True
        UpdateTreeAll = True
        Me.ParentForm.Invalidate()
        Call DrawRoutines123()

    End Sub
    ''' <summary>
    ''' Edits the layer data of the boring referenced by the parent section's BoringIndex.
    ''' </summary>
    Private Sub EditBoring_Click(sender As Object, e As EventArgs) Handles EditBoring.Click
        Dim myform As LayerData
        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)
            ' The backup is taken before the layer form exists, so it holds the project as it was
            ' before any edit made through the form.
            MyBackUp.BackUpProject(Project3D, 6, Nothing)
            myform = New LayerData(.DesignSections(DSParent).BoringIndex, DSParent, True, True)
            If myform.GetVals Then Call Project3D.update3DFEM(SEL_ITEM_HEELBLOCK)
            Try
                ' Centres the dialog on the mouse position. With the cursor at X = 800 and a width
                ' of 400, Left becomes 800 - 200 = 600. Width / 2 is a Double, so an odd width
                ' gives a half value that is rounded when stored.
                myform.Left = MouseCur.X - myform.Width / 2
                myform.Top = MouseCur.Y - myform.Height / 2
                ' Errors from positioning, showing or disposing the form are discarded, and
                ' Dispose is not reached if ShowDialog throws.
                myform.ShowDialog()
                myform.Dispose()
            Catch ex As Exception

            End Try
        End With

        UpdateGenTreeNow = True
        ' Only a single tree item update is requested here, with value 1, rather than
        ' UpdateTreeAll.
        UpdateTreeItem = 1
        Me.ParentForm.Invalidate()
        Call DrawRoutines123()
    End Sub
    ''' <summary>
    ''' Switches the selected surcharge on for the current stage only. Both ends of the range are
    ''' StageCur, so with StageCur = 3 the call receives 3 and 3.
    ''' </summary>
    Private Sub SUR_Activate_Click(sender As Object, e As EventArgs) Handles SUR_Activate.Click
        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)
            Try
                ' The surcharge comes from the parent section, but the stage comes from the
                ' selected section. There is no StageCur guard, and any exception from the call is
                ' swallowed while the refresh still runs.
                ActivateSurcharge(.DesignSections(DSParent).Surcharges(CurrentSurcharge), True, .DesignSections(nSectionCur).StageCur, .DesignSections(nSectionCur).StageCur)
            Catch ex As Exception

            End Try

            ' ExamineAllLinks runs after the activation call, so it sees the surcharge's new
            ' state.
            ExamineAllLinks(DSParent, .DesignSections)
        End With
        UpdateGenTreeNow = True
        Me.ParentForm.Invalidate()
        Call DrawRoutines123()

    End Sub
    ''' <summary>
    ''' Counterpart of SUR_Activate_Click with False, switching the surcharge off for the current
    ''' stage only.
    ''' </summary>
    Private Sub SUR_Deactivate_Click(sender As Object, e As EventArgs) Handles SUR_Deactivate.Click
        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)
            Try
                ActivateSurcharge(.DesignSections(DSParent).Surcharges(CurrentSurcharge), False, .DesignSections(nSectionCur).StageCur, .DesignSections(nSectionCur).StageCur)
            Catch ex As Exception

            End Try
            ExamineAllLinks(DSParent, .DesignSections)
        End With
        UpdateGenTreeNow = True
        Me.ParentForm.Invalidate()
        Call DrawRoutines123()

    End Sub
    ''' <summary>
    ''' Opens the edit dialog for the selected surcharge at the current stage. The tree flag, the
    ''' link examination and the redraw run once the FRM_EditSurfaceLoad constructor has returned.
    ''' </summary>
    Private Sub SUR_Edit_Click(sender As Object, e As EventArgs) Handles SUR_Edit.Click
        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)
            Dim myform As New FRM_EditSurfaceLoad(CurrentSurcharge, .DesignSections(nSectionCur).StageCur, DSParent)
            UpdateGenTreeNow = True
            ExamineAllLinks(DSParent, .DesignSections)
            Me.ParentForm.Invalidate()
            Call DrawRoutines123()
        End With
    End Sub
    ''' <summary>
    ''' Activates from the current stage to the parent's Nstages, so StageCur = 2 and Nstages = 6
    ''' give the call 2 and 6. A negative StageCur skips only the call, and the refresh below still
    ''' runs.
    ''' </summary>
    Private Sub SUR_FromActivate_Click(sender As Object, e As EventArgs) Handles SUR_FromActivate.Click
        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)
            If Not .DesignSections(nSectionCur).StageCur < 0 Then
                Try
                    ActivateSurcharge(.DesignSections(DSParent).Surcharges(CurrentSurcharge), True, .DesignSections(nSectionCur).StageCur, .DesignSections(DSParent).Nstages)
                Catch ex As Exception

                End Try
            End If

            UpdateGenTreeNow = True
            ExamineAllLinks(DSParent, .DesignSections)
            Me.ParentForm.Invalidate()
            Call DrawRoutines123()

        End With
    End Sub
    ''' <summary>
    ''' Deactivates from the current stage to the parent's Nstages. Unlike SUR_FromActivate_Click, a
    ''' negative StageCur leaves through Exit Sub, so neither the links nor the view are refreshed
    ''' in that case.
    ''' </summary>
    Private Sub SUR_FromDeactivate_Click(sender As Object, e As EventArgs) Handles SUR_FromDeactivate.Click
        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)
            If .DesignSections(nSectionCur).StageCur < 0 Then Exit Sub
            Try
                ActivateSurcharge(.DesignSections(DSParent).Surcharges(CurrentSurcharge), False, .DesignSections(nSectionCur).StageCur, .DesignSections(DSParent).Nstages)
            Catch ex As Exception

            End Try
            UpdateGenTreeNow = True
            ExamineAllLinks(DSParent, .DesignSections)
            Me.ParentForm.Invalidate()
            Call DrawRoutines123()

        End With
    End Sub
    ''' <summary>
    ''' Activates from stage 0 up to the current stage, for example 0 and 4 when StageCur = 4. There
    ''' is no guard, so a negative StageCur is passed on as the end of the range.
    ''' </summary>
    Private Sub SUR_BeforeActivate_Click(sender As Object, e As EventArgs) Handles SUR_BeforeActivate.Click
        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)
            Try
                ActivateSurcharge(.DesignSections(DSParent).Surcharges(CurrentSurcharge), True, 0, .DesignSections(nSectionCur).StageCur)
            Catch ex As Exception

            End Try
            UpdateGenTreeNow = True
            ExamineAllLinks(DSParent, .DesignSections)
            Me.ParentForm.Invalidate()
            Call DrawRoutines123()

        End With
    End Sub
    ''' <summary>
    ''' Deactivating counterpart of SUR_BeforeActivate_Click, over stage 0 to StageCur with no
    ''' guard.
    ''' </summary>
    Private Sub SUR_BeforeDeactivate_Click(sender As Object, e As EventArgs) Handles SUR_BeforeDeactivate.Click
        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)
            Try
                ActivateSurcharge(.DesignSections(DSParent).Surcharges(CurrentSurcharge), False, 0, .DesignSections(nSectionCur).StageCur)
            Catch ex As Exception

            End Try
            UpdateGenTreeNow = True
            ExamineAllLinks(DSParent, .DesignSections)
            Me.ParentForm.Invalidate()
            Call DrawRoutines123()

        End With
    End Sub
    ''' <summary>
    ''' Activates over the whole range, 0 to the parent's Nstages. When no stage is current, the
    ''' guard exits before the change and also skips the refresh.
    ''' </summary>
    Private Sub SUR_AllActivate_Click(sender As Object, e As EventArgs) Handles SUR_AllActivate.Click
        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)
            If .DesignSections(nSectionCur).StageCur < 0 Then Exit Sub
            Try
                ActivateSurcharge(.DesignSections(DSParent).Surcharges(CurrentSurcharge), True, 0, .DesignSections(DSParent).Nstages)
            Catch ex As Exception

            End Try
            UpdateGenTreeNow = True
            ExamineAllLinks(DSParent, .DesignSections)
            Me.ParentForm.Invalidate()
            Call DrawRoutines123()

        End With
    End Sub
    ''' <summary>
    ''' Deactivating counterpart of SUR_AllActivate_Click, with the same early exit that skips the
    ''' refresh.
    ''' </summary>
    Private Sub SUR_AllDeactivate_Click(sender As Object, e As EventArgs) Handles SUR_AllDeactivate.Click

        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)
            If .DesignSections(nSectionCur).StageCur < 0 Then Exit Sub
            Try
                ActivateSurcharge(.DesignSections(DSParent).Surcharges(CurrentSurcharge), False, 0, .DesignSections(DSParent).Nstages)
            Catch ex As Exception

            End Try
            UpdateGenTreeNow = True
            ExamineAllLinks(DSParent, .DesignSections)
            Me.ParentForm.Invalidate()
            Call DrawRoutines123()

        End With
    End Sub
    ''' <summary>
    ''' Footings are held on Project3D itself rather than on a design section. After the change
    ''' every design section is reset with ResetALLDesignSections instead of ExamineAllLinks running
    ''' on one parent. StageCur is passed as both ends of the range.
    ''' </summary>
    Private Sub Foot_Activate_Click(sender As Object, e As EventArgs) Handles Foot_Activate.Click

        Try
            Project3D.Footings(CurrentFooting).Activate(True, Project3D.DesignSections(nSectionCur).StageCur, Project3D.DesignSections(nSectionCur).StageCur)
        Catch ex As Exception

        End Try
        UpdateGenTreeNow = True
        Project3D.ResetALLDesignSections()
        Call DrawRoutines123()
        Me.ParentForm.Invalidate()
    End Sub
    ''' <summary>
    ''' Counterpart of Foot_Activate_Click with False, for the current stage only. Exceptions are
    ''' swallowed in the same way.
    ''' </summary>
    Private Sub Foot_Deactivate_Click(sender As Object, e As EventArgs) Handles Foot_Deactivate.Click
        With Project3D

            Try
                .Footings(CurrentFooting).Activate(False, .DesignSections(nSectionCur).StageCur, .DesignSections(nSectionCur).StageCur)
            Catch ex As Exception

            End Try
            UpdateGenTreeNow = True
            Project3D.ResetALLDesignSections()
            Call DrawRoutines123()
            Me.ParentForm.Invalidate()
        End With
    End Sub
    ''' <summary>
    ''' Opens FRM_Footing_OLD for the selected footing with the unit system and stage of the
    ''' selected section and the parent index. All design sections are reset once the constructor
    ''' returns.
    ''' </summary>
    Private Sub Foot_Edit_Click(sender As Object, e As EventArgs) Handles Foot_Edit.Click
        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)
            Dim X As New FRM_Footing_OLD(1, CurrentFooting, .DesignSections(nSectionCur).MyInfo.UnitSystem, .DesignSections(nSectionCur).StageCur, False, -1, -1, -1, DSParent, False)
            UpdateGenTreeNow = True
            Project3D.ResetALLDesignSections()
            Call DrawRoutines123()
            Me.ParentForm.Invalidate()

        End With
    End Sub
    Private Sub Foot_FromActivate_Click(sender As Object, e As EventArgs) Handles Foot_FromActivate.Click
        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)

            ' This guard is stricter than the surcharge guards: StageCur 0 also exits, so "from"
            ' works only from stage 1 on, ending at the parent's Nstages, and an early exit skips
            ' the refresh.
            If .DesignSections(nSectionCur).StageCur < 1 Then Exit Sub
            Try
                Project3D.Footings(CurrentFooting).Activate(True, .DesignSections(nSectionCur).StageCur, .DesignSections(DSParent).Nstages)
            Catch ex As Exception

            End Try
            Project3D.ResetALLDesignSections()
            UpdateGenTreeNow = True
            Call DrawRoutines123()
            Me.ParentForm.Invalidate()

        End With
    End Sub
    ''' <summary>
    ''' Same range and guard as Foot_FromActivate_Click, with False. This one also sets
    ''' UpdateTreeAll.
    ''' </summary>
    Private Sub Foot_FromDeactivate_Click(sender As Object, e As EventArgs) Handles Foot_FromDeactivate.Click
        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)

            If .DesignSections(nSectionCur).StageCur < 1 Then Exit Sub
            Try
                Project3D.Footings(CurrentFooting).Activate(False, .DesignSections(nSectionCur).StageCur, .DesignSections(DSParent).Nstages)
            Catch ex As Exception

            End Try
            Project3D.ResetALLDesignSections()
            UpdateGenTreeNow = True
            UpdateTreeAll = True
            Call DrawRoutines123()

            Me.ParentForm.Invalidate()

        End With
    End Sub
    ''' <summary>
    ''' Activates the footing from stage 0 to the current stage, with no guard on StageCur.
    ''' </summary>
    Private Sub Foot_BeforeActivate_Click(sender As Object, e As EventArgs) Handles Foot_BeforeActivate.Click
        With Project3D

            Try
                Project3D.Footings(CurrentFooting).Activate(True, 0, .DesignSections(nSectionCur).StageCur)
            Catch ex As Exception

            End Try
            Project3D.ResetALLDesignSections()
            UpdateGenTreeNow = True
            UpdateTreeAll = True
            Call DrawRoutines123()

            Me.ParentForm.Invalidate()

        End With
    End Sub
    ''' <summary>
    ''' Deactivating counterpart over stage 0 to StageCur. Unlike Foot_BeforeActivate_Click, it
    ''' leaves UpdateTreeAll unset.
    ''' </summary>
    Private Sub Foot_BeforeDeactivate_Click(sender As Object, e As EventArgs) Handles Foot_BeforeDeactivate.Click
        With Project3D

            Try
                Project3D.Footings(CurrentFooting).Activate(False, 0, .DesignSections(nSectionCur).StageCur)
            Catch ex As Exception

            End Try
            Project3D.ResetALLDesignSections()
            UpdateGenTreeNow = True
            Call DrawRoutines123()

            Me.ParentForm.Invalidate()

        End With
    End Sub
    ''' <summary>
    ''' Activates over 0 to the parent's Nstages. A negative StageCur exits before any change or
    ''' refresh.
    ''' </summary>
    Private Sub Foot_AllActivate_Click(sender As Object, e As EventArgs) Handles Foot_AllActivate.Click
        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)

            If .DesignSections(nSectionCur).StageCur < 0 Then Exit Sub
            Try
                Project3D.Footings(CurrentFooting).Activate(True, 0, .DesignSections(DSParent).Nstages)
            Catch ex As Exception

            End Try
            Project3D.ResetALLDesignSections()
            UpdateGenTreeNow = True
            UpdateTreeAll = True
            Call DrawRoutines123()

            Me.ParentForm.Invalidate()

        End With
    End Sub
    ''' <summary>
    ''' Deactivating counterpart of Foot_AllActivate_Click, with the same early exit.
    ''' </summary>
    Private Sub Foot_AllDeactivate_Click(sender As Object, e As EventArgs) Handles Foot_AllDeactivate.Click
        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)

            If .DesignSections(nSectionCur).StageCur < 0 Then Exit Sub

            Try
                Project3D.Footings(CurrentFooting).Activate(False, 0, .DesignSections(DSParent).Nstages)
            Catch ex As Exception

            End Try
            Project3D.ResetALLDesignSections()
            UpdateGenTreeNow = True
            UpdateTreeAll = True
            Call DrawRoutines123()

            Me.ParentForm.Invalidate()

        End With
    End Sub
    ''' <summary>
    ''' Line loads follow the surcharge pattern: stored on the parent section, switched here for
    ''' StageCur only, then re-linked with ExamineAllLinks. UpdateTreeItem is set to 0, where
    ''' EditBoring_Click sets 1.
    ''' </summary>
    Private Sub LineL_Act_Click(sender As Object, e As EventArgs) Handles LineL_Act.Click
        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)
            Try
                ActivateLineLoad(.DesignSections(DSParent).LineLoads(CurrentLineLoad), True, .DesignSections(nSectionCur).StageCur, .DesignSections(nSectionCur).StageCur)
            Catch ex As Exception

            End Try

            ExamineAllLinks(DSParent, .DesignSections)
            UpdateGenTreeNow = True
            UpdateTreeItem = 0
            Me.ParentForm.Invalidate()
            Call DrawRoutines123()

        End With
    End Sub
    ''' <summary>
    ''' Counterpart of LineL_Act_Click with False, for the current stage only, with exceptions
    ''' swallowed.
    ''' </summary>
    Private Sub LineL_Deact_Click(sender As Object, e As EventArgs) Handles LineL_Deact.Click
        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)
            Try
                ActivateLineLoad(.DesignSections(DSParent).LineLoads(CurrentLineLoad), False, .DesignSections(nSectionCur).StageCur, .DesignSections(nSectionCur).StageCur)
            Catch ex As Exception

            End Try

            ExamineAllLinks(DSParent, .DesignSections)
            UpdateGenTreeNow = True
            UpdateTreeItem = 0
            Me.ParentForm.Invalidate()
            Call DrawRoutines123()

        End With
    End Sub
    ''' <summary>
    ''' Opens FRM_EditLineLoad for the selected line load. Unlike the surcharge editor, no
    ''' ExamineAllLinks follows, only the tree flags and the redraw.
    ''' </summary>
    Private Sub LineL_Edit_Click(sender As Object, e As EventArgs) Handles LineL_Edit.Click
        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)
            Dim myform As New FRM_EditLineLoad(CurrentLineLoad, .DesignSections(nSectionCur).StageCur, DSParent)
            UpdateGenTreeNow = True
            UpdateTreeItem = 0
            Me.ParentForm.Invalidate()
            Call DrawRoutines123()

        End With
    End Sub
    Private Sub LineL_fromAct_Click(sender As Object, e As EventArgs) Handles LineL_fromAct.Click
        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)
            If Not .DesignSections(nSectionCur).StageCur < 0 Then
                Try
                    ' The range ends at Nstages of the selected section nSectionCur, not of
                    ' DSParent as in the surcharge and footing handlers. When the two sections
                    ' differ, the range ends at the selected section's count.
                    ActivateLineLoad(.DesignSections(DSParent).LineLoads(CurrentLineLoad), True, .DesignSections(nSectionCur).StageCur, .DesignSections(nSectionCur).Nstages)
                Catch ex As Exception

                End Try
            End If
            UpdateGenTreeNow = True
            UpdateTreeItem = 0
            ExamineAllLinks(DSParent, .DesignSections)
            Me.ParentForm.Invalidate()
            Call DrawRoutines123()

        End With
    End Sub
    ''' <summary>
    ''' Deactivates from StageCur to the selected section's Nstages. A negative StageCur skips the
    ''' call but, unlike SUR_FromDeactivate_Click, still refreshes.
    ''' </summary>
    Private Sub LineL_fromDeact_Click(sender As Object, e As EventArgs) Handles LineL_fromDeact.Click
        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)
            If Not .DesignSections(nSectionCur).StageCur < 0 Then
                Try
                    ActivateLineLoad(.DesignSections(DSParent).LineLoads(CurrentLineLoad), False, .DesignSections(nSectionCur).StageCur, .DesignSections(nSectionCur).Nstages)
                Catch ex As Exception

                End Try
            End If
            ExamineAllLinks(DSParent, .DesignSections)
            UpdateGenTreeNow = True
            UpdateTreeItem = 0
            Me.ParentForm.Invalidate()
            Call DrawRoutines123()

        End With
    End Sub
    ''' <summary>
    ''' Activates the line load from stage 0 to StageCur, with no stage guard.
    ''' </summary>
    Private Sub LineL_beforeAct_Click(sender As Object, e As EventArgs) Handles LineL_beforeAct.Click
        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)
            Try
                ActivateLineLoad(.DesignSections(DSParent).LineLoads(CurrentLineLoad), True, 0, .DesignSections(nSectionCur).StageCur)
            Catch ex As Exception

            End Try
            ExamineAllLinks(DSParent, .DesignSections)
            UpdateGenTreeNow = True
            UpdateTreeItem = 0
            Me.ParentForm.Invalidate()
            Call DrawRoutines123()

        End With
    End Sub
    ''' <summary>
    ''' Deactivating counterpart of LineL_beforeAct_Click, over stage 0 to StageCur.
    ''' </summary>
    Private Sub LineL_beforeDeact_Click(sender As Object, e As EventArgs) Handles LineL_beforeDeact.Click
        With Project3D
            Dim DSParent = GetMyDSparent(.DesignSections, nSectionCur)
            Try
                ActivateLineLoad(.DesignSections(DSParent).LineLoads(CurrentLineLoad), False, 0, .DesignSections(nSectionCur).StageCur)
            Catch ex As Exception

            End Try
            ExamineAllLinks(DSParent, .DesignSections)
            UpdateGenTreeNow = True
            UpdateTreeItem = 0
            Me.ParentForm.Invalidate()
            Call DrawRoutines123()

        End With
    End Sub

End Class
End Namespace
