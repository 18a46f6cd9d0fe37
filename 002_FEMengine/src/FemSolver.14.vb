' Writes per-stage result text files under outputUrl and runs the steady groundwater flow solve
' for the current stage. The two flow solvers build an external flux vector and a fixed-head
' vector through MappingSchemeFlow, call NewtonRaphsonSolverFlow, then pass the node head array to
' the head and discharge writers and to pressureToSoilElements, which turns heads into element
' pore pressures. Node writers index Nodes by position and read displacement-type arrays through
' each node's 1-based initialDof. Element writers either write one property per element or let
' each element write its own line. Every writer opens a new StreamWriter on a fixed file name, so
' calling it again for the same stage overwrites the earlier file.
Imports System.IO
Imports System.Numerics
Imports MathNet.Numerics.LinearAlgebra

Partial Public Class FemSolver
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Writes two files with the same row layout, one for the minimum and one for the maximum nodal
    ''' values, so row k of both files refers to the same node.
    ''' </summary>
    Public Sub OutPutDispDynaMinMax(umin As Double(), umax As Double(), istage As Integer)
#Enable Warning IDE1006 ' Naming Styles
        ' Convert.ToString on a String returns it unchanged, so the path is outputUrl plus e.g.
        ' "/OUTdisp2DynaMin.txt" for istage = 2.
        Using outputFile As New StreamWriter(outputUrl & Convert.ToString("/OUTdisp" & istage & "DynaMin.txt"))

            ' Each node writes numDof values starting at array index initialDof - 1, so initialDof
            ' is a 1-based position in the global DOF array. A node whose numDof is not 2, 3, 4 or
            ' 6 writes no line, and later rows then no longer match node positions.
            For i = 0 To Nodes.Count - 1
                If Nodes(i).numDof = 2 Then
                    Dim j = Nodes(i).initialDof
                    outputFile.WriteLine(umin(Nodes(i).initialDof - 1) & "  " & umin(Nodes(i).initialDof))
                ElseIf Nodes(i).numDof = 3 Then 'for plate elements

                    ' Example: initialDof = 7 with numDof = 3 writes umin(6), umin(7) and umin(8).
                    outputFile.WriteLine(umin(Nodes(i).initialDof - 1) & "  " & umin(Nodes(i).initialDof) & "  " & umin(Nodes(i).initialDof + 1))
                ElseIf Nodes(i).numDof = 4 Then 'solid shell
                    outputFile.WriteLine(umin(Nodes(i).initialDof - 1) & "  " & umin(Nodes(i).initialDof) & "  " & umin(Nodes(i).initialDof + 1) & "  " & umin(Nodes(i).initialDof + 2))

                ElseIf Nodes(i).numDof = 6 Then 'for frame elements
                    ' Six values are written, from initialDof - 1 through initialDof + 4.
                    outputFile.WriteLine(umin(Nodes(i).initialDof - 1) & "  " & umin(Nodes(i).initialDof) & "  " & umin(Nodes(i).initialDof + 1) & "  " & umin(Nodes(i).initialDof + 2) & "  " & umin(Nodes(i).initialDof + 3) & "  " & umin(Nodes(i).initialDof + 4))
                End If

            Next
        End Using

        ' Same node loop and branches as the minimum file, reading umax instead.
        Using outputFile As New StreamWriter(outputUrl & Convert.ToString("/OUTdisp" & istage & "DynaMax.txt"))

            For i = 0 To Nodes.Count - 1
                If Nodes(i).numDof = 2 Then
                    Dim j = Nodes(i).initialDof
                    outputFile.WriteLine(umax(Nodes(i).initialDof - 1) & "  " & umax(Nodes(i).initialDof))
                ElseIf Nodes(i).numDof = 3 Then 'for plate elements

                    outputFile.WriteLine(umax(Nodes(i).initialDof - 1) & "  " & umax(Nodes(i).initialDof) & "  " & umax(Nodes(i).initialDof + 1))
                ElseIf Nodes(i).numDof = 4 Then 'solid shell
                    outputFile.WriteLine(umax(Nodes(i).initialDof - 1) & "  " & umax(Nodes(i).initialDof) & "  " & umax(Nodes(i).initialDof + 1) & "  " & umax(Nodes(i).initialDof + 2))
                ElseIf Nodes(i).numDof = 6 Then 'for frame elements
                    outputFile.WriteLine(umax(Nodes(i).initialDof - 1) & "  " & umax(Nodes(i).initialDof) & "  " & umax(Nodes(i).initialDof + 1) & "  " & umax(Nodes(i).initialDof + 2) & "  " & umax(Nodes(i).initialDof + 3) & "  " & umax(Nodes(i).initialDof + 4))
                End If

            Next
        End Using
    End Sub
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Writes nodal velocities in the same per-node layout as the displacement files, one file per
    ''' stage and time value.
    ''' </summary>
    Public Sub OutPutvelDyna(u As Double(), istage As Integer, timestep As Double)
