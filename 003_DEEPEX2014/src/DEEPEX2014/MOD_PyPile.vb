' Builds and runs lateral analyses of a pile group in which p-y piles are tied to one pile-cap
' slab, and sets up each pile's soil layers and sections. Pilegroup has two routes. CreateTclModel
' writes a Tcl script to file channel 1, runs it and, when the exit code is zero, reads the
' results back into RES stress points. RunPilegroupPY_DeepFEM instead assembles an in-memory 3D
' model from Project3D and copies pile and spring properties back. Both routes use one index i
' across Pypiles, xc, yc, RES and helicalpiles, so these lists must be aligned and
' DefineSlabandPiles must run first.
Imports System.Collections.Generic

Namespace DEEPEX2014
Partial Public Module MOD_PyPile
    ''' <summary>
    ''' Entry i of xc and yc is the plan position of the head of Pypiles(i) on the slab.
    ''' </summary>
    Public Class Pilegroup
        Public Pypiles As New List(Of PyPile)
        Public slab As New PilegroupSlab
        Public xc As New List(Of Single)
        Public yc As New List(Of Single)
        ''' <summary>
        ''' Replaces the coordinate lists and passes slab size, material and pile positions to
        ''' slab.modify before createSlab. Piles are appended rather than replaced, so calling this
        ''' again adds a second set to Pypiles.
        ''' </summary>
        Public Sub DefineSlabandPiles(Lx, Ly, h, E, v, piles, xc, yc)
            Me.xc = xc
            Me.yc = yc
            slab.modify(h, E, v, Lx, Ly, xc, yc)
            slab.createSlab()
            For i = 0 To piles.count - 1
                Pypiles.Add(piles(i))
            Next
        End Sub
        Public Function CreateTclModel(tclSaveDir As String, tclfileName As String, ByRef helicalpiles As List(Of Helical_Pile), ByRef RES() As HelicalPileResults, ByRef ist As Integer, ByRef NonHelicalSections As List(Of Object), ByRef MyI As ProjectInformation) As Integer
            ' Channel 1 is closed first and any error is ignored, so a script left open by an
            ' earlier run does not block FileOpen.
            Try : FileClose(1) : Catch ex As Exception : End Try
            Dim NameTCLscript As String
            'write the file TCL
            NameTCLscript = tclSaveDir & tclfileName & ".tcl"
            FileOpen(1, NameTCLscript, OpenMode.Output)
            ' Three dimensions with six degrees of freedom per node: three translations and three
            ' rotations.
            PrintLine(1, "model BasicBuilder -ndm 3 -ndf 6")
            PrintLine(1, "uniaxialMaterial Elastic 10000001 0.0001")
            Dim MeshLoX, MeshLoY, LengthY, Options As Integer
            ' The four integers start at zero, and whatever slab.ModelTCL leaves in them is what
            ' every pile mesh below receives.
            slab.ModelTCL(MeshLoX, MeshLoY, LengthY, Options)
            For i = 0 To Pypiles.Count - 1
                'define slab and pile cap nodes
                Dim nextID = i + 1

                ' Each pile is meshed against the stress points of stage ist in its own RES entry.
                Pypiles(i).ParseMeshPilegroup(LengthY, MeshLoX, MeshLoY, Options, RES(i).StressPoints(ist), ist, RES(i).MyTipPlate, RES(i).MyPlates, NonHelicalSections, MyI)
                ' The returned node ID is the pile-head node that the equalDOF line ties to the
                ' slab node at the pile's xc, yc.
                Dim PILEID = Pypiles(i).ModelTclPilegroup(helicalpiles(i), MeshLoX, Options, nextID)
                'tie the pile to pile cap node
                If Pypiles(i).lateralinfo.HeadIsFixedForRotation = True Then
                    PrintLine(1, "equalDOF " & slab.getNode(xc(i), yc(i)) & "  " & PILEID & " 1 2 3 4 5 6")
                Else
                    PrintLine(1, "equalDOF " & slab.getNode(xc(i), yc(i)) & "  " & PILEID & " 1 2 3")
                End If
            Next
            ' The slab loads written by LoadTCL sit inside this braced pattern, so the closing
            ' brace must follow them.
            PrintLine(1, "pattern" & vbTab & "Plain 1 Linear {")

            'load conditions
            slab.LoadTCL()
            PrintLine(1, "}")

            ' Recorders are written after the load pattern; first the analysis, then the slab,
            ' then one block per pile keyed by its index.
            recordStaticANalysis()
            slab.RecordTCL()
            'pile group results
            For i = 0 To Pypiles.Count - 1
                Pypiles(i).RecordersTclPileroup(i)
            Next
            'close filewriter
            FileClose(1)

            RunTcl(tclSaveDir, tclfileName)
            ' The run's exit code is read back from the save directory.
            Dim exitCodeFEM = getExitCode(tclSaveDir)
            ' A nonzero code returns at once and no results are parsed, so the following check is
            ' always true when reached.
            If exitCodeFEM <> 0 Then Return exitCodeFEM
            If exitCodeFEM = 0 Then
                For i = 0 To Pypiles.Count - 1
                    ' Pile i reads its recorder output from tclSaveDir into stage ist of RES(i),
                    ' including its p-y curves.
                    Pypiles(i).analysisResultsPilegroup(i, RES(i).StressPoints(ist), tclSaveDir, RES(i).LateralPY(ist).PY, MyI)
                Next
            End If

            Return exitCodeFEM

        End Function
        ''' <summary>
        ''' Returns 0 when stage 0 is calculated and -3 otherwise. The slab and pile mesh here come
        ''' from the shared Project3D rather than a script file.
        ''' </summary>
        Function RunPilegroupPY_DeepFEM(ByRef helicalpiles As List(Of Helical_Pile), ByRef RES() As HelicalPileResults, ByRef ist As Integer, ByRef MyI As ProjectInformation)
            For i = 0 To Pypiles.Count - 1
                ' Meshing here passes zeros for the four mesh integers and uses the global
                ' Project3D section list.
                Pypiles(i).ParseMeshPilegroup(0, 0, 0, 0, RES(i).StressPoints(ist), ist, RES(i).MyTipPlate, RES(i).MyPlates, _
                                              Project3D.NonHelicalSections, MyI)
            Next
            Dim noDecimals = 2
            Dim numberofspringsPerPile As Integer = 2
            Dim STP = 0
            ' With STP = 0 the array has the single index 0, and Repeat fills that one entry with
            ' True, so the single stage is active for every element.
            Dim listOFSPTAltnx(STP) As Boolean
            listOFSPTAltnx = Enumerable.Repeat(Of Boolean)(True, STP + 1).ToArray

            ' The water unit weight is taken from the first stage of the first design section and
            ' scaled by ConvG.
            Dim myFEmodel As New systematicFEMmodel3D(Project3D.DesignSections(0).Staging(0).Water.g * Project3D.GeneralInfo.ConvG, STP)
            myFEmodel.IgnoreSoil = True
            myFEmodel.project = Project3D
            myFEmodel.DryAnalysis = True
            myFEmodel.IgnoreGF_localProperties = True
            ' Every stage is switched to the line-search algorithm with a relative substep
            ' tolerance of 0.01.
            For i = 0 To myFEmodel.Stage_Properties.Count - 1
                myFEmodel.Stage_Properties(i).Algorithm = myFEmodel.Stage_Properties(i).algorithm_linesearch
                myFEmodel.Stage_Properties(i).FE_SubStepRelativeTolerance = 0.01
            Next

            'end 3D project variables
            Dim ispulledOUT As Boolean = (helicalpiles.Count > 0)
            If ispulledOUT = True Then

                ' The slab elevation is set to the first mesh node of the first pile, rounded to
                ' two decimals; for example, 12.3456 becomes 12.35.
                slab.zc = Math.Round(Pypiles(0).PileNodes(0).z, noDecimals)


            End If
            Dim MySlab = slab.getFEslab("Pilecap", listOFSPTAltnx)

            Dim myFoundation As New FEfoundation3D("foundation", MySlab, True)

            ' Material tag 1 is given three points that lie on a line of slope one through the
            ' origin.
            myFEmodel.UniaxialMaterials.Add(New FEUniaxialMultiLinearElastic(1, {-1, 0, +1}, {-1, 0, +1}))
            For ii = 0 To Pypiles.Count - 1
                Dim ListOfBeamsinPile As New List(Of FEgenericBeam3D)
                Dim ListOfpileElements As List(Of FEbeamEuler3D) = Pypiles(ii).ListOfPileElements(helicalpiles(ii))
                For i = 0 To ListOfpileElements.Count - 1
                    ' The segment end nodes are taken at the start length Li and end length Lf of
                    ' segment i along this pile.
                    Dim NODE1 = helicalpiles(ii).getNodeAtL(helicalpiles(ii).Li(i).Li)
                    Dim NODE2 = helicalpiles(ii).getNodeAtL(helicalpiles(ii).Li(i).Lf)

                    ' Every pile is shifted by the offset of pile 0, which is its first mesh node
                    ' z minus its Z. For example, a node z of 10 and a Z of 0 raise both ends by
                    ' 10.
                    NODE1.z += (Pypiles(0).PileNodes(0).z - helicalpiles(0).Z)
                    NODE2.z += (Pypiles(0).PileNodes(0).z - helicalpiles(0).Z)

                    ' The section's NonHelicalIndex selects the section used for the graphic
                    ' object.
                    Dim PileGraphics = myFEmodel.getPileGraphicOjbject(Project3D.NonHelicalSections(helicalpiles(ii).Li(i).NonHelicalIndex), Color.IndianRed)
                    ' End coordinates are rounded to two decimals, the same precision used for
                    ' slab.zc.
                    Dim ElementBeam = New FEgenericBeam3D("MyPile" & ii & "sec" & i, 0, Math.Round(NODE1.x, noDecimals), Math.Round(NODE1.y, noDecimals), Math.Round(NODE1.z, noDecimals), Math.Round(NODE2.x, noDecimals), Math.Round(NODE2.y, noDecimals), Math.Round(NODE2.z, noDecimals), listOFSPTAltnx, PileGraphics, False)

                    ' Stiffness comes from ListOfpileElements(i), paired by index with Li(i), so
                    ' both lists must have the same length.
                    ElementBeam.ModifyProperties(ListOfpileElements(i).E, ListOfpileElements(i).G, ListOfpileElements(i).A, _
                                                ListOfpileElements(i).Iy, ListOfpileElements(i).Iz, ListOfpileElements(i).J, 0, 0)


                    ListOfBeamsinPile.Add(ElementBeam)
                Next

                ' The pile is built from its beam segments in the order of Li.
                Dim myPile As New FEpile3D("MyPile" & ii, listOFSPTAltnx, ListOfBeamsinPile)

                If Pypiles(ii).lateralinfo.HeadIsFixedForRotation = True Then
                    ' This is the rotation-fixed head: all six connection values to the slab are
                    ' 90000000.
                    myPile.pileSegments(0).addBeamToSlabConnection(myFoundation.slab.tag, 2, 90000000, 90000000, 90000000, 90000000, 90000000, 90000000)
                Else
                    ' This is the free-rotation head: the last three connection values drop to 10,
                    ' so the head is far softer in those three components than in the first three.
                    myPile.pileSegments(0).addBeamToSlabConnection(myFoundation.slab.tag, 2, 90000000, 90000000, 90000000, 10, 10, 10)
                End If
                ' The pile's uniaxial materials are recorded into the model using the ys of its
                ' first segment.
                Pypiles(ii).recordUniaxialMatsDeepFEM(myFEmodel, myPile, helicalpiles(ii), noDecimals, myPile.pileSegments(0).ys)
                myFoundation.AddPile(myPile)
            Next

            myFEmodel.foundations.Add(myFoundation)
            ' The steps must run in this order: mesh, construct, add recorders, then analyse.
            myFEmodel.GenerateMesh()
            myFEmodel.ConstructModel()
            myFEmodel.RecordModel()
            myFEmodel.RunAnalysis(False, False, True)
            If myFEmodel.IsCalculated(STP) = True Then
                myFEmodel.readResults(STP)
                For i = 0 To helicalpiles.Count - 1
                    ' foundations(0).piles(i) matches Pypiles(i) because the piles were added to
                    ' the foundation in index order.
                    Pypiles(i).ParsePilePropertiesToStressPoint(RES(i).StressPoints(ist), myFEmodel.foundations(0).piles(i), MyI)
                    Pypiles(i).ParsePYspringPropertiesToStressPoint(RES(i).StressPoints(ist), myFEmodel.foundations(0).piles(i), MyI)
                Next
                Return 0
            Else
                Return -3
            End If
        End Function
    End Class
    Partial Public Class PyPile

        Dim SoilLayers As New List(Of Layer)                                        'soil layers
        Dim PileSections As New List(Of Section)                                    'pile sections
        Public PileNodes As New List(Of meshNodePY)                                 'pile nodes
        Dim restrictedNodes As New List(Of meshNodePY)                              'boundary conditions
        Dim PileElements As New List(Of meshElement)                                'pile beam elements
        Dim PYElements As New List(Of meshElement)                                  'zeroLength elements
        Dim PZElements As New List(Of meshElement)                                  'zeroLength elements
        Dim PZPlateElements As New List(Of meshElement)                             'zeroLength elements
        Dim PZTipPlateElement As New List(Of meshElement)                           'zero length element at the tip
        Dim PointLoads As New List(Of ForceLoad)                                    'nodal loads
        Dim TrapezoidalLoads As New List(Of trapezoidload)                          'trapezoidal load for all elements
        Dim materials As New List(Of material)
        Dim SoilLayersBySTP As New List(Of Layer)
        Dim Lop As Double


        Dim IsHelical As Boolean
        Public DepthPushOver As Double
        ''' <summary>
        ''' When True, ImplementGeorgiadisCorrection is meant to adjust the depths of deeper layers.
        ''' </summary>
        Private IncludeGeorgiadisCoff As Boolean = False
        ''' <summary>
        ''' Holds pile.Angle minus 90, as set in addPileProperties.
        ''' </summary>
        Private theta As Single = 0
        Private phi As Single = 0
        Private vector As Single
        Private Waterlevel As Single
        Private gw As Single
        Private externalS As Single
        Private externalF As Single
        Private groutS As Single
        Private groutF As Single
        Private hasexternal As Integer = 0
        Private hasgrouting As Integer = 0
        Private UseSoilPropertiesFromStressPoints As Boolean = False

        ''' <summary>
        ''' Stores the lateral settings with AnalysisType overwritten, and copies the SPT/CPT
        ''' estimation choice into the local flag.
        ''' </summary>
        Public Sub inputGeneral(assum As MOD_HelicalPileAnalysisSettings.LateralPileAnalysisAssumptions, LatAnalysisType As Integer)
            lateralinfo = assum
            lateralinfo.AnalysisType = LatAnalysisType
            UseSoilPropertiesFromStressPoints = assum.EstimatePropertiesFromSPTOrCPT
        End Sub

        Public Sub georgiadisCoeff(ENABLE)
            IncludeGeorgiadisCoff = ENABLE
        End Sub

        ''' <summary>
        ''' Must be called before layers are added, because addSoilLayer splits layers at Waterlevel
        ''' and addselectedsoil passes gw to every layer.
        ''' </summary>
        Public Sub addWaterTable(h, gwater, ByRef MyI)
            Waterlevel = h
            gw = MyI.ConvG * gwater
        End Sub

        ''' <summary>
        ''' Elevations fall with depth, from zinit at the top to zend at the bottom. The first layer
        ''' records Depth0 and starts with zero vertical stress; each later layer starts from the
        ''' previous layer's bottom stress.
        ''' </summary>
        Public Sub addSoilLayer(ByRef soil1 As MODsoils.Soil, zinit As Single, zend As Single, ByRef MyI As ProjectInformation)
            Dim stressV As Single
            If SoilLayers.Count = 0 Then
                stressV = 0
                Depth0 = zinit
            End If
            If SoilLayers.Count <> 0 Then stressV = SoilLayers(SoilLayers.Count - 1).BottomStress()
            ' A water table strictly inside the layer splits it into two layers. For example,
            ' zinit 10, zend 4 and water 7 give a dry layer from 10 to 7 and a submerged layer
            ' from 7 to 4, and the second continues from the first one's bottom stress.
            If Waterlevel < zinit And Waterlevel > zend Then
                addselectedsoil(soil1, zinit, Waterlevel, stressV, False, MyI)
                SoilLayers(SoilLayers.Count - 1).zo = Depth0
                addselectedsoil(soil1, Waterlevel, zend, SoilLayers(SoilLayers.Count - 1).BottomStress(), True, MyI)
                SoilLayers(SoilLayers.Count - 1).zo = Depth0
            ElseIf zinit <= Waterlevel Then
                addselectedsoil(soil1, zinit, zend, stressV, True, MyI)
                SoilLayers(SoilLayers.Count - 1).zo = Depth0
            Else
                addselectedsoil(soil1, zinit, zend, stressV, False, MyI)
                SoilLayers(SoilLayers.Count - 1).zo = Depth0
            End If
        End Sub

        ''' <summary>
        ''' Depth0 is not reset here, but the next addSoilLayer call sets it again because the list
        ''' is then empty.
        ''' </summary>
        Public Sub clearSoilLayers()
            SoilLayers.Clear()
        End Sub

        ''' <summary>
        ''' PYmodel selects the curve family: 0 SandAPI, 1 SandReese, 2 siltReese, 3
        ''' StiffClayReeseNW, 4 StiffClayReeseW, 5 weakRockReese and 6 ClayMatlock. Any other value
        ''' adds no layer.
        ''' </summary>
        Public Sub addselectedsoil(ByRef soil As MODsoils.Soil, zinit As Single, zend As Single, stressV As Single, isUnderwater As Boolean, ByRef MyI As ProjectInformation)
            Dim ConvG, ConvFSUB As Double
            Dim ConvC As Double = MyI.ConvC
            ConvG = MyI.ConvG
            ConvFSUB = MyI.ConvFSUB
            Select Case soil.PYmodel
                Case 0
                    SoilLayers.Add(New SandAPI)
                    SoilLayers(SoilLayers.Count - 1).UnderWater = isUnderwater
                    ' Unit weights are scaled by ConvG, strengths by ConvC and kReese by ConvFSUB
                    ' before they reach the layer.
                    SoilLayers(SoilLayers.Count - 1).inputSandAPI(gw, zinit, zend, soil.FR, stressV, soil.gt * ConvG, lateralinfo.IsCyclicLoading, soil.kReese * ConvFSUB)
                Case 6
                    SoilLayers.Add(New ClayMatlock)
                    SoilLayers(SoilLayers.Count - 1).UnderWater = isUnderwater
                    SoilLayers(SoilLayers.Count - 1).inputClayMatlock(gw, zinit, zend, soil.Su * ConvC, stressV, soil.gt * ConvG, 0.5, soil.e50, lateralinfo.IsCyclicLoading)
                Case 1
                    SoilLayers.Add(New SandReese)
                    SoilLayers(SoilLayers.Count - 1).UnderWater = isUnderwater
                    SoilLayers(SoilLayers.Count - 1).inputSandReese(gw, zinit, zend, soil.FR, stressV, soil.gt * ConvG, lateralinfo.IsCyclicLoading, soil.kReese * ConvFSUB)
                Case 2
                    SoilLayers.Add(New siltReese)
                    SoilLayers(SoilLayers.Count - 1).UnderWater = isUnderwater
                    SoilLayers(SoilLayers.Count - 1).inputSiltReese(gw, zinit, zend, soil.FR, soil.c * ConvC, stressV, soil.gt * ConvG, lateralinfo.IsCyclicLoading, soil.kReese * ConvFSUB)
                Case 5
                    SoilLayers.Add(New weakRockReese)
                    SoilLayers(SoilLayers.Count - 1).UnderWater = isUnderwater
                    SoilLayers(SoilLayers.Count - 1).inputweakRockReese(gw, zinit, zend, soil.RockQu, stressV, soil.gt * ConvG, soil.E, 0, 0.0005)
                Case 4
                    SoilLayers.Add(New StiffClayReeseW)
                    SoilLayers(SoilLayers.Count - 1).UnderWater = isUnderwater
                    SoilLayers(SoilLayers.Count - 1).inputStiffClayW(gw, zinit, zend, soil.Su * ConvC, stressV, soil.gt * ConvG, soil.e50, lateralinfo.IsCyclicLoading)
                Case 3
                    SoilLayers.Add(New StiffClayReeseNW)
                    SoilLayers(SoilLayers.Count - 1).UnderWater = isUnderwater
                    SoilLayers(SoilLayers.Count - 1).inputStiffClayNW(gw, zinit, zend, soil.Su * ConvC, stressV, soil.gt * ConvG, 0.5, soil.e50, lateralinfo.IsCyclicLoading, lateralinfo.NoCycles)
            End Select
        End Sub

        ''' <summary>
        ''' Needs at least one layer. Rsum accumulates the ultimate resistance of all layers above
        ''' the current one.
        ''' </summary>
        Public Sub ImplementGeorgiadisCorrection(ZgroundTop As Double)
            Dim Rsum As Double
            Dim factor As Double = 1
            Rsum = SoilLayers(0).Rult(ZgroundTop, SoilLayers(0).zf, factor, 0, 40)
            For i = 1 To SoilLayers.Count - 1
                ' newtonRapshon returns the depth zeq at which this layer's own curve would carry
                ' Rsum. zgeor is that depth minus the layer's actual depth below ZgroundTop.
                Dim zeq As Double = SoilLayers(i).newtonRapshon(SoilLayers(i).zi - ZgroundTop, Rsum, factor)
                SoilLayers(i).zgeor = zeq - (SoilLayers(i).zi - ZgroundTop)
                ' The shift is discarded, and set to zero, whenever it exceeds the layer's offset
                ' below zo, or whenever the solve gives an infinite or NaN value.
                If SoilLayers(i).zgeor + (SoilLayers(i).zi - SoilLayers(i).zo) > 0 Then SoilLayers(i).zgeor = 0
                If Double.IsInfinity(SoilLayers(i).zgeor) Then SoilLayers(i).zgeor = 0
                If Double.IsNaN(SoilLayers(i).zgeor) Then SoilLayers(i).zgeor = 0
                Rsum = Rsum + SoilLayers(i).Rult(SoilLayers(i).zi, SoilLayers(i).zf, factor, 0, 40)
            Next
        End Sub

        ''' <summary>
        ''' The pile angle is stored as an offset from 90; for example, an Angle of 90 gives theta 0
        ''' and an Angle of 60 gives -30.
        ''' </summary>
        Public Sub addPileProperties(ByRef section As MOD_Helical.Helical_Anchor, ByRef pile As Helical_Pile, ByRef NonHelicalSections As List(Of Object), ByRef MyI As ProjectInformation, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            IsHelical = pile.isHelical
            theta = pile.Angle - 90
            If IsHelical Then
                helicalProperties(section, pile, MyI)
            Else
                NonHelicalProperties(pile, NonHelicalSections, MyI, P3)
            End If
        End Sub

        Public Sub helicalProperties(ByRef section As MOD_Helical.Helical_Anchor, ByRef pile As Helical_Pile, ByRef MyI As ProjectInformation)
            If lateralinfo.NonLinearPile Then
                nonlinearpiles(section, pile, MyI)
            Else
                linearPiles(section, pile, MyI)
            End If
        End Sub

        Public Sub NonHelicalProperties(ByRef pile As Helical_Pile, ByRef NonHelicalSections As List(Of Object), ByRef MyI As ProjectInformation, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            ' Lop and Li are taken from the pile so that section i - 1 pairs with segment Li(i -
            ' 1).
            Lop = pile.Z
            Li = pile.Li
            If lateralinfo.NonLinearPile Then
                nonlinearpilesNH(pile, NonHelicalSections, MyI, P3)
            Else
                For i = 1 To Li.Count
                    Dim convE As Double
                    ' Areas scale with ConvDX squared and inertias with ConvDX to the fourth; for
                    ' example, a ConvDX of 1000 gives a convA of 1e6 and a convI of 1e12.
                    Dim convI As Double = Math.Pow(MyI.ConvDX, 4)
                    Dim convA As Double = Math.Pow(MyI.ConvDX, 2)
                    Dim convD As Double = MyI.ConvDX
                    ' In unit system 1, or with diameters in millimetres, E is scaled by 1 /
                    ' ConvDX squared (1e-6 for a ConvDX of 1000); otherwise ConvE is used.
                    If MyI.UnitSystem = 1 Or MyI.UnitD = MyI.UnitMM Then
                        convE = 1 / Math.Pow(MyI.ConvDX, 2)
                    Else
                        convE = MyI.ConvE
                    End If
                    PileSections.Add(NonHelicalSections(Li(i - 1).NonHelicalIndex).getElasticSection(i - 1, convA, convD, convE, convI))
                Next
            End If
        End Sub

        ''' <summary>
        ''' Only the sections are cleared; Lop and Li keep the values of the last pile.
        ''' </summary>
        Public Sub clearPileProperties()
            PileSections.Clear()
        End Sub
    End Class

End Module
End Namespace
