' Generates candidate strut placements between waler segments and records the accepted ones.
' GenStrutFromAngles starts from the point at a given distance along one waler and casts rays at a
' fixed set of horizontal angles. For each ray it takes the nearest other waler hit. It keeps
' candidates that cross no recorded strut, meet the second waler at an adequate angle and fit its
' position list, and returns them ordered by penalised length. AddStrutPosItem writes one
' candidate into both walers' RelStrutPositionList entries and appends it to STRpos, whose indices
' those entries hold. AddStrutFromSTRpos turns such a record into a Strut3DD.
Imports System.Math
Imports DEEPEX2014.MOD_WallPerimeters
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_Wales3D

Namespace DEEPEX2014
Partial Module MOD_3D_Project
    Partial Public Class Project3D_Utilities
        Partial Public Class StrutSmartGeneration
            ''' <summary>
            ''' Records one strut on both walers and in STRpos, and returns True only when every
            ''' step succeeds. It rejects a Nothing strut and, unless told otherwise, one that
            ''' crosses a strut already in STRpos. Waler 2 (found through WaleIndex2) gets an entry
            ''' at tempLSTRUT.x2. Waler 1 (the posL slot iPOS chosen by the caller) gets one at
            ''' LposOnWale1. STRpos changes only after both inserts succeed, so a False result
            ''' leaves it as it was.
            ''' </summary>
            Public Shared Function AddStrutPosItem(ByRef tempLSTRUT As RelPositionFromStart, ByRef STRpos As List(Of RelPositionFromStart), ByRef posL As List(Of RelStrutPositionList), ByRef iPOS As Integer, ByRef LposOnWale1 As Double, Optional ByVal ConsiderIntersectionWithOtherStruts As Boolean = True, Optional ByVal DoNotConsiderStartEnds As Boolean = False, Optional ByVal Dclear As Double = -1) As Boolean
                If tempLSTRUT Is Nothing Then Return False
                ''''''''''''''''''''''''''''
                If ConsiderIntersectionWithOtherStruts Then
                    ' DoNotConsiderStartEnds is passed straight to the crossing test, the same
                    ' test GenStrutFromAngles applies to its candidates.
                    If tempLSTRUT.IntersectsWithOtherStruts(STRpos, DoNotConsiderStartEnds) Then
                        Return False
                    End If
                End If
                ''''''''''''''''''''''''''''
                'first add to waler 2
                Dim tempRP2 As New RelStrutPosition
                tempRP2.x = tempLSTRUT.x2
                tempRP2.IsWale1 = False
                ' STRpos.Count is the index this strut takes when it is appended at the end of the
                ' method, so both waler entries point at it. Anything added to STRpos before that
                ' append would put these indices out of step.
                tempRP2.StrutIndexPos = STRpos.Count
                Dim iPOSW2 As Integer
                ' GetMatchingIndexForWaler maps the waler index to its slot in posL; a result of
                ' -1 is not a valid slot.
                iPOSW2 = GetMatchingIndexForWaler(tempLSTRUT.WaleIndex2, posL)
                Dim booA As Boolean
                ' Dclear is handed to InsertAtX unchanged; its default of -1 is the same clearance
                ' GenStrutFromAngles passes to XcanBeInserted.
                booA = posL.Item(iPOSW2).InsertAtX(tempRP2, Dclear)

                'then add to waler 1
                Dim tempRP1 As New RelStrutPosition
                tempRP1.x = LposOnWale1
                tempRP1.IsWale1 = True
                tempRP1.StrutIndexPos = STRpos.Count
                Dim booB As Boolean
                ' Waler 1 is tried only when waler 2 took the strut. If waler 1 refuses it, the
                ' waler 2 entry is taken back, so no entry points at a strut that is not added.
                If booA Then booB = posL.Item(iPOS).InsertAtX(tempRP1, Dclear)
                If booA And Not booB Then
                    Dim R2 As List(Of RelStrutPosition) = posL.Item(iPOSW2).R
                    ' IndexOf finds the entry just inserted. If it cannot be found, any waler-2
                    ' entry with the same x and strut index stays in the list, but its
                    ' StrutIndexPos is set to -1. That is the value
                    ' GenInitialListOfPossibleStrutPos reads as an entry with no strut.
                    Dim k2 As Integer = R2.IndexOf(tempRP2)
                    If k2 >= 0 Then
                        R2.RemoveAt(k2)
                    Else
                        For Each rp As RelStrutPosition In R2
                            If rp.x = tempRP2.x And rp.StrutIndexPos = tempRP2.StrutIndexPos And Not rp.IsWale1 Then rp.StrutIndexPos = -1
                        Next
                    End If
                End If

                ' Reached with booA False, when waler 1 was never tried, or with booB False, when
                ' waler 2 was already rolled back; in both cases STRpos is untouched.
                If Not (booA And booB) Then Return False
                'finally add struts positions
                STRpos.Add(tempLSTRUT)
                Return True
            End Function
            ''' <summary>
            ''' Searches three directions from the point LfromStart on waler iSEG: PI/4, PI/2 and
            ''' 3*PI/4 below the waler's horizontal angle. Each diagonal's length is weighted by 1.5
            ''' and the perpendicular's by 1. A diagonal therefore ranks ahead of the perpendicular
            ''' only at two thirds of its length or less. A 6 diagonal (weighted 9) beats a 10
            ''' perpendicular; a 7 diagonal (weighted 10.5) does not.
            ''' </summary>
            Public Shared Function GenStrutFromThreeAngles(ByRef LfromStart As Double, ByRef WP As List(Of WallPerimeter), ByRef WL As List(Of WaleSegment), ByRef iSEG As Integer, ByRef iWL As List(Of Integer), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef PosL As List(Of RelStrutPositionList), ByRef STRPOS As List(Of RelPositionFromStart), ByVal OptConsiderWalerExt As Boolean) As List(Of RelPositionFromStart)
                Dim ANGhor As Double
                ANGhor = WL.Item(iSEG).GetHorizontalAngleRAD(NN, NV, WP, False)
                Dim angSearch As New List(Of Double)
                angSearch.Add(ANGhor - PI / 4)
                angSearch.Add(ANGhor - PI / 2)
                angSearch.Add(ANGhor - 3 * PI / 4)

                Dim lPen As New List(Of Double)
                lPen.Add(1.5)
                lPen.Add(1)
                lPen.Add(1.5)

                GenStrutFromThreeAngles = GenStrutFromAngles(LfromStart, WP, WL, iSEG, iWL, NN, NV, PosL, STRPOS, angSearch, OptConsiderWalerExt, lPen)
            End Function
            ''' <summary>
            ''' Runs GenStrutFromAngles with four directions none of which is the perpendicular, and
            ''' returns its sorted candidates or Nothing.
            ''' </summary>
            Public Shared Function GenStrutFromExpandedAngles(
                        ByRef LfromStart As Double,
                        ByRef WP As List(Of WallPerimeter),
                        ByRef WL As List(Of WaleSegment),
                        ByRef iSEG As Integer,
                        ByRef iWL As List(Of Integer),
                        ByRef NN As List(Of NODE),
                        ByRef NV As List(Of NODE_VAR),
                        ByRef PosL As List(Of RelStrutPositionList),
                        ByRef STRPOS As List(Of RelPositionFromStart),
                        ByRef OptConsiderWalerEXT As Boolean) As List(Of RelPositionFromStart)

                Dim ANGhor As Double
                ANGhor = WL.Item(iSEG).GetHorizontalAngleRAD(NN, NV, WP, False)

                Dim angSearch As New List(Of Double)
                ' The four directions are symmetric about the perpendicular ANGhor - PI/2. The
                ' first two lie RAD(70) and RAD(60) to one side of it, and the last two lie
                ' RAD(60) and RAD(70) to the other side.
                angSearch.Add(ANGhor - (PI / 2 - RAD(70)))
                angSearch.Add(ANGhor - (PI / 2 - RAD(60)))
                angSearch.Add(ANGhor - (PI / 2 + RAD(60)))
                angSearch.Add(ANGhor - (PI / 2 + RAD(70)))

                ' Penalties follow the order of angSearch: the two outer directions, furthest from
                ' the perpendicular, count at 1.5 times their length, and the inner two count as
                ' measured.
                Dim lPen As New List(Of Double)
                lPen.Add(1.5)
                lPen.Add(1)
                lPen.Add(1)
                lPen.Add(1.5)

                GenStrutFromExpandedAngles = GenStrutFromAngles(LfromStart, WP, WL, iSEG, iWL, NN, NV, PosL, STRPOS, angSearch, OptConsiderWalerEXT, lPen)
            End Function
            ''' <summary>
            ''' Returns Nothing when no start node can be placed or no candidate is accepted.
            ''' Otherwise it returns the candidate struts from waler iSEG at LfromStart, shortest
            ''' weighted length first. Each candidate holds both waler indices, the positions along
            ''' them and copies of both end nodes. LengthPenalty is read in step with angSearch, so
            ''' when it is given it needs at least as many entries.
            ''' </summary>
            Public Shared Function GenStrutFromAngles(ByRef LfromStart As Double,
                                                      ByRef WP As List(Of WallPerimeter),
                                                      ByRef WL As List(Of WaleSegment),
                                                      ByRef iSEG As Integer,
                                                      ByRef iWL As List(Of Integer),
                                                      ByRef NN As List(Of NODE),
                                                      ByRef NV As List(Of NODE_VAR),
                                                      ByRef PosL As List(Of RelStrutPositionList),
                                                      ByRef STRPOS As List(Of RelPositionFromStart),
                                                      ByRef angSearch As List(Of Double),
                                                      ByRef OptConsiderWalerEXT As Boolean,
                                                      Optional LengthPenalty As List(Of Double) = Nothing,
                                                      Optional DoNotConsiderStartEnds As Boolean = False) As List(Of RelPositionFromStart)

                'First find the closest acceptable strut start position
                Dim POS0 As New NODE(False)
                ' POS0, the node at LfromStart on waler iSEG, is the shared start of every ray.
                If Not WL.Item(iSEG).GetNodeAtLengthFromStart(LfromStart, NN, NV, WP, POS0, WL, OptConsiderWalerEXT) Then Return Nothing
                'now check the other angle that we already defined and that may give closer or better results
                Dim iWAL As Integer = angSearch.Count - 1
                ' One slot per search angle, indexed like angSearch and filled by
                ' DetermineClosestIntersectedWaler: the position along the hit waler, the distance
                ' to the hit, the hit node, and the hit waler index (-1 for no hit).
                Dim xLVAL(iWAL) As Double     'it is a variable that measures the distance from start
                Dim lVAL(iWAL) As Double  'it measures length of the waler WL from the fitted node POS0 to the intresected point on that line 
                Dim nVAL(iWAL) As NODE     'the closest node on waler WL 
                Dim wLVAL(iWAL) As Integer   'the closest waler that we are likely to hit
                ' A candidate whose weighted length exceeds this start value still enters Cpos but
                ' never sets ijMIN, and if none falls below it the method returns Nothing.
                Dim LMIN As Double = 1000000
                Dim ijMIN As Integer = -1
                ' SearchDistance is an angle limit for WaleToStrutAngleOnWaler2IsAdequate, not a
                ' distance.
                Dim SearchDistance As Double = RAD(25)
                Dim DistanceWeight(iWAL) As Double
                Dim Cpos As New List(Of RelPositionFromStart)
                Dim lPOS As New List(Of Double)
                For i = 0 To angSearch.Count - 1
                    DistanceWeight(i) = 1
                    If LengthPenalty IsNot Nothing Then DistanceWeight(i) = LengthPenalty.Item(i)
                    nVAL(i) = New NODE(False)
                    DetermineClosestIntersectedWaler(POS0, angSearch.Item(i), WP, WL, iSEG, iWL, wLVAL(i), nVAL(i), lVAL(i), NN, NV, xLVAL(i), OptConsiderWalerEXT)
                    If wLVAL(i) >= 0 Then
                        Dim Ctemp As New RelPositionFromStart
                        Ctemp.WaleIndex1 = iSEG
                        Ctemp.x1 = LfromStart
                        Ctemp.x2 = xLVAL(i)
                        Ctemp.WaleIndex2 = wLVAL(i)
                        Copy_Node3D(POS0, Ctemp.ND1)
                        Copy_Node3D(nVAL(i), Ctemp.ND2)
                        'check if it intersects other struts
                        If Not Ctemp.IntersectsWithOtherStruts(STRPOS, DoNotConsiderStartEnds) Then
                            'not it may the right one
                            'check if the angle of the strut to the waler 2 is ok
                            If WaleToStrutAngleOnWaler2IsAdequate(Ctemp, POS0, WL(Ctemp.WaleIndex2), NN, NV, WP, SearchDistance, WL, OptConsiderWalerEXT) Then
                                ' A negative position along waler 2 is rejected even when a waler
                                ' was hit.
                                If xLVAL(i) >= 0 Then
                                    'another check
                                    Dim iPOS As Integer = -1
                                    ' Same lookup as GetMatchingIndexForWaler: the first PosL
                                    ' entry for the hit waler is used. A hit waler with no
                                    ' position list yields no candidate.
                                    For j = 0 To PosL.Count - 1
                                        If wLVAL(i) = PosL.Item(j).WaleIndex Then
                                            iPOS = j
                                            Exit For
                                        End If
                                    Next j
                                    If iPOS >= 0 Then
                                        If PosL.Item(iPOS).XcanBeInserted(xLVAL(i), -1) Then
                                            lPOS.Add(lVAL(i) * DistanceWeight(i))
                                            Cpos.Add(Ctemp)
                                            ' ijMIN only shows whether any candidate was accepted;
                                            ' the order of the result comes from the sort below.
                                            If lVAL(i) * DistanceWeight(i) <= LMIN Then
                                                ijMIN = i
                                                LMIN = lVAL(i) * DistanceWeight(i)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next i

                If ijMIN < 0 Then Return Nothing
                If Cpos.Count > 1 Then
                    ' Exchange sort on lPOS, ascending, with each candidate moving along with its
                    ' length. Weighted lengths 9, 10, 6 become 6, 9, 10, and the candidate that
                    ' had 6 comes first.
                    For i = 0 To Cpos.Count - 2
                        For j = i + 1 To Cpos.Count - 1
                            If lPOS.Item(i) > lPOS.Item(j) Then
                                SwapValues(lPOS.Item(i), lPOS.Item(j))
                                Dim C As New RelPositionFromStart
                                ' Candidates trade their data through the temporary C with CopyTo,
                                ' instead of the two list slots being exchanged.
                                Cpos.Item(i).CopyTo(C)
                                Cpos.Item(j).CopyTo(Cpos.Item(i))
                                C.CopyTo(Cpos.Item(j))
                            End If
                        Next j
                    Next i
                End If

                GenStrutFromAngles = Cpos

            End Function

            ''' <summary>
            ''' Casts a ray from nC at angHOR, gathers every other waler in iWL that it meets, and
            ''' picks the hit nearest to nC by Node_DistancePlan. The outputs are valWLcrit for that
            ''' waler's index, nIntCrit for the hit node, LtotCrit for that distance and LinterCrit
            ''' for the position along the waler. With no hit, valWLcrit, LtotCrit and LinterCrit
            ''' become -1 and nIntCrit keeps what the caller passed.
            ''' </summary>
            Public Shared Sub DetermineClosestIntersectedWaler(ByRef nC As NODE,
                                                        ByRef angHOR As Double,
                                                        ByRef WP As List(Of WallPerimeter),
                                                        ByRef WL As List(Of WaleSegment),
                                                        ByRef iSEG As Integer,
                                                        ByRef iWL As List(Of Integer),
                                                        ByRef valWLcrit As Integer,
                                                        ByRef nIntCrit As NODE,
                                                        ByRef LtotCrit As Double,
                                                        ByRef NN As List(Of NODE),
                                                        ByRef NV As List(Of NODE_VAR),
                                                        ByRef LinterCrit As Double,
                                                        ByVal OptConsiderWalerEXT As Boolean)
                Dim valWL As New List(Of Integer)
                Dim nInt As New List(Of NODE)
                Dim Lint As New List(Of Double)
                Dim LtotT As New List(Of Double)
                ' The three lists come back parallel: entry k of valWL, nInt and Lint describes
                ' the same hit.
                GenListOfIntersectedWalers(nC, angHOR, WP, WL, iSEG, iWL, valWL, nInt, Lint, NN, NV, OptConsiderWalerEXT)
                If valWL Is Nothing Then
                    valWLcrit = -1
                    LtotCrit = -1
                    LinterCrit = -1
                    Exit Sub
                End If
                If valWL.Count = 0 Then
                    valWLcrit = -1
                    LtotCrit = -1
                    LinterCrit = -1
                    Exit Sub
                End If
                'now find the minimum penalty option
                For i = 0 To valWL.Count - 1
                    LtotT.Add(Node_DistancePlan(nC, nInt.Item(i)))
                Next i
                Dim LMIN As Double = Double.MaxValue
                Dim iMIN As Integer = 0
                valWLcrit = 0

                For i = 0 To valWL.Count - 1
                    ' Only strictly positive distances compete, so a hit at nC itself is passed
                    ' over: for distances 0, 4.2 and 3.1 the third entry wins. If every distance
                    ' is 0, iMIN stays 0 and the first hit is returned.
                    If LtotT.Item(i) > 0 And LtotT.Item(i) < LMIN Then
                        LMIN = LtotT.Item(i)
                        iMIN = i
                    End If
                Next i
                valWLcrit = valWL.Item(iMIN)
                nIntCrit = nInt.Item(iMIN)
                LtotCrit = LtotT.Item(iMIN)
                LinterCrit = Lint.Item(iMIN)
            End Sub

            ''' <summary>
            ''' Appends to valWL, nInt and Lint without clearing them. It adds one entry for each
            ''' waler in iWL, other than iSEG, that the ray from nC at angHOR meets. Nothing is
            ''' appended when iWL or WL holds fewer than two walers.
            ''' </summary>
            Public Shared Sub GenListOfIntersectedWalers(
                        ByRef nC As NODE,
                        ByRef angHOR As Double,
                        ByRef WP As List(Of WallPerimeter),
                        ByRef WL As List(Of WaleSegment),
                        ByRef iSEG As Integer,
                        ByRef iWL As List(Of Integer),
                        ByRef valWL As List(Of Integer),
                        ByRef nInt As List(Of NODE),
                        ByRef Lint As List(Of Double),
                        ByRef NN As List(Of NODE),
                        ByRef NV As List(Of NODE_VAR),
                        ByVal OptConsiderWalerEXT As Boolean)

                'generating the list of walers that are intersected 
                If iWL.Count > 1 Then
                    If WL.Count > 1 Then
                        For i = 0 To iWL.Count - 1
                            Dim nO As NODE
                            If Not iWL.Item(i) = iSEG Then
                                Dim iwt As Integer = iWL.Item(i)
                                Dim Lt As Double = WL(iwt).LineWaleSegmentIntersectionFromStart(nC, angHOR, NN, NV, WP, nO, WL, OptConsiderWalerEXT)
                                ' Only a non-negative Lt counts as a hit; it is stored as the
                                ' position along waler iwt.
                                If Lt >= 0 Then
                                    valWL.Add(iWL.Item(i))
                                    nInt.Add(nO)
                                    Lint.Add(Lt)
                                End If
                            End If
                        Next i
                    End If
                End If
            End Sub
            ''' <summary>
            ''' Returns a new list of the indices in iWL, ordered by each waler's ReturnLength:
            ''' longest first by default, shortest first with SortIncreasing. iWL itself is not
            ''' reordered. LL and iWLout are swapped together so each length stays with its index.
            ''' For example, lengths 8, 12, 5 come out in the order 12, 8, 5 by default.
            ''' </summary>
            Public Shared Function SortedWalerListBasedOnLength(
                        ByRef iWL As List(Of Integer),
                        ByRef WL As List(Of WaleSegment),
                        ByRef NN As List(Of NODE),
                        ByRef NV As List(Of NODE_VAR),
                        ByRef WP As List(Of WallPerimeter),
                        Optional SortIncreasing As Boolean = False) As List(Of Integer)
                Dim iWLout As New List(Of Integer)
                Dim LL As New List(Of Double)
                For i = 0 To iWL.Count - 1
                    Dim LTEMP As Double = WL.Item(iWL.Item(i)).ReturnLength(NN, NV, WP, WL, False)
                    LL.Add(LTEMP)
                    iWLout.Add(iWL.Item(i))
                Next i
                If SortIncreasing Then
                    If iWL.Count > 1 Then
                        For i = 0 To iWL.Count - 2
                            For j = i + 1 To iWL.Count - 1
                                If LL(i) > LL(j) Then
                                    SwapValues(LL.Item(i), LL.Item(j))
                                    SwapValues(iWLout(i), iWLout(j))
                                End If
                            Next
                        Next
                    End If
                Else
                    If iWL.Count > 1 Then
                        For i = 0 To iWL.Count - 2
                            For j = i + 1 To iWL.Count - 1
                                If LL(i) < LL(j) Then
                                    SwapValues(LL(i), LL(j))
                                    SwapValues(iWLout(i), iWLout(j))
                                End If
                            Next
                        Next
                    End If
                End If
                Return iWLout
            End Function
            ''' <summary>
            ''' Proposes strut positions along the waler whose recorded entries are POS.R. The x of
            ''' the last entry is taken as the length Lmax, so R is expected to be non-empty and
            ''' ordered by x. The spacing comes from GenInitialListOfPossibleStrutPosNew. End
            ''' proposals that coincide with strut-free end entries are then dropped, as is any
            ''' proposal too close to an interior entry.
            ''' </summary>
            Public Shared Function GenInitialListOfPossibleStrutPos(ByRef POS As RelStrutPositionList, ByRef Shor As Double, ByRef sInit As Double, Optional Smin As Double = -1) As List(Of Double)
                Dim vals As New List(Of Double)
                Dim valp As New List(Of Double)
                For i = 0 To POS.R.Count - 1
                    valp.Add(POS.R.Item(i).x)
                Next

                Dim Lmax As Double
                Lmax = valp.Item(valp.Count - 1)
                vals = GenInitialListOfPossibleStrutPosNew(valp, Lmax, Shor, sInit, POS, Smin)

                If vals IsNot Nothing Then
                    If POS.R.Count > 0 Then
                        Dim iPOS As Integer = POS.R.Count - 1
                        If vals.Contains(POS.R.Item(iPOS).x) And POS.R.Item(iPOS).StrutIndexPos = -1 Then
                            vals.Remove(POS.R.Item(iPOS).x)
                        End If
                        ' Only index 0 of vals is removed here, which relies on a proposal at 0,
                        ' when present, being the first element.
                        If POS.R.Item(0).x = 0 And vals.Contains(0) And POS.R.Item(0).StrutIndexPos = -1 Then
                            vals.RemoveAt(0)
                        End If
                    End If
                    If vals.Count > 0 Then
                        If valp.Count > 2 Then
                            For i = vals.Count - 1 To 0 Step -1
                                For j = valp.Count - 2 To 1 Step -1
                                    ' Only interior entries (indices 1 to Count - 2) are compared,
                                    ' so the waler ends never remove a proposal here. With Shor =
                                    ' 4, any proposal that VAL_IsWithinTolerance places within 1.4
                                    ' of an interior entry is removed. vals is walked backwards so
                                    ' RemoveAt does not shift the indices still to be visited.
                                    If VAL_IsWithinTolerance(vals(i), valp(j), 0.35 * Shor) Then
                                        vals.RemoveAt(i)
                                        Exit For
                                    End If
                                Next
                            Next
                        End If
                    End If
                End If

                Return vals
            End Function
            ''' <summary>
            ''' Lays out strut positions over the length Lmax with nominal spacing Shor. It returns
            ''' Nothing when Lmax does not exceed Shor, or Smin when Smin is positive. The end
            ''' offset SI is half of what is left after whole Shor spans, or sInit when that is
            ''' positive. Positions run from SI to Lmax - SI, with interior gaps of Shor and two
            ''' outer gaps ShorT sharing the remainder. Example: Lmax 10 and Shor 3 give SI 0.5,
            ''' ShorT 3 and positions 0.5, 3.5, 6.5, 9.5.
            ''' </summary>
            Public Shared Function GenInitialListOfPossibleStrutPos(ByRef ValP As List(Of Double), ByRef Lmax As Double, ByRef Shor As Double, ByRef sInit As Double, Optional Smin As Double = -1) As List(Of Double)
                Dim Vals As New List(Of Double)
                If Smin > 0 Then
                    'first try to see if a maximum of 1 strut is possible
                    If Lmax <= Smin Then Return Nothing
                End If
                If Lmax <= Shor Then Return Nothing
                Dim nS As Integer = Int(Lmax / Shor)
                Dim SI As Double = Math.Round((Lmax - nS * Shor) / 2, 3)
                Dim [ShorT] As Double = Shor
                If sInit > 0 Then
                    SI = Math.Round(sInit, 3)
                End If
                ' nS is recounted over the span between the end offsets. A large sInit can bring
                ' it to 0: Lmax 5, Shor 3 and sInit 2 give nS 0 and positions 2 and 3.
                nS = Int((Lmax - 2 * SI) / Shor)
                Dim Ctemp As Double = SI
                Vals.Add(SI)
                If nS > 0 Then
                    If nS <> 1 Then
                        ' The nS - 2 middle gaps keep Shor, and the first and last gaps share what
                        ' remains: (10 - 1 - 1 * 3) / 2 = 3 in the example above.
                        [ShorT] = Math.Round((Lmax - 2 * SI - (nS - 2) * Shor) / 2, 3)
                        If [ShorT] > 0 Then
                            Ctemp += [ShorT]
                            Vals.Add(Ctemp)
                            ' The number of middle steps is recomputed from the remaining span.
                            ' The step after the loop adds the second ShorT and lands on Lmax -
                            ' SI, so that end is not added again after FinSection.
                            For i = 1 To Int((Lmax - 2 * SI - 2 * [ShorT]) / Shor)
                                Ctemp += Shor
                                Vals.Add(Ctemp)
                            Next
                            Ctemp += [ShorT]
                            Vals.Add(Ctemp)
                        Else
                            ' Reached when ShorT rounds to 0 or below; positions then step by Shor
                            ' alone, and Lmax - SI is appended after FinSection.
                            For i = 1 To Int((Lmax - 2 * SI) / Shor)
                                Ctemp += Shor
                                Vals.Add(Ctemp)
                            Next
                        End If
                    Else
                        ' A single span puts one strut midway between the two end positions: Lmax
                        ' 5, Shor 3 and sInit 0 give SI 1 and positions 1, 2.5, 4.
                        Vals.Add(Lmax / 2)
                        GoTo FinSection
                    End If
                End If
FinSection:
                Ctemp = Lmax - SI
                ' The far end is added only on the paths that have not already placed it: nS of 1
                ' or less, or the ShorT fallback.
                If nS <= 1 Or [ShorT] <= 0 Then Vals.Add(Ctemp)
                If Vals.Count > 0 Then
                    If ValP.Count > 2 Then
                        For i = Vals.Count - 1 To 0 Step -1
                            For j = ValP.Count - 2 To 1 Step -1
                                ' Interior entries of ValP remove proposals within 0.5 * Shor of
                                ' them, a wider band than the 0.35 * Shor that the POS overload
                                ' applies afterwards.
                                If VAL_IsWithinTolerance(Vals(i), ValP(j), 0.5 * Shor) Then
                                    Vals.RemoveAt(i)
                                    Exit For
                                End If
                            Next
                        Next
                    End If
                End If
                GenInitialListOfPossibleStrutPos = Vals
            End Function

            ''' <summary>
            ''' Linear search for the first list in PosL whose WaleIndex matches. It returns -1 when
            ''' PosL is Nothing, is empty or has no match.
            ''' </summary>
            Public Shared Function GetMatchingIndexForWaler(ByRef WaleIndex As Integer, ByRef PosL As List(Of RelStrutPositionList)) As Integer
                If PosL Is Nothing Then Return -1
                If PosL.Count = 0 Then Return -1
                For i = 0 To PosL.Count - 1
                    If PosL.Item(i).WaleIndex = WaleIndex Then
                        Return i
                    End If
                Next

                Return -1
            End Function
            ''' <summary>
            ''' Builds a Strut3DD from a recorded strut position and appends it to S3. Each end
            ''' refers to its waler's N1 node, with offsets x1 and x2. The waler indices and tags
            ''' are copied. The section type is -1 for a hydraulic strut and 0 otherwise. Waler 2
            ''' data is set only when WaleIndex2 is not negative.
            ''' </summary>
            Public Shared Sub AddStrutFromSTRpos(ByRef P3 As Project3D_Deep,
                                          ByRef STRpos As RelPositionFromStart,
                                          ByRef WL As List(Of WaleSegment),
                                          ByRef IsActive() As Boolean,
                                          ByRef S3 As List(Of Strut3DD),
                                          ByRef SEC_INDX As Integer,
                                          ByRef nST As Integer,
                                          ByVal UseHydraulicStrutB As Boolean,
                                          Optional NewStrutName As String = "")

                Dim STR3 As New Strut3DD(True, P3)
                STR3.UseWaleN1 = True
                STR3.N1 = WL.Item(STRpos.WaleIndex1).N1
                If STRpos.WaleIndex2 >= 0 Then
                    STR3.N2 = WL.Item(STRpos.WaleIndex2).N1
                    STR3.UseWaleN2 = True
                End If
                STR3.UserActive = True
                STR3.OFFset1 = STRpos.x1
                STR3.OFFset2 = STRpos.x2
                STR3.WL1_Index = STRpos.WaleIndex1
                If STR3.WL1_Index >= 0 Then STR3.WL1_TAG = WL.Item(STR3.WL1_Index).Tag
                STR3.WL2_Index = STRpos.WaleIndex2
                If STR3.WL2_Index >= 0 Then STR3.WL2_TAG = WL.Item(STR3.WL2_Index).Tag
                If UseHydraulicStrutB Then
                    STR3.StrutSectionType = -1
                Else
                    STR3.StrutSectionType = 0
                End If
                ' STR3.IsActive gets nST + 1 entries, copied index by index. Where the source is
                ' shorter, its last value is repeated: a source of True, False with nST 3 gives
                ' True, False, False, False.
                ReDim STR3.IsActive(nST)
                For j = 0 To nST
                    STR3.IsActive(j) = IsActive(Math.Min(j, IsActive.GetUpperBound(0)))
                Next j
                If NewStrutName <> "" Then
                    STR3.Name = NewStrutName
                Else
                    ' Without a given name the strut is numbered after the current count: with
                    ' four struts in S3 it becomes S5, because + binds tighter than & in Visual
                    ' Basic.
                    STR3.Name = "S" & S3.Count + 1
                End If
                S3.Add(STR3)
            End Sub
            ''' <summary>
            ''' Uses FindAngle_From3Points on the strut's end node R.ND2, its start N1 and the
            ''' second node returned for waler 2. The angle is accepted only when its |cos| does not
            ''' exceed |cos(AngLimRAD)|. An angle and its supplement are therefore treated alike,
            ''' and for angles in 0 to PI the accepted band is AngLimRAD to PI - AngLimRAD.
            ''' </summary>
            Public Shared Function WaleToStrutAngleOnWaler2IsAdequate(ByRef R As RelPositionFromStart,
                                                          ByRef N1 As NODE,
                                                          ByRef WL2 As WaleSegment,
                                                          ByRef NN As List(Of NODE),
                                                          ByRef NV As List(Of NODE_VAR),
                                                          ByRef WP As List(Of WallPerimeter),
                                                          ByRef AngLimRAD As Double,
                                                          ByRef WLS As List(Of WaleSegment), ByVal OptConsiderWalerExt As Boolean) As Boolean
                Dim N2 As New List(Of NODE)
                N2 = WL2.GetStartEndNodes(NN, NV, WP, WLS, OptConsiderWalerExt)
                Dim BETHOR As Double
                BETHOR = FindAngle_From3Points(R.ND2, N1, N2(1))
                If Math.Abs(Cos(BETHOR)) > Math.Abs(Cos(AngLimRAD)) Then Return False
                Return True
            End Function
            ''' <summary>
            ''' For three or more walers listed in iWL1, tests every pair with
            ''' WallSegmentFormsReentrantCorner, asking the segment at the lower list position. Each
            ''' matching pair goes to HandleAddReentrantStruts as positions in iWL1, not as waler
            ''' indices, together with posL and STRpos.
            ''' </summary>
            Public Shared Sub GenerateStrutsForReEntrantCorners(ByRef iWL1 As List(Of Integer),
                                                         ByRef WL As List(Of WaleSegment),
                                                         ByRef WP As List(Of WallPerimeter),
                                                         ByRef NN As List(Of NODE),
                                                         ByRef NV As List(Of NODE_VAR),
                                                         ByRef posL As List(Of RelStrutPositionList),
                                                         ByRef STRpos As List(Of RelPositionFromStart),
                                                         ByRef P3 As Project3D_Deep)

                If iWL1 Is Nothing Then Exit Sub
                If iWL1.Count <= 2 Then Exit Sub

                Dim N1End As Integer = iWL1.Count - 1

                For i = 0 To N1End - 1
                    For j = i + 1 To N1End
                        Dim Wsel As WaleSegment = WL.Item(iWL1.Item(i))
                        If Wsel.WallSegmentFormsReentrantCorner(WL, False, WL.Item(iWL1.Item(j)), NN, NV, WP, P3, -1) Then
                            HandleAddReentrantStruts(iWL1, WL, WP, NN, NV,
                                                    posL, STRpos, i, j)
                        End If
                    Next
                Next

                ' The last and first walers are tested once more in reverse order, with the last
                ' as the segment asked; the loop above already asked the first against the last,
                ' so both directions of that pair are checked.
                If WL.Item(iWL1.Item(N1End)).WallSegmentFormsReentrantCorner(WL, False, WL.Item(iWL1.Item(0)), NN, NV, WP, P3, -1) Then
                    HandleAddReentrantStruts(iWL1, WL, WP, NN, NV, posL, STRpos, N1End, 0)
                End If

            End Sub
        End Class
    End Class
End Module
End Namespace
