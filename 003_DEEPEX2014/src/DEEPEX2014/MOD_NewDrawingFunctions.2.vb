' Hit-tests a cursor position (MyX, MyY) against the outlines of drawn objects and updates their
' selection flags. The objects covered are water levels, loads, surcharges, vehicles, buildings,
' slope search items, surface lines, wale beams, walls and stage surface lines. Most functions
' make three passes: they record each item's IsSelected, clear them all, then mark the item or
' items whose detection path reports a hit and compare the result with the record.
' ChangeHasOccured is only ever set to True here and never reset, so a caller must clear it first
' and can run several of these functions to get one combined flag. Most exceptions are caught and
' ignored, so a failed test leaves the function returning its not-found value and the selection
' state as far as it got.
Imports System.Collections.Generic
Imports System.Linq

Namespace DEEPEX2014
Partial Module MOD_NewDrawingFunctions

    ''' <summary>
    ''' Tests the left and right water-level paths of every stage in MySP, plus stage 0's custom
    ''' surface for sub-item MyN, and returns the index of the stage hit or -1. Unlike the list
    ''' scanners below, it does not stop at the first hit. Every matching path is selected and the
    ''' returned index is the last match in scan order. For example, a cursor over stage 0's left
    ''' path and stage 2's right path selects both and returns 2.
    ''' </summary>
    Public Function DetectWaterPixel(ByRef MySP As List(Of MOD_StageHolders.StageHolder), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean, ByRef MyN As Integer) As Integer
        'returns index

        Dim IWasFound = -1

        Dim Counter As Integer

        Dim MaxIndex As Integer = MySP.Count - 1

        ' Slot 0 holds stage 0's left path, slot 1 its right path and slot Counter+1 stage
        ' Counter's right path, hence one extra element. For example, 3 stages give 4 slots: L0,
        ' R0, R1, R2. Left paths of stages 1 and up go into OldValuesL at their own index.
        Dim OldValues As Boolean() = New Boolean(MaxIndex + 1) {}
        Dim OldValuesL As Boolean() = New Boolean(MaxIndex) {}

        Dim Rnum As Integer

        Try
            Rnum = MySP.Count
            ' Stage 0's paths are read and cleared before the Rnum check, so MySP is expected to
            ' hold at least one stage.
            OldValues(0) = MySP(0).Water.DetectPathL.IsSelected
            MySP(0).Water.DetectPathL.IsSelected = False

            OldValues(1) = MySP(0).Water.DetectPathR.IsSelected
            MySP(0).Water.DetectPathR.IsSelected = False

            If (Rnum > 0) Then

                Dim Dummy As Boolean

                For Counter = 1 To MySP.Count - 1

                    ' A missing right path is created on the fly from stage 0's left path
                    ' (DS_Index, Type, StageNo), with Counter passed as the third argument. This
                    ' lets the detection loop below always call IsDetected on it.
                    If MySP(Counter).Water.DetectPathR Is Nothing Then MySP(Counter).Water.DetectPathR = New MOD_NewDrawingFunctions.DetectionPath(MySP(0).Water.DetectPathL.DS_Index, MySP(0).Water.DetectPathL.Type, Counter, MySP(0).Water.DetectPathL.StageNo)

                    OldValues(Counter + 1) = MySP(Counter).Water.DetectPathR.IsSelected
                    Dummy = MySP(Counter).Water.DetectPathR.IsSelected
                    MySP(Counter).Water.DetectPathR.IsSelected = False
                    ' Stages without a left path are skipped here and in both later loops, so
                    ' their OldValuesL slot stays False and is never compared.
                    If (MySP(Counter).Water.DetectPathL Is Nothing) Then Continue For

                    OldValuesL(Counter) = MySP(Counter).Water.DetectPathL.IsSelected
                    MySP(Counter).Water.DetectPathL.IsSelected = False
                Next
            End If


            ' Stage 0's S(MyN) water settings alone choose between the regular left/right paths
            ' and the custom surface.
            If Not MySP(0).S(MyN).Water.UseCustomSurface Then

                ' An exception from any IsDetected call ends the whole scan here: paths already
                ' marked stay selected and the rest stay cleared.
                Try
                    If MySP(0).Water.DetectPathL.IsDetected(MyX, MyY) Then
                        IWasFound = 0
                        MySP(0).Water.DetectPathL.IsSelected = True

                    End If

                    If MySP(0).Water.DetectPathR.IsDetected(MyX, MyY) Then
                        IWasFound = 0
                        MySP(0).Water.DetectPathR.IsSelected = True

                    End If

                    If Rnum > 0 Then
                        For i = 1 To MaxIndex

                            If MySP(i).Water.DetectPathR.IsDetected(MyX, MyY) Then
                                IWasFound = i
                                MySP(i).Water.DetectPathR.IsSelected = True

                            End If
                            If MySP(i).Water.DetectPathL Is Nothing Then Continue For
                            If MySP(i).Water.DetectPathL.IsDetected(MyX, MyY) Then
                                IWasFound = i
                                MySP(i).Water.DetectPathL.IsSelected = True

                            End If

                        Next
                    End If
                Catch ex As Exception

                End Try

            Else
                ' In custom-surface mode only the custom path is tested. All stage paths were
                ' still cleared above, so the comparison further down reports a change if any of
                ' them had been selected.
                Dim OldCustom As Boolean
                ' If the custom surface or its path cannot be read, OldCustom stays False and the
                ' IsDetected call below throws into the outer Catch.
                Try
                    OldCustom = MySP(0).S(MyN).Water.CustomSurface.DetectPath.IsSelected
                    MySP(0).S(MyN).Water.CustomSurface.DetectPath.IsSelected = False
                Catch ex As Exception

                End Try
                If MySP(0).S(MyN).Water.CustomSurface.DetectPath.IsDetected(MyX, MyY) Then
                    IWasFound = 0
                    MySP(0).S(MyN).Water.CustomSurface.DetectPath.IsSelected = True

                Else

                End If
                If OldCustom <> MySP(0).S(MyN).Water.CustomSurface.DetectPath.IsSelected Then ChangeHasOccured = True
            End If


            ' The checks are chained so the first difference found sets the flag and the rest are
            ' skipped. Since the flag is only ever set to True, it does not matter which path
            ' differed.
            If OldValues(0) <> MySP(0).Water.DetectPathL.IsSelected Then
                ChangeHasOccured = True
            Else
                If OldValues(1) <> MySP(0).Water.DetectPathR.IsSelected Then
                    ChangeHasOccured = True
                Else

                    If Rnum > 0 Then
                        For i = 1 To MaxIndex
                            ' Right paths are compared through OldValues(i + 1) because of the
                            ' one-slot shift at the front of that array.
                            If OldValues(i + 1) <> MySP(i).Water.DetectPathR.IsSelected OrElse (MySP(i).Water.DetectPathL IsNot Nothing AndAlso OldValuesL(i) <> MySP(i).Water.DetectPathL.IsSelected) Then
                                ChangeHasOccured = True
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If

        Catch ex As Exception
            ' On a failure in the steps above, stage 0's two paths are replaced by fresh
            ' DetectionPath(0, 0, 0, 0) objects, dropping their selection state. IWasFound keeps
            ' whatever index was reached before the failure.
            MySP(0).Water.DetectPathL = New MOD_NewDrawingFunctions.DetectionPath(0, 0, 0, 0)
            MySP(0).Water.DetectPathR = New MOD_NewDrawingFunctions.DetectionPath(0, 0, 0, 0)
        End Try


        Return IWasFound

    End Function


    ''' <summary>
    ''' Selects at most one prescribed load and returns its index or -1. The scan stops at the first
    ''' hit, so the lowest index containing (MyX, MyY) wins and every other load ends up deselected.
    ''' </summary>
    Public Function DetectPrescribedLoadsPixel(ByRef MySP As List(Of MOD_PrescribedConditions.PrescribedLoad), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer
        'returns index

        Dim IWasFound = (-1)
        Dim i As Integer

        Try
            ' An empty list returns -1 without touching ChangeHasOccured. A Nothing list throws
            ' here and reaches the same result through the Catch.
            If MySP.Count = 0 Then Exit Try
            Dim MaxIndex As Integer = MySP.Count - 1

            Dim OldValues As Boolean() = New Boolean(MaxIndex) {}

            For i = 0 To MaxIndex
                OldValues(i) = MySP(i).DetectPath.IsSelected
                MySP(i).DetectPath.IsSelected = False
            Next


            For i = 0 To MaxIndex
                ' The per-item Try lets a failing IsDetected on one load be ignored so later loads
                ' can still be tested.
                Try
                    If MySP(i).DetectPath.IsDetected(MyX, MyY) Then

                        IWasFound = i
                        MySP(i).DetectPath.IsSelected = True
                        Exit For
                    End If
                Catch ex As Exception

                End Try

            Next
            ' Because all items were cleared first, this pass catches both a newly selected item
            ' and one that lost its selection. For example, old {True, False} and new {False,
            ' False} sets the flag at index 0.
            For i = 0 To MaxIndex
                If Not OldValues(i) = MySP(i).DetectPath.IsSelected Then
                    ChangeHasOccured = True
                    Exit For
                End If
            Next i
        Catch ex As Exception

        End Try


        Return (IWasFound)

    End Function


    ''' <summary>
    ''' Same first-hit selection as DetectPrescribedLoadsPixel, applied to uniform area surcharges.
    ''' A Nothing or empty list returns -1 with no state touched.
    ''' </summary>
    Public Function DetectUniformAreaPixel(ByRef MySP As List(Of MOD_Surcharges.UniformAreaSurcharge), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer
        'returns index

        Dim IWasFound = (-1)
        Dim i As Integer

        Try
            If MySP Is Nothing Then Exit Try
            Dim MaxIndex As Integer = MySP.Count - 1
            If MaxIndex < 0 Then Exit Try
            Dim OldValues As Boolean() = New Boolean(MaxIndex) {}

            For i = 0 To MaxIndex
                OldValues(i) = MySP(i).DetectPath.IsSelected
                MySP(i).DetectPath.IsSelected = False
            Next

            For i = 0 To MaxIndex
                Try
                    If MySP(i).DetectPath.IsDetected(MyX, MyY) Then

                        IWasFound = i
                        MySP(i).DetectPath.IsSelected = True
                        Exit For
                    End If
                Catch ex As Exception

                End Try

            Next
            For i = 0 To MaxIndex
                If Not OldValues(i) = MySP(i).DetectPath.IsSelected Then
                    ChangeHasOccured = True
                    Exit For
                End If
            Next i
        Catch ex As Exception

        End Try


        Return (IWasFound)

    End Function


    ''' <summary>
    ''' Array version of the same first-hit pattern, applied to point loads.
    ''' </summary>
    Public Function DetectPointLoadPixel(ByRef MySP As MOD_Surcharges.PointLoad(), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer
        'returns index

        Dim IWasFound = (-1)
        Dim i As Integer

        Try
            If MySP Is Nothing Then Exit Try
            ' GetUpperBound(0) is -1 for an empty array, which yields a zero-length OldValues and
            ' loops that never run, so -1 is returned.
            Dim MaxIndex As Integer = MySP.GetUpperBound(0)

            Dim OldValues As Boolean() = New Boolean(MaxIndex) {}

            For i = 0 To MaxIndex
                OldValues(i) = MySP(i).DetectPath.IsSelected
                MySP(i).DetectPath.IsSelected = False
            Next


            For i = 0 To MaxIndex
                Try
                    If MySP(i).DetectPath.IsDetected(MyX, MyY) Then

                        IWasFound = i
                        MySP(i).DetectPath.IsSelected = True
                        Exit For

                    End If
                Catch ex As Exception

                End Try

            Next
            For i = 0 To MaxIndex
                If Not OldValues(i) = MySP(i).DetectPath.IsSelected Then
                    ChangeHasOccured = True
                    Exit For
                End If

            Next i

        Catch ex As Exception

        End Try


        Return (IWasFound)

    End Function
    ''' <summary>
    ''' Same as DetectPointLoadPixel for the vehicle array: first hit wins, all others are cleared,
    ''' and -1 is returned if none is hit.
    ''' </summary>
    Public Function DetectVehiclesPixel(ByRef MySP As MOD_Surcharges.Vehicle(), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer
        'returns index

        Dim IWasFound = (-1)
        Dim i As Integer

        Try
            If MySP Is Nothing Then Exit Try
            Dim MaxIndex As Integer = MySP.GetUpperBound(0)

            Dim OldValues As Boolean() = New Boolean(MaxIndex) {}

            For i = 0 To MaxIndex
                OldValues(i) = MySP(i).DetectPath.IsSelected
                MySP(i).DetectPath.IsSelected = False
            Next


            For i = 0 To MaxIndex
                Try
                    If MySP(i).DetectPath.IsDetected(MyX, MyY) Then

                        IWasFound = i
                        MySP(i).DetectPath.IsSelected = True
                        Exit For

                    End If
                Catch ex As Exception

                End Try

            Next
            For i = 0 To MaxIndex
                If Not OldValues(i) = MySP(i).DetectPath.IsSelected Then
                    ChangeHasOccured = True
                    Exit For
                End If

            Next i

        Catch ex As Exception

        End Try


        Return (IWasFound)

    End Function
    ''' <summary>
    ''' Same first-hit pattern for buildings, without a Nothing check. A Nothing list throws at
    ''' Count and the Catch returns -1 with nothing changed. An empty list gives a zero-length
    ''' OldValues and also returns -1.
    ''' </summary>
    Public Function DetectBuildingsPixel(ByRef MySP As List(Of MOD_Buildings.Building), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer
        'returns index

        Dim IWasFound = (-1)
        Dim i As Integer

        Try

            Dim MaxIndex As Integer = MySP.Count - 1

            Dim OldValues As Boolean() = New Boolean(MaxIndex) {}

            For i = 0 To MaxIndex
                OldValues(i) = MySP(i).DetectPath.IsSelected
                MySP(i).DetectPath.IsSelected = False
            Next


            For i = 0 To MaxIndex
                Try
                    If MySP(i).DetectPath.IsDetected(MyX, MyY) Then

                        IWasFound = i
                        MySP(i).DetectPath.IsSelected = True
                        Exit For

                    End If
                Catch ex As Exception

                End Try

            Next
            For i = 0 To MaxIndex
                If Not OldValues(i) = MySP(i).DetectPath.IsSelected Then
                    ChangeHasOccured = True
                    Exit For
                End If

            Next i

        Catch ex As Exception

        End Try


        Return (IWasFound)

    End Function
    ''' <summary>
    ''' Applies the first-hit pattern to the slices of one sliding surface and returns the slice
    ''' index or -1. If Slices is Nothing, GetUpperBound throws and -1 is returned.
    ''' </summary>
    Public Function DetectSlopeSurfacePixel(ByRef MyS As MOD_SlopeStabl.SlidingSurface, ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer
        'returns index current scan line

        Dim IWasFound = (-1)
        Dim i As Integer

        Try

            Dim MaxIndex As Integer = MyS.Slices.GetUpperBound(0)

            Dim OldValues As Boolean() = New Boolean(MaxIndex) {}

            For i = 0 To MaxIndex
                OldValues(i) = MyS.Slices(i).DetectPath.IsSelected
                MyS.Slices(i).DetectPath.IsSelected = False
            Next


            For i = 0 To MaxIndex
                Try
                    If MyS.Slices(i).DetectPath.IsDetected(MyX, MyY) Then

                        IWasFound = i
                        MyS.Slices(i).DetectPath.IsSelected = True
                        Exit For

                    End If
                Catch ex As Exception

                End Try

            Next
            For i = 0 To MaxIndex
                If Not OldValues(i) = MyS.Slices(i).DetectPath.IsSelected Then
                    ChangeHasOccured = True
                    Exit For
                End If

            Next i

        Catch ex As Exception

        End Try


        Return (IWasFound)

    End Function

    ''' <summary>
    ''' Array overload: the first search whose DetectPath is hit is selected and its index returned.
    ''' If MySP is Nothing, the Catch returns -1.
    ''' </summary>
    Public Function DetectSlopeGridPixel(ByRef MySP As MOD_SlopeStabl.SlopeSearch(), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer
        'returns index

        Dim IWasFound = (-1)
        Dim i As Integer

        Try

            Dim MaxIndex As Integer = MySP.GetUpperBound(0)

            Dim OldValues As Boolean() = New Boolean(MaxIndex) {}

            For i = 0 To MaxIndex
                OldValues(i) = MySP(i).DetectPath.IsSelected
                MySP(i).DetectPath.IsSelected = False
            Next


            For i = 0 To MaxIndex
                Try
                    If MySP(i).DetectPath.IsDetected(MyX, MyY) Then

                        IWasFound = i
                        MySP(i).DetectPath.IsSelected = True
                        Exit For

                    End If
                Catch ex As Exception

                End Try

            Next
            For i = 0 To MaxIndex
                If Not OldValues(i) = MySP(i).DetectPath.IsSelected Then
                    ChangeHasOccured = True
                    Exit For
                End If

            Next i

        Catch ex As Exception

        End Try


        Return (IWasFound)

    End Function
    ''' <summary>
    ''' Single-search overload that returns True on a hit instead of an index. The path is cleared
    ''' and then re-selected only when hit.
    ''' </summary>
    Public Function DetectSlopeGridPixel(ByRef MySP As MOD_SlopeStabl.SlopeSearch, ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Boolean
        'returns true if detected, update
        Dim IWasFound = False


        Try
            Dim OldValues As Boolean = MySP.DetectPath.IsSelected

            MySP.DetectPath.IsSelected = False

            Try
                If MySP.DetectPath.IsDetected(MyX, MyY) Then

                    IWasFound = True
                    MySP.DetectPath.IsSelected = True
                    ' Exit Try leaves only this inner block, so the change comparison below still
                    ' runs.
                    Exit Try

                End If
            Catch ex As Exception

            End Try


            If Not OldValues = MySP.DetectPath.IsSelected Then ChangeHasOccured = True


        Catch ex As Exception

        End Try


        Return IWasFound

    End Function

    ''' <summary>
    ''' Same as the DetectSlopeGridPixel array overload but tests each search's DetectPathR instead
    ''' of DetectPath. MySP is passed ByVal, but that copies only the array reference, so selection
    ''' changes land in the caller's array.
    ''' </summary>
    Public Function DetectSlopeRadiusPixel(ByVal MySP As MOD_SlopeStabl.SlopeSearch(), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer
        'returns index

        Dim IWasFound = (-1)
        Dim i As Integer

        Try

            Dim MaxIndex As Integer = MySP.GetUpperBound(0)

            Dim OldValues As Boolean() = New Boolean(MaxIndex) {}

            For i = 0 To MaxIndex
                OldValues(i) = MySP(i).DetectPathR.IsSelected
                MySP(i).DetectPathR.IsSelected = False
            Next


            For i = 0 To MaxIndex
                Try
                    If MySP(i).DetectPathR.IsDetected(MyX, MyY) Then

                        IWasFound = i
                        MySP(i).DetectPathR.IsSelected = True
                        Exit For

                    End If
                Catch ex As Exception

                End Try

            Next
            For i = 0 To MaxIndex
                If Not OldValues(i) = MySP(i).DetectPathR.IsSelected Then
                    ChangeHasOccured = True
                    Exit For
                End If

            Next i

        Catch ex As Exception

        End Try


        Return (IWasFound)

    End Function
    ''' <summary>
    ''' Single-search counterpart that tests DetectPathR and returns True on a hit.
    ''' </summary>
    Public Function DetectSlopeRadiusPixel(ByRef MySP As MOD_SlopeStabl.SlopeSearch, ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Boolean
        'returns true if detected

        Dim IWasFound = False

        Try

            Dim OldValue = MySP.DetectPathR.IsSelected
            MySP.DetectPathR.IsSelected = False

            Try
                If MySP.DetectPathR.IsDetected(MyX, MyY) Then

                    IWasFound = True
                    MySP.DetectPathR.IsSelected = True
                    Exit Try

                End If
            Catch ex As Exception

            End Try


            If Not OldValue = MySP.DetectPathR.IsSelected Then
                ChangeHasOccured = True
            Else

            End If

        Catch ex As Exception

        End Try


        Return IWasFound

    End Function

    ''' <summary>
    ''' Unlike the other single-item functions, this returns the selection state from before the
    ''' call, not whether the cursor hit. The new state has to be read from
    ''' DetectPath_AutoL.IsSelected afterwards. If the path cannot be read, False is returned and
    ''' the flag is unchanged.
    ''' </summary>
    Public Function DetectSlopeAutoLimitsLeft(ByVal MySP As MOD_SlopeStabl.SlopeSearch, ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Boolean
        'returns the previous selection state

        Dim OldValues As Boolean

        Try

            OldValues = MySP.DetectPath_AutoL.IsSelected

            MySP.DetectPath_AutoL.IsSelected = False

            Try
                If MySP.DetectPath_AutoL.IsDetected(MyX, MyY) Then

                    MySP.DetectPath_AutoL.IsSelected = True
                    Exit Try


                End If
            Catch ex As Exception

            End Try

            If Not OldValues = MySP.DetectPath_AutoL.IsSelected Then
                ChangeHasOccured = True
            Else

            End If
        Catch ex As Exception

        End Try


        Return OldValues

    End Function
    ''' <summary>
    ''' Mirror of DetectSlopeAutoLimitsLeft for DetectPath_AutoR; it likewise returns the previous
    ''' selection state.
    ''' </summary>
    Public Function DetectSlopeAutoLimitsRight(ByVal MySP As MOD_SlopeStabl.SlopeSearch, ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Boolean
        'returns the previous selection state

        Dim OldValues As Boolean

        Try

            OldValues = MySP.DetectPath_AutoR.IsSelected

            MySP.DetectPath_AutoR.IsSelected = False

            Try
                If MySP.DetectPath_AutoR.IsDetected(MyX, MyY) Then

                    MySP.DetectPath_AutoR.IsSelected = True
                    Exit Try


                End If
            Catch ex As Exception

            End Try

            If Not OldValues = MySP.DetectPath_AutoR.IsSelected Then
                ChangeHasOccured = True
            Else

            End If
        Catch ex As Exception

        End Try


        Return OldValues

    End Function
    ''' <summary>
    ''' Unlike the index-returning scanners, this selects every surface line under the cursor and
    ''' returns True if any was hit. SelectedIndex and SelectedPointIndex are rebuilt in parallel
    ''' with one entry per hit. For example, with four lines and hits on 1 and 3, SelectedIndex
    ''' becomes {1, 3} and SelectedPointIndex holds the point index from each line's
    ''' DetectPointPixel.
    ''' </summary>
    Public Function DetectSurfaceLineAndPointPixel(ByRef MySP As List(Of ModBorings.SurfaceLine), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean, ByRef SelectedIndex() As Integer, ByRef SelectedPointIndex() As Integer) As Boolean

        Dim IWasFound = False,
            MaxIndex As Integer,
            OldValues As Boolean(),
            SelectedCount = -1

        Try
            ' An empty list returns False and leaves both output arrays as the caller passed them.
            If MySP.Count = 0 Then Exit Try

            MaxIndex = MySP.Count - 1

            OldValues = New Boolean(MaxIndex) {}

            ' SelectedIndex is first sized to the full line count. If nothing is hit, it keeps
            ' that size filled with zeros and SelectedPointIndex keeps the caller's contents, so
            ' callers must rely on the return value rather than the arrays.
            ReDim SelectedIndex(MaxIndex)

            For i = 0 To MaxIndex

                ' Lines without a path get a DetectionPath(0, 0, 0, 0) so the loops below can read
                ' and test it.
                If MySP(i).DetectPath Is Nothing Then MySP(i).DetectPath = New MOD_NewDrawingFunctions.DetectionPath(0, 0, 0, 0)

                OldValues(i) = MySP(i).DetectPath.IsSelected

                MySP(i).DetectPath.IsSelected = False

            Next

            For i = 0 To MaxIndex

                ' There is no per-item Try here. An exception on one line skips all later lines
                ' and the change comparison, ending in the outer Catch.
                If MySP(i).DetectPath.IsDetected(MyX, MyY) Then

                    SelectedCount = SelectedCount + 1
                    ' ReDim Preserve grows both arrays by one per hit. On the first hit this
                    ' shrinks SelectedIndex from its full-count size to a single element.
                    ReDim Preserve SelectedIndex(SelectedCount)
                    ReDim Preserve SelectedPointIndex(SelectedCount)
                    SelectedIndex(SelectedCount) = i
                    ' If DetectPointPixel throws, this -1 stays in the slot.
                    SelectedPointIndex(SelectedCount) = -1

                    IWasFound = True

                    ' ChangeHasOccured is also handed to DetectPointPixel, leaving point-level
                    ' change reporting to that method.
                    SelectedPointIndex(SelectedCount) = MySP(i).DetectPointPixel(
                        MyX, MyY, ChangeHasOccured)

                    MySP(i).DetectPath.IsSelected = True

                End If

            Next i

            For i = 0 To MaxIndex
                If Not OldValues(i) = MySP(i).DetectPath.IsSelected Then
                    ChangeHasOccured = True
                Else

                    'IT STILL MIGHT HAVE ONLY CHANGED THE COUNT OF IDENTICAL SELECTED ITEMS
                End If
            Next i

        Catch ex As Exception

        End Try


        Return IWasFound

    End Function

    ''' <summary>
    ''' Single-line version that returns True on a hit and writes DetectPointPixel's point index
    ''' into SelectedPointIndex. On a miss, SelectedPointIndex keeps the caller's value.
    ''' </summary>
    Public Function DetectSurfaceLineAndPointPixel(ByRef MySP As ModBorings.SurfaceLine, ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean, ByRef SelectedPointIndex As Integer) As Boolean

        Dim IWasFound = False

        Dim SelectedCount As Integer = (-1)
        Try
            If MySP Is Nothing Then Exit Try

            If MySP.DetectPath Is Nothing Then MySP.DetectPath = New MOD_NewDrawingFunctions.DetectionPath(0, 0, 0, 0)

            Dim OldValues As Boolean = MySP.DetectPath.IsSelected

            MySP.DetectPath.IsSelected = False

            If MySP.DetectPath.IsDetected(MyX, MyY) Then

                IWasFound = True

                SelectedPointIndex = MySP.DetectPointPixel(MyX, MyY, ChangeHasOccured)
                MySP.DetectPath.IsSelected = True

            End If

            If Not OldValues = MySP.DetectPath.IsSelected Then
                ChangeHasOccured = True
            Else

                'IT STILL MIGHT HAVE ONLY CHANGED THE COUNT OF IDENTICAL SELECTED ITEMS

            End If

        Catch ex As Exception

        End Try

        Return IWasFound

    End Function

    ''' <summary>
    ''' Same first-hit pattern for wale beams. An empty list returns -1 with no state changed.
    ''' </summary>
    Public Function DetectWaleBeamPixel(ByRef MySP As List(Of MOD_WaleBeams.WaleBeam), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer
        'returns index

        Dim IWasFound = (-1)
        Dim i As Integer

        Try
            If MySP.Count = 0 Then Exit Try
            Dim MaxIndex As Integer = MySP.Count - 1

            Dim OldValues As Boolean() = New Boolean(MaxIndex) {}

            For i = 0 To MaxIndex
                OldValues(i) = MySP(i).DetectPath.IsSelected
                MySP(i).DetectPath.IsSelected = False
            Next


            For i = 0 To MaxIndex
                Try
                    If MySP(i).DetectPath.IsDetected(MyX, MyY) Then

                        IWasFound = i
                        MySP(i).DetectPath.IsSelected = True
                        Exit For

                    End If
                Catch ex As Exception

                End Try

            Next
            For i = 0 To MaxIndex
                If Not OldValues(i) = MySP(i).DetectPath.IsSelected Then
                    ChangeHasOccured = True
                    Exit For
                End If

            Next i

        Catch ex As Exception

        End Try


        Return (IWasFound)


    End Function

    ''' <summary>
    ''' Same first-hit pattern for the MSE wall array. ByVal copies only the array reference, so
    ''' selection changes still reach the caller's array.
    ''' </summary>
    Public Function DetectMSEwallPixel(ByVal MySP As MOD_MSE.MSEwall(), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer
        'returns index

        Dim IWasFound = (-1)
        Dim i As Integer

        Try
            If MySP Is Nothing Then Exit Try
            Dim MaxIndex As Integer = MySP.GetUpperBound(0)

            Dim OldValues As Boolean() = New Boolean(MaxIndex) {}

            For i = 0 To MaxIndex
                OldValues(i) = MySP(i).DetectPath.IsSelected
                MySP(i).DetectPath.IsSelected = False
            Next


            For i = 0 To MaxIndex
                Try
                    If MySP(i).DetectPath.IsDetected(MyX, MyY) Then

                        IWasFound = i
                        MySP(i).DetectPath.IsSelected = True
                        Exit For

                    End If
                Catch ex As Exception

                End Try

            Next

            For i = 0 To MaxIndex
                If Not OldValues(i) = MySP(i).DetectPath.IsSelected Then
                    ChangeHasOccured = True
                    Exit For
                End If

            Next i
        Catch ex As Exception

        End Try

        Return (IWasFound)


    End Function


    ''' <summary>
    ''' Tests one side of a stage's ground surface line: GRP_R when CheckRightB is set, otherwise
    ''' GRP_L, leaving the other side as it is. Unlike the scanners above, IsSelected is set
    ''' directly to the hit result without being cleared first.
    ''' </summary>
    Public Function DetectStageSurfaceLine(ByRef ST As MOD_StageClass.Stage, ByRef MyX As Integer, ByRef MyY As Integer, ByRef CheckRightB As Boolean, ByRef ChangeHasOccured As Boolean) As Boolean

        ' On an error, control jumps straight to L0 so the change check still runs. The return
        ' value then keeps whatever was assigned (False if IsDetected itself failed), and that
        ' value, not the path's IsSelected, is what gets compared with OldValue.
        On Error GoTo L0
        Dim OldValue As Boolean


        If CheckRightB Then
            OldValue = ST.GRP_R.IsSelected
            DetectStageSurfaceLine = ST.GRP_R.IsDetected(MyX, MyY)
            ST.GRP_R.IsSelected = DetectStageSurfaceLine
        Else
            OldValue = ST.GRP_L.IsSelected
            DetectStageSurfaceLine = ST.GRP_L.IsDetected(MyX, MyY)
            ST.GRP_L.IsSelected = DetectStageSurfaceLine
        End If

L0:
        ' The function name serves as the return variable, so this compares the old selection with
        ' the new hit result. For example, old True with the cursor moved off gives False and sets
        ' the flag.
        If Not OldValue = DetectStageSurfaceLine Then
            ChangeHasOccured = True
        Else

        End If


    End Function


End Module
End Namespace
