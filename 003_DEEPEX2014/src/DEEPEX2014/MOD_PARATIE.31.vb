' This part of the module computes an overall safety factor against passive failure for one wall
' in one stage. It also prepares vertical stresses and water pressures for every stage and wall,
' and moves stress fields between wall results and plain (element, stage) arrays.
' FS_PassiveCheckAllWall sums several contributions into one factored driving force: support
' actions, line loads, strip loads integrated along the active wall, and the net water force. It
' divides the factored resisting soil force by that total and appends every step as trace text to
' tempECHO. Paratie_CalculateClassicVerticalStresses runs water pressures, vertical stresses and
' springs stage by stage, first for wall 0 and then for the other walls.
' PAR_PassLateralStressBackToSoil resamples the saved arrays by depth back into the wall results
' above the excavation node.
Imports TriangleNet.Geometry

Namespace DEEPEX2014
Partial Module MOD_PARATIE
    ''' <summary>
    ''' Returns FXresist / FXdrive and uses 100 as the result when the wall is inactive or the
    ''' driving force is zero. Any runtime error jumps to errx, and the function returns whatever
    ''' was assigned last, which is 0 if the error comes early.
    ''' </summary>
    Public Function FS_PassiveCheckAllWall(ByRef DS As DesignSection, ByRef DR_Side As Integer, ByRef MyN As Integer, ByRef Windex As Integer, ByRef tempECHO As String, ByRef tempSpace1 As String, ByRef tempUserCode As General_SoilCode) As Double
        Dim FRestor_props As Double, FDrive_earth, FRestor_water As Double
        Dim FDriveNET, Fres_line, Fdriv_line, FRestoreNET As Double
        Dim FdriveSupports As Double, FDriv_Strip, FRestrip As Double
        Dim tmpD1, TopEL, botEL As Double
        Dim iTop, iBot As Double
        Dim i As Integer
        Dim PresWaterL As Double, PresWaterR As Double

        On Error GoTo errx
        FS_PassiveCheckAllWall = 0

        'calculate overall horixontal forces (on the wall) to gain the Safety factor during passive failure mode
        If Windex = 0 Then
            tempECHO = tempECHO & tempSpace1 & "* Sum overall horizontal driving forces minus resistances according to Design approach specifications for left wall, stage " & MyN & vbCrLf
            ' An inactive wall gets FS 100, so it cannot govern a minimum taken over walls or
            ' stages.
            If Not DS.Staging(0).S(MyN).AnyWallIsActive Then 'if inactive
                FS_PassiveCheckAllWall = 100.0#
                tempECHO = tempECHO & tempSpace1 & vbTab & "* Left wall is not active on this stage." & vbCrLf
                Exit Function
            End If
        ElseIf Windex = 1 Then
            tempECHO = tempECHO & tempSpace1 & "* Sum overall horizontal driving forces minus resistances according to Design approach specifications for right wall, stage " & MyN & vbCrLf
            If Not DS.Staging(1).S(MyN).AnyWallIsActive Then 'if inactive
                FS_PassiveCheckAllWall = 100.0#
                tempECHO = tempECHO & tempSpace1 & vbTab & "* Right wall is not active on this stage." & vbCrLf
                Exit Function
            End If
        End If

        Dim unitL As String = DS.ProjectInfo.UnitL
        Dim unitF As String = DS.ProjectInfo.UnitF
        Dim tmp_vlf As String = unitF & "/" & unitL

        'resistence of lateral surcharges
        '//////////////////////////////////////////////////////////////////
        If DS.Supports.Count <> 0 Then
            Dim tmpDir As Integer
            Dim tmpAngle As Double
            Dim NSup As Integer, N_Strut As Integer
            Dim tmpSup() As Double

            tempECHO = tempECHO & tempSpace1 & "* Calculate horizontal support actions (unfactored)." & vbCrLf

            ' Nsup is the upper index, so tmpSup has one slot per support. A slot stays 0 for a
            ' support that does not act on this wall, and adding it to the total then changes
            ' nothing.
            Nsup = DS.Supports.Count - 1
            ReDim tmpSup(Nsup)


            For N_Strut = 0 To Nsup
                If DS.Supports(N_Strut).IsActive(MyN) Then
                    ' Types 0 and 4 push in the negative sense and all other types in the positive
                    ' sense. A type not listed keeps +1.
                    tmpDir = 1
                    Select Case DS.Supports(N_Strut).Type
                        Case 0
                            tmpDir = -1
                        Case 1
                            tmpDir = 1
                        Case 2
                            tmpDir = 1
                        Case 3
                            tmpDir = 1
                        Case 4
                            tmpDir = -1
                        Case 5
                            tmpDir = 1
                    End Select

                    If Not DS.UseRightWall Then
                        ' With a single wall, the horizontal support action per unit length is
                        ' tmpDir·DR_Side·Fx·cos(angle in degrees)/S. Example: Fx=100, angle 60°,
                        ' S=2, DR_Side=1, type 1 gives 100·0.5/2 = 25, and type 0 would give -25.
                        tmpSup(N_Strut) = tmpDir * DR_Side * DS.Supports(N_Strut).Fx(MyN) * Math.Cos(DS.Supports(N_Strut).Angle * Math.PI / 180) / DS.Supports(N_Strut).S
                    Else
                        ' tmpAngle holds the cosine of the inclination, not the angle itself.
                        tmpAngle = Math.Cos(DS.Supports(N_Strut).Angle * Math.PI / 180)
                        Select Case DS.Supports(N_Strut).Type
                            Case 0, 1, 3 'active, moving wall to AND away, or shake (both walls, wall end irrelevant)
                                ' For types 0, 1 and 3, tmpDir is recomputed here, so only type 0
                                ' is negative. A support with no end wall acts only on the wall at
                                ' WallIndex.
                                If DS.Supports(N_Strut).WallIndexEnd < 0 Then 'NO wall end
                                    tmpDir = 1
                                    If DS.Supports(N_Strut).Type = 0 Then tmpDir = -1
                                    If DS.Supports(N_Strut).WallIndex = Windex Then
                                        tmpSup(N_Strut) = (tmpDir * DR_Side) * DS.Supports(N_Strut).Fx(MyN) * tmpAngle / DS.Supports(N_Strut).S
                                        tempECHO = tempECHO & tempSpace1 & vbTab & "* Support " & N_Strut & " applied at wall, FXsup = " & Math.Round(tmpSup(N_Strut), 3) & " " & tmp_vlf & vbCrLf
                                    End If
                                Else 'WAll END?
                                    tmpDir = 1
                                    If DS.Supports(N_Strut).Type = 0 Then tmpDir = -1
                                    ' A support spanning two walls loads its start wall with
                                    ' +tmpDir and its end wall with -tmpDir. Example: type 1,
                                    ' Fx=100, angle 0, S=1, DR_Side=1 gives +100 on the start wall
                                    ' and -100 on the end wall.
                                    If Windex = DS.Supports(N_Strut).WallIndex Then
                                        tmpSup(N_Strut) = (tmpDir * DR_Side) * DS.Supports(N_Strut).Fx(MyN) * tmpAngle / DS.Supports(N_Strut).S
                                        tempECHO = tempECHO & tempSpace1 & vbTab & "* Support start " & N_Strut & " applied at wall, FXsup = " & Math.Round(tmpSup(N_Strut), 3) & " " & tmp_vlf & vbCrLf
                                    ElseIf Windex = DS.Supports(N_Strut).WallIndexEnd Then
                                        tmpSup(N_Strut) = (-tmpDir * DR_Side) * DS.Supports(N_Strut).Fx(MyN) * tmpAngle / DS.Supports(N_Strut).S
                                        tempECHO = tempECHO & tempSpace1 & vbTab & "* Support end " & N_Strut & " applied at wall, FXsup = " & Math.Round(tmpSup(N_Strut), 3) & " " & tmp_vlf & vbCrLf
                                    End If
                                End If
                            ' Types 2, 4 and 5 keep tmpDir from the first Select Case (type 4 is
                            ' -1, types 2 and 5 are +1). They act only on the wall at WallIndex.
                            Case 2, 4, 5 'push or dead
                                If DS.Supports(N_Strut).WallIndex = Windex Then
                                    tmpSup(N_Strut) = (tmpDir * DR_Side) * DS.Supports(N_Strut).Fx(MyN) * tmpAngle / DS.Supports(N_Strut).S
                                    tempECHO = tempECHO & tempSpace1 & vbTab & "* Support " & N_Strut & " applied at wall, FXsup = " & Math.Round(tmpSup(N_Strut), 3) & " " & tmp_vlf & vbCrLf
                                End If
                        End Select
                    End If

                    ' The support sum stays unfactored here. It is later multiplied by
                    ' F_DriveEarth and subtracted from the driving force.
                    FdriveSupports += tmpSup(N_Strut)
                End If
            Next
            tempECHO = tempECHO & tempSpace1 & vbTab & "* Total actions due to supports FXsupports = " & Math.Round(FdriveSupports, 3) & tmp_vlf & vbCrLf
        End If

        'resistence of lateral loads
        '//////////////////////////////////////////////////////////////////
        If DS.LineLoads.Count > 0 Then
            Dim DSF_DriveEarth As Double
            Dim N_Load As Integer
            Dim Nload As Integer
            Dim tmpLoadSupportsDR() As Double
            Dim tmpLoadSupportsRES() As Double
            Nload = DS.LineLoads.Count - 1
            ReDim tmpLoadSupportsDR(Nload)
            ReDim tmpLoadSupportsRES(Nload)
            For N_Load = 0 To Nload
                ' Only active loads on this wall are factored. For the others both slots stay 0,
                ' so the running sums below are unaffected.
                If DS.LineLoads(N_Load).IsActive(MyN) And DS.LineLoads(N_Load).WallIndex = Windex Then
                    DSF_DriveEarth = LoadFactor_LineLoad(MyN, DS.LineLoads(N_Load), N_Load, DS, DS.Staging(Windex).S(MyN), tempUserCode, 0, tempECHO, DR_Side, False, tempUserCode.S(0).F_DriveEarth, tempSpace1)
                    'now treat this load as a resistence earth load
                    If DS.LineLoads(N_Load).Px(MyN) * DR_Side < 0.0# Then
                        tmpLoadSupportsRES(N_Load) = Math.Abs(DS.LineLoads(N_Load).Px(MyN) * DSF_DriveEarth)
                    Else
                        tmpLoadSupportsDR(N_Load) = Math.Abs(DS.LineLoads(N_Load).Px(MyN) * DSF_DriveEarth)
                    End If
                End If
                Fdriv_line += tmpLoadSupportsDR(N_Load)
                Fres_line += tmpLoadSupportsRES(N_Load)
            Next
        End If
        ' This line is written even when there are no line loads, in which case both values are 0.
        tempECHO = tempECHO & tempSpace1 & vbTab & "* Linear loads on wall factored results Drive FX.line= " & Math.Round(Fdriv_line, 3) & ", resisting force FXres.line = " & Math.Round(Fres_line, 3) & " " & tmp_vlf & vbCrLf

        'add up strip load component
        '///////////////////////////////////////////////////////////////////
        If Windex = 0 Then
            TopEL = DS.Staging(0).S(MyN).WallTopActive
            botEL = DS.Staging(0).S(MyN).WallBottomActive
        End If
        If Windex = 1 Then
            TopEL = DS.Staging(1).S(MyN).WallTopActive
            botEL = DS.Staging(1).S(MyN).WallBottomActive
        End If

        ' These two indexes bound the integration loop below to the wall length that is active in
        ' this stage.
        iTop = Find_iAtEL(DS.Staging(Windex).Wres, TopEL)
        iBot = Find_iAtEL(DS.Staging(Windex).Wres, botEL)

        'get the amount of water. The loads on wall already include the stips at the toe but here the strips at the toe must also be taken care of
        'in all other FS calculations the PresI and PresJ point values are used but here we DO need the actual total forces
        Dim WatTOPL As Double
        Dim ExcTOPR As Double
        ' Z is the water level on the wall side and Zexc the level on the excavation side. Both
        ' cut off the water integration below.
        WatTOPL = DS.Water(Windex, MyN).Z
        ExcTOPR = DS.Water(Windex, MyN).Zexc

        'if a custom line is set then set to that point not the topel
        If DS.Water(0, MyN).UseCustomSurface Then
            WatTOPL = DS.Water(0, MyN).CustomSurface.Y_Surface(DS.Staging(Windex).MyWall.X)
            If Windex = 0 Then
                ExcTOPR = DS.Water(0, MyN).CustomSurface.Y_Surface(DS.Staging(0).S(MyN).SurfaceR(0).X)
            Else
                ExcTOPR = DS.Water(0, MyN).CustomSurface.Y_Surface(DS.Staging(1).S(MyN).SurfaceR(0).X)
            End If
        End If

        Select Case Windex
            Case 0
                ' When water is plugged, the level is capped at the ground elevation next to the
                ' wall. On the left that is the last SurfaceL point, and on the right the first
                ' SurfaceR point.
                If DS.Staging(0).S(MyN).WaterIsPluggedLeft Then WatTOPL = Math.Min(WatTOPL, DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).Y)
                If DS.Staging(0).S(MyN).WaterIsPluggedRight Then ExcTOPR = Math.Min(ExcTOPR, DS.Staging(0).S(MyN).SurfaceR(0).Y)
                ' Stage totals are divided by the wall spacing S() to give forces per unit length,
                ' matching the other terms.
                FDrive_earth = DS.Staging(0).S(MyN).FS_Active_TRUE / DS.Staging(Windex).MyWall.S()
                FRestor_props = DS.Staging(0).S(MyN).ToeFSmob_Fres / DS.Staging(Windex).MyWall.S()
            Case 1
                If DS.Staging(0).S(MyN).WaterIsPluggedLeft Then WatTOPL = Math.Min(WatTOPL, DS.Staging(1).S(MyN).SurfaceL(DS.Staging(1).S(MyN).SurfaceL.GetUpperBound(0)).Y)
                If DS.Staging(0).S(MyN).WaterIsPluggedRight Then ExcTOPR = Math.Min(ExcTOPR, DS.Staging(1).S(MyN).SurfaceR(0).Y)
                FDrive_earth = DS.Staging(1).S(MyN).FS_Active_TRUE / DS.Staging(Windex).MyWall.S()
                FRestor_props = DS.Staging(1).S(MyN).ToeFSmob_Fres / DS.Staging(Windex).MyWall.S()
        End Select

        For i = iTop To iBot - 1
            tmpD1 = DS.Staging(Windex).Wres.RES.EL(i) - DS.Staging(Windex).Wres.RES.EL(i + 1)
            FDriv_Strip += tmpD1 * (DS.Staging(Windex).Wres.QpresJ(i, MyN) + DS.Staging(Windex).Wres.QpresI(i + 1, MyN)) / 2.0#
            FRestrip += tmpD1 * (DS.Staging(Windex).Wres.EQJ(i, MyN) + DS.Staging(Windex).Wres.EQI(i + 1, MyN)) / 2.0#
            ' A segment counts for water only when its top elevation is at or below the water
            ' level, and then it counts in full.
            If DS.Staging(Windex).Wres.RES.EL(i) <= WatTOPL Then
                PresWaterL += tmpD1 * (DS.Staging(Windex).Wres.WpresL(i, MyN) + DS.Staging(Windex).Wres.WpresL(i + 1, MyN)) / 2.0#
            End If
            If DS.Staging(Windex).Wres.RES.EL(i) <= ExcTOPR Then
                PresWaterR += tmpD1 * (DS.Staging(Windex).Wres.WpresR(i, MyN) + DS.Staging(Windex).Wres.WpresR(i + 1, MyN)) / 2.0#
            End If
        Next
        ' Only the strip term is oriented by -DR_Side. FRestrip is added later with its sign as
        ' integrated.
        FDriv_Strip *= -DR_Side

        tempECHO = tempECHO & tempSpace1 & vbTab & "* Factored Loads on wall due to strip loads and other elastic loads FXstripNET = " & Math.Round(FDriv_Strip, 3) & tmp_vlf & vbCrLf

        'lateral forces due to water on both wall surfaces are applied as a NET water lateral force
        If DR_Side <= 0 Then
            FRestor_water = PresWaterL - PresWaterR
        Else
            FRestor_water = PresWaterR - PresWaterL
        End If
        tempECHO = tempECHO & tempSpace1 & vbTab & "* Unfactored water force calculations." & vbCrLf
        tempECHO = tempECHO & tempSpace1 & vbTab & "* Water force on left side   FXwatL  = " & Math.Round(PresWaterL, 3) & tmp_vlf & vbCrLf
        tempECHO = tempECHO & tempSpace1 & vbTab & "* Water force on right side  FXwatR  = " & Math.Round(PresWaterR, 3) & tmp_vlf & vbCrLf
        tempECHO = tempECHO & tempSpace1 & vbTab & "* Net unfactored water force FXwatNet= " & Math.Round(FRestor_water, 3) & tmp_vlf & vbCrLf

        tempECHO = tempECHO & vbCrLf & tempSpace1 & vbTab & "* Safety calculations with partial factors follow: " & vbCrLf

        'factor the resistence soil forces
        FRestoreNET = FRestor_props / tempUserCode.S(0).F_RES
        tempECHO = tempECHO & tempSpace1 & vbTab & "* Factored Resisting soil force FXresist = FXsoil.Unfactored / FS_RES = " & Math.Round(FRestor_props, 3) & tmp_vlf & "/" & Math.Round(tempUserCode.S(0).F_RES, 3) & " = " & Math.Round(FRestoreNET, 3) & tmp_vlf & vbCrLf

        'and add the driving force
        FDriveNET = FDrive_earth * tempUserCode.S(0).F_DriveEarth + FRestor_water * tempUserCode.S(0).F_WaterDR
        FDriveNET += Fdriv_line - Fres_line + FRestrip + FDriv_Strip
        ' Support actions reduce the driving force and carry the same earth factor as the driving
        ' soil force.
        FDriveNET -= FdriveSupports * tempUserCode.S(0).F_DriveEarth

        tempECHO = tempECHO & tempSpace1 & vbTab & "* Factored driving forces FXdrive = FXdriveSoil x FS_DriveEarth + FXwat x FS_Water + FXline - FX.res.line + FX.seismic + FXstripNET - FXsupportsNET x FS_DriveEarth => " & vbCrLf
        tempECHO = tempECHO & tempSpace1 & vbTab & "* FXdrive = " & Math.Round(FDrive_earth, 3) & " x " & Math.Round(tempUserCode.S(0).F_DriveEarth, 3) & " + " & Math.Round(FRestor_water, 3) & " x " & Math.Round(tempUserCode.S(0).F_WaterDR, 3) & " + " & Math.Round(Fdriv_line, 3) & " - " & Math.Round(Fres_line, 3) & " + " & Math.Round(FRestrip, 3) & " + " & Math.Round(FDriv_Strip, 3) & " - " & Math.Round(FdriveSupports, 3) & " x " & Math.Round(tempUserCode.S(0).F_DriveEarth, 3) & "=>" & vbCrLf
        tempECHO = tempECHO & tempSpace1 & vbTab & "* FXdrive = " & Math.Round(FDriveNET, 3) & tmp_vlf & vbCrLf

        ' FS = FXresist / FXdrive. Example: 214.3 / 150 = 1.43. A negative driving force yields a
        ' negative FS, and exactly zero yields 100.
        If FDriveNET <> 0.0# Then
            FS_PassiveCheckAllWall = FRestoreNET / FDriveNET
            tempECHO = tempECHO & tempSpace1 & "* FS.overall.PassiveMobilized = FXresist / FSdrive = " & Math.Round(FS_PassiveCheckAllWall, 3) & vbCrLf
        Else
            FS_PassiveCheckAllWall = 100.0#
            tempECHO = tempECHO & tempSpace1 & "* FXdrive is zero, set FS.overall.PassiveMobilized= 100" & vbCrLf
        End If
        tempECHO = tempECHO & vbCrLf
        Exit Function
errx:
    End Function

    ''' <summary>
    ''' For each stage, in order: set the stage user code, compute water pressures, compute vertical
    ''' soil stresses, then activate springs. The later steps read what the water step stored. Nw
    ''' stays 0 throughout the first loop, which covers stages 0 to GetNumberOfStages inclusive.
    ''' </summary>
    Public Sub Paratie_CalculateClassicVerticalStresses(ByRef DS As DesignSection, ByRef ST As List(Of Stage), ByRef GWT As GroundWater, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef MyI As ProjectInformation, ByRef UserCodeIndex As Integer, ByRef UseCustomLineMode As Boolean, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)
        Dim N As Integer, Nw As Integer
        Dim TempUserCode As New General_SoilCode(0)

