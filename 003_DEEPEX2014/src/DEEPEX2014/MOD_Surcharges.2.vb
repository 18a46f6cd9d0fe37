' Draws uniform area surcharges on a section graph, turns them into lateral wall pressures, finds
' which surcharge lies under a picked point, maintains point load arrays and sums point-load
' stresses at arrays of points. Every routine first clamps the load-case index to the upper bound
' of the load's IsActive array, so a case number past the end reuses the last entry, and then
' skips inactive loads. Pressure and stress results are added with += into the caller's arrays
' (MyW.QpresI/QpresJ, qX, qZ), so the caller must zero them before the first load is applied and
' can then stack several loads into the same arrays.
Imports System.Drawing.Drawing2D
Imports Clipper2Lib
Imports DeepEx
Imports DeepEx.ZedGraphX
Imports DeepExLink
Imports MathNet.Numerics.Differentiation
Imports Newtonsoft.Json
Imports OpenTK.Graphics.ES11
Imports Prokon.SectionLibrary
Imports Prokon.SectionLibrary.Reinforcing
Imports Triangle.Converter
Imports ZedGraph

Namespace DEEPEX2014
Partial Module MOD_Surcharges


    Public Sub UniformSurcharge_Draw_SpecifiedX1X2(ByRef MyN1 As Integer, ByRef g As Graphics, ByRef MySU As UniformAreaSurcharge, ByRef Yint As Double, Xo As Integer, Yo As Integer, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByVal SCLload As Double, ByRef MyFont As Font, ByRef x1 As Double, ByRef x2 As Double)

        Dim MaxArrowLines As Integer = 8
        Dim SCL As Double = SCLload
        Dim Al As Integer = 8


        Dim i As Integer, ii As Integer, ix1 As Integer, ix2 As Integer, iy1 As Integer, iy2 As Integer, ixxx As Integer
        Dim PenS As New Pen(Drawing.Color.DimGray)
        Dim BrushS3 As New SolidBrush(Drawing.Color.Red)
        Try

        Dim xscale As Double = MyG.ScaleX
        Dim yscale As Double = MyG.ScaleY
        Dim xScaleNo As Integer
        Dim yScaleNo As Integer
        Dim rx As Double
        Dim ry As Double
        Dim INarrow As Integer = 0
        Dim MyC As Integer
        Dim Ua As Double
        Dim Up As Double
        ' Clamped load-case index, used for Z, qZ and IsActive alike.
        Dim MyWall As Integer = Math.Min(MyN1, MySU.IsActive.GetUpperBound(0))
        Dim PS(1) As Double
        PS(0) = x1
        PS(1) = x2
        If PS.GetUpperBound(0) < 1 Then
            Exit Sub
        End If
        ' The strip is skipped when its elevation lies outside [Ymin, Ymax), the upper bound being
        ' excluded.
        If MySU.Z(MyWall) >= MyG.Ymax Or MySU.Z(MyWall) < MyG.Ymin Then Exit Sub 'Outside the vertical range of the graph
        ix2 = PS.GetUpperBound(0)
        ' Only strips lying wholly left or wholly right of the graph are skipped; a strip that
        ' spans an edge is drawn unclipped.
        If PS(0) <= MyG.Xmin And PS(ix2) <= MyG.Xmin Then Exit Sub 'Left of graph
        If PS(0) >= MyG.Xmax And PS(ix2) >= MyG.Xmax Then Exit Sub 'Right of graph

        ' With a reversed axis the reference edge becomes the maximum and the sign flips: for
        ' Xmin=0, Xmax=10 and scale 20, x=3 maps to Xo+60 normally and to Xo+(3-10)*-1*20 = Xo+140
        ' when reversed.
        If MyG.ReverseX = False Then xScaleNo = 1 Else xScaleNo = -1
        If MyG.ReverseX = False Then rx = MyG.Xmin Else rx = MyG.Xmax
        If MyG.ReverseY = False Then yScaleNo = 1 Else yScaleNo = -1
        If MyG.ReverseY = False Then ry = MyG.Ymin Else ry = MyG.Ymax
        PenS.Width = 1.0!
        ix1 = Xo + (PS(0) - rx) * xScaleNo * xscale
        iy1 = Yo + (MySU.Z(MyWall) - ry) * yScaleNo * yscale
        PenS.Color = MySU.MyColor
        ' Active loads are drawn solid, 2 px wide, in the load's colour; inactive loads are drawn
        ' dashed, 1 px wide, in dim grey.
        If MySU.IsActive(MyWall) = True Then
            PenS.Color = MySU.MyColor
            PenS.Width = 2.0!
            PenS.DashStyle = DashStyle.Solid
            BrushS3.Color = Drawing.Color.DimGray
        Else
            PenS.Color = Drawing.Color.DimGray
            PenS.Width = 1.0!
            PenS.DashStyle = DashStyle.Dash
        End If

        Ua = System.Math.Round(MySU.qZ(MyWall), 3)
        Up = System.Math.Round(MySU.qZ(MyWall), 3) * SCL

        ' The top line sits Up pixels from the base line at iy1 and joins the arrow tails.
        ixxx = iy1 - Up
        ' PS holds start/end pairs, so the loop steps by 2 and reads i and i+1.
        For i = 0 To PS.GetUpperBound(0) Step 2
            ix1 = Xo + (PS(i) - rx) * xScaleNo * xscale
            ix2 = Xo + (PS(i + 1) - rx) * xScaleNo * xscale

            DrawLeader(g, ix1, iy1, Up, Math.PI / 2, Al, 0, CStr(Ua), PenS, MyFont)
            DrawLeader(g, ix2, iy1, Up, Math.PI / 2, Al, 0, CStr(Ua), PenS, MyFont)
            ' The intermediate arrows start at the smaller pixel, so for ix1=100 and ix2=230
            ' arrows fall at 100, 150 and 200, plus the end arrows at 100 and 230.
            If Math.Abs(ix2 - ix1) > 50 Then
                For ipi = Math.Min(ix1, ix2) To Math.Max(ix1, ix2) Step 50
                    DrawLeader(g, ipi, iy1, Up, Math.PI / 2, Al, 0, CStr(Ua), PenS, MyFont)
                Next
            End If
            g.DrawLine(PenS, ix1, ixxx, ix2, ixxx)
            g.DrawLine(PenS, ix1, iy1, ix2, iy1)


        Next
        Finally
            ' The Finally block also runs on the early Exit Sub paths, so the pen and brush are
            ' disposed on every path.
            PenS.Dispose()
            BrushS3.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Adds the lateral pressure from a uniform area surcharge to one wall's results for the given
    ''' load case. Global-only loads, loads tied to another wall (Windex -1 means any wall) and
    ''' inactive loads are skipped. The pressures are computed from the wall's start elevation down
    ''' to the last result row, using two calls to CALC_UniformAreaSurchargeQx that differ only in
    ''' the Poisson-like arrays passed. The factor from LoadFactor_UniformAreaSurcharge is
    ''' multiplied by the stage's mElasticLoads.
    ''' </summary>
    Public Sub UniformSurcharge_PlaceToWall(ByRef MyN1 As Integer, ByRef U As UniformAreaSurcharge, ByRef ST As Stage, ByRef MyW As WallResults, ByRef Windex As Integer, ByRef MyU As Integer, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef MyIndex As Integer, ByRef DS As DesignSection, ByRef DR_Side As Integer, ByRef EchoString As String, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef P3 As Project3D_Deep)
        '13/07/2010: First coded.  Based on functions for PointSurcharges and TriangleSurcharges.
        '14/07/2010: Changed surcharge calcs to "Average" method
        '30/06/2011: Changed to new U.X, U.Y, U.Z arrays.
        '04/01/2013: Added MyU parameter to CALC_UniformAreaSurchargeQx
        Dim i As Integer
        Dim ii As Integer
        Dim j As Integer
        Dim N1 As Integer
        Dim N2 As Integer
        Dim ANS As DialogResult

        If U.LoadIsGlobalOnly Then Exit Sub

        N1 = Math.Min(MyN1, U.IsActive.GetUpperBound(0))
        If U.Windex <> Windex And U.Windex <> -1 Then Exit Sub
        If U.IsActive(N1) = False Then Exit Sub

        Dim LXL As Integer
        Dim CalcQx() As Double
        Dim CalcQz() As Double
        Dim vDa() As Double
        Dim vDp() As Double
        Dim nDp() As Double
        Dim mDp() As Double
        Dim dPf() As Double
        Dim xWall() As Double
        Dim yWall() As Double
        Dim ELa As Double
        Dim ELp As Double
        Dim Xval As Double
        Dim Yval As Double
        Dim indexEl As Integer
        Dim NCheck As Integer
        ' The elevation where pressures start is capped at the load's own level, so a load buried
        ' below ground starts at its own depth. The left side uses the last vertex of SurfaceL and
        ' the right side uses the first vertex of SurfaceR.
        ELa = Math.Min(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, U.Z(N1))
        ELp = Math.Min(ST.SurfaceR(0).Y, U.Z(N1))
        Dim LoadFactor = 1.0
        LoadFactor = LoadFactor_UniformAreaSurcharge(N1, U, MyIndex, DS, ST, tempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor)
        LoadFactor *= ST.mElasticLoads


        Dim lxxx As Double = 1.0#
        Dim Fu As Integer = 5

        ' For unit systems 2 and up, lxxx is 0.25 scaled by the length ratio between
        ' UnitConvert(1) and UnitConvert(MyU-1); otherwise it stays 1.
        If MyU >= 2 Then
            lxxx = 0.25 * UnitConvert(1).L / UnitConvert(MyU - 1).L
        End If

        ' Only the load polygon's first vertex is used to decide which side of the wall the load
        ' is on.
        Dim xU(0) As Double
        xU(0) = U.X(0)
        Dim yU(0) As Double
        yU(0) = U.Y(0)
        Dim xWa As Double
        Dim ywa As Double
        xWa = MyW.RES.x
        ywa = MyW.RES.y
        ' For an angled section, the wall point for Windex>0 is projected along the section
        ' direction from Staging(0).MyWall. The load vertex is rotated by minus the angle about
        ' the same point, so the side test below is done in section coordinates.
        If DS.AngleFromY <> 0 Then
            If Windex > 0 Then
                xWa = DS.Staging(0).MyWall.X + (MyW.RES.x - DS.Staging(0).MyWall.X) * Math.Cos(RAD(DS.AngleFromY))
                ywa = DS.Staging(0).MyWall.Y + (MyW.RES.x - DS.Staging(0).MyWall.X) * Math.Sin(RAD(DS.AngleFromY))

            End If
            Rotate_Coordinates(xU(0), yU(0), DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, -RAD(DS.AngleFromY))
        End If


        Try

            ' A load on or left of RES.x acts on the left face and its pressures are kept positive
            ' (NCheck -1). Otherwise it acts on the right face, offset by the section width (split
            ' into cos/sin parts when the section is angled), and its pressures are made negative.
            If xU(0) <= MyW.RES.x Then
                indexEl = MOD_Walls.Find_iAtEL(MyW, ELa)
                Xval = MyW.RES.x
                NCheck = -1

            Else
                indexEl = MOD_Walls.Find_iAtEL(MyW, ELp)
                If DS.AngleFromY = 0 Then
                    Xval = MyW.RES.x + DS.GetWallSection(Windex, P3).GetSectionWidth
                Else
                    Xval = xWa + DS.GetWallSection(Windex, P3).GetSectionWidth * Math.Cos(RAD(DS.AngleFromY))
                    ywa = ywa + DS.GetWallSection(Windex, P3).GetSectionWidth * Math.Sin(RAD(DS.AngleFromY))
                End If
                xWa = Xval
                NCheck = 1

            End If
            ' Nothing is added when the start row is at or past the last result row.
            If indexEl >= MyW.QpresI.GetUpperBound(0) Then Exit Sub
            ' Example: a QpresI upper bound of 50 and indexEl=12 give LXL=38, which is 39 points.
            LXL = MyW.QpresI.GetUpperBound(0) - indexEl

            ReDim CalcQx(LXL)
            ReDim CalcQz(LXL)
            ReDim vDp(LXL)
            ReDim mDp(LXL)
            ReDim dPf(LXL)
            ReDim xWall(LXL)
            ReDim yWall(LXL)


            ' Every point shares the same plan position on the wall face; only the depth from
            ' RES.EL varies.
            For i = 0 To LXL
                j = i + indexEl
                dPf(i) = MyW.RES.EL(j)
                xWall(i) = xWa
                yWall(i) = ywa
                vDp(i) = MyW.nPoissonI(j)
                mDp(i) = MyW.nPoissonJ(j)

            Next
            Call CALC_UniformAreaSurchargeQx(N1, CalcQx, xWall, yWall, dPf, vDp, U, lxxx, Fu, LoadFactor, RAD(DS.AngleFromY))

            Call CALC_UniformAreaSurchargeQx(N1, CalcQz, xWall, yWall, dPf, mDp, U, lxxx, Fu, LoadFactor, RAD(DS.AngleFromY))


            For i = 0 To LXL
                ii = i + indexEl


                ' Negative computed values are dropped before the side sign is applied: -0.4 on
                ' the left becomes 0, and 2.5 on the right becomes -2.5.
                If NCheck = -1 Then
                    CalcQx(i) = Math.Max(CalcQx(i), 0.0#)
                    CalcQz(i) = Math.Max(CalcQz(i), 0.0#)
                ElseIf NCheck = 1 Then
                    CalcQx(i) = -Math.Max(CalcQx(i), 0.0#)
                    CalcQz(i) = -Math.Max(CalcQz(i), 0.0#)
                End If
                ' The results are written to column MyN1 as passed, not the clamped N1, so
                ' QpresI/QpresJ must have that column.
                MyW.QpresI(ii, MyN1) += CalcQx(i)
                MyW.QpresJ(ii, MyN1) += CalcQz(i)

            Next
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Variant of the wall placement for a wall instance in a building model. The load factor comes
    ''' in as LoadFactorM, and the Windex and global-only checks are not applied. The load's first
    ''' vertex is transformed about the instance origin (MyWi.X, MyWi.Y) by THETAdeg before the side
    ''' test. The right face sits at MyWi.X + MyWi.W, and the angle is passed to the pressure calls
    ''' in radians.
    ''' </summary>
    Public Sub UniformSurcharge_PlaceToWallBLDG(ByRef MyN1 As Integer, ByRef U As UniformAreaSurcharge, ByRef ST As Stage, ByRef MyW As WallResults, ByRef MyU As Integer, LoadFactorM As Double, ByRef MyWi As WallInstance, ByRef THETAdeg As Double)
        '13/07/2010: First coded.  Based on functions for PointSurcharges and TriangleSurcharges.
        '14/07/2010: Changed surcharge calcs to "Average" method
        '30/06/2011: Changed to new U.X, U.Y, U.Z arrays.
        '01/07/2011: Changed to Generic TopMARK versioning
        '04/01/2013: Added MyU parameter to CALC_UniformAreaSurchargeQx
        '01/01/2024: Fixed problem where load is not on wall back.
        '25/10/2024: Allow Weighting factor for ACI and AS loads.
        Dim i As Integer
        Dim ii As Integer
        Dim j As Integer
        Dim N1 As Integer
        Dim N2 As Integer
        Dim ANS As DialogResult
        N1 = Math.Min(MyN1, U.IsActive.GetUpperBound(0))
        If U.IsActive(N1) = False Then Exit Sub

        Dim LXL As Integer
        Dim CalcQx() As Double
        Dim CalcQz() As Double
        Dim vDa() As Double
        Dim vDp() As Double
        Dim nDp() As Double
        Dim mDp() As Double
        Dim dPf() As Double
        Dim xWall() As Double
        Dim yWall() As Double
        Dim ELa As Double
        Dim ELp As Double
        Dim Xval As Double
        Dim Yval As Double
        Dim indexEl As Integer
        Dim NCheck As Integer
        ELa = Math.Min(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, U.Z(N1))
        ELp = Math.Min(ST.SurfaceR(0).Y, U.Z(N1))
        LoadFactorM *= ST.mElasticLoads


        Dim lxxx As Double = 1.0#
        Dim Fu As Integer = 5

        If MyU >= 2 Then
            lxxx = 0.25 * UnitConvert(1).L / UnitConvert(MyU - 1).L
        End If
        Try
            Dim u2 As Double
            Dim xU() As Double
            Dim yU() As Double
            u2 = U.X(0)

            ' Without rotation the raw X of the first vertex is compared with RES.x directly.
            If THETAdeg <> 0.0 Then

                ReDim xU(0)
                ReDim yU(0)
                xU(0) = U.X(0)
                yU(0) = U.Y(0)


                Call MOD_Math.TransformCoordinatesXref(xU, yU, MyWi.X, MyWi.Y, THETAdeg, False)
                u2 = xU(0)
            End If


            If u2 <= MyW.RES.x Then
                indexEl = MOD_Walls.Find_iAtEL(MyW, ELa)
                Xval = MyW.RES.x
                NCheck = -1

            Else
                indexEl = MOD_Walls.Find_iAtEL(MyW, ELp)
                Xval = MyWi.X + MyWi.W
                NCheck = 1

            End If
            ' The same row range, sign clamping and column accumulation as in
            ' UniformSurcharge_PlaceToWall follow.
            If indexEl >= MyW.QpresI.GetUpperBound(0) Then Exit Sub
            Dim theta1 As Double = RAD(THETAdeg)
            LXL = MyW.QpresI.GetUpperBound(0) - indexEl

            ReDim CalcQx(LXL)
            ReDim CalcQz(LXL)
            ReDim vDp(LXL)
            ReDim mDp(LXL)
            ReDim dPf(LXL)
            ReDim xWall(LXL)
            ReDim yWall(LXL)

            For i = 0 To LXL
                j = i + indexEl
                dPf(i) = MyW.RES.EL(j)
                xWall(i) = Xval
                yWall(i) = MyW.RES.y
                vDp(i) = MyW.nPoissonI(j)
                mDp(i) = MyW.nPoissonJ(j)

            Next
            Call CALC_UniformAreaSurchargeQx(N1, CalcQx, xWall, yWall, dPf, vDp, U, lxxx, Fu, LoadFactorM, theta1)

            Call CALC_UniformAreaSurchargeQx(N1, CalcQz, xWall, yWall, dPf, mDp, U, lxxx, Fu, LoadFactorM, theta1)


            For i = 0 To LXL
                ii = i + indexEl
                If NCheck = -1 Then
                    CalcQx(i) = Math.Max(CalcQx(i), 0.0#)
                    CalcQz(i) = Math.Max(CalcQz(i), 0.0#)
                ElseIf NCheck = 1 Then
                    CalcQx(i) = -Math.Max(CalcQx(i), 0.0#)
                    CalcQz(i) = -Math.Max(CalcQz(i), 0.0#)
                End If
                MyW.QpresI(ii, MyN1) += CalcQx(i)
                MyW.QpresJ(ii, MyN1) += CalcQz(i)

            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when plan point (X, Yint) falls inside the load polygon and Z is within a
    ''' tolerance of the load's elevation. The tolerance is 1.0 by default, 0.3 for unit system 2,
    ''' and 0.3 scaled by the UnitConvert length ratio for higher systems.
    ''' </summary>
    Public Function Detect_UniformSurcharge_AtXYZ(ByRef U As UniformAreaSurcharge, MyN1 As Integer, X As Double, Z As Double, ByRef Yint As Double, ByRef MyU As Integer) As Boolean
        Dim i As Integer
        Dim ii As Integer
        Dim PS() As Double
        Dim line1 As Integer
        Dim line2 As Integer
        Dim FOUND As Boolean
        Dim ZTOL As Double = 1.0
        If MyU = 2 Then
            ZTOL = 0.3 'ft
        ElseIf MyU > 2 Then
            ZTOL = 0.3 * UnitConvert(1).L / UnitConvert(MyU - 1).L
        End If
        Dim iArray As Integer

        Detect_UniformSurcharge_AtXYZ = False
        Try
            ' If IsActive cannot be read, the function exits and returns False.
            ii = Math.Min(MyN1, U.IsActive.GetUpperBound(0))
        Catch ex As Exception
            Exit Function
        End Try
        If Z > U.Z(ii) + ZTOL Or Z < U.Z(ii) - ZTOL Then
            Exit Function

        End If

        Try
            ' The polygon is cut by the line Y=Yint (arguments are passed Y-first), giving X
            ' crossings in PS that are read as start/end pairs.
            FOUND = Inter_ClosedPath_MultiYatX(U.Y, U.X, PS, Yint, True, True)
        Catch ex As Exception
            FOUND = False
        End Try
        If FOUND Then
            line2 = PS.GetUpperBound(0)
            If line2 < 1 Then Exit Function
        End If
        Try
            ' A hit is accepted on either boundary of any pair; an exception while reading the
            ' pairs leaves the result False.
            For iArray = 0 To line2 Step 2
                If X >= Math.Min(PS(iArray), PS(iArray + 1)) And X <= Math.Max(PS(iArray), PS(iArray + 1)) Then
                    Return True
                End If
            Next
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns the index of the first surcharge that Detect_UniformSurcharge_AtXYZ reports as hit,
    ''' or -1 when none is hit or an exception occurs; earlier entries take priority over later
    ''' ones.
    ''' </summary>
    Public Function Detect_UniformSurcharges(ByRef U() As UniformAreaSurcharge, MyN1 As Integer, X As Double, Z As Double, ByRef Yint As Double, ByRef MyU As Integer) As Integer
        Dim i As Integer
        Dim FOUND As Boolean
        Detect_UniformSurcharges = -1
        Try
            For i = 0 To U.GetUpperBound(0)
                FOUND = Detect_UniformSurcharge_AtXYZ(U(i), MyN1, X, Z, Yint, MyU)
                If FOUND Then
                    Detect_UniformSurcharges = i
                    Exit Function
                End If
            Next

        Catch ex As Exception
        End Try

    End Function


    ''' <summary>
    ''' Appends one point load. When U is Nothing, GetUpperBound throws, LX01 becomes -1, and the
    ''' first load is created at index 0. Later loads copy every value from the previous load
    ''' through CopyTo and are then renamed after their index, for example "Point load 3".
    ''' </summary>
    Public Sub PointLoad_Add(ByRef U() As PointLoad, ByRef MyN As Integer, ByRef Z1() As Double, ByRef X1 As Double, ByRef Y1 As Double)
        Dim i As Integer
        Dim LX01 As Integer


        Try
            LX01 = U.GetUpperBound(0)
        Catch ex As Exception
            LX01 = -1
        End Try


        Try
            LX01 += 1
            ReDim Preserve U(LX01)
            i = Z1.GetUpperBound(0)
            If LX01 = 0 Then
                U(LX01) = New PointLoad(MyN, "Point load " & CStr(LX01))
            Else
                U(LX01) = New PointLoad(MyN, "Point load " & CStr(LX01))
                U(LX01 - 1).CopyTo(U(LX01))
                U(LX01).Name = "Point load " & CStr(LX01)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Removes the load at index MyN by copying each later load down one place and then shrinking
    ''' the array: with four loads (0..3), deleting 1 copies 2 to 1 and 3 to 2 and keeps 0..2.
    ''' Deleting the only load erases the array, leaving U as Nothing.
    ''' </summary>
    Public Sub PointLoad_Delete(ByRef U() As PointLoad, ByRef MyN As Integer)
        Dim i As Integer
        Dim LX01 As Integer

        Try
            LX01 = U.GetUpperBound(0)
        Catch ex As Exception
            LX01 = -1
        End Try

        Try

            If LX01 = 0 Then
                Erase U
            ElseIf LX01 > 0 Then

                If LX01 = MyN Then
                    ReDim Preserve U(LX01 - 1)
                Else
                    For i = MyN + 1 To LX01
                        U(i).CopyTo(U(i - 1))
                    Next
                    ReDim Preserve U(LX01 - 1)

                End If

            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds the factored Boussinesq lateral stress from one point load to qX at each point, using
    ''' that point's own v and the rotation THETArad. A point whose calculation throws contributes
    ''' zero.
    ''' </summary>
    Sub CALC_PointLoadQx(ByRef MyN1 As Integer, ByRef qX() As Double, ByRef X() As Double, ByRef Y() As Double, ByRef Z() As Double, ByRef v() As Double, ByRef U As PointLoad, ByRef LF As Double, ByRef THETArad As Double)
        'MyN1 as integer MyN1 is the DBS index of load case.
        Dim i As Integer


        Dim LXL As Integer
        Dim qXi As Double
        Dim MyN_Index As Integer


        LXL = X.GetUpperBound(0)
        MyN_Index = Math.Min(MyN1, U.IsActive.GetUpperBound(0))
        If U.IsActive(MyN_Index) = False Then Exit Sub

        Dim Pz As Double = U.Pz(MyN_Index)   'user input vertical load (usually 1).   User is setting it as unit load.
        Dim Xo As Double = U.X        'user input, centroid of Point load
        Dim Yo As Double = U.Y        'user input, centroid of Point load


        For i = 0 To LXL
            Try
                qXi = 0.0
                qXi = Point_Load_Boussinesq_Sx_3D(Pz, Xo, Yo, U.Z(MyN_Index), X(i), Y(i), Z(i), v(i), THETArad)
            Catch ex As Exception
                qXi = 0.0#
            End Try
            qX(i) += qXi * LF
        Next

    End Sub

    ''' <summary>
    ''' Like CALC_PointLoadQx, but uses Point_Load_Sx_3D_AREMA with the wall height Hwall instead of
    ''' Poisson values. GetTransformedCoordinates is given the angle converted to degrees.
    ''' </summary>
    Sub CALC_PointLoadQx_AREMA(ByRef MyN1 As Integer, ByRef qX() As Double, ByRef X() As Double, ByRef Y() As Double, ByRef Z() As Double, ByRef v() As Double, ByRef U As PointLoad, ByRef LF As Double, ByRef THETArad As Double, ByRef Hwall As Double)
        'MyN1 as integer MyN1 is the DBS index of load case.
        Dim i As Integer


        Dim LXL As Integer
        Dim qXi As Double
        Dim MyN_Index As Integer


        LXL = X.GetUpperBound(0)
        MyN_Index = Math.Min(MyN1, U.IsActive.GetUpperBound(0))
        If U.IsActive(MyN_Index) = False Then Exit Sub
        Dim Pz As Double = U.Pz(MyN_Index)   'user input vertical load (usually 1).   User is setting it as unit load.
        Dim Xo As Double = U.X        'user input, centroid of Point load
        Dim Yo As Double = U.Y        'user input, centroid of Point load


        For i = 0 To LXL
            Xo = U.X        'user input, centroid of Point load
            Yo = U.Y        'user input, centroid of Point load
            Dim qIn As MOD_Surcharges.PointLoad = U
            Dim Vtx As DeepExLink.Vertex
            Vtx = qIn.GetTransformedCoordinates(X(i), Y(i), THETArad * 180.0 / Math.PI)

            Try
                qXi = 0.0
                qXi = Point_Load_Sx_3D_AREMA(Pz, Xo, Yo, U.Z(MyN_Index), X(i), Y(i), Z(i), Hwall, THETArad)
            Catch ex As Exception
                qXi = 0.0#
            End Try

            qX(i) += qXi * LF
        Next

    End Sub

    ''' <summary>
    ''' Single-point vertical stress: returns 0 for an inactive case, and otherwise returns the
    ''' Boussinesq vertical stress (rotation 0) times LF.
    ''' </summary>
    Function CALC_PointLoadQz(ByRef MyN1 As Integer, ByRef X As Double, ByRef Y As Double, ByRef Z As Double, ByRef v As Double, ByRef U As PointLoad, ByRef LF As Double)
        'MyN1 as integer MyN1 is the DBS index of load case.
        Dim i As Integer


        Dim qZi As Double
        Dim MyN_Index As Integer
        MyN_Index = Math.Min(MyN1, U.IsActive.GetUpperBound(0))
        If U.IsActive(MyN_Index) = False Then Return (0)

        Dim Pz As Double = U.Pz(MyN_Index)   'user input vertical load (usually 1).   User is setting it as unit load.
        Dim Xo As Double = U.X        'user input, centroid of Point load
        Dim Yo As Double = U.Y        'user input, centroid of Point load
        Try

            qZi = 0.0#
            qZi = Point_Load_Boussinesq_Sz_3D(Pz, Xo, Yo, U.Z(MyN_Index), X, Y, Z, v, 0)
        Catch ex As Exception
            qZi = 0.0
        End Try

        Return (qZi * LF)

    End Function

    ''' <summary>
    ''' Array form of the vertical stress, adding each factored value into qZ at the matching index.
    ''' </summary>
    Sub CALC_PointLoadQz(ByRef MyN1 As Integer, ByRef qZ() As Double, ByRef X() As Double, ByRef Y() As Double, ByRef Z() As Double, ByRef v() As Double, ByRef U As PointLoad, ByRef LF As Double)
        'MyN1 as integer MyN1 is the DBS index of load case.
        Dim i As Integer


        Dim LXL As Integer
        Dim qZi As Double
        Dim MyN_Index As Integer


        LXL = X.GetUpperBound(0)
        MyN_Index = Math.Min(MyN1, U.IsActive.GetUpperBound(0))
        If U.IsActive(MyN_Index) = False Then Exit Sub

        Dim Pz As Double = U.Pz(MyN_Index)   'user input vertical load (usually 1).   User is setting it as unit load.
        Dim Xo As Double = U.X        'user input, centroid of Point load
        Dim Yo As Double = U.Y        'user input, centroid of Point load


        For i = 0 To LXL

            Try

                qZi = 0.0#
                qZi = Point_Load_Boussinesq_Sz_3D(Pz, Xo, Yo, U.Z(MyN_Index), X(i), Y(i), Z(i), v(i), 0)
            Catch ex As Exception
                qZi = 0.0
            End Try

            qZ(i) += qZi * LF
        Next

    End Sub

    ''' <summary>
    ''' Grid form over two-dimensional point arrays. Both bounds are taken from X, so Y, Z, v and qZ
    ''' must be at least as large in both dimensions.
    ''' </summary>
    Public Sub CALC_PointLoadQzArray(ByRef MyN1 As Integer, ByRef qZ(,) As Double, ByRef X(,) As Double, ByRef Y(,) As Double, ByRef Z(,) As Double, ByRef v(,) As Double, ByRef U As PointLoad, ByRef LF As Double)
        'MyN1 as integer MyN1 is the DBS index of load case.
        Dim i As Integer
        Dim ii As Integer

        Dim LXL1 As Integer
        Dim LXL2 As Integer
        Dim qZi As Double
        Dim MyN_Index As Integer


        LXL1 = X.GetUpperBound(0)
        LXL2 = X.GetUpperBound(1)
        MyN_Index = Math.Min(MyN1, U.IsActive.GetUpperBound(0))
        If U.IsActive(MyN_Index) = False Then Exit Sub

        Dim Pz As Double = U.Pz(MyN_Index)           'user input vertical load (usually 1).   User is setting it as unit load.
        Dim Xo As Double = U.X        'user input, centroid of Point load
        Dim Yo As Double = U.Y        'user input, centroid of Point load

        For i = 0 To LXL1

            For ii = 0 To LXL2

                Try
                    qZi = 0.0#
                    qZi = Point_Load_Boussinesq_Sz_3D(Pz, Xo, Yo, U.Z(MyN_Index), X(i, ii), Y(i, ii), Z(i, ii), v(i, ii), 0)

                Catch ex As Exception
                    qZi = 0.0
                End Try
                qZ(i, ii) += qZi * LF

            Next
        Next


    End Sub

End Module
End Namespace
