' Hit-tests a screen pixel against the items of a design section, such as walls, supports, loads,
' nails, footings, trains and borings, and records the item under it in each item's
' DetectPath.IsSelected flag. Most functions snapshot every flag, clear them all, scan in list
' order for the first path whose IsDetected accepts the pixel, and then compare the flags against
' the snapshot. ChangeHasOccured is only ever raised, never lowered, so it reports a change from
' any call since the caller last reset it. A return of -1 or False means nothing was hit, and in
' the list scans an exception from one item's detection counts as a miss.
Namespace DEEPEX2014
Partial Public Module MOD_NewDrawingFunctions


    ''' <summary>
    ''' Returns the index in DS.Staging of the first stage whose wall outline contains the pixel, or
    ''' -1. Example: stage 1's wall was selected and the pixel now lands on stage 3's wall. Stage 1
    ''' is cleared, stage 3 is set, and the compare pass sees a difference and raises
    ''' ChangeHasOccured. Hitting stage 1 again instead would leave the flags as they were and
    ''' report no change.
    ''' </summary>
    Public Function DetectWallPixels(ByRef DS As DesignSection, ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer

        ' When walls are disabled, this returns at once without clearing any selection or touching
        ' ChangeHasOccured, so a wall that was already selected stays marked.
        If DS.DontUseWalls Then Return -1
        ' N is used as the highest Staging index, so each loop runs N + 1 times, starting at stage
        ' 0.
        Dim N As Integer = DS.GetNumberOfWalls
        Dim Nf As Integer = -1
        ' The snapshot is taken before clearing because the final pass needs the flags as they
        ' were before the call to tell whether the selection actually changed.
        Dim OLD(N) As Boolean
        Dim i As Integer
        For i = 0 To N
            OLD(i) = DS.Staging(i).MyWall.DetectPath.IsSelected
            DS.Staging(i).MyWall.DetectPath.IsSelected = False
        Next
        ' Lower indices win where outlines overlap, because the scan stops at the first hit. Only
        ' detection is guarded here; a failing Staging lookup in the other loops propagates to the
        ' caller, since this function has no outer Try.
        For i = 0 To N
            Try
                If DS.Staging(i).MyWall.DetectPath.IsDetected(MyX, MyY) = True Then
                    Nf = i
                    DS.Staging(i).MyWall.DetectPath.IsSelected = True
                    Exit For
                End If
            Catch ex As Exception

            End Try
        Next
        ' The loop stops at the first flag that differs, because one difference is enough to raise
        ' ChangeHasOccured.
        For i = 0 To N
            If Not (OLD(i) = DS.Staging(i).MyWall.DetectPath.IsSelected) Then
                ChangeHasOccured = True
                Exit For
            End If
        Next
        Return Nf
    End Function
    ''' <summary>
    ''' Uses the same three-pass hit test as DetectWallPixels, but over DS.WallElements, and returns
    ''' the element's list index. The whole body sits in an outer Try, so an error in the snapshot
    ''' or compare pass ends the work early but still returns whatever index had been found by then.
    ''' </summary>
    Public Function DetectWallElementPixels(ByRef DS As DesignSection, ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer
        Dim Nf As Integer = -1

        Try
            ' An empty list jumps straight to the return with -1 and leaves every flag and
            ' ChangeHasOccured untouched.
            If DS.WallElements.Count = 0 Then Exit Try
            Dim N As Integer = DS.WallElements.Count - 1
            Dim OLD(N) As Boolean
            Dim i As Integer
            For i = 0 To N
                OLD(i) = DS.WallElements(i).DetectPath.IsSelected
                DS.WallElements(i).DetectPath.IsSelected = False
            Next
            For i = 0 To N
                Try
                    If DS.WallElements(i).DetectPath.IsDetected(MyX, MyY) = True Then
                        Nf = i
                        DS.WallElements(i).DetectPath.IsSelected = True
                        Exit For
                    End If
                Catch ex As Exception

                End Try
            Next
            For i = 0 To N
                If Not (OLD(i) = DS.WallElements(i).DetectPath.IsSelected) Then
                    ChangeHasOccured = True
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
        DetectWallElementPixels = Nf

    End Function
    ''' <summary>
    ''' Hit-tests the left-side surface points of one stage, but a point only counts if its stored X
    ''' and Y also match the cursor coordinates Xcur1 and Ycur1 after both are rounded to whole
    ''' numbers. An empty SurfaceL array has an upper bound of -1, so every loop is skipped and -1
    ''' is returned. There is no outer Try, so a point with no DetectPath makes the snapshot pass
    ''' throw to the caller.
    ''' </summary>
    Public Function DetectStagePointLpixel(ByVal MyST As Stage, ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean, ByRef Xcur1 As Double, ByRef Ycur1 As Double) As Integer
        Dim N As Integer = MyST.SurfaceL.GetUpperBound(0)
        Dim Nf As Integer = -1
        Dim OLD(N) As Boolean
        Dim i As Integer
        For i = 0 To N
            OLD(i) = MyST.SurfaceL(i).DetectPath.IsSelected
            MyST.SurfaceL(i).DetectPath.IsSelected = False
        Next
        For i = 0 To N
            Try
                If MyST.SurfaceL(i).DetectPath.IsDetected(MyX, MyY) = True Then
                    ' A pixel hit whose rounded X or Y differs from the cursor's keeps the scan
                    ' going rather than stopping it, so a later point at the matching position can
                    ' still be chosen. Math.Round with no mode rounds halves to even. X = 10.4 and
                    ' Xcur1 = 9.6 both give 10 and match, while 2.5 gives 2 and 3.5 gives 4, so
                    ' those two do not match.
                    If Math.Round(MyST.SurfaceL(i).X, 0) <> Math.Round(Xcur1, 0) Then Continue For
                    If Math.Round(MyST.SurfaceL(i).Y, 0) <> Math.Round(Ycur1, 0) Then Continue For
                    MyST.SurfaceL(i).DetectPath.IsSelected = True
                    Nf = i
                    Exit For
                End If
            Catch ex As Exception

            End Try
        Next
        For i = 0 To N
            If Not (OLD(i) = MyST.SurfaceL(i).DetectPath.IsSelected) Then
                ChangeHasOccured = True
                Exit For
            End If
        Next
        Return Nf
    End Function
    ''' <summary>
    ''' Works like DetectStagePointLpixel, but on SurfaceR, with one extra recovery step in the
    ''' snapshot pass.
    ''' </summary>
    Public Function DetectStagePointRpixel(ByVal MyST As Stage, ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean, ByRef Xcur1 As Double, ByRef Ycur1 As Double) As Integer
        Dim N As Integer = MyST.SurfaceR.GetUpperBound(0)
        Dim Nf As Integer = -1
        Dim OLD(N) As Boolean
        Dim i As Integer
        ' If reading any point's DetectPath fails, the catch below replaces the DetectPath of
        ' every right-side point, not only the failing one, with a new DetectionPath built from
        ' nDesignSection and zeros. It then records the new objects' IsSelected as the snapshot.
        ' Any selection those points carried before is lost, and the compare pass measures change
        ' against the new paths only.
        Try
            For i = 0 To N
                OLD(i) = MyST.SurfaceR(i).DetectPath.IsSelected
                MyST.SurfaceR(i).DetectPath.IsSelected = False
            Next
        Catch ex As Exception
            For i = 0 To N
                MyST.SurfaceR(i).DetectPath = New DetectionPath(nDesignSection, 0, 0, 0)
                OLD(i) = MyST.SurfaceR(i).DetectPath.IsSelected
                MyST.SurfaceR(i).DetectPath.IsSelected = False
            Next
        End Try

        For i = 0 To N
            Try
                If MyST.SurfaceR(i).DetectPath.IsDetected(MyX, MyY) = True Then
                    If Math.Round(MyST.SurfaceR(i).X, 0) <> Math.Round(Xcur1, 0) Then Continue For
                    If Math.Round(MyST.SurfaceR(i).Y, 0) <> Math.Round(Ycur1, 0) Then Continue For
                    Nf = i
                    MyST.SurfaceR(i).DetectPath.IsSelected = True

                    Exit For
                End If
            Catch ex As Exception

            End Try
        Next
        For i = 0 To N
            If Not (OLD(i) = MyST.SurfaceR(i).DetectPath.IsSelected) Then
                ChangeHasOccured = True
                Exit For
            End If
        Next
        Return Nf
    End Function

    Public Function DetectSupportPixel(ByVal MySP As List(Of Support), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer
        Dim I As Integer
        Dim Nf As Integer = -1

        Try
            If MySP.Count = 0 Then Exit Try
            Dim N As Integer = MySP.Count - 1
            Dim OLD(N) As Boolean
            For i = 0 To N
                OLD(i) = MySP(i).DetectPath.IsSelected
                MySP(i).DetectPath.IsSelected = False
            Next
            For i = 0 To N
                Try
                    If MySP(i).DetectPath.IsDetected(MyX, MyY) = True Then
                        Nf = i
                        MySP(i).DetectPath.IsSelected = True
                        Exit For
                    End If
                Catch ex As Exception

                End Try
            Next
            For i = 0 To N
                If Not (OLD(i) = MySP(i).DetectPath.IsSelected) Then
                    ChangeHasOccured = True
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
        DetectSupportPixel = Nf
    End Function
    ''' <summary>
    ''' Works like DetectSupportPixel, but each entry keeps its outline in one of two places
    ''' depending on Type.
    ''' </summary>
    Public Function DetectSupportElementPixel(ByVal MySP As List(Of SupportElement), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer
        Dim I As Integer
        Dim Nf As Integer = -1

        Try
            If MySP.Count = 0 Then Exit Try
            Dim N As Integer = MySP.Count - 1
            Dim OLD(N) As Boolean
            For i = 0 To N
                ' Type 4 entries are tested through the DetectPath reached by
                ' MyPile.MyPile.MyPile, and all others through MySupport. The snapshot, scan and
                ' compare passes must pick the same path for a given entry. Otherwise OLD(i) would
                ' be compared against a different flag from the one that was cleared and set.
                If MySP(i).Type = 4 Then
                    OLD(i) = MySP(i).MyPile.MyPile.MyPile.DetectPath.IsSelected
                    MySP(i).MyPile.MyPile.MyPile.DetectPath.IsSelected = False
                Else
                    OLD(i) = MySP(i).MySupport.DetectPath.IsSelected
                    MySP(i).MySupport.DetectPath.IsSelected = False
                End If
            Next
            For i = 0 To N
                Try
                    If MySP(i).Type = 4 Then
                        If MySP(i).MyPile.MyPile.MyPile.DetectPath.IsDetected(MyX, MyY) = True Then
                            Nf = i
                            MySP(i).MyPile.MyPile.MyPile.DetectPath.IsSelected = True
                            Exit For
                        End If
                    Else
                        If MySP(i).MySupport.DetectPath.IsDetected(MyX, MyY) = True Then
                            Nf = i
                            MySP(i).MySupport.DetectPath.IsSelected = True
                            Exit For
                        End If
                    End If

                Catch ex As Exception

                End Try
            Next
            For i = 0 To N
                If MySP(i).Type = 4 Then
                    If Not (OLD(i) = MySP(i).MyPile.MyPile.MyPile.DetectPath.IsSelected) Then
                        ChangeHasOccured = True
                        Exit For
                    End If
                Else
                    If Not (OLD(i) = MySP(i).MySupport.DetectPath.IsSelected) Then
                        ChangeHasOccured = True
                        Exit For
                    End If
                End If

            Next
        Catch ex As Exception

        End Try
        DetectSupportElementPixel = Nf
    End Function

    ''' <summary>
    ''' Hands the test to TunnelInstance.ReturnDetectedTunnelList and returns the first index in the
    ''' list it gives back, or -1 when that list is Nothing or empty. Unlike the other functions
    ''' here, it takes no ChangeHasOccured argument and sets no IsSelected flag itself.
    ''' </summary>
    Public Function DetectTunnelInstancePixel(ByRef MySP As List(Of TunnelInstance), ByRef MyX As Integer, ByRef MyY As Integer) As Integer
        Dim rList As List(Of Integer) = TunnelInstance.ReturnDetectedTunnelList(MyX, MyY, MySP)
        If rList IsNot Nothing Then
            If rList.Count > 0 Then
                Return rList(0)
            Else
                Return -1
            End If
        End If
        Return -1
    End Function
    ''' <summary>
    ''' Runs the same snapshot, clear, scan and compare sequence over soil nails and returns the
    ''' first hit's index or -1.
    ''' </summary>
    Public Function DetectSoilNailPixel(ByRef MySP As List(Of SoilNail), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer
        Dim I As Integer
        Dim Nf As Integer = -1

        Try
            If MySP.Count = 0 Then Exit Try
            Dim N As Integer = MySP.Count - 1
            Dim OLD(N) As Boolean
            For i = 0 To N
                OLD(i) = MySP(i).DetectPath.IsSelected
                MySP(i).DetectPath.IsSelected = False
            Next
            For i = 0 To N
                Try
                    If MySP(i).DetectPath.IsDetected(MyX, MyY) = True Then
                        Nf = i
                        MySP(i).DetectPath.IsSelected = True
                        Exit For
                    End If
                Catch ex As Exception

                End Try
            Next
            For i = 0 To N
                If Not (OLD(i) = MySP(i).DetectPath.IsSelected) Then
                    ChangeHasOccured = True
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
        DetectSoilNailPixel = Nf
    End Function

    ''' <summary>
    ''' Uses the same pattern for soil reinforcements; where two items overlap, list order decides
    ''' which one is selected.
    ''' </summary>
    Public Function DetectSoilReinforcementPixel(ByVal MySP As List(Of SoilReinforcement), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer
        Dim I As Integer
        Dim Nf As Integer = -1

        Try
            If MySP.Count = 0 Then Exit Try
            Dim N As Integer = MySP.Count - 1
            Dim OLD(N) As Boolean
            For i = 0 To N
                OLD(i) = MySP(i).DetectPath.IsSelected
                MySP(i).DetectPath.IsSelected = False
            Next
            For i = 0 To N
                Try
                    If MySP(i).DetectPath.IsDetected(MyX, MyY) = True Then
                        Nf = i
                        MySP(i).DetectPath.IsSelected = True
                        Exit For
                    End If
                Catch ex As Exception

                End Try
            Next
            For i = 0 To N
                If Not (OLD(i) = MySP(i).DetectPath.IsSelected) Then
                    ChangeHasOccured = True
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
        DetectSoilReinforcementPixel = Nf
    End Function

    ''' <summary>
    ''' Uses the same pattern for soil nail facings. An exception in the snapshot or compare pass is
    ''' swallowed by the outer Try, and the function still returns the index found so far.
    ''' </summary>
    Public Function DetectSoilNailFacingPixel(ByRef MySP As List(Of SoilNailFacing), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer
        Dim I As Integer
        Dim Nf As Integer = -1

        Try
            If MySP.Count = 0 Then Exit Try
            Dim N As Integer = MySP.Count - 1
            Dim OLD(N) As Boolean
            For i = 0 To N
                OLD(i) = MySP(i).DetectPath.IsSelected
                MySP(i).DetectPath.IsSelected = False
            Next
            For i = 0 To N
                Try
                    If MySP(i).DetectPath.IsDetected(MyX, MyY) = True Then
                        Nf = i
                        MySP(i).DetectPath.IsSelected = True
                        Exit For
                    End If
                Catch ex As Exception

                End Try
            Next
            For i = 0 To N
                If Not (OLD(i) = MySP(i).DetectPath.IsSelected) Then
                    ChangeHasOccured = True
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
        DetectSoilNailFacingPixel = Nf
    End Function

    ''' <summary>
    ''' Uses the same pattern for surcharges; a surcharge whose IsDetected throws stays deselected,
    ''' because the clearing pass has already run.
    ''' </summary>
    Public Function DetectSurchargePixel(ByRef MySP As List(Of Surcharge), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer
        Dim I As Integer
        Dim Nf As Integer = -1

        Try
            If MySP.Count = 0 Then Exit Try
            Dim N As Integer = MySP.Count - 1
            Dim OLD(N) As Boolean
            For i = 0 To N
                OLD(i) = MySP(i).DetectPath.IsSelected
                MySP(i).DetectPath.IsSelected = False
            Next
            For i = 0 To N
                Try
                    If MySP(i).DetectPath.IsDetected(MyX, MyY) = True Then
                        Nf = i
                        MySP(i).DetectPath.IsSelected = True
                        Exit For
                    End If
                Catch ex As Exception

                End Try
            Next
            For i = 0 To N
                If Not (OLD(i) = MySP(i).DetectPath.IsSelected) Then
                    ChangeHasOccured = True
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
        DetectSurchargePixel = Nf
    End Function

    ''' <summary>
    ''' Uses the same pattern for line loads, returning -1 for an empty list with ChangeHasOccured
    ''' unchanged.
    ''' </summary>
    Public Function DetectLineLoadPixel(ByRef MySP As List(Of LineLoad), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer
        Dim I As Integer
        Dim Nf As Integer = -1

        Try
            If MySP.Count = 0 Then Exit Try
            Dim N As Integer = MySP.Count - 1
            Dim OLD(N) As Boolean
            For i = 0 To N
                OLD(i) = MySP(i).DetectPath.IsSelected
                MySP(i).DetectPath.IsSelected = False
            Next
            For i = 0 To N
                Try
                    If MySP(i).DetectPath.IsDetected(MyX, MyY) = True Then
                        Nf = i
                        MySP(i).DetectPath.IsSelected = True
                        Exit For
                    End If
                Catch ex As Exception

                End Try
            Next
            For i = 0 To N
                If Not (OLD(i) = MySP(i).DetectPath.IsSelected) Then
                    ChangeHasOccured = True
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
        DetectLineLoadPixel = Nf
    End Function
    ''' <summary>
    ''' Uses the same pattern for moment loads; only the first moment load under the pixel is
    ''' selected, even when several overlap.
    ''' </summary>
    Public Function DetectMomentLoadPixel(ByRef MySP As List(Of MomentLoad), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer
        Dim I As Integer
        Dim Nf As Integer = -1

        Try
            If MySP.Count = 0 Then Exit Try
            Dim N As Integer = MySP.Count - 1
            Dim OLD(N) As Boolean
            For i = 0 To N
                OLD(i) = MySP(i).DetectPath.IsSelected
                MySP(i).DetectPath.IsSelected = False
            Next
            For i = 0 To N
                Try
                    If MySP(i).DetectPath.IsDetected(MyX, MyY) = True Then
                        Nf = i
                        MySP(i).DetectPath.IsSelected = True
                        Exit For
                    End If
                Catch ex As Exception

                End Try
            Next
            For i = 0 To N
                If Not (OLD(i) = MySP(i).DetectPath.IsSelected) Then
                    ChangeHasOccured = True
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
        DetectMomentLoadPixel = Nf
    End Function
    ''' <summary>
    ''' Finds every footing under the pixel, not just the first, and writes their indices into FACT.
    ''' It calls DetectFootingPixel with SkipOneCheck True so that the scan does not stop at the
    ''' first hit, then reads the resulting IsSelected flags back. It returns True when at least one
    ''' footing was hit.
    ''' </summary>
    Public Function DetectFootingsPixel(ByRef FACT() As Integer, ByRef MyN As Integer, ByRef MyX As Integer, ByRef MyY As Integer, ByRef DS As DesignSection, ByRef ChangeHasOccured As Boolean, ByRef P3 As Project3D_Deep) As Boolean
        Dim I, j As Integer
        Dim Nf As Boolean = False
        Dim Nf1 As Boolean = False
        Dim Nf2 As Integer = -1
        Try
            j = P3.Footings.Count - 1
            Nf1 = DetectFootingPixel(P3.Footings, MyX, MyY, ChangeHasOccured, True, DS.Staging(0).MyWall.X)
            If Nf1 = True Then
                For I = 0 To j
                    If P3.Footings(I).DetectPath.IsSelected = True Then
                        Nf2 = Nf2 + 1
                        ' Each hit grows FACT by exactly one slot while keeping earlier entries,
                        ' so the array ends with one entry per selected footing; a longer array
                        ' passed in is cut down by the first ReDim. Example: with four footings
                        ' and hits on 1 and 3, FACT ends as {1, 3}. With no hit, FACT is not
                        ' touched and may still hold indices from an earlier call.
                        ReDim Preserve FACT(Nf2)
                        FACT(Nf2) = I
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
        If Nf2 >= 0 Then Nf = True

        DetectFootingsPixel = Nf1
    End Function
    ''' <summary>
    ''' Hit-tests footings and returns True if any was hit. With SkipOneCheck False, only the first
    ''' hit in list order is selected. With True, every footing under the pixel is selected and Nf
    ''' ends on the last one.
    ''' </summary>
    Public Function DetectFootingPixel(ByRef MySP As List(Of Footing), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean, ByRef SkipOneCheck As Boolean, ByRef Ysection As Double) As Boolean
        Dim I As Integer
        Dim Nf As Integer = -1
        Dim Nf1 As Boolean = False
        ' An empty list leaves the function with its default of False before any flag or
        ' ChangeHasOccured is touched.
        If MySP.Count = 0 Then Exit Function

        Try
            Dim N As Integer = MySP.Count - 1
            Dim OLD(N) As Boolean
            For i = 0 To N
                OLD(i) = MySP(i).DetectPath.IsSelected
                MySP(i).DetectPath.IsSelected = False
            Next
            For i = 0 To N
                ' Footings with no path, or with a path that holds no points, are skipped and stay
                ' deselected after the clearing pass; IsDetected is never called on them.
                If MySP(i).DetectPath.GRP Is Nothing Then Continue For
                If MySP(i).DetectPath.GRP.PointCount = 0 Then Continue For

                Try
                    If MySP(i).DetectPath.IsDetected(MyX, MyY) = True Then
                        Nf = i
                        MySP(i).DetectPath.IsSelected = True
                        If SkipOneCheck = False Then Exit For
                    End If
                Catch ex As Exception

                End Try
            Next
            For i = 0 To N
                If Not (OLD(i) = MySP(i).DetectPath.IsSelected) Then
                    ChangeHasOccured = True
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
        ' Only whether Nf moved off -1 matters here; the index itself is not returned.
        If Nf >= 0 Then Nf1 = True
        DetectFootingPixel = Nf1
    End Function

    ''' <summary>
    ''' Does for train loads what DetectFootingsPixel does for footings: it collects the indices of
    ''' all train loads under the pixel into FACT, using the same ReDim growth, and returns whether
    ''' any was hit.
    ''' </summary>
    Public Function DetectTrainsPixel(ByRef FACT() As Integer, ByRef MyN As Integer, ByRef MyX As Integer, ByRef MyY As Integer, ByRef DS As DesignSection, ByRef ChangeHasOccured As Boolean) As Boolean
        Dim I, j As Integer
        Dim Nf As Boolean = False
        Dim Nf1 As Boolean = False
        Dim Nf2 As Integer = -1
        Try
            j = DS.Trains.Count - 1
            ' This call resolves to the list overload below because DS.Trains is passed first, and
            ' SkipOneCheck True makes it select every hit.
            Nf1 = DetectTrainsPixel(DS.Trains, MyX, MyY, ChangeHasOccured, True, DS.Staging(0).MyWall.X)
            If Nf1 = True Then
                For I = 0 To j
                    If DS.Trains(I).DetectPath.IsSelected = True Then
                        Nf2 = Nf2 + 1
                        ReDim Preserve FACT(Nf2)
                        FACT(Nf2) = I
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
        If Nf2 >= 0 Then Nf = True

        DetectTrainsPixel = Nf1
    End Function
    ''' <summary>
    ''' Does for train loads what DetectFootingPixel does for footings, but without the empty-path
    ''' guard, so a load whose path cannot be tested counts as a miss through the inner catch. An
    ''' empty list returns the default of False.
    ''' </summary>
    Public Function DetectTrainsPixel(ByRef MySP As List(Of TrainTrackLoad), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean, ByRef SkipOneCheck As Boolean, ByRef Ysection As Double) As Boolean
        Dim I As Integer
        Dim Nf As Integer = -1
        Dim Nf1 As Boolean = False
        If MySP.Count = 0 Then Exit Function

        Try
            Dim N As Integer = MySP.Count - 1
            Dim OLD(N) As Boolean
            For i = 0 To N
                OLD(i) = MySP(i).DetectPath.IsSelected
                MySP(i).DetectPath.IsSelected = False
            Next
            For i = 0 To N
                Try
                    If MySP(i).DetectPath.IsDetected(MyX, MyY) = True Then
                        Nf = i
                        MySP(i).DetectPath.IsSelected = True
                        If SkipOneCheck = False Then Exit For
                    End If
                Catch ex As Exception

                End Try
            Next
            For i = 0 To N
                If Not (OLD(i) = MySP(i).DetectPath.IsSelected) Then
                    ChangeHasOccured = True
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
        If Nf >= 0 Then Nf1 = True
        DetectTrainsPixel = Nf1
    End Function

    ''' <summary>
    ''' Tests a single boring rather than a list and returns the caller's MyIndex on a hit, or -1
    ''' otherwise. Only this boring's flag is changed and no other boring is cleared here, so a
    ''' caller checking several borings calls this once for each.
    ''' </summary>
    Public Function DetectBoringPixel(ByRef MySP As Boring, ByRef MyIndex As Integer, ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer
        Dim I As Integer
        Dim Nf As Integer = -1

        Try
            ' The one-flag snapshot plays the same role as the OLD arrays in the list versions.
            Dim OLD As Boolean = MySP.DetectPath.IsSelected
            Try
                If MySP.DetectPath.IsDetected(MyX, MyY) = True Then
                    Nf = MyIndex
                    MySP.DetectPath.IsSelected = True
                Else
                    MySP.DetectPath.IsSelected = False
                    ' Exit Try leaves only the inner Try, so the compare below still runs, and a
                    ' boring that lost its selection raises ChangeHasOccured.
                    Exit Try
                End If
            Catch ex As Exception

            End Try
            ' If IsDetected threw, the flag was left as it was and no change is reported.
            If Not (OLD = MySP.DetectPath.IsSelected) Then ChangeHasOccured = True
        Catch ex As Exception

        End Try
        DetectBoringPixel = Nf
    End Function

End Module
End Namespace