#Enable Warning IDE1006 ' Naming Styles
        ' The time value is concatenated with the current culture's number format, so istage = 1
        ' and timestep = 0.5 give "OUTvel1time0.5.txt" under a culture that uses a dot.
        Using outputFile As New StreamWriter(outputUrl & Convert.ToString("/OUTvel" & istage & "time" & timestep & ".txt"))


            For i = 0 To Nodes.Count - 1
                If Nodes(i).numDof = 2 Then
                    Dim j = Nodes(i).initialDof
                    outputFile.WriteLine(u(Nodes(i).initialDof - 1) & "  " & u(Nodes(i).initialDof))
                ElseIf Nodes(i).numDof = 3 Then 'for plate elements
                    outputFile.WriteLine(u(Nodes(i).initialDof - 1) & "  " & u(Nodes(i).initialDof) & "  " & u(Nodes(i).initialDof + 1))
                ElseIf Nodes(i).numDof = 4 Then 'solid shell
                    outputFile.WriteLine(u(Nodes(i).initialDof - 1) & "  " & u(Nodes(i).initialDof) & "  " & u(Nodes(i).initialDof + 1) & "  " & u(Nodes(i).initialDof + 2))
                ElseIf Nodes(i).numDof = 6 Then 'for frame elements
                    outputFile.WriteLine(u(Nodes(i).initialDof - 1) & "  " & u(Nodes(i).initialDof) & "  " & u(Nodes(i).initialDof + 1) & "  " & u(Nodes(i).initialDof + 2) & "  " & u(Nodes(i).initialDof + 3) & "  " & u(Nodes(i).initialDof + 4))
                End If

            Next

        End Using
    End Sub
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Writes nodal accelerations in the same layout and file naming as the velocity output.
    ''' </summary>
    Public Sub OutPutaccelDyna(u As Double(), istage As Integer, timestep As Double)
#Enable Warning IDE1006 ' Naming Styles
        Using outputFile As New StreamWriter(outputUrl & Convert.ToString("/OUTaccel" & istage & "time" & timestep & ".txt"))


            For i = 0 To Nodes.Count - 1
                If Nodes(i).numDof = 2 Then
                    Dim j = Nodes(i).initialDof
                    outputFile.WriteLine(u(Nodes(i).initialDof - 1) & "  " & u(Nodes(i).initialDof))
                ElseIf Nodes(i).numDof = 3 Then 'for plate elements
                    outputFile.WriteLine(u(Nodes(i).initialDof - 1) & "  " & u(Nodes(i).initialDof) & "  " & u(Nodes(i).initialDof + 1))
                ElseIf Nodes(i).numDof = 4 Then
                    outputFile.WriteLine(u(Nodes(i).initialDof - 1) & "  " & u(Nodes(i).initialDof) & "  " & u(Nodes(i).initialDof + 1) & "  " & u(Nodes(i).initialDof + 2))
                ElseIf Nodes(i).numDof = 6 Then 'for frame elements
                    outputFile.WriteLine(u(Nodes(i).initialDof - 1) & "  " & u(Nodes(i).initialDof) & "  " & u(Nodes(i).initialDof + 1) & "  " & u(Nodes(i).initialDof + 2) & "  " & u(Nodes(i).initialDof + 3) & "  " & u(Nodes(i).initialDof + 4))
                End If

            Next

        End Using
    End Sub
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' The file holds a single line with the value of FS.
    ''' </summary>
    Public Sub OutPutFs(ByVal FS As Double, ByVal istage As Integer)
