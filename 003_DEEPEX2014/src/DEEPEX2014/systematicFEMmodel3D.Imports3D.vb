' Turns project buildings, footing piles and tunnel lining regions into 3D finite-element members
' of this model. ImportBuildings refreshes footing loads first, then ImportBuildingDeepEX builds
' one FEbuilding3D per building: its footings come through ImportFooting3DDeepEX, and its columns
' and grade beams are tied to those footing slabs by tag. ImportTunnels3D extrudes lining regions
' along the tunnel axis, clipped to the model box by ClipAxis, into TunnelLinings. The nodeID or
' NodeID counter passed by reference is incremented before each new node, so calls that share it
' hand out consecutive ids. FEconcreteE gives the concrete modulus used by both the building and
' the tunnel code.
Imports DEEPEX2014.MOD_Lsection

Namespace DEEPEX2014
Partial Public Class systematicFEMmodel3D

#Region "BUILDINGS, FOOTING PILES AND TUNNELS"

    ''' <summary>
    ''' Concrete modulus in FE units, as for footing slabs: SI divides by ConvDX squared, other
    ''' unit systems multiply by ConvE.
    ''' </summary>
    Private Function FEconcreteE(ByVal iMat As Integer) As Double
        ' Example: in SI, E 30000 with ConvDX 10 gives 300. In any other unit system, E is
        ' multiplied by ConvE instead.
        Dim E As Double = MOD_3D_Project.Project3D.Concrete(iMat).E
        If project.GeneralInfo.UnitSystem = MOD_3D_Project.ENUM_3D_UnitSystem.SI Then Return E / project.GeneralInfo.ConvDX ^ 2
        Return E * project.GeneralInfo.ConvE
    End Function

    ''' <summary>
    ''' Refreshes the load takedown (footing loads) of every building inside the model box for all
    ''' stages, so the footings imported next carry the current loads.
    ''' </summary>
    Public Sub ImportBuildings()
        For Each B In project.Buildings
            If B.Foot Is Nothing Then Continue For
            ' Buildings with no footing grid, or lying outside the XY limits of
            ' FEM3D_modelproperties, keep whatever loads they had before. The last index of
            ' IsActive is passed as the final stage.
            If B.IsWithinBoxLimits(project.FEM3D_modelproperties.XMIN, project.FEM3D_modelproperties.XMAX, project.FEM3D_modelproperties.YMIN, project.FEM3D_modelproperties.YMAX) Then
                B.Calc_LoadsGenMat(project, B.IsActive.GetUpperBound(0), project.GeneralInfo)
            End If
        Next
    End Sub

    ''' <summary>
    ''' A building becomes its footings (slabs loaded with the takedown loads P, with their piles)
    ''' and a weightless frame for stiffness: columns tied to the footing under them, beams,
    ''' floor slabs above the base and wall panels. Each item is active where both the building
    ''' and the item are active.
    ''' </summary>
    Public Function ImportBuildingDeepEX(ByRef B As MOD_Buildings.Building, ByRef ID As String, ByRef nodeID As Integer) As DEEPEX2014.FEbuilding3D
        ' MyStages spans stages 0 to MaxNumberOfStages. A shorter IsActive repeats its last entry,
        ' e.g. 3 entries with NsMax 5 gives stages 3 to 5 the value of stage 2.
        Dim NsMax As Integer = Me.project.MaxNumberOfStages
        Dim MyStages(NsMax) As Boolean
        For st = 0 To NsMax
            MyStages(st) = B.IsActive(Math.Min(st, B.IsActive.GetUpperBound(0)))
        Next
        Dim wm As New DEEPEX2014.FEbuilding3D(ID, MyStages)
        Dim Econc As Double = FEconcreteE(0)
        ' E/2.3 equals E/(2(1+ν)) with ν = 0.15, a fixed ratio that does not depend on vConc.
        Dim Gconc As Double = Econc / 2.3
        Dim vConc As Double = MOD_3D_Project.Project3D.Concrete(0).v

        'footings
        Dim FootSlabTag(,) As String = Nothing
        If B.Foot IsNot Nothing Then
            ' FootSlabTag mirrors the Foot grid. An entry stays Nothing where there is no footing
            ' or the import returned Nothing, and every later tie tests for that.
            ReDim FootSlabTag(B.Foot.GetUpperBound(0), B.Foot.GetUpperBound(1))
            For i = 0 To B.Foot.GetUpperBound(0)
                For j = 0 To B.Foot.GetUpperBound(1)
                    If B.Foot(i, j) Is Nothing Then Continue For
                    ' ImportFooting3DDeepEX advances nodeID for the footing's own nodes. Its tag
                    ' follows the pattern ID_FT_i_j.
                    Dim ft As FEfoundation3D = ImportFooting3DDeepEX(B.Foot(i, j), ID & "_FT_" & i & "_" & j, nodeID)
                    If ft Is Nothing Then Continue For
                    wm.addFoundation(ft)
                    FootSlabTag(i, j) = ft.slab.tag
                Next
            Next
        End If

        'columns
        If B.Columns IsNot Nothing Then
            For k = 0 To B.Columns.GetUpperBound(2)
                For i = 0 To B.Columns.GetUpperBound(0)
                    For j = 0 To B.Columns.GetUpperBound(1)
                        Dim C As MOD_Buildings.BuildingColumn = B.Columns(i, j, k)
                        If C Is Nothing Then Continue For
                        ' The column is active only where both the building and the column are
                        ' active; see ItemStages.
                        Dim act() As Boolean = ItemStages(MyStages, C.IsActive)
                        ' The last argument marks the member as embedded when its bottom end lies
                        ' below GradeEL.
                        Dim col As FEgenericBeam3D = BuildingMember(ID & "_COL_" & i & "_" & j & "_" & k, C.Xb, C.Yb, C.Zb, C.Xt, C.Yt, C.Zt, C.SEC, act, Econc, Gconc, C.Zb < B.GradeEL)
                        ' Only columns with a negative Bot_ColIndexK are tied to a footing, the
                        ' one at grid (Bot_ColIndexI, Bot_ColIndexJ). If those indices fall
                        ' outside the grid or point to no slab, the column is left untied.
                        If C.Bot_ColIndexK < 0 AndAlso FootSlabTag IsNot Nothing Then
                            Dim fi As Integer = C.Bot_ColIndexI, fj As Integer = C.Bot_ColIndexJ
                            If fi >= 0 AndAlso fj >= 0 AndAlso fi <= FootSlabTag.GetUpperBound(0) AndAlso fj <= FootSlabTag.GetUpperBound(1) AndAlso FootSlabTag(fi, fj) IsNot Nothing Then
                                ' All six connection stiffnesses are 9e6, so the column foot is
                                ' held in rotation as well as in translation.
                                col.addBeamToSlabConnection(FootSlabTag(fi, fj), 2, 9000000.0#, 9000000.0#, 9000000.0#, 9000000.0#, 9000000.0#, 9000000.0#)
                            End If
                        End If
                        wm.addColumn(col)
                    Next
                Next
            Next
        End If

        'beams (grade beams on footings are tied to the footing at each end)
        If B.Beams IsNot Nothing Then
            For n = 0 To B.Beams.GetUpperBound(0)
                Dim Bm As MOD_Buildings.BuildingBeam = B.Beams(n)
                If Bm Is Nothing Then Continue For
                Dim act() As Boolean = ItemStages(MyStages, Bm.IsActive)
                Dim bmFE As FEgenericBeam3D = BuildingMember(ID & "_BM_" & n, Bm.X1, Bm.Y1, Bm.Z1, Bm.X2, Bm.Y2, Bm.Z2, Bm.SEC, act, Econc, Gconc, Bm.Z1 < B.GradeEL)
                If Bm.IsSupportedOnFooting AndAlso FootSlabTag IsNot Nothing Then
                    ' Each end of the beam is checked on its own, so a beam whose other index pair
                    ' is out of range or empty is tied at one end only.
                    For Each ij In {New Integer() {Bm.Sup_ColIndex1I, Bm.Sup_ColIndex1J}, New Integer() {Bm.Sup_ColIndex2I, Bm.Sup_ColIndex2J}}
                        If ij(0) >= 0 AndAlso ij(1) >= 0 AndAlso ij(0) <= FootSlabTag.GetUpperBound(0) AndAlso ij(1) <= FootSlabTag.GetUpperBound(1) AndAlso FootSlabTag(ij(0), ij(1)) IsNot Nothing Then
                            ' Translations are 9e6 but the rotational terms are 1.0, so the grade
                            ' beam is tied to the footing with almost no rotational restraint.
                            bmFE.addBeamToSlabConnection(FootSlabTag(ij(0), ij(1)), 2, 9000000.0#, 9000000.0#, 9000000.0#, 1.0#, 1.0#, 1.0#)
                        End If
                    Next
                End If
                wm.addBeams(bmFE)
            Next
        End If

        'floor slabs above the base (the base slab load is in the footing loads)
        If B.Floors IsNot Nothing Then
            ' Loops start at level k = 1, so level-0 floors never become slabs. Floors with no
            ' outline or with zero or negative thickness are skipped.
            For k = 1 To B.Floors.GetUpperBound(2)
                For i = 0 To B.Floors.GetUpperBound(0)
                    For j = 0 To B.Floors.GetUpperBound(1)
                        Dim F As MOD_Buildings.Floor = B.Floors(i, j, k)
                        If F Is Nothing OrElse F.X Is Nothing OrElse F.T <= 0 Then Continue For
                        ' The perimeter is placed at mid-thickness, F.Z - F.T/2. Fewer than three
                        ' nodes cannot bound a slab, so such floors are dropped.
                        Dim per As List(Of FEnode3D) = GenerateFEnodePerimeters(F.X, F.Y, F.Z - F.T / 2, nodeID)
                        If per.Count < 3 Then Continue For
                        wm.addSlabs(New DEEPEX2014.FEslab3D(ID & "_FL_" & i & "_" & j & "_" & k, per, F.T, Econc, vConc, 0, 5,
                                                            ItemStages(MyStages, F.IsActive), False, {1, 0, 0}, {0, 1, 0}))
                    Next
                Next
            Next
        End If

        'wall panels
        If B.Walls IsNot Nothing Then
            For n = 0 To B.Walls.GetUpperBound(0)
                Dim W As MOD_Buildings.BuildingWall = B.Walls(n)
                If W Is Nothing OrElse W.H <= 0 OrElse W.T <= 0 Then Continue For
                ' L is the wall's length in plan. It is also used to make the second local axis a
                ' unit vector, so zero-length walls must be skipped.
                Dim L As Double = Math.Sqrt((W.xb2 - W.xb1) ^ 2 + (W.yb2 - W.yb1) ^ 2)
                If L = 0 Then Continue For
                Dim vertEL As New List(Of FEnode3D)
                ' The corners go bottom start, bottom end, top end, top start, so the four nodes
                ' run round the panel's outline.
                nodeID += 1 : vertEL.Add(New FEnode3D(nodeID, W.xb1, W.yb1, W.zb, 0))
                nodeID += 1 : vertEL.Add(New FEnode3D(nodeID, W.xb2, W.yb2, W.zb, 0))
                nodeID += 1 : vertEL.Add(New FEnode3D(nodeID, W.xb2, W.yb2, W.zb + W.H, 0))
                nodeID += 1 : vertEL.Add(New FEnode3D(nodeID, W.xb1, W.yb1, W.zb + W.H, 0))
                ' The first axis vector is vertical and the second runs along the wall in plan.
                ' The Boolean argument is set for walls whose IsLocationType is Location_Basement.
                wm.addWall(New FEslab3D(ID & "_WALL_" & n, vertEL, W.T, Econc, vConc, 0, 5, ItemStages(MyStages, W.IsActive),
                                        W.IsLocationType = MOD_Buildings.BuildingWall.Location_Basement, {0, 0, 1}, {(W.xb2 - W.xb1) / L, (W.yb2 - W.yb1) / L, 0}))
            Next
        End If

        ' Both connection passes run once every footing, column, beam, floor and wall is in wm.
        wm.AddBeamToColumnConnections()
        wm.AddBeamToBeamConnections()
        Return wm
    End Function

    ''' <summary>Stage flags of an item: active where the building and the item both are.</summary>
    Private Function ItemStages(ByRef Parent() As Boolean, ByRef Item() As Boolean) As Boolean()
        ' Result length follows Parent. An Item that is Nothing or empty leaves the parent flags
        ' as they are. A shorter Item repeats its last entry, e.g. Parent {T,T,T,T} with Item
        ' {F,T} gives {F,T,T,T}.
        Dim act(Parent.GetUpperBound(0)) As Boolean
        For s = 0 To act.GetUpperBound(0)
            act(s) = Parent(s)
            If Item IsNot Nothing AndAlso Item.Length > 0 Then act(s) = act(s) AndAlso Item(Math.Min(s, Item.GetUpperBound(0)))
        Next
        Return act
    End Function

    ''' <summary>Frame member with the stiffness of a rectangular or circular building section.</summary>
    Private Function BuildingMember(ByVal tag As String, ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double,
                                    ByRef S As MOD_Buildings.Section, ByRef act() As Boolean, ByVal E As Double, ByVal G As Double, ByVal Embedded As Boolean) As FEgenericBeam3D
        Dim A, Iy, Iz As Double
        Dim gr As Graphics3DbeamSection
        ' Example rectangle: bx 0.4 and by 0.6 give A 0.24, Iy 0.0072, Iz 0.0032 and J 0.0104. A
        ' circle uses πr² and πr⁴/4 about both axes.
        If S.IsCircular Then
            A = Math.PI * S.r ^ 2
            Iy = Math.PI * S.r ^ 4 / 4 : Iz = Iy
            gr = New Gr3D_Circle(2 * S.r, 0, Drawing.Color.LightGray)
        Else
            A = S.bx * S.by
            Iy = S.bx * S.by ^ 3 / 12 : Iz = S.by * S.bx ^ 3 / 12
            gr = New Gr3D_rectangular(S.bx, S.by, 0, Drawing.Color.LightGray)
        End If
        ' A positive S.A overrides only the area. The inertias and J stay geometric.
        If S.A > 0 Then A = S.A
        Dim J As Double = Iy + Iz
        Dim m As New FEgenericBeam3D(tag, 1, x1, y1, z1, x2, y2, z2, act, gr, Embedded)
        m.ModifyProperties(E, G, A, Iy, Iz, J, 0, 0)
        Return m
    End Function

    ''' <summary>
    ''' Piles of footing F as beams under its slab, tied to the slab: rigid in rotation when the
    ''' footing's piles are fixed, pinned otherwise (as support-element piles are).
    ''' </summary>
    Public Sub AddPilesToFEfoundation(ByRef F As MOD_Footings.Footing, ByRef myFF As FEfoundation3D, ByRef MyStages() As Boolean, ByRef nodeID As Integer)
        ' A footing with no piles, or an empty pile list, adds nothing. ResetPileXYZ runs before
        ' any pile is built, so pile positions come from the current project.
        If F.Piles Is Nothing OrElse F.Piles.Count = 0 Then Exit Sub
        F.ResetPileXYZ(project)
        For iP = 0 To F.Piles.Count - 1
            myFF.AddPile(FootingPileToFEMpile(F.Piles(iP), iP, myFF.tag, MyStages, F.THETA, nodeID))
        Next
        Dim EA As Double = 9000000
        Dim rot As Double = 0.5
        ' Fixed piles get a rotational stiffness of 900000 against 0.5 for the others. The
        ' translational stiffness is 9e6 either way.
        If F.PilesAreFixed Then rot = 900000
        myFF.ConnectAllPilesToSlab(EA, EA, EA, rot, rot, rot)
    End Sub

    ''' <summary>
    ''' One Euler beam per pile section p.MyPile.MyPile.Li(i), between the points at lengths Li and
    ''' Lf along the pile, with the section's elastic stiffness (as PyPile.ListOfPileElements).
    ''' </summary>
    Public Function ListOfPileElements(ByRef p As MOD_Footings.FootingPile, ByRef iP As Integer, ByRef FT_TAG As String, ByRef IsActiveB() As Boolean, ByRef FOOT_THETA_DEG As Double, ByRef NodeID As Integer) As List(Of FEbeamEuler3D)
        Dim List As New List(Of FEbeamEuler3D)
        Dim GI = MOD_3D_Project.Project3D.GeneralInfo
        ' The section routine takes scaling factors in powers of ConvDX (fourth, second, first).
        ' The modulus factor g follows the same SI or ConvE rule as FEconcreteE.
        Dim scalingE = GI.ConvDX ^ 4
        Dim scalingLength = GI.ConvDX ^ 2
        Dim scalingArea = GI.ConvDX
        Dim g As Double
        If GI.UnitSystem = MOD_3D_Project.ENUM_3D_UnitSystem.SI Then g = 1.0 / (GI.ConvDX ^ 2) Else g = GI.ConvE
        For Each section As Lsection In p.MyPile.MyPile.Li
            Dim parentSec As ParentSection = CType(MOD_3D_Project.Project3D.NonHelicalSections(section.NonHelicalIndex), ParentSection)
            Dim datosZi As ElasticSection = parentSec.getElasticSection(0, scalingLength, scalingArea, g, scalingE, False, 0, 0)
            Dim Ec As Double = datosZi.getE()
            Dim Gc As Double = Ec / 2.3
            Dim Iy As Double = datosZi.getIy()
            Dim Iz As Double = datosZi.getIz()
            ' Area is computed separately from the elastic section and scaled by ConvDX squared.
            Dim A As Double = parentSec.getA(False, 1.0F, 0, False) * GI.ConvDX ^ 2
            ' Here J is sqrt(Iy² + Iz²), e.g. Iy 3 and Iz 4 give J 5, whereas BuildingMember uses
            ' Iy + Iz.
            Dim J As Double = Math.Sqrt(Iy ^ 2 + Iz ^ 2)
            ' End points come from lengths Li and Lf along the pile, rotated by the footing angle.
            ' Each section gets two new nodes, so neighbouring sections share no node id here.
            Dim N1 As MOD_NodeClass.NODE = p.GetNodePositionAtLength(FOOT_THETA_DEG, section.Li)
            Dim N2 As MOD_NodeClass.NODE = p.GetNodePositionAtLength(FOOT_THETA_DEG, section.Lf)
            NodeID += 1
            Dim iNode As New FEnode3D(NodeID, N1.X, N1.Y, N1.Z, 0)
            NodeID += 1
            Dim jNode As New FEnode3D(NodeID, N2.X, N2.Y, N2.Z, 0)
            Dim b As New FEbeamEuler3D(-1, iNode, jNode, A, Ec, Gc, Iy, Iz, J, 0.0, 0.0)
            ' Mass is the area times g of concrete material 0, whatever the section's own
            ' material.
            b.Mass = A * MOD_3D_Project.Project3D.Concrete(0).g
            List.Add(b)
        Next
        Return List
    End Function

    ''' <summary>
    ''' Tunnel linings of the design sections: each initial or final lining region is taken along
    ''' its centre line (or outline), placed in plan on the section line and extruded along the
    ''' tunnel axis (normal to the section) across the model box, one shell panel per segment,
    ''' neighbouring panels tied together. The thickness is the region's net area over the length
    ''' of that line.
    ''' </summary>
    Public Sub ImportTunnels3D(ByRef nST As Integer, ByRef NodeID As Integer)
        Dim MP = project.FEM3D_modelproperties
        For iDS = 0 To project.DesignSections.GetUpperBound(0)
            Dim DS = project.DesignSections(iDS)
            If DS.TunnelInstances Is Nothing OrElse DS.TunnelInstances.Count = 0 Then Continue For
            Dim th As Double = Mod_Math.RAD(DS.AngleFromY)
            ' (c, s) is the plan direction of the section line from the wall point (Xw, Yw), and
            ' (nx, ny) = (-s, c) is perpendicular to it, i.e. the tunnel axis. For example,
            ' AngleFromY 0 gives a section line along +x and an axis along +y.
            Dim c As Double = Math.Cos(th), s As Double = Math.Sin(th)
            Dim Xw As Double = DS.Staging(0).MyWall.X, Yw As Double = DS.Staging(0).MyWall.Y
            Dim nx As Double = -s, ny As Double = c
            Dim nsDS As Integer = DS.GetNumberOfStages()
            For iT = 0 To DS.TunnelInstances.Count - 1
                Dim T = DS.TunnelInstances(iT)
                'extent along the tunnel axis inside the box, from the tunnel centre
                Dim Px As Double = Xw + (T.x - Xw) * c, Py As Double = Yw + (T.x - Xw) * s
                Dim tLo As Double = Double.MinValue, tHi As Double = Double.MaxValue
                ' The range of t along the axis starts unbounded, and each ClipAxis call narrows
                ' it to the X and then the Y box limits. A tunnel whose axis misses the box, or
                ' only touches it, is skipped.
                If Not ClipAxis(Px, nx, MP.XMIN, MP.XMAX, tLo, tHi) OrElse Not ClipAxis(Py, ny, MP.YMIN, MP.YMAX, tLo, tHi) OrElse tHi <= tLo Then Continue For
                For iR = 0 To T.Models.Count - 1
                    Dim Rg = T.Models(iR)
                    If Rg.DescriptionType <> TunnelModelRegion.DescriptionType_InitialLining AndAlso Rg.DescriptionType <> TunnelModelRegion.DescriptionType_FinalLining Then Continue For
                    Dim path As PerimeterLine = Rg.CenterLine
                    ' The outline is used when the centre line has fewer than two points. The
                    ' outer outline is still needed for the area even when the centre line is
                    ' used.
                    If path Is Nothing OrElse path.pt Is Nothing OrElse path.pt.Count < 2 Then path = Rg.outer
                    If path Is Nothing OrElse path.pt Is Nothing OrElse path.pt.Count < 2 OrElse Rg.outer Is Nothing Then Continue For
                    Dim Lpath As Double = 0
                    For k = 0 To path.pt.Count - 2
                        Lpath += Math.Sqrt((path.pt(k + 1).x - path.pt(k).x) ^ 2 + (path.pt(k + 1).y - path.pt(k).y) ^ 2)
                    Next
                    ' Net area is the outer region minus every cut with more than two points.
                    ' Example: Anet 3 over a line length 10 gives a lining thickness of 0.3.
                    Dim Anet As Double = Region_Area(Rg.outer.pt, True)
                    If Rg.Cuts IsNot Nothing Then
                        For Each cut In Rg.Cuts
                            If cut IsNot Nothing AndAlso cut.pt IsNot Nothing AndAlso cut.pt.Count > 2 Then Anet -= Region_Area(cut.pt, True)
                        Next
                    End If
                    If Lpath <= 0 OrElse Anet <= 0 Then Continue For
                    Dim tLin As Double = Anet / Lpath
                    Dim E As Double, v As Double
                    If Rg.Type = TunnelModelRegion.TYPE_STEEL Then
                        E = MOD_3D_Project.Project3D.Steel(Rg.MatIndex).E
                        If project.GeneralInfo.UnitSystem = MOD_3D_Project.ENUM_3D_UnitSystem.SI Then E = E / project.GeneralInfo.ConvDX ^ 2 Else E = E * project.GeneralInfo.ConvE
                        v = MOD_3D_Project.Project3D.Steel(Rg.MatIndex).v
                    Else
                        E = FEconcreteE(Rg.MatIndex)
                        v = MOD_3D_Project.Project3D.Concrete(Rg.MatIndex).v
                    End If
                    Dim act(nST) As Boolean
                    For st = 0 To nST
                        ' Model stages beyond the design section's last stage reuse that last
                        ' stage's flags.
                        Dim sD As Integer = Math.Min(st, nsDS)
                        act(st) = T.IsActive(sD) AndAlso Rg.IsActive(sD)
                    Next
                    Dim prevTag As String = ""
                    Dim firstTag As String = ""
                    For k = 0 To path.pt.Count - 2
                        ' In the section's coordinates, x runs along the section line and y is
                        ' elevation, which becomes z here.
                        Dim xa As Double = path.pt(k).x, za As Double = path.pt(k).y
                        Dim xb As Double = path.pt(k + 1).x, zb As Double = path.pt(k + 1).y
                        Dim ax As Double = Xw + (xa - Xw) * c, ay As Double = Yw + (xa - Xw) * s
                        Dim bx As Double = Xw + (xb - Xw) * c, by As Double = Yw + (xb - Xw) * s
                        Dim segL As Double = Math.Sqrt((bx - ax) ^ 2 + (by - ay) ^ 2 + (zb - za) ^ 2)
                        ' A zero-length segment makes no panel, and prevTag stays at the previous
                        ' panel, so the chain of ties continues across the gap.
                        If segL = 0 Then Continue For
                        Dim per As New List(Of FEnode3D)
                        ' Both segment ends are shifted to tLo and then to tHi along the axis, so
                        ' each panel spans the full clipped length of the tunnel.
                        NodeID += 1 : per.Add(New FEnode3D(NodeID, ax + tLo * nx, ay + tLo * ny, za, 0))
                        NodeID += 1 : per.Add(New FEnode3D(NodeID, bx + tLo * nx, by + tLo * ny, zb, 0))
                        NodeID += 1 : per.Add(New FEnode3D(NodeID, bx + tHi * nx, by + tHi * ny, zb, 0))
                        NodeID += 1 : per.Add(New FEnode3D(NodeID, ax + tHi * nx, ay + tHi * ny, za, 0))
                        Dim tag As String = "TUN_" & iDS & "_" & iT & "_" & iR & "_" & k
                        Dim panel As New FEslab3D(tag, per, tLin, E, v, 0, 5, act, True, {nx, ny, 0}, {(bx - ax) / segL, (by - ay) / segL, (zb - za) / segL})
                        ' Each panel is tied to the panel made just before it, with 900000 in all
                        ' six components.
                        If prevTag <> "" Then panel.addSlabToSlabConnection(prevTag, 2, 900000.0#, 900000.0#, 900000.0#, 900000.0#, 900000.0#, 900000.0#)
                        If firstTag = "" Then firstTag = tag
                        TunnelLinings.Add(panel)
                        prevTag = tag
                    Next
                    'close a ring whose line ends where it starts
                    Dim pE = path.pt(path.pt.Count - 1), p0 = path.pt(0)
                    ' A ring is closed only when there are at least two panels and the last path
                    ' point equals the first exactly in both coordinates. The tie is added to the
                    ' last panel, pointing back to the first.
                    If firstTag <> "" AndAlso prevTag <> firstTag AndAlso pE.x = p0.x AndAlso pE.y = p0.y Then
                        TunnelLinings(TunnelLinings.Count - 1).addSlabToSlabConnection(firstTag, 2, 900000.0#, 900000.0#, 900000.0#, 900000.0#, 900000.0#, 900000.0#)
                    End If
                Next
            Next
        Next
    End Sub

    ''' <summary>Narrows [tLo, tHi] so that P + t d stays within [vMin, vMax]; False when it never does.</summary>
    Private Shared Function ClipAxis(ByVal P As Double, ByVal d As Double, ByVal vMin As Double, ByVal vMax As Double, ByRef tLo As Double, ByRef tHi As Double) As Boolean
        ' When the direction has almost no component on this axis, the line runs parallel to these
        ' faces: the range is left unchanged, and the result only says whether P lies between
        ' them.
        If Math.Abs(d) < 0.000000001 Then Return P >= vMin AndAlso P <= vMax
        ' For a negative d, t1 exceeds t2, hence the Min and Max. Example: P 5, d 1 and limits 0
        ' to 10 give t1 -5 and t2 5.
        Dim t1 As Double = (vMin - P) / d, t2 As Double = (vMax - P) / d
        tLo = Math.Max(tLo, Math.Min(t1, t2))
        tHi = Math.Min(tHi, Math.Max(t1, t2))
        Return True
    End Function

#End Region

End Class
End Namespace
