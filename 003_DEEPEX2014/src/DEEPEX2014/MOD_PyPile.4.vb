' Builds the input for a laterally loaded pile model inside the PyPile class. It turns a concrete
' section and any steel shapes set into it into entries in the materials and PileSections lists,
' and it turns stage loads into PointLoads and TrapezoidalLoads entries. It creates a p-y soil
' object for one depth, and it empties the mesh lists. Material ids are set from each material's
' position in the list. A section finds its materials by counting back from the end of the list,
' so the order in which they are added matters.
Imports DEEPEX2014.MOD_MECH
Imports DEEPEX2014.MOD_LoadGroup
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MODLinearSolver
Imports DEEPEX2014.MOD_RestrainedN

Namespace DEEPEX2014
Partial Module MOD_PyPile
    Partial Public Class PyPile
        ''' <summary>
        ''' Adds exactly one rebar steel and two concrete materials, then one circular concrete
        ''' section that uses them, and then one steel material for each positioned beam, with the
        ''' beam's shape attached to that same section. Material strengths use the same conversion
        ''' factor as the moduli.
        ''' </summary>
        Public Sub ConcreteOctaSectionNH(pile, id, ByRef NonHelicalSections, ByRef MyI, ByRef P3)
            Dim ConvE As Double
            Dim ConvDX4 As Double = MyI.ConvDX ^ 4
            Dim ConvDX2 As Double = MyI.ConvDX ^ 2
            Dim ConvDX As Double = MyI.ConvDX
            ' With UnitSystem 1 the modulus factor comes from the length factor. For example,
            ' ConvDX = 0.0254 gives ConvE = 1 / 0.00064516, which is about 1550. Any other unit
            ' system uses the stored ConvE.
            If MyI.UnitSystem = 1 Then ConvE = 1 / MyI.ConvDX ^ 2 Else ConvE = MyI.ConvE
            Dim ConvGamaMoment As Double = ConvE
            Dim D = CSng(NonHelicalSections(id).D)
            Dim Fc As Integer = NonHelicalSections(id).ConcreteId
            Dim SteelRebarh As Integer = NonHelicalSections(id).SteelRebarId
            Dim Aconc = CSng(NonHelicalSections(id).Along)
            Dim hc = CSng(NonHelicalSections(id).hc)
            Dim Nlong = CSng(NonHelicalSections(id).Nlong)
            materials.Add(New steel01)
            ' The id is 100000 plus the count after the add, so a material added to an empty list
            ' gets 100001 and the next one gets 100002.
            materials(materials.Count - 1).id = 100000 + materials.Count
            With materials(materials.Count - 1)
                .inputsteel(P3.RebarSteel(SteelRebarh).Fc * ConvGamaMoment, P3.RebarSteel(SteelRebarh).E * ConvE)
            End With
            materials.Add(New concPopovic)
            materials(materials.Count - 1).id = 100000 + materials.Count
            With materials(materials.Count - 1)
                .inputconcrete(P3.Concrete(Fc).Fc * ConvGamaMoment, 0.002, P3.Concrete(Fc).E * ConvE)
            End With
            ' A second concrete material is built from the same three arguments as the first, so
            ' the two are given identical input.
            materials.Add(New concPopovic)
            materials(materials.Count - 1).id = 100000 + materials.Count
            With materials(materials.Count - 1)
                .inputconcrete(P3.Concrete(Fc).Fc * ConvGamaMoment, 0.002, P3.Concrete(Fc).E * ConvE)
            End With
            PileSections.Add(New concreteCirc)
            With PileSections(PileSections.Count - 1)
                ' The arguments are read backward from the end of the list: the second concrete,
                ' then the first concrete, then the rebar steel. These three must be the last
                ' materials added before this call, or the section links to the wrong ones.
                .inputConcreteCircular(materials(materials.Count - 1).id, _
                                       materials(materials.Count - 2).id, _
                                       materials(materials.Count - 3).id, _
                                       D * ConvDX, hc * ConvDX, Nlong, _
                                       Aconc * ConvDX2, P3.Concrete(Fc).E * ConvE)
            End With
            'Adding additional steel beams
            If NonHelicalSections(id).hasSteelBeams Then
                ' PositionedBeams is read from index zero, so the one-based loop counter is
                ' reduced by one.
                Dim nbeam As Integer = NonHelicalSections(id).PositionedBeams.count
                For i = 1 To nbeam
                    Dim BM As SteelBeam = NonHelicalSections(id).PositionedBeams(i - 1).BM
                    materials.Add(New steel01)
                    materials(materials.Count - 1).id = 100000 + materials.Count
                    ' Each beam gets its own steel material, added after the section has been
                    ' built. Its id is the newest one, and the shape call below reads it from
                    ' there.
                    materials(materials.Count - 1).inputsteel(BM.Fy * ConvGamaMoment, BM.E * ConvE)
                    ' A beam whose type is not I, Pipe or HS still adds its steel material, but no
                    ' shape is attached to the section.
                    If BM.type = SteelShapes.I Then
                        PileSections(PileSections.Count - 1).InputIbeam(materials(materials.Count - 1).id, _
                                                     BM.bf * ConvDX, _
                                                     BM.D * ConvDX, _
                                                     BM.tw * ConvDX, _
                                                     BM.tf * ConvDX, _
                                                     BM.E * ConvE, _
                                                     BM.J * ConvDX4)
                    ElseIf BM.type = SteelShapes.Pipe Then
                        PileSections(PileSections.Count - 1).InputPipe(materials(materials.Count - 1).id, _
                                                    BM.D * ConvDX, _
                                                    BM.tP * ConvDX, _
                                                    BM.E * ConvE)

                    ElseIf BM.type = SteelShapes.HS Then
                        ' The hollow shape gets D as both of its first two dimensions, plus the
                        ' wall thickness tP.
                        PileSections(PileSections.Count - 1).InputHS(materials(materials.Count - 1).id, _
                                                  BM.D * ConvDX, _
                                                  BM.D * ConvDX, _
                                                  BM.tP * ConvDX, _
                                                  BM.E * ConvE)
                    End If
                Next
            End If

        End Sub
        ''' <summary>
        ''' Each call appends one ForceLoad for the given stage. The horizontal load is whichever of
        ''' the stage maximum and minimum has the larger magnitude, and its sign is kept. For
        ''' example, max 10 and min −15 give Px = −15. When the two magnitudes are equal, the
        ''' maximum is used.
        ''' </summary>
        Public Sub addPointLoads(ByRef loads As LoadGroup, ByVal stage As Integer)
            PointLoads.Add(New ForceLoad)
            Dim PxMAX As Double
            PxMAX = loads.TotalLoadXmax(stage)
            If Math.Abs(loads.TotalLoadXmin(stage)) > PxMAX Then
                PxMAX = loads.TotalLoadXmin(stage)
            End If
            PointLoads(PointLoads.Count - 1).Px = PxMAX
            ' The compressive vertical total is stored with its sign reversed.
            PointLoads(PointLoads.Count - 1).Pz = -loads.TotalLoadZcomp(stage)
            PointLoads(PointLoads.Count - 1).Myy = loads.TotalLoadMx(stage)
            PointLoads(PointLoads.Count - 1).x = loads.X
            PointLoads(PointLoads.Count - 1).z = loads.Z 'elevation of the pile tip
        End Sub
        ''' <summary>
        ''' Appends one trapezoidal load for each applicable entry in the group. A group of Nothing
        ''' adds nothing. Loads that are the same in all stages always read combination index 0.
        ''' Other loads read index istage, and only when active in that stage. An entry whose start
        ''' Li equals its end Lf has zero length and is skipped.
        ''' </summary>
        Public Sub addTrapezoidLoads(ByRef loads As TrapLoadGroup, ByRef istage As Integer)
            Dim i As Integer
            If loads Is Nothing Then Exit Sub
            'adding trapezoidal loads if applicable
            For i = 0 To loads.myLoads.Count - 1
                If loads.myLoads(i).IsSameAllStages Then
                    If Not loads.Combinations(i).Li(0) = loads.Combinations(i).Lf(0) Then
                        TrapezoidalLoads.Add(New trapezoidload(loads.Combinations(i).Qxs(0), _
                                                               loads.Combinations(i).Qxf(0), _
                                                               loads.Combinations(i).Qzs(0), _
                                                               loads.Combinations(i).Qzf(0), _
                                                               loads.Combinations(i).Li(0), _
                                                               loads.Combinations(i).Lf(0)))
                    End If
                Else
                    If loads.myLoads(i).IsActive(istage) Then
                        If Not loads.Combinations(i).Li(istage) = loads.Combinations(i).Lf(istage) Then
                            TrapezoidalLoads.Add(New trapezoidload(loads.Combinations(i).Qxs(istage), _
                                                                   loads.Combinations(i).Qxf(istage), _
                                                                   loads.Combinations(i).Qzs(istage), _
                                                                   loads.Combinations(i).Qzf(istage), _
                                                                   loads.Combinations(i).Li(istage), _
                                                                   loads.Combinations(i).Lf(istage)))
                        End If
                    End If
                End If
            Next
        End Sub
        Public Sub addmesh()

        End Sub
        ''' <summary>
        ''' Returns a p-y object chosen by soil.PYmodel. Code 0 gives SandAPI, 1 SandReese, 2
        ''' siltReese, 3 StiffClayReeseNW, 4 StiffClayReeseW, 5 weakRockReese and 6 ClayMatlock. Any
        ''' other code returns Nothing, which callers must handle. Each object is marked not under
        ''' water and gets zo = Depth0.
        ''' </summary>
        Public Function getSPTlayer(ByRef StressVtotal As Single, soil As MODsoils.Soil, z As Single, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim ConvLl As Double
            Dim ConvGamaMoment As Double
            Dim ConvFsub As Double
            ' Undrained and cohesion strengths are scaled by ConvC, unit weights by ConvG and
            ' kReese by ConvFSUB.
            ConvLl = MyI.ConvC
            ConvGamaMoment = MyI.ConvG
            ConvFsub = MyI.ConvFSUB
            Select Case soil.PYmodel
                Case 0
                    Dim sand As New SandAPI
                    sand.UnderWater = False
                    ' The two depth arguments are z + Depth0 and z − 0.5·|z| + Depth0. For
                    ' example, z = 4 and Depth0 = 1 give 5 and 3, and z = −4 gives −3 and −5.
                    sand.inputSandAPI(gw, _
                                      z + Depth0, _
                                      z - 0.5 * Math.Abs(z) + Depth0, _
                                      soil.FR, _
                                      StressVtotal, _
                                      soil.gt * ConvGamaMoment, _
                                      lateralinfo.IsCyclicLoading, _
                                      soil.kReese * ConvFsub)
                    sand.zo = Depth0
                    Return sand
                Case 6
                    Dim ClayM As New ClayMatlock
                    ClayM.UnderWater = False
                    ClayM.inputClayMatlock(gw, _
                                           z + Depth0, _
                                           z - 0.5 * Math.Abs(z) + Depth0, _
                                           soil.Su * ConvLl, _
                                           StressVtotal, _
                                           soil.gt * ConvGamaMoment, _
                                           0.5, _
                                           soil.e50, lateralinfo.IsCyclicLoading)
                    ClayM.zo = Depth0
                    Return ClayM
                Case 1
                    Dim sand As New SandReese
                    sand.UnderWater = False
                    sand.inputSandReese(gw, _
                                        z + Depth0, _
                                        z - 0.5 * Math.Abs(z) + Depth0, _
                                        soil.FR, _
                                        StressVtotal, _
                                        soil.gt * ConvGamaMoment, _
                                        lateralinfo.IsCyclicLoading, _
                                        soil.kReese * ConvFsub)
                    sand.zo = Depth0
                    Return sand
                Case 2
                    Dim sand As New siltReese
                    sand.UnderWater = False
                    sand.inputSiltReese(gw, _
                                        z + Depth0, _
                                        z - 0.5 * Math.Abs(z) + Depth0, _
                                        soil.FR, _
                                        soil.c * ConvLl, _
                                        StressVtotal, _
                                        soil.gt * ConvGamaMoment, _
                                        lateralinfo.IsCyclicLoading, _
                                        soil.kReese * ConvFsub)
                    sand.zo = Depth0
                    Return sand
                Case 5
                    Dim rock As New weakRockReese
                    rock.UnderWater = False
                    ' RockQu and E are passed without any unit conversion, followed by the fixed
                    ' values 0 and 0.0005.
                    rock.inputweakRockReese(gw, _
                                            z + Depth0, _
                                            z - 0.5 * Math.Abs(z) + Depth0, _
                                            soil.RockQu, _
                                            StressVtotal, _
                                            soil.gt * ConvGamaMoment, _
                                            soil.E, _
                                            0, _
                                            0.0005)
                    rock.zo = Depth0
                    Return rock
                Case 4
                    Dim clay As New StiffClayReeseW
                    clay.UnderWater = False
                    clay.inputStiffClayW(gw, _
                                         z + Depth0, _
                                         z - 0.5 * Math.Abs(z) + Depth0, _
                                         soil.Su * ConvLl, _
                                         StressVtotal, _
                                         soil.gt * ConvGamaMoment, _
                                         soil.e50, lateralinfo.IsCyclicLoading)
                    clay.zo = Depth0
                    Return clay
                Case 3
                    Dim clay As New StiffClayReeseNW
                    clay.UnderWater = False
                    ' Of all the models, only this stiff clay model also receives the number of
                    ' load cycles.
                    clay.inputStiffClayNW(gw, _
                                           z + Depth0, _
                                           z - 0.5 * Math.Abs(z) + Depth0, _
                                           soil.Su * ConvLl, _
                                           StressVtotal, _
                                           soil.gt * ConvGamaMoment, _
                                           0.5, _
                                           soil.e50, lateralinfo.IsCyclicLoading, _
                                           lateralinfo.NoCycles)
                    clay.zo = Depth0
                    Return clay
                Case Else
                    Return Nothing
            End Select
        End Function
        ''' <summary>
        ''' Empties the node, restrained-node, element and p-y element lists. Materials, sections
        ''' and loads stay in place.
        ''' </summary>
        Public Sub clearMesh()
            PileNodes.Clear()
            restrictedNodes.Clear()
            PileElements.Clear()
            PYElements.Clear()
        End Sub

    End Class

End Module
End Namespace
