Imports DEEPEX2014.MOD_HelicalPileAnalysisSettings
Imports DEEPEX2014.MOD_HelicalPileResults
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.misModule
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_PyPile

    Partial Public Class PyPile


        ''' <summary>
        ''' The index is appended to every file name so that each pile of a group writes its own set
        ''' of files. These names must match the ones read in analysisResultsPilegroup.
        ''' </summary>
        Public Sub RecordersTclPileroup(ByVal index)
            'RECORDERS
            'record DISP NODES
            PrintLine(1, ("set Disp  [ open " + """" + "disp" & index & ".txt" & """" + " w+]")) 'opens the file, if does not exists it will create it
            ' The loop runs from the first id up to, but excluding, the last id + 1. It assumes
            ' the ids are ascending and contiguous in list order, and an empty list throws here.
            ' Each node writes one line to the file.
            PrintLine(1, "for {set i " & Me.PileNodes.Item(0).id & "} {" & "$i < " & Me.PileNodes.Item(Me.PileNodes.Count - 1).id + 1 & "} {incr i} {") 'loop creating the text to print the data to the file
            PrintLine(1, "puts $Disp [nodeDisp $i]") 'print nodal displacements
            PrintLine(1, "}")
            PrintLine(1, "close $Disp")


            PrintLine(1, ("set stressPile  [ open " + """" + "stressPile" & index & ".txt" & """" + " w+]")) 'opens the file, if does not exists it will create it
            PrintLine(1, "for {set i " & Me.PileElements.Item(0).id & "} {" & "$i < " & Me.PileElements.Item(Me.PileElements.Count - 1).id + 1 & "} {incr i} {") 'loop creating the text to print the data to the file
            PrintLine(1, "puts $stressPile [eleResponse $i  localForces]") 'print element force of piles, including timoshenko beam theory shear term
            PrintLine(1, "}")
            PrintLine(1, "close $stressPile")

            PrintLine(1, ("set stressPY  [ open " + """" + "StressPY" & index & ".txt" & """" + " w+]")) 'opens the file, if does not exists it will create it
            PrintLine(1, "for {set i " & Me.PYElements.Item(0).id & "} {" & "$i < " & Me.PYElements.Item(Me.PYElements.Count - 1).id + 1 & "} {incr i} {") 'loop creating the text to print the data to the file
            PrintLine(1, "puts $stressPY [eleResponse $i  localForces]") 'print element force of springs
            PrintLine(1, "}")
            PrintLine(1, "close $stressPY")
        End Sub

        'stress is one instance of stresspoint. 
        Public Sub analysisResults(ByRef stress As StressPoint, ByVal tclSaveDir As String, ByRef PY() As LateralPilePushOverResult, ByRef MyI As ProjectInformation)

            Dim keepFiles = False

            Select Case lateralinfo.AnalysisType
                Case LateralPileAnalysisAssumptions.TypeOfLateralAnalysis.LateralDisp

                    WaitFileToOpen(tclSaveDir + "disp.txt", 0.1, 1.5)
                    WaitIfFileExists(tclSaveDir + "disp.txt", 0.1, 1.5)
                    Call OpenSeesOperator.getDisplacements(tclSaveDir, stress, Me.theta, MyI)

                    WaitFileToOpen(tclSaveDir + "stressPY.txt", 0.1, 1.5)
                    WaitIfFileExists(tclSaveDir + "stressPY.txt", 0.1, 1.5)
                    Call OpenSeesOperator.getPYstress(tclSaveDir, stress, Me.PileNodes)

                    WaitFileToOpen(tclSaveDir + "stressPile.txt", 0.1, 1.5)
                    WaitIfFileExists(tclSaveDir + "stressPile.txt", 0.1, 1.5)
                    Call OpenSeesOperator.getPileStress(tclSaveDir, stress)


                    ' The files are deleted only after all three parsers have read them.
                    If keepFiles = False Then
                        My.Computer.FileSystem.DeleteFile(tclSaveDir + "disp.txt")
                        My.Computer.FileSystem.DeleteFile(tclSaveDir + "stressPY.txt")
                        My.Computer.FileSystem.DeleteFile(tclSaveDir + "stressPile.txt")
                    End If

                Case LateralPileAnalysisAssumptions.TypeOfLateralAnalysis.PushOver_FORCE

                    WaitFileToOpen(tclSaveDir + "PushOverOut.out", 0.1, 1.5)
                    WaitIfFileExists(tclSaveDir + "PushOverOut.out", 0.1, 1.5)

                    ' The wait is on the last step's file, stressPile N with N = PY.Length, before
                    ' any step file is read.
                    WaitFileToOpen(tclSaveDir + "stressPile" & PY.Length & ".txt", 0.1, 2.5) 'avoid reading file before ready
                    WaitIfFileExists(tclSaveDir + "stressPile" & PY.Length & ".txt", 0.1, 2.5)
                    Call OpenSeesOperator.getPushoverFY(tclSaveDir, PY)

                    If keepFiles = False Then
                        ' Step files are numbered 1..PY.Length, so the deletion loop starts at 1.
                        For i = 1 To PY.Length
                            My.Computer.FileSystem.DeleteFile(tclSaveDir & "stressPile" & i & ".txt")
                        Next
                        My.Computer.FileSystem.DeleteFile(tclSaveDir + "PushoverOut.out")
                    End If

                Case LateralPileAnalysisAssumptions.TypeOfLateralAnalysis.PushOver_DISP
                    WaitFileToOpen(tclSaveDir + "PushOverOut.out", 0.1, 1.5)
                    WaitIfFileExists(tclSaveDir + "PushOverOut.out", 0.1, 1.5)

                    WaitFileToOpen(tclSaveDir + "stressPile" & PY.Length & ".txt", 0.1, 2.5) 'avoid reading file before ready
                    WaitIfFileExists(tclSaveDir + "stressPile" & PY.Length & ".txt", 0.1, 2.5)
                    Call OpenSeesOperator.getPushoverFY(tclSaveDir, PY)

                    If keepFiles = False Then
                        For i = 1 To PY.Length
                            My.Computer.FileSystem.DeleteFile(tclSaveDir & "stressPile" & i & ".txt")
                        Next
                        My.Computer.FileSystem.DeleteFile(tclSaveDir + "PushoverOut.out")
                    End If

            End Select
        End Sub

        Public Sub analysisResultsPilegroup(ByRef index As Integer, ByRef stress As StressPoint, ByVal tclSaveDir As String, ByRef PY() As LateralPilePushOverResult, ByRef MyI As ProjectInformation)

            ' With keepFiles True the per-index files stay on disk after parsing.
            Dim keepFiles = True
            WaitFileToOpen(tclSaveDir + "disp" & index & ".txt", 0.1, 1.5)
            WaitIfFileExists(tclSaveDir + "disp" & index & ".txt", 0.1, 1.5)
            Call OpenSeesOperator.getDisplacementsPilegroup(index, tclSaveDir, stress, Me.theta, MyI)

            WaitFileToOpen(tclSaveDir + "stressPY" & index & ".txt", 0.1, 1.5)
            WaitIfFileExists(tclSaveDir + "stressPY" & index & ".txt", 0.1, 1.5)
            Call OpenSeesOperator.getPYstressPilegroup(index, tclSaveDir, stress, Me.PileNodes)

            WaitFileToOpen(tclSaveDir + "stressPile" & index & ".txt", 0.1, 1.5)
            WaitIfFileExists(tclSaveDir & "stressPile" & index & ".txt", 0.1, 1.5)
            Call OpenSeesOperator.getPileStressPilegroup(index, tclSaveDir, stress)

            If keepFiles = False Then
                My.Computer.FileSystem.DeleteFile(tclSaveDir + "disp" & index & ".txt")
                My.Computer.FileSystem.DeleteFile(tclSaveDir + "stressPY" & index & ".txt")
                My.Computer.FileSystem.DeleteFile(tclSaveDir + "stressPile" & index & ".txt")
            End If

        End Sub

#Region "3DFEM pile "

        ''' <summary>
        ''' Builds a single-pile 3D model and runs it. Returns 0 on success and -3 when the pushover
        ''' node or its segment is not found, or when the last load case did not calculate.
        ''' </summary>
        Public Function Run3DFEMSinglePileAnalysis(ByRef mypile As Helical_Pile, ByRef MyI As ProjectInformation, ByRef stress As StressPoint, ByRef PY() As LateralPilePushOverResult)

            Dim decimalR = 2
            Dim NumLoadCases As Integer
            Select Case lateralinfo.AnalysisType
                Case LateralPileAnalysisAssumptions.TypeOfLateralAnalysis.LateralDisp
                    NumLoadCases = 0
                Case LateralPileAnalysisAssumptions.TypeOfLateralAnalysis.PushOver_DISP
                    ' NumLoadCases is the upper bound, not the count, so there are DX.Length cases
                    ' indexed 0..NumLoadCases. LateralDisp gives a single case 0.
                    NumLoadCases = lateralinfo.DX.GetUpperBound(0)
                Case LateralPileAnalysisAssumptions.TypeOfLateralAnalysis.PushOver_FORCE
                    NumLoadCases = lateralinfo.DX.GetUpperBound(0)
            End Select


            ' Every load case is active on every segment, load and imposed displacement, giving
            ' NumLoadCases + 1 entries.
            Dim loadcases(NumLoadCases) As Boolean : loadcases = Enumerable.Repeat(True, NumLoadCases + 1).ToArray

            'generate the 3D model.. 
            Dim myFE3Dmodel As New systematicFEMmodel3D(project3D.DesignSections(0).Staging(0).Water.g * project3D.GeneralInfo.ConvG, NumLoadCases)
            myFE3Dmodel.IgnoreSoil = True
            myFE3Dmodel.project = project3D
            myFE3Dmodel.DryAnalysis = True ' dont need to run a dry analysis for strength assessment. 
            myFE3Dmodel.IgnoreGF_localProperties = True ' dont really want to apply the contact interface local property modifiers for strength assessment. 

            For i = 0 To myFE3Dmodel.Stage_Properties.Count - 1
                ' Every stage uses line search with a 0.01 relative substep tolerance.
                myFE3Dmodel.Stage_Properties(i).Algorithm = myFE3Dmodel.Stage_Properties(i).algorithm_linesearch
                myFE3Dmodel.Stage_Properties(i).FE_SubStepRelativeTolerance = 0.01
            Next

            'put in the pile..
            Dim myPileElements As New List(Of FEgenericBeam3D)

            'simplest method is to grab the sections already writen to the project3D file ... then return them to the project3d file once you have parsed them..
            Dim MyPileListOfSections = ListOfPileElements(mypile)

            For j = 0 To MyPileListOfSections.Count - 1

                Dim Pnode = mypile.getNodeAtL(mypile.Li(j).Li) 'get this first one..
                Dim Pnode2 = mypile.getNodeAtL(mypile.Li(j).Lf)
                Dim sectiontemp = myFE3Dmodel.getPileGraphicOjbject(project3D.NonHelicalSections(mypile.Li(j).NonHelicalIndex), Color.IndianRed) 'need to feed it a material type for plotting purposes.. 
                Dim segmentname = "MyPilesec" & j
                Dim sectionID = 0
                Dim MaterialIDstandin = False
                ' End coordinates are rounded to decimalR places. The load, imposed displacement
                ' and lookup points are rounded the same way later, so that they land exactly on
                ' these segment lines.
                Dim pileSegment As New FEgenericBeam3D(segmentname, sectionID, Math.Round(Pnode.x, decimalR), Math.Round(Pnode.y, decimalR), Math.Round(Pnode.z, decimalR), Math.Round(Pnode2.x, decimalR), Math.Round(Pnode2.y, decimalR), Math.Round(Pnode2.z, decimalR),
                                                        loadcases, sectiontemp, MaterialIDstandin)

                pileSegment.ModifyProperties(MyPileListOfSections(j).E, MyPileListOfSections(j).G, MyPileListOfSections(j).A, MyPileListOfSections(j).Iy,
                                             MyPileListOfSections(j).Iz, MyPileListOfSections(j).J, 0, 0) 'modify the beams material properties so that it represents the pile
                myPileElements.Add(pileSegment)
            Next

            ' switch it up.. 
            Dim pilename = "MyPile"
            Dim mypile3Dfem As New FEpile3D(pilename, loadcases, myPileElements)
            myFE3Dmodel.piles.Add(mypile3Dfem)
            'need to connect the segments..? Should be done by the constructFEMaodel type command. 

            'fix the head of the pile.. for lateral analysis... 
            If lateralinfo.HeadIsFixedForRotation = True Then
                Dim node0 = mypile.getNodeAtL(0)
            End If
            ' Multilinear elastic material: a straight line through the origin with slope 1 over
            ' -1..1.
            myFE3Dmodel.UniaxialMaterials.Add(New FEUniaxialMultiLinearElastic(1, New Double() {-1, 0, 1}, New Double() {-1, 0, 1}))

            'recording uniaxial materials... 
            recordUniaxialMatsDeepFEM(myFE3Dmodel, myFE3Dmodel.piles(myFE3Dmodel.piles.Count - 1), mypile, decimalR, mypile3Dfem.pileSegments(0).ys)

            ' load the pile lateral
            Select Case lateralinfo.AnalysisType
                Case LateralPileAnalysisAssumptions.TypeOfLateralAnalysis.LateralDisp
                    'loop through the point loads..

                    For j = 0 To Me.PointLoads.Count - 1
                        ' The load position along the pile is mypile.Z minus the load's z. For
                        ' example, Z = 20 and z = 15 gives L = 5.
                        Dim theLoadPoint = mypile.getNodeAtL(mypile.Z - Me.PointLoads(j).z)

                        ' piles(0) is the pile added above and is assumed to be the only pile in
                        ' the model.
                        myFE3Dmodel.piles(0).addpointload(New FEpointload3D(Math.Round(theLoadPoint.x, decimalR), Math.Round(theLoadPoint.y, decimalR), Math.Round(theLoadPoint.z, decimalR),
                                                                                    {Me.PointLoads(j).Px}, New Double(0) {}, {Me.PointLoads(j).Pz}, New Double(0) {}, {Me.PointLoads(j).Myy}, New Double(0) {},
                                                                                    {True}))
                    Next


                Case LateralPileAnalysisAssumptions.TypeOfLateralAnalysis.PushOver_DISP
                    Dim theLoadPoint = mypile.getNodeAtL(0)
                    'need to find the load factors..
                    Dim dxlocal(NumLoadCases) As Double
                    ' Steps are fed as increments, not totals. For example, DX = {0.1, 0.3, 0.6}
                    ' gives dxlocal = {0.1, 0.2, 0.3} times ConvDX.
                    dxlocal(0) = lateralinfo.DX(0) * MyI.ConvDX
                    For j = 1 To lateralinfo.DX.Count - 1
                        dxlocal(j) = (lateralinfo.DX(j) - lateralinfo.DX(j - 1)) * MyI.ConvDX 'feed as relative disp each time (instead of absolute)
                    Next
                    'add disp = Quay.Pushover.DeepRaker.... distance in meters from the quay.. for both the node and the step.

                    myFE3Dmodel.piles(0).addImposedDisp(New FEpointImposedDisp3D(Math.Round(theLoadPoint.x, decimalR), Math.Round(theLoadPoint.y, decimalR), Math.Round(theLoadPoint.z, decimalR),
                                                                                 loadcases, dxlocal, 1))
                Case LateralPileAnalysisAssumptions.TypeOfLateralAnalysis.PushOver_FORCE
                    'currently reaching global displacements.. 
                    Dim index = NodeIndexAtDepth(Me.DepthPushOver)
                    ' A depth with no matching node stops the run before meshing.
                    If index < 0 Then Return -3

                    Dim dxlocal(NumLoadCases) As Double
                    dxlocal(0) = lateralinfo.DX(0) * MyI.ConvDX
                    For j = 1 To lateralinfo.DX.Count - 1
                        dxlocal(j) = (lateralinfo.DX(j) - lateralinfo.DX(j - 1)) * MyI.ConvDX 'feed as relative disp each time (instead of absolute)
                    Next
                    'add disp = Quay.Pushover.DeepRaker.... distance in meters from the quay.. for both the node and the step.

                    myFE3Dmodel.piles(0).addImposedDisp(New FEpointImposedDisp3D(Math.Round(PileNodes(index).x, decimalR), Math.Round(PileNodes(index).y, decimalR), Math.Round(PileNodes(index).z, decimalR),
                                                                                loadcases, dxlocal, 1))
            End Select

            '...generate the mesh for the new 3D model
            myFE3Dmodel.GenerateMesh()

            'OK get ready for analysis.. 
            myFE3Dmodel.ConstructModel()
            myFE3Dmodel.RecordModel()
            myFE3Dmodel.RunAnalysis(False, False, True) ' run without keeping the ft file around.

            'so now load the results..
            If myFE3Dmodel.IsCalculated(NumLoadCases) = True Then
                myFE3Dmodel.readResults(NumLoadCases)

                ParsePilePropertiesToStressPoint(stress, myFE3Dmodel.piles(0), MyI)
                ParsePYspringPropertiesToStressPoint(stress, myFE3Dmodel.piles(0), MyI)

                'If loadcases is pushover then also parse the fy to PY structure... 
                Select Case lateralinfo.AnalysisType
                    Case LateralPileAnalysisAssumptions.TypeOfLateralAnalysis.PushOver_DISP
                        ' PY must hold at least NumLoadCases + 1 entries. GetDX(0) and GetQ2(0)
                        ' are taken at the start of the first segment, where the imposed
                        ' displacement is applied.
                        For j = 0 To NumLoadCases
                            myFE3Dmodel.readResults(j)
                            'need to update base force and pile displacement on node at depth...
                            PY(j).DX = myFE3Dmodel.piles(0).pileSegments(0).GetDX(0)
                            PY(j).Fx = myFE3Dmodel.piles(0).pileSegments(0).GetQ2(0)
                        Next
                    Case LateralPileAnalysisAssumptions.TypeOfLateralAnalysis.PushOver_FORCE

                        ' The index is non-negative here, because this analysis type already
                        ' returned at the earlier check.
                        Dim index = NodeIndexAtDepth(Me.DepthPushOver)
                        Dim myPileSeg As FEgenericBeam3D
                        Dim remainderL As Double
                        For Each pileseg In myFE3Dmodel.piles(0).pileSegments
                            If pileseg.Line.isInLineSegment(Math.Round(PileNodes.Item(index).x, decimalR), Math.Round(PileNodes.Item(index).y, decimalR), Math.Round(PileNodes.Item(index).z, decimalR)) = True Then
                                myPileSeg = pileseg
                                ' remainderL is the distance from the segment start to the node,
                                ' measured with the same rounded coordinates used in the line
                                ' test.
                                remainderL = Math.Sqrt((Math.Round(PileNodes.Item(index).x, decimalR) - pileseg.xs) ^ 2 + (Math.Round(PileNodes.Item(index).y, decimalR) - pileseg.ys) ^ 2 + (Math.Round(PileNodes.Item(index).z, decimalR) - pileseg.zs) ^ 2)
                                Exit For
                            End If
                        Next
                        ' myPileSeg stays Nothing when no segment contains the rounded node.
                        If IsNothing(myPileSeg) Then Return -3

                        For j = 0 To NumLoadCases
                            myFE3Dmodel.readResults(j)
                            'need to update base force and pile displacement on node at depth...
                            PY(j).DX = myPileSeg.GetDX(remainderL)
                            ' Fx is the jump in shear across the pushed node, taken 10^-2 = 0.01
                            ' on either side of remainderL, so it is the point reaction at the
                            ' imposed displacement. The same 0.01 step is used for rounding the
                            ' coordinates.
                            PY(j).Fx = (myPileSeg.GetQ2(remainderL + 10 ^ (-decimalR)) - myPileSeg.GetQ2(remainderL - 10 ^ (-decimalR)))
                        Next


                End Select
                Return 0
            Else
                Return -3
            End If
        End Function


        Public Sub ParsePYspringPropertiesToStressPoint(ByRef stress As StressPoint, ByRef pile As FEpile3D, ByRef MyI As ProjectInformation)

            'THIS STAYED THE SAME BECAUSE PY CURVE RESIDES AT THE BOTTOM. 

            Dim deltaR = 0.01

            'Axial load 
            For i = 0 To stress.X.Count - 1
                'only one pile so far.. this is the phase 1 simple single pile.
                For Each pilesegment In pile.pileSegments
                    Dim radial_dist = Math.Sqrt((stress.X(i) - pilesegment.xs) ^ 2 + (stress.Y(i) - pilesegment.ys) ^ 2 + (stress.Z(i) - pilesegment.zs) ^ 2)

                    ' The first segment that contains the point wins. At a shared end point, the
                    ' earlier segment in the list is used.
                    If pilesegment.Line.isInLineSegment(Math.Round(stress.X(i), 2), Math.Round(stress.Y(i), 2), Math.Round(stress.Z(i), 2)) = True Then
                        'only looped through beam to spring connections by default. 
                        For Each beamtoSpringConnection In pilesegment.beamToSpringConnections
                            ' A connection counts when it lies within deltaR = 0.01 of the rounded
                            ' stress point. Only the first match is used.
                            If Math.Sqrt((Math.Round(stress.X(i), 2) - beamtoSpringConnection.xc) ^ 2 + (Math.Round(stress.Y(i), 2) - beamtoSpringConnection.yc) ^ 2 +
                                  (Math.Round(stress.Z(i), 2) - beamtoSpringConnection.zc) ^ 2) <= deltaR Then
                                ' The stress index i is also used as a PileNodes index, so stress
                                ' points and pile nodes must line up one to one. The spring force
                                ' is divided by ProjectionLength to give a reaction per unit
                                ' length, and a zero ProjectionLength gives an infinite value.
                                stress.PYpileRES(i).HReaction_XX = -beamtoSpringConnection.spring.Fres(0) / PileNodes.Item(i).ProjectionLength ' scale to unit length.. 
                                stress.PYpileRES(i).FReaction_XX = -beamtoSpringConnection.spring.Fres(0)
                                Exit For
                            End If
                        Next
                        Exit For
                    End If
                Next
            Next
        End Sub

        Public Sub ParsePilePropertiesToStressPoint(ByRef stress As StressPoint, ByRef pile As FEpile3D, ByRef MyI As ProjectInformation)

            Dim deltaR = 0.01

            'Axial load 
            For i = 0 To stress.X.Count - 1
                'only one pile 
                For Each pilesegment In pile.pileSegments
                    ' radial_dist uses unrounded coordinates and serves as the position along the
                    ' segment for the Get calls.
                    Dim radial_dist = Math.Sqrt((stress.X(i) - pilesegment.xs) ^ 2 + (stress.Y(i) - pilesegment.ys) ^ 2 + (stress.Z(i) - pilesegment.zs) ^ 2)

                    If pilesegment.Line.isInLineSegment(Math.Round(stress.X(i), 2), Math.Round(stress.Y(i), 2), Math.Round(stress.Z(i), 2)) = True Then
                        ' Axial force is a single value, so Paxial and PaxialBot are the same. Its
                        ' sign is flipped.
                        stress.PYpileRES(i).Paxial = -pilesegment.GetN(radial_dist)
                        stress.PYpileRES(i).PaxialBot = -pilesegment.GetN(radial_dist)
                        ' Bottom values are read 0.01 further along the segment than the point,
                        ' and top values 0.01 before it. At a segment start, the top read falls
                        ' before the segment.
                        stress.PYpileRES(i).MBOT_XX = pilesegment.GetM1(radial_dist + deltaR)
                        stress.PYpileRES(i).MTOP_XX = pilesegment.GetM1(radial_dist - deltaR)
                        stress.PYpileRES(i).VBOT_XX = pilesegment.GetQ2(radial_dist + deltaR)
                        stress.PYpileRES(i).VTOP_XX = pilesegment.GetQ2(radial_dist - deltaR)
                        stress.PYpileRES(i).DX = pilesegment.GetDX(radial_dist)
                        stress.PYpileRES(i).DZ = pilesegment.GetDZ(radial_dist)
                        stress.PYpileRES(i).RY = pilesegment.GetRY(radial_dist)
                        Exit For
                    End If
                Next
            Next
        End Sub


#End Region

    End Class

End Module
End Namespace
