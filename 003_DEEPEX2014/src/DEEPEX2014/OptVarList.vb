' Groups the optimization variables so they can be applied together. copyMe duplicates each one,
' copyme_randomsamplign duplicates each with a freshly sampled value, and addToModel writes every
' value into the shared soil data.
Namespace DEEPEX2014
Public Class OptVarList

    Public vars As New List(Of OptimizationVariable)

    Sub New(ByVal vars As List(Of OptimizationVariable)) 'initialize with a list of variables.
        ' The given list is shared rather than copied, so later changes to either one are seen by
        ' both.
        Me.vars = vars
    End Sub

    Sub New()

    End Sub

    Function copyMe() As OptVarList
        Dim out As New OptVarList
        For i = 0 To vars.Count - 1
            out.vars.Add(vars(i).copyme)
        Next
        Return out
    End Function
    Function copyme_randomsamplign() As OptVarList
        Dim out As New OptVarList
        For i = 0 To vars.Count - 1
            out.vars.Add(vars(i).copyme_RandomSampling)
        Next
        Return out
    End Function
    Friend Sub addToModel(ByRef DS As DesignSection)
        'sets the values of optimization variables
        For i = 0 To vars.Count - 1
            vars(i).modifyValue()
        Next
    End Sub
End Class
End Namespace
