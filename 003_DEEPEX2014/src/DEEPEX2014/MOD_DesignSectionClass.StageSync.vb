' Members of DesignSection that callers name and no file held, written from their callers.
Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass
    Partial Public Class DesignSection

        ''' <summary>
        ''' Adds or deletes stages at the end until the last stage index is nLastStage (as
        ''' P3.MaxNumberOfStages gives it).
        ''' </summary>
        Public Sub AdjustStages(ByVal nLastStage As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Do While Me.GetNumberOfStages() < nLastStage
                Me.AddStage(P3, "")
            Loop
            Do While Me.GetNumberOfStages() > nLastStage AndAlso nLastStage >= 0
                Dim iLast As Integer = Me.GetNumberOfStages()
                Me.DeleteStageDS(iLast, P3)
                If Me.GetNumberOfStages() = iLast Then Exit Do
            Loop
            Me.Nstages = Me.GetNumberOfStages()
            Me.StageCur = Math.Min(Me.StageCur, Me.Nstages)
        End Sub

        ''' <summary>
        ''' For each wall and stage whose flood settings use ASCE 7-22 with a flood water elevation
        ''' mode, sets the water level on the chosen sides (Z left, Zexc right) to the design
        ''' stillwater elevation Zdatum + SWELmri; the labels then show WaterElevationSwellString.
        ''' </summary>
        Public Sub SetWaterElevationsForFloods()
            For iW As Integer = 0 To Me.GetNumberOfWalls()
                For Each ST As MOD_StageClass.Stage In Me.Staging(iW).S
                    Dim F As MOD_FloodLoads.FloodAnalysisSettings = ST.FloodSettings
                    If F Is Nothing Then Continue For
                    If F.CalculationMode <> MOD_FloodLoads.FloodAnalysisSettings.CALC_MODE_ASCE7_22 Then Continue For
                    If F.WaterElevationMode = MOD_FloodLoads.FloodAnalysisSettings.WATEREL_MODEL Then Continue For
                    If F.SWEL100 = F.Zdatum Then Continue For
                    Dim EL As Double = F.Zdatum + MOD_FloodLoads.FloodLoadCalculatorASCE7.SWELmri(F)
                    Select Case F.WaterElevationMode
                        Case MOD_FloodLoads.FloodAnalysisSettings.WATEREL_ALLSIDES
                            ST.Water.Z = EL : ST.Water.Zexc = EL
                        Case MOD_FloodLoads.FloodAnalysisSettings.WATEREL_LEFT
                            ST.Water.Z = EL
                        Case MOD_FloodLoads.FloodAnalysisSettings.WATEREL_RIGHT
                            ST.Water.Zexc = EL
                    End Select
                Next
            Next
        End Sub

    End Class
End Module
End Namespace
