' Builds a two-dimensional nonlinear finite-element model of a circular tunnel lining on soil
' springs, writes it as text files for an external engine, runs that engine and reads
' displacements and member forces back into one result object per lining. The constructor prepares
' local soils and a boring. PrepAnalysis then clears the folders, generates 80 ring nodes, one
' closed ring of beams per lining and radial and tangential springs, and sizes the results.
' analyze then records the model, runs the engine and imports every stage up to the last one
' written. PrepAnalysis must come before analyze, since recording walks the nodes and elements and
' importing fills arrays sized there. The per-node arrays are shared state that updateProperties
' rebuilds for whichever stage it was last given.
Imports System.IO
Namespace DEEPEX2014
''' <summary>
''' The first controllable segment of TunnelSection and its first area drive the whole model, and
''' index 0 of each is read throughout. Lining index j in TunnelLinings matches Results(j) and
''' TunResults(j).
''' </summary>
Class NLcircularTunnel

    Public xc As Double
    Public yc As Double
    Public R As Double
    ''' <summary>
    ''' Arc length between adjacent nodes, set by constructNodes. It scales each spring's stiffness
    ''' and limits. Example: R = 5 gives 2·π·5/80 ≈ 0.393.
    ''' </summary>
    Public Li As Double
    ''' <summary>
    ''' The per-node arrays below are indexed by node position 0..79. updateProperties reallocates
    ''' all of them on each call, so they hold the values of the stage passed last.
    ''' </summary>
    Dim sv() As Double
    Dim Pw() As Double
    Dim sh() As Double
    Dim sr() As Double
    Dim lid() As Double
    Dim Ke() As Double
    Dim Dirx() As Double
    Dim Diry() As Double


    Public TunnelSection As New genericTunnelSection
    ''' <summary>
    ''' Same list as the Results given to analyze. recordExternalLoads reads the qx and qy loads of
    ''' entry 0 from it.
    ''' </summary>
    Public TunResults As List(Of TunnelSegmentResults)
    Public DSref As DesignSection
    ''' <summary>
    ''' One local Soil per project soil, in the same order, so a project soil index also addresses
    ''' Mysoils.
    ''' </summary>
    Private Mysoils As New List(Of Soil)
    Private MyBoring As Boring

    'FEM Variables
    Public TunnelNodes As New List(Of FENode)
    ''' <summary>
    ''' One beam list per lining. All linings share the same 80 nodes and differ only in their E, A
    ''' and I.
    ''' </summary>
    Public TunnelLinings() As List(Of FEbeam)
    ''' <summary>
    ''' The radial and tangential spring lists both hold one spring per node, in node order.
    ''' </summary>
    Public SoilSpringsRadialEx As New List(Of TunnelSoilSpring)
    Public SoilSpringTangentEx As New List(Of TunnelSoilSpring)

    Public Sub New(ByRef xc As Double, ByRef yc As Double, ByRef R As Double, ByRef tunnelsection As genericTunnelSection, ByRef DS As DesignSection)
        Me.xc = xc
        Me.yc = yc
        Me.R = R
        Me.TunnelSection = tunnelsection
        Me.DSref = DS

        ' The array is sized from the lining count of the first controllable segment, and each
        ' slot gets an empty list that constructLiningElements fills.
        ReDim TunnelLinings(tunnelsection.ControlableSegmentsEx(0).linings.Count - 1)
        Dim i As Integer
        For i = 0 To TunnelLinings.GetUpperBound(0)
            TunnelLinings(i) = New List(Of FEbeam)
        Next

        'create local soils
        For i = 0 To Project3D.Soils.Count - 1
            Mysoils.Add(New Soil(False))
            Project3D.Soils(i).CopyTo(Mysoils(i), False, False)
        Next

        'get the boring
        DS.AdjustSoilsForDesignApproach(Mysoils)
        ' Without custom line mode the project boring at BoringIndex is used. Otherwise a boring
        ' is built from the design section's layer lines.
        If Not DS.UseCustomLineMode Then
            Me.MyBoring = Project3D.Borings(DS.BoringIndex)
        Else
            ' Layer 0 is a blank SoilLayer and layer k+1 comes from layer line k, taking Ko from
            ' KoNC and OCR from the local soil at that line's index. Example: lines with indices 3
            ' and 5 give three layers, the last two taking soils 3 and 5.
            Me.MyBoring = New Boring(True, False)
            Me.MyBoring.MyLayers.Add(New SoilLayer)
            For i = 0 To DS.LayerLines.Count - 1
                Me.MyBoring.MyLayers.Add(New SoilLayer)
                Me.MyBoring.MyLayers(i + 1).LayerIndx = DS.LayerLines(i).Index
                Me.MyBoring.MyLayers(i + 1).Ko = Mysoils(DS.LayerLines(i).Index).KoNC
                Me.MyBoring.MyLayers(i + 1).OCR = Mysoils(DS.LayerLines(i).Index).OCR
            Next
        End If
    End Sub


    ''' <summary>
    ''' Must run before analyze and only once per instance, because constructModel appends to the
    ''' node, beam and spring lists. Results needs at least one entry per lining, since redimResults
    ''' sizes Results(i) for each lining index.
    ''' </summary>
    Public Sub PrepAnalysis(ByRef Results As List(Of TunnelSegmentResults))

        Dim FEMengineDIR As String = DSref.FEMgetEngineFolder
        Dim mainDirectory As String = FEMsolutionsDirectory & "tunnelNL\model"
        Dim postProcessingDirectory As String = FEMsolutionsDirectory & "tunnelNL\results"
        Dim analysisDir As String = FEMsolutionsDirectory & "tunnelNL\"

        ''construct FEM Model
        'construct model
        createFolders()
        constructModel()
        redimResults(Results)
    End Sub

    ''' <summary>
    ''' TunResults is assigned before RecordModel because recordExternalLoads, called through
    ''' recordStages, reads its loads.
    ''' </summary>
    Public Sub analyze(ByRef Results As List(Of TunnelSegmentResults))

        Dim FEMengineDIR As String = DSref.FEMgetEngineFolder
        Dim mainDirectory As String = FEMsolutionsDirectory & "tunnelNL\model"
        Dim postProcessingDirectory As String = FEMsolutionsDirectory & "tunnelNL\results"
        Dim analysisDir As String = FEMsolutionsDirectory & "tunnelNL\"

        TunResults = Results

        'record the model
        RecordModel()
        ' The engine is called with algorithm 1 and combine flag 0. The returned stage bounds the
        ' stages import reads.
        Dim lastStage As Integer = RunAnalysis(analysisDir, mainDirectory, postProcessingDirectory, FEMengineDIR, 1, 0)

        'retrieve results
        import(postProcessingDirectory, Results, lastStage)

    End Sub
#Region "Model Construction"
    ''' <summary>
    ''' For each of the three folders, the parent tunnelNL folder first: an existing folder is
    ''' deleted with its contents, and a missing one is created.
    ''' </summary>
    Public Sub createFolders()
        Dim mainDirectory As String = FEMsolutionsDirectory & "tunnelNL\model"
        Dim postProcessingDirectory As String = FEMsolutionsDirectory & "tunnelNL\results"
        Dim analysisDir As String = FEMsolutionsDirectory & "tunnelNL\"

        If My.Computer.FileSystem.DirectoryExists(analysisDir) Then
            My.Computer.FileSystem.DeleteDirectory(analysisDir, FileIO.DeleteDirectoryOption.DeleteAllContents)
        Else
            My.Computer.FileSystem.CreateDirectory(analysisDir)
        End If

        If My.Computer.FileSystem.DirectoryExists(mainDirectory) Then
            My.Computer.FileSystem.DeleteDirectory(mainDirectory, FileIO.DeleteDirectoryOption.DeleteAllContents)
        Else
            My.Computer.FileSystem.CreateDirectory(mainDirectory)
        End If

        If My.Computer.FileSystem.DirectoryExists(postProcessingDirectory) Then
            My.Computer.FileSystem.DeleteDirectory(postProcessingDirectory, FileIO.DeleteDirectoryOption.DeleteAllContents)
        Else
            My.Computer.FileSystem.CreateDirectory(postProcessingDirectory)
        End If
    End Sub
    Public Sub constructModel()
        constructNodes()
        constructElements()
    End Sub
    Public Sub constructNodes()
        ' Nodes are spaced evenly counterclockwise from angle 0, so node 0 sits at (xc+R, yc) and
        ' node index 20 sits at 20/80·2π = π/2, which is (xc, yc+R). Ids run 1..80 and each node
        ' has 3 degrees of freedom.
        Dim nnodes As Integer = 80
        For i = 0 To nnodes - 1
            TunnelNodes.Add(New FENode(i + 1, xc + R * Math.Cos(i / nnodes * 2 * Math.PI), yc + R * Math.Sin(i / nnodes * 2 * Math.PI), 3))
        Next i

        Li = 2 * Math.PI * R / nnodes

    End Sub
    Public Sub constructElements()
        ' A single element id counter runs through linings and then springs. With two linings,
        ' beams take 1..160, radial springs 161..240 and tangential springs 241..320.
        Dim eleid As Integer = 1
        constructLiningElements(eleid)
        constructSoilSprings(eleid)
    End Sub
    Public Sub constructLiningElements(ByRef eleid As Integer)
        'beam elements for lining model
        For j = 0 To TunnelSection.ControlableSegmentsEx(0).linings.Count - 1
            Dim I1 As Double = TunnelSection.ControlableSegmentsEx(0).linings(j).I
            Dim E1 As Double = TunnelSection.ControlableSegmentsEx(0).linings(j).E
            Dim A1 As Double = TunnelSection.ControlableSegmentsEx(0).linings(j).A

            ' Beams 0..78 join node ids i+1 and i+2. The closing beam after the loop joins node 80
            ' back to node 1, so each lining is a closed ring of 80 beams.
            For i = 0 To TunnelNodes.Count - 2
                TunnelLinings(j).Add(New FEbeam(eleid, i + 1, i + 2, E1, A1, I1))
                eleid += 1
            Next
            TunnelLinings(j).Add(New FEbeam(eleid, TunnelNodes.Count, 1, E1, A1, I1))
            eleid += 1
        Next


    End Sub

    Public Sub constructSoilSprings(ByRef eleid As Integer)
        ' Fills the stage-0 stresses, soil index, stiffness and directions that the springs below
        ' are built from.
        updateProperties(0)
        Dim Fx As Double, Fy As Double
        Dim I As Integer
        For I = 0 To TunnelNodes.Count - 1
            ' FR is used in degrees, so Fx and Fy are cos φ and sin φ.
            Fx = Math.Cos(Mysoils(lid(I)).FR / 360 * 2 * Math.PI)
            Fy = Math.Sin(Mysoils(lid(I)).FR / 360 * 2 * Math.PI)

            ' coh = 2c·cosφ/(1−sinφ) + (1+sinφ)/(1−sinφ)·mean(sh,sv)·v/(1−v). Example: φ = 30°, c
            ' = 10, sh+sv = −150, v = 0.3 gives 34.64 + 3·(−75)·0.4286 ≈ −61.8.
            Dim coh As Double = 2 * Mysoils(lid(I)).c * Fx / (1 - Fy) + (1 + Fy) / (1 - Fy) * (sh(I) + sv(I)) / 2 * Mysoils(lid(I)).v / (1 - Mysoils(lid(I)).v)
            Dim tension As Double = 0

            ' Without stress relaxation the lower limit stays 0. With it, the limit is −coh times
            ' the tension percentage option.
            If DSref.NLtunnelOptions.allowStressRelaxation Then
                tension = -coh * (DSref.NLtunnelOptions.TensionStrengthPercentage)
            End If

            ' The arguments are node id, element id, stiffness Ke·Li, 0, lower limit tension·Li,
            ' upper limit coh·Li, and direction (−Dirx, −Diry). Because Dirx and Diry point from
            ' the centre to the node, this direction points back toward the centre.
            SoilSpringsRadialEx.Add(New TunnelSoilSpring(TunnelNodes(I).id,
                                                         eleid,
                                                         Ke(I) * Li,
                                                         0,
                                                         tension * Li,
                                                         coh * Li,
                                                         -Dirx(I), -Diry(I)))

            eleid += 1
        Next

        'tangential springs
        For I = 0 To TunnelNodes.Count - 1
            ' F = |min(0, mean(sh,sv)·tanφ)|, so only a negative mean stress gives friction.
            ' Example: mean −75 and φ = 30° give F ≈ 43.3, while any positive mean gives F = 0.
            Dim F As Double = Math.Abs(Math.Min(0, (sh(I) + sv(I)) / 2 * Math.Tan(Me.Mysoils(lid(I)).FR / 360 * 2 * Math.PI)))

            ' Limits are ±F·Li and the stiffness is the radial Ke·Li scaled by
            ' TangentSpringFactor. The direction (−Diry, Dirx) is the radial vector turned 90°
            ' counterclockwise.
            SoilSpringTangentEx.Add(New TunnelSoilSpring(TunnelNodes(I).id,
                                                         eleid,
                                                         Ke(I) * Li * DSref.NLtunnelOptions.TangentSpringFactor,
                                                         0,
                                                         F * Li,
                                                         -F * Li,
                                                         -Diry(I), Dirx(I)))
            eleid += 1
        Next


    End Sub

#End Region

#Region "Model Recording"
    ''' <summary>
    ''' Writes the model files into the model folder. The constraints, materials and loads files are
    ''' created empty.
    ''' </summary>
    Public Sub RecordModel()
        Dim mainDirectory As String = FEMsolutionsDirectory & "tunnelNL\model"
        recordNodes(mainDirectory)
        recordElements(mainDirectory)
        recordConstraints(mainDirectory)
        recordMaterials(mainDirectory)
        recordStages(mainDirectory)
        recordFlowStages(mainDirectory)
        recordLoads(mainDirectory)
        recordTimeHistories(mainDirectory)
    End Sub

    Public Sub recordNodes(ByRef Dir As String)

        ' Writes one line per node: id, x, y and degree-of-freedom count.
        Dim fn As String = Dir + "\nodes.txt"

        Using outputfile As New StreamWriter(fn)

            For i = 0 To TunnelNodes.Count - 1
                outputfile.WriteLine(TunnelNodes(i).id & " " &
                          TunnelNodes(i).x & " " &
                          TunnelNodes(i).y & " " &
                          TunnelNodes(i).ndofs)
            Next

        End Using

    End Sub
    Public Sub recordElements(ByRef Dir As String)

        Dim fn As String = Dir + "\elements.txt"

        ' Elements are written in the order their ids were assigned: every lining's beams, then
        ' radial springs, then tangential springs.
        Using outputfile As New StreamWriter(fn)

            For i = 0 To TunnelLinings.GetUpperBound(0)
                For j = 0 To TunnelLinings(i).Count - 1
                    TunnelLinings(i)(j).record(outputfile)
                Next
            Next

            For i = 0 To SoilSpringsRadialEx.Count - 1
                SoilSpringsRadialEx(i).record(outputfile)
            Next

            For i = 0 To SoilSpringTangentEx.Count - 1
                SoilSpringTangentEx(i).record(outputfile)
            Next

            ' Each node also gets an ElastoplasticSpring2D line with fixed values 0.1, 0.1, 0.1
            ' and three zeros.
            For i = 0 To TunnelNodes.Count - 1
                outputfile.WriteLine("ElastoplasticSpring2D " & TunnelNodes(i).id & " " & 0.1 & " " & 0.1 & " " & 0.1 & " 0 0 0")
            Next
        End Using

    End Sub
    Public Sub recordConstraints(ByRef Dir As String)
        Dim fn As String = Dir + "\constraints.txt"
        Using outputfile As New StreamWriter(fn)

        End Using
    End Sub
    Public Sub recordMaterials(ByRef Dir As String)
        Dim fn As String = Dir + "\materials.txt"
        Using outputfile As New StreamWriter(fn)

        End Using
    End Sub
    Public Sub recordStages(ByRef Dir As String)

        Dim fn As String = Dir + "\stages.txt"

        Using outputfile As New StreamWriter(fn)

            ' The loop is inclusive, so Nstages+1 stage blocks are written, each with a header
            ' line followed by that stage's load lines. Tolerances 0.03 and 0.01 and algorithm 2
            ' are fixed, while the solver settings come from Staging(0).S(i).
            For i = 0 To DSref.Nstages
                outputfile.WriteLine("stage " & i & " tol " & 3.0 / 100 & " substeptol " & 1.0 / 100 & " substepdist " & 1 & " algorithm " & 2 & " usecomb " & False & " substepMethod " & DSref.Staging(0).S(i).substepMethod & " maxit " & DSref.Staging(0).S(i).max_iterations & " desmin " & DSref.Staging(0).S(i).desired_min_it & " desmax " & DSref.Staging(0).S(i).desired_max_it & " overRelax " & DSref.Staging(0).S(i).over_relaxation)
                recordStage(i, outputfile)
            Next

        End Using

    End Sub
    Public Sub recordStage(ByRef stg As Integer, ByRef Outputfile As StreamWriter)

        ' recordSoil runs first because it calls updateProperties(stg). recordExternalLoads then
        ' relies on the Dirx and Diry refreshed there.
        recordSoil(Outputfile, stg)
        recordlinings(Outputfile, stg)

        recordExternalLoads(Outputfile, stg)
        recordPressure(Outputfile, stg)

        recordContraction(Outputfile, stg)


    End Sub

    Public Sub recordExternalLoads(ByRef Outputfile As StreamWriter, ByRef stg As Integer)

        'self weight
        If TunnelSection.ControlableSegmentsEx(0).linings(0).stg_hasContraction(stg) <> 0 Then Exit Sub
        If Not TunnelSection.ControlableSegmentsEx(0).linings(0).stg_Activity(stg) Then Exit Sub

        If TunnelSection.Areas(0).stg_Activity(stg) Or TunnelSection.Areas(0).stg_Activity(stg) Then

            For i = 0 To TunnelNodes.Count - 1

                Dim Dist1 As Double
                Dim Dist2 As Double
                Dim xf As Double
                Dim yf As Double

                'find nearest node (considering the line form triangulation)
                If i = 0 Then
                    ' Dist1 and Dist2 are half the x and half the y distance between a node's two
                    ' neighbours, wrapping around at nodes 0 and 79. Example: with R = 5 at node 0
                    ' the neighbours lie at ±4.5°, so Dist1 = 0 and Dist2 ≈ 0.392.
                    Dist1 = Math.Abs(TunnelNodes(i + 1).x - TunnelNodes(TunnelNodes.Count - 1).x) / 2
                    Dist2 = Math.Abs(TunnelNodes(i + 1).y - TunnelNodes(TunnelNodes.Count - 1).y) / 2

                ElseIf i = TunnelNodes.Count - 1 Then
                    Dist1 = Math.Abs(TunnelNodes(0).x - TunnelNodes(i - 1).x) / 2
                    Dist2 = Math.Abs(TunnelNodes(0).y - TunnelNodes(i - 1).y) / 2

                Else
                    Dist1 = Math.Abs(TunnelNodes(i + 1).x - TunnelNodes(i - 1).x) / 2
                    Dist2 = Math.Abs(TunnelNodes(i + 1).y - TunnelNodes(i - 1).y) / 2

                End If


                ' Nodes on the vertical axis (indices 20 and 60) get only a y force and nodes on
                ' the horizontal axis (0 and 40) only an x force. This avoids taking the sign of a
                ' Dirx or Diry that is zero or rounding noise; at node 0, Diry is exactly 0 and
                ' 0/0 would give NaN.
                If Math.Abs(Math.Abs(TunnelNodes(i).y - yc) - R) <= 0.000001 Then
                    xf = 0
                    ' Diry/|Diry| is ±1, so the force is the load intensity times the projected
                    ' length, pointing away from the centre when q is positive.
                    yf = TunResults(0).qy(i, stg) * Dist1 * Diry(i) / Math.Abs(Diry(i))
                ElseIf Math.Abs(Math.Abs(TunnelNodes(i).x - xc) - R) <= 0.000001 Then
                    xf = TunResults(0).qx(i, stg) * Dist2 * Dirx(i) / Math.Abs(Dirx(i))
                    yf = 0
                Else

                    xf = TunResults(0).qx(i, stg) * Dist2 * Dirx(i) / Math.Abs(Dirx(i))
                    yf = TunResults(0).qy(i, stg) * Dist1 * Diry(i) / Math.Abs(Diry(i))
                End If

                ' Only nonzero loads are written, and both components are written negated.
                If xf <> 0 Or yf <> 0 Then
                    Outputfile.WriteLine("pointload " & TunnelNodes(i).id & " " & -xf & " " & -yf & " " & 0)

                End If
            Next
        End If
    End Sub

    Public Sub updateProperties(ByRef stg As Integer)
        ' Each stress, water, soil and stiffness array is rebuilt with one entry per node.
        ReDim sv(TunnelNodes.Count - 1)
        ReDim sh(TunnelNodes.Count - 1)
        ReDim sr(TunnelNodes.Count - 1)
        ReDim Pw(TunnelNodes.Count - 1)
        ReDim lid(TunnelNodes.Count - 1)
        ReDim Ke(TunnelNodes.Count - 1)
        ReDim Dirx(TunnelNodes.Count - 1)
        ReDim Diry(TunnelNodes.Count - 1)

        For i = 0 To TunnelNodes.Count - 1
            Dim Conv As Double

            'calculating stresses
            If DSref.NLtunnelOptions.uniformStress Then

                ' With uniformStress every node takes the stresses and water pressure at the
                ' tunnel centre. Otherwise each node uses its own position. In both cases sv is
                ' the negated SVE_DS value and sh is Ko times sv.
                sv(i) = -DSref.SVE_DS(stg, xc, yc, MyBoring, True, Mysoils, DSref, True, MOD_SoilCodes.SoilCodes(0), False, MOD_3D_Project.Project3D.Slabs, MOD_3D_Project.Project3D, 0)
                sh(i) = DSref.Ko_AtXYZ(stg, xc, yc, Project3D.Borings, Project3D.Soils, Project3D) * sv(i)
                ' sr mixes sh and sv by the node's horizontal and vertical offsets. At node 10
                ' (45°) both weights are cos 45° ≈ 0.707.
                sr(i) = Math.Abs(TunnelNodes(i).x - xc) / R * sh(i) + Math.Abs(TunnelNodes(i).y - yc) / R * sv(i)
                Pw(i) = -Water_UatXYZ(stg, DSref, xc, yc, 0, DSref.ProjectInfo)
            Else
                sv(i) = -DSref.SVE_DS(stg, TunnelNodes(i).x, TunnelNodes(i).y, MyBoring, True, Mysoils, DSref, True, MOD_SoilCodes.SoilCodes(0), False, MOD_3D_Project.Project3D.Slabs, MOD_3D_Project.Project3D, 0)
                sh(i) = DSref.Ko_AtXYZ(stg, TunnelNodes(i).x, TunnelNodes(i).y, Project3D.Borings, Project3D.Soils, Project3D) * sv(i)
                sr(i) = Math.Abs(TunnelNodes(i).x - xc) / R * sh(i) + Math.Abs(TunnelNodes(i).y - yc) / R * sv(i)
                Pw(i) = -Water_UatXYZ(stg, DSref, TunnelNodes(i).x, TunnelNodes(i).y, 0, DSref.ProjectInfo)
            End If

            'find soil at point
            Dim numStages As Integer = DSref.Nstages
            Dim stageTmp As Integer
            For stageTmp = 0 To numStages
                ' The soil is looked up at the tunnel centre, trying stages in order, so every
                ' node gets the same soil index.
                lid(i) = SoilIndexAt_XYZ(stageTmp, xc, yc, MyBoring, DSref, DSref.UseCustomLineMode, Project3D.Soils, Project3D)
                If lid(i) > -1 Then Exit For
            Next

            ' When no stage yields a soil index, soil index 1 is used.
            If lid(i) = -1 Then lid(i) = 1

            Conv = 2

            ' Ke = Conv·E(1−v)/((1+v)(1−2v))/(1+v)/R. Example: E = 30000, v = 0.3, R = 5 gives
            ' 30000·1.346/1.3·2/5 ≈ 12426.
            Ke(i) = Conv * (Mysoils(lid(i)).E * (1 - Mysoils(lid(i)).v) / (1 + Mysoils(lid(i)).v) / (1 - 2 * Mysoils(lid(i)).v)) / (1 + Mysoils(lid(i)).v) / R

            ' The directions have length R and are not normalised. The load code uses only their
            ' signs, and the springs receive them as given.
            Dirx(i) = TunnelNodes(i).x - xc
            Diry(i) = TunnelNodes(i).y - yc

        Next

    End Sub
    ''' <summary>
    ''' Writes the soil and water loads on the ring for the stage, after first refreshing the
    ''' per-node arrays for that stage.
    ''' </summary>
    Public Sub recordSoil(ByRef Outputfile As StreamWriter, ByRef stg As Integer)


        'loads over area if it exists 
        updateProperties(stg)

        ' With partial activity every load is scaled by the percentage, so 40 gives 0.4. Full
        ' activity writes the loads unscaled, and an inactive area writes none.
        If TunnelSection.Areas(0).stg_HasPartialActivity(stg) Then
            Dim perc As Double = TunnelSection.Areas(0).stg_PartialActivity(stg) / 100

            For i = 0 To TunnelNodes.Count - 1

                Dim Dist1 As Double
                Dim Dist2 As Double
                Dim xf As Double
                Dim yf As Double

                'find nearest node (considering the line form triangulation)
                If i = 0 Then
                    ' Same wrap-around tributary lengths as in recordExternalLoads.
                    Dist1 = Math.Abs(TunnelNodes(i + 1).x - TunnelNodes(TunnelNodes.Count - 1).x) / 2
                    Dist2 = Math.Abs(TunnelNodes(i + 1).y - TunnelNodes(TunnelNodes.Count - 1).y) / 2

                ElseIf i = TunnelNodes.Count - 1 Then
                    Dist1 = Math.Abs(TunnelNodes(0).x - TunnelNodes(i - 1).x) / 2
                    Dist2 = Math.Abs(TunnelNodes(0).y - TunnelNodes(i - 1).y) / 2

                Else
                    Dist1 = Math.Abs(TunnelNodes(i + 1).x - TunnelNodes(i - 1).x) / 2
                    Dist2 = Math.Abs(TunnelNodes(i + 1).y - TunnelNodes(i - 1).y) / 2

                End If

                'get sh and sv and calculate p
                If Math.Abs(Math.Abs(TunnelNodes(i).y - yc) - R) <= 0.000001 Then
                    ' The x load uses Pw+sh over Dist2 and the y load uses Pw+sv over Dist1, each
                    ' signed by the node's direction from the centre. Unlike external loads, they
                    ' are not negated.
                    xf = 0
                    yf = (Pw(i) + sv(i)) * Dist1 * Diry(i) / Math.Abs(Diry(i))
                ElseIf Math.Abs(Math.Abs(TunnelNodes(i).x - xc) - R) <= 0.000001 Then
                    xf = (Pw(i) + sh(i)) * Dist2 * Dirx(i) / Math.Abs(Dirx(i))
                    yf = 0
                Else
                    xf = (Pw(i) + sh(i)) * Dist2 * Dirx(i) / Math.Abs(Dirx(i))
                    yf = (Pw(i) + sv(i)) * Dist1 * Diry(i) / Math.Abs(Diry(i))
                End If

                ' A line is written for every node, including zero loads.
                Outputfile.WriteLine("pointload " & TunnelNodes(i).id & " " & perc * xf & " " & perc * yf & " " & 0)

            Next


        ElseIf TunnelSection.Areas(0).stg_Activity(stg) Then

            For i = 0 To TunnelNodes.Count - 1

                Dim Dist1 As Double
                Dim Dist2 As Double
                Dim xf As Double
                Dim yf As Double

                'find nearest node (considering the line form triangulation)
                If i = 0 Then
                    Dist1 = Math.Abs(TunnelNodes(i + 1).x - TunnelNodes(TunnelNodes.Count - 1).x) / 2
                    Dist2 = Math.Abs(TunnelNodes(i + 1).y - TunnelNodes(TunnelNodes.Count - 1).y) / 2

                ElseIf i = TunnelNodes.Count - 1 Then
                    Dist1 = Math.Abs(TunnelNodes(0).x - TunnelNodes(i - 1).x) / 2
                    Dist2 = Math.Abs(TunnelNodes(0).y - TunnelNodes(i - 1).y) / 2

                Else
                    Dist1 = Math.Abs(TunnelNodes(i + 1).x - TunnelNodes(i - 1).x) / 2
                    Dist2 = Math.Abs(TunnelNodes(i + 1).y - TunnelNodes(i - 1).y) / 2

                End If

                'get sh and sv and calculate p
                If Math.Abs(Math.Abs(TunnelNodes(i).y - yc) - R) <= 0.000001 Then
                    xf = 0
                    yf = (Pw(i) + sv(i)) * Dist1 * Diry(i) / Math.Abs(Diry(i))
                ElseIf Math.Abs(Math.Abs(TunnelNodes(i).x - xc) - R) <= 0.000001 Then
                    xf = (Pw(i) + sh(i)) * Dist2 * Dirx(i) / Math.Abs(Dirx(i))
                    yf = 0
                Else
                    xf = (Pw(i) + sh(i)) * Dist2 * Dirx(i) / Math.Abs(Dirx(i))
                    yf = (Pw(i) + sv(i)) * Dist1 * Diry(i) / Math.Abs(Diry(i))
                End If

                ' Same loads as the partial case with a factor of 1.
                Outputfile.WriteLine("pointload " & TunnelNodes(i).id & " " & xf & " " & yf & " " & 0)

            Next

        End If
    End Sub

    Public Sub recordlinings(ByRef Outputfile As StreamWriter, ByRef stg As Integer)
        For k = 0 To TunnelSection.ControlableSegmentsEx(0).linings.Count - 1

            ' Each beam of an inactive lining gets an EleDeactivate line, while an active lining
            ' writes nothing.
            If TunnelSection.ControlableSegmentsEx(0).linings(k).stg_Activity(stg) = False Then
                For j = 0 To TunnelLinings(k).Count - 1
                    Outputfile.WriteLine("EleDeactivate " & TunnelLinings(k)(j).eleid)
                Next

            Else


            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns at once, so no pressure lines are written for any stage.
    ''' </summary>
    Public Sub recordPressure(ByRef Outputfile As StreamWriter, ByRef stg As Integer)

        Exit Sub

    End Sub


    Public Sub recordContraction(ByRef Outputfile As StreamWriter, ByRef stg As Integer)
        For i = 0 To TunnelNodes.Count - 1
            ' The body runs at most once per stage, for the first node, because of the Exit For
            ' below, and only when the first lining contracts in stg.
            If TunnelSection.ControlableSegmentsEx(0).linings(0).stg_hasContraction(stg) Then

                ' Total contraction quantity: the area of Areas(0) times the stage's contraction
                ' value.
                Dim Fcontraction As Double = TunnelSection.Areas(0).calcArea * TunnelSection.ControlableSegmentsEx(0).linings(0).stg_Contraction(stg)

                TunnelSection.Areas(0).calcCentroid()
                ' The area centroid is shifted by the tunnel centre before it is used as the
                ' reference point for the normals.
                Dim Fxy As Double(,) = contractionShape(i, TunnelSection.Areas(0).Xc + xc, TunnelSection.Areas(0).Yc + yc)

                ' PP divides the contraction quantity by the band area that the unit-shape nodal
                ' vectors sweep.
                Dim PP As Double = Fcontraction / contractionDisplacement(i, Fxy)

                For j = 0 To Fxy.GetUpperBound(0)

                Next j

                Exit For

            End If
        Next

    End Sub
