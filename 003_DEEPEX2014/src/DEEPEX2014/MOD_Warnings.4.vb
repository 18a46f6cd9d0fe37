' Builds the per-design-section warning lists after an analysis and shows them in a tree view.
' PerformPostAnalysisWarningChecks is the driver: it runs each wall, element, support, stability
' and displacement check in a fixed order and isolates each one in its own Try, so a failing check
' never stops the later ones. Every check receives the result list W and the template list STW. A
' check raises a warning by calling AddFromStandardWarning on one STW entry, chosen by a fixed
' index, and that call adds it to W. WarningsToTreeView then shows each section's MyWarnings, with
' icons that depend on whether a warning is resolved and whether it is vital.
Namespace DEEPEX2014
Partial Module MOD_Warnings

    ''' <summary>
    ''' Adds one top-level node per design section, and under it one child per warning, labelled
    ''' "index: Subject". Parents are addressed as e.Nodes(n), so the tree must start empty or the
    ''' children will land under earlier nodes. Icons: 0 marks a section, 1 an unresolved vital
    ''' warning, 3 an unresolved non-vital warning, 2 a resolved warning. Any exception ends the
    ''' method quietly and leaves the nodes added so far.
    ''' </summary>
    Public Sub WarningsToTreeView(ByRef DS() As DesignSection, ByRef e As TreeView)
        Try
            Dim n As Integer
            Dim t As Integer
            Dim WC As Integer
            Dim Wname As String
            Dim UBDS As Integer = DS.GetUpperBound(0)
            For n = 0 To UBDS
                'THE PARENT NODE OF WARNINGS
                e.Nodes.Add("DS: " & DS(n).Name)
                e.Nodes(n).ImageIndex = 0
                e.Nodes(n).SelectedImageIndex = 0
                WC = DS(n).MyWarnings.Count - 1
                If WC >= 0 Then
                    For t = 0 To WC
                        Wname = t & ": " & DS(n).MyWarnings(t).Subject
                        ' A negative StageNo means the warning has no stage, so the suffix is left
                        ' off; for example, warning 2 with subject "Moment" at stage 4 reads "2:
                        ' Moment, Stage: 4".
                        If DS(n).MyWarnings(t).StageNo >= 0 Then
                            Wname = t & ": " & DS(n).MyWarnings(t).Subject & ", Stage: " & DS(n).MyWarnings(t).StageNo
                        End If
                        e.Nodes(n).Nodes.Add(Wname)
                        If DS(n).MyWarnings(t).IsResolved = False Then
                            If DS(n).MyWarnings(t).Vital = True Then
                                e.Nodes(n).Nodes(t).ImageIndex = 1
                                e.Nodes(n).Nodes(t).SelectedImageIndex = 1
                            Else
                                e.Nodes(n).Nodes(t).ImageIndex = 3
                                e.Nodes(n).Nodes(t).SelectedImageIndex = 3
                            End If
                        Else
                            e.Nodes(n).Nodes(t).ImageIndex = 2
                            e.Nodes(n).Nodes(t).SelectedImageIndex = 2
                        End If
                    Next
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Appends to W every warning for one design section, using the STW templates. GetNumberOfWalls
    ''' serves as an inclusive upper bound in every wall loop, so walls 0 through that value are
    ''' visited.
    ''' </summary>
    Public Sub PerformPostAnalysisWarningChecks(ByRef DS As DesignSection, ByRef W As List(Of Warning), ByRef STW As List(Of Warning), ByRef DS_Index As Integer, ByRef P3 As DEEPEX2014.Project3D_Deep)
        Dim s As Integer
        Dim i As Integer
        Dim UBW As Integer = DS.GetNumberOfWalls

        'WALL CAPACITY
        For i = 0 To UBW
            ' Each wall gets its own Try, so a capacity failure on one wall does not skip the
            ' others.
            Try
                MOD_Warnings.Warnings_WallCapacity(Ds.Staging(i).Wres, DS_Index, i, W, STW, Ds.Staging(i).S)
            Catch ex As Exception

            End Try
        Next

        Try
            ' With no wall elements, both element checks are skipped. Inside the loop, an
            ' exception on one element abandons all the elements after it.
            If Ds.WallElements.Count = 0 Then GoTo PTWARN
            For s = 0 To Ds.WallElements.Count - 1
                Warnings_WallElementCapacity(Ds.WallElements(s), DS_Index, DS.WallElements(s).WallIndex, W, STW, s)
                Warnings_WallElementReinforcement(Ds.WallElements(s), W, STW, DS_Index, DS.WallElements(s).WallIndex, P3.WallSections, s)
            Next
        Catch ex As Exception

        End Try

