' IMPORTS SYSTEMATIC INPUT FROM DEEPEX FRAMEWORK
Imports DEEPEX2014.FEmodelSoes1D
Imports DEEPEX2014.FEMODEL_3D_Classes
Imports DEEPEX2014.GeneralSettings
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_WallTypeClass

Imports DeepExLink
Imports DeepExLink.MOD_WallTemplate

Imports YieldLink.ModMain

Namespace DEEPEX2014
Partial Public Class systematicFEMmodel3D
    'This Class deals specifically with the creation of the strucutural members
    '    -for excavation modeling (plate elements, beam elements) in a 3D environment.

    'The import of the proprojectInformationect is done using the overly complicated structures
    '    from the 3D Deepex Modeling Interface.

    'AT this stage this is only an interface to export to FEM solvers

    'Excavation WALL-SURCHARGES object oriented

    'v2.5.0 5 november 2017

    Public Function AddSurchargeForTBMpressureAtSlab(ByRef Fe3 As FEslab3D, ByRef press As Double(), ByRef IsActive As Boolean(), ByRef nodeIDcounter As Integer) As FEplaneloadSoil3D

        'we assume that the tagent vector given is the direction of virgule of the template NOT A GENERAL SLOPED LINE!!!

        Dim nv = MOD_Math.VectorOperations.GetNormalUnitVector(Fe3.dir1, Fe3.dir2)

        Dim tagTBMp = "TBMP_" & Fe3.tag

        ' This is the upper bound, so each load array holds one entry per stage, indices 0 to
        ' N_STAGES. Stage i takes the pressure press(i), along the normal of dir1 and dir2.
        Dim N_STAGES = IsActive.GetUpperBound(0)

        Dim qx = New Double(N_STAGES) {}

        Dim qy = New Double(N_STAGES) {}

        Dim qz = New Double(N_STAGES) {}

        For i = 0 To N_STAGES
            qx(i) = press(i) * nv(0)
            qy(i) = press(i) * nv(1)
            qz(i) = press(i) * nv(2)
        Next i

        Dim MyFEnodes_POLYGONperimeter = New List(Of FEnode3D)()

        ' One node is made per perimeter vertex. The caller's counter advances by the vertex
        ' count.
        For iSL = 0 To Fe3.xp.GetUpperBound(0)
            nodeIDcounter = nodeIDcounter + 1
            MyFEnodes_POLYGONperimeter.Add(New FEnode3D(nodeIDcounter, Fe3.xp(iSL), Fe3.yp(iSL), Fe3.zp(iSL), 0))
        Next iSL


        Dim N_STAGE = IsActive.GetUpperBound(0)

        Dim tempP As FEplaneloadSoil3D = New FEplaneloadSoil3D(tagTBMp, MyFEnodes_POLYGONperimeter, qx, qy, qz, IsActive, Fe3.MeshRefinement, N_STAGE)
        Return tempP

    End Function


    Public Sub ImportExcavationWallSegmentWithEmbeddedBeams(ByRef WSEG As MOD_WallPerimeters.WallSegment, ByRef WP As MOD_WallPerimeters.WallPerimeter, ByRef iSEG As Integer, ByRef iWP As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef nST As Integer, ByRef iSUR As Integer, ByRef iNODES As Integer)
        'EXAM SECTION PROPERTIES
        'EXAM SECTION PROPERTIES

        Dim NTp As List(Of NODE) = WSEG.GetWallItemPositionTop(P3, False, False)

        Dim NB As List(Of NODE) = WSEG.GetWallItemPositionBottom(P3, False, False)

        ' Without top positions there are no piles, so no lagging can be built either.
        If NTp.Count = 0 Then
            Exit Sub
        End If

        Dim WI = WSEG.GetItemList(P3)

        Dim WSEGdx = WSEG.GetSegmentDx(P3)

        'Emulating a Piled wall

        'define the template for Beams between WSEG segments
        'this is the orientation based on X and then rotated 90
        Dim alfaTempRAD = WSEG.GetAngleFromXrad(P3.NODES, P3.NODES_VAR) + Math.PI / 2


        'The main lagging activity stage.
        Dim LagActive = New Boolean(nST) {}

        ' Stages where the perimeter is inactive stay False, whatever the segment's own activity.
        For [iS] = 0 To nST
            If (WP.IsActiveGeneral([iS])) Then
                LagActive([iS]) = WSEG.IsActive([iS])
            End If
        Next [iS]

        'exam sure if there is a lagging between beams at this wallsegment
        'loop over all wallsegments to identify weather we need laggin hf
        Dim NN = WI.Count - 1

        Dim NTPNOlimit = WSEG.GetWallItemPositionTop(P3, True, False)


        Dim NBNOLimit As List(Of NODE) = WSEG.GetWallItemPositionBottom(P3, True, False)

        'we define the same WSEGs with no limit between each object
        'we create the laggin between each beam position if the beam is continuous
        'define the parmeters for the laggin kmodulus and then create the laggin plate elements
        Dim laggingBMTAGlist = New List(Of String)()
        Dim laggingITEmwall = New List(Of Integer)()
        ' Captured before this segment's piles are appended, so pile ipile of this segment sits at
        ' Wallpiles index ipile + 1 + NBlimit. For example, with 10 piles already stored, NBlimit
        ' is 9 and this segment's first pile lands at index 10.
        Dim NBlimit = Wallpiles.Count - 1

        For i = 0 To NN
            Dim TPIPE = WI(i).GetSectionTag()
            Dim iWall = GetWallSectionIndexByTag(P3.WallSections, TPIPE)
            ' A negative section index is clamped to the first wall section.
            iWall = Math.Max(iWall, 0)

            laggingITEmwall.Add(iWall)
            Dim w = P3.WallSections(iWall)
            '
            Dim BMTAG = "WP_" & CStr(iWP) & "_SEG_" & CStr(iSEG) & "_PILE_" & CStr(i)
            ' NTp and NB are indexed by item number, so both lists must hold at least WI.Count
            ' positions.
            Dim FE3Dp = WallSectionToEmbeddedBeamElement(w, NTp(i), NB(i), P3, P3.GeneralInfo, alfaTempRAD, False, LagActive, BMTAG)

            FE3Dp.WallSegmentTag = WSEG.Tag
            laggingBMTAGlist.Add(FE3Dp.tag)


            Wallpiles.Add(FE3Dp)

        Next i

        ' Piles are always added. Lagging panels are only made when a surface index is given.
        If iSUR < 0 Then
            Exit Sub
        End If


        Dim inPILES = New List(Of Integer)()
        Dim BLISTtag = 0
        Dim TABS = P3.Surfaces3D(iSUR)

        'Overlay Wall segments in the table

        Dim LagNodeTAG = New List(Of String)()

        ' Each unlimited top position is matched in plan to a pile. Unmatched positions keep an
        ' empty tag, and no connection is made at that end.
        For i = 0 To NTPNOlimit.Count - 1

            LagNodeTAG.Add("")
            inPILES.Add(-1)

            For ipile = 0 To NTp.Count - 1

                If Mod_Math.NodesMatchPlan(NTPNOlimit(i), NTp(ipile), False) Then
                    ' The stored value is the Wallpiles index of the matching pile, not the local
                    ' pile number. A value of -1 marks a position with no pile.
                    inPILES(inPILES.Count - 1) = ipile + 1 + NBlimit
                    'every Pile will add a new pile
                    BLISTtag = ipile
                    LagNodeTAG(i) = laggingBMTAGlist(ipile)

                    Exit For

                End If

            Next ipile

        Next i

        '****************************************************************************************
        'Create the lagging between each geometry loop using piles and nodes.
        '****************************************************************************************
        'The connection between both i pile and none i+1 pile can then be made by deciphering if
        'the Lagging Tag is empty or not. No empty tag indicates a NOdeTop other tha NONE.


        Dim laggingID As String = "LAG_" & WSEG.Tag & "_ND_"

        ' Panels span consecutive pairs of unlimited top positions, so N positions give at most N
        ' - 1 panels.
        For iNODE = 0 To NTPNOlimit.Count - 2

            ''f no NODE Top.. find the use a sure of the Bellow NODES.
            Dim iWallMid As Integer = laggingITEmwall(0)
            If inPILES(iNODE) >= 0 Then
                ' Subtracting 1 + NBlimit turns the Wallpiles index back into the local item
                ' index. A position without a pile keeps the section of the first item.
                iWallMid = laggingITEmwall(inPILES(iNODE) - 1 - NBlimit)
            End If

            Dim wALAGG As Wall = P3.WallSections(iWallMid)
            Dim LAG_PROP As Plate3Dproperties

            Dim LagBasetag = laggingID & CStr(iNODE)
            Dim A_LAG_ELEMENTS As List(Of FEslab3D) = New List(Of FEslab3D)()


            ' WallType 0 builds stage-wise strips that follow the surface elevations. Every other
            ' type builds one full-height panel active by LagActive. IgnoreLagging is honored only
            ' for types 0 and 3.
            If wALAGG.WallType = 0 Then
                'lagging is assumed to be rigid for excavation purposes. And compatible with the concrete setting.
                If WSEG.IgnoreLagging = True Then
                    Continue For
                End If
                LAG_PROP = MOD_Walls.Plate3DpropertyGenerator.GenerateFromWallSectionLagging(wALAGG, P3.GeneralInfo, P3)
                ' iNODES is passed by reference, so node ids used inside advance the caller's
                ' counter, as in the top-to-bottom variant.
                A_LAG_ELEMENTS = GenerateLaggingPlateElementsBetweenBeams(TABS, nST, NTPNOlimit(iNODE), NTPNOlimit(iNODE + 1), LagNodeTAG(iNODE), LagNodeTAG(iNODE + 1), LAG_PROP, iNODES, LagBasetag)

            Else
                If wALAGG.WallType = 3 And WSEG.IgnoreLagging = True Then
                    Continue For
                End If
                LAG_PROP = Plate3DpropertyGenerator.GeneratePlate3DfromWallSection(wALAGG, P3.GeneralInfo, P3, "")

                Dim ELAG_TMP As FEslab3D = GenerateLaggingPlateElementsBetweenBeamsTopToBottom(nST, NTPNOlimit(iNODE), NTPNOlimit(iNODE + 1), NBNOLimit(iNODE), NBNOLimit(iNODE + 1), LagNodeTAG(iNODE), LagNodeTAG(iNODE + 1), LAG_PROP, iNODES, LagBasetag, LagActive)

                A_LAG_ELEMENTS.Add(ELAG_TMP)

            End If

            'add lagging to stage
            Dim prevwalls As Integer = walls.Count - 1
            walls.AddRange(A_LAG_ELEMENTS)
            Dim laggingID_low As Integer = walls.Count - 1

            ''run from superior to inferior
            If LagNodeTAG(iNODE) <> "" Then
                'A. CONNECT
                'The Laggingpanel acomodates displacement (Freedom of movement)
                If laggingID_low > prevwalls Then 'triangle test
                    For ilg = prevwalls + 1 To laggingID_low
                        ' Each panel is tied to the pile at its start position here and to the
                        ' pile at its end position below, whenever a pile exists there.
                        LaggingToPileAddConnections(Wallpiles(inPILES(iNODE)), walls(ilg), wALAGG) 'inpiles +1 Marks the element that carries the connection
                    Next ilg
                End If

            End If

            If LagNodeTAG(iNODE + 1) <> "" Then
                If laggingID_low > prevwalls Then 'triangle test
                    For ilg = prevwalls + 1 To laggingID_low
                        LaggingToPileAddConnections(Wallpiles(inPILES(iNODE + 1)), walls(ilg), wALAGG)
                    Next ilg
                End If

            End If
        Next iNODE

    End Sub

    '****************************************************************************************
    'Importing Excavation Walls*************************************************************
    '****************************************************************************************


    Public Function WallSectionToEmbeddedBeamElement(ByRef w As MOD_Walls.Wall, ByRef NTOP As NODE, ByRef NF As NODE, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef THETA_MAIN As Double, ByVal OptUseKingPiles As Boolean, ByRef IsActiveB As Boolean(), ByRef MyItemTag As String) As FEgenericBeam3D

        Dim Tag As String = MyItemTag
        If Not MyItemTag = String.Empty Then
            Tag = MyItemTag
        End If

        Dim B_eff = w.W


        Dim t_md As Double
        Dim E_mod As Double
        Dim As_MOD As Double
        Dim matNAME As String = Nothing
        Dim matTAG As String = Nothing

        Dim wallLABTAG As String = ""
        Dim Y_TOP_CUL As Double = 0

        WINPARA_SetDefaultWallMaterial(w, 0, matNAME, E_mod, P3.Concrete, P3.Steel, 0, P3.Timber, P3.RebarSteel)

        t_md = PAR_GEN_WALL_TH(w, E_mod, MyI.UnitSystem, MyI, wallLABTAG, matTAG, OptUseKingPiles, 0, Nothing, P3, False)


        'Bottom of diaphragm walls is NOT LIMITED IN DEEPEX when using no horizontal supports.
        Y_TOP_CUL = t_md * 2

        Dim E = P3.Concrete(w.ConcMatIndex).E


        ' Unit system 1 scales both moduli by a fixed 144. All other systems use ConvE.
        If MyI.UnitSystem = 1 Then
            E_mod *= 144
            E *= 144

        Else
            E_mod *= MyI.ConvE
            E *= MyI.ConvE

        End If

        As_MOD = E_mod * t_md

        ' Both bending inertias are equal: t³/12 times the spacing S. For t = 0.5 and S = 2 this
        ' gives 0.125 / 12 * 2 ≈ 0.0208.
        Dim J = (t_md ^ 3) / 12 * w.S
        Dim Iy = J

        'Equivalent Poisson ratio
        Dim PR = 0.15

        Dim D_j, bf, tf, tw As Double
        Dim Ginit As Graphics3DbeamSection
        Select Case w.WallType

            Case 0


                If WallTypeClasses(w.WallTypeClassIndex).UsesSteelBeam = True Then

                    Dim D_c = 0.0
                    Select Case w.Beam.Type

                        Case ElementType.H, ElementType.I, ElementType.U
                            D_c = w.Beam.D
                            bf = w.Beam.bf
                            If w.UseDoubleChannel = True Then
                                bf += w.ChannelOffset
                            End If

                        Case ElementType.Circular
                            D_c = w.Beam.D
                            bf = w.Beam.bf
                            If w.UseDoubleChannel = True Then
                                bf += w.ChannelOffset
                            End If

                    End Select

                    Dim dist As Double = Math.Sqrt(D_c ^ 2 + bf ^ 2)
                    dist *= MyI.ConvDX

                    ' Rounding both sides to 4 decimals keeps tiny floating differences from
                    ' changing the section chosen. The diagonal of D = 0.3 and bf = 0.4 is 0.5.
                    If System.Math.Round(dist, 4) >= System.Math.Round(B_eff, 4) Then

                        ' Once the beam diagonal reaches the effective width, the width used
                        ' becomes the flange width and the section is drawn as an I-beam.
                        B_eff = bf * MyI.ConvDX
                        D_j = w.Beam.D * MyI.ConvDX
                        tf = w.Beam.tf * MyI.ConvDX
                        tw = w.Beam.tw * MyI.ConvDX

                        'force the color to be Crimsom

                        Ginit = New Gr3D_Ibeam(w.Beam.bf * MyI.ConvDX, D_j, tf, tw, THETA_MAIN, System.Drawing.Color.Crimson)
                    Else

                        tw = 0
                        Ginit = New Gr3D_Circle(B_eff, tw, System.Drawing.Color.LightGray)

                    End If


                Else

                    tw = 0
                    Ginit = New Gr3D_Circle(B_eff, tw, System.Drawing.Color.LightGray)

                End If


            Case 1

                tw = 0
                Ginit = New Gr3D_Circle(B_eff, tw, System.Drawing.Color.LightGray)


            Case 2

                tw = 0
                Ginit = New Gr3D_Circle(B_eff, tw, System.Drawing.Color.LightGray)

            Case 3

                tw = 0
                Ginit = New Gr3D_Circle(B_eff, tw, System.Drawing.Color.LightGray)

            Case 4

                tw = 0
                Ginit = New Gr3D_Circle(B_eff, tw, System.Drawing.Color.LightGray)

            Case 5

                tw = 0
                Ginit = New Gr3D_Circle(B_eff, tw, System.Drawing.Color.LightGray)

            Case 6

                tw = 0
                Ginit = New Gr3D_Circle(B_eff, tw, System.Drawing.Color.LightGray)

            Case 7

                tw = 0
                Ginit = New Gr3D_Circle(B_eff, tw, System.Drawing.Color.LightGray)

            Case 8

                tw = 0
                Ginit = New Gr3D_Circle(B_eff, tw, System.Drawing.Color.LightGray)

            Case 9

                tw = 0
                Ginit = New Gr3D_Circle(B_eff, tw, System.Drawing.Color.LightGray)

            Case 10

                tw = 0
                Ginit = New Gr3D_Circle(B_eff, tw, System.Drawing.Color.LightGray)


            Case 11

                tw = 0
                Ginit = New Gr3D_Circle(B_eff, tw, System.Drawing.Color.LightGray)

        End Select

        'Shear
        Dim G = E_mod / (2 * (1 + PR))

        ' Since Iy equals J, this is always √2 · J.
        Dim R_eq = Math.Sqrt(J ^ 2 + Iy ^ 2)


        'A.     Discretize Axisymmetric circle/pipe PIPE WALL
        Dim NSTAGES As Integer = 1
        ' These section variables are reused to hold the end coordinates, rounded to 6 decimals.
        ' The Z values are passed unrounded.
        tw = Math.Round(NTOP.X, 6)
        D_j = Math.Round(NTOP.Y, 6)


        bf = Math.Round(NF.X, 6)
        tf = Math.Round(NF.Y, 6)
        Dim FE3Dp = New FEgenericBeam3D(Tag, NSTAGES, tw, D_j, NTOP.Z, bf, tf, NF.Z, IsActiveB, Ginit, True)

        With FE3Dp

            Call .ModifyProperties(E_mod, G, Y_TOP_CUL, J, Iy, R_eq, THETA_MAIN, 0)
        End With

        Return FE3Dp
    End Function

