Option Explicit On
Option Strict On

Imports DEEPEX2014.MOD_ConcreteCode
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_LoadCombinations
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_StripSurcharges
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.MOD_Slabs
Imports DEEPEX2014.MOD_GFRP_Material

Namespace DEEPEX2014
Partial Module MOD_RT_WALL

    'Place horizontal traction surcharge into RT wal

    Sub RT_Wall_PlaceHorizontalTractionSurchargeTriangleApproach(
                         ByRef MyN As Integer,
                         ByRef R As RT_Wall,
                         ByRef MyST As Stage,
                         ByRef SUR As Surcharge,
                         ByRef DR_side As Integer,
                         ByRef thetaDipRad As Double,
                         ByRef MyW As WallInstance)

        '0.  Variables
        Dim x1 As Double
        Dim z1 As Double, x2 As Double, z2 As Double, Z As Double, zupper As Double
        Dim iz As Integer = -1
        Dim surfaceEL As Double
        Dim iStartActive As Integer
        Dim zb As Double
        Dim qq As Double, wq As Double, qloc As Double

        '1.  Find geometric feasibility
        If DR_side <= 0 Then
            z2 = -Math.Tan(thetaDipRad)
            x1 = SUR.x(0)
            x2 = R.RL(0).xp(0)
            z1 = SUR.x(1)
            zupper = SUR.z(0, MyN)
            zb = R.RL(0).yp(0)
            If zupper <= zb Then Exit Sub 'surcharge is above surface so just exit
            surfaceEL = MyST.GetSurfaceELleft
        Else
            'xp(i), yp(i), the (i-th) vector of points
            x1 = SUR.x(1)
            z1 = SUR.x(0)
            z2 = Math.Tan(thetaDipRad)
            zupper = SUR.z(1, MyN)
            'Find active surface
            Dim io As Integer
            ' This finds the last segment whose IsAtBot(0) is False, and its end point gives x2
            ' and zb. If none is found, iz stays -1 and the later loops that run downward from iz
            ' do nothing.
            For io = R.RL.GetUpperBound(0) To 1 Step -1
                If R.RL(io).IsAtBot IsNot Nothing Then
                    'Find last wall point that's active
                    If R.RL(io).IsAtBot(0) = False Then
                        Dim jo As Integer = R.RL(io).xp.GetUpperBound(0)
                        x2 = R.RL(io).xp(jo)
                        zb = R.RL(io).yp(jo)
                        iz = io
                        Exit For
                    End If
                End If
            Next
            If zupper <= zb Then Exit Sub 'surcharge is above surface so just exit
            surfaceEL = MyST.GetSurfaceELright
        End If

        'Construct lines from z1 to z2 (top and bottom of surcharge lines)
        'and solve for Zi and Zf
        Dim zInt As Double
        ' This is the elevation where a line from the surcharge edge at the dip slope reaches the
        ' wall x. On the left side with zupper 10, x2 - x1 = 5 and a 45 degree dip, z2 is -1 and
        ' zInt is 5.
        zInt = zupper + (x2 - x1) * z2

        'First pass is to load the surcharge

        'Determine lower bound
        iStartActive = -1
        Z = zb
        ' When the spread line meets the wall above zb, a ray is cast from (x2, zupper) and the
        ' first wall segment it crosses replaces zInt.
        If zInt > zb Then
            Dim vectInt As New NODE(False) With {.X = x2, .Y = zupper}
            Dim Bearing As Double
            If DR_side <= 0 Then
                ' The left side scans segments from index 0 upward, and the right side scans from
                ' iz down to 1. The first hit is kept in both cases.
                Bearing = 2.0F * Math.PI - thetaDipRad
                For i = 0 To R.RL.GetUpperBound(0)
                    If R.RL(i).xp Is Nothing = False Then
                        ' Elevations are rounded to 4 decimals so that tiny floating differences
                        ' still count as the wall top. A segment starting at the top means nothing
                        ' is loaded.
                        If Math.Round(R.RL(i).yp(0), 4) = Math.Round(MyW.Top, 4) Then
                            'Surcharge load is one same EL of wall so there
                            'is no load to add to wall
                            Exit Sub
                        End If
                        Dim iLast As Integer = R.RL(i).xp.GetUpperBound(0)
                        Dim node1 As New NODE(False) With {.X = R.RL(i).xp(0), .Y = R.RL(i).yp(0)}
                        Dim node2 As New NODE(False) With {.X = R.RL(i).xp(iLast), .Y = R.RL(i).yp(iLast)}
                        Dim interesectionNode As New NODE(False)
                        If Mod_Math.VectorLineSegmentIntersect(vectInt, Bearing, node1, node2, interesectionNode, thetaDipRad <> 0.0) Then
                            iStartActive = i
                            zInt = interesectionNode.Z
                            Exit For
                        End If
                    End If
                Next
            Else
                Bearing = Math.PI + thetaDipRad
                For i = iz To 1 Step -1
                    If R.RL(i).xp Is Nothing = False Then
                        Dim iLast As Integer = R.RL(i).xp.GetUpperBound(0)
                        'Find last wall point that's active
                        If Math.Round(R.RL(i).yp(iLast), 4) = Math.Round(MyW.Top, 4) And Math.Round(R.RL(i).xp(iLast), 4) = Math.Round(MyW.X, 4) Then
                            'Surcharge load is one same EL of wall so there
                            'is no load to add to wall
                            Exit Sub
                        End If
                        Dim node1 As New NODE(False) With {.X = R.RL(i).xp(0), .Y = R.RL(i).yp(0)}
                        Dim node2 As New NODE(False) With {.X = R.RL(i).xp(iLast), .Y = R.RL(i).yp(iLast)}
                        Dim interesectionNode As New NODE(False)
                        If Mod_Math.VectorLineSegmentIntersect(vectInt, Bearing, node1, node2, interesectionNode, thetaDipRad <> 0.0) Then
                            iStartActive = i
                            zInt = interesectionNode.Z
                            Exit For
                        End If
                    End If
                Next i
            End If
        Else
            ' When zInt is at or below zb, the start index is set to 0 so the check below lets the
            ' loading go ahead.
            iStartActive = 0
        End If

        'following conditions meet exit criteria
        If iStartActive < 0 Then Exit Sub
        'initialize the start point
        zupper = Math.Min(surfaceEL, zupper)

        ' From here on zInt is strictly below zb.
        If zInt >= zb Then Exit Sub

        'Calculate uniform horizontal force density
        Dim c1 As Double = 1.0F

        ' The total is (Qx0 + Qx1) times the strip width, with no halving, because it becomes the
        ' peak of a triangle whose area is half of peak times height. The resultant then equals
        ' the average edge intensity times the width. For example, Qx 2 and 2 over width 3 with
        ' height 4 gives a peak of 3 and a triangle area of 6, which is 2 x 3.
        qq = c1 * (SUR.Qx(0, MyN) + SUR.Qx(1, MyN)) * Math.Abs(SUR.x(0) - SUR.x(1)) / (zupper - zInt)
        'trapezoidal load
        wq = zupper - zInt
        If DR_side <= 0 Then
            For i = 0 To R.RL.GetUpperBound(0)
                If R.RL(i).xp Is Nothing = False Then
                    If Math.Round(R.RL(i).yp(0), 4) = Math.Round(MyW.Top, 4) Then
                        'Surcharge load is one same EL of wall so there
                        'is no load to add to wall
                        Exit Sub
                    End If
                    Dim imax As Integer
                    imax = R.RL(i).np
                    ' Segments with the same elevation at both ends are skipped, as are those
                    ' whose first yDir is positive.
                    If R.RL(i).yp(0) <> R.RL(i).yp(imax) _
                    AndAlso R.RL(i).yDir(0) <= 0.0F Then
                        Dim j As Integer
                        For j = 0 To imax
                            ' Exit Sub, not Exit For: the first point at or above zupper ends the
                            ' loading for every remaining segment as well.
                            If R.RL(i).yp(j) >= zupper Then Exit Sub
                            ' The load grows linearly from zero at zInt to qq at zupper, so a
                            ' point halfway up gets qq/2.
                            qloc = qq * (R.RL(i).yp(j) - zInt) / wq
                            ' Loads are added with +=, so several surcharges in stage MyN
                            ' accumulate on the same points.
                            R.RL(i).qx(j, MyN) += qloc
                        Next
                    End If
                End If
            Next
        Else
            For i = iz To 0 Step -1
                If R.RL(i).xp Is Nothing = False Then
                    Dim imax As Integer
                    imax = R.RL(i).np
                    If Math.Round(R.RL(i).yp(imax), 4) = Math.Round(MyW.Top, 4) Then
                        'Surcharge load is one same EL of wall so there
                        'is no load to add to wall
                        Exit Sub
                    End If
                    If R.RL(i).yp(0) <> R.RL(i).yp(imax) _
                   AndAlso R.RL(i).yDir(0) <= 0.0F Then
                        Dim j As Integer
                        For j = 0 To imax
                            If R.RL(i).yp(j) >= zupper Then Exit Sub
                            qloc = qq * (R.RL(i).yp(j) - zInt) / wq
                            R.RL(i).qx(j, MyN) += qloc
                        Next
                    End If
                End If
            Next
        End If
    End Sub

    Sub RT_Wall_PlaceHorizontalTractionSurchargeTriangleApproachOnRegularWall(
                         ByRef MyN As Integer,
                         ByRef MyST As Stage,
                         ByRef SUR As Surcharge,
                         ByRef DR_side As Integer,
                         ByRef thetaDipRad As Double,
                         ByRef MyW As WallInstance,
                         ByRef Wres As WallResults)

        '0.  Variables
        Dim x1 As Double
        Dim z1 As Double, x2 As Double, z2 As Double, Z As Double, zupper As Double
        Dim iz As Integer = -1
        Dim surfaceEL As Double
        Dim iStartActive As Integer
        Dim zb As Double
        Dim qq As Double, wq As Double, qloc As Double

        '1.  Find geometric feasibility
        If DR_side <= 0 Then
            z2 = -Math.Tan(thetaDipRad)
            x1 = SUR.x(0)
            ' On a plain wall the wall x and WallBottomActive take the place of the segment end
            ' point used for RT walls.
            x2 = MyW.X
            z1 = SUR.x(1)
            zupper = SUR.z(0, MyN)
            zb = MyST.WallBottomActive
            If zupper <= zb Then Exit Sub 'surcharge is above surface so just exit
            surfaceEL = MyST.GetSurfaceELleft
        Else
            'xp(i), yp(i), the (i-th) vector of points
            x1 = SUR.x(1)
            z1 = SUR.x(0)
            z2 = Math.Tan(thetaDipRad)
            zupper = SUR.z(1, MyN)
            zb = MyST.WallBottomActive
            If zupper <= zb Then Exit Sub 'surcharge is above surface so just exit
            surfaceEL = MyST.GetSurfaceELright

        End If

        'Construct lines from z1 to z2 (top and bottom of surcharge lines)
        'and solve for Zi and Zf
        Dim zInt As Double
        zInt = zupper + (x2 - x1) * z2

        'First pass is to load the surcharge

        'Determine lower bound
        iStartActive = -1
        Z = zb

        'initialize the start point
        zupper = System.Math.Min(surfaceEL, zupper)

        If zInt >= zb Then Exit Sub

        'Calculate uniform horizontal force density
        Dim c1 As Double = 1.0F

        qq = c1 * (SUR.Qx(0, MyN) + SUR.Qx(1, MyN)) * System.Math.Abs(SUR.x(0) - SUR.x(1)) / (zupper - zInt)
        'trapezoidal load
        wq = zupper - zInt
        If DR_side <= 0 Then

            Dim NodeCount As Integer = Wres.GetNd()
            For i = 0 To NodeCount
                ' Only nodes at or below the clipped top are loaded.
                If Wres.RES.EL(i) <= zupper Then
                    qloc = qq * (Wres.RES.EL(i) - zInt) / wq
                    If Wres.SpLI(i).IsActive(MyN) = True Then
                        Wres.QpresI(i, MyN) += qloc
                    End If
                    If Wres.SpLJ(i).IsActive(MyN) = True Then
                        Wres.QpresJ(i, MyN) += qloc
                    End If
                End If
            Next
        Else

            Dim NodeCount As Integer = Wres.GetNd()
            For i = 0 To NodeCount
                If Wres.RES.EL(i) <= zupper Then
                    qloc = qq * (Wres.RES.EL(i) - zInt) / wq
                    If Wres.SpRI(i).IsActive(MyN) = True Then
                        ' The right side adds the load with the opposite sign to the left side.
                        ' Each end gets it only where its spring is active in stage MyN.
                        Wres.QpresI(i, MyN) += -qloc
                    End If
                    If Wres.SpRJ(i).IsActive(MyN) = True Then
                        Wres.QpresJ(i, MyN) += -qloc
                    End If
                End If
            Next
        End If
    End Sub

    Sub Mcapacity_RetainingWall(ByRef MyW As WallBeamResults,
                                ByRef MyP() As Double,
                                ByVal MyN As Integer,
                                ByRef MyU As Integer,
                                ByRef DS As DesignSection,
                                ByRef R As RT_Wall,
                                ByRef MyWsec As Wall)
        'PURPOSE:  Calculate the moment capacity of a SW() section
        'MyW() moments at every projection...

        'Containers
        Dim SL As ConcreteSection
        Dim i As Integer

        'Get Shrinkage Reinforcement Lists
        If MyN = 0 Then
            Try
                ShrinkageAsMin_RT_Wal(R, MyWsec.Fc, MyWsec.FyRebar, MyU, DS.ConcCodeIndex, DS.ProjectInfo)

            Catch ex As Exception
            End Try
        End If


        'Initialize the Slab element
        Dim istat As Integer = 0
        SL = New ConcreteSection(istat)
        SlabResetReinforcementLayers(SL, 0, 0)

        'Proceed Projection By projection to calculate the capacity
        If R.useUserPTS Then
            'just initialize the multr and mult
            For i = 0 To MyW.Nd
                MyW.MultR(i, MyN) = 0.0F
                MyW.MultL(i, MyN) = 0.0F
            Next i
        Else
            For i = 0 To MyW.Nd
                RT_Wall_GetSlabAtZ(R, MyW.EL(i), SL, DS.ProjectInfo.UnitSystem, MyWsec.Fc, MyWsec.FyRebar, MyWsec.Econc, MyWsec.Esteel, DS.ProjectInfo)
                If DS.Staging(0).S(MyN).UseWallAxial = False Then
                    MyW.MultR(i, MyN) = Mn_Conc_Rect(SL, False, ConcreteCodes(DS.ConcCodeIndex).Fb, MyU)
                    MyW.MultR(i, MyN) = Mn_Conc_Rect(SL, False, ConcreteCodes(DS.ConcCodeIndex).Fb, MyU)
                    MyW.MultL(i, MyN) = Mn_Conc_Rect(SL, True, ConcreteCodes(DS.ConcCodeIndex).Fb, MyU)
                    MyW.MultL(i, MyN) = Mn_Conc_Rect(SL, True, ConcreteCodes(DS.ConcCodeIndex).Fb, MyU)
                End If
                If DS.Staging(0).S(MyN).UseWallAxial Then
                    MyW.MultR(i, MyN) = Mu_RectConc(SL, MyP(i), True, MyU, ConcreteCodes(DS.ConcCodeIndex).Fb)
                    MyW.MultL(i, MyN) = Mu_RectConc(SL, MyP(i), False, MyU, ConcreteCodes(DS.ConcCodeIndex).Fb)
                End If
            Next i
            ' This second pass overwrites the first. With wall axial load on, the first-pass
            ' values remain unless Diaphragm(0) is a Spring.
            For i = 0 To MyW.Nd
                RT_Wall_GetSlabAtZ(R, MyW.EL(i), SL, DS.ProjectInfo.UnitSystem, MyWsec.Fc, MyWsec.FyRebar, MyWsec.Econc, MyWsec.Esteel, DS.ProjectInfo)
                If DS.Staging(0).S(MyN).UseWallAxial = False Then
                    MyW.MultR(i, MyN) = Mn_Conc_Rect(SL, False, ConcreteCodes(DS.ConcCodeIndex).Fb, MyU)
                    MyW.MultR(i, MyN) = Mn_Conc_Rect(SL, False, ConcreteCodes(DS.ConcCodeIndex).Fb, MyU)
                    MyW.MultL(i, MyN) = Mn_Conc_Rect(SL, True, ConcreteCodes(DS.ConcCodeIndex).Fb, MyU)
                    MyW.MultL(i, MyN) = Mn_Conc_Rect(SL, True, ConcreteCodes(DS.ConcCodeIndex).Fb, MyU)
                End If
                If DS.Staging(0).S(MyN).UseWallAxial Then
                    If MyWsec.Diaphragm(0).Type = ElementTyp.Spring Then
                        MyW.MultR(i, MyN) = Mu_RectConc(SL, MyP(i), True, MyU, ConcreteCodes(DS.ConcCodeIndex).Fb)
                    End If
                    If MyWsec.Diaphragm(0).Type = ElementTyp.Spring Then
                        MyW.MultL(i, MyN) = Mu_RectConc(SL, MyP(i), False, MyU, ConcreteCodes(DS.ConcCodeIndex).Fb)
                    End If
                End If
            Next i
        End If
        i = i

    End Sub

    Sub RT_Wall_GetSlabAtZ(ByRef R As RT_Wall, ByRef Z As Double, ByRef MySL As ConcreteSection, ByRef MyU As Integer, ByRef Fc As Double, ByRef Fy As Double, ByRef Econc As Double, ByRef Esteel As Double, ByRef MyI As ProjectInformation, Optional ByRef iSETLEFT As Integer = -1, Optional ByRef iSETRIGHT As Integer = -1)
        Dim ii As Integer
        Dim elZ As Double = Z
        Dim fix As Integer

        Dim ConversionFactor As Double = 12
        ' The factor is 12 unless MyU >= 2, in which case ConvLD from the project is used. Depth
        ' and strip width are both scaled by it.
        If MyU >= 2 Then ConversionFactor = MyI.ConvLD
        'This is trying to find Top and bottom 
        fix = R.x.GetUpperBound(0)
        Dim elMax As Double = R.y(0)
        Dim elMin As Double = R.y(0)
        Dim ELTop As Double
        For ii = 0 To fix
            elMax = Math.Max(elMax, R.y(ii))
            elMin = Math.Min(elMin, R.y(ii))
        Next
        ELTop = Math.Max(R.y(0) + R.Th, R.y(0) + R.Tt)
        ' elZ is kept strictly inside the range from ELTop to elMax, so the cut never falls
        ' exactly on the top or bottom edge.
        elZ = Math.Max(elZ, ELTop + 0.0000000001)
        elZ = Math.Min(elZ, elMax - 0.0000000001)

        'Rare case wher two rebars are on one line
        Dim Xst As Double
        Dim Xss As Double
        Dim As2t As Double = 0
        Dim As2s As Double = 0
        Dim HasLimits As Boolean = Find_RT_Xlimits_AtEL(R, elZ, Xst, Xss)

        Dim Ctop As Double
        Dim Cbot As Double

        Dim stopl As Integer
        Dim sbotr As Integer

        Dim Ddepth As Double
        Dim s1 As Double = 1.0F
        Dim slope As Double = 0
        Dim ToleranceX As Double = 0.1

        ' The section is a strip s1 wide and as deep as the wall at elZ. For example, a width
        ' difference of 1.5 with a factor of 12 gives Ddepth 18, s1 12 and A 216.
        Ddepth = (Xss - Xst) * ConversionFactor 'Units!
        s1 = ConversionFactor 'Units!

        Dim iedge As Integer
        For iedge = 0 To R.RebarSets.Count - 1
            If R.y(iedge) <> R.y(iedge + 1) Then
                ' Only edges that are not horizontal and that span elZ are used. The x at elZ is
                ' interpolated along the edge.
                If elZ <= Math.Max(R.y(iedge), R.y(iedge + 1)) And elZ >= Math.Min(R.y(iedge), R.y(iedge + 1)) Then
                    Dim xTemp As Double
                    If R.x(iedge) = R.x(iedge + 1) Then
                        xTemp = R.x(iedge)
                    Else
                        slope = (R.y(iedge + 1) - R.y(iedge)) / (R.x(iedge + 1) - R.x(iedge))
                        xTemp = R.x(iedge) + (elZ - R.y(iedge)) / slope
                    End If
                    ' An edge is matched to a face if it lies within 0.1 of that face's x. This
                    ' picks the rebar set, cover and bar angle for that face.
                    If xTemp <= Xst + ToleranceX And xTemp >= Xst - ToleranceX Then
                        Ctop = R.REB_C(iedge)
                        stopl = iedge
                        As2t = Math.Abs(R.RL(iedge).an(0))
                        If R.y(iedge) = R.y(iedge + 1) Then As2t = 0.0F
                    ElseIf xTemp <= Xss + ToleranceX And xTemp >= Xss - ToleranceX Then
                        Cbot = R.REB_C(iedge)
                        sbotr = iedge
                        As2s = Math.Abs(R.RL(iedge).an(0))
                        If R.y(iedge) = R.y(iedge + 1) Then As2s = 0.0F
                    End If
                End If
            End If
        Next

        ' If no edge matched, stopl and sbotr stay 0, so set 0 is used.
        If R.REB_Use(stopl) Then
            iSETLEFT = stopl
            ' The bar count per strip is width / spacing, so s1 12 with spacing 6 gives 2 bars.
            MySL.RStop(0).N = s1 / R.REB_S(stopl)
            'Account for the bar angle
            MySL.RStop(0).Ast = R.REB_Ast(stopl) * MySL.RStop(0).N * Math.Abs(Math.Sin(As2t))
            MySL.RStop(0).R = R.REB(stopl)
            MySL.RStop(0).C = R.REB_C(stopl)

        Else
            iSETLEFT = -1
            MySL.RStop(0).Ast = 0
        End If

        If R.REB_Use(sbotr) Then
            iSETRIGHT = sbotr
            MySL.RSbot(0).N = s1 / R.REB_S(sbotr)
            'Account for the bar angle
            MySL.RSbot(0).Ast = (R.REB_Ast(sbotr) * MySL.RSbot(0).N) * Math.Abs(Math.Sin(As2s))
            MySL.RSbot(0).R = R.REB(sbotr)
            MySL.RSbot(0).C = R.REB_C(sbotr)
        Else
            MySL.RSbot(0).Ast = 0
            iSETRIGHT = 0
        End If
        'The makeup of the rebar set should be in Global Y
        MySL.Bf = s1
        MySL.Tw = s1
        MySL.H = Ddepth

        MySL.Type = SectionType.Rectangular
        MySL.IsSpiral = False
        MySL.E = Econc 'INPUT IN KSI
        MySL.Fc = Fc    'MUST BE INPUT IN KSI SINCE ACI RELEATIONSHIPS DERIVED
        MySL.Fy = Fy       'THIS ROUTING IS MEANT TO BE INPUT IN KSI AS WELL FOR THE
        MySL.A = s1 * Ddepth
        MySL.Name = "TEMP_RTWALL"
        MySL.W = 0
        MySL.Tf = Ddepth
        MySL.Tw = Ddepth

    End Sub

    Sub Vcapacity_RetainingWall(ByRef MyW As WallBeamResults,
                                ByRef MyP() As Double,
                                ByVal MyN As Integer,
                                ByRef MyU As Integer,
                                ByRef DS As DesignSection,
                                ByRef R As RT_Wall,
                                ByRef CC As ConcreteCode,
                                ByRef P3 As Project3D_Deep)
        'PURPOSE:  Calculate the Shear capacity of a SW() section
        'MyW() moments at every projection...

        'Containers
        Dim SL As ConcreteSection
        Dim ZI As Double
        Dim FI As Double
        Dim FU As Double
        Dim i As Integer

        'Initialize the Slab element
        Dim istat As Integer = 0
        SL = New ConcreteSection(istat)

        ' These factors stay at 1 unless MyU >= 2, in which case they are taken from CONV.
        FI = 1.0F 'change from a patch load of FORCE/AREA to a point load of FORCE
        ZI = 1.0F 'change from a moment per METER to a moment per little bit
        FU = 1.0F 'change from Force/Area to just FORCE
        Dim Fv As Double = CC.Fv 'Always calculated in MKS system.
        Dim CONV As UnitConversion
        ' CONV exists only when MyU >= 2, and every use of it is guarded by the same test.
        If MyU >= 2 Then CONV = DetermineUnitConvertor(UnitConvert(MyU - 1), UnitConvert(0))

        For i = 0 To MyW.Nd
            ' The section is rebuilt at each node, so the unit change below is applied to fresh
            ' values only once.
            RT_Wall_GetSlabAtZ(R, MyW.EL(i), SL, DS.ProjectInfo.UnitSystem, P3.Concrete(R.ConcMatIndex).Fc, P3.RebarSteel(R.ConcSteelIndex).Fb, P3.Concrete(R.ConcMatIndex).E, P3.RebarSteel(R.ConcSteelIndex).E, P3.GeneralInfo)
            If MyU >= 2 Then
                SL.ModifyUnits(CONV, False)
                FI = (1 / CONV.F)
                FU = CONV.F
                ZI = CONV.M
            End If
            ' The end shear with the larger magnitude is kept with its sign. On a tie, VI is used
            ' because ra is then 1.
            Dim Vu As Double = Math.Max(Math.Abs(MyW.VI(i, MyN)), Math.Abs(MyW.VJ(i, MyN)))
            Dim li As Double
            If Vu > 0 Then
                Dim ra, rb As Double
                ra = Math.Abs(MyW.VI(i, MyN)) / Vu
                rb = Math.Abs(MyW.VJ(i, MyN)) / Vu
                If ra = 1 Then
                    li = MyW.VI(i, MyN)
                Else
                    li = MyW.VJ(i, MyN)
                End If
            Else
                li = 0
            End If

            Dim Vi As Double
            Dim Vloads As Double = FI * Fv
            Dim M, N, V As Double
            M = ZI * MyW.M(i, MyN)
            V = FU * li
            N = FU * MyW.P(i, MyN)
            ' The section result is scaled by Fv, and the same value is stored for both sides.
            Vi = Vloads * Vconc_Cap_Rect(SL, 0, 0, M, V, N, DS.Staging(0).S(MyN).UseWallAxial, False)
            MyW.VultL(i, MyN) = Vi     'USE DOWN TO OUTPUT
            MyW.VultR(i, MyN) = Vi     'USE DOWN TO OUTPUT


        Next
    End Sub


    Sub ShrinkageAsMin_RT_Wal(ByRef R As RT_Wall, ByRef Fc As Double, ByRef Fy As Double, ByRef MyU As Integer, ByRef Icode As Integer, ByRef MyI As ProjectInformation)
        'PURPOSE: Calculate the minimum shrinakge reinforcemnt base on an area percentage of the gross Area
        Dim AsShrinkageMin As Double
        Dim NSTOT As Integer
        Dim ConversionFactor As Double = 12
        If MyU >= 2 Then ConversionFactor = MyI.ConvLD

        Dim Area As Double
        Dim shrkRatio As Double
        Dim Perim As Double
        Dim nshrinkToAdd As Double
        Dim nx As Integer
        Dim numofshrink As Integer
        Dim ShrkAs As Double

        Area = Mod_Math.Region_Area(R.x, R.y, True)
        ' The area is scaled by the square of the length factor, so 2.0 with a factor of 12 gives
        ' 288.
        Area *= ConversionFactor ^ 2
        Dim NSL As Double    'SPACING AVAILABLE TO THE SL
        ' NSL is passed to ShrinkageReinforcementRatio before it is used as the bar spacing.
        shrkRatio = ShrinkageReinforcementRatio(Icode, Fy, Fc, MyU, NSL, R.UseGFRP, GFRP_Materials(R.GFRPmatIndex), R.REB_Shrink, MyI)
        AsShrinkageMin = shrkRatio * Area

        'Concrete partition dimensions are taken into account to find the perimeter of the concrete region
        Perim = Mod_Math.Region_Perimeter(R.x, R.y, False, R.REB_Use)
        Perim *= ConversionFactor

        ' CInt rounds to the nearest whole bar, so a perimeter of 100 with NSL 12 gives 8.
        numofshrink = CInt(Perim / NSL)
        'All the same bar
        ShrkAs = R.REB_Shrink.Ast * numofshrink                    'SHRINKAGE ASx
        ' The larger of the bar-based area and the ratio-based area is stored as the minimum.
        nshrinkToAdd = Math.Max(ShrkAs, AsShrinkageMin)
        R.AsShrinkageMin = nshrinkToAdd
        ' Shrinkage bars are counted only in rebar sets that are in use.
        For i = 0 To R.RebarSets.Count - 1
            If R.REB_Use(i) Then
                nx = R.REB_ShrX(i).X.GetUpperBound(0) + 1
                NSTOT += nx
            End If
        Next

        R.REB_ShrinkAS = R.REB_Shrink.Ast * NSTOT
        R.nRshrink = NSTOT
    End Sub

End Module
End Namespace
