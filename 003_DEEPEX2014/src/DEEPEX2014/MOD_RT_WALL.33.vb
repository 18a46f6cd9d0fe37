' Builds and evaluates vertical soil lines at a wall edge, and derives reinforced-concrete and
' drainage data for a retaining wall. SetRTlineAtEdge meshes a line from a base elevation up to
' the ground surface, fills each node with soil, water and stress values, adds optional lateral
' surcharge and returns the line after computing its edge force. The RT_Wall helpers resize and
' fill the wall's rebar sets, and turn the toe and heel into unit-width rectangular sections whose
' top and bottom steel come from chosen rebar sets. DrainageGallery holds one gallery's position,
' radius and base points and round-trips lists of them through XML. RT_Line is the per-node store
' that SetRTlineAtEdge fills, with 2-D arrays indexed by node and stage.
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_Slabs
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_SoilSpring
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_SegmentalBlock
Imports DEEPEX2014.soils
Imports System.Math


Namespace DEEPEX2014
Partial Module MOD_RT_WALL

    Partial Public Class RT_Wall

#Region "Methods"
        ''' <summary>
        ''' Returns a meshed vertical line at MyX and writes its resultant edge force into FRzEDGE.
        ''' DR_SIDE sets the side: values above zero are treated as right and anything else as left.
        ''' The line runs from the surface at the top down to MyEL.
        ''' </summary>
        Public Shared Function SetRTlineAtEdge(ByRef MyN As Integer, ByRef MyX As Double, ByRef MyEL As Double, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyI As ProjectInformation, ByRef ST As MOD_StageClass.Stage, ByRef Windex As Integer, ByRef DR_SIDE As Integer, ByRef P3 As Project3D_Deep, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As General_SoilCode, ByRef GWT As MODwater.GroundWaterStageData, ByRef Wres As WallResults, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, OptSetSurcharges As Boolean, ByRef PRESSURE_TYP As Integer, ByRef FRzEDGE As Double) As RT_Line
            Dim Pts As New List(Of MOD_RC_Slab.Node3D)
            Dim angRad As Double = DS.AngleFromY * Math.PI / 180
            Dim KaJ As New List(Of Double)
            Dim KaI As New List(Of Double)
            Dim DeltaI As New List(Of Double)
            Dim DeltaJ As New List(Of Double)
            Dim SurchargeFlag As Boolean

            ' Pts(0) is the base at MyEL, and Pts(1) is the ground surface at the same X, so the
            ' line is vertical.
            Pts.Add(New MOD_RC_Slab.Node3D With {.X = MyX, .Z = MyEL})
            Dim xEdge As Double = Pts(Pts.Count - 1).X
            Dim ySurf As Double = MOD_DeepCalculator.Y_SurfaceGeneral(MyN, xEdge, DS, P3)
            Pts.Add(New MOD_RC_Slab.Node3D With {.X = xEdge, .Z = ySurf})
            Dim IsLeft As Boolean = True
            If DR_SIDE > 0 Then IsLeft = False

            Dim SurfAngle As Double = MOD_DeepCalculator.SurfaceAngle_AtX(MyN, DS.MyWall(Windex), ST, IsLeft, xEdge, P3)
            Dim Mesh As New List(Of MOD_RC_Slab.Node3D)
            Dim iLast As Integer = Pts.Count - 1
            Dim dMesh As Double = DS.PARATIE_Mesh
            ' The mesh starts at the surface point and walks down each segment, so node 0 is the
            ' top and the last node is the base.
            Mesh.Add(Pts(iLast).Clone())

            For iSeg As Integer = iLast - 1 To 0 Step -1
                Dim SegLen As Double = Mod_Math.Node_Distance(Pts(iSeg + 1), Pts(iSeg))
                ' Intermediate nodes sit every dMesh, and the loop stops 0.01 short of the segment
                ' end so that no node lands almost on top of the endpoint. For example, with the
                ' surface at 10, the base at 7 and dMesh 1, nodes come out at 10, 9, 8 and 7. The
                ' mesh always holds at least the surface and base nodes.
                For dist As Double = 0 + dMesh To SegLen - 0.01 Step dMesh
                    Dim NewNode As New MOD_RC_Slab.Node3D
                    If Mod_Math.Find_NodeBetweenNodes3DFull(Pts(iSeg + 1), Pts(iSeg), dist, NewNode, True) Then Mesh.Add(NewNode.Clone())
                Next
                Mesh.Add(Pts(iSeg).Clone())
            Next

            Dim RTL As New RT_Line
            ' np is the last node index, not the count.
            RTL.np = Mesh.Count - 1
            ' The wall-friction shear arrays are sized per node and per stage, and they are
            ' indexed by MyN just like the line's stress arrays.
            Dim qTanI(RTL.np, MyN) As Double
            Dim qTanJ(RTL.np, MyN) As Double
            Redim_RT_Line(RTL, MyN, True)
            Dim iSign As Integer = 1
            ' For DR_SIDE = 1, iSign is -1 and is passed into the surcharge calculation, while
            ' xDir is set to -DR_SIDE for every node.
            If DR_SIDE = 1 Then iSign = -1
            Dim SignX As Double = -1
            Mod_Math.ArraySetVal(RTL.xDir, 0 - DR_SIDE)
            ' Every node first gets a vertical facing angle of pi/2. The earth-pressure
            ' coefficients below are computed with this value, before the true geometric angles
            ' replace it after the loop.
            Mod_Math.ArraySetVal(RTL.an, Math.PI / 2)

            For j As Integer = 0 To RTL.np
                RTL.xp(j) = Mesh(j).X
                RTL.yp(j) = Mesh(j).Z
                Dim Bor As MOD_BoringClass.Boring = DS.BoringAtX(RTL.xp(j), MyN, MySoils, P3.Borings, P3, False)
                ' Soil is looked up at xEdge. Because the line is vertical, this is the same X as
                ' every node.
                Dim SoilAt As MODsoils.Soil = ModMain.SoilAt_XYZ(MyN, xEdge, RTL.yp(j), DS, Bor, MySoils, tempUserCode, False, DS.UseCustomLineMode, False, False, P3.Slabs, P3, 0)
                RTL.fri(j) = SoilAt.FR * Math.PI / 180
                RTL.frj(j) = RTL.fri(j)
                RTL.ci(j) = SoilAt.c * DS.ProjectInfo.ConvC
                RTL.cj(j) = RTL.ci(j)
                RTL.SoilType(j) = SoilAt.SoilType
                RTL.Kx(j) = SoilAt.Kx
                RTL.gd(j) = SoilAt.gd
                RTL.gt(j) = SoilAt.gt
                RTL.v(j) = SoilAt.v
                Dim WaterEL As Double = MODwater.Water_EL(MyN, GWT, RTL.xp(j), DS.MyWall(Windex).X, DS.Staging(0).S(MyN))
                RTL.up(j, MyN) = MODwater.Water_UatXYZ(MyN, GWT, DS.MyWall(Windex), ST, ST, RTL.xp(j), RTL.yp(j), 0, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, DS, Wres, P3)
                ' The effective vertical stress includes any field surcharge at this X. Total
                ' stress is then effective stress plus pore pressure.
                RTL.sve(j, MyN) = MOD_DeepCalculator.SVE_QUICK(MyN, RTL.xp(j), RTL.yp(j), Bor, MySoils, DS, False, tempUserCode, P3)
                Dim qSur As Double = MOD_DeepCalculator.QfieldSuchargesAtX(MyN, RTL.xp(j), DS.Surcharges)
                RTL.sve(j, MyN) += qSur
                RTL.svt(j, MyN) = RTL.sve(j, MyN) + RTL.up(j, MyN)
                ' Wall friction angle delta is used only when the stage enables wall friction;
                ' otherwise it is 0, and no tangential shear is produced for the node.
                If ST.UseWallFRA Then
                    DeltaI.Add(MOD_DeepCalculator.Return_ActiveWallFrictionDeltaRAD(DS.MyWall(Windex), RTL.fri(j)))
                Else
                    DeltaI.Add(0)
                End If
                If ST.UseWallFRA Then
                    DeltaJ.Add(MOD_DeepCalculator.Return_ActiveWallFrictionDeltaRAD(DS.MyWall(Windex), RTL.frj(j)))
                Else
                    DeltaJ.Add(0)
                End If
                ' x1 is the line's X clamped toward the retained surface. For the right side it is
                ' pushed to at least the first right-surface point, and for the left side to at
                ' most the last left-surface point.
                Dim x1 As Double = RTL.xp(0)
                If DR_SIDE > 0 Then
                    x1 = Max(x1, ST.SurfaceR(0).X)
                Else
                    x1 = Min(x1, ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X)
                End If
                ' The window for averaging the surface slope extends from x1 toward the retained
                ' side by half the node's depth below the top, with at least 0.1 used for depth.
                ' It is then clipped to the end of that surface. For a node 4 deep, the window is
                ' 2 wide.
                Dim x2 As Double = x1 + DR_SIDE * 0.5 * Max(Abs(RTL.yp(0) - RTL.yp(j)), 0.1)
                If DR_SIDE > 0 Then
                    x2 = Min(x2, ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).X)
                Else
                    x2 = Max(x2, ST.SurfaceL(0).X)
                End If
                ' The sampling step is the depth divided by the node index, with a minimum divisor
                ' of 1, so node 0 and node 1 both use their full depth.
                Dim dx As Double = Abs(RTL.yp(0) - RTL.yp(j)) / Max(j, 1)
                Dim Beta As Double = CDbl(MOD_DeepCalculator.AverageSurfaceAngle_X1X2(MyN, x1, x2, ST, DS.Staging(Windex).MyWall, P3, dx))
                ' Multiplying by DR_SIDE flips the averaged slope sign on the left side.
                Beta *= DR_SIDE
                Dim jNext As Integer = Min(j + 1, RTL.np)
                KaI.Add(MODsoils.Coulomb_Ka(RTL.fri(j), RTL.an(j), Beta, DeltaI(j), True, True))
                KaJ.Add(MODsoils.Coulomb_Ka(RTL.frj(j), RTL.an(jNext), Beta, DeltaJ(j), True, True))
                ' Horizontal stress is sve*Ka - 2c*sqrt(Ka), with tension cut off at zero. For
                ' example, sve 100, Ka 0.333 and c 5 give 33.3 - 5.77 = 27.5.
                RTL.sxi(j, MyN) = Max(RTL.sve(j, MyN) * KaI(j) - 2 * RTL.ci(j) * Sqrt(KaI(j)), 0.0)
                RTL.sxj(j, MyN) = Max(RTL.sve(j, MyN) * KaJ(j) - 2 * RTL.cj(j) * Sqrt(KaJ(j)), 0.0)
                ' With the angle at pi/2, cos(an - delta)/sin(an - delta) reduces to tan(delta),
                ' so the shear is sx*tan(delta). For example, sx 20 with delta 20 degrees gives
                ' about 7.28.
                If DeltaI(j) <> 0 Then qTanI(j, MyN) = RTL.sxi(j, MyN) * Cos(RTL.an(j) - DeltaI(j)) / Sin(RTL.an(j) - DeltaI(j))
                If DeltaJ(j) <> 0 Then qTanJ(j, MyN) = RTL.sxj(j, MyN) * Cos(RTL.an(j) - DeltaJ(j)) / Sin(RTL.an(j) - DeltaJ(j))
            Next

            ' Lateral surcharge is added to qx only when requested. If it is not requested, qx
            ' keeps whatever Redim_RT_Line left in it.
            If OptSetSurcharges Then
                If DS.GetNumberOfWalls() = 0 Then
                    For j As Integer = 0 To RTL.np
                        Dim SX As Double = MOD_DesignSections.Calculate_SX3D_AtPoint(MyN, P3.Buildings, P3.Footings, DS.LineLoads, DS.Surcharges, RTL.xp(j), DS.MyWall(Windex).Y, RTL.yp(j), RTL.v(j), ST, DS.MyWall(Windex), DS, iSign, angRad, tempUserCode, DR_SIDE, SoilCase1, UseStandardFactorB, StandardFactor, False, SurchargeFlag, P3, 0)
                        SX = Max(-SX * SignX, 0.0)
                        RTL.qx(j, MyN) = SX
                    Next
                Else
                    For j As Integer = 0 To RTL.np
                        ' Among the walls found at this X, the right side takes the last wall and
                        ' the left side takes the first. If the list is empty or Nothing, the
                        ' method falls back to Windex.
                        Dim WallsAtX As List(Of Integer) = DS.ListOfWallsAtX(RTL.xp(j), MyN)
                        Dim iW As Integer = Windex
                        If WallsAtX IsNot Nothing Then
                            If WallsAtX.Count > 0 Then
                                If DR_SIDE > 0 Then
                                    iW = WallsAtX(WallsAtX.Count - 1)
                                Else
                                    iW = WallsAtX(0)
                                End If
                            End If
                        End If
                        Dim SX As Double = MOD_DesignSections.Calculate_SX3D_AtPoint(MyN, P3.Buildings, P3.Footings, DS.LineLoads, DS.Surcharges, RTL.xp(j), DS.MyWall(iW).Y, RTL.yp(j), RTL.v(j), DS.Staging(iW).S(MyN), DS.MyWall(iW), DS, iSign, angRad, tempUserCode, DR_SIDE, SoilCase1, UseStandardFactorB, StandardFactor, False, SurchargeFlag, P3, 0)
                        ' Because SignX is -1, this keeps SX as computed but clamps negative
                        ' values to zero.
                        SX = Max(-SX * SignX, 0.0)
                        RTL.qx(j, MyN) = SX
                    Next
                End If
            End If

            ' Once the pressures are computed, each node angle is recomputed from the segment back
            ' to the previous node. Node 0 copies node 1, which always exists because the mesh has
            ' at least two nodes.
            For j As Integer = 1 To RTL.np
                RTL.an(j) = Mod_Math.FindAnglefromX(RTL.xp(j), RTL.yp(j), RTL.xp(j - 1), RTL.yp(j - 1))
            Next
            RTL.an(0) = RTL.an(1)
            ' np is re-read from the xp array bound as sized by Redim_RT_Line.
            RTL.np = RTL.xp.GetUpperBound(0)
            Dim zRef As Double = 0
            ' The edge force and moment are integrated from the filled line, the wall-friction
            ' shear arrays, and MyEL used as the elevation bounds.
            FRzEDGE = MOD_DeepCalculator.DeepCalculator.MSE_RTline_FX_MOM_FromValues(RTL, MyN, 0, MyEL, zRef, MyEL, qTanI, qTanJ)
            Return RTL
        End Function

        ''' <summary>
        ''' Only type 14 walls can report offsets or copes. For them, the result is True as soon as
        ''' any block has a nonzero bottom or top offset, or any of its four copes.
        ''' </summary>
        Public Function HasOffsetsOrCopes() As Boolean
            If Me.Type <> 14 Then Return False
            For Each Blk As SegmentalBlock In Blocks
                If Blk.Offset <> 0 Or Blk.OffsetTop <> 0 Then Return True
                If Blk.CopeBottomL.HasCope Then Return True
                If Blk.CopeBottomR.HasCope Then Return True
                If Blk.CopeTopL.HasCope Then Return True
                If Blk.CopeTopR.HasCope Then Return True
            Next
            Return False
        End Function
        ''' <summary>
        ''' n is the index of the last set to keep, so the list ends up with n+1 entries, and a
        ''' negative n empties it. When the list is Nothing or a full reset is asked for, it starts
        ''' empty and is then grown.
        ''' </summary>
        Public Sub ResizeReinforcementSet(ByRef n As Integer, OptResetFull As Boolean)
            If Me.RebarSets Is Nothing Or OptResetFull Then Me.RebarSets = New List(Of ReinforcementSet)
            If n < 0 Then
                Me.RebarSets = New List(Of ReinforcementSet)
            Else
                Dim k As Integer = Me.RebarSets.Count - 1
                If k < n Then
                    For i = k + 1 To n
                        Me.RebarSets.Add(New ReinforcementSet())
                    Next
                ElseIf k > n Then
                    ' Sets are removed from the end backwards so the remaining indices stay valid.
                    ' For example, with 5 sets and n = 2, indices 4 and 3 are removed, leaving 3
                    ' sets.
                    For i As Integer = k To n + 1 Step -1
                        Me.RebarSets.RemoveAt(i)
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' Converts a layer with a bar count into a per-spacing set: spacing is the width divided
        ''' by the bar count, and total area is the count times one bar's area. For example, Bf 1.0
        ''' with 4 bars gives spacing 0.25. Zero bars give spacing Bf and zero area, because the
        ''' divisor is floored at 1.
        ''' </summary>
        Public Sub SetReinforcementSetFromReinforcementLayer(ByRef iR As Integer, ByRef R As ReinforcementSet, ByRef Bf As Double)
            Me.RebarSets(iR).C = R.C
            Me.RebarSets(iR).R = R.R
            Me.RebarSets(iR).Space = Bf / Math.Max(R.N, 1.0)
            Me.RebarSets(iR).Ast = R.N * R.R.Ast
        End Sub

        ''' <summary>
        ''' Resets the wall to a plain type 0 layout with no key, no front or back slope and Xs at
        ''' zero. Heel thickness Th and toe thickness Tt share tTHICK, and Ts takes TopThick. All
        ''' reinforcement is then reset through SetAllReinforcement.
        ''' </summary>
        Public Sub SetTypicalLwall(ByRef Hwalltop As Double, ByRef tTHICK As Double, ByRef baseWidth As Double, ByRef TopThick As Double)
            Me.Type = 0
            Me.GeneralType = 0
            Me.UseKey = False
            Me.H = Hwalltop
            Me.B = baseWidth
            Me.Th = tTHICK
            Me.Tt = tTHICK
            Me.Ts = TopThick
            Me.UseBackSlope = False
            Me.UseFrontSlope = False
            Me.Xs = 0
            SetAllReinforcement(MOD_Concrete.Rebars(5), 1)
        End Sub

        ''' <summary>
        ''' Builds a unit-width rectangular section for the toe slab, or returns Nothing if the wall
        ''' has no toe. The rebar set indices are returned through iR1 and iR2, and TopM is True for
        ''' DR_SIDE above zero.
        ''' </summary>
        Public Function ReturnToeSlabSection(ByRef MyI As ProjectInformation, ByRef DR_SIDE As Integer, ByRef P3 As Project3D_Deep, ByRef iR1 As Integer, ByRef iR2 As Integer, ByRef TopM As Boolean) As ConcreteSection
            If Not Me.UseToe Then Return Nothing

            Dim A As ConcreteSection
            A = New ConcreteSection(0)
            MOD_Slabs.SlabResetReinforcementLayers(A, 0, 0)
            Dim conv As Double
            conv = MyI.ConvLD


            Dim Slab_THK As Double
            Slab_THK = Me.Tt * conv
            Dim Slab_AsTop As Double, Slab_AsBot As Double
            Slab_AsTop = 0
            Slab_AsBot = 0

            If DR_SIDE > 0 Then
                TopM = True
            Else
                TopM = False
            End If

            Dim slabtp As Double, slabbt As Double
            ' These are the expected toe top elevation and toe tip X that a matching reinforcement
            ' line must have at its ends.
            slabtp = Me.y(0) + Me.Tt
            slabbt = Me.x(0) + Me.B
            Dim iTopSet As Double = 0
            For i = 0 To Me.RL.GetUpperBound(0)
                If Not Me.RL(i).xp Is Nothing Then
                    Dim M = Me.RL(i).xp.GetUpperBound(0)
                    ' Both ends are matched with exact Double equality, so the line ends must
                    ' carry exactly x(0)+B and y(0)+Tt. If no line matches, iTopSet stays 0.
                    If Me.RL(i).xp(0) = slabbt Or Me.RL(i).xp(M) = slabbt Then
                        If Me.RL(i).yp(0) = slabtp And Me.RL(i).yp(M) = slabtp Then
                            iTopSet = i
                            Exit For
                        End If
                    End If
                End If
            Next

            ' The toe uses rebar sets iTopSet and iTopSet+2. Set iTopSet feeds RStop, and set iTopSet+2 feeds
            ' RSbot, including cover.
            Dim iend As Double = iTopSet + 2
            iR1 = iTopSet
            iR2 = iend

            Dim Batt_AsBot As Double, Batt_AsTop As Double

            Dim iBL As Integer
            Batt_AsBot = 0
            Batt_AsTop = 0
            iBL = iTopSet
            Dim slab_c1, slab_c2 As Double
            Dim slab_N1, slab_n2 As Double, slab_s1, slab_s2 As Double
            slab_c1 = REB_C(iBL)
            slab_s1 = REB_S(iBL)
            slab_N1 = REB_N(iBL)

            ' Steel area per unit width is one set's area times the conversion factor, divided by
            ' that set's spacing. An unused set contributes zero.
            If REB_Use(iBL) Then Batt_AsBot = REB_Ast(iBL) * conv / slab_s1

            iBL = iend
            slab_c2 = REB_C(iBL)
            slab_s2 = REB_S(iBL)
            slab_n2 = REB_N(iBL)

            If REB_Use(iBL) Then Batt_AsTop = REB_Ast(iBL) * conv / slab_s2

            ' The width terms Bf, Tw and Tf are conv, so the section represents a single converted
            ' unit of wall length.
            A.A = conv * Slab_THK
            A.RSbot(0).Ast = Batt_AsTop
            A.RStop(0).Ast = Batt_AsBot
            A.Bf = conv
            A.Tw = conv
            A.RSbot(0).C = slab_c2
            A.RStop(0).C = slab_c1
            A.H = Slab_THK

            A.E = P3.Concrete(Me.ConcMatIndex).E
            A.Fc = P3.Concrete(Me.ConcMatIndex).Fc
            A.Fy = P3.RebarSteel(Me.ConcSteelIndex).Fb
            A.Type = SectionType.Rectangular
            A.IsSpiral = False
            ' The inertias follow the rectangle formulas: b*h^3/12 about the bending axis and
            ' b^3*h/12 about the other axis, with b = conv and h equal to the slab thickness.
            A.Ixx = 1 / 12.0# * (conv * Slab_THK ^ 3)
            A.Iyy = 1 / 12.0# * (conv ^ 3 * Slab_THK)


            ' Each layer is modelled as two equal bars. Each bar's diameter comes back from its
            ' area as sqrt(4A/pi), so a layer area of 1.0 gives bars of area 0.5 and a diameter of
            ' about 0.80. A zero area gives a zero diameter.
            A.RSbot(0).N = 2
            A.RStop(0).N = 2
            A.RSbot(0).R.Ast = Batt_AsTop / A.RSbot(0).N
            A.RSbot(0).R.D = Math.Sqrt(4 * A.RSbot(0).R.Ast / Math.PI)

            A.RStop(0).R.Ast = Batt_AsBot / A.RStop(0).N
            A.RStop(0).R.D = Math.Sqrt(4 * A.RStop(0).R.Ast / Math.PI)
            A.Tf = conv
            A.Tw = conv
            Return A
        End Function
        ''' <summary>
        ''' Builds a unit-width section for the heel in the same way as the toe, but set 1 feeds the
        ''' top steel and the last rebar set feeds the bottom steel. TopM is the reverse of the
        ''' toe's value, and the method returns Nothing when the wall has no heel.
        ''' </summary>
        Public Function ReturnHeelSlabSection(ByRef MyI As ProjectInformation, ByRef DR_SIDE As Integer, ByRef P3 As Project3D_Deep, ByRef iR1 As Integer, ByRef iR2 As Integer, ByRef TopM As Boolean) As ConcreteSection
            Dim A As ConcreteSection
            A = New ConcreteSection(0)
            MOD_Slabs.SlabResetReinforcementLayers(A, 0, 0)

            Dim conv As Double
            conv = MyI.ConvLD
            If Not Me.UseHeel Then Return Nothing

            Dim Slab_THK As Double
            Slab_THK = Me.Th * conv
            Dim Slab_AsTop As Double, Slab_AsBot As Double
            Slab_AsTop = 0
            Slab_AsBot = 0

            If DR_SIDE > 0 Then
                TopM = False
            Else
                TopM = True
            End If

            ' The set indices are held as Double and are narrowed to Integer when they are passed
            ' back through iR1 and iR2. The method expects at least two rebar sets, since it reads
            ' set 1.
            Dim iEnd, iLB As Double
            iLB = 1
            iEnd = Me.RebarSets.Count - 1
            iR1 = iLB
            iR2 = iEnd
            Dim slab_As_top, Slab_As_bot As Double
            Dim temp_As_Top As Double, temp_As_bot As Double
            Dim slab_c1, Slab_c2 As Double
            Dim slab_N1, slab_N2 As Double, Slab_B1, Slab_B2 As Boolean, slab_s1, slab_s2 As Double
            temp_As_Top = 0.0
            slab_c1 = REB_C(iLB)
            slab_s1 = REB_S(iLB)
            slab_N1 = REB_N(iLB)
            Slab_B1 = REB_Use(iLB)
            If Slab_B1 Then temp_As_Top = REB_Ast(iLB) * conv / slab_s1

            slab_As_top = temp_As_Top
            temp_As_bot = 0.0
            Slab_c2 = REB_C(iEnd)
            slab_s2 = REB_S(iEnd)
            slab_N2 = REB_N(iEnd)
            Slab_B2 = REB_Use(iEnd)
            If Slab_B2 Then temp_As_bot = REB_Ast(iEnd) * conv / slab_s2
            Slab_As_bot = temp_As_bot

            A.A = conv * Slab_THK
            A.RSbot(0).Ast = Slab_As_bot
            A.RStop(0).Ast = slab_As_top
            A.Bf = conv
            A.Tw = conv
            A.RSbot(0).C = Slab_c2
            A.RStop(0).C = slab_c1
            A.H = Slab_THK

            A.E = P3.Concrete(Me.ConcMatIndex).E
            A.Fc = P3.Concrete(Me.ConcMatIndex).Fc
            A.Fy = P3.RebarSteel(Me.ConcSteelIndex).Fb
            A.Type = SectionType.Rectangular
            A.Ixx = 1 / 12.0# * (conv * Slab_THK ^ 3)
            A.Iyy = 1 / 12.0# * (conv ^ 3 * Slab_THK)


            A.RSbot(0).N = 2
            A.RStop(0).N = 2
            A.RSbot(0).R.Ast = Slab_As_bot / A.RSbot(0).N
            A.RSbot(0).R.D = Math.Sqrt(4 * A.RSbot(0).R.Ast / Math.PI)

            A.RStop(0).R.Ast = slab_As_top / A.RStop(0).N
            A.RStop(0).R.D = Math.Sqrt(4 * A.RStop(0).R.Ast / Math.PI)
            A.Tf = conv
            A.Tw = conv

            Return A
        End Function
#End Region

    End Class

    ''' <summary>
    ''' A drainage gallery is stored as a centre (x, y), a radius r and a list of base X positions.
    ''' </summary>
    Public Class DrainageGallery
        Public x As Double
        Public y As Double
        Public r As Double
        Public xBase As New List(Of Double)


        ''' <summary>
        ''' The copy gets its own xBase list filled with the same values, so changing the copy's
        ''' list leaves the original untouched.
        ''' </summary>
        Public Function Clone() As DrainageGallery
            Dim A As New DrainageGallery
            A.x = Me.x
            A.y = Me.y
            A.r = Me.r
            A.xBase.AddRange(Me.xBase)
            Return A
        End Function

