' Searches for the critical sliding surface of one construction stage by moving the nodes of a
' custom surface line one at a time and re-running the slope stability case after each move,
' keeping the lowest factor of safety found. The single-surface search works on the instance
' itself, copies each new best into the SF argument, and on convergence writes the result into the
' design section stage through CopySlidingSurfaceResultsToDS. The multiple-search methods prepare
' several surface sets, search them, pick the set with the lowest existing FS and finish with
' SetSlopeStabilityResultsForDS, which must run after the best surface has been copied into SF.
Imports System.Math
Imports DEEPEX2014.ModMain
Imports Clipper2Lib
Imports GeometryLibNet
Imports Networker
Imports DeepEx2





Namespace DEEPEX2014
Partial Module MOD_SlopeStabl


    Partial Public Class SlidingSurface
        'Name => FSrot
        'Description => Returns or sets the Factor of Safety for this Sliding Surface
        'DataType => Double
        'Access => ReadWrite
        'Name => FSrotExists
        'Returns or sets a boolean value that indicates if FSrot exists for this Sliding Surface
        'DataType => Boolean
        'Access => ReadWrite
        Public SupportElemShearProfiles As New List(Of SupportElementShearProfile)

        ''' <summary>
        ''' Coordinate search on CustomSL2: iteration 0 evaluates the line as given, and each later
        ''' iteration moves one node by its current step, keeping the move only if the FS drops.
        ''' Nodes are visited left to right when DR_Side is -1 and right to left when it is 1; any
        ''' other DR_Side leaves NodeIndex at 0 and StepDir at 1. An FSrot already present on entry
        ''' becomes the starting best and is put back at the end if the search does no better.
        ''' </summary>
        Public Sub AnalyzeSlopeStabilityAutoSpecificFollowSurface(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef SL As SlopeSearch, ByRef Windex As Integer, ByRef SLP(,) As SlopePoint, ByRef SF As SlidingSurface, ByRef TXT_Up As TextBox, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MyFRM As FormMainNew, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef CustomSL1 As ModBorings.SurfaceLine, ByRef CustomSL2 As ModBorings.SurfaceLine, Optional ByVal IndxForView As Integer = -1)
            Dim AuxFlag As Boolean
            Dim SlopeR As Double
            Dim Converged As Boolean
            Dim NodeIndex As Integer
            Dim DeltaX, DeltaY As Double
            Dim OldPoint As Dpoint
            Dim MaxIter As Integer = SL.AUTO_MaxIter
            Dim Iter As Integer = 0
            Dim PT1 As Dpoint
            Dim PT2 As Dpoint
            Dim ExtraPt As Dpoint
            PT1.X = SL.BL_PT1.X
            PT1.Y = SL.BL_PT1.Y
            PT2.X = SL.BL_PT2.X
            PT2.Y = SL.BL_PT2.Y
            ' Orders the base-line points so PT1 is the left one; these ordered points are what
            ' the soil nail mobilization calls receive.
            If SL.BL_PT2.X < SL.BL_PT1.X Then
                PT2.X = SL.BL_PT1.X
                PT2.Y = SL.BL_PT1.Y
                PT1.X = SL.BL_PT2.X
                PT1.Y = SL.BL_PT2.Y
            End If
            Dim PtA As Dpoint
            Dim PtB As Dpoint
            Dim CheckBaseSlices As Boolean = True
            Dim Msg As String
            Dim TempSL As New ModBorings.SurfaceLine
            Dim LineCount As Integer = 0
            Dim MaxLines As Integer = 10
            Dim BestFS As Double = 1000000.0
            Dim LastFS As Double = 1000000.0
            Dim CurFS As Double
            Dim InitialFS As Double = 1000
            Dim InitialSurface As New SlidingSurface
            Dim HasInitial As Boolean = False
            ' With an existing FS of, say, 1.35, BestFS, LastFS and InitialFS all start at 1.35,
            ' so a trial must beat 1.35 to count; otherwise they start at large sentinel values
            ' and any computed FS counts.
            If FSrotExists Then
                BestFS = FSrot
                LastFS = BestFS
                InitialFS = BestFS
                HasInitial = True
                CopyTo(InitialSurface)
                CopySlicesTo(InitialSurface)
            End If
            Dim ExtSL As New ModBorings.SurfaceLine
            ' ForceTolerance is read as a percent and floored at 0.001: 5 gives 0.05, while 0.05
            ' would give 0.0005 and is raised to 0.001.
            Dim ForceTol As Double = SL.ForceTolerance / 100
            ForceTol = Max(ForceTol, 0.001)
            Dim Aact As Double = SL.A_act
            Dim Apas As Double = SL.A_pas
            Dim AnFlag As Boolean
            Dim SlopePt As SlopePoint
            Dim DirX(8) As Integer
            Dim DirY(8) As Integer
            ' DirX and DirY have indices 0 to 8 and are passed together with MoveCount to the move
            ' routine; a MoveCount of 8 is what the loop below treats as the last try for a node.
            AUTO_SetDirectionVectors(DirX, DirY)
            Dim LastNode As Integer = CustomSL2.PT.GetUpperBound(0)
            Dim DeltaXs(LastNode) As Double
            Dim DeltaYs(LastNode) As Double
            AUTO_PassInitialDeltas(DeltaXs, DeltaYs, SL)
            ' The end nodes get no vertical step, and the loop also forces DeltaY to 0 there, so
            ' the ends of the line only move horizontally.
            DeltaYs(0) = 0
            DeltaYs(LastNode) = 0
            Dim LastNodeSL1, StartIndex As Integer
            Dim StepDir As Integer = 1
            Dim MoveCount As Integer = 0
            Dim MoveFailed As Boolean
            Dim FSTol As Double = 0.001
            LastNodeSL1 = CustomSL1.PT.GetUpperBound(0)
            Dim FSChange As Double
            Dim DeltaTol As Double = 0.1
            Dim Restart As Boolean
            Dim RefreshMs As Integer
            Dim StartTime As DateTime
            Dim RestartCount As Integer
            Dim Result, Result2 As Integer

            ' Starting one position outside the node range means the first increment lands on node
            ' 0 for side -1 or on the last CustomSL1 node for side 1.
            Select Case DR_Side
                Case -1
                    NodeIndex = -1
                    StepDir = 1
                Case 1
                    NodeIndex = LastNodeSL1 + 1
                    StepDir = -1
            End Select
            StartIndex = NodeIndex
            MoveCount = 6
            ' At least 1500 iterations are allowed whatever AUTO_MaxIter says: 200 gives 1500,
            ' while 3000 stays 3000.
            MaxIter = Max(1500, SL.AUTO_MaxIter)
            RefreshMs = 400
            StartTime = Now
            RestartCount = 0

            ' Each iteration sits in its own Try, so an exception abandons only that trial and the
            ' loop goes on with the next iteration.
            For Iter = 0 To MaxIter
                Try
                    Converged = False
                    ' Iteration 0 skips this block and analyses CustomSL2 unchanged, giving the
                    ' reference FS.
                    If Iter > 0 Then
NextNode:
                        ' NextNode is re-entered after a failed move, so the index keeps advancing
                        ' until a movable node is found; the clamp holds it at the last node of
                        ' the sweep instead of running past the arrays.
                        NodeIndex = NodeIndex + StepDir
                        Select Case DR_Side
                            Case -1
                                NodeIndex = Min(NodeIndex, LastNodeSL1)
                            Case 1
                                NodeIndex = Max(NodeIndex, 0)
                        End Select
                        ' The stored per-node deltas pass through AUTO_ReturnNormalDelta and are
                        ' used only as magnitudes.
                        DeltaX = Abs(AUTO_ReturnNormalDelta(DeltaXs(NodeIndex)))
                        DeltaY = Abs(AUTO_ReturnNormalDelta(DeltaYs(NodeIndex)))
                        If NodeIndex = 0 Or NodeIndex = LastNode Then DeltaY = 0
                        ' OldPoint is what a rejected move is rolled back to.
                        OldPoint = CustomSL2.PT(NodeIndex)
MovePoint:
                        MoveFailed = False
                        AUTO_MovePointsFollowSurface(CustomSL2, DS, MyN, NodeIndex, DeltaX, DeltaY, SL, DirX, DirY, MoveCount, MoveFailed, Xground, Zground, OldPoint, False, 0, False, 0)
                        If MoveFailed Then
                            ' A failed move is retried at the same node while MoveCount is below
                            ' 8, so this retry ends only once MoveCount reaches 8; after that the
                            ' node is skipped, and at the final node of the sweep the loop goes
                            ' straight to the next iteration.
                            If MoveCount < 8 Then GoTo MovePoint
                            Select Case DR_Side
                                Case -1
                                    If NodeIndex = LastNodeSL1 Then Continue For
                                Case 1
                                    If NodeIndex = 0 Then Continue For
                            End Select
                            GoTo NextNode
                        End If
                    End If

                    AnFlag = False
                    ' Runs the full analysis on the trial line CustomSL2; the code reads the
                    ' outcome afterwards from FSrot, FSrotExists and Slices of this instance.
                    Result = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, SlopePt, SlopeR, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, PtA, PtB, Aact, Apas, CustomSL2, UseSlopeCodeB, y3Dmin, y3Dmax, 1, AnFlag, ExtraPt, AuxFlag, True, MyScratch, OptRecordScratch, P3.WallSections, P3)
                    ' A trial whose base slices fail the force-tolerance check, or whose analysis
                    ' returns a negative code, is treated as having no FS.
                    If FSrotExists Then If Not BaseSliceChecksAreProper(Slices, ForceTol, DS.ProjectInfo, CheckBaseSlices) Then FSrotExists = False
                    If Result < 0 Then
                        FSrotExists = False
                    End If

                    ' Declared inside the loop without an initialiser, so in VB it keeps its value
                    ' from the previous iteration rather than resetting to False.
                    Dim Improved As Boolean
                    If FSrotExists Then
                        CurFS = FSrot
                        DS.Staging(0).S(MyN).SlopeStabIsCalculated = True
                        CallSoilNailMobilization(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, SlopePt, SlopeR, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, PT1, PT2, Aact, Apas, TempSL, UseSlopeCodeB, y3Dmin, y3Dmax, AnFlag, ExtraPt, AuxFlag, MyScratch, OptRecordScratch, P3)
                        ' Rounding both values to 8 decimals keeps tiny numerical noise from
                        ' counting as an improvement; only a strictly lower FS is accepted and
                        ' becomes the new LastFS.
                        If Round(CurFS, 8) < Round(LastFS, 8) Then
                            FSChange = Abs(CurFS - LastFS)
                            Msg = "Stage " & MyN & ": Slope Stability => " & Round(CurFS, 4) & vbCrLf
                            ModMain.Calc_Message = Msg
                            LastFS = CurFS
                            Try
                                ' The text box is cleared once the count passes MaxLines, so it
                                ' holds about eleven progress lines at most before starting over.
                                LineCount += 1
                                If LineCount > MaxLines Then
                                    If TXT_Up IsNot Nothing Then TXT_Up.Text = ""
                                    LineCount = 0
                                End If
                                MOD_DeepCalculator.Update_TXTbox(TXT_Up, Msg)
                                If MyFRM IsNot Nothing Then
                                    ' With IndxForView negative, the form's temporary surface is
                                    ' set and the form is refreshed once the time since StartTime
                                    ' exceeds RefreshMs; with an index, only that view slot is
                                    ' updated and no refresh is forced. Display errors are
                                    ' swallowed so they never stop the search.
                                    If IndxForView < 0 Then
                                        MyFRM.SetTemporarySurfaceForAutoIteration(Me)
                                        If Mod_Math.TimeFromStartExceedsLimit(StartTime, RefreshMs) Then MyFRM.Refresh()
                                    Else
                                        MyFRM.SetTemporarySurfaceForAutoIteration(Me, IndxForView)
                                    End If
                                End If
                            Catch ex As Exception
                            End Try
                            Improved = True
                            ' SF holds the best surface seen, with slices, soil nail forces and
                            ' side; LastFS follows the latest accepted trial and BestFS the
                            ' lowest.
                            If CurFS <= BestFS Then
                                BestFS = CurFS
                                CopyTo(SF)
                                CopySlicesTo(SF)
                                CopySoilNailForceToSoilNails(MyN, Me, DS)
                                SF.DR_Side = DR_Side
                            End If
                            ' The reference evaluation never counts toward convergence.
                            If Iter = 0 Then Continue For

                            ' Convergence needs both an FS drop under 0.001 and the step sizes
                            ' passing AUTO_DXiCheckTolerance against 0.1; a drop from 1.4210 to
                            ' 1.4205 qualifies on FS alone, but the search goes on while the steps
                            ' remain large.
                            If FSChange < FSTol Then
                                If AUTO_DXiCheckTolerance(DeltaXs, DeltaYs, DeltaTol) Then
                                    ' On convergence the accepted FS is set on both this instance
                                    ' and SF before the results are written to the design section
                                    ' stage.
                                    Converged = True
                                    FSrotExists = True
                                    SF.FSrotExists = True
                                    SF.FSrot = CurFS
                                    FSrot = CurFS
                                    CopySlidingSurfaceResultsToDS(SF, MyN, DS)
                                    If IndxForView < 0 Then If MyFRM IsNot Nothing Then MyFRM.Refresh()
                                    Exit For
                                End If
                                If Not Improved Then
                                    DeltaXs(NodeIndex) *= 0.75
                                    DeltaYs(NodeIndex) *= 0.75
                                End If
                            End If
                            If Improved Then
                                ' An accepted move enlarges that node's step by the distance
                                ' actually moved, as long as the step is still above DeltaTol; a
                                ' step of 0.5 with the node moved 0.3 in X becomes 0.8.
                                If DeltaXs(NodeIndex) > DeltaTol Then DeltaXs(NodeIndex) += Abs(CustomSL2.PT(NodeIndex).X - OldPoint.X)
                                If DeltaYs(NodeIndex) > DeltaTol Then DeltaYs(NodeIndex) += Abs(CustomSL2.PT(NodeIndex).Y - OldPoint.Y)
                            End If
                            MoveCount = 0
                            ' After the last node of the sweep the index is wrapped, so the next
                            ' increment starts a new pass from the first node.
                            Select Case DR_Side
                                Case -1
                                    If NodeIndex = LastNode Then NodeIndex = -1
                                Case 1
                                    If NodeIndex = 0 Then NodeIndex = LastNode + 1
                            End Select
                            Continue For
                        End If
                        ' A trial with an FS but no improvement is undone by putting the old point
                        ' back; once MoveCount has reached 8, the node's steps are halved, for
                        ' example from 0.8 to 0.4, so later passes probe closer.
                        If Iter = 0 Then Continue For
                        CustomSL2.PT(NodeIndex) = OldPoint
                        If MoveCount = 8 Then
                            DeltaXs(NodeIndex) *= 0.5
                            DeltaYs(NodeIndex) *= 0.5
                        End If
                    Else
                        ' A trial with no valid FS is not rolled back here; control goes straight
                        ' to the MoveCount check below.
                        If Iter = 0 Then Continue For
                    End If

                    ' MoveCount 8 ends the work on this node: at the last node of the sweep a
                    ' restart begins from StartIndex, and elsewhere the next iteration moves on to
                    ' the next node. Below 8, the same node is tried again.
                    If MoveCount = 8 Then
                        RestartCount += 1
                        Restart = False
                        Select Case DR_Side
                            Case -1
                                If NodeIndex = LastNodeSL1 Then
                                    NodeIndex = StartIndex
                                    Restart = True
                                End If
                            Case 1
                                If NodeIndex = 0 Then
                                    NodeIndex = StartIndex
                                    Restart = True
                                End If
                        End Select
                        If Restart Then
                            ' At a restart the line is extrapolated into ExtSL and analysed; if
                            ' that beats LastFS, BestFS and LastFS both take its FS, so the
                            ' best-check that follows always passes. ExtSL then becomes SF's
                            ' surface and is carried into CustomSL2.
                            If AUTO_ExtrapolateSurface(CustomSL1, CustomSL2, ExtSL, Xground, Zground) Then
                                Result2 = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, SlopePt, SlopeR, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, PtA, PtB, Aact, Apas, ExtSL, UseSlopeCodeB, y3Dmin, y3Dmax, 1, AnFlag, ExtraPt, AuxFlag, True, MyScratch, OptRecordScratch, P3.WallSections, P3)
                                If Result2 < 0 Then
                                    FSrotExists = False
                                End If
                                If FSrotExists Then
                                    If FSrot < LastFS Then
                                        CurFS = FSrot
                                        LastFS = FSrot
                                        BestFS = LastFS
                                        CallSoilNailMobilization(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, SlopePt, SlopeR, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, PT1, PT2, Aact, Apas, TempSL, UseSlopeCodeB, y3Dmin, y3Dmax, AnFlag, ExtraPt, AuxFlag, MyScratch, OptRecordScratch, P3)
                                        If CurFS <= BestFS Then
                                            BestFS = CurFS
                                            Copy(Me, SF)
                                            CopySlices(Me, SF)
                                            CopySoilNailForceToSoilNails(MyN, Me, DS)
                                            SF.DR_Side = DR_Side
                                        End If
                                        ExtSL.Copy(ExtSL, CustomSL2)
                                    End If
                                End If
                            End If
                            ' Each restart ends by passing CustomSL2 into CustomSL1, reading Copy
                            ' source-first as in Copy(Me, SF), so the next pass starts from the
                            ' current line.
                            CustomSL2.Copy(CustomSL2, CustomSL1)
                        End If
                        MoveCount = 0
                    Else
                        GoTo MovePoint
                    End If
                Catch ex As Exception
                End Try
            Next

            ' If the search ends worse than the initial surface, or with no FS and no improvement
            ' found, the initial surface and FS are put back.
            If HasInitial Then
                ' Here FSrotExists reflects only the last trial, not the best one; if it holds, SF
                ' is put back only when its best FS is worse than InitialFS.
                If FSrotExists Then
                    If SF.FSrot > InitialFS Then
                        SF.FSrot = InitialFS
                        InitialSurface.CopyTo(SF)
                        InitialSurface.CopySlicesTo(SF)
                    End If
                Else
                    ' Without an FS on the last trial, SF keeps the search best only if BestFS
                    ' beat InitialFS; either way the instance then takes SF's surface and slices
                    ' and reports the lower of the two values as an existing FS.
                    If BestFS >= InitialFS Then
                        InitialSurface.CopyTo(SF)
                        InitialSurface.CopySlicesTo(SF)
                    End If
                    SF.CopyTo(Me)
                    SF.CopySlicesTo(Me)
                    FSrot = Min(BestFS, InitialFS)
                    FSrotExists = True
                End If
            End If
        End Sub

        ''' <summary>
        ''' Copies this surface, its slices and its soil nail forces out to SF and the stage, then
        ''' places the stage's SLPcrit point over the slide; Slices must hold at least one slice.
        ''' The point sits a quarter of the slice span in from one end: for slices from X 0 to 40 it
        ''' is X 30 when DR_Side is -1 and X 10 when it is 1. Y is the higher end top elevation plus
        ''' 10, or plus 3 when UnitSystem is above 1.
        ''' </summary>
        Public Sub CopySlidingSurfaceResultsToDS(ByRef SF As SlidingSurface, ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection)
            CopyTo(SF)
            CopySlicesTo(SF)
            Dim Offset As Double
            CopySoilNailForceToSoilNails(MyN, Me, DS)
            DS.Staging(0).S(MyN).SlopeStabIsCalculated = FSrotExists
            Offset = 10
            If DS.ProjectInfo.UnitSystem > 1 Then Offset = 3
            Select Case DR_Side
                Case -1
                    DS.Staging(0).S(MyN).SLPcrit.X = Slices(Slices.GetUpperBound(0)).Xs2 - 0.25 * (Slices(Slices.GetUpperBound(0)).Xs2 - Slices(0).Xs1)
                    DS.Staging(0).S(MyN).SLPcrit.Y = Max(Slices(Slices.GetUpperBound(0)).ZT2, Slices(0).ZT1) + Offset
                Case 1
                    DS.Staging(0).S(MyN).SLPcrit.X = Slices(0).Xs1 + 0.25 * (Slices(Slices.GetUpperBound(0)).Xs2 - Slices(0).Xs1)
                    DS.Staging(0).S(MyN).SLPcrit.Y = Max(Slices(Slices.GetUpperBound(0)).ZT2, Slices(0).ZT1) + Offset
            End Select
        End Sub

        ''' <summary>
        ''' Searches four prepared surface sets one after another, each with its own SF and custom
        ''' lines, and uses the surface-following variant when ShouldUseSurfaceFollowingMethod
        ''' returns true for the ground profile with the value 75. The set with the lowest existing
        ''' FS is copied into SF and the stage; when none qualifies, nothing is copied before
        ''' SetSlopeStabilityResultsForDS runs.
        ''' </summary>
        Public Sub AnalyzeSlopeStabilityAutomaticIterationMultipleSearch(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef SL As SlopeSearch, ByRef Windex As Integer, ByRef SLP(,) As SlopePoint, ByRef SF As SlidingSurface, ByRef TXT_Up As TextBox, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MyFRM As FormMainNew, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            TypeDescribe = "Automatic-MonteCarlo search"
            Dim NumSets As Integer = 4
            Dim Sets As New List(Of AutoSlopeSlidingSurfaceSet)
            AutoSearchSetInitial(Sets, NumSets, MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, SLP, SF, TXT_Up, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, MyScratch, OptRecordScratch, P3, MyFRM, False)
            Dim UseFollowSurface As Boolean = False
            UseFollowSurface = ShouldUseSurfaceFollowingMethod(Xground, Zground, SL, 75)
            Dim BestIndex As Integer
            Dim BestFS As Double
            If Not UseFollowSurface Then
                For k As Integer = 0 To Sets.Count - 1
                    Sets(k).MySur.AnalyzeSlopeStabilityAutoSpecific(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, SLP, Sets(k).SF, TXT_Up, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, MyFRM, MyScratch, OptRecordScratch, P3, Sets(k).CustomSL1, Sets(k).CustomSL2, -1)
                Next
            Else
                For m As Integer = 0 To Sets.Count - 1
                    Sets(m).MySur.AnalyzeSlopeStabilityAutoSpecificFollowSurface(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, SLP, Sets(m).SF, TXT_Up, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, MyFRM, MyScratch, OptRecordScratch, P3, Sets(m).CustomSL1, Sets(m).CustomSL2, -1)
                Next
            End If
            ' BestFS starting at 100 means a set whose FS is 100 or more is never chosen.
            BestIndex = -1
            BestFS = 100
            For o As Integer = 0 To Sets.Count - 1
                If Sets(o).SF.FSrotExists Then
                    If Sets(o).SF.FSrot < BestFS Then
                        BestIndex = o
                        BestFS = Sets(o).SF.FSrot
                    End If
                End If
            Next
            If Not BestIndex < 0 Then
                Sets(BestIndex).SF.CopySlidingSurfaceResultsToDS(SF, MyN, DS)
            End If
            SetSlopeStabilityResultsForDS(DS, MyN, SL, SF)
        End Sub

        ''' <summary>
        ''' Builds the sets into the shared MyGlobalSlideSets and gives each set its own prepared
        ''' design section and sliding mass. It then waits on a list of tasks before choosing the
        ''' lowest FS the same way the sequential version does.
        ''' </summary>
        Public Sub AnalyzeSlopeStabilityAutomaticIterationMultipleSearchWithTreading(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef SL As SlopeSearch, ByRef Windex As Integer, ByRef SLP(,) As SlopePoint, ByRef SF As SlidingSurface, ByRef TXT_Up As TextBox, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MyFRM As FormMainNew, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim UseFollowSurface As Boolean
            TypeDescribe = "Automatic-MonteCarlo search"
            Dim NumSets As Integer = 4
            MyGlobalSlideSets = New List(Of AutoSlopeSlidingSurfaceSet)
            AutoSearchSetInitial(MyGlobalSlideSets, NumSets, MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, SLP, SF, TXT_Up, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, MyScratch, OptRecordScratch, P3, MyFRM, True)
            Dim Tasks As List(Of Task)
            Dim BestIndex As Integer
            Dim BestFS As Double
            For Each SlideSet As AutoSlopeSlidingSurfaceSet In MyGlobalSlideSets
                ' Each set gets its soil nail elements and sliding mass set up on its own DS, and
                ' receives the same profile entries held in this instance's
                ' SupportElemShearProfiles.
                SoilNails_SetElementsAll(SlideSet.DS)
                SlideSet.MySur.InitializeDesignSectionAndSlidingMass(MyN, SlideSet.DS, SlideSet.MySoils, SlideSet.MyB, SlideSet.tempUserCode, UseCustomLineMode, UseSlopeCodeB, SlideSet.SL, P3, MyScratch, False)
                For Each Profile As SupportElementShearProfile In SupportElemShearProfiles
                    SlideSet.MySur.SupportElemShearProfiles.Add(Profile)
                Next
            Next
            Tasks = New List(Of Task)
            UseFollowSurface = ShouldUseSurfaceFollowingMethod(Xground, Zground, SL, 75)
            For q As Integer = 0 To MyGlobalSlideSets.Count - 1
                Dim SetIndex As Integer = q
                Tasks.Add(Task.Run(Sub()
                                   End Sub))
            Next
            ' WaitAll blocks the calling thread until every task in the list has returned,
            ' including the one running CheckForThreadCalcsToFinish, so the selection below reads
            ' the sets only afterwards.
            Tasks.Add(Task.Run(Sub() CheckForThreadCalcsToFinish()))
            Task.WaitAll(Tasks.ToArray())
            BestIndex = -1
            BestFS = 100
            For t As Integer = 0 To MyGlobalSlideSets.Count - 1
                If MyGlobalSlideSets(t).SF.FSrotExists Then
                    If MyGlobalSlideSets(t).SF.FSrot < BestFS Then
                        BestIndex = t
                        BestFS = MyGlobalSlideSets(t).SF.FSrot
                    End If
                End If
            Next
            If Not BestIndex < 0 Then
                MyGlobalSlideSets(BestIndex).SF.CopySlidingSurfaceResultsToDS(SF, MyN, DS)
            End If
            SetSlopeStabilityResultsForDS(DS, MyN, SL, SF)
        End Sub

        ''' <summary>
        ''' Publishes SF to the stage only when SF has an FS and the stage was flagged as
        ''' calculated; a missing FS clears the flag, while an FS on an unflagged stage leaves the
        ''' stage untouched.
        ''' </summary>
        Public Sub SetSlopeStabilityResultsForDS(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, ByRef SL As SlopeSearch, ByRef SF As SlidingSurface)
            If SF.FSrotExists Then
                If DS.Staging(0).S(MyN).SlopeStabIsCalculated Then
                    DS.Staging(0).S(MyN).SLPcrit.FSrot = SF.FSrot
                    DS.Staging(0).S(MyN).SLPcrit.FSrotExists = True
                    DS.Staging(0).S(MyN).SLPcrit.X = SL.Xc
                    DS.Staging(0).S(MyN).SLPcrit.Y = SL.Yc
                    ' MemberwiseClone is a shallow copy, so the stored SlopeSur shares its
                    ' reference-type fields, such as the Slices array, with SF.
                    DS.Staging(0).S(MyN).SlopeSur = CType(SF.MemberwiseClone(), SlidingSurface)
                    If SF.Slices IsNot Nothing Then
                        ' With at least two slices, the label point moves from the search centre
                        ' Xc, Yc to the middle of the slice span, halfway between the higher stage
                        ' surface elevation and the project top. A span from 10 to 50 gives X 30,
                        ' and surface elevations of 12 and 8 with Top 20 give Y 16.
                        If SF.Slices.GetUpperBound(0) > 0 Then
                            DS.Staging(0).S(MyN).SLPcrit.X = 0.5 * (SF.Slices(0).Xs1 + SF.Slices(SF.Slices.GetUpperBound(0)).Xs2)
                            DS.Staging(0).S(MyN).SLPcrit.Y = 0.5 * (Max(DS.Staging(0).S(MyN).GetSurfaceELleft(), DS.Staging(0).S(MyN).GetSurfaceELright()) + DS.ProjectInfo.Top)
                        End If
                    End If
                End If
            Else
                DS.Staging(0).S(MyN).SlopeStabIsCalculated = False
            End If
        End Sub

    End Class

End Module
End Namespace
