' Builds the ground-surface profile for slope stability and adds vertical surcharge loads to the
' slices of a sliding surface. SetGroundSurfaceArray and SetGroundSurfaceArrayStage fill the
' caller's Xg/Zg arrays from left to right. The order is left-surface points, then wall-top
' corners, then right-surface points, with optional padding points far beyond the project limits.
' Qy_Slice is the entry point for loads: it dispatches to the line-load, strip-load, train,
' footing, building, point-load, vehicle and area-surcharge routines, each adding factored
' vertical load into QsurY of S.Slices. The slices must already carry their X and Z bounds, and
' the routines here only add to QsurY and never reset it.
Imports System.Text.Json
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_SoilLayer
Imports DEEPEX2014.MOD_SoilColumn
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_Forces
Imports DEEPEX2014.MOD_Thrusts
Imports DEEPEX2014.MOD_FiniteElements1
Imports DEEPEX2014.MOD_ElegantUi
Imports System.Windows.Forms
Imports System.Drawing
Namespace DEEPEX2014
Partial Module MOD_SlopeStabl


    Partial Public Class SlidingSurface

#Region "SETUP"

        ''' <summary>
        ''' Fills Xg/Zg with the stage-MyN ground profile for the whole section, reallocating them
        ''' so the caller's arrays are replaced. The profile is the left surface of Staging(0),
        ''' corners up to its wall top, and its right surface, then for each further wall its top
        ''' corners and right surface. Mw holds the last filled index, and every append grows both
        ''' arrays with ReDim Preserve so they stay the same length. Walls with WallType 7 add no
        ''' top corners.
        ''' </summary>
        Public Shared Sub SetGroundSurfaceArray(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef Xg() As Double, ByRef Zg() As Double, ByRef OptionIncludeBeyondLimits As Boolean)
            Dim M1 As Integer, M2 As Integer, Mw As Integer, I As Integer, [IN] As Integer
            'get number of points
            M1 = DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)
            M2 = DS.Staging(0).S(MyN).SurfaceR.GetUpperBound(0)
            Dim BL As Integer
            ' BL is 0 or 1; it shifts the left-surface points one slot to the right when a
            ' far-left padding point takes index 0.
            If OptionIncludeBeyondLimits = True Then BL = 1
            'allocate ground surface
            ReDim Xg(M1 + BL)
            ReDim Zg(M1 + BL)
            ' get points
            ' Add first point far to the left of the leftmost point of L1
            If OptionIncludeBeyondLimits = True Then
                ' Example: with Left = 0 and Right = 20 the padding point sits at X = 0 - 50*20 =
                ' -1000, level with the first left point, so the profile continues flat well past
                ' the section.
                Xg(0) = DS.ProjectInfo.Left - 50.0# * (DS.ProjectInfo.Right - DS.ProjectInfo.Left)
                Zg(0) = DS.Staging(0).S(MyN).SurfaceL(0).Y
            End If
            For I = BL To M1 + BL
                Xg(I) = DS.Staging(0).S(MyN).SurfaceL(I - BL).X
                Zg(I) = DS.Staging(0).S(MyN).SurfaceL(I - BL).Y
            Next I
            ' Mw now indexes the last left-surface point; each append below increments it before
            ' writing.
            Mw = M1 + BL
            Dim Top As Double, FirstWall As Boolean
            If Not DS.Staging(0).MyWall.WallType = 7 Then
                Top = DS.Staging(0).MyWall.Top
                If DS.WallElements.Count > 0 Then
                    FirstWall = False
                    ' The wall top used is the higher of the wall's own Top and the active top
                    ' that ReturnActiveWallTop gives for this stage; FirstWall is set to False
                    ' before each call.
                    Top = Math.Max(Top, DS.ReturnActiveWallTop(DS.Staging(0).MyWall, MyN, 0, FirstWall))
                End If
                ' A vertical step up to the wall top at the wall's X is added only when the top is
                ' above the last left point; otherwise no corner is inserted at the wall.
                If Top > Zg(Mw) Then
                    Mw = Mw + 1
                    ReDim Preserve Xg(Mw)
                    ReDim Preserve Zg(Mw)
                    Xg(Mw) = DS.Staging(0).MyWall.X
                    Zg(Mw) = Top
                End If
                If Not DS.Staging(0).MyWall.WallIsInclined Then
                    ' For a vertical wall the crest point is placed at the first right point's X
                    ' and at the top elevation, giving a flat crest before the right ground; it is
                    ' skipped when the right ground is at or above the top.
                    If Top > DS.Staging(0).S(MyN).SurfaceR(0).Y Then
                        Mw = Mw + 1
                        ReDim Preserve Xg(Mw)
                        ReDim Preserve Zg(Mw)
                        Xg(Mw) = DS.Staging(0).S(MyN).SurfaceR(0).X
                        Zg(Mw) = Top
                    End If
                Else
                    ' An inclined wall with BetaWall zero always gets a crest point at the first
                    ' right X and Top, without comparing against the right ground.
                    If DS.Staging(0).MyWall.BetaWall = 0 Then
                        Mw = Mw + 1
                        ReDim Preserve Xg(Mw)
                        ReDim Preserve Zg(Mw)
                        Xg(Mw) = DS.Staging(0).S(MyN).SurfaceR(0).X
                        Zg(Mw) = Top
                    Else
                        Mw = Mw + 1
                        ReDim Preserve Xg(Mw)
                        ReDim Preserve Zg(Mw)
                        ' With a non-zero BetaWall the next point drops from the previous point to
                        ' the right ground level, shifted in X by the height difference times the
                        ' tangent of RAD(BetaWall). For a 5 m drop and a tangent of 0.2 the shift
                        ' is 1 m. The previous point is the wall-top corner when one was added,
                        ' otherwise the last left point.
                        Xg(Mw) = Xg(Mw - 1) + (Zg(Mw - 1) - DS.Staging(0).S(MyN).SurfaceR(0).Y) * Math.Tan(RAD(DS.Staging(0).MyWall.BetaWall))
                        Zg(Mw) = DS.Staging(0).S(MyN).SurfaceR(0).Y
                    End If
                End If
            End If

            ' BL is reused from here on as the first free slot for the right-surface points.
            BL = Mw + 1
            ' Example: if Mw is 6 and SurfaceR has upper bound 3, slots 7 to 10 receive its four
            ' points and Mw becomes 10.
            Mw = Mw + (1 + M2)
            ReDim Preserve Xg(Mw)
            ReDim Preserve Zg(Mw)
            For I = 0 To M2
                [IN] = BL + I
                Xg([IN]) = DS.Staging(0).S(MyN).SurfaceR(I).X
                Zg([IN]) = DS.Staging(0).S(MyN).SurfaceR(I).Y
            Next I


            If DS.GetNumberOfWalls > 0 Then
                Dim II As Integer, M3 As Integer

                ' Walls 1 to GetNumberOfWalls are read from Staging(II), so Staging needs an entry
                ' for each of them. Only each wall's top corners and its right surface are
                ' appended; its left surface is read just for its last elevation and its points
                ' are not added.
                For II = 1 To DS.GetNumberOfWalls
                    M3 = DS.Staging(II).S(MyN).SurfaceL.GetUpperBound(0)

                    If Not DS.Staging(II).MyWall.WallType = 7 Then
                        Top = DS.Staging(II).MyWall.Top
                        If DS.WallElements.Count > 0 Then
                            FirstWall = False
                            Top = Math.Max(Top, DS.ReturnActiveWallTop(DS.Staging(II).MyWall, MyN, II, FirstWall))
                        End If
                        ' The step-up test compares with the last point of this stage's left
                        ' surface, not with the last point already appended.
                        If Top > DS.Staging(II).S(MyN).SurfaceL(M3).Y Then
                            Mw = Mw + 1
                            ReDim Preserve Xg(Mw)
                            ReDim Preserve Zg(Mw)
                            Xg(Mw) = DS.Staging(II).MyWall.X
                            Zg(Mw) = Top
                        End If
                        ' Unlike the first wall, extra walls get no inclined-wall handling: the
                        ' crest point is added whenever the top is above the first right point.
                        If Top > DS.Staging(II).S(MyN).SurfaceR(0).Y Then
                            Mw = Mw + 1
                            ReDim Preserve Xg(Mw)
                            ReDim Preserve Zg(Mw)
                            Xg(Mw) = DS.Staging(II).S(MyN).SurfaceR(0).X
                            Zg(Mw) = Top
                        End If
                    End If
                    M3 = DS.Staging(II).S(MyN).SurfaceR.GetUpperBound(0)
                    ' The next free slot is recomputed from the array length, which equals Mw + 1
                    ' at this point.
                    BL = Xg.GetUpperBound(0) + 1
                    Mw = BL + M3
                    ReDim Preserve Xg(Mw)
                    ReDim Preserve Zg(Mw)
                    For I = 0 To M3
                        [IN] = BL + I
                        Xg([IN]) = DS.Staging(II).S(MyN).SurfaceR(I).X
                        Zg([IN]) = DS.Staging(II).S(MyN).SurfaceR(I).Y
                    Next I
                Next II
            End If

            ' Add last point far to the right of the rightmost point of ground surface
            If OptionIncludeBeyondLimits = True Then

                Mw = Mw + 1
                ReDim Preserve Xg(Mw)
                ReDim Preserve Zg(Mw)
                I = Mw
                ' Far-right padding mirrors the left one: with Left = 0 and Right = 20 it lands at
                ' X = 1020, at the elevation of the last appended point.
                Xg(I) = DS.ProjectInfo.Right + 50 * (DS.ProjectInfo.Right - DS.ProjectInfo.Left)
                Zg(I) = Zg(I - 1)
            End If
        End Sub

        ''' <summary>
        ''' Single-stage version of the ground profile: it uses the given stage's surfaces, one wall
        ''' MyW and the limits in MyI, with no wall-element top, no inclined-wall case and no extra
        ''' walls. The profile comes back through the reallocated Xg/Zg, with the same index layout
        ''' and padding as SetGroundSurfaceArray.
        ''' </summary>
        Public Function SetGroundSurfaceArrayStage(ByRef MyN As Integer, ByRef ST As Stage, ByRef MyW As WallInstance, ByRef Xg() As Double, ByRef Zg() As Double, ByRef OptionIncludeBeyondLimits As Boolean, ByRef MyI As ProjectInformation) As Object
            'get number of points
            Dim M1 As Integer = ST.SurfaceL.GetUpperBound(0)
            Dim M2 As Integer = ST.SurfaceR.GetUpperBound(0)
            Dim I As Integer
            Dim BL As Integer
            If OptionIncludeBeyondLimits = True Then BL = 1
            'allocate ground surface
            ReDim Xg(M1 + BL)
            ReDim Zg(M1 + BL)
            ' get points
            ' Add first point far to the left of the leftmost point of L1
            If OptionIncludeBeyondLimits = True Then
                Xg(0) = MyI.Left - 50.0# * (MyI.Right - MyI.Left)
                Zg(0) = ST.SurfaceL(0).Y
            End If
            Dim [IN] As Integer
            For I = BL To M1 + BL
                Xg(I) = ST.SurfaceL(I - BL).X
                Zg(I) = ST.SurfaceL(I - BL).Y
            Next I
            Dim Mw As Integer = M1 + BL
            ' Wall corners here use MyW.Top directly; WallType 7 adds none.
            If Not MyW.WallType = 7 Then
                If MyW.Top > Zg(Mw) Then
                    Mw = Mw + 1
                    ReDim Preserve Xg(Mw)
                    ReDim Preserve Zg(Mw)
                    Xg(Mw) = MyW.X
                    Zg(Mw) = MyW.Top
                End If
                If MyW.Top > ST.SurfaceR(0).Y Then
                    Mw = Mw + 1
                    ReDim Preserve Xg(Mw)
                    ReDim Preserve Zg(Mw)
                    Xg(Mw) = ST.SurfaceR(0).X
                    Zg(Mw) = MyW.Top
                End If
            End If
            ' BL becomes the first free slot for the right surface, as in the shared version.
            BL = Mw + 1
            Mw = Mw + (1 + M2)
            ReDim Preserve Xg(Mw)
            ReDim Preserve Zg(Mw)
            For I = 0 To M2
                [IN] = BL + I
                Xg([IN]) = ST.SurfaceR(I).X
                Zg([IN]) = ST.SurfaceR(I).Y
            Next I
            ' Add last point far to the right of the rightmost point of ground surface
            If OptionIncludeBeyondLimits = True Then
                Mw = Mw + 1
                ReDim Preserve Xg(Mw)
                ReDim Preserve Zg(Mw)
                I = Mw
                Xg(I) = MyI.Right + 50 * (MyI.Right - MyI.Left)
                Zg(I) = Zg(I - 1)
            End If
        End Function
