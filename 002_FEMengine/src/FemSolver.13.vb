' Reads whitespace-separated text inputs for uniaxial materials, model order reduction and
' per-stage groundwater flow, and writes nodal results as text files under outputUrl. Each reader
' splits lines on spaces and tabs, dispatches on the first token and fills shared solver state:
' uniaxialMaterials, MOR_Analysis, FemStages and rho_gwater. The water-stage reader indexes Nodes
' and FemStages directly, so both must already be filled before it runs. The writers locate each
' node's slice of the solution vector through its initialDof. Progress and warning text goes
' through worker only when one is attached.
Imports FEMLibrary.Math.Matrix
Imports MathNet.Numerics.LinearAlgebra
Imports System.IO
Imports MathNet.Numerics
Imports System.ComponentModel
Imports MathNet.Numerics.LinearAlgebra.Double
Imports FEMLibrary
Imports MathNet.Numerics.LinearAlgebra.Storage
Imports MathNet.Numerics.Data

Partial Public Class FemSolver

#Region "Input section"

    ''' <summary>
    ''' This sub reads a file containing the information for the unixialmaterials to be used. Each line of the file should contain a uniaxial
    ''' material for each
    ''' type of uniaxialMaterial found there is a routine to create it.
    ''' EXAMPLE FILE:
    ''' 
    ''' WuP     1'0.3 5000  1 
    ''' Pisano2D     4   30  5000  20 2.1 0.45 1.5 0.8 0.3 0.5
    '''Each line should contain the tag of the material an identifier word followed by parameters
    ''' </summary>
    ''' <param name="urlUni"></param>
    ''' <remarks></remarks>
    Public Sub inputUniaxialMats(ByVal urlUni As String)
        Dim url As String
        url = urlUni
        ' When the file is missing the sub returns without reading or warning, and
        ' uniaxialMaterials is left unchanged.
        If My.Computer.FileSystem.FileExists(urlUni) Then
            Using reader As New IO.StreamReader(url) ' has |name of the file as argument
            Dim FromFileLine() As String
            While Not reader.EndOfStream

                ' Splitting on both space and tab with RemoveEmptyEntries lets columns be
                ' separated by any run of whitespace.
                FromFileLine = reader.ReadLine().Split(New String() {" ", vbTab}, System.StringSplitOptions.RemoveEmptyEntries)
                ' A blank line splits to an empty array and is skipped. Any tag other than
                ' this one is skipped
                ' without a warning.
                If FromFileLine.Length > 0 AndAlso FromFileLine(0) = "uniaxialMultilinearElastic" Then
                    '   F, D, id
                    Dim n As Integer = CInt((FromFileLine.GetUpperBound(0) - 3) / 2)

                    ' Tokens are the tag, the id, one unread token, n values for d, one unread
                    ' separator, then n values for f, so the upper bound is 2n+3. For a 12-token
                    ' line the upper bound is 11 and n = (11-3)/2 = 4: d takes tokens 3 to 6 and f
                    ' takes tokens 8 to 11.
                    Dim d(n - 1) As Double
                    Dim f(n - 1) As Double


                    For j = 0 To n - 1 Step 1
                        d(j) = CDbl(FromFileLine(j + 3))
                        ' f starts at index n+4, which skips the token right after the last d
                        ' value.
                        f(j) = CDbl(FromFileLine(j + 3 + (n + 1)))
                    Next j
                    ' Every matching line appends a new material, and a repeated id is appended
                    ' again rather than merged.
                    uniaxialMaterials.Add(New uniaxialMultilinearElastic(CInt(FromFileLine(1)), d, f))
                End If
            End While

            'flush the streamReader
            End Using
        End If
    End Sub


    ''' <summary>
    ''' This sub reads the input file for ModelOrderReduction( superelements)
    '''  example File
    '''  modelorderreduction   3
    ''' reducedNode 1
    ''' reducedNode 2
    ''' reducedNode 3
    ''' reducedNode 4
    ''' reducedNode 5
    ''' reducedNode 6
    ''' reducedNode 7
    ''' reducedNode 8
    ''' reducedNode 9
    ''' interfaceNode 10
    ''' interfaceNode 11
    ''' interfaceNode 12
    ''' interfaceNode 13
    ''' interfaceNode 14
    ''' interfaceNode 15
    ''' reducedElement 5
    ''' reducedElement 6
    ''' reducedElement 12  
    ''' </summary>
    ''' <param name="urlOrderReduce"></param>
    ''' <remarks></remarks>
    Public Sub inputModelOrderReduction(ByVal urlOrderReduce As String)
        Dim url As String
        url = urlOrderReduce
        ' When the file is missing, MOR_Analysis is left untouched and no warning is given.
        If My.Computer.FileSystem.FileExists(urlOrderReduce) Then
            Using reader As New IO.StreamReader(url) ' has |name of the file as argument
            Dim FromFileLine() As String
            While Not reader.EndOfStream

                FromFileLine = reader.ReadLine().Split(New String() {" ", vbTab}, System.StringSplitOptions.RemoveEmptyEntries)
                ' Lines whose first token matches none of the tags are dropped silently.
                If FromFileLine.Length = 0 Then
                    'blank line
                ElseIf FromFileLine(0) = "modelorderreduction" Then
                    ' The header line switches the reduction on and records the method number from
                    ' its second token. Without it the node and element lists are still filled,
                    ' but enabled keeps its previous value.
                    MOR_Analysis.enabled = True
                    MOR_Analysis.reductionMethod = CInt(FromFileLine(1))
                ElseIf FromFileLine(0) = "reducedNode" Then
                    ' Ids are appended as read with no duplicate check, so a node listed twice
                    ' appears twice.
                    MOR_Analysis.ReducedNodes.Add(CInt(FromFileLine(1)))
                ElseIf FromFileLine(0) = "interfaceNode" Then
                    MOR_Analysis.interfaceNodes.Add(CInt(FromFileLine(1)))
                ElseIf FromFileLine(0) = "reducedElement" Then
                    MOR_Analysis.ReducedElements.Add(CInt(FromFileLine(1)))

                End If
            End While

            'flush the streamReader
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Reads per-stage groundwater flow settings. Tags between one "stage" line and the next apply
    ''' to that stage's entry in FemStages, which must already exist.
    ''' </summary>
    Public Sub inputWaterStages(ByVal urlWaterStages As String)
        Dim url As String
        ' j starts at 0, so lines that come before the first "stage" tag go to FemStages(0).
        Dim j As Integer
        url = urlWaterStages
        ' There is no existence check here, so a missing path makes the StreamReader constructor
        ' throw, unlike the other two readers.
        Using reader As New IO.StreamReader(url) ' has |name of the file as argument
        Dim FromFileLine() As String
        While Not reader.EndOfStream

            FromFileLine = reader.ReadLine().Split(New String() {" ", vbTab}, System.StringSplitOptions.RemoveEmptyEntries)
            If FromFileLine.Length = 0 Then
                'blank line
            ElseIf FromFileLine(0) = "SteadyStateFlow" Then
                ' Flow analysis type codes are Dry 0, SteadyStateFlow 1, SteadyStateFlowAuto 2 and
                ' ImposedPressureField 3. A later tag in the same stage overwrites an earlier one.
                FemStages(j).FlowAnalysisType = 1
            ElseIf FromFileLine(0) = "Dry" Then
                FemStages(j).FlowAnalysisType = 0
            ElseIf FromFileLine(0) = "SteadyStateFlowAuto" Then
                FemStages(j).FlowAnalysisType = 2
            ElseIf FromFileLine(0) = "ImposedPressureField" Then
                FemStages(j).FlowAnalysisType = 3
            ElseIf FromFileLine(0) = "stage" Then
                ' The stage number is used directly as an index into FemStages, so "stage 2"
                ' selects the third entry.
                j = CInt(FromFileLine(1))
            ElseIf FromFileLine(0) = "EleDeactivate" Then
                If AlreadyInList(FemStages(j).DeactivateElementsFlow, CInt(FromFileLine(1))) = False Then
                    FemStages(j).DeactivateElementsFlow.Add(CInt(FromFileLine(1)))
                End If
            ElseIf FromFileLine(0) = "NodeDeactivate" Then
                ' A node is either deactivated or given an imposed head, never both. Each branch
                ' rejects a node already in the other list, so the first line that names a node
                ' wins.
                If AlreadyInList(FemStages(j).DeactivateNodesFlow, CInt(FromFileLine(1))) = False Then
                    If AlreadyInListHead(FemStages(j).imposeHnodesFlow, CInt(FromFileLine(1))) = False Then
                        FemStages(j).DeactivateNodesFlow.Add(CInt(FromFileLine(1)))
                    End If

                End If

            ElseIf FromFileLine(0) = "ImposedHead" Then
                If AlreadyInListHead(FemStages(j).imposeHnodesFlow, CInt(FromFileLine(1))) = False Then
                    If AlreadyInList(FemStages(j).DeactivateNodesFlow, CInt(FromFileLine(1))) = False Then
                        ' The node id and head value are passed on as raw strings, and
                        ' HeadRestrain does the conversion.
                        FemStages(j).imposeHnodesFlow.Add(New HeadRestrain(FromFileLine(1), FromFileLine(2)))
                    End If

                End If


            ElseIf FromFileLine(0) = "Imposedflux" Then
                ' Fluxes are appended without the duplicate checks used for heads and
                ' deactivations.
                FemStages(j).imposeQnodesFlow.Add(New QRestrain(FromFileLine(1), FromFileLine(2)))

            ElseIf FromFileLine(0) = "pressureNodesToElement" Then
                FemStages(j).PressureToStructuralentries.Add(New pressureToStructural(FromFileLine(1), FromFileLine(2), FromFileLine(3), FromFileLine(4)))
            ElseIf FromFileLine(0) = "waterRo*g" Then
                ' rho_gwater is solver-wide, not per stage, so the last such line in the file sets
                ' it.
                rho_gwater = CDbl(FromFileLine(1))

            ElseIf FromFileLine(0) = "permeabilityBoundary" Then
                ' Node numbers in the file are 1-based and are turned into zero-based indexes into
                ' Nodes, so Nodes must be loaded before this file is read.
                FemStages(j).permeabilityBoundaries.Add(New PermeabilityBoundary(Nodes(CInt(FromFileLine(1)) - 1), Nodes(CInt(FromFileLine(2)) - 1), CDbl(FromFileLine(3)), CDbl(FromFileLine(4)), FromFileLine(5), FromFileLine(6)))

            ElseIf FromFileLine(0) = "InitialWatertable" Then
                Dim xarr As New List(Of Double)
                Dim Yarr As New List(Of Double)
                ' The tokens after the tag are x y pairs. For "InitialWatertable 0 5 10 4" the
                ' upper bound is 4, i runs from 0 to 1, and the points are (0,5) and (10,4).
                For i = 0 To CInt((FromFileLine.GetUpperBound(0) / 2) - 1)
                    xarr.Add(CDbl(FromFileLine(1 + i * 2)))
                    Yarr.Add(CDbl(FromFileLine(2 + i * 2)))
                Next i
                ' Replaces any water table set earlier for the same stage.
                FemStages(j).watertableInit = New WaterTable(xarr, Yarr)

            ElseIf FromFileLine(0) = "Seepage" Then
                FemStages(j).SeepageNodes.Add(CInt(FromFileLine(1)))

            ElseIf FromFileLine(0) = "equalDof" Then
                ' equalDof and NodeToNodePermeability entries go to the last stage in FemStages,
                ' whatever the current stage j is.
                FemStages(FemStages.Count - 1).equalDofsFlow.Add(New equalDof(FromFileLine(1), FromFileLine(2), "x"))

            ElseIf FromFileLine(0) = "NodeToNodePermeability" Then
                FemStages(FemStages.Count - 1).NodeToNodePermeabilities.Add(New NodeToNodePermeability(CInt(FromFileLine(1)), CInt(FromFileLine(2)), CDbl(FromFileLine(3))))
            ElseIf FromFileLine(0) = "ImposePressureEle" Then
                ' An upper bound of UB-2 gives UB-1 values, which are all the tokens after the
                ' element id. For "ImposePressureEle 7 10 20 30" the upper bound is 4, so values
                ' holds 10, 20 and 30 for element 7.
                Dim values(FromFileLine.GetUpperBound(0) - 2) As Double
                For k As Integer = 0 To values.Count - 1 Step 1
                    values(k) = CDbl(FromFileLine(k + 2))
                Next
                FemStages(j).ImposedWaterPressures.Add(New ImposedWaterPressure(CInt(FromFileLine(1)), values))
            ElseIf FromFileLine(0) = "//*//" Then
                'Do nothing
            Else

                ' Unknown tags are reported and skipped, so parsing continues with the next line.
                ConsoleWarning("Unknown Water Stage Tag.Element entry Ignored..")

            End If

        End While

        'flush the streamReader
        End Using

    End Sub



#End Region

    ''' <summary>
    ''' Both subs pass the text to worker's ReportProgress with the current stage number as the
    ''' progress value. They do nothing while worker is Nothing, so they are harmless before a
    ''' worker is attached.
    ''' </summary>
    Sub ConsoleWarning(ByVal TEXT As String)
        If Not IsNothing(worker) Then
            worker.ReportProgress(analysiscurrentstage, TEXT)
        End If

    End Sub
    Sub ConsoleWrite(ByVal TEXT As String)
        If Not IsNothing(worker) Then
            worker.ReportProgress(analysiscurrentstage, TEXT)
        End If

    End Sub

