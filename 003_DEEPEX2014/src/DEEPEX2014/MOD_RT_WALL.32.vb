' Builds and reports segmental block walls made of stacked blocks. AutoGenBlockListPeiraeus fills
' the shared Blocks list. GenerateFromBlockNumberAndAbove then outlines the whole stack and a
' sub-stack, and GenerateFromStartEndPoint cuts this wall's x/y points and RL slide lines between
' the two matched points. It closes the cut with a new base line whose friction, cohesion and pore
' pressures come from the chosen block. The table builders read Blocks together with
' MyBlockResults, so both lists must hold one entry per block in the same order. SetFlowPressures
' and the reinforcement helpers update the wall's slide lines and rebar sets in place.
Option Strict Off
Option Explicit On
Imports DEEPEX2014.ModMain
Namespace DEEPEX2014
Partial Module MOD_RT_WALL
    Partial Public Class RT_Wall

#Region "Segmental Wall"
        ''' <summary>
        ''' Results for each block, indexed like Blocks; each entry's RES array is indexed by stage
        ''' number.
        ''' </summary>
        Public MyBlockResults() As MOD_SegmentalBlock.BlockStageGroupResults

        'Blocks()' list of blocks - NO CLASS + results
        Public Sub AutoGenBlockListPeiraeus(ByRef blck1B As SegmentalBlock, ByRef MyI As ProjectInformation,
                                            ByRef Btop As Double)
            ' Rebuilds Blocks from a template block. If the template is Nothing, Blocks is left
            ' empty. The template is cloned, so the caller's block is not modified. Widths grow
            ' linearly from the third block up to Btop at wall height H, and the last block is
            ' trimmed so the summed heights equal H.
            Dim blck1 As SegmentalBlock
            Dim blck2 As SegmentalBlock
            Blocks.Clear()
            If blck1B Is Nothing Then Exit Sub
            blck1 = blck1B.Clone()

            ' ZB is the stack height built so far; ZBB (the same variable as zbb) is the height
            ' where width interpolation starts, and later holds the target H.
            Dim ZB As Double, ZBB As Double
            'Top block  - cope   ----------------
            blck1.CopeTopR.HasCope = True
            ' Example: with h = 1.0 and ConvLD = 1, the cope is 0.5 high and 0.75 wide.
            blck1.CopeTopR.h1 = Math.Round((blck1.h * 0.5) * MyI.ConvLD, MyI.RoundDX)
            blck1.CopeTopR.b1 = blck1.CopeTopR.h1 * 1.5
            Blocks.Add(blck1.Clone())

            blck2 = New SegmentalBlock
            blck2 = blck1.Clone()
            'this is to deal with large walls
            blck2.CopeTopR.HasCope = False
            blck2.CopeBottomL.HasCope = True
            blck2.CopeBottomL.b1 = blck1.CopeTopR.b1
            blck2.CopeBottomL.h1 = blck1.CopeTopR.h1

            'cope the bottom block
            Dim rat As Double, zmax As Double
            ' The second block is shifted by the full cope width so its bottom-left cope sits over
            ' the first block's top-right cope.
            blck2.Offset = blck1.CopeTopR.b1
            Blocks.Add(blck2.Clone())

            ' Two blocks of height blck1.h are already placed.
            ZB = blck1.h * 2
            Dim inc_rat As Double
            blck2.CopeBottomR.HasCope = False
            ' Later blocks grow by 10% each iteration and are capped at 1.5 times the first
            ' block's height. Example with h = 1: 1.1, 1.21, 1.331, 1.4641, then 1.5.
            zmax = blck1.h * 1.5
            rat = 1.1
            ' Since Offset equals b1 here, this narrows the block by 1.5 times the cope width
            ' (converted by ConvDX). Offset is then recomputed as the actual width change.
            blck2.b = blck1.b + ((-blck2.Offset * 0.5 - blck2.CopeBottomL.b1) * MyI.ConvDX)
            blck2.Btop = blck2.b
            blck2.Offset = Math.Round(((blck2.b - blck1.b) * MyI.ConvLD), MyI.RoundDX + 1)
            Dim bb1 As Double
            bb1 = blck2.b
            zBB = blck1.h * 2
            Dim bbmax As Double
            ' Remaining height over which the width goes from bb1 to bTop; bTop is the Btop
            ' parameter, because VB names are case-insensitive.
            bbmax = H - blck1.h * 2
            ' A wall exactly two blocks high gives no width growth instead of a division by zero.
            If bbmax = 0.0 Then
                inc_rat = 0.0
            Else
                inc_rat = (bTop - bb1) / bbmax
            End If
            blck2.CopeBottomR.HasCope = False
            blck2.CopeBottomL.HasCope = False
            Dim id As Integer
            Dim bcurrent As Double
            ' Blocks are added in equal-height pairs. Only the first block of each pair keeps the
            ' width-change offset, and the second is skipped if H is already reached.
            Do While ZB < H
                blck2.h *= rat
                blck2.h = Math.Round(Math.Min(blck2.h, zmax), 4)
                Blocks.Add(blck2.Clone())
                ZB = ZB + blck2.h
                blck2.Offset = 0.0
                If ZB < H Then
                    Blocks.Add(blck2.Clone())
                    ZB = ZB + blck2.h
                End If
                bcurrent = blck2.b
                ' Linear width. Example: bb1 = 1.0, Btop = 2.0, H = 10, h = 1 gives inc_rat =
                ' 0.125, so at ZB = 4.2 the width is 1.275.
                blck2.b = Math.Round(bb1 + inc_rat * (ZB - zbb), 3)
                blck2.Btop = blck2.b
                blck2.Offset = Math.Round(((blck2.b - bcurrent) * MyI.ConvLD), MyI.RoundDX + 1)
            Loop
            ' Saves the target height, then sums the real block heights into H.
            zbb = H
            H = 0
            For Each blck2 In Blocks
                H = H + blck2.h
            Next
            id = Blocks.Count - 1

            ' Because the loop stops only once ZB reaches H, the sum is never below the target.
            ' Any excess is removed from the last block, which leaves H at the target.
            If H > zbb Then
                Blocks(id).h += (zbb - H)
                H = zbb
            End If

            bb1 = Blocks(id).b

            'check if any blocks are same as base - if so bump up by half the weg of the cope
            For i = id To Math.Max(id - 1, 2) Step -1
                ' Checks the last block and the one before it (only the last when id is 2, none
                ' when id is 1). Each one whose width equals the last block's width is widened by
                ' half the cope width, rounded to 2 places.
                If Blocks(i).b = bb1 Then
                    Blocks(i).b += Math.Round((blck1.CopeTopR.b1 / 2) * MyI.ConvDX, 2)
                    Blocks(i).Btop = Blocks(i).b
                End If
            Next
        End Sub

        ''' <summary>
        ''' Returns a copy of this wall limited to blocks iBlock through the end of Blocks. It finds
        ''' where the sub-stack outline starts and ends on the full-stack outline. Those indices are
        ''' used directly on this wall's x, y and RL arrays, so those arrays must follow the
        ''' assembled outline's point order. If no point matches, the index stays 0.
        ''' </summary>
        Public Function GenerateFromBlockNumberAndAbove(ByRef iBlock As Integer,
                                                        ByRef MyI As ProjectInformation,
                                                        ByRef MyN As Integer,
                                                        ByRef W As MOD_WallTemplate.WallInstance,
                                                        ByRef nST As Integer) As RT_Wall
            Dim RTW As New RT_Wall
            Dim NP As List(Of Dpoint)
            NP = New List(Of Dpoint)
            Dim W2 As Double
            Dim H2 As Double
            ' The stack is placed so its summed height ends at W.Top. It is shifted horizontally
            ' by the summed offsets of every block after the first.
            H2 = W.Top - BlockHeight(Blocks)
            W2 = W.X + BlockWallReturnXoffset(MyI, Blocks)
            NP = SegmentalBlock.AssemblePointsFromStack(Blocks, W2, H2, 0.0, MyI, W.Top)
            Mod_Math.PointListRemoveSequentialDuplicates(NP)
            Dim Blcks2 As List(Of SegmentalBlock)
            Blcks2 = New List(Of SegmentalBlock)
            Dim NP2 As List(Of Dpoint)
            NP2 = New List(Of Dpoint)
            For i1 = iBlock To Blocks.Count - 1
                Blcks2.Add(Blocks(i1).Clone())
            Next i1
            H2 = W.Top - BlockHeight(Blcks2)
            W2 = W.X + BlockWallReturnXoffset(MyI, Blcks2)
            NP2 = SegmentalBlock.AssemblePointsFromStack(Blcks2, W2, H2, 0.0, MyI, W.Top)
            Mod_Math.PointListRemoveSequentialDuplicates(NP2)
            'remove all points that are before end of sliding block
            'find the point of sliding block end
            'remove all points before block end
            Dim i_end_block As Integer
            Dim i_start_block As Integer
            Dim i_end_new As Integer
            For i1 = 0 To NP.Count - 1
                If PointsMatch(NP(i1), NP2(0), 3) = True Then
                    'this point is the start of the sliding block
                    i_start_block = i1
                    Exit For
                End If
            Next i1
            ' The second-to-last point of the sub-stack outline is taken as the end of the sliding
            ' part.
            i_end_new = NP2.Count - 2
            'if to here then the last piounts on the new list is the end ot teh sliding block
            For i1 = 0 To NP.Count - 1
                If PointsMatch(NP(i1), NP2(i_end_new), 3) = True Then
                    'this point is the end of the sliding block
                    i_end_block = i1
                    Exit For
                End If
            Next i1
            Dim FRBASE As Double
            ' The base friction angle and key capacity come from block iBlock, in radians for the
            ' friction angle.
            FRBASE = RAD(Blocks(iBlock).PHI)
            RTW = GenerateFromStartEndPoint(i_start_block, i_end_block, FRBASE,
                                            Blocks(iBlock).ShearKeyCap, MyN, nST)
            ' Drops the first iBlock entries so the returned wall's block list starts at block
            ' iBlock.
            If iBlock > 0 Then
                'Redimt blocsk to remove redundanct blocks
                For i = 0 To iBlock - 1
                    RTW.Blocks.RemoveAt(0)
                Next i
            End If
            Return RTW
        End Function

        ''' <summary>
        ''' Sum of block heights; 0 for an empty list.
        ''' </summary>
        Public Function BlockHeight(ByRef L As List(Of SegmentalBlock)) As Double
            BlockHeight = 0
            For Each blk As SegmentalBlock In L
                BlockHeight += blk.h
            Next blk
        End Function

        ''' <summary>
        ''' Smallest RightSideXmin over all blocks, or 0 when there are no blocks.
        ''' </summary>
        Public Function Return_RightSideXminBlocks() As Double
            Return_RightSideXminBlocks = 0.0
            If Blocks.Count = 0 Then Exit Function
            Dim B As SegmentalBlock
            B = Blocks(0)
            Return_RightSideXminBlocks = B.RightSideXmin()
            If Blocks.Count > 1 Then
                For i = 1 To Blocks.Count - 1
                    Return_RightSideXminBlocks = Math.Min(Return_RightSideXminBlocks, (Blocks(i).RightSideXmin()))
                Next i
            End If
        End Function
        ''' <summary>
        ''' Sum of Offset times ConvDX for every block after the first. It is 0 for empty or
        ''' single-block lists, so the first block's Offset never shifts the stack.
        ''' </summary>
        Public Function BlockWallReturnXoffset(ByRef MyI As ProjectInformation, ByRef L As List(Of SegmentalBlock)) As Double
            BlockWallReturnXoffset = 0.0
            If L.Count <= 1 Then Exit Function
            For i = 1 To L.Count - 1
                BlockWallReturnXoffset += L(i).Offset * MyI.ConvDX
            Next i
        End Function
        ''' <summary>
        ''' Copies this wall and keeps points i1 to i2 and slide lines i1 to i2-1. It adds point
        ''' nNODES+1 equal to the first kept point, so the outline closes. A new line RL(nNODES)
        ''' joins the last kept point back to the first; it becomes the base, with its width stored
        ''' in B.
        ''' </summary>
        Public Function GenerateFromStartEndPoint(ByRef i1 As Integer, ByRef i2 As Integer,
                                                  ByRef FRbase As Double, ByRef FRES_BASE As Double,
                                                  ByRef MyN As Integer, ByRef nST1 As Integer) As RT_Wall
            Dim RTW As New RT_Wall
            Call Copy_RT_Wall(Me, RTW)
            Dim nNODES As Integer, xCNT As Integer = 0
            nNODES = (i2 - i1)
            ReDim RTW.x(nNODES + 1), RTW.y(nNODES + 1)
            ReDim RTW.RL(nNODES)
            For i = i1 To i2
                RTW.x(xCNT) = x(i)
                RTW.y(xCNT) = y(i)
                xCNT += 1
            Next i
            RTW.x(nNODES + 1) = RTW.x(0)
            RTW.y(nNODES + 1) = RTW.y(0)
            xCNT = 0
            For i = i1 To i2 - 1
                ' Lines without points are left at their default contents in the copy, but the
                ' output index still advances.
                If Not RL(i).xp Is Nothing Then
                    RTW.RL(xCNT).np = RL(i).xp.GetUpperBound(0)
                    Dim N2 As Integer
                    N2 = RL(i).up.GetUpperBound(1)
                    Call Redim_RT_Line(RTW.RL(xCNT), N2, False)
                    Call Me.Copy_RT_LineBasic(RL(i), RTW.RL(xCNT))
                    Call Copy_RT_LineResults(RL(i), RTW.RL(xCNT))
                End If
                xCNT = xCNT + 1
            Next i
            'FINALLy
            Dim dLT As Double, BT As Double
            dLT = 0.25
            BT = System.Math.Sqrt((RTW.x(nNODES + 1) - (RTW.x(nNODES))) ^ 2 + (RTW.y(nNODES + 1) - (RTW.y(nNODES))) ^ 2)
            RTW.B = BT
            ' Base line spacing about 0.25. Example: BT = 2.6 gives 10 segments and 11 points.
            RTW.RL(nNODES).np = Int(BT / dLT)
            Dim P1 As Dpoint
            P1.X = RTW.x(nNODES + 1 - 1)
            P1.Y = RTW.y(nNODES + 1 - 1)
            Dim P2 As Dpoint
            P2.X = RTW.x(nNODES + 1)
            P2.Y = RTW.y(nNODES + 1)
            Call RTlineSetPoints(RTW.RL(nNODES), P1, P2, 0, -1)
            Redim_RT_Line(RTW.RL(nNODES), nST1, False)
            Dim n2a As Integer
            ' Base-line result arrays are sized to match the stage count held in this wall's FSrot
            ' results.
            n2a = Me.MyResults.FSrot.GetUpperBound(0) ' this is the number of resulst stored in the stage to dimension to
            Redim_RT_Wall_Param(RTW, n2a, False)
            Call ArraySetVal(RTW.RL(nNODES).IsAtBot, -1.0)
            ArraySetVal(RTW.RL(nNODES).IsKey, 0.0)

            ArraySetVal(RTW.RL(nNODES).fri, FRbase)
            ArraySetVal(RTW.RL(nNODES).frj, FRbase)
            Dim ci1 As Double
            ' Key capacity is spread over the base length. Example: 50 over BT = 2.5 gives 20 per
            ' unit length on both ends.
            ci1 = FRES_BASE / BT
            ArraySetVal(RTW.RL(nNODES).ci, ci1)
            ArraySetVal(RTW.RL(nNODES).cj, ci1)

            Dim X1 As Double, X2 As Double, YO1 As Double
            Dim YO2 As Double, YN1 As Double, YN2 As Double
            ' Pore and wave pressures on the base are interpolated linearly in x. The end values
            ' come from the start of the first kept line and the end of the last kept line, and
            ' the x range runs from the closing point to the base line's first point.
            X1 = RTW.x(1 - 1)
            X2 = RTW.RL(nNODES).xp(1 - 1)
            YO1 = RTW.RL(1 - 1).uWave(0, MyN)
            YO2 = RTW.RL(nNODES - 1).uWave(RTW.RL(nNODES - 1).np, MyN)
            YN1 = RTW.RL(1 - 1).up(0, MyN)
            YN2 = RTW.RL(nNODES - 1).up(RTW.RL(nNODES - 1).np, MyN)
            For i = 0 To RTW.RL(nNODES).np

                RTW.RL(nNODES).uWave(i, MyN) = Find_VALinBetweenX(RTW.RL(nNODES).xp(i), X1, YO1, X2, YO2)
                RTW.RL(nNODES).up(i, MyN) = Find_VALinBetweenX(RTW.RL(nNODES).xp(i), X1, YN1, X2, YN2)

            Next i

            Return RTW
        End Function

        ''' <summary>
        ''' Copies geometry, direction flags and strength arrays from r1 into r2, together with the
        ''' point count.
        ''' </summary>
        Public Sub Copy_RT_LineBasic(ByRef r1 As RT_Line, ByRef r2 As RT_Line)
            r2.np = r1.np
            Array_Copy(r1.xp, r2.xp)
            Array_Copy(r1.yp, r2.yp)
            Array_Copy(r1.an, r2.an)
            Array_Copy(r1.xDir, r2.xDir, -1)
            Array_Copy(r1.yDir, r2.yDir, -1)
            Array_Copy(r1.IsAtBot, r2.IsAtBot, -1.0)
            Array_Copy(r1.IsKey, r2.IsKey, -1.0)
            Array_Copy(r1.EurI, r2.EurI)
            Array_Copy(r1.EurJ, r2.EurJ)
            Array_Copy(r1.ci, r2.ci)
            Array_Copy(r1.cj, r2.cj)
            Array_Copy(r1.fri, r2.fri)
            Array_Copy(r1.frj, r2.frj)
        End Sub
        ''' <summary>
        ''' Copies the stress, pressure and load result arrays from r1 into r2.
        ''' </summary>
        Public Sub Copy_RT_LineResults(ByRef r1 As RT_Line, ByRef r2 As RT_Line)
            Array_Copy(r1.sy, r2.sy)
            Array_Copy(r1.sxi, r2.sxi)
            Array_Copy(r1.sxj, r2.sxj)
            Array_Copy(r1.st, r2.st)
            Array_Copy(r1.sve, r2.sve)
            Array_Copy(r1.svt, r2.svt)
            Array_Copy(r1.up, r2.up)
            Array_Copy(r1.uWave, r2.uWave)
            Array_Copy(r1.EQx, r2.EQx)
            Array_Copy(r1.EQy, r2.EQy)
            Array_Copy(r1.QLx, r2.QLx)
            Array_Copy(r1.QLy, r2.QLy)
            Array_Copy(r1.qx, r2.qx)
            Array_Copy(r1.qy, r2.qy)
        End Sub
        ''' <summary>
        ''' RL.np must be set before the call. Geometry arrays are resized to np+1 entries, dropping
        ''' earlier contents, and points are spaced evenly from P1 to P2. Example: P1 (0,0), P2
        ''' (2,0), np = 8 gives a step of 0.25. Every point gets zero angle, the given direction
        ''' flags, and key and bottom flags set to False.
        ''' </summary>
        Private Sub RTlineSetPoints(ByRef RL As RT_Line, ByRef P1 As Dpoint, ByRef P2 As Dpoint,
                                    ByVal xDIR As Integer, ByVal yDIR As Integer)
            Dim i As Integer
            Dim dL As Double, DXN As Double, DYN As Double
            dL = System.Math.Sqrt((P2.X - P1.X) ^ 2 + (P2.Y - P1.Y) ^ 2)
            ReDim RL.yp(RL.np), RL.xp(RL.np)
            ReDim RL.an(RL.np)
            ReDim RL.xDir(RL.np), RL.yDir(RL.np)
            ReDim RL.IsAtBot(RL.np), RL.IsKey(RL.np)
            ReDim RL.EurI(RL.np), RL.EurJ(RL.np)
            DXN = (P2.X - P1.X) / RL.np
            DYN = (P2.Y - P1.Y) / RL.np
            For i = 0 To RL.yp.GetUpperBound(0)
                RL.xp(i) = P1.X + DXN * (i)
                RL.yp(i) = P1.Y + DYN * (i)
                RL.an(i) = 0.0
                RL.xDir(i) = xDIR
                RL.yDir(i) = yDIR
                RL.IsKey(i) = False
                RL.IsAtBot(i) = False
            Next i
        End Sub
        ''' <summary>
        ''' Five-column table for stage MyN. Two header rows are followed by one row per block,
        ''' starting from the last block in Blocks; rows are numbered i+1.
        ''' </summary>
        Public Function GenerateBlockSummaryTableStage(ByRef MyN As Integer,
                                                       ByRef MyI As ProjectInformation) As String(,)
            Dim CNT As Integer
            Dim Table(4, Blocks.Count - 1 + 2) As String
            Dim i As Integer
            CNT = 0
            Table(0, CNT) = "Block"
            Table(1, CNT) = "FS"
            Table(2, CNT) = "FS"
            Table(3, CNT) = "q.left"
            Table(4, CNT) = "q.right"
            CNT += 1
            Table(0, CNT) = "Number"
            Table(1, CNT) = "Rot"
            Table(2, CNT) = "Pass."
            Table(3, CNT) = "(" & MyI.UnitS & ")"
            Table(4, CNT) = "(" & MyI.UnitS & ")"
            For i = Blocks.Count - 1 To 0 Step -1
                CNT += 1
                Table(0, CNT) = i + 1
                Table(1, CNT) = Math.Round(MyBlockResults(i).RES(MyN).FSrot, 3)
                Table(2, CNT) = Math.Round(MyBlockResults(i).RES(MyN).FSslide, 3)
                Table(3, CNT) = Math.Round(MyBlockResults(i).RES(MyN).q_L, MyI.RoundF + 1)
                Table(4, CNT) = Math.Round(MyBlockResults(i).RES(MyN).q_R, MyI.RoundF + 1)
            Next i
            Return Table
        End Function

        ''' <summary>
        ''' Across all stages whose base wall is active, each block shows its lowest rotation FS,
        ''' the lowest sliding FS (which may come from another stage), and the q values from the
        ''' stage with the lowest rotation FS.
        ''' </summary>
        Public Function GenerateBlockSummaryTableAllStages(ByRef STL As StageHolder,
                                                           ByRef MyI As ProjectInformation) As String(,)
            'find the biggest block number
            'gathers the mins of all blocks
            Dim CNT As Integer
            Dim Table(4, Blocks.Count - 1 + 2) As String
            Dim i As Integer
            CNT = 0
            Table(0, CNT) = "Block"
            Table(1, CNT) = "FS"
            Table(2, CNT) = "FS"
            Table(3, CNT) = "q.left"
            Table(4, CNT) = "q.right"
            CNT += 1
            Table(0, CNT) = "Number"
            Table(1, CNT) = "Rotation"
            Table(2, CNT) = "Sliding"
            Table(3, CNT) = "(" & MyI.UnitS & ")"
            Table(4, CNT) = "(" & MyI.UnitS & ")"
            For i = Blocks.Count - 1 To 0 Step -1
                CNT += 1
                Table(0, CNT) = i + 1
                Dim iMin As Integer
                Dim FSmin As Double, FSmin_SLIDE As Double
                iMin = -1
                ' Starting value for the minimum search; a rotation FS of 1000.1 or more is never
                ' selected. If no stage is selected, the row shows N/A.
                FSmin = 1000.1
                FSmin_SLIDE = 1000.1
                For iSt = 0 To STL.S.Count - 1
                    If STL.S(iSt).BaseWallIsActive Then
                        ' Example: active stages 0 and 2 with FSrot 1.8 and 1.4 and FSslide 1.2
                        ' and 1.6 give 1.4 and 1.2, with q taken from stage 2.
                        If MyBlockResults(i).RES(iSt).FSrot < FSmin Then
                            iMin = iSt
                            FSmin = MyBlockResults(i).RES(iSt).FSrot
                        End If
                        FSmin_SLIDE = Math.Min(MyBlockResults(i).RES(iSt).FSslide, FSmin_SLIDE)
                    End If
                Next iSt
                If iMin >= 0 Then
                    Table(1, CNT) = Math.Round(FSmin, 3)
                    Table(2, CNT) = Math.Round(FSmin_SLIDE, 3)
                    Table(3, CNT) = Math.Round(MyBlockResults(i).RES(iMin).q_L, MyI.RoundF + 1)
                    Table(4, CNT) = Math.Round(MyBlockResults(i).RES(iMin).q_R, MyI.RoundF + 1)
                Else
                    Table(1, CNT) = "N/A"
                    Table(2, CNT) = "N/A"
                    Table(3, CNT) = "N/A"
                    Table(4, CNT) = "N/A"
                End If
            Next i
            Return Table
        End Function
        ''' <summary>
        ''' Eight-column table of block inputs, with the same header layout and row order as the
        ''' result tables.
        ''' </summary>
        Public Function GenerateBlockInputTable(ByRef MyI As ProjectInformation) As String(,)
            Dim CNT As Integer
            Dim Table(7, Blocks.Count - 1 + 2) As String
            Dim i As Integer
            CNT = 0
            Table(0, CNT) = "Block"
            Table(1, CNT) = "H"
            Table(2, CNT) = "B"
            Table(3, CNT) = "Offset"
            Table(4, CNT) = "Slant"
            Table(5, CNT) = GREEK_GAMMA
            Table(6, CNT) = GREEK_PHI
            Table(7, CNT) = ("Key Strength")
            CNT += 1
            Table(0, CNT) = "Number"
            Table(1, CNT) = "(" & MyI.UnitL & ")"
            Table(2, CNT) = "(" & MyI.UnitL & ")"
            Table(3, CNT) = "(" & MyI.UnitD & ")"
            Table(4, CNT) = "(" & MyI.UnitD & ")"
            Table(5, CNT) = "(" & MyI.UnitgMat & ")"
            Table(6, CNT) = "(" & "deg" & ")"
            Table(7, CNT) = "(" & MyI.UnitF & "/" & MyI.UnitL & ")"
            For i = Blocks.Count - 1 To 0 Step -1
                CNT += 1
                Table(0, CNT) = i + 1
                Table(1, CNT) = Math.Round(Blocks(i).h, 3)
                Table(2, CNT) = Math.Round(Blocks(i).b, 3)
                Table(3, CNT) = Math.Round(Blocks(i).Offset, MyI.RoundDX)
                Table(4, CNT) = Math.Round(Blocks(i).OffsetTop, MyI.RoundDX)
                Table(5, CNT) = Math.Round(Blocks(i).gamma, MyI.RoundF + 1)
                Table(6, CNT) = Math.Round(Blocks(i).PHI, 3)
                Table(7, CNT) = Math.Round(Blocks(i).ShearKeyCap, MyI.RoundF + 1)
            Next i
            Return Table
        End Function
        ''' <summary>
        ''' Net value at a point, summed from WnetBlock over every block.
        ''' </summary>
        Public Function WnetAtXBlockWall(ByRef xTemp As Double, ByRef yTemp As Double) As Double
            WnetAtXBlockWall = 0.0
            For Each blk As SegmentalBlock In Me.Blocks
                WnetAtXBlockWall += blk.WnetBlock(xTemp, yTemp)
            Next blk
        End Function
        ''' <summary>
        ''' Finds horizontal limits at elevation y1. The result is the success flag of the
        ''' vertical-limit lookup at x1, so it is True only when x1 lies within the horizontal
        ''' limits and both lookups succeed.
        ''' </summary>
        Public Function PointIsWithin(ByRef x1 As Double, ByRef y1 As Double) As Boolean
            Dim bOK1 As Boolean, bOK2 As Boolean
            Dim XTP1 As Double, XTP2 As Double
            Dim YTP1 As Double, YTP2 As Double
            bOK1 = Find_RT_Xlimits_AtEL(Me, y1, XTP1, XTP2)
            If x1 >= XTP1 And x1 <= XTP2 Then
                If bOK1 = True Then bOK2 = Find_RT_Ylimits_AtX(Me, x1, YTP1, YTP2)
            End If
            PointIsWithin = bOK2
        End Function
        ''' <summary>
        ''' Gives every rebar set the same bar and count, with area equal to the bar area times
        ''' nBars. Nothing happens when there are no sets.
        ''' </summary>
        Public Sub SetAllReinforcement(ByRef R As Rebar, ByRef nBars As Integer)

            If RebarSets Is Nothing Then Exit Sub
            If RebarSets.Count = 0 Then Exit Sub
            ' R one bar 20mm dia

            For i = 0 To RebarSets.Count - 1
                RebarSets(i).R = R
                RebarSets(i).N = nBars
                RebarSets(i).Ast = R.Ast * nBars
            Next i
        End Sub
        ''' <summary>
        ''' Picks the first bar in array order whose area reaches the required value. If none does,
        ''' it falls back to Rebars(6). Every set then gets two of that bar.
        ''' </summary>
        Public Sub SetAllReinforcementAndSelectBar(ByRef MyI As ProjectInformation)
            Dim Ast_needed As Double
            Ast_needed = 0.95
            If MyI.UnitSystem > 1 Then
                Ast_needed = MyI.ConvLD * 0.07 ' m^2 say
            End If
            Dim R1 As Rebar
            R1 = MOD_Concrete.Rebars(6)
            Dim i As Integer
            For i = 0 To MOD_Concrete.Rebars.GetUpperBound(0)
                If MOD_Concrete.Rebars(i).Ast >= Ast_needed Then R1 = MOD_Concrete.Rebars(i) : Exit For
            Next i
            SetAllReinforcement(R1, 2)
        End Sub

        ''' <summary>
        ''' Returns the first point lying on the wall top line. That line passes through (Winst.X,
        ''' Winst.Top) and slopes at BetaWall when the wall is inclined, or is level otherwise.
        ''' Values are compared after rounding to 4 decimals, and 1 is returned when no point
        ''' matches.
        ''' </summary>
        Public Function ReturnTopLeftWallPT(ByRef Winst As MOD_WallTemplate.WallInstance) As Integer
            Dim ELW As Double
            Dim BTa As Double = 0.0
            If Winst.WallIsInclined = True Then BTa = RAD(Winst.BetaWall)
            For i = 0 To y.GetUpperBound(0)
                ELW = Winst.Top + (x(i) - Winst.X) * System.Math.Tan(BTa)
                If System.Math.Round(ELW, 4) = System.Math.Round(y(i), 4) Then Return i
            Next i
            Return 1
        End Function
        ''' <summary>
        ''' Returns the first index in array order whose elevation is at or above EL, or -1 if there
        ''' is none.
        ''' </summary>
        Public Function FindRTPointFromLeft(ByRef EL As Double) As Integer
            'find righmost point in block geometry, at this elevation (EL)
            For i = 0 To y.GetUpperBound(0)
                If EL <= y(i) Then Return i
            Next i
            Return -1
        End Function
        Public Sub SetFlowPressures(ByRef MyW As WallResults, ByRef MyN As Integer,
                                    ByRef ST As Stage, ByRef DS As DesignSection)
            'Design section passed is assumed to be the active cross section
            'Finds the conditions and wall geometry from wall results and sets the uFlow variable
            'of the slide planes
            'Here sliding resistance is ignored
            Dim nT As Integer = MyW.GetNd()
            Dim qLa, qRa As Double
            ' Finds the last nonzero left and right flow pressure, scanning down from index nT.
            For i = nT To 0 Step -1
                If Not MyW.uFlowL(i, MyN) = 0.0 Then qLa = MyW.uFlowL(i, MyN) : Exit For
            Next
            For i = nT To 0 Step -1
                If Not MyW.uFlowR(i, MyN) = 0.0 Then qRa = MyW.uFlowR(i, MyN) : Exit For
            Next
            Dim sLx As Double
            sLx = x(0) + B / 2.0
            ' Only sloped or vertical slide lines get flow pressures. Lines with no points, level
            ' lines and bottom lines are skipped, so their uFlow keeps its old values.
            For Each R As RT_Line In Me.RL
                If R.xp Is Nothing = True Then Continue For
                ' Point count is taken from uFlow, so uFlow must be at least as long as yp for
                ' these loops.
                Dim n1 As Integer = R.uFlow.GetUpperBound(0)
                Dim xMid As Double = (R.xp(0) + R.xp(n1)) * 0.5
                If R.yp(0) = R.yp(n1) Then Continue For 'horizontal slide plane
                If R.IsAtBot(0) = True Then
                    'bottom requires special code - the point load
                    Continue For
                Else
                    ' The direction of the first point picks the water side. For positive xDir,
                    ' pressures come from the left-side profile; otherwise they come from the
                    ' right. Each value is read at the point's elevation.
                    If R.xDir(0) > 0 Then
                        '<---- water
                        For i = 0 To n1
                            R.uFlow(i, MyN) = MyW.FindValAtEL(MyN, MyW.uFlowL, R.yp(i))
                        Next i
                    Else
                        '        -----> Water
                        For i = 0 To n1
                            R.uFlow(i, MyN) = MyW.FindValAtEL(MyN, MyW.uFlowR, R.yp(i))
                        Next i
                    End If
                End If
            Next R
        End Sub
#End Region
    End Class

End Module
End Namespace
