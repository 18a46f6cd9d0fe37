' Handles mouse input on the 2D design-section view. Slope-stability search controls (the manual
' grid and radius limits, or the automatic left and right x-limits) are detected under the cursor,
' reported in a status string, and opened in an editor on a left double-click. The mouse wheel
' zooms, a middle-button drag pans, and moving the mouse during an active add-command redraws the
' preview. HandleSlopeMouseDetect picks between the section-wide search array and a stage-specific
' search record, then delegates to one of two parallel routines. All handlers share form-level
' state: MouseCur, Xcur/Zcur, InitialX/InitialZ, ClickIs, UserDoubleClick, ButtonIsLeft and
' nSectionCur. Handlers that change the view or a setting repaint through DrawRoutines123.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.Modmain
Imports DEEPEX2014.MOD_DistributedLoads
Imports DEEPEX2014.MOD_DrawDeepEX2D
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Mouse
Imports DEEPEX2014.MOD_SoilPoints
Imports DEEPEX2014.MOD_NewDrawingFunctions
Imports DEEPEX2014.MOD_DesignSectionDistributionOfForces
Imports DEEPEX2014.MOD_DesignSections
Imports DEEPEX2014.MOD_DesignSectionMapping
Imports DEEPEX2014.MOD_DrawDeepEX2D.DrawDeepEX2D
Imports DEEPEX2014.MOD_SlabProperties
Imports DEEPEX2014.MOD_PileElement
Imports DEEPEX2014.MOD_Footing
Imports DEEPEX2014.MOD_WallResultTracks
Imports DEEPEX2014.currentStagingInfo
Imports System.Drawing
Imports System.Runtime.CompilerServices

Imports DEEPEX2014._Project.MOD_Project_MultiSection

