' Fills two per-node arrays, Lux and Lb, for one wall result at stage MyN. The three SetFrom*
' methods for soldier-pile, continuous and combined walls follow the same path. They keep the
' supports active at that stage and attached to the wall, turn their elevations into node indices,
' and sort them top to bottom. They drop any support below the excavation node, append that node
' as the last span end, and give each node down to it the span between the bracketing supports.
' The 3D method builds its support list from wale segments, anchors and slabs and passes it to
' SetFromWallType. Results go into shared class members, so each call overwrites the arrays left
' by the previous one.
Option Strict Off
Option Explicit On
Imports System.Math

Imports DeepEx2014.MOD_GlobalDimensions
Imports DeepEx2014.MOD_WallTemplate
Imports DeepEx2014.DEEPEX4PYTHON.Helpers
Imports DeepEx2014.DEEPEX4PYTHON

Namespace DEEPEX2014
Partial Module MOD_Walls


    Partial Public Class WallUnbracedLengthTemporary

#Region " SOLDIER PILE "
        ''' <summary>
        ''' Gives each node above the excavation its support-to-support span in Lux and
        ''' LbWallSection in Lb, and gives nodes below it 1. Every value in the main path is then
        ''' floored at LbWallSection.
        ''' </summary>
        Public Sub SetFromWallResultsSoldierPile(ByRef MyW As WallBeamResults,
                                          ByRef MySP As List(Of MOD_Supports.Support),
                                          ByRef Windex As Integer,
                                          ByRef MyN As Integer,
                                          ByRef MyST As Stage,
                                          ByRef LbWallSection As Double)
            ' Lux and Lb are sized from Nd, so both arrays run from index 0 to Nd inclusive, one
            ' slot per node of MyW.
            n = MyW.Nd
            ReDim Lux(n)
            ReDim Lb(n)
            ' i_SP and N_SP are parallel arrays: i_SP holds a support's node index on the wall and
            ' N_SP holds that support's position in MySP.
            ReDim i_SP(0)
            ReDim N_SP(0)
            Dim ib As Integer
            Dim temp As Double
            Dim i2 As Integer
            Dim N2 As Integer
            Dim iTemp As Integer
            Dim nTemp As Integer
            Dim i As Integer

            'First find the soldier piles that intersect with the wall and their locations
            Try
                ' nSP is the upper bound of the support arrays, so -1 means no support was found.
                nSP = -1

                For i = 0 To MySP.Count - 1

                    If MySP(i).IsActive(MyN) = True Then
                        ' A support counts if either its start or its end wall index equals
                        ' Windex.
                        If MySP(i).WallIndex = Windex Or MySP(i).WallIndexEnd = Windex Then
                            nSP += 1
                            ReDim Preserve i_SP(nSP)
                            ReDim Preserve N_SP(nSP)
                            ' The support's elevation Z is converted to a node index here, so the
                            ' later span arithmetic works in node positions rather than
                            ' elevations.
                            i_SP(nSP) = Find_iAtEL(MyW, MySP(i).Z)
                            N_SP(nSP) = i
                        End If
                    End If
                Next

            Catch ex As Exception
                ' Any failure while collecting discards everything found so far, and the
                ' no-support branch below then handles the wall.
                nSP = -1
            End Try

            'Next, find the Lux values
            Try
                If nSP < 0 Then
                    'There's no intersection!
                    ib = MyST.SurfaceL.GetUpperBound(0)
                    ' tempY is the lower of the last left-surface point and the first
                    ' right-surface point. It serves as the bottom of a single span that starts at
                    ' the top of the wall.
                    tempY = Min(MyST.SurfaceL(ib).Y, MyST.SurfaceR(0).Y)

                    For i = 0 To MyW.Nd
                        If MyW.EL(i) >= tempY Then
                            ' With no supports, every node at or above tempY shares one span
                            ' measured from the wall top. Example: EL(0)=10 and tempY=4 give
                            ' Lux=6, while tempY=9.5 gives max(0.5,1)=1.
                            Lux(i) = Max(MyW.EL(0) - tempY, 1)
                            Lb(i) = LbWallSection
                        Else
                            Lux(i) = 1
                            Lb(i) = 1
                        End If

                    Next
                    ' In this branch Lb is not floored and Lux is not raised to LbWallSection,
                    ' unlike the main path below.
                    Exit Sub
                End If
            Catch ex As Exception
            End Try


            'Order the arrays from top to bottom
            For N1 = 0 To nSP
                ' This exchange sort puts i_SP in ascending node order and swaps N_SP in step, so
                ' each pair still points at the same support.
                For N2 = N1 To nSP
                    If i_SP(N1) > i_SP(N2) Then
                        iTemp = i_SP(N1) : nTemp = N_SP(N1)
                        i_SP(N1) = i_SP(N2) : N_SP(N1) = N_SP(N2)
                        i_SP(N2) = iTemp : N_SP(N2) = nTemp
                    End If
                Next
            Next

            iBase = MyW.iExc(MyN)
            For i = 0 To nSP
                ' Because the list is sorted, the first index past the excavation node marks the
                ' cut and everything after it goes too. If even the first support lies below, nSP
                ' becomes -1 and both arrays are emptied.
                If i_SP(i) > iBase Then
                    'Get rid of anything below iBase
                    nSP = i - 1
                    ReDim Preserve i_SP(nSP)
                    ReDim Preserve N_SP(nSP)
                    Exit For
                End If
            Next

            'Add the excavation pile
            nSP += 1
            ' Only i_SP grows here. N_SP keeps one entry per real support, so the appended
            ' excavation entry has no N_SP partner.
            ReDim Preserve i_SP(nSP)
            i_SP(nSP) = MyW.iExc(MyN)

            ib = MyST.SurfaceL.GetUpperBound(0)
            tempY = Min(MyST.SurfaceL(ib).Y, MyST.SurfaceR(0).Y)

            Try

                ' The first span runs from the wall top to the first support, or to the excavation
                ' node if no support remains.
                temp = MyW.EL(0) - MyW.EL(i_SP(0))
                i2 = 0

                For i = 0 To MyW.Nd

                    If i <= MyW.iExc(MyN) Then
                        Lux(i) = temp
                        Lb(i) = LbWallSection
                        ' The span advances only after the current node is assigned, so the node
                        ' just below a support still carries the span above it. Example:
                        ' EL=10,9,8,7,6,5,4 with i_SP=[2,5] gives Lux=2 for nodes 0–3 and 3 for
                        ' nodes 4–5, and node 6 is below the excavation and gets 1. The check
                        ' stops at i_SP(nSP), so i2 never passes nSP.
                        If i > i_SP(i2) And nSP > 0 Then
                            i2 += 1
                            temp = MyW.EL(i_SP(i2 - 1)) - MyW.EL(i_SP(i2))
                        End If

                    Else
                        Lux(i) = 1
                        Lb(i) = 1
                    End If

                    ' Every node ends with Lux and Lb at least LbWallSection, including nodes
                    ' below the excavation that were set to 1.
                    Lux(i) = Max(Lux(i), LbWallSection)
                    Lb(i) = Max(Lb(i), LbWallSection)
                Next

            Catch ex As Exception
                ' The fallback treats the whole wall down to the excavation node as one unbraced
                ' span and ignores all supports.
                temp = MyW.EL(0) - MyW.EL(MyW.iExc(MyN))

                For i = 0 To MyW.Nd

                    If i <= MyW.iExc(MyN) Then
                        Lux(i) = temp
                        Lb(i) = LbWallSection
                    Else
                        Lux(i) = 1
                        Lb(i) = 1
                    End If

                Next

            End Try

        End Sub
#End Region
#Region "CONTINUOUS WALL"


        ''' <summary>
        ''' Follows the soldier-pile logic but fills Lb from the two optional values instead of one
        ''' section length. Nodes below the excavation get Lux=1.
        ''' </summary>
        Public Sub SetFromWallResultsContinuousWall(ByRef MyW As WallBeamResults,
                                              ByRef MySP As List(Of MOD_Supports.Support),
                                              ByRef Windex As Integer,
                                              ByRef MyN As Integer,
                                              ByRef MyST As Stage,
                                              Optional LbBelowExcavation As Double = 0.01,
                                              Optional LbAboveExcavation As Double = 0.01)
            n = MyW.Nd
            ReDim Lux(n)
            ReDim Lb(n)
            ReDim i_SP(0)
            ReDim N_SP(0)
            Dim ib As Integer
            Dim temp As Double
            Dim i2 As Integer
            Dim N2 As Integer
            Dim iTemp As Integer
            Dim nTemp As Integer
            Dim i As Integer

            'First find the soldier piles that intersect with the wall and their locations
            Try
                nSP = -1

                For i = 0 To MySP.Count - 1

                    If MySP(i).IsActive(MyN) = True Then
                        If MySP(i).WallIndex = Windex Or MySP(i).WallIndexEnd = Windex Then
                            nSP += 1
                            ReDim Preserve i_SP(nSP)
                            ReDim Preserve N_SP(nSP)
                            i_SP(nSP) = Find_iAtEL(MyW, MySP(i).Z)
                            N_SP(nSP) = i
                        End If
                    End If
                Next

            Catch ex As Exception
                nSP = -1
            End Try

            'Next, find the Lux values
            Try
                ' The no-support case floors Lux at 1 and Lb at LbBelowExcavation after
                ' assignment. A node below tempY therefore ends with Lb = max(1,
                ' LbBelowExcavation).
                If nSP < 0 Then
                    'There's no intersection!
                    ib = MyST.SurfaceL.GetUpperBound(0)

                    tempY = Min(MyST.SurfaceL(ib).Y, MyST.SurfaceR(0).Y)

                    For i = 0 To MyW.Nd
                        If MyW.EL(i) >= tempY Then
                            Lux(i) = Max(MyW.EL(0) - tempY, 1)
                            Lb(i) = LbAboveExcavation
                        Else
                            Lux(i) = 1
                            Lb(i) = 1
                        End If
                        Lux(i) = Max(Lux(i), 1)
                        Lb(i) = Max(Lb(i), LbBelowExcavation)
                    Next
                    Exit Sub
                End If
            Catch ex As Exception
            End Try


            'Order the arrays from top to bottom
            For N1 = 0 To nSP
                For N2 = N1 To nSP
                    If i_SP(N1) > i_SP(N2) Then
                        iTemp = i_SP(N1) : nTemp = N_SP(N1)
                        i_SP(N1) = i_SP(N2) : N_SP(N1) = N_SP(N2)
                        i_SP(N2) = iTemp : N_SP(N2) = nTemp
                    End If
                Next
            Next

            ' The excavation node index is cached once and then used as the cut-off for supports
            ' below it.
            Dim _excavation As Integer = MyW.iExc(MyN)

            For i = 0 To nSP

                If i_SP(i) > _excavation Then
                    'Get rid of anything below the excavation
                    nSP = i - 1
                    ReDim Preserve i_SP(nSP)
                    ReDim Preserve N_SP(nSP)
                    Exit For
                End If
            Next

            'Add the excavation pile
            nSP += 1
            ReDim Preserve i_SP(nSP)
            ' The excavation node becomes the last span boundary, so the deepest span always ends
            ' there.
            i_SP(nSP) = MyW.iExc(MyN)

            ib = MyST.SurfaceL.GetUpperBound(0)
            tempY = Min(MyST.SurfaceL(ib).Y, MyST.SurfaceR(0).Y)

            Try

                temp = MyW.EL(0) - MyW.EL(i_SP(0))
                i2 = 0

                For i = 0 To MyW.Nd

                    If i <= MyW.iExc(MyN) Then
                        Lux(i) = temp
                        ' In this path every node, whether above or below the excavation, takes
                        ' LbBelowExcavation for Lb, and no flooring is applied afterwards.
                        Lb(i) = LbBelowExcavation
                        If i > i_SP(i2) And nSP > 0 Then
                            i2 += 1
                            temp = MyW.EL(i_SP(i2 - 1)) - MyW.EL(i_SP(i2))
                        End If

                    Else
                        Lux(i) = 1
                        ' Nodes past the excavation get a nominal Lux of 1.
                        Lb(i) = LbBelowExcavation
                    End If

                Next

            Catch ex As Exception
                ' In the fallback the Lb choice is split by the excavation node: LbBelowExcavation
                ' down to it and LbAboveExcavation past it.
                temp = MyW.EL(0) - MyW.EL(MyW.iExc(MyN))

                For i = 0 To MyW.Nd

                    If i <= MyW.iExc(MyN) Then
                        Lux(i) = temp
                        Lb(i) = LbBelowExcavation
                    Else
                        Lux(i) = 1
                        Lb(i) = LbAboveExcavation
                    End If
                Next

            End Try

        End Sub
#End Region
#Region "COMBINED WALL"

        ''' <summary>
        ''' Uses the same span logic as the other wall types but with a fixed Lb of 0.01 throughout
        ''' the main path. Lux is floored at 1 only for nodes down to the excavation.
        ''' </summary>
        Public Sub SetFromCombinedWall(ByRef MyWres As WallBeamResults,
                                       ByRef MySP As List(Of MOD_Supports.Support),
                                       ByRef Windex As Integer,
                                       ByRef MyN As Integer,
                                       ByRef MyST As Stage)

            n = MyWres.Nd
            ReDim i_SP(0)
            ReDim N_SP(0)
            ReDim Lux(n)
            ReDim Lb(n)
            Dim ib As Integer
            Dim temp As Double
            Dim i2 As Integer
            Dim N2 As Integer
            Dim iTemp As Integer
            Dim nTemp As Integer
            Dim i As Integer

            'First find the soldier piles that intersect with the wall and their locations
            Try
                nSP = -1

                For i = 0 To MySP.Count - 1

                    If MySP(i).IsActive(MyN) = True Then
                        If MySP(i).WallIndex = Windex Or MySP(i).WallIndexEnd = Windex Then
                            nSP += 1
                            ReDim Preserve i_SP(nSP)
                            ReDim Preserve N_SP(nSP)
                            i_SP(nSP) = Find_iAtEL(MyWres, MySP(i).Z)
                            N_SP(nSP) = i
                        End If
                    End If
                Next

            Catch ex As Exception
                nSP = -1
            End Try

            'Next, find the Lux values
            Try
                If nSP < 0 Then
                    'There's no intersection!
                    ib = MyST.SurfaceL.GetUpperBound(0)
                    tempY = Min(MyST.SurfaceL(ib).Y, MyST.SurfaceR(0).Y)

                    For i = 0 To MyWres.Nd
                        If MyWres.EL(i) >= tempY Then
                            Lux(i) = Max(MyWres.EL(0) - tempY, 1)
                            ' Without supports, nodes at or above tempY get Lb=0.01 and nodes
                            ' below it get 1.
                            Lb(i) = 0.01
                        Else
                            Lux(i) = 1
                            Lb(i) = 1
                        End If

                    Next
                    Exit Sub
                End If
            Catch ex As Exception
            End Try


            'Order the arrays from top to bottom
            For N1 = 0 To nSP
                For N2 = N1 To nSP
                    If i_SP(N1) > i_SP(N2) Then
                        iTemp = i_SP(N1) : nTemp = N_SP(N1)
                        i_SP(N1) = i_SP(N2) : N_SP(N1) = N_SP(N2)
                        i_SP(N2) = iTemp : N_SP(N2) = nTemp
                    End If
                Next
            Next

            iBase = MyWres.iExc(MyN)
            For i = 0 To nSP
                If i_SP(i) > iBase Then
                    'Get rid of anything below iBase
                    nSP = i - 1
                    ReDim Preserve i_SP(nSP)
                    ReDim Preserve N_SP(nSP)
                    Exit For
                End If
            Next

            'Add the excavation pile
            nSP += 1
            ReDim Preserve i_SP(nSP)
            i_SP(nSP) = MyWres.iExc(MyN)
            ib = MyST.SurfaceL.GetUpperBound(0)
            tempY = Min(MyST.SurfaceL(ib).Y, MyST.SurfaceR(0).Y)

            Try
                temp = MyWres.EL(0) - MyWres.EL(i_SP(0))
                i2 = 0

                For i = 0 To MyWres.Nd

                    If i <= MyWres.iExc(MyN) Then
                        ' Flooring at 1 here keeps a zero or tiny span between two close supports
                        ' from reaching Lux. Example: supports 0.4 apart give Lux=1.
                        Lux(i) = Max(temp, 1)
                        Lb(i) = 0.01
                        If i > i_SP(i2) And nSP > 0 Then
                            i2 += 1
                            temp = MyWres.EL(i_SP(i2 - 1)) - MyWres.EL(i_SP(i2))
                        End If
                    Else
                        Lux(i) = 1
                        ' Below the excavation, Lb stays at 0.01 rather than the 1 used by the
                        ' soldier-pile method.
                        Lb(i) = 0.01

                    End If

                Next

            Catch ex As Exception
                ' The fallback span here is not floored, unlike the main loop above.
                temp = MyWres.EL(0) - MyWres.EL(MyWres.iExc(MyN))

                For i = 0 To MyWres.Nd

                    If i <= MyWres.iExc(MyN) Then
                        Lux(i) = temp
                        Lb(i) = 0.01
                    Else
                        Lux(i) = 1
                        Lb(i) = 0.01
                    End If

                Next

            End Try

        End Sub

#End Region
#Region "3D Wall"

        ''' <summary>
        ''' sets the unbraced length for a wall segment
        ''' UNBRACED LENGTH BETWEEN TOP OF WALL AND EL
        ''' SET THE ARRAYS TO BEGIN AT TOP OF WALL AT EL
        ''' </summary>
        Public Sub SetFromWallSegment3D(ByRef MyWres As WallBeamResults,
                                       ByRef ST As Stage,
                                       ByRef MyN As Integer,
                                       ByRef seg As WallSegment,
                                       ByRef iWP As Integer,
                                       ByRef iSEG As Integer,
                                       ByRef P3 As Project3D_Deep,
                                       ByRef MyWsec As Wall)


            'Assemble list of all that attach to this wall
            Dim listSUPPORT As New List(Of MOD_Supports.Support)

            'use the wallsegments due to the horizontal wallsegments over excavations
            Dim Walesegments As New List(Of MOD_Wales3D.WaleSegment)
            ' The wall result's plan position at its top elevation is the reference point for the
            ' wale and slab searches.
            Dim startp As New NODE
            startp.X = MyWres.x
            startp.Y = MyWres.y
            startp.Z = MyWres.Top


            'ALONG THIS WALL TYPE, THERE ARE FIRST THE WALE SEGMENTS WHICH INTERSECT WITH THE SAME ELEVATION, SECONDLY EACH ATTACHED ANCHOR
            Dim listPerimeter As New List(Of NODE)
            ' The segment's start and end vertices define its direction, and AngleFromX is the
            ' angle of that line from the X axis.
            listPerimeter.Add(seg.GetStartVertexDX(P3.NODES, P3.NODES_VAR))
            listPerimeter.Add(seg.GetEndVertexDX(P3.NODES, P3.NODES_VAR))
            Dim AngleFromX As Double = FindAnglefromX(listPerimeter(0), listPerimeter(1))
            Dim startWallCenter As New NODE With {.X = startp.X, .Y = startp.Y, .Z = startp.Z}

            Dim mySlopeNode As NODE

            mySlopeNode = New NODE With {.X = startp.X, .Y = startp.Y, .Z = startp.Z}
            ' Shifting back by half of S along the segment direction gives one edge of the strip
            ' the wall result covers.
            Call MoveNode(startWallCenter, -(MyWres.S * 0.5) * Cos(AngleFromX), -(MyWres.S * 0.5) * Sin(AngleFromX))

            ' Shifting forward by the same amount gives the other edge. The two nodes bound a
            ' strip of width S centred on startp for the anchor search.
            Call MoveNode(mySlopeNode, (MyWres.S * 0.5) * Cos(AngleFromX), (MyWres.S * 0.5) * Sin(AngleFromX))

            ' The wall result's length L is passed to the slab search as the remaining length.
            Dim remainingLb As Double = MyWres.L

            'Add supports for walesegments which interesct the top of this wall segment AND anything below it

            'First find the Wales or rakers which intersect this wall
            Walesegments = MOD_Wales3D.WaleSegment.ReturnMatchingWallSegment(iWP, iSEG, P3.WaleSegments, True, MyN, seg, P3, startp)
            ' Wale elevations are collected so that the anchor and slab searches receive the
            ' levels already covered by wales.
            Dim LIST_WALESEGMENT_ELS As New List(Of Double)

            For Each wsegment In Walesegments

                Dim tempsupport As New MOD_Supports.Support
                tempsupport.ResizeStageInput(MyN)
                ' Each synthetic support is sized for stages up to MyN and marked active at MyN,
                ' so later filtering by stage keeps it. Only its Z is set.
                tempsupport.IsActive(MyN) = True

                tempsupport.Z = wsegment.Z
                listSUPPORT.Add(tempsupport)

                LIST_WALESEGMENT_ELS.Add(wsegment.Z)

            Next

            'Next cycle through each Anchor attached to that wall segment and add also
            Dim orderedlist As New List(Of Anchor3D)
            ' Anchors found along this segment within the strip bounded by the two shifted nodes
            ' are added after the wales. They are also given the wale elevations.
            orderedlist.AddRange(Anchor3D.ReturnListMatchingOnWallSegment(P3.Anchors3D, 3, "", MyN, seg, startWallCenter, mySlopeNode, P3, True, LIST_WALESEGMENT_ELS))

            'Now create all the supports from this new ordered list
            For Each mydp As Anchor3D In orderedlist
                Dim TEMPsup As New MOD_Supports.Support
                TEMPsup.ResizeStageInput(MyN)
                TEMPsup.IsActive(MyN) = True
                ' An anchor contributes only its start elevation, which becomes the support level
                ' on the wall.
                TEMPsup.Z = mydp.GetStartElev(P3.DesignSections, P3.NODES, 0, P3.WaleSegments, P3.WallPerimeters, False, P3)
                listSUPPORT.Add(TEMPsup)
            Next

            'Add slab nodes too which intersect with this wall segment
            Dim ListSLABS As New List(Of MOD_Slabs3D.Slab3D)
            ' Slabs attached to the segment near startp in the segment's direction add their own
            ' elevations as further support levels.
            ListSLABS = MOD_Slabs3D.Slab3D.ReturnListOfAttachedSlabsToWallSegment(MyN, P3.Slabs3D, startp, AngleFromX, remainingLb, True, LIST_WALESEGMENT_ELS, P3)

            For Each slab In ListSLABS
                Dim SldSup As New MOD_Supports.Support
                SldSup.ResizeStageInput(MyN)
                SldSup.IsActive(MyN) = True
                SldSup.Z = slab.Z
                listSUPPORT.Add(SldSup)
            Next

            ' All collected supports go to SetFromWallType with wall index 0.
            Call SetFromWallType(MyWres, listSUPPORT, 0, MyN, ST, MyWsec)

        End Sub

