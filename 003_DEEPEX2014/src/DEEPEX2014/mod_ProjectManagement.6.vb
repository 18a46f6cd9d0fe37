' Schedules one construction stage's support work and its excavation work day by day, and writes
' the resulting costs and finish dates back onto that stage's Cost_S. For each activity, both
' schedulers call CrewDensityEff for an efficiency, GET_PRODUCTIONRATES for per-day output and
' cost, and Schedule_Task to walk the calendar until the quantity is done. Support activities run
' one after another, each starting from the previous finish date. Excavation runs soil, rock and
' backfill in sequence while hauling runs alongside from the same start date, and any idle time
' between the two is charged as downtime. SUM_EXC_COSTS_1 then turns the per-stage excavation
' costs into running totals across stages.
Namespace DEEPEX2014
Partial Module MOD_ProjectManagement
    ''' <summary>
    ''' Schedules stage MyN's tiebacks (soil, then rock), wales, struts and slab in that order
    ''' starting at DAT_S, and returns the last finish date in DAT_F. Any activity with zero
    ''' efficiency shows a message and exits before the stage costs and DAT_F are written, so none
    ''' of this call's costs are kept.
    ''' </summary>
    Public Sub AUTO_SCHEDULE_SUPPORTS(ByRef Minst As Double, ByRef MyN As Integer, ByRef ST As List(Of Stage), ByRef MyW As Wall, ByRef SP As List(Of Support), ByRef mYI As ProjectInformation, ByRef C As COST, ByRef TM As ConstructionTeam, ByRef DAT_S As Date, ByRef DAT_F As Date, ByRef WallLength As Double)

        Dim CourseExcav As Double = 1
        Dim sub_i As Integer, gen_i As Integer, Q_D As Double, Prod_SAT As Double, Prod_SUN As Double, C_D As Double, C_SAT As Double, C_SUN As Double, U_CC As Double
        Dim U_CC_P As Double
        Dim n_Crews_Eff As Integer, EFF_1 As Double, not_enough_space_On_Slab As Boolean = False
        Dim MSG As String
        Dim DAT_START As Date = DAT_S
        Dim DAT_CUMUL As Date = DAT_S
        Dim DOWHAT As Boolean = False
        Dim Q_TB_R As Double, Q_TB_S As Double, Q_SLAB As Double, Q_STRUT As Double, Q_WALE As Double
        Dim C_STRUT As Double, C_WALE As Double
        Dim CTB_INST_S As Double, CTB_INST_R As Double, C_SLAB As Double
        Dim CiTb As Double, Ci_Str As Double, Ci_Wale As Double, Ci_SLAB As Double
        Dim ndw As Integer = 0
        Dim Y_TB_R As Boolean = False, Y_TB_S As Boolean = False, Y_STRUT As Boolean = False, Y_Wale As Boolean = False, Y_SLAB As Boolean = False

        ' Stage 0 schedules its quantities as stored. Later stages schedule only the growth over
        ' the previous stage, e.g. 40 strut units at stage 2 and 25 at stage 1 give Q_STRUT = 15.
        If MyN = 0 Then
            If ST(0).Cost_S.Qtb_Lrock > 0 Or ST(0).Cost_S.Qtb_Lsoil > 0 Then
                Y_TB_R = True : Q_TB_R = ST(0).Cost_S.Qtb_Lrock : Q_TB_S = ST(0).Cost_S.Qtb_Lsoil
            End If
            If ST(0).Cost_S.Qstr_W > 0 Then Q_STRUT = ST(0).Cost_S.Qstr_W : Y_STRUT = True
            If ST(0).Cost_S.Qwales_W > 0 Then Q_WALE = ST(0).Cost_S.Qwales_W : Y_Wale = True
            If ST(0).Cost_S.Qslab_Vconc > 0 Then Q_SLAB = ST(0).Cost_S.Qslab_Vconc : Y_SLAB = True

        Else
            ' Only the current stage's value is tested for > 0, so an activity whose difference
            ' comes out as 0 is skipped by the later Q_* > 0 checks.
            If ST(MyN).Cost_S.Qtb_Lrock > 0 Or ST(MyN).Cost_S.Qtb_Lsoil > 0 Then
                Y_TB_R = True : Q_TB_R = ST(MyN).Cost_S.Qtb_Lrock - ST(MyN - 1).Cost_S.Qtb_Lrock : Q_TB_S = ST(MyN).Cost_S.Qtb_Lsoil - ST(MyN - 1).Cost_S.Qtb_Lsoil
            End If
            If ST(MyN).Cost_S.Qstr_W > 0 Then Q_STRUT = ST(MyN).Cost_S.Qstr_W - ST(MyN - 1).Cost_S.Qstr_W : Y_STRUT = True
            If ST(MyN).Cost_S.Qwales_W > 0 Then Q_WALE = ST(MyN).Cost_S.Qwales_W - ST(MyN - 1).Cost_S.Qwales_W : Y_Wale = True
            If ST(MyN).Cost_S.Qslab_Vconc > 0 Then Q_SLAB = ST(MyN).Cost_S.Qslab_Vconc - ST(MyN - 1).Cost_S.Qslab_Vconc : Y_SLAB = True
        End If

        ' GET AUTOSCHEDULE IF TEAM USES IT
        '---------------------------------------------------------------------
        ' Tiebacks in soil
        If Q_TB_S > 0 Then
            ' gen_i 2 selects the support group; sub_i 0 to 3 selects soil tiebacks, rock
            ' tiebacks, wales and struts (shared), and slab.
            gen_i = 2
            sub_i = 0
            ' A result of zero or less means the crews cannot work at the set spacing, and the
            ' routine stops with a message.
            EFF_1 = CrewDensityEff(MyN, gen_i, sub_i, TM, MyW, ST, n_Crews_Eff, C, U_CC, True)
            If EFF_1 > 0 Then
                ' Fills the weekday, Saturday and Sunday rates and costs that Schedule_Task
                ' consumes next.
                Call GET_PRODUCTIONRATES(MyN, gen_i, sub_i, EFF_1, ST, MyW, mYI, C, TM, Q_D, Prod_SAT, Prod_SUN, C_D, C_SAT, C_SUN, U_CC_P, WallLength)
                CiTb = Q_TB_S
                ' Schedule_Task walks from DAT_START until CiTb is reached, returning the finish
                ' date in DAT_CUMUL and the total cost in Ci_Str. Ci_Str is reused as the cost
                ' output by every activity, so it must be read right after each call.
                Call Schedule_Task(C, CiTb, Q_D, Prod_SAT, Prod_SUN, C_D, C_SAT, C_SUN, DAT_START, DAT_CUMUL, Ci_Str)
                ' Each scheduled cost is scaled by Minst before it is stored.
                CTB_INST_S = Ci_Str * Minst
                ' coverimencement of rock tiebacks depends upon completion of soil tiebacks
                DAT_START = DAT_CUMUL

            Else
                MSG = "" : MSG &= "Zero tieback production efficiency in soil. Tieback crews are too closely spaced." & vbCrLf
                MSG &= "Decrease number of tieback crews or turn area " & vbCrLf
                MSG &= "efficiency option off." & vbCrLf
                MSG &= "Wall autoscheduling & cost calculations not performed"
                MsgBox(MSG, MsgBoxStyle.OkOnly, MyProgName & ": AUTOSCHEDULING CONFLICT")
                Exit Sub
            End If
        End If
        '---------------------------------------------------------------------
        ' tieback in rock
        If Q_TB_R > 0 Then
            gen_i = 2
            sub_i = 1
            EFF_1 = CrewDensityEff(MyN, gen_i, sub_i, TM, MyW, ST, n_Crews_Eff, C, U_CC, True)
            If EFF_1 > 0 Then
                Call GET_PRODUCTIONRATES(MyN, gen_i, sub_i, EFF_1, ST, MyW, mYI, C, TM, Q_D, Prod_SAT, Prod_SUN, C_D, C_SAT, C_SUN, U_CC_P, WallLength)
                ' Rock tiebacks start one day after the soil tieback finish date, but only if soil
                ' tiebacks were scheduled; otherwise they start at DAT_S.
                If Q_TB_S > 0 Then DAT_START = DateAdd(DateInterval.Day, 1, DAT_START)
                CiTb = Q_TB_R
                Call Schedule_Task(C, CiTb, Q_D, Prod_SAT, Prod_SUN, C_D, C_SAT, C_SUN, DAT_START, DAT_CUMUL, Ci_Str)
                CTB_INST_R = Ci_Str * Minst
                ' coverimencement of wales depends upon completion of rock tiebacks and struts
                DAT_START = DAT_CUMUL
            Else
                MSG = "" : MSG &= "Zero tieback production efficiency in rock. Tieback crews are too closely spaced." & vbCrLf
                MSG &= "Decrease number of tieback crews or turn area " & vbCrLf
                MSG &= "efficiency option off." & vbCrLf
                MSG &= "Autoscheduling & cost calculations not performed"
                MsgBox(MSG, MsgBoxStyle.OkOnly, MyProgName & ": AUTOSCHEDULING CONFLICT")
                Exit Sub
            End If
        End If
        '---------------------------------------------------------------------
        ' Struts
        If Q_STRUT > 0 Or Q_WALE > 0 Then
            gen_i = 2
            sub_i = 2
            EFF_1 = CrewDensityEff(MyN, gen_i, sub_i, TM, MyW, ST, n_Crews_Eff, C, U_CC, True)
            If EFF_1 > 0 Then
                Call GET_PRODUCTIONRATES(MyN, gen_i, sub_i, EFF_1, ST, MyW, mYI, C, TM, Q_D, Prod_SAT, Prod_SUN, C_D, C_SAT, C_SUN, U_CC_P, WallLength)
                ' Wales and struts share the rates from sub_i 2. The group starts a day after the
                ' last tieback finish when any tiebacks ran.
                If Q_TB_S > 0 Or Q_TB_R > 0 Then DAT_START = DateAdd(DateInterval.Day, 1, DAT_START)
                ' wales schedule (pointers)
                If Q_WALE > 0 Then
                    ' Wales go first, and struts then start one day after the wale finish date.
                    CiTb = Q_WALE : Call Schedule_Task(C, CiTb, Q_D, Prod_SAT, Prod_SUN, C_D, C_SAT, C_SUN, DAT_START, DAT_CUMUL, Ci_Str) : C_WALE = Ci_Str * Minst
                    ' coverimencement of struts depends upon completion of waler installation
                    DAT_START = DAT_CUMUL
                End If
                ' struts schedule
                If Q_STRUT > 0 Then
                    If Q_WALE > 0 Then DAT_START = DateAdd(DateInterval.Day, 1, DAT_START)
                    CiTb = Q_STRUT : Call Schedule_Task(C, CiTb, Q_D, Prod_SAT, Prod_SUN, C_D, C_SAT, C_SUN, DAT_START, DAT_CUMUL, Ci_Str) : C_STRUT = Ci_Str * Minst
                    ' coverimencement of slab depends upon completion of wales and struts
                    DAT_START = DAT_CUMUL
                End If
            Else
                MSG = "" : MSG &= "Zero strut production efficiency. Strut crews are too closely spaced." & vbCrLf
                MSG &= "Decrease number of strut crews or turn area " & vbCrLf
                MSG &= "efficiency option off." & vbCrLf
                MSG &= "Autoscheduling & cost calculations not performed"
                MsgBox(MSG, MsgBoxStyle.OkOnly, MyProgName & ": AUTOSCHEDULING CONFLICT")
                Exit Sub
            End If
        End If
        '----------------------
        ' Slabs
        If Q_SLAB > 0 Then
            gen_i = 2
            sub_i = 3
            EFF_1 = CrewDensityEff(MyN, gen_i, sub_i, TM, MyW, ST, n_Crews_Eff, C, U_CC, True)
            If EFF_1 > 0 Then
                Call GET_PRODUCTIONRATES(MyN, gen_i, sub_i, EFF_1, ST, MyW, mYI, C, TM, Q_D, Prod_SAT, Prod_SUN, C_D, C_SAT, C_SUN, U_CC_P, WallLength)
                ' The slab waits one day after whichever earlier support activity finished last.
                If Q_TB_S > 0 Or Q_TB_R > 0 Or Q_STRUT > 0 Or Q_WALE > 0 Then DAT_START = DateAdd(DateInterval.Day, 1, DAT_START)
                CiTb = Q_SLAB
                Call Schedule_Task(C, CiTb, Q_D, Prod_SAT, Prod_SUN, C_D, C_SAT, C_SUN, DAT_START, DAT_CUMUL, Ci_Str)
                C_SLAB = Ci_Str * Minst
                DAT_START = DAT_CUMUL
                ' Curing days are added to the finish date only, so DAT_F includes curing without
                ' changing this slab's own schedule.
                If TM.SLABS_UseCuring Then DAT_CUMUL = DateAdd(DateInterval.Day, TM.Slabs_Tcuring, DAT_CUMUL)
            Else
                MSG = "" : MSG &= "Zero slab production efficiency. Slab crews are too closely spaced." & vbCrLf
                MSG &= "Decrease number of slab crews or turn area " & vbCrLf
                MSG &= "efficiency option off." & vbCrLf
                MSG &= "Autoscheduling & cost calculations not performed"
                MsgBox(MSG, MsgBoxStyle.OkOnly, MyProgName & ": AUTOSCHEDULING CONFLICT")
                Exit Sub
            End If
        End If

        ' ------------------------------------------------------------------------------------
        ' update cost and time
        If MyN = 0 Then

            ' Stage 0 takes this call's installation costs as they are. Material and grout parts
            ' are read from fields already on Cost_S.
            ST(MyN).Cost_S.Ctb_INST_Soil = CTB_INST_S
            ST(MyN).Cost_S.CTB_INST_Rock = CTB_INST_R
            ' The tieback total is rebuilt from grout, rock and soil installation plus the three
            ' material parts.
            ST(MyN).Cost_S.Ctb_INST = ST(MyN).Cost_S.Ctb_INST_Grout + ST(MyN).Cost_S.CTB_INST_Rock + ST(MyN).Cost_S.Ctb_INST_Soil
            ST(MyN).Cost_S.Ctb_MAT = ST(MyN).Cost_S.Ctb_MAT_Grout + ST(MyN).Cost_S.Ctb_MAT_Header + ST(MyN).Cost_S.Ctb_MAT_Steel
            ST(MyN).Cost_S.Ctb = ST(MyN).Cost_S.Ctb_MAT + ST(MyN).Cost_S.Ctb_INST
            '
            ST(MyN).Cost_S.Cstr_INST = C_STRUT
            ST(MyN).Cost_S.Cstruts = ST(MyN).Cost_S.Cstr_MAT + ST(MyN).Cost_S.Cstr_INST
            '
            ST(MyN).Cost_S.Cwales_INST = C_WALE
            ST(MyN).Cost_S.Cwales = ST(MyN).Cost_S.Cwales_INST + ST(MyN).Cost_S.Cwales_MAT
            '
            ST(MyN).Cost_S.Cslab_INST = ST(MyN).Cost_S.Cslab_INST_Conc + ST(MyN).Cost_S.Cslab_INST_Rebar
            ST(MyN).Cost_S.Cslabs = ST(MyN).Cost_S.Cslab_MAT + ST(MyN).Cost_S.Cslab_INST

        Else

            ' Later stages add this stage's increment to the previous stage's installation cost,
            ' so these fields hold running totals, e.g. 1200 before plus 300 now gives 1500.
            ST(MyN).Cost_S.Ctb_INST_Soil = ST(MyN - 1).Cost_S.Ctb_INST_Soil + CTB_INST_S
            ST(MyN).Cost_S.CTB_INST_Rock = ST(MyN - 1).Cost_S.CTB_INST_Rock + CTB_INST_R
            ST(MyN).Cost_S.Ctb_INST = ST(MyN).Cost_S.Ctb_INST_Grout + ST(MyN).Cost_S.CTB_INST_Rock + ST(MyN).Cost_S.Ctb_INST_Soil
            ST(MyN).Cost_S.Ctb_MAT = ST(MyN).Cost_S.Ctb_MAT_Grout + ST(MyN).Cost_S.Ctb_MAT_Header + ST(MyN).Cost_S.Ctb_MAT_Steel
            ST(MyN).Cost_S.Ctb = ST(MyN).Cost_S.Ctb_MAT + ST(MyN).Cost_S.Ctb_INST
            '
            ST(MyN).Cost_S.Cstr_INST = ST(MyN - 1).Cost_S.Cstr_INST + C_STRUT
            ST(MyN).Cost_S.Cstruts = ST(MyN).Cost_S.Cstr_MAT + ST(MyN).Cost_S.Cstr_INST
            '
            ST(MyN).Cost_S.Cwales_INST = ST(MyN - 1).Cost_S.Cwales_INST + C_WALE
            ST(MyN).Cost_S.Cwales = ST(MyN).Cost_S.Cwales_INST + ST(MyN).Cost_S.Cwales_MAT
            '
            ST(MyN).Cost_S.Cslab_INST = ST(MyN).Cost_S.Cslab_INST_Conc + ST(MyN).Cost_S.Cslab_INST_Rebar
            ST(MyN).Cost_S.Cslabs = ST(MyN).Cost_S.Cslab_MAT + ST(MyN).Cost_S.Cslab_INST

        End If
        ' The finish of the last scheduled activity, including slab curing. It stays DAT_S when no
        ' support quantity was positive.
        DAT_F = DAT_CUMUL

    End Sub
    ''' <summary>
    ''' Schedules stage MyN's soil excavation, rock excavation and backfill in sequence, and hauling
    ''' in parallel from DAT_S. It writes each cost to Cost_S as soon as it is known, returns the
    ''' later finish date in DAT_F, and reports any idle-crew delay through DELAY_Start, DELAY_C and
    ''' DELAY_SUB.
    ''' </summary>
    Public Sub AUTO_SCHEDULE_EXCAVATION(ByRef Minst As Double, ByRef MyN As Integer, ByRef ST As List(Of Stage), ByRef MyW As Wall, ByRef SP As List(Of Support), ByRef mYI As ProjectInformation, ByRef C As COST, ByRef TM As ConstructionTeam, ByRef DAT_S As Date, ByRef DAT_F As Date, ByRef DELAY_Start As Date, ByRef DELAY_C As Double, ByRef DELAY_SUB As Integer, ByRef WallLength As Double)

        Dim CourseExcav As Double = 1
        Dim sub_i As Integer, gen_i As Integer, Q_D As Double, Prod_SAT As Double, Prod_SUN As Double, C_D As Double, C_SAT As Double, C_SUN As Double, U_CC As Double
        Dim U_CC_P As Double
        Dim n_Crews_Eff As Integer, EFF_1 As Double, not_enough_space_On_Slab As Boolean = False
        Dim MSG As String
        Dim DAT_START As Date = DAT_S
        Dim DAT_CUMUL As Date = DAT_S
        Dim DOWHAT As Boolean = False
        Dim Q_TB_R As Double, Q_TB_S As Double, Q_SLAB As Double, Q_STRUT As Double, Q_WALE As Double
        Dim C_STRUT As Double, C_WALE As Double
        Dim CTB_INST_S As Double, CTB_INST_R As Double, C_SLAB As Double
        Dim CiTb As Double, Ci_Str As Double, Ci_Wale As Double, Ci_SLAB As Double
        Dim ndw As Integer = 0
        Dim Y_TB_R As Boolean = False, Y_TB_S As Boolean = False, Y_STRUT As Boolean = False, Y_Wale As Boolean = False, Y_SLAB As Boolean = False

        Dim Q_EXC_soil As Double = 0
        Dim Q_EXC_rock As Double = 0
        Dim Q_BF As Double = 0
        Dim Q_HAUL As Double = 0
        Dim C_EXC_soil As Double = 0
        Dim C_EXC_Rock As Double = 0
        Dim C_BF As Double = 0
        Dim C_HAUL As Double = 0

        Dim Y_Exc_Soil As Boolean = False
        Dim Y_Exc_Rock As Boolean = False
        Dim Y_BackFill As Boolean = False
        Dim Y_HAUL As Boolean = False

        ' These end up holding the finish dates of soil excavation, rock excavation and hauling,
        ' and stay at DAT_S when that activity does not run. The downtime checks compare them.
        Dim DAT_S_Soil As Date = DAT_S

        Dim DAT_S_Rock As Date = DAT_S

        Dim DAT_S_Haul As Date = DAT_S

        Dim DAT_S_delay As Date
        Dim DAT_f_delay As Date

        '---------------------------------------------------------------------------
        '   SOIL EXCAVATION
        '---------------------------------------------------------------------------
        DAT_S_delay = DAT_START
        ' Hauling has its own start and finish pair, both set to DAT_S, so it overlaps the
        ' excavation chain instead of following it.
        DAT_f_delay = DAT_START
        ' GET AUTOSCHEDULE IF TEAM USES IT
        '---------------------------------------------------------------------
        ' soil excavation
        If ST(MyN).Cost_S.Vexc_Soil > 0 Then
            ' Unlike the supports, excavation volumes are used as stored for this stage, with no
            ' difference from the previous stage.
            Y_Exc_Soil = True
            Q_EXC_soil = ST(MyN).Cost_S.Vexc_Soil
        End If

        ' rock excavation
        If ST(MyN).Cost_S.Vexc_Rock > 0 Then
            Y_Exc_Rock = True
            Q_EXC_rock = ST(MyN).Cost_S.Vexc_Rock
        End If

        ' backfill
        If ST(MyN).Cost_S.Vexc_Back > 0 Then
            Y_BackFill = True
            Q_BF = ST(MyN).Cost_S.Vexc_Back
        End If
        ' haul
        If ST(MyN).Cost_S.Vexc_Haul > 0 Then
            Y_HAUL = True
            Q_HAUL = ST(MyN).Cost_S.Vexc_Haul
        End If
        ' excavation in soil
        If Q_EXC_soil > 0 Then
            ' gen_i 1 selects the excavation group; sub_i 0 to 3 are soil, rock, backfill and
            ' hauling.
            gen_i = 1
            sub_i = 0
            EFF_1 = CrewDensityEff(MyN, gen_i, sub_i, TM, MyW, ST, n_Crews_Eff, C, U_CC, True)
            If EFF_1 > 0 Then
                Call GET_PRODUCTIONRATES(MyN, gen_i, sub_i, EFF_1, ST, MyW, mYI, C, TM, Q_D, Prod_SAT, Prod_SUN, C_D, C_SAT, C_SUN, U_CC_P, WallLength)
                CiTb = Q_EXC_soil
                Call Schedule_Task(C, CiTb, Q_D, Prod_SAT, Prod_SUN, C_D, C_SAT, C_SUN, DAT_START, DAT_CUMUL, Ci_Str)
                C_EXC_soil = Ci_Str * Minst

                DAT_START = DAT_CUMUL
                ' Records the soil finish date for the downtime comparison.
                DAT_S_Soil = DAT_CUMUL
                '
                ST(MyN).Cost_S.Cexc_Soil = C_EXC_soil
            Else
                MSG = "" : MSG &= "Zero soil excavation production efficiency. Soil excavation crews are too closely spaced." & vbCrLf
                MSG &= "Decrease number of soil excavation crews or turn area " & vbCrLf
                MSG &= "efficiency option off." & vbCrLf
                MSG &= "Wall autoscheduling & cost calculations not performed"
                MsgBox(MSG, MsgBoxStyle.OkOnly, MyProgName & ": AUTOSCHEDULING CONFLICT")
                Exit Sub
            End If
        End If
        ' excavation in rock
        If Q_EXC_rock > 0 Then
            gen_i = 1
            sub_i = 1
            EFF_1 = CrewDensityEff(MyN, gen_i, sub_i, TM, MyW, ST, n_Crews_Eff, C, U_CC, True)
            If EFF_1 > 0 Then
                Call GET_PRODUCTIONRATES(MyN, gen_i, sub_i, EFF_1, ST, MyW, mYI, C, TM, Q_D, Prod_SAT, Prod_SUN, C_D, C_SAT, C_SUN, U_CC_P, WallLength)
                ' Rock starts one day after the soil finish when soil was excavated.
                If Q_EXC_soil > 0 Then DAT_START = DateAdd(DateInterval.Day, 1, DAT_START)
                CiTb = Q_EXC_rock
                Call Schedule_Task(C, CiTb, Q_D, Prod_SAT, Prod_SUN, C_D, C_SAT, C_SUN, DAT_START, DAT_CUMUL, Ci_Str)
                C_EXC_Rock = Ci_Str * Minst
                ' backgfill depends upon completion of excavation of soil and rock
                DAT_S_Rock = DAT_CUMUL
                DAT_START = DAT_CUMUL
                '
                ST(MyN).Cost_S.Cexc_Rock = C_EXC_Rock
            Else
                MSG = "" : MSG &= "Zero rock excavation production efficiency. Rock excavation crews are too closely spaced." & vbCrLf
                MSG &= "Decrease number of rock excavation crews or turn area " & vbCrLf
                MSG &= "efficiency option off." & vbCrLf
                MSG &= "Autoscheduling & cost calculations not performed"
                MsgBox(MSG, MsgBoxStyle.OkOnly, MyProgName & ": AUTOSCHEDULING CONFLICT")
                Exit Sub
            End If
        End If
        '---------------------------------------------------------------------
        ' backfilling
        If Q_BF > 0 Then
            gen_i = 1
            sub_i = 2
            EFF_1 = CrewDensityEff(MyN, gen_i, sub_i, TM, MyW, ST, n_Crews_Eff, C, U_CC, True)
            If EFF_1 > 0 Then
                Call GET_PRODUCTIONRATES(MyN, gen_i, sub_i, EFF_1, ST, MyW, mYI, C, TM, Q_D, Prod_SAT, Prod_SUN, C_D, C_SAT, C_SUN, U_CC_P, WallLength)
                ' Backfill follows a one-day gap after any excavation. Its finish stays only in
                ' DAT_CUMUL and is not part of the downtime checks.
                If Q_EXC_soil > 0 Or Q_EXC_rock > 0 Then DAT_START = DateAdd(DateInterval.Day, 1, DAT_START)
                CiTb = Q_BF
                Call Schedule_Task(C, CiTb, Q_D, Prod_SAT, Prod_SUN, C_D, C_SAT, C_SUN, DAT_START, DAT_CUMUL, Ci_Str)
                C_BF = Ci_Str * Minst
                '
                ST(MyN).Cost_S.Cexc_BackI = C_BF
            Else
                MSG = "" : MSG &= "Zero backfill production efficiency. Backfill crews are too closely spaced." & vbCrLf
                MSG &= "Decrease number of backfill crews or turn area " & vbCrLf
                MSG &= "efficiency option off." & vbCrLf
                MSG &= "Autoscheduling & cost calculations not performed"

                MsgBox(MSG, MsgBoxStyle.OkOnly, MyProgName & ": AUTOSCHEDULING CONFLICT")
                Exit Sub
            End If
        End If
        '---------------------------------------------------------------------
        ' haulling
        If Q_HAUL > 0 Or Q_HAUL > 0 Then
            ' Runs whenever there is haul volume, independently of the excavation chain.
            gen_i = 1
            sub_i = 3
            EFF_1 = CrewDensityEff(MyN, gen_i, sub_i, TM, MyW, ST, n_Crews_Eff, C, U_CC, True)
            If EFF_1 > 0 Then
                Call GET_PRODUCTIONRATES(MyN, gen_i, sub_i, EFF_1, ST, MyW, mYI, C, TM, Q_D, Prod_SAT, Prod_SUN, C_D, C_SAT, C_SUN, U_CC_P, WallLength)
                CiTb = Q_HAUL

                ' Scheduled on the hauling date pair, so its finish lands in DAT_f_delay and not
                ' in DAT_CUMUL.
                Call Schedule_Task(C, CiTb, Q_D, Prod_SAT, Prod_SUN, C_D, C_SAT, C_SUN, DAT_S_delay, DAT_f_delay, Ci_Str)
                C_HAUL = Ci_Str * Minst
                DAT_S_Haul = DAT_f_delay
                '
                ST(MyN).Cost_S.Cexc_Haul = C_HAUL
            Else
                MSG = "" : MSG &= "Zero hauling production efficiency. Hauling crews are too closely spaced." & vbCrLf
                MSG &= "Decrease number of hauling crews or turn area " & vbCrLf
                MSG &= "efficiency option off." & vbCrLf
                MSG &= "Autoscheduling & cost calculations not performed"
                MsgBox(MSG, MsgBoxStyle.OkOnly, MyProgName & ": AUTOSCHEDULING CONFLICT")
                Exit Sub
            End If
        End If
        ' DAT_F is the later of the excavation-and-backfill chain and hauling, e.g. backfill done
        ' Friday and hauling done Wednesday gives Friday.
        If DAT_CUMUL > DAT_f_delay Then
            DAT_F = DAT_CUMUL
        Else
            DAT_F = DAT_f_delay
        End If

        ' calculate downtime cost for activities
        '---------------------------------------------------------------------
        ' idle equipment while excavation and hauling finish at different dates

        ' expresses number of crew that will be charged downt in days (does not need to be rounded) --> period  
        Dim DOWNTIME_crew_and_PERIOD As Double
        ' id of crew subject to downt in 
        ' Idle_CREW_ID denotes activities (rock, soil etc. excavation); Idle_CREW_ID = -1  none of the crews will be charged 
        Dim Idle_CREW_ID As Integer = -1
        ' soil excavation only
        If (Q_EXC_soil > 0 And Q_EXC_rock = 0) Then
            ' idle haulers due to soil excavation
            If DAT_S_Soil > DAT_S_Haul Then
                ' Soil finishes after hauling, so haulers (sub 3) sit idle from the hauling finish
                ' to the soil finish. gen_i is 1 here because soil excavation was scheduled. The
                ' amount comes back in DOWNTIME_crew_and_PERIOD.
                Call Charge_Downtime(MyN, Minst, C, gen_i, 3, TM, DAT_S_Haul, DAT_S_Soil, DOWNTIME_crew_and_PERIOD)
                Idle_CREW_ID = 3
            End If
            ' idle soil excavators due to hauling
            If DAT_S_Soil < DAT_S_Haul Then
                ' Hauling finishes later, so the soil excavators (sub 0) wait from their finish to
                ' the hauling finish. Equal dates charge nothing.
                Call Charge_Downtime(MyN, Minst, C, gen_i, 0, TM, DAT_S_Soil, DAT_S_Haul, DOWNTIME_crew_and_PERIOD)
                Idle_CREW_ID = 0
            End If
        End If

        ' rock excavation only
        If (Q_EXC_soil = 0 And Q_EXC_rock > 0) Then
            ' idle haulers due to rock excavation
            If DAT_S_Rock > DAT_S_Haul Then
                ' Same rule as for soil, using the rock finish and the rock crew (sub 1).
                Call Charge_Downtime(MyN, Minst, C, gen_i, 3, TM, DAT_S_Haul, DAT_S_Rock, DOWNTIME_crew_and_PERIOD)
                Idle_CREW_ID = 3
            End If

            ' idle rock excavators due to hauling
            If DAT_S_Rock < DAT_S_Haul Then
                Call Charge_Downtime(MyN, Minst, C, gen_i, 1, TM, DAT_S_Rock, DAT_S_Haul, DOWNTIME_crew_and_PERIOD)
                Idle_CREW_ID = 1
            End If
        End If
        ' both rock and soil excavation
        If (Q_EXC_soil > 0 And Q_EXC_rock > 0) Then
            ' idle haulers due to rock excavation
            If DAT_S_Rock > DAT_S_Haul Then
                ' With both materials, only the rock finish is compared, because rock starts after
                ' soil and so finishes last in the excavation chain.
                Call Charge_Downtime(MyN, Minst, C, gen_i, 3, TM, DAT_S_Haul, DAT_S_Rock, DOWNTIME_crew_and_PERIOD)
                Idle_CREW_ID = 3
            End If

            ' idle rock excavators due to hauling
            If DAT_S_Rock < DAT_S_Haul Then
                Call Charge_Downtime(MyN, Minst, C, gen_i, 1, TM, DAT_S_Rock, DAT_S_Haul, DOWNTIME_crew_and_PERIOD)
                Idle_CREW_ID = 1
            End If
        End If
        '
        DELAY_SUB = Idle_CREW_ID
        ' special cases
        If Idle_CREW_ID = 0 Then
            ' DELAY_Start is where idling begins, which is the earlier of the two compared finish
            ' dates. With Idle_CREW_ID -1 it is left as passed in.
            DELAY_Start = DAT_S_Soil
        End If
        If Idle_CREW_ID = 1 Then
            DELAY_Start = DAT_S_Rock
        End If
        If Idle_CREW_ID = 2 Then
            ' not implemented
        End If
        If Idle_CREW_ID = 3 Then
            DELAY_Start = DAT_S_Haul
        End If

        ' 
        If TM.EXC_ChargeDownTime Then
            ' The charge is added to the cost of the crew that waited. When no crew was idle,
            ' DOWNTIME_crew_and_PERIOD keeps its default of 0, so DELAY_C becomes 0 and no stage
            ' cost changes.
            DELAY_C = DOWNTIME_crew_and_PERIOD
            Select Case DELAY_SUB
                Case 0
                    ST(MyN).Cost_S.Cexc_Soil += DOWNTIME_crew_and_PERIOD
                    DELAY_C = DOWNTIME_crew_and_PERIOD
                Case 1
                    ST(MyN).Cost_S.Cexc_Rock += DOWNTIME_crew_and_PERIOD
                    DELAY_C = DOWNTIME_crew_and_PERIOD
                Case 2
                    ' not implemented
                Case 3
                    ST(MyN).Cost_S.Cexc_Haul += DOWNTIME_crew_and_PERIOD
                    DELAY_C = DOWNTIME_crew_and_PERIOD
            End Select
        Else
            ' With downtime charging off, the delay cost is reported as zero, but DELAY_SUB and
            ' DELAY_Start are still set.
            DELAY_C = 0
        End If
    End Sub

    ''' <summary>
    ''' Advances a calendar from D_ST, adding each worked day's quantity and cost until at least Q
    ''' is done. It returns the total cost in TC and, in D_FIN, the day after the last day stepped
    ''' over.
    ''' </summary>
    Public Sub Schedule_Task(ByRef C As COST, ByRef Q As Double, ByRef PROD_D As Double, ByVal PROD_SAT As Double, ByVal PROD_SUN As Double, ByRef C_D As Double, ByRef C_SAT As Double, ByRef C_SUN As Double, ByRef D_ST As Date, ByRef D_FIN As Date, ByRef TC As Double)

        ' If every rate is zero or less, Q_i could never grow and the loop would not end. In that
        ' case TC and D_FIN are not assigned.
        If PROD_D + PROD_SAT + PROD_SUN <= 0 Then Exit Sub
        '
        Dim Qwk_Day As Double = PROD_D * 5
        Dim Qwk_Nigth As Double = C_D * 5
        Dim Q_i As Double = 0
        Dim C_i As Double = 0
        Dim MyD As Date = D_ST
        ' The loop runs at least once and stops as soon as the cumulative quantity reaches or
        ' passes Q, so the last day may overshoot Q.
        Do
            Select Case MyD.DayOfWeek
                ' From a Monday, if a full week still leaves Q unfinished, jump five days to
                ' Saturday. Otherwise step one day so the final week ends on the exact day.
                ' Example: Q=100, PROD_D=10, no weekend work, start Monday. The first Monday jumps
                ' to Saturday with 50 done, the weekend is skipped, and the next Monday to Friday
                ' reach 100, giving D_FIN on Saturday and a cost of 10 times C_D.
                Case DayOfWeek.Monday
                    If Qwk_Day > 0 Then
                        If Q_i + Qwk_Day < Q Then
                            MyD = DateAdd(DateInterval.Day, 5, MyD)
                            C_i += Qwk_Nigth
                            Q_i += Qwk_Day
                        Else
                            MyD = DateAdd(DateInterval.Day, 1, MyD)
                            C_i += C_D
                            Q_i += PROD_D
                        End If
                    Else
                        ' With no weekday output, the week is skipped without adding anything, so
                        ' only weekend work can finish the task.
                        MyD = DateAdd(DateInterval.Day, 5, MyD)
                    End If
                ' A Saturday without Saturday output is still stepped over, which moves the finish
                ' date but adds no cost.
                Case DayOfWeek.Saturday
                    If PROD_SAT > 0 Then
                        MyD = DateAdd(DateInterval.Day, 1, MyD)
                        C_i += C_SAT
                        Q_i += PROD_SAT
                    Else
                        MyD = DateAdd(DateInterval.Day, 1, MyD)
                    End If
                Case DayOfWeek.Sunday
                    If PROD_SUN > 0 Then
                        MyD = DateAdd(DateInterval.Day, 1, MyD)
                        C_i += C_SUN
                        Q_i += PROD_SUN
                    Else
                        MyD = DateAdd(DateInterval.Day, 1, MyD)
                    End If
                ' Tuesday to Friday, and a start in mid-week, advance one weekday at a time until
                ' a Monday allows weekly jumps.
                Case Else
                    MyD = DateAdd(DateInterval.Day, 1, MyD)
                    C_i += C_D
                    Q_i += PROD_D
            End Select
        Loop While Q_i < Q
        '
        TC = C_i : D_FIN = MyD

    End Sub
    ''' <summary>
    ''' Gets the per-day production rate and cost for activity nGEN/nSUB under each shift type the
    ''' team uses. Regular days go into PROD_D/C_D, Saturdays into PROD_SAT/C_SAT and Sundays into
    ''' PROD_SUN/C_SUN.
    ''' </summary>
    Public Sub GET_PRODUCTIONRATES(ByRef MyN As Integer, ByRef nGEN As Integer, ByRef nSUB As Integer, ByRef EFF_1 As Double, ByRef ST As List(Of Stage), ByRef MyW As Wall, ByRef mYI As ProjectInformation, ByRef C As COST, ByRef TM As ConstructionTeam, ByRef PROD_D As Double, ByRef PROD_SAT As Double, ByRef PROD_SUN As Double, ByRef C_D As Double, ByRef C_SAT As Double, ByRef C_SUN As Double, ByRef U_CC As Double, ByRef WallLength As Double)

        ' ACCORDING TO SHIFT WORKING HOURS AND DAYS
        Dim Tavxk As Double = 12 'average work hours per working day
        ' The stage's excavation height is passed to every ProductionRate call.
        Dim TEST2 As Double = DesignSection.GetExcavationHeight(ST(MyN))
        Dim EXC_HEIGHT = TEST2
        ' REGULAR WORK
        If TM.SHIFTS_REG > 0 Then
            ' The argument 0, 1 or 2 picks the regular, Saturday or Sunday shift.
            ProductionRate(MyN, nGEN, nSUB, False, TM, EFF_1, MyW, ST, C, mYI, 0, PROD_D, C_D, U_CC, WallLength, EXC_HEIGHT)
        End If
        ' SATURTDAY WORK
        If TM.SAT_WORK And TM.SHIFTS_SAT > 0 Then
            ' A shift that is off is never assigned during a scheduling run. The caller's locals
            ' then keep VB's default of 0, which Schedule_Task treats as no weekend work.
            ProductionRate(MyN, nGEN, nSUB, False, TM, EFF_1, MyW, ST, C, mYI, 1, PROD_SAT, C_SAT, U_CC, WallLength, EXC_HEIGHT)
        End If
        ' SUNDAY WORK
        If TM.SUN_WORK And TM.SHIFTS_SUN > 0 Then
            ProductionRate(MyN, nGEN, nSUB, False, TM, EFF_1, MyW, ST, C, mYI, 2, PROD_SUN, C_SUN, U_CC, WallLength, EXC_HEIGHT)
        End If

    End Sub

    ''' <summary>
    ''' Finishes each stage's excavation cost from its parts and builds running totals (the T
    ''' fields) over the stage list.
    ''' </summary>
    Public Sub SUM_EXC_COSTS_1(ByRef ST As List(Of Stage), ByRef C As COST)
        ' CALCULATES TOTAL EXCACATION (CASCADABLE OR LEVEL) COST-TIME CURVES
        Dim i As Integer
        Dim MyN_1 As Integer
        ' The loop order matters: each stage's totals read the previous stage's totals, which must
        ' already be computed.
        For i = 0 To ST.Count - 1
            ' Stage 0 is cleared, so any costs stored there are discarded and the running totals
            ' effectively start from stage 1.
            If i = 0 Then
                ' INITIALIZE TO ZERO
                ST(i).Cost_S.Cexc = 0
                ST(i).Cost_S.Cexc_Back = 0
                ST(i).Cost_S.Cexc_BackI = 0
                ST(i).Cost_S.Cexc_BackM = 0
                ST(i).Cost_S.Cexc_Comp = 0
                ST(i).Cost_S.Cexc_Cont = 0
                ST(i).Cost_S.Cexc_Soil = 0
                ST(i).Cost_S.Cexc_Rock = 0
                ST(i).Cost_S.Cexc_Haul = 0

                '
                ST(i).Cost_S.CexcT = 0
                ST(i).Cost_S.Cexc_BackT = 0
                ST(i).Cost_S.Cexc_BackIT = 0
                ST(i).Cost_S.Cexc_BackMT = 0
                ST(i).Cost_S.Cexc_CompT = 0
                ST(i).Cost_S.Cexc_ContT = 0
                ST(i).Cost_S.Cexc_SoilT = 0
                ST(i).Cost_S.Cexc_RockT = 0
                ST(i).Cost_S.Cexc_HaulT = 0

            Else
                ' total backfill cost is measured cost plus  instrumentaton at excavation face
                ST(i).Cost_S.Cexc_Back = ST(i).Cost_S.Cexc_BackI + ST(i).Cost_S.Cexc_Back
                ' Because the sum is written back into Cexc_Back, running this pass again on the
                ' same stages adds Cexc_BackI a second time.
                MyN_1 = i - 1
                ' The contamination surcharge is the soil plus rock cost times the MC entry at
                ' ContaminationM minus one, e.g. costs 1000 and 500 with an entry of 1.2 give 300.
                ST(i).Cost_S.Cexc_Cont = (ST(i).Cost_S.Cexc_Soil + ST(i).Cost_S.Cexc_Rock) * (C.C_EXC.MC(C.C_EXC.ContaminationM) - 1)
                ' The stage's excavation cost combines backfill, Comp, soil, rock, contamination
                ' and hauling, including any downtime already added to soil, rock or hauling.
                ST(i).Cost_S.Cexc = ST(i).Cost_S.Cexc_Back + ST(i).Cost_S.Cexc_Comp + ST(i).Cost_S.Cexc_Soil + ST(i).Cost_S.Cexc_Rock + ST(i).Cost_S.Cexc_Cont +
                ST(i).Cost_S.Cexc_Haul

                ' Each total is the previous stage's total plus this stage's cost, e.g. stage
                ' costs 0, 100 and 50 give CexcT values of 0, 100 and 150.
                ST(i).Cost_S.CexcT = ST(MyN_1).Cost_S.CexcT + ST(i).Cost_S.Cexc
                ST(i).Cost_S.Cexc_BackT = ST(MyN_1).Cost_S.Cexc_BackT + ST(i).Cost_S.Cexc_Back
                ST(i).Cost_S.Cexc_BackIT = ST(MyN_1).Cost_S.Cexc_BackIT + ST(i).Cost_S.Cexc_BackI
                ST(i).Cost_S.Cexc_BackMT = ST(MyN_1).Cost_S.Cexc_BackMT + ST(i).Cost_S.Cexc_BackM
                ST(i).Cost_S.Cexc_CompT = ST(MyN_1).Cost_S.Cexc_CompT + ST(i).Cost_S.Cexc_Comp
                ST(i).Cost_S.Cexc_ContT = ST(MyN_1).Cost_S.Cexc_ContT + ST(i).Cost_S.Cexc_Cont
                ST(i).Cost_S.Cexc_SoilT = ST(MyN_1).Cost_S.Cexc_SoilT + ST(i).Cost_S.Cexc_Soil
                ST(i).Cost_S.Cexc_RockT = ST(MyN_1).Cost_S.Cexc_RockT + ST(i).Cost_S.Cexc_Rock
                ST(i).Cost_S.Cexc_HaulT = ST(MyN_1).Cost_S.Cexc_HaulT + ST(i).Cost_S.Cexc_Haul
            End If
        Next i
    End Sub

End Module
End Namespace
