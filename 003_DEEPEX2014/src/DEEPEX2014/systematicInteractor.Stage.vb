Imports System.IO

Namespace DEEPEX2014
Partial Friend Class systematicInteractor
    ''' <summary>
    ''' Writes the state of stage stg after ActivateForStage has set the active flags: soil nodes and
    ''' elements switched off, then every structural group, soil zone changes, the loads and the water
    ''' standing on the surface.
    ''' </summary>
    Public Sub recordStage(ByVal stg As Integer, ByVal outputfile As StreamWriter)
        For i = 0 To Nodes.Count - 1
            If Not Nodes(i).active Then outputfile.WriteLine("NodeDeactivate " & Nodes(i).id)
        Next
        For i = 0 To SoilElements.Count - 1
            If Not SoilElements(i).active Then outputfile.WriteLine("EleDeactivate " & SoilElements(i).eleId)
        Next
        For i = 0 To walls.Count - 1 : walls(i).recordStage(outputfile) : Next
        For i = 0 To gravitywalls.Count - 1 : gravitywalls(i).recordStage(outputfile) : Next
        For i = 0 To heelblocks.Count - 1 : heelblocks(i).recordStage(outputfile) : Next
        For i = 0 To tunnels.Count - 1 : tunnels(i).recordStage(outputfile, stg) : Next
        For i = 0 To Supports.Count - 1 : Supports(i).recordStage(outputfile, stg) : Next
        For i = 0 To SupportElements.Count - 1 : SupportElements(i).recordStage(outputfile, stg) : Next
        For i = 0 To SoilNails.Count - 1 : SoilNails(i).recordStage(outputfile, stg) : Next
        For i = 0 To soilReinforcements.Count - 1 : soilReinforcements(i).recordStage(outputfile, stg) : Next
        For i = 0 To concretefacings.Count - 1 : concretefacings(i).recordStage(outputfile) : Next
        For i = 0 To soilzones.Count - 1 : soilzones(i).recordStage(outputfile, stg, boring) : Next
        For i = 0 To StoneColumns.Count - 1 : StoneColumns(i).soilzoneFE.recordStage(outputfile, stg, boring) : Next
        recordStageLoads(stg, outputfile)
        recordStageHydrostaticSurfaceAbove(DS, stg, outputfile)
        recordStageBodyLoads(stg, outputfile)
    End Sub
End Class
End Namespace
