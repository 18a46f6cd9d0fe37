' Reads finite element result text files back into the design section's result structures for
' walls, gravity walls, tunnels, heel blocks, supports, support elements, soil nails and the other
' element groups held in this class's lists. Each file reader opens one file per stage, or per
' stage and time step in the dynamic variants, and first skips the leading soil lines. It then
' passes the same open StreamReader to each element group in a fixed order, so each group reads on
' from where the previous one stopped, and the loop order must match the block order in the file.
' The mesh-based dynamic method does not read a file: it samples a list of result triangles beside
' each wall and below strut-bound supports, and writes sign-flipped soil and water pressures into
' the staging results.
Imports System.IO
Imports MathNet.Numerics
Imports MathNet.Numerics.Statistics
Imports MathNet.Numerics.Distributions
Namespace DEEPEX2014
''' <summary>
''' Provides member methods for interaction between objects
''' </summary>
''' <remarks></remarks>
Partial Friend Class systematicInteractor

    'Finite element variables:
    ''' <summary>
    ''' Reads one displacement file per FE-calculated stage. Stage index i reads OUTdisp(i+1).txt,
    ''' so index 2 reads OUTdisp3.txt. Stages that were not calculated keep their earlier results.
    ''' The loop includes index n.
    ''' </summary>
    Public Sub ImportSuperStructureDisplacements(ByVal url As String, ByRef DSindex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection)
        Dim n As Integer = DS.GetNumberOfStages
        For i = 0 To n
            If DS.Stages(i).FEM_IsCalculated Then
                Dim outdisp As String = url + "/OUTdisp" + (i + 1).ToString + ".txt"
                ' The Using block closes the file even if an import call throws; a missing file
                ' raises an exception that stops the loop, so later stages are not read.
                Using disp As New System.IO.StreamReader(outdisp)
                    ' One line is skipped per soil node; if SoilNodeNum differs from the file's
                    ' soil block, every group after this reads lines meant for another element.
                    For j = 1 To SoilNodeNum
                        'skip soil-disp
                        disp.ReadLine()
                    Next
                    ' Groups are read in this order: walls, gravity walls, tunnels, heel blocks,
                    ' supports, support elements. Each importDisp call takes its block from the
                    ' shared reader, so reordering these loops misaligns the data.
                    For j = 0 To walls.Count - 1
                        ' The wall's dx, dz and EL arrays come from the staging entry at the
                        ' wall's WallIndex. The reset-displacement flag for stage i is always read
                        ' from Staging(0), so every wall uses the same flag.
                        walls(j).importDisp(i, DS.Staging(walls(j).WallIndex).Wres.dx, DS.Staging(walls(j).WallIndex).Wres.dz, DS.Staging(walls(j).WallIndex).Wres.RES.EL, disp, DS.ProjectInfo.ConvLD, DS.Staging(0).S(i).FE_resetdisps)
                    Next
                    For j = 0 To gravitywalls.Count - 1
                        ' Gravity walls pass the result Xp array where ordinary walls pass dz.
                        gravitywalls(j).importDisp(i, DS.Staging(gravitywalls(j).wallindex).Wres.dx, DS.Staging(gravitywalls(j).wallindex).Wres.RES.Xp, DS.Staging(gravitywalls(j).wallindex).Wres.RES.EL, disp, DS.ProjectInfo.ConvLD, DS.Staging(0).S(i).FE_resetdisps)
                    Next
                    For j = 0 To tunnels.Count - 1
                        tunnels(j).importDisp(i, DS.TunnelInstances(j).TunnelResults, disp, DS.ProjectInfo.ConvLD, DS.Staging(0).S(i).FE_resetdisps)
                    Next
                    For j = 0 To heelblocks.Count - 1
                        ' Fresh one-element arrays are made for each heel block, with dx sized 1
                        ' by Nstages+1. Anything the call writes into them is dropped after the
                        ' call, but the reader is still passed, so the heel block's lines are
                        ' taken from the file.
                        Dim dx(0, DS.Nstages) As Double : Dim xpi(0) As Double
                        Dim EL(0) As Double
                        heelblocks(j).importDisp(i, dx, xpi, EL, disp, DS.ProjectInfo.ConvLD, DS.Staging(0).S(i).FE_resetdisps)
                    Next
                    For j = 0 To Supports.Count - 1
                        ' Supports(j) in this class is paired by position with DS.Supports(j), so
                        ' both lists must hold the same supports in the same order; the same holds
                        ' for support elements.
                        Supports(j).importDisp(i, DS.Supports(j), disp, DS.ProjectInfo.ConvLD, DS.Staging(0).S(i).FE_resetdisps)
                    Next
                    For j = 0 To SupportElements.Count - 1
                        SupportElements(j).importDisp(i, DS.SupportElements(j), disp, DS.ProjectInfo.ConvLD, DS.Staging(0).S(i).FE_resetdisps)
                    Next
                    For j = 0 To SoilNails.Count - 1
                    Next
                End Using
            End If
        Next

    End Sub

    ''' <summary>
    ''' Reads OUTstress(i+1).txt for each FE-calculated stage from 0 to n inclusive; stage 0 reads
    ''' OUTstress1.txt. After the soil block it reads walls, gravity walls, tunnels, heel blocks,
    ''' supports, support elements, concrete facings, soil nails, dynamic boundaries and soil
    ''' reinforcements, in that order, from the shared reader. Stages that were not calculated are
    ''' left untouched.
    ''' </summary>
    Public Sub ImportSuperStructureStress(ByVal url As String, ByRef DSindex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection)
        Dim n As Integer = DS.GetNumberOfStages
        For i = 0 To n
            If DS.Stages(i).FEM_IsCalculated Then
                Dim out As String = url + "/OUTstress" + (i + 1).ToString + ".txt"
                Using ReadFile As New System.IO.StreamReader(out)
                    ' The stress file starts with one line per soil element, not per soil node as
                    ' in the displacement file, so the skip count comes from SoilElements.
                    For j = 1 To SoilElements.Count
                        'skip soil-disp
                        ReadFile.ReadLine()
                    Next
                    For j = 0 To walls.Count - 1
                        ' Walls and gravity walls receive their position j in the list together
                        ' with the stage index and the Wres of their own staging entry.
                        walls(j).importStress(j, DS, i, DS.Staging(walls(j).WallIndex).Wres, ReadFile)
                    Next
                    For j = 0 To gravitywalls.Count - 1
                        gravitywalls(j).importStress(j, DS, i, DS.Staging(gravitywalls(j).wallindex).Wres, ReadFile)
                    Next
                    For j = 0 To tunnels.Count - 1
                        tunnels(j).importStress(i, DS.TunnelInstances(j).TunnelResults, ReadFile)
                        ' The tunnel's section is looked up by tag among the project sections.
                        ' Only circular sections get their stress ring smoothed, and the smoothing
                        ' is applied to every result of that tunnel instance.
                        Dim mytunnelSection As TunnelSection = TunnelSection.ReturnBasedOnTag(DS.TunnelInstances(j).SectionTag, Project3D.TunnelSections)
                        If mytunnelSection.SHAPE_TYPE = TunnelSection.SHAPE_CIRCULAR Then
                            For k = 0 To DS.TunnelInstances(j).TunnelResults.Count - 1
                                DS.TunnelInstances(j).TunnelResults(k).SmoothStressRing()
                            Next
                        End If
                    Next

                    Dim wa As MOD_WallResults.WallResults
                    For j = 0 To heelblocks.Count - 1
                        heelblocks(j).importStress(j, DS, i, wa, ReadFile)
                    Next
                    For j = 0 To Supports.Count - 1
                        Supports(j).import(i, DS.Supports(j), ReadFile)
                    Next
                    For j = 0 To SupportElements.Count - 1
                        SupportElements(j).import(i, DS.SupportElements(j), ReadFile)
                    Next
                    ' Concrete facings receive only the stage and the reader, with no
                    ' design-section object, so their results stay inside the facing objects.
                    For j = 0 To concretefacings.Count - 1
                        concretefacings(j).importStress(i, ReadFile)
                    Next
                    For j = 0 To SoilNails.Count - 1
                        SoilNails(j).import(i, DS.SoilNails(j), ReadFile)
                    Next
                    For j = 0 To DynamicBoundaries.Count - 1
                        DynamicBoundaries(j).import(i, ReadFile)
                    Next
                    For j = 0 To soilReinforcements.Count - 1
                        soilReinforcements(j).import(i, DS.SoilReinforcements(j), ReadFile)
                    Next
                End Using
            End If
        Next

    End Sub

    ''' <summary>
    ''' Reads the displacement file for one stage and one time step, named
    ''' OUTdisp(stg+1)time(tindex+1).txt; for example, stg=2 and tindex=0 read OUTdisp3time1.txt.
    ''' Nothing is read if that stage is not FE-calculated. The group order matches
    ''' ImportSuperStructureDisplacements.
    ''' </summary>
    Public Sub ImportSuperStructureDisplacementsDyna(ByVal url As String, ByRef DSindex As Integer, ByRef stg As Integer, ByRef tindex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection)
        If DS.Stages(stg).FEM_IsCalculated Then
            Dim outdisp As String = url + "/OUTdisp" + (stg + 1).ToString + "time" + (tindex + 1).ToString + ".txt"
            Using disp As New System.IO.StreamReader(outdisp)
                For j = 1 To SoilNodeNum
                    'skip soil-disp
                    disp.ReadLine()
                Next
                For j = 0 To walls.Count - 1
                    walls(j).importDisp(stg, DS.Staging(walls(j).WallIndex).Wres.dx, DS.Staging(walls(j).WallIndex).Wres.dz, DS.Staging(walls(j).WallIndex).Wres.RES.EL, disp, DS.ProjectInfo.ConvLD, DS.Staging(0).S(stg).FE_resetdisps)
                Next
                For j = 0 To gravitywalls.Count - 1
                    gravitywalls(j).importDisp(stg, DS.Staging(gravitywalls(j).wallindex).Wres.dx, DS.Staging(gravitywalls(j).wallindex).Wres.RES.Xp, DS.Staging(gravitywalls(j).wallindex).Wres.RES.EL, disp, DS.ProjectInfo.ConvLD, DS.Staging(0).S(stg).FE_resetdisps)
                Next
                For j = 0 To tunnels.Count - 1
                    tunnels(j).importDisp(stg, DS.TunnelInstances(j).TunnelResults, disp, DS.ProjectInfo.ConvLD, DS.Staging(0).S(stg).FE_resetdisps)
                Next
                For j = 0 To heelblocks.Count - 1
                    Dim dx(0, DS.Nstages) As Double : Dim xpi(0) As Double
                    Dim EL(0) As Double
                    heelblocks(j).importDisp(stg, dx, xpi, EL, disp, DS.ProjectInfo.ConvLD, DS.Staging(0).S(stg).FE_resetdisps)
                Next
                For j = 0 To Supports.Count - 1
                    Supports(j).importDisp(stg, DS.Supports(j), disp, DS.ProjectInfo.ConvLD, DS.Staging(0).S(stg).FE_resetdisps)
                Next
                For j = 0 To SupportElements.Count - 1
                    SupportElements(j).importDisp(stg, DS.SupportElements(j), disp, DS.ProjectInfo.ConvLD, DS.Staging(0).S(stg).FE_resetdisps)
                Next
                For j = 0 To SoilNails.Count - 1
                Next
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Reads OUTstress(stg+1)time(tindex+1).txt for one stage and time step, with the same soil
    ''' skip and group order as ImportSuperStructureStress. Unlike that method, it does not smooth
    ''' circular tunnel stress rings after reading.
    ''' </summary>
    Public Sub ImportSuperStructureStressDyna(ByVal url As String, ByRef DSindex As Integer, ByRef stg As Integer, ByRef tindex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection)
        If DS.Stages(stg).FEM_IsCalculated Then
            Dim out As String = url + "/OUTstress" + (stg + 1).ToString + "time" + (tindex + 1).ToString + ".txt"
            Using ReadFile As New System.IO.StreamReader(out)
                For j = 1 To SoilElements.Count
                    'skip soil-disp
                    ReadFile.ReadLine()
                Next
                For j = 0 To walls.Count - 1
                    walls(j).importStress(j, DS, stg, DS.Staging(walls(j).WallIndex).Wres, ReadFile)
                Next
                For j = 0 To gravitywalls.Count - 1
                    gravitywalls(j).importStress(j, DS, stg, DS.Staging(gravitywalls(j).wallindex).Wres, ReadFile)
                Next
                For j = 0 To tunnels.Count - 1
                    tunnels(j).importStress(stg, DS.TunnelInstances(j).TunnelResults, ReadFile)
                Next

                Dim wa As MOD_WallResults.WallResults
                For j = 0 To heelblocks.Count - 1
                    heelblocks(j).importStress(j, DS, stg, wa, ReadFile)
                Next
                For j = 0 To Supports.Count - 1
                    Supports(j).import(stg, DS.Supports(j), ReadFile)
                Next
                For j = 0 To SupportElements.Count - 1
                    SupportElements(j).import(stg, DS.SupportElements(j), ReadFile)
                Next
                For j = 0 To SoilNails.Count - 1
                    SoilNails(j).import(stg, DS.SoilNails(j), ReadFile)
                Next
                For j = 0 To DynamicBoundaries.Count - 1
                    DynamicBoundaries(j).import(stg, ReadFile)
                Next
                For j = 0 To soilReinforcements.Count - 1
                    soilReinforcements(j).import(stg, DS.SoilReinforcements(j), ReadFile)
                Next
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Builds wall earth and water pressures for one calculated stage from a list of result
    ''' triangles rather than from a file. For each wall it samples the mesh a quarter of the wall
    ''' width to the left and to the right, at each wall node elevation. It writes negated normal
    ''' and shear values and water pressures into the wall results, then zeroes the node at each
    ''' ground surface. Finally, for strut-bound supports simulated as a base, it samples vertical
    ''' stress just below the slab.
    ''' </summary>
    Public Sub ImportSuperStructureStressFromMeshDyna(ByVal url As String, ByRef DSindex As Integer, ByRef stg As Integer, ByRef triList As List(Of ResultTriangle), ByVal triangleNodeNum As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection)
        If DS.Stages(stg).FEM_IsCalculated Then
            ' The drop flags are indexed by wall position, so only walls 0 and 1 can be marked;
            ' flags left False mean hydrostatic pressure may be applied on that side.
            Dim WaterPressDropL(walls.Count - 1) As Boolean
            Dim WaterPressDropR(walls.Count - 1) As Boolean
            ' Plugging the water on the right drops the water pressure on the right of the first
            ' wall and on the left of the second wall. Plugging it on the left drops the pressure
            ' on the left of the first wall. With no wall (gravity walls only) neither flag marks
            ' anything.
            If DS.Stages(stg).WaterIsPluggedRight AndAlso walls.Count > 0 Then
                WaterPressDropR(0) = True
                If walls.Count > 1 Then WaterPressDropL(1) = True
            End If
            If DS.Stages(stg).WaterIsPluggedLeft AndAlso walls.Count > 0 Then WaterPressDropL(0) = True
            For j = 0 To walls.Count - 1
                Dim WallIndex As Integer = walls(j).WallIndex
                ' The wall thickness sets the sampling offset: points at xwF minus and plus wt/4
                ' lie off the wall face, inside the soil triangles next to it.
                Dim wt As Double = DS.Staging(WallIndex).MyWall.W
                'IMPORT THE STRESSES FROM GL TO EL
                Dim Yvalues = New List(Of Double)
                ' Elevations are collected in reverse node order, so k=0 is the last wall node.
                ' With 5 nodes, k=0 maps to node 4 and k=4 to node 0, and every result array below
                ' uses this reversed index.
                For k = 0 To walls(j).wallNodes.Count - 1
                    Yvalues.Add(walls(j).wallNodes(walls(j).wallNodes.Count - 1 - k).y) 'Collect the EL of interest for the left and right elements on the same EL
                Next
                ' The arrays start at zero, so an elevation where no active triangle contains the
                ' sample point keeps zero stress and zero water pressure.
                Dim svL(Yvalues.Count - 1) As Double, SvR(Yvalues.Count - 1) As Double, sphL(Yvalues.Count - 1) As Double, sphR(Yvalues.Count - 1) As Double 'set empty arrays for storing values
                Dim pwL(Yvalues.Count - 1) As Double, pwR(Yvalues.Count - 1) As Double 'fully dynamic mesh-hydro
                Dim _svL As Double, _sphL As Double, _pwL As Double
                Dim _SvR As Double, _sphR As Double, _pwR As Double
                ' For each elevation, the first active triangle that contains the left sample
                ' point supplies the values and ends the search; the water pressure is taken only
                ' if that triangle has active water.
                For k = 0 To Yvalues.Count - 1
                    For l = 0 To triList.Count - 1
                        'find triangles that are present at that Y-location.
                        If triList(l).active Then
                            If triList(l).PointInTriangle(walls(j).xwF - wt / 4, Yvalues(k)) Then 'for accurate stress integration, to locate stresses inside triangles the actual EL must be offset
                                'retrieve values for the element of interest and copy the data into spl(), svl(), spr(), svr()
                                triList(l).GetValuesAtPoint(walls(j).xwF - wt / 4, Yvalues(k), _svL, _sphL, _pwL, 0, 0, 0)
                                svL(k) = _svL
                                sphL(k) = _sphL
                                If triList(l).activeWater Then pwL(k) = _pwL
                                Exit For
                            End If
                        End If
                    Next
                Next
                For k = 0 To Yvalues.Count - 1
                    For l = 0 To triList.Count - 1
                        'find triangles that are present at that Y-location.
                        If triList(l).active Then
                            ' The right side repeats the left search at xwF + wt/4. The
                            ' containment test uses the elevation rounded to 6 decimals, while the
                            ' value lookup uses the unrounded elevation.
                            If triList(l).PointInTriangle(walls(j).xwF + wt / 4, Math.Round(Yvalues(k), 6)) Then 'for accurate stress integration, to locate stresses inside triangles the actual EL must be offset
                                'retrieve values for the element of interest and copy the data into spl(), svl(), spr(), svr()
                                triList(l).GetValuesAtPoint(walls(j).xwF + wt / 4, Yvalues(k), _SvR, _sphR, _pwR, 0, 0, 0)
                                SvR(k) = _SvR
                                sphR(k) = _sphR
                                If triList(l).activeWater Then pwR(k) = _pwR
                                Exit For
                            End If
                        End If
                    Next
                Next
                For k = 0 To walls(j).wallNodes.Count - 1
                    'Assign the values to the supports in DEEPEX 3.3
                    DS.Staging(WallIndex).Wres.SpLI(k).R(stg) = -svL(k)
                    DS.Staging(WallIndex).Wres.SpLJ(k).R(stg) = -svL(k)
                    DS.Staging(WallIndex).Wres.SvL(k, stg) = -sphL(k)
                    DS.Staging(WallIndex).Wres.SpRI(k).R(stg) = -SvR(k)
                    DS.Staging(WallIndex).Wres.SpRJ(k).R(stg) = -SvR(k)
                    DS.Staging(WallIndex).Wres.SvR(k, stg) = -sphR(k)
                    Dim xn, yl As Double
                    xn = walls(j).wallNodes(walls(j).wallNodes.Count - 1 - k).x
                    yl = walls(j).wallNodes(walls(j).wallNodes.Count - 1 - k).y
                    ' Left side (side 0): where the water table at xn is above the surface and the
                    ' node is on or above the surface, hydrostatic pressure follows from depth
                    ' below the water table. For example, water at 10 and a node at 7 give dpL =
                    ' -3 and a pressure of 3*g*ConvG. If dpL is not negative or the left drop flag
                    ' is set, nothing is written for that node and earlier values remain. In every
                    ' other case, total pressure is the negated mesh stress minus the mesh water
                    ' pressure.
                    If StageSurfaces(stg).isabove(xn, StageWaterTable(stg).getY(xn, 0), 0) Then 'if element is under the water table
                        If StageSurfaces(stg).isaboveOrOnSurface(xn, yl, 0) Then '- the wall can have nodes that are above low ground, but they are numerically excluded by setting strength=0
                            Dim dpL As Double = yl - StageWaterTable(stg).getY(xn, 0)
                            If dpL < 0 And WaterPressDropL(j) = False Then
                                DS.Staging(WallIndex).Wres.SvTL(k, stg) = -dpL * DS.Staging(0).Water.g * DS.ProjectInfo.ConvG ' If the element is submerged by water, the vertical and horizontal stress has to increase to account for the hydrostatic pressure (which is accounted by the dashpots)
                                DS.Staging(WallIndex).Wres.WpresL(k, stg) = -dpL * DS.Staging(0).Water.g * DS.ProjectInfo.ConvG
                            End If
                        Else
                            DS.Staging(WallIndex).Wres.SvTL(k, stg) = -sphL(k) - pwL(k)
                            DS.Staging(WallIndex).Wres.WpresL(k, stg) = -pwL(k)
                        End If
                    Else 'the result of mixing with soil, requires adding soil pressure, if not modelled explicitly
                        DS.Staging(WallIndex).Wres.SvTL(k, stg) = -sphL(k) - pwL(k)
                        DS.Staging(WallIndex).Wres.WpresL(k, stg) = -pwL(k)
                    End If
                    ' The right side (side 1) follows the same three cases as the left side, using
                    ' WaterPressDropR and the right-side arrays.
                    If StageSurfaces(stg).isabove(xn, StageWaterTable(stg).getY(xn, 0), 1) Then 'if element is under the water table
                        If StageSurfaces(stg).isaboveOrOnSurface(xn, yl, 1) Then
                            Dim dpR As Double = yl - StageWaterTable(stg).getY(xn, 1)
                            If dpR < 0 And WaterPressDropR(j) = False Then
                                DS.Staging(WallIndex).Wres.SvTR(k, stg) = -dpR * DS.Staging(0).Water.g * DS.ProjectInfo.ConvG ' If the element is submerged by water, the vertical and horizontal stress has to increase to account for the hydrostatic pressure (which is accounted by the dashpots)
                                DS.Staging(WallIndex).Wres.WpresR(k, stg) = -dpR * DS.Staging(0).Water.g * DS.ProjectInfo.ConvG
                            End If
                        Else 'the result of mixing with soil, requires adding soil pressure, if not modelled explicitly
                            DS.Staging(WallIndex).Wres.SvTR(k, stg) = -sphR(k) - pwR(k)
                            DS.Staging(WallIndex).Wres.WpresR(k, stg) = -pwR(k)
                        End If
                    Else 'the result of mixing with soil, requires adding soil pressure, if not modelled explicitly
                        DS.Staging(WallIndex).Wres.SvTR(k, stg) = -sphR(k) - pwR(k)
                        DS.Staging(WallIndex).Wres.WpresR(k, stg) = -pwR(k)
                    End If

                Next
                ' Without a rigid interface, negative normal values are raised to zero, so no
                ' tension passes between soil and wall; for example, a stored -12 becomes 0.
                If walls(j).RigidInterface = False Then
                    For k = 0 To walls(j).wallNodes.Count - 1
                        DS.Staging(WallIndex).Wres.SpLI(k).R(stg) = Math.Max(0.0, DS.Staging(WallIndex).Wres.SpLI(k).R(stg))
                        DS.Staging(WallIndex).Wres.SpLJ(k).R(stg) = Math.Max(0.0, DS.Staging(WallIndex).Wres.SpLJ(k).R(stg))
                        DS.Staging(WallIndex).Wres.SpRI(k).R(stg) = Math.Max(0.0, DS.Staging(WallIndex).Wres.SpRI(k).R(stg))
                        DS.Staging(WallIndex).Wres.SpRJ(k).R(stg) = Math.Max(0.0, DS.Staging(WallIndex).Wres.SpRJ(k).R(stg))
                    Next
                End If

                'zero the stresses along the free ends
                Dim yel As Double = DS.Staging(WallIndex).S(stg).GetSurfaceELleft
                Dim yer As Double = DS.Staging(WallIndex).S(stg).GetSurfaceELright
                ' Find_iAtEL gives the node index at the left ground elevation, or a negative
                ' value if none is found. That node's normal and shear are zeroed and its left
                ' spring is switched off for this stage; the right side does the same using the
                ' overload that takes Wres.
                Dim il As Integer = MOD_Walls.Find_iAtEL(DS.Staging(WallIndex).Wres.RES.EL, yel)
                If il >= 0 Then
                    DS.Staging(WallIndex).Wres.SpLI(il).R(stg) = 0.0
                    DS.Staging(WallIndex).Wres.SvL(il, stg) = 0.0
                    DS.Staging(WallIndex).Wres.SpLI(il).IsActive(stg) = False
                End If
                Dim ir As Integer = MOD_Walls.Find_iAtEL(DS.Staging(WallIndex).Wres, yer)
                If ir >= 0 Then
                    DS.Staging(WallIndex).Wres.SpRI(ir).R(stg) = 0.0
                    DS.Staging(WallIndex).Wres.SvR(ir, stg) = 0.0
                    DS.Staging(WallIndex).Wres.SpRI(ir).IsActive(stg) = False
                End If

            Next

            ' For each node of a strut-bound support simulated as a base, the mesh is sampled
            ' below the node by 1.05 times half the slab thickness, so the point falls just
            ' outside the slab; for example, H = 0.4 and ConvDX = 1 give an offset of 0.21. Only
            ' non-positive values are kept in Ryb and Ryt. If no active triangle contains the
            ' point, the earlier values stay.
            For j = 0 To DS.Supports.Count - 1 'for supports push as reaction the soil behind, it may be imporant for soil bearing capacity checks
                If DS.Supports(j).Type = MOD_Supports.Support.SupportType.StrutBound Then
                    If DS.Supports(j).FEsimulateAsbase Then
                        For k = 0 To DS.Supports(j).FEMres(stg).z.GetUpperBound(0) 'for each of the coulisse nodes
                            Dim xs As Double = DS.Supports(j).FEMres(stg).x(k)
                            Dim ys As Double = DS.Supports(j).FEMres(stg).z(k) - 1.05 * Project3D.Slabs(DS.Supports(j).Index).H / 2 * DS.ProjectInfo.ConvDX
                            Dim sp As Double, svt As Double, svz As Double 'this is automatically in the FEMD system , i.e. negative below
                            For l = 0 To triList.Count - 1
                                If triList(l).active Then
                                    If triList(l).PointInTriangle(xs, ys) Then 'find triangles that are present at that point.
                                        triList(l).GetValuesAtPoint(xs, ys, svz, svt, sp, 0, 0, 0)
                                        DS.Supports(j).FEMres(stg).Ryb(k) = Math.Min(svt, 0)
                                        DS.Supports(j).FEMres(stg).Ryt(k) = Math.Min(svt, 0)
                                        Exit For
                                    End If
                                End If
                            Next
                        Next
                        'remove the support material that might be loaded as results from the FEM procedure, the displacement may generate normal stress
                        Dim _7percent As Double = 10000000.0, _93percent As Double = 10000000.0
                        ' The 7% and 93% indices are the first nodes whose straight distance from
                        ' the first node passes 7% and 93% of the chord from the first node to the
                        ' last. For 11 evenly spaced nodes over length 10, they are 1 and 10. The
                        ' 1e7 starting value marks that no node has been found yet.
                        Dim x1 As Double = DS.Supports(j).FEMres(stg).x(0)
                        Dim z1 As Double = DS.Supports(j).FEMres(stg).z(0)
                        Dim x2 As Double = DS.Supports(j).FEMres(stg).x(DS.Supports(j).FEMres(stg).z.GetUpperBound(0))
                        Dim z2 As Double = DS.Supports(j).FEMres(stg).z(DS.Supports(j).FEMres(stg).z.GetUpperBound(0))
                        Dim segLength As Double = Math.Sqrt((x2 - x1) ^ 2 + (z2 - z1) ^ 2)
                        For k2 = 0 To DS.Supports(j).FEMres(stg).z.GetUpperBound(0)
                            Dim xi As Double = DS.Supports(j).FEMres(stg).x(k2)
                            Dim zi As Double = DS.Supports(j).FEMres(stg).z(k2)
                            If Math.Sqrt((xi - x1) ^ 2 + (zi - z1) ^ 2) > segLength * 0.07 Then
                                _7percent = Math.Min(k2, _7percent)
                            End If
                            If Math.Sqrt((xi - x1) ^ 2 + (zi - z1) ^ 2) > segLength * 0.93 Then
                                _93percent = Math.Min(k2, _93percent)
                            End If
                        Next
                        ' Nodes before the 7% index copy that node's reactions and nodes after the
                        ' 93% index copy the 93% node's reactions, so the end values are flattened
                        ' to the nearest interior value.
                        For k2 = 0 To DS.Supports(j).FEMres(stg).z.GetUpperBound(0)
                            If k2 < _7percent Then
                                DS.Supports(j).FEMres(stg).Ryb(k2) = DS.Supports(j).FEMres(stg).Ryb(CInt(_7percent))
                                DS.Supports(j).FEMres(stg).Ryt(k2) = DS.Supports(j).FEMres(stg).Ryt(CInt(_7percent))
                            ElseIf k2 > _93percent Then
                                DS.Supports(j).FEMres(stg).Ryb(k2) = DS.Supports(j).FEMres(stg).Ryb(CInt(_93percent))
                                DS.Supports(j).FEMres(stg).Ryt(k2) = DS.Supports(j).FEMres(stg).Ryt(CInt(_93percent))
                            End If
                        Next
                    End If
                End If
            Next
        End If
    End Sub

End Class
End Namespace
