' Turns keystrokes in the command box into edits of a staged excavation section. When the commit
' key arrives, the typed text is parsed as coordinates and handed to whichever drawing command
' DeepCommandManager reports active. That command then adds a surcharge, line load, support,
' footing, building, stone column, wall or slope surface to the parent design section. Multi-point
' commands keep their progress between key presses in the shared ClickIs counter and in the
' PointSelectX/PointSelectY or ClickedX/ClickedY arrays, so the user enters one point per commit.
' After an edit the parent section's links are re-examined and the view redrawn, and Escape drops
' the point sequence in progress.
Option Strict Off
Option Explicit On

Imports System.Math
Imports DeepEx

Namespace DEEPEX2014
Partial Public Class FormMainNew
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Handles KeyPress for the command text box, the control itself and TXT_EXECUTE, so the same
    ''' dispatch runs whichever of them has focus. The sender is ignored and all command input is
    ''' read from MTXT_Command.Text. The key character only chooses between Escape, commit,
    ''' Backspace and ordinary typing.
    ''' </summary>
    Public Sub Key_Press(ByVal sender As Object, ByVal ex As KeyPressEventArgs) Handles MTXT_Command.KeyPress, Me.KeyPress, TXT_EXECUTE.KeyPress
        Dim nIndex As Integer
        Dim xVal, yVal, zVal As Double
        Dim wallIndex, maxStage As Integer
        Dim heelFlag As Boolean
        ' keyCode first serves as the loop counter over design sections and is then overwritten
        ' with the code of the pressed key.
        Dim keyCode, surfIndex As Integer
        Dim sText, sInput, sTitle As String
        Dim nLen As Integer
        Dim isValid As Boolean
        Dim ySurf As Double
        Dim nStage, nParent As Integer
        Dim wasCalculated As Boolean
        ' SkipKeyPressEvent works as a one-shot latch: when it is set, this key press is swallowed
        ' and the latch cleared, so not even UpdateCurrentCommand runs for that key.
        Dim skipEvent As Boolean = SkipKeyPressEvent
        Dim nUpper As Integer
        Dim keyChar As Char
        Dim assumIndex, assumIndex2, heelIndex As Integer
        Dim footingForm As FRM_Footing_OLD
        Dim surfaceForm As FRM_EditSurfaceLine
        Dim startForm As FRM_EditSurfaceLine
        ' spacing is used only by the stone-column-group command and wallX only by the wall-at-X
        ' command.
        Dim spacing, wallX As Double
        Dim inputForm As FRM_GenericInput

        If skipEvent Then
            SkipKeyPressEvent = False
        Else
            ' The selected stage tab index is the stage number for the whole handler. It indexes
            ' Staging(0).S and is also the key for looking up stage-specific slope assumptions.
            nStage = TBC_Stages.SelectedIndex
            ' The upper bound of DesignSections bounds the scan that follows; each section
            ' contributes the last index of its first staging's stage list.
            nUpper = MOD_3D_Project.Project3D.DesignSections.GetUpperBound(0)
            ' maxStage ends as the highest last-stage index in any section: sections with 3 and 5
            ' stages give 4. It starts at 0, so single-stage or empty stage lists yield 0. Only
            ' the footing default setup consumes it.
            For keyCode = 0 To nUpper
                maxStage = Max(maxStage, MOD_3D_Project.Project3D.DesignSections(keyCode).Staging(0).S.Count - 1)
            Next
            ' The general tree refresh flag is cleared for every key and raised again only when a
            ' commit is processed or the auto-search start surface is finished.
            ModMain.UpdateGenTreeNow = False
            keyChar = ex.KeyChar
            sText = keyChar.ToString()
            ' Asc gives the character code of the key; 27 is Escape and 8 is Backspace in the
            ' branches below.
            keyCode = Asc(ex.KeyChar)
            ' Escape cancels any point sequence in progress. The tieback button is pushed with
            ' False and ClickIs returns to 0, so the next commit is treated as a first point
            ' again. The typed text is discarded before the redraw.
            If keyCode = 27 Then
                DeepCommandManager.PushButton("PushAddTieback", False)
                ClickIs = 0
                MTXT_Command.Text = ""
                DrawRoutines123()
            Else
                ' Every edit below targets the section returned by GetMyDSparent for the current
                ' section index. The calculated check just below reads the current section itself.
                nParent = MOD_DesignSections.GetMyDSparent(MOD_3D_Project.Project3D.DesignSections, nSectionCur)
                ' Only a key whose code equals SEL_ITEM_RIGHTSURFACE submits the command text; all
                ' command processing happens inside this branch.
                If keyCode = SEL_ITEM_RIGHTSURFACE Then
                    ' Or evaluates both operands, so the staged entry S(nStage) is read even when
                    ' the section-level flag is already True. nStage must therefore be a valid
                    ' index into that stage list.
                    If MOD_3D_Project.Project3D.DesignSections(nSectionCur).IsCalculated Or MOD_3D_Project.Project3D.DesignSections(nSectionCur).Staging(0).S(nStage).IsCalculated Then
                        wasCalculated = True
                    End If
                    ' Raised here because any command processed below may add or change items
                    ' shown in the general tree.
                    ModMain.UpdateGenTreeNow = True
                    sInput = MTXT_Command.Text
                    ' The slope-center command uses the cursor position already held in Xcur and
                    ' Zcur, not the typed text. It completes in a single commit, and
                    ' ResetAllCommand plus a zero ClickIs end it.
                    If DeepCommandManager.IsActive("PushAddSlopeCenter") Then
                        ' A negative index means this stage has no stage-specific assumption
                        ' entry, so the section-wide SlopeSR(0) receives the center. Otherwise
                        ' only that stage's SlopeSR changes and the section default is left as it
                        ' was.
                        assumIndex = MOD_SlopeStabilityStage.SlopeStabilityStageAssumptions.GetObjectIndexFromStageNumber(MOD_3D_Project.Project3D.DesignSections(nParent).SlopeStageAssumptions, nStage)
                        If assumIndex < 0 Then
                            MOD_3D_Project.Project3D.DesignSections(nParent).SlopeSR(0).CenterSearchMethod = 1
                            MOD_3D_Project.Project3D.DesignSections(nParent).SlopeSR(0).Xc = Xcur
                            MOD_3D_Project.Project3D.DesignSections(nParent).SlopeSR(0).Yc = Zcur
                        Else
                            MOD_3D_Project.Project3D.DesignSections(nParent).SlopeStageAssumptions(assumIndex).SlopeSR.CenterSearchMethod = 1
                            MOD_3D_Project.Project3D.DesignSections(nParent).SlopeStageAssumptions(assumIndex).SlopeSR.Xc = Xcur
                            MOD_3D_Project.Project3D.DesignSections(nParent).SlopeStageAssumptions(assumIndex).SlopeSR.Yc = Zcur
                        End If
                        MOD_DesignSections.ExamineAllLinks(nParent, MOD_3D_Project.Project3D.DesignSections)
                        DeepCommandManager.ResetAllCommand()
                        ClickIs = 0
                    Else
                        ' Do … Loop While False runs exactly once and serves as a block that any
                        ' branch can leave with Exit Do once it has consumed the input. The
                        ' command tests are separate Ifs, so a branch that does not exit lets the
                        ' later tests run for the same key.
                        Do
                            ' Surface surcharge takes two points on the same side of the wall.
                            ' ClickIs counts parsed entries. A first point that lands on a wall is
                            ' rejected by resetting ClickIs to 0, and the user must enter it
                            ' again.
                            If DeepCommandManager.IsActive("PushAddSurcharge") Then
                                sInput = MTXT_Command.Text
                                ' TEXT_ToCoordinates fills xVal, yVal and zVal from the text and
                                ' reports whether it parsed. The second value is stored in Zcur,
                                ' making it the drawing's vertical coordinate. Unparseable text
                                ' leaves this branch with ClickIs unchanged.
                                isValid = ModMain.TEXT_ToCoordinates(sInput, xVal, yVal, zVal, " ", False, True)
                                If isValid Then
                                    ClickIs += 1
                                    If ClickIs = 1 Then
                                        Xcur = xVal
                                        Zcur = yVal
                                        wallIndex = MOD_DetectItems.DetectWall(MOD_3D_Project.Project3D.DesignSections(nParent), Xcur, Zcur, True, True, nStage)
                                        If wallIndex < 0 Then
                                            PointSelectX(1) = xVal
                                            PointSelectY(1) = yVal
                                            Exit Do
                                        End If
                                        ClickIs = 0
                                        Exit Do
                                    End If
                                    ' The test is >= 2 rather than = 2 so that, after a rejected
                                    ' second point has left the counter at 2, the next entry
                                    ' (counter 3) is still taken as the second point.
                                    If ClickIs >= 2 Then
                                        Xcur = xVal
                                        Zcur = yVal
                                        wallIndex = MOD_DetectItems.DetectWall(MOD_3D_Project.Project3D.DesignSections(nParent), Xcur, Zcur, True, True, nStage)
                                        ' A second point is accepted when it is off every wall, or
                                        ' when it sits exactly at the X of the first staging's
                                        ' wall even though DetectWall found it there.
                                        If wallIndex < 0 Or Xcur = MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).MyWall.X Then
                                            ' Both side checks compare against
                                            ' Staging(0).MyWall.X. With the wall at X = 10, a
                                            ' first point at 15 and a second at 5 show the
                                            ' right-side message, and ClickIs stays at 2 to await
                                            ' another second point. A second point exactly at 10
                                            ' passes both checks.
                                            If PointSelectX(1) > MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).MyWall.X And Xcur < MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).MyWall.X Then
                                                MsgBox("Second surcharge point must be on right side of wall.", MsgBoxStyle.OkOnly)
                                                Exit Do
                                            End If
                                            If PointSelectX(1) < MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).MyWall.X And Xcur > MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).MyWall.X Then
                                                MsgBox("Second surcharge point must be on left side of wall.", MsgBoxStyle.OkOnly)
                                                Exit Do
                                            End If
                                            PointSelectX(2) = xVal
                                            PointSelectY(2) = yVal
                                            ' This runs before the Try, so the stage reset happens
                                            ' whether or not the surcharge is added afterwards.
                                            MOD_DeepCalculator.ResetCalculated(MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).S, nStage, True)
                                            Try
                                                ' Failures inside the add are absorbed by the empty
                                                ' Catch. Link examination, the counter reset and the
                                                ' redraw still follow, so an error ends the
                                                ' two-point sequence without any message.
                                                MOD_DeepCommandCenter.DeepCommandCenter.AddNewSurfaceSurchargeWithForm(MOD_3D_Project.Project3D.DesignSections, nParent, PointSelectX(1), PointSelectY(1), PointSelectX(2), PointSelectY(2), 1, 0, nStage, True)
                                            Catch exc As Exception
                                            End Try
                                            MOD_DesignSections.ExamineAllLinks(nParent, MOD_3D_Project.Project3D.DesignSections)
                                            ClickIs = 0
                                            DrawRoutines123()
                                            Exit Do
                                        End If
                                    End If
                                End If
                            End If
                            ' Point load completes in one entry: a point off any wall is stored
                            ' and added as a surface line load, and ClickIs returns to 0. If the
                            ' point hits a wall, the counter is reset and control falls through to
                            ' the later command checks without any message.
                            If DeepCommandManager.IsActive("PushAddPointLoad") Then
                                sInput = MTXT_Command.Text
                                isValid = ModMain.TEXT_ToCoordinates(sInput, xVal, yVal, zVal, " ", False, True)
                                If isValid Then
                                    wallIndex = MOD_DetectItems.DetectWall(MOD_3D_Project.Project3D.DesignSections(nParent), Xcur, Zcur, True, True, nStage)
                                    ClickIs += 1
                                    If ClickIs = 1 Then
                                        Xcur = xVal
                                        Zcur = yVal
                                        wallIndex = MOD_DetectItems.DetectWall(MOD_3D_Project.Project3D.DesignSections(nParent), Xcur, Zcur, True, True, nStage)
                                        If wallIndex < 0 Then
                                            PointSelectX(1) = xVal
                                            PointSelectY(1) = yVal
                                            Try
                                                ModMain.AddNewSurfaceLineLoad(MOD_3D_Project.Project3D.DesignSections(nParent).LineLoads, False, PointSelectX(1), PointSelectY(1), 1, 0, nParent, MOD_3D_Project.Project3D)
                                                MOD_DesignSections.ExamineAllLinks(nParent, MOD_3D_Project.Project3D.DesignSections)
                                                ClickIs = 0
                                                Exit Do
                                            Catch exc As Exception
                                                Exit Do
                                            End Try
                                        End If
                                        ClickIs = 0
                                    End If
                                End If
                            End If
                            ' Wall surcharge needs both points on a wall. Each point's X is
                            ' snapped to the detected wall's X while Y keeps the typed elevation.
                            ' A typed point that DetectWall matches to a wall at X = 12 with Y = 4
                            ' is therefore stored as (12, 4).
                            If DeepCommandManager.IsActive("PushAddWallSurcharge") Then
                                sInput = MTXT_Command.Text
                                isValid = ModMain.TEXT_ToCoordinates(sInput, xVal, yVal, zVal, " ", False, True)
                                If isValid Then
                                    ClickIs += 1
                                    Xcur = xVal
                                    Zcur = yVal
                                    If ClickIs = 1 Then
                                        wallIndex = MOD_DetectItems.DetectWall(MOD_3D_Project.Project3D.DesignSections(nParent), Xcur, Zcur, True, True, nStage)
                                        If wallIndex >= 0 Then
                                            PointSelectX(1) = MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.X
                                            PointSelectY(1) = Zcur
                                            Exit Do
                                        End If
                                        ClickIs = 0
                                        Exit Do
                                    End If
                                    ' The two entries may hit different walls; the wall index
                                    ' found for the second entry is the one passed to
                                    ' AddNewWallSurchargeWithForm. A second point off every wall
                                    ' leaves ClickIs above 1 and waits for another entry.
                                    If ClickIs >= 2 Then
                                        wallIndex = MOD_DetectItems.DetectWall(MOD_3D_Project.Project3D.DesignSections(nParent), Xcur, Zcur, True, True, nStage)
                                        If wallIndex >= 0 Then
                                            PointSelectX(2) = MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.X
                                            PointSelectY(2) = Zcur
                                            Try
                                                MOD_DeepCommandCenter.DeepCommandCenter.AddNewWallSurchargeWithForm(MOD_3D_Project.Project3D.DesignSections, nParent, PointSelectX(1), PointSelectY(1), PointSelectX(2), PointSelectY(2), 0, 1, nStage, wallIndex, True)
                                            Catch exc As Exception
                                            End Try
                                            ClickIs = 0
                                            MOD_DesignSections.ExamineAllLinks(nParent, MOD_3D_Project.Project3D.DesignSections)
                                            DrawRoutines123()
                                        End If
                                    End If
                                    ' Every parsed entry ends the pass here, so the later command
                                    ' checks never receive wall-surcharge input.
                                    Exit Do
                                End If
                            End If
                            ' Wall line load completes in one entry on a wall, with X snapped to
                            ' that wall's X and Y taken from the typed elevation. A point off
                            ' every wall resets ClickIs and falls through to the later checks.
                            If DeepCommandManager.IsActive("PushAddWallLineLoad") Then
                                sInput = MTXT_Command.Text
                                isValid = ModMain.TEXT_ToCoordinates(sInput, xVal, yVal, zVal, " ", False, True)
                                If isValid Then
                                    Xcur = xVal
                                    Zcur = yVal
                                    wallIndex = MOD_DetectItems.DetectWall(MOD_3D_Project.Project3D.DesignSections(nParent), Xcur, Zcur, True, True, nStage)
                                    ClickIs += 1
                                    If ClickIs = 1 Then
                                        wallIndex = MOD_DetectItems.DetectWall(MOD_3D_Project.Project3D.DesignSections(nParent), Xcur, Zcur, True, True, nStage)
                                        If wallIndex >= 0 Then
                                            PointSelectX(1) = MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.X
                                            PointSelectY(1) = Zcur
                                            Try
                                                ModMain.AddNewWallLineLoad(MOD_3D_Project.Project3D.DesignSections(nParent).LineLoads, PointSelectX(1), PointSelectY(1), 0, 1, nParent, MOD_3D_Project.Project3D)
                                                ' The new load is located as the last entry of
                                                ' LineLoads and tagged with the wall index. This
                                                ' depends on AddNewWallLineLoad appending to that
                                                ' same list.
                                                MOD_3D_Project.Project3D.DesignSections(nParent).LineLoads(MOD_3D_Project.Project3D.DesignSections(nParent).LineLoads.Count - 1).WallIndex = wallIndex
                                            Catch exc As Exception
                                            End Try
                                            ClickIs = 0
                                            MOD_DesignSections.ExamineAllLinks(nParent, MOD_3D_Project.Project3D.DesignSections)
                                            Exit Do
                                        End If
                                        ClickIs = 0
                                    End If
                                End If
                            End If
                            ' Tieback takes a first point on a wall and a second point off it.
                            ' SEL_i carries the first wall's index across the two key presses and
                            ' is -1 whenever the first point misses.
                            If DeepCommandManager.IsActive("PushAddTieback") Then
                                sInput = MTXT_Command.Text
                                isValid = ModMain.TEXT_ToCoordinates(sInput, xVal, yVal, zVal, " ", False, True)
                                If isValid Then
                                    Xcur = xVal
                                    Zcur = yVal
                                    ClickIs += 1
                                    If ClickIs = 1 Then
                                        wallIndex = MOD_DetectItems.DetectWall(MOD_3D_Project.Project3D.DesignSections(nParent), Xcur, Zcur, True, True, nStage)
                                        SEL_i = -1
                                        If wallIndex >= 0 Then
                                            ' The start X is the wall's X plus its W() value, and
                                            ' then possibly the pile offset; Y keeps the typed
                                            ' elevation. For example X = 10, W() = 0.5 and
                                            ' PileOffset = 0.3 give 10.8 when the offset applies.
                                            PointSelectX(1) = MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.X + MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.W()
                                            ' And binds tighter than Or, so this reads
                                            ' (UsePileOffset And WallType 0) Or WallType 3. A type
                                            ' 3 wall gets the offset even when UsePileOffset is
                                            ' False, while a type 0 wall needs the flag. The
                                            ' strut, raker, slab, fixity and spring branches
                                            ' repeat the same test.
                                            If MOD_3D_Project.Project3D.DesignSections(nParent).GetWallSection(wallIndex, MOD_3D_Project.Project3D).UsePileOffset And MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.WallType() = 0 Or MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.WallType() = 3 Then
                                                PointSelectX(1) += MOD_3D_Project.Project3D.DesignSections(nParent).GetWallSection(wallIndex, MOD_3D_Project.Project3D).PileOffset
                                            End If
                                            PointSelectY(1) = Zcur
                                            SEL_i = wallIndex
                                            Exit Do
                                        End If
                                        ClickIs = 0
                                        Exit Do
                                    End If
                                    ' A second point that lands on a wall is ignored and ClickIs
                                    ' stays above 1, so the next parsed entry is again treated as
                                    ' the second point.
                                    If ClickIs >= 2 Then
                                        wallIndex = MOD_DetectItems.DetectWall(MOD_3D_Project.Project3D.DesignSections(nParent), Xcur, Zcur, True, True, nStage)
                                        If wallIndex < 0 Then
                                            PointSelectX(2) = Xcur
                                            PointSelectY(2) = Zcur
                                            Try
                                                heelIndex = -1
                                                ' Heel-block detection uses the MouseCur pixel
                                                ' position rather than the typed point. It runs only
                                                ' when the section has a HeelBlocks collection;
                                                ' otherwise heelIndex stays -1.
                                                If MOD_3D_Project.Project3D.DesignSections(nParent).HeelBlocks IsNot Nothing Then
                                                    heelIndex = MOD_HeelBlocks.DetectHeelBlocksPixel(MOD_3D_Project.Project3D.DesignSections(nParent), MouseCur.X, MouseCur.Y, heelFlag)
                                                End If
                                                ' The tieback is built from both stored points, the
                                                ' first entry of Project3D.Tiebacks, the wall index
                                                ' kept in SEL_i, the stage and the heel-block index.
                                                ' Any exception is absorbed, and the sequence still
                                                ' resets and redraws.
                                                MOD_DeepCommandCenter.DeepCommandCenter.AddNewTiebackWithForm(MOD_3D_Project.Project3D, MOD_3D_Project.Project3D.DesignSections(nParent).Supports, PointSelectX(1), PointSelectY(1), PointSelectX(2), PointSelectY(2), 20, MOD_3D_Project.Project3D.Tiebacks(0), nParent, SEL_i, -1, nStage, heelIndex, MOD_3D_Project.Project3D.DesignSections(nParent), nParent, True)
                                            Catch exc As Exception
                                            End Try
                                            ClickIs = 0
                                            MOD_DesignSections.ExamineAllLinks(nParent, MOD_3D_Project.Project3D.DesignSections)
                                            DrawRoutines123()
                                        End If
                                    End If
                                    Exit Do
                                End If
                            End If
                            ' Strut uses the same first-point rule as tieback, but its second
                            ' point may land anywhere.
                            If DeepCommandManager.IsActive("PushAddStrut") Then
                                sInput = MTXT_Command.Text
                                isValid = ModMain.TEXT_ToCoordinates(sInput, xVal, yVal, zVal, " ", False, True)
                                If isValid Then
                                    Xcur = xVal
                                    Zcur = yVal
                                    ClickIs += 1
                                    If ClickIs = 1 Then
                                        wallIndex = MOD_DetectItems.DetectWall(MOD_3D_Project.Project3D.DesignSections(nParent), Xcur, Zcur, True, True, nStage)
                                        If wallIndex >= 0 Then
                                            PointSelectX(1) = MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.X + MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.W()
                                            If MOD_3D_Project.Project3D.DesignSections(nParent).GetWallSection(wallIndex, MOD_3D_Project.Project3D).UsePileOffset And MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.WallType() = 0 Or MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.WallType() = 3 Then
                                                PointSelectX(1) += MOD_3D_Project.Project3D.DesignSections(nParent).GetWallSection(wallIndex, MOD_3D_Project.Project3D).PileOffset
                                            End If
                                            PointSelectY(1) = Zcur
                                            SEL_i = wallIndex
                                            Exit Do
                                        End If
                                        ClickIs = 0
                                        Exit Do
                                    End If
                                    ' The second point's Y is forced to the first point's Y, so
                                    ' the two points share one elevation. The wall index from the
                                    ' second detection, which may be -1, is passed alongside
                                    ' SEL_i.
                                    If ClickIs >= 2 Then
                                        wallIndex = MOD_DetectItems.DetectWall(MOD_3D_Project.Project3D.DesignSections(nParent), Xcur, Zcur, True, True, nStage)
                                        PointSelectX(2) = Xcur
                                        PointSelectY(2) = PointSelectY(1)
                                        Try
                                            MOD_DeepCommandCenter.DeepCommandCenter.AddNewStrutWithForm(MOD_3D_Project.Project3D, MOD_3D_Project.Project3D.DesignSections(nParent).Supports, PointSelectX(1), PointSelectY(1), PointSelectX(2), PointSelectY(2), 20, MOD_3D_Project.Project3D.Struts(0), nParent, SEL_i, wallIndex, nStage, MOD_3D_Project.Project3D.DesignSections(nParent), nParent, True)
                                        Catch exc As Exception
                                        End Try
                                        ClickIs = 0
                                        DrawRoutines123()
                                    End If
                                    Exit Do
                                End If
                            End If
                            ' Raker follows the tieback rules: the first point snaps to the wall
                            ' face plus any pile offset, and the second must be off every wall.
                            If DeepCommandManager.IsActive("PushAddRaker") Then
                                sInput = MTXT_Command.Text
                                isValid = ModMain.TEXT_ToCoordinates(sInput, xVal, yVal, zVal, " ", False, True)
                                If isValid Then
                                    Xcur = xVal
                                    Zcur = yVal
                                    ClickIs += 1
                                    If ClickIs = 1 Then
                                        wallIndex = MOD_DetectItems.DetectWall(MOD_3D_Project.Project3D.DesignSections(nParent), Xcur, Zcur, True, True, nStage)
                                        If wallIndex >= 0 Then
                                            PointSelectX(1) = MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.X + MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.W()
                                            If MOD_3D_Project.Project3D.DesignSections(nParent).GetWallSection(wallIndex, MOD_3D_Project.Project3D).UsePileOffset And MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.WallType() = 0 Or MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.WallType() = 3 Then
                                                PointSelectX(1) += MOD_3D_Project.Project3D.DesignSections(nParent).GetWallSection(wallIndex, MOD_3D_Project.Project3D).PileOffset
                                            End If
                                            PointSelectY(1) = Zcur
                                            SEL_i = wallIndex
                                            Exit Do
                                        End If
                                        ClickIs = 0
                                        Exit Do
                                    End If
                                    If ClickIs >= 2 Then
                                        wallIndex = MOD_DetectItems.DetectWall(MOD_3D_Project.Project3D.DesignSections(nParent), Xcur, Zcur, True, True, nStage)
                                        If wallIndex < 0 Then
                                            ' Unlike the strut, the raker's second point keeps its
                                            ' typed Y. The two ends may therefore differ in
                                            ' elevation.
                                            PointSelectX(2) = Xcur
                                            PointSelectY(2) = Zcur
                                            Try
                                                MOD_DeepCommandCenter.DeepCommandCenter.AddNewRakerWithForm(MOD_3D_Project.Project3D, MOD_3D_Project.Project3D.DesignSections(nParent).Supports, PointSelectX(1), PointSelectY(1), PointSelectX(2), PointSelectY(2), 20, MOD_3D_Project.Project3D.Struts(0), nParent, SEL_i, nStage, MOD_3D_Project.Project3D.DesignSections(nParent), -1, False)
                                            Catch exc As Exception
                                            End Try
                                            ClickIs = 0
                                            DrawRoutines123()
                                        End If
                                    End If
                                    Exit Do
                                End If
                            End If
                            ' Slab starts at the wall like a strut. Its second point must be off
                            ' every wall, and its Y is forced to the first point's Y.
                            If DeepCommandManager.IsActive("PushAddSlab") Then
                                sInput = MTXT_Command.Text
                                isValid = ModMain.TEXT_ToCoordinates(sInput, xVal, yVal, zVal, " ", False, True)
                                If isValid Then
                                    Xcur = xVal
                                    Zcur = yVal
                                    ClickIs += 1
                                    If ClickIs = 1 Then
                                        wallIndex = MOD_DetectItems.DetectWall(MOD_3D_Project.Project3D.DesignSections(nParent), Xcur, Zcur, True, True, nStage)
                                        If wallIndex >= 0 Then
                                            PointSelectX(1) = MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.X + MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.W()
                                            If MOD_3D_Project.Project3D.DesignSections(nParent).GetWallSection(wallIndex, MOD_3D_Project.Project3D).UsePileOffset And MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.WallType() = 0 Or MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.WallType() = 3 Then
                                                PointSelectX(1) += MOD_3D_Project.Project3D.DesignSections(nParent).GetWallSection(wallIndex, MOD_3D_Project.Project3D).PileOffset
                                            End If
                                            PointSelectY(1) = Zcur
                                            Exit Do
                                        End If
                                        ClickIs = 0
                                        Exit Do
                                    End If
                                    If ClickIs >= 2 Then
                                        wallIndex = MOD_DetectItems.DetectWall(MOD_3D_Project.Project3D.DesignSections(nParent), Xcur, Zcur, True, True, nStage)
                                        If wallIndex < 0 Then
                                            PointSelectX(2) = Xcur
                                            PointSelectY(2) = PointSelectY(1)
                                            Try
                                                ' AddNewFloorSlab receives the first entry of
                                                ' Project3D.Slabs along with both points and the
                                                ' stage; failures are absorbed like the other
                                                ' support branches.
                                                MOD_DeepCommandCenter.DeepCommandCenter.AddNewFloorSlab(MOD_3D_Project.Project3D.DesignSections(nParent).Supports, PointSelectX(1), PointSelectY(1), PointSelectX(2), PointSelectY(2), 20, MOD_3D_Project.Project3D.Slabs(0), nParent, nStage, 0, -1, MOD_3D_Project.Project3D.DesignSections(nParent), MOD_3D_Project.Project3D)
                                            Catch exc As Exception
                                            End Try
                                            ClickIs = 0
                                            MOD_DesignSections.ExamineAllLinks(nParent, MOD_3D_Project.Project3D.DesignSections)
                                            DrawRoutines123()
                                        End If
                                    End If
                                    Exit Do
                                End If
                            End If
                            ' Fixity completes in one entry on a wall. Its X is the wall's X plus
                            ' half of W(), so X = 10 with W() = 0.6 gives 10.3, plus the pile
                            ' offset under the tieback's condition. ClickIs is not advanced, and
                            ' no Exit Do follows, so the later checks still run.
                            If DeepCommandManager.IsActive("PushAddFixity") Then
                                sInput = MTXT_Command.Text
                                isValid = ModMain.TEXT_ToCoordinates(sInput, xVal, yVal, zVal, " ", False, True)
                                If isValid Then
                                    Xcur = xVal
                                    Zcur = yVal
                                    wallIndex = MOD_DetectItems.DetectWall(MOD_3D_Project.Project3D.DesignSections(nParent), Xcur, Zcur, True, True, nStage)
                                    If wallIndex >= 0 Then
                                        PointSelectX(1) = MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.X + MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.W() / 2
                                        If MOD_3D_Project.Project3D.DesignSections(nParent).GetWallSection(wallIndex, MOD_3D_Project.Project3D).UsePileOffset And MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.WallType() = 0 Or MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.WallType() = 3 Then
                                            PointSelectX(1) += MOD_3D_Project.Project3D.DesignSections(nParent).GetWallSection(wallIndex, MOD_3D_Project.Project3D).PileOffset
                                        End If
                                        PointSelectY(1) = Zcur
                                        Try
                                            MOD_DeepCommandCenter.DeepCommandCenter.AddNewFixity(MOD_3D_Project.Project3D, MOD_3D_Project.Project3D.DesignSections(nParent).Supports, PointSelectX(1), PointSelectY(1), nParent, nStage, wallIndex, MOD_3D_Project.Project3D.DesignSections(nParent))
                                        Catch exc As Exception
                                        End Try
                                        ClickIs = 0
                                        MOD_DesignSections.ExamineAllLinks(nParent, MOD_3D_Project.Project3D.DesignSections)
                                        DrawRoutines123()
                                    End If
                                End If
                            End If
                            ' Spring uses the same single-entry placement as fixity, at the wall's
                            ' X plus half of W(). A successful add leaves the pass through Exit
                            ' Do.
                            If DeepCommandManager.IsActive("PushAddSpring") Then
                                sInput = MTXT_Command.Text
                                isValid = ModMain.TEXT_ToCoordinates(sInput, xVal, yVal, zVal, " ", False, True)
                                If isValid Then
                                    Xcur = xVal
                                    Zcur = yVal
                                    wallIndex = MOD_DetectItems.DetectWall(MOD_3D_Project.Project3D.DesignSections(nParent), Xcur, Zcur, True, True, nStage)
                                    If wallIndex >= 0 Then
                                        PointSelectX(1) = MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.X + MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.W() / 2
                                        If MOD_3D_Project.Project3D.DesignSections(nParent).GetWallSection(wallIndex, MOD_3D_Project.Project3D).UsePileOffset And MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.WallType() = 0 Or MOD_3D_Project.Project3D.DesignSections(nParent).Staging(wallIndex).MyWall.WallType() = 3 Then
                                            PointSelectX(1) += MOD_3D_Project.Project3D.DesignSections(nParent).GetWallSection(wallIndex, MOD_3D_Project.Project3D).PileOffset
                                        End If
                                        PointSelectY(1) = Zcur
                                        Try
                                            ' Exceptions from AddNewSpring are absorbed, after
                                            ' which the counter reset, link examination and redraw
                                            ' still run.
                                            ModMain.AddNewSpring(MOD_3D_Project.Project3D.DesignSections(nParent).Supports, False, PointSelectX(1), PointSelectY(1), 1000, nParent, nStage, MOD_3D_Project.Project3D.DesignSections(nParent), MOD_3D_Project.Project3D)
                                        Catch exc As Exception
                                        End Try
                                        ClickIs = 0
                                        MOD_DesignSections.ExamineAllLinks(nParent, MOD_3D_Project.Project3D.DesignSections)
                                        DrawRoutines123()
                                        Exit Do
                                    End If
                                End If
                            End If
                            ' Footing and building pass True as the first flag to
                            ' TEXT_ToCoordinates where every other command passes False, and both
                            ' read the third coordinate zVal.
                            If DeepCommandManager.IsActive("PushAddFooting") Then
                                sInput = MTXT_Command.Text
                                isValid = ModMain.TEXT_ToCoordinates(sInput, xVal, yVal, zVal, " ", True, True)
                                If isValid Then
                                    Xcur = xVal
                                    Zcur = yVal
                                    ClickIs += 1
                                    Try
                                        ' A default footing is appended and addressed as the last
                                        ' index. SetDefault receives the surface elevation at Xcur
                                        ' for this stage together with maxStage. Afterwards y is
                                        ' overwritten with the typed third coordinate.
                                        MOD_3D_Project.Project3D.Footings.Add(New MOD_Footings.Footing(True))
                                        nIndex = MOD_3D_Project.Project3D.Footings.Count - 1
                                        ' Y_Surface is evaluated with the stage's own entry of the
                                        ' first staging and that staging's wall, so the default
                                        ' elevation follows the ground surface of the selected
                                        ' stage.
                                        ySurf = MOD_DeepCalculator.Y_Surface(nStage, Xcur, MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).S(nStage), MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).MyWall, MOD_3D_Project.Project3D, False)
                                        MOD_3D_Project.Project3D.Footings(nIndex).SetDefault(Xcur, ySurf, nIndex, nStage, MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).S, MOD_3D_Project.Project3D.DesignSections(nParent).MyInfo.UnitSystem, MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).MyWall, maxStage, MOD_3D_Project.Project3D)
                                        MOD_3D_Project.Project3D.Footings(nIndex).y = zVal
                                    Catch exc As Exception
                                    End Try
                                    Try
                                        ' The form is constructed for the new footing index before
                                        ' the model's footing list is refreshed. A failure here is
                                        ' absorbed, but the footing appended above stays in the
                                        ' project.
                                        footingForm = New FRM_Footing_OLD(0, nIndex, MOD_3D_Project.Project3D.DesignSections(nParent).MyInfo.UnitSystem, nStage, False, -1, -1, -1, nParent, False)
                                        MOD_3D_Project.Project3D.UpdateFootingsInModel()
                                    Catch exc As Exception
                                    End Try
                                    ' Any parsed entry ends the pass, whether or not the footing
                                    ' setup succeeded.
                                    Exit Do
                                End If
                            End If
                            ' Building is placed at the typed X and the third coordinate zVal; the
                            ' typed Y only updates Zcur. Exit Do sits inside the Try, so a failed
                            ' add falls through to the later checks.
                            If DeepCommandManager.IsActive("PushAddBuilding") Then
                                sInput = MTXT_Command.Text
                                isValid = ModMain.TEXT_ToCoordinates(sInput, xVal, yVal, zVal, " ", True, True)
                                If isValid Then
                                    Xcur = xVal
                                    Zcur = yVal
                                    Try
                                        ModMain.AddNewBuilding(Xcur, zVal, nParent, MOD_3D_Project.Project3D)
                                        Exit Do
                                    Catch exc As Exception
                                    End Try
                                End If
                            End If
                            ' Custom slope collects any number of points. Each parsed entry is
                            ' written at position ClickIs of ClickedX/ClickedY, and the first
                            ' entry also sets ClickedXY. Text that does not parse, such as an
                            ' empty command line, ends the collection and builds the surface.
                            If DeepCommandManager.IsActive("PushDrawCustomSlope") Then
                                sInput = MTXT_Command.Text
                                isValid = ModMain.TEXT_ToCoordinates(sInput, xVal, yVal, zVal, " ", False, True)
                                If isValid Then
                                    If ClickIs = 0 Then
                                        MOD_DrawDeepEX2D.DrawDeepEX2D.ClickedXY = True
                                    End If
                                    ' ReDim Preserve grows both arrays to the new index while
                                    ' keeping earlier points. Entries (0,10), (5,8) and (12,3)
                                    ' leave ClickIs at 3 with indices 0 to 2 filled.
                                    ReDim Preserve MOD_DrawDeepEX2D.DrawDeepEX2D.ClickedX(ClickIs)
                                    ReDim Preserve MOD_DrawDeepEX2D.DrawDeepEX2D.ClickedY(ClickIs)
                                    MOD_DrawDeepEX2D.DrawDeepEX2D.ClickedX(ClickIs) = xVal
                                    MOD_DrawDeepEX2D.DrawDeepEX2D.ClickedY(ClickIs) = yVal
                                    ClickIs += 1
                                Else
                                    ' nLen is set to 1 just before the test, so the build block
                                    ' always runs once collection ends.
                                    nLen = 1
                                    If nLen = 1 Then
                                        ClickIs = 0
                                        nIndex = MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).S.Count - 1
                                        ' The new SurfaceLine is appended to the current stage's
                                        ' CustomSlopeSurface list and addressed as its last entry.
                                        ' It is generated from the collected arrays and the
                                        ' section's ProjectInfo Left and Right values.
                                        MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).S(nStage).CustomSlopeSurface.Add(New ModBorings.SurfaceLine())
                                        surfIndex = MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).S(nStage).CustomSlopeSurface.Count - 1
                                        MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).S(nStage).CustomSlopeSurface(surfIndex).GenerateFromXYvalues(MOD_DrawDeepEX2D.DrawDeepEX2D.ClickedX, MOD_DrawDeepEX2D.DrawDeepEX2D.ClickedY, False, MOD_3D_Project.Project3D.DesignSections(nParent).ProjectInfo.Left, MOD_3D_Project.Project3D.DesignSections(nParent).ProjectInfo.Right)
                                        MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).S(nStage).CustomSlopeSurface(surfIndex).GeneralType = 2
                                        MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).S(nStage).CustomSlopeSurface(surfIndex).MyName = "User specified failure surface"
                                        surfaceForm = New FRM_EditSurfaceLine(MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).S(nStage).CustomSlopeSurface(surfIndex), MOD_3D_Project.Project3D.DesignSections(nParent), nParent, wallIndex, True)
                                        ' As with the slope center, a stage without its own
                                        ' assumption entry uses SlopeSR(0). The user is asked only
                                        ' while UseUserSurface is still off, and answering No
                                        ' leaves it off.
                                        assumIndex2 = MOD_SlopeStabilityStage.SlopeStabilityStageAssumptions.GetObjectIndexFromStageNumber(MOD_3D_Project.Project3D.DesignSections(nParent).SlopeStageAssumptions, nStage)
                                        If assumIndex2 < 0 Then
                                            If Not MOD_3D_Project.Project3D.DesignSections(nParent).SlopeSR(0).UseUserSurface Then
                                                sInput = "Would you like to use the user specified slope failure surfaces in the slope stability analysis"
                                                sTitle = "Option: Use user specified surfaces?"
                                                If MsgBox(sInput, MsgBoxStyle.YesNo, sTitle) = MsgBoxResult.Yes Then
                                                    MOD_3D_Project.Project3D.DesignSections(nParent).SlopeSR(0).UseUserSurface = True
                                                End If
                                            End If
                                        Else
                                            If Not MOD_3D_Project.Project3D.DesignSections(nParent).SlopeStageAssumptions(assumIndex2).SlopeSR.UseUserSurface Then
                                                sInput = "Would you like to use the user specified slope failure surfaces in the slope stability analysis"
                                                sTitle = "Option: Use user specified surfaces?"
                                                If MsgBox(sInput, MsgBoxStyle.YesNo, sTitle) = MsgBoxResult.Yes Then
                                                    MOD_3D_Project.Project3D.DesignSections(nParent).SlopeStageAssumptions(assumIndex2).SlopeSR.UseUserSurface = True
                                                End If
                                            End If
                                        End If
                                        MOD_3D_Project.Project3D.ExamineAllLinksSlope(nParent)
                                    End If
                                    ' The counter is cleared and all commands reset, so drawing
                                    ' another custom slope means starting the command again.
                                    ClickIs = 0
                                    DeepCommandManager.ResetAllCommand()
                                End If
                            ElseIf DeepCommandManager.IsActive("PushAutoSlopeSearchStart") Then
                                ' The auto-search start surface collects points in the same way.
                                ' When finished, it replaces the stage's SlopeAutoSearchStart with
                                ' one new surface named with the stage number, rather than
                                ' appending to a list.
                                sInput = MTXT_Command.Text
                                isValid = ModMain.TEXT_ToCoordinates(sInput, xVal, yVal, zVal, " ", False, True)
                                If isValid Then
                                    If ClickIs = 0 Then
                                        MOD_DrawDeepEX2D.DrawDeepEX2D.ClickedXY = True
                                    End If
                                    ReDim Preserve MOD_DrawDeepEX2D.DrawDeepEX2D.ClickedX(ClickIs)
                                    ReDim Preserve MOD_DrawDeepEX2D.DrawDeepEX2D.ClickedY(ClickIs)
                                    MOD_DrawDeepEX2D.DrawDeepEX2D.ClickedX(ClickIs) = xVal
                                    MOD_DrawDeepEX2D.DrawDeepEX2D.ClickedY(ClickIs) = yVal
                                    ClickIs += 1
                                Else
                                    nLen = 1
                                    If nLen = 1 Then
                                        ClickIs = 0
                                        nIndex = MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).S.Count - 1
                                        MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).S(nStage).SlopeAutoSearchStart = New ModBorings.SurfaceLine("Starting surface for auto slope search, stage " & nStage)
                                        MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).S(nStage).SlopeAutoSearchStart.GenerateFromXYvalues(MOD_DrawDeepEX2D.DrawDeepEX2D.ClickedX, MOD_DrawDeepEX2D.DrawDeepEX2D.ClickedY, False, MOD_3D_Project.Project3D.DesignSections(nParent).ProjectInfo.Left, MOD_3D_Project.Project3D.DesignSections(nParent).ProjectInfo.Right)
                                        MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).S(nStage).SlopeAutoSearchStart.GeneralType = 2
                                        startForm = New FRM_EditSurfaceLine(MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).S(nStage).SlopeAutoSearchStart, MOD_3D_Project.Project3D.DesignSections(nParent), nParent, wallIndex, True)
                                        ' The prompt appears only while the stage's
                                        ' UseSlopeAutoSearchStartSurface flag is off; a Yes turns
                                        ' it on.
                                        If Not MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).S(nStage).UseSlopeAutoSearchStartSurface Then
                                            sInput = "Would you like to use the user specified starting slope failure surface in the automatic search slope stability analysis"
                                            sTitle = "Option: Use user specified surfaces?"
                                            If MsgBox(sInput, MsgBoxStyle.YesNo, sTitle) = MsgBoxResult.Yes Then
                                                MOD_3D_Project.Project3D.DesignSections(nParent).Staging(0).S(nStage).UseSlopeAutoSearchStartSurface = True
                                            End If
                                        End If
                                        MOD_3D_Project.Project3D.ExamineAllLinksSlope(nParent)
                                    End If
                                    ClickIs = 0
                                    DeepCommandManager.ResetAllCommand()
                                    ' Finishing this surface requests a general tree refresh with
                                    ' UpdateTreeAll cleared and UpdateTreeItem set to 0.
                                    ModMain.UpdateTreeAll = False
                                    ModMain.UpdateTreeItem = 0
                                    ModMain.UpdateGenTreeNow = True
                                End If
                            Else
                                ' The stone column, stone column group and wall-at-X tests sit in
                                ' the Else of the slope-drawing If. They are checked only when
                                ' neither slope-drawing command is active.
                                If DeepCommandManager.IsActive("PushDrawStoneColumn") Then
                                    sInput = MTXT_Command.Text
                                    isValid = ModMain.TEXT_ToCoordinates(sInput, xVal, yVal, zVal, " ", False, True)
                                    If isValid Then
                                        Xcur = xVal
                                        Zcur = yVal
                                        ClickIs += 1
                                        PointSelectX(1) = Xcur
                                        PointSelectY(1) = Zcur
                                        ' A stone column needs two parsed entries; once the second
                                        ' arrives, ClickIs resets and the column is added, linked
                                        ' and drawn.
                                        If ClickIs >= 2 Then
                                            ClickIs = 0
                                            MOD_DeepCommandCenter.DeepCommandCenter.AddNewStoneColumn(MOD_3D_Project.Project3D.DesignSections(nParent), PointSelectX(1), PointSelectY(1), Zcur, nStage, True)
                                            MOD_DesignSections.ExamineAllLinks(nParent, MOD_3D_Project.Project3D.DesignSections)
                                            DrawRoutines123()
                                        End If
                                        Exit Do
                                    End If
                                End If
                                ' Stone column group keeps the first entry as its start point. The
                                ' second entry supplies Xcur and Zcur and triggers the spacing
                                ' prompt.
                                If DeepCommandManager.IsActive("PushDrawStoneColumnGroup") Then
                                    sInput = MTXT_Command.Text
                                    isValid = ModMain.TEXT_ToCoordinates(sInput, xVal, yVal, zVal, " ", False, True)
                                    If isValid Then
                                        Xcur = xVal
                                        Zcur = yVal
                                        ClickIs += 1
                                        If ClickIs = 1 Then
                                            PointSelectX(1) = Xcur
                                            PointSelectY(1) = Zcur
                                        End If
                                        If ClickIs >= 2 Then
                                            ClickIs = 0
                                            ' Default spacing is 7, or 2 when the project's
                                            ' UnitSystem is above 1. The value is offered in a
                                            ' dialog labelled with the section's length unit.
                                            spacing = 7
                                            ' Commands are reset before the modal dialog opens, so
                                            ' the group command is already finished whatever the
                                            ' user enters.
                                            DeepCommandManager.ResetAllCommand()
                                            If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem > 1 Then
                                                spacing = 2
                                            End If
                                            inputForm = New FRM_GenericInput(ModMain.MyProgName & ":  Define horizontal spacing", "spacing (" & MOD_3D_Project.Project3D.DesignSections(nParent).ProjectInfo.UnitL & ")", CStr(spacing))
                                            inputForm.ShowDialog()
                                            ' The entry replaces the default only when CBool of
                                            ' the dialog value is True. Typing 5 gives a spacing
                                            ' of 5, while 0 converts to False and keeps the
                                            ' default.
                                            If CBool(inputForm.getValue()) Then
                                                spacing = CDbl(inputForm.getValue())
                                            End If
                                            inputForm.Dispose()
                                            ' The group is laid out from the first point with the
                                            ' chosen spacing. The second entry's X is passed as
                                            ' the last argument and its elevation Zcur alongside
                                            ' the first point.
                                            MOD_DeepCommandCenter.DeepCommandCenter.AddNewStoneColumnGroup(MOD_3D_Project.Project3D.DesignSections(nParent), PointSelectX(1), PointSelectY(1), Zcur, nStage, True, spacing, Xcur)
                                            MOD_DesignSections.ExamineAllLinks(nParent, MOD_3D_Project.Project3D.DesignSections)
                                            DrawRoutines123()
                                        End If
                                        Exit Do
                                    End If
                                End If
                                ' Wall-at-X reads the whole command text as a single number rather
                                ' than as coordinates. If CDbl cannot convert the text, the empty
                                ' Catch absorbs the exception and nothing is inserted. Answering
                                ' No leaves the command active.
                                If DeepCommandManager.IsActive("PushDrawWallAtX") Then
                                    Try
                                        wallX = CDbl(MTXT_Command.Text)
                                        sText = "This action will insert a new wall at x = " & CStr(wallX) & ". Do you want to proceed?"
                                        If MsgBox(sText, MsgBoxStyle.YesNo, ModMain.MyProgName & ": Warning") = MsgBoxResult.Yes Then
                                            DeepCommandManager.ResetAllCommand()
                                            ' The wall is inserted into the parent section for the
                                            ' selected stage after the commands are reset, and the
                                            ' section's links are re-examined before the redraw.
                                            MOD_3D_Project.Project3D.DesignSections(nParent).InsertWallAtX(wallX, nStage, MOD_3D_Project.Project3D)
                                            MOD_DesignSections.ExamineAllLinks(nParent, MOD_3D_Project.Project3D.DesignSections)
                                            DrawRoutines123()
                                            Exit Do
                                        End If
                                    Catch exc As Exception
                                    End Try
                                End If
                            End If
                        Loop While False
                    End If
                    ' Runs after every commit whether or not a command used the text. Each entry
                    ' is therefore consumed once, and unparseable text is cleared as well.
                    MTXT_Command.Text = ""
                    DrawRoutines123()
                ElseIf keyCode = 8 Then
                    Try
                        sText = MTXT_Command.Text
                        nLen = sText.Length - 1
                        If nLen > 0 Then
                            sText = sText.Substring(0, nLen)
                        ElseIf nLen = 0 Then
                            sText = ""
                        End If
                    Catch exc As Exception
                    End Try
                Else
                    ' Any other key only records its character in sText. ex.Handled is left unset,
                    ' so the control's normal handling of the character still applies.
                    sText = CStr(ex.KeyChar)
                End If
            End If
            ' Runs for every key that was not skipped, after the text and command state above have
            ' been updated.
            UpdateCurrentCommand()
        End If
    End Sub

End Class
End Namespace
