' Converts the project's anchors, support elements and slabs into finite-element objects and
' appends them to this class's lists: Tiebacks, Anchors, piles, struts, slabs and arb_Volumes.
' ImportSupportElementGroups walks every group item and ImportSupportElement sends it by type to
' the tieback, pile or strut importer. Piles and struts then pass each element connector to
' AddBeamFEconnectionToElement to get stiffness springs. ImportSlabs builds each slab, springs it
' to basement walls or wall segments, then adds its loads, holes and optional solid volume. NodeID
' is passed by reference through these calls, so any change a callee makes carries over to later
' calls.
Option Strict Off
Imports DEEPEX2014.SharedClass_OBJECTSxy

Imports System.Collections.Concurrent

Namespace DEEPEX2014
Partial Public Class systematicFEMmodel3D

    'INDICES



    Public Sub ImportAnchors()
        ' Each anchor becomes a tieback when its end tag is empty, otherwise a two-node anchor
        ' between two tagged items.
        For Each a As MOD_Anchors3D.Anchor3D In project.Anchors3D
            Dim ecable As Double
            Dim Dpi_cable As Double
            ' Cable diameter and stiffness come back through the arguments; grout diameters and
            ' stiffness are read the same way below.
            a.GetTiebackEAFEM3D(Dpi_cable, ecable)


            Dim c As Double
            Dim Dpi_grout As Double
            Dim Dpo_grout As Double
            a.GetTiebackEAgroutFEM3D(Dpo_grout, Dpi_grout, c)
            ' Scales the grout stiffness c into the three FEM grout stiffness values. For example,
            ' c = 20000 gives 5000, 5000 and 10000 (the third is doubled).
            Dim conv_to_FEM_node As Double = 0.25
            ' The tieback branch reads three returned nodes and the anchor branch reads the first
            ' two.
            Dim nodes = a.GetStartEndNodes(project.DesignSections, project.NODES, 0, project.WaleSegments, project.WallPerimeters, True, project)
            If a.getEndTagFEM(True) = "" Then 'TIEBACK

                ' The second and third nodes are rounded to 8 decimals before use, the start node
                ' is not. The drawn circle's diameter is the section's Dfix scaled by ConvDX.
                Dim tb = New FEtieback3D(a.Tag, a.getStartTagFEM(True, project), nodes(0).X, nodes(0).Y, nodes(0).Z, Math.Round(nodes(1).X, 8), Math.Round(nodes(1).Y, 8), Math.Round(nodes(1).Z, 8), Math.Round(nodes(2).X, 8), Math.Round(nodes(2).Y, 8), Math.Round(nodes(2).Z, 8), a.IsActive, New Gr3D_Circle(MOD_3D_Project.Project3D.Tiebacks(a.TB_Index).Dfix * project.GeneralInfo.ConvDX, 0, Color.LightGray), Nstages)
                ' The second grout argument is the inner grout diameter halved and divided by
                ' 1.15; for example, 0.15 gives about 0.0652.
                tb.ModifyGroutingProperties(Dpi_grout, Dpi_grout / 2 / 1.15, Dpo_grout, conv_to_FEM_node * c, conv_to_FEM_node * c, 2 * conv_to_FEM_node * c, 0)
                tb.ModifyCableProperties(ecable, Dpi_cable)
                If a.IsPrestressed Then
                    ' The prestress is applied once, at installation, and is not tied to a stage.
                    tb.AddPrestressAtInstallation(a.Prestress)

                End If
                Tiebacks.Add(tb)
            Else 'ANCHOR
                ' Anchors join two tagged items, so no grout or circle graphic is set; only cable
                ' stiffness and diameter are applied below.
                Dim anc = New FEanchor3D(a.Tag, a.getStartTagFEM(True, project), a.getEndTagFEM(True), nodes(0).X, nodes(0).Y, nodes(0).Z, nodes(1).X, nodes(1).Y, nodes(1).Z, a.IsActive)
                anc.modifyProperties(ecable, Dpi_cable)
                If a.IsPrestressed Then
                    anc.AddPrestressAtInstallation(a.Prestress)

                End If
                Anchors.Add(anc)
            End If
        Next
    End Sub

    Public Sub ImportSupportElementGroups(ByRef NodeID As Integer)
        ' The stage count is read once and shared by every element, so each element's ACTIVE array
        ' covers stages 0 through nST.
        Dim nST = project.MaxNumberOfStages()
        For Each eg In project.SupportElementGroups
            For Each el In eg.Items
                ImportSupportElement(el, nST, NodeID)
            Next
        Next
    End Sub

    Public Sub ImportSupportElement(ByRef o As MOD_SupportElement.SupportElement, ByRef nST As Integer, ByRef NodeID As Integer)
        ' Tieback, Piles and Struts types create FE objects; any other type adds nothing to the
        ' model.
        Select Case o.Type
            Case MOD_SupportElement.SElemType.Tieback
                ImportSupportElementTiebackType(o, nST)
            Case MOD_SupportElement.SElemType.Nailing
                'nothing
            Case MOD_SupportElement.SElemType.Piles
                ImportSupportElementPileType(o, nST, NodeID)
            Case MOD_SupportElement.SElemType.Rockbolts
                'nothing
            Case MOD_SupportElement.SElemType.Struts
                ImportSupportElementStrutType(o, nST, NodeID)

        End Select
    End Sub

    ''' <summary>
    ''' Builds a grouted tieback from a support element. It needs exactly three draw nodes; with any
    ''' other count nothing is added.
    ''' </summary>
    Public Sub ImportSupportElementTiebackType(ByRef o As MOD_SupportElement.SupportElement, ByRef nST As Integer)

        Dim nodes As New List(Of MOD_NodeClass.NODE)
        nodes = o.GetDrawNodesTieback
        If nodes.Count = 3 Then
            Dim connectedstartitemTag As String = o.ConnectStartItemTag
            If connectedstartitemTag <> "" Then
                Select Case o.ConnectionTypeStart
                    Case MOD_SoilCodes.SUPCON.SLTIE
                        Dim thS As MOD_Slabs3D.Slab3D = MOD_Slabs3D.Slab3D.ReturnFromTag(MOD_3D_Project.Project3D.Slabs3D, o.ConnectStartItemTag)
                        If thS IsNot Nothing Then
                            If thS.IsBaseSlab Then
                                ' When the tieback starts on a base slab, the first node slides
                                ' along the path toward the third node until it reaches the slab's
                                ' bottom elevation. The tieback then starts under the slab rather
                                ' than at its mid-plane.
                                nodes(0).OffsetNodeAlongPathForElevation(nodes(0), nodes(2), thS.GetBottomElevation(project.Surfaces3D, project.DesignSections, project))
                            End If
                        End If

                End Select
            End If

            ' The array has nST + 1 entries, indexed 0 through nST.
            Dim ACTIVE(nST) As Boolean
            For stagei As Integer = 0 To nST
                ACTIVE(stagei) = o.IsActive(stagei)
            Next

            'TIEBACKS ARE ALWAYS COMPLEX WITH CABLE
            Dim myTieback3d As New FEtieback3D(o.Tag, connectedstartitemTag, nodes(0).X, nodes(0).Y, nodes(0).Z, Math.Round(nodes(1).X, 8), Math.Round(nodes(1).Y, 8), Math.Round(nodes(1).Z, 8), Math.Round(nodes(2).X, 8), Math.Round(nodes(2).Y, 8), Math.Round(nodes(2).Z, 8), ACTIVE, New Gr3D_Circle(MOD_3D_Project.Project3D.Tiebacks(o.SectionIndex).Dfix * project.GeneralInfo.ConvDX, 0, Color.LightGray), Nstages)
            Dim Ecable As Double
            Dim Dpi_cable As Double
            o.GetTiebackEAFEM3D(Dpi_cable, Ecable)
            Dim E As Double
            Dim Dpi_grout As Double
            Dim Dpo_grout As Double
            o.GetTiebackEAgroutFEM3D(Dpo_grout, Dpi_grout, E)
            Dim conv_grout As Double = 1
            Dim conv_to_FEM_node As Double = 0.25
            ' conv_grout is 1, so the outer grout diameter passes through unchanged; the stiffness
            ' split matches ImportAnchors (0.25, 0.25, 0.5 of E).
            myTieback3d.ModifyGroutingProperties(Dpi_grout, Dpi_grout / 2 / 1.15, conv_grout * Dpo_grout, conv_to_FEM_node * E, conv_to_FEM_node * E, 2 * conv_to_FEM_node * E, 0)
            myTieback3d.ModifyCableProperties(Ecable, Dpi_cable)

            ' Only the first active stage is checked. Prestress is added if the element is
            ' prestressed in that stage, and later stages are ignored either way.
            For stage As Integer = 0 To nST
                If o.IsActive(stage) Then
                    If o.IsPrestressed(stage) Then
                        myTieback3d.AddPrestressAtInstallation(o.ReturnPress(stage))
                    End If
                    Exit For
                End If
            Next

            Tiebacks.Add(myTieback3d)
        End If
    End Sub

    ''' <summary>
    ''' Builds an FE pile from the element's footing pile. A PILEH start connection and all extra
    ''' connectors attach to the first pile segment only.
    ''' </summary>
    Public Sub ImportSupportElementPileType(ByRef o As MOD_SupportElement.SupportElement, ByRef nST As Integer, ByRef NodeID As Integer)

        Dim sN As MOD_NodeClass.NODE = o.StartNode.Clone(False)
        Dim eN As MOD_NodeClass.NODE = o.EndNode.Clone(False)
        Dim connectedstartitemTag As String = o.ConnectStartItemTag
        Dim pile As MOD_Footings.FootingPile = o.MyPile
        Dim ACTIVE(nST) As Boolean
        For stagei As Integer = 0 To nST
            ACTIVE(stagei) = o.IsActive(stagei)
        Next
        Dim pilei As FEpile3D
        ' FootingPileToFEMpile receives NodeID by reference, so its node numbering continues from
        ' earlier imports.
        pilei = FootingPileToFEMpile(pile, 0, "", ACTIVE, 0, NodeID, o.Tag)
        Select Case o.ConnectionTypeStart
            Case MOD_SoilCodes.SUPCON.PILEH
                ' Hinge springs use 9,000,000 for all three translations. Rotational stiffness is
                ' 0.5, a near-free hinge, unless the pile is fixed, where 900000 is used.
                Dim EA As Double = 9000000
                Dim rot As Double = 0.5
                Dim E As Double = 9000
                If o.MyPile.PileIsFixed Then
                    rot = 900000
                End If
                pilei.pileSegments(0).addBeamToSlabConnection(connectedstartitemTag, 2, EA, EA, EA, rot, rot, rot)
        End Select
        For Each Connector In o.MyConnections
            AddBeamFEconnectionToElement(Connector, pilei.pileSegments(0), project)
        Next

        piles.Add(pilei)

    End Sub

        ''' <summary>
        ''' Builds a generic 3D beam for a strut element. Its section properties come from a
        ''' temporary circular Strut3DD that uses the element's support index.
        ''' </summary>
        Public Sub ImportSupportElementStrutType(ByRef o As MOD_SupportElement.SupportElement, ByRef nST As Integer, ByRef NodeID As Integer)

        Dim sN As MOD_NodeClass.NODE = o.StartNode.Clone(False)
        Dim eN As MOD_NodeClass.NODE = o.EndNode.Clone(False)
        Dim connectedstartitemTag As String = o.ConnectStartItemTag


        Dim pile As MOD_Footings.FootingPile = o.MyPile
        Dim ACTIVE(nST) As Boolean
        For stagei As Integer = 0 To nST
            ACTIVE(stagei) = o.IsActive(stagei)
        Next
        Dim MyStrut = New MOD_Struts3D.Strut3DD
        MyStrut.StrutSectionType = MOD_Struts3D.StrutProfile.Circular
        MyStrut.SP_Index = o.MySupport.Index

        ' The strut takes the element's stage activity so that SetFEMProperties sees the same
        ' stage data as the beam.
        Array_Copy(ACTIVE, MyStrut.IsActive, -1)


        Dim h As Double
        Dim w As Double
        Dim a As Double
        Dim E As Double
        Dim th As Double
        Dim Ix As Double
        Dim Iy As Double
        Dim Jro As Double
        Dim J As Double
        ' The nine section values obtained here are passed straight to the beam below; width,
        ' height, area, modulus and inertias all depend on the support section at SP_Index.
        MyStrut.SetFEMProperties(project, a, J, E, w, h, Ix, Iy, th, Jro)

        Dim bmi As FEgenericBeam3D
        bmi = New FEgenericBeam3D(o.Tag, 0, sN.X, sN.Y, sN.Z, eN.X, eN.Y, eN.Z, ACTIVE, geStrutSectionTo3Dgraphics(MyStrut.StrutSectionType, MyStrut.SP_Index, th), False)

        bmi.ModifyProperties(w, h, a, E, J, Ix, th, Iy)
        ' Start and end connections are handled separately. Each HINGE or PILEH end gets stiff
        ' translational springs (9,000,000) and a soft rotational spring (0.5) to the item it
        ' connects to.
        Select Case o.ConnectionTypeStart
            Case MOD_SoilCodes.SUPCON.HINGE, MOD_SoilCodes.SUPCON.PILEH
                Dim EA As Double = 9000000
                Dim rot As Double = 0.5
                bmi.addBeamToSlabConnection(connectedstartitemTag, 2, EA, EA, EA, rot, rot, rot)

        End Select
        Select Case o.ConnectionTypeEnd
            Case MOD_SoilCodes.SUPCON.HINGE, MOD_SoilCodes.SUPCON.PILEH
                Dim EA As Double = 9000000
                Dim rot As Double = 0.5

                bmi.addBeamToSlabConnection(o.ConnectEndItemTag, 2, EA, EA, EA, rot, rot, rot)

        End Select

        For Each Connector In o.MyConnections
            AddBeamFEconnectionToElement(Connector, bmi, project)
        Next

        struts.Add(bmi)
    End Sub

    ''' <summary>
    ''' Turns one element connector into springs on a beam. Translational stiffness comes from
    ''' ReturnKxKyKz and rotational stiffness from ReturnRotationKxKyKz.
    ''' </summary>
    Public Sub AddBeamFEconnectionToElement(ByRef c As MOD_SupportElement.ElementConnector, ByRef bm As FEgenericBeam3D, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim connk As MOD_NodeClass.NODE = c.ReturnKxKyKz
        Dim RotK As MOD_NodeClass.NODE = c.ReturnRotationKxKyKz
        Select Case c.ConnectedItemType
            ' A connector whose tag does not resolve to a strut or slab adds nothing, and other
            ' connected item types are ignored.
            Case MOD_SoilCodes.SUPCON.STRUT

                Dim [cstr] As MOD_Struts3D.Strut3DD = MOD_Struts3D.Strut3DD.ReturnFromTag(P3.Struts3D, c.ConnectionItemTag)
                If [cstr] IsNot Nothing Then
                    bm.addBeamToBeamConnectionSprings([cstr].Tag, connk.X, connk.Y, connk.Z, RotK.X, RotK.Y, RotK.Z)
                End If

            Case MOD_SoilCodes.SUPCON.SLAB
                Dim conslab As MOD_Slabs3D.Slab3D = MOD_Slabs3D.Slab3D.ReturnFromTag(P3.Slabs3D, c.ConnectionItemTag)
                If conslab IsNot Nothing Then
                    bm.addBeamToSlabConnection(conslab.Tag, 2, connk.X, connk.Y, connk.Z, RotK.X, RotK.Y, RotK.Z)
                End If

        End Select


    End Sub


    Public Function GetTiebackEA()
        Dim suca

        Return suca
    End Function

#Region ""

    ''' <summary>
    ''' Builds one FE shell per project slab, then adds its wall springs, loads, holes and, if
    ''' requested, a solid volume.
    ''' </summary>
    Public Sub ImportSlabs(ByRef nST As Integer, ByRef NodeID As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode)
        For i As Integer = 0 To project.Slabs3D.Count - 1
            Dim slb As MOD_Slabs3D.Slab3D = project.Slabs3D(i)

            Dim elevcent = slb.GetCenterElevation(project.Surfaces3D, project)

            Dim elevBASE = slb.GetBottomElevation(project.Surfaces3D, project.DesignSections, project)
            Dim PTS As New List(Of FEnode3D)
            Dim TOPSLABELEV As Double = slb.GetTopElevation(project.Surfaces3D, project.DesignSections, project)
            ' nODES is the last perimeter index, so the coordinate arrays hold one entry per
            ' perimeter point.
            Dim nODES As Integer = project.Perimeters3D(slb.PER_Index).PTS.Count - 1
            Dim XTOP(nODES) As Double, YTOP(nODES) As Double, ZTOP(nODES) As Double
            Dim XBOT(nODES) As Double, YBOT(nODES) As Double, ZBOT(nODES) As Double
            'PERFECT HORIZONTAL

            For p As Integer = 0 To nODES
                Dim Nd As MOD_RC_Slab.Node3D = project.ReturnNode3DfromPerimeterPointInfo(project.Perimeters3D(slb.PER_Index).PTS(p), 0)
                ' Shell nodes sit at the slab's centre elevation, with the second argument of
                ' ReturnNode3DfromPerimeterPointInfo set to 0.
                PTS.Add(New FEnode3D(0, Nd.X, Nd.Y, elevcent, 0))
                XTOP(p) = Nd.X
                YTOP(p) = Nd.Y
                ' Top and bottom faces sit half the scaled thickness above and below the centre.
                ' For example, elevcent 10 and scaled thickness 0.4 give 10.2 and 9.8.
                ZTOP(p) = elevcent + project.Slabs(slb.SL_Index).H * project.GeneralInfo.ConvDX / 2
                XBOT(p) = Nd.X
                YBOT(p) = Nd.Y
                ZBOT(p) = elevcent - project.Slabs(slb.SL_Index).H * project.GeneralInfo.ConvDX / 2
            Next

            ' KWmatch stays -1 when no wall perimeter shares the slab's perimeter, and then the
            ' loops below add no wall or basement-wall springs.
            Dim KWmatch As Integer = -1
            For kw As Integer = 0 To project.WallPerimeters.Count - 1
                If project.WallPerimeters(kw).PER_Index = slb.PER_Index Then
                    KWmatch = kw
                    Exit For
                End If
            Next
            Dim ACTIVE(project.MaxNumberOfStages()) As Boolean
            For st As Integer = 0 To project.MaxNumberOfStages()
                ' Stages beyond the slab's own IsActive array reuse its last entry; for example,
                ' with an upper bound of 3, stages 4 and 5 take stage 3's value.
                Dim stct As Integer = Math.Min(st, slb.IsActive.GetUpperBound(0))
                ACTIVE(st) = slb.IsActive(stct)
            Next

            Dim h_mean_slab As Double = project.Slabs(slb.SL_Index).H * project.GeneralInfo.ConvDX

            Dim E As Double = project.Concrete(project.Slabs(slb.SL_Index).ConcMatIndex).E
            ' In SI, E is divided by ConvDX squared; in other unit systems it is multiplied by
            ' ConvE.
            If project.GeneralInfo.UnitSystem = UNIT_SYSTEM.SI Then
                E = E / project.GeneralInfo.ConvDX ^ 2
            Else
                E = E * project.GeneralInfo.ConvE
            End If
            Dim v As Double = project.Concrete(project.Slabs(slb.SL_Index).ConcMatIndex).v
            Dim MEXTERNAL As Double = 0

            ' E_Soiltop is taken here, so it keeps E before the volume scaling below.
            Dim E_Soiltop = E
            Dim CTh = 3 * project.FEM3D_modelproperties.cref_Slab
            If slb.ModelAsVolumeElement Then
                ' When the slab is also modelled as a volume, the shell's modulus is cut by a
                ' factor of 1000.
                E *= 0.001
            End If


            Me.slabs.Add(New FEslab3D(slb.Tag, PTS, h_mean_slab, E, v, MEXTERNAL, CTh, ACTIVE, slb.IsBaseSlab, {1, 0, 0}, {0, 1, 0}))
            ' isl points at the shell just added. Later code reaches the same shell through
            ' slabs(slabs.Count - 1) and slabs.Last, since nothing else is added to the list in
            ' between.
            Dim isl As Integer = Me.slabs.Count - 1
            ' emax and kSoil are the two choices for the three rotational springs, and ecrit or
            ' rcrit the choice for the third translational spring. The other two translations are
            ' fixed at 90000000.
            Dim kSoil As Double = 30000, emax As Double = 1.0, ecrit As Double = 90000000.0, rcrit As Double = 0.1
            Dim SlPer As New List(Of MOD_Perimeters3D.PerimeterPointInfo)
            For Each s In project.Perimeters3D(slb.PER_Index).PTS
                SlPer.Add(s.clone)
            Next

            ' The perimeter is closed by repeating the first point when needed. For example,
            ' A-B-C-D becomes A-B-C-D-A, so the loop below visits all four edges.
            If SlPer(0).NodeTAG <> SlPer(SlPer.Count - 1).NodeTAG Then
                SlPer.Add(SlPer(0).clone)
            End If
            For pi As Integer = 1 To SlPer.Count - 1
                Dim n1 As MOD_RC_Slab.Node3D = project.ReturnNode3DfromPerimeterPointInfo(SlPer(pi - 1), 0)
                Dim n2 As MOD_RC_Slab.Node3D = project.ReturnNode3DfromPerimeterPointInfo(SlPer(pi), 0)

                ' Wall segments are matched to this edge by plan nodes, and basement walls by the
                ' slab's tag.
                Dim WSW = MOD_WallPerimeters.WallPerimeter.ListOfWallSegmentsWithMatchingNodesPlan(n1, n2, project)
                Dim BSWL = MOD_BasementWall.BasementWall.ListOfBasementwallsConnectedToSlab(project.BasementWalls, slb.Tag)
                If BSWL.Count = 0 Then

                    ' With no basement wall attached, springs are made only when the slab's
                    ' ConnectionType is not Unchanged.
                    If slb.ConnectionType <> MOD_Slabs3D.Slab3D.ConnectionTypeToGround.Unchanged Then
                        If WSW.Count > 0 Then


                            For Each ws In WSW
                                If KWmatch >= 0 Then
                                    Dim zT As Double = ws.GetStartVertexDX(project.NODES, project.NODES_VAR).Z
                                    Dim zB As Double = zT - ws.ReturnBaseWallLength(project.WallPerimeters(KWmatch), project.DesignSections)
                                    Dim ES = emax
                                    If slb.ConnectionType = 1 Then
                                        ES = kSoil
                                    End If
                                    Dim EV As Double = ecrit
                                    ' A vertically free slab lowers the third spring value from 90000000 to 0.1.
                                    If slb.VerticalConnection = MOD_Slabs3D.Slab3D.VerticalConnectionfree Then
                                        EV = rcrit
                                    End If
                                    ' The slab's centre must lie within the wall's height span.
                                    ' For example, top 0 and base wall length 12 give a span of 0
                                    ' to -12, so a slab at -5 connects and one at -13 does not.
                                    ' Only the first matching segment on this edge gets a spring.
                                    If elevcent <= zT And elevcent >= zB Then
                                        slabs(isl).addSlabToSlabConnection(ws.Tag, 2, 90000000, 90000000, EV, ES, ES, ES)
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If
                Else
                    ' A basement wall whose ZBASE to ZTOP span holds the slab centre takes
                    ' priority; bsflag records that one was connected.
                    Dim bsflag As Boolean = False
                    If slb.ConnectionType <> MOD_Slabs3D.Slab3D.ConnectionTypeToGround.Unchanged Then
                        For Each bs In BSWL
                            ' Even basement-wall springs need KWmatch to be 0 or more.
                            If KWmatch >= 0 Then
                                Dim zT As Double = bs.ZTOP
                                Dim zB As Double = bs.ZBASE
                                If elevcent <= zT And elevcent >= zB Then
                                    Dim ES = emax
                                    If slb.ConnectionType = 1 Then
                                        ES = kSoil
                                    End If
                                    Dim EV As Double = ecrit
                                    If slb.VerticalConnection = MOD_Slabs3D.Slab3D.VerticalConnectionfree Then
                                        EV = rcrit
                                    End If
                                    slabs(isl).addSlabToSlabConnection(bs.TAG, 2, 90000000, 90000000, EV, ES, ES, ES)
                                    bsflag = True
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                    ' This wall-segment path runs whenever no basement wall was connected,
                    ' whatever the ConnectionType. Unlike the path above, it connects every
                    ' matching segment on the edge.
                    If Not bsflag Then
                        If WSW.Count > 0 Then
                            For Each ws In WSW
                                If KWmatch >= 0 Then
                                    Dim zT As Double = ws.GetStartVertexDX(project.NODES, project.NODES_VAR).Z
                                    Dim zB As Double = zT - ws.ReturnBaseWallLength(project.WallPerimeters(KWmatch), project.DesignSections)
                                    If elevcent <= zT And elevcent >= zB Then
                                        Dim ES = emax
                                        If slb.ConnectionType = MOD_Slabs3D.Slab3D.ConnectionTypeToGround.Changed Then
                                            ES = kSoil
                                        End If
                                        Dim EV As Double = ecrit
                                        If slb.VerticalConnection = MOD_Slabs3D.Slab3D.VerticalConnectionfree Then
                                            EV = rcrit
                                        End If
                                        slabs(isl).addSlabToSlabConnection(ws.Tag, 2, 90000000, 90000000, EV, ES, ES, ES)
                                    End If
                                End If
                            Next
                        End If


                    End If
                End If
            Next
            ' Area, linear and point loads are attached to the shell just built, each at the
            ' slab's centre elevation.
            If MOD_3D_Project.Project3D.Slabs3D(i).MyAreaLoads.Count > 0 Then
                For Each area In MOD_3D_Project.Project3D.Slabs3D(i).MyAreaLoads
                    AddFEslabAreaLoad3D(slabs(slabs.Count - 1), area, elevcent, NodeID, tempUserCode, nST, MOD_3D_Project.Project3D.Slabs3D(i))
                Next

            End If
            If MOD_3D_Project.Project3D.Slabs3D(i).MyLinearLoads.Count > 0 Then
                For Each line In MOD_3D_Project.Project3D.Slabs3D(i).MyLinearLoads
                    AddFEslabLinearLoad3D(slabs(slabs.Count - 1), line, elevcent, NodeID, tempUserCode, nST, MOD_3D_Project.Project3D.Slabs3D(i))
                Next

            End If
            If MOD_3D_Project.Project3D.Slabs3D(i).MyLoadGroups.Count > 0 Then
                For Each lg In MOD_3D_Project.Project3D.Slabs3D(i).MyLoadGroups
                    AddFEslabPointLoad3D(slabs(slabs.Count - 1), lg, elevcent, NodeID, tempUserCode, nST, MOD_3D_Project.Project3D.Slabs3D(i))
                Next

            End If
            ' Holes are cut in the new shell at the same centre elevation.
            importHolesonSlab(MOD_3D_Project.Project3D.Slabs3D(i), slabs(slabs.Count - 1), elevcent)

            If slb.ModelAsVolumeElement Then
                ' The volume uses the full top and bottom perimeter coordinates and the slab's
                ' stage activity, with a tag made from "V3D_" and the slab tag.
                Dim VOL3D = New FEgenericExtrudedVolume3D("V3D_" & slb.Tag, XTOP, YTOP, ZTOP, XBOT, YBOT, ZBOT, ACTIVE, slb.IsBaseSlab)

                Dim gvolume As Double = project.Concrete(MOD_3D_Project.Project3D.Slabs(slb.SL_Index).ConcMatIndex).g
                ' The material index is Soils.Count - 1 + ConcMatIndex; for example, 4 soils and
                ' concrete index 1 give 4. The last argument sets a downward body load equal to
                ' the concrete's unit weight g.
                VOL3D.modifyProperties(MOD_3D_Project.Project3D.Soils.Count - 1 + MOD_3D_Project.Project3D.Slabs(slb.SL_Index).ConcMatIndex, 2.2, {0.1, 0.1, 0.1}, {0, 0, -gvolume})

                ' Ties the shell to its volume with stiffness 90000000 in all three directions.
                slabs.Last.addSlabToVolumeConnection(VOL3D.tag, 1, 90000000, 90000000, 90000000)
                arb_Volumes.Add(VOL3D)

            End If

        Next
    End Sub


#End Region


End Class
End Namespace
