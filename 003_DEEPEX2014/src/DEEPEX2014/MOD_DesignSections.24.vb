' Finds every wall and wall element, across all design sections, that shares the wall property of
' one chosen wall or element, and picks the most critical of them. Both overloads first resolve
' the property index X from the chosen item. They then check each section's walls by MyWallIndex
' and its wall elements by their per-stage WallProperty, appending each hit to three parallel
' caller arrays. The first overload ranks hits by stored STRmax and STRmaxM results. The second
' computes moment-to-capacity ratios per stage and row, split into a right side for negative
' moments and a left side for the rest.
Imports DEEPEX2014
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_DEEPEXDataStructures
Namespace DEEPEX2014
Partial Module MOD_DesignSections



    ''' <summary>
    ''' Entry k of Item_Index, Item_DS and Item_IsWallElementB gives a wall or element index, its
    ''' section, and whether it is an element. STRmax, iDSmax, iWmax and isWallElementBmax mark the
    ''' largest stored ratio found. The arrays are resized only when a hit is found, so with no hits
    ''' they keep whatever the caller passed in.
    ''' </summary>
    Public Sub DetermineCriticalWallOrWallement(ByRef iW As Integer, ByRef iD As Integer, ByRef IsWallElementB As Boolean, _
                                                ByRef MyN As Integer, _
                                                ByRef DS() As DesignSection, _
                                                ByRef Item_Index() As Integer, ByRef Item_DS() As Integer, ByRef Item_IsWallElementB() As Boolean, _
                                                ByRef STRmax As Double, ByRef iDSmax As Integer, ByRef iWmax As Integer, ByRef isWallElementBmax As Boolean)
        STRmax = 0
        iDSmax = -1
        iWmax = -1
        ' Nothing on a Boolean gives False, so with no hit the result reads as a plain wall with
        ' both indices at -1.
        isWallElementBmax = Nothing
        ' Any runtime error, such as an index out of range, jumps to L0 and ends the sub with the
        ' partial lists and the maximum found so far.
        On Error GoTo L0
        Dim i As Integer, j As Integer, X As Integer, kST As Integer
        If IsWallElementB = False Then
            ' X is the property the search matches on. For an element it is taken at stage MyN
            ' only, so the element's property at other stages does not affect X.
            X = DS(iD).MyWallIndex(iW)
        Else
            X = DS(iD).WallElements(iW).WallProperty(MyN)
        End If

        ' k is the last filled slot; starting at -1 makes the first hit grow the arrays to one
        ' entry at slot 0.
        Dim k As Integer = -1
        For i = 0 To DS.GetUpperBound(0)
            ' This loop runs up to GetNumberOfWalls inclusive.
            For j = 0 To DS(i).GetNumberOfWalls
                If DS(i).MyWallIndex(j) = X Then
                    k = k + 1
                    ' ReDim Preserve resizes the arrays on each hit while keeping earlier entries.
                    ReDim Preserve Item_Index(k)
                    ReDim Preserve Item_DS(k)
                    ReDim Preserve Item_IsWallElementB(k)
                    Item_Index(k) = j
                    Item_DS(k) = i
                    Item_IsWallElementB(k) = False

                    ' STRmax and STRmaxM compete against one running maximum, and strict > keeps
                    ' the first item reached on a tie; for example, 0.8 then 0.8 keeps the earlier
                    ' section.
                    If DS(i).Staging(j).Wres.RES.STRmax > STRmax Then
                        iDSmax = i
                        iWmax = j
                        isWallElementBmax = False
                        STRmax = DS(i).Staging(j).Wres.RES.STRmax
                    End If
                    If DS(i).Staging(j).Wres.RES.STRmaxM > STRmax Then
                        iDSmax = i
                        iWmax = j
                        isWallElementBmax = False
                        STRmax = DS(i).Staging(j).Wres.RES.STRmaxM
                    End If
                End If
            Next
            If DS(i).WallElements.Count = 0 Then Continue For

            For j = 0 To DS(i).WallElements.Count - 1
                ' An element is appended once for every stage at which its property equals X, so
                ' an element matching at three stages fills three entries with the same index. At
                ' each matching stage, its STRmaxST and STRmaxMST values are compared.
                For kST = 0 To DS(i).GetNumberOfStages
                    If DS(i).WallElements(j).WallProperty(kST) = X Then
                        k = k + 1
                        ReDim Preserve Item_Index(k)
                        ReDim Preserve Item_DS(k)
                        ReDim Preserve Item_IsWallElementB(k)
                        Item_Index(k) = j
                        Item_DS(k) = i
                        Item_IsWallElementB(k) = True

                        If DS(i).WallElements(j).STRmaxST(kST) > STRmax Then
                            iDSmax = i
                            iWmax = j
                            isWallElementBmax = True
                            STRmax = DS(i).WallElements(j).STRmaxST(kST)
                        End If
                        If DS(i).WallElements(j).STRmaxMST(kST) > STRmax Then
                            iDSmax = i
                            iWmax = j
                            isWallElementBmax = True
                            STRmax = DS(i).WallElements(j).STRmaxMST(kST)
                        End If
                    End If
                Next
            Next
        Next
