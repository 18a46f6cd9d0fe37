' Models one wall segment as a chain of beam elements over the original wall nodes that lie
' between its bottom elevation ywF and top elevation ywI. CreateNodes must run first: it builds
' wallNodes with the parallel SlaveNode flags and adds springs to BaseWallContact. CreateElements
' then numbers the beams and springs, and record, deactivate, importdisp and importstress all walk
' those lists in that fixed order: beams first, then springs. Every y comparison is rounded to 5
' decimals, and node lookup rounds to 6.
Imports DEEPEX2014.MOD_WallElements
Imports System.IO
Imports DEEPEX2014.MOD_Vector

Namespace DEEPEX2014

    Public Class FEWallElement
        Public xwI As Double
        Public xwF As Double
        Public ywI As Double
        Public ywF As Double
        Public E As Double
        Public A As Double
        Public I As Double
        Public IsActive As Boolean = False
        Public FixrotBot As Boolean
        Public FixrotTop As Boolean
        Public FixbotV As Boolean
        Public FixtopV As Boolean
        Public wallNodes As New List(Of FENode)
        Public SlaveNode As New List(Of Boolean)
        Public Elements As New List(Of FEbeam)
        Public BaseWallContact As New List(Of FEspring3DOF)
        Public ComWallNodes As New List(Of FENode)

        Public Sub New(ByVal xwI, ByVal xwF, ByVal ywI, ByVal ywF, ByVal E, ByVal A, ByVal I, ByVal rotBot, ByVal rotTop, ByVal botV, ByVal topV)
            Me.xwI = xwI
            Me.xwF = xwF
            Me.ywI = ywI
            Me.ywF = ywF
            Me.E = E
            Me.A = A
            Me.I = I
            FixrotBot = rotBot
            FixrotTop = rotTop
            FixbotV = botV
            FixtopV = topV
        End Sub

        ''' <summary>
        ''' Returns a boxed Boolean. True only when x equals xwI exactly, with no rounding, and the
        ''' rounded y lies within [ywF, ywI] inclusive.
        ''' </summary>
        Function InWall(ByVal x, ByVal y) As Object
            If xwI = x Then
                If Math.Round(y, 5) <= Math.Round(ywI, 5) And Math.Round(y, 5) >= Math.Round(ywF, 5) Then
                    Return True
                End If
            End If
            Return False
        End Function

        ''' <summary>
        ''' Matches a node on x and y rounded to 6 decimals and returns the first hit in wallNodes
        ''' order.
        ''' </summary>
        Function getWallNode(ByVal xo, ByVal yo) As Object
            Dim i As Integer
            For i = 0 To wallNodes.Count - 1
                If Math.Round(wallNodes(i).x, 6) = Math.Round(xo, 6) And Math.Round(wallNodes(i).y, 6) = Math.Round(yo, 6) Then
                    Return wallNodes(i)
                End If
            Next
            MsgBox("node not on wall !!!")
        End Function

        ''' <summary>
        ''' For each original node inside [ywF, ywI]: if it is also inside the base-wall range, a
        ''' new node with a fresh id is added here and to Nodes, and a spring joins the original
        ''' node to it; otherwise the original id is reused. SlaveNode is filled in step with
        ''' wallNodes, so both lists keep the same index.
        ''' </summary>
        Public Sub CreateNodes(ByRef nodeid, ByRef Nodes, ByRef wallNodesO, ByVal yFbaseWall, ByVal yibaseWall)
            Dim i As Integer
            For i = 0 To wallNodesO.Count - 1
                If (Math.Round(wallNodesO(i).y, 5) >= Math.Round(ywF, 5)) And (Math.Round(wallNodesO(i).y, 5) <= Math.Round(ywI, 5)) Then
                    If (Math.Round(wallNodesO(i).y, 5) >= Math.Round(yFbaseWall, 5)) And (Math.Round(wallNodesO(i).y, 5) <= Math.Round(yibaseWall, 5)) Then
                        wallNodes.Add(New FENode(nodeid, wallNodesO(i).x, wallNodesO(i).y, 3))
                        Nodes.add(New FENode(nodeid, wallNodesO(i).x, wallNodesO(i).y, 3))
                        Dim SpringS As Double = 0.0
                        ' Rotational stiffness stays 0, a hinge, unless this end is fixed; then it
                        ' is 4EI/0.1, e.g. E=2e8, I=1e-3 gives 8e6.
                        If FixrotBot = True And Math.Round(wallNodesO(i).y, 5) = Math.Round(ywF, 5) Then
                            SpringS = 4 * E * Me.I / 0.1
                        End If
                        If FixrotTop = True And Math.Round(wallNodesO(i).y, 5) = Math.Round(ywI, 5) Then
                            SpringS = 4 * E * Me.I / 0.1
                        End If
                        ' Both translational stiffnesses are 10*E*A. The spring id is 0 until
                        ' CreateElements assigns a real one.
                        BaseWallContact.Add(New FEspring3DOF(0, wallNodesO(i).id, nodeid, 10 * E * A, 10 * E * A, SpringS))
                        nodeid += 1
                        SlaveNode.Add(True)
                    Else
                        wallNodes.Add(New FENode(wallNodesO(i).id, wallNodesO(i).x, wallNodesO(i).y, 3))
                        SlaveNode.Add(False)
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Joins consecutive wallNodes, so the node order from CreateNodes defines the beam chain.
        ''' Spring ids continue after the beams: eleid=10 with 4 nodes and 2 springs gives beams
        ''' 10–12 and springs 13–14, leaving eleid at 15.
        ''' </summary>
        Public Sub CreateElements(ByRef eleid)
            Dim i As Integer
            For i = 0 To wallNodes.Count - 2
                Elements.Add(New FEbeam(eleid, wallNodes(i).id, wallNodes(i + 1).id, E, A, Me.I))
                eleid += 1
            Next
            For i = 0 To BaseWallContact.Count - 1
                BaseWallContact(i).id = eleid
                eleid += 1
            Next

        End Sub

        Public Sub record(ByVal outputFile)
            Dim i As Integer
            For i = 0 To Elements.Count - 1
                Elements(i).record(outputFile)
            Next
            For i = 0 To BaseWallContact.Count - 1
                BaseWallContact(i).record(outputFile)
            Next
        End Sub

        ''' <summary>
        ''' Only slave nodes are deactivated, because non-slave nodes belong to the original wall
        ''' and stay in the model.
        ''' </summary>
        Public Sub deactivate(ByVal outputfile)
            Dim i As Integer
            For i = 0 To Elements.Count - 1
                outputfile.WriteLine("EleDeactivate " & Elements(i).eleid)
            Next
            For i = 0 To BaseWallContact.Count - 1
                outputfile.WriteLine("EleDeactivate " & BaseWallContact(i).id)
            Next
            For i = 0 To wallNodes.Count - 1
                If SlaveNode(i) = True Then outputfile.WriteLine("NodeDeactivate " & wallNodes(i).id)
            Next
        End Sub

        ''' <summary>
        ''' Reads one line per slave node, which keeps the reader's position in line with the block
        ''' layout.
        ''' </summary>
        Public Sub importdisp(ByRef sr As StreamReader)
            Dim i As Integer
            Dim p As String()
            For i = 0 To wallNodes.Count - 1
                If SlaveNode(i) Then
                    p = sr.ReadLine().Split(New [String]() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Reads Count-1 lines, one per beam, and stores them in reverse. With Count=4, i=1 writes
        ''' P, VI and MJ at 2 and VJ and MI at 3, and i=3 writes at 0 and 1. Columns 3 and 5 are
        ''' negated, and every value is scaled by S.
        ''' </summary>
        Friend Sub importstress(ByRef WE As WallElement, ByRef sr As StreamReader, ByRef stg As Integer, ByRef S As Double)
            Dim i As Integer
            Dim p As String()
            For i = 1 To wallNodes.Count - 1
                p = sr.ReadLine().Split(New [String]() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                ' A line with fewer than 7 fields is consumed but stores nothing.
                If p.GetUpperBound(0) >= 6 Then
                    WE.P(wallNodes.Count - 1 - i, stg) = CDbl(p(1)) * S
                    WE.VJ(wallNodes.Count - 1 - i + 1, stg) = -CDbl(p(5)) * S
                    WE.VI(wallNodes.Count - 1 - i, stg) = CDbl(p(2)) * S
                    WE.MJ(wallNodes.Count - 1 - i, stg) = CDbl(p(6)) * S
                    WE.MI(wallNodes.Count - 1 - i + 1, stg) = -CDbl(p(3)) * S
                End If
            Next
            ' The spring lines are read only to move past them.
            For i = 0 To BaseWallContact.Count - 1
                p = sr.ReadLine().Split(New [String]() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            Next
        End Sub

    End Class

End Namespace
