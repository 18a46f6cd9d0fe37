Imports System.IO

Namespace DEEPEX2014
Partial Friend Class systematicInteractor
    ''' <summary>
    ''' The loads part of stage stg, written after the element states of recordStage: the wall water
    ''' pressures of the stage's water mode, the body weight of every active soil element, gravity
    ''' wall and heel block, and the Loads list. The stage load factors are already held by each load
    ''' (its LF list, or MyLF for buildings), so the loads are written with a factor of 1.
    ''' </summary>
    Public Sub recordStageLoads(ByVal stg As Integer, ByVal outputfile As StreamWriter)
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
        For i = 0 To gravitywalls.Count - 1 : gravitywalls(i).recordBodyLoad(outputfile) : Next
        For i = 0 To heelblocks.Count - 1 : heelblocks(i).recordBodyLoad(outputfile) : Next

        Const factor As Double = 1
        For i = 0 To Loads.Count - 1
            If Loads(i).Onwall Then
                ' Wall loads find their wall by its index: gwid in the gravity walls, fewid in the
                ' walls, -1 where it is not there.
                Dim wi As Integer = Loads(i).getwallindex()
                Dim gwid As Integer = gravitywalls.FindIndex(Function(w) w.wallindex = wi)
                Dim fewid As Integer = walls.FindIndex(Function(w) w.WallIndex = wi)
                Loads(i).recordStage(factor, walls, gravitywalls, gwid, fewid, outputfile, stg)
            ElseIf Loads(i).PointLoad Then
                Loads(i).recordStage(factor, Nodes, outputfile, stg)
            Else
                Loads(i).recordStage(factor, SoilElements, outputfile, stg)
            End If
        Next
    End Sub
End Class
End Namespace
