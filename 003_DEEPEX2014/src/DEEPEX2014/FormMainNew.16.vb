' Hit-tests the cursor against the current design section (nSectionCur) to find which items lie
' under it. Checked items include supports, line, moment and prescribed loads, surcharges,
' footings, stage surface points, trains, tunnels and topo items. Geometric tests compare the
' form-level Xcur/Zcur against stored coordinates, while the pixel-based detectors use MouseCur.
' DetectMultipleItems runs every detector in turn, and each appends matching indices to a ByRef
' array that it grows one slot per hit. Water selection writes the shared SEL_T/SEL_i/SEL_j,
' PointSelectY and UpdateGenTreeNow state. Detect_StageLine returns the segment index and side
' that Split_StageLine needs to insert a new surface vertex.
Imports DEEPEX2014.MainUI.TopoMarkControl.Helpers.GeoPlot

Imports DEEPEX2014.MainUI.TopoMarkControl.Helpers.GeoPlot.Web
Imports DEEPEX2014.MainUI.TopoMarkControl.Helpers.Wms

Imports GeometryLibNet


Namespace DEEPEX2014
Partial Public Class FormMainNew
    Inherits System.Windows.Forms.UserControl

#Region "inFORM"

#End Region

#Region "detect items"

    ''' <summary>
    ''' Fills one ByRef index array for each item kind and returns True when the combined count
    ''' below is at least 1. Each detector writes from index 0 and leaves its array untouched on a
    ''' miss, so callers pass Nothing to avoid stale indices.
    ''' </summary>
    Private Function DetectMultipleItems(ByRef LST_PL() As Integer, ByRef LST_PR() As Integer,
                                ByRef LST_L() As Integer, ByRef LST_S() As Integer, ByRef LST_SP() As Integer, ByRef LST_F() As Integer, ByRef LST_ML() As Integer, ByRef LST_PRES() As Integer, ByRef LST_TRAINS() As Integer, ByRef LST_TUNNELS As List(Of Integer),
                                ByRef P3 As Project3D_Deep,
                                ByRef LTOP As List(Of Integer), ByRef LSENS As List(Of Integer)) As Boolean
        ' Holds the sum of the per-kind upper bounds. It starts at -1, but that value is
        ' overwritten at the sum.
        Dim N As Integer = -1
        Dim nL As Integer
        Dim nS As Integer
        Dim nSP As Integer
        Dim nF As Integer
        Dim nPL As Integer
        Dim nPR As Integer
        Dim nTRAINS As Integer
        Dim nTUNNELS As Integer
        Dim selected As Boolean = False
        ' Footings, stage points and trains are tested against this stage of the section only.
        Dim ST As Integer = P3.DesignSections(nSectionCur).StageCur

        ' Topo and sensor hits come back as lists that replace the ByRef arguments outright. The
        ' array detectors below only append to what they are given.
        LTOP = TopoUpdateDetectionPathStatus(MouseCur.X, MouseCur.Y, False)
        LSENS = SensorConnectUpdateDetectionPathStatus(MouseCur.X, MouseCur.Y, P3.DesignSections(nSectionCur), False)

        ' These detectors read Xcur/Zcur directly, so those fields must already hold the cursor
        ' position in model coordinates.
        DetectMultipleSupports(LST_SP, P3)

        DetectMultipleLineLoads(LST_L, P3)

        DetectMultipleSurcharges(LST_S, P3)

        DetectFootings(LST_F, ST, Xcur, Zcur, P3.DesignSections(nSectionCur), P3)

        ' Stage surface points are always tested on Staging(0), the first staging of the section,
        ' at stage ST.
        DetectMultipleStagePointL(P3.DesignSections(nSectionCur).Staging(0).S(ST), Xcur, Zcur, LST_PL)

        DetectMultipleStagePointR(P3.DesignSections(nSectionCur).Staging(0).S(ST), Xcur, Zcur, LST_PR)

        DetectMultipleMomentLoads(LST_ML, P3)

        DetectMultiplePrescribedLoads(LST_PRES, P3)

        ' Trains and tunnels are hit-tested in pixels via MouseCur rather than in model
        ' coordinates.
        DetectTrainsPixel(LST_TRAINS, ST, MouseCur.X, MouseCur.Y, P3.DesignSections(nSectionCur), False)

        LST_TUNNELS = TunnelInstance.ReturnDetectedTunnelList(MouseCur.X, MouseCur.Y, P3.DesignSections(nSectionCur).TunnelInstances)

        ' Each array that holds hits adds its upper bound, which is one less than its hit count,
        ' and a Nothing array adds 0.
        If Not LST_SP Is Nothing Then nSP = LST_SP.GetUpperBound(0)
        If Not LST_L Is Nothing Then nL = LST_L.GetUpperBound(0)
        If Not LST_S Is Nothing Then nS = LST_S.GetUpperBound(0)
        If Not LST_F Is Nothing Then nF = LST_F.GetUpperBound(0)
        If Not LST_PL Is Nothing Then nPL = LST_PL.GetUpperBound(0)
        If Not LST_PR Is Nothing Then nPR = LST_PR.GetUpperBound(0)
        If Not LST_TRAINS Is Nothing Then nTRAINS = LST_TRAINS.GetUpperBound(0)
        If Not LST_TUNNELS Is Nothing Then nTUNNELS += LST_TUNNELS.Count - 1 ' Because Count begins from 1 not zero

        ' For example, two support hits (upper bound 1), no other array hits and one topo hit
        ' (Count 1) give N = 1 + 0 = 1, which returns True.
        N = nSP + nL + nS + nF + nPL + nPR + nTRAINS + nTUNNELS + LTOP.Count - 1

        If N >= 1 Then
            selected = True
        End If

        Return selected

    End Function


#Region "other functions"

    ''' <summary>
    ''' Collects the index of every support whose drawn segment passes within a vertical tolerance
    ''' of (Xcur, Zcur). It returns at once without touching LST_SP when the section has
    ''' DontUseWalls set.
    ''' </summary>
    Private Sub DetectMultipleSupports(ByRef LST_SP() As Integer, ByRef P3 As Project3D_Deep)

        Dim minSP As Integer = -1
        Dim N As Integer = -1
        Dim nSP As Integer

        'DETECT SUPPORT including temporaries
        '-------------------------------------------
        If P3.DesignSections(nSectionCur).DontUseWalls Then Exit Sub


        If P3.DesignSections(nSectionCur).Supports.Count = 0 Then GoTo skipsupport
        nSP = P3.DesignSections(nSectionCur).Supports.Count - 1

        Dim i As Integer
        Dim a, dy, dx2, dy2, X1, Z1, X2, Z2 As Double

        ' --- Pixel detection
        Dim distance As Double = 0.5
        ' This is the tolerance in the unit system's length; codes of 2 and above get the smaller
        ' value.
        If P3.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2 Then
            distance = 0.15
        End If
        Dim scaleX As Double = P3.DesignSections(nSectionCur).GlobalXY.ScaleX
        Dim scaleY As Double = P3.DesignSections(nSectionCur).GlobalXY.ScaleY

        ' Supports are tested independently, so overlapping supports all land in the list, in
        ' index order.
        For i = 0 To nSP

            ' The segment runs from the head (X, Z) back along the support's angle by the full
            ' length Lfix + Lfree, giving the tail (X1, Z1).
            a = P3.DesignSections(nSectionCur).Supports(i).Angle * Math.PI / 180
            dy = P3.DesignSections(nSectionCur).Supports(i).Lfix + P3.DesignSections(nSectionCur).Supports(i).Lfree
            X2 = P3.DesignSections(nSectionCur).Supports(i).X
            Z2 = P3.DesignSections(nSectionCur).Supports(i).Z
            X1 = X2 - dy * Math.Cos(a)
            Z1 = Z2 - dy * Math.Sin(a)
            ' Types 3 to 5 replace the tolerance with a pixel count divided by the view scale.
            ' With ScaleY = 10, type 3 gets 4 / 10 = 0.4 in the same coordinates as Xcur/Zcur.
            distance = 0.5
            ' Types 4 and 5 replace the segment's X extent with fixed pixel widths around X: 7.5
            ' px each side for type 4, and 4 px left and 7.5 px right for type 5. Their Z ends
            ' stay those from the angle calculation.
            Select Case P3.DesignSections(nSectionCur).Supports(i).Type
                Case 3
                    distance = 4 / scaleY
                Case 4
                    X1 = P3.DesignSections(nSectionCur).Supports(i).X - 7.5 / scaleX
                    X2 = P3.DesignSections(nSectionCur).Supports(i).X + 7.5 / scaleX
                    distance = 7.5 / scaleY
                Case 5
                    X1 = P3.DesignSections(nSectionCur).Supports(i).X - 4 / scaleX
                    X2 = P3.DesignSections(nSectionCur).Supports(i).X + 7.5 / scaleX
                    distance = 7.5 / scaleY
            End Select

            ' Ordering the ends so that X1 <= X2 lets the range test below work for supports that
            ' point either way.
            If (X2 < X1) Then
                dx2 = X1
                dy2 = Z1
                X1 = X2
                Z1 = Z2
                X2 = dx2
                Z2 = dy2
            End If

            ' Only supports whose X span covers the cursor are tested further. With And, both
            ' comparisons are always evaluated.
            If Xcur >= X1 And Xcur <= X2 Then
                a = 0
                ' A vertical segment (X1 = X2) keeps slope 0, so its line elevation is simply Z1.
                If Not X1 = X2 Then
                    a = (Z2 - Z1) / (X2 - X1)
                End If

                ' Linear interpolation of the segment's elevation at Xcur. For example, (0, 0) to
                ' (4, 2) at Xcur = 1 gives 0.5.
                dy2 = Z1 + a * (Xcur - X1)

                ' A hit needs Zcur within ±distance of the interpolated elevation. N counts hits,
                ' and ReDim Preserve grows the list by one slot each time.
                If Zcur <= dy2 + distance And Zcur >= dy2 - distance Then
                    N += 1
                    ReDim Preserve LST_SP(N)
                    LST_SP(N) = i
                Else
                End If
            Else
            End If

        Next
