' Loads the solver's per-stage text result files into the in-memory model and then gathers result
' extrema across structural members. It reads soil and structural node displacements, soil yield
' states, stresses, failure ratios, Lode angles and pore water heads, and it derives specific
' discharge from those heads. Displacement files hold per-stage increments, so the imports add up
' every stage from the last displacement reset to the requested stage. The stress import drives
' the rest: after stresses it loads water, failure ratio and Lode angle, smooths to nodes,
' refreshes extrema, and finally computes discharge from the loaded heads. Each file line matches
' one list entry by position, and unreadable lines are skipped silently.
Imports MOD_LineResults3d
Imports MOD_lines
Imports MOD_voxels

Imports DEEPEX2014.ModuleSismoMeasurements
Imports DEEPEX2014.ModuleSismoZoneUP
Imports DEEPEX2014.EC7standards
Imports MathNet.Numerics
Imports DEEPEX2014.MOD_SL.SoilLayers
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window
Imports MOD_3D_Project
Imports Clipper2Lib
Imports MOD_3D_Project.Project3D

Namespace DEEPEX2014
Partial Class systematicFEMmodel3D

    ''' <summary>
    ''' Rebuilds the soil node displacement lists and sums the stage increment files into them, then
    ''' copies the totals onto every element node. Example: with stages 0 to 3, a reset flag on
    ''' stage 1 and stg "3", firststep is 2, so OUTdisp3.txt and OUTdisp4.txt are summed. File
    ''' numbers are always the stage index plus one.
    ''' </summary>
    Friend Sub importsoilDisplacement(ByRef stg As String)
        ' When soil is ignored, SoilResults and the elements keep whatever they held before.
        If IgnoreSoil = True Then Exit Sub
        SoilResults.Dx.Clear()
        SoilResults.Dy.Clear()
        SoilResults.Dz.Clear()
        Dim i As Integer
        ' One zero per soil node, so the += accumulation starts from zero and every id-based
        ' lookup below has an entry even if no file is read.
        For i = 0 To soilNodes.Count - 1
            SoilResults.Dx.Add(0.0)
            SoilResults.Dy.Add(0.0)
            SoilResults.Dz.Add(0.0)
        Next
        If IsCalculated(CInt(stg)) = True Then


            Dim firststep As Integer = 0
            ' Keeps the latest reset: firststep ends one past the last flagged stage, so that
            ' stage's own increment and every earlier one are excluded.
            For j = 0 To CInt(stg)
                If project.FEM3d_stageproperties(j).FE_resetdisps = True Then firststep = j + 1
            Next
            For j = firststep To CInt(stg)
                Dim filename As String = FEMsolutionsDirectory & "FEM3D/results/" & "OUTdisp" & j + 1 & ".txt"
                ' A missing stage file ends the method with partial sums, before the element copy
                ' and before the min/max refresh.
                If My.Computer.FileSystem.FileExists(filename) = False Then  ' check esistenza file 
                    Exit Sub
                End If
                Dim sr As New System.IO.StreamReader(filename)

                ' Line i of the file belongs to soilNodes(i), scaled by ConvLD. A short,
                ' non-numeric or missing line throws, the exception is swallowed, and that node
                ' keeps its running sum.
                For i = 0 To soilNodes.Count - 1
                    Try
                        Dim splits As String()
                        splits = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                        SoilResults.Dx(i) += splits(0) * project.GeneralInfo.ConvLD
                        SoilResults.Dy(i) += splits(1) * project.GeneralInfo.ConvLD
                        SoilResults.Dz(i) += splits(2) * project.GeneralInfo.ConvLD
                    Catch ex As Exception

                    End Try

                Next
                sr.Close()
            Next
            'Poi editto elemento per elemento
            For i = 0 To soilElements.Count - 1
                ' Node ids are 1-based, so id - 1 indexes the SoilResults lists. All ten element
                ' nodes are updated.
                soilElements(i).N1.ux = SoilResults.Dx(soilElements(i).N1.id - 1)
                soilElements(i).N1.uy = SoilResults.Dy(soilElements(i).N1.id - 1)
                soilElements(i).N1.uz = SoilResults.Dz(soilElements(i).N1.id - 1)
                soilElements(i).N2.ux = SoilResults.Dx(soilElements(i).N2.id - 1)
                soilElements(i).N2.uy = SoilResults.Dy(soilElements(i).N2.id - 1)
                soilElements(i).N2.uz = SoilResults.Dz(soilElements(i).N2.id - 1)
                soilElements(i).N3.ux = SoilResults.Dx(soilElements(i).N3.id - 1)
                soilElements(i).N3.uy = SoilResults.Dy(soilElements(i).N3.id - 1)
                soilElements(i).N3.uz = SoilResults.Dz(soilElements(i).N3.id - 1)
                soilElements(i).N4.ux = SoilResults.Dx(soilElements(i).N4.id - 1)
                soilElements(i).N4.uy = SoilResults.Dy(soilElements(i).N4.id - 1)
                soilElements(i).N4.uz = SoilResults.Dz(soilElements(i).N4.id - 1)
                soilElements(i).N5.ux = SoilResults.Dx(soilElements(i).N5.id - 1)
                soilElements(i).N5.uy = SoilResults.Dy(soilElements(i).N5.id - 1)
                soilElements(i).N5.uz = SoilResults.Dz(soilElements(i).N5.id - 1)
                soilElements(i).N6.ux = SoilResults.Dx(soilElements(i).N6.id - 1)
                soilElements(i).N6.uy = SoilResults.Dy(soilElements(i).N6.id - 1)
                soilElements(i).N6.uz = SoilResults.Dz(soilElements(i).N6.id - 1)
                soilElements(i).N7.ux = SoilResults.Dx(soilElements(i).N7.id - 1)
                soilElements(i).N7.uy = SoilResults.Dy(soilElements(i).N7.id - 1)
                soilElements(i).N7.uz = SoilResults.Dz(soilElements(i).N7.id - 1)
                soilElements(i).N8.ux = SoilResults.Dx(soilElements(i).N8.id - 1)
                soilElements(i).N8.uy = SoilResults.Dy(soilElements(i).N8.id - 1)
                soilElements(i).N8.uz = SoilResults.Dz(soilElements(i).N8.id - 1)
                soilElements(i).N9.ux = SoilResults.Dx(soilElements(i).N9.id - 1)
                soilElements(i).N9.uy = SoilResults.Dy(soilElements(i).N9.id - 1)
                soilElements(i).N9.uz = SoilResults.Dz(soilElements(i).N9.id - 1)
                soilElements(i).N10.ux = SoilResults.Dx(soilElements(i).N10.id - 1)
                soilElements(i).N10.uy = SoilResults.Dy(soilElements(i).N10.id - 1)
                soilElements(i).N10.uz = SoilResults.Dz(soilElements(i).N10.id - 1)
            Next
            ' Extrema are refreshed only after the summed values are in place.
            SoilResults.getDuMinMax()

        End If
    End Sub

    ''' <summary>
    ''' Structural counterpart of the soil displacement import, accumulating into each node's own
    ''' fields. When IgnoreGF_localProperties is set, section0_correct shifts the stage by one and
    ''' the reset flags are ignored. Example: stg "2" then checks IsCalculated(3) and sums
    ''' OUTdisp0.txt through OUTdisp3.txt, because j runs from -1 to 2.
    ''' </summary>
    Friend Sub importDisplacement(ByRef stg As String)
        Dim section0_correct = 0
        If IgnoreGF_localProperties Then section0_correct = 1
        For i = 0 To Nodes.Count - 1
            ' Clears every node first, so the totals below start from zero even when the stage is
            ' not calculated.
            Nodes(i).clearDisp()
        Next
        If IsCalculated(CDbl(stg) + section0_correct) = True Then


            Dim firststep As Integer = 0 - section0_correct
            For j = 0 To CInt(stg)
                If IgnoreGF_localProperties Then Continue For
                If project.FEM3d_stageproperties(j).FE_resetdisps = True Then firststep = j + 1
            Next
            For j = firststep To CInt(stg)
                Dim filename As String = FEMsolutionsDirectory & "FEM3D/results/" & "OUTdisp" & j + 1 & ".txt"
                If My.Computer.FileSystem.FileExists(filename) = False Then  ' check esistenza file 
                    Exit Sub
                End If
                Dim sr As New System.IO.StreamReader(filename)

                For i = 0 To Nodes.Count - 1
                    Try
                        Dim splits As String()
                        splits = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                        ' Three-dof nodes take only translations. Six-dof nodes also take
                        ' rotations, which are added without the ConvLD factor. Nodes with any
                        ' other Ndof still consume a line but receive nothing.
                        If Nodes(i).Ndof = 3 Then
                            Nodes(i).ux += splits(0) * project.GeneralInfo.ConvLD
                            Nodes(i).uy += splits(1) * project.GeneralInfo.ConvLD
                            Nodes(i).uz += splits(2) * project.GeneralInfo.ConvLD
                        ElseIf Nodes(i).Ndof = 6 Then
                            Nodes(i).ux += splits(0) * project.GeneralInfo.ConvLD
                            Nodes(i).uy += splits(1) * project.GeneralInfo.ConvLD
                            Nodes(i).uz += splits(2) * project.GeneralInfo.ConvLD
                            Nodes(i).rx += splits(3)
                            Nodes(i).ry += splits(4)
                            Nodes(i).rz += splits(5)
                        End If
                    Catch ex As Exception

                    End Try

                Next
                sr.Close()
            Next

            SoilResults.getDuMinMax()

        End If
    End Sub

    ''' <summary>
    ''' Reads one line per soil element from the OUTstate file of this stage. The first column is
    ''' not used, and the next four fill state(0) to state(3). Because stg is a string, stg + 1 is
    ''' evaluated numerically, so stg "3" opens OUTstate4.txt.
    ''' </summary>
    Friend Sub importSoilYielded(ByRef stg As String)
        If IgnoreSoil = True Then Exit Sub
        If IsCalculated(CInt(stg)) = True Then
            Dim filename As String = FEMsolutionsDirectory & "FEM3D/results/" & "OUTstate" & stg + 1 & ".txt"
            Dim sr As New System.IO.StreamReader(filename)

            ' Lines are matched to soilElements by position. A bad line leaves that element's
            ' previous states.
            For i = 0 To soilElements.Count - 1
                Try
                    Dim splits As String()
                    splits = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    soilElements(i).state(0) = splits(1)
                    soilElements(i).state(1) = splits(2)
                    soilElements(i).state(2) = splits(3)
                    soilElements(i).state(3) = splits(4)

                Catch ex As Exception

                End Try
            Next
            sr.Close()
        End If
    End Sub

    ''' <summary>
    ''' Reads each element's stresses at four points from one line. Column 0 is unused, point j
    ''' holds xx, yy, zz, xy, zx and yz in columns 6j+1 to 6j+6, and excess pore pressures sit in
    ''' columns 25 to 28. Example: for j = 2, Sxx is column 13, Syz is column 18 and Pexc(2) is
    ''' column 27.
    ''' </summary>
    Friend Sub importsoilStress(ByRef stg As String)
        ' Node stress storage is reset to the current node count even when the stage is not
        ' calculated.
        SoilResults.clearStress(soilNodes.Count)
        If IsCalculated(CInt(stg)) = True Then
            Dim filename As String = FEMsolutionsDirectory & "FEM3D/results/" & "OUTstress" & stg + 1 & ".txt"
            Dim sr As New System.IO.StreamReader(filename)

            For i = 0 To soilElements.Count - 1
                Try
                    Dim splits As String()
                    splits = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    For j = 0 To 3
                        soilElements(i).Sxx(j) = splits(6 * j + 1)
                        soilElements(i).Syy(j) = splits(6 * j + 2)
                        soilElements(i).Szz(j) = splits(6 * j + 3)
                        soilElements(i).Sxy(j) = splits(6 * j + 4)
                        soilElements(i).Szx(j) = splits(6 * j + 5)
                        soilElements(i).Syz(j) = splits(6 * j + 6)
                    Next
                    For j = 0 To 3
                        soilElements(i).Pexc(j) = splits(24 + j + 1)
                    Next
                Catch ex As Exception

                End Try
            Next
            sr.Close()
            ' Water is loaded before smoothing so pore pressures are present when stresses are
            ' averaged to nodes. The last smoothing argument is True only for hydrostatic water.
            ' Discharge comes last because it reads the nodal heads.
            If DryAnalysis = False Then importWater(stg)
            importisoilFailureRatio(stg)
            importsoilLodeAngle(stg)
            SoilResults.SmoothingStresses(soilNodes, soilElements, stg, project.FEM3d_stageproperties(CInt(stg)).WaterAnalysis = 0)
            SoilResults.getStressMinMax()
            If DryAnalysis = False Then calculateSpecificDischarge(stg)
        End If
    End Sub
    ''' <summary>
    ''' Same flow as the file-based overload, but element i takes row i of an in-memory array with
    ''' the same column layout, column 0 unused. Unlike that overload, it returns early when soil is
    ''' ignored.
    ''' </summary>
    Friend Sub importsoilStress(ByRef stresses(,) As Double, ByRef stg As String)
        If IgnoreSoil = True Then Exit Sub
        SoilResults.clearStress(soilNodes.Count)
        If IsCalculated(CInt(stg)) = True Then
            For i = 0 To soilElements.Count - 1

                For j = 0 To 3
                    soilElements(i).Sxx(j) = stresses(i, 6 * j + 1)
                    soilElements(i).Syy(j) = stresses(i, 6 * j + 2)
                    soilElements(i).Szz(j) = stresses(i, 6 * j + 3)
                    soilElements(i).Sxy(j) = stresses(i, 6 * j + 4)
                    soilElements(i).Szx(j) = stresses(i, 6 * j + 5)
                    soilElements(i).Syz(j) = stresses(i, 6 * j + 6)
                Next
                For j = 0 To 3
                    soilElements(i).Pexc(j) = stresses(i, 24 + j + 1)
                Next
            Next
            If DryAnalysis = False Then importWater(stg)
            importisoilFailureRatio(stg)
            importsoilLodeAngle(stg)
            SoilResults.SmoothingStresses(soilNodes, soilElements, stg, project.FEM3d_stageproperties(CInt(stg)).WaterAnalysis = 0)
            SoilResults.getStressMinMax()
            If DryAnalysis = False Then calculateSpecificDischarge(stg)
        End If
    End Sub
    ''' <summary>
    ''' Fills four failure ratio values per element. A line whose second column is not numeric
    ''' leaves that element's values unchanged.
    ''' </summary>
    Friend Sub importisoilFailureRatio(ByRef stg As String)
        If IsCalculated(CInt(stg)) = True Then
            Dim filename As String = FEMsolutionsDirectory & "FEM3D/results/" & "OUTfailureRatio" & stg + 1 & ".txt"
            Dim sr As New System.IO.StreamReader(filename)

            For i = 0 To soilElements.Count - 1
                Try
                    Dim splits As String()
                    splits = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    If IsNumeric(splits(1)) Then
                        soilElements(i).FailureRatio(0) = splits(1)
                        soilElements(i).FailureRatio(1) = splits(2)
                        soilElements(i).FailureRatio(2) = splits(3)
                        soilElements(i).FailureRatio(3) = splits(4)
                    End If

                Catch ex As Exception

                End Try
            Next
            sr.Close()
        End If
    End Sub
    ''' <summary>
    ''' Same layout and skip rule as the failure ratio import, applied to the Lode angles.
    ''' </summary>
    Friend Sub importsoilLodeAngle(ByRef stg As String)
        If IsCalculated(CInt(stg)) = True Then
            Dim filename As String = FEMsolutionsDirectory & "FEM3D/results/" & "OUTlodeAngle" & stg + 1 & ".txt"
            Dim sr As New System.IO.StreamReader(filename)

            For i = 0 To soilElements.Count - 1
                Try
                    Dim splits As String()
                    splits = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    If IsNumeric(splits(1)) Then
                        soilElements(i).lodeAngle(0) = splits(1)
                        soilElements(i).lodeAngle(1) = splits(2)
                        soilElements(i).lodeAngle(2) = splits(3)
                        soilElements(i).lodeAngle(3) = splits(4)
                    End If
                Catch ex As Exception

                End Try
            Next
            sr.Close()
        End If
    End Sub

    ''' <summary>
    ''' WaterAnalysis 0 derives hydrostatic pressures and 1 reads steady-state heads. Any other
    ''' value loads nothing.
    ''' </summary>
    Friend Sub importWater(ByRef stg As String)
        If project.FEM3d_stageproperties(stg).WaterAnalysis = 0 Then
            importWater_hydrostatic(stg)
        ElseIf project.FEM3d_stageproperties(stg).WaterAnalysis = 1 Then
            importWater_SteadyStateConfined(stg)
        End If
    End Sub
    ''' <summary>
    ''' For each active element at each of its four points, pressure is max(0, (zwater - z) * g *
    ''' ConvG) and head is P / Rho_x_g + z. Example: zwater 10, z 4, g*ConvG 10 and Rho_x_g 10 give
    ''' P = 60 and head 10. A point above the surface gets P = 0 and head = z. Inactive elements
    ''' keep earlier values.
    ''' </summary>
    Sub importWater_hydrostatic(ByRef stg As Integer)
        For i = 0 To soilElements.Count - 1
            If soilElements(i).Active(stg) = True Then
                Dim P(3) As Double
                For j = 0 To 3
                    Dim x As Double
                    Dim y As Double
                    Dim z As Double
                    soilElements(i).getXYZgp(j, x, y, z)
                    Dim zwater As Double
                    zwater = WaterSurfaces(stg).SurfaceElevationAtHorPoint(x, y, z)
                    ' The unit weight always comes from the first design section's first staging,
                    ' whatever stage is being processed.
                    P(j) = Math.Max(0.0, (zwater - z) * project.DesignSections(0).Staging(0).Water.g * project.GeneralInfo.ConvG)
                    soilElements(i).Psteady(j) = P(j)
                    soilElements(i).Head(j) = (P(j) / Rho_x_g) + z
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reads one head per soil node and derives pressure as (head - z) * Rho_x_g. Unlike the
    ''' hydrostatic case there is no clamp, so head 12 at z 15 with Rho_x_g 10 gives -30. A missing
    ''' file leaves earlier values in place.
    ''' </summary>
    Sub importWater_SteadyStateConfined(ByRef stg As Integer)
        Dim filename As String = FEMsolutionsDirectory & "FEM3D/results/" & "OUThead" & stg + 1 & ".txt"
        If My.Computer.FileSystem.FileExists(filename) = False Then  ' check esistenza file 
            Exit Sub
        End If
        Dim sr As New System.IO.StreamReader(filename)

        For i = 0 To soilNodes.Count - 1
            Try
                Dim splits As String()
                splits = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                SoilResults.Head(i) = splits(0)
                SoilResults.Psteadystate(i) = (SoilResults.Head(i) - soilNodes(i).z) * Rho_x_g
            Catch ex As Exception

            End Try
        Next
        sr.Close()
    End Sub

    ''' <summary>
    ''' Darcy flow at each of an active element's four points: q = -K times the head gradient, built
    ''' from the ten nodal heads and the shape-function derivatives at that point. Only points not
    ''' above the stage's water surface are updated. Qabs includes qz, while only Qx and Qy are
    ''' stored separately.
    ''' </summary>
    Friend Sub calculateSpecificDischarge(ByRef stg As String)


        For Each SE In soilElements
            If SE.Active(stg) Then
                Dim H(9) As Double
                ' Heads are gathered by 1-based node id from SoilResults.Head, so they must
                ' already hold values for this stage.
                H = {SoilResults.Head(SE.N1.id - 1), SoilResults.Head(SE.N2.id - 1), SoilResults.Head(SE.N3.id - 1), SoilResults.Head(SE.N4.id - 1), SoilResults.Head(SE.N5.id - 1),
                     SoilResults.Head(SE.N6.id - 1), SoilResults.Head(SE.N7.id - 1), SoilResults.Head(SE.N8.id - 1), SoilResults.Head(SE.N9.id - 1), SoilResults.Head(SE.N10.id - 1)}
                Dim X As Double
                Dim Y As Double
                Dim Z As Double
                Dim qx As Double
                Dim qy As Double
                Dim qz As Double
                For gp = 0 To 3
                    SE.getXYZgp(gp, X, Y, Z)
                    If WaterSurfaces(stg).pointaboveSurface(X, Y, Z) = False Then
                        qx = 0.0
                        qy = 0.0
                        qz = 0.0
                        For j = 0 To 9
                            qx -= SE.Kx * H(j) * SE.getNx(j, gp)
                            qy -= SE.Ky * H(j) * SE.getNy(j, gp)
                            qz -= SE.Kz * H(j) * SE.getNz(j, gp)
                        Next
                        SE.Qx(gp) = qx
                        SE.Qy(gp) = qy
                        SE.Qabs(gp) = Math.Sqrt(qx ^ 2 + qy ^ 2 + qz ^ 2)
                    End If
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Resets the shared beam extrema, then lets each beam-bearing collection widen them. The order
    ''' of calls does not change the final minimum and maximum. Foundations and buildings use their
    ''' beam-specific method because they also carry shells.
    ''' </summary>
    Friend Sub AggragateBeamResults()
        beamResults.resetMinMax()
        Dim firstonly As Boolean = True


        For i = 0 To walers.Count - 1
            walers(i).adjustMinMax(beamResults)
        Next
        For i = 0 To struts.Count - 1
            struts(i).adjustMinMax(beamResults)
        Next
        For i = 0 To Anchors.Count - 1
            Anchors(i).adjustMinMax(beamResults)
        Next
        For i = 0 To Tiebacks.Count - 1
            Tiebacks(i).adjustMinMax(beamResults)
        Next
        For i = 0 To Wallpiles.Count - 1
            Wallpiles(i).adjustMinMax(beamResults)
        Next
        For i = 0 To foundations.Count - 1
            foundations(i).adjustMinMaxbeams(beamResults)
        Next
        For i = 0 To piles.Count - 1
            piles(i).adjustMinMax(beamResults)
        Next
        For i = 0 To Bolts.Count - 1
            Bolts(i).adjustMinMax(beamResults)
        Next
        For i = 0 To buildings.Count - 1
            buildings(i).adjustMinMaxbeams(beamResults)
        Next
        Debug.Print("")
    End Sub

    ''' <summary>
    ''' Same reset-then-widen pattern on ShellResultsCoordinator for every shell-bearing collection.
    ''' </summary>
    Friend Sub AggragateShellResults()
        ShellResultsCoordinator.resetMinMax()
        Dim firstonly As Boolean = True

        For i = 0 To walls.Count - 1
            walls(i).adjustMinMax(ShellResultsCoordinator)
        Next
        For i = 0 To slabs.Count - 1
            slabs(i).adjustMinMax(ShellResultsCoordinator)
        Next
        For i = 0 To foundations.Count - 1
            foundations(i).adjustMinMaxShells(ShellResultsCoordinator)
        Next
        For i = 0 To TunnelLinings.Count - 1
            TunnelLinings(i).adjustMinMax(ShellResultsCoordinator)
        Next
        For i = 0 To buildings.Count - 1
            buildings(i).adjustMinMaxShells(ShellResultsCoordinator)
        Next

    End Sub

    ''' <summary>
    ''' Empty body, so calling it has no effect.
    ''' </summary>
    Friend Sub AggragateVolumeResults()
    End Sub


    ''' <summary>
    ''' Passes the stgID entry of each line displacement result set, together with the element list
    ''' SL, to GetDisplacementAtSoil_NodeResult3Dset. A failure on one result set is swallowed and
    ''' the loop goes on. The outer Try catches errors raised while enumerating the collection
    ''' itself.
    ''' </summary>
    Friend Sub ReadLineResults3D(ByRef stgID As Integer, ByRef SL As List(Of FEquadTetrahedral3D))
        Try
            For Each LineR In Project3D.LineDisplacementResults
                Try
                    GetDisplacementAtSoil_NodeResult3Dset(LineR.RES(stgID), SL)
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception

        End Try
    End Sub

End Class
End Namespace
