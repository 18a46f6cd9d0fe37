' Plans and builds strut, raker and base-slab data for the 3D wizard.
' GenerateStrutLinesForMaxLengthLimit walks waler support positions and passes each one to
' AddStrutFromWalerSupportPos, which accepts a line to the closest acceptable position only if it
' crosses no line already in P3.tempLines. Accepted lines are also collected in MyLineList, and
' both end positions record the connection, so the order of the walk decides which struts are
' kept. AddStrutFromLineSegment turns one such line into a Strut3DD with stage activation. The
' rest merges crossing rakers from two walers into single struts, builds a base slab sized from a
' raker's geometry, and writes staged topo points for the excavation surface.
Imports DeepEx2
Imports netDxf.Blocks
Imports netDxf.Entities
Imports netDxf.Tables
Imports Networker
Imports OpenTK.Graphics.OpenGL
Imports System.Linq
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Namespace DEEPEX2014
Partial Module MOD_3D_Wizard
    Partial Class WizardDeepEX3D
        'GENERATES STRUTS FROM WALER SUPPORT POSITIONS WITH PLAN LIMIT LENGTH 

        Private Shared Sub GenerateStrutLinesForMaxLengthLimit(ByRef wlPOS As List(Of WalerSupportPosList), ByRef iWLP As List(Of Integer), ByRef nSTR As Integer, ByRef i2 As Integer, ByRef STR3D As List(Of Strut3DD), ByRef NameChar As String, ByRef Lfree As Double, ByRef Az As Double, ByRef iSP As Integer, ByRef P3 As Project3D_Deep, ByRef WLS As List(Of WaleSegment), ByRef Space As Double, ByRef n5 As Integer, ByRef MyN0 As Integer, ByRef StrutSectionType As Integer, ByRef IsActive() As Boolean, ByRef MyLineList As List(Of LineSegment), Optional LimitLength As Double = -1, Optional ExamineIntersectingAtCheck As Boolean = True, Optional ReverseCheck As Boolean = False)

            ' Only chooses the order in which support positions are offered for connection; every
            ' line is accepted or rejected in AddStrutFromWalerSupportPos, so positions visited
            ' earlier win when two candidate lines would cross.
            Dim in1 As Integer
            Dim iINeg As Integer
            Dim iIPos As Integer
            Dim iIStep As Integer


            ' By default the walk runs from the first to the last entry of iWLP; ReverseCheck runs
            ' it from last to first with step -1. Either way each entry of iWLP is a waler index
            ' into wlPOS.
            iIStep = 1
            iINeg = 0
            iIPos = iWLP.Count - 1

            If ReverseCheck Then
                iINeg = iWLP.Count - 1
                iIPos = 0
                iIStep = -1
            End If

            'BASES STRUTS ON THE EXCAVATION PERIMETER (CONNECTED WITH WALERS CROSSING THEM)

            If wlPOS.Count = 3 Then 'SEMI CIRCLES / OR DOUBLE CURVE WALER SUPPORT (ONLY 3 POS)

                ' Tests I1, the position in iWLP, not in1, so in reverse mode the special case is
                ' handled on the last pass rather than the first.
                For I1 = iINeg To iIPos Step iIStep
                    in1 = iWLP.Item(I1)
                    If I1 = 0 Then
                        Try
                            If wlPOS.Item(in1).POS IsNot Nothing Then
                                If wlPOS.Item(in1).POS.Count > 0 Then

                                    ' For an even count, each position in the first half is paired
                                    ' with its mirror from the end. With 4 positions the calls go
                                    ' 0, 3, then 1, 2.
                                    If IsEven(wlPOS.Item(in1).POS.Count) Then 'SEMI CIRCLES ONE STRUT WITH TWO COMPONENTS AT INTERM POINT (TWO-LEGED STRUT)
                                        Dim i1b As Integer = wlPOS.Item(in1).POS.Count - 1
                                        ' POS.Count / 2 is a Double division, but the count is
                                        ' even here, so the bound is a whole number.
                                        For i11 As Integer = 0 To wlPOS.Item(in1).POS.Count / 2 - 1
                                            AddStrutFromWalerSupportPos(wlPOS, in1, i11, nSTR, i2, STR3D, NameChar, Lfree, Az, iSP, P3, WLS, Space, n5, MyN0, StrutSectionType, IsActive, MyLineList, LimitLength, ExamineIntersectingAtCheck)
                                            AddStrutFromWalerSupportPos(wlPOS, in1, i1b, nSTR, i2, STR3D, NameChar, Lfree, Az, iSP, P3, WLS, Space, n5, MyN0, StrutSectionType, IsActive, MyLineList, LimitLength, ExamineIntersectingAtCheck)
                                            i1b -= 1
                                        Next

                                    Else 'DOUBLE CURVE WALER SUPPORT (ONLY 3 POS)

                                        ' Re-entrant supports offer their positions in plain
                                        ' ascending order.
                                        If wlPOS(in1).IsReEntrant Then
                                            For i11 As Integer = 0 To wlPOS.Item(in1).POS.Count - 1
                                                AddStrutFromWalerSupportPos(wlPOS, in1, i11, nSTR, i2, STR3D, NameChar, Lfree, Az, iSP, P3, WLS, Space, n5, MyN0, StrutSectionType, IsActive, MyLineList, LimitLength, ExamineIntersectingAtCheck)
                                            Next
                                        Else
                                            ' Otherwise positions are offered alternately from
                                            ' both ends toward the middle. With 5 positions the
                                            ' calls go 0, 4, 1, 3, 2: after 2 the end index equals
                                            ' i11, so the loop exits. With 4 positions they go 0,
                                            ' 3, 1, 2, and the loop exits once i11 + 1 meets i1B.
                                            Dim i1B As Integer = wlPOS.Item(in1).POS.Count - 1
                                            For i11 As Integer = 0 To wlPOS.Item(in1).POS.Count - 1
                                                AddStrutFromWalerSupportPos(wlPOS, in1, i11, nSTR, i2, STR3D, NameChar, Lfree, Az, iSP, P3, WLS, Space, n5, MyN0, StrutSectionType, IsActive, MyLineList, LimitLength, ExamineIntersectingAtCheck)
                                                If i1B > i11 Then
                                                    AddStrutFromWalerSupportPos(wlPOS, in1, i1B, nSTR, i2, STR3D, NameChar, Lfree, Az, iSP, P3, WLS, Space, n5, MyN0, StrutSectionType, IsActive, MyLineList, LimitLength, ExamineIntersectingAtCheck)
                                                    ' Stops once the two indexes are adjacent, so no
                                                    ' position is offered twice.
                                                    If i11 + 1 = i1B Then Exit For
                                                    i1B -= 1
                                                Else
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If

                                End If
                            End If

                        Catch ex As Exception
                            ' A failure on one waler is shown in a message box and the loop moves
                            ' on to the next waler.
                            MsgBox(ex.ToString)
                        End Try

                    Else

                        ' Every waler except the one at I1 = 0 uses the same re-entrant or
                        ' end-to-middle order as the odd-count branch.
                        Try
                            If wlPOS.Item(in1).POS IsNot Nothing Then
                                If wlPOS.Item(in1).POS.Count > 0 Then
                                    If wlPOS.Item(in1).IsReEntrant Then
                                        For i11 As Integer = 0 To wlPOS.Item(in1).POS.Count - 1
                                            AddStrutFromWalerSupportPos(wlPOS, in1, i11, nSTR, i2, STR3D, NameChar, Lfree, Az, iSP, P3, WLS, Space, n5, MyN0, StrutSectionType, IsActive, MyLineList, LimitLength, ExamineIntersectingAtCheck)
                                        Next
                                    Else
                                        Dim i1B As Integer = wlPOS.Item(in1).POS.Count - 1
                                        For i11 As Integer = 0 To wlPOS.Item(in1).POS.Count - 1
                                            AddStrutFromWalerSupportPos(wlPOS, in1, i11, nSTR, i2, STR3D, NameChar, Lfree, Az, iSP, P3, WLS, Space, n5, MyN0, StrutSectionType, IsActive, MyLineList, LimitLength, ExamineIntersectingAtCheck)
                                            If i1B > i11 Then
                                                AddStrutFromWalerSupportPos(wlPOS, in1, i1B, nSTR, i2, STR3D, NameChar, Lfree, Az, iSP, P3, WLS, Space, n5, MyN0, StrutSectionType, IsActive, MyLineList, LimitLength, ExamineIntersectingAtCheck)
                                                If i11 + 1 = i1B Then Exit For
                                                i1B -= 1
                                            Else
                                                Exit For
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                            MsgBox(ex.ToString)
                        End Try
                    End If
                Next

            Else

                'POLYGONS OR POLYLINES

                For I1 = iINeg To iIPos Step iIStep
                    ' Polygon and polyline layouts apply that order to every waler, with no
                    ' special first case.
                    in1 = iWLP.Item(I1)
                    Try
                        If wlPOS.Item(in1).POS IsNot Nothing Then
                            If wlPOS.Item(in1).POS.Count > 0 Then
                                If wlPOS.Item(in1).IsReEntrant Then
                                    For i11 As Integer = 0 To wlPOS.Item(in1).POS.Count - 1
                                        AddStrutFromWalerSupportPos(wlPOS, in1, i11, nSTR, i2, STR3D, NameChar, Lfree, Az, iSP, P3, WLS, Space, n5, MyN0, StrutSectionType, IsActive, MyLineList, LimitLength, ExamineIntersectingAtCheck)
                                    Next
                                Else
                                    Dim i1B As Integer = wlPOS.Item(in1).POS.Count - 1
                                    For i11 As Integer = 0 To wlPOS.Item(in1).POS.Count - 1
                                        AddStrutFromWalerSupportPos(wlPOS, in1, i11, nSTR, i2, STR3D, NameChar, Lfree, Az, iSP, P3, WLS, Space, n5, MyN0, StrutSectionType, IsActive, MyLineList, LimitLength, ExamineIntersectingAtCheck)
                                        If i1B > i11 Then
                                            AddStrutFromWalerSupportPos(wlPOS, in1, i1B, nSTR, i2, STR3D, NameChar, Lfree, Az, iSP, P3, WLS, Space, n5, MyN0, StrutSectionType, IsActive, MyLineList, LimitLength, ExamineIntersectingAtCheck)
                                            If i11 + 1 = i1B Then Exit For
                                            i1B -= 1
                                        Else
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        MsgBox(ex.ToString)
                    End Try
                Next

            End If

        End Sub
        ''' <summary>
        ''' Tries to join one support position, given by waler list index iWL1 and position iPOS1,
        ''' to its closest acceptable position. It changes only the line lists and the connection
        ''' lists of the two positions.
        ''' </summary>
        Private Shared Sub AddStrutFromWalerSupportPos(ByRef wlPOS As List(Of WalerSupportPosList), ByRef iWL1 As Integer, ByRef iPOS1 As Integer, ByRef nSTR As Integer, ByRef i2 As Integer, ByRef STR3D As List(Of Strut3DD), ByRef NameChar As String, ByRef Lfree As Double, ByRef Az As Double, ByRef iSP As Integer, ByRef P3 As Project3D_Deep, ByRef WLS As List(Of WaleSegment), ByRef Space As Double, ByRef n5 As Integer, ByRef MyN0 As Integer, ByRef StrutSectionType As Integer, ByRef IsActive() As Boolean, ByRef MyLineList As List(Of LineSegment), Optional LimitLength As Double = -1, Optional ExamineIntersectingAtCheck As Boolean = True)
            Dim mypos2 As WalerSupportPos

            Try
                ' A position that already has a connection is skipped. Because both ends are
                ' marked below, each accepted line uses up both of its positions.
                If wlPOS.Item(iWL1).POS(iPOS1).ConnectedWaler.Count = 0 Then
                    ' Any limit on the candidate search, including LimitLength, the lines already
                    ' in MyLineList and the fixed True flags, is applied inside
                    ' FindClosestAcceptablePosition; Nothing means no partner.
                    mypos2 = wlPOS.Item(iWL1).FindClosestAcceptablePosition(iWL1, iPOS1, wlPOS, True, MyLineList, LimitLength, True)
                    If mypos2 IsNot Nothing Then
                        Dim MyLine As New LineSegment
                        Copy_Node3D(wlPOS.Item(iWL1).POS.Item(iPOS1).N, MyLine.N1)
                        Copy_Node3D(wlPOS.Item(mypos2.WalerPosListIndex).POS.Item(mypos2.MyIndex).N, MyLine.N2)
                        MyLine.Waler1 = wlPOS.Item(iWL1).WalerIndex
                        MyLine.Waler2 = wlPOS.Item(mypos2.WalerPosListIndex).WalerIndex
                        MyLine.Offset1 = wlPOS.Item(iWL1).POS.Item(iPOS1).Offset
                        MyLine.Offset2 = wlPOS.Item(mypos2.WalerPosListIndex).POS.Item(mypos2.MyIndex).Offset

                        ' The crossing test runs against P3.tempLines, which holds every line
                        ' accepted so far in this run and across calls. A crossing candidate is
                        ' simply dropped, and the position stays free.
                        If MyLine.IntersectsOtherLines(P3.tempLines) = False Then
                            P3.tempLines.Add(MyLine)
                            MyLineList.Add(MyLine)
                            ' The connection is stored three ways on each side: waler index, waler
                            ' list index and position index. Later code can find the partner
                            ' position from either end.
                            wlPOS.Item(iWL1).POS.Item(iPOS1).ConnectedWaler.Add(mypos2.WalerIndex)
                            wlPOS.Item(iWL1).POS.Item(iPOS1).ConnectedWalerPosListIndex.Add(mypos2.WalerPosListIndex)
                            wlPOS.Item(iWL1).POS.Item(iPOS1).ConnectedPosIndex.Add(mypos2.MyIndex)

                            ' Mirror record on the partner position, pointing back to iWL1 and
                            ' iPOS1.
                            wlPOS.Item(mypos2.WalerPosListIndex).POS.Item(mypos2.MyIndex).ConnectedWaler.Add(wlPOS.Item(iWL1).WalerIndex)
                            wlPOS.Item(mypos2.WalerPosListIndex).POS.Item(mypos2.MyIndex).ConnectedWalerPosListIndex.Add(iWL1)
                            wlPOS.Item(mypos2.WalerPosListIndex).POS.Item(mypos2.MyIndex).ConnectedPosIndex.Add(iPOS1)

                        End If
                    End If
                End If
            Catch ex As Exception
                ' Errors such as an out-of-range index are shown and swallowed, so the caller goes
                ' on with the next position.
                MsgBox(ex.ToString)
            End Try
        End Sub
        ''' <summary>
        ''' Builds one Strut3DD from a line made by AddStrutFromWalerSupportPos. It uses the line's
        ''' waler indexes and offsets, and the N1 node of each waler segment, for the two ends.
        ''' </summary>
        Private Shared Sub AddStrutFromLineSegment(ByRef MyLine As LineSegment, ByRef nSTR As Integer, ByRef i2 As Integer, ByRef STR3D As List(Of Strut3DD), ByRef NameChar As String, ByRef Lfree As Double, ByRef Az As Double, ByRef iSP As Integer, ByRef P3 As Project3D_Deep, ByRef WLS As List(Of WaleSegment), ByRef Space As Double, ByRef n5 As Integer, ByRef MyN0 As Integer, ByRef StrutSectionType As Integer, ByRef IsActive() As Boolean)
            Dim I2o As Double = MyLine.Offset1
            Dim L2o As Double = MyLine.Offset2

            ' i2 keeps the running number used in the strut name. The nSTR increment is
            ' overwritten two lines below by the index of the strut just added.
            nSTR += 1
            i2 += 1

            STR3D.Add(New Strut3DD(False, P3))
            ' nSTR ends up as the list index of the new strut, which is what the following
            ' assignments rely on.
            nSTR = STR3D.Count - 1
            Define_Strut3D(STR3D.Item(nSTR), NameChar & i2, I2o, L2o, True, True,
                           MyLine.Waler1, MyLine.Waler2, iSP, WLS.Item(MyLine.Waler1).N1, WLS.Item(MyLine.Waler2).N1, Space,
                            n5 + MyN0, StrutSectionType, True, P3)
            STR3D.Item(nSTR).GENERALTYPE = 0
            STR3D.Item(nSTR).Luser = Lfree
            STR3D.Item(nSTR).AngleZ = Az
            STR3D.Item(nSTR).UserActive = True
            ' Adds the ends to the name Define_Strut3D gave. Example: Waler1 2 at offset 1.2345
            ' and Waler2 5 at offset 3.14159 give " 2-1.23 to 5-3.142". The first offset is
            ' rounded to 2 decimals and the second to 3.
            STR3D.Item(nSTR).Name = STR3D.Item(nSTR).Name & " " & MyLine.Waler1 & "-" & Math.Round(I2o, 2) & " to " & MyLine.Waler2 & "-" & Math.Round(MyLine.Offset2, 3)
            ' Copies stage flags 0..n5 of the input into stages MyN0..MyN0+n5 of the strut.
            ' IsActive must hold at least n5 + 1 entries. Example: MyN0 = 2 and n5 = 3 fill stages
            ' 2 to 5 from inputs 0 to 3.
            For j1 As Integer = 0 To n5
                STR3D.Item(nSTR).IsActive(j1 + MyN0) = IsActive(j1)
            Next
            ' Stages before the offset MyN0 are switched off, so the strut starts at stage MyN0 at
            ' the earliest.
            If MyN0 > 0 Then
                For j1 As Integer = 0 To MyN0 - 1
                    STR3D.Item(nSTR).IsActive(j1) = False
                Next
            End If
        End Sub
        ''' <summary>
        ''' Pairs each raker on WL1 with a raker on WL2 that crosses it in plan. The WL1 raker is
        ''' extended to end where the WL2 raker starts, and the WL2 raker is then removed from L.
        ''' </summary>
        Public Shared Sub MergeIntersectingRakersAtWalers(ByRef P3 As Project3D_Deep, ByRef L As List(Of Strut3DD), ByRef WL1 As WaleSegment, ByRef WL2 As WaleSegment)

            'FINDS INTERSECTING RAKERS AND GETS THEM TOGETHER 

            Dim MyList1 As List(Of Integer) = Strut3DD.ReturnIndexesAttachedToWaler(L, WL1.Tag, 1)
            ' Both lists hold indexes into L, not waler numbers. The later names myWaler1 and
            ' myWaler2 also hold these strut indexes.
            Dim MyList2 As List(Of Integer) = Strut3DD.ReturnIndexesAttachedToWaler(L, WL2.Tag, 1)
            Dim MyDist As New List(Of Double)
            Dim MyResult As New List(Of Double())

            ' Each result row is {index on WL1, index on WL2, plan distance between their start
            ' points}. Indexes are kept as Double only to share the array.
            For i1 As Integer = 0 To MyList1.Count - 1
                For I2 As Integer = 0 To MyList2.Count - 1
                    If Strut3DD.ItemsIntersectPlan(L.Item(MyList1(i1)), L.Item(MyList2(I2)), P3) Then
                        Dim MyResultItem() As Double = {MyList1(i1), MyList2(I2), Strut3DD.DistanceStartPlanItems(L.Item(MyList1(i1)), L.Item(MyList2(I2)), P3)}
                        MyResult.Add(MyResultItem)
                    End If
                Next
            Next
            ' No crossing pair means L is left unchanged.
            If MyResult.Count = 0 Then Exit Sub

            'HAS FOUND INTERSECTING ITEMS, FINDS THE CLOSEST ONE

            If MyResult.Count > 1 Then
                ' Exchange sort that puts rows in ascending distance, so the closest crossing
                ' pairs are merged first.
                For i1 As Integer = 0 To MyResult.Count - 2
                    For i2 As Integer = i1 + 1 To MyResult.Count - 1
                        If CDbl(MyResult(i1).GetValue(2)) > CDbl(MyResult(i2).GetValue(2)) Then
                            SwapArrayValues(MyResult(i1), MyResult(i2))
                        End If
                    Next
                Next
            End If

            'NOW WORKS WITH THE CLOSEST RESULTS ACCCORDING TO WAL2 (THERE CAN BE INTERSECTION BETWEEN RI TO W1 AND W2 WITH DIFFERENT RJ)
            'FIRST, GETS INDEXES OF RAKERS TO BE REMOVED

            Dim MyIndexesToRemove As New List(Of Integer)
            ' Holds the WL1 rakers already extended, so each one is merged at most once.
            Dim MyIndexesConnectedToWater1 As New List(Of Integer)

            For i1 As Integer = 0 To MyResult.Count - 1
                Dim myWaler1 As Integer = CInt(MyResult(i1).GetValue(0))
                Dim myWaler2 As Integer = CInt(MyResult(i1).GetValue(1))
                ' Greedy pick in distance order. A pair is used only if its WL1 raker is still
                ' unmerged and its WL2 raker is not already taken. Example: rows (3,7,1.0) and
                ' (3,8,2.0) merge only 3 with 7.
                If MyIndexesConnectedToWater1.Contains(myWaler1) = False And MyIndexesToRemove.Contains(myWaler2) = False Then

                    'FOUND ONE TO MERGE
                    MyIndexesConnectedToWater1.Add(myWaler1)

                    'MERGE BY USING THE STARTING POINT (N1) OF STRUT L(myWaler2) AS THE ENDING POINT (N2) OF STRUT L(myWaler1)
                    MergeIntersectingRakersToStrutsFinal(L.Item(myWaler1), L.Item(myWaler2))
                    If MyIndexesToRemove.Contains(myWaler2) = False Then MyIndexesToRemove.Add(myWaler2)

                End If
            Next

            'REMOVES THE DOUBLED STRUTS WHICH HAVE BEEN INTEGRATED INTO OTHER ONES AS A PATH

            If MyIndexesToRemove.Count > 0 Then
                ' Removal runs from the highest index down, so each RemoveAt leaves the indexes
                ' still to be removed in place.
                MyIndexesToRemove.Sort()
                For i1 As Integer = MyIndexesToRemove.Count - 1 To 0 Step -1
                    L.RemoveAt(MyIndexesToRemove.Item(i1))
                Next

            End If

        End Sub
        ''' <summary>
        ''' Turns R1 into a strut (GENERALTYPE 0) whose second end takes over R2's first end: waler
        ''' flag, waler index, tag, offset and node. R2 itself is not changed.
        ''' </summary>
        Public Shared Sub MergeIntersectingRakersToStrutsFinal(ByRef R1 As Strut3DD, ByRef R2 As Strut3DD)
            R1.GENERALTYPE = 0
            R1.UseWaleN2 = R2.UseWaleN1
            R1.WL2_Index = R2.WL1_Index
            R1.WL2_TAG = R2.WL1_TAG
            R1.OFFset2 = R2.OFFset1
            R1.N2 = R2.N1
        End Sub
        ''' <summary>
        ''' Swaps two arrays element by element through SwapValues up to v1's upper bound, so v2
        ''' must be at least as long. Here both rows have three entries.
        ''' </summary>
        Public Shared Sub SwapArrayValues(ByRef v1 As Double(), ByRef v2 As Double())
            For i1 As Integer = 0 To v1.GetUpperBound(0)
                SwapValues(v1(i1), v2(i1))
            Next
        End Sub
        ''' <summary>
        ''' Builds a base slab inside wall perimeter iWP at elevation ExcFinal. It adds a new
        ''' perimeter and nodes to P3, and a new slab section if no existing one matches the
        ''' thickness. The slab itself is returned to the caller.
        ''' </summary>
        Public Shared Function GenerateBaseSlabForRakerWizard(ByRef P3 As Project3D_Deep, ByRef iWP As Integer, ByRef ExcFinal As Double) As Slab3D
            'TEST PROPERTIES
            Dim Wales = WaleSegment.ReturnListOnWallPerimeter(iWP, P3.WaleSegments)


            ' Without perimeter wales there is no raker level to measure from, so no slab is
            ' built.
            If Wales Is Nothing Then Return Nothing
            If Wales.Count = 0 Then Return Nothing
            ' waleZ is the smallest Z among the perimeter wales. The raker match below rounds both
            ' sides to 3 decimals.
            Dim waleZ As Double = Wales.Item(0).Z
            For Each wl In Wales
                waleZ = Math.Min(waleZ, wl.Z)
            Next
            'FINDS A STRUT ATTACHED TO THE RASTER WITH THE LOWEST WALE Z AT THE FULL PLAN LENGTH
            Dim RakerLeng As Double = -1
            ' RakerLeng is the raker's plan length and RakerLenh the elevation of its lower end.
            ' If no raker matches, they keep -1 and 0, and both stage indexes stay 0.
            Dim RakerLenh As Double = 0
            Dim IND1, IND2 As Integer
            IND1 = 0
            IND2 = 0
            ' Takes the first raker (GENERALTYPE 1) whose elevation matches the lowest wale at 3
            ' decimals. Later matches are ignored.
            For Each str As MOD_Struts3D.Strut3DD In P3.Struts3D
                If str.GENERALTYPE = 1 Then
                    If Math.Round(str.ReturnMyElevation(P3.NODES, P3.WaleSegments, P3.Struts3D), 3) = Math.Round(waleZ, 3) Then
                        ' Example: Luser 10 at AngleZ 30 gives plan length 8.660. With waleZ -2,
                        ' the lower end is at -2 - 5 = -7.
                        RakerLeng = str.Luser * Math.Abs(Math.Cos(RAD(str.AngleZ)))
                        RakerLenh = waleZ - Math.Abs(Math.Sin(RAD(str.AngleZ))) * str.Luser
                        'ALSO GETS ACTIVATION TIMES
                        For i1 As Integer = 0 To str.IsActive.GetUpperBound(0)
                            ' IND1 is the first stage in which the raker is active, and IND2 is
                            ' its last stage index. The slab is later made active over that range.
                            If str.IsActive(i1) = True Then
                                IND1 = i1
                                IND2 = str.IsActive.GetUpperBound(0)
                                Exit For
                            End If
                        Next
                        'EXIT
                        Exit For
                    End If
                End If
            Next

            'IND1 AND IND2 INDEXES OF THE STARTING AND ENDING INDEXES CONSIDERING ALL THE -PARTIAL- INDEXES. THEY
            'SHOULD BE ALIGNED TO ALL THE OTHER ELEMENTS OF THE B/F EXCAVATION MODEL

            Dim myPerimeter As Perimeter3D = P3.Perimeters3D.Item(P3.WallPerimeters.Item(iWP).PER_Index)

            'GENERATES THE POINTS FOR THE BASE SLAB. CHECKS TO DELETE AND EVENTUALLY CHOOSES WHICH J11 SIDE TO EXPORT
            'DEFINE NODES FOR J11 EXPORT INTO .PER FILE
            Dim newPer As List(Of NODE) = myPerimeter.GetPerimeterPlanNodes(-RakerLeng, P3.NODES, P3.NODES_VAR)
            ' The j1 count in this loop is reset right after; the loop only names the new nodes
            ' NI0, NI1, … and gives a tag to those without one.
            Dim j1 As Integer = P3.NODES.Count
            For i1 As Integer = 0 To newPer.Count - 1
                j1 += 1
                newPer.Item(i1).Name = "NI" & i1
                If newPer.Item(i1).TAG = "" Then
                    newPer.Item(i1).TAG = NODE.SetNextTag
                End If
            Next
            ' j1 is the count before the new nodes are appended, so j1 + i1 is each new node's
            ' position in P3.NODES.
            j1 = P3.NODES.Count

            'WE DON'T WANT THEM INTO J11 EXPORT, BUT INTO PRIOR PROJECT NODES (THEN WE WILL HIDE J11 NODES)
            P3.NODES.AddRange(newPer)

            ' The new perimeter refers to the appended nodes by those indexes and tags. The nodes'
            ' Z is set to the final excavation level.
            Dim MyNewPerimeter As New Perimeter3D(True)
            For i1 As Integer = 0 To newPer.Count - 1
                newPer.Item(i1).Index = j1 + i1
                MyNewPerimeter.AddNode(j1 + i1, newPer.Item(i1).TAG, False)
                'ELEVATION FIXED TO ZFINAL (THE ELEVATION OF THE SLAB IS THE ELEVATION OF THE FINAL EXCAVATION... IT'S PLAN HEIGHT IS SIMULATED WITH EQUAL STRENGTH INERTIA REDUCTION OR BUOYANCY REDUCTION)
                newPer.Item(i1).Z = ExcFinal

            Next
            MyNewPerimeter.Name = "Internal slab perimeter " & iWP
            P3.Perimeters3D.Add(MyNewPerimeter)
            Dim MySlab As New Slab3D(True, P3)
            MySlab.Name = "Base slab"
            MySlab.UserActive = True
            ' The perimeter was just added at the end of Perimeters3D, so its index is Count - 1.
            MySlab.PER_Index = P3.Perimeters3D.Count - 1
            MySlab.Allign = 3
            MySlab.Z = ExcFinal
            MySlab.UserZ = True
            MySlab.ConnectionType = 3

            'CHECKS FOR H VALUE EXCAVATION
            Dim MyThk As Double = RakerLenh - ExcFinal
            ' Thickness is the vertical gap between the raker's lower end and ExcFinal, converted
            ' by ConvLD. Example: -7 and -9 give 2 × ConvLD.
            If MyThk < 0 Then MyThk = Math.Abs(MyThk)
            MyThk = MyThk * P3.GeneralInfo.ConvLD

            ' Reuses the first slab section whose H equals the thickness exactly. Any other value,
            ' however close, creates a new section.
            Dim iSlabSection As Integer = -1
            For i1 As Integer = 0 To P3.Slabs.GetUpperBound(0)
                If P3.Slabs(i1).H = MyThk Then
                    iSlabSection = i1
                    Exit For
                End If
            Next

            'IF ITEM MUST GENERATE A NEW SLAB SECTION
            If iSlabSection < 0 Then
                ' Section 0 serves as the template. Only name, H, area H × Bf and Ixx are
                ' replaced.
                Dim MyNewSlabSection As New ConcreteSection(0)
                P3.Slabs(0).Copy(MyNewSlabSection)
                MyNewSlabSection.Name = "Base slab"
                MyNewSlabSection.H = MyThk
                MyNewSlabSection.A = MyNewSlabSection.H * MyNewSlabSection.Bf
                MyNewSlabSection.Ixx = RectIxx(MyNewSlabSection.Bf, MyNewSlabSection.H)
                Dim iTemp As Integer = P3.Slabs.GetUpperBound(0)
                ' The section array grows by one, and the new section is copied into the new last
                ' slot, whose index the slab then uses.
                ReDim Preserve P3.Slabs(iTemp + 1)
                MyNewSlabSection.Copy(P3.Slabs(iTemp + 1))
                'SINCE THE LAST COPIED ITEM IS NOT INCLUDED AS A REFERENCE ITEM TO THE 3D DEEPEX 3D, BUT IS ONLY A VARIABLE TO COPY THE INPUT ITEM, 
                'AFTER COPY WE CONFIRM THAT ITEM IS CONNECTED TO 3D DEEPEX 3D MEMORY ADDRESS BY ADDING W.G. TO THE 3D DEEPEX BASE SECTIONS
                '(THIS IS THE ORIGINAL MISTAKE WHICH CALLED MANY PROBLEMS)
                iSlabSection = iTemp + 1
            End If
            'END OF CUSTOM SECTION ***********************************************************************************************************************


            'READS STAGES NUMBER FROM ACTIVITIES. THEREFORE, WE MUST INSERT THE WALES ONLY WHEN CREATOR HAS ENDED...
            ReDim MySlab.IsActive(IND2)
            ' IsActive gets IND2 + 1 entries, with stages IND1 to IND2 switched on.
            MySlab.SetActiveState(IND1, IND2, True)
            MySlab.SL_Index = iSlabSection
            MySlab.IsBaseSlab = True
            Return MySlab
        End Function
        Public Shared Sub AdjustExcavationForInternalSlabRakers(ByRef sur As Surface3D, ByRef iPER As Integer, ByRef offset As Double, ByRef PER As Perimeter3D, ByRef P3 As Project3D_Deep)
            'FINALLY THIS IS THE OPERATION
            If sur.Zuser.GetUpperBound(0) <= 0 Then Exit Sub

            ' Builds staged topo points for surface sur: the inner perimeter at offset 0 and the
            ' same perimeter at -offset, both at each stage's level, plus perimeter PER at -offset
            ' with its own elevations.
            Dim MyPer As Perimeter3D = P3.Perimeters3D.Item(iPER)
            Dim MyInternalPerimeter As List(Of NODE) = MyPer.GetPerimeterPlanNodes(0, P3.NODES, P3.NODES_VAR)
            ' The -offset lists are given to GetPerimeterPlanNodes as a negated offset, in the
            ' same way as the base slab perimeter.
            Dim MyOffsetExcavationPerimeter As List(Of NODE) = P3.Perimeters3D.Item(iPER).GetPerimeterPlanNodes(-offset, P3.NODES, P3.NODES_VAR)
            Dim MyTopoZPointsAtEndOfExcavation As List(Of NODE) = PER.GetPerimeterPlanNodes(-offset, P3.NODES, P3.NODES_VAR)

            ' Any earlier StageTopo is replaced. Surfaces with fewer than two Zuser entries keep
            ' theirs because of the early exit.
            sur.StageTopo = New List(Of TopoStageCollection)
            ' Only the intermediate levels get a collection; the first and last Zuser entries are
            ' skipped. Example: four levels give stages 1 and 2, and two levels give an empty
            ' list.
            For i1 As Integer = 1 To sur.Zuser.GetUpperBound(0) - 1
                Dim MyTopoCollection As New TopoStageCollection
                MyTopoCollection.MyStage = i1

                'ADDS NODES TOPO: TAKES VALUES AT ELEVATION WITH THE ADD NODE TOPO SUB
                AddNodesToTopoCollection(MyTopoCollection, MyInternalPerimeter, True, sur.Zuser(i1))
                AddNodesToTopoCollection(MyTopoCollection, MyOffsetExcavationPerimeter, True, sur.Zuser(i1))

                'ADDS ALL OF THE PERIMETER POINTS I11 DEEP AT THE END OF EXCAVATION
                AddNodesToTopoCollection(MyTopoCollection, MyTopoZPointsAtEndOfExcavation)

                ' Marks each stage collection with ActivateType OnlyInternal before it is added.
                MyTopoCollection.ActivateType = TopoActivateType.OnlyInternal
                sur.StageTopo.Add(MyTopoCollection)
            Next


        End Sub
        ''' <summary>
        ''' Passes the nodes on to AddNodesToTopoPoints. ELVAL is passed only when ForcedElevation
        ''' is True; otherwise the call leaves out the elevation.
        ''' </summary>
        Public Shared Sub AddNodesToTopoCollection(ByRef s As TopoStageCollection, ByRef L As List(Of NODE), Optional ForcedElevation As Boolean = False, Optional ELVAL As Double = 0)
            If ForcedElevation Then
                s.AddNodesToTopoPoints(L, False, ELVAL)
            Else
                s.AddNodesToTopoPoints(L, False)
            End If
        End Sub


    End Class
End Module
End Namespace
