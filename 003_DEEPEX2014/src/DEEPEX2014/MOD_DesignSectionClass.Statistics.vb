' Members of DesignSection that callers name and no file held: the statistical-analysis results of a
' wall or support, one value per statistical pass, read from the Stage.STAT records that
' CALC_StageStatistics fills and the Stage.STAT_ConfidenceParameters that CALC_StageConfidenceLevels fills.
Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass
    Partial Public Class DesignSection

        ' Quantity codes: 0 moment, 1 shear, 2 displacement, 3 FS embedment, 4 FS slope, 5 FS rotation,
        ' 6 FS passive, 7 FS basal. Moments and displacements are taken by magnitude.
        Private Shared Function StatValue(ByRef S As DEEP_Statistic, ByVal q As Integer) As Double
            Select Case q
                Case 0 : Return Math.Max(Math.Abs(S.Mmax), Math.Abs(S.Mmin))
                Case 1 : Return S.Vmax
                Case 2 : Return Math.Max(Math.Abs(S.Dmax), Math.Abs(S.Dmin))
                Case 3 : Return S.FSembed
                Case 4 : Return S.FSslope
                Case 5 : Return S.FSrot
                Case 6 : Return S.FSpass
                Case Else : Return S.FSbasal
            End Select
        End Function

        Private Shared ReadOnly StatNames() As String = {"moment", "shear", "displacement", "FS embedment", "FS slope", "FS rotation", "FS passive", "FS basal"}

        ''' <summary>One value per pass for stage nST of wall iW; Nothing without statistical results.</summary>
        Private Function WallStatSeries(ByVal iW As Integer, ByVal nST As Integer, ByVal q As Integer, ByRef Title As String) As Double()
            Title = "Wall " & iW & " stage " & nST & ": statistical " & StatNames(q)
            If Not STAT_Use Then Return Nothing
            Dim ST As MOD_StageClass.Stage = Staging(iW).S(nST)
            If ST.STAT Is Nothing Then Return Nothing
            Dim R(ST.STAT.GetUpperBound(0)) As Double
            For k As Integer = 0 To R.GetUpperBound(0)
                R(k) = StatValue(ST.STAT(k), q)
            Next
            Return R
        End Function

        ''' <summary>
        ''' One value per pass over all stages of wall iW: the largest force or displacement, or the
        ''' smallest factor of safety among the stages where it was computed (-1 marks none).
        ''' </summary>
        Private Function WallStatSeriesAllStages(ByVal iW As Integer, ByVal q As Integer, ByRef Title As String) As Double()
            Title = "Wall " & iW & " all stages: statistical " & StatNames(q)
            If Not STAT_Use Then Return Nothing
            Dim R() As Double = Nothing
            For Each ST As MOD_StageClass.Stage In Staging(iW).S
                If ST.STAT Is Nothing Then Continue For
                If R Is Nothing Then
                    ReDim R(ST.STAT.GetUpperBound(0))
                    For k As Integer = 0 To R.GetUpperBound(0)
                        R(k) = If(q >= 3, -1, 0)
                    Next
                End If
                For k As Integer = 0 To Math.Min(R.GetUpperBound(0), ST.STAT.GetUpperBound(0))
                    Dim v As Double = StatValue(ST.STAT(k), q)
                    If q < 3 Then
                        R(k) = Math.Max(R(k), v)
                    ElseIf v >= 0 AndAlso (R(k) < 0 OrElse v < R(k)) Then
                        R(k) = v
                    End If
                Next
            Next
            Return R
        End Function

        ''' <summary>The confidence-level value over all stages of wall iW: largest for q 0-2, smallest computed FS otherwise.</summary>
        Private Function WallStatConfidence(ByVal iW As Integer, ByVal q As Integer) As Double
            Dim R As Double = If(q >= 3, -1, 0)
            For Each ST As MOD_StageClass.Stage In Staging(iW).S
                Dim v As Double = StatValue(ST.STAT_ConfidenceParameters, q)
                If q < 3 Then
                    R = Math.Max(R, v)
                ElseIf v > 0 AndAlso (R < 0 OrElse v < R) Then
                    R = v
                End If
            Next
            Return R
        End Function

        Public Function ReturnWallStatisticalResultsMoment(ByVal iW As Integer, ByRef ID As String) As Double()
            Return WallStatSeriesAllStages(iW, 0, ID)
        End Function
        Public Function ReturnWallStatisticalResultsMoment(ByVal iW As Integer, ByVal nST As Integer, ByRef Title As String) As Double()
            Return WallStatSeries(iW, nST, 0, Title)
        End Function
        Public Function ReturnWallStatisticalResultsShear(ByVal iW As Integer, ByRef ID As String) As Double()
            Return WallStatSeriesAllStages(iW, 1, ID)
        End Function
        Public Function ReturnWallStatisticalResultsShear(ByVal iW As Integer, ByVal nST As Integer, ByRef Title As String) As Double()
            Return WallStatSeries(iW, nST, 1, Title)
        End Function
        Public Function ReturnWallStatisticalResultsDX(ByVal iW As Integer, ByRef ID As String) As Double()
            Return WallStatSeriesAllStages(iW, 2, ID)
        End Function
        Public Function ReturnWallStatisticalResultsDX(ByVal iW As Integer, ByVal nST As Integer, ByRef Title As String) As Double()
            Return WallStatSeries(iW, nST, 2, Title)
        End Function
        Public Function ReturnWallStatisticalResultsFSembed(ByVal iW As Integer, ByRef ID As String) As Double()
            Return WallStatSeriesAllStages(iW, 3, ID)
        End Function
        Public Function ReturnWallStatisticalResultsFSembed(ByVal iW As Integer, ByVal nST As Integer, ByRef Title As String) As Double()
            Return WallStatSeries(iW, nST, 3, Title)
        End Function
        Public Function ReturnWallStatisticalResultsFSslope(ByVal iW As Integer, ByRef ID As String) As Double()
            Return WallStatSeriesAllStages(iW, 4, ID)
        End Function
        Public Function ReturnWallStatisticalResultsFSslope(ByVal iW As Integer, ByVal nST As Integer, ByRef Title As String) As Double()
            Return WallStatSeries(iW, nST, 4, Title)
        End Function
        Public Function ReturnWallStatisticalResultsFSrotation(ByVal iW As Integer, ByVal nST As Integer, ByRef Title As String) As Double()
            Return WallStatSeries(iW, nST, 5, Title)
        End Function
        Public Function ReturnWallStatisticalResultsFSpassive(ByVal iW As Integer, ByVal nST As Integer, ByRef Title As String) As Double()
            Return WallStatSeries(iW, nST, 6, Title)
        End Function
        Public Function ReturnWallStatisticalResultsFSbasal(ByVal iW As Integer, ByVal nST As Integer, ByRef Title As String) As Double()
            Return WallStatSeries(iW, nST, 7, Title)
        End Function

        Public Function ReturnWallStatisticalResultsMomentConfidenceMax(ByVal iW As Integer) As Double
            Return WallStatConfidence(iW, 0)
        End Function
        Public Function ReturnWallStatisticalResultsShearConfidenceMax(ByVal iW As Integer) As Double
            Return WallStatConfidence(iW, 1)
        End Function
        Public Function ReturnWallStatisticalResultsDXConfidenceMax(ByVal iW As Integer) As Double
            Return WallStatConfidence(iW, 2)
        End Function
        Public Function ReturnWallStatisticalResultsFSEmbedConfidenceMin(ByVal iW As Integer) As Double
            Return WallStatConfidence(iW, 3)
        End Function
        Public Function ReturnWallStatisticalResultsFSslopeConfidenceMin(ByVal iW As Integer) As Double
            Return WallStatConfidence(iW, 4)
        End Function

        ''' <summary>
        ''' The reaction of support iSP per statistical pass (larger of |Rmax| and |Rmin|) at stage
        ''' iStage, or at the current stage when iStage is negative; Nothing without results.
        ''' </summary>
        Public Function ReturnSupportStatisticalResults(ByVal iSP As Integer, ByVal iStage As Integer, ByRef Sname As String) As Double()
            If iStage < 0 Then iStage = StageCur
            Sname = "Support " & Supports(iSP).Tag & " stage " & iStage & ": statistical reaction"
            If Not STAT_Use Then Return Nothing
            Dim ST As MOD_StageClass.Stage = Stages(iStage)
            If ST.STAT Is Nothing Then Return Nothing
            Dim R(ST.STAT.GetUpperBound(0)) As Double
            For k As Integer = 0 To R.GetUpperBound(0)
                If ST.STAT(k).Rmax Is Nothing OrElse iSP > ST.STAT(k).Rmax.GetUpperBound(0) Then Return Nothing
                R(k) = Math.Max(Math.Abs(ST.STAT(k).Rmax(iSP)), Math.Abs(ST.STAT(k).Rmin(iSP)))
            Next
            Return R
        End Function

        ''' <summary>True when some stage has a calculated slope stability analysis with a critical rotational result.</summary>
        Public Function HasSlopeStabilityAnalysisResult() As Boolean
            For Each ST As MOD_StageClass.Stage In Staging(0).S
                If ST.SlopeStabIsCalculated AndAlso ST.AnalyzeSlopeStability AndAlso ST.SLPcrit.FSrotExists Then Return True
            Next
            Return False
        End Function

    End Class
End Module
End Namespace