#Region "contractCalc"
    ''' <summary>
    ''' Returns an 80×2 array of nodal vectors. Each segment adds half its length times its unit
    ''' normal to both of its end nodes, so each node collects contributions from two segments.
    ''' </summary>
    Function contractionShape(ByVal i As Integer, ByVal xcA As Double, ByVal ycA As Double)

        Dim FXYc(TunnelNodes.Count - 1, 1) As Double

        For j = 0 To TunnelNodes.Count - 2
            Dim L, Deltax, Deltay, nx, ny, ccw As Double

            L = Math.Sqrt((TunnelNodes(j).x - TunnelNodes(j + 1).x) ^ 2 + (TunnelNodes(j).y - TunnelNodes(j + 1).y) ^ 2)

            ' For a vertical segment the normal is horizontal, with its sign taken from the
            ' segment's y direction. Otherwise the normal is (−Δy/Δx, 1) normalised.
            If TunnelNodes(j + 1).x = TunnelNodes(j).x Then
                nx = 1 * (-Math.Sign(TunnelNodes(j + 1).y - TunnelNodes(j).y))
                ny = 0
            Else
                Deltax = TunnelNodes(j + 1).x - TunnelNodes(j).x
                Deltay = TunnelNodes(j + 1).y - TunnelNodes(j).y

                nx = -1 * Deltay / Deltax
                ny = 1 / Math.Sqrt(1 ^ 2 + nx ^ 2)
                nx = nx / Math.Sqrt(1 ^ 2 + nx ^ 2)
            End If

            ' ccw is +1 when the normal points toward (xcA, ycA) and −1 when it points away, so
            ' contributions are flipped toward that point.
            ccw = Math.Sign(nx * (xcA - TunnelNodes(j).x) + ny * (ycA - TunnelNodes(j).y))

            ' Example: with R = 5 each segment is 2·5·sin(π/80) ≈ 0.393 long, so each end receives
            ' 0.196 times the signed normal.
            FXYc(j, 0) = FXYc(j, 0) + L / 2 * nx * ccw
            FXYc(j, 1) = FXYc(j, 1) + L / 2 * ny * ccw
            FXYc(j + 1, 0) = FXYc(j + 1, 0) + L / 2 * nx * ccw
            FXYc(j + 1, 1) = FXYc(j + 1, 1) + L / 2 * ny * ccw

        Next j

        ' The closing segment from node 79 to node 0 is handled separately. Its contribution is
        ' added with a factor of 1 rather than ccwf.
        Dim Lf, Deltaxf, Deltayf, nxf, nyf, ccwf As Double
        Lf = Math.Sqrt((TunnelNodes(TunnelNodes.Count - 1).x - TunnelNodes(0).x) ^ 2 + (TunnelNodes(TunnelNodes.Count - 1).y - TunnelNodes(0).y) ^ 2)

        Deltaxf = TunnelNodes(0).x - TunnelNodes(TunnelNodes.Count - 1).x
        Deltayf = TunnelNodes(0).y - TunnelNodes(TunnelNodes.Count - 1).y

        nxf = -1 * Deltayf / Deltaxf
        nyf = 1 / Math.Sqrt(1 ^ 2 + nxf ^ 2)
        nxf = nxf / Math.Sqrt(1 ^ 2 + nxf ^ 2)

        ccwf = Math.Sign(((TunnelNodes(0).x - TunnelNodes(TunnelNodes.Count - 1).x) * (ycA - TunnelNodes(TunnelNodes.Count - 1).y) - (TunnelNodes(0).y - TunnelNodes(TunnelNodes.Count - 1).y) * (xcA - TunnelNodes(TunnelNodes.Count - 1).x)))

        FXYc(TunnelNodes.Count - 1, 0) = FXYc(TunnelNodes.Count - 1, 0) + Lf / 2 * nxf * 1
        FXYc(TunnelNodes.Count - 1, 1) = FXYc(TunnelNodes.Count - 1, 1) + Lf / 2 * nyf * 1
        FXYc(0, 0) = FXYc(0, 0) + Lf / 2 * nxf * 1
        FXYc(0, 1) = FXYc(0, 1) + Lf / 2 * nyf * 1

        Return FXYc

    End Function

    ''' <summary>
    ''' Sums the signed area between the ring and the ring displaced by Fxy, segment by segment.
    ''' </summary>
    Function contractionDisplacement(ByVal i As Integer, ByVal Fxy As Double(,))

        Dim area As Double
        ' The loop runs for j = 0..78, so the closing segment from node 79 to node 0 is not
        ' summed.
        For j = 0 To Fxy.GetUpperBound(0) - 1

            Dim x1, y1, x2, y2, x3, y3, x4, y4 As Double

            x1 = TunnelNodes(j).x
            y1 = TunnelNodes(j).y
            x2 = TunnelNodes(j + 1).x
            y2 = TunnelNodes(j + 1).y
            x3 = TunnelNodes(j + 1).x + Fxy(j + 1, 0)
            y3 = TunnelNodes(j + 1).y + Fxy(j + 1, 1)
            x4 = TunnelNodes(j).x + Fxy(j, 0)
            y4 = TunnelNodes(j).y + Fxy(j, 1)

            ' Shoelace formula for the quadrilateral made of node j, node j+1 and their displaced
            ' copies. Its sign follows the vertex order, and area starts at 0 as a VB Double.
            area = area + ((x1 * y2 - y1 * x2) + (x2 * y3 - y2 * x3) + (x3 * y4 - y3 * x4) + (x4 * y1 - y4 * x1)) / 2

        Next j


        Return area

    End Function
#End Region
    Public Sub recordFlowStages(ByRef Dir As String)

        Dim fn As String = Dir + "\flowstages.txt"

        Using outputfile As New StreamWriter(fn)

            ' The first line is the water unit weight, g times ConvG. Every stage 0..Nstages is
            ' then written as Dry.
            outputfile.WriteLine("waterRo*g " & DSref.Staging(0).Water.g * DSref.ProjectInfo.ConvG)
            For i = 0 To DSref.Nstages
                outputfile.WriteLine("stage " & i)
                outputfile.WriteLine("Dry")
            Next

        End Using

    End Sub

    Public Sub recordLoads(ByVal dir As String)
        Dim fn As String = dir + "\loads.txt"

        Using outputfile As New StreamWriter(fn)
        End Using
    End Sub

    Public Sub recordTimeHistories(ByVal dir As String)

        'create list of time historied
        Dim fn As String = dir + "\timehistories.txt"

        Using outputfile As New StreamWriter(fn)
            ' The index file lists the TH, THdisp and THvel files, one of each per multiplier, in
            ' that group order. The loops below write those files into the timehistories
            ' subfolder.
            For i = 0 To Project3D.TimeHistoryMultipliers.Count - 1
                outputfile.WriteLine("timehistory /timehistories/TH" & i & ".txt")
            Next
            For i = 0 To Project3D.TimeHistoryMultipliers.Count - 1
                outputfile.WriteLine("timehistory /timehistories/THdisp" & i & ".txt")
            Next
            For i = 0 To Project3D.TimeHistoryMultipliers.Count - 1
                outputfile.WriteLine("timehistory /timehistories/THvel" & i & ".txt")
            Next
        End Using

        'create each timehistory
        'create time history folder
        If Not System.IO.Directory.Exists(dir + "\timehistories") Then
            ' The subfolder is created only if missing, and existing files in it are overwritten
            ' by the StreamWriters.
            System.IO.Directory.CreateDirectory(dir + "\timehistories")
        End If

        For i = 0 To Project3D.TimeHistoryMultipliers.Count - 1
            fn = dir + "\timehistories\TH" & i & ".txt"
            Using outputfile As New StreamWriter(fn)
                Project3D.TimeHistoryMultipliers(i).recordTH("TH" & i & ".txt", i, outputfile)
            End Using
        Next

        For i = 0 To Project3D.TimeHistoryMultipliers.Count - 1
            fn = dir + "\timehistories\THdisp" & i & ".txt"
            Using outputfile As New StreamWriter(fn)
                Project3D.TimeHistoryMultipliers(i).recordTHdisp("THdisp" & i & ".txt", i, outputfile)
            End Using
        Next

        For i = 0 To Project3D.TimeHistoryMultipliers.Count - 1
            fn = dir + "\timehistories\THvel" & i & ".txt"
            Using outputfile As New StreamWriter(fn)
                Project3D.TimeHistoryMultipliers(i).recordTHvel("THvel" & i & ".txt", i, outputfile)
            End Using
        Next
    End Sub


#End Region

#Region "Analysis, Post Processing and importing results"

    ''' <summary>
    ''' Runs the engine on the model and returns the last stage whose results it wrote.
    ''' </summary>
    Public Function RunAnalysis(analysisUrl As String, ModelUrl As String, PostProcessingUrl As String, ByRef FEMengineDIR As String, ByRef algorithm As Integer, ByRef combinealgos As Integer) As Integer
        Dim Info As New ProcessStartInfo
        Info.FileName = (FEMengineDIR & "FEMengine.exe").Replace("\"c, IO.Path.DirectorySeparatorChar) ' as systematicInteractor.RunAnalysis: under Mono a "\" in the path moves the engine's folder
        ' Both paths are quoted so that spaces survive; algorithm and combine are passed as plain
        ' numbers.
        Info.Arguments = """" & ModelUrl & """" & " " & """" & PostProcessingUrl & """" & " " & algorithm & " " & combinealgos
        ' The trailing backslash is trimmed from the working directory.
        Info.WorkingDirectory = analysisUrl.TrimEnd("\"c)
        Info.WindowStyle = ProcessWindowStyle.Normal

        Dim exitcode As Integer
        Using exproc As Process = Process.Start(Info)

        ' Blocks until the engine exits; results are read only afterwards.
        exproc.WaitForExit()

        exitcode = exproc.ExitCode << 24 >> 24 ' the engine's code, read back as the signed byte a process status is on Linux (its -1 arrives as 255)
        End Using
        ' -1: every stage is solved. Any other code is the stage the engine stopped at (the model's
        ' stage i is the section's stage i): its results are written, those of later stages are not.
        Select Case exitcode
            Case -1
                Return DSref.GetNumberOfStages()
            Case Else
                Return exitcode
        End Select
    End Function

    ''' <summary>
    ''' Stages are read in ascending order because importDisp adds each stage's increments to the
    ''' stored totals of the previous stage. Each stage needs OUTdisp{stg}.txt and
    ''' OUTstress{stg}.txt in resultsUrl.
    ''' </summary>
    Public Sub import(ByVal resultsUrl As String, ByRef Results As List(Of TunnelSegmentResults), ByVal lastStage As Integer)
        '1. import displacements
        For stg = 0 To lastStage
            Dim dispFile As String = resultsUrl & "/OUTdisp" & stg & ".txt"
            Using Dispsr As New StreamReader(dispFile)
            ' Displacements are converted with ConvLD and are accumulated rather than reset.
            importDisp(stg, Results, Dispsr, DSref.ProjectInfo.ConvLD, False)
            End Using
        Next

        For stg = 0 To lastStage
            '2. import stresses
            Dim stressFile As String = resultsUrl & "/OUTstress" & stg & ".txt"
            Using stressSr As New StreamReader(stressFile)
            importStress(stg, Results, stressSr)
            End Using
        Next

    End Sub
    Friend Sub redimResults(ByRef Results As List(Of TunnelSegmentResults))

        For i = 0 To TunnelLinings.GetUpperBound(0)
            ' Each lining's results are sized from the node count. InitializeCoordinates then
            ' writes index TunnelNodes.Count, so the sized arrays must accept index 80.
            Results(i).RedimTunnelResults(Me.TunnelNodes.Count)
        Next

        InitializeCoordinates(Results)

    End Sub
    ''' <summary>
    ''' Copies the node coordinates into every lining's results and repeats node 0 at index 80 so
    ''' the ring closes.
    ''' </summary>
    Public Sub InitializeCoordinates(ByRef wres As List(Of TunnelSegmentResults))

        For i = 0 To Me.TunnelNodes.Count - 1
            For j = 0 To Me.TunnelLinings.GetUpperBound(0)
                wres(j).x(i) = Me.TunnelNodes(i).x
                wres(j).y(i) = Me.TunnelNodes(i).y
            Next
        Next
        For j = 0 To Me.TunnelLinings.GetUpperBound(0)
            wres(j).x(Me.TunnelNodes.Count) = Me.TunnelNodes(0).x
            wres(j).y(Me.TunnelNodes.Count) = Me.TunnelNodes(0).y
        Next
    End Sub
    ''' <summary>
    ''' Reads one line per node; columns 0 and 1 are the x and y displacement, scaled by ConvLD.
    ''' </summary>
    Friend Sub importDisp(ByRef stg As Integer, ByRef wres As List(Of TunnelSegmentResults), ByRef sr As StreamReader, ByRef ConvLD As Double, ByRef resetDisp As Boolean)
        Dim row() As String
        For i = 0 To Me.TunnelNodes.Count - 1
            row = sr.ReadLine.Split({" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)

            For j = 0 To Me.TunnelLinings.GetUpperBound(0)
                ' At stage 0 the values are stored directly. At later stages they are added to the
                ' previous stage, so ConvLD = 1000, row 0.002 and a previous dx of 3 give 5.
                ' Inactive linings keep whatever their entries held.
                If stg = 0 And Not resetDisp Then
                    If TunnelSection.ControlableSegmentsEx(0).linings(j).stg_Activity(stg) Then
                        wres(j).dx(i, stg) = ConvLD * CDbl(row(0))
                        wres(j).dy(i, stg) = ConvLD * CDbl(row(1))
                    End If
                ElseIf resetDisp Then

                    ' With resetDisp the line is still read, so the file position advances, but
                    ' zero is stored for every lining.
                    wres(j).dx(i, stg) = 0 * ConvLD * CDbl(row(0))
                    wres(j).dy(i, stg) = 0 * ConvLD * CDbl(row(1))
                Else
                    If TunnelSection.ControlableSegmentsEx(0).linings(j).stg_Activity(stg) Then
                        wres(j).dx(i, stg) = wres(j).dx(i, stg - 1) + ConvLD * CDbl(row(0))
                        wres(j).dy(i, stg) = wres(j).dy(i, stg - 1) + ConvLD * CDbl(row(1))
                    End If
                End If

            Next

        Next

        ' Index 80 mirrors node 0 so the closed ring's displacements match its coordinates.
        For j = 0 To Me.TunnelLinings.GetUpperBound(0)

            wres(j).dx(Me.TunnelNodes.Count, stg) = wres(j).dx(0, stg)
            wres(j).dy(Me.TunnelNodes.Count, stg) = wres(j).dy(0, stg)

        Next

    End Sub
    ''' <summary>
    ''' Reads one line per beam, lining by lining, in the beam order written by recordElements. Nre
    ''' advances with j, so lining j fills wres(j).
    ''' </summary>
    Friend Sub importStress(ByRef stg As Integer, ByRef wres As List(Of TunnelSegmentResults), ByRef sr As StreamReader)
        Dim row() As String
        Dim Nre As Integer = 0

        For j = 0 To Me.TunnelLinings.GetUpperBound(0)

            For i = 0 To Me.TunnelLinings(j).Count - 2
                ' Columns 1–3 are the axial force, shear and moment at end i, and columns 4–6 are
                ' the same at end j. Ni, Qj and Mj keep the file sign; Nj, Qi and Mi are negated.
                row = sr.ReadLine.Split({" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)

                ' End i of beam i goes to point i and end j goes to point i+1, so adjacent beams
                ' fill the i-side and j-side arrays at the shared node.
                wres(Nre).Ni(i, stg) = CDbl(row(1))
                wres(Nre).Nj(i + 1, stg) = -CDbl(row(4))
                wres(Nre).Qi(i, stg) = -CDbl(row(2))
                wres(Nre).Qj(i + 1, stg) = CDbl(row(5))
                wres(Nre).Mi(i, stg) = -CDbl(row(3))
                wres(Nre).Mj(i + 1, stg) = CDbl(row(6))

            Next

            ' The closing beam is read separately and its end j fills point 80, the repeated node
            ' 0.
            row = sr.ReadLine.Split({" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)

            wres(Nre).Ni(Me.TunnelLinings(j).Count - 1, stg) = CDbl(row(1))
            wres(Nre).Nj(Me.TunnelLinings(j).Count - 1 + 1, stg) = -CDbl(row(4))
            wres(Nre).Qi(Me.TunnelLinings(j).Count - 1, stg) = -CDbl(row(2))
            wres(Nre).Qj(Me.TunnelLinings(j).Count - 1 + 1, stg) = CDbl(row(5))
            wres(Nre).Mi(Me.TunnelLinings(j).Count - 1, stg) = -CDbl(row(3))
            wres(Nre).Mj(Me.TunnelLinings(j).Count - 1 + 1, stg) = CDbl(row(6))
            ' Extremes for this lining and stage are computed only after all its beams are read.
            wres(Nre).calculateMinMax(stg)
            Nre = Nre + 1
        Next

    End Sub

#End Region

End Class
End Namespace