#Enable Warning IDE1006 ' Naming Styles

        Using outputFile As New StreamWriter(outputUrl & Convert.ToString("/OUTfs" & istage & ".txt"))
            outputFile.WriteLine(FS)
        End Using
    End Sub

    ''' <summary>
    ''' First line is the percentage, then one line per failed node.
    ''' </summary>
    Public Sub OutPutNonConvergingNodes(ByRef percentage As Double, FailedNodes As List(Of Integer))

        Using outputFile As New StreamWriter(outputUrl & Convert.ToString("/FailToConverge.txt"))
            outputFile.WriteLine(percentage)
            For i = 0 To FailedNodes.Count - 1
                ' FailedNodes holds 1-based node ids, so the id is written as is and Nodes is read
                ' at id - 1 for the x and y coordinates.
                outputFile.WriteLine(FailedNodes(i) & " " & Nodes(FailedNodes(i) - 1).x & " " & Nodes(FailedNodes(i) - 1).y)
            Next
        End Using
    End Sub
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' One head value per line, in the order of Nodes; H must have at least Nodes.Count entries.
    ''' </summary>
    Public Sub OutPutHead(ByVal H As Double(), ByVal istage As Integer)
#Enable Warning IDE1006 ' Naming Styles

        Using outputFile As New StreamWriter(outputUrl & Convert.ToString("/OUThead" & istage & ".txt"))
            For i = 0 To Nodes.Count - 1
                outputFile.WriteLine(H(i))
            Next
        End Using
    End Sub
#Disable Warning IDE1006 ' Naming Styles
    Public Sub OutPutPressureWithSuction(ByVal H As Double(), ByVal istage As Integer)
#Enable Warning IDE1006 ' Naming Styles

        Using outputFile As New StreamWriter(outputUrl & Convert.ToString("/OUTpressureSuction" & istage & ".txt"))
            For i = 0 To Nodes.Count - 1
                ' Pressure head is total head minus the node's y, and stays negative where the
                ' head is below the node. Example: H = 5 and y = 7 write -2.
                outputFile.WriteLine(H(i) - Nodes(i).y)
            Next
        End Using
    End Sub
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Each element writes its own line, receiving the open writer and its 0-based index.
    ''' </summary>
    Public Sub OutPutKrel(ByVal istage As Integer)
#Enable Warning IDE1006 ' Naming Styles

        Using outputFile As New StreamWriter(outputUrl & Convert.ToString("/OUTKrel" & istage & ".txt"))
            For i = 0 To elements.Count - 1
                elements(i).getKrel(outputFile, i)
            Next
        End Using
    End Sub
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Each element computes and writes its specific discharge from the node heads H.
    ''' </summary>
    Public Sub OutPutDischarge(ByVal H As Double(), ByVal istage As Integer)
#Enable Warning IDE1006 ' Naming Styles

        Using outputFile As New StreamWriter(outputUrl & Convert.ToString("/OUTdischarge" & istage & ".txt"))
            For i = 0 To elements.Count - 1
                elements(i).GetspecificQ(H, outputFile, CInt(i))
            Next
        End Using
    End Sub
#Disable Warning IDE1006 ' Naming Styles
    Public Sub OutPutWatertable(ByVal watertable As WaterTable, ByVal istage As Integer)
#Enable Warning IDE1006 ' Naming Styles
        Using outputFile As New StreamWriter(outputUrl & Convert.ToString("/OUTwatertable" & istage & ".txt"))
            ' y is read with the indices of x, so both lists must hold the same number of points.
            For i = 0 To watertable.x.Count - 1
                outputFile.WriteLine(watertable.x(i) & " " & watertable.y(i))
            Next
        End Using
    End Sub
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Each element writes its own stress line; istage is a String here and is concatenated
    ''' unchanged into the file name.
    ''' </summary>
    Public Sub outPutStress(ByVal istage As String)
#Enable Warning IDE1006 ' Naming Styles

        Using outputFile As New StreamWriter(outputUrl & Convert.ToString("/OUTstress" & istage & ".txt"))
            For i = 0 To elements.Count - 1
                elements(i).getStress(outputFile, i)
            Next
        End Using
    End Sub
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Each element writes its own stress and strain state line, receiving the writer and its
    ''' 0-based index.
    ''' </summary>
    Public Sub outPutStressStrainState(ByVal istage As String)
#Enable Warning IDE1006 ' Naming Styles

        Using outputFile As New StreamWriter(outputUrl & Convert.ToString("/OUTstressStrainState" & istage & ".txt"))
            For i = 0 To elements.Count - 1
                elements(i).getStressStrainState(outputFile, i)
            Next
        End Using
    End Sub

