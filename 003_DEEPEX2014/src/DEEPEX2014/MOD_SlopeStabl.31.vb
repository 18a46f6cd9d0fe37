Option Strict Off
Option Explicit On

Imports System.Collections.Generic

Imports Microsoft.VisualBasic.FileIO
Namespace DEEPEX2014
Partial Module MOD_SlopeStabl


    '********CUSTOM DATA TYPES USED IN CALCULATION******

    Partial Public Class SlidingSurface


        ''' <summary>
        ''' Moves point iP of the trial surface one step in the direction picked by Nprevious and
        ''' keeps the new position only if the surface stays reasonable. Otherwise the point is
        ''' restored to PTinit and SKIP_MOVE is set.
        ''' </summary>
        Public Sub AUTO_MovePoints(ByRef S As SurfaceLine, ByRef DS As DesignSection, ByRef MyN As Integer,
                                   ByRef iP As Integer, ByVal DX1 As Double, ByVal DY1 As Double, ByRef SL As SlopeSearch,
                                   ByRef Nx1() As Integer, ByRef Ny1() As Integer, ByRef Nprevious As Integer,
                                   ByRef SKIP_MOVE As Boolean,
                                   ByRef Xground() As Double, ByRef Yground() As Double,
                                   ByRef PTinit As Dpoint,
                                   ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep)

            '*****THIS ROUTINE IS SIMILAR TO THE ROUTINE ABOVE. HOWEVER
            '***** AN INITIAL GUESS IS PROVIDED TO A FAILURE SURFACE
            '*****AND THIS ROUTINE WILL ITERATE ON ITS POSITION
            '*****ON THE GRID DEFINED BY THETA AND DR
            Dim NT As Integer = S.PT.GetUpperBound(0)
            Dim PTnew As Dpoint = S.PT(iP)
            SKIP_MOVE = False

            'REDEFINE NPREVIOUS
            Dim Lface = (S.PT(NT).X - S.PT(0).X) / ((NT + 1) * 3)
            ' Lface above is the minimum spacing kept between an interior point and its
            ' neighbours: a third of the average span per point. For example, ends at X 0 and 30
            ' with NT = 4 give 30 / 15 = 2.
            Dim XLIMIT_L As Double
            Dim XLIMIT_R As Double
            Nprevious = Nprevious + 1
            ' Nprevious indexes Nx1/Ny1, which hold directions 0 to 8, so it is capped at 8. It is
            ' ByRef, so the caller's next call continues from this clamped value.
            Nprevious = System.Math.Min(Nprevious, 8) 'no more than 8

            Select Case iP
                Case 0
                    'LEFT EXTREME POINT
                    Nprevious = System.Math.Max(7, Nprevious)
                    DY1 = 0
                    DX1 = DX1 * Nx1(Nprevious)
                    ' The left end may close at most 65% of its gap to point 1. For example, with
                    ' points at 0 and 10 it stops at 6.5.
                    XLIMIT_R = S.PT(iP + 1).X - 0.35 * Math.Abs(S.PT(iP + 1).X - S.PT(iP).X)
                    AUTO_MovePoint(PTnew, DX1, DY1)
                    PTnew.X = System.Math.Min(PTnew.X, SL.AUTO_XLmax)
                    PTnew.X = System.Math.Max(PTnew.X, SL.AUTO_XLmin)
                    ' This is applied after the search-box limits, so the spacing to point 1 wins
                    ' over AUTO_XLmin if they conflict.
                    PTnew.X = System.Math.Min(PTnew.X, XLIMIT_R)
                    PTnew.Y = Y_SurfaceGeneral(MyN, PTnew.X, DS, P3)

                Case NT
                    'RIGHT EXTREME POINT
                    Nprevious = System.Math.Max(7, Nprevious)
                    DY1 = 0
                    DX1 = DX1 * Nx1(Nprevious)
                    AUTO_MovePoint(PTnew, DX1, DY1)
                    PTnew.X = System.Math.Min(PTnew.X, SL.AUTO_XRmax)
                    PTnew.X = System.Math.Max(PTnew.X, SL.AUTO_XRmin)
                    XLIMIT_L = S.PT(iP - 1).X + 0.35 * Math.Abs(S.PT(iP).X - S.PT(iP - 1).X)
                    PTnew.X = System.Math.Max(PTnew.X, XLIMIT_L)
                    ' The search-box limits are applied again after the neighbour limit, so for
                    ' the right end they take precedence over the 35% spacing rule.
                    PTnew.X = System.Math.Min(PTnew.X, SL.AUTO_XRmax)
                    PTnew.X = System.Math.Max(PTnew.X, SL.AUTO_XRmin)
                    PTnew.Y = Y_SurfaceGeneral(MyN, PTnew.X, DS, P3)

                Case Else
                    DX1 = DX1 * Nx1(Nprevious)
                    DY1 = DY1 * Ny1(Nprevious)
                    AUTO_MovePoint(PTnew, DX1, DY1)

                    'IF MOVED TO THE LEFT OF NOT MORE THAN 25% OF
                    'CURRENT DISTANCE
                    XLIMIT_L = S.PT(iP - 1).X + 0.25 * Math.Abs(S.PT(iP).X - S.PT(iP - 1).X)
                    'IF IT IS ABOUT THE SAME POINT, THEN DO NOT MOVE
                    'LEFT. MOVE TO THE RIGHT
                    XLIMIT_L = System.Math.Max(XLIMIT_L, S.PT(iP - 1).X + Lface)

                    'IF MOVED RIGHT OF NOT MORE THAN 25% OF CURRENT
                    'DISTANCE
                    XLIMIT_R = S.PT(iP + 1).X - 0.25 * Math.Abs(S.PT(iP + 1).X - S.PT(iP).X)
                    XLIMIT_R = System.Math.Min(XLIMIT_R, S.PT(iP + 1).X - Lface)

                    ' X is kept within [previous + max(25% of left gap, Lface), next - max(25% of
                    ' right gap, Lface)]. For example, neighbours at 0 and 10, point at 4 and
                    ' Lface 2 give limits 2 and 8. The left limit is applied last, so it wins if
                    ' the two limits cross.
                    PTnew.X = System.Math.Min(PTnew.X, XLIMIT_R)
                    PTnew.X = System.Math.Max(PTnew.X, XLIMIT_L)

                    ' An interior point may not rise above the higher of its two neighbours, so
                    ' the surface cannot bulge upward between them.
                    PTnew.Y = System.Math.Min(PTnew.Y, System.Math.Max(S.PT(iP - 1).Y, S.PT(iP + 1).Y))
                    ' The point is also kept no lower than the project bottom elevation.
                    PTnew.Y = Math.Max(PTnew.Y, MyI.Bottom)


                    '9/11/2019
                    If PointFallsWithinWallNotRT(DS, PTnew, MyN) Then
                        ' A point inside a non rock-toe wall is restored and the routine returns
                        ' at once, so the reasonableness check below is not run for it.
                        S.PT(iP) = PTinit
                        SKIP_MOVE = True
                        Return
                    End If

            End Select


            If ((PTnew.X = S.PT(iP).X) And (PTnew.Y = S.PT(iP).Y)) = False Then
                S.PT(iP) = PTnew
            Else
                SKIP_MOVE = True
            End If

            'CHECK IF SURFACE IS REASONABLE
            Dim SurfReasStat As Boolean
            'IF NOT REASONABLE RESET POINT IFLAG AND
            'CHECK - PTNEW

            SurfReasStat = CheckSurfaceIsReasonableSpecificPoint(S, Xground, Yground, iP, SL)

            ' The final SKIP_MOVE is decided here. It is True when the point was restored to
            ' PTinit and False otherwise.
            If SurfReasStat = False Then
                S.PT(iP) = PTinit
                SKIP_MOVE = True
            Else
                SKIP_MOVE = False
            End If
        End Sub


        ''' <summary>
        ''' Same as the overload above, but end elevations can be forced to user values. There is no
        ''' wall or bottom check for interior points, and end points inside an active wall are
        ''' rejected.
        ''' </summary>
        Public Sub AUTO_MovePoints(ByRef S As SurfaceLine, ByRef DS As DesignSection, ByRef MyN As Integer,
                                   ByRef iP As Integer, ByVal DX1 As Double, ByVal DY1 As Double, ByRef SL As SlopeSearch,
                                   ByRef Nx1() As Integer, ByRef Ny1() As Integer, ByRef Nprevious As Integer,
                                   ByRef SKIP_MOVE As Boolean,
                                   ByRef Xground() As Double, ByRef Yground() As Double,
                                   ByRef PTinit As Dpoint,
                                   ByRef OptForceElevAtLeftEnd As Boolean, ByRef Y_userL As Double,
                                   ByRef OptForceElevAtRightEnd As Boolean, ByRef Y_UserR As Double,
                                    ByRef P3 As Project3D_Deep)

            'NOTE: THE SLIP SURFACE POINT COORDINATES ARE ABSOLUTE NOT RELATIVE

            '*****THIS ROUTINE IS SIMILAR TO THE ROUTINE ABOVE. HOWEVER
            '***** AN INITIAL GUESS IS PROVIDED TO A FAILURE SURFACE
            '*****AND THIS ROUTINE WILL ITERATE ON ITS POSITION
            '*****ON THE GRID DEFINED BY THETA AND DR
            Dim NT As Integer = S.PT.GetUpperBound(0)
            Dim PTnew As Dpoint = S.PT(iP)
            SKIP_MOVE = False

            'REDEFINE NPREVIOUS
            Dim Lface = (S.PT(NT).X - S.PT(0).X) / ((NT + 1) * 3)
            ' Lface above is the minimum neighbour spacing for interior points, for example span
            ' 30 and NT = 4 give 2.
            Dim XLIMIT_L As Double
            Dim XLIMIT_R As Double
            Nprevious = Nprevious + 1
            ' Nprevious indexes Nx1/Ny1 (directions 0 to 8), so it is capped at 8 and handed back
            ' to the caller through ByRef.
            Nprevious = System.Math.Min(Nprevious, 8) 'no more than 8

            'CHECK IF SURFACE IS REASONABLE


            Dim SurfReasStat As Boolean

            Select Case iP
                Case 0
                    'LEFT EXTREME POINT
                    Nprevious = System.Math.Max(7, Nprevious)
                    DY1 = 0

                    DX1 = DX1 * Nx1(Nprevious)
                    XLIMIT_R = S.PT(iP + 1).X - 0.35 * Math.Abs(S.PT(iP + 1).X - S.PT(iP).X)
                    AUTO_MovePoint(PTnew, DX1, DY1)
                    PTnew.X = System.Math.Min(PTnew.X, SL.AUTO_XLmax)
                    PTnew.X = System.Math.Max(PTnew.X, SL.AUTO_XLmin)
                    PTnew.X = System.Math.Min(PTnew.X, XLIMIT_R)
                    ' A user-forced end elevation replaces the ground elevation, so this end point
                    ' need not lie on the ground line.
                    If OptForceElevAtLeftEnd = True Then
                        PTnew.Y = Y_userL
                    Else
                        PTnew.Y = Y_SurfaceGeneral(MyN, PTnew.X, DS, P3)
                    End If

                Case NT
                    'RIGHT EXTREME POINT
                    Nprevious = System.Math.Max(7, Nprevious)
                    DY1 = 0

                    DX1 = DX1 * Nx1(Nprevious)
                    AUTO_MovePoint(PTnew, DX1, DY1)
                    PTnew.X = System.Math.Min(PTnew.X, SL.AUTO_XRmax)
                    PTnew.X = System.Math.Max(PTnew.X, SL.AUTO_XRmin)
                    XLIMIT_L = S.PT(iP - 1).X + 0.35 * Math.Abs(S.PT(iP).X - S.PT(iP - 1).X)
                    PTnew.X = System.Math.Max(PTnew.X, XLIMIT_L)
                    PTnew.X = System.Math.Min(PTnew.X, SL.AUTO_XRmax)
                    PTnew.X = System.Math.Max(PTnew.X, SL.AUTO_XRmin)
                    If OptForceElevAtRightEnd = True Then
                        PTnew.Y = Y_UserR
                    Else
                        PTnew.Y = Y_SurfaceGeneral(MyN, PTnew.X, DS, P3)
                    End If
                Case Else

                    DX1 = DX1 * Nx1(Nprevious)
                    DY1 = DY1 * Ny1(Nprevious)

                    AUTO_MovePoint(PTnew, DX1, DY1)


                    'IF MOVED TO THE LEFT OF NOT MORE THAN 25% OF
                    'CURRENT DISTANCE
                    XLIMIT_L = S.PT(iP - 1).X + 0.25 * Math.Abs(S.PT(iP).X - S.PT(iP - 1).X)
                    'IF IT IS ABOUT THE SAME POINT, THEN DO NOT MOVE
                    'LEFT. MOVE TO THE RIGHT
                    '3.19.08 - changed to point in middle of slice
                    XLIMIT_L = System.Math.Max(XLIMIT_L, S.PT(iP - 1).X + Lface)

                    'IF MOVED RIGHT OF NOT MORE THAN 25% OF CURRENT
                    'DISTANCE
                    XLIMIT_R = S.PT(iP + 1).X - 0.25 * Math.Abs(S.PT(iP + 1).X - S.PT(iP).X)
                    XLIMIT_R = System.Math.Min(XLIMIT_R, S.PT(iP + 1).X - Lface)


                    ' The left limit is applied last, so it wins if the two limits cross. For
                    ' example, neighbours at 0 and 10, point at 4 and Lface 2 give the range 2 to
                    ' 8.
                    PTnew.X = System.Math.Min(PTnew.X, XLIMIT_R)
                    PTnew.X = System.Math.Max(PTnew.X, XLIMIT_L)

                    PTnew.Y = System.Math.Min(PTnew.Y, System.Math.Max(S.PT(iP - 1).Y, S.PT(iP + 1).Y))
            End Select


            If ((PTnew.X = S.PT(iP).X) And (PTnew.Y = S.PT(iP).Y)) = False Then
                S.PT(iP) = PTnew
            Else
                SKIP_MOVE = True
            End If


            SurfReasStat = CheckSurfaceIsReasonableSpecificPoint(S, Xground, Yground, iP, SL)

            'added 4/27/2020
            If iP = 0 Or iP = NT Then
                ' An end point that falls within an active wall (a non-negative index is returned)
                ' is rejected even when the geometry check passed.
                If DEEPEX2014.CriticalFailureSearch.SurfacePointIsWithinActiveWall(S.PT(iP).X, MyN, DS) >= 0 Then
                    SurfReasStat = False
                End If
            End If


            If SurfReasStat = False Then

                S.PT(iP) = PTinit
                SKIP_MOVE = True
            Else
                SKIP_MOVE = False
            End If
        End Sub

        ''' <summary>
        ''' Like the overload above, but end points slide along the ground line instead of moving in
        ''' X and taking the ground elevation.
        ''' </summary>
        Public Sub AUTO_MovePointsFollowSurface(ByRef S As SurfaceLine, ByRef DS As DesignSection, ByRef MyN As Integer,
                            ByRef iP As Integer, ByVal DX1 As Double, ByVal DY1 As Double, ByRef SL As SlopeSearch,
                            ByRef Nx1() As Integer, ByRef Ny1() As Integer, ByRef Nprevious As Integer,
                            ByRef SKIP_MOVE As Boolean,
                            ByRef Xground() As Double, ByRef Yground() As Double,
                            ByRef PTinit As Dpoint,
                            ByRef OptForceElevAtLeftEnd As Boolean, ByRef Y_userL As Double,
                            ByRef OptForceElevAtRightEnd As Boolean, ByRef Y_UserR As Double)

            'NOTE: THE SLIP SURFACE POINT COORDINATES ARE ABSOLUTE NOT RELATIVE

            '*****THIS ROUTINE IS SIMILAR TO THE ROUTINE ABOVE. HOWEVER
            '***** AN INITIAL GUESS IS PROVIDED TO A FAILURE SURFACE
            '*****AND THIS ROUTINE WILL ITERATE ON ITS POSITION
            '*****ON THE GRID DEFINED BY THETA AND DR
            Dim NT As Integer = S.PT.GetUpperBound(0)
            Dim PTnew As Dpoint = S.PT(iP)
            SKIP_MOVE = False

            'REDEFINE NPREVIOUS
            Dim Lface = (S.PT(NT).X - S.PT(0).X) / ((NT + 1) * 3)
            Dim XLIMIT_L As Double
            Dim XLIMIT_R As Double
            Nprevious = Nprevious + 1
            Nprevious = System.Math.Min(Nprevious, 8) 'no more than 8

            'CHECK IF SURFACE IS REASONABLE


            Dim SurfReasStat As Boolean

            Select Case iP
                Case 0
                    'LEFT EXTREME POINT
                    Nprevious = System.Math.Max(7, Nprevious)
                    DY1 = 0

                    DX1 = DX1 * Nx1(Nprevious)
                    XLIMIT_R = S.PT(iP + 1).X - 0.35 * Math.Abs(S.PT(iP + 1).X - S.PT(iP).X)

                    ' The end point slides along the ground polyline. DX1 is a distance along the
                    ' line, not in X. If the move would leave the ground line, the function
                    ' returns False and PTnew stays unchanged.
                    AUTO_MovePointAlongSurfaceLine(PTnew, Xground, Yground, DX1)

                    ' The X correction is used as a distance along the ground line, so on sloping
                    ' segments the point lands at or inside the X limit rather than exactly on it.
                    If PTnew.X > System.Math.Min(SL.AUTO_XLmax, XLIMIT_R) Then
                        Dim DX2 = System.Math.Min(SL.AUTO_XLmax, XLIMIT_R) - PTnew.X
                        AUTO_MovePointAlongSurfaceLine(PTnew, Xground, Yground, DX2)
                    ElseIf PTnew.X < SL.AUTO_XLmin Then
                        Dim DX2 = SL.AUTO_XLmin - PTnew.X
                        AUTO_MovePointAlongSurfaceLine(PTnew, Xground, Yground, DX2)
                    End If
                Case NT
                    'RIGHT EXTREME POINT
                    Nprevious = System.Math.Max(7, Nprevious)
                    DY1 = 0

                    DX1 = DX1 * Nx1(Nprevious)

                    XLIMIT_L = S.PT(iP - 1).X + 0.35 * Math.Abs(S.PT(iP).X - S.PT(iP - 1).X)

                    AUTO_MovePointAlongSurfaceLine(PTnew, Xground, Yground, DX1)

                    If PTnew.X > SL.AUTO_XRmax Then
                        Dim DX2 = SL.AUTO_XRmax - PTnew.X
                        AUTO_MovePointAlongSurfaceLine(PTnew, Xground, Yground, DX2)
                    ElseIf PTnew.X < System.Math.Max(SL.AUTO_XRmin, XLIMIT_L) Then
                        Dim DX2 = System.Math.Max(SL.AUTO_XRmin, XLIMIT_L) - PTnew.X
                        AUTO_MovePointAlongSurfaceLine(PTnew, Xground, Yground, DX2)
                    End If

                Case Else

                    DX1 = DX1 * Nx1(Nprevious)
                    DY1 = DY1 * Ny1(Nprevious)
                    ' Interior points still move freely in X and Y here; only the end points
                    ' follow the ground line.
                    AUTO_MovePoint(PTnew, DX1, DY1)

                    'IF MOVED TO THE LEFT OF NOT MORE THAN 25% OF
                    'CURRENT DISTANCE
                    XLIMIT_L = S.PT(iP - 1).X + 0.25 * Math.Abs(S.PT(iP).X - S.PT(iP - 1).X)
                    'IF IT IS ABOUT THE SAME POINT, THEN DO NOT MOVE
                    'LEFT. MOVE TO THE RIGHT
                    '3.19.08 - changed to point in middle of slice
                    XLIMIT_L = System.Math.Max(XLIMIT_L, S.PT(iP - 1).X + Lface)

                    'IF MOVED RIGHT OF NOT MORE THAN 25% OF CURRENT
                    'DISTANCE
                    XLIMIT_R = S.PT(iP + 1).X - 0.25 * Math.Abs(S.PT(iP + 1).X - S.PT(iP).X)
                    XLIMIT_R = System.Math.Min(XLIMIT_R, S.PT(iP + 1).X - Lface)


                    PTnew.X = System.Math.Min(PTnew.X, XLIMIT_R)
                    PTnew.X = System.Math.Max(PTnew.X, XLIMIT_L)

                    PTnew.Y = System.Math.Min(PTnew.Y, System.Math.Max(S.PT(iP - 1).Y, S.PT(iP + 1).Y))
            End Select


            If ((PTnew.X = S.PT(iP).X) And (PTnew.Y = S.PT(iP).Y)) = False Then
                S.PT(iP) = PTnew
            Else
                SKIP_MOVE = True
            End If


            'note:11/16/2016: the code below looks as if it is out of date

            SurfReasStat = CheckSurfaceIsReasonableSpecificPoint(S, Xground, Yground, iP, SL)

            If SurfReasStat = False Then
                S.PT(iP) = PTinit
                SKIP_MOVE = True
            Else
                SKIP_MOVE = False
            End If
        End Sub




        Public Sub AUTO_MovePoint(ByRef P As Dpoint, ByRef DX1 As Double, ByRef DY1 As Double)
            P.X = P.X + DX1
            P.Y = P.Y + DY1
        End Sub

        Public Function AUTO_MovePointAlongSurfaceLine(ByRef P As Dpoint, ByRef Xground() As Double, ByRef Yground() As Double, ByRef DLmove As Double) As Boolean
            ' Mismatched coordinate arrays are refused and P is left unchanged.
            If Xground.Length <> Yground.Length Then Return False
            Dim PL As New CalnotoCad.sPolylineType
            For i = 0 To Xground.Length - 1
                PL.addVertex(New CalnotoCad.sVertexType(Xground(i), Yground(i), 0))
            Next
            'find segment that contains the point P
            Dim Ipnt As Integer = -1
            Dim DLpntToNearestSegm As Double 'distance from start of Ipnt segment of polyline to lowest segment in given ground lne
            Dim Ptest As New CalnotoCad.sVertexType(P.X, P.Y, 0)
            ' This is the index of the last segment, not the count: N vertices give N - 1
            ' segments, numbered 0 to N - 2.
            Dim NumSegments As Integer = Xground.Length - 2
            Dim SegmentLen(NumSegments) As Double
            Dim DLtotal As Double = 0
            'get segment lengths
            For iseg = 0 To NumSegments
                SegmentLen(iseg) = PL.getSegmentFromIndex(iseg).length
                DLtotal += SegmentLen(iseg)
            Next
            'find segment that contains point Ptest
            For iseg = 0 To NumSegments
                Dim SL As CalnotoCad.slineType = PL.getSegmentFromIndex(iseg)
                If SL.isPointInImpliedRectangle(Ptest) Then
                    Dim LF As Double = SL.getDistanceFractionFromPoint(Ptest, False)
                    If 0 <= LF <= 1 Then
                        DLpntToNearestSegm += SL.length * LF
                        Ipnt = iseg
                        Exit For
                    End If
                Else
                    ' Lengths of the segments before the one holding P are summed, so
                    ' DLpntToNearestSegm ends up as P's distance along the line from the first
                    ' ground vertex.
                    DLpntToNearestSegm += SL.length
                End If
            Next
            ' P was not found on any segment, so it is left unchanged.
            If Ipnt = -1 Then Return False
            'find new CL along polyline and add to DL
            Dim DL_NEW As Double = DLpntToNearestSegm + DLmove
            ' Moves past either end of the ground line are refused and P stays where it was.
            If (DL_NEW < 0) Or (DL_NEW > DLtotal) Then Return False
            Dim ISEG_NEW As Integer
            Dim DL1, DL2 As Double
            ISEG_NEW = 0
            DL1 = 0 : DL2 = 0
            ' DL1 ends up as the distance into the chosen segment. For example, segment lengths 3
            ' and 4 with DL_NEW = 5 give segment 1, DL1 = 2 and fraction 0.5.
            For iseg = 0 To NumSegments
                DL1 = DL_NEW - DL2
                DL2 += SegmentLen(iseg)
                If DL_NEW <= DL2 Then
                    ISEG_NEW = iseg
                    Exit For
                End If
            Next
            'get x and y positions of new points
            If SegmentLen(ISEG_NEW) = 0 Then
                P.X = PL.getSegmentFromIndex(ISEG_NEW).vertex(0).x
                P.Y = PL.getSegmentFromIndex(ISEG_NEW).vertex(0).y
                Return True
            Else
                Dim DLF As Double = DL1 / SegmentLen(ISEG_NEW)
                Dim Pnew As CalnotoCad.sVertexType = PL.getSegmentFromIndex(ISEG_NEW).getPointAtDistanceFraction(DLF)
                P.X = Pnew.x
                P.Y = Pnew.y
                Return True
            End If
        End Function

        Public Function AUTO_ReturnNormalDelta(ByRef DX1 As Double) As Double
            'Returns new DXi* based on normal distribution centered at DXi

            Dim kMean As Double = 0 'DXi
            Dim kstDev As Double = 0.15 'DXi
            Dim Yrand As Double
            'refer to module modStatistics
            Dim kRan As Boolean = True
            ' The random factor is requested with mean 0, standard deviation 0.15 and limits of
            ' plus or minus 0.5. With DX1 = 2 the requested step range is plus or minus 1.
            Dim Blim As Double = -0.5
            Dim Flim As Double = 0.5
            'refer to comments in modStatistics for 
            'Function GetGausse(Xmean, Xs, JOIN, liminf, limsup)
            Yrand = GetGausse(kMean, kstDev, kRan, Blim, Flim)
            AUTO_ReturnNormalDelta = Yrand * DX1
        End Function

        ''' <summary>
        ''' Index 0 means no move. Indices 1 to 8 come in opposite pairs (1/2, 3/4, 5/6, 7/8), and 7
        ''' and 8 are the only purely horizontal moves. Both arrays need an upper bound of at least
        ''' 8.
        ''' </summary>
        Public Sub AUTO_SetDirectionVectors(ByRef NX1() As Integer, ByRef NY1() As Integer)
            '**** ASSIGN IN NX1() A 1 FOR INCREASE IN X DIRECTION
            '**** A -1 FOR A DECREASE IN X DIRECTION, AND A ZERO
            '**** FOR NO INCREASE OF CHANGE IN VALUE OF X
            '**** THE SAME APPLIES TO NY1() FOR Y
            '2  5  8
            '1  9  6
            '3  4  7
            '0  1  2
            'POINT I(1,2,...NumBerOfPointOfSurface)
            '0   1   2
            '7   9   8
            '6   4   3
            Dim I As Integer
            NX1(0) = 0
            NY1(0) = 0


            I = 1
            NX1(I) = 1 : NY1(I) = 1

            I = 2
            NX1(I) = -1 : NY1(I) = -1

            I = 3
            NX1(I) = 1 : NY1(I) = -1

            I = 4
            NX1(I) = -1 : NY1(I) = 1

            I = 5
            NX1(I) = 0 : NY1(I) = 1

            I = 6
            NX1(I) = 0 : NY1(I) = -1

            I = 7
            NX1(I) = 1 : NY1(I) = 0

            I = 8
            NX1(I) = -1 : NY1(I) = 0
        End Sub

        Public Sub AUTO_PassInitialDeltas(ByRef DX1() As Double, ByRef DY1() As Double, ByRef Sl As SlopeSearch)
            'INITIAL DELTA
            Dim Nxmax As Integer = DX1.GetUpperBound(0)
            Dim I As Integer
            For I = 0 To Nxmax
                DX1(I) = Sl.AUTO_DXi
            Next I
            Nxmax = DY1.GetUpperBound(0)
            For I = 0 To Nxmax
                DY1(I) = Sl.AUTO_DYi
            Next I
        End Sub


        Public Function CheckSurfaceIsReasonable(ByRef S As SurfaceLine,
    ByRef Xground() As Double,
    ByRef Yground() As Double) As Boolean

            CheckSurfaceIsReasonable = False

            'CHECK: S.PT(I).X <S.PT(I+1).X

            Dim kSURF_LINE_ABOVE_GROUND As Boolean
            Dim I As Integer


            ' X must strictly increase along the surface, so a surface that folds back or has two
            ' points at the same X is rejected.
            For I = 1 To S.PT.GetUpperBound(0)
                'If left pt.x>= pt.x then exit
                If S.PT(I - 1).X >= S.PT(I).X Then _
                Exit Function
            Next I

            'CHECK IF ANY POINT OF THE SLIP SURFACE IS ABOVE
            'THE GRID

            Dim tempGround1 As Dpoint
            Dim tempGround2 As Dpoint


            'ADD A CHECK HERE IF ANY PART OF THE LINE IS ABOVE
            'THE GROUND SURFACE

            'SET INITIAL POINT FOR GROUND
            tempGround1.X = Xground(0)
            tempGround1.Y = Yground(0)

            Dim NGrnd As Integer = Xground.GetUpperBound(0)
            Dim NS As Integer = S.PT.GetUpperBound(0)
            For I = 1 To NGrnd
                Dim tempIntersections() As Dpoint = Nothing

                tempGround2.X = Xground(I)
                tempGround2.Y = Yground(I)

                'CHECK IF ANY SLIP SURFACE INTERSECTS A GROUND SEGMENT

                'CHECK EACH SEGMENT OF SURFACE LINE
                kSURF_LINE_ABOVE_GROUND =
                S.PathLineIntersections(tempGround1, tempGround2, tempIntersections, True)
                If kSURF_LINE_ABOVE_GROUND = True Then
                    ' Only crossings strictly between the surface ends count, so the end points
                    ' may lie on the ground. Only the first intersection with each ground segment
                    ' is tested.
                    If tempIntersections(0).X > S.PT(0).X And tempIntersections(0).X < S.PT(NS).X Then
                        Exit Function
                    End If
                End If
                tempGround1 = tempGround2
            Next I

            CheckSurfaceIsReasonable = True
        End Function

        Public Function CheckSurfaceIsReasonableSpecificPoint(ByRef S As SurfaceLine,
                                   ByRef Xground() As Double,
                                   ByRef Yground() As Double,
                                   ByRef iP As Integer,
                                   ByRef SL As SlopeSearch) As Boolean

            CheckSurfaceIsReasonableSpecificPoint = False


            '14.1.2016 change to account for a small distance from base when checking for intersections or otherwise
            Dim NS As Integer = S.PT.GetUpperBound(0)
            ' This is the minimum X spacing between neighbouring points. For example, a span of 30
            ' with NS = 3 gives 2.
            Dim dxTol As Double = Math.Abs(S.PT(NS).X - S.PT(0).X) / (5 * NS)
            Select Case iP
                Case 0
                    If S.PT(iP).X >= S.PT(iP + 1).X Then Exit Function
                    If Math.Abs(S.PT(iP + 1).X - S.PT(iP).X) < dxTol Then Exit Function

                Case NS
                    If S.PT(iP).X <= S.PT(iP - 1).X Then Exit Function
                    If Math.Abs(S.PT(iP).X - S.PT(iP - 1).X) < dxTol Then Exit Function

                Case Else
                    If S.PT(iP).X <= S.PT(iP - 1).X Or S.PT(iP).X >= S.PT(iP + 1).X Then Exit Function
                    If Math.Abs(S.PT(iP).X - S.PT(iP - 1).X) < dxTol Then Exit Function
                    If Math.Abs(S.PT(iP + 1).X - S.PT(iP).X) < dxTol Then Exit Function


                    'check if negative angle is within limits

                    Dim AngMin As Double
                    Dim Ang As Double
                    If SL.LimitNegativeAngle = True Then
                        AngMin = RAD(SL.NegAngLim)
                        Ang = FindAngle_From3Points(S.PT(iP), S.PT(iP + 1), S.PT(iP - 1))
                        ' The sines of the angles are compared rather than the angles themselves.
                        If Math.Sin(Ang) < Math.Sin(AngMin) Then Exit Function
                    End If

                    If SL.LimitAngleSmall = True Then
                        AngMin = RAD(SL.PosAngLim)
                        Ang = FindAngle_From3Points(S.PT(iP), S.PT(iP + 1), S.PT(iP - 1))
                        If Ang < AngMin Then Exit Function
                    End If
            End Select

            ' CHECK IF ANY POINT OF THE SLIP SURFACE IS ABOVE THE GRID

            If SlidingSurfaceIntersectedByGround(S, Xground, Yground) Then Exit Function
            'rewritten 12.20.2016: vertical lines do not affect this code
            Dim Ysurf As Double
            Dim klstat As Boolean
            Dim ISEG As Integer = 0
            Dim Xave As Double

            ' The midpoint of each surface segment must not lie above the ground. Midpoints
            ' outside the ground X range are not tested.
            For I = 1 To S.PT.GetUpperBound(0)
                Xave = 0.5 * (S.PT(I - 1).X + S.PT(I).X)
                klstat = Mod_Math.Find_VALatX(Xground, Yground, Xave, Ysurf, ISEG)
                If klstat = True Then
                    If Ysurf < 0.5 * (S.PT(I - 1).Y + S.PT(I).Y) Then Exit Function
                End If
            Next I

            'NOTE: COMPUTE ELEM REACTIONS HAS BEEN OMITTED
            'WOULD SLOW DOWN THE SEARCH
            'FINE GRID WILL SOLVE THE PROBLEM IN FINER INCREMENTS

            CheckSurfaceIsReasonableSpecificPoint = True

        End Function
        ''' <summary>
        ''' Unlike the instance version, this always applies both angle limits and skips the
        ''' midpoint-above-ground test.
        ''' </summary>
        Public Shared Function CheckSurfaceIsReasonableSpecificPoint(ByRef S As SurfaceLine,
                             ByRef Xground() As Double,
                             ByRef Yground() As Double,
                             ByRef iP As Integer,
                             ByRef SL As SlopeSearch, ByRef NegAngLimit As Double, ByRef PosAngLimit As Double) As Boolean

            CheckSurfaceIsReasonableSpecificPoint = False


            '14.1.2016 change to account for a small distance from base when checking for intersections or otherwise
            Dim NS As Integer = S.PT.GetUpperBound(0)
            Dim dxTol As Double = Math.Abs(S.PT(NS).X - S.PT(0).X) / (5 * NS)
            Select Case iP
                Case 0
                    If S.PT(iP).X >= S.PT(iP + 1).X Then Exit Function
                    If Math.Abs(S.PT(iP + 1).X - S.PT(iP).X) < dxTol Then Exit Function

                Case NS
                    If S.PT(iP).X <= S.PT(iP - 1).X Then Exit Function
                    If Math.Abs(S.PT(iP).X - S.PT(iP - 1).X) < dxTol Then Exit Function

                Case Else
                    If S.PT(iP).X <= S.PT(iP - 1).X Or S.PT(iP).X >= S.PT(iP + 1).X Then Exit Function
                    If Math.Abs(S.PT(iP).X - S.PT(iP - 1).X) < dxTol Then Exit Function
                    If Math.Abs(S.PT(iP + 1).X - S.PT(iP).X) < dxTol Then Exit Function

                    'check if negative angle is within limits

                    Dim AngMin As Double
                    Dim Ang As Double
                    AngMin = RAD(NegAngLimit)
                    Ang = FindAngle_From3Points(S.PT(iP), S.PT(iP + 1), S.PT(iP - 1))
                    If Math.Sin(Ang) < Math.Sin(AngMin) Then Exit Function

                    AngMin = RAD(PosAngLimit)
                    If Ang < AngMin Then Exit Function
            End Select

            ' CHECK IF ANY POINT OF THE SLIP SURFACE IS ABOVE THE GRID

            If SlidingSurfaceIntersectedByGround(S, Xground, Yground) Then Exit Function

            CheckSurfaceIsReasonableSpecificPoint = True

        End Function

        Public Function PointFallsWithinWallNotRT(ByRef DS As DesignSection,
                              ByRef PT As Dpoint, ByRef MyN As Integer) As Boolean

            Dim NS, II As Integer
            NS = DS.GetNumberOfWalls()
            'check if the point falls within the general wall in question
            For II = 0 To NS
                ' Rock-toe walls are ignored. The X bounds are strict, so a point exactly on a
                ' wall face is not inside, and only points above WallBottomActive count.
                If Not DS.Staging(II).MyWall.UseRT_Wall Then 'not a rock toe wall
                    If DS.Staging(II).S(MyN).AnyWallIsActive Then
                        If PT.X > DS.Staging(II).S(MyN).GetSurfaceELleftX() _
                        And PT.X < DS.Staging(II).S(MyN).SurfaceR(0).X Then

                            If PT.Y > DS.Staging(II).S(MyN).WallBottomActive Then
                                Return True
                            End If
                        End If
                    End If
                End If
            Next II
            Return False
        End Function

        Public Shared Function SlidingSurfaceIntersectedByGround(ByRef S As SurfaceLine,
                                                      ByRef Xground() As Double, ByRef Yground() As Double) As Boolean


            'Jan. 2012
            'Check if the slip surface is intersected by
            'the ground. In this case there is usually only two
            'points along the slip surface that represent the grid (
            'points 0 and nT)


            Dim PTground1, PTground2 As Dpoint
            PTground1.X = Xground(0)
            PTground1.Y = Yground(0)

            Dim Intersected As Boolean
            Dim I As Integer
            Dim Imax, NT As Integer
            Imax = Xground.GetUpperBound(0)
            NT = S.PT.GetUpperBound(0)
            For I = 1 To Imax
                Dim Pt As Dpoint()
                Pt = Nothing

                PTground2.X = Xground(I)
                PTground2.Y = Yground(I)

                Intersected = S.PathLineIntersections(PTground1, PTground2, Pt, True)

                If Intersected = True Then
                    ' Rounding to 5 decimals keeps a crossing at a surface end point from counting
                    ' as an intersection.
                    If Math.Round(Pt(0).X, 5) > Math.Round(S.PT(0).X, 5) And Math.Round(Pt(0).X, 5) < Math.Round(S.PT(NT).X, 5) Then
                        Return True
                    End If
                End If
                PTground1 = PTground2
            Next
        End Function

        ''' <summary>
        ''' Returns True only when every X step and every checked Y step is no larger than DXC.
        ''' </summary>
        Public Function AUTO_DXiCheckTolerance(ByRef DXi() As Double, ByRef DYi() As Double, ByRef DXC As Double) As Boolean
            Dim I As Integer
            AUTO_DXiCheckTolerance = True

            For I = 0 To DXi.GetUpperBound(0)
                If DXi(I) > DXC Then
                    AUTO_DXiCheckTolerance = False
                    Exit Function
                End If
            Next I

            ' The first and last Y steps are not checked, because end points never move by DY.
            For I = 1 To DYi.GetUpperBound(0) - 1
                If DYi(I) > DXC Then
                    AUTO_DXiCheckTolerance = False
                    Exit For
                End If
            Next I
        End Function

        Public Function AUTO_ExtrapolateSurface(ByRef S1 As SurfaceLine,
                                    ByRef S2 As SurfaceLine,
                                    ByRef Sresult As SurfaceLine,
                                    ByRef Xground() As Double,
                                    ByRef Yground() As Double) As Boolean
            'THIS SUBROUTINE EXTRAPOLATES ONE SLIPSURFACE AWAY FROM THE LAST ONE. THIS IS
            'VERY HANDY IN STARTING FROM A CORRECT SLIP SURFACE STARTING POSITION. THE 
            'EXTRAPOLATION IS LINEAR.


            Dim I As Integer
            Dim SX As New SurfaceLine
            ReDim SX.PT(S1.PT.GetUpperBound(0))

            For I = 0 To S1.PT.GetUpperBound(0)
                SX.PT(I).X = 2 * S2.PT(I).X - S1.PT(I).X
            Next I

            For I = 0 To S1.PT.GetUpperBound(0)
                SX.PT(I).Y = 2 * S2.PT(I).Y - S1.PT(I).Y
            Next I

            'FIRST CHECK IF ANY POINT OF THE SLIP SURFACE IS ABOVE
            'THE GRID
            'IF YES, THE EXTRAPOLATION MOVES THE SLIP SURFACE
            'OUTSIDE THE FOUNDATION AND CAUSES PROBLEMS
            AUTO_ExtrapolateSurface = CheckSurfaceIsReasonable(SX, Xground, Yground)
            ' Sresult is written only when the check passes; on failure it keeps its previous
            ' geometry.
            If AUTO_ExtrapolateSurface = True Then
                'SURFACE HAS BEEN SUCCESSFULLY EXTRAPOLATED
                'COPY SX() TO THE SLIDINGSURFACE SX
                SX.Copy(SX, Sresult)
            End If
        End Function

        Public Sub SetSupportElementResistances(ByRef SPL As List(Of SupportElement),
                                                ByRef MyN As Integer, ByRef DS As DesignSection, ByRef DR_Side As Integer, ByRef S As SlidingSurface,
                                                ByRef SL As SlopeSearch, ByRef SLP As SlopePoint,
                                                ByRef MySoils As List(Of Soil), ByRef MyB As Boring,
                                                ByRef tempUserCode As General_SoilCode, ByVal OptUseMobilizedShear As Boolean)
            '6/17/2011
            'THIS SUBROUTINE INTERSECTS SUPPORT ELEMENTS WITH S AND RETURNS THE FORCE IN THE SLICE
            'IF THE SUPPORT ELEMENT INTERSECTS MORE THAN ONE SLICE THEN THE SHEAR RESISTANCE WILL BE DISTRIBUTED
            'AMONG THOSE SLICES
            'note: theangle of intersection of support element and 
            'surface should also be considered.

            'need a list of shear profiles matched to list of spl support elements
            '6.8.2019
            Dim Ipile As Integer = -1
            For Each SP As SupportElement In SPL
                If SP.IsActive(MyN) And SP.Type = SupportElement.MyType.AgAnLoadPile Then

                    ' Ipile counts only active load piles, so SupportElemShearProfiles must hold
                    ' one profile per such pile, in the same order as in SPL.
                    Ipile += 1
                    Dim iSupportElement As Integer = -1 '10.17.18
                    '10/13/18 this is a revised version of the code that incorporates p-y sliding layer input
                    Dim FX As Double = TshearSupportElementPile(SP, MyN, DS, DR_Side, S, SL, SLP, MySoils, MyB, tempUserCode, iSupportElement, SupportElemShearProfiles(Ipile))
                    ' A negative index means the pile misses every slice, and no force is added.
                    If iSupportElement >= 0 Then
                        Dim AngRadian As Double
                        ' The pile angle, measured from the vertical, is shifted by a quarter turn
                        ' before it is passed to the slice force routines.
                        AngRadian = RAD(SP.Angle) - Math.PI / 2 'Angle is the slope direction measured from the counterclockwise vertical axis

                        If OptUseMobilizedShear Then
                            ' The force sign is set against the excavation side. When DR_Side is
                            ' 0, the sign is kept.
                            If DR_Side <> 0 Then FX = FX * -DR_Side

                            S.Slices(iSupportElement).Force_GenerateNormalNailForcesToSlices(FX, AngRadian, DR_Side, True)
                        Else
                            If DR_Side <> 0 Then FX = FX * -DR_Side

                            S.Slices(iSupportElement).Force_GenerateMomentsForcesToSlices(FX, 0, 0, AngRadian, DR_Side, False, False)
                        End If

                    End If


                    'FX is the lateral force
                End If
            Next SP
        End Sub

        Public Function TshearSupportElementPileExact(ByRef SP As SupportElement, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef DR_Side As Integer, ByRef S As SlidingSurface,
                    ByRef SL As SlopeSearch, ByRef SLP As SlopePoint, ByRef MySoils As List(Of Soil), ByRef MyB As Boring,
                    ByRef tempUserCode As General_SoilCode, ByRef iSlice As Integer, ByRef P3 As Project3D_Deep) As Object

            iSlice = -1
            Dim MyS As SlidingSurface = S
            '1)check if the line is contained within the sliding surface geometry
            'locate the intersection with the slip surface and the layer of the pile

            'note #2: for piles, maybe the slices should have deformations such that
            'the surfaces are perpendicular to the pile segment; this might require
            'major revisions to the gUss method

            'calculate the pile pushover curve
            Dim PileLength As Double 'length of the pile along the ground surface line from its top to its intersection
            'with the slip surface 
            Dim XI, YI As Double
            Dim FX As Double
            Dim X1 = SP.x1
            Dim Z1 = SP.z1
            Dim X2 = SP.x2
            Dim Z2 = SP.z2
            If MyS.IntersectsLine(XI, YI, X1, Z1, X2, Z2, iSlice) Then
                Dim MyPileResult As HelicalPileResults = New HelicalPileResults
                Dim MyPileAnalysis As SupportElementCalculator = New SupportElementCalculator
                MyPileResult = MyPileAnalysis.PerformePilePushOverAllStagesAtLengthFromTop(DS, SP, MySoils, YI, MyN, P3, DR_Side)

                'FOR PILE YIELD AND CAPACITY OF PILE
                PileLength = Math.Sqrt((SP.x1 - XI) ^ 2 + (SP.z1 - YI) ^ 2)
                Dim Vcap As Double = MyPileResult.GetVcapAtDepth(PileLength, MyN)
                Dim Mcap As Double = MyPileResult.GetMcapAtDepth(PileLength, MyN, DR_Side)
                Dim k As Integer
                ' Moments are made positive so the lookup at Mcap works whichever way the pile
                ' bends.
                For k = 0 To MyPileResult.LateralPY(MyN).PY.GetUpperBound(0)
                    MyPileResult.LateralPY(MyN).PY(k).M = Math.Abs(MyPileResult.LateralPY(MyN).PY(k).M)
                Next
                Dim FpileLat As Double
                FpileLat = MyPileResult.ReturnLateralFxAtMoment(MyPileResult.LateralPY(MyN), Mcap)
                ' The lateral resistance is the smaller of shear capacity and the force reaching
                ' the moment capacity, divided by SP.S. For example, Vcap 100, FpileLat 80 and S 2
                ' give 40.
                FX = Math.Min(Vcap, FpileLat) / SP.S
            End If

            ' The result is 0 when the pile does not cross the slip surface.
            Return FX
        End Function

    End Class 'end of sliding surfaces
    '*************************************

End Module
End Namespace
