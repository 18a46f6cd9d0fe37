' Builds the prompt shown in the status bar for whichever drawing or editing command is active.
' UpdateCurrentCommand asks DeepCommandManager which named command is active. It then picks a
' message from that command and the shared counter ClickIs, which counts the points picked so far
' in a multi-click command. Many branches also clamp a negative ClickIs back to 0, so calling this
' routine can change that shared counter as well as the text. The chosen text is written to the
' panel at index 3 of STB, reflecting ClickIs only as it stood when the routine ran.
Imports DEEPEX2014.MOD_ViewPort
Imports DEEPEX2014.MOD_StructureSupports
Imports DEEPEX2014.MOD_DesignSections
Imports DEEPEX2014.MOD_FrameworkDraw
Imports DEEPEX2014.MOD_FrameworkIO
Imports DEEPEX2014.MOD_FrameworkStructure
Imports DEEPEX2014.MOD_FrameworkGeotechnique
Imports DEEPEX2014.MOD_SectionResultsPost
Imports DEEPEX2014.MOD_DrawDeepEX2D
Imports DEEPEX2014.MOD_FrameworkHydrology
Imports DEEPEX2014.MOD_FrameworkGeology
Imports System.Data.OleDb
Imports DEEPEX2014.MOD_Weather
Imports TopoMarkMapProjections.MapProjection


