' Applies stage-dependent soil-change overrides to a wall's soil springs, and marks springs below
' the excavation as semi-active. The two MODIFY_WALLsprings routines share one pattern. Each
' filters the SOIL_CHANGE list by a VAR code (6 for the Kp routine, 5 for the Ka routine) and by
' SoilChangeIsApplicableToWindex, then matches each entry to node springs by soil index or layer
' index. For stages inside the entry's nACT..nFIN window, it recomputes the selected left or right
' springs through SoilSpringPressuresKp or SoilSpringPressuresKa, using the entry's VAL.
' SetActBelowExcNYCDEP starts at the node returned by Find_iExc, works down to the last node, and
' then calls Drive_Ka_BelowSubgrade.
Imports DEEPEX2014.ModMain
Imports MathNet.Numerics
Imports System.Math
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
#Region "DECIDE Functions - ChangeK"

    ''' <summary>
    ''' Recomputes springs with SoilSpringPressuresKp for every applicable soil change whose VAR is
    ''' 6. FS_PASS defaults to 1.0 and reaches every call unchanged. Any exception inside the Try is
    ''' caught and dropped, so the routine returns quietly, keeping whatever springs were already
    ''' recomputed.
    ''' </summary>
    Sub MODIFY_WALLsprings_ChangeKp(ByRef Windex As Integer, ByRef MyW As WallResults, ByRef MyN As Integer, ByRef SL As List(Of SOIL_CHANGE), ByRef ST As Stage, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef MyI As ProjectInformation, PassToSpringReactions As Boolean, ByRef Winst As WallInstance, Optional FS_PASS As Double = 1.0)
        Dim i, j, k As Integer
        ' An empty change list means no spring is touched.
        If SL.Count = 0 Then Exit Sub
        Dim stratum_L(MyW.Nd) As Boolean
        Dim stratum_R(MyW.Nd) As Boolean
        Dim uw As Double
        Try
            ' This loop never runs more than once. Whether or not a VAR 6 entry exists, control
            ' reaches quitx, where Exit For leaves the loop.
            For kOuter As Integer = 0 To SL.Count - 1

                ' Looks for at least one VAR 6 entry. Finding one jumps to doitx; finding none
                ' jumps straight to quitx and ends the routine.
                For k = 0 To SL.Count - 1
                    If SL(k).VAR = 6 Then GoTo doitx
                Next

                GoTo quitx
