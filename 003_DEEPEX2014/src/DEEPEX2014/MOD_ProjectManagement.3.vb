' Loads crew tables from tab-separated text files into a DataTable bound to a grid, converts crew
' costs and production between unit systems and currencies, and writes a construction team out as
' text. Both loaders read the whole file into one string and skip an eight-field header line. They
' then turn each later line into a Crew through Crew_From_String, optionally convert it with
' MODIFY_DatabaseCREW_UNITS, and append it with Crews_ADD_WorkRow. MODIFY_UNITS_TEAM applies a
' currency factor and then MODIFY_CREW_UNITS to every crew nested three levels deep in a team.
' TEAM_TO_STRING serializes that same nesting, followed by per-stage activity flags.
Imports DEEPEX2014.MOD_DesignSectionClass

Imports dxSectionTriangulator
Imports System.Math
Imports System.Data
Imports System.Data.OleDb


Namespace DEEPEX2014
Partial Module MOD_ProjectManagement

    ''' <summary>
    ''' Clears DT, fills it with one row per data line of the file and binds it to DGR. A header
    ''' whose second or third field is not numeric makes CDbl or CInt throw before any row is added.
    ''' </summary>
    Public Sub Open_Default_ExcavationCrews(ByRef DT As DataTable, ByRef DGR As DataGrid, ByVal FileLocation2 As String, ByRef tempCUR As Currency, ByRef MyI As Integer, ByRef P3 As Project3D_Deep)
        Dim FileLocation As String = ""
        Dim FILE_STRING As String = ""

        FileLocation = FileLocation2

        DT.BeginLoadData()
        DT.Rows.Clear()

        Dim fileNum As Integer
        Dim myString As String
        Dim LC As Integer
        Dim i As Integer
        Dim seperator As String
        Dim LEN_movedHoles As Integer
        Dim first, last As Integer
        Dim CCC As Currency
        Dim CREWS As Integer
        Dim CRW As Crew
        Try
            fileNum = 1

            Try
                ' If opening fails, file number 1 is closed and the open retried once, which
                ' covers the case where number 1 was still open. A second failure goes to the
                ' outer Catch, which closes it and rethrows.
                FileOpen(fileNum, FileLocation, OpenMode.Input)
            Catch ex As Exception
                FileClose(fileNum)
                FileOpen(fileNum, FileLocation, OpenMode.Input)
            End Try

            While Not EOF(fileNum)
                Dim LINE_Movedholes As String
                ' Every line is re-joined with vbCrLf whatever the file's own line ending was, so
                ' the header parse below can search for vbCrLf. LC counts all lines, the header
                ' included.
                LINE_Movedholes = LineInput(fileNum)

                myString = LINE_Movedholes
                FILE_STRING = FILE_STRING & myString & vbCrLf
                LC = LC + 1
            End While
            FileClose(fileNum)
            ' Runs on the whole text before any CDbl or CInt, so every numeric field is parsed
            ' after this replacement.
            Smart_DecimalStringReplace(FILE_STRING, ".")

            LEN_movedHoles = FILE_STRING.Length
        Catch excep As System.Exception
            FileClose(fileNum)
            Throw
        End Try
        ' If the file could not be read, the error leaves this sub before any parsing.
        With FILE_STRING
            ' The header is seven tab-ended fields and a last field ended by vbCrLf. A missing tab
            ' makes IndexOf return -1, the length goes negative, and Substring throws
            ' ArgumentOutOfRangeException.
            first = 0
            last = .IndexOf(vbTab, first)
            seperator = .Substring(first, last - first)
            CCC.DES = seperator
            ' Moves past the field just read plus its one-character tab.
            first = first + CCC.DES.Length + 1
            last = .IndexOf(vbTab, first)
            seperator = .Substring(first, last - first)
            CCC.CONV = CDbl(seperator)
            first = first + seperator.Length + 1
            last = .IndexOf(vbTab, first)
            seperator = .Substring(first, last - first)
            CREWS = CInt(seperator)
            first = first + seperator.Length + 1

            ' The next four fields and the line end are stepped over without being stored.
            last = .IndexOf(vbTab, first)
            seperator = .Substring(first, last - first)
            first = first + seperator.Length + 1
            last = .IndexOf(vbTab, first)
            seperator = .Substring(first, last - first)
            first = first + seperator.Length + 1
            last = .IndexOf(vbTab, first)
            seperator = .Substring(first, last - first)
            first = first + seperator.Length + 1
            last = .IndexOf(vbTab, first)
            seperator = .Substring(first, last - first)
            first = first + seperator.Length + 1
            last = .IndexOf(vbCrLf, first)
            seperator = .Substring(first, last - first)
            ' Adding 2 skips both CR and LF, so first points at the first character of the second
            ' line.
            first = first + seperator.Length + 2

            ' LC - 1 rows are read here, one per line after the header.
            ' Open_Default_Crew reads LC - 1.
            For J = 1 To LC - 1

                ' Receives the whole text, the current position and the tab separator, and fills
                ' CRW for this row.
                Crew_From_String(FILE_STRING, first, CRW, vbTab)
                ' Only MyI = 2 converts on load, using the currency factor of P3.DEEP_COST(0) and
                ' the table toward metric unit names. Any other MyI keeps the file's values.
                If MyI = 2 Then _
                MODIFY_DatabaseCREW_UNITS(CRW, P3.DEEP_COST(0), MyI)

                Crews_ADD_WorkRow(DT, CRW)
            Next

        End With
        ' Rows were already accepted one by one in Crews_ADD_WorkRow, so all rows are left
        ' Unchanged.
        DGR.DataSource = DT
        DT.AcceptChanges()
        DT.EndLoadData()
    End Sub

    ''' <summary>
    ''' Columns 0 to 6 are filled with ID, Name, DES, UN, MAT, INST and PROD in that order, so DT's
    ''' column order must match. Each assignment has its own Try: a value the column rejects becomes
    ''' a blank for the four text columns or 0 for the three numeric ones, and the rest of the row
    ''' is kept.
    ''' </summary>
    Public Sub Crews_ADD_WorkRow(ByRef DT As DataTable, ByRef C As Crew)

        Dim dr As DataRow = DT.NewRow

        Try
            dr(0) = C.ID
        Catch ex As Exception
            dr(0) = " "
        End Try
        Try
            dr(1) = C.Name
        Catch ex As Exception
            dr(1) = " "
        End Try
        Try
            dr(2) = C.DES
        Catch ex As Exception
            dr(2) = " "
        End Try
        Try
            dr(3) = C.UN
        Catch ex As Exception
            dr(3) = " "
        End Try
        Try
            dr(4) = C.MAT
        Catch ex As Exception
            dr(4) = 0
        End Try
        Try
            dr(5) = C.INST
        Catch ex As Exception
            dr(5) = 0
        End Try
        Try
            dr(6) = C.PROD
        Catch ex As Exception
            dr(6) = 0
        End Try

        DT.Rows.Add(dr)
        ' Accepting after each add marks the row Unchanged, so DT's change tracking reports
        ' nothing for loaded rows.
        DT.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Uses the same file reading and header parsing as Open_Default_ExcavationCrews. The only
    ''' difference is that EndLoadData is called before AcceptChanges at the end.
    ''' </summary>
    Public Sub Open_Default_Crew(ByRef DT As DataTable, ByRef DGR As DataGrid, ByVal FileLocation2 As String, ByRef tempCUR As Currency, ByRef MyI As Integer, ByRef P3 As Project3D_Deep)

        Dim FileLocation As String = ""
        Dim FILE_STRING As String = ""
        FileLocation = FileLocation2

        DT.BeginLoadData()

        DT.Rows.Clear()

        Dim fileNum As Integer
        Dim myString As String
        Dim LC As Integer
        Dim i As Integer
        Dim seperator As String
        Dim LEN_movedHoles As Integer
        Dim first, last As Integer
        Dim CCC As Currency
        Dim CREWS As Integer
        Dim CRW As Crew
        Try
            fileNum = 1

            Try
                FileOpen(fileNum, FileLocation, OpenMode.Input)
            Catch ex As Exception
                FileClose(fileNum)
                FileOpen(fileNum, FileLocation, OpenMode.Input)
            End Try

            While Not EOF(fileNum)
                Dim LINE_Movedholes As String
                LINE_Movedholes = LineInput(fileNum)

                myString = LINE_Movedholes
                FILE_STRING = FILE_STRING & myString & vbCrLf
                LC = LC + 1

            End While
            FileClose(fileNum)
            Smart_DecimalStringReplace(FILE_STRING, ".")

            LEN_movedHoles = FILE_STRING.Length
        Catch excep As System.Exception
            FileClose(fileNum)
            Throw
        End Try
        With FILE_STRING
            first = 0
            last = .IndexOf(vbTab, first)
            seperator = .Substring(first, last - first)
            CCC.DES = seperator
            first = first + CCC.DES.Length + 1
            last = .IndexOf(vbTab, first)
            seperator = .Substring(first, last - first)
            CCC.CONV = CDbl(seperator)
            first = first + seperator.Length + 1
            last = .IndexOf(vbTab, first)
            seperator = .Substring(first, last - first)
            CREWS = CInt(seperator)
            first = first + seperator.Length + 1

            last = .IndexOf(vbTab, first)
            seperator = .Substring(first, last - first)
            first = first + seperator.Length + 1
            last = .IndexOf(vbTab, first)
            seperator = .Substring(first, last - first)
            first = first + seperator.Length + 1
            last = .IndexOf(vbTab, first)
            seperator = .Substring(first, last - first)
            first = first + seperator.Length + 1
            last = .IndexOf(vbTab, first)
            seperator = .Substring(first, last - first)
            first = first + seperator.Length + 1
            last = .IndexOf(vbCrLf, first)
            seperator = .Substring(first, last - first)
            first = first + seperator.Length + 2

            For J = 1 To LC - 1

                Crew_From_String(FILE_STRING, first, CRW, vbTab)
                If MyI = 2 Then _
                MODIFY_DatabaseCREW_UNITS(CRW, P3.DEEP_COST(0), MyI)

                Crews_ADD_WorkRow(DT, CRW)
            Next

        End With

        DGR.DataSource = DT
        DT.EndLoadData()
        DT.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Scales MAT and INST by the currency factor CS.CUR.CONV and rounds to 3 places, then applies
    ''' the same unit tables as MODIFY_CREW_UNITS. For example, INST 12.5 with CONV 1.2 becomes 15.
    ''' </summary>
    Public Sub MODIFY_DatabaseCREW_UNITS(ByRef C As Crew, ByRef CS As COST, ByRef MyI As Integer)
        Dim CONV_F As Double = 1.0#
        CONV_F = CS.CUR.CONV


        C.INST = C.INST * CONV_F
        C.MAT = C.MAT * CONV_F

        C.INST = Math.Round(C.INST, 3)
        C.MAT = Math.Round(C.MAT, 3)

        Dim s As String
        Dim sconv As Double

        sconv = 1.0
        ' MyI = 2 maps imperial unit names to metric ones. Costs are per unit, so they are divided
        ' by sconv, while production is multiplied. For example, INST 10 per FT becomes 10 /
        ' 0.3048 = 32.808 per m, and PROD 100 becomes 30.48.
        If MyI = 2 Then
            Try
                s = C.UN.ToUpper
                ' Each replacement name contains lowercase letters, so none of the later uppercase
                ' tests can match it again. At most one conversion happens per call.
                If s = "C.Y." Or s = "CY" Or s = "C.Y" Then s = "m^3" : sconv = 0.7645548579840001
                If s = "FT" Or s = "FEET" Or s = "L.F." Then s = "m" : sconv = 0.3048
                If s = "CF" Or s = "C.F." Or s = "FT^3" Or s = "FT3" Then _
                   s = "m^3" : sconv = 0.028316846592000004
                If s = "TONS" Or s = "TON" Then s = "Ton" : sconv = 0.908

                ' An unmatched unit keeps sconv at 1.0 but is still written back upper-cased, so
                ' "ea" becomes "EA". An empty unit skips this block. A Nothing unit throws from
                ' ToUpper and is swallowed, leaving only the currency scaling applied.
                If s <> "" Then
                    C.INST = C.INST * (1 / sconv)
                    C.MAT = C.MAT * (1 / sconv)
                    C.INST = Math.Round(C.INST, 3)
                    C.MAT = Math.Round(C.MAT, 3)
                    C.PROD = C.PROD * sconv
                    C.PROD = Math.Round(C.PROD, 3)
                    C.UN = s
                End If
            Catch excep As System.Exception

            End Try
        End If
        ' MyI = 1 goes the other way. For example, "M" becomes "ft" with factor 3.2808, so 32.808
        ' per m returns to 10 per ft and PROD 30.48 to 100.
        If MyI = 1 Then
            Try
                s = C.UN.ToUpper
                If s = "M^3" Or s = "M3" Then s = "m^3" : sconv = 1.307950619314392
                If s = "M" Or s = "METER" Or s = "METERS" Then s = "ft" : sconv = 3.280839895013123
                If s = "CF" Or s = "C.F." Or s = "FT^3" Or s = "FT3" Then _
                   s = "m^3" : sconv = 35.314666721488585
                If s = "TONS" Or s = "TON" Then s = "Ton" : sconv = 1.1013215859030836

                If s <> "" Then
                    C.INST = C.INST * (1 / sconv)
                    C.MAT = C.MAT * (1 / sconv)
                    C.INST = Math.Round(C.INST, 3)
                    C.MAT = Math.Round(C.MAT, 3)
                    C.PROD = C.PROD * sconv
                    C.PROD = Math.Round(C.PROD, 3)
                    C.UN = s
                End If
            Catch excep As System.Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Applies the same unit tables as MODIFY_DatabaseCREW_UNITS but with no currency step. A MyI
    ''' other than 1 or 2 leaves the crew untouched.
    ''' </summary>
    Public Sub MODIFY_CREW_UNITS(ByRef MyI As Integer, ByRef C As Crew)
        Dim s As String
        Dim sconv As Double = 1.0#

        If MyI = 2 Then
            Try
                s = C.UN.ToUpper
                If s = "C.Y." Or s = "CY" Or s = "C.Y" Then s = "m^3" : sconv = 0.7645548579840001
                If s = "FT" Or s = "FEET" Or s = "L.F." Then s = "m" : sconv = 0.3048
                If s = "CF" Or s = "C.F." Or s = "FT^3" Or s = "FT3" Then _
                    s = "m^3" : sconv = 0.028316846592000004
                If s = "TONS" Or s = "TON" Then s = "Ton" : sconv = 0.908

                If s <> "" Then
                    C.INST = C.INST * (1 / sconv)
                    C.MAT = C.MAT * (1 / sconv)
                    C.INST = Math.Round(C.INST, 3)
                    C.MAT = Math.Round(C.MAT, 3)
                    C.PROD = C.PROD * sconv
                    C.PROD = Math.Round(C.PROD, 3)
                    C.UN = s
                End If
            Catch excep As System.Exception

            End Try
        End If

        If MyI = 1 Then
            Try
                s = C.UN.ToUpper
                If s = "M^3" Or s = "M3" Then s = "m^3" : sconv = 1.307950619314392
                If s = "M" Or s = "METER" Or s = "METERS" Then s = "ft" : sconv = 3.280839895013123
                If s = "CF" Or s = "C.F." Or s = "FT^3" Or s = "FT3" Then _
                    s = "m^3" : sconv = 35.314666721488585
                If s = "TONS" Or s = "TON" Then s = "Ton" : sconv = 1.1013215859030836

                If s <> "" Then
                    C.INST = C.INST * (1 / sconv)
                    C.MAT = C.MAT * (1 / sconv)
                    C.INST = Math.Round(C.INST, 3)
                    C.MAT = Math.Round(C.MAT, 3)
                    C.PROD = C.PROD * sconv
                    C.PROD = Math.Round(C.PROD, 3)
                    C.UN = s
                End If
            Catch excep As System.Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Walks TM.Crews, then each crew's SubCrews, then each subcrew's Crews. The currency factor is
    ''' applied before the unit change, and both steps round to 3 places. For example, MAT 10 with
    ''' CUR_F 1.5 gives 15, and a FT unit then gives 15 / 0.3048 = 49.213 per m. An empty array has
    ''' upper bound -1, so its loop is skipped.
    ''' </summary>
    Public Sub MODIFY_UNITS_TEAM(ByRef MyI As Integer, ByRef TM As ConstructionTeam, _
                                 ByVal UnitsChanged As Boolean, ByVal CurrencyChanged As Boolean, ByVal CUR_F As Double)

        Dim ci, cj, ck As Integer
        Dim CREW_UPPER_BOUND1 As Integer = TM.Crews.GetUpperBound(0)
        Dim SUBCREW_UPPER_BOUND2, SUBCREW_UPPER_BOUND3 As Integer
        If CurrencyChanged Then
            For ci = 0 To CREW_UPPER_BOUND1
                SUBCREW_UPPER_BOUND2 = TM.Crews(ci).SubCrews.GetUpperBound(0)
                For cj = 0 To SUBCREW_UPPER_BOUND2
                    SUBCREW_UPPER_BOUND3 = TM.Crews(ci).SubCrews(cj).Crews.GetUpperBound(0)
                    For ck = 0 To SUBCREW_UPPER_BOUND3
                        TM.Crews(ci).SubCrews(cj).Crews(ck).MAT = TM.Crews(ci).SubCrews(cj).Crews(ck).MAT * CUR_F
                        TM.Crews(ci).SubCrews(cj).Crews(ck).INST = TM.Crews(ci).SubCrews(cj).Crews(ck).INST * CUR_F
                        TM.Crews(ci).SubCrews(cj).Crews(ck).MAT = Math.Round(TM.Crews(ci).SubCrews(cj).Crews(ck).MAT, 3)
                        TM.Crews(ci).SubCrews(cj).Crews(ck).INST = Math.Round(TM.Crews(ci).SubCrews(cj).Crews(ck).INST, 3)
                    Next
                Next
            Next
        End If

        If UnitsChanged Then
            For ci = 0 To CREW_UPPER_BOUND1
                SUBCREW_UPPER_BOUND2 = TM.Crews(ci).SubCrews.GetUpperBound(0)
                For cj = 0 To SUBCREW_UPPER_BOUND2
                    SUBCREW_UPPER_BOUND3 = TM.Crews(ci).SubCrews(cj).Crews.GetUpperBound(0)
                    For ck = 0 To SUBCREW_UPPER_BOUND3
                        ' The array element is passed ByRef, so the changes made by
                        ' MODIFY_CREW_UNITS land in the stored crew.
                        MODIFY_CREW_UNITS(MyI, TM.Crews(ci).SubCrews(cj).Crews(ck))
                    Next
                Next
            Next
        End If


    End Sub

    ''' <summary>
    ''' Appends to e without clearing it, with DIVS between the fields of one line and vbCrLf after
    ''' each line.
    ''' </summary>
    Public Sub TEAM_TO_STRING(ByRef e As String, ByRef T As ConstructionTeam, ByRef DIVS As String, ByRef DS As DesignSection)
        Dim ci, cj, ck, Active_UpperBound As Integer
        Dim CREW_D, SUBCREW_D As Integer
        Dim SUBCREW_D_1 As Integer
        Dim CREW_ACTIVE_UPPER_BOUND As Integer
        Dim STAGES As Integer

        ' The first four lines hold the team's timing, overlap, delay, curing, overtime and shift
        ' settings in this fixed order.
        e = e & T.EXC_ChargeDownTime & DIVS & T.EXC_Toverlap &
        DIVS & T.TB_ChargeDownTime & DIVS & T.Use_EXC_Overlap & vbCrLf
        e = e & T.Use_Wall_Delay_ALL & DIVS & T.Use_Wall_CONC_Delay & DIVS & T.Wall_Tdelay & DIVS & T.SLABS_UseCuring & DIVS & T.Slabs_Tcuring & vbCrLf

        e = e & T.OVER_REG & DIVS & T.OVER_REG_USE & DIVS &
          T.OVER_SAT & DIVS & T.OVER_SAT_USE & DIVS &
          T.OVER_SUN & DIVS & T.OVER_SUN_USE & vbCrLf
        e = e & T.SHIFTS_REG & DIVS & T.SAT_WORK & DIVS &
          T.SHIFTS_SAT & DIVS & T.SUN_WORK & DIVS &
          T.SHIFTS_SUN & vbCrLf

        ' Counts are written as upper bounds, not lengths, so a reader must loop from 0 to each
        ' value. Each level's bound comes immediately before that level's items.
        CREW_D = T.Crews.GetUpperBound(0)
        e = e & CREW_D & vbCrLf
        For ci = 0 To CREW_D
            SUBCREW_D = T.Crews(ci).SubCrews.GetUpperBound(0)
            e = e & SUBCREW_D & vbCrLf
            For cj = 0 To SUBCREW_D
                SUBCREW_D_1 = T.Crews(ci).SubCrews(cj).Crews.GetUpperBound(0)
                e = e & SUBCREW_D_1 & vbCrLf
                For ck = 0 To SUBCREW_D_1
                    ' The Ncrews value for this position is written on its own line just before
                    ' the crew's own text from Crew_To_String.
                    Active_UpperBound = T.Crews(ci).SubCrews(cj).Ncrews(ck)
                    e = e & Active_UpperBound & vbCrLf
                    Crew_To_String(e, T.Crews(ci).SubCrews(cj).Crews(ck), DIVS)
                Next
            Next
        Next
        Try
            ' The team is resized to the stage count of DS.Staging(0) before any IsActive bound is
            ' read. On any exception the same call is repeated once, and a second failure
            ' propagates.
            Redim_ContructionTeamForStages(T, DS.Staging(0).S)
            ' The bound taken from T.Crews(0) is used for every crew, subcrew and leaf crew below,
            ' so the team needs at least one crew.
            CREW_ACTIVE_UPPER_BOUND = T.Crews(0).IsActive.GetUpperBound(0)
        Catch ex As Exception
            Redim_ContructionTeamForStages(T, DS.Staging(0).S)
            CREW_ACTIVE_UPPER_BOUND = T.Crews(0).IsActive.GetUpperBound(0)
        End Try
        e = e & CREW_ACTIVE_UPPER_BOUND & vbCrLf
        ' Each crew writes one line of stage flags. With bound 2 and DIVS "|", a line reads
        ' "True|False|True", with no separator after the last flag.
        For ci = 0 To CREW_D
            For cj = 0 To CREW_ACTIVE_UPPER_BOUND
                e = e & T.Crews(ci).IsActive(cj)
                If cj < CREW_ACTIVE_UPPER_BOUND Then e = e & DIVS
            Next
            e = e & vbCrLf
            ' After a crew's flag line come, for each subcrew, its own flag line and then one flag
            ' line for each of its leaf crews.
            SUBCREW_D = T.Crews(ci).SubCrews.GetUpperBound(0)
            For cj = 0 To SUBCREW_D
                For ck = 0 To CREW_ACTIVE_UPPER_BOUND
                    e = e & T.Crews(ci).SubCrews(cj).IsActive(ck)
                    If ck < CREW_ACTIVE_UPPER_BOUND Then e = e & DIVS
                Next
                e = e & vbCrLf
                SUBCREW_D_1 = T.Crews(ci).SubCrews(cj).Crews.GetUpperBound(0)
                For ck = 0 To SUBCREW_D_1
                    For STAGES = 0 To CREW_ACTIVE_UPPER_BOUND
                        e = e & T.Crews(ci).SubCrews(cj).Crews(ck).IsActive(STAGES)
                        If STAGES < CREW_ACTIVE_UPPER_BOUND Then e = e & DIVS
                    Next
                    e = e & vbCrLf
                Next
            Next
        Next

    End Sub

End Module
End Namespace