Namespace DEEPEX2014
Partial Public Class FormMainNew
    Inherits System.Windows.Forms.UserControl


    '-----------------------------------------------------------------------
    Private Function HandleSlopeMouseDetect(ByRef P3 As Project3D_Deep, ByRef nDES As Integer, ByRef SelectedItemChanged As Boolean, ByRef MyS As String, ByRef MyN As Integer) As Boolean
        ' MyN is treated as a stage number and mapped to an index into the section's
        ' SlopeStageAssumptions. A negative index sends detection to the section-wide SlopeSR
        ' array. Otherwise the single SlopeSR record of that stage assumption is used.
        Dim nStage As Integer = MOD_SlopeStabilityStage.SlopeStabilityStageAssumptions.GetObjectIndexFromStageNumber(P3.DesignSections(nDES).SlopeStageAssumptions, MyN)
        If nStage < 0 Then
            Return HandleSlopeMouseDetectBase(P3, nDES, SelectedItemChanged, MyS, P3.DesignSections(nDES).SlopeSR)
        End If

        Return HandleSlopeMouseDetectBaseStage(P3, nDES, SelectedItemChanged, MyS, P3.DesignSections(nDES).SlopeStageAssumptions(nStage).SlopeSR)
    End Function

    '-----------------------------------------------------------------------
    Private Function HandleSlopeMouseDetectBase(ByRef P3 As Project3D_Deep, ByRef nDES As Integer, ByRef SelectedItemChanged As Boolean, ByRef MyS As String, ByRef SLP As MOD_SlopeStabl.SlopeSearch()) As Boolean
        ' SD takes the detector results. In the manual branch a hit is any value of 0 or more; in
        ' the automatic branch any nonzero value counts as a hit.
        Dim SD As Integer
        ' Only element 0 of the array decides the mode. Manual mode passes the whole array to the
        ' grid and radius detectors. Automatic mode works on element 0 alone.
        If SLP(0).AUTO_Use = False Then

            '//////////////////////////////////Check the grid//////////////////////
            SD = DetectSlopeGridPixel(SLP, MouseCur.X, MouseCur.Y, SelectedItemChanged)
            ' The status text MyS is set on hover alone, so the caller can show what lies under
            ' the cursor even without a click.
            If SD >= 0 Then
                MyS = "Slope search grid"
                ' The editor opens only on a left double-click. The third argument is 1 for the
                ' grid and 2 for the radius limits below, telling FRM_SlopeOptions which control
                ' was hit.
                If UserDoubleClick And ButtonIsLeft Then
                    Dim S As New FRM_SlopeOptions(SLP, nDES, 1)
                    ' After the editor, the parent form is invalidated, the view is redrawn and
                    ' the tree is flagged for refresh. UserDoubleClick is cleared so a later mouse
                    ' pass does not react to the same double-click again.
                    Me.ParentForm.Invalidate()
                    Call DrawRoutines123()
                    UpdateGenTreeNow = True
                    UserDoubleClick = False
                    ' True tells the caller the event was consumed. Because the grid is tested
                    ' first, it wins when the grid and the radius limits both lie under the
                    ' cursor.
                    Return True
                End If
            End If

            '///////////////////////////////////Check ther radious limits for modifications///////////
            SD = DetectSlopeRadiusPixel(SLP, MouseCur.X, MouseCur.Y, SelectedItemChanged)
            ' Reached only when the grid was not hit or was hit without a left double-click, so
            ' hovering over both leaves MyS showing the radius text.
            If SD >= 0 Then
                MyS = "Slope search radius limits"
                If UserDoubleClick And ButtonIsLeft Then
                    Dim S As New FRM_SlopeOptions(SLP, nDES, 2)
                    Me.ParentForm.Invalidate()
                    Call DrawRoutines123()
                    UpdateGenTreeNow = True
                    UserDoubleClick = False
                    Return True
                End If
            End If

        Else

            '//////////////////////////////////Check the left limits//////////////////////
            With SLP(0)
                ' Automatic mode offers two editable x-ranges, left and right, each tested against
                ' the current cursor pixel.
                SD = DetectSlopeAutoLimitsLeft(SLP(0), MouseCur.X, MouseCur.Y, SelectedItemChanged)
                If SD Then
                    ' Values are rounded to 3 decimals and followed by the length unit. For
                    ' example, AUTO_XLmin 2.34567 and AUTO_XLmax 8 show as "2.346" and "8", each
                    ' with the unit appended.
                    MyS = "Slope search left limits " & Math.Round(SLP(0).AUTO_XLmin, 3) & Project3D.GeneralInfo.UnitL & " to " & Math.Round(SLP(0).AUTO_XLmax, 3) & Project3D.GeneralInfo.UnitL
                    If UserDoubleClick And ButtonIsLeft Then
                        ' FRM_SearchXlimits receives the current left range. Calculated slope
                        ' results of this section are reset only when GetMyVals reports accepted
                        ' values, so stale results are not kept for changed limits.
                        Dim S As New FRM_SearchXlimits(SLP(0).AUTO_XLmin, SLP(0).AUTO_XLmax)
                        If S.GetMyVals Then
                            Call ResetCalculatedDesignSectionSlope(P3.DesignSections, nDES)
                        End If

                        ' The repaint and tree refresh run whether the dialog was accepted or
                        ' cancelled.
                        Me.ParentForm.Invalidate()
                        Call DrawRoutines123()
                        UpdateGenTreeNow = True

                        UserDoubleClick = False
                        Return True
                    End If
                End If

                ' The right range is tested after the left, so the left range takes precedence
                ' where both are under the cursor.
                SD = DetectSlopeAutoLimitsRight(SLP(0), MouseCur.X, MouseCur.Y, SelectedItemChanged)
                If SD Then
                    MyS = "Slope search right limits " & Math.Round(SLP(0).AUTO_XRmin, 3) & Project3D.GeneralInfo.UnitL & " to " & Math.Round(SLP(0).AUTO_XRmax, 3) & Project3D.GeneralInfo.UnitL
                    If UserDoubleClick And ButtonIsLeft Then
                        Dim S As New FRM_SearchXlimits(SLP(0).AUTO_XRmin, SLP(0).AUTO_XRmax)
                        If S.GetMyVals Then
                            Call ResetCalculatedDesignSectionSlope(P3.DesignSections, nDES)
                        End If

                        Me.ParentForm.Invalidate()
                        Call DrawRoutines123()
                        UpdateGenTreeNow = True

                        UserDoubleClick = False
                        Return True
                    End If
                End If
            End With
        End If

        ' False means nothing was hit, or something was hit without a left double-click; MyS may
        ' still have been set by a hover.
        Return False
    End Function

    ''' <summary>
    ''' Stage counterpart of the base routine, working on one SlopeSearch record instead of an
    ''' array, with SD as Boolean. When limits are accepted it resets the whole design section
    ''' through ResetCalculatedDesignSection(…, False) rather than the slope-only reset used for the
    ''' section-wide search.
    ''' </summary>
    Private Function HandleSlopeMouseDetectBaseStage(ByRef P3 As Project3D_Deep, ByRef nDES As Integer, ByRef SelectedItemChanged As Boolean, ByRef MyS As String, ByRef SLP As MOD_SlopeStabl.SlopeSearch) As Boolean
        Dim SD As Boolean
        If SLP.AUTO_Use = False Then '//////////////////////////////////Check the grid//////////////////////
            SD = DetectSlopeGridPixel(SLP, MouseCur.X, MouseCur.Y, SelectedItemChanged)
            ' A hit over the stage grid sets the status text; the editor gets this stage's record
            ' and mode 1.
            If SD Then
                MyS = "Slope search grid"
                If UserDoubleClick And ButtonIsLeft Then
                    Dim S As New FRM_SlopeOptions(SLP, nDES, 1)
                    Me.ParentForm.Invalidate()
                    Call DrawRoutines123()
                    UpdateGenTreeNow = True
                    UserDoubleClick = False
                    Return True
                End If
            End If

            '///////////////////////////////////Check ther radious limits for modifications///////////
            SD = DetectSlopeRadiusPixel(SLP, MouseCur.X, MouseCur.Y, SelectedItemChanged)
            ' Same handling as the grid but with mode 2, checked only after the grid test did not
            ' consume the event.
            If SD Then
                MyS = "Slope search radius limits"
                If UserDoubleClick And ButtonIsLeft Then
                    Dim S As New FRM_SlopeOptions(SLP, nDES, 2)
                    Me.ParentForm.Invalidate()
                    Call DrawRoutines123()
                    UpdateGenTreeNow = True
                    UserDoubleClick = False
                    Return True
                End If
            End If

        Else
            '//////////////////////////////////Check the left limits//////////////////////
            With SLP
                ' Automatic limits of the stage record; the left range is checked before the
                ' right, as in the base routine.
                SD = DetectSlopeAutoLimitsLeft(SLP, MouseCur.X, MouseCur.Y, SelectedItemChanged)
                If SD Then
                    MyS = "Slope search left limits " & Math.Round(SLP.AUTO_XLmin, 3) & Project3D.GeneralInfo.UnitL & " to " & Math.Round(SLP.AUTO_XLmax, 3) & Project3D.GeneralInfo.UnitL
                    If UserDoubleClick And ButtonIsLeft Then
                        Dim S As New FRM_SearchXlimits(SLP.AUTO_XLmin, SLP.AUTO_XLmax)
                        ' Only accepted values clear the section's calculated results; a cancel
                        ' leaves them as they were.
                        If S.GetMyVals Then
                            Call ResetCalculatedDesignSection(P3.DesignSections(nDES), False)
                        End If

                        Me.ParentForm.Invalidate()
                        Call DrawRoutines123()
                        UpdateGenTreeNow = True

                        UserDoubleClick = False
                        Return True
                    End If
                End If

                ' The right range of the stage record; the status text uses AUTO_XRmin and
                ' AUTO_XRmax rounded to 3 decimals.
                SD = DetectSlopeAutoLimitsRight(SLP, MouseCur.X, MouseCur.Y, SelectedItemChanged)
                If SD Then
                    MyS = "Slope search right limits " & Math.Round(SLP.AUTO_XRmin, 3) & Project3D.GeneralInfo.UnitL & " to " & Math.Round(SLP.AUTO_XRmax, 3) & Project3D.GeneralInfo.UnitL
                    If UserDoubleClick And ButtonIsLeft Then
                        Dim S As New FRM_SearchXlimits(SLP.AUTO_XRmin, SLP.AUTO_XRmax)
                        If S.GetMyVals Then
                            Call ResetCalculatedDesignSection(P3.DesignSections(nDES), False)
                        End If

                        Me.ParentForm.Invalidate()
                        Call DrawRoutines123()
                        UpdateGenTreeNow = True

                        UserDoubleClick = False
                        Return True
                    End If
                End If
            End With
        End If

        ' No stage control hit, or no left double-click on it.
        Return False
    End Function


    '----------------------------------------
    Private Sub ResetStageSurfaceDetects(ByRef DS As DesignSection, ByRef MyN As Integer)
        ' With Resume Next, a staging array or S index that does not exist skips that clear
        ' instead of raising, so the remaining flags are still cleared.
        On Error Resume Next
        DS.Staging(0).S(MyN).GRP_L.IsSelected = False
        DS.Staging(0).S(MyN).GRP_R.IsSelected = False
        ' Staging(1) is touched only when the section has a right wall; the left side clears both
        ' GRP_L and GRP_R of Staging(0).
        If DS.UseRightWall Then
            DS.Staging(1).S(MyN).GRP_R.IsSelected = False
        End If
    End Sub

    ''' <summary>
    ''' Wheel handler. A negative delta gives factor 1.1 and a positive delta gives 1/1.1, so one
    ''' notch each way yields factors whose product is 1.
    ''' </summary>
    Sub Me_MouseRoller(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel 'Zooms In and Out
        Dim sngZoom As Double
        Dim MyD As Double
        Dim XL As Double, XR As Double, Xdif As Double, XNew As Double
        Dim ZB As Double, ZT As Double, Zdif As Double, ZNew As Double
        Try
            Dim sngDistance As Integer 'Temp variable for distance mouse rolled
            sngDistance = e.Delta
            If sngDistance < 0 Then
                sngZoom = 1.1
            ElseIf sngDistance > 0 Then
                sngZoom = 0.9090909090909091
            End If

            ' With the ZoomMoveButton command active, or the middle button held, the view is
            ' shifted before scaling. Both branches compute the same shift.
            If DeepCommandManager.IsActive("ZoomMoveButton") Then
                XL = Project3D.DesignSections(nSectionCur).MyInfo.Left
                XR = Project3D.DesignSections(nSectionCur).MyInfo.Right
                ' Xdif is the midpoint of Left and Right, and XNew = Xcur + Xdif/4 is added to
                ' both edges, keeping the width. Example: Left 0, Right 20, Xcur 5 gives Xdif 10,
                ' XNew 7.5, so the edges become 7.5 and 27.5.
                Xdif = (XL + XR) / 2
                XNew = Xcur
                XNew = XNew + Xdif / 4

                Project3D.DesignSections(nSectionCur).MyInfo.Left += XNew
                Project3D.DesignSections(nSectionCur).MyInfo.Right += XNew

                ZT = Project3D.DesignSections(nSectionCur).MyInfo.Top
                ZB = Project3D.DesignSections(nSectionCur).MyInfo.Bottom
                ' The vertical shift uses the same rule with Top, Bottom and Zcur.
                Zdif = (ZT + ZB) / 2
                ZNew = Zcur
                ZNew = ZNew + Zdif / 4

                Project3D.DesignSections(nSectionCur).MyInfo.Top += ZNew
                Project3D.DesignSections(nSectionCur).MyInfo.Bottom += ZNew

            ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
                XL = Project3D.DesignSections(nSectionCur).MyInfo.Left
                XR = Project3D.DesignSections(nSectionCur).MyInfo.Right
                Xdif = (XL + XR) / 2
                XNew = Xcur
                XNew = XNew + Xdif / 4

                Project3D.DesignSections(nSectionCur).MyInfo.Left += XNew
                Project3D.DesignSections(nSectionCur).MyInfo.Right += XNew

                ZT = Project3D.DesignSections(nSectionCur).MyInfo.Top
                ZB = Project3D.DesignSections(nSectionCur).MyInfo.Bottom
                Zdif = (ZT + ZB) / 2
                ZNew = Zcur
                ZNew = ZNew + Zdif / 4

                Project3D.DesignSections(nSectionCur).MyInfo.Top += ZNew
                Project3D.DesignSections(nSectionCur).MyInfo.Bottom += ZNew
            End If
            ' Set on every wheel event, whether or not a shift was applied.
            UserIsZooming = True

            ' The factor is applied to the current section's view extents after any shift.
            Zoom_InOut(Project3D.DesignSections(nSectionCur).MyInfo, sngZoom, Project3D.DesignSections(nSectionCur))

        Catch ex As Exception

        End Try
        ' Any exception above is swallowed, so this caller tag and the repaint still run after a
        ' failed zoom.
        WhatCalledMe = "1: FormMain_New.vb . Me.MouseWheel"
        Call DrawRoutines123()
    End Sub
    '-------------------------------------------
    Sub Me_MouseRollerDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove 'Zooms In and Out
        ' Mouse-move handler: middle-button panning first, then live previews for the active
        ' add-command, then hover over result tracks.
        Dim sngZoom As Double
        Dim ZB As Double, ZT As Double, Zdif As Double, ZNew As Double
        Dim XL As Double, XR As Double, Xdif As Double, XNew As Double

        ' A pending reset request from elsewhere sets the click counter to -1 on the next move,
        ' before any command reads ClickIs.
        If ResetClicks Then
            ClickIs = -1
            ResetClicks = False
        End If

        ' Middle drag pans by adding InitialX − Xcur to both x-edges and InitialZ − Zcur to both
        ' z-edges, keeping the view size. Example: InitialX 10 and Xcur 8 move Left and Right up
        ' by 2. The handler exits before any command check.
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            UserIsZooming = True

            XL = Project3D.DesignSections(nSectionCur).MyInfo.Left
            XR = Project3D.DesignSections(nSectionCur).MyInfo.Right
            XNew = InitialX - Xcur
            Project3D.DesignSections(nSectionCur).MyInfo.Left += XNew
            Project3D.DesignSections(nSectionCur).MyInfo.Right += XNew

            ZT = Project3D.DesignSections(nSectionCur).MyInfo.Top
            ZB = Project3D.DesignSections(nSectionCur).MyInfo.Bottom
            ZNew = InitialZ - Zcur
            Project3D.DesignSections(nSectionCur).MyInfo.Top += ZNew
            Project3D.DesignSections(nSectionCur).MyInfo.Bottom += ZNew
            WhatCalledMe = "1: FormMain_New.vb . Me.MouseRollerDrag"
            Call DrawRoutines123()
            Exit Sub

        End If

        '------------------------------------Left wall--------------------------
        If DeepCommandManager.IsActive("PushAddLeftWall") Then
            If ClickIs = 1 Then
                Call DrawRoutines123()
            End If
            Exit Sub
        End If
        '------------------------------------right wall--------------------------
        If DeepCommandManager.IsActive("PushAddRightWall") Then
            If ClickIs = 1 Then
                Call DrawRoutines123()
            End If
            Exit Sub
        End If
        '------------------------------------Point load--------------------------
        If DeepCommandManager.IsActive("PushAddPointLoad") Then
            Call DrawRoutines123()
            Exit Sub
        End If
        '------------------------------------surcharge--------------------------
        If DeepCommandManager.IsActive("PushAddSurcharge") Then
            Call DrawRoutines123()
            Exit Sub
        End If
        '------------------------------------Wale support distribution--------------------------
        If DeepCommandManager.IsActive("PushAddWaleSupport") Then
            Call DrawRoutines123()
            Exit Sub
        End If
        '------------------------------------Wall surcharge--------------------------
        If DeepCommandManager.IsActive("PushAddWallSurcharge") Then
            If ClickIs = 1 Then
                Call DrawRoutines123()
            End If
            Exit Sub
        End If
        '------------------------------------Tie back--------------------------
        If DeepCommandManager.IsActive("PushAddTieback") Then
            If ClickIs = 1 Then
                Call DrawRoutines123()
            End If
            Exit Sub
        End If
        '------------------------------------SoilNail--------------------------
        If DeepCommandManager.IsActive("PushAddSoilNail") Then
            If ClickIs = 1 Then
                Call DrawRoutines123()
            End If
            Exit Sub
        End If
        '------------------------------------Strut--------------------------
        If DeepCommandManager.IsActive("PushAddStrut") Then
            If ClickIs = 1 Then
                Call DrawRoutines123()
            End If
            Exit Sub
        End If
        '------------------------------------slab--------------------------
        If DeepCommandManager.IsActive("PushAddSlab") Then
            If ClickIs = 1 Then
                Call DrawRoutines123()
            End If
            Exit Sub
        End If
        '------------------------------------Raker--------------------------
        If DeepCommandManager.IsActive("PushAddRaker") Or DeepCommandManager.IsActive("PushAddSupportRakerPile") Then
            If ClickIs = 1 Then
                Call DrawRoutines123()
            End If
            Exit Sub
        End If
        '------------------------------------fixity--------------------------
        If DeepCommandManager.IsActive("PushAddFixity") Then
            ' Before the first click (ClickIs 0 or less), a temporary fixed support is placed at
            ' the current stage for the preview. The spring check below differs only in
            ' FixityTypes.Spring.
            If ClickIs <= 0 Then
                Call TempSupport_AddFirstPoint(Project3D.DesignSections(nSectionCur), Project3D.DesignSections(nSectionCur).StageCur, False, False, 0, FixityTypes.XZTypeFixed)
                Call DrawRoutines123()
            End If
            Exit Sub
        End If
        '------------------------------------spring--------------------------
        If DeepCommandManager.IsActive("PushAddSpring") Then
            If ClickIs <= 0 Then
                Call TempSupport_AddFirstPoint(Project3D.DesignSections(nSectionCur), Project3D.DesignSections(nSectionCur).StageCur, False, False, 0, FixityTypes.Spring)
                Call DrawRoutines123()
            End If
            Exit Sub
        End If
        '------------------------------------WallLineLoad--------------------------
        If DeepCommandManager.IsActive("PushAddWallLineLoad") Then
            Call DrawRoutines123()
            Exit Sub
        End If
        '------------------------------------search for soil nail or tie-back - nov 2019
        If DeepCommandManager.IsActive("PushAddSupportElementTieback") Or DeepCommandManager.IsActive("PushAddSupportElementPile") Then
            Call DrawRoutines123()
            Exit Sub
        End If
        '------------------------------------For Support Element (for the waler support member)
        If DeepCommandManager.IsActive("PushAddSupportElementPinColumn") Or DeepCommandManager.IsActive("PushAddSupportElementSlab") Then
            Call DrawRoutines123()
            Exit Sub
        End If
        '------------------------------------Footing 
        If DeepCommandManager.IsActive("PushAddFooting") Then
            Call DrawRoutines123()
            Exit Sub
        End If
        '------------------------------------Elastic prescribed displacement
        If DeepCommandManager.IsActive("PushAddPrescribed") Then
            Call DrawRoutines123()
            Exit Sub
        End If
        '------------------------------------Moment
        If DeepCommandManager.IsActive("PushAddMoment") Then
            Call DrawRoutines123()
            Exit Sub
        End If
        '------------------------------------Slope
        If DeepCommandManager.IsActive("PushAddSlopeRect") Then
            If ClickIs = 1 Then
                Call DrawRoutines123()
            End If
            Exit Sub
        End If
        '------------------------------------Slope Radius
        If DeepCommandManager.IsActive("PushAddSlopeRadius") Then
            If ClickIs = 1 Then
                Call DrawRoutines123()
            End If
            Exit Sub
        End If
        ' The single-radius slope tool redraws at ClickIs 0, one click earlier than the
        ' rectangular and radius-range slope tools.
        If DeepCommandManager.IsActive("PushAddSlopeRadiusSingle") Then
            If ClickIs = 0 Then
                Call DrawRoutines123()
            End If
            Exit Sub
        End If
        '------------------------------------Tunnel
        If DeepCommandManager.IsActive("PushAddTunnel") Then
            ' Tunnel preview also redraws at ClickIs 0, like the single-radius tool.
            If ClickIs = 0 Then
                Call DrawRoutines123()
            End If
            Exit Sub
        End If
        '------------------------------------Stone column
        If DeepCommandManager.IsActive("PushDrawStoneColumn") Or DeepCommandManager.IsActive("PushDrawStoneColumnGroup") Then
            If ClickIs = 1 Then
                Call DrawRoutines123()
            End If
            Exit Sub
        End If

        '------------------------------------Wall at X-------------------
        If DeepCommandManager.IsActive("PushDrawWallAtX") Then
            Call DrawRoutines123()
            Exit Sub
        End If

        '--------------------------------------------------------moving the curser over an existing result 07072023
        If nSectionCur > Project3D.DesignSections.GetUpperBound(0) Then Exit Sub
        ' Reached only when no add-command is active. Hovering over a result track on the current
        ' stage redraws the view.
        If WallResultTracks_IsDetected(Project3D.DesignSections(nSectionCur), Project3D.DesignSections(nSectionCur).StageCur, MouseCur.X, MouseCur.Y) Then
            Call DrawRoutines123()
            Exit Sub
        End If

        '------------------------  check for change value
        If WallResultTracks_ChangeIsDetected(Project3D.DesignSections(nSectionCur), Project3D.DesignSections(nSectionCur).StageCur, MouseCur.X, MouseCur.Y) = True Then
            Call DrawRoutines123()
            Exit Sub
        End If


    End Sub
End Class
End Namespace
