' Registers a long list of named commands with DeepCommandManager, each one a new DeepCommand
' built from a name string, the flag False, and zero, one or two form controls passed after it.
' The method takes no input and simply calls AddCommand in order. The only choice is the local
' Usetoolstrip2016, which is set to False just before it is tested, so the Else branch is the one
' that runs. That branch registers the same 23 command names as the If branch, but with a
' different set of controls. Registrations before and after the branch are the same in either
' case.
Imports DeepEx2
Imports Microsoft.VisualBasic.DateAndTime
Imports DEEPEX2014
Imports System.Net.Http.Headers
Imports System.Net.Http
Imports Microsoft.VisualBasic.CompilerServices
Imports DeepExLinkCsharp
Imports netDxf
Imports GeometryLibNet
Imports Microsoft.Extensions.Logging
Imports Microsoft.Extensions.Configuration
Imports Microsoft.Extensions.Configuration.Json
Imports System.IO.Compression


Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits Form

    '' -----------Begin Command Manager---------------

    Private Sub SetDeepCommandManagerButtons()

        ' 2016 toolbar setup
        DeepCommandManager.AddCommand(New DeepCommand("PushAddWall", False)) ' wall top .. this opens the wall panel

        ' From here on, the third argument carries the control for each command. Names such as
        ' "PushAutoDesignGEO" are the keys the commands are registered under, so changing a string
        ' here changes the name that DeepCommandManager receives for that command.
        DeepCommandManager.AddCommand(New DeepCommand("PushAutoDesignGEO", False, TOG_AutoDes_GEO_TB))

        DeepCommandManager.AddCommand(New DeepCommand("ZoomMoveButton", False, ToolBarButton47N))

        ' One of the few entries outside the toolbar branch that passes two controls:
        ' BTN_DES_Support in the third position and Tool_DES_Support in the fourth. Both are
        ' handed to the same DeepCommand, so the command is registered with two controls.
        DeepCommandManager.AddCommand(New DeepCommand("PushDesignSupport", False, BTN_DES_Support, Tool_DES_Support))

        DeepCommandManager.AddCommand(New DeepCommand("PushDesignWall", False, TOG_AutoDesignWall))

        DeepCommandManager.AddCommand(New DeepCommand("PushAddSoilNail", False, btnAddNail))

        DeepCommandManager.AddCommand(New DeepCommand("PushAddLeftWall", False, TOG_AddLeftWallBeam))

        DeepCommandManager.AddCommand(New DeepCommand("PushAddRightWall", False, TOG_AddRightWallbeam))

        DeepCommandManager.AddCommand(New DeepCommand("PushAddSlopeRect", False, TOG_SLOPE_RECT))

        DeepCommandManager.AddCommand(New DeepCommand("PushAddSlopeRadius", False, TOG_SLOPE_RADIUS_2P))

        DeepCommandManager.AddCommand(New DeepCommand("PushAddSlopeRadiusSingle", False, TOG_SLOPE_Rsingle))

        DeepCommandManager.AddCommand(New DeepCommand("PushAddSlopeCenter", False, TOG_Slope_PickCenter))


        ' The groundwater, custom-layer and user-slope drawing commands are each paired with a
        ' single control. The slope auto-search entries that follow use the same pattern.
        DeepCommandManager.AddCommand(New DeepCommand("PushDrawWater", False, TOG_DrawGWT))


        DeepCommandManager.AddCommand(New DeepCommand("PushDrawCustomLayer", False, TOG_DrawCustomLayerLine))

        DeepCommandManager.AddCommand(New DeepCommand("PushDrawCustomSlope", False, TOG_DrawUserSlope))
        ' Five related slope and pore-pressure commands are added back to back with no blank lines
        ' between them. Each is still a separate AddCommand call with its own name and control.
        DeepCommandManager.AddCommand(New DeepCommand("PushAutoSlopeSearchStart", False, TOG_SLP_DRAW_USERAUTOSTART))
        DeepCommandManager.AddCommand(New DeepCommand("PushAddSlopeBlock", False, TOG_SlopeDrawBlockPTS))
        DeepCommandManager.AddCommand(New DeepCommand("PushAddSlopeAutoLeft", False, TOG_SLOPE_AUTO_SETLEFT))
        DeepCommandManager.AddCommand(New DeepCommand("PushAddSlopeAutoRight", False, TOG_SLOPE_AUTO_SETRIGHT))
        DeepCommandManager.AddCommand(New DeepCommand("PushDrawWaterPorePressureLine", False, TOG_DrawPorePressureLine))


        ' The group variant of the soil nail command is registered under its own name with its own
        ' button, btnAddNailGroup, separate from the single-nail "PushAddSoilNail" entry above.
        DeepCommandManager.AddCommand(New DeepCommand("PushAddSoilNailGroup", False, btnAddNailGroup)) ' a nail group

        DeepCommandManager.AddCommand(New DeepCommand("PushAddSoilReinforcement", False, TOG_Draw_SoilReinforcement))
        DeepCommandManager.AddCommand(New DeepCommand("PushAddSoilReinforcementGroup", False, TOG_DrawSoilReinforcementGroup))

        DeepCommandManager.AddCommand(New DeepCommand("PushAddSoilNailingFace", False, btnDrawSoilNailFace))

        DeepCommandManager.AddCommand(New DeepCommand("PushAddMSEWall", False, Tog_AddMSE))

        DeepCommandManager.AddCommand(New DeepCommand("PushAddSupportElementTieback", False, TOG_DrawTiedown))

        DeepCommandManager.AddCommand(New DeepCommand("PushAddSupportElementPinColumn", False, TOG_DrawPinColumn))

        DeepCommandManager.AddCommand(New DeepCommand("PushAddSupportElementPile", False, TOG_DrawPileElem))

        DeepCommandManager.AddCommand(New DeepCommand("PushAddSupportRakerPile", False, TOG_ADD_RAKER_PILE)) ' raker pile

        DeepCommandManager.AddCommand(New DeepCommand("PushAddTunnel", False, TOG_DRAW_TUNNEL))

        DeepCommandManager.AddCommand(New DeepCommand("PushDrawMapRegion", False, TOG_DRAW_PROJECT_REGION2))


        ' ribbon.. tunnels 3D
        DeepCommandManager.AddCommand(New DeepCommand("PushAddTunnel3D", False, TOG_DRAW_TUNNEL_3D))

        ' Design-section, plan-move and the soil-zone commands below each take one control. Only
        ' the name string distinguishes them when they are registered.
        DeepCommandManager.AddCommand(New DeepCommand("PushDraw2DDesignsSection", False, TOG_DRAW_2D_DESIGNSECTION))

        DeepCommandManager.AddCommand(New DeepCommand("PushMovePlan", False, TOG_MOVE_PLAN2))

        '' -----------Soil Zone ---------------------
        DeepCommandManager.AddCommand(New DeepCommand("PushDrawFEsection", False, TOG_DRAW_FE_SECTION))
        DeepCommandManager.AddCommand(New DeepCommand("PushDrawSoilZone", False, TOG_DRAW_SOILZONE))


        DeepCommandManager.AddCommand(New DeepCommand("PushDraw2DDesignSectionsAtTunnels", False, TOG_TUNNEL_DS_QUICK_GEN))

        DeepCommandManager.AddCommand(New DeepCommand("PushDrawSubwayAllignment", False, TOG_DrawSubwayAllignment))

        DeepCommandManager.AddCommand(New DeepCommand("PushDrawCrossSection", False, TOG_DRAW_CROSS_SECTION))

        ' Declared as a local and set to False right here, so the test below always takes the Else
        ' branch unless this line is changed. The value is not read anywhere else in this method.
        Dim Usetoolstrip2016 As Boolean = False

        ' Both branches register exactly the same 23 names, from "PushSelect" through
        ' "PushMoment". Only the controls passed with them differ, so code that looks commands up
        ' by name sees the same set of names either way.
        If Usetoolstrip2016 = True Then

            ' In this branch most commands pass Nothing as the third argument and a Tool_ item as
            ' the fourth, so only the fourth slot holds a control.
            DeepCommandManager.AddCommand(New DeepCommand("PushSelect", False, Nothing, Tool_select))

            DeepCommandManager.AddCommand(New DeepCommand("PushErase", False, Nothing, Tool_Erase))

            DeepCommandManager.AddCommand(New DeepCommand("PushSplit", False, Nothing, Tool_Split))


            ' Excavate and Backfill are the exceptions here: they pass the same btnToolExcavate2
            ' and btnToolBackfill2 buttons as the Else branch, and only their fourth argument
            ' differs.
            DeepCommandManager.AddCommand(New DeepCommand("PushExcavate", False, btnToolExcavate2, Tool_Excavate))

            DeepCommandManager.AddCommand(New DeepCommand("PushBackfill", False, btnToolBackfill2, Tool_Backfill))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddPrescribed", False, Nothing, Tool_DrawLine))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddTieback", False, Nothing, Tool_Tieback))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddStrut", False, Nothing, Tool_Strut))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddRaker", False, Nothing, Tool_Raker))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddSlab", False, Nothing, Tool_Slab))

            ' Wale support, heel block, wale beam, uniform area load and moment are registered in
            ' this branch with the name and flag only, with no control at all.
            DeepCommandManager.AddCommand(New DeepCommand("PushAddWaleSupport", False))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddHeelBlock", False))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddFixity", False, Nothing, Tool_FixedSupport))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddSpring", False, Nothing, Tool_Spring))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddWaleBeam", False))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddSurcharge", False, Nothing, Tool_Surcharge))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddPointLoad", False, Nothing, Tool_PointLoad))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddWallSurcharge", False, Nothing, Tool_AddWallSurcharge))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddWallLineLoad", False, Nothing, Tool_AddWallLineLoad))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddFooting", False, Nothing, Tool_Footing))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddBuilding", False, Nothing, Tool_AddBldg))


            DeepCommandManager.AddCommand(New DeepCommand("PushAddUniformAreaLoad", False))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddMoment", False))


            ' Only this branch hides anything: DRP_Supports and RibbonGroup27 are made invisible
            ' after the commands are registered. The Else branch leaves both as they are.
            DRP_Supports.Visible = False

            RibbonGroup27.Visible = False

        Else

            ' Select and Split keep the Nothing-then-tool argument shape, now using Tool_select2
            ' and Tool_Split2.
            DeepCommandManager.AddCommand(New DeepCommand("PushSelect", False, Nothing, Tool_select2))

            ' Unlike the If branch, where Tool_Erase is passed fourth after Nothing, here
            ' Tool_Erase3 is passed as the third argument and there is no fourth.
            DeepCommandManager.AddCommand(New DeepCommand("PushErase", False, Tool_Erase3))


            DeepCommandManager.AddCommand(New DeepCommand("PushSplit", False, Nothing, Tool_Split2))


            ' From here on most commands get both a ribbon button in the third slot and a Tool_
            ' item in the fourth. Several of the Tool_ items, for example Tool_DrawLine and
            ' Tool_Tieback, are the same ones the If branch uses.
            DeepCommandManager.AddCommand(New DeepCommand("PushExcavate", False, btnToolExcavate2, Tool_Excavate2))

            DeepCommandManager.AddCommand(New DeepCommand("PushBackfill", False, btnToolBackfill2, Tool_Backfill2))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddPrescribed", False, btnAddPrescribed2, Tool_DrawLine))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddTieback", False, btnAddTieback3, Tool_Tieback))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddStrut", False, btnAddStrut3, Tool_Strut))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddRaker", False, btnAddRaker2, Tool_Raker))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddSlab", False, btnAddSlab2, Tool_Slab))

            ' These five commands get a button here but no control in the other branch, so in this
            ' branch they have a control to pass where before they had none.
            DeepCommandManager.AddCommand(New DeepCommand("PushAddWaleSupport", False, btnAddWalerSupport2))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddHeelBlock", False, btnAddHeelblock2))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddFixity", False, btnAddFixed2, Tool_FixedSupport))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddSpring", False, btnAddSpring2, Tool_Spring))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddWaleBeam", False, btnDrawWalerBeam2))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddSurcharge", False, btnAddStripSurcharge2, Tool_Surcharge))

            ' "PushAddPointLoad" is paired with btnAddSurfaceLineLoad and Tool_PointLoad, exactly
            ' as written.
            DeepCommandManager.AddCommand(New DeepCommand("PushAddPointLoad", False, btnAddSurfaceLineLoad, Tool_PointLoad))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddWallSurcharge", False, btnAddWallSurcharge2, Tool_AddWallSurcharge))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddWallLineLoad", False, btnAddWallLineLoad2, Tool_AddWallLineLoad))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddFooting", False, btnDrawFooting2, Tool_Footing))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddBuilding", False, btnAddBuilding2, Tool_AddBldg))

            ' The last two shared names take a single button each, btnAdd3Dsurcharge and
            ' btnDrawMoment2, which closes the 23-entry set that both branches share.
            DeepCommandManager.AddCommand(New DeepCommand("PushAddUniformAreaLoad", False, btnAdd3Dsurcharge))

            DeepCommandManager.AddCommand(New DeepCommand("PushAddMoment", False, btnDrawMoment2))

        End If


        ' ribbon tab
        DeepCommandManager.AddCommand(New DeepCommand("PushAddTrainLoad", False, TOG_ADD_TRAIN_LOAD))


        ' The 3D strut, anchor, wale-strut configuration and split commands below are registered
        ' the same way whichever branch ran above, one control each.
        DeepCommandManager.AddCommand(New DeepCommand("PushAddStrut3D", False, TOG_ADD_3DSTRUT))


        DeepCommandManager.AddCommand(New DeepCommand("PushAddAnchor3D", False, TOG_ADD_3DANCHOR))


        DeepCommandManager.AddCommand(New DeepCommand("PushAddWaleStrutConfig3D", False, TOG_DRAW_3D_WALESTRUTCONFIG))


        DeepCommandManager.AddCommand(New DeepCommand("PushSplit3D", False, TOG_3D_SPLIT))


        DeepCommandManager.AddCommand(New DeepCommand("PushDrawPerimeter3D", False, TOG_DRAW_3D_PERIMETER))

        DeepCommandManager.AddCommand(New DeepCommand("PushDrawWallSegment3D", False, TOG_DrawWallSegment3D))


        DeepCommandManager.AddCommand(New DeepCommand("PushDrawWalerFull3D", False, TOG_DrawWaler3DonWallSeg))


        DeepCommandManager.AddCommand(New DeepCommand("PushPositionBoringOnMap", False, TOG_POSITION_BORINGONMAP))


        DeepCommandManager.AddCommand(New DeepCommand("PushPositionAddBoringOnMap", False, TOG_DrawBoringOnMap))


        DeepCommandManager.AddCommand(New DeepCommand("PushDrawEmbankmentAlignment", False, TOG_DRAW_3D_EMBANKMENT))


        DeepCommandManager.AddCommand(New DeepCommand("PushDraw2DDesignSectionsAtEmbankment", False, TOG_GEN_DS_FROM_3D_EMBANKMENT))


        DeepCommandManager.AddCommand(New DeepCommand("PushDrawSubwayStationAtLine", False, TOG_ADD_SUBWAY_STATION))


        DeepCommandManager.AddCommand(New DeepCommand("PushDrawUtilityAllignment", False, TOG_DRAW_UTILITY_QUICK))


        DeepCommandManager.AddCommand(New DeepCommand("PushAddSupportElementSlab", False, TOG_DrawSlabElem))

        DeepCommandManager.AddCommand(New DeepCommand("PushAddRaker3D", False, TOG_ADD_3DRAKER))


        DeepCommandManager.AddCommand(New DeepCommand("PushAddPointOfInterest", False, TOG_PointOfInterestAdd))


        ' This command's name does not start with "Push", unlike the entries around it. The string
        ' is passed as it stands, so any lookup must use "MoveMapReference".
        DeepCommandManager.AddCommand(New DeepCommand("MoveMapReference", False, TOG_MoveMapRef))


        DeepCommandManager.AddCommand(New DeepCommand("PushAddSoilReinforcementOnWall", False, TogDrawSoilReinfOnWall))


        DeepCommandManager.AddCommand(New DeepCommand("PushDrawStoneColumn", False, TOG_DRAW_STONE_COLUMN))


        DeepCommandManager.AddCommand(New DeepCommand("PushDrawStoneColumnGroup", False, TOG_DRAW_STONE_COLUMN_GROUP))

        ' "PushDrawWallAtX" is the entry for drawing a new wall before another one. It is
        ' registered with TOG_DRAW_WALL_TO_INSERT as its only control.
        DeepCommandManager.AddCommand(New DeepCommand("PushDrawWallAtX", False, TOG_DRAW_WALL_TO_INSERT)) ' draw new wall before another

        ' unused validation

        DeepCommandManager.AddCommand(New DeepCommand("PushConnectSupportToOtherWall", False))


        ' The station-fitting and subway-optimization commands below each take one control. The
        ' start and end station commands are registered separately, under separate names.
        DeepCommandManager.AddCommand(New DeepCommand("PushFitSubwayStationAtPoint", False, TOG_FIT_STATION_AT_POINT2))

        DeepCommandManager.AddCommand(New DeepCommand("PushFitStartStation", False, TOG_FIT_START_STATION))


        DeepCommandManager.AddCommand(New DeepCommand("PushFitEndStation", False, TOG_FIT_END_STATION))

        DeepCommandManager.AddCommand(New DeepCommand("PushSubwayOptDrawRegion", False, TOG_SUBWAY_OPT_DRAW_REGION))


        DeepCommandManager.AddCommand(New DeepCommand("PushSubwayOptDrawRegionNoPass", False, TOG_SUBWAY_SEARCH_NO_PASS_REGIONS))


        DeepCommandManager.AddCommand(New DeepCommand("PushOptimizeTunnelLining", False, TOG_OPTIMIZE_TUNNEL_LINING))


        DeepCommandManager.AddCommand(New DeepCommand("PushMoveRoads", False, TOG_MOVE_ROADS))

        DeepCommandManager.AddCommand(New DeepCommand("PushDrawMeshZone", False, TOG_DRAW_FE_MESHZONE))

        ' "PushMoveDesignSection" is registered with only its name and the False flag and no
        ' control, like "PushAddWall" at the start of the method.
        DeepCommandManager.AddCommand(New DeepCommand("PushMoveDesignSection", False))


        DeepCommandManager.AddCommand(New DeepCommand("PushDrawStrutSplayConfig", False, TOG_DRAW_STRUT_SPLAY))


        DeepCommandManager.AddCommand(New DeepCommand("PushDrawUtilityAllignment2D", False, TOG_DRAW_Utility2D))


        DeepCommandManager.AddCommand(New DeepCommand("PushDrawPinPile3D", False, TOG_DRAW_3D_PINPILE))

        DeepCommandManager.AddCommand(New DeepCommand("PushGenDeckBeams", False, TOG_GEN_DECK_BEAMS))

        ' The basement wall command is the last registration. Any command added later needs its
        ' own AddCommand call in this method, giving a name and, where one exists, the control for
        ' it.
        DeepCommandManager.AddCommand(New DeepCommand("PushDrawBasementWall", False, TOG_DrawBasementWall))

    End Sub

    '' -----------End Command Manager---------------


End Class
End Namespace