skipsupport:

    End Sub

    ''' <summary>
    ''' Each surcharge goes to the detector for its kind: surface, on-wall, or any other. Matching
    ''' indices are appended to LST_S.
    ''' </summary>
    Private Sub DetectMultipleSurcharges(ByRef LST_S() As Integer, ByRef P3 As Project3D_Deep)

        Dim i, nS, nSel, ST As Integer
        Dim N As Integer = -1
        Dim selected As Boolean

        ST = P3.DesignSections(nSectionCur).StageCur

        'DETECT SURCHARGE
        '-------------------------------------------

        If P3.DesignSections(nSectionCur).Surcharges.Count = 0 Then GoTo skipsur
        nSel = -1

        ' Any exception ends the scan silently, and LST_S keeps the hits found before it.
        Try
            nS = P3.DesignSections(nSectionCur).Surcharges.Count - 1

            ' Continue For after a surface or wall hit stops one surcharge being appended twice
            ' when it carries both flags.
            For i = 0 To nS
                If P3.DesignSections(nSectionCur).Surcharges(i).IsSurface Then
                    selected = DetectSurfaceSurcharge(P3.DesignSections(nSectionCur).Surcharges(i), ST, Xcur, Zcur, P3.DesignSections(nSectionCur))
                    If selected Then
                        nSel = nSel + 1
                        ReDim Preserve LST_S(nSel)
                        LST_S(nSel) = i
                        Continue For
                    Else
                    End If
                End If
                ' This branch is reached only when the surcharge is not a surface one or the
                ' surface test failed.
                If P3.DesignSections(nSectionCur).Surcharges(i).IsOnWall Then
                    selected = DetectWallSurcharge(P3.DesignSections(nSectionCur).Surcharges(i), ST, Xcur, Zcur, P3.DesignSections(nSectionCur))
                    If selected Then
                        nSel = nSel + 1
                        ReDim Preserve LST_S(nSel)
                        LST_S(nSel) = i
                        Continue For
                    Else
                    End If
                End If
                ' The generic test runs only when neither flag is set. A flagged surcharge that
                ' misses its own test is therefore never tested here.
                If P3.DesignSections(nSectionCur).Surcharges(i).IsOnWall = False And P3.DesignSections(nSectionCur).Surcharges(i).IsSurface = False Then
                    selected = DetectSurcharge(P3.DesignSections(nSectionCur).Surcharges(i), ST, Xcur, Zcur, P3.DesignSections(nSectionCur))
                    If selected Then
                        nSel = nSel + 1
                        ReDim Preserve LST_S(nSel)
                        LST_S(nSel) = i

                    Else
                    End If
                Else
                End If
            Next

        Catch
        End Try

