' Holds DesignSection members for the staged geometry of an excavation section: copying per-stage
' driving-side flags, rounding elevations, inserting or deleting a stage in a parent section and
' all its children, keeping stage names apart, and deriving excavation, ground and cantilever
' heights. Stage loops run from 0 to GetNumberOfStages inclusive, and wall 1 is read only when
' UseRightWall is set, or when GetNumberOfWalls is above 0 in SetLevelSurface. The excavation and
' ground levels come from the last point of SurfaceL and the first point of SurfaceR, and the
' support lists and height checks build on them. Stage insertion and deletion copy the parent into
' each child first, change the children, and change the parent last.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014

Partial Module MOD_DesignSectionClass

    Partial Public Class DesignSection

        ''' <summary>
        ''' Copies DR_Side stage by stage from this section into DS2, for wall 1 as well when this
        ''' section uses a right wall. Any exception is swallowed, so a failure stops the copy with
        ''' the earlier stages already written.
        ''' </summary>
        Public Sub Copy_DrivingSideStatus(ByRef DS2 As DesignSection)
            Try
                Dim j As Integer
                ' Indexes 0 through GetNumberOfStages inclusive, so the last stage is included.
                For j = 0 To GetNumberOfStages()
                    DS2.Staging(0).S(j).DR_Side = Staging(0).S(j).DR_Side
                Next j
                If (Me.UseRightWall = True) Then
                    For j = 0 To GetNumberOfStages()
                        DS2.Staging(1).S(j).DR_Side = Staging(1).S(j).DR_Side
                    Next j
                End If
            Catch ex As Exception
            End Try

        End Sub

        ''' <summary>
        ''' Rounds to iR decimals the wall tops and lengths, the wall element ends, the two surface
        ''' points each stage uses for its levels, and the support elevations. With On Error Resume
        ''' Next, a failing statement is skipped and rounding goes on with the next one.
        ''' </summary>
        Public Sub RoundDesignSectionElevations(ByRef iR As Integer, ByRef P3 As Project3D_Deep)
            On Error Resume Next
            Dim i As Integer
            Dim j As Integer

            ' GetNumberOfWalls is used as the last wall index, so a right wall is included when
            ' present.
            For i = 0 To GetNumberOfWalls()
                Staging(i).MyWall.Top = Math.Round(Staging(i).MyWall.Top, iR)
                Staging(i).MyWall.L = Math.Round(Staging(i).MyWall.L, iR)
            Next

            If Me.WallElements.Count <> 0 Then
                For i = 0 To Me.WallElements.Count - 1
                    Me.WallElements(i).Top = Math.Round(Me.WallElements(i).Top, iR)
                    Me.WallElements(i).Bottom = Math.Round(Me.WallElements(i).Bottom, iR)
                Next
            End If

            For i = 0 To GetNumberOfStages()
                ' The last SurfaceL point and the first SurfaceR point are the ones
                ' GetExcavationLevel and GetGroundLevel read, so only those elevations are
                ' rounded.
                j = Staging(0).S(i).SurfaceL.GetUpperBound(0)

                Staging(0).S(i).SurfaceL(j).Y = Math.Round(Staging(0).S(i).SurfaceL(j).Y, iR)
                Staging(0).S(i).SurfaceR(0).Y = Math.Round(Staging(0).S(i).SurfaceR(0).Y, iR)
            Next

            If Me.UseRightWall = True Then
                For i = 0 To GetNumberOfStages()
                    j = Staging(1).S(i).SurfaceL.GetUpperBound(0)
                    Staging(1).S(i).SurfaceL(j).Y = Math.Round(Staging(1).S(i).SurfaceL(j).Y, iR)
                    Staging(1).S(i).SurfaceR(0).Y = Math.Round(Staging(1).S(i).SurfaceR(0).Y, iR)
                Next
            End If

            ' No supports means nothing is left to round.
            If Me.Supports.Count = 0 Then Exit Sub
            For i = 0 To Me.Supports.Count - 1
                Me.Supports(i).Z = Math.Round(Me.Supports(i).Z, iR)

                If Supports(i).Type = 3 Then
                    ' Clamps the slab index to P3.Slabs, so an index past the end points at the
                    ' last slab.
                    Me.Supports(i).Index = Math.Min(Me.Supports(i).Index, P3.Slabs.GetUpperBound(0))

                    ' S can only grow: with Bf 0.3 and ConvDX 2, the floor is 0.6, so S 0.5
                    ' becomes 0.6 while S 0.8 stays.
                    Me.Supports(i).S = Math.Max(Me.Supports(i).S, System.Math.Round(P3.Slabs(Me.Supports(i).Index).Bf * Me.ProjectInfo.ConvDX, 3))
                End If

            Next i
        End Sub


        ''' <summary>
        ''' Deletes stage MyN from the parent of section nSection and from every child that
        ''' FindAllChildrenIndexes reports. Each child is overwritten from the parent and then loses
        ''' the stage. The parent is changed last, so the children copy it while it still holds the
        ''' stage and end up with the same staging. A failure on one child is swallowed and the loop
        ''' moves on.
        ''' </summary>
        Public Sub DeleteStageDS(ByRef DS() As DesignSection, ByRef nSection As Integer, ByRef MyN As Integer, ByRef ResetStageCur As Boolean, ByRef P3 As Project3D_Deep)
            Dim i As Integer

            Dim j() As Integer
            Dim MyAns As Boolean
            ' j stays Nothing when there are no children, which the check below allows for.
            FindAllChildrenIndexes(j, nSection, P3)

            Dim MyParent As Integer = MOD_DesignSections.GetMyDSparent(DS, nSection)

            If j Is Nothing = False Then
                For i = 0 To j.GetUpperBound(0)
                    Dim MyIndex As Integer = j(i)

                    Try
                        MyAns = True
                        ' MyAns is the negation of the child's DoNotLinkAnalysisType, and both go
                        ' to Copy_DesignSection.
                        If DS(MyIndex).DoNotLinkAnalysisType Then MyAns = False
                        ' The copy runs before the deletion, so the deletion acts on the child as
                        ' refreshed from the parent.
                        DS(MyParent).Copy_DesignSection(DS(MyIndex), True, True, True, True, True, True, False, False, False, False, DS(MyIndex).DoNotLinkAnalysisType, MyAns, True, P3)
                        DS(MyIndex).DeleteStageDS(MyN, P3)
                        ' Clamps the current stage to the new last index: StageCur 5 with stages
                        ' now 0 to 4 becomes 4.
                        If ResetStageCur Then DS(MyIndex).StageCur = Math.Min(DS(MyIndex).StageCur, DS(MyIndex).GetNumberOfStages())
                    Catch ex As Exception

                    End Try

                Next i
            End If

            ' The parent loses the stage only after every child has copied from it.
            DS(MyParent).DeleteStageDS(MyN, P3)
            If ResetStageCur Then DS(MyParent).StageCur = Math.Min(DS(MyParent).StageCur, DS(MyParent).GetNumberOfStages())
        End Sub
        ''' <summary>
        ''' Deletes stage MyN from this section through MOD_Stages.DeleteStage and marks the section
        ''' as not calculated. An error is reported in a message box, and the recount and reset
        ''' below still run.
        ''' </summary>
        Public Sub DeleteStageDS(ByRef MyN As Integer, ByRef P3 As Project3D_Deep)
            Me.IsCalculated = False
            Try
                ' Nstages is synced before DeleteStage, which receives this section.
                Me.Nstages = Me.GetNumberOfStages

                MOD_Stages.DeleteStage(MyN, Me, P3)

            Catch ex As Exception
                MsgBox(ex.ToString, vbOKOnly, MyProgName & ":  ERROR DELETING STAGE")
            End Try


            ' Nstages is refreshed after the deletion and again after the reset, so it matches
            ' GetNumberOfStages whatever either call changed.
            Me.Nstages = Me.GetNumberOfStages
            Call ResetCalculatedDesignSection(Me, False)

            Me.Nstages = Me.GetNumberOfStages


        End Sub
        ''' <summary>
        ''' Inserts a stage at MyN in the same order as the array form of DeleteStageDS: each child
        ''' is copied from the unchanged parent and gets the stage, and the parent gets it last.
        ''' Stage names are then checked on the parent and each child, because the new stage can
        ''' repeat an existing name. Errors per child are swallowed, but the name pass over the
        ''' children is not guarded.
        ''' </summary>
        Public Sub InsertStageDS(ByRef DS() As DesignSection, ByRef nSection As Integer, ByRef MyN As Integer, ByRef P3 As Project3D_Deep)
            Dim j1() As Integer

            Dim i1 As Integer
            Dim MyAns As Boolean
            FindAllChildrenIndexes(j1, nSection, P3)

            Dim MyParent As Integer = MOD_DesignSections.GetMyDSparent(DS, nSection)

            If j1 Is Nothing = False Then
                For i1 = 0 To j1.GetUpperBound(0)
                    Dim y1 As Integer = j1(i1)

                    Try
                        MyAns = True
                        If DS(y1).DoNotLinkAnalysisType Then MyAns = False
                        ' The copy comes before InsertStage, so the insertion acts on the child as
                        ' refreshed from the parent.
                        DS(MyParent).Copy_DesignSection(DS(y1), True, True, True, True, True, True, False, False, False, False, DS(y1).DoNotLinkAnalysisType, MyAns, True, P3)
                        MOD_Stages.InsertStage(MyN, DS(y1), P3)
                        Call ResetCalculatedDesignSection(DS(y1), False)

                    Catch ex As Exception

                    End Try

                Next i1
            End If

            MOD_Stages.InsertStage(MyN, DS(MyParent), P3)
            Call ResetCalculatedDesignSection(DS(MyParent), False)
            ' Runs after the insertion so that a name duplicated by the new stage is renamed.
            DS(MyParent).ExamineStageNames()

            If j1 Is Nothing = False Then
                For i1 = 0 To j1.GetUpperBound(0)
                    Dim y1 As Integer = j1(i1)
                    DS(y1).ExamineStageNames()
                Next
            End If

        End Sub

        ''' <summary>
        ''' Makes stage names distinct by renaming the earlier stage of each equal pair and leaving
        ''' the later one as it is. If the earlier name, uppercased, equals the later stage's
        ''' default label, it gets its own default label; otherwise "*" is appended. Example: names
        ''' "Stage 0", "Stage 2", "Stage 2" become "Stage 0", "Stage 1", "Stage 2". Two stages named
        ''' "Excavate" leave the first as "Excavate*".
        ''' </summary>
        Public Sub ExamineStageNames()
            Dim i As Integer
            Dim j As Integer
            Dim MyS1 As Integer = Me.GetNumberOfStages()
            ' Only stage 0 exists, so there is nothing to compare.
            If MyS1 <= 0 Then Exit Sub

            Dim Herkenning As String = "STAGE "
            Dim NewCheck As String = "Stage "
            ' LangNumber 1 switches the default label to "FASE"/"Fase".
            If LangNumber = 1 Then
                Herkenning = "FASE "
                NewCheck = "Fase "
            End If

            For i = MyS1 To 1 Step -1
                For j = i - 1 To 0 Step -1
                    ' Names are compared case-sensitively here, while the default-label test below
                    ' compares in upper case.
                    If Me.Staging(0).S(i).Name = Me.Staging(0).S(j).Name Then
                        If Me.Staging(0).S(j).Name.ToUpper = Herkenning & i Then
                            Me.Staging(0).S(j).Name = NewCheck & j
                        Else
                            Me.Staging(0).S(j).Name = Me.Staging(0).S(j).Name & "*"
                        End If

                        If Me.UseRightWall Then
                            ' Wall 1 takes wall 0's new name, so both walls keep the same stage
                            ' names.
                            Me.Staging(1).S(j).Name = Me.Staging(0).S(j).Name
                        End If
                    End If
                Next
            Next
        End Sub
        ''' <summary>
        ''' Returns the lowest excavation Y of wall Windex over all stages, which is the deepest
        ''' excavation. Stage 0 seeds the result and is compared again, which changes nothing.
        ''' </summary>
        Public Function GetExcavationMax(ByRef Windex As Int32) As Double
            Dim i As Integer
            GetExcavationMax = Me.GetExcavationLevel(Windex, 0)

            For i = 0 To Me.GetNumberOfStages
                GetExcavationMax = Math.Min(GetExcavationMax, Me.GetExcavationLevel(Windex, i))
            Next i

        End Function

        Public Function GetExcavationLevel(ByRef Windex As Int32, ByRef MyN As Integer) As Double
            Return GetExcavationLevel(Me.Staging(Windex).S(MyN))
        End Function

        ''' <summary>
        ''' Returns the lower of the end of SurfaceL and the start of SurfaceR. With a left end at Y
        ''' 10 and a right start at Y 4, the excavation level is 4, the ground level is 10 and the
        ''' height is 6.
        ''' </summary>
        Public Shared Function GetExcavationLevel(ByRef ST As Stage) As Double
            Return Math.Min(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y)
        End Function

        ''' <summary>
        ''' Never negative, since it subtracts the min of the two points from their max.
        ''' </summary>
        Public Shared Function GetExcavationHeight(ByRef ST As Stage) As Double
            Return GetGroundLevel(ST) - GetExcavationLevel(ST)
        End Function

        Public Function GetGroundLevel(ByRef Windex As Int32, ByRef MyN As Integer) As Double
            Return GetGroundLevel(Me.Staging(Windex).S(MyN))
        End Function
        Public Shared Function GetGroundLevel(ByRef ST As Stage) As Double
            Return Math.Max(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y)
        End Function

        ''' <summary>
        ''' Returns the largest unsupported height over the stages. For each stage this is the
        ''' active wall top, capped at ground level, minus the excavation level, and it counts only
        ''' when no active support at or above the excavation is on that wall. Example: top 10,
        ''' ground 9, excavation 5 and no support give 4. The result is 0 when every stage has such
        ''' a support.
        ''' </summary>
        Public Function GetCantileverHeight(ByRef iWALL As Integer) As Double
            Dim i As Integer
            Dim IndexList As List(Of Integer)
            Dim MyExc As Double
            Dim MyTop As Double

            GetCantileverHeight = 0

            For i = 0 To GetNumberOfStages()
                MyTop = ReturnActiveWallTop(Staging(iWALL).MyWall, i, iWALL, True)
                MyTop = Math.Min(MyTop, Me.GetGroundLevel(iWALL, i))

                ' Supports below the excavation are removed, so they do not count as bracing the
                ' exposed height.
                IndexList = ListOfSupportsAtWall(iWALL, i, True, True)
                MyExc = Me.GetExcavationLevel(iWALL, i)

                If IndexList Is Nothing = True Then
                    GetCantileverHeight = Math.Max((MyTop - MyExc), GetCantileverHeight)
                    Continue For
                End If

                If IndexList.Count = 0 Then
                    GetCantileverHeight = Math.Max((MyTop - MyExc), GetCantileverHeight)
                End If

            Next i
        End Function

        ''' <summary>
        ''' Returns Supports indexes that are active in stage MyN and attached to wall Windex at
        ''' either end. A support joining two walls therefore appears in both walls' lists. The list
        ''' is empty, never Nothing, when nothing matches.
        ''' </summary>
        Public Function ListOfSupportsAtWall(ByRef Windex As Int32, ByRef MyN As Integer, Optional ByVal IsSorted As Boolean = False, Optional ByVal RemoveBelowExc As Boolean = False) As List(Of Integer)
            ''Note IsSorted=true returns first element as highest support
            'RemoveBelowExc will remove any support below the excavation bottom

            Dim i As Integer
            Dim j As Integer
            Dim MyList As New List(Of Integer)
            Dim ExcLevel As Double

            If Me.Supports.Count = 0 Then Return MyList

            If Me.Supports.Count - 1 >= 0 Then
                For i = 0 To Me.Supports.Count - 1
                    If Me.Supports(i).IsActive(MyN) Then

                        If Me.Supports(i).WallIndex = Windex Or Me.Supports(i).WallIndexEnd = Windex Then
                            MyList.Add(i)
                        End If

                    End If
                Next i
            End If


            ' Exchange sort: pass i compares position i with each later position and swaps through
            ' SwapValues when the later support is higher.
            If IsSorted = True And MyList.Count > 1 Then
                For i = 0 To MyList.Count - 2
                    For j = i + 1 To MyList.Count - 1
                        If Me.Supports(MyList(i)).Z < Me.Supports(MyList(j)).Z Then SwapValues(MyList(j), MyList(i))
                    Next j
                Next i

            End If
            If (RemoveBelowExc = True And MyList.Count > 0) Then
                ' Uses stage MyN's excavation level; a support exactly at that level is kept,
                ' since only a strictly lower Z is removed.
                ExcLevel = Me.GetExcavationLevel(Windex, MyN)

                ' Walks backwards so that RemoveAt does not shift entries not yet visited.
                For i = MyList.Count - 1 To 0 Step -1
                    If Me.Supports(MyList(i)).Z < ExcLevel Then
                        MyList.RemoveAt(i)
                    End If
                Next
            End If
            Return MyList

        End Function

        ''' <summary>
        ''' Same as ListOfSupportsAtWall, but it ignores stage activity and cuts at stage 0's
        ''' excavation level.
        ''' </summary>
        Public Function ListOfSupportsAtWallDoNotCheckActive(ByRef Windex As Int32, Optional ByVal IsSorted As Boolean = False, Optional ByVal RemoveBelowExc As Boolean = False) As List(Of Integer)
            'Note IsSorted=true returns first element as highest support
            'RemoveBelowExc will remove any support below the excavation bottom

            Dim i As Integer
            Dim j As Integer
            Dim MyList As New List(Of Integer)
            Dim ExcLevel As Double

            If Me.Supports.Count = 0 Then Return MyList

            If Me.Supports.Count - 1 >= 0 Then
                For i = 0 To Me.Supports.Count - 1
                    If Me.Supports(i).WallIndex = Windex Or Me.Supports(i).WallIndexEnd = Windex Then
                        MyList.Add(i)
                    End If
                Next i
            End If


            If IsSorted = True And MyList.Count > 1 Then
                For i = 0 To MyList.Count - 2
                    For j = i + 1 To MyList.Count - 1
                        If Me.Supports(MyList(i)).Z < Me.Supports(MyList(j)).Z Then SwapValues(MyList(j), MyList(i))
                    Next j
                Next i
            End If

            If (RemoveBelowExc = True And MyList.Count > 0) Then
                ' The cut always uses stage 0, since no stage is given.
                ExcLevel = Me.GetExcavationLevel(Windex, 0)

                For i = MyList.Count - 1 To 0 Step -1
                    If Me.Supports(MyList(i)).Z < ExcLevel Then
                        MyList.RemoveAt(i)
                    End If
                Next
            End If
            Return MyList

        End Function
        ''' <summary>
        ''' Lists the supports active in stage MyN on wall Windex, always dropping those with Z
        ''' strictly below ELlowest; a support at ELlowest is kept.
        ''' </summary>
        Public Function ListOfSupportsAtWallAboveEL(ByRef Windex As Int32, ByRef MyN As Integer, ByVal ELlowest As Double, Optional ByVal IsSorted As Boolean = False) As List(Of Integer)
            'IsSorted = first item = top support

            Dim i As Integer
            Dim j As Integer
            Dim MyList As New List(Of Integer)
            Dim ExcLevel As Double

            If Me.Supports.Count = 0 Then Return MyList

            If Me.Supports.Count - 1 >= 0 Then
                For i = 0 To Me.Supports.Count - 1
                    If Me.Supports(i).IsActive(MyN) Then

                        If Me.Supports(i).WallIndex = Windex Or Me.Supports(i).WallIndexEnd = Windex Then
                            MyList.Add(i)
                        End If

                    End If
                Next i
            End If


            If IsSorted = True And MyList.Count > 1 Then
                For i = 0 To MyList.Count - 2
                    For j = i + 1 To MyList.Count - 1
                        If Me.Supports(MyList(i)).Z < Me.Supports(MyList(j)).Z Then SwapValues(MyList(j), MyList(i))

                    Next j
                Next i
            End If

            ExcLevel = ELlowest

            For i = MyList.Count - 1 To 0 Step -1
                If Me.Supports(MyList(i)).Z < ExcLevel Then
                    MyList.RemoveAt(i)
                End If
            Next

            Return MyList

        End Function
        ''' <summary>
        ''' Lists every support attached to wall Windex at either end, ignoring stage activity and
        ''' elevation, and optionally sorts it highest first.
        ''' </summary>
        Public Function ListOfSupportsAtWallWithoutStages(ByRef Windex As Int32, Optional ByVal IsSorted As Boolean = False) As List(Of Integer)

            Dim i As Integer
            Dim j As Integer
            Dim MyList As New List(Of Integer)

            If Me.Supports.Count - 1 >= 0 Then
                For i = 0 To Me.Supports.Count - 1
                    If Me.Supports(i).WallIndex = Windex Or Me.Supports(i).WallIndexEnd = Windex Then
                        MyList.Add(i)
                    End If
                Next i
            End If


            If IsSorted = True And MyList.Count > 1 Then
                For i = 0 To MyList.Count - 2
                    For j = i + 1 To MyList.Count - 1
                        If Me.Supports(MyList(i)).Z < Me.Supports(MyList(j)).Z Then SwapValues(MyList(j), MyList(i))
                    Next j
                Next i

            End If

            Return MyList

        End Function

        ''' <summary>
        ''' Returns the lowest Z among the listed supports, or -1000 for an empty list.
        ''' </summary>
        Public Function ListOfSupportsGetLowestEL(ByRef L As List(Of Integer)) As Double
            Dim i As Integer

            ListOfSupportsGetLowestEL = -1000
            If L.Count > 0 Then
                ListOfSupportsGetLowestEL = Me.Supports(L(0)).Z

                For i = 0 To L.Count - 1
                    ListOfSupportsGetLowestEL = Math.Min(ListOfSupportsGetLowestEL, Me.Supports(L(i)).Z)
                Next i
            End If

        End Function
        ''' <summary>
        ''' Returns the largest vertical gap between consecutive supports of the wall, sorted
        ''' highest first and counted over all stages. Z values 10, 7 and 2 give gaps 3 and 5, so
        ''' the result is 5. The result is 0 with fewer than two supports.
        ''' </summary>
        Public Function GetMaxVerticalSupportSpacing(ByRef iWALl As Integer) As Double
            Dim L As List(Of Integer) = ListOfSupportsAtWallWithoutStages(iWALl, True)
            Dim i As Integer
            GetMaxVerticalSupportSpacing = 0

            If L Is Nothing = True Then Return 0
            If L.Count <= 1 Then Return 0

            For i = 0 To L.Count - 2
                GetMaxVerticalSupportSpacing = Math.Max(GetMaxVerticalSupportSpacing, Math.Abs(Me.Supports(L(i)).Z - Me.Supports(L(i + 1)).Z))
            Next i
        End Function
        ''' <summary>
        ''' Sets every point of the chosen surface to MyEL for stages n1 to n2. MySide -1 sets the
        ''' left surface, 1 the right, 0 both, and 2 shifts the whole section by MyEL minus the wall
        ''' top after the user confirms. Any exception ends the method silently, leaving the stages
        ''' done so far changed.
        ''' </summary>
        Public Sub SetLevelSurface(ByRef MyEL As Double, ByVal MySide As Integer, ByRef nW1 As Integer, ByRef n1 As Integer, ByRef n2 As Integer, ByRef P3 As Project3D_Deep)
            'nW1 = wall selected
            'n1 - n2  stages from n1 to n2 inclusive
            Dim n1y As Integer
            Dim k As Integer
            Dim nmax As Integer
            Dim MyStr As String
            Dim OldEl As Double

            Try
                If nW1 = 0 Then
                    nmax = Me.Staging(0).S(0).SurfaceR.GetUpperBound(0)

                    If MySide = -1 Then
                        For n1y = n1 To n2
                            nmax = Me.Staging(0).S(n1y).SurfaceL.GetUpperBound(0)
                            For k = 0 To nmax
                                Me.Staging(0).S(n1y).SurfaceL(k).Y = MyEL
                            Next k
                        Next n1y
                    End If

                    If MySide = 1 Then
                        For n1y = n1 To n2
                            nmax = Me.Staging(0).S(n1y).SurfaceR.GetUpperBound(0)
                            For k = 0 To nmax
                                Me.Staging(0).S(n1y).SurfaceR(k).Y = MyEL

                                If Me.GetNumberOfWalls > 0 Then
                                    ' When wall 0's right surface is set, wall 1's left surface is
                                    ' set to the same elevation using wall 0's point count, so it
                                    ' needs at least as many points.
                                    Me.Staging(1).S(n1y).SurfaceL(k).Y = MyEL
                                End If

                            Next k

                        Next n1y
                    End If

                    If MySide = 0 Then

                        For n1y = n1 To n2
                            nmax = Me.Staging(0).S(n1y).SurfaceL.GetUpperBound(0)
                            For k = 0 To nmax
                                Me.Staging(0).S(n1y).SurfaceL(k).Y = MyEL
                            Next k
                        Next n1y

                        For n1y = n1 To n2
                            nmax = Me.Staging(0).S(n1y).SurfaceR.GetUpperBound(0)
                            For k = 0 To nmax
                                Me.Staging(0).S(n1y).SurfaceR(k).Y = MyEL

                                If Me.GetNumberOfWalls > 0 Then
                                    Me.Staging(1).S(n1y).SurfaceL(k).Y = MyEL
                                End If

                            Next k
                        Next n1y
                    End If

                    If MySide = 2 Then
                        OldEl = Me.Staging(0).MyWall.Top
                        ' Equal elevations mean a zero shift, so the prompt is skipped.
                        If MyEL = OldEl Then Exit Sub
                        MyStr = " THIS ACTION WILL READJUST ALL COORDINATES BY " & Math.Round((MyEL - OldEl), 2) & vbNewLine
                        MyStr = MyStr & " DO YOU WANT TO PROCEED?"
                        ' The dialog result lands in n1, which is ByRef, so the caller's
                        ' start-stage variable receives the button code.
                        n1 = MsgBox(MyStr, vbOKCancel, "DEEP WARNING: COORDINATE READJUSTMENT")

                        If n1 = vbOK Then
                            ' A wall top going from 10 to 12 passes +2 as the second argument to
                            ' Move_All.
                            Move_All(0, MyEL - OldEl, Me, False, False, False, False, False, False, False, False, P3)
                        End If

                    End If

                ElseIf nW1 > 0 Then

                    nmax = Me.Staging(nW1).S(n1y).SurfaceR.GetUpperBound(0)

                    If MySide = -1 Then
                        For n1y = n1 To n2
                            nmax = Me.Staging(nW1).S(n1y).SurfaceL.GetUpperBound(0)
                            For k = 0 To nmax
                                Me.Staging(nW1).S(n1y).SurfaceL(k).Y = MyEL
                            Next k
                        Next n1y
                    End If

                    If MySide = 1 Then
                        For n1y = n1 To n2
                            nmax = Me.Staging(nW1).S(n1y).SurfaceR.GetUpperBound(0)
                            For k = 0 To nmax
                                Me.Staging(nW1).S(n1y).SurfaceR(k).Y = MyEL
                            Next k
                        Next n1y
                    End If

                    If MySide = 0 Then

                        For n1y = n1 To n2
                            nmax = Me.Staging(nW1).S(n1y).SurfaceL.GetUpperBound(0)
                            For k = 0 To nmax
                                Me.Staging(nW1).S(n1y).SurfaceL(k).Y = MyEL
                            Next k
                        Next n1y

                        For n1y = n1 To n2
                            nmax = Me.Staging(nW1).S(n1y).SurfaceR.GetUpperBound(0)
                            For k = 0 To nmax
                                Me.Staging(nW1).S(n1y).SurfaceR(k).Y = MyEL
                            Next k
                        Next n1y
                    End If

                    If MySide = 2 Then
                        ' This branch reads wall 1's top whatever nW1 is.
                        OldEl = Me.Staging(1).MyWall.Top
                        If MyEL = OldEl Then Exit Sub
                        MyStr = " THIS ACTION WILL READJUST ALL COORDINATES BY " & Math.Round((MyEL - OldEl), 2) & vbNewLine
                        MyStr = MyStr & " DO YOU WANT TO PROCEED?"
                        n1 = MsgBox(MyStr, vbOKCancel, "DEEP WARNING: COORDINATE READJUSTMENT")

                        If n1 = vbOK Then
                            Move_All(0, MyEL - OldEl, Me, False, False, False, False, False, False, False, False, P3)
                        End If


                    End If
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Applies the bench profile to stages n1 to n2 of wall iW.
        ''' </summary>
        Public Sub SetBenchSurface(ByRef EL1 As Double, ByRef EL2 As Double, ByVal MySide As Integer, ByRef angSLPDEG As Double, ByRef iW As Integer, ByRef n1 As Integer, ByRef n2 As Integer)
            'iW = wall selected
            'n1 - n2  stages from n1 to n2 inclusive
            Dim i As Integer
            For i = n1 To n2
                SetBenchSurface(EL1, EL2, MySide, angSLPDEG, Me.Staging(iW).S(i))
            Next i

        End Sub

        ''' <summary>
        ''' Rebuilds one surface as three points: the point next to the wall at EL1, a slope point
        ''' DX away at EL2, and a far point at EL2. DX = (EL2 − EL1) / |tan(angle)|, so EL1 5, EL2 8
        ''' and 45° give DX 3. Taking the absolute value of the tangent means the sign of the angle
        ''' does not matter, while the sign of DX follows EL2 − EL1. MySide at or below 0 edits the
        ''' left surface, above 0 the right.
        ''' </summary>
        Public Sub SetBenchSurface(ByRef EL1 As Double, ByRef EL2 As Double, ByVal MySide As Integer, ByRef angSLPDEG As Double, ByRef ST As Stage)
            Dim DX As Double = (EL2 - EL1) / (Math.Abs(Math.Tan(RAD(angSLPDEG))))

            If MySide <= 0 Then

                ' The old end X is read before the resize, because ReDim changes which index is
                ' last.
                Dim X0 As Double = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X
                ReDim Preserve ST.SurfaceL(2)

                ST.SurfaceL(2).Y = EL1
                ST.SurfaceL(2).X = X0
                ST.SurfaceL(1).X = ST.SurfaceL(2).X - DX
                ST.SurfaceL(1).Y = EL2
                ' SurfaceL(0) keeps its existing X and only takes the new elevation.
                ST.SurfaceL(0).Y = EL2
            Else

                Dim X2 As Double = ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).X
                ReDim Preserve ST.SurfaceR(2)
                ' SurfaceR(0) keeps its X and becomes the point next to the wall at EL1; the slope
                ' point is measured from it.
                ST.SurfaceR(0).Y = EL1
                ST.SurfaceR(1).X = ST.SurfaceR(0).X + DX
                ST.SurfaceR(1).Y = EL2
                ST.SurfaceR(2).Y = EL2
                ' The far end goes back to the X the right surface ended at before the resize.
                ST.SurfaceR(2).X = X2
            End If


        End Sub
        ''' <summary>
        ''' Flattens the whole surface to valEl and leaves every X unchanged.
        ''' </summary>
        Public Sub SetDpointArrayY(ByRef p() As Dpoint, ByRef valEl As Double)
            Dim i As Integer

            'Exit if there is no surface
            If p Is Nothing = True Then Exit Sub

            For i = 0 To p.GetUpperBound(0)
                p(i).Y = valEl
            Next i
        End Sub

        ''' <summary>
        ''' Turns the section back into a single-wall one: it clears the flag, removes wall 1's
        ''' staging, removes its items and marks the section uncalculated. The right boundary is
        ''' then taken from the last X of wall 0's stage 0 right surface. If that fails, the
        ''' previous boundary stays.
        ''' </summary>
        Public Sub Remove2ndWall(ByRef nSectionCur As Integer, ByRef P3 As Project3D_Deep)
            Me.UseRightWall = False
            Me.Staging.RemoveAt(1)
            Call RemoveSecondWallItems(Me, nSectionCur, P3)
            Call ResetCalculatedDesignSection(Me, False)
            Try
                Me.ProjectInfo.Right = Me.Staging(0).S(0).SurfaceR(Me.Staging(0).S(0).SurfaceR.GetUpperBound(0)).X
                Me.MyInfo = Me.ProjectInfo
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Places each surcharge that sits on a wall; the others return at once.
        ''' </summary>
        Public Sub ExamineWallSurchargeLocations(ByRef p3 As Project3D_Deep)
            If Me.Surcharges.Count = 0 Then Exit Sub

            Dim i As Integer
            For i = 0 To Me.Surcharges.Count - 1
                ExamineWallSurchargeLocations(Me.Surcharges(i), p3)
            Next i
        End Sub
        ''' <summary>
        ''' Puts a wall-mounted surcharge on the face selected by its load direction. The Qx of both
        ''' ends is summed over the active stages. A negative sum places it at the wall X plus the
        ''' section width, and anything else at the wall X. Example: wall X 2 and width 0.6 give 2.6
        ''' for a sum of −3, and 2 for +4. With no active stage the sum is 0, which chooses the wall
        ''' X.
        ''' </summary>
        Public Sub ExamineWallSurchargeLocations(ByRef S As MOD_StripSurcharges.Surcharge, ByRef P3 As Project3D_Deep)
            If S.IsOnWall = False Then Exit Sub

            Dim MyF As Double  'Equiv. distrib. load
            Dim El0 As Double
            Dim El1 As Double

            Dim k As Integer

            For k = 0 To S.IsActive.GetUpperBound(0)
                If S.IsActive(k) = True Then
                    MyF += S.Qx(0, k)
                    MyF += S.Qx(1, k)
                End If
            Next k

            ' El0 and El1 hold X positions, the two edges of the wall section.
            El0 = Me.Staging(S.WallIndex).MyWall.X
            El1 = Me.Staging(S.WallIndex).MyWall.X + Me.GetWallSection(S.WallIndex, P3).GetSectionWidth
            ' Walls with UseRT_Wall set leave the surcharge position untouched.
            If Me.Staging(S.WallIndex).MyWall.UseRT_Wall = True Then Exit Sub

            If MyF < 0 Then
                S.X1 = El1
                S.X2 = El1
            Else
                S.X1 = El0
                S.X2 = El0
            End If

            If Me.Staging(S.WallIndex).MyWall.WallIsInclined = True Then
                ' On an inclined wall, X2 is offset by the z difference between the surcharge's
                ' two ends times the cosine of BetaWall, which is passed through RAD first.
                S.X2 += (S.z(0, 0) - S.z(1, 0)) * System.Math.Cos(RAD(Me.Staging(S.WallIndex).MyWall.BetaWall))
            End If
        End Sub

        ''' <summary>
        ''' After wall Windex has moved from OldX to MyW.X, the supports, wall elements and loads
        ''' that belong to it follow by the same shift (unless KeepItemsInPlace), and the loads on
        ''' the wall face are placed on it again. With IncludeLoads False only supports and wall
        ''' elements follow.
        ''' </summary>
        Public Sub ExamineWallItems(ByRef MyW As MOD_WallTemplate.WallInstance, ByVal Windex As Integer, ByVal OldX As Double, ByVal KeepItemsInPlace As Boolean, ByVal IncludeLoads As Boolean, ByRef P3 As Project3D_Deep, ByVal DSindex As Integer)
            Dim DX As Double = MyW.X - OldX
            If DX <> 0 And Not KeepItemsInPlace Then
                For Each Sp As MOD_Supports.Support In Supports
                    ' Only supports whose WallIndex is this wall move; one attached here only by
                    ' WallIndexEnd stays in place.
                    If Sp.WallIndex = Windex Then Sp.X += DX
                Next
                For Each WE As MOD_WallElements.WallElement In WallElements
                    If WE.WallIndex = Windex Then WE.Move(DX, 0)
                Next
                If IncludeLoads Then
                    For Each L As MOD_LineLoads.LineLoad In LineLoads
                        If L.WallIndex = Windex Then L.X += DX
                    Next
                    For Each M As MOD_PARATIE.MomentLoad In MomentLoads
                        If M.WallIndex = Windex Then M.X += DX
                    Next
                    For Each Su As MOD_StripSurcharges.Surcharge In Surcharges
                        ' Surcharges that sit on the wall are skipped here, because the pass below
                        ' places them from the wall's new X.
                        If Su.WallIndex = Windex And Not Su.IsOnWall Then Su.Move(DX, 0)
                    Next
                End If
            End If
            ' Runs even when DX is 0 or the items are kept in place, so surcharges on the wall
            ' always match the current wall X and width.
            If IncludeLoads Then
                For Each Su As MOD_StripSurcharges.Surcharge In Surcharges
                    If Su.WallIndex = Windex Then ExamineWallSurchargeLocations(Su, P3)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Copies the slope case's tieback shear factor into the first slope search. With
        ''' IndexIsCode the index is the soil code and the case is the search's SoilCode_Case;
        ''' otherwise the index is the case of the search's SoilCode_Index.
        ''' </summary>
        Public Sub SlopeApplySlopeCaseTiebackShearFactors(ByVal Index As Integer, ByVal IndexIsCode As Boolean)
            ' IndexIsCode True with Index 2 and SoilCode_Case 1 reads SoilCodes(2).S(1); False
            ' with Index 2 and SoilCode_Index 4 reads SoilCodes(4).S(2).
            Dim iCode As Integer = If(IndexIsCode, Index, SlopeSR(0).SoilCode_Index)
            Dim iCase As Integer = If(IndexIsCode, SlopeSR(0).SoilCode_Case, Index)
            SlopeSR(0).UseFactorForTiebackShear = SoilCodes(iCode).S(iCase).UseSlopeFactorForTiebackShear
            SlopeSR(0).FactorTiebackShear = SoilCodes(iCode).S(iCase).SlopeFactorForTiebackShear
        End Sub

        ''' <summary>
        ''' The load type codes (MOD_LoadTypes.LoadType) of the line loads, surcharges and moment
        ''' loads active in stage MyN, each once, in the order first met.
        ''' </summary>
        Public Function ReturnListOfApplicableLoadTypes(ByVal MyN As Integer) As List(Of Integer)
            ' The Contains checks keep duplicates out, and since line loads are scanned first
            ' their types lead the list.
            Dim L As New List(Of Integer)
            For Each LL As MOD_LineLoads.LineLoad In LineLoads
                If LL.IsActive(MyN) And Not L.Contains(LL.Type) Then L.Add(LL.Type)
            Next
            For Each Su As MOD_StripSurcharges.Surcharge In Surcharges
                If Su.IsActive(MyN) And Not L.Contains(Su.Type) Then L.Add(Su.Type)
            Next
            For Each M As MOD_PARATIE.MomentLoad In MomentLoads
                If M.IsActive(MyN) And Not L.Contains(M.Type) Then L.Add(M.Type)
            Next
            Return L
        End Function


    End Class


End Module

End Namespace
