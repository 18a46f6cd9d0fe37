' Builds the finite-element model pieces for this class from the staged design data in DS and the
' project tables in Project3D. It turns walls, facings, soil and mesh zones, stone columns,
' footing loads, soil reinforcements and soil nails into FE objects, and appends each to a list
' held by the class. addWalls sends each staging entry either to addgravityWall or to addWall. It
' then attaches wall elements to the walls already built, creates the mesh refinement, and calls
' readjustMeshIfDeactivated. That last method finds list positions by repeating addWalls' branch
' test in the same staging order, so both methods must keep the same test and order.
Option Strict Off
Namespace DEEPEX2014
Partial Friend Class systematicInteractor


    Public Sub addWalls()

        Dim gravitywallstages As New List(Of Integer)

        Dim s = -1
        ' s always equals k here, so gravitywallstages records the index of each staging entry
        ' that becomes a plain wall.
        For k = 0 To DS.Staging.Count - 1
            s += 1
            If (DS.Staging(k).MyWall.UseRT_Wall = True) And ((DS.Staging(k).RT_Wal.GeneralType = MOD_Walls.eWallGeneralType.MONOLITHIC) Or (DS.Staging(k).RT_Wal.GeneralType = MOD_Walls.eWallGeneralType.DIAPHRAGM)) Then
                ' Concrete materials are numbered after the soil layers. For example, 5 layers and
                ' ConcMatIndex 2 give 5 - 1 + 2 + 1 = 7.
                Dim matid As Double = boring.MyLayers.Count - 1 + DS.Staging(k).RT_Wal.ConcMatIndex + 1
                Dim rho = Project3D.Concrete(DS.Staging(k).RT_Wal.ConcMatIndex).g

                Me.addgravityWall(DS.Staging(k).RT_Wal.x, DS.Staging(k).RT_Wal.y, DS.Staging(k).MyWall, matid, rho, k)
                ' The gravity wall just appended is always the last list item, so its per-stage
                ' activity array is sized to Nstages and filled from each stage's AnyWallIsActive.
                ReDim Me.gravitywalls.Item(gravitywalls.Count - 1).IsActive(Nstages - 1)
                For kk = 0 To Nstages - 1
                    gravitywalls.Item(gravitywalls.Count - 1).IsActive(kk) = DS.Staging(k).S(kk).AnyWallIsActive
                Next
                Dim anyactivated As Object = 3
            Else
                Dim EI = GetWallEI(Project3D, Project3D.WallSections(DS.Staging(k).MyWall.MyWallIndex), 0, Project3D.Concrete, Project3D.Steel, DS, False)

                ' The wall is passed EI as E, with A = 10 and I = 1. Permeability is multiplied by
                ' 3600 * 24 = 86400 and divided by the section width W.
                Me.addWall(DS.Staging(k).MyWall, EI, 10, 1, k, DS.Staging(k).Water.AllowFlowThroughWall, Project3D.WallSections(DS.Staging(k).MyWall.MyWallIndex).Permeability * 3600 * 24 / Project3D.WallSections(DS.Staging(k).MyWall.MyWallIndex).W)
                gravitywallstages.Add(s)
            End If
        Next

        If Not IsNothing(DS.WallElements) Then
            For k = 0 To DS.WallElements.Count - 1
                ' A WallIndex of -1 or less means the element belongs to no wall and is skipped.
                ' Otherwise getWall must return an FEwall, or the CType cast throws.
                If DS.WallElements(k).WallIndex > -1 Then
                    ' Stiffness comes from the section named by the element's first WallProperty
                    ' entry, not from the host wall's section.
                    Dim EI = GetWallEI(Project3D, Project3D.WallSections(DS.WallElements(k).WallProperty(0)), 0, Project3D.Concrete, Project3D.Steel, DS, False)
                    CType(getWall(DS.WallElements(k).WallIndex), FEwall).addWallElement(DS.WallElements(k), EI)
                End If
            Next
        End If

        ' Refinement runs only after every wall and gravity wall has been added, so each list is
        ' complete when it is meshed.
        For k = 0 To walls.Count - 1
            walls(k).createMeshRefinement(meshComp)
        Next
        For k = 0 To gravitywalls.Count - 1
            gravitywalls(k).createMeshRefinement(meshComp)
        Next
        readjustMeshIfDeactivated()
    End Sub
    Public Sub addFacings()
        Dim SFnormal As Double
        For k = 0 To DS.SoilNailFacings.Count - 1
            Dim dsup As New MOD_Supports.Support
            dsup.S = 1
            SFnormal = SLAB_SUPPORT_EI(dsup, Project3D.Slabs(DS.SoilNailFacings(k).SlabIndex), DS.MyInfo, True)
            Dim FA = SLAB_SUPPORT_EA(dsup, Project3D.Slabs(DS.SoilNailFacings(k).SlabIndex), DS.MyInfo)
            concretefacings.Add(New FEfacing(DS.SoilNailFacings(k).L, 1, FA, SFnormal, k, TolGeo))
        Next 'k
    End Sub

    Public Sub readjustMeshIfDeactivated()
        Dim ngrarity As Integer
        Dim nwalls As Integer
        For k = 0 To DS.Staging.Count - 1
            ' This is the same test used in addWalls, so ngrarity and nwalls step through
            ' gravitywalls and walls in the order those lists were filled.
            If (DS.Staging(k).MyWall.UseRT_Wall = True) And ((DS.Staging(k).RT_Wal.GeneralType = MOD_Walls.eWallGeneralType.MONOLITHIC) Or (DS.Staging(k).RT_Wal.GeneralType = MOD_Walls.eWallGeneralType.DIAPHRAGM)) Then
                Dim isalldeactivated = True
                ' Stages are checked from 0 to DS.Nstages inclusive. A wall counts as fully
                ' deactivated only if no checked stage has AnyWallIsActive set.
                For j = 0 To DS.Nstages
                    If DS.Staging(k).S(j).AnyWallIsActive = True Then
                        isalldeactivated = False
                        Exit For
                    End If
                Next j
                If isalldeactivated = True Then
                    ' A wall that is never active gets the soil mesh density lsoil instead of its
                    ' own.
                    gravitywalls(ngrarity).meshdensity = lsoil
                End If
                ngrarity += 1
            Else
                Dim isalldeactivated = True
                For j = 0 To DS.Nstages
                    If DS.Staging(k).S(j).AnyWallIsActive = True Then
                        isalldeactivated = False
                        Exit For
                    End If
                Next j
                If isalldeactivated = True Then
                    walls(nwalls).meshdensity = lsoil
                End If
                nwalls += 1
            End If
        Next k

    End Sub
    Public Sub addWall(ByRef lwall As MOD_WallTemplate.WallInstance, ByRef E As Double, ByRef A As Double, ByRef I As Double, ByRef wallindex As Integer, ByRef allowFlow As Boolean, ByRef permeability As Double)

        ' A vertical wall lies on its centreline X + W/2 and runs from Top down to Top - L.
        If lwall.WallIsInclined = False Then
            ' The last two arguments are set by DFrictionType first, so type 0 gives False, 0.05
            ' and type 2 gives False, 0.9 whatever DFRP is. Only after that does DFRP = 100 give
            ' True, 1. Any other value gives DFRP / 100 with a floor of 0.05, so DFRP 3 gives 0.05
            ' and DFRP 60 gives 0.6.
            If lwall.DFrictionType = 0 Then
                walls.Add(New FEwall(lwall.X + lwall.W / 2, lwall.X + lwall.W / 2, lwall.Top, lwall.Top - lwall.L, E, A, I, wallindex, TolGeo,
                                         allowFlow,
                                         permeability, lwall.HasBaseFooting, lwall.BaseFoot, False, 0.05))
            ElseIf lwall.DFrictionType = 2 Then
                walls.Add(New FEwall(lwall.X + lwall.W / 2, lwall.X + lwall.W / 2, lwall.Top, lwall.Top - lwall.L, E, A, I, wallindex, TolGeo,
                                         allowFlow,
                                         permeability, lwall.HasBaseFooting, lwall.BaseFoot, False, 0.9))

            ElseIf lwall.DFRP = 100 Then
                walls.Add(New FEwall(lwall.X + lwall.W / 2, lwall.X + lwall.W / 2, lwall.Top, lwall.Top - lwall.L, E, A, I, wallindex, TolGeo,
                                     allowFlow,
                                     permeability, lwall.HasBaseFooting, lwall.BaseFoot, True, 1))
            Else
                walls.Add(New FEwall(lwall.X + lwall.W / 2, lwall.X + lwall.W / 2, lwall.Top, lwall.Top - lwall.L, E, A, I, wallindex, TolGeo,
                                     allowFlow,
                                     permeability, lwall.HasBaseFooting, lwall.BaseFoot, False, Math.Max(0.05, lwall.DFRP / 100)))
            End If
        Else
            ' BetaWall is in degrees and is converted to radians. For example, L = 10 and BetaWall
            ' = 10 put the bottom 1.736 to the right of the centreline and 9.848 below Top.
            Dim xb = lwall.X + lwall.W / 2 + lwall.L * Math.Sin(lwall.BetaWall / 360 * 2 * Math.PI) 'X bottom
            Dim yb = lwall.Top - lwall.L * Math.Cos(lwall.BetaWall / 360 * 2 * Math.PI) 'Ybottom
            If lwall.DFrictionType = 0 Then
                walls.Add(New FEwall(lwall.X + lwall.W / 2, xb, lwall.Top, yb, E, A, I, wallindex, TolGeo, allowFlow,
                                     permeability, lwall.HasBaseFooting, lwall.BaseFoot, False, 0.05))
            ElseIf lwall.DFrictionType = 2 Then
                walls.Add(New FEwall(lwall.X + lwall.W / 2, xb, lwall.Top, yb, E, A, I, wallindex, TolGeo, allowFlow,
                                     permeability, lwall.HasBaseFooting, lwall.BaseFoot, False, 0.9))
            ElseIf lwall.DFRP = 100 Then
                walls.Add(New FEwall(lwall.X + lwall.W / 2, xb, lwall.Top, yb, E, A, I, wallindex, TolGeo, allowFlow,
                                     permeability, lwall.HasBaseFooting, lwall.BaseFoot, True, 1))
            Else
                walls.Add(New FEwall(lwall.X + lwall.W / 2, xb, lwall.Top, yb, E, A, I, wallindex, TolGeo,
                                     allowFlow,
                                     permeability, lwall.HasBaseFooting, lwall.BaseFoot, False, Math.Max(0.05, lwall.DFRP / 100)))
            End If
        End If
    End Sub
    Public Sub addgravityWall(ByRef x() As Double, ByRef y() As Double, ByRef lwall As MOD_WallTemplate.WallInstance, ByRef matid As Integer, ByRef rho As Double, ByRef wallindex As Integer)


        ' Friction types 0 and 2 both give 0.9 here. Other types use DFRP / 100 with no 0.05
        ' floor, and the flag stays False even when DFRP is 100.
        If lwall.DFrictionType = 0 Or lwall.DFrictionType = 2 Then
            gravitywalls.Add(New FEgravityWall(x, y, matid, rho, wallindex, TolGeo, False, 0.9))
        Else
            gravitywalls.Add(New FEgravityWall(x, y, matid, rho, wallindex, TolGeo, False, lwall.DFRP / 100))
        End If
    End Sub
    ''' <summary>
    ''' Each soil zone from DS is wrapped one-to-one in an FEsoilzone.
    ''' </summary>
    Public Sub addSoilzones()
        For Each lsoilz In DS.SoilZones
            soilzones.Add(New FEsoilzone(lsoilz))
        Next
    End Sub
    Public Sub addMeshZones()
        ' Mesh refinement zones reuse the FEsoilzone type but go into meshzones instead of
        ' soilzones.
        For Each lsoilz In DS.MeshRefinements
            meshzones.Add(New FEsoilzone(lsoilz))
        Next
    End Sub
    Public Sub addStoneColumns()
        For Each lst In DS.StoneColumns
            StoneColumns.Add(New FEstoneColumn(lst))
        Next
    End Sub

    Public Sub addFootings()


        If Not IsNothing(Project3D.Footings) Then
            ' Only the first staging entry's wall sets the band. Its half-width is the larger of L
            ' / 2 and 1.5, so L = 10 gives plus or minus 5 and L = 2 gives plus or minus 1.5 about
            ' the wall's Y.
            Dim y0 = DS.Staging(0).MyWall.Y - Math.Max(DS.Staging(0).MyWall.L / 2, 1.5)
            Dim y1 = DS.Staging(0).MyWall.Y + Math.Max(DS.Staging(0).MyWall.L / 2, 1.5)
            For k = 0 To Project3D.Footings.Count - 1
                ' Both band limits are inclusive. Footings outside the band add no load.
                If Project3D.Footings.Item(k).y <= y1 And Project3D.Footings.Item(k).y >= y0 Then
                    ' The stress is 1 divided by the footing width Bx and by the band width. For
                    ' example, Bx = 2 with a 10-wide band gives 0.05.
                    Dim stress = 1 / Project3D.Footings.Item(k).Bx / (y1 - y0) 'Twn
                    Dim newload = New FootingLoad(Project3D.Footings.Item(k), stress)

                    Loads.Add(newload)
                End If
            Next k
        End If

    End Sub

    Public Sub addSoilReinf()
        For Each li In DS.SoilReinforcements
            ' Axial stiffness is the MSE stiffness multiplied by the reinforcement's S value.
            Dim EA = DeepCalculator.MSE_Stiffness(li, Project3D) * li.S
            Dim AFxnormal = 0
            ' The per-stage grout arrays are left at their defaults, False and 0, for every stage.
            Dim matGroutinEA(Me.Nstages - 1) As Boolean
            Dim matGroutArea(Me.Nstages - 1) As Double
            ' EA is passed in both stiffness slots, and the reinforcement is never tied to a
            ' facing, which is why the index is -1.
            soilReinforcements.Add(New FEsoilnail(li.x, li.z, li.x1, li.z1, li.X2, li.Z2, EA, 1, EA, 1, matGroutinEA, matGroutArea, li.S, False, -1))
            soilReinforcements(soilReinforcements.Count - 1).createMeshRefinement(6)
        Next li
    End Sub

    Public Sub addSoilNails()
        Dim EA As Double
        Dim AFxnormal As Double
        Dim EAgrout As Double
        For Each li In DS.SoilNails
            EA = DS.GetSoilNailEA(li, True, Project3D.Tiebacks, Project3D.RebarSteel)
            ' AFxnormal and EAgrout are declared but not assigned before this call, and their
            ' values are used right after it.
            DS.GetsoilnailEAgrout(li, AFxnormal, EAgrout, True, Project3D.Tiebacks, Project3D.Concrete)
            Dim xpath = li.x
            Dim ypath = li.z

            Dim matGroutinEA(Nstages - 1) As Boolean
            Dim matGroutArea(Nstages - 1) As Double
            ' The grout slot gets EAgrout plus EA / AFxnormal. This is a Double division, so an
            ' AFxnormal of 0 gives infinity or NaN rather than an exception.
            SoilNails.Add(New FEsoilnail(xpath, ypath, li.x1, li.z1, li.X2, li.Z2, EA, 1, AFxnormal, EAgrout + EA / AFxnormal, matGroutinEA, matGroutArea, li.S, li.ConnectToFacing, li.FacingIndex))
            ' Each soil nail gets a fixed refinement value of 6, the same value used for soil
            ' reinforcements.
            SoilNails(SoilNails.Count - 1).createMeshRefinement(6)
        Next li

    End Sub
End Class
End Namespace