skipsur:
    End Sub

    ''' <summary>
    ''' Appends the index of every line load that DetectLineLoad reports as under (Xcur, Zcur) for
    ''' the current stage.
    ''' </summary>
    Private Sub DetectMultipleLineLoads(ByRef LST_L() As Integer, ByRef P3 As Project3D_Deep)

        If P3.DesignSections(nSectionCur).LineLoads.Count = 0 Then Exit Sub
        Dim i As Integer
        Dim nL As Integer
        Dim minL As Integer = -1
        Dim selected As Boolean
        Dim nSel As Integer = -1
        Dim ST As Integer = P3.DesignSections(nSectionCur).StageCur
        ' Exceptions are swallowed, so a failing load ends the scan and keeps the earlier hits.
        Try
            nL = P3.DesignSections(nSectionCur).LineLoads.Count - 1

            For i = 0 To nL
                selected = DetectLineLoad(P3.DesignSections(nSectionCur).LineLoads(i), ST, Xcur, Zcur, P3.DesignSections(nSectionCur))
                If selected Then
                    minL = i
                    nSel = nSel + 1
                    ReDim Preserve LST_L(nSel)
                    LST_L(nSel) = i
                End If
            Next
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Appends the index of each left-side surface vertex that lies inside a square of half-width
    ''' distance centred on (X, Y). The tolerance is 1, or 0.3 for unit system codes of 2 and above.
    ''' </summary>
    Private Sub DetectMultipleStagePointL(ByVal MyST As MOD_StageClass.Stage, ByVal X As Double, ByVal Y As Double, ByRef LST_PL() As Integer)

        Dim distance As Double = 1
        If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2 Then
            distance = 0.3
        End If

        'STAGE LINE DETECTION
        '-------------------------------------------
        Dim minL As Object = -1
        Dim i, ni As Integer
        Dim nSel As Integer = -1

        ' There is no guard here, so SurfaceL must already be allocated.
        ni = MyST.SurfaceL.GetUpperBound(0)

        For i = 0 To ni

            ' Both the Y and X tolerances must hold. For example, with distance 1, a vertex at
            ' (10, 5) matches a cursor at (10.8, 4.3).
            If Y >= MyST.SurfaceL(i).Y - distance And Y <= MyST.SurfaceL(i).Y + distance Then
                If X >= MyST.SurfaceL(i).X - distance And X <= MyST.SurfaceL(i).X + distance Then
                    nSel = nSel + 1
                    ReDim Preserve LST_PL(nSel)
                    LST_PL(nSel) = i

                Else
                    Continue For
                End If

            Else
                Continue For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Same box test as the left-side version, applied to the right-side surface vertices.
    ''' </summary>
    Private Sub DetectMultipleStagePointR(ByVal MyST As MOD_StageClass.Stage, ByVal X As Double, ByVal Y As Double, ByRef LST_PR() As Integer)

        Dim distance As Double = 1
        If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2 Then
            distance = 0.3
        End If

        'STAGE LINE DETECTION
        '-------------------------------------------
        Dim minL As Object = -1
        Dim i, ni As Integer
        Dim nSel As Integer = -1

        ni = MyST.SurfaceR.GetUpperBound(0)

        For i = 0 To ni

            If Y >= MyST.SurfaceR(i).Y - distance And Y <= MyST.SurfaceR(i).Y + distance Then
                If X >= MyST.SurfaceR(i).X - distance And X <= MyST.SurfaceR(i).X + distance Then
                    nSel = nSel + 1
                    ReDim Preserve LST_PR(nSel)
                    LST_PR(nSel) = i

                Else
                    Continue For
                End If

            Else
                Continue For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Appends the index of every moment load that DetectMomentLoad matches. It is
    ''' swallowed-exception tolerant in the same way as the line loads.
    ''' </summary>
    Private Sub DetectMultipleMomentLoads(ByRef LST_L() As Integer, ByRef P3 As Project3D_Deep)

        If P3.DesignSections(nSectionCur).MomentLoads.Count = 0 Then Exit Sub
        Dim i, nL, minL, nSel, ST As Integer
        Dim selected As Boolean
        minL = -1
        nSel = -1
        ST = P3.DesignSections(nSectionCur).StageCur
        Try
            nL = P3.DesignSections(nSectionCur).MomentLoads.Count - 1

            For i = 0 To nL
                selected = DetectMomentLoad(P3.DesignSections(nSectionCur).MomentLoads(i), ST, Xcur, Zcur, P3.DesignSections(nSectionCur))
                If selected Then
                    minL = i
                    nSel = nSel + 1
                    ReDim Preserve LST_L(nSel)
                    LST_L(nSel) = i
                End If
            Next
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Appends the index of every prescribed load that DetectPrescribedLoad matches at the current
    ''' stage.
    ''' </summary>
    Private Sub DetectMultiplePrescribedLoads(ByRef LST_L() As Integer, ByRef P3 As Project3D_Deep)

        If P3.DesignSections(nSectionCur).PrescribedLoads.Count = 0 Then Exit Sub
        Dim i, nL, minL, nSel, ST As Integer
        Dim selected As Boolean
        minL = -1
        nSel = -1
        ST = P3.DesignSections(nSectionCur).StageCur
        Try
            nL = P3.DesignSections(nSectionCur).PrescribedLoads.Count - 1

            For i = 0 To nL
                selected = DetectPrescribedLoad(P3.DesignSections(nSectionCur).PrescribedLoads(i), ST, Xcur, Zcur, P3.DesignSections(nSectionCur))
                If selected Then
                    minL = i
                    nSel = nSel + 1
                    ReDim Preserve LST_L(nSel)
                    LST_L(nSel) = i
                End If
            Next
        Catch
        End Try

    End Sub

    'WATER
    '-------------------------------------------

    Private Function WaterDetectInForm(ByRef nDES1 As Integer, ByRef nDES As Integer, ByRef selectedItemChanged As Boolean, ByRef StageCur As Integer, ByRef tempGWTindex As Integer, ByRef P3 As Project3D_Deep) As Boolean

        ' Uses the pixel hit from DetectWaterPixel to pick which groundwater region is selected,
        ' set by the cursor's side of the wall(s). Water_EL is evaluated with staging from nDES1,
        ' while wall count and positions come from nDES.
        Dim NW As Integer
        Try
            Dim i As Integer = -1
            i = DetectWaterPixel(P3.DesignSections(nDES1).Staging, MouseCur.X, MouseCur.Y, selectedItemChanged, StageCur)

            ' A negative index means no water table was hit, so the function returns False.
            If i >= 0 Then

                ' SEL_j encodes the region: -1 is left of the wall, 1 is right, and 0 is between
                ' two walls.
                NW = P3.DesignSections(nDES).GetNumberOfWalls
                If NW = 0 Then

                    ' With no walls counted, the first staging's wall X still splits left from
                    ' right.
                    If Xcur <= P3.DesignSections(nDES).Staging(0).MyWall.X Then

                        SEL_T = SEL_ITEM_GROUNDWATER
                        SEL_i = i
                        SEL_j = -1
                        PointSelectY(0) = Water_EL(StageCur, Xcur, P3.DesignSections(nDES1), tempGWTindex, Nothing)
                        UpdateGenTreeNow = True

                        Return True

                    Else

                        SEL_T = SEL_ITEM_GROUNDWATER
                        SEL_i = i
                        SEL_j = 1
                        PointSelectY(0) = Water_EL(StageCur, Xcur, P3.DesignSections(nDES1), tempGWTindex, Nothing)
                        UpdateGenTreeNow = True

                        Return True

                    End If

                ElseIf NW = 1 Then
                    ' With one wall, Staging(0) and Staging(1) give the two wall positions that
                    ' bound the middle region.
                    If Xcur <= P3.DesignSections(nDES).Staging(0).MyWall.X Then

                        SEL_T = SEL_ITEM_GROUNDWATER
                        SEL_i = i
                        SEL_j = -1
                        PointSelectY(0) = Water_EL(StageCur, Xcur, P3.DesignSections(nDES1), tempGWTindex, Nothing)
                        UpdateGenTreeNow = True

                        Return True

                    ElseIf Xcur > P3.DesignSections(nDES).Staging(0).MyWall.X And Xcur <= P3.DesignSections(nDES).Staging(1).MyWall.X Then

                        ' The middle region always reports SEL_i = 0, whatever index was hit.
                        SEL_T = SEL_ITEM_GROUNDWATER
                        SEL_i = 0
                        SEL_j = 0
                        PointSelectY(0) = Water_EL(StageCur, Xcur, P3.DesignSections(nDES1), tempGWTindex, Nothing)
                        UpdateGenTreeNow = True

                        Return True

                    ElseIf Xcur > P3.DesignSections(nDES).Staging(1).MyWall.X Then

                        SEL_T = SEL_ITEM_GROUNDWATER
                        SEL_i = i
                        SEL_j = 1
                        PointSelectY(0) = Water_EL(StageCur, Xcur, P3.DesignSections(nDES1), tempGWTindex, Nothing)
                        UpdateGenTreeNow = True

                        Return True

                    End If
                ElseIf NW > 1 Then

                    ' With more walls, the wall of the staging that was hit decides the side.
                    If Xcur <= P3.DesignSections(nDES).Staging(i).MyWall.X Then

                        SEL_T = SEL_ITEM_GROUNDWATER
                        SEL_i = i
                        SEL_j = -1
                        PointSelectY(0) = Water_EL(StageCur, Xcur, P3.DesignSections(nDES1), tempGWTindex, Nothing)
                        UpdateGenTreeNow = True

                        Return True

                    ElseIf Xcur > P3.DesignSections(nDES).Staging(i).MyWall.X Then

                        SEL_T = SEL_ITEM_GROUNDWATER
                        SEL_i = i
                        SEL_j = 1
                        PointSelectY(0) = Water_EL(StageCur, Xcur, P3.DesignSections(nDES1), tempGWTindex, Nothing)
                        UpdateGenTreeNow = True

                        Return True

                    End If

                End If

            End If

        Catch ex As Exception
        End Try

        ' This is reached on a miss, on an exception, or when no branch applies.
        Return False

    End Function

    ''' <summary>
    ''' Returns the index of the first surface segment on the cursor's side of wall MyW whose
    ''' interpolated elevation at Xcur is within tolerance of Zcur. It also returns that side in
    ''' IsAtLeft, or -1 on no match.
    ''' </summary>
    Private Function Detect_StageLine(ByRef ST As MOD_StageClass.Stage, ByRef IsAtLeft As Boolean, ByRef MyW As WallInstance, ByRef P3 As Project3D_Deep) As Integer

        Dim minL As Integer = -1
        Dim ni As Integer
        Dim a, dx2, dy2, X1, Y1, X2, Y2 As Double
        Dim distance As Double = 0.5
        If P3.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2 Then
            distance = 0.15
        End If
        IsAtLeft = False
        Dim i2 As Integer
        Dim scaleX As Double = P3.DesignSections(nSectionCur).GlobalXY.ScaleX
        Dim scaleY As Double = P3.DesignSections(nSectionCur).GlobalXY.ScaleY

        ' The tolerance is the larger of the unit-based value and 2.5 px in model units. For
        ' example, with ScaleY = 10, 2.5 / 10 = 0.25, so max(0.5, 0.25) = 0.5.
        Dim wMax As Double = 2.5 / scaleY
        distance = Math.Max(distance, wMax)

        ' A cursor exactly at the wall X is treated as the left side.
        If Xcur <= MyW.X Then

            Try
                ' An unallocated surface array throws here, and the jump returns -1.
                ni = ST.SurfaceL.GetUpperBound(0)
            Catch ex As Exception
                GoTo skipstageL
            End Try

            ' Segment i2 joins vertices i2 and i2 + 1, so the loop stops one short of the last
            ' vertex.
            For i2 = 0 To ni - 1

                a = Math.Atan((ST.SurfaceL(i2 + 1).Y - ST.SurfaceL(i2).Y) / (ST.SurfaceL(i2 + 1).X - ST.SurfaceL(i2).X))
                X2 = ST.SurfaceL(i2 + 1).X
                Y2 = ST.SurfaceL(i2 + 1).Y
                X1 = ST.SurfaceL(i2).X
                Y1 = ST.SurfaceL(i2).Y
                If X2 < X1 Then
                    dx2 = X1
                    dy2 = Y1
                    X1 = X2
                    Y1 = Y2
                    X2 = dx2
                    Y2 = dy2
                End If
                ' The test is the same as for supports. The first segment covering Xcur within
                ' tolerance wins, so a shared endpoint goes to the lower index.
                If Xcur >= X1 And Xcur <= X2 Then
                    a = 0
                    If Not X1 = X2 Then
                        a = (Y2 - Y1) / (X2 - X1)
                    End If

                    dy2 = Y1 + a * (Xcur - X1)

                    If Zcur <= dy2 + distance And Zcur >= dy2 - distance Then
                        minL = i2
                        IsAtLeft = True
                        Exit For

                    End If
                Else
                    Continue For
                End If
            Next


        ElseIf Xcur > MyW.X Then


            Try
                ' The right side mirrors the left one using SurfaceR, and IsAtLeft stays False.
                ni = ST.SurfaceR.GetUpperBound(0)
            Catch ex As Exception
                GoTo skipstageL
            End Try

            For i2 = 0 To ni - 1

                a = Math.Atan((ST.SurfaceR(i2 + 1).Y - ST.SurfaceR(i2).Y) / (ST.SurfaceR(i2 + 1).X - ST.SurfaceR(i2).X))
                X2 = ST.SurfaceR(i2 + 1).X
                Y2 = ST.SurfaceR(i2 + 1).Y
                X1 = ST.SurfaceR(i2).X
                Y1 = ST.SurfaceR(i2).Y
                If X2 < X1 Then
                    dx2 = X1
                    dy2 = Y1
                    X1 = X2
                    Y1 = Y2
                    X2 = dx2
                    Y2 = dy2
                End If
                If Xcur >= X1 And Xcur <= X2 Then
                    a = 0
                    If Not X1 = X2 Then
                        a = (Y2 - Y1) / (X2 - X1)
                    End If

                    dy2 = Y1 + a * (Xcur - X1)

                    If Zcur <= dy2 + distance And Zcur >= dy2 - distance Then
                        minL = i2
                        IsAtLeft = False
                        Exit For

                    End If
                Else
                    Continue For
                End If
            Next

        End If