#Region "Surface Functions"

    '****** what we will have to find a elevation of surface at point x y***

    Public Shared Function GetSurfaceElevationAtEdgePoint(ByRef s As Surface3D, ByRef N As NODE, ByRef MyN As Integer) As Double
        Dim yVALUE As Double

        If s.UserZ Then
            ' The stage index is clamped to the last user elevation. When UserZ is False the
            ' result stays 0.
            Dim ni = Math.Min(s.Zuser.GetUpperBound(0), MyN)
            yVALUE = s.Zuser(ni)
        Else

        End If
        Return yVALUE
    End Function
    Public Shared Function GetSurfaceElevationAtEdgePointStageList(ByRef S As Surface3D, ByRef N As NODE, ByRef Nst As Integer, ByRef NTOP_WALL As NODE, ByVal OptSortForLaggingLogic As Boolean) As List(Of Double)

        'RETURNS A COMBINATION OF NODE TOP WALL AND THE SURFACE Z POINT.. SINCE THE TOP WALL MAY BE EXTENDED ABOVE THE L DEFINED BY THE SURFACE (IMPULSOR FOR DISPLAY AND MESH DEFINITION ON TOP OF THE ZONE)

        Dim N_surface_stages = S.IsActive.GetUpperBound(0)
        Dim ZTOP = New List(Of Double)()

        For i = 0 To Nst
            ' Stages beyond the surface's own stage array reuse its last stage. Inactive stages
            ' take the wall top elevation.
            Dim MyN = Math.Min(i, N_surface_stages)
            If S.IsActive(MyN) Then

                ZTOP.Add(DEEPEX2014.systematicFEMmodel3D.GetSurfaceElevationAtEdgePoint(S, N, i))
            Else
                ZTOP.Add(NTOP_WALL.Z)
            End If

        Next i

        ' Each elevation is first capped at the wall top, then replaced by the minimum of itself
        ' and all earlier stages, so the list never rises from stage to stage. For example, [5, 3,
        ' 4, 2] with the wall top at 6 becomes [5, 3, 3, 2].
        If OptSortForLaggingLogic = True Then
            Dim MIN = Mod_Math.List_FindMIN(ZTOP)

            'Generate a symmetrical ordering since there may be problems if the minimum elevation stage is at 0 or the user is given limited options on the template for lagging to be used.


            For i = 0 To ZTOP.Count - 1
                ZTOP(i) = Math.Min(ZTOP(i), NTOP_WALL.Z)
            Next i

            For i = 0 To ZTOP.Count - 1
                Dim MINI = ZTOP(i)

                For z = 0 To i
                    MINI = Math.Min(Math.Min(ZTOP(z), NTOP_WALL.Z), MINI)

                Next z
                ZTOP(i) = Math.Min(ZTOP(i), MINI)

            Next i

        End If

        Return ZTOP
    End Function