#End Region

    End Class

        ''' <summary>
        ''' Being a Structure, a copy of this value carries its own fields. The two arrays are the
        ''' exception, because a copy shares the same arrays.
        ''' </summary>
        Public Structure IntersectionSpanResult
            ''' <summary>
            ''' True if secondary soldier piles intersect the main pile
            ''' </summary>
            Public HasIntersections As Boolean

            ''' <summary>
            ''' Distance between the main soldier piles (center to center)
            ''' </summary>
            Public MainPileSpacing As Double

            ''' <summary>
            ''' Number of secondary piles that intersect with the main pile
            ''' </summary>
            Public NumberOfSecondaryPiles As Integer

            ''' <summary>
            ''' Number of intersection points found (should be 2 if piles actually intersect)
            ''' </summary>
            Public NumberOfIntersections As Integer

            ''' <summary>
            ''' X-coordinate of the first (leftmost) intersection point
            ''' </summary>
            Public FirstIntersectionX As Double

            ''' <summary>
            ''' X-coordinate of the last (rightmost) intersection point
            ''' </summary>
            Public LastIntersectionX As Double

            ''' <summary>
            ''' Distance between first and last intersection points (actual intersection span)
            ''' </summary>
            Public DistanceBetweenFirstAndLast As Double

            ''' <summary>
            ''' Array of all intersection points (sorted left to right)
            ''' </summary>
            Public IntersectionPoints() As Double

            ''' <summary>
            ''' Array of overlap depths for each intersection point
            ''' </summary>
            Public OverlapDepths() As Double

            ''' <summary>
            ''' Average overlap depth across all intersections
            ''' </summary>
            Public AverageOverlapDepth As Double

            ''' <summary>
            ''' Maximum overlap depth among all intersections
            ''' </summary>
            Public MaxOverlapDepth As Double
        End Structure

        ''' <summary>
        ''' Holds AsMin, AsMax and AsCurrent together with IsApplicable and the two Meets flags. As
        ''' a Structure, each copy holds independent values.
        ''' </summary>
        Public Structure ConcreteLagging_MinMaxReinforcement
            Dim IsApplicable As Boolean
            Dim AsMin As Double
            Dim AsMax As Double
            Dim AsCurrent As Double
            Dim MeetsMinReinf As Boolean
            Dim MeetsMaxReinf As Boolean
        End Structure

    End Module

End Namespace
