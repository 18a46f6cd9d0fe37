' Keeps helical pile results grouped by footing and slope search results grouped by stage number,
' each found by a linear search. AddFooting builds a footing record with its pile array and
' appends it, and GetFootingResultIndex later finds that record's list position.
Namespace DEEPEX2014
Public Module MOD_OtherResults

    Public Class OtherDeepEXresults
        Public FootPileRes As List(Of FootingPileResults) = New List(Of FootingPileResults)
        Public MSE_LEM_Searches As List(Of MSE_LEM_MobResultsHolder) = New List(Of MSE_LEM_MobResultsHolder)

        Sub New()
        End Sub


        Public Sub ClearFootings()
            Me.FootPileRes.Clear()
        End Sub

        Public Sub AddFooting(ByRef nPiles As Integer, FTindex As Integer)
            Dim NewFooting As New FootingPileResults
            NewFooting.FootingIndex = FTindex
            ' ReDim with nPiles gives nPiles+1 slots, so nPiles = 3 makes entries 0 to 3, and the
            ' loop fills every one.
            ReDim NewFooting.PileRes(nPiles)
            For i = 0 To nPiles
                NewFooting.PileRes(i) = New HelicalPileResults
            Next
            FootPileRes.Add(NewFooting)
        End Sub

        ''' <summary>
        ''' Returns the first matching position, so a duplicate FTindex is never reached; -1 means
        ''' no match.
        ''' </summary>
        Public Function GetFootingResultIndex(ByRef FTindex As Integer) As Integer
            If FootPileRes.Count = 0 Then Return -1
            For i = 0 To Me.FootPileRes.Count - 1
                If FootPileRes(i).FootingIndex = FTindex Then Return i
            Next
            Return -1
        End Function

    End Class

    Public Class FootingPileResults

        Public FootingIndex As Integer

        Public PileRes() As HelicalPileResults


    End Class

    Public Class MSE_LEM_MobResultsHolder

        Public MyN As Integer 'the stage number of units P(i) are available.

        Public MSE_SlopeSearches As List(Of SlidingSurface) = New List(Of SlidingSurface) 'contains results from the slope stability search done in LEM or MSE.
        ''' <summary>
        ''' Gives the first holder whose MyN matches, or Nothing for a missing list or no match.
        ''' </summary>
        Public Shared Function ReturnFromStageNumber(ByRef L As List(Of MSE_LEM_MobResultsHolder), ByRef MyN As Integer) As MSE_LEM_MobResultsHolder
            If L Is Nothing Then Return Nothing
            For Each S In L
                If S.MyN = MyN Then Return S
            Next
            Return Nothing
        End Function
    End Class



End Module
End Namespace
