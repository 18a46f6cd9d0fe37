' Reads and writes a construction team's crew setup, and works out crew output and cost per stage.
' TEAM_From_String walks a text buffer with a shared position index. It fills the schedule
' settings, the three-level crew tree (general group, subgroup, crew) and the per-stage active
' flags, and it calls Crew_From_String for each crew line, which mirrors Crew_To_String.
' ProductionRate and CrewDensityEff read that tree with a stage index and return production, daily
' cost, unit cost and a crowding factor. The stage routines keep every IsActive array at all three
' levels sized and ordered like the stage list.
Imports DEEPEX2014
Namespace DEEPEX2014
Partial Module MOD_ProjectManagement

#Region "CREWS CONFIGURATION"
    ''' <summary>
    ''' Parses from position n and leaves n just past the last value read, so the caller can keep
    ''' reading after it. Values on a row are split by DIVS and rows end with vbNewLine. Each step
    ''' adds the value length plus 1 for DIVS, so DIVS is taken as one character, or plus 2 for the
    ''' two-character line break. A missing delimiter makes IndexOf return -1 and Substring throw.
    ''' </summary>
    Sub TEAM_From_String(ByRef e As String, ByRef n As Integer, ByRef T As ConstructionTeam, ByRef DIVS As String)
        Dim i, j, i1, i2, n1, NG As Integer
        Dim c As Integer
        Dim txt As String
        Dim s As String
        Dim sDIV As Integer

        ' First row holds four values: down-time and overlap settings, with the last one ended by
        ' the line break.
        i = e.IndexOf(DIVS, n)
        txt = e.Substring(n, i - n)
        T.EXC_ChargeDownTime = CBool(txt)
        n += (txt.Length + 1)

        i = e.IndexOf(DIVS, n)
        txt = e.Substring(n, i - n)
        T.EXC_Toverlap = CDbl(txt)
        n += (txt.Length + 1)

        i = e.IndexOf(DIVS, n)
        txt = e.Substring(n, i - n)
        T.TB_ChargeDownTime = CBool(txt)
        n += (txt.Length + 1)

        i = e.IndexOf("" + vbNewLine, n)
        txt = e.Substring(n, i - n)
        T.Use_EXC_Overlap = CBool(txt)
        n += txt.Length + 2


        ' Second row holds five values: wall delay and slab curing settings.
        i = e.IndexOf(DIVS, n)
        txt = e.Substring(n, i - n)
        T.Use_Wall_Delay_ALL = CBool(txt)
        n += (txt.Length + 1)

        i = e.IndexOf(DIVS, n)
        txt = e.Substring(n, i - n)
        T.Use_Wall_CONC_Delay = CBool(txt)
        n += (txt.Length + 1)

        i = e.IndexOf(DIVS, n)
        txt = e.Substring(n, i - n)
        T.Wall_Tdelay = CDbl(txt)
        n += (txt.Length + 1)

        i = e.IndexOf(DIVS, n)
        txt = e.Substring(n, i - n)
        T.SLABS_UseCuring = CBool(txt)
        n += (txt.Length + 1)

        i = e.IndexOf("" + vbNewLine, n)
        txt = e.Substring(n, i - n)
        T.Slabs_Tcuring = CDbl(txt)
        n += (txt.Length + 2)





        ' Third row holds the overtime factor and its on/off flag for regular days, Saturdays and
        ' Sundays.
        i = e.IndexOf(DIVS, n)
        txt = e.Substring(n, i - n)
        T.OVER_REG = CDbl(txt)
        n += (txt.Length + 1)

        i = e.IndexOf(DIVS, n)
        txt = e.Substring(n, i - n)
        T.OVER_REG_USE = CBool(txt)
        n += (txt.Length + 1)

        i = e.IndexOf(DIVS, n)
        txt = e.Substring(n, i - n)
        T.OVER_SAT = CDbl(txt)
        n += (txt.Length + 1)

        i = e.IndexOf(DIVS, n)
        txt = e.Substring(n, i - n)
        T.OVER_SAT_USE = CBool(txt)
        n += (txt.Length + 1)

        i = e.IndexOf(DIVS, n)
        txt = e.Substring(n, i - n)
        T.OVER_SUN = CDbl(txt)
        n += (txt.Length + 1)

        i = e.IndexOf("" + vbNewLine, n)
        txt = e.Substring(n, i - n)
        T.OVER_SUN_USE = CBool(txt)
        n += (txt.Length + 2)

        ' Fourth row holds the shift counts per day type, with the Saturday and Sunday work flags
        ' between them.
        i = e.IndexOf(DIVS, n)
        txt = e.Substring(n, i - n)
        T.SHIFTS_REG = CDbl(txt)
        n += (txt.Length + 1)

        i = e.IndexOf(DIVS, n)
        txt = e.Substring(n, i - n)
        T.SAT_WORK = CBool(txt)
        n += (txt.Length + 1)

        i = e.IndexOf(DIVS, n)
        txt = e.Substring(n, i - n)
        T.SHIFTS_SAT = CDbl(txt)
        n += (txt.Length + 1)

        i = e.IndexOf(DIVS, n)
        txt = e.Substring(n, i - n)
        T.SUN_WORK = CBool(txt)
        n += (txt.Length + 1)

        i = e.IndexOf("" + vbNewLine, n)
        txt = e.Substring(n, i - n)
        T.SHIFTS_SUN = CDbl(txt)
        n += (txt.Length + 2)
        '===============================================================
        'READ GENERAL CREWS
        i = e.IndexOf("" + vbNewLine, n)
        txt = e.Substring(n, i - n)
        ' NG is an upper bound, not a count: a stored 2 gives three general groups, indices 0 to
        ' 2. The subgroup and crew numbers that follow are upper bounds in the same way.
        NG = CInt(txt)
        n += (txt.Length + 2)


        ReDim Preserve T.Crews(NG)
        For i2 = 0 To NG

            i = e.IndexOf("" + vbNewLine, n)
            txt = e.Substring(n, i - n)
            i1 = CInt(txt)
            ReDim Preserve T.Crews(i2).SubCrews(i1)
            n += (txt.Length + 2)

            For j = 0 To i1

                i = e.IndexOf("" + vbNewLine, n)
                txt = e.Substring(n, i - n)
                n1 = CInt(txt)
                ' Crews and Ncrews are kept the same length, since Ncrews(k) holds how many of
                ' crew k are used.
                ReDim Preserve T.Crews(i2).SubCrews(j).Crews(n1)
                ReDim Preserve T.Crews(i2).SubCrews(j).Ncrews(n1)
                n += (txt.Length + 2)

                ' Each crew takes two lines: first its multiplier line, then the tab-separated
                ' crew line read by Crew_From_String, which advances n itself.
                For k = 0 To n1
                    i = e.IndexOf("" + vbNewLine, n)
                    txt = e.Substring(n, i - n)
                    T.Crews(i2).SubCrews(j).Ncrews(k) = CInt(txt)
                    n += (txt.Length + 2)

                    Crew_From_String(e, n, T.Crews(i2).SubCrews(j).Crews(k), DIVS)

                Next
            Next
        Next


        'READ CREWS ACTIVE
        i = e.IndexOf("" + vbNewLine, n)
        txt = e.Substring(n, i - n)
        ' c is the upper stage index of every IsActive array, so each flag row holds c + 1 flags
        ' separated by DIVS.
        c = CInt(txt)
        n += (txt.Length + 2)

        ' Flags are stored depth first. Each general group has its own row, then each of its
        ' subgroups has a row followed by one row per crew in it. The text must list them in that
        ' order.
        For i2 = 0 To NG

            ReDim Preserve T.Crews(i2).IsActive(c)

            For zz = 0 To c

                ' Only the last flag of a row is followed by the line break, so the delimiter and
                ' its length switch when zz equals c.
                If zz < c Then
                    s = DIVS
                    sDIV = 1
                Else
                    s = vbNewLine
                    sDIV = 2
                End If

                i = e.IndexOf("" + s, n)
                txt = e.Substring(n, i - n)

                ' For general-group flags only, a value CBool rejects is caught here and n is not
                ' advanced.
                Try
                    T.Crews(i2).IsActive(zz) = CBool(txt)
                    n += (txt.Length + sDIV)
                Catch ex As Exception
                    n = n
                End Try

            Next

            For j = 0 To T.Crews(i2).SubCrews.GetUpperBound(0)

                ReDim Preserve T.Crews(i2).SubCrews(j).IsActive(c)

                For zz = 0 To c
                    If zz < c Then
                        s = DIVS
                        sDIV = 1
                    Else
                        s = vbNewLine
                        sDIV = 2
                    End If

                    i = e.IndexOf("" + s, n)
                    txt = e.Substring(n, i - n)

                    T.Crews(i2).SubCrews(j).IsActive(zz) = CBool(txt)
                    n += (txt.Length + sDIV)

                Next

                For k = 0 To T.Crews(i2).SubCrews(j).Crews.GetUpperBound(0)

                    ReDim Preserve T.Crews(i2).SubCrews(j).Crews(k).IsActive(c)


                    For zz = 0 To c
                        If zz < c Then
                            s = DIVS
                            sDIV = 1
                        Else
                            s = vbNewLine
                            sDIV = 2
                        End If

                        i = e.IndexOf("" + s, n)
                        txt = e.Substring(n, i - n)

                        T.Crews(i2).SubCrews(j).Crews(k).IsActive(zz) = CBool(txt)
                        n += (txt.Length + sDIV)

                    Next


                Next
            Next

        Next


    End Sub
    ''' <summary>
    ''' Reads one crew line: six tab-ended fields, then INST ended by the line break, with n moved
    ''' past the break. The field order must match Crew_To_String. PROD, MAT and INST go through
    ''' CDbl, which reads numbers by the current culture.
    ''' </summary>
    Sub Crew_From_String(ByRef e As String, ByRef n As Integer, ByRef C As Crew, ByRef DIVS As String)
        Dim i As Integer
        Dim txt As String

        i = n
        i = e.IndexOf("" + vbTab, n) : txt = e.Substring(n, i - n) : C.ID = txt : n += (txt.Length + 1)
        i = e.IndexOf("" + vbTab, n) : txt = e.Substring(n, i - n) : C.Name = txt : n += (txt.Length + 1)
        i = e.IndexOf("" + vbTab, n) : txt = e.Substring(n, i - n) : C.DES = txt : n += (txt.Length + 1)
        i = e.IndexOf("" + vbTab, n) : txt = e.Substring(n, i - n) : C.PROD = CDbl(txt) : n += (txt.Length + 1)
        i = e.IndexOf("" + vbTab, n) : txt = e.Substring(n, i - n) : C.UN = (txt) : n += (txt.Length + 1)
        i = e.IndexOf("" + vbTab, n) : txt = e.Substring(n, i - n) : C.MAT = CDbl(txt) : n += (txt.Length + 1)
        i = e.IndexOf("" + vbNewLine, n) : txt = e.Substring(n, i - n) : C.INST = CDbl(txt) : n += (txt.Length + 2)

    End Sub

    ''' <summary>
    ''' Appends one crew as a line in the order Crew_From_String reads it. CStr writes numbers by
    ''' the current culture, so the text reads back under the same settings. A text field holding a
    ''' tab or line break would shift the fields on reading.
    ''' </summary>
    Sub Crew_To_String(ByRef e As String, ByRef C As Crew, ByRef DIVS As String)


        e = e + C.ID + vbTab
        e = e + C.Name + vbTab
        e = e + C.DES + vbTab
        e = e + CStr(C.PROD) + vbTab
        e = e + C.UN + vbTab
        e = e + CStr(C.MAT) + vbTab
        e = e + CStr(C.INST) + "" + vbNewLine

    End Sub

    ''' <summary>
    ''' Returns, through ByRef outputs, one crew subgroup's daily production PROD, its cost DAILY_C
    ''' and its cost per unit UNIT_C. These are for stage MyN and day Type (0 regular, 1 Saturday, 2
    ''' Sunday). The incoming PROD value is discarded. For group 0 the subgroup is chosen from the
    ''' wall, so the passed nSUB is overwritten.
    ''' </summary>
    Sub ProductionRate(ByRef MyN As Integer, ByVal nGEN As Integer, ByVal nSUB As Integer, ByVal useALT As Boolean, ByRef T As ConstructionTeam, ByRef EFF_A As Double, ByRef MyW As Wall, ByRef ST As List(Of Stage), ByRef C As COST, ByRef MyI As ProjectInformation, ByRef Type As Integer, ByRef PROD As Double, ByRef DAILY_C As Double, ByRef UNIT_C As Double, ByRef WallLength As Double, ByRef Hexc As Double)

        Dim MA As Double

        'DEFINE AREAFACTOR 
        Dim AF, MB, MC, MD As Double
        AF = 1.0
        Dim USEAF, NO_1 As Boolean
        USEAF = False
        NO_1 = False


        ' nGEN picks the general group. Walls, and excavation when nSUB is 0 or 1, load the
        ' size-factor inputs MA to MD. Every other case leaves USEAF False, so AF stays 1 before
        ' EFF_A.
        Select Case nGEN
            Case 0 'WALL CASE FOR ALL TYPES
                MB = C.C_WALL.f
                MC = C.C_WALL.m
                USEAF = C.C_WALL.Use_SizeFactors
                NO_1 = C.C_WALL.DoNotAllowLessThan1
                ' Wall types map to subgroups: type 0 to 0 or 1 by SHP_Type, type 1 to 2 or 3,
                ' type 2 to 4, type 3 to 5, and types 4 and 5 to 6, or to 7 when useALT is set.
                Select Case MyW.WallType
                    Case 0
                        Select Case C.C_WALL.SHP_Type
                            Case 0
                                nSUB = 0
                                MA = MyW.Beam.D

                                MD = C.C_WALL.SP_ST_D

                            Case 1
                                nSUB = 1
                                ' W is scaled by 12 under unit system 1 and by 100 under system 2.
                                ' Any other system value leaves MA at 0.
                                Select Case MyI.UnitSystem
                                    Case 1
                                        MA = MyW.W * 12.0
                                    Case 2
                                        MA = MyW.W * 100.0

                                End Select

                                MD = C.C_WALL.SP_ST_D


                        End Select
                    Case 1
                        Select Case C.C_WALL.SHP_Type
                            Case 0
                                nSUB = 2
                            Case 1
                                nSUB = 3
                        End Select
                        MA = WallLength
                        MD = C.C_WALL.SHP_ST_D
                    Case 2
                        nSUB = 4
                        Select Case MyI.UnitSystem
                            Case 1
                                MA = MyW.W * 12.0
                            Case 2
                                MA = MyW.W * 100.0

                        End Select

                        MD = C.C_WALL.SCP_ST_D


                    Case 3
                        nSUB = 5

                        Select Case MyI.UnitSystem
                            Case 1
                                MA = MyW.W * 12.0
                            Case 2
                                MA = MyW.W * 100.0

                        End Select

                        MD = C.C_WALL.SCP_ST_D


                    Case 4

                        nSUB = 6

                        If useALT Then
                            nSUB = 7
                        End If

                        MA = WallLength
                        MD = C.C_WALL.SHP_ST_D
                    Case 5 'PV
                        nSUB = 6
                        If useALT Then
                            nSUB = 7
                        End If
                        MA = WallLength
                        MD = C.C_WALL.SHP_ST_D


                End Select

            Case 1 'GENERIC EXCAVATION

                If nSUB <= 1 Then

                    MB = C.C_EXC.f
                    MC = C.C_EXC.m
                    MA = Hexc
                    MD = C.C_EXC.ST_D

                    USEAF = C.C_EXC.Use_Sizefactors

                End If

            Case 2 'ALL OTHER CONCRETE

                MA = 1.0
                MD = 1.0
                MC = 2.0
                MB = 1.0
                NO_1 = False
        End Select


        ' The Size_M result is inverted before use, so a result of 2 halves production: AF = 0.5 *
        ' EFF_A.
        If USEAF = True Then
            AF = Size_M(MC, MA, MD, MB, NO_1)
            AF = (1 / AF)
        End If
        AF = AF * EFF_A






        Dim Nc As Integer
        ' Only crews flagged active for this stage count. PROD sums each crew's output times its
        ' multiplier, and DAILY_BASE adds the same product priced at INST. For example, two crews
        ' of 50 at INST 20 give PROD 100 and DAILY_BASE 2000.
        Nc = T.Crews(nGEN).SubCrews(nSUB).Crews.GetUpperBound(0)

        Dim DAILY_BASE As Double = 0.0
        PROD = 0.0
        For i = 0 To Nc
            If T.Crews(nGEN).SubCrews(nSUB).Crews(i).IsActive(MyN) = True Then
                PROD = PROD + T.Crews(nGEN).SubCrews(nSUB).Crews(i).PROD * T.Crews(nGEN).SubCrews(nSUB).Ncrews(i)

                DAILY_BASE = DAILY_BASE + (T.Crews(nGEN).SubCrews(nSUB).Crews(i).PROD * T.Crews(nGEN).SubCrews(nSUB).Ncrews(i) * T.Crews(nGEN).SubCrews(nSUB).Crews(i).INST)
            End If
        Next
        Dim f1, f2, f3 As Double
        f1 = 1.0 : f2 = 1.0 : f3 = 1.0

        ' Shift efficiencies are percentages. Flag 0 pairs with SHIFT_EFF(1), flag 1 with
        ' SHIFT_EFF(2) and flag 2 with SHIFT_EFF(3). f1 applies to the second shift, f2 to the
        ' third, and f3 to Sunday output.
        If T.SHIFT_EFF_USE(0) = True Then
            f1 = CDbl(T.SHIFT_EFF(1)) / 100.0
        End If

        If T.SHIFT_EFF_USE(1) = True Then
            f2 = CDbl(T.SHIFT_EFF(2)) / 100.0
        End If

        If T.SHIFT_EFF_USE(2) = True Then
            f3 = CDbl(T.SHIFT_EFF(3)) / 100.0
        End If


        Dim thePROD As Double = 0.0
        Dim theDAILY As Double = 0.0
        Dim theUNIT As Double = 0.0

        Dim SH, SH1, SH2, SH3 As Double

        ' SH is the shift count for the day type. A day not worked jumps to EXITNOW with all three
        ' results still 0.
        Select Case Type
            Case 0
                SH = T.SHIFTS_REG
            Case 1
                SH = T.SHIFTS_SAT
                If T.SAT_WORK = False Then
                    SH = 0.0
                    GoTo EXITNOW
                End If
            Case 2
                SH = T.SHIFTS_SUN

                If T.SUN_WORK = False Then
                    SH = 0.0
                    GoTo EXITNOW
                End If
        End Select

        ' Splits SH into first, second and third shift shares: SH 2.5 gives 1, 1 and 0.5. Any SH
        ' up to 1, even 0.5, counts as one full first shift, and above 3 all shares stay 0.
        If SH <= 1 Then
            SH1 = 1.0 : SH2 = 0.0 : SH3 = 0.0
        End If

        If SH > 1 And SH <= 2 Then
            SH1 = 1.0 : SH2 = SH - 1.0 : SH3 = 0.0
        End If

        If SH > 2 And SH <= 3 Then
            SH1 = 1.0 : SH2 = 1.0 : SH3 = SH - 2.0
        End If

        'THE PRODUCTION WITH NO FACTORS
        thePROD = PROD * (SH1 * 1.0 + SH2 * f1 + SH3 * f2)
        Dim PROD1, PROD2, PROD3 As Double
        PROD1 = PROD * SH1 * AF
        PROD2 = PROD * SH2 * AF
        PROD3 = PROD * SH3 * AF

        ' f3 scales output for Type 2, and also for Type 3, which no case above sets, so its SH
        ' stays 0 and counts as one shift.
        If Type = 2 Or Type = 3 Then
            thePROD = thePROD * f3
            PROD1 = PROD1 * f3
            PROD2 = PROD2 * f3
            PROD3 = PROD3 * f3
        End If

        ' AF scales production only. The cost below does not use it, so a lower AF raises the unit
        ' cost.
        thePROD = thePROD * AF

        Dim ov_REG, ov_SAT, ov_SUN As Double
        ov_REG = 1.0
        ov_SAT = 1.0
        ov_SUN = 1.0


        Dim ov2, ov3 As Double
        ov2 = 1.0
        ov3 = 1.0


        Dim deltaCOST As Double
        Dim DEL_COST1, DEL_COST2, DEL_COST3 As Double 'COST
        deltaCOST = 0.0
        theUNIT = 0.0

        ' On regular days ov3 prices the second and third shifts while the first stays at base
        ' rate. On Saturday and Sunday both ov2 and ov3 take the factor, so every shift is paid at
        ' it.
        Select Case Type
            Case 0
                If T.OVER_REG_USE = True Then
                    ov_REG = T.OVER_REG
                    ov3 = ov_REG
                End If
            Case 1
                If T.OVER_SAT_USE = True Then
                    ov_SAT = T.OVER_SAT
                    ov3 = ov_SAT
                    ov2 = ov_SAT
                End If
            Case 2
                If T.OVER_SUN_USE = True Then
                    ov_SUN = T.OVER_SUN
                    ov3 = ov_SUN
                    ov2 = ov_SUN
                End If
        End Select

        ' Each shift costs DAILY_BASE times its share times its overtime factor. With DAILY_BASE
        ' 1000, SH 2.5 and OVER_REG 1.5 on a regular day, the total is 1000 + 1500 + 750 = 3250.
        If SH1 <= 1 Then

            DEL_COST1 = DAILY_BASE * SH1 * ov2 : deltaCOST = DEL_COST1 * SH1

        End If

        If SH2 >= 0 Then
            DEL_COST2 = DAILY_BASE * SH2 * ov3 : deltaCOST = DEL_COST2 * SH2
        End If

        If SH3 >= 0 Then
            DEL_COST3 = DAILY_BASE * SH3 * ov3 : deltaCOST = DEL_COST3 * SH3
        End If


        theDAILY = DEL_COST1 + DEL_COST2 + DEL_COST3
        ' Continuing the example with AF 1, the unit cost is 3250 / 230, about 14.13. With no
        ' active crews both parts are 0, and the Double division returns NaN rather than raising
        ' an error.
        theUNIT = theDAILY / thePROD


