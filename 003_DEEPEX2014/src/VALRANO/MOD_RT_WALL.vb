' Snaps retaining-wall line points onto boring layer elevations, assigns soil strength values to
' those points, and runs the per-stage wall stress calculation. Calculate_RT_WallStress calls the
' pressure, stress, surcharge, factor and heel/toe helpers in a fixed order, and all of them write
' into the RT_Wall passed ByRef. Stress arrays are indexed by point and by stage n, so each call
' fills only that stage's column. Other routines move stage surface points around the wall
' outline, flag base lines, resize rebar sets, and lay out bar positions along a segment.
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MODstandardBlock
Imports DEEPEX2014.Mod_Safety
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_WallData
Imports DEEPEX2014.MODwater
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_ConcreteCode
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MODsectionDeflection
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_SteelStructure
Imports DEEPEX2014.MOD_SF_XLS
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_ScratchWriter
Imports DEEPEX2014.MOD_CableClass
Imports DEEPEX2014.MOD_BuildingClass
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.Mod_Construction
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_WallTemplate_BLocks
Imports DEEPEX2014.MOD_Footing
Imports DEEPEX2014.MOD_Buildings
Imports DEEPEX2014.MOD_Framework3D
Imports DEEPEX2014.MOD_Links
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_CombineProjectStructures
Imports DEEPEX2014.MOD_RC_Slab
Imports MathNet.Numerics.Interpolation
Imports MathNet.Numerics.LinearAlgebra
Imports DEEPEX2014.ModuleKeyVariables
Imports DEEPEX2014.ModuleGUIVariables
Imports DEEPEX2014.ModuleDevelopmentVariables
Imports DEEPEX2014.ModuleProjectVariables
Imports DEEPEX2014.ModuleMainGUI
Imports DEEPEX2014.MOD_BVL_Main


