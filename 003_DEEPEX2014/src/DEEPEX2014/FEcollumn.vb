' Models a straight column as one beam between two end nodes, each end tied to another support by
' tag. The steps run in order: CreateNodes adds the two nodes and advances the shared node
' counter. CreateElements then joins consecutive nodes into beams, and createRigidcConnections
' looks up the node ids of the tagged supports. recordStage then writes either deactivation lines
' or equalDof ties for each stage. import and importDisp read one line per element or node from a
' result stream into the stage's FEMres of the linked support element, so that stream must follow
' the same order as columnelements and columnnodes.
Imports System.Collections.Generic
Namespace DEEPEX2014
Class FEcollumn
    Inherits FE_support_element

    ''' <summary>
    ''' Tag 1 names the support at the start point (xo, yo), and tag 2 names the support at the end
    ''' point (xf, yf). Both tags follow any endpoint swap made in the constructor.
    ''' </summary>
    Public connectiontag1 As String
    Public connectiontag2 As String
    ''' <summary>
    ''' These hold the node ids found by createRigidcConnections. They stay 0 when no tag matches.
    ''' </summary>
    Public support1_nodeid As Integer
    Public support2_nodeid As Integer
    Public xo, yo As Double
    Public xf, yf As Double
    Public E As Double
    Public A As Double
    Public I As Double
    Public L As Double
    ''' <summary>
    ''' Nodes run from the start point to the end point. CreateElements and the import methods rely
    ''' on this order.
    ''' </summary>
    Public columnnodes As New List(Of FENode)
    Public columnelements As New List(Of FEbeam)
    Public istieback As Boolean = False

    ''' <summary>
    ''' The points are kept as given when the end lies higher or further right. Otherwise both
    ''' points and tags are swapped. For example, (5,0) to (0,0) becomes (0,0) to (5,0). In
    ''' contrast, (0,5) to (3,0) stays as given because xf &gt; xo, even though y falls.
    ''' </summary>
    Public Sub New(ByVal xo As Double, ByVal yo As Double, ByVal xf As Double, ByVal yf As Double, ByVal E As Double, ByVal A As Double, ByVal I As Double, ByVal connTag1 As String, ByVal connTag2 As String)
        Me.E = E
        Me.A = A
        Me.I = I
        If yf > yo Or xf > xo Then
            Me.xo = xo
            Me.yo = yo
            Me.xf = xf
            Me.yf = yf
            connectiontag1 = connTag1
            connectiontag2 = connTag2
        Else
            Me.xo = xf
            Me.yo = yf
            Me.xf = xo
            Me.yf = yo
            connectiontag1 = connTag2
            connectiontag2 = connTag1
        End If
        ' Euclidean length: (0,0) to (3,4) gives L = 5.
        L = Math.Sqrt((Me.xo - Me.xf) ^ 2 + (Me.yo - Me.yf) ^ 2)
    End Sub

    ''' <summary>
    ''' Coordinates are compared after rounding to 6 decimals. If no node matches, a message box is
    ''' shown and the function returns Nothing.
    ''' </summary>
    Public Overrides Function getNode(xo, yo)
        For c As Integer = 0 To columnnodes.Count - 1
            If Math.Round(columnnodes(c).x, 6) = Math.Round(xo, 6) And Math.Round(columnnodes(c).y, 6) = Math.Round(yo, 6) Then
                Return columnnodes(c)
            End If
        Next
        MsgBox("node not on collumn !!!")
    End Function

    Public Overrides Sub FindAddNodes(ByRef nodeid As Integer, ByRef Nodes As System.Collections.Generic.List(Of FENode), ByRef walls As System.Collections.Generic.List(Of FEwall))
        CreateNodes(nodeid:=nodeid, Nodes:=Nodes)
    End Sub

    ''' <summary>
    ''' The nodes are numbered consecutively from the shared counter: with nodeid = 10 on entry, the
    ''' nodes get ids 10 and 11 and nodeid leaves as 12. Each id is added as two separate FENode
    ''' objects, one in columnnodes and one in the global Nodes list.
    ''' </summary>
    Public Overrides Sub CreateNodes(ByRef nodeid As Integer, ByRef Nodes As System.Collections.Generic.List(Of FENode))
        ' for bending model
        columnnodes.Add(New FENode(nodeid, xo, yo, 3))
        Nodes.Add(New FENode(nodeid, xo, yo, 3))
        nodeid += 1
        columnnodes.Add(New FENode(nodeid, xf, yf, 3))
        Nodes.Add(New FENode(nodeid, xf, yf, 3))
        nodeid += 1
    End Sub

    ''' <summary>
    ''' Makes one beam for each pair of neighbouring nodes, so two nodes give one element and eleid
    ''' advances by one.
    ''' </summary>
    Public Overrides Sub CreateElements(ByRef eleid As Integer)
        For c As Integer = 0 To columnnodes.Count - 2
            columnelements.Add(New FEbeam(eleid, columnnodes(c).id, columnnodes(c + 1).id, E, A, I))
            eleid += 1
        Next
    End Sub
    ''' <summary>
    ''' Tags are matched without regard to case. Supportelements is searched after Supports, so a
    ''' match there replaces one found in Supports. If either tag is empty, neither id is changed.
    ''' </summary>
    Public Overrides Sub createRigidcConnections(Supports As List(Of FE_Support), Supportelements As List(Of FE_support_element))
        If connectiontag1 = "" Or connectiontag2 = "" Then Exit Sub
        Dim c As Integer
        For c = 0 To Supports.Count - 1
            If Supports(c).tag.ToUpper = connectiontag1.ToUpper Then
                support1_nodeid = Supports(c).getNode(xo, yo).id
                Exit For
            End If
        Next
        For c = 0 To Supportelements.Count - 1
            If Supportelements(c).tag.ToUpper = connectiontag1.ToUpper Then
                support1_nodeid = Supportelements(c).getNode(xo, yo).id
                Exit For
            End If
        Next
        For c = 0 To Supports.Count - 1
            If Supports(c).tag.ToUpper = connectiontag2.ToUpper Then
                support2_nodeid = Supports(c).getNode(xf, yf).id
                Exit For
            End If
        Next
        For c = 0 To Supportelements.Count - 1
            If Supportelements(c).tag.ToUpper = connectiontag2.ToUpper Then
                support2_nodeid = Supportelements(c).getNode(xf, yf).id
                Exit For
            End If
        Next
    End Sub

    Public Overrides Sub record(outputFile)
        For c As Integer = 0 To columnelements.Count - 1
            columnelements(c).record(outputFile)
        Next
    End Sub

    Public Sub deactivateElements(outputfile)
        For c As Integer = 0 To columnelements.Count - 1
            columnelements(c).deactivate(outputfile)
        Next
    End Sub

    Public Sub deactivatenodes(outputfile)
        For c As Integer = 0 To columnnodes.Count - 1
            outputfile.WriteLine("NodeDeactivate " & columnnodes(c).id)
        Next
    End Sub

    ''' <summary>
    ''' An inactive column writes element deactivations before node deactivations. An active one
    ''' ties dof 2 of each support node to the matching column end node.
    ''' </summary>
    Public Overrides Sub recordStage(outputFile, stg)
        If active = False Then
            deactivateElements(outputFile)
            deactivatenodes(outputFile)
        Else
            outputFile.WriteLine("equalDof " & support1_nodeid & " " & columnnodes(0).id & " 2")
            outputFile.WriteLine("equalDof " & support2_nodeid & " " & columnnodes(columnnodes.Count - 1).id & " 2")
        End If
    End Sub

    Public Overrides Sub importDisp(ByRef stg As Integer, ByRef support As SupportElement, ByRef sr As System.IO.StreamReader, ByRef convLD As Double, ByRef resetdisps As Boolean)
        ' The arrays are sized to element count + 1, which equals the node count for a chain of
        ' beams. The node coordinates are stored before calcLiOriginal uses them.
        support.MySupport.FEMres(stg).redimOriginalResults(columnelements.Count + 1)
        support.MySupport.FEMres(stg).wo = 0
        For c As Integer = 0 To columnnodes.Count - 1
            support.MySupport.FEMres(stg).x_fem(c) = columnnodes(c).x
            support.MySupport.FEMres(stg).z_fem(c) = columnnodes(c).y
        Next
        support.MySupport.FEMres(stg).calcLiOriginal()
        Dim dis() As String
        ' Each node reads one line whose fields 0 to 2 are dx, dz and rotation; dz changes sign.
        ' At stage 0 the values are only scaled. resetdisps stores zeros. Later stages add onto
        ' the previous stage, so the else branch is reached only when stg > 0. For example, convLD
        ' = 1000 and dis(0) = 0.002 add 2 to the previous dx.
        For c As Integer = 0 To columnnodes.Count - 1
            dis = sr.ReadLine.Split(New [String]() {" ", vbTab}, System.StringSplitOptions.RemoveEmptyEntries)
            If stg = 0 And resetdisps = False Then
                support.MySupport.FEMres(stg).dx_fem(c) = convLD * dis(0)
                support.MySupport.FEMres(stg).dz_fem(c) = -convLD * dis(1)
                support.MySupport.FEMres(stg).ry_fem(c) = dis(2)
            ElseIf resetdisps = True Then
                support.MySupport.FEMres(stg).dx_fem(c) = 0 * convLD * dis(0)
                support.MySupport.FEMres(stg).dz_fem(c) = 0 * -convLD * dis(1)
                support.MySupport.FEMres(stg).ry_fem(c) = 0 * dis(2)
            Else
                support.MySupport.FEMres(stg).dx_fem(c) = support.MySupport.FEMres(stg - 1).dx_fem(c) + convLD * dis(0)
                support.MySupport.FEMres(stg).dz_fem(c) = support.MySupport.FEMres(stg - 1).dz_fem(c) - convLD * dis(1)
                support.MySupport.FEMres(stg).ry_fem(c) = support.MySupport.FEMres(stg - 1).ry_fem(c) + dis(2)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each element reads one line: fields 1 to 3 are start values and fields 4 to 6 are end
    ''' values. Each value is multiplied by support.S, with some signs flipped. The first element
    ''' also sets Fx, FxST, VL and ML, and the last also sets FxEND, VR and MR. A line whose field 1
    ''' is not numeric is still read but stores nothing.
    ''' </summary>
    Public Overrides Sub import(ByRef stg As Integer, ByRef support As SupportElement, ByRef sr As System.IO.StreamReader)
        Dim Nod() As String
        For c As Integer = 0 To columnelements.Count - 1
            Nod = sr.ReadLine.Split(New [String]() {" ", vbTab}, System.StringSplitOptions.RemoveEmptyEntries)
            If IsNumeric(Nod(1)) Then
                support.MySupport.FEMres(stg).Nt_fem(c) = Nod(1) * support.S

                support.MySupport.FEMres(stg).Mt_fem(c) = -Nod(3) * support.S
                support.MySupport.FEMres(stg).Qt_fem(c) = Nod(2) * support.S
                support.MySupport.FEMres(stg).Nb_fem(c + 1) = -Nod(4) * support.S

                support.MySupport.FEMres(stg).Mb_fem(c + 1) = Nod(6) * support.S
                support.MySupport.FEMres(stg).Qb_fem(c + 1) = -Nod(5) * support.S
                If c = 0 Then
                    support.MySupport.Fx(stg) = Nod(1) * support.S
                    support.MySupport.FxST(stg) = support.MySupport.Fx(stg)
                    support.MySupport.VL(stg) = Nod(2) * support.S
                    support.MySupport.ML(stg) = Nod(3) * support.S
                End If
                If c = columnelements.Count - 1 Then
                    support.MySupport.FxEND(stg) = Nod(4) * support.S
                    support.MySupport.VR(stg) = -Nod(5) * support.S
                    support.MySupport.MR(stg) = -Nod(6) * support.S
                End If
            End If
        Next

        ' Runs after every element line has been stored.
        support.MySupport.FEMres(stg).calculateDenseResults(10)
    End Sub
End Class
End Namespace