EXITNOW:
        PROD = thePROD
        DAILY_C = theDAILY
        UNIT_C = theUNIT

    End Sub

    ''' <summary>
    ''' Returns a factor from 0 to 1 that cuts output when the working area per crew is small. MyA
    ''' is ByRef: it may be recomputed from the stage surfaces and is then divided by the crew count
    ''' in place, so the caller sees the per-crew area when the effect applies.
    ''' </summary>
    Function CrewDensityEff(ByRef MyN As Integer, ByRef nGEN As Integer, ByRef nSUB As Integer, ByRef T As ConstructionTeam, ByRef MyW As Wall, ByRef ST As List(Of Stage), ByRef DR_Side As Integer, ByRef C As COST, ByRef MyA As Double, CalculateArea As Boolean) As Double
        CrewDensityEff = 1

        If CalculateArea = True Then


            ' DR_Side -1 takes the span of the right surface from its first to its last point.
            ' DR_Side 1 takes MyW.W less the first left-surface X. Other values keep the passed
            ' MyA.
            Select Case DR_Side

                Case Is = -1

                    MyA = ST(MyN).SurfaceR(ST(MyN).SurfaceR.GetUpperBound(0)).X - ST(MyN).SurfaceR(0).X


                Case Is = 1

                    MyA = MyW.W - ST(MyN).SurfaceL(0).X

            End Select

            ' When Use_Length is set, the width is scaled by Exc_L.
            If C.Use_Length = True Then
                MyA = MyA * C.Exc_L
            End If

        End If


        Dim j, k As Integer
        Dim Ncrews As Integer
        Dim NDEN As Integer

        ' This counts the crew entries in the subgroup, not their Ncrews multipliers.
        Ncrews = T.Crews(nGEN).SubCrews(nSUB).Crews.GetUpperBound(0) + 1


        Select Case nGEN


            Case 0 'WALLS

                NDEN = Ncrews

                If T.Crews(nGEN).IsActive(MyN) Then
                    NDEN = Ncrews
                End If

            Case 1 'CONCRETE
                NDEN = Ncrews

                ' Group 1 adds the multipliers of every active subgroup 0 to 2 of group 2. Group 2
                ' adds those of active subgroups 0 and 1 of group 1 in the same way. Group 0
                ' counts only its own crews.
                If T.Crews(2).IsActive(MyN) Then


                    For j = 0 To 2
                        If T.Crews(2).SubCrews(j).IsActive(MyN) Then
                            For k = 0 To T.Crews(2).SubCrews(j).Ncrews.GetUpperBound(0)
                                NDEN = NDEN + T.Crews(2).SubCrews(j).Ncrews(k)
                            Next
                        End If
                    Next

                End If

            Case 2

                NDEN = Ncrews


                If T.Crews(1).IsActive(MyN) Then
                    For j = 0 To 1
                        If T.Crews(1).SubCrews(j).IsActive(MyN) Then
                            For k = 0 To T.Crews(1).SubCrews(j).Ncrews.GetUpperBound(0)
                                NDEN = NDEN + T.Crews(1).SubCrews(j).Ncrews(k)
                            Next
                        End If
                    Next

                End If

        End Select

        'FIXING DENSITY EFFECT
        If T.Crews(nGEN).UseEFF = True And T.Crews(nGEN).IsActive(MyN) = True Then
            ' The factor ramps linearly between EF0 and EF1. Example: with EF0 10 and EF1 30, an
            ' area of 100 over 5 crews gives 20 and a factor of (20 - 10) / 20 = 0.5, while 200
            ' over 5 gives 40 and a factor of 1.
            MyA = MyA / NDEN
            If MyA <= T.Crews(nGEN).EF0 Then
                CrewDensityEff = 0.0
            End If

            If MyA > T.Crews(nGEN).EF0 And MyA <= T.Crews(nGEN).EF1 Then
                CrewDensityEff = ((MyA - T.Crews(nGEN).EF0) / (T.Crews(nGEN).EF1 - T.Crews(nGEN).EF0))
            End If

            If MyA > T.Crews(nGEN).EF1 Then
                CrewDensityEff = 1.0
            End If
        End If


    End Function

#Region "CREWS StageOperations"

    ''' <summary>
    ''' Sizes every IsActive array at all three levels to one flag per stage in ST. Preserve keeps
    ''' existing flags, new ones start False, and a shorter list drops the trailing ones.
    ''' </summary>
    Sub Redim_ContructionTeamForStages(ByRef T As ConstructionTeam, ByRef ST As List(Of Stage))
        Dim Ns As Integer = ST.Count - 1
        Dim NG As Integer
        NG = T.Crews.GetUpperBound(0)

        For q = 0 To NG

            ReDim Preserve T.Crews(q).IsActive(0 To Ns)

            For i = 0 To T.Crews(q).SubCrews.GetUpperBound(0)

                ReDim Preserve T.Crews(q).SubCrews(i).IsActive(0 To Ns)

                Dim NC As Integer
                NC = T.Crews(q).SubCrews(i).Crews.GetUpperBound(0)
                For j = 0 To NC
                    ReDim Preserve T.Crews(q).SubCrews(i).Crews(j).IsActive(0 To Ns)
                Next j

            Next i

        Next q

    End Sub

    ''' <summary>
    ''' Sets stage MyN's flag to MyVAL throughout the tree. MyN must be within every IsActive array.
    ''' </summary>
    Sub Reset_ConstructionTeamActive(ByRef MyN As Integer, ByRef T As ConstructionTeam, ByRef MyVAL As Boolean)

        Dim NS As Integer = T.Crews(0).IsActive.GetUpperBound(0)

        For q = 0 To T.Crews.GetUpperBound(0)

            T.Crews(q).IsActive(MyN) = MyVAL

            For i = 0 To T.Crews(q).SubCrews.GetUpperBound(0)

                T.Crews(q).SubCrews(i).IsActive(MyN) = MyVAL

                Dim NC As Integer
                NC = T.Crews(q).SubCrews(i).Crews.GetUpperBound(0)
                For j = 0 To NC
                    T.Crews(q).SubCrews(i).Crews(j).IsActive(MyN) = MyVAL
                Next j

            Next i

        Next q

    End Sub

    ''' <summary>
    ''' nS is the new upper stage index, not a count. Every IsActive array is resized to 0..nS and
    ''' its last slot set to VAL. With SetSameAsBefore that slot instead copies slot nS - 1, which
    ''' needs nS to be at least 1.
    ''' </summary>
    Sub Add_StageForCrews(ByRef T As ConstructionTeam, ByRef nS As Integer, ByVal VAL As Boolean, ByVal SetSameAsBefore As Boolean)

        Dim NG As Integer


        NG = T.Crews.GetUpperBound(0)
        Dim NsS, NC, NWC As Integer
        NsS = nS
        For q = 0 To NG

            ReDim Preserve T.Crews(q).IsActive(0 To NsS)
            T.Crews(q).IsActive(NsS) = VAL

            NC = T.Crews(q).SubCrews.GetUpperBound(0)

            For i = 0 To NC

                ReDim Preserve T.Crews(q).SubCrews(i).IsActive(0 To NsS)
                T.Crews(q).SubCrews(i).IsActive(NsS) = VAL

                NWC = T.Crews(q).SubCrews(i).Crews.GetUpperBound(0)
                For j = 0 To NWC
                    ReDim Preserve T.Crews(q).SubCrews(i).Crews(j).IsActive(0 To NsS)
                    T.Crews(q).SubCrews(i).Crews(j).IsActive(NsS) = VAL
                Next j

            Next i

        Next q

        If SetSameAsBefore = True Then
            For q = 0 To NG

                T.Crews(q).IsActive(NsS) = T.Crews(q).IsActive(NsS - 1)

                NC = T.Crews(q).SubCrews.GetUpperBound(0)
                For i = 0 To NC
                    T.Crews(q).SubCrews(i).IsActive(NsS) = T.Crews(q).SubCrews(i).IsActive(NsS - 1)


                    NWC = T.Crews(q).SubCrews(i).Crews.GetUpperBound(0)
                    For j = 0 To NWC
                        T.Crews(q).SubCrews(i).Crews(j).IsActive(NsS) = T.Crews(q).SubCrews(i).Crews(j).IsActive(NsS - 1)
                    Next j


                Next i


            Next q
        End If


    End Sub
    ''' <summary>
    ''' Removes stage MyN by moving each later stage down one with Copy_StageForCrews, then trimming
    ''' the last slot. Copies run upward so each source is read before it is overwritten. Example:
    ''' with stages 0..3, deleting 1 copies 2 to 1 and 3 to 2, then keeps 0..2. The stage count is
    ''' read from group 0 only, so all arrays are taken to be the same length.
    ''' </summary>
    Sub Delete_StageForCrews(ByRef T As ConstructionTeam, ByRef MyN As Integer)
        Dim NS As Integer = T.Crews(0).IsActive.GetUpperBound(0)

        If MyN < NS Then
            For ksk = MyN To NS - 1

                Copy_StageForCrews(T, ksk + 1, ksk)

            Next ksk
        End If

        Dim NG As Integer
        Dim NPC, NWC As Integer
        NG = T.Crews.GetUpperBound(0)
        NS = NS - 1

        For q = 0 To NG

            ReDim Preserve T.Crews(q).IsActive(0 To NS)

            NPC = T.Crews(q).SubCrews.GetUpperBound(0)
            For i = 0 To NPC

                ReDim Preserve T.Crews(q).SubCrews(i).IsActive(0 To NS)


                NWC = T.Crews(q).SubCrews(i).Crews.GetUpperBound(0)
                For j = 0 To NWC
                    ReDim Preserve T.Crews(q).SubCrews(i).Crews(j).IsActive(0 To NS)
                Next j


            Next i


        Next q

    End Sub

    ''' <summary>
    ''' Copies stage n1's flags onto stage n2 at every level. Both must be valid indices.
    ''' </summary>
    Sub Copy_StageForCrews(ByRef T As ConstructionTeam, ByRef n1 As Integer, ByRef n2 As Integer)

        For q = 0 To T.Crews.GetUpperBound(0)
            T.Crews(q).IsActive(n2) = T.Crews(q).IsActive(n1)

            For i = 0 To T.Crews(q).SubCrews.GetUpperBound(0)

                T.Crews(q).SubCrews(i).IsActive(n2) = T.Crews(q).SubCrews(i).IsActive(n1)

                For j = 0 To T.Crews(q).SubCrews(i).Crews.GetUpperBound(0)
                    T.Crews(q).SubCrews(i).Crews(j).IsActive(n2) = T.Crews(q).SubCrews(i).Crews(j).IsActive(n1)
                Next j


            Next i


        Next q


    End Sub
    ''' <summary>
    ''' Appends a stage that copies the last one, then shifts the stages above MyN up one. It works
    ''' downward so no stage is overwritten before it is copied. Example: with stages 0..2 and MyN
    ''' 1, slot 3 gets 2, then 2 gets 1, giving old stages 0, 1, 1, 2, so the new stage at MyN + 1
    ''' starts as a copy of MyN.
    ''' </summary>
    Sub Insert_StageForCrews(ByRef T As ConstructionTeam, ByRef MyN As Integer)
        Dim NS As Integer
        Dim q As Integer

        NS = T.Crews(0).IsActive.GetUpperBound(0)
        NS = NS + 1
        Add_StageForCrews(T, NS, False, True)

        If NS > 1 And MyN < NS Then

            For q = NS To MyN + 1 Step -1
                Copy_StageForCrews(T, q - 1, q)
            Next q

        End If

    End Sub


#End Region
#End Region


End Module
End Namespace
