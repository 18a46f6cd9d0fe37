' Models a 3D point with a name, a generated tag, a list index, coordinates and a surface flag,
' together with shared helpers that work on lists of such points. The tag is the identity these
' helpers use: SetNextTag draws from one shared counter, tag lookups scan a list from its start,
' and DeleteNodesByTags removes entries by tag. Clone copies the tag only when asked, and
' CloneList asks, so tag lookups still work on the copy. Other helpers rescale coordinates, find
' list extents, interpolate a point along a segment by elevation, find nodes at the same plan
' position through NodesMatchPlan, and convert a node to two other vertex types.
Imports DeepEx
Imports DeepEx2014
Imports DeepEx2014.MOD_NodeClass
Imports Networker

Namespace DEEPEX2014
Public Module MOD_NodeClass
    Public Class NODE
        Public Name As String
        Public TAG As String
        Public Index As Integer             'INDEX in the NN list
        Public X As Double
        Public Y As Double
        Public Z As Double
        Public IsSurface As Boolean
        Public DetectPath As DetectionPath

        ''' <summary>
        ''' Shared by every node. It starts at -1, so the first tag issued is "N_0".
        ''' </summary>
        Public Shared CounterNextTag As Integer = -1

        'VALORIZZA IL NUOVO NODO
        Public Sub New(Optional SetTag As Boolean = False)
            If SetTag Then
                TAG = SetNextTag()
            End If
        End Sub

        ''' <summary>
        ''' Multiplies all three coordinates by one factor. The optional rounding applies after
        ''' scaling, so X = 1.23456 with convL = 1000 gives 1234.56.
        ''' </summary>
        Public Sub ModifyUnits(ByRef convL As Double, Optional DoRound As Boolean = False)
            X *= convL
            Y *= convL
            Z *= convL
            If DoRound Then
                X = Math.Round(X, 3)
                Y = Math.Round(Y, 3)
                Z = Math.Round(Z, 3)
            End If
        End Sub

        ''' <summary>
        ''' Builds the copy with New NODE(False), so no tag is drawn from the counter. DetectPath is
        ''' not copied.
        ''' </summary>
        Public Function Clone(Optional OptCopyTag As Boolean = False) As NODE
            Dim n As New NODE(False)
            n.Name = Me.Name
            n.Index = Me.Index
            n.X = Me.X
            n.Y = Me.Y
            n.Z = Me.Z
            n.IsSurface = Me.IsSurface
            If OptCopyTag Then n.TAG = Me.TAG
            Return n
        End Function

#Region "Tag"

        Public Shared Function SetNextTag() As String
            CounterNextTag += 1
            Return "N_" & CounterNextTag
        End Function

        ''' <summary>
        ''' A linear scan that returns the first match, so with duplicate tags the lowest index
        ''' wins. It returns -1 for a missing list, an empty list or no match.
        ''' </summary>
        Public Shared Function ReturnNodeIndexFromTag(ByRef NN As List(Of NODE), ByRef TAG_TO_MATCH As String) As Integer
            If NN Is Nothing Then Return -1
            If NN.Count = 0 Then Return -1
            For j As Integer = 0 To NN.Count - 1
                If NN(j).TAG = TAG_TO_MATCH Then Return j
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Returns an empty string for a missing list, an empty list or an index outside 0 to
        ''' Count-1.
        ''' </summary>
        Public Shared Function ReturnNodeTagFromIndex(ByRef NN As List(Of NODE), ByRef i As Integer) As String
            If NN Is Nothing Then Return ""
            If NN.Count = 0 Then Return ""
            If i < 0 Then Return ""
            If i > NN.Count - 1 Then Return ""
            Return NN(i).TAG
        End Function

        Public Shared Function ReturnFromTag(ByRef NN As List(Of NODE), ByRef TAG_TO_MATCH As String) As NODE
            If NN Is Nothing Then Return Nothing
            If NN.Count = 0 Then Return Nothing
            For j As Integer = 0 To NN.Count - 1
                If NN(j).TAG = TAG_TO_MATCH Then Return NN(j)
            Next
            Return Nothing
        End Function

#End Region

        ''' <summary>
        ''' With OptResetVals False, the current output values act as seeds, so a caller can pass
        ''' earlier results back to get extents across several lists. For X values 2, -1 and 5 after
        ''' a reset, the result is xmin -1 and xmax 5. An empty list leaves every output unchanged.
        ''' </summary>
        Public Shared Sub FindMaxMinXY(ByRef L As List(Of NODE), ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double, ByRef zMIN As Double, ByRef Zmax As Double, Optional OptResetVals As Boolean = True)
            If L.Count = 0 Then Exit Sub
            If OptResetVals Then
                xmin = L(0).X
                xmax = xmin
                ymin = L(0).Y
                ymax = ymin
                zMIN = L(0).Z
                Zmax = zMIN
            End If
            For j As Integer = 0 To L.Count - 1
                xmin = Math.Min(L(j).X, xmin)
                xmax = Math.Max(xmax, L(j).X)
                ymin = Math.Min(L(j).Y, ymin)
                ymax = Math.Max(L(j).Y, ymax)
                zMIN = Math.Min(L(j).Z, zMIN)
                Zmax = Math.Max(L(j).Z, Zmax)
            Next
        End Sub

        ''' <summary>
        ''' L must not be Nothing, because For Each cannot enumerate it.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of NODE)) As List(Of NODE)
            Dim LL As List(Of NODE) = New List(Of NODE)
            For Each e1 As NODE In L
                LL.Add(e1.Clone(True))
            Next
            Return LL
        End Function