#End Region 'Geometric

#Region " Embedded Beam Functions - Lagging,cofferdam template beams slabs retaining wall (could be used,, interior struts, perimeter stabilizing berms"


    Public Function GenerateLaggingPlateElementsBetweenBeams(ByRef S As Surface3D, ByRef nST As Integer, ByRef NT1 As NODE, ByRef NT2 As NODE, ByRef BMTAG1 As String, ByRef BMTAG2 As String, ByVal LAG_PROP As Plate3Dproperties, ByRef iNODES As Integer, LAG_BASE_TAG As String) As List(Of FEslab3D)


        'this approach only consider the main element NT1 AND NT2 (the one defining the lagging's face, the other jus as ends
        Dim X As Double
        Dim ZTOP = DEEPEX2014.systematicFEMmodel3D.GetSurfaceElevationAtEdgePointStageList(S, NT1, nST, NT1, True)
        Dim ZBOT = DEEPEX2014.systematicFEMmodel3D.GetSurfaceElevationAtEdgePointStageList(S, NT2, nST, NT2, True)


        ' With fewer than two stage elevations no strip can be formed, and an empty list is
        ' returned.
        If Not (ZTOP.Count > 1) Then
            Return New List(Of FEslab3D)()
        Else
            X = Math.Sqrt((NT2.X - NT1.X) ^ 2 + (NT2.Y - NT1.Y) ^ 2 + (NT2.Z - NT1.Z) ^ 2)

            Dim cref = 3 * project.FEM3D_modelproperties.cref_Slab

            Dim ELAG = New List(Of FEslab3D)()

            Dim vcounter = 0
            Dim TPstages = New Boolean(nST) {}

            ' Because both lists never rise, a strip is made only at stages where either end
            ' drops. The strip spans from the previous elevation down to the new one and is active
            ' from stage j onward.
            For j = 1 To ZTOP.Count - 1
                ' If only one end drops, the strip has three nodes (a triangle). If both drop, it
                ' has four nodes, ordered around the perimeter. For example, ZTOP [5, 3, 2] and
                ' ZBOT [5, 5, 2] give a triangle at stage 1 and a quad at stage 2.
                If ZTOP(j) < ZTOP(j - 1) Or ZBOT(j) < ZBOT(j - 1) Then
                    Dim NLAGGING = New List(Of FEnode3D)()

                    iNODES = iNODES + 1
                    NLAGGING.Add(New FEnode3D(iNODES, NT1.X, NT1.Y, ZTOP(j - 1), 0))
                    iNODES = iNODES + 1
                    NLAGGING.Add(New FEnode3D(iNODES, NT2.X, NT2.Y, ZBOT(j - 1), 0))
                    If ZBOT(j) < ZBOT(j - 1) Then
                        iNODES = iNODES + 1
                        NLAGGING.Add(New FEnode3D(iNODES, NT2.X, NT2.Y, ZBOT(j), 0))
                    End If
                    If ZTOP(j) < ZTOP(j - 1) Then
                        iNODES = iNODES + 1
                        NLAGGING.Add(New FEnode3D(iNODES, NT1.X, NT1.Y, ZTOP(j), 0))
                    End If
                    'create the tag and then the list into the ELAG


                    vcounter += 1

                    TPstages = New Boolean(nST) {}
                    For i = j To nST
                        TPstages(i) = True
                    Next i

                    Dim LAG_TAG As String = LAG_BASE_TAG & "_" & CStr(vcounter)

                    ' The local axes are global vertical and the plan direction from NT1 to NT2.
                    ' That direction is divided by the 3D length X, so it is a unit vector only
                    ' when NT1 and NT2 share the same elevation.
                    Dim ELMNTmainLAG As New FEslab3D(LAG_TAG, NLAGGING, LAG_PROP.d, LAG_PROP, cref, TPstages, True, {0.0, 0.0, 1.0}, {(NT2.X - NT1.X) / X, (NT2.Y - NT1.Y) / X, 0})

                    ELAG.Add(ELMNTmainLAG)
                End If
            Next j

            'IN THIS INSTANCE WE WILL RETURN THIS FUNCTION AS ALL POSSIBLE FRACCIONS OF THE flat horisontal panels spaced as

            Return ELAG
        End If

    End Function


    ''' <summary>
    '''  A partir del parametro LAG_PROP que debe entrxx en unidades MKS para ser compatible con MODULOS DE YOUNG Concreto NK/m2/m
    ''' </summary>
    Public Function GenerateLaggingPlateElementsBetweenBeamsTopToBottom(ByRef nST As Integer, ByRef NT1 As NODE, ByRef NT2 As NODE, ByVal NB1 As NODE, ByVal NB2 As NODE, ByRef BMTAG1 As String, ByRef BMTAG2 As String, ByVal LAG_PROP As Plate3Dproperties, ByRef iNODES As Integer, ByVal LAG_TAG As String, ByRef IsActive() As Boolean) As FEslab3D

        'we apply the perimeter of the template no change required

        Dim X As Double = Math.Sqrt((NT2.X - NT1.X) ^ 2 + (NT2.Y - NT1.Y) ^ 2 + (NT2.Z - NT1.Z) ^ 2)
        Dim cref = 3 * project.FEM3D_modelproperties.cref_Slab

        Dim NLAGGING = New List(Of FEnode3D)()
        ' The node order NT1, NT2, NB2, NB1 runs around the panel's perimeter. Any other order
        ' would make the outline cross itself. The caller's counter advances by 4.
        iNODES = iNODES + 1
        NLAGGING.Add(New FEnode3D(iNODES, NT1.X, NT1.Y, NT1.Z, 0))
        iNODES = iNODES + 1
        NLAGGING.Add(New FEnode3D(iNODES, NT2.X, NT2.Y, NT2.Z, 0))
        iNODES = iNODES + 1
        NLAGGING.Add(New FEnode3D(iNODES, NB2.X, NB2.Y, NB2.Z, 0))
        iNODES = iNODES + 1
        NLAGGING.Add(New FEnode3D(iNODES, NB1.X, NB1.Y, NB1.Z, 0))


        Dim ELMNTmainLAG As New FEslab3D(LAG_TAG, NLAGGING, LAG_PROP.d, LAG_PROP, cref, IsActive, True, {0.0, 0.0, 1.0}, {(NT2.X - NT1.X) / X, (NT2.Y - NT1.Y) / X, 0})


        Return ELMNTmainLAG

    End Function

    Public Sub LaggingToPileAddConnections(ByRef o As FEgenericBeam3D, ByRef L As FEslab3D, ByRef MyW As MOD_Walls.Wall)

        ' 9000000 * 10^1 = 9e7. The translational springs use kny in all three directions. The
        ' rotational springs are 0.1, except for WallType 2, which uses 9e7.
        Dim knyy As Double = 9000000 * 10 ^ 1
        Dim knxx As Double = knyy
        Dim knxz As Double = 5
        Dim ggMODUL2 As Double = 0.1
        Dim kny As Double = 900000
        If MyW.WallType = 2 Then
            ggMODUL2 = knxx
        End If

        o.addBeamToSlabConnection(L.tag, 2, kny, kny, kny, ggMODUL2, ggMODUL2, ggMODUL2)
    End Sub

#End Region

#Region "Add Point to FE 3D models and import frm DEEPEX"

    Sub AddNodeToPerimeterFE(ByRef per As List(Of FEnode3D), ByRef n As Node3D, ByRef NodeIdCounter As Integer, Optional ByRef nDOF As Integer = 0)
        ' The counter is incremented before use, so the first id given is the old counter + 1.
        NodeIdCounter = NodeIdCounter + 1
        per.Add(New FEnode3D(NodeIdCounter, n.X, n.Y, n.Z, nDOF))
    End Sub

#End Region
    Public Sub ImportTrains()

        Dim OptSimplified As Boolean = False

        Dim ZZ As List(Of Double)
        Dim NSTAGES_ALL As List(Of Boolean())

        Dim TRK As FEtrack3D

        Dim S As MODsoils.Soil

        Dim gamtotal As Double
        Dim gamsub As Double
        Dim c_equivalent As Double
        Dim Phi_net As Double
        Dim ko As Double


    End Sub


    ''' <summary>
    ''' Every node is moved to elevation z and renumbered in place, consecutively after NODEID.
    ''' </summary>
    Public Sub SetFEPerimeterELandNodeID(ByRef p As List(Of FEnode3D), ByRef NODEID As Integer, ByRef z As Double)

        For Each n In p
            n.z = z

            NODEID = NODEID + 1
            n.id = NODEID

        Next
    End Sub

    Sub ImportAreaLoadsToMainWallSegment(ByRef wseg As MOD_WallPerimeters.WallSegment, ByRef SLB As FEslab3D, ByRef NST As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef nodeID As Integer)

        'INPUT ON THE PLANE PERIMETER - CALCULATION OF FE PRESSURES ON TOP OF IT AND SYSTEMATIC ASSIGNMENT OF ACTIVITY.

        Dim wNV = wseg.GetNormalVector(project.NODES, project.NODES_VAR)
        For Each L In wseg.MyAreaLoads
            Dim fel = ConvertDeepEX_WallAreaLoadTo3D(L, wNV, SLB, NST, tempUserCode, wseg, nodeID)
            ' Loads that could not be converted come back as Nothing and are not added.
            If fel IsNot Nothing Then
                SLB.arealoads.Add(fel)
            End If

        Next


    End Sub

    Public Function ConvertDeepEX_WallAreaLoadTo3D(ByRef L As MOD_WallLoad3D.WallAreaLoad3D, ByRef WallNormalVector As Node3D, ByRef SLB As FEslab3D, ByRef nST As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef wSEG As MOD_WallPerimeters.WallSegment, ByRef nodeID As Integer) As FEslabAreaload3D

        'we have exam the state of the slab until this stage,
        Dim IsActive = New Boolean(nST) {}
        Dim p = New Double(nST) {}

        ' Pressure stays 0 at inactive stages.
        For iST = 0 To nST
            IsActive(iST) = L.Load.IsActive(iST)
            If IsActive(iST) Then

                p(iST) = L.Load.ReturnDesignPressure(iST, tempUserCode, 1)
            End If
        Next

        Dim px = New Double(nST) {}
        Dim py = New Double(nST) {}
        Dim pz = New Double(nST) {}

        ' These zero components are passed for the remaining three load terms.
        Dim pxx = New Double(nST) {}

        For iST = 0 To nST
            If L.Load.LoadIsNormal Then
                px(iST) = p(iST) * WallNormalVector.X
                py(iST) = p(iST) * WallNormalVector.Y
                ' Rounding to 4 decimals makes tiny vertical components from a vertical normal
                ' vanish, for example 1e-17 becomes 0.
                pz(iST) = Math.Round(p(iST) * WallNormalVector.Z, 4)
            Else
                px(iST) = p(iST) * L.Load.LoadVector.X
                py(iST) = p(iST) * L.Load.LoadVector.Y
                pz(iST) = Math.Round(p(iST) * L.Load.LoadVector.Z, 4)
            End If
        Next

        Dim FE3Dp As FEslabAreaload3D

        ' A full-area load reuses the slab perimeter and its existing mesh triangles.
        If L.Load.IsFullAreaLoad Then

            FE3Dp = New FEslabAreaload3D(SLB.getPerimeter, px, py, pz, pxx, pxx, pxx, IsActive, SLB.meshTriangles, SLB.MeshRefinement)

            Return FE3Dp
        End If
        'convertion of two projection  xy to Zy - applies to walls vertical.. should be completed though, as transition via the normal vector to the tangent?

        'map load from projection 
        Dim lperimeter As New List(Of FEnode3D)

        lperimeter = ReturnAreaLoadProjectionNodesToWallSegment(wSEG, L, nodeID)

        ' Fewer than three projected points cannot bound an area, so Nothing is returned and the
        ' caller skips the load.
        If lperimeter.Count > 2 Then

            FE3Dp = New FEslabAreaload3D(lperimeter, px, py, pz, pxx, pxx, pxx, IsActive, SLB.MeshRefinement)
            Return FE3Dp
        End If
        Return Nothing

    End Function

    Public Function ReturnAreaLoadProjectionNodesToWallSegment(ByRef wSEG As MOD_WallPerimeters.WallSegment, ByRef L As MOD_WallLoad3D.WallAreaLoad3D, ByRef nodeID As Integer) As List(Of FEnode3D)

        Dim lperimeter As New List(Of FEnode3D)

        Dim N1 = wSEG.GetStartVertexDX(project.NODES, project.NODES_VAR)
        Dim N2 = wSEG.GetEndVertexDX(project.NODES, project.NODES_VAR)

        'used (global z -ref position of the wallsegment) and (local nj vertical contained in Dpoint.y)
        Dim ALFArad = Mod_Math.FindAnglefromX(N1, N2)

        ' pISP.X is the distance along the segment from its start vertex, and pISP.Y is the global
        ' elevation. Each point is offset from N1 along the segment angle.
        For Each pISP In L.Load.Perim.PT
            nodeID += 1
            Dim newN As New Node3D
            Dim nLOCAL As New Node3D
            newN.X = N1.X
            newN.Y = N1.Y
            newN.Z = pISP.Y


            nLOCAL = newN.OffsetNode(pISP.X, ALFArad, 0)

            Dim FEN As New FEnode3D(nodeID, nLOCAL.X, nLOCAL.Y, nLOCAL.Z, 0)
            lperimeter.Add(FEN)

        Next
        'Finally produce the area loas
        Return lperimeter
    End Function

End Class
End Namespace