#Region "OutputSubs"
    'THESE ARE SUBROUTINES UNIQUELY FOR THE PLAXIS SPECIFIC JOB AND ARE NOT OF GENERAL APPLICATION
    'next output subs use the dirichlet index of the nodes. This is done beacuse this is the index of the soln for the present incremental stage
    Public Sub OutPutRestoringForce(ByVal u, ByVal id)
        ' u is late-bound. id is used only to build the file name OUTb-F{id}.txt, and an existing
        ' file with that name is overwritten.
        Using writer As StreamWriter = New StreamWriter(outputUrl + Convert.ToString("/OUTb-F" & id & ".txt"))


            For i As Integer = 0 To Nodes.Count - 1 Step 1
                'If NODE hasnt got any initial dirichlet index then it should be excluded
                If Nodes(i).numDof = 2 Then
                    ' A 2-dof node whose initialDof lies past u's upper bound writes "0 0", so
                    ' every such node still gets a line.
                    If Nodes(i).initialDof <= u.getupperbound(0) Then
                        Dim j = Nodes(i).initialDof
                        ' initialDof indexes the node's second component, and its first component
                        ' sits at initialDof-1.
                        writer.WriteLine(u(Nodes(i).initialDof - 1) & "  " & u(Nodes(i).initialDof))

                    Else
                        writer.WriteLine("0 0")
                    End If
                ElseIf Nodes(i).numDof = 3 Then

                    ' 3-dof nodes have no bound check. Nodes with other dof counts write no line,
                    ' so lines match node order only when every node has 2 or 3 dofs.
                    writer.WriteLine(u(Nodes(i).initialDof - 1) & "  " & u(Nodes(i).initialDof) & "  " & u(Nodes(i).initialDof + 1))
                End If
            Next
        End Using
    End Sub
    Public Sub OutPutDispStressMinMax(ByRef Sminmax() As Double, ByRef istage As Integer)

        ' Writes one header row and one data row to OUTStress{istage}DynaMin.txt.
        Using writer As StreamWriter = New StreamWriter(outputUrl + Convert.ToString("/OUTStress" & istage & "DynaMin.txt"))
            writer.WriteLine("SxxMin, SzzMin, SxzMin, PexcesMin, SxxMax, SzzMax, SxzMax, PexcesMax")
            ' Sminmax needs at least eight entries: four minima followed by four maxima, in the
            ' header's order.
            writer.WriteLine(Sminmax(0) & "  " & Sminmax(1) & "  " & Sminmax(2) & "  " & Sminmax(3) & "  " & Sminmax(4) & "  " & Sminmax(5) & "  " & Sminmax(6) & "  " & Sminmax(7))
        End Using

    End Sub


    ''' <summary>
    ''' Folds the current step's u into the running envelopes umin and umax, then lets each soil
    ''' element widen Sminmax. The caller must seed all three arrays before the first call and call
    ''' once per step.
    ''' </summary>
    Public Sub updateMinMaxDyna(ByRef u() As Double, ByRef umin() As Double, ByRef umax() As Double, ByRef Sminmax() As Double)
        For i As Integer = 0 To Nodes.Count - 1 Step 1
            ' Only 2-dof nodes are tracked, and all other nodes leave their envelope entries
            ' unchanged.
            If Nodes(i).numDof = 2 Then
                Dim j = Nodes(i).initialDof
                ' Works per component: if the umin entry is -0.2 and u gives -0.5, the entry
                ' becomes -0.5. umax is updated the same way using Max.
                umin(Nodes(i).initialDof - 1) = Math.Min(umin(Nodes(i).initialDof - 1), u(Nodes(i).initialDof - 1))
                umin(Nodes(i).initialDof) = Math.Min(umin(Nodes(i).initialDof), u(Nodes(i).initialDof))
                umax(Nodes(i).initialDof - 1) = Math.Max(umax(Nodes(i).initialDof - 1), u(Nodes(i).initialDof - 1))
                umax(Nodes(i).initialDof) = Math.Max(umax(Nodes(i).initialDof), u(Nodes(i).initialDof))
            ElseIf Nodes(i).numDof = 3 Then

            End If
        Next
        'get sigmas stores sminmax which is already initialized with the incoming step minmax
        'so the result is the global minmax in the present increment
        For i As Integer = 0 To elements.Count - 1 Step 1
            ' Elements that are not soil elements do not contribute to the stress envelope.
            If elements(i).IsSoilElement Then
                elements(i).getMinMaxStress(Sminmax)
            End If
        Next
    End Sub


    Public Sub outputDispHDF(ByVal u As Double(), ByVal istage As Integer)

    End Sub
    Public Sub InputDispHDF(ByRef ni As Integer, ByRef nf As Integer, ByVal istage As Integer)

    End Sub


    ''' <summary>
    ''' Writes one line per node with 2, 3, 4 or 6 dofs to OUTdisp{istage}.txt, taking consecutive
    ''' values from initialDof-1 on. Nodes with any other count are skipped, which shifts all later
    ''' lines.
    ''' </summary>
    Public Sub OutPutDisp(ByVal u As Double(), ByVal istage As Integer)

        Using writer As StreamWriter = New StreamWriter(outputUrl + Convert.ToString("/OUTdisp" & istage & ".txt"))
            For i As Integer = 0 To Nodes.Count - 1 Step 1
                If Nodes(i).numDof = 2 Then
                    Dim j = Nodes(i).initialDof
                    writer.WriteLine(u(Nodes(i).initialDof - 1) & "  " & u(Nodes(i).initialDof))
                ElseIf Nodes(i).numDof = 3 Then
                    writer.WriteLine(u(Nodes(i).initialDof - 1) & "  " & u(Nodes(i).initialDof) & "  " & u(Nodes(i).initialDof + 1))
                ElseIf Nodes(i).numDof = 4 Then
                    writer.WriteLine(u(Nodes(i).initialDof - 1) & "  " & u(Nodes(i).initialDof) & "  " & u(Nodes(i).initialDof + 1) & "  " & u(Nodes(i).initialDof + 2))
                ElseIf Nodes(i).numDof = 6 Then
                    writer.WriteLine(u(Nodes(i).initialDof - 1) & "  " & u(Nodes(i).initialDof) & "  " & u(Nodes(i).initialDof + 1) & "  " & u(Nodes(i).initialDof + 2) & "  " & u(Nodes(i).initialDof + 3) & "  " & u(Nodes(i).initialDof + 4))
                End If
            Next
        End Using
    End Sub
    ''' <summary>
    ''' Uses the same layout as OutPutDisp, with timestep in the file name so each step gets its own
    ''' file. For example, stage 2 at time 0.5 gives OUTdisp2time0.5.txt, with the decimal separator
    ''' taken from the current culture.
    ''' </summary>
    Public Sub OutPutDispDyna(ByVal u As Double(), ByVal istage As Integer, ByVal timestep As Double)

        Using writer As StreamWriter = New StreamWriter(outputUrl + Convert.ToString("/OUTdisp" & istage & "time" & timestep & ".txt"))
            For i As Integer = 0 To Nodes.Count - 1 Step 1
                If Nodes(i).numDof = 2 Then
                    Dim j = Nodes(i).initialDof
                    writer.WriteLine(u(Nodes(i).initialDof - 1) & "  " & u(Nodes(i).initialDof))
                ElseIf Nodes(i).numDof = 3 Then
                    writer.WriteLine(u(Nodes(i).initialDof - 1) & "  " & u(Nodes(i).initialDof) & "  " & u(Nodes(i).initialDof + 1))
                ElseIf Nodes(i).numDof = 4 Then
                    writer.WriteLine(u(Nodes(i).initialDof - 1) & "  " & u(Nodes(i).initialDof) & "  " & u(Nodes(i).initialDof + 1) & "  " & u(Nodes(i).initialDof + 2))
                ElseIf Nodes(i).numDof = 6 Then
                    writer.WriteLine(u(Nodes(i).initialDof - 1) & "  " & u(Nodes(i).initialDof) & "  " & u(Nodes(i).initialDof + 1) & "  " & u(Nodes(i).initialDof + 2) & "  " & u(Nodes(i).initialDof + 3) & "  " & u(Nodes(i).initialDof + 4))
                End If
            Next
        End Using
    End Sub

#End Region


End Class
