' Builds and adjusts the slip surfaces and slices of a partial SlidingSurface class for a slope
' stability check. GenerateSlidingSurface and SetSlicesWithLeftRightLimits get a trial path of X/Z
' points from GenerateSlipSurface, which takes a centre and a radius. They may clip that path, and
' they turn each pair of neighbouring points into a SlopeSlice held in Slices.
' AdjustSlicesForRTwall then resets slice top elevations where a stage's RT_Wal outline overlaps
' the slices. It matches x-coordinates rounded to six decimals through FindPointIndexMatchingX and
' calls SetSliceParameters on each changed slice. SetOutOfPlane3Dlimits collects an out-of-plane Y
' range into YlimMIN/YlimMax, and the two Y_SlidingSurface functions interpolate base or top
' elevation at a given x.
Option Strict Off
Option Explicit On

Imports Clipper2Lib
Imports Newtonsoft.Json
Imports ZedGraph
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    Partial Class SlidingSurface

        ''' <summary>
        ''' Works on this object's Slices for stage j. Most arguments are passed through unchanged
        ''' to SetSliceParameters, so a slice is recomputed right after each of its top elevations
        ''' is changed. Nothing happens unless the slices overlap the wall's x range from FindMinX
        ''' to FindMaxX.
        ''' </summary>
        Public Sub AdjustSlicesForRTwall(ByRef j As Integer, ByRef DS As DesignSection, ByRef MyB As Boring, ByVal MyN As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DR_Side As Integer, ByRef tempEcho As String, ByVal OptionSetCoordinates As Boolean, ByRef OptionIncludeWaterOnSides As Boolean, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef SS As SlidingSurface, ByRef Xground() As Double, ByRef Zground() As Double, ByRef OptionExamineZground As Boolean, ByRef OptionSetSideStrengths As Boolean, ByRef DIV_SIDE As Double, ByRef P3 As Project3D_Deep, ByRef UseRu As Boolean, ByRef Ru As Double, ByRef MyHoekBrownMethod As Integer, ByRef SLS As SlopeSearch, Optional IncludeRTwall As Boolean = True)
            Dim FSW As Double = DS.Staging(j).RT_Wal.FindMinX
            Dim FSE As Double = DS.Staging(j).RT_Wal.FindMaxX
            Dim LastI As Integer = Slices.GetUpperBound(0)
            ' Overlap test between the slice span and the wall. Example: slices from x=2 to x=10
            ' and a wall from 8 to 12 give 2 <= 12 and 10 > 8, so the adjustment runs.
            If Slices(0).Xs1 <= FSE And Slices(LastI).Xs2 > FSW Then
                Dim tempE As New List(Of Dpoint)
                Dim tempF As New List(Of Dpoint)

                Dim L As New List(Of Dpoint)
                Dim R As New List(Of Dpoint)

                Dim MyP1 As Dpoint

                'FOR  Each Point in the RT WAll array
                'FIND  POINT AT START OF RT WALL ARRAY  RT_WalX(0) = RT_WalX(1) IF EXISTS
                'FIND  LEFT VERTIAL PIECE OF RT WALL ARRAY
                MyP1 = Nothing
                ' L starts with the first outline point. The following points with the same x,
                ' rounded to 6 decimals, are added to it and form the left vertical face of the
                ' wall.
                MyP1.X = DS.Staging(j).RT_Wal.x(0)
                MyP1.Y = DS.Staging(j).RT_Wal.y(0)
                L.Add(MyP1)
                ' iRML is one below the outline's upper bound. The scans below therefore stop
                ' short of the last outline points.
                Dim iRML As Integer = DS.Staging(j).RT_Wal.x.GetUpperBound(0) - 1
                For i As Integer = 1 To iRML - 1
                    If Math.Round(DS.Staging(j).RT_Wal.x(i), 6) = Math.Round(DS.Staging(j).RT_Wal.x(0), 6) Then
                        MyP1 = Nothing
                        MyP1.X = DS.Staging(j).RT_Wal.x(i)
                        MyP1.Y = DS.Staging(j).RT_Wal.y(i)
                        L.Add(MyP1)
                    Else
                        Exit For
                    End If
                Next
                'FIND  RIGHT VERTIAL PIECE OF RT WALL ARRAY
                Dim FoundR As Boolean = False
                ' Scans backwards for points whose x equals the wall's maximum x. The first point
                ' that does not match after a match ends the scan, so R holds only the last
                ' contiguous run on the right face, in reverse order.
                For i As Integer = iRML - 1 To 1 Step -1
                    If Math.Round(DS.Staging(j).RT_Wal.x(i), 6) = Math.Round(FSE, 6) Then
                        MyP1 = Nothing
                        MyP1.X = DS.Staging(j).RT_Wal.x(i)
                        MyP1.Y = DS.Staging(j).RT_Wal.y(i)
                        R.Add(MyP1)
                        FoundR = True
                    Else
                        If FoundR Then Exit For
                    End If
                Next
                'FIND Y FOR EACH X IN RT
                For i As Integer = 2 To iRML - 1
                    ' Each run of equal x values is a vertical step in the outline. tempE gets the
                    ' first point of the run and tempF gets the last. Example: with x(2..4) =
                    ' 3,3,3, tempE gets point 2, tempF gets point 4, and the scan resumes at index
                    ' 5.
                    If Math.Round(DS.Staging(j).RT_Wal.x(i), 6) = Math.Round(DS.Staging(j).RT_Wal.x(i + 1), 6) Then
                        'repeated x-coordinate
                        Dim nextxi As Integer = i + 1
                        For k As Integer = i + 1 To iRML
                            If Math.Round(DS.Staging(j).RT_Wal.x(i), 6) = Math.Round(DS.Staging(j).RT_Wal.x(k), 6) Then
                                nextxi = k
                            Else
                                Exit For
                            End If
                        Next
                        Dim tempP1 As New Dpoint
                        tempP1.X = DS.Staging(j).RT_Wal.x(i)
                        tempP1.Y = DS.Staging(j).RT_Wal.y(i)

                        tempE.Add(tempP1)

                        Dim tempP2 As New Dpoint
                        tempP2.X = DS.Staging(j).RT_Wal.x(nextxi)
                        tempP2.Y = DS.Staging(j).RT_Wal.y(nextxi)

                        tempF.Add(tempP2)

                        ' Moving the loop variable past the run means the For increment starts the
                        ' next check after the step. This stops a step from being recorded more
                        ' than once.
                        i = nextxi
                    End If
                Next
                'NOW HAVE LEFT  AND RIGHT LISTS OF RT_WALL  L AND R
                If tempE.Count > 0 Then
                    'FOR EACH SURFACE
                    Dim LS As Double = DS.Staging(j).S(MyN).SurfaceL(DS.Staging(j).S(MyN).SurfaceL.GetUpperBound(0)).X
                    ' LS is the last point of SurfaceL and RS is the first point of SurfaceR.
                    ' Slice edges are only adjusted when PointIsWithin places them in this band.
                    Dim RS As Double = DS.Staging(j).S(MyN).SurfaceR(0).X
                    Dim tstart As Integer = -1
                    ' The adjustments below only run when there are more than two slices.
                    Dim tẼnd As Integer = Slices.GetUpperBound(0)
                    If (tẼnd > 1) Then
                        'ADJUST FIRST ELEMENT IF ON BANK IS RTWALL

                        For i As Integer = 0 To tẼnd
                            ' Right edges of slices are matched against the tops of the steps in
                            ' tempE. The search restarts just after the previous match (tstart),
                            ' so matches move forward through tempE in slice order.
                            If (PointIsWithin(Slices(i).Xs2, LS, RS)) Then
                                'CHECK LEFT SIDE OF SLICE = XS2
                                Dim k As Integer = Math.Max(tstart, 0)
                                Dim n As Integer = FindPointIndexMatchingX(tempE, Slices(i).Xs2, k)
                                If (n >= 0) Then
                                    tstart = (n + 1)
                                    Slices(i).ZT2 = tempE(n).Y
                                    ' The three Boolean arguments after tempEcho are False, False,
                                    ' True here and False, True, False in the left-edge calls
                                    ' below. Keep each pattern with the edge it updates.
                                    Slices(i).SetSliceParameters(DS, MyB, MyN, MySoils, tempUserCode, DR_Side, tempEcho, False, False, True, OptionIncludeWaterOnSides,
                                              UseCustomLineMode, UseSlopeCodeB, Me, Xground, Zground, False, OptionSetSideStrengths, DIV_SIDE, P3,
                                              UseRu, Ru, MyHoekBrownMethod, SLS, IncludeRTwall)
                                End If
                            End If
                        Next
                        'ADJUST LAST ELEMENT IF ON BANK IS RTWALL
                        tstart = -1
                        ' The left face needs at least two points. Zmax is the Y of its last
                        ' point.
                        If Not (L.Count < 2) Then
                            Dim Zmax As Double = L(L.Count - 1).Y
                            For k As Integer = 0 To L.Count - 1
                                Dim Zcomp As Double = Math.Max(Zmax, L(k).Y)
                            Next
                            For i As Integer = 0 To tẼnd
                                ' Only the first slice whose left edge lies at the wall's first x
                                ' is changed. Its ZT1 is lifted to Zmax if lower, never lowered.
                                If (Math.Round(Slices(i).Xs1, 6) = Math.Round(L(0).X, 6)) Then
                                    Slices(i).ZT1 = Math.Max(Slices(i).ZT1, Zmax)
                                    Slices(i).SetSliceParameters(DS, MyB, MyN, MySoils, tempUserCode, DR_Side, tempEcho, False, True, False, OptionIncludeWaterOnSides,
      UseCustomLineMode, UseSlopeCodeB, Me, Xground, Zground, False, OptionSetSideStrengths, DIV_SIDE, P3,
      UseRu, Ru, MyHoekBrownMethod, SLS, IncludeRTwall)
                                    Exit For
                                End If
                            Next
                        End If

                        'AND IF ONT EH BOTTOM OF FIRST ELEMENT
                        For i As Integer = 1 To tẼnd
                            ' Starts at slice 1, so the first slice's left edge is not touched
                            ' here. Left edges are matched against the bottoms of the steps in
                            ' tempF, with tstart reset to -1 before this pass.
                            If (PointIsWithin(Slices(i).Xs1, LS, RS)) Then
                                Dim k As Integer = Math.Max(tstart, 0)
                                Dim n As Integer = FindPointIndexMatchingX(tempF, Slices(i).Xs1, k)
                                If (n >= 0) Then
                                    tstart = (n + 1)
                                    Slices(i).ZT1 = tempF(n).Y
                                    ' A left edge lying exactly on RS also keeps at least the
                                    ' elevation of the first SurfaceR point.
                                    If Math.Round(Slices(i).Xs1, 6) = Math.Round(RS, 6) Then
                                        Slices(i).ZT1 = Math.Max(Slices(i).ZT1, DS.Staging(j).S(MyN).SurfaceR(0).Y)
                                    End If
                                    Slices(i).SetSliceParameters(DS, MyB, MyN, MySoils, tempUserCode, DR_Side, tempEcho, False, True, False, OptionIncludeWaterOnSides,
UseCustomLineMode, UseSlopeCodeB, Me, Xground, Zground, False, OptionSetSideStrengths, DIV_SIDE, P3,
UseRu, Ru, MyHoekBrownMethod, SLS, IncludeRTwall)
                                End If
                            End If
                        Next
                    End If

                End If

            End If

        End Sub

        ''' <summary>
        ''' Linear search from i1 for the first point whose x equals xP after both are rounded to 6
        ''' decimals. It returns that index, or -1 if there is none. An i1 past the end returns -1
        ''' without checking any point. Callers pass a value of at least zero.
        ''' </summary>
        Public Function FindPointIndexMatchingX(ByRef P As List(Of Dpoint), ByRef xP As Double, ByRef i1 As Integer) As Integer
            'return index in P()  having X = xP

            If Not (P.Count < 0) Then
                Dim n = P.Count - 1
                For i = i1 To P.Count - 1
                    If (Math.Round(P(i).X, 6) = Math.Round(xP, 6)) Then
                        Return (i)
                    End If
                Next
            End If
            Return -1

        End Function

        ''' <summary>
        ''' Generates the slip path and trims it to the span from xLEFT to xRIGHT. It then adds
        ''' vertices where inclined walls cross the path, may switch DR_Side and regenerate once,
        ''' and finally builds the slices with SetSlicesFromPoints.
        ''' </summary>
        Public Sub SetSlicesWithLeftRightLimits(ByRef MyN As Integer, ByRef DR_Side As Integer, ByRef DS As DesignSection, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SS As SlopeSearch, ByRef SLP As SlopePoint,
                                                ByRef R As Double, ByRef Windex As Integer, ByRef tempUserCode As General_SoilCode, ByVal OptionIncludeWaterOnSides As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseCustomLineMode As Boolean,
                                                ByRef PwedgeL As Dpoint, ByRef PwedgeR As Dpoint, ByRef AngleAct As Double, ByRef AnglePas As Double, ByRef CustomFailureSurface As SurfaceLine,
                                                ByRef UseSlopeCodeB As Boolean, ByRef OptionSetSideStrengths As Boolean, ByRef DIV_SIDE As Double, ByRef OptForceCustomSurface As Boolean, ByVal OptAllowDRswitch As Boolean,
                                                ByRef P3 As Project3D_Deep, ByVal OptIncludeRTwallStrength As Boolean, ByRef xLEFT As Double, ByRef zLEFT As Double, ByRef xRIGHT As Double, ByRef zRight As Double)

            Dim X() As Double
            Dim Z() As Double
            Dim EqU() As Double
            Dim n As Integer
            Dim iLoop As Integer = 0
            ' Keeps the DR_Side value from entry so a switch made below can be detected.
            Dim Doms As Object = DR_Side