#Region "Return Similar Nodes"

        'VERIFICA SE DUE NODI SONO DIFFERENTI
        Public Function NodesAreDifferent(ByRef n As NODE) As Boolean
            ' Compares the coordinates exactly, with no tolerance.
            If Me.X <> n.X Then Return True
            If Me.Y <> n.Y Then Return True
            If Me.Z <> n.Z Then Return True
            Return False
        End Function

        'VERIFICA SE DUE NODI SONO IDENTICI
        Public Function ReturnMathchingNodeFromList(ByRef L As List(Of NODE)) As List(Of Integer)
            Dim n As New List(Of Integer)
            For j As Integer = 0 To L.Count - 1
                ' Collects every matching index. If the current node is itself in L, its own index
                ' is included.
                If NodesMatchPlan(Me, L(j), True) Then n.Add(j)
            Next
            Return n
        End Function

#End Region

        Public Sub OffsetNodeAlongPathForElevation(ByRef n1 As NODE, ByRef n2 As NODE, ByRef Znew As Double)
            ' For a level segment, only Z is set, to n1.Z rather than Znew. Otherwise the point
            ' moves to the fraction t = (Znew-n1.Z)/(n2.Z-n1.Z) along the segment: n1 (0,0,0), n2
            ' (10,0,5) and Znew 2 give t 0.4 and X 4.
            If n1.Z = n2.Z Then
                Me.Z = n1.Z
                Exit Sub
            Else
                If n1.X = n2.X Then Me.X = n1.X Else Me.X = n1.X + (Znew - n1.Z) / (n2.Z - n1.Z) * (n2.X - n1.X)
                If n1.Y = n2.Y Then Me.Y = n1.Y Else Me.Y = n1.Y + (Znew - n1.Z) / (n2.Z - n1.Z) * (n2.Y - n1.Y)
                Me.Z = Znew
            End If
        End Sub

        Public Function ToNode3D() As MOD_RC_Slab.Node3D
            Dim n As New MOD_RC_Slab.Node3D
            n.X = X
            n.Y = Y
            n.Z = Z
            Return n
        End Function
        Public Function ToVertexDX() As DeepExLink.Vertex
            Dim vv As New DeepExLink.Vertex
            vv.x = X
            vv.y = Y
            vv.z = Z
            Return vv
        End Function