#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' One line per node: the 1-based node id followed by one value per DOF, the computed reaction
    ''' for restrained DOFs and 0 for free ones.
    ''' </summary>
    Public Sub outputReactions(ByVal istage As String)
#Enable Warning IDE1006 ' Naming Styles
        Using outputFile As New StreamWriter(outputUrl & Convert.ToString("/OUTreactions" & istage & ".txt"))
            For i = 0 To Nodes.Count - 1
                Dim line = ""
                For j = 0 To Nodes(i).numDof - 1
                    ' Restrains is indexed by the 0-based DOF number, and the same j goes to
                    ' calcreaction.
                    If Nodes(i).Restrains(j) Then
                        line = line & " " & calcreaction(i + 1, j)
                    Else
                        ' Free DOFs get a trailing space as well, so the spacing between tokens
                        ' varies and readers must split on any run of whitespace.
                        line = line & " " & "0" & " "
                    End If
                Next
                outputFile.WriteLine(i + 1 & " " & line)
            Next
        End Using
    End Sub
    ''' <summary>
    ''' nodeid is 1-based and dof is 0-based. The reaction is the sum of every element's force
    ''' contribution to that DOF minus every point load at the node in the current stage. Example:
    ''' contributions summing to 12.0 and one load with S(dof) = 5.0 give 7.0. Each matching load is
    ''' subtracted, so duplicate loads on one node are all removed.
    ''' </summary>
    Public Function calcreaction(ByVal nodeid As Integer, ByVal dof As Integer) As Double
        Dim reaction = 0.0
        For i = 0 To elements.Count - 1
            reaction = reaction + elements(i).returnForceContributiontoDOF(nodeid, dof)
        Next
        For i = 0 To FemStages(currentStage).PointLoads.Count - 1
            If nodeid = FemStages(currentStage).PointLoads(i).nodeId Then
                reaction = reaction - FemStages(currentStage).PointLoads(i).S(dof)
            End If
        Next
        Return reaction
    End Function

#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Writes one line per element: its 1-based id and its isyielded value.
    ''' </summary>
    Public Sub outPutYielding(ByVal istage As String)
#Enable Warning IDE1006 ' Naming Styles

        Using outputFile As New StreamWriter(outputUrl & Convert.ToString("/OUTyielding" & istage & ".txt"))
            For i = 0 To elements.Count - 1
                outputFile.WriteLine(i + 1 & " " & elements(i).isyielded)
            Next
        End Using
    End Sub
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Writes one line per element: its 1-based id and its StateLocation value.
    ''' </summary>
    Public Sub outPutState(ByVal istage As String)
#Enable Warning IDE1006 ' Naming Styles

        Using outputFile As New StreamWriter(outputUrl & Convert.ToString("/OUTstate" & istage & ".txt"))
            For i = 0 To elements.Count - 1
                outputFile.WriteLine(i + 1 & " " & elements(i).StateLocation)
            Next
        End Using
    End Sub
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Writes one line per element: its 1-based id and its lodeAngle value.
    ''' </summary>
    Public Sub outPutLodeAngle(ByVal istage As String)
#Enable Warning IDE1006 ' Naming Styles

        Using outputFile As New StreamWriter(outputUrl & Convert.ToString("/OUTlodeAngle" & istage & ".txt"))
            For i = 0 To elements.Count - 1
                outputFile.WriteLine(i + 1 & " " & elements(i).lodeAngle)
            Next
        End Using
    End Sub
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Writes one line per element: its 1-based id and its failureRatio value.
    ''' </summary>
    Public Sub outPutFailureRatio(ByVal istage As String)