#Region "CALCULATE VERTICAL STRESSES ON WALL"
        'calculate vertical stresses
        Dim MyRes As New MyXML_Result
        Nw = 0

        For N = 0 To DS.GetNumberOfStages
            ' The single TempUserCode object is refilled for every stage before any calculation
            ' uses it.
            DS.Return_TempUserCode(N, UserCodeIndex, TempUserCode)

            If Not DS.UseRightWall Then
                Calculate_WaterPressures(N, DS.Staging(0).Wres, ST(N), DS.Staging(0).S(N).Water, MyB, MyI, MySoils, TempUserCode, DS, UseCustomLineMode, DS.Staging(0).MyWall, True, MyScratch, P3)
            End If

            If DS.UseRightWall Then
                ' With a right wall, water modes single plug, 7 and skewed lining are solved for
                ' both walls together. The result is stored through wall 0 stage data, and the
                ' flow-net flag is copied to wall 1. Other modes compute wall 0 only.
                Select Case DS.Staging(0).S(N).Water.Mode
                    Case WaterCodes.Water_SinglePLUG, 7, WaterCodes.SingleLining_Skewed
                        Calculate_WaterPressures_2WALLS(N, DS.Staging(0).Wres, DS.Staging(0).S(N), DS.Staging(1).S(N), DS.Staging(0).S(N).Water, DS.Staging(1).S(N).Water, MyB, Nw, MyI, MySoils, TempUserCode, DS, UseCustomLineMode, True, MyScratch, P3)
                        DS.Staging(1).S(N).FlowNetIsCalculated = DS.Staging(0).S(N).FlowNetIsCalculated
                    Case Else
                        Calculate_WaterPressures(N, DS.Staging(Nw).Wres, ST(N), DS.Staging(0).S(N).Water, MyB, MyI, MySoils, TempUserCode, DS, UseCustomLineMode, DS.Staging(0).MyWall, True, MyScratch, P3)

                End Select

            End If

            Calculate_VerticalStresses_Soil(N, DS.Staging(Nw).MyWall, MyB, ST(N), GWT, MyI.UnitSystem, MySoils, DS.ProjectInfo, DS, Nw, UseCustomLineMode, TempUserCode, True, MyRes, DS.Staging(Nw).Wres, P3)
            Activate_Springs(N, DS.Staging(Nw).Wres, ST(N), DS, Nw, DS.Staging(Nw).MyWall)
        Next

        ' Walls 1 to GetNumberOfWalls are processed stage by stage with their own stage data. For
        ' single plug and skewed lining, the water pressure call is skipped because the first loop
        ' already sent those modes to the two-wall routine.
        If DS.GetNumberOfWalls > 0 Then 'multiwall
            For Nw = 1 To DS.GetNumberOfWalls
                For N = 0 To DS.GetNumberOfStages
                    DS.Return_TempUserCode(N, UserCodeIndex, TempUserCode)
                    If DS.Water(Nw, N).Mode <> WaterCodes.Water_SinglePLUG And DS.Water(Nw, N).Mode <> WaterCodes.SingleLining_Skewed Then
                        Calculate_WaterPressures(N, DS.Staging(Nw).Wres, DS.Staging(Nw).S(N), DS.Staging(Nw).S(N).Water, MyB, MyI, MySoils, TempUserCode, DS, UseCustomLineMode, DS.Staging(Nw).MyWall, True, MyScratch, P3)
                    End If

                    Calculate_VerticalStresses_Soil(N, DS.Staging(Nw).MyWall, MyB, DS.Staging(Nw).S(N), GWT, MyI.UnitSystem, MySoils, DS.ProjectInfo, DS, Nw, UseCustomLineMode, TempUserCode, True, MyRes, DS.Staging(Nw).Wres, P3)
                    Activate_Springs(N, DS.Staging(Nw).Wres, DS.Staging(Nw).S(N), DS, Nw, DS.Staging(Nw).MyWall)
                Next
            Next
        End If