#Region "DrainageGalleryMethods"
        ''' <summary>
        ''' Writes the wrapper element with ID "list", then one DrainageGallery element per item
        ''' with IDs 0, 1, 2 and so on in list order.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef GENNAME As String, ByRef L As List(Of DrainageGallery))
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")
            Dim N As Integer = -1
            For Each LL In L
                N += 1
                LL.WriteToXML(w, N, "DrainageGallery")
            Next
            w.WriteEndElement()
        End Sub


        ''' <summary>
        ''' The target list is cleared first. Only child nodes named DrainageGallery become items,
        ''' and any other nodes are skipped.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of DrainageGallery))
            L.Clear()
            Dim N As Integer = -1
            For Each Sn As Xml.XmlNode In wn
                Select Case Sn.LocalName
                    Case "DrainageGallery"
                        Dim LL As New DrainageGallery
                        N = N + 1
                        LL.ReadFromXML(Sn.ChildNodes)
                        L.Add(LL)
                End Select
            Next
        End Sub
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "DrainageGallery")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            ' The numbers are written as text through implicit conversion, and ReadFromXML
            ' converts them back the same way.
            w.WriteElementString("x", x)
            w.WriteElementString("y", y)
            w.WriteElementString("r", r)
            MOD_XML.WriteDoubleListToXML(w, "xBase", Me.xBase, "xB")
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Elements are matched by name in any order. A missing element leaves its field unchanged,
        ''' and unknown elements are ignored.
        ''' </summary>
        Public Sub ReadFromXML(ByRef wn As Xml.XmlNodeList)
            For Each Sn1 As Xml.XmlNode In wn
                Select Case Sn1.LocalName
                    Case "x"
                        x = Sn1.InnerText
                    Case "y"
                        y = Sn1.InnerText
                    Case "r"
                        r = Sn1.InnerText
                    Case "xBase"
                        MOD_XML.ReadDoubleListFromXML(Sn1, Me.xBase)
                End Select
            Next
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' One meshed soil line. The 1-D arrays hold one value per node from 0 to np, and the 2-D
    ''' arrays are indexed by (node, stage). Names ending in i and j hold the values for the two
    ''' sides of each node.
    ''' </summary>
    Public Structure RT_Line
        Public np As Integer
        ''' <summary>
        ''' Node coordinates, with yp holding elevation. In SetRTlineAtEdge, node 0 is at the ground
        ''' surface.
        ''' </summary>
        Public xp() As Double
        Public yp() As Double
        ''' <summary>
        ''' The angle of each node in radians, taken from the segment back to the previous node.
        ''' </summary>
        Public an() As Double
        Public xDir() As Integer
        Public yDir() As Integer
        Public IsAtBot() As Boolean
        Public IsKey() As Boolean
        Public EurI() As Double
        Public EurJ() As Double
        Public ecc() As Double
        Public ci() As Double
        Public cj() As Double
        ''' <summary>
        ''' Friction angles are in radians, and cohesion is already scaled by the project's ConvC.
        ''' </summary>
        Public fri() As Double
        Public frj() As Double
        Public sy(,) As Double
        ''' <summary>
        ''' Horizontal earth stresses for each side, computed from sve and Ka with tension clamped
        ''' to zero.
        ''' </summary>
        Public sxi(,) As Double
        Public sxj(,) As Double
        Public st(,) As Double
        ''' <summary>
        ''' sve is the effective vertical stress including the field surcharge, up is the pore
        ''' pressure, and svt is their sum.
        ''' </summary>
        Public sve(,) As Double
        Public svt(,) As Double
        Public sveb(,) As Double
        Public up(,) As Double
        Public uWave(,) As Double
        Public uFlow(,) As Double
        Public EQx(,) As Double
        Public EQy(,) As Double
        Public QLx(,) As Double
        Public QLy(,) As Double
        ''' <summary>
        ''' qx is the lateral surcharge stress, held at zero or above when it is set.
        ''' </summary>
        Public qx(,) As Double
        Public qy(,) As Double
        Public SoilType() As Integer
        Public gd() As Double
        Public gt() As Double
        Public Kx() As Double
        Public v() As Double
    End Structure

    Public Structure RT_ShrinkageRline
        Public X() As Double
        Public Y() As Double
        Public D() As Double
    End Structure


End Module
End Namespace
