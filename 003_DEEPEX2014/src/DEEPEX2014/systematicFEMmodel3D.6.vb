' Turns project items into pieces of the 3D finite-element model and builds the cross-section
' shapes used to draw walers and struts. Slab cuts become FE holes, and area, line and point loads
' become FE loads on an FEslab3D. Basement walls become plate elements in the shared walls list,
' with optional slab-to-slab supports, and buildings and extruded structures inside the model's
' XMIN..XMAX, YMIN..YMAX box go into the shared buildings list. The load methods build per-stage
' arrays indexed 0 to nST, and the stage index used for slab activity is clamped to slb.isActive.
' A node counter passed ByRef is raised before each new node, so the caller's value ends at the
' last ID used.
Imports DEEPEX2014.MOD_3D_Project
Imports netDxf.Entities

Namespace DEEPEX2014
Partial Class systematicFEMmodel3D

    ''' <summary>
    ''' Adds one FEslabHole3D to wallFE for each cut on Slab, with the cut's outer perimeter placed
    ''' at elevation zslab and a per-stage active flag.
    ''' </summary>
    Public Sub importHolesonSlab(ByRef Slab As MOD_Slabs3D.Slab3D, ByRef wallFE As FEslab3D, ByRef zslab As Double)

        Dim Xin(), Yin(), Zin() As Double

        Dim Nodes As List(Of MOD_RC_Slab.Node3D)
        For i_c = 0 To Slab.Cuts.Count - 1

            ' Each point is replaced by a new Node3D that keeps X and Y and takes Z = zslab, so a
            ' hole lies flat in the slab plane whatever Z the perimeter held. The writes go into
            ' the list returned by PER.PT.
            Nodes = Slab.Cuts(i_c).outer.PER.PT

            For i_n = 0 To Nodes.Count - 1
                Nodes(i_n) = New MOD_RC_Slab.Node3D(Nodes(i_n).X, Nodes(i_n).Y, zslab)
            Next

            ' Sized by the class-level Nstages rather than a parameter. A stage with no stage
            ' condition (Nothing) stays False, so the hole is inactive in that stage.
            Dim activeOut(Nstages) As Boolean
            For i_s = 0 To Nstages
                Dim tempSlabCutOut = Slab.Cuts(i_c).outer.ReturnItemStageCondition(i_s)
                If Not tempSlabCutOut Is Nothing Then
                    activeOut(i_s) = tempSlabCutOut.ReturnIsActiveState(False)
                End If
            Next


            ' ReDim without Preserve allocates fresh arrays for each cut, so every hole gets its
            ' own coordinate arrays and later cuts cannot overwrite earlier holes.
            ReDim Xin(Slab.Cuts(i_c).outer.PER.PT.Count - 1)
            ReDim Yin(Slab.Cuts(i_c).outer.PER.PT.Count - 1)
            ReDim Zin(Slab.Cuts(i_c).outer.PER.PT.Count - 1)

            For i = 0 To Slab.Cuts(i_c).outer.PER.PT.Count - 1
                Xin(i) = Nodes(i).X
                Yin(i) = Nodes(i).Y
                Zin(i) = Nodes(i).Z
            Next


            wallFE.SlabHoles.Add(New FEslabHole3D(Xin, Yin, Zin, activeOut))
        Next

    End Sub

    ''' <summary>
    ''' Adds one FEslabAreaload3D to slb. The per-stage pressure goes into the component slot chosen
    ''' by q.Load.Direction, and py, which stays all zeros, fills every other slot.
    ''' </summary>
    Public Sub AddFEslabAreaLoad3D(ByRef slb As FEslab3D, ByRef q As MOD_WallLoad3D.WallAreaLoad3D, ByRef ELslab As Double, ByRef NodeID As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef nST As Integer, ByRef MySLAB As MOD_Slabs3D.Slab3D)

        Dim px(nST), py(nST) As Double
        Dim direction As Double = 1.0
        ' Direction 0 reverses the sign of the design pressure, while directions 1 and 2 keep it
        ' as returned.
        If q.Load.Direction = 0 Then direction = -1
        For jk = 0 To nST
            ' Clamps the stage to the last index held in slb.isActive. For example, with an upper
            ' bound of 3 and nST = 5, stages 4 and 5 both read MySLAB.IsActive(3).
            Dim ilu = Math.Min(jk, slb.isActive.GetUpperBound(0))
            Dim isActiveFalg = 1.0
            If q.Load.IsActive(jk) And MySLAB.IsActive(ilu) Then
                ' A stage where the load or the slab is inactive keeps px = 0. The same test sets
                ' activeL below, so the pressures and the flags agree stage by stage.
                px(jk) = isActiveFalg * direction * q.Load.ReturnDesignPressure(jk, tempUserCode, 1)
            End If

        Next
        Dim activeL(nST) As Boolean


        For i_s = 0 To nST
            Dim tmpis = Math.Min(i_s, slb.isActive.GetUpperBound(0))
            If q.Load.IsActive(i_s) And MySLAB.IsActive(tmpis) Then
                activeL(i_s) = True
            End If
        Next

        ' A full-area load reuses the slab's own perimeter and mesh triangles. A partial load gets
        ' a new perimeter built from its own outline.
        If q.Load.IsFullAreaLoad = True Then
            ' Direction 0 puts px in the third slot, 1 in the first and 2 in the second. Any other
            ' direction adds no load.
            Select Case q.Load.Direction
                Case 0
                    slb.arealoads.Add(New FEslabAreaload3D(slb.getPerimeter(), py, py, px, py, py, py, activeL, slb.meshTriangles, 100))
                Case 1
                    slb.arealoads.Add(New FEslabAreaload3D(slb.getPerimeter(), px, py, py, py, py, py, activeL, slb.meshTriangles, 100))
                Case 2
                    slb.arealoads.Add(New FEslabAreaload3D(slb.getPerimeter(), py, px, py, py, py, py, activeL, slb.meshTriangles, 100))
            End Select
        Else

            Dim Perim As New List(Of FEnode3D)
            For i = 0 To q.Load.Perim.PT.Length - 1
                Dim Dpp = q.Load.Perim.PT(i)
                ' The counter is raised before each node, so a caller's NodeID of 10 and a
                ' four-point outline give IDs 11 to 14, and NodeID ends at 14.
                NodeID += 1
                Perim.Add(New FEnode3D(NodeID, Dpp.X, Dpp.Y, ELslab, 0))
            Next

            Select Case q.Load.Direction
                Case 0
                    slb.arealoads.Add(New FEslabAreaload3D(Perim, py, py, px, py, py, py, activeL, 100))
                Case 1
                    slb.arealoads.Add(New FEslabAreaload3D(Perim, px, py, py, py, py, py, activeL, 100))
                Case 2
                    slb.arealoads.Add(New FEslabAreaload3D(Perim, py, px, py, py, py, py, activeL, 100))
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Adds one FEslabLineLoad3D from (x1, y1) to (x2, y2) at elevation zslab. q.ForceType picks
    ''' which of the six component slots receives the per-stage q1 values, and dl, which stays all
    ''' zeros, fills the rest.
    ''' </summary>
    Public Sub AddFEslabLinearLoad3D(ByRef slb As FEslab3D, ByRef q As MOD_LineLoading.LinearLoad, ByRef zslab As Double, ByRef NodeID As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef nST As Integer, ByRef MySLAB As MOD_Slabs3D.Slab3D)

        Dim pl(nST), dl(nST) As Double
        Dim direction As Double = 1.0
        ' VerticalDown and HorizontalBack are stored as negative values, so a q1 of 5 becomes -5.
        If q.ForceType = eCBload.VerticalDown Or q.ForceType = eCBload.HorizontalBack Then direction = -1
        ' Runs to the class-level Nstages and reads q1 from each stage's load. pl itself is sized
        ' by nST.
        For jk = 0 To Nstages
            pl(jk) = direction * q.Load(jk).q1
        Next

        Dim activeL(nST) As Boolean


        For i_s = 0 To nST
            Dim tmpis = Math.Min(i_s, slb.isActive.GetUpperBound(0))
            If q.IsActive(i_s) And MySLAB.IsActive(tmpis) Then
                activeL(i_s) = True
            End If
        Next


        ' The slots in order are VerticalUP, HorizontalQuLine, VerticalDown, HorizontalBack,
        ' PointForce and HorizontalFront. Any other ForceType adds nothing to slb.
        If q.ForceType = eCBload.VerticalUP Then
            slb.AddLineLoad(New FEslabLineLoad3D(q.x1, q.y1, zslab, q.x2, q.y2, zslab, pl, dl, dl, dl, dl, dl, activeL, 100))
        ElseIf q.ForceType = eCBload.HorizontalQuLine Then
            slb.AddLineLoad(New FEslabLineLoad3D(q.x1, q.y1, zslab, q.x2, q.y2, zslab, dl, pl, dl, dl, dl, dl, activeL, 100))
        ElseIf q.ForceType = eCBload.VerticalDown Then
            slb.AddLineLoad(New FEslabLineLoad3D(q.x1, q.y1, zslab, q.x2, q.y2, zslab, dl, dl, pl, dl, dl, dl, activeL, 100))
        ElseIf q.ForceType = eCBload.HorizontalBack Then
            slb.AddLineLoad(New FEslabLineLoad3D(q.x1, q.y1, zslab, q.x2, q.y2, zslab, dl, dl, dl, pl, dl, dl, activeL, 100))
        ElseIf q.ForceType = eCBload.PointForce Then
            slb.AddLineLoad(New FEslabLineLoad3D(q.x1, q.y1, zslab, q.x2, q.y2, zslab, dl, dl, dl, dl, pl, dl, activeL, 100))
        ElseIf q.ForceType = eCBload.HorizontalFront Then
            slb.AddLineLoad(New FEslabLineLoad3D(q.x1, q.y1, zslab, q.x2, q.y2, zslab, dl, dl, dl, dl, dl, pl, activeL, 100))
        End If

    End Sub

    ''' <summary>
    ''' Turns a load group into one FEpointload3D at (p.X, p.Y, zslab), with three forces and three
    ''' moments per stage.
    ''' </summary>
    Public Sub AddFEslabPointLoad3D(ByRef slb As FEslab3D, ByRef p As MOD_LoadGroup.LoadGroup, ByRef zslab As Double, ByRef NodeID As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef nST As Integer, ByRef MySLAB As MOD_Slabs3D.Slab3D)

        Dim px(nST), py(nST), pz(nST), my(nST), mx(nST), mz(nST) As Double
        ' The per-stage totals read below are filled here, using the first design section.
        p.CalculateAllLoadsAllStages(Project3D.DesignSections(0), nST)
        For jk = 0 To nST
            ' Keeps whichever extreme has the larger magnitude, and a tie goes to the minimum. For
            ' example, Xmax = 3 and Xmin = -5 gives px = -5.
            If Math.Abs(p.TotalLoadXmax(jk)) > Math.Abs(p.TotalLoadXmin(jk)) Then
                px(jk) = p.TotalLoadXmax(jk)
            Else
                px(jk) = p.TotalLoadXmin(jk)
            End If
            If Math.Abs(p.TotalLoadYmax(jk)) > Math.Abs(p.TotalLoadYmin(jk)) Then
                py(jk) = p.TotalLoadYmax(jk)
            Else
                py(jk) = p.TotalLoadYmin(jk)
            End If
            ' Both branches give the same result, so pz is always the negated TotalLoadZcomp.
            If Math.Abs(p.TotalLoadZcomp(jk)) > Math.Abs(p.TotalLoadZcomp(jk)) Then
                pz(jk) = -p.TotalLoadZcomp(jk)
            Else
                pz(jk) = -p.TotalLoadZcomp(jk)
            End If

            ' My is negated, while Mx and Mz keep the sign returned by the load group.
            my(jk) = -p.TotalLoadMy(jk)
            mx(jk) = p.TotalLoadMx(jk)
            mz(jk) = p.TotalLoadMz(jk)
        Next


        ' Unlike the area and line loads, activity here depends only on the slab. In every stage
        ' the slab is active, the point load is active too.
        Dim activeL(nST) As Boolean
        For i_s = 0 To nST
            Dim tmpis = Math.Min(i_s, slb.isActive.GetUpperBound(0))

            If MySLAB.IsActive(tmpis) Then
                activeL(i_s) = True
            End If
        Next


        slb.AddPointLoad(New FEpointload3D(p.X, p.Y, zslab, px, py, pz, my, mx, mz, activeL))

    End Sub


    ''' <summary>
    ''' Builds the basement wall as a plate element from its FEM perimeter nodes, appends it to
    ''' walls, and links it to the slabs named in its bottom and top connections.
    ''' </summary>
    Public Sub ImportBasementWallConnectedToSlabs(ByRef b As MOD_BasementWall.BasementWall, ByRef nST As Integer, ByRef NodeID As Integer)


        Dim perimeter = b.GetFEMnodes(project)
        Dim Nodes As New List(Of FEnode3D)
        Dim Lwd As Integer = perimeter.Count - 1
        Dim Xd(Lwd), Yd(Lwd), Zd(Lwd), ESd(Lwd), ELd(Lwd), zcop(Lwd) As Double
        Dim Ewall = project.Concrete(b.ConcMatIndex).E
        If project.GeneralInfo.UnitSystem = eUnitSystem.Imperial Then
            ' In imperial units the modulus is divided by ConvDX squared. Otherwise it is scaled
            ' by ConvE.
            Ewall /= (project.GeneralInfo.ConvDX) ^ 2
        Else
            Ewall *= project.GeneralInfo.ConvE
        End If
        Dim vs As Double = project.Concrete(b.ConcMatIndex).v
        Dim cop As Double = 0.0
        Dim ELd_tmp As Double = Ewall
        Dim ZwP As Double = 3 * project.FEM3D_modelproperties.cref_Slab
        Dim L As Double
        Dim ACTIVE(nST) As Boolean
        For s = 0 To nST
            ACTIVE(s) = b.IsActive(s)
        Next

        ' Together with the i > 0 test below, this gives the nodes consecutive IDs starting at
        ' NodeID + 1, and leaves NodeID at the ID of the last node.
        NodeID += 1


        L = Mod_Math.Node_DistancePlan(b.N1, b.N2)


        For i = 0 To Lwd
            If i > 0 Then NodeID += 1
            Nodes.Add(New FEnode3D(NodeID, perimeter(i).X, perimeter(i).Y, perimeter(i).Z, 0))


        Next

        Dim t As MOD_Walls.Plate3Dproperties = MOD_Walls.Plate3DpropertyGenerator.GeneratePlateFromThicknessAndMaterial(b.THICK, project.Concrete(b.ConcMatIndex), project.GeneralInfo)
        ' The second direction vector is the horizontal unit vector from N1 to N2, divided by the
        ' plan length L. For example, N1 = (0, 0) and N2 = (3, 4) gives L = 5 and (0.6, 0.8, 0).
        ' The first vector is vertical.
        walls.Add(New FEslab3D(b.TAG, Nodes, b.THICK, t, ZwP, ACTIVE, False, New Double() {0, 0, 1}, New Double() {(b.N2.X - b.N1.X) / L, (b.N2.Y - b.N1.Y) / L, 0}))
        ' Index of the wall just added, used to attach the connections below.
        Dim count = walls.Count - 1
        Dim d As Double = 30000
        Dim imat As Double = 1
        Dim E As Double = 90000000
        Dim v As Double = 0.1
        ' vc and Ed both equal E = 90000000, so the bottom and top calls pass the same numeric
        ' values even though the literal sits in a different argument.
        Dim vc As Double = E
        Dim Ed = E

        ' A connection is added only when the connection type is slab3Dtoslab3Dsupport and a slab
        ' with the given tag exists. Otherwise the wall gets no link on that side.
        If b.ConnectionBot.ConnectionItemType = eSlabConnType.slab3Dtoslab3Dsupport Then
            Dim slb0 As MOD_Slabs3D.Slab3D = MOD_Slabs3D.Slab3D.ReturnFromTag(project.Slabs3D, b.ConnectionBot.ConnectionItemTag)
            If slb0 IsNot Nothing Then
                walls(count).addSlabToSlabConnection(slb0.Tag, 2, 90000000, vc, vc, Ed, Ed, Ed)
            End If
        End If

        If b.ConnectionTop.ConnectionItemType = eSlabConnType.slab3Dtoslab3Dsupport Then
            Dim slb0 As MOD_Slabs3D.Slab3D = MOD_Slabs3D.Slab3D.ReturnFromTag(project.Slabs3D, b.ConnectionTop.ConnectionItemTag)
            If slb0 IsNot Nothing Then
                walls(count).addSlabToSlabConnection(slb0.Tag, 2, vc, 90000000, vc, Ed, Ed, Ed)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the drawing section for a waler. Steel profiles are scaled by ConvDX and turned by
    ''' π/2 plus the profile rotation.
    ''' </summary>
    Public Function getWalerSectionTo3Dgraphics(ByRef waleIndex As Integer) As Graphics3DbeamSection
        Dim b As Double
        Dim newGraphics As Graphics3DbeamSection = Nothing
        If project.WaleSections(waleIndex).Type = eSectionType.Beam Then

            ' Converts degrees to radians, so a rotation of 90 gives π/2.
            b = project.WaleSections(waleIndex).BM.Rotation / 360 * 2 * Math.PI
            If project.WaleSections(waleIndex).BM.Type = MOD_SteelBeams.eSteelBeamShape.Ibeam Then
                newGraphics = New Gr3D_Ibeam(project.WaleSections(waleIndex).BM.bf * project.GeneralInfo.ConvDX, project.WaleSections(waleIndex).BM.D * project.GeneralInfo.ConvDX, project.WaleSections(waleIndex).BM.tf * project.GeneralInfo.ConvDX, project.WaleSections(waleIndex).BM.tw * project.GeneralInfo.ConvDX, Math.PI / 2 + b, Drawing.Color.IndianRed)
            ElseIf project.WaleSections(waleIndex).BM.Type = MOD_SteelBeams.eSteelBeamShape.rectangular Then
                newGraphics = New Gr3D_rectangular(project.WaleSections(waleIndex).BM.bf * project.GeneralInfo.ConvDX, project.WaleSections(waleIndex).BM.D * project.GeneralInfo.ConvDX, Math.PI / 2 + b, Drawing.Color.IndianRed)
            ElseIf project.WaleSections(waleIndex).BM.Type = MOD_SteelBeams.eSteelBeamShape.circulare Then

            ElseIf project.WaleSections(waleIndex).BM.Type = MOD_SteelBeams.eSteelBeamShape.square Then

            ElseIf project.WaleSections(waleIndex).BM.Type = MOD_SteelBeams.eSteelBeamShape.squareTube Then
                newGraphics = New Gr3D_rectangular(project.WaleSections(waleIndex).BM.bf * project.GeneralInfo.ConvDX, project.WaleSections(waleIndex).BM.D * project.GeneralInfo.ConvDX, Math.PI / 2 + b, Drawing.Color.IndianRed)

            End If

        ElseIf project.WaleSections(waleIndex).Type = eSectionType.Slab Then
            ' Only FlatHot sheet-pile sections get a shape, an Bf by H rectangle at a fixed π/2
            ' turn.
            If project.WaleSections(waleIndex).SL.Type = eSheetPileType.FlatHot Then
                newGraphics = New Gr3D_rectangular(project.WaleSections(waleIndex).SL.Bf * project.GeneralInfo.ConvDX, project.WaleSections(waleIndex).SL.H * project.GeneralInfo.ConvDX, Math.PI / 2, Drawing.Color.LightGray)
            End If
        End If

        ' Circular and square beams, other sheet-pile types and any other section type all fall
        ' through to this 1 by 1 green placeholder with zero angle.
        If newGraphics Is Nothing Then
            newGraphics = New Gr3D_rectangular(1, 1, 0, Drawing.Color.Green)
        End If

        Return newGraphics
    End Function

    ''' <summary>
    ''' Returns the waler section's depth in drawing units. The dimension used depends on the shape:
    ''' bf for rectangular and square tube profiles, D for every other beam shape, and H for slab
    ''' sections.
    ''' </summary>
    Public Function getWalerDepth(ByRef waleIndex As Integer) As Double
        Dim out As Double

        ' If the section is neither Beam nor Slab, out keeps its default of 0.
        If project.WaleSections(waleIndex).Type = eSectionType.Beam Then
            If project.WaleSections(waleIndex).BM.Type = MOD_SteelBeams.eSteelBeamShape.Ibeam Then
                out = project.WaleSections(waleIndex).BM.D * project.GeneralInfo.ConvDX
            ElseIf project.WaleSections(waleIndex).BM.Type = MOD_SteelBeams.eSteelBeamShape.rectangular Then
                out = project.WaleSections(waleIndex).BM.bf * project.GeneralInfo.ConvDX
            ElseIf project.WaleSections(waleIndex).BM.Type = MOD_SteelBeams.eSteelBeamShape.squareTube Then
                out = project.WaleSections(waleIndex).BM.bf * project.GeneralInfo.ConvDX
            ElseIf project.WaleSections(waleIndex).BM.Type = MOD_SteelBeams.eSteelBeamShape.circulare Then
                out = project.WaleSections(waleIndex).BM.D * project.GeneralInfo.ConvDX
            ElseIf project.WaleSections(waleIndex).BM.Type = MOD_SteelBeams.eSteelBeamShape.square Then
                out = project.WaleSections(waleIndex).BM.D * project.GeneralInfo.ConvDX
            Else
                out = project.WaleSections(waleIndex).BM.D * project.GeneralInfo.ConvDX
            End If

        ElseIf project.WaleSections(waleIndex).Type = eSectionType.Slab Then
            If project.WaleSections(waleIndex).SL.Type = eSheetPileType.FlatHot Then
                out = project.WaleSections(waleIndex).SL.H * project.GeneralInfo.ConvDX
            Else
                out = project.WaleSections(waleIndex).SL.H * project.GeneralInfo.ConvDX
            End If
        End If

        Return out
    End Function

    ''' <summary>
    ''' Chooses the section source by SectionType: 0 for steel struts, 1 for a hydraulic strut's
    ''' main section in its own color, 2 for timber and 3 for concrete. The angle argument is used
    ''' only by the fallback placeholder.
    ''' </summary>
    Public Function geStrutSectionTo3Dgraphics(ByRef SectionType As Integer, ByRef StrutIndex As Integer, ByRef angle As Double) As Graphics3DbeamSection
        Select Case SectionType
            Case 0
                Return getStrutSteelBeam(project.Struts(StrutIndex).BM, Drawing.Color.IndianRed)
            Case 1
                Return getStrutSteelBeam(project.HydraulicStruts(StrutIndex).MainStrutSection.BM, project.HydraulicStruts(StrutIndex).MainStrutSection.MyColor)

            Case 2
                Return GetTimberSectionGraphics(Project3D.TimberStrutSections(StrutIndex), Drawing.Color.SaddleBrown)
            Case 3
                Return GetConcreteSectionGraphics(Project3D.Slabs(StrutIndex), Drawing.Color.LightGray)
            Case Else
                Return New Gr3D_rectangular(1, 1, angle, Drawing.Color.Green)
        End Select
    End Function

    ''' <summary>
    ''' Maps the numeric beam type to a shape. 0 gives an I-beam, 2, 3 and 6 give a bf by D
    ''' rectangle, and 1 and 5 give a circle of diameter D with no rotation. Any other type leaves
    ''' newGraphics as Nothing, and that is returned.
    ''' </summary>
    Public Function getStrutSteelBeam(ByRef BM As MOD_SteelBeams.SteelBeam, ByRef MyColor As Drawing.Color) As Graphics3DbeamSection
        Dim newGraphics As Graphics3DbeamSection
        Select Case BM.Type
            Case 0
                Dim bf = BM.bf * project.GeneralInfo.ConvDX
                Dim D = BM.D * project.GeneralInfo.ConvDX
                Dim tf = BM.tf * project.GeneralInfo.ConvDX
                Dim tw = BM.tw * project.GeneralInfo.ConvDX
                Dim angle = BM.Rotation / 360 * 2 * Math.PI
                newGraphics = New Gr3D_Ibeam(bf, D, tf, tw, angle, MyColor)

            Case 2
                Dim bf = BM.bf * project.GeneralInfo.ConvDX
                Dim D = BM.D * project.GeneralInfo.ConvDX

                Dim angle = BM.Rotation / 360 * 2 * Math.PI
                newGraphics = New Gr3D_rectangular(bf, D, angle, MyColor)
            Case 1, 5
                Dim D = BM.D * project.GeneralInfo.ConvDX
                Dim widthRotation = 0.0
                newGraphics = New Gr3D_Circle(D, widthRotation, MyColor)
            Case 3
                Dim bf = BM.bf * project.GeneralInfo.ConvDX
                Dim D = BM.D * project.GeneralInfo.ConvDX
                Dim angle = BM.Rotation / 360 * 2 * Math.PI
                newGraphics = New Gr3D_rectangular(bf, D, angle, MyColor)
            Case 6
                Dim bf = BM.bf * project.GeneralInfo.ConvDX
                Dim D = BM.D * project.GeneralInfo.ConvDX
                Dim angle = BM.Rotation / 360 * 2 * Math.PI
                newGraphics = New Gr3D_rectangular(bf, D, angle, MyColor)
        End Select

        Return newGraphics
    End Function

    ''' <summary>
    ''' A rectangular timber section passes D before b, so its first dimension is the depth. Every
    ''' other timber type is drawn as a circle of diameter D.
    ''' </summary>
    Public Function GetTimberSectionGraphics(ByRef o As MOD_TimberSections.TimberSection, ByRef MyColor As Drawing.Color) As Graphics3DbeamSection
        Select Case o.SectionType


            Case MOD_TimberSections.eTimberType.rectangular
                Dim D = o.D * project.GeneralInfo.ConvDX

                Dim bf = o.b * project.GeneralInfo.ConvDX
                Dim angle = 0.0
                Return New Gr3D_rectangular(D, bf, angle, MyColor)
            Case Else
                Dim D = o.D * project.GeneralInfo.ConvDX
                Dim Bf = 0.0
                Return New Gr3D_Circle(D, Bf, MyColor)

        End Select
    End Function

    ''' <summary>
    ''' Every case passes an H by Bf rectangle with zero angle in LightGray, so the MyColor argument
    ''' does not change the colour.
    ''' </summary>
    Function GetConcreteSectionGraphics(ByRef o As MOD_ConcreteSections.ConcreteSection, ByRef MyColor As Drawing.Color) As Graphics3DbeamSection

        Select Case o.Type
            Case 0
                Dim D = o.H * project.GeneralInfo.ConvDX

                Dim bf = o.Bf * project.GeneralInfo.ConvDX
                Dim angle = 0.0
                Return New Gr3D_rectangular(D, bf, angle, Drawing.Color.LightGray)
            Case 1
                ' Here the local named angle carries the scaled H and D carries 0. The call
                ' therefore receives the same values as the other cases.
                Dim angle = o.H * project.GeneralInfo.ConvDX

                Dim bf = o.Bf * project.GeneralInfo.ConvDX
                Dim D = 0.0
                Return New Gr3D_rectangular(angle, bf, D, Drawing.Color.LightGray)
            Case Else
                Dim D = o.H * project.GeneralInfo.ConvDX

                Dim bf = o.Bf * project.GeneralInfo.ConvDX
                Dim angle = 0.0
                Return New Gr3D_rectangular(D, bf, angle, Drawing.Color.LightGray)

        End Select
    End Function

    ''' <summary>
    ''' Imports only buildings that lie within the FEM model's box limits. Each is named after its
    ''' index in project.Buildings, so skipped buildings leave gaps in the numbering.
    ''' </summary>
    Public Sub ImportBuildingsDK(ByRef nodeID As Integer)
        For i = 0 To project.Buildings.Count - 1
            If project.Buildings(i).IsWithinBoxLimits(project.FEM3D_modelproperties.XMIN, project.FEM3D_modelproperties.XMAX, project.FEM3D_modelproperties.YMIN, project.FEM3D_modelproperties.YMAX) Then
                ' nodeID is passed on by reference, so the node IDs used by each imported building
                ' continue from the previous one.
                buildings.Add(ImportBuildingDeepEX(project.Buildings(i), "BLDG" & i, nodeID))

            End If
        Next
    End Sub
    ''' <summary>
    ''' Same box filter as for buildings. Each imported structure joins the shared buildings list
    ''' under an EXSTR_ name.
    ''' </summary>
    Public Sub ImportExtrudedStructuresDK(ByRef nodeID As Integer)

        ' Starts at -1 and is raised for every item, filtered or not, so names follow the position
        ' in ExtrudedStructures: the first item is EXSTR_0.
        Dim count As Integer = -1
        For Each item In project.ExtrudedStructures
            count += 1
            If item.IsWithinBoxLimits(project.FEM3D_modelproperties.XMIN, project.FEM3D_modelproperties.XMAX,
                              project.FEM3D_modelproperties.YMIN, project.FEM3D_modelproperties.YMAX) Then
                buildings.Add(ImportExtrudedStructureDeepEX(item, "EXSTR_" & count, nodeID))

            End If
        Next
    End Sub

End Class

End Namespace