#End Region

    End Sub

    ''' <summary>
    ''' With CopyToWallB False, the stresses and water pressures of MyW are saved into the arrays.
    ''' With True, the arrays are written back into MyW. The two branches are exact mirrors, so any
    ''' field added to one branch must also be added to the other.
    ''' </summary>
    Public Sub Paratie_CopyWallVerticalAndWaterArrays(ByRef MyW As WallResults, ByRef SVTL(,) As Double, ByRef SVTR(,) As Double, ByRef SVL(,) As Double, ByRef SVR(,) As Double, ByRef UL(,) As Double, ByRef UR(,) As Double, ByRef CopyToWallB As Boolean)
        'lines to switch from MyW and MyWB
        If Not CopyToWallB Then 'ptr points to Wall object
            'COPY THE CALCULATED STRESSES TO A TEMPORARY VARIABLE
            Array_Copy(MyW.SvL, SVL, -1)
            Array_Copy(MyW.SvR, SVR, -1)
            Array_Copy(MyW.SvTL, SVTL, -1)
            Array_Copy(MyW.SvTR, SVTR, -1)
            Array_Copy(MyW.WpresL, UL, -1)
            Array_Copy(MyW.WpresR, UR, -1)
        Else
            Array_Copy(SVL, MyW.SvL, -1)
            Array_Copy(SVR, MyW.SvR, -1)
            Array_Copy(SVTL, MyW.SvTL, -1)
            Array_Copy(SVTR, MyW.SvTR, -1)
            Array_Copy(UL, MyW.WpresL, -1)
            Array_Copy(UR, MyW.WpresR, -1)
        End If
    End Sub

    ''' <summary>
    ''' ReDim discards any previous contents and sizes each array (Nd, stages) with inclusive
    ''' bounds. Each entry then takes the spring R value of that node end and stage.
    ''' </summary>
    Public Sub Paratie_LateralStressArrays(ByRef DS As DesignSection, ByRef MyW As WallResults, ByRef SHLI(,) As Double, ByRef SHLJ(,) As Double, ByRef SHRI(,) As Double, ByRef SHRJ(,) As Double)
        Dim Nst As Integer = DS.GetNumberOfStages
        Dim Ne As Integer = MyW.Nd
        Dim i, n As Integer

        ReDim SHLI(Ne, Nst)
        ReDim SHRI(Ne, Nst)
        ReDim SHRJ(Ne, Nst)
        ReDim SHLJ(Ne, Nst)

        For n = 0 To Nst
            For i = 0 To Ne
                SHLI(i, n) = MyW.SpLI(i).R(n)
                SHLJ(i, n) = MyW.SpLJ(i).R(n)
                SHRI(i, n) = MyW.SpRI(i).R(n)
                SHRJ(i, n) = MyW.SpRJ(i).R(n)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Values are resampled by depth, not elevation. EL1 becomes depths below EL1(0), and each wall
    ''' node is read at its own depth below the wall's top node, so profiles with different node
    ''' spacing line up.
    ''' </summary>
    Public Sub PAR_PassLateralStressBackToSoil(ByRef DS As DesignSection, ByRef MyW As WallResults, ByRef Windex As Integer, ByRef SHLI(,) As Double, ByRef SHLJ(,) As Double, ByRef SHRI(,) As Double, ByRef SHRJ(,) As Double, ByRef EL1() As Double, ByRef SVL(,) As Double, ByVal SVR(,) As Double, ByRef SVTL(,) As Double, ByRef SVTR(,) As Double)
        Dim Nst As Integer = DS.GetNumberOfStages
        Dim N, i As Integer
        Dim EL2(EL1.GetUpperBound(0)) As Double
        Dim iExc As Integer
        Dim DD2, TmpSVL(), TmpSHLI(), TmpSVR(), TmpSHRI(), TmpSVTL(), TmpSHLJ(), TmpSHRJ(), TmpSVTR() As Double

        'for SERVICEABILITY CHECK
