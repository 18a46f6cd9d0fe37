' Builds the string grids that the cost report draws, either for one excavation stage (support
' items and dewatering) or for all stages at once (excavation and walers), and turns per-stage
' costs into a dated cumulative-cost curve. Each table routine fills a two-dimensional String
' array. It writes unit labels chosen by MyI.UnitSystem and values rounded with Math.Round, which
' are converted to text on assignment. The single-stage tables over-allocate the second dimension
' and trim it with ReDim Preserve once the last row is known. The all-stage tables size the array
' from the stage count up front. Draw_DewateringCostTable shows the required call order: prepare
' the grid first, then hand it with a heading to DrawTable.
Namespace DEEPEX2014
Partial Module MOD_COST

    ''' <summary>
    ''' Fills S with the support items of one stage, taken from SC. The first index picks the column
    ''' (item, unit, quantity, material, labor, total). The second index steps through the caption
    ''' row, the description and currency row, and one row per item.
    ''' </summary>
    Public Sub Cost_PrepareSupportCostTable(ByRef S(,) As String, ByRef MyN As Integer, ByRef SC As StageCost, ByRef C As COST, ByRef MyI As ProjectInformation)
        ' Reserves rows 0 to 15, but only rows 0 to 12 are written (two caption rows plus eleven
        ' items), so the final ReDim Preserve removes the spare rows.
        ReDim S(5, 15)
        Dim iCOL As Integer
        Dim US1 As String
        Dim US2 As String
        Dim US3 As String
        ' A UnitSystem of 1 gives imperial labels and any other value gives metric ones. Only the
        ' labels change here; the quantities in SC are shown as they stand.
        Select Case MyI.UnitSystem
            Case Is = 1
                US1 = "Tons"
                US2 = "ft"
                US3 = "C.Y."
            Case Else
                US1 = "Ton"
                US2 = "m"
                US3 = "m3"
        End Select
        'Cap the columns
        S(0, 0) = "Item"
        S(1, 0) = "Unit"
        S(2, 0) = "Quantity"
        S(3, 0) = "Material"
        S(4, 0) = "Labor"
        S(5, 0) = "Total Cost"
        iCOL = 1
        S(0, iCOL) = "Description"
        S(1, iCOL) = " - "
        S(2, iCOL) = " "
        ' The material, labor and total columns all carry the currency designation from C.CUR.DES.
        S(3, iCOL) = "Cost (" & C.CUR.DES & ")"
        S(4, iCOL) = "Cost (" & C.CUR.DES & ")"
        S(5, iCOL) = "Cost (" & C.CUR.DES & ")"
        iCOL += 1
        S(0, iCOL) = "Tieback Strands"
        S(1, iCOL) = US1
        ' Math.Round returns a Double, and storing it in a String element relies on implicit
        ' conversion, so the text follows the current culture's number format.
        S(2, iCOL) = Math.Round(SC.Qtb_Wsteel, 1)
        S(3, iCOL) = Math.Round(SC.Ctb_MAT_Steel, 1)
        ' Strands carry only a material cost, so labor shows a dash and the total repeats the
        ' material figure.
        S(4, iCOL) = " - "
        S(5, iCOL) = Math.Round(SC.Ctb_MAT_Steel, 1)
        iCOL += 1
        S(0, iCOL) = "Tieback Grout"
        S(1, iCOL) = US3
        S(2, iCOL) = Math.Round(SC.Qtb_Vgrout, 1)
        S(3, iCOL) = Math.Round(SC.Ctb_MAT_Grout, 1)
        S(4, iCOL) = Math.Round(SC.Ctb_INST_Grout, 1)
        S(5, iCOL) = Math.Round(SC.Ctb_MAT_Grout + SC.Ctb_INST_Grout, 1)
        iCOL += 1
        S(0, iCOL) = "Tieback Drilled in Soil"
        S(1, iCOL) = US2
        S(2, iCOL) = Math.Round(SC.Qtb_Lsoil, 1)
        ' Drilling carries only installation cost, so material is a dash and the total equals
        ' labor.
        S(3, iCOL) = " - "
        S(4, iCOL) = Math.Round(SC.Ctb_INST_Soil, 1)
        S(5, iCOL) = Math.Round(SC.Ctb_INST_Soil, 1)
        iCOL += 1
        S(0, iCOL) = "Tieback Drilled in Rock"
        S(1, iCOL) = US2
        S(2, iCOL) = Math.Round(SC.Qtb_Lrock, 2)
        S(3, iCOL) = " - "
        S(4, iCOL) = Math.Round(SC.CTB_INST_Rock, 1)
        S(5, iCOL) = Math.Round(SC.CTB_INST_Rock, 1)
        iCOL += 1
        S(0, iCOL) = "Tieback Header Assemblies"
        S(1, iCOL) = "No."
        S(2, iCOL) = Math.Round(SC.Qtb_Nheader, 2)
        S(3, iCOL) = Math.Round(SC.Ctb_MAT_Header, 1)
        S(4, iCOL) = " - "
        S(5, iCOL) = Math.Round(SC.Ctb_MAT_Header, 1)
        iCOL += 1
        S(0, iCOL) = "Tiebacks Total"
        S(1, iCOL) = US2
        ' Quantity here is the drilled length in soil plus rock; for example, 40.5 plus 12.25
        ' gives 52.75. The costs come from SC's aggregate tieback fields rather than from adding
        ' up the rows above.
        S(2, iCOL) = Math.Round(SC.Qtb_Lsoil + SC.Qtb_Lrock, 2)
        S(3, iCOL) = Math.Round(SC.Ctb_MAT, 1)
        S(4, iCOL) = Math.Round(SC.Ctb_INST, 1)
        S(5, iCOL) = Math.Round(SC.Ctb_INST + SC.Ctb_MAT, 1)
        iCOL += 1
        S(0, iCOL) = "Struts"
        S(1, iCOL) = US1
        S(2, iCOL) = Math.Round(SC.Qstr_W, 1)
        S(3, iCOL) = Math.Round(SC.Cstr_MAT, 1)
        S(4, iCOL) = Math.Round(SC.Cstr_INST, 1)
        ' For struts, slabs and wales the total column reads SC's own total field instead of
        ' adding material and labor here.
        S(5, iCOL) = Math.Round(SC.Cstruts, 1)
        iCOL += 1
        S(0, iCOL) = "Slabs Concrete"
        S(1, iCOL) = US3
        S(2, iCOL) = Math.Round(SC.Qslab_Vconc, 1)
        S(3, iCOL) = Math.Round(SC.Cslab_MAT_Conc, 1)
        S(4, iCOL) = Math.Round(SC.Cslab_INST_Conc, 1)
        S(5, iCOL) = Math.Round(SC.Cslab_INST_Conc + SC.Cslab_MAT_Conc, 1)
        iCOL += 1
        S(0, iCOL) = "Slabs Rebar"
        S(1, iCOL) = US1
        S(2, iCOL) = Math.Round(SC.Qslab_Wrebar, 1)
        S(3, iCOL) = Math.Round(SC.Cslab_MAT_Rebar, 1)
        S(4, iCOL) = Math.Round(SC.Cslab_INST_Rebar, 1)
        S(5, iCOL) = Math.Round(SC.Cslab_INST_Rebar + SC.Cslab_MAT_Rebar, 1)

        iCOL += 1
        S(0, iCOL) = "Slabs Total"
        S(1, iCOL) = US3
        ' The slabs total uses concrete volume as its quantity; rebar weight does not enter it.
        S(2, iCOL) = Math.Round(SC.Qslab_Vconc, 1)
        S(3, iCOL) = Math.Round(SC.Cslab_MAT, 1)
        S(4, iCOL) = Math.Round(SC.Cslab_INST, 1)
        S(5, iCOL) = Math.Round(SC.Cslabs, 1)
        iCOL += 1
        S(0, iCOL) = "Wales"
        S(1, iCOL) = US1
        S(2, iCOL) = Math.Round(SC.Qwales_W, 1)
        S(3, iCOL) = Math.Round(SC.Cwales_MAT, 1)
        S(4, iCOL) = Math.Round(SC.Cwales_INST, 1)
        S(5, iCOL) = Math.Round(SC.Cwales, 1)

        ' Keeps rows 0 to 12, so any code sizing from the upper bound sees no blank trailing rows.
        ReDim Preserve S(5, iCOL)
    End Sub

    ''' <summary>
    ''' Draws the dewatering table of stage MyN at MyXo, MyYo on target. The heading shows the stage
    ''' number and SC.Time_Dewater in days.
    ''' </summary>
    Public Sub Draw_DewateringCostTable(ByRef target As Object, ByRef MyN As Integer, ByRef SC As StageCost, ByRef ST As Stage, ByRef C As COST, MyXo As Integer, MyYo As Integer, ByRef MyI As ProjectInformation)
        Dim S(,) As String = Nothing
        Dim Head As String = "Dewatering Costs Stage " & MyN & ": Duration= " & SC.Time_Dewater & " days"
        ' S starts as Nothing and gets its size from the ReDim inside the prepare routine, so this
        ' call must come before DrawTable.
        Cost_PrepareDewaterCostTable(S, MyN, SC, C, MyI)

        DrawTable(target, MyXo, MyYo, S, True, Head, 10)
    End Sub

    ''' <summary>
    ''' Uses the same layout as the support table with an extra cumulative column at index 6. The
    ''' rows are the captions, the currency line, pumps, wells and the dewatering total, so the last
    ''' row index is 4.
    ''' </summary>
    Public Sub Cost_PrepareDewaterCostTable(ByRef S(,) As String, ByRef MyN As Integer, ByRef SC As StageCost, ByRef C As COST, ByRef MyI As ProjectInformation)
        ReDim S(6, 15)
        Dim iCOL As Integer
        Dim US1 As String
        Dim US2 As String
        Dim US3 As String
        Dim US4 As String
        Select Case MyI.UnitSystem
            Case Is = 1
                US1 = "ft2"
                US2 = "Tons"
                US3 = "ft"
                US4 = "C.Y."
            Case Else
                US1 = "m2"
                US2 = "Ton"
                US3 = "m"
                US4 = "m3"
        End Select
        'Cap the columns
        S(0, 0) = "Item"
        S(1, 0) = "Unit"
        S(2, 0) = "Quantity"
        S(3, 0) = "Material"
        S(4, 0) = "Labor"
        S(5, 0) = "Stage Cost"
        S(6, 0) = "Cumulative Cost"
        iCOL = 1
        S(0, iCOL) = "Description"
        S(1, iCOL) = " - "
        S(2, iCOL) = " "
        S(3, iCOL) = "Cost (" & C.CUR.DES & ")"
        S(4, iCOL) = "Cost (" & C.CUR.DES & ")"
        S(5, iCOL) = "Cost (" & C.CUR.DES & ")"
        S(6, iCOL) = "Cost (" & C.CUR.DES & ")"
        iCOL += 1
        ' Pumps carry only labor. The stage column uses Cwtr_Pumps_I and the cumulative column
        ' uses Cwtr_Pumps_IT.
        S(0, iCOL) = SC.WTR_nPumpsACT & " Active Pumps for"
        S(1, iCOL) = "Days"
        S(2, iCOL) = Math.Round(SC.Time_Dewater, 2)
        S(3, iCOL) = " - "
        S(4, iCOL) = Math.Round(SC.Cwtr_Pumps_I, 1)
        S(5, iCOL) = Math.Round(SC.Cwtr_Pumps_I, 1)
        S(6, iCOL) = Math.Round(SC.Cwtr_Pumps_IT, 1)
        iCOL += 1
        S(0, iCOL) = Math.Round(SC.WTR_nWellsACT, 1) & " Active of " & Math.Round(SC.WTR_nWellsACT, 1) & " Wells"
        S(1, iCOL) = US3
        S(2, iCOL) = Math.Round(SC.WTR_Lwells, 1)
        S(3, iCOL) = Math.Round(SC.Cwtr_Wells_MAT, 1)
        S(4, iCOL) = Math.Round(SC.Cwtr_Wells_INST, 1)
        S(5, iCOL) = Math.Round(SC.Cwtr_Wells_INST + SC.Cwtr_Wells_MAT, 1)
        ' The wells row puts the same material-plus-installation sum in both the stage and the
        ' cumulative columns.
        S(6, iCOL) = Math.Round(SC.Cwtr_Wells_INST + SC.Cwtr_Wells_MAT, 1)

        iCOL += 1
        S(0, iCOL) = "Dewatering Cost"
        S(1, iCOL) = " - "
        S(2, iCOL) = " - "
        S(3, iCOL) = Math.Round(SC.Cwtr_Wells_MAT, 1)
        ' Labor in the total row adds well installation to pump cost, matching the two rows above.
        ' The stage and cumulative totals come from SC.Cwtr and SC.Cwtr_T.
        S(4, iCOL) = Math.Round(SC.Cwtr_Wells_INST + SC.Cwtr_Pumps_I, 1)
        S(5, iCOL) = Math.Round(SC.Cwtr, 1)
        S(6, iCOL) = Math.Round(SC.Cwtr_T, 1)

        ' Trims the row dimension to index 4.
        ReDim Preserve S(6, iCOL)
    End Sub

    ''' <summary>
    ''' Turns stepwise stage costs into a cumulative-cost-versus-time curve. On entry yT must hold
    ''' at least ST.Count + 1 running values, because stage i's cost is yT(i+1) − yT(i). On exit xT
    ''' holds the distinct, sorted start and end dates as days after DT0, and yT holds the
    ''' cumulative cost at each date, with every stage's cost spread linearly over its duration.
    ''' </summary>
    Public Sub SetGraphStageDates_And_Costs(ByRef ST As List(Of Stage), ByRef DT0 As Date, ByRef xT() As Double, ByRef yT() As Double)
        'Creo l'array con le date di inizio e fine fase, ordinate
        Dim xTmp() As Double
        Dim yTmp() As Double
        Dim iSTAGE As Integer
        Dim iPOINT As Integer
        Dim iPOINT2 As Integer
        Dim iD As Integer
        ' rT and qT hold each stage's start and end offsets in days, cT holds its cost, and yTT
        ' holds its cost per day.
        Dim rT(ST.Count - 1) As Double
        Dim qT(ST.Count - 1) As Double
        Dim cT(ST.Count - 1) As Double
        Dim yTT(ST.Count - 1) As Double
        ' Two slots per stage: the even index holds the start and the odd index holds the end.
        ReDim xTmp(2 * (ST.Count - 1) + 1)
        For iSTAGE = 0 To ST.Count - 1
            ' Subtracting OLE Automation dates gives elapsed days, with a fraction for time of
            ' day. A stage starting before DT0 yields a negative offset.
            xTmp((iSTAGE) * 2) = ST(iSTAGE).Stage_StartDate.ToOADate - DT0.ToOADate
            rT(iSTAGE) = xTmp((iSTAGE) * 2)
            xTmp((iSTAGE) * 2 + 1) = ST(iSTAGE).Stage_EndDate.ToOADate - DT0.ToOADate
            qT(iSTAGE) = xTmp((iSTAGE) * 2 + 1)
            cT(iSTAGE) = yT(iSTAGE + 1) - yT(iSTAGE)
            Try
                Dim StageDays As Double = ST(iSTAGE).Stage_EndDate.ToOADate - ST(iSTAGE).Stage_StartDate.ToOADate
                ' A zero-length stage gets a rate of 0, so its cost never enters the curve,
                ' because the later branch multiplies that rate by the zero duration.
                yTT(iSTAGE) = If(StageDays = 0, 0.0, cT(iSTAGE) / StageDays)
            Catch ex As Exception
                yTT(iSTAGE) = 0.0
            End Try
        Next iSTAGE

        'elimino le date doppie
