' Diagram kinds the DXF view names and no file held; numbered in order of use.
Namespace DEEPEX2014
Public Enum diagramIndex
    LeftWaterPressure
    RightWaterPressure
    GroutPressure
    GroutUplift
    ActiveSoilPressure
    PassiveSoilPressure
    SoilUplift
    ResultantWallPressures
    AreaLoads
    WallDeflection
    Moments
    WallAxialForce
    WallShearForce
    SoilPressure
    SupportReactions
End Enum
End Namespace
