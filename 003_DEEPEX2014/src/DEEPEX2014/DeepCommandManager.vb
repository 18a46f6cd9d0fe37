' Keeps one shared registry of DeepCommand objects and lets them behave like a radio group of tool
' buttons. Commands enter the registry only through AddCommand. PushButton then turns every
' command off and switches on the first one whose name matches, which also updates any attached
' button or tool. IsActive and IsDrawButtonPushed read that state back by scanning the same list.
' The string constants are the command names used to register and look up commands, and lookups
' compare them exactly, case included.
Namespace DEEPEX2014
Public Class DeepCommandManager

    ''' <summary>
    ''' Shared by all callers for the life of the application, and nothing here removes entries. The
    ''' same name may be registered more than once. Every element is a DeepCommand because
    ''' AddCommand is the only way in, which lets the loops below assign Current to a DeepCommand
    ''' without checking.
    ''' </summary>
    Shared commands As New ArrayList

    ''' <summary>
    ''' These are command names. PushButton and IsActive match them with an exact, case-sensitive
    ''' comparison, so a caller must pass the same constant that was used when the command was
    ''' registered.
    ''' </summary>
    Public Const PUSH_SELECT As String = "PushSelect"
    Public Const PUSH_DRAW As String = "PushDraw"
    Public Const PUSH_ERASE As String = "PushErase"
    Public Const PUSH_SPLIT As String = "PushSplit"
    Public Const PUSH_ADD_WALL As String = "PushAddWall"
    Public Const PUSH_ADD_TIEBACK As String = "PushAddTieback"
    Public Const PUSH_ADD_STRUT As String = "PushAddStrut"
    Public Const PUSH_ADD_RAKER As String = "PushAddRaker"
    Public Const PUSH_ADD_SLAB As String = "PushAddSlab"
    Public Const PUSH_ADD_FIXITY As String = "PushAddFixity"
    Public Const PUSH_ADD_SPRING As String = "PushAddSpring"
    Public Const PUSH_ADD_SURCHARGE As String = "PushAddSurcharge"
    Public Const PUSH_ADD_POINTLOAD As String = "PushAddPointLoad"
    Public Const PUSH_ADD_WALLSURCHARGE As String = "PushAddWallSurcharge"
    Public Const PUSH_ADD_WALL_LINELOAD As String = "PushAddWallLineLoad"
    Public Const PUSH_ADD_TRAIN_LOAD As String = "PushAddTrainLoad"
    Public Const PUSH_EXCAVATE As String = "PushExcavate"
    Public Const PUSH_BACKFILL As String = "PushBackfill"
    Public Const PUSH_AUTODESIGN As String = "PushAutodesign"
    Public Const PUSH_AUTODESIGN_GEO As String = "PushAutoDesignGEO"
    Public Const PUSH_ADD_FOOTING As String = "PushAddFooting"
    Public Const PUSH_ADD_BUILDING As String = "PushAddBuilding"
    Public Const PUSH_ADD_PRESCRIBED As String = "PushAddPrescribed"
    Public Const PUSH_ADD_MOMENT As String = "PushAddMoment"
    Public Const ZOOM_MOVE_BUTTON As String = "ZoomMoveButton"
    Public Const PUSH_DESIGN_SUPPORT As String = "PushDesignSupport"
    Public Const PUSH_DESIGN_WALL As String = "PushDesignWall"
    Public Const PUSH_ADD_NAIL As String = "PushAddSoilNail"
    Public Const PUSH_ADD_NAILGROUP As String = "PushAddSoilNailGroup"
    Public Const PUSH_ADD_LEFTWALL As String = "PushAddLeftWall"
    Public Const PUSH_ADD_RIGHTWALL As String = "PushAddRightWall"
    Public Const PUSH_ADD_SLOPERECT As String = "PushAddSlopeRect"
    Public Const PUSH_ADD_SLOPERADIUS As String = "PushAddSlopeRadius"
    Public Const PUSH_ADD_SLOPERADIUS_SINGLE As String = "PushAddSlopeRadiusSingle"
    Public Const PUSH_ADD_SLOPECENTER As String = "PushAddSlopeCenter"
    Public Const PUSH_ADD_SLOPEAUTOLEFT As String = "PushAddSlopeAutoLeft"
    Public Const PUSH_ADD_SLOPEAUTORIGHT As String = "PushAddSlopeAutoRight"
    Public Const PUSH_DRAW_WATER As String = "PushDrawWater"
    Public Const PUSH_DRAW_CUSTOMLAYER As String = "PushDrawCustomLayer"
    Public Const PUSH_DRAW_CUSTOMSLOPE As String = "PushDrawCustomSlope"
    Public Const PUSH_DRAW_AUTOSLOPESEARCHSTART As String = "PushAutoSlopeSearchStart"
    Public Const PUSH_ADD_SLOPEBLOCK As String = "PushAddSlopeBlock"
    Public Const PUSH_DRAW_WATERPOREPRESSURELINE As String = "PushDrawWaterPorePressureLine"
    Public Const PUSH_ADD_WALEBEAM As String = "PushAddWaleBeam"
    Public Const PUSH_ADD_UNIFORMAREALOAD As String = "PushAddUniformAreaLoad"
    Public Const PUSH_ADD_SOILREINFORCEMENT As String = "PushAddSoilReinforcement"
    Public Const PUSH_ADD_SOILREINFORCEMENTGROUP As String = "PushAddSoilReinforcementGroup"
    Public Const PUSH_ADD_SOILNAILINGFACE As String = "PushAddSoilNailingFace"
    Public Const PUSH_ADD_MSEWALL As String = "PushAddMSEWall"
    Public Const PUSH_ADD_WALESUPPORT As String = "PushAddWaleSupport"
    Public Const PUSH_ADD_HEELBLOCK As String = "PushAddHeelBlock"
    Public Const PUSH_ADD_SUPPORTELEMENT As String = "PushAddSupportElement"
    Public Const PUSH_ADD_SUPPORTELEMENT_TIEBACK As String = "PushAddSupportElementTieback"
    Public Const PUSH_ADD_SUPPORTELEMENT_PINCOLUMN As String = "PushAddSupportElementPinColumn"
    Public Const PUSH_ADD_SUPPORTELEMENT_SLAB As String = "PushAddSupportElementSlab"
    Public Const PUSH_ADD_SUPPORTELEMENT_PILE As String = "PushAddSupportElementPile"
    Public Const PUSH_ADD_SUPPORT_RAKER_PILE As String = "PushAddSupportRakerPile"
    Public Const PUSH_ADD_TUNNEL As String = "PushAddTunnel"
    Public Const PUSH_ADD_STRUT3D As String = "PushAddStrut3D"
    Public Const PUSH_ADD_ANCHOR3D As String = "PushAddAnchor3D"
    Public Const PUSH_ADD_ANCHORS3D As String = "PushAddAnchors3D"
    Public Const PUSH_ADD_WALESTRUTCONFIG3D As String = "PushAddWaleStrutConfig3D"
    Public Const PUSH_3D_SPLIT As String = "PushSplit3D"
    Public Const PUSH_DRAW_3D_PERIMETER As String = "PushDrawPerimeter3D"
    Public Const PUSH_DRAW_3D_WALLSEGMENT As String = "PushDrawWallSegment3D"
    Public Const PUSH_DRAW_3D_FULLWALER As String = "PushDrawWalerFull3D"
    Public Const PUSH_DRAW_MAP_REGION As String = "PushDrawMapRegion"
    Public Const PUSH_DRAW_3D_SPLAY As String = "PushAddSplay3D"
    Public Const PUSH_DRAW_3D_TUNNEL As String = "PushAddTunnel3D"
    Public Const PUSH_DRAW_2D_DESIGNSECTION As String = "PushDraw2DDesignsSection"
    Public Const PUSH_DRAW_MOVE_PLAN As String = "PushMovePlan"
    Public Const PUSH_DRAW_FE_SECTION As String = "PushDrawFEsection"
    Public Const PUSH_DRAW_SOILZONE As String = "PushDrawSoilZone"
    Public Const PUSH_DRAW_2D_DS_ALONGTUNNELSTATIONS As String = "PushDraw2DDesignSectionsAtTunnels"
    Public Const PUSH_DRAW_SUBWAY_ALLIGNMENT As String = "PushDrawSubwayAllignment"
    Public Const PUSH_DRAW_CROSS_SECTION As String = "PushDrawCrossSection"
    Public Const PUSH_POSITION_BORING_ONMAP As String = "PushPositionBoringOnMap"
    Public Const PUSH_ADD_NEW_BORING_ONMAP As String = "PushPositionAddBoringOnMap"
    Public Const PUSH_DRAW_EMBANKMENT_ALIGNMENT As String = "PushDrawEmbankmentAlignment"
    Public Const PUSH_DRAW_2D_DS_ALONGEMBANKMENT As String = "PushDraw2DDesignSectionsAtEmbankment"
    Public Const PUSH_ADD_SUBWAYSTATION_AT_LINE As String = "PushDrawSubwayStationAtLine"
    Public Const PUSH_DRAW_UTILITY_QUICK_ALLIGNMENT As String = "PushDrawUtilityAllignment"
    Public Const PUSH_ADD_RAKER3D As String = "PushAddRaker3D"
    Public Const PUSH_ADD_POINTOFINTEREST As String = "PushAddPointOfInterest"
    Public Const PUSH_MOVE_MAP_REF As String = "MoveMapReference"
    Public Const PUSH_ADD_SOILREINFORCEMENT_ONWALL As String = "PushAddSoilReinforcementOnWall"
    Public Const PUSH_ADD_SOILREINFORCEMENTGROUP_ONWALL As String = "PushAddSoilReinforcementGroupOnWall"
    Public Const PUSH_DRAW_STONE_COLUMN As String = "PushDrawStoneColumn"
    Public Const PUSH_DRAW_STONE_COLUMN_GROUP As String = "PushDrawStoneColumnGroup"
    Public Const PUSH_DRAW_WALL_AT_X As String = "PushDrawWallAtX"
    Public Const PUSH_CONNECT_SUPPORT_TO_OTHER_WALL As String = "PushConnectSupportToOtherWall"
    Public Const PUSH_FIT_SUBWAY_STATION_AT_POINT As String = "PushFitSubwayStationAtPoint"
    Public Const PUSH_FIT_START_STATION As String = "PushFitStartStation"
    Public Const PUSH_FIT_END_STATION As String = "PushFitEndStation"

    Public Const PUSH_SUBWAYOPT_DRAW_REGION As String = "PushSubwayOptDrawRegion"
    Public Const PUSH_SUBWAYOPT_DRAW_REGION_NO_PASS As String = "PushSubwayOptDrawRegionNoPass"
    Public Const PUSH_OPTIMIZE_TUNNEL_LINING As String = "PushOptimizeTunnelLining"
    Public Const PUSH_MOVE_ROADS As String = "PushMoveRoads"

    Public Const PUSH_DRAW_MESHZONE As String = "PushDrawMeshZone"

    Public Const PUSH_MOVE_DESIGNSECTION As String = "PushMoveDesignSection"
    Public Const PUSH_DRAW_STRUT_SPLAY_CONFIG As String = "PushDrawStrutSplayConfig"
    Public Const PUSH_DRAW_UTILITY_QUICK_ALLIGNMENT_2D As String = "PushDrawUtilityAllignment2D"
    Public Const PUSH_DRAW_3D_PINPILE As String = "PushDrawPinPile3D"
    Public Const PUSH_GENERATE_3D_DECKBEAMS As String = "PushGenDeckBeams"

    Public Const PUSH_DRAW_BASEMENTWALL As String = "PushDrawBasementWall"
    Sub New()

    End Sub

    Sub anu()

    End Sub

    ''' <summary>
    ''' Appends without checking for an existing command of the same name. A duplicate is kept, but
    ''' PushButton only ever switches on the first one registered.
    ''' </summary>
    Public Shared Sub AddCommand(ByRef command As DeepCommand)
        commands.Add(command)
    End Sub

    ''' <summary>
    ''' Turns every registered command off through SetStatus, so attached buttons are deselected and
    ''' tools unchecked as well. On an empty registry it does nothing.
    ''' </summary>
    Shared Sub ResetAllCommand()
        Dim g As DeepCommand
        Dim c As IEnumerator = commands.GetEnumerator
        While c.MoveNext
            g = c.Current
            g.SetStatus(False)
        End While
    End Sub

    ''' <summary>
    ''' Returns False when no command has this name. The loop stops as soon as a match reports True.
    ''' A matching command that is off does not stop it, so with duplicate names the result is True
    ''' if any of them is on.
    ''' </summary>
    Public Shared Function IsActive(ByVal name As String) As Boolean
        Dim g As DeepCommand
        Dim ret As Boolean = False
        Dim c As IEnumerator = commands.GetEnumerator
        While c.MoveNext And Not ret
            g = c.Current
            If g.GetName.Equals(name) Then
                ret = g.GetStatus
            End If
        End While
        IsActive = ret
    End Function

    ''' <summary>
    ''' Every command is switched off first. Then, only when status is True, the first command with
    ''' this name is switched on. For example, PushButton(PUSH_DRAW, True) leaves "PushDraw" on and
    ''' everything else off. PushButton(PUSH_DRAW, False), or a name that was never registered,
    ''' leaves all commands off.
    ''' </summary>
    Public Shared Sub PushButton(ByVal name As String, ByVal status As Boolean)
        DeepCommandManager.ResetAllCommand()
        Dim g As DeepCommand
        Dim setButton As Boolean = False
        If status Then
            Dim c As IEnumerator = commands.GetEnumerator()
            ' setButton ends the scan at the first match, so later duplicates of the same name
            ' stay off.
            While c.MoveNext And Not setButton
                g = c.Current
                If g.GetName.Equals(name) Then
                    setButton = True
                    g.SetStatus(True)
                End If
            End While
        End If
    End Sub

    ''' <summary>
    ''' Returns True if any registered command is on, whatever its name. Each command's name is
    ''' looked up again through IsActive, so the work grows with the square of the list length. For
    ''' example, with command A off and B on, the first pass gets False for A, the second gets True
    ''' for B, and the loop ends.
    ''' </summary>
    Public Shared Function IsDrawButtonPushed() As Boolean
        Dim ret As Boolean = False
        Dim g As DeepCommand
        Dim c As IEnumerator = commands.GetEnumerator
        While c.MoveNext And Not ret
            g = c.Current
            If IsActive(g.GetName) Then
                ret = True
            End If
        End While
        IsDrawButtonPushed = ret
    End Function

End Class
End Namespace
