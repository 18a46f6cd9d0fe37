' Turns the staged excavation data in DS into finite-element objects and per-stage load factors
' for this interactor. addSupports reads each support definition, works out its wall end points
' and stiffness, then adds one FE element to Supports. Each added element is refined against walls
' and gravitywalls and then checked against one topography line worked out before the loop.
' addheelblocks turns heel-block polygons into gravity-wall elements in heelblocks. The three
' load-factor functions return one factor per stage, from stage 0 to DS.GetNumberOfStages
' inclusive, so tempUserCodes must hold at least that many entries.
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Class systematicInteractor


    ''' <summary>
    ''' Builds one FE element per support in DS.Supports and appends it to Supports, then tags it.
    ''' P3 supplies slabs, wale sections and hydraulic walers, while the shared Project3D supplies
    ''' tieback, strut, concrete and anchor catalogs. Angles are in degrees and converted with
    ''' Angle/360*2π. For example, Angle = 30 and Lfree = 10 give a free-end offset of 8.66 in X and
    ''' 5 in Z, taken away from the attachment point.
    ''' </summary>
    Public Sub addSupports(ByRef P3 As Project3D_Deep)
        If Not IsNothing(DS.Supports) Then
            ' Worked out once and shared by every support, so each CheckForNodesAboveSoil call
            ' below tests against the same ground surface.
            Dim Topography = CalculateTopSurface()
            For Each sup As MOD_Supports.Support In DS.Supports
                Dim x1, x2 As Double

                ' x1 is the X where the support meets its start wall. For RT walls of general type
                ' 0 or 3 it is the support's own X. Otherwise it is the wall centreline, MyWall.X
                ' plus half of W().
                If sup.WallIndex > -1 Then

                    If DS.Staging(sup.WallIndex).MyWall.UseRT_Wall And (DS.Staging(sup.WallIndex).RT_Wal.GeneralType = 0 Or DS.Staging(sup.WallIndex).RT_Wal.GeneralType = 3) Then
                        x1 = sup.X
                    Else
                        x1 = DS.Staging(sup.WallIndex).MyWall.X + DS.Staging(sup.WallIndex).MyWall.W() / 2
                    End If
                End If
                ' x2 is the X on the end wall. For RT walls of type 0 or 3 it is the wall's X
                ' itself, otherwise the wall centreline.
                If sup.WallIndexEnd > -1 Then
                    If DS.Staging(sup.WallIndexEnd).MyWall.UseRT_Wall And (DS.Staging(sup.WallIndexEnd).RT_Wal.GeneralType = 0 Or DS.Staging(sup.WallIndexEnd).RT_Wal.GeneralType = 3) Then
                        x2 = DS.Staging(sup.WallIndexEnd).MyWall.X
                    Else
                        x2 = DS.Staging(sup.WallIndexEnd).MyWall.X + DS.Staging(sup.WallIndexEnd).MyWall.W() / 2
                    End If
                End If
                ' Every branch below adds an element to Supports, in the order: construct,
                ' createMeshRefinement, then CheckForNodesAboveSoil. A support with no usable wall
                ' index still gets an empty FE_Support entry.
                Select Case sup.Type
                    Case MOD_Supports.SupportType.TieRod

                        If sup.WallIndex > -1 Then
                            ' A zero axial stiffness only raises a warning box (style 48) and the
                            ' element is still built with EA = 0.
                            Dim EA As Double = DS.GetTiebackEA(sup, True, Project3D.Tiebacks, Project3D.RebarSteel)
                            If EA = 0 Then
                                MsgBox("structural properties of support " & sup.Tag & " are equal to 0.", 48, Nothing)
                            End If
                            Dim EAgrout As Double
                            Dim EAgrouted As Double
                            ' EAgrouted and EAgrout are filled by reference here and are used only
                            ' in the grouted tieback branch.
                            DS.GetTiebackEAgrout(sup, EAgrouted, EAgrout, True, Project3D.Tiebacks, Project3D.Concrete)

                            ' Three tie-rod layouts: a rod between two walls at level Z, or a rod
                            ' running Lfree from the support toward a heel block, or a tieback
                            ' with a free part and a grouted part.
                            If sup.WallIndexEnd > -1 Then
                                ' Both ends sit at sup.Z, so the rod is horizontal whatever
                                ' sup.Angle says.
                                Supports.Add(New FETieRod(x1, sup.Z, x2, sup.Z, EA, 1, sup.WallIndex, sup.WallIndexEnd, sup.IsPrestressed, sup.Prestress, sup.S, TolGeo, False, -1))
                                Supports(Supports.Count - 1).createMeshRefinement(5, walls, gravitywalls)
                                Supports(Supports.Count - 1).CheckForNodesAboveSoil(walls, gravitywalls, Topography)
                            ElseIf sup.IsConnectedToHeelBlock Then


                                Dim x3, y3 As Double
                                x3 = sup.X - sup.Lfree * Math.Cos(sup.Angle / 360 * 2 * Math.PI)
                                y3 = sup.Z - sup.Lfree * Math.Sin(sup.Angle / 360 * 2 * Math.PI)
                                ' The last two arguments link this rod to a heel block by
                                ' HeelBlockConnectionIndex, which addheelblocks builds into
                                ' heelblocks.
                                Supports.Add(New FETieRod(x1, sup.Z, x3, y3, EA, 1, sup.WallIndex, sup.WallIndexEnd, sup.IsPrestressed, sup.Prestress, sup.S, TolGeo, sup.IsConnectedToHeelBlock, sup.HeelBlockConnectionIndex))
                                Supports(Supports.Count - 1).createMeshRefinement(5, walls, gravitywalls)
                                Supports(Supports.Count - 1).CheckForNodesAboveSoil(walls, gravitywalls, Topography)

                            Else
                                ' (x3, y3) ends the free length and (x4, y4) ends the fixed
                                ' length, both measured from (x1, Z) along the angle. With Lfree =
                                ' 10, Lfix = 5 and Angle = 30, the fixed end is 12.99 left of x1
                                ' and 7.5 below Z.
                                Dim x3, y3, x4, y4 As Double
                                x3 = x1 - sup.Lfree * Math.Cos(sup.Angle / 360 * 2 * Math.PI)
                                y3 = sup.Z - sup.Lfree * Math.Sin(sup.Angle / 360 * 2 * Math.PI)
                                x4 = x1 - (sup.Lfree + sup.Lfix) * Math.Cos(sup.Angle / 360 * 2 * Math.PI)
                                y4 = sup.Z - (sup.Lfree + sup.Lfix) * Math.Sin(sup.Angle / 360 * 2 * Math.PI)
                                Supports.Add(New FEtieback(x1, sup.Z, x3, y3, x4, y4, EA, 1, EAgrouted, EAgrout + EA / EAgrouted, sup.WallIndex, TolGeo, sup.IsPrestressed, sup.Prestress, sup.S))
                                Supports(Supports.Count - 1).createMeshRefinement(5, walls, gravitywalls)
                                Supports(Supports.Count - 1).CheckForNodesAboveSoil(walls, gravitywalls, Topography)
                            End If
                        Else
                            Supports.Add(New FE_Support)
                        End If

                    ' Struts need both axial and bending stiffness and get a moment-carrying
                    ' element. A zero in either one only triggers a warning.
                    Case MOD_Supports.SupportType.Strut
                        Dim EA = DS.GetStrutRakerEA(sup, True, Project3D.Struts, Project3D.Steel)
                        Dim EI = DS.GetStrutRakerEI(sup, True, Project3D.Struts, Project3D.Steel)
                        If EA = 0 Or EI = 0 Then
                            MsgBox("structural properties of support " & sup.Tag & " are equal to 0.", 48, Nothing)
                        End If
                        ' a1 is a zero-filled array with the same upper bound as sup.wL, passed in
                        ' place of distributed values on the strut.
                        Dim a1(sup.wL.GetUpperBound(0)) As Double
                        ' Struts have three layouts: wall to wall at level Z, or inclined from the
                        ' start wall over Lfree, or horizontal from sup.X to the end wall.
                        If sup.WallIndex > -1 And sup.WallIndexEnd > -1 Then


                            Supports.Add(New FEstrutMoment(x1, sup.Z, x2, sup.Z, 1, EA, EI, sup.WallIndex, sup.WallIndexEnd, TolGeo, a1, 0, 0, sup.IsPrestressed, sup.Prestress, sup.S, sup.AllowTension))
                            Supports(Supports.Count - 1).createMeshRefinement(5, walls, gravitywalls)
                            Supports(Supports.Count - 1).CheckForNodesAboveSoil(walls, gravitywalls, Topography)

                        ElseIf sup.WallIndex > -1 And sup.WallIndexEnd = -1 Then


                            Dim x3, y3 As Double
                            x3 = sup.X - sup.Lfree * Math.Cos(sup.Angle / 360 * 2 * Math.PI)
                            y3 = sup.Z - sup.Lfree * Math.Sin(sup.Angle / 360 * 2 * Math.PI)
                            Supports.Add(New FEstrutMoment(x1, sup.Z, x3, y3, 1, EA, EI, sup.WallIndex, sup.WallIndexEnd, TolGeo, a1, 0, 0, sup.IsPrestressed, sup.Prestress, sup.S, sup.AllowTension))
                            ' These support types do not read the refinement count; 5 is passed as
                            ' for struts between walls.
                            Supports(Supports.Count - 1).createMeshRefinement(5, walls, gravitywalls)
                            Supports(Supports.Count - 1).CheckForNodesAboveSoil(walls, gravitywalls, Topography)
                        ElseIf sup.WallIndex = -1 And sup.WallIndexEnd > -1 Then


                            ' With no start wall, x1 is not used; the strut begins at the
                            ' support's own X.
                            Supports.Add(New FEstrutMoment(sup.X, sup.Z, x2, sup.Z, 1, EA, EI, sup.WallIndex, sup.WallIndexEnd, TolGeo, a1, 0, 0, sup.IsPrestressed, sup.Prestress, sup.S, sup.AllowTension))
                            Supports(Supports.Count - 1).createMeshRefinement(5, walls, gravitywalls)
                            Supports(Supports.Count - 1).CheckForNodesAboveSoil(walls, gravitywalls, Topography)
                        Else
                            Supports.Add(New FE_Support)
                        End If
                    ' Rams follow the same three layouts as struts but use an axial-only FEstrut,
                    ' so only EA is checked. They also pass on the heel-block link.
                    Case MOD_Supports.SupportType.Ram

                        Dim EA = DS.GetStrutRakerEA(sup, True, Project3D.Struts, Project3D.Steel)
                        If EA = 0 Then
                            MsgBox("structural properties of support " & sup.Tag & " are equal to 0.", 48, Nothing)
                        End If
                        If sup.WallIndex > -1 And sup.WallIndexEnd > -1 Then


                            Supports.Add(New FEstrut(x1, sup.Z, x2, sup.Z, EA, 1, sup.WallIndex, sup.WallIndexEnd, TolGeo, sup.IsPrestressed, sup.Prestress, sup.S, sup.AllowTension, sup.IsConnectedToHeelBlock, sup.HeelBlockConnectionIndex))
                            Supports(Supports.Count - 1).createMeshRefinement(5, walls, gravitywalls)
                            Supports(Supports.Count - 1).CheckForNodesAboveSoil(walls, gravitywalls, Topography)

                        ElseIf sup.WallIndex > -1 And sup.WallIndexEnd = -1 Then


                            Dim x3, y3 As Double
                            x3 = sup.X - sup.Lfree * Math.Cos(sup.Angle / 360 * 2 * Math.PI)
                            y3 = sup.Z - sup.Lfree * Math.Sin(sup.Angle / 360 * 2 * Math.PI)
                            Supports.Add(New FEstrut(x1, sup.Z, x3, y3, EA, 1, sup.WallIndex, sup.WallIndexEnd, TolGeo, sup.IsPrestressed, sup.Prestress, sup.S, sup.AllowTension, sup.IsConnectedToHeelBlock, sup.HeelBlockConnectionIndex))
                            Supports(Supports.Count - 1).createMeshRefinement(5, walls, gravitywalls)
                            Supports(Supports.Count - 1).CheckForNodesAboveSoil(walls, gravitywalls, Topography)
                        ElseIf sup.WallIndex = -1 And sup.WallIndexEnd > -1 Then


                            Supports.Add(New FEstrut(sup.X, sup.Z, x2, sup.Z, EA, 1, sup.WallIndex, sup.WallIndexEnd, TolGeo, sup.IsPrestressed, sup.Prestress, sup.S, sup.AllowTension, sup.IsConnectedToHeelBlock, sup.HeelBlockConnectionIndex))
                            Supports(Supports.Count - 1).createMeshRefinement(5, walls, gravitywalls)
                            Supports(Supports.Count - 1).CheckForNodesAboveSoil(walls, gravitywalls, Topography)
                        Else
                            Supports.Add(New FE_Support)
                        End If
                    Case MOD_Supports.SupportType.Slab
                        ' Slab stiffnesses come from the slab at sup.Index in P3.Slabs, so
                        ' sup.Index must be a valid slab index for any Slab-type support.
                        Dim EI = MOD_PARATIE.SLAB_SUPPORT_EI(sup, P3.Slabs(sup.Index), DS.MyInfo, True)
                        Dim EA = MOD_PARATIE.SLAB_SUPPORT_EA(sup, P3.Slabs(sup.Index), DS.MyInfo)
                        ' Vperimeter is slab width per support spacing. For example, W = 12 and S
                        ' = 3 give 4.
                        Dim Vperimeter As Double = P3.Slabs(sup.Index).W / sup.S
                        If EA = 0 Or EI = 0 Then
                            MsgBox("structural properties of support " & sup.Tag & " are equal to 0.", 48, Nothing)
                        End If
                        If sup.WallIndex > -1 And sup.WallIndexEnd > -1 Then

                            ' FEsimulateAsbase selects a base-slab element, which also gets the
                            ' slab thickness H converted by ConvDX. Otherwise a plain FEslab is
                            ' used with the same end points.
                            If sup.FEsimulateAsbase Then
                                Supports.Add(New FEbaseslab(x1, sup.Z, x2, sup.Z, P3.Slabs(sup.Index).H * DS.ProjectInfo.ConvDX, 1, EA, EI, sup.WallIndex, sup.WallIndexEnd, TolGeo, sup.wL, Vperimeter, sup.MomentEffective, sup.ReleaseSlabVerticalEnds, sup.ReleaseEndReaction))
                            Else
                                Supports.Add(New FEslab(x1, sup.Z, x2, sup.Z, 1, EA, EI, sup.WallIndex, sup.WallIndexEnd, TolGeo, sup.wL, Vperimeter, sup.MomentEffective, sup.ReleaseSlabVerticalEnds, sup.ReleaseEndReaction))
                            End If
                            Supports(Supports.Count - 1).createMeshRefinement(5, walls, gravitywalls)
                            Supports(Supports.Count - 1).CheckForNodesAboveSoil(walls, gravitywalls, Topography)
                        ElseIf sup.WallIndex > -1 And sup.WallIndexEnd = -1 Then

                            ' y3 is worked out, but the slab end stays at sup.Z, so the one-wall
                            ' slab is horizontal out to x3.
                            Dim x3, y3 As Double
                            x3 = sup.X - sup.Lfree * Math.Cos(sup.Angle / 360 * 2 * Math.PI)
                            y3 = sup.Z - sup.Lfree * Math.Sin(sup.Angle / 360 * 2 * Math.PI)
                            If sup.FEsimulateAsbase Then
                                Supports.Add(New FEbaseslab(x1, sup.Z, x3, sup.Z, P3.Slabs(sup.Index).H * DS.ProjectInfo.ConvDX, 1, EA, EI, sup.WallIndex, sup.WallIndexEnd, TolGeo, sup.wL, Vperimeter, sup.MomentEffective, sup.ReleaseSlabVerticalEnds, sup.ReleaseEndReaction))
                            Else
                                Supports.Add(New FEslab(x1, sup.Z, x3, sup.Z, 1, EA, EI, sup.WallIndex, sup.WallIndexEnd, TolGeo, sup.wL, Vperimeter, sup.MomentEffective, sup.ReleaseSlabVerticalEnds, sup.ReleaseEndReaction))
                            End If
                            Supports(Supports.Count - 1).createMeshRefinement(5, walls, gravitywalls)
                            Supports(Supports.Count - 1).CheckForNodesAboveSoil(walls, gravitywalls, Topography)

                        ElseIf sup.WallIndex = -1 And sup.WallIndexEnd > -1 Then

                            If sup.FEsimulateAsbase Then
                                Supports.Add(New FEbaseslab(sup.X, sup.Z, x2, sup.Z, P3.Slabs(sup.Index).H * DS.ProjectInfo.ConvDX, 1, EA, EI, sup.WallIndex, sup.WallIndexEnd, TolGeo, sup.wL, Vperimeter, sup.MomentEffective, sup.ReleaseSlabVerticalEnds, sup.ReleaseEndReaction))
                            Else
                                Supports.Add(New FEslab(sup.X, sup.Z, x2, sup.Z, 1, EA, EI, sup.WallIndex, sup.WallIndexEnd, TolGeo, sup.wL, Vperimeter, sup.MomentEffective, sup.ReleaseSlabVerticalEnds, sup.ReleaseEndReaction))
                            End If
                            Supports(Supports.Count - 1).createMeshRefinement(5, walls, gravitywalls)
                            Supports(Supports.Count - 1).CheckForNodesAboveSoil(walls, gravitywalls, Topography)
                        Else
                            Supports.Add(New FE_Support)
                        End If
                    ' A plain spring gets a fixed stiffness of 10000000 in the first stiffness
                    ' argument and zero in the other two. Its position is rounded using TolGeo.
                    Case MOD_Supports.SupportType.Spring
                        If sup.WallIndex > -1 Then
                            Supports.Add(New FEspring(Math.Round(x1, TolGeo), Math.Round(sup.Z, TolGeo), sup.WallIndex, 10000000, 0, 0, sup.Angle))
                            Supports(Supports.Count - 1).createMeshRefinement(5, walls, gravitywalls)
                            Supports(Supports.Count - 1).CheckForNodesAboveSoil(walls, gravitywalls, Topography)
                        Else
                            Supports.Add(New FE_Support)
                        End If
                    Case MOD_Supports.SupportType.ELspring
                        If sup.WallIndex > -1 Then

                            ' kT is converted with ConvLD and then split by angle into |cos| and
                            ' |sin| parts. For example, kT = 1000 at 30° gives 866 and 500, with
                            ' kROT passed between them. At 0° the whole stiffness goes into the
                            ' first component.
                            Dim kT = sup.kT * DS.ProjectInfo.ConvLD
                            Supports.Add(New FEspring(Math.Round(x1, TolGeo), Math.Round(sup.Z, TolGeo), sup.WallIndex, kT * Math.Abs(Math.Cos(MOD_Math.RAD(sup.Angle))), sup.kROT, kT * Math.Abs(Math.Sin(MOD_Math.RAD(sup.Angle))), sup.Angle))
                            Supports(Supports.Count - 1).createMeshRefinement(5, walls, gravitywalls)
                            Supports(Supports.Count - 1).CheckForNodesAboveSoil(walls, gravitywalls, Topography)
                        Else
                            Supports.Add(New FE_Support)
                        End If
                    Case MOD_Supports.SupportType.WaleBeam
                        If sup.WallIndex > -1 Then
                            Dim errormessage As String
                            ' The wale stiffness comes from the wale support at sup.Index, reduced
                            ' to one equivalent lateral spring at the wall.
                            Dim kT = MOD_WaleBeams.WaleSupports(sup.Index).ReturnEquivalentLateralSpringStiffness(DS.ProjectInfo, P3.WaleSections, P3.HydraulicWalers, errormessage, P3)
                            Supports.Add(New FEspring(Math.Round(x1, TolGeo), Math.Round(sup.Z, TolGeo), sup.WallIndex, kT, 0, 0, sup.Angle))
                            Supports(Supports.Count - 1).createMeshRefinement(5, walls, gravitywalls)
                            Supports(Supports.Count - 1).CheckForNodesAboveSoil(walls, gravitywalls, Topography)
                        Else
                            Supports.Add(New FE_Support)
                        End If

                    Case MOD_Supports.SupportType.Anchor

                        If sup.WallIndex > -1 Then

                            Dim R As Double()
                            Dim H As Double()
                            Dim Mo As Double()
                            Dim Q As Double()
                            Dim DS_Sec As List(Of MOD_Lsection.Lsection)
                            ' R, H, Mo, Q and DS_Sec are filled by reference from the embedded
                            ' pile row and passed straight into FEPile.
                            sup.MyPile.MyPile.MyPile.getembededpilerow_Properties(R, H, Mo, Q, DS_Sec, Project3D.HelicalAnchors, Project3D.NonHelicalSections, Project3D.GeneralInfo, Project3D)

                            ' The pile runs from (x1, Z) over the full length Lfree + Lfix along
                            ' the angle, with no split between free and fixed parts.
                            Supports.Add(New FEPile(x1, sup.Z, x1 - (sup.Lfree + sup.Lfix) * Math.Cos(sup.Angle / 360 * 2 * Math.PI), sup.Z - (sup.Lfree + sup.Lfix) * Math.Sin(sup.Angle / 360 * 2 * Math.PI), sup.S, TolGeo, R, H, Mo, Q, DS_Sec, sup.MyPile.PileIsFixed, sup.WallIndex))

                            ' Anchor piles use a refinement argument of 6, while every other
                            ' support uses 5.
                            Supports(Supports.Count - 1).createMeshRefinement(6, walls, gravitywalls)

                            Supports(Supports.Count - 1).CheckForNodesAboveSoil(walls, gravitywalls, Topography)
                        Else
                            Supports.Add(New FE_Support)
                        End If


                    Case MOD_Supports.SupportType.soldier, MOD_Supports.SupportType.slurrypanel,
                          MOD_Supports.SupportType.RCpile
                        If sup.WallIndex > -1 Then
                            Dim k As Double

                            ' k is the MSE stiffness times spacing S. It is given to FEtieback as
                            ' both the free and grouted stiffness, with a ratio kr of 1, so the
                            ' soldier, slurry-panel and RC-pile types use tieback geometry.
                            k = DeepCalculator.MSE_Stiffness(sup, P3, Nothing, 0) * sup.S
                            Dim kr As Double = 1


                            If k = 0 Then
                                MsgBox("structural properties of support " & sup.Tag & " are equal to 0.", 48, Nothing)
                            End If

                            Dim x3 = x1 - sup.Lfree * Math.Cos(sup.Angle / 360 * 2 * Math.PI)
                            Dim y3 = sup.Z - sup.Lfree * Math.Sin(sup.Angle / 360 * 2 * Math.PI)
                            Dim x4 = x1 - (sup.Lfree + sup.Lfix) * Math.Cos(sup.Angle / 360 * 2 * Math.PI)
                            Dim y4 = sup.Z - (sup.Lfree + sup.Lfix) * Math.Sin(sup.Angle / 360 * 2 * Math.PI)
                            Supports.Add(New FEtieback(x1, sup.Z, x3, y3, x4, y4, k, 1, k, kr, sup.WallIndex, TolGeo, sup.IsPrestressed, sup.Prestress, sup.S))
                            Supports(Supports.Count - 1).createMeshRefinement(5, walls, gravitywalls)
                            Supports(Supports.Count - 1).CheckForNodesAboveSoil(walls, gravitywalls, Topography)
                        Else
                            Supports.Add(New FE_Support)
                        End If

                End Select
                ' Tags the element most recently added. The count check avoids indexing into an
                ' empty list.
                If Supports.Count > 0 Then
                    Supports(Supports.Count - 1).addTAG(sup.Tag)
                End If
            Next

        End If

    End Sub
    ''' <summary>
    ''' Builds one gravity-wall element per heel block in DS.HeelBlocks, then refines every element
    ''' in heelblocks with half the support mesh size.
    ''' </summary>
    Public Sub addheelblocks()
        For i = 0 To DS.HeelBlocks.Count - 1
            ' Material numbers for concrete come after the soil layers. For example, with 4 boring
            ' layers and ConcIndex 1, IR = 4 - 1 + 1 + 1 = 5.
            Dim IR As Double = boring.MyLayers.Count - 1 + DS.HeelBlocks(i).ConcIndex + 1
            Dim gc As Double = MOD_3D_Project.Project3D.Concrete(DS.HeelBlocks(i).ConcIndex).g
            ' Five slots hold a closed quadrilateral: the block points fill the first slots and
            ' slot 4 repeats point 0.
            Dim XP(4) As Double
            Dim YP(4) As Double
            For k = 0 To DS.HeelBlocks(i).Points.GetUpperBound(0)
                XP(k) = DS.HeelBlocks(i).Points(k).X
                YP(k) = DS.HeelBlocks(i).Points(k).Y
            Next
            XP(4) = XP(0)
            YP(4) = YP(0)
            ' The trailing constant 0.9 and the zero are passed as given to FEgravityWall.
            heelblocks.Add(New FEgravityWall(XP, YP, IR, gc, 0, TolGeo, False, 0.9))
        Next
        ' Refinement runs after all blocks are added. It covers every entry in heelblocks,
        ' including any added before this call.
        For i = 0 To heelblocks.Count - 1
            heelblocks(i).createMeshRefinement(meshSup / 2)
        Next
    End Sub

    ''' <summary>
    ''' Gives one strip-surcharge factor per stage. It always uses the surcharge's own WallIndex,
    ''' unlike LoadFactorsStripSurcharges, which looks up the walls at the surcharge's X.
    ''' </summary>
    Public Function LoadFactorsStripWallSurcharge(ByRef sur As MOD_StripSurcharges.Surcharge, ByRef indx As Integer, ByRef tempUserCodes As List(Of MOD_SoilCodes.General_SoilCode)) As List(Of Double)
        Dim LoadFactors As New List(Of Double)
        Dim walltoapply As Integer = sur.WallIndex
        For Js = 0 To DS.GetNumberOfStages
            Dim overrideMultiplier As Boolean = False
            Dim multiplier As Double = 1
            ' The stage's first code entry decides the override. If the global multiplier flag is
            ' set or FEM_GlobalMultiplierMode is above 0, F_DriveEarth from that entry becomes the
            ' multiplier. Otherwise the multiplier is 1 and no override is applied.
            If tempUserCodes(Js).S(0).UseGlobalMultiplierInParatie Or tempUserCodes(Js).S(0).FEM_GlobalMultiplierMode > 0 Then
                overrideMultiplier = True
                multiplier = tempUserCodes(Js).S(0).F_DriveEarth
            End If
            ' Stage data and the driving side both come from the surcharge's own wall.
            LoadFactors.Add(MOD_LoadCombinations.LoadFactor_StripSurcharge(Js, sur, indx, DS, DS.Staging(walltoapply).S(Js), tempUserCodes(Js), 0, " ", DS.Staging(walltoapply).S(Js).DR_Side, overrideMultiplier, multiplier))
        Next

        Return LoadFactors
    End Function
    ''' <summary>
    ''' Gives one factor per stage for a surcharge not tied to a wall. For each stage it evaluates
    ''' every wall found at sur.x(1) and keeps the largest factor.
    ''' </summary>
    Public Function LoadFactorsStripSurcharges(ByRef sur As MOD_StripSurcharges.Surcharge, ByRef indx As Integer, ByRef tempUserCodes As List(Of MOD_SoilCodes.General_SoilCode)) As List(Of Double)
        Dim LoadFactors As New List(Of Double)

        For Js = 0 To DS.GetNumberOfStages
            Dim alls As New List(Of Integer)
            alls = DS.ListOfWallsAtX(sur.x(1), Js)
            ' If no wall is found at that X in this stage, wall 0 is used so a factor is still
            ' produced.
            If alls.Count = 0 Then alls.Add(0)
            Dim overrideMultiplier As Boolean = False
            Dim multiplier As Double = 1
            If tempUserCodes(Js).S(0).UseGlobalMultiplierInParatie Or tempUserCodes(Js).S(0).FEM_GlobalMultiplierMode > 0 Then
                overrideMultiplier = True
                multiplier = tempUserCodes(Js).S(0).F_DriveEarth
            End If
            ' Starting at 0 means the stored factor is never below 0. For example, factors of -0.2
            ' and 0.8 give 0.8, and a single -0.2 gives 0.
            Dim lf As Double = 0
            For Each walltoapply In alls
                Dim lfTemp = MOD_LoadCombinations.LoadFactor_StripSurcharge(Js, sur, indx, DS, DS.Staging(walltoapply).S(Js), tempUserCodes(Js), 0, " ", DS.Staging(walltoapply).S(Js).DR_Side, overrideMultiplier, multiplier)

                lf = Math.Max(lf, lfTemp)
            Next

            LoadFactors.Add(lf)
        Next

        Return LoadFactors
    End Function
    ''' <summary>
    ''' Gives per-stage factors for a line load. A load on a wall uses L.WallIndex. Any other load
    ''' takes the largest factor over the walls found at L.X, with wall 0 as the fallback.
    ''' </summary>
    Public Function LoadFactorsLineLoads(ByRef L As MOD_LineLoads.LineLoad, ByRef indx As Integer, ByRef tempUserCodes As List(Of MOD_SoilCodes.General_SoilCode)) As List(Of Double)
        Dim LoadFactors As New List(Of Double)
        ' wshift stays 0 and is passed as the wall shift to every LoadFactor_LineLoad call.
        Dim wshift As Integer = 0
        If L.IsOnWall Then
            For Js = 0 To DS.GetNumberOfStages
                Dim overrideMultiplier As Boolean = False
                Dim multiplier As Double = 1
                If tempUserCodes(Js).S(0).UseGlobalMultiplierInParatie Or tempUserCodes(Js).S(0).FEM_GlobalMultiplierMode > 0 Then
                    overrideMultiplier = True
                    multiplier = tempUserCodes(Js).S(0).F_DriveEarth
                End If
                ' This call passes an empty string plus a tab as its last argument, while the
                ' off-wall branch passes vbTab alone. Both give the same text.
                LoadFactors.Add(MOD_LoadCombinations.LoadFactor_LineLoad(Js, L, indx, DS, DS.Staging(L.WallIndex).S(Js), tempUserCodes(Js), wshift, "", DS.Staging(L.WallIndex).S(Js).DR_Side, overrideMultiplier, multiplier, "" & vbTab))

            Next
        Else
            For Js = 0 To DS.GetNumberOfStages
                Dim alls As New List(Of Integer)
                alls = DS.ListOfWallsAtX(L.X, Js)
                If alls.Count = 0 Then alls.Add(0)
                Dim overrideMultiplier As Boolean = False
                Dim multiplier As Double = 1
                If tempUserCodes(Js).S(0).UseGlobalMultiplierInParatie Or tempUserCodes(Js).S(0).FEM_GlobalMultiplierMode > 0 Then
                    overrideMultiplier = True
                    multiplier = tempUserCodes(Js).S(0).F_DriveEarth
                End If
                ' As in LoadFactorsStripSurcharges, the result is the largest factor across walls
                ' and cannot fall below 0.
                Dim lf As Double = 0
                For Each walltoapply In alls
                    Dim lftemp = MOD_LoadCombinations.LoadFactor_LineLoad(Js, L, indx, DS, DS.Staging(walltoapply).S(Js), tempUserCodes(Js), wshift, "", DS.Staging(walltoapply).S(Js).DR_Side, overrideMultiplier, multiplier, vbTab)

                    lf = Math.Max(lf, lftemp)
                Next
                LoadFactors.Add(lf)
            Next
            Return LoadFactors
        End If

        ' Reached only by the on-wall branch, because the other branch returns its own list
        ' earlier.
        Return LoadFactors

    End Function

End Class
End Namespace
