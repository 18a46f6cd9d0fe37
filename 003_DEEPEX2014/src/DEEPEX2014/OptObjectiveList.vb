' Holds the wall displacement objectives of an optimization run and turns them into least-squares
' errors. getAnalysisResults hands each objective the displacement and elevation results of the
' stage chosen by its wallindex. CalcObjectiveFun then pairs each entry, by position, with a
' measured list.
Namespace DEEPEX2014
Public Class OptObjectiveList

    Public WallDisps As New List(Of OptObjective_WallDisp)
    Public Fobj_wallDisps As New List(Of Double)

    Public Function copyme() As OptObjectiveList
        ' Only the objectives are copied, so the copy's error list starts empty.
        Dim out As New OptObjectiveList
        For i = 0 To WallDisps.Count - 1
            out.WallDisps.Add(WallDisps(i).copyme)
        Next
        Return out
    End Function
    Friend Sub getAnalysisResults(ByRef DS As DesignSection)
        'imports analysis results to construct the objective function
        For i = 0 To WallDisps.Count - 1
            WallDisps(i).Import_Interpolate_Calc(DS.Staging(WallDisps(i).wallindex).Wres.dx, DS.Staging(WallDisps(i).wallindex).Wres.RES.EL)
        Next
    End Sub
    Friend Sub CalcObjectiveFun(ByRef Measured As OptObjectiveList)
        Fobj_wallDisps.Clear()
        ' The loop length comes from the measured list, so this list needs at least as many
        ' objectives.
        For i = 0 To Measured.WallDisps.Count - 1
            Fobj_wallDisps.Add(WallDisps(i).calcError_LSQ(Measured.WallDisps(i)))
        Next
    End Sub
End Class
End Namespace