doitx:


                Dim delta As Double
                Dim multiplier As Double = 1000
                Dim nSPRINGS As Integer = MyW.SpLI(0).IsActive.GetUpperBound(0)
                Dim wspactive_L(,) As Boolean = New Boolean(MyW.Nd, nSPRINGS) {}
                Dim wspactive_R(,) As Boolean = New Boolean(MyW.Nd, nSPRINGS) {}
                Dim wspYactive_L(,) As Boolean = New Boolean(MyW.Nd, nSPRINGS) {}
                Dim wspYactive_R(,) As Boolean = New Boolean(MyW.Nd, nSPRINGS) {}
                ' adhesionPerSu is read as a percentage, so 50 gives delta = 0.5. The same delta
                ' goes to every SoilSpringPressuresKp call below.
                delta = Winst.adhesionPerSu / 100
                multiplier = MyI.ConvC
                For j = 0 To MyW.Nd
                    If MySoils(MyW.SpLI(j).SoilIndex(MyN)).SoilType = 1 Then stratum_L(j) = True
                    If MySoils(MyW.SpLJ(j).SoilIndex(MyN)).SoilType = 1 Then stratum_R(j) = True
                Next

                For k = 0 To SL.Count - 1
                    ' Only VAR 6 entries are applied. Entries for other change types are left for
                    ' the other routines.
                    If SL(k).VAR <> 6 Then Continue For
                    ' Entries that SoilChangeIsApplicableToWindex rejects for this Windex are
                    ' skipped whole, for every node.
                    If Not SoilChangeIsApplicableToWindex(Windex, SL(k)) Then Continue For

                    ' Visits nodes 0 to Nd inclusive. Each node is tested twice: first against the
                    ' SpLI spring (left block), then against the SpLJ spring (right block). Both
                    ' blocks write through the same row i of SvL, SvR, SvTL and SvTR.
                    For i = 0 To MyW.Nd
                        'LEFT SIDE
                        If SL(k).IsAppliedToLayer = False Then If SL(k).Soil_Index <> MyW.SpLI(i).SoilIndex(MyN) Then GoTo skipL
                        ' Matching uses one key only. When IsAppliedToLayer is False, the soil
                        ' index at stage MyN must equal Soil_Index. When it is True, the layer
                        ' index must equal nLayer. A mismatch skips to the right-side test.
                        If SL(k).IsAppliedToLayer = True Then If SL(k).nLayer <> MyW.SpLI(i).LayerIndex(MyN) Then GoTo skipL

                        ' The stage window is inclusive at both ends. For example, nACT = 2 and
                        ' nFIN = 4 apply the change at stages 2, 3 and 4, and not at stage 5.
                        If MyN >= SL(k).nACT And MyN <= SL(k).nFIN Then

                            uw = SL(k).VAL
                            ' TYPE -1 follows the drive side: DR_Side -1 gives the left spring, 1
                            ' gives the right spring, 0 gives both. TYPE 0 always gives both. Any
                            ' TYPE other than -1, 0 or 1 changes nothing.
                            Select Case SL(k).TYPE
                                Case -1 'apply to LEFT ONLY
                                    If ST.DR_Side = -1 Then 'drive on left side left springs only
                                        SoilSpringPressuresKp(MyN, MyW.SpLI(i), MyW.SvL(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTL(i, MyN), MyI, FS_PASS)
                                    ElseIf ST.DR_Side = 0 Then 'springs on both sides LEFT
                                        SoilSpringPressuresKp(MyN, MyW.SpLI(i), MyW.SvL(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTL(i, MyN), MyI, FS_PASS)
                                        SoilSpringPressuresKp(MyN, MyW.SpRI(i), MyW.SvR(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTR(i, MyN), MyI, FS_PASS)
                                    ElseIf ST.DR_Side = 1 Then 'drive on right side right springs only
                                        SoilSpringPressuresKp(MyN, MyW.SpRI(i), MyW.SvR(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTR(i, MyN), MyI, FS_PASS)
                                    End If
                                Case 0 'apply to both left and right
                                    SoilSpringPressuresKp(MyN, MyW.SpLI(i), MyW.SvL(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTL(i, MyN), MyI, FS_PASS)
                                    SoilSpringPressuresKp(MyN, MyW.SpRI(i), MyW.SvR(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTR(i, MyN), MyI, FS_PASS)
                                ' TYPE 1 takes the side opposite the drive. With DR_Side = -1,
                                ' only SpRI is recomputed, with SvR and SvTR. With DR_Side = 1,
                                ' only SpLI is recomputed. A DR_Side outside -1..1 recomputes
                                ' nothing.
                                Case 1
                                    If ST.DR_Side = -1 Then 'opposite passive spring only.. on  passive side
                                        SoilSpringPressuresKp(MyN, MyW.SpRI(i), MyW.SvR(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTR(i, MyN), MyI, FS_PASS)
                                    ElseIf ST.DR_Side = 0 Then 'we drive against ourselves.. left arm may still have a spring
                                        SoilSpringPressuresKp(MyN, MyW.SpLI(i), MyW.SvL(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTL(i, MyN), MyI, FS_PASS)
                                        SoilSpringPressuresKp(MyN, MyW.SpRI(i), MyW.SvR(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTR(i, MyN), MyI, FS_PASS)
                                    ElseIf ST.DR_Side = 1 Then 'left spring only.. since it is opposite passive side
                                        SoilSpringPressuresKp(MyN, MyW.SpLI(i), MyW.SvL(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTL(i, MyN), MyI, FS_PASS)
                                    End If
                            End Select

                        End If
' The right block mirrors the left one. It matches on SpLJ instead of SpLI, and recomputes SpLJ
' and SpRJ with the same stress arrays and the same TYPE and DR_Side rules.
skipL:
                        'RIGHT SIDE
                        If SL(k).IsAppliedToLayer = False Then If SL(k).Soil_Index <> MyW.SpLJ(i).SoilIndex(MyN) Then GoTo skipR
                        If SL(k).IsAppliedToLayer = True Then If SL(k).nLayer <> MyW.SpLJ(i).LayerIndex(MyN) Then GoTo skipR

                        ' The same inclusive nACT..nFIN stage test is repeated here, because a
                        ' jump from skipL can arrive without passing the left-side test.
                        If MyN >= SL(k).nACT And MyN <= SL(k).nFIN Then
                            uw = SL(k).VAL
                            ' Same mapping as the left block: TYPE -1 follows DR_Side, TYPE 0
                            ' gives both sides, and TYPE 1 gives the side opposite DR_Side.
                            Select Case SL(k).TYPE
                                Case -1 'apply to LEFT ONLY
                                    If ST.DR_Side = -1 Then 'drive on left side left springs only
                                        SoilSpringPressuresKp(MyN, MyW.SpLJ(i), MyW.SvL(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTL(i, MyN), MyI, FS_PASS)
                                    ElseIf ST.DR_Side = 0 Then 'springs on both sides
                                        SoilSpringPressuresKp(MyN, MyW.SpLJ(i), MyW.SvL(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTL(i, MyN), MyI, FS_PASS)
                                        SoilSpringPressuresKp(MyN, MyW.SpRJ(i), MyW.SvR(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTR(i, MyN), MyI, FS_PASS)
                                    ElseIf ST.DR_Side = 1 Then 'drive on right side right springs only
                                        SoilSpringPressuresKp(MyN, MyW.SpRJ(i), MyW.SvR(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTR(i, MyN), MyI, FS_PASS)
                                    End If
                                Case 0 'apply to both left and right
                                    SoilSpringPressuresKp(MyN, MyW.SpLJ(i), MyW.SvL(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTL(i, MyN), MyI, FS_PASS)
                                    SoilSpringPressuresKp(MyN, MyW.SpRJ(i), MyW.SvR(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTR(i, MyN), MyI, FS_PASS)
                                ' For example, TYPE 1 with DR_Side = 1 recomputes only SpLJ,
                                ' against SvL and SvTL.
                                Case 1
                                    If ST.DR_Side = -1 Then 'right side spring only
                                        SoilSpringPressuresKp(MyN, MyW.SpRJ(i), MyW.SvR(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTR(i, MyN), MyI, FS_PASS)
                                    ElseIf ST.DR_Side = 0 Then 'both sides
                                        SoilSpringPressuresKp(MyN, MyW.SpLJ(i), MyW.SvL(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTL(i, MyN), MyI, FS_PASS)
                                        SoilSpringPressuresKp(MyN, MyW.SpRJ(i), MyW.SvR(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTR(i, MyN), MyI, FS_PASS)
                                    ElseIf ST.DR_Side = 1 Then  'left side spring only
                                        SoilSpringPressuresKp(MyN, MyW.SpLJ(i), MyW.SvL(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTL(i, MyN), MyI, FS_PASS)
                                    End If
                            End Select
                        End If

' Reached when the SpLJ spring does not match the entry, so the next node is tried.
skipR:
                    Next 'i


                Next 'k SC


' Both the no-VAR-6 path and the finished path end here.
quitx:

                ' Leaves the outer loop after its first pass, so no change entry is applied twice
                ' within one call.
                Exit For
            Next 'k SC changetype, stage date object array

        Catch exam As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Same procedure as the Kp routine, but for VAR 5 entries. It calls SoilSpringPressuresKa and
    ''' passes FS_DRIVE, which defaults to 1.0. Exceptions are likewise swallowed by the empty
    ''' Catch.
    ''' </summary>
    Sub MODIFY_WALLsprings_ChangeKa(ByRef Windex As Integer, ByRef MyW As WallResults, ByRef MyN As Integer, ByRef SL As List(Of SOIL_CHANGE), ByRef ST As Stage, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef MyI As ProjectInformation, PassToSpringReactions As Boolean, ByRef MyWinst As WallInstance, Optional FS_DRIVE As Double = 1.0)
        Dim i, j, k As Integer
        ' With no soil changes there is nothing to apply, so an empty list leaves the
        ' routine here.
        If SL.Count = 0 Then Exit Sub
        Dim stratum_L(MyW.Nd) As Boolean
        Dim stratum_R(MyW.Nd) As Boolean
        Dim uw As Double
        Try
            ' As in the Kp routine, quitx ends in Exit For, so this loop body runs at most once.
            For kOuter As Integer = 0 To SL.Count - 1

                ' The work below goes ahead only when some entry has VAR = 5. The loop that
                ' applies the changes then acts only on entries with VAR = 5.
                For k = 0 To SL.Count - 1
                    If SL(k).VAR = 5 Then GoTo doitx
                Next

                GoTo quitx
doitx:

                '12Sept2016.. K is for horizontal springs only
                Dim delta As Double
                Dim multiplier As Double = 1000
                Dim nSPRINGS As Integer = MyW.SpLI(0).IsActive.GetUpperBound(0)
                Dim wspactive_L(,) As Boolean = New Boolean(MyW.Nd, nSPRINGS) {}
                Dim wspactive_R(,) As Boolean = New Boolean(MyW.Nd, nSPRINGS) {}
                Dim wspYactive_L(,) As Boolean = New Boolean(MyW.Nd, nSPRINGS) {}
                Dim wspYactive_R(,) As Boolean = New Boolean(MyW.Nd, nSPRINGS) {}
                ' Same percentage conversion as the Kp routine: adhesionPerSu of 25 gives delta =
                ' 0.25 for every Ka call.
                delta = MyWinst.adhesionPerSu / 100
                multiplier = MyI.ConvC
                For j = 0 To MyW.Nd
                    If MySoils(MyW.SpLI(j).SoilIndex(MyN)).SoilType = 1 Then stratum_L(j) = True
                    If MySoils(MyW.SpLJ(j).SoilIndex(MyN)).SoilType = 1 Then stratum_R(j) = True
                Next

                For k = 0 To SL.Count - 1
                    If SL(k).VAR <> 5 Then Continue For
                    ' Changes that SoilChangeIsApplicableToWindex rejects for this wall index are
                    ' skipped for all nodes.
                    If Not SoilChangeIsApplicableToWindex(Windex, SL(k)) Then Continue For

                    ' Node loop over 0..Nd inclusive. The left block keys on SpLI and the right
                    ' block keys on SpLJ.
                    For i = 0 To MyW.Nd
                        'LEFT SIDE
                        If SL(k).IsAppliedToLayer = False Then If SL(k).Soil_Index <> MyW.SpLI(i).SoilIndex(MyN) Then GoTo skipL
                        ' With IsAppliedToLayer True, the layer index at stage MyN must equal
                        ' nLayer. Otherwise, the preceding test on the soil index applies.
                        If SL(k).IsAppliedToLayer = True Then If SL(k).nLayer <> MyW.SpLI(i).LayerIndex(MyN) Then GoTo skipL

                        ' The window is inclusive. A change with nACT = nFIN = 3 acts only at
                        ' stage 3.
                        If MyN >= SL(k).nACT And MyN <= SL(k).nFIN Then
                            uw = SL(k).VAL
                            ' TYPE -1 follows DR_Side, TYPE 0 gives both sides, and TYPE 1 gives
                            ' the side opposite DR_Side. Other TYPE values leave the springs
                            ' unchanged.
                            Select Case SL(k).TYPE
                                Case -1 'apply to LEFT ONLY
                                    If ST.DR_Side = -1 Then 'drive on left side left springs only
                                        SoilSpringPressuresKa(MyN, MyW.SpLI(i), MyW.SvL(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTL(i, MyN), MyI, FS_DRIVE)
                                    ElseIf ST.DR_Side = 0 Then 'springs on both sides LEFT
                                        SoilSpringPressuresKa(MyN, MyW.SpLI(i), MyW.SvL(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTL(i, MyN), MyI, FS_DRIVE)
                                        SoilSpringPressuresKa(MyN, MyW.SpRI(i), MyW.SvR(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTR(i, MyN), MyI, FS_DRIVE)
                                    ElseIf ST.DR_Side = 1 Then 'drive on right side right springs only
                                        SoilSpringPressuresKa(MyN, MyW.SpRI(i), MyW.SvR(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTR(i, MyN), MyI, FS_DRIVE)
                                    End If
                                Case 0 'apply to both left and right
                                    SoilSpringPressuresKa(MyN, MyW.SpLI(i), MyW.SvL(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTL(i, MyN), MyI, FS_DRIVE)
                                    SoilSpringPressuresKa(MyN, MyW.SpRI(i), MyW.SvR(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTR(i, MyN), MyI, FS_DRIVE)
                                ' For example, TYPE 1 with DR_Side = -1 recomputes only SpRI, with
                                ' SvR and SvTR.
                                Case 1
                                    If ST.DR_Side = -1 Then 'opposite passive spring only.. on  passive side
                                        SoilSpringPressuresKa(MyN, MyW.SpRI(i), MyW.SvR(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTR(i, MyN), MyI, FS_DRIVE)
                                    ElseIf ST.DR_Side = 0 Then 'we drive against ourselves.. left arm may still have a spring
                                        SoilSpringPressuresKa(MyN, MyW.SpLI(i), MyW.SvL(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTL(i, MyN), MyI, FS_DRIVE)
                                        SoilSpringPressuresKa(MyN, MyW.SpRI(i), MyW.SvR(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTR(i, MyN), MyI, FS_DRIVE)
                                    ElseIf ST.DR_Side = 1 Then 'left spring only
                                        SoilSpringPressuresKa(MyN, MyW.SpLI(i), MyW.SvL(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTL(i, MyN), MyI, FS_DRIVE)
                                    End If
                            End Select


                        End If
' The right-side test runs for every node, whether or not the left side matched.
skipL:
                        'RIGHT SIDE
                        If SL(k).IsAppliedToLayer = False Then If SL(k).Soil_Index <> MyW.SpLJ(i).SoilIndex(MyN) Then GoTo skipR
                        If SL(k).IsAppliedToLayer = True Then If SL(k).nLayer <> MyW.SpLJ(i).LayerIndex(MyN) Then GoTo skipR

                        ' Same inclusive stage window as the left block.
                        If MyN >= SL(k).nACT And MyN <= SL(k).nFIN Then
                            uw = SL(k).VAL
                            Select Case SL(k).TYPE
                                Case -1 'apply to LEFT ONLY
                                    If ST.DR_Side = -1 Then 'drive on left side left springs only
                                        SoilSpringPressuresKa(MyN, MyW.SpLJ(i), MyW.SvL(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTL(i, MyN), MyI, FS_DRIVE)
                                    ElseIf ST.DR_Side = 0 Then 'springs on both sides
                                        SoilSpringPressuresKa(MyN, MyW.SpLJ(i), MyW.SvL(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTL(i, MyN), MyI, FS_DRIVE)
                                        SoilSpringPressuresKa(MyN, MyW.SpRJ(i), MyW.SvR(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTR(i, MyN), MyI, FS_DRIVE)
                                    ElseIf ST.DR_Side = 1 Then 'drive on right side right springs only
                                        SoilSpringPressuresKa(MyN, MyW.SpRJ(i), MyW.SvR(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTR(i, MyN), MyI, FS_DRIVE)
                                    End If
                                Case 0 'apply to both left and right
                                    SoilSpringPressuresKa(MyN, MyW.SpLJ(i), MyW.SvL(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTL(i, MyN), MyI, FS_DRIVE)
                                    SoilSpringPressuresKa(MyN, MyW.SpRJ(i), MyW.SvR(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTR(i, MyN), MyI, FS_DRIVE)
                                ' TYPE 1 with DR_Side = 1 recomputes only SpLJ. With DR_Side = 0
                                ' it recomputes both SpLJ and SpRJ.
                                Case 1
                                    If ST.DR_Side = -1 Then 'right side spring only
                                        SoilSpringPressuresKa(MyN, MyW.SpRJ(i), MyW.SvR(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTR(i, MyN), MyI, FS_DRIVE)
                                    ElseIf ST.DR_Side = 0 Then 'both sides .. driving against self
                                        SoilSpringPressuresKa(MyN, MyW.SpLJ(i), MyW.SvL(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTL(i, MyN), MyI, FS_DRIVE)
                                        SoilSpringPressuresKa(MyN, MyW.SpRJ(i), MyW.SvR(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTR(i, MyN), MyI, FS_DRIVE)
                                    ElseIf ST.DR_Side = 1 Then  'left side spring only
                                        SoilSpringPressuresKa(MyN, MyW.SpLJ(i), MyW.SvL(i, MyN), ST, delta, False, Nothing, uw, PassToSpringReactions, MyW.SvTL(i, MyN), MyI, FS_DRIVE)
                                    End If
                            End Select
                        End If

skipR:
                    Next 'i


                Next 'k SC


' Common exit for both paths. Exit For stops the single pass of the outer loop.
quitx:

                Exit For
            Next 'k SC changetype, stage date object array
        Catch exam As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Marks springs from the excavation node down to node Nd as semi-active on one side, then
    ''' calls Drive_Ka_BelowSubgrade. DR_SIDE chooses the side, and the wall inclination adjusts the
    ''' angle handed to SetSpringSactOnly.
    ''' </summary>
    Sub SetActBelowExcNYCDEP(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef AlphaSUR As Double, ByRef DR_SIDE As Integer, ByRef ST As Stage, ByRef MyWinst As WallInstance)
        Dim i, k As Integer
        Dim MyALPHA As Double
        Dim MyBETA As Double

        'find iexc here
        i = Find_iExc(MyW, ST)

        ' When Find_iExc returns 0 or less, nothing is changed, and Drive_Ka_BelowSubgrade is not
        ' called either.
        If i <= 0 Then Exit Sub
        ' Both angles start at 90 degrees, expressed in radians.
        MyALPHA = PI / 2
        MyBETA = PI / 2
        ' BetaWall is in degrees and shifts the two angles in opposite directions. For example,
        ' BetaWall = 10 gives MyALPHA = 100 degrees (about 1.745 rad) and MyBETA = 80 degrees
        ' (about 1.396 rad).
        If MyWinst.WallIsInclined Then
            MyALPHA = MyALPHA + MyWinst.BetaWall * PI / 180
            MyBETA = MyBETA - MyWinst.BetaWall * PI / 180
        End If


        ' DR_SIDE 0 and -1 both take this branch. It sets the left springs SpLI and SpLJ from the
        ' excavation node down, using the right-side stress SvR and MyALPHA.
        If DR_SIDE <= 0 Then
            For k = i To MyW.Nd  'set it to semi-active for passive point load
                SetSpringSactOnly(MyN, MyW.SpLI(k), MyW.SvR(k, MyN), MyALPHA, AlphaSUR, 0)
                SetSpringSactOnly(MyN, MyW.SpLJ(k), MyW.SvR(k, MyN), MyALPHA, AlphaSUR, 0)
            Next
        Else
            ' Any DR_SIDE above 0 sets the right springs SpRI and SpRJ instead, using the
            ' left-side stress SvL and MyBETA.
            For k = i To MyW.Nd  'set it to semi-active for passive point load
                SetSpringSactOnly(MyN, MyW.SpRI(k), MyW.SvL(k, MyN), MyBETA, AlphaSUR, 0)
                SetSpringSactOnly(MyN, MyW.SpRJ(k), MyW.SvL(k, MyN), MyBETA, AlphaSUR, 0)
            Next
        End If
        ' Runs after the semi-active springs are set, with the same DR_SIDE. It is reached only
        ' when an excavation node above 0 was found.
        Drive_Ka_BelowSubgrade(MyN, DR_SIDE, MyW)

    End Sub


#End Region

End Module
End Namespace
