' Names that callers of module MOD_Supports use and no file held.
Namespace DEEPEX2014
Partial Module MOD_Supports
    ''' <summary>
    ''' Support.Type codes (the Support.TYPE_ constants) under the names the results writer and
    ''' Recheck_SupportLengths use. Types up to EndOfRakerCoveredByDummy (tieback, strut, raker)
    ''' start at a wall face and get its inclination shift.
    ''' </summary>
    Public Enum eSupport
        GroundAnchor = Support.TYPE_TIEBACK
        Strut = Support.Type_STRUT
        Raker = Support.TYPE_RAKER
        Slab = Support.TYPE_SLAB
        Fixed = Support.TYPE_FIXED
        Spring = Support.TYPE_SPRING
        WaleSupport = Support.TYPE_WALESUPPORT
        EndOfPile = Support.TYPE_TIEBACK
        EndOfRaker = Support.Type_STRUT
        EndOfRakerCoveredByDummy = Support.TYPE_RAKER
        WaleOnSleepers = Support.TYPE_SLAB
        EndOfAnchor = Support.TYPE_FIXED
        ByPassAnchor = Support.TYPE_SPRING
        BeamOnSleepers = Support.TYPE_WALESUPPORT
        PileCap = Support.TYPE_PILE
        EndOfDowel = Support.TYPE_GEOTEXTILE_STEELGRID
        EndOfPointLoad = Support.TYPE_GEOTEXTILE_GEOGRID
        TemporaryFreeSupport = Support.TYPE_GEOTEXTILE_GEOTEXTILE + 1
    End Enum
End Module
End Namespace