#Region "Matching"
        'RITORNA L'INDICE DEL NODO DELLA LISTA CHE SOVRAPPONGE IL NODO CORRENTE A PARITA' DI PIANO XY
        Public Function FindMatchingPlanNodeIndex(ByRef L As List(Of NODE)) As Integer
            ' Returns the index of the first match made with rounding on, or -1.
            If L Is Nothing Then Return -1
            If L.Count = 0 Then Return -1
            For j As Integer = 0 To L.Count - 1
                If NodesMatchPlan(Me, L(j), True) Then Return j
            Next
            Return -1
        End Function

        'RITORNA LISTA DI NODI CHE SOVRAPPONGONO IL NODO CORRENTE A PARITA' DI PIANO XY
        Public Function FindMatchingPlanNodeIndexList(ByRef L As List(Of NODE), ByRef MyIndex As Integer, ExamineElevations As Boolean, Optional ByRef MustBedifferentPlan As Boolean = False) As List(Of Integer)
            ' Returns Nothing rather than an empty list for a missing or empty L, so callers must
            ' check for it. MyIndex is never included in the result.
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            Dim LL As List(Of Integer) = New List(Of Integer)
            If MustBedifferentPlan Then
                If ExamineElevations Then
                    Dim DP As Integer = 3
                    For j As Integer = 0 To L.Count - 1
                        ' Keeps nodes that match when rounded but not when unrounded, and, in this
                        ' branch, only those whose Z agrees to 3 decimals. Because And is used
                        ' rather than AndAlso, both NodesMatchPlan calls always run.
                        If NodesMatchPlan(Me, L(j), True) And Not NodesMatchPlan(Me, L(j), False) Then
                            If Not (MyIndex = j) Then
                                If Math.Round(Me.Z, DP) = Math.Round(L(j).Z, DP) Then LL.Add(j)
                            End If
                        End If
                    Next
                Else
                    For j As Integer = 0 To L.Count - 1
                        If NodesMatchPlan(Me, L(j), True) And Not NodesMatchPlan(Me, L(j), False) Then
                            If Not (MyIndex = j) Then LL.Add(j)
                        End If
                    Next
                End If
            Else
                If ExamineElevations Then
                    Dim DP As Integer = 3
                    For j As Integer = 0 To L.Count - 1
                        If NodesMatchPlan(Me, L(j), True) Then
                            If Not (MyIndex = j) Then
                                ' Same Z test to 3 decimals, applied to every rounded plan match.
                                If Math.Round(Me.Z, DP) = Math.Round(L(j).Z, DP) Then LL.Add(j)
                            End If
                        End If
                    Next
                Else
                    For j As Integer = 0 To L.Count - 1
                        If NodesMatchPlan(Me, L(j), True) Then
                            If Not (MyIndex = j) Then LL.Add(j)
                        End If
                    Next
                End If

            End If
            Return LL
        End Function


        'RITORNA L'INDICE DEL NODO DELLA LISTA CHE SOVRAPPONGE IL NODO CORRENTE UTILIZZANDO NodesMatchPlan
        Public Function FindMatchingNodeIndex(ByRef L As List(Of NODE), ByVal DoRound As Boolean) As Integer
            If L Is Nothing Then Return -1
            For j As Integer = 0 To L.Count - 1
                If NodesMatchPlan(Me, L(j), DoRound) Then
                    ' With DoRound on, Z must be exactly equal. With DoRound off, Z is compared
                    ' after rounding to 5 decimals.
                    If DoRound Then
                        If L(j).Z = Me.Z Then Return j
                    Else
                        If Math.Round(L(j).Z, 5) = Math.Round(Me.Z, 5) Then Return j
                    End If
                End If
            Next
            Return -1
        End Function

#End Region
        'ELIMINA I NODI CORRISPONDENTI AI TAGS IN TagsToDelete CORRISPONDENTI AI NODI CORRENTI
        Public Shared Sub DeleteNodesByTags(ByRef L As List(Of NODE), ByRef TagsToDelete As List(Of String))
            Dim k As Integer
            If TagsToDelete Is Nothing Then Exit Sub
            If TagsToDelete.Count = 0 Then Exit Sub
            If L Is Nothing Then Exit Sub
            If L.Count = 0 Then Exit Sub
            ' The loop runs backwards, so removing a tag at j does not shift tags not yet visited.
            ' Tags that matched are removed from the caller's list, and unmatched ones remain. For
            ' each tag, only the first node carrying it is removed.
            For j As Integer = TagsToDelete.Count - 1 To 0 Step -1
                k = ReturnNodeIndexFromTag(L, TagsToDelete(j))
                If Not k < 0 Then
                    L.RemoveAt(k)
                    TagsToDelete.RemoveAt(j)
                End If
            Next
        End Sub

        'SETTA LA STESSA QUOTA A TUTTI I NODI NELLA LISTA
        Public Shared Sub SetElevations(ByRef L As List(Of NODE), ByRef val As Double)
            ' Changes the node objects in place, so every other reference to these nodes sees the
            ' new elevation.
            For Each n As NODE In L
                n.Z = val
            Next
        End Sub
    End Class

End Module
End Namespace
