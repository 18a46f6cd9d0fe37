Imports System.Data.Common
Imports System.Data.SqlTypes
Imports System.Drawing.Drawing2D
Imports System.Net.Security
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DEEPEX2014.MOD_1D2D
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_NodeClass
Imports OpenTK.GLControl
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Button
Imports OpenTK.Graphics.OpenGL
Imports OpenTK.Graphics.ES11
Imports DEEPEX2014.NODEMATRIX
Imports Elegant.Ui
Imports System.Text.Json

Namespace DEEPEX2014
Partial Module MOD_3D_Wizard
    Partial Class WizardDeepEX3D


        '------------------------------------------------------------------------------------------------------------------------------------------------------
        'PROC GenerateUnifiedDeckSlab
        'this procedure should generate a unified deck slab for  MyN stage betwen two row of struts (usually internal row of struts)
        '- it first generate a rectangular perimeter 
        '- it asserted that for iS1 & iS2 there are max two roog of struts with parallel plans (rectangluar perimeter)
        '
        'the unified rectangle starts from the extereme points of the struts rows
        '------------------------------------------------------------------------------------------------------------------------------------------------------

        Public Shared Sub GenerateUnifiedDeckSlab(ByRef MyN As Integer, ByRef iS1 As Integer, ByRef iS2 As Integer, ByRef P3 As Project3D_Deep, ByRef SEC As Integer, ByVal q As Double)

            '1. generate a rectangular from the outer points of rows of struts
            If iS1 >= iS2 Then Exit Sub

            ' Slab count before anything is added, so the surcharge at the end covers only the
            ' slabs this call creates.
            Dim iS1ant As Integer = P3.Slabs3D.Count - 1
            Dim Pts As New List(Of NODE)

            Dim i As Integer
            'start with the  ith row
            For i = iS1 To iS2
                ' Only corner-type struts and deck beams (general type 5, as GenerateDeckBeams
                ' makes them) give rectangle corners; if none lies in the range, Pts stays empty
                ' and Pts(0) below fails.
                If P3.Struts3D(i).GENERALTYPE = MODELEMENT.CORRE_STRUT_3D Or P3.Struts3D(i).GENERALTYPE = 5 Then
                    'get the nodes
                    Dim STX As List(Of NODE) = P3.Struts3D(i).GetStartEndNodes(MyN, P3.NODES, P3.GeneralInfo, P3.WaleSegments, False, P3, False, False)
                    Pts.Add(STX(0))

                End If
            Next
            'get the start of the first row

            Dim i_0 As Integer = 0
            Dim i_OUTER_2 As Integer = Pts.Count - 1       'the end of the outer row

            For i = iS2 To iS1 Step -1
                If P3.Struts3D(i).GENERALTYPE = MODELEMENT.CORRE_STRUT_3D Or P3.Struts3D(i).GENERALTYPE = 5 Then
                    'get the nodes
                    Dim STX As List(Of NODE) = P3.Struts3D(i).GetStartEndNodes(MyN, P3.NODES, P3.GeneralInfo, P3.WaleSegments, False, P3, False, False)
                    Pts.Add(STX(1))

                End If
            Next

            Dim i_1 As Integer = i_OUTER_2 + 1                       'the start of the outer row
            Dim i_INNER_2 As Integer = Pts.Count - 1                 'the end of the inner row

            ' Corners run start of first row, start of last row, end of last row, end of first
            ' row, so the four points go round the rectangle edge by edge instead of crossing its
            ' diagonal. This is why the end nodes were collected in reverse order.
            Dim PLAN_PTS As New List(Of NODE) From {Pts(i_0), Pts(i_OUTER_2), Pts(i_1), Pts(i_INNER_2)}
            Dim Z As Double = Pts(0).Z
            Dim ZSAME As Boolean = True
            'check if can generate a rectangle
            For i = 1 To Pts.Count - 1
                ' All corners must agree in Z to three decimals, e.g. 2.0004 and 2.0001 both give
                ' 2.000. Any other point ends the procedure without a slab.
                If Math.Round(Pts(i).Z, 3) <> Math.Round(Z, 3) Then
                    ZSAME = False
                    Exit Sub
                End If
            Next

            'check if the new points found  match any permiter point in the same plan

            'go from the outer to inner row

            Dim PlanMatch As Boolean = True
            Dim i1 As Integer
            Dim ip As Integer
            For i1 = 0 To PLAN_PTS.Count - 1
                PlanMatch = False
                For ip = 0 To P3.NODES.Count - 1
                    If NodesMatchPlan(PLAN_PTS(i1), P3.NODES(ip), False) = True Then
                        PlanMatch = True
                        Exit For
                    End If
                Next
                If PlanMatch = False Then Exit For
            Next

            '2. check if the Rectangle match any perimeter node in plan
            '- this happends with surounding slabs are generated
            Dim IPER_SAME As Integer = -1

            If PlanMatch = True Then

                'if not find the first perimeter that match the first point of the rectangle
                'and then start to check all other points
                'if finds any mismatch then procced with a new perimenter
                If P3.Perimeters3D.Count > 1 Then

                    Dim IPP As Integer
                    ' The search starts at index 1, so the first perimeter of the project is never
                    ' reused as a deck slab.
                    For IPP = 1 To P3.Perimeters3D.Count - 1
                        'check if point of IPP match any of the rectagle points
                        Dim P As Perimeter3D = P3.Perimeters3D(IPP)
                        If P.PTS.Count - 1 = PLAN_PTS.Count - 1 Then
                            'sufficient nodes  
                            'check their plans
                            'get the perimeter plans nodes starting from the 3 point
                            Dim PLANPTS As List(Of NODE) = P.GetPerimeterPlanNodes(0.0, P3.NODES, P3.NODES_VAR)


                            'are they the same ?
                            Dim ALLMATCH As Boolean = True

                            For i = 0 To PLANPTS.Count - 1
                                ' Corners are compared position by position, so a perimeter with
                                ' the same corners but another start point or direction is not
                                ' recognised and a new perimeter is generated.
                                If NodesMatchPlan(PLAN_PTS(i), PLANPTS(i), True) = False Then
                                    ALLMATCH = False
                                    Exit For
                                End If
                            Next

                            If ALLMATCH = True Then
                                IPER_SAME = IPP
                                Exit For
                            End If
                        End If
                    Next

                End If

            End If
            If ZSAME = False Then
                IPER_SAME = -1
            End If
            '2. generate the plan pts
            Dim MAXSTAGES As Integer = P3.MaxNumberOfStages()
            If IPER_SAME < 0 Then
                'generate a new perimter
                Dim NODETAG As Integer = P3.NODES.Count - 1
                Dim PLAN_PER As New Perimeter3D(True)
                PLAN_PER.Name = "Deck slab perimeter"
                'add the plan pts to the nodes of the project


                If ZSAME = True Then

                    For i = 0 To PLAN_PTS.Count - 1
                        PLAN_PTS(i).Name = "T" & CStr(i + NODETAG)
                        PLAN_PTS(i).TAG = NODE.SetNextTag()
                        ' Node indices are reserved here as NODETAG + 1 + i, which are the
                        ' positions PLAN_PTS will take once AddRange below appends them; that
                        ' append must stay after this loop and keep the same order.
                        PLAN_PER.AddNode(NODETAG + 1 + i, PLAN_PTS(i).TAG, False)
                    Next
                Else
                    For i = 0 To Pts.Count - 1
                        'add new node to the ROOT nodes
                        Pts(i).Name = "T" & CStr(i + NODETAG)
                        Pts(i).TAG = NODE.SetNextTag()
                        P3.NODES.Add(Pts(i))
                        PLAN_PER.AddNode(P3.NODES.Count - 1, Pts(i).TAG, False)

                    Next

                End If
                P3.NODES.AddRange(PLAN_PTS)
                ' Perimeters are kept clockwise; the node order is reversed otherwise.
                If PLAN_PER.IsClockWise(P3.NODES, P3.NODES_VAR) = False Then
                    PLAN_PER.ReverseOrder(False, "")
                End If
                Dim NEWSL As New Slab3D(True, P3)
                NEWSL.Name = "Slab deck " & CStr(P3.Slabs3D.Count + 1)
                NEWSL.UserZ = True
                NEWSL.DS_Index = -1
                ReDim NEWSL.IsActive(MAXSTAGES)
                NEWSL.SetActiveState(MyN, MAXSTAGES, True)
                'add the PLAN PER to the all perimeters
                P3.Perimeters3D.Add(PLAN_PER)
                ' PER_Index is the index of the perimeter just appended, so it must be read after
                ' the Add.
                NEWSL.PER_Index = P3.Perimeters3D.Count - 1
                PLAN_PER.IsOpen = False
                NEWSL.ConnectionType = Slab3D.ConnectionType_Pinned
                NEWSL.SL_Index = SEC
                NEWSL.Z = Pts(0).Z
                NEWSL.Allign = SLAB_ALLIGNMENT.MIDDLE
                P3.Slabs3D.Add(NEWSL)

            Else
                'one of the project perimeters can be used as a slab perimeter
                Dim NEWSL As New Slab3D(True, P3)
                NEWSL.Name = "Slab deck " & CStr(P3.Slabs3D.Count + 1)
                NEWSL.UserZ = True
                NEWSL.DS_Index = -1
                ReDim NEWSL.IsActive(MAXSTAGES)
                NEWSL.SetActiveState(MyN, MAXSTAGES, True)
                NEWSL.PER_Index = IPER_SAME
                NEWSL.ConnectionType = Slab3D.ConnectionType_Pinned
                NEWSL.SL_Index = SEC
                NEWSL.Z = Pts(0).Z
                NEWSL.Allign = SLAB_ALLIGNMENT.MIDDLE
                P3.Slabs3D.Add(NEWSL)
            End If

            ' Last is the slab added in whichever branch ran above.
            Dim SP3 As Slab3D = P3.Slabs3D.Last

            'add support connections for all the struts

            Dim j As Integer
            ' Every strut in the range gets the connector, including the struts skipped when
            ' collecting corners.
            For j = iS1 To iS2
                Dim CONNN As New ElementConnector
                CONNN.TYPE = 0
                CONNN.ConnectedItemType = MODELEMENT.SLAB_3D
                CONNN.ConnectionItemTag = SP3.Tag
                P3.Struts3D(j).MyConnect.Add(CONNN.Clone)
            Next
            If q > 0 Then AddUniformAreaLoadSurchargesToSlabs3D(iS1ant + 1, P3.Slabs3D.Count - 1, P3, q, MyN)

        End Sub
        Public Shared Sub AddUniformAreaLoadSurchargesToSlabs3D(ByRef iSLAB1 As Integer, ByRef iSLAB2 As Integer, ByRef P3 As Project3D_Deep, ByRef q As Double, ByRef MyN As Integer)
            Dim NewW2D As WallAreaLoad3D
            Dim NewArl As AreaLoad
            ' The range is inclusive; when iSLAB1 > iSLAB2 no load is added. Callers only call
            ' this with q > 0, so zero or negative q adds nothing.
            For i = iSLAB1 To iSLAB2

                Dim SL As Slab3D = P3.Slabs3D(i)

                NewW2D = New WallAreaLoad3D
                NewArl = New AreaLoad
                NewArl.Type = 1
                NewArl.Name = "LL"
                NewArl.IsSameAllStages = True
                NewArl.IsFullAreaLoad = True
                NewArl.Load(0).IsActive = True
                NewArl.Load(0).q = q
                NewW2D.Load = NewArl.Clone
                SL.MyAreaLoads.Add(NewW2D)
            Next
        End Sub


        Public Shared Sub GenerateBlockDeckSlabGeneral(ByRef MyN As Integer, ByRef iS1 As Integer, ByRef iS2 As Integer, ByRef P3 As Project3D_Deep, ByRef SEC As Integer, ByRef LBLOCK As Double, ByRef q As Double)
            ' At least two struts are needed. Consecutive pairs are used, e.g. iS1 = 2 and iS2 = 5
            ' give (2,3), (3,4), (4,5).
            If iS2 < iS1 + 1 Then Exit Sub
            Dim i As Integer
            For i = iS1 To iS2 - 1
                GenerateBlockDeckSlabs(MyN, P3.Struts3D(i), P3.Struts3D(i + 1), P3, SEC, LBLOCK, q)
            Next

        End Sub


        Public Shared Sub GenerateBlockDeckSlabs(ByRef MyN As Integer, ByRef S1 As Strut3DD, ByRef S2 As Strut3DD, ByRef P3 As Project3D_Deep, ByRef SEC As Integer, ByRef LBLOCK As Double, ByRef q As Double)
            Dim Pts As New List(Of NODE)
            ' Counted for each pair, so each call loads only its own blocks.
            Dim iS1ant As Integer = P3.Slabs3D.Count - 1

            'get the nodes of the first strut
            Dim ST1 As List(Of NODE) = S1.GetStartEndNodes(MyN, P3.NODES, P3.GeneralInfo, P3.WaleSegments, False, P3, False, False)
            Pts.Add(ST1(0))

            Dim i_A As Integer = 0
            Dim i_D As Integer = 3
            Dim i_B As Integer = 1
            Dim i_C As Integer = 2

            'get the nodes of the second strut
            Dim ST2 As List(Of NODE) = S2.GetStartEndNodes(MyN, P3.NODES, P3.GeneralInfo, P3.WaleSegments, False, P3, False, False)

            'check the direction of the two struts
            Dim NX As New NODE(False)
            ' When the segment joining the two start nodes crosses the one joining the two end
            ' nodes, the struts point opposite ways, so the nodes of S2 are taken end first. In
            ' both cases A to D runs along S1 and B to C along S2, with B next to A.
            If LineSegmentsIntesect(ST1(0), ST2(0), ST1(1), ST2(1), NX) = True Then
                Pts.Add(ST2(1))
                i_B = 1
                Pts.Add(ST2(0))
                i_C = 2
                Pts.Add(ST1(1))
                i_D = 3
            Else
                Pts.Add(ST2(0))
                Pts.Add(ST2(1))
                Pts.Add(ST1(1))
            End If

            Dim Z As Double = Pts(0).Z
            Dim ZSAME As Boolean = True
            'check if can generate a rectangle
            Dim i As Integer
            For i = 1 To Pts.Count - 1
                If Math.Round(Pts(i).Z, 3) <> Math.Round(Z, 3) Then
                    ZSAME = False
                    Exit Sub
                End If
            Next

            Dim L1 As Double = Node_Distance(Pts(i_A), Pts(i_D))
            Dim L2 As Double = Node_Distance(Pts(i_B), Pts(i_C))
            ' The same X is used along both struts, so the shorter one limits the number of
            ' blocks.
            Dim LMIN As Double = Math.Min(L1, L2)
            Dim MAXSTAGES As Integer = P3.MaxNumberOfStages()

            'generate the blocks along the struts
            Dim X As Double
            ' LBLOCK must be positive; with zero the loop never ends. Example: LMIN = 10 and
            ' LBLOCK = 3 give X = 0, 3, 6, 9. The last block reaches 12, so it is kept only if
            ' Find_NodeBetweenNodes accepts a point past the strut end.
            For X = 0 To LMIN Step LBLOCK
                Dim BLOCKPTS As New List(Of NODE)
                Dim N1 As New NODE(False)
                ' A block is added only when all four corners are found; otherwise that step is
                ' skipped.
                If Find_NodeBetweenNodes(Pts(i_A), Pts(i_D), X, N1, True) = True Then
                    Dim N4 As New NODE(False)
                    If Find_NodeBetweenNodes(Pts(i_A), Pts(i_D), X + LBLOCK, N4, True) = True Then
                        Dim N2 As New NODE(False)
                        If Find_NodeBetweenNodes(Pts(i_B), Pts(i_C), X, N2, True) = True Then
                            Dim N3 As New NODE(False)
                            If Find_NodeBetweenNodes(Pts(i_B), Pts(i_C), X + LBLOCK, N3, True) = True Then
                                'generate the block perimeter
                                Dim PER As New Perimeter3D(True)
                                PER.Name = "PER-DECK-SLAB " & CStr(P3.Slabs3D.Count + 1)
                                ' N1 and N4 lie on S1, N2 and N3 on S2, so this order goes round
                                ' the block.
                                BLOCKPTS.Add(N1)
                                BLOCKPTS.Add(N2)
                                BLOCKPTS.Add(N3)
                                BLOCKPTS.Add(N4)

                                Dim k As Integer
                                For k = 0 To 3
                                    'use an existing node or add a new one
                                    Dim IND As Integer = BLOCKPTS(k).FindMatchingNodeIndex(P3.NODES, True)
                                    If IND < 0 Then
                                        BLOCKPTS(k).TAG = NODE.SetNextTag()
                                        BLOCKPTS(k).Name = "DN" & CStr(P3.NODES.Count + 1)
                                        P3.NODES.Add(BLOCKPTS(k).Clone(True))
                                        IND = P3.NODES.Count - 1
                                    End If
                                    PER.AddNode(IND, P3.NODES(IND).TAG, False)
                                Next

                                If PER.IsClockWise(P3.NODES, P3.NODES_VAR) = False Then
                                    PER.ReverseOrder(False, "")
                                End If
                                P3.Perimeters3D.Add(PER)
                                Dim IPER As Integer = P3.Perimeters3D.Count - 1

                                'generate the slab of the block
                                Dim NEWSL As New Slab3D(True, P3)
                                NEWSL.Name = "Slab deck " & CStr(P3.Slabs3D.Count + 1)
                                NEWSL.UserZ = True
                                NEWSL.DS_Index = -1
                                ReDim NEWSL.IsActive(MAXSTAGES)
                                NEWSL.SetActiveState(MyN, MAXSTAGES, True)
                                NEWSL.PER_Index = IPER
                                NEWSL.ConnectionType = Slab3D.ConnectionType_Pinned
                                NEWSL.SL_Index = SEC
                                NEWSL.Z = Pts(0).Z
                                NEWSL.Allign = SLAB_ALLIGNMENT.MIDDLE
                                P3.Slabs3D.Add(NEWSL)

                                'connect the slab to both struts
                                Dim CONN As New ElementConnector
                                CONN.TYPE = 0
                                CONN.ConnectedItemType = MODELEMENT.SLAB_3D
                                CONN.ConnectionItemTag = NEWSL.Tag
                                ' Inner struts of a range get connectors from both neighbouring
                                ' pairs.
                                S1.MyConnect.Add(CONN.Clone)
                                S2.MyConnect.Add(CONN.Clone)
                            End If
                        End If
                    End If
                End If
            Next

            If q > 0 Then AddUniformAreaLoadSurchargesToSlabs3D(iS1ant + 1, P3.Slabs3D.Count - 1, P3, q, MyN)

        End Sub


        Public Shared Sub GenerateLateralBracingBetweenStrutRange3D(ByRef MyN As Integer, ByRef iS1 As Integer, ByRef iS2 As Integer, ByRef P3 As Project3D_Deep, ByRef SEC As Integer, ByRef LU As Double, ByRef CONFIGTYPE As Integer)
            Dim ISX As Integer
            'GENERATE VERTICAL BRACING STRUTS BETWEEN STRUTS

            If iS2 <= iS1 Then Exit Sub

            Dim i As Integer

            ' Struts are braced in pairs (i, i + 1). With an odd count the last strut is paired
            ' with the one before it, e.g. iS1 = 0 and iS2 = 4 give (0,1), (2,3), (3,4), so strut
            ' 3 is braced twice.
            For i = iS1 To iS2 Step 2

                ISX = i + 1

                If ISX <= iS2 Then
                    GenerateLateralBracingBetweenStruts3D(MyN, P3.Struts3D(i), P3.Struts3D(ISX), P3, SEC, LU, CONFIGTYPE)
                Else
                    GenerateLateralBracingBetweenStruts3D(MyN, P3.Struts3D(iS2 - 1), P3.Struts3D(iS2), P3, SEC, LU, CONFIGTYPE)
                End If


            Next

        End Sub

        'GenerateLateralBracingBetweenStrutRange3D


    End Class
End Module
End Namespace
