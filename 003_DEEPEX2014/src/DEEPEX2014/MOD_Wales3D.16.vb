' Collects the supports that bear on one wale segment, locates positions along it, reduces its
' beam results to peak values, and converts wale reactions back into support forces. The Position
' routines add supports to this segment's lists. Anchors are matched by their wale start or end
' link. Other wale segments are matched when they are extended onto this one. Entries go either
' into four parallel ByRef arrays (distance LS3, kind typ3, side MySD, source index N_SP) or into
' WalerFixityHelper records, so calling several of them in turn builds one combined list.
' PassLoadToSupports reads the same N_SP/TYP3D/MySD layout, with a matching FXtotal array, to
' write forces back to struts and anchors. The ReturnMax functions read the per-stage peaks that
' SetMaxMomentShearStage stores.
Namespace DEEPEX2014
Partial Module MOD_Wales3D

    Partial Public Class WaleSegment

        ''' <summary>
        ''' Appends one entry per active anchor link that ends on this segment (index MyIndex),
        ''' skipping links that go to a bracing line instead. typ3 is always 1 here, MySD is 0 for
        ''' the anchor's wale-1 link and 1 for its wale-2 link, and N_SP holds the anchor's position
        ''' in S3.
        ''' </summary>
        Private Sub PositionAnchorArrays(ByRef S3 As List(Of Anchor3D), ByRef MyN As Integer, ByRef LS3() As Double, ByRef typ3() As Integer, ByRef MySD() As Integer, ByRef MyIndex As Integer, ByRef N_SP() As Integer, ByRef Lwale As Double, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), OptConsiderWalerExtensions As Boolean)
            Dim I As Integer
            Dim iX1 As Integer = -1
            ' Appending starts after whatever the arrays already hold, so a Nothing LS3 gives a
            ' first index of 0. typ3, MySD and N_SP are expected to be the same length as LS3.
            If Not LS3 Is Nothing Then iX1 = LS3.GetUpperBound(0)

            If Not S3 Is Nothing Then
                Dim jj As Integer
                For I = 0 To S3.Count - 1
                    ' Clamps the stage index to the last stored stage: MyN = 5 with IsActive(0..3)
                    ' checks stage 3.
                    jj = Math.Min(MyN, S3(I).IsActive.GetUpperBound(0)) ' in case the number of stages gets modified
                    If Not S3(I).IsActive(jj) Then Continue For

                    If S3(I).UseWale1() And Not S3(I).ConnectToBracingLineStart Then
                        If S3(I).WS_Index1 = MyIndex Then ' it is connected to wale start
                            iX1 += 1
                            ' All four arrays grow together so that one index keeps describing one
                            ' support.
                            ReDim Preserve LS3(iX1)
                            ReDim Preserve typ3(iX1)
                            ReDim Preserve MySD(iX1)
                            ReDim Preserve N_SP(iX1)
                            typ3(iX1) = 1
                            ' True asks for the distance of the anchor's wale-1 connection,
                            ' measured from this segment's start node.
                            LS3(iX1) = S3(I).DistanceFromStartWaleNode(Me, True, NN, NV, WP, WLS, OptConsiderWalerExtensions)
                            MySD(iX1) = 0
                            N_SP(iX1) = I
                        End If
                    End If

                    ' Tested independently of the wale-1 branch, so an anchor whose two links both
                    ' target this segment appears twice, once with MySD 0 and once with MySD 1.
                    If S3(I).UseWale2() And Not S3(I).ConnectToBracingLineEND Then
                        If S3(I).WS_Index2 = MyIndex Then ' it is connected to wale end
                            iX1 += 1
                            ReDim Preserve LS3(iX1)
                            ReDim Preserve typ3(iX1)
                            ReDim Preserve MySD(iX1)
                            ReDim Preserve N_SP(iX1)
                            typ3(iX1) = 1
                            LS3(iX1) = S3(I).DistanceFromStartWaleNode(Me, False, NN, NV, WP, WLS, OptConsiderWalerExtensions)
                            MySD(iX1) = 1
                            N_SP(iX1) = I
                        End If
                    End If
                Next
            End If
        End Sub
        ''' <summary>
        ''' Same selection as the private overload, except that OptIgnoreActive = True also takes
        ''' anchors that are inactive in stage MyN.
        ''' </summary>
        Public Sub PositionAnchorArrays(ByRef S3 As List(Of Anchor3D), ByRef MyN As Integer, ByRef LS3() As Double, ByRef typ3() As Integer, ByRef MySD() As Integer, ByRef MyIndex As Integer, ByRef N_SP() As Integer, ByRef Lwale As Double, ByRef OptIgnoreActive As Boolean, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), ByRef OptConsiderWalerExtensions As Boolean)
            Dim I As Integer
            Dim iX1 As Integer = -1
            If Not LS3 Is Nothing Then iX1 = LS3.GetUpperBound(0)

            If Not S3 Is Nothing Then
                Dim jj As Integer
                For I = 0 To S3.Count - 1
                    jj = Math.Min(MyN, S3(I).IsActive.GetUpperBound(0)) ' in case the number of stages gets modified
                    ' When OptIgnoreActive is True the clamped stage index is computed but never
                    ' tested.
                    If Not OptIgnoreActive Then
                        If Not S3(I).IsActive(jj) Then Continue For
                    End If
                    If S3(I).UseWale1() And Not S3(I).ConnectToBracingLineStart Then
                        If S3(I).WS_Index1 = MyIndex Then ' it is connected to wale start
                            iX1 += 1
                            ReDim Preserve LS3(iX1)
                            ReDim Preserve typ3(iX1)
                            ReDim Preserve MySD(iX1)
                            ReDim Preserve N_SP(iX1)
                            typ3(iX1) = 1
                            LS3(iX1) = S3(I).DistanceFromStartWaleNode(Me, True, NN, NV, WP, WLS, OptConsiderWalerExtensions)
                            MySD(iX1) = 0
                            N_SP(iX1) = I
                        End If
                    End If

                    If S3(I).UseWale2() And Not S3(I).ConnectToBracingLineEND Then
                        If S3(I).WS_Index2 = MyIndex Then ' it is connected to wale end
                            iX1 += 1
                            ReDim Preserve LS3(iX1)
                            ReDim Preserve typ3(iX1)
                            ReDim Preserve MySD(iX1)
                            ReDim Preserve N_SP(iX1)
                            typ3(iX1) = 1
                            LS3(iX1) = S3(I).DistanceFromStartWaleNode(Me, False, NN, NV, WP, WLS, OptConsiderWalerExtensions)
                            MySD(iX1) = 1
                            N_SP(iX1) = I
                        End If
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Same anchor selection as PositionAnchorArrays, but each entry becomes a
        ''' WalerFixityHelper added to fixPT, so fixPT must already exist; existing records are
        ''' kept.
        ''' </summary>
        Private Sub PositionAnchorArraysWalerFixities(ByRef S3 As List(Of Anchor3D), ByRef MyN As Integer, ByRef fixPT As List(Of WalerFixityHelper), ByRef MyIndex As Integer, ByRef Lwale As Double, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), OptConsiderWalerExtensions As Boolean)
            Dim I As Integer
            Dim iX1 As Integer = fixPT.Count - 1

            If Not S3 Is Nothing Then
                Dim jj As Integer
                For I = 0 To S3.Count - 1
                    jj = Math.Min(MyN, S3(I).IsActive.GetUpperBound(0)) ' in case the number of stages gets modified
                    If Not S3(I).IsActive(jj) Then Continue For
                    If S3(I).UseWale1() And Not S3(I).ConnectToBracingLineStart Then
                        If S3(I).WS_Index1 = MyIndex Then ' it is connected to wale start
                            iX1 += 1
                            Dim mo As New WalerFixityHelper
                            mo.typ3 = 1
                            mo.LS3 = S3(I).DistanceFromStartWaleNode(Me, True, NN, NV, WP, WLS, OptConsiderWalerExtensions)
                            mo.MySD = 0
                            mo.N_SP = I
                            fixPT.Add(mo)
                        End If
                    End If

                    If S3(I).UseWale2() And Not S3(I).ConnectToBracingLineEND Then
                        If S3(I).WS_Index2 = MyIndex Then ' it is connected to wale end
                            iX1 += 1
                            Dim mo As New WalerFixityHelper
                            mo.typ3 = 1
                            mo.LS3 = S3(I).DistanceFromStartWaleNode(Me, False, NN, NV, WP, WLS, OptConsiderWalerExtensions)
                            mo.MySD = 1
                            mo.N_SP = I
                            fixPT.Add(mo)
                        End If
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Appends a typ3 = 3 entry for each active wale segment whose start or end extension
        ''' points at this segment's Tag. MySD is 0 for the start extension and 1 for the end
        ''' extension. LS3 is the plan distance from this segment's first node to the extended
        ''' endpoint of the other segment.
        ''' </summary>
        Private Sub PositionExtendedWalerArrays(ByRef S3 As List(Of WaleSegment), ByRef MyN As Integer, ByRef LS3() As Double, ByRef typ3() As Integer, ByRef MySD() As Integer, ByRef MyIndex As Integer, ByRef N_SP() As Integer, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), OptConsiderWalerExt As Boolean, ByRef P3 As Project3D_Deep)
            Dim I As Integer
            Dim iX1 As Integer = -1
            If Not LS3 Is Nothing Then iX1 = LS3.GetUpperBound(0)

            If Not S3 Is Nothing Then

                Dim jj As Integer
                Dim Ii As Integer
                ' LST holds this segment's own start/end nodes. LST(0) is the origin for every
                ' distance, so with fewer than two nodes nothing is appended.
                Dim LST As List(Of NODE) = GetStartEndNodes(NN, NV, WP, S3, OptConsiderWalerExt)
                If LST.Count < 2 Then Exit Sub
                For I = 0 To S3.Count - 1
                    jj = Math.Min(MyN, S3(I).IsActive.GetUpperBound(0)) ' in case the number of stages gets modified
                    If Not S3(I).IsActive(jj) Then Continue For
                    With S3(I)

                        Ii = -1
                        If .ExtendWalerStartType > 0 Then
                            If .ExtendStartToWalerTag = Me.Tag Then
                                Ii = 0
                            End If
                        End If
                        ' The end extension is only examined when the start did not match, so a
                        ' segment extended onto this one at both ends yields just the start entry.
                        If Ii < 0 Then
                            If .ExtendWalerEndType > 0 Then
                                If .ExtendEndToWalerTag = Me.Tag Then
                                    Ii = 1
                                End If
                            End If
                        End If

                        If Ii < 0 Then Continue For ' 0 (Start),  1(End)
                        Dim NSTART As List(Of NODE) = .GetStartEndNodes(NN, NV, WP, S3, True)
                        ' The last two arguments ask for node positions that include the other
                        ' segment's extension. NSTARTEXT(Ii) is therefore the tip of the extension
                        ' that reaches this wale.
                        Dim NSTARTEXT As List(Of NODE) = .GetStartEndNodes(NN, NV, WP, S3, True, True, P3)
                        iX1 += 1
                        ReDim Preserve LS3(iX1)
                        ReDim Preserve typ3(iX1)
                        ReDim Preserve MySD(iX1)
                        ReDim Preserve N_SP(iX1)
                        typ3(iX1) = 3

                        ' Worked case: LST(0) at plan (0,0) and an extended start tip at (3,4)
                        ' give LS3 = 5 with MySD = 0.
                        LS3(iX1) = Node_DistancePlan(LST(0), NSTARTEXT(Ii))
                        MySD(iX1) = Ii
                        N_SP(iX1) = I
                    End With
                Next
            End If
        End Sub
        ''' <summary>
        ''' Record-based form of PositionExtendedWalerArrays, adding WalerFixityHelper items to
        ''' fixPT. Here a negative MyN skips the activity test, so every segment extended onto this
        ''' one is taken.
        ''' </summary>
        Private Sub PositionExtendedWalerArraysWalerFixities(ByRef S3 As List(Of WaleSegment), ByRef MyN As Integer, ByRef fixPT As List(Of WalerFixityHelper), ByRef MyIndex As Integer, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), OptConsiderWalerExt As Boolean, ByRef P3 As Project3D_Deep)
            Dim I As Integer
            Dim iX1 As Integer = fixPT.Count - 1

            If Not S3 Is Nothing Then

                Dim jj As Integer
                Dim Ii As Integer
                Dim LST As List(Of NODE) = GetStartEndNodes(NN, NV, WP, S3, OptConsiderWalerExt)
                If LST.Count < 2 Then Exit Sub
                For I = 0 To S3.Count - 1
                    jj = Math.Min(MyN, S3(I).IsActive.GetUpperBound(0)) ' in case the number of stages gets modified
                    ' With MyN < 0 the clamped index is negative and is never used for indexing.
                    If MyN >= 0 Then
                        If Not S3(I).IsActive(jj) Then Continue For
                    End If
                    With S3(I)

                        Ii = -1
                        If .ExtendWalerStartType > 0 Then
                            If .ExtendStartToWalerTag = Me.Tag Then
                                Ii = 0
                            End If
                        End If
                        If Ii < 0 Then
                            If .ExtendWalerEndType > 0 Then
                                If .ExtendEndToWalerTag = Me.Tag Then
                                    Ii = 1
                                End If
                            End If
                        End If

                        If Ii < 0 Then Continue For ' 0 (Start),  1(End)
                        Dim NSTART As List(Of NODE) = .GetStartEndNodes(NN, NV, WP, S3, True)
                        Dim NSTARTEXT As List(Of NODE) = .GetStartEndNodes(NN, NV, WP, S3, True, True, P3)
                        iX1 += 1
                        Dim mo As New WalerFixityHelper
                        mo.typ3 = 3
                        mo.LS3 = Node_DistancePlan(LST(0), NSTARTEXT(Ii))
                        mo.MySD = Ii
                        mo.N_SP = I
                        fixPT.Add(mo)
                    End With
                Next
            End If
        End Sub

        ''' <summary>
        ''' Returns the index i of the interval L1(i) &lt;= MyX &lt; L1(i+1) in an ascending array,
        ''' or -1 below zero or past the last value. With L1 = {0, 2, 5}, MyX = 2 gives 1, MyX = 5
        ''' gives 2 through the final check, and MyX = 5.1 gives -1.
        ''' </summary>
        Public Function Find_iAtL(ByVal MyX As Double, ByRef L1() As Double) As Integer
            Dim i As Integer
            Find_iAtL = -1
            If MyX < 0 Then Exit Function

            Dim ix As Integer = L1.GetUpperBound(0)
            ' Values beyond the last entry are rejected before the scan.
            If MyX > L1(ix) Then Exit Function

            For i = 0 To ix - 1
                If MyX >= L1(i) And MyX < L1(i + 1) Then
                    Return i
                End If
            Next
            ' The half-open test never matches the last value, so equality with L1(ix), compared
            ' at 5 decimals, is handled here.
            If Math.Round(MyX, 5) = Math.Round(L1(ix), 5) Then Find_iAtL = ix
        End Function


        ''' <summary>
        ''' Returns the index of the node in MyWaler.l closest to MyX. Both interval ends are
        ''' inclusive and ties go to the lower node. With l = {0, 2, 5}, MyX = 3.5 gives 1 (1.5 vs
        ''' 1.5) and MyX = 3.6 gives 2.
        ''' </summary>
        Public Function Find_iAtX(ByVal MyX As Double) As Integer ' returns the nearest internal node
            Dim i As Integer
            Dim DX1 As Double
            Dim DXn As Double
            Find_iAtX = -1
            If MyX < 0 Then Exit Function

            Dim ix As Integer = MyWaler.l.GetUpperBound(0)
            If MyX > MyWaler.l(ix) Then Exit Function

            For i = 0 To ix - 1
                If MyX >= MyWaler.l(i) And MyX <= MyWaler.l(i + 1) Then
                    DX1 = MyX - MyWaler.l(i)
                    DXn = MyWaler.l(i + 1) - MyX
                    ' A value equal to l(i+1) has DXn = 0 and returns i + 1.
                    If DX1 <= DXn Then
                        Return i
                    Else

                        Return i + 1
                    End If
                End If
            Next
            ' Reached only when no interval matched, for example a one-node array where the loop
            ' does not run.
            If Math.Round(MyX, 5) = Math.Round(MyWaler.l(ix), 5) Then Find_iAtX = ix
        End Function


        Public Sub SetMaxMomentShearStage(ByRef R As WalerBeamStageResults)

            ' Everything is reset first, so a stage with all-zero results reports 0 with index 0.
            R.ImaxM = 0
            R.ImaxV = 0
            R.ImaxDY = 0

            R.DYmax = 0
            R.Mmax = 0
            R.Vmax = 0
            R.Pmax = 0
            R.Wmax = 0
            R.QLmax = 0

            ' The loop bound comes from MI, so DYI, DYJ, MJ, VI, VJ, PI, PJ, wj and QL need at
            ' least as many entries.
            Dim b As Integer = R.MI.GetUpperBound(0)
            For i = 0 To b
                ' The strict > keeps the first element on ties: MI(2) = 10 and MJ(5) = 10 leave
                ' ImaxM = 2.
                If Math.Abs(R.DYI(i)) > R.DYmax Then
                    R.DYmax = Math.Abs(R.DYI(i))
                    R.ImaxDY = i
                End If
                If Math.Abs(R.DYJ(i)) > R.DYmax Then
                    R.DYmax = Math.Abs(R.DYJ(i))
                    R.ImaxDY = i
                End If

                If Math.Abs(R.MI(i)) > R.Mmax Then
                    R.Mmax = Math.Abs(R.MI(i))
                    R.ImaxM = i
                End If
                If Math.Abs(R.MJ(i)) > R.Mmax Then
                    R.Mmax = Math.Abs(R.MJ(i))
                    R.ImaxM = i
                End If

                If Math.Abs(R.VI(i)) > R.Vmax Then
                    R.Vmax = Math.Abs(R.VI(i))
                    R.ImaxV = i
                End If
                If Math.Abs(R.VJ(i)) > R.Vmax Then
                    R.Vmax = Math.Abs(R.VJ(i))
                    R.ImaxV = i
                End If

                ' Unlike the other peaks this takes no absolute value, so only positive axial
                ' values raise Pmax.
                R.Pmax = Math.Max(R.Pmax, R.PI(i))
                R.Pmax = Math.Max(R.Pmax, R.PJ(i))

                R.Wmax = Math.Max(R.Wmax, Math.Abs(R.wj(i)))
                R.QLmax = Math.Max(R.QLmax, Math.Abs(R.QL(i)))
            Next
        End Sub

        ''' <summary>
        ''' Refreshes each stage's Pmax for stages 0 through the last IsActive index, and stores the
        ''' largest as the segment-wide MyWaler.Pmax. RES must hold at least that many stages.
        ''' </summary>
        Public Sub SetMaxAxialStage()
            Me.MyWaler.Pmax = 0
            For I = 0 To Me.IsActive.GetUpperBound(0)
                SetMaxAxialStage(Me.MyWaler.RES(I))
                Me.MyWaler.Pmax = Math.Max(Me.MyWaler.Pmax, Me.MyWaler.RES(I).Pmax)
            Next
        End Sub
        ''' <summary>
        ''' Recomputes only Pmax for one stage, using the same signed maximum as
        ''' SetMaxMomentShearStage.
        ''' </summary>
        Private Sub SetMaxAxialStage(ByRef R As WalerBeamStageResults)
            R.Pmax = 0
            For i = 0 To R.MI.GetUpperBound(0)
                R.Pmax = Math.Max(R.Pmax, R.PI(i))
                R.Pmax = Math.Max(R.Pmax, R.PJ(i))
            Next
        End Sub

        ''' <summary>
        ''' Largest per-stage DYmax across all segments and stages. The return value starts at 0, so
        ''' a Nothing or empty list returns 0 and the result is never negative.
        ''' </summary>
        Public Function ReturnMaxDisplacements(ByRef W As List(Of WaleSegment)) As Double
            Dim i As Integer
            Dim j As Integer
            If W Is Nothing Then Exit Function
            For i = 0 To W.Count - 1
                For j = 0 To W(i).MyWaler.RES.GetUpperBound(0)
                    ReturnMaxDisplacements = Math.Max(ReturnMaxDisplacements, W(i).MyWaler.RES(j).DYmax)
                Next
            Next
        End Function
        ''' <summary>
        ''' Same scan as ReturnMaxDisplacements, over each stage's Mmax.
        ''' </summary>
        Public Function ReturnMaxMoments(ByRef W As List(Of WaleSegment)) As Double
            Dim i As Integer
            Dim j As Integer
            If W Is Nothing Then Exit Function
            For i = 0 To W.Count - 1
                For j = 0 To W(i).MyWaler.RES.GetUpperBound(0)
                    ReturnMaxMoments = Math.Max(ReturnMaxMoments, W(i).MyWaler.RES(j).Mmax)
                Next
            Next

        End Function
        ''' <summary>
        ''' Reads the segment-level Wmax rather than per-stage values, with 0 for a Nothing or empty
        ''' list.
        ''' </summary>
        Public Function ReturnMaxLineLoad(ByRef W As List(Of WaleSegment)) As Double
            Dim i As Integer
            If W Is Nothing Then Exit Function
            For i = 0 To W.Count - 1
                ReturnMaxLineLoad = Math.Max(ReturnMaxLineLoad, W(i).MyWaler.Wmax)
            Next
        End Function
        ''' <summary>
        ''' Reads the segment-level QLmax of each segment, with 0 for a Nothing or empty list.
        ''' </summary>
        Public Function ReturnMaxPointoad(ByRef W As List(Of WaleSegment)) As Double
            Dim i As Integer
            If W Is Nothing Then Exit Function
            For i = 0 To W.Count - 1
                ReturnMaxPointoad = Math.Max(ReturnMaxPointoad, W(i).MyWaler.QLmax)
            Next
        End Function
        ''' <summary>
        ''' Same scan as ReturnMaxDisplacements, over each stage's Vmax.
        ''' </summary>
        Public Function ReturnMaxShears(ByRef W As List(Of WaleSegment)) As Double
            Dim i As Integer
            Dim j As Integer
            If W Is Nothing Then Exit Function
            For i = 0 To W.Count - 1
                For j = 0 To W(i).MyWaler.RES.GetUpperBound(0)
                    ReturnMaxShears = Math.Max(ReturnMaxShears, W(i).MyWaler.RES(j).Vmax)
                Next
            Next

        End Function

        ''' <summary>
        ''' Same scan over per-stage Pmax, which SetMaxAxialStage or SetMaxMomentShearStage must
        ''' have filled.
        ''' </summary>
        Public Function ReturnMaxAxial(ByRef W As List(Of WaleSegment)) As Double
            Dim i As Integer
            Dim j As Integer
            If W Is Nothing Then Exit Function
            For i = 0 To W.Count - 1
                For j = 0 To W(i).MyWaler.RES.GetUpperBound(0)
                    ReturnMaxAxial = Math.Max(ReturnMaxAxial, W(i).MyWaler.RES(j).Pmax)
                Next

            Next
        End Function

        ''' <summary>
        ''' Turns each wale reaction FXtotal(i) into the force along its support for stage MyN.
        ''' N_SP, TYP3D and MySD have the layout built by the Position routines. TYP3D 0 writes to
        ''' strut S3(N_SP(i)) and 1 to anchor A3(N_SP(i)); MySD picks the start (FxST) or end
        ''' (FxEND) force.
        ''' </summary>
        Private Sub PassLoadToSupports(ByRef MyN As Integer, ByRef N_SP() As Integer, ByRef TYP3D() As Integer, ByRef MySD() As Integer, ByRef Nsame() As Integer, ByRef NSP_Same(,) As Double, ByRef TYP3D_Same(,) As Integer, ByRef MySD_Same(,) As Integer, ByRef S3 As List(Of Strut3DD), ByRef FXtotal() As Double, ByRef A3 As List(Of Anchor3D), ByRef P3 As Project3D_Deep, Optional AddToExistingLoad As Boolean = False)
            If N_SP Is Nothing Then Exit Sub

            ' The wale's horizontal angle minus 90 degrees gives the direction normal to the wale,
            ' which is the direction FXtotal acts in.
            Dim ANGLEH1 As Double = GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False)
            ANGLEH1 -= Math.PI / 2
            ' False overwrites the stage-MyN force. True adds to it, so repeated calls can sum
            ' contributions from several wale segments into one support.
            If AddToExistingLoad = False Then
                Dim i As Integer
                Dim AngleZ As Double
                Dim angle As Double
                For i = 0 To N_SP.GetUpperBound(0)
                    Select Case TYP3D(i)
                        Case 0 ' strut
                            Select Case MySD(i)
                                Case 0
                                    AngleZ = S3(N_SP(i)).MyAngleZ(P3.NODES, P3.WaleSegments, True, P3.WallPerimeters, P3)
                                    angle = S3(N_SP(i)).MyAngle(P3.NODES, P3.WaleSegments, True, P3.WallPerimeters, P3)
                                    ' Dividing by the plan and vertical cosines projects the
                                    ' normal reaction onto the strut axis. A horizontal strut 30
                                    ' degrees off the wale normal with FXtotal = 100 gets 100 /
                                    ' 0.866, about 115.5.
                                    S3(N_SP(i)).MySupport.FxST(MyN) = FXtotal(i) / Math.Abs(Math.Cos(angle - ANGLEH1)) / Math.Abs(Math.Cos(AngleZ))
                                Case 1
                                    ' False asks for the geometry at the strut's end, matching
                                    ' MySD = 1.
                                    AngleZ = S3(N_SP(i)).MyAngleZ(P3.NODES, P3.WaleSegments, False, P3.WallPerimeters, P3)
                                    angle = S3(N_SP(i)).MyAngle(P3.NODES, P3.WaleSegments, False, P3.WallPerimeters, P3)
                                    S3(N_SP(i)).MySupport.FxEND(MyN) = FXtotal(i) / Math.Abs(Math.Cos(angle - ANGLEH1)) / Math.Abs(Math.Cos(AngleZ))
                            End Select
                        Case 1 ' Anchor
                            Select Case MySD(i)
                                Case 0
                                    ' Anchors are corrected only for their inclination angleZ,
                                    ' which is converted from degrees by RAD. With angleZ = 60 and
                                    ' FXtotal = 50 the anchor force is 100.
                                    A3(N_SP(i)).MySupport.FxST(MyN) = FXtotal(i) / Math.Abs(Math.Cos(RAD(A3(N_SP(i)).angleZ)))
                                Case 1
                            End Select

                        Case 2

                    End Select

                Next
            Else
                Dim i As Integer
                Dim AngleZ As Double
                Dim angle As Double
                For i = 0 To N_SP.GetUpperBound(0)
                    Select Case TYP3D(i)
                        Case 0 ' strut
                            Select Case MySD(i)
                                Case 0
                                    AngleZ = S3(N_SP(i)).MyAngleZ(P3.NODES, P3.WaleSegments, True, P3.WallPerimeters, P3)
                                    angle = S3(N_SP(i)).MyAngle(P3.NODES, P3.WaleSegments, True, P3.WallPerimeters, P3)
                                    ' Same projection as the overwrite branch, added to the force
                                    ' already stored for the stage.
                                    S3(N_SP(i)).MySupport.FxST(MyN) += FXtotal(i) / Math.Abs(Math.Cos(angle - ANGLEH1)) / Math.Abs(Math.Cos(AngleZ))
                                Case 1
                                    AngleZ = S3(N_SP(i)).MyAngleZ(P3.NODES, P3.WaleSegments, False, P3.WallPerimeters, P3)
                                    angle = S3(N_SP(i)).MyAngle(P3.NODES, P3.WaleSegments, False, P3.WallPerimeters, P3)
                                    S3(N_SP(i)).MySupport.FxEND(MyN) += FXtotal(i) / Math.Abs(Math.Cos(angle - ANGLEH1)) / Math.Abs(Math.Cos(AngleZ))
                            End Select
                        Case 1 ' Anchor
                            Select Case MySD(i)
                                Case 0
                                    ' Same inclination correction as the overwrite branch,
                                    ' accumulated into the anchor's start force.
                                    A3(N_SP(i)).MySupport.FxST(MyN) += FXtotal(i) / Math.Abs(Math.Cos(RAD(A3(N_SP(i)).angleZ)))
                                Case 1
                            End Select

                        Case 2

                    End Select

                Next

            End If

        End Sub

    End Class


End Module
End Namespace
