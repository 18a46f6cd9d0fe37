' Converts a retaining wall's stored dimensions into another unit system, turns its stability and
' heel results into string tables, loads those tables into two DataGridViews, and recalculates
' vertical stresses on both sides of the wall base. ModifyUnits_RetaingWall scales lengths by U.L
' and rebar sizes by U.Dx, optionally rounds them, and then hands the same U and DoRound to the
' wall's infill zones and blocks. RT_wall_GenerateResultTable fills a label row, a unit row and
' one row per stage, and Rt_Wall_PassResultsToGrid reads those arrays, using column 0 of each as
' the row header text. The two heel functions return Nothing when no wall qualifies, so callers
' must check for it before reading the table. RT_Wall_RecalSVE_BaseCustomLine writes total and
' effective stresses into the WallResults arrays for one stage.
Namespace DEEPEX2014
Partial Module MOD_RT_WALL
    ''' <summary>
    ''' Scaling happens first and rounding second, so rounding applies in the target units; for
    ''' example, with U.L = 2, B = 1.234 and U.rL = 2, B becomes 2.468 and then 2.47.
    ''' </summary>
    Public Sub ModifyUnits_RetaingWall(ByRef R As RT_Wall, ByVal U As UnitConversion, ByVal DoRound As Boolean)
        '*************************************
        'Modify units
        '*************************************
        'Modified: 2018/09/18
        'Specifc: L , F, M

        Dim i, ii, n, nr As Integer

        'convert to selected unit system
        R.B = R.B * U.L
        R.H = R.H * U.L
        R.Th = R.Th * U.L
        R.Tk = R.Tk * U.L
        R.Ts = R.Ts * U.L
        R.TstemExtend = R.TstemExtend * U.L
        R.Tt = R.Tt * U.L
        R.Xh = R.Xh * U.L
        R.Xk = R.Xk * U.L
        R.Xs = R.Xs * U.L
        R.Xt = R.Xt * U.L
        R.Yk = R.Yk * U.L
        R.Ys = R.Ys * U.L
        R.AbutmentWidth = R.AbutmentWidth * U.L


        '****************
        'New Parameters
        '****************
        Try
            ' R.x and R.y share an index, so y needs at least as many entries as x; if x is
            ' Nothing, GetUpperBound throws and the Catch silently skips converting the points.
            For i = 0 To R.x.GetUpperBound(0)
                R.x(i) = R.x(i) * U.L
                R.y(i) = R.y(i) * U.L
            Next
        Catch ex As Exception

        End Try

        Try
            ' Areas scale with the square of the factor: with U.Dx = 10, an Ast of 2 becomes 200
            ' while a diameter of 2 becomes 20. If an exception occurs partway through, sets that
            ' are already converted stay converted and the rest are left unchanged.
            R.REB_Shrink.Ast = R.REB_Shrink.Ast * U.Dx ^ 2
            R.REB_Shrink.D = R.REB_Shrink.D * U.Dx
            R.REB_ShrinkS = R.REB_ShrinkS * U.Dx
            For i = 0 To R.RebarSets.Count - 1
                R.RebarSets(i).Ast = R.RebarSets(i).Ast * U.Dx ^ 2

                R.RebarSets(i).R.D = R.RebarSets(i).R.D * U.Dx
                R.RebarSets(i).R.Ast = R.RebarSets(i).R.Ast * U.Dx ^ 2

                R.RebarSets(i).Space = R.RebarSets(i).Space * U.Dx
                R.RebarSets(i).C = R.RebarSets(i).C * U.Dx

            Next

        Catch ex As Exception

        End Try


        Try
            ' Each RL entry holds paired xp/yp point arrays, and both are scaled by the length
            ' factor; a Nothing entry ends the whole loop inside the Try.
            For i = 0 To R.RL.GetUpperBound(0)
                For ii = 0 To R.RL(i).xp.GetUpperBound(0)
                    R.RL(i).xp(ii) = R.RL(i).xp(ii) * U.L
                    R.RL(i).yp(ii) = R.RL(i).yp(ii) * U.L
                Next
            Next

        Catch ex As Exception

        End Try

        R.Spass = R.Spass * U.L
        R.WidthH = R.WidthH * U.L
        R.Sact = R.Sact * U.L
        R.SpaceH = R.SpaceH * U.L


        ' These quay thicknesses are scaled here but are not among the values rounded in the
        ' DoRound branch, so they keep full precision.
        R.Quay_TwallExternal = R.Quay_TwallExternal * U.L
        R.Quay_TwallInternal = R.Quay_TwallInternal * U.L
        R.Quay_Tceiling = R.Quay_Tceiling * U.L
        R.Quay_Tfloor = R.Quay_Tfloor * U.L


        R.h1_cap = R.h1_cap * U.L
        R.h2_cap = R.h2_cap * U.L
        R.L1_cap = R.L1_cap * U.L
        R.L2_cap = R.L2_cap * U.L

        R.Hcope = R.Hcope * U.L

        '********************
        'Modify units here
        '********************
        If DoRound = True Then

            'BASIC
            R.B = Math.Round(R.B, U.rL)
            ' Math.Round defaults to round-half-to-even, so with U.rL = 2, 2.125 becomes 2.12, not
            ' 2.13.
            R.H = Math.Round(R.H, U.rL)

            'TEMPLATE
            R.Th = Math.Round(R.Th, U.rL)
            R.Tk = Math.Round(R.Tk, U.rL)
            R.Ts = Math.Round(R.Ts, U.rL)
            R.TstemExtend = Math.Round(R.TstemExtend, U.rL)
            R.Tt = Math.Round(R.Tt, U.rL)

            R.Xh = Math.Round(R.Xh, U.rL)
            R.Xk = Math.Round(R.Xk, U.rL)
            R.Xs = Math.Round(R.Xs, U.rL)
            R.Xt = Math.Round(R.Xt, U.rL)

            R.Yk = Math.Round(R.Yk, U.rL)
            R.Ys = Math.Round(R.Ys, U.rL)

            R.AbutmentWidth = Math.Round(R.AbutmentWidth, U.rL)

            R.Spass = Math.Round(R.Spass, U.rL)
            R.WidthH = Math.Round(R.WidthH, U.rL)
            R.Sact = Math.Round(R.Sact, U.rL)
            R.SpaceH = Math.Round(R.SpaceH, U.rL)

            R.h1_cap = Math.Round(R.h1_cap, U.rL)
            R.h2_cap = Math.Round(R.h2_cap, U.rL)
            R.L1_cap = Math.Round(R.L1_cap, U.rL)
            R.L2_cap = Math.Round(R.L2_cap, U.rL)
            R.Hcope = Math.Round(R.Hcope, U.rL)


            '****************
            'New Parameters
            '****************
            Try

                For i = 0 To R.x.GetUpperBound(0)
                    R.x(i) = Math.Round(R.x(i), U.rL)
                    R.y(i) = Math.Round(R.y(i), U.rL)
                Next
            Catch ex As Exception

            End Try


            Try
                For i = 0 To R.RebarSets.Count - 1
                    ' Ast and D are read from R.REB(i) and C from R.REB_C(i), not from RebarSets,
                    ' so those arrays need an entry for each set, or the Catch ends rounding
                    ' early. Areas use U.rA; diameter, cover and spacing use U.rDx.
                    R.RebarSets(i).Ast = Math.Round(R.REB(i).Ast, U.rA)
                    R.RebarSets(i).R.D = Math.Round(R.REB(i).D, U.rDx)
                    R.RebarSets(i).R.Ast = Math.Round(R.RebarSets(i).R.Ast, U.rA)
                    R.RebarSets(i).C = Math.Round(R.REB_C(i), U.rDx)
                    R.RebarSets(i).Space = Math.Round(R.RebarSets(i).Space, U.rDx)
                Next
            Catch ex As Exception

            End Try
            Try
                For i = 0 To R.RL.GetUpperBound(0)
                    For ii = 0 To R.RL(i).xp.GetUpperBound(0)
                        R.RL(i).xp(ii) = Math.Round(R.RL(i).xp(ii), U.rL)
                        R.RL(i).yp(ii) = Math.Round(R.RL(i).yp(ii), U.rL)
                    Next
                Next
            Catch ex As Exception

            End Try

        End If

        '******************
        'PROCESS ZONES
        '******************

        For Each Zone In R.InfillZones
            ' Zones and blocks convert their own data with the same factors and rounding choice,
            ' whether or not DoRound is set.
            Zone.ModifyUnits(U, DoRound)
        Next

        For Each Block In R.Blocks
            Block.ModifyUnits(U, DoRound)
        Next

    End Sub
    ''' <summary>
    ''' nst is used as the last stage index, not as a count: with nst = 3, S is sized (5, 11), rows
    ''' 2 to 5 hold stages 0 to 3, and each MyResults array needs at least nst + 1 entries. Row 0
    ''' holds column labels, and row 1 holds units.
    ''' </summary>
    Public Sub RT_wall_GenerateResultTable(ByRef S(,) As String, ByRef S_BC(,) As String, ByRef MyI As ProjectInformation, ByRef DS As DesignSection, ByRef nst As Integer, ByRef R As RT_Wall)
        Dim j, i, c, nr As Integer
        nr = nst
        c = 0

        ReDim S(nr + 2, 11)

        S(0, 0) = " "
        S(0, 1) = "Nbase"
        S(0, 2) = "FXres"
        S(0, 3) = "FxDR"
        S(0, 4) = "MresTotal"
        S(0, 5) = "Mdr"
        S(0, 6) = "Mnet"
        S(0, 7) = "qmax"
        S(0, 8) = "FSrot"
        S(0, 9) = "FSpas"
        S(0, 10) = "Qu"
        S(0, 11) = "FSbear"
        c = 1
        Dim FU, MU As String

        ' Force and moment columns are given per unit length; for example, UnitF "kN" and UnitL
        ' "m" give "kN/m".
        FU = MyI.UnitF & "/" & MyI.UnitL
        MU = MyI.UnitM & "/" & MyI.UnitL

        S(c, 0) = "Units"
        S(c, 1) = FU
        S(c, 2) = FU
        S(c, 3) = FU
        S(c, 4) = MU
        S(c, 5) = MU
        S(c, 6) = MU
        S(c, 7) = MyI.UnitS
        S(c, 8) = " "
        S(c, 9) = " "
        S(c, 10) = MyI.UnitS
        S(c, 11) = " "

        nr = nst
        c = 0
        ' S_BC is a second table in the same row layout, with 9 columns for the bearing capacity
        ' check.
        ReDim S_BC(nr + 2, 8)

        S_BC(0, 0) = " "
        S_BC(0, 1) = "Nbase"
        S_BC(0, 2) = "MresTotal"
        S_BC(0, 3) = "Mdr"
        S_BC(0, 4) = "B"
        S_BC(0, 5) = "eXX"
        S_BC(0, 6) = "qMax"
        S_BC(0, 7) = "Qu"
        S_BC(0, 8) = "FSbear"

        c = 1
        FU = MyI.UnitF & "/" & MyI.UnitL
        MU = MyI.UnitM & "/" & MyI.UnitL

        S_BC(c, 0) = "Units"
        S_BC(c, 1) = FU
        S_BC(c, 2) = MU
        S_BC(c, 3) = MU
        S_BC(c, 4) = MyI.UnitL
        S_BC(c, 5) = MyI.UnitL
        S_BC(c, 6) = MyI.UnitS
        S_BC(c, 7) = MyI.UnitS
        S_BC(c, 8) = " "

        j = -1
        ' Row i holds stage j = i - 2, so the two header rows are skipped; both tables get the
        ' same stage label in column 0.
        For i = 2 To nr + 2
            j = j + 1
            ' Stage names always come from Staging(0), whatever the wall.
            S(i, 0) = CStr(j) & ": " & DS.Staging(0).S(j).Name
            S(i, 1) = CStr(Math.Round(R.MyResults.Nbase(j), 3))
            S(i, 2) = CStr(Math.Round(R.MyResults.FXres(j), 3))
            S(i, 3) = CStr(Math.Round(R.MyResults.FxDR(j), 3))
            S(i, 4) = CStr(Math.Round(R.MyResults.MresTotal(j), 3))
            S(i, 5) = CStr(Math.Round(R.MyResults.Mdr(j), 3))
            S(i, 6) = CStr(Math.Round(R.MyResults.Mnet(j), 3))
            S(i, 7) = CStr(Math.Round(R.MyResults.qMax(j), 3))
            S(i, 8) = CStr(Math.Round(R.MyResults.FSrot(j), 3))
            S(i, 9) = CStr(Math.Round(R.MyResults.FSpas(j), 3))
            S(i, 10) = CStr(Math.Round(R.MyResults.Qu(j), 3))
            S(i, 11) = CStr(Math.Round(R.MyResults.FSbear(j), 3))

            S_BC(i, 0) = CStr(j) & ": " & DS.Staging(0).S(j).Name
            S_BC(i, 1) = CStr(Math.Round(R.MyResults.Nbase_BC(j), 3))
            S_BC(i, 2) = CStr(Math.Round(R.MyResults.MresTotal_BC(j), 3))
            S_BC(i, 3) = CStr(Math.Round(R.MyResults.Mdr_BC(j), 3))
            S_BC(i, 4) = CStr(Math.Round(R.MyResults.B_BC(j), 3))
            S_BC(i, 5) = CStr(Math.Round(R.MyResults.eXX_BC(j), 3))
            S_BC(i, 6) = CStr(Math.Round(R.MyResults.qMax_BC(j), 3))
            S_BC(i, 7) = CStr(Math.Round(R.MyResults.Qu_BC(j), 3))
            S_BC(i, 8) = CStr(Math.Round(R.MyResults.FSbear_BC(j), 3))


        Next

    End Sub
    ''' <summary>
    ''' Any failure while building the tables is swallowed; D then stays Nothing, GetUpperBound
    ''' throws inside the next Try, and the grid is left without columns or rows.
    ''' </summary>
    Sub Rt_Wall_PassResultsToGrid(ByRef D1 As DataGridView, ByRef D2 As DataGridView, ByRef MyI As ProjectInformation, ByRef DS As DesignSection, ByRef R As RT_Wall)

        Dim i, ii, c As Integer
        Dim RowA() As String
        Dim mx, my As Integer
        Dim D(,), D_BC(,) As String

        Dim nst As Integer
        nst = DS.GetNumberOfStages



        ' The wide header setting applies only while columns and rows are added; it is narrowed to
        ' 80 after loading.
        D1.RowHeadersWidth = 220
        D2.RowHeadersWidth = 220

        Try
            RT_wall_GenerateResultTable(D, D_BC, MyI, DS, nst, R)
        Catch ex As Exception

        End Try

        Try

            mx = D.GetUpperBound(0)
            my = D.GetUpperBound(1)

            ' Table column 0 becomes the row header, so grid column i - 1 shows table column i;
            ' with my = 11, the grid gets 11 columns.
            For i = 1 To my
                D1.Columns.Add("COL" & i, D(0, i))
                D1.Columns(i - 1).Width = 50
                D1.Columns(i - 1).SortMode = DataGridViewColumnSortMode.NotSortable
            Next


            ' RowA holds exactly one value per grid column, indices 0 to my - 1.
            ReDim RowA(my - 1)
            ' Loading starts at table row 1, so the units row becomes the first grid row, and row
            ' 0 is used only as column titles.
            For i = 1 To mx
                For ii = 1 To my

                    c = ii - 1
                    RowA(c) = D(i, ii)


                Next
                D1.Rows.Add(RowA)
                D1.Rows(i - 1).HeaderCell.Value = D(i, 0)
            Next

        Catch ex As Exception

        End Try


        D1.RowHeadersWidth = 80
        D1.AllowUserToAddRows = False
        D1.AllowUserToDeleteRows = False
        D1.AllowUserToOrderColumns = False


        Try

            ' The second grid is filled the same way from the bearing table.
            mx = D_BC.GetUpperBound(0)
            my = D_BC.GetUpperBound(1)

            For i = 1 To my
                D2.Columns.Add("COL" & i, D_BC(0, i))
                D2.Columns(i - 1).Width = 50
                D2.Columns(i - 1).SortMode = DataGridViewColumnSortMode.NotSortable
            Next


            ReDim RowA(my - 1)
            For i = 1 To mx
                For ii = 1 To my

                    c = ii - 1
                    RowA(c) = D_BC(i, ii)


                Next
                D2.Rows.Add(RowA)
                D2.Rows(i - 1).HeaderCell.Value = D_BC(i, 0)
            Next

        Catch ex As Exception

        End Try


        D2.RowHeadersWidth = 80
        D2.AllowUserToAddRows = False
        D2.AllowUserToDeleteRows = False
        D2.AllowUserToOrderColumns = False

    End Sub
    ''' <summary>
    ''' Returns Nothing for Heel_Cant walls, for walls with user points, or when Array_FindMaxABS of
    ''' Mheel is zero. The table is transposed: rows 0 to 8 are quantities, column 0 holds labels,
    ''' column 1 units, and columns 2 onward hold stages; for example, n = 4 gives S(8, 6).
    ''' </summary>
    Function RT_Wall_GenerateHeelMresults_Heel(ByRef MyI As ProjectInformation, ByRef R As RT_Wall, ByRef DS As DesignSection) As String(,)
        'HEEL based values

        If R.Type = WallType.Heel_Cant Then Return Nothing
        If R.useUserPTS = True Then Return Nothing
        Dim AbsMax As Double = 0.0
        AbsMax = Array_FindMaxABS(R.Mheel)

        If AbsMax = 0 Then Return Nothing

        Dim S(,) As String
        Dim n, i, c, nr As Integer

        n = R.Mheel.GetUpperBound(0)
        ReDim S(8, n + 2)

        c = 0
        S(0, c) = "Stage"
        S(1, c) = "Mheel"
        S(2, c) = "MheelFact."
        S(3, c) = "Mheel.Fact.NB"
        S(4, c) = "Mcap"

        S(5, c) = "Vheel"
        S(6, c) = "VheelFact."
        S(7, c) = "Vheel.Fact.NB"
        S(8, c) = "Vcap"

        c = c + 1
        S(0, c) = "Stage"
        ' The four moment rows share one unit string, and the four shear rows use force per
        ' length.
        S(1, c) = "(" & MyI.UnitM & "/" & MyI.UnitL & ")"
        S(2, c) = S(1, c)
        S(3, c) = S(1, c)
        S(4, c) = S(1, c)

        S(5, c) = "(" & MyI.UnitF & "/" & MyI.UnitL & ")"
        S(6, c) = "(" & MyI.UnitF & "/" & MyI.UnitL & ")"
        S(7, c) = "(" & MyI.UnitF & "/" & MyI.UnitL & ")"
        S(8, c) = "(" & MyI.UnitF & "/" & MyI.UnitL & ")"

        For i = 0 To n
            c = c + 1
            ' Stage i is labelled from Staging(0).S(i), so that list needs at least as many
            ' entries as Mheel.
            S(0, c) = DS.Staging(0).S(i).Name
            S(1, c) = CStr(Math.Round(R.Mheel(i), MyI.RoundM))
            S(2, c) = CStr(Math.Round(R.MheelFactored(i), MyI.RoundM))
            S(3, c) = CStr(Math.Round(R.MheelFactoredNoBase(i), MyI.RoundM))
            ' Capacities are shown with one more decimal than the demand values.
            S(4, c) = CStr(Math.Round(R.McapHeel(i), MyI.RoundM + 1))

            S(5, c) = CStr(Math.Round(R.Vheel(i), MyI.RoundF + 1))
            S(6, c) = CStr(Math.Round(R.VheelFactored(i), MyI.RoundF + 1))
            S(7, c) = CStr(Math.Round(R.VheelFactoredNoBase(i), MyI.RoundF + 1))
            S(8, c) = CStr(Math.Round(R.VcapHeel(i), MyI.RoundF + 1))


        Next

        Return S

    End Function
    ''' <summary>
    ''' Builds the same nine-row layout as the single-wall version, but each column after the unit
    ''' column is one qualifying wall, and each cell holds Array_FindMaxABS of that wall's per-stage
    ''' array. For example, two qualifying walls give nw_t = 1 and S(8, 3).
    ''' </summary>
    Function RT_Wall_GenerateHeelMresults_Heel_AllStagesAllWalls(ByRef MyI As ProjectInformation, ByRef DS As DesignSection) As String(,)


        Dim nw, nw_t As Integer
        Dim I1, I2 As Integer
        nw = DS.GetNumberOfWalls
        nw_t = -1
        Dim Si As New List(Of Integer)
        Dim R As RT_Wall
        Dim AbsMax As Double
        'confirm heel wall exists
        For i1 = 0 To nw
            If DS.UseRT_Wall(i1) = True Then
                R = DS.Staging(i1).RT_Wal
                If R.Type = WallType.Heel_Cant Then Continue For
                If R.useUserPTS = True Then Continue For
                AbsMax = 0
                AbsMax = Array_FindMaxABS(R.Mheel)
                If AbsMax > 0 Then
                    Si.Add(i1)
                End If


            End If
        Next

        ' With no qualifying wall, callers receive Nothing instead of a table that has only
        ' headers.
        If Si.Count = 0 Then
            Return Nothing
        End If

        nw_t = Si.Count - 1

        Dim S(,) As String
        Dim n, i, c, nr As Integer

        ReDim S(8, nw_t + 2)

        c = 0
        S(0, c) = "Stage"
        S(1, c) = "Mheel"
        S(2, c) = "MheelFact."
        S(3, c) = "Mheel.Fact.NB"
        S(4, c) = "Mcap"

        S(5, c) = "Vheel"
        S(6, c) = "VheelFact."
        S(7, c) = "Vheel.Fact.NB"
        S(8, c) = "Vcap"

        c = c + 1
        S(0, c) = "Stage"
        S(1, c) = "(" & MyI.UnitM & "/" & MyI.UnitL & ")"
        S(2, c) = S(1, c)
        S(3, c) = S(1, c)
        S(4, c) = "(" & MyI.UnitM & "/" & MyI.UnitL & ")"

        S(5, c) = "(" & MyI.UnitF & "/" & MyI.UnitL & ")"
        S(6, c) = "(" & MyI.UnitF & "/" & MyI.UnitL & ")"
        S(7, c) = "(" & MyI.UnitF & "/" & MyI.UnitL & ")"
        S(8, c) = "(" & MyI.UnitF & "/" & MyI.UnitL & ")"


        For Each i1 In Si

            c = c + 1
            R = DS.Staging(i1).RT_Wal

            ' Columns are labelled with wall names, not stage names.
            S(0, c) = DS.Staging(i1).MyWall.Name
            S(1, c) = CStr(Math.Round(Array_FindMaxABS(R.Mheel), MyI.RoundM))
            S(2, c) = CStr(Math.Round(Array_FindMaxABS(R.MheelFactored), MyI.RoundM))
            S(3, c) = CStr(Math.Round(Array_FindMaxABS(R.MheelFactoredNoBase), MyI.RoundM))
            S(4, c) = CStr(Math.Round(Array_FindMaxABS(R.McapHeel), MyI.RoundM + 1))

            S(5, c) = CStr(Math.Round(Array_FindMaxABS(R.Vheel), MyI.RoundF + 1))
            S(6, c) = CStr(Math.Round(Array_FindMaxABS(R.VheelFactored), MyI.RoundF + 1))
            S(7, c) = CStr(Math.Round(Array_FindMaxABS(R.VheelFactoredNoBase), MyI.RoundF + 1))
            S(8, c) = CStr(Math.Round(Array_FindMaxABS(R.VcapHeel), MyI.RoundF + 1))


        Next

        Return S

    End Function

    ''' <summary>
    ''' For stage MyN and each elevation in MyW.RES.EL, calculates total vertical stress just
    ''' outside the left and right faces of the wall, then subtracts pore pressure to get effective
    ''' stress. Water levels and ground levels are read once before the loop: the left values at the
    ''' wall X and the last left surface point, the right values at the first right surface point.
    ''' </summary>
    Sub RT_Wall_RecalSVE_BaseCustomLine(ByRef R As RT_Wall, ByRef MyW As WallResults, ByRef MySoils As List(Of Soil), ByRef MyN As Integer, ByRef ST As Stage, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef MyWinst As WallInstance, ByRef P3 As Project3D_Deep)

        Dim i As Integer

        Dim n As Integer

        n = MyW.RES.EL.GetUpperBound(0)


        Dim xL, xR As Double
        Dim BL, BR As Boring
        Dim SL As SurfaceLine
        Dim wL, wR As Double
        Dim ZL, ZR As Double

        wL = Water_EL(MyN, MyWinst.X, DS, 0, DS.Staging(0).S(MyN))
        wR = Water_EL(MyN, ST.SurfaceR(0).X, DS, 0, DS.Staging(0).S(MyN))

        ZL = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
        ZR = ST.SurfaceR(0).Y


        For i = 0 To n

            ' Finds the wall's horizontal extent at this elevation, then moves 0.01 outward on
            ' each side so the equivalent borings are taken in soil just beyond the wall.
            Find_RT_Xlimits_AtEL(R, MyW.RES.EL(i), xL, xR)


            xL = xL - 0.01
            xR = xR + 0.01

            ' New borings are made for each elevation because
            ' GenerateEquivalentBoringAtX_SpecificEL fills them for that x position and surface
            ' level.
            BL = New Boring(False, False)
            BR = New Boring(False, False)

            SL = New SurfaceLine

            SL.GenerateEquivalentBoringAtX_SpecificEL(MyN, xL, DS, BL, MySoils, ZL)
            SL.GenerateEquivalentBoringAtX_SpecificEL(MyN, xR, DS, BR, MySoils, ZR)


            MyW.SvTL(i, MyN) = SVE_BASE(MyN, xL, MyW.RES.EL(i), wL, 0, ST, BL, MyWinst, True, DS.ProjectInfo.UnitSystem, MySoils, DS, True, P3)
            ' WpresL and WpresR must already hold this stage's pore pressures; for example, a
            ' total of 100 with 30 water gives an effective stress of 70.
            MyW.SvL(i, MyN) = MyW.SvTL(i, MyN) - MyW.WpresL(i, MyN)

            MyW.SvTR(i, MyN) = SVE_BASE(MyN, xR, MyW.RES.EL(i), wR, 0, ST, BR, MyWinst, True, DS.ProjectInfo.UnitSystem, MySoils, DS, True, P3)
            MyW.SvR(i, MyN) = MyW.SvTR(i, MyN) - MyW.WpresR(i, MyN)

        Next


    End Sub


End Module
End Namespace
