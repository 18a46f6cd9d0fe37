' Converts extruded structures, footings and footing piles from the project model into 3D
' finite-element objects: slabs, foundations, area loads, slab-to-slab springs and beam piles.
' ImportExtrudedStructureDeepEX builds one FEbuilding3D. In it, each wall footing becomes a
' horizontal foundation slab loaded by its net pressure. Each wall with height gets a vertical
' slab linked to its footing and to matching walls, and base triangles become foundation slabs
' linked to each other. ImportFootings3D passes each footing to ImportFooting3DDeepEX, which
' builds a slab foundation with per-stage loads and piles, and FootingPileToFEMpile turns a pile
' into chained beams drawn with getPileGraphicOjbject. The nodeID counter is passed ByRef through
' these calls, so node numbers keep rising from one call to the next.
Namespace DEEPEX2014
Partial Public Class systematicFEMmodel3D

#Region "EXTRUDED FEM MODEL"

    ''' <summary>
    ''' import an extruded FEM model and exports a '3D_FEBuilding' object
    ''' </summary>
    ''' <param name="B"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ImportExtrudedStructureDeepEX(ByRef B As MOD_ExtrudedStructure.ExtrudedStructure, ByRef ID As String, ByRef nodeID As Integer) As DEEPEX2014.FEbuilding3D

        Dim stLen As Double

        'nstages
        Dim MyStages(Me.project.MaxNumberOfStages) As Boolean
        ' MyStages is declared with upper bound MaxNumberOfStages, so NsMax equals that bound; for
        ' example, 4 stages of upper bound give 5 flags and NsMax 4.
        Dim NsMax As Integer = MyStages.Count - 1

        For st = 0 To Me.project.MaxNumberOfStages
            MyStages(st) = B.IsActive(st)
        Next

        'second constructor to activate stages
        Dim al(NsMax) As Double
        ' The zero array al fills every area-load component except the vertical pressure. The
        ' building gets the same stage flags as every slab created below.
        Dim wm As New DEEPEX2014.FEbuilding3D(ID, MyStages)
        '**************************

        Dim kk As Integer  '# of floors
        kk = -1

        Dim foooterID As New List(Of String)
        Dim Econc As Double


        ' The modulus of the first concrete is scaled by ConvEA times ConvLD squared;
        ' ImportFooting3DDeepEX chooses its scaling by unit system instead.
        Econc = MOD_3D_Project.Project3D.Concrete(0).E * project.GeneralInfo.ConvEA * MOD_3D_Project.Project3D.GeneralInfo.ConvLD ^ 2

        Dim slabID As New List(Of String)
        Dim slabINDX As New List(Of Integer)

        ''''''''''''''''''''''''''''''''''''''''''''
        'get the insitu walls first
        Dim Rounding As Integer = 8

        ' Holds, for each vertical wall slab, its position in wm.slabs, kept parallel to slabINDX
        ' (wall index) and slabID.
        Dim slabINDX_matching As New List(Of Integer)

        ' Each wall yields a footing foundation and, only when its height is positive, a vertical
        ' wall slab.
        For kk = 0 To B.Walls.Count - 1

            ' Added at position kk, so foooterID(kk) always belongs to wall kk.
            foooterID.Add(B.ReturnFEM3DwallFootingID(ID, kk))

            'generate the footing path
            Dim u(), v() As Double
            ' u and v are filled ByRef with the footing outline coordinates.
            B.Walls(kk).Foot.GenerateCoordinatePath(u, v)


            'check for the possible extension of the footings

            '1. find all the walls that are within an index of the one with the footing of interest
            Dim matchingWall As New List(Of Integer)
            ' Indices of the other walls that ListOfMatchingWalls pairs with wall kk.
            matchingWall = B.Walls(kk).ListOfMatchingWalls(kk, B.Walls)

            '2. extend/cut the footings that start from  a lower point.
            If matchingWall.Count > 0 Then
                Dim MATCHIG_WALLS_FOOT As New List(Of MOD_Footings.Footing)
                For Each i In matchingWall
                    ' The adjustment receives clones of the matching footings rather than the
                    ' footings held by B.
                    MATCHIG_WALLS_FOOT.Add(B.Walls(i).Foot.Clone(False))
                Next

                ' The outline in u and v is extended or cut against the matching rectangular
                ' footings, with the same 8 decimals as Rounding.
                B.Walls(kk).Foot.AdjustPathForIntersectedRectFootings(u, v, MATCHIG_WALLS_FOOT, 8)

            Else
                'nothing to do but round off the coordinates
                For zi = 0 To u.GetUpperBound(0)
                    ' Rounding to 8 decimals keeps these coordinates at the same precision as the
                    ' adjusted branch.
                    u(zi) = Math.Round(u(zi), Rounding)
                    v(zi) = Math.Round(v(zi), Rounding)
                Next
            End If


            'generate a slab with extruded id from the path
            Dim mySlab As FEslab3D
            Dim mySlabX As New List(Of FEnode3D)

            'new boost on the slabs: add two collectors (one for the slab and one for the footing) inside the element
            mySlabX = GenerateFEnodePerimeters(u, v, B.Walls(kk).Foot.z(0) + B.Walls(kk).Foot.T / 2, nodeID)

            ' The perimeter nodes sit at the footing mid-plane (bottom z(0) plus T/2), and
            ' GenerateFEnodePerimeters advances nodeID. The slab uses the footing thickness, Econc
            ' and the concrete Poisson ratio, with global X and Y as its in-plane axes.
            mySlab = New DEEPEX2014.FEslab3D(foooterID(kk), mySlabX,
                                                        B.Walls(kk).Foot.T,
                                                        Econc,
                                                        MOD_3D_Project.Project3D.Concrete(0).v,
                                                        0, 5, MyStages, True,
                                                        {1, 0, 0}, {0, 1, 0})

            ' The foundation tag is the structure ID, an underscore and the footing ID.
            wm.foundations.Add(New DEEPEX2014.FEfoundation3D(ID & "_" & foooterID(kk), mySlab, False))   '***********


            'add slab areaload
            '****************************************************************
            'get the areaload to be applied to the slab
            Dim myArea(NsMax) As Double

            Dim slabAreaLoad As Double

            ' Net pressure is the stage-0 footing load over its area, minus the wall weight per
            ' unit length when the wall has height. Example: P 200 on area 4 gives 50; hw 3, tWall
            ' 0.3 and gWall 25 take off 22.5, leaving 27.5.
            Dim tmp = B.Walls(kk).Foot.P(0) / B.Walls(kk).Foot.Area
            Dim hw As Double = B.Walls(kk).WallHeight
            If hw > 0 Then
                tmp = tmp - hw * B.tWall * B.gWall
            End If
            slabAreaLoad = tmp

            ' The same pressure goes into every stage entry.
            Mod_Math.ArraySetVal(myArea, slabAreaLoad)

            'create a area-load
            mySlab.AddAreaLoad(New FEslabAreaload3D(mySlab.getPerimeter, al, al, myArea, al, al, al, MyStages, mySlab.meshTriangles, 100))
            '********************************************************************

            'check if we need to create a vertical slab

            If hw > 0 Then

                ' Plan length of the wall, used to turn its direction into a unit vector. Example:
                ' NN1 at (0,0) and NN2 at (3,4) give length 5 and axis (0.6, 0.8, 0).
                Dim sectionLen As Double = Math.Sqrt((B.Walls(kk).NN2.X - B.Walls(kk).NN1.X) ^ 2 + (B.Walls(kk).NN2.Y - B.Walls(kk).NN1.Y) ^ 2)
                Dim xmult As Double = 1
                Dim vertEL As New List(Of FEnode3D)

                ' nodeID is advanced before each of the four nodes, so the wall nodes follow the
                ' numbers used by the footing perimeter.
                nodeID += 1
                ' A wall base lying below the footing bottom is lifted to the footing mid-plane,
                ' so the wall slab starts at the footing slab's level.
                If B.Walls(kk).NN1.Z < B.Walls(kk).Foot.z(0) Then
                    B.Walls(kk).NN1.Z = B.Walls(kk).Foot.z(0) + B.Walls(kk).Foot.T / 2
                    B.Walls(kk).NN2.Z = B.Walls(kk).Foot.z(0) + B.Walls(kk).Foot.T / 2
                End If

                ' The nodes go bottom NN1, bottom NN2, top NN2, top NN1, forming a rectangle of
                ' height hw.
                vertEL.Add(New FEnode3D(nodeID, Math.Round(B.Walls(kk).NN1.X, Rounding), Math.Round(B.Walls(kk).NN1.Y, Rounding), B.Walls(kk).NN1.Z, 0))
                nodeID += 1
                vertEL.Add(New FEnode3D(nodeID, Math.Round(B.Walls(kk).NN2.X, Rounding), Math.Round(B.Walls(kk).NN2.Y, Rounding), B.Walls(kk).NN2.Z, 0))
                nodeID += 1
                vertEL.Add(New FEnode3D(nodeID, Math.Round(B.Walls(kk).NN2.X, Rounding), Math.Round(B.Walls(kk).NN2.Y, Rounding), B.Walls(kk).NN2.Z + hw, 0))
                nodeID += 1
                vertEL.Add(New FEnode3D(nodeID, Math.Round(B.Walls(kk).NN1.X, Rounding), Math.Round(B.Walls(kk).NN1.Y, Rounding), B.Walls(kk).NN1.Z + hw, 0))

                ' slabID and slabINDX are appended together, so entry n of each describes the same
                ' vertical slab.
                slabID.Add(ID & "_SWALL_" & foooterID(kk))
                slabINDX.Add(kk)

                ' Thickness is tWall rounded to 4 decimals. The first local axis is global Z and
                ' the second is the horizontal unit direction from NN1 to NN2.
                Dim vertSlab As New FEslab3D(ID & "_SWALL_" & foooterID(kk), vertEL,
                                                   Math.Round(B.tWall * xmult, 4), Econc, MOD_3D_Project.Project3D.Concrete(0).v,
                                                   0, 5, MyStages, False, {0, 0, 1},
                                                   {(B.Walls(kk).NN2.X - B.Walls(kk).NN1.X) / sectionLen,
                                                    (B.Walls(kk).NN2.Y - B.Walls(kk).NN1.Y) / sectionLen,
                                                    0})

                'add the slab to slab connection to the floor
                vertSlab.addSlabToSlabConnection(mySlab.tag, 2, 900000.0#, 900000.0#, 900000.0#, 1.0#, 1.0#, 1.0#)
                ' The wall slab is joined to its footing slab, with type 2 and the same spring
                ' values used for the wall-to-wall links below.
                wm.addSlabs(vertSlab)
                ' Records where this wall slab sits in wm.slabs, for the linking pass.
                slabINDX_matching.Add(wm.slabs.Count - 1)
            End If

        Next


        'link the walls having matching steel
        If slabINDX.Count > 1 Then
            ' Holds ordered "wall-match" strings, so each ordered pair is linked at most once.
            Dim Linclusion As New List(Of String)
            For sl = 0 To slabINDX.Count - 1
                Dim slabIndx1 As Integer = slabINDX(sl)
                Dim iFmore As New List(Of Integer)
                iFmore = B.Walls(slabIndx1).ListOfMatchingWalls(slabIndx1, B.Walls)  'keep the walls of the similar steel
                If iFmore.Count > 0 Then
                    For Each i2 In iFmore
                        If Linclusion.Contains(slabIndx1 & "-" & i2) = False Then
                            Linclusion.Add(slabIndx1 & "-" & i2)
                            If slabINDX.Contains(i2) Then
                                ' ik is the position of the matching wall i2 among the walls that
                                ' received vertical slabs.
                                Dim ik As Integer = slabINDX.IndexOf(i2)
                                If ik >= 0 Then
                                    'link the slabs at the far/close end
                                    wm.slabs(slabINDX_matching(sl)).addSlabToSlabConnection(wm.slabs(ik).tag, 2, 900000.0#, 900000.0#, 900000.0#, 1.0#, 1.0#, 1.0#)
                                End If
                            End If
                        End If
                    Next
                End If

            Next
        End If

        'generate the panels and see how to attach them to the floors
        Dim IndexL As New List(Of Integer)

        Dim sl1 As New List(Of String)
        Dim fl1 As New List(Of String)

        Dim FootIndex As New List(Of Integer)
        Dim tL As Double = 1   'thickness multiplier
        ' Second pass over the mesh triangles: only TYPE 0 base plates become foundation slabs.
        For kk = 0 To B.Triangles.Count - 1

            'Check the triangle whether base or floor
            Dim T As MOD_ExtrudedStructure.MeshTriangle = B.Triangles(kk)
            If T.TYPE = 0 Then   'base plate
                'generate the nodeFe
                Dim mySlabX As List(Of FEnode3D) = GenerateFEnodePerimeters(T.U.X, T.U.Y, T.U.Z(0), nodeID)
                'skip if number of elements is less than 3
                If mySlabX.Count > 2 Then

                    ' IndexL, sl1, fl1 and FootIndex are appended only when a slab is accepted, so
                    ' entry n in each refers to the same base slab.
                    IndexL.Add(kk)

                    '***************************************************
                    'generate a slab with extruded id from the path
                    Dim mySlab As FEslab3D

                    ' Base slabs use the structure slab thickness and sit at the first Z of the
                    ' triangle.
                    mySlab = New DEEPEX2014.FEslab3D(ID & "_BSLAB_" & kk, mySlabX,
                                                        B.Tslab, Econc, MOD_3D_Project.Project3D.Concrete(0).v, 0, 5, MyStages, True, {1, 0, 0}, {0, 1, 0})
                    sl1.Add(ID & "_BSLAB_" & kk)

                    'add slab areaload
                    '****************************************************************
                    'get the areaload to be applied to the slab
                    Dim myArea(NsMax) As Double

                    Dim slabAreaLoad As Double

                    ' Only the first qZ entry is read, and it is applied in every stage.
                    slabAreaLoad = T.U.qZ(0)

                    Mod_Math.ArraySetVal(myArea, slabAreaLoad)

                    'create a area-load
                    mySlab.AddAreaLoad(New FEslabAreaload3D(mySlab.getPerimeter, al, al, myArea, al, al, al, MyStages, mySlab.meshTriangles, 100))
                    'cretae the footing1
                    wm.foundations.Add(New DEEPEX2014.FEfoundation3D(ID & "_FTSLAB_" & kk, mySlab, False))
                    fl1.Add(ID & "_FTSLAB_" & kk)

                    ' Stores the foundation position so the linking loop can reach this slab
                    ' through wm.foundations.
                    FootIndex.Add(wm.foundations.Count - 1)
                End If
                '*******************************************************

            End If
        Next

        'connect slabs among each other
        Dim slabLink As New List(Of String)
        For kk = 0 To IndexL.Count - 1
            Dim currenIndex As Integer = IndexL(kk)
            ' Triangle indices of the base triangles that match the current one.
            Dim TR As List(Of Integer) = B.Triangles(currenIndex).ReturnListOfMatchingBaseTriangles(currenIndex, B.Triangles)
            If TR.Count > 0 Then
                For jj = 0 To TR.Count - 1
                    Dim MatchWall As Integer
                    MatchWall = TR(jj)
                    If IndexL.Contains(MatchWall) Then
                        ' The "current_match" string stops the same ordered pair from being linked
                        ' twice.
                        If slabLink.Contains(currenIndex & "_" & MatchWall) = False Then  'check whether the link has been made
                            slabLink.Add(currenIndex & "_" & MatchWall)

                            ' Converts the matching triangle index into its position in sl1, which
                            ' gives the tag of the target slab.
                            Dim MatchWallindex As Integer = IndexL.IndexOf(MatchWall)
                            If MatchWallindex >= 0 Then
                                ' Base slabs are joined with connection type 0, whereas wall links
                                ' use type 2.
                                wm.foundations(FootIndex(kk)).slab.addSlabToSlabConnection(sl1(MatchWallindex), 0, 900000.0#, 900000.0#, 900000.0#, 1.0#, 1.0#, 1.0#)
                            End If
                        End If
                    End If
                Next
            End If
        Next

        Return wm
    End Function

#End Region

    ''' <summary>
    ''' Each footing gets the tag ID_BASE_n, with n its zero-based position in FL. Results that are
    ''' Nothing are skipped, and the others are added to this model's foundations.
    ''' </summary>
    Public Sub ImportFootings3D(ByRef FL As List(Of MOD_Footings.Footing), ByRef ID_BASE As String, ByRef nodeID As Integer)
        Dim n As Integer = -1
        For Each F In FL
            n = n + 1
            Dim _FOOTING As FEfoundation3D = ImportFooting3DDeepEX(F, ID_BASE & "_" & n, nodeID)
            If _FOOTING IsNot Nothing Then foundations.Add(_FOOTING)
        Next
    End Sub

    Public Function ImportFooting3DDeepEX(ByRef F As MOD_Footings.Footing, ByRef ID As String, ByRef nodeID As Integer) As DEEPEX2014.FEfoundation3D

        Dim NsMax As Integer = Me.project.MaxNumberOfStages
        Dim MyStages(NsMax) As Boolean
        Dim PS(NsMax) As Double
        Dim VxS(NsMax) As Double
        Dim VyS(NsMax) As Double
        Dim TS(NsMax) As Double
        Dim AREA As Double
        AREA = F.Area
        For i = 0 To NsMax
            ' The stage index is capped at the footing's last entry, so a footing with fewer
            ' stages repeats its last values. Example: entries 0..2 and NsMax 5 make stages 3 to 5
            ' read entry 2. The forces are divided by the area to give pressures.
            Dim INDXi As Integer = Math.Min(i, F.IsActive.GetUpperBound(0))
            MyStages(i) = F.IsActive(INDXi)
            VxS(i) = F.Vx(INDXi) / AREA
            VyS(i) = F.Vy(INDXi) / AREA
            PS(i) = F.P(INDXi) / AREA
        Next

        'generate the footing path
        Dim u(), v() As Double
        ' u and v receive the footing outline ByRef.
        F.GenerateCoordinatePath(u, v)

        'generate a slab with extruded id from the path
        Dim mySlabX As New List(Of FEnode3D)

        'new boost on the slabs: add two collectors (one for the slab and one for the footing) inside the element
        mySlabX = GenerateFEnodePerimeters(u, v, F.z(0), nodeID)

        'generate a slab with extruded id from the path

        Dim Econc As Double = MOD_3D_Project.Project3D.Concrete(0).E
        ' In SI the modulus is divided by ConvDX squared; in other unit systems it is multiplied
        ' by ConvE.
        If project.GeneralInfo.UnitSystem = MOD_3D_Project.ENUM_3D_UnitSystem.SI Then
            Econc = Econc / project.GeneralInfo.ConvDX ^ 2
        Else
            Econc = Econc * project.GeneralInfo.ConvE
        End If

        ' The nodes here lie at the footing level z(0), not at its mid-plane as in the extruded
        ' import.
        Dim mySlab As New DEEPEX2014.FEslab3D(ID & "_FTSLB",
                                                    mySlabX,
                                                    F.T,
                                                    Econc,
                                                    MOD_3D_Project.Project3D.Concrete(0).v,
                                                    0, 5, MyStages, True,
                                                    {1, 0, 0},
                                                    {0, 1, 0})

        'add the areaload

        For i = 0 To Nstages
            ' Only stage i is flagged, so each active stage gets its own area load, which carries
            ' the full per-stage arrays but is active in that stage alone. TS stays zero for the
            ' other three components.
            Dim MyStagesI(Nstages) As Boolean
            MyStagesI(i) = True
            If MyStages(i) = True Then
                mySlab.arealoads.Add(New FEslabAreaload3D(mySlab.getPerimeter, VxS, VyS, PS, TS, TS, TS, MyStagesI, mySlab.meshTriangles, 100.0))
            End If
        Next


        Dim myFF As DEEPEX2014.FEfoundation3D
        ' The foundation is created before the piles, so AddPilesToFEfoundation can attach them to
        ' it while advancing nodeID.
        myFF = New DEEPEX2014.FEfoundation3D(ID, mySlab, False)

        'add the piles
        AddPilesToFEfoundation(F, myFF, MyStages, nodeID)

        Return myFF

    End Function



    Public Function FootingPileToFEMpile(ByRef p As MOD_Footings.FootingPile, ByRef iP As Integer, ByRef FT_TAG As String, ByRef IsActiveB() As Boolean, ByRef FOOT_THETA_DEG As Double, ByRef NodeID As Integer, Optional ByRef MyItemTag As String = "") As FEpile3D

        'add piles as equivalent straight beams
        Dim PILETAG As String = "FTPILE_" & FT_TAG & "_" & iP
        ' The default tag FTPILE_<footing tag>_<pile index> is replaced when MyItemTag is given.
        If MyItemTag <> "" Then PILETAG = MyItemTag

        Dim L = p.MyPile.Lfree + p.MyPile.Lfix

        Dim pB As New List(Of FEgenericBeam3D)
        ' One generic beam is built for each element from ListOfPileElements. Element i is paired
        ' with pile segment Li(i).
        Dim LeleList As List(Of FEbeamEuler3D) = ListOfPileElements(p, iP, FT_TAG, IsActiveB, FOOT_THETA_DEG, NodeID)


        For i = 0 To LeleList.Count - 1

            '************meshing parameters
            Dim NN1 As MOD_NodeClass.NODE = p.GetNodePositionAtLength(FOOT_THETA_DEG, p.MyPile.MyPile.Li(i).Li)
            Dim NN2 As MOD_NodeClass.NODE = p.GetNodePositionAtLength(FOOT_THETA_DEG, p.MyPile.MyPile.Li(i).Lf)

            ' The drawn section comes from the non-helical section indexed by this segment.
            Dim pilG As Graphics3DbeamSection = getPileGraphicOjbject(project.NonHelicalSections(p.MyPile.MyPile.Li(i).NonHelicalIndex), Drawing.Color.IndianRed)

            'generate the pile

            Dim mypile As FEgenericBeam3D = New FEgenericBeam3D(PILETAG & "sec" & i, 1,
                                    Math.Round(NN1.X, 6), Math.Round(NN1.Y, 6), NN1.Z, Math.Round(NN2.X, 6), Math.Round(NN2.Y, 6), NN2.Z,
                                    IsActiveB, pilG, True)




            ' The stiffness data of the beam are overwritten with E, G, A, Iy, Iz and J of the
            ' matching pile element.
            mypile.ModifyProperties(LeleList(i).E,
                                        LeleList(i).G,
                                        LeleList(i).A,
                                        LeleList(i).Iy,
                                        LeleList(i).Iz,
                                        LeleList(i).J, 0, 0)

            pB.Add(mypile)

            'CREATE A PERFECT RIGID CONNECTION TO THE NEXT PILE ELEMENT
        Next

        ' Consecutive segments are joined by springs of 9000000 in all six components: n beams
        ' give n-1 links, and a single beam gets none.
        For i = 0 To pB.Count - 2
            pB(i).addBeamToBeamConnectionSprings(pB(i + 1).tag, 9000000.0#, 9000000.0#, 9000000.0#, 9000000.0#, 9000000.0#, 9000000.0#)
        Next

        Dim mypil As FEpile3D = New FEpile3D(PILETAG, IsActiveB, pB)
        Return mypil

    End Function

    Public Function getPileGraphicOjbject(ByRef NonHelicalSection As Object, ByRef MyColor As Drawing.Color) As Graphics3DbeamSection

        ' NonHelicalSection is typed Object, so its members are resolved late, at run time.
        Dim sectionType = NonHelicalSection.SectionType

        ' Circular sections, with or without a hole, are drawn as a gray circle of diameter getD
        ' scaled by ConvDX.
        If sectionType = MOD_BoredPileSectionTypes_ENUM.CIRCULAR Then
            Return New Gr3D_Circle(NonHelicalSection.getD * project.GeneralInfo.ConvDX, 0, Drawing.Color.LightGray)
        ElseIf sectionType = MOD_BoredPileSectionTypes_ENUM.CIRCULAR_hole Then
            Return New Gr3D_Circle(NonHelicalSection.getD * project.GeneralInfo.ConvDX, 0, Drawing.Color.LightGray)

        ElseIf sectionType = MOD_BoredPileSectionTypes_ENUM.RECTANGULAR Then
            Return New Gr3D_rectangular(NonHelicalSection.getD * project.GeneralInfo.ConvDX, NonHelicalSection.getDside * project.GeneralInfo.ConvDX, 0, Drawing.Color.LightGray)


        ElseIf sectionType = MOD_BoredPileSectionTypes_ENUM.POLYGONAL Then
            ' Polygonal sections are also drawn as a circle of diameter getD.
            Return New Gr3D_Circle(NonHelicalSection.getD * project.GeneralInfo.ConvDX, 0, Drawing.Color.SandyBrown)

        ElseIf sectionType = MOD_BoredPileSectionTypes_ENUM.STEEL Then
            Dim s As MOD_SteelBeams.SteelBeam = NonHelicalSection.getSteelbeam
            Dim typ As Object = NonHelicalSection.getSteelBeamType
            ' The steel type code picks the shape: circle for 1 and 5, I-beam for 0, 4, 7 and 8,
            ' rectangle for 2, 3 and 6. Rotation goes from degrees to radians, so 90 becomes π/2.
            ' Any other code or section type falls through, and the function returns Nothing.
            If typ = 1 Then  'ROUND HOLLOW
                Return New Gr3D_Circle(s.D * Me.project.GeneralInfo.ConvDX, 0, MyColor)
            ElseIf typ = 0 Then
                Return New Gr3D_Ibeam(s.bf * Me.project.GeneralInfo.ConvDX, s.D * Me.project.GeneralInfo.ConvDX, s.tf * Me.project.GeneralInfo.ConvDX, s.tw * Me.project.GeneralInfo.ConvDX, s.Rotation / 360 * 2 * Math.PI, MyColor)
            ElseIf typ = 2 Then
                Return New Gr3D_rectangular(s.bf * Me.project.GeneralInfo.ConvDX, s.D * Me.project.GeneralInfo.ConvDX, s.Rotation / 360 * 2 * Math.PI, MyColor)
            ElseIf typ = 3 Then
                Return New Gr3D_rectangular(s.bf * Me.project.GeneralInfo.ConvDX, s.D * Me.project.GeneralInfo.ConvDX, s.Rotation / 360 * 2 * Math.PI, MyColor)
            ElseIf typ = 4 Then
                Return New Gr3D_Ibeam(s.bf * Me.project.GeneralInfo.ConvDX, s.D * Me.project.GeneralInfo.ConvDX, s.tf * Me.project.GeneralInfo.ConvDX, s.tw * Me.project.GeneralInfo.ConvDX, s.Rotation / 360 * 2 * Math.PI, MyColor)
            ElseIf typ = 5 Then
                Return New Gr3D_Circle(s.D * Me.project.GeneralInfo.ConvDX, 0, MyColor)
            ElseIf typ = 6 Then
                Return New Gr3D_rectangular(s.bf * Me.project.GeneralInfo.ConvDX, s.D * Me.project.GeneralInfo.ConvDX, s.Rotation / 360 * 2 * Math.PI, MyColor)
            ElseIf typ = 7 Then
                Return New Gr3D_Ibeam(s.bf * Me.project.GeneralInfo.ConvDX, s.D * Me.project.GeneralInfo.ConvDX, s.tf * Me.project.GeneralInfo.ConvDX, s.tw * Me.project.GeneralInfo.ConvDX, s.Rotation / 360 * 2 * Math.PI, MyColor)
            ElseIf typ = 8 Then
                Return New Gr3D_Ibeam(s.bf * Me.project.GeneralInfo.ConvDX, s.D * Me.project.GeneralInfo.ConvDX, s.tf * Me.project.GeneralInfo.ConvDX, s.tw * Me.project.GeneralInfo.ConvDX, s.Rotation / 360 * 2 * Math.PI, MyColor)
            Else
            End If
        Else

        End If

    End Function
End Class
End Namespace
