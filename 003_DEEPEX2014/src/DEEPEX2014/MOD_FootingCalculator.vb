Namespace DEEPEX2014
Public Module MOD_FootingCalculator
    Public Class FootingCalculator
    End Class
    ''' <summary>
    ''' Group reduction of one pile's lateral (p-y) response: Pred(stage) is the p-multiplier the
    ''' neighbouring piles leave to this pile (1 = no reduction).
    ''' </summary>
    Public Class PYred
        Public Pred As New List(Of Double)

        ''' <summary>
        ''' Share of the group's lateral load that pile iPile takes at stage iST: its multiplier over
        ''' the sum of all piles' multipliers (even split when none is known). E.g. multipliers
        ''' 1, 0.5, 0.5 give the first pile 0.5.
        ''' </summary>
        Public Shared Function GetShareOfLoad(ByRef P() As PYred, ByVal iST As Integer, ByVal iPile As Integer) As Double
            Dim n As Integer = 0
            Dim sum As Double = 0
            For Each r In P
                If r Is Nothing Then Continue For
                n += 1
                sum += r.GetFactor(iST)
            Next
            If n = 0 Then Return 0
            If sum <= 0 OrElse P(iPile) Is Nothing Then Return 1 / n
            Return P(iPile).GetFactor(iST) / sum
        End Function
        ''' <summary>The multiplier at stage iST; the last one beyond the list, 1 for an empty list.</summary>
        Public Function GetFactor(ByVal iST As Integer) As Double
            If Pred Is Nothing OrElse Pred.Count = 0 Then Return 1
            Return Pred(Math.Max(0, Math.Min(iST, Pred.Count - 1)))
        End Function
    End Class
End Module
End Namespace