tagloop:

        ' On each match, the later copy is removed by shifting the tail left and shrinking the
        ' array. The scan then restarts at tagloop because the bounds have changed. With a single
        ' stage iD is 1, so this pass is skipped and an equal start and end stay as two points.
        iD = xTmp.GetUpperBound(0)
        If iD > 1 Then
            For iPOINT = 0 To iD - 1
                For iPOINT2 = iPOINT + 1 To iD
                    If xTmp(iPOINT2) = xTmp(iPOINT) Then
                        For i = iPOINT2 To iD - 1
                            xTmp(i) = xTmp(i + 1)
                        Next i
                        ReDim Preserve xTmp(iD - 1)
                        GoTo tagloop
                    End If
                Next iPOINT2
            Next iPOINT
        End If

        'Le riordino in senso crescente
        iD = xTmp.GetUpperBound(0)
        ' An exchange sort into ascending order; n is at most twice the stage count.
        For iPOINT = 0 To iD - 1
            For iPOINT2 = iPOINT + 1 To iD
                If xTmp(iPOINT2) < xTmp(iPOINT) Then
                    Dim TEMP As Double = xTmp(iPOINT2)
                    xTmp(iPOINT2) = xTmp(iPOINT)
                    xTmp(iPOINT) = TEMP
                End If
            Next iPOINT2
        Next iPOINT

        'Calcolo la serie temporale delle quantita prendendo tutti gli estremi
        iD = xTmp.GetUpperBound(0)
        ' The new array starts at zeros, and each point collects contributions from every stage,
        ' so overlapping stages add together.
        ReDim yTmp(iD)

        iD = xTmp.GetUpperBound(0)
        For iSTAGE = 0 To ST.Count - 1
            For iPOINT = 0 To iD
                ' A point inside a stage's (start, end] window gets rate × days since the start. A
                ' point after the end gets the full rate × duration. A point at or before the
                ' start gets nothing. Example: stages spanning days 0–10 and 10–20 with yT = {0,
                ' 100, 300} give rates 10 and 20, points {0, 10, 20} and values 0, 100, 300.
                If xTmp(iPOINT) > rT(iSTAGE) And xTmp(iPOINT) <= qT(iSTAGE) Then
                    yTmp(iPOINT) += yTT(iSTAGE) * (xTmp(iPOINT) - rT(iSTAGE))
                ElseIf xTmp(iPOINT) > qT(iSTAGE) Then
                    yTmp(iPOINT) += yTT(iSTAGE) * (qT(iSTAGE) - rT(iSTAGE))
                End If
            Next iPOINT
        Next iSTAGE

        ' Resizes the caller's arrays to the deduplicated point count; every element is then
        ' overwritten from xTmp and yTmp.
        ReDim Preserve xT(iD)
        ReDim Preserve yT(iD)

        For i = 0 To iD
            xT(i) = xTmp(i)
            yT(i) = yTmp(i)
        Next i

    End Sub

    ''' <summary>
    ''' The first index is the quantity row (0 for stage names, 1 to 22 for values). The second
    ''' index is the column: 0 for labels, 1 to ST.Count for stages, and ST.Count + 1 for totals.
    ''' OptShortDes picks the abbreviated labels, which keep the same row order.
    ''' </summary>
    Public Sub Cost_PrepareExcavationCostTableAllStages(ByRef S(,) As String, ByRef ST As List(Of Stage), ByRef C As COST, ByRef MyI As ProjectInformation, ByRef OptShortDes As Boolean)
        Dim iSTAGE As Integer
        Dim iCOL As Integer
        ReDim S(22, ST.Count + 1)
        Dim US1 As String
        Dim ST1 As String = " (" & C.CUR.DES & ")"
        Select Case MyI.UnitSystem
            Case Is = 1
                US1 = " (CY)"
            Case Else
                US1 = " (m3)"
        End Select

        S(0, 0) = "Stage"

        If Not OptShortDes Then

            S(1, 0) = "Cumulative cost"
            S(2, 0) = "Total stage cost"
            S(3, 0) = "Excavated soil" & US1
            S(4, 0) = "Excavated rock" & US1
            S(5, 0) = "Backfill " & US1
            S(6, 0) = "Excavated soil cost" & ST1
            S(7, 0) = "Total excavated soil cost" & ST1
            S(8, 0) = "Excavated rock cost" & ST1
            S(9, 0) = "Total excavated rock cost" & ST1
            S(10, 0) = "Backfill cost" & ST1
            S(11, 0) = "Backfill material" & ST1
            S(12, 0) = "Backfill installation" & ST1
            S(13, 0) = "Total backfill cost" & ST1
            S(14, 0) = "Soil compaction volume" & US1
            S(15, 0) = "Soil compaction cost" & ST1
            S(16, 0) = "Total compaction cost" & ST1
            S(17, 0) = "Contaminated soil " & US1
            S(18, 0) = "Contaminated soil cost" & ST1
            S(19, 0) = "Total contaminated soil cost" & ST1
            S(20, 0) = "Hauling volume" & US1
            S(21, 0) = "Hauling cost" & ST1
            S(22, 0) = "Total hauling cost" & ST1
        Else

            S(1, 0) = "Cumulative"
            S(2, 0) = "Stage"
            S(3, 0) = "Soil exc" & US1
            S(4, 0) = "Rock exc" & US1
            S(5, 0) = "Backfill " & US1
            S(6, 0) = "Soil cost" & ST1
            S(7, 0) = "Total soil" & ST1
            S(8, 0) = "Rock cost" & ST1
            S(9, 0) = "Total rock cost" & ST1
            S(10, 0) = "Backfill" & ST1
            S(11, 0) = "Back. MAT" & ST1
            S(12, 0) = "Back. LAB" & ST1
            S(13, 0) = "Back. TOTAL" & ST1
            S(14, 0) = "Comp. V" & US1
            S(15, 0) = "Comp. " & ST1
            S(16, 0) = "Comp. TOT" & ST1
            S(17, 0) = "Contam. V" & US1
            S(18, 0) = "Contam.  " & ST1
            S(19, 0) = "Contam. TOT" & ST1
            S(20, 0) = "Haul V" & US1
            S(21, 0) = "Haul " & ST1
            S(22, 0) = "Haul TOT" & ST1

        End If

        For iSTAGE = 0 To ST.Count - 1
            iCOL = iSTAGE + 1
            S(0, iCOL) = ST(iSTAGE).Name
            ' A stage whose cost is not calculated shows "N/C" in every value row.
            If Not ST(iSTAGE).CostIsCalculated Then
                For i = 1 To S.GetUpperBound(0)
                    S(i, iCOL) = "N/C"
                Next i
            Else
                ' Cumulative and stage costs are rounded to whole units; the other rows are
                ' rounded to one decimal.
                S(1, iCOL) = Math.Round(ST(iSTAGE).Cost_S.CexcT, 0)
                S(2, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Cexc, 0)
                S(3, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Vexc_Soil, 1)
                S(4, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Vexc_Rock, 1)
                S(5, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Vexc_Back, 1)
                S(6, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Cexc_Soil, 1)
                S(7, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Cexc_SoilT, 1)
                S(8, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Cexc_Rock, 1)
                S(9, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Cexc_RockT, 1)
                S(10, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Cexc_Back, 1)
                S(11, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Cexc_BackM, 1)
                S(12, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Cexc_BackI, 1)
                S(13, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Cexc_BackT, 1)
                S(14, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Vexc_Comp, 1)
                S(15, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Cexc_Comp, 1)
                S(16, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Cexc_CompT, 1)
                S(17, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Vexc_Cont, 1)
                S(18, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Cexc_Cont, 1)
                S(19, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Cexc_ContT, 1)
                S(20, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Vexc_Haul, 1)
                S(21, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Cexc_Haul, 1)
                S(22, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Cexc_HaulT, 1)
            End If
        Next iSTAGE

        'calculate total
        Dim MyString(S.GetUpperBound(0)) As Object
        ' Rows 1, 7, 9, 13, 16, 19 and 22 already accumulate across stages, so their totals come
        ' from the last stage. This requires at least one stage.
        iSTAGE = ST.Count - 1
        MyString(1) = ST(iSTAGE).Cost_S.CexcT
        MyString(7) = ST(iSTAGE).Cost_S.Cexc_SoilT
        MyString(9) = ST(iSTAGE).Cost_S.Cexc_RockT
        MyString(13) = ST(iSTAGE).Cost_S.Cexc_BackT
        MyString(16) = ST(iSTAGE).Cost_S.Cexc_CompT
        MyString(19) = ST(iSTAGE).Cost_S.Cexc_ContT
        MyString(22) = ST(iSTAGE).Cost_S.Cexc_HaulT

        ' The sum reads Cost_S of every stage, including those shown as N/C.
        For iSTAGE = 0 To ST.Count - 1

            MyString(2) += ST(iSTAGE).Cost_S.Cexc
            MyString(3) += ST(iSTAGE).Cost_S.Vexc_Soil
            MyString(4) += ST(iSTAGE).Cost_S.Vexc_Rock
            MyString(5) += ST(iSTAGE).Cost_S.Vexc_Back
            MyString(6) += ST(iSTAGE).Cost_S.Cexc_Soil
            MyString(8) += ST(iSTAGE).Cost_S.Cexc_Rock
            MyString(10) += ST(iSTAGE).Cost_S.Cexc_Back
            MyString(11) += ST(iSTAGE).Cost_S.Cexc_BackM
            MyString(12) += ST(iSTAGE).Cost_S.Cexc_BackI
            MyString(14) += ST(iSTAGE).Cost_S.Vexc_Comp
            MyString(15) += ST(iSTAGE).Cost_S.Cexc_Comp
            MyString(17) += ST(iSTAGE).Cost_S.Vexc_Cont
            MyString(18) += ST(iSTAGE).Cost_S.Cexc_Cont
            MyString(20) += ST(iSTAGE).Cost_S.Vexc_Haul
            MyString(21) += ST(iSTAGE).Cost_S.Cexc_Haul
        Next iSTAGE
        iCOL = ST.Count + 1

        S(0, iCOL) = "Totals"
        For i = 1 To S.GetUpperBound(0)
            ' Every total, volumes included, is rounded to whole units.
            S(i, iCOL) = Math.Round(MyString(i), 0)
        Next

    End Sub

    ''' <summary>
    ''' The first index is the quantity row. The second index is the column: 0 for labels, 1 for
    ''' units, and 2 to ST.Count + 1 for stages, with no totals column. Both unit systems label the
    ''' weights "(Tons)".
    ''' </summary>
    Public Sub Cost_PrepareWalerCostTableAllStages(ByRef S(,) As String, ByRef ST As List(Of Stage), ByRef C As COST, ByRef MyI As ProjectInformation, ByRef OptShortDes As Boolean)
        Dim iSTAGE As Integer
        Dim iCOL As Integer
        ' ST.Count + 2 columns are filled exactly, so no trimming follows.
        ReDim S(6, ST.Count + 1)
        Dim ST1 As String = "(" & C.CUR.DES & ")"
        Dim US1 As String
        Dim US2 As String
        Dim US3 As String
        Dim US4 As String
        Dim US5 As String
        Select Case MyI.UnitSystem
            Case Is = 1
                US1 = "(ft2)"
                US2 = "(CY)"
                US3 = "(ft3)"
                US4 = "(ft)"
                US5 = "(Tons)"

            Case Else
                US1 = "(m2)"
                US2 = "(m3)"
                US3 = "(m3)"
                US4 = "(m)"
                US5 = "(Tons)"
        End Select

        iCOL = 0
        S(0, iCOL) = " "
        S(1, iCOL) = "Total cost"
        S(2, iCOL) = "Material"
        S(3, iCOL) = "Installation"
        S(4, iCOL) = "Steel weight"
        S(5, iCOL) = "Conc. volume"
        S(6, iCOL) = "Rebar weight"

        iCOL = 1
        S(0, iCOL) = "Stage"
        S(1, iCOL) = ST1
        S(2, iCOL) = ST1
        S(3, iCOL) = ST1
        S(4, iCOL) = US5
        S(5, iCOL) = US2
        S(6, iCOL) = US5

        For iSTAGE = 0 To ST.Count - 1
            iCOL = iSTAGE + 2
            S(0, iCOL) = ST(iSTAGE).Name
            ' Costs and rebar weight are rounded to whole units; steel weight and concrete volume
            ' are rounded to one decimal.
            S(1, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Cwales, 0)
            S(2, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Cwales_MAT, 0)
            S(3, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Cwales_INST, 0)
            S(4, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Qwales_W, 1)
            S(5, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Qwales_Vconc, 1)
            S(6, iCOL) = Math.Round(ST(iSTAGE).Cost_S.Qwales_Rebar, 0)
        Next iSTAGE

    End Sub


End Module
End Namespace