Namespace DEEPEX2014
Partial Module MOD_RT_WALL
    ''' <summary>
    ''' Walks consecutive point pairs of each entry of R.RL. When the next boring layer boundary
    ''' MyLayers(k+1).EL lies between yp(i) and yp(i+1), the nearer of the two points is moved onto
    ''' it. Example: yp(i)=10, yp(i+1)=6 and a boundary at 9 give d1=1 and d2=3, so yp(i) becomes 9.
    ''' Only borings with more than one layer are processed. The pair count comes from the upper
    ''' bound of sxi, so sxi and yp must have matching bounds.
    ''' </summary>
    Public Sub Refine_RT_Wall_EL(ByRef R As RT_Wall, ByRef MyB As Boring)
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim d1 As Double
        Dim d2 As Double
        For g = 0 To R.RL.GetUpperBound(0)
            k = 0
            j = R.RL(g).sxi.GetUpperBound(0)
            For i = 0 To j - 1
                Select Case True
                    Case MyB.Nlayers() > 1
                        ' The k < Nlayers test keeps the MyLayers(k+1) index at or below Nlayers.
                        ' The (i + 1) < j test stops the scan before the pair that ends at index
                        ' j.
                        If k < MyB.Nlayers And (i + 1) < j Then
                            ' Descending pair: the boundary must be at or below yp(i) and strictly
                            ' above yp(i+1). Pairs with equal elevations match neither branch and
                            ' are left alone.
                            If R.RL(g).yp(i) > R.RL(g).yp(i + 1) Then
                                If MyB.MyLayers(k + 1).EL <= R.RL(g).yp(i) And MyB.MyLayers(k + 1).EL > R.RL(g).yp(i + 1) Then
                                    d1 = Math.Abs(R.RL(g).yp(i) - MyB.MyLayers(k + 1).EL)
                                    d2 = Math.Abs(MyB.MyLayers(k + 1).EL - R.RL(g).yp(i + 1))
                                    ' On a tie (d1 = d2) the upper point yp(i) is the one moved.
                                    If d1 <= d2 Then R.RL(g).yp(i) = MyB.MyLayers(k + 1).EL
                                    If d1 > d2 Then R.RL(g).yp(i + 1) = MyB.MyLayers(k + 1).EL
                                    ' k advances after each snap, so a boundary is used once. It
                                    ' is capped at Nlayers and reset to zero at the start of
                                    ' each line.
                                    k = k + 1
                                    If k > MyB.Nlayers Then k = MyB.Nlayers
                                End If
                            ElseIf R.RL(g).yp(i) < R.RL(g).yp(i + 1) Then
                                ' Ascending mirror of the case above. On a tie the later point
                                ' yp(i+1) is moved.
                                If MyB.MyLayers(k + 1).EL >= R.RL(g).yp(i) And MyB.MyLayers(k + 1).EL < R.RL(g).yp(i + 1) Then
                                    d1 = Math.Abs(R.RL(g).yp(i + 1) - MyB.MyLayers(k + 1).EL)
                                    d2 = Math.Abs(MyB.MyLayers(k + 1).EL - R.RL(g).yp(i))
                                    If d1 <= d2 Then R.RL(g).yp(i + 1) = MyB.MyLayers(k + 1).EL
                                    If d1 > d2 Then R.RL(g).yp(i) = MyB.MyLayers(k + 1).EL
                                    k = k + 1
                                    If k > MyB.Nlayers Then k = MyB.Nlayers
                                End If
                            End If
                        End If
                End Select
            Next
        Next
    End Sub
    ''' <summary>
    ''' Makes the top index of R.RebarSets at least n and never shrinks it, because of Math.Max.
    ''' Example: Count=3 (nn=2) and n=4 resize to 4, then slots 3 and 4 receive clones of slot 2.
    ''' With an empty list nn is -1, so cloning RebarSets(-1) throws. The empty Catch swallows that
    ''' exception, leaving only the resize done.
    ''' </summary>
    Public Sub RT_Wall_RedimREB(ByRef R As RT_Wall, ByRef n As Integer)
        Dim i As Integer
        Try
            Dim nn As Integer = R.RebarSets.Count - 1

            R.ResizeReinforcementSet(Math.Max(nn, n), False)
            If nn < n Then
                For i = nn + 1 To n
                    R.RebarSets(i) = R.RebarSets(nn).clone
                Next i
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Lays out evenly spaced bar centres along a line parallel to the segment (X1,Y1)-(X2,Y2). The
    ''' points are first built on a horizontal line starting at X1 and then rotated about (X1,Y1)
    ''' onto the segment. Results go into the caller's XP and YP arrays, which are resized here.
    ''' </summary>
    Public Sub SetNormalLine_Reinforcement(ByRef RB As Rebar, ByRef RBN As Rebar, ByRef SRBN As Double, ByRef XP() As Double, ByRef YP() As Double, ByRef X1 As Double, ByRef X2 As Double,
                                           ByRef Y1 As Double, ByRef Y2 As Double, ByVal Coff As Double, ByVal Ext1 As Double, ByVal Ext2 As Double, ByRef MyU As Integer, ByRef MyI As ProjectInformation)
        Dim MyPen As New Pen(Color.Black)
        Dim i As Integer
        Dim ConvLD As Double
        Dim DiaRB As Integer = RB.D
        ' MyU = 1 divides the cover, extensions, bar diameters and spacing by 12. Higher MyU
        ' values use the project's ConvLD instead.
        Select Case MyU
            Case 1
                ConvLD = 12.0#
            Case Is >= 2
                ConvLD = MyI.ConvLD
        End Select
        Coff = Coff * (1.0# / ConvLD)
        Ext1 = Ext1 * (1.0# / ConvLD)
        Ext2 = Ext2 * (1.0# / ConvLD)
        ' Lx is the true segment length, so the horizontal layout has the right span before
        ' rotation.
        Dim Lx As Double = Math.Sqrt((Y2 - Y1) ^ 2.0# + (X2 - X1) ^ 2.0#)
        Dim XD(1) As Double
        Dim YD(1) As Double
        ' Each end is extended by Ext1 or Ext2 and then pulled in by one RBN diameter.
        XD(0) = X1 - Ext1 + RBN.D / ConvLD
        ' The bar line sits below the segment by the cover plus half of each bar diameter, so both
        ' bars fit inside the cover.
        YD(0) = Y1 - Coff - RB.D / (2.0 * ConvLD) - RBN.D / (2.0 * ConvLD)
        XD(1) = X1 + Lx + Ext2 - RBN.D / ConvLD
        YD(1) = Y1 - Coff - RB.D / (2.0 * ConvLD) - RBN.D / (2.0 * ConvLD)
        Dim Beta As Double = FindAnglefromX(X2, Y2, X1, Y1)
        Dim NX As Double
        Dim Nn As Integer
        Dim SX As Double

        NX = Math.Abs(XD(1) - XD(0)) * ConvLD / SRBN
        If SRBN = 0 Then NX = 0
        NX = Math.Round(NX, 0)
        Nn = NX
        Nn = Math.Max(Nn, 1)
        SX = Math.Abs(XD(1) - XD(0)) / Nn
        ' Adds one space whenever the even spacing would exceed the requested spacing, so bars are
        ' never farther apart than SRBN.
        If SX > SRBN / ConvLD Then Nn = Nn + 1 : SX = Math.Abs(XD(1) - XD(0)) / Nn
        ReDim Preserve XP(Nn)
        ReDim Preserve YP(Nn)
        For i = 0 To Nn
            XP(i) = XD(0) + SX * i
            YP(i) = YD(0)
        Next i
        ' The rotation is skipped for a horizontal segment, where Beta is 0.
        If Beta <> 0 Then Rotate_CoordinatesMult(XP, YP, X1, Y1, Beta)
        MyPen.Dispose()
    End Sub

    ''' <summary>
    ''' Entry i of R.RL is paired with wall segment i to i+1 of R.x and R.y, so R.x needs at least
    ''' one more point than R.RL has entries. Adding π/2 to the segment angle gives its normal.
    ''' Entries are only set to True here, never reset to False.
    ''' </summary>
    Public Sub Set_RT_WallBaseUserLines(ByRef R As RT_Wall)
        'Set the users lines at the base of the wall.
        Dim i As Integer
        Dim j As Integer
        For i = 0 To R.RL.GetUpperBound(0)
            j = i
            Dim Alpha As Double = FindAnglefromX(R.x(j + 1), R.y(j + 1), R.x(j), R.y(j))
            Alpha = Alpha + Math.PI / 2
            ' Sine at or below -0.8 means the normal lies within about 37 degrees of straight
            ' down.
            If Math.Sin(Alpha) <= -0.8 Then
                For k = 0 To R.RL(i).xp.GetUpperBound(0)
                    R.RL(i).IsAtBot(k) = True
                Next k
            End If
        Next i
    End Sub
    Public Sub Set_RT_UserPTX(ByRef PT As Dpoint, ByRef x As Double)
        PT.X = x
    End Sub
    Public Sub Set_RT_UserPTY(ByRef PT As Dpoint, ByRef y As Double)
        PT.Y = y
    End Sub
    ''' <summary>
    ''' Returns the first intersection of the polyline r.xp/r.yp with the segment, with the
    ''' polyline's y values stored in Z. Returns Nothing if the line has no points, has only one
    ''' point, or no intersection is found.
    ''' </summary>
    Public Function RT_Line_IntersectsLineSegment(ByRef r As RT_Line, ByRef x1 As Double, ByRef z1 As Double, ByRef x2 As Double,
                    ByRef z2 As Double) As Node3D
        Dim FoundPT As Boolean
        Dim U As Integer

        If r.xp Is Nothing = True Then Return Nothing
        U = r.xp.GetUpperBound(0)
        If U <= 0 Then Return Nothing

        Dim PTS_X() As Double = Nothing
        Dim PTS_Z() As Double = Nothing
        Dim Pt2 As Node3D
        FoundPT = Path_Segment_Intersect_List(r.xp, r.yp, x1, z1, x2, z2, PTS_X, PTS_Z)

        If FoundPT = True Then
            If PTS_X IsNot Nothing Then
                If PTS_X.GetUpperBound(0) >= 0 Then
                    Pt2 = New Node3D : Pt2.X = PTS_X(0) : Pt2.Z = PTS_Z(0)
                    Return Pt2

                End If
            End If
        End If
        Return Nothing
    End Function
    Public Sub Recheck_StagePoints_RT_Wall(ByRef MyST As List(Of Stage), ByRef R As RT_Wall, ByRef MyW As WallInstance)
        'Recheck the stage results points that are related to the retaining wall.
        'For the left line set the X points to be under the retaining wall.
        'For the right line set the X outside of the retaining wall.
        Dim b As Integer
        Dim i As Integer
        Dim N As Integer
        Dim j As Integer
        Dim k As Integer
        Dim n2 As Integer = MyST.Count - 1
        ' XP1/YP1 end up as the maximum x/y of the wall outline and XP2/YP2 as the minimum,
        ' despite the paired names.
        Dim XP1 As Double = R.x(0)
        Dim XP2 As Double = R.x(0)
        Dim YP1 As Double = R.y(0)
        Dim YP2 As Double = R.y(0)
        Dim Y As Double
        Dim y2 As Double
        Dim x2 As Double
        Dim x3 As Double
        Dim FoundOne2 As Boolean
        Dim WallX1 As Double
        For i = 0 To R.x.GetUpperBound(0)
            XP1 = Math.Max(XP1, R.x(i))
            XP2 = Math.Min(XP2, R.x(i))
            YP1 = Math.Max(YP1, R.y(i))
            YP2 = Math.Min(YP2, R.y(i))
        Next i
        ' The default end of the left surface is the wall X. With a cap it is instead the
        ' outline's minimum x plus L1_cap.
        WallX1 = MyW.X
        If R.UseCap Then
            Dim WallX2 As Double = XP2 + R.L1_cap
            WallX1 = WallX2
        End If
        For j = 0 To n2
            N = MyST(j).SurfaceL.GetUpperBound(0)
            For i = 0 To n2
                Y = MyST(j).SurfaceL(N).Y
                ' At or above the wall top, the last left-surface point goes to WallX1. With user
                ' points it goes to the first limit found at that elevation, which is returned in
                ' y2.
                If Y >= YP1 Then
                    MyST(j).SurfaceL(N).X = WallX1
                    If R.useUserPTS = True Then
                        Dim FoundOne As Boolean = Find_RT_Xlimits_AtEL(R, Y, y2, x3)
                        If FoundOne = True Then MyST(j).SurfaceL(N).X = y2
                    End If
                ElseIf Y < YP2 Then
                    MyST(j).SurfaceL(N).X = MyW.X
                Else
                    Dim FoundOne As Boolean = Find_RT_Xlimits_AtEL(R, Y, y2, x3)
                    If FoundOne = True Then MyST(j).SurfaceL(N).X = y2 Else MyST(j).SurfaceL(N).X = MyW.X
                End If
            Next i
        Next j
        For j = 0 To n2
            N = 0
            For i = 0 To n2
                k = MyST(j).SurfaceL.GetUpperBound(0)
                Y = MyST(j).SurfaceR(N).Y
                ' The first right-surface point above the top sits 0.0001 right of the left
                ' surface's end, so the two ends never coincide. Below the bottom it goes to the
                ' maximum outline x. Otherwise it takes the second limit x3.
                If Y > YP1 Then
                    x2 = MyST(j).SurfaceL(k).X + 0.0001
                ElseIf Y < YP2 Then
                    x2 = XP1
                Else
                    Find_RT_Xlimits_AtEL(R, MyST(j).SurfaceR(N).Y, y2, x3)
                    If y2 = XP2 Then
                        If Y = R.y(1) Then y2 = R.x(2) 'If different from regular version
                    End If
                    x2 = x3
                End If
                MyST(j).SurfaceR(N).X = x2
            Next i
        Next j
        ' Removes interior left-surface points at or right of the relocated end point. The GoTo
        ' restarts the scan after each erase because the upper bound shrinks.
        For j = 0 To n2
Heredude1:
            k = MyST(j).SurfaceL.GetUpperBound(0)
            For i = 1 To k - 1
                If MyST(j).SurfaceL(i).X >= MyST(j).SurfaceL(k).X Then Erase_SurfacePoint(MyST(j), i, True) : GoTo Heredude1
            Next i
        Next j
        ' Mirror pass on the right surface, removing interior points at or left of the first
        ' point.
        For j = 0 To n2
Heredude3:
            k = MyST(j).SurfaceR.GetUpperBound(0)
            For i = 1 To k - 1
                If MyST(j).SurfaceR(i).X <= MyST(j).SurfaceR(0).X Then Erase_SurfacePoint(MyST(j), i, False) : GoTo Heredude3
            Next i
        Next j
    End Sub
    ''' <summary>
    ''' Stores cohesion divided by DivideU, along with FR, into ci/cj/fri/frj for every point of
    ''' every line. DivideU is 1000 when MyU &lt; 2, so c = 25 is stored as 0.025. Otherwise it is
    ''' the project's ConvC. The work uses the copy MyB2, so the equivalent borings generated in
    ''' custom-line mode are written to the copy and not to MyB1.
    ''' </summary>
    Public Sub Place_RT_Wal_SoilP(ByRef MyN As Integer, ByVal MyB1 As Boring, ByRef ST As Stage, ByVal MyW As WallInstance, ByRef R As RT_Wall,
ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByVal MyU As Integer, ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef P3 As Project3D_Deep)
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim n As Integer = R.RL.GetUpperBound(0)
        Dim TestSoil As Soil
        Dim LayerI As Integer
        Dim DivideU As Double = 1000.0#
        Dim MyU2 As Boolean = True
        If MyU >= 2 Then DivideU = P3.GeneralInfo.ConvC
        Dim MyB2 As New Boring(False, False)
        MyB1.CopyTo(MyB2, False, False)
        For k = 0 To n
            If R.RL(k).xp Is Nothing = False Then
                j = R.RL(k).xp.GetUpperBound(0)
                For i = 0 To j
                    If UseCustomLineMode = True Then
                        DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, R.RL(k).xp(i), DS, MyB2, MySoils, P3)
                    End If
                    TestSoil = SoilAt_XYZ(MyN, R.RL(k).xp(i), R.RL(k).yp(i), ST, MyB2, MyW, MySoils, tempUserCode, MyU2, DS, False, False, False, P3.Slabs, P3, 0)
                    LayerI = MyB2.Is_At_LayerChange(R.RL(k).yp(i))
                    ' Horizontal line (first and last y equal): both sides get the soil at the
                    ' point. At a layer change (LayerI > 1) both sides instead take the soil 0.01
                    ' below.
                    If R.RL(k).yp(0) = R.RL(k).yp(j) Then
                        R.RL(k).ci(i) = TestSoil.c / DivideU
                        R.RL(k).cj(i) = TestSoil.c / DivideU
                        R.RL(k).fri(i) = TestSoil.FR
                        R.RL(k).frj(i) = TestSoil.FR
                        If LayerI > 1 Then
                            TestSoil = SoilAt_XYZ(MyN, R.RL(k).xp(i), R.RL(k).yp(i) - 0.01, ST, MyB2, MyW, MySoils, tempUserCode, MyU2, DS, False, False, False, P3.Slabs, P3, 0)
                            R.RL(k).ci(i) = TestSoil.c / DivideU
                            R.RL(k).cj(i) = TestSoil.c / DivideU
                            R.RL(k).fri(i) = TestSoil.FR
                            R.RL(k).frj(i) = TestSoil.FR
                        End If
                    Else
                        If LayerI = -1 Then
                            R.RL(k).ci(i) = TestSoil.c / DivideU
                            R.RL(k).cj(i) = TestSoil.c / DivideU
                            R.RL(k).fri(i) = TestSoil.FR
                            R.RL(k).frj(i) = TestSoil.FR
                        End If
                        If LayerI > 1 Then
                            TestSoil = SoilAt_XYZ(MyN, R.RL(k).xp(i), R.RL(k).yp(i) + 0.01, ST, MyB2, MyW, MySoils, tempUserCode, MyU2, DS, False, False, False, P3.Slabs, P3, 0)
                            R.RL(k).ci(i) = TestSoil.c / DivideU
                            R.RL(k).fri(i) = TestSoil.FR
                            TestSoil = SoilAt_XYZ(MyN, R.RL(k).xp(i), R.RL(k).yp(i) - 0.01, ST, MyB2, MyW, MySoils, tempUserCode, MyU2, DS, False, False, False, P3.Slabs, P3, 0)
                            R.RL(k).cj(i) = TestSoil.c / DivideU
                            R.RL(k).frj(i) = TestSoil.FR
                        End If
                    End If
                Next i
            End If
        Next k
    End Sub
    Public Sub Calculate_RT_WallStress(ByRef R As RT_Wall, ByRef W As WallInstance, ByRef n As Integer, ByRef ST As Stage, ByRef DR_Side As Integer,
            ByRef MyB As Boring, ByRef GWT As GroundWaterStageData, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef DS As DesignSection,
               ByRef Windex As Integer, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean,
                ByRef StandardFactor As Double, ByRef CC As ConcreteCode, ByRef UseCustomLineMode As Boolean, ByRef DSindex As Integer,
                 ByRef ImpactWindex As Integer, ByRef Wres As WallResults, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)

        Dim Beta As Double = 0.0#
        ' Beta, in radians, is nonzero only for inclined walls and is used only to recompute the
        ' base from user points.
        If W.WallIsInclined = True Then Beta = RAD(W.BetaWall)
        'Bottom of wall adjustments for decline in wall.
        If R.useUserPTS = True Then R.B = R.ReturnWallBase(Beta)
        ' Each call appends another empty RT_Line to GRV_BackLine when back-edge driving is on.
        If R.UseDriveAtBackEdge = True Then Wres.GRV_BackLine.Add(New RT_Line)
        Calc_RT_Wpres(n, R, W, ST, GWT, MyU, DS.ProjectInfo, DS, Wres)
        If ST.WaveSettings.DesignMethod > 0 Then R.SetWavePressures(Wres, n, ST, DS)
        If ST.FloodSettings.CalculationMode > 0 Then R.SetFlowPressures(Wres, n, ST, DS)
        Calc_SV_RT_Wal(n, R, W, W.X, W.Top, ST, GWT, MyB, MyU, MySoils, DS, P3)
        Calc_RT_sy(n, R, W, ST, MyB, GWT, MyU, MySoils, DS, P3)
        ' This step reads sveb and xDir of each line at stage n, so those values must already be
        ' set when it runs.
        Calc_RT_sx_FromWall(R, Wres, n, DR_Side, ST, W)
        ' Standard geometry uses the shear key when UseKey is set. User-point geometry uses it
        ' when UserHasKey is set.
        If R.UseKey = True And R.useUserPTS = False Then
            Calculate_ShearKeyStresses(n, R, ST, MySoils, GWT, W, TempUserCode, DR_Side, MyB, DS, MyU, UseCustomLineMode, P3)
        Else
            If R.useUserPTS = True Then
                If R.UserHasKey = True Then Calculate_ShearKeyStresses(n, R, ST, MySoils, GWT, W, TempUserCode, DR_Side, MyB, DS, MyU, UseCustomLineMode, P3)
            End If
        End If
        Calc_RT_Wall_Sur(n, R, W, W.X, W.Y, ST, GWT, MyB, MyU, MySoils, DS, TempUserCode, P3, False)
        Calc_RT_Wall_QyLineLoads(n, R, ST, W, DS.LineLoads, TempUserCode, P3)
        Calc_RT_WallFootingsSur(n, R, P3.Footings, Wres, W.X, W.Y, ST, GWT, MyB, MyU, MySoils, DS, TempUserCode, W, P3)
        Calc_RT_Wall_BuildingsSur(n, P3.Buildings, R, Wres, W.X, W.Y, ST, GWT, MyB, MyU, MySoils, DS, TempUserCode, W, P3)
        Calc_RT_Wall_Factors(n, R, W, W.X, W.Top, ST, GWT, MyB, MyU, MySoils, DS, DR_Side, Windex, TempUserCode, SoilCase1, UseStandardFactorB, StandardFactor,
                        CC, UseCustomLineMode, ImpactWindex, Wres, False, MyScratch, False, 0, P3, DS.Supports, False, 0, ST.MyXML)
        'Reinforced Retaining wall.
        If R.Type = 14 Then
            If R.Blocks.Count > 0 Then
                R.MyBlockResults(0).PassFromStage(ST, R, n)
                Calc_RT_Wall_AllBlocks(n, R, W, W.X, W.Top, ST, GWT, MyB, MyU, MySoils,
                         DS, DR_Side, Windex, TempUserCode, SoilCase1, UseStandardFactorB, StandardFactor,
                            CC, UseCustomLineMode, ImpactWindex, Wres, MyScratch, P3)
            End If
        End If
        ' The structural factor stays 1.0 unless the stage enables its wall FS.
        Dim FSused As Double = 1.0#
        If ST.UseWallFS = True Then FSused = ST.FS_STR_Wall
        Calc_RT_Wall_HeelToeCap(n, R, FSused, DR_Side, MyU, ST.UseWallAxial, CC, DS, DSindex, P3)
    End Sub


    Public Sub Calc_RT_sx_FromWall(ByRef R As RT_Wall, ByRef W As WallResults, ByRef n As Integer, ByVal DR_Side As Integer, ByRef ST As Stage, ByRef MyW As WallInstance)
        'Calculate the stresses based on the results of the wall.
        'This just makes a decision without detail checking.
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim n2 As Integer = R.RL.GetUpperBound(0)
        Dim PC As Integer
        Dim JTop As Integer
        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double
        Dim xPoint As Double
        Dim yPoint As Double
        Dim yEL As Double
        Dim xL1 As Double
        Dim xL2 As Double
        Dim Sxveb As Double
        Dim FoundOne As Boolean
        For j = 0 To n2
            If R.RL(j).xp Is Nothing Then Continue For
            If R.RL(j).IsAtBot Is Nothing Then Continue For
            PC = R.RL(j).np
            x1 = R.RL(j).xp(0)
            y1 = R.RL(j).yp(0)
            x2 = R.RL(j).xp(PC)
            y2 = R.RL(j).yp(PC)
            xPoint = 0.5 * (x1 + x2)
            ' PC / 2 is a Double converted to an Integer index with half-to-even rounding, so PC =
            ' 5 reads index 2.
            Sxveb = R.RL(j).sveb(PC / 2, n)

            For i = 0 To PC
                If R.RL(j).IsAtBot(i) = False Then
                    ' A line whose two ends both lie at the wall top, compared to 5 decimals,
                    ' records its index in JTop and has its stresses zeroed.
                    If Math.Round(y1, 5) = Math.Round(W.RES.Top, 5) And Math.Round(y2, 5) = Math.Round(W.RES.Top, 5) Then
                        JTop = j
                        R.RL(j).sxi(i, n) = 0
                        R.RL(j).sxj(i, n) = 0
                        R.RL(j).sy(i, n) = 0
                    Else
                        ' A point with zero xDir or zero sveb gets no horizontal stress.
                        If R.RL(j).xDir(i) = 0 Then
                            R.RL(j).sxi(i, n) = 0
                            R.RL(j).sxj(i, n) = 0
                        Else
                            xPoint = R.RL(j).xp(i)
                            yPoint = R.RL(j).yp(i)
                            yEL = R.RL(j).yp(i)
                            FoundOne = Find_RT_Xlimits_AtEL(R, yEL, xL1, xL2)
                            If R.RL(j).sveb(i, n) = 0 Then
                                R.RL(j).sxi(i, n) = 0
                                R.RL(j).sxj(i, n) = 0
                            Else
                                If FoundOne = True Then
                                    ' Points at or left of the left limit, compared to 3 decimals,
                                    ' take the left-side value. The order of the last argument
                                    ' between sxi and sxj differs between branches.
                                    If Math.Round(xPoint, 3) <= Math.Round(xL1, 3) And R.RL(j).xDir(i) <> 0 Then
                                        R.RL(j).sxi(i, n) = Set_RT_pressX_FromWall(True, R.RL(j).yp(i), W, n, False)
                                        R.RL(j).sxj(i, n) = Set_RT_pressX_FromWall(True, R.RL(j).yp(i), W, n, True)
                                        Continue For
                                    ElseIf xPoint < (0.5 * (xL1 + xL2)) And R.RL(j).xDir(i) > 0 Then
                                        R.RL(j).sxi(i, n) = Set_RT_pressX_FromWall(True, R.RL(j).yp(i), W, n, False)
                                        R.RL(j).sxj(i, n) = Set_RT_pressX_FromWall(True, R.RL(j).yp(i), W, n, True)
                                        Continue For
                                    ElseIf xPoint > (0.5 * (xL1 + xL2)) And R.RL(j).xDir(i) < 0 Then
                                        R.RL(j).sxi(i, n) = Set_RT_pressX_FromWall(False, R.RL(j).yp(i), W, n, True)
                                        R.RL(j).sxj(i, n) = Set_RT_pressX_FromWall(False, R.RL(j).yp(i), W, n, False)
                                        Continue For
                                    End If
                                Else
                                    ' When no limits are found, a point at the wall top with
                                    ' positive sveb and xDir takes the left-side value.
                                    If R.RL(j).yp(i) = W.RES.Top Then
                                        If R.RL(j).sveb(i, n) > 0.0# And R.RL(j).xDir(i) > 0 Then
                                            R.RL(j).sxi(i, n) = Set_RT_pressX_FromWall(True, R.RL(j).yp(i), W, n, True)
                                            R.RL(j).sxj(i, n) = Set_RT_pressX_FromWall(True, R.RL(j).yp(i), W, n, False)
                                            Continue For
                                        End If
                                    End If
                                End If
                                ' Fallback that picks the side by comparing the point's x with the
                                ' wall x from the results.
                                If xPoint <= W.RES.x And R.RL(j).xDir(i) <> 0 Then
                                    R.RL(j).sxi(i, n) = Set_RT_pressX_FromWall(True, R.RL(j).yp(i), W, n, True)
                                    R.RL(j).sxj(i, n) = Set_RT_pressX_FromWall(True, R.RL(j).yp(i), W, n, False)
                                ElseIf xPoint >= W.RES.x And R.RL(j).xDir(i) <> 0 Then
                                    R.RL(j).sxi(i, n) = Set_RT_pressX_FromWall(False, R.RL(j).yp(i), W, n, True)
                                    R.RL(j).sxj(i, n) = Set_RT_pressX_FromWall(False, R.RL(j).yp(i), W, n, False)
                                End If

                            End If
                        End If
                    End If
                End If
            Next i
            ' After the point loop, the end stresses are cleared: sxj at the last point always,
            ' plus the zero-sveb or outer ends depending on where the line's midpoint lies.
            R.RL(j).sxj(PC, n) = 0
            If xPoint <= W.RES.x Then
                If R.RL(j).sveb(0, n) = 0 Then R.RL(j).sxj(0, n) = 0
                If R.RL(j).sveb(PC, n) = 0 Then R.RL(j).sxi(PC, n) = 0
            Else
                If j = 2 Then
                    R.RL(j).sxi(0, n) = 0
                    R.RL(j).sxj(PC, n) = 0
                Else
                    R.RL(j).sxi(0, n) = 0
                    R.RL(j).sxj(PC, n) = 0
                End If
            End If
        Next j

        ' Second pass: stresses are zeroed at points on or above the straight line joining the
        ' left surface's end (SX1,SY1) to the right surface's start (SX2,SY2). Example: (0,10) and
        ' (4,6) give a slope of -1 and YW = 8 at x = 2, so a point at y = 8.5 is zeroed.
        Dim SX1 As Double = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X
        Dim SX2 As Double = ST.SurfaceR(0).X
        Dim SY1 As Double = ST.GetSurfaceELleft()
        Dim SY2 As Double = ST.GetSurfaceELright()
        ' Equal X values would divide by zero, so the pass is skipped.
        If SX2 = SX1 Then Exit Sub
        Dim slope11 As Double = (SY2 - SY1) / (SX2 - SX1)
        Dim YW As Double
        ' The pass starts at JTop, or at 1 if JTop is 0, and stops at n2 - 1, so the first and
        ' last lines are never changed here.
        For j = Math.Max(1, JTop) To n2 - 1
            If R.RL(j).xp Is Nothing = False Then
                For i = 0 To R.RL(j).xp.GetUpperBound(0)
                    If R.RL(j).xp(i) < SX1 Then
                        YW = SY1
                    ElseIf R.RL(j).xp(i) > SX2 Then
                        YW = SY2
                    Else
                        YW = SY1 + slope11 * (R.RL(j).xp(i) - SX1)
                    End If
                    If R.RL(j).yp(i) >= YW Then
                        R.RL(j).sxi(i, n) = 0
                        R.RL(j).sxj(i, n) = 0
                        R.RL(j).sy(i, n) = 0
                        R.RL(j).sve(i, n) = 0
                    End If
                Next i
            End If
        Next j
    End Sub


End Module
End Namespace
