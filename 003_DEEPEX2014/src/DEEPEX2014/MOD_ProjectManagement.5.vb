' Schedules an excavation project stage by stage and prices its wall. AUTO_SCHEDULE is the entry
' point. It sizes the crew arrays. On an auto-scheduled first stage it picks a driving side,
' switches crews on through AutoACT_ConstructionTeam, schedules the wall with AUTO_SCHEDULE_WALL
' and copies the first stage's wall costs to every later stage. It then walks the stages in order,
' scheduling supports and excavation, and carries two running dates, EXC_RAW and WALL_RAW, from
' each stage into the next. After all dates are set it sums excavation, dewatering and total
' costs; the crew helpers only write per-stage IsActive flags on the ConstructionTeam's crews,
' sub-crews and smaller crews.
Imports System.Linq
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_COST
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_DIAPHRAGM_WALL_CASE
Imports DEEPEX2014.MOD_FILES
Imports DEEPEX2014.MOD_LoadClass
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_STRUTS_CALCS
Imports DEEPEX2014.MOD_USER_LOAD_CONFIGURATION_FILE_CLASS
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MODground
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MODreinforced
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MODtieback
Imports DEEPEX2014.MODwater
Imports DEEPEX2014.MOD_LoadDefinitions
Imports DEEPEX2014.MOD_ResultsClass
Imports ZedGraph
Imports MathNet.Numerics
Imports MathNet.Numerics.LinearAlgebra.Double
Imports DEEPEX2014.MOD_ProjectManagement
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_ProjectManagement