PTWARN:
        If DS.UseConventional = True Then
            Dim ij As Integer
            Dim Continue_WToe_Warnings As Boolean
            For ij = 0 To DS.GetNumberOfWalls
                Continue_WToe_Warnings = True
                ' Toe safety-factor checks are skipped for a wall whose RT_Wall option is on with
                ' GeneralType 2.
                If DS.UseRT_Wall(ij) = True And DS.Staging(ij).RT_Wal.GeneralType = 2 Then
                    Continue_WToe_Warnings = False
                End If
                Try
                    If Continue_WToe_Warnings = True Then
                        Warnings_WallToeFS_Classical(DS.Staging(ij).S, W, STW, DS_Index, ij)
                    End If
                Catch ex As Exception

                End Try
            Next
        End If
        Try
            Warnings_SupportResults(DS, DS_Index, W, STW, P3)
        Catch ex As Exception

        End Try
        Try
            ' This call passes DS.MyWarnings rather than W, so its warnings go straight into the
            ' section's own list.
            Warnings_TiebackSupportsLGEO_vs_STR(DS, DS_Index, DS.MyWarnings, STW, DS.ProjectInfo)
        Catch ex As Exception

        End Try
        Try
            Warnings_GroundWaterFlow(DS, DS_Index, W, STW)
        Catch ex As Exception

        End Try
        Dim BExists As Boolean
        Try
            ' Any building or footing in the project switches the displacement check to the
            ' stricter template. If the project lists cannot be read, they are treated as empty.
            Try
                BExists = False
                If P3.Buildings.Count > 0 Then
                    BExists = True
                End If
                If P3.Footings.Count > 0 Then
                    BExists = True
                End If
            Catch ex As Exception
                BExists = False
            End Try
            ' A single Try covers the whole loop, so an exception on one wall skips the
            ' displacement checks of all later walls. The reinforcement loop below behaves the
            ' same way.
            For s = 0 To DS.GetNumberOfWalls
                Warnings_WallDisplacement(DS.Staging(s).Wres, W, STW, DS_Index, s, BExists)
            Next
        Catch ex As Exception

        End Try
        Try
            Warnings_BasalStability(DS, DS_Index, W, STW)
        Catch ex As Exception

        End Try
        Try
            For i = 0 To DS.GetNumberOfWalls
                Warnings_WallReinforcement(DS.Staging(i).Wres, W, STW, DS_Index, i, DS.GetWallSection(i, P3))
            Next
        Catch ex As Exception

        End Try
        Try
            Warnings_SlopeStability(DS, DS_Index, 0, W, STW)
        Catch ex As Exception

        End Try
        Try
            Warnings_WaleBeams(DS, DS_Index, W, STW)
        Catch ex As Exception

        End Try

        Try
            Warnings_Axisymmetric(DS, DS_Index, W, STW, P3)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Checks wall moment and shear demand against capacity for every active stage. For each stage
    ''' it keeps the largest demand/capacity ratio in each of four categories: positive moment,
    ''' negative moment, and two shear directions. Each category whose ratio passes 1 raises one
    ''' warning, and that warning reports the applied force at the governing row, not the ratio.
    ''' </summary>
    Public Sub Warnings_WallCapacity(ByRef MyW As WallResults, ByRef DS_Index As Integer, ByRef Windex As Integer, ByRef W As List(Of Warning), ByRef STW As List(Of Warning), ByRef ST As List(Of Stage))

        Dim i As Integer
        Dim j, k As Integer
        Dim MaxVtopStress_Pos, MaxVtopStress_Neg As Double
        Dim MaxVTopCapacity_Pos, MaxVTopCapacity_Neg As Double
        Dim MaxMCapacity_Pos, MaxMCapacity_Neg As Double
        Dim MaxMCapacity_Pos_Vj, MaxMCapacity_Neg_Vj As Double
        Dim MaxMAppliedPos, MaxMAppliedNeg, MaxVapplied_Pos, MaxVApplied_Neg As Double
        Dim sign As Integer
        Dim Cval As Double
        Try

        Catch ex As Exception
            Exit Sub
        End Try
        Dim SignOutPositive As Integer
        Dim SingOutNegative As Integer
        Dim RowHeight_Wall As Double


        Try
            ' Wall top minus L. A stage whose elevation lies below this value is not checked.
            RowHeight_Wall = MyW.RES.Top - MyW.RES.L
            ' Dimension 1 of the result arrays indexes stages and dimension 0 indexes rows along
            ' the wall. ST must hold at least as many stages as M has columns, or the outer Try
            ' ends the whole method.
            Dim noStages As Integer = MyW.RES.M.GetUpperBound(1)
            For k = 0 To noStages
                ' The ratios and applied values are reset at the start of each stage, so each
                ' warning reflects only that stage.
                MaxMCapacity_Pos = 0
                MaxMCapacity_Neg = 0
                MaxVtopStress_Pos = 0
                MaxVtopStress_Neg = 0
                MaxMCapacity_Pos_Vj = 0
                MaxMCapacity_Neg_Vj = 0
                MaxMAppliedPos = 0
                MaxMAppliedNeg = 0
                MaxVapplied_Pos = 0
                MaxVApplied_Neg = 0
                If ST(k).BaseWallIsActive = True Then
                    For j = 0 To MyW.RES.M.GetUpperBound(0)
                        Cval = 0


                        ' This test and the next depend only on k, not on j, so when either holds,
                        ' every row of the stage is skipped.
                        If MyW.RES.EL(k) > MyW.RES.Top Then
                            'ignore stages for which displayed wall is extrapolated (steel piles, for instance)
                            GoTo Nextj
                        End If
                        If RowHeight_Wall > MyW.RES.EL(k) Then
                            'ignore present row (e.g. tieback displayed, not extrapolated to ground surface)
                            GoTo Nextj
                        End If

                        'CENTRIC M
                        Try
                            ' A negative moment is measured against MultR and a positive one
                            ' against MultL. A capacity of zero or less yields a ratio of 1000,
                            ' which always raises the warning. For example, M = -250 with MultR =
                            ' 200 gives a ratio of 1.25 and a warning from STW(1) reporting 250.
                            If MyW.RES.M(j, k) < 0 Then 'positive shaking MyW. WallResults
                                sign = 1
                                If MyW.RES.MultR(j, k) > 0 Then
                                    Cval = Math.Abs(MyW.RES.M(j, k) / MyW.RES.MultR(j, k))
                                Else
                                    Cval = 1000
                                End If
                                If MaxMCapacity_Neg < Cval Then
                                    MaxMCapacity_Neg = Math.Max(MaxMCapacity_Neg, Cval)
                                    MaxMAppliedNeg = Math.Abs(MyW.RES.M(j, k))
                                End If
                            ElseIf MyW.RES.M(j, k) > 0 Then  ' Negative shaking MyW. WallResults
                                sign = -1
                                If MyW.RES.MultL(j, k) > 0 Then
                                    Cval = Math.Abs(MyW.RES.M(j, k) / MyW.RES.MultL(j, k))
                                Else
                                    Cval = 1000
                                End If

                                If MaxMCapacity_Pos < Cval Then
                                    MaxMCapacity_Pos = Math.Max(MaxMCapacity_Pos, Cval)
                                    MaxMAppliedPos = Math.Abs(MyW.RES.M(j, k))
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                        Try

                            ' VI and VJ are the shear values at the two ends of each row, and both
                            ' feed the same two shear maxima, so whichever end has the larger
                            ' ratio decides the value reported. Positive shear is measured against
                            ' VultR and negative shear against VultL.
                            If MyW.RES.VI(j, k) > 0 Then 'positive shaking MyW. WallResults
                                sign = 1
                                If MyW.RES.VultR(j, k) > 0 Then
                                    Cval = Math.Abs(MyW.RES.VI(j, k) / MyW.RES.VultR(j, k))
                                Else
                                    Cval = 1000
                                End If
                                If MaxMCapacity_Neg_Vj < Cval Then
                                    MaxMCapacity_Neg_Vj = Math.Max(MaxMCapacity_Neg_Vj, Cval)
                                    MaxVApplied_Neg = Math.Abs(MyW.RES.VI(j, k))
                                End If
                            ElseIf MyW.RES.VI(j, k) < 0 Then  ' Negative shaking MyW. WallResults
                                sign = -1
                                If MyW.RES.VultL(j, k) > 0 Then
                                    Cval = Math.Abs(MyW.RES.VI(j, k) / MyW.RES.VultL(j, k))
                                Else
                                    Cval = 1000
                                End If
                                If MaxMCapacity_Pos_Vj < Cval Then
                                    MaxMCapacity_Pos_Vj = Math.Max(MaxMCapacity_Pos_Vj, Cval)
                                    MaxVtopStress_Pos = Math.Abs(MyW.RES.VI(j, k))
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                        ' Cval is reset so that the VJ comparison cannot reuse a ratio left from
                        ' the VI block.
                        Cval = 0

                        Try
                            If MyW.RES.VJ(j, k) > 0 Then 'positive shaking MyW. WallResults
                                sign = 1
                                If MyW.RES.VultR(j, k) > 0 Then
                                    Cval = Math.Abs(MyW.RES.VJ(j, k) / MyW.RES.VultR(j, k))
                                Else
                                    Cval = 1000
                                End If
                                If MaxMCapacity_Neg_Vj < Cval Then
                                    MaxMCapacity_Neg_Vj = Math.Max(MaxMCapacity_Neg_Vj, Cval)
                                    MaxVApplied_Neg = Math.Abs(MyW.RES.VJ(j, k))
                                End If
                            ElseIf MyW.RES.VJ(j, k) < 0 Then  ' Negative shaking MyW. WallResults
                                sign = -1
                                If MyW.RES.VultL(j, k) > 0 Then
                                    Cval = Math.Abs(MyW.RES.VJ(j, k) / MyW.RES.VultL(j, k))
                                Else
                                    Cval = 1000
                                End If
                                If MaxMCapacity_Pos_Vj < Cval Then
                                    MaxMCapacity_Pos_Vj = Math.Max(MaxMCapacity_Pos_Vj, Cval)
                                    MaxVtopStress_Pos = Math.Abs(MyW.RES.VJ(j, k))
                                End If
                            End If
                        Catch ex As Exception

                        End Try
