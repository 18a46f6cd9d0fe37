' SupportElement.MyType, which the slope routines name and no file held.
Namespace DEEPEX2014
Partial Module MOD_SupportElement
    Partial Class SupportElement
        ''' <summary>
        ''' Support-element types as the slope routines test them. The load piles are the elements
        ''' that get a shear profile in SetSupportElementShearProfiles, so the value is that type's.
        ''' </summary>
        Public Enum MyType
            AgAnLoadPile = SupportElemType.HelicalPile
        End Enum
    End Class
End Module
End Namespace
