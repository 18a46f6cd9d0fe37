' Holds one shared integer in a partial module, visible program-wide.
Namespace DEEPEX2014
Partial Public Module MOD_COST

#Region "Parametre d'ouvrage"
    ''' <summary>
    ''' Starts at zero until code assigns it.
    ''' </summary>
    Public C_REF_Stage As Integer
#End Region

End Module
End Namespace