#End Region

#Region "SLICE WEIGHTS"
        ''' <summary>
        ''' Adds every vertical surcharge active in stage MyN onto the slices of S. Section-wide
        ''' line and strip loads are always processed, and train and embankment surcharges only when
        ''' DS.Trains has entries. Footings, buildings, point loads, vehicles and area surcharges
        ''' are processed only when SLR.L3D_Type is above zero. Each load type gets its own load
        ''' factor from the soil code, side and slope point before it is applied.
        ''' </summary>
        Public Sub Qy_Slice(ByVal MyN As Integer, ByVal y1 As Double, ByVal y2 As Double, ByRef S As SlidingSurface, ByRef SLR As SlopeSearch, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef DR_Side As Integer, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef UseSoilCode As Boolean, ByRef SLP As SlopePoint, ByRef P3 As Project3D_Deep)
            Dim T1 As Integer, SM As Integer
            Dim LF_L As Double = TempUserCode.S(0).F_LV
            Dim LF_P As Double = TempUserCode.S(0).F_LP
            ' Line loads within sliding surface
            Qy_LineLoads(MyN, S, DS, TempUserCode, SoilCase1, DR_Side, UseStandardFactorB, StandardFactor, UseSoilCode, SLP, P3)
            ' Strip or uniform loads  within sliding surface
            Qy_StripLoads(MyN, S, DS, TempUserCode, SoilCase1, DR_Side, UseStandardFactorB, StandardFactor, UseSoilCode, SLP, P3)

            If DS.Trains.Count > 0 Then
                Dim Temp As List(Of MOD_StripSurcharges.Surcharge)
                ' Embankment surcharges and train-only surcharges are merged into one list,
                ' created if the first call returned Nothing. The list then goes through the list
                ' overload of Qy_StripLoads, so these loads are treated like strip surcharges.
                Dim Temp2 As List(Of MOD_StripSurcharges.Surcharge) = TrainLoadCalculator.ReturnSurchargeLoadsEmbankments(DS.Trains, MyN, DS, 0, 1)
                Temp = TrainLoadCalculator.returnSurchargeLoadsForTrainsOnly(DS.Trains, MyN, DS, 0, 1, P3)
                If Temp IsNot Nothing Then
                    If Temp2 Is Nothing Then Temp2 = New List(Of MOD_StripSurcharges.Surcharge)
                    Temp2.AddRange(Temp)
                End If
                If Temp2 IsNot Nothing Then
                    If Temp2.Count > 0 Then Call Qy_StripLoads(MyN, S, DS, TempUserCode, SoilCase1, DR_Side, UseStandardFactorB, StandardFactor, UseSoilCode, SLP, P3, Temp2)
                End If
            End If
            ' footing loads
            If SLR.L3D_Type > 0 Then Qy_footings(MyN, S, DS, P3.Footings, y1, y2, True, DR_Side, TempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, UseSoilCode, SLP, P3)
            ' For each building the stage index is clamped to the upper bound of its IsActive
            ' array, so a building with a shorter array keeps the activity of its last entry.
            ' Buildings on a base slab are applied as a uniform area surcharge over BaseArea, and
            ' the others through their footings. Both use the code's F_LP factor rather than a
            ' per-load factor.
            If SLR.L3D_Type > 0 Then
                If P3.Buildings IsNot Nothing Then
                    ' An exception in any building stops the remaining buildings, but it is
                    ' swallowed so the later load groups are still added. The point-load, vehicle
                    ' and area-surcharge blocks below behave the same way.
                    Try
                        For T1 = 0 To P3.Buildings.Count - 1
                            SM = Math.Min(MyN, P3.Buildings(T1).IsActive.GetUpperBound(0))
                            If P3.Buildings(T1).IsActive(SM) = True Then
                                If P3.Buildings(T1).UseBaseSlab = False Then
                                    Qy_Buildingfootings(SM, S, DS, P3.Buildings(T1).Foot, y1, y2, True, LF_P, P3)
                                Else
                                    Call Qy_UniformAreaSurcharge(SM, P3.Buildings(T1).BaseArea, S, LF_P, y1, y2)
                                End If
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
                If P3.PointLoads IsNot Nothing Then
                    Dim LF As Double, LFF As String
                    Try
                        For T1 = 0 To P3.PointLoads.GetUpperBound(0)
                            LFF = ""
                            ' Each point load gets its own factor, using only the slope point's X,
                            ' before it is passed with y1 and y2 to Qy_PointLoad.
                            LF = LoadFactorSlope_PointLoad(MyN, P3.PointLoads(T1), T1, DS, UseSoilCode, TempUserCode, SoilCase1, LFF, DR_Side, UseStandardFactorB, StandardFactor, SLP.X)
                            Call Qy_PointLoad(MyN, P3.PointLoads(T1), S, DS, LF, y1, y2, P3)
                        Next
                    Catch ex As Exception
                    End Try
                End If
                If P3.Vehicles IsNot Nothing Then
                    Dim LF As Double, LFF As String
                    Try
                        For T1 = 0 To P3.Vehicles.GetUpperBound(0)
                            LFF = ""
                            LF = LoadFactorSlope_Vehicle(MyN, P3.Vehicles(T1), T1, DS, UseSoilCode, TempUserCode, SoilCase1, LFF, DR_Side, UseStandardFactorB, StandardFactor, SLP.X)
                            Call Qy_Vehicle(MyN, P3.Vehicles(T1), S, DS, LF, y1, y2, P3)
                        Next
                    Catch ex As Exception
                    End Try
                End If
                ' Area surcharges are walked as a list by Count, while point loads and vehicles
                ' are arrays walked by GetUpperBound.
                If P3.UniformAreaSurcharges IsNot Nothing Then
                    Dim LF As Double, LFF As String
                    Try
                        For T1 = 0 To P3.UniformAreaSurcharges.Count - 1
                            LFF = ""
                            LF = LoadFactorSlope_UniformAreaSurcharge(MyN, P3.UniformAreaSurcharges(T1), T1, DS, UseSoilCode, TempUserCode, SoilCase1, LFF, DR_Side, UseStandardFactorB, StandardFactor, SLP.X)
                            Call Qy_UniformAreaSurcharge(MyN, P3.UniformAreaSurcharges(T1), S, LF, y1, y2)
                        Next
                    Catch ex As Exception
                    End Try
                End If
            End If

        End Sub

        ''' <summary>
        ''' Applies every line load active in stage MyN. Each load gets its own factor from
        ''' LoadFactorSlope_LineLoad, which replaces the F_LV default, and Qy_LineLoad then adds it
        ''' to at most one slice. An empty list returns at once, and errors are rethrown unchanged.
        ''' </summary>
        Public Sub Qy_LineLoads(ByRef MyN As Integer, ByRef S As SlidingSurface, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef DRSide As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef UseSoilCode As Boolean, ByRef SLP As SlopePoint, ByRef P3 As Project3D_Deep)
            Dim I As Integer
            If DS.LineLoads.Count = 0 Then Exit Sub
            Try
                Dim LLz As Integer = DS.LineLoads.Count - 1
                Dim LF_L As Double = tempUserCode.S(0).F_LV
                Dim LFF As String
                For I = 0 To LLz
                    If DS.LineLoads(I).IsActive(MyN) = True Then
                        LFF = ""
                        LF_L = LoadFactorSlope_LineLoad(MyN, DS.LineLoads(I), I, DS, UseSoilCode, tempUserCode, SoilCase1, LFF, DRSide, UseStandardFactorB, StandardFactor, SLP.X, SLP.Y)
                        Call Qy_LineLoad(MyN, DS.LineLoads(I), DS, S, LF_L, P3)
                    End If
                Next
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Same as the section-wide version but over a caller-supplied list L; the index passed to
        ''' the factor routine is the load's position in L.
        ''' </summary>
        Public Sub Qy_LineLoads(ByRef MyN As Integer, ByRef S As SlidingSurface, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef DRSide As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef UseSoilCode As Boolean, ByRef SLP As SlopePoint, ByRef P3 As Project3D_Deep, ByRef L As List(Of LineLoad))
            Dim I As Integer
            If L.Count = 0 Then Exit Sub
            Try
                Dim LLz As Integer = L.Count - 1
                Dim LF_L As Double = tempUserCode.S(0).F_LV
                Dim LFF As String
                For I = 0 To LLz
                    If L(I).IsActive(MyN) = True Then
                        LFF = ""
                        LF_L = LoadFactorSlope_LineLoad(MyN, L(I), I, DS, UseSoilCode, tempUserCode, SoilCase1, LFF, DRSide, UseStandardFactorB, StandardFactor, SLP.X, SLP.Y)
                        Call Qy_LineLoad(MyN, L(I), DS, S, LF_L, P3)
                    End If
                Next
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Adds one factored line load, L.Pz(MyN) times LF, to QsurY of the single slice whose X
        ''' range holds L.X. The range test is half-open, so a load exactly on a shared boundary
        ''' goes to the right-hand slice. A load before the first Xs1, or at or beyond the last Xs2,
        ''' adds nothing.
        ''' </summary>
        Public Sub Qy_LineLoad(ByRef MyN As Integer, ByRef L As LineLoad, ByRef DS As DesignSection, ByRef S As SlidingSurface, ByRef LF As Double, ByRef P3 As Project3D_Deep)
            Dim K1 As Integer
            Dim M3 As Integer = S.Slices.GetUpperBound(0)
            If L.IsSurface = True Then
                For K1 = 0 To M3
                    If L.X >= S.Slices(K1).Xs1 And L.X < S.Slices(K1).Xs2 Then
                        S.Slices(K1).QsurY += L.Pz(MyN) * LF
                        Exit Sub
                    End If
                Next K1
            End If
            ' A buried load counts only if its depth lies between the ground surface and the slice
            ' base at L.X, both ends included.
            If L.IsSurface = False Then
                Dim YG As Double, YW As Double
                For K1 = 0 To M3
                    If L.X >= S.Slices(K1).Xs1 And L.X < S.Slices(K1).Xs2 Then
                        YG = Y_SurfaceGeneral(MyN, L.X, DS, P3)
                        ' The base elevation is interpolated linearly over DX. With Xs1 = 2, Zs1 =
                        ' -3, Zs2 = -5, DX = 2 and L.X = 3, YW = -1 * 1 - 3 = -4. Under ground at
                        ' 0, a load at Z = -2 is added and one at Z = -4.5 is not.
                        YW = (S.Slices(K1).Zs2 - S.Slices(K1).Zs1) / S.Slices(K1).DX * (L.X - S.Slices(K1).Xs1) + S.Slices(K1).Zs1
                        If YG >= L.Z(MyN) And L.Z(MyN) >= YW Then
                            S.Slices(K1).QsurY += L.Pz(MyN) * LF
                            Exit For
                        End If
                    End If
                Next K1
            End If
        End Sub

        ' Strip or uniform loads within sliding surface

        Public Sub Qy_StripLoads(ByRef MyN As Integer, ByRef S As SlidingSurface, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef DRside As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef UseSoilCode As Boolean, ByRef SLP As SlopePoint, ByRef P3 As Project3D_Deep)
            ' Adds each active strip surcharge to every slice. Qy_StripLoad is given the slice's
            ' base corners, its top elevations ZT1 and ZT2 and the factor LF, and its result is
            ' summed into QsurY. Qx and Qz are passed along but not read here.
            If DS.Surcharges.Count = 0 Then Exit Sub
            Dim I As Integer, T1 As Integer, M1 As Integer, M3 As Integer, Qx As Double, Qz As Double, QY As Double, LF As Double, LFF As String = ""
            Try
                M1 = DS.Surcharges.Count - 1
                LF = TempUserCode.S(0).F_LV
                M3 = S.Slices.GetUpperBound(0)
                For T1 = 0 To M1
                    If DS.Surcharges(T1).IsActive(MyN) = True Then
                        ' The per-surcharge factor replaces the F_LV default; it is computed once
                        ' per surcharge and used for all slices.
                        LF = LoadFactorSlope_StripSurcharge(MyN, DS.Surcharges(T1), T1, UseSoilCode, DS, TempUserCode, SoilCase1, LFF, DRside, UseStandardFactorB, StandardFactor, SLP.X, SLP.Y)

                        For I = 0 To M3
                            QY = Qy_StripLoad(MyN, DS.Surcharges(T1), S.Slices(I).Xs1, S.Slices(I).Zs1, S.Slices(I).Xs2, S.Slices(I).Zs2, S.Slices(I).ZT1, S.Slices(I).ZT2, DS, Qx, Qz, LF, P3)
                            S.Slices(I).QsurY += QY
                        Next
                    End If
                Next
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' List overload, used for the merged train and embankment surcharges; it otherwise behaves
        ''' like the section-wide version.
        ''' </summary>
        Public Sub Qy_StripLoads(ByRef MyN As Integer, ByRef S As SlidingSurface, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef DRside As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef UseSoilCode As Boolean, ByRef SLP As SlopePoint, ByRef P3 As Project3D_Deep, ByRef L As List(Of Surcharge))
            If L.Count = 0 Then Exit Sub
            Dim I As Integer, T1 As Integer, M1 As Integer, M3 As Integer, Qx As Double, Qz As Double, QY As Double, LF As Double, LFF As String
            Try
                M1 = L.Count - 1
                LF = TempUserCode.S(0).F_LV
                M3 = S.Slices.GetUpperBound(0)
                For T1 = 0 To M1
                    If L(T1).IsActive(MyN) = True Then
                        LF = LoadFactorSlope_StripSurcharge(MyN, L(T1), T1, UseSoilCode, DS, TempUserCode, SoilCase1, LFF, DRside, UseStandardFactorB, StandardFactor, SLP.X, SLP.Y)
                        For I = 0 To M3
                            QY = Qy_StripLoad(MyN, L(T1), S.Slices(I).Xs1, S.Slices(I).Zs1, S.Slices(I).Xs2, S.Slices(I).Zs2, S.Slices(I).ZT1, S.Slices(I).ZT2, DS, Qx, Qz, LF, P3)
                            S.Slices(I).QsurY += QY
                        Next
                    End If
                Next
            Catch ex As Exception
                Throw
            End Try
        End Sub
#End Region


    End Class


End Module
End Namespace