' Target of the single regeneration pass. The GoTo below returns here at most once because of
' iLoop.
Regen:
            GenerateSlipSurface(MyN, X, Z, EqU, SS, DS.Staging(0).S(MyN), SLP.X, SLP.Y, R, DR_Side, DS.Staging(Windex).MyWall, DS, Xground, Zground, tempUserCode, MyB, MySoils, UseCustomLineMode,
                                    PwedgeL, PwedgeR, AngleAct, AnglePas, CustomFailureSurface, UseSlopeCodeB, OptForceCustomSurface, P3)


            n = X.GetUpperBound(0)
            ' Right clip, compared at 3 decimals. Example: X = 0,2,4,6 and xRIGHT = 5. If
            ' Find_StartPointInX returns 2, then 5 > 4 raises L to 3, the arrays shrink to indices
            ' 0..3, and the last point becomes (5, zRight).
            If Math.Round(X(n), 3) > Math.Round(xRIGHT, 3) Then
                'FIND  POINT IN X() JUST LEFT OF SPECIFIED X  Xlimit
                'THEN SET  X(L-1) = Xlimit
                Dim L As Integer = Find_StartPointInX(X, xRIGHT)
                If L >= 0 Then
                    If xRIGHT > X(L) Then L = L + 1
                    ReDim Preserve X(0 To L)
                    ReDim Preserve Z(0 To L)
                    X(L) = xRIGHT
                    Z(L) = zRight
                    ' EqU is resized to keep the same length as X and Z. No new value is written
                    ' into it here.
                    ReDim Preserve EqU(0 To L)
                End If
            End If

            ' Left clip. When L = 0 only the first point is replaced. Otherwise indices L-1 down
            ' to 0 are removed, highest first. Example: with L = 2, index 1 and then index 0 are
            ' removed, the old X(2) moves to index 0, and it is then overwritten with (xLEFT,
            ' zLEFT).
            If Math.Round(X(0), 3) < Math.Round(xLEFT, 3) Then
                Dim L As Integer = Find_StartPointInX(X, xLEFT)
                If L = 0 Then
                    X(0) = xLEFT
                    Z(0) = zLEFT
                ElseIf L >= 1 Then
                    For kp = L - 1 To 0 Step -1 'delete left-most segments of path
                        Array_RemoveItem(X, kp)
                        Array_RemoveItem(Z, kp)
                        Array_RemoveItem(EqU, kp)
                    Next
                    X(0) = xLEFT
                    Z(0) = zLEFT
                End If
            End If



            'ADJUST PATH FOR WALL EFFECTS
            Dim NW As Integer = DS.GetNumberOfWalls
            ' The loop bound NW is included. Only inclined walls that are not RT walls are
            ' handled. When the wall's x from GetSurfaceELleftX lies strictly inside the path
            ' span, Path_Insert_Xintersect adds a vertex there, and EqU grows by one so that its
            ' length stays equal to X.
            For iw As Integer = 0 To NW
                If Not DS.Staging(iw).MyWall.UseRT_Wall Then
                    If (DS.Staging(iw).MyWall.WallIsInclined) Then
                        'SLIDING SURFACE FILES TO WALL TEMPLAE AND IS NON-VERTICAL
                        'SO SEARCH WITHIN RESULTS , IF CROSSES VERICAL
                        'LINE TOTALLY LEFT OF WALL, THEN FORCE SEARCH
                        'TO GO AT LEAST INTO AREA
                        Dim L As Integer = X.GetUpperBound(0)
                        Dim XRX As Double = X(L)

                        Dim WallX As Double = DS.Staging(iw).S(MyN).GetSurfaceELleftX
                        If WallX > X(0) And WallX < XRX Then
                            If Path_Insert_Xintersect(X, Z, WallX) Then
                                'RECORD THIS POSN 
                                ReDim Preserve EqU(0 To L + 1)
                            End If
                        End If
                    End If
                End If
            Next iw
            ' n is the second-to-last index, so n+1 is the end point of the path.
            n = X.GetUpperBound(0) - 1
            If OptAllowDRswitch Then
                If DS.UseRightWall Then
                    ' With a right wall, an end point lower than the start flips the side to -1,
                    ' both in the argument and on this object. Windex moves to wall 1 when the end
                    ' lies right of stage 1's wall x.
                    If Z(n + 1) < Z(0) Then 'IF END POINT IS LOWER THEN START
                        'SET DR_SIDE = -1  ISSUE-NEED TO RECALC WITH NEW SIDES
                        DR_Side = -1
                        Me.DR_Side = -1
                        'OK CHECK IF X(N+1) < CENTER OF RIGHT WALL
                        If X(n + 1) > DS.Staging(1).MyWall.X Then
                            Windex = 1
                        End If
                    Else
                        ' Otherwise the side is set to 1 with wall 1, but only when the end lies
                        ' right of the stage 1 wall and the start lies right of the first SurfaceR
                        ' point.
                        If X(n + 1) > DS.Staging(1).MyWall.X And X(0) > DS.Staging(0).S(MyN).SurfaceR(0).X Then
                            Windex = 1
                            DR_Side = 1
                            Me.DR_Side = 1
                        End If
                    End If
                End If

                ' A side that differs from the entry value regenerates the path with the new
                ' DR_Side and Windex. On the second pass the side still differs, but iLoop is then
                ' 2, so execution falls through to build the slices.
                If DR_Side <> Doms Then
                    iLoop += 1
                    If iLoop <= 1 Then
                        GoTo Regen
                    End If
                End If
            End If

            'NOW SET SLICES

            SetSlicesFromPoints(MyN, DR_Side, DS, MyB, MySoils, SS, SLP, R, tempUserCode, OptionIncludeWaterOnSides, Xground, Zground, UseCustomLineMode, CustomFailureSurface, UseSlopeCodeB, OptionSetSideStrengths, DIV_SIDE, OptForceCustomSurface, X, Z, DS.Staging(0).S(MyN).EQ_Use, P3, OptIncludeRTwallStrength)


        End Sub

        ''' <summary>
        ''' Builds the surface from the centre (Xc, Zc) and radius R over the ground line of surface
        ''' MyN. It then makes one slice for each pair of neighbouring path points.
        ''' </summary>
        Public Sub GenerateSlidingSurface(ByRef MyN As Integer, ByRef DR_Side As Integer, ByRef DS As DesignSection, ByRef SS As SlopeSearch, ByRef Xc As Double, ByRef Zc As Double, ByRef R As Double, ByRef Windex As Integer, ByRef UseSlopeCodeB As Boolean, ByRef P3 As Project3D_Deep)
            Dim X() As Double
            Dim Z() As Double
            Dim Xground() As Double
            Dim Zground() As Double
            Dim EqU() As Double
            Dim PlocF As SlopePoint
            Dim dum1 As Double
            Dim dum2 As Double

            Dim CustomSL As New SurfaceLine
            ' GenerateSlipSurface receives local copies of the active and passive angles, so
            ' whatever it writes back to them does not reach SS.
            dum1 = SS.A_act
            dum2 = SS.A_pas
            PlocF.X = Xc
            PlocF.Y = Zc
            SetGroundSurfaceArray(MyN, DS, Xground, Zground, True)
            GenerateSlipSurface(MyN, X, Z, EqU, SS, DS.Staging(0).S(MyN), PlocF.X, PlocF.Y, R, DR_Side, DS.Staging(Windex).MyWall, DS, Xground, Zground, SoilCodes(0), P3.Borings(DS.BoringIndex), P3.Soils, DS.UseCustomLineMode, SS.BL_PT1, SS.BL_PT2, dum1, dum2, CustomSL, UseSlopeCodeB, False, P3)


            ' N+1 path points give N slices. Example: points 0..4 give UBd = 3 and slices 0..3,
            ' where slice i runs from point i to point i+1.
            Dim UBd As Integer = X.GetUpperBound(0) - 1
            ReDim Slices(0 To UBd)
            For i As Integer = 0 To UBd
                Slices(i) = New SlopeSlice(i, X(i), X(i + 1), Z(i), Z(i + 1), DS, MyN, P3)

            Next
            ' The outer top elevations are set to the base elevations. The first and last slices
            ' therefore have zero height at the ends of the surface.
            Slices(0).ZT1 = Slices(0).Zs1
            Slices(UBd).ZT2 = Slices(UBd).Zs2

        End Sub

        ''' <summary>
        ''' Sets the out-of-plane range YlimMIN..YlimMax. It starts from footing limits, or from the
        ''' wall's Y plus or minus half of S, and then widens that range with each active building.
        ''' The running range is also passed to the point-load, vehicle and surcharge routines. Each
        ''' source sits in its own Try, so an exception skips only that source.
        ''' </summary>
        Public Sub SetOutOfPlane3Dlimits(ByRef MyN As Integer, ByRef MyW As WallInstance, ByRef DS As DesignSection, ByRef SL As SlopeSearch, ByRef P3 As Project3D_Deep)
            'ADJUST TO FIND O
            Dim Y_MIN As Double
            Dim Y_MAX As Double
            Try
                If P3.Footings.Count > 0 Then
                    'ALSO CHECK LIMINTS DEFINED BY IN PLANE SUPPORTS
                    Find_Ylimits_Footings(MyN, MyW, DS.Supports, P3.Footings, Y_MIN, Y_MAX, SL)
                Else
                    'UNLESS ANCHORED WALL  THESE ARE INFINITE, AND NOT USED
                    Y_MIN = MyW.Y - MyW.S / 2
                    Y_MAX = MyW.Y + MyW.S / 2
                End If
            Catch ex As Exception
                ' If the footing lookup throws, the range falls back to half of S on each side of
                ' the wall's Y.
                Y_MIN = MyW.Y - MyW.S / 2
                Y_MAX = MyW.Y + MyW.S / 2
            End Try

            Dim Index As Integer
            Dim NB As Integer = P3.Buildings.Count - 1
            Dim YminB As Double
            Dim YmaxB As Double
            Try
                For Index = 0 To NB
                    If P3.Buildings(Index).IsActive(MyN) Then
                        Try
                            Find_Ylimits_BuildingFootings(MyN, MyW, DS.Supports, P3.Buildings(Index).Foot, YminB, YmaxB, SL, True)
                            ' Min and Max only ever widen the range. Example: a wall with Y = 10
                            ' and S = 4 gives 8..12, and a building spanning 6..9 widens it to
                            ' 6..12.
                            Y_MIN = Math.Min(Y_MIN, YminB)
                            Y_MAX = Math.Max(Y_MAX, YmaxB)
                        Catch ex As Exception
                        End Try
                    End If
                Next
            Catch ex As Exception
            End Try

            Try
                If Not P3.PointLoads Is Nothing Then
                    'ISSUE  SHOULD BE ADJUSTED FOR LOCALIZED POINT FOOTINGS
                    Find_Ylimits_PointLoads(MyN, MyW, DS.Supports, P3.PointLoads, Y_MIN, Y_MAX, SL)
                End If
            Catch ex As Exception
            End Try

            Try
                If Not P3.Vehicles Is Nothing Then
                    Find_Ylimits_VehicleLoads(MyN, MyW, DS.Supports, P3.Vehicles, Y_MIN, Y_MAX, SL)
                End If
            Catch ex As Exception
            End Try

            Try
                If Not P3.UniformAreaSurcharges Is Nothing Then
                    'ISSUE  SHOULD BE ADJUSTED FOR LOCALIZED AREAL SURCHARGES
                    Find_Ylimits_UniformAreaSurcharges(MyN, MyW, DS.Supports, P3.UniformAreaSurcharges, Y_MIN, Y_MAX, SL)
                End If
            Catch ex As Exception
            End Try

            YlimMIN = Y_MIN
            YlimMax = Y_MAX
        End Sub

        ''' <summary>
        ''' Returns the base elevation at x by linear interpolation along the first slice with Xs1
        ''' &lt;= x &lt;= Xs2. Example: Xs1 = 2, Zs1 = 10, Zs2 = 8 and DX = 4 give 9.5 at x = 3. An
        ''' x outside the span of the surface, in either direction, returns False and sets y to 0,
        ''' the default of y2.
        ''' </summary>
        Function Y_SlidingSurfaceBase(ByRef S As SlidingSurface, ByRef x As Double, ByRef y As Double) As Boolean
            'SET Y BASED UPON INTERSECTION OF S(MyN) WITH HOR LINE TO ONE OF ITS ENDPOINTS

            Dim y1, y2, dx2, dy2 As Double
            Dim i As Integer
            Dim xr As Double
            Dim yr As Double
            Dim foundIT As Boolean = False
            Dim NS As Integer = S.Slices.GetUpperBound(0)
            Dim LS As Double = S.Slices(0).Xs1
            Dim RS As Double = S.Slices(NS).Xs2
            If LS <= RS Then
                If LS <= x And x <= RS Then

                Else
                    y = y2
                    Return False
                End If
            Else
                If RS <= x And x <= LS Then

                Else
                    y = y2
                    Return False
                End If
            End If

            ' The default result when no slice brackets x is whether the first slice's base
            ' elevation is nonzero. In that case y is still set to 0.
            foundIT = (S.Slices(0).Zs1 <> 0)
            'check left side of slices first
            For i = 0 To NS
                If x >= S.Slices(i).Xs1 And x <= S.Slices(i).Xs2 Then 'this slice//interpolate on Base slope
                    'use interpoly to find y-value
                    dy2 = S.Slices(i).Zs2 - S.Slices(i).Zs1
                    dx2 = S.Slices(i).DX
                    y2 = S.Slices(i).Zs1 + (dy2 / dx2) * (x - S.Slices(i).Xs1)
                    foundIT = True
                    Exit For
                Else
                End If
            Next i

            y = y2
            Y_SlidingSurfaceBase = foundIT
        End Function
        ''' <summary>
        ''' Same lookup as Y_SlidingSurfaceBase, but it interpolates the top line from ZT1 to ZT2
        ''' instead of the base line. That makes it depend on any top elevations changed by
        ''' AdjustSlicesForRTwall.
        ''' </summary>
        Function Y_SlidingSurfaceTop(ByRef S As SlidingSurface, ByRef x As Double, ByRef y As Double) As Boolean
            'SET Y BASED UPON INTERSECTION OF S(MyN) WITH HOR LINE TO ONE OF ITS ENDPOINTS

            Dim y1, y2, dx2, dy2 As Double
            Dim i As Integer
            Dim xr As Double
            Dim yr As Double
            Dim foundIT As Boolean = False
            Dim NS As Integer = S.Slices.GetUpperBound(0)
            Dim LS As Double = S.Slices(0).Xs1
            Dim RS As Double = S.Slices(NS).Xs2
            If LS <= RS Then
                If LS <= x And x <= RS Then

                Else
                    y = y2
                    Return False
                End If
            Else
                If RS <= x And x <= LS Then

                Else
                    y = y2
                    Return False
                End If
            End If
            ' The same default applies here as in the base lookup. If no slice brackets x, the
            ' result depends only on Slices(0).Zs1 being nonzero, and y is 0.
            foundIT = (S.Slices(0).Zs1 <> 0)
            'check left side of slices first
            For i = 0 To NS
                If x >= S.Slices(i).Xs1 And x <= S.Slices(i).Xs2 Then 'this slice//interpolate on Base slope
                    'use interpoly to find y-value
                    dy2 = S.Slices(i).ZT2 - S.Slices(i).ZT1
                    dx2 = S.Slices(i).DX
                    y2 = S.Slices(i).ZT1 + (dy2 / dx2) * (x - S.Slices(i).Xs1)
                    foundIT = True
                    Exit For
                Else
                End If
            Next i

            y = y2
            Y_SlidingSurfaceTop = foundIT
        End Function

    End Class

End Module
End Namespace