Namespace DEEPEX2014
Partial Public Class FormMainNew
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Commands are tested in a fixed order and the first active one wins. For example, if both
    ''' PushErase and PushAddFooting reported active, only "Select item to erase." would appear.
    ''' Two-click commands map ClickIs 0 and 1 to first and second point prompts and 2 to an empty
    ''' prompt. Polyline-style commands use 0 for the first point and any positive count for "next
    ''' point".
    ''' </summary>
    Public Sub UpdateCurrentCommand()
        ' Stores a trace label naming this routine in the shared WhatCalledMe field before
        ' anything else runs.
        WhatCalledMe = "1: FormMain_New.vb . SUB UpdateCurrentCommand"
        ' Filled by whichever branch matches and written to the status panel once, at the end of
        ' the routine.
        Dim TMPSTR As String
        If DeepCommandManager.IsActive("PushSelect") = True Then
            ' Select mode has no multi-click sequence, so the click counter is reset to 0 whenever
            ' this prompt is shown.
            ClickIs = 0
            TMPSTR = "Select item, hold and move mouse to change coordinates."
        ElseIf DeepCommandManager.IsActive("PushDraw") Then
            ' The clamp writes to the shared ClickIs itself, so a negative count is turned into 0
            ' for later code too, not only for choosing this message.
            If ClickIs < 0 Then
                ClickIs = 0
            End If
            ' The first and second click show the same message, and counts above 1 match neither
            ' case.
            Select Case ClickIs
                Case 0
                    TMPSTR = "Pick point."
                Case 1
                    TMPSTR = "Pick point."
            End Select
        ElseIf DeepCommandManager.IsActive("PushErase") Then
            TMPSTR = "Select item to erase."
        ElseIf DeepCommandManager.IsActive("PushAddFooting") Then
            ' Footing and building prompts ask for three coordinates (x z y), unlike the
            ' two-coordinate (x z) prompts used by most other commands.
            TMPSTR = "Select/Enter Location to Add New Footing (x z y)"
        ElseIf DeepCommandManager.IsActive("PushAddBuilding") Then
            TMPSTR = "Select/Enter (x z y) building corner."
        ElseIf DeepCommandManager.IsActive("PushAddTieback") Then
            ' A tieback is placed with two clicks: ClickIs 0 asks for the point at the wall and 1
            ' asks for the far point.
            If ClickIs < 0 Then
                ClickIs = 0
            End If
            Select Case ClickIs
                Case 0
                    TMPSTR = "Select/Enter 1st tieback point at wall (x z)"
                Case 1
                    TMPSTR = "Select/Enter 2nd tieback point (x z)"
                Case 2
                    ' Once both points are in, ClickIs is 2 and the prompt is cleared to an empty
                    ' string.
                    TMPSTR = ""
            End Select
        ElseIf DeepCommandManager.IsActive("PushAddSoilNail") Then
            If ClickIs < 0 Then
                ClickIs = 0
            End If
            Select Case ClickIs
                Case 0
                    TMPSTR = "Select/Enter 1st point to add the nail at start (x z)"
                Case 1
                    TMPSTR = "Select/Enter 2nd point at end (x z)"
                Case 2
                    TMPSTR = ""
            End Select
        ElseIf DeepCommandManager.IsActive("PushAddSoilNailGroup") Then
            If ClickIs < 0 Then
                ClickIs = 0
            End If
            Select Case ClickIs
                Case 0
                    TMPSTR = "Select/Enter 1st point to add the nail group at top (x z)"
                Case 1
                    TMPSTR = "Select/Enter 2nd point at bottom for nail group (x z)"
                Case 2
                    TMPSTR = ""
            End Select
        ElseIf DeepCommandManager.IsActive("PushAddSupportElementPinColumn") Then
            If ClickIs < 0 Then
                ClickIs = 0
            End If
            Select Case ClickIs
                Case 0
                    ' The prompt tells the user that both clicks belong on existing struts or
                    ' slabs. This routine only reports that and does not check the picks.
                    TMPSTR = "Select/Enter 1st point at strut or slab (x z) to add the column"
                Case 1
                    TMPSTR = "Select/Enter 2nd point at strut or slab (x z) to complete the column"
                Case 2
                    TMPSTR = ""
            End Select
        ElseIf DeepCommandManager.IsActive("PushAddSupportElementSlab") Then
            If ClickIs < 0 Then
                ClickIs = 0
            End If
            Select Case ClickIs
                Case 0
                    TMPSTR = "Select 1st point @strut/slab or soil (x z) to add the slab/wall "
                Case 1
                    TMPSTR = "Select 2nd point @strut/slab or soil (x z) to complete the slab/wall"
                Case 2
                    TMPSTR = ""
            End Select
        ElseIf DeepCommandManager.IsActive("PushAddSoilReinforcement") Then
            If ClickIs < 0 Then
                ClickIs = 0
            End If
            Select Case ClickIs
                Case 0
                    TMPSTR = "Select/Enter 1st point to add the soil reinforcement at start (x z)"
                Case 1
                    TMPSTR = "Select/Enter 2nd point at end (x z)"
                Case 2
                    TMPSTR = ""
            End Select
        ElseIf DeepCommandManager.IsActive("PushAddMSEWall") Then
            If ClickIs < 0 Then
                ClickIs = 0
            End If
            Select Case ClickIs
                Case 0
                    TMPSTR = "Select/Enter 1st point to add the MSE Wall at start (x z)"
                Case 1
                    TMPSTR = "Select/Enter 2nd point at end (x z)"
                Case 2
                    TMPSTR = ""
            End Select
        ElseIf DeepCommandManager.IsActive("PushAddSoilReinforcementGroup") Then
            If ClickIs < 0 Then
                ClickIs = 0
            End If
            Select Case ClickIs
                Case 0
                    TMPSTR = "Select/Enter 1st point to add the soil reinforcement group at top (x z)"
                Case 1
                    TMPSTR = "Select/Enter 2nd point at bottom for soil reinforcement group (x z)"
                Case 2
                    TMPSTR = ""
            End Select
        ElseIf DeepCommandManager.IsActive("PushAddSoilNailingFace") Then
            If ClickIs < 0 Then
                ClickIs = 0
            End If
            Select Case ClickIs
                Case 0
                    TMPSTR = "Select/Enter 1st point for soil nail facing at top (x z)"
                ' Case Is >= 1 covers every point after the first, so the facing can take any
                ' number of points until ENTER ends it.
                Case Is >= 1
                    ' The point number comes from the upper bound of DrawDeepEX2D.ClickedX plus 2.
                    ' For example, with stored points at indices 0 to 2 (upper bound 2), the
                    ' prompt asks for point 4.
                    TMPSTR = "Select/Enter point " & DrawDeepEX2D.ClickedX.GetUpperBound(0) + 2 & " for soil nailing below  (x z) press ENTER to complete"
            End Select
        ElseIf DeepCommandManager.IsActive("PushAddSupportElementTieback") Then
            If ClickIs < 0 Then
                ClickIs = 0
            End If
            Select Case ClickIs
                Case 0
                    TMPSTR = "Select/Enter 1st point for tiedown (slab or heelblock) (x z)"
                ' Any count from 1 upward repeats this same prompt, and a click or ENTER finishes
                ' the tiedown.
                Case Is >= 1
                    TMPSTR = "Select/Enter point for tiedown in soil then click or press ENTER to complete"
            End Select
        ElseIf DeepCommandManager.IsActive("PushAddSupportElementPile") Then
            If ClickIs < 0 Then
                ClickIs = 0
            End If
            Select Case ClickIs
                Case 0
                    TMPSTR = "Select/Enter top point for foundation pile element (x z)"
                Case Is >= 1
                    TMPSTR = "Select/Enter bottom point for pile in soil then click or press ENTER to complete"
            End Select
        ElseIf DeepCommandManager.IsActive("PushAddMSEWall") Then
            If ClickIs < 0 Then
                ClickIs = 0
            End If
            Select Case ClickIs
                Case 0
                    TMPSTR = "Select/Enter 1st point for MSE wall at top (x z)"
                Case 1
                    TMPSTR = "Select/Enter 2nd point at base for MSE wall press ENTER (hor. base)"
                Case 2
                    TMPSTR = "Select/Enter 3nd point at base for MSE wall press ENTER (inclined base)"
                Case 3
                    TMPSTR = "Select/Enter last point at top for MSE wall"
            End Select
        ElseIf DeepCommandManager.IsActive("PushAddStrut") Then
            If ClickIs < 0 Then
                ClickIs = 0
            End If
            Select Case ClickIs
                Case 0
                    TMPSTR = "Select/Enter 1st Strut Location at wall (x z)"
                Case 1
                    TMPSTR = "Select/Enter 2nd Strut point (x z)"
                Case 2
                    TMPSTR = ""
            End Select
        ElseIf DeepCommandManager.IsActive("PushAddRaker") Then
            If ClickIs < 0 Then
                ClickIs = 0
            End If
            Select Case ClickIs
                Case 0
                    TMPSTR = "Select/Enter 1st Raker Location at wall (x z)"
                Case 1
                    TMPSTR = "Select/Enter 2nd Raker point (x z)"
                Case 2
                    TMPSTR = ""
            End Select
        ElseIf DeepCommandManager.IsActive("PushAddSupportRakerPile") Then
            If ClickIs < 0 Then
                ClickIs = 0
            End If
            Select Case ClickIs
                Case 0
                    TMPSTR = "Select/Enter 1st pile raker location at wall (x z)"
                Case 1
                    TMPSTR = "Select/Enter 2nd pile raker point (x z)"
                Case 2
                    TMPSTR = ""
            End Select
        ElseIf DeepCommandManager.IsActive("PushAddSlab") Then
            If ClickIs < 0 Then
                ClickIs = 0
            End If
            Select Case ClickIs
                Case 0
                    TMPSTR = "Select/Enter 1st Floor Slab Location at wall (x z)"
                Case 1
                    TMPSTR = "Select/Enter 2nd Floor Slab point (x z)"
                Case 2
                    TMPSTR = ""
            End Select
        ElseIf DeepCommandManager.IsActive("PushAddFixity") Then
            ' The single-click commands here ignore ClickIs and show the same prompt every time.
            TMPSTR = "Select/Enter fixity location at wall (x z)"
        ElseIf DeepCommandManager.IsActive("PushAddWaleSupport") Then
            TMPSTR = "Select/Enter waler support location at wall (x z)"
        ElseIf DeepCommandManager.IsActive("PushAddSpring") Then
            TMPSTR = "Select/Enter spring location at wall (x z)"
        ElseIf DeepCommandManager.IsActive("PushAddHeelBlock") Then
            TMPSTR = "Select/Enter new heelblock location at soil (x z)"
        ElseIf DeepCommandManager.IsActive("PushAddSurcharge") Then
            ' Surface and wall surcharges follow the same two-point pattern as the supports, with
            ' the same clamp on ClickIs.
            If ClickIs < 0 Then
                ClickIs = 0
            End If
            Select Case ClickIs
                Case 0
                    TMPSTR = "Select/Enter 1st Surface Surcharge location (x z)"
                Case 1
                    TMPSTR = "Select/Enter 2nd Surface Surcharge location (x z)"
                Case 2
                    TMPSTR = ""
            End Select
        ElseIf DeepCommandManager.IsActive("PushAddWallSurcharge") Then
            If ClickIs < 0 Then
                ClickIs = 0
            End If
            Select Case ClickIs
                Case 0
                    TMPSTR = "Select/Enter 1st Surcharge location at wall (x z)"
                Case 1
                    TMPSTR = "Select/Enter 2nd Surcharge location at wall (x z)"
                Case 2
                    TMPSTR = ""
            End Select
        ElseIf DeepCommandManager.IsActive("PushAddMoment") Then
            TMPSTR = "Select/Enter Moment Load Location on a wall(x z)"
        ElseIf DeepCommandManager.IsActive("PushAddPointLoad") Then
            TMPSTR = "Select/Enter Surface Line Load Location (x z)"
        ElseIf DeepCommandManager.IsActive("PushAddWallLineLoad") Then
            TMPSTR = "Select/Enter Line Load location at wall (x z)"
        Else
            ' This test stands apart from the ElseIf chain that follows it. Its prompt survives
            ' only if none of the later branches match, because a later match overwrites TMPSTR.
            If DeepCommandManager.IsActive("PushAddPrescribed") Then
                TMPSTR = "Select/Enter prescribed condition location at wall (x z)"
            End If
            If DeepCommandManager.IsActive("PushAddWaleBeam") Then
                TMPSTR = "Select support to add the wale beam"
            ElseIf DeepCommandManager.IsActive("PushExcavate") Then
                ' Excavation, backfill, water and the other polyline commands here do not clamp
                ' ClickIs. A negative count therefore matches neither Case 0 nor Case Is > 0, and
                ' this block chooses no prompt for it.
                Select Case ClickIs
                    Case 0
                        TMPSTR = "Pick/Enter 1st excavation point (x z)"
                    ' Any positive count gives the "next point" prompt. For example, after three
                    ' picks (ClickIs = 3) the text still asks for the next point, and ENTER
                    ' completes the shape.
                    Case Is > 0
                        TMPSTR = "Pick/Enter next excav. point (enter to complete)"
                End Select
            ElseIf DeepCommandManager.IsActive("PushBackfill") Then
                Select Case ClickIs
                    Case 0
                        TMPSTR = "Pick/enter 1st Backfill point (x z)"
                    Case Is > 0
                        TMPSTR = "Pick/enter next Backfill point (enter to complete)"
                End Select
            ElseIf DeepCommandManager.IsActive("PushDrawWater") Then
                Select Case ClickIs
                    Case 0
                        TMPSTR = "Pick/enter 1st water point (x z)"
                    Case Is > 0
                        TMPSTR = "Pick/enter next water point (enter to complete)"
                End Select
            ElseIf DeepCommandManager.IsActive("PushAddSoilReinforcementOnWall") Then
                ' Reinforcement on a wall is a two-point entry like a tieback and is clamped the
                ' same way.
                If ClickIs < 0 Then
                    ClickIs = 0
                End If
                Select Case ClickIs
                    Case 0
                        TMPSTR = "Select/Enter 1st reinforcement point at wall (x z)"
                    Case 1
                        TMPSTR = "Select/Enter 2nd reinforcement point (x z)"
                    Case 2
                        TMPSTR = ""
                End Select
            ElseIf DeepCommandManager.IsActive("PushDrawCustomLayer") Then
                Select Case ClickIs
                    Case 0
                        TMPSTR = "Pick/enter 1st layer point (x z)"
                    Case Is > 0
                        TMPSTR = "Pick/enter next layer point (enter to complete)"
                End Select
            ElseIf DeepCommandManager.IsActive("PushDrawCustomSlope") Then
                Select Case ClickIs
                    Case 0
                        TMPSTR = "Pick/enter 1st custom slope failure point (x z)"
                    Case Is > 0
                        TMPSTR = "Pick/enter next custom slope failure point (enter to complete)"
                End Select
            ElseIf DeepCommandManager.IsActive("PushAutoSlopeSearchStart") Then
                Select Case ClickIs
                    Case 0
                        TMPSTR = "Pick/enter 1st user specified start slip surface point (x z)"
                    Case Is > 0
                        TMPSTR = "Pick/enter next user specified start slip surface point (enter to complete)"
                End Select
            ElseIf DeepCommandManager.IsActive("PushDrawWaterPorePressureLine") Then
                Select Case ClickIs
                    Case 0
                        TMPSTR = "Pick/enter 1st pore pressure line point (x z)"
                    Case Is > 0
                        TMPSTR = "Pick/enter next pore pressure line point (enter to complete)"
                End Select
            ElseIf DeepCommandManager.IsActive("PushAutodesign") Then
                ' Design commands work by picking an existing object, so their prompts do not
                ' depend on ClickIs.
                TMPSTR = "Select Support or Wall to Redesign"
            ElseIf DeepCommandManager.IsActive("PushDesignSupport") Then
                TMPSTR = "Select support to redesign structural properties (STR)"
            ElseIf DeepCommandManager.IsActive("PushAutoDesignGEO") Then
                TMPSTR = "Select ground anchor to redesign fixed length (GEO)"
            ElseIf DeepCommandManager.IsActive("PushDesignWall") Then
                TMPSTR = "Select wall to redesign (STR)"
            ElseIf DeepCommandManager.IsActive("PushAddLeftWall") Then
                If ClickIs < 0 Then
                    ClickIs = 0
                End If
                Select Case ClickIs
                    Case 0
                        TMPSTR = "Select/Enter left wall beam 1st point (x z)"
                    Case 1
                        TMPSTR = "Select/Enter left wall beam 2nd point (x z)"
                    Case 2
                        TMPSTR = ""
                End Select
            ElseIf DeepCommandManager.IsActive("PushAddRightWall") Then
                If ClickIs < 0 Then
                    ClickIs = 0
                End If
                Select Case ClickIs
                    Case 0
                        TMPSTR = "Select/Enter right wall beam 1st point (x z)"
                    Case 1
                        TMPSTR = "Select/Enter right wall beam 2nd point (x z)"
                    Case 2
                        TMPSTR = ""
                End Select
            ElseIf DeepCommandManager.IsActive("PushAddSlopeRect") Then
                If ClickIs < 0 Then
                    ClickIs = 0
                End If
                ' The slope grid, radius and block prompts have only cases 0 and 1, so a count of
                ' 2 or more matches neither case.
                Select Case ClickIs
                    Case 0
                        TMPSTR = "Select/Enter 1st point for slope search grid"
                    Case 1
                        TMPSTR = "Select/Enter 2nd point for slope search grid"
                End Select
            ElseIf DeepCommandManager.IsActive("PushAddSlopeRadius") Then
                If ClickIs < 0 Then
                    ClickIs = 0
                End If
                Select Case ClickIs
                    Case 0
                        TMPSTR = "Select/Enter 1st point (start) for passing radius"
                    Case 1
                        TMPSTR = "Select/Enter 2nd point (end) for passing radius"
                End Select
            ElseIf DeepCommandManager.IsActive("PushAddSlopeBlock") Then
                If ClickIs < 0 Then
                    ClickIs = 0
                End If
                Select Case ClickIs
                    Case 0
                        TMPSTR = "Select/Enter 1st point (start) for block analysis"
                    Case 1
                        TMPSTR = "Select/Enter 2nd point (end) for block analysis"
                End Select
            ElseIf DeepCommandManager.IsActive("PushAddSlopeCenter") Then
                ' The search center, line split, train embankment and tunnel placement each need
                ' one location, so their prompts ignore ClickIs.
                TMPSTR = "Select/Enter point for slope search center"
            ElseIf DeepCommandManager.IsActive("PushSplit") Then
                TMPSTR = "Select with mouse a surface line to split"
            ElseIf DeepCommandManager.IsActive("PushAddTrainLoad") Then
                TMPSTR = "Select with mouse center line X of new train embankment"
            ElseIf DeepCommandManager.IsActive("PushAddTunnel") Then
                TMPSTR = "Select with mouse location to add tunnel"
            ElseIf DeepCommandManager.IsActive("PushDrawFEsection") Then
                ' FE result sections, soil zones and mesh zones are open-ended point lists ended
                ' by ENTER, like excavation, and they are not clamped either.
                Select Case ClickIs
                    Case 0
                        TMPSTR = "Pick/enter 1st FE result section point (x z)"
                    Case Is > 0
                        TMPSTR = "Pick/enter next FE result section point (enter to complete)"
                End Select
            ElseIf DeepCommandManager.IsActive("PushDrawSoilZone") Then
                Select Case ClickIs
                    Case 0
                        TMPSTR = "Pick/enter 1st point for layer zone (x z)"
                    Case Is > 0
                        TMPSTR = "Pick/enter next point for layer zone (enter to complete)"
                End Select
            ElseIf DeepCommandManager.IsActive("PushDrawMeshZone") Then
                Select Case ClickIs
                    Case 0
                        TMPSTR = "Pick/enter 1st point for mesh zone (x z)"
                    Case Is > 0
                        TMPSTR = "Pick/enter next point for mesh (enter to complete)"
                End Select
            ElseIf DeepCommandManager.IsActive("PushDrawStoneColumn") Then
                ' Stone columns and stone column groups are entered top first, then bottom, and
                ' are cleared at ClickIs = 2.
                If ClickIs < 0 Then
                    ClickIs = 0
                End If
                Select Case ClickIs
                    Case 0
                        TMPSTR = "Select/Enter top stone column point (x z)"
                    Case 1
                        TMPSTR = "Select/Enter bottom stone column point (x z)"
                    Case 2
                        TMPSTR = ""
                End Select
            ElseIf DeepCommandManager.IsActive("PushDrawStoneColumnGroup") Then
                If ClickIs < 0 Then
                    ClickIs = 0
                End If
                Select Case ClickIs
                    Case 0
                        TMPSTR = "Select/Enter top stone column group point (x z)"
                    Case 1
                        TMPSTR = "Select/Enter bottom stone column group point (x z)"
                    Case 2
                        TMPSTR = ""
                End Select
            ElseIf DeepCommandManager.IsActive("PushDrawStoneColumnGroup") Then
                TMPSTR = "Select/Enter x point to insert new wall"
            ElseIf DeepCommandManager.IsActive("PushConnectSupportToOtherWall") Then
                ' Both clicks here pick objects rather than coordinates: first the support, then
                ' the wall it should attach to.
                If ClickIs < 0 Then
                    ClickIs = 0
                End If
                Select Case ClickIs
                    Case 0
                        TMPSTR = "Select support connect to another wall"
                    Case 1
                        TMPSTR = "Select wall to connect to"
                    Case 2
                        TMPSTR = ""
                End Select
            ElseIf DeepCommandManager.IsActive("PushDrawUtilityAllignment2D") Then
                ' Utility alignment clamps ClickIs like the two-point commands. It then treats
                ' every positive count as another point of an open line ended by ENTER.
                If ClickIs < 0 Then
                    ClickIs = 0
                End If
                Select Case ClickIs
                    Case 0
                        TMPSTR = "Pick/enter 1st point for utility line (x z)"
                    Case Is > 0
                        TMPSTR = "Pick/enter next point for utility line (enter to complete)"
                End Select
            End If
        End If
        ' The single write at the end means one panel update per call, whichever branch ran. Index
        ' 3 of STB's Panels collection is where the prompt appears.
        STB.Panels(3).Text = TMPSTR


    End Sub


End Class
End Namespace
