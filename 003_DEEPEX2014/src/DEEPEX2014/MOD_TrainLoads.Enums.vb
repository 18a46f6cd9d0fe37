' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_TrainLoads
    Partial Class TrainTrackLoad
        Public Enum TrainLoadTypeEnum
            CooperE80
            CooperE70
            USATC
            AREMA
        End Enum
    End Class
End Module
End Namespace
