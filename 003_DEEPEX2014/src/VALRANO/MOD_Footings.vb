' Defines the Footing class's fields, shape and option codes, and constructor, plus module
' functions that turn footings into soil loads for wall and slope calculations.
' Calculate_SZ_Footings_AtPoint and Calculate_SZ_Footing_AtPoint filter footings against one or
' two wall lines, then sum the results of Footing_Sz at a point. P_FootingWithinSlice gives the
' vertical load a footing puts on one slice, and MP_FootingWithinSlice turns the same load into a
' moment about xC. Qy_footings adds slice loads into S.Qy over the width that
' Find_Ylimits_Footings returns. Footings_RecheckStages keeps each footing's per-stage arrays
' sized to the longest design section; every other routine indexes those arrays by stage MyN.
Option Strict Off
Option Explicit On
Imports System.Math
Namespace DEEPEX2014
Partial Module MOD_Footings


    Partial Public Class Footing
        ''' <summary>
        ''' Set by the constructor to a single space, or to a generated tag when OptionSetTag is
        ''' True.
        ''' </summary>
        Public TAG As String
        ''' <summary>
        ''' Defaults to MAT_CONC (0); MAT_STEEL (1) is the only other code defined here.
        ''' </summary>
        Public MaterialType As Integer = MAT_CONC
        Public Const MAT_CONC As Integer = 0
        Public Const MAT_STEEL As Integer = 1
        Public xg As Double
        Public zg As Double
        Public yg As Double 'GEOMETRY
        Public ConcMatIndex As Integer
        Public RebarMatIndex As Integer
        Public chamfer As Double

        ''' <summary>
        ''' Shape codes compared against Shape by IsRectangular and IsCircular.
        ''' </summary>
        Public Const Shape_Rect As Integer = 0
        Public Const Shape_CIRC As Integer = 1
        Public Const Shape_TRIANGLE As Integer = 2
        Public Const Shape_HEX As Integer = 3
        Public Const Shape_OCT As Integer = 4
        Public Const Shape_USER As Integer = 5







        ''' <summary>
        ''' Piles and RES are created with every new Footing, so they are not Nothing on a fresh
        ''' instance.
        ''' </summary>
        Public Piles As List(Of FootingPile) = New List(Of FootingPile)
        Public RES As MOD_PileCapResults.PileCapResults = New MOD_PileCapResults.PileCapResults


        ''' <summary>
        ''' Selects between one load (0) and the MyLoads list (1).
        ''' </summary>
        Public LoadingMode As Integer = LoadingModeType_OneLoad
        Public MyLoads As New List(Of LoadGroup)

        Public Const LoadingModeType_OneLoad = 0
        Public Const LoadingModeType_LoadGroups = 1

        ''' <summary>
        ''' Both group modes start at GrouMode_Default (0). GroupMode_PoulosDavisFloating,
        ''' GroupMode_LateralXYindendent and GroupMode_VerticalSingle all equal 2, so a stored 2
        ''' only has meaning together with the field that holds it.
        ''' </summary>
        Public LateralGroupMode As Integer = GrouMode_Default
        Public VerticalGroupMode As Integer = GrouMode_Default

        Public Const GroupMode_Ignore = -1
        Public Const GrouMode_Default = 0
        Public Const GroupMode_UserIndividual = 1
        Public Const GroupMode_PoulosDavisFloating = 2

        Public Const GroupMode_LateralXYindendent = 2

        Public Const GroupMode_VerticalSingle = 2

        Public TreatAsPileRaft As Boolean
        Public IgnorePileCapWeight As Boolean
        Public RigidPerimeterConnection As Boolean = False
        Public PileRaftPileMethod As Integer
        Public Const PileRaftPileMethod_Default = 0
        Public Const PileRaftPileMethod_GroupMultiplies = 1

        ''' <summary>
        ''' PileRaftLateralResMethod reuses the soil-spring constants as its codes; both fields
        ''' default to the center option (0).
        ''' </summary>
        Public PileRaftSoilSpringMethod As Integer = PileRaftSoilSpringMethod_Center
        Public PileRaftLateralResMethod As Integer = PileRaftSoilSpringMethod_Center
        Public Const PileRaftSoilSpringMethod_Center As Integer = 0
        Public Const PileRaftSoilSpringMethod_AtEachPT As Integer = 1

        Public RunTimeSidewallSprings As New List(Of slabSpring)
        Public RestrainSlabSprings As New List(Of slabSpring)

        Public pilegroupAnalysis As MOD_PyPile.Pilegroup

        Public CapMeshResults As New List(Of PileCapMeshResults)
        Public CapMeshResultsDyn As New List(Of List(Of PileCapMeshResults))

        Public soilMeshResults As New List(Of SoilmeshResults)

        Public UserPerimeter As New ModBorings.SurfaceLine


        Public MyAreaLoads As New List(Of AreaLoad)
        Public MyLinearLoads As New List(Of LinearLoad)

        Private graphicObjectsLoads As New List(Of GraphicsObjectInt)
        Private graphicObjectsLoadswords As New List(Of text3D)

        ''' <summary>
        ''' Shared, so these display switches apply to every footing at once.
        ''' </summary>
        Public Shared ShowTopReinforcementBars As Boolean = False
        Public Shared ShowBottomReinforcementBars As Boolean = False
        Public Shared ShowReinforcementNames As Boolean = True
        Public Shared ShowPunchingChecks As Boolean = False
        Public Shared ShowPunchingChecksTensionOnly As Boolean = False

        Private graphicObjectsSlab As New List(Of GraphicsObjectInt)
        Private graphicsObjectsSlabReinf As New List(Of GraphicsObjectInt)
        Private graphicObjects3dSoil As New List(Of GraphicsObjectInt)

        Public SlabStrips As New List(Of SlabStrip)
        Public PreferredReinforcements As MOD_SlabStrip.SlabPreferredReinforcementSets = New MOD_SlabStrip.SlabPreferredReinforcementSets


        Public TreatAsSlab As Boolean = True

        Public RAT_MAX_STR As Double = 0

        Public RAT_MAX_STR_MOMENT As Double = 0

        Public RAT_MAX_STR_SHEAR As Double = 0


        Public PunchingResults As New MOD_SlabStrip.PunchingResultsHolder

        Public SteelMatIndex As Integer = 0

        ''' <summary>
        ''' Side walls are off by default, with default Hwalls of 3 and Twalls of 2.
        ''' </summary>
        Public UseSideWalls As Boolean = False
        Public Hwalls As Double = 3
        Public Twalls As Double = 2
        Public SideWalls As New List(Of PerimeterWall)

        Public FlowDirectionCalcRAD() As Double

        ''' <summary>
        ''' Name is always "New Footing". Passing False leaves TAG as " " and makes no call to
        ''' Project3D. Passing True asks Project3D for the next footing index and builds the tag
        ''' from it.
        ''' </summary>
        Public Sub New(ByVal OptionSetTag As Boolean)
            Me.Name = "New Footing"
            Me.TAG = " "
            If OptionSetTag Then
                Me.TAG = cl_HololensExporterDeep.DeepExLinkUtils.GetFootingTag(Project3D.GetNextAvailableFootingIndex())
            End If
        End Sub


        ''' <summary>
        ''' True only when Shape equals Shape_Rect (0).
        ''' </summary>
        Public Function IsRectangular() As Boolean
            If Me.Shape = Shape_Rect Then Return True Else Return False
        End Function


        ''' <summary>
        ''' True only when Shape equals Shape_CIRC (1).
        ''' </summary>
        Public Function IsCircular() As Boolean
            If Me.Shape = Shape_CIRC Then Return True Else Return False
        End Function

    End Class


    ''' <summary>
    ''' Sums the results of Footing_Sz at point (x, y, z) over footings active at stage MyN. Before
    ''' that, it skips any footing that sits in or beside the wall's plan band, on a side that does
    ''' not count for the point, and above the wall elevation Top - L. An exception ends the loop
    ''' and returns the sum so far.
    ''' </summary>
    Function Calculate_SZ_Footings_AtPoint(ByRef MyN As Integer, ByRef FT As List(Of Footing), ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef v As Double, ByRef ST As Stage, ByRef MyW As WallInstance, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep) As Double

        Dim TotalSz As Double
        Dim i As Integer
        Dim MyWallLeft As Double
        Dim MyWallRight As Double
        Dim MyWallLeft2 As Double
        Dim MyWallRight2 As Double
        Dim mySz As Double

        ' Leaving before assignment returns 0.
        If FT Is Nothing Then Exit Function

        Try


            For i = 0 To FT.Count - 1
                With FT(i)
                    If .IsActive(MyN) Then
                        ' Single wall: the left edge is projected to the footing's y using
                        ' AngleFromY in degrees.
                        If DS.UseRightWall = False Then

                            ' With AngleFromY = 0, MyWallLeft = MyW.X and MyWallRight = MyW.X +
                            ' MyW.W. A nonzero angle shifts the left edge by (footing y - wall Y)
                            ' times its sine.
                            MyWallLeft = MyW.X + (.y - MyW.Y) * Math.Sin(DS.AngleFromY * Math.PI / 180)
                            MyWallRight = MyW.X + MyW.W * Math.Cos(DS.AngleFromY * Math.PI / 180)

                            'This is just splitting up the % left and above the wall when calculating the normal pressure
                            If .x >= MyWallLeft And .x <= MyWallRight Then
                                If .z(MyN) > MyW.Top - MyW.L Then Continue For
                            End If
                            ' The footing is left of the wall while the point is right of it, so
                            ' the footing counts only if its elevation is at or below Top - L.
                            If .x <= MyWallLeft And x >= MyW.X + MyW.W Then
                                If .z(MyN) > MyW.Top - MyW.L Then Continue For
                            End If
                            ' The mirror case: the footing is right of the wall and the point is
                            ' left of it.
                            If .x >= MyWallRight And x <= MyW.X Then
                                If .z(MyN) > MyW.Top - MyW.L Then Continue For
                            End If

                        Else

                            ' Two walls: Staging(0) supplies the first wall line and Staging(1)
                            ' the second, each projected the same way.
                            MyWallLeft = DS.Staging(0).MyWall.X + (.y - DS.Staging(0).MyWall.Y) * Math.Sin(DS.AngleFromY * Math.PI / 180)
                            MyWallRight = DS.Staging(0).MyWall.X + DS.Staging(0).MyWall.W * Math.Cos(DS.AngleFromY * Math.PI / 180)

                            MyWallLeft2 = DS.Staging(1).MyWall.X + (.y - DS.Staging(0).MyWall.Y) * Math.Sin(DS.AngleFromY * Math.PI / 180)
                            MyWallRight2 = DS.Staging(1).MyWall.X + DS.Staging(1).MyWall.W * Math.Cos(DS.AngleFromY * Math.PI / 180)


                            'This is just splitting up the % left and above the wall when calculating the normal pressure
                            If .x >= MyWallLeft And .x <= MyWallRight Then
                                If .z(MyN) > DS.Staging(0).MyWall.Top - DS.Staging(0).MyWall.L Then Continue For
                            End If

                            If .x >= MyWallLeft2 And .x <= MyWallRight2 Then
                                If .z(MyN) > DS.Staging(0).MyWall.Top - DS.Staging(0).MyWall.L Then Continue For
                            End If

                            If .x <= MyWallLeft And x >= DS.Staging(0).MyWall.X + DS.Staging(0).MyWall.W Then
                                If .z(MyN) > DS.Staging(0).MyWall.Top - MyW.L Then Continue For
                            End If

                            If .x >= MyWallRight2 And x <= DS.Staging(1).MyWall.X Then
                                If .z(MyN) > DS.Staging(1).MyWall.Top - DS.Staging(1).MyWall.L Then Continue For
                            End If

                            ' For a footing between the two walls, only points with x from
                            ' MyWallLeft to MyWallLeft2 receive its stress.
                            If .x > MyWallRight And .x < MyWallLeft2 Then
                                If x < MyWallLeft Then Continue For
                                If x > MyWallLeft2 Then Continue For
                            End If

                        End If

                        ' Footing_Sz returns its value through the ByRef argument mySz, which is
                        ' added to the running total.
                        Call Footing_Sz(FT(i), MyN, ST, x, y, z, mySz, MyW, v, 0, P3)

                        TotalSz += mySz

                    End If

                End With
            Next

        Catch ex As Exception

        End Try

        Calculate_SZ_Footings_AtPoint = TotalSz

    End Function


    ''' <summary>
    ''' Runs the same wall filters for a single footing. Each rejection is an Exit Function, so it
    ''' returns 0 rather than moving to the next footing.
    ''' </summary>
    Function Calculate_SZ_Footing_AtPoint(ByRef MyN As Integer, ByRef FT As Footing, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef v As Double, ByRef ST As Stage, ByRef MyW As WallInstance, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep) As Double

        Dim TotalSz As Double
        Dim mySz As Double
        Dim MyWallLeft As Double
        Dim MyWallRight As Double
        Dim MyWallLeft2 As Double
        Dim MyWallRight2 As Double


        If FT Is Nothing Then Exit Function

        Try


            With FT
                If .IsActive(MyN) Then
                    If DS.UseRightWall = False Then
                        MyWallLeft = MyW.X + (FT.y - MyW.Y) * Math.Sin(DS.AngleFromY * Math.PI / 180)
                        MyWallRight = MyW.X + MyW.W * Math.Cos(DS.AngleFromY * Math.PI / 180)

                        'This is just splitting up the % left and above the wall when calculating the normal pressure
                        If .x >= MyWallLeft And .x <= MyWallRight Then
                            If .z(MyN) > MyW.Top - MyW.L Then Exit Function
                        End If

                        If .x <= MyWallLeft And x >= MyW.X + MyW.W Then
                            If .z(MyN) > MyW.Top - MyW.L Then Exit Function
                        End If

                        If .x >= MyWallRight And x <= MyW.X Then
                            If .z(MyN) > MyW.Top - MyW.L Then Exit Function
                        End If
                    Else


                        MyWallLeft = DS.Staging(0).MyWall.X + (FT.y - DS.Staging(0).MyWall.Y) * Math.Sin(DS.AngleFromY * Math.PI / 180)
                        MyWallRight = DS.Staging(0).MyWall.X + DS.Staging(0).MyWall.W * Math.Cos(DS.AngleFromY * Math.PI / 180)

                        MyWallLeft2 = DS.Staging(1).MyWall.X + (FT.y - DS.Staging(0).MyWall.Y) * Math.Sin(DS.AngleFromY * Math.PI / 180)
                        MyWallRight2 = DS.Staging(1).MyWall.X + DS.Staging(1).MyWall.W * Math.Cos(DS.AngleFromY * Math.PI / 180)

                        'This is just splitting up the % left and above the wall when calculating the normal pressure
                        If .x >= MyWallLeft And .x <= MyWallRight Then
                            If .z(MyN) > DS.Staging(0).MyWall.Top - DS.Staging(0).MyWall.L Then Exit Function
                        End If
                        If .x >= MyWallLeft2 And .x <= MyWallRight2 Then
                            If .z(MyN) > DS.Staging(0).MyWall.Top - DS.Staging(0).MyWall.L Then Exit Function
                        End If


                        If .x <= MyWallLeft And x >= DS.Staging(0).MyWall.X + DS.Staging(0).MyWall.W Then
                            If .z(MyN) > DS.Staging(0).MyWall.Top - MyW.L Then Exit Function
                        End If
                        If .x >= MyWallRight2 And x <= DS.Staging(1).MyWall.X Then
                            If .z(MyN) > DS.Staging(1).MyWall.Top - DS.Staging(1).MyWall.L Then Exit Function
                        End If

                        If .x > MyWallRight And .x < MyWallLeft2 Then
                            If x < MyWallLeft Then Exit Function
                            If x > MyWallLeft2 Then Exit Function
                        End If
                    End If

                    ' Only reached when no filter rejected the footing; otherwise TotalSz stays 0.
                    Call Footing_Sz(FT, MyN, ST, x, y, z, mySz, MyW, v, 0, P3)
                    TotalSz = TotalSz + mySz
                End If
            End With

        Catch ex As Exception

        End Try

        Calculate_SZ_Footing_AtPoint = TotalSz
    End Function



    ''' <summary>
    ''' Assumes the footing pressure is uniform: P(MyN) spread over Bx by By. It returns that
    ''' pressure times the plan area A0 that overlaps x1..x2 and y1..y2, reduced when only part of
    ''' the footing lies above the slice base line from (x1, zB1) to (x2, zB2). Any exception
    ''' returns whatever value was assigned before it, normally 0.
    ''' </summary>
    Function P_FootingWithinSlice(ByRef F1 As Footing, ByRef MyN As Integer, ByRef y1 As Double, ByRef y2 As Double, ByRef x1 As Double, ByRef x2 As Double, ByRef DS As DesignSection, ByRef zB1 As Double, ByRef zB2 As Double, ByRef P3 As Project3D_Deep) As Double
        'This only returns Q for active footings.

        P_FootingWithinSlice = 0


        Dim Y_INT As Double
        Dim X_INT As Double

        Dim TotalLoad As Double
        Dim P As Double
        Dim A0 As Double

        Dim l7 As Double
        Dim l8 As Double

        Dim xL As Double
        Dim xR As Double

        Dim II As Boolean

        If F1.IsActive(MyN) = False Then Exit Function

        TotalLoad = F1.P(MyN)

        P = TotalLoad / (F1.Bx * F1.By)   ' LOAD / AREA

        Try


            '' Surface load: load over the part of the footing area within the slice

            If F1.IsSurface Then
                A0 = F1.A_FootingWithinXY(x1, x2, y1, y2)
                P_FootingWithinSlice = P * A0
                Exit Function
            End If


            '' If the surface is lower than the footing, there is no load
            Dim Yt As Double = Y_SurfaceGeneral(MyN, F1.x, DS, P3)

            ' Ground at the footing's x below the footing elevation gives no load.
            If Yt < F1.z(MyN) Then Exit Function
            A0 = F1.A_FootingWithinXY(x1, x2, y1, y2)
            If A0 <= 0 Then Exit Function  'no load

            '' If the footing is located below the two edges..... then return 0
            If F1.z(MyN) < Min(zB1, zB2) Then Exit Function


            ' Common elevation of left and right
            If (zB1 = zB2) And (F1.z(MyN) >= zB1) Then
                P_FootingWithinSlice = A0 * P
                Exit Function
            End If

            If F1.z(MyN) >= Max(zB1, zB2) Then
                P_FootingWithinSlice = A0 * P
                Exit Function
            End If

            ' l7 is the right edge and l8 the left edge of the footing in x.
            l7 = F1.x + F1.Bx / 2
            l8 = F1.x - F1.Bx / 2


            ' Finds where the footing elevation crosses the slice base, returning the crossing x
            ' in X_INT. No crossing gives zero load.
            II = LinesIntersect(l7, F1.z(MyN), 0, x1, zB1, x2, zB2, X_INT, Y_INT)


            If II = False Then Exit Function



            ' Base falling to the right: the loaded span runs from max(X_INT, l8) to min(l7, x2),
            ' as a fraction of the overlap from max(l8, x1) to min(l7, x2). Example: x1 = 0, x2 =
            ' 4, l8 = 1, l7 = 3, X_INT = 2 gives (3 - 2) / (3 - 1) = 0.5 of P * A0.
            If zB1 > zB2 Then ' left high

                If X_INT >= l7 Then Exit Function
                If l8 <= l7 And l7 > X_INT Then
                    xL = Min(l7, x2) : xR = Max(X_INT, l8)
                    P_FootingWithinSlice = P * A0 * (xL - xR) / (Min(l7, x2) - Max(l8, x1))
                End If
            End If

            ' Base rising to the right: the loaded span runs from max(l8, x1) to min(X_INT, x2).
            ' Only X_INT in (l8, l7] gives a nonzero value.
            If zB1 < zB2 Then  ' right high
                If X_INT <= l8 Then Exit Function  'no load
                If X_INT > l8 And X_INT <= l7 Then

                    xL = Min(X_INT, x2)
                    xR = Max(l8, x1)

                    P_FootingWithinSlice = P * A0 * (xL - xR) / (Min(l7, x2) - Max(l8, x1))

                End If
            End If
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Adds LFP times each footing's load on each slice into S.Qy. S.xs has NFT + 1 points bounding
    ''' NFT slices, and S.ys holds the matching base elevations.
    ''' </summary>
    Sub Qy_footings(ByRef MyN As Integer, ByRef S As SlopeSurface, ByRef DS As DesignSection, ByRef F1 As List(Of Footing), ByRef y1 As Double, ByRef y2 As Double, ModifyToLinear As Boolean, ByRef LFP As Double, ByRef P3 As Project3D_Deep)

        ' An empty footing list leaves S.Qy unchanged.
        If F1.Count = 0 Then Exit Sub
        Dim j As Integer
        Dim hQ() As Double
        Dim i As Integer
        Dim NFT As Integer

        NFT = S.xs.GetUpperBound(0)
        ReDim hQ(NFT - 1)

        For i = 0 To F1.Count - 1 ' For each footing, calculate Q. for each slice.
            ' Every footing is summed into hQ for all slices before anything is written into S.Qy.
            For j = 0 To NFT - 1 'do 1 footing for all slices. then 2 footings for all slices. 3 footings for all slices.
                ' A failure on one footing and slice pair adds nothing for that pair, and the
                ' loops continue.
                Try
                    hQ(j) = hQ(j) + LFP * P_FootingWithinSlice(F1(i), MyN, y1, y2, S.xs(j), S.xs(j + 1), DS, S.ys(j), S.ys(j + 1), P3)
                Catch ex As Exception

                End Try
            Next
        Next

        ' Divides by the width |y2 - y1| to turn the slice totals into load per unit width.
        If ModifyToLinear Then
            For j = 0 To NFT - 1
                hQ(j) = hQ(j) / Math.Abs((y2 - y1))
            Next
        End If

        For j = 0 To NFT - 1
            S.Qy(j) += hQ(j)
        Next


    End Sub
    ''' <summary>
    ''' Sets y1 and y2, the out-of-plane range used for footing loads, according to SL.L3D_Type.
    ''' Type 0 is the wall spacing S centered on the wall's Y. Type 1 covers the wall's Y and every
    ''' active footing. Type 2 is the largest spacing among the wall and active supports. Type 3 is
    ''' the two user offsets. Any other type returns y1 = y2 = 0.
    ''' </summary>
    Sub Find_Ylimits_Footings(ByRef MyN As Integer, ByRef MyW As WallInstance, ByRef SP As List(Of Support), ByRef F1 As List(Of Footing), ByRef y1 As Double, ByRef y2 As Double, ByRef SL As SlopeSearch)

        Dim Ymin, Ymax As Double
        Dim i As Double
        Dim FTS As Boolean

        Dim n As Double
        Dim MyMax As Double


        FTS = False
        'Establish the local y range considering structure
        If SL.L3D_Type = 0 Then
            Ymin = MyW.Y - MyW.S / 2
            Ymax = MyW.Y + MyW.S / 2
        ElseIf SL.L3D_Type = 1 Then
            ' The range starts at the wall line, so it always contains MyW.Y. Example: wall Y = 0
            ' and one footing at y = 5 with By = 2 gives 0 to 6.
            Ymin = MyW.Y
            Ymax = MyW.Y
            Try
                n = F1.Count - 1
                For i = 0 To n

                    If F1(i).IsActive(MyN) Then
                        Ymin = Min(Ymin, F1(i).y - F1(i).By / 2)
                        Ymax = Max(Ymax, F1(i).y + F1(i).By / 2)

                        FTS = True
                    End If
                Next
                ' With no active footings, or after an exception, it falls back to the spacing
                ' range.
                If FTS = False Then
                    Ymin = MyW.Y - MyW.S / 2
                    Ymax = MyW.Y + MyW.S / 2
                End If
            Catch ex As Exception
                Ymin = MyW.Y - MyW.S / 2
                Ymax = MyW.Y + MyW.S / 2
            End Try

        ElseIf SL.L3D_Type = 2 Then

            MyMax = MyW.S
            Ymin = MyW.Y - MyW.S / 2
            Ymax = MyW.Y + MyW.S / 2
            Try
                n = SP.Count - 1
                ' The exception with no supports jumps to the Catch, which sets the spacing range.
                If n < 0 Then Throw New System.Exception

                For i = 0 To n

                    If SP(i).IsActive(MyN) Then
                        MyMax = Max(MyMax, SP(i).S)
                        FTS = True
                    End If
                Next


                Ymin = MyW.Y - MyMax / 2
                Ymax = MyW.Y + MyMax / 2
            Catch ex As Exception
                Ymin = MyW.Y - MyW.S / 2
                Ymax = MyW.Y + MyW.S / 2
            End Try

        ElseIf SL.L3D_Type = 3 Then
            ' Min and Max accept the two offsets in either order.
            Ymin = MyW.Y + Min(SL.L3D_Ymin, SL.L3D_Yplus)
            Ymax = MyW.Y + Max(SL.L3D_Yplus, SL.L3D_Ymin)
        End If

        y1 = Ymin
        y2 = Ymax
    End Sub


    ''' <summary>
    ''' Computes the same slice load as P_FootingWithinSlice, with two differences: ground comes
    ''' from Y_Surface for the stage and wall, and the load is multiplied by the lever arm xC minus
    ''' the midpoint of the loaded x span. Exit Function paths return 0; Exit Try paths continue to
    ''' the lever arm step.
    ''' </summary>
    Function MP_FootingWithinSlice(ByRef F1 As Footing, ByRef MyN As Integer, ByRef y1 As Double, ByRef y2 As Double, ByRef x1 As Double, ByRef x2 As Double, ByRef ST As Stage, ByRef myW As WallInstance, ByRef zB1 As Double, ByRef zB2 As Double, ByRef xC As Double, ByRef zC As Double, ByRef P3 As Project3D_Deep) As Double

        Dim l5 As Double
        Dim l6 As Double
        Dim l7 As Double
        Dim l8 As Double

        Dim Area As Double
        Dim P As Double
        Dim zTop As Double

        Dim xD As Double
        Dim xL As Double
        Dim xR As Double


        Dim II As Boolean

        MP_FootingWithinSlice = 0
        If F1.IsActive(MyN) = False Then Exit Function


        l7 = F1.x + F1.Bx / 2
        l8 = F1.x - F1.Bx / 2

        P = F1.P(MyN) / (F1.Bx * F1.By)

        Try


            '' Surface load: load over the part of the footing area within the slice

            If F1.IsSurface Then
                Area = F1.A_FootingWithinXY(x1, x2, y1, y2)
                MP_FootingWithinSlice = P * Area
                xL = Min(l7, x2)
                xR = Max(l8, x1)
                ' Exit Try, not Exit Function, so the full-overlap span xL, xR still sets the
                ' lever arm below.
                Exit Try
            End If


            '' If the surface is lower than the footing, there is no load
            zTop = Y_Surface(MyN, F1.x, ST, myW, P3, False)


            If zTop < F1.z(MyN) Then Exit Function
            Area = F1.A_FootingWithinXY(x1, x2, y1, y2)
            If Area <= 0 Then Exit Function  'no load


            '' If the footing is located below the two edges..... then return 0
            If F1.z(MyN) < Min(zB1, zB2) Then Exit Function

            ' Footing at or above both edges (a common elevation included)
            If F1.z(MyN) >= Max(zB1, zB2) Then
                MP_FootingWithinSlice = Area * P
                xL = Min(l7, x2)
                xR = Max(l8, x1)
                Exit Try
            End If

            ' l5 receives the x where the footing elevation crosses the slice base, and l6 the
            ' matching elevation.
            II = LinesIntersect(l7, F1.z(MyN), 0, x1, zB1, x2, zB2, l5, l6)
            If II = False Then Exit Function  ''This would be if the footing was not in the slice. Can't find intersection

            ' Base falling to the right: the loaded span is max(l5, l8) to min(l7, x2). Its
            ' midpoint becomes the load's point of action.
            If zB1 > zB2 Then ' left high

                If l5 >= l7 Then Exit Function
                If l8 <= l7 And l7 > l5 Then
                    xL = Min(l7, x2) : xR = Max(l5, l8)
                    MP_FootingWithinSlice = P * (Area) * (xL - xR) / (Min(l7, x2) - Max(l8, x1))
                    xL = Min(l7, x2)
                    xR = Max(l5, l8)
                    Exit Try
                End If
            End If

            ' Base rising to the right: the loaded span is max(l8, x1) to min(l5, x2). If l5 lies
            ' beyond l7, no branch runs and the result stays 0.
            If zB1 < zB2 Then  ' right high
                If l5 <= l8 Then Exit Function  'no load
                If l5 > l8 And l5 <= l7 Then
                    xL = Min(l5, x2) : xR = Max(l8, x1)
                    MP_FootingWithinSlice = P * (Area) * (xL - xR) / (Min(l7, x2) - Max(l8, x1))
                    Exit Try
                End If
            End If

        Catch ex As Exception

        End Try

        ' Example: xC = 10, xL = 3, xR = 2 gives xD = 10 - 2.5 = 7.5. The arm is positive when the
        ' load's center lies left of xC.
        xD = xC - (xL + xR) / 2


        MP_FootingWithinSlice = MP_FootingWithinSlice * xD

    End Function


    ''' <summary>
    ''' An index out of range, or a list that is Nothing, is ignored and nothing is removed.
    ''' </summary>
    Sub EraseFooting(ByRef F As List(Of Footing), ByVal n As Integer)
        Try
            F.RemoveAt(n)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Finds the design section with the most stages (the first one on ties, since the test is
    ''' strict), then resizes each footing's stage arrays to nMax. When a footing grows, its last
    ''' stage ni is copied into every new stage, using that section. Example: ni = 3 and nMax = 5
    ''' copies stage 3 into stages 4 and 5.
    ''' </summary>
    Sub Footings_RecheckStages(ByRef DS() As DesignSection, ByRef F As List(Of Footing), ByRef P3 As Project3D_Deep)
        If F Is Nothing Then Exit Sub
        Dim nMax As Integer = -1
        Dim iD As Integer
        Dim maxD As Integer = -1
        Dim i As Integer
        Dim ni As Integer
        For i = 0 To DS.GetUpperBound(0)
            If nMax < DS(i).GetNumberOfStages Then
                maxD = i
                nMax = DS(i).GetNumberOfStages
            End If
        Next


        For i = 0 To F.Count - 1
            ' Takes the footing's current stage count from the upper bound of its IsActive array,
            ' which is compared directly with nMax.
            ni = F(i).IsActive.GetUpperBound(0)

            If ni > nMax Then
                ' Shrinking only resizes; no stage data is copied.
                F(i).RedimStages(nMax, True)

            ElseIf ni < nMax Then
                F(i).RedimStages(nMax, True)

                For iD = ni + 1 To nMax
                    F(i).CopyStage(ni, iD, DS(maxD), P3)
                Next
            End If
        Next


    End Sub

End Module
End Namespace