L0:
    End Sub
    ''' <summary>
    ''' Runs the same search, but here the ratio is computed from moments and capacities and tracked
    ''' separately for the right and left sides. The stage of each maximum is returned in iST_MaxR
    ''' and iST_MaxL, which are written only when a candidate is taken. Indices are clamped at L0,
    ''' so they come back as 0 rather than -1.
    ''' </summary>
    Public Sub DetermineCriticalWallOrWallement(ByRef iW As Integer, ByRef iD As Integer, ByRef IsWallElementB As Boolean, _
                                                ByRef MyN As Integer, _
                                                ByRef DS() As DesignSection, _
                                                ByRef Item_Index() As Integer, ByRef Item_DS() As Integer, ByRef Item_IsWallElementB() As Boolean, _
                                                ByRef STRmax_R As Double, ByRef iDSmax_R As Integer, ByRef iWmax_R As Integer, ByRef isWallElementBmax_R As Boolean, ByRef iST_MaxR As Integer, _
                                                ByRef STRmax_L As Double, ByRef iDSmax_L As Integer, ByRef iWmax_L As Integer, ByRef isWallElementBmax_L As Boolean, ByRef iST_MaxL As Integer)
        STRmax_R = 0
        iDSmax_R = -1
        iWmax_R = -1
        isWallElementBmax_R = Nothing
        STRmax_L = 0
        iDSmax_L = -1
        iWmax_L = -1
        isWallElementBmax_L = Nothing

        On Error GoTo L0
        Dim i As Integer, j As Integer, X As Integer
        If IsWallElementB = False Then
            X = DS(iD).MyWallIndex(iW)
        Else
            X = DS(iD).WallElements(iW).WallProperty(MyN)
        End If

        Dim k As Integer = -1
        ' Mmax_R and Mmax_L start at 0 and hold the moment of the current right or left pick; they
        ' decide the zero-capacity case.
        Dim STmin As Double, STmax As Double, Mmax_R As Double, Mmax_L As Double
        Dim mn As Integer
        For i = 0 To DS.GetUpperBound(0)
            For j = 0 To DS(i).GetNumberOfWalls
                If DS(i).MyWallIndex(j) = X Then
                    k = k + 1
                    ReDim Preserve Item_Index(k)
                    ReDim Preserve Item_DS(k)
                    ReDim Preserve Item_IsWallElementB(k)
                    Item_Index(k) = j
                    Item_DS(k) = i
                    Item_IsWallElementB(k) = False

                    Dim kST As Integer
                    For kST = 0 To DS(i).GetNumberOfStages

                        ' Rows of M are scanned for each stage kST, and MultR and MultL are read
                        ' at the same row and stage.
                        For mn = 0 To DS(i).Staging(j).Wres.RES.M.GetUpperBound(0)
                            ' The moment's sign chooses the side: negative goes right with MultR,
                            ' and anything else, zero included, goes left with MultL.
                            If DS(i).Staging(j).Wres.RES.M(mn, kST) < 0 Then
                                STmin = DS(i).Staging(j).Wres.RES.MultR(mn, kST)
                                STmax = Math.Abs(DS(i).Staging(j).Wres.RES.M(mn, kST))

                                ' A zero capacity cannot be divided by, so the side gets the fixed
                                ' ratio 100, taken only when this moment exceeds the side's Mmax.
                                ' For example, |M| of 40 against Mmax_R of 30 sets STRmax_R to 100
                                ' even if the previous ratio was higher.
                                If STmin = 0 Then
                                    If STmax > Mmax_R Then
                                        Mmax_R = STmax
                                        iDSmax_R = i
                                        iWmax_R = j
                                        isWallElementBmax_R = False
                                        STRmax_R = 100
                                        iST_MaxR = kST
                                    End If
                                Else
                                    ' For example, M of -50 with MultR of 200 gives 0.25, which
                                    ' replaces the right pick only if it is above the current
                                    ' STRmax_R; the pick's moment also becomes Mmax_R.
                                    Dim STtrial = STmax / STmin
                                    If STtrial > STRmax_R Then
                                        Mmax_R = STmax
                                        iDSmax_R = i
                                        iWmax_R = j
                                        isWallElementBmax_R = False
                                        STRmax_R = STtrial
                                        iST_MaxR = kST
                                    End If
                                End If
                            Else
                                ' This mirrors the right-side branch, using MultL and the
                                ' left-side running values.
                                STmin = DS(i).Staging(j).Wres.RES.MultL(mn, kST)
                                STmax = Math.Abs(DS(i).Staging(j).Wres.RES.M(mn, kST))
                                If STmin = 0 Then
                                    If STmax > Mmax_L Then
                                        Mmax_L = STmax
                                        iDSmax_L = i
                                        iWmax_L = j
                                        isWallElementBmax_L = False
                                        STRmax_L = 100
                                        iST_MaxL = kST
                                    End If
                                Else
                                    Dim STtrial = STmax / STmin
                                    If STtrial > STRmax_L Then
                                        Mmax_L = STmax
                                        iDSmax_L = i
                                        iWmax_L = j
                                        isWallElementBmax_L = False
                                        STRmax_L = STtrial
                                        iST_MaxL = kST
                                    End If
                                End If
                            End If
                        Next
                    Next
                End If
            Next
            If DS(i).WallElements.Count = 0 Then Continue For

            For j = 0 To DS(i).WallElements.Count - 1
                ' The element is taken once if its wall property matches X at any stage.
                Dim IsMatch As Boolean = False
                ' mn serves here as the stage counter before it goes back to indexing moment rows
                ' below.
                For mn = 0 To DS(i).GetNumberOfStages
                    If DS(i).WallElements(j).WallProperty(mn) = X Then IsMatch = True
                Next
                ' Unlike the first overload, a matching element is appended only once, however
                ' many stages match. Its ratios are then checked at every stage, including stages
                ' where its property is not X.
                If IsMatch Then
                    k = k + 1
                    ReDim Preserve Item_Index(k)
                    ReDim Preserve Item_DS(k)
                    ReDim Preserve Item_IsWallElementB(k)
                    Item_Index(k) = j
                    Item_DS(k) = i
                    Item_IsWallElementB(k) = True

                    Dim kST As Integer
                    For kST = 0 To DS(i).GetNumberOfStages

                        ' For elements, the row count comes from MI while the moments read are MJ;
                        ' the same sign rule and zero-capacity rule as for walls apply.
                        For mn = 0 To DS(i).WallElements(j).MI.GetUpperBound(0)
                            If DS(i).WallElements(j).MJ(mn, kST) < 0 Then
                                STmin = DS(i).WallElements(j).MultR(mn, kST)
                                STmax = Math.Abs(DS(i).WallElements(j).MJ(mn, kST))
                                If STmin = 0 Then
                                    If STmax > Mmax_R Then
                                        Mmax_R = STmax
                                        iDSmax_R = i
                                        iWmax_R = j
                                        isWallElementBmax_R = True
                                        STRmax_R = 100
                                        iST_MaxR = kST
                                    End If
                                Else
                                    Dim STtrial = STmax / STmin
                                    If STtrial > STRmax_R Then
                                        Mmax_R = STmax
                                        iDSmax_R = i
                                        iWmax_R = j
                                        isWallElementBmax_R = True
                                        STRmax_R = STtrial
                                        iST_MaxR = kST
                                    End If
                                End If
                            Else
                                STmin = DS(i).WallElements(j).MultL(mn, kST)
                                STmax = Math.Abs(DS(i).WallElements(j).MJ(mn, kST))
                                If STmin = 0 Then
                                    If STmax > Mmax_L Then
                                        Mmax_L = STmax
                                        iDSmax_L = i
                                        iWmax_L = j
                                        isWallElementBmax_L = True
                                        STRmax_L = 100
                                        iST_MaxL = kST
                                    End If
                                Else
                                    Dim STtrial = STmax / STmin
                                    If STtrial > STRmax_L Then
                                        Mmax_L = STmax
                                        iDSmax_L = i
                                        iWmax_L = j
                                        isWallElementBmax_L = True
                                        STRmax_L = STtrial
                                        iST_MaxL = kST
                                    End If
                                End If
                            End If
                        Next
                    Next
                End If
            Next
        Next
L0:
        ' Both normal completion and an error reach here. The indices are raised from -1 to 0 so
        ' the caller never receives -1, while a STRmax_R or STRmax_L of 0 still shows that nothing
        ' was picked on that side.
        iDSmax_R = Math.Max(iDSmax_R, 0)
        iWmax_R = Math.Max(iWmax_R, 0)
        iDSmax_L = Math.Max(iDSmax_L, 0)
        iWmax_L = Math.Max(iWmax_L, 0)
    End Sub

End Module
End Namespace