#Enable Warning IDE1006 ' Naming Styles

        Using outputFile As New StreamWriter(outputUrl & Convert.ToString("/OUTfailureRatio" & istage & ".txt"))
            For i = 0 To elements.Count - 1
                outputFile.WriteLine(i + 1 & " " & elements(i).failureRatio)
            Next
        End Using
    End Sub
    ''' <summary>
    ''' Solves confined steady flow for the current stage and returns the node head array. Free flow
    ''' DOFs take indices 0 to Npwfree - 1 through MappingSchemeFlow and constrained DOFs follow
    ''' them, so flux terms go only to free indices and fixed heads only to constrained ones.
    ''' </summary>
    Public Function SolveSteadyFlowProblem()
        ' The stage shown in the message is currentStage - 1.
        ConsoleWrite("Stage:  " & currentStage - 1 & " Flow analysis initiation ...")

        ' Hinit is indexed by node position, while qExt and constrainedHead are indexed by flow
        ' DOF number.
        Dim Hinit(Nodes.Count - 1) As Double
        Dim qExt(Npwfree - 1) As Double
        Dim constrainedHead(NpwConstrained - 1) As Double
        Dim dofIndex As Integer

        ' Imposed nodal fluxes are added with +=, so several entries for the same node sum.
        For i = 0 To FemStages(currentStage).imposeQnodesFlow.Count - 1
            dofIndex = MappingSchemeFlow(FemStages(currentStage).imposeQnodesFlow(i).NodeId - 1)
            If dofIndex <= Npwfree - 1 Then qExt(dofIndex) += FemStages(currentStage).imposeQnodesFlow(i).Q
        Next
        For i = 0 To elements.Count - 1
            If elements(i).isElementOnFlow Then
                For j = 0 To elements(i).NumNodes - 1
                    ' The element's node id is looked up through Nodes to get that node's own
                    ' nodeId before mapping it to a flow DOF.
                    dofIndex = MappingSchemeFlow(Nodes(elements(i).nodesId(j) - 1).nodeId - 1)
                    If dofIndex <= Npwfree - 1 Then qExt(dofIndex) += elements(i).getQflow(j)
                Next
            End If
        Next

        For i = 0 To FemStages(currentStage).permeabilityBoundaries.Count - 1
            ' Each permeability boundary contributes flux at exactly two nodes, its nodesId(0) and
            ' nodesId(1).
            For j = 0 To 1
                dofIndex = MappingSchemeFlow(Nodes(FemStages(currentStage).permeabilityBoundaries(i).nodesId(j) - 1).nodeId - 1)
                If dofIndex <= Npwfree - 1 Then qExt(dofIndex) += FemStages(currentStage).permeabilityBoundaries(i).getQflow(j)
            Next
        Next

        For i = 0 To FemStages(currentStage).imposeHnodesFlow.Count - 1
            dofIndex = MappingSchemeFlow(FemStages(currentStage).imposeHnodesFlow(i).NodeId - 1)
            If dofIndex <= Npwfree + NpwConstrained - 1 Then
                ' Constrained DOFs are stored after the free ones, so the offset removes Npwfree.
                ' Example: Npwfree = 10 and dofIndex = 12 store the head in constrainedHead(2).
                constrainedHead(dofIndex - Npwfree) = FemStages(currentStage).imposeHnodesFlow(i).H
                ' The fixed head is also put into Hinit so it is already in place when the solver
                ' fills in the free heads.
                Hinit(FemStages(currentStage).imposeHnodesFlow(i).NodeId - 1) = FemStages(currentStage).imposeHnodesFlow(i).H
            End If
        Next

        ' With no free DOFs the solver is skipped, and Hinit keeps the imposed heads with 0 at
        ' every other node.
        If Npwfree > 0 Then
            NewtonRaphsonSolverFlow(Hinit, qExt, constrainedHead, False)
        End If

        ' Output and pressure transfer use Hinit after the solver call, since the array is passed
        ' by reference and the solver's updates to its elements are visible here.
        OutPutHead(Hinit, currentStage)
        OutPutDischarge(Hinit, currentStage)
        pressureToSoilElements(Hinit)
        Return Hinit
    End Function
    ''' <summary>
    ''' Solves unconfined steady flow by assembling and solving twice while a working water table
    ''' sets the seepage boundary. Heads below elevation are written as suction before the optional
    ''' clamp, and the clamped heads go to the head and discharge files and to the soil elements.
    ''' </summary>
    Public Sub SolveUnconfinedSteadyFlowProblem()
        ConsoleWrite("Stage:  " & currentStage - 1 & " Unconfined Flow analysis initiation ...")
        Dim countr As Integer = 0
        Dim watertab As WaterTable = FemStages(currentStage).watertableInit.copyme()
        Dim Hinit() As Double
        Dim qExt() As Double
        Dim constrainedHead() As Double
        Dim dofIndex As Integer
        Dim reNumber As New List(Of Integer)

        ' Runs exactly two passes, countr = 0 and 1.
        Do While countr < 2
            ConsoleWrite(" Flow analysis iteration i =" & countr)

            ' The flow DOF numbering is rebuilt from the water table and from the nodes in
            ' reNumber before the arrays are sized.
            ReNumberingFlowUnconfined(watertab, reNumber)
            ' ReDim without Preserve clears the arrays, so each pass assembles its loads and fixed
            ' heads from zero using the current Npwfree and NpwConstrained.
            ReDim Hinit(Nodes.Count - 1)
            ReDim qExt(Npwfree - 1)
            ReDim constrainedHead(NpwConstrained - 1)

            For i = 0 To FemStages(currentStage).imposeQnodesFlow.Count - 1
                dofIndex = MappingSchemeFlow(FemStages(currentStage).imposeQnodesFlow(i).NodeId - 1)
                If dofIndex <= Npwfree - 1 Then qExt(dofIndex) = qExt(dofIndex) + FemStages(currentStage).imposeQnodesFlow(i).Q

            Next

            For i = 0 To elements.Count - 1
                If elements(i).isElementOnFlow = True Then
                    For j = 0 To elements(i).NumNodes - 1
                        dofIndex = MappingSchemeFlow(Nodes(elements(i).nodesId(j) - 1).nodeId - 1)
                        If dofIndex <= Npwfree - 1 Then qExt(dofIndex) = qExt(dofIndex) + elements(i).getQflow(j)
                    Next
                End If
            Next

            For i = 0 To FemStages(currentStage).permeabilityBoundaries.Count - 1
                For j = 0 To 1
                    dofIndex = MappingSchemeFlow(Nodes(FemStages(currentStage).permeabilityBoundaries(i).nodesId(j) - 1).nodeId - 1)
                    If dofIndex <= Npwfree - 1 Then qExt(dofIndex) = qExt(dofIndex) + FemStages(currentStage).permeabilityBoundaries(i).getQflow(j)
                Next
            Next

            For i = 0 To FemStages(currentStage).imposeHnodesFlow.Count - 1
                dofIndex = MappingSchemeFlow(FemStages(currentStage).imposeHnodesFlow(i).NodeId - 1)
                If dofIndex <= Npwfree + NpwConstrained - 1 Then
                    constrainedHead(dofIndex - Npwfree) = FemStages(currentStage).imposeHnodesFlow(i).H
                    Hinit(FemStages(currentStage).imposeHnodesFlow(i).NodeId - 1) = FemStages(currentStage).imposeHnodesFlow(i).H
                End If
            Next

            Dim newNodes As New List(Of Integer)
            Dim newx As New List(Of Double)
            Dim newy As New List(Of Double)
            Dim newH As New List(Of Double)

            ' Seepage nodes below the water table receive a fixed head equal to the water level
            ' that getYwater gives at their position.
            For i = 0 To FemStages(currentStage).SeepageNodes.Count - 1
                If watertab.below(Nodes(FemStages(currentStage).SeepageNodes(i) - 1).x, Nodes(FemStages(currentStage).SeepageNodes(i) - 1).y) Then
                    dofIndex = MappingSchemeFlow(FemStages(currentStage).SeepageNodes(i) - 1)
                    Dim Hinit_ As Double = watertab.getYwater(Nodes(FemStages(currentStage).SeepageNodes(i) - 1).x, Nodes(FemStages(currentStage).SeepageNodes(i) - 1).y)
                    If dofIndex <= Npwfree + NpwConstrained - 1 Then
                        newNodes.Add(Nodes(FemStages(currentStage).SeepageNodes(i) - 1).nodeId)
                        newx.Add(Nodes(FemStages(currentStage).SeepageNodes(i) - 1).x)
                        newy.Add(Nodes(FemStages(currentStage).SeepageNodes(i) - 1).y)
                        newH.Add(Hinit_)
                        constrainedHead(dofIndex - Npwfree) = Hinit_
                        Hinit(FemStages(currentStage).SeepageNodes(i) - 1) = Hinit_
                    End If
                End If
            Next


            ' Nodes listed on the previous pass are fixed at their elevation plus 0.1. Example: y
            ' = 4.0 gives a head of 4.1. On the first pass the list is empty.
            For i = 0 To reNumber.Count - 1
                dofIndex = MappingSchemeFlow(reNumber(i) - 1)
                Dim newhead = Nodes(reNumber(i) - 1).y + 0.1
                If dofIndex <= Npwfree + NpwConstrained - 1 Then
                    constrainedHead(dofIndex - Npwfree) = newhead
                    Hinit(reNumber(i) - 1) = newhead
                End If
            Next
            If Npwfree > 0 Then
                ' The last argument is False on the first pass and True on the second.
                NewtonRaphsonSolverFlow(Hinit, qExt, constrainedHead, countr <> 0)
            End If

            reNumber.Clear()

            ' After the solve, the list is rebuilt from seepage nodes that are not below the water
            ' table but whose computed head is above their elevation.
            For i = 0 To FemStages(currentStage).SeepageNodes.Count - 1
                If watertab.below(Nodes(FemStages(currentStage).SeepageNodes(i) - 1).x, Nodes(FemStages(currentStage).SeepageNodes(i) - 1).y) = False AndAlso Hinit(FemStages(currentStage).SeepageNodes(i) - 1) > Nodes(FemStages(currentStage).SeepageNodes(i) - 1).y Then
                    reNumber.Add(FemStages(currentStage).SeepageNodes(i))
                End If
            Next
            countr = countr + 1
        Loop
        OutPutKrel(currentStage)
        ' Written before the clamp below, so this file keeps negative pressure heads.
        OutPutPressureWithSuction(Hinit, currentStage)
        ' With ignoreSuction set, any head below its node's y is raised to y, giving zero pressure
        ' head. Example: H = 3 at y = 5 becomes 5.
        If FemStages(currentStage).ignoreSuction = True Then
            For i = 0 To Nodes.Count - 1
                If Hinit(i) < Nodes(i).y Then
                    Hinit(i) = Nodes(i).y
                End If
            Next
        End If
        OutPutHead(Hinit, currentStage)
        OutPutDischarge(Hinit, currentStage)
        OutPutWatertable(watertab, currentStage)
        pressureToSoilElements(Hinit)
    End Sub
    ''' <summary>
    ''' For each active element with flow, passes its per-node pressure heads to the element's own
    ''' updateKrel.
    ''' </summary>
    Public Sub updateKrel(ByRef H As Double())
        For i = 0 To elements.Count - 1
            If elements(i).isElementOn = True AndAlso elements(i).hasFlow = True Then
                Dim n = elements(i).NumNodes
                Dim dofT(n - 1) As Integer
                Dim headCoordinate As New List(Of Double)
                Dim p As Double
                For m = 0 To n - 1
                    ' Passes pressure head (H - elevation) without the unit weight. Elevation is
                    ' taken from z in 3D and from y in 2D.
                    If elements(i).Is3D Then
                        p = (H(elements(i).nodesId(m) - 1) - Nodes(elements(i).nodesId(m) - 1).z)
                    Else
                        p = (H(elements(i).nodesId(m) - 1) - Nodes(elements(i).nodesId(m) - 1).y)
                    End If
                    headCoordinate.Add(p)
                Next
                elements(i).updateKrel(headCoordinate)
            End If

        Next
    End Sub
    ''' <summary>
    ''' Each imposed water pressure of stage stg is handed to the element whose 1-based id is eleid.
    ''' </summary>
    Public Sub ImposedPressureToSoilElements(ByRef stg As Integer)
        For i = 0 To FemStages(stg).ImposedWaterPressures.Count - 1
            elements(FemStages(stg).ImposedWaterPressures(i).eleid - 1).addImposedPressure(FemStages(stg).ImposedWaterPressures(i).Pimp)
        Next
    End Sub
    ''' <summary>
    ''' For each active element with flow, converts node heads to pore pressures and adds them to
    ''' the element. Pressure is (H - elevation) * rho_gwater, with elevation from z in 3D and y in
    ''' 2D. Example: H = 10, y = 4 and rho_gwater = 10 give 60.
    ''' </summary>
    Public Sub pressureToSoilElements(ByRef H As Double())
        For i = 0 To elements.Count - 1
            If elements(i).isElementOn = True AndAlso elements(i).hasFlow = True Then
                Dim n = elements(i).NumNodes
                Dim dofT(n - 1) As Integer
                Dim pressureCoordinate As New List(Of Double)
                Dim p As Double
                For m = 0 To n - 1
                    If elements(i).Is3D Then
                        p = (H(elements(i).nodesId(m) - 1) - Nodes(elements(i).nodesId(m) - 1).z) * rho_gwater
                    Else
                        p = (H(elements(i).nodesId(m) - 1) - Nodes(elements(i).nodesId(m) - 1).y) * rho_gwater
                    End If

                    pressureCoordinate.Add(p)
                Next
                elements(i).addPsteady(pressureCoordinate)
            End If

        Next
    End Sub
End Class
