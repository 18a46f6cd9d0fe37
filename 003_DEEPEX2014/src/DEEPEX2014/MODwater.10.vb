' Works out pore-water pressures for one excavation stage, with a single-wall path and a
' two-or-more-wall path. The stage's water mode picks the method: hydrostatic, 1D simplified flow,
' full or transient 2D flow net, user-defined, or balanced at the wall bottom. Each method writes
' its results into the stage objects and the wall results passed in by reference. Both routines
' reset the stage flow and the hydraulic safety factor first, then run the chosen method, and
' finish with the hydraulic gradient calculation. The report text goes to the stage XML, and to
' the scratch writer when one is supplied.
Imports DEEPEX2014.MOD_WaterFlowNet
Imports DEEPEX2014.MOD_WaterFlowNet.FlowNetCalculator
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_ScratchWriter
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MOD_SoilZone

Namespace DEEPEX2014
Partial Module MODwater

    ''' <summary>
    ''' Single-wall entry point. Results land in MyST (flow, Pwp, FShyd) and MyW. Water modes other
    ''' than 1 to 6 and 8 run no pressure method, and go straight to the hydraulic gradient step at
    ''' the end.
    ''' </summary>
    Public Sub Calculate_WaterPressures(n As Integer, ByRef MyW As WallResults, ByRef MyST As MOD_StageClass.Stage _
                                        , ByRef MyGWT As GroundWaterStageData, ByRef MyBR As Boring, ByRef MyI As MODprojectInfo.ProjectInformation _
                                        , ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode _
                                        , ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef MyWinst As WallInstance, PlaceWaterPressuresFlowNet As Boolean,
                                        ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)

        'THIS SUBROUTINE WILL CALCULATE THE SOIL PRESSURES
        Dim ff As Boolean = True
        ' tempID is never changed below, so every DS.Staging(tempID) and DS.GetWallSection(tempID,
        ' P3) in this routine refers to index 0.
        Dim tempID As Integer = 0
        ' Starts at 1 but is set to 0 before its only use in the RT wall branch.
        Dim RT_Wall_Index As Integer = 1

        ' The extents of this graph setting are overwritten from the project bounds below. It is
        ' then passed to the 2D solvers.
        Dim OptSingle As GraphSetting = DS.GlobalXY
        ' Flow is cleared up front so that any mode which does not compute seepage leaves zero
        ' rather than a value from a previous run.
        MyST.QwaterFlow = 0
        Select Case DS.MyInfo.UnitSystem
            Case >= 2
                'selects the SI system

            Case Else
                'selects the American system
        End Select


        ' The project's left/right/top/bottom limits become the X/Y extents used by the flow-net
        ' solvers in modes 3 and 8.
        OptSingle.Xmax = MyI.Right
        OptSingle.Xmin = MyI.Left
        OptSingle.Ymax = MyI.Top
        OptSingle.Ymin = MyI.Bottom

        ' A factor of -1 with the flag False marks the hydraulic safety factor as not computed.
        ' Only modes 3 and 8 call Calculate_GWT_FShyd, so every other mode leaves this marker in
        ' place.
        MyST.FShyd = -1
        MyST.FShydIsCalculated = False

        Dim UseLining As Boolean = MyST.Water.UseLining

        ' Mode values are 1 hydrostatic, 2 simplified 1D flow, 3 full 2D flow net, 8 transient 2D
        ' flow net, 4 user defined, 5 balanced, and 6 balanced with wall thickness.
        Select Case MyST.Water.Mode
            Case 1
                'hydrostatic
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG(vbCrLf & vbTab & "3.1.A Hydrostatic water pressures")
                End If
                MyST.MyXML.Add_SimpleText("Hydrostatic water pressures are assumed for stage: " & MyST.Name)
                ' Hydrostatic pressures need only the groundwater stage data and the design
                ' section, so no borings or soil lists are passed.
                Call Water_Hydrostatic(n, MyW, MyST, MyGWT, DS, MyScratch)

            Case 2
                'Simplified 1 D flow net
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG(vbCrLf & vbTab & "3.1.B Simplified flow net water pressures")
                End If
                MyST.MyXML.Add_SimpleText("Water pressures are calculated with 1D flow method for stage: " & MyST.Name)
                ' With no active wall there is no cutoff to drive flow around, so hydrostatic
                ' pressures are used. Exit Select jumps straight to the hydraulic gradient step.
                If MyST.AnyWallIsActive = False Then
                    'If you are past staging than these end up being the water pressures
                    Call Water_Hydrostatic(n, MyW, MyST, MyGWT, DS, MyScratch)
                    Exit Select
                End If
                Dim ExcSoil As Boring, RetSoil As Boring
                ' In custom layer-line mode the soil profile is not a single boring. A boring is
                ' therefore generated from the first layer line at the wall x (MyW.RES.x) and at
                ' the x of the first right-side surface point.
                If DS.UseCustomLineMode Then
                    'Get the surface line at the wall and convert it to a boring
                    Dim YRES As Double, Y2 As Double, X As Double
                    X = Math.Round(MyW.RES.x, 3)
                    YRES = Y_SurfaceGeneral(n, X, DS, P3)
                    Y2 = Y_SurfaceGeneral(n, MyST.SurfaceR(0).X, DS, P3)
                    Dim X_wallValue As Double
                    If YRES >= Y2 Then
                        X_wallValue = Math.Round(MyW.RES.x, 3)
                    Else
                        X_wallValue = MyST.SurfaceR(0).X
                    End If
                    ' The two borings give the soil columns on either side. The first goes to
                    ' Water_SimpleFlow as the main boring and the second as its last argument.
                    DS.LayerLines.Item(0).GenerateEquivalentBoringAtX(0, MyW.RES.x, DS, ExcSoil, MySoils, P3)
                    DS.LayerLines.Item(0).GenerateEquivalentBoringAtX(0, MyST.SurfaceR(0).X, DS, RetSoil, MySoils, P3)
                    ' Soil zones override layers locally, so each generated boring is adjusted at
                    ' its own x before use.
                    If DS.SoilZones.Count > 0 Then
                        SoilZone.AdjustBoringForZones(ExcSoil, n, MyW.RES.x, MySoils, DS.SoilZones)
                        SoilZone.AdjustBoringForZones(RetSoil, n, MyST.SurfaceR(0).X, MySoils, DS.SoilZones)
                    End If
                    ' Stage 0's water settings are passed as the reference water data for the 1D
                    ' flow. Exit Select keeps the standard-boring path below from also running.
                    Call Water_SimpleFlow(n, MyW, MyST, MyGWT, ExcSoil, MySoils, DS.ProjectInfo, DS.Staging(0).Water, MyScratch, RetSoil)
                    Exit Select
                End If
                Dim MyBR2 As Boring
                Dim MyBR3 As Boring
                ' Two copies are taken so that the zone adjustment at two different x positions
                ' does not alter the shared boring MyBR.
                MyBR.CopyTo(MyBR2)
                MyBR.CopyTo(MyBR3)
                'Need a boring for each stage and wall to consider zones properly
                If DS.SoilZones.Count > 0 Then
                    SoilZone.AdjustBoringForZones(MyBR2, n, MyW.RES.x, MySoils, DS.SoilZones)
                    SoilZone.AdjustBoringForZones(MyBR3, n, MyST.SurfaceR(0).X, MySoils, DS.SoilZones)
                End If
                ' Same 1D flow call as the custom-line path, but built from the project boring
                ' copies.
                Call Water_SimpleFlow(n, MyW, MyST, MyGWT, MyBR2, MySoils, DS.ProjectInfo, DS.Staging(0).Water, MyScratch, MyBR3)
            Case 3
                'Full 2 D flow net
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG(vbCrLf & vbTab & "3.1.C Full flow net water pressures")
                End If
                MyST.MyXML.Add_SimpleText("Water pressures are calculated with 2D flownet method for stage: " & MyST.Name)
                ' UseRT_Wall is Boolean. Since ff is always True, the second branch is the True
                ' case and handles the RT wall variant.
                Select Case MyWinst.UseRT_Wall
                    Case False
                        'Solves the water pressures with the 2 D flow net
                        Call Solve_FiniteDifferenceFlow(n,
            WaterFlowSuggestedIterations(MyBR, MySoils, Math.Max(MyST.Water.Z, MyST.Water.Zexc)),
             MyW, MyST, MyST.Water, OptSingle, MyI.UnitSystem, MySoils, tempUserCode, DS, tempID, MyBR,
             UseCustomLineMode, DS.Staging(tempID).MyWall, PlaceWaterPressuresFlowNet, P3)
                        'This section calculates the soil vertical effective stress and the according water pressure they have at any point based on the line X the special case of soil=weight
                        Call Calculate_GWT_SoilStresses(MyST.Pwp, MyST.Water, n, MyST, MyBR, MyWinst, MyI.UnitSystem, MySoils, DS, tempUserCode, P3)
                    Case ff
                        ' The RT wall solver gets a fixed 100 iterations instead of the suggested
                        ' count, along with stage 0's RT wall data.
                        Call Solve_FiniteDifferenceFlow_RT_Wal(n, 100, DS.Staging(0).RT_Wal, MyW, MyST, MyST.Water, OptSingle, MyI.UnitSystem, MySoils, tempUserCode, DS, MyBR _
                                                       , UseCustomLineMode, MyWinst, PlaceWaterPressuresFlowNet, P3)

                        ' Forces stage 0's RT wall data for the stress step, matching the data
                        ' given to the solver above.
                        RT_Wall_Index = 0
                        Call Calculate_GWT_SoilStresses_RT_Wal(MyST.Pwp, MyST.Water, n, MyST, MyBR, MyWinst, MyI.UnitSystem, MySoils, DS, DS.Staging(RT_Wall_Index).RT_Wal, tempUserCode, P3)

                End Select

                ' Surcharge stresses are added onto the flow-net pressures after the solver and
                ' soil stress steps. Any exception is discarded, so the safety-factor and gradient
                ' steps still run.
                Try
                    'Used to place surcharge in the flow net it used the exact surcharge wall instance which may be different than the original pile wall instance
                    Call Calculate_GWT_SurchargeStresses(MyST.Pwp, MyST.Water, n, MyST, MyBR, MyW, MyI.UnitSystem, MySoils, DS, tempUserCode, DS.Staging(tempID).MyWall, DS.GetWallSection(tempID, P3), P3)
                Catch ex As Exception
                    '5.3 change the design section hydrostatic elevations based on the custom user input at the stage level
                End Try


                Try
                    ' Computes the hydraulic safety factor from the flow-net pressures, replacing
                    ' the -1 marker set at the top. A failure leaves that marker in place.
                    Call Calculate_GWT_FShyd(MyST.Pwp, n, DS, MyI.UnitSystem, tempUserCode, P3)
                Catch ex As Exception

                End Try

            Case 8
                ' tempID is always 0 here, so this guard always passes.
                If tempID = 0 Then
                    If MyScratch IsNot Nothing Then
                        MyScratch.WriteMSG("            3.1.C2 Full flow net water pressures")
                    End If
                    ' Unlike mode 3, the whole transient sequence sits in one Try, so a failure in
                    ' the solver skips the stress and safety-factor steps.
                    Try
                        MyST.MyXML.Add_SimpleText("Water pressures are calculated with 2D transient flownet method for stage: " & MyST.Name)
                        'Solves the water pressures with the 2 D flow net
                        Call FlowNetCalculator.Solve_FiniteDifferenceFlowMultipleWallsTransientFlow(n,
                                                                                                  WaterFlowSuggestedIterations(MyBR, MySoils, Math.Max(MyST.Water.Z, MyST.Water.Zexc)),
                                                                                                  MyST, OptSingle,
                                                                                                  MyI.UnitSystem, MySoils, tempUserCode, DS, MyBR, UseCustomLineMode, P3)

                        'This section calculates the soil vertical effective stress and the according water pressure they have at any point based on the line X the special case of soil=weight
                        Call FlowNetCalculator.Calculate_GWT_SoilStresses_MultWALLS(MyST.Pwp, n, MyBR, MyI.UnitSystem, MySoils, DS, tempUserCode, P3, MyST)

                        Try
                            ' Nested Try so that a safety-factor failure alone does not discard
                            ' the stresses already computed.
                            Call Calculate_GWT_FShyd(MyST.Pwp, n, DS, MyI.UnitSystem, tempUserCode, P3)
                        Catch ex As Exception

                        End Try

                    Catch ex As Exception
                        n = n
                    End Try

                End If
            Case 4
                'Custom
                MyST.MyXML.Add_SimpleText("User defined water pressures are assumed for stage: " & MyST.Name)
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG(vbCrLf & vbTab & "3.1.D User defined water pressures")
                End If
                ' User-defined pressures come only from the stage, so no groundwater data or
                ' borings are needed.
                Call Water_Custom(n, MyW, MyST, MyScratch)

            Case 5
                'Balanced
                MyST.MyXML.Add_SimpleText("Balanced water pressure (at bottom of wall) analysis for stage: " & MyST.Name)
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG(vbCrLf & vbTab & "3.1.E balanced water pressures")
                End If
                ' Balanced mode gets its pressures from groundwater data and the design section.
                ' The wall-thickness variant below takes the same inputs.
                Call Water_Balanced1D(n, MyW, MyST, MyGWT, DS, MyScratch)
            Case 6
                'Balanced
                MyST.MyXML.Add_SimpleText("Balanced water pressure with wall thickness (at bottom of wall) analysis for stage: " & MyST.Name)
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG(vbCrLf & vbTab & "3.1.E balanced water pressures with wall thickness")
                End If

                Call Water_Balanced1D_WithWallThickness(n, MyW, MyST, MyGWT, DS, MyScratch)
        End Select

        ' Runs after every mode, including unmatched ones. Any exception is discarded, so the
        ' routine always returns normally.
        Try
            Call HydraulicGradient_Calculate(MyW, n, MyGWT, MyI, MyWinst, MyST, DS)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Two-wall entry point. MySTR and MyGWTR carry the second wall's stage and groundwater data,
    ''' and Windex selects which wall this call serves. MyBR and MyI are taken ByVal, unlike the
    ''' single-wall routine.
    ''' </summary>
    Public Sub Calculate_WaterPressures_2WALLS(n As Integer, ByRef MyW As WallResults, ByRef MyST As MOD_StageClass.Stage,
                                               ByRef MySTR As MOD_StageClass.Stage, ByRef MyGWT As GroundWaterStageData,
                                               ByRef MyGWTR As GroundWaterStageData, ByVal MyBR As Boring, ByVal Windex As Integer,
                                               ByVal MyI As MODprojectInfo.ProjectInformation, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode,
                                               ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, PlaceWaterPressuresFlowNet As Boolean,
                                               ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)

        'THIS SUBROUTINE WILL CALCULATE THE SOIL PRESSURES
        'THIS IS A SPECIAL CASE OF ONETWO WHERE 2 WALLS WRITE HERE WILL IMPROVE WHAT IS WRITTEN IN ONETWO

        Dim OptSingle As GraphSetting = DS.GlobalXY
        ' Same project-bound extents as the single-wall routine, for the flow-net solvers below.
        OptSingle.Xmax = MyI.Right
        OptSingle.Xmin = MyI.Left
        OptSingle.Ymax = MyI.Top
        OptSingle.Ymin = MyI.Bottom

        ' Both stages are cleared because the 2-wall solver can write flow to either of them.
        MyST.QwaterFlow = 0
        MySTR.QwaterFlow = 0

        Select Case DS.MyInfo.UnitSystem
            Case >= 2
            Case Else
        End Select

        ' Both stages get the not-computed marker. Only modes 3 and 8 with Windex 0 compute the
        ' safety factor, and only into MyST.
        MyST.FShyd = -1
        MyST.FShydIsCalculated = False
        MySTR.FShyd = -1
        MySTR.FShydIsCalculated = False
        Dim UseLining As Boolean = MyST.Water.UseLining
        ' The mode is read from the first wall's stage only. The second wall's stage is updated
        ' only by the 2D solvers in mode 3.
        Select Case MyST.Water.Mode
            Case 1
                'hydrostatic
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG("            3.1.A Hydrostatic water pressures - 2 walls used")
                End If
                MyST.MyXML.Add_SimpleText("Hydrostatic water pressures are assumed for stage: " & MyST.Name)
                Call Water_Hydrostatic(n, MyW, MyST, MyGWT, DS, MyScratch)

            Case 2


                'Simplified 1 D flow net
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG("            3.1.B Simplified flow net water pressures - 2 walls used")
                End If
                MyST.MyXML.Add_SimpleText("Water pressures are calculated with 1D flow method for stage: " & MyST.Name)
                ' Inverse of the single-wall check. When walls are active the 1D flow runs, and
                ' otherwise the code falls back to hydrostatic with a note in the report.
                If MyST.AnyWallIsActive Then
                    ' The borings are created and filled by copy first. In custom-line mode they
                    ' are then replaced by ones generated from the first layer line.
                    Dim MyBR2 As New Boring
                    Dim MyBR3 As New Boring
                    MyBR.CopyTo(MyBR2)
                    MyBR.CopyTo(MyBR3)
                    If DS.UseCustomLineMode Then
                        DS.LayerLines.Item(0).GenerateEquivalentBoringAtX(0, MyW.RES.x, DS, MyBR2, MySoils, P3)
                        DS.LayerLines.Item(0).GenerateEquivalentBoringAtX(0, MyST.SurfaceR(0).X, DS, MyBR3, MySoils, P3)
                    End If

                    'Need a boring for each stage and wall to consider zones properly
                    If DS.SoilZones.Count > 0 Then
                        SoilZone.AdjustBoringForZones(MyBR2, n, MyW.RES.x, MySoils, DS.SoilZones)
                        SoilZone.AdjustBoringForZones(MyBR3, n, MyST.SurfaceR(0).X, MySoils, DS.SoilZones)
                    End If

                    ' Boring at the wall x and boring at the first right-surface x, after any zone
                    ' adjustment.
                    Call Water_SimpleFlow(n, MyW, MyST, MyGWT, MyBR2, MySoils, DS.ProjectInfo, DS.Staging(0).Water,
                                          MyScratch, MyBR3)
                Else
                    MyST.MyXML.Add_SimpleText("All walls are inactive on this stage switch to hydrostatic")
                    Call Water_Hydrostatic(n, MyW, MyST, MyGWT, DS, MyScratch)
                End If

            Case 3

                'Full 2 D flow net
                If DS.GetNumberOfWalls() = 1 Then

                    'THIS HAS ONLY ONE WALL
                    If MyScratch IsNot Nothing Then
                        MyScratch.WriteMSG("            3.1.C Full flow net water pressures - 2 walls used")
                    End If
                    MyST.MyXML.Add_SimpleText("Water pressures are calculated with 2D flownet method for stage: " & MyST.Name)
                    'Solves the water pressures with the 2 D flow net
                    Select Case DS.GetWallSection(Windex, P3).WallType
                        ' Both branches of the wall-type check make identical calls, so wall type
                        ' 7 and every other type follow the same path here.
                        Case Is <> 7
                            ' The flow net covers the whole section, so it is solved only on the
                            ' call for wall index 0. Calls for other indices skip the solver.
                            If Windex = 0 Then
                                Call Solve_FiniteDifferenceFlow_2WALLS(n, WaterFlowSuggestedIterations(MyBR, MySoils, Math.Max(MyST.Water.Z, MyST.Water.Zexc)), MyST, MySTR, MyGWT, MyGWTR, OptSingle, MyI.UnitSystem, MySoils, tempUserCode, DS _
                                                                       , MyBR, UseCustomLineMode, PlaceWaterPressuresFlowNet, P3)
                                ' Soil stresses are calculated for both stages together, using
                                ' both groundwater data sets.
                                Call Calculate_GWT_SoilStresses_2WALLS(MyST.Pwp, MyGWT, MyGWTR, n, MyST, MySTR, MyBR, MyI.UnitSystem, MySoils, DS, tempUserCode, P3)

                            End If
                        Case 7
                            If Windex = 0 Then
                                Call Solve_FiniteDifferenceFlow_2WALLS(n, WaterFlowSuggestedIterations(MyBR, MySoils, Math.Max(MyST.Water.Z, MyST.Water.Zexc)), MyST, MySTR, MyGWT, MyGWTR, OptSingle, MyI.UnitSystem, MySoils, tempUserCode, DS _
                                                                       , MyBR, UseCustomLineMode, PlaceWaterPressuresFlowNet, P3)
                                Call Calculate_GWT_SoilStresses_2WALLS(MyST.Pwp, MyGWT, MyGWTR, n, MyST, MySTR, MyBR, MyI.UnitSystem, MySoils, DS, tempUserCode, P3)

                            End If
                    End Select
                Else
                    If MyScratch IsNot Nothing Then
                        MyScratch.WriteMSG("            3.1.C Full flow net water pressures - multiple walls used")
                    End If

                    MyST.MyXML.Add_SimpleText("Water pressures are calculated with 2D flownet method for stage: " & MyST.Name)

                    'THIS HAS MULTIPLE WALLS
                    If Windex = 0 Then
                        ' The multiple-wall solver reads the walls from the design section and
                        ' writes into MyST. The soil stress step below reads back that stage.
                        Call FlowNetCalculator.Solve_FiniteDifferenceFlowMultipleWalls(n, WaterFlowSuggestedIterations(MyBR, MySoils, Math.Max(MyST.Water.Z, MyST.Water.Zexc)), MyST, OptSingle, MyI.UnitSystem, MySoils, tempUserCode, DS, MyBR,
                                                            UseCustomLineMode, P3)
                        Call FlowNetCalculator.Calculate_GWT_SoilStresses_MultWALLS(MyST.Pwp, n, MyBR, MyI.UnitSystem, MySoils, DS, tempUserCode, P3, MyST)

                    End If

                End If
                ' Surcharge and safety factor follow the solver, so they too run only for wall
                ' index 0.
                If Windex = 0 Then
                    Try
                        'Used to place surcharge in the flow net it used the exact surcharge wall instance which may be different than the original pile wall instance
                        '5.3 change the design section hydrostatic elevations based on the custom user input at the stage level
                        Call Calculate_GWT_SurchargeStresses(MyST.Pwp, MyGWT, n, MyST, MyBR, MyW, MyI.UnitSystem, MySoils, DS, tempUserCode, DS.Staging(0).MyWall, DS.GetWallSection(0, P3), P3)
                    Catch ex As Exception

                    End Try


                    Try
                        Call Calculate_GWT_FShyd(MyST.Pwp, n, DS, MyI.UnitSystem, tempUserCode, P3)
                    Catch ex As Exception

                    End Try
                End If
            Case 8
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG("            3.1.C2 Full flow net water pressures - multiple walls used")
                End If

                MyST.MyXML.Add_SimpleText("Water pressures are calculated with 2D transient flownet method for stage: " & MyST.Name)

                'THIS HAS MULTIPLE WALLS
                If Windex = 0 Then
                    ' The transient solver also runs only for wall index 0. Here the solver and
                    ' stress calls are not wrapped, so their exceptions propagate to the caller.
                    Call FlowNetCalculator.Solve_FiniteDifferenceFlowMultipleWallsTransientFlow(n, WaterFlowSuggestedIterations(MyBR, MySoils, Math.Max(MyST.Water.Z, MyST.Water.Zexc)), MyST, OptSingle, MyI.UnitSystem, MySoils, tempUserCode, DS, MyBR,
                                                            UseCustomLineMode, P3)
                    Call FlowNetCalculator.Calculate_GWT_SoilStresses_MultWALLS(MyST.Pwp, n, MyBR, MyI.UnitSystem, MySoils, DS, tempUserCode, P3, MyST)

                    Try
                        Call Calculate_GWT_FShyd(MyST.Pwp, n, DS, MyI.UnitSystem, tempUserCode, P3)
                    Catch ex As Exception

                    End Try
                End If

            Case 4
                'Custom
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG("            3.1.D User defined water pressures - 2 walls used")
                End If
                MyST.MyXML.Add_SimpleText("User defined water pressures are assumed for stage: " & MyST.Name)
                ' User-defined pressures ignore the second wall entirely.
                Call Water_Custom(n, MyW, MyST, MyScratch)

            Case 5
                'Balanced
                Call Water_Balanced1D(n, MyW, MyST, MyGWT, DS, MyScratch)
            Case 6
                'Balanced
                MyST.MyXML.Add_SimpleText("Balanced water pressure with wall thickness (at bottom of wall) analysis for stage: " & MyST.Name)
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG(vbCrLf & vbTab & "3.1.E balanced water pressures with wall thickness")
                End If
                Call Water_Balanced1D_WithWallThickness(n, MyW, MyST, MyGWT, DS, MyScratch)
        End Select

        Try

            ' Takes the wall instance from the stage list at Windex, since this routine receives
            ' no wall instance argument. Exceptions are discarded.
            Call HydraulicGradient_Calculate(MyW, n, MyGWT, MyI, DS.Staging(Windex).MyWall, MyST, DS)
        Catch ex As Exception

        End Try

    End Sub

End Module

End Namespace
