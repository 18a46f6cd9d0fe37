' Applies parsed voice-command results to the design sections of a project. Each intent in a
' MyVoiceCommandActionResult is sent to a handler that edits the section at DSindex for stage MyN.
' Excavation and backfill share the Excavate* routines; backfill just negates the depth. The
' surface-level setters either relevel a whole surface through SetLevelSurface or edit one point,
' and each surface edit is followed by Recheck_StagesAndItems for the wall index touched. When a
' right wall exists, the centre surface (wall 0's SurfaceR) is copied into wall 1's SurfaceL, and
' its last point is clamped between wall 1's Top minus L and its Top.
Imports System.Drawing.Imaging
Imports DEEPEX2014.DEEPEX2014
Imports System.Speech
Imports DEEPEX2014.MOD_DeepSpeech
Imports R = DEEPEX2014.MOD_ReportingExtra
Imports Newtonsoft.Json
Imports System.IO
Imports Common

Namespace DEEPEX2014
Partial Module MOD_DeepCommandCenter

    ''' <summary>
    ''' Module-wide instance that the array overload of AddStageDS calls back into for each section
    ''' it adds a stage to.
    ''' </summary>
    Public DeepCommandCenter As New DeepCommandCenters

    Partial Public Class DeepCommandCenters
        ''' <summary>
        ''' Shared across all instances and starts False.
        ''' </summary>
        Public Shared ReadyForCommand As Boolean = False

        Public Sub New()

        End Sub

        ''' <summary>
        ''' The parent index is resolved once, before any intent runs, so that the final
        ''' ExamineAllLinks works on the original parent even if a handler changes DS or DSindex
        ''' through ByRef. Intents run in list order against the same section and stage, so a later
        ''' intent sees the edits of an earlier one.
        ''' </summary>
        Public Sub HandleVoiceCommandResult(ByRef p3 As Project3D_Deep, ByRef MyVC As MyVoiceCommandActionResult, ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef MyN As Integer, Optional LaunchEditForms As Boolean = True)
            If MyVC.MyIntends.Count = 0 Then Exit Sub
            Dim DSparent As Integer = MOD_DesignSections.GetMyDSparent(DS, DSindex)
            For I = 0 To MyVC.MyIntends.Count - 1
                Select Case MyVC.MyIntends.Item(I)
                    Case CommandCentreIntends.create
                        HandleCreateCommand(MyVC, DS, DSindex, MyN, p3)

                    Case CommandCentreIntends.start
                        ' Only constructs the form; no other state is changed for this intent.
                        Dim FRMr As New FRM_SpeechWhatCanIsay

                    Case CommandCentreIntends.excavate
                        HandleExcavations(MyVC, DS, DSindex, MyN, p3)

                    Case CommandCentreIntends.backfill
                        HandeBackfill(MyVC, DS, DSindex, MyN, p3)

                    Case CommandCentreIntends.add
                        HandleAddCommand(p3, MyVC, DS, DSindex, MyN, LaunchEditForms)

                    Case CommandCentreIntends.slope
                        HandleSetSlope(MyVC, DS, DSindex, MyN, LaunchEditForms)

                    Case CommandCentreIntends.set_water_level
                        HandleSetWaterLevel(MyVC, DS(DSindex), MyN, True)

                    Case CommandCentreIntends.edit
                        HandleEditItem(MyVC, DS, DSindex, MyN)

                    Case CommandCentreIntends.calculate
                        HandleCalculationMethods(MyVC, DS, DSindex, MyN)

                    Case CommandCentreIntends.perform
                        HandlePerformCommands(MyVC, DS, DSindex, MyN, p3)

                    Case CommandCentreIntends.optimize
                        HandleOptimize(MyVC, DS, DSindex, p3)

                    Case CommandCentreIntends.switch
                        HandleChangeCommands(MyVC, DS, DSindex, MyN, p3)

                End Select
            Next I
            ' Links are only re-examined when the array holds more than one section (upper bound
            ' above zero).
            If DS.GetUpperBound(0) > 0 Then MOD_DesignSections.ExamineAllLinks(DSparent, DS)
        End Sub
        ''' <summary>
        ''' Runs each non-Nothing result in order through the single-result overload. The ByRef DS,
        ''' DSindex and MyN are shared across all of them, so each command acts on the state left by
        ''' the one before it.
        ''' </summary>
        Public Sub HandleVoiceCommandResult(ByRef P3 As Project3D_Deep, ByRef MyVC As List(Of MyVoiceCommandActionResult), ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef MyN As Integer, Optional LaunchEditForms As Boolean = True)
            If MyVC.Count > 0 Then
                For I = 0 To MyVC.Count - 1
                    If MyVC.Item(I) Is Nothing = False Then
                        HandleVoiceCommandResult(P3, MyVC(I), DS, DSindex, MyN, LaunchEditForms)
                    End If
                Next

            End If

        End Sub
        Public Sub HandleExcavations(ByRef MyVC As MyVoiceCommandActionResult, ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef MyN As Integer, ByRef P3 As Project3D_Deep)
            ' The depth defaults to 1 unless the command carries a number.
            Dim VAL As Double = 1
            If MyVC.HasValidNumber() Then
                VAL = MyVC.ReturnFirstValidNumber
            End If
            ' -100 is a sentinel meaning that no reason act was given; it falls through to Case
            ' Else.
            Dim WallSide As Integer = -100
            If MyVC.MyReasonActs.Count > 0 Then WallSide = MyVC.MyReasonActs.Item(0)

            Select Case WallSide
                Case DesignReferencePoint.DRP_Left
                    ExcavateLeft(DS(DSindex), VAL, MyN, P3)
                    ' The third argument gives the side used for water levels: -1 left, 0 centre,
                    ' 1 right.
                    SetWaterLevelsIfNotDredge(DS(DSindex), MyN, -1)
                Case DesignReferencePoint.DRP_Center
                    ExcavateCenter(DS(DSindex), VAL, MyN, P3)
                    SetWaterLevelsIfNotDredge(DS(DSindex), MyN, 0)
                Case DesignReferencePoint.DRP_Right
                    ExcavateRight(DS(DSindex), VAL, MyN, P3)
                    SetWaterLevelsIfNotDredge(DS(DSindex), MyN, 1)
                Case Else
                    ' The larger default depth applies only to a bare "excavate" with no side and
                    ' no number. Example: with UnitSystem 2 the depth is 3.5, and with UnitSystem
                    ' 0 or 1 it is 10. A reason act that is not a wall side keeps the depth at 1
                    ' or at the spoken number.
                    If MyVC.MyReasonActs.Count = 0 And MyVC.HasValidNumber() = False Then
                        VAL = 10
                        If DS(DSindex).ProjectInfo.UnitSystem > 1 Then VAL = 3.5
                    Else
                    End If
                    'Was just "excavate"
                    If DS(DSindex).UseRightWall = False Then
                        ' The driving side picks the surface to lower: 1 lowers the left surface,
                        ' and -1 lowers the right. For 0 the right side is excavated only when no
                        ' reason act was given.
                        Select Case DrivingSideBasic(DS(DSindex), 0, MyN)
                            Case 1
                                ExcavateLeft(DS(DSindex), VAL, MyN, P3)
                            Case 0
                                If MyVC.MyReasonActs.Count = 0 Then
                                    ExcavateRight(DS(DSindex), VAL, MyN, P3)
                                End If
                            Case -1
                                ExcavateRight(DS(DSindex), VAL, MyN, P3)
                        End Select

                        ' The water-level side is the negated driving side. Example: driving side
                        ' 1 excavates the left and passes -(1) = -1, the left water-level side.
                        SetWaterLevelsIfNotDredge(DS(DSindex), MyN, -DrivingSideBasic(DS(DSindex), 0, MyN))
                    Else
                        ExcavateCenter(DS(DSindex), VAL, MyN, P3)
                        ' With a right wall, an unspecified excavation always goes to the centre
                        ' between the two walls.
                        SetWaterLevelsIfNotDredge(DS(DSindex), MyN, 0)
                    End If

            End Select

        End Sub
        Public Sub HandeBackfill(ByRef MyVC As MyVoiceCommandActionResult, ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef MyN As Integer, ByRef P3 As Project3D_Deep)
            Dim VAL As Double = 1
            If MyVC.HasValidNumber() Then
                VAL = MyVC.ReturnFirstValidNumber
            End If
            ' Negating the depth turns the lowering done by the Excavate* routines into raising.
            ' Example: "backfill 2" moves the surface by +2.
            VAL *= -1

            Dim WallSide As Integer = -100
            If MyVC.MyReasonActs.Count > 0 Then WallSide = MyVC.MyReasonActs.Item(0)

            Select Case WallSide
                Case DesignReferencePoint.DRP_Left
                    ExcavateLeft(DS(DSindex), VAL, MyN, P3)
                Case DesignReferencePoint.DRP_Center
                    ExcavateCenter(DS(DSindex), VAL, MyN, P3)
                Case DesignReferencePoint.DRP_Right
                    ExcavateRight(DS(DSindex), VAL, MyN, P3)
                ' Unlike excavation, there is no larger default depth here, a driving side of 0
                ' changes nothing, and water levels are never reset.
                Case Else
                    'Was just "Backfill"
                    If DS(DSindex).UseRightWall = False Then
                        Select Case DrivingSideBasic(DS(DSindex), 0, MyN)
                            Case 1
                                ExcavateLeft(DS(DSindex), VAL, MyN, P3)
                            Case -1
                                ExcavateRight(DS(DSindex), VAL, MyN, P3)
                        End Select
                    Else
                        ExcavateCenter(DS(DSindex), VAL, MyN, P3)
                    End If

            End Select

        End Sub
        Public Shared Sub SetSurfaceLevelLeft(ByRef DS As DesignSection, ByRef VAL As Double, ByRef MyN As Integer, ByRef P3 As Project3D_Deep)
            Dim I As Integer = DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)
            Dim llLevel As Boolean = CheckSurfaceIsLevel(DS.Staging(0).S(MyN).SurfaceL)
            If llLevel Then
                ' A level surface is moved as a whole; otherwise only its last point is set to
                ' VAL.
                DS.SetLevelSurface(VAL, -1, DesignReferencePoint.DRP_Left, MyN, MyN, P3)
            Else
                DS.Staging(0).S(MyN).SurfaceL(I).Y = VAL
            End If

            Recheck_StagesAndItems(DS, 0, P3)
        End Sub
        Public Sub SetSurfaceLevelCenter(ByRef DS As DesignSection, ByRef VAL As Double, ByRef MyN As Integer, ByRef P3 As Project3D_Deep)
            Dim I As Integer
            Dim llLevel As Boolean = CheckSurfaceIsLevel(DS.Staging(0).S(MyN).SurfaceR)
            If llLevel Then
                DS.SetLevelSurface(VAL, 1, DesignReferencePoint.DRP_Left, MyN, MyN, P3)
                If DS.UseRightWall Then
                    DS.SetLevelSurface(VAL, -1, DesignReferencePoint.DRP_Right, MyN, MyN, P3)
                End If
            Else
                ' The old first-point level is read first, because the whole surface is moved by
                ' the difference.
                Dim OffsetY As Double = DS.Staging(0).S(MyN).SurfaceR(I).Y
                ' The whole right surface is shifted by the gap between VAL and its old
                ' first-point level. Example: a first point at 5 with VAL 3 shifts every point by
                ' -2.
                MoveSurfaceEL(DS.Staging(0).S(MyN).SurfaceR, VAL - OffsetY)
                DS.Staging(0).S(MyN).SurfaceR(I).Y = VAL
                If DS.UseRightWall Then
                    MatchCenterPointsForTwoWalls(DS.Staging(0).S(MyN), DS.Staging(1).S(MyN))

                    I = DS.Staging(0).S(MyN).SurfaceR.GetUpperBound(0)
                    ' The copied last point is clamped into wall 1's range [Top - L, Top].
                    ' Example: Top 10, L 15 and a surface at 12 give Min(12,10) = 10, then
                    ' Max(10,-5) = 10.
                    DS.Staging(1).S(MyN).SurfaceL(I).Y = Math.Min(DS.Staging(0).S(MyN).SurfaceR(I).Y, DS.Staging(1).MyWall.Top)
                    DS.Staging(1).S(MyN).SurfaceL(I).Y = Math.Max(DS.Staging(1).S(MyN).SurfaceL(I).Y, DS.Staging(1).MyWall.Top - DS.Staging(1).MyWall.L)
                End If
            End If
            ' Only wall 0 is rechecked here, even when wall 1's surface was rewritten.
            Recheck_StagesAndItems(DS, 0, P3)
        End Sub
        ''' <summary>
        ''' ReDim without Preserve discards ST_Right's old left surface and rebuilds it with the
        ''' same point count as ST_Left's right surface, copying X and Y one point at a time.
        ''' </summary>
        Public Sub MatchCenterPointsForTwoWalls(ByRef ST_Left As Stage, ByRef ST_Right As Stage)
            Dim I As Integer
            Dim J As Integer = ST_Left.SurfaceR.GetUpperBound(0)
            ReDim ST_Right.SurfaceL(J)
            For I = 0 To J
                ST_Right.SurfaceL(I).X = ST_Left.SurfaceR(I).X
                ST_Right.SurfaceL(I).Y = ST_Left.SurfaceR(I).Y
            Next
        End Sub
        Public Sub SetSurfaceLevelRight(ByRef DS As DesignSection, ByRef VAL As Double, ByRef MyN As Integer, ByRef P3 As Project3D_Deep)
            Dim I As Integer
            Dim llLevel As Boolean
            ' The wall count is used as a wall index: 0 edits Staging(0) and 1 edits Staging(1).
            ' Other counts change no surface but still trigger the recheck at that index.
            Dim nWalls As Integer = DS.GetNumberOfWalls()
            Select Case nWalls
                Case 0
                    I = 0
                    llLevel = CheckSurfaceIsLevel(DS.Staging(0).S(MyN).SurfaceR)
                    If llLevel Then
                        ' With no second wall, the right-hand surface belongs to the left wall, so
                        ' DRP_Left is passed with direction 1.
                        DS.SetLevelSurface(VAL, 1, DesignReferencePoint.DRP_Left, MyN, MyN, P3)
                    Else
                        Dim offsetY As Double = DS.Staging(0).S(MyN).SurfaceR(I).Y
                        DS.Staging(0).S(MyN).SurfaceR(I).Y = VAL

                    End If
                Case 1
                    I = 0
                    Dim offsetY As Double = DS.Staging(1).S(MyN).SurfaceR(I).Y
                    llLevel = CheckSurfaceIsLevel(DS.Staging(1).S(MyN).SurfaceR)
                    If llLevel Then
                        DS.SetLevelSurface(VAL, 1, DesignReferencePoint.DRP_Right, MyN, MyN, P3)
                    Else
                        DS.Staging(1).S(MyN).SurfaceR(I).Y = VAL
                    End If
            End Select
            ' The recheck uses the same wall index whose surface was edited.
            Recheck_StagesAndItems(DS, nWalls, P3)
        End Sub

        Public Sub ExcavateLeft(ByRef DS As DesignSection, ByRef VAL As Double, ByRef MyN As Integer, ByRef P3 As Project3D_Deep)
            ' A negative VAL (as passed by backfill) raises the surface instead.
            MoveSurfaceEL(DS.Staging(0).S(MyN).SurfaceL, -VAL)
            Recheck_StagesAndItems(DS, 0, P3)
        End Sub
        Public Sub ExcavateRight(ByRef DS As DesignSection, ByRef VAL As Double, ByRef MyN As Integer, ByRef P3 As Project3D_Deep)
            ' With a right wall, the outer right surface belongs to wall 1; otherwise it is wall
            ' 0's own right surface.
            If DS.UseRightWall Then
                MoveSurfaceEL(DS.Staging(1).S(MyN).SurfaceR, -VAL)
                Recheck_StagesAndItems(DS, 1, P3)
            Else
                MoveSurfaceEL(DS.Staging(0).S(MyN).SurfaceR, -VAL)
                Recheck_StagesAndItems(DS, 0, P3)
            End If

        End Sub
        Public Sub ExcavateCenter(ByRef DS As DesignSection, ByRef VAL As Double, ByRef MyN As Integer, ByRef P3 As Project3D_Deep)
            Dim I As Integer
            If DS.UseRightWall Then
                MoveSurfaceEL(DS.Staging(0).S(MyN).SurfaceR, -VAL)
                ' Points are copied without resizing, so wall 1's SurfaceL must already have at
                ' least as many points as wall 0's SurfaceR.
                For I = 0 To DS.Staging(0).S(MyN).SurfaceR.GetUpperBound(0)
                    DS.Staging(1).S(MyN).SurfaceL(I).X = DS.Staging(0).S(MyN).SurfaceR(I).X
                    DS.Staging(1).S(MyN).SurfaceL(I).Y = DS.Staging(0).S(MyN).SurfaceR(I).Y
                Next I

                I = DS.Staging(0).S(MyN).SurfaceR.GetUpperBound(0)
                DS.Staging(1).S(MyN).SurfaceL(I).Y = Math.Min(DS.Staging(0).S(MyN).SurfaceR(I).Y, DS.Staging(1).MyWall.Top)
                DS.Staging(1).S(MyN).SurfaceL(I).Y = Math.Max(DS.Staging(1).S(MyN).SurfaceL(I).Y, DS.Staging(1).MyWall.Top - DS.Staging(1).MyWall.L)
                ' Both walls are rechecked because both surfaces changed.
                Recheck_StagesAndItems(DS, 0, P3)
                Recheck_StagesAndItems(DS, 1, P3)
            Else
                MoveSurfaceEL(DS.Staging(0).S(MyN).SurfaceR, -VAL)
                Recheck_StagesAndItems(DS, 0, P3)
            End If

        End Sub
        ''' <summary>
        ''' Overload for any wall iW. The surface between wall iW and wall iW + 1 is set on both
        ''' sides, as long as iW is below the wall count (treated as the last wall index). Only wall
        ''' iW is rechecked afterwards.
        ''' </summary>
        Public Sub SetSurfaceLevelRight(ByRef DS As DesignSection, ByRef VAL As Double, ByRef MyN As Integer, ByRef iW As Integer, ByRef P3 As Project3D_Deep, Optional OptSetLevel As Boolean = True)
            Dim I As Integer
            Dim nWalls As Integer = DS.GetNumberOfWalls()
            If OptSetLevel Then
                ' Direction 1 moves iW's right surface; direction -1 moves the next wall's left
                ' surface.
                DS.SetLevelSurface(VAL, 1, iW, MyN, MyN, P3)
                If iW < nWalls Then
                    DS.SetLevelSurface(VAL, -1, iW + 1, MyN, MyN, P3)
                End If
            Else
                ' Without relevelling, only the first point of each adjacent surface is set.
                I = 0
                DS.Staging(iW).S(MyN).SurfaceR(I).Y = VAL

                If iW < nWalls Then
                    DS.Staging(iW + 1).S(MyN).SurfaceL(I).Y = VAL
                End If
            End If
            MOD_Stages.Recheck_StagesAndItems(DS, iW, P3)
        End Sub
#Region "AddSomething"
        ''' <summary>
        ''' The checks run in a fixed order and only the first match is handled. For example, a
        ''' command naming both a support item and a stage adds only the support.
        ''' </summary>
        Public Sub HandleAddCommand(ByRef P3 As Project3D_Deep, ByRef MyVC As MyVoiceCommandActionResult, ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef MyN As Integer, Optional LaunchEditForms As Boolean = True)
            Dim Nadd As Double = 1
            If MyVC.HasSupportItems() Then
                HandleSupportAdd(P3, MyVC, DS, DSindex, MyN, LaunchEditForms, 0, -1)
            ElseIf MyVC.HasGravityWall() Then
                HandleAddGravityWall(P3, MyVC, DS, DSindex, MyN)
            ElseIf MyVC.HasStage() Then
                HandleAddStage(DS, DSindex, P3)
            ElseIf MyVC.HasGeneralSurcharge() Then
                HandleAddSurchargeItems(P3, MyVC, DS, DSindex, MyN, LaunchEditForms)
            ElseIf MyVC.HasRightWall() Then
                HandleAddRightWall(P3, DS, DSindex, LaunchEditForms)
            Else
            End If

        End Sub
        Public Sub HandleAddStage(ByRef DS() As DesignSection, ByRef DS_Index As Integer, ByRef P3 As Project3D_Deep)
            AddStageDS(DS, DS_Index, P3)
        End Sub
        ''' <summary>
        ''' Cached calculation results are reset before the stage is added. Nstages is synced with
        ''' the real stage count before and after AddStage, and the current stage is then set to the
        ''' new count.
        ''' </summary>
        Public Sub AddStageDS(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            MOD_DesignSections.ResetCalculatedDesignSection(DS, False)
            DS.Nstages = DS.GetNumberOfStages()
            DS.AddStage(P3, "")
            DS.Nstages = DS.GetNumberOfStages()
            DS.StageCur = DS.Nstages
        End Sub
        ''' <summary>
        ''' Adds a stage to the parent of nSection and to every child section found for it.
        ''' </summary>
        Public Sub AddStageDS(ByRef DS() As DesignSection, ByRef nSection As Integer, ByRef P3 As Project3D_Deep)
            Dim nDSParent As Integer
            Dim nDS As Integer
            Dim I As Integer
            Dim iChildIndexes() As Integer
            FindAllChildrenIndexes(iChildIndexes, nSection, P3)
            nDSParent = MOD_DesignSections.GetMyDSparent(DS, nSection)

            If iChildIndexes Is Nothing = False Then
                For I = 0 To iChildIndexes.GetUpperBound(0)
                    Try
                        nDS = iChildIndexes(I)
                        Dim llSamePtsX As Boolean = True
                        If DS(nDS).DoNotLinkAnalysisType = True Then llSamePtsX = False
                        ' Before a child gets its new stage, the parent-child copy runs with the
                        ' child's DoNotLinkAnalysisType flag, and same-X points are kept unless
                        ' that flag is set.
                        DS(nDSParent).Copy_DesignSection(DS(nDS), True, True, True, True, True, True, False, False, False, False, DS(nDS).DoNotLinkAnalysisType, llSamePtsX, True, P3)
                        DeepCommandCenter.AddStageDS(DS(nDS), P3)
                    Catch ex As Exception

                    End Try
                Next
            End If

            ' The parent gets its stage only after every child has been copied and extended.
            DeepCommandCenter.AddStageDS(DS(nDSParent), P3)

            ' Stage names are examined only after all sections have their new stage.
            DS(nDSParent).ExamineStageNames()
            If iChildIndexes Is Nothing = False Then
                For I = 0 To iChildIndexes.GetUpperBound(0)
                    nDS = iChildIndexes(I)
                    DS(nDS).ExamineStageNames()
                Next
            End If
        End Sub
        Public Sub HandleAddRightWall(ByRef P3 As Project3D_Deep, ByRef DS() As DesignSection, ByRef DSindex As Integer, Optional LaunchForm As Boolean = True)
            ' Does nothing if the section already has a right wall, so repeated commands never add
            ' a second one.
            If DS(DSindex).UseRightWall = False Then
                ADD_RIGHTWALL(DS(DSindex), P3)
                ' The form is opened for the right wall with ItemChangedB True and GetParent
                ' False, so it works on this section index directly.
                If LaunchForm Then LaunchEditWallForm(P3, DSindex, DS, DesignReferencePoint.DRP_Right, True, False, False)
            End If
        End Sub
        Public Sub LaunchEditWallForm(ByRef P3 As Project3D_Deep, DSindex As Integer, ByRef DS() As DesignSection, ByRef Windex As Integer, Optional ByRef ItemChangedB As Boolean = False, Optional GetParent As Boolean = True, Optional EditWallElement As Boolean = False)
            ' On Error Resume Next: any failing statement is skipped and execution continues with
            ' the next one.
            On Error Resume Next
            If GetParent Then
                DSindex = MOD_DesignSections.GetMyDSparent(DS, DSindex)
            End If

            ' bChanged keeps the caller's flag because ItemChangedB is passed ByRef into the
            ' form's constructor. The recheck below runs if either the caller's flag or the value
            ' left after construction is True.
            Dim bChanged As Boolean = ItemChangedB
            Dim FRM As New FRM_QuickWall(DSindex, Windex, ItemChangedB, EditWallElement)
            If bChanged Or ItemChangedB Then
                ' The stage, stage-point and support-length rechecks are skipped when only a wall
                ' element is edited; the calculated results are reset in both cases.
                If Not EditWallElement Then
                    MOD_Stages.Recheck_Stages(DS(DSindex).ProjectInfo, DS(DSindex), P3)
                    ModMain.Recheck_StagePoints((DS(DSindex).Staging(Windex).S), DS(DSindex).Staging(Windex).MyWall, P3.WallSections)
                    MOD_Stages.Recheck_SupportLengths(DS(DSindex).Supports, DS(DSindex).Staging(Windex).S, DS(DSindex).ProjectInfo, DS(DSindex), P3)
                End If
                MOD_DesignSections.ResetCalculatedDesignSection(DS)
            End If
        End Sub
        Public Sub ADD_RIGHTWALL(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            DS.AddRightWall(P3)
        End Sub
#End Region
    End Class

End Module
End Namespace
