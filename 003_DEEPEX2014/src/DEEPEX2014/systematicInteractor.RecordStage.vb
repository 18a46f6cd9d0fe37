Imports System.IO

Namespace DEEPEX2014
Partial Friend Class systematicInteractor
    ''' <summary>
    ''' The weight and water part of stage stg, written after the element states of recordStage: the
    ''' wall water pressures of the stage's water mode and the body weight of every active soil
    ''' element, gravity wall and heel block, and their inertia in a pseudostatic seismic stage.
    ''' </summary>
    Public Sub recordStageBodyLoads(ByVal stg As Integer, ByVal outputfile As StreamWriter)
        ' Mode 1 is hydrostatic; every other mode takes the steady-state pressures, as in
        ' recordflowstage.
        If DS.Staging(0).S(stg).Water.Mode = 1 Then
            recordStageHydrostatic(stg, outputfile)
        Else
            recordStageSteadyState(stg, outputfile)
        End If

        For i = 0 To SoilElements.Count - 1
            If SoilElements(i).active Then SoilElements(i).recordBodyLoadnew(outputfile)
        Next
        ' Gravity walls and heel blocks write their elements' weight only while active.
        For i = 0 To gravitywalls.Count - 1 : gravitywalls(i).recordBodyLoad(outputfile) : Next
        For i = 0 To heelblocks.Count - 1 : heelblocks(i).recordBodyLoad(outputfile) : Next
        ' A stage with seismic by the pseudostatic method adds the inertia, EQ_ax and EQ_ay times the
        ' weight, to the same elements in a second BodyLoad line, which the engine adds to the first.
        Dim ST = DS.Staging(0).S(stg)
        If ST.EQ_Use AndAlso ST.EQanalysisType = MOD_StageClass.Stage.EQ_analysis_Pseuodostatic Then
            For i = 0 To SoilElements.Count - 1
                If SoilElements(i).active Then SoilElements(i).recordBodyEQ(outputfile, ST.EQ_ax, ST.EQ_ay)
            Next
            For i = 0 To gravitywalls.Count - 1 : gravitywalls(i).recordBodyEQ(outputfile, ST.EQ_ax, ST.EQ_ay) : Next
            For i = 0 To heelblocks.Count - 1 : heelblocks(i).recordBodyEQ(outputfile, ST.EQ_ax, ST.EQ_ay) : Next
        End If
    End Sub
End Class
End Namespace