Nextj:
                    Next
                    ' STW entries 0 to 3 are the templates for positive moment, negative moment,
                    ' and the two shear directions. The stage index k is passed for both stage
                    ' arguments, and the applied value is rounded to three decimals.
                    If MaxMCapacity_Pos > 1 Then
                        SignOutPositive = 0
                        STW(SignOutPositive).AddFromStandardWarning(W, STW(SignOutPositive), DS_Index, Windex, k, k, "", Math.Round(MaxMAppliedPos, 3), "")
                    End If

                    If MaxMCapacity_Neg > 1 Then
                        SingOutNegative = 1
                        STW(SingOutNegative).AddFromStandardWarning(W, STW(SingOutNegative), DS_Index, Windex, k, k, "", Math.Round(MaxMAppliedNeg, 3), "")
                    End If

                    If MaxMCapacity_Pos_Vj > 1 Then
                        SignOutPositive = 2
                        STW(SignOutPositive).AddFromStandardWarning(W, STW(SignOutPositive), DS_Index, Windex, k, k, "", Math.Round(MaxVtopStress_Pos, 3), "")
                    End If

                    If MaxMCapacity_Neg_Vj > 1 Then
                        SingOutNegative = 3
                        STW(SingOutNegative).AddFromStandardWarning(W, STW(SingOutNegative), DS_Index, Windex, k, k, "", Math.Round(MaxVApplied_Neg, 3), "")
                    End If

                End If
            Next

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Checks the toe safety factors of one wall, stage by stage: rotation uses STW(12), passive
    ''' resistance STW(13) and embedment length STW(14). Each factor is checked only when its Use_
    ''' flag is set for that stage.
    ''' </summary>
    Public Sub Warnings_WallToeFS_Classical(ByRef ST As List(Of Stage), ByRef W As List(Of Warning), ByRef STW As List(Of Warning), ByRef DS_index As Integer, ByRef Windex As Integer)
        Dim ist As Integer
        Dim wi As Double
        Dim messageindex As Integer
        Dim addNow As Boolean
        Dim Wwarn As String

        Try
            ' Suffix for the warning text: " (1st wall)" for index 0, " (Right wall)" for index 1,
            ' and "Wall" followed by the number for higher indexes, e.g. "Wall3". A negative index
            ' leaves it Nothing.
            If Windex = 0 Then Wwarn = " (1st wall)"
            If Windex = 1 Then Wwarn = " (Right wall)"
            If Windex > 1 Then Wwarn = "Wall" & Windex
            For ist = 0 To ST.Count - 1
                ' With neither multiple codes nor a soil code in use, CompareToValue decides
                ' whether the computed factor falls short of the stage's required factor.
                If ST(ist).UseMultipleCodes = False And ST(ist).SoilCode_Use = False Then
                    If ST(ist).Use_FS_ROT = True Then
                        wi = ST(ist).ToeFSrot
                        Dim Value As Double = wi
                        'TOE FS ROTATION
                        messageindex = 12
                        addNow = STW(messageindex).CompareToValue(STW(messageindex), wi, ST(ist).ToeFS_required.FS_toe_Rotation)
                        If addNow = True Then
                            STW(messageindex).AddFromStandardWarning(W, STW(messageindex), DS_index, Windex, ist, ist, "", Value, Wwarn, ST(ist).ToeFS_required.FS_toe_Rotation)
                        End If
                    End If
                    If ST(ist).Use_FS_PAS = True Then
                        wi = ST(ist).ToeFSpas
                        Dim Value As Double = wi

                        messageindex = 13
                        addNow = STW(messageindex).CompareToValue(STW(messageindex), wi, ST(ist).ToeFS_required.FS_toe_Passive)
                        If addNow = True Then
                            STW(messageindex).AddFromStandardWarning(W, STW(messageindex), DS_index, Windex, ist, ist, "", Value, Wwarn, ST(ist).ToeFS_required.FS_toe_Passive)
                        End If
                    End If
                    If ST(ist).Use_FS_Embed = True Then
                        wi = ST(ist).ToeFSembed
                        Dim Value As Double = wi
                        messageindex = 14
                        addNow = STW(messageindex).CompareToValue(STW(messageindex), wi, ST(ist).ToeFS_required.FS_toe_Length)
                        If addNow = True Then
                            STW(messageindex).AddFromStandardWarning(W, STW(messageindex), DS_index, Windex, ist, ist, "", Value, Wwarn, ST(ist).ToeFS_required.FS_toe_Length)
                        End If
                    End If
                Else
                    ' With codes in use, the computed factor is already measured against the code,
                    ' so a value below 1 raises the warning. Recommend is then set on the last
                    ' entry of W, which assumes the warning just added was appended there. It
                    ' becomes the required FSval when one is available, and 1 otherwise.
                    If ST(ist).Use_FS_ROT = True Then
                        wi = ST(ist).ToeFSrot
                        messageindex = 12
                        Dim Value As Double = wi
                        If wi < 1 Then
                            STW(12).AddFromStandardWarning(W, STW(12), DS_index, Windex, ist, ist, "", Value, Wwarn, ST(ist).ToeFS_required.FS_toe_Rotation)
                            W(W.Count - 1).Recommend = 1
                            If ST(ist).ToeFS_required.FS_toe_Rotation.IsAvailable = True Then W(W.Count - 1).Recommend = ST(ist).ToeFS_required.FS_toe_Rotation.FSval
                        End If
                    End If
                    If ST(ist).Use_FS_PAS = True Then
                        wi = ST(ist).ToeFSpas
                        Dim Value As Double = wi
                        messageindex = 13
                        If wi < 1 Then
                            STW(messageindex).AddFromStandardWarning(W, STW(messageindex), DS_index, Windex, ist, ist, "", Value, Wwarn, ST(ist).ToeFS_required.FS_toe_Passive)
                            W(W.Count - 1).Recommend = 1
                            If ST(ist).ToeFS_required.FS_toe_Passive.IsAvailable = True Then W(W.Count - 1).Recommend = ST(ist).ToeFS_required.FS_toe_Passive.FSval
                        End If
                    End If
                    If ST(ist).Use_FS_Embed = True Then
                        wi = ST(ist).ToeFSembed
                        Dim Value As Double = wi
                        messageindex = 14
                        If wi < 1 Then
                            STW(messageindex).AddFromStandardWarning(W, STW(messageindex), DS_index, Windex, ist, ist, "", Value, Wwarn, ST(ist).ToeFS_required.FS_toe_Length)
                            W(W.Count - 1).Recommend = 1
                            If ST(ist).ToeFS_required.FS_toe_Length.IsAvailable = True Then W(W.Count - 1).Recommend = ST(ist).ToeFS_required.FS_toe_Length.FSval
                        End If
                    End If
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Finds the largest wall displacement, positive or negative, across all stages, and the stage
    ''' where it first occurs. That value is checked against STW(23), or against STW(24) when
    ''' buildings or footings exist.
    ''' </summary>
    Public Sub Warnings_WallDisplacement(ByRef MyW As WallResults, ByRef W As List(Of Warning), ByRef STW As List(Of Warning), ByVal DS_Index As Integer, ByVal Windex As Integer, ByVal BuildingsExistB As Boolean)
        Dim i As Integer
        Dim j As Integer
        Dim Check As Boolean
        Dim p0, m0, bestmax As Double
        Dim el As Integer
        Dim juin As Object
        Try
            ' p0 and m0 are never reset between stages, so they hold the running maximum and
            ' minimum over all the stages seen so far. Both start at 0.
            For j = 0 To MyW.dx.GetUpperBound(1)
                ' bestmax is the extreme reached before stage j. el moves to j only when stage j
                ' raises it. For example, stage maxima of 0.01, 0.03 and 0.02 give el = 1. If
                ' every displacement is zero, el stays 0.
                bestmax = Math.Max(p0, Math.Abs(m0))
                For i = 0 To MyW.dx.GetUpperBound(0)
                    p0 = Math.Max(p0, MyW.dx(i, j))
                    m0 = Math.Min(m0, MyW.dx(i, j))

                Next
                If Math.Max(p0, Math.Abs(m0)) > bestmax Then el = j
            Next
            If BuildingsExistB = False Then
                i = 23
                Dim Val2 As Double
                ' The magnitude is rounded to three decimals before the comparison, so the warning
                ' reports the same value that was tested. juin is never assigned, so Nothing is
                ' passed as the last argument.
                Val2 = Math.Round(Math.Max(p0, Math.Abs(m0)), 3)
                Check = STW(i).CompareToValue(STW(i), Val2)
                If Check = True Then
                    STW(i).AddFromStandardWarning(W, STW(i), DS_Index, Windex, el, el, "", Val2, juin)
                End If
            Else
                i = 24
                Dim Val1 As Double
                Val1 = Math.Round(Math.Max(p0, Math.Abs(m0)), 3)
                Check = STW(i).CompareToValue(STW(i), Val1)
                If Check = True Then
                    STW(i).AddFromStandardWarning(W, STW(i), DS_Index, Windex, el, el, "", Val1, juin)
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub


End Module
End Namespace