skipstageL:

        Return minL

    End Function

    ''' <summary>
    ''' Inserts a vertex at X into segment nL (between vertices nL and nL + 1) of the side chosen by
    ''' IsAtLeft. This matches the index and side returned by Detect_StageLine.
    ''' </summary>
    Private Sub Split_StageLine(ByRef myN As Integer, ByRef X As Double, ByRef ST As MOD_StageClass.Stage, ByRef nL As Integer, ByRef IsAtLeft As Boolean, ByRef MyW As WallInstance, ByRef P3 As Project3D_Deep)

        Dim j, ni As Integer
        Dim I As Integer = nL + 1
        Dim Y As Double

        ' IsAtLeft selects exactly one of the two blocks, so only one surface array is ever
        ' changed.
        If IsAtLeft = True Then

            ' When X coincides with an endpoint the surface is left unchanged, so no duplicate
            ' vertex is created.
            If X = ST.SurfaceL(nL + 1).X Or X = ST.SurfaceL(nL).X Then
                Exit Sub
            End If

            ' The new vertex takes the surface elevation computed at X, so the profile shape is
            ' kept.
            Y = MOD_DeepCalculator.Y_Surface(myN, X, ST, MyW, P3, False)

            ni = ST.SurfaceL.GetUpperBound(0)
            ' The array grows by one slot, and the shift below makes room at index nL + 1.
            ReDim Preserve ST.SurfaceL(ni + 1)

            ' Shifting runs from the old last vertex down to nL + 1 so no value is overwritten
            ' before it moves. For example, with upper bound 3 and nL = 1, it copies 3 to 4, then
            ' 2 to 3, and writes X into 2.
            For j = ni To nL + 1 Step -1
                ST.SurfaceL(j + 1).X = ST.SurfaceL(j).X
                ST.SurfaceL(j + 1).Y = ST.SurfaceL(j).Y
            Next

            ST.SurfaceL(I).X = X
            ST.SurfaceL(I).Y = Y

        End If
        ' The right-side insertion works exactly as the left.
        If IsAtLeft = False Then

            If X = ST.SurfaceR(nL + 1).X Or X = ST.SurfaceR(nL).X Then
                Exit Sub
            End If

            Y = MOD_DeepCalculator.Y_Surface(myN, X, ST, MyW, P3, False)

            ni = ST.SurfaceR.GetUpperBound(0)
            ReDim Preserve ST.SurfaceR(ni + 1)

            For j = ni To nL + 1 Step -1
                ST.SurfaceR(j + 1).X = ST.SurfaceR(j).X
                ST.SurfaceR(j + 1).Y = ST.SurfaceR(j).Y
            Next

            ST.SurfaceR(I).X = X
            ST.SurfaceR(I).Y = Y

        End If
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Runs on each mouse click, and any exception is swallowed so a click never breaks the
    ''' control.
    ''' </summary>
    Private Sub ME_Mouse_ToolTip(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick

        Try

            ' A left double click is recorded as a user double click only when no draw command is
            ' active.
            If e.Clicks = 2 And e.Button = Windows.Forms.MouseButtons.Left Then
                If Not DeepCommandManager.IsDrawButtonPushed() Then
                    UserDoubleClick = True
                End If
            End If

            'TOOLTIP DISPLAY
            '----------------------------------------------------------
            If e.Button = Windows.Forms.MouseButtons.Left And e.Clicks = 1 Then

                ' A single left click runs the tooltip hit test against the whole project.
                DetectMouseIsOver_ToolTip(Project3D)

            End If

        Catch ex As Exception
        End Try

    End Sub

End Class
End Namespace
