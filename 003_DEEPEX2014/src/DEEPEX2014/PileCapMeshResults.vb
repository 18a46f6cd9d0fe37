' Builds result tables and envelope values for a pile cap. The PileCapResults part lays out
' per-stage cap moments and shears as a string grid, with optional header columns.
' PileCapCriticalResults is a plain holder for governing values and capacities. PileCapMeshResults
' keeps per-node result lists for a slab mesh and reduces them to min/max extremes. It can merge
' extremes from other instances, copy nodal values into each quad's four corner slots, and ask the
' first quad containing a point for a value there. The node lists must be filled before the
' min/max routines or the corner copies run, because the copies index the lists by node id minus
' one.
Imports DEEPEX2014.MOD_TableManager
Imports System.Security.Permissions
Imports OpenTK
Imports csMatrixRoutines.BasicMatrixRoutines
Imports GeometryLibNet
Imports DEEPEX2014.MOD_SLOPEPROJECT

Namespace DEEPEX2014
Partial Module MOD_PileCapResults

    Partial Public Class PileCapResults
        ''' <summary>
        ''' Rows 0 to 6 hold stage number, four moments and two shears; columns hold header text
        ''' first, then one stage each. Example: StageCapSummary upper bound 3 (four stages) with
        ''' two header rows gives maxcolumn 3+1+1 = 5, so columns 0 to 5 exist, headers fill 0 and
        ''' 1, and stages fill 2 to 5. One header row uses columns 0 to 4. No headers puts the
        ''' stages in columns 0 to 3.
        ''' </summary>
        Public Function GenerateStageSummaryOnlyCap(OptAddHeaders As Boolean, ByRef MyI As ProjectInformation, OptUseTwoHeaderRows As Boolean) As String(,)
            ' this includes only cap results
            Dim maxpile As Integer = StageCapSummary.GetUpperBound(0)
            Dim maxcolumn As Integer = maxpile + 1
            ' Adds one column for a header, and in the two-row case also covers the second header
            ' column, since VB array bounds are inclusive.
            If OptAddHeaders Then maxcolumn = maxcolumn + 1
            Dim SummaryofPileSlabResults(6, maxcolumn) As String
            ' i is the last column written; starting at -1 makes the first increment land on
            ' column 0, whether that column is a header or the first stage.
            Dim i As Integer = -1
            If OptAddHeaders Then
                i += 1
                ' The two-row layout puts the group label "Cap" in one column and the quantity
                ' with units in the next, so stage data start one column later than with a single
                ' header row.
                If OptUseTwoHeaderRows Then

                    SummaryofPileSlabResults(0, i) = "Stage"
                    SummaryofPileSlabResults(1, i) = "Cap"
                    SummaryofPileSlabResults(2, i) = "Cap"
                    SummaryofPileSlabResults(3, i) = "Cap"
                    SummaryofPileSlabResults(4, i) = "Cap"
                    SummaryofPileSlabResults(5, i) = "Cap"
                    SummaryofPileSlabResults(6, i) = "Cap"


                    i += 1
                    SummaryofPileSlabResults(0, i) = "Number"
                    ' Moments per unit length are labelled UnitM/UnitL, and the shear rows below
                    ' use UnitF/UnitL, both taken from the project's current units.
                    SummaryofPileSlabResults(1, i) = "Mmax.xx (" & MyI.UnitM & "/" & MyI.UnitL & ")"
                    SummaryofPileSlabResults(2, i) = "Mmax.yy (" & MyI.UnitM & "/" & MyI.UnitL & ")"
                    SummaryofPileSlabResults(3, i) = "Mmin.xx (" & MyI.UnitM & "/" & MyI.UnitL & ")"
                    SummaryofPileSlabResults(4, i) = "Mmin.yy (" & MyI.UnitM & "/" & MyI.UnitL & ")"
                    SummaryofPileSlabResults(5, i) = "Vmax.xx (" & MyI.UnitF & "/" & MyI.UnitL & ")"
                    SummaryofPileSlabResults(6, i) = "Vmax.yy (" & MyI.UnitF & "/" & MyI.UnitL & ")"

                Else

                    SummaryofPileSlabResults(0, i) = "Stage"
                    SummaryofPileSlabResults(1, i) = "Cap Mmax.xx (" & MyI.UnitM & "/" & MyI.UnitL & ")"
                    SummaryofPileSlabResults(2, i) = "Cap Mmax.yy (" & MyI.UnitM & "/" & MyI.UnitL & ")"
                    SummaryofPileSlabResults(3, i) = "Cap Mmin.xx (" & MyI.UnitM & "/" & MyI.UnitL & ")"
                    SummaryofPileSlabResults(4, i) = "Cap Mmin.yy (" & MyI.UnitM & "/" & MyI.UnitL & ")"
                    SummaryofPileSlabResults(5, i) = "Cap Vmax.xx (" & MyI.UnitF & "/" & MyI.UnitL & ")"
                    SummaryofPileSlabResults(6, i) = "Cap Vmax.yy (" & MyI.UnitF & "/" & MyI.UnitL & ")"

                End If

            End If

            ' Stage u always lands in column u plus the number of header columns written above.
            For u As Integer = 0 To maxpile
                i += 1
                ' The integer stage index and the rounded doubles below are stored as text through
                ' implicit conversion to String.
                SummaryofPileSlabResults(0, i) = u
                ' Every value is rounded with RoundF as the digit count, moments included;
                ' Math.Round throws if that count is outside 0 to 15.
                SummaryofPileSlabResults(1, i) = Math.Round(StageCapSummary(u).Cap_MmaxXX, MyI.RoundF)
                SummaryofPileSlabResults(2, i) = Math.Round(StageCapSummary(u).Cap_MmaxYY, MyI.RoundF)
                SummaryofPileSlabResults(3, i) = Math.Round(StageCapSummary(u).Cap_MminXX, MyI.RoundF)
                SummaryofPileSlabResults(4, i) = Math.Round(StageCapSummary(u).Cap_MminYY, MyI.RoundF)
                SummaryofPileSlabResults(5, i) = Math.Round(StageCapSummary(u).Cap_VmaxXX, MyI.RoundF)
                SummaryofPileSlabResults(6, i) = Math.Round(StageCapSummary(u).Cap_VmaxYY, MyI.RoundF)
            Next
            Return SummaryofPileSlabResults
        End Function

    End Class
    ''' <summary>
    ''' A container for governing displacements, stresses, moments, shears and capacity figures; it
    ''' has no methods and nothing shown here fills it.
    ''' </summary>
    Public Class PileCapCriticalResults
        Public Dmax As Double
        Public Dxmax As Double
        Public Dxmin As Double
        Public Dymax As Double
        Public Dymin As Double
        Public Dzmax As Double
        Public Dzmin As Double
        Public s11max As Double
        Public s11min As Double
        Public s22max As Double
        Public s22min As Double
        Public s12max As Double
        Public s12min As Double
        Public m11max As Double
        Public m11min As Double
        Public m22max As Double
        Public m22min As Double
        Public m12max As Double
        Public m12min As Double
        Public q1max As Double
        Public q1min As Double
        Public q2max As Double
        Public q2min As Double
        Public rMax As Double
        Public rMin As Double
        Public Cap_RGEO_DES As Double
        Public CAP_RGEO_ULT As Double
        Public Cap_RGEO_DES_TENS As Double
        Public Cap_RGEO_ULT_TENS As Double

        Public Cap_RDES_COMP As Double
        Public Cap_RDES_TENS As Double
        Public Cap_RULT_COMP As Double
        Public Cap_RULT_TENS As Double
        Public FreactionCompMax As Double
        Public FreactionTensMax As Double
        ' True once an active stage has seeded the design capacities above (SetPileCapOverallAxialCapacity).
        Public SetRDESCOMP As Boolean

    End Class
    Partial Public Class PileCapMeshResults
        ''' <summary>
        ''' These extremes are set by getDuMinMax, getReactionMinMax and getStressMinMax from the
        ''' per-node lists below, or widened by DynamicMaxValues.
        ''' </summary>
        Public Dmax As Double
        Public Dxmax As Double
        Public Dxmin As Double
        Public Dymax As Double
        Public Dymin As Double
        Public Dzmax As Double
        Public Dzmin As Double
        Public Recmax As Double
        Public Recmin As Double
        Public Rxmax As Double
        Public Rxmin As Double
        Public Rymax As Double
        Public Rymin As Double
        Public Rzmax As Double
        Public Rzmin As Double

        Public s11max As Double
        Public s11min As Double
        Public s22max As Double
        Public s22min As Double
        Public s12max As Double
        Public s12min As Double
        Public m11max As Double
        Public m11min As Double
        Public m22max As Double
        Public m22min As Double
        Public m12max As Double
        Public m12min As Double
        Public q1max As Double
        Public q1min As Double
        Public q2max As Double
        Public q2min As Double
        Public SlabNodes As New List(Of MeshNode)
        Public SlabNodesvert As New List(Of MeshNode)
        Public SlabQuads As New List(Of PlotterQuad)
        Public perimeterNodes As New List(Of MeshNode)
        ''' <summary>
        ''' Per-node result lists, position n belonging to the node whose id is n+1, as DuInElements
        ''' and reactionInElements read them.
        ''' </summary>
        Public Dx As New List(Of Double)
        Public Dy As New List(Of Double)
        Public Dz As New List(Of Double)
        Public Rx As New List(Of Double)
        Public Ry As New List(Of Double)
        Public Rz As New List(Of Double)
        Public Reaction As New List(Of Double)
        Public s11 As New List(Of Double)
        Public s22 As New List(Of Double)
        Public s12 As New List(Of Double)
        Public m11 As New List(Of Double)
        Public m22 As New List(Of Double)
        Public m12 As New List(Of Double)
        Public q1 As New List(Of Double)
        Public q2 As New List(Of Double)
        Public Upush As New List(Of Double)
        Public Spush As New List(Of Double)
        Public pushoverDOF As Integer = -1
        ''' <summary>
        ''' The periods and modal displacement arrays stay Nothing until allocateEigenResults sizes
        ''' them.
        ''' </summary>
        Public periods() As Double
        Public eigenDx() As List(Of Double)
        Public eigenDy() As List(Of Double)
        Public eigenDz() As List(Of Double)
        Public areas As List(Of Double)
        ''' <summary>
        ''' ReDim discards any earlier modal results, and each mode gets its own fresh list. eigenum
        ''' is only read; a value of 0 gives zero-length arrays.
        ''' </summary>
        Public Sub allocateEigenResults(ByRef eigenum As Integer)
            ReDim periods(0 To eigenum - 1)
            ReDim eigenDx(0 To eigenum - 1)
            ReDim eigenDy(0 To eigenum - 1)
            ReDim eigenDz(0 To eigenum - 1)
            For i As Integer = 0 To eigenum - 1
                ' Creating a separate list per mode keeps later appends for one mode out of the
                ' others.
                eigenDx(i) = New List(Of Double)
                eigenDy(i) = New List(Of Double)
                eigenDz(i) = New List(Of Double)
            Next

        End Sub
        ''' <summary>
        ''' Widens this instance's extremes with those of every entry, so the result also depends on
        ''' the starting values. On a fresh instance all fields are 0: if every entry has Dzmax =
        ''' -2, Dzmax stays 0. An empty list changes nothing, and per-node lists are not touched.
        ''' </summary>
        Public Sub DynamicMaxValues(ByRef dynlist As List(Of PileCapMeshResults))
            For i As Integer = 0 To dynlist.Count - 1
                Dmax = Math.Max(Dmax, dynlist(i).Dmax)
                Dxmax = Math.Max(Dxmax, dynlist(i).Dxmax)
                Dymax = Math.Max(Dymax, dynlist(i).Dymax)
                Dzmax = Math.Max(Dzmax, dynlist(i).Dzmax)
                Dxmin = Math.Min(Dxmin, dynlist(i).Dxmin)
                Dymin = Math.Min(Dymin, dynlist(i).Dymin)
                Dzmin = Math.Min(Dzmin, dynlist(i).Dzmin)
                Rxmax = Math.Max(Rxmax, dynlist(i).Rxmax)
                Rymax = Math.Max(Rymax, dynlist(i).Rymax)
                Rzmax = Math.Max(Rzmax, dynlist(i).Rzmax)
                Rxmin = Math.Min(Rxmin, dynlist(i).Rxmin)
                Rymin = Math.Min(Rymin, dynlist(i).Rymin)
                Rzmin = Math.Min(Rzmin, dynlist(i).Rzmin)
                Recmax = Math.Max(Recmax, dynlist(i).Recmax)
                Recmin = Math.Min(Recmin, dynlist(i).Recmin)
                s11max = Math.Max(s11max, dynlist(i).s11max)
                s22max = Math.Max(s22max, dynlist(i).s22max)
                s12max = Math.Max(s12max, dynlist(i).s12max)
                m11max = Math.Max(m11max, dynlist(i).m11max)
                m22max = Math.Max(m22max, dynlist(i).m22max)
                m12max = Math.Max(m12max, dynlist(i).m12max)
                q1max = Math.Max(q1max, dynlist(i).q1max)
                q2max = Math.Max(q2max, dynlist(i).q2max)

                s11min = Math.Min(s11min, dynlist(i).s11min)
                s22min = Math.Min(s22min, dynlist(i).s22min)
                s12min = Math.Min(s12min, dynlist(i).s12min)
                m11min = Math.Min(m11min, dynlist(i).m11min)
                m22min = Math.Min(m22min, dynlist(i).m22min)
                m12min = Math.Min(m12min, dynlist(i).m12min)
                q1min = Math.Min(q1min, dynlist(i).q1min)
                q2min = Math.Min(q2min, dynlist(i).q2min)
            Next
        End Sub
        ''' <summary>
        ''' The quads are scanned in order and the first one whose PointInQuad accepts (x, y)
        ''' answers, so a point on a shared edge goes to the earlier quad. A point outside every
        ''' quad returns 0, which cannot be told apart from a true zero. x, y and the result are
        ''' untyped, so they are Object values.
        ''' </summary>
        Public Function getMxxslabValue(x, y)
            For i As Integer = 0 To SlabQuads.Count - 1
                If SlabQuads(i).PointInQuad(x, y) Then
                    Return SlabQuads(i).GetValuesAtPointMxx(x, y)
                End If
            Next
            Return 0
        End Function
        ''' <summary>
        ''' This uses the same first-match scan as getMxxslabValue, returning the quad's Myy value,
        ''' or 0 when no quad holds the point.
        ''' </summary>
        Public Function getMyyslabValue(x, y)
            For i As Integer = 0 To SlabQuads.Count - 1
                If SlabQuads(i).PointInQuad(x, y) Then
                    Return SlabQuads(i).GetValuesAtPointMyy(x, y)
                End If
            Next
            Return 0
        End Function
        ''' <summary>
        ''' This uses the same scan, with the qx value of the first containing quad, or 0 outside
        ''' the mesh.
        ''' </summary>
        Public Function getqxslabValue(x, y)
            For i As Integer = 0 To SlabQuads.Count - 1
                If SlabQuads(i).PointInQuad(x, y) Then
                    Return SlabQuads(i).GetValuesAtPointqx(x, y)
                End If
            Next
            Return 0
        End Function
        ''' <summary>
        ''' This uses the same scan, with the qy value of the first containing quad, or 0 outside
        ''' the mesh.
        ''' </summary>
        Public Function getqyslabValue(x, y)
            For i As Integer = 0 To SlabQuads.Count - 1
                If SlabQuads(i).PointInQuad(x, y) Then
                    Return SlabQuads(i).GetValuesAtPointqy(x, y)
                End If
            Next
            Return 0
        End Function
        ''' <summary>
        ''' This uses the same scan, with the Dz value at the point, or 0 outside the mesh.
        ''' </summary>
        Public Function getDzslabValue(x, y)
            For i As Integer = 0 To SlabQuads.Count - 1
                If SlabQuads(i).PointInQuad(x, y) Then
                    Return SlabQuads(i).GetValuesAtPointDz(x, y)
                End If
            Next
            Return 0
        End Function
        ''' <summary>
        ''' This uses the same scan, with the reaction value at the point, or 0 outside the mesh.
        ''' </summary>
        Public Function getReactionslabValue(x, y)
            For i As Integer = 0 To SlabQuads.Count - 1
                If SlabQuads(i).PointInQuad(x, y) Then
                    Return SlabQuads(i).GetValuesAtPointReaction(x, y)
                End If
            Next
            Return 0
        End Function
        ''' <summary>
        ''' Each pair starts from sentinels of -1e7 and +1e7 so the first list entry replaces both.
        ''' An empty list leaves max at -1e7 and min at +1e7, not zero.
        ''' </summary>
        Public Sub getDuMinMax()
            Dxmax = -10000000.0
            Dxmin = 10000000.0
            For i As Integer = 0 To Dx.Count - 1
                Dxmax = Math.Max(Dxmax, Dx(i))
                Dxmin = Math.Min(Dxmin, Dx(i))
            Next
            Dymax = -10000000.0
            Dymin = 10000000.0

            For i As Integer = 0 To Dy.Count - 1
                Dymax = Math.Max(Dymax, Dy(i))
                Dymin = Math.Min(Dymin, Dy(i))
            Next

            Dzmax = -10000000.0
            Dzmin = 10000000.0
            For i As Integer = 0 To Dz.Count - 1
                Dzmax = Math.Max(Dzmax, Dz(i))
                Dzmin = Math.Min(Dzmin, Dz(i))
            Next
            Rxmax = -10000000.0
            Rxmin = 10000000.0
            For i As Integer = 0 To Rx.Count - 1
                Rxmax = Math.Max(Rxmax, Rx(i))
                Rxmin = Math.Min(Rxmin, Rx(i))
            Next
            Rymax = -10000000.0
            Rymin = 10000000.0
            For i As Integer = 0 To Ry.Count - 1
                Rymax = Math.Max(Rymax, Ry(i))
                Rymin = Math.Min(Rymin, Ry(i))
            Next
            Rzmax = -10000000.0
            Rzmin = 10000000.0

            For i As Integer = 0 To Rz.Count - 1
                Rzmax = Math.Max(Rzmax, Rz(i))
                Rzmin = Math.Min(Rzmin, Rz(i))
            Next
            ' Dmax is the largest in-plane resultant of Dx and Dy only, ignoring Dz, and starts at
            ' 0. Example: Dx = 3 and Dy = 4 at a node gives 5. Dy must have at least as many
            ' entries as Dx.
            Dmax = 0.0
            For i As Integer = 0 To Dx.Count - 1
                Dmax = Math.Max(Dmax, Math.Sqrt((Dx(i)) ^ 2 + (Dy(i)) ^ 2))
            Next
        End Sub
        ''' <summary>
        ''' This uses the same sentinel scheme as getDuMinMax; an empty Reaction list leaves Recmax
        ''' at -1e7 and Recmin at +1e7.
        ''' </summary>
        Public Sub getReactionMinMax()
            Recmax = -10000000.0
            Recmin = 10000000.0
            For i As Integer = 0 To Reaction.Count - 1
                Recmax = Math.Max(Recmax, Reaction(i))
                Recmin = Math.Min(Recmin, Reaction(i))
            Next
        End Sub
        ''' <summary>
        ''' Copies nodal displacements and rotations into each quad's corner slots 0 to 3, in node
        ''' order i, j, k, l. Ids are 1-based while the lists are 0-based, so a node with id 7 reads
        ''' entry 6. The lists must already hold every node referenced by a quad, and each quad's
        ''' arrays need four slots.
        ''' </summary>
        Public Sub DuInElements()
            For i As Integer = 0 To SlabQuads.Count - 1
                SlabQuads(i).Dx(0) = Dx(SlabQuads(i).Nodei.id - 1)
                SlabQuads(i).Dx(1) = Dx(SlabQuads(i).nodej.id - 1)
                SlabQuads(i).Dx(2) = Dx(SlabQuads(i).nodek.id - 1)
                SlabQuads(i).Dx(3) = Dx(SlabQuads(i).nodel.id - 1)

                SlabQuads(i).Dy(0) = Dy(SlabQuads(i).Nodei.id - 1)
                SlabQuads(i).Dy(1) = Dy(SlabQuads(i).nodej.id - 1)
                SlabQuads(i).Dy(2) = Dy(SlabQuads(i).nodek.id - 1)
                SlabQuads(i).Dy(3) = Dy(SlabQuads(i).nodel.id - 1)

                SlabQuads(i).Dz(0) = Dz(SlabQuads(i).Nodei.id - 1)
                SlabQuads(i).Dz(1) = Dz(SlabQuads(i).nodej.id - 1)
                SlabQuads(i).Dz(2) = Dz(SlabQuads(i).nodek.id - 1)
                SlabQuads(i).Dz(3) = Dz(SlabQuads(i).nodel.id - 1)

                SlabQuads(i).Rx(0) = Rx(SlabQuads(i).Nodei.id - 1)
                SlabQuads(i).Rx(1) = Rx(SlabQuads(i).nodej.id - 1)
                SlabQuads(i).Rx(2) = Rx(SlabQuads(i).nodek.id - 1)
                SlabQuads(i).Rx(3) = Rx(SlabQuads(i).nodel.id - 1)

                SlabQuads(i).Ry(0) = Ry(SlabQuads(i).Nodei.id - 1)
                SlabQuads(i).Ry(1) = Ry(SlabQuads(i).nodej.id - 1)
                SlabQuads(i).Ry(2) = Ry(SlabQuads(i).nodek.id - 1)
                SlabQuads(i).Ry(3) = Ry(SlabQuads(i).nodel.id - 1)

                SlabQuads(i).Rz(0) = Rz(SlabQuads(i).Nodei.id - 1)
                SlabQuads(i).Rz(1) = Rz(SlabQuads(i).nodej.id - 1)
                SlabQuads(i).Rz(2) = Rz(SlabQuads(i).nodek.id - 1)
                SlabQuads(i).Rz(3) = Rz(SlabQuads(i).nodel.id - 1)

            Next
        End Sub
        ''' <summary>
        ''' This fills the quad corner reaction slots the same way, from Reaction, and must run
        ''' after Reaction is filled for every node the quads use.
        ''' </summary>
        Public Sub reactionInElements()

            For i As Integer = 0 To SlabQuads.Count - 1
                SlabQuads(i).Rec(0) = Reaction(SlabQuads(i).Nodei.id - 1)
                SlabQuads(i).Rec(1) = Reaction(SlabQuads(i).nodej.id - 1)
                SlabQuads(i).Rec(2) = Reaction(SlabQuads(i).nodek.id - 1)
                SlabQuads(i).Rec(3) = Reaction(SlabQuads(i).nodel.id - 1)
            Next
        End Sub
        ''' <summary>
        ''' This applies the same sentinel min/max scheme to the stress, moment and shear lists.
        ''' Each list is scanned on its own, so lists of different lengths are fine, and an empty
        ''' one leaves its pair at ±1e7.
        ''' </summary>
        Public Sub getStressMinMax()
            s11max = -10000000.0
            s11min = 10000000.0
            For i As Integer = 0 To s11.Count - 1
                s11max = Math.Max(s11max, s11(i))
                s11min = Math.Min(s11min, s11(i))
            Next
            s22max = -10000000.0
            s22min = 10000000.0
            For i As Integer = 0 To s22.Count - 1
                s22max = Math.Max(s22max, s22(i))
                s22min = Math.Min(s22min, s22(i))
            Next
            s12max = -10000000.0
            s12min = 10000000.0
            For i As Integer = 0 To s12.Count - 1
                s12max = Math.Max(s12max, s12(i))
                s12min = Math.Min(s12min, s12(i))
            Next

            m11max = -10000000.0
            m11min = 10000000.0
            For i As Integer = 0 To m11.Count - 1
                m11max = Math.Max(m11max, m11(i))
                m11min = Math.Min(m11min, m11(i))
            Next
            m22max = -10000000.0
            m22min = 10000000.0
            For i As Integer = 0 To m22.Count - 1
                m22max = Math.Max(m22max, m22(i))
                m22min = Math.Min(m22min, m22(i))
            Next
            m12max = -10000000.0
            m12min = 10000000.0
            For i As Integer = 0 To m12.Count - 1
                m12max = Math.Max(m12max, m12(i))
                m12min = Math.Min(m12min, m12(i))
            Next

            q1max = -10000000.0
            q1min = 10000000.0
            For i As Integer = 0 To q1.Count - 1
                q1max = Math.Max(q1max, q1(i))
                q1min = Math.Min(q1min, q1(i))
            Next
            q2max = -10000000.0
            q2min = 10000000.0
            For i As Integer = 0 To q2.Count - 1
                q2max = Math.Max(q2max, q2(i))
                q2min = Math.Min(q2min, q2(i))
            Next
        End Sub

    End Class

End Module
End Namespace