#Region "AUTO-SCHEDULING"
    ''' <summary>
    ''' Marks which crews work in stage MyN from that stage's cost quantities: Crews(1) holds the
    ''' excavation sub-crews and Crews(2) the leading ones. Flags are only ever turned on here, so a
    ''' sub-crew whose quantity is zero keeps whatever flag it already had for that stage.
    ''' </summary>
    Sub AutoACT_ConstructionTeam(ByRef MyN As Integer, ByRef myW As MOD_Walls.Wall,
                                 ByRef ST As List(Of STAGE), ByRef T As ConstructionTeam, ByRef C As COST, ByRef DR_SIDE As Integer)

        ' Set_ACT_WallCrews clears the wall sub-crews on every stage before switching stage 0 on,
        ' so calling it after later stages had been flagged would wipe their wall-crew flags.
        If MyN = 0 Then
            'only activate wall construction crew for current stage
            MOD_ProjectManagement.Set_ACT_WallCrews(T, myW, C, ST)
        End If
        '*****ACTIVATE EXCAVATION CREWS****
        Dim MyCount As Integer
        Dim RR As Integer
        ' Each excavation sub-crew is switched on, with all its smaller crews, when the stage has
        ' a positive volume of its kind: sub-crews 0 to 3 follow Vexc_Soil, Vexc_Rock, Vexc_Back
        ' and Vexc_Haul in that order.
        If ST(MyN).Cost_S.Vexc_Soil > 0.00# Then
            T.Crews(1).SubCrews(0).IsActive(MyN) = True
            ' GetUpperBound gives the last index, so the loop covers every smaller crew; an empty
            ' array has upper bound -1 and the loop then runs zero times.
            MyCount = T.Crews(1).SubCrews(0).Crews.GetUpperBound(0)
            For RR = 0 To MyCount
                T.Crews(1).SubCrews(0).Crews(RR).IsActive(MyN) = True
            Next
        End If

        If ST(MyN).Cost_S.Vexc_Rock > 0.00# Then
            T.Crews(1).SubCrews(1).IsActive(MyN) = True
            MyCount = T.Crews(1).SubCrews(1).Crews.GetUpperBound(0)
            For RR = 0 To MyCount
                T.Crews(1).SubCrews(1).Crews(RR).IsActive(MyN) = True
            Next
        End If

        If ST(MyN).Cost_S.Vexc_Back > 0.00# Then
            T.Crews(1).SubCrews(2).IsActive(MyN) = True
            MyCount = T.Crews(1).SubCrews(2).Crews.GetUpperBound(0)
            For RR = 0 To MyCount
                T.Crews(1).SubCrews(2).Crews(RR).IsActive(MyN) = True
            Next
        End If


        If ST(MyN).Cost_S.Vexc_Haul > 0.00# Then
            T.Crews(1).SubCrews(3).IsActive(MyN) = True
            MyCount = T.Crews(1).SubCrews(3).Crews.GetUpperBound(0)
            For RR = 0 To MyCount
                T.Crews(1).SubCrews(3).Crews(RR).IsActive(MyN) = True
            Next
        End If

        ' The first stage has no earlier stage to compare with, so any positive leading quantity
        ' is enough to switch its crew on.
        If MyN = 0 Then
            '#9---------Prepare Leading Edge Soil------------
            If ST(MyN).Cost_S.Qtb_Lsoil > 0.00# Then
                T.Crews(2).SubCrews(0).IsActive(MyN) = True
                MyCount = T.Crews(2).SubCrews(0).Crews.GetUpperBound(0)
                For RR = 0 To MyCount
                    T.Crews(2).SubCrews(0).Crews(RR).IsActive(MyN) = True
                Next
            End If
            '#10---------Prepare Leading Edge Rock------------
            If ST(MyN).Cost_S.Qtb_Lrock > 0.00# Then
                T.Crews(2).SubCrews(1).IsActive(MyN) = True
                MyCount = T.Crews(2).SubCrews(1).Crews.GetUpperBound(0)
                For RR = 0 To MyCount
                    T.Crews(2).SubCrews(1).Crews(RR).IsActive(MyN) = True
                Next
            End If
            '#11-----------Prepare Walers and Struts-----------
            If ST(MyN).Cost_S.Qwales_W > 0.00# Or ST(MyN).Cost_S.Qstr_W > 0.00# Then
                T.Crews(2).SubCrews(2).IsActive(MyN) = True
                MyCount = T.Crews(2).SubCrews(2).Crews.GetUpperBound(0)
                For RR = 0 To MyCount
                    T.Crews(2).SubCrews(2).Crews(RR).IsActive(MyN) = True
                Next
            End If

            '#19-----------Prepare Wall-Face Slab-----------
            If ST(MyN).Cost_S.Qslab_Vconc > 0.00# Then
                T.Crews(2).SubCrews(3).IsActive(MyN) = True
                MyCount = T.Crews(2).SubCrews(3).Crews.GetUpperBound(0)
                For RR = 0 To MyCount
                    T.Crews(2).SubCrews(3).Crews(RR).IsActive(MyN) = True
                Next
            End If
        Else
            '**********ACTIVATE LEADING CREWS****************
            '#9---------Prepare Leading Edge Soil------------
            If ST(MyN).Cost_S.Qtb_Lsoil > ST(MyN - 1).Cost_S.Qtb_Lsoil Then
                ' Later stages compare with the previous stage, so a leading crew works only when
                ' its quantity rose. For example, Qtb_Lsoil going from 40 to 55 switches sub-crew
                ' 0 on, while 55 to 55 leaves it as it was.
                T.Crews(2).SubCrews(0).IsActive(MyN) = True
                MyCount = T.Crews(2).SubCrews(0).Crews.GetUpperBound(0)
                For RR = 0 To MyCount
                    T.Crews(2).SubCrews(0).Crews(RR).IsActive(MyN) = True
                Next
            End If
            '#10---------Prepare Leading Edge Rock------------
            If ST(MyN).Cost_S.Qtb_Lrock > ST(MyN - 1).Cost_S.Qtb_Lrock Then
                T.Crews(2).SubCrews(1).IsActive(MyN) = True
                MyCount = T.Crews(2).SubCrews(1).Crews.GetUpperBound(0)
                For RR = 0 To MyCount
                    T.Crews(2).SubCrews(1).Crews(RR).IsActive(MyN) = True
                Next
            End If

            '#11-----------Prepare Walers and Struts-----------
            If ST(MyN).Cost_S.Qwales_W > ST(MyN - 1).Cost_S.Qwales_W Or ST(MyN).Cost_S.Qstr_W > ST(MyN - 1).Cost_S.Qstr_W Then
                T.Crews(2).SubCrews(2).IsActive(MyN) = True
                MyCount = T.Crews(2).SubCrews(2).Crews.GetUpperBound(0)
                For RR = 0 To MyCount
                    T.Crews(2).SubCrews(2).Crews(RR).IsActive(MyN) = True
                Next
            End If

            '#19-----------Prepare Wall-Face Slab-----------
            If ST(MyN).Cost_S.Qslab_Vconc > ST(MyN - 1).Cost_S.Qslab_Vconc Then
                T.Crews(2).SubCrews(3).IsActive(MyN) = True
                MyCount = T.Crews(2).SubCrews(3).Crews.GetUpperBound(0)
                For RR = 0 To MyCount
                    T.Crews(2).SubCrews(3).Crews(RR).IsActive(MyN) = True
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets IsActive(MyN) to VAL on every sub-crew of GN, and also on each smaller crew when
    ''' SetSmallCrew is True. GN's own IsActive flag is not touched, and MyN must lie within every
    ''' IsActive array's bounds.
    ''' </summary>
    Sub Set_GeneralCrew_ACT(ByRef GN As GeneralCrew, ByVal MyN As Integer, ByVal VAL As Boolean, ByVal SetSmallCrew As Boolean)
        Dim IST, ISS As Integer
        Dim IGC As Integer
        Dim NC As Integer
        NC = GN.IsActive.GetUpperBound(0)
        Dim NSEC As Integer
        NSEC = GN.SubCrews.GetUpperBound(0)
        For IST = 0 To NSEC
            GN.SubCrews(IST).IsActive(MyN) = VAL
            If SetSmallCrew = True Then
                'activate all smaller crews
                IGC = GN.SubCrews(IST).Crews.GetUpperBound(0)
                For ISS = 0 To IGC
                    GN.SubCrews(IST).Crews(ISS).IsActive(MyN) = VAL
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Sets the sub-crew's flag for stage MyN and, when SetAllCrews is True, the flag of each of
    ''' its smaller crews. The parameters are ByRef, but callers pass literals, which VB hands over
    ''' as temporary copies.
    ''' </summary>
    Sub Set_SubCrew_ACT(ByRef SB As SubCrew, ByRef MyN As Integer, ByRef VAL As Boolean, ByRef SetAllCrews As Boolean)
        SB.IsActive(MyN) = VAL
        Dim IST As Integer
        Dim GC As Integer
        GC = SB.Crews.GetUpperBound(0)
        If SetAllCrews = True Then
            'activate all smaller crews
            For IST = 0 To GC
                SB.Crews(IST).IsActive(MyN) = VAL
            Next
        End If
    End Sub
    ''' <summary>
    ''' Clears every wall sub-crew and smaller crew on all stages, then switches Crews(0) and the
    ''' one sub-crew that matches the wall type on for stage 0 only. For example, WallType 4 with
    ''' Qwall_Tremie_Vrock = 12 switches on sub-crews 6 and 7.
    ''' </summary>
    Sub Set_ACT_WallCrews(ByRef T As ConstructionTeam, ByRef MyW As MOD_Walls.Wall, ByRef C As COST, ByRef ST As List(Of STAGE))
        Dim MyN As Integer
        'select wall crew for first stage
        For MyN = 0 To ST.Count - 1
            Set_GeneralCrew_ACT(T.Crews(0), MyN, False, True)
        Next
        T.Crews(0).IsActive(0) = True
        Dim WC1, WC2 As Double
        Dim SetLT As Boolean
        SetLT = False
        Dim WIDX As Integer
        ' WallType 0 and 1 pick sub-crews 0/1 and 2/3 by SHP_Type. If SHP_Type is neither 0 nor 1,
        ' or the wall type lies outside 0 to 5, WIDX keeps its default of 0.
        Select Case MyW.WallType
            Case 0
                Select Case C.C_WALL.SHP_Type
                    Case 0
                        WIDX = 0 'specified
                    Case 1 'computed
                        WIDX = 1 'computed
                End Select
            Case 1 'specified lagging
                Select Case C.C_WALL.SHP_Type
                    Case 0
                        WIDX = 2 'specified
                    Case 1 'computed
                        WIDX = 3 'computed
                End Select
            Case 2 'specified top down
                WIDX = 4
            Case 3 'computed top down
                WIDX = 5
            Case 4 'specified tremie wall
                WIDX = 6
                WC1 = ST(0).Cost_S.Qwall_Tremie_Vsoil
                WC2 = ST(0).Cost_S.Qwall_Tremie_Vrock
                ' Tremie walls with a positive rock volume also need sub-crew 7, switched on right
                ' after sub-crew 6.
                If WC2 > 0.00# Then SetLT = True
            Case 5 'computed tremie wall
                WIDX = 6
                WC1 = ST(0).Cost_S.Qwall_Tremie_Vsoil
                WC2 = ST(0).Cost_S.Qwall_Tremie_Vrock
                If WC2 > 0.00# Then SetLT = True
        End Select

        'activate wall crews
        Set_SubCrew_ACT(T.Crews(0).SubCrews(WIDX), 0, True, True)
        If SetLT = True Then
            WIDX = 7
            Set_SubCrew_ACT(T.Crews(0).SubCrews(WIDX), 0, True, True)
        End If
    End Sub

    ''' <summary>
    ''' Updates the stage list in place with start and end dates, durations, overlaps and every cost
    ''' field. Stages flagged UseAutoSchedule get computed dates; the others keep their stored
    ''' durations.
    ''' </summary>
    Sub AUTO_SCHEDULE(
    ByRef ST As List(Of Stage),
    ByRef MyW As MOD_WallResults.WallResults,
    ByRef MyI As ProjectInformation,
    ByRef C As COST,
    ByRef TM As ConstructionTeam,
    ByRef GWT As GroundWater,
    ByRef MyB As Boring,
    ByRef MySoils As List(Of Soil),
    ByRef tempUserCode As General_SoilCode,
    ByRef DS As DesignSection,
    ByRef MyWi As WallInstance,
    ByRef MyWsec As Wall)

        Dim MyN As Integer
        Dim DSIDE As Integer
        Dim FSfail As Double
        Dim SafteyBerm As Double
        FSfail = 1
        Dim Mmat, Minst As Double
        ' Minst and Mmat are factors taken from C. Minst scales the wall installation costs, and
        ' both factors go into the dewatering costs.
        Minst = Get_Minst(C)
        Mmat = Get_Mmat(C)

        ' The crew flag arrays are resized to the stage count before any IsActive(stage) entry is
        ' written.
        Redim_ContructionTeamForStages(TM, ST)

        Dim ENDN As Integer
        ENDN = ST.Count - 1
        ' The wall is scheduled only when the first stage is auto-scheduled. Otherwise stage 0's
        ' stored end date becomes the start of the date chain.
        If ST(0).UseAutoSchedule = True Then
            '...........................................
            'Perform autoschedule of the wall on the first stage
            '...........................................
            Dim SWD As Double
            ' SWD is the first stage's excavation depth, ground level minus excavation level; for
            ' example 100.0 - 94.5 = 5.5. It reaches the wall production rates as Hexc.
            SWD = DesignSection.GetGroundLevel(ST(0)) - DesignSection.GetExcavationLevel(ST(0))
            '---------DRIVING SIDE-----------
            DSIDE = DrivingSide(0, MyW, ST(0), ST(0), ST(0).Water, MyB, MyI.UnitSystem, MySoils, tempUserCode, DS, 0, DS.UseCustomLineMode, MyWi, MOD_3D_Project.Project3D)
            '-------------------------------------
            If DSIDE = 0 Then DSIDE = -1 'if stage is not driving activate passive crew
            ' A driving side of 0 is turned into -1 before crews are activated. The same DSIDE is
            ' passed on for every later stage's activation.
            AutoACT_ConstructionTeam(0, MyWsec, ST, TM, C, DSIDE)

            ' This call sets ST(0)'s end date and duration and fills its wall installation costs,
            ' which the loop below then copies.
            AUTO_SCHEDULE_WALL(Minst, ST, MyWsec, MyI, C, TM, MyWi.L, SWD)

            'transfer wall cost data to all subsequent excavation stages
            For MyN = 1 To ENDN
                ' The wall is built once, so every later stage carries the same wall totals and
                ' material and installation breakdown as stage 0.
                ST(MyN).Cost_S.Cwall = ST(0).Cost_S.Cwall
                ST(MyN).Cost_S.Cwall_MAT = ST(0).Cost_S.Cwall_MAT
                ST(MyN).Cost_S.Cwall_INST = ST(0).Cost_S.Cwall_INST
                ST(MyN).Cost_S.Cwall_MOB = ST(0).Cost_S.Cwall_MOB
                '*material
                ST(MyN).Cost_S.Cwall_MAT_Conc = ST(0).Cost_S.Cwall_MAT_Conc
                ST(MyN).Cost_S.Cwall_MAT_Tremie = ST(0).Cost_S.Cwall_MAT_Tremie
                ST(MyN).Cost_S.Cwall_MAT_Steel = ST(0).Cost_S.Cwall_MAT_Steel
                ST(MyN).Cost_S.Cwall_MAT_Rebar = ST(0).Cost_S.Cwall_MAT_Rebar
                ST(MyN).Cost_S.Cwall_MAT_Sheet = ST(0).Cost_S.Cwall_MAT_Sheet
                ST(MyN).Cost_S.Cwall_MAT_Lagging = ST(0).Cost_S.Cwall_MAT_Lagging
                '*Installation
                ST(MyN).Cost_S.Cwall_INST_Conc = ST(0).Cost_S.Cwall_INST_Conc
                ST(MyN).Cost_S.Cwall_INST_Tremie = ST(0).Cost_S.Cwall_INST_Tremie
                ST(MyN).Cost_S.Cwall_INST_Trench = ST(0).Cost_S.Cwall_INST_Trench
                ST(MyN).Cost_S.Cwall_INST_Steel = ST(0).Cost_S.Cwall_INST_Steel

                ST(MyN).Cost_S.Cwall_INST_Rebar = ST(0).Cost_S.Cwall_INST_Rebar
                ST(MyN).Cost_S.Cwall_INST_TrenchRock = ST(0).Cost_S.Cwall_INST_TrenchRock
                ST(MyN).Cost_S.Cwall_INST_TrenchSoil = ST(0).Cost_S.Cwall_INST_TrenchSoil
                ST(MyN).Cost_S.Cwall_INST_Sheet = ST(0).Cost_S.Cwall_INST_Sheet
                ST(MyN).Cost_S.Cwall_INST_Lagging = ST(0).Cost_S.Cwall_INST_Lagging


            Next

        End If

        '##################################################################################################
        'PERFORM AUTOSCHEDULE FOR ALL STAGES
        '##################################################################################################

        Dim STA As Integer
        Dim EXC_FIXATION, EXT_FIXATION As Integer
        Dim EXT_Vc As Double
        Dim EXC_RAW, WALL_RAW As Date
        Dim EXC_StartRaw, EXC_FinishedRaw As Date
        Dim EXC_MidPointRaw As Date

        Dim WALL_DAYS_FINISHED As Double
        Dim EXC_DAYS_FINISHED As Double

        ' Both fixation values start at -1 and are reset to -1 after every stage, so no value from
        ' one stage reaches the next.
        EXC_FIXATION = -1
        EXT_FIXATION = -1
        ' The date chain starts at stage 0's end date. EXC_RAW is the date work may start from,
        ' and WALL_RAW holds the support finish read back from the scheduling calls.
        EXC_RAW = ST(0).Stage_EndDate
        WALL_RAW = EXC_RAW
        EXC_StartRaw = EXC_RAW
        EXC_FinishedRaw = EXC_RAW
        Dim DUMMY As Double

        ' DUMMY holds the wall length L of the first design-section stage and is passed to both
        ' support and excavation scheduling.
        DUMMY = DS.Staging(0).MyWall.L


        For STA = 0 To ENDN

            ST(STA).Stage_Overlap = 0.0#

            If ST(STA).UseAutoSchedule = True Then

                ' Stage 0's crews were activated above, so only later stages are activated here.
                If STA > 0 Then AutoACT_ConstructionTeam(STA, MyWsec, ST, TM, C, DSIDE)
                ' With the all-stage wall delay on, stage 0's support scheduling starts
                ' Wall_Tdelay days after the wall finishes; a delay of 3 moves the start 3 days.
                If TM.Use_Wall_Delay_ALL = True And STA = 0 Then
                    EXC_RAW = DateAdd(DateInterval.Day, TM.Wall_Tdelay, EXC_RAW)
                End If
                ' Support work is scheduled from EXC_RAW, and its finish comes back in WALL_RAW.
                AUTO_SCHEDULE_SUPPORTS(Minst, STA, ST, MyWsec, DS.Supports, MyI, C, TM, EXC_RAW, WALL_RAW, DUMMY)
                WALL_DAYS_FINISHED = WALL_RAW.ToOADate - EXC_RAW.ToOADate

                ' Stage 0 has no excavation step; excavation is scheduled only for later stages.
                If STA > 0 Then
                    If TM.Use_EXC_Overlap = True Then
                        ' With overlap on and supports finishing after EXC_RAW, excavation starts
                        ' EXC_Toverlap days before the supports finish; supports ending on day 20
                        ' with an overlap of 2 give a start on day 18. In every other case
                        ' excavation starts the day after.
                        If WALL_RAW > EXC_RAW Then
                            EXC_StartRaw = DateAdd(DateInterval.Day, -TM.EXC_Toverlap, WALL_RAW)
                        Else
                            EXC_StartRaw = DateAdd(DateInterval.Day, 1.00#, WALL_RAW)
                        End If
                    Else
                        EXC_StartRaw = DateAdd(DateInterval.Day, 1.00#, WALL_RAW)
                    End If
                    AUTO_SCHEDULE_EXCAVATION(Minst, STA, ST, MyWsec, DS.Supports, MyI, C, TM, EXC_StartRaw, EXC_FinishedRaw, EXC_MidPointRaw,
                                             SafteyBerm, EXC_FIXATION, DUMMY)
                    ' Day counts are OADate differences, so fractional days are kept.
                    EXC_DAYS_FINISHED = EXC_FinishedRaw.ToOADate - EXC_StartRaw.ToOADate
                End If

                '*****************************************
                'DO SCHEDULING CONTROLS HERE
                '*****************************************
                If WALL_RAW > EXC_FinishedRaw Then
                    ' Supports finish after the excavation here, so they set the stage end, which
                    ' is held no earlier than EXC_RAW. For example, supports ending on day 25 and
                    ' excavation on day 22 end the stage on day 25.
                    If WALL_RAW < EXC_RAW Then
                        WALL_RAW = EXC_RAW
                    End If
                    ST(STA).Stage_EndDate = WALL_RAW
                Else

                    '4.28.2020 If Excavation takes more time than CW then cleaning,surveying before CW cannot start until next day after last excav date
                    If EXC_FinishedRaw < EXC_RAW Then EXC_FinishedRaw = EXC_RAW
                    ' Excavation finishes last or at the same time, so it sets the stage end.
                    ST(STA).Stage_EndDate = EXC_FinishedRaw

                    ' Tieback downtime is charged only in this branch, where excavation rather
                    ' than support work decides the end date.
                    If TM.TB_ChargeDownTime = True Then
                        Charge_TiebackDownTime(STA, Minst, C, ST, TM, WALL_RAW, EXC_FinishedRaw, EXT_Vc, EXT_FIXATION)
                    End If
                End If
                ' Duration is the OADate difference in days, so a stage starting on day 10 and
                ' ending on day 14 lasts 4.
                ST(STA).Stage_Duration = ST(STA).Stage_EndDate.ToOADate - ST(STA).Stage_StartDate.ToOADate

                '*************************************************
                'INITIATE NEW STAGE
                '****************************************
                If STA < ENDN Then
                    ' The next stage starts the day after this one ends, and both running dates
                    ' restart from this end date.
                    ST(STA + 1).Stage_StartDate = DateAdd(DateInterval.Day, 1.00#, ST(STA).Stage_EndDate)
                    EXC_RAW = ST(STA).Stage_EndDate
                    WALL_RAW = ST(STA).Stage_EndDate

                    ' After stage 0 with the wall delay on, the next stage starts Wall_Tdelay days
                    ' after the end instead of one day after it.
                    If STA = 0 Then
                        If TM.Use_Wall_Delay_ALL = True Then
                            EXC_RAW = DateAdd(DateInterval.Day, TM.Wall_Tdelay, ST(STA).Stage_EndDate)
                            ST(STA + 1).Stage_StartDate = EXC_RAW
                            WALL_RAW = EXC_RAW
                        End If
                    End If
                End If
            Else
                ' A stage outside the autoschedule keeps its stored duration. A start on day 30
                ' with a duration of 7 ends on day 37, and the next stage then starts on day 38.
                ST(STA).Stage_EndDate = DateAdd(DateInterval.Day, ST(STA).Stage_Duration, ST(STA).Stage_StartDate)
                '************************************************
                'INITIATE NEW STAGE-WHEN STAGE INTERVAL IS NOT ON THE AUTOSCHEDULE
                '****************************************
                If STA < ENDN Then
                    ST(STA + 1).Stage_StartDate = DateAdd(DateInterval.Day, 1.00#, ST(STA).Stage_EndDate)
                    EXC_RAW = ST(STA).Stage_EndDate
                    WALL_RAW = ST(STA).Stage_EndDate

                    If STA = 0 Then
                        If TM.Use_Wall_Delay_ALL = True Then
                            EXC_RAW = DateAdd(DateInterval.Day, TM.Wall_Tdelay, ST(STA).Stage_EndDate)
                            ST(STA + 1).Stage_StartDate = EXC_RAW
                            WALL_RAW = EXC_RAW
                        End If
                    End If
                End If
            End If

            '****RESET FOR NEXT STAGE***
            SafteyBerm = 0.00#
            ' The berm, fixation and tieback volume are cleared so that nothing carries into the
            ' next stage.
            EXC_FIXATION = -1
            EXT_Vc = 0.00#
            EXT_FIXATION = -1
        Next

        ' Excavation costs are summed only after every stage's dates are fixed.
        SUM_EXC_COSTS_1(ST, C)

        'dewatering costs
        Dim TREDUCER As Integer
        ' Each stage's dewatering gets the previous stage index as TREDUCER, while stage 0 passes
        ' 0, its own index.
        For STA = 0 To ENDN
            If STA = 0 Then
                TREDUCER = 0
            Else
                TREDUCER = STA - 1
            End If
            Calculate_DewateringCosts(Minst, Mmat, MyWi, STA, TREDUCER, ST(STA).Cost_S, C, ST, False)
        Next

        '******************************
        Dim AA As Double
        For STA = 0 To ENDN
            ' The stage total must be formed before the cost per excavated area below divides it.
            COST_ADD_TOTAL(ST(STA).Cost_S, C)

            Try
                AA = 1.00#
                ' With Use_Length on, the cost is spread over the excavation length Exc_L;
                ' otherwise it is spread over a length of 1.
                If C.Use_Length = True Then AA = C.Exc_L

                Dim TOP_EXCAVATION As Double
                ' The height runs from the active wall top down to the stage's excavation
                ' elevation and is clamped to at least 1. For example, a total of 60000 with Exc_L
                ' 20 and a height of 6 gives 500, and a height of 0.4 is counted as 1.
                TOP_EXCAVATION = ST(STA).WallTopActive - MyW.RES.EL(MyW.RES.iExc(STA))
                TOP_EXCAVATION = Max(TOP_EXCAVATION, 1)

                ST(STA).Cost_S.C_TotalPerExcA = ST(STA).Cost_S.C_Total / (AA * TOP_EXCAVATION)
            Catch ex As Exception
                ' Any exception in this computation stores 0 and lets the loop go on to the next
                ' stage.
                ST(STA).Cost_S.C_TotalPerExcA = 0.00#

            End Try
        Next


    End Sub


#End Region

    ''' <summary>
    ''' Schedules wall installation on the first stage, starting from ST(0).Stage_StartDate. It
    ''' writes ST(0)'s end date, duration and installation costs and rebuilds its installation and
    ''' wall totals, with raw task costs scaled by Minst.
    ''' </summary>
    Sub AUTO_SCHEDULE_WALL(
    ByRef Minst As Double,
    ByRef ST As List(Of STAGE),
    ByRef MyW As MOD_Walls.Wall,
    ByRef mYI As MODprojectInfo.ProjectInformation,
    ByRef C As COST,
    ByRef TM As ConstructionTeam,
    ByRef WallLength As Double,
    ByRef Hexc As Double)

        Dim TI, TF As Date 'date initial, date final
        Dim Qwall As Double 'regular shift production rate
        Dim Crew2Sche As Double 'wall quantity to schedule
        Dim PDRED As Double 'crew density efficiency
        Dim GRAW As Double 'wall installation cost
        Dim GRAW_1 As Double 'wall installation cost in rock
        Dim GEst As Double
        Dim WID As Integer 'crew index
        Dim Qwall_Q, Qwall_DA, Qwall_DC, CewS As Double
        Dim Qwall_Rock As Double
        Dim BaseCost_ASSIGN As Boolean
        BaseCost_ASSIGN = False
        Dim WRSection As Double

        'logic constants
        Dim DIDXZ As Integer
        Dim DEWAT_STYLE As Integer
        DEWAT_STYLE = -1

        ' The crew index follows the same mapping as Set_ACT_WallCrews, so the crew scheduled here
        ' is the one activated there. The quantity scheduled is the steel length for types 0, 2
        ' and 3, the sheet quantity for type 1, and the soil tremie volume for types 4 and 5, with
        ' rock as a second task.
        Select Case MyW.WallType
            Case 0
                Crew2Sche = ST(0).Cost_S.Qwall_Steel_L
                WID = 0
                Select Case C.C_WALL.SHP_Type
                    Case 0
                        WID = 0 'specified
                    Case 1 'computed
                        WID = 1 'computed
                End Select
            Case 1 'specified lagging
                Crew2Sche = ST(0).Cost_S.Qwall_Sheet_W
                Select Case C.C_WALL.SHP_Type
                    Case 0
                        WID = 2 'specified
                    Case 1 'computed
                        WID = 3 'computed
                End Select
            Case 2 'specified top down
                Crew2Sche = ST(0).Cost_S.Qwall_Steel_L
                WID = 4
            Case 3 'computed top down
                Crew2Sche = ST(0).Cost_S.Qwall_Steel_L
                WID = 5
            Case 4 'specified tremie wall
                WID = 6
                Crew2Sche = ST(0).Cost_S.Qwall_Tremie_Vsoil
                Qwall_Rock = ST(0).Cost_S.Qwall_Tremie_Vrock
                If Qwall_Rock > 0.00# Then BaseCost_ASSIGN = True
            Case 5 'computed tremie wall
                WID = 6
                Crew2Sche = ST(0).Cost_S.Qwall_Tremie_Vsoil
                Qwall_Rock = ST(0).Cost_S.Qwall_Tremie_Vrock
                If Qwall_Rock > 0.00# Then BaseCost_ASSIGN = True
        End Select

        'calculate crew efficiency for crew WID in ST(0)
        PDRED = CrewDensityEff(0, DIDXZ, WID, TM, MyW, ST, DEWAT_STYLE, C, WRSection, True)
        ' A non-positive efficiency stops wall scheduling and costing after a message box, and
        ' ST(0)'s dates and costs are left as they were.
        If PDRED <= 0.0# Then
            Dim msgtext As String

            msgtext = "Zero wall production efficiency. Wall crews are too closely spaced." & vbNewLine
            msgtext += "Decrease number of wall crews or turn area " & vbNewLine
            msgtext += "efficiency option off." & vbNewLine
            msgtext += "Wall autoscheduling & cost calculations not performed"
            MsgBox(msgtext, MsgBoxStyle.OkOnly, MyProgName + ": AUTOSCHEDULING CONFLICT")
        Else

            Dim Qwall_T As Double

            '**********************************************************
            'schedule wall
            '***************************************************
            If TM.SHIFTS_REG > 0.00# Then ProductionRate(0, 0, WID, False,
                                     TM, PDRED, MyW, ST, C, mYI, 0, Qwall, Qwall_DA, Qwall_T, WallLength, Hexc)
            ' Regular shifts (index 0) fill Qwall and Qwall_DA. Saturday (1) and Sunday (2) both
            ' write Qwall_Q and Qwall_DC, so when both are enabled the Sunday values are the ones
            ' passed to Schedule_Task.
            If TM.SAT_WORK = True And TM.SHIFTS_SAT > 0.00# Then ProductionRate(0, 0, WID, False,
                             TM, PDRED, MyW, ST, C, mYI, 1, Qwall_Q, Qwall_DC, Qwall_T, WallLength, Hexc)
            If TM.SUN_WORK = True And TM.SHIFTS_SUN > 0.00# Then ProductionRate(0, 0, WID, False,
                                                TM, PDRED, MyW, ST, C, mYI, 2, Qwall_Q, Qwall_DC, Qwall_T, WallLength, Hexc)

            ' Wall work begins on stage 0's start date; Schedule_Task moves TF forward and returns
            ' the raw cost in GRAW.
            TI = ST(0).Stage_StartDate
            TF = TI
            Schedule_Task(C, Crew2Sche, Qwall, Qwall_Q, CewS, Qwall_DA, Qwall_DC, GEst, TI, TF, GRAW)
            ' Rock tremie volume is scheduled as a second task with sub-crew 7. Efficiency and
            ' rates are recomputed for that crew, and the task starts the day after the soil work
            ' ends.
            If BaseCost_ASSIGN = True Then
                WID = 7
                PDRED = CrewDensityEff(0, 0, WID, TM, MyW, ST, DEWAT_STYLE, C, WRSection, True)
                If TM.SHIFTS_REG > 0.00# Then ProductionRate(0, 0, WID, False,
                                             TM, PDRED, MyW, ST, C, mYI, 0, Qwall, Qwall_DA, Qwall_T, WallLength, Hexc)
                If TM.SAT_WORK = True And TM.SHIFTS_SAT > 0.00# Then ProductionRate(0, 0, WID, False,
                                 TM, PDRED, MyW, ST, C, mYI, 1, Qwall_Q, Qwall_DC, Qwall_T, WallLength, Hexc)
                If TM.SUN_WORK = True And TM.SHIFTS_SUN > 0.00# Then ProductionRate(0, 0, WID, False,
                                                    TM, PDRED, MyW, ST, C, mYI, 2, Qwall_Q, Qwall_DC, Qwall_T, WallLength, Hexc)

                TI = DateAdd(DateInterval.Day, 1.00#, TF)
                TF = TI
                Schedule_Task(C, Qwall_Rock, Qwall, Qwall_Q, CewS, Qwall_DA, Qwall_DC, GEst, TI, TF, GRAW_1)
            End If

            ' Raw task costs are scaled by the installation factor before they are stored.
            GRAW *= Minst
            GRAW_1 *= Minst

            'concrete curing delay of the wall
            If TM.Use_Wall_CONC_Delay = True Then
                ' Curing time is added only for crew indices 2 to 7, which include 7 after a rock
                ' task; a Slabs_Tcuring of 7 moves TF 7 days later.
                If WID >= 2 And WID <= 7 Then TF = DateAdd(DateInterval.Day, TM.Slabs_Tcuring, TF)
            End If
            ST(0).Stage_EndDate = TF
            ST(0).Stage_Duration = TF.ToOADate - TI.ToOADate

            'update installation costs
            Select Case MyW.WallType
                ' Only the installation field that matches the wall type is overwritten; the other
                ' installation fields keep their earlier values and still enter the sums below.
                Case 0
                    ST(0).Cost_S.Cwall_INST_Steel = GRAW

                Case 1 'specified lagging
                    ST(0).Cost_S.Cwall_INST_Sheet = GRAW
                Case 2 'specified top down
                    ST(0).Cost_S.Cwall_INST_Steel = GRAW
                Case 3 'computed top down
                    ST(0).Cost_S.Cwall_INST_Steel = GRAW

                Case 4 'specified tremie wall
                    ST(0).Cost_S.Cwall_INST_TrenchSoil = GRAW
                    If BaseCost_ASSIGN = True Then
                        ST(0).Cost_S.Cwall_INST_TrenchRock = GRAW_1
                    End If
                Case 5 'computed tremie wall
                    ST(0).Cost_S.Cwall_INST_TrenchSoil = GRAW
                    If BaseCost_ASSIGN = True Then
                        ST(0).Cost_S.Cwall_INST_TrenchRock = GRAW_1
                    End If
            End Select

            ' The trench cost is rock plus soil. Qwall_T is reused to add up the six installation
            ' parts, and the wall total is material plus installation.
            ST(0).Cost_S.Cwall_INST_Trench = ST(0).Cost_S.Cwall_INST_TrenchRock + ST(0).Cost_S.Cwall_INST_TrenchSoil
            Qwall_T = ST(0).Cost_S.Cwall_INST_Steel + ST(0).Cost_S.Cwall_INST_Rebar + ST(0).Cost_S.Cwall_INST_Sheet _
            + ST(0).Cost_S.Cwall_INST_Trench + ST(0).Cost_S.Cwall_INST_Lagging + ST(0).Cost_S.Cwall_INST_Tremie
            ST(0).Cost_S.Cwall_INST = Qwall_T
            ST(0).Cost_S.Cwall = ST(0).Cost_S.Cwall_MAT + ST(0).Cost_S.Cwall_INST

        End If
    End Sub


End Module

End Namespace
