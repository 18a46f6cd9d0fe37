' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_SENSOR_GRAPHS
    Partial Class SensorGraphGenerator
        Public Enum PressureCellPlots
            WaterPressure
            CableTemperature
        End Enum
        Public Enum ExtensometerDisplayValues
            Displacements
            CableTemperature
        End Enum
        Public Enum StressPlots
            Stress3D_SIGMAZ
        End Enum
    End Class
End Module
End Namespace