#Region "PASSIVE SUBGRADE REACTION BACK TO SOIl"
        ' Example: EL1 = 10, 9, 7 gives EL2 = 0, 1, 3.
        For i = 0 To EL1.GetUpperBound(0)
            EL2(i) = EL1(0) - EL1(i)
        Next

        ' For every stage, column N of each 2-D array is first extracted into a 1-D profile for
        ' the lookups.
        For N = 0 To Nst
            iExc = Find_iExc(MyW, DS.Staging(Windex).S(N))
            Array_TransferDoubleRowToSingle(SHLI, TmpSHLI, N)
            Array_TransferDoubleRowToSingle(SHLJ, TmpSHLJ, N)
            Array_TransferDoubleRowToSingle(SHRI, TmpSHRI, N)
            Array_TransferDoubleRowToSingle(SHRJ, TmpSHRJ, N)

            Array_TransferDoubleRowToSingle(SVL, TmpSVL, N)
            Array_TransferDoubleRowToSingle(SVR, TmpSVR, N)
            Array_TransferDoubleRowToSingle(SVTL, TmpSVTL, N)
            Array_TransferDoubleRowToSingle(SVTR, TmpSVTR, N)

            ' Only nodes above the excavation index are updated, and nodes at or below it keep
            ' their values. The vertical stresses on both sides are read from the same depth
            ' profile. Each Find_VALatX call reads at depth DD2 for the wall entry given as its
            ' fourth argument.
            For i = 0 To iExc - 1
                DD2 = MyW.RES.EL(0) - MyW.RES.EL(i)
                Find_VALatX(EL2, TmpSHLI, DD2, MyW.SpLI(i).R(N), 0)
                Find_VALatX(EL2, TmpSHLJ, DD2, MyW.SpLJ(i).R(N), 0)

                Find_VALatX(EL2, TmpSHRI, DD2, MyW.SpRI(i).R(N), 0)
                Find_VALatX(EL2, TmpSHRJ, DD2, MyW.SpRJ(i).R(N), 0)

                'use this to guarantee that internal are equal
                Find_VALatX(EL2, TmpSVL, DD2, MyW.SvL(i, N), 0)
                Find_VALatX(EL2, TmpSVR, DD2, MyW.SvR(i, N), 0)

                Find_VALatX(EL2, TmpSVTL, DD2, MyW.SvTL(i, N), 0)
                Find_VALatX(EL2, TmpSVTR, DD2, MyW.SvTR(i, N), 0)
            Next
            ' At the excavation node itself, only the I-end lateral value on the side with the
            ' higher ground surface is updated. A tie goes to the left side. The iExc > 0 guard
            ' skips this when no node lies above the excavation.
            If iExc > 0 Then
                DD2 = MyW.RES.EL(0) - MyW.RES.EL(iExc)
                If DS.Staging(Windex).S(N).GetSurfaceELleft >= DS.Staging(Windex).S(N).GetSurfaceELright Then
                    Find_VALatX(EL2, TmpSHLI, DD2, MyW.SpLI(iExc).R(N), 0)
                Else
                    Find_VALatX(EL2, TmpSHRI, DD2, MyW.SpRI(iExc).R(N), 0)
                End If
            End If
        Next

#End Region


    End Sub
End Module
End Namespace
